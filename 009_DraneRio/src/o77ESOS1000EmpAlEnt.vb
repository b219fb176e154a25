Option Strict Off
Option Explicit On
''' <summary>
''' Reads and writes rows of ESO_S1000_TAB_EMPR_ALIQENT, one row at a time, through its properties.
''' Every method reports its outcome in Retorno: 0 means done, 1 means no row or end of set, and 2
''' means an error that has already been shown to the user.
''' </summary>
Friend Class o77ESOS1000EmpAlEnt
	Implements System.IDisposable
	'------------------------------------------------------------------------------------
	'DOCUMENTADO EM: 23/11/2020
	'VERSÃO DOCUMENTADA: 7.5.5
	'------------------------------------------------------------------------------------
	' DESRCIÇÃO: Essa classe manipula dados contidos na tabela ESO_S1000_TAB_EMPR_ALIQENT
	'------------------------------------------------------------------------------
	Private Const ctObj As String = "o77ESOS1000EmpAlEnt"
	'---- inicio propriedades da classe
	
	Private mChaveExiste As Boolean ' Indica se a chave da tabela no banco existe
	''' <summary>
	''' Salva refuses to run while this is False. Only a BuscaChave call whose query executed sets
	''' it to True, so Salva always follows a successful existence check.
	''' </summary>
	Private mBuscaChave As Boolean ' Indica se já executou o procedimento de busca da chave
	
	Private mCnx As ADODB.Connection ' Conexão com o banco de dados
	Private mDset As ADODB.Recordset ' Conjunto de registro da classe
	''' <summary>
	''' Holds 0, 1 or 2 as described for the class. BuscaChave reports through its Boolean result
	''' and leaves this value untouched.
	''' </summary>
	Private mRetorno As Short
	'----------------------------------------
	Private mTotalSet As Boolean ' Indica se o objeto trabalhará com o conjunto total de dados da tabela no banco
	Private mOrdemSet As Short ' Ordem em que os dados serão obtidos do banco
	Private mTipoBanco As Short ' Tipo de banco de dados (ORACLE / SQL SERVER) em que a classe irá manipular as informações
	
	' *** Colunas da tabela ESO_S1000_TAB_EMPR_ALIQENT ***           
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mNroOcorrencia As Short
	Private mtpPublAlvo As Short
	Private mdescSegDif As String
	Private mpercSeg As Double
	Private mpercEnte As Double
	Private mpercSupl As Double
	Private mChaveAlteracao As String
	' --- fim propriedades da classe
	
	Public Property DataGeracao() As Object
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			mDataGeracao = Value
		End Set
	End Property
	
	Public Property HoraGeracao() As String
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			mHoraGeracao = Value
		End Set
	End Property
	
	Public Property CodEmpresa() As String
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			mCodEmpresa = Value
		End Set
	End Property
	
	Public Property NroFilial() As Short
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			mNroFilial = Value
		End Set
	End Property
	
	Public Property NroOcorrencia() As Short
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			NroOcorrencia = mNroOcorrencia
		End Get
		Set(ByVal Value As Short)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			mNroOcorrencia = Value
		End Set
	End Property
	
	Public Property tpPublAlvo() As Short
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			tpPublAlvo = mtpPublAlvo
		End Get
		Set(ByVal Value As Short)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			mtpPublAlvo = Value
		End Set
	End Property
	
	Public Property descSegDif() As String
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			descSegDif = mdescSegDif
		End Get
		Set(ByVal Value As String)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			mdescSegDif = Value
		End Set
	End Property
	
	Public Property percSeg() As Double
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			percSeg = mpercSeg
		End Get
		Set(ByVal Value As Double)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			mpercSeg = Value
		End Set
	End Property
	
	Public Property percEnte() As Double
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			percEnte = mpercEnte
		End Get
		Set(ByVal Value As Double)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			mpercEnte = Value
		End Set
	End Property
	
	Public Property percSupl() As Double
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			percSupl = mpercSupl
		End Get
		Set(ByVal Value As Double)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			mpercSupl = Value
		End Set
	End Property
	
	Public Property ChaveAlteracao() As String
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal Value As String)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			mChaveAlteracao = Value
		End Set
	End Property
	
	''' <summary>
	''' Must be set before MontaSet or BuscaChave. The connection belongs to the caller, and
	''' disposing this object only drops the reference.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			'Possibilita o acesso à conexão
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			'Possibilita saber a conexão a ser utilizada
			mCnx = New ADODB.Connection
			mCnx = Value
			
			'Ao definir uma conexão já considera que o usuário deseja obter
			'o conjunto total de dados da tabela
			mTotalSet = True
		End Set
	End Property
	
	
	Public ReadOnly Property Retorno() As Short
		Get
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			Retorno = mRetorno
		End Get
	End Property
	
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			'Possivelita definir se o usuário deseja ou não obter o conjunto total de
			'dados da tabela
			mTotalSet = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Must be set before MontaSet or BuscaChave. While it keeps the -1 given in New, both methods
	''' stop with error 1020.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			'Possibilita saber para qual banco de dados as informações da tabela serão enviadas
			mTipoBanco = Value
		End Set
	End Property
	
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			'------------------------------------------------------------------------------------
			'DOCUMENTADO EM: 23/11/2020
			'VERSÃO DOCUMENTADA: 7.5.5
			'------------------------------------------------------------------------------------
			'Possibilta definir qual ordem os dados da tabela serão retornados do banco de dados
			mOrdemSet = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Filters on DataGeracao, HoraGeracao, CodEmpresa and NroFilial only, so every NroOcorrencia
	''' under that prefix is loaded. The first row then overwrites all the properties, key columns
	''' included.
	''' </summary>
	Public Sub MontaSet()
		'------------------------------------------------------------------------------------
		'DOCUMENTADO EM: 23/11/2020
		'VERSÃO DOCUMENTADA: 7.5.5
		'------------------------------------------------------------------------------------
		' OBJETIVO: Monta um conjunto de registro com todos os eventos relacionados a determinada empresa
		'        que será utilizado pela classe para disponibilizar dados da tabela
		'
		' Parâmetros: Nehum
		'
		' obs: para que o método funcione é preciso definir DataGeracao, HoraGeracao, CodEmpresa e NroFilial
		'------------------------------------------------------------------------------------
		On Error GoTo Trata_Erro
		Dim sSql As String

		
		sSql = ""
		
		If mCnx Is Nothing Then
			oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = - 1 Then
			oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'    Começa sempre com uma re-inicialização do conjunto de registros
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		sSql = "SELECT * FROM ESO_S1000_TAB_EMPR_ALIQENT"
		sSql = sSql & " WHERE "
		' The prefixes before each value are markers for oSQL.CR_Traduz, which builds the
		' statement that is actually run (CR_SQLGerado). Values are passed to it unquoted.
		sSql = sSql & " DataGeracao = @" & mDataGeracao
		sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
		
		If oSQL.CR_Traduz(sSql, False) = True Then
			mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		' An empty result is not an error: Retorno becomes 1 and the properties keep the values
		' they had before the call.
		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If
		
		'  Move dados da primeira página
		sMoveDados()
		
		Exit Sub

