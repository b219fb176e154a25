' Builds the shared Reg10 record (the "Reg 10I" line of the Sefip export) as fixed-width text.
' fGeraReg10I first blanks every field with spaces or zeros. It then fills the fields from form
' controls, the current dsetrmo record and values held elsewhere in the class. It returns 0 on
' success, and on error lets oErr.CR_TrataErros choose between retrying, skipping or returning -1.
Partial Class f77Gfip8Rateio
Inherits VBLibrary.VB6Form
	
	' Registros
	
	Public WithEvents txCodPagto As VBLibrary.VB6TextBox
	
	Private Function fGeraReg10I() As Short
		
		Dim EmpresaNome As String = ""
		
		On Error GoTo Trata_erro
		
		' Every field gets its full width before any value is filled in, so a field left unset
		' below keeps blank padding. Text fields get spaces and numeric fields get zeros.
		Reg10.sfp10TpReg = "10"
		Reg10.sfp10TpInscr = Space(1)
		Reg10.sfp10NrInscr = Space(14)
		Reg10.sfp10Fill1 = Space(36)
		Reg10.sfp10NoEmp = Space(40)
		Reg10.sfp10Lograd = Space(50)
		Reg10.sfp10Bairro = Space(20)
		Reg10.sfp10CdCep = Space(8)
		Reg10.sfp10Cidade = Space(20)
		Reg10.sfp10UF = Space(2)
		Reg10.sfp10Telef = Space(12)
		Reg10.sfp10IdAltEnder = Space(1)
		Reg10.sfp10AtvEc = Space(7)
		Reg10.sfp10IdAltAtvEc = Space(1)
		Reg10.sfp10AliqSAT = Space(2)
		Reg10.sfp10CdCen = Space(1)
		Reg10.sfp10Simples = Space(1)
		Reg10.sfp10FPAS = Space(3)
		Reg10.sfp10Terc = Space(4)
		Reg10.sfp10CodGPS = Space(4)
		Reg10.sfp10IsencaoFilantr = Space(5)
		Reg10.sfp10SalFam = String6(15, "0")
		Reg10.sfp10SalMater = String6(15, "0")
		Reg10.sfp10ContrDesc = String6(15, "0")
		Reg10.sfp10IdVlrNP = "0"
		Reg10.sfp10VlrDevPrev = String6(14, "0")
		Reg10.sfp10Banco = Space(3)
		Reg10.sfp10Agencia = Space(4)
		Reg10.sfp10CtaCorrente = Space(9)
		Reg10.sfp10Fill2 = String6(45, "0")
		Reg10.sfp10Fill3 = Space(4)
		Reg10.sfp10FinalLin = "*"
		
		Reg10.sfp10TpReg = "10"
		' When opTpProc(0) is selected, the company's details are used; otherwise the filial's
		' are. With chkGlobal checked, the name is looked up from the record's rmtCodEmpresa.
		If opTpProc(0).Value Then
			Reg10.sfp10TpInscr = tipo_inscr
			If chkGlobal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
				Reg10.sfp10NoEmp = fElimMaiEsp(HSIS.NomeEmpresa)
			Else
				EmpresaNome = oModObj.CR_fBuscaEmpNome(dsetrmo.Fields("rmtCodEmpresa").Value)
				Reg10.sfp10NoEmp = fElimMaiEsp(EmpresaNome)
			End If
		Else
			Reg10.sfp10TpInscr = tipoFilial
			Reg10.sfp10NoEmp = fElimMaiEsp(NomeFilial)
		End If
		' Pads with zeros to 14 characters, so "12345" becomes "00000000012345". A longer value
		' keeps only its last 14 characters.
		Reg10.sfp10NrInscr = Strings.Right("00000000000000" & inscr_empr, 14)
		Reg10.sfp10Fill1 = String6(36, "0")
		Reg10.sfp10Lograd = fElimMaiEsp(rua & " " & numero & " " & complem)
		Reg10.sfp10Bairro = fElimMaiEsp(bairro)
		Reg10.sfp10CdCep = cep
		Reg10.sfp10Cidade = fElimMaiEsp(cidade)
		Reg10.sfp10UF = estado
		Reg10.sfp10Telef = telefone
		If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then
			Reg10.sfp10IdAltEnder = "N"
			Reg10.sfp10IdAltAtvEc = "N"
		Else
			Reg10.sfp10IdAltEnder = alt_ender
			Reg10.sfp10IdAltAtvEc = alt_CNAE
		End If
		' Right-aligns cod_ativ in 7 characters padded with spaces.
		Reg10.sfp10AtvEc = Strings.Right(Space(7) & cod_ativ, 7)
		' For these receipt codes, AliqSAT is left blank.
		Select Case txCodRec.Text
			Case "145", "307", "317", "327", "337", "345", "640", "660"
			Case Else
				If Not IsNull6(dsetrmo.Fields("grpAliqSAT").Value) Then
					' Formats the rate as "0.0" and joins its first and last characters, dropping
					' the point: 2 becomes "2.0" and then "20". A null rate leaves the field
					' blank.
					Reg10.sfp10AliqSAT = Strings.Left(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpAliqSAT").Value), "0.0", 0, 0), 1) & Strings.Right(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpAliqSAT").Value), "0.0", 0, 0), 1)
				End If
		End Select
		Reg10.sfp10CdCen = cod_central
		Reg10.sfp10Simples = simples
		Reg10.sfp10FPAS = dsetrmo.Fields("grpCodFPAS").Value
		Reg10.sfp10Terc = dsetrmo.Fields("grpCodTerceiros").Value
		Select Case txCodRec.Text
			Case "115", "150", "211", "650"
				' Only these codes set CodGPS. A non-blank grpCodPgGPS from the record wins;
				' otherwise the txCodPagto text is used, right-aligned to 4 characters.
				If (Not IsNull6(dsetrmo.Fields("grpCodPgGPS").Value) AndAlso _
					Trim(dsetrmo.Fields("grpCodPgGPS").Value) <> "") Then
					Reg10.sfp10CodGPS = Strings.Right(Space(4) & Trim(dsetrmo.Fields("grpCodPgGPS").Value), 4)
				Else
					Reg10.sfp10CodGPS = Strings.Right(Space(4) & txCodPagto.Text, 4)
				End If
		End Select
		
		If Not IsNull6(dsetrmo.Fields("grpIsencaoFilantr").Value) Then
			Dim tIsencao As Double = oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpIsencaoFilantr").Value)
			If tIsencao <> 0 Then
				' Drops the point from "000.00", so 12.5 becomes "012.50" and then "01250". A null
				' or zero value keeps the spaces.
				Reg10.sfp10IsencaoFilantr = Strings.Left(Format6(tIsencao, "000.00", 0, 0), 3) & Strings.Right(Format6(tIsencao, "000.00", 0, 0), 2)
			End If
		End If
		
		Reg10.sfp10SalFam = String6(15, "0")
		Reg10.sfp10SalMater = String6(15, "0")
		Reg10.sfp10ContrDesc = String6(15, "0")
		Reg10.sfp10IdVlrNP = "0"
		Reg10.sfp10VlrDevPrev = String6(14, "0")
		Reg10.sfp10Banco = Space(3)
		Reg10.sfp10Agencia = Space(4)
		Reg10.sfp10CtaCorrente = Space(9)
		Reg10.sfp10Fill2 = String6(45, "0")
		Reg10.sfp10Fill3 = Space(4)
		Reg10.sfp10FinalLin = "*"
		
		fGeraReg10I = 0
		Exit Function
		
Trata_erro: 
		' Return code 4 reruns the failing line, 5 continues after it, and any other code makes
		' the function return -1.
		fGeraReg10I = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Geração Sefip - Reg 10I")
		
		Select Case fGeraReg10I
			Case 4
				Resume 
			Case 5
				Resume Next
			Case Else
				fGeraReg10I = -1
				Exit Function
		End Select
		
	End Function
End Class
