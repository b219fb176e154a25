Partial Class f77ESOCondAmbFatRisco
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	Public WithEvents cmdTodDes_002 As VBLibrary.VB6CommandButton
	Public WithEvents lstDados_002 As VBLibrary.VB6CheckedListBox
	Public WithEvents SSTab2_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
	Public WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
	Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
	Public WithEvents CRMATR1 As CRSelMat80.CRMATR
	Public WithEvents lblTitLista As VBLibrary.VB6Label
#End Region 
End Class
