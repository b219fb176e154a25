' Maps rows of the ESO_COND_AMB_TRAB_RESP table onto one object whose fields mirror the columns,
' so an instance holds one row at a time. MontaSet selects by key and loads the first match
' through sMoveDados, and LeProximo walks the remaining rows. BuscaChave checks whether the exact
' key exists, and Salva then inserts or updates according to that result; Exclui deletes by key.
' Every statement is written with @, $[ ] and % markers around values and passed to
' oSQL.CR_Traduz, and its CR_SQLGerado output is what runs on the connection. Callers set
' BDConexao and BDClasse first and read Retorno after MontaSet, LeProximo, Salva or Exclui: 0
' done, 1 no row, 2 error.
Option Strict Off
Option Explicit On

Imports ADODB
Imports CR77Lib

Friend Class o77EsoCnAmTrResp
    Implements IDisposable

    Const ctObj As String = "o77EsoCnAmTrResp"

    ''' <summary>
    ''' Set by BuscaChave to whether the full key, nroSeql included, matched a row; Salva uses it to
    ''' choose between INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean

    ''' <summary>
    ''' True only after BuscaChave ran its query to the end, whether or not a row was found. Salva
    ''' refuses to run while it is False, which separates a lookup that never happened or failed
    ''' from one that found nothing.
    ''' </summary>
    Private mBuscaChave As Boolean

    Private mCnx As Connection
    Private mDset As Recordset
    ''' <summary>
    ''' Result code of the last MontaSet, LeProximo, sMoveDados, Salva or Exclui: 0 done, 1 no
    ''' current row, 2 error already shown through oErr.
    ''' </summary>
    Private mRetorno As Short

    ''' <summary>
    ''' When True, MontaSet drops the nroSeql filter and returns every sequence for the key, highest
    ''' nroSeql first. Assigning BDConexao turns it on.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short

    ''' <summary>
    ''' Database type from BDClasse. The -1 set in New means it was never assigned, and MontaSet and
    ''' BuscaChave then stop with error 1020.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' Date columns are held as Object so they can carry either a date read from the database or an
    ''' empty string standing for NULL; the save paths write a blank value as NULL.
    ''' </summary>
    Private mDataGeracao As Object 'DATE
    Private mHoraGeracao As String 'CHAR
    Private mCodEmpresa As String 'CHAR
    Private mNroFilial As Short 'SMALLINT
    Private mcpfTrab As String 'CHAR
    Private mnisTrab As String 'CHAR
    Private mCodPessoa As Integer 'INTEGER
    Private mchvIdentificacao As String 'CHAR
    Private mmatricula As String 'CHAR
    Private mCodAmbiente As String 'CHAR
    Private mnroSeql As Short 'SMALLINT
    Private mdtiniRegAmb As Object 'DATE
    Private mdtFimRegAmb As Object 'DATE
    Private mnisRespRegAmb As String 'CHAR
    Private mnrOcRegAmb As String 'CHAR
    Private mufOcRegAmb As String 'CHAR
    Private mChaveAlteracao As String 'CHAR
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

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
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

    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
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

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property

    Public Property CodAmbiente() As String
        Get
            CodAmbiente = mCodAmbiente
        End Get
        Set(ByVal Value As String)
            mCodAmbiente = Value
        End Set
    End Property

    Public Property nroSeql() As Short
        Get
            nroSeql = mnroSeql
        End Get
        Set(ByVal Value As Short)
            mnroSeql = Value
        End Set
    End Property

    Public Property dtiniRegAmb() As Object
        Get
            dtiniRegAmb = mdtiniRegAmb
        End Get
        Set(ByVal Value As Object)
            mdtiniRegAmb = Value
        End Set
    End Property

    Public Property dtFimRegAmb() As Object
        Get
            dtFimRegAmb = mdtFimRegAmb
        End Get
        Set(ByVal Value As Object)
            mdtFimRegAmb = Value
        End Set
    End Property

    Public Property nisRespRegAmb() As String
        Get
            nisRespRegAmb = mnisRespRegAmb
        End Get
        Set(ByVal Value As String)
            mnisRespRegAmb = Value
        End Set
    End Property

    Public Property nrOcRegAmb() As String
        Get
            nrOcRegAmb = mnrOcRegAmb
        End Get
        Set(ByVal Value As String)
            mnrOcRegAmb = Value
        End Set
    End Property

    Public Property ufOcRegAmb() As String
        Get
            ufOcRegAmb = mufOcRegAmb
        End Get
        Set(ByVal Value As String)
            mufOcRegAmb = Value
        End Set
    End Property

    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning the connection also sets mTotalSet to True. A caller that wants a single nroSeql
    ''' from MontaSet must therefore set TotalSet to False after setting BDConexao, not before.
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
    ''' Runs a SELECT on the key columns and keeps the recordset open in mDset so LeProximo can
    ''' continue from it. When a row is found, it replaces all field values, including the non-key
    ''' ones.
    ''' </summary>
    Sub MontaSet()

        On Error GoTo ErrorHandler
        Dim mSQL As String = ""

        ' Both checks run before any SQL is built; they set Retorno 2 and leave mDset and the
        ' fields untouched.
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

        ' The previous recordset reference is replaced, so LeProximo afterwards walks only the new
        ' result.
        mDset = Nothing
        mDset = New Recordset

        ' The filter uses DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao and
        ' CodAmbiente. These six columns plus nroSeql form the key in BuscaChave, Salva and
        ' Exclui.
        mSQL = "SELECT * FROM ESO_COND_AMB_TRAB_RESP"
        mSQL = mSQL & " WHERE "

        ' Markers follow the column type throughout: @ before dates, $[ ] around character values
        ' and % before numbers. CR_Traduz turns them into the SQL text in CR_SQLGerado.
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        mSQL = mSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"

        ' Example: with TotalSet False and nroSeql 3, only sequence 3 is read. With TotalSet True
        ' and sequences 3, 4 and 5 stored, they come back as 5, 4, 3 and the row loaded first is
        ' 5.
        If Not (mTotalSet) Then
            mSQL = mSQL & " AND nroSeql = %" & mnroSeql
        Else
            mSQL = mSQL & " ORDER BY nroSeql DESC"
        End If

        ' If translation fails, the message and generated text are shown with error 1019 and
        ' nothing is executed.
        With oSQL
            If .CR_Traduz(mSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result gives Retorno 1 and leaves the fields as they were; otherwise sMoveDados
        ' loads the row and sets Retorno to 0.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

        Exit Sub

' Any runtime error, including a failed Execute, is shown through oErr and reported as Retorno 2.
ErrorHandler:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Checks whether a row with the full seven-column key exists and records the answer for Salva.
    ''' It does not touch Retorno or the fields, and it uses its own recordset, so the one opened by
    ''' MontaSet stays where it was.
    ''' </summary>
    Function BuscaChave() As Boolean

        On Error GoTo ErrorHandler

        Dim mSQL As String = ""
        Dim oDset As Recordset

        ' Cleared first so that a failure partway through leaves Salva blocked until a lookup
        ' completes.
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

        mSQL = "SELECT * FROM ESO_COND_AMB_TRAB_RESP"
        mSQL = mSQL & " WHERE "

        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        mSQL = mSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        mSQL = mSQL & " AND nroSeql = %" & mnroSeql

        With oSQL
            If .CR_Traduz(mSQL, False) Then
                oDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Jumps past the line that sets mBuscaChave, so a translation failure counts as no
                ' lookup at all.
                GoTo ExitHandler
            End If
        End With

        If oDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

