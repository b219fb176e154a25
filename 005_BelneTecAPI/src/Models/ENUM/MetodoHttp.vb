Namespace Models.ENUM

    ''' <summary>
    ''' HTTP methods that ServicosRest sends.
    ''' </summary>
    Public Enum MetodoHttp
        [Get]
        Post
        Patch
        Put
    End Enum

End Namespace
