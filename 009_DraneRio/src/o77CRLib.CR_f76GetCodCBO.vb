Option Strict Off
Option Explicit On

Partial Friend Class o77CRLib

    ''' <summary>
    ''' CBO code of a position (CES_CARGO.CodCBO), the position read in the table of positions the
    ''' company uses (EMPRESA_DESCRITOR.dcrCodEmpCargo); pPadrao when the position has none.
    ''' </summary>
    Public Function CR_f76GetCodCBO(ByVal pEmp As String, ByVal pCodCargo As String, ByVal pPadrao As String) As String
        CR_f76GetCodCBO = pPadrao
        On Error GoTo Erro_CBO
        Dim rs As ADODB.Recordset = fConsulta("SELECT CodCBO FROM CES_CARGO, EMPRESA_DESCRITOR WHERE dcrCodEmpresa = ? AND CodEmpresa = dcrCodEmpCargo AND CodCargo = ?",
                                                 "" & pEmp, "" & pCodCargo)
        If Not rs.EOF Then
            If Trim("" & rs.Fields("CodCBO").Value) <> "" Then CR_f76GetCodCBO = Trim("" & rs.Fields("CodCBO").Value)
        End If
        rs.Close()
        Exit Function
Erro_CBO:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca CBO do Cargo", 0)
    End Function

    ''' <summary>Group of a schedule (RGL_HORARIO.CodGrupo) in the company's schedules; "" when none.</summary>
    Public Function CR_f76GetCodGrupoHorario(ByVal pEmp As String, ByVal pCodHorario As String) As String
        CR_f76GetCodGrupoHorario = ""
        On Error GoTo Erro_Grupo
        Dim rs As ADODB.Recordset = fConsulta("SELECT CodGrupo FROM RGL_HORARIO WHERE CodEmpresa = ? AND CodHorario = ?", "" & pEmp, "" & pCodHorario)
        If Not rs.EOF Then CR_f76GetCodGrupoHorario = Trim("" & rs.Fields("CodGrupo").Value)
        rs.Close()
        Exit Function
Erro_Grupo:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Grupo do Horário", 0)
    End Function

    ''' <summary>Schedule of a person (PESSOA_FIS_FUNC.pffCodHorario); "" when none.</summary>
    Public Function CR_f76GetCodHorario(ByVal pCodPessoa As Integer) As String
        CR_f76GetCodHorario = ""
        On Error GoTo Erro_Horario
        Dim rs As ADODB.Recordset = fConsulta("SELECT pffCodHorario FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = ?", pCodPessoa)
        If Not rs.EOF Then CR_f76GetCodHorario = Trim("" & rs.Fields("pffCodHorario").Value)
        rs.Close()
        Exit Function
Erro_Horario:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Horário da Pessoa", 0)
    End Function

End Class
