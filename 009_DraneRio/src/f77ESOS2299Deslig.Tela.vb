' Maintains stored S-2299 termination records for the logged-in company through a generation list
' (lstLista), a header grid (GridHeader) and four editable text fields, with toolbar buttons to
' edit, save, delete, cancel and print. Form_Load points every data object at the login's
' connection, lays out both grids, fills the category and link lookup tables and loads the tab
' data before locking the fields. Clicking a grid row loads that record into oEsoS2299Rem through
' MontaSet and copies it into txCampo 0, 1, 8 and 9, and SALVA writes those fields back to the
' same selected row. EXCLUI deletes either that row or a whole generation, chosen by the shared
' iExclGeracao flag that lstLista_Click sets.
Partial Friend Class f77ESOS2299Deslig
    Inherits VBLibrary.VB6Form
    '-- Arquivo: Telas/f77ESOS2299Deslig.frm

    '-- Codigo 07/02/2008

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Any runtime error in a toolbar branch jumps to L8, which shows it and then resumes at
        ' L7.
        On Error GoTo L8
        '
        Select Case Button.Key
            ' SAI closes the form and leaves at once, which is harmless because this branch never
            ' changes the mouse pointer.
            Case "SAI"
                '
                Me.Close()
                Exit Sub
            ' EDITA unlocks the editable fields and opens the second tab. It also clears
            ' iExclGeracao, so an EXCLUI that follows acts on the selected row only.
            Case "EDITA"
                '
                Call sBloqueiaCampos(False)
                ' The double-click handler sets this same toolbar pattern, so both routes reach
                ' the same edit state.
                CRTBAR1.CR_SetBarra("2211101")
                iExclGeracao = False
                SSTab1.Tab = 1
            ' CANCELA clears and relocks the fields and returns to the first tab. It restores the
            ' toolbar pattern that Form_Load sets at start-up.
            Case "CANCELA"
                '
                Call sLimpaCampos()
                Call sBloqueiaCampos(True)
                '
                SSTab1.Tab = 0
                CRTBAR1.CR_SetBarra("2222201")
                '
            Case "SALVA"
                '
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.py_ALTERACAO, 0) Then Exit Sub
                '
                With oEsoS2299Rem
                    ' Grid columns: 1 date, 2 time, 3 company, 4 competence, 5 filial, 7 CPF, 10
                    ' identification key. All reads use RowSel, so the highlighted row is the
                    ' record saved.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                    .CpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                    '
                    .IndExportacao = txCampo.Item(0).Text
                    .Exportado = txCampo.Item(1).Text
                    .indRetificacao = txCampo.Item(8).Text
                    .nrRecibo = txCampo.Item(9).Text
                    '
                    .BuscaChave()
                    ' Exportado is assigned again after BuscaChave, so the screen's value is the
                    ' one Salva(2) writes even if the lookup replaced it.
                    .Exportado = txCampo.Item(1).Text
                    ' Salva reports its outcome in Retorno, and only a zero result goes on to the
                    ' audit entry and the refresh. On any other value the screen is left exactly
                    ' as it is.
                    .Salva(2)
                    '
                    If .Retorno = 0 Then
                        ' The audit text is built from the same key fields that were just written,
                        ' so it names the saved row.
                        CR77Lib.oAudit.CR_Registra("S-2299 Desligamento Trabalhador - RGPS/RPPS" & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .CpfTrab)
                        ' The grid is searched again so it shows the saved values. Toolbar button
                        ' 7 is then clicked, as GridHeader_Click also does for an empty row.
                        Call CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(7)
                    End If
                End With
            ' Without the deletion privilege the branch exits before the hourglass is set, so the
            ' pointer needs no reset.
            Case "EXCLUI"
                '
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.py_EXCLUSAO, 0) Then Exit Sub
                ' iExclGeracao is set by lstLista_Click and cleared by EDITA, a double click and a
                ' finished batch delete. It decides between deleting the whole generation and
                ' deleting the selected row.
                If iExclGeracao = True Then
                    ' The list text holds the date in its first 10 characters and the time in
                    ' characters 14 to 21. Characters 11 to 13 are skipped.
                    If VBLibrary.VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> _
                           MsgBoxResult.Yes Then
                        ' Exit Select skips the delete and the list reload below, but still
                        ' reaches L7, which resets the mouse pointer.
                        Exit Select
                    End If
                Else
                    ' The single-row delete is confirmed through a stored message (12, 292). Any
                    ' answer other than vbYes leaves the Select and runs only L7.
                    If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then Exit Select
                End If
                ' Both the normal exit and the error handler pass through L7, which restores the
                ' pointer.
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                '
                With oEsoS2299Rem
                    ' A batch is identified only by generation date, time and the logged-in
                    ' company. Filial, CPF and key are reset so values from a previously selected
                    ' row don't carry over.
                    If iExclGeracao Then
                        ' The key is taken from the selected list entry, not the grid, because
                        ' lstLista_Click resets RowSel to 0.
                        .DataGeracao = Strings.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        ' No grid row is read in batch mode, so the company comes from the login.
                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                        .NroFilial = 0
                        .CpfTrab = ""
                        .chvIdentificacao = ""
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        ' Competencia is set only in row mode. A batch delete keeps whatever
                        ' competence was last loaded into the object.
                        .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                        .CpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                    End If
                    '
                    .Exclui()
                    '
                    If .Retorno = 0 Then
                        ' For a batch delete the audit line shows filial 0 and an empty CPF.
                        CR77Lib.oAudit.CR_Registra("S-2299 Desligamento Trabalhador - RGPS/RPPS/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .CpfTrab)
                        ' Cleanup and the grid rebuild happen only when Exclui returns 0. The list
                        ' refresh further down runs either way.
                        CRTBAR1.CR_ClicaBotao(7)
                        Call sLimpaCampos()
                        Call sMontaGrid()
                    End If
                End With
                '
                If iExclGeracao Then
                    ' A batch delete reloads the list and rebuilds an empty grid, while a row
                    ' delete repeats the search so the remaining rows of the same generation show
                    ' again.
                    Call sCarregaLista()
                    ' Cleared so the next EXCLUI works on a single row unless a list entry is
                    ' clicked again.
                    iExclGeracao = False
                    Call sMontaGrid()
                Else
                    Call CmdBusca_Click()
                End If
                '
                Call sCarregaLista()
            ' IMPRIME opens the print form. DoEvents lets that form draw before this form
            ' repaints.
            Case "IMPRIME"
                '
                f77ESOS2299Impressao.Show()
                Call VBLibrary.VB6Methods.DoEvents6()
                '
                Me.Refresh()
        End Select
        '
L7:
        ' L7 is reached both by normal fall-through and by Resume from the error handler, so the
        ' pointer is always reset here.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        '
L8:
        ' Errors from any toolbar branch land here. Resume L7 restores the mouse pointer.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L7
        '
    End Sub

    ''' <summary>
    ''' The privilege key and the database connections are assigned before anything is loaded. Every
    ''' later query depends on the connections set in this method.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        '
        Me.Icon = FMDI.Icon
        ' The form is placed at the top-left corner of its parent window.
        Me.Top = 0
        Me.Left = 0
        '
        lsUsrPrivInd = P_Priv.Desligam
        '
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        ' This is the same idle toolbar pattern that CANCELA restores.
        CRTBAR1.CR_SetBarra("2222201")
        '
        '
        With oParCalc
            ' Every data object gets the login's connection and database class here, before
            ' sCarregaDados and sMontaGrid run below.
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With
        '
        With oEstCUs
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With
        '
        '
        With oEsoS2299Rem
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemMV
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemPJ
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemRec
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemRecIt
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemRecPlSauOp
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemRecPlSauOpDep
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        '
        With oEsoS2299RemRecPAnt
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemRecItPAnt
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        '
        oDep.BD = CR77LibLogin.HSIS.BDConexao
        oDep.TipoBanco = CR77LibLogin.HSIS.BDClasse
        '
        With oEmp
            .CR_BDClasse = CR77LibLogin.HSIS.BDClasse
            .CR_BDConexao = CR77LibLogin.HSIS.BDConexao
            .CR_TempPath = CR77LibLogin.HSIS.DiretorioTemp
        End With
        '
        With oFilial
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        '
        oParGlo.BD = CR77LibLogin.HSIS.BDConexao
        oParGlo.TipoBanco = CR77LibLogin.HSIS.BDClasse
        oParFil.BD = CR77LibLogin.HSIS.BDConexao
        oParFil.TipoBanco = CR77LibLogin.HSIS.BDClasse

        With oExclEventos
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        '
        SSTab1.Tab = 0
        '
        '
        Call CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 8, sParam)
        ' Val gives 0 when the option is blank or non-numeric.
        iMetodoRateio = Val(Trim(sParam))
        '
        GridHeader.Rows = Me.GridHeader.Height / 230
        '
        GridHeader.Cols = 46
        '
        'GridHeader
        '
        GridHeader.ColWidth(0) = 0
        ' Widths are in twips, and columns 0 and 17 are hidden at zero width. Column 0 still
        ' carries the check picture used in GridHeader_Click. Columns 1 to 5, 7 and 10 supply the
        ' record key, 15 and 45 gate event selection, and 18 holds the event id opened on
        ' double-click.
        GridHeader.ColWidth(1) = 1000
        GridHeader.ColWidth(2) = 1000
        GridHeader.ColWidth(3) = 1000
        GridHeader.ColWidth(4) = 1000
        GridHeader.ColWidth(5) = 1000
        GridHeader.ColWidth(6) = 2500
        GridHeader.ColWidth(7) = 1300
        GridHeader.ColWidth(8) = 1300
        GridHeader.ColWidth(9) = 1300
        GridHeader.ColWidth(10) = 1800
        GridHeader.ColWidth(11) = 1500
        GridHeader.ColWidth(12) = 1500
        GridHeader.ColWidth(13) = 2500
        GridHeader.ColWidth(14) = 1300
        GridHeader.ColWidth(15) = 1300
        GridHeader.ColWidth(16) = 1000
        GridHeader.ColWidth(17) = 0
        GridHeader.ColWidth(18) = 3500
        GridHeader.ColWidth(19) = 1400
        GridHeader.ColWidth(20) = 4000
        GridHeader.ColWidth(21) = 1400
        GridHeader.ColWidth(22) = 1400
        GridHeader.ColWidth(23) = 2500
        GridHeader.ColWidth(24) = 1200
        GridHeader.ColWidth(25) = 1500
        GridHeader.ColWidth(26) = 3500
        GridHeader.ColWidth(27) = 1800
        GridHeader.ColWidth(28) = 3000
        GridHeader.ColWidth(29) = 1500
        GridHeader.ColWidth(30) = 1500
        GridHeader.ColWidth(31) = 1500
        GridHeader.ColWidth(32) = 1800
        GridHeader.ColWidth(33) = 1600
        GridHeader.ColWidth(34) = 1600
        GridHeader.ColWidth(35) = 1600
        GridHeader.ColWidth(36) = 1600
        GridHeader.ColWidth(37) = 2000
        GridHeader.ColWidth(38) = 5000
        GridHeader.ColWidth(39) = 1600
        GridHeader.ColWidth(40) = 1400
        GridHeader.ColWidth(41) = 1400
        GridHeader.ColWidth(42) = 1400
        GridHeader.ColWidth(43) = 1400
        GridHeader.ColWidth(44) = 2000
        GridHeader.ColWidth(45) = 4000
        '
        Dim sCt As Short
        ' The bound 45 matches the 46 columns set above, so changing Cols means changing this loop
        ' as well.
        For sCt = 0 To 45
            GridHeader.FixedAlignment(sCt) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        Next
        '
        ReDim vtESTipoCategoria(11)
        '
        vtESTipoCategoria(1).CodTipo = 0
        vtESTipoCategoria(1).DenTipo = ""
        '
        vtESTipoCategoria(2).CodTipo = 1
        vtESTipoCategoria(2).DenTipo = "1-Empregado"
        '
        vtESTipoCategoria(3).CodTipo = 2
        vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        '
        vtESTipoCategoria(4).CodTipo = 3
        vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        '
        vtESTipoCategoria(5).CodTipo = 4
        vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        '
        vtESTipoCategoria(6).CodTipo = 5
        vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        '
        vtESTipoCategoria(7).CodTipo = 6
        vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        '
        vtESTipoCategoria(8).CodTipo = 7
        vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        '
        vtESTipoCategoria(9).CodTipo = 8
        vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
        '
        vtESTipoCategoria(10).CodTipo = 9
        vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        '
        vtESTipoCategoria(11).CodTipo = 10
        vtESTipoCategoria(11).DenTipo = "10-Outros"
        '
        '
        ReDim vtESTipoVinculo(10)
        '
        vtESTipoVinculo(1).CodTipo = 0
        vtESTipoVinculo(1).DenTipo = ""
        '
        vtESTipoVinculo(2).CodTipo = 1
        vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        '
        vtESTipoVinculo(3).CodTipo = 2
        vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        '
        vtESTipoVinculo(4).CodTipo = 3
        vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        '
        vtESTipoVinculo(5).CodTipo = 9
        vtESTipoVinculo(5).DenTipo = "9-Outros"
        '
        '
        With MATRIC
            ' The selection control is configured before CR_fStartMATRIC starts it with CRMATR1.
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crTDFuncionario
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crTDFisica
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crTDInclusa
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        '
        Call CR_fStartMATRIC(CRMATR1)
        '
        'grCot
        '
        grCot.Rows = grCot.Height / 235
        ' The row count is derived from the grid's height, as for GridHeader. Column 6 is the
        ' hidden column that follows.
        grCot.Cols = 7
        '
        grCot.ColWidth(0) = 700  ' Código
        grCot.ColWidth(1) = 3420 ' Denominação
        grCot.ColWidth(2) = 375  ' Selecao
        grCot.ColWidth(3) = 1100 ' Inic. Vig
        grCot.ColWidth(4) = 1100 ' Fim Vig
        grCot.ColWidth(5) = 895  ' Caracteristica
        ' Column 6 is hidden and has no header text.
        grCot.ColWidth(6) = 0    ' Opção da Tabela de Folha
        '
        grCot.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        '
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Folha"
        ' 
        grCot.Col = 1
        grCot.Text = "Denominação"
        ' 
        grCot.Col = 2
        ' Column 2 is the check column that grCot_Click toggles.
        grCot.Text = "?"
        ' 
        grCot.Col = 3
        grCot.Text = "Inic. Vig."
        ' 
        grCot.Col = 4
        grCot.Text = "Fim Vig."
        ' 
        grCot.Col = 5
        grCot.Text = "Carac."
        '
        'SSTab2
        '
        SSTab2.Tab = 0
        ' All four tabs are made visible, so each sCarregaDados call below runs. Tab 3 has no load
        ' call.
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True
        '
        If SSTab2.TabVisible(0) Then
            ' The tab data is loaded after the connections are set. The grid build, the lock and
            ' the field sizing follow it.
            Call sCarregaDados(0)
        End If
        If SSTab2.TabVisible(1) Then
            Call sCarregaDados(1)
        End If
        If SSTab2.TabVisible(2) Then
            Call sCarregaDados(2)
        End If
        '
        '
        Call sMontaGrid()
        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()
        '
        '
        '
        txeCompet.Text = CStr(Year(Today)) & VBLibrary.VB6Methods.Format6(Month(Today), "0#")
        txeCompetFiltro.Text = CStr(Year(Today)) & VBLibrary.VB6Methods.Format6(Month(Today), "0#")
        '
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Errors while clearing midEvento are ignored, so closing the form cannot be blocked by
        ' them.
        On Error Resume Next
        '
        midEvento = ""
        '
    End Sub

    ''' <summary>
    ''' Toggles the check in column 2 of the clicked grCot row, then counts the checked rows into
    ''' sQtd.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        Dim sQtd As Short
        Dim nRow As Short
        '
        grCot.Col = 0
        ' Rows with no code in column 0 are ignored.
        If grCot.Text = "" Then Exit Sub
        '
        grCot.Col = 2
        ' Toggles the check by comparing the cell picture reference with picOk.Picture.
        If grCot.CellPicture Is picOk.Picture Then
            ' LoadPicture with no argument returns an empty picture, which clears the check.
            grCot.CellPicture = VBLibrary.VB6Methods.LoadPicture6()
        Else
            grCot.CellPicture = picOk.Picture
        End If
        '
        sQtd = 0
        ' The count walks every row, so grCot.Row ends on the last row.
        For nRow = 1 To grCot.Rows - 1
            grCot.Row = nRow
            grCot.Col = 2
            If grCot.CellPicture Is picOk.Picture Then
                sQtd = sQtd + 1
            End If
        Next nRow
        '
    End Sub

    ''' <summary>
    ''' Loads the clicked header row into oEsoS2299Rem and its fields. When event deletion mode is
    ''' active, it also toggles that row's check in column 0.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo L1
        '
        '
        Dim sNumEvento As String = ""
        '
        With GridHeader
            ' Column 1 holds the generation date, so an empty value marks a row with no data.
            .Col = 1
            ' A click on a row with no date just triggers toolbar button 7 and leaves.
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(7)
                Exit Sub
            End If
            '
        End With
        '
        If idEvExcl = True And cmdExcluiEvento.Enabled = True Then
            '
            GridHeader.Col = 1
            ' This repeats the empty-row test, because the earlier check trims spaces and this one
            ' does not.
            If GridHeader.Text = "" Then Exit Sub
            ' Column 45 holds the event number, which is read before the move to column 15.
            GridHeader.Col = 45

            sNumEvento = GridHeader.Text
            GridHeader.Col = 15

            ' Only rows with "S" in column 15 and an event number in column 45 may be checked. Any
            ' other row has its check cleared.
            If GridHeader.Text <> "S" Or sNumEvento = "" Then
                ' The rejection message is shown and the row's check is removed. The record is
                ' still loaded below.
                Call VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                GridHeader.Col = 0
                GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6()
            Else
                GridHeader.Col = 0
                ' The check is compared by picture handle rather than by reference.
                If VBLibrary.VB6Support.GetPictureHandle6(GridHeader.CellPicture) = VBLibrary.VB6Support.GetPictureHandle6(picOk.Picture) Then
                    GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6()
                Else
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        End If
        '
        '
        '
        cmdExcluiEvento.Enabled = True
        '
        With oEsoS2299Rem
            ' The identification key is not set here. MontaSet is driven by date, time, company,
            ' competence, filial and CPF.
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .CpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            ' TotalSet is cleared before MontaSet, which loads the record for the key set above.
            .TotalSet = False
            Call .MontaSet()

            ' On failure the fields keep their previous contents and the detail buttons are not
            ' enabled.
            If .Retorno <> 0 Then Exit Sub
            '
            txCampo.Item(0).Text = .IndExportacao
            ' These four assignments mirror the ones SALVA reads back from txCampo.
            txCampo.Item(1).Text = .Exportado
            txCampo.Item(8).Text = .indRetificacao
            txCampo.Item(9).Text = .nrRecibo
            '
            CRTBAR1.CR_SetBarra("2122201")
            '
        End With
        '
        cmdProcJud.Enabled = True
        cmdRemPerApur.Enabled = True
        cmdOutrosVinc.Enabled = True
        cmdRemPerAnt.Enabled = True
        '
L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        '
L1:
        ' The error is reported with the handler's name, and Resume L0 resets the pointer.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Opens the communication summary for the event id in column 18, then puts the form into edit
    ''' mode the same way EDITA does.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        '
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(7)
                Exit Sub
            End If
            '
            .Col = 18
            '
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            '
            .Col = 1
            ' Col is set back to 1 before the summary form is shown.
            f77ESOPainelComunicacaoResumo.Show()
            '
        End With
        '
        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211101")
        SSTab1.Tab = 1
        iExclGeracao = False
        '
    End Sub

    ''' <summary>
    ''' A click on a list entry switches to whole-generation mode. The fields are cleared and the
    ''' search runs for that generation.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        '
        Call sLimpaCampos()
        ' Export stays disabled while a whole generation is selected.
        cmdExportacao.Enabled = False
        '
        If lstLista.ListCount > 0 Then
            ' The search and the flag run only when the list has entries, so with an empty list
            ' iExclGeracao keeps its previous value.
            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212201")
            '
            iExclGeracao = True
        End If
        '
        GridHeader.RowSel = 0
        '
    End Sub

    ''' <summary>
    ''' Fields 0, 1, 8 and 9 are the only editable ones. The same set is sized, cleared, loaded and
    ''' saved elsewhere.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        '
        txCampo.Item(0).Locked = pTipo
        txCampo.Item(1).Locked = pTipo
        txCampo.Item(8).Locked = pTipo
        txCampo.Item(9).Locked = pTipo
        '
    End Sub

    ''' <summary>
    ''' Indexes 0, 1 and 8 take a single character, while the receipt number in index 9 allows up to
    ''' 40.
    ''' </summary>
    Sub sDefineTamCampo()
        '
        txCampo.Item(0).MaxLength = 1
        txCampo.Item(1).MaxLength = 1
        txCampo.Item(8).MaxLength = 1
        txCampo.Item(9).MaxLength = 40
        '
    End Sub

    ''' <summary>
    ''' Called by CANCELA, by a successful delete and by a list click, so after any of these the
    ''' detail buttons stay off until a row is loaded again.
    ''' </summary>
    Private Sub sLimpaCampos()
        '
        txCampo.Item(0).Text = ""
        txCampo.Item(1).Text = ""
        txCampo.Item(8).Text = ""
        txCampo.Item(9).Text = ""
        '
        cmdProcJud.Enabled = False
        cmdRemPerApur.Enabled = False
        cmdOutrosVinc.Enabled = False
        cmdRemPerAnt.Enabled = False
        ' cmd5001 stays enabled while the other detail buttons wait for a row to be loaded.
        cmd5001.Enabled = True
        '
    End Sub

End Class
