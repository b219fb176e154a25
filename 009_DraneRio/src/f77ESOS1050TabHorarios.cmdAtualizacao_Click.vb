' Regenerates the S-1050 work-schedule records for the eSocial export when the update button is
' clicked, after a privilege check and a guard that can skip the whole run. It opens a text
' summary, reads the company and the responsible branch from eSocial parameters, then walks the
' branches, their enabled schedules and each schedule's daily journeys. For every journey it fills
' oEsoS1050 with times and interval data and compares each field against the history values read
' for that journey. The differences become a 90-digit change key. Depending on whether history
' exists and what changed, it saves insert, exclusion or alteration records, then writes totals to
' the summary. All exits funnel through L4, which closes the progress window and resets the mouse
' pointer.
Imports CRCnxMgr
Imports VBRUN
Imports VBLibrary
Imports HAssinaXML
Imports HGeraXML
Imports CRResMgr80

Partial Class f77ESOS1050TabHorarios
    Inherits VBLibrary.VB6Form

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
''' <summary>
''' Control moves by labels: L4 is the single cleanup exit, L5 the error handler, and the labels
''' inside the loops step between journeys, schedules and branches.
''' </summary>
Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

    Static prFaseGer As Short
    Dim iOpcao As Short

    Dim i As Short
    Dim lsArq As String
    Dim lsSegVersao As String
    Dim iNroLote As Integer
    Dim lsCodJornada As String = ""
    Dim lsLinha As String

    Dim iUltimoIdentificador As Integer
    Dim lsMsgCritica As String

    Dim iSalva As Short

    Dim lsComandoSQL As String
    Dim lmet As Double

    Dim iContador As Integer
    Dim iPercentagem As Double

    Dim LinEsoS1000TSV As String

    Dim lsProcEmi As String
    Dim lsTpAmb As String
    Dim iStatus As Short

    Dim lsChaveOrig As String
    Dim bFilialMatriz As Boolean
    Dim lsTpInsc As String
    Dim lsNrInsc As String

    Dim lsBuffer As String

    Dim bRegistraHist As Boolean

    Dim dtIniNovaValidade As String
    Dim aMudancas(90) As Short


    Dim r As Short
    Dim intervalo As Short
    Dim BDataGeracao As System.DateTime
    Dim BHoraGeracao As String = ""
    Dim iAdd As Integer
    Dim iAlt As Integer
    Dim iExcl As Integer

    Dim tme As Short
    Dim TAno, TMes As Short

    Dim bNaoGerou As Boolean
    Dim bHorarioNumerico As Boolean
    Dim s1 As Short
    Dim iArq As Short

    Dim ss_1, ss_2, ss_3, ss_4, ss_5, ss_6, ss_7, ss_8 As Short
    Dim st_1, st_2, st_3, st_4, st_5, st_6, st_7, st_8 As Short

    Dim sc_1, sc_2, sc_3, sc_4, sc_5, sc_6, sc_7, sc_8 As Short
    Dim sd_1, sd_2, sd_3, sd_4, sd_5, sd_6, sd_7, sd_8 As Short

    Dim se_1, se_2 As Short
    Dim sdurInt, iDurJornada As Short
    Dim lsBD As String = ""
    Dim lsTpAmbiente As String = ""
    Dim lsCodigoFilial As String = ""

    ' Any runtime error, including a failed CShort conversion of the environment parameter, jumps
    ' to L5, which shows the error and resumes at L4 so cleanup still runs.
    On Error GoTo L5

    ' Without execute privilege the sub returns at once, before the summary or the progress window
    ' is set up.
    If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crSEG_Executar, 0) Then
        Exit Sub
    End If

    ' When this check returns True the run skips to L4, so no summary is created or shown.
    If oModObj.CR_f77CtrGerEventoPrevio("S-1050") Then
        GoTo L4
    End If


    If iArq <> 0 Then
        VB6FileMethods.FileClose6(iArq)
    End If

    ' A fresh summary object is created for each run; its header records the company, the current
    ' date and time, and the log path.
    oResumo = Nothing
    oResumo = New CRGerenciadorResumos
    With oResumo
        .CR_DirTemp = HSIS.DiretorioTemp
        .CR_NomeArquivo = "Log_S1050_"
        .CR_Formato = crRESTexto
        .CR_NroEstacao = HSIS.NroEstacao
        .CR_Titulo = "Resumo de Geração do Evento S-1050"
        .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
        .CR_GravaTexto("Data Corrente: " & Today)
        .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
        ' The station number is padded to four digits, so station 7 gives the file name
        ' Log_S1050_0007.txt.
        .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1050_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
        .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
        .CR_GravaTexto(" ")
    End With

    ' Waits until Timer6 passes the start value plus one second. The generation stamps below
    ' are therefore taken at least one second after the log header.
    lmet = VB6Methods.Timer6()
    ' Timer6 is read twice so the wait also ends if the value drops below the start, as a counter
    ' that restarts at midnight would; otherwise the loop could spin until the new count passed
    ' the old one.
    Do Until VB6Methods.Timer6() > (lmet + 1) OrElse VB6Methods.Timer6() < lmet
        System.Threading.Thread.Sleep(50)
    Loop


    ' These two stamps are taken once and copied into every record saved in this run, including
    ' exclusion and alteration records, and into the summary, so all rows of one run share the
    ' same generation time.
    BDataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
    BHoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

    tme = 0

    ' iAdd, iAlt and iExcl count only records actually saved, that is, when BuscaChave found no
    ' existing key; their sum decides whether the generation line is written to the summary.
    iAlt = 0
    iExcl = 0
    iAdd = 0

    With oProgresso
        .CR_iAtivaGlobal = False
        .CR_iPermiteInterromper = False
        .CR_iTituloJanela = "Atualização Horários (S-1050)"

        .CR_iTituloProcesso = "Processando..."

        ' The progress window opens at zero before any branch is read; CR_Termina at L4 closes it
        ' on every exit path.
        iSalva = .CR_SetProgresso("", 0)

    End With

    ' The numeric-code setting is read once and applied to both schedule queries below, so the
    ' counting pass and the processing pass select the same rows.
    bHorarioNumerico = oModObj.CR_f76CodHorarioNumerico()
    With oEmp

        .CR_CodEmpresa = HSIS.CodEmpresa
        .CR_TotalSet = False
        ' A non-zero Retorno from the company lookup aborts the run; otherwise the company type is
        ' kept in sTipoEmpresa, which later chooses CGC or CPF and sets tpInscricao.
        .CR_BuscaEmpresas()

        If .CR_Retorno <> 0 Then
            GoTo L4
        End If

        sTipoEmpresa = .CR_TipoEmpresa
    End With

    ' Parameter 1 names the responsible branch; Val turns a missing or non-numeric value into 0,
    ' which stops the run with the message below.
    iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
    bNaoGerou = True

    If iFilialResp = 0 Then
        VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
        GoTo L4
    End If

    ' rotina principal de geração do arquivo

    ' Busca agora as filiais a processar

    With oFilial
        ' The branch cursor is filtered to the responsible branch with Habilitado 9; the loop
        ' below runs once for each row this set returns.
        .CodEmpresa = HSIS.CodEmpresa
        .NroFilial = iFilialResp
        .Habilitado = 9
    End With

    oFilial.TotalSet = False
    oFilial.MontaSet()
    ' Each pass reads this branch's validity parameter, then the responsible branch's parameters
    ' 20 and 630 and its inscription number, then every enabled schedule and its journeys.
    Do While oFilial.Retorno = 0
        ' Data de Inicio de Validade de Horários eSocial
        oParFil.FilCodEmpresa = oFilial.CodEmpresa
        oParFil.FilNroFilial = oFilial.NroFilial
        oParFil.FilNroSequencial = 1
        oParFil.MontaSet()
        ' If sequence 1 is absent for this branch, dtIniValidade keeps the value it already held,
        ' which may come from an earlier branch.
        If oParFil.Retorno = 0 Then
            dtIniValidade = oParFil.FilConteudoParam
        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()
        ' lsBD is read from the responsible branch, not the current one, and only affects how much
        ' of the CGC goes into nrInscricao.
        If oParFil.Retorno = 0 Then
            lsBD = oParFil.FilConteudoParam
        End If

        ' Tipo de Ambiente do eSocial
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        ' Parameter 630 is mandatory: without it the run stops before any record is built. Its
        ' content is later converted with CShort, so a non-numeric value raises an error handled
        ' at L5.
        If oParFil.Retorno = 0 Then
            lsTpAmbiente = oParFil.FilConteudoParam
        Else
            VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
            GoTo L4
        End If
        '----------------------------------------------------------------------
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()

            If .Retorno = 0 Then

                If Val(sTipoEmpresa) = 1 Then
                    lsCodigoFilial = .CGCCompleto
                Else
                    lsCodigoFilial = .CPFNumero
                End If

            End If

        End With

        ' The first pass over the enabled schedules only counts them to size the progress steps;
        ' the same filter values are then set again and MontaSet reruns to rewind before the real
        ' loop. Both passes must use identical filters or the percentage will not match the rows
        ' processed.
        With oHorar
            .CodEmpresa = P_EmpHorar
            .TotalSet = True
            If bHorarioNumerico Then
                .HorarioNumerico = 1
            Else
                .HorarioNumerico = 0
            End If

            .Habilitado = 1
            .CodGrupo = ""
            .MontaSet()
            ' Retorno is non-zero when no schedule matches, so the branch has nothing to process
            ' and control goes straight to reading the next branch.
            If .Retorno Then
                GoTo proximo_horario
            End If

            Dim maxRecordHorario = 0
            While oHorar.Retorno = 0
                maxRecordHorario += 1
                oHorar.LeProximo()
            End While
            If maxRecordHorario <> 0 Then
                ' Each schedule advances the bar by an equal share: with 4 schedules iPercentagem
                ' is 25 and the bar shows 25, 50, 75 and 100 as iContador grows.
                iPercentagem = 100 / maxRecordHorario
                iContador = 0
            End If

            .CodEmpresa = P_EmpHorar
            .TotalSet = True
            If bHorarioNumerico Then
                .HorarioNumerico = 1
            Else
                .HorarioNumerico = 0
            End If

            .Habilitado = 1
            .CodGrupo = ""
            .MontaSet()
        End With

