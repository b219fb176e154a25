Namespace CRLib80

    ''' <summary>Result of CRBiblioteca.CR_fValidaCompetencia: 0 = valid (the callers use many names for it).</summary>
    Public Enum crEnumValCompetencia
        crValCompOK = 0
        crValCompetenciaOK = 0
        cvcOK = 0
        crValidou = 0
        crValCompetOK = 0
        crCompOk = 0
        VALCOMPET_OK = 0
        crCompetenciaOK = 0
        crComp_Ok = 0
        VC_COMPOK = 0
        crEnumComptValida = 0
        crComValida = 0
        CR_VAL_COMP_OK = 0
        ''' <summary>Not filled, not YYYYMM (or MM/YYYY), month outside 01..12 or year outside 1900..2099.</summary>
        crValCompetInformada = 1
        crCompetenciaInvalida = 1
        crCritica = 1
        crValCompetenciaErro = 1
    End Enum

    Public Enum RetornoFuncao
        crOK = 0
        crErro = 1
    End Enum

    ''' <summary>Kind of an error kept in TD_Erro.Tipo.</summary>
    Public Enum crEnumTipoErro
        crErroSistema = 0
        crErroAplicativo = 1
    End Enum

    ''' <summary>
    ''' Database class (HSIS.BDClasse / BDTipo), in the order of the connection dialog:
    ''' 0 Access, 1 Oracle, 2 SQL Server, 3 PostgreSQL, 4 SAP HANA. The other names the programs
    ''' use for the same codes follow.
    ''' </summary>
    Public Enum crEnumBDClasse
        crEnumAccess = 0
        crEnumOracle = 1
        crEnumSqlServer = 2
        crEnumPostgreSQL = 3
        crEnumHana = 4
    End Enum

    Public Enum BDClasseEnum
        bdAccess = 0
        bdOracle = 1
        bdSQLServer = 2
        bdSQLServer2000 = 2
        bdSQLServer2005 = 2
        bdPostgreSQL = 3
        bdHana = 4
    End Enum

    Public Enum eBDClasse
        indAccess = 0
        indOracle = 1
        bdcOracle = 1
        ADOOracle = 1
        indSqlServer = 2
        indPostgres = 3
        indHana = 4
    End Enum

    Public Enum TD_BDTIPO
        BD_ACCESS = 0
        BD_ORACLE = 1
        BD_SQLSERVER = 2
        BD_POSTGRESQL = 3
        BD_HANA = 4
    End Enum

    Public Enum eTipoBanco
        NaoEscolhido = -1
        ACCESS = 0
        ORACLE = 1
        SQLSERVER = 2
        POSTGRESQL = 3
        HANA = 4
    End Enum

    ''' <summary>
    ''' The same five classes under the engine names of another naming (the programs' date query
    ''' shows it: DATE()/TIME() for tbCache = Access, FROM DUMMY for tbSybase = HANA).
    ''' </summary>
    Public Enum TLbBanco
        tbCache = 0
        tbOracle = 1
        tbSQLServer = 2
        tbInformix = 3
        tbSybase = 4
    End Enum

End Namespace
