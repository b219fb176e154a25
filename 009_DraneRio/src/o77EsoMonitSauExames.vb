' Reads and writes single rows of the ESO_MONIT_SAU_TRAB_EXAMES table through an ADODB connection
' supplied by the caller, holding one exam row at a time in this object's fields. Each row is
' addressed by eight key values: DataGeracao, HoraGeracao, CodEmpresa, NroFilial,
' chvIdentificacao, dtASO, tpASO and codExame. SQL is built as marked-up text, passed to
' CR77Lib.oSQL.CR_Traduz, and the text it returns in CR_SQLGerado is executed; errors go to
' CR77Lib.oErr.CR_ExibeErros. The caller sets BDConexao and BDClasse and fills the key. It then
' calls MontaSet and LeProximo to walk matching rows, BuscaChave followed by Salva to write, or
' Exclui to delete, and reads the outcome from Retorno, except for BuscaChave, which returns it.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Friend Class o77EsoMonitSauExames
    Implements IDisposable

    Private Const ctObj As String = "o77EsoMonitSauExames"

    ''' <summary>
    ''' Result of the last BuscaChave that ran: True when a row with the current key was found.
    ''' Salva reads it to choose between INSERT and UPDATE, so it no longer describes the table if
    ''' the key properties change without another BuscaChave.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only when the last BuscaChave query actually ran, whether or not it found a row. While
    ''' it is False, Salva refuses with error 1024 and Retorno 2. Nothing in this class clears it
    ''' after Salva.
    ''' </summary>
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' Set through BDConexao. MontaSet and BuscaChave check that it is set, while Salva and Exclui
    ''' use it without checking.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Result set of the last MontaSet, positioned on the row whose values are currently loaded
    ''' into the fields; LeProximo advances it.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Outcome code exposed by Retorno: 0 success, 1 no row matched or end of set reached, 2 error
    ''' or refusal already reported through CR_ExibeErros.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet drops the codExame filter and returns every exam for the other seven key
    ''' values, ordered by codExame. Setting BDConexao forces it to True, so TotalSet = False only
    ''' takes effect if assigned after the connection.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 in New; MontaSet and BuscaChave report error 1020 until BDClasse assigns
    ''' another value.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' Date fields are Object so they can hold either a database date or an empty string:
    ''' sMoveDados stores "" for a NULL column, and Salva's INSERT turns a blank value back into
    ''' NULL.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mCodPessoa As Integer
    Private mChvIdentificacao As String
    Private mmatricula As String
    Private mdtASO As Object
    Private mtpASO As Short
    Private mcodExame As String
    Private mdtExame As Object
    Private mdescExame As String
    Private mprocRealizado As String
    Private mobsProc As String
    Private minterprExm As Short
    Private mordemExame As Short
    Private mindResultado As Short
    Private mdtIniMonitoracao As Object
    Private mdtFimMonitoracao As Object
    Private mChaveAlteracao As String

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
            chvIdentificacao = mChvIdentificacao
        End Get
        Set(ByVal Value As String)
            mChvIdentificacao = Value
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
    Public Property dtASO() As Object
        Get
            dtASO = mdtASO
        End Get
        Set(ByVal Value As Object)
            mdtASO = Value
        End Set
    End Property
    Public Property tpASO() As Short
        Get
            tpASO = mtpASO
        End Get
        Set(ByVal Value As Short)
            mtpASO = Value
        End Set
    End Property
    Public Property codExame() As String
        Get
            codExame = mcodExame
        End Get
        Set(ByVal Value As String)
            mcodExame = Value
        End Set
    End Property
    Public Property dtExame() As Object
        Get
            dtExame = mdtExame
        End Get
        Set(ByVal Value As Object)
            mdtExame = Value
        End Set
    End Property
    Public Property descExame() As String
        Get
            descExame = mdescExame
        End Get
        Set(ByVal Value As String)
            mdescExame = Value
        End Set
    End Property
    Public Property procRealizado() As String
        Get
            procRealizado = mprocRealizado
        End Get
        Set(ByVal Value As String)
            mprocRealizado = Value
        End Set
    End Property
    Public Property ObsProc() As String
        Get
            ObsProc = mobsProc
        End Get
        Set(ByVal Value As String)
            mobsProc = Value
        End Set
    End Property
    Public Property interprExm() As Short
        Get
            interprExm = minterprExm
        End Get
        Set(ByVal Value As Short)
            minterprExm = Value
        End Set
    End Property
    Public Property ordemExame() As Short
        Get
            ordemExame = mordemExame
        End Get
        Set(ByVal Value As Short)
            mordemExame = Value
        End Set
    End Property
    Public Property indResultado() As Short
        Get
            indResultado = mindResultado
        End Get
        Set(ByVal Value As Short)
            mindResultado = Value
        End Set
    End Property
    Public Property DtIniMonitoracao() As Object
        Get
            DtIniMonitoracao = mdtIniMonitoracao
        End Get
        Set(ByVal Value As Object)
            mdtIniMonitoracao = Value
        End Set
    End Property
    Public Property DtFimMonitoracao() As Object
        Get
            DtFimMonitoracao = mdtFimMonitoracao
        End Get
        Set(ByVal Value As Object)
            mdtFimMonitoracao = Value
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
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection also puts MontaSet into whole-set mode; see mTotalSet.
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
    ''' Opens the rows matching the first seven key fields, plus codExame when TotalSet is False,
    ''' and loads the first row into the properties. Because sMoveDados overwrites every field
    ''' including the key, the object then holds the row's own values. For example, in whole-set
    ''' mode codExame becomes the lowest code found, not the one the caller set. Retorno ends at 0
    ''' with a row loaded, 1 when nothing matched, or 2 on failure.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo Trata_Erro
        Dim lSQL As String
        Dim lRetorno As Short

        lSQL = ""

        If mCnx Is Nothing Then
            lRetorno = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        Else
            If mTipoBanco = -1 Then
                lRetorno = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
                mRetorno = 2
                Exit Sub
            End If

            ' Any previous result set is closed and dropped, so LeProximo afterwards walks only this query.
            FechaRecordset(mDset)
            mDset = Nothing
            mDset = New ADODB.Recordset

            ' Date values are written as @value, text as $[value] and numbers as %value. This
            ' marked text is what CR_Traduz receives, and the same pattern is used by every
            ' statement in the class.
            lSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB_EXAMES"
            lSQL = lSQL & " WHERE "

            lSQL = lSQL & " DataGeracao = @" & mDataGeracao & ""
            lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial) & ""
            lSQL = lSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
            lSQL = lSQL & " AND dtASO = @" & mdtASO & ""
            lSQL = lSQL & " AND tpASO = %" & CStr(mtpASO) & ""
            ' Example: with TotalSet True and three exams under the same ASO key, all three come
            ' back sorted by codExame, and MontaSet plus two LeProximo calls visit them in that
            ' order.
            If Not mTotalSet Then
                lSQL = lSQL & " AND codExame =$[" & mcodExame & "]"
            Else
                lSQL = lSQL & " Order By codExame ASC"
            End If

            With CR77Lib.oSQL
                ' On a translation failure the message and the generated text are reported
                ' together and nothing runs, leaving mDset as the new, unopened Recordset created
                ' above.
                If .CR_Traduz(lSQL, False) Then
                    mDset = mCnx.Execute(.CR_SQLGerado, , 0)
                Else
                    lRetorno = CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine & .CR_SQLGerado), 16, "Método: MontaSet", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            ' Only the first row is loaded here; later rows come from LeProximo.
            If mDset.EOF Then
                mRetorno = 1
                Exit Sub
            Else
                sMoveDados()
            End If
        End If
        Exit Sub

