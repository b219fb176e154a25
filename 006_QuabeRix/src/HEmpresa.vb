' Holds a company's code, RazaoSocial and hTipoEmpresa kind, and keeps a list of such companies in
' HEmpresas.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class HEmpresa
	Private mCodEmpresa As String
	Private mRazaoSocial As String
	Private mTipoEmpresa As hTipoEmpresa
	
	Public Enum hTipoEmpresa
		hTipoCNPJ = 1
		hTipoCPF = 2
	End Enum
	
	Public Property CodEmpesa() As String
		Get
			CodEmpesa = mCodEmpresa
		End Get
		Set(ByVal value As String)
			mCodEmpresa = value
		End Set
	End Property
	
	Public Property RazaoSocial() As String
		Get
			RazaoSocial = mRazaoSocial
		End Get
		Set(ByVal value As String)
			mRazaoSocial = value
		End Set
	End Property
	
	Public Property TipoEmpresa() As hTipoEmpresa
		Get
			TipoEmpresa = mTipoEmpresa
		End Get
		Set(ByVal value As hTipoEmpresa)
			mTipoEmpresa = value
		End Set
	End Property
	
	''' <summary>
	''' Code and name start as empty strings so they never read Nothing; TipoEmpresa is left at 0,
	''' which matches neither hTipoCNPJ nor hTipoCPF.
	''' </summary>
	Public Sub New()
		mCodEmpresa = ""
		mRazaoSocial = ""
	End Sub
End Class
Public Class HEmpresas
	Inherits System.Collections.CollectionBase
	
	Public Sub Inclui(ByVal AnexoAnotacao As HEmpresa)
		List.Add(AnexoAnotacao)
	End Sub
	
	''' <summary>
	''' An index below 0 or not below Contador returns Nothing rather than throwing; with three
	''' items Item(3) gives Nothing.
	''' </summary>
	Public Function Item(ByVal Indice As Short) As HEmpresa
		If Indice >= 0 And Indice <= List.Count - 1 Then
			Item = List.Item(Indice)
		Else
			Item = Nothing
		End If
	End Function
	
	Public Function Contador() As Short
		Contador = List.Count
	End Function
End Class
