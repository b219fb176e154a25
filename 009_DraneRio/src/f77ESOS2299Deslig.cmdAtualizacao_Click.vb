' Generates the S-2299 records of one run when cmdAtualizacao is clicked. It validates the typed
' competence and date range, turns the four filter lists and the sheets marked in grCot into
' 1-based arrays, and loads company, branch and global parameters. It then takes one of two paths:
' exit movements into another company read from HIST_MOVIMENTACAO, or sheet headers read person by
' person with their receipts, items, health-plan and prior-period rows. The form-level record
' objects and F_LEGAIS.oCadPes are reused across iterations, and a receipt is saved only after its
' item loop has set vrRec.
Option Strict Off
Option Explicit On

Imports ADODB
Imports CRResMgr80
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6SpecialMethods

Partial Friend Class f77ESOS2299Deslig
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Most of the state this handler works with is form-level: the sheet arrays, parameter fields
    ''' such as iFilialResp, idUtlFichaRateio and iTipoMatricula, and the S-2299 record objects. A
    ''' second click therefore starts from whatever the first run left in them, except where a step
    ''' below assigns them again. Only the locals declared here are fresh on every click.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        Dim sSelect As String = ""
        Dim sFrom As String = ""
        Dim sWhere As String = ""
        Dim sWhere1 As String = ""
        Dim sWhere2 As String = ""
        Dim sWhere3 As String = ""
        Dim sOrderBy As String = ""
        ' Each recordset comes from BDConexao.Execute on a SQL string built in this method. A
        ' variable is simply reassigned when the next query of the same kind runs, as rs_Geral_Rub
        ' is for every item query of every sheet row.
        Dim rsFolha As ADODB.Recordset
        Dim rsSelResc As ADODB.Recordset
        Dim rsPgto As ADODB.Recordset
        Dim rsPgtoVinculo As ADODB.Recordset
        Dim rsConvInterm As ADODB.Recordset
        Dim rsMapaGps As ADODB.Recordset
        Dim rsFichaFteBenef As ADODB.Recordset
        Dim rsFichaFteBenefPlanoSaude As ADODB.Recordset
        Dim rsFichaPeriodoAnt As ADODB.Recordset
        Dim rs_Geral_Geper As ADODB.Recordset
        Dim rs_Geral_FicFin As ADODB.Recordset
        Dim rs_Geral_rtl As ADODB.Recordset
        Dim rs_Geral_Rub As ADODB.Recordset
        ' vtRubEmpComp holds the comma-separated user-field numbers and vtGrupo the dash-separated
        ' parts of one of those fields. Both are used only when writing multi-employment records
        ' for a rescission row.
        Dim vtRubEmpComp() As String
        Dim vtGrupo() As String
        ' VtFiliais, VtLotacoes, VtTipoPessoa and vtMatric mirror the lists lstDados(0) to
        ' lstDados(3) in that order. The WHERE clause of the sheet query turns each of them into
        ' an IN list, and the transfer path ignores all four.
        Dim VtFiliais() As Short
        Dim VtLotacoes() As String
        Dim VtTipoPessoa() As String
        Dim vtMatric() As Integer
        ' These counters are Short, so every list count, grid row count or split-array bound they
        ' walk must stay within 32767.
        Dim iAux As Short, iAux1 As Short, iAux2 As Short
        Dim iNroElem As Short
        Dim iArq As Short
        Dim sComp As String = ""
        ' iCompetProc is the competence as a yyyymm number. It is written into Competencia of
        ' every record of the run, in both paths and for every child record.
        Dim iCompetProc As Integer
        ' iLinFolha counts the sheets marked in grCot and ends as the upper index of the
        ' form-level sheet arrays built from them.
        Dim iLinFolha As Short
        Dim sFolhaRetro As String = ""
        Dim sTpFolhaRetro As String = ""
        Dim sMens11 As String = ""
        Dim sReciboOrig As String = ""
        ' Despite its name, sRubrica holds the receipt id of the current sheet row, not a rubric
        ' code. The receipt, its items, the health-plan rows and the prior-period rows all copy it
        ' into ideRecPgto.
        Dim sRubrica As String = ""
        ' iContLinha counts S-2299 header records only, in both paths. Receipts, items,
        ' health-plan, process and prior-period records do not add to it, and its final value is
        ' the total written to the summary.
        Dim iContLinha As Object = Nothing
        ' iContRegProc is the number of sheet rows, counted before processing so the progress step
        ' can be derived from it. iContProc counts the rows already handled.
        Dim iContRegProc As Integer
        Dim iContProc As Integer
        Dim dPassoProgresso As Double
        ' iMatric holds the person whose header was written last. Comparing it with each row's
        ' person is what limits headers to one per person in the person-sorted sheet query.
        Dim iMatric As Integer
        Dim iCont_Lin As Integer
        ' dRubrica is passed to fBuscaVlrSubGrupo, and its value afterwards becomes
        ' OutrRemVlrRemunOE of the multi-employment record being built.
        Dim dRubrica As Double
        ' dValorCalculado carries the reference value of one item row, cut to two decimals, into
        ' fatorRubr, vrUnit or qtdRubr according to the rubric flags.
        Dim dValorCalculado As Double
        Dim Temp As Double
        Dim dData As Date
        ' Despite its name, sCodErro holds the generation time as hh:mm:ss. Together with dData it
        ' is written to HoraGeracao and DataGeracao of every record this run saves, and it appears
        ' in the summary line of the generation.
        Dim sCodErro As String = ""

        ' From here on, any runtime error, such as a failed query or a field conversion that
        ' cannot be done, jumps to Trata_Erro instead of ending the application.
        On Error GoTo Trata_Erro
        ' Checked before anything else, so a user without the execute privilege leaves with no
        ' summary created and with the button and cursor untouched.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExecutar, 0) = False Then _
            Exit Sub
        ' When the earlier event check returns True, nothing is generated and the UI is only
        ' reset.
        If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-2299") = True Then _
            GoTo Fim

        If iArq <> 0 Then FileClose6(iArq)
        ' Each click starts a new summary, which is displayed at the end and released.
        oResumo = Nothing
        oResumo = New CRGerenciadorResumos

        ' The summary header is written at once, but CR_ExibeResumo is reached only at the normal
        ' end. Every early exit below, whether by Exit Sub or by GoTo Fim, leaves these lines
        ' unshown.
        With oResumo
            .CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2299_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNomeArquivoArqMicro
            .CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2299"
            .CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The station number is padded to four digits in the file name, e.g. station 7 gives
            ' "Log_S2299_0007.txt".
            .CR_GravaTexto("Arquivo: " & CR77LibLogin.HSIS.DiretorioTemp & "Log_S2299_" & Strings.Right("0000" & CStr(CR77LibLogin.HSIS.NroEstacao), 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' FolhaAberta is form-level. Clearing it here makes the grid scan below start from False
        ' for this run instead of keeping the result of an earlier click.
        FolhaAberta = False

        ' The competence is checked only when six characters were typed. iCompetProc below
        ' converts sComp to an integer.
        If Len6(txeCompetFiltro.ClipText) = 6 Then
            ' Joins the first four and last two characters of the six typed, e.g. "202403" stays
            ' "202403".
            sComp = Strings.Left(txeCompetFiltro.ClipText, 4) & Strings.Right(txeCompetFiltro.ClipText, 2)
            ' A competence that fails validation stops the run before any array is filled or any
            ' record is touched, and focus returns to the competence field for correction.
            If CR77Lib.oLib.CR_fValidaCompetencia(sComp) <> CRLib80.crEnumValCompetencia.crValCompOK Then
                CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
        End If

        ' Both dates are checked as typed text. A missing or malformed date stops the run with
        ' focus on the field that failed, before the order and same-month checks below.
        If Not IsDate6(txeDataInicial.FormattedText) Then
            CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If

        If Not IsDate6(txeDataFinal.FormattedText) Then
            CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
            txeDataFinal.SetFocus()
            Exit Sub
        End If

        ' A negative difference means the final date is before the initial date.
        If DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText) < 0 Then
            CR77Lib.oErr.CR_Msg(238, 16, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If

        ' Both dates must fall in the same month and year, because one run produces one
        ' competence.
        If Month(txeDataInicial.FormattedText) <> Month(txeDataFinal.FormattedText) Or Year(txeDataInicial.FormattedText) <> Year(txeDataFinal.FormattedText) Then
            MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' Index 0 is never filled. Selected items start at 1, so UBound 0 means nothing was
        ' chosen.
        ReDim Preserve VtFiliais(0)
        ' With no branch selected, VtFiliais keeps only index 0 and no branch condition is added
        ' to the query, so every branch is read.
        If Me.lstDados(0).SelCount > 0 Then
            iNroElem = 0
            For iAux = 0 To lstDados(0).ListCount - 1 Step 1
                If lstDados(0).Selected(iAux) = True Then
                    iNroElem = iNroElem + 1
                    ' Example: the entry "12 - Centro" has "-" at position 4, so Left takes "12 ",
                    ' Trim gives "12" and Val gives 12. An entry without "-" makes the length -1,
                    ' Strings.Left raises, and the run ends through Trata_Erro.
                    ReDim Preserve VtFiliais(iNroElem)
                    ' The branch number is the numeric part before "-" in the list text.
                    VtFiliais(iNroElem) = CShort(Val(Trim(Strings.Left(lstDados(0).List(iAux), InStr(lstDados(0).List(iAux), "-") - 1))))
                End If
            Next
        End If

        ReDim Preserve VtLotacoes(0)
        ' Lotação codes stay text here; the sheet query later quotes each one inside its IN list.
        If Me.lstDados(1).SelCount > 0 Then
            iNroElem = 0
            For iAux = 0 To lstDados(1).ListCount - 1 Step 1
                If lstDados(1).Selected(iAux) = True Then
                    iNroElem = iNroElem + 1
                    ReDim Preserve VtLotacoes(iNroElem)
                    ' Same extraction as for branches, but the code is kept as trimmed text. For
                    ' example "A01 - Obra" has "-" at position 5, Left takes "A01 " and Trim gives
                    ' "A01".
                    VtLotacoes(iNroElem) = Trim(Strings.Left(lstDados(1).List(iAux), InStr(lstDados(1).List(iAux), "-") - 1))
                End If
            Next
        End If

        ReDim Preserve VtTipoPessoa(0)
        ' Unlike the other three lists, the type list never leaves its array empty while it has
        ' entries: with nothing selected, every listed type is taken instead.
        If Me.lstDados(2).SelCount > 0 Then
            iNroElem = 0
            For iAux = 0 To lstDados(2).ListCount - 1 Step 1
                If lstDados(2).Selected(iAux) = True Then
                    iNroElem = iNroElem + 1
                    ReDim Preserve VtTipoPessoa(iNroElem)
                    VtTipoPessoa(iNroElem) = Trim(Strings.Left(lstDados(2).List(iAux), InStr(lstDados(2).List(iAux), "-") - 1))
                End If
            Next
        Else
            'nenhum elemento selecionado nesta lista:
            'considera todos elementos na seleção
            iNroElem = 0
            ' Taking every entry here is why the query adds the fihTipoPessoa IN list with no
            ' SelCount check, unlike the branch, lotação and matrícula filters.
            For iAux = 0 To lstDados(2).ListCount - 1 Step 1
                iNroElem = iNroElem + 1
                ReDim Preserve VtTipoPessoa(iNroElem)
                VtTipoPessoa(iNroElem) = Trim(Strings.Left(lstDados(2).List(iAux), InStr(lstDados(2).List(iAux), "-") - 1))
            Next
        End If

        ReDim Preserve vtMatric(0)
        ' With no matrícula selected, no person filter is added and every person matching the
        ' other filters is read.
        If Me.lstDados(3).SelCount > 0 Then
            iNroElem = 0
            For iAux = 0 To lstDados(3).ListCount - 1 Step 1
                If lstDados(3).Selected(iAux) = True Then
                    iNroElem = iNroElem + 1
                    ' Example: an entry ending in "0000004521" gives Val 4521. Those ten
                    ' characters must be the person code, since the query compares this value with
                    ' fihCodPessoa.
                    ReDim Preserve vtMatric(iNroElem)
                    ' The person code is read from the last ten characters of the list text.
                    vtMatric(iNroElem) = CInt(Val(Strings.Right(lstDados(3).List(iAux), 10)))
                End If
            Next
        End If

        ' CInt turns the six-digit text into a number, so "202403" becomes 202403. This value, not
        ' the dates typed, is the competence stamped on the records.
        iCompetProc = CInt(sComp)
        iLinFolha = 0
        ' FolhaAberta becomes True when any listed sheet that takes part (process flag other than
        ' 2) has a column-6 value not starting with "1". Nothing in this loop sets it back to
        ' False.
        For iAux = 1 To grCot.Rows - 1 Step 1
            grCot.Row = iAux
            grCot.Col = 0

            If grCot.Text <> "" Then
                ' Here the sheet code is the first two plus the last two characters of column 0,
                ' e.g. "12.34" gives "1234". Rows whose process flag is 2 leave FolhaAberta
                ' unchanged.
                If CR77Lib.oModObj.CR_f77GetFolhaProcesso(61, "000", Strings.Left(grCot.Text, 2) & Strings.Right(grCot.Text, 2)) <> 2 Then
                    grCot.Col = 6
                    ' Only the first character of column 6 is tested, so "10" and "1X" are treated
                    ' alike; any other first character sets FolhaAberta.
                    If Strings.Left(grCot.Text, 1) = "1" Then 'NORMAIS
                        'PRIMEIRA FOLHA NORMAL
                        If Not FolhaAberta Then FolhaAberta = False
                    Else
                        FolhaAberta = True
                    End If
                End If
            End If
        Next iAux

        iLinFolha = 0
        For iAux = 1 To grCot.Rows - 1 Step 1
            grCot.Row = iAux
            grCot.Col = 2
            ' Only rows marked with picOk become selected sheets. The sheet arrays are 1-based and
            ' grow by one per marked row.
            If grCot.CellPicture Is picOk.Picture Then

                iLinFolha = iLinFolha + 1
                ' vtCodFolha and the other sheet arrays belong to the form. Each ReDim Preserve to
                ' iLinFolha keeps the entries already filled and leaves exactly iLinFolha + 1
                ' elements, so once any sheet is marked, UBound matches the number of marked
                ' sheets.
                ReDim Preserve vtCodFolha(iLinFolha)
                ReDim Preserve vtCompetFolha(iLinFolha)
                ReDim Preserve vtDtInicVigencia(iLinFolha)
                ReDim Preserve vtDtFimVigencia(iLinFolha)
                ReDim Preserve vtTpFol(iLinFolha)
                ReDim Preserve vtCaracFolha(iLinFolha)

                grCot.Col = 0
                ' Column 0 must contain "." here. Without it InStr returns 0, the length becomes
                ' -1, Strings.Left raises, and the run ends through Trata_Erro.
                iAux1 = InStr(grCot.Text, ".")
                ' The sheet code is the text before "." plus the last two characters, e.g.
                ' "123.45" gives "12345".
                vtCodFolha(iLinFolha) = Strings.Left(grCot.Text, iAux1 - 1) & Strings.Right(grCot.Text, 2)

                'DATA INICIAL DE VIGENCIA
                grCot.Col = 3
                ' Start and end dates stay as the grid text; they are formatted for the database
                ' only when the sheet clause of the query is built.
                vtDtInicVigencia(iLinFolha) = grCot.Text
                ' The sheet competence is taken from its start date as yyyymm, e.g. 15/03/2024
                ' gives 202403.
                vtCompetFolha(iLinFolha) = CInt(CStr(Year(grCot.Text)) & Format6(Month(grCot.Text), "0#"))

                'DATA FINAL DE VIGENCIA
                grCot.Col = 4
                vtDtFimVigencia(iLinFolha) = grCot.Text

                grCot.Col = 5
                ' The same CR_fGetTipoFolha call is made again for each sheet row in the main
                ' loop, where type 3 triggers the S-2299 header. Here the type is kept so that
                ' type 2 can drop the date match in the sheet clause.
                iAux2 = CR77Lib.oModObj.CR_fGetTipoFolha(P_EmpTpFolha, vtCodFolha(iLinFolha))
                vtTpFol(iLinFolha) = iAux2

                'CARACTER DA FOLHA CHAMANDO FUNÇÃO QUE GERA VALOR NUMÉRICO
                vtCaracFolha(iLinFolha) = CR_fCaracFolhaNum(grCot.Text, iAux2)

                ' Flag 2 means the sheet is not set to take part in eSocial. Answering anything
                ' but Yes cancels the whole generation before any record is written.
                If CR77Lib.oModObj.CR_f77GetFolhaProcesso(61, "000", vtCodFolha(iLinFolha)) = 2 Then 'Não Processa
                    grCot.Col = 0
                    ' sFolhaRetro and sTpFolhaRetro only feed the message text shown in this
                    ' branch.
                    sFolhaRetro = grCot.Text
                    grCot.Col = 1
                    sTpFolhaRetro = grCot.Text
                    sMens11 = "A folha " & sFolhaRetro & " - " & sTpFolhaRetro & " NÃO está assinalada no Cadastro de Folhas"
                    sMens11 = sMens11 & " como integrando a geração do eSocial! Prossegue assim mesmo?"
                    ' Leaving here happens before the button is disabled, so nothing needs
                    ' restoring. The sheet arrays keep the entries filled so far until the next
                    ' run resizes them.
                    If MsgBox6(sMens11, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") <> MsgBoxResult.Yes Then Exit Sub
                End If
            Else
                grCot.Col = 0
                If grCot.Text <> "" Then
                    ' Unmarked rows build the code from the text before "." plus the last two
                    ' characters, the same form as vtCodFolha, before the process flag is asked.
                    iAux1 = InStr(grCot.Text, ".")
                    sFolhaRetro = Strings.Left(grCot.Text, iAux1 - 1) & Strings.Right(grCot.Text, 2)
                    ' An unmarked sheet that is set to take part (flag 1) also needs confirmation
                    ' to go on.
                    If CR77Lib.oModObj.CR_f77GetFolhaProcesso(61, "000", sFolhaRetro) = 1 Then
                        ' sFolhaRetro is replaced by the raw column-0 text so the message shows
                        ' the sheet as it appears in the grid.
                        grCot.Col = 0
                        sFolhaRetro = grCot.Text
                        grCot.Col = 1
                        sTpFolhaRetro = grCot.Text
                        sMens11 = "A folha " & sFolhaRetro & " - " & sTpFolhaRetro & " está assinalada no Cadastro de Folhas"
                        sMens11 = sMens11 & " como integrando a geração do eSocial! Prossegue assim mesmo?"
                        If MsgBox6(sMens11, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") <> MsgBoxResult.Yes Then Exit Sub
                    End If
                End If
            End If
        Next iAux

        ' In transfer mode no sheet needs to be marked. Otherwise at least one is required.
        If chkVerifTransfEmpresa.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            'SE NENHUMA FOLHA FICAR MARCADA COMO RESCISÓRIA, ENVIA MENSAGEM
            If iLinFolha = 0 Then
                ' Reached only outside transfer mode, so the normal query always has at least one
                ' sheet clause and its OR group is always closed.
                CR77Lib.oErr.CR_Msg(267, 16, "Crítica")
                Exit Sub
            End If
        End If

        ' sParam is read right after each call and passed through Val, so a blank or non-numeric
        ' option gives 0. Either option at 0 turns off the multi-employment records for the whole
        ' run.
        CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 33, sParam)
        iGrpRubMVinc = CShort(Val(Trim(sParam)))
        CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 38, sParam)
        iCmpUsrMVinc = CShort(Val(Trim(sParam)))

        ' Waits until Timer6 is more than one second past the start. The generation time taken
        ' below with second precision is therefore read at least one second after this point.
        Temp = Timer6()
        Do
            ' The second test ends the wait if Timer6 drops below the start value, so a counter
            ' that restarts cannot hold the loop.
            If (Timer6() > (Temp + 1)) OrElse (Timer6() < Temp) Then Exit Do
            ' Sleeping 50 ms between checks keeps the wait from spinning the processor; the form
            ' does not repaint while it lasts.
            System.Threading.Thread.Sleep(50)
        Loop

        ' Date and time of this run. Every record written below carries them, so they must be
        ' taken once, before any loop.
        dData = CDate(Format6(Today, "dd/mm/yyyy"))
        sCodErro = Format6(TimeOfDay, "hh:mm:ss")
        iContLinha = 0

        'BUSCANDO CODIGO DA EMPRESA
        With oEmp
            .CR_CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then GoTo Fim
            ' sTipoEmpresa decides both the inscription number read below and tpInscricao of every
            ' header written in this run.
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        'BUSCANDO NUMERO DA FILIAL MATRIZ
        iFilialResp = CShort(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))
        ' Without the employer branch (company eSocial parameter 1), generation stops before any
        ' record is written.
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        Else
            'LEITURA PARAMETROS DE FILIAL
            oFilial.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            oFilial.NroFilial = iFilialResp
            oFilial.Habilitado = 9
            oFilial.TotalSet = False
            oFilial.MontaSet()
            ' When the branch is not found, sNrInEmpresa is not assigned here and keeps its
            ' earlier value.
            If oFilial.Retorno = 0 Then
                ' Company type 1 sends the branch CNPJ; any other type sends the CPF.
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = oFilial.CGCCompleto
                Else
                    sNrInEmpresa = oFilial.CPFNumero
                End If
            End If
        End If

        'DATA DE INICIO DA VALIDADE DO ARQUIVO
        oParFil.FilCodEmpresa = oFilial.CodEmpresa
        oParFil.FilNroFilial = oFilial.NroFilial
        ' oParFil is reused for each branch parameter: company, branch and sequence are set again
        ' before every MontaSet, and FilConteudoParam is read only when Retorno is 0.
        oParFil.FilNroSequencial = 1
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            dtIniValidade = oParFil.FilConteudoParam
            ' The validity start is kept as yyyymm from the first four and last two characters of
            ' the parameter.
            lCompetIniVal = CInt(Strings.Left(oParFil.FilConteudoParam, 4) & Strings.Right(oParFil.FilConteudoParam, 2))
        End If

        'SEU CONTEUDO : NATUREZA JURIDICA
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            ' sNatJuridica is later matched against numeric Case values to decide whether
            ' nrInscricao keeps the full number or only its first eight characters.
            sNatJuridica = oParFil.FilConteudoParam
        End If

        'IDENTIFICADOR DO AMBIENTE 1-Produção , 2- Produção restrita
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        ' Branch parameter 630 is mandatory; it supplies the environment sent in every header.
        If oParFil.Retorno = 0 Then
            ' iIdentifAmbiente is kept as text and copied to tpAmb of every header in both paths.
            iIdentifAmbiente = oParFil.FilConteudoParam
        Else
            MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
            Exit Sub
        End If

        'PARAMETRO SEQUENCIAL 640 : RUBRICA DE DIAS TRABALHADOS NAS INDENIZAÇÕES
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 640
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            idRubDiasTrabCI = CShort(Val(oParFil.FilConteudoParam))
        End If

        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 650
        oParFil.MontaSet()
        ' idUtlFichaRateio is form-level and set only when parameter 650 exists; otherwise it
        ' keeps its earlier value, and the check below tests that value.
        If oParFil.Retorno = 0 Then
            idUtlFichaRateio = CShort(Val(oParFil.FilConteudoParam))
        End If

        ' Parameter 650 chooses the item source. Value 1 reads payroll detail; value 2 reads the
        ' lotação split, which also requires iMetodoRateio 1.
        If idUtlFichaRateio <> 1 And idUtlFichaRateio <> 2 Then
            MsgBox6("Informe o parametro de Filial nº 650!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        Else
            ' iMetodoRateio is not set in this method; its current form-level value is what
            ' decides whether the lotação split can be used.
            If idUtlFichaRateio = 2 Then
                'RATEIO POR SEFIP RATEADA
                If iMetodoRateio <> 1 Then
                    MsgBox6("O tipo de rateio ativado não se adequa a este tipo de Sefip Rateada. Método: (" & iMetodoRateio & ")", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If
            End If
        End If

        oParGlo.GloNroSequencial = 1
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        ' With no global parameter 1, iTipoMatricula keeps its earlier value, while parameter 2
        ' falls back to 1 when missing.
        If oParGlo.Retorno = 0 Then
            iTipoMatricula = CShort(Val(oParGlo.GloConteudoParam))
        End If

        oParGlo.GloNroSequencial = 2
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        If oParGlo.Retorno = 0 Then
            iOrigLotacTrib = CShort(Val(oParGlo.GloConteudoParam))
        Else
            iOrigLotacTrib = 1
        End If

        ' The button is disabled from here on. Every later exit goes through Fim, which enables it
        ' again; exits before this point leave it untouched.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Me.cmdAtualizacao.Enabled = False

        ' The dates are kept as the typed text. Every query passes them through CR_FormatData with
        ' BDClasse, which formats them for the database in use.
        Dim dtInic As Object = Me.txeDataInicial.FormattedText
        Dim dtFim As Object = Me.txeDataFinal.FormattedText

        'SE CAMPO FICOU MARCADO É DE TRANSFERENCIA DE EMPRESA
        If chkVerifTransfEmpresa.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            ' Exit movements of types CS, FS, IS and TS inside the chosen period are read newest
            ' first. This branch ignores the sheet, branch, lotação, type and matrícula filters
            ' built above.
            sSelect = "SELECT * FROM HIST_MOVIMENTACAO, PESSOA_PESS, TIPO_PESSOA"
            sSelect = sSelect & " WHERE hmvCodEmpresa ='" & CR77LibLogin.HSIS.CodEmpresa & "'"
            sSelect = sSelect & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(CStr(dtFim), CR77LibLogin.HSIS.BDClasse)
            sSelect = sSelect & " AND hmvDataMovimentacao >=" & CR77Lib.oLib.CR_FormatData(CStr(dtInic), CR77LibLogin.HSIS.BDClasse)
            sSelect = sSelect & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
            sSelect = sSelect & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
            sSelect = sSelect & " AND hmvCodPessoa=pesCodPessoa"
            sSelect = sSelect & " AND pesTipoPessoa=tppCodTipoPessoa"
            sSelect = sSelect & " ORDER BY hmvDataMovimentacao DESC"
            ' Transfer branch: each exit movement becomes one S-2299 header. No receipt,
            ' health-plan or prior-period record is produced here.
            rsPgto = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)
            ' Rows come newest first and each one is handled on its own, so a person with two exit
            ' movements in the period is tested twice and can produce two headers.
            Do Until rsPgto.EOF

                ' Looks for an entry movement of the same person on or after the exit date. Only
                ' the first row returned is compared. A transfer is recorded only when that entry
                ' is in a different company from the exit.
                sSelect = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & rsPgto.Fields("hmvCodPessoa").Value
                sSelect = sSelect & " AND hmvDataMovimentacao >= " & CR77Lib.oLib.CR_FormatData(CStr(rsPgto.Fields("hmvDataMovimentacao").Value), CR77LibLogin.HSIS.BDClasse)
                sSelect = sSelect & " AND (hmvTipoMovimentacao = 'CE' OR hmvTipoMovimentacao = 'FE'"
                sSelect = sSelect & " OR hmvTipoMovimentacao = 'IE' OR hmvTipoMovimentacao = 'TE' )"
                ' The entry query has no company filter, so an entry in any company, including the
                ' current one, can be the first row returned and compared.
                rsPgtoVinculo = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)

                ' With no later entry, or an entry in the same company, the exit is skipped with
                ' no message and no record.
                If Not rsPgtoVinculo.EOF Then
                    If rsPgtoVinculo.Fields("hmvCodEmpresa").Value <> rsPgto.Fields("hmvCodEmpresa").Value Then
                        ' Without the eSocial movement code, only a message is shown and no record
                        ' is written for this person; the loop goes on.
                        If IsNull6(rsPgto.Fields("hmvCodMovimESocial").Value) OrElse Trim(CStr(rsPgto.Fields("hmvCodMovimESocial").Value)) = "" Then
                            MsgBox6("Colaborador " & rsPgtoVinculo.Fields("hmvNroMatrExterno").Value & " transferido para empr. " & rsPgtoVinculo.Fields("hmvCodEmpresa").Value & " sem preenchimento do cód. movimentação eSocial", MsgBoxStyle.Critical, "Crítica")
                        Else
                            ' oEsoS2299Rem is one form-level object shared with the normal path.
                            ' Every header is built on it field by field and saved before the next
                            ' one starts.
                            With oEsoS2299Rem
                                .DataGeracao = dData
                                .HoraGeracao = sCodErro
                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                .Competencia = iCompetProc

                                ' F_LEGAIS.oCadPes is a person object on another form. After the
                                ' two lookups it holds this person's personal and job data, and
                                ' the fields below are copied from it.
                                With F_LEGAIS.oCadPes
                                    .CR_iPessoaFisica = True
                                    .CR_EEMCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .CR_EEMCodPessoa = rsPgto.Fields("hmvCodPessoa").Value

                                    .CR_BuscaDadosPessoais()
                                    .CR_BuscaDadosFuncionais()
                                End With
                                .NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
                                .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                                .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                                ' CodPessoa receives the matrícula number and chvIdentificacao the
                                ' person code; the child records of the normal path also use the
                                ' person code for chvIdentificacao.
                                .CodPessoa = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                                .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa

                                ' A blank or "0" eSocial matrícula on the movement falls back to
                                ' the person's previous eSocial matrícula. The numeric or text
                                ' column is chosen by I_TpMatrESocial.
                                If I_TpMatrESocial = 1 Then
                                    .matricula = "" & rsPgto.Fields("hmvESMatrESocial").Value
                                    If Trim(.matricula) = "" Or Trim(.matricula) = "0" Then _
                                        .matricula = F_LEGAIS.oCadPes.CR_PFFESMatriculaAnterior

                                Else
                                    .matricula = "" & rsPgto.Fields("hmvESMatrESocialTx").Value
                                    If Trim(.matricula) = "" Or Trim(.matricula) = "0" Then _
                                        .matricula = F_LEGAIS.oCadPes.CR_PFFESMatriculaAnterior
                                End If

                                ' The "0" prefix maps a null category or bond type to 0 instead of
                                ' raising on CShort.
                                .ESTipoCategoria = CShort(0 & rsPgto.Fields("tppESTipoCategoria").Value)
                                .ESTipoVinculo = CShort(0 & rsPgto.Fields("tppESTipoVinculo").Value)

                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = "S-2299"

                                '==== VERIFICAÇÃO DE EXISTENCIA DE RECIBO ANTERIOR
                                Call .VerifExistenciaRecAnterior(sReciboOrig)
                                '===============================================

                                If opRet(0).Value = True Then    'ORIGINAL
                                    If sReciboOrig <> "" Then 'TEM RECIBO ANTERIOR = RETIFICAÇÃO
                                        .indRetificacao = 2
                                        .nrRecibo = sReciboOrig
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If
                                Else    'RETIFICAÇÃO
                                    If sReciboOrig <> "" Then
                                        .indRetificacao = 2
                                        .nrRecibo = sReciboOrig
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If
                                End If
                                .tpAmb = iIdentifAmbiente
                                .procEmi = 1
                                ' verProc joins a fixed prefix ending in "_" with the running
                                ' version from HSIS.VERSAO.
                                .verProc = "Mitadex_" & CR77LibLogin.HSIS.VERSAO
                                ' Val reads the company type as a number, so "1" and " 1" both
                                ' give 1 and any non-numeric text gives 0.
                                .tpInscricao = Val(sTipoEmpresa)

                                ' For inscription type 1, the legal natures listed keep the full
                                ' number. Every other nature keeps the first eight characters,
                                ' e.g. "12345678000190" becomes "12345678".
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

                                '---- DADOS DE DESLIGAMENTO ----

                                .indMV = 0

                                ' The movement code was checked just above to be non-blank, so
                                ' mtvDeslig is never empty here, and the movement date becomes the
                                ' termination date.
                                .mtvDeslig = "" & rsPgto.Fields("hmvCodMovimESocial").Value
                                .dtDeslig = "" & rsPgto.Fields("hmvDataMovimentacao").Value

                                ' Transfers carry no paid notice, pension, death certificate,
                                ' labour process or note; the successor data come from the entry
                                ' row instead.
                                .indPagtoAPI = "N"
                                .dtProjFimAPI = ""

                                .idPensaoAlim = 0
                                .percAliment = 0
                                .vrPensaoAlim = 0
                                .nrCertObito = ""
                                .nrProcTrab = ""
                                .observacao = ""

                                ' The successor is the company and branch the person entered, not
                                ' the one being processed.
                                .cnpjSucessora = CR77Lib.oModObj.CR_fGetCgcCpfEmpresa(CStr(rsPgtoVinculo.Fields("hmvCodEmpresa").Value), CShort(rsPgtoVinculo.Fields("hmvNroFilial").Value))

                                .dtFimQuar = ""
                                .idConsig = "N"
                                .insConsig = ""
                                .nrContr = ""

                                .ExcluiVinc()
                                ' Salva(1) below runs whatever BuscaChave returns, while the
                                ' receipt, health-plan and process records of the normal path test
                                ' BuscaChave first.
                                .BuscaChave()

                                'STR Exportação para csv
                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, ByVal6(.Evento))
                                .nrReciboRetorno = ""
                                'FIM STR Exportação para csv

                                iContLinha = iContLinha + 1
                                .Salva(1)
                            End With
                        End If
                    End If
                End If

                ' Advanced after every row, including skipped ones, so the loop always reaches
                ' EOF.
                rsPgto.MoveNext()
            Loop

        Else

            ' sFrom, sWhere1 and sWhere built here are reused later by the prior-period queries,
            ' which append sWhere2 and sWhere3. Any filter added here therefore also narrows those
            ' queries.
            sFrom = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, " & " "
            sFrom = sFrom & " TIPO_PESSOA.*, GPRS.*, FILIAL.*"
            sWhere1 = " FROM MATRICULA_EXTERNA, PESSOA_FISICA,"
            sWhere1 = sWhere1 & " FICHAFINANC_HEADER, TIPOFOLHA, PESSOA_FIS_FUNC"
            sWhere1 = sWhere1 & ",FILIAL, GPRS, TIPO_PESSOA, " & " PARAMCALC"
            ' Every table listed in sWhere1 is joined here. PESSOA_FISICA and PESSOA_FIS_FUNC are
            ' joined by person code, so a person missing from either table is not read at all.
            sWhere = " WHERE fihCodEmpresa = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
            sWhere = sWhere & " AND fihCodPessoa =  pfiCodPessoa"
            sWhere = sWhere & " AND fihCodPessoa = pffCodPessoa"
            ' Only people whose rescission date falls within the chosen interval are read. They
            ' must not be candidates, their last situation must be '3', and the sheet parameters
            ' must have pclValidFolha 0.
            sWhere = sWhere & " AND  pffDtRescisao BETWEEN " & CR77Lib.oLib.CR_FormatData(CStr(dtInic), CR77LibLogin.HSIS.BDClasse)
            sWhere = sWhere & " AND " & CR77Lib.oLib.CR_FormatData(CStr(dtFim), CR77LibLogin.HSIS.BDClasse)
            sWhere = sWhere & " AND mteCandidato = 0"
            sWhere = sWhere & " AND mteUltSituacao = '3'"
            sWhere = sWhere & " AND mteCodEmpresa = fihCodEmpresa"
            sWhere = sWhere & " AND mteCodPessoa =  fihCodPessoa"
            sWhere = sWhere & " AND fihTipoFolhaSecund = tflCodFolha"
            ' DtRefIni and DtRefFim are form-level and not set in this method; they bound the
            ' header start date for every sheet clause, including supplementary ones.
            sWhere = sWhere & " AND  fihDtInicVigencia BETWEEN " & CR77Lib.oLib.CR_FormatData(CStr(DtRefIni), CR77LibLogin.HSIS.BDClasse)
            sWhere = sWhere & " AND " & CR77Lib.oLib.CR_FormatData(CStr(DtRefFim), CR77LibLogin.HSIS.BDClasse)
            sWhere = sWhere & " AND mteCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
            sWhere = sWhere & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
            sWhere = sWhere & " AND tppCodTipoPessoa=fihTipoPessoa"
            sWhere = sWhere & " AND fihCodEmpresa = pclCodEmpresa"
            sWhere = sWhere & " AND fihDataCompet = pclDataCompetencia"
            sWhere = sWhere & " AND fihTipoFolhaSecund = pclCodFolha"
            sWhere = sWhere & " AND fihDtInicVigencia = pclDtInicVigencia"
            sWhere = sWhere & " AND fihCaracFolha = pclCaracFolha"
            ' PARAMCALC is matched on company, competence, code, start date and character of the
            ' header, so a header is read only when its own parameter row exists with
            ' pclValidFolha 0.
            sWhere = sWhere & " AND pclValidFolha = 0"

            ' Builds one OR group with a clause per selected sheet. Supplementary sheets (type 2)
            ' match on code and character only, without validity dates, so every supplementary
            ' period with that code is taken.
            For iAux = 1 To UBound6(vtCodFolha)
                If iAux = 1 Then
                    If vtTpFol(iAux) <> 2 Then
                        ' The first sheet opens two parentheses, one for the whole OR group and
                        ' one for its own clause. Example with two normal sheets A and B: " AND
                        ' ((A) OR (B)) ".
                        sWhere = sWhere & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iAux) & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtInicVigencia(iAux)), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtFimVigencia(iAux)), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iAux) & ")"
                    Else
                        'FOLHA SUPLEMENTAR(2)
                        sWhere = sWhere & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iAux) & "' AND fihCaracFolha = " & vtCaracFolha(iAux) & ")"
                    End If
                Else
                    If vtTpFol(iAux) <> 2 Then
                        sWhere = sWhere & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iAux) & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtInicVigencia(iAux)), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtFimVigencia(iAux)), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iAux) & ")"
                    Else
                        'FOLHA SUPLEMENTAR
                        sWhere = sWhere & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iAux) & "' AND fihCaracFolha = " & vtCaracFolha(iAux) & ")"
                    End If
                End If
            Next
            ' The group is closed only when at least one sheet was selected, because the opening
            ' parenthesis is emitted only for the first sheet.
            If UBound6(vtCodFolha) > 0 Then sWhere = sWhere & ") "

            ' SelCount decides, not UBound; both agree because VtFiliais gains one element per
            ' selected entry. Example: branches 2 and 5 give " AND fihNroFilial In (2,5)".
            If lstDados(0).SelCount > 0 Then
                'FILIAIS
                For iAux = 1 To UBound6(VtFiliais)
                    If iAux = 1 Then
                        sWhere = sWhere & " AND fihNroFilial In (" & CStr(VtFiliais(iAux))
                    Else
                        sWhere = sWhere & "," & CStr(VtFiliais(iAux))
                    End If
                Next iAux
                sWhere = sWhere & ")"
            End If

            If lstDados(1).SelCount > 0 Then
                'LOTAÇÃO
                For iAux = 1 To UBound6(VtLotacoes)
                    If iAux = 1 Then
                        ' Each lotação is quoted, e.g. "A01" and "B02" give " AND fihCodLotacao In
                        ' ('A01','B02')".
                        sWhere = sWhere & " AND fihCodLotacao In (" & "'" & VtLotacoes(iAux) & "'"
                    Else
                        sWhere = sWhere & "," & "'" & VtLotacoes(iAux) & "'"
                    End If
                Next iAux
                sWhere = sWhere & ")"
            End If

            'TIPO PESSOA
            For iAux = 1 To UBound6(VtTipoPessoa)
                If iAux = 1 Then
                    sWhere = sWhere & " AND fihTipoPessoa In (" & "'" & VtTipoPessoa(iAux) & "'"
                Else
                    sWhere = sWhere & "," & "'" & VtTipoPessoa(iAux) & "'"
                End If
            Next iAux
            sWhere = sWhere & ")"

            If lstDados(3).SelCount > 0 Then
                'MATRICULA
                For iAux = 1 To UBound6(vtMatric)
                    If iAux = 1 Then
                        ' Person codes go unquoted, e.g. 4521 and 4600 give " AND fihCodPessoa In
                        ' (4521,4600)".
                        sWhere = sWhere & " AND fihCodPessoa In (" & CStr(vtMatric(iAux))
                    Else
                        sWhere = sWhere & "," & CStr(vtMatric(iAux))
                    End If
                Next iAux
                sWhere = sWhere & ")"
            End If

            ' Rows for one person must be consecutive. The header, multi-employment and
            ' judicial-process records are written only when mteCodPessoa differs from iMatric, so
            ' sorting by person first is what keeps them to one set per person.
            sOrderBy = " ORDER BY fihCodPessoa, fihCaracFolha ASC"
            ' sWhere2 is still empty for this query; it is filled only later, for the prior-period
            ' queries.
            rsFolha = CR77LibLogin.HSIS.BDConexao.Execute(sFrom & sWhere1 & sWhere & sWhere2 & sOrderBy)
            ' With no matching sheet rows, a message is shown and the run ends at Fim without a
            ' summary.
            If rsFolha.EOF Then
                CR77Lib.oErr.CR_Msg(289, 16, "Crítica")
                GoTo Fim
            End If

            ' The progress window cannot be interrupted, so once started the run ends only by
            ' finishing, by an early GoTo Fim, or by an error.
            With CR77Lib.oProgresso
                .CR_iAtivaGlobal = False
                .CR_iPermiteInterromper = False
                .CR_iTituloJanela = "Desligamento (S-2299)"
                .CR_iTituloProcesso = "Processando..."
                Call .CR_SetProgresso("", 0)
            End With

            iContRegProc = 0
            ' A recordset from Connection.Execute is forward-only by default and its RecordCount
            ' is not usable, so rows are counted by walking them, and the query is run again below
            ' to read from the first row.
            Do Until rsFolha.EOF
                iContRegProc = iContRegProc + 1
                rsFolha.MoveNext()
            Loop

            'PASSO DA BARRA
            If iContRegProc <> 0 Then dPassoProgresso = (100 / iContRegProc) : iContProc = 0
            iContProc = 0

            iMatric = 0
            ' The same SQL, with sWhere2 still empty, is run a second time to start the real pass
            ' from the first row.
            rsFolha = CR77LibLogin.HSIS.BDConexao.Execute(sFrom & sWhere1 & sWhere & sWhere2 & sOrderBy)
            Do Until rsFolha.EOF

                ' iMatric is set only when the row's sheet type is 3 (rescission). If a person's
                ' first rows come from other sheet types, each later row is tested again until a
                ' type-3 row appears. A person with no type-3 row gets no S-2299 header, but
                ' receipts are still written for every row.
                If iMatric <> rsFolha.Fields("mteCodPessoa").Value Then
                    ' The secondary sheet code of the row is looked up with the P_EmpTpFolha
                    ' source; only type 3 builds a header.
                    If CR77Lib.oModObj.CR_fGetTipoFolha(P_EmpTpFolha, rsFolha.Fields("fihTipoFolhaSecund").Value) = 3 Then
                        'LEITURA DA FOLHA RESCISORIA
                        iMatric = CInt(rsFolha.Fields("mteCodPessoa").Value)
                        With oEsoS2299Rem
                            .DataGeracao = dData
                            .HoraGeracao = sCodErro
                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                            .Competencia = iCompetProc

                            With F_LEGAIS.oCadPes
                                .CR_iPessoaFisica = True
                                .CR_EEMCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                ' The person code of the sheet row drives the lookup; the
                                ' matrícula rules below read the data it loads.
                                .CR_EEMCodPessoa = rsFolha.Fields("mteCodPessoa").Value

                                .CR_BuscaDadosPessoais()
                                .CR_BuscaDadosFuncionais()
                            End With
                            .NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
                            .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                            .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                            .CodPessoa = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                            .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa

                            ' How the eSocial matrícula is built depends on iTipoMatricula. Type 1
                            ' uses the matrícula number and type 2 the registration number. Type 3
                            ' uses the company code plus the person code padded to 12 digits, e.g.
                            ' company "001" and person 4521 give "001000000004521". Any other type
                            ' uses the stored eSocial matrícula.
                            If iTipoMatricula = 1 Then
                                .matricula = CStr(F_LEGAIS.oCadPes.CR_EEMNroMatricula)
                            ElseIf iTipoMatricula = 2 Then
                                .matricula = CStr(F_LEGAIS.oCadPes.CR_PFFNroRegistro)
                            ElseIf iTipoMatricula = 3 Then
                                .matricula = F_LEGAIS.oCadPes.CR_EEMCodEmpresa & Format6(F_LEGAIS.oCadPes.CR_EEMCodPessoa, "000000000000")
                            Else
                                .matricula = CR77Lib.oModObj.CR_f77GetMatrESocial(ByVal6(F_LEGAIS.oCadPes.CR_EEMCodPessoa))
                            End If
                            .ESTipoCategoria = CShort(0 & rsFolha.Fields("tppESTipoCategoria").Value)
                            .ESTipoVinculo = CShort(0 & rsFolha.Fields("tppESTipoVinculo").Value)

                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = "S-2299"

                            '==== VERIFICAÇÃO DE EXISTENCIA DE RECIBO ANTERIOR
                            Call .VerifExistenciaRecAnterior(sReciboOrig)
                            '===============================================

                            If opRet(0).Value = True Then    'ORIGINAL
                                If sReciboOrig <> "" Then 'TEM RECIBO ANTERIOR = RETIFICAÇÃO
                                    .indRetificacao = 2
                                    .nrRecibo = sReciboOrig
                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If
                            Else    'RETIFICAÇÃO
                                If sReciboOrig <> "" Then
                                    .indRetificacao = 2
                                    .nrRecibo = sReciboOrig
                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If
                            End If
                            ' tpAmb, procEmi, verProc and tpInscricao are set exactly as in the
                            ' transfer path.
                            .tpAmb = iIdentifAmbiente
                            .procEmi = 1
                            .verProc = "Mitadex_" & CR77LibLogin.HSIS.VERSAO
                            .tpInscricao = Val(sTipoEmpresa)

                            ' The same inscription rule as in the transfer branch applies. Keep
                            ' both in step so the event id computed below matches.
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

                            ' The name passes through ESO_Valida_Texto with a limit of 60.
                            .nomeTrab = CR77Lib.ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_EEMNomeExtenso), 60)

                            '---- DADOS DE DESLIGAMENTO ----
                            fBuscaInfDepMV(F_LEGAIS.oCadPes.CR_EEMCodPessoa, CInt(txeCompetFiltro.ClipText), idMltVinc)
                            .indMV = idMltVinc

                            sSelect = "SELECT * FROM SELECAO_RESCISAO"
                            sSelect = sSelect & " WHERE rscCodPessoa = " & CStr(F_LEGAIS.oCadPes.CR_EEMCodPessoa)
                            ' SELECAO_RESCISAO is read by person only, and the first row is used.
                            ' Every person reaching this point needs a row. Reading fields at EOF
                            ' raises an ADODB error and the run ends through Trata_Erro.
                            rsSelResc = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)

                            ' mtvDeslig and dtDeslig come from SELECAO_RESCISAO here, while the
                            ' transfer path takes them from the movement row.
                            .mtvDeslig = "" & rsSelResc.Fields("rscESCausaRscESocial").Value
                            .dtDeslig = "" & rsSelResc.Fields("rscDataRescisao").Value
                            ' Only the value 1 in rscAvisoIndenizado sets paid notice; any other
                            ' value gives "N" with no projected end date.
                            If rsSelResc.Fields("rscAvisoIndenizado").Value = 1 Then
                                .indPagtoAPI = "S"
                                ' The projected end of paid notice counts the start day as day
                                ' one. For example, a start of 01/03/2024 with 30 days gives
                                ' 30/03/2024.
                                .dtProjFimAPI = DateAdd6("d", CDbl(rsSelResc.Fields("rscNroDiasAviso").Value - 1), rsSelResc.Fields("rscInicAvisoPrevio").Value)
                            Else
                                .indPagtoAPI = "N"
                                .dtProjFimAPI = ""
                            End If

                            .idPensaoAlim = 0
                            .vrPensaoAlim = 0
                            .percAliment = 0

                            ' Global parameter 45 names the user field holding the alimony
                            ' letters. Parameter 10 names the field with the percentage and
                            ' parameter 46 the field with the fixed value. When a parameter is not
                            ' numeric, that part is skipped and the zeros set above remain.
                            sNroCmpUs = CR77Lib.oModObj.CR_fGetParamGlobal(45)
                            ' Each alimony field is read only when its global parameter is
                            ' numeric. The parameter is trimmed and passed through Val before
                            ' CShort, so "12 " selects user field 12.
                            If IsNumeric6(Trim(sNroCmpUs)) Then
                                'Verficando se inclui a rubrica de pensão alimentícia:
                                If oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, CShort(Val(Trim(sNroCmpUs)))) Then
                                    If InStr(UCase(oEstCUs.VcuString), "P") <> 0 Then
                                        .idPensaoAlim = 1
                                        sNroCmpUs = CR77Lib.oModObj.CR_fGetParamGlobal(10)
                                        If IsNumeric6(Trim(sNroCmpUs)) Then
                                            If oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, CShort(Val(Trim(sNroCmpUs)))) Then
                                                If oEstCUs.VcuValorDbl <> 0 Then
                                                    ' The double value is used when non-zero, otherwise
                                                    ' the integer value. A field holding only zero
                                                    ' leaves percAliment at 0.
                                                    .percAliment = CDbl(Format6(oEstCUs.VcuValorDbl, "0.00"))
                                                ElseIf oEstCUs.VcuValorInt <> 0 Then
                                                    .percAliment = CDbl(Format6(oEstCUs.VcuValorInt, "0.00"))
                                                End If
                                            End If
                                        End If
                                    End If
                                    If InStr(UCase(oEstCUs.VcuString), "V") <> 0 Then
                                        .idPensaoAlim = 2
                                        sNroCmpUs = CR77Lib.oModObj.CR_fGetParamGlobal(46)
                                        If IsNumeric6(Trim(sNroCmpUs)) Then
                                            If oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, CShort(Val(Trim(sNroCmpUs)))) Then
                                                If oEstCUs.VcuValorDbl <> 0 Then
                                                    .vrPensaoAlim = CDbl(Format6(oEstCUs.VcuValorDbl, "0.00"))
                                                ElseIf oEstCUs.VcuValorInt <> 0 Then
                                                    .vrPensaoAlim = CDbl(Format6(oEstCUs.VcuValorInt, "0.00"))
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' The order of these tests matters. "P" sets 1, and "V" after
                                    ' it sets 2. "PV" as adjacent letters then sets 3. A value
                                    ' such as "VP" holds both letters but ends as 2.
                                    If InStr(UCase(oEstCUs.VcuString), "PV") <> 0 Then
                                        .idPensaoAlim = 3
                                    End If
                                End If
                            End If

                            ' Prefixing "0" turns an empty or null field into 0 before CShort. A
                            ' stored 5 becomes "05", which is still 5.
                            .idCumprParc = CShort(0 & rsSelResc.Fields("rscESIndCumprAvPrevio").Value)
                            ' The "" & prefix turns a null column into an empty string, so these
                            ' text fields are never null on the object.
                            .nrCertObito = "" & rsSelResc.Fields("rscESNrAtestadoObito").Value
                            .nrProcTrab = "" & rsSelResc.Fields("rscESNrProcTrabalhista").Value
                            .observacao = "" & rsSelResc.Fields("rscESTpAvisoPrevioObs").Value
                            .cnpjSucessora = "" & rsSelResc.Fields("rscESNrInscricaoSucessao").Value
                            .dtFimQuar = "" & rsSelResc.Fields("rscESDtFimQuarentena").Value

                            ' idConsig is left empty in this path, while the transfer path sets
                            ' "N"; the consignment data come straight from SELECAO_RESCISAO.
                            .idConsig = ""
                            ' The unnumbered pair reads rscConsInsConsig and rscConsNrContr. The
                            ' columns ending in 1 to 5 fill the fields ending in 0 to 4, one step
                            ' lower, so the suffixes do not match.
                            .insConsig = "" & rsSelResc.Fields("rscConsInsConsig").Value
                            .nrContr = "" & rsSelResc.Fields("rscConsNrContr").Value
                            .insConsig0 = "" & rsSelResc.Fields("rscConsInsConsig1").Value
                            .nrContr0 = "" & rsSelResc.Fields("rscConsNrContr1").Value
                            .insConsig1 = "" & rsSelResc.Fields("rscConsInsConsig2").Value
                            .nrContr1 = "" & rsSelResc.Fields("rscConsNrContr2").Value
                            .insConsig2 = "" & rsSelResc.Fields("rscConsInsConsig3").Value
                            .nrContr2 = "" & rsSelResc.Fields("rscConsNrContr3").Value
                            .insConsig3 = "" & rsSelResc.Fields("rscConsInsConsig4").Value
                            .nrContr3 = "" & rsSelResc.Fields("rscConsNrContr4").Value
                            .insConsig4 = "" & rsSelResc.Fields("rscConsInsConsig5").Value
                            .nrContr4 = "" & rsSelResc.Fields("rscConsNrContr5").Value

                            ' Intermittent days worked are looked up by CPF and by the competence
                            ' typed.
                            .infQtdDiasTrabInterm = CR77Lib.oModObj.CR_f77NroDiasTrabInterm(F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito, CInt(txeCompetFiltro.ClipText))

                            ' Called in the same order as in the transfer path: after every field
                            ' is set and before idEvento and Salva.
                            .ExcluiVinc()
                            .BuscaChave()

                            ' The event id depends on nrInscricao, so it is computed only after
                            ' the inscription rule above.
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, ByVal6(.Evento))
                            .nrReciboRetorno = ""

                            iContLinha = iContLinha + 1
                            ' The header is saved at once, before the multi-employment, process
                            ' and receipt records of the same row.
                            .Salva(1)
                        End With
                    End If

                    ' This repeats the type test made for the header on the same row, so these
                    ' records follow right after a header is built and are never written for later
                    ' rows of the same person.
                    If CR77Lib.oModObj.CR_fGetTipoFolha(P_EmpTpFolha, rsFolha.Fields("fihTipoFolhaSecund").Value) = 3 Then 'SE RESCISÓRIA, VERIFICAR MULTIVÍNCULO E PROC. JUDICIAIS
                        With oEsoS2299RemMV
                            ' Both option 6/33 (rubric group) and option 6/38 (user field) must be
                            ' non-zero, or no multi-employment record is written.
                            If iGrpRubMVinc <> 0 And iCmpUsrMVinc <> 0 Then
                                If oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, iCmpUsrMVinc) Then
                                    ' The user field iCmpUsrMVinc holds a comma list of other
                                    ' user-field numbers. Each of those holds
                                    ' "tpInsc-nrInsc-subgroup-category" separated by "-", for
                                    ' example "1-12345678000190-05-101". A value with fewer than
                                    ' four parts makes vtGrupo(3) raise an error, which ends the
                                    ' run through Trata_Erro.
                                    vtRubEmpComp = Split6(Trim(oEstCUs.VcuString), ",")
                                    For iAux = 0 To UBound6(vtRubEmpComp) Step 1
                                        ' Each number in the list goes through CShort, so the list
                                        ' must hold whole numbers such as "12,15".
                                        oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, CShort(vtRubEmpComp(iAux)))
                                        vtGrupo = Split6(Trim(oEstCUs.VcuString), "-")
                                        ' vtGrupo(2), the subgroup part, is passed with the rubric
                                        ' group and the competence to fBuscaVlrSubGrupo, and its
                                        ' result in dRubrica becomes the pay from the other
                                        ' employer.
                                        fBuscaVlrSubGrupo(F_LEGAIS.oCadPes.CR_EEMCodPessoa, iCompetProc, iGrpRubMVinc, vtGrupo(2), dRubrica)
                                        .DataGeracao = dData
                                        .HoraGeracao = sCodErro
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = iCompetProc
                                        .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                        .OutrRemTpInsc = CShort(vtGrupo(0))
                                        .OutrRemNrInsc = vtGrupo(1)
                                        .OutrRemVlrRemunOE = dRubrica
                                        .CodCateg = vtGrupo(3)
                                        ' Saved only when the key is not found yet, so running the
                                        ' same person twice in one generation does not duplicate
                                        ' the employer line.
                                        If .BuscaChave() = False Then
                                            .Salva(1)
                                        End If
                                    Next
                                End If
                            End If
                        End With

                        With oEsoS2299RemPJ
                            ' A process is recorded only when its flag is 1 and its number is
                            ' filled. Each tax type writes its own row, and rows whose key already
                            ' exists are skipped.
                            If F_LEGAIS.oCadPes.CR_PFFESProcJudIRRF = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudIRRFNro <> "" Then
                                .DataGeracao = dData
                                .HoraGeracao = sCodErro
                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                .Competencia = iCompetProc
                                .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                ' Each process kind has its own tax type: 1 for the IRRF fields, 2
                                ' for INSS, 3 for FGTS and 4 for the CSind fields. The four blocks
                                ' differ only in this number and in the fields read.
                                .ProcJudTpTrib = 1
                                .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudIRRFNro
                                ' The suspension code is looked up by company and process number,
                                ' after both have been set on the object.
                                .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                If .BuscaChave() = False Then
                                    .Salva(1)
                                End If
                            End If

                            If F_LEGAIS.oCadPes.CR_PFFESProcJudINSS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudINSSNro <> "" Then
                                .DataGeracao = dData
                                .HoraGeracao = sCodErro
                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                .Competencia = iCompetProc
                                .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                .ProcJudTpTrib = 2
                                .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudINSSNro
                                .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                If .BuscaChave() = False Then
                                    .Salva(1)
                                End If
                            End If

                            If F_LEGAIS.oCadPes.CR_PFFESProcJudFGTS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudFGTSNro <> "" Then
                                .DataGeracao = dData
                                .HoraGeracao = sCodErro
                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                .Competencia = iCompetProc
                                .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                .ProcJudTpTrib = 3
                                .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudFGTSNro
                                .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                If .BuscaChave() = False Then
                                    .Salva(1)
                                End If
                            End If

                            If F_LEGAIS.oCadPes.CR_PFFESProcJudCSind = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudCSindNro <> "" Then
                                .DataGeracao = dData
                                .HoraGeracao = sCodErro
                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                .Competencia = iCompetProc
                                .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                .ProcJudTpTrib = 4
                                .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudCSindNro
                                .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                If .BuscaChave() = False Then
                                    .Salva(1)
                                End If
                            End If
                        End With
                    End If
                End If

                ' Builds the receipt id that links the receipt, its items, the health-plan rows
                ' and the prior-period rows of one sheet. It is sheet code, competence, start
                ' date, character and person type joined by "_". For example, code "FR",
                ' competence 202403, start 01/03/2024, character 1 and type "01" give
                ' "FR_2024/03_01/03/2024_1_01".
                sRubrica = rsFolha.Fields("fihTipoFolhaSecund").Value & "_" & Format6(rsFolha.Fields("fihDataCompet").Value, "####/##") & _
                            "_" & rsFolha.Fields("fihDtInicVigencia").Value & "_" & _
                        rsFolha.Fields("fihCaracFolha").Value & "_" & rsFolha.Fields("fihTipoPessoa").Value

                'VEM GRAVAR COMO SO HEADER
                With oEsoS2299RemRec
                    .DataGeracao = dData
                    .HoraGeracao = sCodErro
                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                    .Competencia = iCompetProc
                    ' chvIdentificacao comes from fihCodPessoa, which the query joins to
                    ' mteCodPessoa, so receipt and header share the person code.
                    .chvIdentificacao = rsFolha.Fields("fihCodPessoa").Value

                    .ideRecPgto = sRubrica
                    ' vrRec starts at zero for every sheet row. It is filled only from LIQUIDO
                    ' rubrics in the item loops, so the receipt must be saved after those loops.
                    .vrRec = 0
                    .dtPgto = rsFolha.Fields("fihDataPagto")

                    .nrProcJudCSR = ""
                    .codConv0 = ""
                    .codConv1 = ""
                    .codConv2 = ""
                    .codConv3 = ""
                    .codConv4 = ""
                    .codConv5 = ""
                    .codConv6 = ""
                    .codConv7 = ""
                    .codConv8 = ""
                    .codConv9 = ""

                    ' Intermittent conventions ending within the sheet's validity fill codConv0 to
                    ' codConv9 in code order. Rows beyond the tenth are read but not stored.
                    sSelect = "SELECT * FROM RGL_HIST_CONV_INTERM"
                    ' Only hciDataFinal is compared, so a convention that starts before the sheet
                    ' but ends inside its validity is included.
                    sSelect = sSelect & " WHERE hciCodPessoa = " & rsFolha.Fields("fihCodPessoa").Value
                    sSelect = sSelect & " AND hciDataFinal >= " & CR77Lib.oLib.CR_FormatData(CStr(rsFolha.Fields("fihDtInicVigencia").Value), CR77LibLogin.HSIS.BDClasse)
                    sSelect = sSelect & " AND hciDataFinal <= " & CR77Lib.oLib.CR_FormatData(CStr(rsFolha.Fields("fihDtFimVigencia").Value), CR77LibLogin.HSIS.BDClasse)
                    sSelect = sSelect & " ORDER BY hciCodConv ASC"

                    rsConvInterm = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)
                    ' With no convention found, all ten codConv fields stay empty from the reset
                    ' above.
                    If Not rsConvInterm.EOF Then
                        iCont_Lin = 0
                        Do Until rsConvInterm.EOF
                            If iCont_Lin = 0 Then
                                .codConv0 = CStr(rsConvInterm.Fields("hciCodConv").Value)
                            ElseIf iCont_Lin = 1 Then
                                .codConv1 = CStr(rsConvInterm.Fields("hciCodConv").Value)
                            ElseIf iCont_Lin = 2 Then
                                .codConv2 = CStr(rsConvInterm.Fields("hciCodConv").Value)
                            ElseIf iCont_Lin = 3 Then
                                .codConv3 = CStr(rsConvInterm.Fields("hciCodConv").Value)
                            ElseIf iCont_Lin = 4 Then
                                .codConv4 = CStr(rsConvInterm.Fields("hciCodConv").Value)
                            ElseIf iCont_Lin = 5 Then
                                .codConv5 = CStr(rsConvInterm.Fields("hciCodConv").Value)
                            ElseIf iCont_Lin = 6 Then
                                .codConv6 = CStr(rsConvInterm.Fields("hciCodConv").Value)
                            ElseIf iCont_Lin = 7 Then
                                .codConv7 = CStr(rsConvInterm.Fields("hciCodConv").Value)
                            ElseIf iCont_Lin = 8 Then
                                .codConv8 = CStr(rsConvInterm.Fields("hciCodConv").Value)
                            ElseIf iCont_Lin = 9 Then
                                .codConv9 = CStr(rsConvInterm.Fields("hciCodConv").Value)
                            End If
                            rsConvInterm.MoveNext()
                            iCont_Lin = iCont_Lin + 1
                        Loop
                    End If
                End With

                ' Parameter 650 was checked to be 1 or 2, so anything other than 1 here means the
                ' lotação split path.
                If idUtlFichaRateio = 1 Then
                    'ITENS DO PAGAMENTO NORMAL - FUNCIONARIO
                    sSelect = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                    ' The item query matches the header on person, competence, main and secondary
                    ' sheet code, start date and character.
                    sSelect = sSelect & " WHERE finCodPessoa = " & rsFolha.Fields("fihCodPessoa").Value
                    sSelect = sSelect & " AND finDataCompet = " & rsFolha.Fields("fihDataCompet").Value
                    sSelect = sSelect & " AND finTipoFolha = '" & rsFolha.Fields("fihTipoFolha").Value & "'"
                    sSelect = sSelect & " AND finTipoFolhaSecund = '" & rsFolha.Fields("fihTipoFolhaSecund").Value & "'"
                    sSelect = sSelect & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(rsFolha.Fields("fihDtInicVigencia").Value), CR77LibLogin.HSIS.BDClasse)
                    sSelect = sSelect & " AND finCaracFolha = " & rsFolha.Fields("fihCaracFolha").Value
                    sSelect = sSelect & " AND finCodigoRubrica = rubCodigoRubrica"
                    ' Each eSocial condition is ORed with the LIQUIDO test. The net-pay rubric
                    ' therefore passes even without a nature code or event flag, and it can feed
                    ' vrRec. Only positive amounts are read.
                    sSelect = sSelect & " AND (rubESNatRub Is Not Null or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    sSelect = sSelect & " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    sSelect = sSelect & " AND (rubESCompEvento = 1  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    ' Rows with zero or negative amounts are left out, so a net rubric with no
                    ' positive amount leaves vrRec at 0.
                    sSelect = sSelect & " AND finValorMonetario > 0 "

                    rs_Geral_Rub = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)
                    Do Until rs_Geral_Rub.EOF

                        ' One object, reused for every item row of every sheet row in the run.
                        With oEsoS2299RemRecIt
                            .DataGeracao = dData
                            .HoraGeracao = sCodErro
                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                            .Competencia = iCompetProc
                            .chvIdentificacao = rsFolha.Fields("fihCodPessoa").Value

                            .ideRecPgto = sRubrica

                            ' Picks the establishment inscription from the collection type. Types
                            ' 11, 21, 22 and 23 use CAEPF (3), 24 uses the branch CPF (2), and 3
                            ' uses CEI (4). Anything else, including an empty value read as 0,
                            ' uses the branch CNPJ (1).
                            Select Case Val(0 & rsFolha.Fields("grpESTipoRecolhimento").Value)
                                Case 11, 21, 22, 23
                                    .ideEstabLotTpInsc = 3
                                    .ideEstabLotNrInsc = rsFolha.Fields("grpCodCAEPF").Value
                                Case 24
                                    .ideEstabLotTpInsc = 2
                                    .ideEstabLotNrInsc = rsFolha.Fields("filCPFNumero").Value
                                Case 3
                                    .ideEstabLotTpInsc = 4
                                    .ideEstabLotNrInsc = rsFolha.Fields("grpCodCEIRecolhCEI").Value
                                Case Else
                                    .ideEstabLotTpInsc = 1
                                    .ideEstabLotNrInsc = rsFolha.Fields("filCGCCompleto").Value
                            End Select
                            ' Option 1 takes the lotação of the sheet and any other value takes
                            ' the GRPS code. The default 1 comes from global parameter 2.
                            If iOrigLotacTrib = 1 Then
                                .ideEstabLotCodLotacao = rsFolha.Fields("fihCodLotacao").Value
                            Else
                                .ideEstabLotCodLotacao = rsFolha.Fields("fihCodGRPS").Value
                            End If
                            ' The local key joins type, number and lotação. For example, 1,
                            ' "12345678000190" and "0010" give "1123456780001900010".
                            .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao

                            .codRubr = rs_Geral_Rub.Fields("finCodigoRubrica").Value

                            .ideTabRubr = "HUMARUBR"

                            'PEGA O VALOR DA REFERENCIA (ITEM)
                            If rs_Geral_Rub.Fields("rubESRefDivCHDia").Value = 1 Then
                                dValorCalculado = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("finValorReferencia").Value)))
                                dValorCalculado = CR77Lib.oLib.CR_fTrunca(Format6(dValorCalculado / rsFolha.Fields("fihHorasDia").Value, "##0.00"), 2)
                            Else
                                ' Without the flag, the reference is kept as stored, formatted and
                                ' cut to two decimals.
                                dValorCalculado = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("finValorReferencia").Value)), "##0.00"), 2)
                            End If

                            ' The reference value goes to exactly one of factor, unit value or
                            ' quantity, according to the rubric flags. The other two come from the
                            ' rubric's own eSocial factor and unit value.
                            If rs_Geral_Rub.Fields("rubESAlimFator").Value = 1 Then
                                .fatorRubr = dValorCalculado
                                .vrUnit = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESVlUnit").Value)), "##0.0000"), 2)
                            ElseIf rs_Geral_Rub.Fields("rubESAlimVlUnit").Value = 1 Then
                                .vrUnit = dValorCalculado
                                .fatorRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESFator").Value)), "##0.0000"), 2)
                            Else
                                .qtdRubr = dValorCalculado
                                .fatorRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESFator").Value)), "##0.0000"), 2)
                                .vrUnit = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESVlUnit").Value)), "##0.0000"), 2)
                            End If

                            ' vrRubr is the monetary amount of the item, formatted to four places
                            ' and then cut to two.
                            .vrRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("finValorMonetario").Value)), "##0.0000"), 2)

                            ' indSimples and grauExp come from the sheet header row, so every item
                            ' of one sheet gets the same values.
                            .indSimples = CShort(rsFolha.Fields("fihESIndSimples").Value)
                            ' The exposure degree is sent only for regime 1 and is 0 otherwise.
                            If rsFolha.Fields("tppESTpRegimePrev").Value = 1 Then
                                .grauExp = CShort(rsFolha.Fields("fihESGrauExp").Value)
                            Else
                                .grauExp = 0
                            End If

                            If UCase(rs_Geral_Rub.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                                ' In this path each net row replaces vrRec, so the last one read
                                ' is kept; the split path below adds each one instead.
                                oEsoS2299RemRec.vrRec = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("finValorMonetario").Value)), "##0.0000"), 2)
                            Else
                                ' SalvaDireto(1) writes each non-net item as it is read; the net
                                ' rubric itself is never written as an item.
                                .SalvaDireto(1)
                            End If
                        End With

                        'PASSA O PROXIMO REGISTRO
                        rs_Geral_Rub.MoveNext()
                    Loop

                    'FINALIZA A GRAVAÇÃO DO RUBRICA
                    With oEsoS2299RemRecIt
                        ' Called once after the item loop, even when no item row was read.
                        .SalvaDireto(9)
                    End With

                    With oEsoS2299RemRec
                        ' Saved after the items so vrRec already holds the net amount. It is saved
                        ' only when BuscaChave finds no record with the same key, so a repeated
                        ' sheet row does not add a second receipt.
                        If .BuscaChave() = False Then
                            .Salva(1)
                        End If
                    End With
                Else

                    'ITENS DO RATEIO NAO AGRUPADO - FUNCIONARIO
                    sSelect = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                    sSelect = sSelect & " WHERE rtlCodPessoa = " & rsFolha.Fields("fihCodPessoa").Value
                    sSelect = sSelect & " AND rtlCodEmpresa = '" & rsFolha.Fields("fihCodEmpresa").Value & "'"
                    sSelect = sSelect & " AND rtlNroFilial = " & rsFolha.Fields("fihNroFilial").Value
                    sSelect = sSelect & " AND rtlDataCompet = " & rsFolha.Fields("fihDataCompet").Value
                    sSelect = sSelect & " AND rtlTipoFolha = '" & rsFolha.Fields("fihTipoFolha").Value & "'"
                    sSelect = sSelect & " AND rtlTipoFolhaSecund = '" & rsFolha.Fields("fihTipoFolhaSecund").Value & "'"
                    sSelect = sSelect & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(rsFolha.Fields("fihDtInicVigencia").Value), CR77LibLogin.HSIS.BDClasse)
                    sSelect = sSelect & " AND rtlCaracFolha = " & rsFolha.Fields("fihCaracFolha").Value

                    rs_Geral_rtl = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)

                    ' The GPS map is looked up only for the first distinct branch/lotação of the
                    ' split. rsMapaGps then supplies the inscription for the items of every
                    ' lotação in the loop below. With no map row, the person jumps to
                    ' ProximaPessoa: no receipt, health-plan or prior-period records are written
                    ' for that sheet row.
                    If Not rs_Geral_rtl.EOF Then
                        sSelect = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
                        sSelect = sSelect & " WHERE GPS_MAPA.CodEmpresa = '" & rsFolha.Fields("fihCodEmpresa").Value & "'"
                        sSelect = sSelect & " AND GPS_MAPA.NroFilial = " & rs_Geral_rtl.Fields("rtlNroFilial").Value
                        sSelect = sSelect & " AND GPS_MAPA.CodLotacao = '" & rs_Geral_rtl.Fields("rtlCodLotacao").Value & "'"
                        sSelect = sSelect & " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                        sSelect = sSelect & " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                        sSelect = sSelect & " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                        sSelect = sSelect & " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"

                        rsMapaGps = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)
                        If rsMapaGps.EOF Then
                            MsgBox6("Mapa de GPS inconsistente! Empresa/filial/lotação (" & rsFolha.Fields("fihCodEmpresa").Value & "/" & rs_Geral_rtl.Fields("rtlNroFilial").Value & "/" & rs_Geral_rtl.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                            GoTo ProximaPessoa
                        End If
                    End If

                    ' When the split has no rows, this loop does not run, and only the closing
                    ' SalvaDireto(9) and the receipt with vrRec 0 follow.
                    Do Until rs_Geral_rtl.EOF

                        'Vai gravando cada ocorrencia da rubrica existente no rateio não-agrupado
                        sSelect = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                        sSelect = sSelect & " WHERE rtlCodPessoa = " & rsFolha.Fields("fihCodPessoa").Value
                        sSelect = sSelect & " AND rtlCodEmpresa = '" & rsFolha.Fields("fihCodEmpresa").Value & "'"
                        sSelect = sSelect & " AND rtlNroFilial = " & rs_Geral_rtl.Fields("rtlNroFilial").Value
                        sSelect = sSelect & " AND rtlCodLotacao = '" & rs_Geral_rtl.Fields("rtlCodLotacao").Value & "'"
                        sSelect = sSelect & " AND rtlDataCompet = " & rsFolha.Fields("fihDataCompet").Value

                        sSelect = sSelect & " AND rtlTipoFolha = '" & rsFolha.Fields("fihTipoFolha").Value & "'"
                        sSelect = sSelect & " AND rtlTipoFolhaSecund = '" & rsFolha.Fields("fihTipoFolhaSecund").Value & "'"
                        sSelect = sSelect & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(rsFolha.Fields("fihDtInicVigencia").Value), CR77LibLogin.HSIS.BDClasse)
                        sSelect = sSelect & " AND rtlCaracFolha = " & rsFolha.Fields("fihCaracFolha").Value

                        sSelect = sSelect & " AND rtlCodigoRubrica = rubCodigoRubrica"
                        sSelect = sSelect & " AND (rubESNatRub Is Not Null or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                        sSelect = sSelect & " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                        sSelect = sSelect & " AND (rubESCompEvento = 1  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                        sSelect = sSelect & " AND rtlValorMonetario > 0 "
                        rs_Geral_Rub = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)
                        Do Until rs_Geral_Rub.EOF

                            With oEsoS2299RemRecIt
                                .DataGeracao = dData
                                .HoraGeracao = sCodErro
                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                .Competencia = iCompetProc
                                .chvIdentificacao = rsFolha.Fields("fihCodPessoa").Value

                                .ideRecPgto = sRubrica

                                Select Case Val(0 & rsMapaGps.Fields("grpESTipoRecolhimento").Value)
                                    Case 11, 21, 22, 23
                                        .ideEstabLotTpInsc = 3
                                        .ideEstabLotNrInsc = rsMapaGps.Fields("grpCodCAEPF").Value
                                    Case 24
                                        .ideEstabLotTpInsc = 2
                                        .ideEstabLotNrInsc = rsMapaGps.Fields("filCPFNumero").Value
                                    Case 3
                                        .ideEstabLotTpInsc = 4
                                        .ideEstabLotNrInsc = rsMapaGps.Fields("grpCodCEIRecolhCEI").Value
                                    Case Else
                                        .ideEstabLotTpInsc = 1
                                        .ideEstabLotNrInsc = rsMapaGps.Fields("filCGCCompleto").Value
                                End Select

                                ' The lotação comes from the split row, not from the header, so
                                ' iOrigLotacTrib plays no part in this path.
                                .ideEstabLotCodLotacao = rs_Geral_Rub.Fields("rtlCodLotacao").Value

                                .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao

                                .codRubr = rs_Geral_Rub.Fields("rtlCodigoRubrica").Value

                                .ideTabRubr = "HUMARUBR"

                                'PEGA O VALOR DA REFERENCIA (ITEM)
                                If rs_Geral_Rub.Fields("rubESRefDivCHDia").Value = 1 Then
                                    dValorCalculado = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rtlValorReferencia").Value)))
                                    dValorCalculado = CR77Lib.oLib.CR_fTrunca(Format6(dValorCalculado / rsFolha.Fields("fihHorasDia").Value, "##0.00"), 2)
                                Else
                                    dValorCalculado = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rtlValorReferencia").Value)), "##0.00"), 2)
                                End If

                                If rs_Geral_Rub.Fields("rubESAlimFator").Value = 1 Then
                                    .fatorRubr = dValorCalculado
                                    .vrUnit = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESVlUnit").Value)), "##0.0000"), 2)
                                ElseIf rs_Geral_Rub.Fields("rubESAlimVlUnit").Value = 1 Then
                                    .vrUnit = dValorCalculado
                                    .fatorRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESFator").Value)), "##0.0000"), 2)
                                Else
                                    .qtdRubr = dValorCalculado
                                    .fatorRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESFator").Value)), "##0.0000"), 2)
                                    .vrUnit = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESVlUnit").Value)), "##0.0000"), 2)
                                End If

                                .vrRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rtlValorMonetario").Value)), "##0.0000"), 2)

                                If UCase(rs_Geral_Rub.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                                    ' Example: net rows of 1000.00 and 500.50 in two lotações give
                                    ' vrRec 1500.50.
                                    oEsoS2299RemRec.vrRec = oEsoS2299RemRec.vrRec + CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rtlValorMonetario").Value)), "##0.0000"), 2)
                                Else
                                    .SalvaDireto(1)
                                End If

                            End With
                            'PASSA O PROXIMO REGISTRO
                            rs_Geral_Rub.MoveNext()
                        Loop
                        rs_Geral_rtl.MoveNext()
                    Loop

                    'FINALIZA A GRAVAÇÃO DO RUBRICA
                    With oEsoS2299RemRecIt
                        .SalvaDireto(9)
                    End With

                    With oEsoS2299RemRec
                        ' Same guard as in the payroll path: the receipt is saved once per key,
                        ' after the split items have added to vrRec.
                        If .BuscaChave() = False Then
                            .Salva(1)
                        End If
                    End With
                End If

                'PLANO DE SAUDE-------------------------------------------------------

                sSelect = "SELECT DISTINCT prsCGCCompleto, finCodFornecedor"
                sSelect = sSelect & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
                sSelect = sSelect & " FICHAFINANC_HEADER, EMPRESA_DESCRITOR"
                sSelect = sSelect & " WHERE finCodPessoa = " & rsFolha.Fields("fihCodPessoa").Value
                sSelect = sSelect & " AND finDataCompet =  " & rsFolha.Fields("fihDataCompet").Value
                sSelect = sSelect & " AND finTipoFolha = '" & rsFolha.Fields("fihTipoFolha").Value & "'"
                sSelect = sSelect & " AND finTipoFolhaSecund = '" & rsFolha.Fields("fihTipoFolhaSecund").Value & "'"
                sSelect = sSelect & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(rsFolha.Fields("fihDtInicVigencia").Value), CR77LibLogin.HSIS.BDClasse)
                sSelect = sSelect & " AND finCaracFolha = " & rsFolha.Fields("fihCaracFolha").Value
                sSelect = sSelect & " AND fihCodPessoa = finCodPessoa"
                sSelect = sSelect & " AND fihDataCompet = finDataCompet"
                sSelect = sSelect & " AND fihTipoFolha = finTipoFolha"
                sSelect = sSelect & " AND fihTipoFolhaSecund = finTipoFolhaSecund"
                sSelect = sSelect & " AND fihDtInicVigencia = finDtInicVigencia"
                sSelect = sSelect & " AND fihCaracFolha = finCaracFolha"
                sSelect = sSelect & " AND fihCodEmpresa = dcrCodEmpresa"
                sSelect = sSelect & " AND finCodFornecedor = prsCodPrestador"
                sSelect = sSelect & " AND prsCodEmpresa = dcrCodEmpPrest"
                sSelect = sSelect & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"
                sSelect = sSelect & " ORDER BY prsCGCCompleto, finCodFornecedor ASC"

                rsFichaFteBenef = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)
                Do Until rsFichaFteBenef.EOF
                    'PERCORRE PLANOS DA OPERADORA
                    sSelect = "SELECT prsCGCCompleto, prsRegistroANS,finNroDependente,"
                    sSelect = sSelect & " Sum(finValorMonetario) as ValorMonetario, Sum(finVlrCoparticipacao) as VlrCoparticipacao"
                    sSelect = sSelect & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
                    sSelect = sSelect & " FICHAFINANC_HEADER, EMPRESA_DESCRITOR"
                    sSelect = sSelect & " WHERE finCodPessoa = " & rsFolha.Fields("fihCodPessoa").Value
                    sSelect = sSelect & " AND finDataCompet =  " & rsFolha.Fields("fihDataCompet").Value
                    sSelect = sSelect & " AND finTipoFolha = '" & rsFolha.Fields("fihTipoFolha").Value & "'"
                    sSelect = sSelect & " AND finTipoFolhaSecund = '" & rsFolha.Fields("fihTipoFolhaSecund").Value & "'"
                    sSelect = sSelect & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(rsFolha.Fields("fihDtInicVigencia").Value), CR77LibLogin.HSIS.BDClasse)
                    sSelect = sSelect & " AND finCaracFolha = " & rsFolha.Fields("fihCaracFolha").Value
                    sSelect = sSelect & " AND fihCodPessoa = finCodPessoa"
                    sSelect = sSelect & " AND fihDataCompet = finDataCompet"
                    sSelect = sSelect & " AND fihTipoFolha = finTipoFolha"
                    sSelect = sSelect & " AND fihTipoFolhaSecund = finTipoFolhaSecund"
                    sSelect = sSelect & " AND fihDtInicVigencia = finDtInicVigencia"
                    sSelect = sSelect & " AND fihCaracFolha = finCaracFolha"
                    sSelect = sSelect & " AND fihCodEmpresa = dcrCodEmpresa"
                    sSelect = sSelect & " AND finCodFornecedor = prsCodPrestador"
                    sSelect = sSelect & " AND prsCodEmpresa = dcrCodEmpPrest"
                    sSelect = sSelect & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"
                    sSelect = sSelect & " AND prsCGCCompleto = '" & rsFichaFteBenef.Fields("prsCGCCompleto").Value & "'"
                    sSelect = sSelect & " AND finCodFornecedor = '" & rsFichaFteBenef.Fields("finCodFornecedor").Value & "'"
                    sSelect = sSelect & " GROUP BY prsCGCCompleto, prsRegistroANS, finNroDependente"
                    sSelect = sSelect & " ORDER BY prsCGCCompleto, prsRegistroANS, finNroDependente ASC"
                    rsFichaFteBenefPlanoSaude = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)
                    ' With no grouped row, nothing is written for this operator.
                    If Not rsFichaFteBenefPlanoSaude.EOF Then

                        'GRAVA DADOS RELATIVOS AO TITULAR
                        With oEsoS2299RemRecPlSauOp
                            .DataGeracao = dData
                            .HoraGeracao = sCodErro
                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                            .Competencia = iCompetProc
                            .chvIdentificacao = rsFolha.Fields("fihCodPessoa").Value

                            .ideRecPgto = sRubrica

                            Select Case Val(0 & rsFolha.Fields("grpESTipoRecolhimento").Value)
                                Case 11, 21, 22, 23
                                    .ideEstabLotTpInsc = 3
                                    .ideEstabLotNrInsc = rsFolha.Fields("grpCodCAEPF").Value
                                Case 24
                                    .ideEstabLotTpInsc = 2
                                    .ideEstabLotNrInsc = rsFolha.Fields("filCPFNumero").Value
                                Case 3
                                    .ideEstabLotTpInsc = 4
                                    .ideEstabLotNrInsc = rsFolha.Fields("grpCodCEIRecolhCEI").Value
                                Case Else
                                    .ideEstabLotTpInsc = 1
                                    .ideEstabLotNrInsc = rsFolha.Fields("filCGCCompleto").Value
                            End Select
                            If iOrigLotacTrib = 1 Then
                                .ideEstabLotCodLotacao = rsFolha.Fields("fihCodLotacao").Value
                            Else
                                .ideEstabLotCodLotacao = rsFolha.Fields("fihCodGRPS").Value
                            End If
                            .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao

                            .cnpjOper = "" & rsFichaFteBenefPlanoSaude.Fields("prsCGCCompleto").Value
                            .regANS = "" & rsFichaFteBenefPlanoSaude.Fields("prsRegistroANS").Value
                            'SE ZERO, OS VALORES ABAIXO SÃO OS DO TITULAR
                            If rsFichaFteBenefPlanoSaude.Fields("finNroDependente").Value = 0 Then
                                .vrPgTit = CR77Lib.oLib.CR_fTrunca(Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(rsFichaFteBenefPlanoSaude.Fields("ValorMonetario").Value))) + _
                                    CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(rsFichaFteBenefPlanoSaude.Fields("VlrCoParticipacao").Value))), "##0.0000"), 2)
                            Else
                                ' When the first grouped row is a dependent, the holder line is
                                ' still written, with vrPgTit 0.
                                .vrPgTit = 0
                            End If
                            ' BuscaChave stops a second holder line with the same key, for example
                            ' when two supplier codes share one operator.
                            If Not .BuscaChave() Then .Salva(1)
                        End With

                        'FAZ LEITURA DOS DEPENDENTES
                        If rsFichaFteBenefPlanoSaude.Fields("finNroDependente").Value = 0 Then rsFichaFteBenefPlanoSaude.MoveNext()

                        Do Until rsFichaFteBenefPlanoSaude.EOF
                            ' oDep is reloaded for each dependent number of this person before the
                            ' tests below read it.
                            With oDep
                                .CodPessoa = rsFolha.Fields("fihCodPessoa").Value
                                .NroDepend = rsFichaFteBenefPlanoSaude.Fields("finNroDependente").Value
                                .TotalSet = False
                                .MontaSet()
                            End With

                            ' A dependent is written only with an eSocial dependent type other
                            ' than empty or "00", and with ESPlanPrivSaude equal to 0.
                            If oDep.ESTpDepESocial <> "" And _
                                oDep.ESTpDepESocial <> "00" And _
                                oDep.ESPlanPrivSaude = 0 Then

                                With oEsoS2299RemRecPlSauOpDep
                                    .DataGeracao = dData
                                    .HoraGeracao = sCodErro
                                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .Competencia = iCompetProc

                                    .ideRecPgto = sRubrica

                                    Select Case Val(0 & rsFolha.Fields("grpESTipoRecolhimento").Value)
                                        Case 11, 21, 22, 23
                                            .ideEstabLotTpInsc = 3
                                            .ideEstabLotNrInsc = rsFolha.Fields("grpCodCAEPF").Value
                                        Case 24
                                            .ideEstabLotTpInsc = 2
                                            .ideEstabLotNrInsc = rsFolha.Fields("filCPFNumero").Value
                                        Case 3
                                            .ideEstabLotTpInsc = 4
                                            .ideEstabLotNrInsc = rsFolha.Fields("grpCodCEIRecolhCEI").Value
                                        Case Else
                                            .ideEstabLotTpInsc = 1
                                            .ideEstabLotNrInsc = rsFolha.Fields("filCGCCompleto").Value
                                    End Select
                                    If iOrigLotacTrib = 1 Then
                                        .ideEstabLotCodLotacao = rsFolha.Fields("fihCodLotacao").Value
                                    Else
                                        .ideEstabLotCodLotacao = rsFolha.Fields("fihCodGRPS").Value
                                    End If
                                    .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao

                                    .chvIdentificacao = rsFolha.Fields("fihCodPessoa").Value
                                    .cnpjOper = "" & rsFichaFteBenefPlanoSaude.Fields("prsCGCCompleto").Value

                                    ' NroSeq keeps the payroll dependent number, so dependents of
                                    ' one operator are told apart by it.
                                    .NroSeq = rsFichaFteBenefPlanoSaude.Fields("finNroDependente").Value

                                    .dtNasctoDep = oDep.DataNascDep
                                    .tpDep = oDep.ESTpDepESocial
                                    .cpfDep = oDep.CPFNumeroDigito
                                    .nmDep = CR77Lib.ESO_Valida_Texto(ByVal6(oDep.NomeDepend), 70)
                                    ' Same sum as the holder value: payment plus co-payment for
                                    ' this dependent.
                                    .vlrPgDep = CR77Lib.oLib.CR_fTrunca(Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(rsFichaFteBenefPlanoSaude.Fields("ValorMonetario").Value))) + _
                                        CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(rsFichaFteBenefPlanoSaude.Fields("VlrCoParticipacao").Value))), "##0.0000"), 2)

                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If
                                End With
                            End If

                            rsFichaFteBenefPlanoSaude.MoveNext()
                        Loop
                    End If

                    rsFichaFteBenef.MoveNext()
                Loop

                'PERIODO ANTERIOR---------------------------------------------------------------
                ' GRUPO DE PERIODO ANTERIOR no e-Social (nas rubricas salariais dos empregados)

                If rsFolha.Fields("tppESTpRegimePrev").Value <> 1 Then GoTo ProximaPessoa

                ' sFrom is replaced, but sWhere1 and sWhere from the main query stay, so the
                ' prior-period search keeps every filter of the run, including sheets, branches,
                ' types and persons.
                sFrom = "SELECT DISTINCT fihESDtAcordo, fihESTpAcordo, fihESDtEfAcConv, fihESDscAcConv, "
                sFrom = sFrom & " fihTipoFolha, fihTipoFolhaSecund, fihDiaInicVigenciaOrig  "
                sWhere2 = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                sWhere2 = sWhere2 & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                sWhere2 = sWhere2 & " AND tppCodTipoPessoa=fihTipoPessoa"

                ' Ties prior-period sheets to the current sheet through the consolidation columns
                ' of PARAMCALC: competence, code, start date and character.
                sWhere3 = ""
                sWhere3 = sWhere3 & " AND fihCodPessoa = " & rsFolha.Fields("fihCodPessoa").Value
                sWhere3 = sWhere3 & " AND pclESDataCompetenciaCons = " & rsFolha.Fields("fihDataCompet").Value
                sWhere3 = sWhere3 & " AND pclESCodFolhaCons = '" & rsFolha.Fields("fihTipoFolhaSecund").Value & "'"
                sWhere3 = sWhere3 & " AND pclESInicVigenciaCons = " & CR77Lib.oLib.CR_FormatData(CStr(rsFolha.Fields("fihDtInicVigencia").Value), CR77LibLogin.HSIS.BDClasse)
                sWhere3 = sWhere3 & " AND pclESCaracFolhaCons = " & rsFolha.Fields("fihCaracFolha").Value

                sOrderBy = " ORDER BY fihESDtAcordo, fihESTpAcordo, fihESDtEfAcConv, fihESDscAcConv, fihTipoFolha, fihTipoFolhaSecund, "
                sOrderBy = sOrderBy & " fihDiaInicVigenciaOrig ASC"

                ' Rows are grouped by accord date, type, effect date, description, sheet codes and
                ' origin start day; each distinct combination is one accord handled below.
                rsFichaPeriodoAnt = CR77LibLogin.HSIS.BDConexao.Execute(sFrom & sWhere1 & sWhere & sWhere2 & sWhere3 & sOrderBy)
                Do Until rsFichaPeriodoAnt.EOF
                    ' Rows without an origin start day or without an accord date carry no
                    ' prior-period group and are skipped.
                    If Not IsNull6(rsFichaPeriodoAnt.Fields("fihDiaInicVigenciaOrig").Value) And Not IsNull6(rsFichaPeriodoAnt.Fields("fihESDtAcordo").Value) Then

                        'BUSCAR CAMPO fihDataCompetOrig PARA INICIALIZAR LOOP
                        sFrom = "SELECT DISTINCT fihDataCompetOrig, fihDtInicVigenciaOrig"
                        sWhere2 = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                        sWhere2 = sWhere2 & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                        sWhere2 = sWhere2 & " AND tppCodTipoPessoa=fihTipoPessoa"
                        sWhere2 = sWhere2 & " AND fihESDtAcordo = " & CR77Lib.oLib.CR_FormatData(CStr(rsFichaPeriodoAnt.Fields("fihESDtAcordo").Value), CR77LibLogin.HSIS.BDClasse)
                        sWhere2 = sWhere2 & " AND fihESTpAcordo = " & rsFichaPeriodoAnt.Fields("fihESTpAcordo").Value
                        sWhere2 = sWhere2 & " AND fihTipoFolha = '" & rsFichaPeriodoAnt.Fields("fihTipoFolha").Value & "'"
                        sWhere2 = sWhere2 & " AND fihTipoFolhaSecund = '" & rsFichaPeriodoAnt.Fields("fihTipoFolhaSecund").Value & "'"
                        sWhere2 = sWhere2 & " AND fihDiaInicVigenciaOrig =  " & rsFichaPeriodoAnt.Fields("fihDiaInicVigenciaOrig").Value

                        sOrderBy = " ORDER BY fihDataCompetOrig ASC,  fihDtInicVigenciaOrig ASC"

                        rs_Geral_Geper = CR77LibLogin.HSIS.BDConexao.Execute(sFrom & sWhere1 & sWhere & sWhere2 & sWhere3 & sOrderBy)
                        ' This Exit Do leaves the loop over rsFichaPeriodoAnt. When one accord has
                        ' no origin competence, the remaining accords of this person are not read
                        ' either.
                        If rs_Geral_Geper.EOF Then Exit Do

                        'PERCORRE AS COMPETÊNCIAS DE ORIGEM, LENDO TODAS AS FOLHAS
                        Do Until rs_Geral_Geper.EOF

                            ' For each origin competence every matching sheet row is read in full;
                            ' GRPS is now joined through fihCodGPSOrig instead of fihCodGRPS.
                            sFrom = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
                            sWhere2 = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                            sWhere2 = sWhere2 & " AND fihCodEmpresa = grpCodEmpresa And fihCodGPSOrig = grpCodGRPS"
                            sWhere2 = sWhere2 & " AND tppCodTipoPessoa=fihTipoPessoa"
                            sWhere2 = sWhere2 & " AND fihESDtAcordo = " & CR77Lib.oLib.CR_FormatData(CStr(rsFichaPeriodoAnt.Fields("fihESDtAcordo").Value), CR77LibLogin.HSIS.BDClasse)
                            sWhere2 = sWhere2 & " AND fihESTpAcordo = " & rsFichaPeriodoAnt.Fields("fihESTpAcordo").Value
                            sWhere2 = sWhere2 & " AND fihTipoFolha = '" & rsFichaPeriodoAnt.Fields("fihTipoFolha").Value & "'"
                            sWhere2 = sWhere2 & " AND fihTipoFolhaSecund = '" & rsFichaPeriodoAnt.Fields("fihTipoFolhaSecund").Value & "'"
                            sWhere2 = sWhere2 & " AND fihDiaInicVigenciaOrig =  " & rsFichaPeriodoAnt.Fields("fihDiaInicVigenciaOrig").Value

                            sWhere2 = sWhere2 & " AND fihDataCompetOrig = " & rs_Geral_Geper.Fields("fihDataCompetOrig").Value
                            sWhere2 = sWhere2 & " AND fihDtInicVigenciaOrig = " & CR77Lib.oLib.CR_FormatData(CStr(rs_Geral_Geper.Fields("fihDtInicVigenciaOrig").Value), CR77LibLogin.HSIS.BDClasse)

                            sOrderBy = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigenciaOrig ASC"

                            rs_Geral_FicFin = CR77LibLogin.HSIS.BDConexao.Execute(sFrom & sWhere1 & sWhere & sWhere2 & sWhere3 & sOrderBy)
                            ' Each origin sheet row fills the period object, writes its items and
                            ' then saves the period if its key is new.
                            Do Until rs_Geral_FicFin.EOF

                                With oEsoS2299RemRecPAnt
                                    .DataGeracao = dData
                                    .HoraGeracao = sCodErro
                                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .Competencia = iCompetProc
                                    .chvIdentificacao = rsFolha.Fields("fihCodPessoa").Value
                                    ' dtAcConv, tpAcConv and dsc come from the accord row, while
                                    ' category, simples flag, grauExp and payment date come from
                                    ' the origin sheet row.
                                    .dtAcConv = "" & rsFichaPeriodoAnt.Fields("fihESDtAcordo").Value
                                    ' Accord types 1 to 6 map to letters A to F. Any other value
                                    ' is sent as a single space.
                                    Select Case rsFichaPeriodoAnt.Fields("fihESTpAcordo").Value
                                        Case 1
                                            .tpAcConv = "A"
                                        Case 2
                                            .tpAcConv = "B"
                                        Case 3
                                            .tpAcConv = "C"
                                        Case 4
                                            .tpAcConv = "D"
                                        Case 5
                                            .tpAcConv = "E"
                                        Case 6
                                            .tpAcConv = "F"
                                        Case Else
                                            .tpAcConv = " "
                                    End Select
                                    .compAcConv = CStr(rs_Geral_FicFin.Fields("fihEScompacconv").Value)
                                    .DtEfAcConv = "" & rsFichaPeriodoAnt.Fields("fihESDtEfAcConv").Value
                                    .dsc = CR77Lib.ESO_Valida_Texto("" & rsFichaPeriodoAnt.Fields("fihESDscAcConv").Value, 255)

                                    .ideRecPgto = sRubrica
                                    .vrRec = 0

                                    ' Example: accord date "15/01/2024", type "A" and receipt id
                                    ' "FR_2024/03_01/03/2024_1_01" give
                                    ' "15/01/2024AFR_2024/03_01/03/2024_1_01". The items copy this
                                    ' key to link to their period.
                                    .ideChavePeriodo = .dtAcConv & .tpAcConv & .ideRecPgto
                                    .ESTipoCategoria = CShort(0 & rs_Geral_FicFin.Fields("tppESTipoCategoria").Value)
                                    .ESTipoVinculo = CShort(0 & rs_Geral_FicFin.Fields("tppESTipoVinculo").Value)

                                    .CodCateg = "" & rs_Geral_FicFin.Fields("fihESCodCategOrig").Value
                                    .indSimples = CShort(0 & rs_Geral_FicFin.Fields("fihESIndSimplesOrig").Value)
                                    If rsFolha.Fields("tppESTpRegimePrev").Value = 1 Then
                                        .grauExp = CShort(rs_Geral_FicFin.Fields("fihESGrauExpOrig").Value)
                                    Else
                                        .grauExp = 0
                                    End If
                                    .dtPgto = "" & rs_Geral_FicFin.Fields("fihDataPagto").Value
                                End With

                                'ITENS DO PAGAMENTO NORMAL - FUNCIONARIO
                                If idUtlFichaRateio = 1 Then
                                    sSelect = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                                    sSelect = sSelect & " WHERE finCodPessoa = " & rs_Geral_FicFin.Fields("fihCodPessoa").Value
                                    ' These items are read from the origin sheet row, not from
                                    ' rsFolha, while chvIdentificacao still takes the current
                                    ' person.
                                    sSelect = sSelect & " AND finDataCompet = " & rs_Geral_FicFin.Fields("fihDataCompet").Value
                                    sSelect = sSelect & " AND finTipoFolha = '" & rs_Geral_FicFin.Fields("fihTipoFolha").Value & "'"
                                    sSelect = sSelect & " AND finTipoFolhaSecund = '" & rs_Geral_FicFin.Fields("fihTipoFolhaSecund").Value & "'"
                                    sSelect = sSelect & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(rs_Geral_FicFin.Fields("fihDtInicVigencia").Value), CR77LibLogin.HSIS.BDClasse)
                                    sSelect = sSelect & " AND finCaracFolha = " & rs_Geral_FicFin.Fields("fihCaracFolha").Value
                                    ' Prior-period items do not let the LIQUIDO rubric through, so
                                    ' oEsoS2299RemRecPAnt.vrRec stays at the zero set above.
                                    sSelect = sSelect & " AND finCodigoRubrica = rubCodigoRubrica"
                                    sSelect = sSelect & " AND rubESNatRub Is Not Null"
                                    sSelect = sSelect & " AND rubESNatRub <> 0 "
                                    sSelect = sSelect & " AND rubESCompEvento = 1"
                                    sSelect = sSelect & " AND finValorMonetario > 0 "
                                    rs_Geral_Rub = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)

                                    Do Until rs_Geral_Rub.EOF

                                        With oEsoS2299RemRecItPAnt
                                            .DataGeracao = dData
                                            .HoraGeracao = sCodErro
                                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                            .Competencia = iCompetProc
                                            .chvIdentificacao = rsFolha.Fields("fihCodPessoa").Value

                                            ' ideChavePeriodo is copied from the period object
                                            ' just filled, which ties each item to its accord and
                                            ' receipt.
                                            .ideChavePeriodo = oEsoS2299RemRecPAnt.ideChavePeriodo
                                            ' A competence such as 202311 becomes "2023-11".
                                            .perRef = Strings.Left(CStr(rs_Geral_Geper.Fields("fihDataCompetOrig").Value), 4) & "-" & Strings.Right(CStr(rs_Geral_Geper.Fields("fihDataCompetOrig").Value), 2)

                                            Select Case Val(0 & rs_Geral_FicFin.Fields("grpESTipoRecolhimento").Value)
                                                Case 11, 21, 22, 23
                                                    .ideEstabLotTpInsc = 3
                                                    .ideEstabLotNrInsc = rs_Geral_FicFin.Fields("grpCodCAEPF").Value
                                                Case 24
                                                    .ideEstabLotTpInsc = 2
                                                    .ideEstabLotNrInsc = rs_Geral_FicFin.Fields("filCPFNumero").Value
                                                Case 3
                                                    .ideEstabLotTpInsc = 4
                                                    .ideEstabLotNrInsc = rs_Geral_FicFin.Fields("grpCodCEIRecolhCEI").Value
                                                Case Else
                                                    .ideEstabLotTpInsc = 1
                                                    .ideEstabLotNrInsc = rs_Geral_FicFin.Fields("filCGCCompleto").Value
                                            End Select
                                            If iOrigLotacTrib = 1 Then
                                                ' Origin rows use the origin lotação or origin GPS
                                                ' columns, chosen by the same iOrigLotacTrib rule.
                                                .ideEstabLotCodLotacao = rs_Geral_FicFin.Fields("fihCodLotacaoOrig").Value
                                            Else
                                                .ideEstabLotCodLotacao = rs_Geral_FicFin.Fields("fihCodGPSOrig").Value
                                            End If
                                            .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao

                                            .codRubr = rs_Geral_Rub.Fields("finCodigoRubrica").Value
                                            .ideTabRubr = "HUMARUBR"

                                            'PEGA O VALOR DA REFERENCIA (ITEM)
                                            If rs_Geral_Rub.Fields("rubESRefDivCHDia").Value = 1 Then
                                                dValorCalculado = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("finValorReferencia").Value)))
                                                ' The hours per day come from the current sheet row
                                                ' in rsFolha, not from the origin row.
                                                dValorCalculado = CR77Lib.oLib.CR_fTrunca(Format6(dValorCalculado / rsFolha.Fields("fihHorasDia").Value, "##0.00"), 2)
                                            Else
                                                dValorCalculado = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("finValorReferencia").Value)), "##0.00"), 2)
                                            End If

                                            If rs_Geral_Rub.Fields("rubESAlimFator").Value = 1 Then
                                                .fatorRubr = dValorCalculado
                                                .vrUnit = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESVlUnit").Value)), "##0.0000"), 2)
                                            ElseIf rs_Geral_Rub.Fields("rubESAlimVlUnit").Value = 1 Then
                                                .vrUnit = dValorCalculado
                                                .fatorRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESFator").Value)), "##0.0000"), 2)
                                            Else
                                                .qtdRubr = dValorCalculado
                                                .fatorRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESFator").Value)), "##0.0000"), 2)
                                                .vrUnit = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESVlUnit").Value)), "##0.0000"), 2)
                                            End If

                                            .vrRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("finValorMonetario").Value)), "##0.0000"), 2)

                                            ' Every item is written directly; the net rubric is
                                            ' not selected here, so no row is held back.
                                            .SalvaDireto(1)
                                        End With

                                        'PASSA O PROXIMO REGISTRO
                                        rs_Geral_Rub.MoveNext()
                                    Loop

                                    'FINALIZA A GRAVAÇÃO DO RUBRICA
                                    With oEsoS2299RemRecItPAnt
                                        ' Called once per origin sheet row, after its items.
                                        .SalvaDireto(9)
                                    End With
                                Else

                                    sSelect = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                                    sSelect = sSelect & " WHERE rtlCodPessoa = " & rs_Geral_FicFin.Fields("fihCodPessoa").Value
                                    sSelect = sSelect & " AND rtlCodEmpresa = '" & rs_Geral_FicFin.Fields("fihCodEmpresa").Value & "'"
                                    sSelect = sSelect & " AND rtlNroFilial = " & rs_Geral_FicFin.Fields("fihNroFilial").Value
                                    sSelect = sSelect & " AND rtlDataCompet = " & rs_Geral_FicFin.Fields("fihDataCompet").Value
                                    sSelect = sSelect & " AND rtlTipoFolha = '" & rs_Geral_FicFin.Fields("fihTipoFolha").Value & "'"
                                    sSelect = sSelect & " AND rtlTipoFolhaSecund = '" & rs_Geral_FicFin.Fields("fihTipoFolhaSecund").Value & "'"
                                    sSelect = sSelect & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(rs_Geral_FicFin.Fields("fihDtInicVigencia").Value), CR77LibLogin.HSIS.BDClasse)
                                    sSelect = sSelect & " AND rtlCaracFolha = " & rs_Geral_FicFin.Fields("fihCaracFolha").Value
                                    rs_Geral_rtl = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)

                                    If Not rs_Geral_rtl.EOF Then
                                        sSelect = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
                                        sSelect = sSelect & " WHERE GPS_MAPA.CodEmpresa = '" & rs_Geral_FicFin.Fields("fihCodEmpresa").Value & "'"
                                        sSelect = sSelect & " AND GPS_MAPA.NroFilial = " & rs_Geral_rtl.Fields("rtlNroFilial").Value
                                        sSelect = sSelect & " AND GPS_MAPA.CodLotacao = '" & rs_Geral_rtl.Fields("rtlCodLotacao").Value & "'"
                                        sSelect = sSelect & " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                                        sSelect = sSelect & " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                                        sSelect = sSelect & " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                                        sSelect = sSelect & " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"

                                        rsMapaGps = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)
                                        If rsMapaGps.EOF Then
                                            MsgBox6("Mapa de GPS inconsistente! Empresa/filial/lotação (" & rs_Geral_FicFin.Fields("fihCodEmpresa").Value & "/" & rs_Geral_rtl.Fields("rtlNroFilial").Value & "/" & rs_Geral_rtl.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                            ' This jump leaves all three prior-period loops at
                                            ' once: the period object of this origin row is not
                                            ' saved, and the remaining accords of the person are
                                            ' not read.
                                            GoTo ProximaPessoa
                                        End If
                                    End If

                                    Do Until rs_Geral_rtl.EOF
                                        'Vai gravando cada ocorrencia da rubrica existente no rateio não-agrupado
                                        sSelect = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                                        sSelect = sSelect & " WHERE rtlCodPessoa = " & rs_Geral_FicFin.Fields("fihCodPessoa").Value
                                        sSelect = sSelect & " AND rtlCodEmpresa = '" & rs_Geral_FicFin.Fields("fihCodEmpresa").Value & "'"
                                        sSelect = sSelect & " AND rtlNroFilial = " & rs_Geral_rtl.Fields("rtlNroFilial").Value
                                        sSelect = sSelect & " AND rtlCodLotacao = '" & rs_Geral_rtl.Fields("rtlCodLotacao").Value & "'"
                                        sSelect = sSelect & " AND rtlDataCompet = " & rs_Geral_FicFin.Fields("fihDataCompet").Value

                                        sSelect = sSelect & " AND rtlTipoFolha = '" & rs_Geral_FicFin.Fields("fihTipoFolha").Value & "'"
                                        sSelect = sSelect & " AND rtlTipoFolhaSecund = '" & rs_Geral_FicFin.Fields("fihTipoFolhaSecund").Value & "'"
                                        sSelect = sSelect & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(rs_Geral_FicFin.Fields("fihDtInicVigencia").Value), CR77LibLogin.HSIS.BDClasse)
                                        sSelect = sSelect & " AND rtlCaracFolha = " & rs_Geral_FicFin.Fields("fihCaracFolha").Value

                                        sSelect = sSelect & " AND rtlCodigoRubrica = rubCodigoRubrica"
                                        sSelect = sSelect & " AND rubESNatRub Is Not Null"
                                        sSelect = sSelect & " AND rubESNatRub <> 0 "
                                        sSelect = sSelect & " AND rubESCompEvento = 1"
                                        sSelect = sSelect & " AND rtlValorMonetario > 0 "
                                        rs_Geral_Rub = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)
                                        Do Until rs_Geral_Rub.EOF

                                            With oEsoS2299RemRecItPAnt
                                                .DataGeracao = dData
                                                .HoraGeracao = sCodErro
                                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                                .Competencia = iCompetProc
                                                .chvIdentificacao = rsFolha.Fields("fihCodPessoa").Value

                                                .ideChavePeriodo = oEsoS2299RemRecPAnt.ideChavePeriodo
                                                .perRef = Strings.Left(CStr(rs_Geral_Geper.Fields("fihDataCompetOrig").Value), 4) & "-" & Strings.Right(CStr(rs_Geral_Geper.Fields("fihDataCompetOrig").Value), 2)

                                                ' As in the current-sheet split path, the
                                                ' inscription comes from the GPS map of the first
                                                ' split pair.
                                                Select Case Val(0 & rsMapaGps.Fields("grpESTipoRecolhimento").Value)
                                                    Case 11, 21, 22, 23
                                                        .ideEstabLotTpInsc = 3
                                                        .ideEstabLotNrInsc = rsMapaGps.Fields("grpCodCAEPF").Value
                                                    Case 24
                                                        .ideEstabLotTpInsc = 2
                                                        .ideEstabLotNrInsc = rsMapaGps.Fields("filCPFNumero").Value
                                                    Case 3
                                                        .ideEstabLotTpInsc = 4
                                                        .ideEstabLotNrInsc = rsMapaGps.Fields("grpCodCEIRecolhCEI").Value
                                                    Case Else
                                                        .ideEstabLotTpInsc = 1
                                                        .ideEstabLotNrInsc = rsMapaGps.Fields("filCGCCompleto").Value
                                                End Select
                                                .ideEstabLotCodLotacao = rs_Geral_Rub.Fields("rtlCodLotacao").Value
                                                .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao

                                                .codRubr = rs_Geral_Rub.Fields("rtlCodigoRubrica").Value
                                                .ideTabRubr = "HUMARUBR"

                                                'PEGA O VALOR DA REFERENCIA (ITEM)
                                                If rs_Geral_Rub.Fields("rubESRefDivCHDia").Value = 1 Then
                                                    dValorCalculado = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rtlValorReferencia").Value)))
                                                    dValorCalculado = CR77Lib.oLib.CR_fTrunca(Format6(dValorCalculado / rsFolha.Fields("fihHorasDia").Value, "##0.00"), 2)
                                                Else
                                                    dValorCalculado = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rtlValorReferencia").Value)), "##0.00"), 2)
                                                End If

                                                If rs_Geral_Rub.Fields("rubESAlimFator").Value = 1 Then
                                                    .fatorRubr = dValorCalculado
                                                    .vrUnit = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESVlUnit").Value)), "##0.0000"), 2)
                                                ElseIf rs_Geral_Rub.Fields("rubESAlimVlUnit").Value = 1 Then
                                                    .vrUnit = dValorCalculado
                                                    .fatorRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESFator").Value)), "##0.0000"), 2)
                                                Else
                                                    .qtdRubr = dValorCalculado
                                                    .fatorRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESFator").Value)), "##0.0000"), 2)
                                                    .vrUnit = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rubESVlUnit").Value)), "##0.0000"), 2)
                                                End If

                                                .vrRubr = CR77Lib.oLib.CR_fTrunca(Format6(CR77Lib.oLib.CR_fFormataValor(CStr(rs_Geral_Rub.Fields("rtlValorMonetario").Value)), "##0.0000"), 2)

                                                .SalvaDireto(1)
                                            End With

                                            'PASSA O PROXIMO REGISTRO
                                            rs_Geral_Rub.MoveNext()
                                        Loop
                                        'FINALIZA A GRAVAÇÃO DO RUBRICA
                                        With oEsoS2299RemRecItPAnt
                                            ' Here SalvaDireto(9) runs once per lotação inside the
                                            ' split loop, whereas the current-sheet split path
                                            ' calls it once after all lotações.
                                            .SalvaDireto(9)
                                        End With
                                        rs_Geral_rtl.MoveNext()
                                    Loop
                                End If

                                With oEsoS2299RemRecPAnt
                                    ' The period is saved after its items, and only once per key,
                                    ' since several origin sheets can share the same accord.
                                    If .BuscaChave() = False Then
                                        .Salva(1)
                                    End If
                                End With

                                rs_Geral_FicFin.MoveNext()
                            Loop

                            rs_Geral_Geper.MoveNext()
                        Loop
                    End If

                    rsFichaPeriodoAnt.MoveNext()
                Loop
                'FIM PERIODO ANTERIOR----------------------------------------------------------

ProximaPessoa:
                ' Reached for every rsFolha row, also through the GoTo jumps. Progress therefore
                ' counts sheet rows, not people, and the outer loop always advances.
                iContProc = iContProc + 1
                CR77Lib.oProgresso.CR_iTituloProcesso = "Processando ..."
                ' CShort rounds half to even: row 13 of 40 gives 32.5 and is shown as 32.
                CR77Lib.oProgresso.CR_SetProgresso("Desligamento (S-2299)...", CShort(iContProc * dPassoProgresso))
                ' DoEvents6 lets the form repaint and handle queued events between rows; the
                ' button is disabled, so another click cannot start a second run.
                DoEvents6()
                rsFolha.MoveNext()
            Loop

        End If

        'FIM
        txeCompet.Text = ""
        ' Clearing the field first makes this assignment raise a Change event even when the text
        ' is the same. Each Change runs txeCompet_Change, which reloads the list through
        ' sCarregaLista, so the list ends up showing the competence just generated.
        txeCompet.Text = txeCompetFiltro.Text
        ' The generation date and time line appears only when at least one header was written; the
        ' total below is written in every case.
        If iContLinha <> 0 Then
            oResumo.CR_GravaTexto("Geração " & dData & " - " & sCodErro)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total de Registros Processados...........: " & iContLinha)
        oResumo.CR_GravaTexto(" ")

        ' The closing line reads the clock again, so it shows the end time, not the generation
        ' time held in sCodErro.
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        ' Shown even when no record was written; the total then reads 0.
        oResumo.CR_ExibeResumo(True)

        If iArq <> 0 Then FileClose6(iArq)
        ' The summary object is released after display; the next click creates a new one.
        oResumo = Nothing

' Common exit for early stops, the normal end and the error handler. It restores the button, the
' progress window and the cursor.
Fim:
        Me.cmdAtualizacao.Enabled = True
        ' CR_Termina runs on every path through Fim, including stops before the progress window
        ' was set up.
        CR77Lib.oProgresso.CR_Termina()
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' Exit Sub keeps the normal path from running on into Trata_Erro.
        Exit Sub

Trata_Erro:
        ' The error is shown, then Resume Fim clears it and restores the UI. Records saved before
        ' the error stay saved.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Desligamento (S-2299)", 0)
        Resume Fim
        Resume
    End Sub

End Class
