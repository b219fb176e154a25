' Generates S-1020 lotação events for each filial that oFilial's set returns for the current
' company, when the update button is clicked. It reads company, filial and global parameters. For
' each filial it then queries either the distinct lotações used by active eSocial participants or
' the filial's GRPS codes. Each row is looked up in oGRPS, its collection type is mapped to a
' lotação type and an establishment inscription, and every event field is compared with the
' history values read around sBuscaHistorico. Depending on whether a history exists and what
' differs, oEsoS1020 saves an inclusion, an exclusion or an alteration, each counted for the
' summary log that oResumo shows at the end; all exits pass through Finaliza.
Imports VBLibrary

Partial Class f77ESOS1020TabLotacoes
    Inherits VB6Form

    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        '----------------------------
        'Rotina de Atualização
        '----------------------------
        Dim iFileErr As Short
        Dim wVetErros(150) As Short
        Dim wIndD As Short
        Dim wContador As Integer
        Dim wIncremento As Double
        Dim wSequencial As Double
        Dim wTotGRPS As Integer
        Dim wDifer As Boolean
        Dim wIncSN As Boolean
        Dim wAno, wMes As Short
        Dim iAlterados, iIncluidos, iExcluidos As Integer
        Dim sGilrat As Short
        Dim dData As Date
        Dim dHora As String = ""
        Dim sSqlSELECTAux As String = ""
        Dim sTpLotacao As String = ""
        Dim sTpInscEstab As String = ""
        Dim sNrInscEstab As String = ""
        Dim sSelDados As String = ""
        Dim rsRSAux As ADODB.Recordset = Nothing

        Dim sCGCEmpresa As String = ""     'Numero da inscrição da empresa
        Dim sTpAmb As String = ""
        Const ROTINA As String = "Atualização Lotações (S-1020)"


        ' Any runtime error jumps to TrataErro, which reports it, closes an open recordset and
        ' resumes at Finaliza, so the progress window and mouse pointer are restored on every
        ' failure path.
        On Error GoTo TrataErro

        '------------------------------------------------
        ' Checa privilégio do usuário para a operação
        '------------------------------------------------
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CType(2, CRSegMgr80.crEnumPrivilegios), 0) Then Exit Sub

        '--------------------------------------------------------------------------------
        '   Verifica se algum outro usuário já está rodando a inclusão de eventos S-1020
        '--------------------------------------------------------------------------------
        If oModObj.CR_f77CtrGerEventoPrevio("S-1020") = True Then
            ' Leaving through Finaliza instead of Exit Sub still ends the progress window and
            ' resets the mouse pointer; no summary object exists yet at this point, so nothing is
            ' logged.
            GoTo Finaliza
        End If

        '-------------------------------------
        ' Fecha o arquivo de erros
        '-------------------------------------
        If iFileErr <> 0 Then
            VB6FileMethods.FileClose6(iFileErr)
        End If

        '------------------------------------------------
        '   Inicializa o objeto de resumo
        '------------------------------------------------
        oResumo = Nothing
        ' A fresh summary object is built for each run; the header lines written here open the
        ' log, and the counts and closing line are appended only after all filiais are processed.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1020_"
            .CR_Formato = CType(0, CRResMgr80.crEnumRESNomeArquivo)
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1020"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The path written into the log pads the station number to four digits, so station 7
            ' gives Log_S1020_0007.txt in the temporary directory.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1020_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        '-----------------------------------
        ' Verifica se o relógio está ok
        '-----------------------------------
        wSequencial = VB6Methods.Timer6()
        ' This waits until the timer reports more than one second past the first reading, and the
        ' form does not respond meanwhile.
        Do
            ' The second test ends the wait when a later reading is smaller than the first, so a
            ' timer that goes backwards does not keep the loop spinning; each pass sleeps 50 ms
            ' between readings.
            If VB6Methods.Timer6() > wSequencial + 1 OrElse VB6Methods.Timer6() < wSequencial Then
                Exit Do
            End If
            System.Threading.Thread.Sleep(50)
        Loop

        '------------------------------------------------------
        ' Obtem a data é hora corrente  para gravar na tabela
        '------------------------------------------------------
        dData = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        ' dData and dHora are taken once, so every record saved in this run, including those
        ' reloaded from history for exclusion or alteration, carries the same generation date and
        ' time.
        dHora = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        '-------------------------------
        ' Inicializa variaveis
        '-------------------------------
        iAlterados = 0
        ' These counters feed the summary totals; each is raised only right before a Salva call,
        ' never when BuscaChave finds a record with the same key.
        iExcluidos = 0
        iIncluidos = 0

        '-----------------------------------------------------
        ' Ativa a emissão do resumo de atualização
        '-----------------------------------------------------
        With oProgresso
            ' The progress window cannot be interrupted by the user; its bar is advanced once per
            ' filial further down.
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = ROTINA
            .CR_iTituloProcesso = "Processando..."
            .CR_SetProgresso("", 0)
        End With

        ' Verifica parâmetro global da rotina 1-Por Lotação  2-Por GRPS
        oParGlo.GloNroSequencial = 2
        ' Global parameter 2 chooses the grouping: a value of 1, or any failed lookup, processes
        ' by lotação, and any other value switches to the GRPS query. Example: content "2" gives
        ' sGilrat 2.
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        If oParGlo.Retorno = 0 Then
            sGilrat = Val(oParGlo.GloConteudoParam)
        Else
            sGilrat = 1
        End If

        '---------------------------------------------------
        ' Verifica se código é do estabelecimento da FPAS
        '---------------------------------------------------
        With oEmp
            ' The company record supplies sTipoEmpresa, which later chooses CGC or CPF as the
            ' employer inscription and becomes tpInscricao; a failed lookup ends the run without
            ' showing the summary.
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()

            If .CR_Retorno <> 0 Then
                GoTo Finaliza
            End If
            sTipoEmpresa = .CR_TipoEmpresa

        End With

        '------------------------------------------------------------------------------
        'Recupera o CNPJ/CPF da empresa, ref. ao tomador dos serviços para envio do CGC.
        '------------------------------------------------------------------------------
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        ' Parameter 1 of the company's eSocial parameters must name the responsible filial; Val of
        ' an empty or non-numeric value gives 0, which stops the run here.
        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", vbCritical + vbOKOnly, "Crítica")
            GoTo Finaliza
        End If

        '-------------------------------------
        'Preenchimento do primeiro aquivo
        '-------------------------------------

        With oFilial
            ' Reads the responsible filial's inscription: type 1 companies use the full CGC, any
            ' other type the CPF number. If this lookup fails sCGCEmpresa stays empty and is still
            ' sent as nrInscricao.
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()

            If .Retorno = 0 Then
                If Val(sTipoEmpresa) = 1 Then
                    sCGCEmpresa = .CGCCompleto
                Else
                    sCGCEmpresa = .CPFNumero
                End If
            End If
        End With
        'começo do parâmetro de filial

        With oParFil
            ' Filial parameter 1 of the responsible filial gives the default start of validity;
            ' when it is not found, the form-level dtIniValidade keeps whatever value it already
            ' held.
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 1
            .MontaSet()

            If .Retorno = 0 Then
                dtIniValidade = .FilConteudoParam
            End If
        End With

        ' Busca os grps para processar
        With oFilial
            ' This first pass only counts the filiais so the progress bar can be split evenly:
            ' with 4 filiais wIncremento is 25 and the bar reaches 50 after the second. With none,
            ' wIncremento stays 0.
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = 9
            .TotalSet = True
            .MontaSet()
            ' Para acerto velocidade ref ao progresso
            wTotGRPS = 0
            Do While .Retorno = 0
                wTotGRPS = wTotGRPS + 1
                .LeProximo()
            Loop
            If wTotGRPS <> 0 Then
                wIncremento = 100 / wTotGRPS
                wContador = 0
            End If

            ' Ambiente de teste
            With oParFil
                ' Parameter 20 of the responsible filial is kept in sTpAmb and is used only to
                ' decide whether nrInscricao keeps the full CGC or just its first 8 characters.
                .FilCodEmpresa = HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 20
                .MontaSet()
                If .Retorno = 0 Then
                    sTpAmb = CStr(.FilConteudoParam)
                End If
            End With

            ' Tipo de consitencia

            With oParFil
                ' Parameter 630 is mandatory: its content is written to every event as tpAmb, and
                ' without it the run stops before any filial is processed.
                .FilCodEmpresa = HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 630
                .MontaSet()
                If .Retorno = 0 Then
                    sSelDados = CStr(.FilConteudoParam)
                Else
                    VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", vbInformation Or vbOKOnly, Nothing)
                    GoTo Finaliza
                End If
            End With

            ' Processamento lotações

            With oFilial
                ' The filial set is reopened from the start for the real pass. wIncSN starts True
                ' and is cleared whenever a row reaches the inclusion or difference branch, even
                ' if BuscaChave then skips the save.
                .CodEmpresa = HSIS.CodEmpresa
                .Habilitado = 9
                .TotalSet = True
                .MontaSet()
                wIncSN = True

                Do While .Retorno = 0
                    ' Lotação mode lists each distinct lotação and GRPS pair used by this filial's
                    ' non-candidate people whose last situation is not 3 and whose person type
                    ' takes part in eSocial; a lotação appears once per distinct GRPS among its
                    ' people, and lotação names come from the company in P_EmpLotac.
                    If sGilrat = 1 Then
                        sSqlSELECTAux = "SELECT distinct pfuCodLotacao, lotDenominacao, pfuCodGRPS AS CodGPS"
                        sSqlSELECTAux = sSqlSELECTAux & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA, LOTACAO"
                        ' Single quotes are doubled so the value embeds as a SQL string literal;
                        ' the same is done for every text value concatenated into the queries in
                        ' this routine.
                        sSqlSELECTAux = sSqlSELECTAux & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                        sSqlSELECTAux = sSqlSELECTAux & " AND mteNroFilial = " & oFilial.NroFilial
                        sSqlSELECTAux = sSqlSELECTAux & " AND mteCodPessoa =  pfuCodPessoa"
                        sSqlSELECTAux = sSqlSELECTAux & " AND pfuCodLotacao =  lotCodLotacao"
                        sSqlSELECTAux = sSqlSELECTAux & " AND mteCodPessoa =  pesCodPessoa"
                        sSqlSELECTAux = sSqlSELECTAux & " AND pesTipoPessoa =  tppCodTipoPessoa"
                        sSqlSELECTAux = sSqlSELECTAux & " AND lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"     ' Codigo da empresa que contém a tabela de lotação
                        sSqlSELECTAux = sSqlSELECTAux & " AND mteCandidato = 0"
                        sSqlSELECTAux = sSqlSELECTAux & " AND mteUltSituacao <> '3'"
                        sSqlSELECTAux = sSqlSELECTAux & " AND mteCandidato = 0"
                        sSqlSELECTAux = sSqlSELECTAux & " AND tppESParticipaESocial = 1"
                        'Pessoas participantes do esocial
                        sSqlSELECTAux = sSqlSELECTAux & " ORDER BY pfuCodLotacao, pfuCodGRPS ASC"
                    Else
                        ' GRPS mode lists the filial's GRPS codes whose enabled flag is 0 or Null,
                        ' aliased CodGPS like the lotação query so the loop below reads one column
                        ' name in both modes.
                        sSqlSELECTAux = "SELECT grpCodGRPS AS CodGPS FROM GPRS WHERE grpCodEmpresa = '" &
                                        Replace(oFilial.CodEmpresa, "'", "''") & "'"
                        sSqlSELECTAux = sSqlSELECTAux & " AND grpNroFilial = " & oFilial.NroFilial
                        sSqlSELECTAux = sSqlSELECTAux & " AND (grpHabilitado = 0 OR grpHabilitado Is Null)"
                        sSqlSELECTAux = sSqlSELECTAux & " ORDER BY grpCodGRPS"
                    End If
                    ' The recordset is opened per filial and closed once its rows are read;
                    ' TrataErro also closes it if an error leaves it open.
                    rsRSAux = HSIS.BDConexao.Execute(sSqlSELECTAux, , 0)

                    Do While rsRSAux.EOF = False
                        ' oGRPS is loaded by company and GRPS code; its fields supply the
                        ' collection type, inscriptions, FPAS, third-party code and parameter
                        ' lookups for the rest of this row.
                        With Me.oGRPS
                            .CodEmpresa = HSIS.CodEmpresa
                            ' Prefixing 0 by concatenation turns a Null CodGPS into "0", so the
                            ' assignment always receives a value.
                            .CodGRPS = 0 & rsRSAux.Fields("CodGPS").Value
                            .TpAcesso = 1
                            .MontaSet()
                            ' Rows whose GRPS is not found, or whose GRPS has Habilitado 1, jump
                            ' to PegaProximaPessoa and produce no event.
                            If .Retorno <> 0 Then GoTo PegaProximaPessoa
                            ' Pessoa Inativa
                            If .Habilitado = 1 Then GoTo PegaProximaPessoa
                            'Retirei o Reset para destravar o BD
                        End With

                        ' ESTipoRecolhimento is mapped to the lotação type: the listed codes pass
                        ' through unchanged, 2 becomes 1, 3 becomes 2, 11 becomes 3, 22 and 23
                        ' become 21, and 12 through 20 give an empty type and the row is skipped.
                        ' Example: 3 gives "2", padded below to "02".
                        Select Case Me.oGRPS.ESTipoRecolhimento
                            Case 1, 4 To 10, 21, 24, 90, 91
                                sTpLotacao = CStr(Me.oGRPS.ESTipoRecolhimento) & ""
                            Case 2
                                sTpLotacao = CStr(1)
                            Case 3
                                sTpLotacao = CStr(2)
                            Case 11
                                sTpLotacao = CStr(3)
                            Case 22
                                sTpLotacao = CStr(21)
                            Case 23 ' Missões Diplomáticas
                                sTpLotacao = CStr(21)
                            Case 12, 13, 14, 15, 16, 17, 18, 19, 20 'Consorcio 12 a 19 Rural 20 - E-social Sindicatos
                                sTpLotacao = ""
                        End Select

                        'Finaliza o codigo da leitura da tabela de GRPS

                        If sTpLotacao = "" Then GoTo PegaProximaPessoa

                        ' Padding to two digits keeps the type at the start of the key at a fixed
                        ' width: 1 becomes "01" and 91 stays "91".
                        sTpLotacao = Strings.Right("00" & sTpLotacao, 2)
                        ' The lotação type picks the establishment inscription: 2 uses the CEI, 3
                        ' and 7 the tomador's CPF, 4, 5, 6 and 8 the tomador's CGC, 9 either one
                        ' by the tomador's company type, and every other type none. Example:
                        ' ESTipoRecolhimento 11 gives type "03", inscription type "2" and the CPF.
                        Select Case Val(sTpLotacao)
                            Case 1, 10, 21, 24, 90, 91
                                sTpInscEstab = "0"
                                sNrInscEstab = ""
                            Case 2
                                sTpInscEstab = "4"
                                sNrInscEstab = Me.oGRPS.CodCEIRecolhCEI
                            Case 3, 7
                                sTpInscEstab = "2"
                                sNrInscEstab = Me.oGRPS.ESCPFTomador
                            Case 4, 5, 6, 8 'utilizado o CNPJ do tomador
                                sTpInscEstab = "1"
                                sNrInscEstab = Me.oGRPS.CodCgcTomador
                            Case 9
                                If Me.oGRPS.ESTipoEmpresaTomador = "1" Then
                                    sTpInscEstab = "1"
                                    sNrInscEstab = Me.oGRPS.CodCgcTomador
                                Else
                                    sTpInscEstab = "2"
                                    sNrInscEstab = Me.oGRPS.ESCPFTomador
                                End If
                            Case Else
                                sTpInscEstab = "0"
                                sNrInscEstab = ""
                        End Select

                        ' The history is looked up with the same code later stored in CodLotacao
                        ' and with the key type + inscription type + inscription number, e.g. "04"
                        ' & "1" & the tomador's CGC. bHistAnterior and the H-prefixed values
                        ' compared below are read right after this call.
                        If sGilrat = 1 Then
                            sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial,
                                            "" & rsRSAux.Fields("pfuCodLotacao").Value, sTpLotacao & sTpInscEstab & sNrInscEstab)
                        Else
                            sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial,
                                            "" & rsRSAux.Fields("CodGPS").Value, sTpLotacao & sTpInscEstab & sNrInscEstab)
                        End If

                        ' All flags are cleared per row so differences found for the previous row
                        ' cannot leak into this row's alteration key.
                        For wIndD = 0 To 150
                            wVetErros(wIndD) = 0
                        Next wIndD

                        ' wDifer becomes True as soon as any compared field differs from its
                        ' H-prefixed counterpart; together with bHistAnterior it selects which
                        ' record, if any, is saved.
                        wDifer = False

                        With oEsoS1020
                            .DataGeracao = dData
                            .HoraGeracao = dHora
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial
                            If sGilrat = 1 Then
                                .CodLotacao = "" & rsRSAux.Fields("pfuCodLotacao").Value
                            Else
                                .CodLotacao = "" & rsRSAux.Fields("CodGPS").Value
                            End If
                            ' idChvLotacao is built from the same three strings passed to
                            ' sBuscaHistorico, so the event and its history share one key.
                            .idChvLotacao = sTpLotacao & sTpInscEstab & sNrInscEstab
                            .Exportado = ""
                            .Evento = "S-1020"
                            .versao = ""

                            ' tpAmb takes the content of filial parameter 630; parameter 20 only
                            ' affects nrInscricao below.
                            .tpAmb = sSelDados
                            .procEmi = 1
                            .verProc = "Mitadex_" & HSIS.VERSAO

                            .tpInscricao = Val(sTipoEmpresa)
                            .nrInscricao = sCGCEmpresa

                            If .tpInscricao = 1 Then
                                ' For CGC-type companies the full number is kept only when
                                ' parameter 20 equals one of the listed values; otherwise only the
                                ' first 8 characters are sent, so a 14-digit CGC is reduced to its
                                ' leading 8 digits. CPF-type companies always send the full
                                ' number.
                                Select Case sTpAmb
                                    Case 1015, 1040, 1074, 1163
                                        .nrInscricao = sCGCEmpresa
                                    Case Else
                                        .nrInscricao = Strings.Left(sCGCEmpresa, 8)
                                End Select
                            Else
                                .nrInscricao = sCGCEmpresa
                            End If

                            ' Without history the start of validity is the later of parameter 1
                            ' and the competence, compared as text in YYYY-MM form: a competence
                            ' starting 2021 and ending 05 becomes "2021-05", which wins over
                            ' "2020-01". With history the competence month is always used, and the
                            ' end is blank in both cases.
                            If bHistAnterior = False Then
                                .dtIniValidade = dtIniValidade
                                If Strings.Left(txeCompet.Text, 4) & "-" & Strings.Right(txeCompet.Text, 2) >
                                    dtIniValidade Then
                                    .dtIniValidade = Strings.Left(txeCompet.Text, 4) & "-" &
                                                     Strings.Right(txeCompet.Text, 2)
                                End If
                                .dtFimValidade = ""
                            Else
                                .dtIniValidade = Strings.Left(txeCompet.Text, 4) & "-" &
                                                 Strings.Right(txeCompet.Text, 2)
                                .dtFimValidade = ""
                            End If

                            ' A start or end whose first four characters are not numeric is
                            ' blanked, which also covers an empty parameter 1 or a malformed
                            ' competence.
                            If Not VB6Methods.IsNumeric6(Strings.Left(.dtIniValidade, 4)) Then .dtIniValidade = ""
                            If Not VB6Methods.IsNumeric6(Strings.Left(.dtFimValidade, 4)) Then .dtFimValidade = ""

                            ' Flags 18 to 23 mark differences in lotação type, inscription type,
                            ' inscription number, FPAS, third-party code and suspended third-party
                            ' codes; each flag index becomes one digit of the alteration key built
                            ' later.
                            .tpLotacao = Val(sTpLotacao)
                            If .tpLotacao <> HtpLotacao Then
                                wDifer = True
                                wVetErros(18) = 1
                            End If

                            .tpInscEstab = sTpInscEstab
                            If .tpInscEstab <> HtpInscEstab Then
                                wDifer = True
                                wVetErros(19) = 1
                            End If

                            .nrInscEstab = sNrInscEstab
                            If .nrInscEstab <> HnrInscEstab Then
                                wDifer = True
                                wVetErros(20) = 1
                            End If

                            .fpas = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(Of String)(Me.oGRPS.CodFPAS), 3)
                            If .fpas <> Hfpas Then
                                wDifer = True
                                wVetErros(21) = 1
                            End If

                            .codTerceiros = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(Of String)(Me.oGRPS.codTerceiros), 4)
                            If .codTerceiros <> HcodTerceiros Then
                                wDifer = True
                                wVetErros(22) = 1
                            End If

                            ' 1 código da tabela de terceiros
                            ' 2 ordem do processo trabalhista
                            ' 3 código de suspensão da exigibilidade
                            ' e assim por diante até 9 para cada codProcJudTerc(0-9), NrProcJud(0-9)

                            .codTercsSusp = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 850), 20)
                            ' The suspended third-party codes come from GRPS parameter 850 of the
                            ' current GRPS, looked up the same way as the process fields that
                            ' follow.
                            If .codTercsSusp <> HcodTercSusp Then
                                wDifer = True
                                wVetErros(23) = 1
                            End If

                            ' Ten process slots follow one pattern: slot n reads its third-party
                            ' process code from GRPS parameter 650 + 20n and its process number
                            ' from 660 + 20n, and sets flags 24 + 3n, 25 + 3n and 26 + 3n; slot 4
                            ' reads 730 and 740 and uses flags 36, 37 and 38. The three fields are
                            ' blanked first so an absent number leaves codSusp empty.
                            .codProcJudTerc0 = ""
                            .nrProcJud0 = ""
                            .codSusp0 = ""
                            .codProcJudTerc0 = oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 650)
                            If .codProcJudTerc0 <> HcodProcJudTerc0 Then
                                wDifer = True
                                wVetErros(24) = 1
                            End If

                            .nrProcJud0 = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 660), 20)
                            If .nrProcJud0 <> HnrProcJud0 Then
                                wDifer = True
                                wVetErros(25) = 1
                            End If

                            ' The suspension code is fetched from ESO_PROCESSO_ESOCIAL by process
                            ' number only when a number exists; an empty number leaves codSusp
                            ' blank, and that blank value is still compared with the history.
                            If .nrProcJud0 <> "" Then
                                .codSusp0 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "",
                                                                      "eprNrProcesso='" & Replace(.nrProcJud0, "'", "''") & "'", True,
                                                                      "eprCodSusp", lblAux.Text)
                            End If
                            If .codSusp0 <> HcodSusp0 Then
                                wDifer = True
                                wVetErros(26) = 1
                            End If

                            .codProcJudTerc1 = ""
                            .nrProcJud1 = ""
                            .codSusp1 = ""
                            .codProcJudTerc1 = oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 670)
                            If .codProcJudTerc1 <> HcodProcJudTerc1 Then
                                wDifer = True
                                wVetErros(27) = 1
                            End If

                            .nrProcJud1 = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 680), 20)
                            If .nrProcJud1 <> HnrProcJud1 Then
                                wDifer = True
                                wVetErros(28) = 1
                            End If
                            If .nrProcJud1 <> "" Then
                                .codSusp1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "",
                                                                      "eprNrProcesso='" & Replace(.nrProcJud1, "'", "''") & "'", True,
                                                                      "eprCodSusp", lblAux.Text)
                            End If
                            If .codSusp1 <> HcodSusp1 Then
                                wDifer = True
                                wVetErros(29) = 1
                            End If

                            .codProcJudTerc2 = ""
                            .nrProcJud2 = ""
                            .codSusp2 = ""
                            .codProcJudTerc2 = oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 690)
                            If .codProcJudTerc2 <> HcodProcJudTerc2 Then
                                wDifer = True
                                wVetErros(30) = 1
                            End If

                            .nrProcJud2 = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 700), 20)
                            If .nrProcJud2 <> HnrProcJud2 Then
                                wDifer = True
                                wVetErros(31) = 1
                            End If
                            If .nrProcJud2 <> "" Then
                                .codSusp2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "",
                                                                      "eprNrProcesso='" & Replace(.nrProcJud2, "'", "''") & "'", True,
                                                                      "eprCodSusp", lblAux.Text)
                            End If
                            If .codSusp2 <> HcodSusp2 Then
                                wDifer = True
                                wVetErros(32) = 1
                            End If

                            .codProcJudTerc3 = ""
                            .nrProcJud3 = ""
                            .codSusp3 = ""
                            .codProcJudTerc3 = oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 710)
                            If .codProcJudTerc3 <> HcodProcJudTerc3 Then
                                wDifer = True
                                wVetErros(33) = 1
                            End If

                            .nrProcJud3 = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 720), 20)
                            If .nrProcJud3 <> HnrProcJud3 Then
                                wDifer = True
                                wVetErros(34) = 1
                            End If
                            If .nrProcJud3 <> "" Then
                                .codSusp3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "",
                                                                      "eprNrProcesso='" & Replace(.nrProcJud3, "'", "''") & "'", True,
                                                                      "eprCodSusp", lblAux.Text)
                            End If
                            If .codSusp3 <> HcodSusp3 Then
                                wDifer = True
                                wVetErros(35) = 1
                            End If

                            .codProcJudTerc4 = ""
                            .nrProcJud4 = ""
                            .codSusp4 = ""
                            .codProcJudTerc4 = oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 730)
                            If .codProcJudTerc4 <> HcodProcJudTerc4 Then
                                wDifer = True
                                wVetErros(36) = 1
                            End If

                            .nrProcJud4 = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 740), 20)
                            If .nrProcJud4 <> HnrProcJud4 Then
                                wDifer = True
                                wVetErros(37) = 1
                            End If
                            If .nrProcJud4 <> "" Then
                                .codSusp4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "",
                                                                      "eprNrProcesso='" & Replace(.nrProcJud4, "'", "''") & "'", True,
                                                                      "eprCodSusp", lblAux.Text)
                            End If
                            If .codSusp4 <> HcodSusp4 Then
                                wDifer = True
                                wVetErros(38) = 1
                            End If

                            .codProcJudTerc5 = ""
                            .nrProcJud5 = ""
                            .codSusp5 = ""
                            .codProcJudTerc5 = oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 750)
                            If .codProcJudTerc5 <> HcodProcJudTerc5 Then
                                wDifer = True
                                wVetErros(39) = 1
                            End If

                            .nrProcJud5 = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 760), 20)
                            If .nrProcJud5 <> HnrProcJud5 Then
                                wDifer = True
                                wVetErros(40) = 1
                            End If
                            If .nrProcJud5 <> "" Then
                                .codSusp5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "",
                                                                      "eprNrProcesso='" & Replace(.nrProcJud5, "'", "''") & "'", True,
                                                                      "eprCodSusp", lblAux.Text)
                            End If
                            If .codSusp5 <> HcodSusp5 Then
                                wDifer = True
                                wVetErros(41) = 1
                            End If

                            .codProcJudTerc6 = ""
                            .nrProcJud6 = ""
                            .codSusp6 = ""
                            .codProcJudTerc6 = oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 770)
                            If .codProcJudTerc6 <> HcodProcJudTerc6 Then
                                wDifer = True
                                wVetErros(42) = 1
                            End If

                            .nrProcJud6 = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 780), 20)
                            If .nrProcJud6 <> HnrProcJud6 Then
                                wDifer = True
                                wVetErros(43) = 1
                            End If
                            If .nrProcJud6 <> "" Then
                                .codSusp6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "",
                                                                      "eprNrProcesso='" & Replace(.nrProcJud6, "'", "''") & "'", True,
                                                                      "eprCodSusp", lblAux.Text)
                            End If
                            If .codSusp6 <> HcodSusp6 Then
                                wDifer = True
                                wVetErros(44) = 1
                            End If

                            .codProcJudTerc7 = ""
                            .nrProcJud7 = ""
                            .codSusp7 = ""
                            .codProcJudTerc7 = oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 790)
                            If .codProcJudTerc7 <> HcodProcJudTerc7 Then
                                wDifer = True
                                wVetErros(45) = 1
                            End If

                            .nrProcJud7 = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 800), 20)
                            If .nrProcJud7 <> HnrProcJud7 Then
                                wDifer = True
                                wVetErros(46) = 1
                            End If
                            If .nrProcJud7 <> "" Then
                                .codSusp7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "",
                                                                      "eprNrProcesso='" & Replace(.nrProcJud7, "'", "''") & "'", True,
                                                                      "eprCodSusp", lblAux.Text)
                            End If
                            If .codSusp7 <> HcodSusp7 Then
                                wDifer = True
                                wVetErros(47) = 1
                            End If

                            .codProcJudTerc8 = ""
                            .nrProcJud8 = ""
                            .codSusp8 = ""
                            .codProcJudTerc8 = oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 810)
                            If .codProcJudTerc8 <> HcodProcJudTerc8 Then
                                wDifer = True
                                wVetErros(48) = 1
                            End If

                            .nrProcJud8 = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 820), 20)
                            If .nrProcJud8 <> HnrProcJud8 Then
                                wDifer = True
                                wVetErros(49) = 1
                            End If
                            If .nrProcJud8 <> "" Then
                                .codSusp8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "",
                                                                      "eprNrProcesso='" & Replace(.nrProcJud8, "'", "''") & "'", True,
                                                                      "eprCodSusp", lblAux.Text)
                            End If
                            If .codSusp8 <> HcodSusp8 Then
                                wDifer = True
                                wVetErros(50) = 1
                            End If

                            ' Slot 9 is the last process slot; flags 54 onward belong to the
                            ' contractor and owner fields.
                            .codProcJudTerc9 = ""
                            .nrProcJud9 = ""
                            .codSusp9 = ""
                            .codProcJudTerc9 = oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 830)
                            If .codProcJudTerc9 <> HcodProcJudTerc9 Then
                                wDifer = True
                                wVetErros(51) = 1
                            End If

                            .nrProcJud9 = ESO_Valida_Texto(oModObj.CR_fPesqPrGrp(Me.oGRPS.CodGRPS, 840), 20)
                            If .nrProcJud9 <> HnrProcJud9 Then
                                wDifer = True
                                wVetErros(52) = 1
                            End If
                            If .nrProcJud9 <> "" Then
                                .codSusp9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "",
                                                                      "eprNrProcesso='" & Replace(.nrProcJud9, "'", "''") & "'", True,
                                                                      "eprCodSusp", lblAux.Text)
                            End If
                            If .codSusp9 <> HcodSusp9 Then
                                wDifer = True
                                wVetErros(53) = 1
                            End If

                            ' Contractor and owner inscriptions are sent only for lotação type 2,
                            ' which comes from ESTipoRecolhimento 3; every other type clears them
                            ' so no value from an earlier row is compared or saved. Their
                            ' differences set flags 54 to 57.
                            Select Case Val(sTpLotacao)
                                Case 2
                                    .tpInscContratante = CStr(Me.oGRPS.TpInscrContratante)
                                    .nrInscContratante = Me.oGRPS.CnpjContratante
                                    .tpInscProprietario = CStr(Me.oGRPS.TpInscrProprietario)
                                    .nrInscProprietario = Me.oGRPS.CnpjProprietario
                                Case Else
                                    .tpInscContratante = ""
                                    .nrInscContratante = ""
                                    .tpInscProprietario = ""
                                    .nrInscProprietario = ""
                            End Select

                            If .tpInscContratante <> HtpInscContratante Then
                                wDifer = True
                                wVetErros(54) = 1
                            End If

                            If .nrInscContratante <> HnrInscContratante Then
                                wDifer = True
                                wVetErros(55) = 1
                            End If

                            If .tpInscProprietario <> HtpInscProprietario Then
                                wDifer = True
                                wVetErros(56) = 1
                            End If

                            If .nrInscProprietario <> HnrInscProprietario Then
                                wDifer = True
                                wVetErros(57) = 1
                            End If

                            'Nova data de validade
                            .dtIniNovaValidadeAlt = ""
                            ' The new-validity fields stay empty except in the alteration branch,
                            ' which fills both.
                            .dtFimNovaValidadeAlt = ""

                            ' Three outcomes: with no history an inclusion is written; with
                            ' history and a difference an inclusion plus either an exclusion or an
                            ' alteration is written; with history and no difference nothing is
                            ' saved for this row.
                            If Not bHistAnterior Then

                                wIncSN = False

                                .Operacao = "I"
                                .IndExportacao = "S"
                                ' An inclusion without history carries an alteration key of 57
                                ' zeros, marking no changed fields.
                                .ChaveAlteracao = VB6Methods.String6(57, "0")
                                ' BuscaChave guards every save in this routine: when a record with
                                ' the same key already exists, Salva is not called and no counter
                                ' is raised.
                                If Not .BuscaChave() Then
                                    .nroRecibo = ""
                                    ' The event id is requested only for records about to be
                                    ' saved, from the company type, nrInscricao and the event
                                    ' name.
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(Of String)(.Evento))
                                    iIncluidos = iIncluidos + 1
                                    .Salva(1)
                                End If

                            ElseIf wDifer Then

                                wIncSN = False

                                .BuscaChaveHistorico()

                                .Operacao = "I"
                                .IndExportacao = "S"
                                .ChaveAlteracao = ""
                                ' The alteration key holds one digit per flag from 1 to 62; if
                                ' only the FPAS differs, the 21st digit is 1 and all the others
                                ' are 0.
                                For wIndD = 1 To 62
                                    .ChaveAlteracao = .ChaveAlteracao & CStr(wVetErros(wIndD))
                                Next wIndD
                                ' Inclui o registro caso não tenha a mesma chave
                                If Not .BuscaChave() Then
                                    .nroRecibo = ""
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(Of String)(.Evento))
                                    iIncluidos = iIncluidos + 1
                                    .Salva(1)
                                End If

                                ' When the current start of validity equals the historical one,
                                ' the historical record is reloaded and written as an exclusion
                                ' (E); otherwise it is reloaded and written as an alteration (A)
                                ' whose new validity ends the month before the competence.
                                If .dtIniValidade = HdtIniValidade Then

                                    ' Exporta o excluir se não tem a mesma chave
                                    .BuscaRegHistorico()
                                    ' Date and time are reset after BuscaRegHistorico so the
                                    ' exclusion carries this run's generation moment whatever
                                    ' BuscaRegHistorico loaded.
                                    .DataGeracao = dData
                                    .HoraGeracao = dHora
                                    .Operacao = "E"
                                    .IndExportacao = "S"
                                    .ChaveAlteracao = ""
                                    .Exportado = ""
                                    'salva o excluir apenas se não tiver a mesma chave
                                    If Not .BuscaChave() Then
                                        .nroRecibo = ""
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao,
                                                                              VB6SpecialMethods.ByVal6(Of String)(.Evento))
                                        iExcluidos = iExcluidos + 1
                                        .Salva(1)
                                    End If

                                Else
                                    .BuscaRegHistorico()
                                    .DataGeracao = dData
                                    .HoraGeracao = dHora
                                    .Operacao = "A"
                                    .IndExportacao = "S"
                                    .ChaveAlteracao = ""
                                    .Exportado = ""
                                    ' The alteration's new validity starts at the dtIniValidade
                                    ' present after BuscaRegHistorico and ends at the month
                                    ' computed below.
                                    .dtIniNovaValidadeAlt = .dtIniValidade
                                    ' The old validity ends in the month before the competence.
                                    ' January rolls back to month 12 of the previous year, and the
                                    ' year is formatted to four digits and the month to two.
                                    wAno = Val(Strings.Left(txeCompet.Text, 4))
                                    ' Worked values: a competence starting 2021 and ending 03
                                    ' gives wAno 2021 and wMes 2, formatted as "2021-02"; one
                                    ' ending 01 gives "2020-12".
                                    wMes = Val(Strings.Right(txeCompet.Text, 2))
                                    wMes = wMes - 1
                                    If wMes = 0 Then
                                        wMes = 12
                                        wAno = wAno - 1
                                    End If
                                    .dtFimNovaValidadeAlt = VB6Methods.Format6(wAno, "000#", 0, 0) & "-" & VB6Methods.Format6(wMes, "0#", 0, 0)
                                    'For que limpa a matriz de erros
                                    For wIndD = 0 To 62
                                        ' Only flags 0 to 62 are cleared, the range that feeds the
                                        ' key; flag 59 alone is then set, so the alteration key is
                                        ' 58 zeros, a 1, then three zeros.
                                        wVetErros(wIndD) = 0
                                    Next wIndD
                                    wVetErros(59) = 1
                                    For wIndD = 1 To 62
                                        .ChaveAlteracao = .ChaveAlteracao & CStr(wVetErros(wIndD))
                                    Next wIndD

                                    If Not .BuscaChave() Then
                                        .nroRecibo = ""
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao,
                                                                              VB6SpecialMethods.ByVal6(Of String)(.Evento))
                                        iAlterados = iAlterados + 1
                                        .Salva(1)
                                    End If

                                End If
                            End If
                        End With


