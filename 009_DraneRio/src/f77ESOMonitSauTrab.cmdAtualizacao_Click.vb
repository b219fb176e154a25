' Generates eSocial S-2220 occupational health monitoring records for the current company's
' branches, using a date interval and the list selections on the form. The click handler checks
' privileges and input, then reads company, branch and global parameters into form state:
' sTipoEmpresa, sNrInEmpresa, sNatJuridica, iIdentifAmbiente and iTipoMatricula. It walks the
' branches twice, first only to size the progress steps and then to query each branch's exams.
' Each exam row inside the interval fills and saves one oEsoMonitSau record, followed by
' oEsoMonitSauExames records for its complementary exam rows, all stamped with one run date and
' time. A text summary reports how many S-2220 records were saved, and errors go to a handler that
' shows them and resumes at the shared cleanup label.
Imports ADODB
Imports DraneRio.CR77Lib
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods


Partial Friend Class f77ESOMonitSauTrab
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Validation failures use Exit Sub before the pointer or the button is changed. Later stops
    ''' and errors go to Terminar, which re-enables the button, ends the progress window and
    ''' restores the pointer.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        Dim lPKSeqParam As Integer
        Dim dProgresso As Double
        Dim aCodUndOrgIn() As Short
        Dim aCodLotacaoIn() As String
        Dim aTipoPessoaIn() As String
        Dim sMonitorados() As Integer
        Dim iFilial As Integer
        Dim iOldFile As Short
        Dim sSQL As String
        Dim rRs As ADODB.Recordset
        Dim sHoraCorrente As String
        Dim sDataCorrente As Date
        Dim dSegInicial As Double
        Dim iCount As Integer
        Dim iCountPessoa As Integer
        Dim sPessoasContadas As String
        Dim iLoop, iLoop1 As Short
        Dim iGDia, iGMes, iGAno As Short
        Dim fQuebra_Geral As Object
        Dim sNomeMedico As String
        Dim sTelefMedico As String
        Dim sUFCRMMedico As String
        Dim iCodPessoaResp As Integer
        Dim cmdGeraEso As Boolean
        Dim sNRMedResp, sNRMedico As String
        Dim sfrmCttSST, semailSST As String
        Dim sRetificacao As String
        On Error GoTo Erro_Cmd_Atualizacao_Click
        '
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivGerencia, 0) Then Exit Sub
        '
        If oModObj.CR_f77CtrGerEventoPrevio("S-2220") = True Then
            ' When the previous-event check for S-2220 returns True, nothing is generated and
            ' control goes straight to cleanup.
            GoTo Terminar
        End If

        If iOldFile <> 0 Then
            FileClose6(iOldFile)
        End If
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos
        oResumo.CR_DirTemp = HSIS.DiretorioTemp
        oResumo.CR_NomeArquivo = "Log_S2220_"
        oResumo.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crEnumRESTipoDuplo
        oResumo.CR_NroEstacao = HSIS.NroEstacao
        oResumo.CR_Titulo = "Resumo de Geração do Evento S-2220"
        oResumo.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
        oResumo.CR_GravaTexto("Data Corrente: " & Today)
        oResumo.CR_GravaTexto("Hora Corrente: " & TimeOfDay)
        ' The path written here matches the summary's file settings: the station number is padded
        ' to four digits, so station 7 gives "Log_S2220_0007.txt" in the temp directory.
        oResumo.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2220_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
        oResumo.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
        oResumo.CR_GravaTexto(" ")
        '
        ReDim Preserve aCodUndOrgIn(0)
        ' Each list item is read as "code - description", and the trimmed text before the first
        ' "-" is kept. The arrays are 1-based with index 0 left empty, so UBound6 equals the
        ' number of kept items and is 0 when none are selected.
        If lstDados(0).SelCount > 0 Then
            iLoop1 = 0
            For iLoop = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(iLoop) = True Then
                    iLoop1 = iLoop1 + 1
                    ReDim Preserve aCodUndOrgIn(iLoop1)
                    ' Org unit codes pass through Val and CShort, so "12 - Matriz" yields 12, and
                    ' they are later placed in the SQL as unquoted numbers.
                    aCodUndOrgIn(iLoop1) = CShort(Val(Trim(Strings.Left(lstDados(0).List(iLoop), InStr(lstDados(0).List(iLoop), "-") - 1))))
                End If
            Next iLoop
        End If
        '
        ReDim Preserve aCodLotacaoIn(0)
        If lstDados(1).SelCount > 0 Then
            iLoop1 = 0
            For iLoop = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(iLoop) = True Then
                    iLoop1 = iLoop1 + 1
                    ReDim Preserve aCodLotacaoIn(iLoop1)
                    aCodLotacaoIn(iLoop1) = Trim(Strings.Left(lstDados(1).List(iLoop), InStr(lstDados(1).List(iLoop), "-") - 1))
                End If
            Next iLoop
        End If
        '
        ReDim Preserve aTipoPessoaIn(0)
        If lstDados(2).SelCount > 0 Then
            iLoop1 = 0
            For iLoop = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(iLoop) = True Then
                    iLoop1 = iLoop1 + 1
                    ReDim Preserve aTipoPessoaIn(iLoop1)
                    aTipoPessoaIn(iLoop1) = Trim(Strings.Left(lstDados(2).List(iLoop), InStr(lstDados(2).List(iLoop), "-") - 1))
                End If
            Next iLoop
        Else
            ' When no person type is selected, every listed type is collected instead, so the
            ' person-type filter in the query is built from the full list rather than left out.
            iLoop1 = 0
            For iLoop = 0 To lstDados(2).ListCount - 1
                iLoop1 = iLoop1 + 1
                ReDim Preserve aTipoPessoaIn(iLoop1)
                aTipoPessoaIn(iLoop1) = Trim(Strings.Left(lstDados(2).List(iLoop), InStr(lstDados(2).List(iLoop), "-") - 1))
            Next iLoop
        End If
        '
        ReDim Preserve sMonitorados(0)
        If lstDados(3).SelCount > 0 Then
            iLoop1 = 0
            For iLoop = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(iLoop) = True Then
                    iLoop1 = iLoop1 + 1
                    ReDim Preserve sMonitorados(iLoop1)
                    ' Monitored people are identified by the last 10 characters of the item text
                    ' read with Val, so an item ending in "0000001234" yields person 1234.
                    sMonitorados(iLoop1) = CInt(Val(Strings.Right(lstDados(3).List(iLoop), 10)))
                End If
            Next iLoop
        End If
        '
        If IsDate6(txeDataInicial.FormattedText) = False Then
            ' Both dates must parse before the interval checks run; message 22 is shown and focus
            ' returns to the field that failed.
            oErr.CR_Msg(22, vbOKOnly + vbInformation, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If
        '
        If IsDate6(txeDataFinal.FormattedText) = False Then
            oErr.CR_Msg(22, vbOKOnly + vbInformation, "Crítica")
            txeDataFinal.SetFocus()
            Exit Sub
        End If
        '
        If DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText) < 0 Then
            ' A final date earlier than the initial date is rejected with message 238.
            oErr.CR_Msg(238, vbOKOnly + vbCritical, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If
        '
        If (Month(txeDataInicial.FormattedText) <> Month(txeDataFinal.FormattedText)) Or (Year(txeDataInicial.FormattedText) <> Year(txeDataFinal.FormattedText)) Then
            ' Both dates must share month and year; the competence shown at the end is taken from
            ' the initial date alone.
            MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", vbOKOnly + vbCritical, "Crítica")
            Exit Sub
        End If
        '
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        '
        dSegInicial = Timer6
        ' Waits until more than one second has passed before taking the time stamp. The date and
        ' time taken next are written to every record of this run and to the summary.
        Do Until Timer6 > dSegInicial + 1 OrElse Timer6 < dSegInicial
            System.Threading.Thread.Sleep(50)
        Loop
        ' The date and time are taken once, after the wait above, and reused for every record and
        ' summary line of this run.
        sDataCorrente = Format6(Today, "dd/mm/yyyy")
        sHoraCorrente = Format6(TimeOfDay, "hh:mm:ss")
        iFilial = 0
        fQuebra_Geral = txeDataFinal.FormattedText
        iGAno = Year(fQuebra_Geral)
        iGMes = Month(fQuebra_Geral)
        iGDia = oLib.CR_fUltimoDiaMes(iGMes, iGAno)
        fQuebra_Geral = Format6(Format6(iGDia, "0#") & "/" & Format6(iGMes, "0#") & "/" & iGAno, "dd/mm/yyyy")
        '
        With oProgresso
            ' The progress window cannot be interrupted, so the branch loop runs until its end or
            ' its early exit.
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Atestado de Saúde Ocupacional (S-2220)"
            .CR_iTituloProcesso = "Processando..."
            '-------------------------------------------------------------------------
            .CR_SetProgresso("", 0)
            '-------------------------------------------------------------------------
        End With
        '
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            ' The company lookup supplies sTipoEmpresa, which chooses between the branch's CNPJ
            ' and CPF and sets the inscription type of every event; a nonzero return ends the run.
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then
                GoTo Terminar
            End If
            sTipoEmpresa = .CR_TipoEmpresa
        End With
        '
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        '
        If iFilialResp = 0 Then
            'Informe a filial matriz/responsável do contrato na tabela do E-social
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", vbOKOnly + vbCritical, "Crítica")
            GoTo Terminar
        End If
        '
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                ' Company type 1 takes the responsible branch's full CNPJ and any other type takes
                ' its CPF; if the branch lookup fails, sNrInEmpresa is not reassigned.
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = oFilial.CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
            End If
        End With

        With oParFil
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial
            .FilNroSequencial = 1
            .MontaSet()
            If .Retorno = 0 Then
                ' Branch parameter 1 is read into dtIniValidade; when it is missing, the value is
                ' not reassigned and the run goes on.
                dtIniValidade = .FilConteudoParam
            End If
            '
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20 'Código da Natureza Jurídica da Empresa
            .MontaSet()
            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If
            '
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Parameter 630 is required: without it the run stops, since tpAmb of every event and
            ' the environment "2" check below depend on it.
            .FilNroSequencial = 630 'Tipo de identificação do ambiente (1-Produção/ 2-Produção teste)
            .MontaSet()
            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
                GoTo Terminar
            End If
        End With
        '
        'Cód.Matric.Trab. no eSocial - conteúdo do campo:
        '1 = Numérico - Nro.Registro Empregado; 2-Alfanumérico;
        '3-ALFANUMERICO COMPOSTO (CODEMPRESA+CODPESSOA)
        'Se ficar em branco, assume a matrícula interna
        With oParGlo
            .GloNroSequencial = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                ' A missing global parameter 1 leaves iTipoMatricula unchanged, and a non-numeric
                ' one reads as 0. Any value other than 1, 2 or 3 falls to the module's own
                ' registration lookup.
                iTipoMatricula = Val(.GloConteudoParam)
            End If
        End With

        ' The button stays disabled during generation and is re-enabled only at Terminar, which
        ' error handling also reaches.
        cmdAtualizacao.Enabled = False
        '
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.Habilitado = 9
        oFilial.TotalSet = True
        oFilial.MontaSet()
        ' This first pass only counts the branches to size each progress step. With 4 branches,
        ' dProgresso is 25 and the bar shows 25, 50, 75 and 100; with no branches it stays 0.
        iCount = 0
        Do While oFilial.Retorno = 0
            iCount = iCount + 1
            oFilial.LeProximo()
        Loop
        If iCount Then
            dProgresso = 100 / iCount
            lPKSeqParam = 0
        End If
        '
        iCountPessoa = 0
        ' sPessoasContadas is a semicolon-delimited list of people already counted. Starting it
        ' with ";" lets each check search for ";code;", so code 1 is not found inside ";12;".
        sPessoasContadas = ";"
        ' The branch set is rebuilt with the same settings as the counting pass, so the progress
        ' steps match the branches visited.
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.Habilitado = 9
        oFilial.TotalSet = True
        oFilial.MontaSet()
        Do While oFilial.Retorno = 0
            ' Every returned exam row dated within the interval produces an event, not only the newest. Ordering by person,
            ' then exam date descending, keeps each person's rows together with the latest first.
            sSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
            sSQL = sSQL & " EXAME_MEDICO_PESSOA.*"
            sSQL = sSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
            sSQL = sSQL & " EXAME_MEDICO, EXAME_MEDICO_PESSOA"
            sSQL = sSQL & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
            ' Each query keeps the current branch's non-candidate registrations whose last
            ' situation is not '3', and exams of type 1 belonging to P_EmpExMed. Text values have
            ' single quotes doubled, while numeric codes are inserted as they are.
            sSQL = sSQL & " AND mteNroFilial = " & oFilial.NroFilial
            sSQL = sSQL & " AND mteCodPessoa =  pesCodPessoa"
            sSQL = sSQL & " AND mteCodPessoa =  pfuCodPessoa"
            sSQL = sSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
            sSQL = sSQL & " AND mteCandidato = 0"
            sSQL = sSQL & " AND mteUltSituacao <> '3'"
            sSQL = sSQL & " AND mteCodPessoa =  expCodPessoa"
            sSQL = sSQL & " AND expCodExameMedico =  exmCodExameMedico"
            sSQL = sSQL & " AND exmCodEmpresa = '" & Replace(P_EmpExMed, "'", "''") & "'"
            sSQL = sSQL & " AND exmTipoExame = 1"
            '
            'cláusula In ou Not In das unidades organizacionais
            If lstDados(0).SelCount > 0 Then
                For iLoop = 1 To UBound6(aCodUndOrgIn, 1)
                    If iLoop = 1 Then
                        ' The branch is also fixed by mteNroFilial equal to the current branch, so
                        ' once org units are selected, branches outside the selection return no
                        ' rows and go straight to Prox_Filial.
                        sSQL = sSQL & " AND mteNroFilial In (" & aCodUndOrgIn(iLoop)
                    Else
                        sSQL = sSQL & "," & aCodUndOrgIn(iLoop)
                    End If
                Next
                sSQL = sSQL & ")"
            End If
            '
            'cláusula In ou Not In das Lotações Funcionais
            If lstDados(1).SelCount > 0 Then
                For iLoop = 1 To UBound6(aCodLotacaoIn, 1)
                    If iLoop = 1 Then
                        sSQL = sSQL & " AND pfuCodLotacao In ('" & Replace(aCodLotacaoIn(iLoop), "'", "''") & "'"
                    Else
                        sSQL = sSQL & ",'" & Replace(aCodLotacaoIn(iLoop), "'", "''") & "'"
                    End If
                Next
                sSQL = sSQL & ")"
            End If
            '
            'cláusula In ou Not In de Tipo de Pessoa
            For iLoop = 1 To UBound6(aTipoPessoaIn, 1)
                If iLoop = 1 Then
                    sSQL = sSQL & " AND pesTipoPessoa In ('" & Replace(aTipoPessoaIn(iLoop), "'", "''") & "'"
                Else
                    sSQL = sSQL & ",'" & Replace(aTipoPessoaIn(iLoop), "'", "''") & "'"
                End If
            Next
            sSQL = sSQL & ")"
            '
            If lstDados(3).SelCount > 0 Then
                For iLoop = 1 To UBound6(sMonitorados, 1)
                    If iLoop = 1 Then
                        ' With monitored people selected, only their codes are returned, and the
                        ' early exit after each branch relies on that.
                        sSQL = sSQL & " AND mteCodPessoa In (" & sMonitorados(iLoop)
                    Else
                        sSQL = sSQL & "," & sMonitorados(iLoop)
                    End If
                Next
                sSQL = sSQL & ")"
            End If
            '
            sSQL = sSQL & " ORDER BY mteCodPessoa ASC, expDataExame DESC"
            ' An empty result skips the row loop, but Prox_Filial still advances the progress bar
            ' and runs the early-exit check.
            rRs = HSIS.BDConexao.Execute(sSQL)
            If rRs.EOF = True Then
                GoTo Prox_Filial
            End If
            '
            Do While Not rRs.EOF 'gera eventos de monitoração do trabalhador
                ' A person is counted the first time any of their rows appears, before the date
                ' check, so people whose exams all fall outside the interval still count toward
                ' the early exit.
                If InStr(sPessoasContadas, ";" & rRs.Fields("mteCodPessoa").Value & ";") = 0 Then
                    sPessoasContadas = sPessoasContadas & rRs.Fields("mteCodPessoa").Value & ";"
                    iCountPessoa = iCountPessoa + 1
                End If
                ' Rows dated before the initial date or after the final date are skipped. Both
                ' bounds are inclusive, because a DateDiff of 0 passes.
                If DateDiff6("d", txeDataInicial.FormattedText, rRs.Fields("expDataExame").Value) < 0 Or DateDiff6("d", rRs.Fields("expDataExame").Value, txeDataFinal.FormattedText) < 0 Then
                    GoTo Prox_Pessoa
                End If
                With F_LEGAIS.oCadPes
                    .CR_iPessoaFisica = True
                    .CR_EEMCodEmpresa = oFilial.CodEmpresa
                    .CR_EEMCodPessoa = rRs.Fields("mteCodPessoa").Value
                    ' Personal and functional data are loaded into F_LEGAIS.oCadPes, whose CPF,
                    ' NIS, name and registration number feed both record types below; a failed
                    ' lookup shows a message and skips the row.
                    .CR_BuscaDadosPessoais()
                    .CR_BuscaDadosFuncionais()
                    If .CR_oRetorno <> 0 Then
                        MsgBox6("Colaborador inexistente no cadastro! " & rRs.Fields("mteNroMatrExterno").Value & "-" & rRs.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rRs.Fields("mteCodPessoa").Value & ")", vbOKOnly + vbCritical, "Crítica")
                        GoTo Prox_Pessoa
                    End If
                End With
                '
                If iIdentifAmbiente = "2" Then
                    ' In environment "2", rows whose link type is not 3 (a null link counts as 0)
                    ' must also pass CR_f77VerificaCadeSocial on the worker's CPF, or the row is
                    ' skipped.
                    If If(IsNull6(rRs.Fields("tppESTipoVinculo").Value), 0, rRs.Fields("tppESTipoVinculo").Value) <> 3 Then
                        If Not CR_f77VerificaCadeSocial((F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito)) Then
                            GoTo Prox_Pessoa
                        End If
                    End If
                End If
                '
                'Busca último exame médico ocupacional já lançado de monitoração específica
                With oSauASO
                    .CodEmpresa = oFilial.CodEmpresa
                    .CodPessoa = rRs.Fields("mteCodPessoa").Value
                    .CodExameMedico = rRs.Fields("expCodExameMedico").Value
                    .DataExame = rRs.Fields("expDataExame").Value
                    .TotalSet = True
                    ' The exam must exist in the occupational exam set for this person, exam code
                    ' and date; otherwise no event is written for the row.
                    .MontaSetSauExames()
                    If .Retorno <> 0 Then
                        GoTo Prox_Pessoa
                    End If
                End With
                '
                With oEsoMonitSau
                    .tpInscricao = Val(sTipoEmpresa)
                    If .tpInscricao = 1 Then
                        ' For inscription type 1, legal natures 1015, 1040, 1074 and 1163 send the
                        ' full number, and every other nature sends only its first 8 characters.
                        Select Case sNatJuridica
                            Case 1015, 1040, 1074, 1163
                                'Entidades Empresariais com inscrição CNPJ
                                .nrInscricao = sNrInEmpresa
                            Case Else
                                'Outros órgãos
                                .nrInscricao = Strings.Left(sNrInEmpresa, 8)
                        End Select
                    Else
                        .nrInscricao = sNrInEmpresa
                    End If
                    .DataGeracao = sDataCorrente
                    .HoraGeracao = sHoraCorrente
                    .CodEmpresa = oFilial.CodEmpresa
                    .NroFilial = oFilial.NroFilial
                    .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                    .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                    .CodPessoa = rRs.Fields("mteNroMatrExterno").Value
                    ' CodPessoa receives the external registration number while chvIdentificacao
                    ' receives the person code; the complementary exam records below use the
                    ' person code for both.
                    .chvIdentificacao = rRs.Fields("mteCodPessoa").Value

                    If iTipoMatricula = 1 Then
                        .matricula = rRs.Fields("mteNroMatrExterno").Value
                    ElseIf iTipoMatricula = 2 Then
                        .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                    ElseIf iTipoMatricula = 3 Then
                        ' Type 3 joins the company code with the person code padded to 12 digits,
                        ' so company "01" and person 345 give "01000000000345". Type 1 uses the
                        ' external registration and type 2 the functional record number.
                        .matricula = oFilial.CodEmpresa & Format6(rRs.Fields("mteCodPessoa").Value, "000000000000")
                    Else
                        .matricula = oModObj.CR_f77GetMatrESocial((rRs.Fields("mteCodPessoa")))
                    End If
                    ' Prefixing "0" before CShort lets an empty category read as 0, while "101"
                    ' becomes "0101" and then 101.
                    .ESTipoCategoria = CShort("0" & rRs.Fields("tppESTipoCategoria").Value)
                    .ESTipoVinculo = rRs.Fields("tppESTipoVinculo").Value
                    .DtInicioIntervGeracao = txeDataInicial.FormattedText
                    .DtFinalIntervGeracao = txeDataFinal.FormattedText
                    ' DtGeracao takes the final date of the interval, not the run date stored in
                    ' DataGeracao.
                    .DtGeracao = txeDataFinal.FormattedText
                    .IndExportacao = "S"
                    .Exportado = ""
                    .Evento = "S-2220"
                    .tpAmb = CShort(iIdentifAmbiente)
                    .procEmi = 1
                    .verProc = "Mitadex_" & HSIS.VERSAO
                    .nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
                    .dtASO = rRs.Fields("expDataExame")
                    ' The exam type code maps to tpASO: 1 gives 0, 2 gives 8, 3 gives 1, 4 gives
                    ' 2, 5 gives 3, and 6 or 7 give 4. Any other code leaves tpASO as already set
                    ' on oEsoMonitSau, which is reused across rows.
                    Select Case rRs.Fields("expTipoExameOcup").Value
                        Case 1
                            .tpASO = 0
                        Case 2
                            .tpASO = 8
                        Case 3
                            .tpASO = 1
                        Case 4
                            .tpASO = 2
                        Case 5
                            .tpASO = 3
                        Case 6, 7
                            .tpASO = 4
                    End Select
                    ' The medical opinion on the exam row is translated through the "PARECMED"
                    ' code table, and Val turns the returned text into the result number.
                    .resultadoASO = Val(oModObj.CR_fGetCodPteCarac("PARECMED", rRs.Fields("expParecer"), 0))
                    'Busca médico
                    cmdGeraEso = oModObj.CR_f77BuscaMedicoRespMonitBio(oFilial.CodEmpresa, oFilial.NroFilial, rRs.Fields("expDataExame"), iCodPessoaResp, sNRMedResp)
                    '
                    sNRMedico = oModObj.CR_f77GetNrCrmMedico(P_EmpExMed, iCodPessoaResp)
                    ' The monitoring doctor is looked up for the branch and exam date, and the CRM
                    ' number and state are fetched for iCodPessoaResp as it stands after that
                    ' call.
                    sUFCRMMedico = oModObj.CR_f77GetUfCrmMedico(P_EmpExMed, iCodPessoaResp)
                    '
                    .nisResponsavelMonit = sNRMedResp
                    .nrCRMRespMonit = sNRMedico
                    .ufCRMRespMonit = sUFCRMMedico
                    '
                    .codCNESServSau = "" & rRs.Fields("expESCodCNES").Value
                    ' The service contact form and e-mail copied next are the values held in
                    ' sfrmCttSST and semailSST after the CNES lookup for this row's code.
                    cmdGeraEso = oModObj.CR_f77BuscaInfoCNES(.codCNESServSau, sfrmCttSST, semailSST)
                    .frmCttServSau = sfrmCttSST
                    .emailServSau = semailSST

                    '
                    '------------- Pessoas resp.SST
                    '
                    iCodPessoaResp = oModObj.CR_f77BuscaMedicoResp(oFilial.CodEmpresa, oFilial.NroFilial)
                    ' The branch's responsible doctor is looked up separately from the monitoring
                    ' doctor. Its name, CRM number and state fill the SST fields, and the contact
                    ' form is always left empty.
                    sNomeMedico = oModObj.CR_fGetNomeMedico(P_EmpExMed, iCodPessoaResp)
                    sTelefMedico = oModObj.CR_f77GetTelefMedico(P_EmpExMed, iCodPessoaResp)
                    sNRMedico = oModObj.CR_f77GetNrCrmMedico(P_EmpExMed, iCodPessoaResp)
                    sUFCRMMedico = oModObj.CR_f77GetUfCrmMedico(P_EmpExMed, iCodPessoaResp)
                    .nomeMedico = sNomeMedico
                    .frmCttMedico = ""
                    .nrCRM = sNRMedico
                    .ufCRM = sUFCRMMedico

                    ' When BuscaRetificacao returns True, the event is sent as a rectification (2)
                    ' with the receipt number it returned; otherwise it is an original (1) with no
                    ' receipt.
                    cmdGeraEso = .BuscaRetificacao(sRetificacao)
                    If cmdGeraEso = True Then
                        .indRetificacao = 2 'retificação
                        .nrRecibo = sRetificacao
                    Else
                        .indRetificacao = 1 'original
                        .nrRecibo = ""
                    End If
                    ' ExcluiVinc and BuscaChave run before the identifier is built. The BuscaChave
                    ' result is not checked here, so Salva(1) runs for every row that reaches this
                    ' point.
                    .ExcluiVinc()
                    '
                    .BuscaChave()
                    '
                    .nrReciboRetorno = ""
                    ' The event identifier is built from the inscription type, the inscription
                    ' number and the event code.
                    .idEvento = oModObj.CR_f77GetIdEvento((Val(sTipoEmpresa)), .nrInscricao, (.Evento))
                    ' iFilial counts saved S-2220 records, not branches, and becomes the total
                    ' printed in the summary.
                    iFilial = iFilial + 1
                    .Salva(1)
                End With

Prox_SauAso:    'gera eventos referente aos resultados dos exames complementares
                ' The same exam is read again from its start so all its rows can be walked. Only
                ' rows with TipoReg 3 produce complementary exam records; the others are passed
                ' over.
                With oSauASO
                    .CodEmpresa = oFilial.CodEmpresa
                    .CodPessoa = rRs.Fields("mteCodPessoa").Value
                    .CodExameMedico = rRs.Fields("expCodExameMedico").Value
                    .DataExame = rRs.Fields("expDataExame").Value
                    .TotalSet = True
                    .MontaSetSauExames()
                    Do While oSauASO.Retorno = 0
                        If .TipoReg <> 3 Then
                            GoTo Prox_SauEsoExame
                        End If
                        With oEsoMonitSauExames
                            .DataGeracao = sDataCorrente
                            .HoraGeracao = sHoraCorrente
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial
                            .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                            .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                            .CodPessoa = rRs.Fields("mteCodPessoa").Value
                            .chvIdentificacao = rRs.Fields("mteCodPessoa").Value
                            .matricula = rRs.Fields("mteNroMatrExterno").Value
                            ' The ASO date and type are copied from the main event just filled for
                            ' this row, so both records agree.
                            .dtASO = oEsoMonitSau.dtASO
                            .tpASO = oEsoMonitSau.tpASO
                            .codExame = oSauASO.CodExameMedicoCompl
                            .dtExame = oSauASO.DataExameCompl
                            .descExame = oSauASO.DenomExame
                            .procRealizado = oSauASO.ESprocRealizado
                            oExMdPes.CodPessoa = rRs.Fields("mteCodPessoa").Value
                            oExMdPes.CodExameMedico = oSauASO.CodExameMedicoCompl
                            oExMdPes.DataExame = oSauASO.DataExameCompl
                            oExMdPes.TotalSet = False
                            ' Details of the complementary exam come from the person's exam record
                            ' for that code and date in P_EmpExMed. If it is not found, the
                            ' observation, interpretation, order, result and monitoring dates are
                            ' not reassigned.
                            oExMdPes.MontaSet(P_EmpExMed, "", 0, 0)
                            If oExMdPes.Retorno = 0 Then
                                .ObsProc = oExMdPes.ObsProcMedTerap
                                .interprExm = oExMdPes.InterCpl
                                ' ordemExame is 1 when ExameRefSeq is 1, and 2 for any other
                                ' value.
                                .ordemExame = If(oExMdPes.ExameRefSeq = 1, 1, 2)
                                ' A normal result (1) gives 1. An altered result (2) gives 3 when
                                ' stable (ResEstAgr 1) or 4 otherwise, and any other value gives
                                ' 2, the not-performed case.
                                If oExMdPes.ResNorAlt = 1 Then
                                    .indResultado = 1
                                ElseIf oExMdPes.ResNorAlt = 2 Then
                                    If oExMdPes.ResEstAgr = 1 Then 'Estável
                                        .indResultado = 3
                                    Else 'Agravado
                                        .indResultado = 4
                                    End If
                                Else ' Exame complementar não realizado
                                    .indResultado = 2
                                End If
                                .DtIniMonitoracao = oExMdPes.DtIniMonitoracao
                                .DtFimMonitoracao = oExMdPes.DtFimMonitoracao
                            End If
                            ' A complementary exam record is saved only when BuscaChave reports no
                            ' existing key, so an existing record with the same key is not saved
                            ' again.
                            If .BuscaChave() = False Then
                                .Salva(1)
                            End If

                        End With
Prox_SauEsoExame:
                        ' Skipped rows jump to just before this call, so the exam set still
                        ' advances for them.
                        oSauASO.LeProximoSauExames()
                    Loop
                End With
Prox_Pessoa:
                ' Every skip inside the row loop lands here, so the recordset advances for each
                ' row.
                rRs.MoveNext()
            Loop
Prox_Filial:
            ' Progress is the number of branches done times the step; with 4 branches, the third
            ' gives CShort(3 × 25) = 75.
            lPKSeqParam = lPKSeqParam + 1
            oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
            oProgresso.CR_SetProgresso("Atestado de Saúde Ocupacional (S-2220)...", CShort(lPKSeqParam * dProgresso))
            ' iCountPessoa counts distinct people returned across all branches so far. When
            ' monitored staff are selected, scanning stops once that count equals the number of
            ' selected people. With none selected, UBound6 is 0 and the iCountPessoa <> 0 guard
            ' keeps the loop going.
            If iCountPessoa <> 0 And iCountPessoa = UBound6(sMonitorados, 1) Then
                oProgresso.CR_SetProgresso("Atestado de Saúde Ocupacional (S-2220)...", 100)
                Exit Do
            End If
            ' DoEvents6 keeps the form responsive between branches.
            oFilial.LeProximo()
            DoEvents6()
        Loop
        '
        txeCompet.Text = ""
        ' The competence shown is the initial date's year followed by its two-digit month, so
        ' month 3 ends in "03".
        txeCompet.Text = Year(txeDataInicial.FormattedText) & Format6(Month(txeDataInicial.FormattedText), "0#")
        '
        If iFilial Then
            oResumo.CR_GravaTexto("Geração " & sDataCorrente & " - " & sHoraCorrente)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & iFilial)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        ' The summary is shown and released; paths that jump to Terminar before this point do not
        ' show it.
        oResumo.CR_ExibeResumo(True)
        If iOldFile <> 0 Then
            FileClose6(iOldFile)
        End If
        oResumo = Nothing
        '
Terminar:
        ' Terminar is reached after success, after early stops and after errors, so it returns the
        ' form to a usable state.
        cmdAtualizacao.Enabled = True
        oProgresso.CR_Termina()
        '
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro_Cmd_Atualizacao_Click:
        ' The error number and description are shown, and control resumes at Terminar for the
        ' cleanup.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atestado de Saúde Ocupacional (S-2220)", 0)
        Resume Terminar
        Resume
        '
    End Sub
End Class
