Option Strict Off
Option Explicit On

''' <summary>
''' The workers of a GRRF file (table GRRF_TRAB). The GRRF screen gives it its connection and
''' database kind when it loads.
''' </summary>
Friend Class oGrrfTrab
    Inherits o76DadosSet

    Protected Overrides Sub sMoveDados()
    End Sub

End Class