Trata_Erro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Uses all five key columns. A True result means at least one matching row exists. The result
	''' also fixes which pModo Salva will accept afterwards.
	''' </summary>
	Public Function BuscaChave() As Boolean
		'------------------------------------------------------------------------------------
		'DOCUMENTADO EM: 23/11/2020
		'VERSÃO DOCUMENTADA: 7.5.5
		'------------------------------------------------------------------------------------
		' OBJETIVO: Verifica se já existe uma chave na tabela do banco de detos para os parâmetros
		'        definidos.
		'
		' Parâmetros: Nenhum
		'
		' obs: para que o método funcione é preciso definir todas as colunas que compõem a chave da tabela
		'------------------------------------------------------------------------------------
		On Error GoTo Trata_Erro
		
		Dim sSql As String
		
		Dim oDset As ADODB.Recordset
		
		Dim bRetorno As Boolean
		
		sSql = ""
		' Both flags are cleared first, so a failed earlier search cannot leave Salva enabled.
		' mChaveExiste is not cleared and keeps its previous value until the query succeeds.
		mBuscaChave = False
		bRetorno = False
		
		If mCnx Is Nothing Then
			oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical, "Método: BuscaChave", 1)
			BuscaChave = bRetorno
			Exit Function
		End If
		
		If mTipoBanco = - 1 Then
			oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical, "Método: BuscaChave", 1)
			BuscaChave = bRetorno
			Exit Function
		End If
		
		sSql = "SELECT * FROM ESO_S1000_TAB_EMPR_ALIQENT"
		sSql = sSql & " WHERE "
		sSql = sSql & " DataGeracao = @" & mDataGeracao
		sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
		sSql = sSql & " AND NroOcorrencia = %" & CStr(mNroOcorrencia)
		
		If oSQL.CR_Traduz(sSql, False) = True Then
			oDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: BuscaChave", 0)
			' Leaves mBuscaChave False, so a later Salva stops with error 1024 until a search
			' succeeds.
			GoTo Saida
		End If
		
		' Only the presence of a row is checked; its column values are not loaded into the
		' properties.
		If oDset.EOF = True Then
			mChaveExiste = False
			bRetorno = False
		Else
			mChaveExiste = True
			bRetorno = True
		End If
		
		mBuscaChave = True
		
