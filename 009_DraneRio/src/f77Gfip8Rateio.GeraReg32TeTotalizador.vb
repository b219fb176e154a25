' Builds two fixed-width SEFIP lines and stores each through oSefip: a type 32 line for the
' current worker and a type 90 closing line. fGeraReg32T reads the worker from dsetrmo or dsetrml,
' depending on vrDespr_hre. It fills Reg32, joins its fields into Reg32Tx, increments the shared
' counter NrReg32 and may set IdAfastAcidSM. Both generators split their text into 250- and
' 110-character parts before calling Salva. Both route errors to oErr.CR_TrataErros: a result of 4
' retries the failing line, 5 resumes after it, and anything else returns -1. fGetCodRetAfast maps
' an absence code to its return code.
Imports ADODB
Imports VBLibrary.VB6Methods
Imports VB = Microsoft.VisualBasic

Partial Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form

    '23/11/2011

    Private Function fGeraReg32T() As Short

        On Error GoTo EndTrataErro

        ' When the checkbox is ticked, no record is written and the function returns 0, the same
        ' result as a successful write.
        If chkRec13Sal.Value = 1 Then
            Exit Function
        End If

        ' Only the listed worker categories produce a type 32 line; any other category also
        ' returns 0 with nothing saved.
        Select Case Trim(CategTrab)
            Case "01", "02", "03", "04", "05", "06", "07", "11", "12"
                'sem d/seg. Fgts
            Case "19", "20", "21"
                'c/ d/seg. Fgts
            Case Else
                Exit Function
        End Select

        ' Each field is first set to blanks of its fixed width. sfp32CodMov, sfp32DtMov and
        ' sfp32IdRecFGTS are not reset here and keep whatever Reg32 already holds.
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
        If opTpProc(0).Value = True Then
            Reg32.sfp32TpInscr = tipo_inscr
        Else
            Reg32.sfp32TpInscr = tipoFilial
        End If

        ' Left-pads the company inscription with zeros to 14 digits, so "123" becomes
        ' "00000000000123".
        Reg32.sfp32NrInscr = VB.Right("00000000000000" & inscr_empr, 14)
        If RecTomador Then
            Reg32.sfp32TpInscrTom = dsetrmo.Fields("rmtTpInscrTom").Value
            Reg32.sfp32NrInscrTom = VB.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
        Else
            Reg32.sfp32TpInscrTom = Space(1)
            Reg32.sfp32NrInscrTom = Space(14)
        End If

        ' When vrDespr_hre is 1, the PIS number, admission date and name come from dsetrmo;
        ' otherwise they come from dsetrml.
        If vrDespr_hre = 1 Then
            '11/2011
            Reg32.sfp32NrFun = Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
            Select Case Trim(CategTrab)
                ' Category "02" is absent from this list, so it passes the earlier filter but gets
                ' a blank admission date.
                Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21"
                    ' Builds the date as ddmmyyyy, so 5 March 2010 becomes "05032010".
                    dd = Format6(Day(CDate(dsetrmo.Fields("pfuDtInicioContrato").Value)), "0#", 0, 0)
                    mm = Format6(Month(CDate(dsetrmo.Fields("pfuDtInicioContrato").Value)), "0#", 0, 0)
                    aa = Year(CDate(dsetrmo.Fields("pfuDtInicioContrato").Value))
                    Reg32.sfp32DtAdm = dd & mm & aa
                Case Else
                    Reg32.sfp32DtAdm = Space(8)
            End Select
        Else
            Reg32.sfp32NrFun = Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)
            '10/2011
            Select Case Trim(CategTrab)
                Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21"
                    dd = Format6(Day(CDate(dsetrml.Fields("rmlDtAdmissao").Value)), "0#", 0, 0)
                    mm = Format6(Month(CDate(dsetrml.Fields("rmlDtAdmissao").Value)), "0#", 0, 0)
                    aa = Year(CDate(dsetrml.Fields("rmlDtAdmissao").Value))
                    Reg32.sfp32DtAdm = dd & mm & aa
                Case Else
                    Reg32.sfp32DtAdm = Space(8)
            End Select
        End If

        Reg32.sfp32CatTrab = CategTrab

        '10/09/2012
        If vrDespr_hre = 1 Then
            Reg32.sfp32NoFun = Me.fElimMaiEsp(dsetrmo.Fields("pesNomeExtenso").Value)
        Else
            Reg32.sfp32NoFun = Me.fElimMaiEsp(dsetrml.Fields("rmlNomeColab").Value)
        End If

        Reg32.sfp32Fill2 = Space(225)
        Reg32.sfp32FinalLin = "*"

        '29/11/2011
        Select Case Trim(Reg32.sfp32CodMov)
            ' These movement codes raise IdAfastAcidSM; nothing here sets it back to False.
            Case "O1", "O2", "R", "Z2", "Z3", "Z4"
                IdAfastAcidSM = True
        End Select

        sAjustaRegFixo(Reg32)
        ' The concatenation order fixes each field's position in the output line.
        Reg32Tx = Reg32.sfp32TpReg & Reg32.sfp32TpInscr & Reg32.sfp32NrInscr
        Reg32Tx = Reg32Tx & Reg32.sfp32TpInscrTom & Reg32.sfp32NrInscrTom
        Reg32Tx = Reg32Tx & Reg32.sfp32NrFun & Reg32.sfp32DtAdm
        Reg32Tx = Reg32Tx & Reg32.sfp32CatTrab & Reg32.sfp32NoFun
        Reg32Tx = Reg32Tx & Reg32.sfp32CodMov & Reg32.sfp32DtMov & Reg32.sfp32IdRecFGTS
        Reg32Tx = Reg32Tx & Reg32.sfp32Fill2 & Reg32.sfp32FinalLin


        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = Reg32.sfp32TpInscr
            .Inscr = VB.Right("00000000000000" & inscr_empr, 14)
            If RecTomador Then
                .TpTom = dsetrmo.Fields("rmtTpInscrTom").Value
                .InscrTom = VB.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
            Else
                ' Without a tomador, the key fields hold zeros, while the text line keeps blanks
                ' at those positions.
                .TpTom = 0
                .InscrTom = String6(14, "0")
            End If
            .AgrupReg = 3
            .PisPasep = Reg32.sfp32NrFun
            ' Reorders ddmmyyyy into yyyymmdd, so "05032010" becomes "20100305". A blank date
            ' stays blank.
            .Admissao = VB.Right(Reg32.sfp32DtAdm, 4) & Mid(Reg32.sfp32DtAdm, 3, 2) & VB.Left(Reg32.sfp32DtAdm, 2)
            .CategTrab = Reg32.sfp32CatTrab
            .TpReg = "32"
            ' The counter advances before Salva, so a failed save still uses up a number.
            NrReg32 += 1
            .NrReg = NrReg32
            ' The line is stored in two columns: characters 1 to 250 and 251 to 360.
            .Parte1 = VB.Left(Reg32Tx, 250)
            .Parte2 = Mid(Reg32Tx, 251, 110)
            .Salva()
            ' A nonzero Retorno is still reported through CR_TrataErros, but the function returns
            ' -1 whatever that call answers.
            If .Retorno <> 0 Then
                fGeraReg32T = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg32T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
                fGeraReg32T = -1
                Exit Function
            End If
        End With

        Exit Function

