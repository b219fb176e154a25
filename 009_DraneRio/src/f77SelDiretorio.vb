Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Std

Friend Class f77SelDiretorio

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

    '==========================================================================
    Private Sub cmdOK_Click()
        Me.Close()
    End Sub

    '==========================================================================
    Private Sub Dir1_Change() Handles Dir1.Change
        Me.txDiretorio.Text = Me.Dir1.Path
        ' Saved on every folder change, so the global holds the last folder shown, even without
        ' confirming.
        gsDiretorio = Me.txDiretorio.Text
    End Sub

    '==========================================================================
    Private Sub Drive1_Change() Handles Drive1.Change

        ' Errors are not raised here, so a drive with no media does not stop the form; the check
        ' below reads Err instead.
        On Error Resume Next

        'UPGRADE_WARNING: Set property Dir1.Path has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Couldn't resolve default property of object Drive1.Drive. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.Dir1.Path = Me.Drive1.Drive
        Me.Dir1.Refresh()

        ' Any error from setting the path or refreshing shows the warning; the Dir1 list keeps its
        ' previous folder.
        If (Err.Number <> 0 Or False) Then
            MsgBox6("Unidade não disponível ou sem mídia!", MsgBoxStyle.Critical, "Seleção de Drive")
        End If

    End Sub

    '==========================================================================
    Private Sub Form_Load() Handles MyBase.Load


        'UPGRADE_WARNING: Couldn't resolve default property of object FMDI.Icon. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.Icon = FMDI.Icon
        Call CR_s76CenterForm(Me)

        ' Reopens at the folder saved by an earlier use, when that folder is still available.
        On Error Resume Next
        Me.Dir1.Path = gsDiretorio

    End Sub

End Class
