' Checks whether a named view exists by running a one-row query written for the current database
' class, and returns the stored FROM clause text.
Partial Module B_FiltrosNovo

    Private vFiltros() As TEstruturaFiltros
    Private vFolha() As TFolha
    Private bUsaCrSql As Boolean
    Private bUsaSisEFL As Boolean
    Private SqlFrom As String = ""

    Public Function fExisteView(ByRef pNomeView As String) As Boolean
        On Error GoTo TrataErro

        Dim sSql As String = ""
        ' Access and SQL Server limit the probe with TOP 1, while Oracle uses ROWNUM = 1; any
        ' other class leaves sSql empty.
        Select Case CR77LibLogin.HSIS.BDClasse
            Case EBDClasse.bdcAccess, EBDClasse.bdcSQLServer
                sSql = "SELECT TOP 1 *"
                sSql += " FROM "
                sSql += pNomeView
            Case EBDClasse.bdcOracle
                sSql = "SELECT *"
                sSql += " FROM "
                sSql += pNomeView
                sSql += " WHERE "
                sSql += "ROWNUM = 1"
        End Select
        ' If this query runs without error, the view is taken to exist; any failure jumps to
        ' TrataErro and returns False.
        CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)

        Return True
Sair:
        Exit Function
TrataErro:
        fExisteView = False
        Resume Sair
    End Function

    Public Function fgetFROM() As String
        ' SqlFrom starts as an empty string, so this returns empty until the module assigns it.
        fgetFROM = SqlFrom
    End Function

End Module
