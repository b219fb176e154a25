' Loads, checks, inserts, updates and deletes rows of table ESO_S2299_REMUN_OUTR_REM_MV,
' identified by a seven-field key: DataGeracao, HoraGeracao, CodEmpresa, Competencia,
' chvIdentificacao, OutrRemTpInsc and OutrRemNrInsc. The caller sets the key properties, BDConexao
' and BDClasse. It then uses one of three paths: MontaSet and repeated LeProximo to walk rows,
' BuscaChave followed by Salva to write one row, or Exclui to delete one. Each data method builds
' SQL text with type markers and hands it to oSQL.CR_Traduz. CR_SQLGerado runs on the shared
' connection only when that call returns True. Outcomes come back through Retorno: 0 for success,
' 1 for no row or end of rows, 2 for an error reported through oErr.CR_ExibeErros.
Option Explicit On

Imports ADODB
Imports VBLibrary

Friend Class o77EsoS2299RemMlVinc
    Implements System.IDisposable

    Private Const ctObj As String = "o77EsoS2299RemMlVinc"

    ''' <summary>
    ''' Set by BuscaChave and read by Salva to choose between INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after BuscaChave has finished its query; Salva refuses to run while it is False.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    Private mCnx As Connection = Nothing
    ''' <summary>
    ''' Cursor opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row into
    ''' the property fields.
    ''' </summary>
    Private mDset As Recordset = Nothing
    ''' <summary>
    ''' Result code read through Retorno: 0 success, 1 no row or past the last row, 2 failure.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters only on the first five key fields and returns every matching row
    ''' in order; when False it also filters on OutrRemTpInsc and OutrRemNrInsc.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means BDClasse was never assigned, and MontaSet and BuscaChave stop with error 1020 in
    ''' that case.
    ''' </summary>
    Private mTipoBanco As Short = -1

    ''' <summary>
    ''' Declared as Object because sMoveDados may store either the column value or "" when the
    ''' column is null, and Salva tests it with Trim.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mchvIdentificacao As String = ""
    Private mOutrRemTpInsc As Short
    Private mOutrRemNrInsc As String = ""
    Private mOutrRemVlrRemunOE As Double
    Private mCodCateg As String = ""

    Public Property DataGeracao() As Object
        Get
            Return mDataGeracao
        End Get
        Set(ByVal pValue As Object)
            mDataGeracao = pValue
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            Return mHoraGeracao
        End Get
        Set(ByVal pValue As String)
            mHoraGeracao = pValue
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            Return mCodEmpresa
        End Get
        Set(ByVal pValue As String)
            mCodEmpresa = pValue
        End Set
    End Property

    Public Property Competencia() As Integer
        Get
            Return mCompetencia
        End Get
        Set(ByVal pValue As Integer)
            mCompetencia = pValue
        End Set
    End Property

    Public Property chvIdentificacao() As String
        Get
            Return mchvIdentificacao
        End Get
        Set(ByVal pValue As String)
            mchvIdentificacao = pValue
        End Set
    End Property

    Public Property OutrRemTpInsc() As Short
        Get
            Return mOutrRemTpInsc
        End Get
        Set(ByVal pValue As Short)
            mOutrRemTpInsc = pValue
        End Set
    End Property

    Public Property OutrRemNrInsc() As String
        Get
            Return mOutrRemNrInsc
        End Get
        Set(ByVal pValue As String)
            mOutrRemNrInsc = pValue
        End Set
    End Property

    Public Property OutrRemVlrRemunOE() As Double
        Get
            Return mOutrRemVlrRemunOE
        End Get
        Set(ByVal pValue As Double)
            mOutrRemVlrRemunOE = pValue
        End Set
    End Property

    Public Property CodCateg() As String
        Get
            Return mCodCateg
        End Get
        Set(ByVal pValue As String)
            mCodCateg = pValue
        End Set
    End Property

    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal pValue As Connection)
            ' Assigning a connection also switches on total mode, so a caller that wants a single
            ' keyed row must set TotalSet to False after setting BDConexao, not before.
            mCnx = New Connection
            mCnx = pValue
            mTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal pValue As Boolean)
            mTotalSet = pValue
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal pValue As Short)
            mTipoBanco = pValue
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal pValue As Short)
            mOrdemSet = pValue
        End Set
    End Property

    ''' <summary>
    ''' Queries the table and copies the first row into the properties. On a match Retorno becomes
    ''' 0, on no match 1, and on a missing connection, missing BDClasse, failed translation or
    ''' runtime error 2. Later rows are read with LeProximo.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo MontaSet_Err

        Dim xSql As String = ""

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

        ' Any cursor left from an earlier MontaSet is closed before a new one replaces it, so
        ' repeated calls do not leave recordsets open.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New Recordset

        xSql = "SELECT * FROM ESO_S2299_REMUN_OUTR_REM_MV"

        xSql = xSql & " WHERE "
        ' Each value follows a marker chosen by its type, matching the other methods: @ for the
        ' date, % for integer fields, # for the double and $[...] around strings.
        xSql = xSql & " DataGeracao = @" & mDataGeracao
        xSql = xSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSql = xSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSql = xSql & " AND Competencia = %" & mCompetencia
        xSql = xSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        ' For example, with TotalSet False and OutrRemTpInsc 1, the query adds both inscription
        ' filters and yields at most the row for that full key. With TotalSet True, it yields all
        ' inscriptions for the first five fields, sorted by OutrRemTpInsc and then OutrRemNrInsc.
        If Not mTotalSet Then
            xSql = xSql & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
            xSql = xSql & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"
        Else
            xSql = xSql & " Order By OutrRemTpInsc, OutrRemNrInsc ASC"
        End If

        With oSQL
            ' The built text is only executed when CR_Traduz accepts it. Otherwise the
            ' translator's message and generated SQL are shown together, and the method stops with
            ' Retorno 2.
            If .CR_Traduz(xSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", False)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result leaves the property values as they were and only sets Retorno to 1.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados overwrites all nine properties with the first row and sets Retorno to 0 on
        ' success.
        Call sMoveDados()

        Exit Sub

MontaSet_Err:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", False)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Checks whether a row with the full seven-field key exists and records the answer in
    ''' mChaveExiste for Salva. It returns True only when the row exists. Retorno is not changed
    ''' here, so callers use the return value.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo BuscaChave_Err

        Dim xSql As String = ""

        ' Cleared first so that an early exit on a missing connection or BDClasse leaves Salva
        ' blocked.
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

        xSql = "SELECT * FROM ESO_S2299_REMUN_OUTR_REM_MV"

        xSql = xSql & " WHERE "
        xSql = xSql & " DataGeracao = @" & mDataGeracao
        xSql = xSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSql = xSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSql = xSql & " AND Competencia = %" & mCompetencia
        xSql = xSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSql = xSql & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
        xSql = xSql & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"

        ' A local recordset separate from the field of the same name, so a cursor opened by
        ' MontaSet is left where it was.
        Dim mDset As Recordset
        With oSQL
            If .CR_Traduz(xSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", False)
                GoTo BuscaChave_Fim
            End If
        End With

        If mDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only when the query ran, so Salva can trust mChaveExiste; a runtime error resets
        ' this flag in the handler.
        mBuscaChave = True

BuscaChave_Fim:

        ' Both the normal path and the error handler pass through here so the lookup recordset is
        ' closed before returning.
        FechaRecordset(mDset)
        mDset = Nothing

        Exit Function

BuscaChave_Err:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", False)
        mBuscaChave = False
        BuscaChave = False
        Resume BuscaChave_Fim

    End Function

    ''' <summary>
    ''' Writes the current property values. pModo 1 asks for an insert and any other value for an
    ''' update, and the choice must agree with the last BuscaChave result. For example, an existing
    ''' key with pModo 1 gives error 15 and Retorno 2. A missing key with pModo 2 gives error 45 and
    ''' Retorno 2.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo Salva_Err

        Dim xSql As String
        Dim xInclusao As Short

        xSql = ""

        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste Then
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", False)
                mRetorno = 2
                Exit Sub
            End If
            xInclusao = 0
        Else
            If pModo <> 1 Then
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", False)
                mRetorno = 2
                Exit Sub
            End If
            xInclusao = 1
        End If

' Label used by the error handler to rebuild and rerun the statement when the user chooses to
' retry.
Salva_Monta:
        If xInclusao = 1 Then
            xSql = "INSERT INTO ESO_S2299_REMUN_OUTR_REM_MV("
            xSql = xSql & "DataGeracao,"
            xSql = xSql & "HoraGeracao,"
            xSql = xSql & "CodEmpresa,"
            xSql = xSql & "Competencia,"
            xSql = xSql & "chvIdentificacao,"
            xSql = xSql & "OutrRemTpInsc,"
            xSql = xSql & "OutrRemNrInsc,"
            xSql = xSql & "OutrRemVlrRemunOE,"
            xSql = xSql & "CodCateg)"
            xSql = xSql & " VALUES ("
            ' A blank date is stored as NULL instead of a date literal; non-blank dates use the @
            ' marker as in the other queries.
            If Trim(mDataGeracao) = "" Then
                xSql = xSql & "NULL,"
            Else
                xSql = xSql & "@" & mDataGeracao & ","
            End If
            xSql = xSql & "$[" & mHoraGeracao & "],"
            xSql = xSql & "$[" & mCodEmpresa & "],"
            xSql = xSql & "%" & mCompetencia & ","
            xSql = xSql & "$[" & mchvIdentificacao & "],"
            xSql = xSql & "%" & mOutrRemTpInsc & ","
            xSql = xSql & "$[" & mOutrRemNrInsc & "],"
            xSql = xSql & "#" & mOutrRemVlrRemunOE & ","
            xSql = xSql & "$[" & mCodCateg & "])"
        Else
            ' An update changes only OutrRemVlrRemunOE and CodCateg. The seven key fields are used
            ' only to find the row, so changing a key property and saving in update mode targets a
            ' different row instead of renaming one.
            xSql = "UPDATE ESO_S2299_REMUN_OUTR_REM_MV SET "
            xSql = xSql & "OutrRemVlrRemunOE = #" & mOutrRemVlrRemunOE & ","
            xSql = xSql & "CodCateg =$[" & mCodCateg & "]"
            xSql = xSql & " WHERE "
            xSql = xSql & " DataGeracao = @" & mDataGeracao
            xSql = xSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            xSql = xSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            xSql = xSql & " AND Competencia = %" & mCompetencia
            xSql = xSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            xSql = xSql & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
            xSql = xSql & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"
        End If


        With oSQL
            If .CR_Traduz(xSql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", False)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Salva_Fim:
        Exit Sub

Salva_Err:
        ' A return value of 4 from CR_ExibeErros sends control back to Salva_Monta to build and
        ' execute the statement again. Any other value ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", False) = 4 Then
            Resume Salva_Monta
        End If
        mRetorno = 2
        Resume Salva_Fim

    End Sub

    ''' <summary>
    ''' Copies every column of the current row into its property field and sets Retorno to 0. A
    ''' missing cursor or EOF gives Retorno 1, and a read error gives Retorno 2.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo sMoveDados_Err

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Null columns become "" for strings and 0 for numbers, so callers never receive DBNull
        ' from the properties.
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
        If VB6VariantMethods.IsNull6(mDset.Fields("OutrRemTpInsc").Value) Then
            mOutrRemTpInsc = 0
        Else
            mOutrRemTpInsc = mDset.Fields("OutrRemTpInsc").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("OutrRemNrInsc").Value) Then
            mOutrRemNrInsc = ""
        Else
            mOutrRemNrInsc = mDset.Fields("OutrRemNrInsc").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("OutrRemVlrRemunOE").Value) Then
            mOutrRemVlrRemunOE = 0
        Else
            ' The amount is passed through oLib.CR_fFormataValor before being stored, unlike the
            ' other columns, which are copied as read.
            mOutrRemVlrRemunOE = oLib.CR_fFormataValor(mDset.Fields("OutrRemVlrRemunOE").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("CodCateg").Value) Then
            mCodCateg = ""
        Else
            mCodCateg = mDset.Fields("CodCateg").Value
        End If

        mRetorno = 0

        Exit Sub

