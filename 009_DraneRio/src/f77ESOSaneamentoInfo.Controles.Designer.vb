Partial Friend Class f77ESOSaneamentoInfo
	Inherits VBLibrary.VB6Form
#Region "Código gerado pelo Windows Form Designer"

	Public WithEvents Frame1 As VBLibrary.VB6Frame
	Public WithEvents chkTipo_016 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_015 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_014 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_013 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_012 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_011 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_010 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_009 As VBLibrary.VB6CheckBox
	Public WithEvents txDenomGrupoES As VBLibrary.VB6TextBox
	Public WithEvents cmdPLst_001 As VBLibrary.VB6CommandButton
	Public WithEvents chkTipo_008 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_007 As VBLibrary.VB6CheckBox
	Public WithEvents cmdAtualizacao As VBLibrary.VB6CommandButton
	Public WithEvents chkTipo_006 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_005 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_004 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_003 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_002 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_001 As VBLibrary.VB6CheckBox
	Public WithEvents chkTipo_000 As VBLibrary.VB6CheckBox
	Public WithEvents Frame3 As VBLibrary.VB6Frame
	Public WithEvents optSelecao_001 As VBLibrary.VB6OptionButton
	Public WithEvents optSelecao_000 As VBLibrary.VB6OptionButton
	Public WithEvents lblgrupo As VBLibrary.VB6Label
	Public WithEvents frmFiltros As VBLibrary.VB6Frame
	Public WithEvents SSTab2 As VBLibrary.VB6SSTab
	Public WithEvents SSTab2_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents lstDados_000 As VBLibrary.VB6CheckedListBox
	Public WithEvents cmdTodSel_000 As VBLibrary.VB6CommandButton
	Public WithEvents cmdTodDes_000 As VBLibrary.VB6CommandButton
	Public WithEvents Label34 As VBLibrary.VB6Label
	Public WithEvents SSTab2_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents cmdTodDes_001 As VBLibrary.VB6CommandButton
	Public WithEvents cmdTodSel_001 As VBLibrary.VB6CommandButton
	Public WithEvents lstDados_001 As VBLibrary.VB6CheckedListBox
	Public WithEvents SSTab2_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents lstDados_002 As VBLibrary.VB6CheckedListBox
	Public WithEvents cmdTodSel_002 As VBLibrary.VB6CommandButton
	Public WithEvents cmdTodDes_002 As VBLibrary.VB6CommandButton
	Public WithEvents SSTab2_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents CRMATR1 As CRSelMat80.CRMATR
	Public WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
	Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
	Public WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	Public WithEvents Picture1 As VBLibrary.VB6PictureBox
	Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
	Public WithEvents lblTitulo As VBLibrary.VB6Label
	Public WithEvents PL1 As CRPLst80.PL
#End Region
End Class
