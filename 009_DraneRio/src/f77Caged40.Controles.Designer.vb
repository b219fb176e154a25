Partial Friend Class f77Caged40
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	Public WithEvents chkPrimDia As VBLibrary.VB6CheckBox
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	Public WithEvents Picture1 As VBLibrary.VB6PictureBox
	Public WithEvents Label27 As VBLibrary.VB6Label
	Public WithEvents Label7 As VBLibrary.VB6Label
	Public WithEvents chkGlobal As VBLibrary.VB6CheckBox
	Public WithEvents chkProcUnif As VBLibrary.VB6CheckBox
	Public WithEvents Frame3 As VBLibrary.VB6Frame
	Public WithEvents opTpProc_000 As VBLibrary.VB6OptionButton
	Public WithEvents opTpProc_001 As VBLibrary.VB6OptionButton
	Public WithEvents txRacaCor As VBLibrary.VB6TextBox
	Public WithEvents cmdPLst_000 As VBLibrary.VB6CommandButton
	Public WithEvents Frame2 As VBLibrary.VB6Frame
	Public WithEvents opAprRem_001 As VBLibrary.VB6OptionButton
	Public WithEvents opAprRem_000 As VBLibrary.VB6OptionButton
	Public WithEvents Label2 As VBLibrary.VB6Label
	Public WithEvents Frame1 As VBLibrary.VB6Frame
	Public WithEvents lstTpPes As VBLibrary.VB6ListBox
	Public WithEvents cmdSelTodos As VBLibrary.VB6CommandButton
	Public WithEvents cmdDesmTodos As VBLibrary.VB6CommandButton
	Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
	Public WithEvents CMDialog1 As VBLibrary.VB6CommonDialog
	Public WithEvents cmdRelEsp As VBLibrary.VB6CommandButton
	Public WithEvents cmdGeraCaged As VBLibrary.VB6CommandButton
	Public WithEvents PL1 As CRPLst80.PL
	Public WithEvents Shape2 As VBLibrary.VB6Shape
	Public WithEvents Shape4 As VBLibrary.VB6Shape
	Public WithEvents Label13 As VBLibrary.VB6Label
	Public WithEvents Label16 As VBLibrary.VB6Label
	Public WithEvents Label3 As VBLibrary.VB6Label
	Public WithEvents Label12 As VBLibrary.VB6Label
	Public WithEvents Label6 As VBLibrary.VB6Label
	Public WithEvents lblRacaCor As VBLibrary.VB6Label
	Public WithEvents Label1 As VBLibrary.VB6Label
	Public WithEvents Shape1 As VBLibrary.VB6Shape
	Public WithEvents Label4 As VBLibrary.VB6Label
#End Region
End Class
