' Maps one row of table ESO_S2299_REMUN_REC_PLSAUOPDP onto private fields exposed as properties,
' and reads, checks, inserts, updates and deletes rows through an ADO Connection. Each statement
' is built as marked-up text and handed to CR77Lib.oSQL.CR_Traduz, and only the translated
' CR_SQLGerado is executed. Failures are shown through CR77Lib.oErr.CR_ExibeErros and reported in
' Retorno as 0 for success, 1 for no row or end of data, and 2 for error. Callers set BDConexao
' and BDClasse first, then the key properties. MontaSet loads a recordset and copies its first row
' into the fields through sMoveDados, and LeProximo walks the remaining rows. Salva depends on a
' prior BuscaChave, whose result decides whether an insert or an update is allowed.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
''' <summary>
''' Implements IDisposable so that disposing closes the held recordset and drops the connection
''' reference through Class_Terminate_VB6.
''' </summary>
Friend Class o77EsoS2299RemRecPlSauOpDep
    Implements System.IDisposable
    '-------------------------------------------------------------------------------------
    ' objeto       : o77EsoS2299RemRecPlSauOpDep
    ' finalidade   : Classe de acesso ao banco de dados: tabela ESO_S2299_REMUN_REC_PLSAUOPDP
    ' 
    '-------------------------------------------------------------------------------------
    '          => Enumerados para passagem de parametro 'Modo' no método Salva
    '               -> Tipos de Constantes
    '               Inclusao - 1
    '               Alteracao - 2
    ' 
    '-------------------------------------------------------------------------------------
    Const ctObj As String = "o77EsoS2299RemRecPlSauOpDep"
    '-------------------------------------------------------------------------------------
    ' Variaveis auxiliares de controle interno da classe
    '
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Set True only after BuscaChave has run its query to completion, and Salva refuses to run
    ''' while it is False. Its partner mChaveExiste holds whether that query found a row, and
    ''' together the two flags decide between insert and update.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    '-------------------------------------------------------------------------------------
    ' Variaveis Locais para armazenar as informacoes das Propriedades da Classe
    '
    Private mCnx As Connection = Nothing      ' Conexao
    ''' <summary>
    ''' Holds the result of MontaSet. LeProximo advances it and sMoveDados reads its current row, so
    ''' it stays open between those calls until the next MontaSet or disposal closes it.
    ''' </summary>
    Private mDset As Recordset = Nothing      ' Recordset resultante
    ''' <summary>
    ''' Holds 0 after a successful load, save or delete, 1 when no row is found or the recordset is
    ''' at its end, and 2 after any error. BuscaChave leaves it untouched.
    ''' </summary>
    Private mRetorno As Short     ' Retorno da execucao dos metodos
    '
    Private mTotalSet As Boolean      ' Indica se SET foi total ou nao.
    Private mOrdemSet As Short       ' Indica a coluna a ser ordenada.
    ''' <summary>
    ''' A value of -1 means not configured: MontaSet and BuscaChave stop with error 1020 until
    ''' BDClasse writes another value. No shown code reads it for anything beyond that check.
    ''' </summary>
    Private mTipoBanco As Short = -1 ' 0-DBPath , 1-DBNamed, 2-OLEDB

    '-------------------------------------------------------------------------------------
    ' Definicoes de variaveis especificas para armazenar os valores das colunas
    '-------------------------------------------------------------------------------------
    ' 
    Private mDataGeracao As Object
    ''' <summary>
    ''' These fields mirror the table columns one for one. DataGeracao, HoraGeracao, CodEmpresa,
    ''' Competencia, chvIdentificacao, ideRecPgto, ideChaveLocal, cnpjOper and NroSeq form the key
    ''' used by BuscaChave, by Salva's update and by Exclui. The remaining columns are the data that
    ''' Salva writes.
    ''' </summary>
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
    Private mcpfDep As String = ""
    Private mtpDep As String = ""
    ''' <summary>
    ''' Kept as Object so it can hold either a date read from the table or the empty string that
    ''' sMoveDados stores for a null. Salva turns a non-date or empty value into SQL NULL.
    ''' </summary>
    Private mdtNasctoDep As Object
    Private mnmDep As String = ""
    ''' <summary>
    ''' Read back through CR_fFormataValor in sMoveDados and written with the # marker in Salva.
    ''' </summary>
    Private mvlrPgDep As Double

    '-------------------------------------------------------------------------------------
    ' Definicao das Propriedades da Classe
    '
    '-------------------------------------------------------------------------------------
    ' 
    Public Property DataGeracao() As Object
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade DataGeracao
        '-------------------------------------------------------------------------------------
        Get
            ' Returns a date from the table, or the empty string stored when the column was null.
            ' Salva's insert writes NULL when this value trims to empty.
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    Public Property HoraGeracao() As String
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade HoraGeracao
        '-------------------------------------------------------------------------------------
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public Property CodEmpresa() As String
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade CodEmpresa
        '-------------------------------------------------------------------------------------
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public Property Competencia() As Integer
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade Competencia
        '-------------------------------------------------------------------------------------
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    Public Property chvIdentificacao() As String
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade chvIdentificacao
        '-------------------------------------------------------------------------------------
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property

    Public Property ideRecPgto() As String
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade ideRecPgto
        '-------------------------------------------------------------------------------------
        Get
            ideRecPgto = mideRecPgto
        End Get
        Set(ByVal Value As String)
            mideRecPgto = Value
        End Set
    End Property

    Public Property ideEstabLotTpInsc() As Short
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade ideEstabLotTpInsc
        '-------------------------------------------------------------------------------------
        Get
            ideEstabLotTpInsc = mideEstabLotTpInsc
        End Get
        Set(ByVal Value As Short)
            mideEstabLotTpInsc = Value
        End Set
    End Property

    Public Property ideEstabLotNrInsc() As String
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade ideEstabLotNrInsc
        '-------------------------------------------------------------------------------------
        Get
            ideEstabLotNrInsc = mideEstabLotNrInsc
        End Get
        Set(ByVal Value As String)
            mideEstabLotNrInsc = Value
        End Set
    End Property

    Public Property ideEstabLotCodLotacao() As String
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade ideEstabLotCodLotacao
        '-------------------------------------------------------------------------------------
        Get
            ideEstabLotCodLotacao = mideEstabLotCodLotacao
        End Get
        Set(ByVal Value As String)
            mideEstabLotCodLotacao = Value
        End Set
    End Property

    Public Property ideChaveLocal() As String
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade ideChaveLocal
        '-------------------------------------------------------------------------------------
        Get
            ideChaveLocal = mideChaveLocal
        End Get
        Set(ByVal Value As String)
            mideChaveLocal = Value
        End Set
    End Property

    Public Property cnpjOper() As String
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade cnpjOper
        '-------------------------------------------------------------------------------------
        Get
            cnpjOper = mcnpjOper
        End Get
        Set(ByVal Value As String)
            mcnpjOper = Value
        End Set
    End Property

    Public Property NroSeq() As Short
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade NroSeq
        '-------------------------------------------------------------------------------------
        Get
            NroSeq = mNroSeq
        End Get
        Set(ByVal Value As Short)
            mNroSeq = Value
        End Set
    End Property

    Public Property cpfDep() As String
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade cpfDep
        '-------------------------------------------------------------------------------------
        Get
            cpfDep = mcpfDep
        End Get
        Set(ByVal Value As String)
            mcpfDep = Value
        End Set
    End Property

    Public Property tpDep() As String
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade tpDep
        '-------------------------------------------------------------------------------------
        Get
            tpDep = mtpDep
        End Get
        Set(ByVal Value As String)
            mtpDep = Value
        End Set
    End Property

    Public Property dtNasctoDep() As Object
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade dtNasctoDep
        '-------------------------------------------------------------------------------------
        Get
            dtNasctoDep = mdtNasctoDep
        End Get
        Set(ByVal Value As Object)
            mdtNasctoDep = Value
        End Set
    End Property

    Public Property nmDep() As String
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade nmDep
        '-------------------------------------------------------------------------------------
        Get
            nmDep = mnmDep
        End Get
        Set(ByVal Value As String)
            mnmDep = Value
        End Set
    End Property

    Public Property vlrPgDep() As Double
        '-------------------------------------------------------------------------------------
        'objetivo : armazena o valor da propriedade vlrPgDep
        '-------------------------------------------------------------------------------------
        Get
            vlrPgDep = mvlrPgDep
        End Get
        Set(ByVal Value As Double)
            mvlrPgDep = Value
        End Set
    End Property

    '-------------------------------------------------------------------------------------
    ' Definições abaixo especificas de cada tabela
    '
    '-------------------------------------------------------------------------------------
    '
    Public Property BDConexao() As Connection
        '----------------------------------------------------------------------------------
        'objetivo : estabelece / le qual conexao ADO sera usada pela classe para acessar os
        '           dados no banco
        '----------------------------------------------------------------------------------
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            mCnx = New Connection
            ' Setting the connection also forces the next MontaSet to be a total set. A caller who
            ' wants a single-key read must therefore write TotalSet = False after this property,
            ' not before it.
            mCnx = Value
            'força montaSet como um SET total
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
            ' False makes MontaSet also filter on ideChaveLocal and NroSeq. True drops those two
            ' filters and orders the rows by cnpjOper and then NroSeq.
            mTotalSet = Value
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        '----------------------------------------------------------------------------------
        'objetivo : estabelece qual especie de acesso ao Banco sera usada
        '----------------------------------------------------------------------------------
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    '-------------------------------------------------------------------------------------
    ' Definicoes dos metodos da Classe
    '
    Public Sub MontaSet()
        '-------------------------------------------------------------------------------------
        'objetivo : Executa a recuperacao dos dados que povoarao o Recordset mDset
        '-------------------------------------------------------------------------------------
        '          TotalSet = Verdadeiro      : Set Total
        '          TotalSet = Falso (default) : Set Nominal
        Dim vSQL As String = ""

        ' Any runtime error from here jumps to LeSetErro, which reports it and sets Retorno to 2.
        On Error GoTo LeSetErro

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Closes the previous result before replacing it, so a second MontaSet call discards any
        ' position that LeProximo had reached.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New Recordset
        vSQL = "SELECT * FROM ESO_S2299_REMUN_REC_PLSAUOPDP"
        vSQL = vSQL & " WHERE "

        ' The first seven filters are always applied. The markers tell CR_Traduz each value's
        ' kind: @ goes before date fields, $[ ] wraps text and % goes before whole numbers. Values
        ' are concatenated as text, so a Competencia of 5 yields " AND Competencia = %5".
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & mCompetencia
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
        vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"

        ' A nominal set adds the last two key columns, so only rows with the full key come back. A
        ' total set returns every row that shares the first seven columns, ordered so that
        ' LeProximo visits them by cnpjOper and then NroSeq.
        If Not mTotalSet Then
            vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            vSQL = vSQL & " AND NroSeq = %" & mNroSeq
        Else
            vSQL = vSQL & " ORDER BY cnpjOper ,NroSeq ASC"
        End If
        With CR77Lib.oSQL
            ' Only a successful translation is executed. Otherwise the translator's message and
            ' the text it produced are shown together with error 1019.
            If .CR_Traduz(vSQL, False) Then
                ' Executes the translated text with an options argument of 0 and keeps the
                ' returned recordset in mDset.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' When no row matches, Retorno becomes 1 and the fields keep their previous values.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Copies the first row into the fields. sMoveDados sets Retorno to 0, or to 2 if a
        ' conversion fails.
        Call sMoveDados()

        Exit Sub

LeSetErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Checks the full nine-column key against the table and returns True when a row exists. It
    ''' records two facts for Salva: mBuscaChave says the check completed, and mChaveExiste says
    ''' whether the row exists. It neither loads the row into the fields nor sets Retorno.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        '-------------------------------------------------------------------------------------
        'objetivo : verificar se a chave passada existe no banco
        '           exemplo: Set a chave ... / If Not BuscaChave() Then Exit Sub
        '           a verificação da existencia da chave permite implementar as previsões de 
        '           Alteração ou inclusão, no método Salva.
        '-------------------------------------------------------------------------------------

        Dim vSQL As String = ""
        Dim vDset As Recordset

        On Error GoTo BuscaChaveErro

        ' Cleared first so that a failed or aborted check leaves Salva blocked instead of acting
        ' on an earlier result.
        mBuscaChave = False
        BuscaChave = False

        ' These early exits return False, leave mBuscaChave False and leave mChaveExiste
        ' unchanged.
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        vSQL = "SELECT * FROM ESO_S2299_REMUN_REC_PLSAUOPDP"
        vSQL = vSQL & " WHERE "

        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & mCompetencia
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
        vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
        vSQL = vSQL & " AND NroSeq = %" & mNroSeq
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) Then
                ' The recordset is local and is only tested for EOF. Every path, including the
                ' error path, reaches BuscaChaveSair, where it is closed.
                vDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo BuscaChaveSair
            End If
        End With
        If vDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after the query has run, whether or not a row was found.
        mBuscaChave = True

BuscaChaveSair:
        FechaRecordset(vDset)
        vDset = Nothing

        Exit Function

BuscaChaveErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False

        ' Resume clears the error state and continues through the shared cleanup, so the local
        ' recordset is still closed.
        Resume BuscaChaveSair

    End Function

    ''' <summary>
    ''' Inserts or updates the row for the current key, depending on pModo and on the last
    ''' BuscaChave result. A pModo of 1 asks for an insert and is allowed only when the key was not
    ''' found. Any other value asks for an update and is allowed only when the key was found. The
    ''' opposite combinations report error 45 or 15 and set Retorno to 2 without touching the table.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        '-------------------------------------------------------------------------------------
        'objetivo : salvar a instancia / Persiste o objeto no banco de dados
        '-------------------------------------------------------------------------------------

        Dim vSQL As String = ""
        Dim vModoTrab As Short

        On Error GoTo TrataErro

        ' The flag is not cleared when key properties change or after a save, so it always
        ' reflects the most recent BuscaChave call. Without any prior call, the method reports
        ' error 1024 and sets Retorno to 2.
        If Not mBuscaChave Then
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If Not mChaveExiste Then
            '
            ' significa que os parametros estão preennchidos adequadamente,
            ' e correspondem a uma chave válida, inexistente na tabela.
            '
            ' Atenção: Se for chamado com pModo::Alteracao, mudamos o modo de trabalho, 
            '          se for inclusao, inclui
            '
            If pModo = 1 Then
                ' A vModoTrab of 1 makes the code below build an INSERT.
                vModoTrab = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

        Else
            '
            ' Chave valida, existe na tabela
            '
            ' Atenção: Se for chamado com pModo::Inclusao, 
            '              mudamos o modo de trabalho
            '          se for alteração, alteramos a tabela
            '
            If pModo = 1 Then
                Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                ' A vModoTrab of 0 makes the code below build an UPDATE keyed on the same nine
                ' columns that BuscaChave checked.
                vModoTrab = 0
            End If
        End If

