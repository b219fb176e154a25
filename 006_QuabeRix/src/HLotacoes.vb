' Ordered list of HLotacao items; Item gives Nothing for any index outside 0 to Contador - 1.
Option Strict Off
Option Explicit On
Public Class HLotacoes
	Inherits System.Collections.CollectionBase
	
	Public Sub Inclui(ByVal Lotacao As HLotacao)
		List.Add(Lotacao)
	End Sub
	
	Public Function Item(ByVal Indice As Short) As HLotacao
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
