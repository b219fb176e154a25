' Handles the events of a form that lists eSocial records of two kinds, work accident
' communications (S-2210) and temporary leaves (S-2230); the module-level mTipoEvento selects the
' kind. Form_Load gives every data object the session's connection and database class, fills the
' lookup arrays and lists, and locks the fields. The toolbar handler runs an edit cycle. EDITA
' unlocks the fields. SALVA copies the selected grid row's key columns and the edited text boxes
' into o77AcTrab or o77AfTemp and saves. EXCLUI deletes either one record or a whole generation
' picked in lstLista, depending on iExclGeracao. After a successful save or delete, the action is
' written to the audit log and the search is re-run.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

''' <summary>
''' Copies the key columns of the selected grid row (1 to 4, 8 to 10 and 32) into the cause-agent
''' form and opens it modally; these are the same accident-grid columns that SALVA reads when
''' mTipoEvento is 1.
''' </summary>
Private Sub cmdagentecausador_Click() Handles cmdAgenteCausador.Click
    ' A failed CShort/CInt or a missing selection shows the error, and the form does not open.
    On Error GoTo MyErrorHandler
    f77ESOSAfastLegaisAgCausador.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
    f77ESOSAfastLegaisAgCausador.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
    f77ESOSAfastLegaisAgCausador.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
    f77ESOSAfastLegaisAgCausador.CR_NroFilial = CShort(Me.GridHeader.TextMatrix(GridHeader.RowSel, 4))
    f77ESOSAfastLegaisAgCausador.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
    f77ESOSAfastLegaisAgCausador.CR_DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)
    f77ESOSAfastLegaisAgCausador.CR_NroMatricula = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 8))
    f77ESOSAfastLegaisAgCausador.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 32)
    ' Show(1) opens the form modally, so this handler waits until that form is closed.
    f77ESOSAfastLegaisAgCausador.Show(1)
    Exit Sub

MyErrorHandler:
    X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
End Sub

''' <summary>
''' Marks column 0 of a row with picOk only when the row's flag column is "S" and its return-receipt
''' column is not empty. Rows that fail the test keep whatever picture they already had.
''' </summary>
Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
    Dim I As Short
    Dim bMostrouMsg As Boolean
    Dim iFilaRecibo As String

    bMostrouMsg = False
    iFilaRecibo = ""
    With GridHeader
        ' The loop starts at row 1, which skips the header row. When only the header exists, the
        ' loop does not run.
        For I = 1 To .Rows - 1
            .Row = I
            ' The columns depend on the event type: 74 (receipt) and 18 (flag) for accidents, 63
            ' and 20 for leaves. For example, an accident row with text in column 74 and "S" in
            ' column 18 gets the picture; the same row with column 74 empty does not.
            If mTipoEvento = 1 Then
                .Col = 74
                iFilaRecibo = .Text
                .Col = 18
            Else
                .Col = 63
                iFilaRecibo = .Text
                .Col = 20
            End If
            ' At this point .Text reads the flag column just chosen (18 or 20), while the receipt
            ' was captured before the column switch.
            If .Text = "S" And iFilaRecibo <> "" Then
                .Col = 0
                .CellPicture = picOk.Picture
            Else
                .Col = 1
                ' The warning is limited to the first rejected row whose column 1 has text, so
                ' blank rows never raise it and the user sees at most one message per click.
                If .Text <> "" AndAlso Not bMostrouMsg Then
                    MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    bMostrouMsg = True
                End If
            End If
        Next I
    End With
End Sub

''' <summary>
''' Index picks which lstDados list sMarcaDesmarcaTodos clears; the handler below passes True to
''' select every item instead.
''' </summary>
Private Sub cmdTodDes_Click(ByRef Index As Short)
    Call sMarcaDesmarcaTodos(lstDados(Index), False)
End Sub

Private Sub cmdTodSel_Click(ByRef Index As Short)
    Call sMarcaDesmarcaTodos(lstDados(Index), True)
End Sub

''' <summary>
''' Passes selection errors from CRMATR1 to the shared error display under the caption "Seleção de
''' Matrícula"; the return value is not used.
''' </summary>
Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
    Dim liResp As Short
    liResp = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
End Sub

''' <summary>
''' Adds the person picked in CRMATR1 to lstDados(3) only when their person-type code appears in
''' lstDados(2) and their person code is not already in the list. Because of On Error Resume Next, a
''' step that fails is skipped rather than reported.
''' </summary>
Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
    On Error Resume Next
    Dim I As Short
    Dim lbAchouStr As Boolean


    DoEvents6()

    If Status Then
        With CRMATR1
            lbAchouStr = False

            For I = 0 To lstDados(2).ListCount - 1
                ' The type code of each lstDados(2) item is the trimmed text before its first "-";
                ' for example, "3 - Something" yields "3".
                If .CR_oTpPessoaCodigo = Trim(Microsoft.VisualBasic.Left(lstDados(2).List(I), InStr(lstDados(2).List(I), "-") - 1)) Then
                    lbAchouStr = True
                    Exit For
                End If
            Next I

            If lbAchouStr = False Then
                MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If

            For I = 0 To lstDados(3).ListCount - 1
                ' Each lstDados(3) item ends with the person code in a 10-character field, so
                ' Right(…, 10) with Val recovers it. A match leaves the handler, which prevents
                ' duplicates.
                If .CR_oCodPessoa = Val(Microsoft.VisualBasic.Right(lstDados(3).List(I), 10)) Then Exit Sub
            Next I

            ' The 200 spaces push the 10-character code out of view while keeping it at the end of
            ' the item, which is where the duplicate check reads it.
            lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""))
        End With
    End If
