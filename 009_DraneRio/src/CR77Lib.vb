Imports VBLibrary

''' <summary>
''' Program library shared by the suite's programs (compiled into each one): the global objects of
''' the maker's libraries, the installation and company parameters (P_Ins*, P_Emp*), and the start
''' steps Main and the main window run: connection, licence, boot-up, initialisation, company
''' list and company switch.
''' </summary>
Friend Module CR77Lib

    Public oErr As New CRErro80.CRGerenciadorDeErros
    Public oLib As New CRLib80.CRBiblioteca
    Public oSQL As New CRSql80.CRSql
    Public oModObj As New o77CRLib
    Public oFAD As New CRLibFAD80.CRFncAccessoDados
    Public oAudit As New CRAudit80.CRTrilhaAuditoria
    Public oRegistry As New CRRegMgr80.CRRegistry
    Public oSegMgr As New CRSegMgr80.CRGerenciadorSeguranca
    Public oCalend As New CRCalUnv80.CRCalendarioUniversal
    Public oLicMgr As New CRLicMgr80.CRLCM
    Public oProgresso As New CRProg80.CRProgresso

    'Conexão ativa (fonte de dados, usuário e senha do banco)
    Public CR_oRegConexao As CRCfgMgr80.CRRegConexao
    Public gsCommand As String = ""

    'Tabelas compartilhadas ("000") ou da empresa (código da empresa cujas tabelas são usadas)
    Public P_EmpLotac As String = ""
    Public P_EmpCCusto As String = ""
    Public P_EmpCargo As String = ""
    Public P_EmpTabSalar As String = ""
    Public P_EmpCurso As String = ""
    Public P_EmpPrest As String = ""
    Public P_EmpPlnContbl As String = ""
    Public P_EmpRubrica As String = ""
    Public P_EmpTpFolha As String = ""
    Public P_EmpHorar As String = ""
    Public P_EmpBenef As String = ""
    Public P_EmpEquip As String = ""
    Public P_EmpExMed As String = ""
    Public P_InsCIPA As Short
    Public P_InsNumMatr As Short
    Public P_InsControleMatricula As Short
    Public P_InsMatriculaPorAgrupamento As Short

    'Opções do módulo e variáveis de controle
    Public I_TempoMaxInatividade As Short
    Public I_ModBloqInatRestAcesso As Boolean
    Public I_RestricaoHorario As Short
    Public I_TempoAnterior As Integer
    Public I_sPrivilegiosCustom As String = ""
    Public I_TpMatrESocial As Short
    Public I_AprovAdmissao As Short
    Public I_sCodTbFaixas As String = ""
    Public I_dDtVigTbFaixas As Object

    'Dimensões da janela de visualização dos relatórios
    Public RP_iTop As Short
    Public RP_iLeft As Short
    Public RP_iHeight As Short
    Public RP_iWidth As Short

    Public CR_vModulo() As TD_Modulo
    Public gVersaoLicenca As String = ""

    'Processos de geração de arquivo em andamento (SEFIP, GRRF, CAGED, HomologNet): o bloqueio
    'por inatividade da janela principal espera por eles
    Public I_ProcGeracaoAtivo As Short
    'Data devolvida pelo calendário da barra de ferramentas
    Public I_dArgRet As String = ""
    'Endereço achado pelo CEP (CR_f77BuscaLogradouro)
    Public I_LogrCep As TD_LogrCep

    'Retornos e modos de gravação das classes de dados
    Public Const CR_RET_OK As Short = 0
    Public Const CR_ERR_NO_EXISTE As Short = 1
    Public Const CR_ERR_CANCELA As Short = 2
    Public Const CR_ERR_INVALIDO As Short = 3
    Public Const CR_ERR_EXISTIR As Short = 4
    Public Const CR_ERR_NOEXISTIR As Short = 5
    Public Const CR_MOA_INCLUSAO As Short = 1
    Public Const CR_MOA_ALTERACAO As Short = 2

    ''' <summary>Retorno of the data classes: rAffects done, rNoData nothing found, rDeny failed; rRetry is the Retry button.</summary>
    Public Enum FuncReturn
        rAffects = 0
        rNoData = 1
        rDeny = 2
        rRetry = 4
    End Enum

    Public Enum CR_EnumTpAcessoGravacao
        crTpAcessoInclusao = 1
        crTpAcessoAlteracao = 2
    End Enum

    Public Enum enModoSalva
        enIncluir = 1
        enAlterar = 2
    End Enum

    Public Enum Modo
        Incluir = 1
        Alterar = 2
    End Enum

    Public Enum TD_CodModulo
        ADG = 9
    End Enum

    Public Enum TD_CodGrupoOpcao
        LOGIN = 3
    End Enum

    Public Enum TD_RdSeguranca
        SegPorUsuario = 0
        SegPorEstacao = 1
    End Enum

    ''' <summary>
    ''' Opens the database of the configured connection record (Bin\HSeg80.cnx of the version);
    ''' when that fails, asks the user for the connection unless pSilencioso. Fills HSIS.BD*,
    ''' CR_oRegConexao and oConexaoAtiva and hands the connection to the global objects.
    ''' </summary>
    Public Function CR_f77AbreConexao(ByVal pModo As Short, ByVal pSilencioso As Boolean, ByVal pOpcao As Short, ByVal pFlag As Boolean, Optional ByVal pUser As String = "", Optional ByVal pPwd As String = "") As Boolean

        On Error GoTo TrataErro

        Dim oCnxMgr As New CRCnxMgr80.CRGerenciadorConexao

        CR_f77AbreConexao = False
        HSIS.BDAberto = False

        With oCnxMgr
            .CR_Versao = HSIS.VERSAO
            If Not .CR_AbreConexao(pModo, True, pOpcao, pFlag) Then
                If pSilencioso Then Exit Function
                If Not .CR_AbreConexao(pModo, False, pOpcao, pFlag) Then Exit Function
            End If

            CR_oRegConexao = .CR_BDRegConexao
            HSIS.BDConexao = .CR_BDConexao
            HSIS.BDCnxString = .CR_BDCnxString
            HSIS.BDCnxStrRelat = .CR_BDCnxString
        End With

        With CR_oRegConexao
            HSIS.BDClasse = .TipoBD
            HSIS.BDDSN = .FonteDados
            HSIS.BDMetodo = 0
            oConexaoAtiva.Ativo = True
            oConexaoAtiva.FonteDados = .FonteDados
            oConexaoAtiva.TipoBD = .TipoBD
            oConexaoAtiva.UserID = .UserID
            oConexaoAtiva.UserPWD = .UserPWD
        End With
        HSIS.BDAberto = True

        oFAD.CR_ClasseBD = HSIS.BDClasse
        oFAD.CR_StrConexao = HSIS.BDCnxString
        With oModObj
            .CR_Cnx = HSIS.BDConexao
            .CR_TpBanco = HSIS.BDClasse
            .CR_DirSistema = HSIS.DiretorioRoot
        End With

        CR_f77AbreConexao = True
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Abertura da Conexão", 0)
        CR_f77AbreConexao = False
    End Function

    ''' <summary>
    ''' Licence of module pNroModulo with key pChave (0, 0 = this program: HSIS.NroModulo and
    ''' HSIS.NroChaveModKey), asked of the licence manager. A refusal is shown here, as the callers
    ''' end without a message.
    ''' </summary>
    Public Function CR_f77VerificaLicenca(ByVal pNroModulo As Short, ByVal pChave As Integer) As Boolean

        On Error GoTo TrataErro

        CR_f77VerificaLicenca = False
        If pNroModulo = 0 Then pNroModulo = HSIS.NroModulo
        If pChave = 0 Then pChave = HSIS.NroChaveModKey

        With oLicMgr
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            If .CR_VerificaLicenca(pNroModulo, pChave) Then
                CR_f77VerificaLicenca = True
            Else
                VB6Methods.MsgBox6(.CR_MsgErro, MsgBoxStyle.Critical, "Licença de Uso")
            End If
        End With
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Verificação da Licença", 0)
        CR_f77VerificaLicenca = False
    End Function

    ''' <summary>
    ''' Set-up after the login: the user's station limit and time restriction, the installation's
    ''' customisation, the module objects and the audit trail.
    ''' </summary>
    Public Function CR_f77BootUp() As Boolean

        On Error GoTo TrataErro

        Dim oRs As ADODB.Recordset

        CR_f77BootUp = False

        If Not fVerificaEntradaEstacao() Then Exit Function
        If HSIS.UsrNivel <> 0 Then
            If fVerificaRestrHorario() Then
                Call oErr.CR_Msg(852, vbCritical, "Inicialização")
                Exit Function
            End If
        End If
        Call sSalvaEntradaModulo()

        'Customização da instalação
        oRs = fConsulta("SELECT CD_CUSTOM_ID FROM CST_CUSTOMIZACAO ORDER BY CD_CUSTOM_ID")
        If Not oRs.EOF Then HSIS.CustomID = Trim("" & oRs.Fields("CD_CUSTOM_ID").Value)
        oRs.Close()

        With oModObj
            .CR_Cnx = HSIS.BDConexao
            .CR_TpBanco = HSIS.BDClasse
            .CR_UsrNome = HSIS.UsrNome
            .CR_UsrNivel = HSIS.UsrNivel
            .CR_DBEsquema = oLib.CR_fGetOwner(HSIS.BDClasse)
            .CR_DirSistema = HSIS.DiretorioRoot
            .CR_CustomID = HSIS.CustomID
            .CR_NroModulo = HSIS.NroModulo
            .CR_NroWSAtual = HSIS.NroEstacao
        End With
        oAudit.CR_aUserID = HSIS.UsrNome

        CR_f77BootUp = True
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Inicialização", 0)
        CR_f77BootUp = False
    End Function

    ''' <summary>
    ''' Start of the main window: refuses a second instance (message 5) and loads the installation
    ''' parameters (PARAMETRO_INSTALACAO 1 to 16) into P_Emp* and P_Ins*.
    ''' </summary>
    Public Function CR_f77Inicializa(ByVal pPrevInstance As Object, ByVal pCommand As String, ByVal pNroModulo As Short) As Boolean

        On Error GoTo TrataErro

        CR_f77Inicializa = False
        If CBool(pPrevInstance) Then
            Call oErr.CR_Msg(5, vbCritical, "Inicialização")
            Exit Function
        End If

        If Not fCarregaParametros(HSIS.CodEmpresa) Then
            Call oErr.CR_Msg(23, vbCritical, "Inicialização")
            Exit Function
        End If
        Call CR_sGetRPreviewDim()

        CR_f77Inicializa = True
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Inicialização", 0)
        CR_f77Inicializa = False
    End Function

    ''' <summary>
    ''' Switches to the company already put in HSIS.CodEmpresa/NomeEmpresa: checks it exists and
    ''' loads its table scopes (P_Emp*); tells the module objects and the audit trail.
    ''' </summary>
    Public Function CR_f77IniciaEmpresa() As Boolean

        On Error GoTo TrataErro

        Dim oRs As ADODB.Recordset

        CR_f77IniciaEmpresa = False
        If Trim(HSIS.CodEmpresa & "") = "" Then
            Call oErr.CR_Msg(504, vbCritical, "Seleção de Empresa")
            Exit Function
        End If

        oRs = fConsulta("SELECT empRazaoSocial FROM EMPRESA WHERE empCodEmpresa = ?", HSIS.CodEmpresa)
        If oRs.EOF Then
            oRs.Close()
            Call oErr.CR_Msg(504, vbCritical, "Seleção de Empresa")
            Exit Function
        End If
        oRs.Close()

        If Not fCarregaParametros(HSIS.CodEmpresa) Then Exit Function

        oModObj.CR_CodEmpresa = HSIS.CodEmpresa
        oModObj.CR_CodEmpTabela = P_EmpTpFolha
        oAudit.CR_aCodEmpresa = HSIS.CodEmpresa

        CR_f77IniciaEmpresa = True
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Seleção de Empresa", 0)
        CR_f77IniciaEmpresa = False
    End Function

    ''' <summary>
    ''' Fills the main window's company list (cbEmpresa) with the companies the user may reach,
    ''' selecting the one chosen last (registry UltimaSelecao\Empresa). False when there is none.
    ''' </summary>
    Public Function CR_f76CarregaEmpresasUsuario() As Boolean

        On Error GoTo TrataErro

        Dim cbEmp As VB6ComboBox = CR77LibView.FMDI.cbEmpresa
        Dim sUltima As String

        With oRegistry
            .CR_HKEY = CRRegMgr80.crEnumTipoHKEY.CR_HKEY_LOCAL_MACHINE
            .CR_PermanentKey = "SOFTWARE"
            .CR_SubKey = "Mitadex\" & HSIS.VERSAO
            sUltima = .CR_LeValor("UltimaSelecao", "Empresa")
        End With

        cbEmp.Clear()
        Call CR_sCarregaEmpresas(cbEmp, HSIS.UsrNome, HSIS.UsrNivel, sUltima)
        CR_f76CarregaEmpresasUsuario = cbEmp.ListCount > 0
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Carga das Empresas", 0)
        CR_f76CarregaEmpresasUsuario = False
    End Function

    ''' <summary>
    ''' Version check of the running program against SIS_VERSAO_PROGRAMA: 0 = first run recorded or
    ''' same version, 1 = newer program (the record is updated), 2 = the database records a newer
    ''' version than this program (shown; the caller stops), -1 = the check failed.
    ''' </summary>
    Public Function CR_f77VerificaAtualizacao() As Short
        On Error GoTo TrataErro
        Dim oRs As ADODB.Recordset
        Dim sPrograma As String = UCase(VisualBasic6_Support.App6.EXEName)
        Dim sVersao As String = VisualBasic6_Support.App6.Major & "." & VisualBasic6_Support.App6.Minor & "." & VisualBasic6_Support.App6.Revision
        Dim sRegistrada As String

        CR_f77VerificaAtualizacao = 0
        oRs = fConsulta("SELECT vpgVersao FROM SIS_VERSAO_PROGRAMA WHERE vpgNomePrograma = ?", sPrograma)
        If oRs.EOF Then
            oRs.Close()
            fConsulta("INSERT INTO SIS_VERSAO_PROGRAMA (vpgNomePrograma, vpgVersao, vpgDataHora) VALUES (?, ?, ?)", sPrograma, sVersao, Format(Now, "dd/MM/yyyy HH:mm:ss"))
            Exit Function
        End If
        sRegistrada = Trim("" & oRs.Fields("vpgVersao").Value)
        oRs.Close()

        If sRegistrada = sVersao Then Exit Function
        If New Version(sRegistrada) > New Version(sVersao) Then
            VB6Methods.MsgBox6("Este programa (versão " & sVersao & ") está desatualizado: o banco de dados registra a versão " & sRegistrada & ".", MsgBoxStyle.Critical, "Atualização")
            CR_f77VerificaAtualizacao = 2
        Else
            fConsulta("UPDATE SIS_VERSAO_PROGRAMA SET vpgVersao = ?, vpgDataHora = ? WHERE vpgNomePrograma = ?", sVersao, Format(Now, "dd/MM/yyyy HH:mm:ss"), sPrograma)
            CR_f77VerificaAtualizacao = 1
        End If
        Exit Function
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Verificação da Versão", 0)
        CR_f77VerificaAtualizacao = -1
    End Function

    ''' <summary>Full path of the help file pArquivoChm in the system folder ("" when it is not there).</summary>
    Public Function CR_f76SetCaminhoAjuda(ByVal pArquivoChm As String) As String
        CR_f76SetCaminhoAjuda = ""
        If VB6Methods.Dir6(HSIS.DiretorioRoot & pArquivoChm, FileAttribute.Normal) <> "" Then
            CR_f76SetCaminhoAjuda = HSIS.DiretorioRoot & pArquivoChm
        End If
    End Function

    ''' <summary>
    ''' True when privilege string pUsrPriv allows operation pOper; otherwise False, with message
    ''' 470 naming the privilege unless pQuieto = 1.
    ''' </summary>
    Public Function CR_f76ChecaUsrPriv(ByVal pUsrPriv As String, ByVal pOper As CRSegMgr80.crEnumPrivilegios, Optional ByVal pQuieto As Short = 0) As Boolean
        With oSegMgr
            If Not .CR_ValidaPrivilegioUsuario(pUsrPriv, pOper) Then
                CR_f76ChecaUsrPriv = False
                If pQuieto <> 1 Then
                    Call oErr.CR_ExibeErros(470, "", vbCritical, .CR_NomePrivilegio(pOper), 1)
                End If
            Else
                CR_f76ChecaUsrPriv = True
            End If
        End With
    End Function

    ''' <summary>The root key the main windows write the last company selection under.</summary>
    Public Const crKey_HKEY_LOCAL_MACHINE As CRRegMgr80.crEnumTipoHKEY = CRRegMgr80.crEnumTipoHKEY.CR_HKEY_LOCAL_MACHINE

    ''' <summary>
    ''' After a company switch: the selected company's licence number (EMPRESA.empNroLicenca) as its
    ''' key (HSIS.NroChaveEmpresa). Verifying it is the licence server's (CRLicMgr80), not done here.
    ''' </summary>
    Public Sub fVerificaChaveCripto()
        On Error Resume Next
        HSIS.NroChaveEmpresa = 0
        Call oModObj.CR_fBuscaEmpNome(HSIS.CodEmpresa)
        HSIS.NroChaveEmpresa = oModObj.CR_NroLicenca
    End Sub

    ''' <summary>
    ''' Version shown in the main window's status bar: the highest database version (DB_VERSAO).
    ''' The client's key kept at the maker's licence server cannot be had here; it is not fetched.
    ''' </summary>
    Public Sub fBuscaChaveClienteNaMitadex()
        On Error GoTo TrataErro
        Dim oRs As ADODB.Recordset

        gVersaoLicenca = ""
        oRs = fConsulta("SELECT MAX(dbvVersao) AS V FROM DB_VERSAO")
        If Not oRs.EOF Then gVersaoLicenca = Trim("" & oRs.Fields("V").Value)
        oRs.Close()
        Exit Sub
TrataErro:
        gVersaoLicenca = ""
    End Sub

    ''' <summary>Name of the substring function of database class pTipoBanco.</summary>
    Public Function GetFormatoSubstring(ByVal pTipoBanco As Short) As String
        Select Case pTipoBanco
            Case 0 : GetFormatoSubstring = "MID"
            Case 1, 3 : GetFormatoSubstring = "SUBSTR"
            Case Else : GetFormatoSubstring = "SUBSTRING"
        End Select
    End Function

    Public Function IsDBNullToDouble(ByVal pValor As Object) As Double
        If pValor Is Nothing OrElse IsDBNull(pValor) Then Return 0
        Return CDbl(pValor)
    End Function

    ''' <summary>Asks to confirm leaving the module when so configured; returns the Cancel value (1 = stay).</summary>
    Public Function CR_f76ConfirmaEncerramento() As Short
        CR_f76ConfirmaEncerramento = 0
        If HSIS.ConfEncModulo = 1 Then
            If VB6Methods.MsgBox6("Confirma o encerramento do módulo?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Encerramento") <> MsgBoxResult.Yes Then
                CR_f76ConfirmaEncerramento = 1
            End If
        End If
    End Function

    ''' <summary>Shows the current error (pErr) with its catalogue text.</summary>
    Public Sub CR_s77ExibeMsg(ByVal pErr As ErrObject, ByVal pTitulo As String)
        Call oErr.CR_ExibeErros(pErr.Number, pErr.Description, vbCritical, pTitulo, 1)
    End Sub

    ''' <summary>pCod 0 shows pTexto as a "please wait" note; any other value takes it away.</summary>
    Public Sub CR_sExibeMsg(ByVal pCod As Short, ByVal pTexto As String)
        If pCod = 0 Then
            oErr.CR_ShowStaticMsg(pTexto)
        Else
            oErr.CR_HideStaticMsg(pTexto)
        End If
    End Sub

    Public Function CR_fGetNomeComputador() As String
        On Error Resume Next
        CR_fGetNomeComputador = "Unknown"
        CR_fGetNomeComputador = Environment.MachineName
    End Function

    Public Function CR_fGetWindowsDir() As String
        Dim sDir As String = Environment.GetFolderPath(Environment.SpecialFolder.Windows)
        If sDir = "" Then sDir = Environ("SystemRoot")
        If sDir = "" Then sDir = "C:\WINDOWS"
        If Right(sDir, 1) <> "\" Then sDir = sDir & "\"
        CR_fGetWindowsDir = sDir
    End Function

    ''' <summary>pResp gets the name of the active system user pUsrID (upper-cased), "" when unknown.</summary>
    Public Sub CR_fGetUsuarioSistema(ByRef pUsrID As String, ByRef pResp As String)
        On Error GoTo TrataErro
        Dim oRs As ADODB.Recordset

        pResp = ""
        pUsrID = UCase(Trim(pUsrID & ""))
        oRs = fConsulta("SELECT Nome, Situacao FROM SIS_USUARIO WHERE Codigo = ?", pUsrID)
        If Not oRs.EOF Then
            If Val("" & oRs.Fields("Situacao").Value) <> 1 Then pResp = Trim("" & oRs.Fields("Nome").Value)
            If pResp = "" And Val("" & oRs.Fields("Situacao").Value) <> 1 Then pResp = pUsrID
        End If
        oRs.Close()
        Exit Sub
TrataErro:
        pResp = ""
    End Sub

    ''' <summary>
    ''' Station number of a login by station (security per station): the first free seat of
    ''' ESTACAO_TRABALHO, taken for this login; 0 when every seat is taken.
    ''' </summary>
    Public Function CR_f77GetIDEstacao(ByVal pUsrID As String, ByVal pNomeEstacao As String) As Short
        On Error GoTo TrataErro
        Dim oRs As ADODB.Recordset

        CR_f77GetIDEstacao = 0
        oRs = fConsulta("SELECT MIN(etbNroEstacao) AS N FROM ESTACAO_TRABALHO WHERE etbLogin = 0")
        If Not oRs.EOF Then
            If Not IsDBNull(oRs.Fields("N").Value) Then CR_f77GetIDEstacao = CShort(oRs.Fields("N").Value)
        End If
        oRs.Close()
        If CR_f77GetIDEstacao <> 0 Then
            fConsulta("UPDATE ESTACAO_TRABALHO SET etbLogin = -1, etbLogout = 0 WHERE etbNroEstacao = ?", CInt(CR_f77GetIDEstacao))
        End If
        Exit Function
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Identificação da Estação", 0)
        CR_f77GetIDEstacao = 0
    End Function

    ''' <summary>Full path of a report file in the system folder; pComExtensao False adds ".rpt".</summary>
    Public Function CR_f76MontaNomeExterno(ByVal pNome As String, ByVal pComExtensao As Boolean, ByVal pOpcao As Short) As String
        If Not pComExtensao Then pNome = pNome & ".rpt"
        CR_f76MontaNomeExterno = HSIS.DiretorioRoot & pNome
    End Function

    ''' <summary>Label of payroll characteristic pCarac for payroll type pTipoFolha (3 = 13th salary).</summary>
    Public Function CR_fCaracFolhaLit(ByVal pCarac As Object, ByVal pTipoFolha As Object) As String
        Dim vLit() As String = If(Val(pTipoFolha) = 3, {"1ª Parcela", "2ª Parcela", "Complementar"}, {"Normal", "Complementar"})
        Dim i As Integer = CInt(Val(pCarac & ""))
        CR_fCaracFolhaLit = If(i >= 0 And i <= UBound(vLit), vLit(i), "")
    End Function

    ''' <summary>Payroll characteristic of a label (text, or the current cell of a grid) for payroll type pTipoFolha.</summary>
    Public Function CR_fCaracFolhaNum(ByVal pCarac As Object, ByVal pTipoFolha As Object) As Short
        Dim sTexto As String = If(TypeOf pCarac Is VB6MSFlexGrid, CType(pCarac, VB6MSFlexGrid).Text, CStr(pCarac & ""))
        Dim i As Short
        CR_fCaracFolhaNum = 0
        For i = 0 To 2
            If CR_fCaracFolhaLit(i, pTipoFolha) <> "" And Trim(sTexto) = CR_fCaracFolhaLit(i, pTipoFolha) Then
                CR_fCaracFolhaNum = i
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' SQL condition keeping only the branches (pCmpFilial) and lotações (pCmpLotacao) that the
    ''' user's profiles allow in company pCodEmp, for restriction type pTipoRestricao (2 branch,
    ''' 3 branch and lotação); "" for no restriction.
    ''' </summary>
    Public Function CR_GetSqlAplRestricao(ByVal pCodEmp As String, ByVal pCmpFilial As String, ByVal pCmpLotacao As String, ByVal pTipoRestricao As Short) As String
        Dim sUsr As String = Replace(UCase(HSIS.UsrNome & ""), "'", "''")
        Dim sEmp As String = Replace(pCodEmp & "", "'", "''")
        Dim sSql As String = ""

        If pTipoRestricao >= 2 And pCmpFilial <> "" Then
            sSql = sSql & " AND " & pCmpFilial & " IN (SELECT PF.NroFilial FROM SIS_PERFIL_FILIAL PF, SIS_USUARIO_PERFIL UP"
            sSql = sSql & " WHERE UP.CodUsuario = '" & sUsr & "' AND UP.CodPerfil = PF.CodPerfil AND PF.CodEmpresa = '" & sEmp & "')"
        End If
        If pTipoRestricao >= 3 And pCmpLotacao <> "" Then
            sSql = sSql & " AND " & pCmpLotacao & " IN (SELECT PL.CodLotacao FROM SIS_PERFIL_LOTACAO PL, SIS_USUARIO_PERFIL UP"
            sSql = sSql & " WHERE UP.CodUsuario = '" & sUsr & "' AND UP.CodPerfil = PL.CodPerfil AND PL.CodEmpresa = '" & sEmp & "')"
        End If
        CR_GetSqlAplRestricao = sSql
    End Function

    '--------------------------------------------------------------------------------------------
    ' Erros e formatação chamados sem o objeto (oErr / oLib)
    '--------------------------------------------------------------------------------------------

    Public Function CR_TrataErros(ByVal pCod As Integer, ByVal pDescr As String, Optional ByVal pEstilo As Integer = 0, Optional ByVal pOnde As String = "") As Short
        CR_TrataErros = oErr.CR_TrataErros(pCod, pDescr, pEstilo, pOnde)
    End Function

    Public Function CR_ExibeErros(ByVal pCod As Integer, Optional ByVal pDescr As String = "", Optional ByVal pEstilo As Integer = vbCritical, Optional ByVal pOnde As String = "", Optional ByVal pModo As Short = 0) As Short
        CR_ExibeErros = oErr.CR_ExibeErros(pCod, pDescr, pEstilo, pOnde, pModo)
    End Function

    Public Function CR_fCheckTexto(ByVal pTexto As Object) As String
        CR_fCheckTexto = oLib.CR_fCheckTexto(pTexto)
    End Function

    Public Function CR_FormatData(ByVal pData As Object, ByVal pBDClasse As Short) As String
        CR_FormatData = oLib.CR_FormatData(pData, pBDClasse)
    End Function

    Public Function CR_FormatDataEdit(ByVal pData As Object, ByVal pBDClasse As Short, Optional ByVal pMasc As String = "") As String
        CR_FormatDataEdit = oLib.CR_FormatDataEdit(pData, pBDClasse, pMasc)
    End Function

    Public Function CR_DesformatVlr(ByVal pValor As Object) As String
        CR_DesformatVlr = oLib.CR_DesformatVlr(pValor)
    End Function

    Public Function CR_fFormataValor(ByVal pValor As Object) As Double
        CR_fFormataValor = oLib.CR_fFormataValor(pValor)
    End Function

    Public Sub CR_sResetProgresso()
        On Error Resume Next
        oProgresso.CR_Termina()
    End Sub

    '--------------------------------------------------------------------------------------------
    ' eSocial
    '--------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Text as the eSocial layout takes it: line breaks, tabs and other control characters become
    ''' blanks, repeated blanks become one, trimmed and cut to pTamMax characters (0 = no cut).
    ''' </summary>
    Public Function ESO_Valida_Texto(ByVal pTexto As Object, ByVal pTamMax As Short) As String
        Dim sb As New System.Text.StringBuilder
        Dim c As Char

        ESO_Valida_Texto = ""
        If pTexto Is Nothing OrElse IsDBNull(pTexto) Then Exit Function
        For Each c In CStr(pTexto)
            If Char.IsControl(c) Then c = " "c
            If c = " "c AndAlso (sb.Length = 0 OrElse sb(sb.Length - 1) = " "c) Then Continue For
            sb.Append(c)
        Next
        ESO_Valida_Texto = Trim(sb.ToString())
        If pTamMax > 0 AndAlso Len(ESO_Valida_Texto) > pTamMax Then ESO_Valida_Texto = Trim(Left(ESO_Valida_Texto, pTamMax))
    End Function

    ''' <summary>Number (text with either decimal separator, or a number) rounded to pDecimais places; Null gives 0.</summary>
    Public Function ESO_Valida_Valor(ByVal pValor As Object, ByVal pDecimais As Short) As Double
        ESO_Valida_Valor = Math.Round(oLib.CR_fFormataValor(pValor), pDecimais, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>Date as the eSocial layout writes it (AAAA-MM-DD); "" when empty or not a date.</summary>
    Public Function ESO_Valida_Data(ByVal pData As Object) As String
        Dim vData As Object = fLeData(pData)
        ESO_Valida_Data = If(vData Is Nothing, "", Format(CDate(vData), "yyyy-MM-dd"))
    End Function

    ''' <summary>
    ''' Hours in the HHMM form of the layout (horasTrabAntesAcidente): "8:30", "0830", "830" and
    ''' 8.5 all give "0830"; "" when empty.
    ''' </summary>
    Public Function ESO_Converte_Hora(ByVal pHoras As Object) As String
        Dim s As String = Trim(pHoras & "")
        Dim iHora As Integer
        Dim iMin As Integer

        ESO_Converte_Hora = ""
        If s = "" Then Exit Function
        If InStr(s, ":") > 0 Then
            iHora = CInt(Val(Split(s, ":")(0)))
            iMin = CInt(Val(Split(s, ":")(1)))
        ElseIf InStr(s, ",") > 0 Or InStr(s, ".") > 0 Then
            Dim dHoras As Double = oLib.CR_fFormataValor(s)
            iHora = CInt(Int(dHoras))
            iMin = CInt(Math.Round((dHoras - iHora) * 60))
        ElseIf Len(s) > 2 Then
            iHora = CInt(Val(Left(s, Len(s) - 2)))
            iMin = CInt(Val(Right(s, 2)))
        Else
            iHora = CInt(Val(s))
        End If
        ESO_Converte_Hora = Format(iHora, "00") & Format(iMin, "00")
    End Function

    ''' <summary>
    ''' Registration number of the employer as eSocial identifies it: for a CNPJ (pTpInsc 1) its
    ''' root (8 digits), the whole CNPJ for the federal direct public administration (legal
    ''' natures 101-5, 104-0, 107-4, 116-3 and 134-1); any other kind whole. Digits only.
    ''' </summary>
    Public Function ESO_NrInsc_NatJur(ByVal pTpInsc As Short, ByVal pNatJur As Short, ByVal pNrInsc As String) As String
        Dim sNr As String = ""
        Dim c As Char

        For Each c In pNrInsc & ""
            If Char.IsDigit(c) Then sNr = sNr & c
        Next
        ESO_NrInsc_NatJur = sNr
        If pTpInsc = 1 Then
            Select Case pNatJur
                Case 1015, 1040, 1074, 1163, 1341
                Case Else
                    ESO_NrInsc_NatJur = Left(sNr, 8)
            End Select
        End If
    End Function

    ''' <summary>
    ''' Rows of one generation batch (pDataGer, pHoraGer) of company pCodEmp in event table
    ''' pTabela; when the branch parameter pParam is "1" only those not yet exported, as the
    ''' callers' own SELECT filters them. 0 when the count fails.
    ''' </summary>
    Public Function ESO_ContaReg(ByVal pDataGer As Object, ByVal pHoraGer As String, ByVal pCodEmp As String, ByVal pTabela As String, ByVal pParam As Object) As Integer
        On Error GoTo TrataErro
        Dim oRs As ADODB.Recordset
        Dim sSql As String

        ESO_ContaReg = 0
        sSql = "SELECT COUNT(*) AS N FROM " & pTabela & " WHERE DataGeracao = ? AND HoraGeracao = ? AND CodEmpresa = ?"
        If Trim(pParam & "") = "1" Then sSql = sSql & " AND (Exportado IS NULL OR Exportado <> 'S')"
        oRs = fConsulta(sSql, fLeData(pDataGer), Trim(pHoraGer & ""), Trim(pCodEmp & ""))
        If Not oRs.EOF Then ESO_ContaReg = CInt(Val("" & oRs.Fields("N").Value))
        oRs.Close()
        Exit Function
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Contagem de Registros - " & pTabela, 0)
        ESO_ContaReg = 0
    End Function

    ''' <summary>
    ''' True while the company's S-1000 (employer information) has no receipt from eSocial yet:
    ''' the table events must wait for it. Also True when the check cannot be made.
    ''' </summary>
    Public Function ESO_Valida_Sem_Retorno_S1000() As Boolean
        On Error GoTo TrataErro
        Dim oRs As ADODB.Recordset

        ESO_Valida_Sem_Retorno_S1000 = True
        oRs = fConsulta("SELECT COUNT(*) AS N FROM ESO_S1000_TAB_EMPREGADOR WHERE CodEmpresa = ? AND nroRecibo IS NOT NULL AND nroRecibo <> ''", HSIS.CodEmpresa)
        If Not oRs.EOF Then ESO_Valida_Sem_Retorno_S1000 = Val("" & oRs.Fields("N").Value) = 0
        oRs.Close()
        Exit Function