' The error handler jumps back here when CR_ExibeErros returns 4. The statement is then rebuilt
' from the current fields and executed again.
MontaComando:
        If vModoTrab = 1 Then

            vSQL = "INSERT INTO ESO_S2299_REMUN_REC_PLSAUOPDP("
            vSQL = vSQL & "DataGeracao,"
            vSQL = vSQL & "HoraGeracao,"
            vSQL = vSQL & "CodEmpresa,"
            vSQL = vSQL & "Competencia,"
            vSQL = vSQL & "chvIdentificacao,"
            vSQL = vSQL & "ideRecPgto,"
            vSQL = vSQL & "ideEstabLotTpInsc,"
            vSQL = vSQL & "ideEstabLotNrInsc,"
            vSQL = vSQL & "ideEstabLotCodLotacao,"
            vSQL = vSQL & "ideChaveLocal,"
            vSQL = vSQL & "cnpjOper,"
            vSQL = vSQL & "NroSeq,"
            vSQL = vSQL & "cpfDep,"
            vSQL = vSQL & "tpDep,"
            vSQL = vSQL & "dtNasctoDep,"
            vSQL = vSQL & "nmDep,"
            vSQL = vSQL & "vlrPgDep)"
            vSQL = vSQL & " VALUES ("
            ' An empty DataGeracao, after Trim, is inserted as NULL; otherwise the value gets the
            ' @ date marker. For example, if sMoveDados read a null, the field holds an empty
            ' string and the insert writes NULL.
            If Trim(mDataGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDataGeracao & ","
            End If
            vSQL = vSQL & "$[" & mHoraGeracao & "],"
            vSQL = vSQL & "$[" & mCodEmpresa & "],"
            vSQL = vSQL & "%" & mCompetencia & ","
            vSQL = vSQL & "$[" & mchvIdentificacao & "],"
            vSQL = vSQL & "$[" & mideRecPgto & "],"
            vSQL = vSQL & "%" & mideEstabLotTpInsc & ","
            vSQL = vSQL & "$[" & mideEstabLotNrInsc & "],"
            vSQL = vSQL & "$[" & mideEstabLotCodLotacao & "],"
            vSQL = vSQL & "$[" & mideChaveLocal & "],"
            vSQL = vSQL & "$[" & mcnpjOper & "],"
            vSQL = vSQL & "%" & mNroSeq & ","
            vSQL = vSQL & "$[" & mcpfDep & "],"
            vSQL = vSQL & "$[" & mtpDep & "],"
            ' Follows the same rule as DataGeracao: an empty or blank birth-date value becomes
            ' NULL, and any other value is sent with the @ marker.
            If Trim(mdtNasctoDep) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtNasctoDep & ","
            End If
            vSQL = vSQL & "$[" & mnmDep & "],"
            ' The Double is appended with the # marker and closes the VALUES list. The & operator
            ' converts it to text using the current culture.
            vSQL = vSQL & "#" & mvlrPgDep & ")"

        Else
            ' Only the non-key columns are updated. The key columns appear solely in the WHERE
            ' clause, so changing a key property makes the update target a different row.
            vSQL = "UPDATE ESO_S2299_REMUN_REC_PLSAUOPDP SET "
            vSQL = vSQL & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
            vSQL = vSQL & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            vSQL = vSQL & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
            vSQL = vSQL & "cpfDep =$[" & mcpfDep & "],"
            vSQL = vSQL & "tpDep =$[" & mtpDep & "],"
            ' The update chooses NULL with IsDate6, unlike the insert's empty-string test. Any
            ' value that is not a date, not only an empty one, is therefore written as NULL.
            If Not VB6Methods.IsDate6(mdtNasctoDep) Then
                vSQL = vSQL & "dtNasctoDep = NULL,"
            Else
                vSQL = vSQL & "dtNasctoDep = @" & mdtNasctoDep & ","
            End If
            vSQL = vSQL & "nmDep =$[" & mnmDep & "],"
            vSQL = vSQL & "vlrPgDep = #" & mvlrPgDep
            vSQL = vSQL & " WHERE "

            vSQL = vSQL & " DataGeracao = @" & mDataGeracao
            vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND Competencia = %" & mCompetencia
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            vSQL = vSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
            vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
            vSQL = vSQL & " AND NroSeq = %" & mNroSeq
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) Then
                ' No affected-row count is requested, so a Retorno of 0 below means only that the
                ' statement executed.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0

