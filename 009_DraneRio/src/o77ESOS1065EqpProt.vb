' Maps rows of table ESO_S1065_TAB_EQP_PROT to one object holding a single row in memory, with one
' property per column. The object reads, inserts, updates and deletes rows through an ADODB
' connection. Set BDConexao and BDClasse before anything else, then fill the key properties.
' MontaSet or MontaSetID open a cursor and load its first row, and LeProximo walks the rest; each
' loaded row overwrites the m* fields. Salva needs a prior BuscaChave, or a found MontaSetID, to
' decide between INSERT and UPDATE. Every statement is passed through oSQL.CR_Traduz before
' running, and the outcome is reported in Retorno.
Imports VBLibrary.VB6VariantMethods

Friend Class o77ESOS1065EqpProt
    Implements IDisposable

    Private Const ctObj As String = "o77ESOS1065EqpProt"

    ''' <summary>
    ''' mChaveExiste records whether the last key search found a row; mBuscaChave records that a
    ''' search finished. Salva reads both to choose between INSERT and UPDATE or to refuse.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    Private mBuscaChave As Boolean = False

    ''' <summary>
    ''' Connection supplied by the caller through BDConexao; every query and statement in the class
    ''' runs on it.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Open cursor shared by MontaSet, MontaSetID and BuscaRegHistorico; sMoveDados reads its
    ''' current row and LeProximo advances it.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing

    ''' <summary>
    ''' Result code of the last operation: 0 means success, 1 means no row or end of cursor, 2 means
    ''' error (the error is already shown through oErr).
    ''' </summary>
    Private mRetorno As Short

    ''' <summary>
    ''' When True, MontaSet drops the Operacao and codEP filters and returns every row of the
    ''' generation and company, ordered by codEP.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means BDClasse was never set, and the query methods refuse to run in that case; the value
    ''' 1 also changes the filter in BuscaChaveHistorico.
    ''' </summary>
    Private mTipoBanco As Short = -1

    ''' <summary>
    ''' Declared as Object because it holds either the database date value or "" when the column is
    ''' NULL; it is concatenated directly after the @ marker in the SQL.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mcodEP As String = ""
    Private mOperacao As String = ""
    Private mIndExportacao As String = ""
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private mversao As String = ""
    Private midEvento As String = ""
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mindSegmento As Short
    Private mverProc As String = ""
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mdtIniValidade As String = ""
    Private mdtFimValidade As String = ""
    Private mNmEquip As String = ""
    Private mtpEP As Short
    Private mdescEP1 As String = ""
    Private mdescEP2 As String = ""
    Private mdescEP3 As String = ""
    Private mdescEP4 As String = ""
    Private mcaEPI As String = ""
    Private mdtIniNovaValidadeAlt As String = ""
    Private mdtFimNovaValidadeAlt As String = ""
    Private mChaveAlteracao As String = ""
    Private mnroRecibo As String = ""

    ''' <summary>
    ''' Key and description of the latest exported row, found by BuscaChaveHistorico;
    ''' BuscaRegHistorico uses these Hm* key values to reload that full row into the m* fields.
    ''' </summary>
    Private HmDataGeracao As Object
    Private HmHoraGeracao As String = ""
    Private HmCodEmpresa As String = ""
    Private HmNroFilial As Short
    Private HmcodEP As String = ""
    Private HmOperacao As String = ""
    Private HmtpEP As Short
    Private HmdescEP1 As String = ""
    Private HmdescEP2 As String = ""
    Private HmdescEP3 As String = ""
    Private HmdescEP4 As String = ""
    Private HmcaEPI As String = ""

    Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal vNewValue As Object)
            mDataGeracao = vNewValue
        End Set
    End Property

    Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal vNewValue As String)
            mHoraGeracao = vNewValue
        End Set
    End Property

    Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal vNewValue As String)
            mCodEmpresa = vNewValue
        End Set
    End Property

    Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal vNewValue As Short)
            mNroFilial = vNewValue
        End Set
    End Property
    Property codEP() As String
        Get
            codEP = mcodEP
        End Get
        Set(ByVal vNewValue As String)
            mcodEP = vNewValue
        End Set
    End Property

    Property Operacao() As String
        Get
            Operacao = mOperacao
        End Get
        Set(ByVal vNewValue As String)
            mOperacao = vNewValue
        End Set
    End Property
    Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal vNewValue As String)
            mIndExportacao = vNewValue
        End Set
    End Property

    Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal vNewValue As String)
            mExportado = vNewValue
        End Set
    End Property

    Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal vNewValue As String)
            mEvento = vNewValue
        End Set
    End Property

    Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal vNewValue As String)
            mversao = vNewValue
        End Set
    End Property

    Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal vNewValue As String)
            midEvento = vNewValue
        End Set
    End Property

    Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal vNewValue As Short)
            mtpAmb = vNewValue
        End Set
    End Property

    Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal vNewValue As Short)
            mprocEmi = vNewValue
        End Set
    End Property

    Property indSegmento() As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(ByVal vNewValue As Short)
            mindSegmento = vNewValue
        End Set
    End Property

    Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal vNewValue As String)
            mverProc = vNewValue
        End Set
    End Property

    Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal vNewValue As Short)
            mtpInscricao = vNewValue
        End Set
    End Property

    Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal vNewValue As String)
            mnrInscricao = vNewValue
        End Set
    End Property

    Property dtIniValidade() As String
        Get
            dtIniValidade = mdtIniValidade
        End Get
        Set(ByVal vNewValue As String)
            mdtIniValidade = vNewValue
        End Set
    End Property

    Property dtFimValidade() As String
        Get
            dtFimValidade = mdtFimValidade
        End Get
        Set(ByVal vNewValue As String)
            mdtFimValidade = vNewValue
        End Set
    End Property

    Property NmEquip() As String
        Get
            NmEquip = mNmEquip
        End Get
        Set(ByVal vNewValue As String)
            mNmEquip = vNewValue
        End Set
    End Property

    Property tpEP() As Short
        Get
            tpEP = mtpEP
        End Get
        Set(ByVal vNewValue As Short)
            mtpEP = vNewValue
        End Set
    End Property

    Property descEP1() As String
        Get
            descEP1 = mdescEP1
        End Get
        Set(ByVal vNewValue As String)
            mdescEP1 = vNewValue
        End Set
    End Property

    Property descEP2() As String
        Get
            descEP2 = mdescEP2
        End Get
        Set(ByVal vNewValue As String)
            mdescEP2 = vNewValue
        End Set
    End Property

    Property descEP3() As String
        Get
            descEP3 = mdescEP3
        End Get
        Set(ByVal vNewValue As String)
            mdescEP3 = vNewValue
        End Set
    End Property

    Property descEP4() As String
        Get
            descEP4 = mdescEP4
        End Get
        Set(ByVal vNewValue As String)
            mdescEP4 = vNewValue
        End Set
    End Property

    Property caEPI() As String
        Get
            caEPI = mcaEPI
        End Get
        Set(ByVal vNewValue As String)
            mcaEPI = vNewValue
        End Set
    End Property

    Property dtIniNovaValidadeAlt() As String
        Get
            dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
        End Get
        Set(ByVal vNewValue As String)
            mdtIniNovaValidadeAlt = vNewValue
        End Set
    End Property

    Property dtFimNovaValidadeAlt() As String
        Get
            dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
        End Get
        Set(ByVal vNewValue As String)
            mdtFimNovaValidadeAlt = vNewValue
        End Set
    End Property

    Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal vNewValue As String)
            mChaveAlteracao = vNewValue
        End Set
    End Property

    Property nroRecibo() As String
        Get
            nroRecibo = mnroRecibo
        End Get
        Set(ByVal vNewValue As String)
            mnroRecibo = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Setting the connection also sets mTotalSet to True. Set TotalSet to False after BDConexao,
    ''' not before, to make MontaSet filter by Operacao and codEP.
    ''' </summary>
    WriteOnly Property BDConexao() As ADODB.Connection
        Set(ByVal vNewValue As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = vNewValue
            mTotalSet = True
        End Set
    End Property
    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Selects between the full listing and the single-key query in MontaSet; see mTotalSet.
    ''' </summary>
    WriteOnly Property TotalSet() As Boolean
        Set(ByVal vNewValue As Boolean)
            mTotalSet = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Stores the database type code; it must be set, or the query methods stop with error 1020.
    ''' </summary>
    WriteOnly Property BDClasse() As Short
        Set(ByVal vNewValue As Short)
            mTipoBanco = vNewValue
        End Set
    End Property

    WriteOnly Property OrdemSet() As Short
        Set(ByVal vNewValue As Short)
            mOrdemSet = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset on rows matching DataGeracao, HoraGeracao and CodEmpresa and loads the first
    ''' match into the properties. NroFilial is not part of this filter. Retorno becomes 0 when a
    ''' row is loaded, 1 when none matches and 2 on any error.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo TrataErro

        Dim cSQL As String = ""


        '----------------------------------------------
        'Testa se o objeto conexao com o banco está OK
        '----------------------------------------------
        If mCnx Is Nothing Then
            ' Both guards run before the cursor is touched, so a failed guard leaves any earlier
            ' mDset unchanged.
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        ElseIf mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Inicia o set
        mDset = Nothing
        mDset = New ADODB.Recordset

        'Monta Query
        cSQL = "SELECT * FROM ESO_S1065_TAB_EQP_PROT"
        cSQL = cSQL & " WHERE "

        cSQL = cSQL & " DataGeracao = @" & mDataGeracao
        cSQL = cSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        cSQL = cSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' The global gAbrirSomenteEvento narrows this one query to idEvento and is then reset to
        ' False, so it applies to a single call only. With an empty idEvento the flag is left set
        ' for the next call.
        If gAbrirSomenteEvento And midEvento <> "" Then
            cSQL = cSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' Example: with TotalSet False, Operacao "I" and codEP "A1", at most the rows with that
        ' operation and code are returned; with TotalSet True all codes come back, ordered by
        ' codEP.
        If Not mTotalSet Then
            cSQL = cSQL & " AND Operacao  =$[" & mOperacao & "]"
            cSQL = cSQL & " AND codEP =$[" & mcodEP & "]"
        Else
            cSQL = cSQL & " Order By codEP ASC"
        End If

        'Trata a SQL conforme o SGBD
        With oSQL
            ' CR_Traduz turns the marked-up SQL ($[ ], @ and % markers) into the statement for the
            ' current database; CR_SQLGerado holds the result, and CR_MsgErro holds the reason
            ' when it fails.
            If .CR_Traduz(cSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' mDset is left open but empty, so a following LeProximo also reports 1.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Fills the properties from the first row and sets Retorno to 0; later rows are read with
        ' LeProximo.
        sMoveDados()

        Exit Sub

TrataErro:
        ' Any runtime error, including one raised inside the query, ends here with Retorno 2.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Opens mDset on the rows whose Idevento equals the idEvento property. It also sets the key
    ''' flags that Salva reads, so it can stand in for BuscaChave before Salva.
    ''' </summary>
    Public Sub MontaSetID()

        On Error GoTo TrataErro

        Dim cSQL As String = ""

        '----------------------------------------------
        'Testa se o objeto conexao com o banco está OK
        '----------------------------------------------
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        ElseIf mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Inicia o set
        mDset = Nothing
        mDset = New ADODB.Recordset

        'Monta Query
        cSQL = "SELECT * FROM ESO_S1065_TAB_EQP_PROT"
        ' Only idEvento filters this query; the generation and company properties are ignored and
        ' are overwritten by the loaded row.
        cSQL = cSQL & " WHERE Idevento =$[" & midEvento & "]"

        cSQL = cSQL & " Order By Idevento ASC"

        'Trata a SQL conforme o SGBD
        With oSQL
            If .CR_Traduz(cSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Inverted on purpose: the table screens' collective save loads a stored event here and
        ' saves it again as a new event with Salva(1), so a found row counts as not existing.
        If mDset.EOF Then
            mChaveExiste = True
            mRetorno = 1
            Exit Sub
        Else
            mChaveExiste = False
            ' Marking the search as done lets Salva run; together with mChaveExiste False,
            ' Salva(1) accepts the loaded row as an insert. In the EOF branch mBuscaChave keeps
            ' its previous value.
            mBuscaChave = True
            sMoveDados()
        End If

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Checks whether a row exists for the full six-column key (DataGeracao, HoraGeracao,
    ''' CodEmpresa, NroFilial, codEP, Operacao). Returns the answer and stores it in mChaveExiste
    ''' for Salva. No properties are loaded and mRetorno is not changed.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo TrataErro

        Dim cSQL As String = ""
        Dim bReg As ADODB.Recordset

        'Inicializa flags
        mBuscaChave = False
        ' The flags are cleared first, so a failed guard or a failed translation leaves Salva
        ' blocked with error 1024.
        BuscaChave = False

        '-----------------------------------------------
        'Testa se o objeto conexão com o banco está OK
        '-----------------------------------------------
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        ElseIf mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Monta Query
        cSQL = "SELECT * FROM ESO_S1065_TAB_EQP_PROT"
        cSQL = cSQL & " WHERE "

        cSQL = cSQL & " DataGeracao = @" & mDataGeracao
        cSQL = cSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        cSQL = cSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' Unlike MontaSet, NroFilial is part of the key here, as it is in the UPDATE filter of
        ' Salva.
        cSQL = cSQL & " AND NroFilial = %" & mNroFilial
        cSQL = cSQL & " AND codEP =$[" & mcodEP & "]"
        cSQL = cSQL & " AND Operacao =$[" & mOperacao & "]"

        '-----------------------------
        'Trata a cSQL conforme o SGBD
        '-----------------------------
        With oSQL
            If .CR_Traduz(cSQL, False) Then
                bReg = mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                Exit Function
            End If
        End With

        '----------------------------
        'Verifica se o Recordset é vazio
        '----------------------------
        If bReg.EOF Then
            ' An empty result means Salva may only insert; a found row means it may only update.
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        'Seta flag de busca feita 
        'Executada com sucesso
        mBuscaChave = True

' Both the normal path and the error path pass through here, so the local recordset is closed in
' either case.
exit_function:
        FechaRecordset(bReg)
        bReg = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        ' After an error, Salva refuses to run until a new search succeeds.
        mBuscaChave = False
        BuscaChave = False
        Resume exit_function

    End Function

    ''' <summary>
    ''' Finds the newest exported inclusion row for the current company, branch and codEP in the
    ''' current environment that has a receipt number. The Hm* fields are cleared once the query
    ''' runs and are then filled from that row. Returns True only when such a row exists.
    ''' </summary>
    Public Function BuscaChaveHistorico() As Boolean

        On Error GoTo TrataErro

        Dim cSQL As String = ""
        Dim bReg As ADODB.Recordset

        '-----------------------------------------------
        'Testa se o objeto conexão com o banco está OK
        '-----------------------------------------------
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        ElseIf mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        'Monta cSQL     
        cSQL = "SELECT * FROM ESO_S1065_TAB_EQP_PROT"
        cSQL = cSQL & " WHERE "
        cSQL = cSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        cSQL = cSQL & " AND NroFilial = %" & mNroFilial
        cSQL = cSQL & " AND codEP =$[" & mcodEP & "]"

        ' Only rows with Operacao "I" and Exportado "S" count, and only for the environment in the
        ' global gTipoAmbAtualeSocial.
        cSQL = cSQL & " AND Operacao = $[I]"
        cSQL = cSQL & " AND Exportado = $[S]"
        cSQL = cSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        cSQL = cSQL & " AND nroRecibo Is not Null"
        ' Database type 1 gets only the IS NOT NULL test; every other type also excludes a fixed
        ' receipt value.
        If mTipoBanco <> 1 Then
            cSQL = cSQL & " AND nroRecibo <> $[@@] "
        End If
        ' Newest first, so the single row read below is the latest by date and then time.
        cSQL = cSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        '-----------------------------
        'Trata a SQL conforme o SGBD
        '-----------------------------
        With oSQL
            If .CR_Traduz(cSQL, False) Then
                bReg = mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChaveHistorico", 0)
                Exit Function
            End If
        End With

        'Inicializar variáveis
        HmDataGeracao = ""
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmNroFilial = 0
        HmcodEP = ""
        HmOperacao = ""
        HmtpEP = 0
        HmdescEP1 = ""
        HmdescEP2 = ""
        HmdescEP3 = ""
        HmdescEP4 = ""
        HmcaEPI = ""

        ' Only the first row is read; older matches are ignored.
        If Not bReg.EOF Then
            If IsNull6(bReg.Fields("DataGeracao").Value) Then
                HmDataGeracao = ""
            Else
                HmDataGeracao = bReg.Fields("DataGeracao").Value
            End If

            If IsNull6(bReg.Fields("HoraGeracao").Value) Then
                HmHoraGeracao = ""
            Else
                HmHoraGeracao = bReg.Fields("HoraGeracao").Value
            End If

            If IsNull6(bReg.Fields("CodEmpresa").Value) Then
                HmCodEmpresa = ""
            Else
                HmCodEmpresa = bReg.Fields("CodEmpresa").Value
            End If

            If IsNull6(bReg.Fields("NroFilial").Value) Then
                HmNroFilial = 0
            Else
                HmNroFilial = bReg.Fields("NroFilial").Value
            End If

            If IsNull6(bReg.Fields("codEP").Value) Then
                HmcodEP = ""
            Else
                HmcodEP = bReg.Fields("codEP").Value
            End If

            If IsNull6(bReg.Fields("Operacao").Value) Then
                HmOperacao = ""
            Else
                HmOperacao = bReg.Fields("Operacao").Value
            End If

            If IsNull6(bReg.Fields("tpEP").Value) Then
                HmtpEP = 0
            Else
                HmtpEP = bReg.Fields("tpEP").Value
            End If

            If IsNull6(bReg.Fields("descEP1").Value) Then
                HmdescEP1 = ""
            Else
                HmdescEP1 = bReg.Fields("descEP1").Value
            End If

            If IsNull6(bReg.Fields("descEP2").Value) Then
                HmdescEP2 = ""
            Else
                HmdescEP2 = bReg.Fields("descEP2").Value
            End If

            If IsNull6(bReg.Fields("descEP3").Value) Then
                HmdescEP3 = ""
            Else
                HmdescEP3 = bReg.Fields("descEP3").Value
            End If

            If IsNull6(bReg.Fields("descEP4").Value) Then
                HmdescEP4 = ""
            Else
                HmdescEP4 = bReg.Fields("descEP4").Value
            End If

            If IsNull6(bReg.Fields("caEPI").Value) Then
                HmcaEPI = ""
            Else
                HmcaEPI = bReg.Fields("caEPI").Value
            End If
            ' This line is reached only when a row was found; in every other path the function
            ' keeps its default False.
            BuscaChaveHistorico = True

        End If

