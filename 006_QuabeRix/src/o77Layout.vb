''' <summary>
''' Pairs a Short layout code with an equipment name, both stored and returned unchanged through
''' their properties.
''' </summary>
Friend Class o77Layout
  ''' <summary>
  ''' Holds the class's own name as text.
  ''' </summary>
  Private Const ctObj As String = "o77Layout"

  Private mCodLayout As Short
  Private mNomeEquipamento As String = ""
  Public Property CodLayout() As Short
    Get
      CodLayout = mCodLayout
    End Get
    Set(ByVal Value As Short)
      mCodLayout = Value
    End Set
  End Property
  Public Property NomeEquipamento() As String
    Get
      NomeEquipamento = mNomeEquipamento
    End Get
    Set(ByVal Value As String)
      mNomeEquipamento = Value
    End Set
  End Property

End Class
