' Declares the HTML Help command codes and the ANSI HtmlHelpA entry in hhctrl.ocx, and opens help
' for the main MDI form's context ID.
Option Strict Off
Option Explicit On 
Friend Module CR77LibHHelp
    Public Const HH_DISPLAY_TOPIC As Short = 0
    Public Const HH_SET_WIN_TYPE As Short = 4
    Public Const HH_GET_WIN_TYPE As Short = 5
    Public Const HH_GET_WIN_HANDLE As Short = 6
    Public Const HH_DISPLAY_TEXT_POPUP As Short = 14
    Public Const HH_HELP_CONTEXT As Short = 15
    Public Const HH_TP_HELP_CONTEXTMENU As Short = 16
    Public Const HH_TP_HELP_WM_HELP As Short = 17

    Public Declare Ansi Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer

    Public Sub CR_s77ObtemAjuda(ByVal pHelpFile As String)

        ' Any failure is ignored, such as hhctrl.ocx not loading, so no error reaches the caller.
        On Error Resume Next
        Dim iRet As Short
        ' HH_HELP_CONTEXT picks the topic in pHelpFile by FMDI's HelpContextID, and the returned
        ' value is not used.
        iRet = HtmlHelp(CType(FMDI, VBLibrary.VB6Form).hWnd, pHelpFile, HH_HELP_CONTEXT, CType(FMDI, VBLibrary.VB6Form).HelpContextID)
    End Sub

End Module
