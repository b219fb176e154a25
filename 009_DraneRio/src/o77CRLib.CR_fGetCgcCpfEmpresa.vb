' Looks up single values in the database for the rest of the class: a branch's tax identifier, the
' name of a unit's responsible person, cost-centre and unit codes, accounting codes, and legal
' codes for admissions, leaves, dismissals and transfers. Each lookup builds its SQL text with
' single quotes doubled and runs it on the shared connection CR77LibLogin.ZENTATRA.BDConexao. Only
' the first returned row is read. Most functions close the recordset at label Fecha, and on any
' error they jump to Err_Renamed, which resets the result to its empty default ("", 0 or False)
' and resumes at Fecha so the recordset is still closed. The code lookups that fill ByRef
' arguments return a Boolean that reports whether the query ran, not whether a row was found.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary
Partial Friend Class o77CRLib

	''' <summary>
	''' Returns the trimmed filCGCCompleto of the FILIAL row for company pEmp and branch pNroFilial.
	''' When that column is Null or blank it returns filCPFNumero instead, and it returns "" when no
	''' row matches.
	''' </summary>
	Public Function CR_fGetCgcCpfEmpresa(ByVal pEmp As String, ByVal pNroFilial As Short) As String

		Dim sSQL As String
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		' Set before the query because the error handler below does not assign a result, so a
		' failure still yields "".
		CR_fGetCgcCpfEmpresa = ""

		' Doubling quotes keeps a code such as O'K a single literal, giving 'O''K'.
		sSQL = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(pEmp, "'", "''") & "' "
		' pNroFilial is a Short, so it is appended unquoted as a plain number.
		sSQL = sSQL & " AND filNroFilial = " & CStr(pNroFilial)

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If Not rs.EOF Then

			' AndAlso short-circuits, so Trim is never called on a Null value, which would raise a
			' conversion error.
			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("filCGCCompleto").Value) AndAlso Trim(rs.Fields("filCGCCompleto").Value) <> "" Then
				CR_fGetCgcCpfEmpresa = Trim(rs.Fields("filCGCCompleto").Value)
			Else
				' If filCPFNumero is Null, Trim raises, and the function returns the "" set at the
				' start.
				CR_fGetCgcCpfEmpresa = Trim(rs.Fields("filCPFNumero").Value)
			End If

		End If

Fecha:
		' rs stays Nothing when Execute itself failed, and this check stops the cleanup from
		' raising a second error.
		If Not (rs Is Nothing) Then
			rs.Close()
		End If
		rs = Nothing

		Exit Function

Err_Renamed:
		' Resume clears the error state before continuing at Fecha, so the recordset is closed on
		' the error path as well.
		Resume Fecha

	End Function

	''' <summary>
	''' pTpEmp selects which column is returned: "1" gives filCGCCompleto, "2" gives filCPFNumero,
	''' and any other value, including "", gives filCEINumero. The pTpEmp value "3", for example,
	''' returns the trimmed filCEINumero.
	''' </summary>
	Public Function CR_fGetCgcCpfCompleto(ByVal pTpEmp As String, ByVal pNroFilial As Short) As String

		Dim sSQL As String

		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		CR_fGetCgcCpfCompleto = ""

		' The company comes from the class field mvarCodEmpresa, not from a parameter, so that
		' field must be set before this is called.
		sSQL = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "' "
		sSQL = sSQL & " AND filNroFilial = " & CStr(pNroFilial)

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If rs.EOF Then
			CR_fGetCgcCpfCompleto = ""
		Else
			If pTpEmp = "1" Then
				CR_fGetCgcCpfCompleto = Trim(rs.Fields("filCGCCompleto").Value)
			ElseIf pTpEmp = "2" Then
				CR_fGetCgcCpfCompleto = Trim(rs.Fields("filCPFNumero").Value)
			Else
				CR_fGetCgcCpfCompleto = Trim(rs.Fields("filCEINumero").Value)
			End If
		End If

