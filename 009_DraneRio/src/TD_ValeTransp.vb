' Groups a Short type code with four String fields, so the date values need converting before any
' comparison or arithmetic.
Option Explicit On
Friend Structure TD_ValeTransp
    Dim TpVale As Short
    Dim dtInicio As String
    Dim dtFim As String
    Dim LinCompl As String
    Dim DtPesq As String
End Structure
