''' <summary>
''' Save mode of o77PontoMovel.Salva: Inclui (1) inserts a new row; the other mode (0) updates.
''' </summary>
Public Enum enuModoSalva
    Inclui = 1
End Enum
