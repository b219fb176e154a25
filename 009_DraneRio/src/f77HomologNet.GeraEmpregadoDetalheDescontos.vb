' Writes one employee's deductions detail block as a series of tagged lines, taking each tag pair
' from TbHmlg. One query sums the monetary and reference values per grouping code from 500 to 899
' for the current dsetgro row, the competence and the selected payroll sheets. Codes 500–514 each
' fill their own tag, missing mandatory slots are written as zeros, and each code from 700 to 899
' becomes a repeated sub-block. A local Stack(Of Integer) acts as a subroutine call stack: code
' pushes a return id and jumps to a label, and Retorno pops the id and jumps back.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77HomologNet
	Inherits VB6Form

	''' <summary>
	''' Returns True after the closing tags are written. Returns False when a line cannot be saved
	''' or the error handler gives up. It expects dsetgro to be on the employee's row and TbHmlg to
	''' hold entries 101 to 127.
	''' </summary>
	Private Function fGeraEmpregadoDetalheDescontos() As Boolean
		
		Dim vbErro As Short
		Dim rsGrupamento As ADODB.Recordset
		' Holds return ids for the label "subroutines". Each pushed number needs a matching Case
		' in the Select under Retorno, so a new jump target needs both a new push value and a new
		' Case there.
		Dim vbStack As New Stack(Of Integer)
		
		' Per-row sums taken from the query. Negative sums are clamped to zero before they are
		' formatted.
		Dim lVlrGrupamento, lRefGrupamento As Double
		Dim iCnt, iCntAdd As Short
		Dim sPesquisa As String
		
		' Each flag marks one tag slot as written, whichever path wrote it: iCod500 through
		' iCod508 stand for tags 102, 103, 104, 105, 106, 109, 111, 112 and 114 in that order. The
		' names do not match the grouping codes; for example, iCod501 is set by grouping 502 and
		' iCod505 by grouping 508. A flag set to 1 stops the zero filler from writing that slot
		' again.
		Dim iCod500 As Short
		Dim iCod501 As Short
		Dim iCod502 As Short
		Dim iCod503 As Short
		Dim iCod504 As Short
		Dim iCod505 As Short
		Dim iCod506 As Short
		Dim iCod507 As Short
		Dim iCod508 As Short
		' Set once the opening tag 117 of the 700–899 section has been written. This keeps 117 to
		' a single line and makes sure closing tag 123 is written only when the section was
		' opened.
		Dim iCod515_899 As Short
		
		' Stays 0 only when the query returned no rows. NoRst reads it to decide whether to write
		' the header line.
		Dim lCountRecord As Short
		
		On Error GoTo ErrTrata
		iCod500 = 0
		iCod501 = 0
		iCod502 = 0
		iCod503 = 0
		iCod504 = 0
		iCod505 = 0
		iCod506 = 0
		iCod507 = 0
		iCod508 = 0
		lCountRecord = 0
		' Sums detail values per grouping. The header and detail tables are joined on their full
		' composite key, and the detail rows are tied to groupings through the rubric code.
		sPesquisa = "SELECT gsgCodGrupamento, gsgReserva, gsgDenomGrupamento, sum(finValorMonetario) AS VLR,"
		sPesquisa = sPesquisa & " sum(finValorReferencia) AS REF "
		sPesquisa = sPesquisa & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA, GRUPAMENTO"
		sPesquisa = sPesquisa & " WHERE fihCodPessoa=" & dsetgro.Fields("grtCodPessoa").Value
		sPesquisa = sPesquisa & " AND fihDataCompet=" & llCompetencia
		sPesquisa = sPesquisa & " AND fihNroFilial=" & dsetgro.Fields("grtNroFilial").Value
		sPesquisa = sPesquisa & " AND fihCodPessoa=finCodPessoa"
		sPesquisa = sPesquisa & " AND fihDataCompet=finDataCompet"
		sPesquisa = sPesquisa & " AND fihTipoFolha=finTipoFolha"
		sPesquisa = sPesquisa & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
		sPesquisa = sPesquisa & " AND fihDtInicVigencia=finDtInicVigencia"
		'''complemento 6/1/4
		sPesquisa = sPesquisa & " AND fihCaracFolha=finCaracFolha"
		' Only rubric groupings of the current group wgCodGrupo are counted. The sub-group link
		' then supplies the grouping code, its denomination and its reserve.
		sPesquisa = sPesquisa & " AND grrCodGrupo = " & wgCodGrupo
		sPesquisa = sPesquisa & " AND grrCodigoRubrica = finCodigoRubrica"
		
		sPesquisa = sPesquisa & " AND grrCodEmpresa = gsgCodEmpresa"
		sPesquisa = sPesquisa & " AND grrCodGrupo = gsgCodGrupo"
		sPesquisa = sPesquisa & " AND grrCodSubGrupo = gsgCodSubGrupo"
		' The grouping codes are compared as strings. Because the codes have three digits, this
		' keeps codes 500 through 899.
		sPesquisa = sPesquisa & " AND gsgCodGrupamento >= '500' AND gsgCodGrupamento < '900'"
		' Builds one OR'ed condition per selected sheet. For example, with one normal sheet 'A'
		' and one type-2 sheet 'B', it appends " AND ((fihTipoFolhaSecund = 'A' AND
		' fihDtInicVigencia = … AND fihDtFimVigencia = … AND fihCaracFolha = 1) OR
		' (fihTipoFolhaSecund = 'B' AND fihCaracFolha = 2))".
		For iCnt = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
			If iCnt = 1 Then
				' For sheets of type 2, only the sheet code and characteristic are matched. Their
				' validity start and end dates are not compared.
				If vtTpFol(iCnt) <> 2 Then
					' Any single quote in the sheet code is doubled so that it stays inside the
					' SQL string literal.
					sPesquisa = sPesquisa & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCnt), "'", "''") & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(iCnt), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(iCnt), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCnt) & ")"
				Else
					sPesquisa = sPesquisa & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCnt), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(iCnt) & ")"
				End If
			Else
				If vtTpFol(iCnt) <> 2 Then
					sPesquisa = sPesquisa & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCnt), "'", "''") & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(iCnt), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(iCnt), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCnt) & ")"
				Else
					sPesquisa = sPesquisa & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCnt), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(iCnt) & ")"
				End If
			End If
		Next iCnt
		
		' The closing parenthesis is added only when at least one sheet was appended. When the
		' sheet array has no entries from index 1 on, the query has no sheet filter at all.
		If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
			sPesquisa = sPesquisa & ")"
		End If
		sPesquisa = sPesquisa & " GROUP BY gsgCodGrupamento, gsgReserva, gsgDenomGrupamento"
		' Rows arrive in ascending code order. The fillers inside each Case rely on this order so
		' that earlier slots get their zero lines before later slots are written.
		sPesquisa = sPesquisa & " ORDER BY gsgCodGrupamento, gsgReserva, gsgDenomGrupamento"
		
		rsGrupamento = CR77LibLogin.HSIS.BDConexao.Execute(sPesquisa, , 0)
		
		' With no rows, NoRst still writes the header, zeros for every mandatory slot and the
		' closing tags.
		If rsGrupamento.EOF Then
			GoTo NoRst
		Else
			lCountRecord = 1
		End If
		
		iCod515_899 = 0
		
		' These key fields identify each saved line. They are set again for every row even though
		' they do not change within the call.
		With oHmlgDet
			.CodEmpresa = sCodEmp
			.DataGeracao = DataChave
			.HoraGeracao = HoraChave
			.NroFilial = CShort(dsetgro.Fields("grtNroFilial").Value)
			.CodPessoa = CInt(dsetgro.Fields("grtCodPessoa").Value)
			.Competencia = llCompetencia
			.TipoRescisao = iTipoRescisao
		End With
		' Writes header tag 101 with no content. The pushed 1 brings control back to L1, where the
		' row loop starts.
		oHmlgDet.TagInicio = TbHmlg(101).TagInicio
		oHmlgDet.TagFim = TbHmlg(101).TagFim
		oHmlgDet.Informacao = ""
		vbStack.Push(1)
		GoTo GravaLinha
