Partial Friend Class f77HomologNet
    Inherits VBLibrary.VB6Form
#Region "Codigo gerado pelo desenhista de Windows Forms "
    Public WithEvents cmdSelGPSTodos As VBLibrary.VB6CommandButton
	Public WithEvents cmdDesmGPSTodos As VBLibrary.VB6CommandButton
	Public WithEvents ChkHabilitado_002 As VBLibrary.VB6CheckBox
	Public WithEvents lstGPS As VBLibrary.VB6CheckedListBox
	Public WithEvents SSTab1_TabPage7 As System.Windows.Forms.TabPage
	Public WithEvents cmdSelSIndTodos As VBLibrary.VB6CommandButton
	Public WithEvents cmdDesmSindTodos As VBLibrary.VB6CommandButton
	Public WithEvents lstSind As VBLibrary.VB6CheckedListBox
	Public WithEvents SSTab1_TabPage8 As System.Windows.Forms.TabPage
	Public WithEvents cmdDesmTpPess As VBLibrary.VB6CommandButton
	Public WithEvents cmdSelTpPess As VBLibrary.VB6CommandButton
	Public WithEvents lstTpPess As VBLibrary.VB6CheckedListBox
	Public WithEvents SSTab1_TabPage9 As System.Windows.Forms.TabPage
	Public WithEvents lstCauResc As VBLibrary.VB6CheckedListBox
	Public WithEvents cmdSelCauRescTodos As VBLibrary.VB6CommandButton
	Public WithEvents cmdDesmCauRescTodos As VBLibrary.VB6CommandButton
	Public WithEvents SSTab1_TabPage10 As System.Windows.Forms.TabPage
    Public WithEvents cmdSelColTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdDesColTodos As VBLibrary.VB6CommandButton
    Public WithEvents lstColab As VBLibrary.VB6CheckedListBox
    Public WithEvents Label34 As VBLibrary.VB6Label
    Public WithEvents Label35 As VBLibrary.VB6Label
    Public WithEvents Label36 As VBLibrary.VB6Label
    Public WithEvents CMDialog1 As VBLibrary.VB6CommonDialog
	Public WithEvents PL1 As CRPLst80.PL
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
#End Region 
End Class
