' Lists database tables in a grid and lets the user pick one, storing its code and description in
' shared globals such as gvNomeTabela before the structure, index, layout, edit and print forms
' are opened. Toolbar keys handle ordering, cancel, edit and print, and CR_SetBarra mask strings
' switch toolbar button states. lfLoading mutes the checkbox and grid handlers while Form_Load
' builds the grid. sUnloadFilhas closes the layout window whenever the selection or the listing
' changes.
Option Strict Off
Option Explicit On

Friend Class DIC_Tabelas
	Inherits VBLibrary.VB6Form
	Private oTab As New oTabelas
	
	''' <summary>
	''' 0 means order by code and 1 means alphabetical; the print form receives it as OrdemEmissao.
	''' </summary>
	Private IndOrd As Short
	''' <summary>
	''' True during Form_Load, so setting chkTodas there does not trigger a listing before the order
	''' is set.
	''' </summary>
	Private lfLoading As Boolean
	''' <summary>
	''' Starts at -1 and afterwards holds the grid row of the last selected table.
	''' </summary>
	Private IndTabAnt As Short
	Private liNroTabs As Short
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		InitializeComponents()
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	
	
	Private Sub chkTodas_Click() Handles chkTodas.Click
		' Form_Load lists the tables itself once loading finishes, so the click it causes is
		' skipped here.
		If Not lfLoading Then sListaTabelas()
	End Sub
	
	
	Private Sub cmdEstrutura_Click() Handles cmdEstrutura.Click
		DIC_Campos.Show(1, Nothing)
	End Sub
	
	
    Private Sub cmdIndices_Click() Handles cmdIndices.Click
        ' Nome da tabela já deve ter sido selecionado anteriormente
        DIC_Indices.Show(1, Nothing)
    End Sub


    Private Sub cmdLayOut_Click() Handles cmdLayOut.Click
        ' Nome da tabela já foi selecionado anteriormente
        DIC_LayOut.Show(0, Nothing)
    End Sub

	
	Private Sub cmdRefresh_Click() Handles cmdRefresh.Click
		' Closes the layout child before the grid is rebuilt under it.
		sUnloadFilhas()
		sListaTabelas()
	End Sub
	
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		On Error GoTo Erro_Dic_Tabelas_Barra_Botao
		
		Select Case Button.Key
			Case "SAI"
                VBLibrary.VB6Methods.Unload6(Me)
                Exit Sub
				
			Case "EDITA" 'apenas visualização (Cada campo não pode ser alterado)
				' The flags are set before the modal edit form opens; if gfAlterou comes back
				' True, refresh is enabled.
				gfModo = 2
                gfAlterou = False
                DIC_TabelaEdita.Show(1, Nothing)
				If gfAlterou Then cmdRefresh.Enabled = True
				
			Case "ORDCOD"
				IndOrd = 0 ' Codigo
				lblOrdem.Caption = "Código"
				' Only the order is changed here, then a crNovo click is simulated; this branch
				' does not rebuild the list.
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
				
			Case "ORDNOME"
				IndOrd = 1 ' Alfabetica
				lblOrdem.Caption = "Alfabética"
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
				
			Case "CANCELA"
				sListaTabelas()
				stBar.Panels(2).Text = ""
				stBar.Panels(3).Text = ""
                gvNomeTabela = ""
                cmdEstrutura.Enabled = False
                cmdIndices.Enabled = False
                cmdLayOut.Enabled = False
				sUnloadFilhas()
				' Each character sets one toolbar button's state; this mask differs from
				' Form_Load's only in the fifth character.
				CRTBAR1.CR_SetBarra("022222111")
				
			Case "IMPRIME"
				' Without the print privilege on Tabelas, the handler exits without resetting the
				' mouse pointer.
				If CR_f76ChecaUsrPriv(P_Priv.Tabelas, CRSegMgr80.crEnumPrivilegios.crImpressao, 0) Then
					DIC_TabelaImprime.OrdemEmissao = IndOrd
                    DIC_TabelaImprime.Show(0, Nothing)
				Else
					Exit Sub
				End If
				
		End Select
Fim_Dic_Tabelas_Barra_Botao: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
		'=======================
