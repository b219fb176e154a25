' Ordered list of HTipoPessoa, filled by HCadTipoPessoa in query order; Item returns Nothing for
' indexes outside 0 to Contador - 1.
Option Strict Off
Option Explicit On
Public Class HTiposPessoa
	Inherits System.Collections.CollectionBase
	
	Public Function Item(ByVal Indice As Short) As HTipoPessoa
		If Indice >= 0 And Indice <= List.Count - 1 Then
			Item = List.Item(Indice)
		Else
			Item = Nothing
		End If
	End Function
	
	Public Function Contador() As Short
		Contador = List.Count
	End Function
	
	Public Sub Inclui(ByVal Value As HTipoPessoa)
		List.Add(Value)
	End Sub
End Class
