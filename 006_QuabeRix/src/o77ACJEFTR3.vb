''' <summary>
''' Carries one row of values as a passive container: an Integer Competencia, a crEnumPtoCompensacao
''' value, and strings for the PIS number, start date and time, schedule code, day and night hours,
''' four HE groups, absences and balance. No property parses, formats or checks its input, so any
''' conversion between these strings and numbers or dates is left to the code that fills and reads
''' the object. Setting one property never changes another, so properties can be assigned in any
''' order.
''' </summary>
Friend Class o77ACJEFTR3
  ''' <summary>
  ''' Defaults to 0. It shares its name and type with Competencia in o77ACJEFTR2Optional, though
  ''' nothing here links the two objects.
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

  ''' <summary>
  ''' Every String field is initialised to an empty string, so a property read before assignment
  ''' returns that empty string rather than Nothing; assigning Nothing explicitly is still accepted
  ''' and stored.
  ''' </summary>
  Private mNroPIS As String = ""
  Public Property NroPIS() As String
    Get
      NroPIS = mNroPIS
    End Get
    Set(ByVal Value As String)
      mNroPIS = Value
    End Set
  End Property

  Private mDataInicio As String = ""
  Public Property DataInicio() As String
    Get
      DataInicio = mDataInicio
    End Get
    Set(ByVal Value As String)
      mDataInicio = Value
    End Set
  End Property

  Private mHoraInicio As String = ""
  Public Property HoraInicio() As String
    Get
      HoraInicio = mHoraInicio
    End Get
    Set(ByVal Value As String)
      mHoraInicio = Value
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

  Private mHorasDiurnas As String = ""
  Public Property HorasDiurnas() As String
    Get
      HorasDiurnas = mHorasDiurnas
    End Get
    Set(ByVal Value As String)
      mHorasDiurnas = Value
    End Set
  End Property

  Private mHorasNoturnas As String = ""
  Public Property HorasNoturnas() As String
    Get
      HorasNoturnas = mHorasNoturnas
    End Get
    Set(ByVal Value As String)
      mHorasNoturnas = Value
    End Set
  End Property

  ''' <summary>
  ''' HE1 through HE4 repeat one shape: a value with matching Perc and Modo strings. For example,
  ''' HE2, HE2Perc and HE2Modo are set and read independently, so a caller must keep each triple
  ''' consistent itself.
  ''' </summary>
  Private mHE1 As String = ""
  Public Property HE1() As String
    Get
      HE1 = mHE1
    End Get
    Set(ByVal Value As String)
      mHE1 = Value
    End Set
  End Property
  Private mHE1Perc As String = ""
  Public Property HE1Perc() As String
    Get
      HE1Perc = mHE1Perc
    End Get
    Set(ByVal Value As String)
      mHE1Perc = Value
    End Set
  End Property
  Private mHE1Modo As String = ""
  Public Property HE1Modo() As String
    Get
      HE1Modo = mHE1Modo
    End Get
    Set(ByVal Value As String)
      mHE1Modo = Value
    End Set
  End Property

  Private mHE2 As String = ""
  Public Property HE2() As String
    Get
      HE2 = mHE2
    End Get
    Set(ByVal Value As String)
      mHE2 = Value
    End Set
  End Property
  Private mHE2Perc As String = ""
  Public Property HE2Perc() As String
    Get
      HE2Perc = mHE2Perc
    End Get
    Set(ByVal Value As String)
      mHE2Perc = Value
    End Set
  End Property
  Private mHE2Modo As String = ""
  Public Property HE2Modo() As String
    Get
      HE2Modo = mHE2Modo
    End Get
    Set(ByVal Value As String)
      mHE2Modo = Value
    End Set
  End Property

  Private mHE3 As String = ""
  Public Property HE3() As String
    Get
      HE3 = mHE3
    End Get
    Set(ByVal Value As String)
      mHE3 = Value
    End Set
  End Property
  Private mHE3Perc As String = ""
  Public Property HE3Perc() As String
    Get
      HE3Perc = mHE3Perc
    End Get
    Set(ByVal Value As String)
      mHE3Perc = Value
    End Set
  End Property
  Private mHE3Modo As String = ""
  Public Property HE3Modo() As String
    Get
      HE3Modo = mHE3Modo
    End Get
    Set(ByVal Value As String)
      mHE3Modo = Value
    End Set
  End Property

  Private mHE4 As String = ""
  Public Property HE4() As String
    Get
      HE4 = mHE4
    End Get
    Set(ByVal Value As String)
      mHE4 = Value
    End Set
  End Property
  Private mHE4Perc As String = ""
  Public Property HE4Perc() As String
    Get
      HE4Perc = mHE4Perc
    End Get
    Set(ByVal Value As String)
      mHE4Perc = Value
    End Set
  End Property
  Private mHE4Modo As String = ""
  Public Property HE4Modo() As String
    Get
      HE4Modo = mHE4Modo
    End Get
    Set(ByVal Value As String)
      mHE4Modo = Value
    End Set
  End Property

  ''' <summary>
  ''' The backing field is named mFaltas while the property is HorasFaltas.
  ''' </summary>
  Private mFaltas As String = ""
  Public Property HorasFaltas() As String
    Get
      HorasFaltas = mFaltas
    End Get
    Set(ByVal Value As String)
      mFaltas = Value
    End Set
  End Property

  ''' <summary>
  ''' Has no initialiser, so it holds the enumeration's underlying value zero until set.
  ''' </summary>
  Private mCompensacao As crEnumPtoCompensacao
  Public Property Compensacao() As crEnumPtoCompensacao
    Get
      Compensacao = mCompensacao
    End Get
    Set(ByVal Value As crEnumPtoCompensacao)
      mCompensacao = Value
    End Set
  End Property

  ''' <summary>
  ''' Stored as text like the other hour fields, so any sign or format is kept exactly as the caller
  ''' supplies it.
  ''' </summary>
  Private mSaldoHoras As String = ""
  Public Property SaldoHoras() As String
    Get
      SaldoHoras = mSaldoHoras
    End Get
    Set(ByVal Value As String)
      mSaldoHoras = Value
    End Set
  End Property

End Class
