''' <summary>
''' Reads, tests, inserts, updates and deletes rows of RGL_GRAF_MOV_OCORR, or of its _TMP twin when
''' pTemp is True, using the class fields as both the key and the row values. The key is FaseProc,
''' CodEmpresa, NroFilial, CodTipoPessoa, NroMatrExterno and NroSeql, plus NroEstacao when the table
''' has that column. Callers must assign BDConexao and BDClasse before querying. MontaSet opens a
''' recordset and copies its first row into the fields through sMoveDados, and LeProximo then walks
''' the following rows. Each SQL text is built with % and $[ ] markers, and only the text
''' oSQL.CR_Traduz generates from it is executed.
''' </summary>
Friend Class o76GrafMovOcorr
    Implements IDisposable

    Const ctObj As String = "o76GrafMovOcorr"

    ''' <summary>
    ''' Set by BuscaChave from whether its query returned a row.
    ''' </summary>
    Dim mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after a BuscaChave on the main table finishes without error. A temp search or any
    ''' failure leaves it False.
    ''' </summary>
    Dim mBuscaChave As Boolean = False

    Dim mCnx As ADODB.Connection = Nothing

    ''' <summary>
    ''' Recordset opened by MontaSet. It stays open so that LeProximo can advance it and sMoveDados
    ''' can copy each row into the fields.
    ''' </summary>
    Dim mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Status code read through Retorno. BuscaChave never sets it, so after that call it still
    ''' holds the previous call's result.
    ''' </summary>
    Dim mRetorno As Short
    Dim mTotalSet As Boolean
    Dim mOrdemSet As Short
    ''' <summary>
    ''' -1 means no database type has been given. MontaSet and BuscaChave stop with error 1020 until
    ''' BDClasse assigns another value.
    ''' </summary>
    Dim mTipoBanco As Short = -1

    Dim mFaseProc As Short
    Dim mCodEmpresa As String = ""
    Dim mNroFilial As Short
    Dim mCodTipoPessoa As String = ""
    Dim mNroMatrExterno As Integer
    Dim mNroSeql As Short
    Dim mCodPessoa As Integer
    Dim mNroFilialAtu As Short
    Dim mOcorrencia As String = ""

    ''' <summary>
    ''' Decided once in New by checking whether the main table has a NroEstacao column. When True,
    ''' every key filter and the INSERT include NroEstacao, for the _TMP table as well.
    ''' </summary>
    Dim mExisteNroEstacao As Boolean = False
    ''' <summary>
    ''' Held as text but placed after a % marker in the SQL, the same way as the numeric fields.
    ''' </summary>
    Dim mNroEstacao As String

    Public Property NroEstacao() As String
        Get
            NroEstacao = mNroEstacao
        End Get
        Set(Value As String)
            mNroEstacao = Value
        End Set
    End Property

    Public Property FaseProc() As Short
        Get
            FaseProc = mFaseProc
        End Get
        Set(ByVal Value As Short)
            mFaseProc = Value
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

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public Property CodTipoPessoa() As String
        Get
            CodTipoPessoa = mCodTipoPessoa
        End Get
        Set(ByVal Value As String)
            mCodTipoPessoa = Value
        End Set
    End Property

    Public Property NroMatrExterno() As Integer
        Get
            NroMatrExterno = mNroMatrExterno
        End Get
        Set(ByVal Value As Integer)
            mNroMatrExterno = Value
        End Set
    End Property

    Public Property NroSeql() As Short
        Get
            NroSeql = mNroSeql
        End Get
        Set(ByVal Value As Short)
            mNroSeql = Value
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

    Public Property NroFilialAtu() As Short
        Get
            NroFilialAtu = mNroFilialAtu
        End Get
        Set(ByVal Value As Short)
            mNroFilialAtu = Value
        End Set
    End Property

    Public Property Ocorrencia() As String
        Get
            Ocorrencia = mOcorrencia
        End Get
        Set(ByVal Value As String)
            mOcorrencia = Value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection also raises the mTotalSet flag.
            mTotalSet = True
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
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the rows that match the current key fields. With no rows, Retorno becomes SemMovimento
    ''' and the fields keep the values they had.
    ''' </summary>
    Public Sub MontaSet(Optional pTemp As Boolean = False)

        On Error GoTo ErrorHandler

        Dim sSQL As String = ""

        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002,,,"Método: MontaSet",1)
            mRetorno = CR77Lib_Definicoes.eRetorno.Erro
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020,,,"Método: MontaSet",1)
            mRetorno = CR77Lib_Definicoes.eRetorno.Erro
            Exit Sub
        End If

        ' The previous recordset is dropped without being closed before the new query replaces it.
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' Example: with pTemp True the statement starts with "SELECT * FROM RGL_GRAF_MOV_OCORR_TMP
        ' WHERE". The field values are concatenated straight into the text inside their markers.
        sSQL = "SELECT * FROM RGL_GRAF_MOV_OCORR" & If(pTemp = True, "_TMP", "")
        sSQL += " WHERE "
        sSQL += " FaseProc = %" & mFaseProc
        sSQL += " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL += " AND NroFilial = %" & mNroFilial
        sSQL += " AND CodTipoPessoa =$[" & mCodTipoPessoa & "]"
        sSQL += " AND NroMatrExterno = %" & mNroMatrExterno
        sSQL += " AND NroSeql = %" & mNroSeql
        If mExisteNroEstacao = True Then sSQL += " AND NroEstacao = %" & mNroEstacao

        With oSQL
            ' If the translation fails, the message and the generated text go to the error display
            ' and nothing is executed.
            If .CR_Traduz(sSQL) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019,.CR_MsgErro & vbCrLf & .CR_SQLGerado,,"Método: MontaSet",0)
                mRetorno = CR77Lib_Definicoes.eRetorno.Erro
                Exit Sub
            End If
        End With

        ' Only the first row is copied here; later rows are reached through LeProximo.
        If mDset.EOF Then
            mRetorno = CR77Lib_Definicoes.eRetorno.SemMovimento
        Else
            sMoveDados()
        End If

        Exit Sub

ErrorHandler:

        oErr.CR_ExibeErros(Err.Number,Err.Description,,"Método: MontaSet",0)
        mRetorno = CR77Lib_Definicoes.eRetorno.Erro

    End Sub

    ''' <summary>
    ''' Runs the same key query as MontaSet but into a local recordset. It reports only whether a
    ''' row exists and leaves mDset and the data fields untouched.
    ''' </summary>
    Public Function BuscaChave(Optional pTemp As Boolean = False) As Boolean

        On Error GoTo ErrorHandler

        Dim sSQL As String = ""
        Dim lDset As ADODB.Recordset

        mBuscaChave = False

        BuscaChave = False

        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002,,,"Método: BuscaChave",1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020,,,"Método: BuscaChave",1)
            Exit Function
        End If

        sSQL = "SELECT * FROM RGL_GRAF_MOV_OCORR" & If(pTemp = True, "_TMP", "")
        sSQL += " WHERE "
        sSQL += " FaseProc = %" & mFaseProc
        sSQL += " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL += " AND NroFilial = %" & mNroFilial
        sSQL += " AND CodTipoPessoa =$[" & mCodTipoPessoa & "]"
        sSQL += " AND NroMatrExterno = %" & mNroMatrExterno
        sSQL += " AND NroSeql = %" & mNroSeql
        If mExisteNroEstacao = True Then sSQL += " AND NroEstacao = %" & mNroEstacao

        With oSQL
            If .CR_Traduz(sSQL) Then
                lDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019,.CR_MsgErro & vbCrLf & .CR_SQLGerado,,"Método: BuscaChave",0)
                ' lDset is still Nothing on this path, so the guard at saida skips Close.
                GoTo saida
            End If
        End With

        If lDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' The return value is the same either way. A search on the main table also marks
        ' mBuscaChave.
        If pTemp = False Then
            mBuscaChave = True
            BuscaChave = mChaveExiste
        End If

saida:

        ' Both a normal exit and an error path pass through here, so the local recordset is always
        ' released.
        If lDset IsNot Nothing AndAlso lDset.State = ADODB.ObjectStateEnum.adStateOpen Then lDset.Close()
        lDset = Nothing

        Exit Function

ErrorHandler:

        oErr.CR_ExibeErros(Err.Number,Err.Description,,"Método: BuscaChave",0)
        mBuscaChave = False
        BuscaChave = False

        Resume saida

    End Function

    ''' <summary>
    ''' pModo 1 builds an INSERT of every column. Any other value, for example 2, builds an UPDATE
    ''' of CodPessoa, NroFilialAtu and Ocorrencia on the row that matches the key fields.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short, Optional pTemp As Boolean = False)

        On Error GoTo ErrorHandler

        Dim sSQL As String = ""

