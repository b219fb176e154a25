Namespace CRCfgMgr80

    ''' <summary>Connection settings of one version (registry section Conexao).</summary>
    Public Class CRCfgConexao

        ''' <summary>User proposed by the login dialog.</summary>
        Public Property CR_DefaultUserID As String = ""

    End Class

End Namespace
