' Carries the criteria for a person search as plain read-write properties, with no validation or
' cross-checks between them.
Option Strict Off
Option Explicit On
''' <summary>
''' Person search filter. Each instance holds its own values. Setting a property on one filter
''' does not change any other filter, and a new filter starts with the default values.
''' </summary>
Public Class HPessoaFiltroCh
	
	Private mCodPessoa As Integer
	''' <summary>
	''' Numeric criteria start at 0 and text criteria at an empty string, so an untouched filter
	''' never yields Nothing; CodPessoa has no initializer but is also 0.
	''' </summary>
	Private mMatricula As Integer = 0
	Private mEmpresa As String = ""
	Private mFilial As Integer = 0
	Private mCodLotacao As String = ""
	Private mCodCargo As String = ""
	Private mCodTipoPessoa As String = ""
	''' <summary>
	''' Situacao defaults to crTodos rather than crAtivo, whose value 0 is what an uninitialized
	''' enum field would hold.
	''' </summary>
	Private mSituacao As crFiltroSituacao = crFiltroSituacao.crTodos
	
	Public Enum crFiltroSituacao
		crAtivo = 0
		crDemitidos = 1
		crAfastados = 2
		''' <summary>
		''' crTodos is 9, not the next number after crAfastados, so any stored or compared numeric
		''' value for it must be 9.
		''' </summary>
		crTodos = 9
	End Enum
	
	Public Property Matricula() As Integer
		Get
			Matricula = mMatricula
		End Get
		Set(ByVal Value As Integer)
			mMatricula = Value
		End Set
	End Property
	
	Public Property Empresa() As String
		Get
			Empresa = mEmpresa
		End Get
		Set(ByVal Value As String)
			mEmpresa = Value
		End Set
	End Property
	
	Public Property NumeroFilial() As Integer
		Get
			NumeroFilial = mFilial
		End Get
		Set(ByVal Value As Integer)
			mFilial = Value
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
	
	Public Property CodCargo() As String
		Get
			CodCargo = mCodCargo
		End Get
		Set(ByVal Value As String)
			mCodCargo = Value
		End Set
	End Property
	
	Public Property CodTipoPessoa() As String
		Get
			CodTipoPessoa = mCodTipoPessoa
		End Get
		Set(ByVal Value As String)
			mCodTipoPessoa = Value
		End Set
	End Property
	
	Public Property Situacao() As crFiltroSituacao
		Get
			Situacao = mSituacao
		End Get
		Set(ByVal Value As crFiltroSituacao)
			mSituacao = Value
		End Set
	End Property
	
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property
End Class
