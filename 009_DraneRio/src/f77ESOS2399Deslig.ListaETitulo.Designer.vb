Partial Class f77ESOS2399Deslig
    Inherits VBLibrary.VB6Form

    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents Label80 As VBLibrary.VB6Label
    Public WithEvents Label79 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitLista As VBLibrary.VB6Label
End Class
