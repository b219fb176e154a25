Namespace CRCfgMgr80

    ''' <summary>Application settings of one version (registry section Aplicativo).</summary>
    Public Class CRCfgAplicativo

        ''' <summary>System folder, ending with "\" (Bin\HSeg80.cnx lies below it).</summary>
        Public Property CR_DirSistema As String = ""
        Public Property CR_DirTemp As String = ""
        Public Property CR_TipoPessoaDefault As String = ""
        ''' <summary>1 = ask before closing the module.</summary>
        Public Property CR_ConfEncerraModulo As Short
        ''' <summary>"1" = show the captions of the toolbar buttons.</summary>
        Public Property CR_MostraTituloToolbar As String = ""

    End Class

End Namespace
