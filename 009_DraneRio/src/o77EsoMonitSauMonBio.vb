' Reads and writes rows of table ESO_MONIT_SAU_TRAB_MONITBIO for a caller that supplies an ADODB
' connection through BDConexao and a bank type through BDClasse, then fills the key properties.
' MontaSet opens a recordset for the key and copies the current row into the private fields
' through sMoveDados, and LeProximo moves through the remaining rows the same way. BuscaChave
' records whether the full nine-column key exists, and Salva relies on that result to choose
' between INSERT and UPDATE, so it must run first. Exclui deletes by the same key. Each command is
' written with markers, passed through oSQL.CR_Traduz and run on the connection, errors are
' reported through oErr.CR_ExibeErros, and Retorno gives the outcome.
Imports ADODB


Friend Class o77EsoMonitSauMonBio
    Implements IDisposable


    Const ctObj As String = "o77EsoMonitSauMonBio"

    'Armazena o resultado da Ultima Pesquisa pela BuscaChave
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after a BuscaChave run that reached its key test, whatever the test found. Salva
    ''' refuses to run while this is False.
    ''' </summary>
    Private mBuscaChave As Boolean = False

    'Conexão Recebida através da Prop. BDConexao
    Private mCnx As ADODB.Connection = Nothing

    'Recordset referente a Classe
    Private mDset As ADODB.Recordset = Nothing

    'Código de Retorno de Métodos - [0] Ok, [1] Eof, [2] Erro
    Private mRetorno As Short

    'Flag de Controle de Montagem do Set
    Private mTotalSet As Boolean

    'Flag para definir Ordenação
    Private mOrdemSet As Short

    'Tipo de Banco referente a Conexao
    Private mTipoBanco As Short = -1

    'Propriedades para montagem do Set
    Private mDataGeracao As Object
    'Propriedades armazenadas na Classe
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mcpfTrab As String = ""
    Private mnisTrab As String = ""
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String = ""
    Private mmatricula As String = ""
    ''' <summary>
    ''' Held as Object because it carries either the date read from the database or "" when that
    ''' column was NULL. Salva's INSERT writes NULL when the value trims to "".
    ''' </summary>
    Private mdtASO As Object
    Private mtpASO As Short
    Private mcodExame As String = ""
    Private mcodAgenteQuimico As String = ""
    Private mCodGrupoRisco As Short
    Private mCodRisco As Short
    Private mmatBiologico As Short
    Private mcodAnalise As String = ""
    Private minterprExm As Short
    Private mordemExame As Short
    Private mindResultado As Short
    ''' <summary>
    ''' Like the other date fields, "" here stands for a NULL column. Salva checks it with Trim for
    ''' INSERT and with IsDate6 for UPDATE.
    ''' </summary>
    Private mdtIniMonitoracao As Object
    Private mdtFimMonitoracao As Object
    Private mChaveAlteracao As String = ""


    ''' <summary>
    ''' Object, like the other date properties, so that sMoveDados can store "" for a NULL value.
    ''' </summary>
    Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(value As Object)
            mDataGeracao = value
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(value As String)
            mHoraGeracao = value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(value As String)
            mCodEmpresa = value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(value As Short)
            mNroFilial = value
        End Set
    End Property

    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(value As String)
            mcpfTrab = value
        End Set
    End Property

    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(value As String)
            mnisTrab = value
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(value As Integer)
            mCodPessoa = value
        End Set
    End Property

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(value As String)
            mchvIdentificacao = value
        End Set
    End Property

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(value As String)
            mmatricula = value
        End Set
    End Property

    Property dtASO() As Object
        Get
            dtASO = mdtASO
        End Get
        Set(value As Object)
            mdtASO = value
        End Set
    End Property

    Public Property tpASO() As Short
        Get
            tpASO = mtpASO
        End Get
        Set(value As Short)
            mtpASO = value
        End Set
    End Property

    Public Property codExame() As String
        Get
            codExame = mcodExame
        End Get
        Set(value As String)
            mcodExame = value
        End Set
    End Property

    Public Property codAgenteQuimico() As String
        Get
            codAgenteQuimico = mcodAgenteQuimico
        End Get
        Set(value As String)
            mcodAgenteQuimico = value
        End Set
    End Property

    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = mCodGrupoRisco
        End Get
        Set(value As Short)
            mCodGrupoRisco = value
        End Set
    End Property

    Public Property CodRisco() As Short
        Get
            CodRisco = mCodRisco
        End Get
        Set(value As Short)
            mCodRisco = value
        End Set
    End Property

    Public Property MatBiologico() As Short
        Get
            MatBiologico = mmatBiologico
        End Get
        Set(value As Short)
            mmatBiologico = value
        End Set
    End Property

    Public Property codAnalise() As String
        Get
            codAnalise = mcodAnalise
        End Get
        Set(value As String)
            mcodAnalise = value
        End Set
    End Property

    Public Property interprExm() As Short
        Get
            interprExm = minterprExm
        End Get
        Set(value As Short)
            minterprExm = value
        End Set
    End Property

    Public Property ordemExame() As Short
        Get
            ordemExame = mordemExame
        End Get
        Set(value As Short)
            mordemExame = value
        End Set
    End Property

    Public Property indResultado() As Short
        Get
            indResultado = mindResultado
        End Get
        Set(value As Short)
            mindResultado = value
        End Set
    End Property

    Property DtIniMonitoracao() As Object
        Get
            DtIniMonitoracao = mdtIniMonitoracao
        End Get
        Set(value As Object)
            mdtIniMonitoracao = value
        End Set
    End Property

    Property DtFimMonitoracao() As Object
        Get
            DtFimMonitoracao = mdtFimMonitoracao
        End Get
        Set(value As Object)
            mdtFimMonitoracao = value
        End Set
    End Property

    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(value As String)
            mChaveAlteracao = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the caller's connection. MontaSet and BuscaChave stop with an error while it is
    ''' Nothing.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = value
            ' Assigning a connection also switches MontaSet to the wide query. To filter on
            ' codExame and codAgenteQuimico, write TotalSet = False after setting BDConexao, not
            ' before.
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Set by MontaSet, Salva, Exclui, LeProximo and sMoveDados. BuscaChave reports through its
    ''' return value and does not change it.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' False makes MontaSet match the full key and return at most the row with that key. True,
    ''' which BDConexao also sets, drops codExame and codAgenteQuimico from the filter and sorts by
    ''' codAgenteQuimico.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(value As Boolean)
            mTotalSet = value
        End Set
    End Property

    ''' <summary>
    ''' Any value other than the initial -1 lets MontaSet and BuscaChave proceed. The value itself
    ''' is not otherwise read here.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(value As Short)
            mTipoBanco = value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(value As Short)
            mOrdemSet = value
        End Set
    End Property

    ''' <summary>
    ''' Runs a SELECT for the current key values and, when rows come back, loads the first into the
    ''' fields. Retorno ends as 0 when a row is loaded, 1 when none match and 2 on any failure. The
    ''' fields keep their old values when nothing is found.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo TrataErro

        Dim xSQL As String = ""

        'Verifica se a Conexao esta aberta''
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Verifica se TipoBanco foi definido''
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Define objeto DSet''
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        xSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB_MONITBIO"
        xSQL = xSQL & " WHERE "

        ' Values are marked by kind for CR_Traduz: "@" before dates, "$[...]" around text and "%"
        ' before numbers. The same marking is used in every command in this class.
        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
        xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND NroFilial = %" & mNroFilial
        xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSQL = xSQL & " AND dtASO = @" & mdtASO
        xSQL = xSQL & " AND tpASO = %" & mtpASO

        ' With mTotalSet True, only the first seven key columns filter the rows. For example, all
        ' rows sharing one DataGeracao, HoraGeracao, company, branch, identification key, dtASO
        ' and tpASO come back sorted by codAgenteQuimico, for LeProximo to walk through.
        If Not mTotalSet Then
            xSQL = xSQL & " AND codExame =$[" & mcodExame & "]"
            xSQL = xSQL & " AND codAgenteQuimico =$[" & mcodAgenteQuimico & "]"
        Else
            xSQL = xSQL & " Order By " & " codAgenteQuimico ASC"
        End If

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                ' The command runs only when CR_Traduz accepts it. Otherwise error 1019 is shown
                ' together with the translator's message and the generated text.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        'Verifica se existem registros''
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets Retorno to 0 on success, which is the only place MontaSet's success
        ' value comes from.
        Call sMoveDados()

        Exit Sub

