Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary

''' <summary>
''' Reads and writes one row of ESO_S2399_REMUN_REC_ITENS at a time through the public fields. The
''' key is DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao, ideRecPgto,
''' ideChaveLocal and codRubr. Set BDConexao and BDClasse before any query.
''' </summary>
Friend Class o77EsoS2399RemRecIt
	Implements System.IDisposable
	'------------------------------------------------------------------------------------------
	' Interface com a tabela ESO_S2399_REMUN_REC_ITENS
	'------------------------------------------------------------------------------------------
	Private Const ctObj As String = "o77EsoS2399RemRecIt"
	
	Private mChaveExiste As Boolean
	Private mBuscaChave As Boolean
	'UPGRADE_NOTE: Connection foi atualizado para mCnx. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private mCnx As ADODB.Connection
	'UPGRADE_NOTE: Recordset foi atualizado para mDset. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Every operation reports through this value instead of raising errors to the caller.
	''' </summary>
	Private mRetorno As Short 'possiveis valores: 0-OK / 1-EOF / 2-erro
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	Private mTipoBanco As Short
	'Atributos da tabela ESO_S2399_REMUN_REC_ITENS
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mchvIdentificacao As String
	Private mideRecPgto As String
	Private mideEstabLotTpInsc As Short
	Private mideEstabLotNrInsc As String
	Private mideEstabLotCodLotacao As String
	Private mideChaveLocal As String
	Private mcodRubr As String
	Private mideTabRubr As String
	Private mqtdRubr As Double
	Private mfatorRubr As Double
	Private mvrUnit As Double
	Private mvrRubr As Double
	
	
	''' <summary>
	''' Buffer for the inserts queued by SalvaDireto.
	''' </summary>
	Private SqlDr As String
	
	Public Property fatorRubr() As Double
		Get
			fatorRubr = mfatorRubr
		End Get
		Set(ByVal Value As Double)
			mfatorRubr = Value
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
	
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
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
	
	Public Property codRubr() As String
		Get
			codRubr = mcodRubr
		End Get
		Set(ByVal Value As String)
			mcodRubr = Value
		End Set
	End Property
	
	Public Property ideTabRubr() As String
		Get
			ideTabRubr = mideTabRubr
		End Get
		Set(ByVal Value As String)
			mideTabRubr = Value
		End Set
	End Property
	
	Public Property qtdRubr() As Double
		Get
			qtdRubr = mqtdRubr
		End Get
		Set(ByVal Value As Double)
			mqtdRubr = Value
		End Set
	End Property
	
	Public Property vrUnit() As Double
		Get
			vrUnit = mvrUnit
		End Get
		Set(ByVal Value As Double)
			mvrUnit = Value
		End Set
	End Property
	
	Public Property vrRubr() As Double
		Get
			vrRubr = mvrRubr
		End Get
		Set(ByVal Value As Double)
			mvrRubr = Value
		End Set
	End Property
	
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Assigning a connection also turns on whole-set mode, so a following MontaSet loads
			' every item of the header key rather than one row. To look up a single item after
			' setting the connection, set TotalSet to False afterwards.
			mTotalSet = True
		End Set
	End Property
	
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
	
	
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
			If mTipoBanco = 1 Then 'oracle
				' Setting the type to 1 overwrites the batch buffer with "Begin ". Any inserts
				' still queued for SalvaDireto are dropped, so set the type before queuing.
				SqlDr = "Begin "
			End If
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Fills the fields from the first matching row and keeps the recordset open for LeProximo.
	''' When no row matches, mRetorno is set to 1 and the fields are left unchanged.
	''' </summary>
	Public Sub MontaSet()
		
		On Error GoTo ErrorHandler
		
		Dim Sql As String
		
		Sql = ""
		
		'abre o dynaset de acordo com as chaves definidas
		
		'se nao foi alocado o objeto, pode ser que a DLL nao esteja certa
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			
			mRetorno = 2 'erro de conexao
			Exit Sub
		End If
		
		' A type of -1 is the value set by the constructor. It means BDClasse was never assigned,
		' so the query cannot be translated for a database.
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			
			mRetorno = 2 'erro de conexao
			Exit Sub
		End If
		
		FechaRecordset(mDset)
		mDset = Nothing
		
		mDset = New ADODB.Recordset
		
		' The @, $[...], % and # markers are not run as written. CR_Traduz rewrites the text, and
		' CR_SQLGerado is what gets executed.
		Sql = "SELECT * FROM ESO_S2399_REMUN_REC_ITENS"
		
		Sql = Sql & " WHERE "
		Sql = Sql & " DataGeracao = @" & mDataGeracao
		Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		Sql = Sql & " AND Competencia = %" & CStr(mCompetencia)
		Sql = Sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		Sql = Sql & " AND ideRecPgto = $[" & mideRecPgto & "]"
		
		' Without whole-set mode the full eight-column key is used and at most one item is
		' expected. In whole-set mode all items of the header key are read, ordered so that
		' LeProximo walks them by ideChaveLocal and then codRubr.
		If Not mTotalSet Then
			Sql = Sql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			
			Sql = Sql & " AND codRubr =$[" & mcodRubr & "]"
			
		Else
			Sql = Sql & " Order By ideChaveLocal, codRubr ASC"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(Sql, False) Then
				'UPGRADE_WARNING: O objeto mDset você pode usar o evento MoveComplete de Conexão para detectar quando a operação é concluída. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				mDset = mCnx.Execute(.CR_SQLGerado,  , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2 'erro de dados
				Exit Sub
			End If
		End With
		
		
		'verifica se nao ha nenhum registro
		If mDset.EOF Then
			mRetorno = 1 'foi para EOF
		Else
			Call sMoveDados()
		End If
		
		Exit Sub
		
ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		
		mRetorno = 2 'erro de dados
		
	End Sub
	
	''' <summary>
	''' Returns True when a row with the full eight-column key exists. It also records the result
	''' for Salva.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		On Error GoTo ErrorHandler
		
		Dim Sql As String
		
		Sql = ""
		
		mBuscaChave = False
		
		BuscaChave = False
		
		'se nao foi alocado o objeto, pode ser que a DLL nao esteja certa
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		Sql = "SELECT * FROM ESO_S2399_REMUN_REC_ITENS"
		
		Sql = Sql & " WHERE "
		Sql = Sql & " DataGeracao = @" & mDataGeracao
		Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		Sql = Sql & " AND Competencia = %" & CStr(mCompetencia)
		Sql = Sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		Sql = Sql & " AND ideRecPgto = $[" & mideRecPgto & "]"
		Sql = Sql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		Sql = Sql & " AND codRubr =$[" & mcodRubr & "]"
		
		Dim Dset As ADODB.Recordset
		
		With CR77Lib.oSQL
			
			If .CR_Traduz(Sql, False) Then
				'UPGRADE_WARNING: O objeto Dset você pode usar o evento MoveComplete de Conexão para detectar quando a operação é concluída. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				Dset = mCnx.Execute(.CR_SQLGerado,  , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo Done
			End If
			
		End With
		
		'verifica se houve erro de acesso ao banco
		
		If Dset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' This is set only after the query has run. A translation failure or an error leaves it
		' False, and Salva then refuses to save.
		mBuscaChave = True
		
