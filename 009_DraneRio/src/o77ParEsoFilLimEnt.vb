' Reads and writes rows of table PARAMETRO_ESOCIAL_FIL_LIMENT, keyed by company, branch, sequence
' and detail numbers, and keeps the current row in the Fil* properties. A caller supplies the
' connection through BDConexao and the database kind through BDClasse. It then either calls
' MontaSet and walks the rows with LeProximo, or fills the key, calls BuscaChave and then Salva.
' Each statement is built as marked-up text and passed through CR77Lib.oSQL.CR_Traduz, and the
' translated CR_SQLGerado is what runs on the connection. Results are reported in Retorno (0
' success, 1 no row, 2 error), and errors are shown through CR77Lib.oErr.CR_ExibeErros.
Imports ADODB
Imports VBLibrary


Friend Class o77ParEsoFilLimEnt
    Implements IDisposable


    Private Const ctObj = "o77ParEsoFilLimEnt"

    '--- trata erro de leitura de chave primaria ---
    Private mChaveExiste As Boolean = False
    Private mBuscaChave As Boolean = False

    '--- conexao a ser utilizada pelas instrucoes SQL ---
    Private mCnx As Connection = Nothing
    ''' <summary>
    ''' Holds the recordset opened by MontaSet and advanced by LeProximo. It is closed and replaced
    ''' on every MontaSet call.
    ''' </summary>
    Private mDset As Recordset = Nothing
    ''' <summary>
    ''' Set to 0 after a row is loaded or a write runs, 1 when no row is available, and 2 on any
    ''' failure. BuscaChave leaves it untouched.
    ''' </summary>
    Private mRetorno As Short

    '--- tratamento de set DadosGerais ---
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' The value -1 means no database kind was given yet. MontaSet and BuscaChave stop with error
    ''' 1020 until BDClasse writes another value.
    ''' </summary>
    Private mTipoBanco As Short = -1

    '--- propriedades definidas para a tabela ---
    Private mparFilCodEmpresa As String = ""
    Private mparFilNroFilial As Short
    Private mparFilNroSequencial As Short
    Private mparFilNroDetalhe As Short
    Private mparFilNomeParametro As String = ""
    Private mparFilConteudoParam As String = ""
    ''' <summary>
    ''' Holds either the date read from the row or an empty string when the column is null. Salva
    ''' turns a blank value (on insert) or a non-date value (on update) into SQL NULL.
    ''' </summary>
    Private mparFilConteudoData As Object
    Private mparFilConteudoValorInt As Short
    Private mparFilConteudoValorDbl As Double

    Public Property FilCodEmpresa() As String
        Get
            FilCodEmpresa = mparFilCodEmpresa
        End Get

        Set(ByVal Value As String)
            mparFilCodEmpresa = Value
        End Set
    End Property

    Public Property FilNroFilial() As Short
        Get
            FilNroFilial = mparFilNroFilial
        End Get

        Set(ByVal Value As Short)
            mparFilNroFilial = Value
        End Set
    End Property

    Public Property FilNroSequencial() As Short
        Get
            FilNroSequencial = mparFilNroSequencial
        End Get

        Set(ByVal Value As Short)
            mparFilNroSequencial = Value
        End Set
    End Property

    Public Property FilNroDetalhe() As Short
        Get
            FilNroDetalhe = mparFilNroDetalhe
        End Get

        Set(ByVal Value As Short)
            mparFilNroDetalhe = Value
        End Set
    End Property

    Public Property FilNomeParametro() As String
        Get
            FilNomeParametro = mparFilNomeParametro
        End Get

        Set(ByVal Value As String)
            mparFilNomeParametro = Value
        End Set
    End Property

    Public Property FilConteudoParam() As String
        Get
            FilConteudoParam = mparFilConteudoParam
        End Get

        Set(ByVal Value As String)
            mparFilConteudoParam = Value
        End Set
    End Property

    Public Property FilConteudoData() As Object
        Get
            FilConteudoData = mparFilConteudoData
        End Get

        Set(ByVal Value As Object)
            mparFilConteudoData = Value
        End Set
    End Property

    Public Property FilConteudoValorInt() As Short
        Get
            FilConteudoValorInt = mparFilConteudoValorInt
        End Get

        Set(ByVal Value As Short)
            mparFilConteudoValorInt = Value
        End Set
    End Property

    Public Property FilConteudoValorDbl() As Double
        Get
            FilConteudoValorDbl = mparFilConteudoValorDbl
        End Get

        Set(ByVal Value As Double)
            mparFilConteudoValorDbl = Value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get

        Set(ByVal pConexao As Connection)

            mCnx = New Connection

            mCnx = pConexao
            ' Assigning a connection also switches TotalSet on. A caller wanting the per-detail
            ' query in MontaSet must therefore write TotalSet = False after setting BDConexao.
            mTotalSet = True

        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno

        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal pTotalSet As Boolean)

            mTotalSet = pTotalSet

        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal pClasse As Short)

            mTipoBanco = pClasse

        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal pOrdem As Short)

            mOrdemSet = pOrdem

        End Set
    End Property

    ''' <summary>
    ''' Opens mDset on rows for the current company and branch and loads the first row into the
    ''' properties. With vAllEmp True, all such rows come back ordered by detail and then sequence.
    ''' Otherwise TotalSet False narrows the query to the current detail number, and TotalSet True
    ''' keeps only sequence numbers 10, 20 or 30 in the same order. For example, branch 2 with
    ''' TotalSet True yields its sequence 10, 20 and 30 rows sorted by detail. vAllEmp is only read.
    ''' </summary>
    Public Sub MontaSet(ByRef vAllEmp As Boolean)
        On Error GoTo MontaSet_Erro

        Dim vSQL As String

        vSQL = ""

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous recordset is closed before it is replaced, so a repeated call does not
        ' leave the earlier one open.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New Recordset

        '--- monta instrucao SQL ---

        vSQL = "SELECT * FROM PARAMETRO_ESOCIAL_FIL_LIMENT"
        vSQL = vSQL & " WHERE "
        ' Text values go inside brackets after one marker character, and numbers follow another
        ' marker. CR_Traduz reads this form and produces CR_SQLGerado.
        vSQL = vSQL & " parFilCodEmpresa =" & Chr(36) & "[" & mparFilCodEmpresa & "]"
        vSQL = vSQL & " AND parFilNroFilial = " & Chr(37) & CStr(mparFilNroFilial)
        If vAllEmp = False Then
            If mTotalSet = False Then
                '--- sql por detalhe ---
                vSQL = vSQL & " AND parFilNroDetalhe = " & Chr(37) & CStr(mparFilNroDetalhe)
            Else
                vSQL = vSQL & " AND (ParFilNroSequencial = " & Chr(37) & CStr(10)
                vSQL = vSQL & " OR ParFilNroSequencial = " & Chr(37) & CStr(20)
                vSQL = vSQL & " OR ParFilNroSequencial = " & Chr(37) & CStr(30) & ")"
                vSQL = vSQL & " ORDER BY parFilNrodetalhe, ParFilNroSequencial"
            End If
        Else
            vSQL = vSQL & " ORDER BY parFilNrodetalhe, ParFilNroSequencial"
        End If

        ' Only the translated text is executed. If translation fails, the translator message and
        ' generated text are shown and the method ends with Retorno 2.
        If CR77Lib.oSQL.CR_Traduz(vSQL, False) Then

            '--- cria recordset ---
            mDset = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)

        Else

            Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub

        End If

        ' With an empty result, Retorno becomes 1 and the properties keep whatever values they
        ' held before the call.
        If mDset.EOF = True Then
            mRetorno = 1
        Else
            '--- move dados para as propriedades ---
            Call sMoveDados()
        End If

        Exit Sub
MontaSet_Erro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Returns True when a row with all four key values (company, branch, sequence, detail) exists.
    ''' It records that answer in mChaveExiste and marks mBuscaChave only when the query completed.
    ''' The found row is not loaded into the properties, and Retorno is not changed.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo BuscaChave_Erro

        Dim rstChave As Recordset
        Dim vSQL As String

        BuscaChave = False

        mBuscaChave = False

        vSQL = ""

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        '--- monta instrucao SQL ---

        vSQL = "SELECT * FROM PARAMETRO_ESOCIAL_FIL_LIMENT"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " parFilCodEmpresa =" & Chr(36) & "[" & mparFilCodEmpresa & "]"
        vSQL = vSQL & " AND parFilNroFilial = " & Chr(37) & CStr(mparFilNroFilial)
        vSQL = vSQL & " AND parFilNroSequencial = " & Chr(37) & CStr(mparFilNroSequencial)
        vSQL = vSQL & " AND parFilNroDetalhe = " & Chr(37) & CStr(mparFilNroDetalhe)

        If CR77Lib.oSQL.CR_Traduz(vSQL, False) Then

            '--- cria recordset ---
            rstChave = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)

        Else

            Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            ' A translation failure skips setting mBuscaChave, so a following Salva call is
            ' refused with error 1024.
            GoTo BuscaChave_Saida

        End If

        If rstChave.EOF = True Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

' Both the normal path and the error handler (through Resume) end here, so the local recordset is
' released in either case.
BuscaChave_Saida:

        '--- libera objeto local ---
        FechaRecordset(rstChave)
        rstChave = Nothing

        Exit Function
BuscaChave_Erro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        mBuscaChave = False

        BuscaChave = False

        Resume BuscaChave_Saida

    End Function

    ''' <summary>
    ''' pModo 1 means insert, which is allowed only when BuscaChave found no row; any other value
    ''' means update, which is allowed only when the row exists. A mismatch shows error 45 or 15 and
    ''' sets Retorno to 2. For example, BuscaChave returning True followed by Salva(1) gives error
    ''' 15. The lookup flags are not cleared after saving, so later calls reuse the last lookup.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Salva_Erro

        Dim vSQL As String
        Dim vOperacao As Short
        vSQL = ""

        If mBuscaChave = False Then
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            '--- nao existe registro; inclui um novo ---
            If pModo = 1 Then
                '--- SQL inclusao ---
                vOperacao = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            '--- trata alteracao ---
            If pModo = 1 Then
                Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                '--- SQL alteracao ---
                vOperacao = 0
            End If
        End If

