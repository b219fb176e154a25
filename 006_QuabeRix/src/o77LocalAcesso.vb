' Stores a company code, a Short code, a name string, two Short type values and an in-use flag,
' each behind a read-write property. No property checks or converts anything, so every value reads
' back exactly as it was set.
Option Strict Off
Option Explicit On
Friend Class o77LocalAcesso
	
  '=========================================================================
	' Classe:    o77LocalAcesso
	' Gerada em: 05/12/2002 08:56:07
	'
	' Instancia objetos do tipo RecordSet para acessar a tabela:
	' < nenhuma >
  '=========================================================================
	
	'objetos internos
	'~~~~~~~~~~~~~~~~~~~~
	
	Private Const ctObj As String = "o77LocalAcesso"
	
	'------------------------------------------------------------------
	'atributos correspondentes as colunas da tabela
	Private mCodEmpresa As String
	Private mCodigo As Short
	Private mDenominacao As String
	Private mTipoUso As Short
	Private mTipoAcesso As Short
	''' <summary>
	''' EmUso starts False on a new object, because the constructor leaves it at its default value.
	''' </summary>
	Private mEmUso As Boolean
	
	'Propriedades para manipular os atributos (colunas da tabela)
	'**************************************************************
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	Public Property Codigo() As Short
		Get
			Codigo = mCodigo
		End Get
		Set(ByVal Value As Short)
			mCodigo = Value
		End Set
	End Property
	
	Public Property Denominacao() As String
		Get
			Denominacao = mDenominacao
		End Get
		Set(ByVal Value As String)
			mDenominacao = Value
		End Set
	End Property
	
	Public Property TipoUso() As Short
		Get
			TipoUso = mTipoUso
		End Get
		Set(ByVal Value As Short)
			mTipoUso = Value
		End Set
	End Property
	
	Public Property TipoAcesso() As Short
		Get
			TipoAcesso = mTipoAcesso
		End Get
		Set(ByVal Value As Short)
			mTipoAcesso = Value
		End Set
	End Property
	
	Public Property EmUso() As Boolean
		Get
			EmUso = mEmUso
		End Get
		Set(ByVal Value As Boolean)
			mEmUso = Value
		End Set
	End Property

	''' <summary>
	''' Sets both strings to empty strings so that CodEmpresa and Denominacao never return Nothing
	''' on a new object; Codigo, TipoUso and TipoAcesso stay at 0 until they are set.
	''' </summary>
	Public Sub New()
		MyBase.New()

		mCodEmpresa = ""
		mDenominacao = ""
	End Sub
End Class
