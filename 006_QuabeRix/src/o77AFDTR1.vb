''' <summary>
''' Holds one set of values under named properties. Each getter returns its backing field and each
''' setter stores the value unchanged, with no validation or rules between fields.
''' </summary>
Friend Class o77AFDTR1

    ''' <summary>
    ''' All text fields start as "" and the numeric ones at 0, so an object read before being filled
    ''' yields empty strings and zeros rather than Nothing.
    ''' </summary>
    Private mCompetencia As Int32,
            mTipoEmpregador As Int16,
            mCNPJ_CPF As String = "",
            mCEI As String = "",
            mRazaoSocial As String = "",
            mNroFabREP As String = "",
            mDataInicial As String = "",
            mDataFinal As String = "",
            mDataGeracao As String = "",
            mHoraGeracao As String = "",
            mSequencia As Int32

    Public Property Competencia() As Int32
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal v As Int32)
            mCompetencia = v
        End Set
    End Property

    ''' <summary>
    ''' TipoEmpregador is Int16, so any value from -32768 to 32767 is accepted; nothing limits it to
    ''' a fixed set of codes.
    ''' </summary>
    Public Property TipoEmpregador() As Int16
        Get
            TipoEmpregador = mTipoEmpregador
        End Get
        Set(ByVal v As Int16)
            mTipoEmpregador = v
        End Set
    End Property

    Public Property CNPJCPF() As String
        Get
            CNPJCPF = mCNPJ_CPF
        End Get
        Set(ByVal v As String)
            mCNPJ_CPF = v
        End Set
    End Property

    Public Property CEI() As String
        Get
            CEI = mCEI
        End Get
        Set(ByVal v As String)
            mCEI = v
        End Set
    End Property

    Public Property RazaoSocial() As String
        Get
            RazaoSocial = mRazaoSocial
        End Get
        Set(ByVal v As String)
            mRazaoSocial = v
        End Set
    End Property

    Public Property NroFabREP() As String
        Get
            NroFabREP = mNroFabREP
        End Get
        Set(ByVal v As String)
            mNroFabREP = v
        End Set
    End Property

    ''' <summary>
    ''' DataInicial, DataFinal, DataGeracao and HoraGeracao are kept as text and never parsed, so
    ''' their format is whatever the caller supplies, and comparing them orders by characters, not
    ''' by time.
    ''' </summary>
    Public Property DataInicial() As String
        Get
            DataInicial = mDataInicial
        End Get
        Set(ByVal v As String)
            mDataInicial = v
        End Set
    End Property

    Public Property DataFinal() As String
        Get
            DataFinal = mDataFinal
        End Get
        Set(ByVal v As String)
            mDataFinal = v
        End Set
    End Property

    Public Property DataGeracao() As String
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal v As String)
            mDataGeracao = v
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal v As String)
            mHoraGeracao = v
        End Set
    End Property

    ''' <summary>
    ''' Sequencia is Int32 here, while o77AFDTR2, o77AFDTR4, o77AFDTR5 and o77AFDTR9 use Int16, so
    ''' moving a value above 32767 from this object into one of those raises an overflow error.
    ''' </summary>
    Public Property Sequencia() As Int32
        Get
            Sequencia = mSequencia
        End Get
        Set(ByVal v As Int32)
            mSequencia = v
        End Set
    End Property

End Class
