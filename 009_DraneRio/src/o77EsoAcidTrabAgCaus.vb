' Maps one row of table ESO_ACID_TRAB_AG_CAUSADOR onto private fields exposed as properties, and
' reads, checks, inserts, updates and deletes that row over an ADODB connection the caller
' supplies. Each statement is built as text with prefix markers around every value and passed to
' oSQL.CR_Traduz, and only the translated CR_SQLGerado is executed; failures go to
' oErr.CR_ExibeErros and are recorded in Retorno. Callers set BDConexao and BDClasse first, then
' fill the key properties. MontaSet loads rows into the shared recordset mDset and LeProximo walks
' it, while Salva depends on the flags left by an earlier BuscaChave.
Imports VBLibrary

Friend Class o77EsoAcidTrabAgCaus
    Implements IDisposable

    '#Uso Geral
    Private Const ctObj As String = "o77EsoAcidTrabAgCaus" 'nome da classe
    ''' <summary>
    ''' Set by BuscaChave from whether its exact-key query found a row; Salva reads it to decide
    ''' between insert and update.
    ''' </summary>
    Private mChaveExiste As Boolean = False 'indica se já existe o objeto com a chave atual
    ''' <summary>
    ''' Gate for Salva: true only after BuscaChave ran its query without error, and cleared again at
    ''' the start of every BuscaChave.
    ''' </summary>
    Private mBuscaChave As Boolean = False 'indica se BuscaChave foi executado com sucesso
    ''' <summary>
    ''' Holds the caller's connection; Class_Terminate_VB6 only releases this class's reference to
    ''' it.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing 'conexão deve ser definida pelo o objeto que usar esta classe
    ''' <summary>
    ''' Owned by this class: replaced by MontaSet, advanced by LeProximo, closed in
    ''' Class_Terminate_VB6.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing 'objeto recordset
    ''' <summary>
    ''' Written by MontaSet, Salva, Exclui, sMoveDados and LeProximo but not by BuscaChave, so read
    ''' Retorno right after one of those calls.
    ''' </summary>
    Private mRetorno As Short 'padrao de retorno de erro 0=OK 1=nao existe 2=erro de BD
    ''' <summary>
    ''' False after construction, but the BDConexao setter forces it to True; when False, MontaSet
    ''' narrows its query to a single codAgenteCausador.
    ''' </summary>
    Private mTotalSet As Boolean 'indica se mDSet foi carregado com todos os campos da tabela
    Private mOrdemSet As Short 'indica se retornou o conteudo do campo Ordem no set (0=Não 1=Sim)
    ''' <summary>
    ''' -1 means BDClasse was never assigned, and MontaSet and BuscaChave then stop with error 1020;
    ''' no other value is tested here.
    ''' </summary>
    Private mTipoBanco As Short = -1 'tipo de conexao: 0=DAO 1=ADO
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------

    '#Exportação de Dados
    Private mDataGeracao As String 'campo DataGeracao, 8 caracteres, chave, not null
    Private mHoraGeracao As String = "" 'campo HoraGeracao, 6 caracteres, chave, not null
    Private mCodEmpresa As String = "" 'campo CodEmpresa, 20 caracteres, chave, not null
    ''' <summary>
    ''' Filled from the recordset by implicit conversion to Short in sMoveDados.
    ''' </summary>
    Private mNroFilial As Short 'campo NroFilial, inteiro de 1 byte, chave, not null
    Private mcpfTrab As String = "" 'campo cpfTrab, 11 caracteres, not null
    Private mnisTrab As String = "" 'campo nisTrab, 11 caracteres
    Private mCodPessoa As Integer 'campo CodPessoa, Inteiro, not null
    Private mchvIdentificacao As String = "" 'campo chvIdentificacao, 20 caracteres, chave, not null
    ''' <summary>
    ''' Has no initializer, like mDataGeracao, so it is Nothing until set; Trim then yields "",
    ''' which makes Salva insert NULL, and WHERE clauses concatenate it as empty text.
    ''' </summary>
    Private mDtOcorrencia As String 'campo DtOcorrencia, 8 caracteres, chave, not null
    Private mmatricula As String = "" 'campo matricula, 30 caracteres
    Private mcodAgenteCausador As String = "" 'campo codAgenteCausador, 2 caracteres, chave, not null
    Private mnomeAgenteCausador As String = "" 'campo nomeAgenteCausador, 40 caracteres
    Private mChaveAlteracao As String = "" 'campo ChaveAlteracao, 20 caracteres
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------

    '#Exportação de Dados
    Public Property DataGeracao() As String
        Get
            ' The seven columns marked as key, DataGeracao, HoraGeracao, CodEmpresa, NroFilial,
            ' chvIdentificacao, DtOcorrencia and codAgenteCausador, are the ones used in every
            ' WHERE clause below; the other properties are plain row data.
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal iVal As String)
            mDataGeracao = iVal
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal iVal As String)
            mHoraGeracao = iVal
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal iVal As String)
            mCodEmpresa = iVal
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal iVal As Short)
            mNroFilial = iVal
        End Set
    End Property

    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal iVal As String)
            mcpfTrab = iVal
        End Set
    End Property

    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal iVal As String)
            mnisTrab = iVal
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal iVal As Integer)
            mCodPessoa = iVal
        End Set
    End Property

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal iVal As String)
            mchvIdentificacao = iVal
        End Set
    End Property

    Public Property DtOcorrencia() As String
        Get
            DtOcorrencia = mDtOcorrencia
        End Get
        Set(ByVal iVal As String)
            mDtOcorrencia = iVal
        End Set
    End Property

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal iVal As String)
            mmatricula = iVal
        End Set
    End Property

    Public Property codAgenteCausador() As String
        Get
            codAgenteCausador = mcodAgenteCausador
        End Get
        Set(ByVal iVal As String)
            mcodAgenteCausador = iVal
        End Set
    End Property

    Public Property nomeAgenteCausador() As String
        Get
            nomeAgenteCausador = mnomeAgenteCausador
        End Get
        Set(ByVal iVal As String)
            mnomeAgenteCausador = iVal
        End Set
    End Property

    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal iVal As String)
            mChaveAlteracao = iVal
        End Set
    End Property

    '#Uso Geral
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal iVal As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = iVal
            ' Assigning a connection resets TotalSet to True, so TotalSet = False must be set
            ' after BDConexao, or MontaSet returns every agent row for the key.
            mTotalSet = True 'todas as colunas
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal iVal As Boolean)
            mTotalSet = iVal
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal iVal As Short)
            mTipoBanco = iVal
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal iVal As Short)
            mOrdemSet = iVal
        End Set
    End Property
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------

    '#Exportação de Dados
    Public Sub MontaSet()
        'função: monta recordset de acordo com chave primária informada
        On Error GoTo TrataErro
        ' Loads the first matching row into the properties and keeps the recordset open in mDset,
        ' so LeProximo can continue from it.
        Dim mSQL As String = ""

        ' Both guards leave mDset and the properties untouched and set mRetorno to 2.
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

        ' Closes the previous result before replacing it, so LeProximo always works on the rows of
        ' the latest query.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        mSQL = "SELECT * FROM ESO_ACID_TRAB_AG_CAUSADOR"

        mSQL = mSQL & " WHERE "
        ' These six key conditions are repeated word for word in BuscaChave, Salva and Exclui; the
        ' markers are handed unchanged to CR_Traduz.
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        mSQL = mSQL & " AND DtOcorrencia = @" & mDtOcorrencia

        ' Example: with three agent codes stored under the same six key parts, TotalSet False and
        ' codAgenteCausador "01" give at most one row, while TotalSet True gives all three in
        ' ascending code order; the first is loaded here and LeProximo loads the others.
        If mTotalSet = False Then
            mSQL = mSQL & " AND codAgenteCausador =$[" & mcodAgenteCausador & "]"
        Else
            mSQL = mSQL & " Order by codAgenteCausador ASC"
        End If

        With oSQL
            If .CR_Traduz(mSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                'mensagem de erro 1019 = erro no comando sql
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' With no match the properties keep their earlier values, and only mRetorno shows that
        ' nothing was found.
        If mDset.EOF Then
            mRetorno = 1
        Else
            'carrega atributos
            Call sMoveDados()
        End If

        Exit Sub
TrataErro:
        ' Runtime failures, such as a failed Execute, are reported with the system error number
        ' and leave mRetorno at 2.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Queries all seven key columns, codAgenteCausador included whatever TotalSet is, and returns
    ''' True when that exact row exists. It uses its own rsAux, so mDset and the loaded properties
    ''' are left unchanged.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        'função: Verifica se existe chave de acordo com chave primária informada
        On Error GoTo TrataErro
        Dim mSQL As String = ""
        Dim rsAux As ADODB.Recordset 'recordset auxiliar

        ' Cleared first so that any failure below leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        ' These early exits leave mBuscaChave False, so a following Salva reports error 1024.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        mSQL = "SELECT * FROM ESO_ACID_TRAB_AG_CAUSADOR"

        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        mSQL = mSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        mSQL = mSQL & " AND codAgenteCausador =$[" & mcodAgenteCausador & "]"

        With oSQL
            If .CR_Traduz(mSQL, False) Then
                rsAux = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                'mensagem de erro 1019 = erro no comando sql
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo SaiProc
            End If
        End With

        If rsAux.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only when the query actually ran, whether or not a row was found.
        mBuscaChave = True
SaiProc:
        ' Both the normal path and the error handler end here, so rsAux is closed on each of them.
        FechaRecordset(rsAux)
        rsAux = Nothing
        Exit Function
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume SaiProc
    End Function

    ''' <summary>
    ''' pModo 1 asks for an insert and any other value asks for an update, checked against the last
    ''' BuscaChave. Example: BuscaChave False with Salva(1) inserts; BuscaChave True with Salva(1)
    ''' gives error 15; BuscaChave False with Salva(0) gives error 45. Salva does not update the
    ''' flags, so call BuscaChave again after changing key properties.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        'função: Grava/Altera os dados da classe nas tabelas do BD
        On Error GoTo TrataErro
        Dim mSQL As String = ""
        Dim iModo As Short

        If mBuscaChave = False Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo = 1 Then
                iModo = 1
            Else
                'mensagem de erro 45 = não é possível alterar
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                'mensagem de erro 15 = já existe
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                iModo = 0
            End If
        End If

