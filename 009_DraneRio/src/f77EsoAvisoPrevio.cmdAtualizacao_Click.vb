' Generates eSocial S-2250 records, either advance notices or their cancellations, for the workers
' picked on the form, and writes a text summary of the run. The click handler checks the user's
' privilege and a pre-check, starts the summary, and reads the five list boxes into 1-based filter
' arrays. It validates the date range and loads company and branch parameters, which are kept in
' form-level fields. It then runs once per selected event type, walking every branch with one SQL
' query per branch and filling and saving one o77AvPrv record per qualifying row. Every exit after
' setup, including errors, goes through Sai_Processo, which closes the progress window and shows
' the summary.
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6SpecialMethods
Imports VBLibrary.VB6VariantMethods

Partial Class f77EsoAvisoPrevio
    Inherits VBLibrary.VB6Form

    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        Dim sSql As String = ""
        Dim RS As ADODB.Recordset

        Dim dtDataSist As Date
        Dim sHoraSist As String = ""
        Dim nArqLog As Short
        Dim sNrRecRetifica As String = ""

        Dim iFilDest() As Short
        Dim iFilVali() As Short
        Dim sLotacao() As String
        Dim sTipoPessoa() As String
        Dim iCodPessoa() As Integer

        Dim iEvento As Short
        Dim iTipoEvento As Short
        Dim lNumero As Integer
        Dim dPercentual As Double

        On Error GoTo Trata_Erro

        ' The privilege check comes first, so a user without execute rights leaves before any
        ' summary or dialog is created.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crSEGExecUsr, 0) Then
            Exit Sub
        End If

        ' A True result (the user declined) ends the click before the summary is made.
        If oModObj.CR_f77CtrGerEventoPrevio("S-2250") Then
            Exit Sub
        End If

        If nArqLog <> 0 Then
            FileClose6(nArqLog)
        End If
        oResumo = Nothing
        ' A fresh summary object is made on each click, so lines from an earlier run never carry
        ' into this log.
        oResumo = New CRResMgr80.CRGerenciadorResumos

        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2250_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crRESTexto
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2250"

            'Função que grava o conteudo do resumo para arquivo Texto
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The station number is left-padded and cut to four characters, so station 7 is shown
            ' as "0007" in the printed file name.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2250_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        Dim iCont1 As Short
        Dim iCont2 As Short

        ' Slot 0 of each filter array is never filled. The real entries start at index 1, which is
        ' why the SQL loops below run from 1 to UBound6.
        ReDim Preserve iFilDest(0)

        iCont1 = 0
        ' List 4 chooses the event types. Its item at position p (counting from 1) sets
        ' iFilDest(p) to p when selected and to 0 otherwise, so item 1 maps to type 1 (notice) and
        ' item 2 to type 2 (cancellation).
        If lstDados(4).SelCount > 0 Then

            For iCont2 = 0 To lstDados(4).ListCount - 1

                iCont1 = iCont1 + 1
                ReDim Preserve iFilDest(iCont1)

                If lstDados(4).Selected(iCont2) = True Then
                    iFilDest(iCont1) = iCont1
                Else
                    iFilDest(iCont1) = 0
                End If

            Next iCont2

        End If

        ' iCont1 stays 0 only when nothing in list 4 is selected. When anything is selected it
        ' ends at the list's item count, not at the number of items selected.
        If iCont1 = 0 Then
            MsgBox6("Selecione ao menos um evento para ser gerado!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ReDim Preserve iFilVali(0)

        If lstDados(0).SelCount > 0 Then

            iCont1 = 0
            For iCont2 = 0 To lstDados(0).ListCount - 1

                'Copiando somente itens selecionados
                If lstDados(0).Selected(iCont2) = True Then
                    iCont1 = iCont1 + 1
                    ReDim Preserve iFilVali(iCont1)
                    ' The branch number is the trimmed text before the first "-" passed to Val, so
                    ' an item "12 - Matriz" gives 12.
                    iFilVali(iCont1) = Val(Trim(Strings.Left(lstDados(0).List(iCont2), InStr(lstDados(0).List(iCont2), "-") - 1)))
                End If

            Next iCont2
        End If

        ReDim Preserve sLotacao(0)

        If lstDados(1).SelCount > 0 Then

            iCont1 = 0
            For iCont2 = 0 To lstDados(1).ListCount - 1

                'Copiando somente itens selecionados
                If lstDados(1).Selected(iCont2) = True Then
                    iCont1 = iCont1 + 1
                    ReDim Preserve sLotacao(iCont1)
                    ' Lotation codes are kept as trimmed text, not converted with Val, because
                    ' they are placed later as quoted SQL string literals.
                    sLotacao(iCont1) = Trim(Strings.Left(lstDados(1).List(iCont2), InStr(lstDados(1).List(iCont2), "-") - 1))
                End If

            Next iCont2
        End If

        ReDim Preserve sTipoPessoa(0)

        'Carregando as seleções selecionadas para o SET
        If lstDados(2).SelCount > 0 Then
            iCont1 = 0
            For iCont2 = 0 To lstDados(2).ListCount - 1
                'Copiando somente itens selecionados
                If lstDados(2).Selected(iCont2) = True Then
                    iCont1 = iCont1 + 1
                    ReDim Preserve sTipoPessoa(iCont1)
                    sTipoPessoa(iCont1) = Trim(Strings.Left(lstDados(2).List(iCont2), InStr(lstDados(2).List(iCont2), "-") - 1))
                End If
            Next iCont2
        Else
            iCont1 = 0
            For iCont2 = 0 To lstDados(2).ListCount - 1
                'Copiando todos
                iCont1 = iCont1 + 1
                ReDim Preserve sTipoPessoa(iCont1)
                sTipoPessoa(iCont1) = Trim(Strings.Left(lstDados(2).List(iCont2), InStr(lstDados(2).List(iCont2), "-") - 1))
            Next iCont2
        End If

        ReDim Preserve iCodPessoa(0)

        If lstDados(3).SelCount > 0 Then

            iCont1 = 0
            For iCont2 = 0 To lstDados(3).ListCount - 1

                'Copiando somente itens selecionados
                If lstDados(3).Selected(iCont2) = True Then
                    iCont1 = iCont1 + 1
                    ReDim Preserve iCodPessoa(iCont1)
                    ' The person code is read from the last 10 characters of the item, so an item
                    ' ending in "0000001234" gives 1234.
                    iCodPessoa(iCont1) = Val(Strings.Right(lstDados(3).List(iCont2), 10))
                End If

            Next iCont2

        End If

        ' Both dates must parse, the final date must not be before the initial one, and both must
        ' fall in the same month and year. A range starting in one month and ending in the next is
        ' rejected.
        If Not IsDate6(txeDataInicial.FormattedText) Then
            Call oErr.CR_Msg(22, 64, "Crítica")
            Call txeDataInicial.SetFocus()
            Exit Sub
        ElseIf Not IsDate6(txeDataFinal.FormattedText) Then
            Call oErr.CR_Msg(22, 64, "Crítica")
            Call txeDataFinal.SetFocus()
            Exit Sub
        ElseIf DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText) < 0 Then
            Call oErr.CR_Msg(238, 16, "Crítica")
            Call txeDataInicial.SetFocus()
            Exit Sub
        ElseIf Month(CDate(txeDataInicial.FormattedText)) <> Month(CDate(txeDataFinal.FormattedText)) Or Year(CDate(txeDataInicial.FormattedText)) <> Year(CDate(txeDataFinal.FormattedText)) Then
            Call MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' The hourglass set here is reset to the default only at the end of Sai_Processo.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' This waits for just over one second of Timer6 before any work starts.
        Dim dInicio As Double = Timer6()

        ' The loop also ends if Timer6 drops below its start value, as when the timer resets, so
        ' the wait cannot hang waiting for a value that will not come.
        Do
            If Timer6() > dInicio + 1 OrElse Timer6() < dInicio Then Exit Do
            System.Threading.Thread.Sleep(50)
        Loop

        ' Date and time are captured once and stamped on every record of this run, so all rows
        ' saved in one click share the same generation date and time.
        dtDataSist = CDate(Format6(Today, "dd/mm/yyyy"))
        sHoraSist = Format6(TimeOfDay, "hh:mm:ss")

        'Zerando Contador
        Dim iCont As Integer = 0

        Dim lTotal As Integer

        Dim dCont As Integer

        Dim dtAux As Object = Nothing

        Dim iAno As Short
        Dim iMes As Short
        Dim iDia As Short

        ' This builds the last day of the final date's month as a dd/mm/yyyy string. The day count
        ' comes from oLib.CR_fUltimoDiaMes for the month and year taken from the final date.
        dtAux = txeDataFinal.FormattedText
        iAno = CShort(Year(CDate(dtAux)))
        iMes = CShort(Month(CDate(dtAux)))
        iDia = oLib.CR_fUltimoDiaMes(iMes, iAno)
        dtAux = Format6(Format6(iDia, "0#") & "/" & Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")

        'Buscando o tipo da empresa
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa

            .CR_TotalSet = False
            Call .CR_BuscaEmpresas()

            ' A failed company lookup jumps to Sai_Processo, so the summary is still shown, with a
            ' total of 0.
            If .CR_Retorno <> 0 Then
                GoTo Sai_Processo
            Else
                sTipoEmpresa = .CR_TipoEmpresa
            End If

        End With

        ' Parameter 1 gives the responsible branch. Zero, including a value that Val cannot read,
        ' stops the run before any event is built.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp

        '1 - Ativas
        '0 - Inativas
        '9 - Todas
        oFilial.Habilitado = 9

        oFilial.TotalSet = False
        oFilial.MontaSet()

        If oFilial.Retorno = 0 Then
            ' Company type 1 takes the branch's full CGC number, and any other type takes its CPF
            ' number. This value later becomes nrInscricao.
            If Val(sTipoEmpresa) = 1 Then
                sNrInEmpresa = oFilial.CGCCompleto
            Else
                sNrInEmpresa = oFilial.CPFNumero
            End If
        End If

        oParFil.FilCodEmpresa = oFilial.CodEmpresa
        oParFil.FilNroFilial = oFilial.NroFilial

        ' Each oParFil read sets company, branch and sequence before MontaSet. Sequence 1 is read
        ' as the validity start, 20 as the legal nature, and 630 as the environment identifier
        ' used for tpAmb.
        oParFil.FilNroSequencial = 1

        'Buscando Inicio de Validade
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            dtIniValidade = oParFil.FilConteudoParam
            Call Format6("01/" & Mid(dtIniValidade, 6, 2) & "/" & Mid(dtIniValidade, 1, 4), "dd/mm/yyyy")
        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sNatJuridica = oParFil.FilConteudoParam
        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            iIdentifAmbiente = oParFil.FilConteudoParam
        End If

        ' The global parameter 1 chooses how the matricula field is built for each worker further
        ' down.
        oParGlo.GloNroSequencial = 1
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        If oParGlo.Retorno = 0 Then
            iTipoMatricula = Val(oParGlo.GloConteudoParam)
        End If

        ' The button stays disabled during generation and is enabled again only at Sai_Processo,
        ' which the normal end, the company-lookup exit and the error handler all reach.
        cmdAtualizacao.Enabled = False


        For iEvento = 1 To 2

            ' iFilDest must hold at least indexes 1 and 2 here. A zero slot means that event type
            ' was not selected and is skipped.
            iTipoEvento = iFilDest(iEvento)

            If iTipoEvento <> 0 Then

                'ExibeProgresso
                With oProgresso
                    .CR_iAtivaGlobal = False
                    .CR_iPermiteInterromper = False

                    Select Case iTipoEvento
                        Case 1
                            .CR_iTituloJanela = "Aviso Prévio "
                            .CR_iTituloProcesso = "Processando..."

                            ' The empty Select Case only calls CR_SetProgresso with 0, which
                            ' resets the bar before it is set to 2.
                            Select Case .CR_SetProgresso("", 0)
                            End Select

                            .CR_SetProgresso("Aviso Prévio (S-2250)...", 2)

                        Case 2
                            .CR_iTituloJanela = "Aviso Prévio"
                            .CR_iTituloProcesso = "Processando..."

                            Select Case .CR_SetProgresso("", 0)
                            End Select

                            .CR_SetProgresso("Aviso Prévio Cancelamento (S-2250)...", 2)

                    End Select
                End With

                oFilial.CodEmpresa = HSIS.CodEmpresa
                oFilial.Habilitado = 9
                oFilial.TotalSet = True
                Call oFilial.MontaSet()

                lTotal = 0
                ' This pass only counts branches to size the progress steps. It uses up the set,
                ' so MontaSet is called again below to restart from the first branch.
                Do While oFilial.Retorno = 0

                    lTotal = lTotal + 1

                    'Indo para o proximo registro
                    oFilial.LeProximo()

                Loop

                If lTotal <> 0 Then
                    ' Each branch is worth an equal share of the bar. With 4 branches dPercentual
                    ' is 25, so after the third branch the bar shows 75.
                    dPercentual = 100 / lTotal  'Calcula o Percentual de cada unidade
                    lNumero = 0
                End If

                ' dCont counts every row fetched across all branches of this event type, including
                ' rows skipped later through proximo.
                dCont = 0

                'Lendo todas as filiais do intervalo selecionado
                oFilial.CodEmpresa = HSIS.CodEmpresa
                oFilial.Habilitado = 9
                oFilial.TotalSet = True
                oFilial.MontaSet()

                Do While oFilial.Retorno = 0

                    'AVISO PRÉVIO (S-2250)
                    If iTipoEvento = 1 Then

                        ' Notices are picked by their receipt date within the form's range. Both
                        ' event types require a non-indemnified notice with a nonzero number of
                        ' notice days.
                        sSql = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*"
                        sSql = sSql & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA, SELECAO_RESCISAO"
                        ' Single quotes are doubled so that a value holding an apostrophe stays
                        ' inside its SQL string literal.
                        sSql = sSql & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"

                        sSql = sSql & " AND mteNroFilial = " & oFilial.NroFilial
                        sSql = sSql & " AND mteCodPessoa =  pesCodPessoa"
                        sSql = sSql & " AND mteCodPessoa =  pfuCodPessoa"
                        sSql = sSql & " AND mteCodPessoa =  rscCodPessoa"
                        sSql = sSql & " AND pesTipoPessoa =  tppCodTipoPessoa"
                        sSql = sSql & " AND mteCandidato = 0"

                        sSql = sSql & " AND rscAvisoIndenizado = 0"
                        sSql = sSql & " AND rscNroDiasAviso <> 0"

                        ' CR_FormatData is given the database class, so the date literal is
                        ' written in the form expected by the connected database.
                        sSql = sSql & " AND rscESDtReciboAviso >= " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
                        sSql = sSql & " AND rscESDtReciboAviso <= " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse)

                    ElseIf iTipoEvento = 2 Then

                        ' The cancellation query is the same as the notice query except that it
                        ' filters on rscESDtCancelamento instead of the receipt date.
                        sSql = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*"
                        sSql = sSql & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA, SELECAO_RESCISAO"
                        sSql = sSql & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"

                        sSql = sSql & " AND mteNroFilial = " & oFilial.NroFilial
                        sSql = sSql & " AND mteCodPessoa =  pesCodPessoa"
                        sSql = sSql & " AND mteCodPessoa =  pfuCodPessoa"
                        sSql = sSql & " AND mteCodPessoa =  rscCodPessoa"
                        sSql = sSql & " AND pesTipoPessoa =  tppCodTipoPessoa"
                        sSql = sSql & " AND mteCandidato = 0"

                        sSql = sSql & " AND rscAvisoIndenizado = 0"
                        sSql = sSql & " AND rscNroDiasAviso <> 0"

                        sSql = sSql & " AND rscESDtCancelamento >= " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
                        sSql = sSql & " AND rscESDtCancelamento <= " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse)
                    End If


                    ' The branch IN list is added only when list 0 has a selection. Built from
                    ' iFilVali, two entries 3 and 7 give " AND mteNroFilial In (3,7)".
                    If lstDados(0).SelCount > 0 Then

                        'Filtros de filiais onde o evento será gerado
                        For iCont2 = 1 To UBound6(iFilVali, 1)
                            If iCont2 = 1 Then
                                sSql = sSql & " AND mteNroFilial In (" & iFilVali(iCont2)
                            Else
                                sSql = sSql & "," & iFilVali(iCont2)
                            End If
                        Next iCont2
                        sSql = sSql & ")"

                    End If


                    If lstDados(1).SelCount > 0 Then
                        'Filtros de LOTAÇÕES

                        For iCont2 = 1 To UBound6(sLotacao, 1)
                            If iCont2 = 1 Then
                                sSql = sSql & " AND pfuCodLotacao In ('" & Replace(sLotacao(iCont2), "'", "''") & "'"
                            Else
                                sSql = sSql & ",'" & Replace(sLotacao(iCont2), "'", "''") & "'"
                            End If
                        Next iCont2
                        sSql = sSql & ")"

                    End If


                    'Carregando os tipos selecionados para o SET
                    For iCont2 = 1 To UBound6(sTipoPessoa, 1)

                        If iCont2 = 1 Then
                            sSql = sSql & " AND pesTipoPessoa In ('" & Replace(sTipoPessoa(iCont2), "'", "''") & "'"
                        Else
                            sSql = sSql & ",'" & Replace(sTipoPessoa(iCont2), "'", "''") & "'"
                        End If

                    Next iCont2
                    sSql = sSql & ")"

                    ' The person-code filter is also optional. Without a selection every worker
                    ' matching the other filters is processed.
                    If lstDados(3).SelCount > 0 Then

                        'Filtros de CODPESSOA
                        For iCont2 = 1 To UBound6(iCodPessoa, 1)
                            If iCont2 = 1 Then
                                sSql = sSql & " AND mteCodPessoa In (" & iCodPessoa(iCont2)
                            Else
                                sSql = sSql & "," & iCodPessoa(iCont2)
                            End If
                        Next iCont2
                        sSql = sSql & ")"

                    End If

                    'Ordem de processamento
                    sSql = sSql & " ORDER BY mteCodPessoa ASC"

                    RS = HSIS.BDConexao.Execute(sSql, , 0)

                    Do While Not RS.EOF

                        dCont = dCont + 1

                        ' Personal and functional data are loaded into the shared F_LEGAIS.oCadPes
                        ' object. The CPF, PIS, name and registration fields read below depend on
                        ' this load.
                        With F_LEGAIS.oCadPes
                            .CR_iPessoaFisica = True
                            .CR_EEMCodEmpresa = oFilial.CodEmpresa
                            .CR_EEMCodPessoa = RS.Fields("mteCodPessoa").Value
                            Call .CR_BuscaDadosPessoais()
                            Call .CR_BuscaDadosFuncionais()

                            'Restrição de Cadastro - 03-01-2011
                            If .CR_oRetorno <> 0 Then
                                MsgBox6("Colaborador inexistente no cadastro! " & RS.Fields("mteNroMatrExterno").Value & "-" & RS.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & RS.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                GoTo proximo
                            End If
                        End With

                        'Verifica se aguarda cadErro
                        If iIdentifAmbiente = "2" Then
                            ' Only in environment "2" is the eSocial registration check applied,
                            ' and only to rows whose tppESTipoVinculo is not 3 (null counts as 0).
                            ' A False result skips the row.
                            If If(IsNull6(RS.Fields("tppESTipoVinculo").Value), 0, RS.Fields("tppESTipoVinculo").Value) <> 3 Then
                                If CR_f77VerificaCadeSocial(ByVal6(F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito)) = False Then
                                    GoTo proximo
                                End If
                            End If
                        End If

                        ' The termination selection row is looked up by person and branch, with
                        ' the grouping and selection ID cleared. A failed lookup skips the row,
                        ' because the dates and types below are read from oSelRsc.
                        With oSelRsc
                            .CodPessoa = RS.Fields("mteCodPessoa").Value
                            .NroFilial = oFilial.NroFilial

                            .CodAgrupMatric = ""
                            .IdSelecao = ""

                            .TotalSet = False
                            Call .MontaSet(oFilial.CodEmpresa)

                            If .Retorno <> 0 Then
                                GoTo proximo
                            End If

                        End With

                        If iTipoEvento = 1 Then   'Aviso Prévio (S-2250)

                            With o77AvPrv

                                .DataGeracao = dtDataSist
                                .HoraGeracao = sHoraSist
                                .CodEmpresa = oFilial.CodEmpresa
                                .NroFilial = oFilial.NroFilial

                                .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                                .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito

                                .CodPessoa = RS.Fields("mteNroMatrExterno").Value
                                .chvIdentificacao = RS.Fields("mteCodPessoa").Value

                                'Matricula/Código Rescisão/Código Férias/Código Fechamento
                                If iTipoMatricula = 1 Then
                                    .matricula = RS.Fields("mteNroMatrExterno").Value
                                ElseIf iTipoMatricula = 2 Then
                                    .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                                ElseIf iTipoMatricula = 3 Then
                                    .matricula = oFilial.CodEmpresa & Format6(RS.Fields("mteCodPessoa").Value, "000000000000")
                                Else
                                    .matricula = oModObj.CR_f77GetMatrESocial(RS.Fields("mteCodPessoa"))
                                End If

                                ' A "0" is prepended to the category by string concatenation, so a
                                ' category of 101 is stored as "0101".
                                .ESTipoCategoria = 0 & RS.Fields("tppESTipoCategoria").Value
                                .ESTipoVinculo = RS.Fields("tppESTipoVinculo").Value

                                .DtInicioIntervGeracao = txeDataInicial.FormattedText
                                .DtFinalIntervGeracao = txeDataFinal.FormattedText

                                .DtGeracao = txeDataFinal.FormattedText
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = "S-2250"

                                .tpAmb = CShort(iIdentifAmbiente)
                                .procEmi = 1
                                .verProc = "Mitadex_" & HSIS.VERSAO

                                .tpInscricao = CShort(Val(sTipoEmpresa))

                                ' For type-1 inscriptions only the listed legal natures keep the
                                ' full number, and every other nature keeps the first 8
                                ' characters. Other inscription types always keep the full number.
                                If .tpInscricao = 1 Then
                                    Select Case sNatJuridica

                                        Case 1015, 1040, 1074, 1163  'Se FOR ORGAO PUBLICO

                                            'Inscrição do Estabelecimento da empresa CNPJ COMPLETO
                                            .nrInscricao = sNrInEmpresa

                                        Case Else

                                            'Inscrição do Estabelecimento da empresa 8 posições do CNPJ
                                            .nrInscricao = Strings.Left(sNrInEmpresa, 8)

                                    End Select
                                Else
                                    .nrInscricao = sNrInEmpresa
                                End If

                                .nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
                                ' For a notice, the occurrence date and the notice date are both
                                ' the receipt date, and the projected leave date is the
                                ' termination date. The cancellation fields are cleared below so
                                ' the record holds no data from the other event kind.
                                .dtOcorrencia = oSelRsc.ESDtReciboAviso
                                .dtAvisoPrevio = oSelRsc.ESDtReciboAviso
                                .dtProjAfastamento = oSelRsc.DataRescisao
                                .tpAvisoPrevio = oSelRsc.ESTpAvisoPrevio

                                ' The observation passes through ESO_Valida_Texto with a limit of
                                ' 255.
                                .observacao = ESO_Valida_Texto(ByVal6(oSelRsc.ESTpAvisoPrevioObs), 255)

                                .dtCancAvisoPrevio = ""
                                .motivoCancAvisoPrevio = 0

                                'Gerando Retificação
                                If opRet(1).Value = True Then

                                    .VerifExistenciaRecAnterior(iTipoEvento, sNrRecRetifica)

                                    If sNrRecRetifica <> "" Then
                                        .indRetificacao = 2
                                        .nrRecibo = sNrRecRetifica
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If


                                'Chamando a funçao que exclui o evento da tabela de leitura porque o mesmo será gerado novamente
                                Call .ExcluiVinc(iTipoEvento)

                                'Buscando a chave
                                Call .BuscaChave()
                                ' The event ID depends on the inscription number, so it must be
                                ' computed after nrInscricao is set above.
                                .idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, ByVal6(.Evento))

                                .nrReciboRetorno = ""

                                ' iCont is increased before Salva, so it counts save attempts. It
                                ' is the total printed in the summary.
                                iCont = iCont + 1

                                'Inclundo na Tabela
                                Call .Salva(1)

                            End With

                        ElseIf iTipoEvento = 2 Then   'Aviso Prévio Cancelamento (S-2250)

                            ' This branch mirrors the notice branch, but the occurrence date is
                            ' the cancellation date and the notice fields are cleared instead.
                            With o77AvPrv

                                .DataGeracao = dtDataSist
                                .HoraGeracao = sHoraSist
                                .CodEmpresa = oFilial.CodEmpresa
                                .NroFilial = oFilial.NroFilial

                                .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                                .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito

                                .CodPessoa = RS.Fields("mteNroMatrExterno").Value
                                .chvIdentificacao = RS.Fields("mteCodPessoa").Value

                                'Matricula/Código Rescisão/Código Férias/Código Fechamento
                                If iTipoMatricula = 1 Then
                                    .matricula = RS.Fields("mteNroMatrExterno").Value
                                ElseIf iTipoMatricula = 2 Then
                                    .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                                ElseIf iTipoMatricula = 3 Then
                                    .matricula = oFilial.CodEmpresa & Format6(RS.Fields("mteCodPessoa").Value, "000000000000")
                                Else
                                    .matricula = oModObj.CR_f77GetMatrESocial(RS.Fields("mteCodPessoa"))
                                End If

                                .ESTipoCategoria = 0 & RS.Fields("tppESTipoCategoria").Value
                                .ESTipoVinculo = RS.Fields("tppESTipoVinculo").Value

                                .DtInicioIntervGeracao = txeDataInicial.FormattedText
                                .DtFinalIntervGeracao = txeDataFinal.FormattedText

                                .DtGeracao = txeDataFinal.FormattedText
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = "S-2250"

                                .tpAmb = CShort(iIdentifAmbiente)
                                .procEmi = 1
                                .verProc = "Mitadex_" & HSIS.VERSAO

                                .tpInscricao = CShort(Val(sTipoEmpresa))

                                If .tpInscricao = 1 Then
                                    Select Case sNatJuridica

                                        Case 1015, 1040, 1074, 1163  'Se FOR ORGAO PUBLICO

                                            'Inscrição do Estabelecimento da empresa CNPJ COMPLETO
                                            .nrInscricao = sNrInEmpresa

                                        Case Else

                                            'Inscrição do Estabelecimento da empresa 8 posições do CNPJ
                                            .nrInscricao = Strings.Left(sNrInEmpresa, 8)

                                    End Select
                                Else
                                    .nrInscricao = sNrInEmpresa
                                End If

                                .nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
                                .dtOcorrencia = oSelRsc.ESDtCancelamento
                                .dtCancAvisoPrevio = oSelRsc.ESDtCancelamento
                                ' The cancellation reason and its observation come from the same
                                ' oSelRsc row loaded for this worker.
                                .motivoCancAvisoPrevio = oSelRsc.ESMotivoCancelamento

                                .observacao = ESO_Valida_Texto(ByVal6(oSelRsc.ESMotivoCancelamentoObs), 255)

                                .dtAvisoPrevio = ""
                                .dtProjAfastamento = ""
                                .tpAvisoPrevio = 0

                                'Gerando Retificação
                                If opRet(1).Value = True Then

                                    .VerifExistenciaRecAnterior(iTipoEvento, sNrRecRetifica)

                                    If sNrRecRetifica <> "" Then
                                        .indRetificacao = 2
                                        .nrRecibo = sNrRecRetifica
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If


                                'Chamando a funçao que exclui o evento da tabela de leitura porque o mesmo será gerado novamente
                                Call .ExcluiVinc(iTipoEvento)

                                'Buscando a chave
                                Call .BuscaChave()

                                .idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, ByVal6(.Evento))

                                .nrReciboRetorno = ""

                                iCont = iCont + 1

                                'Inclundo na Tabela
                                Call .Salva(1)

                            End With

                        End If
