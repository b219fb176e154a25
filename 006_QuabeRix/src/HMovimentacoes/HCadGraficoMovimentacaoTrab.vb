' Reads, checks, inserts and deletes rows of the table RGL_GRAF_MOV_TRAB over an ADODB connection.
' Rows are keyed by company code, person code, branch number and, when the table has that column,
' station number. The constructor checks once for the NroEstacao column, and every statement then
' includes or omits that column to match. Each public method first needs a connection and a
' database type other than -1; on that failure or any exception it passes the error to
' CR77Lib.oErr.CR_ExibeErros and sets Retorno to 2. Salva calls BuscaChave and inserts only when
' no row matches. SalvaDireto collects INSERT statements in a buffer the caller holds and runs
' them in batches.
Namespace HMovimentacoes

Public Class HCadGraficoMovimentacaoTrab
    Private mvarChaveExiste As Boolean = False
    Private mvarBuscaChave As Boolean = False
    Private oCon As ADODB.Connection = Nothing
    Private mvarDset As ADODB.Recordset = Nothing
    Private mvarRetorno As Short
    Private mvarTotalSet As Boolean
    Private mvarOrdemSet As Short
    ''' <summary>
    ''' -1 means no database type was given; every method tests for it and refuses to run, so the
    ''' constructor or TipoBanco must supply a real value.
    ''' </summary>
    Private mvarTipoBanco As Short = -1

    ''' <summary>
    ''' Fixed at construction; each SELECT, INSERT and DELETE adds the NroEstacao column only when
    ''' this is True, so tables with and without the column both work.
    ''' </summary>
    Private mExisteNroEstacao As Boolean

    ''' <summary>
    ''' The column check runs once here, so a column added to the table later is only seen by a new
    ''' instance.
    ''' </summary>
    Public Sub New(ByVal pCon As ADODB.Connection, ByVal pTipoBanco As Short)
        oCon = pCon
        mvarTipoBanco = pTipoBanco
        If CR77Lib.oModObj.CR_f77ExisteColunaTabela("RGL_GRAF_MOV_TRAB", "NroEstacao") Then
            mExisteNroEstacao = True
        End If
    End Sub

    ''' <summary>
    ''' Assigning a connection through this property also sets the TotalSet flag to True.
    ''' </summary>
    Public Property BD() As ADODB.Connection
        Get
            BD = oCon
        End Get
        Set(ByVal Value As ADODB.Connection)
            oCon = Value
            mvarTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Holds 2 after any failed guard or caught exception.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mvarOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a new object filled from the first matching row; when nothing matches, or a guard or
    ''' error stops the method early, the caller gets the new object with no fields copied.
    ''' </summary>
    Public Function Carrega(ByVal pGrafMovTrab As HGraficoMovimentacaoTrab) As HGraficoMovimentacaoTrab
        Dim lSql As String, lDr As ADODB.Recordset
        Dim lGrafMovTrab As New HGraficoMovimentacaoTrab

        Try
            If oCon Is Nothing Then
                Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            lSql = "SELECT * FROM RGL_GRAF_MOV_TRAB"

            lSql = lSql & " WHERE "
            ' Single quotes in the company code are doubled so the value stays inside its SQL
            ' string literal.
            lSql = lSql & " CodEmpresa ='" & Replace(pGrafMovTrab.CodEmpresa, "'", "''") & "'"
            lSql = lSql & " AND CodPessoa = " & pGrafMovTrab.CodPessoa
            lSql = lSql & " AND NroFilial = " & pGrafMovTrab.NroFilial

            ' The station number takes part in the key only when the column exists; otherwise the
            ' first row for company, person and branch is used.
            If mExisteNroEstacao Then
                lSql = lSql & " AND NroEstacao = " & pGrafMovTrab.NroEstacao
            End If
            lDr = oCon.Execute(lSql, , 0)

            ' Only the first row is read, even if the WHERE clause matches several.
            If lDr.EOF = False Then
                With lGrafMovTrab
                    ' Concatenating with an empty string turns a database Null into "".
                    .CodEmpresa = "" & lDr.Fields("CodEmpresa").Value
                    ' Prefixing "0" makes Null read as 0 after the implicit numeric conversion;
                    ' for example, a value of 5 becomes "05", which converts to 5.
                    .NroFilial = 0 & lDr.Fields("NroFilial").Value
                    .CodLotacao = "" & lDr.Fields("CodLotacao").Value
                    .CodPessoa = 0 & lDr.Fields("CodPessoa").Value
                    .NomeColab = "" & lDr.Fields("NomeColab").Value

                    ' Reset first so the object has a station number of 0 when the column is
                    ' absent.
                    .NroEstacao = 0
                    If mExisteNroEstacao Then
                        .NroEstacao = 0 & lDr.Fields("NroEstacao").Value
                    End If
                End With
            End If
            lDr.Close()

        Catch ex As Exception
            Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbNewLine & ex.StackTrace, vbCritical, "Graf. Movimentação Trab - " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 0)
            mvarRetorno = 2
        End Try

        Carrega = lGrafMovTrab
    End Function

    ' Verifica se o registro existe
    Public Function BuscaChave(ByVal pGrafMovTrab As HGraficoMovimentacaoTrab) As Boolean
        ' Returns True when at least one row matches the same key Carrega uses. A guard exit or a
        ' caught exception leaves the Boolean result at its default, False.
        Dim lSql As String, lDr As ADODB.Recordset

        Try
            If oCon Is Nothing Then
                Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If mvarTipoBanco = -1 Then
                Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            lSql = "SELECT * FROM RGL_GRAF_MOV_TRAB"

            lSql = lSql & " WHERE "
            lSql = lSql & " CodEmpresa ='" & Replace(pGrafMovTrab.CodEmpresa, "'", "''") & "'"
            lSql = lSql & " AND CodPessoa = " & pGrafMovTrab.CodPessoa
            lSql = lSql & " AND NroFilial = " & pGrafMovTrab.NroFilial
            If mExisteNroEstacao Then
                lSql = lSql & " AND NroEstacao = " & pGrafMovTrab.NroEstacao
            End If

            lDr = oCon.Execute(lSql, , 0)
            If lDr.EOF = False Then
                lDr.Close()
                BuscaChave = True
                Exit Function
            End If
            lDr.Close()


            BuscaChave = False
        Catch ex As Exception
            Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbNewLine & ex.StackTrace, vbCritical, "Graf. Movimentação Trab - " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 0)
            mvarRetorno = 2
        End Try
    End Function

    ' Salva o registro
    Public Sub Salva(ByVal pGrafMovTrab As HGraficoMovimentacaoTrab)
        Dim lSql As String

        Try
            If oCon Is Nothing Then
                Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Sub
            End If

            If mvarTipoBanco = -1 Then
                Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Sub
            End If

            ' Existing rows are left unchanged, so this only inserts. A BuscaChave failure also
            ' yields False, so the insert is still attempted in that case.
            If BuscaChave(pGrafMovTrab) = False Then
                lSql = "INSERT INTO RGL_GRAF_MOV_TRAB("
                lSql = lSql & "CodEmpresa, "
                lSql = lSql & "CodPessoa, "
                lSql = lSql & "NroFilial, "
                lSql = lSql & "NomeColab, "
                lSql = lSql & "CodLotacao"

                If mExisteNroEstacao Then
                    lSql = lSql & ", NroEstacao"
                End If

                lSql = lSql & ") VALUES ("
                lSql = lSql & "'" & Replace(pGrafMovTrab.CodEmpresa, "'", "''") & "',"
                lSql = lSql & pGrafMovTrab.CodPessoa & ","
                lSql = lSql & pGrafMovTrab.NroFilial & ","
                lSql = lSql & "'" & Replace(pGrafMovTrab.NomeColab, "'", "''") & "',"
                lSql = lSql & "'" & Replace(pGrafMovTrab.CodLotacao, "'", "''") & "'"

                If mExisteNroEstacao Then
                    lSql = lSql & " , " & pGrafMovTrab.NroEstacao
                End If

                lSql = lSql & ")"

                oCon.Execute(lSql)
            End If
        Catch ex As Exception
            Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbNewLine & ex.StackTrace, vbCritical, "Graf. Movimentação Trab - " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 0)
            mvarRetorno = 2
        End Try

    End Sub

    ' Gera o SQL de Dinâmica Relacional direto
    Public Function SalvaDireto(ByRef pSqlDr As String, ByVal pGrafMovTrab As HGraficoMovimentacaoTrab, ByRef pControleQuebra As Integer, ByVal pModo As Integer) As Integer
        ' pSqlDr and pControleQuebra belong to the caller and carry the pending batch and its
        ' statement count between calls. pModo 1 adds one INSERT, and pModo 9 flushes whatever is
        ' pending.
        Dim lSql As String = "", lDr As ADODB.Recordset = New ADODB.Recordset

        Try
            If oCon Is Nothing Then
                Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If mvarTipoBanco = -1 Then
                Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            ' Final do Processamento - Executa o restante do que está no pSqlDr
            If pModo = 9 Then
                ' For Oracle, a buffer that holds only "Begin " has nothing to run; otherwise "
                ' End;" closes the block before it is executed, and the buffer is then reopened
                ' with "Begin " for the next batch.
                If mvarTipoBanco = 1 Then     ' Oracle
                    If Trim(pSqlDr) <> "" And UCase(Trim(pSqlDr)) <> "BEGIN" Then
                        If mvarTipoBanco = 1 Then
                            pSqlDr = pSqlDr & " End;"
                        End If

                        oCon.Execute(pSqlDr)
                    End If

                    pSqlDr = ""
                    If mvarTipoBanco = 1 Then
                        pSqlDr = "Begin "
                    End If

                    pControleQuebra = 0
                    Exit Function
                Else
                    ' For other database types the buffer is a plain list of ";"-separated
                    ' statements, run as is and then cleared.
                    If Trim(pSqlDr) <> "" Then
                        oCon.Execute(pSqlDr)
                    End If
                    pSqlDr = ""
                    pControleQuebra = 0
                    Exit Function
                End If
            End If

            ' An Oracle batch is wrapped as "Begin stmt1;stmt2; End;", so an empty buffer is
            ' opened first.
            If mvarTipoBanco = 1 And Trim(pSqlDr) = "" Then
                pSqlDr = "Begin "
            End If

            ' Only mode 1 builds a statement; any other mode leaves lSql empty.
            Select Case pModo
                Case 1
                    lSql = "INSERT INTO RGL_GRAF_MOV_TRAB("
                    lSql = lSql & "CodEmpresa, "
                    lSql = lSql & "CodPessoa, "
                    lSql = lSql & "NroFilial, "
                    lSql = lSql & "NomeColab, "
                    lSql = lSql & "CodLotacao"
                    If mExisteNroEstacao Then
                        lSql = lSql & ", NroEstacao"
                    End If
                    lSql = lSql & ") VALUES ("

                    lSql = lSql & "'" & Replace(pGrafMovTrab.CodEmpresa, "'", "''") & "',"
                    lSql = lSql & pGrafMovTrab.CodPessoa & ","

                    lSql = lSql & pGrafMovTrab.NroFilial & ","
                    lSql = lSql & "'" & Replace(pGrafMovTrab.NomeColab, "'", "''") & "',"

                    lSql = lSql & "'" & Replace(pGrafMovTrab.CodLotacao, "'", "''") & "'"

                    If mExisteNroEstacao Then
                        lSql = lSql & " ," & pGrafMovTrab.NroEstacao
                    End If

                    lSql = lSql & ")"
            End Select

            ' Only types 1 and 2 batch; any other type runs the statement at once and leaves the
            ' buffer and counter untouched.
            If mvarTipoBanco <> 1 And mvarTipoBanco <> 2 Then
                oCon.Execute(lSql)
                Exit Function
            End If

            ' The statement is appended to the pending batch instead of being executed here.
            pSqlDr = pSqlDr & lSql

            ' After the 49th appended statement the count is 49 and the method returns with a
            ' trailing ";". The 50th call reaches 50, closes the block and executes all 50
            ' statements together.
            pControleQuebra = pControleQuebra + 1
            If pControleQuebra < 50 Then
                pSqlDr = pSqlDr & ";"
                Exit Function
            End If

            ' Fecha o Procedimento
            pSqlDr = pSqlDr & ";"

            ' The closing " End;" is needed only for the Oracle block opened with "Begin ".
            If mvarTipoBanco = 1 Then     ' Oracle
                pSqlDr = pSqlDr & " End;"
            End If

            oCon.Execute(pSqlDr)

            pSqlDr = ""

            ' The buffer and counter are reset so the next call starts a new batch.
            If mvarTipoBanco = 1 Then
                pSqlDr = "Begin "
            End If

            pControleQuebra = 0
        Catch ex As Exception
            Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbNewLine & ex.StackTrace, vbCritical, "Graf. Movimentação Trab - " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 0)
            mvarRetorno = 2
        End Try

    End Function

    ' Faz Exclusão de Registros
    Public Sub Exclui(ByVal pCodEmpresa As String, ByVal pNroEstacao As Long)
        ' Deletes by company only, plus station when the column exists; person code and branch
        ' number are not part of the filter.
        Dim lSql As String

        Try
            If oCon Is Nothing Then
                Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Sub
            End If

            If mvarTipoBanco = -1 Then
                Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 1)
                mvarRetorno = 2
                Exit Sub
            End If

            lSql = "DELETE FROM RGL_GRAF_MOV_TRAB"

            lSql = lSql & " WHERE "
            lSql = lSql & " CodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
            ' Without the NroEstacao column, every row of the company is deleted whatever
            ' pNroEstacao holds.
            If mExisteNroEstacao Then
                lSql = lSql & " AND NroEstacao = " & pNroEstacao
            End If

            oCon.Execute(lSql)
        Catch ex As Exception
            Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & vbNewLine & ex.StackTrace, vbCritical, "Graf. Movimentação Trab - " & System.Reflection.MethodInfo.GetCurrentMethod.Name, 0)
            mvarRetorno = 2
        End Try
    End Sub

End Class

End Namespace
