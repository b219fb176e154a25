Partial Class f77HomologNet
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	Public WithEvents Frame9 As VBLibrary.VB6Frame
	Public WithEvents txeCompetInicial As VBLibrary.VB6MaskEdBox
	Public WithEvents Label8 As VBLibrary.VB6Label
	Public WithEvents Label7 As VBLibrary.VB6Label
	Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents cmdBuscaFolhas As VBLibrary.VB6CommandButton
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label32 As VBLibrary.VB6Label
    Public WithEvents Label31 As VBLibrary.VB6Label
    Public WithEvents cmdGeraGrrf As VBLibrary.VB6CommandButton
    Public WithEvents SSTab1 As VBLibrary.VB6SSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Frame8 As VBLibrary.VB6Frame
    Public WithEvents chkUlt24Meses As VBLibrary.VB6CheckBox
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents Frame6 As VBLibrary.VB6Frame
    Public WithEvents ChkReprocessado As VBLibrary.VB6CheckBox
    Public WithEvents chkColabMais1Ano As VBLibrary.VB6CheckBox
    Public WithEvents Frame7 As VBLibrary.VB6Frame
    Public WithEvents txIdProc As VBLibrary.VB6TextBox
    Public WithEvents cmdPLst_001 As VBLibrary.VB6CommandButton
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Frame3 As VBLibrary.VB6Frame
    Public WithEvents txeDataInicio As VBLibrary.VB6MaskEdBox
    Public WithEvents txeDataFinal As VBLibrary.VB6MaskEdBox
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents txEmailResp As VBLibrary.VB6TextBox
    Public WithEvents Label28 As VBLibrary.VB6Label
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents lstEmpresa As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdSelEmpTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdDesmEmpTodos As VBLibrary.VB6CommandButton
    Public WithEvents SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents cmdDesmFilTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdSelFilTodos As VBLibrary.VB6CommandButton
    Public WithEvents lstFilial As VBLibrary.VB6CheckedListBox
    Public WithEvents SSTab1_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents cmdDesmArea As VBLibrary.VB6CommandButton
    Public WithEvents cmdSelTArea As VBLibrary.VB6CommandButton
    Public WithEvents lstArea As VBLibrary.VB6CheckedListBox
    Public WithEvents SSTab1_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents ChkHabilitado_000 As VBLibrary.VB6CheckBox
    Public WithEvents cmdDesmLotacTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdSelLotacTodos As VBLibrary.VB6CommandButton
    Public WithEvents lstLotac As VBLibrary.VB6CheckedListBox
    Public WithEvents SSTab1_TabPage6 As System.Windows.Forms.TabPage
#End Region 
End Class
