' Holds module-wide state and helpers for a table-dictionary tool: shared service objects, login
' and access checks, connection and version lookups, progress reporting and small string and size
' utilities. fConectaDicionario fills CRLibCnx.HDIC with the open connection and user identity,
' and DC_fVerificaAcesso and sAtualizaTamReg read HDIC afterwards, so the connection must be
' opened first. DC_fVerificaAcesso turns the user's resource privileges into enabled or disabled
' menu and toolbar entries on MDIDicionario. The three station routines read the same station
' limit (module option 9, key 5) through oFAD, and a limit of zero switches station tracking off.
' sSetProgressoX drives oProgresso and remembers the last values it pushed in module fields.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
''' <summary>
''' Every member is Public, so these fields and objects act as application-wide globals shared by
''' all forms that use this module.
''' </summary>
Module CRLibDicion

    Public Const CR_COPYRIGHT As String = "(c)1995-2013, Fornecedor Exemplo."

    ''' <summary>
    ''' Shared service objects are created once, when the module is first touched, and every helper
    ''' below calls them directly instead of receiving them as parameters.
    ''' </summary>
    Public oErr As New CRErro80.CRGerenciadorDeErros
    Public oLib As New CRLib80.CRBiblioteca
    Public IniFile As String = ""
    Public oRegistry As New CRRegMgr80.CRRegistry
    Public oProgresso As New CRProg80.CRProgresso
    Public oLgnMgr As New CRLgnMgr80.CRGerenciadorLogin
    Public oAudit As New CRAudit80.CRTrilhaAuditoria
    Public oCalend As New CRCalUnv80.CRCalendarioUniversal
    Public oFAD As New CRLibFAD80.CRFncAccessoDados
    Public oSegMgr As New CRSegMgr80.CRGerenciadorSeguranca
    Public oSQL As New CRSql80.CRSql


    Public FMDI As VBLibrary.VB6MdiForm
    ''' <summary>
    ''' P_Priv keeps each sub-resource's privilege after DC_fVerificaAcesso finishes, while P_Rec is
    ''' only scratch space that the same function erases before returning.
    ''' </summary>
    Public P_Priv As TD_Privilegio
    Public P_Rec() As TD_Recurso
    Public giClasseTab As Short
    Public giTipoTab As Short
    Public vgTamTabela As Short
    Public vgNroTabs As Short
    Public gvNomeTabela As String = ""
    Public giCmpTam As Short
    Public giNroCampo As Short
    Public gicmpTamLay As Short
    Public giAdmiteStrVazia As Boolean
    Public gsTbNome As String = ""
    Public gsDescrTab As String = ""
    Public gsTbObs As String = ""
    Public gsCmpDescr As String = ""
    Public gsCmpNome As String = ""
    Public gsCmpTipo As String = ""
    Public gsCmpObs As String = ""
    Public gsIdxNome As String = ""
    Public giTipoProc As Short
    Public gfAlterou As Boolean
    Public giIdxUni As Short
    Public giIdxPri As Short
    Public giIdxOrd As Short
    Public vDbTpDado() As String
    ''' <summary>
    ''' Declared bounds of 2 and 13 give a 3 by 14 array, because VB bounds are inclusive.
    ''' </summary>
    Public vODBCTpDado(2, 13) As String
    Public gsEsqBDTabNome As String = ""
    Public gsEsqBDTabDesc As String = ""
    Public D_TabRel As String = ""
    Public D_TabLout As String = ""
    ''' <summary>
    ''' Receives the value returned by oProgresso.CR_SetProgresso on each partial update in
    ''' sSetProgressoX.
    ''' </summary>
    Public gfCancelado As Short
    Public giTpBanco As Short
    Public giIndice As Short
    Public UsuarioControle As Boolean
    Public gsTSDADOS As String = ""
    Public gsTSINDEX As String = ""

    'Variaveis de Controle
    Public giCurRow As Short
    Public giCurCol As Short
    Public giMaxGrd As Short
    Public giCurGrd As Short
    Public gsCodRelat As String = ""
    Public gsArqNome As String = ""
    Public gsTitDlg As String = ""
    Public gsTabNome As String = ""
    Public gsPath As String = ""
    Public gsMsg As String = ""
    Public gsClasseDir As String = ""
    Public gfMostraTitulo As Boolean
    Public gfTpDlg As Short
    Public gfModo As Short

    'Variaveis para impressao na classe CRImpressora
    Public giNroLin As Short
    Public giPag As Short
    Public giLinAtu As Short

    Public gsClasDirGlobal As String = ""

    Public gsTipoClasse As String = ""
    Public gfModRelat As Short
    Public gfModoProcDir As Short
    Public gfModoConectado As Boolean

    'Variaveis para leitura do arquivo INI
    Public vListaProp() As TD_Prop

    'Variaveis para controle da Atualizacao do Dicionario por rotinas externas
    Public gfClsExclui As Boolean
    Public gfClsTotalSet As Boolean
    Public gfClsTipoBanco As Boolean
    Public gfClsContRegs As Boolean
    Public giImpCancel As Short
    Public I_TempoMaxInatividade As Short
    Public I_ModBloqInatRestAcesso As Boolean
    Public I_RestricaoHorario As Short

    ''' <summary>
    ''' Last total and partial values pushed to oProgresso; sSetProgressoX compares against them to
    ''' skip repeated updates, and its initialising modes leave them as they are.
    ''' </summary>
    Public pTotalAnt As Short
    Public pParcialAnt As Short

    'Segurança: Login

    Public LoginInternoOK As Boolean

    ' GetPrivateProfileString and WritePrivateprofileString (kernel32's INI files) are in CRLibDicion.Complementos.vb.

    Public Const DB_SYSTEMOBJECT As Integer = -2147483646

    ''' <summary>
    ''' Data type codes used by fGetTamCmp to choose a field width.
    ''' </summary>
    Public Const CR_INT As Short = 3
    Public Const CR_LONG As Short = 4
    Public Const CR_SINGLE As Short = 6
    Public Const CR_DOUBLE As Short = 7
    Public Const CR_DATE As Short = 8
    Public Const CR_CHAR As Short = 10
    Public Const CR_BLOB As Short = 11
    Public Const CR_MEMO As Short = 12
    Public Const CR_MAX_TPDADOS As Short = 14

    'VERSAO ATUAL DO SISTEMA
    Public Const CR_VERSAO_ATUAL As String = "770"

    ''' <summary>
    ''' nSize is passed by reference: it carries the buffer size in and the written length out.
    ''' </summary>
    Public Declare Function GetComputerName Lib "kernel32.dll" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    Public Declare Function SetWindowPos Lib "user32" (ByVal hWnd As Integer, ByVal hWndIn As Integer, ByVal x As Integer, ByVal Y As Integer, ByVal CX As Integer, ByVal CY As Integer, ByVal wFlags As Integer) As Integer

    Public Const WM_SYSCOMMAND As Short = &H112S
    Public Const WM_CLOSE As Short = &H10S

    Public Const SC_MAXIMIZE As Short = &HF030S
    Public Const SC_CLOSE As Short = &HF060S
    Public Const SC_RESTORE As Short = &HF120S

    Public Const HWND_TOPMOST As Short = -1
    Public Const HWND_NOTOPMOST As Short = -2
    ''' <summary>
    ''' The SWP flags are bit values meant to be combined with Or, as f77Executando does.
    ''' </summary>
    Public Const SWP_NOSIZE As Short = &H1S
    Public Const SWP_NOMOVE As Short = &H2S
    Public Const SWP_NOACTIVATE As Short = &H10S
    Public Const SWP_SHOWWINDOW As Short = &H40S

    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As Integer, ByVal lpWindowName As String) As Integer
    ' GetTickCount and GetLastInputInfo (the inactivity lock's clock) are in CRLibDicion.Complementos.vb.

    Public Function CR_fGetNomeComputador() As String
        ' Returns the computer name; with errors resumed, any failure leaves the call going on
        ' rather than raising.
        On Error Resume Next

        Dim lRet As Integer
        Dim bufsize As Integer = 255
        Dim sBuf As String = Space(255)

        lRet = GetComputerName(sBuf, bufsize)

        ' GetComputerName returns zero on failure, in which case the literal "Unknown" is returned
        ' in place of a name.
        If lRet = 0 Then 'Erro
            sBuf = "Unknown"
        Else
            ' The API writes a null-terminated string into the space-filled buffer, so the name is
            ' cut just before the first Chr(0).
            sBuf = Left(sBuf, InStr(sBuf, Chr(0)) - 1)
        End If

        CR_fGetNomeComputador = sBuf

    End Function

    ''' <summary>
    ''' Asks oSegMgr whether privilege string pUsrPriv allows operation pOper. When it does not,
    ''' error 470 naming the privilege is shown unless pQuieto is 1, which makes the check silent.
    ''' </summary>
    Public Function CR_f76ChecaUsrPriv(ByVal pUsrPriv As String, ByVal pOper As CRSegMgr80.crEnumPrivilegios, Optional ByVal pQuieto As Short = 0) As Boolean

        With oSegMgr
            If Not .CR_ValidaPrivilegioUsuario(pUsrPriv, pOper) Then
                CR_f76ChecaUsrPriv = False
                'Erro
                If pQuieto <> 1 Then
                    Call oErr.CR_ExibeErros(470, "", vbCritical, .CR_NomePrivilegio(pOper), 1)
                End If
            Else
                CR_f76ChecaUsrPriv = True
            End If
        End With

    End Function

    ''' <summary>
    ''' Reads the user's privileges for nine dictionary resources and disables the matching menus
    ''' and toolbar buttons. Returns False only when the resource search reports 2; otherwise True,
    ''' with errors resumed line by line.
    ''' </summary>
    Public Function DC_fVerificaAcesso() As Boolean
        On Error Resume Next

        Dim lErr As Short = 0
        Dim lComp As Short
        Dim lPodeExecutar As Short
        Dim vRecurso As New CRSegMgr80.RecursoSistema

        DC_fVerificaAcesso = True

        ' Index 9 is allocated but only 0 to 8 are used; each slot starts with the connection's
        ' default privilege so that resources not returned by the search still get a value.
        ReDim P_Rec(9)

        For lErr = 0 To 8
            P_Rec(lErr).Privilegio = CRLibCnx.HDIC.PrivilegioPadrao
            VBLibrary.VB6Methods.DoEvents6()
        Next lErr
        VBLibrary.VB6Methods.DoEvents6()

        'Define nomes dos recursos
        P_Rec(0).CodRecurso = "DICIONARIO"
        P_Rec(1).CodRecurso = "TABELAS"
        P_Rec(2).CodRecurso = "PESQNOME"
        P_Rec(3).CodRecurso = "LISTRELAT"
        P_Rec(4).CodRecurso = "CALCVOL"
        P_Rec(5).CodRecurso = "UTILIT"
        P_Rec(6).CodRecurso = "ESQBD"
        P_Rec(7).CodRecurso = "IMPOUTRBD"
        P_Rec(8).CodRecurso = "EXCLUSOR"

        'Busca os recursos, para verificar pertencia de Usuario a grupo de acesso
        With vRecurso
            .CustomID = ""
            ' Module 21 and the current user from HDIC select the resource records to read;
            ' HDIC.UsrID is set by fConectaDicionario.
            .NroModulo = 21
            .CodUsuario = CRLibCnx.HDIC.UsrID

            .BuscaRecurso(CRSegMgr80.crEnumModoBusca.escUsrCodDominio)
            ' A return of 2 aborts and leaves every menu as it is; 0 means a record was found, and
            ' any other value ends the read loop.
            If .Retorno = 2 Then
                DC_fVerificaAcesso = False
                GoTo DC_fVerificaAcesso_Sair
            Else

                ' Each returned ItemID overwrites the default privilege of its slot; unknown IDs
                ' are ignored.
                Do While .Retorno = 0
                    Select Case .ItemID
                        Case "DICIONARIO" : P_Rec(0).Privilegio = .PrivilegioIndividual
                        Case "TABELAS" : P_Rec(1).Privilegio = .PrivilegioIndividual
                        Case "PESQNOME" : P_Rec(2).Privilegio = .PrivilegioIndividual
                        Case "LISTRELAT" : P_Rec(3).Privilegio = .PrivilegioIndividual
                        Case "CALCVOL" : P_Rec(4).Privilegio = .PrivilegioIndividual
                        Case "UTILIT" : P_Rec(5).Privilegio = .PrivilegioIndividual
                        Case "ESQBD" : P_Rec(6).Privilegio = .PrivilegioIndividual
                        Case "IMPOUTRBD" : P_Rec(7).Privilegio = .PrivilegioIndividual
                        Case "EXCLUSOR" : P_Rec(8).Privilegio = .PrivilegioIndividual
                    End Select

                    .BuscaProximo(CRSegMgr80.crEnumModoBusca.escUsrCodDominio)
                    VBLibrary.VB6Methods.DoEvents6()
                Loop
            End If
        End With

        ' lPodeExecutar is 1 after a denied parent and 0 after an allowed one. Children of a
        ' denied parent skip their own check and do not copy their privilege into P_Priv, since
        ' the parent menu is already disabled. Example: DICIONARIO denied disables mnuDicion and
        ' the DICIONARIO button, and TABELAS to CALCVOL are skipped.
        For lComp = 0 To 8

            Select Case P_Rec(lComp).CodRecurso

                Case "DICIONARIO"
                    ' Executar with pQuieto 1 checks silently, so no error 470 box is shown for
                    ' each denied resource.
                    If Not CR_f76ChecaUsrPriv(P_Rec(lComp).Privilegio, CRSegMgr80.crEnumPrivilegios.Executar, 1) Then
                        CType(MDIDicionario.mnuDicion, ToolStripMenuItem).Enabled = False
                        lPodeExecutar = 1
                    Else
                        lPodeExecutar = 0
                    End If
                Case "TABELAS"
                    If lPodeExecutar = 0 Then
                        P_Priv.Tabelas = P_Rec(lComp).Privilegio
                        If Not CR_f76ChecaUsrPriv(P_Priv.Tabelas, CRSegMgr80.crEnumPrivilegios.Executar, 1) Then
                            CType(MDIDicionario.mnuDicOpc(0), ToolStripMenuItem).Enabled = False
                            MDIDicionario.Toolbar.Buttons("DICIONARIO").Enabled = False
                        End If
                    Else
                        MDIDicionario.Toolbar.Buttons("DICIONARIO").Enabled = False
                    End If
                Case "PESQNOME"
                    If lPodeExecutar = 0 Then
                        P_Priv.PesqNome = P_Rec(lComp).Privilegio
                        If Not CR_f76ChecaUsrPriv(P_Priv.PesqNome, CRSegMgr80.crEnumPrivilegios.Executar, 1) Then
                            CType(MDIDicionario.mnuDicOpc(2), ToolStripMenuItem).Enabled = False
                        End If
                    End If
                Case "LISTRELAT"
                    If lPodeExecutar = 0 Then
                        P_Priv.ListRelat = P_Rec(lComp).Privilegio
                        If Not CR_f76ChecaUsrPriv(P_Priv.ListRelat, CRSegMgr80.crEnumPrivilegios.Executar, 1) Then
                            CType(MDIDicionario.mnuDicOpc(4), ToolStripMenuItem).Enabled = False
                        End If
                    End If
                Case "CALCVOL"
                    If lPodeExecutar = 0 Then
                        P_Priv.CalcVol = P_Rec(lComp).Privilegio
                        If Not CR_f76ChecaUsrPriv(P_Priv.CalcVol, CRSegMgr80.crEnumPrivilegios.Executar, 1) Then
                            CType(MDIDicionario.mnuDicOpc(5), ToolStripMenuItem).Enabled = False
                        End If
                    End If
                Case "UTILIT"
                    ' UTILIT resets lPodeExecutar for the tools group, so a denied DICIONARIO does
                    ' not affect ESQBD, IMPOUTRBD or EXCLUSOR.
                    If Not CR_f76ChecaUsrPriv(P_Rec(lComp).Privilegio, CRSegMgr80.crEnumPrivilegios.Executar, 1) Then
                        CType(MDIDicionario.mnuTools, ToolStripMenuItem).Enabled = False
                        lPodeExecutar = 1
                    Else
                        lPodeExecutar = 0
                    End If
                Case "ESQBD"
                    If lPodeExecutar = 0 Then
                        P_Priv.EsqBD = P_Rec(lComp).Privilegio
                        If Not CR_f76ChecaUsrPriv(P_Priv.EsqBD, CRSegMgr80.crEnumPrivilegios.Executar, 1) Then
                            CType(MDIDicionario.mnuToolOpc(0), ToolStripMenuItem).Enabled = False
                            MDIDicionario.Toolbar.Buttons("BDESQUEMA").Enabled = False
                        End If
                    Else
                        MDIDicionario.Toolbar.Buttons("BDESQUEMA").Enabled = False
                    End If
                Case "IMPOUTRBD"
                    If lPodeExecutar = 0 Then
                        P_Priv.ImpOutrBD = P_Rec(lComp).Privilegio
                        If Not CR_f76ChecaUsrPriv(P_Priv.ImpOutrBD, CRSegMgr80.crEnumPrivilegios.Executar, 1) Then
                            CType(MDIDicionario.mnuToolOpc(3), ToolStripMenuItem).Enabled = False
                        End If
                    End If
                Case "EXCLUSOR"
                    If lPodeExecutar = 0 Then
                        P_Priv.Exclusor = P_Rec(lComp).Privilegio
                        If Not CR_f76ChecaUsrPriv(P_Priv.Exclusor, CRSegMgr80.crEnumPrivilegios.Executar, 1) Then
                            CType(MDIDicionario.mnuToolOpc(6), ToolStripMenuItem).Enabled = False
                        End If
                    End If
            End Select
            VBLibrary.VB6Methods.DoEvents6()
        Next

        DC_fVerificaAcesso = True

' Reached both on normal completion and on the early exit for search result 2; P_Rec is erased in
' both cases, leaving only P_Priv set.
DC_fVerificaAcesso_Sair:

        vRecurso = Nothing

        VBLibrary.VB6ArrayMethods.Erase6(P_Rec)


    End Function

    Public Sub sHabilita(ByVal pModo As Boolean)

    End Sub

    ''' <summary>
    ''' Stores pTam as the record size of table pTabela in DCN_TABELA through the dictionary
    ''' connection; errors are ignored.
    ''' </summary>
    Public Sub sAtualizaTamReg(ByVal pTabela As String, ByVal pTam As Short)
        On Error Resume Next

        Dim lStr As String

        lStr = "UPDATE DCN_TABELA SET tabTamRegistro="
        lStr = lStr & pTam
        ' Apostrophes in the table name are doubled so the name stays inside the quoted SQL
        ' literal.
        lStr = lStr & " WHERE tabNome='" & Replace(pTabela, "'", "''") & "'"
        CRLibCnx.HDIC.Cnx.Execute(lStr)

    End Sub

    ''' <summary>
    ''' Probes for the dictionary by querying DCN_TABELA on pCnx; any error, such as a missing
    ''' table, makes it return False.
    ''' </summary>
    Public Function fExisteDicionario(ByVal pCnx As ADODB.Connection) As Boolean
        On Error GoTo Trata_Erro

        Dim lSQL As String = "SELECT * FROM DCN_TABELA"

        pCnx.Execute(lSQL, , 0)
        fExisteDicionario = True

Trata_Sair:
        Exit Function

Trata_Erro:
        fExisteDicionario = False
        Resume Trata_Sair

    End Function

    ''' <summary>
    ''' Opens the dictionary connection through the connection manager and copies the resulting data
    ''' source, connection string, database type, credentials and connection into CRLibCnx.HDIC. The
    ''' result is HDIC.BDAberto, which is True only when the manager returned a registry record.
    ''' </summary>
    Public Function fConectaDicionario() As Boolean
        On Error GoTo Trata_Erro

        Dim lCnxMgr As New CRCnxMgr80.CRGerenciadorConexao
        Dim lRegCnx As CRCfgMgr80.CRRegConexao

        ' Cleared first so that an error or an empty registry record leaves the connection
        ' reported as closed.
        CRLibCnx.HDIC.BDAberto = False
        VBLibrary.VB6Methods.DoEvents6()

        CRLibCnx.HDIC.Cnx = New ADODB.Connection
        With lCnxMgr
            .CR_Versao = I_sVersao
            Call .CR_AbreConexao(0, False, Nothing, False)

            lRegCnx = .CR_BDRegConexao

            If Not lRegCnx Is Nothing Then

                CRLibCnx.HDIC.DSN = lRegCnx.FonteDados
                CRLibCnx.HDIC.BDCnxStr = .CR_BDCnxString
                CRLibCnx.HDIC.BDTipo = lRegCnx.TipoBD
                CRLibCnx.HDIC.UsrID = lRegCnx.UserID
                CRLibCnx.HDIC.UsrPWD = lRegCnx.UserPWD
                ' The database user is set to the same login ID as the application user.
                CRLibCnx.HDIC.UsrBD = lRegCnx.UserID
                CRLibCnx.HDIC.Cnx = .CR_BDConexao
                CRLibCnx.HDIC.BDAberto = True

            End If

        End With

