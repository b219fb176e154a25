' Maps rows of table ESO_S2245_TREI_CAP to and from in-memory fields, one row at a time, over an
' ADODB connection that the caller supplies. A caller sets BDConexao and BDClasse and fills the
' key properties. It then either calls MontaSet to load the first matching row and LeProximo to
' step through the rest, or calls BuscaChave followed by Salva to insert or update. Exclui deletes
' by key, BuscaRetificacao returns the receipt of the latest exported row, and ExcluiVinc purges
' unexported rows together with their ESO_S2245_TREI_CAP_PROF rows. Every statement is built as
' text, passed through oSQL.CR_Traduz and executed only when that translation succeeds. Most
' methods report their outcome through Retorno: 0 for success, 1 for no row, 2 for an error
' already shown by oErr.CR_ExibeErros.
Imports VBLibrary

''' <summary>
''' Implements IDisposable so that Dispose drops the recordset and connection references that the
''' instance holds.
''' </summary>
Friend Class o77ESOS2245TreiCap
    Implements System.IDisposable

    Private Const ctObj = "o77ESOS2245TreiCap"

    ''' <summary>
    ''' Set by BuscaChave to True when a row with all seven key columns was found; Salva reads it to
    ''' decide between insert and update.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave has run its query to the end. Salva refuses to run while this is
    ''' False, so BuscaChave must be called before Salva.
    ''' </summary>
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' Connection supplied through BDConexao; every query and command in the class runs on it.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row
    ''' into the fields below.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Outcome code exposed through Retorno: 0 success, 1 no row or end of rows, 2 error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters only on DataGeracao, HoraGeracao, CodEmpresa and NroFilial, so
    ''' it can return several rows. When False, it also matches chvIdentificacao, codTreiCap and
    ''' dtTreiCap. Setting BDConexao turns this flag on.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1, a value that MontaSet and BuscaChave reject until BDClasse assigns another.
    ''' BuscaRetificacao also checks whether it equals 1.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' Declared as Object so it can hold either the column value or an empty string when the column
    ''' is NULL. On insert, Salva writes NULL when this is blank; mdtTreiCap is handled the same
    ''' way.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mchvIdentificacao As String
    Private mcodTreiCap As String
    Private mdtTreiCap As Object
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private midEvento As String
    Private mindRetificacao As Short
    Private mnrRecibo As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mnomeTrab As String
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mCodPessoa As Integer
    Private mmatricula As String
    Private mcodCateg As String
    Private mdurTreiCap As Double
    Private mmodTreiCap As Short
    Private mtpTreiCap As Short
    Private mobservacao As String
    Private mobservacao1 As String
    Private mobservacao2 As String
    Private mobservacao3 As String
    Private mnrReciboRetorno As String

    ''' <summary>
    ''' First of the seven key columns, with HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao,
    ''' codTreiCap and dtTreiCap. BuscaChave, the update in Salva and Exclui all use these seven to
    ''' select a single row.
    ''' </summary>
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

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property

    Public Property codTreiCap() As String
        Get
            codTreiCap = mcodTreiCap
        End Get
        Set(ByVal Value As String)
            mcodTreiCap = Value
        End Set
    End Property

    Public Property dtTreiCap() As Object
        Get
            dtTreiCap = mdtTreiCap
        End Get
        Set(ByVal Value As Object)
            mdtTreiCap = Value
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
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property

    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property

    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property

    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property

    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property

    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property

    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property

    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property

    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String)
            mnomeTrab = Value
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

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property

    Public Property codCateg() As String
        Get
            codCateg = mcodCateg
        End Get
        Set(ByVal Value As String)
            mcodCateg = Value
        End Set
    End Property

    Public Property durTreiCap() As Double
        Get
            durTreiCap = mdurTreiCap
        End Get
        Set(ByVal Value As Double)
            mdurTreiCap = Value
        End Set
    End Property

    Public Property modTreiCap() As Short
        Get
            modTreiCap = mmodTreiCap
        End Get
        Set(ByVal Value As Short)
            mmodTreiCap = Value
        End Set
    End Property

    Public Property tpTreiCap() As Short
        Get
            tpTreiCap = mtpTreiCap
        End Get
        Set(ByVal Value As Short)
            mtpTreiCap = Value
        End Set
    End Property

    Public Property observacao() As String
        Get
            observacao = mobservacao
        End Get
        Set(ByVal Value As String)
            mobservacao = Value
        End Set
    End Property

    Public Property observacao1() As String
        Get
            observacao1 = mobservacao1
        End Get
        Set(ByVal Value As String)
            mobservacao1 = Value
        End Set
    End Property

    Public Property observacao2() As String
        Get
            observacao2 = mobservacao2
        End Get
        Set(ByVal Value As String)
            mobservacao2 = Value
        End Set
    End Property

    Public Property observacao3() As String
        Get
            observacao3 = mobservacao3
        End Get
        Set(ByVal Value As String)
            mobservacao3 = Value
        End Set
    End Property

    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the connection also sets TotalSet to True. A caller that wants MontaSet to match the
    ''' full key must therefore set TotalSet to False after BDConexao, not before.
    ''' </summary>
    Public WriteOnly Property BDConexao() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' 0 after a successful load, save or delete, 1 when MontaSet or LeProximo found no row, 2
    ''' after any reported error.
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
    ''' Stored in mTipoBanco. Until this is set, MontaSet and BuscaChave stop with an error, and
    ''' BuscaRetificacao chooses its extra filter by this value.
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
    ''' Opens a recordset for the current key values and copies its first row into the properties.
    ''' LeProximo then walks the remaining rows. Example: TotalSet is True and two trainings share
    ''' the same DataGeracao, HoraGeracao, CodEmpresa and NroFilial. The first call loads one of
    ''' them, and one LeProximo call loads the other.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo TrataErro
        Dim lsSQL As String
        lsSQL = ""

        ' These guard clauses set Retorno to 2 without touching mDset, so a recordset from an
        ' earlier call remains the one LeProximo would advance.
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

        ' Replaces any recordset from an earlier call, so afterwards LeProximo walks only this new
        ' result.
        mDset = Nothing
        mDset = New ADODB.Recordset
        lsSQL = "SELECT * FROM ESO_S2245_TREI_CAP"
        lsSQL = lsSQL & " WHERE "
        ' Each value is concatenated with a prefix chosen by column type: @ before dates, $[ and ]
        ' around text, % before integers. The whole text then goes to CR_Traduz, and only its
        ' CR_SQLGerado output is executed.
        lsSQL = lsSQL & " DataGeracao = @" & mDataGeracao
        lsSQL = lsSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lsSQL = lsSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lsSQL = lsSQL & " AND NroFilial = %" & CStr(mNroFilial)
        ' Without TotalSet, the remaining three key columns are added, so at most the row for one
        ' key is returned.
        If Not mTotalSet Then
            lsSQL = lsSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lsSQL = lsSQL & " AND codTreiCap =$[" & mcodTreiCap & "]"
            lsSQL = lsSQL & " AND dtTreiCap = @" & mdtTreiCap
        End If

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' On an empty result Retorno becomes 1 and the properties keep their previous values, so
        ' callers must check Retorno before reading them.
        If mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If

        Exit Sub
' Any runtime error in building or executing the query is shown and turned into Retorno 2.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Checks whether a row with all seven key columns exists and records two things for Salva: the
    ''' answer, and the fact that the check completed. The function returns False both when no row
    ''' exists and on any failure. Only mBuscaChave tells these apart: True when the row is absent,
    ''' False on failure.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo TrataErro
        Dim lSQL As String
        Dim lRs As ADODB.Recordset
        lSQL = ""

        ' Both flags are cleared first, so a call that fails midway leaves Salva blocked instead
        ' of relying on an earlier result.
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

        lSQL = "SELECT * FROM ESO_S2245_TREI_CAP"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
        lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lSQL = lSQL & " AND codTreiCap =$[" & mcodTreiCap & "]"
        lSQL = lSQL & " AND dtTreiCap = @" & mdtTreiCap

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                lRs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo SaiProc
            End If
        End With

        ' An empty result means Salva may only insert; any row means it may only update.
        If lRs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after the query has run, which is what allows Salva to proceed.
        mBuscaChave = True

