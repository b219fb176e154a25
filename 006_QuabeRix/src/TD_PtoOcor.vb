''' <summary>
''' One occurrence filter of o77CartaoPonto: occurrence code, union and person type, each already
''' wrapped in the translator's "$[...]" text marker.
''' </summary>
Friend Structure TD_PtoOcor
    Dim Ocor As String
    Dim Sind As String
    Dim TpPes As String
End Structure
