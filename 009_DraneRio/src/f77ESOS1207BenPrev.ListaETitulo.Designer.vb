Partial Class f77ESOS1207BenPrev
    Inherits VBLibrary.VB6Form
#Region "Código gerado pelo Windows Form Designer"

    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitLista As VBLibrary.VB6Label
#End Region
End Class