Done: 
		
		FechaRecordset(Dset)
		Dset = Nothing
		
		Exit Function
		
ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		
		mBuscaChave = False
		BuscaChave = False
		Resume Done
	End Function
	
	Public Sub Salva(ByVal pModo As Short)
		
		On Error GoTo ErrorHandler
		
		Dim Sql As String
		Dim SqlOp As Short
		
		Sql = ""
		
		'verifica se ha chave definida
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			
			mRetorno = 2 'erro de dados
			Exit Sub
		End If
		
		'Verifica se os dados existem
		If Not mChaveExiste Then
			' pModo 1 means insert and needs the key to be absent. Any other value means update
			' and needs the key to exist. The mismatched case is reported as 45 or 15.
			If pModo = 1 Then
				SqlOp = 1 'insert
			Else
				Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				
				mRetorno = 2 'erro de dados
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				
				mRetorno = 2 'erro de dados
				Exit Sub
			Else
				SqlOp = 0 'update
			End If
		End If
		
MontaSql: 
		If SqlOp = 1 Then
			
			Sql = "INSERT INTO ESO_S2399_REMUN_REC_ITENS("
			
			Sql = Sql & "DataGeracao,"
			
			Sql = Sql & "HoraGeracao,"
			
			Sql = Sql & "CodEmpresa,"
			
			Sql = Sql & "Competencia,"
			
			Sql = Sql & "chvIdentificacao,"
			
			Sql = Sql & "ideRecPgto,"
			
			Sql = Sql & "ideEstabLotTpInsc,"
			
			Sql = Sql & "ideEstabLotNrInsc,"
			
			Sql = Sql & "ideEstabLotCodLotacao,"
			
			Sql = Sql & "ideChaveLocal,"
			
			Sql = Sql & "codRubr,"
			
			Sql = Sql & "ideTabRubr,"
			
			Sql = Sql & "qtdRubr,"
			
			Sql = Sql & "fatorRubr,"
			
			Sql = Sql & "vrUnit,"
			
			Sql = Sql & "vrRubr)"
			
			Sql = Sql & " VALUES ("
			
			' DataGeracao is an Object. sMoveDados stores "" for a null date, so a blank date is
			' written back as NULL rather than as a marker with no value.
			If Trim(mDataGeracao) = "" Then
				Sql = Sql & "NULL,"
			Else
				'UPGRADE_WARNING: Não é possível resolver o valor padrão da propriedade 'mDataGeracao' do objeto 'mDataGeracao'. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Sql = Sql & "@" & mDataGeracao & ","
			End If
			
			Sql = Sql & "$[" & mHoraGeracao & "],"
			
			Sql = Sql & "$[" & mCodEmpresa & "],"
			
			Sql = Sql & "%" & CStr(mCompetencia) & ","
			
			Sql = Sql & "$[" & mchvIdentificacao & "],"
			
			Sql = Sql & "$[" & mideRecPgto & "],"
			
			Sql = Sql & "%" & mideEstabLotTpInsc & ","
			
			Sql = Sql & "$[" & mideEstabLotNrInsc & "],"
			
			Sql = Sql & "$[" & mideEstabLotCodLotacao & "],"
			
			Sql = Sql & "$[" & mideChaveLocal & "],"
			
			Sql = Sql & "$[" & mcodRubr & "],"
			
			Sql = Sql & "$[" & mideTabRubr & "],"
			
			Sql = Sql & "#" & mqtdRubr & ","
			
			Sql = Sql & "#" & mfatorRubr & ","
			
			Sql = Sql & "#" & mvrUnit & ","
			
			Sql = Sql & "#" & mvrRubr & ")"
			
		Else
			
			' The update never changes the eight key columns. To move an item to another key,
			' delete it and insert it again.
			Sql = "UPDATE ESO_S2399_REMUN_REC_ITENS SET "
			
			Sql = Sql & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
			
			Sql = Sql & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
			
			Sql = Sql & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
			
			Sql = Sql & "ideTabRubr =$[" & mideTabRubr & "],"
			
			Sql = Sql & "qtdRubr = #" & mqtdRubr & ","
			
			Sql = Sql & "fatorRubr = #" & mfatorRubr & ","
			
			Sql = Sql & "vrUnit = #" & mvrUnit & ","
			
			Sql = Sql & "vrRubr = #" & mvrRubr
			
			Sql = Sql & " WHERE "
			Sql = Sql & " DataGeracao = @" & mDataGeracao
			Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			Sql = Sql & " AND Competencia = %" & CStr(mCompetencia)
			Sql = Sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			Sql = Sql & " AND ideRecPgto = $[" & mideRecPgto & "]"
			Sql = Sql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			Sql = Sql & " AND codRubr =$[" & mcodRubr & "]"
			
		End If
		
		
		'Salva o registro
		With CR77Lib.oSQL
			If .CR_Traduz(Sql, False) Then
				'UPGRADE_WARNING: Não é possível resolver o valor padrão da propriedade 'Execute.Options'. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mCnx.Execute(.CR_SQLGerado,  , -1)
			Else
				mRetorno = 2 'erro de dados
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				
				GoTo Done
			End If
		End With
		
		mRetorno = 0
		