sMoveDados_Err:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", False)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes the row matching all seven key properties, using the same WHERE clause as
    ''' BuscaChave. Retorno is 0 after the statement runs, whether or not a row matched, and 2 on
    ''' translation or runtime failure.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo Exclui_Err

        Dim xSql As String

        xSql = "DELETE FROM ESO_S2299_REMUN_OUTR_REM_MV"

        xSql = xSql & " WHERE "
        xSql = xSql & " DataGeracao = @" & mDataGeracao
        xSql = xSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSql = xSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSql = xSql & " AND Competencia = %" & mCompetencia
        xSql = xSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSql = xSql & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
        xSql = xSql & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"

        With oSQL
            If .CR_Traduz(xSql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", False)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

Exclui_Err:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", False)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances the MontaSet cursor and loads the next row into the properties. Retorno becomes 1
    ''' when there is no cursor or the end is reached. The usual loop calls MontaSet once, then
    ''' LeProximo while Retorno is 0.
    ''' </summary>
    Public Sub LeProximo()

        ' Runtime errors here are skipped instead of reported, so the caller sees only the Retorno
        ' value set by the last step that ran.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' The recordset is closed and the references are dropped. The connection is not closed here,
    ''' so whoever supplied it still owns it.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs Class_Terminate_VB6 and suppresses finalization, so cleanup happens once through
    ''' Dispose.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not examined; the same cleanup runs whichever value is passed.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub
End Class
