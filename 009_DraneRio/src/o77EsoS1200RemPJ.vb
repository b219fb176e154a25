' Reads and writes rows of table ESO_S1200_REMUN_PROC_JUDICIAL through an ADO connection, holding
' one row at a time in the key and value properties. A caller assigns BDConexao and BDClasse and
' fills the key properties. It then either calls MontaSet and walks the result with LeProximo, or
' calls BuscaChave before Salva, or calls Exclui. Every statement is written with @, % and $[ ]
' markers and passed to oSQL.CR_Traduz, and only the text it returns in CR_SQLGerado is executed.
' MontaSet, Salva, Exclui and LeProximo report their outcome through Retorno: 0 for success, 1 for
' no row or end of set, and 2 for an error shown through oErr.CR_ExibeErros.
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoS1200RemPJ
    Implements IDisposable

    Const ctObj As String = "o77EsoS1200RemPrJud"
    '--------------------------------------------------------------------------------
    ' VB Class Module
    ' Componente de Acesso ao Banco de Dados
    ' Tabela : ESO_S1200_REMUN_PROC_JUDICIAL
    ' Chaves  : ,DataGeracao,HoraGeracao,CodEmpresa,Competencia,cpfTrab,ProcJudTpTrib,ProcJudNrProcJud
    ' Data da Geração: 3/18/2022
    '--------------------------------------------------------------------------------

    Private mChaveExiste As Boolean
    ''' <summary>
    ''' Set True only when the last BuscaChave ran its query to the end. Salva refuses to run while
    ''' it is False, and together with mChaveExiste, which records whether that query found the row,
    ''' it decides between INSERT and UPDATE.
    ''' </summary>
    Private mBuscaChave As Boolean

    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Open result of the latest MontaSet. LeProximo advances it, and sMoveDados copies its current
    ''' row into the fields below.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Outcome code read through Retorno: 0 means success, 1 means no row or end of the set, and 2
    ''' means an error that has already been shown.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters only on the first five key columns and returns every matching
    ''' row. When False, it also filters on ProcJudTpTrib and ProcJudNrProcJud.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1, set in New. MontaSet and BuscaChave reject any call until BDClasse gives it
    ''' another value.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' Kept as Object because sMoveDados stores either the column value or "" for a null column.
    ''' Salva's INSERT turns a blank value into NULL.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mcpfTrab As String
    Private mProcJudTpTrib As Short
    Private mProcJudNrProcJud As String
    Private mProcJudCodSusp As String

    Public Property ProcJudCodSusp() As String
        Get
            Return mProcJudCodSusp
        End Get
        Set(ByVal vNewValue As String)
            mProcJudCodSusp = vNewValue
        End Set
    End Property

    Public Property DataGeracao() As Object
        Get
            Return mDataGeracao
        End Get
        Set(ByVal vNewValue As Object)
            mDataGeracao = vNewValue
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            Return mHoraGeracao
        End Get
        Set(ByVal vNewValue As String)
            mHoraGeracao = vNewValue
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            Return mCodEmpresa
        End Get
        Set(ByVal vNewValue As String)
            mCodEmpresa = vNewValue
        End Set
    End Property

    Public Property Competencia() As Integer
        Get
            Return mCompetencia
        End Get
        Set(ByVal vNewValue As Integer)
            mCompetencia = vNewValue
        End Set
    End Property

    Public Property cpfTrab() As String
        Get
            Return mcpfTrab
        End Get
        Set(ByVal vNewValue As String)
            mcpfTrab = vNewValue
        End Set
    End Property

    Public Property ProcJudTpTrib() As Short
        Get
            Return mProcJudTpTrib
        End Get
        Set(ByVal vNewValue As Short)
            mProcJudTpTrib = vNewValue
        End Set
    End Property

    Public Property ProcJudNrProcJud() As String
        Get
            Return mProcJudNrProcJud
        End Get
        Set(ByVal vNewValue As String)
            mProcJudNrProcJud = vNewValue
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection

            mCnx = Value
            ' Assigning a connection also switches MontaSet to list mode. For a single-row lookup,
            ' TotalSet = False must therefore be set after BDConexao, not before.
            mTotalSet = True

        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal NewValue As Boolean)
            ' False makes the next MontaSet match all seven key fields, so it returns at most the
            ' one keyed row.
            mTotalSet = NewValue
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal NewValue As Short)
            mTipoBanco = NewValue
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal NewValue As Short)
            mOrdemSet = NewValue
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public Sub MontaSet()

        ' Validates the connection and the database class, runs a SELECT into mDset and loads the
        ' first row through sMoveDados. Retorno becomes 0 when a row was loaded, 1 when nothing
        ' matched and 2 on failure.
        On Error GoTo Trata_Erro


        Dim sSQL As String = ""

        '.. verifica se já existe uma conexao criada
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        '.. verifica a classe abstrata de banco de dados
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Closes the previous result before the new query, so any position reached with LeProximo
        ' is lost on a second MontaSet.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        sSQL = "SELECT * FROM ESO_S1200_REMUN_PROC_JUDICIAL"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        ' For example, with key values set and mTotalSet True, every ProcJudTpTrib and
        ' ProcJudNrProcJud pair for that DataGeracao, HoraGeracao, CodEmpresa, Competencia and
        ' cpfTrab comes back sorted. With mTotalSet False, only the exact row comes back.
        If Not mTotalSet Then
            sSQL = sSQL & " AND ProcJudTpTrib = %" & mProcJudTpTrib
            sSQL = sSQL & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"
        Else
            sSQL = sSQL & " Order By ProcJudTpTrib, ProcJudNrProcJud ASC"
        End If

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' With no match, the properties keep whatever values they held before the call.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

        Exit Sub

        '..-----
        '.. Tratamento de erros
        '..-----
Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        ' Every runtime error ends with Retorno 2. The only case is Case Else.
        Select Case Err.Number
            Case Else
                mRetorno = 2
        End Select

    End Sub
    '.. BuscaChave
    ' Entrada ..: -
    ' Retorno .: Logical
    '-------------------------------------------------------------------------------
    Public Function BuscaChave() As Boolean
        ' Checks whether the row named by all seven key properties exists and records the answer
        ' in mChaveExiste. It marks mBuscaChave only when the query completed, which makes it the
        ' required step before Salva.
        On Error GoTo Trata_Erro

        Dim sSQL As String = ""
        Dim oDset As ADODB.Recordset

        ' Both flags are cleared first, so a call that fails at any point leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        sSQL = "SELECT * FROM ESO_S1200_REMUN_PROC_JUDICIAL"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        sSQL = sSQL & " AND ProcJudTpTrib = %" & mProcJudTpTrib
        sSQL = sSQL & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                oDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Jumping past the EOF test leaves mBuscaChave False. The local recordset is still
                ' released at Sai_Funcao.
                GoTo Sai_Funcao
            End If
        End With

        If oDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after a successful query, whether the row was found or not.
        mBuscaChave = True

        '.. Sai_Funcao