L1: 
		Do While Not rsGrupamento.EOF
			' For example, a sum of -12.4 is written as 0.00.
			lVlrGrupamento = CR77Lib.oLib.CR_fFormataValor(rsGrupamento.Fields("Vlr").Value)
			If lVlrGrupamento < 0 Then
				lVlrGrupamento = 0
			End If
			lRefGrupamento = CR77Lib.oLib.CR_fFormataValor(rsGrupamento.Fields("Ref").Value)
			If lRefGrupamento < 0 Then
				lRefGrupamento = 0
			End If
			With oHmlgDet
				.CodEmpresa = sCodEmp
				.DataGeracao = DataChave
				.HoraGeracao = HoraChave
				.NroFilial = CShort(dsetgro.Fields("grtNroFilial").Value)
				.CodPessoa = CInt(dsetgro.Fields("grtCodPessoa").Value)
				.Competencia = llCompetencia
				.TipoRescisao = iTipoRescisao
			End With
			' With Option Strict Off, the code field is compared numerically with the Case values,
			' so a code such as "503" matches Case 503.
			Select Case rsGrupamento.Fields("gsgCodGrupamento").Value
				Case 500
					oHmlgDet.TagInicio = TbHmlg(102).TagInicio
					oHmlgDet.TagFim = TbHmlg(102).TagFim
					' Format6 gives two decimals. The Replace makes the separator a point under
					' any regional setting, so 1234.5 is written as "1234.50".
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(2)
					GoTo GravaLinha
L2: 
					' Set only after the line is saved, so a later zero filler will not write a
					' second tag 102.
					iCod500 = 1
					
					'Grupamento 501
				Case 501
					' Grouping 501 first fills every flagged slot that is still empty with a zero,
					' then writes tag 115. Push 12 returns straight to Loop1. After this, all nine
					' flags are 1.
					If iCod500 = 0 Then
						vbStack.Push(3)
						GoTo GeraCod500
					End If
L3: 
					If iCod501 = 0 Then
						vbStack.Push(4)
						GoTo GeraCod501
					End If
L4: 
					If iCod502 = 0 Then
						vbStack.Push(5)
						GoTo GeraCod502
					End If
L5: 
					If iCod503 = 0 Then
						vbStack.Push(6)
						GoTo GeraCod503
					End If
L6: 
					If iCod504 = 0 Then
						vbStack.Push(7)
						GoTo GeraCod504
					End If
L7: 
					If iCod505 = 0 Then
						vbStack.Push(8)
						GoTo GeraCod505
					End If
L8: 
					If iCod506 = 0 Then
						vbStack.Push(9)
						GoTo GeraCod506
					End If
L9: 
					If iCod507 = 0 Then
						vbStack.Push(10)
						GoTo GeraCod507
					End If
L10: 
					If iCod508 = 0 Then
						vbStack.Push(11)
						GoTo GeraCod508
					End If