TrataErro:
        ESO_Valida_Sem_Retorno_S1000 = True
    End Function

    ''' <summary>True when the worker of CPF pCPF has a registration event (S-2200/S-2300 ...) of the company already sent to eSocial.</summary>
    Public Function CR_f77VerificaCadeSocial(ByVal pCPF As Object) As Boolean
        On Error GoTo TrataErro
        Dim oRs As ADODB.Recordset
        Dim sCPF As String = ""
        Dim c As Char

        CR_f77VerificaCadeSocial = False
        For Each c In pCPF & ""
            If Char.IsDigit(c) Then sCPF = sCPF & c
        Next
        If sCPF = "" Then Exit Function
        oRs = fConsulta("SELECT COUNT(*) AS N FROM ESO_CAD_TRABALHADOR WHERE cpfTrab = ? AND CodEmpresa = ? AND Exportado = 'S'", sCPF, HSIS.CodEmpresa)
        If Not oRs.EOF Then CR_f77VerificaCadeSocial = Val("" & oRs.Fields("N").Value) > 0
        oRs.Close()
        Exit Function
TrataErro:
        CR_f77VerificaCadeSocial = False
    End Function

    ''' <summary>State (UF) as eSocial takes it: the upper-case abbreviation of a Brazilian state; "" for anything else.</summary>
    Public Function CR_f77GetUFeSocial(ByVal pUF As Object) As String
        Dim sUF As String = UCase(Trim(pUF & ""))
        Const UFS As String = "|AC|AL|AP|AM|BA|CE|DF|ES|GO|MA|MT|MS|MG|PA|PB|PR|PE|PI|RJ|RN|RS|RO|RR|SC|SP|SE|TO|"
        CR_f77GetUFeSocial = If(Len(sUF) = 2 AndAlso InStr(UFS, "|" & sUF & "|") > 0, sUF, "")
    End Function

    ''' <summary>
    ''' Return events pEvtRet (S-5001, S-5002, S-5011, S-5012) of the events pEvtOrig listed in
    ''' pGrid: each listed row that has the receipt of eSocial's return (column pColRecibo) goes,
    ''' with its company, period, branch, worker, assessment and registration columns, into this
    ''' station's rows of ESO_TEMP_RETORNO_5000; the return report of pEvtRet (eso_5001 ...) is
    ''' then printed from them.
    ''' </summary>
    Public Sub pCarregaTempRetorno(ByVal pEvtOrig As String, ByVal pEvtRet As String, ByVal pGrid As Object, ByVal pColRecibo As Short, ByVal pColEmp As Short, ByVal pColCompet As Short, ByVal pColFilial As Short, ByVal pColCPF As Short, ByVal pColNome As Short, ByVal pColIndApur As Short, ByVal pColPerApur As Short, ByVal pColTpInsc As Short, ByVal pColNrInsc As Short)
        On Error GoTo TrataErro
        Dim oRel As CRRelMgr80.CRGerenciadorRelatorios
        Dim iLin As Integer
        Dim iQtd As Integer
        Dim sRecibo As String

        fConsulta("DELETE FROM ESO_TEMP_RETORNO_5000 WHERE NroEstacao = ?", CInt(HSIS.NroEstacao))
        For iLin = 1 To pGrid.Rows - 1
            sRecibo = Trim(pGrid.TextMatrix(iLin, pColRecibo) & "")
            If Trim(pGrid.TextMatrix(iLin, 1) & "") <> "" And sRecibo <> "" Then
                fConsulta("INSERT INTO ESO_TEMP_RETORNO_5000 (NroEstacao, Evento, EventoRetorno, nrRecibo, CodEmpresa, Competencia, NroFilial, cpfTrab, nomeTrab, indApuracao, perApuracao, tpInscricao, nrInscricao)" &
                          " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", CInt(HSIS.NroEstacao), pEvtOrig, pEvtRet, sRecibo,
                          fCelula(pGrid, iLin, pColEmp), fCelula(pGrid, iLin, pColCompet), fCelula(pGrid, iLin, pColFilial), fCelula(pGrid, iLin, pColCPF),
                          fCelula(pGrid, iLin, pColNome), fCelula(pGrid, iLin, pColIndApur), fCelula(pGrid, iLin, pColPerApur), fCelula(pGrid, iLin, pColTpInsc),
                          fCelula(pGrid, iLin, pColNrInsc))
                iQtd = iQtd + 1
            End If
        Next

        If iQtd = 0 Then
            VB6Methods.MsgBox6("Nenhum evento " & pEvtOrig & " da lista tem recibo de retorno do eSocial.", MsgBoxStyle.Information, "Retorno " & pEvtRet)
            Exit Sub
        End If

        oRel = New CRRelMgr80.CRGerenciadorRelatorios
        oRel.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
        oRel.SelectionFormula = "{ESO_TEMP_RETORNO_5000.NroEstacao} = " & HSIS.NroEstacao & " AND {ESO_TEMP_RETORNO_5000.EventoRetorno} = '" & pEvtRet & "'"
        oRel.SetFormula("NomEmpr= '" & Replace(HSIS.NomeEmpresa & "", "'", "''") & "'", 1)
        oRel.ReportFileName = CR_f76MontaNomeExterno("eso_" & Replace(Mid(pEvtRet, 3), "-", ""), False, 0)
        If Not oRel.Action(1) Then
            Call oErr.CR_ExibeErros(oRel.CodErro, oRel.MsgErro, vbCritical, "Retorno " & pEvtRet, 0)
        End If
        Exit Sub
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Retorno " & pEvtRet, 0)
    End Sub

    ''' <summary>
    ''' The grid's contents as a spreadsheet (F4 of the eSocial screens): the visible columns
    ''' (width above 0) of every row that holds something, separated by ";", written to
    ''' &lt;DiretorioTemp&gt;pNomePlanilha.csv, which Excel opens; the user is told where it is.
    ''' </summary>
    Public Sub GridToXcell(ByVal pGrid As Object, ByVal pNomePlanilha As String)
        On Error GoTo TrataErro
        Dim sDir As String = Trim(HSIS.DiretorioTemp & "")
        Dim sArq As String
        Dim sLinha As String
        Dim sCel As String
        Dim bTem As Boolean
        Dim iLin As Integer
        Dim iCol As Integer
        Dim oSaida As New System.Text.StringBuilder

        If sDir = "" Then sDir = System.IO.Path.GetTempPath()
        If Right(sDir, 1) <> "\" And Right(sDir, 1) <> "/" Then sDir = sDir & "\"
        sArq = sDir & Trim(pNomePlanilha & "") & ".csv"

        For iLin = 0 To pGrid.Rows - 1
            sLinha = ""
            bTem = False
            For iCol = 0 To pGrid.Cols - 1
                If pGrid.ColWidth(iCol) > 0 Then
                    sCel = Trim(pGrid.TextMatrix(iLin, iCol) & "")
                    If sCel <> "" Then bTem = True
                    If InStr(sCel, ";") > 0 Or InStr(sCel, """") > 0 Then sCel = """" & Replace(sCel, """", """""") & """"
                    sLinha = sLinha & If(sLinha = "" And iCol = 0, "", ";") & sCel
                End If
            Next
            If bTem Then oSaida.AppendLine(sLinha)
        Next

        System.IO.File.WriteAllText(sArq.Replace("\"c, System.IO.Path.DirectorySeparatorChar), oSaida.ToString(), New System.Text.UTF8Encoding(True))
        VB6Methods.MsgBox6("Planilha gravada em " & sArq, MsgBoxStyle.Information, "Exporta para Excel")
        Exit Sub
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exporta para Excel", 0)
    End Sub

    ''' <summary>
    ''' Address of a postal code among the addresses already registered (PESSOA_PESS): street
    ''' type, street, district, city, state and IBGE town code go into pLogrCep. Without a postal
    ''' code the street name pRua is looked for. False when nothing is found.
    ''' </summary>
    Public Function CR_f77BuscaLogradouro(ByVal pRua As String, ByVal pCep As String, ByRef pLogrCep As TD_LogrCep) As Boolean
        On Error GoTo TrataErro
        Dim oRs As ADODB.Recordset
        Const sCampos As String = "SELECT PESESEndTpLogradouro, pesEndRua, pesEndBairro, pesEndCidade, pesEndEstado, PESESEndCodMunicipio FROM PESSOA_PESS"

        CR_f77BuscaLogradouro = False
        pCep = Trim(pCep & "")
        If pCep <> "" Then
            oRs = fConsulta(sCampos & " WHERE pesEndCEP = ? AND pesEndRua IS NOT NULL ORDER BY PESESEndCodMunicipio DESC", pCep)
        ElseIf Trim(pRua & "") <> "" Then
            oRs = fConsulta(sCampos & " WHERE UPPER(pesEndRua) = ? AND pesEndCEP IS NOT NULL ORDER BY PESESEndCodMunicipio DESC", UCase(Trim(pRua)))
        Else
            Exit Function
        End If
        If Not oRs.EOF Then
            pLogrCep.TpLogr = Trim("" & oRs.Fields("PESESEndTpLogradouro").Value)
            pLogrCep.NoLogr = Trim("" & oRs.Fields("pesEndRua").Value)
            pLogrCep.Bairro = Trim("" & oRs.Fields("pesEndBairro").Value)
            pLogrCep.Cidade = Trim("" & oRs.Fields("pesEndCidade").Value)
            pLogrCep.UnidFed = Trim("" & oRs.Fields("pesEndEstado").Value)
            pLogrCep.CodMun = Trim("" & oRs.Fields("PESESEndCodMunicipio").Value)
            CR_f77BuscaLogradouro = True
        End If
        oRs.Close()
        Exit Function
TrataErro:
        CR_f77BuscaLogradouro = False
    End Function

    ''' <summary>
    ''' Function (elcCodFuncao) registered for lotação pCodLotacao and cargo pCodCargo of company
    ''' pCodEmpresa (lotação of pCodEmpLot) in ESO_ATIV_LOTACAO_CARGO, the latest first; for one
    ''' person when pCodPessoa is not 0. pCodFuncao gets the code (0 = none), pFuncao its text.
    ''' </summary>
    Public Function CR_fGetFuncao(ByVal pCodEmpresa As String, ByVal pCodEmpLot As String, ByVal pCodLotacao As String, ByVal pCodCargo As String, ByVal pCodPessoa As Integer, ByRef pCodFuncao As Short, ByRef pFuncao As String) As Boolean
        On Error GoTo TrataErro
        Dim oRs As ADODB.Recordset
        Dim sSql As String = "SELECT elcCodFuncao FROM ESO_ATIV_LOTACAO_CARGO WHERE elcCodEmpresa = ? AND elcCodEmpresaLot = ? AND elcCodLotacao = ? AND elcCodCargo = ? AND elcCodFuncao IS NOT NULL"

        CR_fGetFuncao = False
        pCodFuncao = 0
        pFuncao = ""
        If pCodPessoa <> 0 Then
            oRs = fConsulta(sSql & " AND elcCodPessoa = ? ORDER BY elcDataAlteracao DESC", pCodEmpresa, pCodEmpLot, pCodLotacao, pCodCargo, pCodPessoa)
        Else
            oRs = fConsulta(sSql & " ORDER BY elcDataAlteracao DESC", pCodEmpresa, pCodEmpLot, pCodLotacao, pCodCargo)
        End If
        If Not oRs.EOF Then
            pCodFuncao = CShort(Val("" & oRs.Fields("elcCodFuncao").Value))
            pFuncao = CStr(pCodFuncao)
            CR_fGetFuncao = pCodFuncao <> 0
        End If
        oRs.Close()
        Exit Function
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Busca da Função", 0)
        CR_fGetFuncao = False
    End Function

    ''' <summary>
    ''' SQL of a report's selection formula keeping the branches (pCmpFilial) and lotações
    ''' (pCmpLotacao) the user's profiles allow in company pCodEmp, for restriction type
    ''' pTipoRestricao (2 branch, 3 branch and lotação); "" for no restriction.
    ''' </summary>
    Public Function CR_GetSqlRelRestricao(ByVal pCodEmp As String, ByVal pCmpFilial As String, ByVal pCmpLotacao As String, ByVal pTipoRestricao As Short) As String
        On Error GoTo TrataErro
        Dim oRs As ADODB.Recordset
        Dim sLista As String
        Dim sSql As String = ""

        If pTipoRestricao >= 2 And pCmpFilial <> "" Then
            sLista = ""
            oRs = fConsulta("SELECT DISTINCT PF.NroFilial FROM SIS_PERFIL_FILIAL PF, SIS_USUARIO_PERFIL UP WHERE UP.CodUsuario = ? AND UP.CodPerfil = PF.CodPerfil AND PF.CodEmpresa = ?", UCase(HSIS.UsrNome & ""), pCodEmp & "")
            Do While Not oRs.EOF
                sLista = sLista & If(sLista = "", "", ", ") & Val("" & oRs.Fields("NroFilial").Value)
                oRs.MoveNext()
            Loop
            oRs.Close()
            sSql = sSql & " AND " & pCmpFilial & " IN [" & If(sLista = "", "-1", sLista) & "]"
        End If
        If pTipoRestricao >= 3 And pCmpLotacao <> "" Then
            sLista = ""
            oRs = fConsulta("SELECT DISTINCT PL.CodLotacao FROM SIS_PERFIL_LOTACAO PL, SIS_USUARIO_PERFIL UP WHERE UP.CodUsuario = ? AND UP.CodPerfil = PL.CodPerfil AND PL.CodEmpresa = ?", UCase(HSIS.UsrNome & ""), pCodEmp & "")
            Do While Not oRs.EOF
                sLista = sLista & If(sLista = "", "", ", ") & "'" & Replace(Trim("" & oRs.Fields("CodLotacao").Value), "'", "''") & "'"
                oRs.MoveNext()
            Loop
            oRs.Close()
            sSql = sSql & " AND " & pCmpLotacao & " IN [" & If(sLista = "", "''", sLista) & "]"
        End If
        CR_GetSqlRelRestricao = sSql
        Exit Function
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Restrição de Acesso", 0)
        CR_GetSqlRelRestricao = ""
    End Function

    ''' <summary>Version of the database ("7.7.10(SP03) - dd/mm/yyyy"), as the module object reads it.</summary>
    Public Function CR_f76GetDBVersao() As String
        CR_f76GetDBVersao = oModObj.CR_f76GetDBVersao()
    End Function

    '--------------------------------------------------------------------------------------------
    ' Customizações: programas da instalação registrados para o módulo, uma chave cada em
    ' Mitadex\<versão>\Customizacoes\Modulo<n>\<chave> (valores Titulo e Comando)
    '--------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Puts the module's customisations in the main window's Customizações menu (title as the
    ''' caption, key in Tag); with none the menu keeps "&lt;lista vazia&gt;". Returns how many there are.
    ''' </summary>
    Public Function CR_f77CarregaCustomizacoes() As Short
        On Error GoTo TrataErro
        Dim sSecao As String = "Customizacoes\Modulo" & HSIS.NroModulo
        Dim vChaves As New List(Of String)
        Dim i As Short

        CR_f77CarregaCustomizacoes = 0
        With oRegistry
            .CR_HKEY = CRRegMgr80.crEnumTipoHKEY.CR_HKEY_LOCAL_MACHINE
            .CR_PermanentKey = "SOFTWARE"
            .CR_SubKey = "Mitadex\" & HSIS.VERSAO
            If Not .CR_ListaChaves(sSecao) Then Exit Function
            Do While .CR_GetChave(vChaves.Count) <> ""
                vChaves.Add(.CR_GetChave(vChaves.Count))
            Loop
        End With
        vChaves.Sort(StringComparer.OrdinalIgnoreCase)
        For i = 0 To vChaves.Count - 1
            With CR77LibView.FMDI.mnuCustomOpc(i)
                .Caption = oRegistry.CR_LeValor(sSecao & "\" & vChaves(i), "Titulo")
                If .Caption = "" Then .Caption = vChaves(i)
                .Tag = vChaves(i)
                .Visible = True
            End With
        Next
        CR_f77CarregaCustomizacoes = vChaves.Count
        Exit Function
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Customizações", 0)
    End Function

    ''' <summary>Runs the command of customisation pTag of module pNroModulo (nothing for the empty list).</summary>
    Public Sub CR_s77ExecutaCustomizacao(ByVal pNroModulo As Short, ByVal pTag As Object)
        On Error GoTo TrataErro
        Dim sComando As String

        If Trim(pTag & "") = "" Then Exit Sub
        With oRegistry
            .CR_HKEY = CRRegMgr80.crEnumTipoHKEY.CR_HKEY_LOCAL_MACHINE
            .CR_PermanentKey = "SOFTWARE"
            .CR_SubKey = "Mitadex\" & HSIS.VERSAO
            sComando = Trim(.CR_LeValor("Customizacoes\Modulo" & pNroModulo & "\" & Trim(pTag & ""), "Comando"))
        End With
        If sComando = "" Then Exit Sub
        Shell(sComando, AppWinStyle.NormalFocus)
        Exit Sub
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Customização do módulo " & pNroModulo, 0)
    End Sub

    ''' <summary>Takes the customisations out of the menu when the main window closes, leaving "&lt;lista vazia&gt;".</summary>
    Public Sub CR_s77FechaCustomizacoes()
        On Error Resume Next
        Dim oMenu As Object
        For Each oMenu In CR77LibView.FMDI.mnuCustomOpc
            oMenu.Tag = ""
        Next
        CR77LibView.FMDI.mnuCustomOpc(0).Caption = "<lista vazia>"
    End Sub

    '--------------------------------------------------------------------------------------------
    ' Internos
    '--------------------------------------------------------------------------------------------

    ''' <summary>A date given as Date or as text (dd/mm/yyyy, ISO); Nothing when empty or not a date.</summary>
    Private Function fLeData(ByVal pData As Object) As Object
        Dim d As Date
        Dim s As String

        fLeData = Nothing
        If pData Is Nothing OrElse IsDBNull(pData) Then Exit Function
        If TypeOf pData Is Date Then Return CDate(pData)
        s = Trim(CStr(pData))
        If Date.TryParseExact(s, {"dd/MM/yyyy", "dd/MM/yyyy HH:mm:ss", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyyMMdd"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
        If Date.TryParse(s, Globalization.CultureInfo.GetCultureInfo("pt-BR"), Globalization.DateTimeStyles.None, d) Then Return d
    End Function

    ''' <summary>Text of a grid cell; "" when the column is not there.</summary>
    Private Function fCelula(ByVal pGrid As Object, ByVal pLin As Integer, ByVal pCol As Short) As String
        fCelula = ""
        If pCol >= 0 And pCol < pGrid.Cols Then fCelula = Trim(pGrid.TextMatrix(pLin, pCol) & "")
    End Function

    ''' <summary>Runs pSQL on the program's connection, its "?" markers taking pValores in order.</summary>
    Friend Function fConsulta(ByVal pSQL As String, ByVal ParamArray pValores() As Object) As ADODB.Recordset
        Dim oCmd As New ADODB.Command
        oCmd.ActiveConnection = HSIS.BDConexao
        oCmd.CommandText = pSQL
        Return oCmd.Execute(, pValores)
    End Function

    ''' <summary>Closes pRs when it is set and open.</summary>
    Friend Sub FechaRecordset(ByVal pRs As ADODB.Recordset)
        If Not pRs Is Nothing Then
            If pRs.State <> ADODB.ObjectStateEnum.adStateClosed Then pRs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads PARAMETRO_INSTALACAO: tables 1-10, 12, 13 shared by every company ("1" = "000")
    ''' or kept per company, where EMPRESA_DESCRITOR tells which company's tables pCodEmp uses
    ''' (pCodEmp's own when it names none); 11 CIPA, 14 numbering of matrículas, 15 matrícula
    ''' control, 16 matrícula by grouping.
    ''' </summary>
    Private Function fCarregaParametros(ByVal pCodEmp As String) As Boolean
        Dim oRs As ADODB.Recordset
        Dim vPar(16) As String
        Dim vTab(13) As String
        Dim vEmp() As String = {"", "dcrCodEmpLotac", "dcrCodEmpCCusto", "dcrCodEmpCargo", "", "dcrCodEmpPrest", "", "dcrCodEmpRubrica",
                                "dcrCodEmpTpFolha", "dcrCodEmpHorar", "dcrCodEmpBenef", "", "dcrCodEmpEquip", "dcrCodEmpExMed"}
        Dim i As Integer

        oRs = fConsulta("SELECT parInsNroSequencial, parInsConteudoParam FROM PARAMETRO_INSTALACAO WHERE parInsNroSequencial BETWEEN 1 AND 16")
        Do While Not oRs.EOF
            vPar(CInt(oRs.Fields("parInsNroSequencial").Value)) = Trim("" & oRs.Fields("parInsConteudoParam").Value)
            oRs.MoveNext()
        Loop
        oRs.Close()

        pCodEmp = Trim(pCodEmp & "")
        oRs = fConsulta("SELECT * FROM EMPRESA_DESCRITOR WHERE dcrCodEmpresa = ?", pCodEmp)
        For i = 1 To 13
            If vPar(i) = "1" Then
                vTab(i) = "000"
            ElseIf vEmp(i) <> "" AndAlso Not oRs.EOF AndAlso Trim("" & oRs.Fields(vEmp(i)).Value) <> "" Then
                vTab(i) = Trim("" & oRs.Fields(vEmp(i)).Value)
            Else
                vTab(i) = pCodEmp
            End If
        Next
        oRs.Close()

        P_EmpLotac = vTab(1) : P_EmpCCusto = vTab(2) : P_EmpCargo = vTab(3) : P_EmpTabSalar = vTab(3)
        P_EmpCurso = vTab(4) : P_EmpPrest = vTab(5) : P_EmpPlnContbl = vTab(6) : P_EmpRubrica = vTab(7)
        P_EmpTpFolha = vTab(8) : P_EmpHorar = vTab(9) : P_EmpBenef = vTab(10) : P_EmpEquip = vTab(12) : P_EmpExMed = vTab(13)
        P_InsCIPA = CShort(Val(vPar(11)))
        P_InsNumMatr = CShort(Val(vPar(14)))
        P_InsControleMatricula = CShort(Val(vPar(15)))
        P_InsMatriculaPorAgrupamento = CShort(Val(vPar(16)))
        fCarregaParametros = True
    End Function

    ''' <summary>Station limit of the user (module option 9/5): a new station over the limit is refused (message 848).</summary>
    Private Function fVerificaEntradaEstacao() As Boolean
        Dim sEstWS As String = ""
        Dim oRs As ADODB.Recordset
        Dim iNroRegs As Short

        fVerificaEntradaEstacao = True
        Call oFAD.CR_fGetOpcaoModulo(TD_CodModulo.ADG, 5, sEstWS)
        If Val(sEstWS) <= 0 Then Exit Function

        oRs = fConsulta("SELECT COUNT(*) AS N FROM SIS_USUARIO_ESTACAO WHERE Codigo = ? AND Estacao = ?", UCase(HSIS.UsrNome), HSIS.NomeEstacao)
        iNroRegs = CShort(oRs.Fields("N").Value)
        oRs.Close()
        If iNroRegs > 0 Then Exit Function

        oRs = fConsulta("SELECT COUNT(DISTINCT Estacao) AS N FROM SIS_USUARIO_ESTACAO WHERE Codigo = ?", UCase(HSIS.UsrNome))
        iNroRegs = CShort(oRs.Fields("N").Value)
        oRs.Close()
        If iNroRegs >= Val(sEstWS) Then
            Call oErr.CR_Msg(848, vbCritical, "Inicialização")
            fVerificaEntradaEstacao = False
        End If
    End Function

    ''' <summary>Records this user's station for this module when the station limit is in force.</summary>
    Private Sub sSalvaEntradaModulo()
        Dim sEstWS As String = ""
        Dim oRs As ADODB.Recordset
        Dim bExiste As Boolean

        Call oFAD.CR_fGetOpcaoModulo(TD_CodModulo.ADG, 5, sEstWS)
        If Val(sEstWS) <= 0 Then Exit Sub
        oRs = fConsulta("SELECT Codigo FROM SIS_USUARIO_ESTACAO WHERE Codigo = ? AND Estacao = ? AND Modulo = ?", UCase(HSIS.UsrNome), HSIS.NomeEstacao, CInt(HSIS.NroModulo))
        bExiste = Not oRs.EOF
        oRs.Close()
        If Not bExiste Then
            fConsulta("INSERT INTO SIS_USUARIO_ESTACAO (Codigo, Estacao, Modulo) VALUES (?, ?, ?)", UCase(HSIS.UsrNome), HSIS.NomeEstacao, CInt(HSIS.NroModulo))
        End If
    End Sub

    ''' <summary>
    ''' True when now falls in a restricted time of the user's profiles for today (SIS_PERFIL_RESTRICAO,
    ''' HHMM, of the profiles with Supervisor &lt;&gt; 0, as the main window's check reads them); sets
    ''' I_RestricaoHorario when the user has restrictions.
    ''' </summary>
    Private Function fVerificaRestrHorario() As Boolean
        Dim oRs As ADODB.Recordset
        Dim sHora As String = Format(Now, "HHmm")

        fVerificaRestrHorario = False
        I_RestricaoHorario = 0
        oRs = fConsulta("SELECT PR.InicioRestricao, PR.FimRestricao FROM SIS_PERFIL_RESTRICAO PR, SIS_USUARIO_PERFIL UP, SIS_PERFIL P" &
                        " WHERE UP.CodUsuario = ? AND UP.CodPerfil = PR.CodPerfil AND UP.CodPerfil = P.Codigo AND P.Supervisor <> 0" &
                        " AND PR.DiaSemana = ?", UCase(HSIS.UsrNome), Weekday(Today, FirstDayOfWeek.Sunday))
        Do While Not oRs.EOF
            I_RestricaoHorario = 1
            If sHora >= Trim("" & oRs.Fields("InicioRestricao").Value) And sHora <= Trim("" & oRs.Fields("FimRestricao").Value) Then
                fVerificaRestrHorario = True
            End If
            oRs.MoveNext()
        Loop
        oRs.Close()
    End Function

End Module
