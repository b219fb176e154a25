''' <summary>
''' Holds the values of one record as properties backed by private fields. Setters store values
''' unchanged and getters return them, so the class keeps no rules between fields.
''' </summary>
Friend Class o77AFDTR3

    ''' <summary>
    ''' String fields start as "" and numeric ones at 0, so an object that is never filled reads as
    ''' empty text and zeros.
    ''' </summary>
    Private mCompetencia As Int32,
            mTipoRegistro As Int16,
            mDataMarcacao As String = "",
            mHoraMarcacao As String = "",
            mNroPIS As String = "",
            mDesconsidera As Int16,
            mNroFabricaREP As String = "",
            mPontoWEB As Int16,
            mSituacao As Int16,
            mTipoOperacao As Int16,
            mCodPessoa As Int32

    Public Property Competencia() As Int32
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal v As Int32)
            mCompetencia = v
        End Set
    End Property

    ''' <summary>
    ''' DataMarcacao and HoraMarcacao are separate strings that are never parsed, so sorting objects
    ''' by them compares text, and "9:00" sorts after "10:00".
    ''' </summary>
    Public Property DataMarcacao() As String
        Get
            DataMarcacao = mDataMarcacao
        End Get
        Set(ByVal v As String)
            mDataMarcacao = v
        End Set
    End Property

    Public Property HoraMarcacao() As String
        Get
            HoraMarcacao = mHoraMarcacao
        End Get
        Set(ByVal v As String)
            mHoraMarcacao = v
        End Set
    End Property

    Public Property NroPIS() As String
        Get
            NroPIS = mNroPIS
        End Get
        Set(ByVal v As String)
            mNroPIS = v
        End Set
    End Property

    ''' <summary>
    ''' Desconsidera, PontoWEB, Situacao and TipoOperacao are Int16 with no range check, so any
    ''' value from -32768 to 32767 is accepted.
    ''' </summary>
    Public Property Desconsidera() As Int16
        Get
            Desconsidera = mDesconsidera
        End Get
        Set(ByVal v As Int16)
            mDesconsidera = v
        End Set
    End Property

    Public Property NroFabricaREP() As String
        Get
            NroFabricaREP = mNroFabricaREP
        End Get
        Set(ByVal v As String)
            mNroFabricaREP = v
        End Set
    End Property

    Public Property PontoWEB() As Int16
        Get
            PontoWEB = mPontoWEB
        End Get
        Set(ByVal v As Int16)
            mPontoWEB = v
        End Set
    End Property

    Public Property Situacao() As Int16
        Get
            Situacao = mSituacao
        End Get
        Set(ByVal v As Int16)
            mSituacao = v
        End Set
    End Property

    ''' <summary>
    ''' TipoOperacao is a number here but a String in o77AFDTR5 and o77AFDTTR2, so copying from
    ''' those into this one converts the text and fails when it is not a number.
    ''' </summary>
    Public Property TipoOperacao() As Int16
        Get
            TipoOperacao = mTipoOperacao
        End Get
        Set(ByVal v As Int16)
            mTipoOperacao = v
        End Set
    End Property

    Public Property CodPessoa() As Int32
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal v As Int32)
            mCodPessoa = v
        End Set
    End Property

End Class
