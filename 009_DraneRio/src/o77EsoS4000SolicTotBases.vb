' Reads, inserts, updates and deletes rows of the ESO_SOLICIT_TOT_BASES table through one object
' whose properties mirror the table's columns. A caller first supplies an ADODB connection through
' BDConexao and a database kind through BDClasse, then fills the key properties DataGeracao,
' HoraGeracao, CodEmpresa, NroFilial and Competencia. MontaSet opens a recordset and copies its
' first row into the properties, and LeProximo walks the remaining rows. For writes, BuscaChave
' must run before Salva, because Salva chooses between INSERT and UPDATE from what BuscaChave
' found. Every statement is built as marked text, translated by oSQL.CR_Traduz and executed, and
' the outcome is left in Retorno as 0 for success, 1 for no row or 2 for error.
Imports VBLibrary

Friend Class o77EsoS4000SolicTotBases
    Implements System.IDisposable

    Const ctObj As String = "o77EsoSolicTotBases"

    ''' <summary>
    ''' Set only by BuscaChave: True when a row with the current key was found. Salva reads it to
    ''' decide between INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave ran its query to the end. Salva refuses to run (error 1024) while
    ''' it is False, and nothing in this class resets it after a save.
    ''' </summary>
    Private mBuscaChave As Boolean

    ''' <summary>
    ''' Connection used by every query. It holds the object passed to BDConexao, and MontaSet and
    ''' BuscaChave stop with error 1002 while it is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo. BuscaChave declares its own local of
    ''' the same name, so a key check leaves this cursor where it was.
    ''' </summary>
    Private mDset As ADODB.Recordset

    ''' <summary>
    ''' Result of the last operation: 0 success, 1 no row (end of recordset), 2 error. BuscaChave
    ''' does not touch it and reports through its return value instead.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Chooses MontaSet's filter: False matches Competencia exactly, True takes every Competencia
    ''' up to the given one. Writing BDConexao forces it to True, so TotalSet = False must be
    ''' written after the connection to get the exact match.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Set to -1 in New, and MontaSet and BuscaChave refuse to run (error 1020) until BDClasse
    ''' writes another value.
    ''' </summary>
    Private mTipoBanco As Short

    Dim mCodEmpresa As String
    Dim mCompetencia As Integer
    Dim mNroFilial As Short
    Dim mIndExportacao As String
    Dim mExportado As String
    Dim mEvento As String
    Dim mversao As String
    Dim mIdEvento As String
    Dim mtpAmb As Short
    Dim mprocEmi As Short
    Dim mverProc As String
    Dim mtpInscricao As Short
    Dim mnrInscricao As String
    Dim mindSolicit As Short
    Dim mperSolicit As String
    Dim mnrReciboRetorno As String
    ''' <summary>
    ''' Held as Object so it can carry a date read from the recordset or the empty string that
    ''' sMoveDados stores for a null column. Its text is concatenated straight into every WHERE
    ''' clause.
    ''' </summary>
    Dim mDataGeracao As Object
    Dim mHoraGeracao As String
    Dim mcpfTrab As String
    Dim mCodPessoa As Integer
    Dim mmatricula As String
    Dim mOpcConsult As Integer
    Dim mestabs As Short
    Dim mtpInsc As Short
    Dim mnrInsc As String


    ''' <summary>
    ''' CodEmpresa, Competencia, NroFilial, DataGeracao and HoraGeracao together form the key that
    ''' every query in this class filters on.
    ''' </summary>
    Public Property CodEmpresa() As String

        Get
            CodEmpresa = mCodEmpresa
        End Get

        Set(ByVal pCodEmpresa As String)
            mCodEmpresa = pCodEmpresa
        End Set
    End Property

    Public Property Competencia() As Integer

        Get
            Competencia = mCompetencia
        End Get

        Set(ByVal pCompetencia As Integer)
            mCompetencia = pCompetencia
        End Set
    End Property

    Public Property NroFilial() As Short

        Get
            NroFilial = mNroFilial
        End Get

        Set(ByVal pNroFilial As Short)
            mNroFilial = pNroFilial
        End Set
    End Property

    Public Property IndExportacao() As String

        Get
            IndExportacao = mIndExportacao
        End Get

        Set(ByVal pIndExportacao As String)
            mIndExportacao = pIndExportacao
        End Set
    End Property

    ''' <summary>
    ''' Exclui and ExcluiVinc only delete rows whose stored Exportado is null or neither S nor E, so
    ''' this value decides whether a saved row can be removed later.
    ''' </summary>
    Public Property Exportado() As String

        Get
            Exportado = mExportado
        End Get

        Set(ByVal pExportado As String)
            mExportado = pExportado
        End Set
    End Property

    Public Property Evento() As String

        Get
            Evento = mEvento
        End Get

        Set(ByVal pEvento As String)
            mEvento = pEvento
        End Set
    End Property

    Public Property versao() As String

        Get
            versao = mversao
        End Get

        Set(ByVal pversao As String)
            mversao = pversao
        End Set
    End Property

    Public Property idEvento() As String

        Get
            idEvento = mIdEvento
        End Get

        Set(ByVal pIdEvento As String)
            mIdEvento = pIdEvento
        End Set
    End Property

    Public Property tpAmb() As Short

        Get
            tpAmb = mtpAmb
        End Get

        Set(ByVal ptpAmb As Short)
            mtpAmb = ptpAmb
        End Set
    End Property

    Public Property procEmi() As Short

        Get
            procEmi = mprocEmi
        End Get

        Set(ByVal pprocEmi As Short)
            mprocEmi = pprocEmi
        End Set
    End Property

    Public Property verProc() As String

        Get
            verProc = mverProc
        End Get

        Set(ByVal pverProc As String)
            mverProc = pverProc
        End Set
    End Property

    Public Property tpInscricao() As Short

        Get
            tpInscricao = mtpInscricao
        End Get

        Set(ByVal ptpInscricao As Short)
            mtpInscricao = ptpInscricao
        End Set
    End Property

    Public Property nrInscricao() As String

        Get
            nrInscricao = mnrInscricao
        End Get

        Set(ByVal pnrInscricao As String)
            mnrInscricao = pnrInscricao
        End Set
    End Property

    Public Property indSolicit() As Short

        Get
            indSolicit = mindSolicit
        End Get

        Set(ByVal pindSolicit As Short)
            mindSolicit = pindSolicit
        End Set
    End Property

    Public Property perSolicit() As String

        Get
            perSolicit = mperSolicit
        End Get

        Set(ByVal pperSolicit As String)
            mperSolicit = pperSolicit
        End Set
    End Property

    Public Property nrReciboRetorno() As String

        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get

        Set(ByVal pnrReciboRetorno As String)
            mnrReciboRetorno = pnrReciboRetorno
        End Set
    End Property

    ''' <summary>
    ''' Salva writes NULL into the column when this value trims to an empty string.
    ''' </summary>
    Public Property DataGeracao() As Object

        Get
            DataGeracao = mDataGeracao
        End Get

        Set(ByVal pDataGeracao As Object)
            mDataGeracao = pDataGeracao
        End Set
    End Property

    Public Property HoraGeracao() As String

        Get
            HoraGeracao = mHoraGeracao
        End Get

        Set(ByVal pHoraGeracao As String)
            mHoraGeracao = pHoraGeracao
        End Set
    End Property

    Public Property cpfTrab() As String

        Get
            cpfTrab = mcpfTrab
        End Get

        Set(ByVal pcpfTrab As String)
            mcpfTrab = pcpfTrab
        End Set
    End Property

    Public Property CodPessoa() As Integer

        Get
            CodPessoa = mCodPessoa
        End Get

        Set(ByVal pCodPessoa As Integer)
            mCodPessoa = pCodPessoa
        End Set
    End Property

    Public Property matricula() As String

        Get
            matricula = mmatricula
        End Get

        Set(ByVal pmatricula As String)
            mmatricula = pmatricula
        End Set
    End Property

    ''' <summary>
    ''' When TotalSet is True, MontaSet sorts by this column in descending order, so the row loaded
    ''' first is the one with the highest OpcConsult.
    ''' </summary>
    Public Property OpcConsult() As Integer

        Get
            OpcConsult = mOpcConsult
        End Get

        Set(ByVal pOpcConsult As Integer)
            mOpcConsult = pOpcConsult
        End Set
    End Property

    Public Property Estabs() As Short

        Get
            Estabs = mestabs
        End Get

        Set(ByVal pEstabs As Short)
            mestabs = pEstabs
        End Set
    End Property

    Public Property tpInsc() As Short

        Get
            tpInsc = mtpInsc
        End Get

        Set(ByVal ptpInsc As Short)
            mtpInsc = ptpInsc
        End Set
    End Property

    Public Property nrInsc() As String

        Get
            nrInsc = mnrInsc
        End Get

        Set(ByVal pnrInsc As String)
            mnrInsc = pnrInsc
        End Set
    End Property


    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get

        Set(ByVal pCnx As ADODB.Connection)
            ' The new Connection is replaced on the next line, so the object kept is the caller's
            ' own. Dispose later drops only the reference and does not close it.
            mCnx = New ADODB.Connection
            mCnx = pCnx

            ' Writing the connection switches MontaSet to the cumulative Competencia filter. A
            ' TotalSet value written earlier is overwritten here.
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Read after each MontaSet, LeProximo, Salva, Exclui or ExcluiVinc call to learn 0, 1 or 2 as
    ''' described for mRetorno.
    ''' </summary>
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
        Set(ByVal pBanco As Short)
            mTipoBanco = pBanco
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal pOrdemSet As Short)
            mOrdemSet = pOrdemSet
        End Set
    End Property

    ''' <summary>
    ''' Runs the key query, replacing any earlier recordset, and loads its first row into the
    ''' properties. mRetorno becomes 0 only through sMoveDados, 1 when no row matches and 2 on any
    ''' error.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo TrataErro

        Dim mComSQL As String


        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2 '' Erro
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2 '' Erro
            Exit Sub
        End If

        ' The previous recordset is closed before a new one is opened, so calling MontaSet again
        ' restarts the walk that LeProximo would continue.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' The values follow @, $[...] or % markers, and the text is passed to oSQL.CR_Traduz. Only
        ' its CR_SQLGerado output is sent to the database.
        mComSQL = "SELECT * FROM ESO_SOLICIT_TOT_BASES"
        mComSQL = mComSQL & " WHERE "
        mComSQL = mComSQL & " DataGeracao = @" & mDataGeracao
        mComSQL = mComSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mComSQL = mComSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mComSQL = mComSQL & " AND NroFilial = %" & mNroFilial

        ' Example: with Competencia = 10 and TotalSet True, rows with Competencia 10, 9 or lower
        ' for the same date, time, company and branch all match, ordered by OpcConsult from
        ' highest to lowest.
        If Not mTotalSet Then
            mComSQL = mComSQL & " AND Competencia = %" & mCompetencia
        Else
            mComSQL = mComSQL & " AND Competencia <= %" & mCompetencia
            mComSQL = mComSQL & " ORDER BY OpcConsult DESC"
        End If

        ' When translation fails, error 1019 shows the translator's message together with the
        ' generated text, and no query runs.
        If oSQL.CR_Traduz(mComSQL, False) Then
            mDset = mCnx.Execute(oSQL.CR_SQLGerado)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' On no match the properties keep their previous values and only mRetorno changes to 1.
        If mDset.EOF Then
            mRetorno = 1 '' RegistroEof
        Else
            ' move registro para as propriedades
            sMoveDados()
        End If

        Exit Sub

TrataErro:

        ' Any runtime error, including a failed Execute, ends here with mRetorno 2 and the
        ' recordset left as it was.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Answers whether a row with the exact key exists, always using Competencia = regardless of
    ''' TotalSet. It records the answer in mChaveExiste and marks mBuscaChave so that Salva may
    ''' proceed. It returns False both for an absent key and for any failure.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo TrataErro

        Dim mComSQL As String
        Dim mDset As ADODB.Recordset

        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function 'False
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        mComSQL = "SELECT * FROM ESO_SOLICIT_TOT_BASES"
        mComSQL = mComSQL & " WHERE "
        mComSQL = mComSQL & " DataGeracao = @" & mDataGeracao
        mComSQL = mComSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mComSQL = mComSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mComSQL = mComSQL & " AND NroFilial = %" & mNroFilial
        mComSQL = mComSQL & " AND Competencia = %" & mCompetencia

        If oSQL.CR_Traduz(mComSQL, False) Then
            mDset = mCnx.Execute(oSQL.CR_SQLGerado)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            ' Leaving through this jump keeps mBuscaChave False, so a following Salva is refused.
            GoTo FIMBUSCACHAVE
        End If

        If mDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after the query ran, whatever its result. This is what unlocks Salva.
        mBuscaChave = True

FIMBUSCACHAVE:
        ' The local recordset is closed on every exit path, including the error path that resumes
        ' here.
        FechaRecordset(mDset)
        mDset = Nothing

        Exit Function

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume FIMBUSCACHAVE

    End Function

    ''' <summary>
    ''' Deletes the key's row only when it has not been exported and its tpAmb equals
    ''' gTipoAmbAtualeSocial. Otherwise it behaves like Exclui, and its error messages carry the
    ''' same "Exclui" label.
    ''' </summary>
    Public Sub ExcluiVinc()

        On Error GoTo TrataErro

        Dim mComSQL As String

        mComSQL = "DELETE FROM ESO_SOLICIT_TOT_BASES"
        mComSQL = mComSQL & " WHERE "
        mComSQL = mComSQL & " DataGeracao = @" & mDataGeracao
        mComSQL = mComSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mComSQL = mComSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mComSQL = mComSQL & " AND NroFilial = %" & mNroFilial
        mComSQL = mComSQL & " AND Competencia = %" & mCompetencia
        ' Example: a row with Exportado N or null is deleted, while a row with S or E stays.
        mComSQL = mComSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        mComSQL = mComSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        If oSQL.CR_Traduz(mComSQL, False) Then
            mCnx.Execute(oSQL.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' Set even when no row matched, because the statement's affected-row count is not
        ' examined.
        mRetorno = 0

        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' pModo 1 asks for an insert and any other value for an update. The request must agree with
    ''' the last BuscaChave result: a missing key with pModo 1 inserts, an existing key with another
    ''' value updates, and the two mismatches fail with errors 45 and 15.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo TrataErro

        Dim mComSQL As String
        Dim pgModo As Short


        ' nao encontrou a chave
        If Not mBuscaChave Then
            oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If


        ' The check uses the stored BuscaChave result. After a successful insert mChaveExiste is
        ' still False, so BuscaChave must run again before a following update is accepted.
        If Not mChaveExiste Then
            If pModo = 1 Then
                pgModo = 1
            Else
                oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                pgModo = 0
            End If
        End If

' The error handler jumps back here to rebuild and rerun the whole statement when CR_ExibeErros
' returns 4.
MONTACOMANDO:
        If pgModo = 1 Then
            mComSQL = "INSERT INTO ESO_SOLICIT_TOT_BASES("

            mComSQL = mComSQL & "DataGeracao,"
            mComSQL = mComSQL & "HoraGeracao,"
            mComSQL = mComSQL & "CodEmpresa,"
            mComSQL = mComSQL & "Competencia,"
            mComSQL = mComSQL & "NroFilial,"
            mComSQL = mComSQL & "IndExportacao,"
            mComSQL = mComSQL & "Exportado,"
            mComSQL = mComSQL & "Evento,"
            mComSQL = mComSQL & "versao,"
            mComSQL = mComSQL & "idEvento,"
            mComSQL = mComSQL & "tpAmb,"
            mComSQL = mComSQL & "procEmi,"
            mComSQL = mComSQL & "verProc,"
            mComSQL = mComSQL & "tpInscricao,"
            mComSQL = mComSQL & "nrInscricao,"
            mComSQL = mComSQL & "indSolicit,"
            mComSQL = mComSQL & "perSolicit,"
            mComSQL = mComSQL & "cpfTrab,"
            mComSQL = mComSQL & "CodPessoa,"
            mComSQL = mComSQL & "matricula,"
            mComSQL = mComSQL & "OpcConsult,"
            mComSQL = mComSQL & "estabs,"
            mComSQL = mComSQL & "tpInsc,"
            mComSQL = mComSQL & "nrInsc,"
            mComSQL = mComSQL & "nrReciboRetorno)"
            mComSQL = mComSQL & " VALUES ("
            ' An empty date becomes a literal NULL instead of a marker with no value. Other empty
            ' strings are still written inside $[...] markers.
            If Trim(mDataGeracao) = "" Then
                mComSQL = mComSQL & "NULL,"
            Else
                mComSQL = mComSQL & "@" & mDataGeracao & ","
            End If
            mComSQL = mComSQL & "$[" & mHoraGeracao & "],"
            mComSQL = mComSQL & "$[" & mCodEmpresa & "],"
            mComSQL = mComSQL & "%" & mCompetencia & ","
            mComSQL = mComSQL & "%" & mNroFilial & ","
            mComSQL = mComSQL & "$[" & mIndExportacao & "],"
            mComSQL = mComSQL & "$[" & mExportado & "],"
            mComSQL = mComSQL & "$[" & mEvento & "],"
            mComSQL = mComSQL & "$[" & mversao & "],"
            mComSQL = mComSQL & "$[" & mIdEvento & "],"
            mComSQL = mComSQL & "%" & mtpAmb & ","
            mComSQL = mComSQL & "%" & mprocEmi & ","
            mComSQL = mComSQL & "$[" & mverProc & "],"
            mComSQL = mComSQL & "%" & mtpInscricao & ","
            mComSQL = mComSQL & "$[" & mnrInscricao & "],"
            mComSQL = mComSQL & "%" & mindSolicit & ","
            mComSQL = mComSQL & "$[" & mperSolicit & "],"
            mComSQL = mComSQL & "$[" & mcpfTrab & "],"
            mComSQL = mComSQL & "%" & mCodPessoa & ","
            mComSQL = mComSQL & "$[" & mmatricula & "],"
            mComSQL = mComSQL & "%" & mOpcConsult & ","
            mComSQL = mComSQL & "%" & mestabs & ","
            mComSQL = mComSQL & "%" & mtpInsc & ","
            mComSQL = mComSQL & "$[" & mnrInsc & "],"
            mComSQL = mComSQL & "$[" & mnrReciboRetorno & "])"

        Else
            ' The key columns are left out of SET because the WHERE clause uses them to find the
            ' row to change.
            mComSQL = "UPDATE ESO_SOLICIT_TOT_BASES SET "
            mComSQL = mComSQL & "IndExportacao =$[" & mIndExportacao & "],"
            mComSQL = mComSQL & "Exportado =$[" & mExportado & "],"
            mComSQL = mComSQL & "Evento =$[" & mEvento & "],"
            mComSQL = mComSQL & "versao =$[" & mversao & "],"
            mComSQL = mComSQL & "idEvento =$[" & mIdEvento & "],"
            mComSQL = mComSQL & "tpAmb = %" & mtpAmb & ","
            mComSQL = mComSQL & "procEmi = %" & mprocEmi & ","
            mComSQL = mComSQL & "verProc =$[" & mverProc & "],"
            mComSQL = mComSQL & "tpInscricao = %" & mtpInscricao & ","
            mComSQL = mComSQL & "nrInscricao =$[" & mnrInscricao & "],"
            mComSQL = mComSQL & "indSolicit = %" & mindSolicit & ","
            mComSQL = mComSQL & "perSolicit =$[" & mperSolicit & "],"
            mComSQL = mComSQL & "cpfTrab =$[" & mcpfTrab & "],"
            mComSQL = mComSQL & "CodPessoa = %" & mCodPessoa & ","
            mComSQL = mComSQL & "matricula =$[" & mmatricula & "],"
            mComSQL = mComSQL & "OpcConsult = %" & mOpcConsult & ","
            mComSQL = mComSQL & "estabs = %" & mestabs & ","
            mComSQL = mComSQL & "tpInsc = %" & mtpInsc & ","
            mComSQL = mComSQL & "nrInsc =$[" & mnrInsc & "],"
            mComSQL = mComSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
            mComSQL = mComSQL & " WHERE "
            mComSQL = mComSQL & " DataGeracao = @" & mDataGeracao
            mComSQL = mComSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            mComSQL = mComSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            mComSQL = mComSQL & " AND NroFilial = %" & mNroFilial
            mComSQL = mComSQL & " AND Competencia = %" & mCompetencia

        End If

        If oSQL.CR_Traduz(mComSQL, False) Then
            ' -1 is the value of adCmdUnspecified, so this runs like the Execute calls in Exclui
            ' and ExcluiVinc.
            mCnx.Execute(oSQL.CR_SQLGerado, , -1)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0) '' erro
            mRetorno = 2
            Exit Sub
        End If

        mRetorno = 0