' Reached on success, on translation failure and, through Resume, after a runtime error, so the
' local recordset is released on every path that got past the connection and type checks.
ExitHandler:

        FechaRecordset(oDset)
        oDset = Nothing

        Exit Function

ErrorHandler:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume ExitHandler

    End Function

    ''' <summary>
    ''' Writes the current field values. pModo 1 requests an insert and any other value an update,
    ''' and the request must agree with the last BuscaChave. An insert needs the key to be absent,
    ''' otherwise error 15; an update needs it to exist, otherwise error 45; with no completed
    ''' lookup the error is 1024.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo ErrorHandler
        Dim mSQL As String = ""
        Dim mModoPrepSQL As Short

        If Not (mBuscaChave) Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        Else
            If mChaveExiste = False Then
                If pModo = 1 Then
                    mModoPrepSQL = 1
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
                    mModoPrepSQL = 0
                End If
            End If
        End If

' Resume target of the error handler. Each branch below starts mSQL with a plain assignment, so a
' retry rebuilds the statement from scratch with the mode already chosen instead of appending to
' the failed text.
ContinuaProcessamento:

        If mModoPrepSQL = 1 Then
            mSQL = "INSERT INTO ESO_COND_AMB_TRAB_RESP("
            mSQL = mSQL & "DataGeracao,"
            mSQL = mSQL & "HoraGeracao,"
            mSQL = mSQL & "CodEmpresa,"
            mSQL = mSQL & "NroFilial,"
            mSQL = mSQL & "cpfTrab,"
            mSQL = mSQL & "nisTrab,"
            mSQL = mSQL & "CodPessoa,"
            mSQL = mSQL & "chvIdentificacao,"
            mSQL = mSQL & "matricula,"
            mSQL = mSQL & "CodAmbiente,"
            mSQL = mSQL & "nroSeql,"
            mSQL = mSQL & "dtiniRegAmb,"
            mSQL = mSQL & "dtFimRegAmb,"
            mSQL = mSQL & "nisRespRegAmb,"
            mSQL = mSQL & "nrOcRegAmb,"
            mSQL = mSQL & "ufOcRegAmb,"
            mSQL = mSQL & "ChaveAlteracao)"
            mSQL = mSQL & " VALUES ("
            ' On insert, a blank date or one never assigned becomes NULL, because Trim yields an
            ' empty string in both cases. The empty string that sMoveDados stores for a NULL
            ' column therefore goes back to the database as NULL.
            If Trim(mDataGeracao) = "" Then
                mSQL = mSQL & "NULL,"
            Else
                mSQL = mSQL & "@" & mDataGeracao & ","
            End If

            mSQL = mSQL & "$[" & mHoraGeracao & "],"
            mSQL = mSQL & "$[" & mCodEmpresa & "],"
            mSQL = mSQL & "%" & mNroFilial & ","
            mSQL = mSQL & "$[" & mcpfTrab & "],"
            mSQL = mSQL & "$[" & mnisTrab & "],"
            mSQL = mSQL & "%" & mCodPessoa & ","
            mSQL = mSQL & "$[" & mchvIdentificacao & "],"
            mSQL = mSQL & "$[" & mmatricula & "],"
            mSQL = mSQL & "$[" & mCodAmbiente & "],"
            mSQL = mSQL & "%" & mnroSeql & ","
            If Trim(mdtiniRegAmb) = "" Then
                mSQL = mSQL & "NULL,"
            Else
                mSQL = mSQL & "@" & mdtiniRegAmb & ","
            End If
            If Trim(mdtFimRegAmb) = "" Then
                mSQL = mSQL & "NULL,"
            Else
                mSQL = mSQL & "@" & mdtFimRegAmb & ","
            End If
            mSQL = mSQL & "$[" & mnisRespRegAmb & "],"
            mSQL = mSQL & "$[" & mnrOcRegAmb & "],"
            mSQL = mSQL & "$[" & mufOcRegAmb & "],"
            mSQL = mSQL & "$[" & mChaveAlteracao & "])"

        Else
            mSQL = "UPDATE ESO_COND_AMB_TRAB_RESP SET "
            mSQL = mSQL & "cpfTrab =$[" & mcpfTrab & "],"
            mSQL = mSQL & "nisTrab =$[" & mnisTrab & "],"
            mSQL = mSQL & "CodPessoa = %" & mCodPessoa & ","
            mSQL = mSQL & "matricula =$[" & mmatricula & "],"
            ' The update path tests with IsDate6 rather than for blanks, so any value IsDate6
            ' rejects is written as NULL instead of being passed through.
            If Not (IsDate6(mdtiniRegAmb)) Then
                mSQL = mSQL & "dtiniRegAmb = NULL,"
            Else
                mSQL = mSQL & "dtiniRegAmb = @" & mdtiniRegAmb & ","
            End If
            If Not (IsDate6(mdtFimRegAmb)) Then
                mSQL = mSQL & "dtFimRegAmb = NULL,"
            Else
                mSQL = mSQL & "dtFimRegAmb = @" & mdtFimRegAmb & ","
            End If
            mSQL = mSQL & "nisRespRegAmb =$[" & mnisRespRegAmb & "],"
            mSQL = mSQL & "nrOcRegAmb =$[" & mnrOcRegAmb & "],"
            mSQL = mSQL & "ufOcRegAmb =$[" & mufOcRegAmb & "],"
            mSQL = mSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            ' Key columns appear only in the WHERE clause, so an update never changes a row's key.
            mSQL = mSQL & " WHERE "
            mSQL = mSQL & " DataGeracao = @" & mDataGeracao
            mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            mSQL = mSQL & " AND NroFilial = %" & mNroFilial
            mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            mSQL = mSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
            mSQL = mSQL & " AND nroSeql = %" & mnroSeql
        End If

        ' A translation failure returns 2 without executing; a runtime error from Execute goes to
        ' ErrorHandler.
        With oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Reached only after Execute completes; the number of affected rows is not checked.
        mRetorno = 0

ExitHandler:

        Exit Sub

ErrorHandler:
        ' The value returned by CR_ExibeErros decides the outcome: 4 rebuilds and reruns the
        ' statement from ContinuaProcessamento, and any other value ends with Retorno 2.
        If (oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4) Then
            Resume ContinuaProcessamento
        Else
            mRetorno = 2
            Resume ExitHandler
        End If

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields and is shared by MontaSet and LeProximo.
    ''' NULL character and date columns become empty strings and NULL numbers become 0, so a loaded
    ''' row can be passed back to Salva without null checks.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo ThisError

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsNull6((mDset.Fields("DataGeracao").Value)) Then
            mDataGeracao = ""
        Else
            mDataGeracao = (mDset.Fields("DataGeracao").Value)
        End If

        If IsNull6((mDset.Fields("HoraGeracao").Value)) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = (mDset.Fields("HoraGeracao").Value)
        End If

        If IsNull6((mDset.Fields("CodEmpresa").Value)) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = (mDset.Fields("CodEmpresa").Value)
        End If

        ' Values are converted implicitly under Option Strict Off, so a column value that does not
        ' fit its field, such as a number too large for Short, raises an error and ends in Retorno
        ' 2.
        If IsNull6((mDset.Fields("NroFilial").Value)) Then
            mNroFilial = 0
        Else
            mNroFilial = (mDset.Fields("NroFilial").Value)
        End If

        If IsNull6((mDset.Fields("cpfTrab").Value)) Then
            mcpfTrab = ""
        Else
            mcpfTrab = (mDset.Fields("cpfTrab").Value)
        End If

        If IsNull6((mDset.Fields("nisTrab").Value)) Then
            mnisTrab = ""
        Else
            mnisTrab = (mDset.Fields("nisTrab").Value)
        End If

        If IsNull6((mDset.Fields("CodPessoa").Value)) Then
            mCodPessoa = 0
        Else
            mCodPessoa = (mDset.Fields("CodPessoa").Value)
        End If

        If IsNull6((mDset.Fields("chvIdentificacao").Value)) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = (mDset.Fields("chvIdentificacao").Value)
        End If

        If IsNull6((mDset.Fields("matricula").Value)) Then
            mmatricula = ""
        Else
            mmatricula = (mDset.Fields("matricula").Value)
        End If

        If IsNull6((mDset.Fields("CodAmbiente").Value)) Then
            mCodAmbiente = ""
        Else
            mCodAmbiente = (mDset.Fields("CodAmbiente").Value)
        End If

        If IsNull6((mDset.Fields("nroSeql").Value)) Then
            mnroSeql = 0
        Else
            mnroSeql = (mDset.Fields("nroSeql").Value)
        End If

        ' A NULL date becomes an empty string, which the insert path of Salva turns back into
        ' NULL.
        If IsNull6((mDset.Fields("dtiniRegAmb").Value)) Then
            mdtiniRegAmb = ""
        Else
            mdtiniRegAmb = (mDset.Fields("dtiniRegAmb").Value)
        End If

        If IsNull6((mDset.Fields("dtFimRegAmb").Value)) Then
            mdtFimRegAmb = ""
        Else
            mdtFimRegAmb = (mDset.Fields("dtFimRegAmb").Value)
        End If

        If IsNull6((mDset.Fields("nisRespRegAmb").Value)) Then
            mnisRespRegAmb = ""
        Else
            mnisRespRegAmb = (mDset.Fields("nisRespRegAmb").Value)
        End If

        If IsNull6((mDset.Fields("nrOcRegAmb").Value)) Then
            mnrOcRegAmb = ""
        Else
            mnrOcRegAmb = (mDset.Fields("nrOcRegAmb").Value)
        End If

        If IsNull6((mDset.Fields("ufOcRegAmb").Value)) Then
            mufOcRegAmb = ""
        Else
            mufOcRegAmb = (mDset.Fields("ufOcRegAmb").Value)
        End If

        If IsNull6((mDset.Fields("ChaveAlteracao").Value)) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = (mDset.Fields("ChaveAlteracao").Value)
        End If

        mRetorno = 0

        Exit Sub

' Fields are assigned one after another, so an error here can leave some fields from the new row
' and the rest from the previous one.
ThisError:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes the row matching the full seven-column key taken from the current field values, and
    ''' needs neither BuscaChave nor MontaSet first. Deleting a key that does not exist still
    ''' returns 0, because the affected row count is not read.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo ErrorHandler

        Dim mSQL As String = ""

        mSQL = "DELETE FROM ESO_COND_AMB_TRAB_RESP"
        mSQL = mSQL & " WHERE "

        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        mSQL = mSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        mSQL = mSQL & " AND nroSeql = %" & mnroSeql

        With oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

ErrorHandler:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Advances the recordset opened by MontaSet and loads the next row. Typical use is to call
    ''' MontaSet, then process the fields and call this method while Retorno is 0. At the end
    ''' Retorno is 1 and the fields keep the last row loaded.
    ''' </summary>
    Public Sub LeProximo()

        ' Errors here do not raise; a failed MoveNext falls through to the EOF test, and
        ' sMoveDados handles its own errors.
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

        Exit Sub

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' This closes the recordset and drops the references to it and the connection. The connection is assigned
    ''' from outside and is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Character fields start as empty strings; numeric fields stay 0 and date fields Nothing until
    ''' they are assigned or loaded.
    ''' </summary>
    Public Sub New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mCodAmbiente = ""
        mnisRespRegAmb = ""
        mnrOcRegAmb = ""
        mufOcRegAmb = ""
        mChaveAlteracao = ""
        Class_Initialize_VB6()
    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' After disposal mCnx is Nothing, so MontaSet and BuscaChave on the same instance fail with
    ''' error 1002.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs the same cleanup whether disposing is True or False.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region
End Class