Fecha:
		If Not (rs Is Nothing) Then
			rs.Close()
		End If
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetCgcCpfCompleto = ""
		Resume Fecha

	End Function

	''' <summary>
	''' Joins LOTACAO to PESSOA_PESS through lotCodResponsavel to get the full name of the person
	''' responsible for unit pCdLotac in company pEmp.
	''' </summary>
	Public Function CR_fGetChefeLotacao(ByVal pEmp As String, ByVal pCdLotac As String) As String

		Dim sSQL As String
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		sSQL = "SELECT pesNomeExtenso FROM LOTACAO, PESSOA_PESS "
		sSQL = sSQL & " WHERE lotCodResponsavel=pesCodPessoa"
		sSQL = sSQL & " AND lotCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
		sSQL = sSQL & " AND lotCodLotacao = '" & Replace(pCdLotac, "'", "''") & "'"

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If rs.EOF Then
			CR_fGetChefeLotacao = ""
		Else
			' Concatenating with "" turns a Null name into "" instead of raising a conversion
			' error.
			CR_fGetChefeLotacao = "" & rs.Fields("pesNomeExtenso").Value
		End If

Fecha:
		If Not (rs Is Nothing) Then
			rs.Close()
		End If
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetChefeLotacao = ""
		Resume Fecha

	End Function

	''' <summary>
	''' Follows the person to their unit in PESSOA_FUNC, then to that unit's responsible person in
	''' LOTACAO for company pEmp. If several rows match, only the first name is returned.
	''' </summary>
	Public Function CR_fGetChefePessoa(ByVal pEmp As String, ByVal pCdPessoa As Integer) As String

		Dim sSQL As String
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		sSQL = "SELECT pesNomeExtenso FROM PESSOA_FUNC,PESSOA_PESS,LOTACAO "
		sSQL = sSQL & " WHERE pfuCodLotacao=lotCodLotacao"
		sSQL = sSQL & " AND lotCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
		sSQL = sSQL & " AND pesCodPessoa=lotCodResponsavel"
		' pCdPessoa is an Integer, so it is appended as a bare number without quotes.
		sSQL = sSQL & " AND pfuCodPessoa =" & pCdPessoa

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If rs.EOF Then
			CR_fGetChefePessoa = ""
		Else
			CR_fGetChefePessoa = "" & rs.Fields("pesNomeExtenso").Value
		End If

Fecha:
		If Not (rs Is Nothing) Then
			rs.Close()
		End If
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetChefePessoa = ""
		Resume Fecha

	End Function

	''' <summary>
	''' Finds the CONTA_CONTABIL row matching company, chart of accounts, master account and labour
	''' code, and returns its ccoReserva value. CR_fGetCodHistMDO uses the same four filters.
	''' </summary>
	Public Function CR_fGetClasseMDO(ByVal pEmpCtbl As String, ByVal pCodPlano As String, ByVal pContaMestra As String, ByVal pCodMDO As String) As String

		Dim sSQL As String
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		sSQL = "SELECT * FROM CONTA_CONTABIL"
		sSQL = sSQL & " WHERE ccoCodEmpresa ='" & Replace(pEmpCtbl, "'", "''") & "'"
		sSQL = sSQL & " AND ccoCodPlanoContas ='" & Replace(pCodPlano, "'", "''") & "'"
		sSQL = sSQL & " AND ccoCodContaEstrutMestra ='" & Replace(pContaMestra, "'", "''") & "'"
		sSQL = sSQL & " AND ccoCaracFuncCodMaoObra ='" & Replace(pCodMDO, "'", "''") & "'"

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If rs.EOF Then
			CR_fGetClasseMDO = ""
		Else
			CR_fGetClasseMDO = "" & rs.Fields("ccoReserva").Value
		End If

