' Maps rows of the ESO_S1207_BEN_PREV table onto a set of properties and reads, inserts, updates
' and deletes them through an ADODB connection supplied by the caller. Every statement is built as
' text with typed value markers and passed to CR77Lib.oSQL.CR_Traduz, and the translated text in
' CR_SQLGerado is what actually runs on the connection. MontaSet opens a recordset into mDset and
' copies its current row into the fields through sMoveDados, and LeProximo advances that same
' recordset. Salva relies on an earlier BuscaChave, which records whether the key row exists, to
' choose between INSERT and UPDATE. Outcomes come back through Retorno or Boolean results rather
' than exceptions, and errors are passed to CR_ExibeErros.
Option Strict Off
Option Explicit On
Imports VBLibrary
Friend Class o77EsoS1207BnPrv
    Implements IDisposable

    Private Const ctObj As String = "o77EsoS1207BnPrv"
    ''' <summary>
    ''' Set by BuscaChave: True when a row with the current DataGeracao, HoraGeracao, CodEmpresa,
    ''' Competencia and cpfTrab exists. Salva reads it to refuse inserting a row that exists or
    ''' updating one that does not.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after BuscaChave ran its query without error, and Salva refuses to run while it is
    ''' False. Salva resets neither this flag nor mChaveExiste, so after an insert a second Salva
    ''' with the same flags still takes the insert branch unless BuscaChave runs again.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection given by the caller through BDConexao. MontaSet, VerifExistenciaRecAnterior and
    ''' BuscaChave stop with an error while it is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo; its current row is what sMoveDados
    ''' copies into the fields.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Status read through Retorno. MontaSet, LeProximo, sMoveDados, Salva, Exclui and ExcluiVinc
    ''' set it to ER_Sucesso, ER_SemRegs or ER_Erros; BuscaChave and VerifExistenciaRecAnterior
    ''' leave it unchanged.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Chooses the MontaSet mode: False restricts the query to the worker in mcpfTrab, True reads
    ''' every worker of the generation and branch, ordered. Assigning BDConexao sets it to True.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts as bdDefinir, and the query methods refuse to run until BDClasse assigns another
    ''' value. VerifExistenciaRecAnterior also compares it with bdSQLServer to decide on an extra
    ''' filter.
    ''' </summary>
    Private mTipoBanco As Short = bdDefinir

    ''' <summary>
    ''' DataGeracao, HoraGeracao, CodEmpresa, Competencia and cpfTrab together form the key used by
    ''' BuscaChave, the UPDATE in Salva and the per-row deletes. The date is held as Object so it
    ''' can carry either a database date or the empty string that sMoveDados stores for a Null
    ''' column.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    ''' <summary>
    ''' Not part of the BuscaChave key, but MontaSet filters by it and the UPDATE in Salva
    ''' overwrites it.
    ''' </summary>
    Private mNroFilial As Short
    Private mcpfTrab As String = ""
    Private mnisTrab As String = ""
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String = ""
    Private mmatricula As String = ""
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mIndExportacao As String = ""
    ''' <summary>
    ''' The values S and E are treated specially: Exclui and ExcluiVinc never delete rows holding
    ''' them, and VerifExistenciaRecAnterior only considers rows holding one of them.
    ''' </summary>
    Private mExportado As String = ""
    Private mEvento As String = ""
    ''' <summary>
    ''' Used as an extra MontaSet filter only when the global gAbrirSomenteEvento is set.
    ''' </summary>
    Private midEvento As String = ""
    Private mindRetificacao As Short
    Private mnrRecibo As String = ""
    Private mindApuracao As Short
    Private mperApuracao As String = ""
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String = ""
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mnomeTrab As String = ""
    Private mnrReciboRetorno As String = ""

    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(vData As Object)
            mDataGeracao = vData
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(vData As String)
            mHoraGeracao = vData
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(vData As String)
            mCodEmpresa = vData
        End Set
    End Property

    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(vData As Integer)
            mCompetencia = vData
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(vData As Short)
            mNroFilial = vData
        End Set
    End Property

    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(vData As String)
            mcpfTrab = vData
        End Set
    End Property

    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(vData As String)
            mnisTrab = vData
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(vData As Integer)
            mCodPessoa = vData
        End Set
    End Property

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(vData As String)
            mchvIdentificacao = vData
        End Set
    End Property

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(vData As String)
            mmatricula = vData
        End Set
    End Property

    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(vData As Short)
            mESTipoCategoria = vData
        End Set
    End Property

    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(vData As Short)
            mESTipoVinculo = vData
        End Set
    End Property

    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(vData As String)
            mIndExportacao = vData
        End Set
    End Property

    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(vData As String)
            mExportado = vData
        End Set
    End Property

    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(vData As String)
            mEvento = vData
        End Set
    End Property

    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(vData As String)
            midEvento = vData
        End Set
    End Property

    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(vData As Short)
            mindRetificacao = vData
        End Set
    End Property

    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(vData As String)
            mnrRecibo = vData
        End Set
    End Property

    Public Property indApuracao() As Short
        Get
            indApuracao = mindApuracao
        End Get
        Set(vData As Short)
            mindApuracao = vData
        End Set
    End Property

    Public Property perApuracao() As String
        Get
            perApuracao = mperApuracao
        End Get
        Set(vData As String)
            mperApuracao = vData
        End Set
    End Property

    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(vData As Short)
            mtpAmb = vData
        End Set
    End Property

    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(vData As Short)
            mprocEmi = vData
        End Set
    End Property

    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(vData As String)
            mverProc = vData
        End Set
    End Property

    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(vData As Short)
            mtpInscricao = vData
        End Set
    End Property

    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(vData As String)
            mnrInscricao = vData
        End Set
    End Property

    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(vData As String)
            mnomeTrab = vData
        End Set
    End Property

    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(vData As String)
            mnrReciboRetorno = vData
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(vData As ADODB.Connection)
            ' The object created here is replaced on the next line, so the class keeps the
            ' caller's connection itself. It never opens or closes it.
            mCnx = New ADODB.Connection
            mCnx = vData
            ' Assigning a connection also switches MontaSet to whole-set mode, so to read a single
            ' worker set TotalSet to False after BDConexao, not before.
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Read after MontaSet, LeProximo, Salva, Exclui or ExcluiVinc to learn the outcome. It keeps
    ''' the previous value after BuscaChave and VerifExistenciaRecAnterior.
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
    ''' Must be set to something other than bdDefinir before MontaSet, BuscaChave or
    ''' VerifExistenciaRecAnterior.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(vData As Short)
            mOrdemSet = vData
        End Set
    End Property

    ''' <summary>
    ''' Loads the rows matching the key fields into mDset and copies the first one into the
    ''' properties. Requires BDConexao and BDClasse to be set first. Retorno ends as ER_Sucesso
    ''' (through sMoveDados), ER_SemRegs when nothing matches, or ER_Erros.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo MontaSet_Err

        Dim sSQL As String
        Dim oRs As Object

        sSQL = ""

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(ER_ConexaoNExiste, "", vbCritical, "Método: MontaSet", ER_Informativo)
            mRetorno = ER_Erros
            Exit Sub
        End If

        If mTipoBanco = bdDefinir Then
            Call CR77Lib.oErr.CR_ExibeErros(ER_BaseNExiste, "", vbCritical, "Método: MontaSet", ER_Informativo)
            mRetorno = ER_Erros
            Exit Sub
        End If

        ' A recordset left from an earlier MontaSet is handed to FechaRecordset and released
        ' before the new query, so repeated calls don't pile up open recordsets.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        sSQL = "SELECT * FROM ESO_S1207_BEN_PREV"
        sSQL = sSQL & " WHERE "

        ' The @ prefix marks the date, $[...] wraps text values and % prefixes numbers. CR_Traduz
        ' rewrites this marked text, and the statement that runs is the one in CR_SQLGerado, not
        ' sSQL.
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia

        ' MontaSet also filters by branch, unlike BuscaChave, so a key row on another branch is
        ' invisible here even though BuscaChave would report it as existing.
        sSQL = sSQL & " AND nroFilial = %" & mNroFilial

        ' gAbrirSomenteEvento is a one-shot global switch. When it is set and midEvento is not
        ' empty, the query is narrowed to that event and the switch is cleared, so the next
        ' MontaSet reads without the event filter unless the caller sets it again. With an empty
        ' midEvento the switch stays set.
        If gAbrirSomenteEvento And midEvento <> "" Then
            sSQL = sSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' Example: with TotalSet False and cpfTrab loaded, only that worker's rows for the date,
        ' time, company, period and branch come back, with no ORDER BY. With True, every worker
        ' for that combination comes back, sorted by NroFilial and then nomeTrab.
        If mTotalSet = False Then
            sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        Else
            sSQL = sSQL & " Order By NroFilial, nomeTrab ASC"
        End If

        With CR77Lib.oSQL
            ' If translation fails, the message includes the generated text, Retorno is ER_Erros,
            ' and mDset is left as the unopened Recordset created above.
            If Not .CR_Traduz(sSQL, False) Then
                Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", ER_Critico)
                mRetorno = ER_Erros
                Exit Sub
            End If
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' With no match the properties keep the values they held before the call, because
        ' sMoveDados is not reached.
        If mDset.EOF Then
            mRetorno = ER_SemRegs
            Exit Sub
        End If

        Call sMoveDados()

        Exit Sub

MontaSet_Err:
        ' Any runtime error lands here. There is no Resume, so the Sub ends with ER_Erros and
        ' mDset is in whatever state the failing step left it.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", ER_Critico)
        mRetorno = ER_Erros
    End Sub

    ''' <summary>
    ''' Looks for the newest exported row for the company, period and worker in the current
    ''' environment, and returns its nrReciboRetorno through the ByRef argument. The result is True
    ''' only when that newest row has Exportado = S. If the newest row is an E row, the result is
    ''' False with an empty receipt, even when older S rows exist, because only the first row in the
    ''' descending order is examined.
    ''' </summary>
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean

        On Error GoTo VerifExistenciaRecAnteerior_Err


        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = ""

        ' These two exits happen before pnrReciboRetorno is cleared, so on these paths the
        ' caller's variable keeps its old content while the function returns its default False.
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(ER_ConexaoNExiste, "", vbCritical, "Método: VerifExistenciaRecAnteerior", ER_Informativo)
            Exit Function
        End If

        If mTipoBanco = bdDefinir Then
            Call CR77Lib.oErr.CR_ExibeErros(ER_BaseNExiste, "", vbCritical, "Método: VerifExistenciaRecAnteerior", ER_Informativo)
            Exit Function
        End If

        pnrReciboRetorno = ""
        VerifExistenciaRecAnterior = False

        sSQL = "SELECT * FROM ESO_S1207_BEN_PREV"
        sSQL = sSQL & " WHERE "

        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"

        ' E rows are kept in the query on purpose: they compete for the newest position and can
        ' therefore hide an older S receipt.
        sSQL = sSQL & " AND (Exportado = $[S] OR Exportado = $[E])"

        ' The environment filter uses the global gTipoAmbAtualeSocial rather than mtpAmb, so the
        ' tpAmb property has no effect on this lookup.
        sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        sSQL = sSQL & " AND nrReciboRetorno Is not Null"
        ' Only for databases other than SQL Server, one more text inequality on nrReciboRetorno is
        ' added on top of the Is not Null test.
        If mTipoBanco <> bdSQLServer Then
            sSQL = sSQL & " AND nrReciboRetorno <> $[@@] "
        End If


        ' Example: for rows (same date, HoraGeracao 10:00, S) and (same date, 11:00, E), the 11:00
        ' row sorts first, so the function returns False. HoraGeracao is compared as text, so its
        ' stored format decides the order within a date.
        sSQL = sSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
        With CR77Lib.oSQL
            If Not .CR_Traduz(sSQL, False) Then
                Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: VerifExistenciaRecAnteerior", ER_Critico)
                GoTo VerifExistenciaRecAnterior_Fim
            End If
            oRs = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        If Not oRs.EOF Then
            If oRs.Fields("Exportado").Value = "S" Then
                ' Concatenating with the empty string turns a Null value into "" instead of
                ' raising an error on the String assignment.
                pnrReciboRetorno = "" & oRs.Fields("nrReciboRetorno").Value
                VerifExistenciaRecAnterior = True
            End If
        End If

