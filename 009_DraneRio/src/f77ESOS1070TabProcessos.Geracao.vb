' Generates eSocial S-1070 process-table event records from the processes registered for the
' company, and lists earlier generations for the competence typed on the form. The update handler
' checks the generate privilege and the prior-event control, then loads the company, the
' responsible branch from company parameter 1, and branch parameters 1, 20 and 630. It then walks
' the branch set and each branch's processes, comparing every field with the H-prefixed history
' values to write inclusion, exclusion or alteration rows through oEsoS1070. It tallies counts
' into a summary log and a progress window, and finally calls sCarregaLista to refresh the list.
' Module-level state such as dtIniValidade, iFilialResp, sTipoEmpresa, bHistAnterior and the
' H-prefixed values is shared across these steps.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary


Partial Friend Class f77ESOS1070TabProcessos
    Inherits VB6Form

    '-------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------------------------------
    Private Sub sCarregaLista()

        ' Any runtime error jumps to Erro, which shows the message under the title Competência and
        ' resumes at Termina, so the recordset is still closed.
        On Error GoTo Erro
        Dim oRs As ADODB.Recordset
        Dim sCondicao As String
        sCondicao = ""

        Dim I As Short
        Dim sChave As String
        sChave = ""
        Dim J As Short
        Dim K As Short
        ' dPrimeiraData and dData are untyped and hold the first and last day of the competence
        ' month as dd/mm/yyyy text; both start as empty strings.
        Dim dPrimeiraData
        Dim dData

        dPrimeiraData = vbNullString
        dData = vbNullString

        ' The export button is disabled on every load, whatever the outcome, and nothing in this
        ' method turns it back on.
        cmdExportacao.Enabled = False

        ' iExclGeracao is cleared before the competence is checked, so even invalid input leaves
        ' it False.
        iExclGeracao = False
        ' The masked input must give exactly six characters, year then month; otherwise the list
        ' is neither cleared nor reloaded and the method goes straight to cleanup.
        If Len6(txeCompet.ClipText) = 6 Then

            ' sChave is the yyyymm text, e.g. "201903"; any validation result other than OK shows
            ' message 535, puts focus back on the field and skips the query.
            sChave = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)

            If oLib.CR_fValidaCompetencia(sChave) <> CRLib80.crEnumValCompetencia.crValCompetenciaOK Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
                GoTo Saida
            End If

            ' K and J take year and month through implicit text-to-Short conversion, which Option
            ' Strict Off allows; K is later reused as a row counter.
            K = VB.Left(txeCompet.ClipText, 4)
            J = VB.Right(txeCompet.ClipText, 2)

            dPrimeiraData = Format6("01" & "/" & Format6(J, "0#") & "/" & K, "dd/mm/yyyy")

            I = oLib.CR_fUltimoDiaMes(J, K)
            dData = Format6(I & "/" & Format6(J, "0#") & "/" & K, "dd/mm/yyyy")

            lstLista.Clear()

            ' The SQL has only an upper date bound (on or before the month's last day). Quotes in
            ' the company code are doubled, the date is formatted for the database class, rows are
            ' filtered to the current environment, and the newest come first.
            sCondicao = 
                "SELECT distinct DataGeracao, HoraGeracao, NroFilial" & 
                " FROM ESO_S1070_TAB_PROCESSO" & 
                " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'" & 
                " AND DataGeracao  <= " & oLib.CR_FormatData(CStr(dData), HSIS.BDClasse) & 
                " AND tpAmb = " & gTipoAmbAtualeSocial & 
                " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            oRs = HSIS.BDConexao.Execute(sCondicao, , 0)

            If Not oRs.EOF Then

                K = 0
                Do While Not oRs.EOF

                    ' Each entry reads as "date - time - branch", with the branch padded to four
                    ' digits, e.g. branch 7 gives "0007".
                    lstLista.AddItem(CStr(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & Format6(oRs.Fields("NroFilial").Value, "000#")), -1)

                    ' The lower bound is applied here. DateDiff is positive when the row's date is
                    ' earlier than the first of the month, and the row has already been added. For
                    ' competence 201902 with rows 15/02, 03/02, 20/01 and 10/01, the list shows
                    ' the first three.
                    If DateDiff6("d", oRs.Fields("DataGeracao").Value, dPrimeiraData) > 0 Then Exit Do

                    oRs.MoveNext()
                    K = K + 1

                Loop

            End If

        End If
