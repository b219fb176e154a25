' Keeps one ADODB connection per connection string in a module-wide dictionary. It builds text
' commands whose "?" markers are filled, in order, from the values passed. Conexao hands out the
' cached connection or opens a new client-side one. Comando turns each value into a typed
' parameter, and Consulta, Executa and Valor run that command. Valor reads a single cell and then
' closes its recordset.
Namespace CRLibFAD80

    ''' <summary>
    ''' Data access shared by the libraries: one open connection per connection string, and
    ''' statements whose values go as "?" parameters.
    ''' </summary>
    Friend Module modAcessoDados

        ''' <summary>
        ''' Keyed by the exact connection string, so two strings that differ only in spacing or case
        ''' get separate connections; every caller in the process shares this cache.
        ''' </summary>
        Private ReadOnly mConexoes As New Dictionary(Of String, ADODB.Connection)

        ''' <summary>The open connection for pStrConexao (default: the program's), opened on first use.</summary>
        Friend Function Conexao(Optional ByVal pStrConexao As String = Nothing) As ADODB.Connection
            If String.IsNullOrEmpty(pStrConexao) Then pStrConexao = CRSql80.modSisAppManager.CR_StrConexao
            If String.IsNullOrEmpty(pStrConexao) Then Err.Raise(1002, "CRCore80", "Conexão com o banco de dados não definida.")
            Dim oCnx As ADODB.Connection = Nothing
            ' A cached connection that is no longer open is not reused: a new one is opened and
            ' overwrites its entry under the same key.
            If mConexoes.TryGetValue(pStrConexao, oCnx) AndAlso oCnx.State = ADODB.ObjectStateEnum.adStateOpen Then Return oCnx
            oCnx = New ADODB.Connection
            oCnx.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            oCnx.Open(pStrConexao, "", "", ADODB.ConnectOptionEnum.adConnectUnspecified)
            mConexoes(pStrConexao) = oCnx
            Return oCnx
        End Function

        Private Function Comando(ByVal pCnx As ADODB.Connection, ByVal pSQL As String, ByVal pValores As Object()) As ADODB.Command
            Dim oCmd As New ADODB.Command
            oCmd.ActiveConnection = pCnx
            oCmd.CommandText = pSQL
            oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            ' Parameters are appended in the order of pValores, so that order must match the order
            ' of the "?" markers in pSQL.
            For Each v As Object In pValores
                Dim iTipo As ADODB.DataTypeEnum = ADODB.DataTypeEnum.adVarChar
                Dim iTam As Integer = 0
                If TypeOf v Is Short OrElse TypeOf v Is Integer OrElse TypeOf v Is Byte Then
                    iTipo = ADODB.DataTypeEnum.adInteger
                ElseIf TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then
                    iTipo = ADODB.DataTypeEnum.adDouble
                ElseIf TypeOf v Is Date Then
                    iTipo = ADODB.DataTypeEnum.adDBTimeStamp
                Else
                    ' Any other value goes as text sized to its length, at least 1. For example,
                    ' "01" gives adVarChar of size 2, and Nothing becomes DBNull with size 1.
                    If v Is Nothing Then v = DBNull.Value
                    iTam = Math.Max(1, Len("" & If(IsDBNull(v), "", v)))
                End If
                oCmd.Parameters.Append(oCmd.CreateParameter("", iTipo, ADODB.ParameterDirectionEnum.adParamInput, iTam, v))
            Next
            Return oCmd
        End Function

        ''' <summary>Runs a SELECT with "?" parameters.</summary>
        Friend Function Consulta(ByVal pCnx As ADODB.Connection, ByVal pSQL As String, ByVal ParamArray pValores As Object()) As ADODB.Recordset
            Return Comando(pCnx, pSQL, pValores).Execute()
        End Function

        ''' <summary>Runs an INSERT/UPDATE/DELETE with "?" parameters.</summary>
        Friend Sub Executa(ByVal pCnx As ADODB.Connection, ByVal pSQL As String, ByVal ParamArray pValores As Object())
            Comando(pCnx, pSQL, pValores).Execute()
        End Sub

        ''' <summary>First column of the first row, or Nothing.</summary>
        Friend Function Valor(ByVal pCnx As ADODB.Connection, ByVal pSQL As String, ByVal ParamArray pValores As Object()) As Object
            Dim oRs As ADODB.Recordset = Consulta(pCnx, pSQL, pValores)
            Try
                ' The Finally closes the recordset on this early return as well, and on the normal
                ' path only after the value has been read.
                If oRs.EOF Then Return Nothing
                Return oRs.Fields(0).Value
            Finally
                oRs.Close()
            End Try
        End Function

    End Module

End Namespace
