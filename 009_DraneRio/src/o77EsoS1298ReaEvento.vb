' Maps rows of table ESO_S1298_REABERTURA_EVENTO to properties and back, using an ADODB connection
' supplied by the caller. Callers set BDConexao and BDClasse and fill the five key properties
' (DataGeracao, HoraGeracao, CodEmpresa, Competencia, NroFilial). They then call MontaSet to load
' a row and LeProximo to walk further rows, BuscaChave followed by Salva to insert or update, or
' Exclui to delete. Each statement is built as marked-up text and passed to
' CR77Lib.oSQL.CR_Traduz, and only its CR_SQLGerado output is executed. Errors go to
' CR77Lib.oErr.CR_ExibeErros, and Retorno reports the outcome of the methods that set it.
Option Strict Off
Option Explicit On

Imports VBLibrary

Friend Class o77EsoS1298ReaEvento
    Implements IDisposable

    Private Const ctObj As String = "o77EsoS1298ReaEvento"
    ''' <summary>
    ''' Result of the last BuscaChave lookup; Salva uses it to decide between an INSERT and an
    ''' UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Becomes True only after BuscaChave has finished its query. Salva refuses to run, with error
    ''' 1024, while it is False.
    ''' </summary>
    Private mBuscaChave As Boolean = False

    ''' <summary>
    ''' Supplied by the caller through BDConexao; every query and statement in the class runs on
    ''' this connection.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Opened by MontaSet and advanced by LeProximo. Its current row is what sMoveDados copies into
    ''' the fields.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing

    ''' <summary>
    ''' Outcome code: 0 means done, 1 means no row or past the last row, 2 means an error was shown.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet leaves NroFilial out of its filter and returns rows for every branch.
    ''' BuscaChave, Salva and Exclui filter on NroFilial regardless of this flag.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means BDClasse has not been assigned. MontaSet and BuscaChave stop with error 1020 until
    ''' it is.
    ''' </summary>
    Private mTipoBanco As Short = -1

    ''' <summary>
    ''' Declared as Object rather than a date because sMoveDados stores "" here for a NULL column,
    ''' and Salva tests Trim of it to detect that case.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mIndExportacao As String = ""
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private mversao As String = ""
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
    Private mnrReciboRetorno As String = ""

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
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property

    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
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

    Public Property indApuracao() As Short
        Get
            indApuracao = mindApuracao
        End Get
        Set(ByVal Value As Short)
            mindApuracao = Value
        End Set
    End Property

    Public Property perApuracao() As String
        Get
            perApuracao = mperApuracao
        End Get
        Set(ByVal Value As String)
            mperApuracao = Value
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

    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' Assigning a connection also sets mTotalSet to True. A TotalSet = False must
            ' therefore come after this assignment for MontaSet to filter by branch.
            mCnx = New ADODB.Connection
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

    ''' <summary>
    ''' In the code shown only whether this has been set matters: any value other than -1 lets
    ''' MontaSet and BuscaChave proceed.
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
    ''' Loads the rows matching the key into mDset and copies the first one into the properties.
    ''' Retorno is 2 when the connection or BDClasse is missing or the query fails, 1 when nothing
    ''' matches, and otherwise whatever sMoveDados sets.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo Trata_Erro

        Dim sSql As String = ""

        '    Formata parametros

        If mCnx Is Nothing Then
            ' Error 1002 is shown when no connection has been assigned through BDConexao.
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any earlier recordset is closed before a new query replaces it, so repeated calls do not
        ' leave previous sets open.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        sSql = "SELECT * FROM ESO_S1298_REABERTURA_EVENTO"

        sSql = sSql & " WHERE "
        ' The @ before the date, $[ ] around text and % before numbers are part of the text handed
        ' to CR_Traduz. The query actually run is CR_SQLGerado, not sSql.
        sSql = sSql & " DataGeracao = @" & (mDataGeracao)
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND Competencia = %" & mCompetencia
        ' The global flag narrows this one call to a single idEvento. It is cleared as soon as it
        ' is used, so the next MontaSet matches every event of the key again. When idEvento is
        ' empty the flag is left set.
        If CR77LibWS_eSocial.gAbrirSomenteEvento And midEvento <> "" Then
            sSql = sSql & " AND Idevento =$[" & midEvento & "]"
            CR77LibWS_eSocial.gAbrirSomenteEvento = False
        End If
        ' Example: right after BDConexao is assigned, mTotalSet is True, so rows for every
        ' NroFilial with the same date, time, company and Competencia come back. Assigning
        ' TotalSet = False first restricts the result to one branch.
        If Not mTotalSet Then
            sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
        End If

        With CR77Lib.oSQL
            If Not .CR_Traduz(sSql, False) Then
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' With an empty result the properties keep the values the caller set, since sMoveDados is
        ' never reached.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()
        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Checks whether a row with all five key values exists and records the answer for Salva. It
    ''' loads no column values and does not change Retorno.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        ' Busca definida para chave primária.
        On Error GoTo Trata_Erro

        Dim sSql As String = ""
        Dim oSet As ADODB.Recordset

        mBuscaChave = False
        BuscaChave = False

        '    Formata parametros

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If


        sSql = "SELECT * FROM ESO_S1298_REABERTURA_EVENTO"

        sSql = sSql & " WHERE "
        sSql = sSql & " DataGeracao = @" & (mDataGeracao)
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND Competencia = %" & mCompetencia
        sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)

        With CR77Lib.oSQL
            If Not .CR_Traduz(sSql, False) Then
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' A translation failure skips setting mBuscaChave, so a following Salva will still
                ' refuse to save.
                GoTo Termina
            End If
            oSet = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        If oSet.EOF Then
            mChaveExiste = False
            BuscaChave = False

        Else
            mChaveExiste = True
            BuscaChave = True

        End If
        mBuscaChave = True