L11: 
					
					oHmlgDet.TagInicio = TbHmlg(115).TagInicio
					oHmlgDet.TagFim = TbHmlg(115).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(12)
					GoTo GravaLinha
					
					'Grupamento 502
				Case 502
					' This is the only Case that guards its own value line. Tag 103 is written
					' only while iCod501 is 0. If a zero was already placed there, for example by
					' an earlier 501 row, this row writes no value line.
					If iCod500 = 0 Then
						vbStack.Push(13)
						GoTo GeraCod500
					End If
L13: 
					If iCod501 = 0 Then
					oHmlgDet.TagInicio = TbHmlg(103).TagInicio
					oHmlgDet.TagFim = TbHmlg(103).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(14)
					GoTo GravaLinha
					End If
					
L14: 
					iCod501 = 1
					
					'Grupamento 503
				Case 503
					If iCod500 = 0 Then
						vbStack.Push(15)
						GoTo GeraCod500
					End If
L15: 
					If iCod501 = 0 Then
						vbStack.Push(16)
						GoTo GeraCod501
					End If
L16: 
					oHmlgDet.TagInicio = TbHmlg(104).TagInicio
					oHmlgDet.TagFim = TbHmlg(104).TagFim
					' Tag 104 carries the whole part of the reference sum, not the monetary value.
					' For example, 30.7 is written as 30. Negatives have already been clamped, so
					' Int never rounds below zero.
					oHmlgDet.Informacao = VB.Int(lRefGrupamento)
					vbStack.Push(17)
					GoTo GravaLinha
					
L17: 
					iCod502 = 1
					
					'Grupamento 504
				Case 504
					' Before tag 105 is written, the slots for tags 102 to 104 are filled with
					' zeros if empty, which keeps the file order.
					If iCod500 = 0 Then
						vbStack.Push(18)
						GoTo GeraCod500
					End If
L18: 
					If iCod501 = 0 Then
						vbStack.Push(19)
						GoTo GeraCod501
					End If
L19: 
					If iCod502 = 0 Then
						vbStack.Push(20)
						GoTo GeraCod502
					End If
L20: 
					oHmlgDet.TagInicio = TbHmlg(105).TagInicio
					oHmlgDet.TagFim = TbHmlg(105).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(21)
					GoTo GravaLinha
					
L21: 
					iCod503 = 1
					
					'Grupamento 505
				Case 505
					If iCod500 = 0 Then
						vbStack.Push(22)
						GoTo GeraCod500
					End If
L22: 
					If iCod501 = 0 Then
						vbStack.Push(23)
						GoTo GeraCod501
					End If
L23: 
					If iCod502 = 0 Then
						vbStack.Push(24)
						GoTo GeraCod502
					End If
L24: 
					If iCod503 = 0 Then
						vbStack.Push(25)
						GoTo GeraCod503
					End If
L25: 
					oHmlgDet.TagInicio = TbHmlg(106).TagInicio
					oHmlgDet.TagFim = TbHmlg(106).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(26)
					GoTo GravaLinha
					
L26: 
					iCod504 = 1
					
					'Grupamento 506
				Case 506
					' Tags 107, 108, 110, 113, 115 and 116 have no zero filler. They appear only
					' when their own grouping returns a row.
					If iCod500 = 0 Then
						vbStack.Push(27)
						GoTo GeraCod500
					End If
L27: 
					If iCod501 = 0 Then
						vbStack.Push(28)
						GoTo GeraCod501
					End If
L28: 
					If iCod502 = 0 Then
						vbStack.Push(29)
						GoTo GeraCod502
					End If
L29: 
					If iCod503 = 0 Then
						vbStack.Push(30)
						GoTo GeraCod503
					End If
L30: 
					If iCod504 = 0 Then
						vbStack.Push(31)
						GoTo GeraCod504
					End If
L31: 
					oHmlgDet.TagInicio = TbHmlg(107).TagInicio
					oHmlgDet.TagFim = TbHmlg(107).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(32)
					GoTo GravaLinha
					
					'Grupamento 507
				Case 507
					If iCod500 = 0 Then
						vbStack.Push(33)
						GoTo GeraCod500
					End If
L33: 
					If iCod501 = 0 Then
						vbStack.Push(34)
						GoTo GeraCod501
					End If
L34: 
					If iCod502 = 0 Then
						vbStack.Push(35)
						GoTo GeraCod502
					End If
L35: 
					If iCod503 = 0 Then
						vbStack.Push(36)
						GoTo GeraCod503
					End If
L36: 
					If iCod504 = 0 Then
						vbStack.Push(37)
						GoTo GeraCod504
					End If
L37: 
					oHmlgDet.TagInicio = TbHmlg(108).TagInicio
					oHmlgDet.TagFim = TbHmlg(108).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(38)
					GoTo GravaLinha
					
					'Grupamento 508
				Case 508
					' Grouping 508 writes tag 109 and sets iCod505. It first fills the slots up to
					' tag 106.
					If iCod500 = 0 Then
						vbStack.Push(39)
						GoTo GeraCod500
					End If
L39: 
					If iCod501 = 0 Then
						vbStack.Push(40)
						GoTo GeraCod501
					End If
L40: 
					If iCod502 = 0 Then
						vbStack.Push(41)
						GoTo GeraCod502
					End If
L41: 
					If iCod503 = 0 Then
						vbStack.Push(42)
						GoTo GeraCod503
					End If
L42: 
					If iCod504 = 0 Then
						vbStack.Push(43)
						GoTo GeraCod504
					End If
L43: 
					oHmlgDet.TagInicio = TbHmlg(109).TagInicio
					oHmlgDet.TagFim = TbHmlg(109).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(44)
					GoTo GravaLinha
					
