Namespace CRCfgMgr80

    ''' <summary>
    ''' Connection record: data source (DSN), database class (0 Access, 1 Oracle, 2 SQL Server,
    ''' 3 PostgreSQL, 4 HANA) and the database login.
    ''' </summary>
    Public Class CRRegConexao

        Public Property FonteDados As String = ""
        Public Property TipoBD As Short = -1
        Public Property UserID As String = ""
        Public Property UserPWD As String = ""

        ''' <summary>Connection string of the record: DSN=...;UID=...;PWD=...</summary>
        Public ReadOnly Property StrConexao As String
            Get
                Return "DSN=" & FonteDados & ";UID=" & UserID & ";PWD=" & UserPWD
            End Get
        End Property

    End Class

End Namespace