' Every skip inside the row loop jumps here, so each path advances the recordset and the loop
' cannot stop on one row.
proximo:

                        'Proximo registro
                        RS.MoveNext()

                        ' DoEvents6 lets the form repaint and the progress window update during
                        ' long result sets.
                        DoEvents6()
                    Loop

                    ' The bar advances once per branch, whether or not that branch returned any
                    ' rows.
                    lNumero = lNumero + 1

                    'Mostra o resultado no Progresso
                    oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial

                    If iTipoEvento = 1 Then
                        oProgresso.CR_iTituloJanela = "Aviso Prévio (S-2250)"
                        oProgresso.CR_SetProgresso("Aviso Prévio (S-2250)...", lNumero * dPercentual)
                    ElseIf iTipoEvento = 2 Then
                        oProgresso.CR_iTituloJanela = "Aviso Prévio Cancelamento (S-2250)"
                        oProgresso.CR_SetProgresso("Aviso Prévio Cancelamento (S-2250)...", lNumero * dPercentual)
                    End If

                    ' When the number of fetched rows equals the number of selected person codes,
                    ' the remaining branches are not scanned and the bar is forced to 100. With 3
                    ' codes selected, the branch that brings the third row ends the loop.
                    If dCont <> 0 And dCont = UBound6(iCodPessoa, 1) Then

                        If iTipoEvento = 1 Then
                            oProgresso.CR_iTituloJanela = "Aviso Prévio (S-2250)"
                            oProgresso.CR_SetProgresso("Aviso Prévio (S-2250)...", 100)
                            Exit Do
                        ElseIf iTipoEvento = 2 Then
                            oProgresso.CR_iTituloJanela = "Aviso Prévio Cancelamento (S-2250)"
                            oProgresso.CR_SetProgresso("Aviso Prévio Cancelamento (S-2250)...", 100)
                            Exit Do
                        Else
                            Exit Do
                        End If

                    End If

                    'Proxima filial
                    oFilial.LeProximo()

                    DoEvents6()
                Loop

            End If

            ' The slot is cleared once its event type has been handled.
            iFilDest(iEvento) = 0

        Next iEvento

        txeCompet.Text = ""
        ' The competence is the initial date's year followed by its two-digit month, so an initial
        ' date in March gives the year followed by "03".
        txeCompet.Text = Year(CDate(txeDataInicial.FormattedText)) & Format6(Month(CDate(txeDataInicial.FormattedText)), "0#")