FIMSALVA:

        Exit Sub

TrataErro:

        ' A result of 4 from CR_ExibeErros retries the statement from MONTACOMANDO. Any other
        ' result stops with mRetorno 2.
        If CShort(oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)) = 4 Then
            Resume MONTACOMANDO
        End If

        mRetorno = 2
        Resume FIMSALVA

    End Sub

    ''' <summary>
    ''' Copies the current recordset row into the fields, turning nulls into an empty string for
    ''' text columns and 0 for numeric ones. If a conversion fails partway, the fields read before
    ''' the failure keep their new values and mRetorno becomes 2.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo TrataErro

        ' Both guards give mRetorno 1 and leave every property unchanged.
        If mDset Is Nothing Then
            mRetorno = 1 '  RegistroEof
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1 '  RegistroEof
            Exit Sub
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            ' The column value is stored as it comes from the recordset, so later queries
            ' concatenate whatever text form that value produces.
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

        If VB6VariantMethods.IsNull6(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = mDset.Fields("versao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then
            mIdEvento = ""
        Else
            mIdEvento = mDset.Fields("idEvento").Value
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

        If VB6VariantMethods.IsNull6(mDset.Fields("indSolicit").Value) Then
            mindSolicit = 0
        Else
            mindSolicit = mDset.Fields("indSolicit").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("perSolicit").Value) Then
            mperSolicit = ""
        Else
            mperSolicit = mDset.Fields("perSolicit").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("OpcConsult").Value) Then
            mOpcConsult = 0
        Else
            mOpcConsult = mDset.Fields("OpcConsult").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Estabs").Value) Then
            mestabs = 0
        Else
            mestabs = mDset.Fields("Estabs").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpInsc").Value) Then
            mtpInsc = 0
        Else
            mtpInsc = mDset.Fields("tpInsc").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrInsc").Value) Then
            mnrInsc = ""
        Else
            mnrInsc = mDset.Fields("nrInsc").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If


        ' Reached only after every column was copied. This is the only place MontaSet and
        ' LeProximo get their success code from.
        mRetorno = 0

        Exit Sub

