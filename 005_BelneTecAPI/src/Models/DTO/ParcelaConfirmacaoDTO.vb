Namespace Models.DTO

    ''' <summary>
    ''' An installment of a payment report that was not passed on, with the reason.
    ''' </summary>
    Public Class ParcelaConfirmacaoDTO
        Public Property NumeroParcela As Integer
        Public Property Motivo As String
    End Class

End Namespace
