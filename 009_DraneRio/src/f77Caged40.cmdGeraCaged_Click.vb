' Builds a CAGED text file for the competence month held in lsDtCompet, for either the current
' company or every company in the user's restriction list when chkGlobal is checked. For each
' company it first collects the workers who count for that month into a worker set through
' oCagTrab, taking them from external registrations and then from movement history. It then walks
' the company's branches and writes an A header, then a B record, the C worker records and an SB
' subtotal for each branch, and finally an SA trailer through fGravaTxCAGED. Shared form-level
' state (sCodEmp, RegB, filial_ant, tbFilProc, the running totals and lgOcorr) carries results
' between these helper calls, so their order matters. The run always ends by closing the file,
' optionally printing the occurrence report and writing an audit entry.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77Caged40
    Inherits VBLibrary.VB6Form

    Private Sub cmdGeraCaged_Click() Handles cmdGeraCaged.Click

        Dim i As Short
        Dim erro As Short
        Dim indfil2 As Short
        Dim wNomeArqTMP As String = ""
        Dim lstTpPessAux As String = ""
        Dim sCmd As String = ""
        Dim iArqAberto As Short
        Dim iNrRegs As Integer
        Dim iAno As Integer
        Dim iAnoA As Integer
        Dim iAnoH As Integer
        Dim bAux As Boolean
        Dim iFase As Short
        Dim iEtapa As Short
        Dim sTabela As String
        Dim erroVrf As Short
        Dim iTpPess As Short
        Dim iAux As Short
        Dim iAux1 As Short
        Dim indfil1 As Short
        Dim ratio As Single
        Dim contr As Integer

        ' Runtime errors go to the handler at the bottom, which can retry the statement, reopen
        ' the save dialog or close the file.
        On Error GoTo ErrorHandler_attcadast

        CR_s77SetRPreviewDim(Report1, "Geração Caged")

        'Conferência da Competencia
        If oLib.CR_fValidaCompetencia(lsDtCompet) = CRLib80.crEnumValCompetencia.crCritica Then
            erro = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        If Not (oModObj.CR_f77VerifAtivExecutada(HSIS.CodEmpresa, llCompetencia, 0, 8)) Then
            VB6Methods.MsgBox6("Existem atividades previstas para dias anteriores não realizadas! Verifique.", MsgBoxStyle.Critical, "Controle de Atividades")
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'Obtem a lista de tipos de pessoas selecionadas para processamento
        iTpPess = 0
        ' Each selected entry contributes the text before its first hyphen, so an entry
        ' "F-Funcionario" stores "F" in the 1-based vtTpPess array.
        For i = 0 To lstTpPes.ListCount - 1
            If lstTpPes.Selected(i) Then
                lstTpPessAux = lstTpPes.List(i)
                iAux = InStr(lstTpPessAux, "-")
                lstTpPessAux = VB.Left(lstTpPessAux, iAux - 1)
                iTpPess = iTpPess + 1
                vtTpPess(iTpPess) = lstTpPessAux
            End If
        Next

        'Nenhum tipo de pessoa selecionada
        If iTpPess = 0 Then
            erro = oErr.CR_Msg(264, 16, "Crítica")
            Exit Sub
        End If

        ' The trailing comma lets the company loop below find an end for the last code in the
        ' list.
        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then
            sListaEmp = oSegMgr.CR_GetStrRestricao("", 0, CRSegMgr80.crEnumTipoRestricao.crTRGeral)
            sListaEmp = sListaEmp & ","
        End If

