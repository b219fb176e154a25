Partial Friend Class f77ESOS1260MensalComProducao
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	Public WithEvents picOk As VBLibrary.VB6PictureBox
	Public WithEvents cmdGeraExclEvento As VBLibrary.VB6CommandButton
	Public WithEvents cmdDesmarcaTodos As VBLibrary.VB6CommandButton
	Public WithEvents cmdSelecionaTodos As VBLibrary.VB6CommandButton
	Public WithEvents cmdExcluiEvento As VBLibrary.VB6CommandButton
	Public WithEvents Frame1 As VBLibrary.VB6Frame
	Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
	Public WithEvents Label3 As VBLibrary.VB6Label
	Public WithEvents Frame5 As VBLibrary.VB6Frame
	Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
	Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
	Public WithEvents txCampo_002 As VBLibrary.VB6TextBox
	Public WithEvents txCampo_003 As VBLibrary.VB6TextBox
    Public WithEvents Label24 As VBLibrary.VB6Label
    Public WithEvents Label21 As VBLibrary.VB6Label
    Public WithEvents Label19 As VBLibrary.VB6Label
    Public WithEvents Label17 As VBLibrary.VB6Label
    Public WithEvents Label15 As VBLibrary.VB6Label
    Public WithEvents Label13 As VBLibrary.VB6Label
    Public WithEvents Label14 As VBLibrary.VB6Label
    Public WithEvents Frame4 As VBLibrary.VB6Frame
    Public WithEvents opRet_001 As VBLibrary.VB6OptionButton
    Public WithEvents opRet_000 As VBLibrary.VB6OptionButton
    Public WithEvents cmdAtualizacao As VBLibrary.VB6CommandButton
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents cmdExportacao As VBLibrary.VB6CommandButton
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label1_000 As VBLibrary.VB6Label
#End Region
End Class
