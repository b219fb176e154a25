' Reads, inserts, updates and deletes rows of table ESO_S2299_REMUN_PROC_JUDICIAL. Rows are keyed
' on seven columns, DataGeracao through ProcJudNrProcJud, and ProcJudCodSusp is the only non-key
' value. Callers set the key properties, the connection (BDConexao) and the database kind
' (BDClasse). They then either read with MontaSet and LeProximo, which copy each row into the
' properties through sMoveDados, or call BuscaChave before Salva so the insert-or-update choice is
' known. Each statement is built as marked-up text, passed through oSQL.CR_Traduz, and the
' generated SQL is executed on the shared connection. BuscaChave answers through its return value;
' the other operations answer through Retorno (0 success, 1 no row, 2 error shown via oErr).
Option Strict Off
Option Explicit On

Partial Friend Class o77EsoS2299RemPJud
    Implements System.IDisposable

    '- Nome que a classe é conhecida na Engine
    Private Const ctObj As String = "o77EsoS2299RemPrJud"

    '- Variáveis
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' Set True only when BuscaChave ran its query through to the end. Salva refuses to run without
    ''' it, and mChaveExiste, set in that same pass, picks insert or update.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Result of the last MontaSet, LeProximo, Salva or Exclui: 0 for success, 1 for no row or end
    ''' of recordset, 2 for an error already shown through oErr.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters on only the first five key columns and returns every matching
    ''' row in order; when False, it asks for the row at the full key. Setting BDConexao turns it
    ''' on.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' The value -1 means BDClasse was never set. New starts it there, and MontaSet and BuscaChave
    ''' stop with error 1020 until it changes.
    ''' </summary>
    Private mTipoBanco As Short

    '- Atributos
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mchvIdentificacao As String
    Private mProcJudTpTrib As Short
    Private mProcJudNrProcJud As String
    Private mProcJudCodSusp As String

    '-------------------------------------------------------------------------------
    '- Propriedades

    '- Chave() - DataGeracao
    Public Property DataGeracao() As Object
        Get
            ' Held as Object so it can keep either the value read from the row or the "" stored
            ' for a null. MontaSet, BuscaChave, Salva and Exclui join it directly into the key
            ' text after the @ marker.
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    '- Chave() - HoraGeracao
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    '- Chave() - CodEmpresa
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    '- Chave() - Competencia
    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    '- Chave() - chvIdentificacao
    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property

    '- Chave() - ProcJudTpTrib
    Public Property ProcJudTpTrib() As Short
        Get
            ProcJudTpTrib = mProcJudTpTrib
        End Get
        Set(ByVal Value As Short)
            mProcJudTpTrib = Value
        End Set
    End Property

    '- Chave() - ProcJudNrProcJud
    Public Property ProcJudNrProcJud() As String
        Get
            ProcJudNrProcJud = mProcJudNrProcJud
        End Get
        Set(ByVal Value As String)
            mProcJudNrProcJud = Value
        End Set
    End Property

    '- Atributo() - ProcJudCodSusp
    Public Property ProcJudCodSusp() As String
        Get
            ProcJudCodSusp = mProcJudCodSusp
        End Get
        Set(ByVal Value As String)
            mProcJudCodSusp = Value
        End Set
    End Property

    '-Propriedade SEMPRE EXISTE

    '- RecordSet()
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection switches to whole-set reading. A caller who wants the single
            ' row at the full key must therefore set TotalSet to False after setting BDConexao,
            ' not before.
            mTotalSet = True
        End Set
    End Property

    '- Retorno()
    Public ReadOnly Property Retorno() As Short
        Get
            Return mRetorno
        End Get
    End Property

    '- TotalSet()
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    '- BDClasse()
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    '- OrdemSet()
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset on the rows for the current key and loads the first row into the properties.
    ''' Example: with TotalSet True and three matching rows, Retorno is 0 with row one loaded; two
    ''' LeProximo calls load rows two and three, and a third gives Retorno 1. No match gives Retorno
    ''' 1 and leaves the properties as they were.
    ''' </summary>
    Public Sub MontaSet()
        Dim wk_Sql As String
        Dim d_Sql As CRSql80.CRSql

        On Error GoTo Err_Rotina

        wk_Sql = ""

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        '- Descarrega o recordset
        FechaRecordset(mDset)
        ' Any recordset from an earlier MontaSet is closed first, so a new call restarts the
        ' LeProximo sequence.
        mDset = Nothing

        '- Cria Objeto Recordset
        mDset = New ADODB.Recordset

        '- Monta o SQL
        wk_Sql = "SELECT * FROM ESO_S2299_REMUN_PROC_JUDICIAL"

        '- Monta a Chave
        wk_Sql = wk_Sql & " WHERE "
        ' Each value is joined into the text behind a marker: @ for the date, % for numbers, and
        ' $[ ] around strings after sTrataSQL. CR_Traduz then produces from this text the SQL that
        ' is executed.
        wk_Sql = wk_Sql & " DataGeracao = @" & mDataGeracao
        wk_Sql = wk_Sql & " AND HoraGeracao =$[" & sTrataSQL(mHoraGeracao) & "]"
        wk_Sql = wk_Sql & " AND CodEmpresa =$[" & sTrataSQL(mCodEmpresa) & "]"
        wk_Sql = wk_Sql & " AND Competencia = %" & mCompetencia
        wk_Sql = wk_Sql & " AND chvIdentificacao =$[" & sTrataSQL(mchvIdentificacao) & "]"

        ' Otherwise the last two key columns are added, matching the exact key that BuscaChave,
        ' Salva and Exclui use.
        If Not mTotalSet Then
            wk_Sql = wk_Sql & " AND ProcJudTpTrib = %" & mProcJudTpTrib
            wk_Sql = wk_Sql & " AND ProcJudNrProcJud =$[" & sTrataSQL(mProcJudNrProcJud) & "]"
        Else
            '- Monta a ordenação
            wk_Sql = wk_Sql & " Order By ProcJudTpTrib, ProcJudNrProcJud ASC"
        End If

        '- Traduz o SQL (Versao >= 5.0.04)
        d_Sql = oSQL

        ' If translation fails, the message and generated text are shown with code 1019 and no
        ' query runs.
        If d_Sql.CR_Traduz(wk_Sql, False) Then
            mDset = mCnx.Execute(d_Sql.CR_SQLGerado, , 0)
        Else
            Call oErr.CR_ExibeErros(1019, d_Sql.CR_MsgErro & vbNewLine & d_Sql.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        '- Libera a memória de classe
        d_Sql = Nothing

        ' mRetorno is not cleared on entry; it becomes 0 only inside sMoveDados once a row has
        ' been copied.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        '- Move os dados
        Call sMoveDados()

        Exit Sub
Err_Rotina:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Tells whether a row exists at the full seven-column key, without loading any of its values
    ''' into the properties. It returns False both for a missing row and for any failure. Only a
    ''' completed query sets mBuscaChave, so after a failure Salva refuses with error 1024.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim wk_Sql As String
        Dim d_Sql As CRSql80.CRSql
        Dim d_Set As ADODB.Recordset

        On Error GoTo Err_Rotina

        wk_Sql = ""
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        '- Verifica se o Banco é Informado
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        '- Monta o SQL
        wk_Sql = "SELECT * FROM ESO_S2299_REMUN_PROC_JUDICIAL"
        wk_Sql = wk_Sql & " WHERE "
        wk_Sql = wk_Sql & " DataGeracao = @" & mDataGeracao
        wk_Sql = wk_Sql & " AND HoraGeracao =$[" & sTrataSQL(mHoraGeracao) & "]"
        wk_Sql = wk_Sql & " AND CodEmpresa =$[" & sTrataSQL(mCodEmpresa) & "]"
        wk_Sql = wk_Sql & " AND Competencia = %" & mCompetencia
        wk_Sql = wk_Sql & " AND chvIdentificacao =$[" & sTrataSQL(mchvIdentificacao) & "]"
        wk_Sql = wk_Sql & " AND ProcJudTpTrib = %" & mProcJudTpTrib
        wk_Sql = wk_Sql & " AND ProcJudNrProcJud =$[" & sTrataSQL(mProcJudNrProcJud) & "]"

        '- Traduz o SQL (Versao >= 5.0.04)
        d_Sql = oSQL

        If d_Sql.CR_Traduz(wk_Sql, False) Then
            d_Set = mCnx.Execute(d_Sql.CR_SQLGerado, , 0)
        Else
            Call oErr.CR_ExibeErros(1019, d_Sql.CR_MsgErro & vbNewLine & d_Sql.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            ' Jumping past the flag update means a failed translation does not count as a lookup.
            GoTo Exit_Function
        End If

        '- Libera a memória de classe
        d_Sql = Nothing

        '- Verifica se a chave existe
        If d_Set.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        '- Sinaliza que já tentou a Leitura
        mBuscaChave = True
' Every path that may have opened d_Set ends here, the error path included through Resume, so the
' recordset is released before returning.
Exit_Function:
        FechaRecordset(d_Set)
        d_Set = Nothing
        Exit Function
Err_Rotina:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Exit_Function
    End Function

    '-Salvar o objeto
    Public Sub Salva(ByVal pModo As Short)
        Dim wk_Sql As String
        Dim d_Sql As CRSql80.CRSql

        Dim wkInclui As Short

        On Error GoTo Err_Rotina

        wk_Sql = ""

        '- Verifica se já efetuo a leitura do Registro
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        '- Verifica qual a operação
        If Not mChaveExiste Then
            If pModo = 1 Then
                wkInclui = 1
            Else
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                wkInclui = 0
            End If
        End If

' Retry target: when oErr.CR_ExibeErros returns 4 for a runtime error, the statement is rebuilt
' from the current properties and executed again.
Tenta_Novamente:
        '- Monta o sql de Update ou Insert
        If wkInclui = 1 Then
            '- SQL de INSERT
            wk_Sql = "INSERT INTO ESO_S2299_REMUN_PROC_JUDICIAL("

            wk_Sql = wk_Sql & "DataGeracao,"
            wk_Sql = wk_Sql & "HoraGeracao,"
            wk_Sql = wk_Sql & "CodEmpresa,"
            wk_Sql = wk_Sql & "Competencia,"
            wk_Sql = wk_Sql & "chvIdentificacao,"
            wk_Sql = wk_Sql & "ProcJudTpTrib,"
            wk_Sql = wk_Sql & "ProcJudNrProcJud,"
            wk_Sql = wk_Sql & "ProcJudCodSusp)"
            wk_Sql = wk_Sql & " VALUES ("


            ' A blank date, such as the "" that sMoveDados stores for a null column, is written as
            ' NULL rather than as an empty marked value.
            If Trim(mDataGeracao) = "" Then
                wk_Sql = wk_Sql & "NULL,"
            Else
                wk_Sql = wk_Sql & "@" & mDataGeracao & ","
            End If

            wk_Sql = wk_Sql & "$[" & sTrataSQL(mHoraGeracao) & "],"
            wk_Sql = wk_Sql & "$[" & sTrataSQL(mCodEmpresa) & "],"
            wk_Sql = wk_Sql & "%" & mCompetencia & ","
            wk_Sql = wk_Sql & "$[" & sTrataSQL(mchvIdentificacao) & "],"
            wk_Sql = wk_Sql & "%" & mProcJudTpTrib & ","
            wk_Sql = wk_Sql & "$[" & sTrataSQL(mProcJudNrProcJud) & "],"
            wk_Sql = wk_Sql & "$[" & sTrataSQL(mProcJudCodSusp) & "])"
        Else
            '- SQL de UPDATE
            wk_Sql = "UPDATE ESO_S2299_REMUN_PROC_JUDICIAL SET "
            ' Only ProcJudCodSusp changes. The seven key columns locate the row and are not
            ' altered by this update.
            wk_Sql = wk_Sql & "ProcJudCodSusp =$[" & sTrataSQL(mProcJudCodSusp) & "]"

            '- Monta o SQL pela a Chave
            wk_Sql = wk_Sql & " WHERE "
            wk_Sql = wk_Sql & " DataGeracao = @" & mDataGeracao
            wk_Sql = wk_Sql & " AND HoraGeracao =$[" & sTrataSQL(mHoraGeracao) & "]"
            wk_Sql = wk_Sql & " AND CodEmpresa =$[" & sTrataSQL(mCodEmpresa) & "]"
            wk_Sql = wk_Sql & " AND Competencia = %" & mCompetencia
            wk_Sql = wk_Sql & " AND chvIdentificacao =$[" & sTrataSQL(mchvIdentificacao) & "]"
            wk_Sql = wk_Sql & " AND ProcJudTpTrib = %" & mProcJudTpTrib
            wk_Sql = wk_Sql & " AND ProcJudNrProcJud =$[" & sTrataSQL(mProcJudNrProcJud) & "]"
        End If

        '- Traduz o SQL (Versao >= 5.0.04)
        d_Sql = oSQL
        If d_Sql.CR_Traduz(wk_Sql, False) Then
            mCnx.Execute(d_Sql.CR_SQLGerado)
        Else
            Call oErr.CR_ExibeErros(1019, d_Sql.CR_MsgErro & vbNewLine & d_Sql.CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If

        '- Libera a memória de classe
        d_Sql = Nothing

        '- Verifica o Retorno RDO
        mRetorno = 0

Exit_Rotina:
        Exit Sub
Err_Rotina:
        ' A result of 4 repeats the write; any other answer ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume Tenta_Novamente
        End If
        mRetorno = 2
        Resume Exit_Rotina
    End Sub


    '- Atribui aos atributos da classe o conteudo dos campos do Recordset
    Private Sub sMoveDados()
        ' Copies the current row of mDset into every field. Nulls become "" for the text fields
        ' and the date, and 0 for the numeric fields. If there is no recordset or no current row,
        ' the result is Retorno 1.
        On Error GoTo Err_Rotina

        '- Verifica se existe o recordset
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        '- Verifica o EOF
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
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
            ' Option Strict Off lets the field value convert implicitly. A value out of Integer or
            ' Short range raises an error that ends the copy with Retorno 2, leaving the fields
            ' copied before it already updated.
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ProcJudTpTrib").Value) Then
            mProcJudTpTrib = 0
        Else
            mProcJudTpTrib = mDset.Fields("ProcJudTpTrib").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ProcJudNrProcJud").Value) Then
            mProcJudNrProcJud = ""
        Else
            mProcJudNrProcJud = mDset.Fields("ProcJudNrProcJud").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ProcJudCodSusp").Value) Then
            mProcJudCodSusp = ""
        Else
            mProcJudCodSusp = mDset.Fields("ProcJudCodSusp").Value
        End If

        mRetorno = 0

        Exit Sub
Err_Rotina:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    '-Exclui o Objeto
    Public Sub Exclui()
        ' Deletes the row at the full seven-column key taken from the current properties. No
        ' BuscaChave is needed, and the affected row count is not read, so a key that matches
        ' nothing still gives Retorno 0.
        Dim wk_Sql As String
        Dim d_Sql As CRSql80.CRSql

        On Error GoTo Err_Rotina

        wk_Sql = "DELETE FROM ESO_S2299_REMUN_PROC_JUDICIAL"

        '- Monta o sql pela a Chave
        wk_Sql = wk_Sql & " WHERE "
        wk_Sql = wk_Sql & " DataGeracao = @" & mDataGeracao
        wk_Sql = wk_Sql & " AND HoraGeracao =$[" & sTrataSQL(mHoraGeracao) & "]"
        wk_Sql = wk_Sql & " AND CodEmpresa =$[" & sTrataSQL(mCodEmpresa) & "]"
        wk_Sql = wk_Sql & " AND Competencia = %" & mCompetencia
        wk_Sql = wk_Sql & " AND chvIdentificacao =$[" & sTrataSQL(mchvIdentificacao) & "]"
        wk_Sql = wk_Sql & " AND ProcJudTpTrib = %" & mProcJudTpTrib
        wk_Sql = wk_Sql & " AND ProcJudNrProcJud =$[" & sTrataSQL(mProcJudNrProcJud) & "]"

        '- Traduz o SQL (Versao >= 5.0.04)
        d_Sql = oSQL
        If d_Sql.CR_Traduz(wk_Sql, False) Then
            mCnx.Execute(d_Sql.CR_SQLGerado)
        Else
            Call oErr.CR_ExibeErros(1019, d_Sql.CR_MsgErro & vbNewLine & d_Sql.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        '- Libera a memória de classe
        d_Sql = Nothing

        mRetorno = 0
        Exit Sub
Err_Rotina:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances mDset, opened by MontaSet, and loads the next row through sMoveDados. On Error
    ''' Resume Next keeps a failing MoveNext from stopping the EOF test that follows.
    ''' </summary>
    Public Sub LeProximo()
        '- Leitura sequencial

        On Error Resume Next

        '- Verifica se tem Recordset
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        '- Move para o próximo registro
        mDset.MoveNext()

        '- verifica o EOF
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        '- Atribui os campos as propriedades
        Call sMoveDados()
    End Sub

    '- Construtor de Classe
    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Starts with no connection, no lookup done and mTipoBanco at -1. The text key fields start
    ''' empty, while mDataGeracao stays Nothing and the numeric fields stay 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        '-Evita erros nas propriedades, quanto a inicialização
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1

        '-Inicializar Propriedades
        mHoraGeracao = ""
        mCodEmpresa = ""
        mchvIdentificacao = ""
        mProcJudNrProcJud = ""
        mProcJudCodSusp = ""
        Class_Initialize_VB6()
    End Sub

    '- Destrutor de Classe
    Private Sub Class_Terminate_VB6()
        '- Destroi os Objetos
        On Error Resume Next
        ' Errors are ignored here, so a failure while closing the recordset still lets both
        ' references be cleared.
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub
#Region "IDisposable Support"
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs the shared cleanup, then keeps the runtime from queuing this object for
        ' finalization.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not used. Disposing closes the recordset, clears the two references
    ''' and does not call Close on the connection.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
