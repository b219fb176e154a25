''' <summary>
''' Data holder whose nine read-write properties each store one private field as given, with no
''' validation or link between fields. The constructor sets all six String fields to empty strings,
''' while the three Short fields start at zero. Two property names differ from the fields they
''' expose, so code that reads the fields directly must use the field names.
''' </summary>
Friend Class o77ValorizacaoHoras
    Const ctObj As String = "o77ValorizacaoHoras"

    Private mSindicato As String
    Private mCodigoOcor As Short
    Private mSindicatoOcor As String
    Private mTpPessoaOcor As String
    Private mQuantidade As Short
    Private mNatureza As Short
    Private mPagamento As String
    Private mDesconto As String
    Private mCompensacao As String

    ''' <summary>
    ''' Every String field starts as "", so a new instance's String properties return "" and never
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mSindicato = ""
        mSindicatoOcor = ""
        mTpPessoaOcor = ""

        mPagamento = ""
        mDesconto = ""
        mCompensacao = ""
    End Sub
    ''' <summary>
    ''' Codigo reads and writes mCodigoOcor.
    ''' </summary>
    Public Property Codigo() As Short
        Get
            Codigo = mCodigoOcor
        End Get
        Set(ByVal value As Short)
            mCodigoOcor = value
        End Set
    End Property
    Public Property Quantidade() As Short
        Get
            Quantidade = mQuantidade
        End Get
        Set(ByVal value As Short)
            mQuantidade = value
        End Set
    End Property
    Public Property Sindicato() As String
        Get
            Sindicato = mSindicato
        End Get
        Set(ByVal value As String)
            mSindicato = value
        End Set
    End Property
    Public Property SindicatoOcor() As String
        Get
            SindicatoOcor = mSindicatoOcor
        End Get
        Set(ByVal value As String)
            mSindicatoOcor = value
        End Set
    End Property
    ''' <summary>
    ''' TpPessoa reads and writes mTpPessoaOcor. Sindicato and SindicatoOcor are separate fields, so
    ''' setting one leaves the other unchanged.
    ''' </summary>
    Public Property TpPessoa() As String
        Get
            TpPessoa = mTpPessoaOcor
        End Get
        Set(ByVal value As String)
            mTpPessoaOcor = value
        End Set
    End Property
    Public Property Natureza() As Short
        Get
            Natureza = mNatureza
        End Get
        Set(ByVal value As Short)
            mNatureza = value
        End Set
    End Property
    Public Property Pagamento() As String
        Get
            Pagamento = mPagamento
        End Get
        Set(ByVal value As String)
            mPagamento = value
        End Set
    End Property
    Public Property Desconto() As String
        Get
            Desconto = mDesconto
        End Get
        Set(ByVal value As String)
            mDesconto = value
        End Set
    End Property
    Public Property Compensacao() As String
        Get
            Compensacao = mCompensacao
        End Get
        Set(ByVal value As String)
            mCompensacao = value
        End Set
    End Property

End Class
