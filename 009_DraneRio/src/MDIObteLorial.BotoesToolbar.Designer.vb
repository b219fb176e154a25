Partial Class MDIObteLorial
    Inherits VBLibrary.VB6MdiForm
#Region "Código gerado pelo Windows Form Designer "
	Public WithEvents Toolbar_Button3 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents Toolbar_Button4 As System.Windows.Forms.ToolStripButton
	Public WithEvents Toolbar_Button5 As System.Windows.Forms.ToolStripButton
	Public WithEvents Toolbar_Button6 As System.Windows.Forms.ToolStripButton
	Public WithEvents Toolbar_Button7 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents Toolbar_Button8 As System.Windows.Forms.ToolStripButton
	Public WithEvents Toolbar_Button9 As System.Windows.Forms.ToolStripButton
	Public WithEvents Toolbar_Button10 As System.Windows.Forms.ToolStripButton
#End Region
End Class
