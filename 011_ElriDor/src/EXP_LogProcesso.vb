' Shows the export log in a read-only style window: on load the form sets a fixed size, centres
' itself over MDIDicionario and appends every line of Export.log from I_sTmpPath to txMsg; on
' resize the text box follows the form.
Option Strict Off
Option Explicit On
Imports VBLibrary.VB6FileMethods

Partial Class EXP_LogProcesso
    Inherits VBLibrary.VB6Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Dim sMsg As String
        Dim iArq As Short

        sMsg = ""
        On Error Resume Next
        Me.Height = 3825
        Me.Width = 7560
        Me.Top = (MDIDicionario.Height - Me.Height) / 2
        Me.Left = (MDIDicionario.Width - Me.Width) / 2
        iArq = FreeFile6()
        ' Cleared so the check inside the loop reacts only to errors from opening or reading the
        ' log, not to any left by the sizing above.
        Err.Clear()
        FileOpen6(iArq, I_sTmpPath & "Export.log", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Do While EOF6(iArq) = False
            sMsg = FileLineInput6(iArq)
            If Err.Number <> 0 Then Exit Do
            Me.txMsg.AppendText(sMsg & vbNewLine)
        Loop
        FileClose6(iArq)
    End Sub

    Private Sub Form_Resize() Handles MyBase.Resize

        ' Skipped while minimized; otherwise txMsg keeps a 120-unit margin, using the client
        ' height but the outer width.
        If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
            Me.txMsg.Height = Me.ScaleHeight - 120
            Me.txMsg.Width = Me.Width - 120
        End If
    End Sub
End Class
