' Declares one text box, seven labels and one combo box of the form as public WithEvents fields,
' so their events can be handled through Handles clauses naming these fields.
Partial Friend Class f77GRPSCadastro
    Inherits VBLibrary.VB6Form

    Public WithEvents txESCNAEPrep As VBLibrary.VB6TextBox
    Public WithEvents Label37 As VBLibrary.VB6Label
    Public WithEvents Label36 As VBLibrary.VB6Label
    Public WithEvents Label34 As VBLibrary.VB6Label
    Public WithEvents Label31 As VBLibrary.VB6Label
    Public WithEvents Label33 As VBLibrary.VB6Label
    Public WithEvents Label32 As VBLibrary.VB6Label
    Public WithEvents Label30 As VBLibrary.VB6Label
    Public WithEvents cbFilial As VBLibrary.VB6ComboBox
End Class