Reaplica:

        Select Case pModo
            Case 1
                sSQL = "INSERT INTO RGL_GRAF_MOV_OCORR" & If(pTemp = True, "_TMP", "") & " ("
                sSQL += "FaseProc,"
                sSQL += "CodEmpresa,"
                sSQL += "NroFilial,"
                sSQL += "CodTipoPessoa,"
                sSQL += "NroMatrExterno,"
                sSQL += "NroSeql,"
                sSQL += "CodPessoa,"
                sSQL += "NroFilialAtu,"
                sSQL += "Ocorrencia"
                ' The optional column name and its value are both appended last, so the column
                ' list and the VALUES list stay aligned.
                If mExisteNroEstacao = True Then
                    sSQL += ", NroEstacao"
                End If
                sSQL += ") VALUES ("
                sSQL += "%" & mFaseProc & ","
                sSQL += "$[" & mCodEmpresa & "],"
                sSQL += "%" & mNroFilial & ","
                sSQL += "$[" & mCodTipoPessoa & "],"
                sSQL += "%" & mNroMatrExterno & ","
                sSQL += "%" & mNroSeql & ","
                sSQL += "%" & mCodPessoa & ","
                sSQL += "%" & mNroFilialAtu & ","
                sSQL += "$[" & mOcorrencia & "]"
                If mExisteNroEstacao = True Then
                    sSQL += ",%" & mNroEstacao
                End If
                sSQL += ")"
            Case Else
                sSQL = "UPDATE RGL_GRAF_MOV_OCORR" & If(pTemp = True, "_TMP", "") & " SET "
                sSQL += "CodPessoa = %" & mCodPessoa & ","
                sSQL += "NroFilialAtu = %" & mNroFilialAtu & ","
                sSQL += "Ocorrencia =$[" & mOcorrencia & "]"
                sSQL += " WHERE "
                sSQL += " FaseProc = %" & mFaseProc
                sSQL += " AND CodEmpresa =$[" & mCodEmpresa & "]"
                sSQL += " AND NroFilial = %" & mNroFilial
                sSQL += " AND CodTipoPessoa =$[" & mCodTipoPessoa & "]"
                sSQL += " AND NroMatrExterno = %" & mNroMatrExterno
                sSQL += " AND NroSeql = %" & mNroSeql
                If mExisteNroEstacao = True Then sSQL += " AND NroEstacao = %" & mNroEstacao
        End Select

        With oSQL
            If .CR_Traduz(sSQL) Then
                ' The count of affected rows is not read, so an UPDATE that matches no row still
                ' ends with Retorno Ok.
                mCnx.Execute(.CR_SQLGerado)
            Else
                oErr.CR_ExibeErros(1019,.CR_MsgErro & vbCrLf & .CR_SQLGerado,,"Método: Salva",0)
                mRetorno = CR77Lib_Definicoes.eRetorno.Erro
                Exit Sub
            End If
        End With

        mRetorno = CR77Lib_Definicoes.eRetorno.Ok

