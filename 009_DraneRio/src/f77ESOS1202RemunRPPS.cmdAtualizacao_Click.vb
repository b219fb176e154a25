' Generates the S-1202 records for one competence when the update button is pressed, and writes
' them through the oEsoS1202* objects that Form_Load connected to the database. The run first
' checks privilege and open sheets. It then turns the selections in lstDados(0–3) and the ticked
' rows of grCot into module arrays and SQL fragments, and reads the company and branch parameters.
' It queries the distinct CPFs that match and, for each CPF, saves process, header, receipt, item,
' health-plan and earlier-period rows. Every row of one run carries the date and time stamp taken
' before the loop, and GridHeader_Click later uses that stamp to find a record again.
Imports VBLibrary

Partial Class f77ESOS1202RemunRPPS
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Expects grCot to list the competence's sheets, with picOk in column 2 on the chosen rows as
    ''' grCot_Click sets it. The filter lists lstDados(0–3) must hold items that start with a code
    ''' followed by a dash. All SQL is built by joining text fragments, so each fragment keeps its
    ''' leading space, and the order in which they are joined matters.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        Dim rsTC1246 As ADODB.Recordset
        Dim rsTetoPrev As ADODB.Recordset
        Dim rsMapaGPS As ADODB.Recordset
        Dim rsBenef As ADODB.Recordset
        Dim rsRubrBenef As ADODB.Recordset

        Dim sDiretorio As String
        Dim sMsg As Object
        Dim sSql As String
        Dim sSql1 As String

        Dim iRet As Integer
        Dim iNroLinhas As Integer
        Dim dPercProgresso As Double

        Dim ltime As Double
        Dim dDataRef As Date
        Dim sHoraRef As String


        Dim vtCodFilial() As Short
        Dim vtCodLotacao() As String
        Dim vtCodTipoPessoa() As String
        Dim vtCodPessoa() As Integer

        Dim sCPFTrab As String
        Dim iCodPessoa As Integer
        Dim sCodPessoaAtiva As String
        Dim iPos As Short

        Dim iTpFolha As Short
        Dim iFilSel As Short
        Dim iRowSel As Short
        Dim vtMatr() As String
        Dim vbOk As Object
        Dim iContRegsTemp As Integer
        Dim sOrdemCriterio As String

        Dim iNroDepend As Short
        Dim iMesApur As Short
        Dim iAnoApur As Short
        Dim iUltDiaMes As Short
        Dim sDtAux As String
        Dim iFolhaReferencia As Short
        Dim dReferencia As Double
        Dim ADataCompet As String
        Dim rsRubricaPagtos As ADODB.Recordset

        Dim iOrd As Short
        Dim sReciboRetorno As String
        Dim sChaveEmp As String
        Dim sNomeEmpr As String
        Dim iContTotEmpr As Integer
        Dim sPerRef As String
        Dim iAnoComp As Integer
        Dim iTpFol As Short
        Dim rsHeaderPa As ADODB.Recordset
        Dim sSqlPa As String
        Dim sSql2Pa As String
        Dim sSql3Pa As String
        Dim sSemValidade As String
        Dim rsComplem As ADODB.Recordset
        Dim sSql2Comp1Pa As String
        Dim sSqlComp1Pa As String
        Dim rsCompl As ADODB.Recordset
        Dim sRescisao As String

        Dim rsFichaFinancComp1Pa As ADODB.Recordset
        Dim sSql3Comp1Pa As String
        Dim sSql6 As String

        Dim iFlhRes As Short


        On Error GoTo Erro_cmdAtualizacao_Click

        ' Without the change privilege for the screen's privilege set (lsUsrPrivInd, set in
        ' Form_Load), the method ends before anything is locked, logged or written.
        If CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.PRIVILEGIO_ALTERACAO, 0) = False Then
            Exit Sub
        End If

        ' When CR_f77CtrGerEventoPrevio returns True for "S-1202", generation stops here. Any
        ' message comes from that call, not from this method.
        If (oModObj.CR_f77CtrGerEventoPrevio("S-1202") = True) Then
            Exit Sub
        End If

        If iFlhRes <> 0 Then
            FileClose(iFlhRes)
        End If

        ' A new summary object is created for each run, so no text from an earlier run carries
        ' over. Its header lines are written before the checks that can end the run. The summary
        ' is shown only at TrataEventos, so an Exit Sub before the hourglass is set leaves it
        ' unshown.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1202_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.NOMEARQUIVO_ESTACAO
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1202"

            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' This line is summary text only. It pads the station number to four digits, so
            ' station 7 prints as "Log_S1202_0007.txt".
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1202_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")

            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' FolhaAberta starts False, and only the open-sheet scan below can set it to True.
        FolhaAberta = False

        ' The competence is validated only when all six digits are typed, so a shorter entry
        ' passes this point unchecked. Because ClipText has six characters here, joining its first
        ' four and last two rebuilds the same text, for example "202405".
        If Len(Me.txeCompetFiltro.ClipText) = 6 Then
            sSemValidade = Strings.Left(Me.txeCompetFiltro.ClipText, 4) & Strings.Right(Me.txeCompetFiltro.ClipText, 2)

            If oLib.CR_fValidaCompetencia(sSemValidade) <> CRLib80.crEnumValCompetencia.VALCOMPET_OK Then
                oErr.CR_Msg(535, CRErro80.CRENUMSEVERIDADE.ERRO_FATAL, "Crítica")
                Me.txeCompetFiltro.SetFocus()
                Exit Sub
            End If
        End If

        'Filtra filiais
        '...............
        ReDim vtCodFilial(0)

        ' Selected branch codes go into vtCodFilial from position 1, and position 0 stays unused,
        ' so UBound equals the number of selections. The code is the text before the first dash,
        ' so "12 - Centro" gives 12. An item with no dash gives Left a length of -1, which raises
        ' an error and ends in the handler.
        If Me.lstDados(0).SelCount > 0 Then
            iFilSel = 0
            For iRowSel = 0 To Me.lstDados(0).ListCount - 1
                If Me.lstDados(0).Selected(iRowSel) Then
                    iFilSel = iFilSel + 1
                    ReDim Preserve vtCodFilial(iFilSel)
                    vtCodFilial(iFilSel) = Val(Trim(Strings.Left(Me.lstDados(0).List(iRowSel), InStr(Me.lstDados(0).List(iRowSel), "-") - 1)))
                End If
            Next iRowSel
        End If

        'Filtra as lotações
        '...............
        ReDim vtCodLotacao(0)

        ' Lotation codes are kept as trimmed text because they are later quoted inside the IN
        ' list, unlike the numeric branch and person codes.
        If Me.lstDados(1).SelCount > 0 Then
            iFilSel = 0
            For iRowSel = 0 To Me.lstDados(1).ListCount - 1
                If Me.lstDados(1).Selected(iRowSel) Then
                    iFilSel = iFilSel + 1
                    ReDim Preserve vtCodLotacao(iFilSel)
                    vtCodLotacao(iFilSel) = Trim(Strings.Left(Me.lstDados(1).List(iRowSel), InStr(Me.lstDados(1).List(iRowSel), "-") - 1))
                End If
            Next iRowSel
        End If

        'Tipos de Pessoa
        '................
        ReDim vtCodTipoPessoa(0)

        ' An empty selection here means every person type in the list, unlike the other lists. So
        ' the person-type IN filter is added whenever the list has items, even when the user picks
        ' none.
        If Me.lstDados(2).SelCount > 0 Then
            iFilSel = 0
            For iRowSel = 0 To Me.lstDados(2).ListCount - 1
                If Me.lstDados(2).Selected(iRowSel) Then
                    iFilSel = iFilSel + 1
                    ReDim Preserve vtCodTipoPessoa(iFilSel)
                    vtCodTipoPessoa(iFilSel) = Trim(Strings.Left(Me.lstDados(2).List(iRowSel), InStr(Me.lstDados(2).List(iRowSel), "-") - 1))
                End If
            Next iRowSel
        Else
            iFilSel = 0
            For iRowSel = 0 To Me.lstDados(2).ListCount - 1
                iFilSel = iFilSel + 1
                ReDim Preserve vtCodTipoPessoa(iFilSel)
                vtCodTipoPessoa(iFilSel) = Trim(Strings.Left(Me.lstDados(2).List(iRowSel), InStr(Me.lstDados(2).List(iRowSel), "-") - 1))
            Next iRowSel
        End If

        'Filtra as pessoas
        '...............
        ReDim vtCodPessoa(0)

        ' The person code comes from the last ten characters of the item, so an item ending in
        ' "0000001234" gives 1234. Items must end with that fixed-width code, or Val reads part of
        ' the description.
        If Me.lstDados(3).SelCount > 0 Then
            iFilSel = 0
            For iRowSel = 0 To Me.lstDados(3).ListCount - 1
                If Me.lstDados(3).Selected(iRowSel) Then
                    iFilSel = iFilSel + 1
                    ReDim Preserve vtCodPessoa(iFilSel)
                    vtCodPessoa(iFilSel) = Val(Strings.Right(Me.lstDados(3).List(iRowSel), 10))
                End If
            Next iRowSel
        End If

        ' Option 0 is the monthly run and option 1 the thirteenth-salary run, and one of them must
        ' be set. For a filter of 202405, the monthly case gives iFolhaReferencia 1 and period
        ' "2024-05". The thirteenth case gives "202413", iFolhaReferencia 2 and period "2024".
        If opTpApur(0).Value = False And opTpApur(1).Value = False Then
            MsgBox("Defina o tipo de apuração (Mensal ou 13º Salário)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        ElseIf opTpApur(0).Value = True Then
            ADataCompet = Me.txeCompetFiltro.ClipText
            iFolhaReferencia = 1
            sPerRef = Strings.Left(Me.txeCompetFiltro.ClipText, 4) & "-" & Strings.Right(Me.txeCompetFiltro.ClipText, 2)
        Else
            ADataCompet = Strings.Left(Me.txeCompetFiltro.ClipText, 4) & "13"
            iFolhaReferencia = 2
            sPerRef = Strings.Left(Me.txeCompetFiltro.ClipText, 4)
        End If

        ' iAnoComp holds the whole six-digit value, for example 202405 or 202413, not only a year.
        ' It is the Competencia of every record saved in this run.
        iAnoComp = CInt(ADataCompet)

        ' First pass over grCot, covering every listed row, ticked or not. For each sheet,
        ' CR_f77GetFolhaProcesso is called with 61 or 62 (6 followed by iFolhaReferencia) and with
        ' the code made from the first two and last two characters of column 0. Unless the result
        ' is 2, the hidden column 6 must start with "1". Any other start marks an open sheet.
        iTpFol = 0
        For iRowSel = 1 To Me.grCot.Rows - 1
            Me.grCot.Row = iRowSel

            Me.grCot.Col = 0
            If Me.grCot.Text <> "" Then
                iRet = oModObj.CR_f77GetFolhaProcesso(Val(6 & iFolhaReferencia), "000", Strings.Left(Me.grCot.Text, 2) & Strings.Right(Me.grCot.Text, 2))
                If iRet <> 2 Then
                    Me.grCot.Col = 6
                    If Strings.Left(Me.grCot.Text, 1) = "1" Then
                        If FolhaAberta = False Then
                            FolhaAberta = False
                        End If
                    Else
                        FolhaAberta = True
                    End If
                End If
            End If
        Next iRowSel

        ' When the application path ends in "2.4\PRJ", the open-sheet check below is skipped and
        ' the run goes on even with open sheets.
        If Strings.Right(VisualBasic6_Support.App6.Path, 7) <> "2.4\PRJ" Then
            If FolhaAberta = True Then
                MsgBox("Há folhas vinculadas ao eSocial no Cadastro de Folhas não encerradas nesta competência. É necessário que todas as folhas estejam encerradas!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If
        End If

        'Carrega as folhas a processar
        iTpFol = 0
        ' Second pass: each row with picOk in column 2 adds one entry to the module arrays
        ' vtCodFolha, vtCompetFolha, vtDtInicVigencia, vtDtFimVigencia, vtTpFol and vtCaracFolha.
        ' These arrays are 1-based and share the same index. ReDim Preserve to the running count
        ' leaves their upper bound equal to the number of ticked sheets, and the SQL loops below
        ' depend on that.
        For iRowSel = 1 To Me.grCot.Rows - 1
            Me.grCot.Row = iRowSel

            Me.grCot.Col = 2
            If Me.grCot.CellPicture Is Me.picOk.Picture Then
                iTpFol = iTpFol + 1

                ReDim Preserve vtCodFolha(iTpFol)
                ReDim Preserve vtCompetFolha(iTpFol)
                ReDim Preserve vtDtInicVigencia(iTpFol)
                ReDim Preserve vtDtFimVigencia(iTpFol)
                ReDim Preserve vtTpFol(iTpFol)
                ReDim Preserve vtCaracFolha(iTpFol)

                Me.grCot.Col = 0
                ' The sheet code drops the dot, so "01.05" becomes "01" plus "05", giving "0105".
                ' A column 0 text with no dot gives Left a length of -1 and raises an error.
                iPos = InStr(Me.grCot.Text, ".")

                vtCodFolha(iTpFol) = Strings.Left(Me.grCot.Text, iPos - 1) & Strings.Right(Me.grCot.Text, 2)

                Me.grCot.Col = 3
                vtDtInicVigencia(iTpFol) = Me.grCot.Text

                ' vtCompetFolha is the year and zero-padded month of the start date in column 3,
                ' so a sheet starting in May 2024 gives "202405".
                vtCompetFolha(iTpFol) = Year(Me.grCot.Text) & Format(Month(Me.grCot.Text), "0#")
                Me.grCot.Col = 4
                vtDtFimVigencia(iTpFol) = Me.grCot.Text

                Me.grCot.Col = 5
                ' The sheet type decides how the SQL below matches this sheet. Type 2 sheets are
                ' matched by code and character only, and all other types are also matched by
                ' their start and end dates.
                iTpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, vtCodFolha(iTpFol))

                vtTpFol(iTpFol) = iTpFolha

                vtCaracFolha(iTpFol) = CR_fCaracFolhaNum(Me.grCot.Text, iTpFolha)

                ' A result of 2 means the ticked sheet is not marked for eSocial in the sheet
                ' register. Answering No ends the whole run, and answering Yes keeps the sheet in
                ' the arrays.
                iRet = oModObj.CR_f77GetFolhaProcesso(Val(6 & iFolhaReferencia), "000", vtCodFolha(iTpFol))
                If iRet = 2 Then
                    Me.grCot.Col = 0
                    sDiretorio = Me.grCot.Text
                    Me.grCot.Col = 1
                    sNomeEmpr = Me.grCot.Text

                    sMsg = "A folha " & sDiretorio & " - " & sNomeEmpr & " NÃO está assinalada no Cadastro de Folhas"
                    sMsg = sMsg & " como integrando a geração do eSocial! Prossegue assim mesmo?"

                    vbOk = MsgBox(sMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso")
                    If vbOk = MsgBoxResult.Yes Then
                    Else
                        Exit Sub
                    End If
                End If

            Else
                're-processa as folhas nao selecionadas para verificar duplicidade
                Me.grCot.Col = 0
                ' Rows with an empty column 0 are filler and are passed over. An unticked sheet
                ' that returns 1 is marked for eSocial but left out of this run, and the user must
                ' confirm that or stop the run.
                If Me.grCot.Text <> "" Then
                    iPos = InStr(Me.grCot.Text, ".")
                    sDiretorio = Strings.Left(Me.grCot.Text, iPos - 1) & Strings.Right(Me.grCot.Text, 2)

                    iRet = oModObj.CR_f77GetFolhaProcesso(Val(6 & iFolhaReferencia), "000", sDiretorio)
                    If iRet = 1 Then
                        Me.grCot.Col = 0
                        sDiretorio = Me.grCot.Text
                        Me.grCot.Col = 1
                        sNomeEmpr = Me.grCot.Text

                        sMsg = "A folha " & sDiretorio & " - " & sNomeEmpr & " está assinalada no Cadastro de Folhas"
                        sMsg = sMsg & " como integrando a geração do eSocial! Prossegue assim mesmo?"

                        vbOk = MsgBox(sMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso")
                        If vbOk = MsgBoxResult.Yes Then
                        Else
                            Exit Sub
                        End If
                    End If
                End If
            End If

        Next iRowSel

        ' With no sheet ticked, the run stops with message 267. Passing this check guarantees that
        ' UBound(vtCodFolha) is at least 1 when the sheet filter is built.
        If iTpFol = 0 Then
            oErr.CR_Msg(267, CRErro80.CRENUMSEVERIDADE.ERRO_FATAL, "Crítica")
            Exit Sub
        End If

        ' Personnel-module options 33 and 38 fill the module fields iGrpRubMVinc and iCmpUsrMVinc.
        ' A failed read gives 0, and so does non-numeric text, through Val.
        If oFAD.CR_fGetOpcaoModulo(TipoModulo.Pessoal, 33, sParam) = True Then
            iGrpRubMVinc = Val(Trim(sParam))
        Else
            iGrpRubMVinc = 0
        End If

        If oFAD.CR_fGetOpcaoModulo(TipoModulo.Pessoal, 38, sParam) = True Then
            iCmpUsrMVinc = Val(Trim(sParam))
        Else
            iCmpUsrMVinc = 0
        End If

        ' Year and month come from the typed filter and are converted to Short on assignment. The
        ' sDtAux texts are built in dd/mm/yyyy form, and the second one uses the month's last day
        ' as returned by CR_fUltimoDiaMes.
        iAnoApur = Strings.Left(Me.txeCompetFiltro.ClipText, 4)
        iMesApur = Strings.Right(Me.txeCompetFiltro.ClipText, 2)

        sDtAux = "01/" & Format(iMesApur, "0#") & "/" & iAnoApur
        sDtAux = VB6Methods.Format6(sDtAux, "dd/mm/yyyy", 0, 0)

        iUltDiaMes = oLib.CR_fUltimoDiaMes(iMesApur, iAnoApur)
        sDtAux = iUltDiaMes & "/" & Format(iMesApur, "0#") & "/" & iAnoApur
        sDtAux = VB6Methods.Format6(sDtAux, "dd/mm/yyyy", 0, 0)

        ' Waits, sleeping 50 ms per turn, until Timer has moved more than one second past ltime
        ' before the stamp is taken. Records of a run are told apart by date and hh:mm:ss, so the
        ' wait keeps this run's stamp from sharing a second with one taken just before. If Timer
        ' falls back at midnight, the second condition ends the loop.
        ltime = VB6Methods.Timer6()
        While VB6Methods.Timer6() <= ltime + 1 AndAlso VB6Methods.Timer6() >= ltime
            System.Threading.Thread.Sleep(50)
        End While

        ' dDataRef and sHoraRef form the run's stamp. It goes into every record saved below and
        ' into the summary's generation line, so a run at 14:03:27 stores "14:03:27".
        dDataRef = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        sHoraRef = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        iContTotEmpr = 0

        ' The company type from CR_BuscaEmpresas decides between CNPJ and CPF for the inscription
        ' number. A failed lookup jumps to TrataEventos, so the summary is shown with a total of
        ' 0.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()

            If .CR_Retorno = 0 Then
                sTipoEmpresa = .CR_TipoEmpresa
            Else
                GoTo TrataEventos
            End If
        End With

        ' eSocial company parameter 1 names the employer branch. Val turns a missing or
        ' non-numeric value into 0, which stops the run with a message.
        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        If iFilialResp = 0 Then
            Call MsgBox("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' The branch lookup is made with Habilitado 9. Type 1 companies use the full CNPJ
        ' (CGCCompleto), and all other types use the CPF. If the lookup fails, sNrInEmpresa keeps
        ' whatever value it already held.
        With oFilial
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

        ' Branch parameter 1 gives dtIniValidade. lCompetIniVal joins its first four and last two
        ' characters, so a value of "2021-07" would give "202107". oParFil is reused for the next
        ' parameters, and each time company, branch and sequence are set again before MontaSet.
        With oParFil
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial
            .FilNroSequencial = 1
            .MontaSet()

            If .Retorno = 0 Then
                dtIniValidade = .FilConteudoParam
                lCompetIniVal = Strings.Left(.FilConteudoParam, 4) & Strings.Right(.FilConteudoParam, 2)
            End If
        End With

        'Parâmetro de filial 20: Natureza Jurídica
        '..........................................
        With oParFil
            ' The legal-nature code read here decides, at the inscription step, whether the full
            ' number or only its first eight characters is sent.
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()

            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If
        End With
        'Fim - Parâmetro de filial 20: Natureza Jurídica


        'Define o ambiente: Produção ou Homologação - 5.0
        '.................................................
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Parameter 630 is the environment code. It fills tpAmb of every header, and the value
            ' "2" turns on the registration check for each CPF. If the parameter is missing, the
            ' run stops.
            .FilNroSequencial = 630
            .MontaSet()

            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                Call MsgBox("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
                Exit Sub
            End If
        End With

        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 650 'Utiliza rateio por lotação ?
            .MontaSet()

            If .Retorno = 0 Then
                idUtlFichaRateio = Val(.FilConteudoParam)
            End If
        End With

        ' Parameter 650 chooses where item values come from. A value of 1 reads
        ' FICHAFINANC_DETALHE, and any other accepted value reads RATEIO_LOTAC. A value of 0,
        ' which Val also gives for empty text, stops the run, and so does 2. The message for 2
        ' shows iMetodoRateio, read from module option 8 in Form_Load. If the lookup fails,
        ' idUtlFichaRateio keeps its earlier value.
        If idUtlFichaRateio = 0 Then
            Call MsgBox("Informe o parametro de Filial nº 650!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        ElseIf idUtlFichaRateio = 2 Then
            Call MsgBox("O tipo de rateio ativado não se adequa a este tipo de Sefip Rateada. Método: (" & iMetodoRateio & ")", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        'Parâmetro global 1: Tipo Matricula
        '............................................
        With oParGlo
            ' Global parameter 1 sets how matricula and matrESocial are built. A value of 1 uses
            ' the external number, 2 the registration number and 3 the company code plus a
            ' 12-digit person code. Any other value calls CR_f77GetMatrESocial.
            .GloNroSequencial = 1
            .TotalSet = False
            .MontaSet()

            If .Retorno = 0 Then
                iTipoMatricula = Val(.GloConteudoParam)
            End If
        End With

        ' From here on, every path, including the error handler, ends at TrataEventos.
        ' TrataEventos restores the pointer, re-enables this button and shows the summary.
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Me.cmdAtualizacao.Enabled = False

        ' sSql selects one row per CPF. sSql1 is the WHERE clause that holds all the filters. The
        ' detail queries below reuse it unchanged, placing their own table lists before it and
        ' their extra conditions after it, so it must keep starting with " WHERE".
        sSql = "SELECT Distinct pfiCPFNumeroDigito"
        sSql = sSql & " FROM MATRICULA_EXTERNA, PESSOA_FISICA,PESSOA_FIS_FUNC,"
        sSql = sSql & " FICHAFINANC_HEADER, TIPOFOLHA"

        sSql1 = " WHERE fihCodEmpresa = '" & HSIS.CodEmpresa & "'"
        sSql1 = sSql1 & " AND fihCodPessoa =  pfiCodPessoa"
        sSql1 = sSql1 & " AND fihCodPessoa =  pffCodPessoa"
        sSql1 = sSql1 & " AND mteCandidato = 0"
        sSql1 = sSql1 & " AND mteCodEmpresa = fihCodEmpresa"
        sSql1 = sSql1 & " AND mteCodPessoa =  fihCodPessoa"
        sSql1 = sSql1 & " AND fihTipoFolhaSecund = tflCodFolha"

        ' The competence goes in unquoted as a number, for example 202405. The thirteenth-salary
        ' run also filters on the typed competence here, not on ADataCompet.
        sSql1 = sSql1 & " AND fihDataCompet = " & Me.txeCompetFiltro.ClipText

        ' Sheet filter: the first sheet opens " AND ((", each later sheet adds " OR (", and the
        ' parenthesis added after the loop closes the group. With sheet A of type 1 and sheet B of
        ' type 2, the result is AND ((A by code, start, end and character) OR (B by code and
        ' character)).
        For iOrd = 1 To UBound(vtCodFolha)
            If iOrd = 1 Then
                If vtTpFol(iOrd) <> 2 Then
                    sSql1 = sSql1 & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iOrd) & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iOrd), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iOrd), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iOrd) & ")"
                Else
                    sSql1 = sSql1 & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iOrd) & "' AND fihCaracFolha = " & vtCaracFolha(iOrd) & ")"
                End If
            ElseIf vtTpFol(iOrd) <> 2 Then
                sSql1 = sSql1 & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iOrd) & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iOrd), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iOrd), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iOrd) & ")"
            Else
                sSql1 = sSql1 & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iOrd) & "' AND fihCaracFolha = " & vtCaracFolha(iOrd) & ")"
            End If
        Next iOrd

        If UBound(vtCodFolha) > 0 Then
            sSql1 = sSql1 & ") "
        End If

        ' sSql6 repeats the company, competence and sheet conditions, but without WHERE and
        ' without the branch, lotation, type and person filters.
        ' CR_f77BuscaCodPessoaAtivaFFPeloCPF uses it to find a CPF's active persons.
        sSql6 = ""
        sSql6 = sSql6 & " AND fihCodEmpresa = '" & HSIS.CodEmpresa & "'"

        sSql6 = sSql6 & " AND fihDataCompet = " & Me.txeCompetFiltro.ClipText

        For iOrd = 1 To UBound(vtCodFolha)
            If iOrd = 1 Then
                If vtTpFol(iOrd) <> 2 Then
                    sSql6 = sSql6 & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iOrd) & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iOrd), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iOrd), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iOrd) & ")"
                Else
                    sSql6 = sSql6 & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iOrd) & "' AND fihCaracFolha = " & vtCaracFolha(iOrd) & ")"
                End If
            ElseIf vtTpFol(iOrd) <> 2 Then
                sSql6 = sSql6 & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iOrd) & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iOrd), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iOrd), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iOrd) & ")"
            Else
                sSql6 = sSql6 & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iOrd) & "' AND fihCaracFolha = " & vtCaracFolha(iOrd) & ")"
            End If
        Next iOrd

        If UBound(vtCodFolha) > 0 Then
            sSql6 = sSql6 & ") "
        End If

        ' Branch and person codes go in as bare numbers, for example " AND fihNroFilial In (1,3)",
        ' while lotation and person-type codes are quoted. Each of these IN lists is added only
        ' when its list has a selection.
        If Me.lstDados(0).SelCount > 0 Then
            For iOrd = 1 To UBound(vtCodFilial)
                If iOrd = 1 Then
                    sSql1 = sSql1 & " AND fihNroFilial In (" & vtCodFilial(iOrd)
                Else
                    sSql1 = sSql1 & "," & vtCodFilial(iOrd)
                End If
            Next iOrd
            sSql1 = sSql1 & ")"
        End If

        If Me.lstDados(1).SelCount > 0 Then
            For iOrd = 1 To UBound(vtCodLotacao)
                If iOrd = 1 Then
                    sSql1 = sSql1 & " AND fihCodLotacao In ('" & vtCodLotacao(iOrd) & "'"
                Else
                    sSql1 = sSql1 & ",'" & vtCodLotacao(iOrd) & "'"
                End If
            Next iOrd
            sSql1 = sSql1 & ")"
        End If

        ' This filter needs no SelCount test, because vtCodTipoPessoa holds either the selection
        ' or every item. The closing parenthesis is added only when the array has at least one
        ' entry, which keeps the SQL balanced for an empty list.
        For iOrd = 1 To UBound(vtCodTipoPessoa)
            If iOrd = 1 Then
                sSql1 = sSql1 & " AND fihTipoPessoa In ('" & vtCodTipoPessoa(iOrd) & "'"
            Else
                sSql1 = sSql1 & ",'" & vtCodTipoPessoa(iOrd) & "'"
            End If
        Next iOrd

        If UBound(vtCodTipoPessoa) > 0 Then
            sSql1 = sSql1 & ")"
        End If

        If Me.lstDados(3).SelCount > 0 Then
            For iOrd = 1 To UBound(vtCodPessoa)
                If iOrd = 1 Then
                    sSql1 = sSql1 & " AND fihCodPessoa In (" & vtCodPessoa(iOrd)
                Else
                    sSql1 = sSql1 & "," & vtCodPessoa(iOrd)
                End If
            Next iOrd
            sSql1 = sSql1 & ")"
        End If

        sOrdemCriterio = " ORDER BY pfiCPFNumeroDigito ASC"

        ' When no CPF matches, message 289 is shown and the run goes straight to the summary.
        rsTC1246 = HSIS.BDConexao.Execute(sSql & sSql1 & sOrdemCriterio)

        If rsTC1246.EOF Then
            oErr.CR_Msg(289, CRErro80.CRENUMSEVERIDADE.ERRO_FATAL, "Crítica")
            GoTo TrataEventos
        End If

        ' If CR_SetProgresso returns CD_ERRO, the run skips to TrataEventos before any record is
        ' written.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Remuneração do Trabalhador RPPS (S-1202)"
            .CR_iTituloProcesso = "Processando..."
            If .CR_SetProgresso("", 0) = CDONET.CD_ERRO Then
                GoTo TrataEventos
            End If
        End With

        ' The recordset is walked once to count CPFs, and the same query is then run again to
        ' start from the first row.
        iNroLinhas = 0

        While rsTC1246.EOF = False
            iNroLinhas = iNroLinhas + 1
            rsTC1246.MoveNext()
        End While

        ' The step per CPF is 100 divided by the count, so 40 CPFs advance the bar by 2.5 each.
        ' The division is skipped at zero.
        If iNroLinhas Then
            dPercProgresso = 100 / iNroLinhas
            iContRegsTemp = 0
        End If

        iContRegsTemp = 0

        FechaRecordset(rsTC1246)
        ' The recordset is closed through FechaRecordset before the query runs again, so the
        ' counting pass leaves nothing open.
        rsTC1246 = HSIS.BDConexao.Execute(sSql & sSql1 & sOrdemCriterio)

        ' Main loop, one pass per CPF. Every way out of a CPF, whether skipped or finished, lands
        ' at ProxrsTC1246, so the progress update and MoveNext always happen.
        While rsTC1246.EOF = False
            'Verificar se o CPF do trabalhador está consistido no Quadro de Funcionários
            sCPFTrab = "" & rsTC1246.Fields("pfiCPFNumeroDigito").Value

            ' A blank CPF is skipped and nothing is saved for it, though it still counts toward
            ' progress.
            If Trim(sCPFTrab) = "" Then
                GoTo ProxrsTC1246
            End If

            ' oEsoS1202Rem is filled now but saved only after the detail query returns rows. It
            ' carries the run stamp, company, competence and CPF, which GridHeader_Click uses,
            ' together with the branch, to find it again.
            With oEsoS1202Rem
                .DataGeracao = dDataRef
                .HoraGeracao = sHoraRef
                .CodEmpresa = HSIS.CodEmpresa
                .Competencia = iAnoComp

                .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value

                ' The return value drives three cases. A value of 0 skips the CPF. A value of 1
                ' uses the single person code returned in iCodPessoa. Any other value uses the
                ' comma-separated codes in sCodPessoaAtiva, which the Split and the IN clause
                ' below rely on.
                iPos = oModObj.CR_f77BuscaCodPessoaAtivaFFPeloCPF(rsTC1246.Fields("pfiCPFNumeroDigito").Value, sSql6, iCodPessoa, sCodPessoaAtiva)

                ' The fields are cleared before skipping so that no values from the previous CPF
                ' stay in the shared object.
                If iPos = 0 Then
                    .NroFilial = 0
                    .nisTrab = ""
                    .nomeTrab = ""
                    iCodPessoa = 0
                    .CodPessoa = 0
                    .chvIdentificacao = 0
                    .matricula = 0
                    .ESTipoCategoria = 0
                    .ESTipoVinculo = 0

                    GoTo ProxrsTC1246
                Else
                    ' oCadPes is loaded here, and the process records below read it again, so it
                    ' must still hold this CPF's data when they run.
                    With oCadPes
                        .CR_iPessoaFisica = True
                        .CR_EEMCodEmpresa = HSIS.CodEmpresa
                        .CR_EEMCodPessoa = iCodPessoa
                        .CR_BuscaDadosPessoais()
                        .CR_BuscaDadosFuncionais()
                    End With

                    .NroFilial = oCadPes.CR_EEMNroFilial

                    .nisTrab = oCadPes.CR_PFIPISNumeroDigito

                    .nomeTrab = ESO_Valida_Texto((oCadPes.CR_EEMNomeExtenso), 60)

                    With oTpPess
                        .SetTotal = False
                        .CodTipoPessoa = oCadPes.CR_PESTipoPessoa
                        .MontaSet()
                    End With

                    ' In environment "2", a CPF whose person type does not have link type 3 must
                    ' pass CR_f77VerificaCadeSocial. Otherwise it is skipped before anything is
                    ' saved for it.
                    If iIdentifAmbiente = "2" Then
                        If oTpPess.ESTipoVinculo <> 3 Then
                            If CR_f77VerificaCadeSocial(sCPFTrab) = False Then
                                GoTo ProxrsTC1246
                            End If
                        End If
                    End If

                    ' With one active person, the header takes that person's numbers and the
                    ' category and link type of the person type. If the type lookup failed, the
                    ' category and link type are 0. With iTipoMatricula 3, company "01" and person
                    ' 345 give "01000000000345".
                    If iPos = 1 Then
                        .CodPessoa = oCadPes.CR_EEMNroMatricula

                        .chvIdentificacao = oCadPes.CR_EEMCodPessoa

                        If iTipoMatricula = 1 Then
                            .matricula = oCadPes.CR_EEMNroMatricula
                        ElseIf iTipoMatricula = 2 Then
                            .matricula = oCadPes.CR_PFFNroRegistro
                        ElseIf iTipoMatricula = 3 Then
                            .matricula = oCadPes.CR_EEMCodEmpresa & Format(oCadPes.CR_EEMCodPessoa, "000000000000")
                        Else
                            .matricula = oModObj.CR_f77GetMatrESocial((oCadPes.CR_EEMCodPessoa))
                        End If

                        If oTpPess.Retorno = 0 Then
                            oEsoS1202Rem.ESTipoCategoria = oTpPess.ESTipoCategoria
                            oEsoS1202Rem.ESTipoVinculo = oTpPess.ESTipoVinculo
                        Else
                            oEsoS1202Rem.ESTipoCategoria = 0
                            oEsoS1202Rem.ESTipoVinculo = 0
                        End If
                    Else
                        ' With several active persons, their codes are split into vtMatr for the
                        ' process loop. The header's identity fields stay at 0, and iCodPessoa is
                        ' reset to 0 before the dependant count is read.
                        vtMatr = Split(Trim(sCodPessoaAtiva), ",")

                        iCodPessoa = 0

                        .CodPessoa = 0
                        .chvIdentificacao = 0
                        .matricula = 0
                        .ESTipoCategoria = 0
                        .ESTipoVinculo = 0
                    End If
                End If

                ' IndExportacao "S" and an empty Exportado mark a record as not yet sent.
                ' GridHeader_Click accepts a row for cancellation only when its Exportado column
                ' reads "S".
                .IndExportacao = "S"
                .Exportado = ""
                .Evento = "S-1202"

                ' VerifExistenciaRecAnterior returns any earlier receipt number through
                ' sReciboRetorno. Both branches of opRet(0) give the same result. With a receipt,
                ' the record is a rectification (2) that points to it. Without one, it is an
                ' original (1) with an empty receipt.
                .VerifExistenciaRecAnterior(sReciboRetorno)
                If Me.opRet(0).Value = True Then
                    If sReciboRetorno <> "" Then
                        .indRetificacao = 2
                        .nrRecibo = sReciboRetorno
                    Else
                        .indRetificacao = 1
                        .nrRecibo = ""
                    End If
                Else
                    If sReciboRetorno <> "" Then
                        .indRetificacao = 2
                        .nrRecibo = sReciboRetorno
                    Else
                        .indRetificacao = 1
                        .nrRecibo = ""
                    End If
                End If

                ' indApuracao and perApuracao come from the option chosen above, for example 1
                ' with "2024-05", or 2 with "2024".
                .indApuracao = iFolhaReferencia
                .perApuracao = sPerRef

                .tpAmb = iIdentifAmbiente

                .procEmi = 1  'APLICATIVO DO EMPREGADOR

                ' verProc joins "Mitadex_" and the program version held in HSIS.
                .verProc = "Mitadex_" & HSIS.VERSAO

                .tpInscricao = Val(sTipoEmpresa)

                ' For a type 1 inscription, legal natures 1015, 1040, 1074 and 1163 send the full
                ' number, and all other natures send only its first eight characters. A 14-digit
                ' number therefore keeps its leading 8. Other inscription types send the number
                ' unchanged.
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

                ' fBuscaNroDepRPPS writes the RPPS dependant count for the typed competence into
                ' iNroDepend, which becomes qtdDepFP.
                fBuscaNroDepRPPS(iCodPessoa, Me.txeCompetFiltro.ClipText, iNroDepend)
                .qtdDepFP = iNroDepend

            End With
            'fim tabela 3

            'Tabela 10
            With oEsoS1202RemPJ
                ' Process records (Tabela 10) are saved before the detail query is checked, so a
                ' CPF later skipped for lack of header rows can still have them. Each active flag
                ' with a number gives one row: IRRF with tpTrib 1, and INSS, FGTS and union each
                ' with tpTrib 2. BuscaChave True means the row already exists, so it is not saved
                ' again.
                If iPos = 1 Then
                    If oCadPes.CR_PFFESProcJudIRRF = 1 And oCadPes.CR_PFFESProcJudIRRFNro <> "" Then
                        .DataGeracao = dDataRef
                        .HoraGeracao = sHoraRef
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iAnoComp

                        .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value

                        .ProcJudTpTrib = 1

                        .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudIRRFNro
                        .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)

                        If .BuscaChave = False Then
                            .Salva(1)
                        End If
                    End If

                    If oCadPes.CR_PFFESProcJudINSS = 1 And oCadPes.CR_PFFESProcJudINSSNro <> "" Then
                        .DataGeracao = dDataRef
                        .HoraGeracao = sHoraRef
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iAnoComp

                        .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value

                        .ProcJudTpTrib = 2

                        .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudINSSNro
                        .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)

                        If .BuscaChave = False Then
                            .Salva(1)
                        End If
                    End If

                    If oCadPes.CR_PFFESProcJudFGTS = 1 And oCadPes.CR_PFFESProcJudFGTSNro <> "" Then
                        .DataGeracao = dDataRef
                        .HoraGeracao = sHoraRef
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iAnoComp

                        .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value

                        .ProcJudTpTrib = 2

                        .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudFGTSNro
                        .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)

                        If .BuscaChave = False Then
                            .Salva(1)
                        End If
                    End If

                    If oCadPes.CR_PFFESProcJudCSind = 1 And oCadPes.CR_PFFESProcJudCSindNro <> "" Then
                        .DataGeracao = dDataRef
                        .HoraGeracao = sHoraRef
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iAnoComp

                        .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value

                        .ProcJudTpTrib = 2

                        .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudCSindNro
                        .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)

                        If .BuscaChave = False Then
                            .Salva(1)
                        End If
                    End If
                Else
                    ' With several active persons, each code in vtMatr has its functional data
                    ' loaded into oCadPes and goes through the same four process checks. All of
                    ' the resulting rows are saved under this CPF.
                    For iOrd = 0 To UBound(vtMatr)
                        With oCadPes
                            .CR_iPessoaFisica = True
                            .CR_EEMCodEmpresa = HSIS.CodEmpresa
                            .CR_EEMCodPessoa = vtMatr(iOrd)
                            .CR_BuscaDadosFuncionais()
                        End With

                        If oCadPes.CR_PFFESProcJudIRRF = 1 And oCadPes.CR_PFFESProcJudIRRFNro <> "" Then
                            .DataGeracao = dDataRef
                            .HoraGeracao = sHoraRef
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iAnoComp

                            .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value

                            .ProcJudTpTrib = 1

                            .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudIRRFNro
                            .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)

                            If .BuscaChave = False Then
                                .Salva(1)
                            End If
                        End If

                        If oCadPes.CR_PFFESProcJudINSS = 1 And oCadPes.CR_PFFESProcJudINSSNro <> "" Then
                            .DataGeracao = dDataRef
                            .HoraGeracao = sHoraRef
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iAnoComp

                            .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value

                            .ProcJudTpTrib = 2

                            .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudINSSNro
                            .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)

                            If .BuscaChave = False Then
                                .Salva(1)
                            End If
                        End If

                        If oCadPes.CR_PFFESProcJudFGTS = 1 And oCadPes.CR_PFFESProcJudFGTSNro <> "" Then
                            .DataGeracao = dDataRef
                            .HoraGeracao = sHoraRef
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iAnoComp

                            .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value

                            .ProcJudTpTrib = 2

                            .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudFGTSNro
                            .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)

                            If .BuscaChave = False Then
                                .Salva(1)
                            End If
                        End If

                        If oCadPes.CR_PFFESProcJudCSind = 1 And oCadPes.CR_PFFESProcJudCSindNro <> "" Then
                            .DataGeracao = dDataRef
                            .HoraGeracao = sHoraRef
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iAnoComp

                            .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value

                            .ProcJudTpTrib = 2

                            .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudCSindNro
                            .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)

                            If .BuscaChave = False Then
                                .Salva(1)
                            End If
                        End If
                    Next
                End If
            End With

            ' rsHeaderPa reads every header of the CPF's active persons that passes the sSql1
            ' filters and has no original start date. It is joined to branch, GPS and person type.
            ' Sorting by person, start date and payment date sets the order in which receipts are
            ' written.
            sSqlPa = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
            sSql2Pa = " FROM MATRICULA_EXTERNA, PESSOA_FISICA, PESSOA_FIS_FUNC,"
            sSql2Pa = sSql2Pa & " FICHAFINANC_HEADER, TIPOFOLHA"
            sSql2Pa = sSql2Pa & ",FILIAL, GPRS, TIPO_PESSOA"

            sSql3Pa = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
            sSql3Pa = sSql3Pa & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
            sSql3Pa = sSql3Pa & " AND tppCodTipoPessoa=fihTipoPessoa"

            ' sCodPessoaAtiva must hold at least one code here, because the IN clause is built
            ' straight from it. The CPFs where iPos is 0 were already skipped.
            sSql3Pa = sSql3Pa & " AND fihCodPessoa IN (" & sCodPessoaAtiva & ")"

            sSqlComp1Pa = " AND fihDtInicVigenciaOrig Is Null"

            sSql3Pa = sSql3Pa & sSqlComp1Pa

            sOrdemCriterio = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigencia ASC, fihDataPagto ASC"

            FechaRecordset(rsHeaderPa)
            rsHeaderPa = HSIS.BDConexao.Execute(sSqlPa & sSql2Pa & sSql1 & sSql3Pa & sOrdemCriterio)
            ' With no header rows, the CPF is skipped and its header record is not saved.
            If rsHeaderPa.EOF = True Then
                GoTo ProxrsTC1246
            End If

            ' The header is written once per CPF, just before its receipts. iContTotEmpr counts
            ' these headers for the summary total. idEvento is built from the company type, the
            ' inscription number and the event.
            With oEsoS1202Rem
                .ExcluiVinc()
                .BuscaChave()

                iContTotEmpr = iContTotEmpr + 1

                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, (.Evento))
                .nrReciboRetorno = ""

                .Salva(1)
            End With

            While rsHeaderPa.EOF = False
                ' sChaveEmp identifies one receipt. It joins the sheet code, the competence as
                ' shown in the filter box, the start date, the character and the person type with
                ' "_". Every item, plan and earlier-period row of this header carries it.
                sChaveEmp = "" & rsHeaderPa.Fields("fihTipoFolhaSecund").Value & "_" & txeCompetFiltro.FormattedText & "_" & rsHeaderPa.Fields("fihDtInicVigencia").Value & "_" & rsHeaderPa.Fields("fihCaracFolha").Value & "_" & rsHeaderPa.Fields("fihTipoPessoa").Value

                ' The receipt is filled here but saved only after its items, because vrRec grows
                ' while LIQUIDO rubrics are read.
                With oEsoS1202RemRec
                    .DataGeracao = CStr(dDataRef)
                    .HoraGeracao = sHoraRef
                    .CodEmpresa = HSIS.CodEmpresa
                    .Competencia = iAnoComp
                    .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value

                    .ideRecPgto = sChaveEmp
                    .vrRec = 0

                    .CodPessoa = rsHeaderPa.Fields("fihCodPessoa").Value
                    .matricula = rsHeaderPa.Fields("fihNroMatrExterno").Value

                    If iTipoMatricula = 1 Then
                        .matrESocial = rsHeaderPa.Fields("fihNroMatrExterno").Value
                    ElseIf iTipoMatricula = 2 Then
                        .matrESocial = rsHeaderPa.Fields("fihNroRegistro").Value
                    ElseIf iTipoMatricula = 3 Then
                        .matrESocial = rsHeaderPa.Fields("fihCodEmpresa").Value & Format(rsHeaderPa.Fields("fihCodPessoa").Value, "000000000000")
                    Else
                        .matrESocial = oModObj.CR_f77GetMatrESocial(rsHeaderPa.Fields("fihCodPessoa"))
                    End If

                    ' Prefixing "0" turns a null category or link type into "0" instead of
                    ' failing, and a value of 3 reads as "03", which converts back to 3.
                    .ESTipoCategoria = 0 & rsHeaderPa.Fields("tppESTipoCategoria").Value
                    .ESTipoVinculo = 0 & rsHeaderPa.Fields("tppESTipoVinculo").Value
                    .codCateg = "" & rsHeaderPa.Fields("fihESCodCateg").Value

                    .dtPgto = "" & rsHeaderPa.Fields("fihDataPagto").Value
                End With
                'Tabela 11 - início
                If idUtlFichaRateio = 1 Then
                    sRescisao = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                    sRescisao = sRescisao & " WHERE finCodPessoa = " & rsHeaderPa.Fields("fihCodPessoa").Value
                    sRescisao = sRescisao & " AND finDataCompet = " & rsHeaderPa.Fields("fihDataCompet").Value
                    sRescisao = sRescisao & " AND finTipoFolha = '" & rsHeaderPa.Fields("fihTipoFolha").Value & "'"
                    sRescisao = sRescisao & " AND finTipoFolhaSecund = '" & rsHeaderPa.Fields("fihTipoFolhaSecund").Value & "'"
                    sRescisao = sRescisao & " AND finDtInicVigencia = " & oLib.CR_FormatData(rsHeaderPa.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                    sRescisao = sRescisao & " AND finCaracFolha = " & rsHeaderPa.Fields("fihCaracFolha").Value
                    sRescisao = sRescisao & " AND finCodigoRubrica = rubCodigoRubrica"
                    sRescisao = sRescisao & " AND (rubESNatRub Is Not Null  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    sRescisao = sRescisao & " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    sRescisao = sRescisao & " AND (rubESCompEvento = 1  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    sRescisao = sRescisao & " AND finValorMonetario > 0 "

                    FechaRecordset(rsRubricaPagtos)
                    rsRubricaPagtos = HSIS.BDConexao.Execute(sRescisao)
                    While rsRubricaPagtos.EOF = False

                        With oEsoS1202RemRecIt
                            .DataGeracao = dDataRef
                            .HoraGeracao = sHoraRef
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iAnoComp
                            .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value
                            .ideRecPgto = sChaveEmp

                            ' The establishment depends on the GPS collection type. Types 11, 21,
                            ' 22 and 23 use inscription type 3 with the CAEPF code, 24 uses type 2
                            ' with the branch CPF, and 3 uses type 4 with the CEI code. Anything
                            ' else, null included because Val("0") is 0, uses type 1 with the
                            ' branch CNPJ. ideChaveLocal joins the type digit and the number.
                            Select Case Val(0 & rsHeaderPa.Fields("grpESTipoRecolhimento").Value)
                                Case 11, 21, 22, 23 'CNO
                                    .ideEstabLotTpInsc = 3
                                    .ideEstabLotNrInsc = rsHeaderPa.Fields("grpCodCAEPF").Value

                                Case 24 ' prestadora de serviços Folhas -> cpf
                                    .ideEstabLotTpInsc = 2
                                    .ideEstabLotNrInsc = rsHeaderPa.Fields("filCPFNumero").Value

                                Case 3 'Obras de Construção Civil - CEI - Matricula
                                    .ideEstabLotTpInsc = 4
                                    .ideEstabLotNrInsc = rsHeaderPa.Fields("grpCodCEIRecolhCEI").Value

                                Case Else
                                    .ideEstabLotTpInsc = 1
                                    .ideEstabLotNrInsc = rsHeaderPa.Fields("filCGCCompleto").Value

                            End Select

                            .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc

                            .CodPessoa = rsRubricaPagtos.Fields("finCodPessoa").Value
                            .matricula = rsHeaderPa.Fields("fihNroMatrExterno").Value
                            .codRubr = rsRubricaPagtos.Fields("finCodigoRubrica").Value

                            .ideTabRubr = "HUMARUBR"

                            ' With rubESRefDivCHDia set to 1, the reference is divided by the
                            ' header's daily hours, so 16 with 8 hours a day gives 2.00. Either
                            ' way the value is formatted to two decimals and passed to CR_fTrunca
                            ' with 2.
                            If rsRubricaPagtos.Fields("rubESRefDivCHDia").Value = 1 Then
                                dReferencia = oLib.CR_fFormataValor(rsRubricaPagtos.Fields("finValorReferencia").Value)

                                dReferencia = oLib.CR_fTrunca(Format(dReferencia / rsHeaderPa.Fields("fihHorasDia").Value, "##0.00"), 2)
                            Else
                                dReferencia = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("finValorReferencia").Value), "##0.00"), 2)
                            End If

                            ' The reference goes to one field only: the factor when rubESAlimFator
                            ' is 1, the unit value when rubESAlimVlUnit is 1, and otherwise the
                            ' quantity. The other two fields take the rubric's own factor and unit
                            ' value, and the quantity is 0 in the first two cases.
                            If rsRubricaPagtos.Fields("rubESAlimFator").Value = 1 Then

                                .fatorRubr = dReferencia

                                .qtdRubr = 0

                                .vrUnit = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                            ElseIf rsRubricaPagtos.Fields("rubESAlimVlUnit").Value = 1 Then

                                .vrUnit = dReferencia

                                .qtdRubr = 0

                                .fatorRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESFator").Value), "##0.0000"), 2)
                            Else

                                .qtdRubr = dReferencia

                                .fatorRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESFator").Value), "##0.0000"), 2)

                                .vrUnit = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                            End If

                            ' vrRubr is the payroll amount, formatted to four decimals and passed
                            ' to CR_fTrunca with 2, the same way as the unit value and factor.
                            .vrRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("finValorMonetario").Value), "##0.0000"), 2)

                            ' LIQUIDO rubrics are not saved as items. Their amount is added to the
                            ' receipt's vrRec instead, and UCase lets "Liquido" match as well.
                            ' Every other rubric is saved on its own with SalvaDireto(1).
                            Select Case UCase(rsRubricaPagtos.Fields("rubVinculacao").Value)
                                Case "LIQUIDO"

                                    oEsoS1202RemRec.vrRec = oEsoS1202RemRec.vrRec + oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("finValorMonetario").Value), "##0.0000"), 2)

                                Case Else
                                    .SalvaDireto(1)

                            End Select

                        End With
                        rsRubricaPagtos.MoveNext()
                    End While

                    ' One SalvaDireto(9) follows the per-row SalvaDireto(1) calls of each receipt.
                    ' Every item loop in this method keeps the same pairing, so keep the two
                    ' together when changing a loop.
                    With oEsoS1202RemRecIt
                        .SalvaDireto(9)
                    End With

                    ' Saving the receipt last lets vrRec include every LIQUIDO amount. A key that
                    ' already exists is not saved again.
                    With oEsoS1202RemRec
                        If .BuscaChave = False Then
                            .Salva(1)
                        End If
                    End With
                    'Tabela 11 - fim
                Else
                    ' Allocation path: the distinct branch and lotation pairs for this header.
                    ' When there are none, the loops below do nothing and the receipt is saved
                    ' with vrRec 0.
                    sRescisao = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                    sRescisao = sRescisao & " WHERE rtlCodPessoa = " & rsHeaderPa.Fields("fihCodPessoa").Value
                    sRescisao = sRescisao & " AND rtlCodEmpresa = '" & rsHeaderPa.Fields("fihCodEmpresa").Value & "'"
                    sRescisao = sRescisao & " AND rtlNroFilial = " & rsHeaderPa.Fields("fihNroFilial").Value
                    sRescisao = sRescisao & " AND rtlDataCompet = " & rsHeaderPa.Fields("fihDataCompet").Value
                    sRescisao = sRescisao & " AND rtlTipoFolha = '" & rsHeaderPa.Fields("fihTipoFolha").Value & "'"
                    sRescisao = sRescisao & " AND rtlTipoFolhaSecund = '" & rsHeaderPa.Fields("fihTipoFolhaSecund").Value & "'"
                    sRescisao = sRescisao & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(rsHeaderPa.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                    sRescisao = sRescisao & " AND rtlCaracFolha = " & rsHeaderPa.Fields("fihCaracFolha").Value

                    FechaRecordset(rsTetoPrev)
                    rsTetoPrev = HSIS.BDConexao.Execute(sRescisao)
                    If rsTetoPrev.EOF = False Then

                        ' The GPS map supplies the establishment for allocated items. A missing
                        ' map shows the company/branch/lotation and skips the rest of the CPF,
                        ' after its header and process rows were already saved.
                        sRescisao = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
                        sRescisao = sRescisao & " WHERE GPS_MAPA.CodEmpresa = " & "'" & rsHeaderPa.Fields("fihCodEmpresa").Value & "'"
                        sRescisao = sRescisao & " AND GPS_MAPA.NroFilial = " & rsTetoPrev.Fields("rtlNroFilial").Value
                        sRescisao = sRescisao & " AND GPS_MAPA.CodLotacao = " & "'" & rsTetoPrev.Fields("rtlCodLotacao").Value & "'"

                        sRescisao = sRescisao & " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                        sRescisao = sRescisao & " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                        sRescisao = sRescisao & " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                        sRescisao = sRescisao & " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"

                        FechaRecordset(rsMapaGPS)
                        rsMapaGPS = HSIS.BDConexao.Execute(sRescisao)
                        If rsMapaGPS.EOF Then
                            MsgBox("Mapa de GPS inconsistente! Empresa/filial/lotação (" & rsHeaderPa.Fields("fihCodEmpresa").Value & "/" & rsTetoPrev.Fields("rtlNroFilial").Value & "/" & rsTetoPrev.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")

                            GoTo ProxrsTC1246

                        End If
                    End If

                    ' For each pair, the allocated rubrics are read with the same filters as the
                    ' option 1 query. Values come from the rtl columns, and LIQUIDO amounts again
                    ' go to vrRec.
                    While rsTetoPrev.EOF = False
                        sRescisao = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                        sRescisao = sRescisao & " WHERE rtlCodPessoa = " & rsHeaderPa.Fields("fihCodPessoa").Value
                        sRescisao = sRescisao & " AND rtlCodEmpresa = '" & rsHeaderPa.Fields("fihCodEmpresa").Value & "'"
                        sRescisao = sRescisao & " AND rtlNroFilial = " & rsTetoPrev.Fields("rtlNroFilial").Value
                        sRescisao = sRescisao & " AND rtlCodLotacao = '" & rsTetoPrev.Fields("rtlCodLotacao").Value & "'"
                        sRescisao = sRescisao & " AND rtlDataCompet = " & rsHeaderPa.Fields("fihDataCompet").Value
                        sRescisao = sRescisao & " AND rtlTipoFolha = '" & rsHeaderPa.Fields("fihTipoFolha").Value & "'"
                        sRescisao = sRescisao & " AND rtlTipoFolhaSecund = '" & rsHeaderPa.Fields("fihTipoFolhaSecund").Value & "'"
                        sRescisao = sRescisao & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(rsHeaderPa.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                        sRescisao = sRescisao & " AND rtlCaracFolha = " & rsHeaderPa.Fields("fihCaracFolha").Value
                        sRescisao = sRescisao & " AND rtlCodigoRubrica = rubCodigoRubrica"
                        sRescisao = sRescisao & " AND (rubESNatRub Is Not Null  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                        sRescisao = sRescisao & " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                        sRescisao = sRescisao & " AND (rubESCompEvento = 1  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                        sRescisao = sRescisao & " AND rtlValorMonetario > 0 "

                        FechaRecordset(rsRubricaPagtos)
                        rsRubricaPagtos = HSIS.BDConexao.Execute(sRescisao)
                        While rsRubricaPagtos.EOF = False

                            With oEsoS1202RemRecIt
                                .DataGeracao = dDataRef
                                .HoraGeracao = sHoraRef
                                .CodEmpresa = HSIS.CodEmpresa
                                .Competencia = iAnoComp
                                .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value
                                .ideRecPgto = sChaveEmp

                                ' Here the establishment comes from the GPS map row instead of the
                                ' header, using the same type rules as the option 1 path.
                                Select Case Val(0 & rsMapaGPS.Fields("grpESTipoRecolhimento").Value)
                                    Case 11, 21, 22, 23 'CNO
                                        .ideEstabLotTpInsc = 3
                                        .ideEstabLotNrInsc = rsMapaGPS.Fields("grpCodCAEPF").Value

                                    Case 24 ' prestadora de serviços Folhas -> cpf
                                        .ideEstabLotTpInsc = 2
                                        .ideEstabLotNrInsc = rsMapaGPS.Fields("filCPFNumero").Value

                                    Case 3 'Obras de Construção Civil - CEI - Matricula
                                        .ideEstabLotTpInsc = 4
                                        .ideEstabLotNrInsc = rsMapaGPS.Fields("grpCodCEIRecolhCEI").Value

                                    Case Else
                                        .ideEstabLotTpInsc = 1
                                        .ideEstabLotNrInsc = rsMapaGPS.Fields("filCGCCompleto").Value

                                End Select

                                .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc

                                .CodPessoa = rsRubricaPagtos.Fields("rtlCodPessoa").Value
                                .matricula = rsHeaderPa.Fields("fihNroMatrExterno").Value
                                .codRubr = rsRubricaPagtos.Fields("rtlCodigoRubrica").Value

                                .ideTabRubr = "HUMARUBR"

                                If rsRubricaPagtos.Fields("rubESRefDivCHDia").Value = 1 Then
                                    dReferencia = oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rtlValorReferencia").Value)

                                    dReferencia = oLib.CR_fTrunca(Format(dReferencia / rsHeaderPa.Fields("fihHorasDia").Value, "##0.00"), 2)
                                Else
                                    dReferencia = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rtlValorReferencia").Value), "##0.00"), 2)
                                End If

                                If rsRubricaPagtos.Fields("rubESAlimFator").Value = 1 Then

                                    .fatorRubr = dReferencia

                                    .qtdRubr = 0

                                    .vrUnit = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                ElseIf rsRubricaPagtos.Fields("rubESAlimVlUnit").Value = 1 Then

                                    .vrUnit = dReferencia

                                    .qtdRubr = 0

                                    .fatorRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESFator").Value), "##0.0000"), 2)
                                Else

                                    .qtdRubr = dReferencia

                                    .fatorRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESFator").Value), "##0.0000"), 2)

                                    .vrUnit = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                End If

                                .vrRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rtlValorMonetario").Value), "##0.0000"), 2)

                                Select Case UCase(rsRubricaPagtos.Fields("rubVinculacao").Value)
                                    Case "LIQUIDO"

                                        oEsoS1202RemRec.vrRec = oEsoS1202RemRec.vrRec + oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rtlValorMonetario").Value), "##0.0000"), 2)

                                    Case Else

                                        .SalvaDireto(1)

                                End Select

                            End With
                            rsRubricaPagtos.MoveNext()
                        End While

                        rsTetoPrev.MoveNext()
                    End While

                    With oEsoS1202RemRecIt
                        .SalvaDireto(9)
                    End With

                    With oEsoS1202RemRec
                        If .BuscaChave = False Then
                            .Salva(1)
                        End If
                    End With
                End If
                'Tabela 11 - fim

                'Incluido Tabela 12 - inicio
                sRescisao = "SELECT DISTINCT prsCGCCompleto, finCodFornecedor"
                ' Tabela 12 makes one pass per health-plan provider, identified by CNPJ and
                ' supplier code, that has a positive amount or co-payment in this header's benefit
                ' details.
                sRescisao = sRescisao & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
                sRescisao = sRescisao & " FICHAFINANC_HEADER, EMPRESA_DESCRITOR"
                sRescisao = sRescisao & " WHERE finCodPessoa = " & rsHeaderPa.Fields("fihCodPessoa").Value
                sRescisao = sRescisao & " AND finDataCompet =  " & rsHeaderPa.Fields("fihDataCompet").Value
                sRescisao = sRescisao & " AND finTipoFolha = '" & rsHeaderPa.Fields("fihTipoFolha").Value & "'"
                sRescisao = sRescisao & " AND finTipoFolhaSecund = '" & rsHeaderPa.Fields("fihTipoFolhaSecund").Value & "'"
                sRescisao = sRescisao & " AND finDtInicVigencia = " & oLib.CR_FormatData(rsHeaderPa.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                sRescisao = sRescisao & " AND finCaracFolha = " & rsHeaderPa.Fields("fihCaracFolha").Value
                sRescisao = sRescisao & " AND fihCodPessoa = finCodPessoa"
                sRescisao = sRescisao & " AND fihDataCompet = finDataCompet"
                sRescisao = sRescisao & " AND fihTipoFolha = finTipoFolha"
                sRescisao = sRescisao & " AND fihTipoFolhaSecund = finTipoFolhaSecund"
                sRescisao = sRescisao & " AND fihDtInicVigencia = finDtInicVigencia"
                sRescisao = sRescisao & " AND fihCaracFolha = finCaracFolha"
                sRescisao = sRescisao & " AND fihCodEmpresa = dcrCodEmpresa"
                sRescisao = sRescisao & " AND finCodFornecedor = prsCodPrestador"
                sRescisao = sRescisao & " AND prsCodEmpresa = dcrCodEmpPrest"
                sRescisao = sRescisao & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"
                sRescisao = sRescisao & " ORDER BY prsCGCCompleto, finCodFornecedor ASC"

                FechaRecordset(rsBenef)
                rsBenef = HSIS.BDConexao.Execute(sRescisao)

                While rsBenef.EOF = False

                    ' Sums per dependant number for one provider. The sort puts dependant 0, the
                    ' holder, first when that group exists.
                    sRescisao = "SELECT prsCGCCompleto, prsRegistroANS,finNroDependente,"
                    sRescisao = sRescisao & " Sum(finValorMonetario) as ValorMonetario, Sum(finVlrCoparticipacao) as VlrCoparticipacao"
                    sRescisao = sRescisao & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
                    sRescisao = sRescisao & " FICHAFINANC_HEADER,  EMPRESA_DESCRITOR"
                    sRescisao = sRescisao & " WHERE finCodPessoa = " & rsHeaderPa.Fields("fihCodPessoa").Value
                    sRescisao = sRescisao & " AND finDataCompet =  " & rsHeaderPa.Fields("fihDataCompet").Value
                    sRescisao = sRescisao & " AND finTipoFolha = '" & rsHeaderPa.Fields("fihTipoFolha").Value & "'"
                    sRescisao = sRescisao & " AND finTipoFolhaSecund = '" & rsHeaderPa.Fields("fihTipoFolhaSecund").Value & "'"
                    sRescisao = sRescisao & " AND finDtInicVigencia = " & oLib.CR_FormatData(rsHeaderPa.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                    sRescisao = sRescisao & " AND finCaracFolha = " & rsHeaderPa.Fields("fihCaracFolha").Value
                    sRescisao = sRescisao & " AND fihCodPessoa = finCodPessoa"
                    sRescisao = sRescisao & " AND fihDataCompet = finDataCompet"
                    sRescisao = sRescisao & " AND fihTipoFolha = finTipoFolha"
                    sRescisao = sRescisao & " AND fihTipoFolhaSecund = finTipoFolhaSecund"
                    sRescisao = sRescisao & " AND fihDtInicVigencia = finDtInicVigencia"
                    sRescisao = sRescisao & " AND fihCaracFolha = finCaracFolha"
                    sRescisao = sRescisao & " AND fihCodEmpresa = dcrCodEmpresa"
                    sRescisao = sRescisao & " AND finCodFornecedor = prsCodPrestador"
                    sRescisao = sRescisao & " AND prsCodEmpresa = dcrCodEmpPrest"
                    sRescisao = sRescisao & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"

                    sRescisao = sRescisao & " AND prsCGCCompleto = " & "'" & rsBenef.Fields("prsCGCCompleto").Value & "'"
                    sRescisao = sRescisao & " AND finCodFornecedor = " & "'" & rsBenef.Fields("finCodFornecedor").Value & "'"

                    sRescisao = sRescisao & " GROUP BY prsCGCCompleto, prsRegistroANS, finNroDependente"
                    sRescisao = sRescisao & " ORDER BY prsCGCCompleto, prsRegistroANS, finNroDependente ASC"

                    FechaRecordset(rsRubrBenef)
                    rsRubrBenef = HSIS.BDConexao.Execute(sRescisao)

                    ' The plan record's holder value is the amount plus co-payment of group 0, so
                    ' 300.00 and 45.50 give 345.50. When the first group is a dependant, vrPgTit
                    ' is 0.
                    If rsRubrBenef.EOF = False Then
                        With oEsoS1202RemRecPlSauOp
                            .DataGeracao = dDataRef
                            .HoraGeracao = sHoraRef
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iAnoComp
                            .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value
                            .ideRecPgto = sChaveEmp

                            Select Case Val(0 & rsHeaderPa.Fields("grpESTipoRecolhimento").Value)
                                Case 11, 21, 22, 23 'CNO
                                    .ideEstabLotTpInsc = 3
                                    .ideEstabLotNrInsc = rsHeaderPa.Fields("grpCodCAEPF").Value

                                Case 24 ' prestadora de serviços Folhas -> cpf
                                    .ideEstabLotTpInsc = 2
                                    .ideEstabLotNrInsc = rsHeaderPa.Fields("filCPFNumero").Value

                                Case 3 'Obras de Construção Civil - CEI - Matricula
                                    .ideEstabLotTpInsc = 4
                                    .ideEstabLotNrInsc = rsHeaderPa.Fields("grpCodCEIRecolhCEI").Value

                                Case Else
                                    .ideEstabLotTpInsc = 1
                                    .ideEstabLotNrInsc = rsHeaderPa.Fields("filCGCCompleto").Value

                            End Select
                            .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc
                            .CodPessoa = rsHeaderPa.Fields("fihCodPessoa").Value

                            .matricula = rsHeaderPa.Fields("fihNroMatrExterno").Value
                            .cnpjOper = "" & rsRubrBenef.Fields("prsCGCCompleto").Value
                            .regANS = "" & rsRubrBenef.Fields("prsRegistroANS").Value
                            If rsRubrBenef.Fields("finNroDependente").Value = 0 Then
                                .vrPgTit = oLib.CR_fTrunca(Format(CDbl(oLib.CR_fFormataValor(rsRubrBenef.Fields("ValorMonetario").Value)) + CDbl(oLib.CR_fFormataValor(rsRubrBenef.Fields("VlrCoParticipacao").Value)), "##0.0000"), 2)
                            Else
                                .vrPgTit = 0
                            End If

                            If .BuscaChave() = False Then
                                .Salva(1)
                            End If
                        End With

                        ' The cursor moves past group 0 only. A first row that is not the holder
                        ' stays for the dependant loop.
                        If rsRubrBenef.Fields("finNroDependente").Value = 0 Then
                            rsRubrBenef.MoveNext()
                        End If

                        While rsRubrBenef.EOF = False

                            With oDep
                                .CodPessoa = rsHeaderPa.Fields("fihCodPessoa").Value
                                .NroDepend = rsRubrBenef.Fields("finNroDependente").Value
                                .TotalSet = False
                                .MontaSet()
                            End With

                            ' A dependant is saved only when its eSocial dependant type is neither
                            ' empty nor "00" and ESPlanPrivSaude is 0. Other dependants are passed
                            ' over without a message.
                            If oDep.ESTpDepESocial <> "" And oDep.ESTpDepESocial <> "00" And oDep.ESPlanPrivSaude = 0 Then

                                With oEsoS1202RemRecPlSauOpDep
                                    .DataGeracao = dDataRef
                                    .HoraGeracao = sHoraRef
                                    .CodEmpresa = HSIS.CodEmpresa
                                    .Competencia = iAnoComp
                                    .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value
                                    .ideRecPgto = sChaveEmp

                                    Select Case Val(0 & rsHeaderPa.Fields("grpESTipoRecolhimento").Value)
                                        Case 11, 21, 22, 23 'CNO
                                            .ideEstabLotTpInsc = 3
                                            .ideEstabLotNrInsc = rsHeaderPa.Fields("grpCodCAEPF").Value

                                        Case 24 ' prestadora de serviços Folhas -> cpf
                                            .ideEstabLotTpInsc = 2
                                            .ideEstabLotNrInsc = rsHeaderPa.Fields("filCPFNumero").Value

                                        Case 3 'Obras de Construção Civil - CEI - Matricula
                                            .ideEstabLotTpInsc = 4
                                            .ideEstabLotNrInsc = rsHeaderPa.Fields("grpCodCEIRecolhCEI").Value

                                        Case Else
                                            .ideEstabLotTpInsc = 1
                                            .ideEstabLotNrInsc = rsHeaderPa.Fields("filCGCCompleto").Value

                                    End Select
                                    .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc
                                    .CodPessoa = rsHeaderPa.Fields("fihCodPessoa").Value

                                    .matricula = rsHeaderPa.Fields("fihNroMatrExterno").Value
                                    .cnpjOper = "" & rsRubrBenef.Fields("prsCGCCompleto").Value
                                    ' NroSeq is the dependant number, and vlrPgDep is the group's
                                    ' amount plus co-payment. The name goes through
                                    ' ESO_Valida_Texto with 70, and the worker name through the
                                    ' same call with 60.
                                    .NroSeq = rsRubrBenef.Fields("finNroDependente").Value
                                    .dtNasctoDep = oDep.DataNascDep
                                    .cpfDep = oDep.CPFNumeroDigito
                                    .tpDep = oDep.ESTpDepESocial
                                    .nmDep = ESO_Valida_Texto((oDep.NomeDepend), 70)

                                    .vlrPgDep = oLib.CR_fTrunca(Format(CDbl(oLib.CR_fFormataValor(rsRubrBenef.Fields("ValorMonetario").Value)) + CDbl(oLib.CR_fFormataValor(rsRubrBenef.Fields("VlrCoParticipacao").Value)), "##0.0000"), 2)

                                    If .BuscaChave() = False Then
                                        .Salva(1)
                                    End If
                                End With
                            End If
                            rsRubrBenef.MoveNext()
                        End While

                    End If
                    rsBenef.MoveNext()
                End While
                'Final Tabelas 12 a 17


                sSqlPa = "SELECT DISTINCT fihESDtLei, fihESNrLei, fihESDtEfLei,fihTipoFolha, fihTipoFolhaSecund,"
                ' Earlier-period data reads the distinct law data of this person's headers whose
                ' PARAMCALC consolidation fields point to this header's competence, sheet, start
                ' date and character. sSql2Comp1Pa adds PARAMCALC to the table list before sSql1.
                sSqlPa = sSqlPa & " fihDiaInicVigenciaOrig "

                sSql2Comp1Pa = ", PARAMCALC"

                sSql3Comp1Pa = " AND fihCodEmpresa= pclCodEmpresa"
                sSql3Comp1Pa = sSql3Comp1Pa & " AND fihDataCompet= pclDataCompetencia"
                sSql3Comp1Pa = sSql3Comp1Pa & " AND fihTipoFolhaSecund=pclCodFolha"
                sSql3Comp1Pa = sSql3Comp1Pa & " AND fihDtInicVigencia=pclDtInicVigencia"
                sSql3Comp1Pa = sSql3Comp1Pa & " AND fihCaracFolha=pclCaracFolha"

                sSql3Pa = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                sSql3Pa = sSql3Pa & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                sSql3Pa = sSql3Pa & " AND tppCodTipoPessoa=fihTipoPessoa"

                sSqlComp1Pa = ""

                sSqlComp1Pa = sSqlComp1Pa & " AND fihCodPessoa = " & rsHeaderPa.Fields("fihCodPessoa").Value
                sSqlComp1Pa = sSqlComp1Pa & " AND pclESDataCompetenciaCons = " & rsHeaderPa.Fields("fihDataCompet").Value

                sSqlComp1Pa = sSqlComp1Pa & " AND pclESCodFolhaCons = '" & rsHeaderPa.Fields("fihTipoFolhaSecund").Value & "'"

                sSqlComp1Pa = sSqlComp1Pa & " AND pclESInicVigenciaCons = " & oLib.CR_FormatData(rsHeaderPa.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)

                sSqlComp1Pa = sSqlComp1Pa & " AND pclESCaracFolhaCons = " & rsHeaderPa.Fields("fihCaracFolha").Value

                sOrdemCriterio = " ORDER BY fihESDtLei, fihESNrLei, fihESDtEfLei, fihTipoFolha, fihTipoFolhaSecund, "
                sOrdemCriterio = sOrdemCriterio & " fihDiaInicVigenciaOrig ASC"

                FechaRecordset(rsComplem)
                rsComplem = HSIS.BDConexao.Execute(sSqlPa & sSql2Pa & sSql2Comp1Pa & sSql1 & sSql3Comp1Pa & sSql3Pa & sSqlComp1Pa & sOrdemCriterio)
                ' With no such rows, the run moves on to the next header of the CPF.
                If rsComplem.EOF = True Then
                    GoTo ProxrsHeaderPa
                End If

                While rsComplem.EOF = False

                    ' Only rows with both an original start day and a law date go on. The others
                    ' are passed over.
                    If VB6VariantMethods.IsNull6(rsComplem.Fields("fihDiaInicVigenciaOrig").Value) = False And VB6VariantMethods.IsNull6(rsComplem.Fields("fihESDtLei").Value) = False Then
                        ' Reads the distinct original competence and start date for this law,
                        ' sheet and day. An empty result skips the rest of the CPF.
                        sSqlPa = "SELECT DISTINCT fihDataCompetOrig, fihDtInicVigenciaOrig"

                        sSql3Pa = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                        sSql3Pa = sSql3Pa & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                        sSql3Pa = sSql3Pa & " AND tppCodTipoPessoa=fihTipoPessoa"

                        sSql3Pa = sSql3Pa & " AND fihESDtLei = " & oLib.CR_FormatData(rsComplem.Fields("fihESDtLei").Value, HSIS.BDClasse)
                        sSql3Pa = sSql3Pa & " AND fihESNrLei = '" & rsComplem.Fields("fihESNrLei").Value & "'"
                        sSql3Pa = sSql3Pa & " AND fihTipoFolha = '" & rsComplem.Fields("fihTipoFolha").Value & "'"
                        sSql3Pa = sSql3Pa & " AND fihTipoFolhaSecund = '" & rsComplem.Fields("fihTipoFolhaSecund").Value & "'"
                        sSql3Pa = sSql3Pa & " AND fihDiaInicVigenciaOrig =  " & rsComplem.Fields("fihDiaInicVigenciaOrig").Value

                        sOrdemCriterio = " ORDER BY fihDataCompetOrig ASC,  fihDtInicVigenciaOrig ASC"

                        FechaRecordset(rsCompl)
                        rsCompl = HSIS.BDConexao.Execute(sSqlPa & sSql2Pa & sSql2Comp1Pa & sSql1 & sSql3Comp1Pa & sSql3Pa & sSqlComp1Pa & sOrdemCriterio)

                        If rsCompl.EOF = True Then
                            GoTo ProxrsTC1246
                        End If

                        While rsCompl.EOF = False

                            '(virando a tabela MATRICULA_EXTERNA de cabeça para baixo) Início
                            sSqlPa = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
                            ' Reads the header rows of that original period, joined to GPS through
                            ' fihCodGPSOrig. sSqlComp1Pa still holds the person and consolidation
                            ' filters set for this header.
                            sSql3Pa = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                            sSql3Pa = sSql3Pa & " AND fihCodEmpresa = grpCodEmpresa And fihCodGPSOrig = grpCodGRPS"
                            sSql3Pa = sSql3Pa & " AND tppCodTipoPessoa=fihTipoPessoa"

                            sSql3Pa = sSql3Pa & " AND fihESDtLei = " & oLib.CR_FormatData(rsComplem.Fields("fihESDtLei").Value, HSIS.BDClasse)
                            sSql3Pa = sSql3Pa & " AND fihESNrLei = '" & rsComplem.Fields("fihESNrLei").Value & "'"
                            sSql3Pa = sSql3Pa & " AND fihTipoFolha = '" & rsComplem.Fields("fihTipoFolha").Value & "'"
                            sSql3Pa = sSql3Pa & " AND fihTipoFolhaSecund = '" & rsComplem.Fields("fihTipoFolhaSecund").Value & "'"

                            sSql3Pa = sSql3Pa & " AND fihDiaInicVigenciaOrig =  " & rsComplem.Fields("fihDiaInicVigenciaOrig").Value
                            sSql3Pa = sSql3Pa & " AND fihDataCompetOrig = " & rsCompl.Fields("fihDataCompetOrig").Value

                            sSql3Pa = sSql3Pa & " AND fihDtInicVigenciaOrig = " & oLib.CR_FormatData(rsCompl.Fields("fihDtInicVigenciaOrig").Value, HSIS.BDClasse)

                            sOrdemCriterio = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigenciaOrig ASC"

                            FechaRecordset(rsFichaFinancComp1Pa)
                            rsFichaFinancComp1Pa = HSIS.BDConexao.Execute(sSqlPa & sSql2Pa & sSql2Comp1Pa & sSql1 & sSql3Comp1Pa & sSql3Pa & sSqlComp1Pa & sOrdemCriterio)

                            While rsFichaFinancComp1Pa.EOF = False

                                ' ideChavePeriodo joins the effective date, the law number and the
                                ' receipt key, and links this record to its items. The matricula
                                ' rules follow iTipoMatricula as for receipts, and the category
                                ' comes from fihESCodCategOrig.
                                With oEsoS1202RemRecPAnt
                                    .DataGeracao = dDataRef
                                    .HoraGeracao = sHoraRef

                                    .CodEmpresa = HSIS.CodEmpresa
                                    .Competencia = iAnoComp
                                    .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value
                                    .dtLei = "" & rsComplem.Fields("fihESDtLei").Value
                                    .NrLei = "" & rsComplem.Fields("fihESNrLei").Value
                                    .dtEfLei = "" & rsComplem.Fields("fihESDtEfLei").Value
                                    .ideRecPgto = sChaveEmp
                                    .vrRec = 0
                                    .ideChavePeriodo = .dtEfLei & .NrLei & .ideRecPgto

                                    .CodPessoa = rsFichaFinancComp1Pa.Fields("fihCodPessoa").Value
                                    .matricula = rsFichaFinancComp1Pa.Fields("fihNroMatrExterno").Value

                                    If iTipoMatricula = 1 Then
                                        .MatrESocial = rsFichaFinancComp1Pa.Fields("fihNroMatrExterno").Value
                                    ElseIf iTipoMatricula = 2 Then
                                        .MatrESocial = rsFichaFinancComp1Pa.Fields("fihNroRegistro").Value
                                    ElseIf iTipoMatricula = 3 Then
                                        .MatrESocial = rsFichaFinancComp1Pa.Fields("fihCodEmpresa").Value & Format(rsFichaFinancComp1Pa.Fields("fihCodPessoa").Value, "000000000000")
                                    Else
                                        .MatrESocial = oModObj.CR_f77GetMatrESocial(rsFichaFinancComp1Pa.Fields("fihCodPessoa"))
                                    End If

                                    .ESTipoCategoria = 0 & rsFichaFinancComp1Pa.Fields("tppESTipoCategoria").Value
                                    .ESTipoVinculo = 0 & rsFichaFinancComp1Pa.Fields("tppESTipoVinculo").Value
                                    .codCateg = "" & rsFichaFinancComp1Pa.Fields("fihESCodCategOrig").Value
                                    .dtPgto = "" & rsFichaFinancComp1Pa.Fields("fihDataPagto").Value

                                End With

                                'Tabela 18 Início
                                If idUtlFichaRateio = 1 Then
                                    ' Unlike receipt items, every rubric this query returns,
                                    ' LIQUIDO ones included, is saved as an item with
                                    ' SalvaDireto(1), and vrRec stays 0.
                                    sSqlPa = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                                    sSqlPa = sSqlPa & " WHERE finCodPessoa = " & rsFichaFinancComp1Pa.Fields("fihCodPessoa").Value
                                    sSqlPa = sSqlPa & " AND finDataCompet = " & rsFichaFinancComp1Pa.Fields("fihDataCompet").Value
                                    sSqlPa = sSqlPa & " AND finTipoFolha = '" & rsFichaFinancComp1Pa.Fields("fihTipoFolha").Value & "'"
                                    sSqlPa = sSqlPa & " AND finTipoFolhaSecund = '" & rsFichaFinancComp1Pa.Fields("fihTipoFolhaSecund").Value & "'"
                                    sSqlPa = sSqlPa & " AND finDtInicVigencia = " & oLib.CR_FormatData(rsFichaFinancComp1Pa.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                                    sSqlPa = sSqlPa & " AND finCaracFolha = " & rsFichaFinancComp1Pa.Fields("fihCaracFolha").Value
                                    sSqlPa = sSqlPa & " AND finCodigoRubrica = rubCodigoRubrica"
                                    sSqlPa = sSqlPa & " AND (rubESNatRub Is Not Null  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                    sSqlPa = sSqlPa & " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                    sSqlPa = sSqlPa & " AND (rubESCompEvento = 1  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                    sSqlPa = sSqlPa & " AND finValorMonetario > 0 "

                                    FechaRecordset(rsRubricaPagtos)
                                    rsRubricaPagtos = HSIS.BDConexao.Execute(sSqlPa)

                                    'tabela 18 - nova com lote de rubricas
                                    While rsRubricaPagtos.EOF = False
                                        With oEsoS1202RemRecItPAnt
                                            .DataGeracao = dDataRef
                                            .HoraGeracao = sHoraRef
                                            .CodEmpresa = HSIS.CodEmpresa
                                            .Competencia = iAnoComp
                                            .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value
                                            .ideChavePeriodo = oEsoS1202RemRecPAnt.ideChavePeriodo
                                            ' perRef comes from the original competence, so 202311
                                            ' gives "2023-11".
                                            .perRef = Strings.Left("" & rsCompl.Fields("fihDataCompetOrig").Value, 4) & "-" & Strings.Right("" & rsCompl.Fields("fihDataCompetOrig").Value, 2)

                                            Select Case Val(0 & rsFichaFinancComp1Pa.Fields("grpESTipoRecolhimento").Value)
                                                Case 11, 21, 22, 23 'CNO
                                                    .ideEstabLotTpInsc = 3
                                                    .ideEstabLotNrInsc = rsFichaFinancComp1Pa.Fields("grpCodCAEPF").Value

                                                Case 24 ' prestadora de serviços Folhas -> cpf
                                                    .ideEstabLotTpInsc = 2
                                                    .ideEstabLotNrInsc = rsFichaFinancComp1Pa.Fields("filCPFNumero").Value

                                                Case 3 'Obras de Construção Civil - CEI - Matricula
                                                    .ideEstabLotTpInsc = 4
                                                    .ideEstabLotNrInsc = rsFichaFinancComp1Pa.Fields("grpCodCEIRecolhCEI").Value

                                                Case Else
                                                    .ideEstabLotTpInsc = 1
                                                    .ideEstabLotNrInsc = rsFichaFinancComp1Pa.Fields("filCGCCompleto").Value

                                            End Select

                                            .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc

                                            .CodPessoa = rsRubricaPagtos.Fields("finCodPessoa").Value
                                            .matricula = rsFichaFinancComp1Pa.Fields("fihNroMatrExterno").Value
                                            .codRubr = rsRubricaPagtos.Fields("finCodigoRubrica").Value

                                            .ideTabRubr = "HUMARUBR"
                                            If rsRubricaPagtos.Fields("rubESRefDivCHDia").Value = 1 Then
                                                dReferencia = oLib.CR_fFormataValor(rsRubricaPagtos.Fields("finValorReferencia").Value)

                                                dReferencia = oLib.CR_fTrunca(Format(dReferencia / rsHeaderPa.Fields("fihHorasDia").Value, "##0.00"), 2)
                                            Else
                                                dReferencia = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("finValorReferencia").Value), "##0.00"), 2)
                                            End If

                                            If rsRubricaPagtos.Fields("rubESAlimFator").Value = 1 Then

                                                .fatorRubr = dReferencia

                                                .qtdRubr = 0

                                                .vrUnit = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                            ElseIf rsRubricaPagtos.Fields("rubESAlimVlUnit").Value = 1 Then

                                                .vrUnit = dReferencia

                                                .qtdRubr = 0

                                                .fatorRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESFator").Value), "##0.0000"), 2)
                                            Else

                                                .qtdRubr = dReferencia

                                                .fatorRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESFator").Value), "##0.0000"), 2)

                                                .vrUnit = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                            End If

                                            .vrRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("finValorMonetario").Value), "##0.0000"), 2)

                                            .SalvaDireto(1)

                                        End With
                                        rsRubricaPagtos.MoveNext()
                                    End While

                                    With oEsoS1202RemRecItPAnt
                                        .SalvaDireto(9)

                                    End With

                                    'fim tabela 18
                                Else
                                    ' Allocation version for the earlier period. It reads the
                                    ' header's branch and lotation pairs, and then the GPS map as
                                    ' in the receipt path.
                                    sRescisao = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                                    sRescisao = sRescisao & " WHERE rtlCodPessoa = " & rsFichaFinancComp1Pa.Fields("fihCodPessoa").Value
                                    sRescisao = sRescisao & " AND rtlCodEmpresa = '" & rsFichaFinancComp1Pa.Fields("fihCodEmpresa").Value & "'"
                                    sRescisao = sRescisao & " AND rtlNroFilial = " & rsFichaFinancComp1Pa.Fields("fihNroFilial").Value
                                    sRescisao = sRescisao & " AND rtlDataCompet = " & rsFichaFinancComp1Pa.Fields("fihDataCompet").Value
                                    sRescisao = sRescisao & " AND rtlTipoFolha = '" & rsFichaFinancComp1Pa.Fields("fihTipoFolha").Value & "'"
                                    sRescisao = sRescisao & " AND rtlTipoFolhaSecund = '" & rsFichaFinancComp1Pa.Fields("fihTipoFolhaSecund").Value & "'"
                                    sRescisao = sRescisao & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(rsFichaFinancComp1Pa.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                                    sRescisao = sRescisao & " AND rtlCaracFolha = " & rsFichaFinancComp1Pa.Fields("fihCaracFolha").Value

                                    FechaRecordset(rsTetoPrev)
                                    rsTetoPrev = HSIS.BDConexao.Execute(sRescisao)

                                    ' A missing GPS map shows the company/branch/lotation and
                                    ' skips the rest of the CPF. With no pairs, no items are
                                    ' written for this period.
                                    If rsTetoPrev.EOF = False Then

                                        sRescisao = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
                                        sRescisao = sRescisao & " WHERE GPS_MAPA.CodEmpresa = " & "'" & rsFichaFinancComp1Pa.Fields("fihCodEmpresa").Value & "'"
                                        sRescisao = sRescisao & " AND GPS_MAPA.NroFilial = " & rsTetoPrev.Fields("rtlNroFilial").Value
                                        sRescisao = sRescisao & " AND GPS_MAPA.CodLotacao = " & "'" & rsTetoPrev.Fields("rtlCodLotacao").Value & "'"

                                        sRescisao = sRescisao & " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                                        sRescisao = sRescisao & " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                                        sRescisao = sRescisao & " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                                        sRescisao = sRescisao & " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"

                                        FechaRecordset(rsMapaGPS)
                                        rsMapaGPS = HSIS.BDConexao.Execute(sRescisao)
                                        If rsMapaGPS.EOF Then
                                            MsgBox("Mapa de GPS inconsistente! Empresa/filial/lotação (" & rsFichaFinancComp1Pa.Fields("fihCodEmpresa").Value & "/" & rsTetoPrev.Fields("rtlNroFilial").Value & "/" & rsTetoPrev.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                            GoTo ProxrsTC1246
                                        Else
                                            'tem rateio na competência
                                        End If
                                    Else
                                        'é uma folha que não rateia
                                    End If

                                    While rsTetoPrev.EOF = False
                                        sRescisao = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                                        sRescisao = sRescisao & " WHERE rtlCodPessoa = " & rsFichaFinancComp1Pa.Fields("fihCodPessoa").Value
                                        sRescisao = sRescisao & " AND rtlCodEmpresa = '" & rsFichaFinancComp1Pa.Fields("fihCodEmpresa").Value & "'"
                                        sRescisao = sRescisao & " AND rtlNroFilial = " & rsTetoPrev.Fields("rtlNroFilial").Value
                                        sRescisao = sRescisao & " AND rtlCodLotacao = '" & rsTetoPrev.Fields("rtlCodLotacao").Value & "'"
                                        sRescisao = sRescisao & " AND rtlDataCompet = " & rsFichaFinancComp1Pa.Fields("fihDataCompet").Value
                                        sRescisao = sRescisao & " AND rtlTipoFolha = '" & rsFichaFinancComp1Pa.Fields("fihTipoFolha").Value & "'"
                                        sRescisao = sRescisao & " AND rtlTipoFolhaSecund = '" & rsFichaFinancComp1Pa.Fields("fihTipoFolhaSecund").Value & "'"
                                        sRescisao = sRescisao & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(rsFichaFinancComp1Pa.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                                        sRescisao = sRescisao & " AND rtlCaracFolha = " & rsFichaFinancComp1Pa.Fields("fihCaracFolha").Value
                                        sRescisao = sRescisao & " AND rtlCodigoRubrica = rubCodigoRubrica"
                                        ' This filter has no LIQUIDO exception, so only rubrics
                                        ' with a nonzero ESNatRub and ESCompEvento 1 are read
                                        ' here.
                                        sRescisao = sRescisao & " AND rubESNatRub Is Not Null"
                                        sRescisao = sRescisao & " AND rubESNatRub <> 0 "
                                        sRescisao = sRescisao & " AND rubESCompEvento = 1"
                                        sRescisao = sRescisao & " AND rtlValorMonetario > 0 "
                                        FechaRecordset(rsRubricaPagtos)
                                        rsRubricaPagtos = HSIS.BDConexao.Execute(sRescisao)

                                        'tabela 18 - nova com lote de rubricas
                                        While rsRubricaPagtos.EOF = False
                                            With oEsoS1202RemRecItPAnt
                                                .DataGeracao = dDataRef
                                                .HoraGeracao = sHoraRef
                                                .CodEmpresa = HSIS.CodEmpresa
                                                .Competencia = iAnoComp
                                                .cpfTrab = rsTC1246.Fields("pfiCPFNumeroDigito").Value
                                                .ideChavePeriodo = oEsoS1202RemRecPAnt.ideChavePeriodo
                                                .perRef = Strings.Left("" & rsCompl.Fields("fihDataCompetOrig").Value, 4) & "-" & Strings.Right("" & rsCompl.Fields("fihDataCompetOrig").Value, 2)

                                                Select Case Val(0 & rsMapaGPS.Fields("grpESTipoRecolhimento").Value)
                                                    Case 11, 21, 22, 23 'CNO
                                                        .ideEstabLotTpInsc = 3
                                                        .ideEstabLotNrInsc = rsMapaGPS.Fields("grpCodCAEPF").Value

                                                    Case 24 ' prestadora de serviços Folhas -> cpf
                                                        .ideEstabLotTpInsc = 2
                                                        .ideEstabLotNrInsc = rsMapaGPS.Fields("filCPFNumero").Value

                                                    Case 3 'Obras de Construção Civil - CEI - Matricula
                                                        .ideEstabLotTpInsc = 4
                                                        .ideEstabLotNrInsc = rsMapaGPS.Fields("grpCodCEIRecolhCEI").Value

                                                    Case Else
                                                        .ideEstabLotTpInsc = 1
                                                        .ideEstabLotNrInsc = rsMapaGPS.Fields("filCGCCompleto").Value

                                                End Select
                                                .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc
                                                .CodPessoa = rsRubricaPagtos.Fields("rtlCodPessoa").Value
                                                .matricula = rsFichaFinancComp1Pa.Fields("fihNroMatrExterno").Value
                                                .codRubr = rsRubricaPagtos.Fields("rtlCodigoRubrica").Value

                                                .ideTabRubr = "HUMARUBR"
                                                If rsRubricaPagtos.Fields("rubESRefDivCHDia").Value = 1 Then
                                                    dReferencia = oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rtlValorReferencia").Value)

                                                    dReferencia = oLib.CR_fTrunca(Format(dReferencia / rsHeaderPa.Fields("fihHorasDia").Value, "##0.00"), 2)
                                                Else
                                                    dReferencia = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rtlValorReferencia").Value), "##0.00"), 2)
                                                End If

                                                If rsRubricaPagtos.Fields("rubESAlimFator").Value = 1 Then

                                                    .fatorRubr = dReferencia

                                                    .qtdRubr = 0

                                                    .vrUnit = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                                ElseIf rsRubricaPagtos.Fields("rubESAlimVlUnit").Value = 1 Then

                                                    .vrUnit = dReferencia

                                                    .qtdRubr = 0

                                                    .fatorRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESFator").Value), "##0.0000"), 2)
                                                Else

                                                    .qtdRubr = dReferencia

                                                    .fatorRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESFator").Value), "##0.0000"), 2)

                                                    .vrUnit = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                                End If

                                                .vrRubr = oLib.CR_fTrunca(Format(oLib.CR_fFormataValor(rsRubricaPagtos.Fields("rtlValorMonetario").Value), "##0.0000"), 2)
                                                .SalvaDireto(1)

                                            End With
                                            rsRubricaPagtos.MoveNext()
                                        End While

                                        With oEsoS1202RemRecItPAnt
                                            .SalvaDireto(9)
                                        End With

                                        rsTetoPrev.MoveNext()
                                    End While

                                End If
                                'Final Tabela 18 Fim
                                'tabelas 24, 25, 26 e 27 - Início
                                With oEsoS1202RemRecPAnt
                                    ' The earlier-period record is saved after its items. A key
                                    ' that already exists is not saved again.
                                    If .BuscaChave = False Then
                                        .Salva(1)
                                    End If
                                End With
                                'Tabelas 24, 25, 26 e 27 - Fim

                                rsFichaFinancComp1Pa.MoveNext()
                            End While

                            rsCompl.MoveNext()
                        End While
                    End If
                    rsComplem.MoveNext()
                End While
                'fim de tabelas relacionadas à competencia de apuracao
ProxrsHeaderPa:
                rsHeaderPa.MoveNext()
            End While

' Progress is the count times the step, so the 3rd of 40 CPFs shows 7.5.
ProxrsTC1246:
            iContRegsTemp = iContRegsTemp + 1

            oProgresso.CR_iTituloProcesso = "Processando ..."

            oProgresso.CR_SetProgresso("Remuneração do Trabalhador RPPS (S-1202)...", iContRegsTemp * dPercProgresso)

            ' DoEvents lets the window repaint between CPFs while the loop runs.
            VB6Methods.DoEvents6()

            rsTC1246.MoveNext()
        End While

        ' Clearing txeCompet first makes the next assignment a real change even when the text is
        ' the same. txeCompet_Change then runs, sets the option buttons and reloads the list
        ' through sCarregaLista. This is reached only when the CPF loop ends normally.
        Me.txeCompet.Text = ""
        Me.txeCompet.Text = Me.txeCompetFiltro.Text

' Common exit for every path after the hourglass: it re-enables the button, ends the progress
' window, restores the pointer and writes the summary totals.
TrataEventos:
        Me.cmdAtualizacao.Enabled = True

        oProgresso.CR_Termina()

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The generation stamp is printed only when at least one header was saved, while the total
        ' line is written in every case.
        If iContTotEmpr <> 0 Then
            oResumo.CR_GravaTexto("Geração " & dDataRef & " - " & sHoraRef)
            oResumo.CR_GravaTexto(" ")
        End If

        oResumo.CR_GravaTexto("Total de Registros Processados...........: " & iContTotEmpr)
        oResumo.CR_GravaTexto(" ")

        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        ' CR_ExibeResumo shows the summary, and oResumo is released afterwards, so the next run
        ' starts a new one.
        oResumo.CR_ExibeResumo(True)
        If iFlhRes <> 0 Then FileClose(iFlhRes)
        oResumo = Nothing

        Exit Sub
' Errors are shown with the process title, and the run then resumes at TrataEventos, so the
' button, pointer and summary are still restored.
Erro_cmdAtualizacao_Click:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, CRErro80.CRENUMSEVERIDADE.ERRO_FATAL, "Remuneração do Trabalhador RPPS (S-1202)", CRErro80.CRENUMTIPOEXIBE.EXIBEERRO_PADRAO)

        Resume TrataEventos
        Resume

    End Sub

End Class
