Option Strict Off
Option Explicit On

''' <summary>
''' The workers of a GRRF file (table GRRF_TRAB). The GRRF screen gives it its connection and
''' database kind when it loads, as the SEFIP screen gives them to oRemagTrab.
''' </summary>
Friend Class oGrrfTrab
    Inherits oRemagTrab
End Class
