' Manages S-1298 records (reopening of periodic events) in table ESO_S1298_REABERTURA_EVENTO for
' the current company: it generates them, lists them, edits or deletes them, exports them as
' signed eSocial XML and turns exported ones into S-3000 exclusion records. Typing a competence
' fires txeCompet_Change, which reloads lstLista with one entry per generation date, time and
' branch. Clicking an entry runs CmdBusca_Click, which fills GridHeader with the matching records.
' Grid clicks load four editable fields, and the toolbar saves or deletes the record of the
' selected grid row. All handlers share oEsoS1298 as their data cursor and recover keys by
' position from the list text or by column index from the grid, so the list format built in
' sCarregaLista and the column layout of sMontaGrid and CmdBusca_Click must stay in step.
Imports VBLibrary
Imports HGeraXML.NS_ClsGeraXML
Imports HAssinaXML

Partial Friend Class f77ESOS1298ReabEventosPeriodicos
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Event id handed in through CR_IdEvento. While it is non-empty, Form_Activate selects the
    ''' generation holding that record and CmdBusca_Click narrows its search to that id. Form_Unload
    ''' clears it.
    ''' </summary>
    Private midEvento As String = "" 'Declaração do ID do Evento
    ''' <summary>
    ''' Single data-access object reused by every handler as both filter and current record. Each
    ''' caller sets the key properties, then calls MontaSet, BuscaChave, Salva or Exclui. Any
    ''' property a caller does not set keeps the value left by the previous handler.
    ''' </summary>
    Private oEsoS1298 As New o77EsoS1298ReaEvento
    ''' <summary>
    ''' Summary log, recreated at the start of each generation run and released after it is shown.
    ''' </summary>
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    ''' <summary>
    ''' Company lookup whose CR_TipoEmpresa decides between the CNPJ and the CPF of the responsible
    ''' branch as inscription number.
    ''' </summary>
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas()

    ''' <summary>
    ''' Branch records, used both for the responsible branch's inscription number and to count the
    ''' company's branches for the progress bar.
    ''' </summary>
    Private oFilial As New o76Filial
    ''' <summary>
    ''' Branch parameters read by sequence number: 20 and 630 during generation, 630 again during
    ''' export.
    ''' </summary>
    Private oParFil As New o77ParametroFilialEsocial
    ''' <summary>
    ''' Writes the S-3000 exclusion records built in cmdGeraExclEvento_Click.
    ''' </summary>
    Private oExclEventos As New o77EsoExclEventos

    ''' <summary>
    ''' Loaded from P_Priv.ReabEvPer in Form_Load and passed to every CR_f76ChecaUsrPriv check.
    ''' </summary>
    Private lsUsrPrivInd As String = "" ' Privilegio do Usuario
    Private sTipoEmpresa As String = "" ' 0 = CPF ; 1 = CNPJ
    Private sNrInEmpresa As String = ""

    Private vtESIndCom() As TD_ESIndCom


    ''' <summary>
    ''' Responsible branch read from company eSocial parameter 1. Generation and export both reload
    ''' it before use, and generation stops when it is 0.
    ''' </summary>
    Dim iFilialResp As Short

#Region " Variaveis "

    Dim X As Short           ' usado para guardar codigo de retorno do objeto Erro
    Private idEvExcl As Boolean 'Indica que o ultimo evento selecionado foi gerado pelo próprio S-1298, condição para geração do evento S-3000

#End Region

    ''' <summary>
    ''' Runs the designer setup through InitializeComponents, which also groups the option buttons,
    ''' text boxes and label into the control arrays that the rest of the form uses by index.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpApur_002, opTpApur_003})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_001, txCampo_000, txCampo_002, txCampo_003})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Must be set before the form activates for the preselection in Form_Activate to happen.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    ''' <summary>
    ''' Runs on each activation, so the preselection repeats every time the form becomes active
    ''' until Form_Unload clears midEvento.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the record whose IdEvento equals midEvento, puts its competence in txeCompet and
    ''' selects the list entry with the same generation date, time and branch. The competence is
    ''' assigned first because a change to it reloads lstLista through txeCompet_Change; the loop
    ''' then compares against the fresh entries.
    ''' </summary>
    Private Sub sCarregaTelaId()
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim i As Integer

        sSQL = sSQL & " SELECT *"
        sSQL = sSQL & " FROM ESO_S1298_REABERTURA_EVENTO"
        ' Quotes inside the id are doubled so the value stays inside the SQL literal.
        sSQL = sSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSQL, , 0)
        If Not rs.EOF Then
            With oEsoS1298
                txeCompet.Text = rs.Fields("Competencia").Value
                ' List entries read 'dd/mm/yyyy - hh:mm:ss - 000N', so characters 1–10 are the
                ' date, 14–21 the time and 25–28 the zero-padded branch. For example, a trailing
                ' '0007' gives Val = 7, which is compared with NroFilial.
                For i = 0 To lstLista.ListCount - 1
                    If (VB6Methods.CDate6(Strings.Left(lstLista.List(i), 10)) = rs.Fields("DataGeracao").Value) _
                    AndAlso (Mid(lstLista.List(i), 14, 8) = rs.Fields("HoraGeracao").Value) _
                    AndAlso (Val(Mid(lstLista.List(i), 25, 4)) = rs.Fields("NroFilial").Value) Then
                        lstLista.Selected(i) = True
                    End If
                Next i
            End With
        End If
    End Sub

    ''' <summary>
    ''' Generates one new S-1298 record for the competence in txeCompet. It checks privilege and the
    ''' S-1298 control, validates the competence and stamps a fresh date and time. It then gathers
    ''' company, branch and parameter data, drops the company's pending records for that competence,
    ''' saves the new record and reloads the list. After the progress window opens, every stop jumps
    ''' to Final, which closes it and shows the summary with the count of records written, 0 or 1.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        On Error GoTo Erro

        Dim sSQL As String = ""
        Dim iNroReg As Integer
        Dim fPerc As Double
        Dim iPerc As Integer
        Dim dDataGeracao As Date
        Dim sHoraGeracao As String = ""
        Dim lsTArqJ As Short = 0
        Dim iValComp As Integer = 0
        Dim iTpApuracao As Short
        Dim sPerApuracao As String = ""
        Dim sPerApur As String = ""
        Dim iNroReg1298 As Integer = 0
        Dim sProcessoEmi As String = ""
        Dim sVerProc As String = ""
        Dim sNrInsc As String = ""

        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crSegRelatorio, 0) Then
            Exit Sub
        End If

        ' Stops when CR_f77CtrGerEventoPrevio returns True for S-1298. pGeraXML1298 calls
        ' CR_f77CtrGerEventoSet with the same event code after a successful export.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1298") Then Exit Sub

        If lsTArqJ <> 0 Then
            VB6FileMethods.FileClose6(lsTArqJ)
        End If

        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos

        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1298_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CRResArqNroEst
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1298"

            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1298_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' The competence arrives as six digits yyyymm. Month 13 stands for the 13th-salary period,
        ' as the grid's indApuracao text shows.
        sPerApuracao = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)

        ' And evaluates both sides, so CR_fValidaCompetencia also runs for month 13, but its
        ' result is then ignored. Every other month must pass the validation.
        If (Strings.Right(txeCompet.ClipText, 2) <> "13") And (oLib.CR_fValidaCompetencia(sPerApuracao) <> 0) Then
            oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        sPerApuracao = txeCompet.ClipText
        iTpApuracao = 1
        ' perApuracao is stored as yyyy-mm. For example, ClipText 'yyyy13' gives 'yyyy-13' and
        ' indApuracao 2; any other month gives indApuracao 1.
        sPerApur = Strings.Left(txeCompet.ClipText, 4) & "-" & Strings.Right(txeCompet.ClipText, 2)

        If Strings.Right(sPerApur, 2) = "13" Then
            iTpApuracao = 2
        End If

        iValComp = CInt(sPerApuracao)

        ' Waits at least one second, or until midnight, before stamping the generation. Records are told apart by
        ' DataGeracao and HoraGeracao at one-second resolution, so a run started right after
        ' another still gets a distinct time.
        Dim lTiPValDtApur As Double
        lTiPValDtApur = VB6Methods.Timer6()
        While VB6Methods.Timer6() <= lTiPValDtApur + 1 AndAlso VB6Methods.Timer6() >= lTiPValDtApur
            System.Threading.Thread.Sleep(50)
        End While

        ' Format6 returns text, which is converted back to Date on assignment. The same date and
        ' time pair goes into the record and into the summary.
        dDataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy")
        sHoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")

        iNroReg1298 = 0

        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Reabertura dos Eventos Periódicos (S-1298)"
            .CR_iTituloProcesso = "Processando..."
            .CR_SetProgresso("", 0)
        End With

        ' CR_TotalSet False loads only the current company. A non-zero CR_Retorno ends the run
        ' before anything is written.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then GoTo Final
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Final
        Else
            With oFilial
                .CodEmpresa = HSIS.CodEmpresa
                .NroFilial = iFilialResp
                .Habilitado = 9
                .TotalSet = False
                .MontaSet()
                If .Retorno = 0 Then
                    ' Type 1 takes the full CGC/CNPJ of the responsible branch, any other type its
                    ' CPF. If the branch is not found, sNrInsc stays empty.
                    If Val(sTipoEmpresa) = 1 Then 'CNPJ
                        sNrInsc = .CGCCompleto
                    Else ' CPF
                        sNrInsc = .CPFNumero
                    End If
                End If
            End With

            ' Parameter 20 fills sVerProc, which decides below how much of a CNPJ is kept.
            With oParFil
                .FilCodEmpresa = HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 20
                .MontaSet()
                If .Retorno = 0 Then
                    sVerProc = .FilConteudoParam
                End If
            End With

            ' Parameter 630 is required here. Its content becomes the record's tpAmb, and without
            ' it the run ends.
            With oParFil
                .FilCodEmpresa = HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 630
                .MontaSet()
                If .Retorno = 0 Then
                    sProcessoEmi = .FilConteudoParam
                Else
                    VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
                    GoTo Final
                End If
            End With

        End If

        ' This first pass only counts the company's branches, so each branch's share of the
        ' progress bar is 100 / count; with 3 branches fPerc is 33.33.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = 9
            .TotalSet = True
            .MontaSet()
        End With

        iNroReg = 0

        Do While oFilial.Retorno = 0
            iNroReg = iNroReg + 1
            oFilial.LeProximo()
        Loop

        ' With no branch found, fPerc stays 0 and the bar shows 0 until the final 100.
        If iNroReg <> 0 Then
            fPerc = 100 / iNroReg
            iPerc = 0
        End If

        ' The set is reopened so that oFilial is positioned on its first branch again; that
        ' branch's CodEmpresa and NroFilial are read below.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = 9
            .TotalSet = True
            .MontaSet()
        End With

        ' Removes the company's earlier records for this competence. Rows marked 'S' (exported) or
        ' 'E' (turned into an exclusion) are kept.
        sSQL = " DELETE FROM ESO_S1298_REABERTURA_EVENTO "
        sSQL = sSQL & " WHERE (exportado <> 'S' AND exportado <> 'E') "
        sSQL = sSQL & " AND competencia = " & txeCompet.ClipText
        sSQL = sSQL & " AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        HSIS.BDConexao.Execute(sSQL, , 0)

        ' One record per run, bound to the responsible branch rather than to each branch counted
        ' above.
        With oEsoS1298
            .DataGeracao = dDataGeracao
            .HoraGeracao = sHoraGeracao
            .CodEmpresa = oFilial.CodEmpresa
            .NroFilial = iFilialResp
            .Competencia = txeCompet.ClipText
            .indApuracao = iTpApuracao
            .perApuracao = sPerApur
            .IndExportacao = "S"
            .Exportado = ""
            .Evento = "S-1298"
            .versao = ""
            .nrRecibo = ""
            .indRetificacao = 1
            .nrRecibo = ""
            .tpInscricao = Val(sTipoEmpresa)

            ' For CNPJ companies the inscription is the full number only for the four listed
            ' parameter-20 values. Otherwise only the first 8 characters are kept, so a 14-digit
            ' CNPJ shrinks to its leading 8 digits. CPF numbers are kept whole.
            If .tpInscricao = 1 Then
                Select Case sVerProc
                    Case 1015, 1040, 1074, 1163
                        .nrInscricao = sNrInsc
                    Case Else
                        .nrInscricao = Strings.Left(sNrInsc, 8)
                End Select
            Else
                .nrInscricao = sNrInsc
            End If
            .tpAmb = sProcessoEmi
            .procEmi = 1
            .verProc = "Mitadex_" & HSIS.VERSAO
            .nrReciboRetorno = ""
            ' The id is derived from the inscription type and the final nrInscricao, so it has to
            ' be computed after that number is settled.
            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))

            iNroReg1298 = iNroReg1298 + 1

            ' BuscaChave builds the key filter from the properties above before Salva(1) writes
            ' the record.
            .BuscaChave()
            .Salva(1)

        End With

        ' A single increment, so the bar shows one branch's share (fPerc) before jumping to 100.
        iPerc = iPerc + 1
        oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
        oProgresso.CR_SetProgresso("Reabertura dos Eventos Periódicos (S-1298)...", iPerc * fPerc)

        oProgresso.CR_iTituloProcesso = "Aguarde finalizando processo..."
        oProgresso.CR_SetProgresso("Reabertura dos Eventos Periódicos (S-1298)...", 100)
        ' Reloads lstLista so the new generation appears; the list is ordered newest first.
        sCarregaLista()

Final:
        oProgresso.CR_Termina()

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' iNroReg1298 is non-zero only when the save was reached, so runs that stopped early log
        ' just a total of 0.
        If iNroReg1298 <> 0 Then
            oResumo.CR_GravaTexto("Geração " & dDataGeracao & " - " & sHoraGeracao)
            oResumo.CR_GravaTexto(" ")
        End If

        oResumo.CR_GravaTexto("Total Registros Processados...........: " & iNroReg1298)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        oResumo.CR_ExibeResumo()

        If lsTArqJ <> 0 Then
            VB6FileMethods.FileClose6(lsTArqJ)
        End If

        oResumo = Nothing
        Exit Sub

Erro:
        ' Errors are reported and then routed through Final, so the progress window still closes
        ' and the summary is still shown.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1298 Reabertura dos Eventos Periódicos ", 0)
        Resume Final
        Resume
    End Sub

    ''' <summary>
    ''' Fills GridHeader with the records of the generation selected in lstLista. It validates the
    ''' competence, loads the display masks and rebuilds the grid. It then filters oEsoS1298 by the
    ''' date, time and branch parsed from the list text plus company and competence, and adds one
    ''' tab-separated row per record. Export is enabled only when at least one row was added.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        On Error GoTo Erro

        Dim i As Short
        Dim sPerApuracao As String = ""
        Dim sMascComp As String = ""
        Dim sMascNroInscEmpe As String = ""
        Dim sMascDtGeracao As String = ""
        Dim sMascHrGeracao As String = ""
        Dim sMascNroFilial As String = ""
        Dim sFmtNroFilial As String = ""

        ' Anything other than six digits in the competence leaves the grid and the export button
        ' untouched.
        If VB6Methods.Len6(txeCompet.ClipText) <> 6 Then
            Exit Sub
        End If

        cmdExportacao.Enabled = False

        sPerApuracao = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)

        If (Strings.Right(txeCompet.ClipText, 2) <> "13") And (oLib.CR_fValidaCompetencia(sPerApuracao) <> 0) Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        '' verifica se campos estao sobre mascara de edicao com valor
        If oModObj.CR_fGetMascEdicao(4, "global", sMascComp, sMascNroInscEmpe) > 0 Then
            X = oErr.CR_Msg(30, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(5, "global", sMascDtGeracao, sMascHrGeracao) > 0 Then
            X = oErr.CR_Msg(31, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(20, "global", sMascNroFilial, sFmtNroFilial) > 0 Then
            X = oErr.CR_Msg(32, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        sMontaGrid()

        Dim i1 As Short = 0

        With oEsoS1298

            .DataGeracao = Strings.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = txeCompet.ClipText
            ' The last four characters of the entry are the zero-padded branch. With no entry
            ' selected the text is empty, the conversion raises an error, and the handler reports
            ' it.
            .NroFilial = CShort(Strings.Right(lstLista.Text, 4))
            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            .TotalSet = False
            .MontaSet()
            If .Retorno <> 0 Then
                GoTo Final
            End If

            ' Keeps only the header row before appending. sMontaGrid has just sized the grid to
            ' its visible height.
            GridHeader.Rows = 1

            Do While .Retorno = 0

                i1 = i1 + 1

                ' Cells follow the layout of sMontaGrid: 1 date, 2 time, 3 company, 4 competence
                ' shown as yyyy/mm, 5 branch, 7 IndExportacao, 8 Exportado, 11 idEvento, 15
                ' nrRecibo and 22 nrReciboRetorno. Other handlers read these columns by index. An
                ' empty Exportado or nrRecibo is written as a single space, and column 0 starts
                ' blank until it holds the selection tick.
                GridHeader.AddItem(" " _
                & Chr(9) & .DataGeracao _
                & Chr(9) & .HoraGeracao _
                & Chr(9) & .CodEmpresa _
                & Chr(9) & VB6Methods.Format6(.Competencia, "0000/00") _
                & Chr(9) & .NroFilial _
                & Chr(9) & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) _
                & Chr(9) & .IndExportacao _
                & Chr(9) & If(.Exportado = "", " ", .Exportado) _
                & Chr(9) & .Evento _
                & Chr(9) & .versao _
                & Chr(9) & .idEvento _
                & Chr(9) & If(.indApuracao = 2, "2-13º Salário", "1-Folha Mensal") _
                & Chr(9) & .perApuracao _
                & Chr(9) & "" _
                & Chr(9) & If(.nrRecibo = "", " ", .nrRecibo) _
                & Chr(9) & .tpAmb _
                & Chr(9) & .procEmi _
                & Chr(9) & "" _
                & Chr(9) & .verProc _
                & Chr(9) & .tpInscricao _
                & Chr(9) & VB6Methods.Format6(.nrInscricao, sMascNroInscEmpe) _
                & Chr(9) & .nrReciboRetorno)

                .LeProximo()
            Loop

            ' With fewer than 14 records the row count is reset to the height-based size. Then 30
            ' blank rows are appended in every case. Blank rows have an empty column 1, which is
            ' how the click and selection handlers skip them.
            If i1 < 14 Then
                GridHeader.Rows = GridHeader.Height / 230
            End If

            For i = 1 To 30
                GridHeader.AddItem(" ")
            Next i

            If i1 > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If

        End With

Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Final
        Resume

    End Sub


    ''' <summary>
    ''' Removes the tick picture from column 0 of every row with data in column 1, undoing
    ''' cmdSelecionaTodos_Click. Filler rows are left as they are.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click()
        Dim i As Short

        For i = 1 To GridHeader.Rows - 1
            GridHeader.Row = i
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = VB6Methods.LoadPicture6()
            End If

        Next
    End Sub

    ''' <summary>
    ''' Privilege is checked here and again inside pGeraXML1298.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, crSegRelatorio, 0) Then
            pGeraXML1298()
        End If
    End Sub

    ''' <summary>
    ''' Exports the selected generation to eSocial XML. It reads parameter 630, queries the
    ''' generation's S-1298 rows and maps the first row returned onto the evtReabreEvPer structure.
    ''' It then writes the XML file and signs it with the configured certificate; when both steps
    ''' return 0, it marks that row Exportado = 'S'. A final message reports success, or lists each
    ''' failing id with its stage and return code.
    ''' </summary>
    Private Sub pGeraXML1298()

        On Error GoTo Erro
        Dim rs As ADODB.Recordset
        Dim sSQL As String = ""

        Dim oGeraXML As New ClsGeraXML
        Dim oAssinaXML As New ClsAssinaXML
        Dim i As Short
        Dim j As Short

        Dim nrRegs As Integer
        Dim fPerc As Double
        Dim iCountLote As Short
        Dim bSalvoOK As Boolean

        Dim sMsgGeraXML As String = ""
        Dim sProcessoEmi As String = ""

        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crSegRelatorio, 0) Then
            Exit Sub
        End If

        ' Responsible branch from company eSocial parameter 1. If that branch has no parameter
        ' 630, the value falls back to '0'.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                sProcessoEmi = .FilConteudoParam
            Else
                sProcessoEmi = "0"
            End If
        End With

        ' Generation key parsed from the list entry, at the same positions as in CmdBusca_Click.
        Dim sDataGeracao As String = Strings.Left(lstLista.Text, 10)
        Dim sHoraGeracao As String = Mid(lstLista.Text, 14, 8)

        ' The count only sizes the progress step; with 0 rows fPerc stays 0.
        nrRegs = ESO_ContaReg(sDataGeracao, sHoraGeracao, HSIS.CodEmpresa, "ESO_S1298_REABERTURA_EVENTO", sProcessoEmi)

        If nrRegs <> 0 Then
            fPerc = 100 / nrRegs
        End If

        ''*********************************************************************************************
        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_S1298_REABERTURA_EVENTO "
        ' The statement is written with @ and $[...] markers and is executed only in the form
        ' produced by oSQL.CR_Traduz. When the translation fails, its message and output are shown
        ' and the export stops.
        sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[S-1298]"
        ' When parameter 630 is '1', rows already exported are skipped. With any other value,
        ' exported rows are returned again.
        If sProcessoEmi = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(sSQL) Then
            rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            i = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' Only the current, first row of the recordset is exported. With no row, bSalvoOK stays
        ' False and the no-generation message is shown.
        If Not rs.EOF Then

            bSalvoOK = True

            iCountLote = 0

            ' Late-bound object. Each Null column falls back to 0 for numeric fields or to an
            ' empty string for text before it is assigned.
            Dim xmlEnvioESocial As Object = New HGeraXML.NS_evtReabreEvPer.eSocial

            xmlEnvioESocial.EvtReabreEvPer.Id = If(VB6VariantMethods.IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value)
            xmlEnvioESocial.EvtReabreEvPer.ideEvento.indApuracao = If(VB6VariantMethods.IsNull6(rs.Fields("indApuracao").Value), 0, rs.Fields("indApuracao").Value)
            xmlEnvioESocial.EvtReabreEvPer.ideEvento.perApur = If(VB6VariantMethods.IsNull6(rs.Fields("perApuracao").Value), "", rs.Fields("perApuracao").Value)
            xmlEnvioESocial.EvtReabreEvPer.ideEvento.tpAmb = If(VB6VariantMethods.IsNull6(rs.Fields("tpAmb").Value), 0, rs.Fields("tpAmb").Value)
            xmlEnvioESocial.EvtReabreEvPer.ideEvento.procEmi = If(VB6VariantMethods.IsNull6(rs.Fields("procEmi").Value), 0, rs.Fields("procEmi").Value)
            xmlEnvioESocial.EvtReabreEvPer.ideEvento.verProc = If(VB6VariantMethods.IsNull6(rs.Fields("verProc").Value), "", rs.Fields("verProc").Value)
            xmlEnvioESocial.EvtReabreEvPer.ideEmpregador.tpInsc = If(VB6VariantMethods.IsNull6(rs.Fields("tpInscricao").Value), 0, rs.Fields("tpInscricao").Value)
            xmlEnvioESocial.EvtReabreEvPer.ideEmpregador.nrInsc = If(VB6VariantMethods.IsNull6(rs.Fields("nrInscricao").Value), "", rs.Fields("nrInscricao").Value)

            iCountLote = iCountLote + 1

            With oProgresso
                .CR_iTituloProcesso = "Processando... "
                .CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                .CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iCountLote * fPerc)
            End With

            ' An empty output path stops the export after closing the progress window. A missing
            ' folder is created before the file is written.
            If gCaminhoGeraXMLeSocial = "" Then
                VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                oProgresso.CR_Termina()
                Exit Sub
            Else
                If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    MkDir(gCaminhoGeraXMLeSocial)
                End If
                oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                i = oGeraXML.GerarArquivo( _
                    ClsGeraXML.hTipoArquivoXSD.hS1298ReabreEvPer _
                    , xmlEnvioESocial)

            End If

            If i = 0 Then
                ' Signing targets the output folder followed by 'S1298_' + idEvento + '.xml',
                ' using the certificate serial and path globals. The folder string is used as is,
                ' with no separator added.
                j = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial _
                & "S1298_" & If(VB6VariantMethods.IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value) & ".xml" _
                , vSerialCertificado, vCaminhoCertificado)
            End If

            ' Generation errors take precedence over signing errors. j is tested only when i is 0,
            ' which is also the only case in which j was assigned.
            If i <> 0 Then
                bSalvoOK = False
                sMsgGeraXML = sMsgGeraXML & " " & rs.Fields("idEvento").Value & " - HGERA " & i
            ElseIf j <> 0 Then
                bSalvoOK = False
                sMsgGeraXML = sMsgGeraXML & " " & rs.Fields("idEvento").Value & " - HASSINA " & j
            Else
                ' Marks only this id within the generation as exported. The parameter-630 filter
                ' above and the grid's Exportado column later read this flag.
                sSQL = ""
                sSQL = sSQL & " UPDATE ESO_S1298_REABERTURA_EVENTO SET "
                sSQL = sSQL & " Exportado = $[S] "
                sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
                sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                sSQL = sSQL & " AND Evento = $[S-1298]"
                sSQL = sSQL & " AND idEvento = $[" & rs.Fields("idEvento").Value & "]"

                If oSQL.CR_Traduz(sSQL) Then
                    HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                Else
                    i = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If
            End If

        End If

        With oProgresso
            .CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
            .CR_Termina()
        End With

        VB6Methods.DoEvents6()

        If bSalvoOK Then
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            oModObj.CR_f77CtrGerEventoSet("S-1298")
        Else
            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgGeraXML, MsgBoxStyle.Exclamation)
        End If

        rs = Nothing
        Exit Sub

