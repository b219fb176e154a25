' Builds three fixed-width text records of a payroll export layout (a worker detail record and two
' records for the service taker) and saves each one through oSefip. For each record, the fields of
' a shared record structure are filled, passed to sAjustaRegFixo, joined in layout order and split
' into a 250-character part and a 110-character part. Form-level state links the calls: contSens
' caps sensitive registration changes, NrReg13 numbers worker records, a successful worker record
' sets GrTp1012, and GrTp2021 gates the taker records. Each function returns 0 on success or skip
' and -1 on failure.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form
	
	' Gfip8.00 - Leiaute Rateio
	
	' ************************************************************************************************
	' GERA REG13-Detalhe do Trabalhador
	' ************************************************************************************************
	Private Function fGeraReg13T() As Short
		
		Dim R As Short
		
		On Error GoTo Trata_Erro
		
		' Once contSens reaches 2, every later worker record is refused whatever its change code.
		' An occurrence is logged instead, and the function returns 0 so generation goes on,
		' unless the logging itself returns -1.
		If contSens >= 2 Then
			vrOcorrencia = "Esgotou limite alt. cadastrais permitidas"
			R = fGravaOccor(3)
			If R = - 1 Then
				fGeraReg13T = - 1
				Exit Function
			End If
			
			fGeraReg13T = 0
			Exit Function
		Else
			' Only change codes 403, 404, 405 and 408 count toward the limit, so the third record
			' after two such codes is the first one refused.
			If Reg13.sfp13CdAlt = "403" Or Reg13.sfp13CdAlt = "404" Or Reg13.sfp13CdAlt = "405" Or Reg13.sfp13CdAlt = "408" Then contSens = contSens + 1
		End If
		
		Reg13.sfp13TpReg = "13"
		
		' The first process option uses the company's inscription type, and any other option uses
		' the branch type.
		If opTpProc(0).Value = True Then 
			Reg13.sfp13TpInscr = tipo_inscr
		Else
			Reg13.sfp13TpInscr = tipoFilial
		End If
		
		' Left-pads to 14 characters and keeps the rightmost 14, so "12345" becomes
		' "00000000012345".
		Reg13.sfp13NrInscr = VB.Right("00000000000000" & inscr_empr, 14)
		Reg13.sfp13Fill1 = VB6Methods.String6(36, "0")
		Reg13.sfp13NrFun = VB6Methods.Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)
		
		' The admission date is written as DDMMYYYY only for these categories: 5 March 2010 gives
		' "05032010". Category 02 is left out here, although it does get the work-card fields
		' below.
		Select Case Trim(CategTrab)
			Case "01", "03", "04", "05", "06", "07"
				
				dd = VB6Methods.Format6(VB.Day(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
				mm = VB6Methods.Format6(VB.Month(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
				aa = VB.Year(dsetrml.Fields("rmlDtAdmissao").Value)
				Reg13.sfp13DtAdm = CStr(dd & mm & aa)
			Case Else
				Reg13.sfp13DtAdm = Space(8)
		End Select
		
		Reg13.sfp13CatTrab = CategTrab
		
		' Category 06 has no registration number, so 11 blanks hold the column width.
		If Trim(CategTrab) <> "06" Then
			Reg13.sfp13MtFun = VB6Methods.Format6(dsetrml.Fields("rmlNroRegistro"), "@@@@@@@@@@@", 0, 0)
		Else
			Reg13.sfp13MtFun = Space(11)
		End If
		
		Select Case Trim(CategTrab)
			Case "01", "02", "03", "04", "06", "07"
				
				Reg13.sfp13NCart = VB.Right("0000000" & dsetrml.Fields("rmlCTPSNumero").Value, 7)
                ' The series is padded with seven zeros, but only its rightmost 5 characters are
                ' kept.
                Reg13.sfp13SCart = VB.Right("0000000" & dsetrml.Fields("rmlCTPSSerie").Value, 5)
			Case Else
				Reg13.sfp13NCart = Space(7)
				Reg13.sfp13SCart = Space(5)
		End Select
		
		Reg13.sfp13NoFun = fElimMaiEsp(dsetrml.Fields("rmlNomeColab").Value)
		
		' Account fields are filled only when dsetpff has a current row and a non-null account.
		' Otherwise blanks of the same widths keep later columns in place.
		If Not dsetpff.EOF Then
			If VB6VariantMethods.IsNull6(dsetpff.Fields("pffFGTSContaVinc")) Then
				Reg13.sfp13CdEmp = Space(14)
				Reg13.sfp13CdFun = Space(11)
			Else
				Reg13.sfp13CdEmp = VB6Methods.Format6(cod_empcef, "00000000000000", 0, 0)
				Reg13.sfp13CdFun = VB6Methods.Format6(dsetpff.Fields("pffFGTSContaVinc").Value, "00000000000", 0, 0)
			End If
		Else
			Reg13.sfp13CdEmp = Space(14)
			Reg13.sfp13CdFun = Space(11)
		End If
		
		Reg13.sfp13Fill2 = Space(94)
		Reg13.sfp13FinalLin = "*"
		
		sAjustaRegFixo(Reg13)
		' Concatenation order defines the column positions, so reordering these pieces shifts
		' every later field.
		Reg13Tx = Reg13.sfp13TpReg & Reg13.sfp13TpInscr & Reg13.sfp13NrInscr
		Reg13Tx = Reg13Tx & Reg13.sfp13Fill1 & Reg13.sfp13NrFun & Reg13.sfp13DtAdm
		Reg13Tx = Reg13Tx & Reg13.sfp13CatTrab
		Reg13Tx = Reg13Tx & Reg13.sfp13MtFun & Reg13.sfp13NCart & Reg13.sfp13SCart
		Reg13Tx = Reg13Tx & Reg13.sfp13NoFun & Reg13.sfp13CdEmp
		Reg13Tx = Reg13Tx & Reg13.sfp13CdFun & Reg13.sfp13CdAlt & Reg13.sfp13NvCon
		Reg13Tx = Reg13Tx & Reg13.sfp13Fill2 & Reg13.sfp13FinalLin
		
		With oSefip
			.CodEmpresa = sCodEmp
			.TpEmp = Reg13.sfp13TpInscr
			.Inscr = VB.Right("00000000000000" & inscr_empr, 14)
			.TpTom = 0
			.InscrTom = VB6Methods.String6(14, "0")
			.AgrupReg = 1
			.PisPasep = Reg13.sfp13NrFun
			' Reorders DDMMYYYY to YYYYMMDD: "05032010" becomes "20100305". A blank date stays as
			' 8 spaces.
			.Admissao = VB.Right(Reg13.sfp13DtAdm, 4) & VB.Mid(Reg13.sfp13DtAdm, 3, 2) & VB.Left(Reg13.sfp13DtAdm, 2)
			.CategTrab = Reg13.sfp13CatTrab
			.TpReg = "13"
			
			' The counter advances before saving, so a failed save still uses up a number.
			NrReg13 = NrReg13 + 1
			.NrReg = NrReg13
			
			' The line is stored in two pieces: characters 1 to 250, then up to 110 more from
			' position 251.
			.Parte1 = VB.Left(Reg13Tx, 250)
			.Parte2 = VB.Mid(Reg13Tx, 251, 110)
			
			.Salva()
			' A true Retorno means the save failed. The error is reported with the worker's
			' external registration, and the function returns -1.
			If .Retorno Then
				R = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg13T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
				fGeraReg13T = - 1
				Exit Function
			End If
		End With
		
		' Set only after a successful save.
		GrTp1012 = True
		fGeraReg13T = 0
		Exit Function
		
Trata_Erro: 
		
		' oErr decides the outcome: 4 retries the failing statement, 5 resumes after it, and any
		' other answer returns -1.
		R = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg13T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
		
		Select Case R
			Case 4 ' Retentativa (RETRY)
				Resume 
			Case 5 ' Continua (IGNORE)
				Resume Next
		End Select
		
		fGeraReg13T = - 1
		
	End Function
	
	' ************************************************************************************************
	' GERA REG20-Dados Cadastral do Tomador do Servico
	' ************************************************************************************************
	Private Function fGeraReg20T() As Short
		Dim R As Short
		
		On Error GoTo Trata_Erro
		
		' With GrTp2021 off, no taker record is written and the call still reports success.
		If Not GrTp2021 Then
			fGeraReg20T = 0
			Exit Function
		End If
		
		If chkRec13Sal.Value = System.Windows.Forms.CheckState.Unchecked Then
			' Removes the decimal separator: 1234.5 formats as "0000000001234.50", giving
			' "0000000001234" plus "50". When the box is checked, the field keeps whatever value
			' it already had.
			Reg20.sfp20SalFam = VB.Left(VB6Methods.Format6(TtSalFam, "0000000000000.00", 0, 0), 13) & VB.Right(VB6Methods.Format6(TtSalFam, "0000000000000.00", 0, 0), 2)
		End If
		
		sAjustaRegFixo(Reg20)
		Reg20Tx = Reg20.sfp20TpReg & Reg20.sfp20TpInscr & Reg20.sfp20NrInscr
		Reg20Tx = Reg20Tx & Reg20.sfp20TpInscrTom & Reg20.sfp20NrInscrTom & Reg20.sfp20Fill1
		Reg20Tx = Reg20Tx & Reg20.sfp20NoEmpTom & Reg20.sfp20Lograd & Reg20.sfp20Bairro
		Reg20Tx = Reg20Tx & Reg20.sfp20CdCep & Reg20.sfp20Cidade & Reg20.sfp20UF
		Reg20Tx = Reg20Tx & Reg20.sfp20CodGPS
		Reg20Tx = Reg20Tx & Reg20.sfp20SalFam
		Reg20Tx = Reg20Tx & Reg20.sfp20ContrDesc & Reg20.sfp20IdVlrNP & Reg20.sfp20VlrDevPrev
		Reg20Tx = Reg20Tx & Reg20.sfp20VlrRetTom & Reg20.sfp20VlrFatTom & Reg20.sfp20Fill2
		Reg20Tx = Reg20Tx & Reg20.sfp20Fill3
		Reg20Tx = Reg20Tx & Reg20.sfp20FinalLin
		
		With oSefip
			.CodEmpresa = sCodEmp
			.TpEmp = Reg20.sfp20TpInscr
			.Inscr = VB.Right("00000000000000" & inscr_empr, 14)
			.TpTom = Reg20.sfp20TpInscrTom
			
			' Taker records are not tied to a worker, so PIS, admission date, category and
			' sequence are stored as zero placeholders.
			.AgrupReg = 0
			.InscrTom = Reg20.sfp20NrInscrTom
			
			.PisPasep = VB6Methods.String6(11, "0")
			.Admissao = VB6Methods.String6(10, "0")
			
			.CategTrab = "00"
			.TpReg = "20"
			.NrReg = "0"
			.Parte1 = VB.Left(Reg20Tx, 250)
			.Parte2 = VB.Mid(Reg20Tx, 251, 110)
			
			.Salva()
			If .Retorno Then
				R = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & Reg20.sfp20NrInscrTom)
				fGeraReg20T = - 1
				Exit Function
			End If
		End With
		
		fGeraReg20T = 0
		Exit Function
		
Trata_Erro: 
		
		R = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & Reg20.sfp20NrInscrTom)
		
		' Same handling as the worker record: 4 retries, 5 continues with the next statement, and
		' anything else returns -1.
		Select Case R
			Case 4 ' Retentativa (RETRY)
				Resume 
			Case 5 ' Continua (IGNORE)
				Resume Next
		End Select
		
		fGeraReg20T = - 1
		
	End Function
	
	' ************************************************************************************************
	' GERA REG21-Valores consolidados Empresa
	' ************************************************************************************************
	Private Function fGeraReg21T() As Short
		
		Dim R As Short
		
		On Error GoTo Trata_Erro
		
		
		' The consolidated record is produced only for these collection codes, and then only when
		' GrTp2021 is set.
		Select Case txCodRec.Text
			Case "130", "135", "150", "155", "211", "317", "337", "608"
				If Not GrTp2021 Then
					fGeraReg21T = 0
					Exit Function
				End If
				
				sAjustaRegFixo(Reg21)
				Reg21Tx = Reg21.sfp21TpReg & Reg21.sfp21TpInscr & Reg21.sfp21NrInscr
				Reg21Tx = Reg21Tx & Reg21.sfp21TpInscrTom & Reg21.sfp21NrInscrTom
				Reg21Tx = Reg21Tx & Reg21.sfp21Fill1
				Reg21Tx = Reg21Tx & Reg21.sfp21CompValor
				Reg21Tx = Reg21Tx & Reg21.sfp21CompPerIn & Reg21.sfp21CompPerFim & Reg21.sfp21RecCompAntSeg
				Reg21Tx = Reg21Tx & Reg21.sfp21RecCompAntOutr & Reg21.sfp21ParcelFGTSCatA
				Reg21Tx = Reg21Tx & Reg21.sfp21ParcelFGTSCatB & Reg21.sfp21ParcelFGTSRec
				Reg21Tx = Reg21Tx & Reg21.sfp21Fill2 & Reg21.sfp21FinalLin
				
				With oSefip
					.CodEmpresa = sCodEmp
					.TpEmp = Reg21.sfp21TpInscr
					.Inscr = VB.Right("00000000000000" & inscr_empr, 14)
					.TpTom = Reg21.sfp21TpInscrTom
					.InscrTom = Reg21.sfp21NrInscrTom
					' Saved with the same zeroed worker keys and grouping value as the taker
					' registration record.
					.AgrupReg = 0
					
					.PisPasep = VB6Methods.String6(11, "0")
					.Admissao = VB6Methods.String6(10, "0")
					.CategTrab = "00"
					.TpReg = "21"
					.NrReg = "0"
					.Parte1 = VB.Left(Reg21Tx, 250)
					.Parte2 = VB.Mid(Reg21Tx, 251, 110)
					
					.Salva()
					If .Retorno Then
						R = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & Reg21.sfp21NrInscrTom)
						fGeraReg21T = - 1
						Exit Function
					End If
				End With
				fGeraReg21T = 0
				Exit Function
		End Select
		
		' Reached for collection codes outside the list, which get no record and still return 0.
		fGeraReg21T = 0
		Exit Function
		
Trata_Erro: 
		
		R = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & Reg21.sfp21NrInscrTom)
		
		' 4 re-executes the failing statement, 5 skips past it, and any other result returns -1.
		Select Case R
			Case 4 ' Retentativa (RETRY)
				Resume 
			Case 5 ' Continua (IGNORE)
				Resume Next
		End Select
		
		fGeraReg21T = - 1
		
	End Function
End Class
