' Holds a branch's number, name and Municipio, plus its CNPJ, CPF and CEI numbers as plain text.
Option Strict Off
Option Explicit On
''' <summary>
''' There is no constructor, so NroFilial starts at 0 and every string property reads Nothing until
''' assigned.
''' </summary>
Public Class HFilial
	
	Private mNroFilial As Integer
	Private mNomeFilial As String
	Private mNroCNPJ As String
	Private mNroCPF As String
	Private mNroCEI As String
	Private mMunicipio As String
	
	Public Property NroFilial() As Integer
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Integer)
			mNroFilial = Value
		End Set
	End Property
	
	Public Property NomeFilial() As String
		Get
			NomeFilial = mNomeFilial
		End Get
		Set(ByVal Value As String)
			mNomeFilial = Value
		End Set
	End Property
	
	''' <summary>
	''' CNPJ, CPF and CEI are independent fields; setting one neither clears nor checks the others.
	''' </summary>
	Public Property CNPJ() As String
		Get
			CNPJ = mNroCNPJ
		End Get
		Set(ByVal value As String)
			mNroCNPJ = value
		End Set
	End Property
	
	Public Property CPF() As String
		Get
			CPF = mNroCPF
		End Get
		Set(ByVal value As String)
			mNroCPF = value
		End Set
	End Property
	
	Public Property CEI() As String
		Get
			CEI = mNroCEI
		End Get
		Set(ByVal value As String)
			mNroCEI = value
		End Set
	End Property
	
	Public Property Municipio() As String
		Get
			Municipio = mMunicipio
		End Get
		Set(ByVal Value As String)
			mMunicipio = Value
		End Set
	End Property
End Class
