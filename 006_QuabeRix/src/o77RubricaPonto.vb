''' <summary>
''' Plain data holder whose seven properties each read and write one private field, with no checks
''' or conversions, so any Short or Double value is stored as given. Only the constructor does work:
''' it sets Descricao to an empty string, so a fresh instance returns "" rather than Nothing, while
''' the numeric fields start at zero. Nothing in the class links the fields, so callers must keep
''' any relation between Valor, Referencia and Percentual themselves.
''' </summary>
Friend Class o77RubricaPonto
    Const ctObj As String = "o77RubricaPonto"

    Private mCodRubrica As Short
    Private mDescricao As String
    Private mReferencia As Double
    Private mValor As Double
    Private mDuracao As Short
    Private mPercentual As Double
    Private mAcumula As Short
    Public Property CodRubrica() As Short
        Get
            CodRubrica = mCodRubrica
        End Get
        Set(ByVal Value As Short)
            mCodRubrica = Value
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
    Public Property Referencia() As Double
        Get
            Referencia = mReferencia
        End Get
        Set(ByVal Value As Double)
            mReferencia = Value
        End Set
    End Property
    Public Property Valor() As Double
        Get
            Valor = mValor
        End Get
        Set(ByVal Value As Double)
            mValor = Value
        End Set
    End Property
    Public Property Duracao() As Short
        Get
            Duracao = mDuracao
        End Get
        Set(ByVal Value As Short)
            mDuracao = Value
        End Set
    End Property
    Public Property Percentual() As Double
        Get
            Percentual = mPercentual
        End Get
        Set(ByVal Value As Double)
            mPercentual = Value
        End Set
    End Property
    Public Property Acumula() As Short
        Get
            Acumula = mAcumula
        End Get
        Set(ByVal Value As Short)
            mAcumula = Value
        End Set
    End Property


    Public Sub New()
        MyBase.New()
        mDescricao = ""
    End Sub
End Class