' Target of the retry in TrataErro: the statement is rebuilt from the current field values and
' executed again.
MontaSQL:
        If iModo = 1 Then
            'monta sql de insert
            mSQL = "INSERT INTO ESO_ACID_TRAB_AG_CAUSADOR("
            mSQL = mSQL & "DataGeracao,"
            mSQL = mSQL & "HoraGeracao,"
            mSQL = mSQL & "CodEmpresa,"
            mSQL = mSQL & "NroFilial,"
            mSQL = mSQL & "cpfTrab,"
            mSQL = mSQL & "nisTrab,"
            mSQL = mSQL & "CodPessoa,"
            mSQL = mSQL & "chvIdentificacao,"
            mSQL = mSQL & "DtOcorrencia,"
            mSQL = mSQL & "matricula,"
            mSQL = mSQL & "codAgenteCausador,"
            mSQL = mSQL & "nomeAgenteCausador,"
            mSQL = mSQL & "ChaveAlteracao)"
            mSQL = mSQL & " VALUES ("

            ' Example: a DataGeracao that was never set, or is "   ", trims to "" and is written
            ' as NULL rather than as a marker around empty text; only DataGeracao and DtOcorrencia
            ' get this treatment.
            If Trim(mDataGeracao) = "" Then
                mSQL = mSQL & "NULL,"
            Else
                mSQL = mSQL & "@" & mDataGeracao & ","
            End If

            mSQL = mSQL & "$[" & mHoraGeracao & "],"
            mSQL = mSQL & "$[" & mCodEmpresa & "],"
            ' NroFilial and CodPessoa are numbers turned into decimal text by concatenation, so 3
            ' becomes "%3".
            mSQL = mSQL & "%" & mNroFilial & ","
            mSQL = mSQL & "$[" & mcpfTrab & "],"
            mSQL = mSQL & "$[" & mnisTrab & "],"
            mSQL = mSQL & "%" & mCodPessoa & ","
            mSQL = mSQL & "$[" & mchvIdentificacao & "],"

            If Trim(mDtOcorrencia) = "" Then
                mSQL = mSQL & "NULL,"
            Else
                mSQL = mSQL & "@" & mDtOcorrencia & ","
            End If

            mSQL = mSQL & "$[" & mmatricula & "],"
            mSQL = mSQL & "$[" & mcodAgenteCausador & "],"
            mSQL = mSQL & "$[" & mnomeAgenteCausador & "],"
            mSQL = mSQL & "$[" & mChaveAlteracao & "])"

        Else
            'monta sql de update
            mSQL = "UPDATE ESO_ACID_TRAB_AG_CAUSADOR SET "

            ' Only the six non-key columns are written, so key values cannot change through an
            ' update; changed key properties simply address a different row.
            mSQL = mSQL & "cpfTrab =$[" & mcpfTrab & "],"
            mSQL = mSQL & "nisTrab =$[" & mnisTrab & "],"
            mSQL = mSQL & "CodPessoa = %" & mCodPessoa & ","
            mSQL = mSQL & "matricula =$[" & mmatricula & "],"
            mSQL = mSQL & "nomeAgenteCausador =$[" & mnomeAgenteCausador & "],"
            mSQL = mSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            mSQL = mSQL & " WHERE "
            mSQL = mSQL & " DataGeracao = @" & mDataGeracao
            mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            mSQL = mSQL & " AND NroFilial = %" & mNroFilial
            mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            mSQL = mSQL & " AND DtOcorrencia = @" & mDtOcorrencia
            mSQL = mSQL & " AND codAgenteCausador =$[" & mcodAgenteCausador & "]"

        End If

        With oSQL
            If .CR_Traduz(mSQL, False) Then
                ' The count of affected rows is not read; an Execute without error is enough for
                ' mRetorno 0.
                mCnx.Execute(.CR_SQLGerado)
            Else
                'mensagem de erro 1019 = erro no comando sql
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
SaiProc:
        Exit Sub