Trata_Erro:

        lRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Checks whether a row with all eight key values exists and records the answer for Salva. A
    ''' False return covers both "not found" and "query did not run"; in the second case mBuscaChave
    ''' stays False, so a following Salva refuses with error 1024. Retorno is not changed.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo Trata_Erro
        Dim lSQL As String
        Dim rs As ADODB.Recordset
        Dim lRetorno As Short

        lSQL = ""

        ' Cleared first, so a failed call leaves Salva with no valid lookup instead of the
        ' previous one.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            lRetorno = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            lRetorno = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        lSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB_EXAMES"
        lSQL = lSQL & " WHERE "

        lSQL = lSQL & " DataGeracao = @" & mDataGeracao & ""
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial) & ""
        lSQL = lSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
        lSQL = lSQL & " AND dtASO = @" & mdtASO & ""
        lSQL = lSQL & " AND tpASO = %" & CStr(mtpASO) & ""
        lSQL = lSQL & " AND codExame =$[" & mcodExame & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(lSQL, False) Then
                rs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                lRetorno = CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine & .CR_SQLGerado), 16, "Método: BuscaChave", 0)
                GoTo TrataSaida
            End If
        End With

        If rs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' Set only after the query ran, whether or not a row matched.
        mBuscaChave = True
' Reached on success, after a translation failure and, through Resume, after a runtime error, so
' the lookup recordset is closed on each of these paths.
TrataSaida:

        FechaRecordset(rs)
        rs = Nothing

        Exit Function
