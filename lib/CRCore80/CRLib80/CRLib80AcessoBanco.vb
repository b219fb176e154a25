' Database class codes with the same names and values as CRLib80.crEnumBDClasse.
Namespace CRLib80AcessoBanco

    Public Enum crEnumBDClasse
        crEnumAccess = 0
        crEnumOracle = 1
        crEnumSqlServer = 2
        crEnumPostgreSQL = 3
        crEnumHana = 4
    End Enum

End Namespace
