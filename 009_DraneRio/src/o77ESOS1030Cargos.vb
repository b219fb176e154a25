' Reads, inserts, updates and deletes rows of table ESO_S1030_TAB_CARGO, holding one row's columns
' in properties. A caller sets BDConexao and BDClasse, fills the key properties, then reads with
' MontaSet or MontaSetID and LeProximo, calls BuscaChave before Salva, bulk-inserts with
' SalvaDireto, or deletes with Exclui. Each statement is built as text with marker prefixes,
' translated by CR77Lib.oSQL.CR_Traduz, and the text in CR_SQLGerado is executed. sMoveDados
' copies the current row into the properties. BuscaChaveHistorico fills private Hm fields that
' BuscaRegHistorico then uses as its key.
Imports VBLibrary.VB6VariantMethods

Friend Class o77ESOS1030Cargos
    Implements IDisposable

    Const ctObj As String = "o77ESOS1030Cargos"

    ''' <summary>
    ''' Both flags are set by BuscaChave, and by MontaSetID when it finds a row. Salva refuses to
    ''' run unless mBuscaChave is True, and it uses mChaveExiste to choose between INSERT and
    ''' UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean
    Private mBuscaChave As Boolean

    ''' <summary>
    ''' This is the caller's connection, passed in through BDConexao. The query methods report error
    ''' 1002 and stop when it is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' This is the open set built by MontaSet or MontaSetID and walked by LeProximo.
    ''' BuscaRegHistorico also writes to this same field and then releases it, which discards any
    ''' set opened earlier.
    ''' </summary>
    Private mDset As ADODB.Recordset
    Private mRetorno As Short

    ''' <summary>
    ''' BDConexao sets this to True. While it stays True, MontaSet returns every cargo of the
    ''' generation instead of a single row.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short

    ''' <summary>
    ''' The value is -1 from New until BDClasse is called, and every query method refuses to run
    ''' while it is -1. Types 1 and 2 make SalvaDireto buffer its statements in batches, and type 1
    ''' also wraps each batch in "Begin " … "End;".
    ''' </summary>
    Private mTipoBanco As Short

    'local variable(s) to hold property value(s)
    Private mDataGeracao As Object 'local copy
    ''' <summary>
    ''' The value is kept as Object because it holds either the recordset's date value or "" after a
    ''' null column. It is always written into SQL after an "@" marker.
    ''' </summary>
    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value

        End Set
    End Property

    ''' <summary>
    ''' Loads the row whose key was found by BuscaChaveHistorico, so that call must come first. On
    ''' success, sMoveDados overwrites every current property with that earlier row and the function
    ''' returns True. The result stays False when nothing matches or an error occurs.
    ''' </summary>
    Public Function BuscaRegHistorico() As Boolean
        On Error GoTo Trata_Erro

        Dim sSql As String = ""

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If

        ' The WHERE clause uses the Hm copies of the key, not the current properties, so the
        ' values being edited do not affect which row is found.
        sSql = "SELECT * FROM ESO_S1030_TAB_CARGO"
        sSql = sSql & " WHERE "
        '**********************************************************
        sSql = sSql & " DataGeracao = @" & HmDataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
        sSql = sSql & " AND NroFilial = %" & CStr(HmNroFilial)
        sSql = sSql & " AND CodCargo = $[" & HmCodCargo & "]"
        sSql = sSql & " AND Operacao =$[" & HmOperacao & "]"
        '**********************************************************
        With CR77Lib.oSQL

            ' Errors raised while translating or executing are not routed to Trata_Erro here.
            ' Normal error handling is restored below, before the recordset is read.
            On Error Resume Next

            ' CR_Traduz takes the marked text and, when it returns True, exposes the executable
            ' statement in CR_SQLGerado. On False, its CR_MsgErro and the generated text are shown
            ' together.
            If .CR_Traduz(sSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaRegHistorico", 0)
                GoTo TrataEOF
            End If

        End With

        On Error GoTo Trata_Erro

        ' When the set is at EOF, no property is touched and the function keeps its default False.
        If mDset.EOF = False Then
            Call sMoveDados()
            BuscaRegHistorico = True
        End If
TrataEOF:
        ' The shared field is cleared on every exit path. A later LeProximo therefore reports 1,
        ' even if MontaSet had an open set before this call.
        mDset = Nothing

        Exit Function

Trata_Erro:
        ' Any runtime error is shown, and control then falls through the same cleanup as the
        ' normal path.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaRegHistorico", 0)
        Resume TrataEOF
    End Function

    Private mHoraGeracao As String
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Private mCodEmpresa As String
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Private mNroFilial As Short
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Private mCodCargo As String
    Public Property CodCargo() As String
        Get
            CodCargo = mCodCargo
        End Get
        Set(ByVal Value As String)
            mCodCargo = Value
        End Set
    End Property

    Private mOperacao As String
    Public Property Operacao() As String
        Get
            Operacao = mOperacao
        End Get
        Set(ByVal Value As String)
            mOperacao = Value
        End Set
    End Property

    Private mIndExportacao As String
    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property

    Private mExportado As String
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property

    Private mEvento As String
    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property

    Private mversao As String
    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
        End Set
    End Property

    Private midEvento As String
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Private mtpAmb As Short
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property

    Private mprocEmi As Short
    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property

    Private mindSegmento As Short
    Public Property indSegmento() As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(ByVal Value As Short)
            mindSegmento = Value
        End Set
    End Property

    Private mverProc As String
    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property

    Private mtpInscricao As Short
    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property

    Private mnrInscricao As String
    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property

    'local variable(s) to hold property value(s)
    Private mdtIniValidade As Object 'local copy
    ''' <summary>
    ''' The validity dates are wrapped in $[ ] as text in INSERT and UPDATE. DataGeracao and dtLei,
    ''' by contrast, use the "@" marker.
    ''' </summary>
    Public Property dtIniValidade() As Object
        Get
            dtIniValidade = mdtIniValidade
        End Get
        Set(ByVal Value As Object)
            mdtIniValidade = Value

        End Set
    End Property

    'local variable(s) to hold property value(s)
    Private mdtFimValidade As Object 'local copy
    Public Property dtFimValidade() As Object
        Get
            dtFimValidade = mdtFimValidade
        End Get
        Set(ByVal Value As Object)
            mdtFimValidade = Value

        End Set
    End Property

    Private mdescCargo As String
    Public Property descCargo() As String
        Get
            descCargo = mdescCargo
        End Get
        Set(ByVal Value As String)
            mdescCargo = Value
        End Set
    End Property

    Private mCodCBO As String
    Public Property CodCBO() As String
        Get
            CodCBO = mCodCBO
        End Get
        Set(ByVal Value As String)
            mCodCBO = Value
        End Set
    End Property

    'local variable(s) to hold property value(s)
    Private mdtIniNovaValidadeAlt As Object 'local copy
    ''' <summary>
    ''' This column is written with $[ ] like the validity dates above. sMoveDados turns a null
    ''' column into "".
    ''' </summary>
    Public Property dtIniNovaValidadeAlt() As Object
        Get
            dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
        End Get
        Set(ByVal Value As Object)
            mdtIniNovaValidadeAlt = Value

        End Set
    End Property

    'local variable(s) to hold property value(s)
    Private mdtFimNovaValidadeAlt As Object 'local copy
    Public Property dtFimNovaValidadeAlt() As Object
        Get
            dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
        End Get
        Set(ByVal Value As Object)
            mdtFimNovaValidadeAlt = Value

        End Set
    End Property

    ''' <summary>
    ''' This value is written as text in INSERT and UPDATE, but no WHERE clause in this class
    ''' filters on it.
    ''' </summary>
    Private mChaveAlteracao As String
    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Counts the statements currently buffered in SqlDr by SalvaDireto. The buffer is flushed and
    ''' the count reset when it reaches 40, on pModo 9, and whenever BDConexao is set.
    ''' </summary>
    Private mControleQuebra As Integer
    ''' <summary>
    ''' This is the batch buffer of translated INSERT statements separated by ";". For database type
    ''' 1 it starts as "Begin ".
    ''' </summary>
    Private SqlDr As String
    Private macumCargo As Short
    Private mcontagemEsp As Short
    Private mdedicExcl As String
    'local variable(s) to hold property value(s)
    Private mnrLei As String 'local copy
    ''' <summary>
    ''' When this trims to "", the INSERT writes NULL instead of "@" plus the value.
    ''' </summary>
    Private mdtLei As Object 'local copy
    Private msitCargo As Short

    Private mnroRecibo As String
    Public Property nroRecibo() As String
        Get
            nroRecibo = mnroRecibo
        End Get
        Set(ByVal value As String)
            mnroRecibo = value
        End Set
    End Property

    Public Property acumCargo() As Short
        Get
            acumCargo = macumCargo
        End Get
        Set(ByVal Value As Short)
            macumCargo = Value
        End Set
    End Property
    Public Property contagemEsp() As Short
        Get
            contagemEsp = mcontagemEsp
        End Get
        Set(ByVal Value As Short)
            mcontagemEsp = Value
        End Set
    End Property
    Public Property sitCargo() As Short
        Get
            sitCargo = msitCargo
        End Get
        Set(ByVal Value As Short)
            msitCargo = Value
        End Set
    End Property

    Public Property dedicExcl() As String
        Get
            dedicExcl = mdedicExcl
        End Get
        Set(ByVal Value As String)
            mdedicExcl = Value
        End Set
    End Property
    ''' <summary>
    ''' VB identifiers are case-insensitive, so mNrLei here is the same field as mnrLei declared
    ''' above.
    ''' </summary>
    Public Property NrLei() As String
        Get
            NrLei = mNrLei
        End Get
        Set(ByVal Value As String)
            mNrLei = Value
        End Set
    End Property
    Public Property dtLei() As Object
        Get
            dtLei = mdtLei
        End Get
        Set(ByVal Value As Object)
            mdtLei = Value
        End Set
    End Property

    'Variáveis para Busca do Registro Anterior (Histórico)
    Private HmDataGeracao As Object
    ''' <summary>
    ''' BuscaChaveHistorico fills these fields. Only the six key parts are read back, by
    ''' BuscaRegHistorico; the remaining Hm values are stored and not used elsewhere in this class.
    ''' </summary>
    Private HmHoraGeracao As String
    Private HmCodEmpresa As String
    Private HmNroFilial As Short
    Private HmCodCargo As String
    Private HmOperacao As String
    Private HmacumCargo As Short
    Private HmcontagemEsp As Short
    Private HmdedicExcl As String
    Private HmnrLei As String
    Private HmdtLei As Object
    Private HmsitCargo As Short

    ''' <summary>
    ''' Setting a connection turns TotalSet back to True and empties the batch buffer. For type 1,
    ''' BDClasse must therefore be set after this property, or the next batch will lack its "Begin "
    ''' prefix.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' The connection created on this line is replaced at once by the caller's object, so
            ' the class ends up referring to the connection it was given.
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
            mControleQuebra = 0
            SqlDr = ""
        End Set
    End Property

    'Retorna se o último processamento foi executado com Sucesso
    '0=Executado com sucesso
    '1=End of File/Bof
    '2=Erro de execução
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Set this to False before MontaSet to narrow the query to one Operacao and CodCargo. Setting
    ''' BDConexao again restores True.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Any value other than -1 unblocks the query methods. Type 1 also seeds SqlDr with "Begin " so
    ''' that SalvaDireto can build a block, but this overwrites any statements already buffered.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset on the generation key (DataGeracao, HoraGeracao, CodEmpresa, NroFilial) and
    ''' loads the first row into the properties. Retorno is 1 when nothing matches and 2 on error;
    ''' otherwise sMoveDados sets it. mRetorno is not cleared at entry, so on a successful query its
    ''' value comes only from sMoveDados.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo Trata_Erro

        Dim sSql As String = ""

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

        ' Any previous set is dropped before the new one is opened, so LeProximo always walks the
        ' latest query.
        mDset = Nothing
        mDset = New ADODB.Recordset

        sSql = "SELECT * FROM ESO_S1030_TAB_CARGO"
        sSql = sSql & " WHERE "
        '**********************************************************
        sSql = sSql & " DataGeracao = @" & mDataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
        ' The global flag applies to one call only: it is cleared once used. When idEvento is
        ' empty, the flag is left set and the filter is skipped.
        If gAbrirSomenteEvento And midEvento <> "" Then
            sSql = sSql & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If
        '************************************************************************************************************
        If mTotalSet = False Then
            ' This branch narrows the set to one row by operation and cargo. The Else branch, the
            ' default after BDConexao, returns every cargo of the generation in codCargo order.
            sSql = sSql & " AND Operacao  =$[" & mOperacao & "]"
            sSql = sSql & " AND codCargo =$[" & mCodCargo & "]"
        Else
            sSql = sSql & " Order By codCargo ASC"
        End If
        '**********************************************************
        With CR77Lib.oSQL

            On Error Resume Next

            If .CR_Traduz(sSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        On Error GoTo Trata_Erro

        ' A match leaves mDset open on its first row, ready for LeProximo to continue.
        If mDset.EOF = True Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If

        Exit Sub

Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Checks whether a row exists for the full key, now including codCargo and operacao. It
    ''' records the answer in mChaveExiste and returns it. mBuscaChave becomes True only when the
    ''' query actually ran, which is the precondition Salva checks.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo Trata_Erro

        Dim sSql As String = ""

        ' Both flags are cleared first, so an early exit leaves Salva blocked instead of acting on
        ' an earlier lookup.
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

        sSql = "SELECT * FROM ESO_S1030_TAB_CARGO"
        sSql = sSql & " WHERE "
        sSql = sSql & " DataGeracao = @" & mDataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
        sSql = sSql & " AND codCargo =$[" & mCodCargo & "]"
        sSql = sSql & " AND operacao =$[" & mOperacao & "]"
        '**********************************************************
        Dim mDset As ADODB.Recordset
        ' The query uses a local recordset that shadows the field, so a set already opened by
        ' MontaSet stays positioned for LeProximo.
        With CR77Lib.oSQL
            On Error Resume Next

            If .CR_Traduz(sSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo TrataEOF
            End If

        End With

        On Error GoTo Trata_Erro

        ' Only the presence of a row is tested; its values are not copied into the properties.
        If mDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

TrataEOF:
        ' The local set is closed and released on every path that reaches this label, including
        ' the error path.
        FechaRecordset(mDset)
        mDset = Nothing

        Exit Function

Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        mBuscaChave = False
        BuscaChave = False

        Resume TrataEOF

    End Function

    ''' <summary>
    ''' Writes the current properties for the key that BuscaChave last checked. pModo 1 requests an
    ''' insert, and any other value requests an update. The result goes to Retorno: 0 on success and
    ''' 2 on any refusal or error.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Trata_Erro

        Dim sSql As String = ""

        Dim Inclusao As Short


        ' Without a prior BuscaChave, mChaveExiste cannot be trusted, so error 1024 is raised and
        ' nothing is written.
        If mBuscaChave = False Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Example: pModo 1 with no existing row gives INSERT, and pModo 2 with an existing row
        ' gives UPDATE. pModo 1 with an existing row fails with error 15, and an update with no
        ' row fails with error 45.
        If mChaveExiste = False Then
            If pModo = 1 Then
                Inclusao = 1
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
                Inclusao = 0
            End If
        End If

' The error handler jumps back to this label to rebuild the statement and run it again.
MontaSql:
        If Inclusao = 1 Then
            sSql = "INSERT INTO ESO_S1030_TAB_CARGO("

            '**********************************************************
            sSql = sSql & "DataGeracao,"
            sSql = sSql & "HoraGeracao,"
            sSql = sSql & "CodEmpresa,"
            sSql = sSql & "NroFilial,"
            sSql = sSql & "codCargo,"
            sSql = sSql & "Operacao,"
            sSql = sSql & "IndExportacao,"
            sSql = sSql & "Exportado,"
            sSql = sSql & "Evento,"
            sSql = sSql & "versao,"
            sSql = sSql & "idEvento,"
            sSql = sSql & "tpAmb,"
            sSql = sSql & "procEmi,"
            sSql = sSql & "indSegmento,"
            sSql = sSql & "verProc,"
            sSql = sSql & "tpInscricao,"
            sSql = sSql & "nrInscricao,"
            sSql = sSql & "dtIniValidade,"
            sSql = sSql & "dtFimValidade,"
            sSql = sSql & "descCargo,"
            sSql = sSql & "codCBO,"
            sSql = sSql & "acumCargo,"
            sSql = sSql & "contagemEsp,"
            sSql = sSql & "dedicExcl,"
            sSql = sSql & "nrLei,"
            sSql = sSql & "dtLei,"
            sSql = sSql & "sitCargo,"
            sSql = sSql & "nroRecibo,"
            sSql = sSql & "dtIniNovaValidadeAlt,"
            sSql = sSql & "dtFimNovaValidadeAlt,"
            sSql = sSql & "ChaveAlteracao)"
            sSql = sSql & " VALUES ("
            '**********************************************************
            If CStr(Trim(CStr(mDataGeracao))) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mDataGeracao & ","
            End If

            ' Text values are wrapped in $[ ] and Short values are prefixed with %. CR_Traduz
            ' turns these markers into the executable statement.
            sSql = sSql & "$[" & mHoraGeracao & "],"
            sSql = sSql & "$[" & mCodEmpresa & "],"
            sSql = sSql & "%" & CStr(mNroFilial) & ","
            sSql = sSql & "$[" & mCodCargo & "],"
            sSql = sSql & "$[" & mOperacao & "],"
            sSql = sSql & "$[" & mIndExportacao & "],"
            sSql = sSql & "$[" & mExportado & "],"
            sSql = sSql & "$[" & mEvento & "],"
            sSql = sSql & "$[" & mversao & "],"
            sSql = sSql & "$[" & midEvento & "],"
            sSql = sSql & "%" & CStr(mtpAmb) & ","
            sSql = sSql & "%" & CStr(mprocEmi) & ","
            sSql = sSql & "%" & CStr(mindSegmento) & ","
            sSql = sSql & "$[" & mverProc & "],"
            sSql = sSql & "%" & CStr(mtpInscricao) & ","
            sSql = sSql & "$[" & mnrInscricao & "],"
            sSql = sSql & "$[" & mdtIniValidade & "],"
            sSql = sSql & "$[" & mdtFimValidade & "],"
            sSql = sSql & "$[" & mdescCargo & "],"
            sSql = sSql & "$[" & mCodCBO & "],"
            sSql = sSql & "%" & CStr(macumCargo) & ","
            sSql = sSql & "%" & CStr(mcontagemEsp) & ","
            sSql = sSql & "$[" & mdedicExcl & "],"
            sSql = sSql & "$[" & mnrLei & "],"
            '**********************************************************
            If CStr(Trim(CStr(mdtLei))) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mdtLei & ","
            End If
            sSql = sSql & "%" & CStr(msitCargo) & ","
            sSql = sSql & "$[" & mnroRecibo & "],"
            sSql = sSql & "$[" & mdtIniNovaValidadeAlt & "],"
            sSql = sSql & "$[" & mdtFimNovaValidadeAlt & "],"
            sSql = sSql & "$[" & mChaveAlteracao & "])"

        Else

            ' The five key columns are not in the SET list. They appear only in the WHERE clause,
            ' so an update never moves a row to another key.
            sSql = "UPDATE ESO_S1030_TAB_CARGO SET "
            sSql = sSql & "Operacao =$[" & mOperacao & "],"
            sSql = sSql & "IndExportacao =$[" & mIndExportacao & "],"
            sSql = sSql & "Exportado =$[" & mExportado & "],"
            sSql = sSql & "Evento =$[" & mEvento & "],"
            sSql = sSql & "versao =$[" & mversao & "],"
            sSql = sSql & "idEvento =$[" & midEvento & "],"
            sSql = sSql & "tpAmb = %" & CStr(mtpAmb) & ","
            sSql = sSql & "procEmi = %" & CStr(mprocEmi) & ","
            sSql = sSql & "indSegmento = %" & CStr(mindSegmento) & ","
            sSql = sSql & "verProc =$[" & mverProc & "],"
            sSql = sSql & "tpInscricao = %" & CStr(mtpInscricao) & ","
            sSql = sSql & "nrInscricao =$[" & mnrInscricao & "],"
            sSql = sSql & "dtIniValidade = $[" & mdtIniValidade & "],"
            sSql = sSql & "dtFimValidade = $[" & mdtFimValidade & "],"
            sSql = sSql & "descCargo =$[" & mdescCargo & "],"
            sSql = sSql & "codCBO =$[" & mCodCBO & "],"
            sSql = sSql & "nroRecibo =$[" & mnroRecibo & "],"
            sSql = sSql & "dedicExcl =$[" & mdedicExcl & "],"
            sSql = sSql & "nrLei =$[" & mnrLei & "],"
            sSql = sSql & "acumCargo = %" & CStr(macumCargo) & ","
            sSql = sSql & "contagemEsp = %" & CStr(mcontagemEsp) & ","
            sSql = sSql & "sitCargo = %" & CStr(msitCargo) & ","
            sSql = sSql & " dtLei = @" & mdtLei & ","
            sSql = sSql & "dtIniNovaValidadeAlt = $[" & mdtIniNovaValidadeAlt & "],"
            sSql = sSql & "dtFimNovaValidadeAlt = $[" & mdtFimNovaValidadeAlt & "],"
            sSql = sSql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            sSql = sSql & " WHERE "
            '**********************************************************
            sSql = sSql & " DataGeracao = @" & mDataGeracao
            sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
            sSql = sSql & " AND codCargo =$[" & mCodCargo & "]"
            sSql = sSql & " AND operacao =$[" & mOperacao & "]"
            '**********************************************************
        End If

        With CR77Lib.oSQL
            On Error Resume Next

            ' Translation runs under Resume Next, but the handler is re-armed before Execute.
            ' Database errors therefore reach Trata_Erro and can be retried.
            If .CR_Traduz(sSql, False) Then
                On Error GoTo Trata_Erro
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                GoTo TrataEOF
            End If

        End With

        On Error GoTo Trata_Erro

        ' Retorno is 0 only once Execute has returned without raising an error.
        mRetorno = 0

TrataEOF:
        Exit Sub

Trata_Erro:
        ' When CR_ExibeErros returns 4, the statement is rebuilt and executed again from MontaSql.
        ' Any other answer leaves Retorno at 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaSql
        End If

        mRetorno = 2
        Resume TrataEOF

    End Sub
    ''' <summary>
    ''' Inserts the current properties without calling BuscaChave. For database types 1 and 2 it
    ''' buffers the statements and sends them in batches of 40. Callers must finish with pModo 9 to
    ''' send any remainder, or those buffered rows are never written.
    ''' </summary>
    Public Sub SalvaDireto(ByVal pModo As Short)
        On Error GoTo Trata_Erro

        Dim sSql As String = ""
        Dim Inclusao As Short
        Dim Lote As Boolean

        ' pModo 9 only flushes the buffer; it adds no row of its own.
        If pModo = 9 Then
            If mTipoBanco = 1 Or mTipoBanco = 2 Then
                '########### Efetua o ultimo pedaco do lote ##########################
                If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
                    If mTipoBanco = 1 Then
                        SqlDr = SqlDr & "End;"
                    End If
                    mCnx.Execute(SqlDr, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
                End If
                ' The buffer and counter are reset to the same state as after a full batch, ready
                ' for the next series.
                mRetorno = 0
                SqlDr = ""
                If mTipoBanco = 1 Then
                    SqlDr = "Begin "
                End If
                mControleQuebra = 0
                '##########################################################################################
            Else
                ' The other database types never buffer anything, so only the state is reset.
                mRetorno = 0
                SqlDr = ""
                mControleQuebra = 0
            End If
            Exit Sub
        End If

        ' This path always inserts. A duplicate key surfaces as a database error in the handler.
        Inclusao = 1

MontaSql:
        '####### Monta lote de instruções para o Oracle       ##################
        If Inclusao = 1 Then
            sSql = "INSERT INTO ESO_S1030_TAB_CARGO("

            '**********************************************************
            sSql = sSql & "DataGeracao,"
            sSql = sSql & "HoraGeracao,"
            sSql = sSql & "CodEmpresa,"
            sSql = sSql & "NroFilial,"
            sSql = sSql & "codCargo,"
            sSql = sSql & "Operacao,"
            sSql = sSql & "IndExportacao,"
            sSql = sSql & "Exportado,"
            sSql = sSql & "Evento,"
            sSql = sSql & "versao,"
            sSql = sSql & "idEvento,"
            sSql = sSql & "tpAmb,"
            sSql = sSql & "procEmi,"
            sSql = sSql & "indSegmento,"
            sSql = sSql & "verProc,"
            sSql = sSql & "tpInscricao,"
            sSql = sSql & "nrInscricao,"
            sSql = sSql & "dtIniValidade,"
            sSql = sSql & "dtFimValidade,"
            sSql = sSql & "descCargo,"
            sSql = sSql & "codCBO,"
            sSql = sSql & "acumCargo,"
            sSql = sSql & "contagemEsp,"
            sSql = sSql & "dedicExcl,"
            sSql = sSql & "nrLei,"
            sSql = sSql & "dtLei,"
            sSql = sSql & "sitCargo,"
            sSql = sSql & "nroRecibo,"
            sSql = sSql & "dtIniNovaValidadeAlt,"
            sSql = sSql & "dtFimNovaValidadeAlt,"
            sSql = sSql & "ChaveAlteracao)"
            sSql = sSql & " VALUES ("
            '**********************************************************
            If CStr(Trim(CStr(mDataGeracao))) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mDataGeracao & ","
            End If

            sSql = sSql & "$[" & mHoraGeracao & "],"
            sSql = sSql & "$[" & mCodEmpresa & "],"
            sSql = sSql & "%" & CStr(mNroFilial) & ","
            sSql = sSql & "$[" & mCodCargo & "],"
            sSql = sSql & "$[" & mOperacao & "],"
            sSql = sSql & "$[" & mIndExportacao & "],"
            sSql = sSql & "$[" & mExportado & "],"
            sSql = sSql & "$[" & mEvento & "],"
            sSql = sSql & "$[" & mversao & "],"
            sSql = sSql & "$[" & midEvento & "],"
            sSql = sSql & "%" & CStr(mtpAmb) & ","
            sSql = sSql & "%" & CStr(mprocEmi) & ","
            sSql = sSql & "%" & CStr(mindSegmento) & ","
            sSql = sSql & "$[" & mverProc & "],"
            sSql = sSql & "%" & CStr(mtpInscricao) & ","
            sSql = sSql & "$[" & mnrInscricao & "],"
            sSql = sSql & "$[" & mdtIniValidade & "],"
            sSql = sSql & "$[" & mdtFimValidade & "],"
            sSql = sSql & "$[" & mdescCargo & "],"
            sSql = sSql & "$[" & mCodCBO & "],"
            sSql = sSql & "%" & CStr(macumCargo) & ","
            sSql = sSql & "%" & CStr(mcontagemEsp) & ","
            sSql = sSql & "$[" & mdedicExcl & "],"
            sSql = sSql & "$[" & mnrLei & "],"
            '**********************************************************
            If CStr(Trim(CStr(mdtLei))) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mdtLei & ","
            End If
            sSql = sSql & "%" & CStr(msitCargo) & ","
            sSql = sSql & "$[" & mnroRecibo & "],"
            sSql = sSql & "$[" & mdtIniNovaValidadeAlt & "],"
            sSql = sSql & "$[" & mdtFimNovaValidadeAlt & "],"
            sSql = sSql & "$[" & mChaveAlteracao & "])"

        End If

        ' Types other than 1 and 2 translate and execute each row immediately, with no buffering.
        If mTipoBanco <> 1 And mTipoBanco <> 2 Then  '################ os bancos ORACLE usam a estrutura de lote #############
            With CR77Lib.oSQL
                If .CR_Traduz(sSql, False) Then
                    mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            mRetorno = 0
            Exit Sub
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) Then
                ' Only the translated text is buffered, so the batch sent later can be executed
                ' directly without calling CR_Traduz again.
                SqlDr = SqlDr & .CR_SQLGerado
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        '########### Grava as instruções da variavel sSql na cache SqlDR que esta sendo carregada
        mControleQuebra = mControleQuebra + 1
        ' Example: on the 40th buffered row, mControleQuebra becomes 40, the test fails, and the
        ' batch is sent. Calls 1 to 39 only append ";" and return 0.
        If (mControleQuebra < 40) Then
            SqlDr = SqlDr & ";"
            mRetorno = 0
            GoTo TrataEOF
        End If

        ' For type 1 the batch reads "Begin INSERT…;INSERT…;End;". For type 2 it is the same
        ' sequence of statements without the wrapper.
        SqlDr = SqlDr & ";"

        If mTipoBanco = 1 Then
            SqlDr = SqlDr & "End;"
        End If

        ' The Lote flag tells the handler that the failure came from the batch Execute. A retry
        ' then resends the same buffer instead of rebuilding a row.
        Lote = True