L44: 
					iCod505 = 1
					
					'Grupamento 509
				Case 509
					If iCod500 = 0 Then
						vbStack.Push(45)
						GoTo GeraCod500
					End If
L45: 
					If iCod501 = 0 Then
						vbStack.Push(46)
						GoTo GeraCod501
					End If
L46: 
					If iCod502 = 0 Then
						vbStack.Push(47)
						GoTo GeraCod502
					End If
L47: 
					If iCod503 = 0 Then
						vbStack.Push(48)
						GoTo GeraCod503
					End If
L48: 
					If iCod504 = 0 Then
						vbStack.Push(49)
						GoTo GeraCod504
					End If
L49: 
					If iCod505 = 0 Then
						vbStack.Push(50)
						GoTo GeraCod505
					End If
L50: 
					oHmlgDet.TagInicio = TbHmlg(110).TagInicio
					oHmlgDet.TagFim = TbHmlg(110).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(51)
					GoTo GravaLinha
					
					'Grupamento 510
				Case 510
					' Grouping 510 writes tag 111 and sets iCod506. The slot for tag 109 is filled
					' with zero first if grouping 508 was absent.
					If iCod500 = 0 Then
						vbStack.Push(52)
						GoTo GeraCod500
					End If
L52: 
					If iCod501 = 0 Then
						vbStack.Push(53)
						GoTo GeraCod501
					End If
L53: 
					If iCod502 = 0 Then
						vbStack.Push(54)
						GoTo GeraCod502
					End If
L54: 
					If iCod503 = 0 Then
						vbStack.Push(55)
						GoTo GeraCod503
					End If
L55: 
					If iCod504 = 0 Then
						vbStack.Push(56)
						GoTo GeraCod504
					End If
L56: 
					If iCod505 = 0 Then
						vbStack.Push(57)
						GoTo GeraCod505
					End If
L57: 
					oHmlgDet.TagInicio = TbHmlg(111).TagInicio
					oHmlgDet.TagFim = TbHmlg(111).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(58)
					GoTo GravaLinha
					
L58: 
					iCod506 = 1
					
					'Grupamento 511
				Case 511
					If iCod500 = 0 Then
						vbStack.Push(59)
						GoTo GeraCod500
					End If
L59: 
					If iCod501 = 0 Then
						vbStack.Push(60)
						GoTo GeraCod501
					End If
L60: 
					If iCod502 = 0 Then
						vbStack.Push(61)
						GoTo GeraCod502
					End If
L61: 
					If iCod503 = 0 Then
						vbStack.Push(62)
						GoTo GeraCod503
					End If
L62: 
					If iCod504 = 0 Then
						vbStack.Push(63)
						GoTo GeraCod504
					End If
L63: 
					If iCod505 = 0 Then
						vbStack.Push(64)
						GoTo GeraCod505
					End If
L64: 
					If iCod506 = 0 Then
						vbStack.Push(65)
						GoTo GeraCod506
					End If
L65: 
					oHmlgDet.TagInicio = TbHmlg(112).TagInicio
					oHmlgDet.TagFim = TbHmlg(112).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(66)
					GoTo GravaLinha
					
L66: 
					iCod507 = 1
					
					'Grupamento 512
				Case 512
					' Grouping 512 writes tag 114 and sets iCod508. It fills every earlier flagged
					' slot first.
					If iCod500 = 0 Then
						vbStack.Push(67)
						GoTo GeraCod500
					End If
L67: 
					If iCod501 = 0 Then
						vbStack.Push(68)
						GoTo GeraCod501
					End If
L68: 
					If iCod502 = 0 Then
						vbStack.Push(69)
						GoTo GeraCod502
					End If
L69: 
					If iCod503 = 0 Then
						vbStack.Push(70)
						GoTo GeraCod503
					End If
L70: 
					If iCod504 = 0 Then
						vbStack.Push(71)
						GoTo GeraCod504
					End If
L71: 
					If iCod505 = 0 Then
						vbStack.Push(72)
						GoTo GeraCod505
					End If
L72: 
					If iCod506 = 0 Then
						vbStack.Push(73)
						GoTo GeraCod506
					End If
L73: 
					If iCod507 = 0 Then
						vbStack.Push(74)
						GoTo GeraCod507
					End If
L74: 
					oHmlgDet.TagInicio = TbHmlg(114).TagInicio
					oHmlgDet.TagFim = TbHmlg(114).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(75)
					GoTo GravaLinha
					
L75: 
					iCod508 = 1
					
					'Grupamento 513
				Case 513
					' Grouping 513 fills all nine flagged slots, then writes tag 116.
					If iCod500 = 0 Then
						vbStack.Push(76)
						GoTo GeraCod500
					End If
L76: 
					If iCod501 = 0 Then
						vbStack.Push(77)
						GoTo GeraCod501
					End If
L77: 
					If iCod502 = 0 Then
						vbStack.Push(78)
						GoTo GeraCod502
					End If
L78: 
					If iCod503 = 0 Then
						vbStack.Push(79)
						GoTo GeraCod503
					End If
L79: 
					If iCod504 = 0 Then
						vbStack.Push(80)
						GoTo GeraCod504
					End If
L80: 
					If iCod505 = 0 Then
						vbStack.Push(81)
						GoTo GeraCod505
					End If
L81: 
					If iCod506 = 0 Then
						vbStack.Push(82)
						GoTo GeraCod506
					End If
L82: 
					If iCod507 = 0 Then
						vbStack.Push(83)
						GoTo GeraCod507
					End If
L83: 
					If iCod508 = 0 Then
						vbStack.Push(84)
						GoTo GeraCod508
					End If
