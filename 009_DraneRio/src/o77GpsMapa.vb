' Reads, adds, changes and deletes rows of GPS_MAPA, keyed by company code, branch number, lotação
' code and GPS code, over an ADODB connection the caller supplies. MontaSet opens a recordset
' joined with LOTACAO, GPRS and EMPRESA_DESCRITOR and copies its current row into the fields
' through sMoveDados; LeProximo then steps through the rest. Retorno reports 0 for a loaded row or
' a finished write, 1 when there is no row, and 2 for an error. Writes need a fixed order: set the
' four key properties, call BuscaChave so the class knows whether the row exists, then call Salva.
' Every statement is written with $[...] and % markers, passed to oSQL.CR_Traduz, and only
' CR_SQLGerado is executed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Friend Class o77GpsMapa
    Implements IDisposable

    Private Const ctObj As String = "o76GpsMapa"

    ''' <summary>
    ''' Set by BuscaChave to whether a GPS_MAPA row with the current key was found; Salva reads it
    ''' to choose between INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after a BuscaChave whose query ran to the end; Salva refuses to write while this
    ''' is False.
    ''' </summary>
    Private mBuscaChave As Boolean

    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo; it stays open until the next MontaSet
    ''' or disposal.
    ''' </summary>
    Private mDset As ADODB.Recordset

    'Propriedades de retorno
    Private mRetorno As Short

    'Habilita TotalSet	
    Private mTotalSet As Boolean
    Private mOrdemSet As Short 'Ordem do set

    ''' <summary>
    ''' The constructor sets -1, meaning no database class given; MontaSet and BuscaChave stop with
    ''' error 1020 until BDClasse is assigned.
    ''' </summary>
    Private mTipoBanco As Short

    Private mcodEmpresa As String
    Private mNroFilial As Short
    Private mcodLotacao As String
    Private mCodGPS As Short
    Private mLDenominacao As String
    Private mDenomGPS As String

    Public ReadOnly Property DenomGPS() As String
        Get
            DenomGPS = mDenomGPS
        End Get
    End Property

    Public ReadOnly Property LDenominacao() As String
        Get
            LDenominacao = mLDenominacao
        End Get
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mcodEmpresa
        End Get
        Set(ByVal Value As String)
            mcodEmpresa = Value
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

    Public Property CodLotacao() As String
        Get
            CodLotacao = mcodLotacao
        End Get
        Set(ByVal Value As String)
            mcodLotacao = Value
        End Set
    End Property

    Public Property codGPS() As Short
        Get
            codGPS = mCodGPS
        End Get
        Set(ByVal Value As Short)
            mCodGPS = Value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection always switches TotalSet on, so a caller who wants a
            ' single-key MontaSet must set TotalSet to False after BDConexao, not before.
            mTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    'Habilita TotalSet 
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

    'Ordem do set 
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property


    'public dos métodos da classe 

    Public Sub MontaSet()

        On Error GoTo TrataErro

        Dim mSQL As String

        mSQL = ""

        ' Without a connection nothing can run: error 1002 is shown and Retorno becomes 2.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous recordset is released before the new query replaces it, so calling MontaSet
        ' again starts a fresh set.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset
        ' The joins link the row to its company descriptor, to an enabled lotação (lotHabilitado =
        ' 0) of the descriptor's lotação company, and to its GPRS entry, which supplies the two
        ' description columns read by sMoveDados.
        mSQL = "SELECT * FROM GPS_MAPA, LOTACAO, GPRS, EMPRESA_DESCRITOR"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " CodEmpresa =$[" & mcodEmpresa & "]"
        mSQL = mSQL & " AND dcrCodEmpresa = CodEmpresa"
        mSQL = mSQL & " AND CodLotacao = lotCodLotacao AND lotHabilitado = %0"
        mSQL = mSQL & " AND lotCodEmpresa = dcrCodEmpLotac"
        mSQL = mSQL & " AND CodGPS = grpCodGRPS"
        mSQL = mSQL & " AND grpCodEmpresa = codEmpresa"
        ' With TotalSet False the full key is added as a filter; for example, branch 3, lotação
        ' "A" and GPS 5 give "AND NroFilial = %3 AND CodLotacao =$[A] AND CodGPS =%5". With
        ' TotalSet True every row of the company is returned, ordered by branch, lotação and GPS.
        If Not mTotalSet Then
            mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
            mSQL = mSQL & " AND CodLotacao =$[" & mcodLotacao & "]"
            mSQL = mSQL & " AND CodGPS =%" & CStr(mCodGPS)
        Else
            mSQL = mSQL & " ORDER BY NroFilial, CodLotacao, CodGPS ASC"
        End If

        With oSQL
            ' If CR_Traduz rejects the text, its message and the generated text are shown with
            ' error 1019 and nothing is executed.
            If .CR_Traduz(mSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result sets Retorno to 1 and leaves all fields as they were.
        If mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If

        Exit Sub

TrataErro:

        ' Any runtime error in the method lands here, is shown, and gives Retorno 2.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Checks GPS_MAPA alone for the full key and returns True when a row exists; both flags are
    ''' cleared first, so an early exit leaves Salva blocked.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo TrataErro

        Dim mSQL As String

        mSQL = ""
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: BuscaChave", 1)
            Exit Function

        End If

        Dim rs As ADODB.Recordset

        mSQL = "SELECT * FROM GPS_MAPA"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " CodEmpresa =$[" & mcodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
        mSQL = mSQL & " AND CodLotacao =$[" & mcodLotacao & "]"
        mSQL = mSQL & " AND CodGPS = %" & CStr(mCodGPS)


        With oSQL
            If .CR_Traduz(mSQL, False) Then
                ' The local recordset is only used for the EOF test and is released at Final on
                ' every path, including after an error through Resume Final.
                rs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: BuscaChave", 0)
                GoTo Final
            End If
        End With

        If rs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only when the query succeeded, whether or not a row was found.
        mBuscaChave = True

