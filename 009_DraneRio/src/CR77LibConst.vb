Friend Module CR77LibConst ' Constantes do Sistema

    Public Const CR_COPYRIGHT = "(C) 1995-2016 by Fornecedor Exemplo S.A."

    ''' <summary>
    ''' Friend module, so these constants reach only this assembly, and each use compiles the value
    ''' in.
    ''' </summary>
    Public Const CT_VERSAO As Short = 77
    Public Const CT_NROMODULOS As Short = 32
    Public Const CT_NROCODEMP As Short = 14
    Public Const CT_NROPARGLO As Short = 76
    Public Const CT_NROPAREMP As Short = 46
    Public Const CT_NROPARFIL As Short = 64
    Public Const CT_NROPARGRPS As Short = 68
    Public Const CT_NROREGINT As Short = 91


End Module
