Namespace CRLgnMgr80

    ''' <summary>The logged-in user: code, level (0 = supervisor), level name, default privileges ("1111": read, save, delete, special) and system administrator flag.</summary>
    Public Class CRPerfil

        Public Property CR_UserID As String = ""
        Public Property CR_UserNivel As Short = -1
        Public Property CR_UserNomeNivel As String = ""
        Public Property CR_UserPrivilegioNivel As String = ""
        Public Property CR_SysAdmin As Boolean

    End Class

End Namespace
