' Holds one row of the ESO_CONTRL_GER_EVENTOS_LOG table for o77CadContrGerEventoLog. Carrega fills
' one instance per fetched row, and Inclui and Exclui read its properties to build their SQL.
Option Strict Off
Option Explicit On

Friend Class o77ContrGerEventoLog
	' - Classe que contempla os dados da tabela CONTRL_GER_EVENTOS_LOG
	
	Private Const ctObj As String = "o77ContrGerEventoLog"
	
	''' <summary>
	''' CodEmpresa, CodEvento and MesCompet together are the key that Inclui checks for duplicates
	''' and that Exclui deletes by.
	''' </summary>
	Private mCodEmpresa As String
	Private mCodEvento As String
	Private mMesCompet As Integer
	''' <summary>
	''' Kept as text. Inclui writes an empty or blank DtEvento or DtExecucao as NULL, while Carrega
	''' turns a NULL column back into an empty string.
	''' </summary>
	Private mDtEvento As String
	Private mHrEvento As String
	Private mNrSeq As Integer
	Private mSituacao As Short
	Private mDtExecucao As String
	Private mHrExecucao As String
	Private mNrSeqLog As Integer
	Private mCodUsuario As String
	
	''' <summary>
	''' Text fields start as empty strings and numeric fields start as 0, so an object that was
	''' never loaded still produces valid markers when Inclui builds its INSERT.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mCodEmpresa = ""
		mCodEvento = ""
		mDtEvento = ""
		mHrEvento = ""
		mDtExecucao = ""
		mHrExecucao = ""
		mCodUsuario = ""
	End Sub
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	Public Property CodEvento() As String
		Get
			CodEvento = mCodEvento
		End Get
		Set(ByVal Value As String)
			mCodEvento = Value
		End Set
	End Property
	
	Public Property MesCompet() As Integer
		Get
			MesCompet = mMesCompet
		End Get
		Set(ByVal Value As Integer)
			mMesCompet = Value
		End Set
	End Property
	
	Public Property DtEvento() As String
		Get
			DtEvento = mDtEvento
		End Get
		Set(ByVal Value As String)
			mDtEvento = Value
		End Set
	End Property
	
	Public Property HrEvento() As String
		Get
			HrEvento = mHrEvento
		End Get
		Set(ByVal Value As String)
			mHrEvento = Value
		End Set
	End Property
	
	Public Property NrSeq() As Integer
		Get
			NrSeq = mNrSeq
		End Get
		Set(ByVal Value As Integer)
			mNrSeq = Value
		End Set
	End Property
	
	Public Property Situacao() As Short
		Get
			Situacao = mSituacao
		End Get
		Set(ByVal Value As Short)
			mSituacao = Value
		End Set
	End Property
	
	Public Property DtExecucao() As String
		Get
			DtExecucao = mDtExecucao
		End Get
		Set(ByVal Value As String)
			mDtExecucao = Value
		End Set
	End Property
	
	Public Property HrExecucao() As String
		Get
			HrExecucao = mHrExecucao
		End Get
		Set(ByVal Value As String)
			mHrExecucao = Value
		End Set
	End Property
	
	''' <summary>
	''' Written to the NrSeqLog column by Inclui and filled from it by Carrega, where NULL becomes
	''' 0.
	''' </summary>
	Public Property NrSeqLog() As Integer
		Get
			NrSeqLog = mNrSeqLog
		End Get
		Set(ByVal Value As Integer)
			mNrSeqLog = Value
		End Set
	End Property
	
	Public Property CodUsuario() As String
		Get
			CodUsuario = mCodUsuario
		End Get
		Set(ByVal Value As String)
			mCodUsuario = Value
		End Set
	End Property
End Class
