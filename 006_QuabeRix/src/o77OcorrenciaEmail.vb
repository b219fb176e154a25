''' <summary>
''' Stores five values with no logic beyond get and set: Codigo and Quantidade as Short, and
''' Sindicato, SindicatoOcor and TpPessoa as String. The string fields start as empty text and the
''' Short fields start at 0, so an unassigned string property returns empty text, not Nothing.
''' Codigo and TpPessoa are backed by mCodigoOcor and mTpPessoaOcor, so the property names and field
''' names differ.
''' </summary>
Friend Class o77OcorrenciaEmail
    Private Const ctObj As String = "o77OcorrenciaEmail"

    Dim mSindicato As String = ""
    Dim mCodigoOcor As Short
    Dim mSindicatoOcor As String = ""
    Dim mTpPessoaOcor As String = ""
    Dim mQuantidade As Short

    Public Property Codigo() As Short
        Get
            Codigo = mCodigoOcor
        End Get
        Set(ByVal Value As Short)
            mCodigoOcor = Value
        End Set
    End Property

    Public Property Quantidade() As Short
        Get
            Quantidade = mQuantidade
        End Get
        Set(ByVal Value As Short)
            mQuantidade = Value
        End Set
    End Property

    Public Property Sindicato() As String
        Get
            Sindicato = mSindicato
        End Get
        Set(ByVal Value As String)
            mSindicato = Value
        End Set
    End Property

    Public Property SindicatoOcor() As String
        Get
            SindicatoOcor = mSindicatoOcor
        End Get
        Set(ByVal Value As String)
            mSindicatoOcor = Value
        End Set
    End Property

    Public Property TpPessoa() As String
        Get
            TpPessoa = mTpPessoaOcor
        End Get
        Set(ByVal Value As String)
            mTpPessoaOcor = Value
        End Set
    End Property
End Class
