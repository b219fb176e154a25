''' <summary>Windows message box flags the program's code passes to CR_ExibeErros.</summary>
Friend Module Constantes

    Public Const MB_OK As Integer = &H0
    Public Const MB_ICONERROR As Integer = &H10

End Module
