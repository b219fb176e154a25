Namespace CRSql80

    ''' <summary>
    ''' State shared by the data libraries of one program. The callers never tell CRSql, the
    ''' security manager or the audit trail which database and user are active: whoever opens the
    ''' connection sets the class and the connection string here, and the login sets the user.
    ''' </summary>
    Public Module modSisAppManager

        ''' <summary>Class of the open database: 0 Access, 1 Oracle, 2 SQL Server, 3 PostgreSQL, 4 HANA; -1 = not set.</summary>
        Public CR_ClasseBD As Short = -1
        Public CR_StrConexao As String = ""
        ''' <summary>Logged-in user (upper case), its level (0 = supervisor) and station.</summary>
        Public CR_UserID As String = ""
        Public CR_UserNivel As Short = -1
        Public CR_NroModulo As Short
        Public CR_NomeEstacao As String = ""
        Public CR_NroEstacao As Short

    End Module

End Namespace
