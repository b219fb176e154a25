' Builds one worker's fixed-width "30" record from the current rows of dsetrmo, dsetrml and
' dsetpff, from form controls and from amounts already held in form-level variables, then saves it
' through oSefip. fGeraReg30 first fills every Reg30 field with spaces or fifteen zeros, then
' overwrites fields by CategTrab, vrDespr_hre, chkRec13Sal, txCodRec and the competence month.
' Later Select blocks can undo what earlier ones wrote. The fields are joined into Reg30Tx and
' split into two parts for oSefip.Salva. The recordsets must already sit on the worker and amounts
' such as RemSem13, Rem13 and MultVinc must already be loaded; on success GrTp1012 and GrTp2021
' are set.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary

Partial Friend Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns 0 when the record was saved and -1 on any failure. When both remuneration amounts
    ''' are zero it also returns 0, but writes an occurrence instead of a record and leaves GrTp1012
    ''' and GrTp2021 untouched, so callers can't tell a skipped worker from a saved one by the
    ''' result alone.
    ''' </summary>
    Private Function fGeraReg30() As Short

        Dim lRet As Short
        Dim lRetFunc As Short
        Dim sCodCargo As String = ""
        Dim sCodCBO As String = ""
        ' sCodCBOfld is used only in the vrDespr_hre <> 1 branch, where a CBO read from dsetrml
        ' may replace the one looked up by cargo.
        Dim sCodCBOfld As String = ""

        ' Every runtime error, including a failed CDate or CShort on a bad field value, jumps to
        ' fGeraReg30_Err, where CR_TrataErros decides whether to retry, skip or fail.
        On Error GoTo fGeraReg30_Err

        ' Every field gets its full width first, so any field that the branches below leave alone
        ' still holds blanks (text) or fifteen zeros (amounts) and the record keeps its fixed
        ' layout.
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
        Reg30.sfp30RemunSem13 = VB6Methods.String6(15, "0")
        Reg30.sfp30Remun13 = VB6Methods.String6(15, "0")
        Reg30.sfp30ClasseContr = Space(2)
        Reg30.sfp30Ocorrencia = Space(2)
        Reg30.sfp30MultVinc = VB6Methods.String6(15, "0")
        Reg30.sfp30RemBsCtrPrev = VB6Methods.String6(15, "0")
        Reg30.sfp30BaseCalc13 = VB6Methods.String6(15, "0")
        Reg30.sfp30Rem13SalObteLor = VB6Methods.String6(15, "0")
        Reg30.sfp30Rem13SalObteLor = VB6Methods.String6(15, "0")
        Reg30.sfp30Fill2 = Space(98)
        Reg30.sfp30FinalLin = "*"

        ' A worker with no remuneration at all produces no record. Only a -1 from fGravaOccor
        ' turns this into a failure; otherwise the function exits with its default 0.
        If RemSem13 = 0 And Rem13 = 0 Then

            vrOcorrencia = "Remuneração zerada (Sem e com 13.Salário)"

            ' Grava na Tabela de Ocorrências
            lRet = fGravaOccor(3)

            If lRet = -1 Then
                fGeraReg30 = -1
            End If

            Exit Function

        End If

        'Pega o Codigo de Cargo do Funcionario
        If Not dsetpff.EOF Then

            ' The cargo code falls back to "0" when dsetpff has no current row or the field is
            ' null, so CR_f76GetCodCBO always receives a value.
            If Not VB6VariantMethods.IsNull6(dsetpff.Fields("pffCodCargo").Value) Then

                sCodCargo = CStr(dsetpff.Fields("pffCodCargo").Value)

            Else

                sCodCargo = CStr(0)

            End If

        Else

            sCodCargo = CStr(0)

        End If

        'Pega o Codigo CBO
        sCodCBO = CR77Lib.oModObj.CR_f76GetCodCBO(sCodEmp, sCodCargo, "0")

        'Codigo de Registro "30"
        Reg30.sfp30TpReg = "30"

        'Tipo de Inscricao
        If opTpProc(0).Value = True Then
            ' opTpProc(0) selects which inscription type goes into the record: tipo_inscr when it
            ' is set, tipoFilial otherwise.
            Reg30.sfp30TpInscr = tipo_inscr
        Else
            Reg30.sfp30TpInscr = tipoFilial
        End If

        'Numero de Inscricao
        Reg30.sfp30NrInscr = Strings.Right("00000000000000" & inscr_empr, 14)

        'Código do Tomador
        If RecTomador = True Then
            Reg30.sfp30TpInscrTom = dsetrmo.Fields("rmtTpInscrTom").Value
            ' Left-padding with zeros and keeping the rightmost 14 characters right-aligns the
            ' number: an inscription "12345" becomes "00000000012345", and a longer value loses
            ' its leftmost characters.
            Reg30.sfp30NrInscrTom = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
        Else
            Reg30.sfp30TpInscrTom = Space(1)
            Reg30.sfp30NrInscrTom = Space(14)
        End If

        'Categoria do Trabalhaddor
        Reg30.sfp30CatTrab = CategTrab

        ' vrDespr_hre = 1 takes the worker's personal data from dsetrmo; any other value takes it
        ' from dsetrml, where the CBO code can also come from the row itself.
        Select Case (vrDespr_hre)

            Case (1)

                'PIS/PASEP
                Reg30.sfp30NrFun = VB6Methods.Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)

                'Data de Admissao
                Select Case (Trim(CategTrab))

                    Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21", "26"

                        ' Dates are written as ddmmyyyy: day 5 and month 3 give "05" and "03"
                        ' through the "0#" mask, followed by the four-digit year. A null or
                        ' non-date field makes CDate fail and goes to the error handler.
                        dd = VB6Methods.Format6(Day(CDate(dsetrmo.Fields("pfuDtInicioContrato").Value)), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(CDate(dsetrmo.Fields("pfuDtInicioContrato").Value)), "0#", 0, 0)
                        aa = Year(CDate(dsetrmo.Fields("pfuDtInicioContrato").Value))
                        Reg30.sfp30DtAdm = dd & mm & aa

                    Case Else

                        Reg30.sfp30DtAdm = Space(8)

                End Select

                'Nome do Trabalhador
                Reg30.sfp30NoFun = fElimMaiEsp(dsetrmo.Fields("pesNomeExtenso").Value)

                'Matricula e CTPS
                Select Case (Trim(CategTrab))

                    ' Categories in this list leave the registration number blank. The others take
                    ' it from dsetpff, but only when that recordset has a row and a non-null
                    ' value; otherwise the 11 spaces from the initialization stay.
                    Case "06", "13", "14", "15", "16", "17", "18", "22", "23", "24", "25"

                        'Nao preenche
                        Reg30.sfp30MtFun = Space(11)

                    Case Else

                        If Not dsetpff.EOF Then

                            If Not VB6VariantMethods.IsNull6(dsetpff.Fields("pffNroRegistro").Value) Then

                                Reg30.sfp30MtFun = VB6Methods.Format6(dsetpff.Fields("pffNroRegistro").Value, "@@@@@@@@@@@", 0, 0)

                            End If
                        End If

                End Select

                'Numero da Carteira de Trabalho e Serie
                Select Case (Trim(CategTrab))

                    Case "01", "03", "04", "07", "02", "06", "26"

                        Reg30.sfp30NCart = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value, 7)
                        ' The series keeps only its rightmost 5 characters after zero padding, so
                        ' "12" becomes "00012", while the number keeps 7.
                        Reg30.sfp30SCart = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value, 5)

                    Case Else

                        Reg30.sfp30NCart = Space(7)
                        Reg30.sfp30SCart = Space(5)

                End Select

                Select Case (Trim(CategTrab))

                    Case "01", "02", "03", "04", "05", "06", "07", "12", "19", "20", "21", "26"

                        'Data de Nascimento
                        dd = VB6Methods.Format6(Day(CDate(dsetrmo.Fields("pfiDataNascim").Value)), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(CDate(dsetrmo.Fields("pfiDataNascim").Value)), "0#", 0, 0)
                        aa = Year(CDate(dsetrmo.Fields("pfiDataNascim").Value))
                        Reg30.sfp30DtNas = dd & mm & aa

                    Case Else

                        Reg30.sfp30DtNas = Space(8)

                End Select

                'Codigo CBO
                Reg30.sfp30CodCBO = "0" & Strings.Left(Trim(sCodCBO), 4)

            Case Else

                'PASEP
                Reg30.sfp30NrFun = VB6Methods.Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)

                'Data de Admissao
                Select Case (Trim(CategTrab))

                    ' Same category rules as the vrDespr_hre = 1 branch, but the dates, name,
                    ' registration and CTPS values come from dsetrml.
                    Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21", "26"

                        dd = VB6Methods.Format6(Day(CDate(dsetrml.Fields("rmlDtAdmissao").Value)), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(CDate(dsetrml.Fields("rmlDtAdmissao").Value)), "0#", 0, 0)
                        aa = Year(CDate(dsetrml.Fields("rmlDtAdmissao").Value))
                        Reg30.sfp30DtAdm = dd & mm & aa

                    Case Else

                        Reg30.sfp30DtAdm = Space(8)

                End Select

                'Nome do Trabalhador
                Reg30.sfp30NoFun = fElimMaiEsp(dsetrml.Fields("rmlNomeColab").Value)

                'Matricula e CTPS
                Select Case (Trim(CategTrab))

                    Case "06", "13", "14", "15", "16", "17", "18", "22", "23", "24", "25"

                        'Nao preenche
                        Reg30.sfp30MtFun = Space(11)

                    Case Else

                        ' Unlike the dsetrmo branch, this path has no null check, so a null
                        ' rmlNroRegistro is passed straight to Format6.
                        Reg30.sfp30MtFun = VB6Methods.Format6(dsetrml.Fields("rmlNroRegistro").Value, "@@@@@@@@@@@", 0, 0)

                End Select

                'Numero da Carteira de Trabalho e Serie
                Select Case (Trim(CategTrab))

                    Case "01", "03", "04", "06", "02", "07", "26"

                        Reg30.sfp30NCart = Strings.Right("0000000" & dsetrml.Fields("rmlCTPSNumero").Value, 7)
                        Reg30.sfp30SCart = Strings.Right("0000000" & dsetrml.Fields("rmlCTPSSerie").Value, 5)

                    Case Else

                        Reg30.sfp30NCart = Space(7)
                        Reg30.sfp30SCart = Space(5)

                End Select

                Select Case (Trim(CategTrab))

                    Case "01", "02", "03", "04", "05", "06", "07", "12", "19", "20", "21", "26"

                        'Data de Nascimento
                        dd = VB6Methods.Format6(Day(CDate(dsetrml.Fields("rmlDtNascim").Value)), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(CDate(dsetrml.Fields("rmlDtNascim").Value)), "0#", 0, 0)
                        aa = Year(CDate(dsetrml.Fields("rmlDtNascim").Value))
                        Reg30.sfp30DtNas = dd & mm & aa

                    Case Else

                        Reg30.sfp30DtNas = Space(8)

                End Select

                'Codigo CBO
                sCodCBOfld = CStr(If(VB6VariantMethods.IsNull6(dsetrml.Fields("rmlCodCBO").Value), sCodCBO, dsetrml.Fields("rmlCodCBO").Value))

                ' rmlCodCBO is kept only when it is non-null and at least 6 characters long after
                ' trimming; a null or shorter value falls back to sCodCBO from CR_f76GetCodCBO.
                If Not VB6VariantMethods.IsNull6(dsetrml.Fields("rmlCodCBO").Value) Then

                    If Not VB6Methods.Len6(Trim(CStr(dsetrml.Fields("rmlCodCBO").Value))) >= 6 Then
                        sCodCBOfld = sCodCBO
                    End If

                End If

                ' Only the first four characters of the chosen code are kept, prefixed by "0": a
                ' code "123456" becomes "01234", which fills the 5-character field.
                Reg30.sfp30CodCBO = "0" & Strings.Left(Trim(sCodCBOfld), 4)

        End Select

        'Data de Opção FGTS
        If Not (dsetpff.EOF) Then

            ' The option date is written only when dsetpff has a row, the date is non-null and the
            ' category is in the list below; in every other case the 8 spaces from the
            ' initialization remain.
            If Not VB6VariantMethods.IsNull6(dsetpff.Fields("pffFGTSDtOpcao").Value) Then

                Select Case (Trim(CategTrab))

                    Case "01", "03", "04", "05", "06", "07"

                        dd = VB6Methods.Format6(Day(CDate(dsetpff.Fields("pffFGTSDtOpcao").Value)), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(CDate(dsetpff.Fields("pffFGTSDtOpcao").Value)), "0#", 0, 0)
                        aa = Year(CDate(dsetpff.Fields("pffFGTSDtOpcao").Value))
                        Reg30.sfp30DtOpc = dd & mm & aa

                End Select

            End If
        End If

        'Remuneracao sem 13o.Salário
        If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then

            ' Amounts are formatted with 13 integer digits and 2 decimals, and the separator is
            ' then dropped by taking the left 13 and right 2 characters: 1234.5 gives
            ' "0000000001234.50" and then "000000000123450". When chkRec13Sal is checked, both
            ' remuneration fields keep their fifteen zeros.
            Reg30.sfp30RemunSem13 = Strings.Left(VB6Methods.Format6(RemSem13, "0000000000000.00", 0, 0), 13) & Strings.Right(VB6Methods.Format6(RemSem13, "0000000000000.00", 0, 0), 2)

        End If

        'Remuneracao 13o.Salário
        If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then

            Reg30.sfp30Remun13 = Strings.Left(VB6Methods.Format6(Rem13, "0000000000000.00", 0, 0), 13) & Strings.Right(VB6Methods.Format6(Rem13, "0000000000000.00", 0, 0), 2)

        End If

        Select Case (Trim(CategTrab))

            ' Categories in this list keep the 13th-salary amount set above; all others are forced
            ' back to zeros even if the previous step filled it.
            Case "01", "02", "03", "04", "06", "07", "12", "19", "20", "21", "26"

            Case Else

                Reg30.sfp30Remun13 = VB6Methods.String6(15, "0")

        End Select

        ' The class comes from pfuClasseContrib when present, or from txClasseContrib only for
        ' categories 14 and 16. The two checks below then blank it for every other category and
        ' whenever chkRec13Sal is checked, so it survives only for 14 or 16 with the box
        ' unchecked.
        If VB6VariantMethods.IsNull6(dsetrmo.Fields("pfuClasseContrib").Value) Then

            If Trim(CategTrab) = "14" Or Trim(CategTrab) = "16" Then

                Reg30.sfp30ClasseContr = If(Trim(txClasseContrib.Text) <> "", VB6Methods.Format6(txClasseContrib.Text, "@@", 0, 0), Space(2))

            Else

                Reg30.sfp30ClasseContr = Space(2)

            End If

        Else

            Reg30.sfp30ClasseContr = VB6Methods.Format6(dsetrmo.Fields("pfuClasseContrib").Value, "@@", 0, 0)

        End If

        Select Case (Trim(CategTrab))

            Case "14", "16"

            Case Else

                Reg30.sfp30ClasseContr = Space(2)

        End Select

        If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then

            Reg30.sfp30ClasseContr = Space(2)

        End If

        ' A stored pfuOcorrencia always wins; only when it is null does txOcorrencia supply the
        ' value, and then only for the listed categories.
        If VB6VariantMethods.IsNull6(dsetrmo.Fields("pfuOcorrencia").Value) Then

            Select Case (Trim(CategTrab))

                Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "13", "15", "17", "18", "19", "20", "21", "22", "23", "24", "25"

                    Reg30.sfp30Ocorrencia = If(Trim(txOcorrencia.Text) <> "", VB6Methods.Format6(txOcorrencia.Text, "00", 0, 0), Space(2))

                Case Else

                    Reg30.sfp30Ocorrencia = Space(2)

            End Select

        Else

            Reg30.sfp30Ocorrencia = VB6Methods.Format6(dsetrmo.Fields("pfuOcorrencia").Value, "00", 0, 0)

        End If

        ' A formatted value of "00" is written as two spaces, so a zero occurrence is
        ' indistinguishable from none.
        If Reg30.sfp30Ocorrencia = "00" Then
            Reg30.sfp30Ocorrencia = Space(2)
        End If

        ' This list matches the one above, so a stored occurrence is also discarded for categories
        ' outside it.
        Select Case (Trim(CategTrab))

            Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "13", "15", "17", "18", "19", "20", "21", "22", "23", "24", "25"

            Case Else

                Reg30.sfp30Ocorrencia = Space(2)

        End Select

        ' MultVinc is written for every category and both checkbox states, using the same 15-digit
        ' layout as the other amounts.
        Reg30.sfp30MultVinc = Strings.Left(VB6Methods.Format6(MultVinc, "0000000000000.00", 0, 0), 13) & Strings.Right(VB6Methods.Format6(MultVinc, "0000000000000.00", 0, 0), 2)

        'Remuneracao Base para Calculo da Contrib.Previdenciaria
        'Remuneracao Base Calculo Prev.Social

        If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then

            ' The contribution base is computed only when chkRec13Sal is unchecked and the
            ' category is listed; otherwise it stays at fifteen zeros.
            Select Case (Trim(CategTrab))

                Case "01", "04", "06", "07", "11", "12", "19", "20", "21", "26"

                    If Not IdAfastAcidSM Then
                        ' The accident-leave amount counts only when IdAfastAcidSM is set.
                        RemAfAcidSM = 0
                    End If

                    'Declaração modificada para verificar novos campos em pff
                    lRetFunc = fRecFgtsGrfp(CInt(dsetrmo.Fields("rmtCodPessoa").Value), 2)

                    ' -2 from fRecFgtsGrfp aborts the record with -1. Any result other than 1
                    ' discards RecComplFGTS, so only a result of 1 adds it to the base.
                    If lRetFunc = -2 Then
                        fGeraReg30 = -1
                        Return fGeraReg30
                    ElseIf lRetFunc <> 1 Then
                        RecComplFGTS = 0
                    End If

                    ' RemAfAcidSM is not a local, so the sum stays in it after this function
                    ' returns.
                    RemAfAcidSM = RemAfAcidSM + RecComplFGTS

                    Reg30.sfp30RemBsCtrPrev = Strings.Left(VB6Methods.Format6(RemAfAcidSM, "0000000000000.00", 0, 0), 13) & Strings.Right(VB6Methods.Format6(RemAfAcidSM, "0000000000000.00", 0, 0), 2)

            End Select
        End If

        ' These collection codes force the contribution base back to zeros, overriding any value
        ' computed just above.
        Select Case txCodRec.Text

            ' Codes outside this list keep whatever base the previous block wrote.
            Case "145", "307", "317", "327", "337", "345", "640", "660"

                Reg30.sfp30RemBsCtrPrev = VB6Methods.String6(15, "0")

        End Select

        Select Case (Trim(CategTrab))

            ' The two 13th-salary fields are filled only for these categories; all others keep
            ' their initial zeros.
            Case "01", "02", "04", "06", "07", "12", "19", "20", "21", "26"

                'Base de Calculo 13o.Salario

                If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Or IdMovDef = True Then

                    ' With chkRec13Sal checked or IdMovDef set, BaseCalc13 is used directly,
                    ' without the month-12 processing below.
                    Reg30.sfp30BaseCalc13 = Strings.Left(VB6Methods.Format6(BaseCalc13, "0000000000000.00", 0, 0), 13) & Strings.Right(VB6Methods.Format6(BaseCalc13, "0000000000000.00", 0, 0), 2)

                Else
                    ' The competence month is read from the last two characters of
                    ' txeCompet.ClipText; "12" triggers the complementary 13th-salary lookup.
                    If Strings.Right(txeCompet.ClipText, 2) = "12" Then

                        ' A -1 from fGetVlrCompl13 aborts the record. BaseCalc13 or BaseCalc13Cpl
                        ' is read only after this call returns.
                        lRetFunc = fGetVlrCompl13()

                        If lRetFunc = -1 Then

                            fGeraReg30 = -1
                            Exit Function

                        End If

                        ' Collection code 650 uses the full BaseCalc13; any other code uses
                        ' BaseCalc13Cpl.
                        If txCodRec.Text = "650" Then

                            Reg30.sfp30BaseCalc13 = Strings.Left(VB6Methods.Format6(BaseCalc13, "0000000000000.00", 0, 0), 13) & Strings.Right(VB6Methods.Format6(BaseCalc13, "0000000000000.00", 0, 0), 2)

                        Else

                            Reg30.sfp30BaseCalc13 = Strings.Left(VB6Methods.Format6(BaseCalc13Cpl, "0000000000000.00", 0, 0), 13) & Strings.Right(VB6Methods.Format6(BaseCalc13Cpl, "0000000000000.00", 0, 0), 2)

                        End If

                    Else

                        Reg30.sfp30BaseCalc13 = Strings.Left(VB6Methods.Format6(BaseCalc13, "0000000000000.00", 0, 0), 13) & Strings.Right(VB6Methods.Format6(BaseCalc13, "0000000000000.00", 0, 0), 2)

                    End If

                End If


                ' This field is filled only in month 12 with the box unchecked and a positive
                ' BaseCalc13Cpl. When chkRec13Sal is checked, fGetVlrCompl13 is not called in this
                ' function first.
                If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbUnchecked And Strings.Right(txeCompet.ClipText, 2) = "12" And BaseCalc13Cpl > 0 Then

                    lRetFunc = fGetVlr13Prev()

                    ' A -1 from fGetVlr13Prev aborts the record before Rem13ObteLor is read.
                    If lRetFunc = -1 Then

                        fGeraReg30 = -1
                        Exit Function

                    End If

                    Reg30.sfp30Rem13SalObteLor = Strings.Left(VB6Methods.Format6(Rem13ObteLor, "0000000000000.00", 0, 0), 13) & Strings.Right(VB6Methods.Format6(Rem13ObteLor, "0000000000000.00", 0, 0), 2)

                Else

                    ' In every other case the field is explicitly reset to zeros.
                    Reg30.sfp30Rem13SalObteLor = VB6Methods.String6(15, "0")

                End If

        End Select

        'Final de Linha
        Reg30.sfp30Fill2 = Space(98)
        ' The trailing "*" is the last character of the record.
        Reg30.sfp30FinalLin = "*"

        'Grava o TXT
        'Linha 1
        sAjustaRegFixo(Reg30)
        ' The field order here defines the record layout. With the widths set at initialization,
        ' the fields add up to 360 characters, which Parte1 (1 to 250) and Parte2 (251 to 360)
        ' split exactly; reordering or resizing a field shifts everything after it.
        Reg30Tx = Reg30.sfp30TpReg & Reg30.sfp30TpInscr & Reg30.sfp30NrInscr

        'Linha 2
        Reg30Tx = Reg30Tx & Reg30.sfp30TpInscrTom & Reg30.sfp30NrInscrTom & Reg30.sfp30NrFun

        'Linha 3
        Reg30Tx = Reg30Tx & Reg30.sfp30DtAdm & Reg30.sfp30CatTrab & Reg30.sfp30NoFun

        'Linha 4
        Reg30Tx = Reg30Tx & Reg30.sfp30MtFun & Reg30.sfp30NCart & Reg30.sfp30SCart

        'Linha 5
        Reg30Tx = Reg30Tx & Reg30.sfp30DtOpc & Reg30.sfp30DtNas & Reg30.sfp30CodCBO

        'Linha 6
        Reg30Tx = Reg30Tx & Reg30.sfp30RemunSem13

        'Linha 7
        Reg30Tx = Reg30Tx & Reg30.sfp30Remun13 & Reg30.sfp30ClasseContr

        'Linha 8
        Reg30Tx = Reg30Tx & Reg30.sfp30Ocorrencia & Reg30.sfp30MultVinc

        'Linha 9
        Reg30Tx = Reg30Tx & Reg30.sfp30RemBsCtrPrev & Reg30.sfp30BaseCalc13

        'Linha 10
        Reg30Tx = Reg30Tx & Reg30.sfp30Rem13SalObteLor

        'Linha 11
        Reg30Tx = Reg30Tx & Reg30.sfp30Fill2 & Reg30.sfp30FinalLin

        ' oSefip receives key fields separately from the raw text. Admissao is rebuilt from
        ' ddmmyyyy as yyyymmdd, which a blank admission date turns into spaces.
        With oSefip

            'Codigo da Empresa
            .CodEmpresa = sCodEmp

            'Tipo de Empregador
            .TpEmp = CShort(Reg30.sfp30TpInscr)

            'Numero de Inscricao
            .Inscr = Strings.Right("00000000000000" & inscr_empr, 14)

            'Codigo do Tomador
            If RecTomador = True Then
                ' CShort on the tomador type fails on a blank or non-numeric value and goes to the
                ' error handler.
                .TpTom = CShort(dsetrmo.Fields("rmtTpInscrTom").Value)
                .InscrTom = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
            Else
                ' Without a tomador the stored keys use zeros, while the text record itself uses
                ' spaces.
                .TpTom = CShort(0)
                .InscrTom = VB6Methods.String6(14, "0")
            End If

            'Agrupamento do Registro
            .AgrupReg = CShort(3)

            'Numero PIS/PASEP
            .PisPasep = Reg30.sfp30NrFun

            'Data de Admissao
            .Admissao = Strings.Right(Reg30.sfp30DtAdm, 4) & Mid(Reg30.sfp30DtAdm, 3, 2) & Strings.Left(Reg30.sfp30DtAdm, 2)

            'Categoria do Trabalhador
            .CategTrab = Reg30.sfp30CatTrab

            'Tipo e Numero do Registro
            .TpReg = "30" '2
            .NrReg = "0" '5

            'PARTE (1 e 2)
            .Parte1 = Strings.Left(Reg30Tx, 250)
            ' Mid starting at 251 takes the rest of Reg30Tx, up to 110 characters.
            .Parte2 = Mid(Reg30Tx, 251, 110)

            ' Salva is judged only by .Retorno afterwards. A nonzero value is reported through
            ' CR_TrataErros and fails the record without setting GrTp1012 or GrTp2021.
            .Salva()

            If .Retorno <> 0 Then

                lRet = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg30 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)

                fGeraReg30 = -1
                Exit Function

            End If

        End With

        'Indica que o Registro 12 Será Gerado
        GrTp1012 = True

        'Indica que o Registro 20 ou 21 Será Gerado
        GrTp2021 = True

        ' The flags above are set only after a successful save, so a failed worker never marks
        ' records 12, 20 or 21 for generation.
        fGeraReg30 = 0

fGeraReg30_End:

        Exit Function

fGeraReg30_Err:

        lRet = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg30 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)

        ' CR_TrataErros selects the recovery: 4 retries the statement that failed.
        Select Case lRet
            Case 4
                Resume
            Case 5
                ' 5 skips the failing statement and continues with the next one, so the record may
                ' be saved with that field left at its previous value.
                Resume Next
        End Select

        ' Any other answer fails the record, and Resume leaves error-handling mode through
        ' fGeraReg30_End.
        fGeraReg30 = -1

        Resume fGeraReg30_End

    End Function

End Class
