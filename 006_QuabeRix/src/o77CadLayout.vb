Option Strict Off
Option Explicit On

''' <summary>
''' Reads and writes layouts in CPA_LAYOUT and their fields in CPA_LAYOUT_DETALHE. Every database
''' method raises 1002 when BDConexao is not set and 1020 when BDClasse is not set, so both must be
''' assigned first. Errors use ctObj plus the method name as Source and pass ctErr as the HelpFile
''' argument.
''' </summary>
Friend Class o77CadLayout
    Implements IDisposable
    'Cadastro de Layouts
    '
    'ARQUITETURA
    ' OBJETIVO: Tabela que Mapeia a tabela CPA_LAYOUT
    '
    'DADOS
    '
    'CADEIA DE CARACTERES DA CLASSE
    Private Const ctObj As String = "o77CadLayOut:"
    '
    'CODIGOS DE ERRO DA CLASSE
    '1000 --> Definido na Classe
    '2000 --> Definido no Framework
    '
    'INTERFACE PADRAO DE UMA CLASSE DO FRAMEWORK
    Private Const ctErr As String = "MITADEX"                                   'Facility Code usado no Err.Raise
    Public Property BDConexao() As ADODB.Connection                             'Conexao com o Banco de Dados
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
        End Set
    End Property
    Public WriteOnly Property BDClasse() As Short                              'Tipo do Banco de Dados
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property
    Public WriteOnly Property OrdemSet() As Short                              'Ordem do Set FIELDS em relacao ao SELECT * 1=Normal 2=Invertido
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property
    Private mCodErro As Integer                                                 'Retorna o Codigo do Erro Ocorrido
    Private mDescErro As String = ""                                            'Retorna a Descricao do ultimo Erro Ocorrido
    Private mTipoErro As Short                                                  'Tipo do Erro: 0=Acesso a Dados 1=Validacao 99=Abort
    Private mCnx As ADODB.Connection = Nothing                                  'Conexao com o Banco de Dados
    Private mDset As ADODB.Recordset = Nothing                                  'DataSet que sera usado genericamente pela Classe
    Private mLayOuts As Collection                                             'Armazena os Layouts
    Private mDetalhes As Collection                                             'Armazena os Detalhes
    Private mOrdemSet As Short                                                  'Ordem do Set FIELDS em relacao ao SELECT * 1=Normal 2=Invertido
    ''' <summary>
    ''' -1 means BDClasse was never assigned, and every database method raises 1020 while it stays
    ''' so.
    ''' </summary>
    Private mTipoBanco As Short = -1                                            'Tipo do Banco de Dados
    '
    'PROPRIEDADES PUBLICAS DA CLASSE
    Public ReadOnly Property LayOuts() As Collection             'Retorna todas os layouts existentes
        Get
            LayOuts = mLayOuts
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77Layout 'Item padrao de coleção
        Get
            ' Collection indexes start at 1, so Item(1) is the first layout loaded.
            Item = mLayOuts.Item(pIndice)
        End Get
    End Property
    Public ReadOnly Property Contador() As Short                                'Retorna a quantidade de Layouts na Coleção
        Get
            Contador = mLayOuts.Count
        End Get
    End Property
    '
    'INTERFACE PUBLICA DE UMA CLASSE DO FRAMEWORK
    '
    'OBJETIVO: Busca os Layouts e coloca em uma collection
    'RETORNO .: Retorna a propria classe com a proriedade LayOuts preenchida
    Public Sub Carrega(ByVal pCodLayout As Short)
        Dim mLayout As o77Layout
        Dim mSql As String = ""
        Dim oSql As CRSql80.CRSql

        '*****
        'Verifica se a conexao é valida
        '*****
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Carrega", , ctErr)
        End If
        '
        '*****
        'Verifica se o Tipo do Banco de Dados foi Definido
        '*****
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Carrega", , ctErr)
        End If
        '
        '*****
        'Cria o Objeto DataSet (Para o Framework DAO usa-se create.Dyaset)
        '*****
        mDset = Nothing
        mDset = New ADODB.Recordset
        '
        '*****
        'Cria o Objeto que ira armazenar os layouts
        '*****
        If Not mLayOuts Is Nothing Then
            ' A new Collection is made on every call. A collection read earlier through LayOuts
            ' keeps the old contents and does not see this load.
            mLayOuts = Nothing
        End If
        mLayOuts = New Collection
        '
        '*****
        'Limpa o objeto ERR
        '*****
        Err.Clear()
        '
        '*****
        'Monta o Comando SQL
        '*****
        mSql = "SELECT * FROM CPA_LAYOUT"
        ' A positive code loads just that layout. Zero or a negative code loads every layout,
        ' ordered by CodLayout.
        If pCodLayout > 0 Then
            mSql = mSql & " WHERE  CodLayout = %" & pCodLayout
        Else
            mSql = mSql & " ORDER BY CodLayout"
        End If
        '
        '*****
        'Executa a Consulta SQL retornando o DataSet
        '*****
        oSql = CR77Lib.oSQL
        ' The SQL text goes through CR_Traduz first. Only when it returns True is CR_SQLGerado
        ' executed. Otherwise error 1019 carries the translator message and the generated SQL in
        ' its description.
        If oSql.CR_Traduz(mSql, False) Then
            mDset = mCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "Carrega", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
        '
        Do While mDset.EOF = False
            mLayout = New o77Layout
            '
            '*****
            'CARREGA CLASSE COM DADOS RECUPERADOS
            '*****
            mLayout.CodLayout = 0 & mDset.Fields("CodLayout").Value
            mLayout.NomeEquipamento = "" & mDset.Fields("NomeEquipamento").Value
            '
            mLayOuts.Add(mLayout)
            '
            mDset.MoveNext()
            ' Events may run here while mDset, a class field, is still open. Code reached from
            ' those events must not call Carrega or DetalhesBusca on this instance.
            VBLibrary.VB6Methods.DoEvents6()
        Loop
        '
        '*****
        'Finaliza o Tratamento com o DataSet
        '*****
        mDset.Close()
        mDset = Nothing
    End Sub
    '
    'OBJETIVO: Insere uma nova ocorrencia do Objeto no Banco de Dados
    'RETORNO : (nenhum)
    Public Sub Inclui(ByVal pObjeto As o77Layout)
        Dim mSql As String = ""
        Dim oSql As CRSql80.CRSql

        '*****
        'Verifica se a conexao é valida
        '*****
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Inclui", , ctErr)
        End If
        '
        '*****
        'Verifica se o Tipo do Banco de Dados foi Definido
        '*****
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Inclui", , ctErr)
        End If
        '
        '*****
        'Tenta validar a Chave Candidata (Quando houver)
        '*****
        If BuscaChave(pObjeto.CodLayout) Then
            mCodErro = 15
            Err.Raise(mCodErro, ctObj & "Inclui", , ctErr)
        End If
        '
        '*****
        'Monta o comando SQL
        '*****
        mSql = "INSERT INTO CPA_LAYOUT("
        mSql = mSql & "CodLayout,"
        mSql = mSql & "NomeEquipamento)"
        mSql = mSql & " VALUES ("
        With pObjeto
            mSql = mSql & "%" & .CodLayout & ","
            mSql = mSql & "?)"
        End With
        '
        '*****
        'Executa a Instrucao SQL
        '*****
        oSql = CR77Lib.oSQL
        If oSql.CR_Traduz(mSql, False) Then
            ' "" & turns a Nothing name into an empty string, so the parameter always receives a
            ' String.
            ExecutaComTextos(oSql.CR_SQLGerado, "" & pObjeto.NomeEquipamento)
        Else
            Err.Raise(1019, ctObj & "Inclui", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
    End Sub
    '
    'OBJETIVO: Edita uma ocorrencia do Objeto no Banco de Dados
    'RETORNO : (nenhum)
    Public Sub Edita(ByVal pObjeto As o77Layout)
        Dim mSql As String = ""
        Dim oSql As CRSql80.CRSql

        '*****
        'Verifica se a conexao é valida
        '*****
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Edita", , ctErr)
        End If
        '
        '*****
        'Verifica se o Tipo do Banco de Dados foi Definido
        '*****
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Edita", , ctErr)
        End If
        '
        '*****
        'Tenta validar a Chave Candidata (Quando houver)
        '*****
        If Not BuscaChave(pObjeto.CodLayout) Then
            mCodErro = 45
            Err.Raise(mCodErro, ctObj & "Edita", , ctErr)
        End If
        '
        '*****
        'Monta o comando SQL
        '*****
        With pObjeto
            mSql = "UPDATE CPA_LAYOUT SET "
            mSql = mSql & "NomeEquipamento = ?"
            mSql = mSql & " WHERE CodLayout = %" & .CodLayout
        End With
        '
        '*****
        'Executa a Instrucao SQL
        '*****
        oSql = CR77Lib.oSQL
        If oSql.CR_Traduz(mSql, False) Then
            ExecutaComTextos(oSql.CR_SQLGerado, "" & pObjeto.NomeEquipamento)
        Else
            Err.Raise(1019, ctObj & "Edita", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
    End Sub
    '
    'OBJETIVO: Busca os detalhes do layout
    Public Function DetalhesBusca(ByVal pCodLayout As Short, ByVal pNroCampo As Short) As Collection
        Dim mDetalhe As o77LayoutDetalhe
        Dim mSql As String = ""
        Dim oSql As CRSql80.CRSql

        '
        '*****
        'Verifica se a conexao é valida
        '*****
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaDetalhes", , ctErr)
        End If
        '
        '*****
        'Verifica se o Tipo do Banco de Dados foi Definido
        '*****
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaDetalhes", , ctErr)
        End If
        '
        '*****
        'Cria o Objeto DataSet (Para o Framework DAO usa-se create.Dyaset)
        '*****
        mDset = Nothing
        mDset = New ADODB.Recordset
        '
        '*****
        'Cria o Objeto que ira armazenar os detalhes
        '*****
        DetalhesBusca = New Collection
        '
        '*****
        'Limpa o objeto ERR
        '*****
        Err.Clear()
        '
        '*****
        'Monta o Comando SQL
        '*****
        mSql = "SELECT * FROM CPA_LAYOUT_DETALHE"
        mSql = mSql & " WHERE  CodLayout = %" & pCodLayout
        ' A positive pNroCampo returns just that field. Otherwise all fields of the layout come
        ' back ordered by NroCampo. The collection is empty when nothing matches.
        If pNroCampo > 0 Then
            mSql = mSql & " AND NroCampo = %" & pNroCampo
        Else
            mSql = mSql & " ORDER BY NroCampo"
        End If
        '
        '*****
        'Executa a Consulta SQL retornando o DataSet
        '*****
        oSql = CR77Lib.oSQL
        If oSql.CR_Traduz(mSql, False) Then
            mDset = mCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "BuscaDetalhes", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
        '
        Do While mDset.EOF = False
            mDetalhe = New o77LayoutDetalhe
            '
            '*****
            'CARREGA CLASSE COM DADOS RECUPERADOS
            '*****
            mDetalhe.CodLayout = 0 & mDset.Fields("CodLayout").Value
            mDetalhe.NroCampo = 0 & mDset.Fields("NroCampo").Value
            mDetalhe.Descricao = "" & mDset.Fields("Descricao").Value
            mDetalhe.PosicaoInicial = 0 & mDset.Fields("PosicaoInicial").Value
            mDetalhe.NroPosicoes = 0 & mDset.Fields("NroPosicoes").Value
            ' Significado is read as a number, with Null loaded as 0.
            mDetalhe.Significado = 0 & mDset.Fields("Significado").Value
            '
            DetalhesBusca.Add(mDetalhe)
            '
            mDset.MoveNext()
            VBLibrary.VB6Methods.DoEvents6()
        Loop
        '
        '*****
        'Finaliza o Tratamento com o DataSet
        '*****
        mDset.Close()
        mDset = Nothing
    End Function
    '
    'OBJETIVO: Edita um detalhe, inclui caso não exista
    Public Sub DetalheGrava(ByVal pObjeto As o77LayoutDetalhe)
        Dim mDsetI As ADODB.Recordset
        Dim mSql As String = ""
        Dim oSql As CRSql80.CRSql

        '
        '*****
        'Verifica se a conexao é valida
        '*****
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "DetalheEdita", , ctErr)
        End If
        '
        '*****
        'Verifica se o Tipo do Banco de Dados foi Definido
        '*****
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "DetalheEdita", , ctErr)
        End If
        '
        '*****
        'Monta o Comando SQL
        '*****
        mSql = "SELECT * FROM CPA_LAYOUT_DETALHE"
        mSql = mSql & " WHERE CodLayout = %" & pObjeto.CodLayout
        mSql = mSql & " AND NroCampo = %" & pObjeto.NroCampo
        '
        '*****
        'Executa a Consulta SQL retornando o DataSet
        '*****
        oSql = CR77Lib.oSQL
        If oSql.CR_Traduz(mSql, False) Then
            mDsetI = mCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "DetalheEdita", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
        '
        '*****
        'Monta o comando SQL
        '*****
        With pObjeto
            ' EOF means no detail exists for this CodLayout and NroCampo, so it is inserted.
            ' Otherwise the existing row is updated. Both forms hold a single "?" for Descricao,
            ' matching the one text passed below.
            If mDsetI.EOF Then
                mSql = "INSERT INTO CPA_LAYOUT_DETALHE("
                mSql = mSql & "CodLayout,"
                mSql = mSql & "NroCampo,"
                mSql = mSql & "Descricao,"
                mSql = mSql & "PosicaoInicial,"
                mSql = mSql & "NroPosicoes,"
                mSql = mSql & "Significado)"
                mSql = mSql & " VALUES ("
                mSql = mSql & "%" & .CodLayout & ","
                mSql = mSql & "%" & .NroCampo & ","
                mSql = mSql & "?,"
                mSql = mSql & "%" & .PosicaoInicial & ","
                mSql = mSql & "%" & .NroPosicoes & ","
                mSql = mSql & "%" & .Significado & ")"
            Else
                mSql = "UPDATE CPA_LAYOUT_DETALHE SET "
                mSql = mSql & "Descricao = ?,"
                mSql = mSql & "PosicaoInicial = %" & .PosicaoInicial & ","
                mSql = mSql & "NroPosicoes = %" & .NroPosicoes & ","
                mSql = mSql & "Significado = %" & .Significado
                mSql = mSql & " WHERE CodLayout = %" & .CodLayout
                mSql = mSql & " AND NroCampo = %" & .NroCampo
            End If
        End With
        mDsetI.Close()
        '
        '*****
        'Executa a Instrucao SQL
        '*****
        oSql = CR77Lib.oSQL
        If oSql.CR_Traduz(mSql, False) Then
            ExecutaComTextos(oSql.CR_SQLGerado, "" & pObjeto.Descricao)
        Else
            Err.Raise(1019, ctObj & "DetalheEdita", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
    End Sub
    '
    'OBJETIVO: Exclui um detalhe no Banco de Dados
    'RETORNO : (nenhum)
    Public Sub DetalheExclui(ByVal pObjeto As o77LayoutDetalhe)
        Dim mSql As String = ""
        Dim oSql As CRSql80.CRSql

        '*****
        'Verifica se a conexao é valida
        '*****
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "DetalheExclui", , ctErr)
        End If
        '
        '*****
        'Verifica se o Tipo do Banco de Dados foi Definido
        '*****
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "DetalheExclui", , ctErr)
        End If
        '
        '*****
        'Monta o comando SQL
        '*****
        With pObjeto
            mSql = "DELETE FROM CPA_LAYOUT_DETALHE"
            mSql = mSql & " WHERE CodLayout = %" & .CodLayout
            mSql = mSql & " AND NroCampo = %" & .NroCampo
        End With
        '
        '*****
        'Executa a Instrucao SQL
        '*****
        oSql = CR77Lib.oSQL
        If oSql.CR_Traduz(mSql, False) Then
            ' A key with no matching row deletes nothing and raises no error from this code.
            mCnx.Execute(oSql.CR_SQLGerado)
        Else
            Err.Raise(1019, ctObj & "DetalheExclui", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
    End Sub
    '
    'OBJETIVO: Retorna o proximo numero de um detalhe do Layout
    'RETORNO : Retorna o próximo numero
    Public Function DetalheProximo(ByVal pCodigo As String) As Short
        Dim mSql As String = ""
        ' This local hides the class field mDset, so this query leaves the recordset used by
        ' Carrega and DetalhesBusca alone.
        Dim mDset As ADODB.Recordset
        Dim oSql As CRSql80.CRSql

        '*****
        'Verifica se a conexao é valida
        '*****
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "DetalheProximo", , ctErr)
        End If
        '
        '*****
        'Verifica se o Tipo do Banco de Dados foi Definido
        '*****
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "DetalheProximo", , ctErr)
        End If
        '
        '*****
        'Inicializa o retorno
        '*****
        DetalheProximo = -1
        '
        '*****
        'Monta o Comando SQL
        '*****
        mSql = "SELECT MAX(NroCampo) as M FROM CPA_LAYOUT_DETALHE"
        ' CInt raises on an empty or non-numeric pCodigo before any query runs.
        mSql = mSql & " WHERE CodLayout = %" & CInt(pCodigo)
        '
        '*****
        'Executa a Consulta SQL retornando o DataSet
        '*****
        oSql = CR77Lib.oSQL
        If oSql.CR_Traduz(mSql, False) Then
            mDset = mCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "DetalheProximo", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
        '
        If mDset.EOF = False Then
            ' MAX over a layout with no detail rows still returns one row, holding Null, so the
            ' first field gets number 1. The -1 set above stays only if no row comes back.
            If IsDBNull(mDset.Fields("m").Value) Then
                DetalheProximo = 1
            Else
                ' MAX arrives as an Object and is added to 1, then narrowed to Short. A stored
                ' maximum of 32767 makes 32768, which overflows Short and raises.
                DetalheProximo = mDset.Fields("m").Value + 1
            End If
        End If
        mDset.Close()
        '
        '*****
        'Finaliza o Tratamento com o DataSet
        '*****
        mDset = Nothing
    End Function
    '
    'PROPRIEDADES PRIVADAS DA CLASSE
    '
    'OBJETIVO: Executa o comando SQL passando os textos como parametros
    Private Sub ExecutaComTextos(ByVal pSql As String, ByVal ParamArray pTextos() As String)
        Dim oCmd As New ADODB.Command
        oCmd.ActiveConnection = mCnx
        oCmd.CommandText = pSql
        oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        For Each mTexto As String In pTextos
            ' Parameters bind to the "?" marks from left to right, so pTextos must follow their
            ' order in the SQL. The size is kept at 1 or more so an empty text still gets a
            ' nonzero size.
            oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(mTexto)), mTexto))
        Next
        oCmd.Execute()
        oCmd = Nothing
    End Sub
    '
    'OBJETIVO: Buscar o Objeto no Banco de Dados
    Private Function BuscaChave(ByVal pCodLayout As Short) As Boolean
        Dim mSql As String = ""
        Dim mDset As ADODB.Recordset
        Dim oSql As CRSql80.CRSql

        '*****
        'Verifica se a conexao é valida
        '*****
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaChave", , ctErr)
        End If
        '
        '*****
        'Verifica se o Tipo do Banco de Dados foi Definido
        '*****
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaChave", , ctErr)
        End If
        '
        '*****
        'Monta o Comando SQL
        '*****
        mSql = "SELECT * FROM CPA_LAYOUT"
        mSql = mSql & " WHERE CodLayout = %" & pCodLayout
        '
        '*****
        'Executa a Consulta SQL retornando o DataSet
        '*****
        oSql = CR77Lib.oSQL
        If oSql.CR_Traduz(mSql, False) Then
            mDset = mCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "BuscaChave", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
        '
        If mDset.EOF Then
            BuscaChave = False
        Else
            BuscaChave = True
        End If
        mDset.Close()
        '
        '*****
        'Finaliza o Tratamento com o DataSet
        '*****
        mDset = Nothing
    End Function
    '
    'OBJETIVO: Exclui uma ocorrencia do Objeto no Banco de Dados
    'RETORNO : (nenhum)
    Public Sub Exclui(ByVal pObjeto As o77Layout)
        Dim mSql As String = ""
        Dim oSql As CRSql80.CRSql

        '*****
        'Verifica se a conexao é valida
        '*****
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Exclui", , ctErr)
        End If
        '
        '*****
        'Verifica se o Tipo do Banco de Dados foi Definido
        '*****
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Exclui", , ctErr)
        End If
        '
        '*****
        'Monta o comando SQL
        '*****
        With pObjeto
            mSql = "DELETE FROM CPA_LAYOUT"
            ' Only the CPA_LAYOUT row is deleted here. Rows in CPA_LAYOUT_DETALHE are deleted only
            ' through DetalheExclui.
            mSql = mSql & " WHERE CodLayout = %" & .CodLayout
        End With
        '
        '*****
        'Executa a Instrucao SQL
        '*****
        oSql = CR77Lib.oSQL
        If oSql.CR_Traduz(mSql, False) Then
            mCnx.Execute(oSql.CR_SQLGerado)
        Else
            Err.Raise(1019, ctObj & "Exclui", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
    End Sub
    '
    'OBJETIVO: Retorna o proximo codigo para inclusao
    'RETORNO : Retorna o próximo codigo da chave
    Public Function Proximo() As Short
        Dim mSql As String = ""
        Dim mDset As ADODB.Recordset
        Dim oSql As CRSql80.CRSql

        '*****
        'Verifica se a conexao é valida
        '*****
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Proximo", , ctErr)
        End If
        '
        '*****
        'Verifica se o Tipo do Banco de Dados foi Definido
        '*****
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Proximo", , ctErr)
        End If
        '
        '*****
        'Inicializa o retorno
        '*****
        Proximo = -1
        '
        '*****
        'Monta o Comando SQL
        '*****
        mSql = "SELECT MAX(CodLayout) as M FROM CPA_LAYOUT"
        '
        '*****
        'Executa a Consulta SQL retornando o DataSet
        '*****
        oSql = CR77Lib.oSQL
        If oSql.CR_Traduz(mSql, False) Then
            mDset = mCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "Proximo", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
        '
        If mDset.EOF = False Then
            If IsDBNull(mDset.Fields("m").Value) Then
                Proximo = 1
            Else
                Proximo = mDset.Fields("m").Value + 1
            End If
        End If
        mDset.Close()
        '
        '*****
        'Finaliza o Tratamento com o DataSet
        '*****
        mDset = Nothing
    End Function
    '
    'OBJETIVO: Calcula o tamanho do registro
    'RETORNO : Retorna o tamanho do registro
    Public Function CalculaTamRegistro(ByVal pCodLayout As Short) As Short
        Dim mSql As String = ""
        Dim mDset As ADODB.Recordset
        Dim oSql As CRSql80.CRSql

        '*****
        'Verifica se a conexao é valida
        '*****
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "CalculaTamRegistro", , ctErr)
        End If
        '
        '*****
        'Verifica se o Tipo do Banco de Dados foi Definido
        '*****
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "CalculaTamRegistro", , ctErr)
        End If
        '
        '*****
        'Monta o Comando SQL
        '*****
        mSql = "SELECT Sum(NroPosicoes) as REG FROM CPA_LAYOUT_DETALHE"
        mSql = mSql & " WHERE CodLayout = %" & pCodLayout
        '
        '*****
        'Executa a Consulta SQL retornando o DataSet
        '*****
        oSql = CR77Lib.oSQL
        If oSql.CR_Traduz(mSql, False) Then
            mDset = mCnx.Execute(oSql.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "CalculaTamRegistro", oSql.CR_MsgErro & vbCrLf & oSql.CR_SQLGerado, ctErr)
        End If
        oSql = Nothing
        '
        If mDset.EOF = False Then
            ' SUM is Null when the layout has no detail rows, and "0" & Null gives 0. For fields
            ' of 10, 5 and 3 positions the result is 18. A total above 32767 overflows the Short
            ' return.
            CalculaTamRegistro = 0 & mDset.Fields("REG").Value
        Else
            CalculaTamRegistro = 0
        End If
        mDset.Close()
        '
        '*****
        'Finaliza o Tratamento com o DataSet
        '*****
        mDset = Nothing
    End Function
    '
    Private Sub Class_Initialize_VB6()
    End Sub
    '
    Private Sub Class_Terminate_VB6()
        ' Errors while releasing are ignored, so Dispose does not raise.
        On Error Resume Next
        mDset = Nothing
        ' This only drops the reference. Setting it to Nothing does not close the connection,
        ' which stays with whoever supplied it.
        mCnx = Nothing
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not read, so the same release runs either way.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