Saida: 
		
		FechaRecordset(oDset)
		oDset = Nothing
		BuscaChave = bRetorno
		
		Exit Function
		
Trata_Erro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: BuscaChave", 0)
		mBuscaChave = False
		bRetorno = False
		Resume Saida
	End Function
	
	
	''' <summary>
	''' The key state must match pModo: a missing key allows only pModo = 1 (insert), and an
	''' existing key allows any other value (update). Neither flag is updated after the write, so
	''' after an insert mChaveExiste still reads False until BuscaChave runs again.
	''' </summary>
	Public Sub Salva(pModo As Short)
		'------------------------------------------------------------------------------------
		'DOCUMENTADO EM: 23/11/2020
		'VERSÃO DOCUMENTADA: 7.5.5
		'------------------------------------------------------------------------------------
		' OBJETIVO: Execita a lógica necessária para salvar os dados da classe no banco
		'        de dados, fazendo a pesquisa para determinar se existe a chave, se deve ser feito um insert
		'        ou um update.
		'
		'        Para que o sistema possa trabalhar corretamente é necessário que seja definido,
		'        ao menos, todas as cláusulas que fazem parte da chave primária da tabela
		'        e que os valores existentes tenham credibilidade.
		'
		'        O sistema retorna erros para as seguintes situações:
		'            - Não foi executado o método BuscaChave antes de tentar executar essa rotina
		'            - Tentar incluir um registro que já existe
		'            - Tentar atualizar um registro que não existe
		'            - Incluir ou atualizar um registro resultar em falha de proteção de integridade
		'            - Outros erros inesperados
		'
		' Parâmetros:
		'        pModo - 1 para inclusão; outro valor para alteração
		'----------------------------------------------------------------------------------
		On Error GoTo Trata_Erro
		Dim sSql As String
		Dim iModo As Short
		
		sSql = ""
		
		If mBuscaChave = False Then
			oErr.CR_ExibeErros(1024, "", MsgBoxStyle.Critical, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' **** Verifica o modo se modo é compativel com o estado da classe
		If mChaveExiste = False Then
			' Em caso de chave inexistente apenas é possível uma inclusão
			If pModo <> 1 Then
				oErr.CR_ExibeErros(45, "", MsgBoxStyle.Critical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				iModo = 1
			End If
		Else
			' Em caso de chave já existente apenas é possível uma alteração
			If pModo = 1 Then
				oErr.CR_ExibeErros(15, "", MsgBoxStyle.Critical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				iModo = 0
			End If
		End If
		
' Target of the retry in Trata_Erro. The statement is rebuilt from the current property values,
' but the mode checks above are not run again, so iModo stays as first chosen.
Monta_Comando: 
		If iModo = 1 Then
			' **** Monta Inclusão
			sSql = "INSERT INTO ESO_S1000_TAB_EMPR_ALIQENT("
			sSql = sSql & "DataGeracao,"
			sSql = sSql & "HoraGeracao,"
			sSql = sSql & "CodEmpresa,"
			sSql = sSql & "NroFilial,"
			sSql = sSql & "NroOcorrencia,"
			sSql = sSql & "tpPublAlvo,"
			sSql = sSql & "descSegDif,"
			sSql = sSql & "percSeg,"
			sSql = sSql & "percEnte,"
			sSql = sSql & "percSupl,"
			sSql = sSql & "ChaveAlteracao)"
			sSql = sSql & " VALUES ("
			' A DataGeracao that is blank, or never set and so left as Nothing, is inserted as
			' NULL. This mirrors sMoveDados, which turns a NULL date into "".
			If Trim(mDataGeracao) = "" Then
				sSql = sSql & "NULL,"
			Else
				sSql = sSql & "@" & mDataGeracao & ","
			End If
			sSql = sSql & "$[" & mHoraGeracao & "],"
			sSql = sSql & "$[" & mCodEmpresa & "],"
			sSql = sSql & "%" & CStr(mNroFilial) & ","
			sSql = sSql & "%" & CStr(mNroOcorrencia) & ","
			sSql = sSql & "%" & CStr(mtpPublAlvo) & ","
			sSql = sSql & "$[" & mdescSegDif & "],"
			sSql = sSql & "#" & CStr(mpercSeg) & ","
			sSql = sSql & "#" & CStr(mpercEnte) & ","
			sSql = sSql & "#" & CStr(mpercSupl) & ","
			sSql = sSql & "$[" & mChaveAlteracao & "])"
		Else
			' The key columns are used only in the WHERE clause, so an update can never move a row
			' to another key. Changing a key takes Exclui followed by an insert.
			sSql = "UPDATE ESO_S1000_TAB_EMPR_ALIQENT SET "
			sSql = sSql & "tpPublAlvo = %" & CStr(mtpPublAlvo) & ","
			sSql = sSql & "descSegDif =$[" & mdescSegDif & "],"
			sSql = sSql & "percSeg = #" & CStr(mpercSeg) & ","
			sSql = sSql & "percEnte = #" & CStr(mpercEnte) & ","
			sSql = sSql & "percSupl = #" & CStr(mpercSupl) & ","
			sSql = sSql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			sSql = sSql & " WHERE "
			' These five conditions identify one row. They must stay identical to the ones in
			' BuscaChave and Exclui, or the existence check and the write will address different
			' rows.
			sSql = sSql & " DataGeracao = @" & mDataGeracao
			sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
			sSql = sSql & " AND NroOcorrencia = %" & CStr(mNroOcorrencia)
		End If
		
		If oSQL.CR_Traduz(sSql, False) = True Then
			mCnx.Execute(oSQL.CR_SQLGerado, , - 1)
		Else
			oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		mRetorno = 0
		
Saida: 
		
		Exit Sub
		
Trata_Erro: 
		' Usuário escolheu tentar novamente
		If oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: Salva", 0) = 4 Then
			Resume Monta_Comando
		End If
		
		mRetorno = 2
		Resume Saida
	End Sub
	
	
	''' <summary>
	''' Copies the current row of mDset into the fields. A NULL column becomes "" or 0, so a NULL
	''' and a stored empty string or zero look the same after loading.
	''' </summary>
	Private Sub sMoveDados()
		'------------------------------------------------------------------------------------
		'DOCUMENTADO EM: 23/11/2020
		'VERSÃO DOCUMENTADA: 7.5.5
		'------------------------------------------------------------------------------------
		' OBJETIVO: Move uma linha de um Recordset para o class module
		'
		' Parâmetros: Nenhum
		'------------------------------------------------------------------------------------
		On Error GoTo Trata_Erro
		' Se o Set não tem dados é porque existe algum erro. Assim escapa
		'  com mRetorno = 1
		If mDset Is Nothing Then
			mRetorno = 1
			' Se o set tem alguma informação, mas o ponteiro está no final,
			'  define mRetorno = 1 e não tenta atribuir nenhuma informação
			'  que causaria Err.
		ElseIf mDset.EOF Then 
			mRetorno = 1
		Else
			' A field that fails to convert raises an error, for example a number outside
			' -32768..32767 for CShort. Fields before it are already overwritten, so the object is
			' left partly loaded with Retorno = 2.
			If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
				mDataGeracao = ""
			Else
				mDataGeracao = mDset.Fields("DataGeracao").Value
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
				mHoraGeracao = ""
			Else
				mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
				mCodEmpresa = ""
			Else
				mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
				mNroFilial = 0
			Else
				mNroFilial = CShort(mDset.Fields("NroFilial").Value)
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroOcorrencia").Value) Then
				mNroOcorrencia = 0
			Else
				mNroOcorrencia = CShort(mDset.Fields("NroOcorrencia").Value)
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("tpPublAlvo").Value) Then
				mtpPublAlvo = 0
			Else
				mtpPublAlvo = CShort(mDset.Fields("tpPublAlvo").Value)
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("descSegDif").Value) Then
				mdescSegDif = ""
			Else
				mdescSegDif = CStr(mDset.Fields("descSegDif").Value)
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("percSeg").Value) Then
				mpercSeg = 0
			Else
				' Each percentage is turned into text, passed through oLib.CR_fFormataValor and
				' only then converted with CDbl.
				mpercSeg = CDbl(oLib.CR_fFormataValor(CStr(mDset.Fields("percSeg").Value)))
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("percEnte").Value) Then
				mpercEnte = 0
			Else
				mpercEnte = CDbl(oLib.CR_fFormataValor(CStr(mDset.Fields("percEnte").Value)))
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("percSupl").Value) Then
				mpercSupl = 0
			Else
				mpercSupl = CDbl(oLib.CR_fFormataValor(CStr(mDset.Fields("percSupl").Value)))
			End If
			If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
				mChaveAlteracao = ""
			Else
				mChaveAlteracao = CStr(mDset.Fields("ChaveAlteracao").Value)
			End If
			mRetorno = 0
		End If
		
		Exit Sub
		
Trata_Erro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Deletes by the current key properties and does not use mDset. After MontaSet or LeProximo
	''' those properties hold the current row, so that row is the one deleted. mChaveExiste is left
	''' unchanged.
	''' </summary>
	Public Sub Exclui()
		'------------------------------------------------------------------------------------
		'DOCUMENTADO EM: 23/11/2020
		'VERSÃO DOCUMENTADA: 7.5.5
		'------------------------------------------------------------------------------------
		' OBJETIVO: Executa ação de exclusão
		'
		' Parâmetros: Nenhum
		'-----------------------------------------------------------------------
		On Error GoTo Trata_Erro
		
		Dim sSql As String
		
		sSql = "DELETE FROM ESO_S1000_TAB_EMPR_ALIQENT"
		sSql = sSql & " WHERE "
		sSql = sSql & " DataGeracao = @" & mDataGeracao
		sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
		sSql = sSql & " AND NroOcorrencia = %" & CStr(mNroOcorrencia)
		
		If oSQL.CR_Traduz(sSql, False) = True Then
			mCnx.Execute(oSQL.CR_SQLGerado, , - 1)
		Else
			oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		mRetorno = 0
		Exit Sub
		
