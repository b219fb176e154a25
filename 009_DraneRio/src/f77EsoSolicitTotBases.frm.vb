' Windows form that creates, lists, edits, deletes, prints and exports S-4000 totalization-request
' records stored in ESO_SOLICIT_TOT_BASES. Form_Load passes the database connection to the shared
' business objects, lays out a 27-column grid and reads the responsible branch and environment
' parameter. cmdAtualizacao_Click validates the screen, reads company and branch parameters and
' saves one record per branch row, all under a single generation date and time. The competence box
' feeds sCarregaLista, which lists runs as "date - time - branch" strings; picking a run calls
' CmdBusca_Click to fill the grid. The grid's selected row supplies the key for the toolbar edit,
' delete and print actions and for the export, and the single oEsoSolicTot instance is shared by
' every handler that uses it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77EsoSolicitTotBases
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Record object shared by the handlers; its key fields (DataGeracao, HoraGeracao, CodEmpresa,
    ''' Competencia, NroFilial) keep whatever the last handler set, so each handler assigns them
    ''' again before calling MontaSet, BuscaChave, Salva or Exclui. Its connection is set in
    ''' Form_Load.
    ''' </summary>
    Private oEsoSolicTot As New o77EsoS4000SolicTotBases
    ''' <summary>
    ''' Summary log for one generation; it is created fresh at the start of cmdAtualizacao_Click and
    ''' set to Nothing after it is displayed.
    ''' </summary>
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    Private oParGlo As New o77ParametroGlobalESocial
    ''' <summary>
    ''' Branch parameter reader reused for sequences 1, 20 and 630. Each read changes
    ''' FilNroSequencial, calls MontaSet and reads FilConteudoParam only when Retorno is croOK.
    ''' </summary>
    Private oParFil As New o77ParametroFilialEsocial

    ''' <summary>
    ''' Privilege key filled in Form_Load from P_Priv.SolicTot and passed to every
    ''' CR_f76ChecaUsrPriv check in the form.
    ''' </summary>
    Private lsUsrPrivInd As String = "" '' IncMet 02
    ''' <summary>
    ''' Receives the return value of the error and message dialogs; the value is not read
    ''' afterwards.
    ''' </summary>
    Dim X As Short
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    ''' <summary>
    ''' Branch reader used to fetch the responsible branch's registration number and to walk the
    ''' branch rows that each receive a record.
    ''' </summary>
    Private oFilial As New o76Filial
    ''' <summary>
    ''' Company type from oEmp.CR_TipoEmpresa. "1" selects the CGC number, and Val of this value is
    ''' also stored in tpInscricao.
    ''' </summary>
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""
    ''' <summary>
    ''' Responsible branch taken from company eSocial parameter 1. It is read in Form_Load and again
    ''' on each generation, and CmdBusca_Click uses it as the NroFilial filter.
    ''' </summary>
    Private iFilialResp As Short
    Private dtIniValidade
    ''' <summary>
    ''' Branch parameter 630. When it equals "1", the export selects only rows not yet marked as
    ''' exported.
    ''' </summary>
    Private iIdentifAmbiente As String = ""
    ''' <summary>
    ''' Branch parameter 20; its value decides whether nrInscricao keeps the full number or only its
    ''' first 8 characters.
    ''' </summary>
    Private sNatJuridica As String = ""
    Private Report1 As CRRelMgr80.CRGerenciadorRelatorios

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        opTpEstab = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpEstab_002, opTpEstab_001})
        opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpApur_000, opTpApur_001})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_007, txCampo_001, txCampo_000})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {txeCampo_000})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Sets data-cell alignment for columns 0 to 23. Branch name (6), event (9), id (11) and
    ''' columns 19 to 23 align left and the rest are centered; columns 24 to 26 keep the grid
    ''' default. CmdBusca_Click calls this before adding rows.
    ''' </summary>
    Public Sub sAlinhaCamposDetalhe()
        GridHeader.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)

        'LSSJ-2711
        GridHeader.set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(23, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
    End Sub

    ''' <summary>
    ''' Generates S-4000 request records, and the order of steps matters. Privilege and prior-event
    ''' checks come first, then screen validation, then a one-second wait. After that come the
    ''' company and branch parameter reads, and finally a counting pass and a processing pass over
    ''' the same branch query. Any failure after the progress window opens jumps to Fim, which
    ''' closes the progress window and shows the summary with the count reached so far.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        Dim lmTotalI As Integer
        Dim liWhileI As Integer
        Dim lmPercent As Double
        Dim ldDataGeracao As Date
        Dim lsHoraGeracao As String = ""
        Dim lsFile As Short
        Dim liQtdFilial As Integer
        Dim ldTempo As Double
        Dim liRetorno As Short

        On Error GoTo Trata_Erro

        ' Edit privilege is required; without it nothing happens and this handler shows no
        ' message.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crePrivEdicao, 0) Then '' IncMet 03
            Exit Sub
        End If

        ' When CR_f77CtrGerEventoPrevio returns True for S-4000 the generation stops. pGeraXML4000
        ' calls CR_f77CtrGerEventoSet with the same event code after a successful export.
        If oModObj.CR_f77CtrGerEventoPrevio("S-4000") Then  'LSSJ-1383
            Exit Sub
        End If

        If lsFile <> 0 Then
            VB6FileMethods.FileClose6(lsFile)
        End If

        oResumo = Nothing
        ' The summary is created and its header written before the screen is validated. An Exit
        ' Sub on a validation error therefore leaves it unshown, and the next run replaces it.
        oResumo = New CRResMgr80.CRGerenciadorResumos

        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S4000_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.cresSufNroEstacao
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-4000"

            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The file name line repeats the naming rule: temp folder, prefix, then the station
            ' number padded to 4 digits. For example, station 7 gives Log_S4000_0007.txt.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S4000_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")

        End With
        ' One of the two period types must be chosen: opTpApur(0) is the monthly payroll and
        ' opTpApur(1) the 13th salary.
        If opTpApur(0).Value = False And opTpApur(1).Value = False Then
            VB6Methods.MsgBox6("Defina o tipo de apuração (Mensal ou 13º Salário)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If
        Dim lis_indSolicit As Short
        'LSSJ-1383
        Dim lss_perSolicit As String = ""
        ' lss_perSolicit holds the digits-only period used for the integer competence;
        ' lss_perSolicita keeps the masked text stored in perSolicit.
        Dim lss_perSolicita As String = ""

        If opTpApur(0).Value = True Then
            ' Monthly period is the first 4 and last 2 characters of ClipText, so 2024 and 03 give
            ' "202403". It must pass CR_fValidaCompetencia, and indSolicit becomes 1.
            lss_perSolicit = VB.Left(txePerApuracao.ClipText, 4) & VB.Right(txePerApuracao.ClipText, 2)
            If oLib.CR_fValidaCompetencia(lss_perSolicit) <> CRLib80.crEnumValCompetencia.cvcOK Then
                oErr.CR_Msg(535, 16, "Crítica")
                txePerApuracao.SetFocus()
                Exit Sub
            Else
                lis_indSolicit = 1
                lss_perSolicita = txePerApuracao.FormattedText
            End If
        Else
            ' For the 13th salary the ClipText is the year alone. It is compared as text against
            ' "1900" and "2100", so "2024" passes, and indSolicit becomes 2.
            lss_perSolicit = txePerApuracao.ClipText
            If lss_perSolicit < "1900" Or lss_perSolicit > "2100" Then
                VB6Methods.MsgBox6("O ano informado não é válido!", MsgBoxStyle.Critical, "Crítica")
                txePerApuracao.SetFocus()
                Exit Sub
            Else
                lis_indSolicit = 2
                lss_perSolicita = txePerApuracao.FormattedText
            End If
        End If

        ' A consultation option is required because its first character becomes OpcConsult on
        ' every record.
        If cboConsulta.ListIndex = -1 Then
            VB6Methods.MsgBox6("Opção de Consulta não informada!", MsgBoxStyle.Critical, "Crítica")
            cboConsulta.SetFocus()
            Exit Sub
        End If
        ' With opTpEstab(2), a specific establishment, an entry in cboEstab is required because
        ' its padded text supplies tpInsc and nrInsc later.
        If opTpEstab(2).Value = True Then
            If cboEstab.ListIndex = -1 Then
                VB6Methods.MsgBox6("Opção de Estabelecimento não informada!", MsgBoxStyle.Critical, "Crítica")
                cboEstab.SetFocus()
                Exit Sub
            End If
        End If
        'LSSJ-1383

        Dim lis_Periodo As Integer
        ' Integer competence for the record key, for example 202403 for a monthly period or 2024
        ' for the 13th salary.
        lis_Periodo = CType(lss_perSolicit, Integer)

        '--Aguarda Tempo Para Garantir Data e Hora
        ldTempo = VB6Methods.Timer6()
        ' Waits until Timer6 is more than one second past the start, or drops below it, which
        ' covers the counter restarting at midnight. HoraGeracao is kept to the second and is part
        ' of the key, so the wait keeps two runs started in the same second from sharing a date
        ' and time. Sleep(50) limits the polling rate.
        Do
            If VB6Methods.Timer6() > ldTempo + 1 OrElse VB6Methods.Timer6() < ldTempo Then
                Exit Do
            End If
            System.Threading.Thread.Sleep(50)
        Loop

        'Obtem Data e Hora Base Para Geração
        ldDataGeracao = CType(VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0), Date)
        ' Every record of this run shares this date and time, and together they identify the run
        ' in lstLista.
        lsHoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        '-- Seta Variavel de Controle
        lmTotalI = 0
        ' Progress window with interruption disabled; it is closed at Fim on every path that gets
        ' past this point.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Solicitação de Totalização (S-4000)"
            .CR_iTituloProcesso = "Processando..."
            liRetorno = .CR_SetProgresso("", 0)
        End With
        '--Verifica Empresas

        With oEmp
            ' Loads the current company. A non-OK Retorno ends the run at Fim with zero records.
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> CREmpMgr80.CRErros.croOK Then
                GoTo Fim
            End If
            sTipoEmpresa = .CR_TipoEmpresa
        End With
        'Busca Filial Matriz/Empregador - Parâmetro de Empresa - eSocial - nro.1
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)) 'filial Matriz / Empregador
        ' Branch 0 means parameter 1 is missing or not numeric, because Val returns 0 for such
        ' text.
        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Fim
        End If
        ' Reads the responsible branch with Habilitado = 9 and TotalSet = False. Only this first
        ' row is used here, to get the CGC or the CPF according to the company type.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            If .Retorno = croOK Then
                'LSSJ-3841
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = .CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
                'LSSJ-3841
            End If
        End With
        ' Branch parameters are read for the responsible branch only: sequence 1 into
        ' dtIniValidade, 20 into sNatJuridica and 630 into iIdentifAmbiente. Only 630 stops the
        ' run when it is missing; a missing 1 or 20 leaves the previous value in place.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 1
            .MontaSet()
            If .Retorno = croOK Then dtIniValidade = .FilConteudoParam
        End With
        'LSSJ-4451
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = croOK Then sNatJuridica = .FilConteudoParam
        End With
        'LSSJ-4451

        ''Parâmetro de Filial - IdentifAmbiente
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = croOK Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                GoTo Fim
            End If
        End With
        'Consiste número de registros a ser processado
        With oFilial
            ' The first pass only counts the rows returned for the responsible branch, so the
            ' progress bar can reach 100. For example, 4 rows give lmPercent = 25, and after the
            ' third row the bar shows 75. With zero rows lmPercent stays 0 and the second pass
            ' does not loop.
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            liQtdFilial = 0
            While .Retorno = croOK
                liQtdFilial = liQtdFilial + 1
                .LeProximo()
            End While
            If liQtdFilial Then
                lmPercent = 100 / liQtdFilial
                liWhileI = 0
            End If
            ' OPERAÇÃO
            'Cria para todas as filiais a partir da Filial de Responsabilidade
            .CodEmpresa = HSIS.CodEmpresa
            ' The second pass reruns the same query and builds one record per branch row.
            ' NroFilial comes from the row, while the inscription, period and consultation option
            ' are the same for all records of the run.
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            While .Retorno = croOK
                'Estancia classe
                With oEsoSolicTot
                    ' The key is DataGeracao, HoraGeracao, CodEmpresa, Competencia and NroFilial,
                    ' the same five fields that the edit, delete and grid-click handlers rebuild
                    ' from grid columns 1 to 5.
                    .DataGeracao = ldDataGeracao
                    .HoraGeracao = lsHoraGeracao
                    .CodEmpresa = oFilial.CodEmpresa
                    .Competencia = lis_Periodo
                    .NroFilial = oFilial.NroFilial
                    .IndExportacao = "S"
                    .Exportado = ""
                    .Evento = "S-4000"
                    .versao = ""
                    .tpAmb = iIdentifAmbiente
                    .procEmi = 1
                    .verProc = "Mitadex_" & HSIS.VERSAO
                    .tpInscricao = Val(sTipoEmpresa)
                    ' For company type 1, the inscription is the full number only when
                    ' sNatJuridica is 1015, 1040, 1074 or 1163. Otherwise only the first 8
                    ' characters are kept, so a 14-character number becomes its leading 8. Other
                    ' company types keep the full number.
                    If .tpInscricao = 1 Then
                        Select Case sNatJuridica
                            Case 1015, 1040, 1074, 1163
                                .nrInscricao = sNrInEmpresa
                            Case Else
                                .nrInscricao = VB.Left(sNrInEmpresa, 8)
                        End Select
                    Else
                        .nrInscricao = sNrInEmpresa
                    End If
                    .indSolicit = lis_indSolicit
                    .perSolicit = lss_perSolicita
                    ' OpcConsult is the first character of the combo text, for example "3" from "3
                    ' - ...". CmdBusca_Click maps it back to a label, and
                    ' CR_fGetBuscaEventoRetorno maps it to a return table.
                    .OpcConsult = VB.Left(cboConsulta.Text, 1)
                    ' opTpEstab(1) means all establishments and clears tpInsc and nrInsc.
                    ' Otherwise cboEstab text is read at fixed offsets: each label is padded to
                    ' 300 characters before IdentEstabelecimento is appended. Character 301 is
                    ' therefore the inscription type, and up to 20 characters from 302 are the
                    ' number.
                    If opTpEstab(1).Value = True Then
                        .Estabs = 1
                        .tpInsc = 0
                        .nrInsc = ""
                    Else
                        .Estabs = 2
                        .tpInsc = Val(Mid(cboEstab.Text, 301, 1))
                        .nrInsc = Mid(cboEstab.Text, 302, 20)
                    End If

                    ' A worker chosen in CRMATR1 restricts the request to that person, and the CPF
                    ' is looked up from the person code. Code 0 means no selection and leaves all
                    ' three fields blank.
                    If CRMATR1.CR_oCodPessoa <> 0 Then
                        .matricula = CRMATR1.CR_oMatricula
                        .CodPessoa = CRMATR1.CR_oCodPessoa
                        .cpfTrab = oModObj.CR_f77BuscaCPF(CRMATR1.CR_oCodPessoa)
                    Else
                        .matricula = ""
                        .CodPessoa = 0
                        .cpfTrab = ""
                    End If

                    'Totaliza por Vinculo
                    .ExcluiVinc()
                    ' ExcluiVinc runs first and nrReciboRetorno is then cleared. A key already
                    ' stored is left untouched and not counted. Only a new key gets an idEvento
                    ' from CR_f77GetIdEvento, built from company type, inscription and event code,
                    ' and is saved with Salva(1).
                    .nrReciboRetorno = ""
                    If Not .BuscaChave() Then
                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                        lmTotalI = lmTotalI + 1
                        .Salva(1)
                    End If
                End With
                ' The progress counter advances per branch row whether or not a record was saved.
                ' DoEvents6 lets the window repaint between rows.
                liWhileI = liWhileI + 1
                '-- Mostra Progresso
                oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
                oProgresso.CR_SetProgresso("Solicitação de Totalização (S-4000)...", liWhileI * lmPercent)
                .LeProximo()
                VB6Methods.DoEvents6()
            End While

            ' Clears the screen and reloads lstLista so the new run appears.
            sLimpaCampos()
            sCarregaLista()
        End With
' Shared exit for normal completion, the early GoTo Fim jumps and errors: it closes progress,
' writes the totals and displays the summary.
Fim:
        oProgresso.CR_Termina()

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The generation stamp is written only when at least one record was saved. The total line
        ' is written in every case, for example ending in ": 0" after an early stop.
        If lmTotalI Then
            oResumo.CR_GravaTexto("Geração " & ldDataGeracao & " - " & lsHoraGeracao)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total Registros Processados...........: " & lmTotalI)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        oResumo.CR_ExibeResumo(True)

        If lsFile <> 0 Then
            VB6FileMethods.FileClose6(lsFile)
        End If
        oResumo = Nothing

        Exit Sub

Trata_Erro:
        ' Any runtime error shows a message and resumes at Fim, so the summary still appears with
        ' the partial count.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 0 + 16, "S-4000 Solicitação de Totalização", 0)
        Resume Fim
        Resume
    End Sub

    ''' <summary>
    ''' Fills the grid with the records of the run selected in lstLista. It requires a 6-digit
    ''' competence that passes validation. The export button stays disabled unless at least one row
    ''' is added.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim liVariavelI As Short
        Dim lsData As String = ""
        Dim lsValor As String = ""

        On Error GoTo Trata_Erro

        If VB6Methods.Len6(txeCompet.ClipText) <> 6 Then
            Exit Sub
        End If
        'LSSJ-4455
        cmdExportacao.Enabled = False
        'LSSJ-4455
        lsData = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)

        If oLib.CR_fValidaCompetencia(lsData) <> CRLib80.crEnumValCompetencia.cvcOK Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        'Monta Grid
        sMontaGrid()
        liVariavelI = 0
        With oEsoSolicTot
            ' lstLista items look like "dd/mm/yyyy - hh:mm:ss - 0001". The first 10 characters are
            ' the date and the 8 characters from position 14 are the time, so "05/03/2024 -
            ' 14:22:09 - 0001" gives 05/03/2024 and 14:22:09.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = CType(txeCompet.ClipText, Integer)
            .NroFilial = iFilialResp
            ' TotalSet = True lets MontaSet return every record matching the key fields, which
            ' LeProximo then walks. NroFilial is the responsible branch, so rows for other
            ' branches of the same run are not listed.
            .TotalSet = True
            .MontaSet()
            If .Retorno <> croOK Then GoTo Fim
            sAlinhaCamposDetalhe()
            ' Rows = 1 keeps only the header row, and AddItem with -1 appends each record at the
            ' end.
            GridHeader.Rows = 1
            While .Retorno = croOK
                liVariavelI = liVariavelI + 1
                'LSSJ-1383
                If .OpcConsult = 1 Then
                    ' Maps the stored OpcConsult digit to its label. The label's first character
                    ' also picks the return table in CR_fGetBuscaEventoRetorno and, read back from
                    ' column 19, the report in sImprime.
                    lsValor = "1 - Contribuição Previdenciária por CPF"
                ElseIf .OpcConsult = 2 Then
                    lsValor = "2 - Imposto de Renda por CPF"
                ElseIf .OpcConsult = 3 Then
                    lsValor = "3 - Totalizador das contribuições sociais"
                ElseIf .OpcConsult = 4 Then
                    lsValor = "4 - Totalizador do IRRF"
                End If
                ' The tab-separated values must follow sMontaGrid's 27 header columns in order: 0
                ' is the return event, 1–5 the key, 11 idEvento, 19 the consultation label and 26
                ' the receipt. A 13th-salary competence shows as the bare year; a monthly one uses
                ' "0000/00", so 202403 shows as 2024/03. The other handlers turn that back into
                ' 202403 by joining its first 4 and last 2 characters.
                GridHeader.AddItem(CR_fGetBuscaEventoRetorno(lsValor, VB6SpecialMethods.ByVal6(.nrReciboRetorno)) & vbTab & _
                                    .DataGeracao & Chr(9) & _
                                    .HoraGeracao & Chr(9) & _
                                    .CodEmpresa & Chr(9) & _
                                    If(.indSolicit = 2, .Competencia, VB6Methods.Format6(.Competencia, "0000/00", 0, 0)) & Chr(9) & _
                                    .NroFilial & Chr(9) & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9) & _
                                    .IndExportacao & Chr(9) & _
                                    .Exportado & Chr(9) & _
                                    .Evento & Chr(9) & _
                                    .versao & Chr(9) & _
                                    .idEvento & Chr(9) & _
                                    .tpAmb & Chr(9) & _
                                    .procEmi & Chr(9) & _
                                    .verProc & Chr(9) & _
                                    .tpInscricao & Chr(9) & _
                                    .nrInscricao & Chr(9) & _
                                    If(.indSolicit = 2, "2-13º Salário", "1-Folha Mensal") & Chr(9) & _
                                    .perSolicit & Chr(9) & _
                                    lsValor & Chr(9) & _
                                    If(.Estabs = 1, "1 - Todos Estabelecimentos", "2 - Estabelecimento Específico") & Chr(9) & _
                                    If(.tpInsc = 0, "", .tpInsc) & Chr(9) & _
                                    .nrInsc & Chr(9) & _
                                    .matricula & Chr(9) & _
                                    .cpfTrab & Chr(9) & _
                                    oModObj.CR_fGetNomePessoa(.CodPessoa) & Chr(9) & _
                                    .nrReciboRetorno, -1)

                .LeProximo()
            End While
            '-- Acerta Altura do Header
            If liVariavelI < 14 Then
                ' With fewer than 14 data rows, the row count is reset to the value derived from
                ' the grid height, so the grid keeps filling its visible area.
                GridHeader.Rows = GridHeader.Height / 230
            End If
            If liVariavelI > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If
        End With
Fim:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 0 + 16, "CmdBusca_Click", 0)
        Resume Fim
        Resume
    End Sub

    ''' <summary>
    ''' Returns "S-5001", "S-5002", "S-5011" or "S-5012" when the receipt exists in the return table
    ''' chosen by the first character of pTipoConsulta (1 to 4). It returns "" when the receipt is
    ''' not found, for any other option, and on error. The code is cut from the table name:
    ''' Mid("ESO_S5001_BASETRAB", 6, 4) is "5001".
    ''' </summary>
    Public Function CR_fGetBuscaEventoRetorno(ByRef pTipoConsulta As String, ByRef pNroRecibo As String) As String
        Dim lsSQL As String = ""
        Dim lois As ADODB.Recordset
        Dim lsTabela As String = ""

        On Error GoTo TrataErro

        'LSSJ-4691 - Busca nome de Retorno do Evento
        CR_fGetBuscaEventoRetorno = ""

        If VB.Left(pTipoConsulta, 1) = "1" Then
            lsTabela = "ESO_S5001_BASETRAB"
        ElseIf VB.Left(pTipoConsulta, 1) = "2" Then
            lsTabela = "ESO_S5002_IRRF"
        ElseIf VB.Left(pTipoConsulta, 1) = "3" Then
            lsTabela = "ESO_S5011_CSCC"
        ElseIf VB.Left(pTipoConsulta, 1) = "4" Then
            lsTabela = "ESO_S5012_IRRF_CC"
        Else
            GoTo FimFuncao
        End If

        lsSQL = "SELECT nrRecArqBase FROM " & lsTabela
        ' Single quotes in the receipt are doubled so the value stays inside the SQL literal.
        lsSQL = lsSQL & " WHERE nrRecArqBase = '" & Replace(pNroRecibo, "'", "''") & "'"

        lois = HSIS.BDConexao.Execute(lsSQL, , 0)

        If Not lois.EOF Then
            CR_fGetBuscaEventoRetorno = "S-" & Mid(lsTabela, 6, 4)
        End If

FimFuncao:
        ' The recordset is closed only when the query ran; the early jump for an unknown option
        ' arrives here with it still Nothing.
        If Not lois Is Nothing Then
            lois.Close()
        End If
        lois = Nothing
        Exit Function

TrataErro:
        ' Errors go through CR_TrataErros and the function returns "", so the grid cell is left
        ' empty and the calling row loop continues.
        X = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Get Nome de Pessoa")
        CR_fGetBuscaEventoRetorno = ""
        Resume FimFuncao
    End Function

    ''' <summary>
    ''' Fills lstLista with the runs for the competence in txeCompet, newest first. It runs on each
    ''' change of txeCompet and after a generation or a delete. A competence that is not 6 digits
    ''' clears the fields and disables export but leaves the list as it was.
    ''' </summary>
    Private Sub sCarregaLista()
        'OBJETIVO...: CARREGA COMPETENCIAS NA CBO 'Competencia de Apuração'

        On Error GoTo Trata_Erro

        Dim los As ADODB.Recordset
        Dim lsSQL As String = ""
        Dim liQtd As Short
        Dim lsValor As String = ""
        Dim liDia As Short
        Dim liMes As Short
        Dim liAno As Short
        Dim ldDataIni As Object = Nothing
        Dim ldDataFim As Object = Nothing

        cmdExportacao.Enabled = False

        sLimpaCampos()

        '-- Carrega Quantidade de Semanas compentencia
        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then

            lsValor = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)

            If oLib.CR_fValidaCompetencia(lsValor) <> CRLib80.crEnumValCompetencia.cvcOK Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
                GoTo FimFuncao
            End If

            ' liMes takes the four year digits and liAno the two month digits, and the dates are
            ' built as day/liAno/liMes. For example, 202403 gives 01/03/2024 as the start and,
            ' with the day from CR_fUltimoDiaMes, an end such as 31/03/2024.
            liMes = CType(VB.Left(txeCompet.ClipText, 4), Short)
            liAno = CType(VB.Right(txeCompet.ClipText, 2), Short)
            ldDataIni = VB6Methods.Format6("01" & "/" & VB6Methods.Format6(liAno, "0#", 0, 0) & "/" & liMes, "dd/mm/yyyy", 0, 0)
            liDia = oLib.CR_fUltimoDiaMes(liAno, liMes)
            ldDataFim = VB6Methods.Format6(CStr(liDia) & "/" & VB6Methods.Format6(liAno, "0#", 0, 0) & "/" & liMes, "dd/mm/yyyy", 0, 0)

            'Preenche Listbox
            lstLista.Clear()
            'Carrega Dados da Tabela ESO_SOLICIT_TOT_BASES
            lsSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            lsSQL = lsSQL & " FROM ESO_SOLICIT_TOT_BASES"
            lsSQL = lsSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
            ' The SQL has only an upper date bound; the lower bound is applied in the loop.
            ' CR_FormatData formats the date literal for the database class.
            lsSQL = lsSQL & " AND DataGeracao  <= " & oLib.CR_FormatData(ldDataFim, HSIS.BDClasse)
            lsSQL = lsSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            los = HSIS.BDConexao.Execute(lsSQL, , 0)
            If Not los.EOF Then
                liQtd = 0
                While Not los.EOF
                    ' Item format is "date - time - branch" with the branch padded to 4 digits;
                    ' CmdBusca_Click and pGeraXML4000 depend on these fixed positions.
                    lstLista.AddItem(los.Fields("DataGeracao").Value & " - " & los.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(los.Fields("NroFilial").Value, "000#", 0, 0), -1)
                    ' Rows arrive newest first, and each one is added before this test. The list
                    ' therefore holds every run of the competence plus the first earlier run, at
                    ' which point the loop stops. DateDiff6 is positive when DataGeracao falls
                    ' before the first day of the month.
                    If VB6VariantMethods.DateDiff6("d", los.Fields("DataGeracao").Value, ldDataIni, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then Exit While
                    los.MoveNext()
                    liQtd = liQtd + 1
                End While
            End If

        End If

FimFuncao:
        If Not los Is Nothing Then
            los.Close()
        End If
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 0 + 16, "Competência", 0)
        Resume FimFuncao
    End Sub

    ''' <summary>
    ''' Marks a generated request as exported. It reads the key from the selected grid row and the
    ''' run from lstLista, then looks the record up with placeholder SQL translated by
    ''' oSQL.CR_Traduz. It sets Exportado to S for the idEvento of the first row returned, checks
    ''' the output folder from parameter 4 and reports success. When no row matches, nothing changes
    ''' and no message is shown.
    ''' </summary>
    Private Sub pGeraXML4000()

        Dim lsSQL As String = ""
        Dim lois As ADODB.Recordset
        Dim oGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim lbGerados As Boolean
        Dim lsRecArqBase As String = ""
        Dim liAno As Integer
        Dim liMes As Integer

        '-- Verifica Privilégio Usuário
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crePrivEdicao, 0) Then
            Exit Sub
        End If

        ' Grid column 3 holds the company code, column 4 the competence and column 5 the branch.
        ' Through lsRecArqBase, liAno and liMes they feed the CodEmpresa, Competencia and
        ' NroFilial filters below.
        lsRecArqBase = CType(GridHeader.get_TextMatrix(GridHeader.RowSel, 3), String)

        'Dados da Grid
        If VB6Methods.Len6(GridHeader.get_TextMatrix(GridHeader.RowSel, 4)) = 4 Then
            ' A 4-character competence is a 13th-salary year; otherwise text such as "2024/03" is
            ' rejoined as 202403.
            liAno = CType(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), Integer)
        Else
            liAno = CType(VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2), Integer)
        End If
        liMes = CType(GridHeader.get_TextMatrix(GridHeader.RowSel, 5), Integer)

        lsSQL = ""
        ' oSQL.CR_Traduz handles the markers in this SQL: @ precedes a date, $[...] wraps text and
        ' % precedes a number. CR_SQLGerado receives the translated statement.
        lsSQL = lsSQL & " SELECT * FROM ESO_SOLICIT_TOT_BASES "
        lsSQL = lsSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        lsSQL = lsSQL & " AND CodEmpresa = $[" & lsRecArqBase & "]"
        lsSQL = lsSQL & " AND Competencia = %" & liAno
        lsSQL = lsSQL & " AND NroFilial = %" & liMes
        'modelo 1 so envia para nao exportados ou status diferente de 'S'
        If iIdentifAmbiente = "1" Then
            ' With parameter 630 equal to "1", rows already marked S are skipped, so a second
            ' export of the same record finds nothing.
            lsSQL = lsSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If Not oSQL.CR_Traduz(lsSQL, False) Then
            X = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 0 + 16, "Método: MontaSet", 0)
            Exit Sub
        End If
        lois = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

        If Not lois.EOF Then

            lbGerados = True

            lsSQL = ""
            lsSQL = lsSQL & " UPDATE ESO_SOLICIT_TOT_BASES SET "
            lsSQL = lsSQL & " Exportado = $[S] "
            lsSQL = lsSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
            lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
            lsSQL = lsSQL & " AND CodEmpresa = $[" & lsRecArqBase & "]"
            lsSQL = lsSQL & " AND Competencia = %" & liAno
            lsSQL = lsSQL & " AND NroFilial = %" & liMes

            ' The update is narrowed to the idEvento of the first row read, so only that record is
            ' marked even when the filter matched more than one.
            lsSQL = lsSQL & (" AND idEvento = $[" & lois.Fields("idEvento").Value & "]")

            If Not oSQL.CR_Traduz(lsSQL, False) Then
                X = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 0 + 16, "Método: MontaSet", 0)
                lois.Close()
                Exit Sub
            End If
            ' The update runs before the folder parameter is checked, so the record is already
            ' marked S when the missing-parameter message appears.
            HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)

            Dim i As Short = 0
            i = i + 1

            'nomeia cada posição do array com o nome de cada campo
            Dim lReg_Jurd_Trabs(0) As Object
            Dim lRegEvento(0) As Object

            ' Null fields are replaced by 0 or "" when copied into the anonymous objects.
            lReg_Jurd_Trabs(i - 1) = New With {.tpInsc = If(VB6VariantMethods.IsNull6(lois.Fields("tpInsc").Value), 0, lois.Fields("tpInsc").Value), .nrInsc = If(VB6VariantMethods.IsNull6(lois.Fields("nrInsc").Value), "", lois.Fields("nrInsc").Value)}
            lRegEvento(i - 1) = New With {.cpfTrab = If(VB6VariantMethods.IsNull6(lois.Fields("cpfTrab").Value), "", lois.Fields("cpfTrab").Value)}

            If gCaminhoGeraXMLeSocial = "" Then
                VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                lois.Close()
                Exit Sub
            End If
            ' When Dir6 does not find the folder named by gCaminhoGeraXMLeSocial, it is created
            ' with MkDir before being assigned to oGeraXML.
            If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                MkDir(gCaminhoGeraXMLeSocial)
            End If
            oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
        End If

        ' On success, CR_f77CtrGerEventoSet is called for S-4000, matching the
        ' CR_f77CtrGerEventoPrevio check at the start of a generation.
        If lbGerados Then
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            oModObj.CR_f77CtrGerEventoSet("S-4000")
        End If

        lois.Close()
        lois = Nothing

    End Sub

    ''' <summary>
    ''' The privilege is checked here and again inside pGeraXML4000.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crePrivEdicao, 0) Then
            pGeraXML4000()
        End If
    End Sub

    ''' <summary>
    ''' Dispatches toolbar buttons by key. EDITA and CANCELA unlock or lock the two editable fields,
    ''' and SALVA writes them back to the selected record. EXCLUI deletes the record after
    ''' confirmation, and IMPRIME prints the selected row. The strings passed to CR_SetBarra set the
    ''' toolbar state.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"
                Call sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211102")
            Case "CANCELA"
                Call sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222202")
            Case "IMPRIME"
                Call sImprime()
            Case "SALVA"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crePrivEdicao, 0) Then '' IncMet 05
                    Exit Sub
                End If

                ' Rebuilds the five key fields from grid columns 1 to 5 and copies IndExportacao
                ' and Exportado from txCampo(0) and txCampo(1). It then calls BuscaChave before
                ' Salva(2). On croOK it writes the audit entry, reloads the grid through
                ' CmdBusca_Click and simulates toolbar button 7.
                With oEsoSolicTot
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    If VB6Methods.Len6(GridHeader.get_TextMatrix(GridHeader.RowSel, 4)) = 4 Then
                        .Competencia = CType(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), Integer)
                    Else
                        .Competencia = CType(VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2), Integer)
                    End If
                    .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .BuscaChave()
                    .Salva(2)
                    If .Retorno = croOK Then
                        'Audita
                        oAudit.CR_Registra("S4000 Solicitação de Totalização/Edita/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        'Seleciona Chave
                        CmdBusca_Click()
                        'Emula Click Bota Salva
                        CRTBAR1.CR_ClicaBotao(7)
                    End If
                End With
            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crePrivExclusao, 0) Then '' IncMet 04
                    Exit Sub
                End If

                ' Deletion needs the exclusion privilege and rebuilds the key the same way as
                ' SALVA. After croOK the fields and grid are cleared. lstLista is reloaded
                ' whenever deletion is confirmed, so a run with no records left disappears.
                If oErr.CR_Msg(12, 292, "Exclusão") = vbYes Then
                    MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    With oEsoSolicTot
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        If VB6Methods.Len6(GridHeader.get_TextMatrix(GridHeader.RowSel, 4)) = 4 Then
                            .Competencia = CType(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), Integer)
                        Else
                            .Competencia = CType(VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2), Integer)
                        End If
                        .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
                        .Exclui()
                        If .Retorno = croOK Then
                            'Audita
                            oAudit.CR_Registra("S-4000 Mensal Abertura/Exclui/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                            CRTBAR1.CR_ClicaBotao(7)
                            'apaga selecao na tela
                            Call sLimpaCampos()
                            'apaga lista do grid
                            Call sMontaGrid()
                        End If
                    End With
                    'recarrega lista sem o item excluido
                    sCarregaLista()
                End If
        End Select
Fim:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 0 + 16, "Operação", 0)
        Resume Fim
    End Sub

    Private Sub Form_Activate() Handles MyBase.Activate
    End Sub

    ''' <summary>
    ''' Order matters here. Connections are passed to the business objects before any query runs,
    ''' and the grid is sized to 27 columns and given its headers. iFilialResp and iIdentifAmbiente
    ''' are read here so that search and export work before any generation in the session.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        Me.Top = 45
        Me.Left = 45

        lsUsrPrivInd = P_Priv.SolicTot '' IncMet 01

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222202")
        '-- Seta Parametros do Componente
        With MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.cr_TipoCadastroINDEFINIDO
            .Pessoa = CRSelMat80.crEnumTipoPessoa.cr_TipoPessoaINDEFINIDO
            .Situacao = CRSelMat80.crEnumUltimaSituacao.cr_Todos
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        'Carrega Seleção de Matricula
        CR_fStartMATRIC(CRMATR1)

        'Passar Ponteiro Banco
        With oEsoSolicTot
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        'Passar Ponteiro Banco
        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With
        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oParGlo
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        GridHeader.Rows = GridHeader.Height / 230
        GridHeader.Cols = 27
        GridHeader.set_ColWidth(0, 1500)
        GridHeader.set_ColWidth(1, 1000)
        GridHeader.set_ColWidth(2, 1000)
        GridHeader.set_ColWidth(3, 1000)
        GridHeader.set_ColWidth(4, 1200)
        GridHeader.set_ColWidth(5, 1000)
        GridHeader.set_ColWidth(6, 3000)
        GridHeader.set_ColWidth(7, 1000)
        GridHeader.set_ColWidth(8, 1000)
        GridHeader.set_ColWidth(9, 1000)
        ' Column 10 holds versao with width 0, so the value stays in the row data but is not
        ' visible.
        GridHeader.set_ColWidth(10, 0)
        GridHeader.set_ColWidth(11, 3500)
        GridHeader.set_ColWidth(12, 1800)
        GridHeader.set_ColWidth(13, 1600)
        'LSSJ-2711
        GridHeader.set_ColWidth(14, 1800)
        GridHeader.set_ColWidth(15, 1300)
        GridHeader.set_ColWidth(16, 1800)
        GridHeader.set_ColWidth(17, 1500)
        GridHeader.set_ColWidth(18, 1500)
        GridHeader.set_ColWidth(19, 3500)
        GridHeader.set_ColWidth(20, 2500)
        GridHeader.set_ColWidth(21, 1300)
        GridHeader.set_ColWidth(22, 1800)
        GridHeader.set_ColWidth(23, 2000)
        GridHeader.set_ColWidth(24, 2000)
        GridHeader.set_ColWidth(25, 3000)
        GridHeader.set_ColWidth(26, 4000)
        'LSSJ-2711
        GridHeader.set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        'LSSJ-2711
        GridHeader.set_FixedAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(23, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(24, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(25, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_FixedAlignment(26, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        'LSSJ-2711

        Call sMontaGrid()

        Call sBloqueiaCampos(True)

        Call sDefineTamCampo()
        'Iniciar com parâmetro de empresa 'LSSJ-1383
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)) 'filial Matriz / Empregador
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = croOK Then iIdentifAmbiente = .FilConteudoParam
        End With
        ' The default competence is the current year and month; for example, March 2024 gives
        ' "202403".
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#", 0, 0)

        'LSSJ-1383
        CR_f77pCarregaCboEstab()
        'LSSJ-1383
    End Sub

    ''' <summary>
    ''' Fills cboEstab with exported inclusion records of establishments. Each item is a readable
    ''' label padded with spaces to 300 characters and followed by IdentEstabelecimento, so
    ''' cmdAtualizacao_Click can read the type at 301 and the number from 302. On error a message is
    ''' shown and the items already added are kept.
    ''' </summary>
    Private Sub CR_f77pCarregaCboEstab()

        Dim lsSQL As String = ""
        Dim lojaux As ADODB.Recordset
        Dim lsvalor As String = ""

        On Error GoTo TrataErro

        cboEstab.Clear()
        lsSQL = ""
        lsSQL = lsSQL & " SELECT DISTINCT tpInscEstab, nrInscEstab, DenominacaoGPS, identestabelecimento  "
        lsSQL = lsSQL & " FROM ESO_S1005_TAB_ESTABELECIMENTO"
        lsSQL = lsSQL & " WHERE Operacao = 'I'"
        lsSQL = lsSQL & " AND Exportado = 'S'"
        lsSQL = lsSQL & " ORDER BY tpInscEstab Asc, DenominacaoGPS Asc"
        lojaux = HSIS.BDConexao.Execute(lsSQL, , 0)

        While Not lojaux.EOF
            'LSSJ-1383
            lsvalor = ""
            lsvalor &= "Inscrição: " & lojaux.Fields("tpInscEstab").Value
            If Not VB6VariantMethods.IsNull6(lojaux.Fields("nrInscEstab").Value) AndAlso lojaux.Fields("nrInscEstab").Value <> "" Then lsvalor &= " - " & lojaux.Fields("nrInscEstab").Value
            If Not VB6VariantMethods.IsNull6(lojaux.Fields("DenominacaoGPS").Value) AndAlso lojaux.Fields("DenominacaoGPS").Value <> "" Then lsvalor &= " - " & UCase(lojaux.Fields("DenominacaoGPS").Value)
            ' The label must stay under 300 characters for the fixed offsets to line up. For
            ' example, a 40-character label gets 260 spaces, which puts the identifier at position
            ' 301.
            lsvalor &= Space(300 - VB6Methods.Len6(lsvalor)) & lojaux.Fields("IdentEstabelecimento").Value
            cboEstab.AddItem(lsvalor, -1)
            'LSSJ-1383
            lojaux.MoveNext()
        End While

FimFuncao:
        If Not lojaux Is Nothing Then
            lojaux.Close()
        End If
        lojaux = Nothing
        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 0 + 16, "Carrega cboEstab", 0)
        Resume FimFuncao
    End Sub

    ''' <summary>
    ''' Prints the selected row's return data. The selection formula filters on the receipt in
    ''' column 26, and the first character of column 19 (option 1 to 4) picks eso_5001, eso_5002,
    ''' eso_5011 or eso_5012. The company name is passed as formula NomEmpr, and if Action(1)
    ''' returns False the report's own error is shown.
    ''' </summary>
    Private Sub sImprime()
        Dim lsSELEC As String = ""
        Dim lsReport As String = ""

        On Error GoTo Trata_Erro

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        '-- Instancia Relatório
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios

        '-- Login no Servidor
        Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
        lsSELEC = "{ESO_SOLICIT_TOT_BASES.NRRECIBORETORNO} = '" & GridHeader.get_TextMatrix(GridHeader.RowSel, 26) & "'" 'LSSJ-4691
        If VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 19), 1) = "4" Then
            lsReport = "eso_5012" 'LSSJ-4691
        ElseIf VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 19), 1) = "3" Then
            lsReport = "eso_5011"
        ElseIf VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 19), 1) = "2" Then
            lsReport = "eso_5002"
        ElseIf VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 19), 1) = "1" Then
            lsReport = "eso_5001" 'LSSJ-4691
        End If

        Report1.SelectionFormula = lsSELEC
        Report1.SetFormula("NomEmpr= '" & HSIS.NomeEmpresa & "'", 1)
        ' The report file path is built by CR_f76MontaNomeExterno from the base name chosen above.
        Report1.ReportFileName = CR_f76MontaNomeExterno(lsReport, False, 0)

        If Not Report1.Action(1) Then
            X = oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 0 + 16, "Impressão", 0)
        End If
