''' <summary>
''' Holds Competencia, Sequencia and four Quantos numbers as plain properties, with no validation.
''' </summary>
Friend Class o77AFDTR9

    ''' <summary>
    ''' All fields start at 0. Nothing here ties QuantosTR2 to QuantosTR5 to any o77AFDTR2 to
    ''' o77AFDTR5 objects, so they hold whatever the caller sets, negatives included.
    ''' </summary>
    Private mCompetencia As Int32,
            mSequencia As Int16,
            mQuantosTR2 As Int32,
            mQuantosTR3 As Int32,
            mQuantosTR4 As Int32,
            mQuantosTR5 As Int32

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

    ''' <summary>
    ''' The Quantos properties are Int32 and hold up to 2147483647, while Sequencia, as Int16, stops
    ''' at 32767.
    ''' </summary>
    Public Property QuantosTR2() As Int32
        Get
            QuantosTR2 = mQuantosTR2
        End Get
        Set(ByVal v As Int32)
            mQuantosTR2 = v
        End Set
    End Property

    Public Property QuantosTR3() As Int32
        Get
            QuantosTR3 = mQuantosTR3
        End Get
        Set(ByVal v As Int32)
            mQuantosTR3 = v
        End Set
    End Property

    Public Property QuantosTR4() As Int32
        Get
            QuantosTR4 = mQuantosTR4
        End Get
        Set(ByVal v As Int32)
            mQuantosTR4 = v
        End Set
    End Property

    Public Property QuantosTR5() As Int32
        Get
            QuantosTR5 = mQuantosTR5
        End Get
        Set(ByVal v As Int32)
            mQuantosTR5 = v
        End Set
    End Property

End Class
