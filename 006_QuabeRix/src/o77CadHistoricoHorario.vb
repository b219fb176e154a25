Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports ADODB
Friend Class o77CadHistoricoHorario
    Implements IDisposable
    'objeto de conexao

	''' <summary>
	''' Evento de inicialização do ojbeto. Coloque a inicialização neste ponto.
	''' </summary>
	''' <remarks></remarks>
	Private Sub Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Evento de desativacao do objeto. Coloque o desligamento do objeto neste ponto.
	''' </summary>
	''' <remarks></remarks>
	Private Sub Class_Terminate_VB6()
		'    Perform other termination required
		On Error Resume Next

		mDset = Nothing
		mCnx = Nothing

	End Sub

	'Constant Declarations
	Private Const ctObj As String = "o77CadHistoricoHorario:"
	Private Const ctErr As String = "MITADEX"

	Private mCodErro As Integer
	Private mDescErro As String
	Private mTipoErro As Short

	'Recordsets de trabalho
	Private mDset As ADODB.Recordset
	'Dimensionada a coleção de objetos () -> Array
	Private mHistHorarios As Collection

	Private mOrdemSet As Short

    Private mTipoBanco As Short = -1

    Private mCnx As ADODB.Connection

    Public Property BDConexao() As ADODB.Connection
        Get
            Return mCnx
        End Get

        Set(ByVal Value As ADODB.Connection)

            mCnx = New ADODB.Connection
            mCnx = Value

        End Set

    End Property

    Public WriteOnly Property BDClasse() As Short

        Set(ByVal Value As Short)

            mTipoBanco = Value

        End Set

    End Property

	'*------------------------------------------------------------------------------*
	'| Method BuscaIntervalo                                                        |
	'| Objetivo: Coleção de Horários no Intrevalo de datas                          |
	'|Método  : Objeto cria uma coleção com todas as combinações de horários       |
	'| efetuadas entre duas data                                                    |
	'| Entrada Variáveis: Pessoa,Data início, data fim
	'| Saída Retorno : Coleção de Histórico de Horários                             |
	'| Outras Informaçãies: Cria uma coleção de horários para saber as combinações  |
	'| de horários de um período.
	'*------------------------------------------------------------------------------*
	Public Function BuscaIntervalo(ByVal pCodPessoa As Integer, ByVal pDataLimite As String) As Collection
		Dim Item As o77HistoricoHorario
		Dim lSQL As String

		BuscaIntervalo = New Collection

		lSQL = ""

		'Primeiro testamos erros
		If mCnx Is Nothing Then
            Err.Raise(1002, "o77CadHistoricoHorario:BuscaIntervalo", Nothing, "MITADEX")
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, "o77CadHistoricoHorario:BuscaIntervalo", Nothing, "MITADEX")
		End If

		'Definicao do dataset de trabalho
		mDset = Nothing
		mDset = New ADODB.Recordset

		Err.Clear()

		'Monta o sql
		lSQL = "SELECT * FROM RGL_HISTORICO_HORARIO"
		lSQL = lSQL & " WHERE CodPessoa = %" & pCodPessoa
        lSQL = lSQL & " AND DataAlteracao <= @" & pDataLimite

		lSQL = lSQL & " Order By DataAlteracao, CodHorario "

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, "o77CadHistoricoHorario:BuscaIntervalo",
                               .CR_MsgErro & vbNewLine &
                               .CR_SQLGerado,
                               "MITADEX")
            End If
        End With

        'Carrega as Coleções
        Do While Not mDset.EOF
            Item = New o77HistoricoHorario

            Item.CodPessoa = 0 & mDset.Fields("CodPessoa").Value
            Item.DataAlteracao = "" & mDset.Fields("DataAlteracao").Value
            Item.CodHorario = "" & mDset.Fields("CodHorario").Value
            Item.Observacao = "" & mDset.Fields("Observacao").Value
            Item.TipoHorario = 0 & mDset.Fields("TipoHorario").Value

            BuscaIntervalo.Add(Item)

            mDset.MoveNext()
            VBLibrary.VB6Methods.DoEvents6()
        Loop

        mDset.Close()
        mDset = Nothing

    End Function

	'*------------------------------------------------------------------------------*
	'| Method CriaHistoricoInicial                                                  |
	'| Objetivo: Cria o histórico para todos os pessoas                             |
	'|Método  : Método para inserir o histórico incial com suas primeiras          |
	'| combinações.                                                                 |
	'| Entrada Variáveis: Flag de Mandatorio, se for apaga todo o histórico e recria|
	'| Saída Retorno :                                                              |
	'| Outras Informaçãies:                                                         |
	'*------------------------------------------------------------------------------*
    Public Sub CriaHistoricoInicial(ByVal pMandatorio As Boolean, ByVal pAtivos As Short)
        Dim mDset As ADODB.Recordset
        Dim Item As o77HistoricoHorario
        Dim lSQL As String

        lSQL = ""

        'Primeiro testamos erros
        If mCnx Is Nothing Then
            Err.Raise(1002, "o77CadHistoricoHorario:CriaHistoricoInicial", Nothing, "MITADEX")
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, "o77CadHistoricoHorario:CriaHistoricoInicial", Nothing, "MITADEX")
        End If



        If pMandatorio Then
            'Se for mandatório deleta tudo da tabela
            With oSQL
                If .CR_Traduz("DELETE FROM RGL_HISTORICO_HORARIO", False) Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Err.Raise(1019, "o77CadHistoricoHorario:CriaHistoricoInicial",
                                   .CR_MsgErro & vbNewLine &
                                   .CR_SQLGerado, "MITADEX")
                End If
            End With
        Else
            'Vemos se já tem dados na tabela
            With oSQL
                If .CR_Traduz("SELECT * FROM RGL_HISTORICO_HORARIO", False) Then
                    mDset = mCnx.Execute(.CR_SQLGerado, , 0)
                Else
                    Err.Raise(1019,
                              "o77CadHistoricoHorario:CriaHistoricoInicial",
                              .CR_MsgErro & vbNewLine & .CR_SQLGerado, "MITADEX")
                End If
            End With
            If Not mDset.EOF Then
                mDset.Close()
                VBLibrary.VB6Methods.MsgBox6("Existem informações na tabela RGL_HISTORICO_HORARIO, Histórico não atualizado.", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            mDset.Close()
        End If

        lSQL = "SELECT pfuCodPessoa,pfuDtInicioContrato,pffCodHorario"
        lSQL = lSQL & " FROM PESSOA_FUNC,PESSOA_FIS_FUNC,MATRICULA_EXTERNA"
        lSQL = lSQL & " WHERE pfuCodPessoa=pffCodPessoa"
        lSQL = lSQL & " AND pfuCodPessoa=mteCodPessoa"
        'ativos
        If pAtivos = 1 Then
            lSQL = lSQL & " AND mteUltSituacao <> $[3]"
        End If

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, "o77CadHistoricoHorario:CriaHistoricoInicial",
                               .CR_MsgErro & vbNewLine &
                               .CR_SQLGerado,
                               "MITADEX")
            End If
        End With

        Do While Not mDset.EOF

            'Malandragem de VB disponível na função não está disponível em sql
            'Vizinho tratando de erros ;-)
            If (Not ("" & mDset.Fields("pfuDtInicioContrato").Value = "")) And (Not ("" & mDset.Fields("pffCodHorario").Value = "")) Then

                Item = New o77HistoricoHorario

                Item.CodPessoa = mDset.Fields("pfuCodPessoa").Value
                Item.DataAlteracao = mDset.Fields("pfuDtInicioContrato").Value
                Item.CodHorario = mDset.Fields("pffCodHorario").Value
                Item.Observacao = "Horário na admissão"

                Inclui(Item)

            End If

            mDset.MoveNext()

            VBLibrary.VB6Methods.DoEvents6()
        Loop

        mDset.Close()
        mDset = Nothing
        Item = Nothing

    End Sub


    Public WriteOnly Property OrdemSet() As Short

        Set(ByVal Value As Short)

            mOrdemSet = Value

        End Set

    End Property

	Public ReadOnly Property HistHorarios() As Collection
		Get
			HistHorarios = mHistHorarios
		End Get
	End Property

	Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77HistoricoHorario
		Get
			If (pIndice >= 1) And (pIndice <= mHistHorarios.Count) Then
				Item = mHistHorarios.Item(pIndice)
			Else
				Item = Nothing
			End If
		End Get
	End Property

	Public ReadOnly Property Contador() As Short
		Get
			Contador = mHistHorarios.Count
		End Get
	End Property

	'*------------------------------------------------------------------------------*
	'| Method Carrega                                                               |
	'| Objetivo: Carrega dados de historico dos pessoas                             |
	'| Método  : Executa a query que traz as informações da tabela do banco de      |
	'| dados, joga em um recordset que é convertido em colecao com                  |
	'| o auxílio de > objeto                                                        |
	'| Entrada Variáveis:                                                           |
	'| Saída Retorno :                                                              |
	'| Outras Informaçãies:                                                         |
	'*------------------------------------------------------------------------------*
    Public Sub Carrega(ByVal pCodPessoa As Integer,
	                   ByVal pDataAlteracao As String,
	                   ByVal pCodHorario As String)

        Dim Item As o77HistoricoHorario
        Dim lSQL As String
        'montando variavel que conterá o sql
        lSQL = ""

        'Primeiro testamos erros
        If mCnx Is Nothing Then
            Err.Raise(1002, "o77CadHistoricoHorario:Carrega", Nothing, "MITADEX")
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, "o77CadHistoricoHorario:Carrega", Nothing, "MITADEX")
        End If

        'Definicao do dataset de trabalho
        mDset = Nothing
        mDset = New ADODB.Recordset

        'Sempre inicializando a coleção de objetos
        If Not (mHistHorarios Is Nothing) Then mHistHorarios = Nothing
        mHistHorarios = New Collection

        Err.Clear()

        'Monta o sql de acordo com um parametro
        lSQL = "SELECT * FROM RGL_HISTORICO_HORARIO"
        lSQL = lSQL & " WHERE CodPessoa = %" & pCodPessoa
        If pDataAlteracao <> "" Then lSQL = lSQL & " AND DataAlteracao = @" & pDataAlteracao

        lSQL = lSQL & " Order By DataAlteracao, CodHorario "

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, "o77CadHistoricoHorario:Carrega",
                       .CR_MsgErro & vbNewLine &
                       .CR_SQLGerado,
                       "MITADEX")
            End If
        End With

        'Carrega as Coleções
        Do While Not mDset.EOF
            Item = New o77HistoricoHorario

            Item.CodPessoa = 0 & mDset.Fields("CodPessoa").Value
            Item.DataAlteracao = "" & mDset.Fields("DataAlteracao").Value
            Item.CodHorario = "" & mDset.Fields("CodHorario").Value
            Item.Observacao = "" & mDset.Fields("Observacao").Value
            Item.TipoHorario = 0 & mDset.Fields("TipoHorario").Value

            mHistHorarios.Add(Item)

            mDset.MoveNext()
            VBLibrary.VB6Methods.DoEvents6()
        Loop

        mDset.Close()
        mDset = Nothing

    End Sub

	'*------------------------------------------------------------------------------*
	'| Method Inclui                                                                |
	'| Objetivo: Inclui novo Objeto de Histórico                                    |
	'|Método  : Método para incluir dado no banco, com os dados inseridos nas      |
	'| propriedades de objeto. inserindo query de insert e executando.              |
	'| Entrada Variáveis:                                                           |
	'| Saída Retorno :                                                              |
	'| Outras Informaçãies:                                                         |
	'*------------------------------------------------------------------------------*
	Public Sub Inclui(ByVal pObjeto As o77HistoricoHorario)
		Dim lSQL As String

		lSQL = ""

		'Primeiro testamos erros
		If mCnx Is Nothing Then
            Err.Raise(1002, "o77CadHistoricoHorario:Inclui", Nothing, "MITADEX")
		End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, "o77CadHistoricoHorario:Inclui", Nothing, "MITADEX")
		End If

		'Vê se chave já existe
		If BuscaChave(pObjeto.CodPessoa, pObjeto.DataAlteracao, pObjeto.CodHorario) Then
			'Exclui o registro do banco de dados
			Call Me.Exclui(pObjeto)
		End If

		'Monta o sql
		lSQL = "INSERT INTO RGL_HISTORICO_HORARIO("
		lSQL = lSQL & "CodPessoa,"
		lSQL = lSQL & "DataAlteracao,"
        lSQL = lSQL & "CodHorario,"
        lSQL = lSQL & "Observacao,"
		lSQL = lSQL & "TipoHorario)"
		lSQL = lSQL & " VALUES ("

		With pObjeto
			lSQL = lSQL & "%" & .CodPessoa & ","
			lSQL = lSQL & "@" & .DataAlteracao & ","
			lSQL = lSQL & "$[" & .CodHorario & "],"
			lSQL = lSQL & "$[" & .Observacao & "],"
			lSQL = lSQL & "%" & .TipoHorario & ")"
		End With

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Err.Raise(1019, "o77CadHistoricoHorario:Inclui",
                                       .CR_MsgErro & vbNewLine &
                                       .CR_SQLGerado, "MITADEX")
            End If
        End With
    End Sub

	'*------------------------------------------------------------------------------*
	'| Method Edita                                                                 |
	'| Objetivo: Edita um Histórico existente com as regras de negócio              |
	'|Método  : Através dos dados do objeto, efetua query de edição dos dados no   |
	'| banco.                                                                       |
	'| Entrada Variáveis:                                                           |
	'| Saída Retorno :                                                              |
	'| Outras Informaçãies:                                                         |
	'*------------------------------------------------------------------------------*
	Public Sub Edita(ByVal pObjeto As o77HistoricoHorario)
		Dim lSQL As String

		lSQL = ""

		'Primeiro testamos erros
		If mCnx Is Nothing Then
            Err.Raise(1002, "o77CadHistoricoHorario:Edita", Nothing, "MITADEX")
		End If
		'cria erro caso o tipo do banco não esteja selecionado
        If mTipoBanco = -1 Then
            Err.Raise(1020, "o77CadHistoricoHorario:Edita", Nothing, "MITADEX")
		End If

		'Vê se chave não existe
		If Not BuscaChave(pObjeto.CodPessoa, pObjeto.DataAlteracao, pObjeto.CodHorario) Then
			mCodErro = 45
			GoTo Final
		End If

		'Monta o sql
		lSQL = ""
		With pObjeto
			lSQL = "UPDATE RGL_HISTORICO_HORARIO SET "
			lSQL = lSQL & "Observacao =$[" & .Observacao & "],"
			lSQL = lSQL & " TipoHorario =%" & .TipoHorario
			lSQL = lSQL & " WHERE CodPessoa = %" & .CodPessoa
			lSQL = lSQL & " AND DataAlteracao = @" & .DataAlteracao
		End With

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Err.Raise(1019, "o77CadHistoricoHorario:Edita",
                                       .CR_MsgErro & vbNewLine &
                                       .CR_SQLGerado,
                                       "MITADEX")
            End If
        End With