Done: 
		Exit Sub
		
ErrorHandler: 
		' When the error routine returns 4, execution goes back to MontaSql. There the statement
		' is rebuilt from the current field values and run again. Any other return leaves mRetorno
		' at 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume MontaSql
		End If
		
		mRetorno = 2 'erro de dados
		Resume Done
	End Sub
	
	''' <summary>
	''' pModo 9 flushes the queued batch. Any other value adds an insert built from the current
	''' fields. There is no BuscaChave check here, so a duplicate key is only caught by the database
	''' when the batch runs.
	''' </summary>
	Public Sub SalvaDireto(ByVal pModo As Short)
		
		On Error GoTo ErrorHandler
		
		Dim Sql As String
		
		Dim SqlOp As Short
		
		Sql = ""
		If pModo = 9 Then
			' Statements are queued only for database types 1 and 2. Any other type runs each
			' insert at once in the Else branch below, and a flush with pModo 9 then has nothing
			' to send.
			If mTipoBanco = 1 Or mTipoBanco = 2 Then 'comando direto somente para ORACLE ou SQLSERVER
				
				' A buffer that is empty or holds only the opening "Begin " has nothing queued, so
				' no statement is sent. mRetorno is still set to 0.
				If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
					
					If mTipoBanco = 1 Then 'oracle
						' Oracle runs the queue as one anonymous block. With two items the block
						' reads "Begin INSERT ...;INSERT ...;End;". For type 2 the same two items
						' are sent as "INSERT ...;INSERT ...;" with no wrapper.
						Sql = "End;"
					End If
					
					'UPGRADE_WARNING: Não é possível resolver o valor padrão da propriedade 'Execute.Options'. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					mCnx.Execute(SqlDr & Sql,  , -1)
				End If
			End If
			mRetorno = 0
			
			' The buffer is emptied only on the success path, so the next batch starts fresh. For
			' Oracle it is reseeded with the opening "Begin ".
			SqlDr = ""
			If mTipoBanco = 1 Then 'oracle
				SqlDr = "Begin "
			End If
			
			Exit Sub
		End If
		
		SqlOp = 1 'insert
		
MontaSql: 
		If SqlOp = 1 Then
			
			Sql = "INSERT INTO ESO_S2399_REMUN_REC_ITENS("
			
			Sql = Sql & "DataGeracao,"
			
			Sql = Sql & "HoraGeracao,"
			
			Sql = Sql & "CodEmpresa,"
			
			Sql = Sql & "Competencia,"
			
			Sql = Sql & "chvIdentificacao,"
			
			Sql = Sql & "ideRecPgto,"
			
			Sql = Sql & "ideEstabLotTpInsc,"
			
			Sql = Sql & "ideEstabLotNrInsc,"
			
			Sql = Sql & "ideEstabLotCodLotacao,"
			
			Sql = Sql & "ideChaveLocal,"
			
			Sql = Sql & "codRubr,"
			
			Sql = Sql & "ideTabRubr,"
			
			Sql = Sql & "qtdRubr,"
			
			Sql = Sql & "fatorRubr,"
			
			Sql = Sql & "vrUnit,"
			
			Sql = Sql & "vrRubr)"
			
			Sql = Sql & " VALUES ("
			
			If Trim(mDataGeracao) = "" Then
				Sql = Sql & "NULL,"
			Else
				'UPGRADE_WARNING: Não é possível resolver o valor padrão da propriedade 'mDataGeracao' do objeto 'mDataGeracao'. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Sql = Sql & "@" & mDataGeracao & ","
			End If
			
			Sql = Sql & "$[" & mHoraGeracao & "],"
			
			Sql = Sql & "$[" & mCodEmpresa & "],"
			
			Sql = Sql & "%" & CStr(mCompetencia) & ","
			
			Sql = Sql & "$[" & mchvIdentificacao & "],"
			
			Sql = Sql & "$[" & mideRecPgto & "],"
			
			Sql = Sql & "%" & mideEstabLotTpInsc & ","
			
			Sql = Sql & "$[" & mideEstabLotNrInsc & "],"
			
			Sql = Sql & "$[" & mideEstabLotCodLotacao & "],"
			
			Sql = Sql & "$[" & mideChaveLocal & "],"
			
			Sql = Sql & "$[" & mcodRubr & "],"
			
			Sql = Sql & "$[" & mideTabRubr & "],"
			
			Sql = Sql & "#" & mqtdRubr & ","
			
			Sql = Sql & "#" & mfatorRubr & ","
			
			Sql = Sql & "#" & mvrUnit & ","
			
			Sql = Sql & "#" & mvrRubr & ")"
			
		End If
		
		
		If mTipoBanco = 1 Or mTipoBanco = 2 Then 'soment ORACLE ou SQLSERVER
			With CR77Lib.oSQL
				If .CR_Traduz(Sql, False) Then
					' Each translated insert ends with ";" so that many of them can be joined into
					' one command. Nothing reaches the database until SalvaDireto is called with
					' pModo 9.
					SqlDr = SqlDr & .CR_SQLGerado & ";"
				Else
					mRetorno = 2 'erro de dados
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
					
					GoTo Done
				End If
			End With
		Else 'salva direto
			With CR77Lib.oSQL
				If .CR_Traduz(Sql, False) Then
					'UPGRADE_WARNING: Não é possível resolver o valor padrão da propriedade 'Execute.Options'. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					mCnx.Execute(.CR_SQLGerado,  , -1)
				Else
					mRetorno = 2 'erro de dados
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
					
					GoTo Done
				End If
			End With
		End If
		
		mRetorno = 0
		
Done: 
		Exit Sub
		
ErrorHandler: 
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			If pModo = 9 Then
				Resume
			End If
			Resume MontaSql
		End If
		
		mRetorno = 2 'erro de dados
		Resume Done
	End Sub
	
	Private Sub sMoveDados()
		
		On Error GoTo ErrorHandler
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		'verifica se nao ha nenhum registro
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		
		' Null columns become "" or 0, so callers never get DBNull back. As a result, a stored
		' null and a stored zero or empty text read back the same.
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
		
		If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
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
		
		If VB6VariantMethods.IsNull6(mDset.Fields("codRubr").Value) Then
			mcodRubr = ""
		Else
			mcodRubr = mDset.Fields("codRubr").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("ideTabRubr").Value) Then
			mideTabRubr = ""
		Else
			mideTabRubr = mDset.Fields("ideTabRubr").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("qtdRubr").Value) Then
			mqtdRubr = 0
		Else
			'UPGRADE_WARNING: O uso de Null na propriedade padrão foi adicionado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			mqtdRubr = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("qtdRubr").Value)
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("fatorRubr").Value) Then
			mfatorRubr = 0
		Else
			'UPGRADE_WARNING: O uso de Null na propriedade padrão foi adicionado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			mfatorRubr = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("fatorRubr").Value)
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("vrUnit").Value) Then
			mvrUnit = 0
		Else
			'UPGRADE_WARNING: O uso de Null na propriedade padrão foi adicionado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			mvrUnit = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrUnit").Value)
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("vrRubr").Value) Then
			mvrRubr = 0
		Else
			'UPGRADE_WARNING: O uso de Null na propriedade padrão foi adicionado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			mvrRubr = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrRubr").Value)
		End If
		
		mRetorno = 0
		
		Exit Sub
		
ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		
		mRetorno = 2 'erro de dados
	End Sub
	
	Public Sub Exclui()
		
		On Error GoTo ErrorHandler
		
		Dim Sql As String
		
		Sql = ""
		
		' No BuscaChave is needed here. A key that matches no row still ends with mRetorno 0.
		Sql = "DELETE FROM ESO_S2399_REMUN_REC_ITENS"
		
		Sql = Sql & " WHERE "
		Sql = Sql & " DataGeracao = @" & mDataGeracao
		Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		Sql = Sql & " AND Competencia = %" & CStr(mCompetencia)
		Sql = Sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		Sql = Sql & " AND ideRecPgto = $[" & mideRecPgto & "]"
		Sql = Sql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		Sql = Sql & " AND codRubr =$[" & mcodRubr & "]"
		
		With CR77Lib.oSQL
			If .CR_Traduz(Sql, False) Then
				'UPGRADE_WARNING: Não é possível resolver o valor padrão da propriedade 'Execute.Options'. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mCnx.Execute(.CR_SQLGerado,  , -1)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				
				mRetorno = 2 'erro de dados
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		
		mRetorno = 2 'erro de dados
	End Sub
	
	Public Sub LeProximo()
		
		'le o proximo e move os dados
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		' Only valid after MontaSet has opened the set. The first row was already loaded there, so
		' this call moves to the second and later rows.
		mDset.MoveNext()
		'verifica se nao ha nenhum registro
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
		'inicializacao da classe
	End Sub
	
	Private Sub Class_Terminate_VB6()
		'destrucao da classe
		On Error Resume Next
		
		
		' The recordset is closed and the references are dropped. Close is never called on the
		' connection, so the caller who supplied the connection keeps it open and remains
		' responsible for it.
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
		
		
	End Sub
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		' -1 marks the database type as not yet set. MontaSet and BuscaChave refuse to run while
		' it stays -1.
		mTipoBanco = -1
		mHoraGeracao = ""
		mCodEmpresa = ""
		mchvIdentificacao = ""
		mideRecPgto = ""
		mideEstabLotNrInsc = ""
		mideEstabLotCodLotacao = ""
		mideChaveLocal = ""
		mcodRubr = ""
		mideTabRubr = ""
		SqlDr = ""
		Class_Initialize_VB6()
	End Sub
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		System.GC.SuppressFinalize(Me)
    End Sub
    'IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
