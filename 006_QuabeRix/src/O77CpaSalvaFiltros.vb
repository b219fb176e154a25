' Reads and writes rows of the CPA_SALVA_FILTROS table, where each row holds one filter value
' saved for a screen under a query code, a field name and an index. Callers set the connection,
' the database type and the key properties first. They then call MontaSet and LeProximo to walk
' rows, with each current row copied back into the properties; or BuscaChave followed by Salva to
' insert or update one row; or Exclui to delete a whole saved query. Most SQL is written with
' $[...] and % markers, passed through CR77Lib.oSQL.CR_Traduz, and the connection runs the
' CR_SQLGerado result. Outcomes go to Retorno, and methods report errors through CR77Lib.oErr or a
' message box instead of raising them.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Math
Imports VBLibrary.VB6Methods
Friend Class o77CpaSalvaFiltros
    Implements System.IDisposable

    Const ctObj As String = "o77CpaSalvaFiltros"

    ''' <summary>
    ''' Result of the last BuscaChave, telling whether the row with the current key exists; Salva
    ''' uses it to choose between insert and update.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only when the last BuscaChave ran its query without error; Salva refuses to run while
    ''' it is False.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As Connection
    Private mDset As Recordset
    ''' <summary>
    ''' Outcome code set by most methods: 0 when a row was loaded or a command ran, 1 when there is
    ''' no (further) row, 2 on error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Chooses between list mode (True: one row per saved query of a screen) and detail mode
    ''' (False: every filter row of one query) in both MontaSet and sMoveDados.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 from the constructor, meaning no database type was given; MontaSet and
    ''' BuscaChave stop with an error while it is still -1.
    ''' </summary>
    Private mTipoBanco As Short

    Private mcsfNomeTela As String
    Private mcsfCodConsulta As String
    Private mcsfNomeConsulta As String
    Private mcsfCampoFiltro As String
    Private mcsfCampoIndex As Integer
    Private mcsfConteudoFiltro As String

    Property NomeTela() As String
        Get
            NomeTela = mcsfNomeTela
        End Get
        Set(ByVal Value As String)
            mcsfNomeTela = Value
        End Set
    End Property

    Property CodConsulta() As String
        Get
            CodConsulta = mcsfCodConsulta
        End Get
        Set(ByVal Value As String)
            mcsfCodConsulta = Value
        End Set
    End Property

    Property NomeConsulta() As String
        Get
            NomeConsulta = mcsfNomeConsulta
        End Get
        Set(ByVal Value As String)
            mcsfNomeConsulta = Value
        End Set
    End Property

    Property CampoFiltro() As String
        Get
            CampoFiltro = mcsfCampoFiltro
        End Get
        Set(ByVal Value As String)
            mcsfCampoFiltro = Value
        End Set
    End Property

    Property CampoIndex() As Integer
        Get
            CampoIndex = mcsfCampoIndex
        End Get
        Set(ByVal Value As Integer)
            mcsfCampoIndex = Value
        End Set
    End Property

    Property ConteudoFiltro() As String
        Get
            ConteudoFiltro = mcsfConteudoFiltro
        End Get
        Set(ByVal Value As String)
            mcsfConteudoFiltro = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning the connection also switches to list mode, so a caller wanting detail rows must
    ''' set TotalSet to False after this property, not before.
    ''' </summary>
    Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            mCnx = New Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Read after each call to tell a loaded row (0) from an empty result (1) or a failure (2);
    ''' BuscaChave does not set it and returns a Boolean instead.
    ''' </summary>
    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property


    WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the recordset that LeProximo later walks and loads its first row into the properties.
    ''' It needs BDConexao, BDClasse and NomeTela, plus CodConsulta in detail mode.
    ''' </summary>
    Sub MontaSet()
        On Error GoTo Trata_Erro

        Dim vSql As String = ""

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any recordset from an earlier MontaSet is closed before being replaced, so a new call
        ' always restarts the walk from the first row.
        If Not mDset Is Nothing AndAlso mDset.State <> ObjectStateEnum.adStateClosed Then
            mDset.Close()
        End If
        mDset = Nothing
        mDset = New Recordset    '*** Alocação aqui para resolver bug do ADO

        ' In list mode, a screen with codes 00000001 and 00000002 stored over five filter rows
        ' yields two rows, ordered by code, because of DISTINCT.
        If mTotalSet Then
            vSql = "SELECT DISTINCT"
            vSql = vSql & " csfNomeTela, csfCodConsulta, csfNomeConsulta"
            vSql = vSql & " FROM CPA_SALVA_FILTROS "
            vSql = vSql & " WHERE "
            vSql = vSql & " csfNomeTela =$[" & mcsfNomeTela & "]"
            vSql = vSql & " ORDER BY csfCodConsulta ASC "
        Else
            vSql = "SELECT *"
            vSql = vSql & " FROM CPA_SALVA_FILTROS"
            vSql = vSql & " WHERE "
            vSql = vSql & " csfNomeTela =$[" & mcsfNomeTela & "]"
            vSql = vSql & " AND csfCodConsulta =$[" & mcsfCodConsulta & "]"
            vSql = vSql & " ORDER BY csfNomeTela, csfCodConsulta, csfCampoFiltro, csfCampoIndex "
        End If

        With CR77Lib.oSQL
            ' If translation fails, the generated text is shown together with the message and the
            ' method stops with Retorno 2, without running anything.
            If .CR_Traduz(vSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result leaves the properties holding the values used in the query; only a found
        ' row overwrites them.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            Call sMoveDados()
        End If

        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Checks whether the row keyed by NomeTela, CodConsulta, CampoFiltro and CampoIndex exists and
    ''' records the answer for Salva. A local recordset is used, so a walk opened by MontaSet is
    ''' left untouched.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo Trata_Err

        Dim vSql As String = ""
        Dim vDset As Recordset

        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        vSql = "SELECT *"
        vSql = vSql & " FROM CPA_SALVA_FILTROS"
        vSql = vSql & " WHERE "
        vSql = vSql & " csfNomeTela =$[" & mcsfNomeTela & "]"
        vSql = vSql & " AND csfCodConsulta =$[" & mcsfCodConsulta & "]"
        vSql = vSql & " AND csfCampoFiltro =$[" & mcsfCampoFiltro & "]"
        vSql = vSql & " AND csfCampoIndex = %" & mcsfCampoIndex

        With CR77Lib.oSQL
            If .CR_Traduz(vSql, False) Then
                vDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                GoTo Trata_Fim
            End If
        End With

        If vDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

' Reached after success, after a translation failure and, through Resume, after a runtime error,
' so the local recordset is closed on every path.
Trata_Fim:
        If Not vDset Is Nothing AndAlso vDset.State <> ObjectStateEnum.adStateClosed Then
            vDset.Close()
        End If
        vDset = Nothing
        Exit Function

Trata_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Trata_Fim

    End Function

    ''' <summary>
    ''' Needs a successful BuscaChave first. pModo 1 asks for an insert, and any other value asks
    ''' for an update. Both flags are left as they are, so a later Salva still uses the result of
    ''' the last BuscaChave.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Trata_Err

        Dim vSql As String = ""
        Dim vSqlO As CRSql80.CRSql
        Dim vModo As Short

        If mBuscaChave = False Then
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Key absent with pModo 1 inserts; key present with pModo 2 updates; key absent with pModo
        ' 0, or key present with pModo 1, reports an error and sets Retorno 2.
        If mChaveExiste = False Then
            If pModo = 1 Then
                vModo = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                vModo = 0
            Else
                Call CR77Lib.oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If

' Target of the retry in the error handler, so a retried save rebuilds and re-runs the same
' statement.
Monta_Sql:
        If vModo = 1 Then
            vSql = "INSERT INTO CPA_SALVA_FILTROS("
            vSql = vSql & "csfNomeTela,"
            vSql = vSql & "csfCodConsulta,"
            vSql = vSql & "csfNomeConsulta,"
            vSql = vSql & "csfCampoFiltro,"
            vSql = vSql & "csfCampoIndex,"
            vSql = vSql & "csfConteudoFiltro)"
            vSql = vSql & " VALUES ("
            vSql = vSql & "$[" & mcsfNomeTela & "],"
            vSql = vSql & "$[" & mcsfCodConsulta & "],"
            vSql = vSql & "$[" & mcsfNomeConsulta & "],"
            vSql = vSql & "$[" & mcsfCampoFiltro & "],"
            vSql = vSql & "%" & mcsfCampoIndex & ","
            vSql = vSql & "$[" & mcsfConteudoFiltro & "])"
        Else
            ' Only NomeConsulta and ConteudoFiltro change on update; the four key columns only
            ' select the row.
            vSql = "UPDATE CPA_SALVA_FILTROS SET "
            vSql = vSql & "csfNomeConsulta =$[" & mcsfNomeConsulta & "],"
            vSql = vSql & "csfConteudoFiltro =$[" & mcsfConteudoFiltro & "]"
            vSql = vSql & " WHERE "
            vSql = vSql & " csfNomeTela =$[" & mcsfNomeTela & "]"
            vSql = vSql & " AND csfCodConsulta =$[" & mcsfCodConsulta & "]"
            vSql = vSql & " AND csfCampoFiltro =$[" & mcsfCampoFiltro & "]"
            vSql = vSql & " AND csfCampoIndex = %" & mcsfCampoIndex
        End If

        vSqlO = CR77Lib.oSQL
        With vSqlO
            If .CR_Traduz(vSql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        vSqlO = Nothing

        mRetorno = 0

Trata_Fim:
        Exit Sub

Trata_Err:
        ' If the error dialog returns Retry, the statement is rebuilt and executed again; any
        ' other answer ends with Retorno 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then
            Resume Monta_Sql
        Else
            mRetorno = 2
            Resume Trata_Fim
        End If

    End Sub

    ''' <summary>
    ''' Copies the current recordset row into the property fields, turning database nulls into empty
    ''' strings or 0, and sets Retorno 0 on success.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Trata_Erro

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mDset.Fields("csfNomeTela").Value) Then
            mcsfNomeTela = ""
        Else
            mcsfNomeTela = mDset.Fields("csfNomeTela").Value
        End If

        If IsDBNull(mDset.Fields("csfCodConsulta").Value) Then
            mcsfCodConsulta = ""
        Else
            mcsfCodConsulta = mDset.Fields("csfCodConsulta").Value
        End If

        If IsDBNull(mDset.Fields("csfNomeConsulta").Value) Then
            mcsfNomeConsulta = ""
        Else
            mcsfNomeConsulta = mDset.Fields("csfNomeConsulta").Value
        End If

        ' Only read in detail mode, because the DISTINCT list query selects just the three columns
        ' above and these fields would not exist in its recordset.
        If mTotalSet = False Then

            If IsDBNull(mDset.Fields("csfCampoFiltro").Value) Then
                mcsfCampoFiltro = ""
            Else
                mcsfCampoFiltro = mDset.Fields("csfCampoFiltro").Value
            End If

            If IsDBNull(mDset.Fields("csfCampoIndex").Value) Then
                mcsfCampoIndex = 0
            Else
                mcsfCampoIndex = mDset.Fields("csfCampoIndex").Value
            End If

            If IsDBNull(mDset.Fields("csfConteudoFiltro").Value) Then
                mcsfConteudoFiltro = ""
            Else
                mcsfConteudoFiltro = mDset.Fields("csfConteudoFiltro").Value
            End If

        End If

        mRetorno = 0

        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes every filter row of the query given by NomeTela and CodConsulta, whatever its field
    ''' names and indexes.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Trata_Erro

        Dim vSql As String

        vSql = "DELETE FROM CPA_SALVA_FILTROS"
        vSql = vSql & " WHERE "
        vSql = vSql & " csfNomeTela =$[" & mcsfNomeTela & "]"
        vSql = vSql & " AND csfCodConsulta =$[" & mcsfCodConsulta & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(vSql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances the walk opened by MontaSet. Callers loop until Retorno becomes 1.
    ''' </summary>
    Sub LeProximo()

        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' At end of file, MoveNext raises an error that On Error Resume Next swallows; EOF is
        ' still True, so Retorno becomes 1 again.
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
    ''' Puts the object in its "not configured" state: no connection, no recordset, database type
    ''' -1, empty key strings, and both BuscaChave flags False.
    ''' </summary>
    Sub New()
        MyBase.New()

        mChaveExiste = False
        mBuscaChave = False

        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1

        mcsfNomeTela = ""
        mcsfCodConsulta = ""
        mcsfNomeConsulta = ""
        mcsfCampoFiltro = ""
        mcsfConteudoFiltro = ""

        Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' Closes the recordset if it is open and drops the connection reference; the connection itself
    ''' is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        '*** Destroi o conjunto de dados
        If Not mDset Is Nothing AndAlso mDset.State <> ObjectStateEnum.adStateClosed Then
            mDset.Close()
        End If
        mDset = Nothing

        mCnx = Nothing
    End Sub


    ''' <summary>
    ''' Proposes the next query code as one more than the highest code in the whole table, not only
    ''' in the current screen.
    ''' </summary>
    Public Function ConsultaProxIncl() As String

        Dim vSql As String = ""

        If mCnx Is Nothing Then
            MsgBox6("oInforAlvo:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: ConsultaProxIncl")
            mRetorno = 2
            Exit Function
        End If

        On Error GoTo Trata_Erro

        ' Closes the recordset opened by MontaSet, so calling this during a LeProximo walk ends
        ' that walk.
        If Not mDset Is Nothing Then
            mDset.Close()
            mDset = Nothing
        End If

        vSql = "SELECT *"
        vSql = vSql & " FROM CPA_SALVA_FILTROS"
        vSql = vSql & " ORDER BY csfCodConsulta desc"

        ' This query has no markers and is executed as written, without CR_Traduz.
        mDset = mCnx.Execute(vSql, , 0)

        If mDset.EOF Then
            ConsultaProxIncl = "00000001"
            mRetorno = 1
            Exit Function
        Else
            ' A highest code of "00000041" gives Val 41, then 42, formatted with the eight-digit
            ' mask to match the "00000001" used for an empty table.
            ConsultaProxIncl = Format6((Val(mDset.Fields("csfCodConsulta").Value) + 1), "00000000", 0, 0)
            mRetorno = 0
            Exit Function
        End If

Trata_Erro:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: ConsultaProxIncl")
        mRetorno = 2
        Exit Function
        Resume

    End Function

    ''' <summary>
    ''' Proposes the next index for the field CampoFiltro inside the query given by NomeTela and
    ''' CodConsulta. Like ConsultaProxIncl, it replaces any open recordset.
    ''' </summary>
    Public Function CampoProxIncl() As Integer

        Dim vSql As String = ""
        Dim vSqlO As CRSql80.CRSql

        If mCnx Is Nothing Then
            MsgBox6("oInforAlvo:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: ConsultaProxIncl")
            mRetorno = 2
            Exit Function
        End If

        On Error GoTo Trata_Erro

        If Not mDset Is Nothing Then
            mDset.Close()
            mDset = Nothing
        End If

        vSql = "SELECT csfCampoIndex"
        vSql = vSql & " FROM CPA_SALVA_FILTROS"
        vSql = vSql & " WHERE "
        vSql = vSql & " csfNomeTela =$[" & mcsfNomeTela & "]"
        vSql = vSql & " AND csfCodConsulta =$[" & mcsfCodConsulta & "]"
        vSql = vSql & " AND csfCampoFiltro =$[" & mcsfCampoFiltro & "]"
        vSql = vSql & " ORDER BY csfCampoIndex desc"

        vSqlO = CR77Lib.oSQL
        With vSqlO
            If .CR_Traduz(vSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaCampoIndex", 0)
                mRetorno = 2
                Exit Function
            End If
        End With
        vSqlO = Nothing

        If mDset.EOF Then
            CampoProxIncl = 1
            mRetorno = 1
            Exit Function
        Else
            ' With indexes 1, 2 and 3 stored, the descending order puts 3 first and the result is
            ' 4; no stored rows give 1 with Retorno 1.
            CampoProxIncl = mDset.Fields("csfCampoIndex").Value + 1
            mRetorno = 0
            Exit Function
        End If

Trata_Erro:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: ConsultaProxIncl")
        mRetorno = 2
        Exit Function
        Resume

    End Function

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Both the disposing and the finalizer paths run the same cleanup, which only touches the
        ' recordset and the connection reference.
        Call Class_Terminate_VB6()
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