Erro_Dic_Tabelas_Barra_Botao: 
		
		' An error in any branch is shown, then execution resumes at the exit label, which
		' restores the default pointer.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
		Resume Fim_Dic_Tabelas_Barra_Botao
	End Sub
	
	
	Private Sub Form_Load() Handles MyBase.Load
		
		Me.Top = 45
		Me.Left = 45
		Call CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
		Call CRTBAR1.CR_SetBarra("022220111")
		oTab.BD = HDIC.Cnx
		IndTabAnt = -1
		lfLoading = True
		
		' The row count comes from the grid height, so a height of 4600 gives 20 rows, one of them
		' the fixed header.
		grTab.Rows = CInt(grTab.Height / 230)
		grTab.Cols = 5
		
		grTab.set_ColWidth(0, 2695)
		grTab.set_ColWidth(1, 4500)
		grTab.set_ColWidth(2, 1335)
		grTab.set_ColWidth(3, 950)
		grTab.set_ColWidth(4, 950)
		
		grTab.FixedRows = 1
		grTab.FixedCols = 0
		
		grTab.Col = 0
		grTab.Row = 0
		grTab.Text = "Código"
		grTab.set_FixedAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		
		grTab.Col = 1
		grTab.Text = "Descrição"
		grTab.set_FixedAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		
		grTab.Col = 2
		grTab.Text = "Classe"
		grTab.set_FixedAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		
		grTab.Col = 3
		grTab.Text = "Status"
		grTab.set_FixedAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		
		grTab.Col = 4
		grTab.Text = "Importa"
		grTab.set_FixedAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		
		' The form is shown non-modally and events are pumped, so it paints before the grid is
		' filled.
		Me.Show(0, Nothing)
		
		VBLibrary.VB6Methods.DoEvents6()
		
		chkTodas.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
		
		' Form_Unload reverses exactly these three settings.
		MDIDicionario.mnuTabela.Enabled = True
		MDIDicionario.mnuToolOpc(0).Enabled = False
		MDIDicionario.Toolbar.Buttons.Item("BDESQUEMA").Enabled = False
		
		lfLoading = False
		IndOrd = 0 ' Codigo
		lblOrdem.Caption = "Código"
		
		sListaTabelas() 'ja abre com "Todas" selecionado
		
		oAudit.CR_Registra("Tabelas do Mitadex")
		
		
	End Sub
	
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
		' An error while closing the layout form does not stop the menu restoration below.
		On Error Resume Next
        VBLibrary.VB6Methods.Unload6(DIC_LayOut)
		
		MDIDicionario.mnuTabela.Enabled = False
		MDIDicionario.mnuToolOpc(0).Enabled = True
		MDIDicionario.Toolbar.Buttons.Item("BDESQUEMA").Enabled = True
		
		
	End Sub
	
	
	Private Sub grTab_Click() Handles grTab.Click
		
		On Error Resume Next
		
		If lfLoading Then Exit Sub
		sUnloadFilhas()
		With grTab
			.Col = 0
			' A blank code cell means an empty row, so crNovo is clicked instead of selecting.
			If .Text = "" Then
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
			Else
                gvNomeTabela = .Text
                stBar.Panels(2).Text = gvNomeTabela
                gsEsqBDTabNome = gvNomeTabela
                IndTabAnt = .Row
                grTab.Col = 1
                stBar.Panels(3).Text = .Text
                gsEsqBDTabDesc = .Text
                grTab.Col = 4
                ' The layout button is enabled only when the Importa column reads "Sim".
                If grTab.Text = "Sim" Then
                    cmdLayOut.Enabled = True
                Else
                    cmdLayOut.Enabled = False
                End If
                cmdEstrutura.Enabled = True
				cmdIndices.Enabled = True
                Call CRTBAR1.CR_SetBarra("012210111")
                ' The code and description cells of the row are left highlighted.
                grTab.Col = 0
                grTab.ColSel = 1
            End If
        End With
	End Sub
	
	Private Sub grTab_DblClick() Handles grTab.DblClick
        If lfLoading Then Exit Sub

        sUnloadFilhas()
        With grTab
            .Col = 0
            If .Text = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
            Else
                ' Unlike a single click, this does not set the gsEsqBDTab globals or the buttons;
                ' it opens the edit form modally right away.
                gvNomeTabela = .Text
                stBar.Panels(2).Text = gvNomeTabela
                IndTabAnt = .Row
                grTab.Col = 1
                stBar.Panels(3).Text = .Text
                DIC_TabelaEdita.Show(1, Nothing)
            End If

        End With
	End Sub
	
	
	''' <summary>
	''' Only the layout form is closed, because the modal children opened here have already closed
	''' by the time control returns.
	''' </summary>
	Private Sub sUnloadFilhas()
		' Descarrega forms filhas
		' Observar ordem das filhas no Project -> References
		
		On Error Resume Next
		
		VBLibrary.VB6Methods.Unload6(DIC_LayOut)
		
	End Sub
End Class
