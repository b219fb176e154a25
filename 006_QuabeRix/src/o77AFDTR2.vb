''' <summary>
''' Holds the values of one record as properties that store and return their fields unchanged, with
''' no validation.
''' </summary>
Friend Class o77AFDTR2

    ''' <summary>
    ''' Strings start as "" and numbers at 0, so properties that were never set read as empty text
    ''' or zero.
    ''' </summary>
    Private mCompetencia As Int32,
            mSequencia As Int16,
            mDataGravacao As String = "",
            mHoraGravacao As String = "",
            mTipoEmpregador As Int16,
            mCNPJ_CPF As String = "",
            mCEI As String = "",
            mRazaoSocial As String = "",
            mLocalPrestacao As String = ""

    Public Property Competencia() As Int32
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal v As Int32)
            mCompetencia = v
        End Set
    End Property

    ''' <summary>
    ''' Sequencia is Int16, so assigning 40000 from an Int32 source such as o77AFDTR1.Sequencia
    ''' raises an overflow error instead of being truncated.
    ''' </summary>
    Public Property Sequencia() As Int16
        Get
            Sequencia = mSequencia
        End Get
        Set(ByVal v As Int16)
            mSequencia = v
        End Set
    End Property

    ''' <summary>
    ''' DataGravacao and HoraGravacao are plain text that is never parsed or checked, so an empty or
    ''' malformed value is kept as it is.
    ''' </summary>
    Public Property DataGravacao() As String
        Get
            DataGravacao = mDataGravacao
        End Get
        Set(ByVal v As String)
            mDataGravacao = v
        End Set
    End Property

    Public Property HoraGravacao() As String
        Get
            HoraGravacao = mHoraGravacao
        End Get
        Set(ByVal v As String)
            mHoraGravacao = v
        End Set
    End Property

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

    ''' <summary>
    ''' LocalPrestacao is stored at whatever length it is given; nothing here trims or pads it.
    ''' </summary>
    Public Property LocalPrestacao() As String
        Get
            LocalPrestacao = mLocalPrestacao
        End Get
        Set(ByVal v As String)
            mLocalPrestacao = v
        End Set
    End Property

End Class