' The normal path, a translation failure and the error handler all end here. In each of those
' cases the temporary recordset is passed to FechaRecordset and released.
SaiProc:
        FechaRecordset(lRs)
        lRs = Nothing
        Exit Function
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        mBuscaChave = False
        BuscaChave = False

        ' After reporting an error, execution resumes at SaiProc so cleanup still happens, with
        ' both flags left False.
        Resume SaiProc
    End Function

    ''' <summary>
    ''' Writes the current field values as either an insert or an update, based on pModo and on what
    ''' the last BuscaChave found. pModo 1 requires that the key is absent and inserts every column.
    ''' Any other value requires that the key exists and updates every non-key column. Example:
    ''' BuscaChave returned True. Salva(1) reports error 15 and sets Retorno to 2, while Salva(0)
    ''' updates the row.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo TrataErro
        Dim lsSQL As String
        Dim lModo As Short
        lsSQL = ""

        ' Without a completed BuscaChave the mode cannot be chosen, so the call stops with Retorno
        ' 2.
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Key absent: only pModo 1 is accepted; any other value reports error 45.
        If Not mChaveExiste Then
            If pModo = 1 Then
                lModo = 1 'MODO_INC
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
            End If
            ' lModo 0 selects the UPDATE branch below.
            lModo = 0
        End If

