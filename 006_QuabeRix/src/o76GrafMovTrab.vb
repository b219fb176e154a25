''' <summary>
''' Reads and writes rows of RGL_GRAF_MOV_TRAB, or of RGL_GRAF_MOV_TRAB_TMP when a method gets pTemp
''' True, keyed by company, person and branch, plus NroEstacao when the constructor finds that
''' column. A caller sets BDClasse and BDConexao, fills the key properties, and then calls MontaSet
''' and LeProximo to read rows into the properties, BuscaChave to test whether a row exists, Salva
''' or Exclui to write, or SalvaDireto to queue inserts. Each method writes SQL with $[...] and %
''' markers, passes it through oSQL.CR_Traduz and runs the resulting CR_SQLGerado on mCnx. Errors
''' are shown through oErr.CR_ExibeErros, and Retorno is set to 0 on success, 1 when no row is left,
''' or 2 on error.
''' </summary>
Friend Class o76GrafMovTrab
    Implements IDisposable
    Private Const ctObj As String = "o76GrafMovTrab"

    ''' <summary>
    ''' Result of the latest BuscaChave lookup: True when it found at least one matching row.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Set True only by a BuscaChave call on the main table that completes; errors and early exits
    ''' leave it False.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    Private mCnx As ADODB.Connection = Nothing
    Private mDset As ADODB.Recordset = Nothing
    Private mRetorno As Short
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means no database type has been set, and MontaSet and BuscaChave then stop with error
    ''' 1020. Types 1 and 2 make SalvaDireto queue statements. Type 1 also wraps each queued batch
    ''' in "Begin " ... "End;".
    ''' </summary>
    Private mTipoBanco As Short = -1
    Private mCodEmpresa As String = "" 'String (5)
    Private mCodPessoa As Integer 'Long
    Private mNroFilial As Short 'Integer
    Private mNomeColab As String = "" 'varchar(50)
    Private mCodLotacao As String = "" 'varchar(30)

    ''' <summary>
    ''' Decided once in the constructor. Every statement mentions NroEstacao only when this is True.
    ''' </summary>
    Private mExisteNroEstacao As Boolean
    ''' <summary>
    ''' Concatenated as-is after a % marker in every statement that filters or inserts NroEstacao.
    ''' </summary>
    Private mNroEstacao As String 'Decimal(3,0)
    ''' <summary>
    ''' Number of statements queued in SqlDr since the last flush or reset.
    ''' </summary>
    Private mControleQuebra As Integer
    ''' <summary>
    ''' Buffer of translated INSERT statements, separated by ";", that SalvaDireto executes
    ''' together.
    ''' </summary>
    Private SqlDr As String = ""

    Public Property NroEstacao() As String
        Get
            NroEstacao = mNroEstacao
        End Get
        Set(ByVal Value As String)
            mNroEstacao = Value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public Property CodLotacao() As String
        Get
            CodLotacao = mCodLotacao
        End Get
        Set(ByVal Value As String)
            mCodLotacao = Value
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public Property NomeColab() As String
        Get
            NomeColab = mNomeColab
        End Get
        Set(ByVal Value As String)
            mNomeColab = Value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection also resets the batch counter. SqlDr is restarted only for
            ' type 1, so a type 2 buffer keeps anything queued before.
            mTotalSet = True
            mControleQuebra = 0
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If

        End Set
    End Property

    ''' <summary>
    ''' The assigned value is ignored. Setting this property only resets the counter and, for type
    ''' 1, restarts the buffer.
    ''' </summary>
    Public WriteOnly Property InicSqlDireto() As Short
        Set(ByVal Value As Short)
            mControleQuebra = 0
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Closes any previous recordset and selects the rows that match the current key. It then loads
    ''' the first row into the properties through sMoveDados. When no row matches, Retorno becomes 1
    ''' and the properties keep their earlier values.
    ''' </summary>
    Public Sub MontaSet(Optional ByVal pTemp As Boolean = False)
        On Error GoTo Erro_MontaSet
        Dim sSql As String = ""

        ' A missing connection (error 1002) or an unset database type (error 1020) sets Retorno to
        ' 2 before any query runs.
        If (Not mCnx Is Nothing) Then
            If mTipoBanco = -1 Then
                Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
                mRetorno = 2
                Exit Sub
            End If
        Else
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        If Not mDset Is Nothing Then
            If mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
        End If
        mDset = Nothing
        mDset = New ADODB.Recordset
        sSql = "SELECT * FROM RGL_GRAF_MOV_TRAB" & If(pTemp, "_TMP", "")
        sSql = sSql & " WHERE "
        ' String values go inside $[...] and numbers after %. These are the markers that CR_Traduz
        ' receives.
        sSql = sSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND CodPessoa = %" & CStr(mCodPessoa)
        sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)

        If mExisteNroEstacao Then
            sSql = sSql & " AND NroEstacao = %" & mNroEstacao
        End If

        Dim mvarSql As CRSql80.CRSql = oSQL
        If mvarSql.CR_Traduz(sSql, False) Then
            Me.mDset = mCnx.Execute(mvarSql.CR_SQLGerado, , 0)
        Else
            Call oErr.CR_ExibeErros(1019, mvarSql.CR_MsgErro & vbNewLine & mvarSql.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If
        mvarSql = Nothing

        ' EOF on a fresh result means no row matched, so sMoveDados is skipped.
        If Me.mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        Call sMoveDados()
        Exit Sub
Erro_MontaSet:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Returns True when at least one row matches the current key fields. It uses its own recordset
    ''' and closes it at Fim_BuscaChave, so mDset and the properties stay untouched. When
    ''' translation fails or an error is raised, it returns False.
    ''' </summary>
    Public Function BuscaChave(Optional ByVal pTemp As Boolean = False) As Boolean
        On Error GoTo Erro_BuscaChave
        Dim sSql As String = ""
        Dim hSet As ADODB.Recordset
        mBuscaChave = False
        BuscaChave = False

        If (Not mCnx Is Nothing) Then
            If mTipoBanco = -1 Then
                Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
                Exit Function
            End If
        Else
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If
        sSql = "SELECT * FROM RGL_GRAF_MOV_TRAB" & If(pTemp, "_TMP", "")
        sSql = sSql & " WHERE "
        sSql = sSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND CodPessoa = %" & CStr(mCodPessoa)
        sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)

        If mExisteNroEstacao Then
            sSql = sSql & " AND NroEstacao = %" & mNroEstacao
        End If

        Dim mvarSql As CRSql80.CRSql = oSQL
        If mvarSql.CR_Traduz(sSql, False) Then
            hSet = mCnx.Execute(mvarSql.CR_SQLGerado, , 0)
        Else
            Call oErr.CR_ExibeErros(1019, mvarSql.CR_MsgErro & vbNewLine & mvarSql.CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
            GoTo Fim_BuscaChave
        End If
        mvarSql = Nothing

        If hSet.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' The return value is the same for both tables. Only a lookup on the main table marks
        ' mBuscaChave.
        If Not pTemp Then
            mBuscaChave = True
            BuscaChave = mChaveExiste
        End If
Fim_BuscaChave:
        ' hSet is still Nothing when translation failed before Execute, so the check guards the
        ' Close.
        If Not hSet Is Nothing Then
            If hSet.State <> ADODB.ObjectStateEnum.adStateClosed Then hSet.Close()
        End If
        hSet = Nothing
        Exit Function
Erro_BuscaChave:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Fim_BuscaChave
    End Function

    ''' <summary>
    ''' pModo 1 inserts a row and any other value updates NomeColab and CodLotacao of the row
    ''' matching the key. The key columns appear only in the WHERE clause, so an update never
    ''' changes them.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short, Optional ByVal pTemp As Boolean = False)
        On Error GoTo Erro_Salva
        Dim sSql As String = ""

Retry:
Select Case pModo
            Case 1
                sSql = "INSERT INTO RGL_GRAF_MOV_TRAB" & If(pTemp, "_TMP", "") & " ("
                sSql = sSql & "CodEmpresa,"
                sSql = sSql & "CodPessoa,"
                sSql = sSql & "NroFilial,"
                sSql = sSql & "NomeColab, CodLotacao"

                If mExisteNroEstacao Then
                    sSql = sSql & ", NroEstacao"
                End If

                sSql = sSql & ") VALUES ("
                sSql = sSql & "$[" & mCodEmpresa & "],"
                sSql = sSql & "%" & CStr(mCodPessoa) & ","
                sSql = sSql & "%" & CStr(mNroFilial) & ","
                sSql = sSql & "$[" & mNomeColab & "],"
                sSql = sSql & "$[" & mCodLotacao & "]"

                If mExisteNroEstacao Then
                    sSql = sSql & ",%" & mNroEstacao
                End If

                sSql = sSql & ")"
            Case Else
                sSql = "UPDATE RGL_GRAF_MOV_TRAB" & If(pTemp, "_TMP", "") & " SET "
                sSql = sSql & "NomeColab =$[" & mNomeColab & "],"
                sSql = sSql & "CodLotacao =$[" & mCodLotacao & "]"
                sSql = sSql & " WHERE "
                sSql = sSql & " CodEmpresa =$[" & mCodEmpresa & "]"
                sSql = sSql & " AND CodPessoa = %" & CStr(mCodPessoa)
                sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
                If mExisteNroEstacao Then
                    sSql = sSql & " AND NroEstacao = %" & mNroEstacao
                End If
        End Select

        Dim mvarSql As CRSql80.CRSql = oSQL
        If mvarSql.CR_Traduz(sSql, False) Then
            mCnx.Execute(mvarSql.CR_SQLGerado)
        Else
            Call oErr.CR_ExibeErros(1019, mvarSql.CR_MsgErro & vbNewLine & mvarSql.CR_SQLGerado, vbCritical, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If
        mvarSql = Nothing

        mRetorno = 0
Fim_Salva:
        Exit Sub
Erro_Salva:
        ' When the user picks Retry, the whole statement is rebuilt from the current fields and
        ' executed again.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then
            Resume Retry
        End If
        mRetorno = 2
        Resume Fim_Salva
    End Sub

    ''' <summary>
    ''' Queues inserts for database types 1 and 2 and runs them in batches of 80 statements; other
    ''' types execute each insert at once. Calling it with pModo 9 flushes whatever is queued.
    ''' sSqlDrAnt keeps the buffer as it was before this call, so a failed flush can be retried
    ''' without the statements being duplicated.
    ''' </summary>
    Public Sub SalvaDireto(ByVal pModo As Short, Optional ByVal pTemp As Boolean = False)
        On Error GoTo Erro_SalvaDireto
        Dim sSql As String = ""
        Dim sSqlDrAnt As String = SqlDr

        If pModo = 9 Then
            If mTipoBanco = 1 Or mTipoBanco = 2 Then
                ' A buffer that is empty or holds only "Begin " has nothing queued, so no
                ' statement is sent.
                If Not Trim(SqlDr) = "" And Not UCase(Trim(SqlDr)) = "BEGIN" Then
                    Dim sLote As String = SqlDr
                    ' For type 1, a buffer such as "Begin INSERT ...;INSERT ...;" becomes "Begin
                    ' INSERT ...;INSERT ...;End;" and is sent as a single block.
                    If mTipoBanco = 1 Then
                        sLote &= "End;"
                    End If
                    mCnx.Execute(sLote, , -1)
                End If
                mRetorno = 0
                SqlDr = ""
                If mTipoBanco = 1 Then
                    SqlDr = "Begin "
                End If
                mControleQuebra = 0
                Exit Sub
            Else
                mRetorno = 0
                SqlDr = ""
                mControleQuebra = 0
                Exit Sub
            End If
        End If

RetrySalvaDireto:
        ' Only pModo 1 builds a statement here.
        Select Case pModo

            Case 1
                sSql = "INSERT INTO RGL_GRAF_MOV_TRAB" & If(pTemp, "_TMP", "") & " ("
                sSql = sSql & "CodEmpresa,"
                sSql = sSql & "CodPessoa,"
                sSql = sSql & "NroFilial,"
                sSql = sSql & "NomeColab, CodLotacao"
                If mExisteNroEstacao Then
                    sSql = sSql & ", NroEstacao"
                End If
                sSql = sSql & ") VALUES ("
                sSql = sSql & "$[" & mCodEmpresa & "],"
                sSql = sSql & "%" & CStr(mCodPessoa) & ","
                sSql = sSql & "%" & CStr(mNroFilial) & ","
                sSql = sSql & "$[" & mNomeColab & "],"
                sSql = sSql & "$[" & mCodLotacao & "]"
                If mExisteNroEstacao Then
                    sSql = sSql & ",%" & mNroEstacao
                End If
                sSql = sSql & ")"
        End Select

        If mTipoBanco = 1 Or mTipoBanco = 2 Then
            Dim mvarSql As CRSql80.CRSql = oSQL
            If mvarSql.CR_Traduz(sSql, False) Then
                SqlDr &= mvarSql.CR_SQLGerado
            Else
                Call oErr.CR_ExibeErros(1019, mvarSql.CR_MsgErro & vbNewLine & mvarSql.CR_SQLGerado, vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

            mvarSql = Nothing

            ' Statements 1 to 79 are only appended with a trailing ";". The 80th triggers the
            ' flush below, so each batch holds 80 inserts.
            mControleQuebra += 1
            If mControleQuebra < 80 Then
                SqlDr &= ";"
                mRetorno = 0
                Exit Sub
            Else
                Dim sLote As String = SqlDr & ";"
                If mTipoBanco = 1 Then
                    sLote &= "End;"
                End If
                ' The buffer and counter go back to their state before this call, before Execute
                ' runs. If Execute raises, Retry re-appends this insert once, and giving up leaves
                ' the 79 earlier statements queued.
                SqlDr = sSqlDrAnt
                mControleQuebra -= 1
                mCnx.Execute(sLote, , -1)

                ' After a successful flush the buffer starts empty, or with "Begin " for type 1.
                SqlDr = ""
                If mTipoBanco = 1 Then
                    SqlDr = "Begin "
                End If
                mControleQuebra = 0
            End If
        Else
            Dim mvarSql As CRSql80.CRSql = oSQL
            If mvarSql.CR_Traduz(sSql, False) Then
                mCnx.Execute(mvarSql.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, mvarSql.CR_MsgErro & vbNewLine & mvarSql.CR_SQLGerado, vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            mvarSql = Nothing
        End If

        mRetorno = 0
Fim_SalvaDireto:
        Exit Sub
Erro_SalvaDireto:
        ' Retry resumes at RetrySalvaDireto and rebuilds the insert from the current fields.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then
            Resume RetrySalvaDireto
        End If
        mRetorno = 2
        Resume Fim_SalvaDireto
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields. A NULL string column becomes "" and a NULL
    ''' numeric column becomes 0.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Erro_MoveDados
        If Me.mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If Me.mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsDBNull(Me.mDset.Fields("CodEmpresa").Value) = True Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = Me.mDset.Fields("CodEmpresa").Value
        End If
        If IsDBNull(Me.mDset.Fields("CodPessoa").Value) = True Then
            mCodPessoa = 0
        Else
            mCodPessoa = Me.mDset.Fields("CodPessoa").Value
        End If
        If IsDBNull(Me.mDset.Fields("NroFilial").Value) = True Then
            mNroFilial = 0
        Else
            mNroFilial = Me.mDset.Fields("NroFilial").Value
        End If
        If IsDBNull(Me.mDset.Fields("NomeColab").Value) = True Then
            mNomeColab = ""
        Else
            mNomeColab = Me.mDset.Fields("NomeColab").Value
        End If
        If IsDBNull(Me.mDset.Fields("CodLotacao").Value) = True Then
            mCodLotacao = ""
        Else
            mCodLotacao = Me.mDset.Fields("CodLotacao").Value
        End If

        ' Assigning 0 to this String stores "0". That value stays when the table has no NroEstacao
        ' column.
        mNroEstacao = 0

        If mExisteNroEstacao Then
            ' The value is concatenated after "0", so a stored 5 becomes "05".
            mNroEstacao = 0 & Me.mDset.Fields("NroEstacao").Value
        End If

        mRetorno = 0
        Exit Sub
Erro_MoveDados:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Deletes by company and station only. CodPessoa and NroFilial are not in the condition, so
    ''' every row of that company is removed.
    ''' </summary>
    Public Sub Exclui(Optional ByVal pTemp As Boolean = False)
        On Error GoTo Erro_Exclui
        Dim sSql As String = "DELETE FROM RGL_GRAF_MOV_TRAB" & If(pTemp, "_TMP", "")
        sSql = sSql & " WHERE "
        ' With a blank company the condition becomes CodEmpresa <> "000", so the delete affects
        ' every row whose company is not "000".
        If mCodEmpresa.Trim <> "" Then
            sSql = sSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        Else
            sSql = sSql & " CodEmpresa <> $[000]"
        End If
        If mExisteNroEstacao Then
            sSql = sSql & " AND NroEstacao = %" & mNroEstacao
        End If
        Dim mvarSql As CRSql80.CRSql = oSQL
        If mvarSql.CR_Traduz(sSql, False) Then
            mCnx.Execute(mvarSql.CR_SQLGerado)
        Else
            Call oErr.CR_ExibeErros(1019, mvarSql.CR_MsgErro & vbNewLine & mvarSql.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If
        mvarSql = Nothing
        mRetorno = 0
Fim_Exclui:
        Exit Sub
Erro_Exclui:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances mDset, which must first be opened by MontaSet, and loads the next row. Retorno
    ''' becomes 1 at the end. On Error Resume Next means failures here are never reported.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next
        If Me.mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        Me.mDset.MoveNext()
        If Me.mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If
    End Sub


    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Closes the recordset and drops the references; the connection is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        ' Errors are ignored, so a Close on an already closed recordset does not stop the
        ' references from being dropped.
        On Error Resume Next
        If Not mDset Is Nothing Then mDset.Close()
        mDset = Nothing
        mCnx = Nothing
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
        ' The column check runs once per instance, and its result controls every statement this
        ' object builds.
        If oModObj.CR_f77ExisteColunaTabela("RGL_GRAF_MOV_TRAB", "NroEstacao") Then
            mExisteNroEstacao = True
        End If
    End Sub

#Region "IDisposable Support"
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not read; the same cleanup runs either way.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()

    End Sub
#End Region

End Class
