' Generates, for the month chosen on the form, the staged S-2240 and S-2241 records of each worker
' picked by the four selection lists, then shows a summary of the counts. After checking
' privilege, pending earlier events and the date interval, it loads company and branch parameters
' and rebuilds the detailed risk map. One pass per event then walks every branch and worker: it
' derives an environment code and start date, gathers risk rows and equipment, compares them with
' the last stored state, saves header and detail rows, and closes earlier environments. The shared
' record objects keep field values between workers, so each save path sets its fields first.
Option Strict Off
Option Explicit On

Imports ADODB
Imports CRAudit80
Imports CREmpMgr80
Imports CRErro80
Imports CRGerLst80
Imports CRHtmlHlp80.HtmlHelp
Imports CROpcMgr80
Imports CRPLst80
Imports CRProg80
Imports CRResMgr80
Imports CRSegMgr80
Imports CRToolBar80.CRCarac
Imports CRToolBar80.CRGerToolbar
Imports PRJLib.PSFAD
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6SpecialMethods

Partial Friend Class f77ESOCondAmbFatRisco
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' All input comes from the four lstDados lists, the two date boxes and opRet(1). All output
    ''' goes through record objects and arrays that are not local to this handler, plus the oResumo
    ''' log. The work runs on the UI thread and yields only through DoEvents6, which is why the
    ''' button is disabled while it runs.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        Dim i As Integer
        Dim m As Integer
        ' Start reading of Timer6 for the one-second pause taken before generation begins.
        Dim p As Double
        Dim RsTrab As ADODB.Recordset
        Dim RetFunc As Short
        Dim Sql As String = ""
        Dim hj As Date
        Dim hora As String = ""
        ' Number of branches finished in the current pass. Multiplied by p3 it gives the progress
        ' percentage.
        Dim Qc As Integer
        ' Percentage each branch adds to the progress bar, 100 divided by the branch count. It
        ' stays 0 when no branch is found.
        Dim p3 As Double

        ' Person codes picked in list 3, stored from index 1. Index 0 is never filled, so UBound6
        ' equals the number picked, or 0 when none is. The other selection arrays use the same
        ' layout.
        Dim Folha() As Integer
        ' Lotação codes picked in list 1, kept as text.
        Dim Lotacao() As String
        ' Codes from list 2, matched against pesTipoPessoa in the query. Unlike the other lists,
        ' it holds every entry when none is selected.
        Dim Cargo() As String
        ' Event passes to run: index 1 holds 1 for S-2240 and index 2 holds 2 for S-2241.
        Dim aTipoAtualiza() As Short
        Dim Registro As Short
        ' Final interval date as typed. It is passed as the competence date to the transfer and
        ' job-entry lookups.
        Dim dtComp As String
        ' Branch numbers picked in list 0.
        Dim FilialSelec() As Short
        Dim rFileNo As Short
        ' Count of S-2240 headers saved, printed as the S-2240 total.
        Dim TotLe As Integer
        ' Count of S-2241 headers saved, plus every earlier-environment row closed in either pass.
        ' The sum is printed as the S-2241 total.
        Dim TotGrava As Integer
        Dim dtFechamento As Object
        Dim AnoComp As Short
        Dim MesComp As Short
        Dim UltDia As Short

        Dim strLotacao As String = ""
        ' First day of the month read from branch parameter 1. No computed row date may fall
        ' before it.
        Dim DtIniVigencia As Object = Nothing
        ' Worker's start in the current environment. It is the later of contract start and last
        ' transfer, and it may be pulled back to the job entry date.
        Dim dtInicial As Object = Nothing
        Dim dt6mAntPessoa As Object = Nothing
        Dim dtEntradaCargo As Object = Nothing
        Dim strLotacaoAnt As String = ""
        ' Pass being run, 1 for S-2240 or 2 for S-2241. The error handler also reads it to title
        ' its message.
        Dim TipoAtualiza As Short
        Dim k As Short
        ' True when every collected risk row was eliminated inside the interval. That turns the
        ' saved record into an end of condition.
        Dim selRisco As Boolean
        ' Set when an equipment code is already in vCodEquipamento, so the same equipment is not
        ' added twice for one worker.
        Dim RsRet As Boolean
        ' 1 when the worker has no stored environment and 2 when one exists. It drops to 0 once
        ' the comparison finds nothing changed.
        Dim tipoInteracao As Short

        ' Filled by VerifExistenciaAmbiente. Empty means no stored environment; otherwise it is
        ' also sent as nrRecibo when retification is chosen.
        Dim CodAmbienteAtivo As String = ""

        Dim ttDataRegAmb As Object = Nothing
        ' S-2240 signature of the current risk rows, compared with the stored one to detect a
        ' change.
        Dim strTextoUnificado As String
        Dim strTextoUnificadoEPI As String = ""
        ' Stored activity text returned by VerifExistenciaAmbiente. It is compared with the
        ' current text from fBuscaAtivDesempenhadas.
        Dim Texto6meses As String = ""
        Dim strTextoUnificado6meses As String = ""
        Dim strTextoUnificadoEPI6meses As String = ""
        ' S-2241 signatures. The first holds the concatenated factor codes of rows flagged for
        ' insalubrity or hazard, the next those flagged for special retirement, and the Ant pair
        ' holds the stored ones.
        Dim strTextoUnificadoInPe As String = ""
        Dim strTextoUnificadoApEsp As String = ""
        Dim strTextoUnificadoInPeAnt As String = ""
        Dim strTextoUnificadoApEspAnt As String = ""

        ' True when individual equipment rows exist for the current risk. In that case the
        ' risk-level equipment list is not read.
        Dim blnEpiNaoExistente As Boolean
        ' Earliest start date over the worker's risk rows. It is later replaced by the start
        ' stored for the condition.
        Dim dataInicioCondAmb As Object = Nothing
        Dim dataFimCondAmbAtual As Object = Nothing

        ' Count of equipment entries collected for the current worker. It is reset per worker
        ' before the risk loop.
        Dim NroItens As Short
        Dim v_nro_memorando As String = ""
        ' True when environments are keyed by branch and lotação only. False adds the job code to
        ' the key and lets the job entry date move dtInicial.
        Dim selAmbiente As Boolean
        ' Workers read so far in the current pass, across all branches. It is used to finish the
        ' progress bar early.
        Dim Matricula As Integer

        On Error GoTo Erro

        ' Returns at once, without touching the cursor or the button, when the user lacks the
        ' include privilege.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, etaIncluir, 0) Then
            Exit Sub
        End If

        ' When CR_f77CtrGerEventoPrevio returns True for S-2240 or S-2241, the run is abandoned
        ' through mgs and no records are generated.
        If oModObj.CR_f77CtrGerEventoPrevio("S-2240") Then
            GoTo mgs
        End If

        If oModObj.CR_f77CtrGerEventoPrevio("S-2241") Then
            GoTo mgs
        End If

        If rFileNo <> 0 Then FileClose6(rFileNo)

        ' A fresh summary object is created for each run. Its file name ends with the station
        ' number padded to four digits, so station 7 writes Log_S2240_S2241_0007.txt in the temp
        ' folder.
        oResumo = Nothing
        oResumo = New CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2240_S2241_"
            .CR_Formato = sreqINT
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2240 e S-2241"

            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today())
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay())

            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2240_S2241_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        'Identifica se o módulo de FAD está ativo/inativo
        RetFunc = oFAD.CR_fGetOpcaoModulo(7, 14, v_nro_memorando)

        ' Only the option returned by this second call is kept in v_nro_memorando. An empty value,
        ' "0" or "1" selects branch-and-lotação environments. Any other value adds the job code to
        ' the environment key.
        RetFunc = oFAD.CR_fGetOpcaoModulo(7, 15, v_nro_memorando)
        If v_nro_memorando = "" Or v_nro_memorando = "0" Or v_nro_memorando = "1" Then
            selAmbiente = True
        Else
            selAmbiente = False
        End If

        ' Builds {0, 1, 2}, so the pass loop runs S-2240 first and then S-2241.
        ReDim Preserve aTipoAtualiza(0)

        Registro = 0

        For i = 1 To 2
            Registro = Registro + 1
            ReDim Preserve aTipoAtualiza(Registro)
            aTipoAtualiza(Registro) = Registro
        Next i

        'seleciona as filiais
        ReDim Preserve FilialSelec(0)
        ' Each list entry reads like "code - name". The text before the first hyphen is trimmed
        ' and converted, so "12 - North" gives 12. An entry with no hyphen gives Strings.Left a
        ' negative length, which raises an error and lands in the handler.
        Registro = 0
        If lstDados(0).SelCount > 0 Then
            For i = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(i) Then
                    Registro = Registro + 1
                    ReDim Preserve FilialSelec(Registro)
                    FilialSelec(Registro) = Val(Trim(Strings.Left(lstDados(0).List(i), InStr(lstDados(0).List(i), "-") - 1)))
                End If
            Next i
        End If

        'Seleciona as lotações
        ReDim Preserve Lotacao(0)
        ' Same parsing as for the branches, but the lotação code stays text, so "A01 - Office"
        ' gives "A01".
        Registro = 0
        If lstDados(1).SelCount > 0 Then
            For i = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(i) Then
                    Registro = Registro + 1
                    ReDim Preserve Lotacao(Registro)
                    Lotacao(Registro) = Trim(Strings.Left(lstDados(1).List(i), InStr(lstDados(1).List(i), "-") - 1))
                End If
            Next i
        End If

        '    NroItens Total de itens selecionados da lista
        '    Registro controle de itens lidos

        ReDim Preserve Cargo(0)
        ' With nothing selected every entry is taken, so the job filter in the query always lists
        ' codes instead of being dropped.
        If lstDados(2).SelCount > 0 Then
            Registro = 0
            For i = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(i) Then
                    Registro = Registro + 1
                    ReDim Preserve Cargo(Registro)
                    Cargo(Registro) = Trim(Strings.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1))
                End If
            Next i
        Else
            Registro = 0
            For i = 0 To lstDados(2).ListCount - 1
                Registro = Registro + 1
                ReDim Preserve Cargo(Registro)
                Cargo(Registro) = Trim(Strings.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1))
            Next i
        End If

        'Seleciona referência cadastral
        ReDim Preserve Folha(0)
        ' The person code is the last ten characters of each entry, so an entry ending in
        ' 0000012345 gives 12345.
        Registro = 0
        If lstDados(3).SelCount > 0 Then
            For i = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(i) Then
                    Registro = Registro + 1
                    ReDim Preserve Folha(Registro)
                    Folha(Registro) = Val(Strings.Right(lstDados(3).List(i), 10))
                End If
            Next i
        End If

        'valida datas de referência
        If Not IsDate6(txeDataInicial.FormattedText) Then
            ' Nothing has been changed yet, so after the message the handler just moves focus to
            ' the bad box and returns.
            oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If

        If Not IsDate6(txeDataFinal.FormattedText) Then
            oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataFinal.SetFocus()
            Exit Sub
        End If

        ' A negative day difference means the start is after the end. For example, 10/03 to 05/03
        ' gives -5.
        If DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText) < 0 Then
            oErr.CR_Msg(238, vbCritical, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If

        ' Both dates must share month and year, because one run covers a single competence. For
        ' example, 25/02/2024 to 03/03/2024 is rejected.
        If Month(CDate(txeDataInicial.FormattedText)) <> Month(CDate(txeDataFinal.FormattedText)) Or
            Year(CDate(txeDataInicial.FormattedText)) <> Year(CDate(txeDataFinal.FormattedText)) Then
            MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", vbCritical, "Crítica")
            Exit Sub
        End If

        ' From here on the cursor shows busy. The mgs label restores it.
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Aguarda por 1 seg.
        p = Timer6()
        ' Waits until Timer6 exceeds the start value by more than 1. No events are processed
        ' during the wait.
        Do
            ' The second test ends the wait if Timer6 reads lower than p, as happens when its
            ' count wraps. This keeps the loop from waiting out a whole cycle.
            If Timer6() > p + 1 OrElse Timer6() < p Then
                Exit Do
            End If
            System.Threading.Thread.Sleep(50)
        Loop

        ' hj and hora stamp the rows saved in this run, so they share one generation date and
        ' time.
        hj = Format6(Today, "dd/mm/yyyy")
        hora = Format6(TimeOfDay, "hh:mm:ss")

        TotLe = 0
        TotGrava = 0
        dtFechamento = txeDataFinal.FormattedText
        ' dtComp keeps the final date as typed. dtFechamento is then rebuilt as a dd/mm/yyyy date,
        ' using the day CR_fUltimoDiaMes returns for that month and year.
        dtComp = dtFechamento
        AnoComp = Year(CDate(dtFechamento))
        MesComp = Month(CDate(dtFechamento))
        UltDia = oLib.CR_fUltimoDiaMes(MesComp, AnoComp)
        dtFechamento = Format6(Format6(UltDia, "0#") & "/" & Format6(MesComp, "0#") & "/" & AnoComp, "dd/mm/yyyy")

        'Obtém o codigo empresa matriz do grupo
        With oEmp
            ' A nonzero CR_Retorno means the company lookup failed, and the run is abandoned.
            ' Otherwise the company type is kept; later it decides between the CGC and the CPF,
            ' and it also sets tpInscricao.
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno Then GoTo mgs
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' Parameter 1 names the branch that acts as employer. Val of a missing or blank value
        ' gives 0, which stops the run.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", vbCritical, "Crítica")
            Exit Sub
        End If
        ' Loads that branch alone (TotalSet False) to take its registration number. Company type 1
        ' takes the full CGC; any other type takes the CPF.
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = 9
        oFilial.TotalSet = False
        oFilial.MontaSet()
        If oFilial.Retorno = 0 Then
            If Val(sTipoEmpresa) = 1 Then
                sNrInEmpresa = oFilial.CGCCompleto
            Else
                sNrInEmpresa = oFilial.CPFNumero
            End If
        End If

        'obtem a data de inicio da vigencia e data final  (Rubrica e Categorias do Trabalhador.)
        oParFil.FilCodEmpresa = oFilial.CodEmpresa
        ' Parameter 1 is read as a year in characters 1 to 4 and a month in characters 6 and 7.
        ' For example, a value of 2021-05-10 gives a start of validity of 01/05/2021.
        oParFil.FilNroFilial = oFilial.NroFilial
        oParFil.FilNroSequencial = 1
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            dtIniValidade = oParFil.FilConteudoParam
            DtIniVigencia = Format6("01/" & Mid(dtIniValidade, 6, 2) & "/" & Mid(dtIniValidade, 1, 4), "dd/mm/yyyy")
        End If


        'obtem a natureza juridica
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        ' Legal nature of the employer. It is later compared with four codes to decide whether the
        ' full registration number or only its first eight characters is sent.
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sNatJuridica = oParFil.FilConteudoParam
        End If

        'obtem o tipo de identificacao do ambiente
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        ' Environment identifier that is copied into tpAmb of every header.
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            iIdentifAmbiente = oParFil.FilConteudoParam
        End If


        'obtem o parametro global do tipo de matricula do arquivo
        oParGlo.GloNroSequencial = 1
        ' Global parameter 1 picks how the matricula field is built for every saved row: 1, 2, 3,
        ' or the fallback lookup.
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        If oParGlo.Retorno = 0 Then
            iTipoMatricula = Val(oParGlo.GloConteudoParam)
        End If

        ' Disabled so that a second click cannot start another run while DoEvents6 lets events
        ' through. The mgs label enables it again.
        cmdAtualizacao.Enabled = 0

        ' The detailed risk map for the interval is rebuilt once, before either pass. It uses the
        ' same P_EmpExMed that the oEsoSLCRisco reads in both passes take.
        Call F_LEGAIS.CR_sGeraMapaRiscosDetalhado(P_EmpExMed, txeDataInicial.FormattedText, txeDataFinal.FormattedText, sTipoEmpresa)


        For k = 1 To 2
            ' aTipoAtualiza holds 1 and then 2, so every value read here is nonzero and both
            ' passes run.
            TipoAtualiza = aTipoAtualiza(k)

            If TipoAtualiza Then
                With oProgresso
                    If TipoAtualiza = 1 Then
                        .CR_iAtivaGlobal = False
                        .CR_iPermiteInterromper = False
                        .CR_iTituloJanela = "Condições Ambientais de Trabalho - Fatores de Risco (S-2240)"
                    ElseIf TipoAtualiza = 2 Then
                        ' The first pass leaves its progress window open, so it is closed before
                        ' the second one is set up.
                        oProgresso.CR_Termina()
                        .CR_iAtivaGlobal = False
                        .CR_iPermiteInterromper = False
                        .CR_iTituloJanela = "Insalubridade, Periculosidade e Aposentadoria Especial (S-2241)"
                    End If

                    .CR_iTituloProcesso = "Processando..."

                    ' Resets the bar to 0 for the new pass.
                    i = .CR_SetProgresso("", 0)
                End With

                ' The first walk over every branch of the company only counts them, to size the
                ' progress steps. For example, 4 branches give p3 = 25.
                oFilial.CodEmpresa = HSIS.CodEmpresa
                oFilial.Habilitado = 9
                oFilial.TotalSet = True
                oFilial.MontaSet()
                m = 0
                While oFilial.Retorno = 0
                    m = m + 1
                    oFilial.LeProximo()
                End While


                p3 = 0
                ' With no branch, m is 0 and p3 stays 0, so no division by zero happens.
                If m Then
                    p3 = 100 / m
                    Qc = 0
                End If

                ' The second walk does the work. The branch reader is opened again because the
                ' counting walk ran it to its end.
                Matricula = 0
                oFilial.CodEmpresa = HSIS.CodEmpresa
                oFilial.Habilitado = 9
                oFilial.TotalSet = True
                oFilial.MontaSet()
                While oFilial.Retorno = 0


                    'obtem todos os funcionarios da empresa e filial   (RAIS).
                    'seleciona todos somente se todas as unidades orgao cadastrados na empresa foram selecionados

                    If TipoAtualiza = 1 Then

                        ' Selects workers of this branch who are not candidates and are either
                        ' still employed or terminated inside the interval. Both passes build the
                        ' same query. Quotes in the company code are doubled so they stay inside
                        ' the literal.
                        Sql = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*"
                        Sql = Sql & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, TIPO_PESSOA"
                        Sql = Sql & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                        Sql = Sql & " AND mteNroFilial = " & oFilial.NroFilial
                        Sql = Sql & " AND mteCodPessoa =  pesCodPessoa"
                        Sql = Sql & " AND mteCodPessoa =  pfuCodPessoa"
                        Sql = Sql & " AND mteCodPessoa =  pffCodPessoa"
                        Sql = Sql & " AND pesTipoPessoa =  tppCodTipoPessoa"
                        Sql = Sql & " AND mteCandidato = 0"
                        ' CR_FormatData renders the two interval dates in the syntax of the
                        ' connected database class.
                        Sql = Sql & " AND  (pffDtRescisao Is Null OR (pffDtRescisao BETWEEN " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
                        Sql = Sql & " AND " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse) & "))"

                    ElseIf TipoAtualiza = 2 Then

                        Sql = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*"
                        Sql = Sql & " FROM MATRICULA_EXTERNA, PESSOA_FUNC,  PESSOA_FIS_FUNC, PESSOA_PESS, TIPO_PESSOA"
                        Sql = Sql & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                        Sql = Sql & " AND mteNroFilial = " & oFilial.NroFilial
                        Sql = Sql & " AND mteCodPessoa =  pesCodPessoa"
                        Sql = Sql & " AND mteCodPessoa =  pfuCodPessoa"
                        Sql = Sql & " AND mteCodPessoa =  pffCodPessoa"
                        Sql = Sql & " AND pesTipoPessoa =  tppCodTipoPessoa"
                        Sql = Sql & " AND mteCandidato = 0"
                        Sql = Sql & " AND  (pffDtRescisao Is Null OR (pffDtRescisao BETWEEN " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
                        Sql = Sql & " AND " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse) & "))"

                    End If

                    ' The branch list is added on top of the mteNroFilial equality. A branch not
                    ' picked in list 0 therefore returns no rows and only counts toward progress.
                    If lstDados(0).SelCount > 0 Then
                        For i = 1 To UBound6(FilialSelec)
                            If i = 1 Then
                                Sql = Sql & " AND mteNroFilial In (" & FilialSelec(i)
                            Else
                                Sql = Sql & "," & FilialSelec(i)
                            End If
                        Next i
                        Sql = Sql & ")"
                    End If

                    ' Lotação codes are quoted text with quotes doubled. For A01 and B02 this adds
                    ' AND pfuCodLotacao In ('A01','B02').
                    If lstDados(1).SelCount > 0 Then
                        For i = 1 To UBound6(Lotacao)
                            If i = 1 Then
                                Sql = Sql & " AND pfuCodLotacao In ('" & Replace(Lotacao(i), "'", "''") & "'"
                            Else
                                Sql = Sql & ",'" & Replace(Lotacao(i), "'", "''") & "'"
                            End If
                        Next i
                        Sql = Sql & ")"
                    End If
                    ' There is no SelCount guard here, because Cargo already holds every entry
                    ' when nothing was picked.
                    For i = 1 To UBound6(Cargo)
                        If i = 1 Then
                            Sql = Sql & " AND pesTipoPessoa In ('" & Replace(Cargo(i), "'", "''") & "'"
                        Else
                            Sql = Sql & ",'" & Replace(Cargo(i), "'", "''") & "'"
                        End If
                    Next i
                    Sql = Sql & ")"
                    ' Person codes are numbers, so they are added without quotes.
                    If lstDados(3).SelCount > 0 Then
                        For i = 1 To UBound6(Folha)
                            If i = 1 Then
                                Sql = Sql & " AND mteCodPessoa In (" & Folha(i)
                            Else
                                Sql = Sql & "," & Folha(i)
                            End If
                        Next i
                        Sql = Sql & ")"
                    End If
                    ' Rows come sorted by person code, so workers within a branch are handled in a
                    ' fixed order.
                    Sql = Sql & " ORDER BY mteCodPessoa ASC"

                    ' Runs on the shared connection. A failing statement jumps to the error
                    ' handler, which ends the whole run.
                    RsTrab = HSIS.BDConexao.Execute(Sql)

                    While Not RsTrab.EOF

                        ' Counts every row read, including rows skipped further on.
                        Matricula = Matricula + 1

                        'lê o cadastro de pessoa fisíca e dos dados funcionais
                        With oCadPes
                            ' Loads the personal and job data for this person. A nonzero
                            ' CR_oRetorno means the person is no longer registered; after the
                            ' message, the row is skipped through the label at the end of the
                            ' worker loop.
                            .CR_iPessoaFisica = True
                            .CR_EEMCodEmpresa = oFilial.CodEmpresa
                            .CR_EEMCodPessoa = RsTrab.Fields("mteCodPessoa").Value
                            .CR_BuscaDadosPessoais()
                            .CR_BuscaDadosFuncionais()

                            'Caso a pessoa não exista mais no cadastro não deverá ir para o arquivo
                            If .CR_oRetorno Then
                                MsgBox6("Colaborador inexistente no cadastro! " & RsTrab.Fields("mteNroMatrExterno").Value & "-" & RsTrab.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & RsTrab.Fields("mteCodPessoa").Value & ")", vbCritical, "Crítica")
                                GoTo TrLoop_f707Ger_NxTr
                            End If

                        End With

                        ' tttttttttttttttttttttttttttttttttttttttttttttttttttttttttttttttttttttttttttttt '

                        'obtem data de início de vigência
                        RetFunc = oModObj.CR_f77BuscaTransfEntradaLotacao(oFilial.CodEmpresa, oFilial.NroFilial, oCadPes.CR_PFUCodLotacao, RsTrab.Fields("mteCodPessoa").Value, dtComp, dt6mAntPessoa)
                        If Not IsDate6(dt6mAntPessoa) Then
                            dtInicial = oCadPes.CR_PFUDtInicioContrato
                        Else
                            If Format6(dt6mAntPessoa, "yyyy/mm/dd") > Format6(oCadPes.CR_PFUDtInicioContrato, "yyyy/mm/dd") Then
                                dtInicial = dt6mAntPessoa
                            Else
                                dtInicial = oCadPes.CR_PFUDtInicioContrato
                            End If
                        End If


                        ' When environments include the job code, an earlier entry into the
                        ' current job pulls dtInicial back. A later entry leaves it unchanged.
                        If Not selAmbiente Then
                            RetFunc = oModObj.CR_f77GetDataEntradaCargo(oFilial.CodEmpresa, oFilial.NroFilial, RsTrab.Fields("mteCodPessoa").Value, dtComp, dtEntradaCargo)
                            If IsDate6(dtEntradaCargo) Then
                                If Format6(dtEntradaCargo, "yyyy/mm/dd") < Format6(dtInicial, "yyyy/mm/dd") Then
                                    dtInicial = dtEntradaCargo
                                End If
                            End If
                        End If

                        ' Environment key: the branch number padded to four digits, then the
                        ' lotação, plus "_" and the job code when selAmbiente is False. For
                        ' example, branch 7, lotação ADM and job 012 give 0007ADM or 0007ADM_012.
                        If selAmbiente = True Then
                            strLotacao = Format6(oCadPes.CR_EEMNroFilial, "000#") & oCadPes.CR_PFUCodLotacao
                        Else
                            strLotacao = Format6(oCadPes.CR_EEMNroFilial, "000#") & oCadPes.CR_PFUCodLotacao & "_" & oCadPes.CR_PFFCodCargo
                        End If

                        ' Lets the progress window and other pending events run between workers.
                        Call DoEvents6()

                        If TipoAtualiza = 1 Then ''''S-2240

                            'Mapa de riscos por pessoa
                            With oEsoCnAmTr
                                ' Reads the worker's stored S-2240 state for this environment. It
                                ' returns the active code, the stored activity text and the two
                                ' stored signatures compared later.
                                .CodEmpresa = oFilial.CodEmpresa
                                .NroFilial = oFilial.NroFilial
                                .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value
                                .CodAmbiente = strLotacao
                                .VerifExistenciaAmbiente(CodAmbienteAtivo, Texto6meses, strTextoUnificado6meses, strTextoUnificadoEPI6meses)
                                If Trim(CodAmbienteAtivo) = "" Then
                                    tipoInteracao = 1
                                Else
                                    tipoInteracao = 2
                                End If

                            End With

                            'Condições Ambientes de Trabalho
                            With oEsoSLCRisco
                                ' Opens every risk row of the environment. With none, Retorno is
                                ' nonzero and the worker is handled in the Else branch.
                                .CodEmpresa = HSIS.CodEmpresa
                                .CodAmbiente = strLotacao
                                .TotalSet = True
                                .MontaSet(P_EmpExMed)

                                ' Per-worker accumulators are reset here; otherwise they would
                                ' carry the previous worker's rows.
                                strTextoUnificado = ""
                                dataInicioCondAmb = ""
                                strTextoUnificadoEPI = ""
                                If .Retorno = 0 Then
                                    Registro = 0
                                    ' ReDim without Preserve empties the risk arrays to size 0 for
                                    ' each worker. Entries are then used from index 1 on.
                                    ReDim vDataRegistro(Registro)
                                    ReDim vDataRegistroOrig(Registro)
                                    ReDim vCodFatorRisco(Registro)
                                    ReDim vCodFatorRiscoInPe(Registro)
                                    ReDim vCodFatorRiscoApEsp(Registro)
                                    ReDim vIntConc(Registro)
                                    ReDim vTecMedicao(Registro)
                                    ReDim vUtilizaEPI(Registro)
                                    ReDim vUtilizaEPC(Registro)
                                    ReDim vCodGrupoRisco(Registro)
                                    ReDim vCodRisco(Registro)
                                    ReDim vDenominacaoRisco(Registro)
                                    ReDim vDataEliminacaoRisco(Registro)
                                    ' The equipment arrays are reset the same way, so duplicates
                                    ' are only checked within one worker.
                                    ReDim vCodEquipamento(0)
                                    ReDim vtpEpiEpc(0)
                                    ReDim vdscEpc(0)
                                    ReDim vEficaciaEPC(0)
                                    ReDim vCodAgente(0)
                                    ReDim vCaEPI(0)
                                    ReDim vEficaciaEPI(0)
                                    ReDim vMedProtecao(0)
                                    ReDim vCondFuncto(0)
                                    ReDim vPrzValid(0)
                                    ReDim vPeriodicTroca(0)
                                    ReDim vHigienizacao(0)
                                    NroItens = 0
                                    While .Retorno = 0

                                        ' Rows without an environmental factor code are ignored
                                        ' for S-2240.
                                        If .CodFtRiscoAmb <> "" Then
                                            Registro = Registro + 1
                                            ReDim Preserve vDataRegistro(Registro)
                                            ReDim Preserve vDataRegistroOrig(Registro)
                                            ReDim Preserve vCodFatorRisco(Registro)
                                            ReDim Preserve vCodFatorRiscoInPe(Registro)
                                            ReDim Preserve vCodFatorRiscoApEsp(Registro)
                                            ReDim Preserve vIntConc(Registro)
                                            ReDim Preserve vTecMedicao(Registro)
                                            ReDim Preserve vUtilizaEPI(Registro)
                                            ReDim Preserve vUtilizaEPC(Registro)
                                            ReDim Preserve vCodGrupoRisco(Registro)
                                            ReDim Preserve vCodRisco(Registro)
                                            ReDim Preserve vDenominacaoRisco(Registro)
                                            ReDim Preserve vDataEliminacaoRisco(Registro)


                                            ' The row date is the later of dtInicial and the row's
                                            ' registration date, raised to DtIniVigencia if it is
                                            ' earlier. For example, dtInicial 10/06/2020,
                                            ' registration 01/01/2019 and validity 01/01/2021 give
                                            ' 01/01/2021.
                                            If Format6(dtInicial, "yyyy/mm/dd") > Format6(.DataRegistro, "yyyy/mm/dd") Then
                                                ttDataRegAmb = dtInicial
                                            Else
                                                ttDataRegAmb = .DataRegistro
                                            End If
                                            If Format6(ttDataRegAmb, "yyyy/mm/dd") < Format6(DtIniVigencia, "yyyy/mm/dd") Then
                                                ttDataRegAmb = DtIniVigencia
                                            End If

                                            ' dataInicioCondAmb keeps the earliest of these dates
                                            ' over all rows. The first row just sets it, because
                                            ' it starts as an empty string.
                                            If IsDate6(dataInicioCondAmb) Then
                                                If Format6(ttDataRegAmb, "yyyy/mm/dd") < Format6(dataInicioCondAmb, "yyyy/mm/dd") Then
                                                    dataInicioCondAmb = ttDataRegAmb
                                                End If
                                            Else
                                                dataInicioCondAmb = ttDataRegAmb
                                            End If

                                            'grava data registro original
                                            vDataRegistro(Registro) = ttDataRegAmb
                                            ' vDataRegistro gets the adjusted date and
                                            ' vDataRegistroOrig the original one. After the loop,
                                            ' the interval tests read the original.
                                            vDataRegistroOrig(Registro) = .DataRegistroOrig

                                            vCodFatorRisco(Registro) = .CodFtRiscoAmb
                                            vCodFatorRiscoInPe(Registro) = .CodFtRiscoInsPer
                                            vCodFatorRiscoInPe(Registro) = .CodFtRiscoApEsp

                                            ' These defaults from the risk row stand unless an
                                            ' individual map row overrides the EPI and EPC codes
                                            ' just below.
                                            vIntConc(Registro) = .IntConc
                                            vTecMedicao(Registro) = .tecMedicao
                                            vUtilizaEPI(Registro) = .UtilizaEPI
                                            vUtilizaEPC(Registro) = .UtilizaEPC

                                            'verifica qual epi e epc é utilizado na funcao
                                            With oSauMpRscIndiv
                                                ' Looks up the person's individual risk map, keyed
                                                ' by the row's original company, branch, lotação,
                                                ' job, risk and registration date. When a row
                                                ' exists, its flags replace the EPC and EPI codes.
                                                ' GerEpiNaoUsado 2 or 3 forces EPC 1, and 1 or 3
                                                ' forces EPI 1; otherwise GerProtecaoEpiEpc decides.
                                                ' For example, GerEpiNaoUsado 0 with
                                                ' GerProtecaoEpiEpc 4 gives EPC 0 and EPI 2.
                                                .CodEmpresa = oEsoSLCRisco.CodEmpresaOrig
                                                .NroFilial = oEsoSLCRisco.NroFilialOrig
                                                .CodLotacao = oEsoSLCRisco.codLotacaoOrig
                                                .CodCargo = oEsoSLCRisco.CodCargoOrig
                                                .CodGrupoRisco = oEsoSLCRisco.CodGrupoRiscoOrig
                                                .CodRisco = oEsoSLCRisco.CodRiscoOrig
                                                .DataRegistro = oEsoSLCRisco.DataRegistroOrig
                                                .CodPessoa = RsTrab.Fields("mteCodPessoa").Value
                                                .TotalSet = False
                                                .MontaSet()
                                                If .Retorno = 0 Then
                                                    If oSauMpRscIndiv.GerEpiNaoUsado = 2 Or oSauMpRscIndiv.GerEpiNaoUsado = 3 Then
                                                        vUtilizaEPC(Registro) = 1
                                                    ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 0 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 6 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 3 Then
                                                        vUtilizaEPC(Registro) = 2
                                                    ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 4 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 5 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 7 Then
                                                        vUtilizaEPC(Registro) = 0
                                                    ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 2 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 8 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 1 Then
                                                        vUtilizaEPC(Registro) = 2
                                                    Else
                                                        vUtilizaEPC(Registro) = 0
                                                    End If

                                                    ' A GerProtecaoEpiEpc value outside the listed ones
                                                    ' gives 0 in both chains.
                                                    If oSauMpRscIndiv.GerEpiNaoUsado = 1 Or oSauMpRscIndiv.GerEpiNaoUsado = 3 Then
                                                        vUtilizaEPI(Registro) = 1
                                                    ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 0 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 2 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 4 Then
                                                        vUtilizaEPI(Registro) = 2
                                                    ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 5 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 6 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 8 Then
                                                        vUtilizaEPI(Registro) = 0
                                                    ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 1 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 3 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 7 Then
                                                        vUtilizaEPI(Registro) = 2
                                                    Else
                                                        vUtilizaEPI(Registro) = 0
                                                    End If
                                                End If

                                            End With

                                            ' Outside the inner With block again, so these values
                                            ' come from the current risk row.
                                            vCodGrupoRisco(Registro) = .CodGrupoRisco
                                            vCodRisco(Registro) = .CodRisco
                                            vDenominacaoRisco(Registro) = .DenominacaoRisco
                                            vDataEliminacaoRisco(Registro) = .DataEliminacaoRisco

                                            ' Five fields per row, joined by @, with rows appended
                                            ' without a separator. The whole string is compared
                                            ' with the stored signature to see whether anything
                                            ' changed.
                                            strTextoUnificado = strTextoUnificado & _
                                                                .CodFtRiscoAmb & "@" & _
                                                                .IntConc & "@" & _
                                                                .tecMedicao & "@" & _
                                                                vUtilizaEPI(Registro) & "@" & _
                                                                vUtilizaEPC(Registro)

                                            ' Reset for each risk row. It becomes True only when
                                            ' the individual equipment read finds rows.
                                            blnEpiNaoExistente = False
                                            'verifica se existe epi no programador, que não foi usado no registro para complementar...Só envia com codigo da funcao
                                            With oSauMpRscEqpIndiv
                                                ' Reads the equipment registered for this person
                                                ' under the same keys as the individual map row, as
                                                ' a full set.
                                                .CodEmpresa = oEsoSLCRisco.CodEmpresaOrig
                                                .NroFilial = oEsoSLCRisco.NroFilialOrig
                                                .CodLotacao = oEsoSLCRisco.codLotacaoOrig
                                                .CodCargo = oEsoSLCRisco.CodCargoOrig
                                                .CodGrupoRisco = oEsoSLCRisco.CodGrupoRiscoOrig
                                                .CodRisco = oEsoSLCRisco.CodRiscoOrig
                                                .DataRegistro = oEsoSLCRisco.DataRegistroOrig
                                                .CodPessoa = RsTrab.Fields("mteCodPessoa").Value
                                                .TotalSet = True
                                                .MontaSet()
                                                If .Retorno = 0 Then
                                                    blnEpiNaoExistente = True
                                                    While .Retorno = 0
                                                        RsRet = False
                                                        ' Linear search over the equipment already collected
                                                        ' for this worker. Equipment already added under an
                                                        ' earlier risk is skipped, so it keeps that earlier
                                                        ' risk's factor code as its agent.
                                                        For i = 1 To UBound6(vCodEquipamento)
                                                            If .CodEquipamento = vCodEquipamento(i) Then
                                                                RsRet = True
                                                                Exit For
                                                            End If
                                                        Next i
                                                        If RsRet = False Then
                                                            ' All twelve equipment arrays grow together and
                                                            ' share the index NroItens.
                                                            NroItens = NroItens + 1
                                                            ReDim Preserve vCodEquipamento(NroItens)
                                                            ReDim Preserve vtpEpiEpc(NroItens)
                                                            ReDim Preserve vdscEpc(NroItens)
                                                            ReDim Preserve vEficaciaEPC(NroItens)
                                                            ReDim Preserve vCodAgente(NroItens)
                                                            ReDim Preserve vCaEPI(NroItens)
                                                            ReDim Preserve vEficaciaEPI(NroItens)
                                                            ReDim Preserve vMedProtecao(NroItens)
                                                            ReDim Preserve vCondFuncto(NroItens)
                                                            ReDim Preserve vPrzValid(NroItens)
                                                            ReDim Preserve vPeriodicTroca(NroItens)
                                                            ReDim Preserve vHigienizacao(NroItens)


                                                            vCodEquipamento(NroItens) = .CodEquipamento
                                                            ' The type comes from the equipment register. Type 1
                                                            ' fills the CA number and EPI efficacy, type 2 fills
                                                            ' the EPC description and efficacy, and any other
                                                            ' value leaves all four empty.
                                                            vtpEpiEpc(NroItens) = Val(oModObj.CR_f77GetEquipamentoEpiEpc(P_EmpEquip, .CodEquipamento))
                                                            If vtpEpiEpc(NroItens) = 1 Then
                                                                ' Efficacy 1 becomes S, 2 becomes N and anything
                                                                ' else an empty string. The five requirement flags
                                                                ' below map the same way.
                                                                If .ESEficaciaEpiEpc = 1 Then
                                                                    vEficaciaEPI(NroItens) = "S"
                                                                ElseIf .ESEficaciaEpiEpc = 2 Then
                                                                    vEficaciaEPI(NroItens) = "N"
                                                                Else
                                                                    vEficaciaEPI(NroItens) = ""
                                                                End If
                                                                vCaEPI(NroItens) = .NroCaEpi
                                                                vEficaciaEPC(NroItens) = ""
                                                                vdscEpc(NroItens) = ""
                                                            ElseIf vtpEpiEpc(NroItens) = 2 Then
                                                                If .ESEficaciaEpiEpc = 1 Then
                                                                    vEficaciaEPC(NroItens) = "S"
                                                                ElseIf .ESEficaciaEpiEpc = 2 Then
                                                                    vEficaciaEPC(NroItens) = "N"
                                                                Else
                                                                    vEficaciaEPC(NroItens) = ""
                                                                End If
                                                                vCaEPI(NroItens) = ""
                                                                vdscEpc(NroItens) = .Denominacao
                                                                vEficaciaEPI(NroItens) = ""
                                                            Else
                                                                vEficaciaEPC(NroItens) = ""
                                                                vEficaciaEPI(NroItens) = ""
                                                                vdscEpc(NroItens) = ""
                                                                vCaEPI(NroItens) = ""
                                                            End If
                                                            ' The agent is the factor code of the risk row being
                                                            ' read.
                                                            vCodAgente(NroItens) = vCodFatorRisco(Registro)
                                                            If .ESReqEPIMedProtecao = 1 Then
                                                                vMedProtecao(NroItens) = "S"
                                                            ElseIf .ESReqEPIMedProtecao = 2 Then
                                                                vMedProtecao(NroItens) = "N"
                                                            Else
                                                                vMedProtecao(NroItens) = ""
                                                            End If
                                                            If .ESReqEPICodFuncionamento = 1 Then
                                                                vCondFuncto(NroItens) = "S"
                                                            ElseIf .ESReqEPICodFuncionamento = 2 Then
                                                                vCondFuncto(NroItens) = "N"
                                                            Else
                                                                vCondFuncto(NroItens) = ""
                                                            End If
                                                            If .ESReqEPIPrazoValidade = 1 Then
                                                                vPrzValid(NroItens) = "S"
                                                            ElseIf .ESReqEPIPrazoValidade = 2 Then
                                                                vPrzValid(NroItens) = "N"
                                                            Else
                                                                vPrzValid(NroItens) = ""
                                                            End If
                                                            If .ESReqEPIPeriodoTroca = 1 Then
                                                                vPeriodicTroca(NroItens) = "S"
                                                            ElseIf .ESReqEPIPeriodoTroca = 2 Then
                                                                vPeriodicTroca(NroItens) = "N"
                                                            Else
                                                                vPeriodicTroca(NroItens) = ""
                                                            End If
                                                            If .ESReqEPIHigienizacao = 1 Then
                                                                vHigienizacao(NroItens) = "S"
                                                            ElseIf .ESReqEPIHigienizacao = 2 Then
                                                                vHigienizacao(NroItens) = "N"
                                                            Else
                                                                vHigienizacao(NroItens) = ""
                                                            End If
                                                            ' Nine fields per equipment, joined by @, appended
                                                            ' to the equipment signature that is compared with
                                                            ' the stored one.
                                                            strTextoUnificadoEPI = strTextoUnificadoEPI & _
                                                                vCaEPI(NroItens) & "@" & _
                                                                vEficaciaEPI(NroItens) & "@" & _
                                                                vMedProtecao(NroItens) & "@" & _
                                                                vCondFuncto(NroItens) & "@" & _
                                                                vPrzValid(NroItens) & "@" & _
                                                                vPeriodicTroca(NroItens) & "@" & _
                                                                vHigienizacao(NroItens) & "@" & _
                                                                vEficaciaEPC(NroItens) & "@" & _
                                                                vdscEpc(NroItens)

                                                        End If
                                                        .LeProximo()
                                                    End While

                                                End If
                                            End With

                                            'verifica se existe epi, que não foi usado no registro para complementar, no programador com codigo do risco
                                            If blnEpiNaoExistente = False Then
                                                ' Falls back to the equipment recorded on the risk
                                                ' itself, keyed by the environment code and the
                                                ' original group and risk. It is read only when the
                                                ' person has no individual equipment for this risk.
                                                With oEsoSLCRiscoEpi
                                                    .CodEmpresa = oEsoSLCRisco.CodEmpresa
                                                    .CodAmbiente = oEsoSLCRisco.CodAmbiente
                                                    .CodGrupoRisco = oEsoSLCRisco.CodGrupoRiscoOrig
                                                    .CodRisco = oEsoSLCRisco.CodRiscoOrig
                                                    .TotalSet = True
                                                    .MontaSet()
                                                    If oEsoSLCRiscoEpi.Retorno = 0 Then
                                                        While oEsoSLCRiscoEpi.Retorno = 0
                                                            RsRet = False
                                                            For i = 1 To UBound6(vCodEquipamento)
                                                                If oEsoSLCRiscoEpi.CodEquipamento = vCodEquipamento(i) Then
                                                                    RsRet = True
                                                                    Exit For
                                                                End If
                                                            Next i
                                                            If RsRet = False Then
                                                                NroItens = NroItens + 1
                                                                ReDim Preserve vCodEquipamento(NroItens)
                                                                ReDim Preserve vtpEpiEpc(NroItens)
                                                                ReDim Preserve vdscEpc(NroItens)
                                                                ReDim Preserve vEficaciaEPC(NroItens)
                                                                ReDim Preserve vCodAgente(NroItens)
                                                                ReDim Preserve vCaEPI(NroItens)
                                                                ReDim Preserve vEficaciaEPI(NroItens)
                                                                ReDim Preserve vMedProtecao(NroItens)
                                                                ReDim Preserve vCondFuncto(NroItens)
                                                                ReDim Preserve vPrzValid(NroItens)
                                                                ReDim Preserve vPeriodicTroca(NroItens)
                                                                ReDim Preserve vHigienizacao(NroItens)

                                                                vCodEquipamento(NroItens) = oEsoSLCRiscoEpi.CodEquipamento
                                                                ' Type, description, efficacy, agent and CA number
                                                                ' are copied as stored on the risk equipment row,
                                                                ' without the S and N mapping used for individual
                                                                ' equipment.
                                                                vtpEpiEpc(NroItens) = oEsoSLCRiscoEpi.EStpEpiEpc
                                                                vdscEpc(NroItens) = oEsoSLCRiscoEpi.ESdscEpc
                                                                vEficaciaEPC(NroItens) = oEsoSLCRiscoEpi.ESeficaciaEpc
                                                                vCodAgente(NroItens) = oEsoSLCRiscoEpi.CodAgente
                                                                vCaEPI(NroItens) = oEsoSLCRiscoEpi.NroCA
                                                                vEficaciaEPI(NroItens) = oEsoSLCRiscoEpi.ESeficaciaEpi
                                                                If oEsoSLCRiscoEpi.ESReqEPIMedProtecao = 1 Then
                                                                    vMedProtecao(NroItens) = "S"
                                                                ElseIf oEsoSLCRiscoEpi.ESReqEPIMedProtecao = 2 Then
                                                                    vMedProtecao(NroItens) = "N"
                                                                Else
                                                                    vMedProtecao(NroItens) = ""
                                                                End If
                                                                If oEsoSLCRiscoEpi.ESReqEPICodFuncionamento = 1 Then
                                                                    vCondFuncto(NroItens) = "S"
                                                                ElseIf oEsoSLCRiscoEpi.ESReqEPICodFuncionamento = 2 Then
                                                                    vCondFuncto(NroItens) = "N"
                                                                Else
                                                                    vCondFuncto(NroItens) = ""
                                                                End If
                                                                If oEsoSLCRiscoEpi.ESReqEPIPrazoValidade = 1 Then
                                                                    vPrzValid(NroItens) = "S"
                                                                ElseIf oEsoSLCRiscoEpi.ESReqEPIPrazoValidade = 2 Then
                                                                    vPrzValid(NroItens) = "N"
                                                                Else
                                                                    vPrzValid(NroItens) = ""
                                                                End If
                                                                If oEsoSLCRiscoEpi.ESReqEPIPeriodoTroca = 1 Then
                                                                    vPeriodicTroca(NroItens) = "S"
                                                                ElseIf oEsoSLCRiscoEpi.ESReqEPIPeriodoTroca = 2 Then
                                                                    vPeriodicTroca(NroItens) = "N"
                                                                Else
                                                                    vPeriodicTroca(NroItens) = ""
                                                                End If
                                                                If oEsoSLCRiscoEpi.ESReqEPIHigienizacao = 1 Then
                                                                    vHigienizacao(NroItens) = "S"
                                                                ElseIf oEsoSLCRiscoEpi.ESReqEPIHigienizacao = 2 Then
                                                                    vHigienizacao(NroItens) = "N"
                                                                Else
                                                                    vHigienizacao(NroItens) = ""
                                                                End If
                                                                strTextoUnificadoEPI = strTextoUnificadoEPI & _
                                                                    vCaEPI(NroItens) & "@" & _
                                                                    vEficaciaEPI(NroItens) & "@" & _
                                                                    vMedProtecao(NroItens) & "@" & _
                                                                    vCondFuncto(NroItens) & "@" & _
                                                                    vPrzValid(NroItens) & "@" & _
                                                                    vPeriodicTroca(NroItens) & "@" & _
                                                                    vHigienizacao(NroItens) & "@" & _
                                                                    vEficaciaEPC(NroItens) & "@" & _
                                                                    vdscEpc(NroItens)
                                                            End If
                                                            oEsoSLCRiscoEpi.LeProximo()
                                                        End While
                                                    End If
                                                End With
                                            End If

                                        End If

                                        ' Advances the risk reader. The inner With blocks have
                                        ' closed, so the dot refers to oEsoSLCRisco again.
                                        .LeProximo()
                                    End While

                                    ' Declared inside this block and reset just below to empty
                                    ' strings and zero for each worker.
                                    Dim DataIniCondAmb As Object
                                    Dim DataFimCondAmb As Object
                                    Dim RegAtivo As Short
                                    Dim RegHistorico As Short
                                    DataIniCondAmb = ""
                                    DataFimCondAmb = ""
                                    RegAtivo = 0
                                    RegHistorico = 0


                                    'DtAltCondicao
                                    'DtIniCondicao
                                    For i = 1 To UBound6(vCodFatorRisco)
                                        ' A risk eliminated inside the interval counts as history,
                                        ' and the latest such elimination date becomes both
                                        ' DataFimCondAmb and DataIniCondAmb. A risk without an
                                        ' elimination date counts as active when the date test
                                        ' holds. Its original registration date then becomes
                                        ' DataIniCondAmb when none is set yet or when it is
                                        ' earlier.
                                        If IsDate6(vDataEliminacaoRisco(i)) Then
                                            If Format6(vDataEliminacaoRisco(i), "yyyy/mm/dd") >= Format6(txeDataInicial.FormattedText, "yyyy/mm/dd") And _
                                             Format6(vDataEliminacaoRisco(i), "yyyy/mm/dd") <= Format6(txeDataFinal.FormattedText, "yyyy/mm/dd") Then
                                                RegHistorico = RegHistorico + 1
                                                If DataFimCondAmb = "" Then
                                                    DataFimCondAmb = vDataEliminacaoRisco(i)
                                                    DataIniCondAmb = DataFimCondAmb
                                                Else
                                                    If Format6(vDataEliminacaoRisco(i), "yyyy/mm/dd") > Format6(DataFimCondAmb, "yyyy/mm/dd") Then
                                                        DataFimCondAmb = vDataEliminacaoRisco(i)
                                                        DataIniCondAmb = DataFimCondAmb
                                                    End If
                                                End If
                                            End If
                                        Else
                                            If Format6(vDataRegistroOrig(i), "yyyy/mm/dd") >= Format6(txeDataInicial.FormattedText, "yyyy/mm/dd") And
                                                Format6(oEsoSLCRisco.DataRegistroOrig, "yyyy/mm/dd") <= Format6(txeDataFinal.FormattedText, "yyyy/mm/dd") Then
                                                RegAtivo = RegAtivo + 1
                                                If DataIniCondAmb = "" Then
                                                    DataIniCondAmb = vDataRegistroOrig(i)
                                                Else
                                                    If Format6(vDataRegistroOrig(i), "yyyy/mm/dd") < Format6(DataIniCondAmb, "yyyy/mm/dd") Then
                                                        DataIniCondAmb = vDataRegistroOrig(i)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' After the tests, every row's date is replaced by the
                                        ' environment-wide dataInicioCondAmb.
                                        vDataRegistro(i) = dataInicioCondAmb
                                    Next i

                                    ' selRisco is True only when every collected risk was
                                    ' eliminated inside the interval. The event is then sent as an
                                    ' end of condition even if nothing else changed. When no row
                                    ' had a factor code, both counts are 0 and selRisco is also
                                    ' True, but then nothing is written (below).
                                    If RegHistorico = UBound6(vCodFatorRisco) Then
                                        ' Example: for the interval 01/03 to 31/03, two rows
                                        ' eliminated on 10/03 and 20/03 give RegHistorico 2. That
                                        ' equals the row count, and DataFimCondAmb is 20/03.
                                        selRisco = True
                                    Else
                                        selRisco = False
                                    End If

                                    'Cargos de insalubridade
                                    strLotacaoAnt = fBuscaAtivDesempenhadas(oEsoSLCRisco.CodEmpresa, oEsoSLCRisco.NroFilial, oEsoSLCRisco.CodLotacao, oCadPes.CR_PFFCodCargo)

                                    ' A stored environment whose activity text and both signatures
                                    ' are unchanged drops to 0. From then on only an end of
                                    ' condition (selRisco) can still write a record.
                                    If tipoInteracao = 2 Then
                                        If strLotacaoAnt = Texto6meses And
                                            strTextoUnificado = strTextoUnificado6meses And
                                            strTextoUnificadoEPI = strTextoUnificadoEPI6meses Then
                                            tipoInteracao = 0
                                        End If
                                    End If

                                    ' A worker whose environment has no row with a factor code has
                                    ' no risk to send, so nothing is written for him.
                                    If UBound6(vCodFatorRisco) > 0 And (tipoInteracao = 1 Or
                                        tipoInteracao = 2 Or
                                        selRisco = True) Then
                                        ' Header record. CodPessoa takes the external matricula
                                        ' number and chvIdentificacao the internal person code.
                                        With oEsoCnAmTr
                                            .DataGeracao = hj
                                            .HoraGeracao = hora
                                            .CodEmpresa = oFilial.CodEmpresa
                                            .NroFilial = oFilial.NroFilial
                                            .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                            .nisTrab = oCadPes.CR_PFIPISNumeroDigito


                                            .CodPessoa = RsTrab.Fields("mteNroMatrExterno").Value
                                            .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value

                                            ' Matricula chosen by the global parameter: 1 is the
                                            ' external number and 2 the job registration number. 3
                                            ' is the company code followed by the person code
                                            ' padded to twelve digits (company 01 with person 345
                                            ' gives 01000000000345). Any other value uses
                                            ' CR_f77GetMatrESocial. Every detail record repeats
                                            ' the same choice.
                                            If iTipoMatricula = 1 Then
                                                .matricula = RsTrab.Fields("mteNroMatrExterno").Value
                                            ElseIf iTipoMatricula = 2 Then
                                                .matricula = oCadPes.CR_PFFNroRegistro
                                            ElseIf iTipoMatricula = 3 Then
                                                .matricula = oFilial.CodEmpresa & Format6(RsTrab.Fields("mteCodPessoa").Value, "000000000000")
                                            Else
                                                .matricula = oModObj.CR_f77GetMatrESocial(RsTrab.Fields("mteCodPessoa"))
                                            End If
                                            ' Prefixes "0" to the category read from the query, so
                                            ' 101 becomes 0101.
                                            .ESTipoCategoria = 0 & RsTrab.Fields("tppESTipoCategoria").Value
                                            .ESTipoVinculo = RsTrab.Fields("tppESTipoVinculo").Value

                                            .DtInicioIntervGeracao = txeDataInicial.FormattedText
                                            .DtFinalIntervGeracao = txeDataFinal.FormattedText
                                            ' The record's generation date is the end of the
                                            ' interval, not today's date.
                                            .DtGeracao = txeDataFinal.FormattedText
                                            .IndExportacao = "S"
                                            .Exportado = ""
                                            .Evento = "S-2240"

                                            .tpAmb = iIdentifAmbiente
                                            .procEmi = 1
                                            .verProc = "Mitadex_" & HSIS.VERSAO

                                            ' For company type 1, the full number is kept only for
                                            ' legal natures 1015, 1040, 1074 and 1163. Any other
                                            ' nature keeps the first eight characters, so
                                            ' 12345678000190 becomes 12345678. Other company types
                                            ' send the number whole.
                                            .tpInscricao = Val(sTipoEmpresa)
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

                                            .nomeTrab = oCadPes.CR_EEMNomeExtenso
                                            .CodAmbiente = strLotacao
                                            ' All six condition fields are cleared first, since
                                            ' the object still holds the previous worker's values.
                                            ' At most one pair is then filled.
                                            .dtIniCondicao = ""
                                            .CodAmbienteIni = ""
                                            .dtAltCondicao = ""
                                            .CodAmbienteAlt = ""
                                            .dtFimCondicao = ""
                                            .CodAmbienteFim = ""

                                            ' End of condition takes priority over the other
                                            ' cases. A new environment gets a start of
                                            ' dataInicioCondAmb. A changed one gets a change date:
                                            ' DataIniCondAmb when that is a date, otherwise the
                                            ' interval start.
                                            If selRisco Then
                                                .dtFimCondicao = DataFimCondAmb
                                                .CodAmbienteFim = strLotacao
                                            Else
                                                If tipoInteracao = 1 Then
                                                    .dtIniCondicao = dataInicioCondAmb
                                                    .CodAmbienteIni = strLotacao
                                                ElseIf tipoInteracao = 2 Then
                                                    .dtAltCondicao = If(IsDate6(DataIniCondAmb), DataIniCondAmb, txeDataInicial.FormattedText)
                                                    .CodAmbienteAlt = strLotacao

                                                End If
                                            End If

                                            ' With opRet(1) set and a stored environment, the
                                            ' record is a retification (2) that sends
                                            ' CodAmbienteAtivo as the receipt. Every other case is
                                            ' an original (1) with no receipt.
                                            If opRet(1).Value Then
                                                If CodAmbienteAtivo <> "" Then
                                                    .indRetificacao = 2
                                                    .nrRecibo = CodAmbienteAtivo
                                                Else
                                                    .indRetificacao = 1
                                                    .nrRecibo = ""
                                                End If
                                            Else
                                                .indRetificacao = 1
                                                .nrRecibo = ""
                                            End If
                                            .nrReciboRetorno = ""
                                            ' ExcluiVinc and BuscaChave run before the event id is
                                            ' built from the nrInscricao and Evento set earlier.
                                            ' Salva comes last.
                                            .ExcluiVinc()
                                            .BuscaChave()
                                            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                            .nrReciboRetorno = ""

                                            TotLe = TotLe + 1
                                            .Salva(1)
                                        End With

                                        'Condições Ambientes de Trabalho  Vínculos de atividades desempenhadas
                                        If tipoInteracao = 1 Or tipoInteracao = 2 Then
                                            ' Activity, risk and equipment details are written
                                            ' only for new or changed environments. An end of
                                            ' condition alone saves just the header and the
                                            ' responsible rows.
                                            With oEsoCnAmTrAtiv
                                                .DataGeracao = hj
                                                .HoraGeracao = hora
                                                .CodEmpresa = oFilial.CodEmpresa
                                                .NroFilial = oFilial.NroFilial
                                                .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                                .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                                .CodPessoa = RsTrab.Fields("mteNroMatrExterno").Value
                                                .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value


                                                If iTipoMatricula = 1 Then
                                                    .matricula = RsTrab.Fields("mteNroMatrExterno").Value
                                                ElseIf iTipoMatricula = 2 Then
                                                    .matricula = oCadPes.CR_PFFNroRegistro
                                                ElseIf iTipoMatricula = 3 Then
                                                    .matricula = oFilial.CodEmpresa & Format6(RsTrab.Fields("mteCodPessoa").Value, "000000000000")
                                                Else
                                                    .matricula = oModObj.CR_f77GetMatrESocial(RsTrab.Fields("mteCodPessoa"))
                                                End If

                                                .CodAmbiente = strLotacao
                                                ' The activity record uses sequence 1, so there is
                                                ' one per environment and generation.
                                                .nroSeql = 1
                                                ' The activity text goes into dscAtivDes to dscAtivDes3,
                                                ' 250 characters each.
                                                .dscAtivDes = Mid(strLotacaoAnt, 1, 250)
                                                .dscAtivDes1 = Mid(strLotacaoAnt, 251, 250)
                                                .dscAtivDes2 = Mid(strLotacaoAnt, 501, 250)
                                                .dscAtivDes3 = Mid(strLotacaoAnt, 751, 250)
                                                .BuscaChave()
                                                .Salva(1)
                                            End With
                                        End If


                                        If tipoInteracao = 1 Or tipoInteracao = 2 Then
                                            With oEsoCnAMTrRisco
                                                .DataGeracao = hj
                                                .HoraGeracao = hora
                                                .CodEmpresa = oFilial.CodEmpresa
                                                .NroFilial = oFilial.NroFilial
                                                .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                                .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                                .CodPessoa = RsTrab.Fields("mteNroMatrExterno").Value
                                                .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value

                                                If iTipoMatricula = 1 Then
                                                    .matricula = RsTrab.Fields("mteNroMatrExterno").Value
                                                ElseIf iTipoMatricula = 2 Then
                                                    .matricula = oCadPes.CR_PFFNroRegistro
                                                ElseIf iTipoMatricula = 3 Then
                                                    .matricula = oFilial.CodEmpresa & Format6(RsTrab.Fields("mteCodPessoa").Value, "000000000000")
                                                Else
                                                    .matricula = oModObj.CR_f77GetMatrESocial(RsTrab.Fields("mteCodPessoa"))
                                                End If

                                                .CodAmbiente = strLotacao
                                                ' One row per collected risk. Intensity and
                                                ' measuring technique go through ESO_Valida_Texto
                                                ' with limits of 15 and 40.
                                                For i = 1 To UBound6(vCodFatorRisco)
                                                    .CodGrupoRisco = vCodGrupoRisco(i)
                                                    .CodRisco = vCodRisco(i)
                                                    .codAgente = vCodFatorRisco(i)
                                                    .intensidConcentracao = ESO_Valida_Texto(vIntConc(i), 15)
                                                    .tecMedicao = ESO_Valida_Texto(vTecMedicao(i), 40)
                                                    .utilizacaoEPI = vUtilizaEPI(i)
                                                    .utilizacaoEPC = vUtilizaEPC(i)
                                                    .BuscaChave()
                                                    .Salva(1)
                                                Next
                                            End With
                                        End If

                                        If tipoInteracao = 1 Or tipoInteracao = 2 Then
                                            With oEsoCnAMTrEpi
                                                .DataGeracao = hj
                                                .HoraGeracao = hora
                                                .CodEmpresa = oFilial.CodEmpresa
                                                .NroFilial = oFilial.NroFilial
                                                .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                                .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                                .CodPessoa = RsTrab.Fields("mteNroMatrExterno").Value
                                                .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value

                                                If iTipoMatricula = 1 Then
                                                    .matricula = RsTrab.Fields("mteNroMatrExterno").Value
                                                ElseIf iTipoMatricula = 2 Then
                                                    .matricula = oCadPes.CR_PFFNroRegistro
                                                ElseIf iTipoMatricula = 3 Then
                                                    .matricula = oFilial.CodEmpresa & Format6(RsTrab.Fields("mteCodPessoa").Value, "000000000000")
                                                Else
                                                    .matricula = oModObj.CR_f77GetMatrESocial(RsTrab.Fields("mteCodPessoa"))
                                                End If

                                                .CodAmbiente = strLotacao
                                                ' Equipment rows carry group and risk 0, because
                                                ' after de-duplication one entry may stand for
                                                ' several risks.
                                                For i = 1 To UBound6(vCodEquipamento)
                                                    .CodGrupoRisco = 0
                                                    .CodRisco = 0
                                                    .CodEquipamento = vCodEquipamento(i)
                                                    .codAgente = vCodAgente(i)
                                                    .tpEpiEpc = vtpEpiEpc(i)
                                                    .dscEpc = vdscEpc(i)
                                                    .eficaciaEpc = vEficaciaEPC(i)
                                                    .caEPI = ESO_Valida_Texto(vCaEPI(i), 20)
                                                    .eficaciaEPI = vEficaciaEPI(i)
                                                    .medProtecao = vMedProtecao(i)
                                                    .condFuncionamento = vCondFuncto(i)
                                                    .prazoValidade = vPrzValid(i)
                                                    .periodicTroca = vPeriodicTroca(i)
                                                    .higienizacao = vHigienizacao(i)
                                                    .BuscaChave()
                                                    .Salva(1)
                                                Next
                                            End With
                                        End If

                                        'busco o inicio da condição ambiental     S-2240
                                        If tipoInteracao = 1 Then
                                            ' A new environment uses the start just written on the
                                            ' header. Otherwise BuscaInicioCondAmbiente supplies
                                            ' the stored start through its argument.
                                            dataInicioCondAmb = oEsoCnAmTr.dtIniCondicao
                                        Else
                                            oEsoCnAmTr.BuscaInicioCondAmbiente(dataInicioCondAmb)
                                        End If
                                        ' Only tipoInteracao 3 takes the header's end date. Values
                                        ' 0, 1 and 2 leave it empty, and that empty value becomes
                                        ' the end of the first responsible row.
                                        If tipoInteracao = 3 Then
                                            dataFimCondAmbAtual = oEsoCnAmTr.dtFimCondicao
                                        Else
                                            dataFimCondAmbAtual = ""
                                        End If

                                        'Responsável pelos registros do programa de gerenciamento de riscos
                                        With oEsoCnAMTrResp
                                            ' Only the common fields are set here. Each
                                            ' responsible row adds its own dates, NIT,
                                            ' registration and sequence.
                                            .DataGeracao = hj
                                            .HoraGeracao = hora
                                            .CodEmpresa = oFilial.CodEmpresa
                                            .NroFilial = oFilial.NroFilial
                                            .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                            .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                            .CodPessoa = RsTrab.Fields("mteNroMatrExterno").Value
                                            .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value

                                            If iTipoMatricula = 1 Then
                                                .matricula = RsTrab.Fields("mteNroMatrExterno").Value
                                            ElseIf iTipoMatricula = 2 Then
                                                .matricula = oCadPes.CR_PFFNroRegistro
                                            ElseIf iTipoMatricula = 3 Then
                                                .matricula = oFilial.CodEmpresa & Format6(RsTrab.Fields("mteCodPessoa").Value, "000000000000")
                                            Else
                                                .matricula = oModObj.CR_f77GetMatrESocial(RsTrab.Fields("mteCodPessoa"))
                                            End If

                                            .CodAmbiente = strLotacao
                                        End With

                                        With oSauCadResp
                                            ' Reads responsibles of type 1 for the company. Only
                                            ' those of this branch whose start is on or before the
                                            ' interval end are used.
                                            .CodEmpresa = HSIS.CodEmpresa
                                            .TipoResponsavel = 1
                                            .TotalSet = True
                                            .MontaSet()
                                            ' Cleared so that the first matching responsible takes
                                            ' the current end date. Each later one ends the day
                                            ' before the start written just before it.
                                            oEsoCnAMTrResp.dtiniRegAmb = ""
                                            RegAtivo = 0
                                            While .Retorno = 0
                                                If .NroFilial = oEsoCnAmTr.NroFilial Then
                                                    If Format6(oSauCadResp.DataInicio, "yyyy/mm/dd") <= Format6(txeDataFinal.FormattedText, "yyyy/mm/dd") Then

                                                        If Not IsDate6(oEsoCnAMTrResp.dtiniRegAmb) Then
                                                            oEsoCnAMTrResp.dtFimRegAmb = dataFimCondAmbAtual
                                                        Else
                                                            oEsoCnAMTrResp.dtFimRegAmb = DateAdd6("d", -1, oEsoCnAMTrResp.dtiniRegAmb)
                                                        End If
                                                        ' The start is the later of the responsible's start
                                                        ' and dataInicioCondAmb. Example: condition start
                                                        ' 01/01/2021, with responsibles read as 01/06/2023
                                                        ' and then 01/02/2020. Row 1 runs from 01/06/2023
                                                        ' with no end, and row 2 runs from 01/01/2021 to
                                                        ' 31/05/2023.
                                                        If Format6(oSauCadResp.DataInicio, "yyyy/mm/dd") <= Format6(dataInicioCondAmb, "yyyy/mm/dd") Then
                                                            oEsoCnAMTrResp.dtiniRegAmb = dataInicioCondAmb
                                                        Else
                                                            oEsoCnAMTrResp.dtiniRegAmb = oSauCadResp.DataInicio
                                                        End If
                                                        oEsoCnAMTrResp.nisRespRegAmb = oSauCadResp.NIT
                                                        oEsoCnAMTrResp.nrOcRegAmb = oSauCadResp.CRMCREA
                                                        oEsoCnAMTrResp.ufOcRegAmb = ""

                                                        ' RegAtivo is reused here as the sequence number of
                                                        ' the responsible rows.
                                                        RegAtivo = RegAtivo + 1
                                                        oEsoCnAMTrResp.nroSeql = RegAtivo
                                                        oEsoCnAMTrResp.BuscaChave()
                                                        oEsoCnAMTrResp.Salva(1)
                                                        ' Once a row starts on or before the condition
                                                        ' start, earlier responsibles are not needed and the
                                                        ' loop stops.
                                                        If Format6(oEsoCnAMTrResp.dtiniRegAmb, "yyyy/mm/dd") <= Format6(dataInicioCondAmb, "yyyy/mm/dd") Then
                                                            Exit While
                                                        End If

                                                    End If
                                                End If
                                                .LeProximo()
                                            End While
                                        End With

                                    End If


                                Else
                                    'Uso de controle exclusivo

                                    If Strings.Right(VisualBasic6_Support.App6.Path, 10) = "\CRPSF\PRJ" Then
                                    Else
                                        ' Outside the installation path tested above, a worker
                                        ' whose environment has no risk rows stops the whole run
                                        ' through mgs. Inside it, the worker is passed over
                                        ' silently.
                                        MsgBox6("Colaborador sem ambiente criado no mapa de riscos! " & RsTrab.Fields("mteNroMatrExterno").Value & "-" & RsTrab.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & RsTrab.Fields("mteCodPessoa").Value & ")", vbCritical, "Crítica  Cód.Ambiente: " & strLotacao)
                                        GoTo mgs
                                    End If

                                End If
                            End With

                            'Retificação
                            With oEsoCnAmTr
                                ' Previous environments of this worker found by BuscaAmbAnterior
                                ' are closed in the new generation.
                                .CodEmpresa = oFilial.CodEmpresa
                                .NroFilial = oFilial.NroFilial
                                .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value
                                .CodAmbiente = strLotacao
                                .BuscaAmbAnterior()
                                If .Retorno = 0 Then
                                    ' When one is found, the activity record of that generation is
                                    ' loaded. It is keyed by the found row's date and time before
                                    ' the loop overwrites them.
                                    With oEsoCnAmTrAtiv
                                        .DataGeracao = oEsoCnAmTr.DataGeracao
                                        .HoraGeracao = oEsoCnAmTr.HoraGeracao
                                        .CodEmpresa = oFilial.CodEmpresa
                                        .NroFilial = oFilial.NroFilial
                                        .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value
                                        .CodAmbiente = oEsoCnAmTr.CodAmbiente
                                        .MontaSet()
                                    End With
                                End If

                                ' Each found row is saved again with this run's stamp, as an
                                ' original with no receipt and only an end date. The end is the
                                ' day before the interval start, so 01/03/2024 gives 29/02/2024.
                                While .Retorno = 0
                                    .DataGeracao = hj
                                    .HoraGeracao = hora
                                    .IndExportacao = "S"
                                    .Exportado = ""
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                    .nrReciboRetorno = ""
                                    .dtIniCondicao = ""
                                    .CodAmbienteIni = ""
                                    .dtAltCondicao = ""
                                    .CodAmbienteAlt = ""

                                    .dtFimCondicao = ""
                                    .CodAmbienteFim = ""
                                    .dtFimCondicao = DateAdd6("d", -1, txeDataInicial.FormattedText)
                                    .CodAmbienteFim = .CodAmbiente

                                    .nrReciboRetorno = ""
                                    .BuscaChave()

                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))

                                    ' These closing rows are added to TotGrava, not TotLe.
                                    TotGrava = TotGrava + 1
                                    .Salva(1)
                                    .LeProximo()
                                End While
                            End With
                        ElseIf TipoAtualiza = 2 Then ''''S-2241

                            'Mapa de riscos por pessoa
                            With oEsoCnInPeAp
                                ' S-2241 uses the same environment key but reads the stored
                                ' signatures from its own record, oEsoCnInPeAp.
                                .CodEmpresa = oFilial.CodEmpresa
                                .NroFilial = oFilial.NroFilial
                                .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value
                                .CodAmbiente = strLotacao
                                ' Returns the stored active code and the two stored S-2241
                                ' signatures for comparison.
                                .VerifExistenciaAmbiente(CodAmbienteAtivo, strTextoUnificadoInPeAnt, strTextoUnificadoApEspAnt)
                                If Trim(CodAmbienteAtivo) = "" Then
                                    tipoInteracao = 1
                                Else
                                    tipoInteracao = 2
                                End If
                            End With

                            'Condições Ambientes de Trabalho
                            With oEsoSLCRisco
                                .CodEmpresa = HSIS.CodEmpresa
                                .CodAmbiente = strLotacao
                                .TotalSet = True
                                .MontaSet(P_EmpExMed)

                                ' Signatures and start date are reset for each worker.
                                strTextoUnificadoInPe = ""
                                strTextoUnificadoApEsp = ""
                                dataInicioCondAmb = ""
                                If .Retorno = 0 Then

                                    Registro = 0
                                    ReDim vDataRegistro(Registro)
                                    ReDim vDataRegistroOrig(Registro)
                                    ReDim vCodFatorRisco(Registro)
                                    ReDim vCodFatorRiscoInPe(Registro)
                                    ReDim vCodFatorRiscoApEsp(Registro)
                                    ReDim vIntConc(Registro)
                                    ReDim vTecMedicao(Registro)
                                    ReDim vUtilizaEPI(Registro)
                                    ReDim vUtilizaEPC(Registro)
                                    ReDim vCodGrupoRisco(Registro)
                                    ReDim vCodRisco(Registro)
                                    ReDim vDenominacaoRisco(Registro)
                                    ReDim vDataEliminacaoRisco(Registro)

                                    While .Retorno = 0

                                        'verifica se é marcado como ambiente de risco insalubre ou aposentadoria especial
                                        'funcionario exposto a risco insalubre ou aposentadoria especial

                                        With oSauMpRscIndiv
                                            ' The person's individual map row sets the two flags
                                            ' on oEsoSLCRisco. The first is "1" when insalubrity
                                            ' or hazard is 1, the second "1" when special
                                            ' retirement is 1, and each is "0" otherwise. With no
                                            ' map row, the reader's own values stand.
                                            .CodEmpresa = oEsoSLCRisco.CodEmpresaOrig
                                            .NroFilial = oEsoSLCRisco.NroFilialOrig
                                            .CodLotacao = oEsoSLCRisco.codLotacaoOrig
                                            .CodCargo = oEsoSLCRisco.CodCargoOrig
                                            .CodGrupoRisco = oEsoSLCRisco.CodGrupoRiscoOrig
                                            .CodRisco = oEsoSLCRisco.CodRiscoOrig
                                            .DataRegistro = oEsoSLCRisco.DataRegistroOrig
                                            .CodPessoa = RsTrab.Fields("mteCodPessoa").Value
                                            .TotalSet = False
                                            .MontaSet()
                                            If .Retorno = 0 Then
                                                If oSauMpRscIndiv.Insalubridade = 1 Or oSauMpRscIndiv.Periculosidade = 1 Then
                                                    oEsoSLCRisco.CodFtRiscoInsPer = "1"
                                                Else
                                                    oEsoSLCRisco.CodFtRiscoInsPer = "0"
                                                End If
                                                If oSauMpRscIndiv.AposEspecial = 1 Or oSauMpRscIndiv.AposEspecial = 1 Then
                                                    oEsoSLCRisco.CodFtRiscoApEsp = "1"
                                                Else
                                                    oEsoSLCRisco.CodFtRiscoApEsp = "0"
                                                End If
                                            End If

                                        End With
                                        ' Only rows flagged for at least one group are collected.
                                        ' Unlike S-2240, an empty factor code does not exclude a
                                        ' row.
                                        If oEsoSLCRisco.CodFtRiscoInsPer <> "0" Or oEsoSLCRisco.CodFtRiscoApEsp <> "0" Then
                                            Registro = Registro + 1
                                            ReDim Preserve vDataRegistro(Registro)
                                            ReDim Preserve vDataRegistroOrig(Registro)
                                            ReDim Preserve vCodFatorRisco(Registro)
                                            ReDim Preserve vCodFatorRiscoInPe(Registro)
                                            ReDim Preserve vCodFatorRiscoApEsp(Registro)
                                            ReDim Preserve vIntConc(Registro)
                                            ReDim Preserve vTecMedicao(Registro)
                                            ReDim Preserve vUtilizaEPI(Registro)
                                            ReDim Preserve vUtilizaEPC(Registro)
                                            ReDim Preserve vCodGrupoRisco(Registro)
                                            ReDim Preserve vCodRisco(Registro)
                                            ReDim Preserve vDenominacaoRisco(Registro)
                                            ReDim Preserve vDataEliminacaoRisco(Registro)


                                            ' Same date rules as in S-2240: the later of dtInicial
                                            ' and registration, raised to DtIniVigencia, with the
                                            ' earliest kept in dataInicioCondAmb.
                                            If Format6(dtInicial, "yyyy/mm/dd") > Format6(oEsoSLCRisco.DataRegistro, "yyyy/mm/dd") Then
                                                ttDataRegAmb = dtInicial
                                            Else
                                                ttDataRegAmb = oEsoSLCRisco.DataRegistro
                                            End If
                                            If Format6(ttDataRegAmb, "yyyy/mm/dd") < Format6(DtIniVigencia, "yyyy/mm/dd") Then
                                                ttDataRegAmb = DtIniVigencia
                                            End If
                                            If IsDate6(dataInicioCondAmb) Then
                                                If Format6(ttDataRegAmb, "yyyy/mm/dd") < Format6(dataInicioCondAmb, "yyyy/mm/dd") Then
                                                    dataInicioCondAmb = ttDataRegAmb
                                                End If
                                            Else
                                                dataInicioCondAmb = ttDataRegAmb
                                            End If

                                            'grava data registro original
                                            vDataRegistro(Registro) = ttDataRegAmb
                                            vDataRegistroOrig(Registro) = oEsoSLCRisco.DataRegistroOrig

                                            vCodFatorRisco(Registro) = oEsoSLCRisco.CodFtRiscoAmb
                                            vCodFatorRiscoInPe(Registro) = oEsoSLCRisco.CodFtRiscoInsPer
                                            vCodFatorRiscoApEsp(Registro) = oEsoSLCRisco.CodFtRiscoApEsp

                                            vIntConc(Registro) = oEsoSLCRisco.IntConc
                                            vTecMedicao(Registro) = oEsoSLCRisco.tecMedicao

                                            vUtilizaEPI(Registro) = oEsoSLCRisco.UtilizaEPI
                                            vUtilizaEPC(Registro) = oEsoSLCRisco.UtilizaEPC
                                            vCodGrupoRisco(Registro) = oEsoSLCRisco.CodGrupoRisco
                                            vCodRisco(Registro) = oEsoSLCRisco.CodRisco
                                            vDenominacaoRisco(Registro) = oEsoSLCRisco.DenominacaoRisco
                                            vDataEliminacaoRisco(Registro) = oEsoSLCRisco.DataEliminacaoRisco

                                            ' Each signature appends the factor code of the rows
                                            ' flagged for its group. A row flagged only for
                                            ' special retirement adds nothing to the insalubrity
                                            ' signature.
                                            strTextoUnificadoInPe = strTextoUnificadoInPe & If(oEsoSLCRisco.CodFtRiscoInsPer <> "0", oEsoSLCRisco.CodFtRiscoAmb, "")
                                            strTextoUnificadoApEsp = strTextoUnificadoApEsp & If(oEsoSLCRisco.CodFtRiscoApEsp <> "0", oEsoSLCRisco.CodFtRiscoAmb, "")
                                        End If
                                        .LeProximo()
                                    End While

                                    Dim DataIniCondAmb As Object
                                    Dim DataFimCondAmb As Object
                                    Dim RegAtivo As Short
                                    Dim RegHistorico As Short

                                    DataIniCondAmb = ""
                                    DataFimCondAmb = ""
                                    RegAtivo = 0
                                    RegHistorico = 0

                                    'DtAltCondicao
                                    'DtIniCondicao
                                    For i = 1 To UBound6(vCodFatorRisco)
                                        ' Same history and active date tests as in the S-2240
                                        ' pass, with the same selRisco rule after them.
                                        If IsDate6(vDataEliminacaoRisco(i)) Then
                                            If Format6(vDataEliminacaoRisco(i), "yyyy/mm/dd") >= Format6(txeDataInicial.FormattedText, "yyyy/mm/dd") And
                                             Format6(vDataEliminacaoRisco(i), "yyyy/mm/dd") <= Format6(txeDataFinal.FormattedText, "yyyy/mm/dd") Then
                                                RegHistorico = RegHistorico + 1
                                                If DataFimCondAmb = "" Then
                                                    DataFimCondAmb = vDataEliminacaoRisco(i)
                                                    DataIniCondAmb = DataFimCondAmb
                                                Else
                                                    If Format6(vDataEliminacaoRisco(i), "yyyy/mm/dd") > Format6(DataFimCondAmb, "yyyy/mm/dd") Then
                                                        DataFimCondAmb = vDataEliminacaoRisco(i)
                                                        DataIniCondAmb = DataFimCondAmb
                                                    End If
                                                End If
                                            End If
                                        Else
                                            If Format6(vDataRegistroOrig(i), "yyyy/mm/dd") >= Format6(txeDataInicial.FormattedText, "yyyy/mm/dd") And
                                                Format6(oEsoSLCRisco.DataRegistroOrig, "yyyy/mm/dd") <= Format6(txeDataFinal.FormattedText, "yyyy/mm/dd") Then
                                                RegAtivo = RegAtivo + 1
                                                If DataIniCondAmb = "" Then
                                                    DataIniCondAmb = vDataRegistroOrig(i)
                                                Else
                                                    If Format6(vDataRegistroOrig(i), "yyyy/mm/dd") < Format6(DataIniCondAmb, "yyyy/mm/dd") Then
                                                        DataIniCondAmb = vDataRegistroOrig(i)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        vDataRegistro(i) = dataInicioCondAmb
                                    Next i

                                    If RegHistorico = UBound6(vCodFatorRisco) Then
                                        selRisco = True
                                    Else
                                        selRisco = False
                                    End If

                                    ' Unchanged signatures drop the record to 0. The activity text
                                    ' is not compared for this event.
                                    If tipoInteracao = 2 Then
                                        If strTextoUnificadoInPe = strTextoUnificadoInPeAnt And strTextoUnificadoApEsp = strTextoUnificadoApEspAnt Then
                                            tipoInteracao = 0
                                        End If
                                    End If

                                    ' There is no row-count test here. A worker with no flagged
                                    ' rows has both counts at 0, so selRisco is True and the
                                    ' header is still written.
                                    If tipoInteracao = 1 Or tipoInteracao = 2 Or selRisco = True Then
                                        With oEsoCnInPeAp
                                            .DataGeracao = hj
                                            .HoraGeracao = hora
                                            .CodEmpresa = oFilial.CodEmpresa
                                            .NroFilial = oFilial.NroFilial
                                            .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                            .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                            .CodPessoa = RsTrab.Fields("mteNroMatrExterno").Value
                                            .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value


                                            If iTipoMatricula = 1 Then
                                                .matricula = RsTrab.Fields("mteNroMatrExterno").Value
                                            ElseIf iTipoMatricula = 2 Then
                                                .matricula = oCadPes.CR_PFFNroRegistro
                                            ElseIf iTipoMatricula = 3 Then
                                                .matricula = oFilial.CodEmpresa & Format6(RsTrab.Fields("mteCodPessoa").Value, "000000000000")
                                            Else
                                                .matricula = oModObj.CR_f77GetMatrESocial(RsTrab.Fields("mteCodPessoa"))
                                            End If

                                            .ESTipoCategoria = 0 & RsTrab.Fields("tppESTipoCategoria").Value
                                            .ESTipoVinculo = RsTrab.Fields("tppESTipoVinculo").Value

                                            .DtInicioIntervGeracao = txeDataInicial.FormattedText
                                            .DtFinalIntervGeracao = txeDataFinal.FormattedText
                                            .DtGeracao = txeDataFinal.FormattedText

                                            .IndExportacao = "S"
                                            .Exportado = ""
                                            .Evento = "S-2241"


                                            .tpAmb = iIdentifAmbiente
                                            .procEmi = 1
                                            .verProc = "Mitadex_" & HSIS.VERSAO

                                            .tpInscricao = Val(sTipoEmpresa)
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


                                            .nomeTrab = oCadPes.CR_EEMNomeExtenso
                                            .CodAmbiente = strLotacao


                                            ' All twelve fields are cleared first, because
                                            ' oEsoCnInPeAp keeps the previous worker's values.
                                            .InsPerDtIniCondicao = ""
                                            .InsPerIniCodAmbiente = ""
                                            .InsPerDtAltCondicao = ""
                                            .InsPerAltCodAmbiente = ""
                                            .InsPerDtFimCondicao = ""
                                            .InsPerFimCodAmbiente = ""
                                            .AposEspDtIniCondicao = ""
                                            .AposEspIniCodAmbiente = ""
                                            .AposEspDtAltCondicao = ""
                                            .AposEspAltCodAmbiente = ""
                                            .AposEspDtFimCondicao = ""
                                            .AposEspFimCodAmbiente = ""

                                            ' Each group is handled only when its current or
                                            ' stored signature is non-empty. An end of condition
                                            ' sets the group's end to DataFimCondAmb; a new
                                            ' environment sets its start to dataInicioCondAmb.
                                            If selRisco Then
                                                If strTextoUnificadoInPe <> "" Or strTextoUnificadoInPeAnt <> "" Then
                                                    .InsPerDtFimCondicao = DataFimCondAmb
                                                    .InsPerFimCodAmbiente = strLotacao
                                                End If
                                                If strTextoUnificadoApEsp <> "" Or strTextoUnificadoApEspAnt <> "" Then
                                                    .AposEspDtFimCondicao = DataFimCondAmb
                                                    .AposEspFimCodAmbiente = strLotacao
                                                End If
                                            Else
                                                If tipoInteracao = 1 Then
                                                    If strTextoUnificadoInPe <> "" Or strTextoUnificadoInPeAnt <> "" Then
                                                        .InsPerDtIniCondicao = dataInicioCondAmb
                                                        .InsPerIniCodAmbiente = strLotacao
                                                    End If
                                                    If strTextoUnificadoApEsp <> "" Or strTextoUnificadoApEspAnt <> "" Then
                                                        .AposEspDtIniCondicao = dataInicioCondAmb
                                                        .AposEspIniCodAmbiente = strLotacao
                                                    End If
                                                ElseIf tipoInteracao = 2 Then
                                                    ' For a changed record, a group whose signature
                                                    ' became empty ends on the interval start. A group
                                                    ' whose signature differs gets a change date, and an
                                                    ' identical group gets nothing.
                                                    If strTextoUnificadoInPe = "" And strTextoUnificadoInPeAnt <> "" Then
                                                        .InsPerDtFimCondicao = txeDataInicial.FormattedText
                                                        .InsPerFimCodAmbiente = strLotacao
                                                    ElseIf strTextoUnificadoInPe <> "" Or strTextoUnificadoInPeAnt <> "" Then
                                                        If strTextoUnificadoInPe <> strTextoUnificadoInPeAnt Then
                                                            .InsPerDtAltCondicao = If(IsDate6(DataIniCondAmb), DataIniCondAmb, txeDataInicial.FormattedText)
                                                            .InsPerAltCodAmbiente = strLotacao
                                                        End If
                                                    End If
                                                    If strTextoUnificadoApEsp = "" And strTextoUnificadoApEspAnt <> "" Then
                                                        .AposEspDtFimCondicao = txeDataInicial.FormattedText
                                                        .AposEspFimCodAmbiente = strLotacao
                                                    ElseIf strTextoUnificadoApEsp <> "" Or strTextoUnificadoApEspAnt <> "" Then
                                                        If strTextoUnificadoApEsp <> strTextoUnificadoApEspAnt Then
                                                            .AposEspDtAltCondicao = If(IsDate6(DataIniCondAmb), DataIniCondAmb, txeDataInicial.FormattedText)
                                                            .AposEspAltCodAmbiente = strLotacao
                                                        End If
                                                    End If
                                                End If
                                            End If

                                            ' Same retification rule as the S-2240 header.
                                            If opRet(1).Value Then
                                                If CodAmbienteAtivo <> "" Then
                                                    .indRetificacao = 2
                                                    .nrRecibo = CodAmbienteAtivo
                                                Else
                                                    .indRetificacao = 1
                                                    .nrRecibo = ""
                                                End If
                                            Else
                                                .indRetificacao = 1
                                                .nrRecibo = ""
                                            End If
                                            .nrReciboRetorno = ""

                                            .ExcluiVinc()
                                            .BuscaChave()
                                            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                            .nrReciboRetorno = ""
                                            ' Each S-2241 header counts in TotGrava.
                                            TotGrava = TotGrava + 1
                                            .Salva(1)
                                        End With

                                        ' Detail rows are written only for new or changed records.
                                        ' Each group is written when either its current or stored
                                        ' signature is non-empty.
                                        If tipoInteracao = 1 Or tipoInteracao = 2 Then
                                            If strTextoUnificadoInPe <> "" Or strTextoUnificadoInPeAnt <> "" Then
                                                With oEsoCnInPeRisco
                                                    .DataGeracao = hj
                                                    .HoraGeracao = hora
                                                    .CodEmpresa = oFilial.CodEmpresa
                                                    .NroFilial = oFilial.NroFilial
                                                    .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                                    .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                                    .CodPessoa = RsTrab.Fields("mteNroMatrExterno").Value
                                                    .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value


                                                    If iTipoMatricula = 1 Then
                                                        .matricula = RsTrab.Fields("mteNroMatrExterno").Value
                                                    ElseIf iTipoMatricula = 2 Then
                                                        .matricula = oCadPes.CR_PFFNroRegistro
                                                    ElseIf iTipoMatricula = 3 Then
                                                        .matricula = oFilial.CodEmpresa & Format6(RsTrab.Fields("mteCodPessoa").Value, "000000000000")
                                                    Else
                                                        .matricula = oModObj.CR_f77GetMatrESocial(RsTrab.Fields("mteCodPessoa"))
                                                    End If

                                                    .CodAmbiente = strLotacao
                                                    For i = 1 To UBound6(vCodFatorRisco)
                                                        ' Only rows whose insalubrity flag is "1" are
                                                        ' written. The special retirement rows use their own
                                                        ' flag.
                                                        If vCodFatorRiscoInPe(i) = "1" Then
                                                            .CodGrupoRisco = vCodGrupoRisco(i)
                                                            .CodRisco = vCodRisco(i)
                                                            .codAgente = vCodFatorRisco(i)
                                                            .BuscaChave()
                                                            .Salva(1)
                                                        End If
                                                    Next
                                                End With

                                            End If

                                            If strTextoUnificadoApEsp <> "" Or strTextoUnificadoApEspAnt <> "" Then

                                                With oEsoCnApRisco
                                                    .DataGeracao = hj
                                                    .HoraGeracao = hora
                                                    .CodEmpresa = oFilial.CodEmpresa
                                                    .NroFilial = oFilial.NroFilial
                                                    .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                                    .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                                    .CodPessoa = RsTrab.Fields("mteNroMatrExterno").Value
                                                    .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value


                                                    If iTipoMatricula = 1 Then
                                                        .matricula = RsTrab.Fields("mteNroMatrExterno").Value
                                                    ElseIf iTipoMatricula = 2 Then
                                                        .matricula = oCadPes.CR_PFFNroRegistro
                                                    ElseIf iTipoMatricula = 3 Then
                                                        .matricula = oFilial.CodEmpresa & Format6(RsTrab.Fields("mteCodPessoa").Value, "000000000000")
                                                    Else
                                                        .matricula = oModObj.CR_f77GetMatrESocial(RsTrab.Fields("mteCodPessoa"))
                                                    End If

                                                    .CodAmbiente = strLotacao
                                                    For i = 1 To UBound6(vCodFatorRisco)
                                                        If vCodFatorRiscoApEsp(i) = "1" Then
                                                            .CodGrupoRisco = vCodGrupoRisco(i)
                                                            .CodRisco = vCodRisco(i)
                                                            .codAgente = vCodFatorRisco(i)
                                                            .BuscaChave()
                                                            .Salva(1)
                                                        End If
                                                    Next
                                                End With
                                            End If
                                        End If

                                    End If


                                Else
                                    'Uso de controle exclusivo
                                    If Strings.Right(VisualBasic6_Support.App6.Path, 10) = "\CRPSF\PRJ" Then
                                    Else
                                        ' Same installation-path rule as in the S-2240 pass:
                                        ' elsewhere, a missing environment stops the run.
                                        MsgBox6("Colaborador sem ambiente criado no mapa de riscos! " & RsTrab.Fields("mteNroMatrExterno").Value & "-" & RsTrab.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & RsTrab.Fields("mteCodPessoa").Value & ")", vbCritical, "Crítica  Cód.Ambiente: " & strLotacao)
                                        GoTo mgs
                                    End If
                                End If
                            End With

                            'Retificação
                            With oEsoCnInPeAp
                                ' Earlier S-2241 environments of the worker are closed in the new
                                ' generation.
                                .CodEmpresa = oFilial.CodEmpresa
                                .NroFilial = oFilial.NroFilial
                                .chvIdentificacao = RsTrab.Fields("mteCodPessoa").Value
                                .CodAmbiente = strLotacao
                                .BuscaAmbAnterior()
                                While .Retorno = 0

                                    .DataGeracao = hj
                                    .HoraGeracao = hora
                                    .IndExportacao = "S"
                                    .Exportado = ""

                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                    .nrReciboRetorno = ""

                                    .InsPerDtIniCondicao = ""
                                    .InsPerIniCodAmbiente = ""
                                    .InsPerDtAltCondicao = ""
                                    .InsPerAltCodAmbiente = ""
                                    .InsPerDtFimCondicao = ""
                                    .InsPerFimCodAmbiente = ""
                                    .AposEspDtIniCondicao = ""
                                    .AposEspIniCodAmbiente = ""
                                    .AposEspDtAltCondicao = ""
                                    .AposEspAltCodAmbiente = ""
                                    .AposEspDtFimCondicao = ""
                                    .AposEspFimCodAmbiente = ""

                                    ' The fields were cleared just before this, so both tests
                                    ' hold. Each row gets both end dates set to the day before the
                                    ' interval start.
                                    If .InsPerIniCodAmbiente = "" Or .InsPerAltCodAmbiente = "" Then
                                        .InsPerDtFimCondicao = DateAdd6("d", -1, txeDataInicial.FormattedText)
                                        .InsPerFimCodAmbiente = .CodAmbiente
                                    End If
                                    If .AposEspIniCodAmbiente = "" Or .AposEspAltCodAmbiente = "" Then
                                        .AposEspDtFimCondicao = DateAdd6("d", -1, txeDataInicial.FormattedText)
                                        .AposEspFimCodAmbiente = .CodAmbiente

                                    End If
                                    .nrReciboRetorno = ""
                                    .BuscaChave()
                                    ' nrInscricao and Evento are not set in this loop, so the id
                                    ' is built from what the object holds after BuscaAmbAnterior.
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                    TotGrava = TotGrava + 1
                                    .Salva(1)
                                    .LeProximo()
                                End While
                            End With
                        End If

' Reached after each worker, and by the jump taken for a person missing from the register.
TrLoop_f707Ger_NxTr:
                        RsTrab.MoveNext()
                    End While

                    ' After each branch the bar moves to Qc * p3. With four branches, the third
                    ' ends at 75.
                    Qc = Qc + 1
                    oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial

                    If TipoAtualiza = 1 Then
                        oProgresso.CR_iTituloJanela = "Condições Ambientais de Trabalho - Fatores de Risco (S-2240)"
                        oProgresso.CR_SetProgresso("Condições Ambientais de Trabalho - Fatores de Risco (S-2240)...", Qc * p3)
                    ElseIf TipoAtualiza = 2 Then
                        oProgresso.CR_iTituloJanela = "Insalubridade, Periculosidade e Aposentadoria Especial (S-2241)"
                        oProgresso.CR_SetProgresso("Insalubridade, Periculosidade e Aposentadoria Especial (S-2241)...", Qc * p3)
                    End If
                    ' When the workers read in this pass equal the number of people picked in list
                    ' 3, the bar is set to 100 and the branch loop stops early. With nothing
                    ' picked, UBound6(Folha) is 0, which a nonzero count never matches.
                    If Matricula Then
                        If Matricula = UBound6(Folha) Then

                            If TipoAtualiza = 1 Then
                                oProgresso.CR_iTituloJanela = "Condições Ambientais de Trabalho - Fatores de Risco (S-2240)"
                                oProgresso.CR_SetProgresso("Condições Ambientais de Trabalho - Fatores de Risco (S-2240)...", 100)
                            ElseIf TipoAtualiza = 2 Then
                                oProgresso.CR_iTituloJanela = "Insalubridade, Periculosidade e Aposentadoria Especial (S-2241)"
                                oProgresso.CR_SetProgresso("Insalubridade, Periculosidade e Aposentadoria Especial (S-2241)...", 100)
                            End If

                            Exit While
                        End If
                    End If
                    oFilial.LeProximo()

                    ' Yields between branches as well.
                    DoEvents6()
                End While
            End If
        Next k

        txeCompet.Text = ""
        ' Competence shown on the form: the year and two-digit month of the start date, so
        ' 05/03/2024 gives 202403.
        txeCompet.Text = Year(CDate(txeDataInicial.FormattedText)) & Format6(Month(CDate(txeDataInicial.FormattedText)), "0#")

        ' The generation stamp line is written only if something was saved. The totals are always
        ' written.
        If TotLe + TotGrava <> 0 Then
            oResumo.CR_GravaTexto("Geração " & hj & " - " & hora)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total de Registros S-2240...................: " & TotLe)
        oResumo.CR_GravaTexto("Total de Registros S-2241...................: " & TotGrava)
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & TotLe + TotGrava)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today() & " - " & TimeOfDay())
        ' Shows the summary to the user, after which the object is released.
        oResumo.CR_ExibeResumo(True)

        If rFileNo <> 0 Then FileClose6(rFileNo)

        oResumo = Nothing

        GoTo mgs

Erro:

        ' The message title follows the pass. An error raised before the first pass leaves
        ' TipoAtualiza at 0, so no message is shown.
        If TipoAtualiza = 1 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, asCritica, "Condições Ambientais de Trabalho - Fatores de Risco (S-2240)", 0)
        ElseIf TipoAtualiza = 2 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, asCritica, "Insalubridade, Periculosidade e Aposentadoria Especial (S-2241)", 0)
        End If
        ' Execution continues at mgs, so the cleanup also runs after an error.
        Resume mgs
        Resume
mgs:
        ' Common exit: re-enables the button, closes the progress window and restores the cursor.
        ' The Exit Sub paths taken before generation starts do not pass through here.
        cmdAtualizacao.Enabled = 1
        oProgresso.CR_Termina()
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
