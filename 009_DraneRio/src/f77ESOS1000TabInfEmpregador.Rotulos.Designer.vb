Partial Class f77ESOS1000TabInfEmpregador
    Inherits VBLibrary.VB6Form
#Region "Código gerado pelo Windows Form Designer "
    Public WithEvents Label21 As VBLibrary.VB6Label
    Public WithEvents Label15 As VBLibrary.VB6Label
    Public WithEvents Label13 As VBLibrary.VB6Label
    Public WithEvents Label23 As VBLibrary.VB6Label
    Public WithEvents Label26 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents Label12 As VBLibrary.VB6Label
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents Label1_008 As VBLibrary.VB6Label
    Public WithEvents Label1_007 As VBLibrary.VB6Label
    Public WithEvents Label22 As VBLibrary.VB6Label
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents SSTab1 As VBLibrary.VB6SSTab
#End Region 
End Class
