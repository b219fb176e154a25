' Generates S-1005 establishment event rows for the current company. Each enabled GRPS of each
' filial becomes one row in oEsoS1005. The click handler first checks the privilege, any earlier
' generation and the required parameters, taking the inscription data from the main filial set in
' eSocial parameter 1. It then walks every filial twice: once to count them for the progress bar,
' and once to read each GRPS, compare its fields with the history values loaded by
' sBuscaHistorico, and save inclusion, exclusion or alteration rows. A text summary (oResumo)
' collects the totals and is shown at the end, and every exit funnels through label L7 to close
' the progress window.
Imports VBLibrary

Partial Friend Class f77ESOS1005TabEstabelecimentos
	Inherits VBLibrary.VB6Form

    'DT55223313 - Evento S-1005 - Codificação do Evento
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        ' Locals for one run. iAcumulador holds one 0/1 flag per tracked field, and the flags are
        ' later joined into ChaveAlteracao.
        Dim sMsgCritica                         As String
        Dim bGeraEvento                         As Boolean
        Dim sFilialCase                         As String
        Dim sChave                              As String
        Dim rs                                  As ADODB.Recordset
        Dim i                                   As Short
        Dim nAux                                As Integer
        Dim nNroRegs                            As Integer
        Dim nRegProcessados                     As Integer
        Dim nTotalRegs                          As Double
        Dim vData                               As Date
        Dim vHora                               As String
        Dim bAlterado                           As Boolean
        Dim iAcumulador(64)                     As Short
        Dim nLog                                As Short
        Dim iTipoCaepf                          As Short

        Dim sTipoInsc                           As String
        Dim sNroInsc                            As String
        Dim sChvEstab                           As String
        Dim sConteudo                           As String

        ' Any runtime error jumps to L8, which reports it and resumes at L7 so the progress bar
        ' and mouse pointer are still reset.
        On Error GoTo L8

        If nLog <> 0 Then
            VB6FileMethods.FileClose6(nLog)
        End If

        ' Recreates the summary manager on every click, so each run starts a new log with its own
        ' header lines.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1005_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CROutNomeFixo
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1005"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The logged file name pads the station number to four digits. Station 7 gives
            ' "Log_S1005_0007.txt" under the temp directory.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1005_" & Microsoft.VisualBasic.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("-----------------------------------------------------------------------------------" & _
                           "----------------------------------------------------------------------------------" & _
                           "----------------")
            .CR_GravaTexto(" ")
        End With

        ' Without the generation privilege the handler returns here, before any progress window is
        ' opened, so nothing needs closing.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrvGeracao, 0) Then
            Exit Sub
        End If

        ' When CR_f77CtrGerEventoPrevio reports true for "S-1005", generation stops and only the
        ' L7 cleanup runs.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1005") Then
            GoTo L7
        End If

        ' This waits for about one second on the UI thread before the generation date and
        ' time are captured.
        Dim curTime2 As Double = VB6Methods.Timer6()
        ' The second condition also ends the wait if Timer6 falls below its starting value, as it
        ' does when the count of seconds since midnight restarts.
        Do Until VB6Methods.Timer6() > curTime2 + 1 OrElse VB6Methods.Timer6() < curTime2
            System.Threading.Thread.Sleep(50)
        Loop

        ' Date and time are captured once, so every row saved in this run carries the same
        ' DataGeracao and HoraGeracao.
        vData = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
        vHora = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        With oProgresso
            .CR_iAtivaGlobal = False  'Barra de progresso individual de cada tela
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Atualização Estabelecimentos (S-1005)"
            .CR_iTituloProcesso = "Processando..."
            ' Starts the bar at 0 percent; later calls pass the running percentage.
            i = .CR_SetProgresso("", 0)
        End With

        'Area para leitura orientada da filial matriz
        bGeraEvento = True
        Dim TotIncluidos = 0
        Dim TotDeletados = 0
        Dim TotAlterados = 0
        ' Loads the company record. A nonzero CR_Retorno aborts the run, and sTipoEmpresa is kept
        ' because it later picks CGC or CPF and sets tpInscricao.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then
                GoTo L7
            End If
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' Company eSocial parameter 1 names the main filial. Val turns a blank or non-numeric
        ' value into 0, which stops the run with the message below.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", _
                   MsgBoxStyle.Critical, _
                   "Crítica")
            GoTo L7
        End If

        'NovoCES-338 - Campo error: Tipo de Solicitacao e tipo de Ambiente.
        With oFilial
            ' Reads the main filial. When the company type is 1, its full CGC becomes the company
            ' inscription; otherwise its CPF is used. If the read fails, sNrInEmpresa keeps
            ' whatever it already held.
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()

            If .Retorno = 0 Then
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = .CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
            End If
        End With

        With oParFil
            ' Filial parameter 1 of the main filial supplies the default validity start. It is
            ' used only when there is no earlier history.
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 1
            .MontaSet()

            If .Retorno = 0 Then
                dtIniValidade = .FilConteudoParam
            End If
        End With

        With oParFil
            ' Filial parameter 20 supplies sNatJuridica, which decides below whether the full
            ' inscription or only its first eight characters is sent.
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()

            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If
        End With

        'NovoCES-338 - Campo error: Tipo de Solicitacao e tipo de Ambiente.
        With oParFil
            ' Filial parameter 630 supplies the environment written to tpAmb. Unlike parameters 1
            ' and 20, a missing 630 aborts the run.
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()

            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                GoTo L7
            End If
        End With

        'Obter o número de estabelecimentos gerados
        With oFilial
            ' Counting pass with the same filter as the main loop (Habilitado 9, TotalSet True).
            ' It only sets nNroRegs for the progress bar.
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = 9
            .TotalSet = True
            .MontaSet()

            nNroRegs = 0
            While .Retorno = 0
                nNroRegs = nNroRegs + 1
                .LeProximo()
            End While
        End With

        'Montagem da barra de progresso
        If nNroRegs <> 0 Then
            ' Each filial is worth 100 / nNroRegs percent. With 4 filiais that is 25, so after
            ' three filiais the bar shows 75.
            nTotalRegs = 100 / nNroRegs
            nRegProcessados = 0
        End If

        'Objetos a carregar

        With oFilial
            ' MontaSet is called again to restart the filial set from the beginning after the
            ' counting pass ran it to the end.
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = 9
            .TotalSet = True
            .MontaSet()

            While .Retorno = 0

                ' Selects the enabled GRPS rows (flag 0 or null) of the current filial in code
                ' order. Single quotes in the company code are doubled so they stay inside the SQL
                ' literal.
                sChave = "SELECT * FROM GPRS WHERE grpCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                sChave = sChave & " AND grpNroFilial = " & .NroFilial
                sChave = sChave & " AND (grpHabilitado = 0 OR grpHabilitado Is Null)"
                sChave = sChave & " ORDER BY grpCodGRPS"

                rs = HSIS.BDConexao.Execute(sChave, , 0)
                While Not rs.EOF
                    With oGRPS
                        .CodEmpresa = HSIS.CodEmpresa
                        ' Prefixing "0" keeps the value non-empty when the field is empty. A code
                        ' of 15 becomes "015", which still reads as 15.
                        .CodGRPS = 0 & rs.Fields("GrpCodGRPS").Value
                        .TpAcesso = 1
                        .MontaSet()
                        ' A GRPS that cannot be loaded is skipped; control jumps to the next
                        ' recordset row.
                        If .Retorno <> 0 Then
                            GoTo ProxGrpsfilial
                        End If
                    End With

                    'GRPS 4-5-6-7-24-90-91 não vai para ESOCIAL
                    Select Case oGRPS.ESTipoRecolhimento
                        Case 4, 5, 6, 7, 24, 90, 91
                            GoTo ProxGrpsfilial
                    End Select

                    ' A recollection type of 0 produces no row. Other values are padded to two
                    ' digits before matching, so 3 becomes "03" and Val gives 3 again.
                    sFilialCase = CStr(oGRPS.ESTipoRecolhimento)
                    If sFilialCase = "" Or Trim(sFilialCase) = "0" Then

                        GoTo ProxGrpsfilial
                    Else
                        sFilialCase = Microsoft.VisualBasic.Right("00" & sFilialCase, 2)
                        ' The recollection type chooses the establishment inscription. Types 1, 2,
                        ' 8, 9 and 10 use the filial CGC with type "1". Type 3 uses the GRPS CEI
                        ' code with type "4". Types 11 and 21 to 23 use the CAEPF with type "3".
                        ' Any other type skips the GRPS.
                        Select Case Val(sFilialCase)
                            Case 1, 2, 8, 9, 10
                                '                                                        Empregador
                                '                                                        Empresa
                                '                                                        Filial
                                sTipoInsc = "1"
                                sNroInsc = oFilial.CGCCompleto

                            Case 3
                                '                                                        Empregador
                                '                                                        Filial
                                '                                                        Condomínio
                                '                                                        CEI
                                sTipoInsc = "4"
                                sNroInsc = oGRPS.CodCEIRecolhCEI

                            Case 11, 21, 22, 23
                                '                                                        Doméstico
                                '                                                        Rural
                                sTipoInsc = "3"
                                sNroInsc = oGRPS.CodCAEPF

                                ' The CAEPF identifier is kept only for this case; it is copied to
                                ' tpCaepf further down.
                                iTipoCaepf = oGRPS.Indentificador

                            Case Else
                                GoTo ProxGrpsfilial

                        End Select

                        'NovoCES-4.4-DT54762932 - CODIGO MUNDANCA DO GPS - MODIFICACAO EM GRPS
                        sBuscaHistorico(oFilial.CodEmpresa,
                                        oFilial.NroFilial,
                                        sTipoInsc & sNroInsc)
                    End If

                    ' Clears the change flags before each GRPS. Only positions 1 to 60 are read
                    ' later, when ChaveAlteracao is built.
                    For i = 0 To 60
                        iAcumulador(i) = 0
                    Next i

                    bAlterado = False

                    With oEsoS1005
                        .DataGeracao = vData
                        .HoraGeracao = vHora
                        .CodEmpresa = oFilial.CodEmpresa
                        .NroFilial = oFilial.NroFilial
                        ' The same type-plus-number string passed to sBuscaHistorico identifies
                        ' the establishment in the saved row.
                        .IdentEstabelecimento = sTipoInsc & sNroInsc
                        .idChvEstabelecimento = "0"
                        .Exportado = ""
                        .Evento = "S-1005"
                        .versao = ""

                        'NovoCES-338 - Campo error: Tipo de Solicitacao e tipo de Ambiente.
                        .tpAmb = CShort(iIdentifAmbiente)
                        .procEmi = 1
                        .verProc = "Mitadex_" + HSIS.VERSAO


                        ' For company type 1, nrInscricao is the full CGC only for the natureza
                        ' jurídica codes listed. Any other code keeps just the first eight
                        ' characters of sNrInEmpresa.
                        .tpInscricao = Val(sTipoEmpresa)
                        If .tpInscricao = 1 Then
                            Select Case sNatJuridica
                                'Natureza Jurídica
                                Case 1015, 1040, 1074, 1163 'Orgão público
                                    .nrInscricao = sNrInEmpresa
                                Case Else
                                    .nrInscricao = Microsoft.VisualBasic.Left(sNrInEmpresa, 8)
                            End Select
                        Else
                            .nrInscricao = sNrInEmpresa
                        End If

                        If sTipoInsc = "3" Then
                            .tpCaepf = iTipoCaepf
                        Else
                            .tpCaepf = 0
                        End If

                        ' Without earlier history, the validity start is the later of filial
                        ' parameter 1 and the competence. The comparison is between strings, so
                        ' competence "2024/05" gives "2024-05", which replaces an older "2023-01".
                        ' With history, the start is always the competence.
                        If Not bHistAnterior Then
                            .dtIniValidade = dtIniValidade

                            'Valida - Inicio de Validades maior que a Competencia (geração)
                            If Microsoft.VisualBasic.Left(txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(txeCompet.Text, 2) > dtIniValidade Then
                                .dtIniValidade = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
                            End If

                            .dtFimValidade = ""
                        Else
                            'NovoCES-DT54756397-Valida-Inicio de Validade muda da competencia da geração
                            .dtIniValidade = Microsoft.VisualBasic.Left(Me.txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(Me.txeCompet.Text, 2)
                            .dtFimValidade = ""
                        End If

                        ' A start or end whose first four characters are not numeric, such as an
                        ' empty parameter, is blanked rather than saved.
                        If Not VB6Methods.IsNumeric6(Microsoft.VisualBasic.Left(.dtIniValidade, 4)) Then
                            .dtIniValidade = ""
                        End If
                        If Not VB6Methods.IsNumeric6(Microsoft.VisualBasic.Left(.dtFimValidade, 4)) Then
                            .dtFimValidade = ""
                        End If

                        ' From here on, each field is filled from the GRPS or its parameters and
                        ' compared with the matching H-prefixed history value. Any difference sets
                        ' bAlterado and the flag at that field's position in iAcumulador.
                        .tpInscEstab = sTipoInsc
                        If .tpInscEstab <> HtpInscEstab Then
                            bAlterado = True
                            iAcumulador(19) = 1
                        End If

                        .nrInscEstab = ESO_Valida_Texto(sNroInsc, 15)
                        If .nrInscEstab <> HnrInscEstab Then
                            bAlterado = True
                            iAcumulador(20) = 1
                        End If

                        .CodGPS = oGRPS.CodGRPS
                        .DenominacaoGPS = oGRPS.Denominacao

                        .cnaePreponderante = oGRPS.cnaePreponderante
                        If .cnaePreponderante <> HcnaePreponderante Then
                            bAlterado = True
                            iAcumulador(25) = 1
                        End If


                        .aliqRat = oGRPS.AliqSAT
                        If .aliqRat <> HaliqRat Then
                            bAlterado = True
                            iAcumulador(26) = 1
                        End If

                        .fap = oGRPS.AliqFAPOPP
                        If .fap <> Hfap Then
                            bAlterado = True
                            iAcumulador(27) = 1
                        End If

                        .aliqRatAjustada = oGRPS.aliqRatAjustada
                        If .aliqRatAjustada <> HaliqRatAjustada Then
                            bAlterado = True
                            iAcumulador(28) = 1
                        End If

                        .indSubstPatronalObra = oGRPS.IdSubstContrPatrObra
                        If .indSubstPatronalObra <> HindSubstPatronalObra Then
                            bAlterado = True
                            iAcumulador(29) = 1
                        End If

                        oModObj.CR_CodEmpresa = HSIS.CodEmpresa
                        ' GRPS parameter 90 gives the RAT process type: "J" is stored as 2, "A" as
                        ' 1, and anything else as 0. Parameter 100 gives its number.
                        Select Case oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 90)
                            Case "J"
                                .tpProcAdmJudRat = 2
                            Case "A"
                                .tpProcAdmJudRat = 1
                            Case Else
                                .tpProcAdmJudRat = 0
                        End Select

                        If .tpProcAdmJudRat <> HtpProcAdmJudRat Then
                            bAlterado = True
                            iAcumulador(30) = 1
                        End If

                        .nrProcAdmJudRat = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 100), 20)
                        If .nrProcAdmJudRat <> HnrProcAdmJudRat Then
                            bAlterado = True
                            iAcumulador(31) = 1
                        End If

                        '20200207 - DT59196862 - Manutencao no Mapeamento do Evento S1000
                        'Foi corrigido a manutenção e compartilhamento de processo referenciados.
                        Select Case oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 110)
                            Case "J"
                                .tpProcAdmJudFap = 2
                            Case "A"
                                .tpProcAdmJudFap = 1
                            Case Else
                                .tpProcAdmJudFap = 0
                        End Select

                        If .tpProcAdmJudFap <> HtpProcAdmJudFap Then
                            bAlterado = True
                            iAcumulador(33) = 1
                        End If

                        .nrProcAdmJudFap = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 120), 20)
                        If .nrProcAdmJudFap <> HnrProcAdmJudFap Then
                            bAlterado = True
                            iAcumulador(34) = 1
                        End If

                        'NovoCES 5.6 dt56810786
                        '20200207 - DT59196862 - Manutencao no Mapeamento do Evento S1000
                        'Foi corrigido a manutenção e compartilhamento de processo referenciados.
                        If .nrProcAdmJudRat <> "" Then
                            .codSuspAdmJudRat = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", _
                                                                          "eprCodSusp", _
                                                                          "", _
                                                                          "", _
                                                                          "eprNrProcesso='" & Replace(.nrProcAdmJudRat, "'", "''") & "'", _
                                                                          True, _
                                                                          "eprCodSusp", _
                                                                          lblObj.Text)
                        Else
                            .codSuspAdmJudRat = Nothing
                        End If
                        If .codSuspAdmJudRat <> HcodSuspAdmJudRat Then
                            bAlterado = True
                            iAcumulador(32) = 1
                        End If

                        If .nrProcAdmJudFap <> "" Then
                            .codSuspAdmJudFap = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", _
                                                                          "eprCodSusp", _
                                                                          "", _
                                                                          "", _
                                                                          "eprNrProcesso='" & Replace(.nrProcAdmJudFap, "'", "''") & "'", _
                                                                          True, _
                                                                          "eprCodSusp", _
                                                                          lblObj.Text)
                        Else
                            .codSuspAdmJudFap = Nothing
                        End If
                        If .codSuspAdmJudFap <> HcodSuspAdmJudFap Then
                            bAlterado = True
                            iAcumulador(35) = 1
                        End If

                        ' Val turns a blank or non-numeric parameter 490 (and 500 and 530 below)
                        ' into 0 before the comparison.
                        .regPt = Val(oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 490))
                        If .regPt <> HregPt Then
                            bAlterado = True
                            iAcumulador(36) = 1
                        End If

                        .contApr = Val(oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 500))
                        If .contApr <> HcontApr Then
                            bAlterado = True
                            iAcumulador(37) = 1
                        End If

                        'NovoCES-7.2-DT55675562-Passivo
                        .nrProcInfoApr = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 510)
                        If .nrProcInfoApr <> HnrProcInfoApr Then
                            bAlterado = True
                            iAcumulador(38) = 1
                        End If

                        .contEntEd = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 520)
                        If .contEntEd <> HcontEntEd Then
                            bAlterado = True
                            iAcumulador(39) = 1
                        End If

                        .nrInscEntEduc0 = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 550)
                        If .nrInscEntEduc0 <> HnrInscEntEduc0 Then
                            bAlterado = True
                            iAcumulador(40) = 1
                        End If

                        .nrInscEntEduc1 = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 560)
                        If .nrInscEntEduc1 <> HnrInscEntEduc1 Then
                            bAlterado = True
                            iAcumulador(41) = 1
                        End If

                        .nrInscEntEduc2 = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 570)
                        If .nrInscEntEduc2 <> HnrInscEntEduc2 Then
                            bAlterado = True
                            iAcumulador(42) = 1
                        End If

                        .nrInscEntEduc3 = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 580)
                        If .nrInscEntEduc3 <> HnrInscEntEduc3 Then
                            bAlterado = True
                            iAcumulador(43) = 1
                        End If

                        .nrInscEntEduc4 = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 590)
                        If .nrInscEntEduc4 <> HnrInscEntEduc4 Then
                            bAlterado = True
                            iAcumulador(44) = 1
                        End If

                        .nrInscEntEduc5 = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 600)
                        If .nrInscEntEduc5 <> HnrInscEntEduc5 Then
                            bAlterado = True
                            iAcumulador(45) = 1
                        End If

                        .nrInscEntEduc6 = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 610)
                        If .nrInscEntEduc6 <> HnrInscEntEduc6 Then
                            bAlterado = True
                            iAcumulador(46) = 1
                        End If

                        .nrInscEntEduc7 = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 620)
                        If .nrInscEntEduc7 <> HnrInscEntEduc7 Then
                            bAlterado = True
                            iAcumulador(47) = 1
                        End If

                        .nrInscEntEduc8 = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 630)
                        If .nrInscEntEduc8 <> HnrInscEntEduc8 Then
                            bAlterado = True
                            iAcumulador(48) = 1
                        End If

                        .nrInscEntEduc9 = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 640)
                        If .nrInscEntEduc9 <> HnrInscEntEduc9 Then
                            bAlterado = True
                            iAcumulador(49) = 1
                        End If

                        .contPCD = Val(oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 530))
                        If .contPCD <> HcontPCD Then
                            bAlterado = True
                            iAcumulador(50) = 1
                        End If

                        .nrProcJudPCD = oModObj.CR_fPesqPrGrp(oGRPS.CodGRPS, 540)
                        If .nrProcJudPCD <> HnrProcJudPCD Then
                            bAlterado = True
                            iAcumulador(51) = 1
                        End If

                        'historico = verifica periodo de validade de envio do evento(inicio e fim)
                        'sendo assim, não ha que trabalhar com histórico porque a tabela de Estabelecimento
                        'NÃO GERA historico

                        .dtIniNovaValidadeAlt = ""
                        ' Both new-validity fields start blank. Only the alteration branch below
                        ' fills them.
                        .dtFimNovaValidadeAlt = ""

                        '----------------------------------------------------------------------------
                        ' Inclusão de Estabelecimento: dt. início de validade = Competencia gerada
                        '----------------------------------------------------------------------------
                        'NovoCES-3-DT54569982-Elimina a possibilidade de Alterar
                        If Not bHistAnterior Then

                            bGeraEvento = False
                            .Operacao = "I"
                            .IndExportacao = "S"
                            .ChaveAlteracao = VB6Methods.String6(60, "0")
                            .nroRecibo = ""

                            If .BuscaChave() = False Then
                                ' The event id is built from the company type, the company
                                ' inscription and the event name.
                                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(Of String)(.Evento))
                                TotIncluidos = TotIncluidos + 1
                                .Salva(1)
                            End If
                            '----------------------------------------------------------------------------
                            ' Alteração de Estabelecimento: Existir um histórico a partir de dt atual
                            '----------------------------------------------------------------------------
                        Else
                            ' With history, rows are written only if at least one compared field
                            ' changed. Otherwise the GRPS produces nothing and bGeraEvento is left
                            ' as it was.
                            If bAlterado Then

                                bGeraEvento = False
                                .BuscaChaveHistorico()

                                .Operacao = "I"
                                .IndExportacao = "S"
                                .nroRecibo = ""
                                .ChaveAlteracao = ""
                                ' Joins flags 1 to 60 into a 60-character key. If only the RAT
                                ' rate changed (flag 26), the 26th character is "1" and the rest
                                ' are "0".
                                For i = 1 To 60
                                    .ChaveAlteracao = .ChaveAlteracao & iAcumulador(i)
                                Next

                                If .BuscaChave() = False Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(Of String)(.Evento))
                                    TotIncluidos = TotIncluidos + 1

                                    .Salva(1)
                                End If

                                '--------------------------------------------------------------------------------
                                ' Exclusao: mesma vigencia
                                '----------------------------------------------------------------------------
                                If .dtIniValidade = HdtIniValidade Then

                                    ' BuscaRegHistorico runs first. The generation date and time
                                    ' and the export fields are set again after it, so the row
                                    ' carries this run's timestamp whatever that call leaves in
                                    ' the object.
                                    .BuscaRegHistorico()
                                    .DataGeracao = vData
                                    .HoraGeracao = vHora
                                    .Operacao = "E"
                                    .IndExportacao = "S"
                                    .ChaveAlteracao = ""
                                    .nroRecibo = ""
                                    .Exportado = ""

                                    If .BuscaChave() = False Then
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(Of String)(.Evento))
                                        TotDeletados = TotDeletados + 1
                                        .Salva(1)
                                    End If
                                    '--------------------------------------------------------------------------------
                                    ' Alteracao: Alterar Data de Fim de validade a partir de dt atual
                                    '----------------------------------------------------------------------------
                                Else

                                    .BuscaRegHistorico()
                                    .DataGeracao = vData
                                    .HoraGeracao = vHora
                                    .Operacao = "A"
                                    .IndExportacao = "S"
                                    .ChaveAlteracao = ""
                                    .Exportado = ""
                                    .nroRecibo = ""

                                    ' The new-validity start is copied from whatever dtIniValidade
                                    ' holds after BuscaRegHistorico.
                                    .dtIniNovaValidadeAlt = .dtIniValidade
                                    ' The new validity end is the month before the competence.
                                    ' For example, competence 2024/05 gives "2024-04", and
                                    ' 2025/01 wraps to "2024-12". Format "000#" pads the year
                                    ' to four digits and "0#" pads the month to two.
                                    Dim Ano As Short = Val(Microsoft.VisualBasic.Left(txeCompet.Text, 4))
                                    Dim Mes As Short = Val(Microsoft.VisualBasic.Right(txeCompet.Text, 2))
                                    Mes = Mes - 1
                                    If Mes = 0 Then
                                        Mes = 12
                                        Ano = Ano - 1
                                    End If
                                    'Referente DT55502715
                                    .dtFimNovaValidadeAlt = VB6Methods.Format6(Ano, "000#", 0, 0) & "-" & VB6Methods.Format6(Mes, "0#", 0, 0)

                                    'Novo Ces 6.1 DT58413014
                                    'Ass.: Alteração evento S1005 ESOCIAL
                                    'no campo dtFimNovaValidadeAlt deverá ter a data retroagida de um mes(mes anterior)

                                    For i = 0 To 60
                                        iAcumulador(i) = 0
                                    Next i

                                    iAcumulador(53) = 1

                                    For i = 1 To 60
                                        .ChaveAlteracao = .ChaveAlteracao & iAcumulador(i)
                                    Next

                                    ' As with inclusions, the alteration is saved and counted only
                                    ' when BuscaChave returns False.
                                    If .BuscaChave() = False Then
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(Of String)(.Evento))
                                        TotAlterados = TotAlterados + 1

                                        .Salva(1)
                                    End If

                                End If

                            End If

                        End If

                    End With

