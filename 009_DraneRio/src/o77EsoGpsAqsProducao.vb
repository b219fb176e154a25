' Maps rows of the ESO_GPS_AQS_PRODUCAO table to and from an in-memory record, with one private
' field per column and a property over each. A caller assigns a connection through BDConexao and a
' database type through BDClasse, then fills the key properties. From there it reads with MontaSet
' and LeProximo, checks existence with BuscaChave before writing with Salva, or deletes with
' Exclui. Every command is built as a marked-up query string and passed to CR77Lib.oSQL.CR_Traduz,
' and only the translated text is executed on the connection. Results are reported through Retorno
' rather than exceptions: 0 for success, 1 when no row is available, 2 for an error, and 15 or 45
' when Salva's requested mode does not match whether the key exists.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Holds one current record and at most one open result set between calls, so an instance walks one
''' cursor at a time; failures are shown through CR77Lib.oErr.CR_ExibeErros and recorded in mRetorno
''' instead of being raised to the caller.
''' </summary>
Friend Class o77EsoGpsAqsProducao
    Implements IDisposable

    'OBJETO DE NEGÓCIO PARA TABELA ESO_GPS_AQS_PRODUCAO
    Const ctObj = "o77EsoGpsAqsProducao"

    'Propriedades do objeto
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Set True only after BuscaChave has actually run its query; Salva refuses to write while this
    ''' is False, and together with mChaveExiste it decides between insert and update.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Result set opened by MontaSet and advanced by LeProximo; it stays open between calls and is
    ''' closed by the next MontaSet or by Dispose.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Status of the last MontaSet, LeProximo, Salva or Exclui, read through Retorno; BuscaChave
    ''' reports through its return value and leaves this unchanged.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters only by company, GPS code and competence and returns all
    ''' matching rows in order; when False it matches the full seven-column key and finds at most
    ''' the one row.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means no database type has been assigned yet; MontaSet and BuscaChave stop with error
    ''' 1020 until BDClasse stores another value.
    ''' </summary>
    Private mTipoBanco As Short = -1

     'Campos da tabela
    Private mespCodEmpresa As String = ""
    ''' <summary>
    ''' These seven fields form the key used by BuscaChave, the single-row MontaSet, Salva's UPDATE
    ''' and Exclui: company, GPS code, competence, inscription type, inscription number, series and
    ''' document number.
    ''' </summary>
    Private mespCodGPS As Short
    Private mespCompet As Integer
    Private mespTpInscricao As Short
    Private mespNrInscricao As String = ""
    Private mespNmContratante As String = ""
    Private mespSerie As String = ""
    Private mespNumDocto As String = ""
    ''' <summary>
    ''' Declared without a type so it can hold either the empty string that sMoveDados stores for a
    ''' NULL column or the date value read from the recordset.
    ''' </summary>
    Private mespDtEmissaoNF
    Private mespIndAquisicao As Short
    ''' <summary>
    ''' Money values; on read they pass through CR_fFormataValor, and on write they are tagged with
    ''' '#' in the query text.
    ''' </summary>
    Private mespVlrBruto As Double
    Private mespVlrContribDescPR As Double
    Private mespVlrGilratDescPR As Double
    Private mespVlrSenarDescPR As Double
    Private mespNrProcJud As String = ""
    Private mespVrCPNRet As Double
    Private mespVrRatNRet As Double
    Private mespVrSenarNRet As Double

#Region "Propriedades do table"

    Property CodEmpresa As String
        Get
            CodEmpresa = mespCodEmpresa
        End Get
        Set(ByVal valor As String)
            mespCodEmpresa = valor
        End Set
    End Property

    Property codGPS As Short
        Get
            codGPS = mespCodGPS
        End Get
        Set(ByVal valor As Short)
            mespCodGPS = valor
        End Set
    End Property

    Property compet As Integer
        Get
            compet = mespCompet
        End Get
        Set(ByVal valor As Integer)
            mespCompet = valor
        End Set
    End Property

    Property tpInscricao As Short
        Get
            tpInscricao = mespTpInscricao
        End Get
        Set(ByVal valor As Short)
            mespTpInscricao = valor
        End Set
    End Property

    Property nrInscricao As String
        Get
            nrInscricao = mespNrInscricao
        End Get
        Set(ByVal valor As String)
            mespNrInscricao = valor
        End Set
    End Property

    Property NmContratante As String
        Get
            NmContratante = mespNmContratante
        End Get
        Set(ByVal valor As String)
            mespNmContratante = valor
        End Set
    End Property

    Property Serie As String
        Get
            Serie = mespSerie
        End Get
        Set(ByVal valor As String)
            mespSerie = valor
        End Set
    End Property

    Property NumDocto As String
        Get
            NumDocto = mespNumDocto
        End Get
        Set(ByVal valor As String)
            mespNumDocto = valor
        End Set
    End Property

    ''' <summary>
    ''' Untyped like its backing field; Salva writes NULL for it when it is blank on insert or not a
    ''' date on update.
    ''' </summary>
    Property dtEmissaoNF
        Get
            dtEmissaoNF = mespDtEmissaoNF
        End Get
        Set(ByVal valor)
            mespDtEmissaoNF = valor
        End Set
    End Property

    Property indAquisicao As Short
        Get
            indAquisicao = mespIndAquisicao
        End Get
        Set(ByVal valor As Short)
            mespIndAquisicao = valor
        End Set
    End Property

    Property vlrBruto As Double
        Get
            vlrBruto = mespVlrBruto
        End Get
        Set(ByVal valor As Double)
            mespVlrBruto = valor
        End Set
    End Property

    Property vlrContribDescPR As Double
        Get
            vlrContribDescPR = mespVlrContribDescPR
        End Get
        Set(ByVal valor As Double)
            mespVlrContribDescPR = valor
        End Set
    End Property

    Property vrCPNRet As Double
        Get
            vrCPNRet = mespVrCPNRet
        End Get
        Set(ByVal valor As Double)
            mespVrCPNRet = valor
        End Set
    End Property

    Property vrRatNRet As Double
        Get
            vrRatNRet = mespVrRatNRet
        End Get
        Set(ByVal valor As Double)
            mespVrRatNRet = valor
        End Set
    End Property

    Property vrSenarNRet As Double
        Get
            vrSenarNRet = mespVrSenarNRet
        End Get
        Set(ByVal valor As Double)
            mespVrSenarNRet = valor
        End Set
    End Property

    Property vlrGilratDescPR As Double
        Get
            vlrGilratDescPR = mespVlrGilratDescPR
        End Get
        Set(ByVal valor As Double)
            mespVlrGilratDescPR = valor
        End Set
    End Property

    Property vlrSenarDescPR As Double
        Get
            vlrSenarDescPR = mespVlrSenarDescPR
        End Get
        Set(ByVal valor As Double)
            mespVlrSenarDescPR = valor
        End Set
    End Property

    Property nrProcJud As String
        Get
            nrProcJud = mespNrProcJud
        End Get
        Set(ByVal valor As String)
            mespNrProcJud = valor
        End Set
    End Property

#End Region

#Region "Propriedades da classe"
    'Conexão como banco de dados
    Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal valor As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = valor
            ' Assigning a connection also switches on full-set mode, so a caller wanting the
            ' single-row query must set TotalSet to False after assigning BDConexao, not before.
            mTotalSet = True
        End Set
    End Property

    'Codigo do retorno do processamento
    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    'Traz todos os registros em set; FALSE ou TRUE
    WriteOnly Property TotalSet() As Boolean
        Set(ByVal valor As Boolean)
            mTotalSet = valor
        End Set
    End Property

    'Define o tipo do banco
    WriteOnly Property BDClasse() As Short
        Set(ByVal valor As Short)
            mTipoBanco = valor
        End Set
    End Property

    'Ordem do set.
    WriteOnly Property OrdemSet() As Short
        Set(ByVal mOrdem As Short)
            mOrdemSet = mOrdem
        End Set
    End Property

#End Region

#Region "Métodos da Classe"

    ''' <summary>
    ''' Queries the table from the current key fields and copies the first row into the fields,
    ''' leaving the recordset open for LeProximo. BDConexao and BDClasse must be set first; Retorno
    ''' becomes 1 when nothing matches and 2 on any failure.
    ''' </summary>
    Sub MontaSet()

        On Error GoTo TrataErro

        Dim mSelect As String = ""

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

        ' Closes any set left from a previous call before replacing it, so repeated calls do not
        ' leave recordsets open.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        'Adiciona cada campo no Select da tabela
        mSelect = "SELECT * FROM ESO_GPS_AQS_PRODUCAO"

        'Inicia a procura para buscar ao proximo item dentro do Set
        mSelect = mSelect & " WHERE "
        ' Values are tagged by type for CR_Traduz: text goes inside '$[ ]' and whole numbers
        ' follow '%'. For company 'A1', GPS code 10 and competence 7 the text reads espCodEmpresa
        ' =$[A1] AND espCodGPS = %10 AND espCompet = %7.
        mSelect = mSelect & " espCodEmpresa =$[" & mespCodEmpresa & "]"
        mSelect = mSelect & " AND espCodGPS = %" & mespCodGPS
        mSelect = mSelect & " AND espCompet = %" & mespCompet

        ' Single-row mode narrows to the full key. Full-set mode leaves the other key columns open
        ' and adds the ORDER BY, so LeProximo visits rows grouped by inscription type and number,
        ' then by issue date.
        If Not mTotalSet Then
            mSelect = mSelect & " AND espTpInscricao = %" & mespTpInscricao
            mSelect = mSelect & " AND espNrInscricao =$[" & mespNrInscricao & "]"
            mSelect = mSelect & " AND espSerie =$[" & mespSerie & "]"
            mSelect = mSelect & " AND espNumDocto =$[" & mespNumDocto & "]"
        Else
            mSelect = mSelect & " ORDER BY espTpInscricao, espNrInscricao, espDtEmissaoNF ASC"
        End If

        'Traduz a consulta em SQL de acordo com o banco conectado
        With CR77Lib.oSQL
            If .CR_Traduz(mSelect, False) Then
                ' The returned recordset replaces the empty one created above, which is why mDset
                ' is only assigned, not opened.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result leaves the fields holding whatever they held before the call and only
        ' sets Retorno to 1.
        If mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If

        Exit Sub

