' Builds fixed-width SEFIP type 12 and type 13 lines from form inputs and open recordsets, and
' saves each one through oSefip. fGeraReg12I fills the shared Reg12 structure with defaults,
' court-case fields and the cooperative amount. fGeraReg12T later adds the compensation and
' maternity 13th values, joins the fields into Reg12Tx and saves it, but only after GrTp1012 is
' True. fGeraReg13T builds and saves one Reg13 line per call, numbers it through NrReg13, and sets
' GrTp1012 after a successful save. Each function returns 0 on success or -1 on failure.
Partial Friend Class f77Gfip8
#Region " Windows Form Designer generated code "
	Inherits VBLibrary.VB6Form
	
#End Region 
	
	
	''' <summary>
	''' Serializes Reg12, which must already hold the fields that fGeraReg12I sets, such as TpReg,
	''' TpInscr and NrInscr, and stores it as the company-level record.
	''' </summary>
	Private Function fGeraReg12T() As Short
		
		On Error GoTo Trata_erro
		
		' Until fGeraReg13T has saved at least one worker line, no type 12 line is written, and
		' the function returns its default value of 0.
		If Not GrTp1012 Then Exit Function

		If VlrCompensado <> 0 Then
			' The mask yields 13 integer digits, a separator and 2 decimals. Taking the left 13
			' and right 2 characters drops the separator, so 0000000001234.50 becomes the 15-digit
			' 000000000123450.
			Reg12.sfp12CompValor = Left(Format6(oLib.CR_fFormataValor(CStr(VlrCompensado)), "0000000000000.00"), 13) & Right(Format6(oLib.CR_fFormataValor(CStr(VlrCompensado)), "0000000000000.00"), 2)
			' The compensation period starts and ends on the same competence month taken from
			' txeCompet.
			Reg12.sfp12CompPerIn = txeCompet.ClipText
			Reg12.sfp12CompPerFim = txeCompet.ClipText
		End If
		Reg12.sfp12Ded13LicMat = Left(Format6(TtSalMat13, "0000000000000.00"), 13) & Right(Format6(TtSalMat13, "0000000000000.00"), 2)
		' Called before concatenation, so Reg12Tx is built from the adjusted field values.
		sAjustaRegFixo(Reg12)
		Reg12Tx = Reg12.sfp12TpReg & Reg12.sfp12TpInscr & Reg12.sfp12NrInscr
		Reg12Tx = Reg12Tx & Reg12.sfp12Fill1 & Reg12.sfp12Ded13LicMat & Reg12.sfp12RecEvento
		Reg12Tx = Reg12Tx & Reg12.sfp12IdOrigemRec & Reg12.sfp12ComProdRurPF & Reg12.sfp12ComProdRurPJ
		Reg12Tx = Reg12Tx & Reg12.sfp12OutrInfProc & Reg12.sfp12OutrInfProcAno & Reg12.sfp12OutrInfVara
		Reg12Tx = Reg12Tx & Reg12.sfp12OutrInfPerIn & Reg12.sfp12OutrInfPerFim & Reg12.sfp12CompValor
		Reg12Tx = Reg12Tx & Reg12.sfp12CompPerIn & Reg12.sfp12CompPerFim & Reg12.sfp12RecCompAntSeg
		Reg12Tx = Reg12Tx & Reg12.sfp12RecCompAntOutr & Reg12.sfp12RecCompAntCPRINSS & Reg12.sfp12RecCompAntCPROutr
		Reg12Tx = Reg12Tx & Reg12.sfp12RecCompAntREDPINSS & Reg12.sfp12ParcelFGTSCatA & Reg12.sfp12ParcelFGTSCatB
		Reg12Tx = Reg12Tx & Reg12.sfp12ParcelFGTSRec & Reg12.sfp12VlrPgCoop
		Reg12Tx = Reg12Tx & Reg12.sfp12Fill2 & Reg12.sfp12Fill3 & Reg12.sfp12FinalLin
		With oSefip
			.CodEmpresa = sCodEmp
			' CShort fails if TpInscr is still the single space default, which sends control to
			' Trata_erro.
			.TpEmp = CShort(Reg12.sfp12TpInscr)
			.Inscr = Right("00000000000000" & inscr_empr, 14)
			' The type 12 line is company-level, so the worker and tomador keys are zeroed and
			' AgrupReg is 0, unlike the 1 used for type 13.
			.TpTom = 0
			.InscrTom = String6(14, "0")
			.AgrupReg = 0
			.PisPasep = String6(11, "0")
			.Admissao = String6(10, "0")
			.CategTrab = "00"
			.TpReg = "12"
			.NrReg = "0"
			' The line is stored in two columns: the first 250 characters, then up to 110 more.
			.Parte1 = Left(Reg12Tx, 250)
			.Parte2 = Mid(Reg12Tx, 251, 110)
			.Salva()
			' On a failed save, the line is reported through the shared error routine, but -1 is
			' returned whatever that routine answers.
			If .Retorno Then
				fGeraReg12T = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg12T - Inscr: " & inscr_empr)
				fGeraReg12T = -1
				Exit Function
			End If
		End With
		fGeraReg12T = 0
		
		
		Exit Function
		
