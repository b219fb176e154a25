' A form for browsing, editing, deleting and printing the S-1210 worker-payment records held by
' oEsoS1210RendTrab. Picking a generation in lstLista runs CmdBusca_Click to fill GridHeader.
' Clicking a GridHeader row copies that row's key into oEsoS1210RendTrab, loads the record with
' MontaSet into the txCampo boxes, and fills GridDetalhe through sCarregaDetalhe. The toolbar
' handler then saves or deletes through the same object, always setting the key properties before
' calling BuscaChave, Salva, Exclui or MontaSet. The shared flag iExclGeracao decides whether a
' delete removes the whole generation or only the selected row. Form_Load must give every business
' object the HSIS connection before any of these calls.
Partial Friend Class f77ESOS1210PagtoRendTrab
	Inherits VBLibrary.VB6Form

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        ' Errors jump to L8, which shows the error and resumes at L7, so the hourglass set before
        ' a delete is reset even when the call fails.
        On Error GoTo L8

        Select Case Button.Key

            Case "SAI"

                Me.Close()

            Case "EDITA"
                ' Unlocks only the four boxes that SALVA reads. Clearing iExclGeracao makes a
                ' later EXCLUI act on the selected grid row rather than the whole generation.
                Call sBloqueiaCampos(False)
                Me.CRTBAR1.CR_SetBarra("2211101")
                Me.iExclGeracao = False
                SSTab1.Tab = 1

            Case "CANCELA"
                ' Cancel returns to read-only browsing: the boxes are emptied and locked, and the
                ' first tab and the idle toolbar layout are restored.
                sLimpaCampos()
                Call sBloqueiaCampos(True)
                SSTab1.Tab = 0
                Me.CRTBAR1.CR_SetBarra("2222201")

            Case "SALVA"

                ' Saving needs the key-change privilege for the screen index set in Form_Load.
                ' Without it the handler leaves before touching the record.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlteraChaves, 0) = False Then
                    Exit Sub
                End If

                With oEsoS1210RendTrab
                    ' The key is read from the selected GridHeader row: column 1 date, 2 time, 3
                    ' company, 4 competence, 8 branch and 5 CPF.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 8)
                    .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(8).Text
                    .nrRecibo = txCampo(9).Text
                    ' Exportado is assigned again after BuscaChave, so the value typed in
                    ' txCampo(1) is the one Salva receives, whatever BuscaChave leaves in the
                    ' property.
                    .BuscaChave()
                    .Exportado = txCampo(1).Text
                    .Salva(2)
                    ' A Retorno of 0 is the success path. Only then is the audit line written, the
                    ' search rerun and Cancel clicked to relock the form.
                    If .Retorno = 0 Then

                        Call oAudit.CR_Registra("S-1210 Pagto. Rend. do Trabalho" & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                        CmdBusca_Click()
                        Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBCancela)
                    End If
                End With


            Case "EXCLUI"

                ' Deleting is checked against the separate exclusion privilege, not the key-change
                ' one used by SALVA.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExclui, 0) = False Then
                    Exit Sub
                End If

                ' iExclGeracao is True only after lstLista_Click. In that case the date and time
                ' come from lstLista's text: characters 1-10 are the date and 14-21 the time, so
                ' three characters separate them.
                If (iExclGeracao = True) Then
                    If VBLibrary.VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid$(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                Else
                    ' A single-row delete uses the standard confirmation message instead of the
                    ' custom generation prompt.
                    If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                End If

                ' From here every path reaches L7, normally or through the error handler, and L7
                ' puts the default pointer back.
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1210RendTrab
                    If (iExclGeracao = True) Then
                        ' Generation-wide key: the company comes from HSIS, the branch is 0 and
                        ' the CPF is empty, rather than values taken from a grid row.
                        .DataGeracao = Strings.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid$(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .cpfTrab = ""
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 8)
                        .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                    End If
                    .Exclui()
                    If .Retorno = 0 Then

                        Call oAudit.CR_Registra("S-1210 Pagto. Rend. do Trabalho/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                        Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBCancela)
                        sLimpaCampos()
                        Call sMontaGrid()
                    End If
                End With

                ' After a generation delete, the flag is cleared and the grid is rebuilt empty.
                ' After a row delete, the search is rerun so the remaining rows reappear. Both
                ' cases then reload lstLista below.
                If iExclGeracao = True Then
                    Call sCarregaLista()
                    Me.iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If
                Call sCarregaLista()

            Case "IMPRIME"

                ' The print form is shown modeless. DoEvents lets it paint before this form
                ' refreshes.
                f77ESOS1210Impressao.Show(0)
                VBLibrary.VB6Methods.DoEvents6()
                Me.Refresh()

        End Select

L7:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L8:
        ' The handler reports under the caption "Operação" and then resumes at L7 to restore the
        ' pointer.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L7

    End Sub


    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 0
        Me.Left = 0

        ' This privilege index is the one passed to CR_f76ChecaUsrPriv by both SALVA and EXCLUI.
        lsUsrPrivInd = P_Priv.PagRdTrab

        Me.CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        Me.CRTBAR1.CR_SetBarra("2222201")

        With oEsoS1210RendTrab
            ' Every data object gets the same connection and database class from HSIS. The later
            ' grid clicks, saves and deletes depend on this having run.
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1210RendTrabPag
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1210RendTrabPagI
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1210RendTrabPagP
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1210RendTrabPagR
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEmp
            ' oEmp uses CR_-prefixed property names and also receives the temporary directory,
            ' unlike the other objects.
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oParGlo.BD = HSIS.BDConexao
        oParGlo.TipoBanco = HSIS.BDClasse

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        oDep.BD = HSIS.BDConexao
        oDep.TipoBanco = HSIS.BDClasse

        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        SSTab1.Tab = 0

        Dim i As Short
        With Me.GridHeader
            ' The number of visible rows comes from the grid height. For example, a height of 4600
            ' gives 20 rows.
            .Rows = Me.GridHeader.Height / 230
            .Cols = 31

            ' Zero-width columns stay hidden but still hold values. Column 0 carries the selection
            ' picture toggled in GridHeader_Click.
            .ColWidth(0) = 0 'Selecao
            .ColWidth(1) = 1000 'Data geracao
            .ColWidth(2) = 1000 'Hora geracao
            .ColWidth(3) = 1000 'Empresa
            .ColWidth(4) = 1000 'Competencia
            .ColWidth(5) = 1300 'CPF
            .ColWidth(6) = 1300 'NIS
            .ColWidth(7) = 3500 'Nome do trabalhador
            .ColWidth(8) = 1000 'Filial
            .ColWidth(9) = 2500 'Nome da Filial
            .ColWidth(10) = 0 'Numerador seq de ordenação filial
            .ColWidth(11) = 0 'Numerador seq coodernação da filial
            .ColWidth(12) = 0 'chave da pessoa fisica
            .ColWidth(13) = 0 'ordena filial
            .ColWidth(14) = 0 'Idendifica se é uma filial repetida para associar empregador
            .ColWidth(15) = 1300 'Flag selecionado
            .ColWidth(16) = 1300 'Exportado substituindo
            .ColWidth(17) = 1000 'Evento/Identific do evento arquivo
            .ColWidth(18) = 0 'Data/hora do envio
            .ColWidth(19) = 3500 'Id arquivo
            .ColWidth(20) = 1400 'Retificação
            .ColWidth(21) = 4000 'Nro Recibo
            .ColWidth(22) = 1300 'Indicativo Apuração
            .ColWidth(23) = 1500 'Período apuração
            .ColWidth(24) = 1400 'Id Ambiente
            .ColWidth(25) = 1400 'Processo de emissão contribuinte
            .ColWidth(26) = 2500 'Versão Procesos emissão contribuinte
            .ColWidth(27) = 1200 'Tipo inscrição empregador
            .ColWidth(28) = 1500 'Nro inscrição
            .ColWidth(29) = 1800 'Nro CNPJ Embarcação
            .ColWidth(30) = 4000 'Nro Recibo Exclusão

            For i = 0 To 30
                .FixedAlignment(i) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            Next
        End With

        With GridDetalhe
            ' The detail grid takes its row count from GridHeader's height, not its own.
            .Rows = Me.GridHeader.Height / 230
            .Cols = 26
            .ColWidth(0) = 1400 'Lote
            .ColWidth(1) = 1400 'Horas In
            .ColWidth(2) = 1400 'MinutosIn
            .ColWidth(3) = 1400 'Segundos In
            .ColWidth(4) = 2500 'Rubrica
            .ColWidth(5) = 1300 'Vlr. Rubrica
            .ColWidth(6) = 1800 'Qtd. Período a considerar
            .ColWidth(7) = 3000 'Descrição Rubrica
            .ColWidth(8) = 1200 'Tem DSR
            .ColWidth(9) = 1600 'Tam Ind IRRF
            .ColWidth(10) = 1600 'Ind. Incidência IRRF
            .ColWidth(11) = 1600 'Tipo de atualização
            .ColWidth(12) = 3000 'Vlr. Indednizaçãod e Férias
            .ColWidth(13) = 2500 'Ref Mês
            .ColWidth(14) = 2500 'Ref Mês Ano
            .ColWidth(15) = 1600 'Tipo Remunerar. livre acordo
            .ColWidth(16) = 1600  'Perdas de contribuições
            .ColWidth(17) = 1600  'Acerto de Contas
            .ColWidth(18) = 1800 'Processo Jud
            .ColWidth(19) = 3500 'Nro Recibo
            .ColWidth(20) = 1800 'Classificação Processo Jud
            .ColWidth(21) = 1800 'UF Processo Jud
            .ColWidth(22) = 3000 'Cod Proc Admin
            .ColWidth(23) = 3000 'Suspensao Exigibilidade
            .ColWidth(24) = 1600 'Nro Beneficio
            .ColWidth(25) = 0 'Chave beneficiario

            For i = 0 To 25
                .FixedAlignment(i) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            Next
        End With

        ' ReDim(11) creates indices 0 to 11. Entries 1 to 11 are filled, entry 1 is a blank choice
        ' with code 0, and index 0 is left unset.
        ReDim vtESTipoCategoria(11)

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

        ' ReDim(10) creates indices 0 to 10, but only entries 1 to 5 are filled, so 6 to 10 keep
        ' default values. Code 9 follows code 3 directly.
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


        With MATRIC
            ' MATRIC is configured before CR_fStartMATRIC is called with CRMATR1.
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crEnumTipoCadSemCad
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crEnumTodaPessoa
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crEnumUltimaSit
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With

        Call CR_fStartMATRIC(CRMATR1)

        lstDados(0).Clear()
        ' Each item starts with its numeric code. Codes 4 and 8 are not offered.
        lstDados(0).AddItem("1-Remuneração de Trabalhadores RGPS (S-1200)")
        lstDados(0).AddItem("2-Desligamento de Trabalhadores com Vínculo RGPS/RPPS (S-2299)")
        lstDados(0).AddItem("3-Trabalhadores sem Vínculo - Término (S-2399)")
        lstDados(0).AddItem("5-Remuneração de Trabalhadores RPPS (S-1202)")
        lstDados(0).AddItem("6-Benefícios Previdenciários (S-1207)")
        lstDados(0).AddItem("7-Recibo de Férias")
        lstDados(0).AddItem("9-Períodos Anteriores à Obrigatoriedade do eSocial")

        SSTab2.Tab = 0
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True

        ' sMontaGrid also builds the detail grid headers. The boxes start locked until EDITA or a
        ' double-click unlocks them.
        sMontaGrid()
        Call sBloqueiaCampos(True)
        sDefineTamCampo()

        ' The competence is written as the year followed by a two-digit month, for example month 3
        ' becomes "03". Assigning txeCompet fires txeCompet_Change, which loads lstLista.
        txeCompet.Text = Year(Today) & VBLibrary.VB6Methods.Format6(Month(Today), "0#")
        txeCompetFiltro.Text = Year(Today) & VBLibrary.VB6Methods.Format6(Month(Today), "0#")

    End Sub

    ''' <summary>
    ''' Errors are ignored during cleanup.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        On Error Resume Next

        midEvento = ""
        oEmp = Nothing

    End Sub


    Private Sub GridDetalhe_Click() Handles GridDetalhe.Click

        On Error Resume Next

        With GridDetalhe
            .Col = 1
            ' Column 1 is empty on rows below the loaded data, so clicking there disables both
            ' detail buttons.
            If Trim(.Text) = "" Then
                cmdRubricas.Enabled = False
                CmdPagtoAntESocial.Enabled = False
                GoTo L1
            End If

            cmdRubricas.Enabled = True

            ' The button for earlier-period payments is enabled only when the column 4 text starts
            ' with 9.
            If Strings.Left(GridDetalhe.TextMatrix(GridDetalhe.RowSel, 4), 1) = 9 Then
                CmdPagtoAntESocial.Enabled = True
            Else
                CmdPagtoAntESocial.Enabled = False
            End If

        End With

L1:

    End Sub


    Private Sub GridHeader_Click() Handles GridHeader.Click

        Dim lIndExclui As String

        On Error GoTo L1

        lIndExclui = ""

        ' Both detail buttons stay disabled until a detail row is clicked.
        cmdRubricas.Enabled = False
        CmdPagtoAntESocial.Enabled = False

        With GridHeader
            .Col = 1
            ' A click on an empty row clears the worker labels, rebuilds an empty detail grid and
            ' returns the toolbar to its Cancel state.
            If Trim(.Text) = "" Then
                lblCPF.Caption = ""
                lblNomeColab.Caption = ""
                sMontaGridDet()
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBCancela)
                Exit Sub
            End If
        End With

        lblCPF.Caption = "CPF: " & GridHeader.TextMatrix(GridHeader.RowSel, 5)
        lblNomeColab.Caption = GridHeader.TextMatrix(GridHeader.RowSel, 7)

        ' In event-exclusion mode, a click toggles the check picture in column 0. Only rows
        ' flagged "S" in column 15 that also have an exclusion receipt in column 30 can be marked.
        If Me.idEvExcl = True And cmdExcluiEvento.Enabled = True Then

            With Me.GridHeader
                .Col = 1
                If Trim(.Text) = "" Then
                    GoTo L0
                End If

                .Col = 30 'NroRecibo de Exclusão
                lIndExclui = .Text

                .Col = 15 'Selecionado
                If .Text <> "S" Or lIndExclui = "" Then
                    VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    .Col = 0
                    .CellPicture = VBLibrary.VB6Methods.LoadPicture6()
                    Exit Sub
                Else
                    .Col = 0
                    ' Comparing picture handles detects whether the cell already shows picOk. A
                    ' marked cell is cleared; any other cell gets the mark.
                    If VBLibrary.VB6Support.GetPictureHandle6(.CellPicture) = VBLibrary.VB6Support.GetPictureHandle6(picOk.Picture) Then
                        .CellPicture = VBLibrary.VB6Methods.LoadPicture6()
                    Else
                        .CellPicture = picOk.Picture
                    End If
                End If

            End With

        End If

        cmdExcluiEvento.Enabled = True

        With oEsoS1210RendTrab
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 8)
            .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            ' MontaSet loads the record for the key set just above. A non-zero Retorno skips
            ' filling the boxes and the detail grid.
            .TotalSet = False
            .MontaSet()
            If .Retorno <> 0 Then
                GoTo L0
            End If

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado

            txCampo(8).Text = .indRetificacao
            txCampo(9).Text = .nrRecibo

            ' This toolbar layout differs from EDITA's and from the idle layout, so the form stays
            ' in a selected-but-not-editing state.
            Me.CRTBAR1.CR_SetBarra("2122201")

        End With

        Call sCarregaDetalhe()

