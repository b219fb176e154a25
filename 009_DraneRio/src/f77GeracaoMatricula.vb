' Assigns numeric eSocial registration numbers to a company's people in
' PESSOA_FIS_FUNC.pffESMatrESocial and writes a text summary of who has one and who does not.
' Form_Load fills the person-type list with every item selected, starts the individual-selection
' control, sets idESMatrESocial4 and defaults the reference date from the branch parameter.
' CRMATR1_Resposta stores a chosen person in lCodPessoa and switches to the individual criterion.
' CmdGerar_Click reads these fields, the selected list items and the chosen criterion, then
' updates rows one person at a time. cmdLogGeracao_Click queries the stored numbers and writes
' them through oResumo.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77GeracaoMatricula
    Inherits VBLibrary.VB6Form
	
	Private dset As ADODB.Recordset 'instanciação de dataset
	'----- Fields para receber os parâmetros
	Private vtTiposPessoa() As String
	''' <summary>
	''' Set in Form_Load: true only when the pffESMatrESocial column exists and global eSocial
	''' parameter 1 equals "4". CmdGerar_Click refuses to run while it is false.
	''' </summary>
	Private idESMatrESocial4 As Boolean
	''' <summary>
	''' Filled by CRMATR1_Resposta and read only when opCritGer(2) is the chosen criterion.
	''' </summary>
	Private lCodPessoa As Integer
	
	'Classe de resumos
	Private oResumo As CRResMgr80.CRGerenciadorResumos
	
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		opCritGer = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opCritGer_002, opCritGer_001, opCritGer_000})
		CmdSelTodos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {CmdSelTodos_003})
		CmdDesTodos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {CmdDesTodos_003})
		Me.ObjectIsInitializing = False
	End Sub
	
	''' <summary>
	''' Only index 3 is handled, matching the single button CmdDesTodos_003 in the control array.
	''' Clearing every item makes CmdGerar_Click stop at the "select at least one type" check until
	''' a type is chosen again.
	''' </summary>
	Private Sub CmdDesTodos_Click(ByRef Index As Short)
		Dim iLoop As Short
		
		Select Case Index
			Case 3
				For iLoop = 0 To LstTpPess.ListCount - 1
					LstTpPess.Selected(iLoop) = False
				Next iLoop
		End Select
	End Sub
	
	''' <summary>
	''' Validation runs in a fixed order: number type 4, sequential numbering, a chosen criterion, a
	''' valid date, then at least one person type. Each failure shows a message and exits before any
	''' database access.
	''' </summary>
	Private Sub CmdGerar_Click() Handles CmdGerar.Click
		On Error GoTo Goto_Err
		
		Dim X As ADODB.Recordset
		Dim lcont As Integer
		Dim lcont2 As Integer
		Dim iProxMatr As Integer
		Dim iContMatrOk As Integer
		Dim iTotReg As Double
		Dim iLoop As Short
		Dim iCont As Short
		Dim iRet As Short
		Dim sSQL As String = ""
		Dim Sql2 As String = ""
		Dim Msg As String = ""
		
		'Se o tipo de matrícula não for o tipo 4 não permite a geração
		If Not idESMatrESocial4 Then
			Msg = "Esta funcionalidade se aplica somente ao tipo 4 de matrícula para o eSocial definido"
			Msg = Msg & " em Parâmetros Globais eSocial!"
			MsgBox6(Msg, vbInformation, "Crítica")
			Exit Sub
		End If
		
		' Sequential numbering is required because every criterion below writes plain integers
		' into pffESMatrESocial.
		If I_TpMatrESocial <> 1 Then
			Msg = "Esta funcionalidade se aplica somente ao caso onde as matrículas do eSocial são numéricas e sequenciais, "
			Msg = Msg & "critério definido em Parâmetros Globais eSocial!"
			MsgBox6(Msg, vbInformation, "Crítica")
			Exit Sub
		End If
		
		'se nao selecionou o critério de geração
		If (opCritGer(0).Value = False And (opCritGer(1).Value = False) And (opCritGer(2).Value = False)) Then
			' opCritGer(0) renumbers everyone, opCritGer(1) fills only people without a number,
			' and opCritGer(2) numbers the single person picked in CRMATR1.
			MsgBox6("Defina o critério de geração das matrículas eSocial", vbCritical, "Crítica")
			Exit Sub
		End If
		
		'Verifica se o usuário preencheu o campo data
		If IsDate6(txeDataReferencia.FormattedText) = False Then
			' The date is required for every criterion: option 0 compares rescission dates with it
			' in the loop, and option 1 adds it to the filter.
			iRet = oErr.CR_Msg(22, 64, "Crítica")
			txeDataReferencia.SetFocus()
			SSTab1.Tab = 0
			Exit Sub
		End If
		
		'----- REDIMENSIONA VETOR DOS TIPOS DE PESSOA
		ReDim vtTiposPessoa(0)
		' lcont counts selections and doubles as the next array index. An item "01 - X" stores
		' "01".
		lcont = 0
		For iLoop = 0 To LstTpPess.ListCount - 1
			If LstTpPess.Selected(iLoop) Then
				lcont = lcont + 1
				ReDim Preserve vtTiposPessoa(lcont)
				vtTiposPessoa(lcont) = Microsoft.VisualBasic.Left(LstTpPess.List(iLoop), 2)
			End If
			' Keeps the form responsive while a long list is scanned.
			DoEvents6()
		Next iLoop
		
		'Se não selecionou nenhum tipo de pessoa
		If Not (lcont >= 1) Then
			MsgBox6("Selecione ao menos um tipo de Pessoa!", vbCritical, "Crítica")
			SSTab1.Tab = 1
			Exit Sub
		End If
		
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		'----- Monta primeiro filtro para teste da existencia de registros
		sSQL = "SELECT * FROM MATRICULA_EXTERNA, PESSOA_FIS_FUNC WHERE (pffESMatrESocial Is Not Null And pffESMatrESocial <> 0)"
		sSQL = sSQL & " AND MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa"
		sSQL = sSQL & " AND MATRICULA_EXTERNA.mteCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		'----- Se ja foi selecionado um colaborador
		If opCritGer(2).Value = True Then
			sSQL = sSQL & " AND MATRICULA_EXTERNA.mteCodPessoa = " & lCodPessoa
		End If 
		X = HSIS.BDConexao.Execute(sSQL, , 0)
		' When numbers exist, options 0 and 2 first ask a specific question whose default is No,
		' then every option asks the general confirmation. Any refusal jumps to Sai with nothing
		' changed. Option 1 gets only the general question.
		If Not X.EOF Then
			
			'----- Se opção 'Todos'
			If opCritGer(0).Value = True Then
				Msg = "Já existem matrículas para o eSocial para a empresa logada no banco de dados. A continuidade do processo criará"
				Msg = Msg & " uma nova numeração sobrepondo a anterior! Continua?"
				If MsgBox6(Msg, vbCritical + vbYesNo + vbDefaultButton2, "Confirmação") = MsgBoxResult.No Then
					GoTo Sai
				End If
				
			ElseIf opCritGer(2).Value = True Then
				Msg = "Este colaborador já possui gerado uma matrícula eSocial no Cadastro de Pessoal. A continuidade do processo criará"
				Msg = Msg & " uma nova matrícula sobrepondo a anterior! Continua?"
				If MsgBox6(Msg, vbCritical + vbYesNo + vbDefaultButton2, "Confirmação") = MsgBoxResult.No Then
					GoTo Sai
				End If
			End If
			
			'confirmação geral para sobrepor as matrículas na base
			If oErr.CR_Msg(12, 292, "Confirmação") <> MsgBoxResult.Yes Then
				GoTo Sai
			End If
		End If
		
		'----- Monta a primeira string do sql para pegar os dados de registro
		'----- String para contar o registros
		Sql2 = "SELECT MATRICULA_EXTERNA.*, pffESMatrESocial, pffDtRescisao"
		sSQL = " FROM MATRICULA_EXTERNA, PESSOA_PESS, PESSOA_FUNC, PESSOA_FIS_FUNC"
		sSQL = sSQL & " WHERE"
		sSQL = sSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa"
		sSQL = sSQL & " AND MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FUNC.pfuCodPessoa"
		sSQL = sSQL & " AND MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa"
		sSQL = sSQL & " AND MATRICULA_EXTERNA.mteCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		sSQL = sSQL & " AND mteCandidato = 0"
		
		'----- Se preencheu data de referência
		If Not (txeDataReferencia.ClipText = "") Then
			If opCritGer(1).Value = True Then
				sSQL = sSQL & " AND (pffDtRescisao Is Null OR pffDtRescisao > " & oLib.CR_FormatData(txeDataReferencia.FormattedText, HSIS.BDClasse) & ")"
			End If
		End If
		
		'----- Se selecionou tipo de pessoa
		If UBound6(vtTiposPessoa, 1) > 0 Then
			For lcont = 1 To UBound6(vtTiposPessoa, 1)
				If lcont = 1 Then
					sSQL = sSQL & " AND PESSOA_PESS.pesTipoPessoa In ('" & Replace(vtTiposPessoa(lcont), "'", "''") & "'"
				Else
					sSQL = sSQL & "," & "'" & Replace(vtTiposPessoa(lcont), "'", "''") & "'"
				End If
			Next 
			sSQL = sSQL & ")"
		End If
		
		'----- Se ja foi selecionado um colaborador
		If opCritGer(2).Value = True Then
			sSQL = sSQL & " AND MATRICULA_EXTERNA.mteCodPessoa = " & lCodPessoa
		End If
		
		If Not X Is Nothing Then X.Close()
		X = Nothing
		' The count both detects an empty selection and scales the progress bar.
		X = HSIS.BDConexao.Execute("SELECT COUNT(*) AS TotReg " & sSQL, , 0)
		If X.EOF Then
			MsgBox6("Nenhum Colaborador Selecionado!", vbCritical, "Geração Matrículas eSocial")
		ElseIf (X.Fields("TotReg").Value = 0) Then 
			MsgBox6("Nenhum Colaborador Selecionado!", vbCritical, "Geração Matrículas eSocial")
		Else
			'----- Armazena percentual de progresso
			iTotReg = 100 / X.Fields("TotReg").Value
			'----- Concatena string que traz os registros
			sSQL = Sql2 & sSQL
			' Ordering by person code makes option 0 numbering follow that code. Codes 10, 12
			' (rescinded before the date) and 15 become 1, NULL and 2.
			sSQL = sSQL & " ORDER BY mteCodPessoa ASC"
			If Not X Is Nothing Then X.Close()
			X = Nothing
			
			X = HSIS.BDConexao.Execute(sSQL, , 0)
			
			' The progress window cannot be interrupted, so the loop always runs to the last row.
			With oProgresso
				.CR_iAtivaGlobal = False
				.CR_iPermiteInterromper = False
				.CR_iTituloJanela = "Geração Matrículas eSocial"
				.CR_iTituloProcesso = "Processando..."
			End With
			
			lcont = 1
			' Restarting at zero makes option 0 numbers start at 1 on each run.
			iContMatrOk = 0
			While Not X.EOF
				
				'----- Se opção 'Completa (Sobrepoe todas as matriculas)'
				If opCritGer(0).Value = True Then
					'----- Se a pessoa está desligada
					If (Not IsNull6(X.Fields("pffDtRescisao").Value)) And (Format6(X.Fields("pffDtRescisao").Value, "yyyy/mm/dd", 0, 0) <= Format6(txeDataReferencia.FormattedText, "yyyy/mm/dd", 0, 0)) Then 
						' Both dates are formatted as yyyy/mm/dd so that comparing the strings
						' matches date order. A rescission on or before the reference date clears
						' the number and does not advance the counter.
						sSQL = "UPDATE PESSOA_FIS_FUNC"
						sSQL = sSQL & " SET pffESMatrESocial = NULL"
						sSQL = sSQL & " WHERE pffCodPessoa = " & X.Fields("mteCodPessoa").Value
						HSIS.BDConexao.Execute(sSQL,  , -1)
					Else 
						'----- Pega sequencia para numeração
						iContMatrOk = iContMatrOk + 1
						' The counter advances only for people kept, so option 0 numbers stay
						' contiguous with no gaps left by rescinded people.
						sSQL = "UPDATE PESSOA_FIS_FUNC"
						sSQL = sSQL & " SET pffESMatrESocial = " & iContMatrOk
						sSQL = sSQL & " WHERE pffCodPessoa = " & X.Fields("mteCodPessoa").Value
						HSIS.BDConexao.Execute(sSQL,  , -1)
					End If
					
					'Senão, se opção 'Preservando as já existentes'
				ElseIf opCritGer(1).Value = True Then 
					'----- Se a pessoa não possui matricula
					If (IsNull6(X.Fields("PFFESmatresocial").Value)) OrElse (X.Fields("PFFESmatresocial").Value = 0) Then
						'----- Pega proxima sequencia
						iProxMatr = oModObj.CR_fGetProxMatrESocial(HSIS.CodEmpresa)
						' Only people whose number is null or zero are touched.
						' CR_fGetProxMatrESocial is called again for each one, after the previous
						' UPDATE has run.
						sSQL = "UPDATE PESSOA_FIS_FUNC"
						sSQL = sSQL & " SET pffESMatrESocial = " & iProxMatr
						sSQL = sSQL & " WHERE pffCodPessoa = " & X.Fields("mteCodPessoa").Value
						HSIS.BDConexao.Execute(sSQL,  , -1)
					End If
					
					'Senão, se opção 'Individual'
				ElseIf opCritGer(2).Value = True Then 
					'----- Pega proxima sequencia
					iProxMatr = oModObj.CR_fGetProxMatrESocial(HSIS.CodEmpresa)
					' The selected person is always overwritten, even when a number already
					' existed. That case was confirmed before the loop.
					sSQL = "UPDATE PESSOA_FIS_FUNC"
					sSQL = sSQL & " SET pffESMatrESocial = " & iProxMatr
					sSQL = sSQL & " WHERE pffCodPessoa = " & X.Fields("mteCodPessoa").Value
					HSIS.BDConexao.Execute(sSQL,  , -1)
				End If
				' iTotReg is 100 divided by the row count. With 3 rows each step adds 33.33,
				' giving 33, 67 and 100 after CShort.
				oProgresso.CR_SetProgresso("Geração Matrículas eSocial...", CShort(lcont * iTotReg))
				X.MoveNext()
				DoEvents6()
				lcont = lcont + 1
			End While
			'----- Zera contadores
			lcont = 0
			lcont2 = 0
			DoEvents6()
			oProgresso.CR_Termina()
			FileClose6(iCont)
			'----- Informa o usuário
			MsgBox6("Processo concluído!", vbInformation, "Geração Matrículas eSocial")
		End If
		
' Reached after success, after a refused confirmation or from the error handler. It closes the
' recordset and restores the mouse pointer.
Sai: 
		If Not X Is Nothing Then X.Close()
		X = Nothing
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		oProgresso.CR_Termina()
		FileClose6(iCont)
		Exit Sub
		
Goto_Err: 
		iRet = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Matrículas eSocial")
		' A handler result of 5 resumes after the failing statement. Any other result ends the run
		' through Sai.
		If iRet = 5 Then Resume Next
		Resume Sai
		Resume
	End Sub
	
	''' <summary>
	''' Writes one summary with two sections: people of regime type 1 who have a number and people
	''' who lack one. Both sections are limited to people not rescinded before the branch's start
	''' month.
	''' </summary>
	Private Sub cmdLogGeracao_Click() Handles cmdLogGeracao.Click
		Dim iCont As Object = Nothing
		Dim iRet As Short
		Dim sSQL As String = ""
		Dim X As ADODB.Recordset
		Dim sStrReg As String = ""
		Dim dDtProcs As Object = Nothing
		On Error GoTo Goto_Err
		
		Dim iProcesso As Short
		
		'----- Verifica se o usuário preencheu o campo data
		If IsDate6(txeDataReferencia.FormattedText) = False Then
			iRet = oErr.CR_Msg(22, 64, "Crítica")
			txeDataReferencia.SetFocus()
			SSTab1.Tab = 0
			Exit Sub
		End If
		
		' Company parameter 1 selects which branch parameter set is read.
		iProcesso = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		
		' Busca pela data de vigencia da filial
		dDtProcs = CDate6("01/" & Microsoft.VisualBasic.Right(oModObj.CR_f77GetParamFilialESocial(HSIS.CodEmpresa, iProcesso, 1), 2) & "/" & Microsoft.VisualBasic.Left(oModObj.CR_f77GetParamFilialESocial(HSIS.CodEmpresa, iProcesso, 1), 4))
		
		If iCont <> 0 Then FileClose6(iCont)
		' A new summary object per click, so each log starts empty.
		oResumo = Nothing
		oResumo = New CRResMgr80.CRGerenciadorResumos()
		
		With oResumo
			.CR_DirTemp = HSIS.DiretorioTemp ' Diretório temporário
			.CR_NomeArquivo = "Log_Ger_Matriculas_" ' Nome do arquivo de resumo
			.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResOmiteDataNome ' Formato do nome do arquivo
			.CR_NroEstacao = HSIS.NroEstacao ' Número da estação de trabalho
			.CR_Titulo = "Resumo de Geração de Matrículas do eSocial" ' Titulo que será gravado no resumo. Esta deve ser a primeira linha a ser gravada
			
			' The company line, date, time and file path are written as the summary header, before
			' any data.
			.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
			.CR_GravaTexto("Data Corrente: " & Today)
			.CR_GravaTexto("Hora Corrente: " & TimeOfDay)
			' The station number is left-padded to four digits, so station 7 gives
			' "Log_Ger_Matriculas_0007.txt".
			.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_Ger_Matriculas_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
			.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
			.CR_GravaTexto(" ")
		End With
		
		sSQL = ""
		' Section one: nonzero numbers, regime type 1, and rescission null or on or after the
		' start month. Rows are sorted by branch, then number, then type.
		sSQL = sSQL & " SELECT MATRICULA_EXTERNA.mteCodEmpresa, MATRICULA_EXTERNA.mteNroFilial, MATRICULA_EXTERNA.mteNroMatrExterno, PESSOA_FIS_FUNC.pffESMatrESocial,"
		sSQL = sSQL & " MATRICULA_EXTERNA.mteNomeExtenso , TIPO_PESSOA.tppCodTipoPessoa FROM (((PESSOA_FIS_FUNC PESSOA_FIS_FUNC"
		sSQL = sSQL & " INNER JOIN MATRICULA_EXTERNA MATRICULA_EXTERNA ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa)"
		sSQL = sSQL & " INNER JOIN PESSOA_PESS PESSOA_PESS ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa)"
		sSQL = sSQL & " INNER JOIN TIPO_PESSOA TIPO_PESSOA ON PESSOA_PESS.pesTipoPessoa = TIPO_PESSOA.tppCodTipoPessoa)"
		sSQL = sSQL & " WHERE (pffESMatrESocial Is Not Null And pffESMatrESocial <> 0)"
		sSQL = sSQL & " AND MATRICULA_EXTERNA.mteCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		sSQL = sSQL & " AND TIPO_PESSOA.tppESTpRegimeTrab = 1"
		sSQL = sSQL & " AND (PESSOA_FIS_FUNC.pffDtRescisao is null"
		sSQL = sSQL & " OR PESSOA_FIS_FUNC.pffDtRescisao >= " & oLib.CR_FormatData(dDtProcs, HSIS.BDClasse) & ")"
		sSQL = sSQL & " ORDER BY MATRICULA_EXTERNA.mteNroFilial ASC, PESSOA_FIS_FUNC.pffESMatrESocial ASC, TIPO_PESSOA.tppCodTipoPessoa ASC"
		X = HSIS.BDConexao.Execute(sSQL, , 0)
		If Not X.EOF Then
			
			sStrReg = "  " & vbNewLine
			sStrReg = sStrReg & "********************************************************* MATRÍCULAS GERADAS COM SUCESSO! ********************************************************** "
			sStrReg = sStrReg & "  " & vbNewLine
			oResumo.CR_GravaTexto(sStrReg)
			
			' Column headers are written once, for this section only.
			sStrReg = "  "
			sStrReg = sStrReg & "      Cod.Empresa"
			sStrReg = sStrReg & "     Nro.Filial"
			sStrReg = sStrReg & "        Matr.Mitadex"
			sStrReg = sStrReg & "        Matr.ESocial"
			sStrReg = sStrReg & "      Tipo Pessoa"
			sStrReg = sStrReg & "         Nome"
			
			oResumo.CR_GravaTexto(sStrReg)
			
			While Not X.EOF
				
				sStrReg = "  "
				sStrReg = sStrReg & "          " & X.Fields("mteCodEmpresa").Value
				sStrReg = sStrReg & "              " & X.Fields("mteNroFilial").Value
				
				' Right-aligns the value in a 20-character column. "123" becomes 17 spaces
				' followed by "123", and a longer value keeps its rightmost 20 characters.
				sStrReg = sStrReg & Microsoft.VisualBasic.Right("                    " & X.Fields("mteNroMatrExterno").Value, 20)
				
				sStrReg = sStrReg & Microsoft.VisualBasic.Right("                    " & X.Fields("PFFESmatresocial").Value, 20)
				sStrReg = sStrReg & "              " & X.Fields("tppCodTipoPessoa").Value
				sStrReg = sStrReg & "              " & X.Fields("mteNomeExtenso").Value
				
				oResumo.CR_GravaTexto(sStrReg)
				
				X.MoveNext()
				
			End While
			
		End If
		
		If Not X Is Nothing Then X.Close()
		X = Nothing
		sSQL = ""
		' Same join and filters as section one, with the number condition reversed. Its rows show
		' an empty or zero number column.
		sSQL = sSQL & " SELECT MATRICULA_EXTERNA.mteCodEmpresa, MATRICULA_EXTERNA.mteNroFilial,"
		sSQL = sSQL & " MATRICULA_EXTERNA.mteNroMatrExterno, PESSOA_FIS_FUNC.pffESMatrESocial,"
		sSQL = sSQL & " MATRICULA_EXTERNA.mteNomeExtenso , TIPO_PESSOA.tppCodTipoPessoa"
		sSQL = sSQL & " FROM (((PESSOA_FIS_FUNC PESSOA_FIS_FUNC"
		sSQL = sSQL & " INNER JOIN MATRICULA_EXTERNA MATRICULA_EXTERNA ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa)"
		sSQL = sSQL & " INNER JOIN PESSOA_PESS PESSOA_PESS ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa)"
		sSQL = sSQL & " INNER JOIN TIPO_PESSOA TIPO_PESSOA ON PESSOA_PESS.pesTipoPessoa = TIPO_PESSOA.tppCodTipoPessoa)"
		sSQL = sSQL & " WHERE (pffESMatrESocial Is Null Or pffESMatrESocial = 0)"
		sSQL = sSQL & " AND MATRICULA_EXTERNA.mteCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		sSQL = sSQL & " AND TIPO_PESSOA.tppESTpRegimeTrab = 1"
		sSQL = sSQL & " AND (PESSOA_FIS_FUNC.pffDtRescisao is null"
		sSQL = sSQL & " OR PESSOA_FIS_FUNC.pffDtRescisao >= " & oLib.CR_FormatData(dDtProcs, HSIS.BDClasse) & ")"
		sSQL = sSQL & " ORDER BY MATRICULA_EXTERNA.mteNroFilial ASC, PESSOA_FIS_FUNC.pffESMatrESocial ASC, TIPO_PESSOA.tppCodTipoPessoa ASC"
		X = HSIS.BDConexao.Execute(sSQL, , 0)
		If Not X.EOF Then
			
			sStrReg = "********************************************************* MATRÍCULAS GERADAS SEM SUCESSO! ********************************************************** "
			sStrReg = sStrReg & "  " & vbNewLine
			oResumo.CR_GravaTexto(sStrReg)
			
			While Not X.EOF
				
				sStrReg = "  "
				sStrReg = sStrReg & "          " & X.Fields("mteCodEmpresa").Value
				sStrReg = sStrReg & "              " & X.Fields("mteNroFilial").Value
				
				sStrReg = sStrReg & Microsoft.VisualBasic.Right("                    " & X.Fields("mteNroMatrExterno").Value, 20)
				
				sStrReg = sStrReg & Microsoft.VisualBasic.Right("                    " & X.Fields("PFFESmatresocial").Value, 20)
				
				sStrReg = sStrReg & "              " & X.Fields("tppCodTipoPessoa").Value
				sStrReg = sStrReg & "              " & X.Fields("mteNomeExtenso").Value
				
				oResumo.CR_GravaTexto(sStrReg)
				
				X.MoveNext()
				
			End While
			
		End If
		