Final:

        FechaRecordset(rs)
        rs = Nothing
        Exit Function

TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Final

    End Function

    ''' <summary>
    ''' Chooses the statement from pModo and the BuscaChave result: missing key with Incluir
    ''' inserts; missing key with any other mode shows error 45; existing key with Incluir shows
    ''' error 15; existing key with any other mode updates.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo TrataErro

        Dim mSQL As String
        Dim mModoAux As Short

        mSQL = ""

        If mBuscaChave = False Then
            Call oErr.CR_ExibeErros(1024, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo = CR77Lib.Modo.Incluir Then
                mModoAux = 1
            Else
                Call oErr.CR_ExibeErros(45, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Salva", 1)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = CR77Lib.Modo.Incluir Then
                Call oErr.CR_ExibeErros(15, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Salva", 1)
                mRetorno = 2
                Exit Sub
            Else
                mModoAux = 0
            End If
        End If

' Retry target: the error handler can jump back here to rebuild and run the statement again.
MontaSQL:
        If mModoAux = 1 Then
            ' The insert writes only the four key columns.
            mSQL = "INSERT INTO GPS_MAPA("
            mSQL = mSQL & "CodEmpresa,"
            mSQL = mSQL & "NroFilial,"
            mSQL = mSQL & "CodLotacao,"
            mSQL = mSQL & "CodGPS)"
            mSQL = mSQL & " VALUES ("
            mSQL = mSQL & "$[" & mcodEmpresa & "],"
            mSQL = mSQL & "%" & CStr(mNroFilial) & ","
            mSQL = mSQL & "$[" & mcodLotacao & "],"
            mSQL = mSQL & "%" & CStr(mCodGPS) & ")"
        Else
            mSQL = "UPDATE GPS_MAPA SET "
            mSQL = mSQL & "CodGPS = %" & CStr(mCodGPS)
            mSQL = mSQL & " WHERE "
            mSQL = mSQL & " CodEmpresa =$[" & mcodEmpresa & "]"
            mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
            mSQL = mSQL & " AND CodLotacao =$[" & mcodLotacao & "]"
            mSQL = mSQL & " AND CodGPS = %" & CStr(mCodGPS)
        End If

        With oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Final:
        Exit Sub

TrataErro:

        ' When CR_ExibeErros returns 4 the statement is rebuilt and executed again from MontaSQL;
        ' any other answer ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Salva", 0) = 4 Then
            Resume MontaSQL
        End If

        mRetorno = 2
        Resume Final

    End Sub

    ''' <summary>
    ''' Copies the current recordset row into the fields, so after MontaSet or LeProximo the key
    ''' properties describe that row and a following BuscaChave, Salva or Exclui works on it.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo TrataErro

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Each NULL column becomes "" for text fields or 0 for numeric fields, so the properties
        ' never hold a database null.
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mcodEmpresa = ""
        Else
            mcodEmpresa = mDset.Fields("CodEmpresa").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodLotacao").Value) Then
            mcodLotacao = ""
        Else
            mcodLotacao = mDset.Fields("CodLotacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("codGPS").Value) Then
            mCodGPS = 0
        Else
            mCodGPS = mDset.Fields("codGPS").Value
        End If

        ' These two columns come only from the joined LOTACAO and GPRS tables, so the description
        ' properties are filled only by rows read through MontaSet.
        If VB6VariantMethods.IsNull6(mDset.Fields("lotDenominacao").Value) Then
            mLDenominacao = ""
        Else
            mLDenominacao = mDset.Fields("lotDenominacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("grpDenominacao").Value) Then
            mDenomGPS = ""
        Else
            mDenomGPS = mDset.Fields("grpDenominacao").Value
        End If

        mRetorno = 0

        Exit Sub

TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Deletes the GPS_MAPA row matching the four current key properties; Retorno is 0 when the
    ''' statement ran, 2 when translation or execution failed.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo TrataErro

        Dim mSQL As String

        mSQL = "DELETE FROM GPS_MAPA"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " CodEmpresa =$[" & mcodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
        mSQL = mSQL & " AND CodLotacao =$[" & mcodLotacao & "]"
        mSQL = mSQL & " AND CodGPS = %" & CStr(mCodGPS)

        With oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
        Exit Sub

TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub


    End Sub

    ''' <summary>
    ''' Advances the open recordset and loads the next row, or sets Retorno to 1 at the end; On
    ''' Error Resume Next means runtime errors here do not reach the caller.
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
        Else
            Call sMoveDados()
        End If

    End Sub


    'Inicializacao da classe
    Private Sub Class_Initialize_VB6()
    End Sub

    'Terminacao da classe
    Private Sub Class_Terminate_VB6()
        ' Errors are ignored so disposal always completes.
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        ' Only the reference to the caller's connection is dropped; it is not closed here.
        mCnx = Nothing
    End Sub

    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        ' -1 marks that no database class has been set yet; see the checks in MontaSet and
        ' BuscaChave.
        mTipoBanco = -1
        mcodEmpresa = ""
        mcodLotacao = ""
        mLDenominacao = ""
        mDenomGPS = ""
        Class_Initialize_VB6()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Releases the recordset through Class_Terminate_VB6; finalization is suppressed because
        ' that cleanup has already run.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
