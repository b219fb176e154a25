' Reads, checks, inserts, updates and deletes rows of ESO_CONTR_SIND_PATRONAL through an ADODB
' connection supplied by the caller, keyed by company, branch, competence, collection date and
' sequence. The caller sets BDConexao and BDClasse and fills the key properties. It then calls
' MontaSet and LeProximo to browse, BuscaChave before Salva, or Exclui. Every statement is written
' with typed value markers and passed to CR77Lib.oSQL.CR_Traduz, and only the text it yields in
' CR_SQLGerado is executed. MontaSet, LeProximo, Salva and Exclui report through Retorno (0 done,
' 1 no row or end of set, 2 error), and errors are shown through CR77Lib.oErr.CR_ExibeErros rather
' than raised.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Holds one row's columns in private fields. sMoveDados fills them from the open recordset, and
''' Salva and the key-based queries read them back, so the same instance carries state from one call
''' to the next.
''' </summary>
Friend Class o77EsoContrSindPatr
    Implements IDisposable
    '/////////////////////////////////////////////////////////////////////////////////
    'Esta classe manipula a tabela ESO_CONTR_SIND_PATRONAL - Tabela de Contribuicao Sindical Patronal

    Private Const ctObj As String = "o77EsoContrSindPatr"

    'Variaveis armazenadoras de valores
    Private mChaveExiste As Boolean 'Indica se a ultima chave buscada existe no BD
    ''' <summary>
    ''' Both flags are set by BuscaChave. Salva refuses to write unless mBuscaChave is True, and it
    ''' uses mChaveExiste to choose between insert and update.
    ''' </summary>
    Private mBuscaChave As Boolean 'Indica que o objeto buscou a chave
    Private mCnx As Connection 'recebe a conexao ativa
    Private mDset As ADODB.Recordset 'recebe o conjunto de registros a ser retornado
    Private mRetorno As Short 'Valores passiveis de retorno
    ''' <summary>
    ''' When True, MontaSet lists every row for the company, branch and competence instead of
    ''' fetching one exact key. Assigning BDConexao forces it back to True, so TotalSet = False must
    ''' be set after the connection.
    ''' </summary>
    Private mTotalSet As Boolean 'Indica que o Set deve ser completo (todos os campos)
    Private mOrdemSet As Short 'Indica a ordem do Set (qual indice esta sendo executado)
    ''' <summary>
    ''' New sets this to -1, meaning not yet set. MontaSet, BuscaChave and ProximoRegistro stop
    ''' while it stays -1.
    ''' </summary>
    Private mTipoBanco As Short 'Indica o tipo de banco de dados

    Private mCodEmpresa As String '#Documentacao(Código que identifica a empresa)
    Private mNroFilial As Short '#Documentacao(Número da Filial)
    Private mCompetencia As Integer '#Documentacao(Número ao Mês/Ano de Contabilização do Pagamento da Contribuição Sindical)
    ''' <summary>
    ''' Declared as Object because it holds either the date read from the row or an empty string
    ''' when that column is NULL. It is concatenated directly after the @ marker in every key
    ''' filter.
    ''' </summary>
    Private mDtRecolhCS As Object '#Documentacao(Data de Bncadas de Recolhimento do Contrbuição Sindical)
    Private mNroSeq As Integer '#Documentacao(Sequencia de Verba da Contribuição Sindical)
    Private mCnpjSindic As String '#Documentacao(Armazena o CNPJ do Sindicato)
    Private mNomeSindic As String '#Documentacao(Nome do Sindicato)
    Private mTpContribSind As Short '#Documentacao(Forma de Pagamento do Imposto)
    Private mVlrContribSind As Double '#Documentacao(Valor de Contribuição Sindical)
    Private mVlrEncContrSind As Double '#Documentacao(Valor Encargo da Contribuição Sindical)

    '----------------- inicio das propriedades ---------------------- 
    Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value 'Código que identifica a empresa
        End Set
    End Property

    Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value 'Número da Filial
        End Set
    End Property

    Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value 'Número ao Mês/Ano de Contabilização do Pagamento da Contribuição Sindical
        End Set
    End Property

    Property DtRecolhCS() As Object
        Get
            DtRecolhCS = mDtRecolhCS
        End Get
        Set(ByVal Value As Object)
            mDtRecolhCS = Value 'Data de Bncadas de Recolhimento do Contrbuição Sindical
        End Set
    End Property

    Property NroSeq() As Integer
        Get
            NroSeq = mNroSeq
        End Get
        Set(ByVal Value As Integer)
            mNroSeq = Value 'Sequencia de Verba da Contribuição Sindical
        End Set
    End Property

    Property CnpjSindic() As String
        Get
            CnpjSindic = mCnpjSindic
        End Get
        Set(ByVal Value As String)
            mCnpjSindic = Value 'Armazena o CNPJ do Sindicato
        End Set
    End Property

    Property NomeSindic() As String
        Get
            NomeSindic = mNomeSindic
        End Get
        Set(ByVal Value As String)
            mNomeSindic = Value 'Nome do Sindicato
        End Set
    End Property

    Property TpContribSind() As Short
        Get
            TpContribSind = mTpContribSind
        End Get
        Set(ByVal Value As Short)
            mTpContribSind = Value 'Forma de Pagamento do Imposto
        End Set
    End Property

    Property VlrContribSind() As Double
        Get
            VlrContribSind = mVlrContribSind
        End Get
        Set(ByVal Value As Double)
            mVlrContribSind = Value 'Valor de Contribuição Sindical
        End Set
    End Property

    Property VlrEncContrSind() As Double
        Get
            VlrEncContrSind = mVlrEncContrSind
        End Get
        Set(ByVal Value As Double)
            mVlrEncContrSind = Value 'Valor Encargo da Contribuição Sindical
        End Set
    End Property

    '----------------- fim das propriedades ------------------------ 

    Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property

    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    WriteOnly Property BDClasse() As Short 'Propriedade de Escrita: Valor 1=Oracle, 2=Informix, 3=SqlServer, 4=DB2, 5= Access
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property
    ''' <summary>
    ''' Reruns the query from scratch on each call. The old recordset is closed first, the new one
    ''' stays open in mDset for LeProximo, and sMoveDados copies its first row, if any, into the
    ''' properties.
    ''' </summary>
    Public Sub MontaSet()
        'Montagem do dataset para o metodo submit

        On Error GoTo MontaSet_Error
        Dim wSQL As String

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

        FechaRecordset(mDset)
        mDset = Nothing

        mDset = New ADODB.Recordset

        wSQL = "SELECT * FROM ESO_CONTR_SIND_PATRONAL"
        wSQL = wSQL & " WHERE "
        ' Values carry the markers CR_Traduz receives here: $[...] around text, % before whole
        ' numbers, @ before the date and, in Salva, # before the amounts.
        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
        wSQL = wSQL & " AND Competencia = %" & CStr(mCompetencia)

        ' Example: with TotalSet False, branch 2 and sequence 3, the filter also pins DtRecolhCS
        ' and NroSeq, so at most one row comes back. With TotalSet True, all dates and sequences
        ' are returned in order.
        If Not mTotalSet Then
            wSQL = wSQL & " AND DtRecolhCS = @" & mDtRecolhCS
            wSQL = wSQL & " AND NroSeq = %" & CStr(mNroSeq)
        Else
            wSQL = wSQL & " ORDER BY DtRecolhCS ASC, NroSeq ASC"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(wSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result leaves the properties as they were and only sets Retorno to 1.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()
        Exit Sub
MontaSet_Error:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Returns the next free NroSeq for the current company, branch, competence and collection
    ''' date: the largest stored value plus one, or 1 when nothing matches. Example: stored
    ''' sequences 1, 2 and 5 give 6. It returns 0 when it stops early (unset database type, failed
    ''' translation or a runtime error), and it never touches Retorno.
    ''' </summary>
    Public Function ProximoRegistro() As Integer

        On Error GoTo ProximoRegistro_Error
        Dim wSQL As String
        Dim wRdst As Recordset


        If mTipoBanco = -1 Then
            MsgBox6("oSauMedico:Tipo do Banco de Dados não informado!", vbCritical, "Método: ProximoRegistro")
            Exit Function
        End If


        wSQL = "SELECT Max(NroSeq)  as M FROM ESO_CONTR_SIND_PATRONAL"
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " codEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
        wSQL = wSQL & " AND Competencia = %" & CStr(mCompetencia)
        wSQL = wSQL & " AND dtRecolhCS = @" & mDtRecolhCS

        With CR77Lib.oSQL
            If .CR_Traduz(wSQL, False) Then
                wRdst = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ProximoRegistro", 0)
                GoTo ProximoRegistro_Exit
            End If
        End With

        If wRdst.EOF Then
            ProximoRegistro = 1
        Else
            ' MAX over no matching rows still yields one row holding NULL, so this branch, not
            ' EOF, is the usual empty case.
            If IsNull6(wRdst.Fields("m").Value) Then
                ProximoRegistro = 1
            Else
                ProximoRegistro = wRdst.Fields("m").Value + 1
            End If
        End If
ProximoRegistro_Exit:
        wRdst = Nothing
        Exit Function
ProximoRegistro_Error:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ProximoRegistro", 0)
        Resume ProximoRegistro_Exit
    End Function

    ''' <summary>
    ''' Tests whether the exact five-part key in the properties exists, without loading any column
    ''' values. mBuscaChave becomes True only when the query actually ran, and mChaveExiste keeps
    ''' the answer. The temporary recordset is closed on every exit through BuscaChave_Exit.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo BuscaChave_Error
        Dim wSQL As String
        Dim wRdst As Recordset

        ' Cleared first so that a failed lookup never leaves an earlier successful search standing
        ' for Salva.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If


        wSQL = "SELECT * FROM ESO_CONTR_SIND_PATRONAL"
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
        wSQL = wSQL & " AND Competencia = %" & CStr(mCompetencia)
        wSQL = wSQL & " AND DtRecolhCS = @" & mDtRecolhCS
        wSQL = wSQL & " AND NroSeq = %" & CStr(mNroSeq)

        'Pegar o resultset
        With CR77Lib.oSQL
            If .CR_Traduz(wSQL, False) Then
                wRdst = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo BuscaChave_Exit
            End If
        End With

        If wRdst.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        mBuscaChave = True
BuscaChave_Exit:
        FechaRecordset(wRdst)
        wRdst = Nothing
        Exit Function

BuscaChave_Error:
        'Se o erro nao foi conclusivo, vamos apresenta-lo ao usuario
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume BuscaChave_Exit
    End Function

    ''' <summary>
    ''' pModo is checked against the last BuscaChave result rather than trusted. Inserting a key
    ''' that exists, or updating one that does not, is refused with Retorno 2.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        'Salva o objeto
        'modos: 0-alterar
        '       1-incluir
        On Error GoTo Salva_Error
        Dim wSQL As String

        If Not mBuscaChave Then
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            GoTo Salva_Exit
        End If

        ' Example: BuscaChave found no row and pModo is 1, so an INSERT is built. Had pModo been
        ' 0, error 45 would be shown and nothing written.
        If Not mChaveExiste Then
            If pModo <> 1 Then
                Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                GoTo Salva_Exit
            Else
                pModo = 1
            End If
        Else
            If pModo = 1 Then
                Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                GoTo Salva_Exit
            Else
                pModo = 0
            End If
        End If

' Target of the retry in Salva_Error, so the statement is rebuilt from the current fields and
' executed again.
Salva_Grava:
        If pModo = 1 Then 'Inclusao
            wSQL = "INSERT INTO ESO_CONTR_SIND_PATRONAL("
            wSQL = wSQL & "CodEmpresa,"
            wSQL = wSQL & "NroFilial,"
            wSQL = wSQL & "Competencia,"
            wSQL = wSQL & "DtRecolhCS,"
            wSQL = wSQL & "NroSeq,"
            wSQL = wSQL & "CnpjSindic,"
            wSQL = wSQL & "NomeSindic,"
            wSQL = wSQL & "TpContribSind,"
            wSQL = wSQL & "VlrContribSind,"
            wSQL = wSQL & "VlrEncContrSind)"
            wSQL = wSQL & " VALUES ("
            wSQL = wSQL & "$[" & mCodEmpresa & "],"
            wSQL = wSQL & "%" & CStr(mNroFilial) & ","
            wSQL = wSQL & "%" & CStr(mCompetencia) & ","
            ' An empty collection date, as sMoveDados leaves for a NULL column, is stored as NULL
            ' rather than sent after the @ marker.
            If Trim(CStr(mDtRecolhCS)) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mDtRecolhCS & ","
            End If
            wSQL = wSQL & "%" & CStr(mNroSeq) & ","
            wSQL = wSQL & "$[" & mCnpjSindic & "],"
            wSQL = wSQL & "$[" & mNomeSindic & "],"
            wSQL = wSQL & "%" & CStr(mTpContribSind) & ","
            ' Amounts are turned into text with CStr, so their format follows the current culture
            ' before CR_Traduz sees them.
            wSQL = wSQL & "#" & CStr(mVlrContribSind) & ","
            wSQL = wSQL & "#" & CStr(mVlrEncContrSind) & ")"
        Else
            'Aqui comeca o SQL de update
            wSQL = "UPDATE ESO_CONTR_SIND_PATRONAL SET "
            ' The update changes only the non-key columns. The five key columns serve only to
            ' select the row in the WHERE clause, so key values cannot be changed through this
            ' path.
            wSQL = wSQL & "CnpjSindic =$[" & mCnpjSindic & "],"
            wSQL = wSQL & "NomeSindic =$[" & mNomeSindic & "],"
            wSQL = wSQL & "TpContribSind = %" & CStr(mTpContribSind) & ","
            wSQL = wSQL & "VlrContribSind = #" & CStr(mVlrContribSind) & ","
            wSQL = wSQL & "VlrEncContrSind = #" & CStr(mVlrEncContrSind)
            wSQL = wSQL & " WHERE "
            wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
            wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
            wSQL = wSQL & " AND Competencia = %" & CStr(mCompetencia)
            wSQL = wSQL & " AND DtRecolhCS = @" & mDtRecolhCS
            wSQL = wSQL & " AND NroSeq = %" & CStr(mNroSeq)
        End If

        'Execura o statement
        With CR77Lib.oSQL
            If .CR_Traduz(wSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , ExecuteOptionEnum.adOptionUnspecified)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                GoTo Salva_Exit
            End If
        End With

        mRetorno = 0
Salva_Exit:
        Exit Sub

Salva_Error:
        ' When CR_ExibeErros returns 4, the whole statement is rebuilt and retried from
        ' Salva_Grava. Any other answer ends with Retorno 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume Salva_Grava
        End If

        mRetorno = 2
        Resume Salva_Exit

    End Sub

    ''' <summary>
    ''' Copies the recordset's current row into the fields, turning NULL text and date columns into
    ''' empty strings and NULL numbers into 0, so the properties never hold DBNull. Retorno is 0
    ''' after a full copy and 1 when there is no current row. It is 2 if a conversion fails partway,
    ''' which can leave some fields from the new row and some from the old.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo MoveDados_Error
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value    'Número ao Mês/Ano de Contabilização do Pagamento da Contribuição Sindical
        End If

        If IsNull6(mDset.Fields("DtRecolhCS").Value) Then
            mDtRecolhCS = ""
        Else
            mDtRecolhCS = mDset.Fields("DtRecolhCS").Value
        End If

        If IsNull6(mDset.Fields("NroSeq").Value) Then
            mNroSeq = 0
        Else
            mNroSeq = mDset.Fields("NroSeq").Value    'Sequencia de Verba da Contribuição Sindical
        End If

        If IsNull6(mDset.Fields("CnpjSindic").Value) Then
            mCnpjSindic = ""
        Else
            mCnpjSindic = mDset.Fields("CnpjSindic").Value    'Armazena o CNPJ do Sindicato
        End If

        If IsNull6(mDset.Fields("NomeSindic").Value) Then
            mNomeSindic = ""
        Else
            mNomeSindic = mDset.Fields("NomeSindic").Value    'Nome do Sindicato
        End If

        If IsNull6(mDset.Fields("TpContribSind").Value) Then
            mTpContribSind = 0
        Else
            mTpContribSind = mDset.Fields("TpContribSind").Value    'Forma de Pagamento do Imposto
        End If

        If IsNull6(mDset.Fields("VlrContribSind").Value) Then
            mVlrContribSind = 0
        Else
            ' Both amounts pass through CR77Lib.oLib.CR_fFormataValor on their string form before
            ' being stored as Double.
            mVlrContribSind = CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields("VlrContribSind").Value))    'Valor de Contribuição Sindical
        End If

        If IsNull6(mDset.Fields("VlrEncContrSind").Value) Then
            mVlrEncContrSind = 0
        Else
            mVlrEncContrSind = CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields("VlrEncContrSind").Value))    'Valor Encargo da Contribuição Sindical
        End If

        mRetorno = 0
        Exit Sub