Termina:
        ' The lookup recordset is local and is closed here on both the normal and the error path,
        ' because Trata_Erro resumes at Termina.
        FechaRecordset(oSet)
        oSet = Nothing
        Exit Function

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Termina
    End Function

    ''' <summary>
    ''' pModo 1 requests an insert and any other value an update, and the request must agree with
    ''' the last BuscaChave result. Example: key found with pModo 2 gives an UPDATE, key found with
    ''' pModo 1 gives error 15, and key missing with pModo 0 gives error 45.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Trata_Erro

        Dim sSql As String = ""
        Dim iModo As Short

        If Not mBuscaChave Then
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste Then
            If pModo <> 1 Then
                iModo = 0
            Else
                Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                iModo = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If

' Trata_Erro jumps back here when CR_ExibeErros returns 4. The statement is then rebuilt from the
' current field values and executed again.
Formata:
        '    Formata parametros

        If iModo = 1 Then
            sSql = "INSERT INTO ESO_S1298_REABERTURA_EVENTO("
            sSql = sSql & "DataGeracao,"
            sSql = sSql & "HoraGeracao,"
            sSql = sSql & "CodEmpresa,"
            sSql = sSql & "Competencia,"
            sSql = sSql & "NroFilial,"
            sSql = sSql & "IndExportacao,"
            sSql = sSql & "Exportado,"
            sSql = sSql & "Evento,"
            sSql = sSql & "versao,"
            sSql = sSql & "idEvento,"
            sSql = sSql & "indRetificacao,"
            sSql = sSql & "nrRecibo,"
            sSql = sSql & "indApuracao,"
            sSql = sSql & "perApuracao,"
            sSql = sSql & "tpAmb,"
            sSql = sSql & "procEmi,"
            sSql = sSql & "verProc,"
            sSql = sSql & "tpInscricao,"
            sSql = sSql & "nrInscricao,"
            sSql = sSql & "nrReciboRetorno)"
            sSql = sSql & " VALUES ("

            ' Example: a row read with a NULL DataGeracao leaves mDataGeracao as "", so inserting
            ' it writes NULL instead of an @ marker with nothing after it.
            If Trim(mDataGeracao) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & (mDataGeracao) & ","
            End If

            sSql = sSql & "$[" & mHoraGeracao & "],"
            sSql = sSql & "$[" & mCodEmpresa & "],"
            sSql = sSql & "%" & mCompetencia & ","
            sSql = sSql & "%" & CStr(mNroFilial) & ","
            sSql = sSql & "$[" & mIndExportacao & "],"
            sSql = sSql & "$[" & mExportado & "],"
            sSql = sSql & "$[" & mEvento & "],"
            sSql = sSql & "$[" & mversao & "],"
            sSql = sSql & "$[" & midEvento & "],"
            sSql = sSql & "%" & CStr(mindRetificacao) & ","
            sSql = sSql & "$[" & mnrRecibo & "],"
            sSql = sSql & "%" & CStr(mindApuracao) & ","
            sSql = sSql & "$[" & mperApuracao & "],"
            sSql = sSql & "%" & CStr(mtpAmb) & ","
            sSql = sSql & "%" & CStr(mprocEmi) & ","
            sSql = sSql & "$[" & mverProc & "],"
            sSql = sSql & "%" & CStr(mtpInscricao) & ","
            sSql = sSql & "$[" & mnrInscricao & "],"
            sSql = sSql & "$[" & mnrReciboRetorno & "])"

        Else
            ' The update rewrites every non-key column. The five key columns are never changed;
            ' they only appear in the WHERE clause to select the row.
            sSql = "UPDATE ESO_S1298_REABERTURA_EVENTO SET "
            sSql = sSql & "IndExportacao =$[" & mIndExportacao & "],"
            sSql = sSql & "Exportado =$[" & mExportado & "],"
            sSql = sSql & "Evento =$[" & mEvento & "],"
            sSql = sSql & "versao =$[" & mversao & "],"
            sSql = sSql & "idEvento =$[" & midEvento & "],"
            sSql = sSql & "indRetificacao = %" & CStr(mindRetificacao) & ","
            sSql = sSql & "nrRecibo =$[" & mnrRecibo & "],"
            sSql = sSql & "indApuracao = %" & CStr(mindApuracao) & ","
            sSql = sSql & "perApuracao =$[" & mperApuracao & "],"
            sSql = sSql & "tpAmb = %" & CStr(mtpAmb) & ","
            sSql = sSql & "procEmi = %" & CStr(mprocEmi) & ","
            sSql = sSql & "verProc =$[" & mverProc & "],"
            sSql = sSql & "tpInscricao = %" & CStr(mtpInscricao) & ","
            sSql = sSql & "nrInscricao =$[" & mnrInscricao & "],"
            sSql = sSql & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"

            sSql = sSql & " WHERE "
            sSql = sSql & " DataGeracao = @" & (mDataGeracao)
            sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSql = sSql & " AND Competencia = %" & mCompetencia
            sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)

        End If

        With CR77Lib.oSQL
            If Not .CR_Traduz(sSql, False) Then
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            ' Retorno is set to 0 only after the statement executes. A translation failure sets
            ' it to 2.
            mCnx.Execute(.CR_SQLGerado)
        End With

        mRetorno = 0

