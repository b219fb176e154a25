Option Strict Off
Option Explicit On
''' <summary>
''' Person search filter. Every field is Shared, so all instances see the same values. Setting a
''' property on one filter changes every other filter, and values carry over between searches until
''' they are reset.
''' </summary>
Public Class HPessoaFiltroCh
	
	Private Shared mCodPessoa As Integer
	Private Shared mMatricula As Integer = 0
	Private Shared mEmpresa As String = ""
	Private Shared mFilial As Integer = 0
	Private Shared mCodLotacao As String = ""
	Private Shared mCodCargo As String = ""
	Private Shared mCodTipoPessoa As String = ""
	''' <summary>
	''' crTodos (9) is the default, so a new filter does not restrict by situation.
	''' </summary>
	Private Shared mSituacao As crFiltroSituacao = crFiltroSituacao.crTodos
	
	Public Enum crFiltroSituacao
		crAtivo = 0
		crDemitidos = 1
		crAfastados = 2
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
