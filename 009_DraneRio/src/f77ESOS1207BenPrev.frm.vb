' Builds S-1207 records for the chosen competence and run type (monthly or 13th salary) from the
' payroll financial tables. The handler validates privilege, competence and filters. It scans the
' grid twice: first for open payrolls, then to fill the form-level arrays vtCodFolha,
' vtDtInicVigencia, vtDtFimVigencia, vtTpFol and vtCaracFolha, which later become SQL filters. For
' each distinct CPF it saves one header record (oEsoS1207BnPrv), one receipt record per matching
' financial header (oEsoS1207BnPrvRec) and one item per qualifying rubric (oEsoS1207BnPrvRecIt).
' All three share the key dData, sHora, company, competence and CPF. A summary log in oResumo is
' opened at the start and written and shown at Termina.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6SpecialMethods
Imports VB = Microsoft.VisualBasic
Imports VisualBasic6_Support

Imports CRLib80
Imports CRCalUnv80
Imports CRCnxMgr80
Imports CREmpMgr80
Imports CRCadPes80
Imports CRRelMgr80
Imports CRRegMgr80
Imports CRSql80
Imports CRErro80
Imports CRCustom80
Imports CRToolBar80
Imports CRPLst80
Imports CRSelMat80
Imports CROpcMgr80
Imports CRResMgr80
Imports CRSegMgr80
Imports CRLgnMgr80

Imports ADODB
Imports System.Xml

