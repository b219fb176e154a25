' Stores a schedule code and eight Short values in pairs (EntInicio/EntFim, IntInicio/IntFim,
' IntMin/IntMax, SaidaInicio/SaidaFim), each behind a read-write property. The class has no logic:
' every value reads back exactly as it was set.
Option Strict Off
Option Explicit On
Friend Class o77HorarioNucleo
	
	'=========================================================================
	' Classe:    o77HorarioNucleo
	' Gerada em: 06/02/2003 17:55:07
	'
	' Instancia objetos do tipo RecordSet para acessar a tabela:
	' < nenhuma >
	'=========================================================================
	
  'objetos internos
  '~~~~~~~~~~~~~~~~~~~~
  
	Private Const ctObj As String = "o77HorarioNucleo"
  
  '------------------------------------------------------------------
  'atributos correspondentes as colunas da tabela
  Private mCodHorario As String
  ''' <summary>
  ''' No code here relates the two values of a pair, so a start after its end or a minimum above its
  ''' maximum is stored as given, and any such rule has to be kept by the code that fills the
  ''' object.
  ''' </summary>
  Private mEntInicio As Short
  Private mEntFim As Short
  Private mIntInicio As Short
  Private mIntFim As Short
  Private mIntMin As Short
  Private mIntMax As Short
  Private mSaidaInicio As Short
  Private mSaidaFim As Short
  
	
	'Propriedades para manipular os atributos (colunas da tabela)
	'**************************************************************
	
	Public Property CodHorario() As String
		Get
			CodHorario = mCodHorario
		End Get
		Set(ByVal Value As String)
			mCodHorario = Value
		End Set
	End Property
	
	Public Property EntInicio() As Short
		Get
			EntInicio = mEntInicio
		End Get
		Set(ByVal Value As Short)
			mEntInicio = Value
		End Set
	End Property
	
	
	Public Property EntFim() As Short
		Get
			EntFim = mEntFim
		End Get
		Set(ByVal Value As Short)
			mEntFim = Value
		End Set
	End Property
	
	
	Public Property IntInicio() As Short
		Get
			IntInicio = mIntInicio
		End Get
		Set(ByVal Value As Short)
			mIntInicio = Value
		End Set
	End Property
	
	Public Property IntFim() As Short
		Get
			IntFim = mIntFim
		End Get
		Set(ByVal Value As Short)
			mIntFim = Value
		End Set
	End Property
	
	
	Public Property IntMin() As Short
		Get
			IntMin = mIntMin
		End Get
		Set(ByVal Value As Short)
			mIntMin = Value
		End Set
	End Property
	
	Public Property IntMax() As Short
		Get
			IntMax = mIntMax
		End Get
		Set(ByVal Value As Short)
			mIntMax = Value
		End Set
	End Property
	
	Public Property SaidaInicio() As Short
		Get
			SaidaInicio = mSaidaInicio
		End Get
		Set(ByVal Value As Short)
			mSaidaInicio = Value
		End Set
	End Property
	
	Public Property SaidaFim() As Short
		Get
			SaidaFim = mSaidaFim
		End Get
		Set(ByVal Value As Short)
			mSaidaFim = Value
		End Set
	End Property

	''' <summary>
	''' Sets the code to an empty string so that CodHorario never returns Nothing on a new object;
	''' the eight Short fields keep their default of 0.
	''' </summary>
	Public Sub New()
		MyBase.New()

		mCodHorario = ""
	End Sub
	
End Class