Trata_Erro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Call only after MontaSet. The first row is already loaded there, so the first call here
	''' moves to the second row.
	''' </summary>
	Public Sub LeProximo()
		'------------------------------------------------------------------------------------
		'DOCUMENTADO EM: 23/11/2020
		'VERSÃO DOCUMENTADA: 7.5.5
		'------------------------------------------------------------------------------------
		' OBJETIVO: Move para este class module as informações do próximo elemento
		'           do conjunto de registros
		'           Define mRetorno = 1 quando não há mais elementos no RecordSet
		'
		' Parâmetros: Nenhum
		'-----------------------------------------------------------------------
		On Error Resume Next
		
		' Se não há conjunto de registros
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		
		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If
		
		' --- Move dados
		sMoveDados()
		
	End Sub
	
	' ------------- Eventos
	
	Private Sub Class_Initialize_VB6()
		'------------------------------------------------------------------------------------
		'DOCUMENTADO EM: 23/11/2020
		'VERSÃO DOCUMENTADA: 7.5.5
		'------------------------------------------------------------------------------------
		' Class_Initialize_VB6 - Dispara quando a classe é inicializada
		
	End Sub
	
	Private Sub Class_Terminate_VB6()
		'------------------------------------------------------------------------------------
		'DOCUMENTADO EM: 23/11/2020
		'VERSÃO DOCUMENTADA: 7.5.5
		'------------------------------------------------------------------------------------
		' Class_Terminate_VB6 - Dispara quando a classe é terminada
		On Error Resume Next
		
		'Destroi recordset
		FechaRecordset(mDset)
		mDset = Nothing
		
		'Encerra conexões
		mCnx = Nothing
		
	End Sub
	
	' ------------- Métodos VB.net para auxiliar na migração do código.
	Public Sub New()
		
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		' -1 means "no database type chosen" and is the value MontaSet and BuscaChave test for.
		' DataGeracao is not initialised and stays Nothing until it is set.
		mTipoBanco = - 1
		mHoraGeracao = ""
		mCodEmpresa = ""
		mdescSegDif = ""
		mChaveAlteracao = ""
		Class_Initialize_VB6()
		
	End Sub
	
	Overloads Sub Dispose() Implements System.IDisposable.Dispose
		
		Dispose(True)
		System.GC.SuppressFinalize(Me)
		
	End Sub
	
	''' <summary>
	''' Only drops the references to the recordset and the connection. Neither is closed here, so
	''' whoever supplied the connection must close it.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		
		Class_Terminate_VB6()
		
	End Sub
	' ------------- Métodos VB.net para auxiliar na migração do código.
	
End Class