saida:

        Exit Sub

ErrorHandler:

        ' If the user chooses Retry in the error display, control returns to Reaplica, the SQL is
        ' rebuilt from the current fields and run again. Any other answer sets Erro.
        If oErr.CR_ExibeErros(Err.Number,Err.Description,,"Método: Salva",0) = vbRetry Then
            Resume Reaplica
        End If

        mRetorno = CR77Lib_Definicoes.eRetorno.Erro

        Resume saida

    End Sub

    ''' <summary>
    ''' Copies the current recordset row into the fields, turning DBNull into 0 or "". A value that
    ''' does not fit its field type raises an error. The fields already copied then keep their new
    ''' values and Retorno becomes Erro.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo ErrorHandler

        If mDset Is Nothing Then
            mRetorno = CR77Lib_Definicoes.eRetorno.SemMovimento
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = CR77Lib_Definicoes.eRetorno.SemMovimento
            Exit Sub
        End If

        If IsDBNull(mDset.Fields("FaseProc").Value) Then
            mFaseProc = 0
        Else
            mFaseProc = mDset.Fields("FaseProc").Value
        End If

        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsDBNull(mDset.Fields("CodTipoPessoa").Value) Then
            mCodTipoPessoa = ""
        Else
            mCodTipoPessoa = mDset.Fields("CodTipoPessoa").Value
        End If

        If IsDBNull(mDset.Fields("NroMatrExterno").Value) Then
            mNroMatrExterno = 0
        Else
            mNroMatrExterno = mDset.Fields("NroMatrExterno").Value
        End If

        If IsDBNull(mDset.Fields("NroSeql").Value) Then
            mNroSeql = 0
        Else
            mNroSeql = mDset.Fields("NroSeql").Value
        End If

        If IsDBNull(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If IsDBNull(mDset.Fields("NroFilialAtu").Value) Then
            mNroFilialAtu = 0
        Else
            mNroFilialAtu = mDset.Fields("NroFilialAtu").Value
        End If

        If IsDBNull(mDset.Fields("Ocorrencia").Value) Then
            mOcorrencia = ""
        Else
            mOcorrencia = mDset.Fields("Ocorrencia").Value
        End If

        ' Assigning 0 to the string stores "0", which is the value kept when the table has no
        ' NroEstacao column.
        mNroEstacao = 0
        ' The & concatenation puts a "0" in front of the column value. Example: a stored 5 becomes
        ' "05".
        If mExisteNroEstacao = True Then mNroEstacao = 0 & mDset.Fields("NroEstacao").Value

        mRetorno = CR77Lib_Definicoes.eRetorno.Ok

        Exit Sub

ErrorHandler:

        oErr.CR_ExibeErros(Err.Number,Err.Description,,"Método: MoveDados",0)
        mRetorno = CR77Lib_Definicoes.eRetorno.Erro

    End Sub

    ''' <summary>
    ''' The filter uses only CodEmpresa, plus NroEstacao when that column exists, so every row of
    ''' that company is removed whatever the other key fields hold.
    ''' </summary>
    Public Sub Exclui(Optional pTemp As Boolean = False)

        On Error GoTo ErrorHandler

        Dim sSQL As String

        sSQL = "DELETE FROM RGL_GRAF_MOV_OCORR" & If(pTemp = True, "_TMP", "")
        sSQL += " WHERE "
        If mCodEmpresa.Trim <> "" Then
            sSQL += " CodEmpresa =$[" & mCodEmpresa & "]"
        Else
            ' A blank CodEmpresa makes the filter CodEmpresa <> "000". That filter matches every
            ' row whose code differs from "000".
            sSQL += " CodEmpresa <> $[" & "000" & "]"
        End If
        If mExisteNroEstacao = True Then sSQL += " AND NroEstacao = %" & mNroEstacao

        With oSQL
            If .CR_Traduz(sSQL) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                oErr.CR_ExibeErros(1019,.CR_MsgErro & vbCrLf & .CR_SQLGerado,,"Método: Exclui",0)
                mRetorno = CR77Lib_Definicoes.eRetorno.Erro
                Exit Sub
            End If
        End With

        mRetorno = CR77Lib_Definicoes.eRetorno.Ok

        Exit Sub

ErrorHandler:

        oErr.CR_ExibeErros(Err.Number,Err.Description,,"Método: Exclui",0)
        mRetorno = CR77Lib_Definicoes.eRetorno.Erro

    End Sub

    Public Sub LeProximo()

        ' Errors here are ignored rather than reported, so a failing MoveNext does not change
        ' Retorno by itself. Call this only after MontaSet has opened mDset.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = CR77Lib_Definicoes.eRetorno.SemMovimento
            Exit Sub
        End If

        mDset.MoveNext()

        ' Passing the last row ends the walk with SemMovimento. The fields keep the values of the
        ' last row copied.
        If mDset.EOF Then
            mRetorno = CR77Lib_Definicoes.eRetorno.SemMovimento
            Exit Sub
        End If

        sMoveDados()

    End Sub

#Region "Instancia Classe"

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
        ' The column is checked on the main table only, once per instance, before any query runs.
        If oModObj.CR_f77ExisteColunaTabela("RGL_GRAF_MOV_OCORR","NroEstacao") Then
            mExisteNroEstacao = True
        End If
    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

#End Region

#Region "EncerraClasse"

    ''' <summary>
    ''' Only drops the references. The connection belongs to the caller and is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is ignored. Both Dispose paths run the same release.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region

End Class
