Option Strict Off
Option Explicit On

Partial Friend Class IMP_ImportColetiva

	Private Sub cmdImporta_Click()
	End Sub

End Class
