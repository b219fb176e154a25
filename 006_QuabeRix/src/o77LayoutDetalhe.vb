' Stores one numbered entry of a layout: a layout code, an entry number, a description, a start
' position, a count of positions and a Short code, each behind a read-write property. No check
' ties the start position and the count together, so any range they describe has to be kept valid
' by the caller.
Option Strict Off
Option Explicit On
Friend Class o77LayoutDetalhe
	
  '=========================================================================
  ' Classe:    o77LayoutDetalhe
  ' Gerada em: 14/02/2003 14:28:26
  '
	' Instancia objetos do tipo RecordSet para acessar a tabela:
	' < nenhuma >
  '=========================================================================
	
	'objetos internos
	'~~~~~~~~~~~~~~~~~~~~
	
	Private Const ctObj As String = "o77LayoutDetalhe"
	
	'------------------------------------------------------------------
	'atributos correspondentes as colunas da tabela
	Private mCodLayout As Short
	Private mNroCampo As Short
	Private mDescricao As String
	Private mPosicaoInicial As Short
	Private mNroPosicoes As Short
	Private mSignificado As Short
	
	'Propriedades para manipular os atributos (colunas da tabela)
	'**************************************************************
	
	Public Property CodLayout() As Short
		Get
			CodLayout = mCodLayout
		End Get
		Set(ByVal Value As Short)
			mCodLayout = Value
		End Set
	End Property
	
	Public Property NroCampo() As Short
		Get
			NroCampo = mNroCampo
		End Get
		Set(ByVal Value As Short)
			mNroCampo = Value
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
	
	Public Property PosicaoInicial() As Short
		Get
			PosicaoInicial = mPosicaoInicial
		End Get
		Set(ByVal Value As Short)
			mPosicaoInicial = Value
		End Set
	End Property
	
	Public Property NroPosicoes() As Short
		Get
			NroPosicoes = mNroPosicoes
		End Get
		Set(ByVal Value As Short)
			mNroPosicoes = Value
		End Set
	End Property
	
	Public Property Significado() As Short
		Get
			Significado = mSignificado
		End Get
		Set(ByVal Value As Short)
			mSignificado = Value
		End Set
	End Property

	''' <summary>
	''' Only the description needs an explicit empty string, so that Descricao never returns
	''' Nothing; the five Short fields already start at 0, so a new object reads as entry 0 of
	''' layout 0 with no positions.
	''' </summary>
	Public Sub New()
		MyBase.New()

		mDescricao = ""
	End Sub
End Class
