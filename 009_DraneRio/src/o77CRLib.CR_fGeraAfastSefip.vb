' Holds database helpers for the o77CRLib class that run SQL on HSIS.BDConexao and read the ADODB
' recordset that comes back. CR_fGeraAfastSefip reads one person's absences in start-date order
' and merges back-to-back absence and return pairs. It writes the result as new HIST_AFASTAMENTO
' rows under person code 0, and it first deletes the rows that code already holds.
' CR_fGetAvosPessoa counts twelfths from the contract start date. The other functions look up one
' row and hand back fields by return value or ByRef arguments. Each function has its own failure
' value: False, -1 or an empty string.
Imports System.Math
Imports CRLib80.CR77Lib
Imports CRLib80.CR77LibLogin
Imports CRLib80.CR77LibTelaEspLib
Imports CRLib80.CR77LibTelaEsp
Imports ADODB
Imports VBLibrary


Partial Friend Class o77CRLib

	''' <summary>
	''' Emulates GoSub/Return with labels and a stack, so control jumps between shared blocks
	''' instead of running from top to bottom. A "held" absence sits in the local variables, and
	''' each ordered row either extends it or forces it to be written out.
	''' </summary>
	<System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
	Public Function CR_fGeraAfastSefip(ByVal pCodPessoa As Integer) As Boolean

		' Return-address stack. Each Push names where GeraRetorno jumps once a shared block (read,
		' reload, clear, insert) ends: 1 after the first read, 2 after a merge, 3 then 4 then 5
		' for insert, then clear, then read the row, then advance, and 6 after the final insert.
		Dim nStatus As Stack(Of Integer) = New Stack(Of Integer)
		Dim sSql As String = ""
		Dim rs As ADODB.Recordset

		Dim dDataInicioAfast As Object = Nothing
		Dim sTipoAfast As String = ""
		Dim dDataRetorno As Object = Nothing
		Dim sCodAfastREMAG As String = ""
		Dim sCodAfastREMAGRet As String = ""

		On Error GoTo GeraErro

		'DELETA TODOS OS REGISTROS DE AFASTAMENTO (pCodPessoa=0)
		sSql = "DELETE FROM HIST_AFASTAMENTO WHERE"
		' Person code 0 is the scratch output area. Clearing it first means each call leaves only
		' the sequence for this pCodPessoa.
		sSql = sSql & " hafCodPessoa = 0"
		HSIS.BDConexao.Execute(sSql)

		'LÊ TODOS OS AFASTAMENTOS DO FUNCIONÁRIO NO HIST_AFASTAMENTO
		'E GERA A SEQÜÊNCIA DE AFASTAMENTOS E RETORNOS PARA O SEFIP
		sSql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
		sSql = sSql & " hafCodPessoa=" & pCodPessoa

		' Ascending start order is required, because the merge test only compares each row with
		' the absence held just before it.
		sSql = sSql & " ORDER BY hafDataInicioAfast ASC"

		rs = HSIS.BDConexao.Execute(sSql, , 0)
		' A person with no absences returns True and nothing is written.
		If rs.EOF Then
			CR_fGeraAfastSefip = True
			GoTo GeraSai
		Else
			nStatus.Push(1)
		End If
		GoTo GeraLeAfast

GeraVolta1:
		rs.MoveNext()
		GoTo GeraProxAfast

GeraTestaAfast:
		' And binds tighter than Or, so this reads as (type 02 after a held 07) or (type 03 after
		' a held 08). In both cases the row must start exactly one day after the held return date.
		' Example: a held 07 returning on day 10 and a 02 row starting on day 11 are merged.
		If (rs.Fields("hafTipoAfastamento").Value = "02") And (sTipoAfast = "07") And VB6VariantMethods.DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value) = dDataRetorno Or
		   (rs.Fields("hafTipoAfastamento").Value = "03") And (sTipoAfast = "08") And VB6VariantMethods.DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value) = dDataRetorno Then
			' GeraErroRetorno copies this row's type, return date and codes into the held values
			' but keeps the held start date, so the pair becomes one absence.
			nStatus.Push(2)
			GoTo GeraErroRetorno
		End If

		'AFASTAMENTO
		'grava dados do sefip no banco
		nStatus.Push(3)
		' No continuation, so the held absence is complete. It is inserted, then codes 3, 4 and 5
		' clear the held values, load this row and advance.
		GoTo GeraInsert

GeraVolta2:
		rs.MoveNext()
		GoTo GeraProxAfast

GeraVolta3:
		nStatus.Push(4)
		GoTo GeraErroAfast

GeraVolta4:
		nStatus.Push(5)
		GoTo GeraLeAfast

GeraProxRetorno:
		rs.MoveNext()

GeraProxAfast:
		If Not rs.EOF Then GoTo GeraTestaAfast

GeraErroAfastChk:
		' At the end of the rows an absence is still pending unless its type is blank. It is
		' inserted with code 6 pushed, and the function then returns True.
		If sTipoAfast = "" Then
			GoTo GeraErroAfast1
		Else
			nStatus.Push(6)
		End If
		GoTo GeraInsert

GeraErroAfast1:

		CR_fGeraAfastSefip = True

GeraSai:

		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		sSql = ""

		Exit Function

GeraErro:
		' Any runtime error, including the empty-stack raise in GeraRetorno, is reported here and
		' makes the result False. Resume GeraSai still closes the recordset.
		oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Gera Afastamentos Sefip")
		CR_fGeraAfastSefip = False
		Resume GeraSai

GeraLeAfast:

		' Null columns become "" so that the blank test and INSERT formatting always receive a
		' value.
		If Not VB6VariantMethods.IsNull6(rs.Fields("hafDataInicioAfast").Value) Then
			dDataInicioAfast = rs.Fields("hafDataInicioAfast").Value
		Else
			dDataInicioAfast = ""
		End If

		If Not VB6VariantMethods.IsNull6(rs.Fields("hafTipoAfastamento").Value) Then
			sTipoAfast = rs.Fields("hafTipoAfastamento").Value
		Else
			sTipoAfast = ""
		End If

		If Not VB6VariantMethods.IsNull6(rs.Fields("hafDataRetorno").Value) Then
			dDataRetorno = rs.Fields("hafDataRetorno").Value
		Else
			dDataRetorno = ""
		End If

		If Not VB6VariantMethods.IsNull6(rs.Fields("hafCodAfastREMAG").Value) Then
			sCodAfastREMAG = rs.Fields("hafCodAfastREMAG").Value
		Else
			sCodAfastREMAG = ""
		End If

		If Not VB6VariantMethods.IsNull6(rs.Fields("hafCodAfastRetREMAG").Value) Then
			sCodAfastREMAGRet = rs.Fields("hafCodAfastRetREMAG").Value
		Else
			sCodAfastREMAGRet = ""
		End If
		GoTo GeraRetorno

GeraErroRetorno:

		' Unlike GeraLeAfast, this block does not reload the start date, which is how a merged
		' absence keeps the first row's start.
		If Not VB6VariantMethods.IsNull6(rs.Fields("hafTipoAfastamento").Value) Then
			sTipoAfast = rs.Fields("hafTipoAfastamento").Value
		Else
			sTipoAfast = ""
		End If

		If Not VB6VariantMethods.IsNull6(rs.Fields("hafDataRetorno").Value) Then
			dDataRetorno = rs.Fields("hafDataRetorno").Value
		Else
			dDataRetorno = ""
		End If

		If Not VB6VariantMethods.IsNull6(rs.Fields("hafCodAfastREMAG").Value) Then
			sCodAfastREMAG = rs.Fields("hafCodAfastREMAG").Value
		Else
			sCodAfastREMAG = ""
		End If

		If Not VB6VariantMethods.IsNull6(rs.Fields("hafCodAfastRetREMAG").Value) Then
			sCodAfastREMAGRet = rs.Fields("hafCodAfastRetREMAG").Value
		Else
			sCodAfastREMAGRet = ""
		End If
		GoTo GeraRetorno

GeraErroAfast:

		dDataInicioAfast = ""
		sTipoAfast = ""
		dDataRetorno = ""
		sCodAfastREMAG = ""
		sCodAfastREMAGRet = ""

		GoTo GeraRetorno

GeraInsert:
		sSql = "INSERT INTO  HIST_AFASTAMENTO"
		sSql = sSql & "(hafCodPessoa,hafDataInicioAfast,hafTipoAfastamento,"
		sSql = sSql & "hafDataRetorno,hafCodAfastREMAG,"
		sSql = sSql & "hafCodAfastRetREMAG) VALUES ("
		' Output rows are stored under person code 0, the same key deleted at the start of the
		' call.
		sSql = sSql & 0 & ","

		sSql = sSql & oLib.CR_FormatDataEdit(dDataInicioAfast, mvarTipoBanco, "") & ","
		sSql = sSql & "'" & Replace(sTipoAfast, "'", "''") & "',"

		' A blank return date is written as SQL NULL, not formatted. Text values have their single
		' quotes doubled.
		If Trim(dDataRetorno) = "" Then
			sSql = sSql & "NULL,"
		Else
			sSql = sSql & oLib.CR_FormatDataEdit(dDataRetorno, mvarTipoBanco, "") & ","
		End If

		sSql = sSql & "'" & Replace(sCodAfastREMAG, "'", "''") & "',"
		sSql = sSql & "'" & Replace(sCodAfastREMAGRet, "'", "''") & "')"

		HSIS.BDConexao.Execute(sSql)

GeraRetorno:
		' An empty stack means GeraRetorno was reached with no pending return, and raising sends
		' control to GeraErro.
		If nStatus.Count = 0 Then Err.Raise(3)
		Select Case nStatus.Pop()
			Case 1
				GoTo GeraVolta1
			Case 2
				GoTo GeraVolta2
			Case 3
				GoTo GeraVolta3
			Case 4
				GoTo GeraVolta4
			Case 5
				GoTo GeraProxRetorno
			Case 6
				GoTo GeraErroAfast1
		End Select
	End Function

	''' <summary>
	''' Returns True when MATRICULA_EXTERNA has at least one row for the company with mteCandidato
	''' equal to pTpPend. Errors are swallowed and give False.
	''' </summary>
	Public Function CR_fGetAdmPendentes(ByVal pCodEmpresa As String, ByVal pTpPend As Short) As Boolean
		'CHECA SE EXISTEM ADMISOS PENDENTES DA EMPRESA ESPECIFICADA.


		Dim xSql As String
		Dim rs As ADODB.Recordset

		xSql = ""

		On Error GoTo GeraErro

		xSql = "SELECT * FROM MATRICULA_EXTERNA WHERE" & " mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
		xSql = xSql & " AND mteCandidato = " & pTpPend

		rs = HSIS.BDConexao.Execute(xSql, , 0)

		If Not rs.EOF Then
			CR_fGetAdmPendentes = True
		Else
			CR_fGetAdmPendentes = False
		End If

GeraSai:

		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function

GeraErro:
		CR_fGetAdmPendentes = False
		Resume GeraSai
	End Function

	''' <summary>
	''' Returns tppCodEspAgrupMatr for the person type, or "" when the row is missing, the column is
	''' Null, or an error occurs.
	''' </summary>
	Public Function CR_fGetAgrupEspMatr(ByVal pCodTpPes As Object) As String

		Dim rs As ADODB.Recordset

		Dim xSql As String = ""

		On Error GoTo GeraErro

		CR_fGetAgrupEspMatr = ""

		xSql = "SELECT * FROM TIPO_PESSOA "
		' Appending "" turns a Nothing argument into an empty string before the quotes are
		' doubled.
		xSql = xSql & " WHERE tppCodTipoPessoa = '" & Replace(pCodTpPes & "", "'", "''") & "'"

		rs = HSIS.BDConexao.Execute(xSql, , 0)

		If Not rs.EOF Then

			If Not VB6VariantMethods.IsNull6(rs.Fields("tppCodEspAgrupMatr").Value) Then
				CR_fGetAgrupEspMatr = rs.Fields("tppCodEspAgrupMatr").Value
			End If

		End If

GeraSai:

		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function

GeraErro:
		CR_fGetAgrupEspMatr = ""
		Resume GeraSai
	End Function

	''' <summary>
	''' Returns -1 after a runtime error. When pData is not a date it shows message 22 and returns
	''' 0.
	''' </summary>
	Public Function CR_fGetAvosPessoa(ByVal pCodPessoa As Integer, ByVal pData As Object, ByVal pTipo As Short) As Short
		'RETORNA NR. DE AVOS EM RELACAO A "PDATA"
		'1.c.1 - A data tomada como parâmetro é sempre 31 de Dezembro do ano para o qual se
		'vai calcular o número de avos.
		'1.c.2 - Caso a data de início do vínculo empregatício seja posterior a 30 de
		'Setembro, o funcionário receberá 1/12 de 13º salário.
		'1.c.3 – O cálculo de avos é realizado sempre a partir do início do mês subsequente à
		'data de início do vínculo empregatício, até dezembro. Assim, para cada 15 (quinze) dias
		'verificados, a partir do dia 1º (primeiro) de cada mês da data de contratação, em
		'diante, equivalerá a 1/12 de 13º salário.

		Dim rs As Recordset
		On Error GoTo GeraErro
		Dim sSql As String = ""
		Dim nPos As Short
		Dim dInicio, dLimite As Object
		Dim nMes As Short

		CR_fGetAvosPessoa = 0

		If Not (VB6Methods.IsDate6(pData)) Then
			nPos = oErr.CR_ExibeErros(22, "", 16, "Função CR_fGetAvosPessoa", 1)
		Else

			sSql = "SELECT pfuDtInicioContrato FROM PESSOA_FUNC WHERE"

			sSql = sSql & " pfuCodPessoa=" & pCodPessoa

			rs = HSIS.BDConexao.Execute(sSql, , 0)

			If Not rs.EOF Then

				' dInicio is held as text, and the later date functions take it as their input.
				dInicio = VB6Methods.Format6(rs.Fields("pfuDtInicioContrato").Value, "dd/mm/yyyy", 0, 0)

				'REGRA 1
				If VB6VariantMethods.DateDiff6("d", dInicio, pData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then

					'retorna  0(zero)
					CR_fGetAvosPessoa = 0

				Else

					' One year before pData. A contract starting on or before this point earns the
					' full 12.
					dLimite = VB6VariantMethods.DateAdd6("yyyy", -1, pData)

					'REGRA 2
					If VB6VariantMethods.DateDiff6("d", dInicio, dLimite, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0 Then
						'retorna 12/12
						CR_fGetAvosPessoa = 12
					Else

						'REGRA 3
						'Avos calculados igual a zero
						nPos = 0
						nMes = 0

						While True
							nMes = nMes + 1
							' nMes - 12 runs from -11 up to 0, so the loop visits the same day in
							' each of the twelve months ending at pData.
							dLimite = VB6VariantMethods.DateAdd6("m", nMes - 12, pData)
							' Formatting as yyyy/mm/dd makes string order match date order, so
							' only points after the contract start are counted.
							If VB6Methods.Format6(dLimite, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(dInicio, "yyyy/mm/dd", 0, 0) Then

								' Example: pData is a year-end and the start is 11 days before the
								' end of the third-to-last month. That month-end gives 11 days and
								' no twelfth. The next two month-ends give 41 and 72 days, so the
								' result is 2.
								If VB6VariantMethods.DateDiff6("d", dInicio, dLimite, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 15 Then
									nPos = nPos + 1
								End If

								' Rule 1 guarantees the start is before pData, so the step where
								' nMes is 12 always passes the check above and ends the loop.
								If dLimite >= VB6Methods.CDate6(pData) Then
									Exit While
								End If

							End If
						End While

						'REGRA 4
						CR_fGetAvosPessoa = nPos

					End If

				End If

			End If

		End If

GeraSai:

		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function

GeraErro:
		nPos = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Função CR_fGetAvosPessoa", 0)
		CR_fGetAvosPessoa = -1
		Resume GeraSai
	End Function

	''' <summary>
	''' Returns tppPesFisCadastro for the person type. It returns -1 when no row is found or on any
	''' error, which is reported through CR_TrataErros.
	''' </summary>
	Public Function CR_fGetCadNorRed(ByRef pCodTpPes As Object) As Short

		'Retorna se o cadastro da empresa é simplificado ou n

		Dim rs As Recordset
		Dim xSql As String = ""

		On Error GoTo GeraErro

		CR_fGetCadNorRed = -1

		xSql = "SELECT * FROM TIPO_PESSOA "
		xSql = xSql & " WHERE tppCodTipoPessoa = '" & Replace(pCodTpPes & "", "'", "''") & "'"

		rs = HSIS.BDConexao.Execute(xSql, , 0)

		If Not rs.EOF Then

			CR_fGetCadNorRed = rs.Fields("tppPesFisCadastro").Value
		End If

GeraSai:
		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		xSql = ""
		Exit Function

GeraErro:
		oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Tipo de Cadastro")
		CR_fGetCadNorRed = -1
		Resume GeraSai

	End Function


	''' <summary>
	''' The outputs are reset first, so a missing row or an error leaves them at 0, 0 and "". Null
	''' columns keep those defaults, and the result is True only when the row exists.
	''' </summary>
	Public Function CR_fGetCamFumTpDef(ByVal pCodPessoa As Integer, ByRef NroCamisa As Short, ByRef Fumante As Short, ByRef TipoDeficiencia As String) As Boolean


		'pega o nr. da camisa, fumante? e o tipo de deficiência do funcionário em questão

		Dim xSql As String = ""
		Dim rs As ADODB.Recordset
		On Error GoTo GeraErro

		NroCamisa = 0
		Fumante = 0
		TipoDeficiencia = ""

		xSql = "SELECT * FROM PESSOA_FISICA WHERE" & " pfiCodPessoa = " & pCodPessoa

		rs = HSIS.BDConexao.Execute(xSql, , 0)

		If rs.EOF Then
			CR_fGetCamFumTpDef = False
			GoTo GeraSai
		Else
			If Not VB6VariantMethods.IsNull6(rs.Fields("pfiNroCamisa").Value) Then
				NroCamisa = rs.Fields("pfiNroCamisa").Value
			End If

			If Not VB6VariantMethods.IsNull6(rs.Fields("pfiFumante").Value) Then
				Fumante = rs.Fields("pfiFumante").Value
			End If

			If Not VB6VariantMethods.IsNull6(rs.Fields("pfiTipoDeficiencia").Value) Then
				TipoDeficiencia = rs.Fields("pfiTipoDeficiencia").Value
			End If

			CR_fGetCamFumTpDef = True
		End If

GeraSai:

		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function

GeraErro:
		CR_fGetCamFumTpDef = False
		Resume GeraSai
	End Function

	''' <summary>
	''' Returns 0 on success, including when no row exists, in which case pConteudo is "". Returns
	''' -1 when the field-type lookup fails or an error occurs.
	''' </summary>
	Public Function CR_fGetCampoUsuario(ByRef pCodPes As Integer, ByRef pNroSeql As Short, ByRef pConteudo As Object) As Short

		'Função que retorna o conteúdo de uma linha do campo de usuario

		Dim rs As Recordset
		Dim xSql As String = ""
		Dim pTipoCmp As Short = 0
		Dim pTamCmp As Short = 0

		On Error GoTo GeraErro

		pConteudo = ""

		If oModObj.CR_fGetTipoCmpUsr(pNroSeql, pTipoCmp, pTamCmp) = -1 Then
			CR_fGetCampoUsuario = -1
			Exit Function
		Else

			' The column is picked by field type: 0 is the date column, 2 is the text column, and
			' 1 is numeric. For type 1, sizes up to 9 use the integer column and larger sizes use
			' the double column.
			Select Case pTipoCmp
				Case 0
					xSql = "Select cusData"
				Case 1
					If pTamCmp <= 9 Then
						xSql = "Select cusValorInt"
					Else
						xSql = "Select cusValorDbl"
					End If
				Case 2
					xSql = "Select cusString"
			End Select

		End If

		xSql = xSql & " From CAMPO_USUARIO"
		xSql = xSql & " WHERE cusCodPessoa = " & pCodPes
		xSql = xSql & " AND cusUsuNroSeql = " & pNroSeql

		rs = HSIS.BDConexao.Execute(xSql, , 0)

		If rs.EOF Then
			pConteudo = ""
		Else
			Select Case pTipoCmp
				Case 0
					pConteudo = rs.Fields("cusData").Value
				Case 1
					If pTamCmp <= 9 Then
						' The integer column passes through CR_fFormataValor and then CShort, so
						' its value must fit in a Short.
						pConteudo = CShort(oLib.CR_fFormataValor(CStr(rs.Fields("cusValorInt").Value)))
					Else
						pConteudo = CDbl(oLib.CR_fFormataValor(CStr(rs.Fields("cusValorDbl").Value)))
					End If
				Case 2
					pConteudo = Trim(CStr(rs.Fields("cusString").Value))
			End Select
		End If

		CR_fGetCampoUsuario = 0

GeraSai:

		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function

GeraErro:
		CR_fGetCampoUsuario = -1
		pConteudo = ""
		oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Conteúdo Campo de Usuário Lin.: " & Erl())
		Resume GeraSai


	End Function

	Public Function CR_fGetCargoSind(ByVal pCodCargoSind As String) As String

		'Função que retorna a Denominação do Cargo a partir do seu código
		Dim rs As ADODB.Recordset
		Dim xSql As String

		' With Resume Next any failing step is skipped, and the function returns whatever name was
		' set, which is "" by default.
		On Error Resume Next

		xSql = "SELECT * FROM CARGOSIN WHERE "
		CR_fGetCargoSind = ""
		xSql = xSql & " cadCodDetAssunto = '" & Replace(pCodCargoSind, "'", "''") & "'"

		rs = HSIS.BDConexao.Execute(xSql, , 0)

		If Not rs.EOF Then
			CR_fGetCargoSind = rs.Fields("cadDenominacao").Value
		End If

		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing

	End Function


	''' <summary>
	''' Maps a cadCausaRescMitadex code to the TPRSESOC code and denomination. It returns True only
	''' on a match; otherwise the Boolean default False is returned and the outputs stay "".
	''' </summary>
	Public Function CR_fGetCausaESocial(ByVal pCodAssunto As String,
										ByRef pCodAssuntoRet As String,
										ByRef pDenominacaoRet As String) As Boolean


		Dim xSql As String = ""
		Dim rs As ADODB.Recordset

		On Error GoTo GeraErro

		pCodAssuntoRet = ""
		pDenominacaoRet = ""

		xSql = "SELECT * FROM TPRSESOC"
		xSql = xSql & " WHERE cadCausaRescMitadex='" & Replace(pCodAssunto, "'", "''") & "'"

		rs = HSIS.BDConexao.Execute(xSql, , 0)
		If Not rs.EOF Then
			pCodAssuntoRet = "" & rs.Fields("cadCodDetAssunto").Value
			pDenominacaoRet = "" & rs.Fields("cadDenominacao").Value
			CR_fGetCausaESocial = True
		End If

GeraSaida:
		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function

GeraErro:
		Resume GeraSaida
	End Function


	''' <summary>
	''' Same lookup as CR_fGetCausaESocial, but against TPAFHNET.
	''' </summary>
	Public Function CR_fGetCausaHomologNet(ByVal pCodAssunto As String,
										ByRef pCodAssuntoRet As String,
										ByRef pDenominacaoRet As String) As Boolean

		Dim xSql As String = ""
		Dim rs As ADODB.Recordset

		On Error GoTo GeraErro

		pCodAssuntoRet = ""
		pDenominacaoRet = ""

		xSql = "SELECT * FROM TPAFHNET"
		xSql = xSql & " WHERE cadCausaRescMitadex='" & Replace(pCodAssunto, "'", "''") & "'"

		rs = HSIS.BDConexao.Execute(xSql, , 0)
		If Not rs.EOF Then
			pCodAssuntoRet = "" & rs.Fields("cadCodDetAssunto").Value
			pDenominacaoRet = "" & rs.Fields("cadDenominacao").Value
			CR_fGetCausaHomologNet = True
		End If

