' Keeps one row of the table ESO_S2399_REMUN_PROC_JUDICIAL in private fields and moves it to and
' from the database through an ADODB connection. The caller sets the connection (BDConexao), the
' database type (BDClasse) and the key properties. MontaSet then loads the first matching row, and
' LeProximo steps through the rest, with sMoveDados copying each row into the fields. Writing
' starts with BuscaChave, which records whether the seven-column key exists, and Salva then
' inserts or updates according to that flag and the mode. Each statement is built as text with
' marker prefixes, passed to oSQL.CR_Traduz, and the generated SQL is executed; MontaSet,
' LeProximo, Salva and Exclui report 0 for success, 1 for no row and 2 for an error through
' Retorno.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary

Friend Class o77EsoS2399RemPJud
    Implements IDisposable

    Private Const ctObj As String = "o77EsoS2399RemPrJud"

    ''' <summary>
    ''' Result of the last completed BuscaChave: True when a row with the full key was found. Salva
    ''' uses it to choose between INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean

    ''' <summary>
    ''' True only after BuscaChave ran its query to the end. Salva refuses to run while it is False,
    ''' and a failed BuscaChave clears it.
    ''' </summary>
    Private mBuscaChave As Boolean

    Private mCnx As ADODB.Connection

    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo. It is closed and replaced on each
    ''' MontaSet call and released at Dispose.
    ''' </summary>
    Private mDset As ADODB.Recordset

    ''' <summary>
    ''' Status read through Retorno: 0 when the last operation succeeded, 1 when no row was found or
    ''' the cursor reached EOF, and 2 on any error.
    ''' </summary>
    Private mRetorno As Short

    ''' <summary>
    ''' When True, MontaSet filters only on the first five key columns and orders the result. When
    ''' False, it also filters on ProcJudTpTrib and ProcJudNrProcJud, so only the exact key can
    ''' match.
    ''' </summary>
    Private mTotalSet As Boolean

    Private mOrdemSet As Short

    ''' <summary>
    ''' Starts at -1 in New; MontaSet and BuscaChave stop with error 1020 until BDClasse sets
    ''' another value.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' Held as Object so it can take either the value read from the recordset or the empty string
    ''' that sMoveDados stores for NULL. Salva inserts NULL when this value trims to empty.
    ''' </summary>
    Private mDataGeracao As Object

    Private mHoraGeracao As String

    Private mCodEmpresa As String

    Private mCompetencia As Integer

    Private mchvIdentificacao As String

    Private mProcJudTpTrib As Short

    Private mProcJudNrProcJud As String

    Private mProcJudCodSusp As String


    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal value As Object)
            mDataGeracao = value
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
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

    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property

    Public Property ProcJudTpTrib() As Short
        Get
            ProcJudTpTrib = mProcJudTpTrib
        End Get
        Set(ByVal Value As Short)
            mProcJudTpTrib = Value
        End Set
    End Property

    Public Property ProcJudNrProcJud() As String
        Get
            ProcJudNrProcJud = mProcJudNrProcJud
        End Get
        Set(ByVal Value As String)
            mProcJudNrProcJud = Value
        End Set
    End Property

    Public Property ProcJudCodSusp() As String
        Get
            ProcJudCodSusp = mProcJudCodSusp
        End Get
        Set(ByVal Value As String)
            mProcJudCodSusp = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a connection also sets mTotalSet to True. TotalSet = False must therefore be
    ''' assigned after BDConexao when MontaSet should match one exact key.
    ''' </summary>
    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            mCnx = New ConnectionClass
            mCnx = Value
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

    ''' <summary>
    ''' Any value other than -1 lets MontaSet and BuscaChave proceed.
    ''' </summary>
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
    ''' Loads rows for the current key values. On success the first row is copied into the
    ''' properties and Retorno is 0; with no match Retorno is 1 and the properties keep their
    ''' values.
    ''' </summary>
    Public Sub MontaSet()

        Dim sSQL As String

        On Error GoTo TrataErro

        sSQL = ""

        If mCnx Is Nothing Then
            ' Conexao nao existe
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            ' Tipo de Banco de dados nao foi informado
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous cursor is closed and released before the new query, so an earlier LeProximo
        ' loop cannot continue after this call.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New Recordset

        sSQL = "SELECT * FROM ESO_S2399_REMUN_PROC_JUDICIAL"

        sSQL = sSQL & " WHERE "
        ' Each value is joined with a marker: @ before the date, $[ ] around text and % before
        ' numbers. For example, mCompetencia = 5 gives " AND Competencia = %5" and mHoraGeracao =
        ' "10" gives " AND HoraGeracao =$[10]".
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        If Not mTotalSet Then

            sSQL = sSQL & " AND ProcJudTpTrib = %" & mProcJudTpTrib
            sSQL = sSQL & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"

        Else
            'Ordena no total sem chave
            sSQL = sSQL & " Order By ProcJudTpTrib, ProcJudNrProcJud ASC"
        End If

        With oSQL
            ' CR_Traduz must succeed before anything is executed. On failure its message and the
            ' generated text are shown with error 1019.
            If Not .CR_Traduz(sSQL, False) Then

                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub

            Else

                mDset = mCnx.Execute(.CR_SQLGerado, Options:=0)

            End If

        End With

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

        Exit Sub

TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Checks whether a row with all seven key columns exists, setting mChaveExiste and the return
    ''' value alike. mBuscaChave becomes True only when the query actually ran, which is the
    ''' precondition Salva checks. Retorno is not changed here.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        Dim sSQL As String
        Dim Set1 As Recordset

        On Error GoTo TrataErro

        sSQL = ""
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            ' Conexao nao existe
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            ' Tipo de Banco de dados nao foi informado
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        sSQL = "SELECT * FROM ESO_S2399_REMUN_PROC_JUDICIAL"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND ProcJudTpTrib = %" & mProcJudTpTrib
        sSQL = sSQL & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"

        With oSQL
            If Not .CR_Traduz(sSQL, False) Then

                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' A translation failure skips the EOF test and leaves mBuscaChave False, so Salva
                ' will still refuse.
                GoTo SaiDaFuncao

            Else

                Set1 = mCnx.Execute(.CR_SQLGerado, Options:=0)

            End If
        End With

        If Set1.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

' The normal, translation-failure and error paths all meet here, so the temporary recordset is
' closed before leaving.
SaiDaFuncao:
        FechaRecordset(Set1)
        Set1 = Nothing
        Exit Function

TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        mBuscaChave = False
        BuscaChave = False

        Resume SaiDaFuncao

    End Function

    ''' <summary>
    ''' pModo 1 means insert and needs the key to be absent according to the last BuscaChave; any
    ''' other pModo means update and needs the key present. For example, BuscaChave returning False
    ''' followed by Salva(1) inserts, while BuscaChave returning True followed by Salva(1) fails
    ''' with error 15.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim sSQL As String
        Dim mIncluir As Short

        On Error GoTo TrataErro

        sSQL = ""

        If Not mBuscaChave Then
            ' Executar o metodo BuscaChave antes de Salvar
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If Not mChaveExiste Then

            If pModo <> 1 Then
                'Registro não existe
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub

            Else
                mIncluir = 1
            End If

        Else

            If pModo = 1 Then
                'Registro já existe
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub

            Else

                mIncluir = 0

            End If

        End If

' Retry point: when the error handler gets 4 back from CR_ExibeErros, the statement is rebuilt and
' executed again from here.
MontaComando:
        If mIncluir = 1 Then

            sSQL = "INSERT INTO ESO_S2399_REMUN_PROC_JUDICIAL("

            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "Competencia,"
            sSQL = sSQL & "chvIdentificacao,"
            sSQL = sSQL & "ProcJudTpTrib,"
            sSQL = sSQL & "ProcJudNrProcJud,"
            sSQL = sSQL & "ProcJudCodSusp)"

            sSQL = sSQL & " VALUES ("

            ' Only the date column can be written as NULL; every other value is inserted as a
            ' literal, including empty strings.
            If Trim(mDataGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If

            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "%" & mCompetencia & ","
            sSQL = sSQL & "$[" & mchvIdentificacao & "],"
            sSQL = sSQL & "%" & mProcJudTpTrib & ","
            sSQL = sSQL & "$[" & mProcJudNrProcJud & "],"
            sSQL = sSQL & "$[" & mProcJudCodSusp & "])"

        Else

            ' ProcJudCodSusp is the only non-key column, so an update changes just that value for
            ' the exact key.
            sSQL = "UPDATE ESO_S2399_REMUN_PROC_JUDICIAL SET "
            sSQL = sSQL & "ProcJudCodSusp =$[" & mProcJudCodSusp & "]"

            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND Competencia = %" & mCompetencia
            sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSQL = sSQL & " AND ProcJudTpTrib = %" & mProcJudTpTrib
            sSQL = sSQL & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"

        End If

        With oSQL
            If Not .CR_Traduz(sSQL, False) Then

                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub

            Else

                mCnx.Execute(.CR_SQLGerado)

            End If
        End With

        ' Reached only after Execute returned without raising an error.
        mRetorno = 0

SaiDaRotina:
        Exit Sub

TrataErro:

        ' A return value of 4 from the error display resumes at MontaComando; any other result
        ' ends with Retorno set to 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaComando
        End If

        mRetorno = 2

        Resume SaiDaRotina

    End Sub

    ''' <summary>
    ''' Copies the current recordset row into the private fields, turning NULL text into "" and NULL
    ''' numbers into 0, then sets Retorno to 0. Retorno is 1 when there is no recordset or it is at
    ''' EOF.
    ''' </summary>
    Private Sub sMoveDados()
        'Salva os dados a partir da consulta psBD no buffer

        On Error GoTo TrataErro

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        '   Busca conteudos dos campos e salva no buffer

        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ProcJudTpTrib").Value) Then
            mProcJudTpTrib = 0
        Else
            mProcJudTpTrib = mDset.Fields("ProcJudTpTrib").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ProcJudNrProcJud").Value) Then
            mProcJudNrProcJud = ""
        Else
            mProcJudNrProcJud = mDset.Fields("ProcJudNrProcJud").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ProcJudCodSusp").Value) Then
            mProcJudCodSusp = ""
        Else
            mProcJudCodSusp = mDset.Fields("ProcJudCodSusp").Value
        End If

        mRetorno = 0

        Exit Sub

TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes the row matching all seven key fields as they stand, without depending on
    ''' BuscaChave. Retorno is 0 after execution even when no row matched.
    ''' </summary>
    Public Sub Exclui()
        Dim mSQL As String

        On Error GoTo TrataErro

        mSQL = "DELETE FROM ESO_S2399_REMUN_PROC_JUDICIAL"

        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND Competencia = %" & mCompetencia
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        mSQL = mSQL & " AND ProcJudTpTrib = %" & mProcJudTpTrib
        mSQL = mSQL & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"

        With oSQL
            If Not .CR_Traduz(mSQL, False) Then

                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub

            Else

                mCnx.Execute(.CR_SQLGerado)

            End If
        End With

        mRetorno = 0

        Exit Sub

TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances the cursor opened by MontaSet and loads the next row, with Retorno 1 marking the
    ''' end. Because of On Error Resume Next, a failing MoveNext is not reported here, though
    ''' sMoveDados still reports its own errors.
    ''' </summary>
    Public Sub LeProximo()

        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Releases the recordset and the reference to the connection; the connection object is only
    ''' dropped here, not closed.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

#Region "Métodos e Funcoes VB6 para compatibilidade"
    ''' <summary>
    ''' Sets mTipoBanco to -1 so that BDClasse must be assigned before querying, and starts the text
    ''' fields as empty strings.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mchvIdentificacao = ""
        mProcJudNrProcJud = ""
        mProcJudCodSusp = ""
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Call Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs the same cleanup whatever the value of disposing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