' This label is where the error handler re-enters for a retry, so the statement is rebuilt from
' the current field values on every attempt.
GravaDados:
        If lModo = 1 Then 'MODO_INC
            lsSQL = "INSERT INTO ESO_S2245_TREI_CAP("
            lsSQL = lsSQL & "DataGeracao,"
            lsSQL = lsSQL & "HoraGeracao,"
            lsSQL = lsSQL & "CodEmpresa,"
            lsSQL = lsSQL & "NroFilial,"
            lsSQL = lsSQL & "chvIdentificacao,"
            lsSQL = lsSQL & "codTreiCap,"
            lsSQL = lsSQL & "dtTreiCap,"
            lsSQL = lsSQL & "IndExportacao,"
            lsSQL = lsSQL & "Exportado,"
            lsSQL = lsSQL & "Evento,"
            lsSQL = lsSQL & "idEvento,"
            lsSQL = lsSQL & "indRetificacao,"
            lsSQL = lsSQL & "nrRecibo,"
            lsSQL = lsSQL & "tpAmb,"
            lsSQL = lsSQL & "procEmi,"
            lsSQL = lsSQL & "verProc,"
            lsSQL = lsSQL & "tpInscricao,"
            lsSQL = lsSQL & "nrInscricao,"
            lsSQL = lsSQL & "nomeTrab,"
            lsSQL = lsSQL & "cpfTrab,"
            lsSQL = lsSQL & "nisTrab,"
            lsSQL = lsSQL & "CodPessoa,"
            lsSQL = lsSQL & "matricula,"
            lsSQL = lsSQL & "codCateg,"
            lsSQL = lsSQL & "durTreiCap,"
            lsSQL = lsSQL & "modTreiCap,"
            lsSQL = lsSQL & "tpTreiCap,"
            lsSQL = lsSQL & "observacao,"
            lsSQL = lsSQL & "observacao1,"
            lsSQL = lsSQL & "observacao2,"
            lsSQL = lsSQL & "observacao3,"
            lsSQL = lsSQL & "nrReciboRetorno)"
            lsSQL = lsSQL & " VALUES ("
            ' A blank date value becomes a literal NULL on insert. This matches sMoveDados, which
            ' stores an empty string for a NULL date column. A row loaded with a NULL dtTreiCap
            ' therefore writes NULL again when inserted.
            If Trim(CStr(mDataGeracao)) = "" Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mDataGeracao & ","
            End If
            lsSQL = lsSQL & "$[" & mHoraGeracao & "],"
            lsSQL = lsSQL & "$[" & mCodEmpresa & "],"
            lsSQL = lsSQL & "%" & CStr(mNroFilial) & ","
            lsSQL = lsSQL & "$[" & mchvIdentificacao & "],"
            lsSQL = lsSQL & "$[" & mcodTreiCap & "],"
            If Trim(CStr(mdtTreiCap)) = "" Then
                lsSQL = lsSQL & "NULL,"
            Else
                lsSQL = lsSQL & "@" & mdtTreiCap & ","
            End If
            lsSQL = lsSQL & "$[" & mIndExportacao & "],"
            lsSQL = lsSQL & "$[" & mExportado & "],"
            lsSQL = lsSQL & "$[" & mEvento & "],"
            lsSQL = lsSQL & "$[" & midEvento & "],"
            lsSQL = lsSQL & "%" & CStr(mindRetificacao) & ","
            lsSQL = lsSQL & "$[" & mnrRecibo & "],"
            lsSQL = lsSQL & "%" & CStr(mtpAmb) & ","
            lsSQL = lsSQL & "%" & CStr(mprocEmi) & ","
            lsSQL = lsSQL & "$[" & mverProc & "],"
            lsSQL = lsSQL & "%" & CStr(mtpInscricao) & ","
            lsSQL = lsSQL & "$[" & mnrInscricao & "],"
            lsSQL = lsSQL & "$[" & mnomeTrab & "],"
            lsSQL = lsSQL & "$[" & mcpfTrab & "],"
            lsSQL = lsSQL & "$[" & mnisTrab & "],"
            lsSQL = lsSQL & "%" & CStr(mCodPessoa) & ","
            lsSQL = lsSQL & "$[" & mmatricula & "],"
            lsSQL = lsSQL & "$[" & mcodCateg & "],"
            ' The # prefix is used only for this Double column, while Short and Integer columns
            ' take %.
            lsSQL = lsSQL & "#" & CStr(mdurTreiCap) & ","
            lsSQL = lsSQL & "%" & CStr(mmodTreiCap) & ","
            lsSQL = lsSQL & "%" & CStr(mtpTreiCap) & ","
            lsSQL = lsSQL & "$[" & mobservacao & "],"
            lsSQL = lsSQL & "$[" & mobservacao1 & "],"
            lsSQL = lsSQL & "$[" & mobservacao2 & "],"
            lsSQL = lsSQL & "$[" & mobservacao3 & "],"
            lsSQL = lsSQL & "$[" & mnrReciboRetorno & "])"
        Else 'MODO_ALT
            ' The key columns are absent from the SET list and appear only in the WHERE clause, so
            ' an update never changes a row's key.
            lsSQL = "UPDATE ESO_S2245_TREI_CAP SET "
            lsSQL = lsSQL & "IndExportacao =$[" & mIndExportacao & "],"
            lsSQL = lsSQL & "Exportado =$[" & mExportado & "],"
            lsSQL = lsSQL & "Evento =$[" & mEvento & "],"
            lsSQL = lsSQL & "idEvento =$[" & midEvento & "],"
            lsSQL = lsSQL & "indRetificacao = %" & CStr(mindRetificacao) & ","
            lsSQL = lsSQL & "nrRecibo =$[" & mnrRecibo & "],"
            lsSQL = lsSQL & "tpAmb = %" & CStr(mtpAmb) & ","
            lsSQL = lsSQL & "procEmi = %" & CStr(mprocEmi) & ","
            lsSQL = lsSQL & "verProc =$[" & mverProc & "],"
            lsSQL = lsSQL & "tpInscricao = %" & CStr(mtpInscricao) & ","
            lsSQL = lsSQL & "nrInscricao =$[" & mnrInscricao & "],"
            lsSQL = lsSQL & "nomeTrab =$[" & mnomeTrab & "],"
            lsSQL = lsSQL & "cpfTrab =$[" & mcpfTrab & "],"
            lsSQL = lsSQL & "nisTrab =$[" & mnisTrab & "],"
            lsSQL = lsSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
            lsSQL = lsSQL & "matricula =$[" & mmatricula & "],"
            lsSQL = lsSQL & "codCateg =$[" & mcodCateg & "],"
            lsSQL = lsSQL & "durTreiCap = #" & CStr(mdurTreiCap) & ","
            lsSQL = lsSQL & "modTreiCap = %" & CStr(mmodTreiCap) & ","
            lsSQL = lsSQL & "tpTreiCap = %" & CStr(mtpTreiCap) & ","
            lsSQL = lsSQL & "observacao =$[" & mobservacao & "],"
            lsSQL = lsSQL & "observacao1 =$[" & mobservacao1 & "],"
            lsSQL = lsSQL & "observacao2 =$[" & mobservacao2 & "],"
            lsSQL = lsSQL & "observacao3 =$[" & mobservacao3 & "],"
            lsSQL = lsSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
            lsSQL = lsSQL & " WHERE "
            lsSQL = lsSQL & " DataGeracao = @" & mDataGeracao
            lsSQL = lsSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lsSQL = lsSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lsSQL = lsSQL & " AND NroFilial = %" & CStr(mNroFilial)
            lsSQL = lsSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lsSQL = lsSQL & " AND codTreiCap =$[" & mcodTreiCap & "]"
            lsSQL = lsSQL & " AND dtTreiCap = @" & mdtTreiCap
        End If

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                ' The command is executed without reading any result; Retorno becomes 0 only when
                ' this line completes without error.
                Call mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
