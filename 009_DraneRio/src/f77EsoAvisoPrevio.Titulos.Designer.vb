Partial Class f77EsoAvisoPrevio
    Inherits VBLibrary.VB6Form
#Region "Código generado por el Diseñador de Windows Forms "
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitLista As VBLibrary.VB6Label
#End Region 
End Class
