Option Strict Off
Option Explicit On

''' <summary>
''' The workers of a SEFIP file (table REMAG_TRAB). The SEFIP screen gives it its connection and
''' database kind when it loads.
''' </summary>
Friend Class oRemagTrab
    Inherits o76DadosSet

    Protected Overrides Sub sMoveDados()
    End Sub

End Class
