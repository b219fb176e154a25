Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Reads and writes one company branch's rows in PARAMETRO_ESOCIAL_FIL_SHOUSE. Set BDConexao and
''' BDClasse before any query, then the key fields, and check Retorno after each call: 0 ok, 1 no
''' row, 2 error.
''' </summary>
Friend Class o77ParEsoFilSHouse
	Implements IDisposable
	'##ModelId=406F000001B3
	
	' Definir o nome do objeto
	Const ctObj As String = "o77ParEsoFilSHouse"
	
	'##ModelId=406F000001BE
	Private mChaveExiste As Boolean = False
	'##ModelId=406F000001BF
	Private mBuscaChave As Boolean = False
	
	'cria instancia da conexao
	'##ModelId=406F000001C0
	Private mCnx As ADODB.Connection = Nothing
	
	'cria objeto Recordset
	'##ModelId=406F000001C1
	Private mDset As ADODB.Recordset = Nothing
	
	'Guarda o retorno da classe
	'1 = EOF ou BOF
	'2 = ERRO
	'0 = OK
	'##ModelId=406F000001C2
	Private mRetorno As Short
	
	'Informa se caregou o objeto com todos os campos
	
	'##ModelId=406F000001C4
	Private mTotalSet As Boolean
	'##ModelId=406F000001D5
	Private mOrdemSet As Short
	
	'Guardar o Tipo de BD que esta sendo usado
	'Inicializar como Geral
	'##ModelId=406F000001D6
	Private mTipoBanco As Short = -1
	
	'##ModelId=406F000001D7
	Private mparFilCodEmpresa As String = ""
	'##ModelId=406F000001D8
	Private mparFilNroFilial As Short
	'##ModelId=406F000001DA
	Private mparFilNroSequencial As Short
	'##ModelId=406F000001DB
	Private mparFilNroDetalhe As Short
	'##ModelId=406F000001DC
	Private mparFilNomeParametro As String = ""
	'##ModelId=406F000001DD
	Private mparFilConteudoParam As String = ""
	'##ModelId=406F000001DE
	Private mparFilConteudoData As Object
	'##ModelId=406F000001E0
	Private mparFilConteudoValorInt As Short
	'##ModelId=406F000001E1
	Private mparFilConteudoValorDbl As Double
	Public Property FilCodEmpresa() As String
		Get
			FilCodEmpresa = mparFilCodEmpresa
		End Get
		Set(ByVal value As String)
			mparFilCodEmpresa = Value
		End Set
	End Property
	Public Property FilNroFilial() As Short
		Get
			FilNroFilial = mparFilNroFilial
		End Get
		Set(ByVal value As Short)
			mparFilNroFilial = Value
		End Set
	End Property
	Public Property FilNroSequencial() As Short
		Get
			FilNroSequencial = mparFilNroSequencial
		End Get
		Set(ByVal value As Short)
			mparFilNroSequencial = Value
		End Set
	End Property
	Public Property FilNroDetalhe() As Short
		Get
			FilNroDetalhe = mparFilNroDetalhe
		End Get
		Set(ByVal value As Short)
			mparFilNroDetalhe = Value
		End Set
	End Property
	Public Property FilNomeParametro() As String
		Get
			FilNomeParametro = mparFilNomeParametro
		End Get
		Set(ByVal value As String)
			mparFilNomeParametro = Value
		End Set
	End Property
	Public Property FilConteudoParam() As String
		Get
			FilConteudoParam = mparFilConteudoParam
		End Get
		Set(ByVal value As String)
			mparFilConteudoParam = Value
		End Set
	End Property
	Public Property FilConteudoData() As Object
		Get
			FilConteudoData = mparFilConteudoData
		End Get
		Set(ByVal value As Object)
			mparFilConteudoData = value
		End Set
	End Property
	Public Property FilConteudoValorInt() As Short
		Get
			FilConteudoValorInt = mparFilConteudoValorInt
		End Get
		Set(ByVal value As Short)
			mparFilConteudoValorInt = Value
		End Set
	End Property
	Public Property FilConteudoValorDbl() As Double
		Get
			FilConteudoValorDbl = mparFilConteudoValorDbl
		End Get
		Set(ByVal value As Double)
			mparFilConteudoValorDbl = Value
		End Set
	End Property
	
	'##ModelId=406F000001E2
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
        Set(ByVal value As ADODB.Connection)
            mCnx = New ADODB.Connection
            ' Assigning a connection also sets mTotalSet to True, so MontaSet then loads only
            ' sequencials 20, 30 and 40. Set TotalSet = False after this to load a single detail
            ' instead.
            mCnx = Value
            'Informar a Classe que nao carregou o Objeto todo
            mTotalSet = True
        End Set
	End Property
	
	'Classe que diz se houve retorno na montagem do SET ou no
	Public ReadOnly Property Retorno() As Short
		'##ModelId=406F000001E3
		Get
			Return mRetorno
		End Get
	End Property
	
	
	'Classe que diz se é Total ou Parcial o Objeto
	Public WriteOnly Property TotalSet() As Boolean
		'##ModelId=406F0000021F
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	'seta o tipo de Banco que esta sendo usado
    Public WriteOnly Property BDClasse() As Short
		'##ModelId=406F0000020B
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	'Seta o tipo de Ordem Default do Set
    Public WriteOnly Property OrdemSet() As Short
		'##ModelId=406F0000022A
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	'Metodos Usados pelo Pessoal
	'Esta rotina monta o objeto Set de acordo com os parametros
	Public Sub MontaSet(ByRef vAllEmp As Boolean)
		On Error GoTo TrataErro
		
		'dimensiona variaveis
		Dim wSQL As String
		
		wSQL = ""
		
		'verificar se o Objeto esta com a conexao
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
		
		'Verifica o Tipo de Banco
        If mTipoBanco = -1 Then
            ' -1 is the initial value of mTipoBanco, meaning BDClasse was never set.
            Call oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
		
		'fecha o objeto
		mDset = Nothing
		
		'instancia o recordset
		mDset = New ADODB.Recordset
		
		'Monta o select
		wSQL = "SELECT * FROM PARAMETRO_ESOCIAL_FIL_SHOUSE"
		
		'geracao da clausula WHERE baseado nas propriedades carregadas
		wSQL = wSQL & " WHERE "
		
		'Monta where - PK da tabela de parametros ou mestre
		wSQL = wSQL & " parFilCodEmpresa =$[" & mparFilCodEmpresa & "]"
		
		'monta o select
		wSQL = wSQL & " AND parFilNroFilial = %" & CStr(mparFilNroFilial)
		
		' Three filters: vAllEmp True loads every row of the company and branch; otherwise a
		' partial set loads sequencials 20/30/40 of all details, and a full set loads every
		' sequencial of one detail. Only the first and second are ordered by detail, then
		' sequencial.
		If vAllEmp = False Then
			
			'analisa se eh parcial
			If Not (mTotalSet) Then
				
				' Pega somente um registro
				wSQL = wSQL & " AND parFilNroDetalhe = %" & CStr(mparFilNroDetalhe)
			Else
				' Monta parcial
				wSQL = wSQL & " AND (ParFilNroSequencial = %20"
				wSQL = wSQL & " OR ParFilNroSequencial = %30"
				wSQL = wSQL & " OR ParFilNroSequencial = %40)"
				
				' Ordenar
				wSQL = wSQL & " ORDER BY parFilNrodetalhe, ParFilNroSequencial"
			End If
		Else
			' Ordenar
			wSQL = wSQL & " ORDER BY parFilNrodetalhe, ParFilNroSequencial"
		End If
		
		'estabelece o objeto de traducao
		With oSQL
			'traduz o select
			If .CR_Traduz(wSQL, False) Then
				
				' Define as linhas a serem lidas
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'exibir mensagem de erro
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical + vbOKOnly, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		'verificar se o recordset é vazio
		If mDset.EOF Then
			' With no rows the properties keep whatever values they held before the call.
			mRetorno = 1
			Exit Sub
		End If
		
		
		'move os dados para as variaveis de classe
		Call sMoveDados()
		
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	'Esta rotina carrega o recordset de acordo com parametros
	Public Function BuscaChave() As Boolean
        On Error GoTo TrataErro

        Dim rsTemp As Recordset

        'dimensiona variaveis
        Dim wSQL As String

        wSQL = ""

        ' Both flags are cleared first. Only a query that completes sets mBuscaChave, which Salva
        ' requires.
        mBuscaChave = False
        BuscaChave = False

        'verificar se o Objeto esta com a conexao
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Verifica o Tipo de Banco
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Monta o select
        wSQL = "SELECT * FROM PARAMETRO_ESOCIAL_FIL_SHOUSE"

        'Geracao da clausula WHERE baseado na PK da tabela de parametros ou mestre
        wSQL = wSQL & " WHERE "

        'Monta where - PK da tabela de parametros ou mestre
        wSQL = wSQL & " parFilCodEmpresa =$[" & mparFilCodEmpresa & "]"
        wSQL = wSQL & " AND parFilNroFilial = %" & CStr(mparFilNroFilial)
        wSQL = wSQL & " AND parFilNroSequencial = %" & CStr(mparFilNroSequencial)
        wSQL = wSQL & " AND parFilNroDetalhe = %" & CStr(mparFilNroDetalhe)


        'estabelece o objeto de traducao
        With oSQL
            'traduz o select
            If .CR_Traduz(wSQL, False) Then
                rsTemp = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                'exibir mensagem de erro
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical + vbOKOnly, "Método: BuscaChave", 0)
                ' Leaves mBuscaChave False, so a later Salva is refused.
                GoTo Termina
            End If
        End With

        'verificar se o recordset é vazio
        If rsTemp.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' mChaveExiste now decides between INSERT and UPDATE in Salva. It keeps this result until
        ' the next BuscaChave, and Salva does not refresh it.
        mBuscaChave = True

Termina:
        FechaRecordset(rsTemp)
        rsTemp = Nothing

        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Termina
    End Function
	
	'Esta rotina altera e inclui registros de acordo com o parametro
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo TrataErro
		
		'dimensiona variaveis
        Dim wSQL As String
		Dim vModo As Short
		
		
		wSQL = ""
		
		'verificar se a chave foi pesquisada antes de tentar salvar o registro
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", vbCritical + vbOKOnly, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
		
		'verifica o Modo de Save a ser efetuado INSERT ou UPDATE
		If mChaveExiste = False Then
			
			' pModo 1 asks for an insert and is allowed only when the key was not found. With the
			' key found, 1 is rejected and any other value updates. With the key absent, any other
			' value is rejected.
			If pModo = 1 Then
				vModo = 1
			Else
				Call oErr.CR_ExibeErros(45, "", vbCritical + vbOKOnly, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		ElseIf pModo = 1 Then 
			Call oErr.CR_ExibeErros(15, "", vbCritical + vbOKOnly, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		Else
			vModo = 0
		End If
		
MontaComando:
		'monta o select de insert ou update
		If vModo = 1 Then
			
			'monta o select
			wSQL = "INSERT INTO PARAMETRO_ESOCIAL_FIL_SHOUSE("
			wSQL = wSQL & "parFilCodEmpresa,"
			wSQL = wSQL & "parFilNroFilial,"
			wSQL = wSQL & "parFilNroSequencial,"
			wSQL = wSQL & "parFilNroDetalhe,"
			wSQL = wSQL & "parFilNomeParametro,"
			wSQL = wSQL & "parFilConteudoParam,"
			wSQL = wSQL & "parFilConteudoData,"
			wSQL = wSQL & "parFilConteudoValorInt,"
			wSQL = wSQL & "parFilConteudoValorDbl)"
			wSQL = wSQL & " VALUES ("
			
			'inclusao primary key da tabela
			wSQL = wSQL & "$[" & mparFilCodEmpresa & "],"
			wSQL = wSQL & "%" & CStr(mparFilNroFilial) & ","
			wSQL = wSQL & "%" & CStr(mparFilNroSequencial) & ","
			wSQL = wSQL & "%" & CStr(mparFilNroDetalhe) & ","
			
			wSQL = wSQL & "$[" & mparFilNomeParametro & "],"
			wSQL = wSQL & "$[" & mparFilConteudoParam & "],"
			
			'verifica o conteudo do parametro
            If Trim(mparFilConteudoData) = "" Then
                wSQL = wSQL & "NULL,"
            Else

                wSQL = wSQL & "@" & mparFilConteudoData & ","

            End If
			
			wSQL = wSQL & "%" & CStr(mparFilConteudoValorInt) & ","
			wSQL = wSQL & "#" & CStr(mparFilConteudoValorDbl) & ")"
			
		Else
			
			'monta o select
			wSQL = "UPDATE PARAMETRO_ESOCIAL_FIL_SHOUSE SET "
			
			wSQL = wSQL & "parFilNomeParametro =$[" & mparFilNomeParametro & "],"
			wSQL = wSQL & "parFilConteudoParam =$[" & mparFilConteudoParam & "],"
			
			'verifica o conteudo do parametro
			If Not VBLibrary.VB6Methods.IsDate6(mparFilConteudoData) Then
				wSQL = wSQL & "parFilConteudoData = NULL,"
			Else
				wSQL = wSQL & "parFilConteudoData = @" & mparFilConteudoData & ","
			End If
			
			wSQL = wSQL & "parFilConteudoValorInt = %" & CStr(mparFilConteudoValorInt) & ","
			wSQL = wSQL & "parFilConteudoValorDbl = #" & CStr(mparFilConteudoValorDbl)
			
			'geracao da clausula WHERE baseado na PK da tabela de parametros ou mestre
			wSQL = wSQL & " WHERE "
			
			'Monta where - PK da tabela de parametros ou mestre
			wSQL = wSQL & " parFilCodEmpresa =$[" & mparFilCodEmpresa & "]"
			wSQL = wSQL & " AND parFilNroFilial = %" & CStr(mparFilNroFilial)
			wSQL = wSQL & " AND parFilNroSequencial = %" & CStr(mparFilNroSequencial)
			wSQL = wSQL & " AND parFilNroDetalhe = %" & CStr(mparFilNroDetalhe)
			
		End If
		
		
		'estabelece o objeto de traducao
		With oSQL
			'traduz o select
			If .CR_Traduz(wSQL, False) Then
				Call mCnx.Execute(.CR_SQLGerado)
			Else
				'exibir mensagem de erro
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical + vbOKOnly, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' Set only after the statement executed without raising.
		mRetorno = 0
		
Termina:
		Exit Sub
		
TrataErro: 
		' A return of 4 goes back to MontaComando and rebuilds the statement from the current
		' fields before executing it again. Any other return sets 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: Salva", 0) = 4 Then
			Resume MontaComando
		End If
		mRetorno = 2
		Resume Termina
	End Sub
	
	
	'esta rotina adiciona ao objeto Dset os registros especificados no filtro
	Private Sub sMoveDados()
		On Error GoTo TrataErro
		
		'verificar se o recordset é vazio
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		'move informações do recordset para o objeto filtro
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("parFilCodEmpresa").Value) Then
			' NULL columns become "" or 0, so a NULL and a stored zero or empty string can't be
			' told apart afterwards.
			mparFilCodEmpresa = ""
		Else
			mparFilCodEmpresa = mDset.Fields("parFilCodEmpresa").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("parFilNroFilial").Value) Then
			mparFilNroFilial = 0
		Else
			' The number fields are Short. A stored value above 32767 raises an overflow here, and
			' Retorno becomes 2.
			mparFilNroFilial = mDset.Fields("parFilNroFilial").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ParFilNroSequencial").Value) Then
			mparFilNroSequencial = 0
		Else
			mparFilNroSequencial = mDset.Fields("ParFilNroSequencial").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("parFilNrodetalhe").Value) Then
			mparFilNroDetalhe = 0
		Else
			mparFilNroDetalhe = mDset.Fields("parFilNrodetalhe").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("parFilNomeParametro").Value) Then
			mparFilNomeParametro = ""
		Else
			mparFilNomeParametro = mDset.Fields("parFilNomeParametro").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoParam").Value) Then
			mparFilConteudoParam = ""
		Else
			mparFilConteudoParam = mDset.Fields("parFilConteudoParam").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoData").Value) Then
			mparFilConteudoData = ""
		Else
			mparFilConteudoData = mDset.Fields("parFilConteudoData").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoValorInt").Value) Then
			mparFilConteudoValorInt = 0
		Else
			mparFilConteudoValorInt = mDset.Fields("parFilConteudoValorInt").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoValorDbl").Value) Then
			mparFilConteudoValorDbl = 0
		Else
			' The double is passed through oLib.CR_fFormataValor, not assigned directly like the
			' other fields.
			mparFilConteudoValorDbl = oLib.CR_fFormataValor(mDset.Fields("parFilConteudoValorDbl").Value)
		End If
		
		mRetorno = 0
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	'Esta rotina exclui 1 registro de acordo com os parametros passados
	Public Sub Exclui()
		On Error GoTo TrataErro
		
		'dimensiona variavel
        Dim wSQL As String

        'monta o select do delete
        wSQL = "DELETE FROM PARAMETRO_ESOCIAL_FIL_SHOUSE"

        'geracao da clausula WHERE baseado na PK da tabela de parametros ou mestre
        wSQL = wSQL & " WHERE "

        'Monta where - PK da tabela de parametros ou mestre
        wSQL = wSQL & " parFilCodEmpresa =$[" & mparFilCodEmpresa & "]"
        wSQL = wSQL & " AND parFilNroFilial = %" & CStr(mparFilNroFilial)
        ' parFilNroSequencial is not in the filter, so every sequencial of this detail is deleted,
        ' not one row.
        wSQL = wSQL & " AND parFilNroDetalhe = %" & CStr(mparFilNroDetalhe)

        'estabelece o objeto de traducao
        With oSQL
            'traduz o select
            If .CR_Traduz(wSQL, False) Then
                ' There is no connection check here. With mCnx Nothing the Execute raises and
                ' TrataErro sets 2.
                Call mCnx.Execute(.CR_SQLGerado)
            Else
                'exibir mensagem de erro
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical + vbOKOnly, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
	
	'procedimento para ler o proximo registro da tabela
	Public Sub LeProximo()
		' Errors are suppressed, so a failing MoveNext shows up only through EOF or the values
		' left in the fields.
		On Error Resume Next
		
		'verificar se o recordset está vazio
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		'fazer a leitura do proximo registro
		mDset.MoveNext()
		
		'verificar se o recordset está no final
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		'chama a rotina de movimentacao dos dados
		sMoveDados()
	End Sub
	
	'Tratamento de evento
	'##ModelId=406F000001B5
	Private Sub Class_Initialize_VB6()
	End Sub
    '##ModelId=406F002D005D
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        'fecha os objetos
        FechaRecordset(mDset)
        mDset = Nothing
        ' Close is never called on the connection, so the one given through BDConexao stays open for
        ' its owner.
        mCnx = Nothing

    End Sub

    Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
