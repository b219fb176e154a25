' Generates and saves one S-2298 reintegration record for each matching person when the update
' button is clicked. It first checks the user's privilege and a pre-generation control, then opens
' a text summary log and reads the selections of four list boxes into arrays. Next it checks that
' the date interval lies in a single month and loads the company, branch and global parameters. It
' then walks every branch of the company and queries people whose reintegration effect date falls
' in the interval. For each person it loads the personal data into oEsoReintegracao and saves it,
' and it advances the progress bar once per branch. Aborts after the pre-generation check, the
' normal end and runtime errors all pass through Termina, which re-enables the button, closes the
' progress window and restores the cursor.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77EsoReintegracao
    Inherits VB6Form

    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        '--- Define variaveis locais
        Dim iTotReg As Integer
        ' Progress step per branch, set to 100 divided by the branch count, so 4 branches give 25
        ' per branch.
        Dim iPercent As Double
        Dim sSQL As String
        Dim oRs As ADODB.Recordset
        ' Branch numbers selected in list 0. Filling starts at index 1 and slot 0 stays unused, so
        ' UBound equals the number of selections.
        Dim vVetPossui() As Short
        Dim vVetPart() As String
        Dim iCont As Short
        Dim iQtRegProc As Integer
        Dim hArquivo As Short
        Dim dDtProcess As Date
        Dim sHrProcess As String
        Dim dpSeconds As Double
        Dim iTotRegEsocial As Integer
        ' Person codes selected in list 3, also 1-based. Its UBound is compared with the row count
        ' to end the branch loop early.
        Dim aVetPart() As Integer
        ' Categories from list 2, 1-based. If nothing is selected it holds every item in the list,
        ' so the category filter is always built from it.
        Dim aVetCateg() As String
        Dim b As Short
        Dim c As Short
        ' Starts as the final date text and is then rebuilt as the last day of that date's month.
        Dim vDtAux As Object = Nothing
        Dim iUltDia, iMes, iAno As Short
        Dim sRet As String = ""

        '------------------------------------
        On Error GoTo Trata_Erro
        '------------------------------------

        'Valida privilégio do usuário logado
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crSegGeracao, 0) = False Then
            Exit Sub
        End If
        '------------------------------------------------------
        'Verifica se o controle de geracao de eventos está ativo
        '------------------------------------------------------
        If oModObj.CR_f77CtrGerEventoPrevio("S-2298") Then
            GoTo Termina
        End If

        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        'Arquivo *.txt - Resumo da Geração
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        If hArquivo <> 0 Then
            FileClose(hArquivo)
        End If

        ' Each click creates a new summary manager, so every run writes its own log from the
        ' start.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos
        '--
        With oResumo

            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2298_"
            .CR_Formato = 0
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2298"

            Call .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            Call .CR_GravaTexto("Data Corrente: " & Today)
            Call .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The shown path is the temp directory, the prefix and the station number padded to
            ' four digits, so station 7 gives Log_S2298_0007.txt.
            Call .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2298_" & Strings.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            Call .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            Call .CR_GravaTexto(" ")

        End With
        '##########################################################################################################

        ReDim Preserve vVetPossui(0)
        ' Each selected item contributes the text before its first "-", trimmed and passed through
        ' Val. "12 - X" gives 12. An item with no "-" makes Left get a length of -1, which raises
        ' an error and jumps to Trata_Erro.
        If lstDados.Item(0).SelCount > 0 Then
            b = 0
            For iCont = 0 To lstDados.Item(0).ListCount - 1
                If lstDados.Item(0).Selected(iCont) = True Then
                    b = b + 1
                    ReDim Preserve vVetPossui(b)
                    vVetPossui(b) = Val(Trim(Strings.Left(lstDados.Item(0).List(iCont), InStr(lstDados.Item(0).List(iCont), "-") - 1)))
                End If
            Next
        End If
        '----------------------------------------------------------------
        ReDim Preserve vVetPart(0)
        If lstDados.Item(1).SelCount > 0 Then
            b = 0
            For iCont = 0 To lstDados.Item(1).ListCount - 1 'Lotação Fisica.
                If lstDados.Item(1).Selected(iCont) = True Then
                    b = b + 1
                    ReDim Preserve vVetPart(b)
                    ' Codes are kept as strings because they are later quoted inside the SQL IN
                    ' list.
                    vVetPart(b) = Trim(Strings.Left(lstDados.Item(1).List(iCont), InStr(lstDados.Item(1).List(iCont), "-") - 1))
                End If
            Next
        End If
        ReDim Preserve aVetCateg(0)
        If lstDados.Item(2).SelCount > 0 Then
            b = 0
            For iCont = 0 To lstDados.Item(2).ListCount - 1
                If lstDados.Item(2).Selected(iCont) = True Then
                    b = b + 1
                    ReDim Preserve aVetCateg(b)
                    aVetCateg(b) = Trim(Strings.Left(lstDados.Item(2).List(iCont), InStr(lstDados.Item(2).List(iCont), "-") - 1))
                End If
            Next
        Else
            ' With no category selected, every item of list 2 is taken instead.
            b = 0
            For iCont = 0 To lstDados.Item(2).ListCount - 1
                b = b + 1
                ReDim Preserve aVetCateg(b)
                aVetCateg(b) = Trim(Strings.Left(lstDados.Item(2).List(iCont), InStr(lstDados.Item(2).List(iCont), "-") - 1))
            Next
        End If
        ReDim Preserve aVetPart(0)
        If lstDados.Item(3).SelCount > 0 Then
            b = 0
            For iCont = 0 To lstDados.Item(3).ListCount - 1
                If lstDados.Item(3).Selected(iCont) = True Then
                    b = b + 1
                    ReDim Preserve aVetPart(b)
                    ' The person code is read with Val from the last 10 characters of the item
                    ' text, so a text ending in "0000001234" gives 1234.
                    aVetPart(b) = Val(Strings.Right(lstDados.Item(3).List(iCont), 10))
                End If
            Next
        End If
        '----------------------------------------------------------------
        If IsDate(txeDataInicial.FormattedText) = False Then
            oErr.CR_Msg(22, 64, "Crítica")
            Me.txeDataInicial.SetFocus()
            Exit Sub
        End If
        '--
        If IsDate(txeDataFinal.FormattedText) = False Then
            oErr.CR_Msg(22, 64, "Crítica")
            Me.txeDataFinal.SetFocus()
            Exit Sub
        End If
        '--
        If DateDiff(DateInterval.Day, CDate(Me.txeDataInicial.FormattedText), CDate(Me.txeDataFinal.FormattedText)) < 0 Then
            oErr.CR_Msg(238, 16, "Crítica")
            Me.txeDataInicial.SetFocus()
            Exit Sub
        End If
        '--
        If Month(CDate(Me.txeDataInicial.FormattedText)) <> Month(CDate(Me.txeDataFinal.FormattedText)) Or Year(CDate(Me.txeDataInicial.FormattedText)) <> Year(CDate(Me.txeDataFinal.FormattedText)) Then
            'msg
            MsgBox("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        dpSeconds = Timer()

        ' Busy-waits until Timer has advanced more than one second past dpSeconds before
        ' processing starts.
        Do

            If Timer() > dpSeconds + 1 Then
                Exit Do
            End If

        Loop

        ' Taken once, so every record saved in this run and the summary header share the same date
        ' and time.
        dDtProcess = Format6(DateAndTime.Today, "dd/mm/yyyy")
        sHrProcess = Format6(TimeOfDay, "hh:mm:ss")

        iQtRegProc = 0

        vDtAux = txeDataFinal.FormattedText
        iAno = Year(CDate(vDtAux))
        iMes = Month(CDate(vDtAux))
        iUltDia = oLib.CR_fUltimoDiaMes(iMes, iAno)
        ' Rebuilds the date from the year, month and the day returned by CR_fUltimoDiaMes. Day and
        ' month are padded with "0#", so month 3 becomes "03".
        vDtAux = Format6(Format6(iUltDia, "0#") & "/" & Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")

        ' The progress window is set up so it cannot be interrupted, and it starts at 0.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Reintegração (S-2298)"
            .CR_iTituloProcesso = "Processando..."

            oProgresso.CR_SetProgresso("", 0)
        End With

        oEmp.CR_CodEmpresa = HSIS.CodEmpresa
        oEmp.CR_TotalSet = False

        ' Loads the company. A non-zero CR_Retorno aborts through Termina.
        oEmp.CR_BuscaEmpresas()

        If oEmp.CR_Retorno <> 0 Then
            GoTo Termina
        End If

        sTipoEmpresa = oEmp.CR_TipoEmpresa

        ' Branch parameter 1 names the responsible branch. Val turns a missing or non-numeric
        ' value into 0, which aborts with a message.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        If iFilialResp = 0 Then
            MsgBox("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Termina
        End If

        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = 9
        oFilial.TotalSet = False

        ' With TotalSet False this reads only the responsible branch. Company type 1 takes the
        ' full CNPJ and any other type takes the CPF. If the read fails, sNrInEmpresa keeps the
        ' value it already had.
        oFilial.MontaSet()

        If oFilial.Retorno = 0 Then
            If Val(sTipoEmpresa) = 1 Then
                sNrInEmpresa = oFilial.CGCCompleto
            Else
                sNrInEmpresa = oFilial.CPFNumero
            End If
        End If

        oParFil.FilCodEmpresa = oFilial.CodEmpresa
        oParFil.FilNroFilial = oFilial.NroFilial
        oParFil.FilNroSequencial = 1
        ' Branch parameter sequence 1 is stored in dtIniValidade.
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            dtIniValidade = oParFil.FilConteudoParam
            Format6("01/" & Mid(dtIniValidade, 6, 2) & "/" & Mid(dtIniValidade, 1, 4), "dd/mm/yyyy")
        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        ' Sequence 20 holds the legal nature code, which later decides whether nrInscricao is
        ' truncated.
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            sNatJuridica = oParFil.FilConteudoParam
        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        ' Sequence 630 holds the environment identifier, which is copied to tpAmb on every record.
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            iIdentifAmbiente = oParFil.FilConteudoParam
        End If

        oParGlo.GloNroSequencial = 1
        oParGlo.TotalSet = False
        ' Global parameter 1 selects how the registration number (matricula) of each record is
        ' built.
        oParGlo.MontaSet()

        If oParGlo.Retorno = 0 Then
            iTipoMatricula = Val(oParGlo.GloConteudoParam)
        End If

        ' The button stays disabled until Termina, so a second click cannot start a parallel run.
        cmdAtualizacao.Enabled = False

        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.Habilitado = 9
        oFilial.TotalSet = True

        ' First pass over all enabled branches (TotalSet True), used only to count them for the
        ' progress step.
        oFilial.MontaSet()

        iTotReg = 0

        Do While oFilial.Retorno = 0
            iTotReg = iTotReg + 1
            oFilial.LeProximo()
        Loop

        ' With zero branches iPercent stays 0, and the second pass below finds nothing to read.
        If iTotReg <> 0 Then
            iPercent = 100 / iTotReg
            iCont = 0
        End If

        iTotRegEsocial = 0

        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.Habilitado = 9
        oFilial.TotalSet = True

        ' Second pass over the same branch set. Here each branch gets its own query.
        oFilial.MontaSet()

        Do While oFilial.Retorno = 0

            ' Joins the external registration with the person, functional, person-type and
            ' physical-functional tables. It excludes candidates and keeps people whose
            ' reintegration effect date lies in the interval.
            sSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, " &
                   "TIPO_PESSOA.*"
            sSQL = sSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
            sSQL = sSQL & " PESSOA_FIS_FUNC"
            ' Apostrophes are doubled so the company code stays a single SQL literal.
            sSQL = sSQL & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
            sSQL = sSQL & " AND mteNroFilial = " & oFilial.NroFilial
            sSQL = sSQL & " AND mteCodPessoa =  pesCodPessoa"
            sSQL = sSQL & " AND mteCodPessoa =  pfuCodPessoa"
            sSQL = sSQL & " AND mteCodPessoa =  pfFCodPessoa"
            sSQL = sSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
            sSQL = sSQL & " AND mteCandidato = 0"
            ' CR_FormatData formats each date literal for the database class in HSIS.BDClasse.
            sSQL = sSQL & " AND pffESReintDtEfeito >= " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
            sSQL = sSQL & " AND pffESReintDtEfeito <= " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse)

            ' Builds an IN list from index 1. The first element opens the parenthesis, so branches
            ' 3 and 7 give " AND mteNroFilial In (3,7)". Branches left out of the list still run
            ' the query, return no rows and still count toward progress.
            If lstDados.Item(0).SelCount > 0 Then
                c = UBound(vVetPossui)
                For b = 1 To c
                    If b = 1 Then
                        sSQL = sSQL & " AND mteNroFilial In (" & vVetPossui(b)
                    Else
                        sSQL = sSQL & "," & vVetPossui(b)
                    End If
                Next
                sSQL = sSQL & ")"
            End If

            If lstDados.Item(1).SelCount > 0 Then
                c = UBound(vVetPart)
                For b = 1 To c
                    If b = 1 Then
                        sSQL = sSQL & " AND pfuCodLotacao In ('" & Replace(vVetPart(b), "'", "''") & "'"
                    Else
                        sSQL = sSQL & ",'" & Replace(vVetPart(b), "'", "''") & "'"
                    End If
                Next
                sSQL = sSQL & ")"
            End If

            ' The category filter is always appended, with quoted and escaped values, since
            ' aVetCateg holds either the selection or the whole list.
            c = UBound(aVetCateg)
            For b = 1 To c
                If b = 1 Then
                    sSQL = sSQL & " AND pesTipoPessoa In ('" & Replace(aVetCateg(b), "'", "''") & "'"
                Else
                    sSQL = sSQL & ",'" & Replace(aVetCateg(b), "'", "''") & "'"
                End If
            Next
            sSQL = sSQL & ")"


            ' Person codes are numeric, so they are added unquoted.
            If lstDados.Item(3).SelCount > 0 Then
                c = UBound(aVetPart)
                For b = 1 To c
                    If b = 1 Then
                        sSQL = sSQL & " AND mteCodPessoa In (" & aVetPart(b)
                    Else
                        sSQL = sSQL & "," & aVetPart(b)
                    End If
                Next
                sSQL = sSQL & ")"
            End If

            sSQL = sSQL & " ORDER BY mteCodPessoa ASC"

            oRs = HSIS.BDConexao.Execute(sSQL)

            If oRs.EOF = False Then

                Do While oRs.EOF = False

                    ' Counts every row returned across all branches, including people later
                    ' rejected by the lookup below.
                    iTotRegEsocial = iTotRegEsocial + 1

                    '----------------------------------------------------------------
                    'Dados Pessoais
                    '----------------------------------------------------------------
                    With F_LEGAIS.oCadPes
                        .CR_iPessoaFisica = True
                        .CR_EEMCodEmpresa = oFilial.CodEmpresa
                        .CR_EEMCodPessoa = oRs.Fields("mteCodPessoa").Value

                        ' Loads the personal and then the functional data of the row's person into
                        ' F_LEGAIS.oCadPes. Every CR_ property read below comes from these
                        ' lookups.
                        .CR_BuscaDadosPessoais()

                        '----------------------------------------------------------------
                        'Dados Funcionais
                        '----------------------------------------------------------------
                        .CR_BuscaDadosFuncionais()

                        ' A person missing from the cadastre triggers a message. That row is
                        ' skipped and the loop continues with the next one.
                        If .CR_oRetorno <> 0 Then
                            MsgBox("Colaborador inexistente no cadastro! " & oRs.Fields("mteNroMatrExterno").Value & "-" & oRs.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & oRs.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                        Else

                            With oEsoReintegracao
                                sRet = ""

                                .DataGeracao = dDtProcess
                                .HoraGeracao = sHrProcess

                                .CodEmpresa = oFilial.CodEmpresa
                                .NroFilial = oFilial.NroFilial
                                .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                                .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                                .CodPessoa = oRs.Fields("mteNroMatrExterno").Value
                                .chvIdentificacao = oRs.Fields("mteCodPessoa").Value

                                ' Mode 1 uses the external number and mode 2 the functional
                                ' registration number. Mode 3 joins the company code to the person
                                ' code padded to 12 digits, so company "01" and person 345 give
                                ' "01000000000345". Any other mode asks CR_f77GetMatrESocial.
                                If iTipoMatricula = 1 Then
                                    .matricula = oRs.Fields("mteNroMatrExterno").Value
                                ElseIf iTipoMatricula = 2 Then
                                    .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                                ElseIf iTipoMatricula = 3 Then
                                    .matricula = oFilial.CodEmpresa & Format6(oRs.Fields("mteCodPessoa").Value, "000000000000")
                                Else
                                    .matricula = oModObj.CR_f77GetMatrESocial(oRs.Fields("mteCodPessoa"))
                                End If

                                ' Concatenating with 0 prefixes a "0" to the category text, so
                                ' "101" becomes "0101".
                                .ESTipoCategoria = 0 & oRs.Fields("tppESTipoCategoria").Value
                                .ESTipoVinculo = oRs.Fields("tppESTipoVinculo").Value

                                .DtInicioIntervGeracao = txeDataInicial.FormattedText
                                .DtFinalIntervGeracao = txeDataFinal.FormattedText
                                .DtGeracao = txeDataFinal.FormattedText
                                .IndExportacao = "S"
                                .Exportado = ""

                                .Evento = "S-2298"

                                .tpAmb = iIdentifAmbiente
                                .procEmi = 1
                                .verProc = "Mitadex_" & HSIS.VERSAO


                                .tpInscricao = Val(sTipoEmpresa)

                                ' For company type 1, the four legal nature codes listed keep the
                                ' full number and every other code keeps only its first 8
                                ' characters. Other types keep the number unchanged.
                                If .tpInscricao = 1 Then
                                    Select Case sNatJuridica
                                        Case 1015, 1040, 1074, 1163
                                            .nrInscricao = sNrInEmpresa
                                        Case Else
                                            .nrInscricao = Strings.Left(sNrInEmpresa, 8)
                                    End Select
                                Else
                                    .nrInscricao = sNrInEmpresa
                                End If

                                .nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso

                                .tpReintegracao = F_LEGAIS.oCadPes.CR_PFFESReintTipo
                                .nrProcJud = F_LEGAIS.oCadPes.CR_PFFESReintNrProcesso
                                .nrLeiAnistia = Val(F_LEGAIS.oCadPes.CR_PFFESReintNrLeiAnistia)

                                .dtEfeito = F_LEGAIS.oCadPes.CR_PFFESReintDtEfeito
                                .dtEfetRetorno = F_LEGAIS.oCadPes.CR_PFFESReintDtEfeitoRetorno
                                ' The court payment flag maps 1 to "S" and 2 to "N". Any other
                                ' value leaves it blank.
                                If F_LEGAIS.oCadPes.CR_PFFESReintPagtoJuizo = 1 Then
                                    .indPagtoJuizo = "S"
                                ElseIf F_LEGAIS.oCadPes.CR_PFFESReintPagtoJuizo = 2 Then
                                    .indPagtoJuizo = "N"
                                Else
                                    .indPagtoJuizo = ""
                                End If

                                ' In correction mode a previous receipt is looked up. If one is
                                ' found the record becomes a correction (2) that carries that
                                ' receipt, otherwise it stays an original (1).
                                If opRet.Item(1).Value = True Then 'retificando
                                    .VerifExistenciaRecAnterior(sRet)
                                    If sRet <> "" Then
                                        .indRetificacao = 2
                                        .nrRecibo = sRet
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If
                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If
                                .ExcluiVinc()
                                .BuscaChave()

                                ' The event id is built from the company type, nrInscricao and the
                                ' event code, so nrInscricao must already be set at this point.
                                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, CStr(.Evento))

                                .nrReciboRetorno = ""

                                '-------------------------------------------------------------------------------------------------------------------

                                iQtRegProc = iQtRegProc + 1

                                .Salva(1)

                            End With
                        End If

                    End With

                    oRs.MoveNext()

                Loop

            End If

            ' Progress is the number of branches done times iPercent, so 3 of 4 branches shows 75.
            iCont = iCont + 1

            oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & CStr(oFilial.NroFilial)
            oProgresso.CR_SetProgresso("Reintegração (S-2298)...", CShort(iCont * iPercent))

            ' When people were picked in list 3 and the rows found equal their count, the
            ' remaining branches are skipped and progress jumps to 100. With no pick, UBound is 0
            ' and this never fires.
            If iTotRegEsocial <> 0 And iTotRegEsocial = UBound(aVetPart) Then
                oProgresso.CR_SetProgresso("Reintegração (S-2298)...", 100)
                Exit Do
            End If

            oFilial.LeProximo()

            ' Lets the form repaint between branches while the loop runs.
            System.Windows.Forms.Application.DoEvents()

        Loop

        txeCompet.Text = ""
        ' The competence is the year followed by the two-digit month of the initial date.
        txeCompet.Text = CStr(Year(CDate(txeDataInicial.FormattedText))) & Format6(Month(CDate(txeDataInicial.FormattedText)), "0#")

        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        'Arquivo *.txt - Resumo da Geração
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

        If iQtRegProc Then
            ' The generation stamp is written only when at least one record was saved.
            oResumo.CR_GravaTexto("Geração " & dDtProcess & " - " & sHrProcess)
            oResumo.CR_GravaTexto(" ")
        End If

        oResumo.CR_GravaTexto("Total de Registros Processados...........: " & CStr(iQtRegProc))
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & CStr(DateAndTime.Today) & " - " & CStr(TimeOfDay))
        ' Shows the finished summary to the user.
        Call oResumo.CR_ExibeResumo(True)

        If hArquivo <> 0 Then
            FileClose(hArquivo)
        End If

        oResumo = Nothing

' Common cleanup, reached on normal end, on the early aborts after the pre-generation check, and
' after an error.
Termina:
        cmdAtualizacao.Enabled = True

        oProgresso.CR_Termina()

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
' Shows the error number and description, then resumes at Termina so the button and cursor are
' restored.
Trata_Erro:
        'Apresenta mensagem de erro
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Reintegração (S-2298)", 0)

        Resume Termina
        Resume

    End Sub
End Class
