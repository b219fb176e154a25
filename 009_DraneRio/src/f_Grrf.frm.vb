' Builds one fixed-width type "41" record (employment and salary amounts) for the GRRF file and
' saves it through oGrrf. It reads the current dsetgro row and shared values set before the call:
' inscr_empr, tipo_inscr or tipoFilial, CategTrab, sCodEmp and the totals SGrupo51V to SGrupo66V.
' It fills every field with a default, overwrites the identification, date and amount fields, then
' joins them in layout order into Reg41Tx. It returns 0 on success and -1 when saving fails or the
' error handler does not resume.
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77Grrf
	Inherits VBLibrary.VB6Form
	'*************************************************************************
	' Gera Registro de Empregos e Salários para o GRRF
	'*************************************************************************
	
	Private Function fGeraReg41() As Short
		'**********************************
		' Monta Registro 41-Empregos e Salários
		'**********************************
		On Error GoTo Trata_Erro
		
		' Text fields default to spaces and counts and amounts to zeros. The day, avos,
		' family-allowance-day and overtime-hour fields are never reassigned below, so they reach
		' the record as zeros.
		Reg41.grr41TpReg = "41"
		Reg41.grr41TpInscr = Space(1)
		Reg41.grr41NrInscr = Space(14)
        Reg41.grr41TpInscrTom = Space(1)
        Reg41.grr41NrInscrTom = Space(14)
		Reg41.grr41NrFun = Space(11)
		Reg41.grr41DtAdm = Space(8)
		Reg41.grr41CatTrab = Space(2)
		Reg41.grr41DSaldoSalario = String6(2, "0")
		Reg41.grr41VSaldoSalario = String6(15, "0")
		Reg41.grr41Avos13Sal = String6(2, "0")
		Reg41.grr41V13Sal = String6(15, "0")
		Reg41.grr41Avos13SalIndenizado = String6(2, "0")
		Reg41.grr41V13SalIndenizado = String6(15, "0")
		Reg41.grr41VFerVenc = String6(15, "0")
		Reg41.grr41AvosFerProp = String6(2, "0")
		Reg41.grr41VFerProp = String6(15, "0")
		Reg41.grr41V13SalFerias = String6(15, "0")
		Reg41.grr41DiasSalFamilia = String6(2, "0")
		Reg41.grr41VSalFamilia = String6(15, "0")
		Reg41.grr41VAdcNoturno = String6(15, "0")
		Reg41.grr41VComissao = String6(15, "0")
		Reg41.grr41VGratificacao = String6(15, "0")
		Reg41.grr41QHorasExtras = String6(3, "0")
		Reg41.grr41VHorasExtras = String6(15, "0")
		Reg41.grr41VAdcInsPeric = String6(15, "0")
		Reg41.grr41VDedPrevid = String6(15, "0")
		Reg41.grr41VDedPrevid13 = String6(15, "0")
		Reg41.grr41VDedAdtos = String6(15, "0")
		Reg41.grr41VDedIRRF = String6(15, "0")
		Reg41.grr41Fill2 = Space(53)
		Reg41.grr41FinalLin = "*"
		
		Reg41.grr41TpReg = "41"
        ' Option 0 of opTpProc takes the inscription type from tipo_inscr; any other option takes
        ' it from tipoFilial.
        If opTpProc(0).Value = True Then
            Reg41.grr41TpInscr = tipo_inscr
        Else
            Reg41.grr41TpInscr = tipoFilial
        End If
        ' Zeros are prefixed and the rightmost 14 characters kept, so "12345" becomes
        ' "00000000012345". A value longer than 14 loses its leftmost characters.
        Reg41.grr41NrInscr = VB.Right("00000000000000" & inscr_empr, 14)
		' Only collection types 2 and 3 carry the tomador's inscription from the row. Every other
		' type gets zeros in both tomador fields.
		If dsetgro.Fields("grpTipoRecolhimento").Value = 2 Or dsetgro.Fields("grpTipoRecolhimento").Value = 3 Then
            Reg41.grr41TpInscrTom = dsetgro.Fields("grtTpInscrTom").Value
            Reg41.grr41NrInscrTom = VB.Right("00000000000000" & dsetgro.Fields("grtInscrTom").Value, 14)
		Else
            Reg41.grr41TpInscrTom = String6(1, "0")
            Reg41.grr41NrInscrTom = String6(14, "0")
		End If
		Reg41.grr41NrFun = Format6(dsetgro.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@")
		' The admission date becomes DDMMYYYY, so 5 March 2010 gives "05032010".
		dd = Format6(Day(dsetgro.Fields("pfuDtInicioContrato").Value), "0#")
		mm = Format6(Month(dsetgro.Fields("pfuDtInicioContrato").Value), "0#")
		aa = Year(dsetgro.Fields("pfuDtInicioContrato").Value)
		Reg41.grr41DtAdm = Format6(dd, "00") & Format6(mm, "00") & Format6(aa, "0000")
		Reg41.grr41CatTrab = CategTrab
		
		' Each amount is formatted with 13 integer digits and 2 decimals, and then the separator
		' is dropped by joining the left 13 and right 2 characters. This gives 15 digits, so
		' 1234.5 becomes "0000000001234.50" and then "000000000123450".
		Reg41.grr41VSaldoSalario = VB.Left(Format6(SGrupo51V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo51V, "0000000000000.00"), 2)
		Reg41.grr41V13Sal = VB.Left(Format6(SGrupo52V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo52V, "0000000000000.00"), 2)
		Reg41.grr41V13SalIndenizado = VB.Left(Format6(SGrupo53V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo53V, "0000000000000.00"), 2)
		Reg41.grr41VFerVenc = VB.Left(Format6(SGrupo54V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo54V, "0000000000000.00"), 2)
		Reg41.grr41VFerProp = VB.Left(Format6(SGrupo55V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo55V, "0000000000000.00"), 2)
		Reg41.grr41V13SalFerias = VB.Left(Format6(SGrupo56V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo56V, "0000000000000.00"), 2)
		Reg41.grr41VSalFamilia = VB.Left(Format6(SGrupo57V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo57V, "0000000000000.00"), 2)
		Reg41.grr41VAdcNoturno = VB.Left(Format6(SGrupo58V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo58V, "0000000000000.00"), 2)
		Reg41.grr41VComissao = VB.Left(Format6(SGrupo59V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo59V, "0000000000000.00"), 2)
		Reg41.grr41VGratificacao = VB.Left(Format6(SGrupo60V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo60V, "0000000000000.00"), 2)
		Reg41.grr41VHorasExtras = VB.Left(Format6(SGrupo61V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo61V, "0000000000000.00"), 2)
		Reg41.grr41VAdcInsPeric = VB.Left(Format6(SGrupo62V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo62V, "0000000000000.00"), 2)
		Reg41.grr41VDedPrevid = VB.Left(Format6(SGrupo63V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo63V, "0000000000000.00"), 2)
		Reg41.grr41VDedPrevid13 = VB.Left(Format6(SGrupo64V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo64V, "0000000000000.00"), 2)
		Reg41.grr41VDedAdtos = VB.Left(Format6(SGrupo65V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo65V, "0000000000000.00"), 2)
		Reg41.grr41VDedIRRF = VB.Left(Format6(SGrupo66V, "0000000000000.00"), 13) & VB.Right(Format6(SGrupo66V, "0000000000000.00"), 2)
		Reg41.grr41Fill2 = Space(53)
		Reg41.grr41FinalLin = "*"
		
		' This call runs before the concatenation, so the text is built from the record as it
		' stands after the call.
		sAjustaRegFixo(Reg41)
		' The order of concatenation is the record layout, and reordering shifts every later
		' column. With each field at its default width the line is 360 characters, which the 250 +
		' 110 split below covers exactly.
		Reg41Tx = Reg41.grr41TpReg & Reg41.grr41TpInscr & Reg41.grr41NrInscr
		Reg41Tx = Reg41Tx & Reg41.grr41TpInscrTom & Reg41.grr41NrInscrTom & Reg41.grr41NrFun
		Reg41Tx = Reg41Tx & Reg41.grr41DtAdm & Reg41.grr41CatTrab & Reg41.grr41DSaldoSalario
		Reg41Tx = Reg41Tx & Reg41.grr41VSaldoSalario
		Reg41Tx = Reg41Tx & Reg41.grr41Avos13Sal & Reg41.grr41V13Sal & Reg41.grr41Avos13SalIndenizado
		Reg41Tx = Reg41Tx & Reg41.grr41V13SalIndenizado & Reg41.grr41VFerVenc
		Reg41Tx = Reg41Tx & Reg41.grr41AvosFerProp & Reg41.grr41VFerProp & Reg41.grr41V13SalFerias
		Reg41Tx = Reg41Tx & Reg41.grr41DiasSalFamilia & Reg41.grr41VSalFamilia
		Reg41Tx = Reg41Tx & Reg41.grr41VAdcNoturno & Reg41.grr41VComissao & Reg41.grr41VGratificacao
		Reg41Tx = Reg41Tx & Reg41.grr41QHorasExtras & Reg41.grr41VHorasExtras
		Reg41Tx = Reg41Tx & Reg41.grr41VAdcInsPeric & Reg41.grr41VDedPrevid
		Reg41Tx = Reg41Tx & Reg41.grr41VDedPrevid13 & Reg41.grr41VDedAdtos & Reg41.grr41VDedIRRF
		Reg41Tx = Reg41Tx & Reg41.grr41Fill2 & Reg41.grr41FinalLin
		
        ' Besides the raw text, oGrrf receives key columns kept separately from the record.
        With oGrrf
            .CodEmpresa = sCodEmp
            .TpEmp = Reg41.grr41TpInscr
            .Inscr = VB.Right("00000000000000" & inscr_empr, 14)
            If dsetgro.Fields("grpTipoRecolhimento").Value = 2 Or dsetgro.Fields("grpTipoRecolhimento").Value = 3 Then
                .TpTom = dsetgro.Fields("grtTpInscrTom").Value
                .InscrTom = VB.Right("00000000000000" & dsetgro.Fields("grtInscrTom").Value, 14)
            Else
                ' Here the tomador type is the number 0, while the record text holds the string
                ' "0".
                .TpTom = 0
                .InscrTom = String6(14, "0")
            End If
            .AgrupReg = 3
            .PisPasep = Reg41.grr41NrFun
            .Admissao = Reg41.grr41DtAdm
            .CategTrab = Reg41.grr41CatTrab
            .TpReg = "41"
            .NrReg = "0"
            ' The record is stored in two pieces: the first 250 characters and the next 110.
            .Parte1 = VB.Left(Reg41Tx, 250)
            .Parte2 = Mid(Reg41Tx, 251, 110)
            .Salva()
            ' A true Retorno after Salva is treated as failure. It is logged with the employee's
            ' external registration, and -1 is returned without going through Trata_Erro.
            If .Retorno Then
                oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "grrf-Reg41 - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
                fGeraReg41 = -1
                GoTo Saida
            End If
        End With
        
        fGeraReg41 = 0
Saida: 
        Exit Function
        
Trata_Erro: 
        ' The handler's return value decides the outcome: 4 retries the failing statement, and 5
        ' continues with the next one. Any other value ends the function with -1.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "grrf-Reg41 - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg41 = -1
        Resume Saida
	End Function
End Class