' Retry target for the error handler. vOperacao keeps the insert-or-update choice made above, so
' the same statement is rebuilt and executed again.
Salva_MontaSQL:
        If vOperacao = 1 Then
            '--- SQL inclusao ---

            vSQL = "INSERT INTO PARAMETRO_ESOCIAL_FIL_LIMENT("
            vSQL = vSQL & "parFilCodEmpresa,"
            vSQL = vSQL & "parFilNroFilial,"
            vSQL = vSQL & "parFilNroSequencial,"
            vSQL = vSQL & "parFilNroDetalhe,"
            vSQL = vSQL & "parFilNomeParametro,"
            vSQL = vSQL & "parFilConteudoParam,"
            vSQL = vSQL & "parFilConteudoData,"
            vSQL = vSQL & "parFilConteudoValorInt,"
            vSQL = vSQL & "parFilConteudoValorDbl)"
            vSQL = vSQL & " VALUES ("

            vSQL = vSQL & Chr(36) & "[" & mparFilCodEmpresa & "]" & ","
            vSQL = vSQL & Chr(37) & CStr(mparFilNroFilial) & ","
            vSQL = vSQL & Chr(37) & CStr(mparFilNroSequencial) & ","
            vSQL = vSQL & Chr(37) & CStr(mparFilNroDetalhe) & ","
            vSQL = vSQL & Chr(36) & "[" & mparFilNomeParametro & "]" & ","
            vSQL = vSQL & Chr(36) & "[" & mparFilConteudoParam & "]" & ","
            ' On insert, a blank date value is written as NULL. Any other value is emitted after
            ' its own marker character with no check that it is a date.
            If Trim(CStr(mparFilConteudoData)) = "" Then
                vSQL = vSQL & "NULL" & ","
            Else
                vSQL = vSQL & (Chr(64) & mparFilConteudoData & ",")
            End If
            vSQL = vSQL & Chr(37) & CStr(mparFilConteudoValorInt) & ","
            vSQL = vSQL & "#" & CStr(mparFilConteudoValorDbl) & ")"

        Else
            '--- SQL alteracao ---

            vSQL = "UPDATE PARAMETRO_ESOCIAL_FIL_LIMENT SET "
            vSQL = vSQL & "parFilNomeParametro =" & Chr(36) & "[" & mparFilNomeParametro & "]" & ","
            vSQL = vSQL & "parFilConteudoParam =" & Chr(36) & "[" & mparFilConteudoParam & "]" & ","
            ' On update, the test is IsDate6, so an empty string or any non-date content becomes
            ' NULL.
            If VB6Methods.IsDate6(mparFilConteudoData) = False Then
                vSQL = vSQL & "parFilConteudoData = NULL" & ","
            Else
                vSQL = vSQL & ("parFilConteudoData = " & Chr(64) & mparFilConteudoData & ",")
            End If
            vSQL = vSQL & "parFilConteudoValorInt = " & Chr(37) & CStr(mparFilConteudoValorInt) & ","
            vSQL = vSQL & "parFilConteudoValorDbl = " & Chr(35) & CStr(mparFilConteudoValorDbl)
            ' The key columns appear only in the WHERE clause, so an update changes the four
            ' content columns and never the key.
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " parFilCodEmpresa =" & Chr(36) & "[" & mparFilCodEmpresa & "]"
            vSQL = vSQL & " AND parFilNroFilial = " & Chr(37) & CStr(mparFilNroFilial)
            vSQL = vSQL & " AND parFilNroSequencial = " & Chr(37) & CStr(mparFilNroSequencial)
            vSQL = vSQL & " AND parFilNroDetalhe = " & Chr(37) & CStr(mparFilNroDetalhe)

        End If


        If CR77Lib.oSQL.CR_Traduz(vSQL, False) Then
            '--- executa instrucao SQL ---
            mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
        Else

            Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub

        End If

        mRetorno = 0

