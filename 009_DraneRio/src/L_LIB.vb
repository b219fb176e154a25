Option Strict Off
Option Explicit On

Imports VBLibrary
Imports CRSegMgr80

''' <summary>
''' The program's own library: the module's options (oOpcMgr, F_Opcoes), the user's privileges per
''' screen (P_Priv, set by L_fVerificaAcesso, which also disables the menus the user may not use)
''' and the values the list screens hand to their edit screens (P_*).
''' </summary>
Module L_LIB

    ''' <summary>Options of the module (SIS_OPCAO_MODULO), with its dialog (menu Opções).</summary>
    Public oOpcMgr As New CROpcMgr80.CRGerenciadorOpcoes

    ''' <summary>Options of this module: 1 = SEFIP of closed payrolls only, 2 = GPS retentions per competence.</summary>
    Public F_Opcoes As TD_Opcoes
    ''' <summary>Options of the personnel register that this module follows (module 6).</summary>
    Public F_OpcoesPSF As TD_OpcoesPSF

    ''' <summary>Privilege string of the logged user for each screen ("" until L_fVerificaAcesso).</summary>
    Public P_Priv As TD_Privilegio
    ''' <summary>Exists only while L_fVerificaAcesso runs.</summary>
    Public A_Rec() As TD_Recurso

    Public P_ModoOperacao As Short ' Passagem de parametros
    Public P_CodRetorno As Short ' Retorno da Inclusao/alteração/exclusão

    ' Listas de parâmetros
    Public P_ListNrPrEmp As Short
    Public P_ListNrPrGlo As Short
    Public P_ListNrPrFil As Short
    Public P_ListNrPrFilES As Short

    ' Guias de recolhimento (GPS) e seus parâmetros
    Public P_grpCodGRPS As Short
    Public P_grpNomeParam As String = ""
    Public P_grpContParam As String = ""
    Public P_grpCompetTx As String = ""
    Public P_grpNroSeql As Short
    Public P_grpCompet As Integer

    ' Parâmetros eSocial (global, empresa, filial)
    Public P_GloESNroSeql As Short
    Public P_GloESNomeParam As String = ""
    Public P_GloESContParam As String = ""
    Public P_EmpESNroSeql As Short
    Public P_EmpESNomeParam As String = ""
    Public P_EmpESContParam As String = ""
    Public P_FilESNroSeql As Short
    Public P_FilESNomeParam As String = ""
    Public P_FilESContParam As String = ""

    ' Mapa da GPS
    Public P_MpModoAbre As Short
    Public P_MpNroFilial As Short
    Public P_MpCodLotacao As String = ""
    Public P_MpCodGPS As Short
    Public P_MpDenomGPS As String = ""

    ' Processos eSocial
    Public P_eprModoAbre As Short
    Public P_eprNroFilial As Short
    Public P_eprNrProcesso As String = ""

    ' Histórico dos códigos GFIP
    Public P_hcgCodPessoa As Integer
    Public P_hcgCodAgrupMatr As String = ""
    Public P_hcgDataCodigo As Object
    Public P_hcgNroFilial As Short
    Public P_hcgNroMatricula As Integer
    Public P_hafFilial As Short 'opcao PORFILIAL

    ''' <summary>Folder chosen in f77SelDiretorio (HomologNet's output folder).</summary>
    Public gsDiretorio As String = ""

    ''' <summary>Reads this module's options into F_Opcoes (an option set to "1" or "S" is on).</summary>
    Public Sub L_sCarregaOpcoes()
        F_Opcoes.ProcGfipFolhaEncerrada = fOpcaoLigada(HSIS.NroModulo, 1)
        F_Opcoes.RetencaoGpsCompet = fOpcaoLigada(HSIS.NroModulo, 2)
    End Sub

    ''' <summary>
    ''' Reads the personnel register's options this module follows: option (6, 1) is how
    ''' registration numbers are made (1 = by the field pattern, 2 = in ascending order per place;
    ''' 1 when not set).
    ''' </summary>
    Public Sub PS_sCarregaOpcoes()
        Dim sValor As String = ""
        Call oFAD.CR_fGetOpcaoModulo(6, 1, sValor)
        F_OpcoesPSF.IdComposicaoMatricula = If(Val(sValor) = 2, 2, 1)
    End Sub

    Private Function fOpcaoLigada(ByVal pModulo As Short, ByVal pOpcao As Short) As Boolean
        Dim sValor As String = ""
        If Not oFAD.CR_fGetOpcaoModulo(pModulo, pOpcao, sValor) Then Return False
        sValor = UCase(Trim(sValor))
        Return sValor = "1" Or sValor = "S"
    End Function

    ''' <summary>
    ''' Disables the main window's menus and toolbar buttons that the logged user may not use, and
    ''' keeps each screen's privilege in P_Priv for the screens' own checks. Every screen starts
    ''' with the user's level privilege; the security component's individual privileges override
    ''' it. A menu header (CADASTRO, OPERACAO, ESOCIAL, HISTORICO, RELAT) refused disables its whole
    ''' menu. Returns False only when the component knows no resource of the user for the module;
    ''' then nothing is disabled. Supervisors keep all. Menus are only disabled here: the main
    ''' window enables them first (sSetStatus), and its own checks (tables, parameters) stand.
    ''' </summary>
    Public Function L_fVerificaAcesso() As Boolean

        On Error GoTo L1

        Dim MRec As New CRSegMgr80.RecursoSistema
        Dim vRecursos() As String
        Dim ICont As Short
        Dim bMenuBloqueado As Boolean

        L_fVerificaAcesso = True

        ' Resource code, then the menu array and item it opens ("" for a menu header). Headers come
        ' before their items.
        vRecursos = New String() {
            "CADASTRO|mnuCadastros|", "CADGRPS|mnuCadOpc|0", "CADPROCES|mnuCadOpc|1", "CADPARAMES|mnuCadOpc|2", "CADBENPREV|mnuCadOpc|4",
            "CTSINDPATR|mnuCadOpc|5", "TRABAVNP|mnuCadOpc|6", "SANEAMEN|mnuCadOpc|8", "QUALICAD|mnuCadOpc|9", "ADMPRELIM|mnuCadOpc|11",
            "OPERACAO|mnuOperacao|", "CAGED|mnuOperOpc|0", "CAGED|mnuOperOpc|1", "PAGDIVER|mnuOperOpc|2",
            "ESOCIAL|mnueSocial|",
            "INFEMPREG|mnueSocTabelas|0", "ESTABEL|mnueSocTabelas|1", "RUBRICA|mnueSocTabelas|2", "LOTACAO|mnueSocTabelas|3",
            "CARGO|mnueSocTabelas|4", "CARRPUBL|mnueSocTabelas|5", "FUNCAO|mnueSocTabelas|6", "HORARIO|mnueSocTabelas|7",
            "AMBTRAB|mnueSocTabelas|8", "PROCESSO|mnueSocTabelas|9", "OPERPORT|mnueSocTabelas|10",
            "ADMPRELIM|mnueSocEventos|0", "ADMISSAO|mnueSocEventos|1", "TRABSVINC|mnueSocEventos|2", "ALTCAD|mnueSocEventos|4",
            "CATAFEST|mnueSocEventos|6", "ATSAUOCUP|mnueSocEventos|8", "CONDAMBTRA|mnueSocEventos|10", "AVPREVIO|mnueSocEventos|12",
            "CONVTRABINTERM|mnueSocEventos|14", "REINTEGR|mnueSocEventos|16", "DESLIGAM|mnueSocEventos|18", "TSVTERMINO|mnueSocEventos|20",
            "REMUNER|mnueSocMensal|0", "REMRPPS|mnueSocMensal|1", "BENPREVID|mnueSocMensal|2", "PAGRDTRAB|mnueSocMensal|3",
            "AQUIPROD|mnueSocMensal|4", "COMPROD|mnueSocMensal|5", "CTRTRAAVNP|mnueSocMensal|6", "INFCOMPLPE|mnueSocMensal|7",
            "REABEVPER|mnueSocMensal|11", "FECHAMENTO|mnueSocMensal|13", "CONTRSINPT|mnueSocMensal|15", "SOLICTOT|mnueSocMensal|17",
            "CADBENPREV|mnueSocialTipoEventos|4", "GERMATRES|mnueSocialTipoEventos|6", "CADINIVINC|mnueSocialTipoEventos|7",
            "EXCLEVENTO|mnueSocialTipoEventos|9", "PAINELCOM|mnueSocialTipoEventos|11", "CTRLGEREV|mnueSocialTipoEventos|13",
            "HISTORICO|mnuHistoricos|", "HISTCODGFIP|mnuHistOpc|0",
            "RELAT|mnuRelat|", "RELGPS|mnuRelatOpc|0"}

        ' Supervisors keep every menu enabled.
        If HSIS.UsrNivel = crEnumUsrNivel.Supervisor Then
            P_Priv = New TD_Privilegio
            For ICont = 0 To UBound(vRecursos)
                sSetPriv(Split(vRecursos(ICont), "|")(0), HSIS.UsrPrivilegioNivel)
            Next ICont
            GoTo L0
        End If

        ReDim A_Rec(UBound(vRecursos))
        For ICont = 0 To UBound(vRecursos)
            A_Rec(ICont).CodRecurso = Split(vRecursos(ICont), "|")(0)
            A_Rec(ICont).Privilegio = HSIS.UsrPrivilegioNivel
        Next ICont

        With MRec
            .CustomID = HSIS.CustomID
            .NroModulo = HSIS.NroModulo
            .CodUsuario = HSIS.UsrNome
            .BuscaRecurso(crEnumModoBusca.MBFirst)
            If .Retorno = crEnumRetorno.crFimArquivo Then
                L_fVerificaAcesso = False
                GoTo L0
            End If
            Do While .Retorno = 0
                For ICont = 0 To UBound(A_Rec)
                    If UCase(A_Rec(ICont).CodRecurso) = UCase(.ItemID) Then A_Rec(ICont).Privilegio = .PrivilegioIndividual
                Next ICont
                .BuscaProximo(crEnumModoBusca.MBFirst)
            Loop
        End With

        bMenuBloqueado = False
        For ICont = 0 To UBound(A_Rec)
            Dim vItem() As String = Split(vRecursos(ICont), "|")
            Dim bPode As Boolean = CR_f76ChecaUsrPriv(A_Rec(ICont).Privilegio, crEnumPrivilegios.Executar, 1)
            If vItem(2) = "" Then
                ' Menu header: a refused header disables the whole menu; its items are not checked.
                bMenuBloqueado = Not bPode
                If bMenuBloqueado Then CallByName(CR77LibView.FMDI, vItem(1), CallType.Get).Enabled = False
            Else
                sSetPriv(vItem(0), A_Rec(ICont).Privilegio)
                If Not bMenuBloqueado And Not bPode Then CallByName(CR77LibView.FMDI, vItem(1), CallType.Get)(CShort(vItem(2))).Enabled = False
            End If
        Next ICont

        ' The toolbar follows the menus it stands for.
        With CR77LibView.FMDI
            If Not .mnuOperacao.Enabled Or Not .mnuOperOpc(0).Enabled Then .Toolbar.Buttons("CAGED").Enabled = False
            If Not .mnuOperacao.Enabled Then .Toolbar.Buttons("SEFIP").Enabled = False
            If Not .mnueSocial.Enabled Or Not .mnueSocialTipoEventos(11).Enabled Then .Toolbar.Buttons("PAINEL").Enabled = False
        End With

