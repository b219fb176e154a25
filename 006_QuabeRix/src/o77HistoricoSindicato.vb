' Holds one history row: an integer person code, a change date and a sindicato code kept as
' strings, and a note, each behind a plain get and set property. o77CadHistoricoSindicato fills
' these from recordsets and reads them to build its SQL.
Option Strict Off
Option Explicit On

Friend Class o77HistoricoSindicato
	' Constantes
	Private Const ctObj As String = "o77HistoricoSindicato"
	' Variáveis Locais
	Private mCodPessoa As Integer
	Private mDataAlteracao As String
	Private mCodSindicato As String
	Private mObservacao As String
	
	''' <summary>
	''' The string fields start as empty strings, so a fresh object reads back "" rather than
	''' Nothing.
	''' </summary>
	Public Sub New()
		MyBase.New()
		
		mDataAlteracao = ""
		mCodSindicato = ""
		mObservacao = ""
		
	End Sub
	
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = value
		End Set
	End Property
	
	Public Property DataAlteracao() As String
		Get
			DataAlteracao = mDataAlteracao
		End Get
		Set(ByVal Value As String)
			mDataAlteracao = value
		End Set
	End Property
	
	Public Property CodSindicato() As String
		Get
			CodSindicato = mCodSindicato
		End Get
		Set(ByVal Value As String)
			mCodSindicato = value
		End Set
	End Property
	
	Public Property Observacao() As String
		Get
			Observacao = mObservacao
		End Get
		Set(ByVal Value As String)
			mObservacao = Value
		End Set
	End Property
	
End Class
