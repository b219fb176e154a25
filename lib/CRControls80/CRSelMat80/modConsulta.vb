' Runs a text command on an ADO connection with positional ? parameters, where each value in
' pValores fills the next marker in order, and turns field values into trimmed strings.
Namespace CRSelMat80

    ''' <summary>Reads with the values passed as parameters of the command (the ? markers, in order).</summary>
    Friend Module modConsulta

        Friend Function fAbre(ByVal pConexao As ADODB.Connection, ByVal pSql As String, ByVal ParamArray pValores() As Object) As ADODB.Recordset
            Dim cmd As New ADODB.Command()
            cmd.ActiveConnection = pConexao
            cmd.CommandText = pSql
            cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            For i As Integer = 0 To pValores.Length - 1
                ' Strings go as adVarChar sized by their length, with an empty string still given
                ' size 1; every other value is sent as a 4-byte adInteger.
                If TypeOf pValores(i) Is String Then
                    cmd.Parameters.Append(cmd.CreateParameter("p" & i, ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(pValores(i))), pValores(i)))
                Else
                    cmd.Parameters.Append(cmd.CreateParameter("p" & i, ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, pValores(i)))
                End If
            Next
            Return cmd.Execute()
        End Function

        Friend Function fTexto(ByVal pValor As Object) As String
            ' Nothing and DBNull both read as an empty string; other values are converted and
            ' trimmed.
            If pValor Is Nothing OrElse IsDBNull(pValor) Then Return ""
            Return Trim(CStr(pValor))
        End Function

    End Module

End Namespace
