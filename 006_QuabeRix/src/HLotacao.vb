' Holds one lotacao record: its company code, its own code and name, a NodoPai code and an
' IUPChefia number.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class HLotacao
	Private mCodEmpresa As String
	Private mCodLotacao As String
	Private mNomeLotacao As String
	Private mNodoPai As String
	Private mIUPChefia As Integer
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal value As String)
			mCodEmpresa = value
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
	
	''' <summary>
	''' Denominacao is stored in mNomeLotacao; the property and field names differ.
	''' </summary>
	Public Property Denominacao() As String
		Get
			Denominacao = mNomeLotacao
		End Get
		Set(ByVal Value As String)
			mNomeLotacao = Value
		End Set
	End Property
	
	Public Property NodoPai() As String
		Get
			NodoPai = mNodoPai
		End Get
		Set(ByVal value As String)
			mNodoPai = value
		End Set
	End Property
	
	Public Property IUPChefia() As Integer
		Get
			IUPChefia = mIUPChefia
		End Get
		Set(ByVal Value As Integer)
			mIUPChefia = Value
		End Set
	End Property
	
	''' <summary>
	''' Codes and name start as empty strings and IUPChefia as 0; NodoPai is not set here and reads
	''' Nothing until assigned.
	''' </summary>
	Public Sub New()
		mCodEmpresa = ""
		mCodLotacao = ""
		mNomeLotacao = ""
		mIUPChefia = 0
	End Sub
End Class
