''' <summary>
''' Holds a Codigo and Descricao pair as plain stored properties, with no validation.
''' </summary>
Friend Class o77AFDTMotivo
    Const ctObj = "o77AFDTMotivo"

    ''' <summary>
    ''' Descricao starts as "" so an unset read gives an empty string, not Nothing; Codigo starts at
    ''' 0.
    ''' </summary>
    Private mCodigo As Int16,
            mDescricao As String = ""

    Public Property Codigo() As Int16
        Get
            Codigo = mCodigo
        End Get
        Set(ByVal v As Int16)
            mCodigo = v
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Descricao = mDescricao
        End Get
        Set(ByVal v As String)
            mDescricao = v
        End Set
    End Property

End Class