VerifExistenciaRecAnterior_Fim:
        oRs = Nothing
        Exit Function

VerifExistenciaRecAnteerior_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: VerifExistenciaRecAnteerior", ER_Critico)
        ' On any runtime error the result is forced to False and execution continues at the common
        ' exit. The ByRef argument holds "" if the failure came after it was cleared.
        VerifExistenciaRecAnterior = False
        Resume VerifExistenciaRecAnterior_Fim
    End Function


    ''' <summary>
    ''' Checks whether a row with the five-field key exists, stores the answer in mChaveExiste, and
    ''' unlocks Salva through mBuscaChave. It neither loads the row into the properties nor changes
    ''' Retorno.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo BuscaChave_Err

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = ""
        ' Both the flag and the result are cleared first, so a connection, database-type or
        ' translation failure leaves Salva blocked and the caller sees False.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(ER_ConexaoNExiste, "", vbCritical, "Método: BuscaChave", ER_Informativo)
            Exit Function
        End If

        If mTipoBanco = bdDefinir Then
            Call CR77Lib.oErr.CR_ExibeErros(ER_BaseNExiste, "", vbCritical, "Método: BuscaChave", ER_Informativo)
            Exit Function
        End If

        sSQL = "SELECT * FROM ESO_S1207_BEN_PREV"
        sSQL = sSQL & " WHERE "

        ' NroFilial is not part of this key, so a row on any branch counts as existing.
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"

        With CR77Lib.oSQL
            If Not .CR_Traduz(sSQL, False) Then
                Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", ER_Critico)
                GoTo BuscaChave_Fim
            End If
            oRs = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        If oRs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only when the query itself ran. False with mBuscaChave True means the key is
        ' free, whereas False from a failure leaves mBuscaChave False.
        mBuscaChave = True