' Any runtime error, such as a failed Execute, lands here and sets Retorno to 2.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Tests whether a row with the full nine-column key exists and returns True if it does. The
    ''' result is also kept in mChaveExiste, and mBuscaChave is set to True, for Salva. The
    ''' temporary recordset is closed on every path that reaches EncerraFuncao.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo TrataErro

        Dim xSQL As String = ""
        Dim xRSet As ADODB.Recordset

        ' Both flags are cleared first, so any early exit below leaves Salva blocked until a later
        ' search succeeds.
        mBuscaChave = False
        BuscaChave = False

        'Verifica se a Conexao esta aberta''
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Verifica se TipoBanco foi definido''
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        xSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB_MONITBIO"
        xSQL = xSQL & " WHERE "

        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
        xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND NroFilial = %" & mNroFilial
        xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSQL = xSQL & " AND dtASO = @" & mdtASO
        xSQL = xSQL & " AND tpASO = %" & mtpASO
        ' Unlike MontaSet, both codExame and codAgenteQuimico are always part of this filter,
        ' whatever TotalSet holds.
        xSQL = xSQL & " AND codExame =$[" & mcodExame & "]"
        xSQL = xSQL & " AND codAgenteQuimico =$[" & mcodAgenteQuimico & "]"

        With oSQL
            If .CR_Traduz(xSQL, False) Then
                xRSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' A translation failure skips the key test, leaving mBuscaChave False, and still
                ' goes through the recordset cleanup.
                GoTo EncerraFuncao
            End If
        End With

        'Verifica se existem registros''
        If xRSet.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after a completed query, whether or not the key was found.
        mBuscaChave = True

