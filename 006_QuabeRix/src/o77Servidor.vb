''' <summary>
''' Stores the settings of one server entry, with no logic beyond get and set. There are five String
''' values, among them SMTP and Porta, and four Short values, among them SSL and Habilitado. Each
''' string field starts as empty text and each Short field starts at 0, so a fresh instance returns
''' empty text rather than Nothing from its string properties. No value is validated or
''' range-checked, and whatever is assigned comes back unchanged. Porta is kept as text, whereas
''' o77EmailNovo holds its port as a Long. Unlike the two Friend classes beside it, this class is
''' Public.
''' </summary>
Public Class o77Servidor
    Private Const ctObj As String = "o77Servidor"
    Dim mCodServidor As String = ""
    Dim mDescricao As String = ""
    Dim mAbrangencia As Short
    Dim mCodEmpresa As String = ""
    Dim mNroFilial As Short
    Dim mHabilitado As Short
    Dim mSMTP As String = ""
    Dim mPorta As String = ""
    Dim mSSL As Short

    Public Property CodServidor() As String
        Get
            CodServidor = mCodServidor
        End Get
        Set(ByVal Value As String)
            mCodServidor = Value
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Descricao = mDescricao
        End Get
        Set(ByVal Value As String)
            mDescricao = Value
        End Set
    End Property

    Public Property Abrangencia() As Short
        Get
            Abrangencia = mAbrangencia
        End Get
        Set(ByVal Value As Short)
            mAbrangencia = Value
        End Set
    End Property


    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public Property Habilitado() As Short
        Get
            Habilitado = mHabilitado
        End Get
        Set(ByVal Value As Short)
            mHabilitado = Value
        End Set
    End Property

    Public Property SMTP() As String
        Get
            SMTP = mSMTP
        End Get
        Set(ByVal Value As String)
            mSMTP = Value
        End Set
    End Property

    Public Property Porta() As String
        Get
            Porta = mPorta
        End Get
        Set(ByVal Value As String)
            mPorta = Value
        End Set
    End Property

    Public Property SSL() As Short
        Get
            SSL = mSSL
        End Get
        Set(ByVal Value As Short)
            mSSL = Value
        End Set
    End Property

End Class
