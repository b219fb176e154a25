''' <summary>
''' Public module-wide fields, plus a routine that sets the Oracle session date format through
''' HDIC.Cnx.
''' </summary>
Module EXPORT
Public ArqMsg As String = ""
Public RstFlag As Short
Public RstModo As Short
Public RstTabela As String = ""
Public RstCdPess As Integer
Public RstNroReg As Integer
Public Sub CR_sOracleSetData(ByVal pParam As Short)

On Error GoTo L0

Dim Sql As String = ""
' Only 1 applies the format; any other value returns without touching the session.
If pParam <> 1 Then Exit Sub
Sql = "ALTER SESSION SET NLS_DATE_FORMAT='DD-MM-YYYY'"
HDIC.Cnx.Execute(Sql)

Exit Sub
L0:
  MsgBox("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Função: Oracle Set DateFormat")

End Sub
End Module
