' Reads, inserts, updates and deletes rows of the ESO_S1080_TAB_OPERPORTUARIO table, keeping one
' row at a time in private fields that callers reach through properties. A caller first sets
' BDConexao and BDClasse and fills the key properties (DataGeracao, HoraGeracao, CodEmpresa,
' NroFilial, IdentOperPortuario, Operacao). It can then load rows with MontaSet or MontaSetID and
' step through them with LeProximo, run BuscaChave before Salva, or delete with Exclui. Every
' statement is built as text with typed value markers, handed to oSQL.CR_Traduz, and the generated
' SQL is run on the shared connection; outcomes come back through Retorno or a Boolean result. A
' second set of Hm fields holds the latest exported row found by BuscaChaveHistorico, and
' BuscaRegHistorico then reloads that row as the current record.
Option Strict Off
Option Explicit On

Imports VBLibrary

Friend Class o77ESOS1080OperPort
	Implements System.IDisposable
	
	Private Const ctObj As String = "o77ESOS1080OperPort"
	
	''' <summary>
	''' Result of the last key lookup; Salva reads it to choose between INSERT and UPDATE, and
	''' MontaSetID also sets it.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' Set to True only after a key lookup query has run to completion; Salva refuses to run while
	''' it is False, so BuscaChave (or a MontaSetID that finds a row) must come first.
	''' </summary>
	Private mBuscaChave As Boolean = False
	
	''' <summary>
	''' Connection shared by every query here; it is received through BDConexao and is never opened
	''' or closed by this class.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Open result set from MontaSet, MontaSetID or BuscaRegHistorico; LeProximo advances it and
	''' sMoveDados copies its current row into the fields.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	
	''' <summary>
	''' Status code from eRet (OK, NaoExiste, Erro) left by MontaSet, MontaSetID, Salva, Exclui,
	''' LeProximo and sMoveDados; BuscaChave and the history lookups report through their Boolean
	''' result and leave it unchanged.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet drops the IdentOperPortuario and Operacao filters and returns every row
	''' for the date, time, company and branch, sorted by IdentOperPortuario.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Database kind from BDClasse; -1 means it was never set, and the query methods stop with
	''' CR_TIPO_BANCO_NAO_SETADO in that case.
	''' </summary>
	Private mTipoBanco As Short = -1
	
	
	
	''' <summary>
	''' Held as Object so it can take either a date read from the table or the empty string
	''' sMoveDados stores for a null column; Salva writes NULL when it trims to "".
	''' </summary>
	Private mDataGeracao As Object '-> @DataGeracao:=Date/Time
	Private mHoraGeracao As String = "" '-> $HoraGeracao:=Char[8]
	Private mCodEmpresa As String = "" '-> $CodEmpresa:=Char[20]
	Private mNroFilial As Short '-> %NroFilial:=Int
	Private mIdentOperPortuario As String = "" '-> $IdentOperPortuario:=Char[20]
	Private mOperacao As String = "" '-> $Operacao:=Char[1]
	Private mIndExportacao As String = "" '-> $IndExportacao:=Char[1]
	Private mExportado As String = "" '-> $Exportado:=Char[1]
	Private mEvento As String = "" '-> $Evento:=Char[15]
	Private mversao As String = "" '-> $versao:=Char[15]
	Private midEvento As String = "" '-> $idEvento:=Char[15]
	Private mtpAmb As Short '-> %tpAmb:=Int
	Private mprocEmi As Short '-> %procEmi:=Int
	Private mindSegmento As Short '-> %indSegmento:=Int
	Private mverProc As String = "" '-> $verProc:=Char[12]
	Private mtpInscricao As Short '-> %tpInscricao:=Int
	Private mnrInscricao As String = "" '-> $nrInscricao:=Char[14]
	''' <summary>
	''' Declared with the @ date prefix, yet every statement writes it (and the other validity
	''' dates) inside $[ ] text markers, so its value goes into the SQL as it stands.
	''' </summary>
	Private mdtIniValidade As Object '-> @dtIniValidade:=Char[8]
	Private mdtFimValidade As Object '-> @dtFimValidade:=Char[8]
	Private mnrInscOperPortuario As String = "" '-> $nrInscOperPortuario:=Char[14]
	Private mCodGPS As Short '-> %CodGPS:=Int
	Private mDenominacaoGPS As String = "" '-> $DenominacaoGPS:=Char[40]
	Private maliqRat As Short '-> %aliqRat:=Int
	''' <summary>
	''' Double, written with the # marker; values read from the table first pass through
	''' oLib.CR_fFormataValor.
	''' </summary>
	Private mfap As Double '-> #fap:=Dec[6,4]
	Private maliqRatAjustada As Double '-> #aliqRatAjustada:=Dec[6,4]
	Private mdtIniNovaValidadeAlt As Object '-> @dtIniNovaValidadeAlt:=Char[8]
	Private mdtFimNovaValidadeAlt As Object '-> @dtFimNovaValidadeAlt:=Char[8]
	Private mChaveAlteracao As String = "" '-> $ChaveAlteracao:=Char[100]
	Private mnroRecibo As String = "" '-> $nroRecibo:=Char[40]
	
	''' <summary>
	''' Each data property below only reads or writes its backing field; nothing is validated or
	''' trimmed, and the raw value is pasted into the SQL text later.
	''' </summary>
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
	Public Property IdentOperPortuario() As String
		Get
			IdentOperPortuario = mIdentOperPortuario
		End Get
		Set(ByVal Value As String)
			mIdentOperPortuario = Value
		End Set
	End Property
	Public Property Operacao() As String
		Get
			Operacao = mOperacao
		End Get
		Set(ByVal Value As String)
			mOperacao = Value
		End Set
	End Property
	Public Property IndExportacao() As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(ByVal Value As String)
			mIndExportacao = Value
		End Set
	End Property
	Public Property Exportado() As String
		Get
			Exportado = mExportado
		End Get
		Set(ByVal Value As String)
			mExportado = Value
		End Set
	End Property
	Public Property Evento() As String
		Get
			Evento = mEvento
		End Get
		Set(ByVal Value As String)
			mEvento = Value
		End Set
	End Property
	Public Property versao() As String
		Get
			versao = mversao
		End Get
		Set(ByVal Value As String)
			mversao = Value
		End Set
	End Property
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	Public Property tpAmb() As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(ByVal Value As Short)
			mtpAmb = Value
		End Set
	End Property
	Public Property procEmi() As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(ByVal Value As Short)
			mprocEmi = Value
		End Set
	End Property
	Public Property indSegmento() As Short
		Get
			indSegmento = mindSegmento
		End Get
		Set(ByVal Value As Short)
			mindSegmento = Value
		End Set
	End Property
	Public Property verProc() As String
		Get
			verProc = mverProc
		End Get
		Set(ByVal Value As String)
			mverProc = Value
		End Set
	End Property
	Public Property tpInscricao() As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(ByVal Value As Short)
			mtpInscricao = Value
		End Set
	End Property
	Public Property nrInscricao() As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(ByVal Value As String)
			mnrInscricao = Value
		End Set
	End Property
	Public Property dtIniValidade() As Object
		Get
			dtIniValidade = mdtIniValidade
		End Get
		Set(ByVal Value As Object)
			mdtIniValidade = Value
		End Set
	End Property
	Public Property dtFimValidade() As Object
		Get
			dtFimValidade = mdtFimValidade
		End Get
		Set(ByVal Value As Object)
			mdtFimValidade = Value
		End Set
	End Property
	Public Property nrInscOperPortuario() As String
		Get
			nrInscOperPortuario = mnrInscOperPortuario
		End Get
		Set(ByVal Value As String)
			mnrInscOperPortuario = Value
		End Set
	End Property
	Public Property CodGPS() As Short
		Get
			CodGPS = mCodGPS
		End Get
		Set(ByVal Value As Short)
			mCodGPS = Value
		End Set
	End Property
	Public Property DenominacaoGPS() As String
		Get
			DenominacaoGPS = mDenominacaoGPS
		End Get
		Set(ByVal Value As String)
			mDenominacaoGPS = Value
		End Set
	End Property
	Public Property aliqRat() As Short
		Get
			aliqRat = maliqRat
		End Get
		Set(ByVal Value As Short)
			maliqRat = Value
		End Set
	End Property
	Public Property fap() As Double
		Get
			fap = mfap
		End Get
		Set(ByVal Value As Double)
			mfap = Value
		End Set
	End Property
	Public Property aliqRatAjustada() As Double
		Get
			aliqRatAjustada = maliqRatAjustada
		End Get
		Set(ByVal Value As Double)
			maliqRatAjustada = Value
		End Set
	End Property
	Public Property dtIniNovaValidadeAlt() As Object
		Get
			dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
		End Get
		Set(ByVal Value As Object)
			mdtIniNovaValidadeAlt = Value
		End Set
	End Property
	Public Property dtFimNovaValidadeAlt() As Object
		Get
			dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
		End Get
		Set(ByVal Value As Object)
			mdtFimNovaValidadeAlt = Value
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
	Public Property nroRecibo() As String
		Get
			nroRecibo = mnroRecibo
		End Get
		Set(ByVal Value As String)
			mnroRecibo = Value
		End Set
	End Property
	
	''' <summary>
	''' Stores the caller's connection (the New instance made first is replaced at once by Value)
	''' and switches on mTotalSet, so TotalSet = False must be set after this property if MontaSet
	''' is to filter on IdentOperPortuario and Operacao.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			
			mCnx = New ADODB.Connection
			mCnx = Value
			
			mTotalSet = True
		End Set
	End Property
	
	''' <summary>
	''' Read after each call that sets mRetorno; a value from an earlier call stays here until the
	''' next such call overwrites it.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	''' <summary>
	''' Overrides the True that setting BDConexao leaves in mTotalSet; set it after the connection.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Must be set to something other than -1 before any query method will run.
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
	
	''' <summary>
	''' Loads the rows that match the current key into mDset and copies the first one into the
	''' fields, leaving OK, NaoExiste or Erro in Retorno; LeProximo then reads the rest.
	''' </summary>
	Public Sub MontaSet()
		
		On Error GoTo MontaSet_Error
		
		Dim pWhere As String
		
		' Both preconditions are checked before any SQL is built, and on failure the method leaves
		' Erro without touching mDset.
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(eEnum.CR_ADO_CONEXAO_INATIVA, "", vbCritical, "Método: " & "MontaSet", 1)
			mRetorno = eRet.Erro
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(eEnum.CR_TIPO_BANCO_NAO_SETADO, "", vbCritical, "Método: " & "MontaSet", 1)
			mRetorno = eRet.Erro
			Exit Sub
		End If
		
		' The old result set is dropped without being closed; the New instance is replaced by the
		' result of Execute when the query runs.
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		pWhere = "SELECT * FROM ESO_S1080_TAB_OPERPORTUARIO"
		
		pWhere = pWhere & " WHERE "
		
		' DataGeracao, HoraGeracao, CodEmpresa and NroFilial are always part of the filter; the @,
		' $[ ] and % markers tag each value's type (matching the field comments) for CR_Traduz.
		pWhere = pWhere & " DataGeracao = @" & mDataGeracao
		pWhere = pWhere & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		pWhere = pWhere & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		pWhere = pWhere & " AND NroFilial = %" & mNroFilial
		' The global gAbrirSomenteEvento narrows this one query to the current idEvento and is
		' then reset, so the next MontaSet call runs without it unless the flag is set again; with
		' an empty idEvento the filter is skipped and the flag stays set.
		If gAbrirSomenteEvento And midEvento <> "" Then
			pWhere = pWhere & " AND Idevento =$[" & midEvento & "]"
			gAbrirSomenteEvento = False
		End If
		' Example: with mTotalSet False the result holds at most the rows for one
		' IdentOperPortuario and Operacao; with True, all operators for that date, time, company
		' and branch come back in ascending IdentOperPortuario order.
		If Not mTotalSet Then
			pWhere = pWhere & " AND IdentOperPortuario =$[" & mIdentOperPortuario & "]"
			pWhere = pWhere & " AND Operacao =$[" & mOperacao & "]"
		Else 
			pWhere = pWhere & " Order By IdentOperPortuario ASC"
		End If
		
		With oSQL
			
			' CR_Traduz returns False when the text cannot be turned into SQL; its message and the
			' generated text are then shown and nothing is run.
			If .CR_Traduz(pWhere, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(eEnum.CR_ADO_FALHA_EXECUCAO, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: " & "MontaSet", 0)
				mRetorno = eRet.Erro
				Exit Sub
			End If
			
		End With
		
		' An empty result is reported as NaoExiste, and the fields keep whatever values they had
		' before the call.
		If mDset.EOF Then
			mRetorno = eRet.NaoExiste
			Exit Sub
		End If
		
		' sMoveDados sets Retorno to OK on success, which is how a found row is reported.
		Call sMoveDados()
		
MontaSet_Exit: 
		
		Exit Sub
		
MontaSet_Error: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: " & "MontaSet", 0)
		mRetorno = eRet.Erro
		Resume MontaSet_Exit
		
	End Sub
	
	''' <summary>
	''' Checks whether a row with the full six-column key exists and records the answer in
	''' mChaveExiste and mBuscaChave for Salva, returning the same answer; the fields themselves are
	''' not loaded.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		On Error GoTo BuscaChave_Error
		
		Dim mRst As ADODB.Recordset
		
		Dim pWhere As String
		
		' Both flags start False so that an early exit or a failed query leaves Salva blocked.
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(eEnum.CR_ADO_CONEXAO_INATIVA, "", vbCritical, "Método: " & "BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(eEnum.CR_TIPO_BANCO_NAO_SETADO, "", vbCritical, "Método: " & "BuscaChave", 1)
			Exit Function
		End If
		
		pWhere = "SELECT * FROM ESO_S1080_TAB_OPERPORTUARIO"
		
		pWhere = pWhere & " WHERE "
		
		pWhere = pWhere & " DataGeracao = @" & mDataGeracao
		pWhere = pWhere & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		pWhere = pWhere & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		pWhere = pWhere & " AND NroFilial = %" & mNroFilial
		' Unlike MontaSet, the lookup always includes IdentOperPortuario and Operacao, whatever
		' mTotalSet holds.
		pWhere = pWhere & " AND IdentOperPortuario =$[" & mIdentOperPortuario & "]"
		pWhere = pWhere & " AND Operacao =$[" & mOperacao & "]"
		
		With oSQL
			If .CR_Traduz(pWhere, False) Then
				mRst = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(eEnum.CR_ADO_FALHA_EXECUCAO, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: " & "BuscaChave", 0)
				GoTo BuscaChave_Exit
			End If
		End With
		
		' Only the presence of a first row matters; its contents are not read.
		If mRst.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else 
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' Reached only when the query ran, so mBuscaChave True means mChaveExiste is a real
		' answer.
		mBuscaChave = True
		
BuscaChave_Exit: 
		
		' The local result set is closed and released on every exit path, including the error path
		' that resumes here.
		On Error Resume Next
		If Not mRst Is Nothing Then mRst.Close()
		mRst = Nothing
		Exit Function
		
BuscaChave_Error: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: " & "BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume BuscaChave_Exit
		
	End Function
	
	''' <summary>
	''' Writes the current fields to the table as an INSERT or an UPDATE, depending on pModo and on
	''' the result of the last BuscaChave; Retorno ends as OK or Erro.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		On Error GoTo Salva_Error
		Dim pWhere As String
		Dim pModoAux As Short
		' Salva does not change mBuscaChave or mChaveExiste, so they keep the result of the last
		' lookup across later Salva calls.
		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(eEnum.CR_BUSCA_CHAVE_NAO_EXECUTADO, "", vbCritical, "Método: " & "Salva", 1)
			mRetorno = eRet.Erro
			Exit Sub
		End If
		
		' Example: key absent and pModo = DML_INSERT gives an INSERT; key present and any other
		' pModo gives an UPDATE; key absent with a non-insert mode fails with
		' CR_ADO_CHAVE_NAO_EXISTE, and key present with DML_INSERT fails with
		' CR_ADO_CHAVE_JA_EXISTE.
		If Not mChaveExiste Then
			If pModo = eModoPersist.DML_INSERT Then
				pModoAux = eModoPersist.DML_INSERT
			Else 
				Call oErr.CR_ExibeErros(eEnum.CR_ADO_CHAVE_NAO_EXISTE, "", vbCritical, "Método: " & "Salva", 0)
				mRetorno = eRet.Erro
				Exit Sub
			End If
		Else 
			If pModo <> eModoPersist.DML_INSERT Then
				pModoAux = eModoPersist.DML_UPDATE
			Else 
				Call oErr.CR_ExibeErros(eEnum.CR_ADO_CHAVE_JA_EXISTE, "", vbCritical, "Método: " & "Salva", 0)
				mRetorno = eRet.Erro
				Exit Sub
			End If
		End If
		
' The error handler resumes here when the user picks retry, so the statement is rebuilt from the
' current field values and run again.
Salva_Retry: 
		' The column list and the VALUES list must stay in the same order; nroRecibo comes before
		' the two alternate validity dates in both.
		If pModoAux = eModoPersist.DML_INSERT Then
			
			
			
			pWhere = "INSERT INTO ESO_S1080_TAB_OPERPORTUARIO("
			pWhere = pWhere & "DataGeracao,"
			pWhere = pWhere & "HoraGeracao,"
			pWhere = pWhere & "CodEmpresa,"
			pWhere = pWhere & "NroFilial,"
			pWhere = pWhere & "IdentOperPortuario,"
			pWhere = pWhere & "Operacao,"
			pWhere = pWhere & "IndExportacao,"
			pWhere = pWhere & "Exportado,"
			pWhere = pWhere & "Evento,"
			pWhere = pWhere & "versao,"
			pWhere = pWhere & "idEvento,"
			pWhere = pWhere & "tpAmb,"
			pWhere = pWhere & "procEmi,"
			pWhere = pWhere & "verProc,"
			pWhere = pWhere & "tpInscricao,"
			pWhere = pWhere & "nrInscricao,"
			pWhere = pWhere & "dtIniValidade,"
			pWhere = pWhere & "dtFimValidade,"
			pWhere = pWhere & "nrInscOperPortuario,"
			pWhere = pWhere & "CodGPS,"
			pWhere = pWhere & "DenominacaoGPS,"
			pWhere = pWhere & "aliqRat,"
			pWhere = pWhere & "fap,"
			pWhere = pWhere & "aliqRatAjustada,"
			pWhere = pWhere & "nroRecibo,"
			pWhere = pWhere & "dtIniNovaValidadeAlt,"
			pWhere = pWhere & "dtFimNovaValidadeAlt,"
			pWhere = pWhere & "ChaveAlteracao)"
			pWhere = pWhere & " VALUES ("
			' A blank DataGeracao is stored as NULL, while the UPDATE and every WHERE clause
			' always write it with the @ marker.
			If Trim(mDataGeracao) = "" Then
				pWhere = pWhere & "NULL,"
			Else
				pWhere = pWhere & "@" & mDataGeracao & ","
			End If
			pWhere = pWhere & "$[" & mHoraGeracao & "],"
			pWhere = pWhere & "$[" & mCodEmpresa & "],"
			pWhere = pWhere & "%" & mNroFilial & ","
			pWhere = pWhere & "$[" & mIdentOperPortuario & "],"
			pWhere = pWhere & "$[" & mOperacao & "],"
			pWhere = pWhere & "$[" & mIndExportacao & "],"
			pWhere = pWhere & "$[" & mExportado & "],"
			pWhere = pWhere & "$[" & mEvento & "],"
			pWhere = pWhere & "$[" & mversao & "],"
			pWhere = pWhere & "$[" & midEvento & "],"
			pWhere = pWhere & "%" & mtpAmb & ","
			pWhere = pWhere & "%" & mprocEmi & ","
			pWhere = pWhere & "$[" & mverProc & "],"
			pWhere = pWhere & "%" & mtpInscricao & ","
			pWhere = pWhere & "$[" & mnrInscricao & "],"
			' Both validity dates go in as $[ ] text whatever type the Object holds.
			pWhere = pWhere & "$[" & mdtIniValidade & "],"
			pWhere = pWhere & "$[" & mdtFimValidade & "],"
			pWhere = pWhere & "$[" & mnrInscOperPortuario & "],"
			pWhere = pWhere & "%" & mCodGPS & ","
			pWhere = pWhere & "$[" & mDenominacaoGPS & "],"
			pWhere = pWhere & "%" & maliqRat & ","
			pWhere = pWhere & "#" & mfap & ","
			pWhere = pWhere & "#" & maliqRatAjustada & ","
			pWhere = pWhere & "$[" & mnroRecibo & "],"
			pWhere = pWhere & "$[" & mdtIniNovaValidadeAlt & "],"
			pWhere = pWhere & "$[" & mdtFimNovaValidadeAlt & "],"
			pWhere = pWhere & "$[" & mChaveAlteracao & "])"
			
		Else 
			
			' The UPDATE never changes DataGeracao, HoraGeracao, CodEmpresa, NroFilial or
			' IdentOperPortuario, because those identify the row in the WHERE clause.
			pWhere = "UPDATE ESO_S1080_TAB_OPERPORTUARIO SET "
			' Operacao is both set and filtered on with the same value, so in practice it stays
			' unchanged.
			pWhere = pWhere & "Operacao =$[" & mOperacao & "],"
			pWhere = pWhere & "IndExportacao =$[" & mIndExportacao & "],"
			pWhere = pWhere & "Exportado =$[" & mExportado & "],"
			pWhere = pWhere & "Evento =$[" & mEvento & "],"
			pWhere = pWhere & "versao =$[" & mversao & "],"
			pWhere = pWhere & "idEvento =$[" & midEvento & "],"
			pWhere = pWhere & "tpAmb = %" & mtpAmb & ","
			pWhere = pWhere & "procEmi = %" & mprocEmi & ","
			pWhere = pWhere & "verProc =$[" & mverProc & "],"
			pWhere = pWhere & "tpInscricao = %" & mtpInscricao & ","
			pWhere = pWhere & "nrInscricao =$[" & mnrInscricao & "],"
			pWhere = pWhere & "dtIniValidade = $[" & mdtIniValidade & "],"
			pWhere = pWhere & "dtFimValidade = $[" & mdtFimValidade & "],"
			pWhere = pWhere & "nrInscOperPortuario =$[" & mnrInscOperPortuario & "],"
			pWhere = pWhere & "CodGPS = %" & mCodGPS & ","
			pWhere = pWhere & "DenominacaoGPS =$[" & mDenominacaoGPS & "],"
			pWhere = pWhere & "aliqRat = %" & maliqRat & ","
			pWhere = pWhere & "fap = #" & mfap & ","
			pWhere = pWhere & "aliqRatAjustada = #" & maliqRatAjustada & ","
			pWhere = pWhere & "dtIniNovaValidadeAlt = $[" & mdtIniNovaValidadeAlt & "],"
			pWhere = pWhere & "dtFimNovaValidadeAlt = $[" & mdtFimNovaValidadeAlt & "],"
			pWhere = pWhere & "nroRecibo =$[" & mnroRecibo & "],"
			pWhere = pWhere & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			
			pWhere = pWhere & " WHERE "
			
			' Same six-column key as BuscaChave, so the UPDATE touches the row that lookup found.
			pWhere = pWhere & " DataGeracao = @" & mDataGeracao
			pWhere = pWhere & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			pWhere = pWhere & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			pWhere = pWhere & " AND NroFilial = %" & mNroFilial
			pWhere = pWhere & " AND IdentOperPortuario =$[" & mIdentOperPortuario & "]"
			pWhere = pWhere & " AND Operacao =$[" & mOperacao & "]"
			
		End If
		
		With oSQL
			
			If .CR_Traduz(pWhere, False) Then
				' The Execute result is not checked; an UPDATE that matches no row still ends with
				' Retorno OK.
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Call oErr.CR_ExibeErros(eEnum.CR_ADO_FALHA_EXECUCAO, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: " & "Salva", 0)
				mRetorno = eRet.Erro
				Exit Sub
			End If
			
		End With
		
		' Reached only when the statement ran without raising an error.
		mRetorno = eRet.OK
		
Salva_Exit: 
		
		Exit Sub
		
Salva_Error: 
		' CR_ExibeErros returns the user's choice; RETRY resumes at Salva_Retry and any other
		' answer ends with Erro.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: " & "Salva", 0) = eTratErro.RETRY Then
			Resume Salva_Retry
		Else 
			mRetorno = eRet.Erro
			Resume Salva_Exit
		End If
	End Sub
	
	''' <summary>
	''' Copies every column of the current mDset row into the matching field, mapping nulls to ""
	''' for text and date fields and to 0 for numeric fields; sets OK on success and NaoExiste when
	''' there is no row.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo sMoveDados_Error
		
		' Lets LeProximo and the loaders call this without checking mDset themselves.
		If mDset Is Nothing Then
			mRetorno = eRet.NaoExiste
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = eRet.NaoExiste
			Exit Sub
		End If
		
		' Columns are read by name, so renaming a column in the table breaks this copy at run time
		' and sends it to the error handler.
		If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = "" '-> @DataGeracao:=Date/Time
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value '-> @DataGeracao:=Date/Time
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = "" '-> $HoraGeracao:=Char[8]
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value '-> $HoraGeracao:=Char[8]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = "" '-> $CodEmpresa:=Char[20]
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value '-> $CodEmpresa:=Char[20]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0 '-> %NroFilial:=Int
		Else
			mNroFilial = mDset.Fields("NroFilial").Value '-> %NroFilial:=Int
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("IdentOperPortuario").Value) Then
			mIdentOperPortuario = "" '-> $IdentOperPortuario:=Char[20]
		Else
			mIdentOperPortuario = mDset.Fields("IdentOperPortuario").Value '-> $IdentOperPortuario:=Char[20]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Operacao").Value) Then
			mOperacao = "" '-> $Operacao:=Char[1]
		Else
			mOperacao = mDset.Fields("Operacao").Value '-> $Operacao:=Char[1]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then
			mIndExportacao = "" '-> $IndExportacao:=Char[1]
		Else
			mIndExportacao = mDset.Fields("IndExportacao").Value '-> $IndExportacao:=Char[1]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then
			mExportado = "" '-> $Exportado:=Char[1]
		Else
			mExportado = mDset.Fields("Exportado").Value '-> $Exportado:=Char[1]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then
			mEvento = "" '-> $Evento:=Char[15]
		Else
			mEvento = mDset.Fields("Evento").Value '-> $Evento:=Char[15]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("versao").Value) Then
			mversao = "" '-> $versao:=Char[15]
		Else
			mversao = mDset.Fields("versao").Value '-> $versao:=Char[15]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then
			midEvento = "" '-> $idEvento:=Char[15]
		Else
			midEvento = mDset.Fields("idEvento").Value '-> $idEvento:=Char[15]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then
			mtpAmb = 0 '-> %tpAmb:=Int
		Else
			mtpAmb = mDset.Fields("tpAmb").Value '-> %tpAmb:=Int
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then
			mprocEmi = 0 '-> %procEmi:=Int
		Else
			mprocEmi = mDset.Fields("procEmi").Value '-> %procEmi:=Int
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then
			mverProc = "" '-> $verProc:=Char[12]
		Else
			mverProc = mDset.Fields("verProc").Value '-> $verProc:=Char[12]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then
			mtpInscricao = 0 '-> %tpInscricao:=Int
		Else
			mtpInscricao = mDset.Fields("tpInscricao").Value '-> %tpInscricao:=Int
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then
			mnrInscricao = "" '-> $nrInscricao:=Char[14]
		Else
			mnrInscricao = mDset.Fields("nrInscricao").Value '-> $nrInscricao:=Char[14]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("dtIniValidade").Value) Then
			mdtIniValidade = "" '-> @dtIniValidade:=Char[8]
		Else
			mdtIniValidade = mDset.Fields("dtIniValidade").Value '-> @dtIniValidade:=Char[8]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("dtFimValidade").Value) Then
			mdtFimValidade = "" '-> @dtFimValidade:=Char[8]
		Else
			mdtFimValidade = mDset.Fields("dtFimValidade").Value '-> @dtFimValidade:=Char[8]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nrInscOperPortuario").Value) Then
			mnrInscOperPortuario = "" '-> $nrInscOperPortuario:=Char[14]
		Else
			mnrInscOperPortuario = mDset.Fields("nrInscOperPortuario").Value '-> $nrInscOperPortuario:=Char[14]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("codGPS").Value) Then
			mCodGPS = 0 '-> %CodGPS:=Int
		Else
			mCodGPS = mDset.Fields("codGPS").Value '-> %CodGPS:=Int
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("DenominacaoGPS").Value) Then
			mDenominacaoGPS = "" '-> $DenominacaoGPS:=Char[40]
		Else
			mDenominacaoGPS = mDset.Fields("DenominacaoGPS").Value '-> $DenominacaoGPS:=Char[40]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("aliqRat").Value) Then
			maliqRat = 0 '-> %aliqRat:=Int
		Else
			maliqRat = mDset.Fields("aliqRat").Value '-> %aliqRat:=Int
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("fap").Value) Then
			mfap = 0 '-> #fap:=Dec[6,4]
		Else
			' Both decimal columns go through oLib.CR_fFormataValor before being stored in the
			' Double fields; a null becomes 0.
			mfap = oLib.CR_fFormataValor(mDset.Fields("fap").Value) '-> #fap:=Dec[6,4]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("aliqRatAjustada").Value) Then
			maliqRatAjustada = 0 '-> #aliqRatAjustada:=Dec[6,4]
		Else
			maliqRatAjustada = oLib.CR_fFormataValor(mDset.Fields("aliqRatAjustada").Value) '-> #aliqRatAjustada:=Dec[6,4]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nroRecibo").Value) Then
			mnroRecibo = "" '-> $nroRecibo:=Char[40]
		Else
			mnroRecibo = mDset.Fields("nroRecibo").Value '-> $nroRecibo:=Char[40]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("dtIniNovaValidadeAlt").Value) Then
			mdtIniNovaValidadeAlt = "" '-> @dtIniNovaValidadeAlt:=Char[8]
		Else
			mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value '-> @dtIniNovaValidadeAlt:=Char[8]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("dtFimNovaValidadeAlt").Value) Then
			mdtFimNovaValidadeAlt = "" '-> @dtFimNovaValidadeAlt:=Char[8]
		Else
			mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value '-> @dtFimNovaValidadeAlt:=Char[8]
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = "" '-> $ChaveAlteracao:=Char[100]
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value '-> $ChaveAlteracao:=Char[100]
		End If
		
		' If any column fails partway, the fields already copied keep their new values while
		' Retorno becomes Erro.
		mRetorno = eRet.OK
		
