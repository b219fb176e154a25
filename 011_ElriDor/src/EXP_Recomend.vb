''' <summary>
''' Form that centres itself on load, sets up its toolbar, and closes when the toolbar's SAI button
''' is clicked.
''' </summary>
Class EXP_Recomend
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L1
Select Case Button.Key
Case "SAI"
    VBLibrary.VB6Methods.Unload6(Me)
End Select
L0: MousePointer = 0
    Exit Sub
' Errors are reported, then Resume L0 resets the mouse pointer to its default before leaving.
L1: oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
    Resume L0
End Sub
Private Sub Form_Load() Handles MyBase.Load

Me.Top = (VisualBasic6_Support.Screen6.Height - Me.Height) / 2
   Me.Left = (VisualBasic6_Support.Screen6.Width - Me.Width) / 2

CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
CRTBAR1.CR_SetBarra("0")
End Sub
End Class
