Option Strict Off
Option Explicit On

Partial Friend Class o77EsoS2299RemPJud

    ''' <summary>A text value as the $[...] mark of CR_Traduz takes it (Nothing as empty).</summary>
    Private Function sTrataSQL(ByVal pTexto As Object) As String
        sTrataSQL = "" & pTexto
    End Function

End Class