' The footer is written and the summary shown even when an error jumped here, once the summary exists.
Sai: 
		oProgresso.CR_Termina()
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		If Not X Is Nothing Then X.Close()
		X = Nothing
		If Not oResumo Is Nothing Then
			oResumo.CR_GravaTexto(" ")
			oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
			' Displays the finished summary file.
			oResumo.CR_ExibeResumo(True)
		End If
		If iCont <> 0 Then FileClose6(iCont)
		oResumo = Nothing
		Exit Sub
Goto_Err: 
		' A handler result of 5 resumes after the failing statement. Any other result jumps to
		' Sai, which still writes the footer.
		iRet = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
		If iRet = 5 Then Resume Next
		Resume Sai
	End Sub
	
	''' <summary>
	''' Mirrors CmdDesTodos_Click: index 3 selects every person type again.
	''' </summary>
	Private Sub CmdSelTodos_Click(ByRef Index As Short)
		
		Dim iLoop As Short
		
		Select Case Index
			Case 3
				For iLoop = 0 To LstTpPess.ListCount - 1
					LstTpPess.Selected(iLoop) = True
				Next iLoop
		End Select
	End Sub

	''' <summary>
	''' Forwards errors raised by the individual-selection control to the shared error display, with
	''' a fixed title.
	''' </summary>
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)
		Dim iRet As Short
		iRet = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
	End Sub
	
	''' <summary>
	''' Status is true when a person was chosen. The person's type code is compared with the text
	''' before "-" of each list item, selected or not. "01 - X" gives "01 " after Left, then "01"
	''' after Trim.
	''' </summary>
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		Dim iCont As Short
		
		On Error Resume Next
		DoEvents6()
		If Status Then
			With CRMATR1
				Dim bAchou As Boolean = False
				'busca o tipo de pessoa do colaborador selecionado nos que estão sendo exibidos na
				'lista, caso seja encontrado gera matricula somente para ele
				For iCont = 0 To LstTpPess.ListCount - 1
					If .CR_oTpPessoaCodigo = Trim(Microsoft.VisualBasic.Left(LstTpPess.List(iCont), InStr(LstTpPess.List(iCont), "-") - 1)) Then
						bAchou = True
						Exit For
					End If
				Next 
				'se não achou o código do tipo de pessoa na lista exibida, exibe mensagem
				If Not bAchou Then
					MsgBox6("Colaborador com tipo de pessoa não habilitado para o eSocial!", vbCritical + vbOKOnly, "Crítica")
				Else
					' Switching the criterion here makes the next generation target only this
					' person.
					opCritGer(2).Value = True
					lCodPessoa = .CR_oCodPessoa
				End If
			End With
		End If
	End Sub
	
	''' <summary>
	''' Only the "SAI" button is handled; it closes the form.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		Dim iRet As Short
		On Error GoTo BarErr
		
		Select Case Button.Key
			Case "SAI"
				Me.Close()
		End Select
		Exit Sub
