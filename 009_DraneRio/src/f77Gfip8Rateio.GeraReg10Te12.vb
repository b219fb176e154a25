' Builds the fixed-width SEFIP type 10 and type 12 records for one employer inscription and saves
' them through oSefip. fGeraReg12I fills Reg12 with zeros, blanks and values from the form and the
' dsetrmo recordset. fGeraReg10T and fGeraReg12T then add computed totals, join every field into
' one line and store it in two parts. fGeraReg12T sets only the compensation and Ded13LicMat
' fields, so the rest of Reg12 must already hold values, such as those fGeraReg12I sets. Each
' function returns 0 on success and -1 on failure, and CR_TrataErros decides whether to retry or
' ignore an error.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Masked competence input whose ClipText fills both compensation period fields of the type 12
	''' record.
	''' </summary>
	Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
	''' <summary>
	''' Its text decides, in fGeraReg10T, whether the salary-family and maternity totals are
	''' written.
	''' </summary>
	Public WithEvents txCodRec As VBLibrary.VB6TextBox
	
	''' <summary>
	''' Returns 0 without saving when GrTp1012 is False, because an unassigned Short result is 0.
	''' Otherwise it returns 0 after a successful save and -1 when the save sets Retorno or an error
	''' is not recovered.
	''' </summary>
	Private Function fGeraReg10T() As Short
		
		On Error GoTo ErrorHandler
		
		'Observação: foi preservado o VB original, onde o programador verifica que existe um erro,
		'            entretanto apenas mostra um alerta e não cancela a execução nome final faz o tratamento
		'            do erro executando um resume next
		
		If Not GrTp1012 Then Exit Function
		
		' The total is written only when the 13th-salary box is unchecked and txCodRec is not one
		' of the listed codes. In every other case sfp10SalFam keeps its earlier value.
		If chkRec13Sal.Value = System.Windows.Forms.CheckState.Unchecked Then
			Select Case Me.txCodRec.Text
				Case "145", "307", "327", "345", "640", "350", "660"
				Case Else
					' The mask gives 16 characters with a decimal point, and keeping the left 13
					' and right 2 drops the point. For example, 1234.5 becomes "0000000001234.50"
					' and then "000000000123450", a 15-digit field with implied cents.
					Reg10.sfp10SalFam = Strings.Left(Format6(TtSalFam, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(TtSalFam, "0000000000000.00", 0, 0), 2)
			End Select
		End If
		
		' Same rule for TtSalMat, with a longer list of codes that leave sfp10SalMater unchanged.
		If chkRec13Sal.Value = System.Windows.Forms.CheckState.Unchecked Then
			Select Case Me.txCodRec.Text
				Case "130", "135", "145", "211", "307", "317", "327", "337", "345", "640", "650", "660"
				Case Else
					Reg10.sfp10SalMater = Strings.Left(Format6(TtSalMat, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(TtSalMat, "0000000000000.00", 0, 0), 2)
			End Select
		End If
		
		' The record goes through sAjustaRegFixo before its fields are read, so any change it
		' makes appears in the joined line.
		sAjustaRegFixo(Reg10)
		' The order of the fields sets the column layout, so moving or resizing one field shifts
		' every column after it.
		Reg10Tx = Reg10.sfp10TpReg & Reg10.sfp10TpInscr & Reg10.sfp10NrInscr
		Reg10Tx = Reg10Tx & Reg10.sfp10Fill1 & Reg10.sfp10NoEmp & Reg10.sfp10Lograd
		Reg10Tx = Reg10Tx & Reg10.sfp10Bairro & Reg10.sfp10CdCep & Reg10.sfp10Cidade
		Reg10Tx = Reg10Tx & Reg10.sfp10UF & Reg10.sfp10Telef & Reg10.sfp10IdAltEnder
		Reg10Tx = Reg10Tx & Reg10.sfp10AtvEc & Reg10.sfp10IdAltAtvEc & Reg10.sfp10AliqSAT
		Reg10Tx = Reg10Tx & Reg10.sfp10CdCen & Reg10.sfp10Simples
		Reg10Tx = Reg10Tx & Reg10.sfp10FPAS & Reg10.sfp10Terc
		Reg10Tx = Reg10Tx & Reg10.sfp10CodGPS & Reg10.sfp10IsencaoFilantr
		Reg10Tx = Reg10Tx & Reg10.sfp10SalFam & Reg10.sfp10SalMater
		Reg10Tx = Reg10Tx & Reg10.sfp10ContrDesc & Reg10.sfp10IdVlrNP & Reg10.sfp10VlrDevPrev
		Reg10Tx = Reg10Tx & Reg10.sfp10Banco & Reg10.sfp10Agencia & Reg10.sfp10CtaCorrente
		Reg10Tx = Reg10Tx & Reg10.sfp10Fill2 & Reg10.sfp10Fill3 & Reg10.sfp10FinalLin
		With oSefip
			.CodEmpresa = sCodEmp
			.TpEmp = CShort(Reg10.sfp10TpInscr)
			' Pads the inscription on the left with zeros to 14 characters, so "123" gives
			' "00000000000123". Longer values keep only their last 14 characters.
			.Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
			.TpTom = 0
			.InscrTom = String6(14, "0")
			.AgrupReg = 0
			.PisPasep = String6(11, "0")
			.Admissao = String6(10, "0")
			.CategTrab = "00"
			.TpReg = "10"
			.NrReg = "0"
			' Characters 1–250 go to Parte1 and characters 251–360 go to Parte2. Anything beyond
			' 360 is not stored.
			.Parte1 = Strings.Left(Reg10Tx, 250)
			.Parte2 = Mid(Reg10Tx, 251, 110)
			
			.Salva()
			' When Salva sets Retorno, CR_TrataErros is still called, but its answer is replaced
			' by -1. So this path never retries or ignores.
			If .Retorno Then
				fGeraReg10T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg10T - Inscr: " & inscr_empr)
				fGeraReg10T = -1
				Exit Function
			End If
		End With
		
		fGeraReg10T = 0
		
		Exit Function
		
ErrorHandler: 
		
		'If an error occours, trap it and show a error message
		fGeraReg10T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg10T - Inscr: " & inscr_empr)
		
		' 4 runs the failing statement again and 5 continues with the statement after it. Any
		' other answer falls through and returns -1.
		Select Case fGeraReg10T
			Case 4 ' Retry
				Resume 
			Case 5 ' ignore
				Resume Next
		End Select
		
		fGeraReg10T = -1
		
	End Function
	
	''' <summary>
	''' Builds and saves the type 12 line, with the same return rules as fGeraReg10T, including 0
	''' without saving when GrTp1012 is False.
	''' </summary>
	Private Function fGeraReg12T() As Short
		
		On Error GoTo ErrorHandler
		
		'Observação: foi preservado o VB original, onde o programador verifica que existe um erro,
		'            entretanto apenas mostra um alerta e não cancela a execução nome final faz o tratamento
		'            do erro executando um resume next
		
		If Not GrTp1012 Then Exit Function
		
		' Any nonzero VlrCompensado counts as True. When it is zero, the compensation value and
		' period fields keep their earlier contents.
		If VlrCompensado Then
			Reg12.sfp12CompValor = Strings.Left(Format6(CR77Lib.oLib.CR_fFormataValor(VlrCompensado), "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(CR77Lib.oLib.CR_fFormataValor(VlrCompensado), "0000000000000.00", 0, 0), 2)
			Reg12.sfp12CompPerIn = txeCompet.ClipText
			Reg12.sfp12CompPerFim = txeCompet.ClipText
		End If
		
		' Unlike the type 10 salary fields, this field is written every time, using the same
		' 15-digit implied-cents conversion.
		Reg12.sfp12Ded13LicMat = Strings.Left(Format6(TtSalMat13, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(TtSalMat13, "0000000000000.00", 0, 0), 2)
		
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
			.TpEmp = CShort(Reg12.sfp12TpInscr)
			.Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
			.TpTom = 0
			.InscrTom = String6(14, "0")
			.AgrupReg = 0
			.PisPasep = String6(11, "0")
			.Admissao = String6(10, "0")
			.CategTrab = "00"
			.TpReg = "12"
			.NrReg = "0"
			.Parte1 = Strings.Left(Reg12Tx, 250)
			.Parte2 = Mid(Reg12Tx, 251, 110)
			
			.Salva()
			If .Retorno Then
				fGeraReg12T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg12T - Inscr: " & inscr_empr)
				fGeraReg12T = -1
				Exit Function
			End If
		End With
		
		fGeraReg12T = 0
		
		Exit Function
		
ErrorHandler: 
		
		'If an error occours, trap it and show a error message
		fGeraReg12T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg12T - Inscr: " & inscr_empr)
		
		Select Case fGeraReg12T
			Case 4 ' Retry
				Resume 
			Case 5 ' ignore
				Resume Next
		End Select
		
		fGeraReg12T = -1
		
	End Function
	
	''' <summary>
	''' Fills Reg12 from the form and dsetrmo but saves nothing, and it has no GrTp1012 check.
	''' </summary>
	Private Function fGeraReg12I() As Short
		
		On Error GoTo ErrorHandler
		
		' This first block sets blank or zero defaults, and the block starting at the second
		' sfp12TpReg assigns most fields again. The later value wins, so sfp12Fill1 ends as 36
		' zeros, not spaces.
		Reg12.sfp12TpReg = "12"
		Reg12.sfp12TpInscr = Space(1)
		Reg12.sfp12NrInscr = Space(14)
		Reg12.sfp12Fill1 = Space(36)
		Reg12.sfp12Ded13LicMat = String6(15, "0")
		Reg12.sfp12RecEvento = String6(15, "0")
		Reg12.sfp12IdOrigemRec = Space(1)
		
		Reg12.sfp12ComProdRurPF = String6(15, "0")
		Reg12.sfp12ComProdRurPJ = String6(15, "0")
		
		If Trim(txProcesso.Text) <> "" Then
			' Entries are aligned right and padded with spaces, so "123" becomes 8 spaces plus
			' "123". Longer entries keep their rightmost characters, and blank entries give all
			' spaces.
			Reg12.sfp12OutrInfProc = Strings.Right(Space(11) & Trim(txProcesso.Text), 11)
		Else
			Reg12.sfp12OutrInfProc = Space(11)
		End If
		
		If Trim(txAnoProcesso.Text) <> "" Then
			Reg12.sfp12OutrInfProcAno = Strings.Right(Space(4) & Trim(txAnoProcesso.Text), 4)
		Else
			Reg12.sfp12OutrInfProcAno = Space(4)
		End If
		
		If Trim(txVaraJCJ.Text) <> "" Then
			Reg12.sfp12OutrInfVara = Strings.Right(Space(5) & Trim(txVaraJCJ.Text), 5)
		Else
			Reg12.sfp12OutrInfVara = Space(5)
		End If
		
		If Trim(txPeriodoInicio.Text) <> "" Then
			Reg12.sfp12OutrInfPerIn = Strings.Right(Space(6) & Trim(txPeriodoInicio.Text), 6)
		Else
			Reg12.sfp12OutrInfPerIn = Space(6)
		End If
		
		If Trim(txPeriodoFim.Text) <> "" Then
			Reg12.sfp12OutrInfPerFim = Strings.Right(Space(6) & Trim(txPeriodoFim.Text), 6)
		Else
			Reg12.sfp12OutrInfPerFim = Space(6)
		End If
		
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
		Reg12.sfp12VlrPgCoop = String6(15, "0")
		Reg12.sfp12Fill2 = String6(45, "0")
		Reg12.sfp12Fill3 = Space(6)
		Reg12.sfp12FinalLin = "*"
		
		Reg12.sfp12TpReg = "12"
		If opTpProc(0).Value Then
			Reg12.sfp12TpInscr = tipo_inscr
		Else
			Reg12.sfp12TpInscr = tipoFilial
		End If
		Reg12.sfp12NrInscr = Strings.Right("00000000000000" & inscr_empr, 14)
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
		' For CustomID "CST0018" the grpVlrPgCoop amount goes into sfp12ComProdRurPF instead, and
		' sfp12VlrPgCoop stays 15 zeros.
		If CR77LibLogin.HSIS.CustomID = "CST0018" Then
			If Me.chkRec13Sal.Value = System.Windows.Forms.CheckState.Unchecked Then
				If Not IsNull6(dsetrmo.Fields("grpVlrPgCoop").Value) Then
					' Joining "0" in front of the field value turns ".5" into "0.5" before
					' CR_fFormataValor. Null values are already skipped by the IsNull6 check.
					Reg12.sfp12ComProdRurPF = Strings.Left(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 2)
				End If
			End If
		Else
			' The amount is written only when tomador records are off, or when the employer and
			' tomador inscriptions match after trimming.
			If Not RecTomador Or (RecTomador And Trim(dsetrmo.Fields("rmtInscrEmpr").Value) = Trim(dsetrmo.Fields("rmtInscrTom").Value)) Then
				If Me.chkRec13Sal.Value = System.Windows.Forms.CheckState.Unchecked Then
					If Not IsNull6(dsetrmo.Fields("grpVlrPgCoop").Value) Then
						Reg12.sfp12VlrPgCoop = Strings.Left(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 2)
					End If
				End If
			End If
		End If
		' These three fields are set after the branches, so the line always ends with 45 zeros, 6
		' spaces and "*".
		Reg12.sfp12Fill2 = String6(45, "0")
		Reg12.sfp12Fill3 = Space(6)
		Reg12.sfp12FinalLin = "*"
		
		fGeraReg12I = 0
		
		Exit Function
		
ErrorHandler: 
		
		'If an error occours, trap it and show a error message
		fGeraReg12I = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 12I")
		
		' Answer 5 resumes at the next assignment, which can leave Reg12 partly filled while the
		' function still returns 0.
		Select Case fGeraReg12I
			Case 4 ' Retry
				Resume 
			Case 5 ' ignore
				Resume Next
		End Select
		
		fGeraReg12I = -1
		
	End Function
End Class
