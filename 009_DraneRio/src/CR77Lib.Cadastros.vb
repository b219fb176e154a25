Option Strict Off
Option Explicit On

Partial Friend Module CR77Lib

    ''' <summary>The save mode the data classes compare pModo with (o77GpsMapa.Salva): 1 includes.</summary>
    Public Enum Modo
        Incluir = 1
    End Enum

    ''' <summary>
    ''' The report side of CR_GetSqlAplRestricao: a selection-formula condition keeping only the
    ''' branches (pCmpFilial) and lotações (pCmpLotacao) the user's profiles allow in company
    ''' pCodEmp, for restriction type pTipoRestricao (2 branch, 3 branch and lotação), as
    ''' " AND {field} IN [...]" lists read from the profiles; "" for no restriction.
    ''' </summary>
    Public Function CR_GetSqlRelRestricao(ByVal pCodEmp As String, ByVal pCmpFilial As String, ByVal pCmpLotacao As String, ByVal pTipoRestricao As Short) As String
        Dim sSql As String = ""

        If pTipoRestricao >= 2 And pCmpFilial <> "" Then
            sSql = sSql & " AND " & pCmpFilial & " IN [" & fListaPerfil("SELECT DISTINCT PF.NroFilial AS Valor FROM SIS_PERFIL_FILIAL PF, SIS_USUARIO_PERFIL UP WHERE UP.CodUsuario = ? AND UP.CodPerfil = PF.CodPerfil AND PF.CodEmpresa = ?", pCodEmp, False) & "]"
        End If
        If pTipoRestricao >= 3 And pCmpLotacao <> "" Then
            sSql = sSql & " AND " & pCmpLotacao & " IN [" & fListaPerfil("SELECT DISTINCT PL.CodLotacao AS Valor FROM SIS_PERFIL_LOTACAO PL, SIS_USUARIO_PERFIL UP WHERE UP.CodUsuario = ? AND UP.CodPerfil = PL.CodPerfil AND PL.CodEmpresa = ?", pCodEmp, True) & "]"
        End If
        CR_GetSqlRelRestricao = sSql
    End Function

    ' The values the user's profiles allow, comma separated (quoted when pTexto); one that matches
    ' nothing when the profiles allow none.
    Private Function fListaPerfil(ByVal pSQL As String, ByVal pCodEmp As String, ByVal pTexto As Boolean) As String
        Dim oCmd As New ADODB.Command
        Dim oRs As ADODB.Recordset
        Dim sLista As String = ""

        oCmd.ActiveConnection = HSIS.BDConexao
        oCmd.CommandText = pSQL
        oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(HSIS.UsrNome & "")), UCase(HSIS.UsrNome & "")))
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(pCodEmp & "")), pCodEmp & ""))
        oRs = oCmd.Execute()
        Do While Not oRs.EOF
            sLista = sLista & If(sLista = "", "", ",") & If(pTexto, "'" & Replace(Trim(oRs.Fields("Valor").Value & ""), "'", "''") & "'", CStr(oRs.Fields("Valor").Value))
            oRs.MoveNext()
        Loop
        oRs.Close()
        If sLista = "" Then sLista = If(pTexto, "''", "-1")
        fListaPerfil = sLista
    End Function

End Module
