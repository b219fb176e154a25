Option Strict Off
Option Explicit On

Partial Friend Module CR77Lib

    ''' <summary>The save mode the data classes compare pModo with (o77GpsMapa.Salva): 1 includes.</summary>
    Public Enum Modo
        Incluir = 1
    End Enum

End Module