' Shared exit used by the normal path, the translation failure and the error handler, so xRSet is
' always closed here.
EncerraFuncao:
        FechaRecordset(xRSet)
        xRSet = Nothing

        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' After an error the function returns False and mBuscaChave stays False, then the cleanup
        ' at EncerraFuncao runs.
        Resume EncerraFuncao
    End Function

    ''' <summary>
    ''' Writes the current fields as one row. pModo 1 inserts and is allowed only when the last
    ''' BuscaChave found no row. Any other pModo updates and needs the row to exist. For example,
    ''' pModo = 1 with mChaveExiste False gives xAux1 = 1 and an INSERT, and pModo = 2 with
    ''' mChaveExiste True gives xAux1 = 0 and an UPDATE. The mismatched cases show error 45 or 15
    ''' and set Retorno to 2.
    ''' </summary>
    Public Sub Salva(pModo As Short)
        On Error GoTo TrataErro

        Dim xSQL As String = ""
        Dim xAux1 As Short

        'Verifica se foi executada a BuscaChave''
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        '>>> Verifica se Chave já Existe''
        If Not mChaveExiste Then
            '1=Inclusao / 2=Alteração / 4=Exclusão''
            If pModo = 1 Then
                xAux1 = 1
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
                xAux1 = 0
            End If
        End If

' Target of the retry in TrataErro. Jumping here rebuilds xSQL from the current fields and runs it
' again.
MontaComando:
        If xAux1 = 1 Then
            xSQL = "INSERT INTO ESO_MONIT_SAU_TRAB_MONITBIO("
            xSQL = xSQL & "DataGeracao,"
            xSQL = xSQL & "HoraGeracao,"
            xSQL = xSQL & "CodEmpresa,"
            xSQL = xSQL & "NroFilial,"
            xSQL = xSQL & "cpfTrab,"
            xSQL = xSQL & "nisTrab,"
            xSQL = xSQL & "CodPessoa,"
            xSQL = xSQL & "chvIdentificacao,"
            xSQL = xSQL & "matricula,"
            xSQL = xSQL & "dtASO,"
            xSQL = xSQL & "tpASO,"
            xSQL = xSQL & "codExame,"
            xSQL = xSQL & "codAgenteQuimico,"
            xSQL = xSQL & "CodGrupoRisco,"
            xSQL = xSQL & "CodRisco,"
            xSQL = xSQL & "matBiologico,"
            xSQL = xSQL & "codAnalise,"
            xSQL = xSQL & "interprExm,"
            xSQL = xSQL & "ordemExame,"
            xSQL = xSQL & "indResultado,"
            xSQL = xSQL & "dtIniMonitoracao,"
            xSQL = xSQL & "dtFimMonitoracao,"
            xSQL = xSQL & "ChaveAlteracao)"
            ' In the VALUES list, date fields that trim to "" go in as NULL and the rest are
            ' marked with "@". This matches how sMoveDados turns NULL dates into "".
            xSQL = xSQL & " VALUES ("

            '1 TD:0-Char / 7-Data''
            If Trim(mDataGeracao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mDataGeracao & ","
            End If

            xSQL = xSQL & "$[" & mHoraGeracao & "],"
            xSQL = xSQL & "$[" & mCodEmpresa & "],"
            xSQL = xSQL & "%" & mNroFilial & ","
            xSQL = xSQL & "$[" & mcpfTrab & "],"
            xSQL = xSQL & "$[" & mnisTrab & "],"
            xSQL = xSQL & "%" & mCodPessoa & ","
            xSQL = xSQL & "$[" & mchvIdentificacao & "],"
            xSQL = xSQL & "$[" & mmatricula & "],"

            '1 TD:0-Char / 7-Data''
            If Trim(mdtASO) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mdtASO & ","
            End If

            xSQL = xSQL & "%" & mtpASO & ","
            xSQL = xSQL & "$[" & mcodExame & "],"
            xSQL = xSQL & "$[" & mcodAgenteQuimico & "],"
            xSQL = xSQL & "%" & mCodGrupoRisco & ","
            xSQL = xSQL & "%" & mCodRisco & ","
            xSQL = xSQL & "%" & mmatBiologico & ","
            xSQL = xSQL & "$[" & mcodAnalise & "],"
            xSQL = xSQL & "%" & minterprExm & ","
            xSQL = xSQL & "%" & mordemExame & ","
            xSQL = xSQL & "%" & mindResultado & ","

            '2 TD:0-Char / 7-Data''
            If Trim(mdtIniMonitoracao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mdtIniMonitoracao & ","
            End If

            '2 TD:0-Char / 7-Data''
            If Trim(mdtFimMonitoracao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mdtFimMonitoracao & ","
            End If

            xSQL = xSQL & "$[" & mChaveAlteracao & "])"
        Else
            ' Only non-key columns are changed. The nine key columns, including codExame and
            ' codAgenteQuimico, appear only in the WHERE clause, so a key change cannot be saved
            ' through this branch.
            xSQL = "UPDATE ESO_MONIT_SAU_TRAB_MONITBIO SET "
            xSQL = xSQL & "cpfTrab =$[" & mcpfTrab & "],"
            xSQL = xSQL & "nisTrab =$[" & mnisTrab & "],"
            xSQL = xSQL & "CodPessoa = %" & mCodPessoa & ","
            xSQL = xSQL & "matricula =$[" & mmatricula & "],"
            xSQL = xSQL & "CodGrupoRisco = %" & mCodGrupoRisco & ","
            xSQL = xSQL & "CodRisco = %" & mCodRisco & ","
            xSQL = xSQL & "matBiologico = %" & mmatBiologico & ","
            xSQL = xSQL & "codAnalise =$[" & mcodAnalise & "],"
            xSQL = xSQL & "interprExm = %" & minterprExm & ","
            xSQL = xSQL & "ordemExame = %" & mordemExame & ","
            ' The monitoring dates here are tested with IsDate6, not with the Trim test the INSERT
            ' uses, to choose between NULL and a marked date.
            xSQL = xSQL & "indResultado = %" & mindResultado & ","

            '1 TD:0-Char / 7-Data''
            If Not IsDate6(mdtIniMonitoracao) Then
                xSQL = xSQL & "dtIniMonitoracao = NULL,"
            Else
                xSQL = xSQL & "dtIniMonitoracao = @" & mdtIniMonitoracao & ","
            End If

            '1 TD:0-Char / 7-Data''
            If Not IsDate6(mdtFimMonitoracao) Then
                xSQL = xSQL & "dtFimMonitoracao = NULL,"
            Else
                xSQL = xSQL & "dtFimMonitoracao = @" & mdtFimMonitoracao & ","
            End If

            ' The WHERE clause uses the same nine columns as BuscaChave, so it targets the row
            ' that search found.
            xSQL = xSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            xSQL = xSQL & " WHERE "
            xSQL = xSQL & " DataGeracao = @" & mDataGeracao
            xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            xSQL = xSQL & " AND NroFilial = %" & mNroFilial
            xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            xSQL = xSQL & " AND dtASO = @" & mdtASO
            xSQL = xSQL & " AND tpASO = %" & mtpASO
            xSQL = xSQL & " AND codExame =$[" & mcodExame & "]"
            xSQL = xSQL & " AND codAgenteQuimico =$[" & mcodAgenteQuimico & "]"
        End If

        '>>> Executa SQL''
        With oSQL
            If .CR_Traduz(xSQL, False) Then
                ' Runs the translated INSERT or UPDATE directly, without a recordset.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Set only after Execute returns. A failure inside Execute goes to TrataErro.
        mRetorno = 0

EncerraFuncao:
        Exit Sub

TrataErro:
        ' When the error routine returns 4, the command is rebuilt and executed again from
        ' MontaComando. Any other return ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaComando
        End If
        mRetorno = 2
        Resume EncerraFuncao
    End Sub

    ''' <summary>
    ''' Copies the current mDset row into the fields, turning NULL into "" for text and date fields
    ''' and into 0 for numeric ones. Retorno becomes 1 when there is no recordset or it is at EOF, 0
    ''' after a full copy, and 2 if reading any column fails. In that last case the fields copied
    ''' before the failure keep their new values.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo TrataErro

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Dates are stored as read. A NULL becomes "", which is why the date fields are typed
        ' Object.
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

        ' Numeric fields cannot hold "", so NULL becomes 0 here and in the other Short and Integer
        ' columns. A stored NULL and a stored 0 are therefore not told apart after loading.
        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If

        If IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If

        If IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If

        If IsNull6(mDset.Fields("dtASO").Value) Then
            mdtASO = ""
        Else
            mdtASO = mDset.Fields("dtASO").Value
        End If

        If IsNull6(mDset.Fields("tpASO").Value) Then
            mtpASO = 0
        Else
            mtpASO = mDset.Fields("tpASO").Value
        End If

        If IsNull6(mDset.Fields("codExame").Value) Then
            mcodExame = ""
        Else
            mcodExame = mDset.Fields("codExame").Value
        End If

        If IsNull6(mDset.Fields("codAgenteQuimico").Value) Then
            mcodAgenteQuimico = ""
        Else
            mcodAgenteQuimico = mDset.Fields("codAgenteQuimico").Value
        End If

        If IsNull6(mDset.Fields("CodGrupoRisco").Value) Then
            mCodGrupoRisco = 0
        Else
            mCodGrupoRisco = mDset.Fields("CodGrupoRisco").Value
        End If

        If IsNull6(mDset.Fields("CodRisco").Value) Then
            mCodRisco = 0
        Else
            mCodRisco = mDset.Fields("CodRisco").Value
        End If

        If IsNull6(mDset.Fields("MatBiologico").Value) Then
            mmatBiologico = 0
        Else
            mmatBiologico = mDset.Fields("MatBiologico").Value
        End If

        If IsNull6(mDset.Fields("codAnalise").Value) Then
            mcodAnalise = ""
        Else
            mcodAnalise = mDset.Fields("codAnalise").Value
        End If

        If IsNull6(mDset.Fields("interprExm").Value) Then
            minterprExm = 0
        Else
            minterprExm = mDset.Fields("interprExm").Value
        End If

        If IsNull6(mDset.Fields("ordemExame").Value) Then
            mordemExame = 0
        Else
            mordemExame = mDset.Fields("ordemExame").Value
        End If

        If IsNull6(mDset.Fields("indResultado").Value) Then
            mindResultado = 0
        Else
            mindResultado = mDset.Fields("indResultado").Value
        End If

        If IsNull6(mDset.Fields("DtIniMonitoracao").Value) Then
            mdtIniMonitoracao = ""
        Else
            mdtIniMonitoracao = mDset.Fields("DtIniMonitoracao").Value
        End If

        If IsNull6(mDset.Fields("DtFimMonitoracao").Value) Then
            mdtFimMonitoracao = ""
        Else
            mdtFimMonitoracao = mDset.Fields("DtFimMonitoracao").Value
        End If

        If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        ' Reached only when every column was copied without raising an error.
        mRetorno = 0

        Exit Sub
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes by the full nine-column key taken from the fields. Unlike the other public methods,
    ''' it does not test mCnx or the bank type first, so a missing connection only shows up as an
    ''' error in TrataErro, with Retorno 2.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro

        Dim xSQL As String

        xSQL = "DELETE FROM ESO_MONIT_SAU_TRAB_MONITBIO"
        xSQL = xSQL & " WHERE "

        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
        xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND NroFilial = %" & mNroFilial
        xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSQL = xSQL & " AND dtASO = @" & mdtASO
        xSQL = xSQL & " AND tpASO = %" & mtpASO
        xSQL = xSQL & " AND codExame =$[" & mcodExame & "]"
        xSQL = xSQL & " AND codAgenteQuimico =$[" & mcodAgenteQuimico & "]"

        '>>> Executa SQL''
        With oSQL

            If .CR_Traduz(xSQL, False) Then
                ' Deleting when no row matches still reaches Retorno 0, since only translation
                ' failures and runtime errors are treated as failures.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With
        mRetorno = 0

        Exit Sub

