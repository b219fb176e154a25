' Keeps one row of the ESO_S2399_REMUN_REC_PLSAUOPDP table in private fields exposed as
' properties. It reads, checks, inserts, updates and deletes that row through an ADO connection
' the caller supplies. Every query is built as text with typed value markers and passed to
' CR77Lib.oSQL.CR_Traduz, and the SQL it generates is then executed on the connection. MontaSet
' loads the first matching row into the fields through sMoveDados, and LeProximo steps through the
' rest. BuscaChave records whether the full key exists, and Salva depends on that record to choose
' between INSERT and UPDATE. Outcomes are reported through Retorno (0 done, 1 no row, 2 error),
' with messages shown by oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On

Imports VBLibrary

Class o77EsoS2399RemRecPlSauOpDep
    Implements IDisposable

    '+---------------------------------------------------------------------------------------+
    '¦ Objeto.....: o77EsoS2399RemRecPlSauOpDep
    '¦ Tabela.....: ESO_S2399_REMUN_REC_PLSAUOPDP
    '+---------------------------------------------------------------------------------------+

    '* Declaracoes

    '*** Definicoes de Constantes

    '** Cod. do objeto
    Private Const ctObj As String = "o77EsoS2399RemRecPlSauOpDep"

    '** Variaveis copias das propriedades
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after BuscaChave has run its query, with mChaveExiste holding what it found. Salva
    ''' refuses to run while this is False, and nothing else clears it, so the result of the last
    ''' BuscaChave stays in force for any later Salva calls.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo. sMoveDados reads its current row, and
    ''' MontaSet closes and replaces it each time it runs.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters on the leading seven key columns only and returns a set of rows.
    ''' When False, it adds ideChaveLocal and NroSeq to find one row. Assigning BDConexao sets this
    ''' to True, so TotalSet False has to be written after the connection.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short

    ''' <summary>
    ''' -1 means BDClasse was never assigned. MontaSet and BuscaChave stop with error 1020 in that
    ''' case, while Salva and Exclui do not check it.
    ''' </summary>
    Private mTipoBanco As Short = -1

    ''' <summary>
    ''' Holds a date value, or an empty string after sMoveDados reads a null column. It is
    ''' concatenated straight into the SQL text after the @ marker.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mchvIdentificacao As String = ""
    Private mideRecPgto As String = ""
    Private mideEstabLotTpInsc As Short
    Private mideEstabLotNrInsc As String = ""
    Private mideEstabLotCodLotacao As String = ""
    Private mideChaveLocal As String = ""
    Private mcnpjOper As String = ""
    Private mNroSeq As Short
    Private mtpDep As String = ""
    Private mcpfDep As String = ""
    ''' <summary>
    ''' Object for the same reason as mDataGeracao: an empty string stands for a missing date, which
    ''' Salva writes as NULL.
    ''' </summary>
    Private mdtNasctoDep As Object
    Private mnmDep As String = ""
    Private mvlrPgDep As Double

    '** Propriedades publicas
    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal vData As Object)
            mDataGeracao = vData
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal vData As String)
            mHoraGeracao = vData
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal vData As String)
            mCodEmpresa = vData
        End Set
    End Property

    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal vData As Integer)
            mCompetencia = vData
        End Set
    End Property

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal vData As String)
            mchvIdentificacao = vData
        End Set
    End Property

    Public Property ideRecPgto() As String
        Get
            ideRecPgto = mideRecPgto
        End Get
        Set(ByVal vData As String)
            mideRecPgto = vData
        End Set
    End Property

    Public Property ideEstabLotTpInsc() As Short
        Get
            ideEstabLotTpInsc = mideEstabLotTpInsc
        End Get
        Set(ByVal vData As Short)
            mideEstabLotTpInsc = vData
        End Set
    End Property

    Public Property ideEstabLotNrInsc() As String
        Get
            ideEstabLotNrInsc = mideEstabLotNrInsc
        End Get
        Set(ByVal vData As String)
            mideEstabLotNrInsc = vData
        End Set
    End Property

    Public Property ideEstabLotCodLotacao() As String
        Get
            ideEstabLotCodLotacao = mideEstabLotCodLotacao
        End Get
        Set(ByVal vData As String)
            mideEstabLotCodLotacao = vData
        End Set
    End Property

    Public Property ideChaveLocal() As String
        Get
            ideChaveLocal = mideChaveLocal
        End Get
        Set(ByVal vData As String)
            mideChaveLocal = vData
        End Set
    End Property

    Public Property cnpjOper() As String
        Get
            cnpjOper = mcnpjOper
        End Get
        Set(ByVal vData As String)
            mcnpjOper = vData
        End Set
    End Property

    Public Property NroSeq() As Short
        Get
            NroSeq = mNroSeq
        End Get
        Set(ByVal vData As Short)
            mNroSeq = vData
        End Set
    End Property

    Public Property tpDep() As String
        Get
            tpDep = mtpDep
        End Get
        Set(ByVal vData As String)
            mtpDep = vData
        End Set
    End Property

    Public Property cpfDep() As String
        Get
            cpfDep = mcpfDep
        End Get
        Set(ByVal vData As String)
            mcpfDep = vData
        End Set
    End Property

    Public Property dtNasctoDep() As Object
        Get
            dtNasctoDep = mdtNasctoDep
        End Get
        Set(ByVal vData As Object)
            mdtNasctoDep = vData
        End Set
    End Property

    Public Property nmDep() As String
        Get
            nmDep = mnmDep
        End Get
        Set(ByVal vData As String)
            mnmDep = vData
        End Set
    End Property

    Public Property vlrPgDep() As Double
        Get
            vlrPgDep = mvlrPgDep
        End Get
        Set(ByVal vData As Double)
            mvlrPgDep = vData
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal vData As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = vData
            ' Storing a connection also switches TotalSet on, so the next MontaSet reads a set of
            ' rows unless TotalSet is set False afterwards.
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' 0 after a successful load, save or delete; 1 when no row is found or the set is exhausted; 2
    ''' after a reported error. BuscaChave leaves it unchanged.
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

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal vData As Short)
            mTipoBanco = vData
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal vData As Short)
            mOrdemSet = vData
        End Set
    End Property

    '*** Metodos Publicos
    Public Sub MontaSet()

        ' Builds the SELECT from the key properties, runs it and loads the first row into the
        ' properties; further rows are read with LeProximo. The recordset stays open in mDset
        ' between calls.
        On Error GoTo Rotina_Erro

        Dim sSQL As String

        sSQL = ""

        'Se nao passou a conexao, nao pode continuar
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2

            Exit Sub

        End If

        'Se nao passou o tipo do banco, nao pode continuar
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2

            Exit Sub

        End If

        ' The previous recordset is closed before a new query replaces it, so repeated MontaSet
        ' calls do not leave earlier sets open.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset
        sSQL = "SELECT *" & " FROM ESO_S2399_REMUN_REC_PLSAUOPDP"

        sSQL = sSQL & " WHERE "

        ' Values are inlined with markers: @ precedes dates, $[ ] wraps text, % precedes integers,
        ' and # (used in Salva) precedes Double values. CR_Traduz turns this text into the SQL
        ' actually executed. For example, Competencia 202401 becomes the fragment AND Competencia
        ' = %202401.
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
        sSQL = sSQL & " AND cnpjOper =$[" & mcnpjOper & "]"

        'Se nao for totalset, inclui a chave completa
        If Not mTotalSet Then
            ' Full-key lookup: these two columns, together with the seven above, identify a single
            ' row. This is the same nine-column key used by BuscaChave, Salva and Exclui.
            sSQL = sSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            sSQL = sSQL & " AND NroSeq = %" & CStr(mNroSeq)
        Else
            ' Set lookup leaves ideChaveLocal and NroSeq open, so every row sharing the first
            ' seven key values is returned, in NroSeq order within cnpjOper.
            sSQL = sSQL & " ORDER BY cnpjOper ,NroSeq ASC"

        End If

        With CR77Lib.oSQL
            ' If translation fails, the generated text is shown together with the message and
            ' nothing is executed.
            If .CR_Traduz(sSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                '* Gera o erro porque a function ja retorna o erro.
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2

                Exit Sub
            End If
        End With

        ' An empty result leaves the properties holding the values the caller set, with Retorno 1.
        If mDset.EOF Then
            mRetorno = 1

            Exit Sub

        End If

        'Move os dados para as propriedades
        Call sMoveDados()

        Exit Sub


' Any runtime error, including a failed Execute, ends here with Retorno 2.
Rotina_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

        Exit Sub

    End Sub

    '+--------------------------------------------------------------------------+
    Public Function BuscaChave() As Boolean

        ' Checks whether a row with the full nine-column key exists. It uses its own recordset, so
        ' mDset and the loaded properties are not touched. The answer is returned and stored in
        ' mChaveExiste, and mBuscaChave marks that the check completed; Salva relies on both.
        On Error GoTo Trata_Erro

        Dim sSQL As String
        Dim rsBuscaChave As ADODB.Recordset

        sSQL = ""
        ' Cleared first so that any early exit or failure leaves Salva blocked until a check
        ' succeeds.
        mBuscaChave = False

        BuscaChave = False

        'Se nao passou a conexao, nao pode continuar
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)

            Exit Function

        End If

        'Se nao passou o tipo do banco, nao pode continuar
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)

            Exit Function

        End If

        sSQL = "SELECT *" & " FROM ESO_S2399_REMUN_REC_PLSAUOPDP"

        sSQL = sSQL & " WHERE "

        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
        sSQL = sSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        sSQL = sSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
        sSQL = sSQL & " AND NroSeq = %" & CStr(mNroSeq)

        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                rsBuscaChave = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)

                ' A translation failure skips to cleanup with mBuscaChave still False.
                GoTo Trata_Saida

            End If
        End With

        If rsBuscaChave.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Set only when the query ran, whether or not a row was found.
        mBuscaChave = True


Trata_Saida:

        ' Reached on the success, translation-failure and error paths, so the local recordset is
        ' closed after any attempted query.
        FechaRecordset(rsBuscaChave)
        rsBuscaChave = Nothing

        Exit Function


Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False

        Resume Trata_Saida

    End Function


    '+--------------------------------------------------------------------------+
    Public Sub Salva(ByVal pModo As Short)

        ' pModo 1 demands an INSERT of a new key; any other value demands an UPDATE of an existing
        ' one. The choice is checked against the last BuscaChave result, so the key properties
        ' must not change between BuscaChave and Salva.
        On Error GoTo Trata_Erro

        Dim sSQL As String
        Dim iTipoOperacao As Short

        sSQL = ""

        'Se nao foi feita a buscachave, nao pode salvar
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2

            Exit Sub

        End If

        'Verifica se eh insert ou update
        If mChaveExiste Then
            ' The key exists but an insert was requested: error 15 is shown and nothing is
            ' written.
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2

                Exit Sub

            End If

            iTipoOperacao = 0
        Else
            ' The key is missing but an update was requested: error 45 is shown and nothing is
            ' written.
            If pModo <> 1 Then
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2

                Exit Sub

            End If

            iTipoOperacao = 1
        End If


' Retry point. The error handler resumes here when CR_ExibeErros returns 4, which rebuilds and
' resubmits the same statement.
Trata_Repete:

        If iTipoOperacao = 1 Then

            sSQL = "INSERT INTO ESO_S2399_REMUN_REC_PLSAUOPDP("
            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "Competencia,"
            sSQL = sSQL & "chvIdentificacao,"
            sSQL = sSQL & "ideRecPgto,"
            sSQL = sSQL & "ideEstabLotTpInsc,"
            sSQL = sSQL & "ideEstabLotNrInsc,"
            sSQL = sSQL & "ideEstabLotCodLotacao,"
            sSQL = sSQL & "ideChaveLocal,"
            sSQL = sSQL & "cnpjOper,"
            sSQL = sSQL & "NroSeq,"
            sSQL = sSQL & "tpDep,"
            sSQL = sSQL & "cpfDep,"
            sSQL = sSQL & "dtNasctoDep,"
            sSQL = sSQL & "nmDep,"
            sSQL = sSQL & "vlrPgDep)"

            sSQL = sSQL & " VALUES ("

            ' A blank date is written as NULL instead of an @ value. This includes the empty
            ' string sMoveDados stores for a null column.
            If Trim(mDataGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If

            sSQL = sSQL & "$[" & mHoraGeracao & "],"

            sSQL = sSQL & "$[" & mCodEmpresa & "],"

            sSQL = sSQL & "%" & CStr(mCompetencia) & ","

            sSQL = sSQL & "$[" & mchvIdentificacao & "],"

            sSQL = sSQL & "$[" & mideRecPgto & "],"

            sSQL = sSQL & "%" & CStr(mideEstabLotTpInsc) & ","

            sSQL = sSQL & "$[" & mideEstabLotNrInsc & "],"

            sSQL = sSQL & "$[" & mideEstabLotCodLotacao & "],"

            sSQL = sSQL & "$[" & mideChaveLocal & "],"

            sSQL = sSQL & "$[" & mcnpjOper & "],"

            sSQL = sSQL & "%" & CStr(mNroSeq) & ","

            sSQL = sSQL & "$[" & mtpDep & "],"

            sSQL = sSQL & "$[" & mcpfDep & "],"

            If Trim(mdtNasctoDep) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtNasctoDep & ","
            End If

            sSQL = sSQL & "$[" & mnmDep & "],"

            ' CStr formats the Double with the current culture, so the text after # carries that
            ' culture's decimal separator.
            sSQL = sSQL & "#" & CStr(mvlrPgDep) & ")"

        Else

            ' The UPDATE rewrites every non-key column and leaves the nine key columns untouched.
            ' It identifies the row by the same key as BuscaChave.
            sSQL = "UPDATE ESO_S2399_REMUN_REC_PLSAUOPDP SET "

            sSQL = sSQL & "ideEstabLotTpInsc = %" & CStr(mideEstabLotTpInsc) & ","

            sSQL = sSQL & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"

            sSQL = sSQL & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"

            sSQL = sSQL & "cpfDep =$[" & mcpfDep & "],"

            sSQL = sSQL & "tpDep =$[" & mtpDep & "],"

            ' Unlike the insert branch, this test uses IsDate6, so any value that is not a valid
            ' date, and not only a blank one, is stored as NULL.
            If VB6Methods.IsDate6(mdtNasctoDep) = False Then
                sSQL = sSQL & "dtNasctoDep = NULL,"
            Else
                sSQL = sSQL & "dtNasctoDep = @" & mdtNasctoDep & ","
            End If

            sSQL = sSQL & "nmDep =$[" & mnmDep & "],"

            sSQL = sSQL & "vlrPgDep = #" & CStr(mvlrPgDep)

            sSQL = sSQL & " WHERE "

            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
            sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSQL = sSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
            sSQL = sSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            sSQL = sSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
            sSQL = sSQL & " AND NroSeq = %" & CStr(mNroSeq)

        End If


        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2

                Exit Sub
            End If
        End With

        ' Retorno 0 is set only after the statement has executed without error.
        mRetorno = 0


Trata_Saida:

        Exit Sub


Trata_Erro:

        ' A return value of 4 from CR_ExibeErros repeats the whole statement build and execution.
        ' Any other value ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume Trata_Repete
        End If

        mRetorno = 2

        Resume Trata_Saida

    End Sub

    '+--------------------------------------------------------------------------+
    Private Sub sMoveDados()

        ' Copies the current row of mDset into the fields. Null columns become an empty string for
        ' text and date fields and 0 for numeric ones, so later SQL building does not concatenate
        ' a null. It sets Retorno 0 on success, which is how MontaSet and LeProximo report a
        ' loaded row.
        On Error GoTo Trata_Erro

        'Se ocorreu o erro de nao encontrar registro, sai fora
        If mDset Is Nothing Then
            ' Both guards give Retorno 1, the same code as an empty result, so callers cannot tell
            ' a missing recordset from the end of data.
            mRetorno = 1

            Exit Sub

        End If

        'Se o dset estiver vazio, nao existe o registro procurado.
        If mDset.EOF Then
            mRetorno = 1

            Exit Sub

        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            ' With Option Strict Off, each Value is converted implicitly to the field's type. A
            ' value that does not fit raises an error that is handled below.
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

        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
            mideRecPgto = ""
        Else
            mideRecPgto = mDset.Fields("ideRecPgto").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotTpInsc").Value) Then
            mideEstabLotTpInsc = 0
        Else
            mideEstabLotTpInsc = mDset.Fields("ideEstabLotTpInsc").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotNrInsc").Value) Then
            mideEstabLotNrInsc = ""
        Else
            mideEstabLotNrInsc = mDset.Fields("ideEstabLotNrInsc").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotCodLotacao").Value) Then
            mideEstabLotCodLotacao = ""
        Else
            mideEstabLotCodLotacao = mDset.Fields("ideEstabLotCodLotacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideChaveLocal").Value) Then
            mideChaveLocal = ""
        Else
            mideChaveLocal = mDset.Fields("ideChaveLocal").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("cnpjOper").Value) Then
            mcnpjOper = ""
        Else
            mcnpjOper = mDset.Fields("cnpjOper").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("NroSeq").Value) Then
            mNroSeq = 0
        Else
            ' A stored NroSeq above 32767 cannot fit the Short field, so it ends in Trata_Erro
            ' with Retorno 2.
            mNroSeq = mDset.Fields("NroSeq").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpDep").Value) Then
            mtpDep = ""
        Else
            mtpDep = mDset.Fields("tpDep").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("cpfDep").Value) Then
            mcpfDep = ""
        Else
            mcpfDep = mDset.Fields("cpfDep").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtNasctoDep").Value) Then
            mdtNasctoDep = ""
        Else
            mdtNasctoDep = mDset.Fields("dtNasctoDep").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nmDep").Value) Then
            mnmDep = ""
        Else
            mnmDep = mDset.Fields("nmDep").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vlrPgDep").Value) Then
            mvlrPgDep = 0
        Else
            ' The amount goes through CStr and CR_fFormataValor before being stored, rather than
            ' being assigned directly like the other numeric columns.
            mvlrPgDep = CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields("vlrPgDep").Value))
        End If

        mRetorno = 0

        Exit Sub


Trata_Erro:

        ' A failure partway through the copy leaves earlier fields updated and later ones holding
        ' their previous values, with Retorno 2.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

        Exit Sub

    End Sub

    '+--------------------------------------------------------------------------+
    Public Sub Exclui()

        ' Deletes by the full nine-column key with no BuscaChave, connection or bank-type check
        ' first. Without a connection, the Execute call raises an error that Trata_Erro turns into
        ' Retorno 2. A key that matches no row still gives Retorno 0, because a DELETE that
        ' affects no rows is not an SQL error.
        On Error GoTo Trata_Erro

        Dim sSQL As String

        sSQL = "DELETE FROM ESO_S2399_REMUN_REC_PLSAUOPDP"

        sSQL = sSQL & " WHERE "

        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
        sSQL = sSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        sSQL = sSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
        sSQL = sSQL & " AND NroSeq = %" & CStr(mNroSeq)

        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2

                Exit Sub
            End If
        End With

        mRetorno = 0


Trata_Saida:

        Exit Sub


Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

        GoTo Trata_Saida

    End Sub

    '+--------------------------------------------------------------------------+
    Public Sub LeProximo()

        ' Errors are suppressed here rather than reported. A failure inside sMoveDados is still
        ' reported, because that routine has its own handler.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1

            Exit Sub

        End If

        ' Moves one row forward. At the end of the set Retorno becomes 1, and the properties keep
        ' the last row's values.
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1

            Exit Sub

        End If

        'Chama rotina que move dados de acordo com o documento
        Call sMoveDados()

    End Sub


    '+--------------------------------------------------------------------------+
    Private Sub Class_Initialize_VB6()
        '+--------------------------------------------------------------------------+

    End Sub


    '+--------------------------------------------------------------------------+
    Private Sub Class_Terminate_VB6()
        '+--------------------------------------------------------------------------+

        On Error Resume Next 'Nao gera erro porque pode nao ter sido aberto

        ' The recordset is closed and the references are dropped. The connection is not closed
        ' here, so the caller that supplied it keeps it open or closes it.
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Class_Initialize_VB6 is empty, so a new instance starts with no connection and mTipoBanco at
    ''' -1.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Releases the open recordset and the stored references through Class_Terminate_VB6, leaving
    ''' the caller's connection open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is ignored; cleanup runs the same way whichever value is passed.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