Erro:
        ' Errors close the progress window. Erl() reports a line number only where the code
        ' carries numbered lines.
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        oProgresso.CR_Termina()
    End Sub

    ''' <summary>
    ''' Turns ticked grid rows into S-3000 exclusion records. After a one-second wait it takes a
    ''' fresh date and time stamp. For each row whose column-0 picture is picOk, it loads the
    ''' matching S-1298 records and writes one S-3000 record through oExclEventos, copying
    ''' environment, inscription and return receipt. It then marks every matched S-1298 record
    ''' Exportado = 'E'. Finally it reports the result and refreshes the grid.
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click()

        Dim iNroReg As Short

        Dim dExec0 As Double
        dExec0 = VB6Methods.Timer6()
        Dim dDataGeracao As Date
        Dim sHoraGeracao As String = ""
        ' Ends after more than a second has passed, or when Timer restarts at midnight, so the new
        ' stamp differs from any made in the previous second.
        Do
            System.Threading.Thread.Sleep(50)
        Loop Until VB6Methods.Timer6() > dExec0 + 1 OrElse VB6Methods.Timer6() < dExec0

        dDataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy")

        sHoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")

        Dim i As Short
        Dim nrEvGeradosExcl As Boolean = False
        For i = 1 To GridHeader.Rows - 1

            GridHeader.Row = i
            GridHeader.Col = 0

            ' Compared by reference with picOk.Picture, the object that cmdSelecionaTodos_Click
            ' assigns.
            If GridHeader.CellPicture Is picOk.Picture Then
                iNroReg = iNroReg + 1

                With oEsoS1298
                    'chave
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    ' The competence is turned back from yyyy/mm into yyyymm by joining its first
                    ' four and last two characters.
                    .Competencia = Strings.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
                    .NroFilial = Val(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))
                    .TotalSet = True
                    .MontaSet()

                    ' With no matching record the S-3000 write is skipped, and the marking loop
                    ' does nothing because Retorno is still non-zero.
                    If .Retorno <> 0 Then
                        GoTo chk0
                    End If

                    With oExclEventos
                        .DataGeracao = dDataGeracao
                        .HoraGeracao = sHoraGeracao
                        .CodEmpresa = oEsoS1298.CodEmpresa
                        .NroFilial = oEsoS1298.NroFilial
                        .IndExportacao = "S"
                        .Exportado = ""
                        .Evento = oEsoS1298.Evento
                        .versao = oEsoS1298.verProc
                        .tpAmb = oEsoS1298.tpAmb
                        .procEmi = oEsoS1298.procEmi
                        .verProc = oEsoS1298.verProc
                        .tpInscricao = oEsoS1298.tpInscricao
                        .nrInscricao = oEsoS1298.nrInscricao
                        ' The S-3000 record refers to the S-1298 one by its return receipt. This
                        ' is why only rows with a receipt in column 22 can be ticked.
                        .nrReciboEvento = oEsoS1298.nrReciboRetorno
                        .cpfTrab = ""
                        .nisTrab = ""
                        .indApuracao = 0
                        .perApuracao = oEsoS1298.perApuracao
                        .nrReciboRetorno = ""

                        ' Buscando/Montando a chave do registro
                        .BuscaChave()
                        ' The S-3000 id is derived from the inscription type and number copied
                        ' above.
                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                        ' Salvando o registro referente aos campos da chave
                        .Salva(1)
                        nrEvGeradosExcl = True
                    End With