GeraSaida:
		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function

GeraErro:
		Resume GeraSaida
	End Function

	''' <summary>
	''' Returns True whenever the query runs, even with no matching filial, in which case both
	''' outputs are "". Only an error leaves the initial False.
	''' </summary>
	Public Function CR_fGetCgcCEICompleto(ByVal pEmp As String,
									ByVal pNroFilial As Short,
									ByRef pCNPJ As String,
									ByRef pCei As String) As Boolean
		'Obtem CNPJ e CEI da Filial
		Dim xSql As String = ""
		Dim rs As ADODB.Recordset
		On Error GoTo GeraErro

		CR_fGetCgcCEICompleto = False
		pCNPJ = ""
		pCei = ""

		xSql = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(pEmp, "'", "''") & "' "
		xSql = xSql & " AND filNroFilial = " & pNroFilial

		rs = HSIS.BDConexao.Execute(xSql, , 0)

		If Not rs.EOF Then

			If VB6VariantMethods.IsNull6(rs.Fields("filCGCCompleto").Value) Then
				pCNPJ = ""
			Else
				pCNPJ = Trim(rs.Fields("filCGCCompleto").Value)
			End If

			If VB6VariantMethods.IsNull6(rs.Fields("filCEINumero").Value) Then
				pCei = ""
			Else
				pCei = Trim(rs.Fields("filCEINumero").Value)
			End If

		End If

		CR_fGetCgcCEICompleto = True

GeraSai:
		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function

GeraErro:
		Resume GeraSai

	End Function

End Class
