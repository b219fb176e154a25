''' <summary>
''' Employee attendance profile. No setter validates anything; each value is stored as given.
''' </summary>
Friend Class o77PessoaPto
    ''' <summary>
    ''' Private text constant, readable only inside this class; its value is fixed text and does not
    ''' follow the class name if the class is renamed.
    ''' </summary>
    Const ctObj As String = "o77CadPessoa"

    ''' <summary>
    ''' New does not set this field, so a new profile reports CodPessoa as 0 until a caller assigns
    ''' it.
    ''' </summary>
    Private mCodPessoa As Integer
    Private mNomePessoa As String
    Private mCracha As String
    Private mMatricula As Integer
    ''' <summary>
    ''' These Short fields, like mNroFilial and mGeolocalizacao, accept any value from -32768 to
    ''' 32767; nothing in this class limits them to particular codes.
    ''' </summary>
    Private mVIP As Short
    Private mTipoMarcacao As Short
    Private mMarcaIntervalo As Short
    Private mTipoHorario As Short
    ''' <summary>
    ''' Kept as a String, so leading zeros and any punctuation in the value survive exactly as the
    ''' caller passed them.
    ''' </summary>
    Private mNroPIS As String
    Private mCodLotacao As String
    Private mNroFilial As Short
    Private mCodAgrupMatr As String

    ''' <summary>
    ''' New gives each profile its own o77HorarioPessoa; the Horario setter can later swap it for
    ''' another instance or for Nothing.
    ''' </summary>
    Private mHorario As o77HorarioPessoa
    Private mCodSindicato As String

    ''' <summary>
    ''' This is the Visual Basic Collection type, whose items are numbered from 1, not 0, when read
    ''' by index.
    ''' </summary>
    Private mLocais As Collection

    Private mCodEscala As String

    ''' <summary>
    ''' Starts at 0.0 because New does not set it.
    ''' </summary>
    Private mCargaHorDSR As Double

    Private mCodLotDP As String
    Private mTpPes As String

    Private mGeolocalizacao As Short
    Private mEmail As String

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal value As Integer)
            mCodPessoa = value
        End Set
    End Property
    Public Property Nome() As String
        Get
            Nome = mNomePessoa
        End Get
        Set(ByVal value As String)
            mNomePessoa = value
        End Set
    End Property
    Public Property CodSindicato() As String
        Get
            CodSindicato = mCodSindicato
        End Get
        Set(ByVal value As String)
            mCodSindicato = value
        End Set
    End Property
    ''' <summary>
    ''' This setter stores any String; it does not apply o77RegParametro.CrachaNumDigitos or
    ''' CrachaUsaDV, so nothing here enforces a badge length or format.
    ''' </summary>
    Public Property Cracha() As String
        Get
            Cracha = mCracha
        End Get
        Set(ByVal value As String)
            mCracha = value
        End Set
    End Property
    ''' <summary>
    ''' Matricula is an Integer while CodAgrupMatriculas is a String, so the two cannot be compared
    ''' without a conversion.
    ''' </summary>
    Public Property Matricula() As Integer
        Get
            Matricula = mMatricula
        End Get
        Set(ByVal value As Integer)
            mMatricula = value
        End Set
    End Property
    Public Property VIP() As Short
        Get
            VIP = mVIP
        End Get
        Set(ByVal value As Short)
            mVIP = value
        End Set
    End Property
    Public Property TipoMarcacao() As Short
        Get
            TipoMarcacao = mTipoMarcacao
        End Get
        Set(ByVal value As Short)
            mTipoMarcacao = value
        End Set
    End Property
    Public Property MarcaIntervalo() As Short
        Get
            MarcaIntervalo = mMarcaIntervalo
        End Get
        Set(ByVal value As Short)
            mMarcaIntervalo = value
        End Set
    End Property
    Public Property TipoHorario() As Short
        Get
            TipoHorario = mTipoHorario
        End Get
        Set(ByVal value As Short)
            mTipoHorario = value
        End Set
    End Property
    Public Property NroPIS() As String
        Get
            NroPIS = mNroPIS
        End Get
        Set(ByVal value As String)
            mNroPIS = value
        End Set
    End Property
    Public Property CodLotacao() As String
        Get
            CodLotacao = mCodLotacao
        End Get
        Set(ByVal value As String)
            mCodLotacao = value
        End Set
    End Property
    Public Property CodAgrupMatriculas() As String
        Get
            CodAgrupMatriculas = mCodAgrupMatr
        End Get
        Set(ByVal value As String)
            mCodAgrupMatr = value
        End Set
    End Property
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal value As Short)
            mNroFilial = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored reference itself, so edits made through Horario change this
    ''' profile's instance.
    ''' </summary>
    Public Property Horario() As o77HorarioPessoa
        Get
            Horario = mHorario
        End Get
        Set(ByVal value As o77HorarioPessoa)
            ' Passing Nothing replaces the instance built in New; reading members through Horario
            ' after that throws a NullReferenceException.
            mHorario = value
        End Set
    End Property
    ''' <summary>
    ''' The caller's Collection reference is kept as is. Locais is Nothing until it is assigned.
    ''' </summary>
    Public Property Locais() As Collection
        Get
            Locais = mLocais
        End Get
        Set(ByVal value As Collection)
            ' Because the reference is shared, items the caller adds to or removes from its
            ' Collection later also appear through Locais.
            mLocais = value
        End Set
    End Property
    ''' <summary>
    ''' Empty body. New calls it after all defaults are set, so any code added here sees those
    ''' defaults and may overwrite them.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

    End Sub
    Public Property CodEscala() As String
        Get
            CodEscala = mCodEscala
        End Get
        Set(ByVal value As String)
            mCodEscala = value
        End Set
    End Property
    Public Property CodLotDP() As String
        Get
            CodLotDP = mCodLotDP
        End Get
        Set(ByVal value As String)
            mCodLotDP = value
        End Set
    End Property
    ''' <summary>
    ''' This is a Double, unlike the other numeric fields, which are Short or Integer.
    ''' </summary>
    Public Property CargaHorDSR() As Double
        Get
            CargaHorDSR = mCargaHorDSR
        End Get
        Set(ByVal value As Double)
            mCargaHorDSR = value
        End Set
    End Property
    Public Property TpPes() As String
        Get
            TpPes = mTpPes
        End Get
        Set(ByVal value As String)
            mTpPes = value
        End Set
    End Property
    Public Property Geolocalizacao() As Short
        Get
            Geolocalizacao = mGeolocalizacao
        End Get
        Set(ByVal value As Short)
            mGeolocalizacao = value
        End Set
    End Property
    Public Property Email() As String
        Get
            Email = mEmail
        End Get
        Set(ByVal value As String)
            mEmail = value
        End Set
    End Property
    ''' <summary>
    ''' Strings start as "" and Horario gets its own o77HorarioPessoa, so those getters do not
    ''' return Nothing on a new object. Email and Locais stay Nothing and the numeric fields stay 0
    ''' until they are set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mNomePessoa = ""
        mCracha = ""
        mNroPIS = ""
        mCodLotacao = ""
        mCodAgrupMatr = ""
        ' Each call to New makes a fresh o77HorarioPessoa, so two new profiles never share one
        ' schedule object unless a caller assigns the same one to both.
        mHorario = New o77HorarioPessoa
        mCodSindicato = ""
        mCodEscala = ""
        mCodLotDP = ""
        mTpPes = ""

        ' Runs last, after the defaults above have been set.
        Class_Initialize_VB6()
    End Sub
End Class