chk0:


                    ' Marks every record of the loaded set, starting with the one already current,
                    ' as 'E'. This way cmdAtualizacao_Click's cleanup no longer deletes them.
                    Do While .Retorno = 0

                        .BuscaChave()
                        .Exportado = "E"
                        .Salva(2)
                        .LeProximo()
                    Loop

                End With 'Fim da procura por eventos exportados

            End If
        Next i
        If nrEvGeradosExcl Then
            VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
        End If
        ' With nothing ticked, the grid is not refreshed.
        If iNroReg = 0 Then
            VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        CmdBusca_Click()

    End Sub

    ''' <summary>
    ''' Ticks, in column 0, every data row that qualifies for an S-3000 exclusion, for
    ''' cmdGeraExclEvento_Click to pick up.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click()
        Dim i As Short
        Dim iComp As Short
        Dim mRetInvalido As Boolean

        iComp = GridHeader.Rows - 1
        mRetInvalido = False

        For i = 1 To iComp
            GridHeader.Row = i

            ' Only rows exported as 'S' that have a return receipt in column 22 can be marked. The
            ' warning is shown once per click; filler rows are skipped.
            If GridHeader.get_TextMatrix(GridHeader.Row, 1) = "" Then
            ElseIf GridHeader.get_TextMatrix(GridHeader.Row, 8) <> "S" _
            Or GridHeader.get_TextMatrix(GridHeader.Row, 22) = "" Then
                If Not mRetInvalido Then
                    VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    mRetInvalido = True
                End If
            Else
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Dispatches the toolbar buttons by key. SAI closes the form, EDITA unlocks the four fields,
    ''' and CANCELA clears and relocks them. SALVA writes the edited fields back to the selected
    ''' record, and EXCLUI deletes it after confirmation. Each branch also sets the toolbar state
    ''' with CR_SetBarra or by clicking its first button.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Erro

        Select Case Button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"

                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211360")

            Case "CANCELA"

                sLimpaCampos()
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"

                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crSegRelatorio, 0) Then
                    Exit Sub
                End If

                '| atualiza estrutura de dados

                With oEsoS1298

                    '| carrega propriedades a serem utilizadas como filtro (chave/indice)    
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    ' Keys come from the selected grid row: the competence shown as yyyy/mm
                    ' becomes yyyymm, and the branch text goes through Val.
                    .Competencia = Strings.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
                    .NroFilial = Val(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))

                    '| carrega propriedades com valores digitados pelo usuario

                    .IndExportacao = txCampo(0).Text
                    ' txCampo 0–3 map to IndExportacao, Exportado, indRetificacao and nrRecibo, in
                    ' the same order GridHeader_Click loads them.
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(2).Text
                    .nrRecibo = txCampo(3).Text

                    '| monta SET (where) de acordo com o filtro (chave)

                    .BuscaChave()

                    '| salva novos valores para os campos editados

                    .Salva(2)
                    ' Only a successful save is audited, refreshes the grid through CmdBusca_Click
                    ' and resets the toolbar. A failed save leaves the fields and the toolbar as
                    ' they are.
                    If .Retorno = 0 Then

                        oAudit.CR_Registra("S1298 Reabertura dos Eventos Periódicos/Edita/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        CmdBusca_Click()

                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbFirst)

                    End If

                End With

            Case "EXCLUI"

                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crSegExclusao, 0) Then
                    Exit Sub
                End If

                ' Deletion proceeds only on a Yes answer. The list is then reloaded whether or not
                ' Exclui succeeded.
                If oErr.CR_Msg(12, 292, "Exclusão") = vbYes Then

                    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    With oEsoS1298

                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = Strings.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
                        .NroFilial = Val(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))
                        ' Exclui uses the same five key values as SALVA. On success the deletion
                        ' is audited, the fields are cleared and the grid is emptied until another
                        ' entry is chosen.
                        .Exclui()
                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S1298 Reabertura dos Eventos Periódicos/Exclui/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)

                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbFirst)

                            sLimpaCampos()

                            sMontaGrid()

                        End If
                    End With

                    sCarregaLista()
                End If

        End Select

Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Final

    End Sub

    ''' <summary>
    ''' Binds every data object to the shared connection and database class before any query runs.
    ''' It then builds the empty grid and locks and sizes the edit fields. Last, it writes the
    ''' current yyyymm into txeCompet, which fires txeCompet_Change and loads the list.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        Me.Top = 45
        Me.Left = 45
        '| recupera privilegio de acesso do usuario logado
        lsUsrPrivInd = P_Priv.ReabEvPer

        '| configura a ToolBar
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")
        '| recupera nome BD e especifica bind do SQL p/ objetos de acesso a dados

        oEsoS1298.BDConexao = HSIS.BDConexao
        oEsoS1298.BDClasse = HSIS.BDClasse

        oEmp.CR_BDClasse = HSIS.BDClasse
        oEmp.CR_BDConexao = HSIS.BDConexao
        oEmp.CR_TempPath = HSIS.DiretorioTemp

        oFilial.BDConexao = HSIS.BDConexao
        oFilial.BDClasse = HSIS.BDClasse

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        oExclEventos.BDConexao = HSIS.BDConexao
        oExclEventos.BDClasse = HSIS.BDClasse

        sMontaGrid()

        sBloqueiaCampos(True)

        sDefineTamCampo()

        ' The month is zero-padded so the competence always has six digits; month 3 becomes '03'.
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#")

    End Sub

    ''' <summary>
    ''' Loads the clicked record into the four edit fields. A click on a filler row (empty column 1)
    ''' instead resets the toolbar through its first button.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo Erro

        With GridHeader
            .Col = 1

            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbFirst)
                Exit Sub
            End If

            sLimpaCampos()

        End With

        With oEsoS1298

            .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
            .Competencia = Strings.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
            .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)

            .TotalSet = False
            ' TotalSet False reads just the record matching the key. If none is found, the fields
            ' stay cleared.
            .MontaSet()

            If .Retorno <> 0 Then
                GoTo Final
            End If

            '| carrega campos da grade

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(2).Text = .indRetificacao
            txCampo(3).Text = .nrRecibo

            CRTBAR1.CR_SetBarra("2122200")

        End With

Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Final
        Resume

    End Sub

    ''' <summary>
    ''' Opens f77ESOPainelComunicacaoResumo for the id in column 11, then unlocks the edit fields
    ''' and shows the edit toolbar. Col is set back to 1 before the panel is shown.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1

            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbFirst)
                Exit Sub
            End If
            .Col = 11
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 1
            f77ESOPainelComunicacaoResumo.Show()
        End With

        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211360")
    End Sub

    ''' <summary>
    ''' Choosing a generation clears the edit fields and disables export. CmdBusca_Click then
    ''' enables export again if the generation has records.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        idEvExcl = False
        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2222200")
        End If
    End Sub

    ''' <summary>
    ''' Option 3 switches the competence to month 13 of the same year, option 2 back to the current
    ''' month. An assignment that changes the text also fires txeCompet_Change before the explicit
    ''' list reload.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)

        If Index = 3 Then

            If txeCompet.Text <> "" Then
                ' Only the month part is replaced and the year is kept, so 'yyyymm' becomes
                ' 'yyyy13'.
                txeCompet.Text = Strings.Left(txeCompet.ClipText, 4) & 13
            End If
            sCarregaLista()
            Exit Sub
        End If

        If Index = 2 Then
            If txeCompet.Text <> "" Then
                txeCompet.Text = Strings.Left(txeCompet.ClipText, 4) & VB6Methods.Format6(Month(Today), "0#")
            End If
            sCarregaLista()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the option buttons in step with the competence: text ending in '13' selects option 3,
    ''' anything else option 2. The list is reloaded on every change.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        If Strings.Right(txeCompet.Text, 2) = "13" Then
            opTpApur(3).Value = True
        Else
            opTpApur(2).Value = True
        End If

        sCarregaLista()
    End Sub

    ''' <summary>
    ''' Rebuilds lstLista with one entry per distinct generation date, time and branch for the
    ''' company and typed competence, newest first. Export is disabled and the grid cleared before
    ''' any check. An incomplete or invalid competence therefore leaves an empty grid while the list
    ''' keeps its old entries.
    ''' </summary>
    Private Sub sCarregaLista()

        On Error GoTo Erro

        Dim sSQL As String = ""
        Dim idx As Short
        Dim rs As ADODB.Recordset
        Dim sCompet As String = ""
        Dim iMes As Short
        Dim iAno As Short
        Dim sDtInicial As Object = Nothing
        Dim sDtFinal As Object = Nothing

        cmdExportacao.Enabled = False

        sMontaGrid()

        If VB6Methods.Len6(txeCompet.ClipText) <> 6 Then
            Exit Sub
        End If

        sCompet = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)

        If (Strings.Right(txeCompet.ClipText, 2) <> "13") And (oLib.CR_fValidaCompetencia(sCompet) <> 0) Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' For ordinary months the first and last day of the month are computed. Month 13 leaves
        ' both dates unset.
        If CShort(Strings.Right(txeCompet.ClipText, 2)) <> 13 Then
            iAno = Strings.Left(txeCompet.ClipText, 4)
            iMes = Strings.Right(txeCompet.ClipText, 2)
            sDtInicial = VB6Methods.Format6("01" & "/" & VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
            sDtFinal = VB6Methods.Format6(oLib.CR_fUltimoDiaMes(iMes, iAno) & "/" & VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
        End If

        lstLista.Clear()

        '| monta SELECT de acordo com os filtros especificados

        sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        sSQL = sSQL & " FROM ESO_S1298_REABERTURA_EVENTO"
        sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

        If CShort(Strings.Right(txeCompet.ClipText, 2)) <> 13 Then
            ' The year and month of the last day equal the typed competence, so the filter is
            ' yyyymm; month 13 uses the year followed by 13.
            sSQL = sSQL & " AND Competencia = " & Year(sDtFinal) & VB6Methods.Format6(Month(sDtFinal), "0#")
        Else
            sSQL = sSQL & " AND Competencia = " & Strings.Left(txeCompet.ClipText, 4) & 13
        End If

        ' Only generations whose tpAmb equals gTipoAmbAtualeSocial are listed. Generation stores
        ' parameter 630 in tpAmb.
        sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial

        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        rs = HSIS.BDConexao.Execute(sSQL, , 0)

        If Not rs.EOF Then

            idx = 0

            Do While Not rs.EOF

                ' The entry format 'dd/mm/yyyy - hh:mm:ss - 000N' is parsed by position in
                ' CmdBusca_Click, pGeraXML1298, cmdAtualizacao's caller chain and sCarregaTelaId,
                ' so any change here must be mirrored there.
                lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " _
                & rs.Fields("HoraGeracao").Value & " - " _
                & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#"))
                ' Rows arrive newest first. The first generation dated before the month's first
                ' day is still added, and reading then stops, so at most one such older entry
                ' appears.
                If VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, sDtInicial) > 0 Then
                    Exit Do
                End If
                rs.MoveNext()

                idx = idx + 1

            Loop

        End If

Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAdmissao", 0)

        Resume Final

    End Sub

    ''' <summary>
    ''' Selects the first seven characters so typing replaces the whole competence.
    ''' </summary>
    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub

    ''' <summary>
    ''' True locks and False unlocks the four edit fields, matching the read-only and edit states of
    ''' the toolbar.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        ' *************************************************
        ' * Bloqueia ou nao os campos para edicao da grade
        ' *************************************************

        Dim i As Short

        For i = 0 To 3
            txCampo(i).Locked = pTipo
        Next

    End Sub

    ''' <summary>
    ''' txCampo 0–2 hold the one-character IndExportacao, Exportado and indRetificacao values;
    ''' txCampo 3 holds nrRecibo, up to 36 characters.
    ''' </summary>
    Sub sDefineTamCampo()
        ' Seta tamanho maximo para as campos, visando a coerencia do banco
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(2).MaxLength = 1
        txCampo(3).MaxLength = 36
    End Sub
    ''' <summary>
    ''' Called before a record is loaded and after cancel or delete, so stale values are never
    ''' carried into a save.
    ''' </summary>
    Private Sub sLimpaCampos()

        ' **************************************
        ' * Limpa conteudo dos campos
        ' **************************************

        Dim i As Short

        For i = 0 To 3
            txCampo(i).Text = ""
        Next
    End Sub


    ''' <summary>
    ''' Clears GridHeader and lays out its 23 columns. The row count is the grid height divided by
    ''' 230, and row 0 holds the headers. Columns 0, 10, 14, 15 and 18 have width 0 but still carry
    ''' values: column 0 the selection tick, 15 nrRecibo. These indexes are the ones CmdBusca_Click
    ''' writes and the click, save, delete and exclusion handlers read.
    ''' </summary>
    Sub sMontaGrid()

        With GridHeader

            .Clear()
            GridHeader.Rows = GridHeader.Height / 230
            GridHeader.Row = 0
            .Cols = 23

            .Col = 0
            .set_ColWidth(0, 0)
            .set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
            .Text = ""
            .set_MergeCol(0, False)

            .Col = 1
            .set_ColWidth(1, 1000)
            .set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Data"
            .set_MergeCol(1, False)

            .Col = 2
            .set_ColWidth(2, 1000)
            .set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Hora"
            .set_MergeCol(2, False)

            .Col = 3
            .set_ColWidth(3, 1000)
            .set_FixedAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Cód.Emp."
            .set_MergeCol(3, False)

            .Col = 4
            .set_ColWidth(4, 1200)
            .set_FixedAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Competência"
            .set_MergeCol(4, False)

            .Col = 5
            .set_ColWidth(5, 1000)
            .set_FixedAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Nro.Filial"
            .set_MergeCol(5, False)

            .Col = 6
            .set_ColWidth(6, 4000)
            .set_FixedAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            .Text = "Nome Filial"
            .set_MergeCol(6, False)

            .Col = 7
            .set_ColWidth(7, 800)
            .set_FixedAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Selec."
            .set_MergeCol(7, False)

            .Col = 8
            .set_ColWidth(8, 800)
            .set_FixedAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Exportado"
            .set_MergeCol(8, False)

            .Col = 9
            .set_ColWidth(9, 800)
            .set_FixedAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Evento"
            .set_MergeCol(9, False)

            .Col = 10
            .set_ColWidth(10, 0)
            .set_FixedAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            .Text = ""
            .set_MergeCol(10, False)

            .Col = 11
            .set_ColWidth(11, 3500)
            .set_FixedAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Id.Evento"
            .set_MergeCol(11, False)

            .Col = 12
            .set_ColWidth(12, 1600)
            .set_FixedAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Ind.Apuração"
            .set_MergeCol(12, False)

            .Col = 13
            .set_ColWidth(13, 1500)
            .set_FixedAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Período Apuração"
            .set_MergeCol(13, False)

            .Col = 14
            .set_ColWidth(14, 0)
            .set_FixedAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = ""
            .set_MergeCol(14, False)

            .Col = 15
            .set_ColWidth(15, 0)
            .set_FixedAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .Text = ""
            .set_MergeCol(15, False)

            .Col = 16
            .set_ColWidth(16, 1200)
            .set_FixedAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Id.Ambiente"
            .set_MergeCol(16, False)

            .Col = 17
            .set_ColWidth(17, 1200)
            .set_FixedAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Proc.Emissão"
            .set_MergeCol(17, False)

            .Col = 18
            .set_ColWidth(18, 0)
            .set_FixedAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            .Text = ""
            .set_MergeCol(18, False)

            .Col = 19
            .set_ColWidth(19, 1800)
            .set_FixedAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Versão Proc.Emissão"
            .set_MergeCol(19, False)

            .Col = 20
            .set_ColWidth(20, 1200)
            .set_FixedAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Tp.Inscr."
            .set_MergeCol(20, False)

            .Col = 21
            .set_ColWidth(21, 1600)
            .set_FixedAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            .Text = "Nr.Inscrição"
            .set_MergeCol(21, False)

            ' Column 22 holds nrReciboRetorno; cmdSelecionaTodos_Click refuses rows where it is
            ' empty.
            .Col = 22
            .set_ColWidth(22, 4000)
            .set_FixedAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
            .Text = "Nro. Recibo Retorno"
            .set_MergeCol(22, False)

        End With

    End Sub


    ''' <summary>
    ''' Clears midEvento so a later activation does not preselect the old event, and releases the
    ''' company object.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        '| fecha instanciado
        midEvento = ""
        oEmp = Nothing

    End Sub

End Class
