Partial Friend Class f77ESOS2205AltCadVinc
	Inherits VBLibrary.VB6Form
#Region "Código gerado pelo Windows Form Designer"
	Public WithEvents lstDados_001 As VBLibrary.VB6CheckedListBox
	Public WithEvents SSTab2_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents lstDados_002 As VBLibrary.VB6CheckedListBox
	Public WithEvents cmdTodSel_002 As VBLibrary.VB6CommandButton
	Public WithEvents cmdTodDes_002 As VBLibrary.VB6CommandButton
	Public WithEvents SSTab2_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
	Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
	Public WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
	Public WithEvents CRMATR1 As CRSelMat80.CRMATR
#End Region 
End Class
