Namespace Models.DTO

    ''' <summary>
    ''' Body of the payment report query: {"informe": [...]}.
    ''' </summary>
    Public Class InformePagamentoDataDTO
        Public Property Informe As List(Of InformePagamentoDTO)
    End Class

End Namespace