Fecha:
		If Not (rs Is Nothing) Then
			rs.Close()
		End If
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetClasseMDO = ""
		Resume Fecha

	End Function

	''' <summary>
	''' Uses On Error Resume Next instead of the Fecha pattern: a failing statement is skipped and
	''' the result keeps the "" set below. If Execute fails, the later lines that use rsSind also
	''' fail silently. Unlike the other text lookups, the value is returned without Trim.
	''' </summary>
	Public Function CR_fGetCNPJSind(ByRef pCodSind As String) As String

		Dim sSQL As String
		Dim rsSind As ADODB.Recordset

		On Error Resume Next

		CR_fGetCNPJSind = ""

		sSQL = "SELECT * FROM SINDICATO WHERE sinCodSindicato = '" & Replace(pCodSind, "'", "''") & "'"

		rsSind = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If Not rsSind.EOF Then
			' Only a non-null sinCGCCompleto replaces the empty default.
			If Not VB6.VB6VariantMethods.IsNull6(rsSind.Fields("sinCGCCompleto").Value) Then
				CR_fGetCNPJSind = rsSind.Fields("sinCGCCompleto").Value
			End If
		End If
		rsSind.Close()
		rsSind = Nothing
		sSQL = ""
	End Function

	''' <summary>
	''' Maps a unit (pEmpLotac, pCodLotac) to its cost centre through MAPA_CUSTO and returns the
	''' code trimmed, or "" when there is no mapping.
	''' </summary>
	Public Function CR_fGetCodCCusto(ByVal pEmpLotac As String, ByVal pCodLotac As String) As String
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3D22F0F9"'
		Dim sSQL As String
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3D22F0F9"'
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		sSQL = "SELECT mapCodCentroCusto FROM MAPA_CUSTO"
		sSQL = sSQL & " WHERE mapCodEmpresa = '" & Replace(pEmpLotac, "'", "''") & "' "
		sSQL = sSQL & " AND mapCodLotacao = '" & Replace(pCodLotac, "'", "''") & "' "

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If rs.EOF Then
			CR_fGetCodCCusto = ""
		Else
			CR_fGetCodCCusto = Trim(rs.Fields("mapCodCentroCusto").Value)
		End If

		'fecha o cursor
Fecha:
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetCodCCusto = ""
		Resume Fecha

	End Function

	''' <summary>
	''' Same lookup as CR_fGetCodCCusto, but it reads the alternative mapping table MAPA_CUSTOALT.
	''' </summary>
	Public Function CR_fGetCodCCustoAlt(ByVal pEmpLotac As String, ByVal pCodLotac As String) As String
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3D22F0F9"'
		Dim sSQL As String
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3D22F0F9"'
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		sSQL = "SELECT mapCodCentroCusto FROM MAPA_CUSTOALT"
		sSQL = sSQL & " WHERE mapCodEmpresa = '" & Replace(pEmpLotac, "'", "''") & "' "
		sSQL = sSQL & " AND mapCodLotacao = '" & Replace(pCodLotac, "'", "''") & "' "

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If rs.EOF Then
			CR_fGetCodCCustoAlt = ""
		Else
			CR_fGetCodCCustoAlt = Trim(rs.Fields("mapCodCentroCusto").Value)
		End If

		'fecha o cursor
