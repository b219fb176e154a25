' Maps rows of the ESO_S1060_TAB_AMB_TRABALHO table to one in-memory record and back, through an
' ADO connection that the caller supplies. Callers set BDConexao and BDClasse first. Each query
' then builds portable SQL with $[text], %number and @date markers, passes it to oSQL.CR_Traduz
' and executes only the translated text from CR_SQLGerado. MontaSet, MontaSetID and
' BuscaRegHistorico open a recordset in mDset and copy its current row into the m fields through
' sMoveDados, and LeProximo walks the remaining rows. BuscaChave or MontaSetID must run before
' Salva, because the existence flags they leave decide between INSERT and UPDATE.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary


Friend Class o77EsoS1060AmbTrab
    Implements IDisposable

    Const ctObj As String = "o77EsoS1060AmbTrab"

    ''' <summary>
    ''' mChaveExiste records whether the last lookup found the full key, and mBuscaChave records
    ''' that such a lookup completed. Both are set by BuscaChave and MontaSetID. Salva refuses to
    ''' write unless mBuscaChave is True, and it uses mChaveExiste to choose between INSERT and
    ''' UPDATE.
    ''' </summary>
    Dim mChaveExiste As Boolean = False
    Dim mBuscaChave As Boolean = False
    ''' <summary>
    ''' This is the caller's connection, set through BDConexao. Class_Terminate_VB6 only drops this
    ''' reference and does not close the connection.
    ''' </summary>
    Dim mCnx As Connection = Nothing
    ''' <summary>
    ''' Holds the open result of MontaSet, MontaSetID or BuscaRegHistorico. sMoveDados copies from
    ''' its current row and LeProximo advances it.
    ''' </summary>
    Dim mDset As Recordset = Nothing
    ''' <summary>
    ''' The Sub methods use this code: 0 after a row was copied or a write succeeded, 1 when a set
    ''' is empty or exhausted, 2 on any error. It is not cleared at the start of a call, so a method
    ''' that exits without setting it leaves the previous value.
    ''' </summary>
    Dim mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet returns every row of the generation (date, time, company and branch)
    ''' instead of narrowing to one ambient key. The BDConexao setter also sets it to True.
    ''' </summary>
    Dim mTotalSet As Boolean
    Dim mOrdemSet As Short
    ''' <summary>
    ''' A value of -1 means BDClasse was never assigned. While it stays -1, the lookup and set
    ''' methods stop with error 1020. A value of 1 drops the extra nroRecibo condition in
    ''' BuscaChaveHistorico.
    ''' </summary>
    Dim mTipoBanco As Short = -1

    'Inicializacao de Propriedades com String
    Dim mDataGeracao As Object
    Dim mHoraGeracao As String = ""
    Dim mCodEmpresa As String = ""
    Dim mNroFilial As Short
    ''' <summary>
    ''' These fields mirror the table's columns. Strings default to "" and Shorts to 0, which are
    ''' also the values sMoveDados stores for null columns, so a fresh object and a row of nulls
    ''' look the same. mDescrAmbiente is kept as one string but stored across four columns.
    ''' </summary>
    Dim mCodAmbiente As String = "",
    mIdentAmbiente As String = "",
    mOperacao As String = "",
    mIndExportacao As String = "",
    mExportado As String = "",
    mEvento As String = "",
    mversao As String = "",
    midEvento As String = "",
    mtpAmb As Short,
    mprocEmi As Short,
    mverProc As String = "",
    mtpInscricao As Short,
    mnrInscricao As String = "",
    mdtIniValidade As String = "",
    mdtFimValidade As String = "",
    mtpInscAmbiente As Short,
    mnrInscAmbiente As String = "",
    mDescrAmbiente As String = "",
    mlocalAmbiente As Short,
    mcodFatorRisco As String = "",
    mUtilizaEPC As Short,
    mCodGrupoRisco As Short,
    mCodRisco As Short,
    mDenominacaoRisco As String = "",
    mnroRecibo As String = "",
    mdtIniNovaValidadeAlt As String = "",
    mdtFimNovaValidadeAlt As String = "",
    mChaveAlteracao As String = ""

    'Histórico - Campos da chave primária
    Dim HmDataGeracao As Object
    ''' <summary>
    ''' These fields hold the key of the row found by BuscaChaveHistorico, with HmDataGeracao
    ''' declared just above. BuscaRegHistorico reads HmDataGeracao, HmHoraGeracao and HmOperacao
    ''' from here, so BuscaChaveHistorico must run first.
    ''' </summary>
    Dim HmHoraGeracao As String = ""
    Dim HmCodEmpresa As String = ""
    Dim HmNroFilial As Short
    Dim HmCodAmbiente As String = "",
    HmIdentAmbiente As String = "",
    HmOperacao As String = ""

    ''' <summary>
    ''' Declared as Object because it carries either the date value read from the table or "" for a
    ''' null column. Salva inserts NULL when its trimmed text is empty, and the WHERE clauses splice
    ''' it in after the @ marker.
    ''' </summary>
    Public Property DataGeracao() As Object
        Get
            Return mDataGeracao
        End Get
        Set(ByVal pData As Object)
            mDataGeracao = pData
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

    Public Property CodAmbiente() As String
        Get
            CodAmbiente = mCodAmbiente
        End Get
        Set(ByVal Value As String)
            mCodAmbiente = Value
        End Set
    End Property

    Public Property IdentAmbiente() As String
        Get
            IdentAmbiente = mIdentAmbiente
        End Get
        Set(ByVal Value As String)
            mIdentAmbiente = Value
        End Set
    End Property

    Public Property Operacao() As String
        Get
            Operacao = mOperacao
        End Get
        Set(ByVal Value As String)
            mOperacao = Value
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

    Public Property dtIniValidade() As String
        Get
            dtIniValidade = mdtIniValidade
        End Get
        Set(ByVal Value As String)
            mdtIniValidade = Value
        End Set
    End Property

    Public Property dtFimValidade() As String
        Get
            dtFimValidade = mdtFimValidade
        End Get
        Set(ByVal Value As String)
            mdtFimValidade = Value
        End Set
    End Property

    Public Property tpInscAmbiente() As Short
        Get
            tpInscAmbiente = mtpInscAmbiente
        End Get
        Set(ByVal Value As Short)
            mtpInscAmbiente = Value
        End Set
    End Property

    Public Property nrInscAmbiente() As String
        Get
            nrInscAmbiente = mnrInscAmbiente
        End Get
        Set(ByVal Value As String)
            mnrInscAmbiente = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the first 1000 characters survive a save. Salva splits the text into four columns of
    ''' 250 characters each, and sMoveDados joins them back together.
    ''' </summary>
    Public Property DescrAmbiente() As String
        Get
            DescrAmbiente = mDescrAmbiente
        End Get
        Set(ByVal Value As String)
            mDescrAmbiente = Value
        End Set
    End Property

    Public Property LocalAmbiente() As Short
        Get
            LocalAmbiente = mlocalAmbiente
        End Get
        Set(ByVal Value As Short)
            mlocalAmbiente = Value
        End Set
    End Property

    Public Property codFatorRisco() As String
        Get
            codFatorRisco = mcodFatorRisco
        End Get
        Set(ByVal Value As String)
            mcodFatorRisco = Value
        End Set
    End Property

    Public Property UtilizaEPC() As Short
        Get
            UtilizaEPC = mUtilizaEPC
        End Get
        Set(ByVal Value As Short)
            mUtilizaEPC = Value
        End Set
    End Property

    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = mCodGrupoRisco
        End Get
        Set(ByVal Value As Short)
            mCodGrupoRisco = Value
        End Set
    End Property

    Public Property CodRisco() As Short
        Get
            CodRisco = mCodRisco
        End Get
        Set(ByVal Value As Short)
            mCodRisco = Value
        End Set
    End Property

    Public Property DenominacaoRisco() As String
        Get
            DenominacaoRisco = mDenominacaoRisco
        End Get
        Set(ByVal Value As String)
            mDenominacaoRisco = Value
        End Set
    End Property

    ''' <summary>
    ''' Finds the most recent row for the current company, branch and ambient key that has Operacao
    ''' I, Exportado S, a tpAmb equal to the global gTipoAmbAtualeSocial, and a filled nroRecibo. It
    ''' stores that row's key in the Hm fields. It returns True only when such a row exists; guard
    ''' failures, translation failures, errors and empty results all leave the default False. A
    ''' local recordset is used, so mDset and the m fields are not touched.
    ''' </summary>
    Public Function BuscaChaveHistorico() As Boolean
        On Error GoTo Erro_Renamed
        Dim w As Short
        Dim sSQL As String = ""

        'Verifica se a conexao foi aberta
        If mCnx Is Nothing Then
            w = oErr.CR_ExibeErros(1002, , vbCritical, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        'Verifica se BDClasse foi inicializado
        If mTipoBanco = -1 Then
            w = oErr.CR_ExibeErros(1020, , vbCritical, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        'Procura pela chave recebida como parametro
        sSQL = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
        sSQL = sSQL & " WHERE "
        ' The $[...] marker wraps text values and % precedes numeric ones. The marked SQL is only
        ' run after CR_Traduz accepts it.
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial
        sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        sSQL = sSQL & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
        sSQL = sSQL & " AND Operacao = $[I]"
        sSQL = sSQL & " AND Exportado = $[S]"
        sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        sSQL = sSQL & " AND nroRecibo Is not Null"
        ' The inequality on nroRecibo is added only when mTipoBanco is not 1. With a value of 1,
        ' only the null check applies.
        If mTipoBanco <> 1 Then
            sSQL = sSQL & " AND nroRecibo <> $[@@] "
        End If
        ' The descending order puts the newest generation first. Only that first row is read, so
        ' older matches are ignored.
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        'Traduz a instrucao SQL
        Dim rsHistorico As Recordset
        With oSQL
            If .CR_Traduz(sSQL) Then
                rsHistorico = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: BuscaChaveHistorico")
                GoTo Fim
            End If
        End With

        'Atribui as propriedades a partir dos campos da tabela
        HmDataGeracao = ""
        ' The Hm fields are cleared before the read so that a search that finds nothing does not
        ' leave an earlier result for BuscaRegHistorico.
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmNroFilial = 0
        HmCodAmbiente = ""
        HmIdentAmbiente = ""
        HmOperacao = ""
        ' Only the seven key columns are copied here; the rest of the row is loaded later by
        ' BuscaRegHistorico.
        If Not rsHistorico.EOF Then
            If VB6VariantMethods.IsNull6(rsHistorico.Fields("DataGeracao").Value) Then HmDataGeracao = "" Else HmDataGeracao = rsHistorico.Fields("DataGeracao").Value
            If VB6VariantMethods.IsNull6(rsHistorico.Fields("HoraGeracao").Value) Then HmHoraGeracao = "" Else HmHoraGeracao = rsHistorico.Fields("HoraGeracao").Value
            If VB6VariantMethods.IsNull6(rsHistorico.Fields("CodEmpresa").Value) Then HmCodEmpresa = "" Else HmCodEmpresa = rsHistorico.Fields("CodEmpresa").Value
            If VB6VariantMethods.IsNull6(rsHistorico.Fields("NroFilial").Value) Then HmNroFilial = 0 Else HmNroFilial = rsHistorico.Fields("NroFilial").Value
            If VB6VariantMethods.IsNull6(rsHistorico.Fields("CodAmbiente").Value) Then HmCodAmbiente = "" Else HmCodAmbiente = rsHistorico.Fields("CodAmbiente").Value
            If VB6VariantMethods.IsNull6(rsHistorico.Fields("IdentAmbiente").Value) Then HmIdentAmbiente = "" Else HmIdentAmbiente = rsHistorico.Fields("IdentAmbiente").Value
            If VB6VariantMethods.IsNull6(rsHistorico.Fields("Operacao").Value) Then HmOperacao = "" Else HmOperacao = rsHistorico.Fields("Operacao").Value
            BuscaChaveHistorico = True
        End If
' Execution reaches this label on success, after a translation failure, and through Resume Fim
' after a runtime error, so the local recordset is closed on every path past the guard checks.
Fim:
        FechaRecordset(rsHistorico)
        rsHistorico = Nothing
        Exit Function
Erro_Renamed:
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChaveHistorico")
        Resume Fim
    End Function

    ''' <summary>
    ''' Reloads the full row located by BuscaChaveHistorico. The date, time and Operacao come from
    ''' the Hm fields; the company, branch and ambient key come from the current m fields. On a
    ''' match, the first row overwrites all m fields and the function returns True. mDset stays
    ''' open, so LeProximo can reach further rows that share this key but have other codFatorRisco
    ''' values.
    ''' </summary>
    Public Function BuscaRegHistorico() As Boolean
        On Error GoTo Erro_Renamed
        Dim w As Short
        Dim sSQL As String = ""

        'Verifica se a conexao foi aberta
        If mCnx Is Nothing Then
            w = oErr.CR_ExibeErros(1002, , vbCritical, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If

        'Verifica se BDClasse foi inicializado
        If mTipoBanco = -1 Then
            w = oErr.CR_ExibeErros(1020, , vbCritical, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If


        sSQL = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & HmDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial
        sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        sSQL = sSQL & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
        sSQL = sSQL & " AND Operacao =$[" & HmOperacao & "]"

        ' The previous set is closed before mDset is replaced by the new result.
        FechaRecordset(mDset)
        With oSQL
            If .CR_Traduz(sSQL) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: BuscaRegHistorico")
                GoTo Fim
            End If
        End With

        ' An empty result returns False but keeps the empty recordset in mDset. A later LeProximo
        ' on it reports 1.
        If mDset.EOF Then
            Exit Function
        Else
            Call sMoveDados()
            BuscaRegHistorico = True
        End If
        Exit Function

' Only translation failures and runtime errors reach this label. They drop the mDset reference, so
' later calls see no set.
Fim:
        mDset = Nothing
        Exit Function
Erro_Renamed:
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaRegHistorico")
        Resume Fim
    End Function

    Public Property nroRecibo() As String
        Get
            nroRecibo = mnroRecibo
        End Get
        Set(ByVal Value As String)
            mnroRecibo = Value
        End Set
    End Property

    Public Property dtIniNovaValidadeAlt() As String
        Get
            dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
        End Get
        Set(ByVal Value As String)
            mdtIniNovaValidadeAlt = Value
        End Set
    End Property

    Public Property dtFimNovaValidadeAlt() As String
        Get
            dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
        End Get
        Set(ByVal Value As String)
            mdtFimNovaValidadeAlt = Value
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

    '* Trata a conexão para o objeto CRClass (setter) 
    Public Property BDConexao() As Connection
        Set(ByVal pConn As Connection)
            mCnx = New Connection
            mCnx = pConn
            ' Assigning a connection also switches MontaSet to the unfiltered mode. A caller that
            ' wants the narrowed set must assign TotalSet = False after BDConexao, not before.
            mTotalSet = True
        End Set
        Get
            BDConexao = mCnx
        End Get
    End Property

    '* XDMP -> Retorna campo retorno
    Public ReadOnly Property Retorno() As Short
        Get
            ' Reports the status of the last Sub call: 0 for success, 1 for no row or end of set,
            ' 2 for an error. The Boolean lookups answer through their return value instead,
            ' although BuscaRegHistorico also changes this value through sMoveDados.
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal pTotal As Boolean)
            ' This setting is read only by MontaSet. The BDConexao setter overwrites it, so the
            ' order of assignment matters.
            mTotalSet = pTotal
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal pBDClasse As Short)
            ' Must be set to a value other than -1 before any lookup. A value of 1 changes the
            ' nroRecibo filter in BuscaChaveHistorico.
            mTipoBanco = pBDClasse
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal pOrdemSet As Short)
            mOrdemSet = pOrdemSet
        End Set
    End Property

    ''' <summary>
    ''' Opens the rows for the current generation date, time, company and branch, ordered by
    ''' CodAmbiente, Operacao and codFatorRisco, and loads the first row into the m fields. mRetorno
    ''' is 2 for a missing connection or BDClasse, a translation failure or an error; 1 when no row
    ''' matches; otherwise it is whatever sMoveDados sets. Loading the first row overwrites the key
    ''' fields, so later calls that use the key follow that row.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo Erro_Renamed
        Dim w As Short
        Dim sSQL As String = ""

        'Verifica se a conexao foi aberta
        If mCnx Is Nothing Then
            w = oErr.CR_ExibeErros(1002, , vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Verifica se BDClasse foi inicializado
        If mTipoBanco = -1 Then
            w = oErr.CR_ExibeErros(1020, , vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Limpa a propriedade mDset
        FechaRecordset(mDset)
        ' The old set is closed before a new one is opened, so only one result is ever held in
        ' mDset.
        mDset = Nothing

        'Instancia a propriedade mDset para rotinas subsequentes
        mDset = New Recordset

        'Abrir sempre o SET ordenado pela chave reduzida
        sSQL = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial
        ' This idEvento filter applies once. It is added only when the global gAbrirSomenteEvento
        ' is True and midEvento is not empty, and the global is cleared at once. For example, with
        ' the flag True and midEvento "X", the filter is added and the flag becomes False, so the
        ' next MontaSet from any code runs without it. If midEvento is "", the flag stays True.
        If gAbrirSomenteEvento And midEvento <> "" Then
            sSQL = sSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If
        ' With mTotalSet False, the set narrows to one ambient code, ident and Operacao, giving
        ' one row per codFatorRisco. With True, every ambient of the generation is returned.
        If Not mTotalSet Then
            sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
            sSQL = sSQL & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
            sSQL = sSQL & " AND Operacao =$[" & mOperacao & "]"

        End If
        sSQL = sSQL & " Order by CodAmbiente, Operacao, codFatorRisco ASC"

        'Traduz a instrucao SQL
        With oSQL
            If .CR_Traduz(sSQL) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet")
                mRetorno = 2
                Exit Sub
            End If
        End With

        'Verifica se retornou algum registro
        If mDset.EOF Then
            ' No row was copied, so the m fields keep the values the caller set.
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

        Exit Sub
Erro_Renamed:
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet")
        mRetorno = 2
    End Sub

    '* Busca pela chave primária do objeto
    Public Function BuscaChave() As Boolean
        On Error GoTo Erro_Renamed
        Dim w As Short
        Dim sSQL As String = ""

        ' Both flags start False so that a failed or interrupted lookup leaves Salva refusing to
        ' write with error 1024, rather than acting on an older result.
        mBuscaChave = False
        BuscaChave = False

        'Verifica se a conexao foi aberta
        If mCnx Is Nothing Then
            w = oErr.CR_ExibeErros(1002, , vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Verifica se BDClasse foi inicializado
        If mTipoBanco = -1 Then
            w = oErr.CR_ExibeErros(1020, , vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Procura pela chave recebida como parametro
        'incluir WHERE´s na instrucao SQL que busquem a partir da chave primária
        sSQL = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial
        sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        sSQL = sSQL & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
        sSQL = sSQL & " AND Operacao =$[" & mOperacao & "]"
        ' The full key has eight columns: date, time, company, branch, ambient code, ambient
        ' ident, Operacao and codFatorRisco. Salva's UPDATE filters on the same eight columns, so
        ' the lookup and the write address the same row.
        sSQL = sSQL & " AND codFatorRisco =$[" & mcodFatorRisco & "]"

        Dim rsChave As Recordset
        With oSQL
            If .CR_Traduz(sSQL) Then
                rsChave = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: BuscaChave")
                GoTo Fim
            End If
        End With

        ' Only existence is checked. The row's data is not copied, so the m fields keep the values
        ' the caller set for saving.
        If rsChave.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' This flag becomes True only after the query ran. A translation failure jumps past it,
        ' and a runtime error resets it to False.
        mBuscaChave = True
Fim:
        FechaRecordset(rsChave)
        rsChave = Nothing
        Exit Function
Erro_Renamed:
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave")
        mBuscaChave = False
        BuscaChave = False
        Resume Fim
    End Function

    '* Grava este objeto no Banco de Dados
    Public Sub Salva(ByVal pModo As Short)
        ' A pModo of 1 requests an insert; any other value requests an update. The request must
        ' agree with the last lookup. For example: key present with pModo 1 gives error 15; key
        ' absent with pModo 2 gives error 45; key absent with pModo 1 runs INSERT; key present
        ' with pModo 0 runs UPDATE. Every refusal sets mRetorno to 2 and writes nothing.
        On Error GoTo Erro_Renamed
        Dim w As Short
        Dim sSQL As String = ""
        Dim wModo As Short

        'Chave primária NÃO foi carregada em memória
        If Not mBuscaChave Then
            w = oErr.CR_ExibeErros(1024, , vbCritical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        'IDA no Banco de Dados para confirmar a existencia da chave primária
        If mChaveExiste Then
            If pModo = 1 Then
                w = oErr.CR_ExibeErros(15, , vbCritical, "Método: Salva")
                mRetorno = 2
                Exit Sub
            End If
            wModo = 0  'Efetuar Alteracao
        Else
            If pModo <> 1 Then
                w = oErr.CR_ExibeErros(45, , vbCritical, "Método: Salva")
                mRetorno = 2
                Exit Sub
            End If
            wModo = 1   'Efetuar Inclusão
        End If

        'Processo de gravação (Inclusao/Alteracao)

Grava:
        ' Grava is the re-entry point for a retry. The SQL is rebuilt from the current fields each
        ' time, so a retry sends the same statement again.
        If wModo = 1 Then
            'Prepara instrução SQL de Inclusão
            sSQL = "INSERT INTO ESO_S1060_TAB_AMB_TRABALHO("
            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "NroFilial,"
            sSQL = sSQL & "CodAmbiente,"
            sSQL = sSQL & "IdentAmbiente,"
            sSQL = sSQL & "Operacao,"
            sSQL = sSQL & "IndExportacao,"
            sSQL = sSQL & "Exportado,"
            sSQL = sSQL & "Evento,"
            sSQL = sSQL & "versao,"
            sSQL = sSQL & "idEvento,"
            sSQL = sSQL & "tpAmb,"
            sSQL = sSQL & "procEmi,"
            sSQL = sSQL & "verProc,"
            sSQL = sSQL & "tpInscricao,"
            sSQL = sSQL & "nrInscricao,"
            sSQL = sSQL & "dtIniValidade,"
            sSQL = sSQL & "dtFimValidade,"
            sSQL = sSQL & "tpInscAmbiente,"
            sSQL = sSQL & "nrInscAmbiente,"
            sSQL = sSQL & "DescrAmbiente0,"
            sSQL = sSQL & "DescrAmbiente1,"
            sSQL = sSQL & "DescrAmbiente2,"
            sSQL = sSQL & "DescrAmbiente3,"
            sSQL = sSQL & "localAmbiente,"
            sSQL = sSQL & "codFatorRisco,"
            sSQL = sSQL & "CodGrupoRisco,"
            sSQL = sSQL & "CodRisco,"
            sSQL = sSQL & "DenominacaoRisco,"
            sSQL = sSQL & "nroRecibo,"
            sSQL = sSQL & "dtIniNovaValidadeAlt,"
            sSQL = sSQL & "dtFimNovaValidadeAlt,"
            sSQL = sSQL & "ChaveAlteracao)"
            sSQL = sSQL & " VALUES ("
            ' An empty or blank generation date becomes SQL NULL instead of an empty @ literal.
            If Trim(mDataGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If
            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "%" & mNroFilial & ","
            sSQL = sSQL & "$[" & mCodAmbiente & "],"
            sSQL = sSQL & "$[" & mIdentAmbiente & "],"
            sSQL = sSQL & "$[" & mOperacao & "],"
            sSQL = sSQL & "$[" & mIndExportacao & "],"
            sSQL = sSQL & "$[" & mExportado & "],"
            sSQL = sSQL & "$[" & mEvento & "],"
            sSQL = sSQL & "$[" & mversao & "],"
            sSQL = sSQL & "$[" & midEvento & "],"
            sSQL = sSQL & "%" & mtpAmb & ","
            sSQL = sSQL & "%" & mprocEmi & ","
            sSQL = sSQL & "$[" & mverProc & "],"
            sSQL = sSQL & "%" & mtpInscricao & ","
            sSQL = sSQL & "$[" & mnrInscricao & "],"
            sSQL = sSQL & "$[" & mdtIniValidade & "],"
            sSQL = sSQL & "$[" & mdtFimValidade & "],"
            sSQL = sSQL & "%" & mtpInscAmbiente & ","
            sSQL = sSQL & "$[" & mnrInscAmbiente & "],"
            ' The description is stored in four slices of up to 250 characters. For a
            ' 600-character text, DescrAmbiente0 gets characters 1–250, DescrAmbiente1 gets
            ' 251–500, DescrAmbiente2 gets 501–600, and DescrAmbiente3 gets "" because Mid past
            ' the end returns an empty string. Characters beyond 1000 are not stored.
            sSQL = sSQL & "$[" & Left(mDescrAmbiente, 250) & "],"
            sSQL = sSQL & "$[" & Mid(mDescrAmbiente, 251, 250) & "],"
            sSQL = sSQL & "$[" & Mid(mDescrAmbiente, 501, 250) & "],"
            sSQL = sSQL & "$[" & Mid(mDescrAmbiente, 751, 250) & "],"
            sSQL = sSQL & "%" & mlocalAmbiente & ","
            sSQL = sSQL & "$[" & mcodFatorRisco & "],"
            sSQL = sSQL & "%" & mCodGrupoRisco & ","
            sSQL = sSQL & "%" & mCodRisco & ","
            sSQL = sSQL & "$[" & mDenominacaoRisco & "],"
            sSQL = sSQL & "$[" & mnroRecibo & "],"
            sSQL = sSQL & "$[" & mdtIniNovaValidadeAlt & "],"
            sSQL = sSQL & "$[" & mdtFimNovaValidadeAlt & "],"
            sSQL = sSQL & "$[" & mChaveAlteracao & "])"
        Else
            'Prepara instrução SQL de Alteracao
            sSQL = "UPDATE ESO_S1060_TAB_AMB_TRABALHO SET "
            ' The SET list leaves out all eight key columns, so an update never changes which key
            ' a row has.
            sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
            sSQL = sSQL & "Exportado =$[" & mExportado & "],"
            sSQL = sSQL & "Evento =$[" & mEvento & "],"
            sSQL = sSQL & "versao =$[" & mversao & "],"
            sSQL = sSQL & "idEvento =$[" & midEvento & "],"
            sSQL = sSQL & "tpAmb = %" & mtpAmb & ","
            sSQL = sSQL & "procEmi = %" & mprocEmi & ","
            sSQL = sSQL & "verProc =$[" & mverProc & "],"
            sSQL = sSQL & "tpInscricao = %" & mtpInscricao & ","
            sSQL = sSQL & "nrInscricao =$[" & mnrInscricao & "],"
            sSQL = sSQL & "dtIniValidade =$[" & mdtIniValidade & "],"
            sSQL = sSQL & "dtFimValidade =$[" & mdtFimValidade & "],"
            sSQL = sSQL & "tpInscAmbiente = %" & mtpInscAmbiente & ","
            sSQL = sSQL & "nrInscAmbiente =$[" & mnrInscAmbiente & "],"
            sSQL = sSQL & "DescrAmbiente0 =$[" & Left(mDescrAmbiente, 250) & "],"
            sSQL = sSQL & "DescrAmbiente1 =$[" & Mid(mDescrAmbiente, 251, 250) & "],"
            sSQL = sSQL & "DescrAmbiente2 =$[" & Mid(mDescrAmbiente, 501, 250) & "],"
            sSQL = sSQL & "DescrAmbiente3 =$[" & Mid(mDescrAmbiente, 751, 250) & "],"
            sSQL = sSQL & "localAmbiente = %" & mlocalAmbiente & ","
            sSQL = sSQL & "CodGrupoRisco = %" & mCodGrupoRisco & ","
            sSQL = sSQL & "CodRisco = %" & mCodRisco & ","
            sSQL = sSQL & "DenominacaoRisco =$[" & mDenominacaoRisco & "],"
            sSQL = sSQL & "nroRecibo =$[" & mnroRecibo & "],"
            sSQL = sSQL & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
            sSQL = sSQL & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
            sSQL = sSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            'Condicao (Clausula WHERE) para chave primária
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
            sSQL = sSQL & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
            sSQL = sSQL & " AND Operacao =$[" & mOperacao & "]"
            sSQL = sSQL & " AND codFatorRisco =$[" & mcodFatorRisco & "]"

        End If

        With oSQL
            If .CR_Traduz(sSQL) Then
                mCnx.Execute(.CR_SQLGerado, , ExecuteOptionEnum.adOptionUnspecified)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Salva")
                mRetorno = 2
                Exit Sub
            End If
        End With

        'Definir como sucesso a operacao no ultimo registro acessado
        mRetorno = 0

Fim2:
        Exit Sub
Erro_Renamed:
        ' If the error dialog returns retry, execution resumes at Grava and sends the whole
        ' statement again; any other answer ends with mRetorno 2. Salva leaves mBuscaChave and
        ' mChaveExiste unchanged even after a successful write, so they still describe the state
        ' before this save.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva") = vbRetry Then
            Resume Grava
        End If
        mRetorno = 2
        Resume Fim2
    End Sub

    '* XDMP -> Seta os campos do objeto da coluna desejada a partir do DataSet
    Private Sub sMoveDados()
        ' Copies the current row of mDset into every m field, using "" for null text columns and 0
        ' for null numeric ones. Assigning field values straight to String and Short fields relies
        ' on the conversions that Option Strict Off allows. mRetorno becomes 1 when there is no
        ' set or it is at the end, 0 after a full copy, and 2 on an error; after an error, fields
        ' copied so far hold the new row and the rest keep old values.
        On Error GoTo Erro_Renamed
        Dim w As Short
        'Atribui as propriedades a partir dos campos da tabela
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then mDataGeracao = "" Else mDataGeracao = mDset.Fields("DataGeracao").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then mHoraGeracao = "" Else mHoraGeracao = mDset.Fields("HoraGeracao").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then mCodEmpresa = "" Else mCodEmpresa = mDset.Fields("CodEmpresa").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then mNroFilial = 0 Else mNroFilial = mDset.Fields("NroFilial").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("CodAmbiente").Value) Then mCodAmbiente = "" Else mCodAmbiente = mDset.Fields("CodAmbiente").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("IdentAmbiente").Value) Then mIdentAmbiente = "" Else mIdentAmbiente = mDset.Fields("IdentAmbiente").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("Operacao").Value) Then mOperacao = "" Else mOperacao = mDset.Fields("Operacao").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then mIndExportacao = "" Else mIndExportacao = mDset.Fields("IndExportacao").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then mExportado = "" Else mExportado = mDset.Fields("Exportado").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then mEvento = "" Else mEvento = mDset.Fields("Evento").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("versao").Value) Then mversao = "" Else mversao = mDset.Fields("versao").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then midEvento = "" Else midEvento = mDset.Fields("idEvento").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then mtpAmb = 0 Else mtpAmb = mDset.Fields("tpAmb").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then mprocEmi = 0 Else mprocEmi = mDset.Fields("procEmi").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then mverProc = "" Else mverProc = mDset.Fields("verProc").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then mtpInscricao = 0 Else mtpInscricao = mDset.Fields("tpInscricao").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then mnrInscricao = "" Else mnrInscricao = mDset.Fields("nrInscricao").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("dtIniValidade").Value) Then mdtIniValidade = "" Else mdtIniValidade = mDset.Fields("dtIniValidade").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("dtFimValidade").Value) Then mdtFimValidade = "" Else mdtFimValidade = mDset.Fields("dtFimValidade").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscAmbiente").Value) Then mtpInscAmbiente = 0 Else mtpInscAmbiente = mDset.Fields("tpInscAmbiente").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscAmbiente").Value) Then mnrInscAmbiente = "" Else mnrInscAmbiente = mDset.Fields("nrInscAmbiente").Value
        ' The four slices are joined in order, which reverses Salva's split. A null first slice
        ' gives "" no matter what the others hold.
        If VB6VariantMethods.IsNull6(mDset.Fields("DescrAmbiente0").Value) Then
            mDescrAmbiente = ""
        Else
            mDescrAmbiente = mDset.Fields("DescrAmbiente0").Value _
                & "" & mDset.Fields("DescrAmbiente1").Value _
                & "" & mDset.Fields("DescrAmbiente2").Value _
                & "" & mDset.Fields("DescrAmbiente3").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("LocalAmbiente").Value) Then mlocalAmbiente = 0 Else mlocalAmbiente = mDset.Fields("LocalAmbiente").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("codFatorRisco").Value) Then mcodFatorRisco = "" Else mcodFatorRisco = mDset.Fields("codFatorRisco").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("CodGrupoRisco").Value) Then mCodGrupoRisco = 0 Else mCodGrupoRisco = mDset.Fields("CodGrupoRisco").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("CodRisco").Value) Then mCodRisco = 0 Else mCodRisco = mDset.Fields("CodRisco").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("DenominacaoRisco").Value) Then mDenominacaoRisco = "" Else mDenominacaoRisco = mDset.Fields("DenominacaoRisco").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("nroRecibo").Value) Then mnroRecibo = "" Else mnroRecibo = mDset.Fields("nroRecibo").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("dtIniNovaValidadeAlt").Value) Then mdtIniNovaValidadeAlt = "" Else mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("dtFimNovaValidadeAlt").Value) Then mdtFimNovaValidadeAlt = "" Else mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then mChaveAlteracao = "" Else mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value

        mRetorno = 0
        Exit Sub
Erro_Renamed:
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados")
        mRetorno = 2
    End Sub

    Public Sub Exclui()
        ' Deletes rows of the current generation that have not been exported. Rows whose Exportado
        ' is S or E are kept, whatever the other filters say.
        On Error GoTo Erro_Renamed
        Dim w As Short
        Dim sSQL As String

        'Prepara instrução SQL de exclusão
        'incluir WHERE´s na instrucao SQL que busquem a partir da chave primária
        sSQL = "DELETE FROM ESO_S1060_TAB_AMB_TRABALHO"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' A branch of 0 widens the delete to the whole generation. With the date, time and company
        ' set and mNroFilial 0, every unexported row of that generation is removed across all
        ' branches and ambients. With mNroFilial 3, only branch 3 rows with the current ambient
        ' key and Operacao are removed, for every codFatorRisco.
        If mNroFilial <> 0 Then
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
            sSQL = sSQL & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
            sSQL = sSQL & " AND Operacao =$[" & mOperacao & "]"

        End If

        With oSQL

            If .CR_Traduz(sSQL) Then
                mCnx.Execute(.CR_SQLGerado, , ExecuteOptionEnum.adOptionUnspecified)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Exclui")
                mRetorno = 2
                Exit Sub
            End If

        End With

        mRetorno = 0

        Exit Sub
Erro_Renamed:
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui")
        mRetorno = 2
    End Sub

    Public Sub LeProximo()
        ' Advances mDset and loads the new row through sMoveDados, which sets mRetorno. At the end
        ' it sets 1 and leaves the m fields on the last row read. Errors are ignored here, so an
        ' empty set also ends with mRetorno 1.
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

    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        ' The set is closed and both references are dropped. The connection itself is not closed,
        ' since the caller supplied it.
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    '** Busca pela chave primária do objeto
    Public Sub MontaSetID()
        ' Opens all rows with the current idEvento and loads the first into the m fields. When
        ' none is found, mChaveExiste becomes True and mRetorno becomes 1, while mBuscaChave keeps
        ' its earlier value. Error messages from this method carry the MontaSet label.
        On Error GoTo Erro_Renamed
        Dim w As Short
        Dim sSQL As String = ""

        'Verifica se a conexao foi aberta
        If mCnx Is Nothing Then
            w = oErr.CR_ExibeErros(1002, , vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Verifica se BDClasse foi inicializado
        If mTipoBanco = -1 Then
            w = oErr.CR_ExibeErros(1020, , vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Limpa a propriedade mDset
        FechaRecordset(mDset)
        mDset = Nothing

        'Instancia a propriedade mDset para rotinas subsequentes
        mDset = New Recordset

        'Abrir sempre o SET ordenado pela chave reduzida
        sSQL = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
        sSQL = sSQL & " WHERE Idevento =$[" & midEvento & "]"
        sSQL = sSQL & " Order By Idevento ASC"

        'Traduz a instrucao SQL
        With oSQL
            If .CR_Traduz(sSQL) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet")
                mRetorno = 2
                Exit Sub
            End If
        End With

        'Verifica se retornou algum registro
        If mDset.EOF Then
            ' Not finding the event marks the key as existing. A following Salva(1) is then
            ' refused with error 15, provided an earlier lookup had set mBuscaChave.
            mChaveExiste = True
            mRetorno = 1
            Exit Sub
        End If

        ' False on purpose: the screens' collective save copies the found row as a new event with Salva(1).
        mChaveExiste = False
        ' mBuscaChave is set before sMoveDados runs, so it stays True even if copying the row
        ' fails.
        mBuscaChave = True
        'Atribui as propriedades a partir dos campos da tabela
        Call sMoveDados()

        Exit Sub
Erro_Renamed:
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet")
        mRetorno = 2
    End Sub

    Public Sub New()
        MyBase.New()
        ' Class_Initialize_VB6 is empty, so construction only applies the field initializers:
        ' mTipoBanco is -1 and text fields are "".
        Call Class_Initialize_VB6()
    End Sub

    'UPGRADE_NOTE: Dispose foi atualizado para limpar objetos filho.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose(True) runs Class_Terminate_VB6.
        Call Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is not read, so cleanup is the same whichever way this is called.
        Call Class_Terminate_VB6()
    End Sub

End Class
