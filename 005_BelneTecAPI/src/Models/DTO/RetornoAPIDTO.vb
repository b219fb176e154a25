Namespace Models.DTO

    ''' <summary>
    ''' Result of a REST call: Retorno holds the body on success, ListaErros the errors (field and
    ''' message) on failure.
    ''' </summary>
    Public Class RetornoAPIDTO(Of T)
        Public Property Sucesso As Boolean
        Public Property Retorno As T
        Public Property ListaErros As Dictionary(Of String, String)
    End Class

End Namespace