TrataErro:
        ' Reports the runtime error and marks the call as failed.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' A failing MoveNext is reported and sets Retorno to 2.
    ''' </summary>
    Public Sub LeProximo()
        ' Errors are checked by hand right after MoveNext instead of jumping to a handler.
        ' sMoveDados has its own handler.
        On Error Resume Next

        ' Nothing has been loaded when MontaSet has not run yet, so this is reported as end of
        ' data.
        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If Err.Number <> 0 Then
                Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
                mRetorno = 2
                Exit Sub
            End If
            ' At the end Retorno is 1 and the fields keep the last row read. Otherwise sMoveDados
            ' loads the new row and sets Retorno.
            If mDset.EOF Then
                mRetorno = 1
            Else
                Call sMoveDados()
            End If
        End If
    End Sub

    Private Sub Class_Initialize_VB6()
        'Método para compatibilidade de Class_Initialize do VB
    End Sub

    ''' <summary>
    ''' Closes the class's own recordset and drops the connection reference without closing the
    ''' connection, which was supplied through BDConexao.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        ' Errors here are ignored under Resume Next, so cleanup never raises from Dispose.
        mCnx = Nothing
    End Sub

    ''' <summary>
    ''' Runs the empty initialization hook, so a new instance starts with the field defaults above,
    ''' including bank type -1.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs the cleanup and suppresses finalization for this instance.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs the same cleanup whether disposing is True or False.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
