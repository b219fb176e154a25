' Lookup functions for rubrics, people, teams, absence types and salary tables. Each one builds a
' SQL string and runs it through HSIS.BDConexao.Execute, then reads the first row of the ADODB
' recordset. It returns one value or fills ByRef outputs. On Error GoTo sends failures to a
' handler that sets a fallback value (empty string, -1 or False) and resumes at Fim, where the
' recordset is closed, so callers get a fallback value instead of an exception. CR_fGetRubVinculo
' differs: it writes values as $[...] markers and runs the SQL that oSQL.CR_Traduz produces.
' Queries that join EMPRESA_DESCRITOR take the company from the class field mvarCodEmpresa instead
' of a parameter.
Option Strict Off
Option Explicit On
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Partial Friend Class o77CRLib
	
	''' <summary>
	''' Returns rubDenominacao for company pEmp and rubric pCodRub, or "" when no row matches or any
	''' error is raised.
	''' </summary>
	Function CR_fGetRubNome(ByVal pEmp As String, ByVal pCodRub As Short) As String
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		sSql = "SELECT rubDenominacao FROM RUBRICA "
		' Doubling single quotes keeps a quote in pEmp from closing the literal, so O'X is sent as
		' 'O''X'.
		sSql = sSql & " WHERE rubCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
		sSql = sSql & " AND rubCodigoRubrica=" & pCodRub
		rs = HSIS.BDConexao.Execute(sSql)
		If rs.EOF Then
			CR_fGetRubNome = ""
		Else
			CR_fGetRubNome = rs.Fields("rubDenominacao").Value
		End If
		
' Fim is reached after normal completion and through Resume from the handler; the Nothing check
' covers an error raised before Execute assigned rs.
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		CR_fGetRubNome = ""
		Resume Fim
		
	End Function
	
	''' <summary>
	''' pModo chooses the column: 0 gives rubTipo, 1 gives rubComposicao, 2 joins both, so "A" and
	''' "B" give "AB"; any other mode returns without assigning a result.
	''' </summary>
	Function CR_fGetRubTipoNat(ByVal pEmp As String, ByVal pCodRub As Object, ByVal pModo As Short) As String
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		sSql = "SELECT rubTipo, rubComposicao FROM RUBRICA "
		sSql = sSql & " WHERE rubCodEmpresa ='" & Replace(pEmp, "'", "''") & "'"
		' CLng raises an error when pCodRub cannot be converted, and the handler turns that into
		' "".
		sSql = sSql & " AND rubCodigoRubrica = " & CLng(pCodRub)
		rs = HSIS.BDConexao.Execute(sSql)
		If rs.EOF Then
			CR_fGetRubTipoNat = ""
		Else
			Select Case pModo
				Case 0
					CR_fGetRubTipoNat = rs.Fields("rubTipo").Value
				Case 1
					CR_fGetRubTipoNat = rs.Fields("rubComposicao").Value
				Case 2
					CR_fGetRubTipoNat = rs.Fields("rubTipo").Value & rs.Fields("rubComposicao").Value
			End Select
		End If
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		sSql = ""
		Exit Function
		
