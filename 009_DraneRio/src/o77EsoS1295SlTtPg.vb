' Reads and writes rows of the table ESO_S1295_SOL_TOT_PAG through an ADO connection that the
' caller supplies, keeping one row at a time in private fields that are exposed as properties.
' Before any query, the caller sets BDConexao and BDClasse and fills the five key properties.
' MontaSet then opens the matching rows and LeProximo steps through them, while BuscaChave checks
' whether the key exists so that Salva can choose between INSERT and UPDATE, and Exclui deletes by
' key. Each statement is built as marked-up text, passed to CR77Lib.oSQL.CR_Traduz, and its
' generated SQL is executed. Failures go to CR_ExibeErros, and the outcome is left in Retorno.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Friend Class o77EsoS1295SlTtPg

    Implements IDisposable
    Private Const ctObj As String = "o77EsoS1295SlTtPg"

    ''' <summary>
    ''' Set by BuscaChave to True when a row with the current key was found; Salva reads it to
    ''' decide between INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave has completed its query; Salva refuses with error 1024 while this
    ''' is False.
    ''' </summary>
    Private mBuscaChave As Boolean

    ''' <summary>
    ''' Caller's connection; MontaSet, VerifExistenciaRecAnterior and BuscaChave check it for
    ''' Nothing and stop with error 1002 before building any SQL.
    ''' </summary>
    Private mCnx As Connection
    ''' <summary>
    ''' The set opened by MontaSet; LeProximo moves through it and sMoveDados copies its current row
    ''' into the fields.
    ''' </summary>
    Private mDset As Recordset

    ''' <summary>
    ''' Outcome code read through Retorno: 0 after a successful load or write, 1 when no row was
    ''' found or the set is exhausted, 2 after any reported error.
    ''' </summary>
    Private mRetorno As Short

    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 in New, which MontaSet, VerifExistenciaRecAnterior and BuscaChave treat as not
    ''' configured (error 1020); the value 1 also removes one filter in VerifExistenciaRecAnterior.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' Together with mHoraGeracao, mCodEmpresa, mCompetencia and mNroFilial this forms the key used
    ''' in the WHERE clause of MontaSet, BuscaChave, the UPDATE in Salva and Exclui. It is an Object
    ''' so it can hold whatever the DataGeracao column returns, or "" when that column is null.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    ''' <summary>
    ''' Besides being saved, it narrows MontaSet to one Idevento when the shared flag in
    ''' CR77LibWS_eSocial is set.
    ''' </summary>
    Private midEvento As String
    Private mindApuracao As Short
    Private mperApuracao As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mnmResp As String
    Private mcpfResp As String
    Private mtelefone As String
    Private memail As String
    ''' <summary>
    ''' Written by both the INSERT and the UPDATE in Salva; VerifExistenciaRecAnterior returns a
    ''' receipt from another row through its parameter and does not touch this field.
    ''' </summary>
    Private mnrReciboRetorno As String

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

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property

    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property
    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(value As String)
            mEvento = value
        End Set
    End Property
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(value As String)
            midEvento = value
        End Set
    End Property
    Public Property indApuracao() As Short
        Get
            indApuracao = mindApuracao
        End Get
        Set(value As Short)
            mindApuracao = value
        End Set
    End Property

    Public Property perApuracao() As String
        Get
            perApuracao = mperApuracao
        End Get
        Set(value As String)
            mperApuracao = value
        End Set
    End Property

    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(value As Short)
            mtpAmb = value
        End Set
    End Property

    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(value As Short)
            mprocEmi = value
        End Set
    End Property
    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(value As String)
            mverProc = value
        End Set
    End Property
    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(value As Short)
            mtpInscricao = value
        End Set
    End Property

    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(value As String)
            mnrInscricao = value
        End Set
    End Property

    Public Property nmResp() As String
        Get
            nmResp = mnmResp
        End Get
        Set(value As String)
            mnmResp = value
        End Set
    End Property

    Public Property cpfResp() As String
        Get
            cpfResp = mcpfResp
        End Get
        Set(value As String)
            mcpfResp = value
        End Set
    End Property

    Public Property telefone() As String
        Get
            telefone = mtelefone
        End Get
        Set(value As String)
            mtelefone = value
        End Set
    End Property

    Public Property email() As String
        Get
            email = memail
        End Get
        Set(value As String)
            memail = value
        End Set
    End Property

    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(value As String)
            mnrReciboRetorno = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the caller's connection object and marks mTotalSet as True; the getter
    ''' hands back the same object.
    ''' </summary>
    Public Property BDConexao() As Connection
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
    ''' Reflects MontaSet, LeProximo, Salva, sMoveDados and Exclui; BuscaChave and
    ''' VerifExistenciaRecAnterior report through their return value instead and leave it unchanged.
    ''' </summary>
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
    ''' Must be assigned something other than -1 before the query methods will run.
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
    ''' Opens every row matching the five key fields and loads the first one, so the properties show
    ''' that row and LeProximo can continue from it.
    ''' </summary>
    Public Sub MontaSet()
        '+
        '- Finalidade: Realiza montagem de um REL. set
        '-
        '- Parametros: Nenhum
        '-
        '- Retorno: Nenhum
        '--------------------------------------------------------------------------

        On Error GoTo TrataErro

        Dim vSql As String

        vSql = ""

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

        ' The previous set is handed to FechaRecordset and replaced with a fresh object, so each
        ' call starts a new walk from the first row.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        vSql = "SELECT * FROM ESO_S1295_SOL_TOT_PAG"

        vSql = vSql & " WHERE "
        ' Text values go inside $[...] and numbers after %, e.g. Competencia 5 and NroFilial 2
        ' append " AND Competencia = %5 AND NroFilial = %2"; CR_Traduz must accept these markers.
        vSql = vSql & " DataGeracao = @" & mDataGeracao
        vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND Competencia = %" & CStr(mCompetencia)
        vSql = vSql & " AND NroFilial = %" & CStr(mNroFilial)

        ' Para abrir classe de eventos.
        If CR77LibWS_eSocial.gAbrirSomenteEvento And midEvento <> "" Then
            ' Added only when the shared flag is set and midEvento is not empty. The flag is then
            ' cleared, so it narrows just this one query. With an empty midEvento the flag stays
            ' set and will apply to a later call.
            vSql = vSql & " AND Idevento =$[" & midEvento & "]"
            CR77LibWS_eSocial.gAbrirSomenteEvento = False
        End If


        With CR77Lib.oSQL
            ' CR_Traduz returns False when it cannot translate; its message and the generated text
            ' are shown with code 1019. Only CR_SQLGerado is ever executed.
            If .CR_Traduz(vSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result leaves the fields untouched and sets 1; otherwise sMoveDados copies the
        ' first row and sets 0.
        If mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If

        Exit Sub
TrataErro:

        ' Any runtime error in this method, including one raised while loading the row, is
        ' reported here and ends with 2.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Looks for the newest exported row of the current company that has a receipt, and returns
    ''' True with that receipt in pnrReciboRetorno. It returns False when there is no such row or an
    ''' error occurs.
    ''' </summary>
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo TrataErro
        Dim vSql As String
        vSql = ""

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If
        ' The parameter is cleared only after both checks pass, so an early exit leaves the
        ' caller's value as it was.
        pnrReciboRetorno = ""
        vSql = "SELECT * FROM ESO_S1295_SOL_TOT_PAG"

        vSql = vSql & " WHERE "
        vSql = vSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND Exportado = $[S]"
        vSql = vSql & " AND nrReciboRetorno Is not Null"
        ' For database types other than 1, rows whose receipt equals the $[@@] value are excluded
        ' as well.
        If (mTipoBanco <> 1) Then
            vSql = vSql & " AND nrReciboRetorno <> $[@@]"
        End If
        ' The newest DataGeracao wins, then the newest HoraGeracao, and ties between those fall to
        ' the higher receipt; only the first row is read.
        vSql = vSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        Dim vDset As Recordset
        With CR77Lib.oSQL

            If .CR_Traduz(vSql, False) Then
                vDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
                Exit Function
            End If

        End With

        ' With no row the function keeps its default result of False and the parameter stays
        ' empty.
        If Not vDset.EOF Then
            pnrReciboRetorno = vDset.Fields("nrReciboRetorno").Value
            VerifExistenciaRecAnterior = True
        End If
        vDset.Close()

