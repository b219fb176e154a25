' Maps rows of ESO_S1300_CONTR_SIND_PATRON to in-memory fields and back, over an ADODB connection
' that the caller supplies. Callers set the connection, the database class through BDClasse and
' the key fields: DataGeracao, HoraGeracao, CodEmpresa and Competencia, plus NroFilial and
' cnpjSindic when TotalSet is False. They then use MontaSet and LeProximo to walk the matching
' rows, and each step copies the current row into the fields through sMoveDados. Writing takes two
' steps: BuscaChave records whether the key exists, and Salva uses that answer to choose INSERT or
' UPDATE. Every statement is built as marked-up text and passed through oSQL.CR_Traduz before it
' runs. Row methods report through Retorno, while BuscaChave and VerifExistenciaRecAnterior return
' a Boolean.
Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.CompilerServices

Friend Class o77EsoS1300CSindPatr
    Implements IDisposable
    'local variable(s) to hold property value(s)
    Private Const ctObj As String = "o77EsoS1300CSindPatr"
    ''' <summary>
    ''' Set only by BuscaChave, and True when its last query found a row with the current key; Salva
    ''' refuses an insert when this is True and an update when it is False.
    ''' </summary>
    Private mChaveExiste As Boolean = False 'flag interno
    ''' <summary>
    ''' True only after BuscaChave ran its query to completion; Salva rejects every call while this
    ''' is False, so BuscaChave must run after the key fields are set.
    ''' </summary>
    Private mBuscaChave As Boolean = False 'flag interno
    ''' <summary>
    ''' Supplied by the caller through BDConexao; every query runs on it, and Class_Terminate_VB6
    ''' only drops the reference.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing 'ADODB.Connection
    ''' <summary>
    ''' Cursor opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row into
    ''' the fields.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing 'ADODB.Recordset
    ''' <summary>
    ''' Result code read through Retorno: 0 means success, 1 means no row or no more rows, and 2
    ''' means an error that oErr has already shown.
    ''' </summary>
    Private mRetorno As Short 'local copy
    ''' <summary>
    ''' When False, MontaSet and BuscaChave also filter on NroFilial and cnpjSindic. Assigning
    ''' BDConexao turns it True, so TotalSet = False must come after the connection is set if the
    ''' search is to be narrowed.
    ''' </summary>
    Private mTotalSet As Boolean 'local copy
    Private mOrdemSet As Short 'local copy
    ''' <summary>
    ''' A value of -1 means BDClasse was never called; MontaSet, BuscaChave and
    ''' VerifExistenciaRecAnterior refuse to run while it stays -1.
    ''' </summary>
    Private mTipoBanco As Short = -1 'local copy
    'local variable(s) to hold property value(s)
    Private mDataGeracao As Object 'local copy
    Private mHoraGeracao As String = "" 'local copy
    Private mCodEmpresa As String = "" 'local copy
    Private mCompetencia As Integer 'local copy
    Private mNroFilial As Short 'local copy
    'local variable(s) to hold property value(s)
    Private mIndExportacao As String = "" 'local copy
    Private mExportado As String = "" 'local copy
    Private mEvento As String = "" 'local copy
    Private midEvento As String = "" 'local copy
    Private mindRetificacao As Short 'local copy
    Private mnrRecibo As String = "" 'local copy
    Private mindApuracao As Short 'local copy
    Private mperApuracao As String = "" 'local copy
    Private mtpAmb As Short 'local copy
    Private mprocEmi As Short 'local copy
    Private mverProc As String = "" 'local copy
    Private mtpInscricao As Short 'local copy
    Private mnrInscricao As String = "" 'local copy
    Private mcnpjSindic As String = "" 'local copy
    Private mtpContribSind As Short 'local copy
    ''' <summary>
    ''' The only Double written by the statements; it is loaded through
    ''' CR77Lib.oLib.CR_fFormataValor and written with the # marker.
    ''' </summary>
    Private mvlrContribSind As Double 'local copy
    'local variable(s) to hold property value(s)
    Private mnrReciboRetorno As String = "" 'local copy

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
    Public Property cnpjSindic() As String
        Get
            cnpjSindic = mcnpjSindic
        End Get
        Set(ByVal Value As String)
            mcnpjSindic = Value
        End Set
    End Property
    Public Property tpContribSind() As Short
        Get
            tpContribSind = mtpContribSind
        End Get
        Set(ByVal Value As Short)
            mtpContribSind = Value
        End Set
    End Property
    Public Property vlrContribSind() As Double
        Get
            vlrContribSind = mvlrContribSind
        End Get
        Set(ByVal Value As Double)
            mvlrContribSind = Value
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
        Set(ByVal vData As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = vData
            ' Assigning a connection resets the filter to the broad key, so a TotalSet = False
            ' made before this point is lost.
            mTotalSet = True
        End Set
    End Property
    ''' <summary>
    ''' BuscaChave and VerifExistenciaRecAnterior leave this value unchanged, so read it right after
    ''' the call it belongs to.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal vData As Boolean)
            mTotalSet = vData
        End Set
    End Property
    '1111111111111111111111111111111111111111111111111111111111111111111111111111111111111
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property
    '1111111111111111111111111111111111111111111111111111111111111111111111111111111111111
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal nValor As Short)
            mOrdemSet = nValor
        End Set
    End Property
    '333333333333333333333333333333333333333333333333333333333333333333333333333333333333
    Public Sub MontaSet()
        On Error GoTo L0
        Dim sSQL As String = ""
        ' The connection is checked before the database class; either failure is shown through
        ' oErr and sets Retorno 2 without querying.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2 : GoTo L1
        End If
        '11111111111111111111111111111111111111111111111111111111111111111111
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2 : GoTo L1
        End If
        '11111111111111111111111111111111111111111111111111111111111111111111
        FechaRecordset(mDset)
        mDset = Nothing : mDset = New ADODB.Recordset
        sSQL = "SELECT * FROM ESO_S1300_CONTR_SIND_PATRON"
        sSQL = sSQL & " WHERE "
        ' The @, $[ ] and % markers carry the date, text and whole-number values respectively;
        ' oSQL.CR_Traduz turns the marked text into CR_SQLGerado, which is what actually runs.
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
        '1717171717171717171717171717171717171717171717171717171717171717
        If gAbrirSomenteEvento And midEvento <> "" Then
            sSQL = sSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If
        '1717171717171717171717171717171717171717171717171717171717171717
        If Not mTotalSet Then
            sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
            sSQL = sSQL & " AND cnpjSindic =$[" & mcnpjSindic & "]"
        End If
        With oSQL
            ' If translation fails, its message and the generated text are shown together and
            ' nothing is executed.
            If .CR_Traduz(sSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2 : GoTo L1
            End If
        End With
        '-------------------
        If mDset.EOF Then mRetorno = 1 : GoTo L1
        Call sMoveDados()
L1:     '---------------
        Exit Sub
' Any runtime error in the query or the row copy is shown and mapped to Retorno 2.
L0:     '--
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2 : GoTo L1
    End Sub
    '4444444444444444444444444444444444444444444444444444444444444444444444444
    Public Function BuscaChave() As Boolean
        On Error GoTo L2
        Dim sSQL As String = ""
        Dim oDset As ADODB.Recordset
        ' Both flags start False, so an early exit or an error leaves Salva blocked.
        mBuscaChave = False : BuscaChave = False
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        '11111111111111111111111111111111111111111111111111111111111111111111
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        '11111111111111111111111111111111111111111111111111111111111111111111
        sSQL = "SELECT * FROM ESO_S1300_CONTR_SIND_PATRON"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
        If Not mTotalSet Then
            sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
            sSQL = sSQL & " AND cnpjSindic =$[" & mcnpjSindic & "]"
        End If
        With oSQL
            If .CR_Traduz(sSQL, False) Then
                oDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo L1
            End If
        End With
        '-------------------
        If oDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' Set once the query has run, whatever it found; the translation-failure path jumps past
        ' it.
        mBuscaChave = True
' The normal path and the error handler both end here, so the temporary recordset is closed in
' either case.
L1:     '------------
        FechaRecordset(oDset)
        oDset = Nothing
        Exit Function
L2:     '--
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False : BuscaChave = False
        Resume L1
    End Function
    '5555555555555555555555555555555555555555555555555555555555555555555555555555555555555
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo L3
        Dim sSQL As String = ""
        Dim xModo As Short
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2 : GoTo L2
        End If
        '-------------------
        If mChaveExiste = False Then
            If pModo = 1 Then
                xModo = 1
            Else
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2 : GoTo L2
            End If
        Else
            If pModo <> 1 Then
                xModo = 0
            Else
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2 : GoTo L2
            End If
        End If
        '-------------------
L1:
        If xModo = 1 Then 'modo de inclusao
            sSQL = "INSERT INTO ESO_S1300_CONTR_SIND_PATRON("
            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "Competencia,"
            sSQL = sSQL & "NroFilial,"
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
            sSQL = sSQL & "cnpjSindic,"
            sSQL = sSQL & "tpContribSind,"
            sSQL = sSQL & "vlrContribSind,"
            sSQL = sSQL & "nrReciboRetorno)"
            sSQL = sSQL & " VALUES ("
            ' A DataGeracao loaded as NULL became "" in sMoveDados; this check writes NULL again
            ' instead of an empty date literal.
            If Trim(mDataGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If
            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "%" & CStr(mCompetencia) & ","
            sSQL = sSQL & "%" & CStr(mNroFilial) & ","
            sSQL = sSQL & "$[" & mIndExportacao & "],"
            sSQL = sSQL & "$[" & mExportado & "],"
            sSQL = sSQL & "$[" & mEvento & "],"
            sSQL = sSQL & "$[" & midEvento & "],"
            sSQL = sSQL & "%" & CStr(mindRetificacao) & ","
            sSQL = sSQL & "$[" & mnrRecibo & "],"
            sSQL = sSQL & "%" & CStr(mindApuracao) & ","
            sSQL = sSQL & "$[" & mperApuracao & "],"
            sSQL = sSQL & "%" & CStr(mtpAmb) & ","
            sSQL = sSQL & "%" & CStr(mprocEmi) & ","
            sSQL = sSQL & "$[" & mverProc & "],"
            sSQL = sSQL & "%" & CStr(mtpInscricao) & ","
            sSQL = sSQL & "$[" & mnrInscricao & "],"
            sSQL = sSQL & "$[" & mcnpjSindic & "],"
            sSQL = sSQL & "%" & CStr(mtpContribSind) & ","
            ' CStr formats the Double with the current culture, so the decimal separator in the
            ' text follows that culture before the # marker is translated.
            sSQL = sSQL & "#" & CStr(mvlrContribSind) & ","
            sSQL = sSQL & "$[" & mnrReciboRetorno & "])"
        Else 'modo de alteracao
            ' An update touches only these four columns; every other field, vlrContribSind
            ' included, keeps its stored value.
            sSQL = "UPDATE ESO_S1300_CONTR_SIND_PATRON SET "
            sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
            sSQL = sSQL & "Exportado =$[" & mExportado & "],"
            sSQL = sSQL & "indRetificacao = %" & CStr(mindRetificacao) & ","
            sSQL = sSQL & "nrRecibo =$[" & mnrRecibo & "]"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
            ' The filter stops at NroFilial and leaves out cnpjSindic, so every row sharing these
            ' five values receives the same new values.
            sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
        End If
        '-------------------
        With oSQL
            If .CR_Traduz(sSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' The BuscaChave flags are not changed here, so they still describe the table as it stood
        ' before this write.
        mRetorno = 0
L2:     '------------
        Exit Sub
L3:     '--
        ' A return of 4 from the error display retries from L1; any other answer ends with Retorno
        ' 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume L1
        End If
        mRetorno = 2
        Resume L2
    End Sub

    ''' <summary>
    ''' Copies every column of the current row into its field, replacing NULL with "" for text and 0
    ''' for numbers, so the properties never hand out a database NULL. Retorno becomes 0 when a row
    ''' was copied and 1 when there is no current row.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo L0
        If mDset Is Nothing Then
            mRetorno = 1 : GoTo L1
        End If
        If mDset.EOF Then
            mRetorno = 1 : GoTo L1
        End If
        ' Each column is tested on its own. For example, a row with Competencia NULL loads
        ' mCompetencia = 0, which the next key filter sends as %0.
        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) = True Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) = True Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) = True Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) = True Then
            mCompetencia = 0
        Else
            ' Numeric columns reach Short or Integer by implicit conversion, so an out-of-range
            ' value raises an error. The handler turns that error into Retorno 2, and the fields
            ' copied before it keep their new values.
            mCompetencia = mDset.Fields("Competencia").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) = True Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) = True Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) = True Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) = True Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) = True Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indRetificacao").Value) = True Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrRecibo").Value) = True Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indApuracao").Value) = True Then
            mindApuracao = 0
        Else
            mindApuracao = mDset.Fields("indApuracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("perApuracao").Value) = True Then
            mperApuracao = ""
        Else
            mperApuracao = mDset.Fields("perApuracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) = True Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) = True Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) = True Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) = True Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) = True Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("cnpjSindic").Value) = True Then
            mcnpjSindic = ""
        Else
            mcnpjSindic = mDset.Fields("cnpjSindic").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpContribSind").Value) = True Then
            mtpContribSind = 0
        Else
            mtpContribSind = mDset.Fields("tpContribSind").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vlrContribSind").Value) = True Then
            mvlrContribSind = 0
        Else
            ' Unlike every other column, this value passes through CR77Lib.oLib.CR_fFormataValor
            ' before it reaches the Double field.
            mvlrContribSind = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrContribSind").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) = True Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If
        mRetorno = 0
L1:     '------------
        Exit Sub
L0:     '--
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
        ' Resume clears the error state before leaving, so a later call starts without a pending
        ' error.
        Resume L1
    End Sub
    '666666666666666666666666666666666666666666666666666666666666666666666666666666666666
    Public Sub Exclui()
        On Error GoTo L0
        Dim sSQL As String
        sSQL = "DELETE FROM ESO_S1300_CONTR_SIND_PATRON"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
        sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
        ' Example: Exportado = "S" keeps the row, while "N" or NULL deletes it. The Is Null test
        ' is needed because in SQL a NULL compared with <> is not true.
        sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        With oSQL
            If .CR_Traduz(sSQL, False) Then
                ' No connection check comes before this step; with mCnx Nothing, the call raises
                ' an error that the handler reports as Retorno 2.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2 : Exit Sub
            End If
        End With
        '------------------
        mRetorno = 0
        Exit Sub
L0:     '--
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2 : Exit Sub
    End Sub
    '777777777777777777777777777777777777777777777777777777777777777777777777777777777777
    Public Sub LeProximo()
        ' With Resume Next, a failing MoveNext (for instance on a cursor already at EOF) falls
        ' through to the EOF test instead of being shown.
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = 1 : Exit Sub
        End If
        Call mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
            Exit Sub
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Empty, and called only from New.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        ' The recordset is closed and the references dropped; the connection is not closed here.
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub
    '88888888888888888888888888888888888888888888888888888888888888888888888888888888
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo L2
        Dim sSQL As String = ""
        Dim oDset As ADODB.Recordset
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If
        '11111111111111111111111111111111111111111111111111111111111111111111
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If
        '11111111111111111111111111111111111111111111111111111111111111111111
        pnrReciboRetorno = "" : VerifExistenciaRecAnterior = False
        sSQL = "SELECT * FROM ESO_S1300_CONTR_SIND_PATRON"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        sSQL = sSQL & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
        sSQL = sSQL & " AND nrReciboRetorno Is not Null"
        ' When the database class is 1 this extra test is left out; for every other class it is
        ' added.
        If mTipoBanco <> 1 Then
            sSQL = sSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' Only the first row in this order is examined. Example: if the newest row has Exportado =
        ' E and an older one has S with a receipt, the newest row wins, and the function returns
        ' False with an empty receipt.
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
        With oSQL
            If .CR_Traduz(sSQL, False) Then
                oDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
                GoTo L1
            End If
        End With
        '----------------------
        If Not oDset.EOF Then
            If oDset.Fields("Exportado").Value = "S" Then
                ' Prefixing "" turns the field value into a String for the ByRef output.
                pnrReciboRetorno = "" & oDset.Fields("nrReciboRetorno").Value
                VerifExistenciaRecAnterior = True
            End If
        End If
L1:     '------------
        oDset = Nothing
        Exit Function
L2:     '--
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
        VerifExistenciaRecAnterior = False
        Resume L1
    End Function
    '7979797979797979797979797979797979797979797979797979797979797979797979797979797979
    Public Sub New()
        MyBase.New()
        Call Class_Initialize_VB6()
    End Sub
#Region "IDisposable_Support"

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Finalization is suppressed because the cleanup has just run.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

End Class
