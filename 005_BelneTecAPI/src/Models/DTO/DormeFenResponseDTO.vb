Namespace Models.DTO

    ''' <summary>
    ''' Body the API answers with: {"dados": {"id": "..."}}.
    ''' </summary>
    Public Class DormeFenResponseDTO
        Public Property Dados As DadosDTO

        Public Class DadosDTO
            Public Property Id As String
        End Class
    End Class

End Namespace
