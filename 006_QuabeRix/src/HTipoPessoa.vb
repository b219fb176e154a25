' Describes one person type read from TIPO_PESSOA by HCadTipoPessoa: a code, a Denominacao, two
' enum classifications and two further codes.
Option Strict Off
Option Explicit On
Public Class HTipoPessoa
	
	''' <summary>
	''' HCadTipoPessoa maps a stored 1 or null to hPessoaFisica and any other value to
	''' hPessoaJuridica.
	''' </summary>
	Public Enum hTipoDePessoa
		hPessoaFisica = 1
		hPessoaJuridica = 2
	End Enum
	
	''' <summary>
	''' Mapped the same way: 1 or null gives hCadNormal, other values hCadReduzido.
	''' </summary>
	Public Enum hTipoCadastro
		hCadNormal = 1
		hCadReduzido = 2
	End Enum
	
	Private mCodigo As String
	Private mDenominacao As String
	''' <summary>
	''' Neither enum has a zero member, so a new instance holds 0 for Tipo and Cadastro until they
	''' are assigned.
	''' </summary>
	Private mTipo As hTipoDePessoa
	Private mCadastro As hTipoCadastro
	Private mCodAgrupMatricula As String
	Private mCodRetencao As String
	
	Public Property Codigo() As String
		Get
			Codigo = mCodigo
		End Get
		Set(ByVal Value As String)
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
	
	Public Property Tipo() As hTipoDePessoa
		Get
			Tipo = mTipo
		End Get
		Set(ByVal Value As hTipoDePessoa)
			mTipo = Value
		End Set
	End Property
	
	Public Property Cadastro() As hTipoCadastro
		Get
			Cadastro = mCadastro
		End Get
		Set(ByVal Value As hTipoCadastro)
			mCadastro = Value
		End Set
	End Property
	
	Public Property CodAgrupMatricula() As String
		Get
			CodAgrupMatricula = mCodAgrupMatricula
		End Get
		Set(ByVal Value As String)
			mCodAgrupMatricula = Value
		End Set
	End Property
	
	Public Property CodRetencao() As String
		Get
			CodRetencao = mCodRetencao
		End Get
		Set(ByVal Value As String)
			mCodRetencao = Value
		End Set
	End Property
End Class
