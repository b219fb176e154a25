' Maps rows of the ESO_S1200_REMUN_REC table to and from one in-memory record. The caller sets the
' key properties, supplies a connection through BDConexao and a database type through BDClasse,
' and then calls one of four paths: MontaSet to load one row or a sorted set, LeProximo to step
' through that set, BuscaChave followed by Salva to insert or update, or Exclui to delete. Every
' statement is written with typed value markers and passed to oSQL.CR_Traduz, and the resulting
' CR_SQLGerado text is what runs on the connection. Except for BuscaChave, which returns a
' Boolean, outcomes come back through Retorno and through messages shown by oErr.CR_ExibeErros
' rather than exceptions.
Imports VBLibrary

Friend Class o77EsoS1200RemRec
    Implements IDisposable

    Private Const ctObj As String = "o77EsoS1200RemRec"

    ''' <summary>
    ''' Set only by BuscaChave: True when the last key lookup found a row. Salva reads it to choose
    ''' UPDATE over INSERT.
    ''' </summary>
    Dim mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after BuscaChave ran its query to the end, and Salva refuses to run while it is
    ''' False. Nothing else in the class resets it, so a later change to the key properties still
    ''' uses the earlier lookup's result.
    ''' </summary>
    Dim mBuscaChave As Boolean = False

    'Iniciando variáveis
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo; sMoveDados copies its current row into
    ''' the fields below.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Result code read through Retorno: 0 success, 1 no row (empty result or end of set), 2 error
    ''' already shown by oErr.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When False, MontaSet filters on the full key and yields at most the matching row. When True,
    ''' it drops ideRecPgto and CodPessoa from the filter and sorts by ideRecPgto.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means no database type was given through BDClasse; MontaSet and BuscaChave stop with
    ''' error 1020 while it stays -1.
    ''' </summary>
    Private mTipoBanco As Short = -1
    ''' <summary>
    ''' Spliced unquoted after the @ marker. A blank value becomes NULL only in the INSERT built by
    ''' Salva.
    ''' </summary>
    Private mDataGeracao As String
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mcpfTrab As String = ""
    Private mideRecPgto As String = ""
    Private mvrRec As Double
    Private mCodPessoa As Integer
    Private mmatricula As String = ""
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mcodCateg As String = ""
    Private mindSimples As Short
    Private mgrauExp As Short
    ''' <summary>
    ''' A blank value is written as NULL in both the INSERT and the UPDATE built by Salva.
    ''' </summary>
    Private mdtPgto As String
    Private mMatrESocial As String = ""
    Private minfComplCodCBO As String = ""
    Private minfComplNatAtividade As Short
    Private minfComplQtdDiasTrab As Short

    'Propriedades da Classe
    Public Property DataGeracao() As String
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal vNewValue As String)
            mDataGeracao = vNewValue
        End Set
    End Property
    Public Property dtPgto() As String
        Get
            dtPgto = mdtPgto
        End Get
        Set(ByVal vNewValue As String)
            mdtPgto = vNewValue
        End Set
    End Property
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal vNewValue As String)
            mHoraGeracao = vNewValue
        End Set
    End Property
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal vNewValue As String)
            mCodEmpresa = vNewValue
        End Set
    End Property
    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal vNewValue As Integer)
            mCompetencia = vNewValue
        End Set
    End Property
    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal vNewValue As String)
            mcpfTrab = vNewValue
        End Set
    End Property
    Public Property ideRecPgto() As String
        Get
            ideRecPgto = mideRecPgto
        End Get
        Set(ByVal vNewValue As String)
            mideRecPgto = vNewValue
        End Set
    End Property
    Public Property vrRec() As Double
        Get
            vrRec = mvrRec
        End Get
        Set(ByVal vNewValue As Double)
            mvrRec = vNewValue
        End Set
    End Property
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal vNewValue As Integer)
            mCodPessoa = vNewValue
        End Set
    End Property
    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal vNewValue As String)
            mmatricula = vNewValue
        End Set
    End Property
    Public Property MatrESocial() As String
        Get
            MatrESocial = mMatrESocial
        End Get
        Set(ByVal vNewValue As String)
            mMatrESocial = vNewValue
        End Set
    End Property
    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal vNewValue As Short)
            mESTipoCategoria = vNewValue
        End Set
    End Property
    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal vNewValue As Short)
            mESTipoVinculo = vNewValue
        End Set
    End Property
    Public Property codCateg() As String
        Get
            codCateg = mcodCateg
        End Get
        Set(ByVal vNewValue As String)
            mcodCateg = vNewValue
        End Set
    End Property
    Public Property indSimples() As Short
        Get
            indSimples = mindSimples
        End Get
        Set(ByVal vNewValue As Short)
            mindSimples = vNewValue
        End Set
    End Property
    Public Property grauExp() As Short
        Get
            grauExp = mgrauExp
        End Get
        Set(ByVal vNewValue As Short)
            mgrauExp = vNewValue
        End Set
    End Property

    Public Property infComplCodCBO() As String
        Get
            infComplCodCBO = minfComplCodCBO
        End Get
        Set(ByVal vNewValue As String)
            minfComplCodCBO = vNewValue
        End Set
    End Property
    Public Property infComplNatAtividade() As Short
        Get
            infComplNatAtividade = minfComplNatAtividade
        End Get
        Set(ByVal vNewValue As Short)
            minfComplNatAtividade = vNewValue
        End Set
    End Property
    Public Property infComplQtdDiasTrab() As Short
        Get
            infComplQtdDiasTrab = minfComplQtdDiasTrab
        End Get
        Set(ByVal vNewValue As Short)
            minfComplQtdDiasTrab = vNewValue
        End Set
    End Property

    Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal vNewValue As ADODB.Connection)
            ' Assigning BDConexao also turns mTotalSet on, so TotalSet = False must be set after
            ' the connection for MontaSet to search by the full key. The new Connection is at once
            ' replaced by the caller's object, which the class only releases on disposal and never
            ' closes.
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
    WriteOnly Property TotalSet() As Boolean
        Set(ByVal vNewValue As Boolean)
            mTotalSet = vNewValue
        End Set
    End Property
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
    ''' Loads the first matching row into the properties. The five leading key parts always filter.
    ''' With mTotalSet False the query adds ideRecPgto and CodPessoa; with it True the caller then
    ''' walks the rows with LeProximo in ideRecPgto order.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo Trata_erro

        Dim vSql As String = ""

        'Está recebendo conexão?

        If mCnx Is Nothing Then
            ' Without a connection the method stops with Retorno 2 before any SQL is built.
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Closes the recordset from any previous call before a new one is assigned, so repeated
        ' MontaSet calls leave a single open set.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        vSql = "SELECT * FROM ESO_S1200_REMUN_REC"
        vSql &= " WHERE "
        ' Values are spliced in after markers that match each field's kind (@ before the date-like
        ' strings, $[...] around strings, % before integers), and CR_Traduz turns them into SQL.
        ' For example, Competencia 202301 becomes " AND Competencia = %202301".
        vSql &= " DataGeracao = @" & mDataGeracao
        vSql &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSql &= " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSql &= " AND Competencia = %" & mCompetencia
        vSql &= " AND cpfTrab =$[" & mcpfTrab & "]"

        'Se todos os parametros estão informados
        If mTotalSet = False Then
            vSql &= " AND ideRecPgto = $[" & mideRecPgto & "]"
            vSql &= " AND CodPessoa = %" & mCodPessoa
            'Defini ordenação para o SET
        Else
            vSql &= " ORDER BY ideRecPgto ASC"
        End If

        'Traduz para SQL

        With oSQL
            ' On a translation failure the generated text is shown with the message and nothing is
            ' executed.
            If .CR_Traduz(vSql, False) = False Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If

            'executa
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' An empty result leaves the properties holding the caller's key values and sets Retorno
        ' to 1.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        sMoveDados()

        Exit Sub

Trata_erro:
        ' Errors from Execute land here with Retorno 2; errors while copying columns are handled
        ' inside sMoveDados instead.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Checks whether a row with the full seven-part key exists and returns the answer. It records
    ''' the answer in mChaveExiste and marks mBuscaChave so Salva may run. It loads no column values
    ''' and leaves Retorno untouched.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo Trata_erro

        Dim vSql As String = ""
        ' Cleared first so that a lookup failing midway leaves Salva blocked.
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

        vSql = "SELECT * FROM ESO_S1200_REMUN_REC"
        vSql &= " WHERE "
        vSql &= " DataGeracao = @" & mDataGeracao
        vSql &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSql &= " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSql &= " AND Competencia = %" & mCompetencia
        vSql &= " AND cpfTrab =$[" & mcpfTrab & "]"
        vSql &= " AND ideRecPgto = $[" & mideRecPgto & "]"
        vSql &= " AND CodPessoa = %" & mCodPessoa


        Dim vSet As ADODB.Recordset

        With oSQL
            If .CR_Traduz(vSql, False) = False Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Jumps to Fim so the local recordset is released on this path too, with
                ' mBuscaChave still False.
                GoTo Fim
            End If

            'executa
            vSet = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        If vSet.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Set only once the query succeeded, whether or not a row was found.
        mBuscaChave = True

Fim:
        ' Every exit after the two checks passes here, including the error handler through Resume
        ' Fim.
        FechaRecordset(vSet)
        vSet = Nothing
        Exit Function

Trata_erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Fim

    End Function

    ''' <summary>
    ''' Writes the current properties as one row. pModo states the caller's intent: adModeRead asks
    ''' for an insert and any other value for an update. The intent must agree with the last
    ''' BuscaChave result; otherwise error 15 (row exists, insert asked) or 45 (row missing, update
    ''' asked) is shown and Retorno becomes 2.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo Trata_erro

        Dim vModo As Short 'Variavel que vai ditar se é inserção ou alteração
        Dim vSql As String = ""

        ' A missing BuscaChave call is reported as error 1024 before pModo is even looked at.
        If mBuscaChave = False Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = True Then
            If pModo = ADODB.ConnectModeEnum.adModeRead Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            ' Internally adModeRead stands for INSERT and adModeUnknown for UPDATE; only these two
            ' values reach MontaSql.
            vModo = ADODB.ConnectModeEnum.adModeUnknown 'Irá gerar um SQL de Update
        Else
            If pModo <> ADODB.ConnectModeEnum.adModeRead Then
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            vModo = ADODB.ConnectModeEnum.adModeRead ' Irá gerar um SQL de Insert
        End If

' The error handler can resume here, rebuilding and re-running the statement from the current
' field values.
MontaSql:
        If vModo = ADODB.ConnectModeEnum.adModeRead Then
            vSql = "INSERT INTO ESO_S1200_REMUN_REC("
            vSql &= "DataGeracao,"
            vSql &= "HoraGeracao,"
            vSql &= "CodEmpresa,"
            vSql &= "Competencia,"
            vSql &= "cpfTrab,"
            vSql &= "ideRecPgto,"
            vSql &= "vrRec,"
            vSql &= "CodPessoa,"
            vSql &= "matricula,"
            vSql &= "ESTipoCategoria,"
            vSql &= "ESTipoVinculo,"
            vSql &= "codCateg,"
            vSql &= "indSimples,"
            vSql &= "grauExp,"
            vSql &= "dtPgto,"
            ' The ten codConv columns appear only in the insert and always receive empty strings;
            ' the update leaves them as they are.
            vSql &= "codConv0,"
            vSql &= "codConv1,"
            vSql &= "codConv2,"
            vSql &= "codConv3,"
            vSql &= "codConv4,"
            vSql &= "codConv5,"
            vSql &= "codConv6,"
            vSql &= "codConv7,"
            vSql &= "codConv8,"
            vSql &= "codConv9,"
            vSql &= "infComplCodCBO,"
            vSql &= "infComplNatAtividade,"
            vSql &= "infComplQtdDiasTrab,"
            vSql &= "matrESocial)"

            vSql &= " VALUES ("
            ' A blank DataGeracao becomes NULL here, but the UPDATE, Exclui and the lookups always
            ' put the value after @ unchanged.
            If Trim(mDataGeracao) = "" Then vSql &= "NULL," Else vSql &= "@" & mDataGeracao & ","
            vSql &= "$[" & mHoraGeracao & "],"
            vSql &= "$[" & mCodEmpresa & "],"
            vSql &= "%" & mCompetencia & ","
            vSql &= "$[" & mcpfTrab & "],"
            vSql &= "$[" & mideRecPgto & "],"
            vSql &= "#" & mvrRec & ","
            vSql &= "%" & mCodPessoa & ","
            vSql &= "$[" & mmatricula & "],"
            vSql &= "%" & mESTipoCategoria & ","
            vSql &= "%" & mESTipoVinculo & ","
            vSql &= "$[" & mcodCateg & "],"
            vSql &= "%" & mindSimples & ","
            vSql &= "%" & mgrauExp & ","
            If Trim(mdtPgto) = "" Then vSql &= "NULL," Else vSql &= "@" & mdtPgto & ","
            vSql &= "$[],"
            vSql &= "$[],"
            vSql &= "$[],"
            vSql &= "$[],"
            vSql &= "$[],"
            vSql &= "$[],"
            vSql &= "$[],"
            vSql &= "$[],"
            vSql &= "$[],"
            vSql &= "$[],"
            vSql &= "$[" & minfComplCodCBO & "],"
            vSql &= "%" & minfComplNatAtividade & ","
            vSql &= "%" & minfComplQtdDiasTrab & ","
            vSql &= "$[" & mMatrESocial & "])"
        Else
            ' Only non-key columns are set; the seven key columns in the WHERE clause identify the
            ' row and cannot be changed through Salva.
            vSql = "UPDATE ESO_S1200_REMUN_REC SET "
            vSql &= "vrRec = #" & mvrRec & ","
            vSql &= "matricula =$[" & mmatricula & "],"
            vSql &= "ESTipoCategoria = %" & mESTipoCategoria & ","
            vSql &= "ESTipoVinculo = %" & mESTipoVinculo & ","
            vSql &= "codCateg =$[" & mcodCateg & "],"
            vSql &= "indSimples = %" & mindSimples & ","
            vSql &= "grauExp = %" & mgrauExp & ","
            If Trim(mdtPgto) = "" Then vSql &= "dtPgto = NULL," Else vSql &= "dtPgto = @" & mdtPgto & ","
            vSql &= "infComplCodCBO =$[" & minfComplCodCBO & "],"
            vSql &= "infComplNatAtividade = %" & minfComplNatAtividade & ","
            vSql &= "infComplQtdDiasTrab = %" & minfComplQtdDiasTrab & ","
            vSql &= "matrESocial =$[" & mMatrESocial & "]"
            vSql &= " WHERE "
            vSql &= " DataGeracao = @" & mDataGeracao
            vSql &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSql &= " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSql &= " AND Competencia = %" & mCompetencia
            vSql &= " AND cpfTrab =$[" & mcpfTrab & "]"
            vSql &= " AND ideRecPgto = $[" & mideRecPgto & "]"
            vSql &= " AND CodPessoa = %" & mCodPessoa
        End If

        With oSQL
            If .CR_Traduz(vSql, False) = False Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

            'executa
            mCnx.Execute(.CR_SQLGerado)
        End With

        mRetorno = 0

FIM:
        Exit Sub

Trata_erro:
        ' When CR_ExibeErros returns 4, the same statement is built and run again from MontaSql.
        ' Any other return ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaSql
        End If

        mRetorno = 2
        Resume FIM
    End Sub

    ''' <summary>
    ''' Copies the current recordset row into the backing fields, turning each database NULL into an
    ''' empty string or zero. Sets Retorno to 0 after the last column, or to 1 when there is no
    ''' recordset or it is past the end.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo Trata_erro

        If mDset Is Nothing = True Then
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

        If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
            mideRecPgto = ""
        Else
            mideRecPgto = mDset.Fields("ideRecPgto").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vrRec").Value) Then
            mvrRec = 0.0
        Else
            ' vrRec is read as text and passed to oLib.CR_fFormataValor, whose result is stored as
            ' the Double.
            mvrRec = oLib.CR_fFormataValor(CStr(mDset.Fields("vrRec").Value))
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("codCateg").Value) Then
            mcodCateg = ""
        Else
            mcodCateg = mDset.Fields("codCateg").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("indSimples").Value) Then
            mindSimples = 0
        Else
            mindSimples = mDset.Fields("indSimples").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("grauExp").Value) Then
            mgrauExp = 0
        Else
            mgrauExp = mDset.Fields("grauExp").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtPgto").Value) Then
            mdtPgto = ""
        Else
            mdtPgto = mDset.Fields("dtPgto").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("MatrESocial").Value) Then
            mMatrESocial = ""
        Else
            mMatrESocial = mDset.Fields("MatrESocial").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("infComplCodCBO").Value) Then
            minfComplCodCBO = ""
        Else
            minfComplCodCBO = mDset.Fields("infComplCodCBO").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("infComplNatAtividade").Value) Then
            minfComplNatAtividade = 0
        Else
            minfComplNatAtividade = mDset.Fields("infComplNatAtividade").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("infComplQtdDiasTrab").Value) Then
            minfComplQtdDiasTrab = 0
        Else
            minfComplQtdDiasTrab = mDset.Fields("infComplQtdDiasTrab").Value
        End If

        mRetorno = 0

        Exit Sub

Trata_erro:
        ' An error on any column leaves earlier columns copied and later ones unchanged, with
        ' Retorno 2.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes the row matching the full seven-part key from the current properties and needs no
    ''' earlier BuscaChave. Unlike MontaSet and BuscaChave, it runs no connection or database-type
    ''' check first, so a missing connection surfaces through Trata_erro. A key with no matching row
    ''' still ends with Retorno 0.
    ''' </summary>
    Sub Exclui()

        On Error GoTo Trata_erro

        Dim vSql As String

        'Apaga conforme a chave
        vSql = "DELETE FROM ESO_S1200_REMUN_REC"

        vSql &= " WHERE "
        vSql &= " DataGeracao = @" & mDataGeracao
        vSql &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSql &= " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSql &= " AND Competencia = %" & mCompetencia
        vSql &= " AND cpfTrab =$[" & mcpfTrab & "]"
        vSql &= " AND ideRecPgto = $[" & mideRecPgto & "]"
        vSql &= " AND CodPessoa = %" & mCodPessoa

        With oSQL
            If .CR_Traduz(vSql, False) = False Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If

            'executa
            mCnx.Execute(.CR_SQLGerado)
        End With

        mRetorno = 0

        Exit Sub

Trata_erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Advances the set opened by MontaSet and loads the new row. Retorno 1 signals the end, so
    ''' callers loop while Retorno is 0.
    ''' </summary>
    Public Sub LeProximo()

        'Limpar tratamento de erro
        On Error Resume Next

        If mDset Is Nothing = True Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()
        ' With Resume Next active, errors must be checked by hand right after MoveNext.
        If Err.Number <> 0 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
            mRetorno = 2
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()
    End Sub
    Private Sub Class_Initialize_VB6()

    End Sub
    ''' <summary>
    ''' Closes only the recordset; the connection belongs to the caller, so the reference is just
    ''' dropped.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        'Eliminando Inst Obj
        'Limpar tratamento de erro
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

#Region "Código para tratar eliminação de classe"
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted; the same cleanup runs whatever value is passed.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
