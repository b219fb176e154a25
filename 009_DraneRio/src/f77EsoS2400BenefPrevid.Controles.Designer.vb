Imports VBLibrary

Partial Friend Class f77EsoS2400BenefPrevid
	Inherits VBLibrary.VB6Form
#Region "Código gerado pelo Windows Form Designer"

	Public WithEvents picOk As VB6PictureBox
	Public WithEvents frCompetencia As VB6Frame
	Public WithEvents txeCompet As VB6MaskEdBox
	Public WithEvents Label3 As VB6Label
	Public WithEvents SSTab1 As VB6SSTab
	Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents GridHeader As VB6MSFlexGrid
	Public WithEvents cmdExcluiEvento As VB6CommandButton
	Public WithEvents cmdSelecionaTodos As VB6CommandButton
	Public WithEvents cmdDesmarcaTodos As VB6CommandButton
	Public WithEvents cmdGeraExclEvento As VB6CommandButton
	Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents Frame1 As VB6Frame
	Public WithEvents Frame2 As VB6Frame
	Public WithEvents txeCompetFiltro As VB6MaskEdBox
	Public WithEvents Label1 As VB6Label
	Public WithEvents Frame4 As VB6Frame
	Public WithEvents opRet_001 As VB6OptionButton
	Public WithEvents opRet_000 As VB6OptionButton
	Public WithEvents cmdAtualizacao As VB6CommandButton
	Public WithEvents SSTab2 As VB6SSTab
	Public WithEvents SSTab2_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents cmdTodDes_000 As VB6CommandButton
	Public WithEvents cmdTodSel_000 As VB6CommandButton
	Public WithEvents lstDados_000 As VB6CheckedListBox
	Public WithEvents SSTab2_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents cmdTodDes_001 As VB6CommandButton
	Public WithEvents cmdTodSel_001 As VB6CommandButton
	Public WithEvents lstDados_001 As VB6CheckedListBox
	Public WithEvents SSTab2_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents lstDados_002 As VB6CheckedListBox
	Public WithEvents cmdTodSel_002 As VB6CommandButton
	Public WithEvents cmdTodDes_002 As VB6CommandButton
	Public WithEvents SSTab2_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents lstDados_003 As VB6CheckedListBox
	Public WithEvents cmdTodSel_003 As VB6CommandButton
	Public WithEvents cmdTodDes_003 As VB6CommandButton
	Public WithEvents CRMATR1 As CRSelMat80.CRMATR
	Public WithEvents frGeracao As VB6Frame
	Public WithEvents txCampo_000 As VB6TextBox
	Public WithEvents txCampo_001 As VB6TextBox
	Public WithEvents txCampo_008 As VB6TextBox
	Public WithEvents txCampo_009 As VB6TextBox
	Public WithEvents Label10 As VB6Label
	Public WithEvents Label9 As VB6Label
	Public WithEvents Label79 As VB6Label
	Public WithEvents Label80 As VB6Label
	Public WithEvents Label11 As VB6Label
	Public WithEvents Label6 As VB6Label
	Public WithEvents Label8 As VB6Label
	Public WithEvents cmdExportacao As VB6CommandButton
	Public WithEvents lstLista As VB6ListBox
	Public WithEvents CmdBusca As VB6CommandButton
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	Public WithEvents Picture1 As VB6PictureBox
	Public WithEvents lblDescrTitulo As VB6Label
	Public WithEvents lblTitulo As VB6Label
	Public WithEvents lblTitLista As VB6Label

#End Region
End Class