Partial Class f77ESOS1207BenPrev
	Inherits VB6Form

    ''' <summary>
    ''' Generate button handler. Exits that happen before the processing block return without
    ''' reaching Termina, so the summary header written below is never shown for them.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        ' Number of distinct CPFs, found by walking the first query once before processing; it is
        ' used only to size the progress step.
        Dim qtRegistros As Integer
        Dim oRs As ADODB.Recordset
        Dim oRs2 As ADODB.Recordset
        Dim oRs3 As ADODB.Recordset
        Dim iCont As Short
        Dim iPos As Short
        Dim iCt As Short
        Dim iCt1 As Integer
        Dim iCtFolha As Short
        Dim iRet As Short
        Dim iArq As Short
        Dim dData As Date
        Dim sHora As String
        Dim dAux As Double
        Dim iQtReg As Integer
        Dim dPerc As Double
        ' The four filter arrays keep slot 0 as a placeholder and store real entries from index 1,
        ' so UBound6 of each array equals the number of entries collected.
        Dim nLinSel() As Short
        Dim sLocais() As String
        Dim sTPess() As String
        Dim nPessSel() As Integer
        ' Set first from the competence field for validation, then replaced by the run-type
        ' branch; iPeriodoApuracao receives its numeric form and is stored as Competencia in every
        ' record.
        Dim sPeriodoApuracao As String
        Dim iPeriodoApuracao As Integer
        Dim iTpFolha As Short
        ' Period text written to perApuracao: "yyyy-mm" for monthly runs and "yyyy" for the 13th
        ' salary.
        Dim vsIndApuracao As String
        Dim sNroRec As String
        Dim iTpFol As Short
        Dim sCodFolha As String
        Dim sNomeFolha As String
        Dim sMsg As String

        ' Holds the same payroll filter as sRestricao, but starts with " AND" and omits the joins
        ' and list filters; it is passed to CR_f77BuscaCodPessoaAtivaFFPeloCPF to resolve a CPF to
        ' person codes.
        Dim aWhere As String

        Dim sOrderBy As String
        Dim sQuery As String
        Dim iCodPessoa As Integer
        Dim sMatric As String
        Dim sInfPessoas As String

        Dim sColunas As String
        Dim sTabelas As String
        Dim sRestricao As String ' string com restricao do SQL
        Dim sRestricao2 As String
        Dim sRestricao3 As String
        Dim sResult As String '' variavel para receber o número do recibo do evento anterior

        ' Any runtime error from here on jumps to TrataErro, which reports it and resumes at
        ' Termina so the button, cursor and summary are restored.
        On Error GoTo TrataErro

        ' Stops without any message from this handler when the user lacks the privilege checked by
        ' CR_f76ChecaUsrPriv.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CType(2, CRSegMgr80.crEnumPrivilegios), 0) = False Then Exit Sub

        ' A True result from CR_f77CtrGerEventoPrevio for "S-1207" ends the handler before
        ' anything is generated.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1207") Then
            Exit Sub
        End If

        If iArq <> 0 Then
            FileClose6(iArq)
        End If
        oResumo = Nothing

        oResumo = New CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1207_"
            .CR_Formato = crRESApenasNome
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1207"

            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1207_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' FolhaAberta is form-level state, so it is reset before the grid scan below decides
        ' whether any linked payroll is still open.
        FolhaAberta = False
        '' verifica se existem folhas não encerradas
        If Len6(txeCompetFiltro.ClipText) = 6 Then
            ' All 6 digits must be filled in and valid. sPeriodoApuracao is set again below
            ' from the chosen run type.
            sPeriodoApuracao = VB.Left(txeCompetFiltro.ClipText, 4) & VB.Right(txeCompetFiltro.ClipText, 2)
            ' A 6-character ClipText such as "202403" yields "2024" & "03" = "202403" for
            ' validation; anything shorter is rejected by the Else branch with the same message
            ' 535.
            If oLib.CR_fValidaCompetencia(sPeriodoApuracao) <> crValCompetenciaOK Then   ' Competencia invalida
                oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
        Else
            oErr.CR_Msg(535, 16, "Crítica")
            txeCompetFiltro.SetFocus()
            Exit Sub
        End If

        '-- Coloca zero como valor inicial
        ReDim Preserve nLinSel(0)

        '-- Se existem linhas selecionadas
        If lstDados(0).SelCount > 0 Then

            '-- Inicializa a coluna do vetor de titulos selecionados
            iCt = 0

            ' Each branch item is read as "code - text": the part before the first "-" is trimmed
            ' and converted with Val, so "12 - Main" gives 12. An item without "-" makes InStr
            ' return 0, which makes Left fail, and the error handler takes over.
            For iCont = 0 To lstDados(0).ListCount - 1

                '-- Se a linha esta selecionada
                If lstDados(0).Selected(iCont) Then

                    '-- Acumula o contador da qtde de selecionados
                    iCt = iCt + 1

                    '-- Redimensiona o vetor
                    ReDim Preserve nLinSel(iCt)

                    '-- Carrega a linha selecionada
                    nLinSel(iCt) = Val(Trim(VB.Left(lstDados(0).List(iCont), InStr(lstDados(0).List(iCont), "-") - 1)))

                End If
            Next
        End If

        ' Location codes are kept as strings because they are quoted in the IN clause built later.
        ReDim Preserve sLocais(0)

        If lstDados(1).SelCount > 0 Then
            iCt = 0

            For iCont = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(iCont) Then
                    iCt = iCt + 1
                    ReDim Preserve sLocais(iCt)
                    sLocais(iCt) = Trim(VB.Left(lstDados(1).List(iCont), InStr(lstDados(1).List(iCont), "-") - 1))
                End If
            Next
        End If

        ReDim Preserve sTPess(0)

        ' With no person type selected, every listed type is collected instead, so the
        ' fihTipoPessoa filter is added whenever the list has items.
        If lstDados(2).SelCount > 0 Then
            iCt = 0

            For iCont = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(iCont) Then
                    iCt = iCt + 1
                    ReDim Preserve sTPess(iCt)
                    sTPess(iCt) = Trim(VB.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-") - 1))
                End If
            Next
        Else
            iCt = 0

            For iCont = 0 To lstDados(2).ListCount - 1
                iCt = iCt + 1
                ReDim Preserve sTPess(iCt)
                sTPess(iCt) = Trim(VB.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-") - 1))
            Next
        End If

        ' 3 = Matriculas
        ReDim Preserve nPessSel(0)

        ' Person codes are taken from the last 10 characters of each item, so the list text must
        ' end with the code; for example, a trailing "0000001234" gives 1234.
        If lstDados(3).SelCount > 0 Then
            iCt = 0

            For iCont = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(iCont) Then
                    iCt = iCt + 1
                    ReDim Preserve nPessSel(iCt)
                    nPessSel(iCt) = Val(VB.Right(lstDados(3).List(iCont), 10))
                End If
            Next
        End If

        '-- Se nenhum tipo de apuração estiver selecionado, exibe mensagem de erro.
        If (Not opTpApur.Item(0).Value) And (Not opTpApur.Item(1).Value) Then
            MsgBox6("Defina o tipo de apuração (Mensal ou 13º Salário)!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
            Exit Sub
        End If


        ' Monthly run, with filter "202403": sPeriodoApuracao "202403", iTpFolha 1, vsIndApuracao
        ' "2024-03". The 13th-salary run with the same filter gives "202413", iTpFolha 2 and
        ' "2024".
        Select Case True
            Case opTpApur.Item(0).Value
                sPeriodoApuracao = txeCompetFiltro.ClipText
                iTpFolha = 1
                vsIndApuracao = VB.Left(txeCompetFiltro.ClipText, 4) & "-" & VB.Right(txeCompetFiltro.ClipText, 2)
            Case Else
                sPeriodoApuracao = VB.Left(txeCompetFiltro.ClipText, 4) & "13"
                iTpFolha = 2
                vsIndApuracao = VB.Left(txeCompetFiltro.ClipText, 4)
        End Select

        ' Implicit string-to-Integer conversion; "202413" becomes 202413.
        iPeriodoApuracao = sPeriodoApuracao


        'começou a verificação do Status de Envio da Folha para o eCivil
        '-- Inicializa contador de itens marcados para geração
        iCtFolha = 0

        '-- Carrega todos os titulos do grid de selecao
        For iCont = 1 To grCot.Rows - 1

            '-- Posiciona no iesimo titulo do grid
            grCot.Row = iCont
            grCot.Col = 0


            If grCot.Text <> "" Then
                If oModObj.CR_f77GetFolhaProcesso(Val(6 & iTpFolha), "000", VB.Left(grCot.Text, 2) & VB.Right(grCot.Text, 2)) <> crValCadFolhasNaoEsocial Then
                    grCot.Col = 6
                    If VB.Left(grCot.Text, 1) = "1" Then
                        ' Opcao 1 - Envia para o eSocial
                        If FolhaAberta = False Then
                            FolhaAberta = False
                        End If
                    Else
                        FolhaAberta = True
                    End If
                End If


            End If

        Next


        '-- Nas linhas do grid
        If VB.Right(App6.Path, 10) = "\CRPSF\PRJ" Then
            GoTo ProcessaGeracao
        End If


        If FolhaAberta = True Then
            MsgBox6("Há folhas vinculadas ao eSocial no Cadastro de Folhas não encerradas nesta competência. É necessário que todas as folhas estejam encerradas!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
            Exit Sub
        End If

ProcessaGeracao:
        ' Second grid scan. A row is chosen for generation when its column 2 shows the picOk
        ' image. Each chosen row resizes the form-level arrays to iCtFolha, so entries left beyond
        ' the new count by an earlier click are dropped. With no chosen row, the handler exits at
        ' the iCtFolha check before the arrays are read.
        iCtFolha = 0
        For iCont = 1 To grCot.Rows - 1

            '-- Posiciona no iesimo titulo do grid
            grCot.Row = iCont
            grCot.Col = 2
            If grCot.CellPicture Is picOk.Picture Then
                iCtFolha = iCtFolha + 1
                ReDim Preserve vtCodFolha(iCtFolha)
                ReDim Preserve vtCompetFolha(iCtFolha)
                ReDim Preserve vtDtInicVigencia(iCtFolha)
                ReDim Preserve vtDtFimVigencia(iCtFolha)
                ReDim Preserve vtTpFol(iCtFolha)
                ReDim Preserve vtCaracFolha(iCtFolha)

                grCot.Col = 0
                iPos = InStr(grCot.Text, ".")
                ' Column 0 holds the code with a dot; "12.34" gives iPos 3 and the code "12" &
                ' "34" = "1234".
                vtCodFolha(iCtFolha) = VB.Left(grCot.Text, iPos - 1) & VB.Right(grCot.Text, 2)
                grCot.Col = 3
                vtDtInicVigencia(iCtFolha) = grCot.Text
                ' The competence of the payroll comes from its start date in column 3. A date in
                ' March 2024 gives "2024" & "03" = "202403".
                vtCompetFolha(iCtFolha) = Year(CDate(grCot.Text)) & Format6(Month(CDate(grCot.Text)), "0#")

                grCot.Col = 4
                vtDtFimVigencia(iCtFolha) = grCot.Text

                grCot.Col = 5
                ' The payroll type is looked up by code. It also drives CR_fCaracFolhaNum and
                ' decides later whether the vigência dates take part in the SQL filter (type 2
                ' leaves them out).
                iTpFol = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, vtCodFolha(iCtFolha))
                vtTpFol(iCtFolha) = iTpFol
                ' obtém a classificação da folha
                vtCaracFolha(iCtFolha) = CR_fCaracFolhaNum(grCot.Text, iTpFol)
                ' testa se a folha está marcada no cadastro de folhas como folha que deve enviar o eSocial
                If oModObj.CR_f77GetFolhaProcesso(Val(6 & iTpFolha), "000", vtCodFolha(iCtFolha)) = crValCadFolhasNaoEsocial Then
                    grCot.Col = 0
                    sCodFolha = grCot.Text
                    grCot.Col = 1
                    sNomeFolha = grCot.Text
                    sMsg = "A folha " & sCodFolha & " - " & sNomeFolha & " NÃO está assinalada no Cadastro de Folhas"
                    sMsg = sMsg & " como integrando a geração do eSocial! Prossegue assim mesmo?"
                    If MsgBox6(sMsg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Aviso") <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                End If
                ' faz teste no caso em que a folha consta como membro (centralizadora ou individual)
            Else
                grCot.Col = 0
                If grCot.Text <> "" Then

                    iPos = InStr(grCot.Text, ".")
                    sCodFolha = VB.Left(grCot.Text, iPos - 1) & VB.Right(grCot.Text, 2)

                    If oModObj.CR_f77GetFolhaProcesso(Val(6 & iTpFolha), "000", sCodFolha) = crValFolhasEsocial Then
                        grCot.Col = 0
                        sCodFolha = grCot.Text
                        grCot.Col = 1
                        sNomeFolha = grCot.Text
                        sMsg = "A folha " & sCodFolha & " - " & sNomeFolha & " está assinalada no Cadastro de Folhas"
                        sMsg = sMsg & " como integrando a geração do eSocial! Prossegue assim mesmo?"
                        If MsgBox6(sMsg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Aviso") <> MsgBoxResult.Yes Then
                            Exit Sub
                        End If
                    End If
                End If
            End If

        Next

        'termina a verificação do Status de Envio da Folha para o eCivil

        If iCtFolha = 0 Then
            oErr.CR_Msg(267, 16, "Crítica")
            Exit Sub
        End If

        ' Waits just over one second. dData and sHora, taken next, form part of the key of
        ' every record saved in this run.
        dAux = Timer6()
        ' Besides the one-second limit, the loop also ends if Timer6 returns a value below the
        ' start value.
        Do While Timer6() <= dAux + 1 AndAlso Timer6() >= dAux
            System.Threading.Thread.Sleep(50)
        Loop

        '-- Marca a data de inicio do processamento
        dData = Format6(Today, "dd/mm/yyyy")

        '-- Guarda o momento inicial da geracao
        sHora = Format6(TimeOfDay, "hh:mm:ss")

        iCt1 = 0

        '-- inicializa os parametros da empresa
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> crOK Then
                GoTo Termina
            End If

            sTipoEmpresa = .CR_TipoEmpresa

        End With

        'Determina qual é a filial responsável
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        'Determina Qual o tipo da empresa para pegar o numero de inscrição
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
            Exit Sub
        End If

        ' A company type of "1" takes the branch's full CGC, and any other type takes its CPF. If
        ' the lookup does not return crOK, sNrInEmpresa keeps whatever value the form held before.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()

            If .Retorno = crOK Then
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = .CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
            End If

        End With

        'Determina qual a competencia de início de validade
        With oParFil
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial
            .FilNroSequencial = 1

            .MontaSet()

            If .Retorno = crOK Then
                dtIniValidade = .FilConteudoParam
                lCompetIniVal = VB.Left(.FilConteudoParam, 4) & VB.Right(.FilConteudoParam, 2)
            End If

        End With

        'Determina qual é a natureza jurídica da empresa
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20

            .MontaSet()

            If .Retorno = crOK Then
                sNatJuridica = .FilConteudoParam
            End If

        End With

        'Determina qual é o identificador do ambiente
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630

            .MontaSet()

            If .Retorno = crOK Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                Exit Sub
            End If
        End With

        'Determina como sera buscada a matricula do empregador
        With oParGlo
            .GloNroSequencial = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno = crOK Then
                iTipoMatricula = Val(.GloConteudoParam)
            End If
        End With

        ' From here on no path leaves with Exit Sub: every path ends at Termina, which restores
        ' the cursor and re-enables the button.
        MousePointer = 11

        cmdAtualizacao.Enabled = False

        'monta os campos 
        sColunas = "SELECT Distinct pfiCPFNumeroDigito"

        'monta as tabelas
        sTabelas = " FROM MATRICULA_EXTERNA, PESSOA_FISICA,"
        sTabelas = sTabelas & " FICHAFINANC_HEADER, TIPOFOLHA"

        'monta o where
        sRestricao = " WHERE fihCodEmpresa = '" & HSIS.CodEmpresa & "'"
        '-- Acrescenta os demais filtros da janela
        sRestricao = sRestricao & " AND fihCodPessoa =  pfiCodPessoa"
        sRestricao = sRestricao & " AND mteCandidato = 0"
        sRestricao = sRestricao & " AND mteCodEmpresa = fihCodEmpresa"
        sRestricao = sRestricao & " AND mteCodPessoa =  fihCodPessoa"
        sRestricao = sRestricao & " AND fihTipoFolhaSecund = tflCodFolha"
        sRestricao = sRestricao & " AND fihDataCompet = " & txeCompetFiltro.ClipText
        For iCont = 1 To UBound6(vtCodFolha)
            If iCont = 1 Then
                If vtTpFol(iCont) <> 2 Then
                    sRestricao = sRestricao & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iCont), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iCont), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sRestricao = sRestricao & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            Else
                If vtTpFol(iCont) <> 2 Then
                    sRestricao = sRestricao & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iCont), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iCont), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sRestricao = sRestricao & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            End If
        Next
        If UBound6(vtCodFolha) > 0 Then
            sRestricao = sRestricao & ") "
        End If

        ' The same payroll grouping is rebuilt here without the joins, so the CPF-to-person lookup
        ' sees the same payrolls as the main query.
        aWhere = ""
        aWhere = aWhere & " AND fihCodEmpresa = '" & HSIS.CodEmpresa & "'"
        aWhere = aWhere & " AND fihDataCompet = " & txeCompetFiltro.ClipText
        For iCont = 1 To UBound6(vtCodFolha)
            If iCont = 1 Then
                If vtTpFol(iCont) <> 2 Then
                    aWhere = aWhere & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iCont), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iCont), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    aWhere = aWhere & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            Else
                If vtTpFol(iCont) <> 2 Then
                    aWhere = aWhere & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iCont), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iCont), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    aWhere = aWhere & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            End If
        Next
        If UBound6(vtCodFolha) > 0 Then
            aWhere = aWhere & ") "
        End If

        ' Branch numbers are inserted unquoted, while locations and person types below are quoted
        ' with embedded apostrophes doubled.
        If lstDados(0).SelCount > 0 Then
            For iCont = 1 To UBound6(nLinSel)
                If iCont = 1 Then
                    sRestricao = sRestricao & " AND fihNroFilial In (" & nLinSel(iCont)
                Else
                    sRestricao = sRestricao & "," & nLinSel(iCont)
                End If
            Next
            sRestricao = sRestricao & ")"
        End If

        If lstDados(1).SelCount > 0 Then
            For iCont = 1 To UBound6(sLocais)
                If iCont = 1 Then
                    sRestricao = sRestricao & " AND fihCodLotacao In ('" & Replace(sLocais(iCont), "'", "''") & "'"
                Else
                    sRestricao = sRestricao & ",'" & Replace(sLocais(iCont), "'", "''") & "'"
                End If
            Next
            sRestricao = sRestricao & ")"
        End If

        For iCont = 1 To UBound6(sTPess)
            If iCont = 1 Then
                sRestricao = sRestricao & " AND fihTipoPessoa In ('" & Replace(sTPess(iCont), "'", "''") & "'"
            Else
                sRestricao = sRestricao & ",'" & Replace(sTPess(iCont), "'", "''") & "'"
            End If
        Next
        If UBound6(sTPess) > 0 Then
            sRestricao = sRestricao & ")"
        End If

        If lstDados(3).SelCount > 0 Then
            For iCont = 1 To UBound6(nPessSel)
                If iCont = 1 Then
                    sRestricao = sRestricao & " AND fihCodPessoa In (" & nPessSel(iCont)
                Else
                    sRestricao = sRestricao & "," & nPessSel(iCont)
                End If
            Next
            sRestricao = sRestricao & ")"
        End If
        ' a verificação dos parâmetros da folha foi migrada para a seleção dos dados acima

        sOrderBy = " ORDER BY pfiCPFNumeroDigito ASC"

        oRs = HSIS.BDConexao.Execute(sColunas & sTabelas & sRestricao & sOrderBy)

        ' Message 289 when nothing matches; control then falls through to Termina with iCt1 still
        ' 0.
        If oRs.EOF = True Then
            oErr.CR_Msg(289, 16, "Crítica")
        Else

            '-- Conta o total de documentos para gerar progressivamente
            With oProgresso
                .CR_iAtivaGlobal = False
                .CR_iPermiteInterromper = False
                .CR_iTituloJanela = "Benefícios Previdenciários do Trabalhador RPPS (S-1207)"
                .CR_iTituloProcesso = "Processando..."

                'Cancela o evento
                If .CR_SetProgresso("", 0) = True Then
                End If
            End With
            qtRegistros = 0

            Do While Not oRs.EOF
                qtRegistros = qtRegistros + 1
                oRs.MoveNext()
            Loop

            If qtRegistros <> 0 Then

                '-- Calcula o valor de percentual de cada documento proces.
                dPerc = 100 / qtRegistros

                iQtReg = 0
            End If

            iQtReg = 0

            oRs = HSIS.BDConexao.Execute(sColunas & sTabelas & sRestricao & sOrderBy)

            'segue a seleção de dados
            Do While Not oRs.EOF
                ' A blank CPF is skipped, but it still goes through SkipRegistro, so the progress
                ' count stays aligned with the recordset.
                sMatric = "" & oRs.Fields("pfiCPFNumeroDigito").Value
                If Trim(sMatric) = "" Then
                    GoTo SkipRegistro
                End If

                With oEsoS1207BnPrv
                    'inseri um registro na tabela eveSocialRet
                    .DataGeracao = dData
                    .HoraGeracao = sHora
                    .CodEmpresa = HSIS.CodEmpresa
                    .Competencia = iPeriodoApuracao
                    .cpfTrab = oRs.Fields("pfiCPFNumeroDigito").Value

                    'Parei de precisar usar o numero emquanto for CPF, não importado a categoria
                    iRet = oModObj.CR_f77BuscaCodPessoaAtivaFFPeloCPF(oRs.Fields("pfiCPFNumeroDigito").Value, aWhere, iCodPessoa, sInfPessoas)

                    'se encontrar o funcionario no cadastro pessoa fisica
                    If iRet <> 0 Then

                        ' Loads the personal and functional data of iCodPessoa into
                        ' F_LEGAIS.oCadPes; the branch, NIS and name below are read from it.
                        With F_LEGAIS.oCadPes
                            .CR_iPessoaFisica = True
                            .CR_EEMCodEmpresa = HSIS.CodEmpresa
                            .CR_EEMCodPessoa = iCodPessoa
                            .CR_BuscaDadosPessoais()
                            .CR_BuscaDadosFuncionais()
                        End With

                        .NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
                        .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                        .nomeTrab = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_EEMNomeExtenso), 60)

                        'carrega os campos ESTipoCategoria e ESTipoVinculo por verificar os parametros 634 e 635
                        With oTpPess
                            .SetTotal = False
                            .CodTipoPessoa = F_LEGAIS.oCadPes.CR_PESTipoPessoa
                            .MontaSet()
                        End With

                        'Monta o código da matricula conforme o parâmetro
                        If iRet = 1 Then

                            'Identifica a matrícula
                            .CodPessoa = F_LEGAIS.oCadPes.CR_EEMNroMatricula

                            .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa

                            ' Parameter value 1 uses the matricula number, 2 the register number,
                            ' and 3 the company code followed by the person code padded to 12
                            ' digits (company "001" and person 1234 give "001000000001234"). Any
                            ' other value asks CR_f77GetMatrESocial.
                            If iTipoMatricula = 1 Then
                                .matricula = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                            ElseIf iTipoMatricula = 2 Then
                                .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                            ElseIf iTipoMatricula = 3 Then
                                .matricula = F_LEGAIS.oCadPes.CR_EEMCodEmpresa & Format6(F_LEGAIS.oCadPes.CR_EEMCodPessoa, "000000000000")
                            Else
                                .matricula = oModObj.CR_f77GetMatrESocial(ByVal6(F_LEGAIS.oCadPes.CR_EEMCodPessoa))
                            End If

                            If oTpPess.Retorno = crOK Then
                                oEsoS1207BnPrv.ESTipoCategoria = oTpPess.ESTipoCategoria
                                oEsoS1207BnPrv.ESTipoVinculo = oTpPess.ESTipoVinculo
                            Else
                                oEsoS1207BnPrv.ESTipoCategoria = crNulo
                                oEsoS1207BnPrv.ESTipoVinculo = crNulo
                            End If
                        Else
                            'Identifica o código do funcionário
                            Split6(Trim(sInfPessoas), ",")
                            iCodPessoa = crNulo
                            .CodPessoa = crNulo
                            .chvIdentificacao = crNulo
                            .matricula = crNulo

                            .ESTipoCategoria = crNulo
                            .ESTipoVinculo = crNulo

                        End If
                    Else
                        .NroFilial = crNulo
                        .nisTrab = crTextoNulo
                        .nomeTrab = crTextoNulo
                        iCodPessoa = crNulo
                        .CodPessoa = crNulo
                        .chvIdentificacao = crNulo
                        .matricula = crNulo
                        .ESTipoCategoria = crNulo
                        .ESTipoVinculo = crNulo

                        GoTo SkipRegistro

                    End If

                    'Cria ou Edita o registro do evento XML
                    .IndExportacao = "S"
                    .Exportado = ""
                    .Evento = "S-1207"
                    .tpInscricao = sTipoEmpresa

                    'carrega o numero correto da pessoa. a regra por enquanto é a seguinte: Empresa jurídica ou CNPJ. para o estado, por enquanto, deixar o número completo
                    'por enquanto usar só os 8 primeiros digitos de cnpj para os orgãos 
                    If .tpInscricao = 1 Then
                        Select Case sNatJuridica
                            'Verifica se o Conteudo do parâmetro de Filial 20 é = 101-5, 104-0 ou 116-3, então grava o CNPJ Completo
                            'Caso seja conteúdo diferente, grava Somente a Raiz do CNPJ
                            Case 1015, 1040, 1074, 1163
                                .nrInscricao = sNrInEmpresa
                            Case Else
                                .nrInscricao = VB.Left(sNrInEmpresa, 8)
                        End Select
                    Else
                        .nrInscricao = sNrInEmpresa
                    End If

                    'Determina se eh retificacao ou se eh um registro novo
                    ' AQUI PRECISO VERIFICAR SE NA TABELA eveSocialRet EXISTE UM RECIBO PARA ESTE CPF, NO MESMO MES DO SERVIDOR
                    ' SE EXISTIR, OU SEJA, SE JA HOUVE UM ENVIO COM SUCESSO PARA O MESMO MÊS NORMAL OU 13 DO SERVIDOR, ENTAO SERA ENVIADO COM RETIFICACAO
                    .VerifExistenciaRecAnterior(sResult)

                    ' A non-empty previous receipt makes the record a rectification
                    ' (indRetificacao 2) carrying that receipt number; an empty one makes it an
                    ' original (1) with no receipt. The same rule is applied under both states of
                    ' opRet.
                    If opRet.Item(0).Value = True Then
                        If sResult <> "" Then
                            .indRetificacao = 2
                            .nrRecibo = sResult
                        Else
                            .indRetificacao = 1
                            .nrRecibo = ""
                        End If
                    Else
                        If sResult <> "" Then
                            .indRetificacao = 2
                            .nrRecibo = sResult
                        Else
                            .indRetificacao = 1
                            .nrRecibo = ""
                        End If
                    End If

                    ' indApuracao repeats the run type, 1 for monthly and 2 for the 13th salary;
                    ' perApuracao takes the matching "yyyy-mm" or "yyyy" text.
                    .indApuracao = iTpFolha
                    .perApuracao = vsIndApuracao
                    .tpAmb = iIdentifAmbiente
                    .procEmi = 1
                    .verProc = "Mitadex_" & HSIS.VERSAO

                End With

                'monta os campos 
                sColunas = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"

                'monta as tabelas
                sTabelas = " FROM MATRICULA_EXTERNA, PESSOA_FISICA,"
                sTabelas = sTabelas & " FICHAFINANC_HEADER, TIPOFOLHA"
                sTabelas = sTabelas & ",FILIAL, GPRS, TIPO_PESSOA"

                'monta o where
                sRestricao2 = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                sRestricao2 = sRestricao2 & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                sRestricao2 = sRestricao2 & " AND tppCodTipoPessoa=fihTipoPessoa"
                ' sRestricao still holds the competence, payroll and list filters; this adds the
                ' joins to branch, GPRS and person type and limits rows to the person codes
                ' resolved for the current CPF.
                sRestricao2 = sRestricao2 & " AND fihCodPessoa IN (" & sInfPessoas & ")"

                'monta a ordenação dos dados
                sRestricao3 = " AND fihDtInicVigenciaOrig Is Null"
                sOrderBy = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigencia ASC, fihDataPagto ASC"

                ' If no detail header matches, the header record is not saved and the CPF moves
                ' straight to the progress step.
                oRs2 = HSIS.BDConexao.Execute(sColunas & sTabelas & sRestricao & sRestricao2 & sRestricao3 & sOrderBy)

                If oRs2.EOF = True Then
                    oRs2.Close()
                    GoTo SkipRegistro
                End If

                With oEsoS1207BnPrv
                    'exclui os itens (recibos pagto e rubricas)  para esta chave da ficha
                    .ExcluiVinc()
                    .BuscaChave()
                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                    .nrReciboRetorno = ""
                    iCt1 = iCt1 + 1
                    .Salva(1)
                End With

                While Not oRs2.EOF

                    ' The receipt id joins payroll code, formatted competence, start date,
                    ' classification and person type with underscores, so each financial header of
                    ' the CPF gets its own ideRecPgto.
                    sNroRec = oRs2.Fields("fihTipoFolhaSecund").Value & "_" & txeCompetFiltro.FormattedText & "_" & oRs2.Fields("fihDtInicVigencia").Value & "_" & oRs2.Fields("fihCaracFolha").Value & "_" & oRs2.Fields("fihTipoPessoa").Value

                    With oEsoS1207BnPrvRec
                        ' Monta a chave da tabela
                        .DataGeracao = dData
                        .HoraGeracao = sHora
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iPeriodoApuracao
                        .cpfTrab = oRs.Fields("pfiCPFNumeroDigito").Value
                        .ideRecPgto = sNroRec
                        ' The receipt value starts at 0 and is replaced only if a "Liquido" rubric
                        ' is found in the loop below.
                        .vrRec = 0
                        .CodPessoa = oRs2.Fields("fihCodPessoa").Value
                        .matricula = oRs2.Fields("fihNroMatrExterno").Value

                        If iTipoMatricula = 1 Then
                            .MatrESocial = oRs2.Fields("fihNroMatrExterno").Value
                        ElseIf iTipoMatricula = 2 Then
                            .MatrESocial = oRs2.Fields("fihNroRegistro").Value
                        ElseIf iTipoMatricula = 3 Then
                            .MatrESocial = oRs2.Fields("fihCodEmpresa").Value & Format6(oRs2.Fields("fihCodPessoa").Value, "000000000000")
                        Else
                            .MatrESocial = oModObj.CR_f77GetMatrESocial(oRs2.Fields("fihCodPessoa"))
                        End If

                        ' Prefixing "0" turns a null category or bond into "0"; for example, a
                        ' value of 5 becomes "05".
                        .ESTipoCategoria = 0 & oRs2.Fields("tppESTipoCategoria").Value
                        .ESTipoVinculo = 0 & oRs2.Fields("tppESTipoVinculo").Value
                        .tpBenef = oRs2.Fields("tflTipoBenPrev").Value

                        ' The benefit number is resolved from person code, benefit type of the
                        ' payroll type and start date by fBuscaBenefPrevid.
                        .nrBenef = fBuscaBenefPrevid(oRs2.Fields("fihCodPessoa").Value, oRs2.Fields("tflTipoBenPrev").Value, oRs2.Fields("fihDtInicVigencia"))

                        ' Concatenating with "" turns a null payment date into an empty string.
                        .dtPgto = "" & oRs2.Fields("fihDataPagto").Value

                    End With

                    ' seleciona as rubricas desta ficha dos gerenciais
                    sQuery = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                    sQuery = sQuery & " WHERE finCodPessoa = " & oRs2.Fields("fihCodPessoa").Value
                    sQuery = sQuery & " AND finDataCompet = " & oRs2.Fields("fihDataCompet").Value
                    sQuery = sQuery & " AND finTipoFolha = '" & oRs2.Fields("fihTipoFolha").Value & "'"
                    sQuery = sQuery & " AND finTipoFolhaSecund = '" & oRs2.Fields("fihTipoFolhaSecund").Value & "'"
                    sQuery = sQuery & " AND finDtInicVigencia = " & oLib.CR_FormatData(oRs2.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)

                    sQuery = sQuery & " AND finCaracFolha = " & oRs2.Fields("fihCaracFolha").Value
                    sQuery = sQuery & " AND finCodigoRubrica = rubCodigoRubrica"
                    sQuery = sQuery & " AND (rubESNatRub Is Not Null or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    sQuery = sQuery & " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    sQuery = sQuery & " AND (rubESCompEvento = 1 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    sQuery = sQuery & " AND finValorMonetario > 0 "

                    oRs3 = HSIS.BDConexao.Execute(sQuery)

                    'Determina o estabelecimento
                    While Not oRs3.EOF

                        With oEsoS1207BnPrvRecIt

                            ' Monta a chave da tabela
                            .DataGeracao = dData
                            .HoraGeracao = sHora
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iPeriodoApuracao
                            .cpfTrab = oRs.Fields("pfiCPFNumeroDigito").Value
                            .ideRecPgto = sNroRec

                            ' The GPRS collection type decides the establishment: 11, 21, 22 and
                            ' 23 use type 3 with the CAEPF; 24 uses type 2 with the branch CPF; 3
                            ' uses type 4 with the CEI; anything else, including null (Val("0") =
                            ' 0), uses type 1 with the branch CGC.
                            Select Case Val(0 & oRs2.Fields("grpESTipoRecolhimento").Value)
                                Case 11, 21, 22, 23 '(PF, PJ, serv praticos, ou pessoa fisica EFD reinf"
                                    .ideEstabLotTpInsc = 3
                                    .ideEstabLotNrInsc = oRs2.Fields("grpCodCAEPF").Value
                                Case 24 '(PJ, empresa individual imobiliaria"
                                    .ideEstabLotTpInsc = 2
                                    .ideEstabLotNrInsc = oRs2.Fields("filCPFNumero").Value
                                Case 3 '(CEI, campo CODCEI preenchido)
                                    .ideEstabLotTpInsc = 4
                                    .ideEstabLotNrInsc = oRs2.Fields("grpCodCEIRecolhCEI").Value
                                Case Else
                                    .ideEstabLotTpInsc = 1
                                    .ideEstabLotNrInsc = oRs2.Fields("filCGCCompleto").Value
                            End Select

                            ' The local key is the inscription type followed by the number, for
                            ' example 1 followed by the branch CGC.
                            .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc

                            .CodPessoa = oRs3.Fields("finCodPessoa").Value
                            .matricula = oRs2.Fields("fihNroMatrExterno").Value
                            .codRubr = oRs3.Fields("finCodigoRubrica").Value
                            .ideTabRubr = "HUMARUBR"
                            ' The amount is formatted with four decimals and then passed to
                            ' CR_fTrunca with 2.
                            .vrRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs3.Fields("finValorMonetario").Value), "##0.0000"), 2)

                            ' BuscaChave runs before each save, with the item key fields assigned
                            ' above.
                            .BuscaChave()

                            ' A "Liquido" rubric, in any of the two cases tested, becomes the
                            ' receipt value and is not stored as an item. If several are present,
                            ' the last one read wins.
                            If UCase(oRs3.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                                oEsoS1207BnPrvRec.vrRec = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs3.Fields("finValorMonetario").Value), "##0.0000"), 2)
                            Else
                                .Salva(1)
                            End If

                        End With

                        oRs3.MoveNext()

                    End While
                    oRs3.Close()

                    'Para cada tipo de benefício da folha
                    With oEsoS1207BnPrvRec

                        ' The receipt is saved only when BuscaChave returns False, after its items
                        ' have been written and vrRec settled.
                        If Not .BuscaChave() Then
                            .Salva(1)
                        End If

                    End With
                    oRs2.MoveNext()
                End While
                oRs2.Close()

' Every CPF reaches this point, whether saved or skipped, so the bar reaches CShort(qtRegistros *
' dPerc) = 100 on the last one.
SkipRegistro:
                iQtReg = iQtReg + 1

                ' A barra de progressão será atualizada em 1% para cada item processado
                oProgresso.CR_iTituloProcesso = "Processando ..."
                Call oProgresso.CR_SetProgresso("Benefícios Previdenciários do Trabalhador RPPS (S-1207)...", CShort(iQtReg * dPerc))
                DoEvents6()

                oRs.MoveNext()
            Loop

            ' After the loop, the generated competence is copied into txeCompet; this happens only
            ' when the first query returned rows.
            txeCompet.Text = ""
            txeCompet.Text = txeCompetFiltro.Text
        End If


        '-- Termina o progresso
Termina:
        cmdAtualizacao.Enabled = True
        oProgresso.CR_Termina()

        MousePointer = 0
        '' grava informações referentes ao log
        If iCt1 <> 0 Then

            oResumo.CR_GravaTexto("Geração " & dData & " - " & sHora)
            oResumo.CR_GravaTexto(" ")

        End If

        oResumo.CR_GravaTexto("Total de Registros Processados...........: " & iCt1)
        oResumo.CR_GravaTexto(" ")

        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)

        ' Shows the summary written since the start of the handler; oResumo is released
        ' afterwards.
        oResumo.CR_ExibeResumo(True)

        If iArq <> 0 Then
            FileClose6(iArq)
        End If

        oResumo = Nothing

        Exit Sub

' Shows the error number and text, then Resume Termina clears the error and continues with the
' normal cleanup.
TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Benefícios Previdenciários do Trabalhador RPPS (S-1207)", 2)
        Resume Termina
        Resume

    End Sub


End Class