BarErr: 
		iRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		Dim sParam2 As String = ""
		Dim dDtFilial As Object = Nothing
		
		CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("0")
		Me.Top = 50
		Me.Left = 50
		' Mode 0 lists only types that are physical persons, have vinculo type 1 and take part in
		' eSocial, all preselected.
		sCarregaTpPess(LstTpPess, 0)
		
		'----- SETA MATRIC PARA SELECIONAR UM COLABORADOR
		With CRLibMatric.MATRIC
			' The selection control is configured before being started, and it reports back
			' through CRMATR1_Resposta.
			.Cadastro = 0
			.Pessoa = 0
			.Situacao = 0
			.PermiteSelecao = True
			.TituloQuadro = "Seleção Individual"
			Dim blResult As Boolean = CRLibMatric.CR_fStartMATRIC(CRMATR1)
		End With
		 
		' The number type is read only when the column exists. Otherwise sParam2 stays empty and
		' generation stays disabled.
		Dim bExistePessoaFuncESMatESocial As Boolean = CR77Lib.oModObj.CR_f77ExisteColunaTabela("PESSOA_FIS_FUNC", "pffESMatrESocial")
		
		'----- SE EXISTE A COLUNA pffESMatrESocial
		If (bExistePessoaFuncESMatESocial) Then
			sParam2 = CR77Lib.oModObj.CR_fGetParamGlobalESocial(1) ' Tipo de Matricula
		End If
		
		' Verifica caso seja o 4-Numeração Própria para permitir a geração
		If (bExistePessoaFuncESMatESocial) And (sParam2 = "4") Then
			idESMatrESocial4 = True
		Else
			idESMatrESocial4 = False
		End If
		
		' Verifica qual foi a filial posteriormente cadastrada
		If Microsoft.VisualBasic.Right(CR77Lib.oModObj.CR_f77GetParamFilialESocial(HSIS.CodEmpresa, Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)), 1), 2) <> "" Then
			' Busca pela data de vigencia da filial
			dDtFilial = CDate6("01/" & Microsoft.VisualBasic.Right(CR77Lib.oModObj.CR_f77GetParamFilialESocial(HSIS.CodEmpresa, Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)), 1), 2) & "/" & Microsoft.VisualBasic.Left(CR77Lib.oModObj.CR_f77GetParamFilialESocial(HSIS.CodEmpresa, Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)), 1), 4))
			'----- Se data valida
			If IsDate6(dDtFilial) Then
				' One day is subtracted from the first day of the branch's month, so the default
				' reference date is the last day of the previous month.
				dDtFilial = Format6(DateAdd6("d", -1, dDtFilial), "dd/mm/yyyy", 0, 0)
				txeDataReferencia.Text = dDtFilial
			End If
		Else
			' Without a branch month the form warns and closes, since no reference date can be
			' derived.
			MsgBox6("Verifique os parâmetros de filial na rotina de Saneamento!", MsgBoxStyle.Exclamation, Nothing)
			Me.Close()
		End If
		
	End Sub
	
	''' <summary>
	''' Fills the list for mode 0, 2 or 4. Each mode differs only in its WHERE filter, and all three
	''' sort by code.
	''' </summary>
	Public Sub sCarregaTpPess(ByRef pLstTpPess As VBLibrary.VB6ListBox, ByRef pModo As Short)
		On Error GoTo Goto_Err
		
		Dim X As ADODB.Recordset
		Dim iRet As Short
		Dim sSQL As String = ""
		Dim iCont As Short
		
		Select Case pModo
			Case 0 'Tipos de Pessoa Cadastrados com "tppTipoFisJur", "tppESTipoVinculo" e "tppESParticipaESocial" igual a 1
				sSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
				sSQL = sSQL & " FROM "
				sSQL = sSQL & "TIPO_PESSOA"
				sSQL = sSQL & " WHERE"
				sSQL = sSQL & " tppTipoFisJur = 1"
				sSQL = sSQL & " AND tppESTipoVinculo = 1"
				sSQL = sSQL & " AND tppESParticipaESocial = 1"
				
			Case 2 ' Todos os Tipos de Pessoa Cadastrados
				sSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
				sSQL = sSQL & " FROM "
				sSQL = sSQL & "TIPO_PESSOA"
				
			Case 4 ' Tipos de Pessoa Cadastrados com "tppPesFisCadastro" = 1 e "tppTipoFisJur" = 1
				sSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
				sSQL = sSQL & " FROM "
				sSQL = sSQL & "TIPO_PESSOA"
				sSQL = sSQL & " WHERE "
				sSQL = sSQL & "tppTipoFisJur = 1"
				sSQL = sSQL & " AND "
				sSQL = sSQL & "tppPesFisCadastro = 1"
		End Select
		
		sSQL = sSQL & " ORDER BY tppCodTipoPessoa ASC"
		
		X = HSIS.BDConexao.Execute(sSQL, , 0)
		
		pLstTpPess.Clear()
		iCont = 0
		If Not X.EOF Then
			While Not X.EOF
				' The "code - name" text is parsed later: CmdGerar_Click takes its first two
				' characters, and CRMATR1_Resposta takes the text before "-".
				pLstTpPess.AddItem(X.Fields("tppCodTipoPessoa").Value & " - " & X.Fields("tppDenominacao").Value, -1)
				iCont = iCont + 1
				' iCont - 1 is the index of the item just added, because the list starts empty and
				' items are appended in order.
				pLstTpPess.Selected(iCont - 1) = True
				X.MoveNext()
			End While
		End If
		
Sai: 
		If Not X Is Nothing Then X.Close()
		X = Nothing
		Exit Sub
Goto_Err: 
		iRet = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaTpPess")
		' A handler result of 5 resumes after the failing statement. Any other result closes the
		' recordset through Sai.
		If iRet = 5 Then Resume Next
		Resume Sai
	End Sub
End Class