LoopdlgFile:

        iArqAberto = 0
        CMDialog1.DialogTitle = "Salva arquivo CAGED como"
        ' With lsDtCompet "202401" the proposed name is "CGED2024.M01", taking the year from the
        ' first four characters and the month from the last two.
        CMDialog1.Filter = "CGED" & VB.Left(lsDtCompet, 4) & ".M" & VB.Right(lsDtCompet, 2)
        CMDialog1.FileName = "CGED" & VB.Left(lsDtCompet, 4) & ".M" & VB.Right(lsDtCompet, 2)
        CMDialog1.InitDir = ""
        ' With CancelError set, pressing Cancel raises error 32755, which the handler turns into a
        ' quiet exit.
        CMDialog1.CancelError = True
        CMDialog1.Action = 2
        VB6Methods.DoEvents6()
        Me.Refresh()

        wNomeArqTMP = CMDialog1.FileName

        If wNomeArqTMP = "" Then
            Exit Sub 'User cliked on the cancel button
        Else
            ArqCAGED = VB6FileMethods.FreeFile6(0)

            VB6FileMethods.FileOpen6(ArqCAGED, wNomeArqTMP, OpenMode.Output, OpenAccess.Default, OpenShare.Default, 240)
        End If

        ' The flag is set only after FileOpen6 returns, so FechaArquivo never closes a file number
        ' that failed to open.
        iArqAberto = -1

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        contOcr = 0
        codPessoaAnt = 0

        'Obter as informações da empresa
        iAux = CShort(VB.Left(lsDtCompet, 4))
        ' The previous competence is worked out by stepping the month back, so January wraps to
        ' December of the prior year: "202401" gives 2024 and 0, then 12 and 2023, and compet_ant
        ' becomes 202312.
        iAux1 = CShort(VB.Right(lsDtCompet, 2))
        iAux1 = iAux1 - 1
        If iAux1 < 1 Then
            iAux1 = 12
            iAux = iAux - 1
        End If
        compet_ant = CInt(iAux & VB6Methods.Format6(iAux1, "0#", 0, 0))

        iAux = CShort(VB.Left(lsDtCompet, 4))
        iAux1 = CShort(VB.Right(lsDtCompet, 2))
        ' For "202402" DtInicio is "01/02/2024"; the day returned by CR_fUltimoDiaMes for that
        ' month and year becomes the day part of dtFim.
        DtInicio = VB6Methods.Format6("01" & "/" & VB6Methods.Format6(iAux1, "0#", 0, 0) & "/" & iAux, "dd/mm/yyyy", 0, 0)
        dd = oLib.CR_fUltimoDiaMes(iAux1, iAux)
        dtFim = VB6Methods.Format6(dd & "/" & VB6Methods.Format6(iAux1, "0#", 0, 0) & "/" & iAux, "dd/mm/yyyy", 0, 0)


        If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbChecked Then 'Unificação Filiais
            indfil2 = fMontaProcUnif()
            If indfil2 = -1 Then GoTo ErrorHandler
        End If

        'Unificação Filiais
        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then
            oCagTrab.Exclui(1)
            oCagOcor.Exclui(1)
            'Caged espelho
            Sql = "DELETE FROM CAGED_ESPELHO"
            HSIS.BDConexao.Execute(Sql)
            'Caged apoio
            oCagApoio.Exclui(1)
        End If
        iIndEmp = 0
        iNrEmpProc = 0

        ' These totals and the occurrence flag are reset only once before the company loop, so in
        ' global mode they accumulate across all companies.
        vr_TpB_Tot = 0
        vr_TpC_Tot = 0
        lgOcorr = 0

