' Lookup helpers that each build a SQL string, run it on the shared connection
' CR77LibLogin.HSIS.BDConexao, read only the first row returned, and hand back a code,
' description, flag or date as a return value or ByRef argument. Most follow one shape: set a
' default result, run the query, then reach a Fim_ label that closes the recordset, with an On
' Error GoTo handler that resets or reports and resumes at that label. The two TIPOFOLHA functions
' use On Error Resume Next instead. The history lookups sort by date descending, so the first row
' is the latest one up to the given date. String arguments have single quotes doubled before being
' embedded in the SQL.
Option Strict Off
Option Explicit On

Partial Friend Class o77CRLib
	
	
	Public Function CR_f77GetCodLinhaNeg(ByVal pCodEmp As String, ByVal pCodLotacao As String) As String
		' Failures jump to the handler, which reports through CR_ExibeErros and resumes at the
		' cleanup label. The result keeps the empty default set before the query runs.
		On Error GoTo Erro_CR_f77GetCodLinhaNeg
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = "SELECT CodLinha FROM CAD_LINHA_NEGOCIO_LOTACAO, EMPRESA_DESCRITOR"
		' The default is set before Execute, so a failed query or a missing row both yield "".
		CR_f77GetCodLinhaNeg = ""
		oSql = oSql & " WHERE dcrCodEmpresa= '" & Replace(pCodEmp, "'", "''") & "'"
		' Joins the two tables: the descriptor's dcrCodEmpLotac must match the lotação table's
		' CodEmpresa.
		oSql = oSql & " and dcrCodEmpLotac= CodEmpresa"
		oSql = oSql & " and CodLotacao= '" & Replace(pCodLotacao, "'", "''") & "'"
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		' Prefixing "" turns a null column into an empty string instead of raising an error. Only
		' the first row is used if several match.
		If Not oRs.EOF Then CR_f77GetCodLinhaNeg = "" & oRs("CodLinha").Value
Fim_CR_f77GetCodLinhaNeg: 
		' oRs is Nothing when the error came before Execute assigned it, hence the guard before
		' Close.
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		Exit Function
		
Erro_CR_f77GetCodLinhaNeg: 
		
		Dim iRetorno As Short
		' iRetorno receives the call's result but is not read afterwards.
		iRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Cód. Linha Negócio", 0)
		Resume Fim_CR_f77GetCodLinhaNeg
		
	End Function
	
	''' <summary>
	''' Maps a company and cost centre to a lotação code through MAPA_CUSTO. Errors are not reported
	''' and give "".
	''' </summary>
	Public Function CR_f77GetCodLotacao(ByVal pEmpLotac As String, ByVal pCodCCusto As String) As String
		
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = ""
		
		On Error GoTo Erro_CR_f77GetCodLotacao
		
		oSql = "SELECT mapCodLotacao FROM MAPA_CUSTO"
		oSql = oSql & " WHERE mapCodEmpresa = '" & Replace(pEmpLotac, "'", "''") & "' "
		oSql = oSql & " AND mapCodCentroCusto = '" & Replace(pCodCCusto, "'", "''") & "' "
		
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		If oRs.EOF Then
			CR_f77GetCodLotacao = ""
		Else
			' The value is trimmed. A null column makes Trim fail, and the handler then returns
			' "".
			CR_f77GetCodLotacao = Trim(oRs("mapCodlotacao").Value)
		End If
Fim_CR_f77GetCodLotacao: 
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		Exit Function
		
