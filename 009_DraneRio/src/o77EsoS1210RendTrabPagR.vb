''' <summary>
''' Reads, checks, inserts, updates and deletes rows of table ESO_S1210_PAGTO_REND_TRAB_PAGR through
''' an ADODB connection supplied by the caller. It keeps one row's columns in private fields exposed
''' as properties. Each command is built as text with typed value markers and passed to
''' CR77Lib.oSQL.CR_Traduz, and the resulting CR_SQLGerado is executed on that connection. The
''' caller sets BDConexao, BDClasse and the key properties, then calls one of three paths: MontaSet
''' and LeProximo to walk matching rows, BuscaChave then Salva to write, or Exclui to delete. Most
''' methods report through Retorno (0 success, 1 no row or end of rows, 2 error), while BuscaChave
''' reports through its own return value.
''' </summary>
Friend Class o77EsoS1210RendTrabPagR
    Implements IDisposable

    ''' <summary>
    ''' Passed to CR_ExibeErros as the source name by the checks that stop a method before any query
    ''' runs.
    ''' </summary>
    Const ctObj As String = "o77EsoS1210RendTrabPagR"

    ''' <summary>
    ''' Set by BuscaChave to whether the full nine-column key matched a row; Salva uses it to choose
    ''' between INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after a BuscaChave whose query ran to the end, and Salva refuses to write while it
    ''' is False. Salva does not clear either flag, so later saves reuse the last search's result.
    ''' </summary>
    Private mBuscaChave As Boolean

    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row into the
    ''' fields, so after loading, the properties describe that row and Salva or Exclui act on it.
    ''' </summary>
    Private mDset As ADODB.Recordset
    Private mRetorno As Short

    ''' <summary>
    ''' When True, MontaSet filters on the first seven key columns only and returns every row of
    ''' that group; when False it also filters on perRef and tpBcIRRF to reach a single row.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' New sets -1, meaning no database class; MontaSet and BuscaChave stop with error 1020 until
    ''' BDClasse stores another value.
    ''' </summary>
    Private mTipoBanco As Short


    ''' <summary>
    ''' Held as Object so it can carry either the field's value or an empty string for a NULL
    ''' column; Salva writes NULL when its trimmed text is empty.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mcpfTrab As String
    Private mchvIdentificacao As String
    Private mchvSegmento As String
    Private mCodCategAnt As String
    Private mperRef As String
    Private mtpBcIRRF As Short
    Private mvrBcIRRF As Double

    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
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

    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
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

    Public Property chvSegmento() As String
        Get
            chvSegmento = mchvSegmento
        End Get
        Set(ByVal Value As String)
            mchvSegmento = Value
        End Set
    End Property

    Public Property codCategAnt() As String
        Get
            codCategAnt = mCodCategAnt
        End Get
        Set(ByVal Value As String)
            mCodCategAnt = Value
        End Set
    End Property

    Public Property perRef() As String
        Get
            perRef = mperRef
        End Get
        Set(ByVal Value As String)
            mperRef = Value
        End Set
    End Property

    Public Property tpBcIRRF() As Short
        Get
            tpBcIRRF = mtpBcIRRF
        End Get
        Set(ByVal Value As Short)
            mtpBcIRRF = Value
        End Set
    End Property

    Public Property vrBcIRRF() As Double
        Get
            vrBcIRRF = mvrBcIRRF
        End Get
        Set(ByVal Value As Double)
            mvrBcIRRF = Value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value

            ' Assigning the connection also turns on TotalSet mode, so a caller wanting a
            ' single-row MontaSet must set TotalSet to False after this property, not before.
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
    ''' Opens the row set for the current key values and loads its first row into the fields. The
    ''' connection and database-class checks run first so that no query is built without them.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo MontaSet_Err

        Dim Comando As String

        Comando = ""

        If mCnx Is Nothing Then
            'Não há conexão para data-set(s)
            CR77Lib.oErr.CR_ExibeErros(1002, ctObj, 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            'Não há classe de banco de dados
            CR77Lib.oErr.CR_ExibeErros(1020, ctObj, 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any recordset from an earlier MontaSet is closed before it is replaced, so repeated
        ' calls don't leave old result sets open.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        Comando = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGR"

        Comando = Comando & " WHERE "

        ' Each value gets a marker matching its type: @ before the date, $[ ] around text, %
        ' before Short or Integer, and # before Double. For example, Competencia 202401 gives "
        ' AND Competencia = %202401".
        Comando = Comando & (" DataGeracao = @" & mDataGeracao)

        Comando = Comando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        Comando = Comando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        Comando = Comando & " AND Competencia = %" & mCompetencia
        Comando = Comando & " AND cpfTrab =$[" & mcpfTrab & "]"
        Comando = Comando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        Comando = Comando & " AND chvSegmento =$[" & mchvSegmento & "]"


        If Not mTotalSet Then

            Comando = Comando & " AND perRef =$[" & mperRef & "]"
            Comando = Comando & " AND tpBcIRRF = %" & mtpBcIRRF

        Else

            ' With TotalSet True the command ends "... AND chvSegmento =$[...] ORDER BY perRef,
            ' tpBcIRRF ASC", listing every perRef and tpBcIRRF of the group in that order for
            ' LeProximo to walk.
            Comando = Comando & " ORDER BY perRef, tpBcIRRF ASC"

        End If

        With CR77Lib.oSQL

            ' The command runs only if CR_Traduz accepts it; otherwise the translator's message
            ' and the generated SQL are shown and Retorno becomes 2.
            If .CR_Traduz(Comando, False) Then

                mDset = mCnx.Execute(.CR_SQLGerado, , 0)

            Else
                'Falha na tradução do comando
                CR77Lib.oErr.CR_ExibeErros(1019, "" & .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub

            End If

        End With

        ' Retorno 1 tells the caller no row matched. Otherwise sMoveDados copies the first row and
        ' sets Retorno to 0, which stays as MontaSet's result.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

MontaSet_Cls:

MontaSet_End:

        Exit Sub

MontaSet_Err:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

        GoTo MontaSet_End
    End Sub

    ''' <summary>
    ''' Checks whether a row exists for the full nine-column key, using its own recordset that is
    ''' closed before leaving, so the loaded fields and mDset are untouched. mBuscaChave is reset
    ''' first and set True only after the query completes, so a failed search leaves Salva blocked.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo BuscaChave_Err

        Dim Comando As String
        Dim voSet As ADODB.Recordset

        Comando = ""
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            'Não há conexão para data-set(s)
            CR77Lib.oErr.CR_ExibeErros(1002, ctObj, 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            'Não há classe de banco de dados
            CR77Lib.oErr.CR_ExibeErros(1020, ctObj, 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        Comando = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGR"

        Comando = Comando & " WHERE "

        Comando = Comando & (" DataGeracao = @" & mDataGeracao)

        Comando = Comando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        Comando = Comando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        Comando = Comando & " AND Competencia = %" & mCompetencia
        Comando = Comando & " AND cpfTrab =$[" & mcpfTrab & "]"
        Comando = Comando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        Comando = Comando & " AND chvSegmento =$[" & mchvSegmento & "]"
        Comando = Comando & " AND perRef =$[" & mperRef & "]"
        Comando = Comando & " AND tpBcIRRF = %" & mtpBcIRRF


        With CR77Lib.oSQL

            If .CR_Traduz(Comando, False) Then

                voSet = mCnx.Execute(.CR_SQLGerado, , 0)

            Else
                'Falha na tradução do comando
                CR77Lib.oErr.CR_ExibeErros(1019, "" & .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Jumping to the cleanup label skips setting mBuscaChave, so both the result and
                ' the flag stay False.
                GoTo BuscaChave_Cls

            End If

        End With

        If voSet.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

BuscaChave_Cls:
        FechaRecordset(voSet)
        voSet = Nothing

BuscaChave_End:

        Exit Function

BuscaChave_Err:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False

        ' Resuming at the cleanup label closes the recordset even when the query or the EOF test
        ' raised an error.
        Resume BuscaChave_Cls

    End Function

    ''' <summary>
    ''' Writes the current fields using the state left by BuscaChave: pModo 1 inserts and needs the
    ''' key absent, while any other pModo updates and needs the key present. For example, a search
    ''' that found the row plus pModo 2 leaves iModo at 0 and runs the UPDATE; the same search with
    ''' pModo 1 stops with error 15.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Salva_Err

        Dim Comando As String
        Dim iModo As Short

        Comando = ""

        'Se não tiver feito a busca não poderá gravar
        If Not mBuscaChave Then
            'Chave não foi pesquisada
            CR77Lib.oErr.CR_ExibeErros(1024, ctObj, 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        'se chave existir e incluir gera erro
        If mChaveExiste Then

            If pModo = 1 Then
                'Chave já existe
                CR77Lib.oErr.CR_ExibeErros(15, ctObj, 16, "Método: Salva", 0)

                mRetorno = 2
                Exit Sub
            End If

        Else

            ' With the key absent only pModo 1 is accepted and sets iModo to 1; any other mode
            ' stops with error 45.
            If pModo = 1 Then
                'So duas formas de salvar sem chave
                iModo = 1
            Else
                'Chave não existe
                CR77Lib.oErr.CR_ExibeErros(45, ctObj, 16, "Método: Salva", 0)

                mRetorno = 2
                Exit Sub
            End If

        End If

' Target of the retry in the error handler, so a retried save rebuilds and re-executes the command
' with the iModo already chosen.
Salva_Grava:
        If iModo = 1 Then
            Comando = "INSERT INTO ESO_S1210_PAGTO_REND_TRAB_PAGR("
            Comando = Comando & "DataGeracao,"
            Comando = Comando & "HoraGeracao,"
            Comando = Comando & "CodEmpresa,"
            Comando = Comando & "Competencia,"
            Comando = Comando & "cpfTrab,"
            Comando = Comando & "chvIdentificacao,"
            Comando = Comando & "chvSegmento,"
            Comando = Comando & "codCategAnt,"
            Comando = Comando & "perRef,"
            Comando = Comando & "tpBcIRRF,"
            Comando = Comando & "vrBcIRRF)"

            Comando = Comando & " VALUES ("

            ' An empty or blank DataGeracao is written as NULL instead of a marked date.
            If Trim(mDataGeracao) = "" Then
                Comando = Comando & "NULL,"
            Else
                Comando = Comando & ("@" & mDataGeracao & ",")
            End If

            Comando = Comando & "$[" & mHoraGeracao & "],"
            Comando = Comando & "$[" & mCodEmpresa & "],"
            Comando = Comando & "%" & mCompetencia & ","
            Comando = Comando & "$[" & mcpfTrab & "],"
            Comando = Comando & "$[" & mchvIdentificacao & "],"
            Comando = Comando & "$[" & mchvSegmento & "],"
            Comando = Comando & "$[" & mCodCategAnt & "],"
            Comando = Comando & "$[" & mperRef & "],"
            Comando = Comando & "%" & mtpBcIRRF & ","
            Comando = Comando & "#" & mvrBcIRRF & ")"

        Else

            ' Only codCategAnt and vrBcIRRF are changed. The nine key columns form the WHERE
            ' clause, the same condition BuscaChave searched with.
            Comando = "UPDATE ESO_S1210_PAGTO_REND_TRAB_PAGR SET "
            Comando = Comando & "codCategAnt =$[" & mCodCategAnt & "],"
            Comando = Comando & "vrBcIRRF = #" & mvrBcIRRF

            Comando = Comando & " WHERE "

            Comando = Comando & (" DataGeracao = @" & mDataGeracao)

            Comando = Comando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            Comando = Comando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            Comando = Comando & " AND Competencia = %" & mCompetencia
            Comando = Comando & " AND cpfTrab =$[" & mcpfTrab & "]"
            Comando = Comando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            Comando = Comando & " AND chvSegmento =$[" & mchvSegmento & "]"
            Comando = Comando & " AND perRef =$[" & mperRef & "]"
            Comando = Comando & " AND tpBcIRRF = %" & mtpBcIRRF

        End If

        With CR77Lib.oSQL

            If .CR_Traduz(Comando, False) Then

                mCnx.Execute(.CR_SQLGerado)

            Else
                'Falha na tradução do comando
                CR77Lib.oErr.CR_ExibeErros(1019, "" & .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub

            End If

        End With

        mRetorno = 0

Salva_Cls:

Salva_End:

        Exit Sub

Salva_Err:
        ' When CR_ExibeErros returns 4, the whole write is tried again from Salva_Grava; any other
        ' answer ends with Retorno 2.
        Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)

            Case 4  'Executar novamente
                Resume Salva_Grava

        End Select

        mRetorno = 2

        Resume Salva_Cls
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields, replacing NULL columns with an empty string
    ''' for text and the date and with 0 for numbers. Retorno is 1 when there is no recordset or it
    ''' is at EOF, and 0 after a full copy. It is 2 if reading a field fails partway, which leaves
    ''' the earlier fields already updated.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo sMoveDados_Err

        If mDset Is Nothing Then
            mRetorno = 1
            GoTo sMoveDados_End
        End If

        If mDset.EOF Then
            mRetorno = 1
            GoTo sMoveDados_End

        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("chvSegmento").Value) Then
            mchvSegmento = ""
        Else
            mchvSegmento = mDset.Fields("chvSegmento").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("codCategAnt").Value) Then
            mCodCategAnt = ""
        Else
            mCodCategAnt = mDset.Fields("codCategAnt").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("perRef").Value) Then
            mperRef = ""
        Else
            mperRef = mDset.Fields("perRef").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("tpBcIRRF").Value) Then
            mtpBcIRRF = 0
        Else
            mtpBcIRRF = mDset.Fields("tpBcIRRF").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("vrBcIRRF").Value) Then
            mvrBcIRRF = 0
        Else
            ' vrBcIRRF alone goes through CR_fFormataValor before being stored; the other columns
            ' are assigned as read.
            mvrBcIRRF = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrBcIRRF").Value)
        End If

        mRetorno = 0

sMoveDados_Cls:

sMoveDados_End:

        Exit Sub

sMoveDados_Err:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

        GoTo sMoveDados_End
    End Sub

    ''' <summary>
    ''' Deletes the row matching all nine key fields and needs no prior BuscaChave. If mCnx is
    ''' Nothing, the Execute call raises an error that the handler reports with Retorno 2. Retorno 0
    ''' means the command ran, not that a row existed.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Exclui_Err

        Dim Comando As String

        Comando = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGR"

        Comando = Comando & " WHERE "

        Comando = Comando & (" DataGeracao = @" & mDataGeracao)
        Comando = Comando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        Comando = Comando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        Comando = Comando & " AND Competencia = %" & mCompetencia
        Comando = Comando & " AND cpfTrab =$[" & mcpfTrab & "]"
        Comando = Comando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        Comando = Comando & " AND chvSegmento =$[" & mchvSegmento & "]"
        ' perRef and tpBcIRRF complete the key, so only the matching record is deleted.
        Comando = Comando & " AND perRef =$[" & mperRef & "]"
        Comando = Comando & " AND tpBcIRRF = %" & mtpBcIRRF

        With CR77Lib.oSQL

            If .CR_Traduz(Comando, False) Then

                mCnx.Execute(.CR_SQLGerado)

            Else
                'Falha na tradução do comando
                CR77Lib.oErr.CR_ExibeErros(1019, "" & .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub

            End If

        End With

        mRetorno = 0

Exclui_Cls:

Exclui_End:

        Exit Sub

Exclui_Err:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

        GoTo Exclui_End
    End Sub


    ''' <summary>
    ''' Advances the recordset opened by MontaSet and loads the next row. Retorno 1 marks no
    ''' recordset or the end of rows, so callers loop while Retorno is 0.
    ''' </summary>
    Public Sub LeProximo()

        ' Errors raised in this method are passed over instead of shown, but sMoveDados still
        ' reports its own errors through its handler.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()

            If mDset.EOF Then
                mRetorno = 1
            Else
                sMoveDados()
            End If
        End If

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Closes the recordset and drops the connection reference without closing it, leaving the
    ''' connection to whoever supplied it through BDConexao.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing

        mCnx = Nothing

    End Sub
    ''' <summary>
    ''' Sets the starting state: no connection or recordset, both search flags False, and text key
    ''' fields empty. The database class is -1, so queries are refused until BDClasse is set.
    ''' Numeric fields keep 0 and DataGeracao stays Nothing.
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

        mcpfTrab = ""
        mchvIdentificacao = ""
        mchvSegmento = ""
        mCodCategAnt = ""
        mperRef = ""

        Class_Initialize_VB6()
    End Sub
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Runs the same cleanup whatever the disposing argument is, since the flag is never read.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