ErrorHandler: 
		CR_fGetRubTipoNat = ""
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Returns the rubric code bound to pVinc for company pEmp. A missing binding shows message 251
	''' through oErr.CR_Msg with the binding in the text and returns -1; a runtime error returns -1
	''' with no message.
	''' </summary>
	Function CR_fGetRubVincGeral(ByVal pEmp As String, ByVal pVinc As Object) As Short
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		sSql = "SELECT rubCodigoRubrica FROM RUBRICA WHERE "
		sSql = sSql & " rubCodEmpresa ='" & Replace(pEmp, "'", "''") & "'"
		sSql = sSql & " AND rubVinculacao ='" & Replace(CStr(pVinc), "'", "''") & "'"
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		If rs.EOF Then
			GoTo SemVinculo
		End If
		
		' When several rubrics share the binding, only the first row is used, and with no ORDER BY
		' the database decides which one that is.
		CR_fGetRubVincGeral = rs.Fields("rubCodigoRubrica").Value
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		sSql = ""
		Exit Function
		
SemVinculo: 
		oErr.CR_Msg(251, 16, "Vínculo: " & pVinc)
		CR_fGetRubVincGeral = -1
		GoTo Fim
		
ErrorHandler: 
		CR_fGetRubVincGeral = -1
		Resume Fim
		
	End Function
	
	
	''' <summary>
	''' Finds the rubric whose rubVinculacao matches pVinc, for the company mapped from
	''' mvarCodEmpresa through EMPRESA_DESCRITOR. A non-blank pCdFol adds a join with
	''' TIPOFOLHA_RUBRICA, keeping only rubrics tied to that payroll type.
	''' </summary>
	Function CR_fGetRubVinculo(ByVal pVinc As String, Optional ByVal pCdFol As String = "") As Short
		
		Dim sSql As String
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		sSql = "SELECT rubCodigoRubrica "
		
		' Presetting -1 makes every jump to Fim, whether from a failed translation or an empty
		' result, return -1.
		CR_fGetRubVinculo = -1
		If Trim(pCdFol) <> "" Then
			
			sSql = sSql & " FROM RUBRICA, TIPOFOLHA_RUBRICA, EMPRESA_DESCRITOR "
			
			sSql = sSql & " WHERE rubCodigoRubrica=ttrCodigoRubrica"
			sSql = sSql & " AND rubCodEmpresa = dcrCodEmpRubrica"
			sSql = sSql & " AND ttrCodEmpresa= dcrCodEmpTpFolha"
			' Values wrapped as $[...] are left for oSQL.CR_Traduz, whose result is read from
			' CR_SQLGerado before execution.
			sSql = sSql & " AND dcrCodEmpresa=$[" & mvarCodEmpresa & "]"
			sSql = sSql & " AND ttrTipoFolha=$[" & pCdFol & "]"
			
		Else
			
			sSql = sSql & " FROM RUBRICA,EMPRESA_DESCRITOR"
			
			sSql = sSql & " WHERE rubCodEmpresa = dcrCodEmpRubrica"
			
			sSql = sSql & " AND dcrCodEmpresa=$[" & mvarCodEmpresa & "]"
			
		End If
		
		' Both sides are uppercased, so "abc" and "ABC" match.
		sSql = sSql & " AND UPPER(rubVinculacao) =$[" & UCase(pVinc) & "]"
		
		With oSQL
			If .CR_Traduz(sSql, False) Then
				rs = HSIS.BDConexao.Execute(.CR_SQLGerado)
			Else
				' After a failed translation, rs is still Nothing, so Fim skips Close and the
				' preset -1 is returned.
				oErr.CR_ExibeErros(1019, .CR_MsgErro, 16, "Tradução Sql", 0)
				GoTo Fim
			End If
		End With
		
		If rs.EOF Then
			GoTo Fim
		End If
		
		CR_fGetRubVinculo = rs.Fields("rubCodigoRubrica").Value
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		' This handler, unlike most in the class, reports the runtime error through oErr before
		' returning -1.
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Vínculo da Rubrica", 0)
		CR_fGetRubVinculo = -1
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Returns pfiSexo for the person, or -1 when no row exists or any error is raised.
	''' </summary>
	Function CR_fGetSexo(ByVal pCodPessoa As Object) As Short
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		sSql = "SELECT pfiSexo FROM PESSOA_FISICA WHERE pfiCodPessoa = " & CLng(pCodPessoa)
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		If rs.EOF Then
			CR_fGetSexo = -1
		Else
			CR_fGetSexo = rs.Fields("pfiSexo").Value
		End If
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		CR_fGetSexo = -1
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Returns the person's situation as a two-digit code. Rows with code '1' are excluded and the
	''' newest sitDataInicio comes first; only that row is examined.
	''' </summary>
	Function CR_fGetSitFuncPessoa(ByVal pCodPessoa As Object) As String
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		sSql = "SELECT * FROM SITUACAO_PESSOA WHERE"
		sSql = sSql & " sitCodPessoa=" & CLng(pCodPessoa)
		sSql = sSql & " AND sitCodSituacao <> '1'"
		sSql = sSql & " ORDER BY sitCodPessoa ASC, sitDataInicio DESC"
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		' With no row the result is "01". An open row (Null sitDataFim) gives its code padded by
		' "0#", so 5 becomes "05". A closed row with code 3 gives "03", one that ended before
		' today gives "01", and any other closed row gives its padded code.
		If Not rs.EOF Then
			If IsNull6(rs.Fields("sitDataFim").Value) Then
				CR_fGetSitFuncPessoa = Format6(rs.Fields("sitCodSituacao").Value, "0#", 0, 0)
			ElseIf Val(rs.Fields("sitCodSituacao").Value) = 3 Then
				CR_fGetSitFuncPessoa = "03"
			Else
				' Both dates are formatted year first and zero-padded, so string order matches
				' date order.
				If Format6(rs.Fields("sitDataFim").Value, "yyyy/mm/dd", 0, 0) < Format6(Today, "yyyy/mm/dd", 0, 0) Then
					CR_fGetSitFuncPessoa = "01"
				Else
					CR_fGetSitFuncPessoa = Format6(rs.Fields("sitCodSituacao").Value, "0#", 0, 0)
				End If
			End If
		Else
			CR_fGetSitFuncPessoa = "01"
		End If
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		CR_fGetSitFuncPessoa = ""
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Follows the same decisions as CR_fGetSitFuncPessoa but returns text: cadDenominacao from
	''' SITUACAO matched on cadReserva, "Demitido" for code 3, and "Ativo" wherever the code version
	''' returns "01". A situation with no matching SITUACAO row is dropped by the join.
	''' </summary>
	Function CR_fGetSitFuncPessoaDescr(ByVal pCodPessoa As Object) As String
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		sSql = "SELECT * FROM SITUACAO_PESSOA, SITUACAO "
		sSql = sSql & " WHERE"
		sSql = sSql & " sitCodSituacao=cadReserva"
		sSql = sSql & " AND sitCodPessoa=" & CLng(pCodPessoa)
		sSql = sSql & " AND sitCodSituacao <> '1'"
		sSql = sSql & " ORDER BY sitCodPessoa ASC, sitDataInicio DESC"
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		If Not rs.EOF Then
			If IsNull6(rs.Fields("sitDataFim").Value) Then
				CR_fGetSitFuncPessoaDescr = rs.Fields("cadDenominacao").Value
			ElseIf Val(rs.Fields("sitCodSituacao").Value) = 3 Then
				CR_fGetSitFuncPessoaDescr = "Demitido"
			Else
				If Format6(rs.Fields("sitDataFim").Value, "yyyy/mm/dd", 0, 0) < Format6(Today, "yyyy/mm/dd", 0, 0) Then
					CR_fGetSitFuncPessoaDescr = "Ativo"
				Else
					CR_fGetSitFuncPessoaDescr = rs.Fields("cadDenominacao").Value
				End If
			End If
		Else
			CR_fGetSitFuncPessoaDescr = "Ativo"
		End If
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		CR_fGetSitFuncPessoaDescr = ""
		Resume Fim
		
	End Function
	
	''' <summary>
	''' When pQual is 0 it reads the active salary table from CES_TABSAL_VIGENCIA joined with its
	''' header; any other value reads CES_TABREF_VIGENCIA. It returns True whenever the query runs,
	''' even with no row, and False only after an error has been shown in a message box.
	''' </summary>
	Function CR_fGetTabSalVigente(ByVal pQual As Short, ByVal pCodGrupo As String, ByRef rCodTabela As String, ByRef rVigencia As Object, Optional ByVal pTabVincSind As Short = 0, Optional ByVal pCodSind As String = "") As Boolean
		Dim sSql As String
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		sSql = ""
		rCodTabela = ""
		' Clearing the outputs first means callers get "" when no active table exists or an error
		' is raised.
		rVigencia = ""
		
		If pQual = 0 Then
			sSql = "SELECT T.Codtabela,T.DataVigencia FROM CES_TABSAL_VIGENCIA T, CES_TABSAL_HEADER TH, EMPRESA_DESCRITOR ED "
			sSql = sSql & " WHERE ED.dcrCodEmpcargo=T.CodEmpresa"
			sSql = sSql & " AND T.CodEmpresa=TH.CodEmpresa"
			sSql = sSql & " AND T.CodGrupo=TH.CodGrupo"
			sSql = sSql & " AND T.CodTabela=TH.CodTabela"
			sSql = sSql & " AND ED.dcrCodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "'"
			sSql = sSql & " AND T.CodGrupo = '" & Replace(pCodGrupo, "'", "''") & "'"
			sSql = sSql & " AND T.Ativa=1"
			' Only when pTabVincSind is 1 is the header filtered by pCodSind.
			If pTabVincSind = 1 Then
				sSql = sSql & " AND TH.CodSindicato='" & Replace(pCodSind, "'", "''") & "'"
			End If
		Else
			sSql = "SELECT T.Codtabela,T.DataVigencia FROM CES_TABREF_VIGENCIA T, EMPRESA_DESCRITOR ED "
			sSql = sSql & " WHERE ED.dcrCodEmpcargo=T.CodEmpresa"
			sSql = sSql & " AND ED.dcrCodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "'"
			sSql = sSql & " AND T.CodGrupo = '" & Replace(pCodGrupo, "'", "''") & "'"
			sSql = sSql & " AND T.Ativa=1"
		End If
		
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		If Not rs.EOF Then
			rCodTabela = rs.Fields("CodTabela").Value
			' rVigencia is returned as a dd/mm/yyyy string, not as a date value.
			rVigencia = Format6(rs.Fields("DataVigencia").Value, "dd/mm/yyyy", 0, 0)
		End If
		
		CR_fGetTabSalVigente = True
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		MsgBox6(Err.Description, MsgBoxStyle.OkOnly, Nothing)
		CR_fGetTabSalVigente = False
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Fills the home, mobile and work phone outputs from PESSOA_PESS; a Null column or a missing
	''' person leaves "". It returns True whenever the query runs.
	''' </summary>
	Function CR_fGetTelefones(ByVal pCodPessoa As Integer, ByRef pTelef As String, ByRef pTelCel As String, ByRef pTelCom As String) As Boolean
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		CR_fGetTelefones = False
		pTelef = ""
		pTelCel = ""
		pTelCom = ""
		
		sSql = "SELECT pesTelefone, pesTelCelular, pesTelComercial FROM PESSOA_PESS"
		sSql = sSql & " WHERE pesCodPessoa = " & pCodPessoa
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		If Not rs.EOF Then
			If Not IsNull6(rs.Fields("pesTelefone").Value) Then pTelef = rs.Fields("pesTelefone").Value
			If Not IsNull6(rs.Fields("pesTelCelular").Value) Then pTelCel = rs.Fields("pesTelCelular").Value
			If Not IsNull6(rs.Fields("pesTelComercial").Value) Then pTelCom = rs.Fields("pesTelComercial").Value
		End If
		
		CR_fGetTelefones = True
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		CR_fGetTelefones = False
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Finds the team linked to lotação pCodLot by counting the joined rows. Exactly one row fills
	''' the code and denomination; several rows clear both outputs but still return True; no row
	''' returns False.
	''' </summary>
	Function CR_fGetTimePessoa(ByVal pEmp As String, ByVal pCodLot As String, ByRef pCodTime As String, ByRef pDenomTime As String) As Boolean
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		Dim mQT As Short
		
		On Error GoTo ErrorHandler
		
		CR_fGetTimePessoa = False
		pCodTime = ""
		pDenomTime = ""
		
		sSql = "SELECT * FROM LOTACAO_TIME, PROJETO_TIME"
		
		sSql = sSql & " WHERE ltmCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
		sSql = sSql & " AND ltmCodLotacao = '" & Replace(pCodLot, "'", "''") & "'"
		sSql = sSql & " AND ltmCodTime = CodTime"
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		If Not rs.EOF Then
			mQT = 0
			Do While (Not rs.EOF)
				mQT = mQT + 1
				pCodTime = "" & rs.Fields("CodTime").Value
				pDenomTime = "" & rs.Fields("Denominacao").Value
				CR_fGetTimePessoa = True
				rs.MoveNext()
			Loop 
			' With two rows, the loop leaves the second row's values and mQT = 2, so the outputs
			' are cleared: an ambiguous lotação reports success with no team.
			If mQT > 1 Then
				pCodTime = ""
				pDenomTime = ""
				CR_fGetTimePessoa = True
			End If
		End If
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Busca Time da Lotação")
		pCodTime = ""
		pDenomTime = ""
		CR_fGetTimePessoa = False
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Returns True only when pCodTime is linked to the lotação and also has a matching
	''' PROJETO_TIME row; errors are reported and give False.
	''' </summary>
	Function CR_fGetTimeValida(ByVal pEmp As String, ByVal pCodLot As String, ByVal pCodTime As String) As Boolean
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		CR_fGetTimeValida = False
		
		sSql = "SELECT * FROM LOTACAO_TIME, PROJETO_TIME"
		
		sSql = sSql & " WHERE ltmCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
		sSql = sSql & " AND ltmCodLotacao = '" & Replace(pCodLot, "'", "''") & "'"
		sSql = sSql & " AND ltmCodTime = '" & Replace(pCodTime, "'", "''") & "'"
		sSql = sSql & " AND ltmCodTime = CodTime"
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		If Not rs.EOF Then
			CR_fGetTimeValida = True
		End If
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Valida Time da Lotação")
		CR_fGetTimeValida = False
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Returns "code-denomination", so "10" with denomination "X" gives "10-X". It falls back to
	''' pCod alone when no row or a Null denomination is found, and returns "" only on error.
	''' </summary>
	Function CR_fGetTipoAfastDenominacao(ByVal pCod As String) As String
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		CR_fGetTipoAfastDenominacao = ""
		
		sSql = "SELECT tafDenominacao FROM TIPO_AFASTAMENTO "
		sSql = sSql & " WHERE tafTipoAfastamento ='" & Replace(pCod, "'", "''") & "'"
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		If Not rs.EOF Then
			If Not IsNull6(rs.Fields("tafDenominacao").Value) Then
				CR_fGetTipoAfastDenominacao = pCod & "-" & rs.Fields("tafDenominacao").Value
			Else
				CR_fGetTipoAfastDenominacao = pCod
			End If
		Else
			CR_fGetTipoAfastDenominacao = pCod
		End If
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		CR_fGetTipoAfastDenominacao = ""
		Resume Fim
		
	End Function
	
	Function CR_f77GetTipoAfastIntegrESocial(ByVal pCod As String) As Short
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		' The default is set before the lookup and is kept when no row or a Null is found. This is
		' a string comparison, so "49" gives 1 and "50" gives 0, but "100" also gives 1.
		If pCod < "50" Then
			CR_f77GetTipoAfastIntegrESocial = 1
		Else
			CR_f77GetTipoAfastIntegrESocial = 0
		End If
		
		sSql = "SELECT tafESIntegraESocial FROM TIPO_AFASTAMENTO "
		sSql = sSql & " WHERE tafTipoAfastamento ='" & Replace(pCod, "'", "''") & "'"
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		If Not rs.EOF Then
			If Not IsNull6(rs.Fields("tafESIntegraESocial").Value) Then
				' A non-Null stored tafESIntegraESocial overrides the default; errors return 1.
				CR_f77GetTipoAfastIntegrESocial = rs.Fields("tafESIntegraESocial").Value
			End If
		End If
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		CR_f77GetTipoAfastIntegrESocial = 1
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Returns tafESCodESocial as text, or "" when the type is missing, the column is Null or an
	''' error is raised.
	''' </summary>
	Function CR_f77GetTipoAfastESocial(ByVal pCod As String) As String
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		CR_f77GetTipoAfastESocial = ""
		
		sSql = "SELECT tafESCodESocial FROM TIPO_AFASTAMENTO "
		sSql = sSql & " WHERE tafTipoAfastamento ='" & Replace(pCod, "'", "''") & "'"
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		If Not rs.EOF Then
			If Not IsNull6(rs.Fields("tafESCodESocial").Value) Then
				CR_f77GetTipoAfastESocial = "" & rs.Fields("tafESCodESocial").Value
			End If
		End If
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		CR_f77GetTipoAfastESocial = ""
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Returns depTipoBeneficiario for dependent pNroDep of the person, or "" when none exists.
	''' Errors are reported through oErr.CR_TrataErros before returning "".
	''' </summary>
	Function CR_fGetTipoBenefDepend(ByVal pCodPessoa As Integer, ByVal pNroDep As Short) As String
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		Dim sCodTipoBenef As String = ""
		
		On Error GoTo ErrorHandler
		
		sSql = "SELECT depTipoBeneficiario FROM DEPENDENTE "
		sSql = sSql & " WHERE depCodPessoa = " & pCodPessoa
		sSql = sSql & " AND depNroDepend=" & pNroDep
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		sCodTipoBenef = ""
		If Not rs.EOF Then
			sCodTipoBenef = rs.Fields("depTipoBeneficiario").Value
		End If
		
		CR_fGetTipoBenefDepend = sCodTipoBenef
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
ErrorHandler: 
		oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Tipo de Beneficiário(Depend)")
		CR_fGetTipoBenefDepend = ""
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Returns pffTipoBeneficiario for the person from PESSOA_FIS_FUNC, or "" when no row exists.
	''' Errors are reported before returning "".
	''' </summary>
	Function CR_fGetTipoBeneficiario(ByVal pCodPessoa As Integer) As String
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset
		Dim sCodTipoBenef As String = ""
		
		On Error GoTo ErrorHandler
		
		sSql = "SELECT pffTipoBeneficiario FROM PESSOA_FIS_FUNC "
		sSql = sSql & " WHERE pffCodPessoa = " & pCodPessoa
		
		rs = HSIS.BDConexao.Execute(sSql)
		
		sCodTipoBenef = ""
		If Not rs.EOF Then
			sCodTipoBenef = rs.Fields("pffTipoBeneficiario").Value
		End If
		
		CR_fGetTipoBeneficiario = sCodTipoBenef
		
Fim: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		sSql = ""
		Exit Function
		
ErrorHandler: 
		oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Tipo de Beneficiário")
		CR_fGetTipoBeneficiario = ""
		Resume Fim
		
	End Function
End Class