SaiProc:
        Exit Sub
TrataErro:
        ' When CR_ExibeErros returns 4, execution jumps back to GravaDados, and the statement is
        ' rebuilt and executed again. This repeats for as long as 4 is returned. Any other return
        ' value ends the call with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume GravaDados
        End If

        mRetorno = 2
        Resume SaiProc
    End Sub

    ''' <summary>
    ''' Copies the recordset's current row into the fields. A NULL column becomes an empty string
    ''' for text and date fields, or 0 for numeric ones, and Retorno is set to 0. MontaSet and
    ''' LeProximo both use this method, so after either call the properties reflect the current row.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo TrataErro

        ' These checks repeat the callers' own tests, so the method never reads from a missing or
        ' exhausted recordset.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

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

        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' Example of NULL handling: a NULL NroFilial loads as 0, and a later save writes %0
            ' instead of NULL.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("codTreiCap").Value) Then
            mcodTreiCap = ""
        Else
            mcodTreiCap = mDset.Fields("codTreiCap").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtTreiCap").Value) Then
            mdtTreiCap = ""
        Else
            mdtTreiCap = mDset.Fields("dtTreiCap").Value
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

        If VB6VariantMethods.IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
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

        If VB6VariantMethods.IsNull6(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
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

        If VB6VariantMethods.IsNull6(mDset.Fields("codCateg").Value) Then
            mcodCateg = ""
        Else
            mcodCateg = mDset.Fields("codCateg").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("durTreiCap").Value) Then
            mdurTreiCap = 0
        Else
            ' durTreiCap goes through oLib.CR_fFormataValor before it is stored in the Double
            ' field, unlike the other columns, which are assigned directly.
            mdurTreiCap = oLib.CR_fFormataValor(mDset.Fields("durTreiCap").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("modTreiCap").Value) Then
            mmodTreiCap = 0
        Else
            mmodTreiCap = mDset.Fields("modTreiCap").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpTreiCap").Value) Then
            mtpTreiCap = 0
        Else
            mtpTreiCap = mDset.Fields("tpTreiCap").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("observacao").Value) Then
            mobservacao = ""
        Else
            mobservacao = mDset.Fields("observacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("observacao1").Value) Then
            mobservacao1 = ""
        Else
            mobservacao1 = mDset.Fields("observacao1").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("observacao2").Value) Then
            mobservacao2 = ""
        Else
            mobservacao2 = mDset.Fields("observacao2").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("observacao3").Value) Then
            mobservacao3 = ""
        Else
            mobservacao3 = mDset.Fields("observacao3").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If

        mRetorno = 0
        Exit Sub
