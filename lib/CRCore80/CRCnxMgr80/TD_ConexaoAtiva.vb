Namespace CRCnxMgr80

    ''' <summary>The active connection as the programs keep it (CR77LibLogin.oConexaoAtiva).</summary>
    Public Structure TD_ConexaoAtiva
        Dim Ativo As Boolean
        Dim DSNDefault As Short
        Dim FonteDados As String
        Dim Metodo As Short
        Dim OleDBNET As Short
        Dim PathBD As String
        Dim PersistSecInfo As Short
        Dim ProtIntSec As Short
        Dim Servidor As String
        Dim TipoBD As Short
        Dim Trusted As Boolean
        Dim UserID As String
        Dim UserPWD As String
        Dim UseSPAppRole As Short
    End Structure

    ''' <summary>Connection kinds, numbered as the database classes (HSIS.BDClasse is compared with them).</summary>
    Public Enum crEnum_tpConexao
        cr_Conn_Access = 0
        cr_Conn_Oracle = 1
        cr_Conn_SQLServer = 2
        cr_Conn_PostgreSQL = 3
        cr_Conn_Hana = 4
    End Enum

End Namespace
