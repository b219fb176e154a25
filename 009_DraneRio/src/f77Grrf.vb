' Builds fixed-width GRRF records of types 42, 10 and 90 and stores each through oGrrf. Each
' record is 360 characters long and is saved as a 250-character Parte1 plus a 110-character
' Parte2. The record builders read the current dsetgro row and shared fields such as sCodEmp and
' inscr_empr, and they fill the shared Reg42, Reg10 and Reg90 structures and their text copies.
' The file also sums last month's remuneration from the payroll tables and titles the grCot grid
' header. Functions return 0 on success and -1 on failure; in their handlers, CR_TrataErros code 4
' retries the failing statement and code 5 skips it.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VBLibrary.VB6Helpers
Imports VBLibrary.VB6Methods

Partial Friend Class f77Grrf
	Inherits VBLibrary.VB6Form
	
	'UPGRADE_WARNING: Function fGeraReg42 estabilidad de proveedor de área de reserva Tipo As Short cambió para prevenir pérdida de datos
	Private Function fGeraReg42() As Short
		'Geração do Reg42 - Reg.Trabalho - Folha de C/S e C/E Pag. até 13/99
		
		Dim icodsec As Short
        Dim MensErr As String
		
		On Error GoTo sTrata_Erro
		' Gives every Reg42 field its blank or zero-filled width first, so that if an assignment
		' below fails and the handler resumes past it, the field still has its correct width.
		With Reg42
			.grr42TpReg = "42"
			.grr42TpInscr = Space(1) 'Prestador não preenche este campo
			.grr42NrInscr = Space(14) 'Prestador não preenche este campo
			.grr42TpInscrTom = Space(1) 'Prestador não preenche este campo
			.grr42NrInscrTom = Space(14) 'Prestador não preenche este campo
			.grr42NrFun = Space(11)
			.grr42DtAdm = Space(8)
			.grr42CatTrab = Space(2)
			.grr42DenCred1 = Space(15)
			.grr42VlrCred1 = String6(15, "0")
			.grr42DenCred2 = Space(15)
			.grr42VlrCred2 = String6(15, "0")
			.grr42DenCred3 = Space(15)
			.grr42VlrCred3 = String6(15, "0")
			.grr42DenCred4 = Space(15)
			.grr42VlrCred4 = String6(15, "0")
			.grr42DenDed1 = Space(15)
			.grr42VlrDed1 = String6(15, "0")
			.grr42DenDed2 = Space(15)
			.grr42VlrDed2 = String6(15, "0")
			.grr42DenDed3 = Space(15)
			.grr42VlrDed3 = String6(15, "0")
			.grr42Fill2 = Space(96)
			.grr42FinalLin = "*"
		End With
		With Reg42
			.grr42TpReg = "42"
			' Takes the inscription type from tipo_inscr when the first opTpProc option is
			' selected, and from tipoFilial otherwise.
			If opTpProc(0).Value = True Then
				.grr42TpInscr = tipo_inscr
			Else
				.grr42TpInscr = tipoFilial
			End If
			' Pads on the left with zeros and keeps the last 14 characters, so "12345" becomes
			' "00000000012345".
			.grr42NrInscr = Strings.Right("00000000000000" & inscr_empr, 14)
			' Only collection types 2 and 3 carry the tomador's inscription; every other type gets
			' all-zero tomador fields.
			If dsetgro.Fields("grpTipoRecolhimento").Value = 2 Or dsetgro.Fields("grpTipoRecolhimento").Value = 3 Then
				.grr42TpInscrTom = dsetgro.Fields("grtTpInscrTom").Value
				.grr42NrInscrTom = Strings.Right("00000000000000" & dsetgro.Fields("grtInscrTom").Value, 14)
			Else
				.grr42TpInscrTom = String6(1, "0")
				.grr42NrInscrTom = String6(14, "0")
			End If
			' The "@" mask places the PIS number into 11 character positions.
			.grr42NrFun = Format6(dsetgro.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@")
			' Day and month are each formatted to two digits and then written before the year, so
			' day 5 and month 3 give "0503" followed by the four-digit year, filling the
			' 8-character field.
			dd = CShort(Format6(Microsoft.VisualBasic.DateAndTime.Day(dsetgro.Fields("pfuDtInicioContrato").Value), "0#"))
			mm = CShort(Format6(Microsoft.VisualBasic.DateAndTime.Month(dsetgro.Fields("pfuDtInicioContrato").Value), "0#"))
			aa = Year(dsetgro.Fields("pfuDtInicioContrato").Value)
			.grr42DtAdm = Format6(dd, "00") & Format6(mm, "00") & aa
			.grr42CatTrab = CategTrab
			.grr42DenCred1 = Strings.Left(SGrupo69N, 15)
			' The mask yields 13 integer digits, a separator and 2 decimals; keeping the left 13
			' and the right 2 drops the separator, so 1234.5 becomes "000000000123450" (15
			' digits).
			.grr42VlrCred1 = Strings.Left(Format6(SGrupo69V, "0000000000000.00"), 13) & Strings.Right(Format6(SGrupo69V, "0000000000000.00"), 2)
			.grr42DenCred2 = Strings.Left(SGrupo70N, 15)
			.grr42VlrCred2 = Strings.Left(Format6(SGrupo70V, "0000000000000.00"), 13) & Strings.Right(Format6(SGrupo70V, "0000000000000.00"), 2)
			.grr42DenCred3 = Strings.Left(SGrupo71N, 15)
			.grr42VlrCred3 = Strings.Left(Format6(SGrupo71V, "0000000000000.00"), 13) & Strings.Right(Format6(SGrupo71V, "0000000000000.00"), 2)
			.grr42DenCred4 = Strings.Left(SGrupo72N, 15)
			.grr42VlrCred4 = Strings.Left(Format6(SGrupo72V, "0000000000000.00"), 13) & Strings.Right(Format6(SGrupo72V, "0000000000000.00"), 2)
			.grr42DenDed1 = Strings.Left(SGrupo73N, 15)
			.grr42VlrDed1 = Strings.Left(Format6(SGrupo73V, "0000000000000.00"), 13) & Strings.Right(Format6(SGrupo73V, "0000000000000.00"), 2)
			.grr42DenDed2 = Strings.Left(SGrupo74N, 15)
			.grr42VlrDed2 = Strings.Left(Format6(SGrupo74V, "0000000000000.00"), 13) & Strings.Right(Format6(SGrupo74V, "0000000000000.00"), 2)
			.grr42DenDed3 = Strings.Left(SGrupo75N, 15)
			.grr42VlrDed3 = Strings.Left(Format6(SGrupo75V, "0000000000000.00"), 13) & Strings.Right(Format6(SGrupo75V, "0000000000000.00"), 2)
			.grr42Fill2 = Space(96)
			.grr42FinalLin = "*"
		End With
		
		'*************** Escreve reg42 ****************
		
		sAjustaRegFixo(Reg42)
		' The concatenation order sets the record layout: 2+1+14+1+14+11+8+2 header characters,
		' seven 30-character name/value pairs, 96 filler characters and "*", for 360 in total.
		Reg42Tx = Reg42.grr42TpReg & Reg42.grr42TpInscr & Reg42.grr42NrInscr & Reg42.grr42TpInscrTom & Reg42.grr42NrInscrTom & Reg42.grr42NrFun & Reg42.grr42DtAdm & Reg42.grr42CatTrab & Reg42.grr42DenCred1
		Reg42Tx = Reg42Tx & Reg42.grr42VlrCred1
		Reg42Tx = Reg42Tx & Reg42.grr42DenCred2 & Reg42.grr42VlrCred2 & Reg42.grr42DenCred3
		Reg42Tx = Reg42Tx & Reg42.grr42VlrCred3 & Reg42.grr42DenCred4
		Reg42Tx = Reg42Tx & Reg42.grr42VlrCred4 & Reg42.grr42DenDed1 & Reg42.grr42VlrDed1
		Reg42Tx = Reg42Tx & Reg42.grr42DenDed2 & Reg42.grr42VlrDed2
		Reg42Tx = Reg42Tx & Reg42.grr42DenDed3 & Reg42.grr42VlrDed3
		Reg42Tx = Reg42Tx & Reg42.grr42Fill2 & Reg42.grr42FinalLin
		
        ' The oGrrf key fields repeat the record's own inscription, tomador, PIS, admission and
        ' category values, with AgrupReg 3 for type 42.
        With oGrrf
            .CodEmpresa = sCodEmp
            .TpEmp = Reg42.grr42TpInscr
            .Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
            If dsetgro.Fields("grpTipoRecolhimento").Value = 2 Or dsetgro.Fields("grpTipoRecolhimento").Value = 3 Then
                .TpTom = dsetgro.Fields("grtTpInscrTom").Value
                .InscrTom = Strings.Right("00000000000000" & dsetgro.Fields("grtInscrTom").Value, 14)
            Else
                .TpTom = 0
                .InscrTom = String6(14, "0")
            End If
            .AgrupReg = 3
            .PisPasep = Reg42.grr42NrFun
            .Admissao = Reg42.grr42DtAdm
            .CategTrab = Reg42.grr42CatTrab
            .TpReg = "42"
            .NrReg = "0"
            ' The 360-character text is split into 250 plus 110 characters, so Parte1 and Parte2
            ' together hold the whole record.
            .Parte1 = Strings.Left(Reg42Tx, 250)
            .Parte2 = Mid(Reg42Tx, 251, 110)
            .Salva()
            ' A nonzero Retorno from Salva is reported and ends the function with -1 without
            ' entering the error handler.
            If .Retorno <> 0 Then
                icodsec = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "grrf-Reg42 - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
                Return -1
            End If
        End With
        fGeraReg42 = 0
Sair:
		Exit Function
		
sTrata_Erro: 
		' Code 4 retries the failing statement and code 5 continues after it; any other code makes
		' the function return -1 through Sair.
		icodsec = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "grrf-Reg42 - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
		Select Case icodsec
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGeraReg42 = -1
		Resume Sair
    End Function
    ''' <summary>
    ''' Sums last-month payroll values for one person and competence, scaled by each rubric's
    ''' multiply and divide factors. Only subgroup 3 is stored, in RemSem13MesAnt. Returns 0 on
    ''' success, -1 on error.
    ''' </summary>
    Private Function fGetVlrGfipFichaMesAnt(ByVal pCodPessoa As Short, ByVal pCompAnt As Integer) As Short

        Dim rs As ADODB.Recordset
        Dim SQL As String = ""
        On Error GoTo Trata_Erro
        ' Reset first, so the result is 0 when no subgroup-3 row exists or the query fails.
        RemSem13MesAnt = 0
        ' On database class 4 the value is cast to double before scaling; a value of 1000 with
        ' factors 1 and 2 sums to 500.
        If HSIS.BDClasse = 4 Then ' Access
            SQL = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao)  AS VLR"
        Else
            SQL = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao)  AS VLR"
        End If
        SQL = SQL & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        SQL = SQL & " WHERE fihCodPessoa=" & pCodPessoa
        SQL = SQL & " AND fihDataCompet=" & pCompAnt
        ' Single quotes in the company code are doubled so that the literal stays intact.
        SQL = SQL & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
        SQL = SQL & " AND fihNroFilial=" & dsetgro.Fields("grtNroFilial").Value
        SQL = SQL & " AND fihCodPessoa=finCodPessoa"
        SQL = SQL & " AND fihDataCompet=finDataCompet"
        SQL = SQL & " AND fihTipoFolha=finTipoFolha"
        SQL = SQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        SQL = SQL & " AND fihDtInicVigencia=finDtInicVigencia"
        SQL = SQL & " AND fihCaracFolha=finCaracFolha"
        SQL = SQL & " AND grrCodGrupo = " & wgCodGrupo
        SQL = SQL & " AND grrCodigoRubrica = finCodigoRubrica"
        ' Subgroups 3 and 4 are both summed, but only subgroup 3 is kept by the loop below.
        SQL = SQL & " AND (grrCodSubGrupo = 3 OR grrCOdSubGrupo = 4)"
        SQL = SQL & " GROUP BY grrCodSubGrupo"
        SQL = SQL & " ORDER BY grrCodSubGrupo"
        Dim Salv As Double

        rs = HSIS.BDConexao.Execute(SQL)
        Do While rs.EOF = False
            Salv = 0
            ' A NULL sum is treated as 0; otherwise the text goes through CR_fFormataValor before
            ' conversion.
            Salv = CDbl(If(Not VB6VariantMethods.IsNull6(rs.Fields.Item("Vlr").Value), oLib.CR_fFormataValor(CStr(rs.Fields("Vlr").Value)), 0))
            If rs.Fields.Item("grrcodsubgrupo").Value = 3 Then
                RemSem13MesAnt = Salv
            End If
            rs.MoveNext()
            DoEvents6()
        Loop
        fGetVlrGfipFichaMesAnt = 0
Sair:
        ' rs is still Nothing if Execute failed, so Close is called only when a recordset exists.
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
Trata_Erro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Remuneração Mês Anterior")
        fGetVlrGfipFichaMesAnt = -1
        Resume Sair
    End Function
    ''' <summary>
    ''' Writes the six column titles into row 0 of grCot, each centred at the bottom of its cell.
    ''' </summary>
    Private Sub sMontaCabec()

        Const C_FOLHA As Short = 0
        Const c_DENOMINACAO As Short = 1
        Const c_CAMPO_GRRF As Short = 2
        Const c_INIC_VIGENCIA As Short = 3
        Const c_FIM_VIGENCIA As Short = 4
        Const C_CARAC As Short = 5

        ' Row and Col select the current cell, so each column must be chosen before its alignment
        ' and text are set.
        grCot.Row = 0
        grCot.Col = C_FOLHA
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Folha"
        grCot.Col = c_DENOMINACAO
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Denominação"
        grCot.Col = c_CAMPO_GRRF
        grCot.Text = "GRRF"
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Col = c_INIC_VIGENCIA
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Inic. Vig."
        grCot.Col = c_FIM_VIGENCIA
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Fim Vig."
        grCot.Col = C_CARAC
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Carac."

    End Sub
    ''' <summary>
    ''' Stores the type-10 record using whatever Reg10 currently holds; this function sets none of
    ''' Reg10's fields.
    ''' </summary>
    Private Function fGeraReg10T() As Short
        'Geração do Reg10 - Tomador - Para Depto Pessoal
        'Função estará sendo utilizada após fechamento da primeira folha de pagto mensal
        'c/ valores de 13o

        Dim icodsec As Short
        Dim MensErr As String

        On Error GoTo sTrata_Erro
        ' When GrTp1012 is False, nothing is written and the function reports success.
        If GrTp1012 = False Then
            Return 0
        End If

        sAjustaRegFixo(Reg10)
        Reg10Tx = Reg10.grr10TpReg + Reg10.grr10TpInscr + Reg10.grr10NrInscr + Reg10.grr10Fill1 + Reg10.grr10NoEmp + Reg10.grr10Lograd + Reg10.grr10Bairro + Reg10.grr10CdCep + Reg10.grr10Cidade + Reg10.grr10UF + Reg10.grr10Telef + Reg10.grr10AtvEc + Reg10.grr10Simples + Reg10.grr10FPAS + Reg10.grr10Fill2 + Reg10.grr10FinalLin

        With oGrrf
            .CodEmpresa = sCodEmp
            .TpEmp = Reg10.grr10TpInscr
            .Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
            .TpTom = 0
            .InscrTom = String6(14, "0")
            ' Type 10 uses AgrupReg 0 and zero-filled tomador, PIS, admission and category keys.
            .AgrupReg = 0
            .PisPasep = String6(11, "0")
            .Admissao = String6(10, "0")
            .CategTrab = "00"
            .TpReg = "10"
            .NrReg = "0"
            .Parte1 = Strings.Left(Reg10Tx, 250)
            .Parte2 = Mid(Reg10Tx, 251, 110)
            .Salva()
            If .Retorno <> 0 Then
                icodsec = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "grrf-Reg10T - Inscr: " & inscr_empr)
                Return -1
            End If
        End With

        ' The success path never assigns the result, so the Short function returns its default of
        ' 0.
        Exit Function

