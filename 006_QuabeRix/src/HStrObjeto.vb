' Pairs a text Codigo with a text Descricao and nothing else.
Option Strict Off
Option Explicit On
''' <summary>
''' No validation is done; any string, including Nothing, can be assigned after construction.
''' </summary>
Public Class HStrObjeto
	'*****************************************************************************************
	'* VARIAVEIS LOCAIS STRING
	'*****************************************************************************************
	Private mCodigo As String
	Private mDescricao As String
	
	'*****************************************************************************************
	'* PROPERTY's PARA ITEM DA CLASSE STRING
	'*****************************************************************************************
	Public Property Codigo() As String
		Get
			Codigo = mCodigo
		End Get
		Set(ByVal Value As String)
			mCodigo = Value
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
	
	''' <summary>
	''' Both values start as empty strings, so a new instance never returns Nothing from Codigo or
	''' Descricao.
	''' </summary>
	Public Sub New()
		mCodigo = ""
		mDescricao = ""
		mCodigo = ""
		mDescricao = ""
	End Sub
End Class
