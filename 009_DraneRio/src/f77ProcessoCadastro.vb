' Lists the process records of one branch in a 14-column grid and lets the user add, edit or
' delete them, or view a record's observation text by clicking its row. Form_Load connects the
' shared oProcESoc data object, fills cbIndDecisao (later used as a code-to-text lookup), lays out
' the grid and selects the configured branch. Picking a branch sets iNroFilial and calls
' sMostraGrid, which rebuilds the grid from oProcESoc. Adding and editing hand the key values to
' f77ProcessoCadastroEdita through the P_epr globals before showing it modally, and the grid is
' reloaded after it closes.
Imports VBLibrary
Imports CRSegMgr80.crEnumPrivilegios
Imports CRToolBar80.crEnumTBBotoes
Imports CRToolBar80.crEnumTBBotaoStatus


Partial Class f77ProcessoCadastro
    Inherits VB6Form

    ''' <summary>
    ''' cbFilial_Click does its work only when this is not -1; as an Int16 it starts at 0.
    ''' </summary>
    Dim lfLoading As Int16

    ''' <summary>
    ''' One data object shared by listing (TotalSet True, then LeProximo), single-record reads and
    ''' deletion, so each caller sets CodEmpresa, NroFilial and TotalSet again rather than relying
    ''' on what an earlier call left.
    ''' </summary>
    Dim oProcESoc As New o77EsoProcessoESocial
    ''' <summary>
    ''' Branch whose processes are shown, taken from the ItemData of the selected cbFilial item; it
    ''' is copied into oProcESoc before each query and into P_eprNroFilial before the edit form
    ''' opens.
    ''' </summary>
    Dim iNroFilial As Int16
    ''' <summary>
    ''' Privilege string passed to CR_f76ChecaUsrPriv before inserts, edits, deletes and printing;
    ''' Form_Load fills it from P_Priv.CadProcES.
    ''' </summary>
    Dim lsUsrPrivInd As String = ""
    ''' <summary>
    ''' Format string filled by CR_fGetMascEdicao in Form_Load and applied to the municipality code
    ''' in grid column 8.
    ''' </summary>
    Dim CodMnIBGEformat As String = ""
    Dim CodMnIBGEmask As String = ""
    ''' <summary>
    ''' Branch number read from company parameter 1 through Val, so a non-numeric value becomes 0;
    ''' if it matches a cbFilial item, that branch is selected and the combo is locked.
    ''' </summary>
    Dim iFilialResp As Int16

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Header texts for row 0, in the same column order that sMostraGrid fills in rows 1 and up; it
    ''' is called again after each grProgPC.Clear so the header is rebuilt.
    ''' </summary>
    Private Sub sMontaCabec()

        Me.grProgPC.Row = 0
        Me.grProgPC.Col = 0
        Me.grProgPC.Text = "Número"
        Me.grProgPC.Col = 1
        Me.grProgPC.Text = "Tipo"
        Me.grProgPC.Col = 2
        Me.grProgPC.Text = "Início"
        Me.grProgPC.Col = 3
        Me.grProgPC.Text = "Encerramento"
        Me.grProgPC.Col = 4
        Me.grProgPC.Text = "Indicativo Decisão"
        Me.grProgPC.Col = 5
        Me.grProgPC.Text = "Data Decisão"
        Me.grProgPC.Col = 6
        Me.grProgPC.Text = "Ind. Depósito"
        Me.grProgPC.Col = 7
        Me.grProgPC.Text = "UF Vara"
        Me.grProgPC.Col = 8
        Me.grProgPC.Text = "Munic.Vara"
        Me.grProgPC.Col = 9
        Me.grProgPC.Text = "Cód.Vara"
        Me.grProgPC.Col = 10
        Me.grProgPC.Text = "Autoria"
        Me.grProgPC.Col = 11
        Me.grProgPC.Text = "Habilitado"
        Me.grProgPC.Col = 12
        Me.grProgPC.Text = "Cód.Suspensão"
        Me.grProgPC.Col = 13
        Me.grProgPC.Text = "Indicativo da Matéria"

    End Sub

    ''' <summary>
    ''' Changing branch resets the toolbar, empties the grid and reloads it for the new branch.
    ''' </summary>
    Private Sub cbFilial_Click() Handles cbFilial.Click

        If lfLoading <> -1 Then

            Me.CRTBAR1.CR_SetBotao(crCancela, crBotaoHabil)
            Me.CRTBAR1.CR_SetBotao(crGravaGrid, crBotaoHabil)
            Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crExclui, crBotaoHabil)
            Me.grProgPC.Clear()
            Call sMontaCabec()

            ' iNroFilial must be updated before sMostraGrid, which filters by it.
            Me.iNroFilial = Me.cbFilial.ItemData((cbFilial.ListIndex))
            Me.CRTBAR1.CR_SetBotao(crOpcoes, crBotaoSuprimido)
            Call sMostraGrid()
            Me.grProgPC.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Toolbar dispatch on button.Key; any runtime error goes to TrataErro, which shows it and
    ''' resumes at Fim so the hourglass cursor is always reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        '
        On Error GoTo TrataErro
        '
        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "INCLUI"
                ' A failed privilege check just leaves the handler; nothing else is changed.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crUsrAltera, 0) = False Then
                    Exit Sub
                End If
                ' Mode 0 marks an insert; these globals are the only values handed to the edit
                ' form here, so they are set before Show.
                P_eprModoAbre = 0
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                P_eprNroFilial = Me.iNroFilial
                ' Show with 1 is modal, so the lines after it run only once the edit form closes;
                ' the repaint and sMostraGrid then bring in whatever was saved.
                f77ProcessoCadastroEdita.Show(1, Nothing)
                VB6Methods.DoEvents6()
                Me.Refresh()
                Call sMostraGrid()
            Case "EDITA"
                ' With Col 0 on the current row, Text is that row's process number; a blank value
                ' means an empty row with no record behind it.
                Me.grProgPC.Col = 0
                If Trim$(Me.grProgPC.Text) = "" Then
                    Exit Sub
                End If
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crUsrAltera, 0) = False Then
                    Exit Sub
                End If
                Me.CRTBAR1.CR_SetBotao(crCancela, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(crGravaGrid, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crExclui, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(crOpcoes, crBotaoSuprimido)

                P_eprNrProcesso = Me.grProgPC.Text
                P_eprNroFilial = Me.iNroFilial
                ' Mode 1 marks an edit of the process in P_eprNrProcesso.
                P_eprModoAbre = 1
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                f77ProcessoCadastroEdita.Show(1, Nothing)
                VB6Methods.DoEvents6()
                Me.Refresh()
                Call sMostraGrid()
            Case "EXCLUI"
                ' Unlike EDITA, the privilege check here runs before the blank-row check.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crUsrExclui, 0) = False Then
                    Exit Sub
                End If
                Me.CRTBAR1.CR_SetBotao(crCancela, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crExclui, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(crGravaGrid, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(crOpcoes, crBotaoSuprimido)

                Me.grProgPC.Col = 0
                If Trim$(Me.grProgPC.Text) = "" Then
                    Exit Sub
                End If
                P_eprNrProcesso = Me.grProgPC.Text
                P_eprNroFilial = Me.iNroFilial
                ' The delete acts on P_eprNrProcesso, which is read from the current row just above.
                If oErr.CR_Msg(12, 292, "Exclusão") = vbYes Then
                    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    With oProcESoc
                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                        .NroFilial = Me.iNroFilial
                        .nrProcesso = P_eprNrProcesso
                        ' TotalSet False makes the data object act on the single record keyed by
                        ' company, branch and process number.
                        .TotalSet = False
                        .Exclui()
                        ' Retorno 0 means the delete worked; only then is it audited and the grid
                        ' reloaded, so a failed delete leaves the old list on screen.
                        If .Retorno = 0 Then
                            Call oAudit.CR_Registra("PCMSO Programa/Exclui/Cód.: " & P_eprNrProcesso)
                            Call sMostraGrid()
                        End If
                        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        ' This runs after any confirmed delete, whether it succeeded or not.
                        oModObj.CR_f77CtrGerEventoAlt("S-1070")
                    End With
                End If
            Case "CANCELA"
                Me.CRTBAR1.CR_SetBotao(crCancela, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(crGravaGrid, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crExclui, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(crOpcoes, crBotaoSuprimido)
            ' Printing only checks the privilege and toggles the cursor.
            Case "IMPRIME"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crUsrImprime, 0) = False Then
                    Exit Sub
                End If
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                VB6Methods.DoEvents6()
                Me.Refresh()
                Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
Fim:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Fim
    End Sub

    ''' <summary>
    ''' From the On Error Resume Next onward, a failing line is skipped silently and loading goes
    ''' on.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Me.Icon = CR77LibView.FMDI.Icon
        On Error Resume Next
        Me.Left = 50
        Me.Top = 50
        '
        Me.CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        Me.CRTBAR1.CR_SetBarra("1222200")
        '
        lsUsrPrivInd = P_Priv.CadProcES

        With oProcESoc
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        Dim li As Int16

        ' A result above 0 means the edit mask could not be read; the toolbar is then cut down and
        ' loading stops before the grid and branches are set up, so the screen stays empty.
        If oModObj.CR_fGetMascEdicao(12, "global", CodMnIBGEmask, CodMnIBGEformat) > 0 Then
            Call oErr.CR_Msg(34, 64, "Crítica")
            Me.CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        ' The item order here is relied on by the Select Case in sMostraGrid, which maps each
        ' decision code to a list position, e.g. code 8 is the sixth item, index 5; adding or
        ' reordering items must be mirrored there.
        Me.cbIndDecisao.Clear()
        Me.cbIndDecisao.AddItem("01 - Liminar em Mandado de Segurança", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 1
        Me.cbIndDecisao.AddItem("02 - Depósito Judicial do Montante Integral", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 2
        Me.cbIndDecisao.AddItem("03 - Depósito Administrativo do Montante Integral", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 3
        Me.cbIndDecisao.AddItem("04 - Antecipação de Tutela", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 4
        Me.cbIndDecisao.AddItem("05 - Liminar em Medida Cautelar", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 5
        Me.cbIndDecisao.AddItem("08 - Sentença em Mandado de Segurança Favorável ao Contribuinte", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 8
        Me.cbIndDecisao.AddItem("09 - Sentença em Ação Ordinária Favorável ao Contribuinte e Confirmada pelo TRF", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 9
        Me.cbIndDecisao.AddItem("10 - Acórdão do TRF Favorável ao Contribuinte", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 10
        Me.cbIndDecisao.AddItem("11 - Acórdão do STJ em Recurso Especial Favorável ao Contribuinte", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 11
        Me.cbIndDecisao.AddItem("12 - Acórdão do STF em Recurso Extraordinário Favorável ao Contribuinte", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 12
        Me.cbIndDecisao.AddItem("13 - Sentença 1ª instância não transitada em julgado com efeito suspensivo", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 13
        Me.cbIndDecisao.AddItem("14 - Contestação Administrativa FAP", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 14
        Me.cbIndDecisao.AddItem("90 - Decisão Definitiva a favor do contribuinte", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 90
        Me.cbIndDecisao.AddItem("92 - Sem suspensão da exigibilidade", -1)
        Me.cbIndDecisao.ItemData(Me.cbIndDecisao.NewIndex) = 92


        ' Column count matches the 14 headers of sMontaCabec; rows are sized to the visible
        ' height, e.g. a height of 4600 gives 20 rows, and sMostraGrid adds more as needed.
        Me.grProgPC.Cols = 14
        Me.grProgPC.Rows = (Me.grProgPC.Height / 230)
        Me.grProgPC.FixedAlignment(0) = 4
        Me.grProgPC.FixedAlignment(1) = 4
        Me.grProgPC.FixedAlignment(2) = 4
        Me.grProgPC.FixedAlignment(3) = 4
        Me.grProgPC.FixedAlignment(4) = 4
        Me.grProgPC.FixedAlignment(5) = 4
        Me.grProgPC.FixedAlignment(6) = 4
        Me.grProgPC.FixedAlignment(7) = 4
        Me.grProgPC.FixedAlignment(8) = 4
        Me.grProgPC.FixedAlignment(9) = 4
        Me.grProgPC.FixedAlignment(10) = 4
        Me.grProgPC.FixedAlignment(11) = 4
        Me.grProgPC.FixedAlignment(12) = 4
        Me.grProgPC.FixedAlignment(13) = 4
        ' Column 4 and column 13 are the widest because they hold the full decision and matter
        ' descriptions.
        Me.grProgPC.ColWidth(0) = 2500
        Me.grProgPC.ColWidth(1) = 700
        Me.grProgPC.ColWidth(2) = 1250
        Me.grProgPC.ColWidth(3) = 1250
        Me.grProgPC.ColWidth(4) = 4600
        Me.grProgPC.ColWidth(5) = 1250
        Me.grProgPC.ColWidth(6) = 1100
        Me.grProgPC.ColWidth(7) = 500
        Me.grProgPC.ColWidth(8) = 1200
        Me.grProgPC.ColWidth(9) = 1000
        Me.grProgPC.ColWidth(10) = 1000
        Me.grProgPC.ColWidth(11) = 1000
        Me.grProgPC.ColWidth(12) = 1500
        Me.grProgPC.ColWidth(13) = 5650
        Call sMontaCabec()

        Call oModObj.CR_sCarregaFiliais(cbFilial, 2)

        Me.iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))
        ' If no branch matches iFilialResp, nothing is selected and the combo stays enabled, so
        ' the grid stays empty until the user picks a branch.
        For li = 0 To cbFilial.ListCount - 1
            If cbFilial.ItemData(li) = Me.iFilialResp Then
                cbFilial.ListIndex = li
                cbFilial.Enabled = False
                Exit For
            End If
        Next li
    End Sub

    ''' <summary>
    ''' Cancel is never set, so unloading always proceeds; only the cursor is toggled.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Int16) Handles Me.Unload
        On Error Resume Next
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' A click on a blank row is passed to the toolbar's crGravaGrid button; a click on a filled
    ''' row switches the toolbar to its browse state, stores the row's key in the globals and shows
    ''' that record's observation text.
    ''' </summary>
    Private Sub grProgPC_Click() Handles grProgPC.Click

        Me.grProgPC.Col = 0
        If Trim$(Me.grProgPC.Text) = "" Then
            Me.CRTBAR1.CR_ClicaBotao(crGravaGrid)
            Exit Sub
        End If

        Me.CRTBAR1.CR_SetBotao(crCancela, crBotaoSuprimido)
        Me.CRTBAR1.CR_SetBotao(crGravaGrid, crBotaoSuprimido)
        Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crExclui, crBotaoSuprimido)
        Me.CRTBAR1.CR_SetBotao(crOpcoes, crBotaoHabil)

        P_eprNroFilial = Me.iNroFilial
        P_eprNrProcesso = Me.grProgPC.Text
        With oProcESoc
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .NroFilial = Me.iNroFilial
            .nrProcesso = P_eprNrProcesso
            .TotalSet = False
            ' Reads just this record; on success the two observation fields are joined, e.g. "ABC"
            ' and "DEF" give "ABCDEF", otherwise the box is cleared.
            .MontaSet()
            If .Retorno = 0 Then
                Me.txObserv.Text = .Observacao1 & .Observacao2
            Else
                Me.txObserv.Text = ""
            End If
        End With

        ' Extending ColSel to the last column highlights the whole clicked row.
        Me.grProgPC.Col = 0
        Me.grProgPC.ColSel = Me.grProgPC.Cols - 1

    End Sub

    ''' <summary>
    ''' Double-click does the same as the EDITA toolbar button, but a failed privilege check is
    ''' ignored silently and errors go to CR_TrataErros.
    ''' </summary>
    Private Sub grProgPC_DblClick() Handles grProgPC.DblClick
        '
        On Error GoTo TrataErro
        '
        Me.grProgPC.Col = 0
        If Trim$(Me.grProgPC.Text) <> "" Then
            If CR_f76ChecaUsrPriv(lsUsrPrivInd, crUsrAltera, 0) = True Then
                Me.CRTBAR1.CR_SetBotao(crCancela, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(crGravaGrid, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crExclui, crBotaoHabil)
                Me.CRTBAR1.CR_SetBotao(crOpcoes, crBotaoSuprimido)

                P_eprNrProcesso = Me.grProgPC.Text
                P_eprNroFilial = Me.iNroFilial
                P_eprModoAbre = 1
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                f77ProcessoCadastroEdita.Show(1, Nothing)
                VB6Methods.DoEvents6()
                Me.Refresh()
                Call sMostraGrid()
                Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        End If
        Exit Sub
TrataErro:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Atualização")
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Rebuilds the grid: clears it and the observation box, opens the full set for the company and
    ''' branch, and writes one row per record until LeProximo sets Retorno to nonzero.
    ''' </summary>
    Private Sub sMostraGrid()
        '
        On Error GoTo TrataErro
        '
        Dim liRow As Int16
        Dim liRes As Int16


        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Me.grProgPC.Clear()
        Call sMontaCabec()
        Me.txObserv.Text = ""

        With oProcESoc
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .NroFilial = Me.iNroFilial
            .TotalSet = True
            .MontaSet()
            ' A nonzero Retorno on the first read means no records, leaving only the header.
            If .Retorno <> 0 Then
                Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            liRow = 1
            Do While .Retorno = 0

                grProgPC.Row = liRow
                grProgPC.Col = 0
                grProgPC.CellAlignment = 2
                grProgPC.Text = .nrProcesso

                grProgPC.Col = 1
                grProgPC.CellAlignment = 5
                ' Codes 1, 2 and 3 map to Adm, Jud and NB; any other value is shown as FAP.
                grProgPC.Text = If(.tpProcesso = 1, "Adm", If(.tpProcesso = 2, "Jud", If(.tpProcesso = 3, "NB", "FAP")))

                grProgPC.Col = 2
                grProgPC.CellAlignment = 5
                grProgPC.Text = VB6Methods.Format6(.DtInicio, "dd/mm/yyyy", 0, 0)

                grProgPC.Col = 3
                grProgPC.CellAlignment = 5
                grProgPC.Text = VB6Methods.Format6(.DtEncerramento, "dd/mm/yyyy", 0, 0)

                grProgPC.Col = 4
                grProgPC.CellAlignment = 2
                ' cbIndDecisao is used as a lookup table: the code picks a list index and the cell
                ' takes that item's text, so the combo ends up on the last listed row's decision;
                ' an unknown code sets ListIndex to -1.
                Select Case .IndDecisao
                    Case 1
                        cbIndDecisao.ListIndex = 0
                    Case 2
                        cbIndDecisao.ListIndex = 1
                    Case 3
                        cbIndDecisao.ListIndex = 2
                    Case 4
                        cbIndDecisao.ListIndex = 3
                    Case 5
                        cbIndDecisao.ListIndex = 4
                    Case 8
                        cbIndDecisao.ListIndex = 5
                    Case 9
                        cbIndDecisao.ListIndex = 6
                    Case 10
                        cbIndDecisao.ListIndex = 7
                    Case 11
                        cbIndDecisao.ListIndex = 8
                    Case 12
                        cbIndDecisao.ListIndex = 9
                    Case 13
                        cbIndDecisao.ListIndex = 10
                    Case 14
                        cbIndDecisao.ListIndex = 11
                    Case 90
                        cbIndDecisao.ListIndex = 12
                    Case 92
                        cbIndDecisao.ListIndex = 13
                    Case Else
                        cbIndDecisao.ListIndex = -1
                End Select
                grProgPC.Text = cbIndDecisao.List(cbIndDecisao.ListIndex)

                grProgPC.Col = 5
                grProgPC.CellAlignment = 5
                grProgPC.Text = VB6Methods.Format6(.dtDecisao, "dd/mm/yyyy", 0, 0)

                grProgPC.Col = 6
                grProgPC.CellAlignment = 5
                grProgPC.Text = If(.indDeposito = 1, "Sim", "Não")

                grProgPC.Col = 7
                grProgPC.CellAlignment = 5
                grProgPC.Text = .UFVaraProcJud

                grProgPC.Col = 8
                grProgPC.CellAlignment = 5
                grProgPC.Text = VB6Methods.Format6(.CodMunicProcJud, CodMnIBGEformat, 0, 0)

                grProgPC.Col = 9
                grProgPC.CellAlignment = 5
                grProgPC.Text = .IdvaraProcJud

                grProgPC.Col = 10
                grProgPC.CellAlignment = 5
                ' 1 means Contribuinte; every other value is shown as Outra Entidade.
                grProgPC.Text = If(.IndAutoriaProcJud = 1, "Contribuinte", "Outra Entidade")

                grProgPC.Col = 11
                grProgPC.CellAlignment = 5
                ' Habilitado holds the edit form's "Processo Desabilitado" box, so 1 shows as not enabled.
                grProgPC.Text = If(.Habilitado = 1, "Não", "Sim")

                grProgPC.Col = 12
                grProgPC.CellAlignment = 2
                grProgPC.Text = .CodSusp

                grProgPC.Col = 13
                grProgPC.CellAlignment = 2
                ' A matter code other than 1 to 8 or 99 leaves this cell blank, since Clear
                ' emptied it.
                If .IndMatProc = 1 Then
                    grProgPC.Text = "01 - Tributária ou relativa a FGTS"
                ElseIf .IndMatProc = 2 Then
                    grProgPC.Text = "02 - Autorização de trabalho de menor"
                ElseIf .IndMatProc = 3 Then
                    grProgPC.Text = "03 - Dispensa, ainda que parcial, de contratação de pessoa com deficiência (PCD)"
                ElseIf .IndMatProc = 4 Then
                    grProgPC.Text = "04 - Dispensa, ainda que parcial, de contratação de aprendiz"
                ElseIf .IndMatProc = 5 Then
                    grProgPC.Text = "05 - Segurança e saúde do trabalhador"
                ElseIf .IndMatProc = 6 Then
                    grProgPC.Text = "06 - Conversão de Licença Saúde em Acidente de Trabalho"
                ElseIf .IndMatProc = 7 Then
                    grProgPC.Text = "07 - FGTS ou Contrib.Social Rescisória(Lei Compl. 110/2001)"
                ElseIf .IndMatProc = 8 Then
                    grProgPC.Text = "08 - Contribuição sindical"
                ElseIf .IndMatProc = 99 Then
                    grProgPC.Text = "99 - Outros assuntos"
                End If


                liRow = liRow + 1
                ' Grows the grid one row at a time once the next row index would fall past the
                ' end, e.g. with 20 rows (0 to 19), after row 19 is written Rows becomes 21, so a
                ' blank row always follows the last record.
                If liRow > grProgPC.Rows - 1 Then
                    grProgPC.Rows = liRow + 1
                End If

                ' Advances to the next record and updates Retorno, which ends the loop when
                ' nonzero.
                .LeProximo()
            Loop

        End With
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        ' If the user chooses Ignore, execution resumes after the failing statement and filling
        ' continues; any other choice stops the load with the rows written so far.
        liRes = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        If liRes = vbIgnore Then
            Resume Next
        End If
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        Resume
    End Sub

End Class
