' Produces the worker's type-13 records, which report changes to registration data. It compares
' the worker's current data (dsetrmo and dsetpff) with the previously logged values in dsetrml.
' For each field that differs, it fills the shared Reg13 with a change code and the new content,
' records an occurrence through fGravaOccor(3), and writes the record with fGeraReg13T. It then
' saves the worker's current values through oRmgLog. It returns 0 on success or on a skip, and -1
' on any failure.
Partial Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form
#Region "Variaveis Locais"

    ''' <summary>
    ''' When unchecked, no change records are produced, but the worker's log entry is still saved at
    ''' the end.
    ''' </summary>
    Public WithEvents chkGrAlt As VBLibrary.VB6CheckBox
#End Region

    ''' <summary>
    ''' Every return of -1 stops processing at once, so later field checks and the log save are
    ''' skipped for this worker.
    ''' </summary>
    Private Function fGeraReg13I() As Short
        'Processa o Tipo de Registro 13 - Dados Cadastrais
        Dim vsEndLograd As String
        Dim CargoEfet As String
        Dim RetProc As Short
        Dim sCodCBO As String
        Dim CodCBO As String

        ' Errors go to trata_erro, where CR_TrataErros decides whether to retry, continue or fail.
        On Error GoTo trata_erro

        ' Reset on every call, before any early exit.
        contSens = 0

        '11 e 12 = Candidatos a cargo eletivo
        '13 e 14 = Aprendizes
        '15 e 16 = Trabalhadores Avulsos

        If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            ' Returns 0 without producing records and without writing the log entry.
            fGeraReg13I = 0
            Exit Function
        End If

        Select Case Trim(CategTrab)
            Case "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26"
                ' Categories 11 to 26 are skipped the same way, with no records and no log entry.
                fGeraReg13I = 0
                Exit Function
            Case Else
        End Select

        '13
        If Not dsetpff.EOF Then
            ' With no dsetpff row or a null cargo, "0" is passed to the CBO lookup.
            If Not VBLibrary.VB6VariantMethods.IsNull6(dsetpff.Fields("pffCodCargo").Value) Then
                CargoEfet = CStr(dsetpff.Fields("pffCodCargo").Value)
            Else
                CargoEfet = CStr(0)
            End If
        Else
            CargoEfet = CStr(0)
        End If
        ' Computed before the checkbox test because it is also saved to the log near the end, even
        ' when change records are off.
        sCodCBO = oModObj.CR_f76GetCodCBO(sCodEmp, CargoEfet, "0")

        '13
        If chkGrAlt.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            'Não gera registros 13 alterados
        Else
            'Gera os registros 13 alterados para o
            'trabalhador em pauta e sem ocorrência na vrdes
            If vrDespr_hre <> 1 Then

                'Verifica se o número da carteira mudou no RM ou se
                'a série da carteira mudou no RM

                If Trim(CStr(dsetrmo.Fields("pfiCTPSNumero").Value)) <> Trim(CStr(dsetrml.Fields("rmlCTPSNumero").Value)) _
                Or Trim(CStr(dsetrmo.Fields("pfiCTPSSerie").Value)) <> Trim(CStr(dsetrml.Fields("rmlCTPSSerie").Value)) Then
                    ' New content is the number padded to 7 digits followed by the series padded
                    ' to 5; number "1234" and series "12" give "0001234" + "00012". Longer values
                    ' keep only their rightmost digits.
                    Reg13.sfp13CdAlt = "403"
                    Reg13.sfp13NvCon = Strings.Right(CStr("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value), 7) _
                    & Strings.Right(CStr("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value), 5)
                    vrOcorrencia = "Alteração nro./série cart. trabalho"
                    ' Each change block uses the same order: fill Reg13, record the occurrence,
                    ' then write with fGeraReg13T. Reg13 is shared, so the next block overwrites
                    ' it only after the write.
                    RetProc = fGravaOccor(3)
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    RetProc = fGeraReg13T()
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

                'Verifica se o nome do Colaborador mudou

                If oLib.CR_fEliminaAcentos(Trim(CStr(dsetrmo.Fields("pesNomeExtenso").Value)), True) <> Trim(CStr(dsetrml.Fields("rmlNomeColab").Value)) Then
                    Reg13.sfp13CdAlt = "404"
                    Reg13.sfp13NvCon = fElimMaiEsp(dsetrmo.Fields("pesNomeExtenso").Value)
                    vrOcorrencia = "Alteração do nome do colaborador"
                    RetProc = fGravaOccor(3)
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    RetProc = fGeraReg13T()
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

                'Verifica se o PIS do RM mudou

                If Trim(CStr(dsetrmo.Fields("pfiPISNumeroDigito").Value)) <> Trim(CStr(dsetrml.Fields("rmlPIS").Value)) Then
                    Reg13.sfp13CdAlt = "405"
                    ' The "@" format right-aligns the PIS in 11 characters, padding with spaces on
                    ' the left.
                    Reg13.sfp13NvCon = VBLibrary.VB6Methods.Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
                    vrOcorrencia = "Alteração do código do PIS"
                    RetProc = fGravaOccor(3)
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    RetProc = fGeraReg13T()
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

                'Verifica se o Número do Registro mudou

                If Not dsetpff.EOF Then
                    ' Code 406 is checked only when a dsetpff row exists and its number is not
                    ' null; a missing current value never produces this change.
                    If Not VBLibrary.VB6VariantMethods.IsNull6(dsetpff.Fields("pffNroRegistro").Value) Then
                        If Trim(CStr(dsetpff.Fields("pffNroRegistro").Value)) <> Trim(CStr(dsetrml.Fields("rmlNroRegistro").Value)) Then
                            Reg13.sfp13CdAlt = "406"
                            Reg13.sfp13NvCon = VBLibrary.VB6Methods.Format6(dsetpff.Fields("pffNroRegistro").Value, "@@@@@@@@@@@", 0, 0)
                            vrOcorrencia = "Alteração do nro. do registro do colaborador"
                            RetProc = fGravaOccor(3)
                            If RetProc = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                            RetProc = fGeraReg13T()
                            If RetProc = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                        End If
                    End If
                End If

                'Verifica se a Data de Admissão mudou

                If Trim(CStr(dsetrmo.Fields("pfuDtInicioContrato").Value)) <> Trim(CStr(dsetrml.Fields("rmlDtAdmissao").Value)) Then
                    Reg13.sfp13CdAlt = "408"
                    ' dd and mm are two digits and aa is the full year, so 5 March 2001 becomes
                    ' "05032001".
                    dd = VBLibrary.VB6Methods.Format6(Day(CDate(dsetrmo.Fields("pfuDtInicioContrato").Value)), "0#", 0, 0)
                    mm = VBLibrary.VB6Methods.Format6(Month(CDate(dsetrmo.Fields("pfuDtInicioContrato").Value)), "0#", 0, 0)
                    aa = Year(CDate(dsetrmo.Fields("pfuDtInicioContrato").Value))
                    Reg13.sfp13NvCon = CStr(dd & mm & aa)
                    vrOcorrencia = "Alteração da data de admissão"
                    RetProc = fGravaOccor(3)
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    RetProc = fGeraReg13T()
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

                'Verifica se o Cód. CBO mudou

                CodCBO = CStr(If(VBLibrary.VB6VariantMethods.IsNull6(dsetrml.Fields("rmlCodCBO").Value), "", dsetrml.Fields("rmlCodCBO").Value))

                If Trim(sCodCBO) <> Trim(CodCBO) Then
                    Reg13.sfp13CdAlt = "427"
                    ' Uses "0" plus the first four characters, so "252105" becomes "02521".
                    Reg13.sfp13NvCon = "0" & Strings.Left(Trim(sCodCBO), 4)
                    vrOcorrencia = "Alteração do Cód. CBO"
                    RetProc = fGravaOccor(3)
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    RetProc = fGeraReg13T()
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

                'Verifica se a Data de Nascimento mudou

                If Trim(CStr(dsetrmo.Fields("pfiDataNascim").Value)) <> Trim(CStr(dsetrml.Fields("rmlDtNascim").Value)) Then
                    ' Uses the same day, month and year format as the admission date.
                    Reg13.sfp13CdAlt = "428"
                    'Insere a data de Nascimento
                    dd = VBLibrary.VB6Methods.Format6(Day(CDate(dsetrmo.Fields("pfiDataNascim").Value)), "0#", 0, 0)
                    mm = VBLibrary.VB6Methods.Format6(Month(CDate(dsetrmo.Fields("pfiDataNascim").Value)), "0#", 0, 0)
                    aa = Year(CDate(dsetrmo.Fields("pfiDataNascim").Value))
                    Reg13.sfp13NvCon = CStr(dd & mm & aa)
                    vrOcorrencia = "Alteração da data de nascimento"
                    RetProc = fGravaOccor(3)
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    RetProc = fGeraReg13T()
                    If RetProc = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

            End If 'Verifica se tem ocorr. do trab. em pauta, na vrdes
        End If 'Verifica se houve alteração nos Dados Cadastrais

        'Grava registro do trabalhador no arquivo temporário Rmlog
        With oRmgLog
            ' Saved for every worker who passes the early exits, whether or not changes were
            ' found. The stored forms match the columns compared above.
            .CodPessoa = CInt(dsetrmo.Fields("rmtCodPessoa").Value)
            ' CInt raises an overflow error if llCompetencia is out of Integer range, which sends
            ' control to trata_erro.
            .DataCompet = CInt(llCompetencia)
            .CTPSNumero = CStr("" & dsetrmo.Fields("pfiCTPSNumero").Value)
            .CTPSSerie = CStr("" & dsetrmo.Fields("pfiCTPSSerie").Value)
            .NomeColab = oLib.CR_fEliminaAcentos(CStr(dsetrmo.Fields("pesNomeExtenso").Value), True)
            .PIS = CStr("" & dsetrmo.Fields("pfiPISNumeroDigito").Value)
            ' A missing dsetpff row and a null value are both stored as "".
            If Not dsetpff.EOF Then
                If VBLibrary.VB6VariantMethods.IsNull6(dsetpff.Fields("pffNroRegistro").Value) Then
                    .NroRegistro = ""
                Else
                    .NroRegistro = CStr(dsetpff.Fields("pffNroRegistro").Value)
                End If
            Else
                .NroRegistro = ""
            End If
            .DtAdmissao = CStr(dsetrmo.Fields("pfuDtInicioContrato").Value)
            If Not dsetpff.EOF Then
                If VBLibrary.VB6VariantMethods.IsNull6(dsetpff.Fields("pffFGTSDtOpcao").Value) Then
                    .DtOpcao = ""
                Else
                    .DtOpcao = CStr(dsetpff.Fields("pffFGTSDtOpcao").Value)
                End If
            Else
                .DtOpcao = ""
            End If
            .DtNascim = CStr(dsetrmo.Fields("pfiDataNascim").Value)
            .UnidTrab = CStr(dsetrmo.Fields("pfuCodLotacao").Value)
            .CPF = CStr("" & dsetrmo.Fields("pfiCPFNumeroDigito").Value)

            'Insere o Endereço residencial

            vsEndLograd = oLib.CR_fEliminaAcentos(CStr(oModObj.CR_fGetCodPteCarac("TPLOGRAD", dsetrmo.Fields("PESESEndTpLogradouro"), 0) & " " & dsetrmo.Fields("pesEndRua").Value & " " & dsetrmo.Fields("pesEndNumero").Value & " " & dsetrmo.Fields("pesEndComplem").Value), True)
            ' The address joins the street-type description from CR_fGetCodPteCarac with the
            ' street, number and complement, with accents removed. Above 50 characters it is cut
            ' to 50 and an occurrence is recorded.
            If VBLibrary.VB6Methods.Len6(vsEndLograd) > 50 Then
                .EndLograd = Strings.Left(vsEndLograd, 50)
                vrOcorrencia = "Ender. (rua + nro. + complem.) excede 48 posições"
                RetProc = fGravaOccor(3)
                If RetProc = -1 Then
                    fGeraReg13I = -1
                    Exit Function
                End If
            Else
                .EndLograd = vsEndLograd
            End If
            ' Appending "" leaves the accent-free text unchanged.
            .EndBairro = oLib.CR_fEliminaAcentos(CStr(dsetrmo.Fields("pesEndBairro").Value), True) & ""
            .EndCidade = oLib.CR_fEliminaAcentos(CStr(dsetrmo.Fields("pesEndCidade").Value), True) & ""
            .EndEstado = CStr("" & dsetrmo.Fields("pesEndEstado").Value)
            .EndCEP = CStr("" & dsetrmo.Fields("pesEndCEP").Value)
            .CodCBO = sCodCBO & ""
            ' A true Retorno after Salva counts as failure: the error is reported and -1 returned.
            .Salva()
            If .Retorno Then
                RetProc = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg.13I")
                fGeraReg13I = -1
            Else
                fGeraReg13I = 0
            End If
        End With
Saida:
        Exit Function
trata_erro:

        ' A result of 4 retries the failing statement and 5 resumes at the following one. Any
        ' other result returns -1 and leaves through Saida.
        RetProc = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg.13I")
        Select Case RetProc
            Case 4
                Resume
            Case 5
                Resume Next
        End Select

        fGeraReg13I = -1

        Resume Saida

    End Function
End Class