LoopDsetmte1:
        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then
            iIndEmp = iIndEmp + 1
            ' The list is walked by comma positions: for "01,02," the first pass reads
            ' Mid(s,1,2)="01" and leaves iIndEmp on the comma at 3; the next starts at 4 and reads
            ' "02"; the third starts at 7, InStr returns 0 and the code jumps to the trailer.
            i = InStr(iIndEmp, sListaEmp, ",")
            If i = 0 Then GoTo GeraFinalA
            sCodEmp = Mid(sListaEmp, iIndEmp, i - iIndEmp)
            iNrEmpProc = iNrEmpProc + 1
            iIndEmp = i
        Else
            iNrEmpProc = iNrEmpProc + 1
            sCodEmp = HSIS.CodEmpresa
        End If

        erro = CR_fSetProgresso("Geração Caged...", 2, "Inicializando...Empresa " & sCodEmp, "", 0)

        indfil2 = fPesqPrCagEmp()
        If indfil2 = -1 Then GoTo ErrorHandler

        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            With oCagTrab
                .CodEmpresa = sCodEmp
                .Exclui(0)
            End With
        End If

        vrFaseProc = 1
        ' Stage 1 reads external registrations that are not candidates; stage 2 reads movement
        ' history. Both add to the same worker set, so one person can be reached by both.
        For iEtapa = 1 To 2
            If iEtapa = 1 Then
                iFase = 1
                Sql = " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, PESSOA_FISICA"

                ' With branch unification the stage 1 query spans every company in tbEmpUnif,
                ' while stage 2 uses the single sCodEmpUnif.
                If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    Sql = Sql & " WHERE mteCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
                Else
                    For iAux = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
                        If iAux = 1 Then
                            Sql = Sql & " WHERE (mteCodEmpresa = '" & Replace(tbEmpUnif(iAux), "'", "''") & "'"
                        Else
                            Sql = Sql & " OR mteCodEmpresa = '" & Replace(tbEmpUnif(iAux), "'", "''") & "'"
                        End If
                    Next
                    Sql = Sql & ")"
                End If
                Sql = Sql & " AND mteCandidato = 0"
                Sql = Sql & " AND mteCodPessoa = pesCodPessoa"
                Sql = Sql & " AND pesCodPessoa = pfuCodPessoa"
                Sql = Sql & " AND pfuCodPessoa = pffCodPessoa"
                Sql = Sql & " AND pffCodPessoa = pfiCodPessoa"
            Else
                iFase = 2
                Sql = " FROM HIST_MOVIMENTACAO, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, PESSOA_FISICA"

                If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then 'Unificação Filiais
                    Sql = Sql & " WHERE hmvCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
                Else
                    Sql = Sql & " WHERE hmvCodEmpresa = '" & Replace(sCodEmpUnif, "'", "''") & "'"
                End If
                Sql = Sql & " AND hmvCodPessoa = pesCodPessoa"
                Sql = Sql & " AND pesCodPessoa = pfuCodPessoa"
                Sql = Sql & " AND pfuCodPessoa = pffCodPessoa"
                Sql = Sql & " AND pffCodPessoa = pfiCodPessoa"

            End If

            ' The selected person types form one parenthesised OR group; iTpPess is at least 1
            ' here because zero selections returned earlier.
            For iAux = 1 To iTpPess
                If iAux = 1 Then
                    Sql = Sql & " AND (pesTipoPessoa = '" & Replace(vtTpPess(iAux), "'", "''") & "'"
                Else
                    Sql = Sql & " OR pesTipoPessoa = '" & Replace(vtTpPess(iAux), "'", "''") & "'"
                End If
            Next

            If iTpPess > 0 Then
                Sql = Sql & ")"
            End If


            iNrRegs = 0
            ' The count query reuses the same FROM and WHERE text so that ratio = 100 / count
            ' makes contr * ratio reach 100 at the last row; when the count is 0 the row loop does
            ' not run.
            sCmd = "SELECT COUNT(*) AS C " & Sql

            dsetmte = HSIS.BDConexao.Execute(sCmd, , 0)
            iNrRegs = dsetmte.Fields("c").Value
            If iNrRegs > 0 Then
                ratio = 100 / iNrRegs
                contr = 0
            End If

            If iFase = 1 Then
                sCmd = "SELECT  mteNroMatrExterno, mteNroFilial, pesNomeExtenso, pesNroFilial, pesMatrExterna,"
                sCmd += " mteCodEmpresa, pesCodPessoa, pesTipoPessoa, pfiPISNumeroDigito,"
                sCmd += " pfuDtInicioContrato, pffDtRescisao "
            Else

                sCmd = "SELECT  hmvNroMatrExterno, hmvNroFilial, pesNomeExtenso, pesNroFilial, pesMatrExterna,"
                sCmd += " hmvCodEmpresa, hmvDataMovimentacao, hmvTipoMovimentacao,"
                sCmd += " pesCodPessoa, pesTipoPessoa, pfiPISNumeroDigito,"
                sCmd += " pfuDtInicioContrato, pffDtRescisao "

            End If

            sCmd += Sql

            dsetmte = HSIS.BDConexao.Execute(sCmd, , 0)

            While Not dsetmte.EOF

                ' Dates are reduced to a year-month number and compared with llCompetencia, so a
                ' contract started on 15/03/2023 gives 202303.
                iAno = CInt(CStr(Year(CDate(dsetmte.Fields("pfuDtInicioContrato").Value))) & VB6Methods.Format6(Month(CDate(dsetmte.Fields("pfuDtInicioContrato").Value)), "0#", 0, 0))

                ' Workers hired after the competence month are left out.
                If iAno > llCompetencia Then GoTo Proximo_registro

                ' A null rescission date means no termination; a rescission in the competence
                ' month itself still keeps the worker.
                If Not VB6VariantMethods.IsNull6(dsetmte.Fields("pffDtRescisao").Value) Then
                    iAnoA = CInt(CStr(Year(CDate(dsetmte.Fields("pffDtRescisao").Value))) & VB6Methods.Format6(Month(CDate(dsetmte.Fields("pffDtRescisao").Value)), "0#", 0, 0))
                    If iAnoA < llCompetencia Then GoTo Proximo_registro
                End If

                If iEtapa = 1 Then
                    ' fVerifTransf returns -1 to abort the run and 0 to skip this registration;
                    ' any other value keeps it.
                    indfil2 = fVerifTransf()
                    If indfil2 = -1 Then
                        GoTo ErrorHandler
                    ElseIf indfil2 = 0 Then
                        GoTo Proximo_registro
                    End If
                Else
                    iAnoH = CInt(CStr(Year(CDate(dsetmte.Fields("hmvDataMovimentacao").Value))) & VB6Methods.Format6(Month(CDate(dsetmte.Fields("hmvDataMovimentacao").Value)), "0#", 0, 0))

                    ' Exit-type movements (CS, FS, IS, TS) dated before the month and entry-type
                    ' movements (CE, FE, IE, TE) dated after it drop the row; any movement inside
                    ' the month, and any other code, keeps it.
                    If iAnoH < llCompetencia Then
                        If dsetmte.Fields("hmvTipoMovimentacao").Value = "CS" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "FS" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "IS" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "TS" Then
                            GoTo Proximo_registro
                        End If
                    End If
                    If iAnoH > llCompetencia Then
                        If dsetmte.Fields("hmvTipoMovimentacao").Value = "CE" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "FE" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "IE" Or dsetmte.Fields("hmvTipoMovimentacao").Value = "TE" Then
                            GoTo Proximo_registro
                        End If
                    End If
                End If


                'Verificar se o trabalhador já foi setado para processamento do caged

                Sql = "SELECT * FROM CAGED_TRAB WHERE"

                Sql = Sql & " cgtCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"

                Sql &= " AND cgtCodPessoa = " & dsetmte.Fields("pesCodPessoa").Value

                If iEtapa = 1 Then
                    If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                        Sql &= " AND cgtNroFilial = " & dsetmte.Fields("mteNroFilial").Value
                    Else
                        bAux = False
                        ' No Exit For here, so if several entries match, the last one's unified
                        ' branch is the one appended; no match at all aborts the run.
                        For iAux = 1 To VB6ArrayMethods.UBound6(tbEmp, 1)
                            If dsetmte.Fields("mteCodEmpresa").Value = tbEmp(iAux) And dsetmte.Fields("mteNroFilial").Value = tbFil(iAux) Then
                                Sql = Sql & " AND cgtNroFilial = " & tbFilUni(iAux)
                                bAux = True
                            End If
                        Next
                        If Not bAux Then
                            VB6Methods.MsgBox6("Empresa/Filial(M) sem parâmetro unificador! " & dsetmte.Fields("mteCodEmpresa").Value & "-" & dsetmte.Fields("mteNroFilial").Value, MsgBoxStyle.Critical, "CAGED")
                            GoTo ErrorHandler
                        End If
                    End If
                Else
                    If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                        Sql &= " AND cgtNroFilial = " & dsetmte.Fields("hmvNroFilial").Value
                    Else
                        bAux = False
                        For iAux = 1 To VB6ArrayMethods.UBound6(tbEmp, 1)
                            If dsetmte.Fields("hmvCodEmpresa").Value = tbEmp(iAux) And dsetmte.Fields("hmvNroFilial").Value = tbFil(iAux) Then
                                Sql = Sql & " AND cgtNroFilial = " & tbFilUni(iAux)
                                bAux = True
                            End If
                        Next
                        If Not bAux Then
                            VB6Methods.MsgBox6("Empresa/Filial(H) sem parâmetro unificador! " & dsetmte.Fields("hmvCodEmpresa").Value & "-" & dsetmte.Fields("hmvNroFilial").Value, MsgBoxStyle.Critical, "CAGED")
                            GoTo ErrorHandler
                        End If
                    End If
                End If

                dsetvr = HSIS.BDConexao.Execute(Sql, , 0)

                ' Only a person not yet in the set is inserted, always under sCodEmp even when the
                ' row came from another unified company.
                If dsetvr.EOF Then

                    With oCagTrab
                        .CodEmpresa = sCodEmp
                        .CodPessoa = dsetmte.Fields("pesCodPessoa").Value
                        If iEtapa = 1 Then
                            If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                                .NroFilial = dsetmte.Fields("mteNroFilial").Value
                            Else
                                ' This repeats the mapping used for the existence check above,
                                ' which already proved that a match exists.
                                For iAux = 1 To VB6ArrayMethods.UBound6(tbEmp, 1)
                                    If dsetmte.Fields("mteCodEmpresa").Value = tbEmp(iAux) And dsetmte.Fields("mteNroFilial").Value = tbFil(iAux) Then
                                        .NroFilial = tbFilUni(iAux)
                                    End If
                                Next
                            End If
                        Else
                            If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                                .NroFilial = dsetmte.Fields("hmvNroFilial").Value
                            Else
                                For iAux = 1 To VB6ArrayMethods.UBound6(tbEmp, 1)
                                    If dsetmte.Fields("hmvCodEmpresa").Value = tbEmp(iAux) And dsetmte.Fields("hmvNroFilial").Value = tbFil(iAux) Then
                                        .NroFilial = tbFilUni(iAux)
                                    End If
                                Next
                            End If
                        End If
                        .NomeColab = dsetmte.Fields("pesNomeExtenso").Value
                        .Salva()
                    End With

                End If


