''' <summary>
''' Holds one parameter record as four read/write properties, each backed by its own private field
''' that the property reads and writes directly with no checks.
''' </summary>
Class o77Parametro
    Const ctObj$ = "o77Parametro"

    '------------------------------------------------------------------------------------------------------------------
    Private mCodEmpresa$ = ""
    ''' <summary>
    ''' As a Short, Codigo holds values from -32768 to 32767 and is 0 until it is set.
    ''' </summary>
    Private mCodigo As short
    ''' <summary>
    ''' The string fields are initialized at declaration, so their getters return a string rather
    ''' than Nothing before any setter runs.
    ''' </summary>
    Private mDescricao$ = ""
    Private mValor$ = ""
    '------------------------------------------------------------------------------------------------------------------
    Public Property CodEmpresa() As String
        Get
            ' The value is returned by assigning it to the property name.
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            ' The value is stored as given with no trimming or validation, so a caller can still
            ' set Nothing here.
            mCodEmpresa = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property Codigo() As short
        Get
            Codigo = mCodigo
        End Get
        Set(ByVal Value As short)
            mCodigo = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property Descricao() As String
        Get
            Descricao = mDescricao
        End Get
        Set(ByVal Value As String)
            mDescricao = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------------------
    Public Property Valor() As String
        Get
            Valor = mValor
        End Get
        Set(ByVal Value As String)
            mValor = Value
        End Set
    End Property
End Class
