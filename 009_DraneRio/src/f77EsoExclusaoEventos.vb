' Windows form that creates, lists, edits, deletes and exports eSocial S-3000 exclusion records
' kept in ESO_EXCLUSAO_EVENTOS. cmdAtualizacao_Click validates the chosen event type, receipt
' number, worker and period, then writes one row per filial under a shared generation key made of
' the current date and time. The competence box drives sCarregaLista, which lists those keys, and
' picking one runs CmdBusca_Click to fill GridHeader. Grid clicks load a row into the txCampo
' fields for the toolbar's save and delete, while pGeraXML3000 turns the selected generation into
' signed XML files and marks each exported row. The list-text layout, the grid column order and
' the fields iExclGeracao, DataChave and HoraChave are shared by these handlers, so a change to
' one must be matched in the others.
Option Strict Off
Option Explicit On
Imports HGeraXML.NS_ClsGeraXML
Imports HAssinaXML
Imports VB = Microsoft.VisualBasic

Friend Class f77EsoExclusaoEventos
	Inherits VBLibrary.VB6Form
	'''=========================================================================
	''' <summary>
	''' Gerenciamento de Exclusão de Eventos
	''' </summary>
	'''=========================================================================
	Private midEvento As String = ""
	''' <summary>
	''' Data object for ESO_EXCLUSAO_EVENTOS, shared by every handler. Each handler rewrites the key
	''' properties it needs before calling MontaSet, Salva or Exclui, because values left over from
	''' an earlier call stay on the object.
	''' </summary>
	Dim oExclEventos As New o77EsoExclEventos
	''' <summary>
	''' Privilege indicator loaded in Form_Load and passed to CR_f76ChecaUsrPriv. Level 2 is checked
	''' for generating, saving and exporting, and level 3 for deleting.
	''' </summary>
	Dim lsUsrPrivInd As String = ""
	''' <summary>
	''' Sink for return values of message and error calls that are not otherwise used.
	''' </summary>
	Dim X As Short
	Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
	Dim oFilial As New o76Filial
	Dim oParFil As New o77ParametroFilialEsocial
	''' <summary>
	''' True after a generation is picked in lstLista, so EXCLUI removes the whole generation.
	''' Editing or double-clicking a grid row sets it back to False so EXCLUI removes only that
	''' event.
	''' </summary>
	Dim iExclGeracao As Boolean
	Dim sTipoEmpresa As String = ""
    Dim sNrInEmpresa As String = ""
    Dim iNroFilial As Short
	''' <summary>
	''' Lets another form open this one on a specific event. Form_Activate then loads only the
	''' generation that holds this id.
	''' </summary>
	Public WriteOnly Property CR_IdEvento() As String
		Set(ByVal value As String)
			midEvento = value
		End Set
	End Property
    ''' <summary>
    ''' Number of the responsible filial, read from company eSocial parameter 1. Its document number
    ''' and filial parameters supply the employer data for every generated row.
    ''' </summary>
    Dim iFilialResp As Short
    Dim dtIniValidade
	''' <summary>
	''' Date and time key of the last generation made by cmdAtualizacao_Click. sCarregaLista
	''' compares list rows against it to decide whether to preselect the newest entry.
	''' </summary>
	Dim DataChave As Date
	Dim HoraChave As String = ""
	Dim CPFFormat As String = ""
	Dim CPFMask As String = ""
	Dim PISFormat As String = ""
	Dim PISMask As String = ""
    Dim iIdentifAmbiente As String = ""
	Dim sNatJuridica As String = ""
	''' <summary>
	''' Activate can fire each time the form regains focus, so the single-event view is reloaded on
	''' every activation while midEvento is set.
	''' </summary>
	Private Sub Form_Activate() Handles MyBase.Activate
		If midEvento <> "" Then
			Call sCarregaTelaId()
		End If
	End Sub

	''' <summary>
	''' Builds a one-entry list for the generation that holds midEvento and selects it. It then
	''' calls CmdBusca_Click, which parses that entry and restricts the grid to the same id.
	''' </summary>
	Private Sub sCarregaTelaId()
		Dim sQuery As String = ""
		Dim rsExc As ADODB.Recordset
		sQuery = sQuery & " SELECT *"
		sQuery = sQuery & " FROM ESO_EXCLUSAO_EVENTOS"
		sQuery = sQuery & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
		rsExc = HSIS.BDConexao.Execute(sQuery)
		If Not rsExc.EOF Then
			lstLista.Clear()
			' The entry must keep the fixed layout "date - time - 0001" that CmdBusca_Click and
			' pGeraXML3000 slice by position. For "05/03/2024 - 14:22:07 - 0001", Left 10 is the
			' date, Mid(14, 8) is the time and Mid(25, 4) is the filial. Format with "000#" pads
			' filial 1 to "0001".
			lstLista.AddItem(rsExc.Fields("DataGeracao").Value & " - " & rsExc.Fields("HoraGeracao").Value & " - " & Format(rsExc.Fields("NroFilial").Value, "000#"))
			lstLista.Selected(0) = True
			Call CmdBusca_Click()
		End If
	End Sub

	''' <summary>
	''' Fills lstLista with the distinct generation keys whose DataGeracao falls inside the
	''' competence typed in txeCompet, newest first. Only rows for the current company and the
	''' current eSocial environment are listed. Nothing is loaded until the box holds all six
	''' digits.
	''' </summary>
	Private Sub sCarregaLista()
		On Error GoTo TrataErro
		Dim lsExc As ADODB.Recordset
		Dim sQuery As String = ""
		Dim iQtdGeracao As Short
		Dim sCompet As String = ""
		Dim iAno As Short
		Dim iMes As Short
		Dim iDiaUltimo As Short
		Dim sdInicio
		Dim sdFim

		' Export stays disabled until a generation is picked and CmdBusca_Click finds rows for it.
		cmdExportacao.Enabled = False
		iExclGeracao = False


        If Len(txeCompet.ClipText) = 6 Then
            sCompet = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
            ' A True result from CR_fValidaCompetencia is treated as an invalid competence and
            ' stops the load.
            If oLib.CR_fValidaCompetencia(sCompet) Then
                X = oErr.CR_Msg(535, oErr.eCritical, "Crítica")
                txeCompet.SetFocus()
            Else
                iAno = VB.Left(txeCompet.ClipText, 4)
                iMes = VB.Right(txeCompet.ClipText, 2)
                ' Turns the competence into the first and last day of the month. For example,
                ' 202402 gives 01/02/2024, and with CR_fUltimoDiaMes returning 29 the end date is
                ' 29/02/2024. Both ends are inclusive in the query.
                sdInicio = VBLibrary.VB6Methods.Format6("01/" & Format(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
                iDiaUltimo = oLib.CR_fUltimoDiaMes(iMes, iAno)
                sdFim = VBLibrary.VB6Methods.Format6(iDiaUltimo & "/" & Format(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")

                Call sMontaGrid()
                lstLista.Clear()
                sQuery = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                sQuery = sQuery & " FROM ESO_EXCLUSAO_EVENTOS"
                sQuery = sQuery & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                sQuery = sQuery & " AND DataGeracao  <= " & oLib.CR_FormatData(CStr(sdFim), HSIS.BDClasse)
                sQuery = sQuery & " AND DataGeracao  >= " & oLib.CR_FormatData(CStr(sdInicio), HSIS.BDClasse)
                ' Limits the list to the environment held in gTipoAmbAtualeSocial, so generations
                ' made for another environment are not shown.
                sQuery = sQuery & " AND tpAmb = " & gTipoAmbAtualeSocial
                sQuery = sQuery & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
                lsExc = HSIS.BDConexao.Execute(sQuery)
                If lsExc.EOF Then
                    GoTo Saida
                End If
                Dim iReg As Short
                iQtdGeracao = 0
                iReg = 0
                Do While Not lsExc.EOF
                    lstLista.AddItem(lsExc.Fields("DataGeracao").Value & " - " & lsExc.Fields("HoraGeracao").Value & " - " & Format(lsExc.Fields("NroFilial").Value, "000#"))
                    ' Marks whether the generation just created by cmdAtualizacao_Click is among
                    ' the rows returned.
                    If lsExc.Fields("DataGeracao").Value = DataChave And lsExc.Fields("HoraGeracao").Value = HoraChave Then
                        iReg = 1
                    End If
                    lsExc.MoveNext()
                    iQtdGeracao = iQtdGeracao + 1
                Loop
                ' When the just-created key is found, index 0 is selected, which is the newest row
                ' because of the DESC ordering.
                If iReg > 0 Then
                    lstLista.ListIndex = iReg - 1
                End If
            End If
        End If
' The exit path runs on success, on an empty result and after errors. It closes the recordset and
' restores the mouse pointer.
Saida:
		FechaRecordset(lsExc)
		lsExc = Nothing
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
TrataErro: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, oErr.eCritical, "CarregaLista", 0)
		Resume Saida
		Resume
	End Sub

    ''' <summary>
    ''' Sets the data-cell alignment for the 21 columns. Columns 4, 9, 12, 15 and 20 are left
    ''' aligned and the rest are centred.
    ''' </summary>
    Sub sAlinhaCamposDetalhe()
        GridHeader.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
    End Sub

    ''' <summary>
    ''' Turns the worker and apuração inputs on or off for the chosen event code. Each comparison is
    ''' a plain string comparison on the code prefix of the combo text.
    ''' </summary>
    Private Sub cbTpEvento_Click() Handles cbTpEvento.Click
        If VB.Left(cbTpEvento.Text, 6) = "S-1200" Or VB.Left(cbTpEvento.Text, 6) <= "S-1210" Or VB.Left(cbTpEvento.Text, 3) >= "S-2" Then
            txeCpfTrab.Enabled = True
            txeNisTrab.Enabled = True
        Else
            ' Clearing the mask before the text lets the masked boxes accept an empty value. It
            ' also means the worker fields go into cmdAtualizacao_Click as empty strings.
            txeCpfTrab.Mask = ""
            txeCpfTrab.Text = ""
            txeNisTrab.Mask = ""
            txeNisTrab.Text = ""
            txeCpfTrab.Enabled = False
            txeNisTrab.Enabled = False
        End If

        'S-1200 a S-1300
        If VB.Left(cbTpEvento.Text, 4) >= "S-12" And VB.Left(cbTpEvento.Text, 6) <= "S-1300" Then
            frTipoApuracao.Enabled = True
            frPerExclusao.Enabled = True
        Else
            opTpApur(0).Value = False
            opTpApur(1).Value = False
            frTipoApuracao.Enabled = False
            txePerApuracao.Text = ""
            frPerExclusao.Enabled = False
        End If

    End Sub

	''' <summary>
	''' Creates a new S-3000 generation. It validates the input, reads employer data from the
	''' responsible filial, then saves one exclusion row per filial returned by oFilial. All these
	''' rows share DataChave and HoraChave, so they form one generation in the list.
	''' </summary>
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
		On Error GoTo TrataErro
		Dim sCPF As String = ""
        Dim sPerApuracao As String = ""
		Dim sAnoMes As String = ""
        Dim iTempoMili As Double
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then Exit Sub
		' A True result from CR_f77CtrGerEventoPrevio blocks the generation and leaves through
		' Saida.
		If oModObj.CR_f77CtrGerEventoPrevio("S-3000") Then GoTo Saida
		If txNrReciboEvento.Text = "" Then
			Call MsgBox("Informe o número do recibo!", MsgBoxStyle.Critical, "Crítica")
			txNrReciboEvento.SetFocus()
			Exit Sub
        End If
        'S-1200
		If VB.Left(cbTpEvento.Text, 6) = "S-1200" Or VB.Left(cbTpEvento.Text, 6) <= "S-1210" Or VB.Left(cbTpEvento.Text, 3) >= "S-2" Then
            If txeCpfTrab.ClipText = "" Then
                Call oErr.CR_Msg(24, oErr.eCritical, "Crítica")
                txeCpfTrab.SetFocus()
                Exit Sub
            Else
                sCPF = txeCpfTrab.ClipText
                ' A CPF that is not 11 digits long, or that fails the check-digit test, can still
                ' be kept if the user answers Yes to the confirmation.
                If Len(sCPF) <> 11 Then
                    If oErr.CR_Msg(276, 292, "Confirmação") <> vbYes Then
                        txeCpfTrab.SetFocus()
                        Exit Sub
                    End If
                Else
                    If Not oLib.CR_fCalcDgCPF(sCPF) Then
                        If oErr.CR_Msg(276, 292, "Confirmação") <> vbYes Then
                            txeCpfTrab.SetFocus()
                            Exit Sub
                        End If
                    End If
                End If
            End If
			' The NIS goes through the same length and check-digit confirmation, using the PIS
			' digit routine.
			If txeNisTrab.ClipText <> "" Then
                sCPF = txeNisTrab.ClipText
				If Len(sCPF) <> 11 Then
                    If oErr.CR_Msg(278, 292, "Confirmação") <> vbYes Then
                        txeNisTrab.SetFocus()
                        Exit Sub
                    End If
                Else
                    If Not oLib.CR_fCalcDgPIS(sCPF) Then
                        If oErr.CR_Msg(278, 292, "Confirmação") <> vbYes Then
                            txeNisTrab.SetFocus()
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        'S-1200 a S-1300
		If VB.Left(cbTpEvento.Text, 4) >= "S-12" And VB.Left(cbTpEvento.Text, 6) <= "S-1300" Then
			If Not opTpApur(0).Value And Not opTpApur(1).Value Then
				Call MsgBox("Selecione o tipo de apuração!", MsgBoxStyle.Critical, "Crítica")
				Exit Sub
			End If
			If txePerApuracao.ClipText = "" Then
				Call MsgBox("Informe o período de apuração (competência para mensal ou ano para 13º Salário)!", MsgBoxStyle.Critical, "Crítica")
				txePerApuracao.SetFocus()
				Exit Sub
			End If
			' Option 0 is monthly, with the value read as yyyymm. For "2024-03" the ClipText is
			' "202403". Option 1 is a year only.
			If opTpApur(0).Value Then
                sAnoMes = VB.Left(txePerApuracao.ClipText, 4) & VB.Right(txePerApuracao.ClipText, 2)
                If oLib.CR_fValidaCompetencia(sAnoMes) Then
                    Call oErr.CR_Msg(535, oErr.eCritical, "Crítica")
                    txePerApuracao.SetFocus()
                    Exit Sub
                End If
                sPerApuracao = txePerApuracao.FormattedText
            Else
                sAnoMes = txePerApuracao.ClipText
                ' The year is compared as a string, so "1899" and "2101" are rejected and "2024"
                ' passes.
                If sAnoMes < "1900" Or sAnoMes > "2100" Then
                    Call MsgBox("O ano informado não é válido!", MsgBoxStyle.Critical, "Crítica")
                    txePerApuracao.SetFocus()
                    Exit Sub
                End If
                sPerApuracao = txePerApuracao.FormattedText
            End If
        End If

		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Waits until Timer has moved more than one second past the start, or has dropped back at
        ' midnight. The generation key is taken to the second, so two consecutive generations get
        ' different keys.
        iTempoMili = Timer
        Do
        Loop Until Timer > iTempoMili + 1 Or Timer < iTempoMili
        DataChave = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy")
        HoraChave = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
        ' CR_Retorno being True means the company lookup failed and nothing is generated.
        ' Otherwise the company type selects between the CNPJ and the CPF below.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno Then
                GoTo Saida
            Else
                sTipoEmpresa = .CR_TipoEmpresa
            End If
        End With
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        ' Without parameter 1 there is no filial to take the employer number and filial parameters
        ' from.
        If iFilialResp = 0 Then
            Call MsgBox("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Saida
        End If
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            ' If the responsible filial is not found, sNrInEmpresa keeps its previous value. The
            ' filial loop below also does not run, because Retorno is not 0.
            If .Retorno = 0 Then
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = .CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
            End If
        End With
        ' oParFil is reused for three reads. Company, filial and sequence are set again before
        ' each MontaSet so each read targets its own parameter. Parameter 630 is required and
        ' stops the generation when missing.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 1
            .MontaSet()
            If .Retorno = 0 Then
                dtIniValidade = .FilConteudoParam
            End If
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                Call MsgBox("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
                GoTo Saida
            End If
        End With
        With oFilial
            ' Walks the oFilial result set opened above, saving one row per filial. LeProximo
            ' advances the set until Retorno becomes nonzero.
            Do While .Retorno = 0
                With oExclEventos
                    .DataGeracao = DataChave
                    .HoraGeracao = HoraChave
                    .CodEmpresa = oFilial.CodEmpresa
                    .NroFilial = oFilial.NroFilial
                    .IndExportacao = "S"
                    .Exportado = ""
                    .Evento = VB.Left(cbTpEvento.Text, 6)
                    .versao = ""
					' The value of parameter 630 must convert to a number. Otherwise the
					' conversion error goes to TrataErro and the rows not yet saved are skipped.
					.tpAmb = CShort(iIdentifAmbiente)
                    .procEmi = 1
                    .verProc = "Mitadex_" & HSIS.VERSAO
                    .tpInscricao = Val(sTipoEmpresa)
                    ' For inscription type 1, the natureza jurídica codes listed keep the full
                    ' number. Every other code keeps only the first 8 digits, so "12345678000199"
                    ' becomes "12345678".
                    If (.tpInscricao = 1) Then
                        Select Case sNatJuridica
                            Case 1015, 1040, 1074, 1163
                                .nrInscricao = sNrInEmpresa
                            Case Else
                                .nrInscricao = VB.Left(sNrInEmpresa, 8)
                        End Select
                    Else
                        .nrInscricao = sNrInEmpresa
                    End If
                    .nrReciboEvento = txNrReciboEvento.Text
                    .cpfTrab = txeCpfTrab.ClipText
                    .nisTrab = txeNisTrab.ClipText
                    ' Apuração indicator 1 is monthly, 2 is the 13th-salary year, and 0 with an
                    ' empty period is used for events that take no period.
                    If opTpApur(0).Value Then
                        .indApuracao = 1
                        .perApuracao = sPerApuracao
                    ElseIf opTpApur(1).Value Then
                        .indApuracao = 2
                        .perApuracao = sPerApuracao
                    Else
                        .indApuracao = 0
                        .perApuracao = ""
                    End If
                    .BuscaChave()
                    ' The event id is built from the employer inscription data for S-3000.
                    ' pGeraXML3000 uses it later as the XML Id, the file name suffix and the key
                    ' of the exported-flag update.
                    .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                    .nrReciboRetorno = ""
                    .Salva(1)
                End With
                oFilial.LeProximo()
                DoEvents()
            Loop
            ' Assigns the competence text back to itself so that txeCompet_Change, if the control
            ' raises it, reloads the list and preselects the new key.
            txeCompet.Text = txeCompet.Text
        End With
Saida: 
		Call oProgresso.CR_Termina()
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, oErr.eCritical, "Exclusão de Eventos (S-3000)", 2)
		Resume Saida
	End Sub

	''' <summary>
	''' Loads GridHeader with every record of the generation selected in lstLista. The date, time
	''' and filial are sliced from the fixed-layout list text. When midEvento is set, the load is
	''' narrowed to that one event id.
	''' </summary>
	Private Sub CmdBusca_Click() Handles CmdBusca.Click
		Dim sTipoApuracao As String = ""
		Dim iQtdGeracao As Short
		On Error GoTo TrataErro
		Call sMontaGrid()
		iQtdGeracao = 0
		With oExclEventos
			.DataGeracao = VB.Left(lstLista.Text, 10)
			.HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
			.CodEmpresa = HSIS.CodEmpresa
			.NroFilial = VB.Mid(lstLista.Text, 25, 4)
			If midEvento <> "" Then
				.idEvento = midEvento
			End If
			' TotalSet True asks MontaSet for the full set, which the loop then walks with
			' LeProximo until Retorno is nonzero.
			.TotalSet = True
			.MontaSet()
			If .Retorno = 0 Then
				Call sAlinhaCamposDetalhe()
				GridHeader.Rows = 1
                Do While .Retorno = 0
                    iQtdGeracao += 1
                    If .indApuracao = 1 Then
                        sTipoApuracao = "1-Mensal"
                    ElseIf .indApuracao = 2 Then
                        sTipoApuracao = "2-Anual(13ºSalário)"
                    Else
                        sTipoApuracao = ""
                    End If
                    ' The 21 tab-separated values must stay in the column order labelled in
                    ' sMontaGrid. Other handlers read the key from columns 0-3, the id from column
                    ' 9 and the receipt from column 15.
                    GridHeader.AddItem(.DataGeracao & Chr(9) & .HoraGeracao & Chr(9) & .CodEmpresa & Chr(9) & .NroFilial & Chr(9) & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9) & _
                    .IndExportacao & Chr(9) & .Exportado & Chr(9) & .Evento & Chr(9) & .versao & Chr(9) & .idEvento & Chr(9) & _
                    .tpAmb & Chr(9) & .procEmi & Chr(9) & .verProc & Chr(9) & .tpInscricao & Chr(9) & .nrInscricao & Chr(9) & _
                    .nrReciboEvento & Chr(9) & .cpfTrab & Chr(9) & .nisTrab & Chr(9) & sTipoApuracao & Chr(9) & _
                    .perApuracao & Chr(9) & .nrReciboRetorno)
                    .LeProximo()
                Loop
                ' With fewer than 14 records, Rows is reset from the grid height so blank rows
                ' fill the visible area. With a 3450-twip grid that gives 15 rows.
                If iQtdGeracao < 14 Then
                    GridHeader.Rows = (GridHeader.Height / 230)
                End If
                ' Export is enabled only when at least one record was loaded.
                If iQtdGeracao > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If
            End If
        End With
Saida: 
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
TrataErro: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, oErr.eCritical, "CmdBusca_Click", 0)
		Resume Saida
	End Sub

	Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then
			Exit Sub
		End If
		pGeraXML3000()
	End Sub

	''' <summary>
	''' Writes one signed S-3000 XML file per record of the selected generation and marks each
	''' successfully written record as exported. At the end it reports either success or the list of
	''' failed ids.
	''' </summary>
	Private Sub pGeraXML3000()
		Dim rsLcp As ADODB.Recordset
		Dim sQuery As String = ""
		Dim clsGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
		Dim clsAssinaXML As New HAssinaXML.ClsAssinaXML
		Dim iErro As Short
		Dim sMsg As String = ""
		Dim oRegistro As Object = Nothing
		Dim iAssinaoErro As Short
		Dim fPercentProgresso As Double
		Dim bExportado As Boolean
		Dim iCont As Short
		Dim sEsocAmbiente As String = ""
		Dim iReg As Integer
		On Error GoTo TrataErro
		
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then
			Exit Sub
		End If
		
		' Environment parameter 630 of the responsible filial falls back to "0" when it is
		' missing. Only the value "1" hides records that were already exported.
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		
		With oParFil
			.FilCodEmpresa = HSIS.CodEmpresa
			.FilNroFilial = iFilialResp
			.FilNroSequencial = 630
			.MontaSet()
			If .Retorno = 0 Then
                sEsocAmbiente = .FilConteudoParam
			Else
                sEsocAmbiente = "0"
			End If
		End With
		
		iReg = ESO_ContaReg(VB.Left(lstLista.Text, 10), VB.Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_EXCLUSAO_EVENTOS", sEsocAmbiente)
		If iReg <> 0 Then
			' Progress step per record. With 4 records each one adds 25, so the bar reaches 100
			' after the last record. With zero records the step stays 0.
			fPercentProgresso = 100 / iReg
		End If
		
        sQuery = ""
        sQuery = sQuery & " SELECT * FROM ESO_EXCLUSAO_EVENTOS "
        ' The @ and $[...] markers are placeholders that oSQL.CR_Traduz rewrites for the current
        ' database before the query runs.
        sQuery = sQuery & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        sQuery = sQuery & " AND HoraGeracao = $[" & VB.Mid(lstLista.Text, 14, 8) & "]"
        sQuery = sQuery & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        If sEsocAmbiente = "1" Then
            sQuery = sQuery & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
		If Not oSQL.CR_Traduz(sQuery, False) Then
			iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, oErr.eCritical, "Método: MontaSet", 0)
			Exit Sub
		Else
			rsLcp = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
		End If
		
		If Not rsLcp.EOF Then
			bExportado = True
			iCont = 0
			Do While Not rsLcp.EOF
				' The update that sets Exportado to S for this record is prepared first, but it
				' runs only after the XML file is generated and signed without error.
				sQuery = ""
				sQuery = sQuery & " UPDATE ESO_EXCLUSAO_EVENTOS SET "
                sQuery = sQuery & " Exportado = $[S] "
                sQuery = sQuery & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                sQuery = sQuery & " AND HoraGeracao = $[" & VB.Mid(lstLista.Text, 14, 8) & "]"
                sQuery = sQuery & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                sQuery = sQuery & " AND idEvento = $[" & rsLcp.Fields("idEvento").Value & "]"
				If Not oSQL.CR_Traduz(sQuery, False) Then
                    iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, oErr.eCritical, "Método: MontaSet", 0)
                    GoTo Saida
                End If
                sQuery = oSQL.CR_SQLGerado
                oRegistro = New HGeraXML.NS_evtExclusao.eSocial
				iCont = iCont + 1
				' Each null column maps to an empty string or 0 so that the XML object never
				' receives a DBNull.
				oRegistro.EvtExclusao.Id = If(IsDBNull(rsLcp.Fields("idEvento").Value), "", rsLcp.Fields("idEvento").Value)
				oRegistro.EvtExclusao.ideEvento.tpAmb = If(IsDBNull(rsLcp.Fields("tpAmb").Value), "", rsLcp.Fields("tpAmb").Value)
				oRegistro.EvtExclusao.ideEvento.procEmi = If(IsDBNull(rsLcp.Fields("procEmi").Value), 0, rsLcp.Fields("procEmi").Value)
				oRegistro.EvtExclusao.ideEvento.verProc = If(IsDBNull(rsLcp.Fields("verProc").Value), "", rsLcp.Fields("verProc").Value)
				
				oRegistro.EvtExclusao.ideEmpregador.tpInsc = If(IsDBNull(rsLcp.Fields("tpInscricao").Value), 0, rsLcp.Fields("tpInscricao").Value)
				oRegistro.EvtExclusao.ideEmpregador.nrInsc = If(IsDBNull(rsLcp.Fields("nrInscricao").Value), "", rsLcp.Fields("nrInscricao").Value)
				
				oRegistro.EvtExclusao.infoExclusao.tpEvento = If(IsDBNull(rsLcp.Fields("Evento").Value), "", rsLcp.Fields("Evento").Value)
				oRegistro.EvtExclusao.infoExclusao.nrRecEvt = If(IsDBNull(rsLcp.Fields("nrReciboEvento").Value), "", rsLcp.Fields("nrReciboEvento").Value)
				oRegistro.EvtExclusao.infoExclusao.ideTrabalhador.cpfTrab = If(IsDBNull(rsLcp.Fields("cpfTrab").Value), "", rsLcp.Fields("cpfTrab").Value)
                ' NIS is sent only for events other than S-1210 and S-1290, and only when
                ' f77VerificaCategoriaPeloCPF returns False for the worker's CPF. An empty or null
                ' NIS becomes Empty.
                If Not IsDBNull(rsLcp.Fields("Evento").Value) And rsLcp.Fields("Evento").Value <> "S-1210" Then
                    If Not IsDBNull(rsLcp.Fields("Evento").Value) And rsLcp.Fields("Evento").Value <> "S-1290" Then
                        If Not f77VerificaCategoriaPeloCPF(rsLcp.Fields("cpfTrab").Value) Then
                            oRegistro.evtExclusao.infoExclusao.ideTrabalhador.nisTrab = If(IsDBNull(rsLcp.Fields("nisTrab").Value), VBLibrary.VB6VariantMethods.Empty6, If(rsLcp.Fields("nisTrab").Value = "", VBLibrary.VB6VariantMethods.Empty6, rsLcp.Fields("nisTrab").Value))
                        Else
                            oRegistro.EvtExclusao.infoExclusao.ideTrabalhador.nisTrab = VBLibrary.VB6VariantMethods.Empty6
                        End If
                    Else
                        oRegistro.EvtExclusao.infoExclusao.ideTrabalhador.nisTrab = VBLibrary.VB6VariantMethods.Empty6
                    End If
                Else
                    oRegistro.EvtExclusao.infoExclusao.ideTrabalhador.nisTrab = VBLibrary.VB6VariantMethods.Empty6
                End If
                ' Without a CPF, the whole worker block is dropped from the event.
                If IsDBNull(rsLcp.Fields("cpfTrab").Value) Or rsLcp.Fields("cpfTrab").Value = "" Then
					oRegistro.EvtExclusao.infoExclusao.ideTrabalhador = Nothing
				End If
                ' A null or zero apuração indicator drops the payroll block. This matches the
                ' indicator 0 saved for events outside S-12xx to S-1300.
                If Not IsDBNull(rsLcp.Fields("indApuracao").Value) And rsLcp.Fields("indApuracao").Value <> 0 Then
                    oRegistro.EvtExclusao.infoExclusao.ideFolhaPagto.indApuracao = If(IsDBNull(rsLcp.Fields("indApuracao").Value), 0, rsLcp.Fields("indApuracao").Value)
                    oRegistro.EvtExclusao.infoExclusao.ideFolhaPagto.perApur = If(IsDBNull(rsLcp.Fields("perApuracao").Value), "", rsLcp.Fields("perApuracao").Value)
                Else
                    oRegistro.evtExclusao.infoExclusao.ideFolhaPagto = Nothing
                End If
				' The output folder comes from company parameter 4 and is created when it does not
				' exist. An empty path stops the export with the already-written files left in
				' place.
				If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
					Call MsgBox("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
					GoTo Saida
				End If
				If Dir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                    MkDir((CR77LibWS_eSocial.gCaminhoGeraXMLeSocial))
                End If
				clsGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
                iErro = clsGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.txeSocial_eSocial_xsd, oRegistro)
                If iErro = 0 Then
                    ' Signs the file that GerarArquivo wrote as S3000_<idEvento>.xml in the output
                    ' folder, using the configured certificate serial and path.
                    iAssinaoErro = clsAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S3000_" & If(IsDBNull(rsLcp.Fields("idEvento").Value), "", rsLcp.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If
                ' A generation error takes priority over a signing error. Either one sets
                ' bExportado to False and appends the id and code to sMsg, and that record is not
                ' flagged as exported.
                If iErro Then
                    bExportado = False
					sMsg = sMsg & (" " & rsLcp.Fields("idEvento").Value & " - HGERA " & iErro)
				ElseIf iAssinaoErro Then
					bExportado = False
					sMsg = sMsg & (" " & rsLcp.Fields("idEvento").Value & " - HASSINA " & iAssinaoErro)
				Else
					HSIS.BDConexao.Execute(sQuery)
				End If
				rsLcp.MoveNext()
				oProgresso.CR_iTituloProcesso = "Processando... "
				oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
				Call oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iCont * fPercentProgresso)
			Loop
		End If
		Call oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
		Call oProgresso.CR_Termina()
		DoEvents()
		
		' Success is reported, and CR_f77CtrGerEventoSet called, only when every record succeeded.
		' One failure, or an empty selection, shows the no-files message with the collected
		' errors.
		If bExportado Then
			Call MsgBox("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
			Call oModObj.CR_f77CtrGerEventoSet("S-3000")
		Else
			Call MsgBox("ATENÇÃO - Não houve geração de arquivos XML!" & sMsg, MsgBoxStyle.Exclamation)
		End If
		
Saida:
		FechaRecordset(rsLcp)
		rsLcp = Nothing
		
        Exit Sub
TrataErro: 
		' Erl appends the numbered source line where the error happened. The progress window is
		' closed before leaving.
		iErro = oErr.CR_ExibeErros(Err.Number, Err.Description, oErr.eCritical, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
		Call oProgresso.CR_Termina()
		Resume Saida
	End Sub

	''' <summary>
	''' Returns True when the newest person record joined to the given CPF (highest pfuCodPessoa)
	''' has eSocial category 901, 903 or 904. An unknown CPF, a null category or any error returns
	''' False.
	''' </summary>
	Private Function f77VerificaCategoriaPeloCPF(ByVal pCPFNumeroDigito As String) As Boolean
		On Error GoTo TrataErro
		Dim sQuery As String = ""
		Dim rs As ADODB.Recordset
		sQuery = "SELECT pfuESCodCateg "
		f77VerificaCategoriaPeloCPF = False
        sQuery = sQuery & "FROM PESSOA_FISICA, PESSOA_FUNC, MATRICULA_EXTERNA WHERE pfiCPFNumeroDigito = '" & Replace(pCPFNumeroDigito, "'", "''") & "' "
		sQuery = sQuery & "AND mteCodPessoa = pfiCodPessoa "
		sQuery = sQuery & "AND mteCodPessoa = pfuCodPessoa "
		sQuery = sQuery & "ORDER BY pfuCodPessoa DESC"
		rs = HSIS.BDConexao.Execute(sQuery)
		If Not rs.EOF Then
			If (Not IsDBNull(rs.Fields("PFUESCodCateg").Value) And (rs.Fields("PFUESCodCateg").Value = "901" Or rs.Fields("PFUESCodCateg").Value = "903" Or rs.Fields("PFUESCodCateg").Value = "904")) Then
				f77VerificaCategoriaPeloCPF = True
			End If
		End If
Saida: 
		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function
TrataErro: 
		oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CR_f77BuscaCodPessoaPeloCPF")
		f77VerificaCategoriaPeloCPF = False
		Resume Saida
	End Function
	''' <summary>
	''' Toolbar dispatcher for the detail tab. SALVA and EXCLUI take the record key from the grid
	''' row currently selected.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo TrataErro
		Select Case Button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
			' Editing targets a single event, so a later EXCLUI removes only the selected row.
			Case "EDITA"
				Call sBloqueiaCampos(False)
				Me.CRTBAR1.CR_SetBarra("2211100")
				Me.SSTab1.Tab = 1
				iExclGeracao = False
			Case "CANCELA"
				Call sLimpaCampos()
				Call sBloqueiaCampos(True)
				Me.SSTab1.Tab = 0
				Me.CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then
                    Exit Sub
                End If
                With oExclEventos
                    ' The key comes from grid columns 0-3 and the values from txCampo 0-7 in the
                    ' order GridHeader_Click fills them. A blank indicator is saved as 0.
                    .DataGeracao = GridHeader.get_TextMatrix((GridHeader.RowSel), 0)
                    .HoraGeracao = GridHeader.get_TextMatrix((GridHeader.RowSel), 1)
                    .CodEmpresa = GridHeader.get_TextMatrix((GridHeader.RowSel), 2)
                    .NroFilial = GridHeader.get_TextMatrix((GridHeader.RowSel), 3)
                    .IndExportacao = txCampo.Item(0).Text
                    .Exportado = txCampo.Item(1).Text
                    .Evento = txCampo.Item(2).Text
                    .idEvento = txCampo.Item(3).Text
                    .nrReciboEvento = txCampo.Item(4).Text
                    .cpfTrab = txCampo.Item(5).Text
                    .nisTrab = txCampo.Item(6).Text
                    .indApuracao = CShort(If(Trim(txCampo.Item(7).Text) = "", "0", txCampo.Item(7).Text))
                    .perApuracao = txeCampo.Item(0).FormattedText
                    .BuscaChave()
                    .Salva(2)
                    ' On success the change is audited, the grid is reloaded and Cancel is pressed
                    ' programmatically to clear and lock the fields again.
                    If .Retorno = 0 Then
                        Call oAudit.CR_Registra("S-3000 Exclusão de Eventos/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Eevento: " & .Evento)
                        Call CmdBusca_Click()
                        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbCancel)
                    End If
                End With
            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, 3, 0) Then
                    Exit Sub
                End If
                ' A generation picked from the list gets a yes/no question defaulting to No. A
                ' single row gets message 12. Any answer other than Yes leaves the Select, and the
                ' pointer is still reset at Saida.
                If iExclGeracao Then
                    If MsgBox(" Você confirma a exclusão de toda geração Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & VB.Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        Exit Select
                    End If
                ElseIf oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                    Exit Select
                End If
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                With oExclEventos
                    .DataGeracao = GridHeader.get_TextMatrix((GridHeader.RowSel), 0)
                    .HoraGeracao = GridHeader.get_TextMatrix((GridHeader.RowSel), 1)
                    .CodEmpresa = GridHeader.get_TextMatrix((GridHeader.RowSel), 2)
                    .NroFilial = GridHeader.get_TextMatrix((GridHeader.RowSel), 3)
                    ' For a whole generation the id is cleared so that only date, time, company
                    ' and filial are sent to Exclui. Otherwise the id comes from grid column 9.
                    If iExclGeracao Then
                        .idEvento = ""
                    Else
                        .idEvento = GridHeader.get_TextMatrix((GridHeader.RowSel), 9)
                    End If
                    .Exclui()
                    If .Retorno = 0 Then
                        Call oAudit.CR_Registra("S-3000 Exclusão de Eventos/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Evento: " & .Evento)
                        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbCancel)
                        Call sLimpaCampos()
                        Call sMontaGrid()
                    End If
                End With
                ' The list is reloaded even when Exclui fails, so a generation with no rows left
                ' disappears from it.
                Call sCarregaLista()
        End Select
Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, oErr.eCritical, "Operação", 0)
		Resume Saida
	End Sub

	''' <summary>
	''' Gives the shared connection to every data object, lays out the 21 grid columns, fills the
	''' event combo and the CPF/PIS masks, and sets the competence to the current month.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		Me.Icon = CR77LibView.FMDI.Icon
		With Me
			.Top = 0
			.Left = 0
		End With
		lsUsrPrivInd = L_LIB.P_Priv.ExclEvento
		Call Me.CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
		Call CRTBAR1.CR_SetBarra("2222200")
		With oExclEventos
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With
		With oEmp
			.CR_BDClasse = HSIS.BDClasse
			.CR_BDConexao = HSIS.BDConexao
			.CR_TempPath = HSIS.DiretorioTemp
		End With
		
		With oFilial
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With
		With oParFil
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With
		
		GridHeader.Rows = (GridHeader.Height / 230)
		GridHeader.Cols = 21
		GridHeader.ColWidth(0) = 1000 'Data
		GridHeader.ColWidth(1) = 1000 'Hora
		GridHeader.ColWidth(2) = 1000 'Cod.Empresa
		GridHeader.ColWidth(3) = 1000 'Nro.Filial
		GridHeader.ColWidth(4) = 2500 'Nome Filial
		GridHeader.ColWidth(5) = 1300 'Selecionado
		GridHeader.ColWidth(6) = 1300 'Exportado
		GridHeader.ColWidth(7) = 1300 'Evento
		' Column 8 has width 0 and an empty header, so the version value CmdBusca_Click writes
		' there stays hidden.
		GridHeader.ColWidth(8) = 0
		GridHeader.ColWidth(9) = 3500 'Id.Evento
		GridHeader.ColWidth(10) = 1500 'Id.Ambiente
		GridHeader.ColWidth(11) = 1800 'Proc.Emissão
		GridHeader.ColWidth(12) = 1800 'Versão Proc.Emissão
		GridHeader.ColWidth(13) = 1200 'Tp.Inscr.
		GridHeader.ColWidth(14) = 1600 'Nr.Inscrição
		GridHeader.ColWidth(15) = 4000 'Nr Recibo Evento
		GridHeader.ColWidth(16) = 1600 'CPF Trabalhador
		GridHeader.ColWidth(17) = 1600 'NIS Trabalhador
		GridHeader.ColWidth(18) = 1800 'Ind.Apuração
		GridHeader.ColWidth(19) = 1800 'Per.Apuração
		GridHeader.ColWidth(20) = 4000 'Nro. Recibo
		Dim i As Short
		For i = 0 To 20
			GridHeader.FixedAlignment(i) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		Next i
		
		cbTpEvento.Clear()
        cbTpEvento.AddItem("S-1200 Remuneração do Trabalhador")
        cbTpEvento.AddItem("S-1202 Remuneração de servidor vinculado a Regime Próprio de Previd. Social")
        cbTpEvento.AddItem("S-1207 Benefícios previdenciários - RPPS")
        cbTpEvento.AddItem("S-1210 Pagamentos de Rendimentos do Trabalho")
        cbTpEvento.AddItem("S-1250 Aquisição de Produção Rural")
        cbTpEvento.AddItem("S-1260 Comercialização da Produção Rural Pessoa Física")
        cbTpEvento.AddItem("S-1270 Contratação de Trabalhadores Avulsos Não Portuários")
        cbTpEvento.AddItem("S-1280 Informações Complementares aos Eventos Periódicos")
		cbTpEvento.AddItem("S-1298 Reabertura dos Eventos Periódicos")
		cbTpEvento.AddItem("S-1299 Fechamento dos Eventos Periódicos")
		cbTpEvento.AddItem("S-1300 Contribuição Sindical Patronal")
		cbTpEvento.AddItem("S-2190 Admissão de Trabalhador - Registro Preliminar")
		cbTpEvento.AddItem("S-2200 Admissão de Trabalhador")
		cbTpEvento.AddItem("S-2205 Alteração de Dados Cadastrais do Trabalhador")
		cbTpEvento.AddItem("S-2206 Alteração de Contrato de Trabalho")
		cbTpEvento.AddItem("S-2210 Comunicação de Acidente de Trabalho")
		cbTpEvento.AddItem("S-2220 Monitoramento da saúde do trabalhador")
		cbTpEvento.AddItem("S-2230 Afastamento Temporário")
		cbTpEvento.AddItem("S-2240 Condições Ambientais do Trabalho - Fatores de Risco")
        cbTpEvento.AddItem("S-2241 Insalubridade/Periculosidade/Aposentadoria Especial")
        cbTpEvento.AddItem("S-2250 Aviso Prévio")
		cbTpEvento.AddItem("S-2298 Reintegração")
		cbTpEvento.AddItem("S-2299 Desligamento")
        cbTpEvento.AddItem("S-2300 Trabalhador Sem Vínculo - Início")
        cbTpEvento.AddItem("S-2306 Trabalhador Sem Vínculo - Alteração Contratual")
        cbTpEvento.AddItem("S-2399 Trabalhador Sem Vínculo - Término")
        cbTpEvento.AddItem("S-2400 Cadastro de Benefícios Previdenciários - RPPS")
        cbTpEvento.ListIndex = 0

		Dim iRetorno As Short
		iRetorno = oModObj.CR_fGetMascEdicao(6, "global", CPFMask, CPFFormat)
		If iRetorno > 0 Then
			X = oErr.CR_Msg(32, oErr.eInformation, "Crítica")
		End If
		' The CPF and NIS boxes start with a display Format. Their GotFocus handlers swap it for
		' an edit Mask.
		txeCpfTrab.Format = CPFFormat
		
		iRetorno = oModObj.CR_fGetMascEdicao(14, "global", PISMask, PISFormat)
		If iRetorno > 0 Then
			X = oErr.CR_Msg(32, oErr.eInformation, "Crítica")
		End If
		txeNisTrab.Format = PISFormat
		
		Call sMontaGrid()
		Call sBloqueiaCampos(True)
		Call sDefineTamCampo()
		' Sets the competence to the current year and month, so March 2024 gives "202403". The
		' change reaches sCarregaLista through txeCompet_Change.
		txeCompet.Text = Year(Today) & Format(Month(Today), "0#")
		
	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		On Error Resume Next
		midEvento = ""
	End Sub

	''' <summary>
	''' Loads the clicked row into the detail fields. The lookup uses the key in columns 0-3 plus
	''' the receipt number from column 15. A blank first column means an empty filler row and
	''' cancels instead.
	''' </summary>
	Private Sub GridHeader_Click() Handles GridHeader.Click
		On Error GoTo TrataErro
		With GridHeader
			.Col = 0
			If Trim(.Text) = "" Then
				Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbCancel)
				Exit Sub
			End If
		End With
		
		
		With oExclEventos
			.DataGeracao = GridHeader.get_TextMatrix((GridHeader.RowSel), 0)
			.HoraGeracao = GridHeader.get_TextMatrix((GridHeader.RowSel), 1)
			.CodEmpresa = GridHeader.get_TextMatrix((GridHeader.RowSel), 2)
			.NroFilial = GridHeader.get_TextMatrix((GridHeader.RowSel), 3)
			.nrReciboEvento = GridHeader.get_TextMatrix((GridHeader.RowSel), 15)
			.TotalSet = False
			.MontaSet()
			If .Retorno <> 0 Then
				Exit Sub
			End If
			txCampo.Item(0).Text = .IndExportacao
			txCampo.Item(1).Text = .Exportado
			txCampo.Item(2).Text = .Evento
			txCampo.Item(3).Text = .idEvento
			txCampo.Item(4).Text = .nrReciboEvento
			txCampo.Item(5).Text = .cpfTrab
			txCampo.Item(6).Text = .nisTrab
            ' Only indicators 1 and 2 are shown. Anything else leaves the field blank, and SALVA
            ' turns blank into 0.
            If .indApuracao = 1 Then
                txCampo.Item(7).Text = "1"
            ElseIf .indApuracao = 2 Then
                txCampo.Item(7).Text = "2"
            Else
                txCampo.Item(7).Text = ""
            End If
            txeCampo.Item(0).Text = .perApuracao
            Call CRTBAR1.CR_SetBarra("2122200")
        End With
Saida: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
TrataErro: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, oErr.eCritical, "GridHeader_Click", 0)
		Resume Saida
		Resume
	End Sub

	''' <summary>
	''' Opens the communication panel for the event id in column 9. It then unlocks the fields for
	''' single-event editing. Col is put back to 0 so later reads of Text start from the date
	''' column.
	''' </summary>
	Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
		With GridHeader
			.Col = 0
			If Trim(.Text) = "" Then
				Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbCancel)
				Exit Sub
			End If
			.Col = 9
			f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim((.Text))
			.Col = 0
			f77ESOPainelComunicacaoResumo.Show(0, Nothing)
		End With
		Call sBloqueiaCampos(False)
		CRTBAR1.CR_SetBarra("2211100")
		iExclGeracao = False
	End Sub

    ''' <summary>
    ''' Picking a generation clears the detail fields, reloads the grid and switches EXCLUI to
    ''' whole-generation mode. Export stays off unless CmdBusca_Click finds rows.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        Call sLimpaCampos()
        cmdExportacao.Enabled = False
        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

    End Sub

    ''' <summary>
    ''' True locks the eight text fields and disables the period box. False opens them all for
    ''' editing.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        Dim i As Short
        For i = 0 To 7
            Me.txCampo.Item(i).Locked = pTipo
        Next i
        txeCampo.Item(0).Enabled = Not pTipo
    End Sub

    ''' <summary>
    ''' The limits match the column sizes the fields are saved into: S/N flags, the 6-character
    ''' event code, the 36-character id, the 40-character receipt, 11-digit CPF/NIS and a 1-digit
    ''' indicator.
    ''' </summary>
    Sub sDefineTamCampo()
        Me.txCampo.Item(0).MaxLength = 1 'Campo S/N
        Me.txCampo.Item(1).MaxLength = 1 'Campo S/N
        Me.txCampo.Item(2).MaxLength = 6 'Campo Evento
        Me.txCampo.Item(3).MaxLength = 36 'Campo Identificador Evento
        Me.txCampo.Item(4).MaxLength = 40 'Campo Recibo Evento
        Me.txCampo.Item(5).MaxLength = 11 'Campo Cpf Trabalhador
        Me.txCampo.Item(6).MaxLength = 11 'Campo Nis Trabalhador
        Me.txCampo.Item(7).MaxLength = 1 'Campo Tipo Apuração
    End Sub

	Private Sub sLimpaCampos()
		Dim i As Short
		For i = 0 To 7
			Me.txCampo.Item(i).Text = ""
		Next i
		Me.txeCampo.Item(0).Text = ""
	End Sub

    ''' <summary>
    ''' Clears the grid, refills it with blank rows to the visible height and writes the header
    ''' labels. The labels must stay aligned with the value order added in CmdBusca_Click.
    ''' </summary>
    Sub sMontaGrid()
        GridHeader.Clear()
        GridHeader.Rows = (GridHeader.Height / 230)
        GridHeader.Row = 0
        GridHeader.Col = 0
        GridHeader.Text = "Data"
        GridHeader.Col = 1
        GridHeader.Text = "Hora"
        GridHeader.Col = 2
        GridHeader.Text = "Cód.Emp."
		GridHeader.Col = 3
		GridHeader.Text = "Nro.Filial"
		GridHeader.Col = 4
		GridHeader.Text = "Nome Filial"
        GridHeader.Col = 5
        GridHeader.Text = "Selecionado"
        GridHeader.Col = 6
        GridHeader.Text = "Exportado"
        GridHeader.Col = 7
        GridHeader.Text = "Evento"
        GridHeader.Col = 8
        GridHeader.Text = ""
        GridHeader.Col = 9
        GridHeader.Text = "Id.Evento"
        GridHeader.Col = 10
        GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 11
        GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 12
        GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 13
        GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 14
        GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 15
        GridHeader.Text = "Nr.Recibo Evento"
        GridHeader.Col = 16
        GridHeader.Text = "CPF Trabalhador"
        GridHeader.Col = 17
        GridHeader.Text = "NIS Trabalhador"
        GridHeader.Col = 18
        GridHeader.Text = "Ind.Apuração"
        GridHeader.Col = 19
        GridHeader.Text = "Per.Apuração"
        GridHeader.Col = 20
		GridHeader.Text = "Nro. Recibo"
    End Sub

    ''' <summary>
    ''' The monthly option uses a yyyy-mm mask and the 13th-salary option a year mask.
    ''' cmdAtualizacao_Click reads the ClipText of this box according to the same option.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)
        If Index = 0 Then
            txePerApuracao.Mask = "####\-##"
        Else
            txePerApuracao.Mask = "####"
        End If
    End Sub

    ''' <summary>
    ''' The period mask follows the indicator in txCampo(7). Without 1 or 2, focus goes back to the
    ''' indicator so the period cannot be typed in an unknown layout.
    ''' </summary>
    Private Sub txeCampo_GotFocus(ByRef Index As Short)
        If txCampo.Item(7).Text = "1" Then
            txeCampo.Item(0).Mask = "####\-##"
        ElseIf txCampo.Item(7).Text = "2" Then
            txeCampo.Item(0).Mask = "####"
        Else
            Call MsgBox("Informe o Indicativo de período de apuração!", MsgBoxStyle.Critical, "Crítica")
            txCampo.Item(7).SetFocus()
        End If

    End Sub

    ''' <summary>
    ''' Each change of the competence reloads the generation list. sCarregaLista ignores the text
    ''' until it holds all six digits.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        Call sCarregaLista()
    End Sub

    ''' <summary>
    ''' On focus the display Format is dropped and the edit mask from Form_Load is applied. This
    ''' also restores the mask that cbTpEvento_Click clears for events with no worker.
    ''' </summary>
    Private Sub txeCpfTrab_GotFocus() Handles txeCpfTrab.GotFocus
        txeCpfTrab.Mask = CPFMask
        txeCpfTrab.Format = ""
    End Sub

    Private Sub txeNisTrab_GotFocus() Handles txeNisTrab.GotFocus
        txeNisTrab.Mask = PISMask
        txeNisTrab.Format = ""
    End Sub
End Class