Proximo_registro:

                contr = contr + 1
                ' The progress caption shows "Fase 1/4" or "Fase 2/4" depending on the stage.
                erro = CR_fSetProgresso("Geração Caged...", 1, "Processando...Empresa " & sCodEmp, "Fase " & iEtapa & "/4", contr * ratio)

                dsetmte.MoveNext()
                VB6Methods.DoEvents6()

            End While

        Next

        dsetmte = Nothing
        dsetvr = Nothing

        iFase = 0

        ' tbFilProc flags which unified branches were already written; clearing it per company
        ' lets each company emit its own branches, and branch numbers used as indexes must fall
        ' within 1 to 999.
        For i = 1 To 999
            tbFilProc(i) = 0
        Next

        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then

            With oCagOcor
                .CodEmpresa = sCodEmp
                .Exclui(0)
            End With

        End If

        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then

            With oCagEsp
                .CodEmpresa = sCodEmp
                .Exclui(0)
            End With

        End If

        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then

            With oCagApoio
                .CodEmpresa = sCodEmp
                .Exclui(0)
            End With

        End If

        vrFaseProc = 2

        ' These per-branch category totals start from zero for each company.
        vrTot1Dia = 0
        vrTot1Empr = 0
        vrTotReemp = 0
        vrTotTraEn = 0
        vrTotReInt = 0
        vrTotPrzDet = 0
        vrTotSemJu = 0
        vrTotJusCa = 0
        vrTotEspon = 0
        vrTotApose = 0
        vrTotMorte = 0
        vrTotTraSa = 0
        vrTotTerCo = 0
        vrTotTermPrz = 0
        vrTotUDia = 0
        ' In single mode the B/C totals and lgOcorr start fresh for the company; lgOcorr later
        ' decides whether the occurrence report is printed.
        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            vr_TpB_Tot = 0
            vr_TpC_Tot = 0
            lgOcorr = 0
        End If
        vlrRemCaged = 0.0#

        'REMUNERAÇÃO VALOR + XX/12 13 SALARIO
        erro = fGetRubVinculo(1, "RemCaged")
        If erro = -1 Then GoTo ErrorHandler

        iNrRegs = 0
        With oCagTrab
            .CodEmpresa = sCodEmp
            iNrRegs = .CalcNroRegs()
        End With
        ' Forcing the count to 1 when the set is empty keeps the division from being by zero.
        If iNrRegs > 0 Then
            ratio = 100 / iNrRegs
            contr = 0
        Else
            iNrRegs = 1
            ratio = 100 / iNrRegs
            contr = 0
        End If

        'Leitura das Filiais
        indfil1 = 0

        Sql = "SELECT * FROM FILIAL WHERE"
        If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then 'Unificação Filiais
            Sql = Sql & " filCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        Else
            For iAux = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
                If iAux = 1 Then
                    Sql = Sql & " (filCodEmpresa = '" & Replace(tbEmpUnif(iAux), "'", "''") & "'"
                Else
                    Sql = Sql & " OR filCodEmpresa = '" & Replace(tbEmpUnif(iAux), "'", "''") & "'"
                End If
            Next
            Sql = Sql & ")"
        End If
        ' Branches are visited in ascending branch number.
        Sql = Sql & " ORDER BY filNroFilial ASC"

        dsetfil = HSIS.BDConexao.Execute(Sql, , 0)
        ' A company without branches shows message 149 and stops the run without writing the
        ' trailer.
        If dsetfil.EOF Then
            erro = oErr.CR_Msg(149, 16, "Crítica")
            GoTo ErrorHandler
        End If
        Do While Not dsetfil.EOF
            iFase = 0
            If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbChecked Then 'Unificação Filiais
                ' Under unification several source branches map to one unified branch; only the
                ' first source branch reached writes it and the others are skipped through the
                ' tbFilProc flag.
                For iAux = 1 To VB6ArrayMethods.UBound6(tbEmp, 1)
                    If dsetfil.Fields("FilCodEmpresa").Value = tbEmp(iAux) And dsetfil.Fields("FilNroFilial").Value = tbFil(iAux) Then
                        If tbFilProc(tbFilUni(iAux)) = 1 Then
                            GoTo Proximo_Reg_Fil
                        Else
                            tbFilProc(tbFilUni(iAux)) = 1
                            iFilUni = tbFilUni(iAux)
                            Exit For
                        End If
                    End If
                Next
                ' When the For loop finishes without Exit For, iAux ends one past the upper bound,
                ' meaning this branch has no unification entry, and it is skipped without a
                ' message.
                If iAux > VB6ArrayMethods.UBound6(tbEmp, 1) Then GoTo Proximo_Reg_Fil
            End If

            If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbChecked Then 'Unificação Filiais
                iFilProc = iFilUni
            Else
                iFilProc = dsetfil.Fields("FilNroFilial").Value
            End If
            ' fVrfProcFil returns 0 to skip the branch and -1 to abort; any other value processes
            ' it.
            erroVrf = fVrfProcFil(iFilProc)
            If erroVrf = 0 Then GoTo Proximo_Reg_Fil
            If erroVrf = -1 Then
                GoTo ErrorHandler
            Else
                ' indfil1 marks the first branch accepted for this company, which opens the
                ' company's output with its header records.
                If indfil1 = 0 Then
                    indfil1 = 1
                    ' In global mode the A header is written once, only while the logged-in
                    ' company is being processed; in single mode it is always written for the
                    ' company.
                    If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        If sCodEmp = HSIS.CodEmpresa Then
                            erro = fPesqFil(1, filial_conv)
                            If erro = -1 Then
                                GoTo ErrorHandler
                            End If
                            erro = fPesqPrCagFil(filial_conv)
                            If erro = -1 Then
                                GoTo ErrorHandler
                            End If
                            erro = fGeraRegA()
                            If erro = -1 Then
                                GoTo ErrorHandler
                            End If
                        End If
                    Else
                        erro = fPesqFil(1, filial_conv)
                        If erro = -1 Then
                            GoTo ErrorHandler
                        End If
                        erro = fPesqPrCagFil(filial_conv)
                        If erro = -1 Then
                            GoTo ErrorHandler
                        End If
                        erro = fGeraRegA()
                        If erro = -1 Then
                            GoTo ErrorHandler
                        End If
                    End If
                    ' The B record of the first branch follows the header, and filial_ant
                    ' remembers the branch so a later change can be detected.
                    erro = fPesqFil(2, iFilProc)
                    If erro = -1 Then
                        GoTo ErrorHandler
                    End If
                    erro = fPesqPrCagFil(iFilProc)
                    If erro = -1 Then
                        GoTo ErrorHandler
                    End If
                    erro = fGeraRegB()
                    If erro = -1 Then
                        GoTo ErrorHandler
                    End If
                    filial_ant = iFilProc
                ElseIf iFilProc <> filial_ant Then 'mudou a filial, gerar o SubTotal
                    erro = fGeraRegSB()
                    If erro = -1 Then
                        GoTo ErrorHandler
                    End If
                    filial_ant = iFilProc
                    erro = fPesqPrCagFil(iFilProc)
                    If erro = -1 Then
                        GoTo ErrorHandler
                    End If
                    erro = fPesqFil(2, iFilProc)
                    If erro = -1 Then
                        GoTo ErrorHandler
                    End If
                    erro = fGeraRegB()
                    If erro = -1 Then
                        GoTo ErrorHandler
                    End If
                End If

                'REGISTRO 'C'
                Sql = "SELECT cgtCodPessoa, cgtNroFilial, cgtNomeColab,"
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
                Sql = Sql & " pfuDtInicioContrato, pfuTipoSalario, mteUltSituacao"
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
                iFase = 3
                While Not dsetcgo.EOF
                    'gerar referência 'C'
                    erro = fGeraRegC()
                    If erro = -1 Then
                        GoTo ErrorHandler
                    End If

                    'atualizar progress bar
                    contr = contr + 1
                    erro = CR_fSetProgresso("Geração Caged...", 1, "Processando...Empresa " & sCodEmp, "Fase 3/4", contr * ratio)

                    dsetcgo.MoveNext()
                    VB6Methods.DoEvents6()
                End While

            End If

