''' <summary>
''' Reads the application and connection settings for HSIS.VERSAO from the shared oCfgMgr into the
''' global HSIS structure, then fills in defaults for the root and temp directories and sets the
''' Windows directory and drive. The function returns True only when both settings objects load and
''' Bin\HSeg80.cnx exists under the root. Each failure goes to one handler, which shows the error
''' through CR_s77ExibeMsg and returns False. CR_f77Login later reads the DefaultUserName stored
''' here, so this function runs first.
''' </summary>
Friend Module CR77LibConfig
    Public oCfgMgr As CRCfgMgr80.CRGerenciadorConfiguracao = New CRCfgMgr80.CRGerenciadorConfiguracao
    Public Function CR_f77BuscaConfiguracao() As Boolean

        On Error GoTo TrataErro

        Dim oCfgApp As CRCfgMgr80.CRCfgAplicativo = New CRCfgMgr80.CRCfgAplicativo
        Dim oCfgCnx As CRCfgMgr80.CRCfgConexao = New CRCfgMgr80.CRCfgConexao
        CR_f77BuscaConfiguracao = False
        ' The flag is cleared first, so it ends up True only when the loaded setting is exactly
        ' "1".
        HSIS.MostraTituloTBar = False

        With oCfgMgr
            oCfgApp = .CR_CarregaCfgAplicativo(HSIS.VERSAO)
            If Not oCfgApp Is Nothing Then
                With oCfgApp
                    HSIS.DiretorioRoot = .CR_DirSistema
                    HSIS.DiretorioTemp = .CR_DirTemp
                    HSIS.TipoPessoaPadrao = .CR_TipoPessoaDefault
                    HSIS.ConfEncModulo = .CR_ConfEncerraModulo
                    If .CR_MostraTituloToolbar = "1" Then
                        HSIS.MostraTituloTBar = True
                    End If
                End With
            Else
                ' A missing settings object raises 1005, which the handler below reports before
                ' returning False.
                Err.Raise(1005, , "Busca Configurações", "MITADEX")
                GoTo TrataRet
            End If

            oCfgCnx = .CR_CarregaCfgConexao(HSIS.VERSAO)
            If Not oCfgCnx Is Nothing Then
                With oCfgCnx
                    HSIS.DefaultUserName = .CR_DefaultUserID
                End With
            Else
                Err.Raise(1005, , "Busca Configurações", "MITADEX")
                GoTo TrataRet
            End If
        End With

        If HSIS.DiretorioRoot = "" Then
            ' An empty root becomes the application path plus a trailing backslash, and an empty
            ' temp directory then falls back to that root.
            HSIS.DiretorioRoot = VisualBasic6_Support.App6.Path & "\"
        End If
        If HSIS.DiretorioTemp = "" Then
            HSIS.DiretorioTemp = HSIS.DiretorioRoot
        End If

        If VBLibrary.VB6Methods.Dir6(HSIS.DiretorioRoot & "Bin\HSeg80.cnx", FileAttribute.Normal) = "" Then
            ' Without Bin\HSeg80.cnx under the root, error 662 is raised and the function returns
            ' False.
            Err.Raise(662, , "Busca Configurações", "MITADEX")
        Else
            With HSIS
                .DiretorioWindows = CR_fGetWindowsDir()
                .Drive = Left$(VisualBasic6_Support.App6.Path, 1) & ":"
                ' A path starting with a backslash, such as \\host\share, gives "\:", so the drive
                ' letter is taken from the Windows directory instead.
                If .Drive = "\:" Then
                    .Drive = Left$(.DiretorioWindows, 1) & ":"
                End If
            End With

            CR_f77BuscaConfiguracao = True
        End If

TrataRet:
        oCfgApp = Nothing
        Exit Function

TrataErro:
        CR_s77ExibeMsg(Err, "Busca Configurações")
        Resume TrataRet
        Resume
    End Function
End Module