Erro_CR_f77GetCodLotacao: 
		CR_f77GetCodLotacao = ""
		Resume Fim_CR_f77GetCodLotacao
		
	End Function
	
	''' <summary>
	''' Fills pCodArea and pDenomArea from the area linked to the lotação. It returns True whenever
	''' the query runs, even with no match. Callers tell "not found" apart by empty outputs, and
	''' False means an error.
	''' </summary>
	Public Function CR_f77GetCodNomeCadArea(ByVal pEmp As String, ByVal pCodLotacao As String, ByRef pCodArea As String, ByRef pDenomArea As String) As Boolean
		
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = ""
		
		On Error GoTo Erro_CR_f77GetCodNomeCadArea
		
		CR_f77GetCodNomeCadArea = False
		' Outputs are cleared up front, so an error or a missing row never leaves a caller's old
		' values in place.
		pCodArea = ""
		pDenomArea = ""
		
		oSql = "SELECT CA.CodArea, CA.Denominacao FROM CAD_AREA CA, CAD_AREA_LOTACAO CAL"
		oSql = oSql & " WHERE CAL.CodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
		oSql = oSql & " AND CAL.CodLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"
		' Both join conditions are needed: an area is identified by company plus CodArea, not
		' CodArea alone.
		oSql = oSql & " AND CAL.CodEmpresa = CA.CodEmpresa"
		oSql = oSql & " AND CAL.CodArea = CA.CodArea"
		
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		
		If Not oRs.EOF Then
			pCodArea = "" & oRs("CodArea").Value
			pDenomArea = "" & oRs("Denominacao").Value
		End If
		
		CR_f77GetCodNomeCadArea = True
Fim_CR_f77GetCodNomeCadArea: 
		
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		Exit Function
		
Erro_CR_f77GetCodNomeCadArea: 
		CR_f77GetCodNomeCadArea = False
		Resume Fim_CR_f77GetCodNomeCadArea
	End Function
	
	''' <summary>
	''' Finds the project for a company, cost centre and business line. It uses the same default,
	''' reporting and cleanup pattern as CR_f77GetCodLinhaNeg.
	''' </summary>
	Public Function CR_f77GetCodProjetoLinhaNeg(ByVal pCodEmp As String, ByVal pCodCCusto As String, ByVal pCodLinha As String) As String
		On Error GoTo Erro_CR_f77GetCodProjetoLinhaNeg
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = "SELECT CodProjeto FROM LINHA_NEGOCIO_PROJETO"
		CR_f77GetCodProjetoLinhaNeg = ""
		oSql = oSql & " WHERE CodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
		oSql = oSql & " and CodCentroCusto= '" & Replace(pCodCCusto, "'", "''") & "'"
		oSql = oSql & " and CodLinha= '" & Replace(pCodLinha, "'", "''") & "'"
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		If Not oRs.EOF Then CR_f77GetCodProjetoLinhaNeg = "" & oRs("CodProjeto").Value
Fim_CR_f77GetCodProjetoLinhaNeg: 
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		Exit Function
		
Erro_CR_f77GetCodProjetoLinhaNeg: 
		
		Dim iRetorno As Short
		iRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Cód. Projeto (Linha Negócio)", 0)
		Resume Fim_CR_f77GetCodProjetoLinhaNeg
		
	End Function
	
	''' <summary>
	''' pTipo picks both the key column and the column read from pTabela. With 1, Denominacao is
	''' found by Codigo. With 2, iecDenominacao is found by iecCodIndicEconomico. With 3,
	''' EmailAutorizador is found by Codigo. Any other value runs no query and returns "".
	''' </summary>
	Public Function CR_f77GetDescrFinanc(ByVal pTipo As Short, ByVal pTabela As String, ByVal pCodItem As String) As String
		
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = ""
		
		On Error GoTo Erro_CR_f77GetDescrFinanc
		
		CR_f77GetDescrFinanc = ""
		
		If pTipo = 1 Then
			' pTabela is placed in the SQL as given, without quoting, so the caller must pass a
			' table name.
			oSql = "SELECT * FROM" & " " & pTabela
			oSql = oSql & " WHERE Codigo='" & Replace(pCodItem, "'", "''") & "'"
			oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
			' Unlike the other lookups, the value has no "" prefix. A null column raises an error,
			' and the handler returns "".
			If Not oRs.EOF Then CR_f77GetDescrFinanc = oRs("Denominacao").Value
		ElseIf pTipo = 2 Then 
			oSql = "SELECT * FROM" & " " & pTabela
			oSql = oSql & " WHERE iecCodIndicEconomico='" & Replace(pCodItem, "'", "''") & "'"
			oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
			If Not oRs.EOF Then CR_f77GetDescrFinanc = oRs("iecDenominacao").Value
		ElseIf pTipo = 3 Then 
			oSql = "SELECT * FROM" & " " & pTabela
			oSql = oSql & " WHERE Codigo='" & Replace(pCodItem, "'", "''") & "'"
			oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
			If Not oRs.EOF Then CR_f77GetDescrFinanc = oRs("EmailAutorizador").Value
		End If
