Namespace CRPLst80

    ' The list sets of the pick list. Callers only declare variables of these types and use no member.
    Public Class CRPListasSet
    End Class

    Public Class CRPFiliaisListaSet
    End Class

    Public Class CRPLotacaoListaSet
    End Class

    Public Class CRPTiposPessoaListaSet
    End Class

    Public Class CRPFichaCpoListaSet
    End Class

End Namespace