Trata_Sair:

        fConectaDicionario = CRLibCnx.HDIC.BDAberto
        Exit Function

' Any error is shown in a message box and the function returns the current BDAberto value, which
' stays False unless the assignments above all ran.
Trata_Erro:
        VBLibrary.VB6Methods.MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Abertura Conexão")
        Resume Trata_Sair
        Resume

    End Function

    ''' <summary>
    ''' Returns the first dbvVersao from DB_VERSAO in descending order, that is the highest version
    ''' by the column's sort order, or an empty string when the table is empty or any error occurs.
    ''' </summary>
    Public Function fBuscaVersaoBD(ByVal pCnx As ADODB.Connection) As String
        On Error GoTo Trata_Erro

        Dim lSQLStr As String = "SELECT * FROM DB_VERSAO Order BY dbvVersao Desc"
        Dim prs As ADODB.Recordset

        prs = pCnx.Execute(lSQLStr, , 0)

        fBuscaVersaoBD = ""
        If Not prs.EOF Then

            fBuscaVersaoBD = ("" & prs.Fields("dbvVersao").Value)

        End If

Trata_Sair:

        prs = Nothing
        Exit Function

Trata_Erro:
        Resume Trata_Sair

    End Function

    ''' <summary>
    ''' Fills the output parameters with the user's previous access date, time, station and failed
    ''' attempt count from SIS_USUARIO. Returns True when the query runs, even if the user is not
    ''' found, in which case all outputs are empty.
    ''' </summary>
    Public Function DC_f77BuscaUltimoAcesso(ByVal pCnx As ADODB.Connection, ByVal pUsrCod As String, ByRef pData As String, ByRef pHora As String, ByRef pEstacao As String, ByRef pNroTentativas As String) As Boolean
        On Error GoTo Trata_ErroV

        ' The user code is upper-cased before matching, so codes are compared in upper case;
        ' apostrophes are doubled for the SQL literal.
        Dim lSQLStr As String = "SELECT * FROM SIS_USUARIO WHERE Codigo = '" & Replace(UCase(pUsrCod), "'", "''") & "'"
        Dim prs As ADODB.Recordset

        prs = pCnx.Execute(lSQLStr, , 0)

        DC_f77BuscaUltimoAcesso = False
        pData = ""
        pHora = ""
        pEstacao = ""
        pNroTentativas = ""
        If Not prs.EOF Then
            pData = "" & prs.Fields("DataAcessoAnt").Value
            pHora = "" & prs.Fields("HoraAcessoAnt").Value
            pEstacao = "" & prs.Fields("EstacaoAcessoAnt").Value
            ' A null attempt count becomes an empty string rather than a number.
            If IsDBNull(prs.Fields("TentativasSemSucessoAnt").Value) Then
                pNroTentativas = ""
            Else
                pNroTentativas = prs.Fields("TentativasSemSucessoAnt").Value
            End If
        End If
        DC_f77BuscaUltimoAcesso = True

' Despite its name this label is the shared cleanup path for both success and error; it closes the
' recordset when one was opened.
Trata_Erro:
        If prs IsNot Nothing Then
            prs.Close()
        End If

        prs = Nothing
        Exit Function
' Errors are reported through oErr and the function returns False before going through the
' cleanup.
Trata_ErroV:

        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Senha Usuário")
        DC_f77BuscaUltimoAcesso = False
        Resume Trata_Erro

    End Function

    ''' <summary>
    ''' Decides whether the user may log in from this station under the configured station limit.
    ''' Returns True when the limit is off, when the user already has a record for this station, or
    ''' when the user's distinct station count is below the limit.
    ''' </summary>
    Public Function DC_f77VerifEntradaEstacao(ByVal pCnx As ADODB.Connection, ByVal pUserID As String, ByVal pNomeEstacao As String) As Boolean
        On Error GoTo Trata_ErroV

        Dim lSQLStr As String = ""
        Dim lRs As ADODB.Recordset
        Dim lNroRegs As Short

        Dim iEstWS As Short
        Dim sEstWS As String

        DC_f77VerifEntradaEstacao = True
        sEstWS = ""
        iEstWS = 0
        ' The limit comes from module option 9, key 5; a blank or non-numeric value leaves it at
        ' 0, which skips the check entirely.
        Call oFAD.CR_fGetOpcaoModulo(9, 5, sEstWS)
        If Trim(sEstWS) <> "" Then
            If VBLibrary.VB6Methods.IsNumeric6(Trim(sEstWS)) Then
                iEstWS = Val(sEstWS)
            End If
        End If

        If iEstWS Then

            'Query para verificar se ainda nao esta salva o nome da estacao em uso
            lSQLStr = "SELECT * FROM SIS_USUARIO_ESTACAO "
            ' The $[...] and % markers are placeholders that oSQL.CR_Traduz converts into the
            ' statement it returns in CR_SQLGerado; a failed translation shows error 1019 and
            ' leaves the result True.
            lSQLStr = lSQLStr & " WHERE Codigo=$[" & UCase(pUserID) & "]"
            lSQLStr = lSQLStr & " AND Estacao=$[" & pNomeEstacao & "]"

            'traducao de nomes logicos
            With oSQL
                If .CR_Traduz(lSQLStr, False) Then
                    lRs = pCnx.Execute(.CR_SQLGerado, , 0)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "VerificaEntradaEstação", 0)
                    GoTo Trata_Erro
                End If
            End With
            ' Only a new station is counted against the limit; a station already on record is
            ' always let in.
            If lRs.EOF Then

                lSQLStr = "SELECT DISTINCT Estacao FROM SIS_USUARIO_ESTACAO "
                lSQLStr = lSQLStr & " WHERE Codigo=$[" & UCase(pUserID) & "]"

                'traducao de nomes logicos
                With oSQL
                    If .CR_Traduz(lSQLStr, False) Then
                        lRs = pCnx.Execute(.CR_SQLGerado, , 0)
                    Else
                        Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "VerificaEntradaEstação", 0)
                        GoTo Trata_Erro
                    End If
                End With

                lNroRegs = 0
                Do While Not lRs.EOF

                    lNroRegs = lNroRegs + 1

                    lRs.MoveNext()
                Loop

                ' Example: limit 2 with stations A and B already recorded; logging in from C
                ' counts 2, which is not below 2, so message 848 is shown and False is returned.
                If lNroRegs >= iEstWS Then
                    'Erro: Estacao limite excedido
                    oErr.CR_Msg(848, vbCritical, "Inicialização")
                    DC_f77VerifEntradaEstacao = False
                End If
            End If

        End If

