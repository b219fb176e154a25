''' <summary>
''' One corporate e-mail account row of EML_EMAIL_CORPORATIVO. It only holds values; o77CadEmailCorpor
''' reads and writes it.
''' </summary>
Public Class o77EmailCorpor

    ''' <summary>
    ''' Every field starts as "", so a new instance returns empty strings, not Nothing, until a
    ''' setter assigns another value.
    ''' </summary>
    Private mCodEmailCorp As String = ""
    Private mDescricao As String = ""
    Private mEmailCorporativo As String = ""
    Private mSenhaEmail As String = ""

    Public Property CodEmailCorp() As String
        Get
            Return mCodEmailCorp
        End Get
        Set(ByVal pValue As String)
            ' The setters store the value as given, with no trimming or check; a Nothing assigned
            ' here is returned as Nothing.
            mCodEmailCorp = pValue
        End Set
    End Property
    Public Property Descricao() As String
        Get
            Return mDescricao
        End Get
        Set(ByVal pValue As String)
            mDescricao = pValue
        End Set
    End Property
    Public Property EmailCorporativo() As String
        Get
            Return mEmailCorporativo
        End Get
        Set(ByVal pValue As String)
            mEmailCorporativo = pValue
        End Set
    End Property
    Public Property SenhaEmail() As String
        Get
            Return mSenhaEmail
        End Get
        Set(ByVal pValue As String)
            mSenhaEmail = pValue
        End Set
    End Property
End Class
