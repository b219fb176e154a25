Imports System.IO

Namespace CRCfgMgr80

    ''' <summary>
    ''' Reads the configuration of a version: HKLM\SOFTWARE\Mitadex\&lt;versão&gt;\Aplicativo
    ''' (DirSistema, DirTemp, TipoPessoaDefault, ConfEncerraModulo, MostraTituloToolbar) and
    ''' \Conexao (DefaultUserID); the connection record is the file &lt;DirSistema&gt;\Bin\HSeg80.cnx,
    ''' lines "Nome=Valor" (FonteDados, TipoBD, UserID, UserPWD).
    ''' </summary>
    Public Class CRGerenciadorConfiguracao

        Public Const ARQ_CONEXAO As String = "Bin\HSeg80.cnx"

        Private Shared Function Registro(ByVal pVersao As String) As CRRegMgr80.CRRegistry
            Return New CRRegMgr80.CRRegistry With {
                .CR_HKEY = CRRegMgr80.crEnumTipoHKEY.CR_HKEY_LOCAL_MACHINE,
                .CR_PermanentKey = "SOFTWARE",
                .CR_SubKey = "Mitadex\" & pVersao}
        End Function

        Private Shared Function ComBarra(ByVal pDir As String) As String
            pDir = Trim(pDir & "")
            If pDir <> "" AndAlso Not pDir.EndsWith("\") AndAlso Not pDir.EndsWith("/") Then pDir = pDir & If(pDir.Contains("/") AndAlso Not pDir.Contains("\"), "/", "\")
            Return pDir
        End Function

        ''' <summary>Application settings of pVersao; Nothing when the version is not configured.</summary>
        Public Function CR_CarregaCfgAplicativo(ByVal pVersao As String) As CRCfgAplicativo
            Dim oReg As CRRegMgr80.CRRegistry = Registro(pVersao)
            If Not oReg.CR_ListaChaves("Aplicativo") Then Return Nothing
            Dim o As New CRCfgAplicativo
            o.CR_DirSistema = ComBarra(oReg.CR_LeValor("Aplicativo", "DirSistema"))
            o.CR_DirTemp = ComBarra(oReg.CR_LeValor("Aplicativo", "DirTemp"))
            o.CR_TipoPessoaDefault = oReg.CR_LeValor("Aplicativo", "TipoPessoaDefault")
            o.CR_ConfEncerraModulo = CShort(Val(oReg.CR_LeValor("Aplicativo", "ConfEncerraModulo")))
            o.CR_MostraTituloToolbar = oReg.CR_LeValor("Aplicativo", "MostraTituloToolbar")
            Return o
        End Function

        ''' <summary>Connection settings of pVersao; Nothing when the version is not configured.</summary>
        Public Function CR_CarregaCfgConexao(ByVal pVersao As String) As CRCfgConexao
            Dim oReg As CRRegMgr80.CRRegistry = Registro(pVersao)
            If Not oReg.CR_ListaChaves("Aplicativo") Then Return Nothing
            Return New CRCfgConexao With {.CR_DefaultUserID = oReg.CR_LeValor("Conexao", "DefaultUserID")}
        End Function

        ''' <summary>Path of the connection record of pVersao (below DirSistema, else below the program).</summary>
        Friend Shared Function ArquivoConexao(ByVal pVersao As String) As String
            Dim sDir As String = ComBarra(Registro(pVersao).CR_LeValor("Aplicativo", "DirSistema"))
            If sDir = "" Then sDir = ComBarra(AppDomain.CurrentDomain.BaseDirectory)
            Return (sDir & ARQ_CONEXAO).Replace("\"c, Path.DirectorySeparatorChar)
        End Function

        ''' <summary>The connection record of pVersao, Nothing when the file is missing or names no data source.</summary>
        Friend Shared Function LeRegConexao(ByVal pVersao As String) As CRRegConexao
            Dim sArq As String = ArquivoConexao(pVersao)
            If Not File.Exists(sArq) Then Return Nothing
            Dim o As New CRRegConexao
            For Each sLinha As String In File.ReadAllLines(sArq)
                Dim i As Integer = sLinha.IndexOf("="c)
                If sLinha.TrimStart().StartsWith("#") OrElse i < 1 Then Continue For
                Dim sValor As String = sLinha.Substring(i + 1).Trim()
                Select Case sLinha.Substring(0, i).Trim().ToUpperInvariant()
                    Case "FONTEDADOS" : o.FonteDados = sValor
                    Case "TIPOBD" : o.TipoBD = CShort(Val(sValor))
                    Case "USERID" : o.UserID = sValor
                    Case "USERPWD" : o.UserPWD = sValor
                End Select
            Next
            If o.FonteDados = "" Then Return Nothing
            Return o
        End Function

    End Class

End Namespace
