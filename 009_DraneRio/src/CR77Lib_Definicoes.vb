''' <summary>Return and message codes shared by the program's data classes.</summary>
Friend Module CR77Lib_Definicoes

    ''' <summary>Retorno of the data classes: 0 done, 1 nothing found, 2 failed.</summary>
    Public Enum eRetorno
        Ok = 0
        Sucesso = 0
        SemErro = 0
        DadoNaoEncontrado = 1
        NaoExiste = 1
        SemMovimento = 1
        Erro = 2
        TrataErro = 2
    End Enum

    ''' <summary>Catalogue numbers of the data classes' errors.</summary>
    Public Enum eErr
        errBDConexaoNaoAberta = 1002
        errMtdErroTraducao = 1019
        errBDTipoConexaoInvalida = 1020
    End Enum

    ''' <summary>Last argument of CR_ExibeErros: a system error (0) or a program message from the catalogue (1).</summary>
    Public Enum eTpMsgProg
        MsgSis = 0
        MsgProg = 1
    End Enum

    ''' <summary>Database class of a data class; tpNoValid = not set.</summary>
    Public Enum eTipoConexao
        tpNoValid = -1
    End Enum

    ''' <summary>Database classes (HSIS.BDClasse).</summary>
    Public Enum EBDClasse
        bdcAccess = 0
        bdcOracle = 1
        ADOOracle = 1
        bdcSQLServer = 2
        bdcPostgreSQL = 3
        bdcHana = 4
        ' the same classes as some data classes name them (CRLib80.eBDClasse, which this enum hides)
        indAccess = 0
        indOracle = 1
        indSqlServer = 2
        indPostgres = 3
        indHana = 4
    End Enum

    ''' <summary>Kind of external file that CR_f76MontaNomeExterno names (its third argument).</summary>
    Public Enum ReportFileNameConstants
        ReportFileName = 0
    End Enum

End Module