LoopHorario:
        ' Outer loop over schedules; the inner loop over journeys is built from the
        ' LoopBuscaSocial label and a backward GoTo rather than a Do block.
        Do While oHorar.Retorno = 0
            With oHorarDia
                .CodEmpresa = P_EmpHorar
                .CodHorario = oHorar.CodHorario
                .TotalSet = True
                ' Variable-day schedules read day rows with MontaSetDiaVariavel and LeProximo; the
                ' others reset CtrFaseGer to 0 and call BuscaJornadaseSocial, whose later calls
                ' step to the next journey. When no journey is found the schedule goes to
                ' ProximaFilial, which still advances progress and the schedule cursor.
                If oHorar.ESHorDiaVariavel = 1 Then
                    .MontaSetDiaVariavel()
                Else
                    .CtrFaseGer = 0
                    .BuscaJornadaseSocial()
                End If
                If .Retorno Then
                    GoTo ProximaFilial
                End If
            End With

LoopBuscaSocial:

            ' The journey key joins the schedule code, the fixed text -12_ and either the weekday
            ' or the eSocial journey code, so schedule 5 on weekday 3 gives 5-12_3. s1 keeps the
            ' numeric part for the description.
            If oHorar.ESHorDiaVariavel = 1 Then
                lsCodJornada = oHorar.CodHorario & "-12_" & CStr(oHorarDia.DiaSemana)
                s1 = Val(CStr(oHorarDia.DiaSemana))
            Else
                lsCodJornada = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                s1 = Val(CStr(oHorarDia.CodJorESocial))
            End If


            ' The history lookup runs per journey key; bHistAnterior and the H-prefixed fields
            ' compared below are read right after it, so it must stay ahead of the field
            ' assignments.
            sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial, lsCodJornada)

            ' aMudancas is cleared for every journey; each field that differs from its history
            ' value sets its own position to 1, and positions 1 to 90 later become the
            ' ChaveAlteracao string.
            For r = 0 To 90
                aMudancas(r) = 0
            Next
            bRegistraHist = False

            With oEsoS1050
                .DataGeracao = BDataGeracao
                .HoraGeracao = BHoraGeracao

                .CodEmpresa = oFilial.CodEmpresa
                .NroFilial = oFilial.NroFilial
                .codJornada = lsCodJornada
                .Exportado = ""
                ' como 1000-não exportada, 2000-exportada,3000-erro exportação
                .Evento = "S-1050"
                .versao = ""
                ' tpAmb comes from parameter 630 of the responsible branch.
                .tpAmb = CShort(lsTpAmbiente)
                .procEmi = 1            ' Aplicativo do Empregador
                .verProc = "Mitadex_" & HSIS.VERSAO
                .tpInscricao = Val(sTipoEmpresa)
                ' For inscription type 1 the CGC is sent in full only for the lsBD values listed;
                ' any other value keeps the first eight characters, so a 14-digit CGC is cut to
                ' its 8-digit root.
                If .tpInscricao = 1 Then
                    Select Case lsBD
                        ' 1015-Scori
                        ' 1040-Sapiens
                        ' 1074-HCM
                        ' 1163-RH Pessoal
                        Case 1015, 1040, 1074, 1163
                            .nrInscricao = lsCodigoFilial
                        Case Else
                            .nrInscricao = Strings.Left(lsCodigoFilial, 8)
                    End Select

                Else
                    .nrInscricao = lsCodigoFilial
                End If

                ' Without history, the validity start is the later of the branch parameter and the
                ' competence; both are yyyy-mm text, so the string comparison orders them by date.
                ' With competence 202403 and parameter 2023-01, 2024-03 is chosen. With history
                ' the competence is used directly. The competence is read as the year in its first
                ' four characters and the month in its last two.
                If Not bHistAnterior Then
                    .dtIniValidade = dtIniValidade
                    If Strings.Left(txeCompet.Text, 4) & "-" & Strings.Right(txeCompet.Text, 2) > dtIniValidade Then
                        .dtIniValidade = Strings.Left(txeCompet.Text, 4) & "-" & Strings.Right(txeCompet.Text, 2)
                    End If
                    .dtFimValidade = ""
                Else
                    .dtIniValidade = Strings.Left(txeCompet.Text, 4) & "-" & Strings.Right(txeCompet.Text, 2)
                    .dtFimValidade = ""
                End If

                ' A validity value whose first four characters are not numeric, such as an empty
                ' parameter, is blanked rather than sent.
                If (Not VB6Methods.IsNumeric6(Strings.Left(.dtIniValidade, 4))) Then
                    .dtIniValidade = ""
                End If

                If (Not VB6Methods.IsNumeric6(Strings.Left(.dtFimValidade, 4))) Then
                    .dtFimValidade = ""
                End If

                ' An s1 of 8 marks the variable-day journey in the description.
                .descJornada = oHorar.Descricao & "-" & "Jornada " & s1 & If(s1 = 8, " (Dia Variável)", "")
                .CodHorario = oHorar.CodHorario
                .descHorario = oHorar.Descricao
                ' 23/12/2019 - Inserida verificação no intervalo e horário de entrada e saida, para
                ' não enviar 0-00
                .horaEntrada = oHorarDia.HoraInicioTurno1
                If .horaEntrada <> HhoraEntrada Then
                    bRegistraHist = True
                    aMudancas(23) = 1
                End If

                ' The exit time is the end of the second shift when that is a non-zero number, so
                ' single-shift days fall back to the end of the first shift.
                If (Val(oHorarDia.HoraFimTurno2) <> 0) Then
                    .horaSaida = oHorarDia.HoraFimTurno2
                Else
                    .horaSaida = oHorarDia.HoraFimTurno1
                End If

                If .horaSaida <> HhoraSaida Then
                    bRegistraHist = True
                    aMudancas(24) = 1
                End If

                ' 06/12/2019 - Foi gerado durJornada de 2222 mas Dia com 15 horas.
                ' Armagenar somente o número de minutos da jornada  
                .durJornada = oHorarDia.ESdurJornada
                If .durJornada <> HdurJornada Then
                    bRegistraHist = True
                    aMudancas(25) = 1
                End If

                If oHorar.ESperHorFlexivel = 0 Then
                    .perHorFlexivel = "N"
                Else
                    .perHorFlexivel = "S"
                End If
                If .perHorFlexivel <> HperHorFlexivel Then
                    bRegistraHist = True
                    aMudancas(26) = 1
                End If
                'Inserido calculo para pegar o intervalo de Descanso e Refeição
                If VB6Methods.IsNumeric6(oHorarDia.HoraFimTurno1) Then
                    ss_1 = Val(Strings.Left(oHorarDia.HoraFimTurno1, 2)) * 60 + Val(Strings.Right(oHorarDia.HoraFimTurno1, 2))
                Else
                    ss_1 = 0
                End If

                If VB6Methods.IsNumeric6(oHorarDia.HoraInicioTurno2) Then
                    ss_2 = Val(Strings.Left(oHorarDia.HoraInicioTurno2, 2)) * 60 + Val(Strings.Right(oHorarDia.HoraInicioTurno2, 2))

                Else
                    ss_2 = 0
                End If

                ' Both ends must be non-zero, so a time of 0000 counts as missing. A second shift
                ' starting before the first ends gives 0 rather than a negative duration.
                If ss_1 <> 0 And ss_2 <> 0 Then
                    st_1 = ss_2 - ss_1
                    If st_1 < 0 Then
                        st_1 = 0
                    End If
                Else
                    st_1 = 0
                End If

                '12.12 Jornada de 12x36 foi gerada como Jornada normal (s-1060 seção tsvJornada)
                If oHorarDia.ESTipoIntervalo0 = 1 Then
                    .tpIntervalo = 1
                ElseIf oHorarDia.ESTipoIntervalo0 = 2 Then
                    .tpIntervalo = 2
                Else
                    .tpIntervalo = 0
                End If
                If .tpIntervalo <> HtpIntervalo Then
                    bRegistraHist = True
                    aMudancas(28) = 1
                End If


                .durIntervalo = st_1
                If .durIntervalo <> HdurIntervalo Then
                    bRegistraHist = True
                    aMudancas(29) = 1
                End If
                If VB6Methods.IsNumeric6(oHorarDia.HoraFimTurno1) And .tpIntervalo = 1 Then
                    .InicioIntervalo = oHorarDia.HoraFimTurno1
                Else
                    .InicioIntervalo = ""
                End If
                If .InicioIntervalo <> HinicioIntervalo Then
                    bRegistraHist = True
                    aMudancas(30) = 1
                End If
                ' 12.12 está gerando intervalo indevido para jornadas de 12
                If (VB6Methods.IsNumeric6(oHorarDia.HoraInicioTurno2) And .tpIntervalo = 1) Then
                    .terminoIntervalo = oHorarDia.HoraInicioTurno2
                Else
                    .terminoIntervalo = ""
                End If
                If .terminoIntervalo <> HterminoIntervalo Then
                    bRegistraHist = True
                    aMudancas(31) = 1
                End If

                ' Intervalos de Refeição adicionais
                If oHorarDia.ESTipoIntervalo1 = 1 Then
                    .tpIntervaloAd1 = 1

                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx1Ini) Then
                        ss_3 = Val(Strings.Left(oHorarDia.ESTpIntervFx1Ini, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx1Ini, 2))
                    Else
                        ss_3 = 0
                    End If
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx1Fim) Then
                        ss_4 = Val(Strings.Left(oHorarDia.ESTpIntervFx1Fim, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx1Fim, 2))
                    Else
                        ss_4 = 0
                    End If

                    ' Example: a fixed start of 1500 and end of 1515 give 900 and 915, a 15-minute
                    ' duration; if either end is missing the duration is 0.
                    If ss_3 <> 0 And ss_4 <> 0 Then
                        sc_1 = ss_4 - ss_3
                        If sc_1 < 0 Then
                            sc_1 = 0
                        End If
                    Else
                        sc_1 = 0
                    End If
                Else
                    If oHorarDia.ESTipoIntervalo1 = 2 Then
                        .tpIntervaloAd1 = 2
                        sc_1 = oHorarDia.ESdurInterv1
                        ss_3 = 0
                        ss_4 = 0
                    Else
                        .tpIntervaloAd1 = 0
                        sc_1 = 0
                        ss_3 = 0
                        ss_4 = 0
                    End If
                End If
                If .tpIntervaloAd1 <> HtpIntervaloAd1 Then
                    bRegistraHist = True
                    aMudancas(32) = 1
                End If
                .durIntervaloAd1 = sc_1
                If .durIntervaloAd1 <> HdurIntervaloAd1 Then
                    bRegistraHist = True
                    aMudancas(33) = 1
                End If
                .inicioIntervaloAd1 = CStr(ss_3)
                If .inicioIntervaloAd1 <> HinicioIntervaloAd1 Then
                    bRegistraHist = True
                    aMudancas(34) = 1
                End If
                .terminoIntervaloAd1 = CStr(ss_4)
                If .terminoIntervaloAd1 <> HterminoIntervaloAd1 Then
                    bRegistraHist = True
                    aMudancas(35) = 1
                End If
                '---------------------------
                ' Intervalos de Refeição adicionais
                If oHorarDia.ESTipoIntervalo2 = 1 Then
                    .tpIntervaloAd2 = 1
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx2Ini) Then
                        ss_5 = Val(Strings.Left(oHorarDia.ESTpIntervFx2Ini, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx2Ini, 2))
                    Else
                        ss_5 = 0
                    End If
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx2Fim) Then
                        ss_6 = Val(Strings.Left(oHorarDia.ESTpIntervFx2Fim, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx2Fim, 2))
                    Else
                        ss_6 = 0
                    End If
                    If ss_5 <> 0 And ss_6 <> 0 Then
                        sc_2 = ss_6 - ss_5
                        If sc_2 < 0 Then
                            sc_2 = 0
                        End If
                    Else
                        sc_2 = 0
                    End If
                 Else
                    If oHorarDia.ESTipoIntervalo2 = 2 Then
                        .tpIntervaloAd2 = 2
                        sc_2 = oHorarDia.ESdurInterv2
                        ss_5 = 0
                        ss_6 = 0
                    Else
                        .tpIntervaloAd2 = 0
                        sc_2 = 0
                        ss_5 = 0
                        ss_6 = 0
                    End If
                End If
                If .tpIntervaloAd2 <> HtpIntervaloAd2 Then
                    bRegistraHist = True
                    aMudancas(36) = 1
                End If
                .durIntervaloAd2 = sc_2
                If .durIntervaloAd2 <> HdurIntervaloAd2 Then
                    bRegistraHist = True
                    aMudancas(37) = 1
                End If
                .inicioIntervaloAd2 = CStr(ss_5)
                If .inicioIntervaloAd2 <> HinicioIntervaloAd2 Then
                    bRegistraHist = True
                    aMudancas(38) = 1
                End If
                .terminoIntervaloAd2 = CStr(ss_6)
                If .terminoIntervaloAd2 <> HterminoIntervaloAd2 Then
                    bRegistraHist = True
                    aMudancas(39) = 1
                End If

                ' Intervalos de Refeição adicionais
                If oHorarDia.ESTipoIntervalo3 = 1 Then
                    .tpIntervaloAd3 = 1
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx3Ini) Then
                        ss_7 = Val(Strings.Left(oHorarDia.ESTpIntervFx3Ini, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx3Ini, 2))
                    Else
                        ss_7 = 0
                    End If
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx3Fim) Then
                        ss_8 = Val(Strings.Left(oHorarDia.ESTpIntervFx3Fim, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx3Fim, 2))
                    Else
                        ss_8 = 0
                    End If
                    If ss_7 <> 0 And ss_8 <> 0 Then
                        sd_1 = ss_8 - ss_7
                        If sd_1 < 0 Then
                            sd_1 = 0
                        End If
                    Else
                        sd_1 = 0
                    End If
                Else
                    If oHorarDia.ESTipoIntervalo3 = 2 Then
                        .tpIntervaloAd3 = 2
                        sd_1 = oHorarDia.ESdurInterv3
                        ss_7 = 0
                        ss_8 = 0
                    Else
                        .tpIntervaloAd3 = 0
                        sd_1 = 0
                        ss_7 = 0
                        ss_8 = 0
                    End If
                End If

                If .tpIntervaloAd3 <> HtpIntervaloAd3 Then
                    bRegistraHist = True
                    aMudancas(40) = 1
                End If
                .durIntervaloAd3 = sd_1
                If .durIntervaloAd3 <> HdurIntervaloAd3 Then
                    bRegistraHist = True
                    aMudancas(41) = 1
                End If
                .inicioIntervaloAd3 = CStr(ss_7)
                If .inicioIntervaloAd3 <> HinicioIntervaloAd3 Then
                    bRegistraHist = True
                    aMudancas(42) = 1
                End If
                .terminoIntervaloAd3 = CStr(ss_8)
                If .terminoIntervaloAd3 <> HterminoIntervaloAd3 Then
                    bRegistraHist = True
                    aMudancas(43) = 1
                End If

                ' Intervalos de Refeição adicionais
                If oHorarDia.ESTipoIntervalo4 = 1 Then
                    .tpIntervaloAd4 = 1
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx4Ini) Then
                        ss_1 = Val(Strings.Left(oHorarDia.ESTpIntervFx4Ini, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx4Ini, 2))
                    Else
                        ss_1 = 0
                    End If
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx4Fim) Then
                        ss_2 = Val(Strings.Left(oHorarDia.ESTpIntervFx4Fim, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx4Fim, 2))
                    Else
                        ss_2 = 0
                    End If
                    If ss_1 <> 0 And ss_2 <> 0 Then
                        sd_2 = ss_2 - ss_1
                        If sd_2 < 0 Then
                            sd_2 = 0
                        End If
                    Else
                        sd_2 = 0
                    End If
                Else
                    If oHorarDia.ESTipoIntervalo4 = 2 Then
                        .tpIntervaloAd4 = 2
                        sd_2 = oHorarDia.ESdurInterv4
                        ss_1 = 0
                        ss_2 = 0
                    Else
                        .tpIntervaloAd4 = 0
                        sd_2 = 0
                        ss_1 = 0
                        ss_2 = 0
                    End If
                End If

                If .tpIntervaloAd4 <> HtpIntervaloAd4 Then
                    bRegistraHist = True
                    aMudancas(44) = 1
                End If
                .durIntervaloAd4 = sd_2
                If .durIntervaloAd4 <> HdurIntervaloAd4 Then
                    bRegistraHist = True
                    aMudancas(45) = 1
                End If
                .inicioIntervaloAd4 = CStr(ss_1)
                If .inicioIntervaloAd4 <> HinicioIntervaloAd4 Then
                    bRegistraHist = True
                    aMudancas(46) = 1
                End If
                .terminoIntervaloAd4 = CStr(ss_2)
                If .terminoIntervaloAd4 <> HterminoIntervaloAd4 Then
                    bRegistraHist = True
                    aMudancas(47) = 1
                End If

                ' Intervalos de Refeição adicionais
                If oHorarDia.ESTipoIntervalo5 = 1 Then
                    .tpIntervaloAd5 = 1
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx5Ini) Then
                        ss_3 = Val(Strings.Left(oHorarDia.ESTpIntervFx5Ini, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx5Ini, 2))

                    Else
                        ss_3 = 0
                    End If
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx5Fim) Then
                        ss_4 = Val(Strings.Left(oHorarDia.ESTpIntervFx5Fim, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx5Fim, 2))
                    Else
                        ss_4 = 0
                    End If
                    If ss_3 <> 0 And ss_4 <> 0 Then
                        sd_3 = ss_4 - ss_3
                        If sd_3 < 0 Then
                            sd_3 = 0
                        End If
                    Else
                        sd_3 = 0
                    End If
                Else
                    If oHorarDia.ESTipoIntervalo5 = 2 Then
                        .tpIntervaloAd5 = 2
                        sd_3 = oHorarDia.ESdurInterv5
                        ss_3 = 0
                        ss_4 = 0
                    Else
                        .tpIntervaloAd5 = 0
                        sd_3 = 0
                        ss_3 = 0
                        ss_4 = 0
                    End If
                End If
                If .tpIntervaloAd5 <> HtpIntervaloAd5 Then
                    bRegistraHist = True
                    aMudancas(48) = 1
                End If
                .durIntervaloAd5 = sd_3
                If .durIntervaloAd5 <> HdurIntervaloAd5 Then
                    bRegistraHist = True
                    aMudancas(49) = 1
                End If
                .inicioIntervaloAd5 = CStr(ss_3)
                If .inicioIntervaloAd5 <> HinicioIntervaloAd5 Then
                    bRegistraHist = True
                    aMudancas(50) = 1
                End If
                .terminoIntervaloAd5 = CStr(ss_4)
                If .terminoIntervaloAd5 <> HterminoIntervaloAd5 Then
                    bRegistraHist = True
                    aMudancas(51) = 1
                End If

                ' Intervalos de Refeição adicionais
                If oHorarDia.ESTipoIntervalo6 = 1 Then
                    .tpIntervaloAd6 = 1
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx6Ini) Then
                        ss_5 = Val(Strings.Left(oHorarDia.ESTpIntervFx6Ini, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx6Ini, 2))
                    Else
                        ss_5 = 0
                    End If
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx6Fim) Then
                        ss_6 = Val(Strings.Left(oHorarDia.ESTpIntervFx6Fim, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx6Fim, 2))
                    Else
                        ss_6 = 0
                    End If
                    If ss_5 <> 0 And ss_6 <> 0 Then
                        sd_4 = ss_6 - ss_5
                        If sd_4 < 0 Then
                            sd_4 = 0
                        End If
                    Else
                        sd_4 = 0
                    End If
                Else
                    If oHorarDia.ESTipoIntervalo6 = 2 Then
                        .tpIntervaloAd6 = 2
                        sd_4 = oHorarDia.ESdurInterv6
                        ss_5 = 0
                        ss_6 = 0
                    Else
                        .tpIntervaloAd6 = 0
                        sd_4 = 0
                        ss_5 = 0
                        ss_6 = 0
                    End If
                End If
                If .tpIntervaloAd6 <> HtpIntervaloAd6 Then
                    bRegistraHist = True
                    aMudancas(52) = 1
                End If
                .durIntervaloAd6 = sd_4
                If .durIntervaloAd6 <> HdurIntervaloAd6 Then
                    bRegistraHist = True
                    aMudancas(53) = 1
                End If
                .inicioIntervaloAd6 = CStr(ss_5)
                If .inicioIntervaloAd6 <> HinicioIntervaloAd6 Then
                    bRegistraHist = True
                    aMudancas(54) = 1
                End If
                .terminoIntervaloAd6 = CStr(ss_6)
                If .terminoIntervaloAd6 <> HterminoIntervaloAd6 Then
                    bRegistraHist = True
                    aMudancas(55) = 1
                End If

                ' Intervalos de Refeição adicionais

                If oHorarDia.ESTipoIntervalo7 = 1 Then
                    .tpIntervaloAd7 = 1
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx7Ini) Then
                        ss_1 = Val(Strings.Left(oHorarDia.ESTpIntervFx7Ini, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx7Ini, 2))
                    Else
                        ss_1 = 0
                    End If
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx7Fim) Then
                        ss_2 = Val(Strings.Left(oHorarDia.ESTpIntervFx7Fim, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx7Fim, 2))
                    Else
                        ss_2 = 0
                    End If
                    If ss_1 <> 0 And ss_2 <> 0 Then
                        sd_5 = ss_2 - ss_1
                        If sd_5 < 0 Then
                            sd_5 = 0
                        End If
                    Else
                        sd_5 = 0
                    End If
                Else
                    If oHorarDia.ESTipoIntervalo7 = 2 Then
                        .tpIntervaloAd7 = 2
                        sd_5 = oHorarDia.ESdurInterv7
                        ss_1 = 0
                        ss_2 = 0
                    Else
                        .tpIntervaloAd7 = 0
                        sd_5 = 0
                        ss_1 = 0
                        ss_2 = 0
                    End If
                End If
                If .tpIntervaloAd7 <> HtpIntervaloAd7 Then
                    bRegistraHist = True
                    aMudancas(56) = 1
                End If
                .durIntervaloAd7 = sd_5
                If .durIntervaloAd7 <> HdurIntervaloAd7 Then
                    bRegistraHist = True
                    aMudancas(57) = 1
                End If
                .inicioIntervaloAd7 = CStr(ss_1)
                If .inicioIntervaloAd7 <> HinicioIntervaloAd7 Then
                    bRegistraHist = True
                    aMudancas(58) = 1
                End If
                .terminoIntervaloAd7 = CStr(ss_2)
                If .terminoIntervaloAd7 <> HterminoIntervaloAd7 Then
                    bRegistraHist = True
                    aMudancas(59) = 1
                End If

                ' Intervalos de Refeição adicionais

                If oHorarDia.ESTipoIntervalo8 = 1 Then
                    .tpIntervaloAd8 = 1
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx8Ini) Then
                        se_1 = Val(Strings.Left(oHorarDia.ESTpIntervFx8Ini, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx8Ini, 2))
                    Else
                        se_1 = 0
                    End If
                    If VB6Methods.IsNumeric6(oHorarDia.ESTpIntervFx8Fim) Then
                        se_2 = Val(Strings.Left(oHorarDia.ESTpIntervFx8Fim, 2)) * 60 + Val(Strings.Right(oHorarDia.ESTpIntervFx8Fim, 2))
                    Else
                        se_2 = 0
                    End If
                    If se_1 <> 0 And se_2 <> 0 Then
                        sdurInt = se_2 - se_1
                        If sdurInt < 0 Then
                            sdurInt = 0
                        End If
                    Else
                        sdurInt = 0
                    End If
                Else
                    If oHorarDia.ESTipoIntervalo8 = 2 Then
                        .tpIntervaloAd8 = 2
                        sdurInt = oHorarDia.ESdurInterv8
                        se_1 = 0
                        se_2 = 0
                    Else
                        .tpIntervaloAd8 = 0
                        sdurInt = 0
                        se_1 = 0
                        se_2 = 0
                    End If
                End If
                If .tpIntervaloAd8 <> HtpIntervaloAd8 Then
                    bRegistraHist = True
                    aMudancas(60) = 1
                End If
                .durIntervaloAd8 = sdurInt
                If .durIntervaloAd8 <> HdurIntervaloAd8 Then
                    bRegistraHist = True
                    aMudancas(61) = 1
                End If
                .inicioIntervaloAd8 = CStr(se_1)
                If .inicioIntervaloAd8 <> HinicioIntervaloAd8 Then
                    bRegistraHist = True
                    aMudancas(62) = 1
                End If
                .terminoIntervaloAd8 = CStr(se_2)
                If .terminoIntervaloAd8 <> HterminoIntervaloAd8 Then
                    bRegistraHist = True
                    aMudancas(63) = 1
                End If
                ' The new-validity fields are cleared for every journey and filled only on the
                ' alteration path.
                .dtIniNovaValidadeAlt = ""
                .dtFimNovaValidadeAlt = ""
                ' Without history the journey is inserted with an all-zero change key; BuscaChave
                ' returning True means a matching record already exists, so nothing is saved or
                ' counted.
                If Not bHistAnterior Then

                    bNaoGerou = False
                    .Operacao = "I"
                    .IndExportacao = "S"
                    .ChaveAlteracao = VB6Methods.String6(90, "0")
                    .nroRecibo = ""

                    If .BuscaChave() = False Then
                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                        iAdd = iAdd + 1
                        .SalvaDireto(1)
                    End If

                Else ' Else bRegistra Anterior

                    ' With history, nothing is saved unless at least one field differed.
                    If bRegistraHist Then

                        bNaoGerou = False

                        ' o test (.dtIniValidade <> HdtIniValidade) causado pelo decrescimo na
                        ' competeção causava um registro a mais na tabela historica
                        iSalva = .BuscaChaveHistorico()
                        ' The insert carries the change key built from aMudancas positions 1 to
                        ' 90; position 0 is never included. A difference in horaEntrada alone
                        ' gives a key with 1 at position 23 and 0 everywhere else.
                        .Operacao = "I"

                        .IndExportacao = "S"
                        .ChaveAlteracao = ""
                        .nroRecibo = ""
                        For r = 1 To 90
                            .ChaveAlteracao = .ChaveAlteracao & aMudancas(r)
                        Next
                        If .BuscaChave() = False Then
                            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                            iAdd = iAdd + 1
                            .SalvaDireto(1)
                        End If

                        ' After the insert the previous history record is loaded again. When its
                        ' validity start equals the new one it gets an exclusion record with a
                        ' zero key; otherwise it is closed by an alteration record.
                        If .dtIniValidade = HdtIniValidade Then
                            .BuscaRegHistorico()
                            .DataGeracao = BDataGeracao
                            .HoraGeracao = BHoraGeracao
                            .Operacao = "E"
                            .IndExportacao = "S"
                            .ChaveAlteracao = VB6Methods.String6(90, "0")
                            .nroRecibo = ""
                            .Exportado = ""
                            If .BuscaChave() = False Then
                                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                iExcl = iExcl + 1
                                .SalvaDireto(1)
                            End If
                        Else
                            .BuscaRegHistorico()
                            .DataGeracao = BDataGeracao
                            .HoraGeracao = BHoraGeracao

                            ' The alteration record uses dtIniValidade as it stands after
                            ' BuscaRegHistorico for the new start, and ends validity in the month
                            ' before the competence.
                            .Operacao = "A"
                            .IndExportacao = "S"
                            .ChaveAlteracao = ""
                            .nroRecibo = ""
                            .Exportado = ""
                            .dtIniNovaValidadeAlt = .dtIniValidade
                            ' antes o campo era null
                            TAno = Val(Strings.Left(txeCompet.Text, 4))
                            TMes = Val(Strings.Right(txeCompet.Text, 2))
                            ' Month arithmetic borrows from the year in January: competence 202401
                            ' gives TMes 0, so the end becomes 2023-12, while 202403 gives
                            ' 2024-02. The formats pad the year to four digits and the month to
                            ' two.
                            TMes = TMes - 1
                            If TMes = 0 Then
                                TMes = 12
                                TAno = TAno - 1
                            End If
                            .dtFimNovaValidadeAlt = VB6Methods.Format6(TAno, "000#", 0, 0) & "-" & VB6Methods.Format6(TMes, "0#", 0, 0)
                            ' The change key is rebuilt from a cleared array with only position 66
                            ' set, so the alteration key differs from the insert key saved above.
                            For r = 0 To 90
                                aMudancas(r) = 0
                            Next
                            aMudancas(66) = 1
                            For r = 1 To 90
                                .ChaveAlteracao = .ChaveAlteracao & aMudancas(r)
                            Next
                            If .BuscaChave() = False Then
                                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                iAlt = iAlt + 1
                                .SalvaDireto(1)
                            End If
                        End If

                    End If
                End If

            End With
