' Holds one description string, which is Nothing rather than empty until it is set.
Option Explicit On
Friend Structure TD_TipoAfast
    Dim Denom As String
End Structure
