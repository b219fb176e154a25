''' <summary>
''' Record with a Short code, RazaoSocial, CNPJ and CodigoMTE, each stored and returned unchanged.
''' </summary>
Friend Class o77Fabricante

  Private Const ctObj As String = "o77Fabricante"

  Private mCodigo As Short
  Private mRazaoSocial As String = ""
  ''' <summary>
  ''' CNPJ and CodigoMTE are text, so leading zeros and any punctuation stay as supplied; nothing
  ''' here validates their check digits.
  ''' </summary>
  Private mCNPJ As String = ""
  Private mCodigoMTE As String = ""

  Public Property Codigo() As Short
        Get
            Codigo = mCodigo
        End Get
        Set(ByVal Value As Short)
            mCodigo = Value
        End Set
    End Property

  Public Property RazaoSocial() As String
        Get
            RazaoSocial = mRazaoSocial
        End Get
        Set(ByVal Value As String)
            mRazaoSocial = Value
        End Set
    End Property

  Public Property CNPJ() As String
        Get
            CNPJ = mCNPJ
        End Get
        Set(ByVal Value As String)
            mCNPJ = Value
        End Set
    End Property

  Public Property CodigoMTE() As String
        Get
            CodigoMTE = mCodigoMTE
        End Get
        Set(ByVal Value As String)
            mCodigoMTE = Value
        End Set
    End Property

End Class
