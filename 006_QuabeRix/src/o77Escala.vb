''' <summary>
''' Scale record holding company, Competencia, schedule code, a Short period, start and end dates as
''' text, a scale type and a responsible person's code, plus a unit code and its description. Each
''' property stores and returns its field unchanged.
''' </summary>
Friend Class o77Escala
  Private Const ctObj As String = "o77Escala"

  Private mCodEmpresa As String = ""
  Private mCompetencia As Integer
  ''' <summary>
  ''' o77Escala refers to a schedule through CodHorario, whereas o77EscalaNew uses CodEscala with a
  ''' separate Descricao.
  ''' </summary>
  Private mCodHorario As String = ""
  Private mPeriodo As Short
  ''' <summary>
  ''' Both dates are text, and nothing checks their format or that DataInicio comes before
  ''' DataTermino; any ordering rule is left to callers.
  ''' </summary>
  Private mDataInicio As String = ""
  Private mDataTermino As String = ""
  Private mTipoEscala As Short
  ''' <summary>
  ''' An Integer, the same type as CodPessoa in o77HistoricoHorario, o77DiaPonto and the other
  ''' person records here.
  ''' </summary>
  Private mCodPessoaResponsavel As Integer

  'EscalaUnidade
  Private mCodLotacao As String = ""
  ''' <summary>
  ''' DescLotacao is not derived from CodLotacao, so changing the code leaves the old description in
  ''' place.
  ''' </summary>
  Private mDescLotacao As String = ""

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

  Public Property CodLotacao() As String
        Get
            CodLotacao = mCodLotacao
        End Get
        Set(ByVal Value As String)
            mCodLotacao = Value
        End Set
    End Property

  Public Property DescLotacao() As String
        Get
            DescLotacao = mDescLotacao
        End Get
        Set(ByVal Value As String)
            mDescLotacao = Value
        End Set
    End Property

  Public Property CodHorario() As String
        Get
            CodHorario = mCodHorario
        End Get
        Set(ByVal Value As String)
            mCodHorario = Value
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

    Public Property TipoEscala() As Short
        Get
            TipoEscala = mTipoEscala
        End Get
        Set(ByVal Value As Short)
            mTipoEscala = Value
        End Set
    End Property

    Public Property CodPessoaResponsavel() As Integer
        Get
            CodPessoaResponsavel = mCodPessoaResponsavel
        End Get
        Set(ByVal Value As Integer)
            mCodPessoaResponsavel = Value
        End Set
    End Property

End Class