Fim_CR_f77GetDescrFinanc: 
		' For a pTipo outside 1 to 3, oRs was never assigned, and the Nothing check skips Close.
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		Exit Function
		
Erro_CR_f77GetDescrFinanc: 
		CR_f77GetDescrFinanc = ""
		Resume Fim_CR_f77GetDescrFinanc
	End Function
	
	''' <summary>
	''' Returns True when the query runs. pDtResc is filled only when the column holds a value
	''' IsDate6 accepts, so a null or non-date rescission leaves it "".
	''' </summary>
	Public Function CR_f77GetDtRescisao(ByVal pCodPessoa As Integer, ByRef pDtResc As String) As Boolean
		
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = ""
		
		' The handler label's name differs from the function's, and it resumes at
		' Fim_CR_f77GetDtRescisao.
		On Error GoTo Erro_CR_f77BuscaDtRescisao
		
		CR_f77GetDtRescisao = False
		pDtResc = ""
		
		oSql = "SELECT pffDtRescisao FROM PESSOA_FIS_FUNC "
		' pCodPessoa is numeric, so it is placed in the SQL without quotes.
		oSql = oSql & " WHERE pffCodPessoa = " & pCodPessoa
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		
		If Not oRs.EOF Then
			If VBLibrary.VB6Methods.IsDate6(oRs("pffDtRescisao").Value) Then
				pDtResc = oRs("pffDtRescisao").Value
			End If
		End If
		
		CR_f77GetDtRescisao = True
Fim_CR_f77GetDtRescisao: 
		
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		oSql = ""
		Exit Function
		
Erro_CR_f77BuscaDtRescisao: 
		
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "BuscaDtRescisao")
		CR_f77GetDtRescisao = False
		
		Resume Fim_CR_f77GetDtRescisao
		
	End Function
	
	''' <summary>
	''' Returns the contract-extension end date as text, or "" when there is no row or an error. The
	''' "" prefix also maps a null column to "".
	''' </summary>
	Public Function CR_f77GetDtTermProrrogContr(ByVal pCodPessoa As Integer) As String
		On Error GoTo Erro_CR_f77GetDtTermProrrogContr
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = "SELECT pfuDtTermProrrogContr FROM PESSOA_FUNC WHERE pfuCodPessoa = " & pCodPessoa
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		If oRs.EOF Then
			CR_f77GetDtTermProrrogContr = ""
		Else
			CR_f77GetDtTermProrrogContr = "" & oRs("pfuDtTermProrrogContr").Value
		End If
Fim_CR_f77GetDtTermProrrogContr: 
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		Exit Function
		