MoveDados_Error:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub


    ''' <summary>
    ''' Deletes the row matching the five key fields as they stand, without consulting BuscaChave.
    ''' Retorno 0 only means the statement ran, even if no row matched.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Exclui_Error
        Dim wSQL As String

        wSQL = "DELETE FROM ESO_CONTR_SIND_PATRONAL"
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
        wSQL = wSQL & " AND Competencia = %" & CStr(mCompetencia)
        wSQL = wSQL & " AND DtRecolhCS = @" & mDtRecolhCS
        wSQL = wSQL & " AND NroSeq = %" & CStr(mNroSeq)
        With CR77Lib.oSQL
            If .CR_Traduz(wSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , ExecuteOptionEnum.adOptionUnspecified)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
        Exit Sub
Exclui_Error:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances the cursor opened by MontaSet and loads the next row, so a caller loops MontaSet,
    ''' then LeProximo until Retorno is 1. With On Error Resume Next, a failure in MoveNext or in
    ''' loading is passed over without a message.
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

    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Closes the recordset and drops both references. The connection itself is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    ''' <summary>
    ''' Empty strings for the text keys and -1 for the database type are the starting state. Numeric
    ''' fields keep 0, and mTotalSet stays False until BDConexao is assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mChaveExiste = False 'Indica que a Ultima Chave NAO Existe
        mBuscaChave = False 'Indica que o Usuario NAO Buscou Chave
        mCnx = Nothing 'Nenhuma conexao ativa
        mDset = Nothing 'Nenhum conjunto de registro retornado
        mTipoBanco = -1 'Tipo de banco de dados selecionado

        mCodEmpresa = ""
        mCnpjSindic = ""
        mNomeSindic = ""
        Class_Initialize_VB6()
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' disposing is not examined, so every call runs the same VB6-style teardown.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