' A value that fails to convert, for example a number too large for a Short field, stops the copy
' partway. Fields copied before it hold the new row, later fields keep the previous row's values,
' and Retorno is 2.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes the row identified by all seven key columns, with no prior existence check. A key
    ''' that matches nothing still ends with Retorno 0. Only ESO_S2245_TREI_CAP is touched; the
    ''' ESO_S2245_TREI_CAP_PROF rows are removed only by ExcluiVinc.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro
        Dim lsSQL As String
        lsSQL = "DELETE FROM ESO_S2245_TREI_CAP"
        lsSQL = lsSQL & " WHERE "
        lsSQL = lsSQL & " DataGeracao = @" & mDataGeracao
        lsSQL = lsSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lsSQL = lsSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lsSQL = lsSQL & " AND NroFilial = %" & CStr(mNroFilial)
        lsSQL = lsSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lsSQL = lsSQL & " AND codTreiCap =$[" & mcodTreiCap & "]"
        lsSQL = lsSQL & " AND dtTreiCap = @" & mdtTreiCap

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                Call mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
        Exit Sub
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances the recordset opened by MontaSet and loads the next row into the properties.
    ''' Retorno 1 means no recordset exists or no rows remain.
    ''' </summary>
    Public Sub LeProximo()
        ' With Resume Next, a failure in MoveNext falls through to the EOF test instead of a
        ' handler; sMoveDados still reports its own errors.
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                Call sMoveDados()
            End If
        End If
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Called from Dispose. It passes mDset to FechaRecordset and drops both references, ignoring
    ''' any error so that disposal runs to the end.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    ''' <summary>
    ''' Looks for the newest exported row for the current CodEmpresa, chvIdentificacao, dtTreiCap
    ''' and codTreiCap in the current environment. It returns True, with that row's nrReciboRetorno
    ''' in pnrReciboRetorno, only when that newest row is marked S. NroFilial, DataGeracao and
    ''' HoraGeracao are not part of the match.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo TrataErro

        Dim lsSQL As String
        Dim lRs As ADODB.Recordset
        lsSQL = "SELECT * FROM ESO_S2245_TREI_CAP"
        lsSQL = lsSQL & " WHERE "
        lsSQL = lsSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        lsSQL = lsSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lsSQL = lsSQL & " AND dtTreiCap = @" & mdtTreiCap
        lsSQL = lsSQL & " AND codTreiCap = $[" & mcodTreiCap & "]"
        ' Only rows marked S or E qualify, and only in the environment given by
        ' CR77LibWS_eSocial.gTipoAmbAtualeSocial, with a receipt present.
        lsSQL = lsSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        lsSQL = lsSQL & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        lsSQL = lsSQL & " AND nrReciboRetorno Is not Null"
        ' For every database type except 1, an extra inequality filter on nrReciboRetorno is
        ' added.
        If mTipoBanco <> 1 Then
            lsSQL = lsSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' Sorted newest generation first, so the first row alone decides the result.
        lsSQL = lsSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                lRs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo SaiProc
            End If
        End With

        ' Example: the newest row is marked E and an older one S. The result is False, because the
        ' older S row is never examined. If the newest row is S, its receipt is returned with
        ' True.
        If Not lRs.EOF Then
            If lRs.Fields("Exportado").Value = "S" Then
                If VB6VariantMethods.IsNull6(lRs.Fields("nrReciboRetorno").Value) Then
                    pnrReciboRetorno = ""
                Else
                    pnrReciboRetorno = lRs.Fields("nrReciboRetorno").Value
                End If
                BuscaRetificacao = True
            Else
                BuscaRetificacao = False
            End If
        Else
            BuscaRetificacao = False
        End If