Fim:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 0 + 16, "Impressão", 0)
        Resume Fim
    End Sub

    ''' <summary>
    ''' Loads the selected record into the edit fields. A click on a row whose column 1 is empty
    ''' only triggers toolbar button 7. Otherwise the key is rebuilt from columns 1 to 5, and
    ''' MontaSet with TotalSet = False reads one record. A non-OK Retorno exits with the fields
    ''' unchanged.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        'LSSJ-4455
        On Error GoTo Trata_Erro

        GridHeader.Col = 1
        If Trim(GridHeader.Text) = "" Then
            CRTBAR1.CR_ClicaBotao(7)
            Exit Sub
        End If

        With oEsoSolicTot
            .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
            If VB6Methods.Len6(GridHeader.get_TextMatrix(GridHeader.RowSel, 4)) = 4 Then
                .Competencia = CType(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), Integer)
            Else
                .Competencia = CType(VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2), Integer)
            End If
            .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
            .TotalSet = False
            .MontaSet()
            If .Retorno <> croOK Then Exit Sub
            'Preenche campos da tela
            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            ' indSolicit 1 shows "1-Mensal" and any other value shows "2-13º Salário".
            ' txeCampo_GotFocus reads this leading digit to choose the mask.
            txCampo(7).Text = If(.indSolicit = 1, "1-Mensal", "2-13º Salário")
            txeCampo(0).Text = .perSolicit
            ' The toolbar state depends on column 0: a row with a return event gets one button set
            ' and a row without one gets another.
            GridHeader.Col = 0
            If Trim(GridHeader.Text) <> "" Then
                CRTBAR1.CR_SetBarra("2122201")
            Else
                CRTBAR1.CR_SetBarra("2122202")
            End If
        End With
Fim:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 0 + 16, "GridHeader_Click", 0)
        Resume Fim
        Resume
    End Sub

    ''' <summary>
    ''' Opens the communication panel for the row's idEvento from column 11, restores Col to 1 and
    ''' unlocks the editable fields as EDITA does. Empty rows behave as in GridHeader_Click.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        GridHeader.Col = 1
        If Trim(GridHeader.Text) = "" Then
            CRTBAR1.CR_ClicaBotao(7)
            Exit Sub
        End If
        GridHeader.Col = 11
        f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(GridHeader.Text)
        GridHeader.Col = 1
        f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        'LSSJ-3529
        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211102")
        'LSSJ-3529
    End Sub

    ''' <summary>
    ''' Selecting a run clears the fields and reloads the grid; with an empty list no search runs.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        cmdExportacao.Enabled = False
        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212202")
        End If
    End Sub

    ''' <summary>
    ''' Index 1 (all establishments) disables and clears cboEstab. Index 2 enables it and moves
    ''' focus there, and cmdAtualizacao_Click then requires a selection.
    ''' </summary>
    Private Sub opTpEstab_Click(ByRef Index As Short)

        If Index = 1 Then
            cboEstab.Enabled = False
            cboEstab.ListIndex = -1
        Else
            cboEstab.Enabled = True
            cboEstab.SetFocus()
        End If
    End Sub

    ''' <summary>
    ''' The mask follows the period type shown in txCampo(7): "1" gives year and month separated by
    ''' a dash, and "2" gives a 4-digit year. With no type set, focus goes back to txCampo(7).
    ''' </summary>
    Private Sub txeCampo_GotFocus(ByRef Index As Short)
        If VB.Left(txCampo(7).Text, 1) = "1" Then
            txeCampo(0).Mask = "####\-##"
        ElseIf VB.Left(txCampo(7).Text, 1) = "2" Then
            txeCampo(0).Mask = "####"
        Else
            VB6Methods.MsgBox6("Informe o Indicativo de período de apuração!", MsgBoxStyle.Critical, "Crítica")
            txCampo(7).SetFocus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Each change reloads lstLista; sCarregaLista ignores text that is not yet 6 digits.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        sCarregaLista()
    End Sub

    ''' <summary>
    ''' Selects the masked text on entry so that typing replaces it.
    ''' </summary>
    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub

    ''' <summary>
    ''' True locks and False unlocks only txCampo(0) and txCampo(1), the two fields that SALVA
    ''' writes back.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        '---Objetivo: Bloqueia / Desbloqueia determinados campos do formulário

        On Error Resume Next

        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo

    End Sub

    ''' <summary>
    ''' Both editable fields accept a single character, for example "S".
    ''' </summary>
    Public Sub sDefineTamCampo()
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
    End Sub

    ''' <summary>
    ''' Resets every input and option, selects all establishments and clears the worker selection.
    ''' Setting Rows to 1 drops all data rows before the height-based row count is restored.
    ''' </summary>
    Private Sub sLimpaCampos()
        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(7).Text = ""
        txeCampo(0).Text = ""
        txePerApuracao.Text = ""
        cboConsulta.ListIndex = -1
        cboEstab.ListIndex = -1
        opTpEstab(1).Value = True
        CRMATR1.CR_Reset()
        opTpApur(0).Value = False
        opTpApur(1).Value = False
        GridHeader.Rows = 1
        GridHeader.Rows = GridHeader.Height / 230
    End Sub

    ''' <summary>
    ''' Clears the grid and writes the 27 header texts in row 0. This column order is the contract
    ''' used by CmdBusca_Click's AddItem and by every get_TextMatrix column index in the form.
    ''' </summary>
    Public Sub sMontaGrid()
        'Cabecalho Grid
        GridHeader.Clear()
        GridHeader.Rows = GridHeader.Height / 230
        GridHeader.Row = 0

        GridHeader.Col = 0
        GridHeader.Text = "Evento Retorno"
        GridHeader.Col = 1
        GridHeader.Text = "Data"
        GridHeader.Col = 2
        GridHeader.Text = "Hora"
        GridHeader.Col = 3
        GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 4
        GridHeader.Text = "Competência"
        GridHeader.Col = 5
        GridHeader.Text = "Nro.Filial"
        GridHeader.Col = 6
        GridHeader.Text = "Nome Filial"
        GridHeader.Col = 7
        GridHeader.Text = "Selec."
        GridHeader.Col = 8
        GridHeader.Text = "Exportado"
        GridHeader.Col = 9
        GridHeader.Text = "Evento"
        GridHeader.Col = 10
        GridHeader.Text = ""
        GridHeader.Col = 11
        GridHeader.Text = "Id.Evento"
        GridHeader.Col = 12
        GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 13
        GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 14
        GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 15
        GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 16
        GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 17
        GridHeader.Text = "Ind.Solicitação"
        GridHeader.Col = 18
        GridHeader.Text = "Período Solicitação"
        GridHeader.Col = 19
        GridHeader.Text = "Opção Consulta"
        GridHeader.Col = 20
        GridHeader.Text = "Ind.Estabelecimentos"
        GridHeader.Col = 21
        GridHeader.Text = "Tp.Inscr.Estab."
        GridHeader.Col = 22
        GridHeader.Text = "Nr.Inscrição Estab."
        GridHeader.Col = 23
        GridHeader.Text = "Matrícula"
        GridHeader.Col = 24
        GridHeader.Text = "CPF"
        GridHeader.Col = 25
        GridHeader.Text = "Nome"
        GridHeader.Col = 26
        GridHeader.Text = "Nro. Recibo"

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    ''' <summary>
    ''' Errors raised by the worker selector are shown with the type code it supplies.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        X = oErr.CR_ExibeErros(CodErro, Descricao, 0 + 16, "Seleção de Matrícula", Tipo)
    End Sub

    ''' <summary>
    ''' Handles the selector's answer only by yielding with DoEvents6. cmdAtualizacao_Click reads
    ''' CR_oCodPessoa directly from CRMATR1 when it builds records.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        On Error Resume Next
        VB6Methods.DoEvents6()
        If Status Then
            With CRMATR1
            End With
        End If
    End Sub
End Class