' This point is reached by the normal end, by the failed company lookup and by Resume from the
' error handler, so the progress window is always closed and the summary always shown.
Sai_Processo:
        cmdAtualizacao.Enabled = True

        'Escondendo a janela do Progresso
        oProgresso.CR_Termina()

        ' The generation header is written only when at least one record was counted. The total
        ' line is always written, even when it is 0.
        If iCont <> 0 Then
            Call oResumo.CR_GravaTexto("Geração " & dtDataSist & " - " & sHoraSist)
            Call oResumo.CR_GravaTexto(" ")
        End If
        Call oResumo.CR_GravaTexto("Total de Registros Processados...........: " & iCont)

        Call oResumo.CR_GravaTexto(" ")
        Call oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        'Chamando o resumo
        Call oResumo.CR_ExibeResumo(True)

        If nArqLog <> 0 Then
            FileClose6(nArqLog)
        End If
        oResumo = Nothing

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        ' The error title follows the event type being processed. If the error happens before the
        ' event loop, iTipoEvento is still 0 and no error box is shown.
        If iTipoEvento = 1 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Aviso Prévio (S-2250)", 0)
        ElseIf iTipoEvento = 2 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Aviso Prévio Cancelamento (S-2250)", 0)
        End If

        ' Control returns to Sai_Processo, so the button, progress window, summary and mouse
        ' pointer are restored after an error too.
        Resume Sai_Processo
        Resume

    End Sub

End Class