Trata_Erro:

        lRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        mBuscaChave = False
        BuscaChave = False
        Resume TrataSaida
    End Function
    ''' <summary>
    ''' Writes the current field values: pModo 1 inserts a new row, and any other value updates the
    ''' existing one. Inserting requires that the last BuscaChave found no row, and updating
    ''' requires that it found one; a mismatch is refused before any SQL is built. Retorno ends at 0
    ''' on success and 2 on any refusal or error.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Trata_Erro
        Dim lSQL As String
        Dim pTpOper As Short
        Dim lRetorno As Short

        lSQL = ""

        If Not mBuscaChave Then
            lRetorno = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Example: BuscaChave returned True and Salva(1) is called, so error 15 is reported and
        ' nothing is written. BuscaChave returned False and Salva(2) is called, so error 45 is
        ' reported.
        If Not mChaveExiste Then
            If pModo = 1 Then
                pTpOper = 1
            Else
                lRetorno = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                lRetorno = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                pTpOper = 0
            End If
        End If

' Retry point: the error handler jumps back here to rebuild and re-run the same statement from the
' current field values.
TrataRepete:
        If pTpOper = 1 Then
            lSQL = "INSERT INTO ESO_MONIT_SAU_TRAB_EXAMES("
            lSQL = lSQL & "DataGeracao,"
            lSQL = lSQL & "HoraGeracao,"
            lSQL = lSQL & "CodEmpresa,"
            lSQL = lSQL & "NroFilial,"
            lSQL = lSQL & "cpfTrab,"
            lSQL = lSQL & "nisTrab,"
            lSQL = lSQL & "CodPessoa,"
            lSQL = lSQL & "chvIdentificacao,"
            lSQL = lSQL & "matricula,"
            lSQL = lSQL & "dtASO,"
            lSQL = lSQL & "tpASO,"
            lSQL = lSQL & "codExame,"
            lSQL = lSQL & "dtExame,"
            lSQL = lSQL & "descExame,"
            lSQL = lSQL & "procRealizado,"
            lSQL = lSQL & "obsProc,"
            lSQL = lSQL & "interprExm,"
            lSQL = lSQL & "ordemExame,"
            lSQL = lSQL & "indResultado,"
            lSQL = lSQL & "dtIniMonitoracao,"
            lSQL = lSQL & "dtFimMonitoracao,"
            lSQL = lSQL & "ChaveAlteracao)"
            lSQL = lSQL & " VALUES ("

            ' Blank dates become NULL in the INSERT. Example: a row read with a NULL dtExame has
            ' mdtExame = "" after sMoveDados, so inserting it under a new key writes NULL rather
            ' than a bare @.
            If Trim(mDataGeracao) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mDataGeracao & ","
            End If

            lSQL = lSQL & "$[" & mHoraGeracao & "],"
            lSQL = lSQL & "$[" & mCodEmpresa & "],"
            lSQL = lSQL & "%" & CStr(mNroFilial) & ","
            lSQL = lSQL & "$[" & mcpfTrab & "],"
            lSQL = lSQL & "$[" & mnisTrab & "],"
            lSQL = lSQL & "%" & CStr(mCodPessoa) & ","
            lSQL = lSQL & "$[" & mChvIdentificacao & "],"
            lSQL = lSQL & "$[" & mmatricula & "],"

            If Trim(mdtASO) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtASO & ","
            End If

            lSQL = lSQL & "%" & CStr(mtpASO) & ","
            lSQL = lSQL & "$[" & mcodExame & "],"

            If Trim(mdtExame) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtExame & ","
            End If

            lSQL = lSQL & "$[" & mdescExame & "],"
            lSQL = lSQL & "$[" & mprocRealizado & "],"
            lSQL = lSQL & "$[" & mobsProc & "],"
            lSQL = lSQL & "%" & CStr(minterprExm) & ","
            lSQL = lSQL & "%" & CStr(mordemExame) & ","
            lSQL = lSQL & "%" & CStr(mindResultado) & ","

            If Trim(mdtIniMonitoracao) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtIniMonitoracao & ","
            End If

            If Trim(mdtFimMonitoracao) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtFimMonitoracao & ","
            End If

            lSQL = lSQL & "$[" & mChaveAlteracao & "])"
        Else

            ' The UPDATE writes every non-key column and leaves the eight key columns untouched;
            ' their current values only select the row in the WHERE clause.
            lSQL = "UPDATE ESO_MONIT_SAU_TRAB_EXAMES SET "

            lSQL = lSQL & "cpfTrab =$[" & mcpfTrab & "],"
            lSQL = lSQL & "nisTrab =$[" & mnisTrab & "],"
            lSQL = lSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
            lSQL = lSQL & "matricula =$[" & mmatricula & "],"

            ' Here a date is written only if IsDate6 accepts it, while the INSERT only tests for
            ' blank text. A non-empty value that is not a date therefore becomes NULL on update
            ' but is written with @ on insert.
            If Not VB6Methods.IsDate6(mdtExame) Then
                lSQL = lSQL & "dtExame = NULL,"
            Else
                lSQL = lSQL & "dtExame = " & "@" & mdtExame & ","
            End If

            lSQL = lSQL & "descExame =$[" & mdescExame & "],"
            lSQL = lSQL & "procRealizado =$[" & mprocRealizado & "],"
            lSQL = lSQL & "obsProc =$[" & mobsProc & "],"
            lSQL = lSQL & "interprExm = %" & CStr(minterprExm) & ","
            lSQL = lSQL & "ordemExame = %" & CStr(mordemExame) & ","
            lSQL = lSQL & "indResultado = %" & CStr(mindResultado) & ","

            If Not VB6Methods.IsDate6(mdtIniMonitoracao) Then
                lSQL = lSQL & "dtIniMonitoracao = NULL,"
            Else
                lSQL = lSQL & "dtIniMonitoracao = " & "@" & mdtIniMonitoracao & ","
            End If

            If Not VB6Methods.IsDate6(mdtFimMonitoracao) Then
                lSQL = lSQL & "dtFimMonitoracao = NULL,"
            Else
                lSQL = lSQL & "dtFimMonitoracao = " & "@" & mdtFimMonitoracao & ","
            End If

            lSQL = lSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            lSQL = lSQL & " WHERE "

            lSQL = lSQL & " DataGeracao = @" & mDataGeracao & ""
            lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial) & ""
            lSQL = lSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
            lSQL = lSQL & " AND dtASO = @" & mdtASO & ""
            lSQL = lSQL & " AND tpASO = %" & CStr(mtpASO) & ""
            lSQL = lSQL & " AND codExame =$[" & mcodExame & "]"

        End If

        With CR77Lib.oSQL
            If .CR_Traduz(lSQL, False) Then
                ' The number of affected rows is not read, so Retorno 0 only means the statement
                ' ran.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                lRetorno = CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine & .CR_SQLGerado), 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
TrataSaida:
        Exit Sub

Trata_Erro:

        ' When CR_ExibeErros returns 4, control goes back to TrataRepete to attempt the same write
        ' again, and this repeats for as long as it keeps returning 4; any other value ends with
        ' Retorno 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume TrataRepete
        End If

        mRetorno = 2

        Resume TrataSaida
    End Sub
    ''' <summary>
    ''' Copies the current recordset row into the fields, using "" for NULL text and date columns
    ''' and 0 for NULL numeric ones, then sets Retorno to 0. With no recordset, or with the cursor
    ''' past the end, it only sets Retorno to 1. A numeric value too large for its Short or Integer
    ''' field raises an error, which is reported with Retorno 2; fields assigned before that point
    ''' keep the new row's values.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Trata_Erro
        Dim lRetorno As Short

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If VB6VariantMethods.IsNull6(mDset("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset("DataGeracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset("HoraGeracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset("CodEmpresa").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset("NroFilial").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset("cpfTrab").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset("nisTrab").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset("CodPessoa").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("chvIdentificacao").Value) Then
            mChvIdentificacao = ""
        Else
            mChvIdentificacao = mDset("chvIdentificacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset("matricula").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("dtASO").Value) Then
            mdtASO = ""
        Else
            mdtASO = mDset("dtASO").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("tpASO").Value) Then
            mtpASO = 0
        Else
            mtpASO = mDset("tpASO").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("codExame").Value) Then
            mcodExame = ""
        Else
            mcodExame = mDset("codExame").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("dtExame").Value) Then
            mdtExame = ""
        Else
            mdtExame = mDset("dtExame").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("descExame").Value) Then
            mdescExame = ""
        Else
            mdescExame = mDset("descExame").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("procRealizado").Value) Then
            mprocRealizado = ""
        Else
            mprocRealizado = mDset("procRealizado").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("ObsProc").Value) Then
            mobsProc = ""
        Else
            mobsProc = mDset("ObsProc").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("interprExm").Value) Then
            minterprExm = 0
        Else
            minterprExm = mDset("interprExm").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("ordemExame").Value) Then
            mordemExame = 0
        Else
            mordemExame = mDset("ordemExame").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("indResultado").Value) Then
            mindResultado = 0
        Else
            mindResultado = mDset("indResultado").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("DtIniMonitoracao").Value) Then
            mdtIniMonitoracao = ""
        Else
            mdtIniMonitoracao = mDset("DtIniMonitoracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("DtFimMonitoracao").Value) Then
            mdtFimMonitoracao = ""
        Else
            mdtFimMonitoracao = mDset("DtFimMonitoracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset("ChaveAlteracao").Value
        End If
        mRetorno = 0
        Exit Sub

Trata_Erro:

        lRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Deletes the row matching all eight key values. It does not require BuscaChave and does not
    ''' check the connection or BDClasse the way MontaSet does, so a missing connection surfaces
    ''' only as a runtime error reported by the handler.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Trata_Erro
        Dim lSQL As String
        Dim lRetorno As Short

        lSQL = "DELETE FROM ESO_MONIT_SAU_TRAB_EXAMES"
        lSQL = lSQL & " WHERE "

        lSQL = lSQL & " DataGeracao = @" & mDataGeracao & ""
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial) & ""
        lSQL = lSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
        lSQL = lSQL & " AND dtASO = @" & mdtASO & ""
        lSQL = lSQL & " AND tpASO = %" & CStr(mtpASO) & ""
        lSQL = lSQL & " AND codExame =$[" & mcodExame & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(lSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                lRetorno = CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine & .CR_SQLGerado), 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Set even when no row matched the key, since the affected-row count is not read.
        mRetorno = 0
        Exit Sub
Trata_Erro:

        lRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Advances the set opened by MontaSet and loads the next row. Example: MontaSet loads row one
    ''' of a two-row set; the first LeProximo loads row two with Retorno 0, and the second reaches
    ''' EOF with Retorno 1.
    ''' </summary>
    Public Sub LeProximo()
        ' A failed MoveNext is reported and sets Retorno to 2. sMoveDados
        ' reports its own errors.
        On Error Resume Next
        Dim lRetorno As Short


        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        If Err.Number <> 0 Then
            lRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' Once EOF is True, another call makes ADO's MoveNext raise an error, which is reported
        ' with Retorno 2, so loops should stop at Retorno 1.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        sMoveDados()

    End Sub
    ''' <summary>
    ''' Text fields start as empty strings and numeric fields at 0, while the Object date fields are
    ''' left unset. mTipoBanco starts at -1, so queries are refused until BDClasse is assigned.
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
        mChvIdentificacao = ""
        mmatricula = ""
        mcodExame = ""
        mdescExame = ""
        mprocRealizado = ""
        mobsProc = ""
        mChaveAlteracao = ""
        Class_Initialize_VB6()
    End Sub
    Private Sub Class_Initialize_VB6()

    End Sub
    ''' <summary>
    ''' Runs the terminate cleanup when the object is collected without Dispose. Dispose suppresses
    ''' finalization, so a disposed object does not repeat the cleanup from here.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Class_Terminate_VB6()
        MyBase.Finalize()
    End Sub
    ''' <summary>
    ''' Closes the recordset and drops the references. The connection is not closed here, and the
    ''' connection stays usable by whoever supplied it.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub
#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not consulted; this runs the same cleanup that Finalize calls
    ''' directly.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region
End Class