Salva_Saida:
        Exit Sub

Salva_Erro:

        ' When the error display returns 4, the statement is rebuilt and executed again. Any other
        ' answer ends the call with Retorno 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume Salva_MontaSQL
        End If

        mRetorno = 2

        Resume Salva_Saida

    End Sub

    ''' <summary>
    ''' Copies the current mDset row into the fields. Null numbers become 0, and null text or date
    ''' columns become an empty string. Retorno is set to 0 on success, 1 when there is no row, and
    ''' 2 when a field read or conversion fails.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo MoveDados_Erro


        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        '--- move os dados para as propriedades ---

        If VB6VariantMethods.IsNull6(mDset.Fields("parFilCodEmpresa").Value) Then
            mparFilCodEmpresa = ""
        Else
            mparFilCodEmpresa = mDset.Fields("parFilCodEmpresa").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("parFilNroFilial").Value) Then
            mparFilNroFilial = 0
        Else
            mparFilNroFilial = mDset.Fields("parFilNroFilial").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ParFilNroSequencial").Value) Then
            mparFilNroSequencial = 0
        Else
            mparFilNroSequencial = mDset.Fields("ParFilNroSequencial").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("parFilNrodetalhe").Value) Then
            mparFilNroDetalhe = 0
        Else
            mparFilNroDetalhe = mDset.Fields("parFilNrodetalhe").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("parFilNomeParametro").Value) Then
            mparFilNomeParametro = ""
        Else
            mparFilNomeParametro = mDset.Fields("parFilNomeParametro").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoParam").Value) Then
            mparFilConteudoParam = ""
        Else
            mparFilConteudoParam = mDset.Fields("parFilConteudoParam").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoData").Value) Then
            mparFilConteudoData = ""
        Else
            mparFilConteudoData = mDset.Fields("parFilConteudoData").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoValorInt").Value) Then
            mparFilConteudoValorInt = 0
        Else
            mparFilConteudoValorInt = mDset.Fields("parFilConteudoValorInt").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoValorDbl").Value) Then
            mparFilConteudoValorDbl = 0
        Else
            ' The stored double is the result of passing the field's text form through
            ' CR_fFormataValor, not the raw field value.
            mparFilConteudoValorDbl = CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields("parFilConteudoValorDbl").Value))
        End If

        mRetorno = 0