Proximo_Reg_Fil:
            dsetfil.MoveNext()
            VB6Methods.DoEvents6()
        Loop
        ' In single mode, if no branch passed fVrfProcFil nothing was opened, so the trailer and
        ' file write are skipped.
        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            If indfil1 = 0 Then
                GoTo ErrorHandler
            End If
        End If
        ' The last branch of a company never meets a branch change, so its subtotal is closed here
        ' while RegB still holds a record type.
        If RegB.cgbTpReg <> Space(1) Then
            erro = fGeraRegSB()
            If erro = -1 Then
                GoTo ErrorHandler
            End If
        End If

        ' In global mode control returns to pick the next company code; the trailer is written
        ' only after the list runs out.
        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then
            GoTo LoopDsetmte1
        End If

GeraFinalA:
        'Gerar o Final 'A'
        erro = fGeraRegSA()
        If erro = -1 Then
            GoTo ErrorHandler
        Else

            iFase = 4

            'Grava o CAGED
            erro = fGravaTxCAGED()
            If erro = -1 Then
                GoTo ErrorHandler
            End If

            iFase = 0

        End If


' Both the normal end and every aborted step land here, so the progress bar is reset and the
' report is considered in all of them.
ErrorHandler:

        CR_sResetProgresso()
        Me.Refresh()

        ' The occurrence report is printed only when lgOcorr was set to 1, filtered to the current
        ' company in single mode and covering all companies in global mode.
        If lgOcorr = 1 Then
            Call Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
            If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then
                Report1.SelectionFormula = ""
            Else
                Report1.SelectionFormula = "{CAGED_OCORR.cgdCodEmpresa} = '" & sCodEmp & "'"
            End If
            Report1.SetFormula("", 0)
            Report1.SetFormula("NomEmpr= '" & HSIS.NomeEmpresa & "'", 1)
            Report1.ReportFileName = CR_f76MontaNomeExterno("rrocag", False, 0)
            If Not Report1.Action(1) Then
                erro = oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
            End If
        End If