Trata_Erro:

        lRs = Nothing

        Exit Function
Trata_ErroV:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "VerificaEntradaEstação", 0)
        DC_f77VerifEntradaEstacao = False

        Resume Trata_Erro
    End Function

    ''' <summary>
    ''' Returns True when the current time falls inside a restriction window set for today on any
    ''' non-supervisor profile of the user. When a window starts within the next five minutes,
    ''' message 852 warns how many minutes remain.
    ''' </summary>
    Public Function DC_f77VerificaRestrHorario(ByVal pCnx As ADODB.Connection, ByVal pUserID As String) As Boolean
        On Error GoTo Trata_ErroV

        Dim lSQLStr As String = "SELECT PR.* FROM SIS_PERFIL_RESTRICAO PR, SIS_USUARIO_PERFIL UP, SIS_PERFIL P"
        ' Today's weekday number must use the same numbering as PR.DiaSemana in the profile
        ' restrictions.
        Dim lDia As Short = VBLibrary.VB6Support.Weekday6(Today, 1)
        Dim lHora As String
        Dim lHoraAtual As String
        Dim lRs As ADODB.Recordset
        Dim lHor1, lMin1 As Short
        Dim lTimes As Short

        lHora = TimeOfDay
        ' Builds an HHMM string from the current time, which assumes the time text begins with two
        ' hour digits, a separator and two minute digits; "14:05:30" gives "1405".
        lHora = Left(lHora, 2) & Mid(lHora, 4, 2)
        DC_f77VerificaRestrHorario = False

        lSQLStr = lSQLStr & " WHERE UP.CodUsuario = $[" & UCase(pUserID) & "]"
        lSQLStr = lSQLStr & " AND UP.CodPerfil = PR.CodPerfil"
        'Inclusao do perfil para verificar senao o usuario e supervisor
        lSQLStr = lSQLStr & " AND UP.CodPerfil = P.Codigo"
        ' Only profiles whose Supervisor flag is zero are excluded, so supervisor-only users see
        ' no restriction rows at all.
        lSQLStr = lSQLStr & " AND P.Supervisor <> %0"
        lSQLStr = lSQLStr & " AND PR.DiaSemana = %" & lDia
        lSQLStr = lSQLStr & " ORDER BY PR.InicioRestricao ASC"

        'traducao de nomes logicos
        With oSQL
            If .CR_Traduz(lSQLStr, False) Then
                lRs = pCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Login: VerificaRestriçãoHorário", 0)
                GoTo Trata_Erro
            End If
        End With

        'Caso nao exista restricao de horario para o dia corrente (hoje)
        If lRs.EOF Then
            GoTo Trata_Erro
        End If

        Do While Not lRs.EOF

            ' Caso o horario atual conincida horario restrito
            If lHora >= lRs.Fields("iniciorestricao").Value And lHora <= lRs.Fields("FimRestricao").Value Then

                DC_f77VerificaRestrHorario = True
                Exit Do
            ElseIf lHora < lRs.Fields("iniciorestricao").Value Then
                ' Counts forward one minute at a time for at most five steps to see whether a
                ' window is about to start. Example: now 1357, window starts 1400; steps give
                ' 1358, 1359 and then 1400 after the minute rollover, so lTimes is 3 and "3
                ' Minutos" is shown. A start at 1410 exits after the sixth count with no warning.
                lTimes = 0
                lHoraAtual = lHora
                Do While lHora < lRs.Fields("iniciorestricao").Value

                    lHor1 = Val(Mid(lHora, 1, 2))
                    lMin1 = Val(Mid(lHora, 3, 2))

                    ' Acrescenta um minuto para comecar a conferencia antecipadamente
                    lMin1 = lMin1 + 1
                    ' Minute 60 rolls over to minute 0 of the next hour; the hour itself is not
                    ' wrapped past 23.
                    if lMin1 = 60 then
                        lHor1 = lHor1 + 1
                        lMin1 = 00
                    End If

                    lTimes = lTimes + 1
                    If lTimes >= 6 Then Exit Do

                    lHora = Right("0" & lHor1, 2) & Right("0" & lMin1, 2)

                Loop
                ' The original time is restored so the next restriction row is tested against the
                ' real current time.
                lHora = lHoraAtual
                If lTimes <= 5 Then
                    If lTimes = 1 Then
                        oErr.CR_Msg(852, vbCritical, "Crítica  (" & lTimes & " Minuto)")
                    Else
                        oErr.CR_Msg(852, vbCritical, "Crítica  (" & lTimes & " Minutos)")
                    End If
                End If

            End If

            lRs.MoveNext()

        Loop

Trata_Erro:

        lRs = Nothing

        Exit Function
Trata_ErroV:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Login: VerificaRestriçãoHorário", 0)
        DC_f77VerificaRestrHorario = False

        Resume Trata_Erro
    End Function

    ''' <summary>
    ''' Records that the user is using module pNroModulo from this station in SIS_USUARIO_ESTACAO.
    ''' Returns True after the statement runs; when the station limit option is 0 nothing is done
    ''' and the result is False.
    ''' </summary>
    Public Function DC_f77SalvaEntradaModulo(ByVal pCnx As ADODB.Connection, ByVal pUserID As String, ByVal pNomeEstacao As String, ByVal pNroModulo As Short) As Boolean
        On Error GoTo Trata_ErroV

        Dim lSQLStr As String = ""
        Dim lRs As ADODB.Recordset
        Dim iEstWS As Short
        Dim sEstWS As String

        sEstWS = ""
        iEstWS = 0
        Call oFAD.CR_fGetOpcaoModulo(9, 5, sEstWS)
        If Trim(sEstWS) <> "" Then
            If VBLibrary.VB6Methods.IsNumeric6(Trim(sEstWS)) Then
                iEstWS = Val(sEstWS)
            End If
        End If

        If iEstWS Then

            'Query para verificar se ainda nao esta salva o nome da estacao em uso
            lSQLStr = "SELECT * FROM SIS_USUARIO_ESTACAO "
            lSQLStr = lSQLStr & " WHERE Codigo=$[" & UCase(pUserID) & "]"
            lSQLStr = lSQLStr & " AND Estacao=$[" & pNomeEstacao & "]"
            lSQLStr = lSQLStr & " AND Modulo=%" & pNroModulo

            'traducao de nomes logicos
            With oSQL
                If .CR_Traduz(lSQLStr, False) Then
                    lRs = pCnx.Execute(.CR_SQLGerado, , 0)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "SalvaEntradaModulo", 0)
                    GoTo Trata_Erro
                End If
            End With
            ' An INSERT is built only when no record exists for this user, station and module, so
            ' repeated logins do not add duplicate rows.
            If lRs.EOF Then
                lSQLStr = "INSERT INTO SIS_USUARIO_ESTACAO VALUES("

                lSQLStr = lSQLStr & "$[" & UCase(pUserID)
                lSQLStr = lSQLStr & "],$[" & pNomeEstacao
                lSQLStr = lSQLStr & "],%" & pNroModulo & ")"
            End If

            'traducao de nomes logicos
            With oSQL
                If .CR_Traduz(lSQLStr, False) Then
                    pCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "SalvaEntradaModulo", 0)
                    GoTo Trata_Erro
                End If
            End With
            DC_f77SalvaEntradaModulo = True
        End If