BuscaChave_Fim:
        ' Reached on success, on a translation failure and through Resume from the handler, so the
        ' recordset is released on every path that leads out of the query.
        FechaRecordset(oRs)
        oRs = Nothing
        Exit Function

BuscaChave_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", ER_Critico)
        mBuscaChave = False
        BuscaChave = False
        Resume BuscaChave_Fim
    End Function

    ''' <summary>
    ''' pModo 1 asks for an insert and any other value for an update. The request is checked against
    ''' the last BuscaChave result: an insert is allowed only when the key was missing and an update
    ''' only when it existed. For example, BuscaChave returning False followed by Salva(2) reports
    ''' ER_SRegAIncluido and leaves Retorno as ER_Erros without touching the database.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo Salva_Err

        Dim sSQL As String
        Dim oRs As Object
        Dim iOpcao As Short

        sSQL = ""

        If Not mBuscaChave Then
            Call CR77Lib.oErr.CR_ExibeErros(ER_BuscaChave, "", vbCritical, "Método: Salva", ER_Informativo)
            mRetorno = ER_Erros
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo = 1 Then
                iOpcao = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(ER_SRegAIncluido, "", vbCritical, "Método: Salva", ER_Critico)
                mRetorno = ER_Erros
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                Call CR77Lib.oErr.CR_ExibeErros(ER_CRegAIncluido, "", vbCritical, "Método: Salva", ER_Critico)
                mRetorno = ER_Erros
                Exit Sub
            Else
                iOpcao = 0
            End If
        End If

' Retry point: when the error handler's dialog returns vbRetry, execution comes back here, and the
' statement is rebuilt from the current field values and run again.
Salva_Monta:
        If iOpcao = 1 Then
            sSQL = "INSERT INTO ESO_S1207_BEN_PREV("

            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "Competencia,"
            sSQL = sSQL & "NroFilial,"
            sSQL = sSQL & "cpfTrab,"
            sSQL = sSQL & "nisTrab,"
            sSQL = sSQL & "CodPessoa,"
            sSQL = sSQL & "chvIdentificacao,"
            sSQL = sSQL & "matricula,"
            sSQL = sSQL & "ESTipoCategoria,"
            sSQL = sSQL & "ESTipoVinculo,"
            sSQL = sSQL & "IndExportacao,"
            sSQL = sSQL & "Exportado,"
            sSQL = sSQL & "Evento,"
            sSQL = sSQL & "idEvento,"
            sSQL = sSQL & "indRetificacao,"
            sSQL = sSQL & "nrRecibo,"
            sSQL = sSQL & "indApuracao,"
            sSQL = sSQL & "perApuracao,"
            sSQL = sSQL & "tpAmb,"
            sSQL = sSQL & "procEmi,"
            sSQL = sSQL & "verProc,"
            sSQL = sSQL & "tpInscricao,"
            sSQL = sSQL & "nrInscricao,"
            sSQL = sSQL & "nomeTrab,"
            sSQL = sSQL & "nrReciboRetorno)"

            sSQL = sSQL & " VALUES ("
            ' DataGeracao is the only column that can be written as NULL, when its trimmed text is
            ' empty. Every other column goes through its marker even when its value is empty or
            ' zero.
            If Trim(mDataGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If
            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "%" & mCompetencia & ","
            sSQL = sSQL & "%" & mNroFilial & ","
            sSQL = sSQL & "$[" & mcpfTrab & "],"
            sSQL = sSQL & "$[" & mnisTrab & "],"
            sSQL = sSQL & "%" & mCodPessoa & ","
            sSQL = sSQL & "$[" & mchvIdentificacao & "],"
            sSQL = sSQL & "$[" & mmatricula & "],"
            sSQL = sSQL & "%" & mESTipoCategoria & ","
            sSQL = sSQL & "%" & mESTipoVinculo & ","
            sSQL = sSQL & "$[" & mIndExportacao & "],"
            sSQL = sSQL & "$[" & mExportado & "],"
            sSQL = sSQL & "$[" & mEvento & "],"
            sSQL = sSQL & "$[" & midEvento & "],"
            sSQL = sSQL & "%" & mindRetificacao & ","
            sSQL = sSQL & "$[" & mnrRecibo & "],"
            sSQL = sSQL & "%" & mindApuracao & ","
            sSQL = sSQL & "$[" & mperApuracao & "],"
            sSQL = sSQL & "%" & mtpAmb & ","
            sSQL = sSQL & "%" & mprocEmi & ","
            sSQL = sSQL & "$[" & mverProc & "],"
            sSQL = sSQL & "%" & mtpInscricao & ","
            sSQL = sSQL & "$[" & mnrInscricao & "],"
            sSQL = sSQL & "$[" & mnomeTrab & "],"
            sSQL = sSQL & "$[" & mnrReciboRetorno & "])"


        Else
            ' The five key columns appear only in WHERE and are never changed. If a key property
            ' is altered after BuscaChave, the UPDATE targets a different row from the one that
            ' was checked.
            sSQL = "UPDATE ESO_S1207_BEN_PREV SET "
            sSQL = sSQL & "NroFilial = %" & mNroFilial & ","
            sSQL = sSQL & "nisTrab =$[" & mnisTrab & "],"
            sSQL = sSQL & "CodPessoa = %" & mCodPessoa & ","
            sSQL = sSQL & "chvIdentificacao =$[" & mchvIdentificacao & "],"
            sSQL = sSQL & "matricula =$[" & mmatricula & "],"
            sSQL = sSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            sSQL = sSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
            sSQL = sSQL & "Exportado =$[" & mExportado & "],"
            sSQL = sSQL & "Evento =$[" & mEvento & "],"
            sSQL = sSQL & "idEvento =$[" & midEvento & "],"
            sSQL = sSQL & "indRetificacao = %" & mindRetificacao & ","
            sSQL = sSQL & "nrRecibo =$[" & mnrRecibo & "],"
            sSQL = sSQL & "indApuracao = %" & mindApuracao & ","
            sSQL = sSQL & "perApuracao =$[" & mperApuracao & "],"
            sSQL = sSQL & "tpAmb = %" & mtpAmb & ","
            sSQL = sSQL & "procEmi = %" & mprocEmi & ","
            sSQL = sSQL & "verProc =$[" & mverProc & "],"
            sSQL = sSQL & "tpInscricao = %" & mtpInscricao & ","
            sSQL = sSQL & "nrInscricao =$[" & mnrInscricao & "],"
            sSQL = sSQL & "nomeTrab =$[" & mnomeTrab & "],"
            sSQL = sSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND Competencia = %" & mCompetencia
            sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        End If


        With CR77Lib.oSQL
            If Not .CR_Traduz(sSQL, False) Then
                Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", ER_Critico)
                mRetorno = ER_Erros
                Exit Sub
            End If
            ' The number of affected rows is not examined, so ER_Sucesso means the statement ran,
            ' not that a row changed.
            mCnx.Execute(.CR_SQLGerado)
        End With

        mRetorno = ER_Sucesso

Salva_Fim:
        Exit Sub

Salva_Err:
        ' vbRetry from CR_ExibeErros repeats the build and execute. Any other answer ends with
        ' ER_Erros.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", ER_Critico) = vbRetry Then
            Resume Salva_Monta
        End If
        mRetorno = ER_Erros
        Resume Salva_Fim

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields. A Null becomes "" for text fields,
    ''' including DataGeracao, and 0 for numeric ones, so the properties never hold Null after a
    ''' load. MontaSet and LeProximo call it once they have confirmed a current row.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo MoveDados_Err

        If mDset Is Nothing Then
            mRetorno = ER_SemRegs
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = ER_SemRegs
            Exit Sub
        End If

        'DataGeracao
        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        'HoraGeracao
        If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        'CodEmpresa
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        'Competencia
        If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            ' Under Option Strict Off, column values are converted implicitly. A value beyond the
            ' Short range in a Short field, such as 40000 in NroFilial, raises an overflow error.
            ' The fields copied before it keep their new values and the later ones keep their old
            ' values.
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        'NroFilial
        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        'cpfTrab
        If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        'nisTrab
        If VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If

        'CodPessoa
        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        'chvIdentificacao
        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If

        'matricula
        If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If

        'ESTipoCategoria
        If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If

        'ESTipoVinculo
        If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If

        'IndExportacao
        If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If

        'Exportado
        If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If

        'Evento
        If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If

        'idEvento
        If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If

        'indRetificacao
        If VB6VariantMethods.IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If

        'nrRecibo
        If VB6VariantMethods.IsNull6(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If

        'indApuracao
        If VB6VariantMethods.IsNull6(mDset.Fields("indApuracao").Value) Then
            mindApuracao = 0
        Else
            mindApuracao = mDset.Fields("indApuracao").Value
        End If

        'perApuracao
        If VB6VariantMethods.IsNull6(mDset.Fields("perApuracao").Value) Then
            mperApuracao = ""
        Else
            mperApuracao = mDset.Fields("perApuracao").Value
        End If

        'tpAmb
        If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If

        'procEmi
        If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If

        'verProc
        If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If

        'tpInscricao
        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If

        'nrInscricao
        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If

        'nomeTrab
        If VB6VariantMethods.IsNull6(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If

        'nrReciboRetorno
        If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If


        ' Set only after all columns were copied, so ER_Sucesso means the whole row is in the
        ' fields.
        mRetorno = ER_Sucesso

        Exit Sub

MoveDados_Err:
        ' After a failure the fields are a mix of the new row and earlier values, and Retorno is
        ' ER_Erros.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", ER_Critico)
        mRetorno = ER_Erros
    End Sub

    ''' <summary>
    ''' Deletes the not-yet-exported rows for the loaded date, time, company and period, together
    ''' with their rows in the five related ESO_S1207_BEN_PREV_* tables. With cpfTrab empty it
    ''' covers every worker of that generation, and with a cpfTrab only that worker. Rows with
    ''' Exportado S or E are left in place.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Exclui_Err
        ' Retorno starts as ER_Erros, so every early exit, including a failed translation of the
        ' SELECT, reports failure. ER_Sucesso is set only after the loop completes.
        mRetorno = ER_Erros

        Dim sSQL As String
        Dim oRs As ADODB.Recordset
        Dim oRsE As Object

        sSQL = "SELECT * FROM ESO_S1207_BEN_PREV"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia

        ' A Null Exportado counts as deletable. The explicit Is Null is needed because a
        ' comparison against Null is not true, so the inequalities alone would skip those rows.
        sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        If mcpfTrab <> "" Then
            sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        End If

        With CR77Lib.oSQL
            If Not .CR_Traduz(sSQL, False) Then
                Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", ER_Critico)
                Exit Sub
            End If
            oRs = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' The key for each DELETE comes from the fetched row rather than from the properties, so
        ' with an empty cpfTrab each worker's rows are removed using that worker's own cpfTrab.
        Do While Not oRs.EOF
            ' Every statement runs as a separate Execute. If one fails, the loop stops at
            ' Exclui_Fim, the deletes already executed are not undone here, and Retorno stays
            ' ER_Erros.
            sSQL = "DELETE FROM ESO_S1207_BEN_PREV"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", ER_Critico)
                    GoTo Exclui_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            ' The related tables are matched on the same five key columns as the main row, so the
            ' whole cascade of one row uses one key.
            sSQL = "DELETE FROM ESO_S1207_BEN_PREV_REC"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", ER_Critico)
                    GoTo Exclui_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            sSQL = "DELETE FROM ESO_S1207_BEN_PREV_REC_ITENS"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", ER_Critico)
                    GoTo Exclui_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            sSQL = "DELETE FROM ESO_S1207_BEN_PREV_PROC_JUDIC"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", ER_Critico)
                    GoTo Exclui_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            sSQL = "DELETE FROM ESO_S1207_BEN_PREV_REC_PA"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", ER_Critico)
                    GoTo Exclui_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            sSQL = "DELETE FROM ESO_S1207_BEN_PREV_REC_ITENS_P"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", ER_Critico)
                    GoTo Exclui_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            oRs.MoveNext()
        Loop

        mRetorno = ER_Sucesso