Fecha:
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetCodCCustoAlt = ""
		Resume Fecha

	End Function

	''' <summary>
	''' Returns CCUCODCENTROCUSTOMEGA for cost centre pCodCCus of company pEmpCCus.
	''' </summary>
	Public Function CR_fGetCodCCustoMega(ByVal pEmpCCus As String, ByVal pCodCCus As String) As String
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3D22F0F9"'
		Dim sSQL As String
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3D22F0F9"'
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		sSQL = "select CCUCODCENTROCUSTOMEGA from CENTRO_CUSTO"
		sSQL = sSQL & " WHERE ccuCodEmpresa = '" & Replace(pEmpCCus, "'", "''") & "' "
		sSQL = sSQL & " AND CCUCODCENTROCUSTO = '" & Replace(pCodCCus, "'", "''") & "' "

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If rs.EOF Then
			CR_fGetCodCCustoMega = ""
		Else
			' A Null column makes Trim raise, and the handler then returns "". The surrounding
			' empty strings do not change the trimmed text.
			CR_fGetCodCCustoMega = "" & Trim(rs.Fields("CCUCODCENTROCUSTOMEGA").Value) & ""
		End If

		'fecha o cursor
Fecha:
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetCodCCustoMega = ""
		Resume Fecha

	End Function

	''' <summary>
	''' Returns lotCodLotacaoMega for unit pCodLot of company pEmpLotac. A Null value goes through
	''' the error handler and gives "".
	''' </summary>
	Public Function CR_fGetCodLotacaoMega(ByVal pEmpLotac As String, ByVal pCodLot As String) As String
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3D22F0F9"'
		Dim sSQL As String
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3D22F0F9"'
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		sSQL = "select LOTCODLOTACAOMEGA from LOTACAO"
		sSQL = sSQL & " WHERE lotCodEmpresa = '" & Replace(pEmpLotac, "'", "''") & "' "
		sSQL = sSQL & " AND lotCodLotacao = '" & Replace(pCodLot, "'", "''") & "' "

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If rs.EOF Then
			CR_fGetCodLotacaoMega = ""
		Else
			CR_fGetCodLotacaoMega = "" & Trim(rs.Fields("lotCodLotacaoMega").Value) & ""
		End If

		'fecha o cursor
Fecha:
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetCodLotacaoMega = ""
		Resume Fecha

	End Function

	''' <summary>
	''' Does not look up pEmp directly in MAPA_CUSTO. It first takes dcrCodEmpLotac from
	''' EMPRESA_DESCRITOR and uses that company's mappings. If company A has dcrCodEmpLotac B, the
	''' unit is searched under B.
	''' </summary>
	Public Function CR_f77GetCodCCusto(ByVal pEmp As String, ByVal pCodLotac As String) As String
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3D22F0F9"'
		Dim sSQL As String
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3D22F0F9"'
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		sSQL = "SELECT mapCodCentroCusto FROM MAPA_CUSTO, EMPRESA_DESCRITOR"
		sSQL = sSQL & " WHERE dcrCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
		sSQL = sSQL & " And dcrCodEmpLotac = mapCodEmpresa"
		sSQL = sSQL & " AND mapCodLotacao = '" & Replace(pCodLotac, "'", "''") & "' "

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If rs.EOF Then
			CR_f77GetCodCCusto = ""
		Else
			CR_f77GetCodCCusto = Trim(rs.Fields("mapCodCentroCusto").Value)
		End If

		'fecha o cursor
Fecha:
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_f77GetCodCCusto = ""
		Resume Fecha

	End Function

	''' <summary>
	''' Same CONTA_CONTABIL filters as CR_fGetClasseMDO, but it returns ccoCodHistorico, with 0 for
	''' no row, a Null column or an error.
	''' </summary>
	Public Function CR_fGetCodHistMDO(ByVal pEmpCtbl As String, ByVal pCodPlano As String, ByVal pContaMestra As String, ByVal pCodMDO As String) As Short

		Dim sSQL As String
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		sSQL = "SELECT * FROM CONTA_CONTABIL"
		sSQL = sSQL & " WHERE ccoCodEmpresa ='" & Replace(pEmpCtbl, "'", "''") & "'"
		sSQL = sSQL & " AND ccoCodPlanoContas ='" & Replace(pCodPlano, "'", "''") & "'"
		sSQL = sSQL & " AND ccoCodContaEstrutMestra ='" & Replace(pContaMestra, "'", "''") & "'"
		sSQL = sSQL & " AND ccoCaracFuncCodMaoObra ='" & Replace(pCodMDO, "'", "''") & "'"

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If rs.EOF Then
			CR_fGetCodHistMDO = 0
		Else
			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("ccoCodHistorico").Value) Then
				' With Option Strict Off, the field is converted implicitly to Short. A value
				' outside -32768 to 32767 raises an overflow, and the handler returns 0.
				CR_fGetCodHistMDO = rs.Fields("ccoCodHistorico").Value
			Else
				CR_fGetCodHistMDO = 0
			End If
		End If

