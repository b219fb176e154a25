' Reads, inserts, updates and deletes rows of the ESO_COND_AMB_TRAB_ATIV table through an ADO
' connection, holding one row's columns in private fields that are exposed as properties. Each SQL
' statement is built by concatenating field values with type markers and passed through
' oSQL.CR_Traduz, and the text read back from CR_SQLGerado is executed. Errors go to
' oErr.CR_ExibeErros, and an outcome code lands in Retorno: 0 done, 1 no row, 2 error. Callers set
' BDConexao and BDClasse first. MontaSet then loads a group of rows ordered by nroSeql and
' LeProximo walks it, while Salva needs a prior BuscaChave to choose between INSERT and UPDATE.
Option Strict Off
Option Explicit On
Friend Class o77EsoCnAmTrAtiv
	Implements System.IDisposable
	'-- Constante com o nome da classe (para mensagens de erro)
	Private Const ctObj As String = "o77EsoCnAmTrAtiv"
	
	'-- Flag de chave existente
	Private mChaveExiste As Boolean
	
	'-- Flag de verificação se a chave foi buscada antes de salvar (insert/update)
	Private mBuscaChave As Boolean
	
	'-- Conexao da classe de acesso ao DB
	Private mCnx As ADODB.Connection
	
	'-- Cursor com o resultado da montagem do Set
	Private mDset As ADODB.Recordset
	
	'-- Retorno dos métodos
	Private mRetorno As Short
	
	'-- Flag se o set de dados será montado com todos os dados ou não
	Private mTotalSet As Boolean
	
	'-- Ordem do set de dados
	Private mOrdemSet As Short
	
	'-- Tipo do Banco de Dados
	Private mTipoBanco As Short
	
	'-- Propriedades
	Private mDataGeracao As Object
	''' <summary>
	''' HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao and CodAmbiente, together with
	''' DataGeracao, form the group key that MontaSet and Exclui filter on.
	''' </summary>
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mcpfTrab As String
	Private mnisTrab As String
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String
	Private mmatricula As String
	Private mCodAmbiente As String
	''' <summary>
	''' nroSeql completes the single-row key used by BuscaChave and by the UPDATE in Salva, and it
	''' is the sort column in MontaSet.
	''' </summary>
	Private mnroSeql As Short
	Private mdscAtivDes As String
	Private mdscAtivDes1 As String
	Private mdscAtivDes2 As String
	Private mdscAtivDes3 As String
	Private mChaveAlteracao As String

	Public Property dscAtivDes2() As String
		Get
			dscAtivDes2 = mdscAtivDes2
		End Get
		Set(ByVal Value As String)
			mdscAtivDes2 = Value
		End Set
	End Property

	Public Property dscAtivDes3() As String
		Get
			dscAtivDes3 = mdscAtivDes3
		End Get
		Set(ByVal Value As String)
			mdscAtivDes3 = Value
		End Set
	End Property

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
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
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
	Public Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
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
	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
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
	Public Property CodAmbiente() As String
		Get
			CodAmbiente = mCodAmbiente
		End Get
		Set(ByVal Value As String)
			mCodAmbiente = Value
		End Set
	End Property
	Public Property nroSeql() As Short
		Get
			nroSeql = mnroSeql
		End Get
		Set(ByVal Value As Short)
			mnroSeql = Value
		End Set
	End Property
	Public Property dscAtivDes() As String
		Get
			dscAtivDes = mdscAtivDes
		End Get
		Set(ByVal Value As String)
			mdscAtivDes = Value
		End Set
	End Property
	Public Property dscAtivDes1() As String
		Get
			dscAtivDes1 = mdscAtivDes1
		End Get
		Set(ByVal Value As String)
			mdscAtivDes1 = Value
		End Set
	End Property
	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal Value As String)
			mChaveAlteracao = Value
		End Set
	End Property
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			' The class keeps the caller's connection object, and Class_Terminate_VB6 only drops
			' this reference. Setting it also resets mTotalSet to True.
			mCnx = Value
			
			'-- By default considera setando a tabela com todos os dados
			mTotalSet = True
			
		End Set
	End Property
	
	'-- Retorno dos métodos
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	'-- Flag se o set de dados será montado com todos os dados ou não
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	'-- Tipo de Classe de Acesso ao DB
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			' This must be set to a value other than -1, the constructor's value, before MontaSet
			' or BuscaChave; otherwise they report error 1020 and stop.
			mTipoBanco = Value
		End Set
	End Property
	
	'-- Propriedade para tipo de ordenacao
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Loads every row that shares the six-column group key, with all nroSeql values, into mDset in
	''' ascending nroSeql order and copies the first row into the properties. Retorno becomes 1 when
	''' the group is empty, and 2 on a missing connection, an unset database type, a translation
	''' failure or a runtime error.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo Err_Renamed
		
		Dim SQL As String
		Dim xRetorno As Short
		
		'-- Verifica se foi instanciado e setada a conexao
		If mCnx Is Nothing Then
			' Error 1002 is reported when BDConexao was never set, and the method ends before any
			' SQL is built.
			xRetorno = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'-- Verifica se o banco foi definido com o Set BDClasse da clase
		If mTipoBanco = -1 Then
			xRetorno = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'-- Destroi cursor se já estiver setado
		mDset = Nothing
		' Replacing the cursor means each MontaSet call restarts the iteration that LeProximo
		' continues.
		mDset = New ADODB.Recordset
		
		'-- Monta o comando SQL para montar o SET de dados
		SQL = "SELECT * FROM ESO_COND_AMB_TRAB_ATIV"
		
		SQL = SQL & " WHERE "
		' Each value carries a marker chosen by its type: @ before the date, $[ ] around strings
		' and % before numbers. CR_Traduz turns these into the final text exposed by CR_SQLGerado.
		SQL = SQL & " DataGeracao = @" & mDataGeracao
		SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND NroFilial = %" & mNroFilial
		SQL = SQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		SQL = SQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		
		SQL = SQL & " ORDER BY nroSeql ASC"
		
		With oSQL
			' When CR_Traduz returns False, its message and the generated text are shown with
			' error 1019, and nothing is executed.
			If .CR_Traduz(SQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado)
			Else
				xRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' An empty result leaves the properties unchanged and sets Retorno to 1. Otherwise
		' sMoveDados overwrites them with the first row and sets Retorno to 0.
		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If
		
		Exit Sub
		
Err_Renamed: 
		xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Tests whether the exact row, including nroSeql, exists, and stores the answer in
	''' mChaveExiste for Salva. mBuscaChave is cleared first and set True only after a completed
	''' lookup, so a failed lookup blocks the next Salva. Unlike the other public methods, it does
	''' not change Retorno.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo Err_Renamed
		
		Dim mDsetChave As ADODB.Recordset
		Dim SQL As String
		Dim xRetorno As Short
		
		mBuscaChave = False
		
		BuscaChave = False
		
		'-- Verifica se foi instanciado e setada a conexao
		If mCnx Is Nothing Then
			xRetorno = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		'-- Verifica se o banco foi definido com o Set BDClasse da classe
		If mTipoBanco = -1 Then
			xRetorno = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		'-- Monta o comando SQL e testa com WHERE de chave primária
		SQL = "SELECT * FROM ESO_COND_AMB_TRAB_ATIV"
		
		SQL = SQL & " WHERE "
		SQL = SQL & " DataGeracao = @" & mDataGeracao
		SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND NroFilial = %" & mNroFilial
		SQL = SQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		SQL = SQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		' Adding nroSeql narrows the group key to a single row, matching the WHERE clause of the
		' UPDATE in Salva.
		SQL = SQL & " AND nroSeql = %" & mnroSeql
		
		'-- Executa SQL
		With oSQL
			If .CR_Traduz(SQL, False) Then
				mDsetChave = mCnx.Execute(.CR_SQLGerado)
			Else
				xRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' Jumping straight to the cleanup skips the flag assignments, so mBuscaChave stays
				' False.
				GoTo Err_Close
			End If
		End With
		
		'-- Verifica se registro foi encontrado
		If mDsetChave.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
