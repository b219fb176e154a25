''' <summary>
''' Holds the values of one record as properties that return and store their fields unchanged, with
''' no validation.
''' </summary>
Friend Class o77AFDTR5

    ''' <summary>
    ''' String fields start as "" and numbers at 0, so unset reads give empty text or zero, never
    ''' Nothing.
    ''' </summary>
    Private mCompetencia As Int32,
            mSequencia As Int16,
            mDataGravacao As String = "",
            mHoraGravacao As String = "",
            mTipoOperacao As String = "",
            mNroPIS As String = "",
            mNomeEmpregado As String = ""

    Public Property Competencia() As Int32
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal v As Int32)
            mCompetencia = v
        End Set
    End Property

    Public Property Sequencia() As Int16
        Get
            Sequencia = mSequencia
        End Get
        Set(ByVal v As Int16)
            mSequencia = v
        End Set
    End Property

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

    ''' <summary>
    ''' TipoOperacao is a String here, unlike the Int16 in o77AFDTR3, so any text is accepted,
    ''' including "" or several characters.
    ''' </summary>
    Public Property TipoOperacao() As String
        Get
            TipoOperacao = mTipoOperacao
        End Get
        Set(ByVal v As String)
            mTipoOperacao = v
        End Set
    End Property

    ''' <summary>
    ''' NroPIS is text, so leading zeros survive and no length or digit rule is applied.
    ''' </summary>
    Public Property NroPIS() As String
        Get
            NroPIS = mNroPIS
        End Get
        Set(ByVal v As String)
            mNroPIS = v
        End Set
    End Property

    Public Property NomeEmpregado() As String
        Get
            NomeEmpregado = mNomeEmpregado
        End Get
        Set(ByVal v As String)
            mNomeEmpregado = v
        End Set
    End Property

End Class