L84: 
					oHmlgDet.TagInicio = TbHmlg(116).TagInicio
					oHmlgDet.TagFim = TbHmlg(116).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(85)
					GoTo GravaLinha
					
					'Grupamento 514
				Case 514
					' Grouping 514 fills the slots up to tag 112 but not the slot for tag 114,
					' then writes tag 113.
					If iCod500 = 0 Then
						vbStack.Push(86)
						GoTo GeraCod500
					End If
L86: 
					If iCod501 = 0 Then
						vbStack.Push(87)
						GoTo GeraCod501
					End If
L87: 
					If iCod502 = 0 Then
						vbStack.Push(88)
						GoTo GeraCod502
					End If
L88: 
					If iCod503 = 0 Then
						vbStack.Push(89)
						GoTo GeraCod503
					End If
L89: 
					If iCod504 = 0 Then
						vbStack.Push(90)
						GoTo GeraCod504
					End If
L90: 
					If iCod505 = 0 Then
						vbStack.Push(91)
						GoTo GeraCod505
					End If
L91: 
					If iCod506 = 0 Then
						vbStack.Push(92)
						GoTo GeraCod506
					End If
L92: 
					If iCod507 = 0 Then
						vbStack.Push(93)
						GoTo GeraCod507
					End If
L93: 
					oHmlgDet.TagInicio = TbHmlg(113).TagInicio
					oHmlgDet.TagFim = TbHmlg(113).TagFim
					oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
					oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
					vbStack.Push(94)
					GoTo GravaLinha
					
					'Grupamento 700 ao 899 -Campo Tipo REG 4
				Case Else
					' Codes from 515 to 699 match neither a Case nor this range, so they produce
					' no lines. Codes from 700 to 899 pass this string comparison.
					If rsGrupamento.Fields("gsgCodGrupamento").Value >= "700" And rsGrupamento.Fields("gsgCodGrupamento").Value < "900" Then
						' The first row in the 700–899 range fills every mandatory slot, then
						' opens the section with tag 117, exactly once per call.
						If iCod515_899 = 0 Then
							'fica apenas 1 ocorrencia do 515 ao 899
							If iCod500 = 0 Then
								vbStack.Push(95)
								GoTo GeraCod500
							End If
L95: 
							'Codigo com 08 grupamentos
							If iCod501 = 0 Then
								vbStack.Push(96)
								GoTo GeraCod501
							End If
L96: 
							If iCod502 = 0 Then
								vbStack.Push(97)
								GoTo GeraCod502
							End If
L97: 
							If iCod503 = 0 Then
								vbStack.Push(98)
								GoTo GeraCod503
							End If
L98: 
							If iCod504 = 0 Then
								vbStack.Push(99)
								GoTo GeraCod504
							End If
L99: 
							If iCod505 = 0 Then
								vbStack.Push(100)
								GoTo GeraCod505
							End If
L100: 
							If iCod506 = 0 Then
								vbStack.Push(101)
								GoTo GeraCod506
							End If
L101: 
							If iCod507 = 0 Then
								vbStack.Push(102)
								GoTo GeraCod507
							End If
L102: 
							If iCod508 = 0 Then
								vbStack.Push(103)
								GoTo GeraCod508
							End If
L103: 
							oHmlgDet.TagInicio = TbHmlg(117).TagInicio
							oHmlgDet.TagFim = TbHmlg(117).TagFim
							oHmlgDet.Informacao = ""
							vbStack.Push(104)
							GoTo GravaLinha
							
L104: 
							iCod515_899 = 1
						End If
						
						' Each code in the range gets a sub-block. Tag 118 opens it, 119 holds the
						' code, 120 the value, 121 the reserve and 122 is left blank.
						oHmlgDet.TagInicio = TbHmlg(118).TagInicio
						oHmlgDet.TagFim = TbHmlg(118).TagFim
						oHmlgDet.Informacao = ""
						vbStack.Push(105)
						GoTo GravaLinha
						
L105: 
						'Codigo do Gruponamento que esta sendo apresentado do campo 700 ao 899
						oHmlgDet.TagInicio = TbHmlg(119).TagInicio
						oHmlgDet.TagFim = TbHmlg(119).TagFim
						oHmlgDet.Informacao = rsGrupamento.Fields("gsgCodGrupamento").Value
						vbStack.Push(106)
						GoTo GravaLinha
						
L106: 
						
						'Valor do Grupamento
						oHmlgDet.TagInicio = TbHmlg(120).TagInicio
						oHmlgDet.TagFim = TbHmlg(120).TagFim
						oHmlgDet.Informacao = VB6Methods.Format6(lVlrGrupamento, "0.00", 0, 0)
						oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
						vbStack.Push(107)
						GoTo GravaLinha
						
L107: 
						'Reserva do Grupamento (campo 6 a 8 da coluna gsgReserva da tab.GRUPAMENTO)
						oHmlgDet.TagInicio = TbHmlg(121).TagInicio
						oHmlgDet.TagFim = TbHmlg(121).TagFim
						' Keeps the first three characters of the reserve; a shorter reserve is
						' written whole.
						oHmlgDet.Informacao = VB.Left(rsGrupamento.Fields("gsgReserva").Value, 3)
						vbStack.Push(108)
						GoTo GravaLinha
						
L108: 
						
						'Reserva do programa grava com espaços em branco
						oHmlgDet.TagInicio = TbHmlg(122).TagInicio
						oHmlgDet.TagFim = TbHmlg(122).TagFim
						oHmlgDet.Informacao = ""
						vbStack.Push(109)
						GoTo GravaLinha
						