Trata_erro: 
		fGeraReg12T = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg12T - Inscr: " & inscr_empr)
		' If the error routine answers 4, the failing statement is retried; 5 skips it. Any other
		' answer ends the function with -1.
		Select Case fGeraReg12T
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGeraReg12T = -1
		
	End Function
	
	''' <summary>
	''' Fills Reg12 only and writes nothing; fGeraReg12T later serializes it.
	''' </summary>
	Private Function fGeraReg12I() As Short
		On Error GoTo Trata_Erro
		
		Reg12.sfp12TpReg = "12" '' <01> tipo de registro
		
		'-- Gera Reg12
		
		Reg12.sfp12TpInscr = Space(1) '' <03> Tipo de inscrição da empresa
		Reg12.sfp12NrInscr = Space(14) ''<04> Número de inscrição da empresa
		Reg12.sfp12Fill1 = Space(36) ''<18> Preenchimento
		Reg12.sfp12Ded13LicMat = String6(15, "0") ''<19> 13 Salário para Licença Maternidade
		Reg12.sfp12RecEvento = String6(15, "0") ''<20> Valor Re/Evento
		Reg12.sfp12IdOrigemRec = Space(1) '' <21> Identificação da Origem do recurso
		Reg12.sfp12ComProdRurPF = String6(15, "0") '' <22> Composição da Carteira de crédito a liquidar -Produtor Rural PF
		Reg12.sfp12ComProdRurPJ = String6(15, "0") '' <23> Composição do Moratório-Produtor Rural PJ
		' Each court-case field is right-aligned in its width with leading spaces, and its
		' rightmost characters are kept if it is too long. Process 123 becomes eight spaces
		' followed by 123; an empty box gives all spaces.
		If Trim(txProcesso.Text) <> "" Then
			Reg12.sfp12OutrInfProc = Right(Space(11) & Trim(txProcesso.Text), 11) ''<24> Número do Processo Trabalhista
		Else
			Reg12.sfp12OutrInfProc = Space(11) ''<24> Número do Processo Trabalhista
		End If
		If Trim(txAnoProcesso.Text) <> "" Then
			Reg12.sfp12OutrInfProcAno = Right(Space(4) & Trim(txAnoProcesso.Text), 4) ''<25> Ano do Processo Trabalhista
		Else
			Reg12.sfp12OutrInfProcAno = Space(4) ''<25> Ano do Processo Trabalhista
		End If
		If Trim(txVaraJCJ.Text) <> "" Then
			Reg12.sfp12OutrInfVara = Right(Space(5) & Trim(txVaraJCJ.Text), 5) ''<26> Vara da JCJ
		Else
			Reg12.sfp12OutrInfVara = Space(5) ''<26> Vara da JCJ
		End If
		If Trim(txPeriodoInicio.Text) <> "" Then
			Reg12.sfp12OutrInfPerIn = Right(Space(6) & Trim(txPeriodoInicio.Text), 6) ''<27> Período Inicial
		Else
			Reg12.sfp12OutrInfPerIn = Space(6) ''<27> Período Inicial
		End If
		If Trim(txPeriodoFim.Text) <> "" Then
			Reg12.sfp12OutrInfPerFim = Right(Space(6) & Trim(txPeriodoFim.Text), 6) ''<28> Período Final
		Else
			Reg12.sfp12OutrInfPerFim = Space(6) ''<28> Período Final
		End If
		Reg12.sfp12CompValor = String6(15, "0") ''<29> Valor Composição da Remuneração
		Reg12.sfp12CompPerIn = Space(6) ''<30> Período Inicial Composição da Remuneração
		Reg12.sfp12CompPerFim = Space(6) ''<31> Período Final Composição da Remuneração
		Reg12.sfp12RecCompAntSeg = String6(15, "0") ''<32> Recolhimento Composição Anterior Seguro Social
		Reg12.sfp12RecCompAntOutr = String6(15, "0") ''<33> Recolhimento Composição Anterior Outras Entidades
		Reg12.sfp12RecCompAntCPRINSS = String6(15, "0") ''<34> Recolhimento Composição Anterior CPR INSS Produtor Rural
		Reg12.sfp12RecCompAntCPROutr = String6(15, "0") ''<35> Recolhimento Composição Anterior CPROutrEnt Produtor Rural
		Reg12.sfp12RecCompAntREDPINSS = String6(15, "0") ''<36> Recolhimento Composição Anterior RED				
		Reg12.sfp12ParcelFGTSCatA = String6(15, "0") ''<37> Parcelamento anterior do FGTS CAT A Incluído o Incra
		Reg12.sfp12ParcelFGTSCatB = String6(15, "0") ''<38> Parcelamento anterior do FGTS CAT B Incluído o RAT
		Reg12.sfp12ParcelFGTSRec = String6(15, "0") ''<39> Parcelamento anterior do FGTS Recisório
		Reg12.sfp12VlrPgCoop = String6(15, "0") ''<40> Valor FAT Produtor Rural PF/Cooperativas
		Reg12.sfp12Fill2 = String6(45, "0") ''<41> Preenchimento
		Reg12.sfp12Fill3 = Space(6) ''<42> Preenchimento
		Reg12.sfp12FinalLin = "*" ''<43> Final de Linha
		
		' The second block overwrites most defaults above. Fill1 becomes zeros here instead of
		' spaces.
		Reg12.sfp12TpReg = "12"
		' With the first processing option, the company's inscription type is used; otherwise the
		' branch type is used.
		If opTpProc(0).Value Then
			Reg12.sfp12TpInscr = tipo_inscr
		Else
			Reg12.sfp12TpInscr = tipoFilial
		End If
		Reg12.sfp12NrInscr = Right("00000000000000" & inscr_empr, 14)
		Reg12.sfp12Fill1 = String6(36, "0")
		Reg12.sfp12Ded13LicMat = String6(15, "0")
		Reg12.sfp12RecEvento = String6(15, "0")
		Reg12.sfp12IdOrigemRec = Space(1)
		Reg12.sfp12ComProdRurPF = String6(15, "0")
		Reg12.sfp12ComProdRurPJ = String6(15, "0")
		Reg12.sfp12CompValor = String6(15, "0")
		Reg12.sfp12CompPerIn = Space(6)
		Reg12.sfp12CompPerFim = Space(6)
		Reg12.sfp12RecCompAntSeg = String6(15, "0")
		Reg12.sfp12RecCompAntOutr = String6(15, "0")
		Reg12.sfp12RecCompAntCPRINSS = String6(15, "0")
		Reg12.sfp12RecCompAntCPROutr = String6(15, "0")
		Reg12.sfp12RecCompAntREDPINSS = String6(15, "0")
		Reg12.sfp12ParcelFGTSCatA = String6(15, "0")
		Reg12.sfp12ParcelFGTSCatB = String6(15, "0")
		Reg12.sfp12ParcelFGTSRec = String6(15, "0")
		' For this custom ID, the cooperative amount goes into the rural producer PF field. For
		' other IDs, it goes into VlrPgCoop. In both cases this happens only when the 13th-salary
		' option is unchecked and the amount is not null.
		If HSIS.CustomID = "CST0018" Then
			If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
				If Not IsNull6(dsetrmo.Fields.Item("grpVlrPgCoop").Value) Then
					' Prefixing 0 keeps the string numeric when the stored value begins with a
					' separator, then the same 13+2 digit packing as in fGeraReg12T applies.
					Reg12.sfp12ComProdRurPF = Left(Format6(oLib.CR_fFormataValor(CStr(0 & dsetrmo.Fields.Item("grpVlrPgCoop").Value)), "0000000000000.00"), 13) & Right(Format6(oLib.CR_fFormataValor(CStr(0 & dsetrmo.Fields.Item("grpVlrPgCoop").Value)), "0000000000000.00"), 2)
				End If
			End If
		ElseIf Not RecTomador Or RecTomador And Trim(CStr(dsetrmo.Fields.Item("rmtInscrEmpr").Value)) = Trim(CStr(dsetrmo.Fields.Item("rmtInscrTom").Value)) Then
			If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
				If Not IsNull6(dsetrmo.Fields.Item("grpVlrPgCoop").Value) Then
					Reg12.sfp12VlrPgCoop = Left(Format6(oLib.CR_fFormataValor(CStr(0 & dsetrmo.Fields.Item("grpVlrPgCoop").Value)), "0000000000000.00"), 13) & Right(Format6(oLib.CR_fFormataValor(CStr(0 & dsetrmo.Fields.Item("grpVlrPgCoop").Value)), "0000000000000.00"), 2)
				End If
			End If
		End If
		Reg12.sfp12Fill2 = String6(45, "0")
		Reg12.sfp12Fill3 = Space(6)
		Reg12.sfp12FinalLin = "*"
		fGeraReg12I = 0
		
		Exit Function
		
Trata_Erro: 
		fGeraReg12I = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 12I")
		Select Case fGeraReg12I
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGeraReg12I = -1
		
	End Function
	
	''' <summary>
	''' Builds and saves one worker line from the current dsetrml row, using Reg13.sfp13CdAlt and
	''' sfp13NvCon as already set.
	''' </summary>
	Private Function fGeraReg13T() As Short
		
		On Error GoTo Trata_Erro
		
		'Controle de alteração de categoria
		If contSens >= 2 Then
			vrOcorrencia = "Esgotou limite alt. cadastrais permitidas"
			If fGravaOccor(3) = -1 Then fGeraReg13T = -1 : Exit Function
			fGeraReg13T = 0 : Exit Function
		End If
		If Reg13.sfp13CdAlt = "403" Or Reg13.sfp13CdAlt = "404" Or Reg13.sfp13CdAlt = "405" Or Reg13.sfp13CdAlt = "408" Then contSens = contSens + 1

		Reg13.sfp13TpReg = "13"
		
		'Grad qdo for TR = inscr_emp ( Tp 1 = CNPJ )
		If opTpProc(0).Value Then
			Reg13.sfp13TpInscr = tipo_inscr 'Tipo de inscrição da empresa (Cd191)
		Else
			Reg13.sfp13TpInscr = tipoFilial
		End If
		
		Reg13.sfp13NrInscr = Right("00000000000000" & inscr_empr, 14)
		Reg13.sfp13Fill1 = String6(36, "0")
		' The @ mask keeps the PIS as text instead of treating it as a number.
		Reg13.sfp13NrFun = Format6(dsetrml.Fields.Item("rmlPIS").Value, "@@@@@@@@@@@")
		
		'PJ ou AI
		Select Case Trim(CategTrab)
			' An admission date is written only for these categories, as ddmmyyyy. For example, 5
			' March 2019 gives 05032019; other categories get 8 spaces.
			Case "01", "03", "04", "05", "06", "07"
				
				dd = Format6(DateAndTime.Day(CDate(dsetrml.Fields.Item("rmlDtAdmissao").Value)), "0#")
				mm = Format6(DateAndTime.Month(CDate(dsetrml.Fields.Item("rmlDtAdmissao").Value)), "0#")
				aa = CStr(DateAndTime.Year(CDate(dsetrml.Fields.Item("rmlDtAdmissao").Value)))
				Reg13.sfp13DtAdm = dd & mm & aa
			Case Else
				Reg13.sfp13DtAdm = Space(8)
		End Select
		
		
		Reg13.sfp13CatTrab = CategTrab
		' Category 06 gets a blank registration number.
		If Trim(CategTrab) <> "06" Then
			Reg13.sfp13MtFun = Format6(dsetrml.Fields.Item("rmlNroRegistro").Value, "@@@@@@@@@@@")
		Else
			Reg13.sfp13MtFun = Space(11)
		End If
		Select Case Trim(CategTrab)
			Case "01", "02", "03", "04", "06", "07"
				' The CTPS number and series are left-padded with zeros and cut to their rightmost
				' 7 and 5 characters. Series 12 becomes 00012.
				Reg13.sfp13NCart = Right("0000000" & dsetrml.Fields.Item("rmlCTPSNumero").Value, 7)
				Reg13.sfp13SCart = Right("0000000" & dsetrml.Fields.Item("rmlCTPSSerie").Value, 5)
			Case Else
				Reg13.sfp13NCart = Space(7)
				Reg13.sfp13SCart = Space(5)
		End Select
		Reg13.sfp13NoFun = fElimMaiEsp(dsetrml.Fields.Item("rmlNomeColab").Value)
		
		' FGTS codes are filled only when dsetpff is positioned on a row with a non-null linked
		' account. Otherwise both fields are blank.
		If Not dsetpff.EOF Then
			If IsNull6(dsetpff.Fields.Item("pffFGTSContaVinc").Value) Then
				Reg13.sfp13CdEmp = Space(14) ''<22>
				Reg13.sfp13CdFun = Space(11) ''<23>
			Else
				Reg13.sfp13CdEmp = Format6(cod_empcef, "00000000000000")
				Reg13.sfp13CdFun = Format6(dsetpff.Fields.Item("pffFGTSContaVinc").Value, "00000000000")
			End If
		Else
			Reg13.sfp13CdEmp = Space(14) ''<22>
			Reg13.sfp13CdFun = Space(11) ''<23>
		End If
		
		Reg13.sfp13Fill2 = Space(94) ''<37>
		Reg13.sfp13FinalLin = "*" ''<38>
		
		' Called before concatenation, so Reg13Tx is built from the adjusted field values.
		sAjustaRegFixo(Reg13)
		Reg13Tx = Reg13.sfp13TpReg & Reg13.sfp13TpInscr & Reg13.sfp13NrInscr
		Reg13Tx = Reg13Tx & Reg13.sfp13Fill1 & Reg13.sfp13NrFun & Reg13.sfp13DtAdm
		Reg13Tx = Reg13Tx & Reg13.sfp13CatTrab
		Reg13Tx = Reg13Tx & Reg13.sfp13MtFun & Reg13.sfp13NCart & Reg13.sfp13SCart
		Reg13Tx = Reg13Tx & Reg13.sfp13NoFun & Reg13.sfp13CdEmp
		Reg13Tx = Reg13Tx & Reg13.sfp13CdFun & Reg13.sfp13CdAlt & Reg13.sfp13NvCon
		
		Reg13Tx = Reg13Tx & Reg13.sfp13Fill2 & Reg13.sfp13FinalLin
		With oSefip
			.CodEmpresa = sCodEmp
			.TpEmp = CShort(Reg13.sfp13TpInscr)
			.Inscr = Right("00000000000000" & inscr_empr, 14)
			.TpTom = 0
			.InscrTom = String6(14, "0")
			.AgrupReg = 1
			.PisPasep = Reg13.sfp13NrFun
			' Reorders ddmmyyyy to yyyymmdd for the stored key, so 05032019 becomes 20190305. A
			' blank date stays 8 spaces.
			.Admissao = Right(Reg13.sfp13DtAdm, 4) & Mid(Reg13.sfp13DtAdm, 3, 2) & Left(Reg13.sfp13DtAdm, 2)
			.CategTrab = Reg13.sfp13CatTrab
			.TpReg = "13"
			' NrReg13 is incremented before the save, so each attempt takes the next sequence
			' number even if that save fails.
			NrReg13 = NrReg13 + 1
			.NrReg = CStr(NrReg13)
			.Parte1 = Left(Reg13Tx, 250)
			.Parte2 = Mid(Reg13Tx, 251, 110)
			.Salva()
			If .Retorno Then
				fGeraReg13T = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg13T - Matr: " & dsetrmo.Fields.Item("pesMatrExterna").Value)
				fGeraReg13T = -1
				Exit Function
			End If
		End With
		' Marks that at least one worker line exists, which allows fGeraReg12T to write the type
		' 12 line.
		GrTp1012 = True
		fGeraReg13T = 0
		
		
		Exit Function
		
Trata_Erro: 
		' If the error routine answers 4, the failing statement is retried; 5 skips it. Any other
		' answer ends the function with -1.
		fGeraReg13T = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg13T - Matr: " & dsetrmo.Fields.Item("pesMatrExterna").Value)
		Select Case fGeraReg13T
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGeraReg13T = -1
		
	End Function
	
End Class
