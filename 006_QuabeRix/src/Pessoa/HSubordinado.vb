' Models a person record carrying company, branch, lotacao, cargo, union and supervisor data, plus
' an ordered list of such records. HSubordinado is a plain record of integer and string
' properties. It pairs codes with their display names, such as CodLotacao with LotacaoDenominacao
' and CodCargo with CargoDenominacao, and links to another person only through the integer
' CodSupervisor. HSubordinados stores items in insertion order and answers out-of-range lookups
' with Nothing.
Option Strict Off
Option Explicit On
Namespace Pessoa
''' <summary>
''' There is no constructor, so integers start at 0 and every string property reads Nothing until
''' assigned.
''' </summary>
Public Class HSubordinado
	''' <summary>
	''' The IUP property reads and writes this field; there is no separate CodPessoa property.
	''' </summary>
	Private mCodPessoa As Integer
	Private mMatricula As Integer
	Private mNome As String
	Private mCodEmpresa As String
	''' <summary>
	''' An integer, unlike the string codes beside it; nothing checks that it matches the IUP of any
	''' other record.
	''' </summary>
	Private mCodSupervisor As Integer
	Private mCodLotacao As String
	Private mLotacaoDenominacao As String
	Private mCodCargo As String
	Private mCargoDenominacao As String
	Private mNroFilial As Integer
	Private mCodAgrup As String
	Private mTipoPessoa As String
	Private mCodSindicato As String
	''' <summary>
	''' NomeEmpresa and NomeFilial sit beside CodEmpresa and NroFilial, and nothing here keeps each
	''' name consistent with its code.
	''' </summary>
	Private mNomeEmpresa As String
	Private mNomeFilial As String
	
	Public Property IUP() As Integer
		Get
			IUP = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property
	
	Public Property Matricula() As Integer
		Get
			Matricula = mMatricula
		End Get
		Set(ByVal Value As Integer)
			mMatricula = Value
		End Set
	End Property
	
	Public Property Nome() As String
		Get
			Nome = mNome
		End Get
		Set(ByVal Value As String)
			mNome = Value
		End Set
	End Property
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal value As String)
			mCodEmpresa = value
		End Set
	End Property
	
	Public Property CodSupervisor() As Integer
		Get
			CodSupervisor = mCodSupervisor
		End Get
		Set(ByVal Value As Integer)
			mCodSupervisor = Value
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
	
	Public Property LotacaoDenominacao() As String
		Get
			LotacaoDenominacao = mLotacaoDenominacao
		End Get
		Set(ByVal Value As String)
			mLotacaoDenominacao = Value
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
	
	Public Property CargoDenominacao() As String
		Get
			CargoDenominacao = mCargoDenominacao
		End Get
		Set(ByVal Value As String)
			mCargoDenominacao = Value
		End Set
	End Property
	
	Public Property NroFilial() As Integer
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Integer)
			mNroFilial = Value
		End Set
	End Property
	
	Public Property CodAgrup() As String
		Get
			CodAgrup = mCodAgrup
		End Get
		Set(ByVal Value As String)
			mCodAgrup = Value
		End Set
	End Property
	
	Public Property TipoPessoa() As String
		Get
			TipoPessoa = mTipoPessoa
		End Get
		Set(ByVal Value As String)
			mTipoPessoa = Value
		End Set
	End Property
	
	Public Property CodSindicato() As String
		Get
			CodSindicato = mCodSindicato
		End Get
		Set(ByVal Value As String)
			mCodSindicato = Value
		End Set
	End Property
	
	Public Property NomeEmpresa() As String
		Get
			NomeEmpresa = mNomeEmpresa
		End Get
		Set(ByVal Value As String)
			mNomeEmpresa = Value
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
End Class
Public Class HSubordinados
	Inherits System.Collections.CollectionBase
	
	''' <summary>
	''' Appends without checking for duplicates, so the same person can be added twice, and index
	''' order is insertion order.
	''' </summary>
	Public Sub Inclui(ByVal Chefia As HSubordinado)
		List.Add(Chefia)
	End Sub
	
	''' <summary>
	''' Returns Nothing for an index below 0 or at or above Contador; with two items the valid
	''' indexes are 0 and 1.
	''' </summary>
	Public Function Item(ByVal Indice As Short) As HSubordinado
		If Indice >= 0 And Indice <= List.Count - 1 Then
			Item = List.Item(Indice)
		Else
			Item = Nothing
		End If
	End Function
	
	''' <summary>
	''' The count is returned as Short, matching the Short index that Item takes.
	''' </summary>
	Public Function Contador() As Short
		Contador = List.Count
	End Function
End Class
End Namespace
