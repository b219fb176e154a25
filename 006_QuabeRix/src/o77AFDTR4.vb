''' <summary>
''' Holds two date-and-time pairs, the AntesAjuste pair and the Ajustada pair, plus Competencia and
''' Sequencia, as plain stored properties.
''' </summary>
Friend Class o77AFDTR4

    ''' <summary>
    ''' Dates and times start as "" and stay text; nothing here checks that the Ajustada pair
    ''' differs from, or comes after, the AntesAjuste pair.
    ''' </summary>
    Private mCompetencia As Int32,
            mSequencia As Int16,
            mDataAntesAjuste As String = "",
            mHoraAntesAjuste As String = "",
            mDataAjustada As String = "",
            mHoraAjustada As String = ""

    Public Property Competencia() As Int32
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal v As Int32)
            mCompetencia = v
        End Set
    End Property

    ''' <summary>
    ''' Sequencia is Int16, so it holds at most 32767; a larger value raises an overflow error when
    ''' assigned from a wider type.
    ''' </summary>
    Public Property Sequencia() As Int16
        Get
            Sequencia = mSequencia
        End Get
        Set(ByVal v As Int16)
            mSequencia = v
        End Set
    End Property

    Public Property DataAntesAjuste() As String
        Get
            DataAntesAjuste = mDataAntesAjuste
        End Get
        Set(ByVal v As String)
            mDataAntesAjuste = v
        End Set
    End Property

    Public Property HoraAntesAjuste() As String
        Get
            HoraAntesAjuste = mHoraAntesAjuste
        End Get
        Set(ByVal v As String)
            mHoraAntesAjuste = v
        End Set
    End Property

    Public Property DataAjustada() As String
        Get
            DataAjustada = mDataAjustada
        End Get
        Set(ByVal v As String)
            mDataAjustada = v
        End Set
    End Property

    Public Property HoraAjustada() As String
        Get
            HoraAjustada = mHoraAjustada
        End Get
        Set(ByVal v As String)
            mHoraAjustada = v
        End Set
    End Property

End Class