' Reached after a failed competence check; it only forwards to Termina.
Saida:


        GoTo Termina
Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)
        Resume Termina

Termina:
        ' oRs stays Nothing when the query never ran, such as on bad input or an early error, so
        ' it is tested before closing.
        If Not oRs Is Nothing Then
            If oRs.State = ADODB.ObjectStateEnum.adStateOpen Then oRs.Close()
            oRs = Nothing
        End If
        ' The mouse pointer is reset on every exit path of the list load.
        MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    '-------------------------------------------------------------------------------------------------------
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        Dim oTimer As Double
        Dim sDataAtual As Date
        Dim sHoraGeracao As String
        Dim iCabecResumo As Boolean
        Dim X, Y As Short
        Dim iTotRegInc As Integer
        Dim iTotRegAlt As Integer
        Dim iTotRegExc As Integer
        Dim bNumArq As Short

        sHoraGeracao = ""

        Dim iPosTela As Short
        ' Index n of iHistorico becomes character n of the 40-character ChaveAlteracao. Only 0 to
        ' 40 are ever cleared, and only 1 to 40 are read.
        Dim iHistorico(64) As Short
        Dim bMascaraHist As Boolean
        Dim dPercForma As Double

        Dim sNroInscrEmpregador As String
        Dim sIdeEmpregador As String
        Dim sNroCNO As String

        sNroInscrEmpregador = ""
        sIdeEmpregador = ""
        sNroCNO = ""

        On Error GoTo Erro

        'verifica se o código existe na base
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crGerar, 0) Then Exit Sub

        ' When the prior-event control returns True, the handler ends at Termina before any
        ' summary is created or shown.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1070") Then GoTo Termina

        oResumo = Nothing

        ' A fresh summary manager is built on every click, and the header lines are written first.
        ' The file line rebuilds the name with the station padded to four digits, e.g. station 7
        ' gives Log_S1070_0007.txt.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1070_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNomeNro
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1070"

            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1070_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        '----------
        'Zera o timer, para dar tempo de visualizar a tela
        oTimer = Timer6()

        ' Waits at least one second so the screen is visible. If the timer value ever drops below
        ' the start, as when its count wraps, the loop ends instead of waiting indefinitely.
        Do Until Timer6() > oTimer + 1 OrElse Timer6() < oTimer
            System.Threading.Thread.Sleep(50)
        Loop
        '----------

        sDataAtual = Format6(Today, "dd/mm/yyyy")
        ' Date and time are captured once, so every record of this run shares them. They are the
        ' same values sCarregaLista later shows as one generation.
        sHoraGeracao = Format6(TimeOfDay, "hh:mm:ss")

        iTotRegAlt = 0 : iTotRegExc = 0 : iTotRegInc = 0

        With oProgresso
            .CR_iAtivaGlobal = False
            ' The progress window cannot be interrupted, so the loops below always run to the end
            ' or to an error.
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Atualização Processos (S-1070)"
            .CR_iTituloProcesso = "Processando..."

            ' The result of the initial progress call is not used; it only shows the window at
            ' zero.
            If .CR_SetProgresso("", 0) Then
            End If
        End With

        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()

            ' If the company lookup fails, the handler stops at Termina without any message or
            ' summary.
            If .CR_Retorno <> 0 Then
                GoTo Termina
            Else
                ' sTipoEmpresa later chooses between the CNPJ and CPF inscription and becomes
                ' tpInscricao on every record.
                sTipoEmpresa = .CR_TipoEmpresa
            End If
        End With

        ' Val turns an empty or non-numeric parameter into 0, which the next check treats as not
        ' configured.
        iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            ' On this exit the summary is dropped and never shown.
            oResumo = Nothing
            GoTo Termina
        End If

        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()

            If .Retorno = 0 Then

                ' Type 1 takes the full CGC number, and any other type takes the CPF; if the
                ' branch is not found, the inscription stays empty.
                If Val(sTipoEmpresa) = 1 Then
                    sNroInscrEmpregador = .CGCCompleto
                Else
                    sNroInscrEmpregador = .CPFNumero
                End If
            End If
        End With

        With oParFil
            ' Branch parameter 1 fills the module-level dtIniValidade only when found, so on a
            ' miss it keeps whatever value it already had.
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial
            .FilNroSequencial = 1 'data Início da Validade
            .MontaSet()

            If .Retorno = 0 Then
                dtIniValidade = .FilConteudoParam
            End If
        End With

        ' Parameter 20 sets sIdeEmpregador, which later decides whether the inscription is sent
        ' whole or cut to eight characters.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()

            If .Retorno = 0 Then
                sIdeEmpregador = .FilConteudoParam
            End If
        End With

        ' Parameter 630 is later converted with CShort into tpAmb for every record. Without it
        ' nothing is generated, and non-numeric content raises a conversion error handled at Erro.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630 'Tipo Ambiente
            .MontaSet()

            If .Retorno = 0 Then
                sNroCNO = .FilConteudoParam
            Else
                MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                GoTo Termina
            End If
        End With

        'inicia a geração dos eventos, uma filial por vez.
        '-----------------------------------

        With oFilial
            ' The branch set is opened here only to count its records.
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            iCabecResumo = True
        End With

        Dim lTot As Integer
        lTot = 0
        Dim Il As Integer
        With oFilial
            ' Counting consumes the set. With 4 branches, dPercForma is 25 per branch; with none,
            ' it stays 0 and the main loop below never runs.
            Do While (.Retorno = 0)
                lTot = lTot + 1
                .LeProximo()

            Loop
            If lTot <> 0 Then
                dPercForma = 100 / lTot
                Il = 0
            End If
        End With
        'abre a filial referente à geração em questão
        With oFilial
            ' The set is reopened because the count loop left it at its end.
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            '-------------------------------------------------------
            'faz a carga dos processos existentes para a empresa
            '-------------------------------------------------------
            Do While .Retorno = 0

                ' All processes of the current branch are loaded, and each one runs through the
                ' comparison and write steps below.
                With oProcESoc
                    .CodEmpresa = oFilial.CodEmpresa
                    .NroFilial = oFilial.NroFilial
                    .TotalSet = True
                    .MontaSet()

                    ' A branch with no processes jumps to Prox, so it writes no "not generated"
                    ' line but still advances the progress bar.
                    If .Retorno <> 0 Then GoTo Prox

                    Do While .Retorno = 0


                        ' The history lookup is keyed by process type concatenated with process
                        ' number. bHistAnterior and the H-prefixed values tested below are read
                        ' after this call for that key.
                        Call sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial, .tpProcesso & .nrProcesso)

                        ' The change mask is reset for each process, so flags never carry over
                        ' from the previous one.
                        For iPosTela = 0 To 40
                            iHistorico(iPosTela) = 0
                        Next

                        bMascaraHist = False

                        ' The record is filled fresh for each process. idChvProcesso is "0",
                        ' Exportado is blank, procEmi and indSegmento are 1, and verProc is built
                        ' from the system version.
                        With oEsoS1070
                            .DataGeracao = sDataAtual
                            .HoraGeracao = sHoraGeracao
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial
                            .IdentProcesso = oProcESoc.tpProcesso & oProcESoc.nrProcesso
                            .idChvProcesso = "0"
                            .Exportado = ""
                            .Evento = "S-1070"
                            .versao = ""
                            .tpAmb = CShort(sNroCNO)
                            .procEmi = 1 'aplicativo do empregador
                            .indSegmento = 1
                            .verProc = "Mitadex_" & HSIS.VERSAO

                            .tpInscricao = CShort(Val(sTipoEmpresa))

                            ' For inscription type 1, the full number is used only for the four
                            ' listed identifier codes; any other code keeps the first eight
                            ' characters, e.g. a 14-digit number becomes 8 digits.
                            If .tpInscricao = 1 Then
                                Select Case sIdeEmpregador
                                    Case "1015", "1040", "1074", "1163"
                                        .nrInscricao = sNroInscrEmpregador
                                    Case Else
                                        .nrInscricao = VB.Left(sNroInscrEmpregador, 8)
                                End Select
                            Else
                                .nrInscricao = sNroInscrEmpregador
                            End If

                            ' With no history, the start is parameter 1, raised to the competence
                            ' when that compares later as text. Competence 201903 gives "2019-03",
                            ' which beats "2018-01", so "2019-03" is used.
                            If Not bHistAnterior Then
                                .dtIniValidade = dtIniValidade
                                If (VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2)) > dtIniValidade Then
                                    .dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2)
                                End If
                                .dtFimValidade = "" 'nunca envia data final porque significa a data do ultimo envio pois env. somente o ultimo
                            Else
                                ' With history, the start is always the competence month in
                                ' yyyy-mm form.
                                .dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2)
                                .dtFimValidade = "" 'nunca envia data final porque significa a data do ultimo envio pois env. somente o ultimo
                            End If

                            ' A start or end whose first four characters are not numeric, such as
                            ' an empty parameter, is blanked.
                            If Not IsNumeric6(VB.Left(.dtIniValidade, 4)) Then .dtIniValidade = ""
                            If Not IsNumeric6(VB.Left(.dtFimValidade, 4)) Then .dtFimValidade = ""

                            .tpProcesso = oProcESoc.tpProcesso
                            .nrProcesso = oProcESoc.nrProcesso
                            .indSusp = oProcESoc.IndDecisao
                            ' Each field is compared with its history value, and a difference
                            ' flags a mask position: 21 indSusp, 22 dtDecisao, 23 indDeposito, 24
                            ' ufVara, 25 CodMunicipio, 26 idVara, 27 indAuditoria, 28 CodSusp, 29
                            ' IndMatProc, 30 Observacao.
                            If .indSusp <> hindSusp Then
                                bMascaraHist = True
                                iHistorico(21) = 1
                            End If

                            'Data da Decisão
                            .dtDecisao = oProcESoc.dtDecisao
                            ' Appending "" makes a Null or Nothing date compare as empty text
                            ' rather than failing.
                            If .dtDecisao & "" <> HdtDecisao & "" Then
                                bMascaraHist = True
                                iHistorico(22) = 1
                            End If
                            '-----------------------------------------------------------------------
                            '1 - realiza o deposito
                            .indDeposito = oProcESoc.indDeposito
                            ' The deposit indicator is overridden before its comparison, forced to
                            ' 0 for "90" and to 1 for "02" or "03". The forced value is what gets
                            ' compared with HindDeposito and saved.
                            If .indSusp = "90" Then '90=Decisão Judicial Favorável ao Contribuinte - no qual normalmente não há depósito.
                                .indDeposito = 0
                            End If

                            If .indSusp = "02" Or .indSusp = "03" Then	'02 = Depósito Judicial do Montante Integral – Não Integral, somente aceito com Processo Trabalhista Sentença Trabalhista e 03 = Depósito Judicial do Montante Integral – Não Integral, somente aceito com Processo Trabalhista Acordo Trabalhista
                                .indDeposito = 1
                            End If

                            If .indDeposito <> HindDeposito Then
                                bMascaraHist = True
                                iHistorico(23) = 1
                            End If
                            '-----------------------------------------------------------------------
                            'UF da Vara
                            .ufVara = oProcESoc.UFVaraProcJud
                            If .ufVara <> HufVara Then
                                bMascaraHist = True
                                iHistorico(24) = 1
                            End If
                            '-----------------------------------------------------------------------
                            'Cod. do Municipio
                            .CodMunicipio = oProcESoc.CodMunicProcJud
                            If .CodMunicipio <> HcodMunicipio Then
                                bMascaraHist = True
                                iHistorico(25) = 1
                            End If
                            '-----------------------------------------------------------------------
                            'Id. da Vara
                            .idVara = oProcESoc.IdvaraProcJud
                            If .idVara <> HidVara Then
                                bMascaraHist = True
                                iHistorico(26) = 1
                            End If
                            '-----------------------------------------------------------------------
                            'Indica se in. realizado por auditor fiscal
                            .indAuditoria = oProcESoc.IndAutoriaProcJud
                            If .indAuditoria <> HindAuditoria Then
                                bMascaraHist = True
                                iHistorico(27) = 1
                            End If
                            '-----------------------------------------------------------------------
                            'Cod. de Suspensão *************************************
                            .CodSusp = oProcESoc.CodSusp 'campo codEvento nao eh utilizado a partir do evento S-1070
                            If .CodSusp <> HcodSusp Then
                                bMascaraHist = True
                                iHistorico(28) = 1
                            End If
                            '-----------------------------------------------------------------------
                            'No diretório do e-Social a informação prestada para este campo era obrigatória apenas
                            'para processos judiciais. Já no leiaute atual passou a ser obrigatória para todos os tipos
                            'de processo (administrativo e judicial),
                            'A partir do layout 2.4 o campo válido foi ampliado para exigir um indicador de matéria do processo
                            'e não mais apenas do processo judicial, Ao fim, este indicador quer informar se o processo trata
                            'ou não de questões previdenciárias
                            '-----------------------------------------------------------------------
                            'Identificação da matéria do processo
                            'Tabela 28   Tipo: N    Tamanho: 2
                            '01 = Autos de infração - Multa Isolada ou área de rendimento
                            '02 = Autos de infração - Multa vinculada não paga
                            '03 = Impugnação de crédito tributário
                            '04 = “Discussões quanto a incidência de contribuições sociais sobre créditos
                            'decorrentes de ações judiciais, quando não incluídas em acordos trabalhistas
                            '05 = Indenizações (por acidente do trabalho, dano material ou moral)
                            '06 = Outras Discussões relativas a créditos previdenciários
                            '21 = Anulatória de Débito Eletronicamente Confessado – DEBCAD (inclusive
                            'bloqueio de conta vinculada)
                            '22 = Mandado de Segurança (inclusive na hipótese de Lançamento Substitutivo
                            'ao que foi cancelado em Mandado de Segurança)
                            '23 = Revisional de Parcelamento
                            '24 = Outras Discussões Relativas a Créditos Tributários Apurados pelo Contribuinte
                            'Tabela utilizada: 28 - Natureza do Processo Informado em S-1070
                            '-----------------------------------------------------------------------

                            .IndMatProc = oProcESoc.IndMatProc
                            If .IndMatProc <> HindMatProc Then
                                bMascaraHist = True
                                iHistorico(29) = 1
                            End If

                            '-----------------------------------------------------------------------
                            'UTILIZAREMOS AS DUAS OBSERVAÇÕES DA TELA DE MANUTENÇÃO DE PROCESSOS PARA QUE AO GERAR O EVENTO S-1070
                            'ELAS SEJAM CONCATENADAS NO CAMPO DE OBSERVAÇÃO DO EVENTO S-1070
                            .Observacao = oProcESoc.Observacao1 & oProcESoc.Observacao2
                            ' The two observations are joined with no separator, so "AB" plus "CD"
                            ' gives "ABCD".
                            If .Observacao <> Hobservacao Then
                                bMascaraHist = True
                                iHistorico(30) = 1
                            End If
                            '------------------------------------------------------------------------
                            .dtIniNovaValidadeAlt = "" 'nunca passa data pois o fundamental para processar é a compet. da marcação na tela
                            .dtFimNovaValidadeAlt = "" 'nunca passa data pois o fundamental para processar é a compet. da marcação na tela

                            ' Without history, an inclusion is always attempted, with a key of 40
                            ' zeros, whether or not any field differs from the history values.
                            If Not bHistAnterior Then 'estamos definindo novos processos ou fim de validade dos excluidos
                                iCabecResumo = False

                                .Operacao = "I"
                                ' The counter rises before BuscaChave. A record whose key already
                                ' exists is still counted as included, though Salva is skipped.
                                iTotRegInc = iTotRegInc + 1
                                .IndExportacao = "S"
                                .ChaveAlteracao = String6(40, "0")
                                .nroRecibo = ""
                                ' Only when BuscaChave finds no existing record does the row get
                                ' an event id and get saved, so rerunning within the same second
                                ' does not duplicate it.
                                If Not .BuscaChave() Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, ByVal6(.Evento))
                                    .Salva(1)
                                End If
                            Else 'inclusão histórico
                                ' With history and no field changed, nothing is written for the
                                ' process, and iCabecResumo keeps its value.
                                If bMascaraHist Then
                                    iCabecResumo = False

                                    'para inclusão de historico é preciso garantir que o último processo não esta excluido
                                    Call oEsoS1070.BuscaChaveHistorico()

                                    .Operacao = "I"
                                    iTotRegInc = iTotRegInc + 1
                                    .IndExportacao = "S"
                                    .nroRecibo = ""
                                    .ChaveAlteracao = ""

                                    ' Only ufVara changed gives 23 zeros, then "1", then 16 zeros;
                                    ' the key records which fields differ.
                                    For iPosTela = 1 To 40
                                        'pega a posição da mascara correspondente a ordem da variável definida no activeX da tela
                                        .ChaveAlteracao = .ChaveAlteracao & iHistorico(iPosTela)
                                    Next iPosTela

                                    If Not .BuscaChave() Then
                                        .idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, ByVal6(.Evento))
                                        .Salva(1)
                                    End If

                                    ' After the inclusion, a second row is written for the same
                                    ' process. It is an exclusion when the start equals the
                                    ' history start, and an alteration otherwise.
                                    If .dtIniValidade = HdtIniValidade Then 'igual então o cara foi excluido

                                        ' The history row is reloaded, then given this run's date
                                        ' and time, so the exclusion belongs to the current
                                        ' generation.
                                        Call .BuscaRegHistorico()

                                        .DataGeracao = sDataAtual
                                        .HoraGeracao = sHoraGeracao
                                        .Operacao = "E"
                                        iTotRegExc = iTotRegExc + 1
                                        .IndExportacao = "S"
                                        .ChaveAlteracao = ""
                                        .nroRecibo = ""
                                        .Exportado = ""

                                        If Not .BuscaChave() Then
                                            .idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, ByVal6(.Evento))
                                            .Salva(1)
                                        End If
                                    Else 'Alteração
                                        ' The alteration also reloads the history row before
                                        ' overriding operation, date, time and key.
                                        Call .BuscaRegHistorico()

                                        .DataGeracao = sDataAtual
                                        .HoraGeracao = sHoraGeracao
                                        .Operacao = "A"
                                        iTotRegAlt = iTotRegAlt + 1
                                        .IndExportacao = "S"
                                        .ChaveAlteracao = ""
                                        .nroRecibo = ""
                                        .Exportado = ""
                                        ' The new validity start takes whatever dtIniValidade
                                        ' holds after the history row was reloaded.
                                        .dtIniNovaValidadeAlt = .dtIniValidade
                                        ' Year and month come from the displayed competence text,
                                        ' e.g. 201907 gives X = 2019 and Y = 7 before the
                                        ' decrement.
                                        X = Val(VB.Left(txeCompet.Text, 4))
                                        Y = Val(VB.Right(txeCompet.Text, 2))
                                        Y = Y - 1

                                        If Y = 0 Then
                                            Y = 12
                                            X = X - 1
                                        End If

                                        ' The old validity is closed at the month before the
                                        ' competence, in "yyyy-mm" form. Month 7 gives
                                        ' "yyyy-06", and January rolls back to December
                                        ' of the previous year.
                                        .dtFimNovaValidadeAlt = Format6(X, "000#") & "-" & Format6(Y, "0#")

                                        '**************************************************************************************************
                                        For iPosTela = 0 To 40
                                            ' The mask is rebuilt so that the alteration row
                                            ' carries only its own flag, not the field
                                            ' differences.
                                            iHistorico(iPosTela) = 0
                                        Next

                                        ' With only position 33 set, the alteration key is 32
                                        ' zeros, then "1", then 7 zeros.
                                        iHistorico(33) = 1

                                        For iPosTela = 1 To 40
                                            .ChaveAlteracao = .ChaveAlteracao & iHistorico(iPosTela)
                                        Next iPosTela

                                        ' The same existence check applies, so only a new
                                        ' alteration key gets an id and is saved.
                                        If Not .BuscaChave() Then
                                            .idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, ByVal6(.Evento))
                                            .Salva(1)
                                        End If
                                    End If
                                End If
                            End If
                        End With
                        ' Moves to the next process. The loop ends when Retorno becomes non-zero.
                        oProcESoc.LeProximo()
                    Loop

                End With


                ' iCabecResumo is set True once before all branches and cleared when any row is
                ' generated. The line therefore repeats for each branch until the first
                ' generation, then stops.
                If iCabecResumo Then
                    oResumo.CR_GravaTexto("O evento S-1070 NÃO foi gerado por não haver alterações nos dados!")
                End If
