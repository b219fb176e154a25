''' <summary>
''' Holds the values of one record as properties that store and return their fields unchanged. It
''' has no methods and keeps no rules between fields.
''' </summary>
Friend Class o77AFDTTR2

    ''' <summary>
    ''' String fields start as "" and the numeric ones at 0, so an unset property reads as empty
    ''' text or zero.
    ''' </summary>
    Private mCompetencia As Int32,
            mDataMarcacao As String = "",
            mHoraMarcacao As String = "",
            mNroPIS As String = "",
            mNroFabREP As String = "",
            mTipoMarcacao As String = "",
            mNroSeqEmpregado As Int16,
            mTipoOperacao As String = "",
            mMotivo As String = "",
            mCodHorCJEF As Int16

    Public Property Competencia() As Int32
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal v As Int32)
            mCompetencia = v
        End Set
    End Property

    ''' <summary>
    ''' DataMarcacao and HoraMarcacao are text that is never parsed, so a value such as "" or
    ''' "25:99" is stored without complaint.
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

    Public Property NroFabREP() As String
        Get
            NroFabREP = mNroFabREP
        End Get
        Set(ByVal v As String)
            mNroFabREP = v
        End Set
    End Property

    Public Property TipoMarcacao() As String
        Get
            TipoMarcacao = mTipoMarcacao
        End Get
        Set(ByVal v As String)
            mTipoMarcacao = v
        End Set
    End Property

    ''' <summary>
    ''' NroSeqEmpregado and CodHorCJEF are Int16, so values above 32767 raise an overflow error when
    ''' assigned from a wider type.
    ''' </summary>
    Public Property NroSeqEmpregado() As Int16
        Get
            NroSeqEmpregado = mNroSeqEmpregado
        End Get
        Set(ByVal v As Int16)
            mNroSeqEmpregado = v
        End Set
    End Property

    ''' <summary>
    ''' TipoOperacao and TipoMarcacao are Strings here, unlike the Int16 TipoOperacao in o77AFDTR3,
    ''' so moving a value from here to there converts text to a number and fails on non-numeric
    ''' text.
    ''' </summary>
    Public Property TipoOperacao() As String
        Get
            TipoOperacao = mTipoOperacao
        End Get
        Set(ByVal v As String)
            mTipoOperacao = v
        End Set
    End Property

    Public Property Motivo() As String
        Get
            Motivo = mMotivo
        End Get
        Set(ByVal v As String)
            mMotivo = v
        End Set
    End Property

    Public Property CodHorCJEF() As Int16
        Get
            CodHorCJEF = mCodHorCJEF
        End Get
        Set(ByVal v As Int16)
            mCodHorCJEF = v
        End Set
    End Property

End Class