Sair:
        Exit Sub

TrataErro:
        ' A return of 4 from the error display jumps back to MontaComando to build and run the
        ' statement again. Any other return ends with Retorno set to 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaComando
        End If

        mRetorno = 2

        Resume Sair

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields. Each database null becomes an empty string
    ''' for text and date fields, or 0 for numeric ones, so later SQL building never concatenates a
    ''' null. MontaSet and LeProximo call it after checking EOF themselves; its own checks cover any
    ''' other caller.
    ''' </summary>
    Private Sub sMoveDados()
        '----------------------------------------------------------------------------------
        'objetivo : move dados do recordset para as propriedades da classe
        '           A sub sMoveDados supoe que existem registros dentro do recordset
        '           este fato eh verificado nos metodos que chamam esta classe.
        '----------------------------------------------------------------------------------

        On Error GoTo TrataErro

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
            ' The date column arrives as whatever value the provider returns and is kept in an
            ' Object field.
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
            ' Assignments into Integer and Short fields convert implicitly under Option Strict
            ' Off. A value out of range raises an error that TrataErro handles.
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
            ' NroSeq is a Short. A stored 40000 overflows, the error goes to TrataErro and Retorno
            ' becomes 2, while fields already copied keep their new values.
            mNroSeq = mDset.Fields("NroSeq").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("cpfDep").Value) Then
            mcpfDep = ""
        Else
            mcpfDep = mDset.Fields("cpfDep").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpDep").Value) Then
            mtpDep = ""
        Else
            mtpDep = mDset.Fields("tpDep").Value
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
            ' The value passes through CR77Lib.oLib.CR_fFormataValor before being stored, and the
            ' extra parentheses pass the field value by value.
            mvlrPgDep = CR77Lib.oLib.CR_fFormataValor((mDset.Fields("vlrPgDep").Value))
        End If

        mRetorno = 0
        Exit Sub

TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes the row matching the full nine-column key built from the current fields. It needs
    ''' neither BuscaChave nor MontaSet beforehand, and it leaves the field values as they are.
    ''' Retorno becomes 0 once the statement has run, or 2 after a translation or runtime error.
    ''' </summary>
    Public Sub Exclui()
        '-------------------------------------------------------------------------------------
        'objetivo : excluir a instancia
        '-------------------------------------------------------------------------------------

        Dim vSQL As String

        On Error GoTo TrataErro

        vSQL = "DELETE FROM ESO_S2299_REMUN_REC_PLSAUOPDP"
        vSQL = vSQL & " WHERE "

        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & mCompetencia
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
        vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
        vSQL = vSQL & " AND NroSeq = %" & mNroSeq
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
        Exit Sub

TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances mDset one row and copies it into the fields. A Retorno of 1 marks the end, so after
    ''' MontaSet a caller loops while Retorno stays 0. Under On Error Resume Next, an error in
    ''' MoveNext does not stop the method, and the EOF test that follows decides the result.
    ''' </summary>
    Public Sub LeProximo()
        '-------------------------------------------------------------------------------------
        'objetivo : ler o proximo registro a partir da posicao corrent dentro do recordset
        '-------------------------------------------------------------------------------------

        On Error Resume Next

        ' No MontaSet has run, or disposal has released the recordset, so the method reports end
        ' of data.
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
    ''' Left empty, because the field initialisers already give every member its starting state,
    ''' with mTipoBanco at -1.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        '-------------------------------------------------------------------------------------
        'objetivo : inicializar os argumentos necessarios para o funcionamento da classe
        '-------------------------------------------------------------------------------------
    End Sub

    Private Sub Class_Terminate_VB6()
        '-------------------------------------------------------------------------------------
        'objetivo : desfazer os argumentos necessarios para o funcionamento da classe, antes de
        '           ser descarregada da memoria
        '-------------------------------------------------------------------------------------

        On Error Resume Next

        ' Closes the recordset through FechaRecordset before dropping it. The connection reference
        ' is dropped without a Close call; it was supplied by the caller through BDConexao.
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub
    ''' <summary>
    ''' Calls Class_Initialize_VB6 right after base construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs the shared cleanup and then tells the garbage collector to skip finalization for this
    ''' instance.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not used; both paths close the recordset and release the two ADO
    ''' references.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
