' Builds the fixed-width type "32" line for one worker and the closing type "90" line, and saves
' each through oSefip as two pieces. fGeraReg32T fills the form-level Reg32 structure from one of
' two recordsets, chosen by vrDespr_hre, and joins its fields into Reg32Tx. It also raises the
' shared IdAfastAcidSM flag and advances the NrReg32 counter. Errors in either generator go to
' oErr.CR_TrataErros, whose answer decides whether to retry, skip or fail. fGetCodRetAfast maps a
' leave code to the matching return code.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods

Partial Friend Class f77Gfip8
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Returns 0 when the record is skipped or saved, and -1 when saving or processing fails.
	''' Nothing is written while chkRec13Sal is checked.
	''' </summary>
	Private Function fGeraReg32T() As Short
		On Error GoTo trata_erro
		If chkRec13Sal.Value = 1 Then
			fGeraReg32T = 0
			Exit Function
		End If
		
		' Categories outside this list return 0 without writing anything or advancing NrReg32.
		Select Case Trim(CategTrab)
			Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21"
			Case Else
				fGeraReg32T = 0
				Exit Function
		End Select
		
		' sfp32CodMov, sfp32DtMov and sfp32IdRecFGTS are not reset here, so the line uses whatever
		' values Reg32 already holds for them.
		Reg32.sfp32TpReg = "32"
		Reg32.sfp32TpInscr = Space(1)
		Reg32.sfp32NrInscr = Space(14)
		Reg32.sfp32TpInscrTom = Space(1)
		Reg32.sfp32NrInscrTom = Space(14)
		Reg32.sfp32NrFun = Space(11)
		Reg32.sfp32DtAdm = Space(8)
		Reg32.sfp32CatTrab = Space(2)
		Reg32.sfp32NoFun = Space(70)
		Reg32.sfp32Fill2 = Space(225)
		Reg32.sfp32FinalLin = "*"
		
		Reg32.sfp32TpReg = "32"
		If opTpProc(0).Value Then 
			Reg32.sfp32TpInscr = tipo_inscr
		Else
			Reg32.sfp32TpInscr = tipoFilial
		End If
		' Pads with zeros on the left and keeps the last 14 characters, so "12345" becomes
		' "00000000012345".
		Reg32.sfp32NrInscr = VB.Right("00000000000000" & inscr_empr, 14)
		If RecTomador = True Then
			Reg32.sfp32TpInscrTom = CStr(dsetrmo.Fields("rmtTpInscrTom").Value)
			Reg32.sfp32NrInscrTom = VB.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
		Else
			Reg32.sfp32TpInscrTom = Space(1)
			Reg32.sfp32NrInscrTom = Space(14)
		End If
		' With vrDespr_hre = 1, PIS, admission date and name come from dsetrmo; with any other
		' value they come from dsetrml.
		If vrDespr_hre = 1 Then 
			Reg32.sfp32NrFun = Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
			' Category "02" passes the filter above but gets a blank admission date. The date is
			' built as ddmmyyyy, so day 5 becomes "05".
			Select Case Trim(CategTrab)
				Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21"
					dd = Format6(Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
					mm = Format6(Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
					aa = CStr(Year(dsetrmo.Fields("pfuDtInicioContrato").Value))
					Reg32.sfp32DtAdm = dd & mm & aa
				Case Else
					Reg32.sfp32DtAdm = Space(8)
			End Select
		Else
			Reg32.sfp32NrFun = Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)
			Select Case Trim(CategTrab)
				Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21"
					dd = Format6(Day(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
					mm = Format6(Month(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
					aa = CStr(Year(dsetrml.Fields("rmlDtAdmissao").Value))
					Reg32.sfp32DtAdm = dd & mm & aa
				Case Else
					Reg32.sfp32DtAdm = Space(8)
			End Select
		End If
		Reg32.sfp32CatTrab = CategTrab
		If vrDespr_hre = 1 Then 
			Reg32.sfp32NoFun = fElimMaiEsp(dsetrmo.Fields("pesNomeExtenso").Value)
		Else
			Reg32.sfp32NoFun = fElimMaiEsp(dsetrml.Fields("rmlNomeColab").Value)
		End If
		Reg32.sfp32Fill2 = Space(225)
		Reg32.sfp32FinalLin = "*"
		
		' These movement codes set IdAfastAcidSM to True. Nothing in this method sets it back to
		' False.
		Select Case Trim(Reg32.sfp32CodMov)
			Case "O1", "O2", "R", "Z2", "Z3", "Z4"
				IdAfastAcidSM = True
			Case Else
		End Select
		
		sAjustaRegFixo(Reg32)
		' The order of concatenation fixes the field positions in the output line.
		Reg32Tx = Reg32.sfp32TpReg & Reg32.sfp32TpInscr & Reg32.sfp32NrInscr
		Reg32Tx = Reg32Tx & Reg32.sfp32TpInscrTom & Reg32.sfp32NrInscrTom
		Reg32Tx = Reg32Tx & Reg32.sfp32NrFun & Reg32.sfp32DtAdm
		Reg32Tx = Reg32Tx & Reg32.sfp32CatTrab & Reg32.sfp32NoFun
		Reg32Tx = Reg32Tx & Reg32.sfp32CodMov & Reg32.sfp32DtMov & Reg32.sfp32IdRecFGTS
		Reg32Tx = Reg32Tx & Reg32.sfp32Fill2 & Reg32.sfp32FinalLin
		
		With oSefip
			.CodEmpresa = sCodEmp
			' CShort raises an error when the inscription type is not numeric, and control then
			' passes to trata_erro.
			.TpEmp = CShort(Reg32.sfp32TpInscr)
			.Inscr = VB.Right("00000000000000" & inscr_empr, 14)
			If RecTomador = True Then
				.TpTom = dsetrmo.Fields("rmtTpInscrTom").Value
				.InscrTom = VB.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
			Else
				.TpTom = 0
				.InscrTom = String6(14, "0")
			End If
			.AgrupReg = 3
			.PisPasep = Reg32.sfp32NrFun
			' Rearranges ddmmyyyy into yyyymmdd. A blank date stays as 8 spaces.
			.Admissao = VB.Right(Reg32.sfp32DtAdm, 4) & Mid(Reg32.sfp32DtAdm, 3, 2) & VB.Left(Reg32.sfp32DtAdm, 2)
			.CategTrab = Reg32.sfp32CatTrab
			.TpReg = "32"
			' The counter advances before Salva, so a failed save still uses up a number.
			NrReg32 = NrReg32 + 1
			.NrReg = CStr(NrReg32)
			' Characters 1 to 250 go to Parte1 and characters 251 to 360 go to Parte2. Anything
			' past 360 is not stored.
			.Parte1 = VB.Left(Reg32Tx, 250)
			.Parte2 = Mid(Reg32Tx, 251, 110)
			.Salva()
			' A non-zero Retorno is logged, and the method returns -1 whatever the handler
			' answers.
			If .Retorno <> 0 Then
				fGeraReg32T = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg32T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
				fGeraReg32T = -1
				Exit Function
			End If
		End With
		fGeraReg32T = 0
		Exit Function
		
' A handler result of 4 retries the failing statement, 5 continues after it, and any other value
' returns -1.
trata_erro: 
		fGeraReg32T = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg32T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
		Select Case fGeraReg32T
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGeraReg32T = -1
	End Function
	
	''' <summary>
	''' Writes "90", 51 nines, 306 spaces and "*", 360 characters in all. The key fields are zeros,
	''' TpEmp is 9 and NrReg is "0".
	''' </summary>
	Private Function fGeraReg90() As Short
		On Error GoTo trata_erro
		Reg90.sfp90TpReg = "90"
		Reg90.sfp90MarcaFin = String6(51, "9")
		Reg90.sfp90Fill2 = Space(306)
		Reg90.sfp90FinalLin = "*"
		sAjustaRegFixo(Reg90)
		Reg90Tx = Reg90.sfp90TpReg & Reg90.sfp90MarcaFin & Reg90.sfp90Fill2
		Reg90Tx = Reg90Tx & Reg90.sfp90FinalLin
		With oSefip
			.CodEmpresa = sCodEmp
			.TpEmp = 9
			.Inscr = String6(14, "0")
			.TpTom = 0
			.InscrTom = String6(14, "0")
			.AgrupReg = 0
			.PisPasep = String6(11, "0")
			.Admissao = String6(10, "0")
			.CategTrab = "00"
			.TpReg = "90"
			.NrReg = "0"
			.Parte1 = VB.Left(Reg90Tx, 250)
			.Parte2 = Mid(Reg90Tx, 251, 110)
			.Salva()
			If .Retorno <> 0 Then
				fGeraReg90 = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg90")
				fGeraReg90 = -1
				Exit Function
			End If
		End With
		fGeraReg90 = 0
		Exit Function
trata_erro: 
		fGeraReg90 = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg90")
		Select Case fGeraReg90
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGeraReg90 = -1
	End Function
	
	''' <summary>
	''' Codes with no match return Nothing, the default for a String function. The argument is read
	''' but never changed.
	''' </summary>
	Private Function fGetCodRetAfast(ByRef pCodAfast As String) As String
		If pCodAfast = "Q1" Then
			fGetCodRetAfast = "Z1"
		ElseIf pCodAfast = "Q2" Then 
			fGetCodRetAfast = "Z1"
		ElseIf pCodAfast = "Q3" Then 
			fGetCodRetAfast = "Z1"
		ElseIf pCodAfast = "O1" Then 
			fGetCodRetAfast = "Z2"
		ElseIf pCodAfast = "O2" Then 
			fGetCodRetAfast = "Z3"
		ElseIf pCodAfast = "R" Then 
			fGetCodRetAfast = "Z4"
		ElseIf pCodAfast = "P1" Then 
			fGetCodRetAfast = "Z5"
		ElseIf pCodAfast = "P2" Then 
			fGetCodRetAfast = "Z5"
		ElseIf pCodAfast = "W" Then 
			fGetCodRetAfast = "Z5"
		ElseIf pCodAfast = "Y" Then 
			fGetCodRetAfast = "Z5"
		ElseIf pCodAfast = "X" Then 
			fGetCodRetAfast = "Z5"
		End If
	End Function
End Class