L109: 
						' Records each code from 700 to 899 once in Tb_Codigo as a Tipo 3 entry.
						' Codes are compared after trimming, so the same code seen for another
						' employee is not added twice.
						CodExiste = False
						For iCnt = 1 To VB6ArrayMethods.UBound6(Tb_Codigo, 1)
							If Tb_Codigo(iCnt).Tipo = 3 Then
								If Trim(Tb_Codigo(iCnt).Codigo) = Trim(rsGrupamento.Fields("gsgCodGrupamento").Value) Then
									CodExiste = True
									Exit For
								End If
							End If
						Next 
						If CodExiste = False Then
							' Grows the array by one and fills the new last entry with the trimmed
							' code and denomination, with Sit set to 0.
							ReDim Preserve Tb_Codigo(VB6ArrayMethods.UBound6(Tb_Codigo, 1) + 1)
							iCntAdd = VB6ArrayMethods.UBound6(Tb_Codigo, 1)
							Tb_Codigo(iCntAdd).Tipo = 3
							Tb_Codigo(iCntAdd).Codigo = Trim(rsGrupamento.Fields("gsgCodGrupamento").Value)
							Tb_Codigo(iCntAdd).Descricao = Trim(rsGrupamento.Fields("gsgDenomGrupamento").Value)
							Tb_Codigo(iCntAdd).Sit = 0
						End If
					End If
			End Select
' Pushes 12, 32, 38, 51, 85 and 94 return here directly. Every other Case falls out of the Select
' and reaches this label too.
Loop1: 
			rsGrupamento.MoveNext()
		Loop 
		
		'Se não foi informado um dos grupamentos obrigatórios(500 a 512) então gera com zeros
		
		If iCod500 = 0 Then
			vbStack.Push(110)
			GoTo GeraCod500
		End If
L110: 
		If iCod501 = 0 Then
			vbStack.Push(111)
			GoTo GeraCod501
		End If
L111: 
		If iCod502 = 0 Then
			vbStack.Push(112)
			GoTo GeraCod502
		End If
L112: 
		If iCod503 = 0 Then
			vbStack.Push(113)
			GoTo GeraCod503
		End If
L113: 
		If iCod504 = 0 Then
			vbStack.Push(114)
			GoTo GeraCod504
		End If
L114: 
		If iCod505 = 0 Then
			vbStack.Push(115)
			GoTo GeraCod505
		End If
L115: 
		If iCod506 = 0 Then
			vbStack.Push(116)
			GoTo GeraCod506
		End If
L116: 
		If iCod507 = 0 Then
			vbStack.Push(117)
			GoTo GeraCod507
		End If
L117: 
		If iCod508 = 0 Then
			vbStack.Push(118)
			GoTo GeraCod508
		End If
L118: 
		' The 700–899 section is closed only if it was opened.
		If iCod515_899 = 1 Then
			oHmlgDet.TagInicio = TbHmlg(123).TagInicio
			oHmlgDet.TagFim = TbHmlg(123).TagFim
			oHmlgDet.Informacao = ""
			vbStack.Push(119)
			GoTo GravaLinha
		End If
L119: 
		
		' Closing tags 124 to 127 are written with empty content. The no-rows path rejoins here at
		' L120 through push 134.
		oHmlgDet.TagInicio = TbHmlg(124).TagInicio
		oHmlgDet.TagFim = TbHmlg(124).TagFim
		oHmlgDet.Informacao = ""
		vbStack.Push(120)
		GoTo GravaLinha
		
L120: 
		oHmlgDet.TagInicio = TbHmlg(125).TagInicio
		oHmlgDet.TagFim = TbHmlg(125).TagFim
		oHmlgDet.Informacao = ""
		vbStack.Push(121)
		GoTo GravaLinha
		
L121: 
		oHmlgDet.TagInicio = TbHmlg(126).TagInicio
		oHmlgDet.TagFim = TbHmlg(126).TagFim
		oHmlgDet.Informacao = ""
		vbStack.Push(122)
		GoTo GravaLinha
		
L122: 
		oHmlgDet.TagInicio = TbHmlg(127).TagInicio
		oHmlgDet.TagFim = TbHmlg(127).TagFim
		oHmlgDet.Informacao = ""
		vbStack.Push(123)
		GoTo GravaLinha
		
L123: 
		fGeraEmpregadoDetalheDescontos = True
SaiFuncao: 
		' Reached on success, from the error handler and from a failed save in GravaLinha.
		FechaRecordset(rsGrupamento)
		Exit Function
ErrTrata: 
		' CR_TrataErros decides the outcome. Result 4 retries the statement that failed, result 5
		' skips it, and any other result makes the function return False. The message includes the
		' employee's external registration number.
		vbErro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraEmprDetalheDescontos - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
		Select Case vbErro
			Case 4 '******* Retorna e reexecuta a última instrução
				Resume 
			Case 5 '******* Retorna e continua com a próxima instrução
				Resume Next
		End Select
		fGeraEmpregadoDetalheDescontos = False
		Resume SaiFuncao
GravaLinha: 
		
		'**** Incluindo numero do registro do arquivo
		With oHmlgDet
			' lNroRegistro is shared beyond this function. Every saved line takes the next number,
			' so the order in which labels run is the order of the line numbers.
			lNroRegistro = lNroRegistro + 1
			.NroRegistro = lNroRegistro
			.BuscaChave()
			.Salva(1)
			' A save that returns nonzero ends the call with False. Return ids left on the local
			' stack are simply discarded.
			If .Retorno <> 0 Then
				vbErro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraEmprDetalheDescontos - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
				fGeraEmpregadoDetalheDescontos = False
				GoTo SaiFuncao
			End If
		End With
		' Goes back to whichever label pushed the id on top of the stack.
		GoTo Retorno
		
