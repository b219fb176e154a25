' Writes one fixed-width type 14 record for an employee when the address in dsetrmo differs from
' the one held in dsetrml, or when dsetrml has no current row. After the checkbox and category
' guards, the address line is built once and used both for that comparison and for the record. The
' record fields are then filled from dsetrmo or dsetrml, joined into Reg14Tx and saved through
' oSefip. A successful save sets GrTp1012.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77Gfip8
	Inherits VBLibrary.VB6Form
	
    ''' <summary>
    ''' Returns 0 when the record is skipped or saved, and -1 when the save reports failure or the
    ''' error handler does not resume.
    ''' </summary>
    Private Function fGeraReg14() As Short
		
		Dim fFilial As String = ""
		
		On Error GoTo fGeraReg14_Erro
		
		
		' Only runs when chkGrAlt is checked and chkRec13Sal is unchecked.
		If chkGrAlt.Value = VBRUN.CheckBoxConstants.vbUnchecked Then Exit Function
		If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then Exit Function
		' The category is trimmed first, so " 01" passes, and anything outside 01 to 07 ends the
		' function.
		Select Case VB.Trim(CategTrab)
			Case "01", "02", "03", "04", "05", "06", "07"
			Case Else
                Exit Function
		End Select
		
		
        With CR77Lib.oLib
            ' The street type, street, number and complement are joined with spaces, stripped of
            ' accents and cut to 50 characters, the width of sfp14Ender.
            fFilial = VB.Left(.CR_fEliminaAcentos(CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", dsetrmo.Fields("PESESEndTpLogradouro"), 0) & " " & dsetrmo.Fields("pesEndRua").Value & " " & dsetrmo.Fields("pesEndNumero").Value & " " & dsetrmo.Fields("pesEndComplem").Value, True), 50)
        End With

        ' Returns without writing when all five address fields match. Bairro and cidade are
        ' compared after accent removal, but estado and CEP are compared raw.
        If Not dsetrml.EOF Then
            If fFilial = dsetrml.Fields("rmlEndLograd").Value Then
                If CR77Lib.oLib.CR_fEliminaAcentos(dsetrmo.Fields("pesEndBairro").Value, True) = dsetrml.Fields("rmlEndBairro").Value Then
                    If CR77Lib.oLib.CR_fEliminaAcentos(dsetrmo.Fields("pesEndCidade").Value, True) = dsetrml.Fields("rmlEndCidade").Value Then
                        If dsetrmo.Fields("pesEndEstado").Value = dsetrml.Fields("rmlEndEstado").Value Then
                            If dsetrmo.Fields("pesEndCEP").Value = dsetrml.Fields("rmlEndCEP").Value Then
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If
        End If
		
		' Each field is first given its full width so that a field left unset still keeps the
		' layout in place.
		Reg14.sfp14TpReg = "14"
		If opTpProc(0).Value Then
			Reg14.sfp14TpInscr = tipo_inscr
		Else
			Reg14.sfp14TpInscr = tipoFilial
		End If
		' Pads on the left to 14 digits, so "123" becomes "00000000000123". Longer values keep
		' their rightmost 14 characters.
		Reg14.sfp14NrInscr = VB.Right("00000000000000" & inscr_empr, 14)
		Reg14.sfp14Fill1 = VB6Methods.String6(36, "0")
		Reg14.sfp14NrFun = VB.Space(11)
		Reg14.sfp14DtAdm = VB.Space(8)
		Reg14.sfp14CatTrab = VB.Space(2)
		Reg14.sfp14NoFun = VB.Space(70)
		Reg14.sfp14NCart = VB.Space(7)
		Reg14.sfp14SCart = VB.Space(5)
		Reg14.sfp14Ender = VB.Space(50)
		Reg14.sfp14Bairr = VB.Space(20)
		Reg14.sfp14CdCep = VB.Space(8)
		Reg14.sfp14Cidad = VB.Space(20)
		Reg14.sfp14Estad = VB.Space(2)
		Reg14.sfp14Fill2 = VB.Space(103)
		Reg14.sfp14FinalLin = "*"
		
		Reg14.sfp14CatTrab = CategTrab
		
		' The PIS, admission date, name and CTPS come from dsetrmo when vrDespr_hre is 1, and from
		' dsetrml otherwise.
		If vrDespr_hre = 1 Then 
			Reg14.sfp14NrFun = VB6Methods.Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
			Select Case VB.Trim(CategTrab)
				Case "01", "03", "04", "05", "06", "07"
					' Builds DDMMYYYY, so 5 March 2020 gives "05032020". Category 02 gets a blank
					' date.
					dd = VB6Methods.Format6(VB.Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
					mm = VB6Methods.Format6(VB.Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
					aa = VB.Year(dsetrmo.Fields("pfuDtInicioContrato").Value)
					Reg14.sfp14DtAdm = dd & mm & aa
				Case Else
					Reg14.sfp14DtAdm = VB.Space(8)
			End Select
			Reg14.sfp14NoFun = fElimMaiEsp(dsetrmo.Fields("pesNomeExtenso").Value)
			Select Case VB.Trim(CategTrab)
				Case "01", "02", "03", "04", "06", "07"
					' Category 05 gets blank CTPS number and series. The series keeps only its
					' last 5 characters.
					Reg14.sfp14NCart = VB.Right("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value, 7)
					Reg14.sfp14SCart = VB.Right("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value, 5)
				Case Else
					Reg14.sfp14NCart = VB.Space(7)
					Reg14.sfp14SCart = VB.Space(5)
			End Select
		Else
			Reg14.sfp14NrFun = VB6Methods.Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)
			Select Case VB.Trim(CategTrab)
				Case "01", "03", "04", "05", "06", "07"
					dd = VB6Methods.Format6(VB.Day(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
					mm = VB6Methods.Format6(VB.Month(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
					aa = VB.Year(dsetrml.Fields("rmlDtAdmissao").Value)
					Reg14.sfp14DtAdm = dd & mm & aa
				Case Else
					Reg14.sfp14DtAdm = VB.Space(8)
			End Select
			Reg14.sfp14NoFun = fElimMaiEsp(dsetrml.Fields("rmlNomeColab").Value)
			Select Case VB.Trim(CategTrab)
				Case "01", "02", "03", "04", "06", "07"
					Reg14.sfp14NCart = VB.Right("0000000" & dsetrml.Fields("rmlCTPSNumero").Value, 7)
					Reg14.sfp14SCart = VB.Right("0000000" & dsetrml.Fields("rmlCTPSSerie").Value, 5)
				Case Else
					Reg14.sfp14NCart = VB.Space(7)
					Reg14.sfp14SCart = VB.Space(5)
			End Select
		End If
		' The address fields always come from dsetrmo, whichever branch ran above.
		Reg14.sfp14Ender = fElimMaiEsp(fFilial)
		Reg14.sfp14Bairr = fElimMaiEsp(dsetrmo.Fields("pesEndBairro").Value)
		Reg14.sfp14CdCep = dsetrmo.Fields("pesEndCEP").Value
		Reg14.sfp14Cidad = fElimMaiEsp(dsetrmo.Fields("pesEndCidade").Value)
		Reg14.sfp14Estad = dsetrmo.Fields("pesEndEstado").Value
		Reg14.sfp14Fill2 = VB.Space(103)
		Reg14.sfp14FinalLin = "*"
		
		sAjustaRegFixo(Reg14)
		' The fields are joined in record order after sAjustaRegFixo has processed Reg14.
		Reg14Tx = Reg14.sfp14TpReg & Reg14.sfp14TpInscr & Reg14.sfp14NrInscr
		Reg14Tx = Reg14Tx & Reg14.sfp14Fill1 & Reg14.sfp14NrFun & Reg14.sfp14DtAdm
		Reg14Tx = Reg14Tx & Reg14.sfp14CatTrab
		Reg14Tx = Reg14Tx & Reg14.sfp14NoFun & Reg14.sfp14NCart
		Reg14Tx = Reg14Tx & Reg14.sfp14SCart & Reg14.sfp14Ender & Reg14.sfp14Bairr
		Reg14Tx = Reg14Tx & Reg14.sfp14CdCep & Reg14.sfp14Cidad & Reg14.sfp14Estad
		Reg14Tx = Reg14Tx & Reg14.sfp14Fill2 & Reg14.sfp14FinalLin
		
		With Me.oSefip
			.CodEmpresa = sCodEmp
			.TpEmp = Reg14.sfp14TpInscr
			.Inscr = VB.Right("00000000000000" & inscr_empr, 14)
			.TpTom = 0
			.InscrTom = VB6Methods.String6(14, "0")
			.AgrupReg = 2
			.PisPasep = Reg14.sfp14NrFun
			' Reorders DDMMYYYY to YYYYMMDD, so "05032020" becomes "20200305".
			.Admissao = VB.Right(Reg14.sfp14DtAdm, 4) & Mid(Reg14.sfp14DtAdm, 3, 2) & VB.Left(Reg14.sfp14DtAdm, 2)
			.CategTrab = Reg14.sfp14CatTrab
			.TpReg = "14"
			.NrReg = "0"
			' The text is stored in two slices, the first 250 characters and the next 110.
			.Parte1 = VB.Left(Reg14Tx, 250)
			.Parte2 = Mid(Reg14Tx, 251, 110)
			.Salva()
			' A nonzero Retorno is logged with the external matricula and makes the function
			' return -1.
			If .Retorno <> 0 Then
				Dim tmpErr As Short = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip - Reg14 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
				fGeraReg14 = -1
				Exit Function
			End If
		End With
		
		' Set only after a successful save.
		GrTp1012 = True
		
		Exit Function
		
fGeraReg14_Erro: 
		Dim tmpErr_0 As Short = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip - Reg14 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
		' A handler result of 4 retries the failing line, 5 continues after it, and any other
		' value returns -1.
		Select Case tmpErr_0
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGeraReg14 = -1
	End Function
End Class