TrataErro:

        ' Any runtime error, including a failed Execute, ends here with Retorno 2; a recordset
        ' already assigned stays in mDset until the next MontaSet or Dispose closes it.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)

        mRetorno = 2
        Exit Sub


    End Sub


    ''' <summary>
    ''' Reports whether a row with the full seven-column key exists and records the outcome for
    ''' Salva. It returns False both when the row is absent and when an error occurs; only
    ''' mBuscaChave tells those two cases apart.
    ''' </summary>
    Function BuscaChave() As Boolean

        On Error GoTo TrataErro

        Dim mSelect As String
        ' This local recordset hides the class field of the same name, so checking a key does not
        ' disturb an open set from MontaSet.
        Dim mDset As ADODB.Recordset

        mSelect = ""
        ' Cleared first so that any early exit, such as a missing connection, leaves Salva
        ' blocked.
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

        'Adiciona cada campo no Select da tabela
        mSelect = "SELECT * FROM ESO_GPS_AQS_PRODUCAO"

        'Inicia a procura para buscar ao proximo item dentro do Set
        mSelect = mSelect & " WHERE "
        mSelect = mSelect & " espCodEmpresa =$[" & mespCodEmpresa & "]"
        mSelect = mSelect & " AND espCodGPS = %" & mespCodGPS
        mSelect = mSelect & " AND espCompet = %" & mespCompet

        mSelect = mSelect & " AND espTpInscricao = %" & mespTpInscricao
        mSelect = mSelect & " AND espNrInscricao =$[" & mespNrInscricao & "]"
        mSelect = mSelect & " AND espSerie =$[" & mespSerie & "]"
        mSelect = mSelect & " AND espNumDocto =$[" & mespNumDocto & "]"


        'Traduz a consulta em SQL de acordo com o banco conectado
        With CR77Lib.oSQL
            If .CR_Traduz(mSelect, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Sai_Sub
            End If
        End With

        If mDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after the query ran, whether or not the row exists; a translation failure
        ' jumps past it to the cleanup label.
        mBuscaChave = True

Sai_Sub:

        ' Both the normal path and the error path end here, so the local recordset is always
        ' released.
        FechaRecordset(mDset)
        mDset = Nothing

        Exit Function

TrataErro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        mBuscaChave = False
        BuscaChave = False
        ' Resuming at the cleanup label ensures the recordset is closed even after an error.
        Resume Sai_Sub


    End Function

    'Grava o registro na tabela
    Sub Salva(ByVal pModo As Short)

        ' pModo 1 requests an INSERT and any other value an UPDATE; the request must agree with
        ' the last BuscaChave. Example: no row found and pModo 0 gives Retorno 45 with nothing
        ' written; row found and pModo 1 gives Retorno 15.
        On Error GoTo TrataErro

        Dim mInsert As String = ""

        'Verifica se a busca foi feita...
        If Not mBuscaChave Then
            ' Salva relies on the flags left by the most recent BuscaChave and does not clear them
            ' afterwards, so call BuscaChave again after changing any key field.
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If Not mChaveExiste Then 'INCLUSÃO
            'Se nao existe certifica-se se o usuário quer incluir
            'Caso ele tenha setado a propriedade para alteração retorna o erro.
            If pModo = 1 Then
                pModo = 1
            Else
                mRetorno = 45
                Exit Sub
            End If
        Else 'UPDATE
            'Se existe certifica-se que o usuário quer alterar
            'Caso ele tenha setado a propriedade para inclusão lança o erro.
            If pModo = 1 Then
                mRetorno = 15
                Exit Sub
            Else
                ' Any value other than 1 is normalised to 0, so the command-building step below
                ' sees only 1 or 0, including on a retry.
                pModo = 0
            End If
        End If

        'TRATA TODOS STRINGS COM QUOTES SIMPLES QUE EXISTIREM NA STRING
        'REALIZA CHAMADA DE ROTINA PARA EETUAR A ALTERACAO NO VALOR DO STRING
        'NÃO TRATAR CAMPOS FORMATADOS PARA HORA OU COM VALORES CONSTANTES A
        'UTILIZAÇÃO DA FUNÇÃO VB "str" INVALIDA O SQL CASO EXISTAM ESTRETIZACOES
        'UTILIZAR FUNÇÃO PR´PRIA DO VB CONVERTE E TRATA "str" -> "cStr"
        'TRATA ASPAS --> TRATA ASPAS                                 [OK]
        'TRATA DATAS --> TRATA DATA DO USUARIO PARA DATA DO BD      [OK]
        '                NÃO DEFINIDO NADA PARA O BD
        '                QUANDO O CAMPO NÃO È CHAVE DE QUALQUER TABELA E ESTÀ ZERADO AO ENVIAR PARA O BD
        '                ELE TROCA POR NULL EVITANDO QUE DE ERRO NUMERICO NO BD
        '                OBS. EXCEÇÃO PARA CELULA HORA
        'TRATA NUMERICOS --> NENHUM TRATAMENTO                       [OK]
        'TRATA FLAGS --> NO FRONT COLOCA 0 OU 1, NO BD ISSO É N OU S [OK]
Monta_Comando:
        ' The INSERT writes every column, while the UPDATE leaves the seven key columns untouched
        ' and uses them only in WHERE; changing a key field and saving in update mode therefore
        ' targets the row with the new key values.
        If pModo = 1 Then
            mInsert = "INSERT INTO ESO_GPS_AQS_PRODUCAO("
            mInsert = mInsert & "espCodEmpresa,"
            mInsert = mInsert & "espCodGPS,"
            mInsert = mInsert & "espCompet,"
            mInsert = mInsert & "espTpInscricao,"
            mInsert = mInsert & "espNrInscricao,"
            mInsert = mInsert & "espNmContratante,"
            mInsert = mInsert & "espSerie,"
            mInsert = mInsert & "espNumDocto,"
            mInsert = mInsert & "espDtEmissaoNF,"
            mInsert = mInsert & "espIndAquisicao,"
            mInsert = mInsert & "espVlrBruto,"
            mInsert = mInsert & "espVlrContribDescPR,"
            mInsert = mInsert & "espVlrGilratDescPR,"
            mInsert = mInsert & "espVlrSenarDescPR,"
            mInsert = mInsert & "espNrProcJud,"
            mInsert = mInsert & "espvrCPNRet,"
            mInsert = mInsert & "espvrRatNRet,"
            mInsert = mInsert & "espvrSenarNRet)"
            mInsert = mInsert & " VALUES ("
            mInsert = mInsert & "$[" & mespCodEmpresa & "],"
            mInsert = mInsert & "%" & mespCodGPS & ","
            mInsert = mInsert & "%" & mespCompet & ","
            mInsert = mInsert & "%" & mespTpInscricao & ","
            mInsert = mInsert & "$[" & mespNrInscricao & "],"
            mInsert = mInsert & "$[" & mespNmContratante & "],"
            mInsert = mInsert & "$[" & mespSerie & "],"
            mInsert = mInsert & "$[" & mespNumDocto & "],"
            ' A blank or whitespace-only date becomes NULL; anything else is tagged with '@'.
            ' Example: after sMoveDados read a NULL date the field is '', so this insert writes
            ' NULL.
            If Trim(mespDtEmissaoNF) = "" Then
                mInsert = mInsert & "NULL,"
            Else
                mInsert = mInsert & "@" & mespDtEmissaoNF & ","
            End If
            mInsert = mInsert & "%" & mespIndAquisicao & ","
            mInsert = mInsert & "#" & mespVlrBruto & ","
            mInsert = mInsert & "#" & mespVlrContribDescPR & ","
            mInsert = mInsert & "#" & mespVlrGilratDescPR & ","
            mInsert = mInsert & "#" & mespVlrSenarDescPR & ","
            mInsert = mInsert & "$[" & mespNrProcJud & "],"
            mInsert = mInsert & "#" & mespVrCPNRet & ","
            mInsert = mInsert & "#" & mespVrRatNRet & ","
            mInsert = mInsert & "#" & mespVrSenarNRet & ")"
        Else
            mInsert = "UPDATE ESO_GPS_AQS_PRODUCAO SET "
            mInsert = mInsert & "espNmContratante =$[" & mespNmContratante & "],"
            ' Unlike the insert, the update tests with IsDate6, so any value that is not a date is
            ' written as NULL, not only a blank one.
            If Not IsDate6(mespDtEmissaoNF) Then
                mInsert = mInsert & "espDtEmissaoNF = NULL,"
            Else
                mInsert = mInsert & "espDtEmissaoNF = @" & mespDtEmissaoNF & ","
            End If
            mInsert = mInsert & "espIndAquisicao = %" & mespIndAquisicao & ","
            mInsert = mInsert & "espVlrBruto = #" & mespVlrBruto & ","
            mInsert = mInsert & "espVlrContribDescPR = #" & mespVlrContribDescPR & ","
            mInsert = mInsert & "espVlrGilratDescPR = #" & mespVlrGilratDescPR & ","
            mInsert = mInsert & "espVlrSenarDescPR = #" & mespVlrSenarDescPR & ","
            mInsert = mInsert & "espNrProcJud =$[" & mespNrProcJud & "],"
            mInsert = mInsert & "espvrCPNRet = #" & mespVrCPNRet & ","
            mInsert = mInsert & "espvrRatNRet = #" & mespVrRatNRet & ","
            mInsert = mInsert & "espvrSenarNRet = #" & mespVrSenarNRet
            mInsert = mInsert & " WHERE "
            mInsert = mInsert & " espCodEmpresa =$[" & mespCodEmpresa & "]"
            mInsert = mInsert & " AND espCodGPS = %" & mespCodGPS
            mInsert = mInsert & " AND espCompet = %" & mespCompet
            mInsert = mInsert & " AND espTpInscricao = %" & mespTpInscricao
            mInsert = mInsert & " AND espNrInscricao =$[" & mespNrInscricao & "]"
            mInsert = mInsert & " AND espSerie =$[" & mespSerie & "]"
            mInsert = mInsert & " AND espNumDocto =$[" & mespNumDocto & "]"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(mInsert, False) Then
                ' No recordset is requested for INSERT or UPDATE; Retorno 0 below follows only if
                ' Execute raises no error.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Sai_Sub:

        Exit Sub

TrataErro:

        ' When the error display returns vbRetry, execution resumes at Monta_Comando, which
        ' rebuilds the same command from the current fields and runs it again; any other answer
        ' sets Retorno to 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then
            Resume Monta_Comando
        Else
            mRetorno = 2
            Resume Sai_Sub
        End If


    End Sub

    'Preenche a estrututa com os dados do Dset
    Private Sub sMoveDados()

        ' Copies the current recordset row into the fields, turning NULL into '' for text and the
        ' date and into 0 for numbers. MontaSet calls it for the first row and LeProximo for each
        ' later one; it sets Retorno to 1 when there is no current row.
        On Error GoTo TrataErro

        If mDset Is Nothing Then
            mRetorno = 1
        Else
            If mDset.EOF Then
                mRetorno = 1
            Else
                If IsNull6(mDset.Fields("espCodEmpresa").Value) Then
                    mespCodEmpresa = ""
                Else
                    mespCodEmpresa = mDset.Fields("espCodEmpresa").Value
                End If

                If IsNull6(mDset.Fields("espCodGPS").Value) Then
                    mespCodGPS = 0
                Else
                    mespCodGPS = mDset.Fields("espCodGPS").Value
                End If

                If IsNull6(mDset.Fields("espCompet").Value) Then
                    mespCompet = 0
                Else
                    mespCompet = mDset.Fields("espCompet").Value
                End If

                If IsNull6(mDset.Fields("espTpInscricao").Value) Then
                    mespTpInscricao = 0
                Else
                    mespTpInscricao = mDset.Fields("espTpInscricao").Value
                End If

                If IsNull6(mDset.Fields("espNrInscricao").Value) Then
                    mespNrInscricao = ""
                Else
                    mespNrInscricao = mDset.Fields("espNrInscricao").Value
                End If

                If IsNull6(mDset.Fields("espNmContratante").Value) Then
                    mespNmContratante = ""
                Else
                    mespNmContratante = mDset.Fields("espNmContratante").Value
                End If

                If IsNull6(mDset.Fields("espSerie").Value) Then
                    mespSerie = ""
                Else
                    mespSerie = mDset.Fields("espSerie").Value
                End If

                If IsNull6(mDset.Fields("espNumDocto").Value) Then
                    mespNumDocto = ""
                Else
                    mespNumDocto = mDset.Fields("espNumDocto").Value
                End If

                If IsNull6(mDset.Fields("espDtEmissaoNF").Value) Then
                    mespDtEmissaoNF = ""
                Else
                    mespDtEmissaoNF = mDset.Fields("espDtEmissaoNF").Value
                End If

                If IsNull6(mDset.Fields("espIndAquisicao").Value) Then
                    mespIndAquisicao = 0
                Else
                    mespIndAquisicao = mDset.Fields("espIndAquisicao").Value
                End If

                If IsNull6(mDset.Fields("espVlrBruto").Value) Then
                    mespVlrBruto = 0
                Else
                    ' Money columns go through CR_fFormataValor before being stored as Double,
                    ' unlike the integer and text columns above.
                    mespVlrBruto = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espVlrBruto").Value)
                End If
                If IsNull6(mDset.Fields("espVlrContribDescPR").Value) Then
                    mespVlrContribDescPR = 0
                Else
                    mespVlrContribDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espVlrContribDescPR").Value)
                End If
                If IsNull6(mDset.Fields("espVlrGilratDescPR").Value) Then
                    mespVlrGilratDescPR = 0
                Else
                    mespVlrGilratDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espVlrGilratDescPR").Value)
                End If

                If IsNull6(mDset.Fields("espVlrSenarDescPR").Value) Then
                    mespVlrSenarDescPR = 0
                Else
                    mespVlrSenarDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espVlrSenarDescPR").Value)
                End If

                If IsNull6(mDset.Fields("espNrProcJud").Value) Then
                    mespNrProcJud = ""
                Else
                    mespNrProcJud = mDset.Fields("espNrProcJud").Value
                End If

                If IsNull6(mDset.Fields("espvrCPNRet").Value) Then
                    mespVrCPNRet = 0
                Else
                    mespVrCPNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espvrCPNRet").Value)
                End If
                If IsNull6(mDset.Fields("espvrRatNRet").Value) Then
                    mespVrRatNRet = 0
                Else
                    mespVrRatNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espvrRatNRet").Value)
                End If
                If IsNull6(mDset.Fields("espVrSenarNRet").Value) Then
                    mespVrSenarNRet = 0
                Else
                    mespVrSenarNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espVrSenarNRet").Value)
                End If

                mRetorno = 0

            End If
        End If

        Exit Sub

TrataErro:

        ' An error here leaves the record partly updated: fields copied before the failing column
        ' hold the new row, and the rest keep their earlier values.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)

        mRetorno = 2
        Exit Sub


    End Sub

    'Exclui o registro da tabela
    Sub Exclui()

        On Error GoTo TrataErro
        Dim mDelete As String


        ' Deletes by the full seven-column key taken from the current fields and needs no prior
        ' BuscaChave; a missing connection surfaces only as a runtime error handled below with
        ' Retorno 2.
        mDelete = "DELETE FROM ESO_GPS_AQS_PRODUCAO"

        'Monta a chave do registro a excluir
        mDelete = mDelete & " WHERE "
        mDelete = mDelete & " espCodEmpresa =$[" & mespCodEmpresa & "]"
        mDelete = mDelete & " AND espCodGPS = %" & mespCodGPS
        mDelete = mDelete & " AND espCompet = %" & mespCompet
        mDelete = mDelete & " AND espTpInscricao = %" & mespTpInscricao
        mDelete = mDelete & " AND espNrInscricao =$[" & mespNrInscricao & "]"
        mDelete = mDelete & " AND espSerie =$[" & mespSerie & "]"
        mDelete = mDelete & " AND espNumDocto =$[" & mespNumDocto & "]"

        'Traduz o comando em SQL de acordo com o banco conectado
        With CR77Lib.oSQL
            If .CR_Traduz(mDelete, False) Then
                ' Retorno becomes 0 once this command runs, whether or not any row matched the
                ' key.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        'Retorno OK
        mRetorno = 0

        Exit Sub

TrataErro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)

        mRetorno = 2
        Exit Sub


    End Sub

    'Le proximo registro do set
    Sub LeProximo()

        ' Advances the set opened by MontaSet and loads the new row; Retorno 1 means there is no
        ' set or the end has been passed. Errors do not jump anywhere: execution continues and the
        ' check at the end reports the first one.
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

        'Trata o erro
        If Err.Number <> 0 Then
            Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, ConstantesCriticalMessage, ConstantesMetodoPrivado, ConstantesSimples)
            mRetorno = ConstantesRetornoErro
            Exit Sub
        End If


    End Sub

#End Region

#Region "Eventos nativos da classe"

    'Inicializa o objeto
    Private Sub Class_Initialize_VB6()


    End Sub

    'Finaliza o objeto
    Private Sub Class_Terminate_VB6()

        ' Errors are ignored here so that a failure while closing the recordset does not stop the
        ' references from being released.
        On Error Resume Next


        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub
#End Region

#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' This closes the recordset and releases the references. The connection is not closed
        ' here and stays with whoever assigned it.
        Me.Class_Terminate_VB6()
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Eventos"
    ''' <summary>
    ''' The constructor only runs the empty VB6-style initializer, so a new instance has no
    ''' connection and no database type until BDConexao and BDClasse are assigned.
    ''' </summary>
    Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
#End Region

End Class
