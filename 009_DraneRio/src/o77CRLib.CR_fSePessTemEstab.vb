' Decides whether a person has job stability on the date pData and returns a code for its kind,
' putting the leave type or a PCD label in pDenom when one applies. Union mandate, CIPA membership
' and leave history are checked first, and each later match overrides the earlier code.
' HSIS.CustomID then picks extra rules: CST0097 adds a PCD date check, and CST0080 runs four
' parameter-driven checks in a fixed order. Those four blocks act as subroutines: a marker is
' pushed on Stak before each GoTo, and the shared label NaoTemPrazo pops it to choose where to
' resume. Any runtime error returns -1.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class o77CRLib

	''' <summary>
	''' Codes returned: 0 none, 1 union, 2 CIPA, 3 open leave, 4/5, 6/7 and 8/9 for the base and
	''' extended results of the three CST0080 parameter blocks, 10 marriage, 11 PCD, -1 error. pData
	''' is only used through DateDiff6, DateAdd6 and Format6.
	''' </summary>
	Public Function CR_fSePessTemEstab(ByVal pCodPessoa As Integer, ByVal pData As Object, ByRef pDenom As String) As Short

		' OBJETIVO: Se a Pessoa tem estabilidade na DIR_SINDICAL, etc...
		Dim Stak As New Stack(Of Integer)
		Dim sSQL As String
		Dim liTemProrrog As Short
		Dim aRS As ADODB.Recordset

		Const liFgts As Short = 1
		Const liAquisitivo As Short = 2
		Const liCipa As Short = 3
		Const liCasamento As Short = 4

		Dim dataReferencia
		Dim sCampo As String
		Dim liCampoDtAdm As Short
		Dim liCampoUsado As Short
		Dim sDtAdm
		Dim sCampoUsado As String
		Dim PrazoIdade As Integer
		Dim PrazoTempoServ As Integer
		Dim PrazoIdadeProrrog As Integer
		Dim PrazoTempoServProrrog As Integer
		Dim PrazoAnosIdadeProrrog As Integer
		Dim PrazoTmpoServProrrog As Integer
		Dim liEstab As Short
		Dim dDtNascimento
		Dim dDtAdmissao
		Dim sDtRetorno As String
		Dim dDataFimFerias
		Dim dtUltaFerias As String
		Dim liCampoCasamento As Short
		Dim sDataCasamento As String
		Dim iRet As Short

		On Error GoTo Erros

		' Cleared first so callers get an empty text unless the leave or PCD branch sets it; the
		' union and CIPA matches leave it empty.
		pDenom = ""

		liTemProrrog = 0

		'verifica se tem estabilidade de mandato sindical
		If liTemProrrog = 0 Then
			' Sorted descending, so only the newest stability end date (the first row) is
			' examined.
			sSQL = "SELECT * FROM DIR_SINDICAL " & " WHERE disCodPessoa = " & pCodPessoa
			sSQL = sSQL & " ORDER BY disDtFimEstabilidade DESC "
			With HSIS.BDConexao
				aRS = .Execute(sSQL, , 0)
			End With

			If Not aRS.EOF Then
				' DateDiff6 returns the second date minus the first, so a negative result means
				' pData is before the end date, e.g. end 31/05 and pData 01/05 gives -30 and the
				' person is still covered.
				If (DateDiff6("d", aRS.Fields("disDtFimEstabilidade").Value, pData) < 0) Then
					liTemProrrog = 1
				End If
			End If
		End If

		'Verifica estabilidade de Cipa:
		sSQL = "SELECT cipCodPessoa, cipDataFimEstabilidade "
		sSQL = sSQL & " FROM SAU_CIPA_MEMBRO " & " WHERE cipCodPessoa = " & pCodPessoa
		sSQL = sSQL & " ORDER BY cipDataFimEstabilidade DESC "
		' The previous recordset is closed and released before the variable is reused for the next
		' query.
		aRS.Close()
		aRS = Nothing
		With HSIS.BDConexao
			aRS = .Execute(sSQL, , 0)
		End With

		If Not aRS.EOF Then
			If (DateDiff6("d", aRS.Fields("cipDataFimEstabilidade").Value, pData) < 0) Then
				' Overrides a union result of 1 when both apply.
				liTemProrrog = 2
			End If
		End If

		'Ele verifica se Possui afastamento em aberto.
		sSQL = "SELECT * FROM HIST_AFASTAMENTO "
		sSQL = sSQL & " WHERE hafCodPessoa = " & pCodPessoa
		sSQL = sSQL & " ORDER BY hafDataInicioAfast DESC "
		aRS.Close()
		aRS = Nothing
		With HSIS.BDConexao
			aRS = .Execute(sSQL, , 0)
		End With

		' Rows come newest first; the first leave still running at pData sets code 3 and stops the
		' loop.
		If Not aRS.EOF Then
			Do While Not aRS.EOF
				' The stability end date takes priority over the return date; a row is passed over
				' only when pData is on or after the date examined.
				If Not IsNull6(aRS.Fields("hafDataFimEstabil").Value) Then
					If (DateDiff6("d", aRS.Fields("hafDataFimEstabil").Value, pData) >= 0) Then
						GoTo NaoTemAfast
					Else
						liTemProrrog = 3
						pDenom = oModObj.CR_fGetTipoAfastDenominacao(aRS.Fields("hafTipoAfastamento").Value)
						Exit Do
					End If
				ElseIf Not IsNull6(aRS.Fields("hafDataRetorno").Value) Then
					If (DateDiff6("d", aRS.Fields("hafDataRetorno").Value, pData) >= 0) Then
						GoTo NaoTemAfast
					Else
						liTemProrrog = 3
						pDenom = oModObj.CR_fGetTipoAfastDenominacao(aRS.Fields("hafTipoAfastamento").Value)
						Exit Do
					End If
				Else
					' A leave with neither date is treated as still open, so it always counts.
					liTemProrrog = 3
					pDenom = oModObj.CR_fGetTipoAfastDenominacao(aRS.Fields("hafTipoAfastamento").Value)
					Exit Do
				End If
NaoTemAfast:
				aRS.MoveNext()
			Loop

		End If

		'-----
		Select Case HSIS.CustomID
			' Earlier codes survive for CST0080 unless one of the chained checks finds stability;
			' the chain runs FGTS, Aquisitivo, Cipa, Casamento and then reaches FimEstab.
			Case "CST0080"

				Stak.Push(liFgts)
				GoTo EstFgts

			Case "CST0097"
				' PCD stability is looked up only when none of the earlier checks matched.
				If liTemProrrog = 0 Then
					'verifica a estadilidade PCD da tabela PESSOA_FISICA
					sSQL = "SELECT pfiEstabilidadePCD FROM PESSOA_FISICA WHERE pfiCodPessoa = " & pCodPessoa
					aRS.Close()
					aRS = Nothing
					With HSIS.BDConexao
						aRS = .Execute(sSQL, , 0)
					End With

					If Not aRS.EOF Then
						' yyyymmdd text compares in the same order as the dates, e.g. "20240110" <
						' "20240301" means pData is still before the PCD end date.
						If Format6(pData, "yyyymmdd") < Format6(aRS.Fields("pfiEstabilidadePCD").Value, "yyyymmdd") Then
							liTemProrrog = 11
							pDenom = "Estabilidade - PCD"
						End If
					End If
				End If

		End Select
		'------

FimEstab:
		CR_fSePessTemEstab = liTemProrrog

Saida:

		' Reached both on normal exit and from Erros through Resume, so the recordset is closed on
		' either path.
		If Not (aRS Is Nothing) Then
			aRS.Close()
		End If
		aRS = Nothing
		sSQL = ""

		Exit Function

Erros:
		Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Estabilidade")
		' After the error is handed to oErr, -1 tells the caller no decision could be made.
		CR_fSePessTemEstab = -1
		Resume Saida

' Return point of EstFgts: liEstab 1 gives 4 and 2 gives 5, while 0 keeps the earlier code; the
' next marker is then pushed before jumping on.
RetFgts:
		If liEstab = 1 Then
			liTemProrrog = 4
		ElseIf liEstab = 2 Then
			liTemProrrog = 5
		End If
		Stak.Push(liAquisitivo)
		GoTo EstAquisitivo

' Same mapping for EstAquisitivo: 6 for the base result, 7 for the extension.
RetAquisitivo:
		If liEstab = 1 Then
			liTemProrrog = 6
		ElseIf liEstab = 2 Then
			liTemProrrog = 7
		End If
		Stak.Push(liCipa)
		GoTo EstCipa

' Same mapping for EstCipa: 8 for the base result, 9 for the extension.
RetCipa:
		If liEstab = 1 Then
			liTemProrrog = 8
		ElseIf liEstab = 2 Then
			liTemProrrog = 9
		End If
		Stak.Push(liCasamento)
		GoTo EstCasamento

' EstCasamento has only a base result, mapped to 10; this is the end of the chain.
RetCasamento:
		If liEstab = 1 Then
			liTemProrrog = 10
		End If
		GoTo FimEstab

EstFgts:

		' Reset so that an early exit from this block reports no stability.
		liEstab = 0

		sCampo = ""
		' Global parameters 55 and 56 (company 0) give the numbers of the user fields holding a
		' date and an "S" flag for this person; a blank value shows message 24 and ends the block.
		iRet = oFAD.CR_fGetParamGEF(0, "", 0, 55, sCampo)
		If Len6(Trim(sCampo)) = 0 And Not IsNumeric6(Trim(sCampo)) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Comando: EstAposentadoria (Falta Parâmetro Global 55 ou Inválido)", 1)
			GoTo NaoTemPrazo
		End If
		liCampoDtAdm = Val(Trim(sCampo))

		sCampo = ""
		iRet = oFAD.CR_fGetParamGEF(0, "", 0, 56, sCampo)
		If Len6(Trim(sCampo)) = 0 And Not IsNumeric6(Trim(sCampo)) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Comando: EstAposentadoria (Falta Parâmetro Global 56 ou Inválido)", 1)
			GoTo NaoTemPrazo
		End If
		liCampoUsado = Val(Trim(sCampo))

		sDtAdm = ""
		sCampoUsado = ""
		CR_fGetCampoUsuario(pCodPessoa, liCampoDtAdm, sDtAdm)
		iRet = CR_fGetCampoUsuario(pCodPessoa, liCampoUsado, sCampoUsado)

		' Continues only with a valid date and a flag other than "S" (UCase makes the test
		' case-insensitive).
		If IsDate6(sDtAdm) AndAlso UCase(sCampoUsado) <> "S" Then
			' Company parameters 65 to 70 give the limits; any blank or non-numeric value ends the
			' block with liEstab 0.
			iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 65, sCampo)
			If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
				iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstAposentadoria (PG 65)", 1)
				GoTo NaoTemPrazo
			End If
			PrazoIdade = Val(Trim(sCampo))

			iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 66, sCampo)
			If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
				iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstAposentadoria (PG 66)", 1)
				GoTo NaoTemPrazo
			End If
			PrazoTempoServ = Val(Trim(sCampo))

			iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 67, sCampo)
			If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
				iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstAposentadoria (PG 67)", 1)
				GoTo NaoTemPrazo
			End If
			PrazoIdadeProrrog = Val(Trim(sCampo))

			iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 68, sCampo)
			If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
				iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstAposentadoria (PG 68)", 1)
				GoTo NaoTemPrazo
			End If
			PrazoTempoServProrrog = Val(Trim(sCampo))

			iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 69, sCampo)
			If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
				iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstAposentadoria (PG 69)", 1)
				GoTo NaoTemPrazo
			End If
			PrazoAnosIdadeProrrog = Val(Trim(sCampo))

			iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 70, sCampo)
			If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
				iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstAposentadoria (PG 70)", 1)
				GoTo NaoTemPrazo
			End If
			PrazoTmpoServProrrog = Val(Trim(sCampo))

			'Data de Pesquisa
			dataReferencia = pData
			'Data de Nascimento
			dDtNascimento = oModObj.CR_fGetDtNascim(pCodPessoa)
			If Not IsDate6(dDtNascimento) Then
				GoTo NaoTemPrazo
			End If
			'Data de Admissão
			dDtAdmissao = oModObj.CR_fGetDtAdm(pCodPessoa)
			If Not IsDate6(dDtAdmissao) Then
				GoTo NaoTemPrazo
			End If

			'Calcula a Idade e o tempo de trabalho na instituição
			If (DateDiff6("d", DateAdd6("yyyy", PrazoIdadeProrrog, dDtNascimento), dataReferencia) < 0) OrElse (DateDiff6("d", DateAdd6("m", PrazoTempoServ, dDtAdmissao), dataReferencia) < 0) OrElse (DateDiff6("d", dataReferencia, sDtAdm) < 0) OrElse (DateDiff6("d", DateAdd6("m", PrazoTempoServ, dataReferencia), sDtAdm) > 0) Then
				GoTo NaoTemPrazo
			Else
				liEstab = 1
			End If
			'Calcula a prorrogação
			If (DateDiff6("d", DateAdd6("yyyy", PrazoTmpoServProrrog, dDtNascimento), dataReferencia) < 0) OrElse (DateDiff6("d", DateAdd6("m", PrazoAnosIdadeProrrog, dDtAdmissao), dataReferencia) < 0) OrElse (DateDiff6("d", dataReferencia, sDtAdm) < 0) OrElse (DateDiff6("d", DateAdd6("m", PrazoAnosIdadeProrrog, dataReferencia), sDtAdm) > 0) Then
				GoTo NaoTemPrazo
			Else
				liEstab = 2
			End If

		End If

		' Falls into NaoTemPrazo, which pops liFgts and resumes at RetFgts.
		GoTo NaoTemPrazo

EstAquisitivo:
		liEstab = 0

		'Retorno de Afastamento
		sCampo = ""
		' Parameter 71 must be a date; it becomes sDtRetorno, the reference date for this block.
		iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 71, sCampo)
		If Len6(Trim(sCampo)) = 0 Or (Not IsDate6(Trim(sCampo))) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstAposentadoria (PG 71)", 1)
			GoTo NaoTemPrazo
		End If
		sDtRetorno = Format6(Trim(sCampo), "dd/mm/yyyy")

		iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 72, sCampo)
		If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstAposentadoria (PG 72)", 1)
			GoTo NaoTemPrazo
		End If
		PrazoIdade = Val(Trim(sCampo))

		iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 73, sCampo)
		If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstAposentadoria (PG 73)", 1)
			GoTo NaoTemPrazo
		End If
		PrazoTempoServ = Val(Trim(sCampo))

		iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 74, sCampo)
		If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstAposentadoria (PG 74)", 1)
			GoTo NaoTemPrazo
		End If
		PrazoTempoServProrrog = Val(Trim(sCampo))

		iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 75, sCampo)
		If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstAposentadoria (PG 75)", 1)
			GoTo NaoTemPrazo
		End If
		PrazoAnosIdadeProrrog = Val(Trim(sCampo))

		'Data de Pesquisa
		dataReferencia = pData
		'Data de Admissão
		dDtAdmissao = oModObj.CR_fGetDtAdm(pCodPessoa)
		If Not IsDate6(dDtAdmissao) Then
			GoTo NaoTemPrazo
		End If

		' Window end is sDtRetorno plus PrazoIdade days, e.g. 01/03 plus 30 days gives 31/03.
		dDataFimFerias = DateAdd6("d", PrazoIdade, sDtRetorno)

		'Calcula o Tempo de serviço
		If (DateDiff6("d", DateAdd6("m", PrazoTempoServ, dDtAdmissao), dataReferencia) < 0) OrElse (DateDiff6("d", dataReferencia, dDataFimFerias) < 0) OrElse (DateDiff6("d", DateAdd6("m", PrazoTempoServ, dataReferencia), sDtRetorno) > 0) Then
			GoTo NaoTemPrazo
		Else
			liEstab = 1
		End If

		' The extension uses parameter 74 as days and parameter 75 as months in the same three
		' tests.
		dDataFimFerias = DateAdd6("d", PrazoTempoServProrrog, sDtRetorno)

		'Calcula a prorrogação
		If (DateDiff6("d", DateAdd6("m", PrazoAnosIdadeProrrog, dDtAdmissao), dataReferencia) < 0) OrElse (DateDiff6("d", dataReferencia, dDataFimFerias) < 0) OrElse (DateDiff6("d", DateAdd6("m", PrazoAnosIdadeProrrog, dataReferencia), sDtRetorno) > 0) Then
			GoTo NaoTemPrazo
		Else
			liEstab = 2
		End If

		GoTo NaoTemPrazo

EstCipa:
		liEstab = 0

		' Company parameters 76 to 79 hold the base days and months and the extension days and
		' months, in that order.
		iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 76, sCampo)
		If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstRetornoFerias (PG 76)", 1)
			GoTo NaoTemPrazo
		End If
		PrazoIdade = Val(Trim(sCampo))

		iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 77, sCampo)
		If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstRetornoFerias (PG 77)", 1)
			GoTo NaoTemPrazo
		End If
		PrazoTempoServ = Val(Trim(sCampo))

		iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 78, sCampo)
		If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstRetornoFerias (PG 78)", 1)
			GoTo NaoTemPrazo
		End If
		PrazoTempoServProrrog = Val(Trim(sCampo))

		iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 79, sCampo)
		If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstRetornoFerias (PG 79)", 1)
			GoTo NaoTemPrazo
		End If
		PrazoAnosIdadeProrrog = Val(Trim(sCampo))

		'Data de Pesquisa
		dataReferencia = pData

		' Data de Admissao
		' CST0080
		dDtAdmissao = oModObj.CR_fGetDtAdm(pCodPessoa)
		If Not IsDate6(dDtAdmissao) Then
			GoTo NaoTemPrazo
		End If

		'Verifica a ultima data de gozo de ferias e compara com as datas:
		dtUltaFerias = oModObj.CR_f77DtUldDiaGozoFerias(pCodPessoa)

		' Without a valid last vacation day from oModObj the block ends with liEstab 0.
		If Not IsDate6(dtUltaFerias) Then
			GoTo NaoTemPrazo
		End If

		' Data de Fim de Ferias + PrazoIdade
		dDataFimFerias = DateAdd6("d", PrazoIdade, dtUltaFerias)

		'Calcula a Data de Fim de Ferias e o Tempo de servico
		If (DateDiff6("d", DateAdd6("m", PrazoTempoServ, dDtAdmissao), dataReferencia) < 0) OrElse (DateDiff6("d", dataReferencia, dDataFimFerias) < 0) OrElse (DateDiff6("d", DateAdd6("m", PrazoTempoServ, dataReferencia), dtUltaFerias) > 0) Then
			GoTo NaoTemPrazo
		Else
			'Inclusao de Valor
			liEstab = 1

		End If

		'Data de Fim de Ferias + PrazoTempoServProrrog
		dDataFimFerias = DateAdd6("d", PrazoTempoServProrrog, dtUltaFerias)

		' Extension tests; passing both levels gives liEstab 2.
		If (DateDiff6("d", DateAdd6("m", PrazoAnosIdadeProrrog, dDtAdmissao), dataReferencia) < 0) OrElse (DateDiff6("d", dataReferencia, dDataFimFerias) < 0) OrElse (DateDiff6("d", DateAdd6("m", PrazoAnosIdadeProrrog, dataReferencia), dtUltaFerias) > 0) Then
			GoTo NaoTemPrazo
		Else
			'Inclusao de valor
			liEstab = 2
		End If

		GoTo NaoTemPrazo


EstCasamento:

		liEstab = 0
		sCampo = ""
		' Global parameter 57 names the user field holding the marriage date.
		iRet = oFAD.CR_fGetParamGEF(0, "", 0, 57, sCampo)
		If Len6(Trim(sCampo)) = 0 And Not IsNumeric6(Trim(sCampo)) Then
			iRet = oErr.CR_ExibeErros(24, "", 64, "Comando: EstLicCasamentoa (Falta Parâmetro Global 57 ou Inválido)", 1)
			GoTo NaoTemPrazo
		End If
		liCampoCasamento = Val(Trim(sCampo))

		sDataCasamento = ""
		iRet = CR_fGetCampoUsuario(pCodPessoa, liCampoCasamento, sDataCasamento)
		' Without a valid marriage date liEstab stays 0 and the code is left unchanged.
		If IsDate6(sDataCasamento) Then
			iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 80, sCampo)
			If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
				iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstRetornoFerias (PG 80)", 1)
				GoTo NaoTemPrazo
			End If
			PrazoIdade = Val(Trim(sCampo))

			iRet = oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 81, sCampo)
			If Len6(Trim(sCampo)) = 0 Or (Not IsNumeric6(Trim(sCampo))) Then
				iRet = oErr.CR_ExibeErros(24, "", 64, "Com.:EstRetornoFerias (PG 81)", 1)
				GoTo NaoTemPrazo
			End If
			PrazoTempoServ = Val(Trim(sCampo))

			'Data de Pesquisa
			dataReferencia = pData
			'Data de Admissão
			dDtAdmissao = oModObj.CR_fGetDtAdm(pCodPessoa)
			If IsDate6(dDtAdmissao) Then
				dDataFimFerias = DateAdd6("d", PrazoIdade, sDataCasamento)
				' Written as the positive form of the same three tests: service months met, pData
				' on or before marriage plus PrazoIdade days, and the marriage date no later than
				' pData plus PrazoTempoServ months.
				If (DateDiff6("d", DateAdd6("m", PrazoTempoServ, dDtAdmissao), dataReferencia) >= 0) AndAlso (DateDiff6("d", dataReferencia, dDataFimFerias) >= 0) AndAlso (DateDiff6("d", DateAdd6("m", PrazoTempoServ, dataReferencia), sDataCasamento) <= 0) Then
					liEstab = 1
				End If
			End If

		End If

NaoTemPrazo:
		' An empty stack would leave no resume point, so error 3 is raised and Erros returns -1.
		If Stak.Count = 0 Then
			Err.Raise(3)
		End If
		' The popped marker decides which Ret label maps liEstab into the result code.
		Select Case Stak.Pop()
			Case liFgts
				GoTo RetFgts
			Case liAquisitivo
				GoTo RetAquisitivo
			Case liCipa
				GoTo RetCipa
			Case liCasamento
				GoTo RetCasamento
		End Select

	End Function

End Class