L0:
        Erase A_Rec
        Exit Function

L1:
        CR_s77ExibeMsg(Err, "Verifica Acesso")
        Resume L0

    End Function

    ''' <summary>Keeps a resource's privilege in its P_Priv field.</summary>
    Private Sub sSetPriv(ByVal pRecurso As String, ByVal pPrivilegio As String)
        Select Case pRecurso
            Case "CADGRPS" : P_Priv.CadGRPS = pPrivilegio
            Case "CADPROCES" : P_Priv.CadProcES = pPrivilegio
            Case "CADPARAMES" : P_Priv.CadParamES = pPrivilegio
            Case "PAGDIVER" : P_Priv.PagDiver = pPrivilegio
            Case "CTSINDPATR" : P_Priv.CtSindPatr = pPrivilegio
            Case "TRABAVNP" : P_Priv.TrabAvNP = pPrivilegio
            Case "SANEAMEN" : P_Priv.Saneamen = pPrivilegio
            Case "QUALICAD" : P_Priv.Qualicad = pPrivilegio
            Case "CAGED" : P_Priv.Caged = pPrivilegio
            Case "CONVTRABINTERM" : P_Priv.ConvTrabInterm = pPrivilegio
            Case "INFEMPREG" : P_Priv.InfEmpreg = pPrivilegio
            Case "ESTABEL" : P_Priv.Estabel = pPrivilegio
            Case "RUBRICA" : P_Priv.Rubrica = pPrivilegio
            Case "LOTACAO" : P_Priv.LOTACAO = pPrivilegio
            Case "CARGO" : P_Priv.Cargo = pPrivilegio
            Case "CARRPUBL" : P_Priv.CarrPubl = pPrivilegio
            Case "FUNCAO" : P_Priv.Funcao = pPrivilegio
            Case "HORARIO" : P_Priv.Horario = pPrivilegio
            Case "AMBTRAB" : P_Priv.AmbTrab = pPrivilegio
            Case "PROCESSO" : P_Priv.Processo = pPrivilegio
            Case "OPERPORT" : P_Priv.OperPort = pPrivilegio
            Case "ADMPRELIM" : P_Priv.AdmPrelim = pPrivilegio
            Case "ADMISSAO" : P_Priv.Admissao = pPrivilegio
            Case "TRABSVINC" : P_Priv.TrabSVinc = pPrivilegio
            Case "ALTCAD" : P_Priv.AltCad = pPrivilegio
            Case "CATAFEST" : P_Priv.CatAfEst = pPrivilegio
            Case "ATSAUOCUP" : P_Priv.AtSauOcup = pPrivilegio
            Case "CONDAMBTRA" : P_Priv.CondAmbTra = pPrivilegio
            Case "AVPREVIO" : P_Priv.AvPrevio = pPrivilegio
            Case "REINTEGR" : P_Priv.Reintegr = pPrivilegio
            Case "DESLIGAM" : P_Priv.Desligam = pPrivilegio
            Case "TSVTERMINO" : P_Priv.TSVTermino = pPrivilegio
            Case "REMUNER" : P_Priv.Remuner = pPrivilegio
            Case "REMRPPS" : P_Priv.RemRPPS = pPrivilegio
            Case "PAGRDTRAB" : P_Priv.PagRdTrab = pPrivilegio
            Case "BENPREVID" : P_Priv.BenPrevid = pPrivilegio
            Case "AQUIPROD" : P_Priv.AquiProd = pPrivilegio
            Case "COMPROD" : P_Priv.ComProd = pPrivilegio
            Case "CTRTRAAVNP" : P_Priv.CtrTraAvNP = pPrivilegio
            Case "INFCOMPLPE" : P_Priv.InfComplPe = pPrivilegio
            Case "REABEVPER" : P_Priv.ReabEvPer = pPrivilegio
            Case "FECHAMENTO" : P_Priv.Fechamento = pPrivilegio
            Case "CONTRSINPT" : P_Priv.ContrSinPT = pPrivilegio
            Case "SOLICTOT" : P_Priv.SolicTot = pPrivilegio
            Case "CADBENPREV" : P_Priv.CadBenPrev = pPrivilegio
            Case "GERMATRES" : P_Priv.GerMatrES = pPrivilegio
            Case "CADINIVINC" : P_Priv.CadIniVinc = pPrivilegio
            Case "EXCLEVENTO" : P_Priv.ExclEvento = pPrivilegio
            Case "PAINELCOM" : P_Priv.PainelCom = pPrivilegio
            Case "CTRLGEREV" : P_Priv.CtrlGerEv = pPrivilegio
            Case "HISTCODGFIP" : P_Priv.HistCodGfip = pPrivilegio
            Case "RELGPS" : P_Priv.RelGPS = pPrivilegio
        End Select
    End Sub

End Module