' pnrReciboRetorno is left unchanged whenever the result is False.
SaiProc:
        lRs = Nothing
        Exit Function
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume SaiProc
        Resume
        Exit Function
    End Function

    ''' <summary>
    ''' Deletes every unexported generation of the current training that matches CodEmpresa,
    ''' NroFilial, chvIdentificacao, dtTreiCap and codTreiCap in the current environment, whatever
    ''' its DataGeracao and HoraGeracao. For each such row it also deletes the matching rows in
    ''' ESO_S2245_TREI_CAP_PROF.
    ''' </summary>
    Public Sub ExcluiVinc()
        On Error GoTo TrataErro
        Dim lsSQL As String
        Dim lRs As ADODB.Recordset

        lsSQL = "SELECT * FROM ESO_S2245_TREI_CAP"
        lsSQL = lsSQL & " WHERE "
        lsSQL = lsSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        lsSQL = lsSQL & " AND NroFilial = %" & CStr(mNroFilial)
        lsSQL = lsSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lsSQL = lsSQL & " AND dtTreiCap = @" & mdtTreiCap
        lsSQL = lsSQL & " AND codTreiCap =$[" & mcodTreiCap & "]"
        ' A row counts as unexported when Exportado is NULL or is neither S nor E, the complement
        ' of BuscaRetificacao's filter. Example: three generations marked NULL, N and S; the first
        ' two are deleted and the S row is kept.
        lsSQL = lsSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        lsSQL = lsSQL & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                lRs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With


        Do While Not lRs.EOF
            ' Each delete uses the selected row's own key values, including its DataGeracao and
            ' HoraGeracao, so only that generation is removed.
            lsSQL = "DELETE FROM ESO_S2245_TREI_CAP"
            lsSQL = lsSQL & " WHERE "
            lsSQL = lsSQL & " DataGeracao = @" & lRs.Fields("DataGeracao").Value
            lsSQL = lsSQL & " AND HoraGeracao =$[" & lRs.Fields("HoraGeracao").Value & "]"
            lsSQL = lsSQL & " AND CodEmpresa =$[" & lRs.Fields("CodEmpresa").Value & "]"
            lsSQL = lsSQL & " AND NroFilial = %" & lRs.Fields("NroFilial").Value
            lsSQL = lsSQL & " AND chvIdentificacao =$[" & lRs.Fields("chvIdentificacao").Value & "]"
            lsSQL = lsSQL & " AND dtTreiCap = @" & lRs.Fields("dtTreiCap").Value
            lsSQL = lsSQL & " AND codTreiCap =$[" & lRs.Fields("codTreiCap").Value & "]"
            With oSQL
                If .CR_Traduz(lsSQL, False) Then
                    Call mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    ' A translation failure stops the loop. Rows deleted in earlier passes are not
                    ' restored by this method.
                    lRs.Close()
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            ' Child rows in ESO_S2245_TREI_CAP_PROF are matched on the same seven columns as the
            ' parent row just deleted.
            lsSQL = "DELETE FROM ESO_S2245_TREI_CAP_PROF"
            lsSQL = lsSQL & " WHERE "
            lsSQL = lsSQL & " DataGeracao = @" & lRs.Fields("DataGeracao").Value
            lsSQL = lsSQL & " AND HoraGeracao =$[" & lRs.Fields("HoraGeracao").Value & "]"
            lsSQL = lsSQL & " AND CodEmpresa =$[" & lRs.Fields("CodEmpresa").Value & "]"
            lsSQL = lsSQL & " AND NroFilial = %" & lRs.Fields("NroFilial").Value
            lsSQL = lsSQL & " AND chvIdentificacao =$[" & lRs.Fields("chvIdentificacao").Value & "]"
            lsSQL = lsSQL & " AND dtTreiCap = @" & lRs.Fields("dtTreiCap").Value
            lsSQL = lsSQL & " AND codTreiCap =$[" & lRs.Fields("codTreiCap").Value & "]"
            With oSQL
                If .CR_Traduz(lsSQL, False) Then
                    Call mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    lRs.Close()
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            lRs.MoveNext()
        Loop

        lRs.Close()
        mRetorno = 0
        Exit Sub
' A runtime error anywhere in the loop is shown, the selection recordset is passed to
' FechaRecordset, and Retorno becomes 2.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
        FechaRecordset(lRs)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Sets mTipoBanco to -1, so MontaSet and BuscaChave refuse to run until BDClasse is called.
    ''' Both flags start False, so Salva is blocked until BuscaChave runs. Every String field starts
    ''' empty rather than Nothing.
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
        mchvIdentificacao = ""
        mcodTreiCap = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        midEvento = ""
        mnrRecibo = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        mcpfTrab = ""
        mnisTrab = ""
        mmatricula = ""
        mcodCateg = ""
        mobservacao = ""
        mobservacao1 = ""
        mobservacao2 = ""
        mobservacao3 = ""
        mnrReciboRetorno = ""
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs the same cleanup as Class_Terminate_VB6 and then suppresses finalization, because that
    ''' cleanup has already run.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    'IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The cleanup runs whether or not disposing is True.
        Class_Terminate_VB6()
    End Sub

End Class
