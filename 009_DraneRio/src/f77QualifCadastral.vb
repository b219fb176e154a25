' Builds a semicolon-separated qualification file of people for the current company from filters
' chosen in three list boxes and an optional contract-start date range, and later turns a returned
' file into an enriched CSV. Form_Load fills the branch, lotation and person-type lists through
' sCarregaFiliais, sCarregaLotacao and sCarregaTpPess, whose item formats CmdGerar_Click parses
' back into vtFiliais, vtLotacao and vtTiposPessoa. CmdGerar_Click builds one FROM/WHERE string
' that drives both a count query and the data query, then writes one line per row.
' cmdLeitura_Click reads the chosen file twice, first to count lines for progress and then to
' write the enriched rows, and both handlers share the field Lin as their line buffer.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Friend Class f77QualifCadastral
	Inherits VBLibrary.VB6Form
	
	Private dset As ADODB.Recordset
	Private Reg As Funcionario
	
	''' <summary>
	''' These arrays are used from index 1: each is reset with ReDim (0) and grown per selected
	''' item, so UBound6 greater than 0 means at least one item was picked.
	''' </summary>
	Private vtTiposPessoa() As String
	Private vtFiliais() As String
	Private vtLotacao() As String
	
	''' <summary>
	''' Overwritten for every record written by either export handler, so after a run it holds only
	''' the last line.
	''' </summary>
	Private Lin As String = ""
	
	''' <summary>
	''' Index chooses the list to clear: 1 branches, 2 lotations, 3 person types; any other value
	''' does nothing.
	''' </summary>
	Private Sub CmdDesTodos_Click(ByRef Index As Short)
		
		Dim I As Short
		
		If Index = 1 Then 
			For I = 0 To lstFiliais.ListCount - 1
				lstFiliais.Selected(I) = False
			Next I
		ElseIf Index = 2 Then 
			For I = 0 To lstLotac.ListCount - 1
				lstLotac.Selected(I) = False
			Next I
		ElseIf Index = 3 Then 
			For I = 0 To LstTpPess.ListCount - 1
				LstTpPess.Selected(I) = False
			Next I
		End If
		
	End Sub
	
	Private Sub CmdGerar_Click() Handles CmdGerar.Click
		
		On Error GoTo ErrorHandler
		
		Dim R As ADODB.Recordset
		Dim pArquivo As String = ""
		Dim Where As String = ""
		Dim NumReg As Integer
		Dim SubSet As Integer
		Dim I As Integer
		Dim NroArq As Short
		Dim lngRetCod As Integer
		Dim lngSql As String = ""
		Dim lngNumRegTot As Double
		Dim intI As Short
		Dim lngRet As Integer
		
		' Verifica a existência de datas, e vê se as datas são válidas:
		If txeDataInicial.ClipText <> "" Or txeDataFinal.ClipText <> "" Then
			' Both dates are checked as soon as either box has typed digits, so a range needs both
			' ends, and each failure sends the user back to tab 0.
			If Not IsDate6(txeDataInicial.FormattedText) Then
				lngRet = oErr.CR_Msg(22, 64, "Crítica")
				txeDataInicial.SetFocus()
				SSTab1.Tab = 0
				Exit Sub
			End If
			If Not IsDate6(txeDataFinal.FormattedText) Then
				lngRet = oErr.CR_Msg(22, 64, "Crítica")
				txeDataFinal.SetFocus()
				SSTab1.Tab = 0
				Exit Sub
			End If
			' A negative day difference means the final date precedes the initial one; equal dates
			' give 0 and pass.
			If DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
				lngRet = oErr.CR_Msg(238, 16, "Crítica")
				txeDataInicial.SetFocus()
				SSTab1.Tab = 0
				Exit Sub
			End If
		End If
		
		' The arrays are rebuilt on every click so earlier selections never leak into a new run.
		ReDim vtFiliais(0)
		SubSet = 0
		
		For intI = 0 To lstFiliais.ListCount - 1
			If lstFiliais.Selected(intI) Then
				SubSet = SubSet + 1
				ReDim Preserve vtFiliais(SubSet)
				' Items look like "0007-Centro", so the first four characters are the branch
				' number; Val drops the leading zeros, storing "7", which later goes unquoted into
				' the IN list.
				vtFiliais(SubSet) = Val(Trim(Strings.Left(lstFiliais.List(intI), 4)))
			End If
			DoEvents6()
		Next 
		
		ReDim vtLotacao(0)
		SubSet = 0
		
		For intI = 0 To lstLotac.ListCount - 1
			If lstLotac.Selected(intI) Then
				SubSet = SubSet + 1
				ReDim Preserve vtLotacao(SubSet)
				' The lotation code is the text before the first dash; sCarregaLotacao pads it to
				' 17 characters, and Trim removes that padding.
				vtLotacao(SubSet) = Trim(Strings.Left(lstLotac.List(intI), InStr(lstLotac.List(intI), "-") - 1))
			End If
			DoEvents6()
		Next 
		
		ReDim vtTiposPessoa(0)
		SubSet = 0
		
		For intI = 0 To LstTpPess.ListCount - 1
			If LstTpPess.Selected(intI) Then
				SubSet = SubSet + 1
				ReDim Preserve vtTiposPessoa(SubSet)
				' Items look like "5 - Name", so the first two characters give "5 " and Trim
				' yields "5".
				vtTiposPessoa(SubSet) = Trim(Strings.Left(LstTpPess.List(intI), 2))
			End If
			DoEvents6()
		Next 
		' SubSet was reset before this list, so it counts only person types: branches and
		' lotations may stay empty, meaning no filter, but at least one type is required.
		If SubSet < 1 Then
			MsgBox6("Selecione ao menos um tipo de Pessoa!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
			SSTab1.Tab = 3
			Exit Sub
		End If
		
		' With CancelError True, cancelling the dialog raises error 32755, which the handler below
		' treats by restoring the pointer; Action 2 shows the Save dialog, and company "01" gives
		' the default name QualificacaoCadastral_E01.TXT.
		With CmdDialog
			.DialogTitle = "Salvar Arquivo Como"
			.CancelError = True
			.FileName = "QualificacaoCadastral"
			.FileName = .FileName & "_E" & HSIS.CodEmpresa & ".TXT"
			.Filter = "(*.* Todos os Arquivos) | *.*"
			.InitDir = HSIS.DiretorioTemp
			.Action = 2
			pArquivo = .FileName
		End With
		
		' Exige a indicação do arquivo de destino:
		If Trim(pArquivo) = "" Then
			MsgBox6("Defina o arquivo de destino!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
			Exit Sub
		End If
		
		' The file is opened before any query, so the exit block closes it on every path,
		' including errors and an empty result.
		NroArq = FreeFile6()
		FileOpen6(NroArq, pArquivo, OpenMode.Output)
		' Formata o mouse para pulso:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		' lngSql holds only the column list, while Where holds FROM and WHERE, so the same filter
		' serves the count and the data query.
		lngSql = "SELECT MATRICULA_EXTERNA.*, PESSOA_FISICA.*"
		
		Where = " FROM MATRICULA_EXTERNA, PESSOA_PESS, PESSOA_FUNC, PESSOA_FISICA"
		Where = Where & " WHERE"
		Where = Where & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa"
		Where = Where & " AND MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FUNC.pfuCodPessoa"
		Where = Where & " AND MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FISICA.pfiCodPessoa"
		Where = Where & " AND MATRICULA_EXTERNA.mteCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		Where = Where & " AND mteCandidato = 0"
		' With chkDemitidos unchecked, rows whose mteUltSituacao is '3' are left out; checked
		' keeps them.
		If chkDemitidos.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
			Where = Where & " AND mteUltSituacao <> '3'"
		End If
		' Admitidos nas datas selecionadas
		If txeDataInicial.ClipText <> "" Then
			' Only the initial box is tested here because the validation above already required
			' both dates once either had digits; both bounds are inclusive and formatted by
			' oLib.CR_FormatData for HSIS.BDClasse.
			Where = Where & " AND pfuDtInicioContrato >= " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
			Where = Where & " AND pfuDtInicioContrato <= " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse)
		End If
		' With branches 7 and 12 selected this appends " AND MATRICULA_EXTERNA.mteNroFilial In
		' (7,12)"; lotation and type codes below are quoted, with embedded quotes doubled.
		If UBound6(vtFiliais) > 0 Then
			For I = 1 To UBound6(vtFiliais)
				If I = 1 Then
					Where = Where & " AND MATRICULA_EXTERNA.mteNroFilial In (" & vtFiliais(I)
				Else
					Where = Where & "," & vtFiliais(I)
				End If
			Next 
			Where = Where & ")"
		End If
		
		If UBound6(vtLotacao) > 0 Then
			For I = 1 To UBound6(vtLotacao)
				If I = 1 Then
					Where = Where & " AND PESSOA_FUNC.pfuCodLotacao In ('" & Replace(vtLotacao(I), "'", "''") & "'"
				Else
					Where = Where & ",'" & Replace(vtLotacao(I), "'", "''") & "'"
				End If
			Next 
			Where = Where & ")"
		End If
		
		If UBound6(vtTiposPessoa) > 0 Then
			For I = 1 To UBound6(vtTiposPessoa) 
				If I = 1 Then
					Where = Where & " AND PESSOA_PESS.pesTipoPessoa In ('" & Replace(vtTiposPessoa(I), "'", "''") & "'"
				Else
					Where = Where & ",'" & Replace(vtTiposPessoa(I), "'", "''") & "'"
				End If
			Next 
			Where = Where & ")"
		End If
		
		' The count decides whether anything is exported and sets the progress step, before the
		' heavier data query runs.
		R = HSIS.BDConexao.Execute("SELECT COUNT(*) AS TotReg " & Where)
		
		If R.EOF Then
			MsgBox6("Nenhum Colaborador Selecionado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Qualificacao Cadastral")
		ElseIf R.Fields("TotReg").Value = 0 Then 
			MsgBox6("Nenhum Colaborador Selecionado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Qualificacao Cadastral")
		Else
			' Progress step per row: 400 rows give 0.25, so row n reports n times 0.25 and the
			' last row reports 100.
			lngNumRegTot = 100 / R.Fields("TotReg").Value
			
			' Where is reused to hold the full statement, ordered by person code.
			Where = lngSql & Where & " ORDER BY mteCodPessoa ASC"
			R = HSIS.BDConexao.Execute(Where)
			
			NumReg = 0
			
			With oProgresso
				.CR_iAtivaGlobal = False
				.CR_iPermiteInterromper = False
				.CR_iTituloJanela = "Qualificacao Cadastral"
				.CR_iTituloProcesso = "Processando..."
			End With
			
			Do While Not R.EOF
				' CPF and PIS are padded with spaces and cut to exactly 11 characters each, e.g.
				' "123" becomes "123" plus eight spaces; the "" & prefix turns a Null field into
				' an empty string.
				Lin = Strings.Left("" & R.Fields("pfiCPFNumeroDigito").Value & Space(11), 11) & ";"
				Lin = Lin & Strings.Left("" & R.Fields("pfiPISNumeroDigito").Value & Space(11), 11) & ";"
				Lin = Lin & Trim(CStr(R.Fields("mteNomeExtenso").Value)) & ";"
				If Not IsNull6(R.Fields("pfiDataNascim").Value) Then
					' Birth date is written as ddmmyyyy, e.g. 5 March 1980 gives "05031980"; a
					' Null date leaves the line ending in the semicolon after the name.
					Lin = Lin & Format6(Day(R.Fields("pfiDataNascim").Value), "0#") & Format6(Month(R.Fields("pfiDataNascim").Value), "0#") & Year(R.Fields("pfiDataNascim").Value)
				End If
				FilePrintLine6(NroArq, Lin)
				
				NumReg = NumReg + 1
				oProgresso.CR_SetProgresso("Qualificacao Cadastral...", NumReg * lngNumRegTot)
				R.MoveNext()
				DoEvents6()
			Loop 
			' After the loop, control falls through into ErrorHandlerExit, so its cleanup also
			' runs on success.
			NumReg = 0
			DoEvents6()
			oProgresso.CR_Termina()
			FileClose6(NroArq)
			MsgBox6("Processo de geração do arquivo concluído !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Qualificacao Cadastral")
		End If
		
' Reached on success and through Resume ErrorHandlerExit; it closes the recordset if one was
' opened, restores the pointer, ends progress and closes the output file.
ErrorHandlerExit: 
		If Not R Is Nothing Then
			R.Close()
		End If
		R = Nothing
		' Restaura a Seta do Mouse:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		Call oProgresso.CR_Termina()
		FileClose6(NroArq)
		Exit Sub
		
ErrorHandler: 
		' 32755 is the cancel error raised by the dialog because CancelError is True; only the
		' pointer is reset.
		If Err.Number = 32755 Then
			VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Else 
			' Caminho inexistente.
			If Err.Number = 76 Then
				MsgBox6("Caminho inexistente!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Geração Arq. Qualificação")
			End If
			
			' A return of 5 from CR_TrataErros resumes at the statement after the failing one; any
			' other value goes to the cleanup block.
			lngRetCod = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Geração Arq. Qualificação")
			
			If lngRetCod = 5 Then
				Resume Next
			End If
			Resume ErrorHandlerExit
			Resume
		End If
	End Sub
	
	''' <summary>
	''' Reads a returned file whose lines start with CPF and NIS separated by semicolons, looks each
	''' person up by CPF and writes the enriched rows to a CSV chosen by the user.
	''' </summary>
	Private Sub cmdLeitura_Click() Handles cmdLeitura.Click
		Dim lngRetCod As Integer
		Dim strCPF As String = ""
		Dim strNome As String = ""
		
		On Error GoTo ErrorHandler
		
		Dim pArquivoOrigem As String = ""
		Dim pArquivoDestino As String = ""
		Dim FileReader, FileWriter As Short
		Dim Reg, linha As String
		Dim X As Short
		Dim NumReg_Tot As Integer
		Dim sIntervalo As Double
		Dim Progresso As Short
		Dim CNTEmp As String = ""
		Dim CNTFil As Short
		Dim Matricula As Integer
		Dim CodPessoa As Integer
		Dim CPF, NIS As String
		
		With CmdDialog
			.DialogTitle = "Selecione o Arquivo de Retorno Qualificação Cadastral"
			.CancelError = True
			.FileName = ""
			.Filter = "(*.txt)|*.txt|(*.* Todos os Arquivos)"
			.InitDir = HSIS.DiretorioTemp
			.Action = 1
			pArquivoOrigem = .FileName
		End With
		
		If Trim(pArquivoOrigem) = "" Then
			MsgBox6("Selecione o arquivo de origem!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
			Exit Sub
		End If
		
		FileReader = FreeFile6()
		FileOpen6(FileReader, pArquivoOrigem, OpenMode.Input)
		
		' This first pass only counts lines for the progress step; an empty file is treated as one
		' line so the division below never divides by zero, and 250 lines give 0.4 per line.
		NumReg_Tot = 0
		Do While Not EOF6(FileReader)
			NumReg_Tot = NumReg_Tot + 1
			Reg = FileLineInput6(FileReader)
		Loop 
		FileClose6(FileReader)
		If NumReg_Tot = 0 Then NumReg_Tot = 1
		sIntervalo = 100 / NumReg_Tot
		
		' Default destination name is QualificacaoCadastral_ComplRetorno_E plus the company code
		' plus .CSV.
		With CmdDialog
			.DialogTitle = "Salvar Arquivo de Retorno Qualificação Como"
			.CancelError = True
			.FileName = "QualificacaoCadastral_ComplRetorno"
			.FileName = .FileName & "_E" & HSIS.CodEmpresa & ".CSV"
			.Filter = "(*.csv)|*.csv|(*.txt)|*.txt"
			.InitDir = HSIS.DiretorioTemp
			.Action = 2
			pArquivoDestino = .FileName
		End With
		
		' Exige a indicação do arquivo de destino:
		If Trim(pArquivoDestino) = "" Then
			MsgBox6("Defina o arquivo de destino!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
			Exit Sub
		End If
		
		FileWriter = FreeFile6()
		FileOpen6(FileWriter, pArquivoDestino, OpenMode.Output)
		
		'Gravação do Init File
		
		Lin = "CodEmpresa;NroFilial;CodLotacao;Matricula;TipoPessoa;CodIntPessoa;CPF;PIS;Nome;DataNascim;"
		' The header has 27 column names: ten descriptive ones followed by seventeen COD_ columns.
		Lin = Lin & "COD_NIS_INV;COD_CPF_INV;COD_NOME_INV;COD_DN_INV;COD_CNIS_NIS;COD_CNIS_DN;COD_CNIS_OBITO;"
		Lin = Lin & "COD_NIS_CPF;COD_CNIS_CPF_NAO_INF;COD_CPF_NAO_CONSTA;COD_CPF_NULO;COD_CPF_CANCELADO;"
		Lin = Lin & "COD_CPF_SUSPENSO;COD_CPF_DN;COD_CPF_NOME;COD_ORIENTACAO_CPF;COD_ORIENTACAO_NIS"
		FilePrintLine6(FileWriter, Lin)
		
		NumReg_Tot = 0
		FileReader = FreeFile6()
		' Reopening the file restarts reading from the first line for the real pass.
		FileOpen6(FileReader, pArquivoOrigem, OpenMode.Input)
		Do While Not EOF6(FileReader)
			Reg = FileLineInput6(FileReader)
			' The first empty line ends processing, so any lines after a blank line are ignored.
			If Len6(Reg) = 0 Then
				Exit Do
			End If
			
			' For "12345678901;98765432100;rest" this yields CPF "12345678901", NIS "98765432100"
			' and linha "rest"; a line without a semicolon makes the length negative and raises an
			' error handled below.
			X = InStr(1, Reg, ";")
			
			CPF = Trim(Mid(Reg, 1, X - 1))
			NIS = Trim(Mid(Reg, X + 1, InStr(X + 1, Reg, ";") - (X + 1)))
			X = InStr(X + 1, Reg, ";")
			
			linha = Trim(Mid(Reg, X + 1))
			
			' Matricula, CNTEmp, CNTFil, strNome, strCPF and CodPessoa are passed to this lookup
			' and then written out; they are declared once, outside the loop.
			Call oModObj.CR_f77BuscaInfViaCPF(CPF, Matricula, CNTEmp, CNTFil, strNome, strCPF, CodPessoa)
			
			Lin = CNTEmp & "-" & oModObj.CR_fBuscaEmpNome(CNTEmp) & ";" & CStr(CNTFil) & ";" & strCPF & "-" & oModObj.CR_f77GetNomeLotacao(CNTEmp, strCPF) & ";" & CStr(CodPessoa) & ";" & strNome & ";" & CStr(Matricula) & ";"
			
			' CPF, NIS and the rest of the input line are copied after the looked-up fields
			' without change.
			Lin = Lin & CPF & ";" & NIS & ";" & linha
			
			FilePrintLine6(FileWriter, Lin)
			
			NumReg_Tot = NumReg_Tot + 1
			' Progresso is a Short, so the value is rounded; with 3 lines the steps are 33, 67 and
			' 100, and the cap guards against rounding past 100.
			Progresso = sIntervalo * NumReg_Tot
			If Progresso > 100 Then
				Progresso = 100
			End If
			Call CR_fSetProgresso("Complemento Retorno Qualificação Cadastral", 1, "", "", Progresso)
			
		Loop 
		
		oProgresso.CR_Termina()
		FileClose6(FileReader)
		FileClose6(FileWriter)
		MsgBox6("Processo de geração do arquivo concluído !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Complementação Qualificacao Cadastral")
		
' Reached after success and through Resume ErrorHandlerExit; it restores the pointer, ends
' progress and closes both files.
ErrorHandlerExit: 
		' Restaura a Seta do Mouse:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		Call oProgresso.CR_Termina()
		FileClose6(FileReader)
		FileClose6(FileWriter)
		Exit Sub
		
ErrorHandler: 
		' Cancelling either dialog raises 32755 because both set CancelError; only the pointer is
		' reset.
		If Err.Number = 32755 Then
			VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Else 
			' Caminho inexistente.
			If Err.Number = 76 Then
				MsgBox6("Caminho inexistente!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Geração Arq. Complementação Qualificação")
			End If
			
			lngRetCod = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Geração Arq. Complementação Qualificação")
			
			If lngRetCod = 5 Then
				Resume Next
			End If
			
			Resume ErrorHandlerExit
		End If
	End Sub
	
	''' <summary>
	''' Index selects the list as in CmdDesTodos_Click; the branch and lotation lists are hidden
	''' during the loop so they are not redrawn item by item.
	''' </summary>
	Private Sub CmdSelTodos_Click(ByRef Index As Short)
		
		Dim I As Short
		
		If Index = 1 Then 
			lstFiliais.Visible = False
			For I = 0 To lstFiliais.ListCount - 1
				lstFiliais.Selected(I) = True
			Next I
			lstFiliais.Visible = True
		ElseIf Index = 2 Then 
			lstLotac.Visible = False
			For I = 0 To lstLotac.ListCount - 1
				lstLotac.Selected(I) = True
			Next I
			lstLotac.Visible = True
		ElseIf Index = 3 Then 
			For I = 0 To LstTpPess.ListCount - 1
				LstTpPess.Selected(I) = True
			Next I
		End If
		
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		On Error GoTo ErrorHandler
		
		Dim lngret As Short
		
		' Only the "SAI" button has an action, closing the form; other keys are ignored.
		Select Case Button.Key
			Case "SAI"
				Me.Close()
		End Select
		
ErrorHandlerExit: 
		Exit Sub
		
ErrorHandler: 
		lngret = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume ErrorHandlerExit
	End Sub
	
	''' <summary>
	''' The list loaders must run here because CmdGerar_Click parses the item formats they produce;
	''' mode 0 loads only types with tppTipoFisJur = 1.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		
		CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("0")
		
		Me.Top = 50
		Me.Left = 50
		sCarregaFiliais(lstFiliais)
		sCarregaLotacao(lstLotac)
		sCarregaTpPess(LstTpPess, 0)
		
	End Sub
	
	''' <summary>
	''' Fills lstFiliais with the current company's branches as a four-digit zero-padded number, a
	''' dash and the name, e.g. 7 and "Centro" give "0007-Centro", the format CmdGerar_Click reads
	''' back.
	''' </summary>
	Private Sub sCarregaFiliais(ByRef pLstFiliais As VBLibrary.VB6ListBox)
		
		Dim dset As ADODB.Recordset
		Dim Sql As String
		Dim strI As Integer
		
		On Error GoTo ErrorRoutineErr
		
		Sql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
		Sql = Sql & " FROM "
		Sql = Sql & "FILIAL"
		Sql = Sql & " WHERE "
		Sql = Sql & " filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		Sql = Sql & " ORDER BY "
		Sql = Sql & "filCodEmpresa, filNroFilial"
		
		dset = HSIS.BDConexao.Execute(Sql)
		lstFiliais.Clear()
		lstFiliais.Visible = False
		Do While Not dset.EOF
			lstFiliais.AddItem(Format6(dset.Fields("FilNroFilial").Value, "0000") & "-" & dset.Fields("filNomeFilial").Value)
			dset.MoveNext()
		Loop 
		lstFiliais.Visible = True
		lstFiliais.ListIndex = 0
		
ErrorRoutineExit:  
		If Not dset Is Nothing Then
			dset.Close()
		End If
		dset = Nothing
		Exit Sub
		
ErrorRoutineErr:  
		strI = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sub: sCarregaFiliais")
		' A return of 5 resumes after the failing statement; anything else skips to closing the
		' recordset.
		If strI = 5 Then
			Resume Next
		End If
		Resume ErrorRoutineExit
		
	End Sub
	
	''' <summary>
	''' Filters by P_EmpLotac and lists each code padded or cut to 17 characters before the dash,
	''' e.g. "A10" becomes "A10" plus 14 spaces, then "-" and the name.
	''' </summary>
	Private Sub sCarregaLotacao(ByRef pLstLotac As VBLibrary.VB6ListBox)
		
		Dim dset As ADODB.Recordset
		Dim Sql As String
		Dim strI As Integer
		
		On Error GoTo ErrorRoutineErr
		
		Sql = "SELECT lotCodEmpresa, lotCodLotacao, lotDenominacao"
		lstLotac.Clear()
		Sql = Sql & " FROM "
		Sql = Sql & "LOTACAO"
		Sql = Sql & " WHERE "
		Sql = Sql & " lotCodEmpresa ='" & Replace(P_EmpLotac, "'", "''") & "'"
		Sql = Sql & " ORDER BY "
		Sql = Sql & "lotCodEmpresa, lotCodLotacao"
		
		dset = HSIS.BDConexao.Execute(Sql)
		lstLotac.Visible = False
		Do While Not dset.EOF
			lstLotac.AddItem(Strings.Left(Trim(CStr(dset.Fields("lotCodlotacao").Value)) & Space(17), 17) & "-" & dset.Fields("lotDenominacao").Value)
			dset.MoveNext()
		Loop 
		lstLotac.Visible = True
		lstLotac.ListIndex = 0
		
ErrorRoutineExit:  
		If Not dset Is Nothing Then
			dset.Close()
		End If
		dset = Nothing
		Exit Sub
		
ErrorRoutineErr:  
		strI = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sub: sCarregaLotacao")
		If strI = 5 Then
			Resume Next
		End If
		Resume ErrorRoutineExit
		
	End Sub
	
	''' <summary>
	''' pModo picks the filter: 0 keeps tppTipoFisJur = 1, 2 takes every type, and 4 also requires
	''' tppPesFisCadastro = 1; each item is written as "code - name".
	''' </summary>
	Public Sub sCarregaTpPess(ByRef pLstTpPess As VBLibrary.VB6ListBox, ByRef pModo As Short)
		
		Dim dset As ADODB.Recordset
		Dim Sql As String = ""
		Dim strI As Short
		
		On Error GoTo ErrorRoutineErr
		
		Select Case pModo
			Case 0 ' Pessoas Fisicas
				Sql = "SELECT tppCodTipoPessoa, tppDenominacao"
				Sql = Sql & " FROM "
				Sql = Sql & "TIPO_PESSOA"
				Sql = Sql & " WHERE "
				Sql = Sql & "tppTipoFisJur = 1"
			Case 2 '  Todas as Pessoas
				Sql = "SELECT tppCodTipoPessoa, tppDenominacao"
				Sql = Sql & " FROM "
				Sql = Sql & "TIPO_PESSOA"
			Case 4 ' Pessoas fisicas e aptas para admissão
				Sql = "SELECT tppCodTipoPessoa, tppDenominacao"
				Sql = Sql & " FROM "
				Sql = Sql & "TIPO_PESSOA"
				Sql = Sql & " WHERE "
				Sql = Sql & "tppTipoFisJur = 1"
				Sql = Sql & " AND "
				Sql = Sql & "tppPesFisCadastro = 1"
		End Select
		' The ordering is appended after the Select Case, so it applies to every mode.
		Sql = Sql & " ORDER BY tppCodTipoPessoa ASC"
		dset = HSIS.BDConexao.Execute(Sql)
		pLstTpPess.Clear()
		If Not dset.EOF Then
			Do While Not dset.EOF
				pLstTpPess.AddItem(dset.Fields("tppCodTipoPessoa").Value & " - " & dset.Fields("tppDenominacao").Value)
				dset.MoveNext()
			Loop 
			' ListIndex is set only when rows came back, so an empty result leaves the list empty
			' with nothing selected.
			pLstTpPess.ListIndex = 0
		End If
		
ErrorRoutineExit:  
		If Not dset Is Nothing Then
			dset.Close()
		End If
		dset = Nothing
		Exit Sub
		
ErrorRoutineErr:  
		strI = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sub: sCarregaTpPess")
		If strI = 5 Then
			Resume Next
		End If
		Resume ErrorRoutineExit
		
	End Sub
End Class
