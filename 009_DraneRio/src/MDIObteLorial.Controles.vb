' Declares the controls of an MDI parent form (an image list, timer, status bar, button, label,
' and a main menu with its menus and separators) as public WithEvents fields, so Handles clauses
' in the class can bind to their events.
Option Strict Off
Option Explicit On

Partial Friend Class MDIObteLorial
    Inherits VBLibrary.VB6MdiForm
#Region "Código gerado pelo Windows Form Designer"

    Public WithEvents ImageList1 As VBLibrary.VB6ImageList
    Public WithEvents tmrMsgXML As VBLibrary.VB6Timer
    Public WithEvents stBar As VBLibrary.VB6StatusBar
    Public WithEvents cmdFechaPic As VBLibrary.VB6CommandButton
    Public WithEvents lblSelEmp As VBLibrary.VB6Label
    Public WithEvents MenuStrip1 As VBLibrary.VB6MainMenu
    Public WithEvents mnuArquivo As VBLibrary.VB6Menu
    ''' <summary>
    ''' The separators use the Windows Forms ToolStripSeparator type directly, while every other
    ''' control here comes from VBLibrary.
    ''' </summary>
    Public WithEvents mnuArqOpc_001 As ToolStripSeparator
    Public WithEvents mnuArqOpc_005 As ToolStripSeparator
    Public WithEvents mnuCadOpc_003 As ToolStripSeparator
    Public WithEvents mnuCadOpc_007 As ToolStripSeparator
    Public WithEvents mnuOperacao As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_003 As ToolStripSeparator
    Public WithEvents mnuOperOpc_005 As ToolStripSeparator
    Public WithEvents mnuOperOpc_007 As ToolStripSeparator
    Public WithEvents mnueSocEventos_003 As ToolStripSeparator
    Public WithEvents mnueSocEventos_005 As ToolStripSeparator
#End Region
End Class
