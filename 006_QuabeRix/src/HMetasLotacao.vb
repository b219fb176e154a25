' Holds four text values, Meta1 to Meta4, for the lotacao named by CodLotacao.
Option Strict Off
Option Explicit On
''' <summary>
''' There is no constructor, so every property reads Nothing until set; values are stored as given,
''' without checks or links between them.
''' </summary>
Public Class HMetasLotacao
	
	Private mCodLotacao As String
	Private mMeta1 As String
	Private mMeta2 As String
	Private mMeta3 As String
	Private mMeta4 As String
	
	Public Property CodLotacao() As String
		Get
			CodLotacao = mCodLotacao
		End Get
		Set(ByVal Value As String)
			mCodLotacao = Value
		End Set
	End Property
	
	Public Property Meta1() As String
		Get
			Meta1 = mMeta1
		End Get
		Set(ByVal Value As String)
			mMeta1 = Value
		End Set
	End Property
	
	Public Property Meta2() As String
		Get
			Meta2 = mMeta2
		End Get
		Set(ByVal Value As String)
			mMeta2 = Value
		End Set
	End Property
	
	Public Property Meta3() As String
		Get
			Meta3 = mMeta3
		End Get
		Set(ByVal value As String)
			mMeta3 = value
		End Set
	End Property
	
	Public Property Meta4() As String
		Get
			Meta4 = mMeta4
		End Get
		Set(ByVal value As String)
			mMeta4 = value
		End Set
	End Property
End Class