sTrata_Erro:
        ' Same 4 and 5 handling as the other builders; any other code ends the function with -1.
        icodsec = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "grrf-Reg10T - Inscr: " & inscr_empr)
        Select Case icodsec
            Case 4
                Resume 
            Case 5
                Resume Next
        End Select
        fGeraReg10T = -1
    End Function
    ''' <summary>
    ''' Builds and stores the type-90 closing record, which carries no company data.
    ''' </summary>
    Private Function fGeraReg90() As Short
        Dim icodsec As Short
        On Error GoTo sTrata_Erro
        '*************** Reg. Final ********************

        Reg90.grr90TpReg = "90"
        ' "90", 51 nines, 306 spaces and "*" add up to the same 360-character length as the other
        ' records.
        Reg90.grr90MarcaFin = String6(51, "9")
        Reg90.grr90Fill2 = Space(306)
        Reg90.grr90FinalLin = "*"
        '*************** Escreve reg90 ****************

        sAjustaRegFixo(Reg90)
        Reg90Tx = Reg90.grr90TpReg & Reg90.grr90MarcaFin & Reg90.grr90Fill2 & Reg90.grr90FinalLin

        With oGrrf
            .CodEmpresa = sCodEmp
            ' The closing record's key uses company type 9 and all-zero inscription, PIS and
            ' admission values.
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
            .Parte1 = Strings.Left(Reg90Tx, 250)
            .Parte2 = Mid(Reg90Tx, 251, 110)

            .Salva()
            If .Retorno <> 0 Then
                icodsec = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Geração grrf - Reg90")
                Return -1
            End If
        End With
		' Turns off the handler before the successful exit, which returns the default 0.
		On Error GoTo 0
		Exit Function
		
sTrata_Erro: 
		' Code 4 retries the failing statement and code 5 skips it; otherwise the function returns
		' -1.
		icodsec = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Geração grrf - Reg90")
		Select Case icodsec
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGeraReg90 = -1
    End Function
End Class
