' Builds one fixed-width type-30 line for the current worker and saves it through the oSefip
' object. fGeraReg30 first resets every Reg30 field to blanks or zeros. It then fills them from
' the worker recordsets (dsetrmo and dsetpff, or dsetrml when vrDespr_hre is not 1), from form
' controls, and from form-level amounts such as RemSem13, Rem13, MultVinc and BaseCalc13.
' CategTrab decides, field by field, which values are sent and which stay blank or zero. The
' fields are then joined into Reg30Tx and handed to oSefip in two slices, and the function returns
' -1 whenever a step fails.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN

Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns 0 when the record is saved, and also when it is skipped for zero pay. Returns -1
    ''' when logging, a helper call, the save or a trapped error fails.
    ''' </summary>
    Private Function fGeraReg30() As Short

        ' i receives the status code of each helper call in turn and is overwritten by the next
        ' one.
        Dim i As Short
        Dim ii As Short
        Dim sCodCargo, sCodCBO As String
        Dim sCodCBORml As String
        Dim sCodCBOTmp, sNomeExt As String

        sCodCargo = ""
        sCodCBO = ""
        sCodCBORml = ""
        sCodCBOTmp = ""

        ' Any runtime error jumps to the handler at the end, which can re-run the statement, skip
        ' it or fail the function.
        On Error GoTo fGeraReg30Err_Renamed

        ' Every field is first set to its full width of spaces, or of zeros for amounts. A field
        ' that a later branch leaves untouched therefore still has the right width in the
        ' assembled line.
        Reg30.sfp30TpReg = "30"
        Reg30.sfp30TpInscr = Space(1)
        Reg30.sfp30NrInscr = Space(14)
        Reg30.sfp30TpInscrTom = Space(1)
        Reg30.sfp30NrInscrTom = Space(14)
        Reg30.sfp30NrFun = Space(11)
        Reg30.sfp30DtAdm = Space(8)
        Reg30.sfp30CatTrab = Space(2)
        Reg30.sfp30NoFun = Space(70)
        Reg30.sfp30MtFun = Space(11)
        Reg30.sfp30NCart = Space(7)
        Reg30.sfp30SCart = Space(5)
        Reg30.sfp30DtOpc = Space(8)
        Reg30.sfp30DtNas = Space(8)
        Reg30.sfp30CodCBO = Space(5)
        Reg30.sfp30RemunSem13 = String6(15, "0")
        Reg30.sfp30Remun13 = String6(15, "0")
        Reg30.sfp30ClasseContr = Space(2)
        Reg30.sfp30Ocorrencia = Space(2)
        Reg30.sfp30MultVinc = String6(15, "0")
        Reg30.sfp30RemBsCtrPrev = String6(15, "0")
        Reg30.sfp30BaseCalc13 = String6(15, "0")
        Reg30.sfp30Rem13SalObteLor = String6(15, "0")
        Reg30.sfp30Rem13SalObteLor = String6(15, "0")
        Reg30.sfp30Fill2 = Space(98)
        Reg30.sfp30FinalLin = "*"

        ' A worker with no pay, with or without 13th salary, gets no type-30 line. fGravaOccor is
        ' called with 3 and the text in vrOcorrencia. The function returns -1 only when that call
        ' returns -1; otherwise it returns the Short default of 0.
        If RemSem13 = 0 And Rem13 = 0 Then
            vrOcorrencia = "Remuneração zerada (Sem e com 13.Salário)"
            i = fGravaOccor(3)
            If i = -1 Then
                fGeraReg30 = -1
            End If
            Exit Function
        End If

        ' The cargo code falls back to "0" when dsetpff has no current row or its pffCodCargo is
        ' null. That code and sCodEmp feed the CBO lookup below.
        If Not dsetpff.EOF Then
            If Not IsNull6(dsetpff.Fields("pffCodCargo").Value) Then
                sCodCargo = CStr(dsetpff.Fields("pffCodCargo").Value)
            Else
                sCodCargo = CStr(0)
            End If
        Else
            sCodCargo = CStr(0)
        End If

        sCodCBO = CStr(CR77Lib.oModObj.CR_f76GetCodCBO(sCodEmp, sCodCargo, "0"))

        Reg30.sfp30TpReg = "30"
        ' The first opTpProc option takes the inscription type from tipo_inscr; the other takes it
        ' from tipoFilial.
        If opTpProc(0).Value = True Then
            Reg30.sfp30TpInscr = tipo_inscr
        Else
            Reg30.sfp30TpInscr = tipoFilial
        End If
        ' Prefixing 14 zeros and keeping the last 14 characters left-pads the number, so "123"
        ' becomes "00000000000123". A longer value keeps only its last 14 characters.
        Reg30.sfp30NrInscr = Strings.Right("00000000000000" & inscr_empr, 14)

        ' Without a tomador record, both tomador fields keep their blanks.
        If RecTomador = True Then
            Reg30.sfp30TpInscrTom = CStr(dsetrmo.Fields("rmtTpInscrTom").Value)
            Reg30.sfp30NrInscrTom = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
        Else
            Reg30.sfp30TpInscrTom = Space(1)
            Reg30.sfp30NrInscrTom = Space(14)
        End If

        Reg30.sfp30CatTrab = CategTrab
        ' vrDespr_hre = 1 reads the worker from dsetrmo and dsetpff; any other value reads the
        ' matching fields from dsetrml.
        If vrDespr_hre = 1 Then
            Reg30.sfp30NrFun = Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@")
            Select Case Trim(CategTrab)
                Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21", "26"
                    ' dd, mm and aa are not declared here, so they are form-level. Day and month
                    ' are zero-padded to two digits and joined with the year as ddmmyyyy, which is
                    ' 8 characters for a four-digit year.
                    dd = Format6(Microsoft.VisualBasic.DateAndTime.Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#")
                    mm = Format6(Microsoft.VisualBasic.DateAndTime.Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#")
                    aa = Year(dsetrmo.Fields("pfuDtInicioContrato").Value)
                    Reg30.sfp30DtAdm = dd & mm & aa
                Case Else
                    Reg30.sfp30DtAdm = Space(8)
            End Select
            sNomeExt = fElimMaiEsp(dsetrmo.Fields("pesNomeExtenso").Value)
            Reg30.sfp30NoFun = sNomeExt
            Select Case Trim(CategTrab)
                Case "06", "13", "14", "15", "16", "17", "18", "22", "23", "24", "25"
                    Reg30.sfp30MtFun = Space(11)
                Case Else
                    ' When dsetpff is at EOF or pffNroRegistro is null, sfp30MtFun keeps the 11
                    ' spaces set at the start.
                    If Not dsetpff.EOF Then
                        If Not IsNull6(dsetpff.Fields("pffNroRegistro").Value) Then
                            Reg30.sfp30MtFun = Format6(dsetpff.Fields("pffNroRegistro").Value, "@@@@@@@@@@@")
                        End If
                    End If
            End Select
            '-------------------------
            Select Case Trim(CategTrab)
                Case "01", "02", "03", "04", "06", "07", "26"
                    ' Both values get seven leading zeros and keep their right end. The number is
                    ' 7 characters wide and the series 5, so a series "12" becomes "00012".
                    Reg30.sfp30NCart = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value, 7)
                    Reg30.sfp30SCart = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value, 5)
                Case Else
                    Reg30.sfp30NCart = Space(7)
                    Reg30.sfp30SCart = Space(5)
            End Select
            '-------------------------
            Select Case Trim(CategTrab)
                Case "01", "02", "03", "04", "05", "06", "07", "12", "19", "20", "21", "26"
                    dd = Format6(Microsoft.VisualBasic.DateAndTime.Day(dsetrmo.Fields("pfiDataNascim").Value), "0#")
                    mm = Format6(Microsoft.VisualBasic.DateAndTime.Month(dsetrmo.Fields("pfiDataNascim").Value), "0#")
                    aa = Year(dsetrmo.Fields("pfiDataNascim").Value)
                    Reg30.sfp30DtNas = dd & mm & aa
                Case Else
                    Reg30.sfp30DtNas = Space(8)
            End Select
            ' The CBO field is "0" plus the first four characters of the trimmed code, so "123456"
            ' gives "01234".
            Reg30.sfp30CodCBO = "0" & Strings.Left(Trim(sCodCBO), 4)
        Else
            Reg30.sfp30NrFun = Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@")
            Select Case Trim(CategTrab)
                Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21", "26"
                    dd = Format6(Microsoft.VisualBasic.DateAndTime.Day(dsetrml.Fields("rmlDtAdmissao").Value), "0#")
                    mm = Format6(Microsoft.VisualBasic.DateAndTime.Month(dsetrml.Fields("rmlDtAdmissao").Value), "0#")
                    aa = Year(dsetrml.Fields("rmlDtAdmissao").Value)
                    Reg30.sfp30DtAdm = dd & mm & aa
                Case Else
                    Reg30.sfp30DtAdm = Space(8)
            End Select
            sNomeExt = fElimMaiEsp(dsetrml.Fields("rmlNomeColab").Value)
            Reg30.sfp30NoFun = sNomeExt
            Select Case Trim(CategTrab)
                Case "06", "13", "14", "15", "16", "17", "18", "22", "23", "24", "25"
                    Reg30.sfp30MtFun = Space(11)
                Case Else
                    Reg30.sfp30MtFun = Format6(dsetrml.Fields("rmlNroRegistro").Value, "@@@@@@@@@@@")
            End Select
            '-------------------------
            Select Case Trim(CategTrab)
                Case "01", "02", "03", "04", "06", "07", "26"
                    Reg30.sfp30NCart = Strings.Right("0000000" & dsetrml.Fields("rmlCTPSNumero").Value, 7)
                    Reg30.sfp30SCart = Strings.Right("0000000" & dsetrml.Fields("rmlCTPSSerie").Value, 5)
                Case Else
                    Reg30.sfp30NCart = Space(7)
                    Reg30.sfp30SCart = Space(5)
            End Select
            '-------------------------
            Select Case Trim(CategTrab)
                Case "01", "02", "03", "04", "05", "06", "07", "12", "19", "20", "21", "26"
                    dd = Format6(Microsoft.VisualBasic.DateAndTime.Day(dsetrml.Fields("rmlDtNascim").Value), "0#")
                    mm = Format6(Microsoft.VisualBasic.DateAndTime.Month(dsetrml.Fields("rmlDtNascim").Value), "0#")
                    aa = Year(dsetrml.Fields("rmlDtNascim").Value)
                    Reg30.sfp30DtNas = dd & mm & aa
                Case Else
                    Reg30.sfp30DtNas = Space(8)
            End Select
            ' The dsetrml CBO is used only when it is non-null and at least 6 characters after
            ' trimming. A null or shorter value falls back to the code looked up from the cargo.
            sCodCBORml = If(IsNull6(dsetrml.Fields("rmlCodCBO").Value), sCodCBO, dsetrml.Fields("rmlCodCBO").Value)
            If Not IsNull6(dsetrml.Fields("rmlCodCBO").Value) Then
                If Len(Trim(dsetrml.Fields("rmlCodCBO").Value)) < 6 Then
                    sCodCBORml = sCodCBO
                End If
            End If
            Reg30.sfp30CodCBO = "0" & Strings.Left(Trim(sCodCBORml), 4)
        End If

        '   Grava Data Opção FGTS
        If Not dsetpff.EOF Then
            ' The FGTS option date is written only for a non-null pffFGTSDtOpcao and the narrower
            ' category list below. In every other case sfp30DtOpc keeps its 8 spaces.
            If Not IsNull6(dsetpff.Fields("pffFGTSDtOpcao").Value) Then

                Select Case Trim(CategTrab)
                    Case "01", "03", "04", "05", "06", "07"

                        dd = Format6(Microsoft.VisualBasic.DateAndTime.Day(dsetpff.Fields("pffFGTSDtOpcao").Value), "0#")
                        mm = Format6(Microsoft.VisualBasic.DateAndTime.Month(dsetpff.Fields("pffFGTSDtOpcao").Value), "0#")
                        aa = Year(dsetpff.Fields("pffFGTSDtOpcao").Value)
                        Reg30.sfp30DtOpc = dd & mm & aa
                End Select
            End If
        End If

        If chkRec13Sal.Value = CheckBoxConstants.vbUnchecked Then
            ' Amounts become 13 integer digits plus 2 decimals with the separator dropped. For
            ' example, 1234.5 formats as "0000000001234.50", and Left 13 plus Right 2 gives
            ' "000000000123450". With chkRec13Sal checked, both pay fields stay at 15 zeros.
            Reg30.sfp30RemunSem13 = Strings.Left(Format6(RemSem13, "0000000000000.00"), 13) & Strings.Right(Format6(RemSem13, "0000000000000.00"), 2)
        End If
        If chkRec13Sal.Value = CheckBoxConstants.vbUnchecked Then
            Reg30.sfp30Remun13 = Strings.Left(Format6(Rem13, "0000000000000.00"), 13) & Strings.Right(Format6(Rem13, "0000000000000.00"), 2)
        End If

        ' Categories outside this list always send Remun13 as zeros, overriding the amount
        ' formatted just above.
        Select Case Trim(CategTrab)
            Case "01", "02", "03", "04", "06", "07", "12", "19", "20", "21", "26"
                '.... Removido 13.06.07 - Campo deve permanecer preenchido conf.IN777
            Case Else
                Reg30.sfp30Remun13 = String6(15, "0")
        End Select

        ' A stored pfuClasseContrib takes precedence. When it is null, txClasseContrib is used
        ' only for categories 14 and 16, and only if it is not blank.
        If IsNull6(dsetrmo.Fields("pfuClasseContrib").Value) Then
            If (Trim(CategTrab) = "14") Or (Trim(CategTrab) = "16") Then
                Reg30.sfp30ClasseContr = If(Trim(txClasseContrib.Text) <> "", Format6(txClasseContrib.Text, "@@"), Space(2))
            Else
                Reg30.sfp30ClasseContr = Space(2)
            End If
        Else
            Reg30.sfp30ClasseContr = Format6(dsetrmo.Fields("pfuClasseContrib").Value, "@@")
        End If

        ' The empty branch keeps the class only for categories 14 and 16. Every other category,
        ' and any run with chkRec13Sal checked, ends with two spaces whatever was chosen above.
        If (Trim(CategTrab) = "14") OrElse (Trim(CategTrab) = "16") Then
        Else
            Reg30.sfp30ClasseContr = Space(2)
        End If
        If (chkRec13Sal.Value = CheckBoxConstants.vbChecked) Then
            Reg30.sfp30ClasseContr = Space(2)
        End If

        ' A stored pfuOcorrencia takes precedence. When it is null, txOcorrencia is taken for the
        ' listed categories if it is not blank.
        If IsNull6(dsetrmo.Fields("pfuOcorrencia").Value) Then
            Select Case Trim(CategTrab)
                Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "13", "15", "17", "18", "19", "20", "21", "22", "23", "24", "25"
                    Reg30.sfp30Ocorrencia = If(Trim(txOcorrencia.Text) <> "", Format6(txOcorrencia.Text, "00"), Space(2))
                Case Else
                    Reg30.sfp30Ocorrencia = Space(2)
            End Select
        Else
            Reg30.sfp30Ocorrencia = Format6(dsetrmo.Fields("pfuOcorrencia").Value, "00")
        End If

        ' An occurrence of "00" is sent as blank. The category check after it then blanks the
        ' field for every category outside the list, even when the value came from the record.
        If (Reg30.sfp30Ocorrencia = "00") Then
            Reg30.sfp30Ocorrencia = Space(2)
        End If

        Select Case Trim(CategTrab)
            Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "13", "15", "17", "18", "19", "20", "21", "22", "23", "24", "25"
            Case Else
                Reg30.sfp30Ocorrencia = Space(2)
        End Select

        ' MultVinc is formatted with no category or checkbox condition.
        Reg30.sfp30MultVinc = Strings.Left(Format6(MultVinc, "0000000000000.00"), 13) & Strings.Right(Format6(MultVinc, "0000000000000.00"), 2)

        '   Em rescisao - enviar valor zerado.   - 13.06.07
        If chkRec13Sal.Value = CheckBoxConstants.vbUnchecked Then
            Select Case Trim(CategTrab)
                Case "01", "04", "06", "07", "11", "12", "19", "20", "21", "26"
                    ' For these categories with chkRec13Sal unchecked, the contribution base is
                    ' RemAfAcidSM plus RecComplFGTS. RemAfAcidSM is zeroed unless IdAfastAcidSM is
                    ' set. Both are form-level values, so RemAfAcidSM is changed in place by the
                    ' sum below.
                    If IdAfastAcidSM = False Then
                        RemAfAcidSM = 0
                    End If
                    ' RecComplFGTS is kept only when fRecFgtsGrfp returns 1. A return of -2 aborts
                    ' the whole record with -1, and any other value zeroes the complement.
                    i = fRecFgtsGrfp(dsetrmo.Fields("rmtCodPessoa").Value, 2)
                    If i = -2 Then
                        fGeraReg30 = -1
                        Exit Function
                    ElseIf i <> 1 Then
                        RecComplFGTS = 0
                    End If
                    RemAfAcidSM = RemAfAcidSM + RecComplFGTS
                    Reg30.sfp30RemBsCtrPrev = Strings.Left(Format6(RemAfAcidSM, "0000000000000.00"), 13) & Strings.Right(Format6(RemAfAcidSM, "0000000000000.00"), 2)
            End Select
        End If

        ' These txCodRec values force the contribution base to zeros after all of the above,
        ' whatever it was set to.
        Select Case txCodRec.Text
            Case "145", "307", "317", "327", "337", "345", "640", "660"
                Reg30.sfp30RemBsCtrPrev = String6(15, "0")
        End Select

        Select Case Trim(CategTrab)
            Case "01", "02", "04", "06", "07", "12", "19", "20", "21", "26"
                ' The competence month is the last two characters of txeCompet.ClipText. A checked
                ' chkRec13Sal or IdMovDef sends BaseCalc13. December calls fGetVlrCompl13 first,
                ' then sends BaseCalc13 for code 650 and BaseCalc13Cpl otherwise. Any other month
                ' sends BaseCalc13.
                If (chkRec13Sal.Value = CheckBoxConstants.vbChecked) Or (IdMovDef = True) Then
                    Reg30.sfp30BaseCalc13 = Strings.Left(Format6(BaseCalc13, "0000000000000.00"), 13) & Strings.Right(Format6(BaseCalc13, "0000000000000.00"), 2)
                ElseIf Strings.Right(txeCompet.ClipText, 2) = "12" Then
                    i = fGetVlrCompl13()
                    If i = -1 Then
                        fGeraReg30 = -1
                        Exit Function
                    End If
                    If txCodRec.Text = "650" Then
                        Reg30.sfp30BaseCalc13 = Strings.Left(Format6(BaseCalc13, "0000000000000.00"), 13) & Strings.Right(Format6(BaseCalc13, "0000000000000.00"), 2)
                    Else
                        Reg30.sfp30BaseCalc13 = Strings.Left(Format6(BaseCalc13Cpl, "0000000000000.00"), 13) & Strings.Right(Format6(BaseCalc13Cpl, "0000000000000.00"), 2)
                    End If
                Else
                    Reg30.sfp30BaseCalc13 = Strings.Left(Format6(BaseCalc13, "0000000000000.00"), 13) & Strings.Right(Format6(BaseCalc13, "0000000000000.00"), 2)
                End If
                If chkRec13Sal.Value = CheckBoxConstants.vbUnchecked Then
                    ' Rem13SalObteLor is filled only for December, with chkRec13Sal unchecked
                    ' and BaseCalc13Cpl above zero. Every other case sends zeros.
                    If Strings.Right(txeCompet.ClipText, 2) = "12" And BaseCalc13Cpl > 0 Then
                        i = fGetVlr13Prev()
                        If i = -1 Then
                            fGeraReg30 = -1
                            Exit Function
                        End If
                        Reg30.sfp30Rem13SalObteLor = Strings.Left(Format6(Rem13ObteLor, "0000000000000.00"), 13) & Strings.Right(Format6(Rem13ObteLor, "0000000000000.00"), 2)
                    Else
                        Reg30.sfp30Rem13SalObteLor = String6(15, "0")
                    End If
                Else
                    Reg30.sfp30Rem13SalObteLor = String6(15, "0")
                End If
            ' Categories outside the list send both 13th-salary fields as zeros.
            Case Else
                Reg30.sfp30BaseCalc13 = String6(15, "0")
                Reg30.sfp30Rem13SalObteLor = String6(15, "0")
        End Select

        ' Filler and end marker are set again, so the line ends in 98 spaces and "*".
        Reg30.sfp30Fill2 = Space(98)
        Reg30.sfp30FinalLin = "*"

        sAjustaRegFixo(Reg30)
        ' The initial field widths sum to 360 characters, matching the 250 plus 110 split passed
        ' to oSefip. The concatenation order here is the field order of the line.
        Reg30Tx = Reg30.sfp30TpReg & Reg30.sfp30TpInscr & Reg30.sfp30NrInscr
        Reg30Tx = Reg30Tx & Reg30.sfp30TpInscrTom & Reg30.sfp30NrInscrTom & Reg30.sfp30NrFun
        Reg30Tx = Reg30Tx & Reg30.sfp30DtAdm & Reg30.sfp30CatTrab & Reg30.sfp30NoFun
        Reg30Tx = Reg30Tx & Reg30.sfp30MtFun & Reg30.sfp30NCart & Reg30.sfp30SCart
        Reg30Tx = Reg30Tx & Reg30.sfp30DtOpc & Reg30.sfp30DtNas & Reg30.sfp30CodCBO
        Reg30Tx = Reg30Tx & Reg30.sfp30RemunSem13
        Reg30Tx = Reg30Tx & Reg30.sfp30Remun13 & Reg30.sfp30ClasseContr
        Reg30Tx = Reg30Tx & Reg30.sfp30Ocorrencia & Reg30.sfp30MultVinc
        Reg30Tx = Reg30Tx & Reg30.sfp30RemBsCtrPrev & Reg30.sfp30BaseCalc13
        Reg30Tx = Reg30Tx & Reg30.sfp30Rem13SalObteLor
        Reg30Tx = Reg30Tx & Reg30.sfp30Fill2 & Reg30.sfp30FinalLin

        '+++++ Rotinas Objetos Proprieados / Delphi +++++++
        With Me.oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = CShort(Reg30.sfp30TpInscr)
            .Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
            If RecTomador = True Then
                .TpTom = dsetrmo.Fields("rmtTpInscrTom").Value
                .InscrTom = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
            Else
                ' Without a tomador, oSefip gets type 0 and 14 zeros rather than the blanks used
                ' in the text line.
                .TpTom = 0
                .InscrTom = String6(14, "0")
            End If
            .AgrupReg = 3
            .PisPasep = Reg30.sfp30NrFun
            ' The admission date is reordered from ddmmyyyy to yyyymmdd. A blank date stays 8
            ' spaces.
            .Admissao = Strings.Right(Reg30.sfp30DtAdm, 4) & Mid(Reg30.sfp30DtAdm, 3, 2) & Strings.Left(Reg30.sfp30DtAdm, 2)
            .CategTrab = Reg30.sfp30CatTrab
            .TpReg = "30"
            .NrReg = "0"
            ' Reg30Tx is passed in two slices: characters 1 to 250 and 251 to 360.
            .Parte1 = Strings.Left(Reg30Tx, 250)
            .Parte2 = Mid(Reg30Tx, 251, 110)
            .Salva()

            ' A nonzero Retorno after Salva is sent to CR_TrataErros with the worker's
            ' pesMatrExterna. The function then returns -1 without setting the two flags below.
            If .Retorno <> 0 Then
                i = CR77Lib.oErr.CR_TrataErros(CInt(.Retorno), "Retorno: " & CStr(.Retorno), 0, "Sefip-Reg30 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
                fGeraReg30 = -1
                Exit Function
            End If
        End With
        ' GrTp1012 and GrTp2021 are set only after a successful save.
        GrTp1012 = True
        GrTp2021 = True

        fGeraReg30 = 0

        Exit Function

fGeraReg30Err_Renamed:
        ' The handler passes the error to CR_TrataErros. An answer of 4 re-runs the failing
        ' statement, 5 continues after it, and any other answer returns -1. A statement that fails
        ' again after Resume comes back here.
        i = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg30 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
        Select Case i
            Case 4 'Retry
                Resume
            Case 5 'Ignorar
                Resume Next
        End Select
        fGeraReg30 = -1
        Exit Function
    End Function
End Class