EndTrataErro:
        ' Result 4 re-executes the failing statement and 5 continues after it; any other result
        ' ends with -1.
        fGeraReg32T = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg32T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
        Select Case fGeraReg32T
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg32T = -1

    End Function
#Disable Warning BC42105 ' Nem todos os caminhos retornam um valor
    Private Function fGeraReg90() As Short
#Enable Warning BC42105 ' Nem todos os caminhos retornam um valor

        On Error GoTo EndTrataErro

        Reg90.sfp90TpReg = "90"
        ' The line is "90", 51 nines, 306 blanks and "*", 360 characters in total, which fills
        ' both parts exactly.
        Reg90.sfp90MarcaFin = String6(51, "9")
        Reg90.sfp90Fill2 = Space(306)
        Reg90.sfp90FinalLin = "*"

        sAjustaRegFixo(Reg90)
        Reg90Tx = Reg90.sfp90TpReg & Reg90.sfp90MarcaFin & Reg90.sfp90Fill2
        Reg90Tx = Reg90Tx & Reg90.sfp90FinalLin

        With oSefip
            .CodEmpresa = sCodEmp
            ' The closing record has no worker, so every key field is a fixed filler: TpEmp 9,
            ' zeros elsewhere, and NrReg 0.
            .TpEmp = 9
            .Inscr = String6(14, "0")
            .TpTom = 0
            .InscrTom = String6(14, "0")
            .AgrupReg = 0
            .PisPasep = String6(11, "0")
            .Admissao = String6(10, "0")
            .CategTrab = "00"
            .TpReg = "90"
            .NrReg = 0
            .Parte1 = VB.Left(Reg90Tx, 250)
            .Parte2 = Mid(Reg90Tx, 251, 110)
            .Salva()
            If .Retorno <> 0 Then
                fGeraReg90 = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg90")
                fGeraReg90 = -1
                Exit Function
            End If
        End With

        Exit Function

EndTrataErro:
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
    ''' Maps Q1–Q3 to Z1, O1 to Z2, O2 to Z3, R to Z4, and P1, P2, W, Y and X to Z5. Any other code
    ''' leaves the result unset (Nothing). Z2, Z3 and Z4 correspond to the codes that set
    ''' IdAfastAcidSM in fGeraReg32T.
    ''' </summary>
    Private Function fGetCodRetAfast(ByRef pCodAfast As Object) As String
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