Prox:

                '--------------------------------------------------
                Il = Il + 1
                ' Progress is cumulative, e.g. after the 2nd of 4 branches it shows 50.
                oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
                oProgresso.CR_SetProgresso("Atualização Processos (S-1070)...", Il * dPercForma)

                .LeProximo()
                ' Lets the form repaint and process messages between branches.
                DoEvents6()
            Loop
        End With

        ' The list is rebuilt for the typed competence. A run dated after that month's last day
        ' falls outside the query and does not appear.
        Call sCarregaLista()

        ' The generation date and time line is written only when at least one record was counted.
        If iTotRegInc + iTotRegAlt + iTotRegExc <> 0 Then
            oResumo.CR_GravaTexto("Geração " & sDataAtual & " - " & sHoraGeracao)
            oResumo.CR_GravaTexto(" ")
        End If

        oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & iTotRegInc)
        oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & iTotRegAlt)
        oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & iTotRegExc)
        ' The grand total is the sum of inclusions, alterations and exclusions, counted as
        ' attempts rather than saves.
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & iTotRegInc + iTotRegAlt + iTotRegExc)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)

        '-------------------------
Saida:
        ' The summary is shown only on this normal path; every jump to Termina skips it.
        oResumo.CR_ExibeResumo(True)
        '-------------------------------------------------------------------------------
        If bNumArq <> 0 Then
            FileClose6(bNumArq)
        End If
        oResumo = Nothing
        '-------------------------------------------------------------------------------
Termina:
        ' Reached on every exit, including errors, so the progress window is always closed and the
        ' pointer reset.
        oProgresso.CR_Termina()
        MousePointer = VBRUN.MousePointerConstants.vbDefault

        '-------------------------------------------------------------------------
        Exit Sub

Erro:
        ' The error is shown with the S-1070 title, and execution resumes at Termina, which skips
        ' the summary display.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1070 Atualização Processos", 0)
        Resume Termina
        Resume



    End Sub

End Class
