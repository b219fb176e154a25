Option Strict Off
Option Explicit On

Partial Friend Class f77HomologNet
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Opening the "Colaboradores" tab (10) lists the employees that the current selection yields.
    ''' Every change to the selection sets IdInicio back to 0, and sCarregaColab sets it to 1, so
    ''' the list is built again only after something changed.
    ''' </summary>
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        If SSTab1.Tab = 10 Then
            If IdInicio = 0 Then
                sCarregaColab(lstColab)
            End If
        End If
    End Sub

End Class
