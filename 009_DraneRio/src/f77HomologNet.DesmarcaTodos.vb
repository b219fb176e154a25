' Three click handlers each clear every selection in one list box (lstLotac, lstSind or lstTpPess)
' by walking its items from index 0 to ListCount - 1 and setting Selected to False.
Partial Friend Class f77HomologNet
	Inherits VBLibrary.VB6Form

#Region "Seção de desmarcação de todos"
	Private Sub cmdDesmLotacTodos_Click() Handles cmdDesmLotacTodos.Click
		Dim vPos As Short
		' An empty list gives an upper bound of -1, so the loop body never runs and nothing
		' changes.
		For vPos = 0 To lstLotac.ListCount - 1
			lstLotac.Selected(vPos) = False
		Next 
	End Sub
	Private Sub cmdDesmSindTodos_Click() Handles cmdDesmSindTodos.Click
		Dim vPos As Short
		For vPos = 0 To lstSind.ListCount - 1
			lstSind.Selected(vPos) = False
		Next 
	End Sub
	Private Sub cmdDesmTpPess_Click() Handles cmdDesmTpPess.Click
		Dim vPos As Short
		For vPos = 0 To lstTpPess.ListCount - 1
			lstTpPess.Selected(vPos) = False
		Next 
	End Sub
#End Region
End Class
