' A field-name search form that sets up a three-column grid on load and tracks which search-type
' boxes are checked as a bit value. Typing enables the search button, and Enter fires it.
' Double-clicking a filled grid row stores that row's table name in CRLibDicion.gvNomeTabela and
' opens DIC_Campos modally. Closing the form re-enables a menu item.
Partial Friend Class DIC_PesqCampo

    Private oCmp As New oCampos
	''' <summary>
	''' Bit value: 1 for chkTipoPesq(0), 2 for chkTipoPesq(1), so both checked gives 3.
	''' </summary>
	Private liTipoPesq As Short
	
    Private Sub chkTipoPesq_Click(ByRef Index As Short)
        liTipoPesq = 0
        If chkTipoPesq(0).Value = 1 Then liTipoPesq = liTipoPesq + 1
        If chkTipoPesq(1).Value = 1 Then liTipoPesq = liTipoPesq + 2
        ' Nothing compares as 0 for a Short, so if both boxes are cleared, box 0 is checked again.
        If liTipoPesq = Nothing Then chkTipoPesq(0).Value = 1

    End Sub


    Private Sub Form_Load() Handles MyBase.Load
        Me.Top = 45 : Me.Left = 45 : Me.Width = 9750
        ' chkMaiMin is enabled only when BDTipo is nonzero.
        If CRLibCnx.HDIC.BDTipo = 0 Then chkMaiMin.Enabled = False Else chkMaiMin.Enabled = True
        chkTipoPesq(0).Value = 1 : chkTipoPesq(1).Value = 1
        lblNroItens.Caption = ""
        oCmp.BD = CRLibCnx.HDIC.Cnx

        With grCampos
            ' The row count fills the grid's height at 230 units per row, so a height of 2300
            ' gives 10 rows.
            .Rows = CInt(grCampos.Height / 230)
            .Cols = 3
            .Row = 0 : .Col = 0
            .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 3000 : .Text = "Descriçao do Campo"

            .Col = 1
            .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 3000 : .Text = "Nome Interno"

            .Col = 2
            .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(2) = 3000 : .Text = "Tabela"

        End With
        CRLibDicion.oAudit.CR_Registra("Pesquisa Nome de Campo")

    End Sub
	
    Private Sub List1_Click()
    End Sub
	
    Private Sub Form_Resize() Handles MyBase.Resize
        On Error Resume Next
    End Sub
	
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        MDIDicionario.mnuArqOpc_002.Enabled = True
    End Sub
	
    Private Sub grCampos_DblClick() Handles grCampos.DblClick
        On Error Resume Next
        With grCampos
            .Col = 0
            ' An empty first column marks a blank row, so nothing opens.
            If .Text = "" Then Exit Sub
            .Col = 2
            CRLibDicion.gvNomeTabela = grCampos.Text

        End With
        DIC_Campos.Show(1)
    End Sub
	
    Private Sub txArgumento_Change() Handles txArgumento.Change
        If Trim(txArgumento.Text) = "" Then
            cmdPesquisa.Enabled = False
            ' Dropping to one row clears the results but keeps the header, then blank rows fill
            ' the grid again.
            grCampos.Rows = 1 : grCampos.Rows = CInt(grCampos.Height / 230)
        Else
            cmdPesquisa.Enabled = True
        End If

    End Sub
	
    Private Sub txArgumento_KeyPress(ByRef KeyAscii As Short) Handles txArgumento.KeyPress
        Select Case KeyAscii
            ' KeyAscii 13 is Enter.
            Case 13
                cmdPesquisa_Click()
        End Select
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
        AddHandler cmdPesquisa.Click, AddressOf cmdPesquisa_Click
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        chkTipoPesq = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckBox)(New VBLibrary.VB6CheckBox() {chkTipoPesq_001, chkTipoPesq_000})
        Me.ObjectIsInitializing = False
    End Sub
End Class