Fecha:
		If Not (rs Is Nothing) Then
			rs.Close()
		End If
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetCodHistMDO = 0
		Resume Fecha

	End Function

	''' <summary>
	''' Fills the FGTS, RAIS and CAGED admission codes for pCod from one of three tables selected by
	''' pTpTab. The outputs are cleared first, so a missing row or a Null column leaves "".
	''' </summary>
	Public Function CR_fGetCodLegalAdm(ByVal pTpTab As String, ByVal pCod As String, ByRef pCodFGTS As String, ByRef pCodRAIS As String, ByRef pCodCAGED As String) As Boolean

		Dim sSQL As String
		Dim rs As ADODB.Recordset
		Dim sTab As String

		On Error GoTo Err_Renamed

		CR_fGetCodLegalAdm = False

		pCodFGTS = ""
		pCodRAIS = ""
		pCodCAGED = ""

		' pTpTab is a String compared with numbers, so under Option Strict Off it is converted.
		' "1" selects TPADCAGE, "2" selects TPADFGTS, any other number selects TPADRAIS, and
		' non-numeric text raises an error and returns False.
		If pTpTab = 1 Then
			sTab = "TPADCAGE"
		ElseIf pTpTab = 2 Then
			sTab = "TPADFGTS"
		Else
			sTab = "TPADRAIS"
		End If

		' sTab is always one of the three constants above, so the table name never comes from
		' caller text.
		sSQL = "SELECT * FROM " & sTab
		sSQL = sSQL & " WHERE cadCodDetAssunto ='" & Replace(pCod, "'", "''") & "'"

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If Not rs.EOF Then

			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("cadCodAdmFGTS").Value) Then
				pCodFGTS = rs.Fields("cadCodAdmFGTS").Value
			End If

			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("cadCodAdmRAIS").Value) Then
				pCodRAIS = rs.Fields("cadCodAdmRAIS").Value
			End If

			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("cadCodAdmCAGED").Value) Then
				pCodCAGED = rs.Fields("cadCodAdmCAGED").Value
			End If

		End If

		' Reached even when no row matched, so True means only that the query ran without error.
		CR_fGetCodLegalAdm = True

Fecha:
		If Not (rs Is Nothing) Then
			rs.Close()
		End If
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetCodLegalAdm = False
		Resume Fecha

	End Function

	''' <summary>
	''' pTipo 1 reads the tafCod* columns. Any other value reads the tafRetCod* columns. Both sets
	''' fill the same three outputs.
	''' </summary>
	Public Function CR_fGetCodLegalAfast(ByVal pCod As String, ByRef pCodFGTS As String, ByRef pCodRAIS As String, ByRef pCodCAGED As String, ByVal pTipo As Short) As Boolean

		Dim sSQL As String
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		CR_fGetCodLegalAfast = False

		pCodFGTS = ""
		pCodRAIS = ""
		pCodCAGED = ""

		sSQL = "SELECT * FROM TIPO_AFASTAMENTO "
		sSQL = sSQL & " WHERE tafTipoAfastamento ='" & Replace(pCod, "'", "''") & "'"

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If Not rs.EOF Then

			If pTipo = 1 Then

				If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("tafCodFGTS").Value) Then
					pCodFGTS = rs.Fields("tafCodFGTS").Value
				End If

				If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("tafCodRAIS").Value) Then
					pCodRAIS = rs.Fields("tafCodRAIS").Value
				End If

				If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("tafCodCAGED").Value) Then
					pCodCAGED = rs.Fields("tafCodCAGED").Value
				End If

			Else

				If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("tafRetCodFGTS").Value) Then
					pCodFGTS = rs.Fields("tafRetCodFGTS").Value
				End If

				If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("tafRetCodRAIS").Value) Then
					pCodRAIS = rs.Fields("tafRetCodRAIS").Value
				End If

				If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("tafRetCodCAGED").Value) Then
					pCodCAGED = rs.Fields("tafRetCodCAGED").Value
				End If

			End If

		End If

		CR_fGetCodLegalAfast = True