End Sub

''' <summary>
''' Dispatches on Button.Key. Any error is shown and resumed at Saida, which restores the mouse
''' pointer.
''' </summary>
Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
    On Error GoTo MyErrorHandler
    Dim obsAuditoria As String


    obsAuditoria = ""


    Select Case Button.Key
        Case "SAI"
            Me.Close()
            Exit Sub

        Case "EDITA"
            Call sBloqueiaCampos(False)
            CRTBAR1.CR_SetBarra("2211100")
            ' Clearing iExclGeracao here means a later EXCLUI deletes the selected record, not a
            ' whole generation.
            iExclGeracao = False
            SSTab1.Tab = 1

        Case "CANCELA"
            Call sLimpaCampos()
            Call sBloqueiaCampos(True)
            CRTBAR1.CR_SetBarra("2222200")

        Case "SALVA"
            ' Saving requires edit privilege on lsUsrPrivInd, which Form_Load sets. Without that
            ' privilege the handler returns before anything is written.
            If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, Com_Edicao, 0) Then
                Exit Sub
            End If

            If mTipoEvento = 1 Then

                With o77AcTrab
                    ' The key of the record to save comes from the selected grid row; BuscaChave
                    ' and Salva(2) run only after the key and the edited values are set.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .NroFilial = CShort(Me.GridHeader.TextMatrix(GridHeader.RowSel, 4))
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                    .dtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = CShort(txCampo(8).Text)
                    .nrRecibo = txCampo(9).Text
                    .Exportado = txCampo(1).Text

                    If .nrReciboRetorno <> txCampo(4).Text Then
                        obsAuditoria = " *Recibo Retorno Informado: " & txCampo(4).Text
                    Else
                        obsAuditoria = ""
                    End If
                    .nrReciboRetorno = txCampo(4).Text

                    .BuscaChave()
                    .Salva(2)

                    ' Only when Retorno is 0 does the handler write the audit entry, re-run the
                    ' search and click the Locate button; otherwise nothing is logged.
                    If .Retorno = 0 Then
                        Call oAudit.CR_Registra("S-2210 Comunicação de Acidente de Trabalho" & "/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & obsAuditoria)
                        Call CmdBusca_Click()
                        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_TBBot_Localiza)
                    End If
                End With
                ' The tab switches back to 0 whether the save succeeded or not.
                SSTab1.Tab = 0


            ElseIf mTipoEvento = 2 Then
                With o77AfTemp
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .NroFilial = CShort(Me.GridHeader.TextMatrix(GridHeader.RowSel, 4))
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                    ' For leaves, the occurrence date comes from column 11 instead of 10. The
                    ' motive code (first two characters of column 12, e.g. "03" from "03 - …") and
                    ' the occurrence type (Val of the first character of column 13) are also part
                    ' of the key.
                    .DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 11)
                    .CodMotivo = Microsoft.VisualBasic.Left(GridHeader.TextMatrix(GridHeader.RowSel, 12), 2)
                    .TpOcrAfast = Val(Microsoft.VisualBasic.Left(GridHeader.TextMatrix(GridHeader.RowSel, 13), 1))

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = CShort(txCampo(8).Text)
                    .nrRecibo = txCampo(9).Text
                    .Exportado = txCampo(1).Text

                    If .nrReciboRetorno <> txCampo(4).Text Then
                        obsAuditoria = " *Recibo Retorno Informado: " & txCampo(4).Text
                    Else
                        obsAuditoria = ""
                    End If
                    .nrReciboRetorno = txCampo(4).Text

                    .BuscaChave()
                    .Salva(2)

                    If .Retorno = 0 Then
                        Call oAudit.CR_Registra("S-2230 Afastamento Temporário" & "/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & obsAuditoria)
                        Call CmdBusca_Click()
                        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_TBBot_Localiza)
                    End If
                End With
            End If

        Case "EXCLUI"
            ' Deleting requires delete privilege; without it the handler returns before any
            ' confirmation is shown.
            If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, Com_Exclui, 0) Then Exit Sub

            'Exclusão de Geração [Recibo de Exclusão]
            If iExclGeracao Then
                ' A lstLista item is read as a 10-character date, three separator characters and
                ' an 8-character time starting at position 14. Any answer other than Yes skips to
                ' Saida.
                If MsgBox6(" Você confirma a exclusão de toda geração Data: " & Microsoft.VisualBasic.Left(Me.lstLista.Text, 10) & "  Hora: " & Mid(Me.lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                    GoTo Saida
                End If
            ElseIf oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then
                GoTo Saida
            End If


            ' The hourglass is reset at Saida, which is also reached after an error.
            Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If mTipoEvento = 1 Then

                With o77AcTrab
                    If iExclGeracao Then
                        ' A generation delete keys on the date and time from lstLista and the
                        ' logged-in company, with branch 0 and an empty identification key; the
                        ' grid row is not used.
                        .DataGeracao = Microsoft.VisualBasic.Left(Me.lstLista.Text, 10)
                        .HoraGeracao = Mid(Me.lstLista.Text, 14, 8)
                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                        .NroFilial = 0
                        .chvIdentificacao = ""

                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = CShort(Me.GridHeader.TextMatrix(GridHeader.RowSel, 4))
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        .dtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                    End If

                    .Exclui()
                    If .Retorno = 0 Then
                        Call oAudit.CR_Registra("S-2210 Comunicação de Acidente de Trabalho" & "/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_TBBot_Localiza)
                        Call sLimpaCampos()
                        Call sMontaGridCAT()
                    End If
                End With
                ' This refresh runs whatever Retorno was. A generation delete reloads the list,
                ' clears the flag and rebuilds the grid; a single delete re-runs the search.
                If iExclGeracao Then
                    Call sCarregaLista()
                    iExclGeracao = False
                    Call sMontaGridCAT()
                Else
                    Call CmdBusca_Click()
                End If


            ElseIf mTipoEvento = 2 Then

                With o77AfTemp
                    If iExclGeracao Then
                        .DataGeracao = Microsoft.VisualBasic.Left(Me.lstLista.Text, 10)
                        .HoraGeracao = Mid(Me.lstLista.Text, 14, 8)
                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                        .NroFilial = 0
                        .chvIdentificacao = ""
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = CShort(Me.GridHeader.TextMatrix(GridHeader.RowSel, 4))
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        .DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 11)
                        .CodMotivo = Microsoft.VisualBasic.Left(Me.GridHeader.TextMatrix(GridHeader.RowSel, 12), 2)
                        .TpOcrAfast = Val(Microsoft.VisualBasic.Left(Me.GridHeader.TextMatrix(GridHeader.RowSel, 13), 1))
                    End If

                    .Exclui()
                    If .Retorno = 0 Then
                        Call oAudit.CR_Registra("S-2230 Afastamento Temporário" & "/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_TBBot_Localiza)
                        Call sLimpaCampos()
                        Call sMontaGridAfastTemp()
                    End If
                End With
                If iExclGeracao Then
                    Call sCarregaLista()
                    iExclGeracao = False
                    Call sMontaGridAfastTemp()
                Else
                    Call CmdBusca_Click()
                End If

            End If

    End Select
' Saida is reached when the Select ends, when a confirmation is refused and after an error; SAI
' leaves before it.
Saida:
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault


    Exit Sub

MyErrorHandler:
    X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
    Resume Saida

End Sub

''' <summary>
''' Every data object receives the same connection and database class from HSIS before any list is
''' loaded, because the loads that follow use those objects.
''' </summary>
Private Sub Form_Load() Handles MyBase.Load

    Icon = FMDI.Icon
    Top = 0
    Left = 0

    lsUsrPrivInd = L_LIB.P_Priv.CatAfEst

    Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
    Call CRTBAR1.CR_SetBarra("2222200")

    'Inicializa conexões, recordsets
    With oHstAfa
        .BD = HSIS.BDConexao
        .TipoBanco = HSIS.BDClasse
    End With
    With oHstADO
        .BD = HSIS.BDConexao
        .TipoBanco = HSIS.BDClasse
    End With
    With oSauCslt
        .BD = HSIS.BDConexao
        .TipoBanco = HSIS.BDClasse
    End With
    With o77AcTrab
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
    End With
    With o77AcTrabAgCaus
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
    End With
    With o77AcTrabPAtg
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
    End With

    With o77AfTemp
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
    End With

    With oParGlo
        .BD = HSIS.BDConexao
        .TipoBanco = HSIS.BDClasse
    End With

    With oParFil
        .BD = HSIS.BDConexao
        .TipoBanco = HSIS.BDClasse
    End With

    With oEmp
        .CR_BDClasse = HSIS.BDClasse
        .CR_BDConexao = HSIS.BDConexao
        .CR_TempPath = HSIS.DiretorioTemp
    End With

    With oFilial
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
    End With

    With oExclEventos
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
    End With

    'Carrega os arrays estaticos que serao utilizados nas pesquisas de
    'conteudos de variaveis complexas de codigo / denominacao

    ReDim vtESTipoCategoria(11)
    ' Index 0 of the array is not filled; entries start at 1 with a blank, code-0 entry that
    ' stands for no selection.
    vtESTipoCategoria(1).CodTipo = 0
    vtESTipoCategoria(1).DenTipo = ""
    vtESTipoCategoria(2).CodTipo = 1
    vtESTipoCategoria(2).DenTipo = "1-Empregado"
    vtESTipoCategoria(3).CodTipo = 2
    vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
    vtESTipoCategoria(4).CodTipo = 3
    vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
    vtESTipoCategoria(5).CodTipo = 4
    vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
    vtESTipoCategoria(6).CodTipo = 5
    vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
    vtESTipoCategoria(7).CodTipo = 6
    vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
    vtESTipoCategoria(8).CodTipo = 7
    vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
    vtESTipoCategoria(9).CodTipo = 8
    vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
    vtESTipoCategoria(10).CodTipo = 9
    vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
    vtESTipoCategoria(11).CodTipo = 10
    vtESTipoCategoria(11).DenTipo = "10-Outros"

    ' The array is sized to 10, but only slots 1 to 5 are filled; slots 6 to 10 keep their default
    ' values.
    ReDim vtESTipoVinculo(10)
    vtESTipoVinculo(1).CodTipo = 0
    vtESTipoVinculo(1).DenTipo = ""
    vtESTipoVinculo(2).CodTipo = 1
    vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
    vtESTipoVinculo(3).CodTipo = 2
    vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
    vtESTipoVinculo(4).CodTipo = 3
    vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
    vtESTipoVinculo(5).CodTipo = 9
    vtESTipoVinculo(5).DenTipo = "9-Outros"

    ' The selector must be configured before CR_fStartMATRIC starts CRMATR1.
    With CRLibMatric.MATRIC
        .Cadastro = CR_TCADNulo
        .Pessoa = CR_Nula
        .Situacao = CR_SitNula
        .PermiteSelecao = True
        .TituloQuadro = "Seleção Individual"
    End With

    Call CR_fStartMATRIC(CRMATR1)

    Me.SSTab2.Tab = 0

    Me.SSTab2.TabVisible(0) = True
    Me.SSTab2.TabVisible(1) = True
    Me.SSTab2.TabVisible(2) = True
    Me.SSTab2.TabVisible(3) = True

    ' List index 0 is S-2210 and index 1 is S-2230; both start selected.
    lstDados(4).AddItem("Comunicação de Acidente de Trabalho (S-2210)")
    lstDados(4).Selected(0) = True
    lstDados(4).AddItem("Afastamentos Temporários (S-2230)")
    lstDados(4).Selected(1) = True

    Dim I As Short
    ' Tabs 0 to 2 were just made visible, so each one gets its sCarregaDados call. Tab 3 is
    ' visible but no data is loaded for it here.
    If Me.SSTab2.TabVisible(0) Then
        I = 0
        Call sCarregaDados(I)
    End If
    If Me.SSTab2.TabVisible(1) Then
        I = 1
        Call sCarregaDados(I)
    End If

    If Me.SSTab2.TabVisible(2) Then
        I = 2
        Call sCarregaDados(I)
    End If

    Call sBloqueiaCampos(True)
    Call sDefineTamCampo()

    ' The competence is the year followed by the month formatted with "0#"; for example, month 3
    ' becomes "03", giving a six-character value.
    txeCompet.Text = CStr(Microsoft.VisualBasic.Year(Today)) & Format6(Microsoft.VisualBasic.Month(Today), "0#", 0, 0)
    Me.opTipoEvento(0).Value = True
End Sub

''' <summary>
''' Clears midEvento and releases oEmp. Because of On Error Resume Next, a failure here does not
''' stop the form from closing.
''' </summary>
Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
    On Error Resume Next
    midEvento = ""
    oEmp = Nothing
End Sub

End Class
