' Declares plain value types with no logic: connection settings, a session's login details and an
' error record whose Tipo field takes its enumeration from the imported CRLib80 library.
Imports CRLib80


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

Public Structure TD_ConexLoginAtivo
    ' Conexao principal
    Dim FonteDados As String
    Dim NroEstacao As Short
    Dim UserID As String
    Dim UsrNivel As Short
    Dim CodEmpresa As String
End Structure

Friend Structure TD_Erro
    Dim Codigo As Integer
    Dim Descricao As String
    Dim Tipo As CRLib80.crEnumTipoErro
    Dim Onde As String
End Structure
