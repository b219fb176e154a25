Namespace CRLibFAD80

    ''' <summary>Level of a parameter: global, company, branch; and the additional parameters kept per branch.</summary>
    Public Enum crEnumFAD_TipoGEF
        fadGEFGlobal = 0
        fadGEFEmpresa = 1
        fadGEFFilial = 2
        fadGEFCorporerm_ParametrosAdicionais = 2
    End Enum

End Namespace