' Target for skipped rows; the cursor advances here whether a record was saved or not.
PegaProximaPessoa:
                        rsRSAux.MoveNext()


                    Loop
                    rsRSAux.Close()

                    ' The counter rises once per filial, so the bar shows wContador × wIncremento
                    ' percent, reaching 100 after the last filial.
                    wContador = wContador + 1

                    oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & .NroFilial
                    oProgresso.CR_SetProgresso("Atualização Lotações (S-1020)...", wContador * wIncremento)
                    ' LeProximo moves the filial set forward and the loop ends when Retorno is no
                    ' longer 0; DoEvents lets the progress window repaint between filiais.
                    oFilial.LeProximo()
                    VB6Methods.DoEvents6()

                Loop

                ' Verificar aquilo que foi alterado / incluido e / ou excluido
            End With
            ' wIncSN is still True only if no row in any filial reached the inclusion or
            ' difference branch, and the summary then records that no S-1020 was generated.
            If wIncSN Then
                oResumo.CR_GravaTexto("O evento S-1020 NÃO foi gerado por não haver alterações nos dados!")
            End If

        End With
        ' sCarregaLista runs after all filiais are processed and before the totals are written to
        ' the summary.
        sCarregaLista()

        '-----------------------------------------------
        '   Qtd Incluidos/Alterados/Excluidos
        '-----------------------------------------------
        If iIncluidos + iAlterados + iExcluidos <> 0 Then
            ' The generation line is written only when at least one record was saved; the four
            ' totals follow in every case, the last being the sum of the other three.
            oResumo.CR_GravaTexto("Geração " & dData & " - " & dHora)
        End If
        oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & CStr(iIncluidos))
        oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & CStr(iAlterados))
        oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & CStr(iExcluidos))
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & CStr(iIncluidos + iAlterados + iExcluidos))
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        ' CR_ExibeResumo shows the completed log before the summary object is released.
        oResumo.CR_ExibeResumo(True)

        '------------------------------
        ' Fecha o arquivo de erros
        '------------------------------
        If iFileErr <> 0 Then
            VB6FileMethods.FileClose6(iFileErr)
        End If

        '----------------------------------------
        '   Finaliza o objeto de resumo
        '----------------------------------------
        oResumo = Nothing

' Finaliza is reached on normal completion, on every early exit and after TrataErro, so the
' progress window is ended and the pointer restored here in every case.
Finaliza:
        oProgresso.CR_Termina()

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        ' Trata erro
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1020 Atualização Lotações", 0)
        ' TrataErro shows the error number and description under the routine's title, then closes
        ' the recordset only when it exists and is open before resuming at Finaliza.
        If rsRSAux IsNot Nothing AndAlso rsRSAux.State <> 0 Then rsRSAux.Close()
        Resume Finaliza
        Resume
    End Sub

End Class