NoRst: 
		'faz o cabeçalho p/ apresentar vazio para o grupamento
		
		If lCountRecord = 0 Then
			With oHmlgDet
				.CodEmpresa = sCodEmp
				.DataGeracao = DataChave
				.HoraGeracao = HoraChave
				.NroFilial = CShort(dsetgro.Fields("grtNroFilial").Value)
				.CodPessoa = CInt(dsetgro.Fields("grtCodPessoa").Value)
				.Competencia = llCompetencia
				.TipoRescisao = iTipoRescisao
			End With
			oHmlgDet.TagInicio = TbHmlg(101).TagInicio
			oHmlgDet.TagFim = TbHmlg(101).TagFim
			oHmlgDet.Informacao = ""
			
			vbStack.Push(124)
			GoTo GravaLinha
		End If
L124: 
		' On this path all nine zero fillers run without checking flags, because no row could have
		' set them.
		vbStack.Push(125)
		GoTo GeraCod500
L125: 
		vbStack.Push(126)
		GoTo GeraCod501
L126: 
		vbStack.Push(127)
		GoTo GeraCod502
L127: 
		vbStack.Push(128)
		GoTo GeraCod503
L128: 
		vbStack.Push(129)
		GoTo GeraCod504
L129: 
		vbStack.Push(130)
		GoTo GeraCod505
L130: 
		vbStack.Push(131)
		GoTo GeraCod506
L131: 
		vbStack.Push(132)
		GoTo GeraCod507
L132: 
		vbStack.Push(133)
		GoTo GeraCod508
L133: 
		' Push 134 routes back to L120, so this path shares the 125–127 closing tags with the
		' normal path.
		oHmlgDet.TagInicio = TbHmlg(124).TagInicio
		oHmlgDet.TagFim = TbHmlg(124).TagFim
		oHmlgDet.Informacao = ""
		vbStack.Push(134)
		GoTo GravaLinha
		
' Each GeraCod block writes a zero into one slot, sets its flag and returns to the caller. Two ids
' are involved. From Case 503 with iCod500 = 0, 15 is pushed, then 135. GravaLinha pops 135 to
' reach L135, and Retorno then pops 15 to resume at L15.
GeraCod500: 
		'Primeiro campo do registro que não está dentro da stack
		oHmlgDet.TagInicio = TbHmlg(102).TagInicio
		oHmlgDet.TagFim = TbHmlg(102).TagFim
		oHmlgDet.Informacao = "0.00"
		vbStack.Push(135)
		GoTo GravaLinha
L135: 
		iCod500 = 1
		GoTo Retorno
		
GeraCod501: 
		oHmlgDet.TagInicio = TbHmlg(103).TagInicio
		oHmlgDet.TagFim = TbHmlg(103).TagFim
		oHmlgDet.Informacao = "0.00"
		vbStack.Push(136)
		GoTo GravaLinha
L136: 
		iCod501 = 1
		GoTo Retorno
		
GeraCod502: 
		oHmlgDet.TagInicio = TbHmlg(104).TagInicio
		oHmlgDet.TagFim = TbHmlg(104).TagFim
		' Uses "0" rather than "0.00" because tag 104 holds a whole reference count, as in Case
		' 503.
		oHmlgDet.Informacao = "0"
		vbStack.Push(137)
		GoTo GravaLinha
L137: 
		iCod502 = 1
		GoTo Retorno
		
GeraCod503: 
		oHmlgDet.TagInicio = TbHmlg(105).TagInicio
		oHmlgDet.TagFim = TbHmlg(105).TagFim
		oHmlgDet.Informacao = "0.00"
		vbStack.Push(138)
		GoTo GravaLinha
L138: 
		iCod503 = 1
		GoTo Retorno
		
GeraCod504: 
		oHmlgDet.TagInicio = TbHmlg(106).TagInicio
		oHmlgDet.TagFim = TbHmlg(106).TagFim
		oHmlgDet.Informacao = "0.00"
		vbStack.Push(139)
		GoTo GravaLinha
L139: 
		iCod504 = 1
		GoTo Retorno
		
GeraCod505: 
		oHmlgDet.TagInicio = TbHmlg(109).TagInicio
		oHmlgDet.TagFim = TbHmlg(109).TagFim
		oHmlgDet.Informacao = "0.00"
		vbStack.Push(140)
		GoTo GravaLinha
L140: 
		iCod505 = 1
		GoTo Retorno
		
GeraCod506: 
		oHmlgDet.TagInicio = TbHmlg(111).TagInicio
		oHmlgDet.TagFim = TbHmlg(111).TagFim
		oHmlgDet.Informacao = "0.00"
		vbStack.Push(141)
		GoTo GravaLinha
L141: 
		iCod506 = 1
		GoTo Retorno
		
GeraCod507: 
		oHmlgDet.TagInicio = TbHmlg(112).TagInicio
		oHmlgDet.TagFim = TbHmlg(112).TagFim
		oHmlgDet.Informacao = "0.00"
		vbStack.Push(142)
		GoTo GravaLinha
L142: 
		iCod507 = 1
		GoTo Retorno
		
GeraCod508: 
		oHmlgDet.TagInicio = TbHmlg(114).TagInicio
		oHmlgDet.TagFim = TbHmlg(114).TagFim
		oHmlgDet.Informacao = "0.00"
		vbStack.Push(143)
		GoTo GravaLinha