Exclui_Fim:
        ' Reached after the loop, on a translation failure and through Resume from the handler, so
        ' the selection recordset is released on every path after it was opened.
        FechaRecordset(oRs)
        oRs = Nothing
        Exit Sub

Exclui_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", ER_Critico)
        mRetorno = ER_Erros
        Resume Exclui_Fim
    End Sub

    ''' <summary>
    ''' Runs the same six-table cascade as Exclui, but selects by company, period and worker across
    ''' every generation date and time, limited to the environment in gTipoAmbAtualeSocial. For
    ''' example, two unexported generations of the same worker in the same period are both removed
    ''' along with their related rows. Here the judicial-process table is cleared before the others,
    ''' but the set of tables is the same.
    ''' </summary>
    Public Sub ExcluiVinc()
        On Error GoTo ExcluiVinc_Err
        mRetorno = ER_Erros

        Dim sSQL As String
        Dim oRs As ADODB.Recordset
        Dim oRsE As Object

        sSQL = "SELECT * FROM ESO_S1207_BEN_PREV"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        ' The same Null-or-not-S-or-E rule as Exclui, so exported rows and their related data
        ' stay.
        sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' Like VerifExistenciaRecAnterior, this uses the global environment value rather than the
        ' tpAmb property.
        sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With CR77Lib.oSQL
            If Not .CR_Traduz(sSQL, False) Then
                Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", ER_Critico)
                Exit Sub
            End If
            oRs = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        Do While Not oRs.EOF
            sSQL = "DELETE FROM ESO_S1207_BEN_PREV"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", ER_Critico)
                    GoTo ExcluiVinc_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            sSQL = "DELETE FROM ESO_S1207_BEN_PREV_PROC_JUDIC"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", ER_Critico)
                    GoTo ExcluiVinc_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            sSQL = "DELETE FROM ESO_S1207_BEN_PREV_REC"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", ER_Critico)
                    GoTo ExcluiVinc_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            sSQL = "DELETE FROM ESO_S1207_BEN_PREV_REC_ITENS"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", ER_Critico)
                    GoTo ExcluiVinc_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            sSQL = "DELETE FROM ESO_S1207_BEN_PREV_REC_PA"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", ER_Critico)
                    GoTo ExcluiVinc_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            sSQL = "DELETE FROM ESO_S1207_BEN_PREV_REC_ITENS_P"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & oRs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & oRs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & oRs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & oRs.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & oRs.Fields("cpfTrab").Value & "]"

            With CR77Lib.oSQL
                If Not .CR_Traduz(sSQL, False) Then
                    Call CR77Lib.oErr.CR_ExibeErros(ER_TraduzSQL, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: ExcluiVinc", ER_Critico)
                    GoTo ExcluiVinc_Fim
                End If
                mCnx.Execute(.CR_SQLGerado)
            End With

            oRs.MoveNext()
        Loop

        mRetorno = ER_Sucesso

ExcluiVinc_Fim:
        FechaRecordset(oRs)
        oRs = Nothing
        Exit Sub

ExcluiVinc_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: ExcluiVinc", ER_Critico)
        mRetorno = ER_Erros
        Resume ExcluiVinc_Fim
    End Sub

    ''' <summary>
    ''' Advances mDset by one row and loads it into the fields. At the end Retorno becomes
    ''' ER_SemRegs and the fields keep the last row's values, so a full read is MontaSet followed by
    ''' LeProximo until Retorno stops being ER_Sucesso.
    ''' </summary>
    Public Sub LeProximo()

        On Error GoTo LeProximo_Err

        If mDset Is Nothing Then
            mRetorno = ER_SemRegs
            Exit Sub
        End If

        ' Calling again after ER_SemRegs makes MoveNext fail at EOF. The handler then reports the
        ' error and sets ER_Erros.
        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = ER_SemRegs
            Exit Sub
        End If

        Call sMoveDados()
        Exit Sub

LeProximo_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: LeProximo", ER_Critico)
        mRetorno = ER_Erros
    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Runs from Dispose. It closes and drops the recordset, but only drops the reference to the
    ''' connection without closing it, so the connection stays usable by its owner. On Error Resume
    ''' Next lets cleanup continue past a failing step.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    Public Sub New()
        MyBase.New()
        ' Keeps the VB6 initialize hook; it is empty, so all fields start from their declared
        ' defaults.
        Class_Initialize_VB6()
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Both Dispose overloads reach the cleanup whatever the value of disposing. A second
        ' Dispose repeats it, which the On Error Resume Next in Class_Terminate_VB6 tolerates.
        Class_Terminate_VB6()
    End Sub

#Region " IDisposable Support "
    ' Esse código foi adicionado pelo Visual Basic para permitir que o padrão descartável seja implementado corretamente.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Tells the runtime not to finalize this object once it has been disposed explicitly.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
