Partial Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form

    Public WithEvents txcampo_003 As VBLibrary.VB6TextBox
    Public WithEvents txcampo_002 As VBLibrary.VB6TextBox
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label79 As VBLibrary.VB6Label
    Public WithEvents Label80 As VBLibrary.VB6Label
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
End Class
