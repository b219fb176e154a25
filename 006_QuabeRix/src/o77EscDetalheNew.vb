''' <summary>
''' Scale detail record that combines the scale's CodEmpresa, Competencia, CodEscala and Descricao
''' with one badge, a scheduled date, a Cumprida value and a schedule code. All are stored and
''' returned unchanged.
''' </summary>
Friend Class o77EscDetalheNew
  Private Const ctObj As String = "o77EscDetalheNew"

  Private mCodEmpresa As String = ""
  ''' <summary>
  ''' Integer, matching the type of Competencia in o77EscalaNew and o77Escala, while the other
  ''' identifying parts here are text.
  ''' </summary>
  Private mCompetencia As Integer
  Private mCodEscala As String = ""
  Private mDescricao As String = ""

  Private mCracha As String = ""
  ''' <summary>
  ''' The date is kept as text and never parsed here, so its format is whatever the caller supplies.
  ''' </summary>
  Private mDataEscalada As String = ""
  ''' <summary>
  ''' Cumprida reads 0 until set.
  ''' </summary>
  Private mCumprida As Short

  Private mCodHorario As String = ""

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

	Public Property Cracha() As String
		Get
			Cracha = mCracha
		End Get
		Set(ByVal Value As String)
			mCracha = Value
		End Set
	End Property

	Public Property DataEscalada() As String
		Get
			DataEscalada = mDataEscalada
		End Get
		Set(ByVal Value As String)
			mDataEscalada = Value
		End Set
	End Property

  Public Property Cumprida() As Short
    Get
      Cumprida = mCumprida
    End Get
    Set(ByVal Value As Short)
      mCumprida = Value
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

End Class
