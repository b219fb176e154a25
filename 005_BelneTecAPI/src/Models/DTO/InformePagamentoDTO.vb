Namespace Models.DTO

    ''' <summary>
    ''' One payment report: the amount to be deducted from an employee in a period (yyyyMM).
    ''' </summary>
    Public Class InformePagamentoDTO
        Public Property Id As String
        Public Property CPF As String
        Public Property Competencia As Integer
        Public Property Valor As Decimal
    End Class

End Namespace