Err_Close: 
		' This point is reached on success and after any failure past the precondition checks, so
		' the temporary recordset opened here gets closed.
		FechaRecordset(mDsetChave)
		mDsetChave = Nothing
		
		Exit Function
		
Err_Renamed: 
		xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Err_Close
	End Function
	
	''' <summary>
	''' Writes the properties as an INSERT or an UPDATE. pModo 1 means insert and is accepted only
	''' when BuscaChave found no row; any other value means update and is accepted only when the row
	''' exists. For example, row found with pModo = 1 gives error 15, and row missing with pModo = 0
	''' gives error 45, both with Retorno 2.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo Err_Renamed
		
		Dim SQL As String
		Dim xModo As Short
		Dim xRetorno As Short
		
		'-- Verifica se já foi feito o teste se o registro já existe
		If Not mBuscaChave Then
			' Without a completed BuscaChave, mChaveExiste has no meaning yet, so error 1024 is
			' raised and nothing is written.
			xRetorno = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'-- Checa modo de gravação com o flag ChaveExiste
		If Not mChaveExiste Then
			
			'-- Muda modo para incluir
			If pModo <> 1 Then
				xRetorno = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				xModo = 1
			End If
			
		Else
			
			'-- Muda modo para alterar
			If pModo <> 1 Then
				xModo = 0
			Else
				xRetorno = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
			
		End If
		
		'-- Monta INSERT / UPDATE dos dados
		If xModo = 1 Then
			
			'-- Monta comando SQL para incluir registro
			SQL = "INSERT INTO ESO_COND_AMB_TRAB_ATIV("
			SQL = SQL & "DataGeracao,"
			SQL = SQL & "HoraGeracao,"
			SQL = SQL & "CodEmpresa,"
			SQL = SQL & "NroFilial,"
			SQL = SQL & "cpfTrab,"
			SQL = SQL & "nisTrab,"
			SQL = SQL & "CodPessoa,"
			SQL = SQL & "chvIdentificacao,"
			SQL = SQL & "matricula,"
			SQL = SQL & "CodAmbiente,"
			SQL = SQL & "nroSeql,"
			SQL = SQL & "dscAtivDes,"
			SQL = SQL & "dscAtivDes1,"
			SQL = SQL & "dscAtivDes2,"
			SQL = SQL & "dscAtivDes3,"
			SQL = SQL & "ChaveAlteracao)"
			
			SQL = SQL & " VALUES ("
			
			' A blank DataGeracao, which is how sMoveDados leaves a NULL column, is written as SQL
			' NULL instead of a date marker. For example, mDataGeracao = "" produces "NULL,".
			If Trim(mDataGeracao) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & "@" & mDataGeracao & ","
			End If
			SQL = SQL & "$[" & mHoraGeracao & "],"
			SQL = SQL & "$[" & mCodEmpresa & "],"
			SQL = SQL & "%" & mNroFilial & ","
			SQL = SQL & "$[" & mcpfTrab & "],"
			SQL = SQL & "$[" & mnisTrab & "],"
			SQL = SQL & "%" & mCodPessoa & ","
			SQL = SQL & "$[" & mchvIdentificacao & "],"
			SQL = SQL & "$[" & mmatricula & "],"
			SQL = SQL & "$[" & mCodAmbiente & "],"
			SQL = SQL & "%" & mnroSeql & ","
			SQL = SQL & "$[" & mdscAtivDes & "],"
			SQL = SQL & "$[" & mdscAtivDes1 & "],"
			SQL = SQL & "$[" & mdscAtivDes2 & "],"
			SQL = SQL & "$[" & mdscAtivDes3 & "],"
			SQL = SQL & "$[" & mChaveAlteracao & "])"
		Else
			
			'-- Monta query de update
			SQL = "UPDATE ESO_COND_AMB_TRAB_ATIV SET "
			' The UPDATE rewrites only the non-key columns. All seven key columns stay in the
			' WHERE clause, so Salva cannot change a row's key.
			SQL = SQL & "cpfTrab =$[" & mcpfTrab & "],"
			SQL = SQL & "nisTrab =$[" & mnisTrab & "],"
			SQL = SQL & "CodPessoa = %" & mCodPessoa & ","
			SQL = SQL & "matricula =$[" & mmatricula & "],"
			SQL = SQL & "dscAtivDes =$[" & mdscAtivDes & "],"
			SQL = SQL & "dscAtivDes1 =$[" & mdscAtivDes1 & "],"
			SQL = SQL & "dscAtivDes2 =$[" & mdscAtivDes2 & "],"
			SQL = SQL & "dscAtivDes3 =$[" & mdscAtivDes3 & "],"
			SQL = SQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			
			SQL = SQL & " WHERE "
			SQL = SQL & " DataGeracao = @" & mDataGeracao
			SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			SQL = SQL & " AND NroFilial = %" & mNroFilial
			SQL = SQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			SQL = SQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			SQL = SQL & " AND nroSeql = %" & mnroSeql
			
		End If
		
		
		'-- Executa SQL
		With oSQL
			If .CR_Traduz(SQL, False) Then
				' Runs the statement without reading a result. Retorno becomes 0 only if execution
				' completes.
				mCnx.Execute(.CR_SQLGerado,  ,  )
			Else
				xRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
Err_Close: 
		Exit Sub
		
Err_Renamed: 
		xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
		' When CR_ExibeErros answers 4, Resume re-executes the statement that failed. Any other
		' answer ends the method with Retorno 2.
		If xRetorno = 4 Then
			Resume 
		Else
			mRetorno = 2
			Resume Err_Close
		End If
	End Sub
	
	''' <summary>
	''' Copies the current cursor row into the fields and replaces NULL columns with an empty string
	''' or 0. After a load, the properties mirror the row and can be edited and passed back to
	''' Salva. Retorno 1 means no row was available.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo Err_Renamed
		
		Dim xRetorno As Short
		
		'-- Testa se o cursor está instanciado
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		'-- Testa se chegou ao final do arquivo
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' mDataGeracao is an Object, so it receives the column value as returned; only NULL is
		' turned into an empty string.
		If IsDbNull(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		
		If IsDbNull(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		
		If IsDbNull(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		
		If IsDbNull(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		
		If IsDbNull(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
		
		If IsDbNull(mDset.Fields("nisTrab").Value) Then
			mnisTrab = ""
		Else
			mnisTrab = mDset.Fields("nisTrab").Value
		End If
		
		If IsDbNull(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		
		If IsDbNull(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		
		If IsDbNull(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If
		
		If IsDbNull(mDset.Fields("CodAmbiente").Value) Then
			mCodAmbiente = ""
		Else
			mCodAmbiente = mDset.Fields("CodAmbiente").Value
		End If
		
		If IsDbNull(mDset.Fields("nroSeql").Value) Then
			mnroSeql = 0
		Else
			mnroSeql = mDset.Fields("nroSeql").Value
		End If
		
		If IsDbNull(mDset.Fields("dscAtivDes").Value) Then
			mdscAtivDes = ""
		Else
			mdscAtivDes = mDset.Fields("dscAtivDes").Value
		End If
		
		If IsDbNull(mDset.Fields("dscAtivDes1").Value) Then
			mdscAtivDes1 = ""
		Else
			mdscAtivDes1 = mDset.Fields("dscAtivDes1").Value
		End If
		
		If IsDbNull(mDset.Fields("dscAtivDes2").Value) Then
			mdscAtivDes2 = ""
		Else
			mdscAtivDes2 = mDset.Fields("dscAtivDes2").Value
		End If
		
		If IsDbNull(mDset.Fields("dscAtivDes3").Value) Then
			mdscAtivDes3 = ""
		Else
			mdscAtivDes3 = mDset.Fields("dscAtivDes3").Value
		End If
		
		If IsDbNull(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If
		
		mRetorno = 0
		
		Exit Sub
		
Err_Renamed: 
		' The message names the method MoveDados, and any failure while reading a column leaves
		' the fields copied so far in place with Retorno 2.
		xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		
	End Sub
	
	'-- Métodos de funcionalidades da classe
	Public Sub Exclui()
		' Deletes by the six-column group key without nroSeql, so every sequence row of the group
		' is removed at once; this is the same set MontaSet loads. A Nothing mCnx raises a runtime
		' error that the handler reports with Retorno 2.
		On Error GoTo Err_Renamed
		
		Dim SQL As String
		Dim xRetorno As Short
		
		'-- Monta query de exclusão
		SQL = "DELETE FROM ESO_COND_AMB_TRAB_ATIV"
		
		SQL = SQL & " WHERE "
		SQL = SQL & " DataGeracao = @" & mDataGeracao
		SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND NroFilial = %" & mNroFilial
		SQL = SQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		SQL = SQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		
		With oSQL
			If .CR_Traduz(SQL, False) Then
				mCnx.Execute(.CR_SQLGerado,  ,  )
			Else
				xRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
Err_Renamed: 
		xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Advances the cursor opened by MontaSet and copies the new row. Retorno 1 signals the end of
	''' the rows or that MontaSet was never called.
	''' </summary>
	Public Sub LeProximo()
		
		' Errors in this method are ignored by On Error Resume Next, while sMoveDados reports its
		' own through Retorno.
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
		
		sMoveDados()
		
	End Sub
	
	
	'------------------------------------------------------------------------------------
	'-- Usado para compatibilidade com VB6
	' Conversão para VB.Net - Alterar com muito critério !!!!!!
	'------------------------------------------------------------------------------------
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	''' <summary>
	''' Closes the cursor through FechaRecordset and drops the cursor and connection references.
	''' Errors are ignored so that disposal continues to the end.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		
		'-- Destroi cursor se já estiver setado
		FechaRecordset(mDset)
		mDset = Nothing
		
		mCnx = Nothing
		
	End Sub
	
	''' <summary>
	''' Starts with no connection and a database type of -1, which MontaSet and BuscaChave reject
	''' until BDConexao and BDClasse are set. String fields start empty, while numeric fields and
	''' mDataGeracao keep their defaults.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = - 1
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mnisTrab = ""
		mchvIdentificacao = ""
		mmatricula = ""
		mCodAmbiente = ""
		mdscAtivDes = ""
		mdscAtivDes1 = ""
		mdscAtivDes2 = ""
		mdscAtivDes3 = ""
		mChaveAlteracao = ""
		Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Runs Class_Terminate_VB6 through the overload and then suppresses finalization.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		System.GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
