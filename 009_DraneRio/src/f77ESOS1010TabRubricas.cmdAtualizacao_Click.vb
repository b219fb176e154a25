' Builds the S-1010 rubric table rows for eSocial when the update button is clicked, and writes a
' summary log and a progress window as it goes. The handler checks the user's privilege and a
' prior-event guard. It then reads the company, the matrix branch and that branch's parameters,
' and walks the branch set and, inside it, every rubric of P_EmpRubrica. For each rubric with a
' nonzero nature it loads the previous history, copies the rubric and its process links into
' oEsoS1010, compares each value with an H-prefixed history field and records every difference in
' a 200-digit change key. New rubrics become inclusion rows, while changed ones become an
' inclusion plus either an exclusion or an alteration of the old validity period. Values not
' declared here, such as iFilialResp, sTipoEmpresa, dtIniValidade, bHistAnterior and the history
' fields, are shared with sBuscaHistorico and the other form methods, so the order of the calls
' below matters.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS1010TabRubricas
	Inherits VBLibrary.VB6Form
	
    ''' <summary>
    ''' Runs the whole generation in a single pass, and On Error sends every runtime error to ERRO.
    ''' ERRO shows the error and resumes at the shared cleanup labels, so the progress window is
    ''' closed on both the normal and the failed path. The only return that skips that cleanup is
    ''' the privilege failure, which happens before the progress window is configured.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        Dim iNum As Short
        Dim iCodCritica As Short
        ' Change flags indexed 0 to 200, giving 201 slots. Slot 0 is cleared but never written
        ' into a key, because keys are built from slots 1 to 200, so every change key is exactly
        ' 200 characters long and character n reflects slot n.
        Dim iIdentCritica(200) As Short
        Dim bAlterou As Boolean
        ' Holds the run's hh:mm:ss text, taken once after the short wait below and copied into
        ' HoraGeracao on every row saved in this run, including reloaded exclusion and alteration
        ' rows.
        Dim sTime As String = ""

        Dim nDB As Short
        Dim lRub As Integer
        ' Stays True until at least one rubric reaches the new-record branch or the changed-record
        ' branch. After the loop it decides whether the "not generated" line goes into the
        ' summary.
        Dim bNaoGerou As Boolean
        ' Counters of rows actually saved, one per kind. They rise only when BuscaChave finds no
        ' stored row with the same key, so a rerun that meets existing keys saves nothing and adds
        ' nothing to the totals.
        Dim nAltReg As Integer
        Dim nIncReg As Integer
        Dim nExcReg As Integer
        Dim dDataGeracao As Date
        Dim dInicio As Double
        ' Progress step per rubric, equal to 100 divided by the rubric count of the branch. With
        ' 40 rubrics each step is 2.5, so after 10 rubrics the bar shows 25 and after the 40th it
        ' shows 100.
        Dim dPercentual As Double
        ' Rubrics handled so far in the processing loop, including those skipped for nature 0;
        ' multiplied by the step to feed the progress bar.
        Dim lContAux As Integer
        Dim sTpRub As String = ""
        Dim sTipoAmbiente As String = ""
        Dim sTipoInscricao As String = ""
        Dim sInscricaoMatriz As String = ""

        On Error GoTo ERRO
        If nDB <> 0 Then
            VB6FileMethods.FileClose6(nDB)
        End If
        ' The summary object is released and recreated on every click, so each run starts its own
        ' header, counters and closing lines.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos

        With oResumo
            ' The summary is given the temp directory, a file-name prefix, the station number and
            ' a title before any text is written. The path echoed a few lines below repeats the
            ' same prefix by hand, so a change to one must be mirrored in the other.
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1010_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crMesAno
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1010"
            ' The header lines record the company code and name, the current date and time and the
            ' log path, followed by a separator and a blank line; they are written before the
            ' privilege check, so they exist even when the run stops early.
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & VB.Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The station number is left-padded to four digits by prefixing "0000" and keeping the
            ' rightmost four characters, so station 7 prints as "0007" and station 12345 as
            ' "2345".
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1010_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' Requires the alter privilege. A failure leaves the handler before the progress window is
        ' configured, so the cleanup at CR_T_SAI is not needed on this path.
        If Not CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) Then
            Exit Sub
        End If

        ' When the prior-event check returns True, generation is skipped and control goes straight
        ' to the cleanup at CR_T_SAI, so no rows and no totals are written for this click.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1010") Then
            GoTo CR_T_SAI
        End If

        ' Waits in 50 ms sleeps until the timer has moved more than one second past its starting
        ' value. The second condition ends the wait if the timer drops below the start, as a
        ' midnight reset of a seconds-since-midnight timer would cause, so the loop cannot spin
        ' forever around midnight. The time captured right after the wait therefore falls in a
        ' later second than the start of the wait.
        dInicio = VB6Methods.Timer6()
        Do Until VB6Methods.Timer6() > dInicio + 1 OrElse VB6Methods.Timer6() < dInicio
            System.Threading.Thread.Sleep(50)
        Loop

        bNaoGerou = True
        nAltReg = 0
        nExcReg = 0
        nIncReg = 0
        ' The date and time are captured once, so every row saved in this run carries the same
        ' DataGeracao and HoraGeracao, and the summary line after the loop repeats them. The date
        ' passes through a "dd/mm/yyyy" string, which drops any time part before it is stored in
        ' the Date variable.
        dDataGeracao = VB6Methods.Format6(VB.Today, "dd/mm/yyyy", 0, 0)
        sTime = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        ' The progress window is set non-global and not interruptible, so the user cannot stop the
        ' run midway. The first call with 0 shows an empty bar, and its return value is kept only
        ' in iNum.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Atualização Rubricas (S-1010)"        'titulo da janela
            .CR_iTituloProcesso = "Processando..."      'titulo do processo
            iNum = CShort(.CR_SetProgresso("", 0))
        End With

        ' Looks up the current company, and any nonzero CR_Retorno abandons the run through
        ' CR_T_ERRO. The company type kept in sTipoEmpresa later chooses the inscription source
        ' and becomes tpInscricao on every row.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False ' Falso é para retornar alguma empresa q tenha ESocial
            .CR_BuscaEmpresas()

            If .CR_Retorno <> 0 Then
                GoTo CR_T_ERRO
            End If

            sTipoEmpresa = .CR_TipoEmpresa
        End With

        'LEITURA PARAMETRO DE FILIAL MATRIZ / EMPRESA
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        ' Val returns 0 for an empty or non-numeric parameter, so a missing branch parameter 1 and
        ' an explicit 0 both stop the run here with a message, before any row is built.
        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo CR_T_ERRO
        End If

        'linhas incluidas no arquivo - AJUSTE REDMINE 19813
        oFilial.CodEmpresa = HSIS.CodEmpresa
        ' The matrix branch is read first only to obtain its inscription number. The same set is
        ' rebuilt before the main loop, so this read does not move the loop's starting point.
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = 9
        oFilial.TotalSet = False
        oFilial.MontaSet()

        ' Prepara os registros do resultado e faz o tratamento
        If oFilial.Retorno = 0 Then
            ' Company type 1 takes the branch's CGCCompleto and every other type takes CPFNumero.
            ' If the branch lookup failed, sInscricaoMatriz stays empty and the rows are built
            ' with an empty inscription.
            Select Case Val(sTipoEmpresa)
                Case 1
                    sInscricaoMatriz = oFilial.CGCCompleto
                Case Else
                    sInscricaoMatriz = oFilial.CPFNumero
            End Select
        End If

        '[532809] //PARAMETRO DATA VALIDADE
        'Usado da data de validade do parâmetro 1 da Filial 1
        'A filial não é mais utilizada para buscar o parâmetro1, será utilizada a filial definida matriz/empregador (oFilial.NroFilial)
        oParFil.FilCodEmpresa = oFilial.CodEmpresa
        ' Parameter 1 of the matrix branch supplies the start of validity used for brand-new
        ' rubrics. If it is not found, dtIniValidade keeps whatever value it already held, because
        ' it is not cleared here.
        oParFil.FilNroFilial = oFilial.NroFilial
        oParFil.FilNroSequencial = 1
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            dtIniValidade = oParFil.FilConteudoParam
        End If

        'LEITURA PARAMETRO DE TIPO INSCRICAO
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        ' Parameter 20 is optional and is read from the same matrix branch; when it is missing,
        ' sTipoInscricao stays empty and only the inscription shortening below depends on it.
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            sTipoInscricao = oParFil.FilConteudoParam
        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Parameter 630 is mandatory. It becomes tpAmb on every row, so without it the user is
        ' told and the run stops through CR_T_ERRO.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            sTipoAmbiente = oParFil.FilConteudoParam   '  [636763]
        Else
            VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
            GoTo CR_T_ERRO
        End If

        ' Pega filiais a serem processadas
        oFilial.CodEmpresa = HSIS.CodEmpresa
        ' Rebuilt so the loop below starts from the first record of the set; the set is driven by
        ' iFilialResp, the matrix branch, and not by a list of every branch of the company.
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = 9
        oFilial.TotalSet = False
        oFilial.MontaSet()

        'COMO AS FILIAIS SERÃO IGNORADAS FIZ UMA VALIDAÇÃO PARA ENTRAR NO LOOP DE GERAÇÃO SOMENTE UMA VEZ
        bNaoGerou = True

        ' Whether the rubric table has the extDecisaoCP8 column decides whether process slots 8 to
        ' 15 are filled. oRub.ExpProc is set from the same check that guards those slots for each
        ' rubric further down.
        If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then
            oRub.ExpProc = True  '26/07/2023
        Else
            oRub.ExpProc = False
        End If

        ' Prepara os registros do resultado e faz o tratamento
        Do While oFilial.Retorno = 0
            ' For each branch the rubric set is opened twice. The first pass only counts records
            ' for the progress step and leaves the cursor at the end, so the set must be rebuilt
            ' with MontaSetESocial before the processing loop can read from the first rubric
            ' again.
            With oRub
                .CodEmpresa = P_EmpRubrica
                .MontaSetESocial(oFilial.CodEmpresa, oFilial.NroFilial)

                ' Any nonzero Retorno from the first open abandons the whole run through
                ' CR_T_ERRO, without writing the totals.
                If .Retorno <> 0 Then
                    GoTo CR_T_ERRO
                End If

                'total de registros
                lRub = 0
                Do While oRub.Retorno = 0
                    lRub = lRub + 1
                    oRub.LeProximo()
                Loop

                ' A nonzero count is read as True. When the count is 0, the step and the counter
                ' keep their previous values, and the processing loop over the same set does not
                ' run.
                If lRub Then
                    dPercentual = 100 / lRub
                    lContAux = 0
                End If

                .CodEmpresa = P_EmpRubrica

                .MontaSetESocial(oFilial.CodEmpresa, oFilial.NroFilial)
            End With

            ' Walks the reopened rubric set. Every rubric, even one skipped for nature 0, advances
            ' the progress counter at the bottom, so the bar matches the count taken above.
            Do While oRub.Retorno = 0

                ' Rubrics of nature 0 get no row and no history lookup, but they still count
                ' toward progress.
                If oRub.ESNatRub = 0 Then
                    'rubricas com natureza 0 são ignoradas
                Else

                    ' Loads the previous state of this rubric for the branch. The code that
                    ' follows reads bHistAnterior and the H-prefixed values, so this call must
                    ' come before any comparison.
                    sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial, oRub.CodigoRubrica)

                    ' Clears all 201 flags for every rubric, so flags raised by the previous
                    ' rubric never leak into this rubric's change key.
                    For iCodCritica = 0 To 200
                        iIdentCritica(iCodCritica) = 0
                    Next iCodCritica

                    bAlterou = False
                    ' oEsoS1010 is one object reused for every rubric, so each field is assigned
                    ' afresh here and each process slot is blanked before it is refilled. A field
                    ' left out of this block would carry the previous rubric's value into this
                    ' row.
                    With oEsoS1010
                        .DataGeracao = dDataGeracao
                        .HoraGeracao = sTime
                        .CodEmpresa = oFilial.CodEmpresa
                        .NroFilial = oFilial.NroFilial
                        .CodRubrica = oRub.CodigoRubrica
                        .Exportado = ""
                        .Evento = "S-1010"
                        .versao = ""

                        'COLUNAS INCLUÍDAS NO ARQUIVO - AJUSTE REDMINE TAREFA 19813
                        .tpAmb = sTipoAmbiente
                        ' Fixed header values for every row. verProc joins a fixed prefix with
                        ' HSIS.VERSAO, and tpInscricao repeats the numeric company type read
                        ' earlier.
                        .procEmi = 1
                        .indSegmento = 1
                        .verProc = "Mitadex_" & HSIS.VERSAO
                        .tpInscricao = Val(sTipoEmpresa)

                        ' For company type 1 the inscription is cut to its first 8 characters
                        ' unless parameter 20 is one of the four listed values, so a 14-character
                        ' number keeps only its first 8 under Case Else. Every other company type
                        ' sends the full number.
                        If .tpInscricao = 1 Then
                            'CONDIÇÃO INCLUÍDA [632956] INSC APENAS PARA TABELA 1015, 1040, 1074 E 1163
                            Select Case sTipoInscricao
                                Case 1015, 1040, 1074, 1163
                                    .nrInscricao = sInscricaoMatriz
                                Case Else
                                    .nrInscricao = VB.Left(sInscricaoMatriz, 8)
                            End Select
                        Else
                            .nrInscricao = sInscricaoMatriz
                        End If

                        'PARÂMETRO DE DATA DE VALIDADE [AJUSTES] //599050
                        'Não é mais alimentado o parâmetro de data de validade para = 1980-01 ,
                        'será enviado a data inicial de validade do parâmetro existente em Parâmetros de Filial nro.1

                        If bHistAnterior = False Then   'NOVOS REGISTROS
                            'parâmetro de data de validade
                            .dtIniValidade = dtIniValidade
                            'data inicial de validade comparativo com a data de validade do parâmetro
                            'se for maior que data inicial parâmetro, utiliza a data inicial, senão, utiliza a data de validade do parâmetro
                            If (VB.Left(txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(txeCompet.Text, 2)) > dtIniValidade Then
                                ' For a new rubric, the start of validity is the later of
                                ' parameter 1 and the competence, and the two are compared as
                                ' text. The competence is rebuilt as its first four characters, a
                                ' dash and its last two characters, so both values must share the
                                ' "YYYY-MM" shape for the comparison to order them. A month "07"
                                ' sorts after "03" of the same year, so the competence would win.
                                .dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
                            End If
                            'deve ter mais de um período de validade
                            .dtFimValidade = ""
                        Else
                            ' A rubric that already has history always takes the competence as its
                            ' new start of validity, ignoring parameter 1, and the end stays empty
                            ' so the period is open.
                            .dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
                            .dtFimValidade = ""
                        End If

                        'The value to be validated is blank or not a valid integer. 
                        If Not VB6Methods.IsNumeric6(VB.Left(.dtIniValidade, 4)) Then .dtIniValidade = ""
                        ' Together with the check above, any period whose first four characters
                        ' are not numeric is blanked. A competence box left empty therefore yields
                        ' an empty start instead of a lone "-".
                        If Not VB6Methods.IsNumeric6(VB.Left(.dtFimValidade, 4)) Then .dtFimValidade = ""

                        ' The description passes through ESO_Valida_Texto with 100 as its limit
                        ' argument, and a difference from HdescRubrica sets flag 6. Every check
                        ' below follows the same shape: compare with the history field, set
                        ' bAlterou, and raise one fixed slot, so the key records which field
                        ' changed.
                        .descRubrica = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.Denominacao), 100)
                        If .descRubrica <> HdescRubrica Then bAlterou = True : iIdentCritica(6) = 1
                        .natRubrica = oRub.ESNatRub
                        If .natRubrica <> HnatRubrica Then bAlterou = True : iIdentCritica(19) = 1
                        sTpRub = ""
                        ' The movement type takes priority: "P" maps to 1 and "D" maps to 2
                        ' whatever ESInformativa holds. Only other types look at ESInformativa (1
                        ' gives 3, 2 gives 4). Anything else leaves indProvDesc empty, which still
                        ' marks flag 20 when the history value is not empty.
                        If oRub.Tipo = "P" Then
                            sTpRub = "1" 'Proventos
                        ElseIf oRub.Tipo = "D" Then
                            sTpRub = "2" 'Descontos
                        ElseIf oRub.ESInformativa = 1 Then
                            sTpRub = "3" 'Informativas
                        ElseIf oRub.ESInformativa = 2 Then
                            sTpRub = "4" 'Base de cálculo; Categoria trabahista = 901
                        End If
                        .indProvDesc = sTpRub
                        If .indProvDesc <> HindProvDesc Then bAlterou = True : iIdentCritica(20) = 1

                        ' The four incidence codes raise flags 21 to 24, in the order CP, IRRF,
                        ' FGTS and SIND.
                        .codIncidCP = oRub.ESINSS                'só p/ rubrica informativa
                        If .codIncidCP <> HcodIncidCP Then bAlterou = True : iIdentCritica(21) = 1
                        .codIncidIRRF = oRub.ESIRRF
                        If .codIncidIRRF <> HcodIncidIRRF Then bAlterou = True : iIdentCritica(22) = 1
                        .codIncidFGTS = oRub.ESFGTS              'ESCODINCFGTS
                        If .codIncidFGTS <> HcodIncidFGTS Then bAlterou = True : iIdentCritica(23) = 1
                        .codIncidSIND = oRub.ESContrSind
                        If .codIncidSIND <> HcodIncidSIND Then bAlterou = True : iIdentCritica(24) = 1

                        ' CP process slot 0 uses flag 30 for the type, 31 for the number, 32 for
                        ' the decision extension and 33 for the suspension code. Slots 1 to 7
                        ' repeat this with four flags each, slot n using 30+4n to 33+4n, so slot 7
                        ' ends at 61.
                        .nrProcessoCP0 = ""
                        .tpProcessoCP0 = ""
                        .extDecisaoCP0 = 0
                        .codSuspCP0 = ""
                        ' The number passes through ESO_Valida_Texto with 21. The type, extension
                        ' and suspension are looked up only when a number is present, so an empty
                        ' number leaves them at "", 0 and "" and skips their comparisons.
                        .nrProcessoCP0 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcessoINSS), 21)
                        If .nrProcessoCP0 <> HnrProcessoCP0 Then bAlterou = True : iIdentCritica(31) = 1
                        If .nrProcessoCP0 <> "" Then
                            ' The type and suspension code come from ESO_PROCESSO_ESOCIAL,
                            ' filtered on the process number. Single quotes are doubled before the
                            ' filter is built, so a number such as 12'3 becomes 12''3 inside the
                            ' quoted literal.
                            .tpProcessoCP0 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP0, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            ' A stored type "1" becomes "A" and "2" becomes "J"; any other value,
                            ' or no matching row, gives "".
                            If .tpProcessoCP0 = "1" Then
                                .tpProcessoCP0 = "A"
                            ElseIf .tpProcessoCP0 = "2" Then
                                .tpProcessoCP0 = "J"
                            Else
                                .tpProcessoCP0 = ""
                            End If
                            If .tpProcessoCP0 <> HtpProcessoCP0 Then bAlterou = True : iIdentCritica(30) = 1

                            ' The decision extension comes from the rubric itself and not from the
                            ' process table, so only the type and suspension code depend on the
                            ' lookup.
                            .extDecisaoCP0 = oRub.ESExtDecProcessoINSS
                            If .extDecisaoCP0 <> HextDecisaoCP0 Then bAlterou = True : iIdentCritica(32) = 1

                            .codSuspCP0 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP0, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspCP0 <> HcodSuspCP0 Then bAlterou = True : iIdentCritica(33) = 1
                        End If

                        .nrProcessoCP1 = ""
                        .tpProcessoCP1 = ""
                        .extDecisaoCP1 = 0
                        .codSuspCP1 = ""
                        .nrProcessoCP1 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso1INSS), 21)
                        ' Slot 1 follows the slot 0 pattern with flags 34 to 37; the suspension
                        ' lookup is also guarded by the number test, so a blank number leaves
                        ' codSuspCP1 empty.
                        If .nrProcessoCP1 <> HnrProcessoCP1 Then bAlterou = True : iIdentCritica(35) = 1
                        If .nrProcessoCP1 <> "" Then
                            .tpProcessoCP1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP1, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP1 = "1" Then
                                .tpProcessoCP1 = "A"
                            ElseIf .tpProcessoCP1 = "2" Then
                                .tpProcessoCP1 = "J"
                            Else
                                .tpProcessoCP1 = ""
                            End If
                            If .tpProcessoCP1 <> HtpProcessoCP1 Then bAlterou = True : iIdentCritica(34) = 1

                            .extDecisaoCP1 = oRub.ESExtDecProcesso1INSS
                            If .extDecisaoCP1 <> HextDecisaoCP1 Then bAlterou = True : iIdentCritica(36) = 1

                            If .nrProcessoCP1 <> "" Then
                                .codSuspCP1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP1, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP1 <> HcodSuspCP1 Then bAlterou = True : iIdentCritica(37) = 1

                        End If

                        .nrProcessoCP2 = ""
                        .tpProcessoCP2 = ""
                        .extDecisaoCP2 = 0
                        .codSuspCP2 = ""
                        .nrProcessoCP2 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso2INSS), 21)
                        ' Slot 2 uses flags 38 (type), 39 (number), 40 (extension) and 41
                        ' (suspension).
                        If .nrProcessoCP2 <> HnrProcessoCP2 Then bAlterou = True : iIdentCritica(39) = 1
                        If .nrProcessoCP2 <> "" Then
                            .tpProcessoCP2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP2, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP2 = "1" Then
                                .tpProcessoCP2 = "A"
                            ElseIf .tpProcessoCP2 = "2" Then
                                .tpProcessoCP2 = "J"
                            Else
                                .tpProcessoCP2 = ""
                            End If
                            If .tpProcessoCP2 <> HtpProcessoCP2 Then bAlterou = True : iIdentCritica(38) = 1

                            .extDecisaoCP2 = oRub.ESExtDecProcesso2INSS
                            If .extDecisaoCP2 <> HextDecisaoCP2 Then bAlterou = True : iIdentCritica(40) = 1

                            If .nrProcessoCP2 <> "" Then
                                .codSuspCP2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP2, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP2 <> HcodSuspCP2 Then bAlterou = True : iIdentCritica(41) = 1

                        End If

                        .nrProcessoCP3 = ""
                        .tpProcessoCP3 = ""
                        .extDecisaoCP3 = 0
                        .codSuspCP3 = ""
                        .nrProcessoCP3 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso3INSS), 21)
                        ' Slot 3 uses flags 42 to 45 in the same order.
                        If .nrProcessoCP3 <> HnrProcessoCP3 Then bAlterou = True : iIdentCritica(43) = 1
                        If .nrProcessoCP3 <> "" Then
                            .tpProcessoCP3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP3, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP3 = "1" Then
                                .tpProcessoCP3 = "A"
                            ElseIf .tpProcessoCP3 = "2" Then
                                .tpProcessoCP3 = "J"
                            Else
                                .tpProcessoCP3 = ""
                            End If
                            If .tpProcessoCP3 <> HtpProcessoCP3 Then bAlterou = True : iIdentCritica(42) = 1

                            .extDecisaoCP3 = oRub.ESExtDecProcesso3INSS
                            If .extDecisaoCP3 <> HextDecisaoCP3 Then bAlterou = True : iIdentCritica(44) = 1

                            If .nrProcessoCP3 <> "" Then
                                .codSuspCP3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP3, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP3 <> HcodSuspCP3 Then bAlterou = True : iIdentCritica(45) = 1

                        End If

                        .nrProcessoCP4 = ""
                        .tpProcessoCP4 = ""
                        .extDecisaoCP4 = 0
                        .codSuspCP4 = ""
                        .nrProcessoCP4 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso4INSS), 21)
                        ' Slot 4 uses flags 46 to 49.
                        If .nrProcessoCP4 <> HnrProcessoCP4 Then bAlterou = True : iIdentCritica(47) = 1
                        If .nrProcessoCP4 <> "" Then
                            .tpProcessoCP4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP4, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP4 = "1" Then
                                .tpProcessoCP4 = "A"
                            ElseIf .tpProcessoCP4 = "2" Then
                                .tpProcessoCP4 = "J"
                            Else
                                .tpProcessoCP4 = ""
                            End If
                            If .tpProcessoCP4 <> HtpProcessoCP4 Then bAlterou = True : iIdentCritica(46) = 1

                            .extDecisaoCP4 = oRub.ESExtDecProcesso4INSS
                            If .extDecisaoCP4 <> HextDecisaoCP4 Then bAlterou = True : iIdentCritica(48) = 1

                            If .nrProcessoCP4 <> "" Then
                                .codSuspCP4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP4, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP4 <> HcodSuspCP4 Then bAlterou = True : iIdentCritica(49) = 1

                        End If

                        .nrProcessoCP5 = ""
                        .tpProcessoCP5 = ""
                        .extDecisaoCP5 = 0
                        .codSuspCP5 = ""
                        .nrProcessoCP5 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso5INSS), 21)
                        ' Slot 5 uses flags 50 to 53.
                        If .nrProcessoCP5 <> HnrProcessoCP5 Then bAlterou = True : iIdentCritica(51) = 1
                        If .nrProcessoCP5 <> "" Then
                            .tpProcessoCP5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP5, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP5 = "1" Then
                                .tpProcessoCP5 = "A"
                            ElseIf .tpProcessoCP5 = "2" Then
                                .tpProcessoCP5 = "J"
                            Else
                                .tpProcessoCP5 = ""
                            End If
                            If .tpProcessoCP5 <> HtpProcessoCP5 Then bAlterou = True : iIdentCritica(50) = 1

                            .extDecisaoCP5 = oRub.ESExtDecProcesso5INSS
                            If .extDecisaoCP5 <> HextDecisaoCP5 Then bAlterou = True : iIdentCritica(52) = 1

                            If .nrProcessoCP5 <> "" Then
                                .codSuspCP5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP5, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP5 <> HcodSuspCP5 Then bAlterou = True : iIdentCritica(53) = 1

                        End If

                        .nrProcessoCP6 = ""
                        .tpProcessoCP6 = ""
                        .extDecisaoCP6 = 0
                        .codSuspCP6 = ""
                        .nrProcessoCP6 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso6INSS), 21)
                        ' Slot 6 uses flags 54 to 57.
                        If .nrProcessoCP6 <> HnrProcessoCP6 Then bAlterou = True : iIdentCritica(55) = 1
                        If .nrProcessoCP6 <> "" Then
                            .tpProcessoCP6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP6, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP6 = "1" Then
                                .tpProcessoCP6 = "A"
                            ElseIf .tpProcessoCP6 = "2" Then
                                .tpProcessoCP6 = "J"
                            Else
                                .tpProcessoCP6 = ""
                            End If
                            If .tpProcessoCP6 <> HtpProcessoCP6 Then bAlterou = True : iIdentCritica(54) = 1

                            .extDecisaoCP6 = oRub.ESExtDecProcesso6INSS
                            If .extDecisaoCP6 <> HextDecisaoCP6 Then bAlterou = True : iIdentCritica(56) = 1

                            If .nrProcessoCP6 <> "" Then
                                .codSuspCP6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP6, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP6 <> HcodSuspCP6 Then bAlterou = True : iIdentCritica(57) = 1

                        End If

                        .nrProcessoCP7 = ""
                        .tpProcessoCP7 = ""
                        .extDecisaoCP7 = 0
                        .codSuspCP7 = ""
                        .nrProcessoCP7 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso7INSS), 21)
                        ' Slot 7 uses flags 58 to 61, the last of the always-present CP slots.
                        If .nrProcessoCP7 <> HnrProcessoCP7 Then bAlterou = True : iIdentCritica(59) = 1
                        If .nrProcessoCP7 <> "" Then
                            .tpProcessoCP7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP7, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP7 = "1" Then
                                .tpProcessoCP7 = "A"
                            ElseIf .tpProcessoCP7 = "2" Then
                                .tpProcessoCP7 = "J"
                            Else
                                .tpProcessoCP7 = ""
                            End If
                            If .tpProcessoCP7 <> HtpProcessoCP7 Then bAlterou = True : iIdentCritica(58) = 1

                            .extDecisaoCP7 = oRub.ESExtDecProcesso7INSS
                            If .extDecisaoCP7 <> HextDecisaoCP7 Then bAlterou = True : iIdentCritica(60) = 1

                            If .nrProcessoCP7 <> "" Then
                                .codSuspCP7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP7, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP7 <> HcodSuspCP7 Then bAlterou = True : iIdentCritica(61) = 1

                        End If

                        ' Slots 8 to 15 are filled only when the table has extDecisaoCP8, and this
                        ' column check runs again for every rubric. When the column is missing,
                        ' none of the fields in this block are assigned here.
                        If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then '26/07/2023

                            .nrProcessoCP8 = ""
                            .tpProcessoCP8 = ""
                            .extDecisaoCP8 = 0
                            .codSuspCP8 = ""
                            .nrProcessoCP8 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso8INSS), 21)
                            ' From slot 8 on, the flag order changes: number first, then type,
                            ' extension and suspension. Slot n uses 62+4(n−8) for the number
                            ' through 65+4(n−8) for the suspension, so slot 8 uses 62 to 65 and
                            ' slot 15 ends at 93.
                            If .nrProcessoCP8 <> HnrProcessoCP8 Then bAlterou = True : iIdentCritica(62) = 1
                            If .nrProcessoCP8 <> "" Then
                                .tpProcessoCP8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP8, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP8 = "1" Then
                                    .tpProcessoCP8 = "A"
                                ElseIf .tpProcessoCP8 = "2" Then
                                    .tpProcessoCP8 = "J"
                                Else
                                    .tpProcessoCP8 = ""
                                End If
                                If .tpProcessoCP8 <> HtpProcessoCP8 Then bAlterou = True : iIdentCritica(63) = 1

                                .extDecisaoCP8 = oRub.ESExtDecProcesso8INSS
                                If .extDecisaoCP8 <> HextDecisaoCP8 Then bAlterou = True : iIdentCritica(64) = 1

                                If .nrProcessoCP8 <> "" Then
                                    .codSuspCP8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP8, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP8 <> HcodSuspCP8 Then bAlterou = True : iIdentCritica(65) = 1

                            End If

                            .nrProcessoCP9 = ""
                            .tpProcessoCP9 = ""
                            .extDecisaoCP9 = 0
                            .codSuspCP9 = ""
                            .nrProcessoCP9 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso9INSS), 21)
                            ' Slot 9 uses flags 66 to 69.
                            If .nrProcessoCP9 <> HnrProcessoCP9 Then bAlterou = True : iIdentCritica(66) = 1
                            If .nrProcessoCP9 <> "" Then
                                .tpProcessoCP9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP9, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP9 = "1" Then
                                    .tpProcessoCP9 = "A"
                                ElseIf .tpProcessoCP9 = "2" Then
                                    .tpProcessoCP9 = "J"
                                Else
                                    .tpProcessoCP9 = ""
                                End If
                                If .tpProcessoCP9 <> HtpProcessoCP9 Then bAlterou = True : iIdentCritica(67) = 1

                                .extDecisaoCP9 = oRub.ESExtDecProcesso9INSS
                                If .extDecisaoCP9 <> HextDecisaoCP9 Then bAlterou = True : iIdentCritica(68) = 1

                                If .nrProcessoCP9 <> "" Then
                                    .codSuspCP9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP9, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP9 <> HcodSuspCP9 Then bAlterou = True : iIdentCritica(69) = 1

                            End If

                            .nrProcessoCP10 = ""
                            .tpProcessoCP10 = ""
                            .extDecisaoCP10 = 0
                            .codSuspCP10 = ""
                            .nrProcessoCP10 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso10INSS), 21)
                            ' Slot 10 uses flags 70 to 73.
                            If .nrProcessoCP10 <> HnrProcessoCP10 Then bAlterou = True : iIdentCritica(70) = 1
                            If .nrProcessoCP10 <> "" Then
                                .tpProcessoCP10 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP10, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP10 = "1" Then
                                    .tpProcessoCP10 = "A"
                                ElseIf .tpProcessoCP10 = "2" Then
                                    .tpProcessoCP10 = "J"
                                Else
                                    .tpProcessoCP10 = ""
                                End If
                                If .tpProcessoCP10 <> HtpProcessoCP10 Then bAlterou = True : iIdentCritica(71) = 1

                                .extDecisaoCP10 = oRub.ESExtDecProcesso10INSS
                                If .extDecisaoCP10 <> HextDecisaoCP10 Then bAlterou = True : iIdentCritica(72) = 1

                                If .nrProcessoCP10 <> "" Then
                                    .codSuspCP10 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP10, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP10 <> HcodSuspCP10 Then bAlterou = True : iIdentCritica(73) = 1

                            End If

                            .nrProcessoCP11 = ""
                            .tpProcessoCP11 = ""
                            .extDecisaoCP11 = 0
                            .codSuspCP11 = ""
                            .nrProcessoCP11 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso11INSS), 21)
                            ' Slot 11 uses flags 74 to 77.
                            If .nrProcessoCP11 <> HnrProcessoCP11 Then bAlterou = True : iIdentCritica(74) = 1
                            If .nrProcessoCP11 <> "" Then
                                .tpProcessoCP11 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP11, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP11 = "1" Then
                                    .tpProcessoCP11 = "A"
                                ElseIf .tpProcessoCP11 = "2" Then
                                    .tpProcessoCP11 = "J"
                                Else
                                    .tpProcessoCP11 = ""
                                End If
                                If .tpProcessoCP11 <> HtpProcessoCP11 Then bAlterou = True : iIdentCritica(75) = 1

                                .extDecisaoCP11 = oRub.ESExtDecProcesso11INSS
                                If .extDecisaoCP11 <> HextDecisaoCP11 Then bAlterou = True : iIdentCritica(76) = 1

                                If .nrProcessoCP11 <> "" Then
                                    .codSuspCP11 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP11, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP11 <> HcodSuspCP11 Then bAlterou = True : iIdentCritica(77) = 1

                            End If

                            .nrProcessoCP12 = ""
                            .tpProcessoCP12 = ""
                            .extDecisaoCP12 = 0
                            .codSuspCP12 = ""
                            .nrProcessoCP12 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso12INSS), 21)
                            ' Slot 12 uses flags 78 to 81.
                            If .nrProcessoCP12 <> HnrProcessoCP12 Then bAlterou = True : iIdentCritica(78) = 1
                            If .nrProcessoCP12 <> "" Then
                                .tpProcessoCP12 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP12, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP12 = "1" Then
                                    .tpProcessoCP12 = "A"
                                ElseIf .tpProcessoCP12 = "2" Then
                                    .tpProcessoCP12 = "J"
                                Else
                                    .tpProcessoCP12 = ""
                                End If
                                If .tpProcessoCP12 <> HtpProcessoCP12 Then bAlterou = True : iIdentCritica(79) = 1

                                .extDecisaoCP12 = oRub.ESExtDecProcesso12INSS
                                If .extDecisaoCP12 <> HextDecisaoCP12 Then bAlterou = True : iIdentCritica(80) = 1

                                If .nrProcessoCP12 <> "" Then
                                    .codSuspCP12 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP12, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP12 <> HcodSuspCP12 Then bAlterou = True : iIdentCritica(81) = 1

                            End If

                            .nrProcessoCP13 = ""
                            .tpProcessoCP13 = ""
                            .extDecisaoCP13 = 0
                            .codSuspCP13 = ""
                            .nrProcessoCP13 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso13INSS), 21)
                            ' Slot 13 uses flags 82 to 85.
                            If .nrProcessoCP13 <> HnrProcessoCP13 Then bAlterou = True : iIdentCritica(82) = 1
                            If .nrProcessoCP13 <> "" Then
                                .tpProcessoCP13 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP13, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP13 = "1" Then
                                    .tpProcessoCP13 = "A"
                                ElseIf .tpProcessoCP13 = "2" Then
                                    .tpProcessoCP13 = "J"
                                Else
                                    .tpProcessoCP13 = ""
                                End If
                                If .tpProcessoCP13 <> HtpProcessoCP13 Then bAlterou = True : iIdentCritica(83) = 1

                                .extDecisaoCP13 = oRub.ESExtDecProcesso13INSS
                                If .extDecisaoCP13 <> HextDecisaoCP13 Then bAlterou = True : iIdentCritica(84) = 1

                                If .nrProcessoCP13 <> "" Then
                                    .codSuspCP13 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP13, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP13 <> HcodSuspCP13 Then bAlterou = True : iIdentCritica(85) = 1

                            End If

                            .nrProcessoCP14 = ""
                            .tpProcessoCP14 = ""
                            .extDecisaoCP14 = 0
                            .codSuspCP14 = ""
                            .nrProcessoCP14 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso14INSS), 21)
                            ' Slot 14 uses flags 86 to 89.
                            If .nrProcessoCP14 <> HnrProcessoCP14 Then bAlterou = True : iIdentCritica(86) = 1
                            If .nrProcessoCP14 <> "" Then
                                .tpProcessoCP14 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP14, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP14 = "1" Then
                                    .tpProcessoCP14 = "A"
                                ElseIf .tpProcessoCP14 = "2" Then
                                    .tpProcessoCP14 = "J"
                                Else
                                    .tpProcessoCP14 = ""
                                End If
                                If .tpProcessoCP14 <> HtpProcessoCP14 Then bAlterou = True : iIdentCritica(87) = 1

                                .extDecisaoCP14 = oRub.ESExtDecProcesso14INSS
                                If .extDecisaoCP14 <> HextDecisaoCP14 Then bAlterou = True : iIdentCritica(88) = 1

                                If .nrProcessoCP14 <> "" Then
                                    .codSuspCP14 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP14, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP14 <> HcodSuspCP14 Then bAlterou = True : iIdentCritica(89) = 1

                            End If

                            .nrProcessoCP15 = ""
                            .tpProcessoCP15 = ""
                            .extDecisaoCP15 = 0
                            .codSuspCP15 = ""
                            .nrProcessoCP15 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso15INSS), 21)
                            ' Slot 15 uses flags 90 to 93, the highest CP flag.
                            If .nrProcessoCP15 <> HnrProcessoCP15 Then bAlterou = True : iIdentCritica(90) = 1
                            If .nrProcessoCP15 <> "" Then
                                .tpProcessoCP15 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP15, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP15 = "1" Then
                                    .tpProcessoCP15 = "A"
                                ElseIf .tpProcessoCP15 = "2" Then
                                    .tpProcessoCP15 = "J"
                                Else
                                    .tpProcessoCP15 = ""
                                End If
                                If .tpProcessoCP15 <> HtpProcessoCP15 Then bAlterou = True : iIdentCritica(91) = 1

                                .extDecisaoCP15 = oRub.ESExtDecProcesso15INSS
                                If .extDecisaoCP15 <> HextDecisaoCP15 Then bAlterou = True : iIdentCritica(92) = 1

                                If .nrProcessoCP15 <> "" Then
                                    .codSuspCP15 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP15, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP15 <> HcodSuspCP15 Then bAlterou = True : iIdentCritica(93) = 1

                            End If
                        End If '26/07/2023

                        ' IRRF slots carry only a number and a suspension code, use 20 instead of
                        ' 21 as the text limit, and take two flags each. Slot n uses 94+2n for the
                        ' number and 95+2n for the suspension, so slot 9 ends at 113.
                        .nrProcessoIRRF0 = ""
                        .codSuspIRRF0 = ""
                        .nrProcessoIRRF0 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcessoIRRF), 20)
                        If .nrProcessoIRRF0 <> HnrProcessoIRRF0 Then bAlterou = True : iIdentCritica(94) = 1
                        If .nrProcessoIRRF0 <> "" Then
                            .codSuspIRRF0 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF0, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspIRRF0 <> HcodSuspIRRF0 Then bAlterou = True : iIdentCritica(95) = 1
                        End If

                        .nrProcessoIRRF1 = ""
                        .codSuspIRRF1 = ""
                        .nrProcessoIRRF1 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso1IRRF), 20)
                        If .nrProcessoIRRF1 <> HnrProcessoIRRF1 Then bAlterou = True : iIdentCritica(96) = 1
                        If .nrProcessoIRRF1 <> "" Then
                            .codSuspIRRF1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF1, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspIRRF1 <> HcodSuspIRRF1 Then bAlterou = True : iIdentCritica(97) = 1
                        End If

                        .nrProcessoIRRF2 = ""
                        .codSuspIRRF2 = ""
                        .nrProcessoIRRF2 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso2IRRF), 20)
                        If .nrProcessoIRRF2 <> HnrProcessoIRRF2 Then bAlterou = True : iIdentCritica(98) = 1
                        If .nrProcessoIRRF2 <> "" Then
                            .codSuspIRRF2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF2, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspIRRF2 <> HcodSuspIRRF2 Then bAlterou = True : iIdentCritica(99) = 1
                        End If

                        .nrProcessoIRRF3 = ""
                        .codSuspIRRF3 = ""
                        .nrProcessoIRRF3 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso3IRRF), 20)
                        If .nrProcessoIRRF3 <> HnrProcessoIRRF3 Then bAlterou = True : iIdentCritica(100) = 1
                        If .nrProcessoIRRF3 <> "" Then
                            .codSuspIRRF3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF3, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspIRRF3 <> HcodSuspIRRF3 Then bAlterou = True : iIdentCritica(101) = 1
                        End If

                        .nrProcessoIRRF4 = ""
                        .codSuspIRRF4 = ""
                        .nrProcessoIRRF4 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso4IRRF), 20)
                        If .nrProcessoIRRF4 <> HnrProcessoIRRF4 Then bAlterou = True : iIdentCritica(102) = 1
                        If .nrProcessoIRRF4 <> "" Then
                            .codSuspIRRF4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF4, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspIRRF4 <> HcodSuspIRRF4 Then bAlterou = True : iIdentCritica(103) = 1
                        End If

                        .nrProcessoIRRF5 = ""
                        .codSuspIRRF5 = ""
                        .nrProcessoIRRF5 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso5IRRF), 20)
                        If .nrProcessoIRRF5 <> HnrProcessoIRRF5 Then bAlterou = True : iIdentCritica(104) = 1
                        If .nrProcessoIRRF5 <> "" Then
                            .codSuspIRRF5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF5, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspIRRF5 <> HcodSuspIRRF5 Then bAlterou = True : iIdentCritica(105) = 1
                        End If

                        .nrProcessoIRRF6 = ""
                        .codSuspIRRF6 = ""
                        .nrProcessoIRRF6 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso6IRRF), 20)
                        If .nrProcessoIRRF6 <> HnrProcessoIRRF6 Then bAlterou = True : iIdentCritica(106) = 1
                        If .nrProcessoIRRF6 <> "" Then
                            .codSuspIRRF6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF6, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspIRRF6 <> HcodSuspIRRF6 Then bAlterou = True : iIdentCritica(107) = 1
                        End If

                        .nrProcessoIRRF7 = ""
                        .codSuspIRRF7 = ""
                        .nrProcessoIRRF7 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso7IRRF), 20)
                        If .nrProcessoIRRF7 <> HnrProcessoIRRF7 Then bAlterou = True : iIdentCritica(108) = 1
                        If .nrProcessoIRRF7 <> "" Then
                            .codSuspIRRF7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF7, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspIRRF7 <> HcodSuspIRRF7 Then bAlterou = True : iIdentCritica(109) = 1
                        End If

                        .nrProcessoIRRF8 = ""
                        .codSuspIRRF8 = ""
                        .nrProcessoIRRF8 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso8IRRF), 20)
                        If .nrProcessoIRRF8 <> HnrProcessoIRRF8 Then bAlterou = True : iIdentCritica(110) = 1
                        If .nrProcessoIRRF8 <> "" Then
                            .codSuspIRRF8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF8, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspIRRF8 <> HcodSuspIRRF8 Then bAlterou = True : iIdentCritica(111) = 1
                        End If

                        .nrProcessoIRRF9 = ""
                        .codSuspIRRF9 = ""
                        .nrProcessoIRRF9 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso9IRRF), 20)
                        If .nrProcessoIRRF9 <> HnrProcessoIRRF9 Then bAlterou = True : iIdentCritica(112) = 1
                        If .nrProcessoIRRF9 <> "" Then
                            .codSuspIRRF9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF9, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspIRRF9 <> HcodSuspIRRF9 Then bAlterou = True : iIdentCritica(113) = 1
                        End If

                        ' FGTS slots follow the IRRF shape with flags 114+2n and 115+2n, ending at
                        ' 133 for slot 9.
                        .nrProcessoFGTS0 = ""
                        .codSuspFGTS0 = ""
                        .nrProcessoFGTS0 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcessoFGTS), 20)
                        If .nrProcessoFGTS0 <> HnrProcessoFGTS0 Then bAlterou = True : iIdentCritica(114) = 1
                        If .nrProcessoFGTS0 <> "" Then
                            .codSuspFGTS0 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS0, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspFGTS0 <> HcodSuspFGTS0 Then bAlterou = True : iIdentCritica(115) = 1
                        End If

                        .nrProcessoFGTS1 = ""
                        .codSuspFGTS1 = ""
                        .nrProcessoFGTS1 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso1FGTS), 20)
                        If .nrProcessoFGTS1 <> HnrProcessoFGTS1 Then bAlterou = True : iIdentCritica(116) = 1
                        If .nrProcessoFGTS1 <> "" Then
                            .codSuspFGTS1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS1, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspFGTS1 <> HcodSuspFGTS1 Then bAlterou = True : iIdentCritica(117) = 1
                        End If

                        .nrProcessoFGTS2 = ""
                        .codSuspFGTS2 = ""
                        .nrProcessoFGTS2 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso2FGTS), 20)
                        If .nrProcessoFGTS2 <> HnrProcessoFGTS2 Then bAlterou = True : iIdentCritica(118) = 1
                        If .nrProcessoFGTS2 <> "" Then
                            .codSuspFGTS2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS2, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspFGTS2 <> HcodSuspFGTS2 Then bAlterou = True : iIdentCritica(119) = 1
                        End If

                        .nrProcessoFGTS3 = ""
                        .codSuspFGTS3 = ""
                        .nrProcessoFGTS3 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso3FGTS), 20)
                        If .nrProcessoFGTS3 <> HnrProcessoFGTS3 Then bAlterou = True : iIdentCritica(120) = 1
                        If .nrProcessoFGTS3 <> "" Then
                            .codSuspFGTS3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS3, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspFGTS3 <> HcodSuspFGTS3 Then bAlterou = True : iIdentCritica(121) = 1
                        End If

                        .nrProcessoFGTS4 = ""
                        .codSuspFGTS4 = ""
                        .nrProcessoFGTS4 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso4FGTS), 20)
                        If .nrProcessoFGTS4 <> HnrProcessoFGTS4 Then bAlterou = True : iIdentCritica(122) = 1
                        If .nrProcessoFGTS4 <> "" Then
                            .codSuspFGTS4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS4, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspFGTS4 <> HcodSuspFGTS4 Then bAlterou = True : iIdentCritica(123) = 1
                        End If

                        .nrProcessoFGTS5 = ""
                        .codSuspFGTS5 = ""
                        .nrProcessoFGTS5 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso5FGTS), 20)
                        If .nrProcessoFGTS5 <> HnrProcessoFGTS5 Then bAlterou = True : iIdentCritica(124) = 1
                        If .nrProcessoFGTS5 <> "" Then
                            .codSuspFGTS5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS5, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspFGTS5 <> HcodSuspFGTS5 Then bAlterou = True : iIdentCritica(125) = 1
                        End If

                        .nrProcessoFGTS6 = ""
                        .codSuspFGTS6 = ""
                        .nrProcessoFGTS6 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso6FGTS), 20)
                        If .nrProcessoFGTS6 <> HnrProcessoFGTS6 Then bAlterou = True : iIdentCritica(126) = 1
                        If .nrProcessoFGTS6 <> "" Then
                            .codSuspFGTS6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS6, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspFGTS6 <> HcodSuspFGTS6 Then bAlterou = True : iIdentCritica(127) = 1
                        End If

                        .nrProcessoFGTS7 = ""
                        .codSuspFGTS7 = ""
                        .nrProcessoFGTS7 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso7FGTS), 20)
                        If .nrProcessoFGTS7 <> HnrProcessoFGTS7 Then bAlterou = True : iIdentCritica(128) = 1
                        If .nrProcessoFGTS7 <> "" Then
                            .codSuspFGTS7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS7, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspFGTS7 <> HcodSuspFGTS7 Then bAlterou = True : iIdentCritica(129) = 1
                        End If

                        .nrProcessoFGTS8 = ""
                        .codSuspFGTS8 = ""
                        .nrProcessoFGTS8 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso8FGTS), 20)
                        If .nrProcessoFGTS8 <> HnrProcessoFGTS8 Then bAlterou = True : iIdentCritica(130) = 1
                        If .nrProcessoFGTS8 <> "" Then
                            .codSuspFGTS8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS8, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspFGTS8 <> HcodSuspFGTS8 Then bAlterou = True : iIdentCritica(131) = 1
                        End If

                        .nrProcessoFGTS9 = ""
                        .codSuspFGTS9 = ""
                        .nrProcessoFGTS9 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso9FGTS), 20)
                        If .nrProcessoFGTS9 <> HnrProcessoFGTS9 Then bAlterou = True : iIdentCritica(132) = 1
                        If .nrProcessoFGTS9 <> "" Then
                            .codSuspFGTS9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS9, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspFGTS9 <> HcodSuspFGTS9 Then bAlterou = True : iIdentCritica(133) = 1
                        End If

                        ' SIND slots take the number straight from the rubric without the text
                        ' routine and use flags 134+2n and 135+2n, ending at 153. Slots 154, 156
                        ' and 158 to 200 are never raised in this handler, so those positions are
                        ' always "0" in a key.
                        .nrProcessoSIND0 = ""
                        .codSuspSIND0 = ""
                        .nrProcessoSIND0 = oRub.ESNroProcessoSIND
                        If .nrProcessoSIND0 <> HnrProcessoSIND0 Then bAlterou = True : iIdentCritica(134) = 1
                        If .nrProcessoSIND0 <> "" Then
                            .codSuspSIND0 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND0, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspSIND0 <> HcodSuspSIND0 Then bAlterou = True : iIdentCritica(135) = 1
                        End If

                        .nrProcessoSIND1 = ""
                        .codSuspSIND1 = ""
                        .nrProcessoSIND1 = oRub.ESNroProcesso1SIND
                        If .nrProcessoSIND1 <> HnrProcessoSIND1 Then bAlterou = True : iIdentCritica(136) = 1
                        If .nrProcessoSIND1 <> "" Then
                            .codSuspSIND1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND1, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspSIND1 <> HcodSuspSIND1 Then bAlterou = True : iIdentCritica(137) = 1
                        End If

                        .nrProcessoSIND2 = ""
                        .codSuspSIND2 = ""
                        .nrProcessoSIND2 = oRub.ESNroProcesso2SIND
                        If .nrProcessoSIND2 <> HnrProcessoSIND2 Then bAlterou = True : iIdentCritica(138) = 1
                        If .nrProcessoSIND2 <> "" Then
                            .codSuspSIND2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND2, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspSIND2 <> HcodSuspSIND2 Then bAlterou = True : iIdentCritica(139) = 1
                        End If

                        .nrProcessoSIND3 = ""
                        .codSuspSIND3 = ""
                        .nrProcessoSIND3 = oRub.ESNroProcesso3SIND
                        If .nrProcessoSIND3 <> HnrProcessoSIND3 Then bAlterou = True : iIdentCritica(140) = 1
                        If .nrProcessoSIND3 <> "" Then
                            .codSuspSIND3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND3, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspSIND3 <> HcodSuspSIND3 Then bAlterou = True : iIdentCritica(141) = 1
                        End If

                        .nrProcessoSIND4 = ""
                        .codSuspSIND4 = ""
                        .nrProcessoSIND4 = oRub.ESNroProcesso4SIND
                        If .nrProcessoSIND4 <> HnrProcessoSIND4 Then bAlterou = True : iIdentCritica(142) = 1
                        If .nrProcessoSIND4 <> "" Then
                            .codSuspSIND4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND4, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspSIND4 <> HcodSuspSIND4 Then bAlterou = True : iIdentCritica(143) = 1
                        End If

                        .nrProcessoSIND5 = ""
                        .codSuspSIND5 = ""
                        .nrProcessoSIND5 = oRub.ESNroProcesso5SIND
                        If .nrProcessoSIND5 <> HnrProcessoSIND5 Then bAlterou = True : iIdentCritica(144) = 1
                        If .nrProcessoSIND5 <> "" Then
                            .codSuspSIND5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND5, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspSIND5 <> HcodSuspSIND5 Then bAlterou = True : iIdentCritica(145) = 1
                        End If

                        .nrProcessoSIND6 = ""
                        .codSuspSIND6 = ""
                        .nrProcessoSIND6 = oRub.ESNroProcesso6SIND
                        If .nrProcessoSIND6 <> HnrProcessoSIND6 Then bAlterou = True : iIdentCritica(146) = 1
                        If .nrProcessoSIND6 <> "" Then
                            .codSuspSIND6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND6, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspSIND6 <> HcodSuspSIND6 Then bAlterou = True : iIdentCritica(147) = 1
                        End If

                        .nrProcessoSIND7 = ""
                        .codSuspSIND7 = ""
                        .nrProcessoSIND7 = oRub.ESNroProcesso7SIND
                        If .nrProcessoSIND7 <> HnrProcessoSIND7 Then bAlterou = True : iIdentCritica(148) = 1
                        If .nrProcessoSIND7 <> "" Then
                            .codSuspSIND7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND7, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspSIND7 <> HcodSuspSIND7 Then bAlterou = True : iIdentCritica(149) = 1
                        End If

                        .nrProcessoSIND8 = ""
                        .codSuspSIND8 = ""
                        .nrProcessoSIND8 = oRub.ESNroProcesso8SIND
                        If .nrProcessoSIND8 <> HnrProcessoSIND8 Then bAlterou = True : iIdentCritica(150) = 1
                        If .nrProcessoSIND8 <> "" Then
                            .codSuspSIND8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND8, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspSIND8 <> HcodSuspSIND8 Then bAlterou = True : iIdentCritica(151) = 1
                        End If

                        .nrProcessoSIND9 = ""
                        .codSuspSIND9 = ""
                        .nrProcessoSIND9 = oRub.ESNroProcesso9SIND
                        If .nrProcessoSIND9 <> HnrProcessoSIND9 Then bAlterou = True : iIdentCritica(152) = 1
                        If .nrProcessoSIND9 <> "" Then
                            .codSuspSIND9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND9, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspSIND9 <> HcodSuspSIND9 Then bAlterou = True : iIdentCritica(153) = 1
                        End If
                        '[AJUSTE-776.966 - 3842]
                        .observacao = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESObservacao), 255)
                        ' The observation passes through the text routine with 255 as its limit
                        ' and uses flag 157.
                        If .observacao <> HObservacao Then bAlterou = True : iIdentCritica(157) = 1

                        ' The new-validity pair is cleared for every row, so only the alteration
                        ' rows built at the end carry it.
                        .dtIniNovaValidadeAlt = ""
                        .dtFimNovaValidadeAlt = ""
                        ' There are three outcomes. No history gives an inclusion with an all-zero
                        ' key. History with any flag raised gives an inclusion plus either an
                        ' exclusion or an alteration. History with no change writes nothing and
                        ' leaves bNaoGerou as it was.
                        If bHistAnterior = False Then   'NOVOS REGISTROS
                            bNaoGerou = False
                            .Operacao = "I"
                            .IndExportacao = "S"
                            ' A key of 200 "0" characters marks an inclusion that was not produced
                            ' by any field change.
                            .ChaveAlteracao = VB6Methods.String6(200, "0")
                            .nroRecibo = ""
                            ' BuscaChave decides whether an identical row is already stored. Only
                            ' when none is found does the row receive a new idEvento built from
                            ' the company type, the inscription and the event name, get counted,
                            ' and get saved with SalvaDireto(1).
                            If Not .BuscaChave Then
                                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                nIncReg = nIncReg + 1
                                .SalvaDireto(1)
                            End If
                        ElseIf bAlterou Then
                            bNaoGerou = False
                            ' The result of BuscaChaveHistorico is kept only in iNum. The key is
                            ' then rebuilt from slots 1 to 200, so if only the description changed
                            ' it reads "000001" followed by 194 zeros.
                            iNum = CShort(.BuscaChaveHistorico())
                            .Operacao = "I"
                            .IndExportacao = "S"
                            .ChaveAlteracao = ""
                            .nroRecibo = ""
                            For iCodCritica = 1 To 200 '04/08/2021
                                .ChaveAlteracao = .ChaveAlteracao & CStr(iIdentCritica(iCodCritica))
                            Next iCodCritica
                            ' The same duplicate guard as for new rubrics, applied to the
                            ' inclusion that carries the change key; nIncReg counts it only when
                            ' it is saved.
                            If Not .BuscaChave() Then
                                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                nIncReg = nIncReg + 1
                                .SalvaDireto(1)
                            End If

                            ' When the new start of validity equals the historical one, the old
                            ' record is reloaded and written again as an exclusion ("E").
                            ' Otherwise it is written as an alteration ("A") that closes the old
                            ' period. In both cases the date, time, key, receipt and export mark
                            ' are set after BuscaRegHistorico, so the reloaded row does not keep
                            ' the values of its earlier generation.
                            If .dtIniValidade = HdtIniValidade Then 'EXCLUI
                                .BuscaRegHistorico()
                                .DataGeracao = dDataGeracao
                                .HoraGeracao = sTime
                                .Operacao = "E"
                                .IndExportacao = "S"
                                .ChaveAlteracao = ""
                                .nroRecibo = ""
                                .Exportado = ""
                                ' Exclusions get a fresh idEvento and count in nExcReg only when
                                ' no row with the same key is stored.
                                If Not .BuscaChave Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                    nExcReg = nExcReg + 1
                                    .SalvaDireto(1)
                                End If
                            Else
                                .BuscaRegHistorico()
                                .DataGeracao = dDataGeracao
                                .HoraGeracao = sTime
                                .Operacao = "A"
                                .IndExportacao = "S"
                                .ChaveAlteracao = ""
                                .nroRecibo = ""
                                .Exportado = ""

                                ' The alteration's new start is whatever dtIniValidade holds after
                                ' BuscaRegHistorico has reloaded the historical record.
                                .dtIniNovaValidadeAlt = .dtIniValidade

                                Dim iAano, iMes As Short     '795818
                                iAano = Val(VB.Left(txeCompet.Text, 4))
                                ' The month and year come from the competence text.
                                iMes = Val(Microsoft.VisualBasic.Right(txeCompet.Text, 2))

                                ' The closing period is the month before the competence.
                                ' Month 1 wraps to month 12 of the previous year, so competence
                                ' 2024/03 closes at "2024-03" minus one, giving
                                ' "2024-02".
                                iMes = iMes - 1
                                ' Month zero means the competence fell in month 1, so the
                                ' period rolls back into the previous year.
                                If iMes = 0 Then
                                    iMes = 12
                                    iAano = CShort(iAano - 1)
                                End If
                                ' The year and month are padded to four and two digits, so month 3
                                ' prints as "03", giving the same "YYYY-MM" shape used by the
                                ' other validity fields.
                                .dtFimNovaValidadeAlt = VB6Methods.Format6(iAano, "000#", 0, 0) & "-" & VB6Methods.Format6(iMes, "0#", 0, 0)

                                ' The flags are cleared and only slot 155 is raised, so the
                                ' alteration key is 154 zeros, a "1" and 45 zeros, whichever
                                ' fields actually changed.
                                For iCodCritica = 0 To 200
                                    iIdentCritica(iCodCritica) = 0
                                Next iCodCritica
                                iIdentCritica(155) = 1  'Alteração de data de validade

                                For iCodCritica = 1 To 200
                                    .ChaveAlteracao = .ChaveAlteracao & CStr(iIdentCritica(iCodCritica))
                                Next iCodCritica

                                ' The same duplicate guard as in the other branches; nAltReg
                                ' counts only alterations that are saved.
                                If Not .BuscaChave() Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                    nAltReg = nAltReg + 1
                                    .SalvaDireto(1)
                                End If
                            End If
                        End If
                    End With
                End If
                ' Runs for every rubric, including those of nature 0. With 40 rubrics and a step
                ' of 2.5, the bar reaches 100 on the last one, and the process title shows the
                ' current branch number.
                lContAux = lContAux + 1

                oProgresso.CR_iTituloProcesso = "Processando... Filial: " & oFilial.NroFilial
                oProgresso.CR_SetProgresso("Atualização Rubricas (S-1010)...", lContAux * dPercentual)

                ' Moves to the next rubric with LeProximoESocial, while the counting pass above
                ' advanced with LeProximo.
                oRub.LeProximoESocial()
            Loop

            ' Once the rubric set is exhausted, the branch cursor moves on, and DoEvents lets the
            ' form repaint between branches.
            oFilial.LeProximo()
            Call VB6Methods.DoEvents6()

        Loop

        ' The "not generated" line depends only on whether any rubric reached an inclusion or
        ' change branch, not on whether BuscaChave let a row be saved.
        If bNaoGerou Then
            oResumo.CR_GravaTexto("O evento S-1010 NÃO foi gerado por não haver alterações nos dados!")
        End If

        ' Called once after all rubrics with argument 9, unlike the per-row SalvaDireto(1), and it
        ' runs even when no row was saved; sCarregaLista follows it.
        oEsoS1010.SalvaDireto(9)
        sCarregaLista()

        ' The sum acts as a Boolean, so any nonzero total adds the line with the generation date
        ' and time.
        If (nIncReg + nAltReg + nExcReg) Then
            oResumo.CR_GravaTexto("Geração " & dDataGeracao & " - " & sTime)
        End If

        ' The totals always print. The overall line is the sum of the three counters, so rubrics
        ' skipped for nature 0, unchanged ones and duplicates found by BuscaChave are not counted.
        oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & nIncReg)
        oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & nAltReg)
        oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & nExcReg)
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & (nIncReg + nAltReg + nExcReg))
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & VB.Today & " - " & TimeOfDay)
        ' Shows the summary built during the run, and then the summary object is released.
        oResumo.CR_ExibeResumo(True)
        If nDB <> 0 Then
            VB6FileMethods.FileClose6(nDB)
        End If

        oResumo = Nothing

        ' The normal path jumps over the error block to the shared cleanup.
        GoTo CR_T_SAI

ERRO:
        ' Any runtime error lands here and is shown through oErr with the event title. Resume
        ' CR_T_ERRO clears the error state and continues at the cleanup labels, so the counters
        ' and the summary totals are not written on this path.
        iNum = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1010 Atualização Rubricas", 0)

        Resume CR_T_ERRO
        Resume

' CR_T_ERRO has no code of its own and falls through into CR_T_SAI, so the error, guard and normal
' exits all share one cleanup.
CR_T_ERRO:

CR_T_SAI:

        ' Closing the progress window and restoring the default mouse pointer run on every exit
        ' except the privilege failure near the start.
        oProgresso.CR_Termina()

        MyBase.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

End Class
