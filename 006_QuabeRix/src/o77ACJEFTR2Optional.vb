''' <summary>
''' Holds one record of plain, unvalidated values: an Integer Competencia plus five String fields
''' for the schedule code and its entry, exit and interval times, each read and written directly
''' through its property.
''' </summary>
Friend Class o77ACJEFTR2Optional
  ''' <summary>
  ''' Starts at 0 until assigned, unlike the String fields, which start as an empty string.
  ''' </summary>
  Private mCompetencia As Integer
  Public Property Competencia() As Integer
    Get
      Competencia = mCompetencia
    End Get
    Set(ByVal Value As Integer)
      mCompetencia = Value
    End Set
  End Property

  Private mCodHorario As String = ""
  Public Property CodHorario() As String
    Get
      CodHorario = mCodHorario
    End Get
    Set(ByVal Value As String)
      mCodHorario = Value
    End Set
  End Property

  Private mHoraEntrada As String = ""
  Public Property HoraEntrada() As String
    Get
      HoraEntrada = mHoraEntrada
    End Get
    Set(ByVal Value As String)
      mHoraEntrada = Value
    End Set
  End Property

  Private mHoraSaida As String = ""
  Public Property HoraSaida() As String
    Get
      HoraSaida = mHoraSaida
    End Get
    Set(ByVal Value As String)
      mHoraSaida = Value
    End Set
  End Property

  ''' <summary>
  ''' The backing field name is shortened; it is read and written only through HoraIniIntervalo,
  ''' just as mHoraFimInterv is through HoraFimIntervalo.
  ''' </summary>
  Private mHoraIniInterv As String = ""
  Public Property HoraIniIntervalo() As String
    Get
      HoraIniIntervalo = mHoraIniInterv
    End Get
    Set(ByVal Value As String)
      mHoraIniInterv = Value
    End Set
  End Property

  Private mHoraFimInterv As String = ""
  Public Property HoraFimIntervalo() As String
    Get
      HoraFimIntervalo = mHoraFimInterv
    End Get
    Set(ByVal Value As String)
      mHoraFimInterv = Value
    End Set
  End Property

End Class