Termina:
        Exit Sub

Trata_Erro:
        ' Any answer from CR_ExibeErros other than 4 ends the call with Retorno 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume Formata
        End If
        mRetorno = 2
        Resume Termina
    End Sub

''' <summary>
''' Copies the current mDset row into the fields. Each NULL becomes "" for text columns and for the
''' Object date, and 0 for numeric columns, so the properties never hold a database null.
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
        ' Under Option Strict Off the value is converted implicitly to Short. A value outside the
        ' Short range raises an error, which lands in Trata_Erro and sets Retorno 2 after the
        ' earlier fields have already been overwritten.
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
    If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
        mnrReciboRetorno = ""
    Else
        mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
    End If

    ' Reached only when every column has been copied, so 0 means the whole row is now in the
    ' properties.
    mRetorno = 0
    Exit Sub

Trata_Erro:
    Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
    mRetorno = 2
End Sub

    ''' <summary>
    ''' Deletes the row with the five key values unless its Exportado is S or E. The NULL case is
    ''' tested on its own because a &lt;&gt; comparison with NULL is not true in SQL. Retorno 0 does
    ''' not show whether a row was deleted, since the affected row count is never read.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Trata_Erro

        Dim sSql As String = ""

        '    Formata parametros


        sSql = "DELETE FROM ESO_S1298_REABERTURA_EVENTO"

        sSql = sSql & " WHERE "
        sSql = sSql & " DataGeracao = @" & (mDataGeracao)
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND Competencia = %" & mCompetencia
        sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
        ' Example: a row with Exportado NULL or N matches and is deleted, while a row with S or E
        ' is kept.
        sSql = sSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        With CR77Lib.oSQL
            If Not .CR_Traduz(sSql, False) Then
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
            mCnx.Execute(.CR_SQLGerado)
        End With

        mRetorno = 0
        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances mDset and loads the next row. Call it after MontaSet returned 0 and repeat until
    ''' Retorno is 1. Because of On Error Resume Next, errors here are not shown, and Retorno keeps
    ''' whatever the last completed step set.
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
            Exit Sub
        End If

        Call sMoveDados()

    End Sub

    ''' <summary>
    ''' Has no body, so construction does nothing beyond the field initialisers.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Closes the recordset and drops the references. The connection is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs the same cleanup as Class_Terminate_VB6 through the overridable Dispose.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Call Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not checked, so every call releases the recordset and drops the
    ''' connection reference in the same way.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub

End Class