exit_function:
        FechaRecordset(bReg)
        bReg = Nothing
        Exit Function

TrataErro:
        ' The error is shown and the recordset is still closed through exit_function; the result
        ' stays False unless the error came after the assignment.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChaveHistorico", 0)
        Resume exit_function
        Resume

    End Function

    ''' <summary>
    ''' Writes the current properties to the table. Pass 1 for a new row; any other value updates an
    ''' existing row. BuscaChave, or a MontaSetID that found a row, must run first. Retorno becomes
    ''' 0 when the statement executes and 2 when the call is refused or fails.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo TrataErro

        Dim bModo As Short
        Dim cSQL As String = ""

        '--------------------------------------------------------
        'Testa se a chave foi buscada antes de chamar o método
        '--------------------------------------------------------
        If Not mBuscaChave Then
            ' No key search has completed, so nothing is written.
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Allowed cases: key absent with pModo 1 inserts, and key present with any other pModo
        ' updates. Example: the key was found and pModo = 1 gives error 15; the key was not found
        ' and pModo = 0 gives error 45.
        If Not mChaveExiste Then
            If pModo = 1 Then
                bModo = 1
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
                bModo = 0
            End If
        End If

        '-----------------
        'Monta cSQL
        '-----------------     
monta_sql:
        ' The monta_sql label sits above the build, so a retry from the error handler rebuilds the
        ' statement from the current field values.
        If bModo = 1 Then

            cSQL = "INSERT INTO ESO_S1065_TAB_EQP_PROT("
            cSQL = cSQL & "DataGeracao,"
            cSQL = cSQL & "HoraGeracao,"
            cSQL = cSQL & "CodEmpresa,"
            cSQL = cSQL & "NroFilial,"
            cSQL = cSQL & "codEP,"
            cSQL = cSQL & "Operacao,"
            cSQL = cSQL & "IndExportacao,"
            cSQL = cSQL & "Exportado,"
            cSQL = cSQL & "Evento,"
            cSQL = cSQL & "versao,"
            cSQL = cSQL & "idEvento,"
            cSQL = cSQL & "tpAmb,"
            cSQL = cSQL & "procEmi,"
            cSQL = cSQL & "indSegmento,"
            cSQL = cSQL & "verProc,"
            cSQL = cSQL & "tpInscricao,"
            cSQL = cSQL & "nrInscricao,"
            cSQL = cSQL & "dtIniValidade,"
            cSQL = cSQL & "dtFimValidade,"
            cSQL = cSQL & "NmEquip,"
            cSQL = cSQL & "tpEP,"
            cSQL = cSQL & "descEP1,"
            cSQL = cSQL & "descEP2,"
            cSQL = cSQL & "descEP3,"
            cSQL = cSQL & "descEP4,"
            cSQL = cSQL & "caEPI,"
            cSQL = cSQL & "dtIniNovaValidadeAlt,"
            cSQL = cSQL & "dtFimNovaValidadeAlt,"
            cSQL = cSQL & "ChaveAlteracao,"
            cSQL = cSQL & "nroRecibo)"
            cSQL = cSQL & " VALUES ("

            ' A blank date (for example, after a NULL was loaded) is written as SQL NULL instead
            ' of an empty @ marker; the other columns are always written as marked values.
            If Trim(mDataGeracao) = "" Then
                cSQL = cSQL & "NULL,"
            Else
                cSQL = cSQL & "@" & mDataGeracao & ","
            End If

            cSQL = cSQL & "$[" & mHoraGeracao & "],"
            cSQL = cSQL & "$[" & mCodEmpresa & "],"
            cSQL = cSQL & "%" & mNroFilial & ","
            cSQL = cSQL & "$[" & mcodEP & "],"
            cSQL = cSQL & "$[" & mOperacao & "],"
            cSQL = cSQL & "$[" & mIndExportacao & "],"
            cSQL = cSQL & "$[" & mExportado & "],"
            cSQL = cSQL & "$[" & mEvento & "],"
            cSQL = cSQL & "$[" & mversao & "],"
            cSQL = cSQL & "$[" & midEvento & "],"
            cSQL = cSQL & "%" & mtpAmb & ","
            cSQL = cSQL & "%" & mprocEmi & ","
            cSQL = cSQL & "%" & mindSegmento & ","
            cSQL = cSQL & "$[" & mverProc & "],"
            cSQL = cSQL & "%" & mtpInscricao & ","
            cSQL = cSQL & "$[" & mnrInscricao & "],"
            cSQL = cSQL & "$[" & mdtIniValidade & "],"
            cSQL = cSQL & "$[" & mdtFimValidade & "],"
            cSQL = cSQL & "$[" & mNmEquip & "],"
            cSQL = cSQL & "%" & mtpEP & ","
            cSQL = cSQL & "$[" & mdescEP1 & "],"
            cSQL = cSQL & "$[" & mdescEP2 & "],"
            cSQL = cSQL & "$[" & mdescEP3 & "],"
            cSQL = cSQL & "$[" & mdescEP4 & "],"
            cSQL = cSQL & "$[" & mcaEPI & "],"
            cSQL = cSQL & "$[" & mdtIniNovaValidadeAlt & "],"
            cSQL = cSQL & "$[" & mdtFimNovaValidadeAlt & "],"
            cSQL = cSQL & "$[" & mChaveAlteracao & "],"
            cSQL = cSQL & "$[" & mnroRecibo & "])"

        Else

            ' The six key columns are not in the SET list; they only locate the row, so changing a
            ' key property turns this update toward another row (or none).
            cSQL = "UPDATE ESO_S1065_TAB_EQP_PROT SET "
            cSQL = cSQL & "IndExportacao =$[" & mIndExportacao & "],"
            cSQL = cSQL & "Exportado =$[" & mExportado & "],"
            cSQL = cSQL & "Evento =$[" & mEvento & "],"
            cSQL = cSQL & "versao =$[" & mversao & "],"
            cSQL = cSQL & "idEvento =$[" & midEvento & "],"
            cSQL = cSQL & "tpAmb = %" & mtpAmb & ","
            cSQL = cSQL & "procEmi = %" & mprocEmi & ","
            cSQL = cSQL & "indSegmento = %" & mindSegmento & ","
            cSQL = cSQL & "verProc =$[" & mverProc & "],"
            cSQL = cSQL & "tpInscricao = %" & mtpInscricao & ","
            cSQL = cSQL & "nrInscricao =$[" & mnrInscricao & "],"
            cSQL = cSQL & "dtIniValidade =$[" & mdtIniValidade & "],"
            cSQL = cSQL & "dtFimValidade =$[" & mdtFimValidade & "],"
            cSQL = cSQL & "NmEquip =$[" & mNmEquip & "],"
            cSQL = cSQL & "tpEP = %" & mtpEP & ","
            cSQL = cSQL & "descEP1 =$[" & mdescEP1 & "],"
            cSQL = cSQL & "descEP2 =$[" & mdescEP2 & "],"
            cSQL = cSQL & "descEP3 =$[" & mdescEP3 & "],"
            cSQL = cSQL & "descEP4 =$[" & mdescEP4 & "],"
            cSQL = cSQL & "caEPI =$[" & mcaEPI & "],"
            cSQL = cSQL & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
            cSQL = cSQL & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
            cSQL = cSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "],"
            cSQL = cSQL & "nroRecibo =$[" & mnroRecibo & "]"
            cSQL = cSQL & " WHERE "

            ' The same six-column key that BuscaChave checked, so the update targets the row that
            ' search found.
            cSQL = cSQL & " DataGeracao = @" & mDataGeracao
            cSQL = cSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            cSQL = cSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            cSQL = cSQL & " AND NroFilial = %" & mNroFilial
            cSQL = cSQL & " AND codEP =$[" & mcodEP & "]"
            cSQL = cSQL & " AND Operacao =$[" & mOperacao & "]"
        End If

        '-----------------------------
        'Trata a SQL conforme o SGBD
        '-----------------------------
        With oSQL
            If .CR_Traduz(cSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Reached only after Execute returns without raising an error; the number of rows affected
        ' is not checked.
        mRetorno = 0

exit_proc:
        Exit Sub

TrataErro:
        ' When oErr.CR_ExibeErros returns 4, the statement is built and executed again; any other
        ' answer ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume monta_sql
        End If
        mRetorno = 2
        Resume exit_proc

    End Sub

    ''' <summary>
    ''' Reloads the full row that BuscaChaveHistorico located, using its Hm* key, into the m*
    ''' properties. Call BuscaChaveHistorico first; with empty Hm* values the query finds nothing.
    ''' Returns True only when the row was found and loaded.
    ''' </summary>
    Public Function BuscaRegHistorico() As Boolean
        On Error GoTo TrataErro

        Dim cSQL As String = ""

        '-----------------------------------------------
        'Testa se o objeto conexão com o banco está OK
        '-----------------------------------------------
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        ElseIf mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If

        'Monta cSQL        
        cSQL = "SELECT * FROM ESO_S1065_TAB_EQP_PROT"
        cSQL = cSQL & " WHERE "

        ' Same six-column key as BuscaChave, but taken from the Hm* fields instead of the current
        ' properties.
        cSQL = cSQL & " DataGeracao = @" & HmDataGeracao
        cSQL = cSQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
        cSQL = cSQL & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
        cSQL = cSQL & " AND NroFilial = %" & HmNroFilial
        cSQL = cSQL & " AND CodEP = $[" & HmcodEP & "]"
        cSQL = cSQL & " AND Operacao =$[" & HmOperacao & "]"

        'Trata a cSQL conforme o SGBD
        With oSQL
            If .CR_Traduz(cSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaRegHistorico", 0)
                GoTo exit_function
            End If
        End With

        ' An empty result leaves the properties unchanged and the function returns False.
        If mDset.EOF Then
        Else
            sMoveDados()
            BuscaRegHistorico = True
        End If

exit_function:
        ' The cursor is released on every path, so a LeProximo after this call reports 1 instead
        ' of moving on.
        mDset = Nothing

        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaRegHistorico", 0)
        Resume exit_function

    End Function

    ''' <summary>
    ''' Copies the current row of mDset into every m* field. A NULL becomes "" for text and
    ''' date-as-text fields and 0 for numeric fields. Sets Retorno to 0 when the copy completes.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo TrataErro

        ' With no cursor or no current row, the fields keep their previous values and Retorno
        ' becomes 1.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsNull6(mDset.Fields("DataGeracao").Value) Then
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
            ' A value that does not fit in a Short raises an error here. The handler sets Retorno
            ' to 2, and the fields copied before this one keep their new values.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsNull6(mDset.Fields("codEP").Value) Then
            mcodEP = ""
        Else
            mcodEP = mDset.Fields("codEP").Value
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

        If IsNull6(mDset.Fields("NmEquip").Value) Then
            mNmEquip = ""
        Else
            mNmEquip = mDset.Fields("NmEquip").Value
        End If

        If IsNull6(mDset.Fields("tpEP").Value) Then
            mtpEP = 0
        Else
            mtpEP = mDset.Fields("tpEP").Value
        End If

        If IsNull6(mDset.Fields("descEP1").Value) Then
            mdescEP1 = ""
        Else
            mdescEP1 = mDset.Fields("descEP1").Value
        End If

        If IsNull6(mDset.Fields("descEP2").Value) Then
            mdescEP2 = ""
        Else
            mdescEP2 = mDset.Fields("descEP2").Value
        End If

        If IsNull6(mDset.Fields("descEP3").Value) Then
            mdescEP3 = ""
        Else
            mdescEP3 = mDset.Fields("descEP3").Value
        End If

        If IsNull6(mDset.Fields("descEP4").Value) Then
            mdescEP4 = ""
        Else
            mdescEP4 = mDset.Fields("descEP4").Value
        End If

        If IsNull6(mDset.Fields("caEPI").Value) Then
            mcaEPI = ""
        Else
            mcaEPI = mDset.Fields("caEPI").Value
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

        mRetorno = 0
        Exit Sub

TrataErro:
        ' The error is reported under the name MoveDados, and the row stays only partly copied.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes rows of the current generation (DataGeracao, HoraGeracao, CodEmpresa) that were not
    ''' exported. The scope depends on NroFilial. Retorno becomes 0 when the statement runs and 2 on
    ''' failure.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo TrataErro

        Dim cSQL As String

        'Monta Query
        cSQL = "DELETE FROM ESO_S1065_TAB_EQP_PROT"
        cSQL = cSQL & " WHERE "
        cSQL = cSQL & " DataGeracao = @" & mDataGeracao
        cSQL = cSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        cSQL = cSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        ' Rows with Exportado "S" or "E" are never deleted; rows with NULL or any other value are.
        cSQL = cSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' Example: with NroFilial 0, every unexported row of that generation and company is
        ' deleted, for all branches and codes; with NroFilial 5, only the row for branch 5 and the
        ' current codEP is deleted.
        If mNroFilial <> 0 Then

            cSQL = cSQL & " AND NroFilial = %" & mNroFilial
            cSQL = cSQL & " AND codEP =$[" & mcodEP & "]"
        End If

        'Trata a SQL conforme o SGBD
        With oSQL
            If .CR_Traduz(cSQL, False) Then
                ' The number of rows deleted is not checked, so deleting nothing still gives
                ' Retorno 0.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Advances the cursor opened by MontaSet or MontaSetID and loads the next row. Retorno is 1 at
    ''' the end of the cursor or when no cursor exists; otherwise sMoveDados sets it. Errors are
    ''' ignored here, so callers must rely on Retorno.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next 'Coloquei aqui, pois o retorno está sendo tratado!

        '---------------------------------------------
        'Caso não seja passado a instância do MntSet
        '---------------------------------------------
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' Called past the last row, MoveNext raises an error that Resume Next skips; EOF is still
        ' True, so the call reports 1.
        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Loads the new current row into the properties.
        sMoveDados()

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes the shared cursor and drops the connection reference; the connection object itself
    ''' belongs to the caller and is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

#Region "Class_Initialize_VB6/Class_Terminate_VB6"
    ''' <summary>
    ''' The constructor only calls the empty initializer, so every field starts at its declared
    ''' default, including mTipoBanco = -1.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Disposing runs the terminate routine once and suppresses finalization; after this call the
    ''' object has no cursor or connection and needs BDConexao again before use.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing argument is not examined; the cleanup is the same from either caller.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub
#End Region

End Class