L143: 
		iCod508 = 1
' GeraCod508 falls through into this label instead of jumping to it.
Retorno: 
		' Popping an empty stack would throw, so error 3 is raised instead, which sends control to
		' ErrTrata.
		If vbStack.Count = 0 Then
			Err.Raise(3)
		End If
		' Ids 12, 32, 38, 51, 85 and 94 return to Loop1, and id 134 returns to L120. Every other
		' id returns to the label with the same number.
		Select Case vbStack.Pop()
			Case 1 : GoTo L1
			Case 2 : GoTo L2
			Case 3 : GoTo L3
			Case 4 : GoTo L4
			Case 5 : GoTo L5
			Case 6 : GoTo L6
			Case 7 : GoTo L7
			Case 8 : GoTo L8
			Case 9 : GoTo L9
			Case 10 : GoTo L10
			Case 11 : GoTo L11
			Case 12 : GoTo Loop1
			Case 13 : GoTo L13
			Case 14 : GoTo L14
			Case 15 : GoTo L15
			Case 16 : GoTo L16
			Case 17 : GoTo L17
			Case 18 : GoTo L18
			Case 19 : GoTo L19
			Case 20 : GoTo L20
			Case 21 : GoTo L21
			Case 22 : GoTo L22
			Case 23 : GoTo L23
			Case 24 : GoTo L24
			Case 25 : GoTo L25
			Case 26 : GoTo L26
			Case 27 : GoTo L27
			Case 28 : GoTo L28
			Case 29 : GoTo L29
			Case 30 : GoTo L30
			Case 31 : GoTo L31
			Case 32 : GoTo Loop1
			Case 33 : GoTo L33
			Case 34 : GoTo L34
			Case 35 : GoTo L35
			Case 36 : GoTo L36
			Case 37 : GoTo L37
			Case 38 : GoTo Loop1
			Case 39 : GoTo L39
			Case 40 : GoTo L40
			Case 41 : GoTo L41
			Case 42 : GoTo L42
			Case 43 : GoTo L43
			Case 44 : GoTo L44
			Case 45 : GoTo L45
			Case 46 : GoTo L46
			Case 47 : GoTo L47
			Case 48 : GoTo L48
			Case 49 : GoTo L49
			Case 50 : GoTo L50
			Case 51 : GoTo Loop1
			Case 52 : GoTo L52
			Case 53 : GoTo L53
			Case 54 : GoTo L54
			Case 55 : GoTo L55
			Case 56 : GoTo L56
			Case 57 : GoTo L57
			Case 58 : GoTo L58
			Case 59 : GoTo L59
			Case 60 : GoTo L60
			Case 61 : GoTo L61
			Case 62 : GoTo L62
			Case 63 : GoTo L63
			Case 64 : GoTo L64
			Case 65 : GoTo L65
			Case 66 : GoTo L66
			Case 67 : GoTo L67
			Case 68 : GoTo L68
			Case 69 : GoTo L69
			Case 70 : GoTo L70
			Case 71 : GoTo L71
			Case 72 : GoTo L72
			Case 73 : GoTo L73
			Case 74 : GoTo L74
			Case 75 : GoTo L75
			Case 76 : GoTo L76
			Case 77 : GoTo L77
			Case 78 : GoTo L78
			Case 79 : GoTo L79
			Case 80 : GoTo L80
			Case 81 : GoTo L81
			Case 82 : GoTo L82
			Case 83 : GoTo L83
			Case 84 : GoTo L84
			Case 85 : GoTo Loop1
			Case 86 : GoTo L86
			Case 87 : GoTo L87
			Case 88 : GoTo L88
			Case 89 : GoTo L89
			Case 90 : GoTo L90
			Case 91 : GoTo L91
			Case 92 : GoTo L92
			Case 93 : GoTo L93
			Case 94 : GoTo Loop1
			Case 95 : GoTo L95
			Case 96 : GoTo L96
			Case 97 : GoTo L97
			Case 98 : GoTo L98
			Case 99 : GoTo L99
			Case 100 : GoTo L100
			Case 101 : GoTo L101
			Case 102 : GoTo L102
			Case 103 : GoTo L103
			Case 104 : GoTo L104
			Case 105 : GoTo L105
			Case 106 : GoTo L106
			Case 107 : GoTo L107
			Case 108 : GoTo L108
			Case 109 : GoTo L109
			Case 110 : GoTo L110
			Case 111 : GoTo L111
			Case 112 : GoTo L112
			Case 113 : GoTo L113
			Case 114 : GoTo L114
			Case 115 : GoTo L115
			Case 116 : GoTo L116
			Case 117 : GoTo L117
			Case 118 : GoTo L118
			Case 119 : GoTo L119
			Case 120 : GoTo L120
			Case 121 : GoTo L121
			Case 122 : GoTo L122
			Case 123 : GoTo L123
			Case 124 : GoTo L124
			Case 125 : GoTo L125
			Case 126 : GoTo L126
			Case 127 : GoTo L127
			Case 128 : GoTo L128
			Case 129 : GoTo L129
			Case 130 : GoTo L130
			Case 131 : GoTo L131
			Case 132 : GoTo L132
			Case 133 : GoTo L133
			Case 134 : GoTo L120
			Case 135 : GoTo L135
			Case 136 : GoTo L136
			Case 137 : GoTo L137
			Case 138 : GoTo L138
			Case 139 : GoTo L139
			Case 140 : GoTo L140
			Case 141 : GoTo L141
			Case 142 : GoTo L142
			Case 143 : GoTo L143
		End Select
	End Function
End Class