ProximoHorario:
            ' Advances to the next journey of the same schedule with the read method that opened
            ' it; while rows remain, control jumps back to build the next record.
            If oHorar.ESHorDiaVariavel = 0 Then
                oHorarDia.BuscaJornadaseSocial()
            Else
                oHorarDia.LeProximo()
            End If
            If oHorarDia.Retorno = 0 Then
                GoTo LoopBuscaSocial
            End If

' Reached after the last journey or when a schedule has no journeys; counts one schedule toward
' the progress bar and reads the next schedule. The title shows the branch held in oFilial, and
' CShort rounds the percentage.
ProximaFilial:

            iContador = iContador + 1
            oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
            oProgresso.CR_SetProgresso("Atualização Horarios (S-1050)...", CShort(iContador * iPercentagem))

            oHorar.LeProximo()
        Loop
proximo_horario:
        ' DoEvents6 lets the form repaint between branches.
        oFilial.LeProximo()
        VB6Methods.DoEvents6()
    Loop
    ' bNaoGerou stays True only if no insert path was reached: every journey had history and none
    ' of them showed a change.
    If bNaoGerou Then
        oResumo.CR_GravaTexto("O evento S-1050 NÃO foi gerado por não haver alterações nos dados!")
    End If

    ' SalvaDireto runs once more after all the loops, with 9 instead of the 1 used for each
    ' record.
    oEsoS1050.SalvaDireto(9)

    sCarregaLista()

    ' The generation stamp line is written only when at least one record was saved; the four
    ' totals follow in every case.
    If (iAdd + iAlt + iExcl <> 0) Then
        oResumo.CR_GravaTexto("Geração " & BDataGeracao & " - " & BHoraGeracao)
        oResumo.CR_GravaTexto(" ")
    End If

    oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & iAdd)
    oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & iAlt)
    oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & iExcl)
    oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & (iAdd + iAlt + iExcl))
    oResumo.CR_GravaTexto(" ")
    oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
    ' The summary is shown before the object is released; runs that leave early through L4 never
    ' display it.
    oResumo.CR_ExibeResumo(True)
    If iArq <> 0 Then
        VB6FileMethods.FileClose6(iArq)
    End If
    oResumo = Nothing

L4:

    ' Common exit for normal completion, early aborts and errors.
    oProgresso.CR_Termina()
    MousePointer = 0
    Exit Sub

L5:
    ' The error is reported under the event title, and Resume L4 clears the error state while
    ' sending control to cleanup.
    iOpcao = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "S-1050 Atualização Horarios", 0)
    Resume L4
    Resume

End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

End Class