Erro_CR_f77GetDtTermProrrogContr: 
		
		CR_f77GetDtTermProrrogContr = ""
		Resume Fim_CR_f77GetDtTermProrrogContr
	End Function
	
	
	''' <summary>
	''' Returns tflIdFolha1 for the company and folha type. It gives 0 when there is no row or the
	''' column is null.
	''' </summary>
	Public Function CR_f77GetFolhaBeneficio(ByVal pEmp As String, ByVal pTpFol As String) As Short
		
		Dim oRs As ADODB.Recordset
		Dim oSql As String
		oSql = ""
		
		' Errors are not routed to a handler. Execution continues at the next statement, and the
		' result keeps its 0 default unless a later assignment succeeds.
		On Error Resume Next
		CR_f77GetFolhaBeneficio = 0
		
		oSql = "SELECT * FROM TIPOFOLHA" & " WHERE tflCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
		oSql = oSql & " AND tflCodFolha='" & Replace(pTpFol, "'", "''") & "'"
		
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		
		If oRs.EOF Then
			CR_f77GetFolhaBeneficio = 0
		ElseIf VBLibrary.VB6VariantMethods.IsNull6(oRs("tflIdFolha1").Value) Then 
			CR_f77GetFolhaBeneficio = 0
		Else
			CR_f77GetFolhaBeneficio = oRs("tflIdFolha1").Value
		End If
		
		oRs.Close()
		oRs = Nothing
		
		oSql = ""
		
	End Function
	
	''' <summary>
	''' Returns 1 when the folha type is marked for the requested process and 2 when it is not. It
	''' returns 0 when there is no TIPOFOLHA row, or when pTpProcesso is not 1 to 6 after the turn
	''' mapping below.
	''' </summary>
	Public Function CR_f77GetFolhaProcesso(ByVal pTpProcesso As Short, ByVal pEmp As String, ByVal pTpFol As String) As Short
		
		Dim oRs As ADODB.Recordset
		Dim oSql As String
		oSql = ""
		
		On Error Resume Next
		CR_f77GetFolhaProcesso = 0
		
		Dim iCodFolha2, jJtp, iProcesso As Short
		Dim iFerias1, iFerias2, iAbono As Short
		Dim iRecisao As Short
		Dim iDecTerc1 As Short
		Dim iVinculoESocial As Short
		'Turnos São Seis processos de folha de 1 a 6
		If Left(CStr(pTpProcesso), 1) = 6 Then
			iProcesso = Val(Right(pTpProcesso, 1))
			pTpProcesso = 6
		End If
		
		oSql = "SELECT * FROM TIPOFOLHA" & " WHERE tflCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
		oSql = oSql & " AND tflCodFolha='" & Replace(pTpFol, "'", "''") & "'"
		
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		
		If oRs.EOF Then
			CR_f77GetFolhaProcesso = 0
		Else
			If pTpProcesso = 6 Then
				' A null or blank eSocial folha type sets 0 here, but the pTpProcesso = 6 branch
				' further down still runs and overwrites the result with 2.
				If VBLibrary.VB6VariantMethods.IsNull6(oRs("tflESTpFolhaESocial").Value) Then
					CR_f77GetFolhaProcesso = 0
				ElseIf Trim(oRs("tflESTpFolhaESocial").Value) = "" Then 
					CR_f77GetFolhaProcesso = 0
				Else
					If iProcesso = 1 Then
						' Sub-process 1 is marked for eSocial types 1, 4, 5 and 6, and sub-process
						' 2 only for type 3. Any other sub-process leaves iVinculoESocial at 0.
						If oRs("tflESTpFolhaESocial").Value = 1 Or oRs("tflESTpFolhaESocial").Value = 4 Or oRs("tflESTpFolhaESocial").Value = 5 Or oRs("tflESTpFolhaESocial").Value = 6 Then
							iVinculoESocial = 1
						Else
							iVinculoESocial = 0
						End If
					ElseIf iProcesso = 2 Then 
						If oRs("tflESTpFolhaESocial").Value = 3 Then
							iVinculoESocial = 1
						Else
							iVinculoESocial = 0
						End If
					End If
				End If
			ElseIf VBLibrary.VB6VariantMethods.IsNull6(oRs("tflIdFolha2").Value) Then 
				' As with the eSocial column, a null or blank tflIdFolha2 leaves every flag at 0.
				' The final selection then returns 2 for processes 1 to 5, not 0.
				CR_f77GetFolhaProcesso = 0
			ElseIf Trim(oRs("tflIdFolha2").Value) = "" Then 
				CR_f77GetFolhaProcesso = 0
			Else
				iCodFolha2 = oRs("tflIdFolha2").Value
				
				' verifica qual o bit foi selecionado ...
				For jJtp = 4 To 0 Step -1
					If jJtp = 4 Then
						If iCodFolha2 >= 16 Then
							iDecTerc1 = 1
							iCodFolha2 = iCodFolha2 - 16
						Else
							iDecTerc1 = 0
						End If
					ElseIf jJtp = 3 Then 
						If iCodFolha2 >= 8 Then
							iAbono = 1
							iCodFolha2 = iCodFolha2 - 8
						Else
							iAbono = 0
						End If
					ElseIf jJtp = 2 Then 
						If iCodFolha2 >= 4 Then
							iRecisao = 1
							iCodFolha2 = iCodFolha2 - 4
						Else
							iRecisao = 0
						End If
					ElseIf jJtp = 1 Then 
						If iCodFolha2 >= 2 Then
							iFerias2 = 1
							iCodFolha2 = iCodFolha2 - 2
						Else
							iFerias2 = 0
						End If
					ElseIf jJtp = 0 Then 
						If iCodFolha2 >= 1 Then
							iFerias1 = 1
							iCodFolha2 = iCodFolha2 - 1
						Else
							iFerias1 = 0
						End If
					End If
				Next jJtp
			End If
			
			' Each process number from 1 to 6 selects one flag. A set flag gives 1 and a clear
			' flag gives 2.
			If pTpProcesso = 1 Then
				If iFerias1 = 1 Then
					CR_f77GetFolhaProcesso = 1
				Else
					CR_f77GetFolhaProcesso = 2
				End If
			ElseIf pTpProcesso = 2 Then 
				If iFerias2 = 1 Then
					CR_f77GetFolhaProcesso = 1
				Else
					CR_f77GetFolhaProcesso = 2
				End If
			ElseIf pTpProcesso = 3 Then 
				If iRecisao = 1 Then
					CR_f77GetFolhaProcesso = 1
				Else
					CR_f77GetFolhaProcesso = 2
				End If
			ElseIf pTpProcesso = 4 Then 
				If iAbono = 1 Then
					CR_f77GetFolhaProcesso = 1
				Else
					CR_f77GetFolhaProcesso = 2
				End If
			ElseIf pTpProcesso = 5 Then 
				If iDecTerc1 = 1 Then
					CR_f77GetFolhaProcesso = 1
				Else
					CR_f77GetFolhaProcesso = 2
				End If
			ElseIf pTpProcesso = 6 Then 
				If iVinculoESocial = 1 Then
					CR_f77GetFolhaProcesso = 1
				Else
					CR_f77GetFolhaProcesso = 2
				End If
			End If
		End If
		
		' Close is called without a Nothing check. It relies on On Error Resume Next when the
		' query failed.
		oRs.Close()
		oRs = Nothing
		
		oSql = ""
		
	End Function
	
	''' <summary>
	''' Finds the lotação of the latest HIST_LOTACAO entry strictly before pDataF. An entry on
	''' pDataF itself is excluded. The result is True with an empty code when none exists.
	''' </summary>
	Public Function CR_f77GetHistLotAnterior(ByVal pCodPessoa As Integer, ByVal pDataF As Object, ByVal pCodEmp As String, ByVal pNroFilial As Short, ByRef pCodLotacao As String) As Boolean
		
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = ""
		
		On Error GoTo Erro_CR_f77GetHistLotAnterior
		
		CR_f77GetHistLotAnterior = False
		pCodLotacao = ""
		
		oSql = "SELECT hltCodLotacao "
		oSql = oSql & " FROM HIST_LOTACAO "
		oSql = oSql & " WHERE "
		oSql = oSql & " hltCodPessoa = " & pCodPessoa
		' CR_FormatData renders the date for the database class in BDClasse, so the literal
		' matches that database's syntax.
		oSql = oSql & " AND hltDataEntrada < " & CR77Lib.oLib.CR_FormatData(pDataF, CR77LibLogin.HSIS.BDClasse)
		oSql = oSql & " ORDER BY hltDataEntrada DESC"
		
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		
		If Not oRs.EOF Then
			' Without the "" prefix, a null hltCodLotacao raises an error, and the handler clears
			' the output and returns False.
			pCodLotacao = oRs("hltCodLotacao").Value
		End If
		
		CR_f77GetHistLotAnterior = True
Fim_CR_f77GetHistLotAnterior: 
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		Exit Function
		
Erro_CR_f77GetHistLotAnterior: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Hist.Lotação Anterior do Colaborador")
		pCodLotacao = ""
		CR_f77GetHistLotAnterior = False
		Resume Fim_CR_f77GetHistLotAnterior
		
	End Function
	
	''' <summary>
	''' Like the previous lookup, but with &lt;=, so it finds the lotação in effect on pDataF and
	''' also returns its entry date. An entry dated exactly pDataF counts.
	''' </summary>
	Public Function CR_f77GetHistLotPessoa(ByVal pCodPessoa As Integer, ByVal pDataF As Object, ByVal pCodEmp As String, ByVal pNroFilial As Short, ByRef pCodLotacao As String, ByRef pDataEntrada As Object) As Boolean
		
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = ""
		
		On Error GoTo Erro_CR_f77GetHistLotPessoa
		
		CR_f77GetHistLotPessoa = False
		pCodLotacao = ""
		' pDataEntrada is an Object. It is reset to "" rather than to a date, and it keeps "" when
		' nothing is found.
		pDataEntrada = ""
		
		oSql = "SELECT hltDataEntrada,hltCodLotacao "
		oSql = oSql & " FROM HIST_LOTACAO "
		oSql = oSql & " WHERE "
		oSql = oSql & " hltCodPessoa = " & pCodPessoa
		oSql = oSql & " AND hltDataEntrada <= " & CR77Lib.oLib.CR_FormatData(pDataF, CR77LibLogin.HSIS.BDClasse)
		oSql = oSql & " ORDER BY hltDataEntrada DESC"
		
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		
		If Not oRs.EOF Then
			pCodLotacao = oRs("hltCodLotacao").Value
			pDataEntrada = oRs("hltDataEntrada").Value
		End If
		
		CR_f77GetHistLotPessoa = True
Fim_CR_f77GetHistLotPessoa: 
		
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		Exit Function
		
Erro_CR_f77GetHistLotPessoa: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Lotação Anterior do Colaborador")
		pCodLotacao = ""
		pDataEntrada = ""
		CR_f77GetHistLotPessoa = False
		Resume Fim_CR_f77GetHistLotPessoa
		
	End Function
	
	''' <summary>
	''' Returns through pCodcargo the cargo of the latest salary-history row strictly before pDataF.
	''' The result is True with an empty code when there is none.
	''' </summary>
	Public Function CR_f77GetHistSalAnterior(ByVal pCodPessoa As Integer, ByVal pDataF As Object, ByVal pCodEmp As String, ByVal pNroFilial As Short, ByRef pCodcargo As String) As Boolean
		
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = ""
		
		On Error GoTo Erro_CR_f77GetHistSalAnterior
		
		CR_f77GetHistSalAnterior = False
		pCodcargo = ""
		
		oSql = "SELECT * FROM RGL_HISTORICO_SALARIAL "
		oSql = oSql & " WHERE "
		oSql = oSql & " CodPessoa = " & pCodPessoa
		oSql = oSql & " AND DataAlteracao < " & CR77Lib.oLib.CR_FormatData(pDataF, CR77LibLogin.HSIS.BDClasse)
		oSql = oSql & " ORDER BY DataAlteracao DESC"
		
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		
		If Not oRs.EOF Then
			pCodcargo = "" & oRs("CodCargo").Value
		End If
		
		CR_f77GetHistSalAnterior = True
Fim_CR_f77GetHistSalAnterior: 
		
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		Exit Function
		
Erro_CR_f77GetHistSalAnterior: 
		
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Histórico de Cargo Anterior do Colaborador")
		pCodcargo = ""
		CR_f77GetHistSalAnterior = False
		Resume Fim_CR_f77GetHistSalAnterior
		
	End Function
	
	''' <summary>
	''' Uses the &lt;= form of the salary-history lookup. It returns the cargo, its Denominacao and
	''' the change date for the row in effect on pDataF.
	''' </summary>
	Public Function CR_f77GetHistSalPessoa(ByVal pCodPessoa As Integer, ByVal pDataF As Object, ByVal pCodEmp As String, ByVal pNroFilial As Short, ByRef pCodcargo As String, ByRef pDenomCargo As String, ByRef pDataAlteracao As Object) As Boolean
		
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = ""
		
		On Error GoTo Erro_CR_f77GetHistSalPessoa
		
		CR_f77GetHistSalPessoa = False
		pCodcargo = ""
		pDenomCargo = ""
		pDataAlteracao = ""
		
		oSql = "SELECT * FROM RGL_HISTORICO_SALARIAL "
		oSql = oSql & " WHERE "
		oSql = oSql & " CodPessoa = " & pCodPessoa
		oSql = oSql & " AND DataAlteracao <= " & CR77Lib.oLib.CR_FormatData(pDataF, CR77LibLogin.HSIS.BDClasse)
		oSql = oSql & " ORDER BY DataAlteracao DESC"
		
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		
		If Not oRs.EOF Then
			pCodcargo = "" & oRs("CodCargo").Value
			pDenomCargo = "" & oRs("Denominacao").Value
			' DataAlteracao keeps the raw column value, not a string.
			pDataAlteracao = oRs("DataAlteracao").Value
		End If
		
		CR_f77GetHistSalPessoa = True
Fim_CR_f77GetHistSalPessoa: 
		
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		Exit Function
		
Erro_CR_f77GetHistSalPessoa: 
		
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Hist. Sal. Anterior do Colaborador")
		pCodcargo = ""
		pDenomCargo = ""
		pDataAlteracao = ""
		CR_f77GetHistSalPessoa = False
		Resume Fim_CR_f77GetHistSalPessoa
		
	End Function
	
	''' <summary>
	''' Like CR_f77GetHistSalPessoa, but it also filters by company and filial and returns only the
	''' change date. That date is the latest salary-history change on or before pDataF for that
	''' company and filial.
	''' </summary>
	Public Function CR_f77GetDataEntradaCargo(ByVal pCodEmpresa As Object, ByVal pNroFilial As Short, ByVal pCodPessoa As Integer, ByVal pDataF As String, ByRef pDataAlteracao As String) As Boolean
		
		Dim oSql As String
		Dim oRs As ADODB.Recordset
		oSql = ""
		
		On Error GoTo Erro_CR_f77GetDataEntradaCargo
		
		CR_f77GetDataEntradaCargo = False
		pDataAlteracao = ""
		
		oSql = "SELECT * FROM RGL_HISTORICO_SALARIAL "
		oSql = oSql & " WHERE "
		oSql = oSql & " CodPessoa = " & pCodPessoa
		' pCodEmpresa is an Object. Prefixing "" turns it into a string before the quotes are
		' doubled.
		oSql = oSql & " AND CodEmpresa ='" & Replace("" & pCodEmpresa, "'", "''") & "'"
		oSql = oSql & " AND NroFilial =" & pNroFilial
		oSql = oSql & " AND DataAlteracao <= " & CR77Lib.oLib.CR_FormatData(pDataF, CR77LibLogin.HSIS.BDClasse)
		oSql = oSql & " ORDER BY DataAlteracao DESC"
		
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(oSql)
		
		If Not oRs.EOF Then
			' pDataAlteracao is a String, so the date is converted to text here. A null column
			' makes the assignment fail, and the handler returns False.
			pDataAlteracao = oRs("DataAlteracao").Value
		End If
		
		CR_f77GetDataEntradaCargo = True
Fim_CR_f77GetDataEntradaCargo: 
		
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		Exit Function
		
Erro_CR_f77GetDataEntradaCargo: 
		
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "BuscaDataEntradaCargo")
		CR_f77GetDataEntradaCargo = False
		
		Resume Fim_CR_f77GetDataEntradaCargo
		
	End Function
End Class