' Every skip inside the GRPS loop lands here, so the recordset always advances and the loop cannot
' stall on one row.
ProxGrpsfilial:

                    rs.MoveNext()

                End While

                ' Progress is advanced once per filial, not per GRPS, using the step computed
                ' earlier. LeProximo moves to the next filial, and the loop ends when Retorno
                ' becomes nonzero.
                nRegProcessados = nRegProcessados + 1
                oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
                oProgresso.CR_SetProgresso("Atualização Estabelecimentos (S-1005)...", nRegProcessados * nTotalRegs)
                oFilial.LeProximo()
                ' DoEvents lets the form repaint while the long loop runs.
                VB6Methods.DoEvents6()

            End While
        End With

        ' Reached with bGeraEvento still True only when no GRPS entered an inclusion or alteration
        ' path.
        If bGeraEvento Then
            oResumo.CR_GravaTexto("O evento S-1005 NÃO foi gerado por não haver alterações nos dados!")
        End If

        ' The generation timestamp line is written only when at least one row was counted. The
        ' totals below are written on every completed run.
        If (TotIncluidos + TotAlterados + TotDeletados) Then
            oResumo.CR_GravaTexto("Geração " & CStr(vData) & " - " & CStr(vHora))
        End If

        oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & CStr(TotIncluidos))
        oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & CStr(TotAlterados))
        oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & CStr(TotDeletados))
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & CStr(TotIncluidos + TotAlterados + TotDeletados))
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & CStr(Today) & " - " & CStr(TimeOfDay))
        ' Shows the summary, then releases the log and refreshes the form's list through
        ' sCarregaLista.
        oResumo.CR_ExibeResumo(True)
        If nLog <> 0 Then
            VB6FileMethods.FileClose6(nLog)
        End If
        oResumo = Nothing
        sCarregaLista()

' Common exit for normal completion, early aborts and errors. It closes the progress window and
' restores the default mouse pointer.
L7:
        oProgresso.CR_Termina()
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L8:

        ' Erl adds the numbered line where the error happened to the message. Resume L7 then
        ' continues at the common cleanup.
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1005 Atualização Estabelecimentos Lin.: " & Erl(), 0)
        Resume L7
        Resume

    End Sub

End Class
