Imports VBLibrary

Partial Friend Class f77HomologNet
    Inherits VB6Form

    ''' <summary>
    ''' Opening the Colaboradores tab (10) lists the workers of what the other tabs select. Every
    ''' change there clears IdInicio, so the list is read again on the next visit only then.
    ''' </summary>
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        If SSTab1.Tab = 10 And IdInicio = 0 Then
            sCarregaColab(lstColab)
        End If
    End Sub

End Class
