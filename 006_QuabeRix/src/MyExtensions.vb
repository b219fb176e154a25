''' <summary>
''' Array helper of f80Processa: Add appends one item to a dynamic array (ReDim Preserve), making
''' the array when it is still Nothing.
''' </summary>
Module MyExtensions
    Public Sub Add(Of T)(ByRef pVetor() As T, ByVal pItem As T)
        If pVetor Is Nothing Then
            ReDim pVetor(0)
        Else
            ReDim Preserve pVetor(pVetor.Length)
        End If
        pVetor(pVetor.Length - 1) = pItem
    End Sub
End Module
