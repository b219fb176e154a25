' Generates the CAGED output for the competence in lsDtCompet. It first checks the competence, the
' optional date interval and the selected person types, then asks for an output file. For one
' company, or in global mode for each code in sListaEmp, it fills CAGED_TRAB in two phases: from
' external registrations, then from movement history. It then walks that company's branches in
' branch-number order, calling fGeraRegA, fGeraRegB, fGeraRegC and fGeraRegSB as branches begin
' and change. After the last company, fGeraRegSA runs, followed by fGravaTxCAGED or
' fGravaTxCAGEDFilial. The helpers take few or no arguments, so the form-level values set here
' (sCodEmp, iFilProc, filial_ant and the open recordsets) are assigned before each call. Flow
' moves by labels and GoTo, and every exit passes TratarSaida or FIM.
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Friend Class f77Caged40Port768

    Inherits VBLibrary.VB6Form
    Private Sub cmdGeraCaged_Click() Handles cmdGeraCaged.Click

        ' Code passed to fGetRubVinculo together with the name RemCaged, just before each
        ' company's branch pass.
        Const RQVINCULOOK As Short = 1

        ' Percentage of the progress bar that one processed row is worth; vrPosAtu counts the
        ' rows, and the bar shows their product rounded.
        Dim vrTotreg As Single
        Dim vrPosAtu As Integer
        Dim codErro As Short
        Dim f As Short
        Dim i As Short
        Dim wDtCA_Ini As Short
        Dim j As Short
        Dim ano, mes As Short
        Dim iFase As Short
        Dim sTpPess As String = ""
        Dim sNomeArq As String = ""
        ' Set to 1 at the first branch of a company that passes fVrfProcFil; it decides whether
        ' the opening records or a branch change are written.
        Dim filOcorrida As Short
        Dim p As String = ""
        Dim iAAAAMM As Integer
        ' Set to -1 only when the single output file is opened here, so that FIM closes ArqCAGED
        ' only in that case.
        Dim iArqCAGEDAberto As Short
        Dim iTotReg As Integer
        Dim vFaixa As Boolean
        Dim iCAGED As Short
        Dim sNome As String = ""
        Dim smesmov As String = ""
        Dim sanomov As String = ""


        ' Every runtime error goes to TrataErro, which can retry, skip the statement, show the
        ' file dialog again or leave through FIM.
        On Error GoTo TrataErro

        CR_s77SetRPreviewDim(Report1, "Geração Caged")
        iCAGED = 0

        'ver data parâmetro
        If oLib.CR_fValidaCompetencia(lsDtCompet) = CRLib80.crEnumValCompetencia.crValCompetInformada Then
            ' When the competence check returns crValCompetInformada, generation stops with a
            ' message and focus goes back to the competence field.
            codErro = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' With the second generation option, CR_f77VerifAtivExecutada must confirm the activities
        ' for the company and llCompetencia; otherwise the run stops and the default pointer is
        ' restored.
        If opGeracao(1).Value = True Then

            If Not (oModObj.CR_f77VerifAtivExecutada(HSIS.CodEmpresa, llCompetencia, 0, 8)) Then
                VB6Methods.MsgBox6("Existem atividades previstas para dias anteriores não realizadas! Verifique.", MsgBoxStyle.Critical, "Controle de Atividades")
                MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        ' smesmov is the extended competence. sanomov is derived from it by adding one month and
        ' then subtracting one day. If smesmov is day 1 of a 30-day month, adding a month gives
        ' day 1 of the next month, and subtracting a day gives day 30.
        smesmov = oLib.CR_fExtendCompetencia(lsDtCompet)

        'computar mes+1 e dia -1
        sanomov = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, smesmov))


        'verificar periodo informado em relação ao mes/ano da competencia
        If opGeracao(0).Value = True Then

            ' With the first option, both interval dates must parse as dates, and each must lie
            ' between smesmov and sanomov inclusive. A negative day difference from smesmov means
            ' the date is too early; a positive difference from sanomov means it is too late.
            If Not VB6Methods.IsDate6(txeDataInicio.FormattedText) Then

                codErro = oErr.CR_Msg(22, 64, "Crítica")
                txeDataInicio.SetFocus()
                Exit Sub
            End If
            If Not VB6Methods.IsDate6(txeDataFinal.FormattedText) Then

                codErro = oErr.CR_Msg(22, 64, "Crítica")
                txeDataFinal.SetFocus()
                Exit Sub
            End If

            'validar data com o mes/ano do parametro
            If VB6VariantMethods.DateDiff6("d", smesmov, txeDataInicio.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then

                VB6Methods.MsgBox6("A data de início de intervalo deve corresponder à competência informada!", MsgBoxStyle.Critical, "Crítica")
                txeDataInicio.SetFocus()
                Exit Sub
            End If


            If VB6VariantMethods.DateDiff6("d", smesmov, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then

                VB6Methods.MsgBox6("A data de final de intervalo deve corresponder à competência informada!", MsgBoxStyle.Critical, "Crítica")
                txeDataFinal.SetFocus()
                Exit Sub
            End If


            If VB6VariantMethods.DateDiff6("d", sanomov, txeDataInicio.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then

                VB6Methods.MsgBox6("A data de inicio de intervalo deve corresponder à competência informada!", MsgBoxStyle.Critical, "Crítica")
                txeDataInicio.SetFocus()
                Exit Sub
            End If


            If VB6VariantMethods.DateDiff6("d", sanomov, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then

                VB6Methods.MsgBox6("A data de final de intervalo deve corresponder à competência informada!", MsgBoxStyle.Critical, "Crítica")
                txeDataFinal.SetFocus()
                Exit Sub
            End If
        End If
        'fim do processo de verificar o intervalo informado

        'seleciona Tipos de Pessoas
        j = 0
        ' Each selected item is expected as code-description. The text before the first hyphen
        ' goes into vtTpPess from index 1, and j ends as the number of selected types, which later
        ' builds the pesTipoPessoa filter.
        For i = 0 To lstTpPes.ListCount - 1
            If lstTpPes.Selected(i) Then
                sTpPess = lstTpPes.List(i)
                wDtCA_Ini = InStr(sTpPess, "-")
                sTpPess = Strings.Left(sTpPess, wDtCA_Ini - 1)

                j = j + 1
                vtTpPess(j) = sTpPess
            End If
        Next i


        ' With no person type selected, the run stops before any file or table is touched.
        If j = 0 Then
            codErro = oErr.CR_Msg(264, 16, "Crítica")
            Exit Sub
        End If

        'se global, obter lista de empresas
        If chkGlobal.Value = CheckBoxConstants.vbChecked Then
            ' The trailing comma lets the ProxEmp parser treat every code, including the last one,
            ' as ending in a comma.
            sListaEmp = oSegMgr.CR_GetStrRestricao("", 0, CRSegMgr80.crEnumTipoRestricao.crTRestEmpresa)
            sListaEmp = sListaEmp & ","
        End If

' Error 76 in TrataErro resumes here, so the file dialog is shown again with the open-file flag
' reset.
GeraCaged:
        iArqCAGEDAberto = 0

        If chkGerArqEmpFilial.Value = CheckBoxConstants.vbUnchecked Then 'gera CAGED completo
            CMDialog1.DialogTitle = "Salva arquivo CAGED como"
            ' The suggested name is CGED, then the first four characters of lsDtCompet, then .M,
            ' then its last two characters. The per-branch variant inserts _Emp_Filial, which the
            ' dialog title says stands for company code and branch number.
            CMDialog1.Filter = "CGED" & Strings.Left(lsDtCompet, 4) & ".M" & Strings.Right(lsDtCompet, 2)
            CMDialog1.FileName = "CGED" & Strings.Left(lsDtCompet, 4) & ".M" & Strings.Right(lsDtCompet, 2)
        Else
            CMDialog1.DialogTitle = "Salva arquivo CAGED como (Nome pré-fixado onde Emp=Cód. Empresa e Filial=Nro. Filial)"
            CMDialog1.Filter = "CGED" & Strings.Left(lsDtCompet, 4) & "_Emp_Filial" & ".M" & Strings.Right(lsDtCompet, 2)
            CMDialog1.FileName = "CGED" & Strings.Left(lsDtCompet, 4) & "_Emp_Filial" & ".M" & Strings.Right(lsDtCompet, 2)
        End If

        CMDialog1.InitDir = ""
        ' With CancelError set, closing the dialog without choosing a file raises an error that
        ' TrataErro handles.
        CMDialog1.CancelError = True
        CMDialog1.Action = 2
        VB6Methods.DoEvents6()

        Me.Refresh()

        If chkGerArqEmpFilial.Value = CheckBoxConstants.vbUnchecked Then 'gera CAGED completo
            ' Only the single-file mode opens the output at this point. In per-branch mode no file
            ' is opened here and iArqCAGEDAberto stays 0.
            sNomeArq = CMDialog1.FileName

            If sNomeArq = "" Then
                Exit Sub
            Else
                ArqCAGED = VB6FileMethods.FreeFile6(0)
                VB6FileMethods.FileOpen6(ArqCAGED, sNomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, 240)
                iArqCAGEDAberto = -1
            End If
        End If

        MousePointer = MousePointerConstants.vbHourglass
        ' The occurrence counter and the previous-person code restart at zero for each run.
        contOcr = 0
        codPessoaAnt = 0

        'apresenta competencia anterior
        ano = Strings.Left(lsDtCompet, 4)
        ' For the previous competence, the month is decremented and wraps to 12 with the year
        ' reduced by one, so a month-01 competence gives the prior year followed by 12. Format6
        ' with 0# keeps two digits, so month 9 becomes 09.
        mes = Strings.Right(lsDtCompet, 2)
        mes = mes - 1
        If mes < 1 Then
            mes = 12
            ano = ano - 1
        End If

        compet_ant = CInt(ano & VB6Methods.Format6(mes, "0#", 0, 0))


        'DtInicio e DtFim são as datas dos parâmetros
        ano = Strings.Left(lsDtCompet, 4)
        mes = Strings.Right(lsDtCompet, 2)

        ' DtInicio is day 01 of the competence month and dtFim is the day returned by
        ' CR_fUltimoDiaMes, both as dd/mm/yyyy text.
        DtInicio = VB6Methods.Format6("01/" & VB6Methods.Format6(mes, "0#", 0, 0) & "/" & ano, "dd/mm/yyyy", 0, 0)

        dd = oLib.CR_fUltimoDiaMes(mes, ano)         'ultimo dia do mes

        dtFim = VB6Methods.Format6(dd & "/" & VB6Methods.Format6(mes, "0#", 0, 0) & "/" & ano, "dd/mm/yyyy", 0, 0)

        'Cria parametros de processamento unificado
        If chkProcUnif.Value = CheckBoxConstants.vbChecked Then 'Processamento UNIFICADO
            ' Unified processing is prepared by fMontaProcUnif before tbEmpUnif, tbEmp, tbFil and
            ' tbFilUni are read below; -1 ends the run.
            f = fMontaProcUnif()
            If f = -1 Then GoTo TratarSaida 'Erro ao montar parametros de proc. unificado
        End If

        'se processamento global, exclui das tabelas de trabalho todas as empresas
        If chkGlobal.Value = CheckBoxConstants.vbChecked Then
            ' In global mode the work tables are emptied once for all companies before the company
            ' loop. In single-company mode each table is cleared later for sCodEmp only.
            oCagTrab.Exclui(1)
            oCagOcor.Exclui(1)
            Sql = "DELETE FROM CAGED_ESPELHO"
            HSIS.BDConexao.Execute(Sql)
            oCagApoio.Exclui(1)
        End If

        ' iIndEmp is the scan position in sListaEmp and iNrEmpProc counts the companies handled.
        ' The B and C totals and lgOcorr are zeroed here once, so in global mode they accumulate
        ' across companies.
        iIndEmp = 0
        iNrEmpProc = 0
        vr_TpB_Tot = 0
        vr_TpC_Tot = 0
        lgOcorr = 0

ProxEmp:

        ' Worked example with sListaEmp = 01,02, : the first pass moves iIndEmp to 1, finds the
        ' comma at 3 and takes 01, and iIndEmp becomes 3. The next pass starts at 4, finds 6 and
        ' takes 02. The third starts at 7, finds no comma and jumps to FimPesq.
        If chkGlobal.Value = CheckBoxConstants.vbChecked Then
            iIndEmp = iIndEmp + 1
            i = InStr(iIndEmp, sListaEmp, ",")
            If i = 0 Then GoTo FimPesq

            sCodEmp = Mid(sListaEmp, iIndEmp, i - iIndEmp)
            iNrEmpProc = iNrEmpProc + 1  '1a. empresa

            iIndEmp = i
        Else
            iNrEmpProc = iNrEmpProc + 1  '1a. empresa
            sCodEmp = HSIS.CodEmpresa
        End If

        codErro = CR_fSetProgresso("Geração Caged...", 2, "Inicializando...Empresa " & sCodEmp, "", 0)

        ' fPesqPrCagEmp runs once per company; -1 aborts the whole run through TratarSaida.
        f = fPesqPrCagEmp()
        If f = -1 Then
            GoTo TratarSaida
            'Erro em fPesqPrCagEmp
        End If

        'Exclui da tabela caged_trab, c/ cod. empresa, registros de processamentos anteriores
        If chkGlobal.Value = CheckBoxConstants.vbUnchecked Then
            ' Single-company mode clears only this company's CAGED_TRAB rows left by earlier runs.
            oCagTrab.CodEmpresa = sCodEmp
            oCagTrab.Exclui(0)
        End If

        'Monta caged_Trab de todos os trabalhadores que foram admitidos, transferidos
        'ou demitidos no mes

        vrFaseProc = 1

        ' Phase 1 reads external registrations with mteCandidato = 0, and phase 2 reads movement
        ' history. Both join the same person tables, and both feed CAGED_TRAB, which keeps one row
        ' per company, person and branch.
        For iFase = 1 To 2
            If iFase = 1 Then

                'processa movto.=1 pela matricula externa
                iCAGED = 1
                Sql = " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, PESSOA_FISICA"
                If chkProcUnif.Value = CheckBoxConstants.vbUnchecked Then
                    ' In unified mode, phase 1 accepts any company in tbEmpUnif through an OR
                    ' group, while phase 2 filters on sCodEmpUnif alone.
                    Sql = Sql & " WHERE mteCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
                Else 'processamento unificado
                    For i = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
                        If i = 1 Then
                            Sql = Sql & " WHERE (mteCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
                        Else
                            Sql = Sql & " OR mteCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
                        End If
                    Next i
                    Sql = Sql & ")"
                End If
                Sql = Sql & " AND mteCandidato = 0"
                Sql = Sql & " AND mteCodPessoa = pesCodPessoa"
                Sql = Sql & " AND pesCodPessoa = pfuCodPessoa"
                Sql = Sql & " AND pfuCodPessoa = pffCodPessoa"
                Sql = Sql & " AND pffCodPessoa = pfiCodPessoa"
            Else 'processa movto.=2
                iCAGED = 2
                Sql = " FROM HIST_MOVIMENTACAO, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, PESSOA_FISICA"
                If chkProcUnif.Value = CheckBoxConstants.vbUnchecked Then
                    Sql = Sql & " WHERE hmvCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
                Else 'processamento unificado
                    Sql = Sql & " WHERE hmvCodEmpresa = '" & Replace(sCodEmpUnif, "'", "''") & "'"
                End If
                Sql = Sql & " AND hmvCodPessoa = pesCodPessoa"
                Sql = Sql & " AND pesCodPessoa = pfuCodPessoa"
                Sql = Sql & " AND pfuCodPessoa = pffCodPessoa"
                Sql = Sql & " AND pffCodPessoa = pfiCodPessoa"
            End If
            ' j is at least 1 here because of the earlier check, so the OR group over vtTpPess is
            ' opened and then closed.
            For i = 1 To j
                If i = 1 Then
                    Sql = Sql & " AND (pesTipoPessoa = '" & Replace(vtTpPess(i), "'", "''") & "'"
                Else
                    Sql = Sql & " OR pesTipoPessoa = '" & Replace(vtTpPess(i), "'", "''") & "'"
                End If
            Next i
            If j > 0 Then
                Sql = Sql & ")"
            End If

            'total registros
            iTotReg = 0
            ' The count query reuses the FROM and WHERE text of the data query, so the progress
            ' scale matches the same rows. For 400 rows each row adds 0.25, which reaches 100 at
            ' the last row.
            p = "SELECT COUNT(*) AS C " & Sql
            Me.dsetmte = HSIS.BDConexao.Execute(p, , 0)

            iTotReg = dsetmte.Fields("c").Value

            If iTotReg > 0 Then
                vrTotreg = 100 / iTotReg
                vrPosAtu = 0
            End If

            ' Phase 2 also selects hmvDataMovimentacao and hmvTipoMovimentacao, which the
            ' movement-month filter below needs.
            If iCAGED = 1 Then
                p = "SELECT  mteNroMatrExterno, mteNroFilial, pesNomeExtenso, pesNroFilial, pesMatrExterna,"
                p = p & " mteCodEmpresa, pesCodPessoa, pesTipoPessoa, pfiPISNumeroDigito,"
                p = p & " pfuDtInicioContrato, pffDtRescisao, pffCAGEDSegDesemprego, pffCAGEDDtRegistro "
            Else
                p = "SELECT  hmvNroMatrExterno, hmvNroFilial, pesNomeExtenso, pesNroFilial, pesMatrExterna,"
                p = p & " hmvCodEmpresa, hmvDataMovimentacao, hmvTipoMovimentacao,"
                p = p & " pesCodPessoa, pesTipoPessoa, pfiPISNumeroDigito,"
                p = p & " pfuDtInicioContrato, pffDtRescisao "
            End If
            p = p & Sql

            Me.dsetmte = HSIS.BDConexao.Execute(p, , 0)

            Do While Not dsetmte.EOF
                ' A person without a contract start date is skipped. So is one whose start, built
                ' as the year followed by a two-digit month and compared as an integer, is later
                ' than llCompetencia.
                If IsDBNull(dsetmte.Fields("pfuDtInicioContrato").Value) Then
                    GoTo proxmte
                End If
                iAAAAMM = Year(dsetmte.Fields("pfuDtInicioContrato").Value) & VB6Methods.Format6(Month(dsetmte.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                If iAAAAMM > llCompetencia Then
                    GoTo proxmte
                End If

                'restringe à competência da tela, caso o funcionário já tenha saído da empresa
                If Not VB6VariantMethods.IsNull6(dsetmte.Fields("pffDtRescisao").Value) Then
                    ' A rescission month earlier than the competence skips the person; a
                    ' rescission in or after the competence month is kept.
                    Dim iAAAAMMDemRes As Integer = Year(dsetmte.Fields("pffDtRescisao").Value) & VB6Methods.Format6(Month(dsetmte.Fields("pffDtRescisao").Value), "0#", 0, 0)
                    If iAAAAMMDemRes < llCompetencia Then
                        GoTo proxmte
                    End If
                End If


                ' In phase 1, fVerifTransf decides the row: -1 aborts, 0 skips it, and any other
                ' value records it.
                If iFase = 1 Then 'se processamento pela matr externa
                    f = fVerifTransf()
                    If (f = -1) Then
                        GoTo TratarSaida 'Erro em fVerifTransf
                    ElseIf f = 0 Then
                        GoTo proxmte
                    End If
                    GoTo move
                Else
                    ' In phase 2, a movement dated before the competence month is skipped for
                    ' types CS, FS, IS or TS. One dated after it is skipped for types CE, FE, IE
                    ' or TE. This check keeps every movement inside the competence month.
                    Dim iAAAAMMDemiss As Integer = Year(dsetmte.Fields("hmvDataMovimentacao").Value) & VB6Methods.Format6(Month(dsetmte.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                    If iAAAAMMDemiss < llCompetencia Then
                        If (dsetmte.Fields("hmvTipoMovimentacao").Value = "CS" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "FS" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "IS" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "TS") Then
                            GoTo proxmte
                        End If
                    End If
                    If iAAAAMMDemiss > llCompetencia Then
                        If (dsetmte.Fields("hmvTipoMovimentacao").Value = "CE" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "FE" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "IE" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "TE") Then
                            GoTo proxmte
                        End If
                    End If
                End If
move:

                ' Looks for an existing CAGED_TRAB row for this company, person and branch, and
                ' inserts one only when none exists. A person found by both phases, or by several
                ' movements, is therefore stored once per branch. The company key is sCodEmp even
                ' in unified mode.
                Sql = "SELECT * FROM CAGED_TRAB WHERE"
                Sql = Sql & " cgtCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
                Sql = Sql & " AND cgtCodPessoa = " & dsetmte.Fields("pesCodPessoa").Value
                If iFase = 1 Then
                    If chkProcUnif.Value = CheckBoxConstants.vbUnchecked Then
                        Sql = Sql & " AND cgtNroFilial = " & dsetmte.Fields("mteNroFilial").Value
                    Else   'processamento unificado
                        ' Unified mode replaces the source branch with the tbFilUni value of the
                        ' matching tbEmp and tbFil pair. A pair without a mapping shows a message
                        ' and stops the run.
                        vFaixa = False

                        For i = 1 To VB6ArrayMethods.UBound6(tbEmp, 1)
                            If (dsetmte.Fields("mteCodEmpresa").Value = tbEmp(i) And dsetmte.Fields("mteNroFilial").Value = tbFil(i)) Then
                                Sql = Sql & " AND cgtNroFilial = " & tbFilUni(i)

                                vFaixa = True
                            End If
                        Next i


                        If Not vFaixa Then 'não achou intervalo para o código da empresa informada
                            VB6Methods.MsgBox6("Empresa/Filial(M) sem parâmetro unificador! " & dsetmte.Fields("mteCodEmpresa").Value & "-" & dsetmte.Fields("mteNroFilial").Value, MsgBoxStyle.Critical, "CAGED")
                            GoTo TratarSaida
                        End If
                    End If
                Else
                    If chkProcUnif.Value = CheckBoxConstants.vbUnchecked Then
                        Sql = Sql & " AND cgtNroFilial = " & dsetmte.Fields("hmvNroFilial").Value
                    Else   'processamento unificado
                        vFaixa = False

                        For i = 1 To VB6ArrayMethods.UBound6(tbEmp, 1)
                            If (dsetmte.Fields("hmvCodEmpresa").Value = tbEmp(i) And dsetmte.Fields("hmvNroFilial").Value = tbFil(i)) Then
                                Sql = Sql & " AND cgtNroFilial = " & tbFilUni(i)
                                vFaixa = True
                            End If
                        Next i

                        If Not vFaixa Then 'não achou intervalo para o código da empresa informada
                            VB6Methods.MsgBox6("Empresa/Filial(H) sem parâmetro unificador! " & dsetmte.Fields("hmvCodEmpresa").Value & "-" & dsetmte.Fields("hmvNroFilial").Value, MsgBoxStyle.Critical, "CAGED")
                            GoTo TratarSaida
                        End If
                    End If
                End If

                dsetvr = HSIS.BDConexao.Execute(Sql, , 0)

                ' The branch saved here is the same one used in the lookup above, so the later
                ' per-branch query finds the person under iFilProc.
                If dsetvr.EOF Then
                    With oCagTrab
                        .CodEmpresa = sCodEmp
                        .CodPessoa = dsetmte.Fields("pesCodPessoa").Value
                        'grava em caged_trab a filial atual do cursor mte ou hmv de modo que,
                        'ao gerar arquivo caged por filial, serão acumulados somente os
                        'codpessoa/nrofilial da filial a processar
                        If iFase = 1 Then
                            If chkProcUnif.Value = CheckBoxConstants.vbUnchecked Then
                                .NroFilial = dsetmte.Fields("mteNroFilial").Value
                            Else   'processamento unificado

                                For i = 1 To VB6ArrayMethods.UBound6(tbEmp, 1)
                                    If (dsetmte.Fields("mteCodEmpresa").Value = tbEmp(i) And dsetmte.Fields("mteNroFilial").Value = tbFil(i)) Then
                                        .NroFilial = tbFilUni(i)
                                    End If
                                Next i
                            End If
                        Else
                            If chkProcUnif.Value = CheckBoxConstants.vbUnchecked Then
                                .NroFilial = dsetmte.Fields("hmvNroFilial").Value
                            Else   'processamento unificado

                                For i = 1 To VB6ArrayMethods.UBound6(tbEmp, 1)
                                    If (dsetmte.Fields("hmvCodEmpresa").Value = tbEmp(i) And dsetmte.Fields("hmvNroFilial").Value = tbFil(i)) Then
                                        .NroFilial = tbFilUni(i)
                                    End If
                                Next i
                            End If
                        End If
                        .NomeColab = dsetmte.Fields("pesNomeExtenso").Value

                        .Salva()
                        'cagedtrab indica que a pessoa foi tratada
                    End With
                End If
' Skipped rows also pass through proxmte, so the cursor advances and the progress still counts
' them.
proxmte:
                vrPosAtu = vrPosAtu + 1
                codErro = CR_fSetProgresso("Geração Caged...", 1, "Processando...Empresa " & sCodEmp, "Fase " & iFase & "/4", Round(vrPosAtu * vrTotreg))
                dsetmte.MoveNext()
                VB6Methods.DoEvents6()
            Loop
        Next iFase
        dsetmte = Nothing
        dsetvr = Nothing
        iCAGED = 0

        'zera tabela de filiais processadas
        For i = 1 To 999
            tbFilProc(i) = 0
        Next i

        ' In single-company mode the occurrence, mirror and support tables are cleared for this
        ' company only; global mode cleared them all before the loop.
        If chkGlobal.Value = CheckBoxConstants.vbUnchecked Then
            oCagOcor.CodEmpresa = sCodEmp
            oCagOcor.Exclui(0)
        End If
        If chkGlobal.Value = CheckBoxConstants.vbUnchecked Then
            oCagEsp.CodEmpresa = sCodEmp
            oCagEsp.Exclui(0)
        End If
        If chkGlobal.Value = CheckBoxConstants.vbUnchecked Then
            oCagApoio.CodEmpresa = sCodEmp
            oCagApoio.Exclui(0)
        End If
        ' The stage switches to 2, and every movement counter below restarts at zero for each
        ' company.
        vrFaseProc = 2
        'total de todos os caged afetados
        vrTot1Dia = 0
        'total de todos os caged de alteracao total
        vrTot1Empr = 0
        'total de todos os caged de reemp. afetados
        vrTotReemp = 0
        'total de todos os caged de transf. no trab. entre
        'estab.ativos do mesmo grupo afetados
        vrTotTraEn = 0
        'total de todos os caged de reint. total/parc/
        'dispensa c/ justa causa de aprend. afetados
        vrTotReInt = 0
        'total de todos os caged de termino por termino
        'de contr.determ. afetados
        vrTotPrzDet = 0
        'total de todos os caged de termino sem justa
        'causa no trabalho afetados
        vrTotSemJu = 0
        'total de todos os caged de termino com justa
        'causa no trabalho afetados
        vrTotJusCa = 0
        'total de todos os caged de termino a pedido
        vrTotEspon = 0
        'total de todos os caged de aposent. por invalidez aposentado
        vrTotApose = 0
        'total de todos os caged de morte
        vrTotMorte = 0
        'total de todos os caged de transf. no trab. entre
        'estab.de outro grupo afetados
        vrTotTraSa = 0
        'total de todos os caged de termino de contrato
        vrTotTerCo = 0
        'total de todos os caged de termino com prazo
        'estipulado em meses
        vrTotTermPrz = 0
        'total de altereção de cargo/setor
        vrTotUDia = 0
        ' The record B and C totals and lgOcorr restart per company only outside global mode.
        If chkGlobal.Value = CheckBoxConstants.vbUnchecked Then
            vr_TpB_Tot = 0
            vr_TpC_Tot = 0
            lgOcorr = 0
        End If

        vlrRemCaged = 0

        ' fGetRubVinculo runs after vlrRemCaged is zeroed; -1 aborts.
        f = fGetRubVinculo(RQVINCULOOK, "RemCaged")
        If f = -1 Then
            GoTo TratarSaida
            'Erro em fgetrubvinculo
        End If

        'total de registros da empresa em caged_trab
        iTotReg = 0
        With oCagTrab
            .CodEmpresa = sCodEmp
            ' The branch-pass progress scale uses this company's CAGED_TRAB row count. A count of
            ' zero is replaced by 1 so the division stays defined.
            iTotReg = .CalcNroRegs()
        End With
        If iTotReg > 0 Then
            vrTotreg = 100 / iTotReg
            vrPosAtu = 0
        Else
            iTotReg = 1
            vrTotreg = 100 / iTotReg
            vrPosAtu = 0
        End If

        filOcorrida = 0

        'pesquisa filiais a processar
        'ordena a pesquisa por NRO. FILIAL pois, esta será a ordem de grav. dos registros
        Sql = "SELECT * FROM FILIAL WHERE"
        ' In unified mode, branches of every company in tbEmpUnif are read. The ascending branch
        ' order becomes the order of the written records.
        If chkProcUnif.Value = CheckBoxConstants.vbUnchecked Then
            Sql = Sql & " filCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        Else 'processamento unificado
            For i = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
                If i = 1 Then
                    Sql = Sql & " (filCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
                Else
                    Sql = Sql & " OR filCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
                End If
            Next i
            Sql = Sql & ")"
        End If

        Sql = Sql & " ORDER BY filNroFilial ASC"

        dsetfil = HSIS.BDConexao.Execute(Sql, , 0)

        ' A company with no branch rows stops the run with a message.
        If dsetfil.EOF Then
            codErro = oErr.CR_Msg(149, 16, "Crítica")
            GoTo TratarSaida
        End If
Filial:
        iCAGED = 0
        'se processamento unificado, procurar faixa correspondente ao cód. empresa/filial
        'para obter o num. filial da faixa
        If chkProcUnif.Value = CheckBoxConstants.vbChecked Then
            ' In unified mode the row's company and branch pair is looked up in tbEmp and tbFil.
            ' An unmapped pair, or a unified branch already marked in tbFilProc, goes to proxfil.
            ' Otherwise the branch is marked and iFilUni takes the unified number.
            vFaixa = False
            For i = 1 To VB6ArrayMethods.UBound6(tbEmp, 1)
                If (dsetfil.Fields("FilCodEmpresa").Value = tbEmp(i) And dsetfil.Fields("FilNroFilial").Value = tbFil(i)) Then
                    If tbFilProc(tbFilUni(i)) = 1 Then
                        GoTo proxfil
                    Else
                        tbFilProc(tbFilUni(i)) = 1
                    End If
                    iFilUni = tbFilUni(i)
                    vFaixa = True
                    Exit For
                End If
            Next
            If Not vFaixa Then GoTo proxfil
        End If

        ' From here on, iFilProc is the branch number used for queries and records: the unified
        ' number, or the row's own filNroFilial.
        If chkProcUnif.Value = CheckBoxConstants.vbChecked Then
            iFilProc = iFilUni
        Else
            iFilProc = dsetfil.Fields("FilNroFilial").Value
        End If

        ' When fVrfProcFil returns 0 this branch is skipped without writing; -1 aborts.
        f = fVrfProcFil(iFilProc)
        If f = 0 Then
            GoTo proxfil
        ElseIf f = -1 Then
            GoTo TratarSaida
            'erro em fVrfProcFil
        End If

        'a variável filial_ant guarda a filial anterior de modo a gerar
        'o registro da filial seguinte quando mudar de filial

        If filOcorrida = 0 Then
            ' The first processed branch of a company writes the opening records. In global mode
            ' fGeraRegA runs only for the company in HSIS.CodEmpresa, and other companies jump
            ' straight to CarregaVariaveis. In single mode fGeraRegA always runs, after
            ' filial_conv has been loaded through fPesqFil mode 1 and fPesqPrCagFil.
            filOcorrida = 1
            If chkGlobal.Value = CheckBoxConstants.vbChecked Then

                'processamento GLOBAL: gera registro A somente na empresa corrente
                If sCodEmp = HSIS.CodEmpresa Then

                    f = fPesqFil(1, CShort(filial_conv))
                    If f = -1 Then
                        GoTo TratarSaida
                    End If

                    f = fPesqPrCagFil(CShort(filial_conv))
                    If f = -1 Then
                        GoTo TratarSaida
                    End If

                    f = fGeraRegA()
                    If f = -1 Then
                        GoTo TratarSaida
                    End If
                    GoTo CarregaVariaveis

                Else
                    GoTo CarregaVariaveis
                End If

            Else
                'processamento POR FILIAL
                f = fPesqFil(1, CShort(filial_conv))
                If f = -1 Then
                    GoTo TratarSaida
                End If
                f = fPesqPrCagFil(CShort(filial_conv))
                If f = -1 Then
                    GoTo TratarSaida
                End If
                f = fGeraRegA()
                If f = -1 Then
                    GoTo TratarSaida
                End If
' CarregaVariaveis loads branch iFilProc through fPesqFil mode 2 and fPesqPrCagFil, then calls
' fGeraRegB. filial_ant keeps the branch so that later rows can detect a change.
CarregaVariaveis:
                'NRO FILIAL SENDO PROCESSADA
                f = fPesqFil(2, CShort(iFilProc))
                If f = -1 Then
                    GoTo TratarSaida
                End If
                f = fPesqPrCagFil(CShort(iFilProc))
                If f = -1 Then
                    GoTo TratarSaida
                    'Erro em fPesqPrCagFil
                End If
                f = fGeraRegB()
                If f = -1 Then
                    GoTo TratarSaida
                    'Erro em fGeraRegB
                End If
                filial_ant = iFilProc
            End If
        Else
            'se nao for a primeira filial da empresa
            If iFilProc <> filial_ant Then
                ' On a branch change, fGeraRegSB runs before filial_ant moves on, and then the new
                ' branch's data is loaded and fGeraRegB follows. Here fPesqPrCagFil runs before
                ' fPesqFil, the reverse of the first-branch order.
                f = fGeraRegSB()
                If f = -1 Then
                    GoTo TratarSaida
                    'Erro em fGeraRegSB
                End If
                filial_ant = iFilProc
                f = fPesqPrCagFil(iFilProc)
                If f = -1 Then
                    GoTo TratarSaida
                    'Erro em fPesqPrCagFil
                End If
                f = fPesqFil(2, CShort(iFilProc))
                If f = -1 Then
                    GoTo TratarSaida
                End If
                f = fGeraRegB()
                If f = -1 Then
                    GoTo TratarSaida
                    'Erro em fGeraRegB
                End If
            End If
        End If

        'GERA CAGED DOS TRABALHADORES DA FILIAL
        Sql = "SELECT cgtCodPessoa, cgtNroFilial, cgtNomeColab,"
        ' Reads each CAGED_TRAB person of this company and branch with personal, contract and
        ' schedule data. The schedule join requires company P_EmpHorar, so a person whose schedule
        ' has no row for that company is left out.
        Sql = Sql & " pesTipoPessoa, pesMatrExterna, pesNroFilial,"
        Sql = Sql & " pesNomeExtenso, pesEndCEP,"
        Sql = Sql & " pffDtRescisao, pffCAGEDCausaResc, pffCAGEDTpAdmissao,"
        Sql = Sql & " pffNroRegistro, pffCodHorario, pffRAISTpVinculo, "
        Sql = Sql & " pffValorSalario, pffCodCargo, pffRacaCor,"
        Sql = Sql & " pfiCTPSNumero, pfiCTPSSerie, pfiCTPSEstado, pfiSexo,"
        Sql = Sql & " pfiDataNascim, pfiPISNumeroDigito, pfiGrauInstrucao, pfiCPFNumeroDigito,"
        Sql = Sql & " pfiDeficFisico, pfiTipoDeficiencia,"
        Sql = Sql & " pfuDtInicioContrato, pfuTipoSalario,"
        Sql = Sql & " GH.CHMensal, GH.CHSemanal,"
        Sql = Sql & " H.TipoJornada, pffESTpRegimeJor, pfuESCodCateg,"
        Sql = Sql & " pfuDtInicioContrato, pfuTipoSalario, mteUltSituacao, pffCAGEDSegDesemprego, pffCAGEDDtRegistro"
        Sql = Sql & " FROM CAGED_TRAB, PESSOA_PESS, PESSOA_FUNC, MATRICULA_EXTERNA, "
        Sql = Sql & " PESSOA_FIS_FUNC,  PESSOA_FISICA, RGL_HORARIO H, RGL_GRUPO_HORARIO GH"

        Sql = Sql & " WHERE  cgtCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        Sql = Sql & " AND cgtNroFilial = " & iFilProc
        Sql = Sql & " AND cgtCodPessoa = pesCodPessoa"
        Sql = Sql & " AND pesCodPessoa = pfuCodPessoa"
        Sql = Sql & " AND pfuCodPessoa = pffCodPessoa"
        Sql = Sql & " AND pffCodPessoa = pfiCodPessoa"
        Sql = Sql & " AND pffCodPessoa = mteCodPessoa"
        Sql = Sql & " AND pffCodHorario = H.CodHorario"
        Sql = Sql & " AND H.CodEmpresa = '" & Replace(P_EmpHorar, "'", "''") & "'"
        Sql = Sql & " AND H.CodEmpresa = GH.CodEmpresa"
        Sql = Sql & " AND H.CodGrupo = GH.CodGrupo"
        Sql = Sql & " ORDER BY cgtNomeColab ASC"

        dsetcgo = HSIS.BDConexao.Execute(Sql, , 0)

        iCAGED = 3
        ' fGeraRegC runs once per person in name order; -1 aborts. Progress continues on the scale
        ' built from CalcNroRegs.
        Do While Not dsetcgo.EOF
            f = fGeraRegC()
            If f = -1 Then
                GoTo TratarSaida
            End If
            vrPosAtu = vrPosAtu + 1
            codErro = CR_fSetProgresso("Geração Caged...", 1, "Processando...Empresa " & sCodEmp, "Fase 3/4", Round(vrPosAtu * vrTotreg))
            dsetcgo.MoveNext()
            VB6Methods.DoEvents6()
        Loop
' proxfil loops back to Filial while branch rows remain.
proxfil:
        dsetfil.MoveNext()
        VB6Methods.DoEvents6()
        If Not dsetfil.EOF Then GoTo Filial
        ' In single-company mode, if no branch passed the checks, the run exits without
        ' fGeraRegSB, fGeraRegSA or any output being written.
        If chkGlobal.Value = CheckBoxConstants.vbUnchecked Then
            If filOcorrida = 0 Then
                GoTo TratarSaida
            End If
        End If
        ' When RegB.cgbTpReg holds something other than a space, fGeraRegSB runs once more for the
        ' company's last branch.
        If RegB.cgbTpReg <> Space(1) Then
            f = fGeraRegSB()
            If f = -1 Then
                GoTo TratarSaida
                'Erro em fGeraRegSB
            End If
        End If

        ' Global mode returns to ProxEmp for the next company; FimPesq is reached from there once
        ' the list runs out.
        If chkGlobal.Value = CheckBoxConstants.vbChecked Then
            'processamento global, processar proxima empresa
            GoTo ProxEmp
        End If


FimPesq:
        ' fGeraRegSA runs once after all companies. The output is then written either to the
        ' single file opened earlier or by fGravaTxCAGEDFilial.
        f = fGeraRegSA()
        If f = -1 Then
            GoTo TratarSaida
            'Erro em fGeraRegSA
        End If

        iCAGED = 4
        If chkGerArqEmpFilial.Value = CheckBoxConstants.vbUnchecked Then 'gera CAGED completo
            f = fGravaTxCAGED()
            If f = -1 Then
                GoTo TratarSaida
            End If
        Else 'gera CAGED separado por Filial
            f = fGravaTxCAGEDFilial()
            If f = -1 Then
                GoTo TratarSaida
            End If
        End If

        iCAGED = 0
' Normal completion and every GoTo TratarSaida pass here. The progress window is reset, and if
' lgOcorr is 1 the occurrence report is printed, limited to sCodEmp unless the run is global.
TratarSaida:
        CR_sResetProgresso()
        Me.Refresh()
        If lgOcorr = 1 Then

            Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
            If chkGlobal.Value = CheckBoxConstants.vbChecked Then
                Report1.SelectionFormula = ""
            Else
                Report1.SelectionFormula = "{CAGED_OCORR.cgdCodEmpresa} = '" & sCodEmp & "'"
            End If

            Report1.SetFormula("", 0)
            Report1.SetFormula("NomEmpr= '" & Replace(HSIS.NomeEmpresa, "'", "''") & "'", 1)


            Report1.ReportFileName = CR_f76MontaNomeExterno("rrocag", False, 0)
            ' When printing fails, the report's own error code and message are shown.
            If Report1.Action(1) = False Then
                codErro = oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
            End If
        End If

FIM:
        ' FIM closes the file only if this run opened it, and records the audit entry on both
        ' normal and handled-error exits.
        If iArqCAGEDAberto = -1 Then VB6FileMethods.FileClose6(ArqCAGED)
        MousePointer = MousePointerConstants.vbDefault

        oAudit.CR_Registra("Geração CAGED")

        Exit Sub

TrataErro:

        ' Error 32755 only restores the pointer, and the procedure then ends without passing FIM,
        ' so neither the file close nor the audit entry runs.
        If Err.Number = 32755 Then
            MousePointer = MousePointerConstants.vbDefault

        Else
            ' Error 76 shows a path message and resumes at GeraCaged so that another file can be
            ' chosen.
            If Err.Number = 76 Then
                VB6Methods.MsgBox6("Caminho inexistente!", MsgBoxStyle.Critical, "CAGED")
                Resume GeraCaged
            End If
            ' For other errors the user's answer decides: Retry re-runs the failing statement,
            ' Ignore continues after it, and any other answer resets the progress and leaves
            ' through FIM.
            codErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualização " & sNome, 0)
            Select Case codErro
                Case MsgBoxResult.Retry
                    Resume
                Case MsgBoxResult.Ignore
                    Resume Next
            End Select
            CR_sResetProgresso()
            Me.Refresh()
            Resume FIM
        End If


    End Sub

End Class