sMoveDados_Exit: 
		
		Exit Sub
		
sMoveDados_Error: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: " & "MoveDados", 0)
		mRetorno = eRet.Erro
		Resume sMoveDados_Exit
		
	End Sub
	
	''' <summary>
	''' Deletes rows for the current DataGeracao, HoraGeracao and CodEmpresa, keeping any row whose
	''' Exportado is S or E; with a nonzero NroFilial it narrows to one branch and one
	''' IdentOperPortuario.
	''' </summary>
	Public Sub Exclui()
		
		On Error GoTo Exclui_Error
		
		Dim pWhere As String
		pWhere = "DELETE FROM ESO_S1080_TAB_OPERPORTUARIO"
		
		pWhere = pWhere & " WHERE "
		
		pWhere = pWhere & " DataGeracao = @" & mDataGeracao
		pWhere = pWhere & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		pWhere = pWhere & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' Rows with a null Exportado, or any value other than S and E, may be deleted; the null
		' test is needed because the <> comparisons alone would skip null rows.
		pWhere = pWhere & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' Example: with NroFilial 0 every non-exported row for that date, time and company is
		' deleted across all branches and operators; with NroFilial 3 only the row set for branch
		' 3 and the current IdentOperPortuario goes. Operacao is never part of this filter.
		If mNroFilial <> 0 Then
			pWhere = pWhere & " AND NroFilial = %" & mNroFilial
			pWhere = pWhere & " AND IdentOperPortuario =$[" & mIdentOperPortuario & "]"
		End If
		
		With oSQL
			
			If .CR_Traduz(pWhere, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Call oErr.CR_ExibeErros(eEnum.CR_ADO_FALHA_EXECUCAO, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: " & "Exclui", 0)
				mRetorno = eRet.Erro
				Exit Sub
			End If
			
		End With
		
		mRetorno = eRet.OK
		
Exclui_Exit: 
		
		Exit Sub
		
Exclui_Error: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: " & "Exclui", 0)
		mRetorno = eRet.Erro
		Resume Exclui_Exit
		
	End Sub
	
	''' <summary>
	''' Moves mDset to the next row and loads it through sMoveDados, leaving NaoExiste in Retorno
	''' once the rows run out or when nothing was loaded.
	''' </summary>
	Public Sub LeProximo()
		
		' Errors here are ignored instead of shown, so a failed MoveNext is reported only through
		' what EOF returns.
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = eRet.NaoExiste
		Else
			
			' The first row was already loaded by the method that filled mDset, so the cursor is
			' advanced before reading.
			mDset.MoveNext()
			If mDset.EOF Then
				mRetorno = eRet.NaoExiste
			Else
				Call sMoveDados()
			End If
			
		End If
		
	End Sub
	
	''' <summary>
	''' Called from New; it does no work.
	''' </summary>
	Private Sub Class_Initialize_VB6()
		
		
		
	End Sub
	
	''' <summary>
	''' Run from Dispose; closes the result set through FechaRecordset and drops both references,
	''' ignoring errors.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		
		' Only the reference to the connection is released; the connection stays open for the
		' caller that supplied it.
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
	
	''' <summary>
	''' Reloads into the current fields the row whose key was captured by BuscaChaveHistorico, so
	''' that method must run first; returns True only when the row is found.
	''' </summary>
	Public Function BuscaRegHistorico() As Boolean
		
		On Error GoTo BuscaChave_Error
		
		Dim mRst As ADODB.Recordset
		
		Dim pWhere As String
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(eEnum.CR_ADO_CONEXAO_INATIVA, "", vbCritical, "Método: " & "BuscaRegHistorico", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(eEnum.CR_TIPO_BANCO_NAO_SETADO, "", vbCritical, "Método: " & "BuscaRegHistorico", 1)
			Exit Function
		End If
		
		pWhere = "SELECT * FROM ESO_S1080_TAB_OPERPORTUARIO"
		
		pWhere = pWhere & " WHERE "
		
		' The date, time, company, branch and operation come from the Hm fields, so with no
		' earlier history hit they are blank or zero.
		pWhere = pWhere & " DataGeracao = @" & HmDataGeracao
		pWhere = pWhere & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
		pWhere = pWhere & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
		pWhere = pWhere & " AND NroFilial = %" & HmNroFilial
		' IdentOperPortuario comes from the current field rather than from HmIdentOperPortuario;
		' BuscaChaveHistorico filtered on the same current value, so the two agree after that
		' call.
		pWhere = pWhere & " AND IdentOperPortuario =$[" & mIdentOperPortuario & "]"
		pWhere = pWhere & " AND Operacao =$[" & HmOperacao & "]"
		
		With oSQL
			If .CR_Traduz(pWhere, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(eEnum.CR_ADO_FALHA_EXECUCAO, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: " & "BuscaRegHistorico", 0)
				GoTo BuscaChave_Exit
			End If
		End With
		
		' A False result leaves the fields untouched; on a hit sMoveDados overwrites every field,
		' including the key.
		If Not mDset.EOF Then
			BuscaRegHistorico = True
			Call sMoveDados()
		End If
		
BuscaChave_Exit: 
		
		' mDset is released on every exit, so a later LeProximo reports NaoExiste instead of
		' walking this result.
		mDset = Nothing
		Exit Function
		
BuscaChave_Error: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: " & "BuscaRegHistorico", 0)
		Resume BuscaChave_Exit
		
	End Function
	
	''' <summary>
	''' Finds the most recently generated row for the current company, branch and operator that was
	''' sent as an insert (Operacao I, Exportado S), belongs to the environment in
	''' gTipoAmbAtualeSocial and has a receipt number, and copies it into the Hm fields; returns
	''' True when one is found.
	''' </summary>
	Public Function BuscaChaveHistorico() As Boolean
		
		On Error GoTo BuscaChave_Error
		
		Dim mRst As ADODB.Recordset
		
		Dim pWhere As String
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(eEnum.CR_ADO_CONEXAO_INATIVA, "", vbCritical, "Método: " & "BuscaChaveHistorico", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(eEnum.CR_TIPO_BANCO_NAO_SETADO, "", vbCritical, "Método: " & "BuscaChaveHistorico", 1)
			Exit Function
		End If
		
		pWhere = "SELECT * FROM ESO_S1080_TAB_OPERPORTUARIO"
		
		pWhere = pWhere & " WHERE "
		
		pWhere = pWhere & " CodEmpresa =$[" & mCodEmpresa & "]"
		pWhere = pWhere & " AND NroFilial = %" & mNroFilial
		pWhere = pWhere & " AND IdentOperPortuario =$[" & mIdentOperPortuario & "]"
		' DataGeracao and HoraGeracao are not filtered, so rows from every generation take part.
		pWhere = pWhere & " AND Operacao = $[I]"
		pWhere = pWhere & " AND Exportado = $[S]"
		' The environment comes from a global value, not from the current tpAmb field.
		pWhere = pWhere & " AND tpAmb = %" & gTipoAmbAtualeSocial
		pWhere = pWhere & " AND nroRecibo Is not Null"
		' The extra receipt comparison is added only when BDClasse is not ORACLE; on Oracle only
		' the null test applies.
		If mTipoBanco <> eTipoBanco.ORACLE Then
			pWhere = pWhere & " AND nroRecibo <> $[@@] "
		End If
		' Newest first, so only the first row read below is kept: for two exported rows dated day
		' 1 and day 2, the day 2 row wins, and on equal dates the later HoraGeracao wins.
		pWhere = pWhere & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
		
		With oSQL
			If .CR_Traduz(pWhere, False) Then
				mRst = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(eEnum.CR_ADO_FALHA_EXECUCAO, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: " & "BuscaChaveHistorico", 0)
				GoTo BuscaChave_Exit
			End If
		End With
		
		' Only the six key fields are cleared before reading, so when nothing is found
		' BuscaRegHistorico gets a blank key; the other Hm fields keep values from any earlier
		' hit.
		HmDataGeracao = "" '-> @DataGeracao:=Date/Time
		HmHoraGeracao = "" '-> $HoraGeracao:=Char[8]
		HmCodEmpresa = "" '-> $CodEmpresa:=Char[20]
		HmNroFilial = 0 '-> %NroFilial:=Int
		HmIdentOperPortuario = "" '-> $IdentOperPortuario:=Char[20]
		HmOperacao = "" '-> $Operacao:=Char[1]
		
		' Mirrors sMoveDados column by column, but writes into the Hm fields and leaves the
		' current record untouched.
		If Not mRst.EOF Then
			BuscaChaveHistorico = True
			If VB6VariantMethods.IsNull6(mRst.Fields("DataGeracao").Value) Then
				HmDataGeracao = "" '-> @DataGeracao:=Date/Time
			Else
				HmDataGeracao = mRst.Fields("DataGeracao").Value '-> @DataGeracao:=Date/Time
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("HoraGeracao").Value) Then
				HmHoraGeracao = "" '-> $HoraGeracao:=Char[8]
			Else
				HmHoraGeracao = mRst.Fields("HoraGeracao").Value '-> $HoraGeracao:=Char[8]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("CodEmpresa").Value) Then
				HmCodEmpresa = "" '-> $CodEmpresa:=Char[20]
			Else
				HmCodEmpresa = mRst.Fields("CodEmpresa").Value '-> $CodEmpresa:=Char[20]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("NroFilial").Value) Then
				HmNroFilial = 0 '-> %NroFilial:=Int
			Else
				HmNroFilial = mRst.Fields("NroFilial").Value '-> %NroFilial:=Int
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("IdentOperPortuario").Value) Then
				HmIdentOperPortuario = "" '-> $IdentOperPortuario:=Char[20]
			Else
				HmIdentOperPortuario = mRst.Fields("IdentOperPortuario").Value '-> $IdentOperPortuario:=Char[20]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("Operacao").Value) Then
				HmOperacao = "" '-> $Operacao:=Char[1]
			Else
				HmOperacao = mRst.Fields("Operacao").Value '-> $Operacao:=Char[1]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("IndExportacao").Value) Then
				HmIndExportacao = "" '-> $IndExportacao:=Char[1]
			Else
				HmIndExportacao = mRst.Fields("IndExportacao").Value '-> $IndExportacao:=Char[1]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("Exportado").Value) Then
				HmExportado = "" '-> $Exportado:=Char[1]
			Else
				HmExportado = mRst.Fields("Exportado").Value '-> $Exportado:=Char[1]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("Evento").Value) Then
				HmEvento = "" '-> $Evento:=Char[15]
			Else
				HmEvento = mRst.Fields("Evento").Value '-> $Evento:=Char[15]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("versao").Value) Then
				Hmversao = "" '-> $versao:=Char[15]
			Else
				Hmversao = mRst.Fields("versao").Value '-> $versao:=Char[15]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("idEvento").Value) Then
				HmidEvento = "" '-> $idEvento:=Char[15]
			Else
				HmidEvento = mRst.Fields("idEvento").Value '-> $idEvento:=Char[15]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("tpAmb").Value) Then
				HmtpAmb = 0 '-> %tpAmb:=Int
			Else
				HmtpAmb = mRst.Fields("tpAmb").Value '-> %tpAmb:=Int
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("procEmi").Value) Then
				HmprocEmi = 0 '-> %procEmi:=Int
			Else
				HmprocEmi = mRst.Fields("procEmi").Value '-> %procEmi:=Int
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("verProc").Value) Then
				HmverProc = "" '-> $verProc:=Char[12]
			Else
				HmverProc = mRst.Fields("verProc").Value '-> $verProc:=Char[12]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("tpInscricao").Value) Then
				HmtpInscricao = 0 '-> %tpInscricao:=Int
			Else
				HmtpInscricao = mRst.Fields("tpInscricao").Value '-> %tpInscricao:=Int
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("nrInscricao").Value) Then
				HmnrInscricao = "" '-> $nrInscricao:=Char[14]
			Else
				HmnrInscricao = mRst.Fields("nrInscricao").Value '-> $nrInscricao:=Char[14]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("dtIniValidade").Value) Then
				HmdtIniValidade = "" '-> @dtIniValidade:=Char[8]
			Else
				HmdtIniValidade = mRst.Fields("dtIniValidade").Value '-> @dtIniValidade:=Char[8]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("dtFimValidade").Value) Then
				HmdtFimValidade = "" '-> @dtFimValidade:=Char[8]
			Else
				HmdtFimValidade = mRst.Fields("dtFimValidade").Value '-> @dtFimValidade:=Char[8]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("nrInscOperPortuario").Value) Then
				HmnrInscOperPortuario = "" '-> $nrInscOperPortuario:=Char[14]
			Else
				HmnrInscOperPortuario = mRst.Fields("nrInscOperPortuario").Value '-> $nrInscOperPortuario:=Char[14]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("codGPS").Value) Then
				HmCodGPS = 0 '-> %CodGPS:=Int
			Else
				HmCodGPS = mRst.Fields("codGPS").Value '-> %CodGPS:=Int
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("DenominacaoGPS").Value) Then
				HmDenominacaoGPS = "" '-> $DenominacaoGPS:=Char[40]
			Else
				HmDenominacaoGPS = mRst.Fields("DenominacaoGPS").Value '-> $DenominacaoGPS:=Char[40]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("aliqRat").Value) Then
				HmaliqRat = 0 '-> %aliqRat:=Int
			Else
				HmaliqRat = mRst.Fields("aliqRat").Value '-> %aliqRat:=Int
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("fap").Value) Then
				Hmfap = 0 '-> #fap:=Dec[6,4]
			Else
				Hmfap = oLib.CR_fFormataValor(mRst.Fields("fap").Value) '-> #fap:=Dec[6,4]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("aliqRatAjustada").Value) Then
				HmaliqRatAjustada = 0 '-> #aliqRatAjustada:=Dec[6,4]
			Else
				HmaliqRatAjustada = oLib.CR_fFormataValor(mRst.Fields("aliqRatAjustada").Value) '-> #aliqRatAjustada:=Dec[6,4]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("nroRecibo").Value) Then
				HmnroRecibo = "" '-> $nroRecibo:=Char[40]
			Else
				HmnroRecibo = mRst.Fields("nroRecibo").Value '-> $nroRecibo:=Char[40]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("dtIniNovaValidadeAlt").Value) Then
				HmdtIniNovaValidadeAlt = "" '-> @dtIniNovaValidadeAlt:=Char[8]
			Else
				HmdtIniNovaValidadeAlt = mRst.Fields("dtIniNovaValidadeAlt").Value '-> @dtIniNovaValidadeAlt:=Char[8]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("dtFimNovaValidadeAlt").Value) Then
				HmdtFimNovaValidadeAlt = "" '-> @dtFimNovaValidadeAlt:=Char[8]
			Else
				HmdtFimNovaValidadeAlt = mRst.Fields("dtFimNovaValidadeAlt").Value '-> @dtFimNovaValidadeAlt:=Char[8]
			End If
			If VB6VariantMethods.IsNull6(mRst.Fields("ChaveAlteracao").Value) Then
				HmChaveAlteracao = "" '-> $ChaveAlteracao:=Char[100]
			Else
				HmChaveAlteracao = mRst.Fields("ChaveAlteracao").Value '-> $ChaveAlteracao:=Char[100]
			End If
		End If
		
BuscaChave_Exit: 
		
		' The local result set is released without an explicit Close.
		mRst = Nothing
		Exit Function
		
BuscaChave_Error: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: " & "BuscaChaveHistorico", 0)
		Resume BuscaChave_Exit
		Resume
		
	End Function
	
	''' <summary>
	''' Loads the rows whose idEvento equals the current field, in ascending idEvento order, copying
	''' the first into the fields; its messages are labelled MontaSet.
	''' </summary>
	Public Sub MontaSetID()
		
		
		On Error GoTo MontaSet_Error
		
		Dim pWhere As String
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(eEnum.CR_ADO_CONEXAO_INATIVA, "", vbCritical, "Método: " & "MontaSet", 1)
			mRetorno = eRet.Erro
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(eEnum.CR_TIPO_BANCO_NAO_SETADO, "", vbCritical, "Método: " & "MontaSet", 1)
			mRetorno = eRet.Erro
			Exit Sub
		End If
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		pWhere = "SELECT * FROM ESO_S1080_TAB_OPERPORTUARIO"
		' Only idEvento is filtered, so rows from any date, company or branch can match.
		pWhere = pWhere & " WHERE Idevento =$[" & midEvento & "]"
		pWhere = pWhere & " Order By Idevento ASC"
		
		With oSQL
			
			If .CR_Traduz(pWhere, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(eEnum.CR_ADO_FALHA_EXECUCAO, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: " & "MontaSet", 0)
				mRetorno = eRet.Erro
				Exit Sub
			End If
			
		End With
		
		' No match sets mChaveExiste True and leaves mBuscaChave at its old value, so Salva's
		' outcome depends on whatever lookup ran before.
		If mDset.EOF Then
			mChaveExiste = True
			mRetorno = eRet.NaoExiste
			Exit Sub
		End If
		' A match sets mChaveExiste False and mBuscaChave True, so a following Salva accepts only
		' DML_INSERT and rejects any other mode with CR_ADO_CHAVE_NAO_EXISTE.
		mChaveExiste = False
		mBuscaChave = True
		
		Call sMoveDados()
		
MontaSet_Exit: 
		
		Exit Sub
		
MontaSet_Error: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: " & "MontaSet", 0)
		mRetorno = eRet.Erro
		Resume MontaSet_Exit
		
	End Sub
	
	''' <summary>
	''' Private fields (class-level Dim) that mirror the columns of the last exported row found by
	''' BuscaChaveHistorico; BuscaRegHistorico reads back only the date, time, company, branch and
	''' operation from them.
	''' </summary>
	Dim HmDataGeracao As Object '-> @DataGeracao:=Date/Time
	Dim HmHoraGeracao As String = "" '-> $HoraGeracao:=Char[8]
	Dim HmCodEmpresa As String = "" '-> $CodEmpresa:=Char[20]
	Dim HmNroFilial As Short '-> %NroFilial:=Int
	Dim HmIdentOperPortuario As String = "" '-> $IdentOperPortuario:=Char[20]
	Dim HmOperacao As String = "" '-> $Operacao:=Char[1]
	Dim HmIndExportacao As String = "" '-> $IndExportacao:=Char[1]
	Dim HmExportado As String = "" '-> $Exportado:=Char[1]
	Dim HmEvento As String = "" '-> $Evento:=Char[15]
	Dim Hmversao As String = "" '-> $versao:=Char[15]
	Dim HmidEvento As String = "" '-> $idEvento:=Char[15]
	Dim HmtpAmb As Short '-> %tpAmb:=Int
	Dim HmprocEmi As Short '-> %procEmi:=Int
	Dim HmindSegmento As Short '-> %indSegmento:=Int
	Dim HmverProc As String = "" '-> $verProc:=Char[12]
	Dim HmtpInscricao As Short '-> %tpInscricao:=Int
	Dim HmnrInscricao As String = "" '-> $nrInscricao:=Char[14]
	Dim HmdtIniValidade As Object '-> @dtIniValidade:=Char[8]
	Dim HmdtFimValidade As Object '-> @dtFimValidade:=Char[8]
	Dim HmnrInscOperPortuario As String = "" '-> $nrInscOperPortuario:=Char[14]
	Dim HmCodGPS As Short '-> %CodGPS:=Int
	Dim HmDenominacaoGPS As String = "" '-> $DenominacaoGPS:=Char[40]
	Dim HmaliqRat As Short '-> %aliqRat:=Int
	Dim Hmfap As Double '-> #fap:=Dec[6,4]
	Dim HmaliqRatAjustada As Double '-> #aliqRatAjustada:=Dec[6,4]
	Dim HmdtIniNovaValidadeAlt As Object '-> @dtIniNovaValidadeAlt:=Char[8]
	Dim HmdtFimNovaValidadeAlt As Object '-> @dtFimNovaValidadeAlt:=Char[8]
	Dim HmChaveAlteracao As String = "" '-> $ChaveAlteracao:=Char[100]
	Dim HmnroRecibo As String = "" '-> $nroRecibo:=Char[40]
	
	''' <summary>
	''' Runs the empty Class_Initialize_VB6, so a new instance starts with no connection and the
	''' database kind at -1.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the cleanup once through the overload below and stops the finalizer, since the cleanup
	''' already ran.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		System.GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The disposing flag is ignored, and each call runs Class_Terminate_VB6 again; those steps
	''' ignore errors, so repeat calls only repeat the release.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
