''' <summary>
''' Scale header record holding company, Competencia and CodEscala, with a Short period, start and
''' end dates as text and a Descricao. Every property returns its field exactly as set, and no field
''' is derived from another.
''' </summary>
Friend Class o77EscalaNew
  Private Const ctObj As String = "o77EscalaNew"

  Private mCodEmpresa As String = ""
  Private mCompetencia As Integer
  ''' <summary>
  ''' Holds the same kind of CodEscala text that o77EscDetalheNew carries, so a detail row can be
  ''' matched to this header by value.
  ''' </summary>
  Private mCodEscala As String = ""
  ''' <summary>
  ''' Periodo is a Short with no range check; it reads 0 until set.
  ''' </summary>
  Private mPeriodo As Short
  ''' <summary>
  ''' The dates are unparsed text, with no ordering check between DataInicio and DataTermino.
  ''' </summary>
  Private mDataInicio As String = ""
  Private mDataTermino As String = ""

  'EscalaNewDescricao
  Private mDescricao As String = ""

  Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

  Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

  Public Property CodEscala() As String
        Get
            CodEscala = mCodEscala
        End Get
        Set(ByVal Value As String)
            mCodEscala = Value
        End Set
    End Property

  Public Property Descricao() As String
        Get
            Descricao = mDescricao
        End Get
        Set(ByVal Value As String)
            mDescricao = Value
        End Set
    End Property

  Public Property Periodo() As Short
        Get
            Periodo = mPeriodo
        End Get
        Set(ByVal Value As Short)
            mPeriodo = Value
        End Set
    End Property


  Public Property DataInicio() As String
        Get
            DataInicio = mDataInicio
        End Get
        Set(ByVal Value As String)
            mDataInicio = Value
        End Set
    End Property

  Public Property DataTermino() As String
        Get
            DataTermino = mDataTermino
        End Get
        Set(ByVal Value As String)
            mDataTermino = Value
        End Set
    End Property

End Class