FechaArquivo:
        ' Only a file that was actually opened is closed.
        If iArqAberto = -1 Then
            VB6FileMethods.FileClose6(ArqCAGED)
        End If

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The audit entry is written on every path through this point, including aborted runs and
        ' runtime errors that resume at FechaArquivo.
        oAudit.CR_Registra("Geração CAGED")

        Exit Sub
ErrorHandler_attcadast:

        ' 32755 is the cancel error raised by the dialog because CancelError is set, so nothing
        ' was opened yet and the routine just exits.
        If Err.Number = 32755 Then
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Error 76 (path not found) reopens the save dialog, and LoopdlgFile resets the open-file
        ' flag before trying again.
        If Err.Number = 76 Then
            VB6Methods.MsgBox6("Caminho inexistente!", MsgBoxStyle.Critical, "CAGED")
            Resume LoopdlgFile
        End If
        erro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualização " & sTabela, 0)
        ' The answer from CR_ExibeErros decides the path: 4 retries the failing statement and 5
        ' continues with the next one.
        Select Case erro
            Case 4 'TRY AGAIN
                Resume
            Case 5 'IGNORE
                Resume Next
        End Select

        ' Any other answer abandons the run, skipping the occurrence report, but still closes the
        ' file and records the audit.
        CR_sResetProgresso()
        Me.Refresh()
        Resume FechaArquivo

    End Sub

End Class
