' Declares this VB6-style form's controls as public WithEvents fields, which lets Handles clauses
' in the class bind to their events. The fields are only declared here, so each stays Nothing
' until something assigns it. They include a checked list, a plain list, command buttons, a grid,
' a tab page, a toolbar, a picture box and labels.
Partial Class f77ESOS2299Deslig
    Inherits VBLibrary.VB6Form

#Region "Windows Form Designer generated code "

    Public WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
    Public WithEvents SSTab2_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public WithEvents CmdDesTodasFolhas As VBLibrary.VB6CommandButton
    Public WithEvents CmdSelTodasFolhas As VBLibrary.VB6CommandButton
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitLista As VBLibrary.VB6Label
#End Region 
End Class