TrataErro:
        ' When the error dialog returns 4, execution resumes at MontaSQL and the same statement is
        ' tried again, as often as 4 is returned; any other answer sets mRetorno to 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaSQL
        End If
        mRetorno = 2
        Resume SaiProc
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields, turning NULL into "" for text columns and 0
    ''' for NroFilial and CodPessoa. MontaSet calls it after a non-empty query and LeProximo after
    ''' each move.
    ''' </summary>
    Private Sub sMoveDados()
        'função: sub de uso geral que move os dados do recordset mDset para os atributos da classe
        On Error GoTo TrataErro

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Fields are looked up by column name; a missing column raises an error that reaches
        ' TrataErro, and any fields copied before it stay overwritten.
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


        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' A stored value outside the Short range makes this conversion fail, which leads to
            ' TrataErro and mRetorno 2.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("DtOcorrencia").Value) Then
            mDtOcorrencia = ""
        Else
            mDtOcorrencia = mDset.Fields("DtOcorrencia").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("codAgenteCausador").Value) Then
            mcodAgenteCausador = ""
        Else
            mcodAgenteCausador = mDset.Fields("codAgenteCausador").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("nomeAgenteCausador").Value) Then
            mnomeAgenteCausador = ""
        Else
            mnomeAgenteCausador = mDset.Fields("nomeAgenteCausador").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If


        mRetorno = 0

        Exit Sub
TrataErro:
        ' Reported under the name MoveDados rather than sMoveDados.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Deletes by all seven key columns whatever TotalSet is and needs no prior BuscaChave.
    ''' mRetorno becomes 0 even when no row matched; with no connection set, Execute fails and the
    ''' handler sets mRetorno to 2.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro
        Dim mSQL As String

        mSQL = "DELETE FROM ESO_ACID_TRAB_AG_CAUSADOR"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        mSQL = mSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        mSQL = mSQL & " AND codAgenteCausador =$[" & mcodAgenteCausador & "]"


        With oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                'mensagem de erro 1019 = erro no comando sql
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
    ''' Errors are ignored here, so the outcome is known only through mRetorno. Example: after
    ''' MontaSet loaded the first of three rows, two calls load the second and third and a third
    ''' call sets mRetorno to 1.
    ''' </summary>
    Public Sub LeProximo()
        'função: Lê registro seguinte do recordset
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' MoveNext past the end raises an ADO error that Resume Next skips; EOF is still true, so
        ' mRetorno becomes 1 again.
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If
    End Sub

    '#Uso Geral
    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Errors are ignored so that a failure closing the recordset does not stop the references from
    ''' being released.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        'destrói recordset
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        'destroi objetos externos
        mCnx = Nothing
    End Sub
#Region "IDisposable Support"
    ' IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every call runs the cleanup again, because nothing records that it has already been
        ' done.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not read, so both kinds of call run the same cleanup.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

    Public Sub New()
        ' Class_Initialize_VB6 is empty, so construction only applies the field initializers.
        Class_Initialize_VB6()
    End Sub

#End Region
End Class
