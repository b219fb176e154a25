' Declares part of a VB6-style form class, adding a command button, a common dialog and four
' labels as public WithEvents fields.
Partial Class f77Gfip8
    Inherits VBLibrary.VB6Form

    Public WithEvents cmdDesmGRPSTodos As VBLibrary.VB6CommandButton
    Public WithEvents CMDialog1 As VBLibrary.VB6CommonDialog
    Public WithEvents Label33 As VBLibrary.VB6Label
    Public WithEvents Label13 As VBLibrary.VB6Label
    Public WithEvents Label14 As VBLibrary.VB6Label
    Public WithEvents Label16 As VBLibrary.VB6Label
End Class