Fecha:
		If Not (rs Is Nothing) Then
			rs.Close()
		End If
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetCodLegalAfast = False
		Resume Fecha

	End Function

	''' <summary>
	''' Fills the dismissal codes from CAUSARES, reading its cadCodRs* columns. Like the other code
	''' lookups, it returns True when no row is found and False only on error.
	''' </summary>
	Public Function CR_fGetCodLegalResc(ByVal pCod As String, ByRef pCodFGTS As String, ByRef pCodRAIS As String, ByRef pCodCAGED As String) As Boolean

		Dim sSQL As String
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		CR_fGetCodLegalResc = False

		pCodFGTS = ""
		pCodRAIS = ""
		pCodCAGED = ""

		sSQL = "SELECT * FROM CAUSARES "
		sSQL = sSQL & " WHERE cadCodDetAssunto ='" & Replace(pCod, "'", "''") & "'"

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If Not rs.EOF Then

			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("cadCodRsFGTS").Value) Then
				pCodFGTS = rs.Fields("cadCodRsFGTS").Value
			End If

			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("cadCodRsRAIS").Value) Then
				pCodRAIS = rs.Fields("cadCodRsRAIS").Value
			End If

			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("cadCodRsCAGED").Value) Then
				pCodCAGED = rs.Fields("cadCodRsCAGED").Value
			End If

		End If

		CR_fGetCodLegalResc = True

Fecha:
		If Not (rs Is Nothing) Then
			rs.Close()
		End If
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetCodLegalResc = False
		Resume Fecha

	End Function

	''' <summary>
	''' Like the other code lookups, but it reads TIPO_MOVIMENTACAO and also fills pCodESocial from
	''' tpmCodESocial when that column is not Null.
	''' </summary>
	Public Function CR_fGetCodLegalTransf(ByVal pCod As String, ByRef pCodFGTS As String, ByRef pCodRAIS As String, ByRef pCodCAGED As String, ByRef pCodESocial As String) As Boolean

		Dim sSQL As String
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		CR_fGetCodLegalTransf = False

		pCodFGTS = ""
		pCodRAIS = ""
		pCodCAGED = ""

		sSQL = "SELECT * FROM TIPO_MOVIMENTACAO "
		sSQL = sSQL & " WHERE tpmCodTipMovim ='" & Replace(pCod, "'", "''") & "'"

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

		If Not rs.EOF Then

			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("tpmCodFGTS").Value) Then
				pCodFGTS = rs.Fields("tpmCodFGTS").Value
			End If

			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("tpmCodRAIS").Value) Then
				pCodRAIS = rs.Fields("tpmCodRAIS").Value
			End If

			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("tpmCodCAGED").Value) Then
				pCodCAGED = rs.Fields("tpmCodCAGED").Value
			End If

			If Not VB6.VB6VariantMethods.IsNull6(rs.Fields("tpmCodESocial").Value) Then
				pCodESocial = rs.Fields("tpmCodESocial").Value
			End If

		End If

		CR_fGetCodLegalTransf = True

Fecha:
		If Not (rs Is Nothing) Then
			rs.Close()
		End If
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetCodLegalTransf = False
		Resume Fecha

	End Function

	''' <summary>
	''' Returns the person's pfuCodLotacao as text. If several PESSOA_FUNC rows exist for
	''' pCodPessoa, only the first is used.
	''' </summary>
	Public Function CR_fGetCodLotPessoa(ByVal pCodPessoa As Integer) As String

		Dim sSQL As String
		Dim rs As ADODB.Recordset

		On Error GoTo Err_Renamed

		CR_fGetCodLotPessoa = ""
		sSQL = "SELECT pfuCodLotacao FROM PESSOA_FUNC "
		sSQL = sSQL & " WHERE pfuCodPessoa = " & pCodPessoa

		rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)
		If Not rs.EOF Then
			' CStr of a Null column raises, so a Null unit code ends in the handler and returns
			' "".
			CR_fGetCodLotPessoa = CStr(rs.Fields("pfuCodLotacao").Value)
		End If

Fecha:
		If Not (rs Is Nothing) Then
			rs.Close()
		End If
		rs = Nothing

		Exit Function

Err_Renamed:
		CR_fGetCodLotPessoa = ""
		Resume Fecha

	End Function

End Class
