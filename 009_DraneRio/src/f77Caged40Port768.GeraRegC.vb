' Builds and writes the fixed-width CAGED "C" record for the current collaborator row in dsetcgo.
' It uses movement history, contract start, rescission data and form options to decide whether the
' person had an admission, entry transfer, rescission or exit transfer in the competence.
' fGeraRegC first blanks every RegC field and then picks a case. Each accepted case pushes a
' return code on a local stack and jumps to the shared __ProxUsu block, which fills the personal
' fields, saves a companion row through oCagEsp, writes with fGravaCAGED("C") and pops the code to
' jump back. One call can emit an admission record followed by a rescission record, and form-level
' state such as RegC, the vrTot counters, vrNrSeq, iTpOper, dtMovim and Sql is shared with the
' rest of the form.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77Caged40Port768
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns 0 both when a record was written and when the person is skipped. It returns -1 when
    ''' fGravaOccor, fGetVlrFicha or fGravaCAGED report -1, or when the error handler gives up, so a
    ''' caller cannot tell a skip from a write by the result alone.
    ''' </summary>
    Private Function fGeraRegC() As Short
        '**********************************************************
        '* Criação.....: 28/08/2006
        '* Objetivo....: Gera Registro C  (Sequencia de numeros)
        '**********************************************************
        Dim Rst, RstMovimP As ADODB.Recordset
        ' Emulates call-and-return: each case pushes a code from 1 to 14 just before GoTo
        ' __ProxUsu, and the end of that block pops it to choose the label to resume at. Every
        ' push is followed at once by the jump, and every normal pass through __ProxUsu pops, so
        ' at most one code is pending at a time.
        Dim vLstTrataPendencias As New Stack(Of Integer)
        Dim vRetVal, vRetVal1 As Short
        Dim GrauInst As String = ""
        ' Rescission competence as a yyyymm number, or 0 when there is no rescission. Zero never
        ' matches a real competence, so it doubles as the flag that skips rescission handling when
        ' it is reset further down.
        Dim pLnCompetResc As Integer
        Dim vDtAdm As String = ""
        Dim RsStr As String = ""
        ' Progress marker included in the error log by TrataErro, so a failure can be located by
        ' stage; it is reassigned throughout, including inside __ProxUsu.
        Dim vpEtapaTrata As Short = 0
        Dim pLnCompet, pLnCompetDet As Integer

        ' Every run-time error goes to TrataErro, including the one raised when the return stack
        ' is empty; the handler may retry, skip or abort.
        On Error GoTo TrataErro
        'zera variaveis
        RegC.cgcTpReg = Space(1)
        RegC.cgcTpIdent = String6(1, "0")
        RegC.cgcIdentif = String6(14, "0")
        RegC.cgcNumSeq = String6(5, "0")
        RegC.cgcPisPasep = String6(11, "0")
        RegC.cgcSexo = String6(1, "0")
        RegC.cgcDiaNasc = String6(2, "0")
        RegC.cgcMesNasc = String6(2, "0")
        RegC.cgcAnoNasc = String6(4, "0")
        RegC.cgcInstrucao = String6(1, "0")
        RegC.cgcFiller0 = Space(4)
        RegC.cgcRemuneracao = String6(8, "0")
        RegC.cgcHorTrab = String6(2, "0")
        RegC.cgcAdmDia = String6(2, "0")
        RegC.cgcAdmMes = String6(2, "0")
        RegC.cgcAdmAno = String6(4, "0")
        RegC.cgcTpMovto = String6(2, "0")
        RegC.cgcDiaDemis = String6(2, " ")
        RegC.cgcNomeFunc = Space(40)
        RegC.cgcNrCart = Space(8)
        RegC.cgcSrCart = Space(4)
        RegC.cgcFiller1 = Space(7)
        RegC.cgcRacaCor = String6(1, "0")
        RegC.cgcDeficFisico = Space(1)
        RegC.cgcCBO2002 = String6(6, "0")
        RegC.cgcAprendiz = String6(1, "0")
        RegC.cgcUfCart = Space(2)
        RegC.cgcTipoDefic = String6(1, "0")
        RegC.cgcCPF = String6(11, "0")
        RegC.cgcCEP = String6(8, "0")
        RegC.cgcCodExame = Space(17)
        RegC.cgcDiaExame = Space(2)
        RegC.cgcMesExame = Space(2)
        RegC.cgcAnoExame = Space(4)
        RegC.cgcCnpjLab = Space(14)
        RegC.cgcUfLab = Space(2)
        RegC.cgcCRM = Space(10)
        RegC.cgcTrabParcial = Space(1)
        RegC.cgcTeletrabalho = Space(1)
        RegC.cgcTrabIntermitente = Space(1)
        RegC.cgcFiller2 = Space(27)

        'fixa dt admissao
        vDtAdm = "" & dsetcgo.Fields("pfuDtInicioContrato").Value

        vpEtapaTrata = 1

        '   pesquisa no hist de movimentações as entradas do colaborador até o fim da competência
        Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
        Sql = Sql & " AND hmvCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "' AND hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
        Sql = Sql & " AND hmvDataMovimentacao <= " & oLib.CR_FormatData(dtFim, HSIS.BDClasse)
        Sql = Sql & " AND (hmvTipoMovimentacao = 'CE' OR hmvTipoMovimentacao = 'FE'"
        Sql = Sql & " OR hmvTipoMovimentacao = 'IE' OR hmvTipoMovimentacao = 'TE' )"
        Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
        Rst = HSIS.BDConexao.Execute(Sql, , 0)

        vpEtapaTrata = 2

        ' With an entry in history, that entry drives the decision; without one, the contract
        ' start date in dsetcgo is used instead.
        If Not Rst.EOF Then
            vpEtapaTrata = 3

            ' Looks for an exit-type movement (CS, FS, IS, TS) from the latest entry date up to
            ' the day before the competence. Any row means the person left after that entry and
            ' before the competence, so the result is 0 with nothing generated.
            Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
            Sql = Sql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
            Sql = Sql & " AND hmvDataMovimentacao < " & oLib.CR_FormatData(DtInicio, HSIS.BDClasse)
            Sql = Sql & " AND hmvDataMovimentacao >= " & oLib.CR_FormatData(Rst.Fields("hmvDataMovimentacao").Value, HSIS.BDClasse)
            Sql = Sql & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
            Sql = Sql & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
            Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
            RstMovimP = HSIS.BDConexao.Execute(Sql, , 0)
            If Not RstMovimP.EOF Then
                fGeraRegC = 0
                GoTo __Sair
            End If

            'Attribui a data inicial do caged a data de admissão
            vDtAdm = Rst.Fields("hmvDataMovimentacao").Value

            vpEtapaTrata = 4
            ' Dates are compared as "yyyy/mm/dd" strings, which sort like the dates themselves
            ' because the year comes first and every part is zero-padded. Equal or later means the
            ' latest entry falls inside the competence.
            If Format6(Rst.Fields("hmvDataMovimentacao").Value, "yyyy/mm/dd", 0, 0) >= Format6(DtInicio, "yyyy/mm/dd", 0, 0) Then
                ' An in-competence entry is reported only under generation option 1; otherwise the
                ' person is skipped with result 0.
                If opGeracao(1).Value Then
                    '   transferência de entrada (CAGED 70)
                    If Not IsNull6(Rst.Fields("hmvCodMovimCAGED").Value) AndAlso Rst.Fields("hmvCodMovimCAGED").Value = "70" Then
                        ' Entry transfers raise the running headcount and the transfer-in total,
                        ' set iTpOper to 1 so the CBO comes from the current cargo, and keep the
                        ' movement date in dtMovim and vDtAdm.
                        vrTotUDia = vrTotUDia + 1
                        vrTotTraEn = vrTotTraEn + 1
                        RegC.cgcTpMovto = Rst.Fields("hmvCodMovimCAGED").Value
                        RegC.cgcDiaDemis = "  "
                        iTpOper = 1
                        dtMovim = Rst.Fields("hmvDataMovimentacao").Value
                        vDtAdm = Rst.Fields("hmvDataMovimentacao").Value
                        vLstTrataPendencias.Push(1)
                        GoTo __ProxUsu
' After the record is written, control returns here, leaves the If and continues with the
' rescission checks below.
__RetTransfEnt:
                    Else
                        ' Any other CAGED code on an in-competence entry is logged as an
                        ' occurrence. Processing then continues to the rescission checks unless
                        ' fGravaOccor returns -1.
                        vrOcorrencia = "Código de movimentação inválido"
                        vRetVal = fGravaOccor(3)
                        If vRetVal = -1 Then
                            fGeraRegC = -1
                            GoTo __Sair
                        End If
                    End If
                Else
                    fGeraRegC = 0
                    GoTo __Sair
                End If
            Else
                ' The latest entry predates the competence, so the person was already employed on
                ' its first day. They are counted in vrTot1Dia, and when chkPrimDia is ticked an
                ' occurrence with the last situation is logged for checking.
                vrTot1Dia = vrTot1Dia + 1
                If chkPrimDia.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                    'gera uma msg para conferir se a admissão realmente nao ocorreu na competencia
                    vrOcorrencia = "Primeiro Dia - Últ. Situação: " & dsetcgo.Fields("mteUltSituacao").Value
                    vRetVal = fGravaOccor(3)
                    If vRetVal = -1 Then
                        fGeraRegC = -1
                        GoTo __Sair
                    End If
                End If
            End If
        Else
            vpEtapaTrata = 5

            ' Uses the same year-first string comparison as the history branch, applied here to
            ' the contract start date.
            If Format6(dsetcgo.Fields("pfuDtInicioContrato").Value, "yyyy/mm/dd", 0, 0) >= Format6(DtInicio, "yyyy/mm/dd", 0, 0) Then
                '   Ao invés de pesquisar nos históricos de funcional ou de movimentação,
                '   o programa assume que se a data admissão for maior ou igual à data inicio
                '   gera a admissão
                vpEtapaTrata = 51
                If opGeracao(1).Value Then
                    ' Builds the competence as a yyyymm number. A year YYYY and month 7 formatted
                    ' as "07" concatenate to "YYYY07", which converts to the Integer YYYY*100+7
                    ' for comparison with llCompetencia.
                    pLnCompet = Year(dsetcgo.Fields("pfuDtInicioContrato").Value) & Format6(Month(dsetcgo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)

                    '   após 04/2004 os funcionários com seg.desemp regime não entram pois deram entrada na Caixa
                    If pLnCompet = llCompetencia Then
                        If Not IsNull6(dsetcgo.Fields("pffCAGEDSegDesemprego").Value) Then
                            ' Only the value 1, and only when the contract starts in this
                            ' competence, excludes the person here; null or any other value falls
                            ' through.
                            If dsetcgo.Fields("pffCAGEDSegDesemprego").Value = 1 Then
                                fGeraRegC = 0
                                GoTo __Sair
                            End If
                        End If
                    End If

                    '   verifica se já foram informados no caged antigo (MTE)
                    If Not IsNull6(dsetcgo.Fields("pffCAGEDDtRegistro").Value) Then
                        '       caso já tenha sido informado, verifica se a data de registro é da competência
                        pLnCompetDet = Year(dsetcgo.Fields("pffCAGEDDtRegistro").Value) & Format6(Month(dsetcgo.Fields("pffCAGEDDtRegistro").Value), "0#", 0, 0)
                        ' A CAGED registration date in this same competence means the person was
                        ' already reported, so the result is 0. A registration date in any other
                        ' month does not stop generation.
                        If pLnCompetDet = llCompetencia Then
                            fGeraRegC = 0
                            GoTo __Sair
                        End If
                    End If
                Else
                    ' Both day differences bound the contract start. A difference of zero or more
                    ' to txeDataFinal means the start is on or before it, and zero or less to
                    ' txeDataInicio means on or after it, so this branch runs when the start lies
                    ' within the dates on the form.
                    If DateDiff6("d", dsetcgo.Fields("pfuDtInicioContrato").Value, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0 And _
                            DateDiff6("d", dsetcgo.Fields("pfuDtInicioContrato").Value, txeDataInicio.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then
                        '           para ger caged registro, pega apenas:
                        '           admissão
                        '           (regime atual) seg.desemp = não ou não setado,
                        '           (regime anterior) seguro desemp = sim
                        '           (excluirá os não setado ou = não no regime anterior)
                        '           podendo trocar o regime de seg.desemp
                        If IsNull6(dsetcgo.Fields("pffCAGEDSegDesemprego").Value) OrElse dsetcgo.Fields("pffCAGEDSegDesemprego").Value = 0 Then
                            fGeraRegC = 0
                            GoTo __Sair
                        Else
                            '       usou regime atual de seg.desemp e está com regime antigo (sim), então utiliza
                            If optSegDesemp(0).Value And dsetcgo.Fields("pffCAGEDSegDesemprego").Value <> 2 Then
                                fGeraRegC = 0
                                GoTo __Sair
                            Else
                                '   usou regime antigo de seg.desemp e está regime valido (não)
                                '   possibilidade de trocar de regime de seg.desemp entre os meses
                                If optSegDesemp(1).Value And dsetcgo.Fields("pffCAGEDSegDesemprego").Value <> 1 And dsetcgo.Fields("pffCAGEDSegDesemprego").Value <> 2 Then
                                    fGeraRegC = 0
                                    GoTo __Sair
                                End If
                            End If
                        End If
                        '       Caso a data de reg do caged esteja preenchida dentro da competencia
                        '       gera conta como admissao na competencia
                    Else
                        ' Outside the form's dates, the person is kept only when
                        ' pffCAGEDDtRegistro lies within txeDataInicio..txeDataFinal, using the
                        ' same day-difference tests inverted. A null registration date ends with
                        ' 0.
                        If Not IsNull6(dsetcgo.Fields("pffCAGEDDtRegistro").Value) Then
                            If DateDiff6("d", dsetcgo.Fields("pffCAGEDDtRegistro").Value, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Or DateDiff6("d", dsetcgo.Fields("pffCAGEDDtRegistro").Value, txeDataInicio.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                                fGeraRegC = 0
                                GoTo __Sair
                            End If
                        Else
                            '               colaborador já foi tratado em msg de mov.func.caged
                            fGeraRegC = 0
                            GoTo __Sair
                        End If
                    End If
                End If

                ' The admission type selects the counter to raise. Every accepted code also raises
                ' vrTotUDia, sets iTpOper to 0, keeps the contract start as the admission date and
                ' jumps to __ProxUsu with its own return code.
                If Not IsNull6(dsetcgo.Fields("pffCAGEDTpAdmissao").Value) Then
                    vpEtapaTrata = 52

                    Select Case dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                        Case "10"
                            '       primeira admissao
                            vrTot1Empr = vrTot1Empr + 1
                            vrTotUDia = vrTotUDia + 1
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                            RegC.cgcDiaDemis = "  "
                            iTpOper = 0
                            vDtAdm = dsetcgo.Fields("pfuDtInicioContrato").Value
                            vLstTrataPendencias.Push(2)
                            GoTo __ProxUsu
' Control returns here after the record is written and leaves the Select, reaching the
' CR_f77SetGeracaoCaged call and then the rescission checks; the other return labels in this
' Select behave the same way.
__RetPrimAdm:
                        Case "20"
                            '       readmissao
                            vpEtapaTrata = 53
                            vrTotReemp = vrTotReemp + 1
                            vpEtapaTrata = 54
                            vrTotUDia = vrTotUDia + 1
                            vpEtapaTrata = 55
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                            vpEtapaTrata = 56
                            RegC.cgcDiaDemis = "  "
                            vpEtapaTrata = 57
                            iTpOper = 0
                            vpEtapaTrata = 58
                            vDtAdm = dsetcgo.Fields("pfuDtInicioContrato").Value
                            vpEtapaTrata = 59
                            vLstTrataPendencias.Push(3)
                            GoTo __ProxUsu
__RetReadm:
                            vpEtapaTrata = 60
                        Case "25"
                            '       readmissao com prazo determinado
                            vrTotPrzDet = vrTotPrzDet + 1
                            vrTotUDia = vrTotUDia + 1
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                            RegC.cgcDiaDemis = "  "
                            iTpOper = 0
                            vDtAdm = dsetcgo.Fields("pfuDtInicioContrato").Value
                            vLstTrataPendencias.Push(4)
                            GoTo __ProxUsu
__RetReadmPrz:
                        Case "35"
                            '       retorno de aposentadoria por invalidez
                            vrTotReInt = vrTotReInt + 1
                            vrTotUDia = vrTotUDia + 1
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                            RegC.cgcDiaDemis = "  "
                            iTpOper = 0
                            vDtAdm = dsetcgo.Fields("pfuDtInicioContrato").Value
                            vLstTrataPendencias.Push(5)
                            GoTo __ProxUsu
__RetReint:
                        Case Else
                            '       caso não tenha como identificar, grava ocorrência para tratamento posterior,
                            '       pois o colaborador pode estar com a data de admissão errada
                            vrOcorrencia = "Código de admissão inválido"
                            vRetVal = fGravaOccor(3)
                            If vRetVal = -1 Then
                                fGeraRegC = -1
                                GoTo __Sair
                            End If
                    End Select
                Else
                    ' A null admission type is logged with the same message as an unknown code,
                    ' and processing continues unless logging fails.
                    vrOcorrencia = "Código de admissão inválido"
                    vRetVal = fGravaOccor(3)
                    If vRetVal = -1 Then
                        fGeraRegC = -1
                        GoTo __Sair
                    End If
                End If

                ' Runs after every admission-type outcome that did not exit, including logged
                ' invalid codes, and passes the person code to oModObj.
                oModObj.CR_f77SetGeracaoCaged(dsetcgo.Fields("cgtCodPessoa").Value)
            Else
                ' The contract started before the competence, so this uses the same first-day
                ' counting and optional occurrence as the history branch.
                vrTot1Dia = vrTot1Dia + 1
                If chkPrimDia.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                    'gera uma msg para conferir se a admissão realmente nao ocorreu na competencia
                    vrOcorrencia = "Primeiro Dia - Últ. Situação: " & dsetcgo.Fields("mteUltSituacao").Value
                    vRetVal = fGravaOccor(3)
                    If vRetVal = -1 Then
                        fGeraRegC = -1
                        GoTo __Sair
                    End If
                End If
            End If
        End If

        vpEtapaTrata = 6
        If opGeracao(0).Value Then
            '   OK para caged registro e caged movimentação
            '   neste caso são desconsiderados os colaboradores com rescisão registrada
            fGeraRegC = 0
        Else
            'caso o colaborador possua rescisão controla o reg c
            If Not IsNull6(dsetcgo.Fields("pffDtRescisao").Value) Then
                ' Uses the same yyyymm construction as for the contract start, here from the
                ' rescission date.
                pLnCompetResc = Year(dsetcgo.Fields("pffDtRescisao").Value) & Format6(Month(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
            Else
                pLnCompetResc = 0
            End If

            vpEtapaTrata = 7

            ' A rescission in the competence is ignored when the most recent movement of any type
            ' up to dtFim is an exit (CS, FS, IS, TS). Resetting pLnCompetResc to 0 sends the
            ' person to the exit-transfer query instead.
            If pLnCompetResc = llCompetencia Then
                Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
                Sql = Sql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
                Sql = Sql & " AND hmvDataMovimentacao <= " & oLib.CR_FormatData(dtFim, HSIS.BDClasse)
                Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
                Rst = HSIS.BDConexao.Execute(Sql, , 0)
                If Not Rst.EOF Then
                    If Rst.Fields("hmvTipoMovimentacao").Value = "CS" Or _
                            Rst.Fields("hmvTipoMovimentacao").Value = "FS" Or _
                            Rst.Fields("hmvTipoMovimentacao").Value = "IS" Or _
                            Rst.Fields("hmvTipoMovimentacao").Value = "TS" Then
                        pLnCompetResc = 0
                    End If
                End If
            End If

            vpEtapaTrata = 8
            If pLnCompetResc = llCompetencia Then
                If Not IsNull6(dsetcgo.Fields("pffCAGEDCausaResc").Value) Then
                    ' Every accepted rescission code lowers vrTotUDia, writes the code and the
                    ' two-digit rescission day into the record (day 5 becomes "05") and jumps to
                    ' __ProxUsu. All codes except 90 also raise their own total.
                    Select Case dsetcgo.Fields("pffCAGEDCausaResc").Value
                        Case "31"
                            '       rescisão sem justa causa
                            vrTotSemJu = vrTotSemJu + 1
                            vrTotUDia = vrTotUDia - 1
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            vLstTrataPendencias.Push(6)
                            GoTo __ProxUsu
' After each rescission record, control returns to this case's label and leaves the Select, ending
' with result 0.
__RetSemJusta:
                        Case "32"
                            '       rescisão justa causa
                            vrTotJusCa = vrTotJusCa + 1
                            vrTotUDia = vrTotUDia - 1
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            vLstTrataPendencias.Push(7)
                            GoTo __ProxUsu
__RetJustaCausa:
                        Case "40"
                            '       espolio
                            vrTotEspon = vrTotEspon + 1
                            vrTotUDia = vrTotUDia - 1
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            vLstTrataPendencias.Push(8)
                            GoTo __ProxUsu
__RetEspolio:
                        Case "43"
                            '       termino de contrato prazo determinado
                            vrTotTermPrz = vrTotTermPrz + 1
                            vrTotUDia = vrTotUDia - 1
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            vLstTrataPendencias.Push(9)
                            GoTo __ProxUsu
__RetTermPrz:
                        Case "45"
                            '       termino de contrato
                            vrTotTerCo = vrTotTerCo + 1
                            vrTotUDia = vrTotUDia - 1
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            vLstTrataPendencias.Push(10)
                            GoTo __ProxUsu
__RetTermContr:
                        Case "50"
                            '       aposentadoria
                            vrTotApose = vrTotApose + 1
                            vrTotUDia = vrTotUDia - 1
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            vLstTrataPendencias.Push(11)
                            GoTo __ProxUsu
__RetAposent:
                        Case "60"
                            '       falecimento
                            vrTotMorte = vrTotMorte + 1
                            vrTotUDia = vrTotUDia - 1
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            vLstTrataPendencias.Push(12)
                            GoTo __ProxUsu
__RetFalec:
                        Case "90"
                            ' Code 90 changes only the running headcount and raises no specific
                            ' total.
                            vrTotUDia = vrTotUDia - 1
                            RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            vLstTrataPendencias.Push(13)
                            GoTo __ProxUsu
__RetResc90:
                        Case Else
                            '       caso não tenha ocorrência grava como inválido na rescisão
                            vrOcorrencia = "Código de rescisao inválido"
                            vRetVal = fGravaOccor(3)
                            If vRetVal = -1 Then
                                fGeraRegC = -1
                                GoTo __Sair
                            End If
                    End Select
                Else
                    ' A null rescission cause is logged, and processing continues unless logging
                    ' fails.
                    vrOcorrencia = "Código de rescisão inválido"
                    vRetVal = fGravaOccor(3)
                    If vRetVal = -1 Then
                        fGeraRegC = -1
                        GoTo __Sair
                    End If
                End If
            Else
                vpEtapaTrata = 9
                ' Closes whatever recordset remains from the entry-history or rescission query
                ' before the variable is reused.
                If Not Rst Is Nothing Then
                    Rst.Close()
                End If
                Rst = Nothing
                ' Fetches exit-type movements dated within the competence, most recent first; only
                ' the first row is examined.
                Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
                Sql = Sql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
                Sql = Sql & " AND hmvDataMovimentacao <= " & oLib.CR_FormatData(dtFim, HSIS.BDClasse)
                Sql = Sql & " AND hmvDataMovimentacao >=" & oLib.CR_FormatData(DtInicio, HSIS.BDClasse)
                Sql = Sql & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
                Sql = Sql & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
                Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
                Rst = HSIS.BDConexao.Execute(Sql, , 0)

                If Not Rst.EOF Then
                    ' Only CAGED code 80 produces an exit-transfer record. Setting iTpOper to 2
                    ' makes the CBO come from fGetCBOHistCargo unless P_EmpCargo is "000"; other
                    ' codes are logged as occurrences.
                    If Not IsNull6(Rst.Fields("hmvCodMovimCAGED").Value) AndAlso Rst.Fields("hmvCodMovimCAGED").Value = "80" Then
                        vrTotUDia = vrTotUDia - 1
                        vrTotTraSa = vrTotTraSa + 1
                        RegC.cgcTpMovto = Rst.Fields("hmvCodMovimCAGED").Value
                        RegC.cgcDiaDemis = Format6(Day(Rst.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                        iTpOper = 2
                        dtMovim = Rst.Fields("hmvDataMovimentacao").Value
                        vLstTrataPendencias.Push(14)
                        GoTo __ProxUsu
__RetTransfSai:
                    Else
                        vrOcorrencia = "Código de movimentação inválido"
                        vRetVal = fGravaOccor(3)
                        If vRetVal = -1 Then
                            fGeraRegC = -1
                            GoTo __Sair
                        End If
                    End If
                End If
            End If

            ' Reached on every non-error path through the rescission checks, whether or not a
            ' record was written.
            fGeraRegC = 0
            vpEtapaTrata = 10
        End If

__Sair:
        ' Shared exit: closes both recordsets if they were opened and clears the form-level Sql,
        ' which the error handler includes in its message.
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        Rst = Nothing
        If Not RstMovimP Is Nothing Then
            RstMovimP.Close()
        End If
        RstMovimP = Nothing
        Sql = ""
        Exit Function

        'grava reg.C
__ProxUsu:
        ' This record-building block is reached only by GoTo with a return code on the stack; the
        ' Exit Function above keeps normal flow from falling into it.
        vpEtapaTrata = 60

        ' The sequence number is raised before use: with vrNrSeq at 41, this record is numbered
        ' "00042".
        vrNrSeq = vrNrSeq + 1

        'monta reg C
        RegC.cgcTpReg = "C"
        ' opTpProc(0) selects the head-office inscription type; otherwise the branch type in
        ' tipoFilial is used.
        If opTpProc(0).Value Then
            ' caso a filial por matriz
            RegC.cgcTpIdent = tipo_inscr
        Else
            ' caso por filial por cnpj filial
            RegC.cgcTpIdent = tipoFilial
        End If
        vpEtapaTrata = 61
        ' Left-pads the employer number to 14 digits and keeps only the rightmost 14 when it is
        ' longer; "123" becomes "00000000000123".
        RegC.cgcIdentif = Strings.Right("00000000000000" & inscr_empr, 14)
        RegC.cgcNumSeq = Format6(vrNrSeq, "00000", 0, 0)
        RegC.cgcPisPasep = Format6(dsetcgo.Fields("pfiPISNumeroDigito").Value, "00000000000", 0, 0)

        ' A pfiSexo of 0 writes "2"; any other value writes "1".
        If dsetcgo.Fields("pfiSexo").Value = 0 Then
            RegC.cgcSexo = "2"
        Else
            RegC.cgcSexo = "1"
        End If
        vpEtapaTrata = 62
        RegC.cgcDiaNasc = Format6(Day(dsetcgo.Fields("pfiDataNascim").Value), "0#", 0, 0)
        RegC.cgcMesNasc = Format6(Month(dsetcgo.Fields("pfiDataNascim").Value), "0#", 0, 0)
        RegC.cgcAnoNasc = Format6(Year(dsetcgo.Fields("pfiDataNascim").Value), "000#", 0, 0)

        vpEtapaTrata = 63
        ' Maps internal education codes to two-digit codes, with 55 and 60 both giving "09". Any
        ' other code is translated by fGetCodRAIS and left-padded to two characters, so a lookup
        ' returning "7" becomes "07".
        Select Case dsetcgo.Fields("pfiGrauInstrucao").Value
            Case "10"
                GrauInst = "01"
            Case "20"
                GrauInst = "02"
            Case "25"
                GrauInst = "03"
            Case "30"
                GrauInst = "04"
            Case "35"
                GrauInst = "05"
            Case "40"
                GrauInst = "06"
            Case "45"
                GrauInst = "07"
            Case "50"
                GrauInst = "08"
            Case "55"
                GrauInst = "09"
            Case "60"
                GrauInst = "09"
            Case "65"
                GrauInst = "10"
            Case "75" 'Mestrado / Doutorado.
                GrauInst = "11"
            Case Else
                RsStr = fGetCodRAIS("GRAUINST", dsetcgo.Fields("pfiGrauInstrucao").Value)
                GrauInst = Strings.Right("00" & RsStr, 2)
        End Select
        RegC.cgcInstrucao = GrauInst

        'cbo 2002
        vpEtapaTrata = 64
        ' Every case except the exit transfer, and every case when P_EmpCargo is "000", takes the
        ' CBO from the current cargo; the exit transfer otherwise uses fGetCBOHistCargo.
        If iTpOper = 0 Or iTpOper = 1 Or P_EmpCargo = "000" Then
            '   busca o cargo fixo
            vpEtapaTrata = 65
            If Not IsNull6(dsetcgo.Fields("pffCodCargo").Value) Then
                vpEtapaTrata = 66
                sCBO = fGetCBOCargo(dsetcgo.Fields("pffCodCargo").Value)
                vpEtapaTrata = 67
                ' An empty CBO is logged, and the record is still written with whatever CBO RegC
                ' already holds, which is zeros after the reset.
                If sCBO = "" Then
                    vrOcorrencia = "Cód. Cargo ou CBO invál."
                    vRetVal = fGravaOccor(3)
                    If vRetVal = -1 Then
                        fGeraRegC = -1
                        GoTo __Sair
                    End If
                Else
                    RegC.cgcCBO2002 = Format6(sCBO, "000000", 0, 0)
                End If
                vpEtapaTrata = 68
            Else
                '   caso não tenha cargo fixo
                vpEtapaTrata = 69
                sCBO = ""
                vrOcorrencia = "Código de Cargo inválido"
                vRetVal = fGravaOccor(3)
                If vRetVal = -1 Then
                    fGeraRegC = -1
                    GoTo __Sair
                End If
                vpEtapaTrata = 70
            End If
            vpEtapaTrata = 71
        Else
            '   busca o cargo historico
            vpEtapaTrata = 72
            sCBO = fGetCBOHistCargo()
            vpEtapaTrata = 73
            If sCBO = "" Then
                vrOcorrencia = "Cód. Cargo ou CBO invál."
                vRetVal = fGravaOccor(3)
                If vRetVal = -1 Then
                    fGeraRegC = -1
                    GoTo __Sair
                End If
            Else
                RegC.cgcCBO2002 = Format6(sCBO, "000000", 0, 0)
            End If
            vpEtapaTrata = 74
        End If
        ' iTpOper is reset once used, so a second record in the same call starts from 0 unless its
        ' case sets another value.
        iTpOper = 0

        vpEtapaTrata = 75
        ' Zeroed here so both branches start from nothing; the ficha branch makes no assignment to
        ' it within this method.
        vlrRemCaged = 0

        ' preferencia da aprop manual é sobre a ficha
        If opAprRem(0).Value Then
            'da preferencia a aproprição da remuneração caso tenha uma rescisão
            vpEtapaTrata = 76
            vRetVal = fGetVlrFicha()
            vpEtapaTrata = 77
            If vRetVal = -1 Then
                fGeraRegC = -1
                GoTo __Sair
            End If
        Else
            '   caso contrario será utilizado o valor do contrato atual.
            vpEtapaTrata = 78

            ' For salary type "1", the amount is monthly hours times the salary value, so 220
            ' hours at 10.00 gives 2200.00; other types use the salary value as it is. Prefixing 0
            ' turns a null field into "0" before CR_fFormataValor and CDbl.
            If Trim(dsetcgo.Fields("pfuTipoSalario").Value) = "1" Then
                vlrRemCaged = (CDbl(oLib.CR_fFormataValor(0 & (dsetcgo.Fields("CHMensal").Value)))) * _
                       (CDbl(oLib.CR_fFormataValor(0 & (dsetcgo.Fields("pffValorSalario").Value))))
            Else
                vlrRemCaged = CDbl(oLib.CR_fFormataValor(0 & (dsetcgo.Fields("pffValorSalario").Value)))
            End If

            ' When chkBuscaGratificacao is ticked, the gratification amount from oModObj is added
            ' on top of the contract amount.
            If chkBuscaGratificacao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                vlrRemCaged = vlrRemCaged + oModObj.CR_f77BuscaGratificacao(dsetcgo.Fields("cgtCodPessoa").Value, P_EmpCargo)
            End If

            vpEtapaTrata = 79

        End If

        vpEtapaTrata = 80

        ' Caps the amount at the largest value the eight-digit field can hold.
        If vlrRemCaged > 999999.99 Then
            vlrRemCaged = 999999.99
        End If

        vpEtapaTrata = 81
        ' Formats with two decimals and drops the separator: 1234.5 gives "001234.50", whose first
        ' six and last two characters join into "00123450". The cap makes "99999999" the maximum.
        RegC.cgcRemuneracao = Strings.Left(Format6(vlrRemCaged, "000000.00", 0, 0), 6) & Strings.Right(Format6(vlrRemCaged, "000000.00", 0, 0), 2)

        RegC.cgcHorTrab = Format6(oLib.CR_fFormataValor(dsetcgo.Fields("CHSemanal").Value), "00", 0, 0)
        ' Admission day, month and year come from vDtAdm as the chosen case left it; rescission
        ' and exit records keep the value set from the contract or the entry history.
        RegC.cgcAdmDia = Format6(Day(vDtAdm), "0#", 0, 0)
        RegC.cgcAdmMes = Format6(Month(vDtAdm), "0#", 0, 0)
        RegC.cgcAdmAno = Format6(Year(vDtAdm), "000#", 0, 0)
        RegC.cgcNomeFunc = oLib.CR_fEliminaAcentos((dsetcgo.Fields("cgtNomeColab").Value), True)
        vpEtapaTrata = 82
        ' A null CTPS number or series is written as zeros, although the reset used spaces.
        ' Non-null values are left-padded with zeros and cut to the rightmost 8 or 4 characters.
        If IsNull6(dsetcgo.Fields("pfiCTPSNumero").Value) Then
            RegC.cgcNrCart = String6(8, "0")
        Else
            RegC.cgcNrCart = Strings.Right("00000000" & dsetcgo.Fields("pfiCTPSNumero").Value, 8)
        End If
        vpEtapaTrata = 83
        If IsNull6(dsetcgo.Fields("pfiCTPSSerie").Value) Then
            RegC.cgcSrCart = String6(4, "0")
        Else
            RegC.cgcSrCart = Strings.Right("0000" & dsetcgo.Fields("pfiCTPSSerie").Value, 4)
        End If
        vpEtapaTrata = 84
        If IsNull6(dsetcgo.Fields("pfiCTPSEstado").Value) Then
            RegC.cgcUfCart = Space(2)
        Else
            RegC.cgcUfCart = dsetcgo.Fields("pfiCTPSEstado").Value
        End If
        vpEtapaTrata = 85
        vpEtapaTrata = 86
        RegC.cgcFiller1 = Space(7)
        ' Keeps the last character of the trimmed race code and turns "0" into "1"; null gives a
        ' space.
        If Not IsNull6(dsetcgo.Fields("pffRacaCor").Value) Then
            RegC.cgcRacaCor = Strings.Right(Trim(dsetcgo.Fields("pffRacaCor").Value), 1)
            If RegC.cgcRacaCor = "0" Then
                RegC.cgcRacaCor = "1"
            End If
        Else
            RegC.cgcRacaCor = Space(1)
        End If

        vpEtapaTrata = 87
        ' pfiDeficFisico values 1, 5, 6 and 7 set the flag to "1"; any other value, or null, gives
        ' "2".
        If Not IsNull6(dsetcgo.Fields("pfiDeficFisico").Value) Then
            If dsetcgo.Fields("pfiDeficFisico").Value = 1 Or _
                    dsetcgo.Fields("pfiDeficFisico").Value = 5 Or _
                    dsetcgo.Fields("pfiDeficFisico").Value = 6 Or _
                    dsetcgo.Fields("pfiDeficFisico").Value = 7 Then
                RegC.cgcDeficFisico = "1"
            Else
                RegC.cgcDeficFisico = "2"
            End If
        Else
            RegC.cgcDeficFisico = "2"
        End If

        vpEtapaTrata = 88
        If Not IsNull6(dsetcgo.Fields("pffRAISTpVinculo").Value) Then
            ' rotina padrao de busca de codigo rais/ caged
            RsStr = fGetCodRAIS("VINCRAIS", dsetcgo.Fields("pffRAISTpVinculo").Value)
            ' The vinculo is translated with fGetCodRAIS, and only a result of "55" sets the
            ' apprentice flag to "1".
            If Trim(RsStr) = "55" Then
                RegC.cgcAprendiz = "1"
            Else
                RegC.cgcAprendiz = "2"
            End If

        Else
            RegC.cgcAprendiz = "2"
        End If

        vpEtapaTrata = 89
        If Not IsNull6(dsetcgo.Fields("pfiDeficFisico").Value) Then
            ' Values 2 and 5 give type "6", and 0, 3 and 4 give "0", so value 2 pairs flag "2"
            ' with type "6". Any other value is translated from pfiTipoDeficiencia, with a blank
            ' or null result written as a space; a null pfiDeficFisico gives "0".
            Select Case dsetcgo.Fields("pfiDeficFisico").Value
                Case 2, 5
                    RegC.cgcTipoDefic = "6"
                Case 0, 3, 4
                    RegC.cgcTipoDefic = "0"
                Case Else
                    If Not IsNull6(dsetcgo.Fields("pfiTipoDeficiencia").Value) Then
                        vrTipoDefic = fGetCodRAIS("TPDEFIC", dsetcgo.Fields("pfiTipoDeficiencia").Value)
                        If Trim(vrTipoDefic) = "" Then
                            RegC.cgcTipoDefic = Space(1)
                        Else
                            RegC.cgcTipoDefic = vrTipoDefic
                        End If
                    Else
                        RegC.cgcTipoDefic = Space(1)
                    End If
            End Select
        Else
            RegC.cgcTipoDefic = "0"
        End If
        ' CPF and CEP are left-padded with zeros and cut to 11 and 8 characters.
        RegC.cgcCPF = Strings.Right("00000000000" & dsetcgo.Fields("pfiCPFNumeroDigito").Value, 11)
        RegC.cgcCEP = Strings.Right("00000000" & dsetcgo.Fields("pesEndCEP").Value, 8)
        ' Exam fields are blanked again so a second record in the same call does not carry over
        ' the previous record's exam data; they are filled only when the exam lookup below
        ' succeeds.
        RegC.cgcCodExame = Space(17)
        RegC.cgcDiaExame = Space(2)
        RegC.cgcMesExame = Space(2)
        RegC.cgcAnoExame = Space(4)
        RegC.cgcCnpjLab = Space(14)
        RegC.cgcUfLab = Space(2)
        RegC.cgcCRM = Space(10)
        RegC.cgcFiller2 = Space(27)


        'tratamento dos campos de movimentação
        '   busca dos exames periódicos
        Dim vDtAdmissao As Object = Format6(RegC.cgcAdmDia & "/" & RegC.cgcAdmMes & "/" & RegC.cgcAdmAno, "dd/mm/yyyy", 0, 0)
        ' Rebuilds the admission date from the record fields. A demission date exists only when
        ' cgcDiaDemis is not blank, and it joins that day with the month and year of txeCompet.
        Dim vDtDemissao As Object
        If Trim(RegC.cgcDiaDemis) <> "" Then
            vDtDemissao = Format6(RegC.cgcDiaDemis & "/" & Format6(Month(txeCompet.FormattedText), "0#", 0, 0) & "/" & Year(txeCompet.FormattedText), Nothing, 0, 0)
        Else
            vDtDemissao = ""
        End If
        'pesquisa no historico de exames caso o funcionario esteja sendo admitido ou demitido no mes
        If chkRotExmCaged.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            'faz a busca caso seja solicitado pelo usuário
            If IsDate6(vDtAdmissao) Or IsDate6(vDtDemissao) Then
                ' The demission date takes precedence as the occurrence date. When Retorno is 0
                ' after MontaSet, the exam number, date, lab CNPJ, UF and CRM go into the record;
                ' otherwise the blanks remain.
                With oHstExameCAGED
                    .CodPessoa = dsetcgo.Fields("cgtCodPessoa").Value
                    If IsDate6(vDtDemissao) Then
                        .DataOcorrencia = vDtDemissao
                    Else
                        .DataOcorrencia = vDtAdmissao
                    End If
                    .Ocorrencia = ""
                    .TotalSet = False
                    .MontaSet()
                    If .Retorno = 0 Then
                        RegC.cgcCodExame = .NroExame
                        RegC.cgcDiaExame = Format6(Day(.DataExame), "0#", 0, 0)
                        RegC.cgcMesExame = Format6(Month(.DataExame), "0#", 0, 0)
                        RegC.cgcAnoExame = Format6(Year(.DataExame), "0#", 0, 0)
                        RegC.cgcCnpjLab = .CNPJLab
                        RegC.cgcUfLab = .ufCRM
                        RegC.cgcCRM = .CRM
                    End If
                End With
            End If
        End If

        ' A non-null, non-zero TipoJornada marks the part-time flag "1"; otherwise it is "2".
        If Not IsNull6(dsetcgo.Fields("TipoJornada").Value) AndAlso dsetcgo.Fields("TipoJornada").Value <> 0 Then
            RegC.cgcTrabParcial = "1"
        Else
            RegC.cgcTrabParcial = "2"
        End If

        If Not IsNull6(dsetcgo.Fields("PFFESTpRegimeJor").Value) AndAlso dsetcgo.Fields("PFFESTpRegimeJor").Value = 4 Then 'Remoto
            RegC.cgcTeletrabalho = "1"
        Else
            RegC.cgcTeletrabalho = "2"
        End If

        ' Trabalho Intermitente
        If Not IsNull6(dsetcgo.Fields("PFUESCodCateg").Value) AndAlso dsetcgo.Fields("PFUESCodCateg").Value = "111" Then
            RegC.cgcTrabIntermitente = "1"
        Else
            RegC.cgcTrabIntermitente = "2"
        End If

        ' RegC passes through sAjustaRegFixo before its fields are concatenated into RegCTx. The
        ' order here is the record layout, so moving a field shifts every later column.
        sAjustaRegFixo(RegC)
        RegCTx = RegC.cgcTpReg & _
            RegC.cgcTpIdent & _
            RegC.cgcIdentif & _
            RegC.cgcNumSeq & _
            RegC.cgcPisPasep & _
            RegC.cgcSexo & RegC.cgcDiaNasc & RegC.cgcMesNasc & _
            RegC.cgcAnoNasc & RegC.cgcInstrucao & RegC.cgcFiller0 & _
            RegC.cgcRemuneracao & RegC.cgcHorTrab & RegC.cgcAdmDia & _
            RegC.cgcAdmMes & RegC.cgcAdmAno & RegC.cgcTpMovto & _
            RegC.cgcDiaDemis & RegC.cgcNomeFunc & _
            RegC.cgcNrCart & RegC.cgcSrCart & RegC.cgcFiller1 & RegC.cgcRacaCor & _
            RegC.cgcDeficFisico & RegC.cgcCBO2002 & _
            RegC.cgcAprendiz & RegC.cgcUfCart & _
            RegC.cgcTipoDefic & RegC.cgcCPF & _
            RegC.cgcCEP & _
            RegC.cgcCodExame & RegC.cgcDiaExame & _
            RegC.cgcMesExame & RegC.cgcAnoExame & RegC.cgcCnpjLab & _
            RegC.cgcUfLab & RegC.cgcCRM & _
            RegC.cgcTrabParcial & RegC.cgcTeletrabalho & RegC.cgcTrabIntermitente & RegC.cgcFiller2

        vpEtapaTrata = 90
        ' Saves a companion row with TipoRegistro 3 and the same sequence number, copying most
        ' values from RegC. CBO is stored empty, DiaDemis as a number (Val of "  " is 0) and the
        ' CTPS number as its rightmost 7 digits.
        With oCagEsp
            vpEtapaTrata = 91
            .CodEmpresa = sCodEmp
            .NroFilial = filial_ant
            .DataCompet = lsDtCompet
            .TipoRegistro = 3
            .NumSeq = vrNrSeq
            vpEtapaTrata = 92
            .Reg30 = "30"
            .CodPessoa = dsetcgo.Fields("cgtCodPessoa").Value
            .NroMatrExterno = dsetcgo.Fields("pesMatrExterna").Value
            .TipoPessoa = dsetcgo.Fields("pesTipoPessoa").Value
            .PisPasep = RegC.cgcPisPasep & ""
            vpEtapaTrata = 93
            .Sexo = RegC.cgcSexo
            .DataNasc = dsetcgo.Fields("pfiDataNascim").Value
            .Instrucao = RegC.cgcInstrucao
            .CBO = ""
            vpEtapaTrata = 84
            .Remuneracao = vlrRemCaged
            If IsNull6(dsetcgo.Fields("CHSemanal").Value) Then
                .HorTrab = ""
            Else
                .HorTrab = dsetcgo.Fields("CHSemanal").Value
            End If
            vpEtapaTrata = 85
            .DataAdm = vDtAdm
            .TpMovto = RegC.cgcTpMovto
            .DiaDemis = Val(RegC.cgcDiaDemis)
            .NomeColab = dsetcgo.Fields("cgtNomeColab").Value
            vpEtapaTrata = 86
            .NrCart = Strings.Right(RegC.cgcNrCart, 7) & ""
            .SrCart = RegC.cgcSrCart & ""
            .UFCart = RegC.cgcUfCart & ""
            .Reg30A = "30"
            .RacaCor = RegC.cgcRacaCor & ""
            .DeficFisico = RegC.cgcDeficFisico & ""
            vpEtapaTrata = 87

            .Salva()
        End With

        vpEtapaTrata = 88

        'grava o registro C
        vpEtapaTrata = 89
        ' The write happens after oCagEsp.Salva, so a -1 here leaves the method with the companion
        ' row already saved.
        vRetVal = fGravaCAGED("C")
        vpEtapaTrata = 90

        If vRetVal = -1 Then
            fGeraRegC = -1
            GoTo __Sair
        End If

        vpEtapaTrata = 91
        ' An empty stack means __ProxUsu was entered with no pending return; raising error 3 sends
        ' this to TrataErro, which reports the stage.
        If vLstTrataPendencias.Count = 0 Then
            Err.Raise(3)
        End If
        ' Pops the code pushed by the case and jumps back to the label right after that case's
        ' GoTo.
        Select Case vLstTrataPendencias.Pop()
            Case 1
                GoTo __RetTransfEnt
            Case 2
                GoTo __RetPrimAdm
            Case 3
                GoTo __RetReadm
            Case 4
                GoTo __RetReadmPrz
            Case 5
                GoTo __RetReint
            Case 6
                GoTo __RetSemJusta
            Case 7
                GoTo __RetJustaCausa
            Case 8
                GoTo __RetEspolio
            Case 9
                GoTo __RetTermPrz
            Case 10
                GoTo __RetTermContr
            Case 11
                GoTo __RetAposent
            Case 12
                GoTo __RetFalec
            Case 13
                GoTo __RetResc90
            Case 14
                GoTo __RetTransfSai
        End Select

        Exit Function

TrataErro:
        'verifica o arquivo de geração de erros
        vRetVal1 = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-C  Lc.:" & vpEtapaTrata & " Matr.: " & dsetcgo.Fields("pesMatrExterna").Value & " Sql: " & Sql)
        Select Case vRetVal1
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraRegC = -1
        Resume __Sair

    End Function

End Class
