' Reads and writes rows of the ESO_S2399_REMUN_REC_PLSAUOP table through an ADODB connection, with
' the eight-column row key held in member fields. A caller sets BDConexao and BDClasse and fills
' the key properties. To read, it calls MontaSet to load one row or an ordered set, then steps
' through the set with LeProximo. To write, it calls BuscaChave before Salva, which inserts or
' updates depending on whether the key was found. Each SQL string is built with typed value
' markers and passed through CR77Lib.oSQL.CR_Traduz before it runs. Results come back through
' Retorno: 0 for success, 1 when no row is available, 2 on error.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6VariantMethods
Imports ADODB

Friend Class o77EsoS2399RemRecPlSauOp
	Implements System.IDisposable
	'O Nome desta classe deve sempre terminar por Op e ser único.
	'Idealmente o nome do arquivo físico deve ter no máximo 25 caracteres.
	Private Const ctObj As String = "o77EsoS2399RemRecPlSauOp"
	
	'Útil para classes de Grid. Não utilizar em classes-pai (Ex.: Gene_Arquivos).
	Private mChaveExiste As Boolean 'Indica se variáveis-membro referentes à
	'chave correspondem a um dado já gravado no BD.
	Private mBuscaChave As Boolean 'Indica se o comando BuscaChave já foi invocado
	'ao menos uma vez, a fim de impedir chamadas a Salva() sem a devida busca.
	
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Holds the rows loaded by MontaSet; LeProximo advances it and sMoveDados copies its current
	''' row into the fields. BuscaChave uses its own local recordset, so a key search leaves this
	''' cursor where it was.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Result code read through Retorno: 0 means success, 1 means no row or end of set, and 2 means
	''' an error that has already been shown through CR_ExibeErros.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet filters by the first six key columns only and returns every matching
	''' row. When False, it also matches ideChaveLocal and cnpjOper and so targets a single row.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	Private mTipoBanco As Short
	
	'Variáveis-membro para colunas do SELECT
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
	Private mcnpjOper As String
	Private mregANS As String
	Private mvrPgTit As Double
	
	Public Property DataGeracao() As Object
		Get
			Return mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	
	Public Property HoraGeracao() As String
		Get
			Return mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	
	Public Property CodEmpresa() As String
		Get
			Return mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	Public Property Competencia() As Integer
		Get
			Return mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property
	
	Public Property chvIdentificacao() As String
		Get
			Return mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property
	
	Public Property ideRecPgto() As String
		Get
			Return mideRecPgto
		End Get
		Set(ByVal Value As String)
			mideRecPgto = Value
		End Set
	End Property
	
	Public Property ideEstabLotTpInsc() As Short
		Get
			Return mideEstabLotTpInsc
		End Get
		Set(ByVal Value As Short)
			mideEstabLotTpInsc = Value
		End Set
	End Property
	
	Public Property ideEstabLotNrInsc() As String
		Get
			Return mideEstabLotNrInsc
		End Get
		Set(ByVal Value As String)
			mideEstabLotNrInsc = Value
		End Set
	End Property
	
	Public Property ideEstabLotCodLotacao() As String
		Get
			Return mideEstabLotCodLotacao
		End Get
		Set(ByVal Value As String)
			mideEstabLotCodLotacao = Value
		End Set
	End Property
	
	Public Property ideChaveLocal() As String
		Get
			Return mideChaveLocal
		End Get
		Set(ByVal Value As String)
			mideChaveLocal = Value
		End Set
	End Property
	
	Public Property cnpjOper() As String
		Get
			Return mcnpjOper
		End Get
		Set(ByVal Value As String)
			mcnpjOper = Value
		End Set
	End Property
	
	Public Property regANS() As String
		Get
			Return mregANS
		End Get
		Set(ByVal Value As String)
			mregANS = Value
		End Set
	End Property
	
	Public Property vrPgTit() As Double
		Get
			Return mvrPgTit
		End Get
		Set(ByVal Value As Double)
			mvrPgTit = Value
		End Set
	End Property
	
	Public Property BDConexao() As ADODB.Connection
		Get
			Return mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' Assigning a connection also switches set mode on. A caller that wants a single-row
			' MontaSet must therefore set TotalSet to False after setting this property.
			mCnx = New ADODB.Connection
			mCnx = Value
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
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Runs the SELECT for the current key and loads the first row into the fields. Callers then
	''' use LeProximo to walk the rest when mTotalSet is on. It refuses to run, with Retorno 2,
	''' until both a connection and a database type other than -1 are set.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo Trata_Erro
		
		Dim sSQL As String
		
		sSQL = ""
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Any earlier result is closed before the recordset is replaced, so repeated calls do not
		' leave open cursors behind.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		sSQL = "SELECT * FROM ESO_S2399_REMUN_REC_PLSAUOP"
		sSQL = sSQL & " WHERE "
		' The markers tag values by type for CR_Traduz: @ for the date, $[...] for text, % for
		' integers and # for the double. The same convention is used in every statement of this
		' class.
		sSQL = sSQL & " DataGeracao = @" & CStr(mDataGeracao)
		sSQL = sSQL & " AND HoraGeracao =$[" & CStr(mHoraGeracao) & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & CStr(mCodEmpresa) & "]"
		sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
		sSQL = sSQL & " AND chvIdentificacao =$[" & CStr(mchvIdentificacao) & "]"
		sSQL = sSQL & " AND ideRecPgto =$[" & CStr(mideRecPgto) & "]"
		
		' Example: with mTotalSet True, a call returns all rows of one generation, company,
		' period, identification key and payment ID, sorted by ideChaveLocal then cnpjOper.
		If Not mTotalSet Then
			sSQL = sSQL & " AND ideChaveLocal =$[" & CStr(mideChaveLocal) & "]"
			sSQL = sSQL & " AND cnpjOper =$[" & CStr(mcnpjOper) & "]"
			
		Else 
			
			sSQL = sSQL & " Order by ideChaveLocal, cnpjOper ASC"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado,  , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' With no match, Retorno becomes 1 and sMoveDados is skipped, so the member fields keep
		' whatever values the caller set.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		sMoveDados()
		
		Exit Sub
		
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	Public Function BuscaChave() As Boolean
		On Error GoTo Trata_Erro
		
		Dim sSQL As String
		Dim oRS As ADODB.Recordset
		
		sSQL = ""
		' The flag is cleared first, so a failed or aborted search also blocks Salva until a
		' search succeeds.
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		' Matches all eight key columns, so the search reports whether exactly this key is already
		' stored, whatever mTotalSet is.
		sSQL = "SELECT * FROM ESO_S2399_REMUN_REC_PLSAUOP"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & CStr(mDataGeracao)
		sSQL = sSQL & " AND HoraGeracao =$[" & CStr(mHoraGeracao) & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & CStr(mCodEmpresa) & "]"
		sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
		sSQL = sSQL & " AND chvIdentificacao =$[" & CStr(mchvIdentificacao) & "]"
		sSQL = sSQL & " AND ideRecPgto =$[" & CStr(mideRecPgto) & "]"
		sSQL = sSQL & " AND ideChaveLocal =$[" & CStr(mideChaveLocal) & "]"
		sSQL = sSQL & " AND cnpjOper =$[" & CStr(mcnpjOper) & "]"
		
		
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then
				oRS = mCnx.Execute(.CR_SQLGerado,  , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' Jumping to Bail skips setting mBuscaChave, so Salva stays refused after a
				' translation failure.
				GoTo Bail
			End If
		End With
		
		' The result goes to mChaveExiste, which Salva uses to choose between INSERT and UPDATE.
		If oRS.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		oRS.Close()
		
		' Reached only after a successful query; the error path resumes at Bail with the flag
		' still False.
		mBuscaChave = True
		
Bail: 
		oRS = Nothing
		Exit Function
		
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Bail
	End Function
	
	''' <summary>
	''' pModo 1 asks for an insert and any other value for an update. Both require a prior
	''' BuscaChave, and the request must agree with what that search found.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo Trata_Erro
		
		Dim sSQL As String
		Dim iModo As Short
		
		sSQL = ""
		
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Example: BuscaChave found no row, so Salva(1) inserts and Salva(0) fails with message
		' 45. If the row exists, Salva(0) updates and Salva(1) fails with message 15. Either
		' failure sets Retorno to 2.
		If Not mChaveExiste Then
			If pModo = 1 Then
				iModo = CInt(pModo)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo <> 1 Then
				iModo = 0
			Else
				Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End If
		
' This is the retry point: the SQL is rebuilt from the current fields and executed again when the
' user chooses retry in the error dialog.
Monta: 
		If iModo = 1 Then 'insert. iModo = 0:update
			
			sSQL = "INSERT INTO ESO_S2399_REMUN_REC_PLSAUOP("
			sSQL = sSQL & "DataGeracao,"
			sSQL = sSQL & "HoraGeracao,"
			sSQL = sSQL & "CodEmpresa,"
			sSQL = sSQL & "Competencia,"
			sSQL = sSQL & "chvIdentificacao,"
			sSQL = sSQL & "ideRecPgto,"
			sSQL = sSQL & "ideEstabLotTpInsc,"
			sSQL = sSQL & "ideEstabLotNrInsc,"
			sSQL = sSQL & "ideEstabLotCodLotacao,"
			sSQL = sSQL & "ideChaveLocal,"
			sSQL = sSQL & "cnpjOper,"
			sSQL = sSQL & "regANS,"
			sSQL = sSQL & "vrPgTit)"
			
			sSQL = sSQL & " VALUES ("
			
			' An empty date is written as NULL, which matches the "" that sMoveDados stores for a
			' null DataGeracao.
			If Trim(CStr(mDataGeracao)) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & CStr(mDataGeracao) & ","
			End If
			sSQL = sSQL & "$[" & CStr(mHoraGeracao) & "],"
			sSQL = sSQL & "$[" & CStr(mCodEmpresa) & "],"
			sSQL = sSQL & "%" & CStr(mCompetencia) & ","
			sSQL = sSQL & "$[" & CStr(mchvIdentificacao) & "],"
			sSQL = sSQL & "$[" & CStr(mideRecPgto) & "],"
			sSQL = sSQL & "%" & CStr(mideEstabLotTpInsc) & ","
			sSQL = sSQL & "$[" & CStr(mideEstabLotNrInsc) & "],"
			sSQL = sSQL & "$[" & CStr(mideEstabLotCodLotacao) & "],"
			sSQL = sSQL & "$[" & CStr(mideChaveLocal) & "],"
			sSQL = sSQL & "$[" & CStr(mcnpjOper) & "],"
			sSQL = sSQL & "$[" & CStr(mregANS) & "],"
			sSQL = sSQL & "#" & CStr(mvrPgTit) & ")"
		Else
			' The UPDATE changes only the five non-key columns and locates the row by all eight
			' key columns, the same ones BuscaChave searched.
			sSQL = "UPDATE ESO_S2399_REMUN_REC_PLSAUOP SET "
			sSQL = sSQL & "ideEstabLotTpInsc = %" & CStr(mideEstabLotTpInsc) & ","
			sSQL = sSQL & "ideEstabLotNrInsc =$[" & CStr(mideEstabLotNrInsc) & "],"
			sSQL = sSQL & "ideEstabLotCodLotacao =$[" & CStr(mideEstabLotCodLotacao) & "],"
			sSQL = sSQL & "regANS =$[" & CStr(mregANS) & "],"
			sSQL = sSQL & "vrPgTit = #" & CStr(mvrPgTit) & ""
			
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & CStr(mDataGeracao)
			sSQL = sSQL & " AND HoraGeracao =$[" & CStr(mHoraGeracao) & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & CStr(mCodEmpresa) & "]"
			sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
			sSQL = sSQL & " AND chvIdentificacao =$[" & CStr(mchvIdentificacao) & "]"
			sSQL = sSQL & " AND ideRecPgto =$[" & CStr(mideRecPgto) & "]"
			sSQL = sSQL & " AND ideChaveLocal =$[" & CStr(mideChaveLocal) & "]"
			sSQL = sSQL & " AND cnpjOper =$[" & CStr(mcnpjOper) & "]"
			
			
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0 'ok
		
Bail: 
		Exit Sub
		
Trata_Erro: 
		' The return value of CR_ExibeErros decides the outcome: vbRetry jumps back to Monta, and
		' anything else ends with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then
			Resume Monta
		End If
		mRetorno = 2
		Resume Bail
	End Sub
	
	Private Sub sMoveDados()
		On Error GoTo Trata_Erro
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		
		' Each column falls back to "" or zero when null, so a loaded row never leaves a field
		' holding a database null.
		mDataGeracao = If(VB6.IsNull6(mDset.Fields("DataGeracao").Value), "", mDset.Fields("DataGeracao").Value)
		mHoraGeracao = If(VB6.IsNull6(mDset.Fields("HoraGeracao").Value), "", CStr(mDset.Fields("HoraGeracao").Value))
		mCodEmpresa = If(VB6.IsNull6(mDset.Fields("CodEmpresa").Value), "", CStr(mDset.Fields("CodEmpresa").Value))
		mCompetencia = If(VB6.IsNull6(mDset.Fields("Competencia").Value), 0, CInt(mDset.Fields("Competencia").Value))
		mchvIdentificacao = If(VB6.IsNull6(mDset.Fields("chvIdentificacao").Value), "", CStr(mDset.Fields("chvIdentificacao").Value))
		mideRecPgto = If(VB6.IsNull6(mDset.Fields("ideRecPgto").Value), "", CStr(mDset.Fields("ideRecPgto").Value))
		mideEstabLotTpInsc = If(VB6.IsNull6(mDset.Fields("ideEstabLotTpInsc").Value), 0S, CShort(mDset.Fields("ideEstabLotTpInsc").Value))
		mideEstabLotNrInsc = If(VB6.IsNull6(mDset.Fields("ideEstabLotNrInsc").Value), "", CStr(mDset.Fields("ideEstabLotNrInsc").Value))
		mideEstabLotCodLotacao = If(VB6.IsNull6(mDset.Fields("ideEstabLotCodLotacao").Value), "", CStr(mDset.Fields("ideEstabLotCodLotacao").Value))
		mideChaveLocal = If(VB6.IsNull6(mDset.Fields("ideChaveLocal").Value), "", CStr(mDset.Fields("ideChaveLocal").Value))
		mcnpjOper = If(VB6.IsNull6(mDset.Fields("cnpjOper").Value), "", CStr(mDset.Fields("cnpjOper").Value))
		mregANS = If(VB6.IsNull6(mDset.Fields("regANS").Value), "", CStr(mDset.Fields("regANS").Value))
		' The amount passes through CR_fFormataValor as text before CDbl converts it to a Double.
		mvrPgTit = If(VB6.IsNull6(mDset.Fields("vrPgTit").Value), 0.0, CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields("vrPgTit").Value))))
		
		mRetorno = 0 'ok
		Exit Sub
		
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Deletes the row matching all eight key columns currently set. Unlike Salva, it does not
	''' depend on a prior BuscaChave.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Trata_Erro
		
		Dim sSQL As String
		
		sSQL = "DELETE FROM ESO_S2399_REMUN_REC_PLSAUOP"
		
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & CStr(mDataGeracao)
		sSQL = sSQL & " AND HoraGeracao =$[" & CStr(mHoraGeracao) & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & CStr(mCodEmpresa) & "]"
		sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
		sSQL = sSQL & " AND chvIdentificacao =$[" & CStr(mchvIdentificacao) & "]"
		sSQL = sSQL & " AND ideRecPgto =$[" & CStr(mideRecPgto) & "]"
		sSQL = sSQL & " AND ideChaveLocal =$[" & CStr(mideChaveLocal) & "]"
		sSQL = sSQL & " AND cnpjOper =$[" & CStr(mcnpjOper) & "]"
		
		
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
Trata_Erro: 
		
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	Public Sub LeProximo()
		' Errors here are ignored rather than shown. Retorno then reflects only the EOF checks or
		' whatever sMoveDados sets for the row it loads.
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		
		' Reaching the end of the set gives Retorno 1, which is the loop's stop signal; the fields
		' keep the last row's values.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		sMoveDados()
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		
		'É recomendável encerrar qualquer conjunto de registros do gênero antes
		'de terminar a classe que o integra
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New()
		mChaveExiste = False  'Não é chave do BD ainda
		mBuscaChave = False 'O comando BuscaChave não foi invocado
		
		'De início, o conteúdo de mCnx é nulo
		mCnx = Nothing
		
		'É recomendável encerrar qualquer conjunto de registros do gênero antes
		'de terminar a classe que o integra
		mDset = Nothing
		
		' A type of -1 makes MontaSet and BuscaChave refuse to run, so BDClasse must be set before
		' either is called.
		mTipoBanco = -1 'depois de instanciado, torná-lo indefinido
		' Text fields start as "" so the SQL builders concatenate empty text when a property was
		' never set.
		mHoraGeracao = ""
		mCodEmpresa = ""
		mchvIdentificacao = ""
		mideRecPgto = ""
		mideEstabLotNrInsc = ""
		mideEstabLotCodLotacao = ""
		mideChaveLocal = ""
		mcnpjOper = ""
		mregANS = ""
		Class_Initialize_VB6()
	End Sub
	
#Region "IDisposable Support"
	''' <summary>
	''' Dispose closes the open recordset and drops the recordset and connection references held
	''' by this object.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' The recordset is closed and both references are dropped whatever the value of disposing.
		Class_Terminate_VB6()
	End Sub
#End Region
	
End Class
