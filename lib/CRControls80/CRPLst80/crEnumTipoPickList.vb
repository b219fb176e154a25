Namespace CRPLst80

    ''' <summary>
    ''' What the list reads. PL_TABELA: a code table ("assunto" table such as TABOCOR or ESTADO) named
    ''' in Sql, listing cadCodDetAssunto and cadDenominacao. PL_REGISTROS: the columns Campo1..3 of
    ''' the FROM/WHERE part in Sql. Every spelling the forms use is an alias of one of the two.
    ''' </summary>
    Public Enum crEnumTipoPickList
        PL_TABELA = 0
        PL_REGISTROS = 1

        ATRIBUTOS = 0
        PL_SIMPLES = 0
        STKWHERE = 0
        crPLFixo = 0
        crPLTabela = 0
        crPLTable = 0
        crPLstTabela = 0
        crPLstEntidade = 0
        crPickListAuxiliar = 0
        crTipoOrdCod = 0

        REGISTROS = 1
        PL_Param = 1
        PL_KEYDESC = 1
        StdSQL = 1
        crLista = 1
        crPLSQL = 1
        crTipoSqlQry = 1
        crPLstSimples = 1
        crPL_Padrao = 1
        crPLstTexto = 1
        crEnumPLST_UNICA = 1
        crPLGeneric = 1
        epl_Extenso = 1
        crPickListAlfa = 1
        plTipoSimples = 1
        PICKLIST_SIMPLES = 1
        crPL_uma_coluna = 1
        clPT_NORMAL = 1
        CR_PLST_TABELAVIRTUAL = 1
    End Enum

End Namespace