ExecutaLote:
        mCnx.Execute(SqlDr, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
        Lote = False

        ' After a successful send, the buffer is reseeded exactly as after a pModo 9 flush.
        SqlDr = ""
        If mTipoBanco = 1 Then
            SqlDr = "Begin "
        End If
        mControleQuebra = 0

        mRetorno = 0

TrataEOF:
        Exit Sub

Trata_Erro:
        ' A return of 4 retries either the batch send or the current row's build. Any other answer
        ' ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            If Lote Then
                Resume ExecutaLote
            End If
            Resume MontaSql
        End If

        ' When a batch send fails and is not retried, every buffered row in it is discarded along
        ' with the buffer.
        If Lote Then
            Lote = False
            SqlDr = ""
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
            mControleQuebra = 0
        End If
        mRetorno = 2
        Resume TrataEOF

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into every property and sets Retorno to 0. Retorno is 1 when
    ''' there is no set or it is at EOF, and 2 when a conversion or field access fails.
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

        '**********************************************************
        If IsNull6(mDset.Fields("DataGeracao").Value) Then
            ' A null column becomes "" for text and Object fields and 0 for Short fields. A later
            ' Salva therefore writes these defaults back, with an empty DataGeracao or dtLei
            ' written as NULL on insert.
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' The field value is narrowed to Short. A value outside -32768 to 32767 raises an
            ' overflow, which ends in Trata_Erro with Retorno 2.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If IsNull6(mDset.Fields("CodCargo").Value) Then
            mCodCargo = ""
        Else
            mCodCargo = mDset.Fields("CodCargo").Value
        End If
        If IsNull6(mDset.Fields("Operacao").Value) Then
            mOperacao = ""
        Else
            mOperacao = mDset.Fields("Operacao").Value
        End If
        If IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        If IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        If IsNull6(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = mDset.Fields("versao").Value
        End If
        If IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If
        If IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If IsNull6(mDset.Fields("indSegmento").Value) Then
            mindSegmento = 0
        Else
            mindSegmento = mDset.Fields("indSegmento").Value
        End If
        If IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        If IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If IsNull6(mDset.Fields("dtIniValidade").Value) Then
            mdtIniValidade = ""
        Else
            mdtIniValidade = mDset.Fields("dtIniValidade").Value
        End If
        If IsNull6(mDset.Fields("dtFimValidade").Value) Then
            mdtFimValidade = ""
        Else
            mdtFimValidade = mDset.Fields("dtFimValidade").Value
        End If
        If IsNull6(mDset.Fields("descCargo").Value) Then
            mdescCargo = ""
        Else
            mdescCargo = mDset.Fields("descCargo").Value
        End If
        If IsNull6(mDset.Fields("CodCBO").Value) Then
            mCodCBO = ""
        Else
            mCodCBO = mDset.Fields("CodCBO").Value
        End If
        If IsNull6(mDset.Fields("dtIniNovaValidadeAlt").Value) Then
            mdtIniNovaValidadeAlt = ""
        Else
            mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
        End If
        If IsNull6(mDset.Fields("dtFimNovaValidadeAlt").Value) Then
            mdtFimNovaValidadeAlt = ""
        Else
            mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
        End If
        If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If
        If IsNull6(mDset.Fields("nroRecibo").Value) Then
            mnroRecibo = ""
        Else
            mnroRecibo = mDset.Fields("nroRecibo").Value
        End If
        '*******************************
        If IsNull6(mDset.Fields("dedicExcl").Value) Then
            mdedicExcl = ""
        Else
            mdedicExcl = mDset.Fields("dedicExcl").Value
        End If
        If IsNull6(mDset.Fields("dtLei").Value) Then
            mdtLei = ""
        Else
            mdtLei = mDset.Fields("dtLei").Value
        End If
        If IsNull6(mDset.Fields("nrLei").Value) Then
            mnrLei = ""
        Else
            mnrLei = mDset.Fields("nrLei").Value
        End If

        If IsNull6(mDset.Fields("acumCargo").Value) Then
            macumCargo = 0
        Else
            macumCargo = mDset.Fields("acumCargo").Value
        End If
        If IsNull6(mDset.Fields("contagemEsp").Value) Then
            mcontagemEsp = 0
        Else
            mcontagemEsp = mDset.Fields("contagemEsp").Value
        End If
        If IsNull6(mDset.Fields("sitCargo").Value) Then
            msitCargo = 0
        Else
            msitCargo = mDset.Fields("sitCargo").Value
        End If
        '*******************************

        '**********************************************************
        mRetorno = 0
        Exit Sub
Trata_Erro:
        ' The properties copied before the failing column keep their new values, while the rest
        ' keep the previous row's values.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes rows of the current generation for CodEmpresa, and leaves rows whose Exportado is
    ''' "S" or "E". Retorno is 0 on success and 2 on a translation or execution error.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Trata_Erro

        Dim sSql As String = ""

        sSql = "DELETE FROM ESO_S1030_TAB_CARGO"
        sSql = sSql & " WHERE "
        '**********************************************************
        sSql = sSql & " DataGeracao = @" & mDataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        '###############################################################################
        '#   Não deleta eventos já exportados                                          #
        sSql = sSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        '###############################################################################

        If mNroFilial <> 0 Then
            ' The branch and cargo filter is added only when NroFilial is nonzero. With NroFilial
            ' 0, every unexported row of the generation for that company is deleted, whatever its
            ' branch or cargo.
            sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
            sSql = sSql & " AND codCargo =$[" & mCodCargo & "]"
        End If
        '**********************************************************
        With CR77Lib.oSQL

            ' Translation runs under Resume Next, and the handler is restored before Execute so
            ' that delete errors reach Trata_Erro.
            On Error Resume Next

            If .CR_Traduz(sSql, False) Then
                On Error GoTo Trata_Erro
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        On Error GoTo Trata_Erro

        mRetorno = 0
        Exit Sub

Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances the set opened by MontaSet or MontaSetID and loads the next row. Retorno is 1 when
    ''' there is no set or the end is reached. Errors here are suppressed instead of shown.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' The first row was already loaded by the opening method, so the cursor moves before any
        ' read.
        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

    End Sub

    ''' <summary>
    ''' This hook is empty; New calls it last.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Dispose runs this routine. Errors are ignored so that teardown always completes.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        '####################################################
        '# Libera variaveis e destroi os objetos
        FechaRecordset(mDset)
        mDset = Nothing
        ' Only this object's reference is dropped. The connection itself belongs to the caller
        ' that passed it to BDConexao.
        mCnx = Nothing
        '####################################################
    End Sub

    ''' <summary>
    ''' Finds the most recent row that was exported with Operacao "I" for the current company,
    ''' branch and cargo, in the environment held in gTipoAmbAtualeSocial, and that has a receipt
    ''' number. It stores that row's key and some columns in the Hm fields and returns True.
    ''' BuscaRegHistorico then reloads the full row from that key.
    ''' </summary>
    Public Function BuscaChaveHistorico() As Boolean
        On Error GoTo Trata_Erro

        Dim sSql As String = ""

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        sSql = "SELECT * FROM ESO_S1030_TAB_CARGO"
        sSql = sSql & " WHERE "
        '**********************************************************
        sSql = sSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
        sSql = sSql & " AND codCargo =$[" & mCodCargo & "]"
        sSql = sSql & " AND Operacao = $[I]"
        sSql = sSql & " AND Exportado = $[S]"
        sSql = sSql & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
        sSql = sSql & " AND nroRecibo Is not Null"

        If mTipoBanco <> 1 Then
            ' For database types other than 1, rows whose nroRecibo equals "@@" are also excluded.
            sSql = sSql & " AND nroRecibo <> $[@@] "
        End If

        'Descending (Decrescente) ou Ascending (Crescente)
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        '**********************************************************
        Dim mDset As ADODB.Recordset
        ' A local recordset is used here, so the field set walked by LeProximo is untouched.
        With CR77Lib.oSQL

            On Error Resume Next

            If .CR_Traduz(sSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChaveHistorico", 0)
                GoTo TrataEOF
            End If

        End With

        On Error GoTo Trata_Erro

        ' The key parts are cleared before reading, so after a miss BuscaRegHistorico searches an
        ' empty key instead of the previous match.
        HmDataGeracao = ""
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmNroFilial = 0
        HmCodCargo = ""
        HmOperacao = ""

        ' With ORDER BY DESC, the first row is the newest by DataGeracao and then HoraGeracao.
        ' Only that row is read.
        If mDset.EOF = False Then
            BuscaChaveHistorico = True
            '**********************************************************
            If IsNull6(mDset.Fields("DataGeracao").Value) Then
                HmDataGeracao = ""
            Else
                HmDataGeracao = mDset.Fields("DataGeracao").Value
            End If
            If IsNull6(mDset.Fields("HoraGeracao").Value) Then
                HmHoraGeracao = ""
            Else
                HmHoraGeracao = mDset.Fields("HoraGeracao").Value
            End If
            If IsNull6(mDset.Fields("CodEmpresa").Value) Then
                HmCodEmpresa = ""
            Else
                HmCodEmpresa = mDset.Fields("CodEmpresa").Value
            End If
            If IsNull6(mDset.Fields("NroFilial").Value) Then
                HmNroFilial = 0
            Else
                HmNroFilial = mDset.Fields("NroFilial").Value
            End If
            If IsNull6(mDset.Fields("CodCargo").Value) Then
                HmCodCargo = ""
            Else
                HmCodCargo = mDset.Fields("CodCargo").Value
            End If
            If IsNull6(mDset.Fields("Operacao").Value) Then
                HmOperacao = ""
            Else
                HmOperacao = mDset.Fields("Operacao").Value
            End If

            '#######################################################
            If IsNull6(mDset.Fields("dedicExcl").Value) Then
                ' These non-key Hm values are assigned only when a row is found, so after a miss
                ' they keep whatever an earlier call stored.
                HmdedicExcl = ""
            Else
                HmdedicExcl = mDset.Fields("dedicExcl").Value
            End If
            If IsNull6(mDset.Fields("dtLei").Value) Then
                HmdtLei = ""
            Else
                HmdtLei = mDset.Fields("dtLei").Value
            End If
            If IsNull6(mDset.Fields("nrLei").Value) Then
                HmnrLei = ""
            Else
                HmnrLei = mDset.Fields("nrLei").Value
            End If

            If IsNull6(mDset.Fields("acumCargo").Value) Then
                HmacumCargo = 0
            Else
                HmacumCargo = mDset.Fields("acumCargo").Value
            End If
            If IsNull6(mDset.Fields("contagemEsp").Value) Then
                HmcontagemEsp = 0
            Else
                HmcontagemEsp = mDset.Fields("contagemEsp").Value
            End If
            If IsNull6(mDset.Fields("sitCargo").Value) Then
                HmsitCargo = 0
            Else
                HmsitCargo = mDset.Fields("sitCargo").Value
            End If

            '**********************************************************
        End If
TrataEOF:
        ' The local set is released on every exit, and the Hm fields keep what was read.
        mDset = Nothing

        Exit Function

Trata_Erro:
        ' After the error is shown, control jumps to cleanup and the function returns False.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChaveHistorico", 0)
        Resume TrataEOF
        Resume

    End Function
    ''' <summary>
    ''' Opens mDset on every row with the current idEvento and loads the first one. When a row is
    ''' found, it also sets the lookup flags so that Salva(1) can be called without BuscaChave.
    ''' </summary>
    Public Sub MontaSetID()
        On Error GoTo Trata_Erro

        Dim sSql As String = ""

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

        mDset = Nothing
        mDset = New ADODB.Recordset

        sSql = "SELECT * FROM ESO_S1030_TAB_CARGO"
        ' Only idEvento filters this query; the generation key properties are ignored.
        sSql = sSql & " WHERE Idevento =$[" & midEvento & "]"
        sSql = sSql & " Order By Idevento ASC"
        '**********************************************************
        With CR77Lib.oSQL

            On Error Resume Next

            If .CR_Traduz(sSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        On Error GoTo Trata_Erro

        ' On a miss, mChaveExiste becomes True and mBuscaChave keeps its earlier value, so a
        ' following Salva(1) either fails the lookup check or reports an existing key.
        If mDset.EOF = True Then
            mChaveExiste = True
            mRetorno = 1
        Else
            ' False on purpose: the screens' collective save copies the found row as a new event with Salva(1).
            mChaveExiste = False
            mBuscaChave = True
            ' The found row overwrites all properties, including the key. A following Salva(1)
            ' therefore inserts under that same key unless the caller changes it first.
            Call sMoveDados()
        End If

        Exit Sub

Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Strings start as "", but the Object fields such as DataGeracao and dtLei start as Nothing.
    ''' mTipoBanco starts at -1, which blocks queries until BDClasse is set.
    ''' </summary>
    Public Sub New()
        mChaveExiste = False
        mBuscaChave = False

        mCnx = Nothing
        mDset = Nothing

        mTipoBanco = -1

        mHoraGeracao = ""
        mCodEmpresa = ""
        mCodCargo = ""
        mOperacao = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        midEvento = ""
        mverProc = ""
        mnrInscricao = ""
        mdescCargo = ""
        mCodCBO = ""
        mChaveAlteracao = ""
        SqlDr = ""
        mdedicExcl = ""
        mnrLei = ""
        mnroRecibo = ""


        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmCodCargo = ""
        HmOperacao = ""
        HmdedicExcl = ""
        HmnrLei = ""

        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs the teardown routine once and suppresses finalization, since this class defines no
    ''' finalizer work beyond this call.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not consulted. Both paths run the same teardown, which closes the open
    ''' set and drops the connection reference.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