MoveDados_Saida:
        Exit Sub

MoveDados_Erro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)

        mRetorno = 2

        GoTo MoveDados_Saida

    End Sub

    ''' <summary>
    ''' Deletes by company, branch and detail only, so every sequence number under that detail is
    ''' removed together. It does not need BuscaChave or the sequence property.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Exclui_Erro

        Dim vSQL As String

        vSQL = ""

        '--- Monta instrucao SQL ---

        vSQL = "DELETE FROM PARAMETRO_ESOCIAL_FIL_LIMENT"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " parFilCodEmpresa =" & Chr(36) & "[" & mparFilCodEmpresa & "]"
        vSQL = vSQL & " AND parFilNroFilial = " & Chr(37) & CStr(mparFilNroFilial)
        vSQL = vSQL & " AND parFilNroDetalhe = " & Chr(37) & CStr(mparFilNroDetalhe)

        If CR77Lib.oSQL.CR_Traduz(vSQL, False) Then
            '--- executa SQL ---
            mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
        Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        mRetorno = 0

Exclui_Saida:
        Exit Sub

Exclui_Erro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)

        mRetorno = 2

        GoTo Exclui_Saida

    End Sub

    ''' <summary>
    ''' Advances the MontaSet recordset and loads the next row. Because of On Error Resume Next, a
    ''' failing MoveNext does not stop the method; Retorno becomes 1 at end of data, and otherwise
    ''' sMoveDados sets it.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next

        '--- verifica existencia do recordset ---
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        '--- vai para o proximo registro ---
        mDset.MoveNext()

        '--- trata final de arquivo ---
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        '--- move os dados para as propriedades ---
        Call sMoveDados()

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' The recordset is closed and the references dropped here. The connection passed in through
    ''' BDConexao is not closed.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        '--- libera objetos do recordset ---

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Dispose(True) runs Class_Terminate_VB6. The disposing flag is not read, so this path always
    ''' releases the recordset and drops the connection reference the same way.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