L0:

        Exit Function

TrataErro:

        ' Errors are reported, the result is forced to False, and execution resumes at L0 to
        ' leave.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
        VerifExistenciaRecAnterior = False
        Resume L0


    End Function

    ''' <summary>
    ''' Runs the same key query as MontaSet without loading any fields, to record whether the key
    ''' already exists. This must precede Salva.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo TrataErro
        Dim vSql As String

        Dim vDset_1 As Recordset
        vSql = ""
        ' Both flags are reset first, so a call that fails in any way leaves Salva blocked until a
        ' later call succeeds.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        vSql = "SELECT * FROM ESO_S1295_SOL_TOT_PAG"

        vSql = vSql & " WHERE "
        vSql = vSql & " DataGeracao = @" & mDataGeracao
        vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND Competencia = %" & CStr(mCompetencia)
        vSql = vSql & " AND NroFilial = %" & CStr(mNroFilial)

        With CR77Lib.oSQL

            If .CR_Traduz(vSql, False) Then
                vDset_1 = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Jumping to L1 skips the line that sets mBuscaChave, so a translation failure
                ' keeps Salva blocked.
                GoTo L1
            End If

        End With

        ' EOF on the fresh result means no row has this key, and Salva will then accept only mode
        ' 1.
        If vDset_1.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

L1:
        ' The local recordset is released on every path that reaches L1, including errors resumed
        ' from TrataErro.
        FechaRecordset(vDset_1)
        vDset_1 = Nothing

        Exit Function

TrataErro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False

        Resume L1
    End Function

    ''' <summary>
    ''' Writes the current fields using the result of the last BuscaChave. Mode 1 requires the key
    ''' to be absent and inserts a row, while any other mode requires it to exist and updates that
    ''' row.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        '+
        '- Finalidade: Insere ou atualiza o banco conforme o estado.
        '-
        '- Parametros: pModo
        '-
        '- Retorno: Nenhum
        '--------------------------------------------------------------------------
        On Error GoTo TrataErro

        Dim vSql As String

        vSql = ""

        ' BuscaChave must have completed a query before this; otherwise error 1024 is shown and 2
        ' is set.
        If mBuscaChave = False Then
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        Dim vAcao As Short

        ' For example, pModo 1 with no row found inserts, and pModo 1 with a row raises error 15.
        ' pModo 0, or any value other than 1, updates when a row exists and raises error 45 when
        ' none does.
        If mChaveExiste = False Then
            If pModo = 1 Then
                vAcao = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                vAcao = 0
            End If
        End If

' Retry target of the error handler: the SQL is rebuilt from the current fields and executed
' again.
L1:
        If vAcao = 1 Then
            vSql = "INSERT INTO ESO_S1295_SOL_TOT_PAG("
            vSql = vSql & "DataGeracao,"
            vSql = vSql & "HoraGeracao,"
            vSql = vSql & "CodEmpresa,"
            vSql = vSql & "Competencia,"
            vSql = vSql & "NroFilial,"
            vSql = vSql & "IndExportacao,"
            vSql = vSql & "Exportado,"
            vSql = vSql & "Evento,"
            vSql = vSql & "idEvento,"
            vSql = vSql & "indApuracao,"
            vSql = vSql & "perApuracao,"
            vSql = vSql & "tpAmb,"
            vSql = vSql & "procEmi,"
            vSql = vSql & "verProc,"
            vSql = vSql & "tpInscricao,"
            vSql = vSql & "nrInscricao,"
            vSql = vSql & "nmResp,"
            vSql = vSql & "cpfResp,"
            vSql = vSql & "telefone,"
            vSql = vSql & "nrReciboRetorno,"
            vSql = vSql & "email)"

            vSql = vSql & " VALUES ("

            ' An empty or blank date is written as NULL; any other value is appended after @ as
            ' text.
            If Trim(mDataGeracao) = "" Then
                vSql = vSql & "NULL" & ","
            Else
                vSql = vSql & "@" & mDataGeracao & ","
            End If
            vSql = vSql & "$[" & mHoraGeracao & "],"
            vSql = vSql & "$[" & mCodEmpresa & "],"
            vSql = vSql & "%" & CStr(mCompetencia) & ","
            vSql = vSql & "%" & CStr(mNroFilial) & ","
            vSql = vSql & "$[" & mIndExportacao & "],"
            vSql = vSql & "$[" & mExportado & "],"
            vSql = vSql & "$[" & mEvento & "],"
            vSql = vSql & "$[" & midEvento & "],"
            vSql = vSql & "%" & CStr(mindApuracao) & ","
            vSql = vSql & "$[" & mperApuracao & "],"
            vSql = vSql & "%" & CStr(mtpAmb) & ","
            vSql = vSql & "%" & CStr(mprocEmi) & ","
            vSql = vSql & "$[" & mverProc & "],"
            vSql = vSql & "%" & CStr(mtpInscricao) & ","
            vSql = vSql & "$[" & mnrInscricao & "],"
            vSql = vSql & "$[" & mnmResp & "],"
            vSql = vSql & "$[" & mcpfResp & "],"
            vSql = vSql & "$[" & mtelefone & "],"
            vSql = vSql & "$[" & mnrReciboRetorno & "],"
            vSql = vSql & "$[" & memail & "])"
        Else
            ' Every non-key column is overwritten, while the five key columns appear only in the
            ' WHERE clause, so this cannot move a row to a new key.
            vSql = "UPDATE ESO_S1295_SOL_TOT_PAG SET "
            vSql = vSql & "IndExportacao =$[" & mIndExportacao & "],"
            vSql = vSql & "Exportado =$[" & mExportado & "],"
            vSql = vSql & "Evento =$[" & mEvento & "],"
            vSql = vSql & "idEvento =$[" & midEvento & "],"
            vSql = vSql & "indApuracao = %" & CStr(mindApuracao) & ","
            vSql = vSql & "perApuracao =$[" & mperApuracao & "],"
            vSql = vSql & "tpAmb = %" & CStr(mtpAmb) & ","
            vSql = vSql & "procEmi = %" & CStr(mprocEmi) & ","
            vSql = vSql & "verProc =$[" & mverProc & "],"
            vSql = vSql & "tpInscricao = %" & CStr(mtpInscricao) & ","
            vSql = vSql & "nrInscricao =$[" & mnrInscricao & "],"
            vSql = vSql & "nmResp =$[" & mnmResp & "],"
            vSql = vSql & "cpfResp =$[" & mcpfResp & "],"
            vSql = vSql & "telefone =$[" & mtelefone & "],"
            vSql = vSql & "email =$[" & memail & "],"

            vSql = vSql & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"

            vSql = vSql & " WHERE "
            vSql = vSql & " DataGeracao = @" & mDataGeracao
            vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSql = vSql & " AND Competencia = %" & CStr(mCompetencia)
            vSql = vSql & " AND NroFilial = %" & CStr(mNroFilial)

        End If

        With CR77Lib.oSQL

            If .CR_Traduz(vSql, False) Then
                ' Executed as a command with no result set; success sets 0 below.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        mRetorno = 0
L2:

        Exit Sub

TrataErro:

        ' When the user chooses Retry in the error dialog the whole statement is rebuilt and run
        ' again; any other answer sets 2 and leaves.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then
            Resume L1
        End If

        mRetorno = 2
        Resume L2
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields, turning nulls into "" for text and the date
    ''' or 0 for numeric columns, and sets 0. It is called by MontaSet and LeProximo.
    ''' </summary>
    Private Sub sMoveDados()
        '+
        '- Finalidade: Carrega os campos com o resultset
        '-
        '- Parametros: Nenhum
        '-
        '- Retorno: Nenhum
        '--------------------------------------------------------------------------
        On Error GoTo TrataErro

        ' A missing or exhausted set counts as no row and sets 1, leaving the fields as they were.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' With Option Strict Off each value is converted on assignment, so a value that does not
        ' fit its Short or Integer field raises an error and ends with 2, after the fields read so
        ' far have already changed.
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

        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("indApuracao").Value) Then
            mindApuracao = 0
        Else
            mindApuracao = mDset.Fields("indApuracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("perApuracao").Value) Then
            mperApuracao = ""
        Else
            mperApuracao = mDset.Fields("perApuracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nmResp").Value) Then
            mnmResp = ""
        Else
            mnmResp = mDset.Fields("nmResp").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("cpfResp").Value) Then
            mcpfResp = ""
        Else
            mcpfResp = mDset.Fields("cpfResp").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("telefone").Value) Then
            mtelefone = ""
        Else
            mtelefone = mDset.Fields("telefone").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("email").Value) Then
            memail = ""
        Else
            memail = mDset.Fields("email").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If

        mRetorno = 0
        Exit Sub

TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes the row or rows matching the five key fields and does not require BuscaChave. There
    ''' is no check on the connection, so a Nothing connection surfaces as a runtime error that sets
    ''' 2.
    ''' </summary>
    Public Sub Exclui()
        '+
        '- Finalidade: Exclui um registro do banco
        '-
        '- Parametros: Nenhum
        '-
        '- Retorno: Nenhum
        '--------------------------------------------------------------------------

        On Error GoTo TrataErro

        Dim vSql As String

        vSql = "DELETE FROM ESO_S1295_SOL_TOT_PAG"

        vSql = vSql & " WHERE "
        vSql = vSql & " DataGeracao = @" & mDataGeracao
        vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND Competencia = %" & CStr(mCompetencia)
        vSql = vSql & " AND NroFilial = %" & CStr(mNroFilial)

        With CR77Lib.oSQL

            If .CR_Traduz(vSql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        ' A key that matches no row still reaches this point and sets 0.
        mRetorno = 0


        Exit Sub

TrataErro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Advances the set opened by MontaSet and loads the next row, or sets 1 at the end. Errors are
    ''' not reported here because of On Error Resume Next.
    ''' </summary>
    Public Sub LeProximo()
        '+
        '- Finalidade: Retorna o proximo do set
        '-
        '- Parametros: Nenhum
        '-
        '- Retorno: Nenhum
        '--------------------------------------------------------------------------

        On Error Resume Next

        ' Without a prior MontaSet there is nothing to walk, so this reports 1.
        If mDset Is Nothing Then
            mRetorno = 1
        Else
            Call mDset.MoveNext()
            If mDset.EOF = True Then
                mRetorno = 1
            Else
                Call sMoveDados()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Called as the last step of New, after all defaults are in place.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        '+
        '- Finalidade: Inicializar Objeto
        '-
        '- Parametros: Nenhum
        '-
        '- Retorno: Nenhum
        '--------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Called from Dispose; errors raised while releasing are ignored.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        '+
        '- Finalidade: Finalizar Objeto
        '-
        '- Parametros: Nenhum
        '-
        '- Retorno: Nenhum
        '--------------------------------------------------------------------------

        On Error Resume Next

        ' The recordset is closed and the references dropped here. The connection belongs to the caller and is not
        ' closed.
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Sets the defaults that the methods rely on: no connection, no key lookup done yet, and text
    ''' fields empty. mDataGeracao is left as Nothing and the numeric fields keep 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mChaveExiste = False
        mBuscaChave = False

        mCnx = Nothing
        mDset = Nothing

        ' -1 keeps the query methods from running until BDClasse is assigned.
        mTipoBanco = -1

        mHoraGeracao = ""
        mCodEmpresa = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        midEvento = ""
        mperApuracao = ""
        mverProc = ""
        mnrInscricao = ""
        mnmResp = ""
        mcpfResp = ""
        mtelefone = ""
        memail = ""
        mnrReciboRetorno = ""

        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Releases the recordset through Dispose(True) and suppresses finalization of this object.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs the same termination routine whatever the value of disposing; repeated calls do the
    ''' same work again with errors suppressed.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        Class_Terminate_VB6()

    End Sub

End Class