Trata_Erro:

        lRs = Nothing

        Exit Function
Trata_ErroV:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "SalvaEntradaModulo", 0)
        DC_f77SalvaEntradaModulo = False

        Resume Trata_Erro
    End Function

    ''' <summary>
    ''' Deletes the user's record for this station and module. With the station limit option at 0 it
    ''' returns False at once without touching the table, matching DC_f77SalvaEntradaModulo, which
    ''' records nothing in that case.
    ''' </summary>
    Public Function DC_f77RemoveEntradaModulo(ByVal pCnx As ADODB.Connection, ByVal pUserID As String, ByVal pNomeEstacao As String, ByVal pNroModulo As Short) As Boolean
        On Error GoTo Trata_ErroV

        Dim lSQLStr As String = ""
        Dim sEstWS As String
        Dim iEstWS As Short
        sEstWS = ""
        iEstWS = 0
        Call oFAD.CR_fGetOpcaoModulo(9, 5, sEstWS)
        If Trim(sEstWS) <> "" Then
            If VBLibrary.VB6Methods.IsNumeric6(Trim(sEstWS)) Then
                iEstWS = Val(sEstWS)
            End If
        End If
        If iEstWS = 0 Then
            Exit Function
        End If
        lSQLStr = "DELETE FROM SIS_USUARIO_ESTACAO "
        lSQLStr = lSQLStr & " WHERE Codigo=$[" & UCase(pUserID) & "]"
        lSQLStr = lSQLStr & " AND Estacao=$[" & pNomeEstacao & "]"
        lSQLStr = lSQLStr & " AND Modulo=%" & pNroModulo

        'traducao de nomes logicos
        With oSQL
            If .CR_Traduz(lSQLStr, False) Then
                pCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "RemoveEntradaModulo", 0)
                GoTo Trata_Erro
            End If
        End With

        DC_f77RemoveEntradaModulo = True

Trata_Erro:

        Exit Function
Trata_ErroV:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "RemoveEntradaModulo", 0)
        DC_f77RemoveEntradaModulo = False

        Resume Trata_Erro
    End Function

    ''' <summary>
    ''' Looks pTipo up in vDbTpDado indexes 0 to 12 and returns the 1-based position of the first
    ''' match, or 13 when none matches. Example: a match at index 3 returns 4. vDbTpDado must hold
    ''' at least 13 entries.
    ''' </summary>
    Public Function fGetTipo(ByRef pTipo As String) As Short

        Dim i As Short

        i = 0
        Do
            If vDbTpDado(i) = pTipo Then
                i = i + 1
                Exit Do
            End If
            i = i + 1
        Loop While i <= 12

        fGetTipo = i

    End Function

    ''' <summary>
    ''' Trims pStr and removes every character with code 31 or lower. When pOque is 1 the result is
    ''' made to end in a backslash, so "C:\dados" becomes "C:\dados\" and an empty input becomes
    ''' "\".
    ''' </summary>
    Public Function fValida(ByRef pStr As String, ByRef pOque As Short) As String
        Dim r As Short
        Dim l As Short
        Dim lStr As String = ""
        Dim lChar As String = ""

        On Error Resume Next

        fValida = ""
        lStr = Trim(pStr)
        l = VBLibrary.VB6Methods.Len6(lStr)
        For r = 1 To l
            'Foi trocada a instrução para 31, pois o conteudo do campo pode ter alguns caracters < 31.
            'Da forma como estava permitia apenas maior que Espaço, o que eliminava qualquer caracter menor que espacpo.
            If Asc(Mid(lStr, r, 1)) > 31 Then
                lChar = lChar & Mid(lStr, r, 1)
            End If
        Next r

        If pOque = 1 Then
            If Right(lChar, 1) <> "\" Then
                lChar = lChar & "\"
            End If
        End If
        fValida = lChar
    End Function

    ''' <summary>
    ''' Maps a table class code 0 to 6 to its display label; any other code gives "Indefinida".
    ''' </summary>
    Public Function fGetNomeClasse(ByVal pClasse As Short) As String

        Select Case pClasse
            Case 0 : fGetNomeClasse = "Caracteristica"
            Case 1 : fGetNomeClasse = "Cadastro Geral"
            Case 2 : fGetNomeClasse = "Cadastro Indiv."
            Case 3 : fGetNomeClasse = "Armazen. Indiv."
            Case 4 : fGetNomeClasse = "Relacionamento"
            Case 5 : fGetNomeClasse = "Sistema"
            Case 6 : fGetNomeClasse = "Temporária"
            Case Else : fGetNomeClasse = "Indefinida"
        End Select

    End Function

    ''' <summary>
    ''' Returns the field width for a data type: fixed widths for numbers and dates, the current
    ''' width kept for character and memo fields, and 0 for any type not listed, since nothing is
    ''' assigned.
    ''' </summary>
    Public Function fGetTamCmp(ByVal pTipo As Short, ByVal pTamAtual As Short) As Short

        On Error Resume Next

        Select Case pTipo
            Case CR_INT : fGetTamCmp = 5
            Case CR_LONG, CR_DATE : fGetTamCmp = 10
            Case CR_SINGLE, CR_DOUBLE : fGetTamCmp = 18
            Case CR_CHAR : fGetTamCmp = pTamAtual
            Case CR_MEMO : fGetTamCmp = pTamAtual
            Case 13 : fGetTamCmp = 2000
            Case 14 : fGetTamCmp = 1000
        End Select

    End Function

    ''' <summary>
    ''' Splits a full path at its last backslash, keeping the backslash in the path. Example:
    ''' "C:\a\b.txt" gives path "C:\a\" and name "b.txt"; a string with no backslash gives an empty
    ''' path and the whole string as the name.
    ''' </summary>
    Public Sub sExtraiPathNome(ByVal pEnder As String, ByRef pNome As String, ByRef pPath As String)
        On Error Resume Next

        Dim r As Short
        Dim c As String
        Dim l As Short
        Dim lNome As String
        Dim lPath As String

        If pEnder = "" Then
            pNome = ""
            pPath = ""
            Exit Sub
        End If

        l = VBLibrary.VB6Methods.Len6(pEnder)
        r = l
        Do While r >= 1
            c = Mid(pEnder, r, 1)
            If c = "\" Then Exit Do
            r = r - 1
        Loop

        lPath = Left(pEnder, r)
        lNome = Right(pEnder, l - r)

        pNome = lNome
        pPath = lPath

    End Sub

    ''' <summary>
    ''' Closes the progress display; errors are ignored so it can be called even when no progress is
    ''' showing.
    ''' </summary>
    Public Sub sResetProgresso()
        On Error Resume Next

        Call oProgresso.CR_Termina()
    End Sub

    ''' <summary>
    ''' Mode 0 or 2 sets up the progress window, and only mode 0 lets the user interrupt. Any other
    ''' mode sends the total and partial values, but only when they differ from the last ones sent,
    ''' which avoids redundant redraws.
    ''' </summary>
    Public Sub sSetProgressoX(ByRef pCap As String, ByRef pModo As Short, ByRef pTitulo As String, ByRef pOperacao As String, ByRef pParcial As Short, Optional ByRef pTotal As Short = 0)

        On Error Resume Next

        If pModo = 0 Or pModo = 2 Then
            With oProgresso
                .CR_iAtivaGlobal = True
                .CR_iPermiteInterromper = (pModo = 0)
                .CR_iTituloJanela = pCap
                .CR_iTituloProcesso = pTitulo
            End With

        Else

            With oProgresso
                If Int(pTotal) <> Int(pTotalAnt) Then
                    .CR_iPercGlobal = pTotal
                    pTotalAnt = pTotal
                End If
                If Int(pParcial) <> Int(pParcialAnt) Then
                    .CR_iTituloProcesso = pTitulo
                    ' The partial update also refreshes the process title and stores the returned
                    ' value in gfCancelado for callers to test.
                    gfCancelado = .CR_SetProgresso(pOperacao, pParcial)
                    pParcialAnt = pParcial
                End If
            End With

        End If
        ' Lets the window repaint and handle an interrupt click during long loops.
        VBLibrary.VB6Methods.DoEvents6()

    End Sub

    ''' <summary>
    ''' Returns the value of the DBQ key in a connection string, or an empty string when the string
    ''' is blank or has no such key. Example: in "Driver=x;DBQ=C:\b.mdb;UID=a", DBQ starts at 10,
    ''' the value at 14, the semicolon is at 22, giving 8 characters: "C:\b.mdb".
    ''' </summary>
    Public Function fGetDBQ(ByVal pConexao As String) As String

        On Error GoTo Trata_Erro

        Dim lId As Short
        Dim lPtoVirgula As Short
        Dim lTamDBQ As Short

        fGetDBQ = ""

        If Trim(pConexao) = "" Then Exit Function

        lId = InStr(pConexao, "DBQ")
        lPtoVirgula = InStr(lId, pConexao, ";")
        If lPtoVirgula = 0 Then
            ' With no semicolon the value runs to the end: length minus the four characters of
            ' "DBQ=" and those before it.
            lTamDBQ = VBLibrary.VB6Methods.Len6(pConexao) - (lId + 3)
        Else
            lTamDBQ = lPtoVirgula - (lId + 4)
        End If
        If lId > 0 Then
            fGetDBQ = Mid(pConexao, lId + 4, lTamDBQ)
        End If

