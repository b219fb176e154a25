' Maps one row of table ESO_S1200_REMUN_REC_PLSAUOPDP to class fields and reads, inserts, updates
' and deletes that row through an ADODB connection. A caller sets BDConexao and BDClasse and fills
' the key properties. To read, it calls MontaSet to load the first matching row and LeProximo to
' step through the rest; to write, it calls BuscaChave and then Salva; Exclui deletes the row
' matching the full key. Every statement is built as marked-up text and passed to
' CR77Lib.oSQL.CR_Traduz, and only the text that call leaves in CR_SQLGerado is executed. Most
' methods report through Retorno: 0 for success, 1 for no row or end of set, and 2 for an error
' already shown through CR_ExibeErros.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary

Friend Class o77EsoS1200RemRecPlSauOpDep
	Implements System.IDisposable
	
	'=========================================================
	' Objetivo: Tabela de plano de saúde dos dependentes do operi no eSocial
	'=========================================================
	' c77EsoS1200RemRecPlSauOpDep - Tabela de plano de saúde dos dependentes do oper no eSocial
	
	'---------------------------------------------------------------------------------------
	' Declarações Constantes, Storages e Variáveis de módulo de Classe
	'---------------------------------------------------------------------------------------
	Const ctObj As String = "o77EsoS1200RemRecPlSauOpDep"
	
	' Variáveis públicas de classe
	
	' Variáveis locais de classe
	Private mChaveExiste As Boolean 'Flag que indica que o registro existe ou não
	''' <summary>
	''' Salva refuses to run unless this is True. BuscaChave clears it on entry and sets it only
	''' after its query has run without error.
	''' </summary>
	Private mBuscaChave As Boolean 'Flag que indica que a última busca pela chave foi executada com sucesso
	
	''' <summary>
	''' Supplied by the caller through BDConexao. MontaSet and BuscaChave stop with message 1002
	''' while it is Nothing.
	''' </summary>
	Private mCnx As ADODB.Connection 'Conexão ao BD
	''' <summary>
	''' Holds the set opened by MontaSet and walked by LeProximo; sMoveDados copies its current row
	''' into the fields.
	''' </summary>
	Private mDset As ADODB.Recordset 'Recordset da classe
	''' <summary>
	''' 0 after a successful load or write, 1 when no row is found or the set is exhausted, 2 after
	''' any error.
	''' </summary>
	Private mRetorno As Short 'Retorno para a classe que chamou
	''' <summary>
	''' True makes MontaSet return every row for the key columns up to cnpjOper, ordered by cnpjOper
	''' and NroSeq. False narrows it to one ideChaveLocal and NroSeq.
	''' </summary>
	Private mTotalSet As Boolean 'Flag que indica o tipo de classe
	Private mOrdemSet As Short 'Ordem do SET
	''' <summary>
	''' Starts at -1 in New. MontaSet and BuscaChave raise message 1020 until BDClasse stores
	''' another value.
	''' </summary>
	Private mTipoBanco As Short 'Tipo de Banco de dados para saber a sintaxe que será usada pelo SQL
	
	'Propriedades e variáveis da tabela
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mcpfTrab As String
	Private mCodPessoa As Integer
	Private mmatricula As String
	Private mideRecPgto As String
	Private mideEstabLotTpInsc As Short
	Private mideEstabLotNrInsc As String
	Private mideEstabLotCodLotacao As String
	Private mideChaveLocal As String
	Private mcnpjOper As String
	Private mNroSeq As Short
	Private mtpDep As String
	Private mcpfDep As String
	''' <summary>
	''' Declared as Object so it can hold either a date or the empty string that sMoveDados stores
	''' for a NULL column. In that case the INSERT in Salva writes NULL.
	''' </summary>
	Private mdtNasctoDep As Object
	Private mnmDep As String
	Private mvlrPgDep As Double
	
	'---------------------------------------------------------------------------------------
	' Declaração de Eventos
	'---------------------------------------------------------------------------------------
	'Nada a declarar
	
	'---------------------------------------------------------------------------------------
	' Declaração de Propriedades da Classe
	'---------------------------------------------------------------------------------------
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property
	Public Property tpDep() As String
		Get
			tpDep = mtpDep
		End Get
		Set(ByVal Value As String)
			mtpDep = Value
		End Set
	End Property
	
	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set
	End Property
	
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property
	
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property
	
	Public Property ideRecPgto() As String
		Get
			ideRecPgto = mideRecPgto
		End Get
		Set(ByVal Value As String)
			mideRecPgto = Value
		End Set
	End Property
	
	Public Property ideEstabLotTpInsc() As Short
		Get
			ideEstabLotTpInsc = mideEstabLotTpInsc
		End Get
		Set(ByVal Value As Short)
			mideEstabLotTpInsc = Value
		End Set
	End Property
	
	Public Property ideEstabLotNrInsc() As String
		Get
			ideEstabLotNrInsc = mideEstabLotNrInsc
		End Get
		Set(ByVal Value As String)
			mideEstabLotNrInsc = Value
		End Set
	End Property
	
	Public Property ideEstabLotCodLotacao() As String
		Get
			ideEstabLotCodLotacao = mideEstabLotCodLotacao
		End Get
		Set(ByVal Value As String)
			mideEstabLotCodLotacao = Value
		End Set
	End Property
	
	Public Property ideChaveLocal() As String
		Get
			ideChaveLocal = mideChaveLocal
		End Get
		Set(ByVal Value As String)
			mideChaveLocal = Value
		End Set
	End Property
	
	Public Property cnpjOper() As String
		Get
			cnpjOper = mcnpjOper
		End Get
		Set(ByVal Value As String)
			mcnpjOper = Value
		End Set
	End Property
	
	Public Property NroSeq() As Short
		Get
			NroSeq = mNroSeq
		End Get
		Set(ByVal Value As Short)
			mNroSeq = Value
		End Set
	End Property
	
	Public Property cpfDep() As String
		Get
			cpfDep = mcpfDep
		End Get
		Set(ByVal Value As String)
			mcpfDep = Value
		End Set
	End Property
	
	Public Property dtNasctoDep() As Object
		Get
			dtNasctoDep = mdtNasctoDep
		End Get
		Set(ByVal Value As Object)
			mdtNasctoDep = Value
		End Set
	End Property
	
	Public Property nmDep() As String
		Get
			nmDep = mnmDep
		End Get
		Set(ByVal Value As String)
			mnmDep = Value
		End Set
	End Property
	
	Public Property vlrPgDep() As Double
		Get
			vlrPgDep = mvlrPgDep
		End Get
		Set(ByVal Value As Double)
			mvlrPgDep = Value
		End Set
	End Property
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			
			' The new Connection is replaced at once by the caller's object, so the field ends up
			' referring to Value. Assigning a connection also resets mTotalSet to True, so a
			' caller who wants the keyed set must set TotalSet to False after BDConexao, not
			' before.
			mCnx = New ADODB.Connection
			mCnx = Value
			
			'Sempre que atualizar a conexão, zera o flag de seleção do SET
			mTotalSet = True
		End Set
	End Property
	
	''' <summary>
	''' Read after each call to learn the outcome. BuscaChave leaves it unchanged and reports
	''' through its Boolean result instead.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	''' <summary>
	''' MontaSet and BuscaChave only test this value against -1.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	'---------------------------------------------------------------------------------------
	' Declaração de Métodos da Classe
	'---------------------------------------------------------------------------------------
	'
	'
	Public Sub MontaSet()
		' Opens the working set for the current key fields and loads its first row. A missing
		' connection, an unset database type, a failed translation or a runtime error sets Retorno
		' to 2. An empty result sets 1 and leaves the fields holding the key values the caller
		' supplied.
		Dim vSQL As String
		
		On Error GoTo Erro_MontaSet
		
		vSQL = ""
		
		'Consiste a conexão
		If (mCnx Is Nothing) Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'Consiste o tipo de banco
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Any set from an earlier MontaSet is closed and replaced, so a LeProximo loop over the
		' old set cannot continue after this call.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		' Text fields are wrapped in $[ ], integer fields take a % prefix and DataGeracao an @
		' prefix. BuscaChave, Salva and Exclui build their key filters the same way.
		vSQL = "SELECT * FROM ESO_S1200_REMUN_REC_PLSAUOPDP"
		vSQL = vSQL & " WHERE "
		vSQL = vSQL & " DataGeracao = @" & mDataGeracao
		vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
		vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		vSQL = vSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		vSQL = vSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
		vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
		' Example: with TotalSet False and NroSeq = 3, the text ends with AND NroSeq = %3, so only
		' rows with that ideChaveLocal and sequence match. With TotalSet True both filters are
		' dropped and the rows come back sorted by cnpjOper, then NroSeq.
		If (Not mTotalSet) Then
			'Filtro para SET chaveado
			vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			vSQL = vSQL & " AND NroSeq = %" & CStr(mNroSeq)
		Else
			'Filtro para SET Total
			vSQL = vSQL & " ORDER BY cnpjOper ,NroSeq ASC"
		End If
		' Execution uses the translated text in CR_SQLGerado. When translation fails, the
		' generated text is appended to the message shown.
		If CR77Lib.oSQL.CR_Traduz(vSQL, False) Then
			mDset = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", False)
			mRetorno = 2
			Exit Sub
		End If
		
		' An empty result is not treated as an error: Retorno becomes 1, which lets a caller end
		' its loop.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		'Move os campos da tabela para as variáveis da classe
		Call sMoveDados()
		
		Exit Sub
		
Erro_MontaSet: 
		'Trata erro
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	'
	'
	Public Function BuscaChave() As Boolean
		' Checks whether a row with the full ten-column key exists and records the answer in
		' mChaveExiste for Salva. It uses its own local set, so the set opened by MontaSet keeps
		' its position.
		Dim vSQL As String
		Dim aDSet As ADODB.Recordset
		
		On Error GoTo Erro_BuscaChave
		
		vSQL = ""
		' Cleared first so that any early exit leaves Salva blocked until a search completes.
		mBuscaChave = False
		BuscaChave = False
		
		'Consiste a conexão
		If (mCnx Is Nothing) Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		'Consiste o tipo de banco
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		vSQL = "SELECT * FROM ESO_S1200_REMUN_REC_PLSAUOPDP"
		vSQL = vSQL & " WHERE "
		vSQL = vSQL & " DataGeracao = @" & mDataGeracao
		vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
		vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		vSQL = vSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		vSQL = vSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
		vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
		vSQL = vSQL & " AND NroSeq = %" & CStr(mNroSeq)
		' A failed translation jumps to the cleanup label without setting mBuscaChave, so Salva
		' still refuses to run.
		If CR77Lib.oSQL.CR_Traduz(vSQL, False) Then
			aDSet = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: BuscaChave", False)
			GoTo Libera_BuscaChave
		End If
		
		If aDSet.EOF Then
			'Não encontrou o registro
			mChaveExiste = False
			BuscaChave = False
		Else
			'Encontrou o registro
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' Set whenever the query ran, whether or not the row was found. Salva then chooses insert
		' or update from mChaveExiste.
		mBuscaChave = True
		
Libera_BuscaChave: 
		'Libera os objetos
		FechaRecordset(aDSet)
		aDSet = Nothing
		
		Exit Function
		
' The error is shown, both results are cleared, and execution resumes at the cleanup label so the
' local set is still released.
Erro_BuscaChave: 
		'Trata erro
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Libera_BuscaChave
	End Function
	
	'
	'
	Public Sub Salva(ByVal pModo As Short)
		' Writes the current field values as an INSERT when pModo is 1 and as an UPDATE for any
		' other value, after checking that choice against the last BuscaChave. Skipping BuscaChave
		' raises message 1024, inserting an existing key raises 15, and updating a missing key
		' raises 45. Each of these sets Retorno to 2 without touching the database.
		Dim In_MONTASQL As Short 'Flag para indicar se deve ou não montar o SQL de Insert ou Update, havendo necessidade apenas nos casos de serem bem sucedidas as operações de validação, senão encerra a execução
		Dim g As Short
		
		'Variáveis para uso com bancos de registros OFF-LINE
		Dim vSQL As String
		
		On Error GoTo Erro_Salva
		
		vSQL = ""
		
		If (Not mBuscaChave) Then
			
			'Não executou busca de chave antes da inclusão/alteração - aborta
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			
			mRetorno = 2
			Exit Sub
			
		Else
			' Example: if BuscaChave found no row and pModo is 2, the update is refused. The same
			' search result with pModo 1 sets In_MONTASQL to 1 and builds an INSERT.
			If (Not mChaveExiste) Then
				If pModo = 1 Then
					In_MONTASQL = 1
				Else
					
					'Tentou uma alteração no registro sendo que este não existe - aborta
					Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
					
					mRetorno = 2
					Exit Sub
					
				End If
			Else
				If pModo <> 1 Then
					In_MONTASQL = 0
				Else
					
					'Tentou uma inclusão, sendo que já existe essa especialidade cadastrada - aborta
					Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
					
					mRetorno = 2
					Exit Sub
					
				End If
			End If
		End If
		
' The error handler can jump back here, so the statement is rebuilt from the current fields using
' the In_MONTASQL choice already made.
Monta_Salva: 
		If In_MONTASQL = 1 Then
			vSQL = "INSERT INTO ESO_S1200_REMUN_REC_PLSAUOPDP("
			vSQL = vSQL & "DataGeracao,"
			vSQL = vSQL & "HoraGeracao,"
			vSQL = vSQL & "CodEmpresa,"
			vSQL = vSQL & "Competencia,"
			vSQL = vSQL & "cpfTrab,"
			vSQL = vSQL & "CodPessoa,"
			vSQL = vSQL & "matricula,"
			vSQL = vSQL & "ideRecPgto,"
			vSQL = vSQL & "ideEstabLotTpInsc,"
			vSQL = vSQL & "ideEstabLotNrInsc,"
			vSQL = vSQL & "ideEstabLotCodLotacao,"
			vSQL = vSQL & "ideChaveLocal,"
			vSQL = vSQL & "cnpjOper,"
			vSQL = vSQL & "NroSeq,"
			vSQL = vSQL & "tpDep,"
			vSQL = vSQL & "cpfDep,"
			vSQL = vSQL & "dtNasctoDep,"
			vSQL = vSQL & "nmDep,"
			vSQL = vSQL & "vlrPgDep)"
			vSQL = vSQL & " VALUES ("
			' A blank DataGeracao, as sMoveDados stores for a NULL column, is written as NULL
			' instead of an @ value. The same blank-text test is applied to dtNasctoDep below.
			If Trim(CStr(mDataGeracao)) = "" Then
				vSQL = vSQL & "NULL,"
			Else
				vSQL = vSQL & "@" & mDataGeracao & ","
			End If
			vSQL = vSQL & "$[" & mHoraGeracao & "],"
			vSQL = vSQL & "$[" & mCodEmpresa & "],"
			vSQL = vSQL & "%" & CStr(mCompetencia) & ","
			vSQL = vSQL & "$[" & mcpfTrab & "],"
			vSQL = vSQL & "%" & CStr(mCodPessoa) & ","
			vSQL = vSQL & "$[" & mmatricula & "],"
			vSQL = vSQL & "$[" & mideRecPgto & "],"
			vSQL = vSQL & "%" & CStr(mideEstabLotTpInsc) & ","
			vSQL = vSQL & "$[" & mideEstabLotNrInsc & "],"
			vSQL = vSQL & "$[" & mideEstabLotCodLotacao & "],"
			vSQL = vSQL & "$[" & mideChaveLocal & "],"
			vSQL = vSQL & "$[" & mcnpjOper & "],"
			vSQL = vSQL & "%" & CStr(mNroSeq) & ","
			vSQL = vSQL & "$[" & mtpDep & "],"
			vSQL = vSQL & "$[" & mcpfDep & "],"
			If Trim(CStr(mdtNasctoDep)) = "" Then
				vSQL = vSQL & "NULL,"
			Else
				vSQL = vSQL & "@" & mdtNasctoDep & ","
			End If
			vSQL = vSQL & "$[" & mnmDep & "],"
			' The Double value takes a # prefix, unlike the % used for the integer columns.
			vSQL = vSQL & "#" & CStr(mvlrPgDep) & ")"
		Else
			' Only the non-key columns are set; the ten key columns form the WHERE clause.
			' Changing a key property therefore targets a different row rather than renaming this
			' one.
			vSQL = "UPDATE ESO_S1200_REMUN_REC_PLSAUOPDP SET "
			vSQL = vSQL & "matricula =$[" & mmatricula & "],"
			vSQL = vSQL & "ideEstabLotTpInsc = %" & CStr(mideEstabLotTpInsc) & ","
			vSQL = vSQL & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
			vSQL = vSQL & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
			vSQL = vSQL & "tpDep =$[" & mtpDep & "],"
			vSQL = vSQL & "cpfDep =$[" & mcpfDep & "],"
			' Here the NULL choice is made with IsDate6, not a blank-text test, so any value it
			' does not accept as a date is written as NULL.
			If Not VB6Methods.IsDate6(mdtNasctoDep) Then
				vSQL = vSQL & "dtNasctoDep = NULL,"
			Else
				vSQL = vSQL & "dtNasctoDep = @" & mdtNasctoDep & ","
			End If
			vSQL = vSQL & "nmDep =$[" & mnmDep & "],"
			vSQL = vSQL & "vlrPgDep = #" & CStr(mvlrPgDep)
			vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & mDataGeracao
			vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
			vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
			vSQL = vSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
			vSQL = vSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
			vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
			vSQL = vSQL & " AND NroSeq = %" & CStr(mNroSeq)
		End If
		
		' Salva changes neither mBuscaChave nor mChaveExiste, so a later call still relies on the
		' result of the last BuscaChave.
		If CR77Lib.oSQL.CR_Traduz(vSQL, False) Then
			mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: Salva", False)
			mRetorno = 2
			Exit Sub
		End If
		
		mRetorno = 0
		
Libera_Salva: 
		Exit Sub
		
Erro_Salva: 
		'Trata erro
		g = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
		
		' When the error display returns 4, the whole statement is rebuilt and executed again. Any
		' other value sets Retorno to 2.
		If g = 4 Then Resume Monta_Salva
		mRetorno = 2
		
		Resume Libera_Salva
		Resume
	End Sub
	
	''' <summary>
	''' Copies the current row of mDset into the fields, turning each NULL column into an empty
	''' string for text and date fields or 0 for numeric ones. MontaSet and LeProximo call it only
	''' after their own EOF checks, so the checks here repeat that guard.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo Erro_MoveDados
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If (mDset.EOF) Then
			mRetorno = 1
			Exit Sub
		End If
		
		'Move os dados do banco às variáveis de classe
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
		If VB6VariantMethods.IsNull6(mDset.Fields("tpDep").Value) Then
			mtpDep = ""
		Else
			mtpDep = mDset.Fields("tpDep").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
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
			mNroSeq = mDset.Fields("NroSeq").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("cpfDep").Value) Then
			mcpfDep = ""
		Else
			mcpfDep = mDset.Fields("cpfDep").Value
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
			' vlrPgDep passes through CR_fFormataValor as text before CDbl turns it back into a
			' Double. If that step fails, the handler runs with the earlier fields already
			' overwritten by this row.
			mvlrPgDep = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields("vlrPgDep").Value)))
		End If
		
		mRetorno = 0
		
		Exit Sub
		
Erro_MoveDados: 
		'Trata erro
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	'
	'
	Public Sub Exclui()
		' Deletes the row matching the same ten key columns used by BuscaChave and the UPDATE. It
		' does not run BuscaChave first, so a key with no row still ends with Retorno 0.
		Dim vSQL As String
		
		On Error GoTo Erro_Exclui
		
		vSQL = "DELETE FROM ESO_S1200_REMUN_REC_PLSAUOPDP"
		vSQL = vSQL & " WHERE "
		vSQL = vSQL & " DataGeracao = @" & mDataGeracao
		vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		vSQL = vSQL & " AND Competencia = %" & CStr(mCompetencia)
		vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		vSQL = vSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		vSQL = vSQL & " AND ideRecPgto =$[" & mideRecPgto & "]"
		vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
		vSQL = vSQL & " AND NroSeq = %" & CStr(mNroSeq)
		If CR77Lib.oSQL.CR_Traduz(vSQL, False) Then
			mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: Exclui", False)
			mRetorno = 2
			Exit Sub
		End If
		
		mRetorno = 0
		
		Exit Sub
		
Erro_Exclui: 
		'Trata erro
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	'
	'
	Public Sub LeProximo()
		' Advances the set opened by MontaSet and loads the next row. Because of Resume Next, the
		' error from MoveNext is tested explicitly. At EOF Retorno becomes 1 and the fields keep
		' the previous row's values, so a caller loops while Retorno is 0.
		On Error Resume Next

		' Calling this without a prior MontaSet leaves no set, which is reported as end of data
		' (1) rather than as an error.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		If Err.Number <> 0 Then
			Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		If (mDset.EOF) Then
			mRetorno = 1
			Exit Sub
		End If
		
		'Move os campos da tabela para as variáveis da classe
		Call sMoveDados()
		
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Manipulação dos eventos da Classe
	'---------------------------------------------------------------------------------------
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Closes the working set and drops this object's references. Setting mCnx to Nothing releases
	''' the reference without calling Close on the caller's connection.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next

		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Declaração de Métodos Auxiliares
	'---------------------------------------------------------------------------------------
	'
	'
	Public Sub New()
		
		' The flags start False, so Salva refuses to run until BuscaChave completes. mTipoBanco
		' starts at -1, so the querying methods need BDClasse first. Text fields start empty
		' rather than Nothing, so they enter the SQL text as empty strings.
		mChaveExiste = False
		mBuscaChave = False
		
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mmatricula = ""
		mideRecPgto = ""
		mideEstabLotNrInsc = ""
		mideEstabLotCodLotacao = ""
		mideChaveLocal = ""
		mcnpjOper = ""
		mtpDep = ""
		mcpfDep = ""
		mnmDep = ""
		
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the cleanup through Dispose(True) and then tells the garbage collector not to finalise
	''' this object.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		System.GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' Class_Terminate_VB6 runs whatever the disposing argument is, so calling Dispose twice
	''' repeats the close of the already released set.
	''' </summary>
	Protected Overloads Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
	
End Class
