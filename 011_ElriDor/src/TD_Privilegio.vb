''' <summary>
''' Groups nine string fields, each holding a privilege for one named area.
''' </summary>
Structure TD_Privilegio
    Dim Dicionario As String
    Dim Tabelas As String
    Dim PesqNome As String
    Dim ListRelat As String
    Dim CalcVol As String
    Dim Utilit As String
    Dim EsqBD As String
    Dim ImpOutrBD As String
    Dim Exclusor As String
End Structure