Trata_Erro:

    End Function

    ''' <summary>
    ''' Same logic as CR_fGetNomeComputador: the name up to the first null, or "Unknown" when the
    ''' API call fails.
    ''' </summary>
    Public Function fGetNomeComputador() As String
        On Error Resume Next

        Dim lRet As Integer
        Dim bufsize As Integer = 255
        Dim sBuf As String = Space(255)

        lRet = GetComputerName(sBuf, bufsize)

        If lRet = 0 Then 'Erro
            sBuf = "Unknown"
        Else
            sBuf = Left(sBuf, InStr(sBuf, Chr(0)) - 1)
        End If

        fGetNomeComputador = sBuf

    End Function

    ''' <summary>
    ''' Looks for a top-level window whose title exactly matches pTitulo. Returns 0 when none is
    ''' found; otherwise it shows the window without moving or resizing it, drops any topmost state
    ''' and returns -1.
    ''' </summary>
    Public Function f77Executando(ByVal pTitulo As String) As Short
        On Error Resume Next

        Dim Win As Integer
        Win = FindWindow(0, pTitulo)

        If Win = 0 Then
            ' No existe la ventana buscada
            f77Executando = 0
        Else
            Dim Flags As Integer = SWP_NOSIZE Or SWP_NOMOVE Or SWP_SHOWWINDOW
            SetWindowPos(Win, HWND_NOTOPMOST, 0, 0, 0, 0, Flags)
            f77Executando = -1
        End If

    End Function

    ''' <summary>
    ''' Runs a session statement so the database reads and writes dates day-first: pParam 1 sets the
    ''' Oracle date format and 3 sets the PostgreSQL DateStyle. Code 2 and unknown codes run
    ''' nothing, and errors are reported through oErr.
    ''' </summary>
    Public Sub sSetBDDataFormat(ByRef pCnx As ADODB.Connection, ByVal pParam As Short)
        On Error GoTo Trata_Erro
        Dim lStr As String = ""

        Select Case pParam

            Case 1 'ORACLE: DD-MM-YYYY" '

                lStr = "ALTER SESSION SET NLS_DATE_FORMAT=" & Chr(39) & "DD-MM-YYYY" & Chr(39)
            Case 2 'MSSQLServer:

            Case 3 'POSTGRESQL PWB/linux: DateStyle = 'European'

                lStr = "SET DateStyle=" & Chr(39) & "European" & Chr(39)

        End Select
        If lStr <> "" Then
            pCnx.Execute(lStr, , -1)
        End If

        Exit Sub
Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, vbCritical, "Função: Oracle Set DateFormat")

    End Sub


End Module
