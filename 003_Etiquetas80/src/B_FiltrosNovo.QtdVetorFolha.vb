' Returns the upper bound of vFolha's first dimension as a 16-bit integer.
Partial Module B_FiltrosNovo

    Public Function fQtdVetorFolha() As System.Int16
        ' On any error, including a bound too large for Int16, the function returns 0.
        On Error Resume Next
        Return CShort(VBLibrary.VB6ArrayMethods.UBound6(vFolha, 1))
    End Function

End Module
