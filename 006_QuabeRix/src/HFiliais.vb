' Ordered list of HFilial objects; Item returns Nothing for an index outside 0 to Contador - 1
' instead of throwing.
Option Strict Off
Option Explicit On
Public Class HFiliais
	Inherits System.Collections.CollectionBase
	
	Public Sub Inclui(ByVal AnexoAnotacao As HFilial)
		List.Add(AnexoAnotacao)
	End Sub
	
	Public Function Item(ByVal Indice As Short) As HFilial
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
