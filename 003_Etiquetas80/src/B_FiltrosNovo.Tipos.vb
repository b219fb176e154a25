Partial Module B_FiltrosNovo

    ''' <summary>One filter tab of a form, as fMontaEstruturaGuias lays them out.</summary>
    Public Structure TEstruturaFiltros
        Dim Empresa As Boolean
        Dim Dados As Short
        Dim Grupo As Boolean
        Dim Habilitado As Boolean
        Dim Guia As String
        Dim Label As String
        Dim Ordem As Short
        Dim Visivel As Boolean
    End Structure

End Module