Sai_Funcao:

        '.. Final da funcao
        FechaRecordset(oDset)
        ' Uses a local recordset, so checking a key never disturbs the rows MontaSet left in
        ' mDset.
        oDset = Nothing
        Exit Function

        '..-----
        '.. Tratamento de erros
        '..-----
Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Select Case Err.Number
            Case Else
                ' Resumes at Sai_Funcao so the cleanup there also runs after an error.
                Resume Sai_Funcao
        End Select

    End Function
    '-------------------------------------------------------------------------------
    Public Sub Salva(ByVal pModo As Short)
        ' Writes the current properties, using the result of the latest BuscaChave, which must be
        ' called after the keys are set. The flags are not refreshed here, so they still describe
        ' that earlier lookup.
        On Error GoTo Trata_Erro

        Dim sSQL As String = ""
        Dim nValor As Short

        If mBuscaChave = False Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Decision table: with pModo = 1 and a missing key, it inserts. With any other pModo and
        ' an existing key, it updates. pModo = 1 with an existing key gives error 15, and another
        ' pModo with a missing key gives error 45. Both give Retorno 2.
        If mChaveExiste Then
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                nValor = 0
            End If
        Else
            If pModo = 1 Then
                nValor = 1
            Else
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If

' Target of the retry in Trata_Erro. The statement is rebuilt from the fields and executed again.
Monta_SQL:
        If nValor = 1 Then
            sSQL = "INSERT INTO ESO_S1200_REMUN_PROC_JUDICIAL("
            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "Competencia,"
            sSQL = sSQL & "cpfTrab,"
            sSQL = sSQL & "ProcJudTpTrib,"
            sSQL = sSQL & "ProcJudNrProcJud,"
            sSQL = sSQL & "ProcJudCodSusp)"
            sSQL = sSQL & " VALUES ("
            ' Only the INSERT maps a blank DataGeracao to NULL. SELECT, UPDATE and DELETE always
            ' append the value after @.
            If Trim(mDataGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If
            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "%" & mCompetencia & ","
            sSQL = sSQL & "$[" & mcpfTrab & "],"
            sSQL = sSQL & "%" & mProcJudTpTrib & ","
            sSQL = sSQL & "$[" & mProcJudNrProcJud & "],"
            sSQL = sSQL & "$[" & mProcJudCodSusp & "])"
        Else
            ' Only ProcJudCodSusp is updated, because every other column is part of the key used
            ' in the WHERE clause.
            sSQL = "UPDATE ESO_S1200_REMUN_PROC_JUDICIAL SET "
            sSQL = sSQL & "ProcJudCodSusp =$[" & mProcJudCodSusp & "]"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND Competencia = %" & mCompetencia
            sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
            sSQL = sSQL & " AND ProcJudTpTrib = %" & mProcJudTpTrib
            sSQL = sSQL & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"
        End If

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Set only after Execute returned without raising an error.
        mRetorno = 0

        '.. Sai_Funcao
Sai_Funcao:

        Exit Sub

        '..-----
        '.. Tratamento de erros
        '..-----
Trata_Erro:

        ' When CR_ExibeErros returns 4, control goes back to Monta_SQL and the same statement runs
        ' again. Any other return value ends the call with Retorno 2.
        Select Case oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
            Case 4

                Resume Monta_SQL

            Case Else
                mRetorno = 2
                Resume Sai_Funcao
        End Select
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub sMoveDados()
        ' Copies the current mDset row into the fields. A null column becomes "" for text fields
        ' and 0 for numeric ones. For example, a null Competencia becomes 0 and a null
        ' ProcJudCodSusp becomes "".
        On Error GoTo Trata_Erro


        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF() Then
            mRetorno = 1
            Exit Sub
        End If

        ' Reading the value stored in the fields after a null can't tell a null column apart from
        ' an empty one.
        If IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        If IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If IsNull6(mDset.Fields("ProcJudTpTrib").Value) Then
            mProcJudTpTrib = 0
        Else
            mProcJudTpTrib = mDset.Fields("ProcJudTpTrib").Value
        End If

        If IsNull6(mDset.Fields("ProcJudNrProcJud").Value) Then
            mProcJudNrProcJud = ""
        Else
            mProcJudNrProcJud = mDset.Fields("ProcJudNrProcJud").Value
        End If

        If IsNull6(mDset.Fields("ProcJudCodSusp").Value) Then
            mProcJudCodSusp = ""
        Else
            mProcJudCodSusp = mDset.Fields("ProcJudCodSusp").Value
        End If

        ' Reached only when all eight columns were copied, so Retorno 0 means the whole row was
        ' loaded.
        mRetorno = 0

        '.. Sai_Funcao
Sai_Funcao:

        Exit Sub

        '..-----
        '.. Tratamento de erros
        '..-----
Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    '-------------------------------------------------------------------------------
    Public Sub Exclui()
        ' Deletes the row matching all seven key properties. Unlike Salva, it does not depend on
        ' BuscaChave, and unlike MontaSet it does not check mCnx or mTipoBanco. A missing
        ' connection surfaces only as a runtime error handled in Trata_Erro, which gives Retorno
        ' 2.
        On Error GoTo Trata_Erro

        Dim sSQL As String = ""

        sSQL = "DELETE FROM ESO_S1200_REMUN_PROC_JUDICIAL"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        sSQL = sSQL & " AND ProcJudTpTrib = %" & mProcJudTpTrib
        sSQL = sSQL & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

        '..-----
        '.. Tratamento de erros
        '..-----
Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        Select Case Err.Number
            Case Else
                mRetorno = 2
        End Select
    End Sub
    '..
    '-------------------------------------------------------------------------------
    Public Sub LeProximo()
        ' With Resume Next, each statement continues after an error, so Err.Number must be tested
        ' right after MoveNext to catch a failed move.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()
        If Err.Number <> 0 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
            mRetorno = 2
            Exit Sub
        End If
        ' Moving past the last row gives Retorno 1. The fields keep the values of the last row
        ' read.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

    End Sub
    '-------------------------------------------------------------------------------
    Private Sub Class_Initialize_VB6()

    End Sub
    '-------------------------------------------------------------------------------
    Private Sub Class_Terminate_VB6()
        ' Errors are ignored so cleanup finishes even when the recordset is already closed or
        ' Nothing.
        On Error Resume Next
        'coloca os objetos em nothing
        FechaRecordset(mDset)
        mDset = Nothing
        ' Only drops this object's reference. The connection received through BDConexao is not
        ' closed here.
        mCnx = Nothing
    End Sub

    Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        ' Sentinel for "database class not set", checked by MontaSet and BuscaChave.
        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mProcJudNrProcJud = ""
        mProcJudCodSusp = ""
        Class_Initialize_VB6()
    End Sub

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs the same cleanup whatever the value of disposing, since the overload below ignores
        ' the flag.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region

End Class
