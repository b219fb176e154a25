''' <summary>
''' Pairs a calendar date, kept as unparsed text, with a Short occurrence value; both come back
''' exactly as set, with no checks.
''' </summary>
Friend Class o77DiaCalendario

  Private mData As String = ""
  Private mOcorrencia As Short

  Public Property Data() As String
        Get
            Data = mData
        End Get
        Set(ByVal Value As String)
            mData = Value
        End Set
    End Property

  Public Property Ocorrencia() As Short
        Get
            Ocorrencia = mOcorrencia
        End Get
        Set(ByVal Value As Short)
            mOcorrencia = Value
        End Set
    End Property

End Class