L0:

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L1:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        ' Resume L0 returns to the normal exit, so the plain Resume on the next line is not
        ' reached.
        Resume L0
        Resume
    End Sub

    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With Me.GridHeader
            ' Blank rows are ignored apart from resetting the toolbar, the same as a single click.
            .Col = 1
            If Trim(.Text) = "" Then
                Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBCancela)
                Exit Sub
            End If
            .Col = 19
            ' Column 19 holds the event id. It must be assigned before the summary form is shown.
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 1
            f77ESOPainelComunicacaoResumo.Show(0)
        End With

        ' A double-click also puts the form into edit mode, repeating the steps of the EDITA
        ' button.
        Call sBloqueiaCampos(False)
        Me.CRTBAR1.CR_SetBarra("2211101")
        Me.iExclGeracao = False

    End Sub

    Private Sub lstLista_Click() Handles lstLista.Click

        ' The boxes are cleared first, so stale values from a previous row are not saved against
        ' the new generation.
        sLimpaCampos()

        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            Me.CRTBAR1.CR_SetBarra("2212201")
            ' Setting iExclGeracao here makes EXCLUI delete the whole generation named by
            ' lstLista's text until EDITA, a double-click or a delete clears it.
            Me.iExclGeracao = True
            cmd5002.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' pTipo True locks and False unlocks. Only the boxes read by SALVA are affected.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo

        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo

    End Sub

    Public Sub sDefineTamCampo()

        ' The indicator boxes accept one character and the receipt number up to 40.
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1

        txCampo(8).MaxLength = 1
        txCampo(9).MaxLength = 40

    End Sub

    Private Sub sLimpaCampos()

        txCampo(0).Text = ""
        txCampo(1).Text = ""

        txCampo(8).Text = ""
        txCampo(9).Text = ""

    End Sub

    ''' <summary>
    ''' Clears all cells and recalculates the visible row count, then writes the captions in row 0
    ''' and resets the detail grid.
    ''' </summary>
    Public Sub sMontaGrid()

        With Me.GridHeader
            .Clear()
            .Rows = Me.GridHeader.Height / 230
            .Row = 0

            .Col = 0 'Selecao
            .Text = "Sel."
            .Col = 1 'Data geracao
            .Text = "Data"
            .Col = 2 'Hora geracao
            .Text = "Hora"
            .Col = 3 'Empresa
            .Text = "Cód.Emp."
            .Col = 4 'Competencia
            .Text = "Competência"
            .Col = 5 'CPF
            .Text = "CPF"
            .Col = 6 'NIS
            .Text = "NIS"
            .Col = 7 'Nome do trabalhador
            .Text = "Nome Trabalhador"
            .Col = 8 'Nro do Estabelecimento
            .Text = "Nro.Filial"
            .Col = 9 'Nome do Estabelecimento/Razaosocial
            .Text = "Nome Filial"
            .Col = 10 'Numerador seq de ordenação do estabelecimento
            .Text = ""
            .Col = 11 'Numerador seq coodernação da filial
            .Text = ""
            .Col = 12 'chave da pessoa fisica
            .Text = ""
            .Col = 13 'ordena filial
            .Text = ""
            .Col = 14 'Idendifica se é uma filial repetida para associar empregador
            .Text = ""
            .Col = 15 'Flag selecionado
            .Text = "Selecionado"
            .Col = 16 'Exportado substituindo
            .Text = "Exportado"
            .Col = 17 'Evento/Identific do evento arquivo
            .Text = "Evento"
            .Col = 18 'Data/hora do envio
            .Text = ""
            .Col = 19 'Id arquivo
            .Text = "Id.Evento"
            .Col = 20 'Retificação
            .Text = "Retificação"
            .Col = 21 'Nro Recibo
            .Text = "Nro. Recibo"
            .Col = 22 'Indicativo Apuração
            .Text = "Ind.Apuração"
            .Col = 23 'Período apuração
            .Text = "Período Apuração"
            .Col = 24 'Id Ambiente
            .Text = "Id.Ambiente"
            .Col = 25 'Processo de emissão contribuinte
            .Text = "Proc.Emissão"
            .Col = 26 'Versão Procesos emissão contribuinte
            .Text = "Versão Proc.Emissão"
            .Col = 27 'Tipo inscrição
            .Text = "Tp.Inscr."
            .Col = 28 'Nro inscrição
            .Text = "Nr.Inscrição"
            .Col = 29 'Nro CNPJ Embarcação
            .Text = "Vlr. Ded. Dep. Irrf"
            .Col = 30 'Nro Recibo Exclusão
            .Text = "Nro. Recibo"
        End With

        sMontaGridDet()

    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change

        ' This fires on every change, including the initial assignment in Form_Load, so the
        ' generation list always matches the typed competence.
        Call sCarregaLista()

    End Sub


    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change

        Dim lCompet As String
        lCompet = ""

        ' Validation waits until the mask holds exactly six digits, so partial input is not
        ' flagged.
        If VBLibrary.VB6Methods.Len6(txeCompetFiltro.ClipText) <> 6 Then Exit Sub

        ' With six characters, the first four and last two rebuild the same year-month string that
        ' is passed for validation.
        lCompet = Strings.Left(txeCompetFiltro.ClipText, 4) & Strings.Right(txeCompetFiltro.ClipText, 2)
        If oLib.CR_fValidaCompetencia(lCompet) <> CRLib80.crEnumValCompetencia.CRValCompetOK Then
            ' An invalid competence shows message 535 and returns focus to the box. The text
            ' itself is kept.
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompetFiltro.SetFocus()
        End If

    End Sub

End Class