TrataErro:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes the key's row only when it has not been exported (Exportado null or neither S nor
    ''' E). Unlike ExcluiVinc, it matches any tpAmb.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo TrataErro

        Dim mComSQL As String

        mComSQL = "DELETE FROM ESO_SOLICIT_TOT_BASES"
        mComSQL = mComSQL & " WHERE "
        mComSQL = mComSQL & " DataGeracao = @" & mDataGeracao
        mComSQL = mComSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mComSQL = mComSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mComSQL = mComSQL & " AND NroFilial = %" & mNroFilial
        mComSQL = mComSQL & " AND Competencia = %" & mCompetencia
        ' Exported rows survive this statement, and mRetorno is still 0 afterwards because the
        ' affected-row count is not read.
        mComSQL = mComSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        If oSQL.CR_Traduz(mComSQL, False) Then
            mCnx.Execute(oSQL.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        mRetorno = 0

        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ' vai posicionar no registro seguinte do Dataset
    Public Sub LeProximo()

        ' Errors inside this method are ignored rather than reported. If MoveNext fails, the EOF
        ' test and sMoveDados still run, and sMoveDados reports its own errors through mRetorno.
        On Error Resume Next

        ' Calling this before MontaSet, or after Dispose, gives mRetorno 1.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        ' After the last row the properties still hold that row's values, and only mRetorno tells
        ' the caller the walk is over.
        If mDset.EOF Then
            mRetorno = 1 '  RegistroEof
            Exit Sub
        End If

        sMoveDados()

        Exit Sub

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' The recordset is closed and released, while the connection reference is only dropped and not
    ''' closed.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub
    ''' <summary>
    ''' Text fields start empty, numeric fields start at 0 and mDataGeracao starts as Nothing.
    ''' mTipoBanco starts at -1, so BDClasse must be written before MontaSet or BuscaChave will run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mChaveExiste = False
        mBuscaChave = False

        mCnx = Nothing
        mDset = Nothing

        mTipoBanco = -1

        mCodEmpresa = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        mIdEvento = ""
        mverProc = ""
        mnrInscricao = ""
        mperSolicit = ""
        mnrReciboRetorno = ""
        mHoraGeracao = ""
        mcpfTrab = ""
        mmatricula = ""
        mnrInsc = ""

        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Dispose(True) does the cleanup, and SuppressFinalize tells the runtime not to finalize this
    ''' object afterwards.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not consulted, so any call closes the recordset and drops the
    ''' connection reference.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub


End Class
