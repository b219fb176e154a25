Partial Class f77ESOS2299Deslig
    Inherits VBLibrary.VB6Form

#Region "Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents makes these fields properties, so assigning a new control to one moves any
    ''' Handles-clause event handlers onto the new instance and detaches them from the old one.
    ''' </summary>
    Public Overridable WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
    Public Overridable WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
    Public Overridable WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
    Public Overridable WithEvents SSTab2_TabPage4 As System.Windows.Forms.TabPage
    Public Overridable WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public Overridable WithEvents CmdDesTodasFolhas As VBLibrary.VB6CommandButton
    Public Overridable WithEvents CmdSelTodasFolhas As VBLibrary.VB6CommandButton
    Public Overridable WithEvents lstLista As VBLibrary.VB6ListBox
    Public Overridable WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public Overridable WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public Overridable WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public Overridable WithEvents lblDescrTitulo As VBLibrary.VB6Label
    Public Overridable WithEvents lblTitulo As VBLibrary.VB6Label
    Public Overridable WithEvents lblTitLista As VBLibrary.VB6Label
#End Region 
End Class
