' Loads the people to list for the competence and payroll sheets chosen on the form, and builds
' and saves the fixed-width type "00" header record. sCarregaColab checks the competence in
' lsDtCompet. It copies the selected lstArea entries and the grCot rows marked "X" into the
' form-level vt arrays, then builds one SQL string from them, llCompetencia and the company code.
' The matching people go into the checked list it is given. fGeraReg00 fills Reg00 from global
' parameter 77's branch (filial) or from form-level company fields, then concatenates Reg00 into
' Reg00Tx and stores it through oGrrf in two parts.
Partial Friend Class f77Grrf
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Rebuilds pLstColab from scratch. Every validation failure exits before the list is cleared,
	''' so the previous contents stay; a query error still leads through Finaliza so the recordset
	''' is closed.
	''' </summary>
	Private Sub sCarregaColab(ByRef pLstColab As VBLibrary.VB6CheckedListBox)

		Dim vResult As Short
		Dim sSQL As String = ""
		On Error GoTo TrataErro

        Dim iCols As Short
        Dim iRows As Short
        Dim iIndex As Short
        Dim iGride As Short
        Dim nIndex As Short

        Dim semBarra As Boolean
        Dim I2 As Short
        Dim iPosIni As Short
        Dim iPosFim As Short
        Dim rsCola0400 As ADODB.Recordset
        Dim iLote As Short
        Dim iNumLotes As Short

		' The year is the first four characters of lsDtCompet and must lie in 1900–9999; the month
		' is the last two, compared as text, which works because it always has two digits, e.g.
		' "202413" gives "13" > "12" and raises message 21.
		If Trim(txeCompet.Text) = "" Then
			vResult = CR77Lib.oErr.CR_Msg(130, 16, "Crítica")
			SSTab1.Tab = 0
			txeCompet.SetFocus()
			Exit Sub
		Else
			If Val(Microsoft.VisualBasic.Left(lsDtCompet, 4)) < 1900 Or Val(Microsoft.VisualBasic.Left(lsDtCompet, 4)) > 9999 Then 
				vResult = CR77Lib.oErr.CR_Msg(130, 16, "Crítica")
				SSTab1.Tab = 0
				txeCompet.SetFocus()
				Exit Sub
			End If
			If Microsoft.VisualBasic.Right(lsDtCompet, 2) < "01" Or Microsoft.VisualBasic.Right(lsDtCompet, 2) > "12" Then
				vResult = CR77Lib.oErr.CR_Msg(21, 16, "Crítica")
				SSTab1.Tab = 0
				txeCompet.SetFocus()
				Exit Sub
			End If
		End If
		
		' Slot 0 of each vt array is never filled, because entries start at index 1, so UBound6
		' equals the number of selected items and 0 means none.
		ReDim vtCodFolha(0)
        ReDim vtCompetFolha(0)
        ReDim vtDtInicVigencia(0)
        ReDim vtDtFimVigencia(0)
        ReDim vtTpFol(0)
		ReDim vtCaracFolha(0)
		ReDim vtCodArea(0)
		
		iIndex = 0
		ReDim Preserve vtCodArea(iIndex)
		For iCols = 0 To lstArea.ListCount - 1
			If lstArea.Selected(iCols) Then
				iIndex = iIndex + 1
				ReDim Preserve vtCodArea(iIndex)
                ' When P_EmpLotac is "000" the area code is the start of the list text; otherwise
                ' it is read from character 6, past a company prefix, both cut to iMLen
                ' characters.
                If Trim(CR77Lib.P_EmpLotac) = "000" Then
                    vtCodArea(iIndex) = Trim(Microsoft.VisualBasic.Left(lstArea.List(iCols), iMLen))
                Else
                    vtCodArea(iIndex) = Trim(Mid(lstArea.List(iCols), 6, iMLen))
                End If
            End If
		Next iCols
		
		iRows = grCot.Rows - 1
		
		iIndex = 0
		' Only grid rows whose column 2 holds "X" are collected; each one grows all six folha
		' arrays together, so they stay index-aligned for the query loop.
		For iCols = 1 To iRows
			
			grCot.Row = iCols
			grCot.Col = 2
			If grCot.Text = "X" Then
				
				iIndex = iIndex + 1
				
				ReDim Preserve vtCodFolha(iIndex)
                ReDim Preserve vtCompetFolha(iIndex)
                ReDim Preserve vtDtInicVigencia(iIndex)
                ReDim Preserve vtDtFimVigencia(iIndex)
                ReDim Preserve vtTpFol(iIndex)
				ReDim Preserve vtCaracFolha(iIndex)

				grCot.Col = 0
				' The sheet code is the text before the first dot plus its last two characters,
				' e.g. "01.05" gives "0105"; the text in column 0 is expected to contain a dot.
				nIndex = InStr(grCot.Text, ".")
                vtCodFolha(iIndex) = Microsoft.VisualBasic.Left(grCot.Text, nIndex - 1) & Microsoft.VisualBasic.Right(grCot.Text, 2)
				
				grCot.Col = 3
				vtDtInicVigencia(iIndex) = grCot.Text
				' The competence is the start date's year and two-digit month as an integer, e.g.
				' a start date in March 2024 gives 202403.
				vtCompetFolha(iIndex) = CInt(CStr(Year(CDate(grCot.Text))) & VBLibrary.VB6Methods.Format6(Month(CDate(grCot.Text)), "0#", 0, 0))
				
				grCot.Col = 4
				vtDtFimVigencia(iIndex) = grCot.Text
				
				grCot.Col = 5
				' The sheet type comes from the sheet code, and the characteristic number is
				' derived from column 5's text together with that type.
				iGride = CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, vtCodFolha(iIndex))
                vtTpFol(iIndex) = iGride
                vtCaracFolha(iIndex) = CR77Lib.CR_fCaracFolhaNum(grCot.Text, iGride)
			End If
		Next iCols
		
		' With no marked row there is nothing to filter on, so message 267 is shown and no query
		' runs.
		If iIndex = 0 Then
			vResult = CR77Lib.oErr.CR_Msg(267, 16, "Crítica")
            Exit Sub
		End If
		
		IdInicio = 1
		
        sSQL = "SELECT mteNomeExtenso, mteNroMatrExterno, mteCodPessoa, mteNroFilial"
        ' CAD_AREA_LOTACAO joins the FROM list only when at least one area was selected, matching
        ' the area conditions appended further down under the same test.
        sSQL = sSQL & " FROM MATRICULA_EXTERNA, TIPO_PESSOA, PESSOA_PESS, SELECAO_RESCISAO, PESSOA_FIS_FUNC, FICHAFINANC_HEADER"
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodArea, 1) > 0 Then
            sSQL = sSQL & " , CAD_AREA_LOTACAO "
        End If
		sSQL = sSQL & " WHERE mteCodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND mteCodPessoa = pesCodPessoa"
        sSQL = sSQL & " AND mteCodPessoa = rscCodPessoa"
        sSQL = sSQL & " AND mteCodPessoa = fihCodPessoa"
        sSQL = sSQL & " AND fihDataCompet = " & llCompetencia
        sSQL = sSQL & " AND fihCodPessoa = rscCodPessoa"
        sSQL = sSQL & " AND mteCodPessoa = pffCodPessoa"
        sSQL = sSQL & " AND pesTipoPessoa = tppCodTipoPessoa"
        sSQL = sSQL & " AND tppTipoFisJur = 1"
        sSQL = sSQL & " AND mteCandidato = 0"
        ' Only people whose FGTS termination cause is one of these seven codes are listed.
        sSQL = sSQL & " AND (pffFGTSCausaResc = 'I1' OR pffFGTSCausaResc = 'I2' OR pffFGTSCausaResc = 'I3'"
        sSQL = sSQL & " OR pffFGTSCausaResc = 'I4'  OR pffFGTSCausaResc = 'I5' OR pffFGTSCausaResc = 'L' OR pffFGTSCausaResc = 'U1')"

		
		' The first sheet opens the group with "AND ((" and later ones add "OR (", so the group
		' closes once after the loop. Type 2 sheets match on code and characteristic only; the
		' other types also need equal start and end validity dates.
		For iCols = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If iCols = 1 Then
                If vtTpFol(iCols) <> 2 Then
                    sSQL = sSQL & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCols), "'", "''") & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(iCols), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(iCols), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCols) & ")"
                Else
                    sSQL = sSQL & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCols), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(iCols) & ")"
                End If
			Else
                If vtTpFol(iCols) <> 2 Then
                    sSQL = sSQL & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCols), "'", "''") & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(iCols), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(iCols), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCols) & ")"
                Else
                    sSQL = sSQL & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCols), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(iCols) & ")"
                End If
            End If
        Next
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSQL = sSQL & ") "
        End If
		If VBLibrary.VB6ArrayMethods.UBound6(vtCodArea, 1) > 0 Then
			' For "000" every area is tied to company "000" and the chosen area codes are ORed
			' inside one parenthesis.
			If CR77Lib.P_EmpLotac = "000" Then
				For iCols = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodArea, 1)
					If iCols = 1 Then
                        sSQL = sSQL & " AND CAD_AREA_LOTACAO.CodEmpresa = '" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
                        sSQL = sSQL & " AND CAD_AREA_LOTACAO.CodLotacao = fihCodLotacao"
                        sSQL = sSQL & " AND (CAD_AREA_LOTACAO.CodArea = '" & Replace(vtCodArea(iCols), "'", "''") & "'"
					Else
                        sSQL = sSQL & " OR CAD_AREA_LOTACAO.CodArea = '" & Replace(vtCodArea(iCols), "'", "''") & "'"
                    End If
                Next iCols
                sSQL = sSQL & ") "
			Else
				' Other companies read the company and area back from each selected list line,
				' making one (company AND lotação AND area) group per line, all ORed inside "AND (
				' ... )".
				semBarra = False
				
				For iCols = 0 To lstArea.ListCount - 1
					If lstArea.Selected(iCols) Then
						If Not semBarra Then
							semBarra = True
                            sSQL = sSQL & " AND ("
						Else
                            sSQL = sSQL & " OR "
						End If
                        sSQL = sSQL & "(CAD_AREA_LOTACAO.CodEmpresa = '" & Replace(Trim(Mid(lstArea.List(iCols), 1, InStr(lstArea.List(iCols), "-") - 1)), "'", "''") & "'"
                        sSQL = sSQL & " AND CAD_AREA_LOTACAO.CodLotacao = fihCodLotacao"
						' For "001 - 0123 - Name" the first dash is at 5, so iPosIni is 7. The
						' next dash is found at 12, making iPosFim 10 and the length 4, which
						' extracts "0123"; the company part is "001".
						iPosIni = InStr(lstArea.List(iCols), "-") + 2
						iPosFim = InStr(iPosIni + 2, lstArea.List(iCols), "-") - 2
						iPosFim = iPosFim - (iPosIni) + 1
                        sSQL = sSQL & " AND CAD_AREA_LOTACAO.CodArea = '" & Replace(Trim(Mid(lstArea.List(iCols), InStr(lstArea.List(iCols), "-") + 2, iPosFim)), "'", "''") & "')"
					End If
				Next iCols
				If semBarra Then
                    sSQL = sSQL & ") "
					semBarra = False
				End If
			End If
		End If
        ' Sorting by filial and then external matrícula fixes the order of the list items.
        sSQL = sSQL & " ORDER BY mteNroFilial, mteNroMatrExterno ASC"
        rsCola0400 = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
		pLstColab.Clear()
        'Preenchimento da ListBox
		Do While Not rsCola0400.EOF
            ' The person code is kept in each item's text, right-adjusted to 10 by
            ' CR_fAjustaDireita and separated from the displayed part by 200 spaces.
            pLstColab.AddItem(rsCola0400.Fields.Item("mteNroMatrExterno").Value & "  -  " & rsCola0400.Fields.Item("mteNomeExtenso").Value & "  (Filial: " & rsCola0400.Fields.Item("mteNroFilial").Value & ")" & Space(200) & CR77Lib.oLib.CR_fAjustaDireita(rsCola0400.Fields.Item("mteCodPessoa").Value, 10, ""), -1)
			rsCola0400.MoveNext()
        Loop
Finaliza:
		'UPGRADE_NOTE: Object rsCola0400 may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If Not rsCola0400 Is Nothing Then
            rsCola0400.Close()
        End If
		'UPGRADE_NOTE: Object rsCola0400 may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        rsCola0400 = Nothing
        Exit Sub
TrataErro: 
		' A handler result of 5 resumes at the statement after the failing one; any other result
		' goes to cleanup and leaves the method.
		vResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Colaboradores")
		If vResult = 5 Then Resume Next
		Resume Finaliza
    End Sub

    ''' <summary>
    ''' Returns 0 once the header is saved through oGrrf, and -1 when the filial from parameter 77
    ''' is missing, the save reports a non-zero Retorno, or the error handler gives up.
    ''' </summary>
    Private Function fGeraReg00() As Short

        Dim iResult As Short
        Dim rsFilial As ADODB.Recordset ' Filial

        Dim TpInsc As String
        Dim NrInsc As String
        Dim NrFilial As Short
        Dim EmpIlimitada As Boolean
        Dim TpEmp As String
        Dim CNPJ As String
        Dim razaoSocial As String
        Dim codLograd As String
        Dim nomeLograd As String
        Dim Lograd As String
        Dim sNumero As String
        Dim sComplem As String
        Dim sBairro As String
        Dim sCidade As String
        Dim sEstado As String
        Dim sCep As String
        Dim sSQL As String

        On Error GoTo TrataErro

        ' The blank widths set here add up to 360 characters, which matches the 250 + 110 split
        ' into Parte1 and Parte2 below.
        Reg00.grr00TpReg = "00"
        Reg00.grr00Fill1 = Space(51)
        Reg00.grr00TpRemessa = Space(1)
        Reg00.grr00TpResp = Space(1)
        Reg00.grr00NrResp = Space(14)
        Reg00.grr00EmpResp = Space(30)
        Reg00.grr00Contato = Space(20)
        Reg00.grr00Lograd = Space(50)
        Reg00.grr00Bairro = Space(20)
        Reg00.grr00CdCep = Space(8)
        Reg00.grr00Cidade = Space(20)
        Reg00.grr00UF = Space(2)
        Reg00.grr00Telef = Space(12)
        Reg00.grr00EMail = Space(60)
        Reg00.grr00DtRecGrrf = Space(8)
        Reg00.grr00Fill2 = Space(60)
        Reg00.grr00FinalLin = "*"

		Dim sConteudo As String = ""
		' sConteudo receives global parameter 77; when it comes back empty, EmpIlimitada stays
		' False and the form-level company and address fields are used instead.
		iResult = (CR77Lib.oFAD.CR_fGetParamGEF(0, "", 0, 77, sConteudo) <> 0)
        If sConteudo <> "" Then
            ' The parameter is "company-filial", e.g. "001-2" gives TpInsc "001" and NrFilial 2;
            ' Val ignores anything after the digits.
            iResult = InStr(sConteudo, "-")
            TpInsc = Mid(sConteudo, 1, iResult - 1)
            NrFilial = Val(Mid(sConteudo, iResult + 1))
            EmpIlimitada = True

            sSQL = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(TpInsc, "'", "''") & "'"
            sSQL = sSQL & " AND filNroFilial = " & NrFilial
            rsFilial = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
            If rsFilial.EOF Then
                VBLibrary.VB6Methods.MsgBox6("Parâmetros Global 77 inválido! Empresa/Filial inexistente (" & sConteudo & ")", MsgBoxStyle.Critical, "Crítica")
                rsFilial.Close()
                fGeraReg00 = -1
                Exit Function
            End If

            ' The responsible type is "1" when the company type is "1", and "3" for any other
            ' value.
            TpEmp = If(CR77Lib.oModObj.CR_fGetTipoEmpresa(TpInsc) = "1", "1", "3")
            CNPJ = "" & rsFilial.Fields.Item("filCGCCompleto").Value
            razaoSocial = "" & rsFilial.Fields.Item("filNomeFilial").Value

            codLograd = CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & rsFilial.Fields.Item("filCodTipoLogradouro").Value, 0)
            Lograd = codLograd & " " & rsFilial.Fields.Item("filEndRua").Value
            sNumero = Trim("" & rsFilial.Fields.Item("filEndNumero").Value)
            sComplem = Trim("" & rsFilial.Fields.Item("filEndComplem").Value)

            sBairro = Trim("" & rsFilial.Fields.Item("filEndBairro").Value)
            sCidade = Trim("" & rsFilial.Fields.Item("filEndCidade").Value)
            sEstado = Trim("" & rsFilial.Fields.Item("filEndEstado").Value)
            sCep = Trim("" & rsFilial.Fields.Item("filEndCEP").Value)
            rsFilial.Close()
        End If

        Reg00.grr00TpReg = "00"
        Reg00.grr00Fill1 = Space(51)
        Reg00.grr00TpRemessa = "2"

        ' With opTpProc(0) chosen, the responsible party is the parameter's filial when it exists,
        ' else the company; otherwise the form's filial data is used.
        If opTpProc(0).Value Then
            If EmpIlimitada Then
                Reg00.grr00TpResp = TpEmp
                ' The inscription is left-padded with zeros to 14 digits, e.g. "12345" becomes
                ' "00000000012345".
                Reg00.grr00NrResp = Microsoft.VisualBasic.Right("00000000000000" & CNPJ, 14)
                Reg00.grr00EmpResp = fElimMaiEsp(razaoSocial)
            Else
                Reg00.grr00TpResp = tipo_inscr
                Reg00.grr00NrResp = Microsoft.VisualBasic.Right("00000000000000" & inscr_empr_resp, 14)
                Reg00.grr00EmpResp = fElimMaiEsp(CR77LibLogin.HSIS.NomeEmpresa)
            End If
        Else

            Reg00.grr00TpResp = tipoFilial
            Reg00.grr00NrResp = Microsoft.VisualBasic.Right("00000000000000" & inscr_empr_resp, 14)
            Reg00.grr00EmpResp = fElimMaiEsp(NomeFilial)
        End If
		Reg00.grr00Contato = fElimMaiEsp(contato)
        If EmpIlimitada Then
            Reg00.grr00Lograd = fElimMaiEsp(Lograd & " " & sNumero & " " & sComplem)
            Reg00.grr00Bairro = fElimMaiEsp(sBairro)
            Reg00.grr00CdCep = sCep
            Reg00.grr00Cidade = fElimMaiEsp(sCidade)
            Reg00.grr00UF = sEstado
        Else
            Reg00.grr00Lograd = fElimMaiEsp(rua & " " & numero & " " & complem)
            Reg00.grr00Bairro = fElimMaiEsp(bairro)
            Reg00.grr00CdCep = cep
            Reg00.grr00Cidade = fElimMaiEsp(cidade)
            Reg00.grr00UF = estado
        End If
		Reg00.grr00Telef = Telefone
		Reg00.grr00EMail = endEMail
		
		' The receipt date is written as DDMMYYYY; Format6 "0#" gives the day and month two digits.
		dd = VBLibrary.VB6Methods.Format6(Day(CDate(txeDtRec.FormattedText)), "0#", 0, 0)
		mm = VBLibrary.VB6Methods.Format6(Month(CDate(txeDtRec.FormattedText)), "0#", 0, 0)
		aa = Year(CDate(txeDtRec.FormattedText))
		
		
		Reg00.grr00DtRecGrrf = dd & mm & aa
		Reg00.grr00Fill2 = Space(60)
		Reg00.grr00FinalLin = VBLibrary.VB6Methods.String6(1, "*")
		
		' The concatenation order below defines the record layout, so a field moved here shifts
		' every later column of the file.
		sAjustaRegFixo(Reg00)
		Reg00Tx = Reg00.grr00TpReg & Reg00.grr00Fill1 & Reg00.grr00TpRemessa & Reg00.grr00TpResp
        Reg00Tx = Reg00Tx & Reg00.grr00NrResp & Reg00.grr00EmpResp & Reg00.grr00Contato
        Reg00Tx = Reg00Tx & Reg00.grr00Lograd & Reg00.grr00Bairro & Reg00.grr00CdCep
        Reg00Tx = Reg00Tx & Reg00.grr00Cidade & Reg00.grr00UF & Reg00.grr00Telef
        Reg00Tx = Reg00Tx & Reg00.grr00EMail & Reg00.grr00DtRecGrrf
        Reg00Tx = Reg00Tx & Reg00.grr00Fill2
        Reg00Tx = Reg00Tx & Reg00.grr00FinalLin

        ' The header row is saved with all key fields zeroed and TpReg "00", and the 360-character
        ' text is split into Parte1 (characters 1–250) and Parte2 (251–360).
        With oGrrf
            .CodEmpresa = sCodEmp
            .TpEmp = 0
            .Inscr = VBLibrary.VB6Methods.String6(14, "0")
            .TpTom = 0
            .InscrTom = VBLibrary.VB6Methods.String6(14, "0")
            .AgrupReg = 0
            .PisPasep = VBLibrary.VB6Methods.String6(11, "0")
            .Admissao = VBLibrary.VB6Methods.String6(10, "0")
            .CategTrab = "00"
            .TpReg = "00"
            .NrReg = "0"
            .Parte1 = Microsoft.VisualBasic.Left(Reg00Tx, 250)
            .Parte2 = Mid(Reg00Tx, 251, 110)
            .Salva()
            ' A non-zero Retorno after Salva is reported through CR_TrataErros and ends the
            ' function with -1.
            If .Retorno <> 0 Then
                iResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração grrf - Reg00")
                fGeraReg00 = -1
                Exit Function
            End If
        End With

        Return 0

TrataErro:

        ' A handler result of 4 retries the failing statement and 5 skips it; any other result
        ' returns -1.
        iResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração grrf - Reg00")

		Select Case iResult
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
        Return -1

    End Function

End Class