Final:
        Exit Sub

    End Sub

	'*------------------------------------------------------------------------------*
	'| Method BuscaChave                                                            |
	'| Objetivo: Busca um Objeto com primary key do banco                           |
	'|Método  : Método utilizado para buscar se o objeto está no banco ou não de    |
	'| dados, utilizando dados de propriedades do objeto atual para efetuar query   |
	'| Entrada Variáveis: Objeto completo                                           |
	'| Saída Retorno :                                                              |
	'| Outras Informaçãies:                                                         |
	'*------------------------------------------------------------------------------*
	Private Function BuscaChave(ByVal pCodPessoa As Integer, ByVal pDataAlteracao As String, ByVal pCodHorario As String) As Boolean
		Dim lSQL As String


		lSQL = ""

		'Primeiro testamos erros
		If mCnx Is Nothing Then
            Err.Raise(1002, "o77CadHistoricoHorario:BuscaChave", Nothing, "MITADEX")
		End If
        'cria erro caso o tipo do banco não esteja selecionado
        If mTipoBanco = -1 Then
            Err.Raise(1020, "o77CadHistoricoHorario:BuscaChave", Nothing, "MITADEX")
		End If

		'Monta o sql
		lSQL = "SELECT * FROM RGL_HISTORICO_HORARIO"
        lSQL = lSQL & " WHERE CodPessoa = %" & pCodPessoa
        lSQL = lSQL & " AND DataAlteracao = @" & pDataAlteracao

		Dim lDset As ADODB.Recordset
        With oSQL
            If .CR_Traduz(lSQL, False) Then
                lDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, "o77CadHistoricoHorario:BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, "MITADEX")
            End If
        End With
        'Testa o resultado
        If lDset.EOF Then
            BuscaChave = False
        Else
            BuscaChave = True
        End If

        'Fecha o recordset local True
        lDset.Close()
        lDset = Nothing

    End Function
	'*------------------------------------------------------------------------------*
	'| Method PesquisaFutura                                                        |
	'| Objetivo: Pesquisa a existência de datas futuras ao histórico atual, dado    |
	'| que indica uma alteração que já está no futuro e não pode mexer nas datas    |
	'| anteriores à essas alterações existentes.                                    |
	'|Método  : Efetua a query que busca a pesquisa não editando histórico já em   |
	'| paz                                                                          |
	'| Entrada Variáveis:                                                           |
	'| Saída Retorno :                                                              |
	'| Outras Informaçãies: "deputado", para caso seja possível alterar o histórico |
	'| se o usuário assim desejar.                                                  |
	'*------------------------------------------------------------------------------*
	Public Function PesquisaFutura(ByVal pCodPessoa As Integer, ByVal pDataAlteracao As String) As Boolean
		Dim lSQL As String

		lSQL = ""

		'Primeiro testamos erros
		If mCnx Is Nothing Then
            Err.Raise(1002, "o77CadHistoricoHorario:PesquisaFutura", Nothing, "MITADEX")
		End If
		'cria erro caso o tipo do banco não esteja selecionado
        If mTipoBanco = -1 Then
            Err.Raise(1020, "o77CadHistoricoHorario:PesquisaFutura", Nothing, "MITADEX")
		End If

		'Monta o sql
		lSQL = "SELECT * FROM RGL_HISTORICO_HORARIO"
		lSQL = lSQL & " WHERE CodPessoa = %" & pCodPessoa
		lSQL = lSQL & " AND DataAlteracao > @" & pDataAlteracao

        Dim lDset As ADODB.Recordset
        With oSQL
            If .CR_Traduz(lSQL, False) Then
                lDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, "o77CadHistoricoHorario:PesquisaFutura",
                                       .CR_MsgErro & vbNewLine &
                                       .CR_SQLGerado, "MITADEX")
            End If
        End With
        If lDset.EOF Then
            PesquisaFutura = False
        Else
            PesquisaFutura = True
        End If

        lDset.Close()
        lDset = Nothing
    End Function

	'*------------------------------------------------------------------------------*
	'| Method Exclui                                                                |
	'| Objetivo: Exclui Objeto de histórico                                         |
	'|Método  : Método para excluir Objeto do banco desde que esteja modelado ne    |
	'| regra, executando a query de delete na tabela.                               |
	'| Entrada Variáveis:                                                           |
	'| Saída Retorno :                                                              |
	'| Outras Informaçãies:                                                         |
	'*------------------------------------------------------------------------------*
	Public Sub Exclui(ByVal pObjeto As o77HistoricoHorario)
		Dim lSQL As String


		lSQL = ""

		'Primeiro testamos erros
		If mCnx Is Nothing Then
            Err.Raise(1002, "o77CadHistoricoHorario:Exclui", Nothing, "MITADEX")
		End If
		'cria erro caso o tipo do banco não esteja selecionado
        If mTipoBanco = -1 Then
            Err.Raise(1020, "o77CadHistoricoHorario:Exclui", Nothing, "MITADEX")
        End If

        'Monta o sql
        lSQL = ""
        With pObjeto
            lSQL = "DELETE FROM RGL_HISTORICO_HORARIO"
            lSQL = lSQL & " WHERE CodPessoa = %" & .CodPessoa
            lSQL = lSQL & " AND DataAlteracao = @" & .DataAlteracao
        End With

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Err.Raise(1019, "o77CadHistoricoHorario:Exclui",
                                       .CR_MsgErro & vbNewLine &
                                       .CR_SQLGerado,
                                       "MITADEX")
            End If
        End With
    End Sub

    '------------------------------------------------------------------------------*
    'Implementação do Dispose para obrigar o fechamento de conexões                *
    '------------------------------------------------------------------------------*
#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region


    Public Sub New()
        MyBase.New()
        mDescErro = ""
        mCnx = Nothing
        mDset = Nothing
        Class_Initialize_VB6()
    End Sub
End Class
