' Reads and writes rows of table ESO_S1040_TAB_FUNCAOCC and holds one row at a time in private
' fields that are exposed as properties. Callers set BDConexao and BDClasse first, and the select
' methods refuse to run while either is missing. Each statement is written with @, $[ ] and %
' value markers and passed to CR77Lib.oSQL.CR_Traduz; only the generated CR_SQLGerado text is
' executed. MontaSet or MontaSetID opens a set, sMoveDados copies its current row into the fields,
' and LeProximo steps forward. BuscaChave must run before Salva, which inserts or updates
' according to what BuscaChave found.
Imports VBLibrary.VB6VariantMethods

Friend Class o77ESOS1040FuncaoCC
	Implements IDisposable
	
	Private Const ctObj As String = "o77EsoTabFuncaoCC"
	
	''' <summary>
	''' Set by BuscaChave to True when a row with the full six-part key exists, and also set by
	''' MontaSetID. Salva reads it to choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave has completed its query, or after MontaSetID has found a row.
	''' Salva refuses with error 1024 while it is False. BuscaChave clears it on entry, so a failed
	''' search blocks saving.
	''' </summary>
	Private mBuscaChave As Boolean
	
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Set opened by MontaSet or MontaSetID and walked by LeProximo. sMoveDados always reads the
	''' current row from here, and BuscaRegHistorico also uses it.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Outcome code: 0 means success, 1 means no row found or end of set, and 2 means an error that
	''' CR_ExibeErros has already shown.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet drops the CodGratificacao and Operacao conditions and returns every row
	''' for the generation date, time, company and branch. Assigning BDConexao turns it on, so
	''' TotalSet = False must be assigned after the connection.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	
	''' <summary>
	''' Stays -1 until BDClasse is assigned, and every select method checks it (error 1020). A value
	''' of 1 also skips the nroRecibo &lt;&gt; '@@' condition in BuscaChaveHistorico.
	''' </summary>
	Private mTipoBanco As Short
	
	''' <summary>
	''' Kept as Object, so a value read from the set keeps the type the provider returned. It is
	''' concatenated after the @ marker in every key condition.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mCodGratificacao As String
	Private mOperacao As String
	Private mIndExportacao As String
	Private mExportado As String
	Private mEvento As String
	Private mversao As String
	Private midEvento As String
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String
	Private mtpInscricao As Short
	Private mnrInscricao As String
	Private mdtIniValidade As String
	Private mdtFimValidade As String
	Private mdescFuncao As String
	Private mcodCBO As String
	Private mnroRecibo As String
	Private mdtIniNovaValidadeAlt As String
	Private mdtFimNovaValidadeAlt As String
	Private mChaveAlteracao As String
	'--------------------------------------------------------------
	'VARIÁVEIS PARA ARMAZENAR A CHAVE ALTERNATIVA HISTÓRICO
	'--------------------------------------------------------------
	Private HmDataGeracao As Object
	''' <summary>
	''' HmDataGeracao through HmOperacao form the key of the latest exported row.
	''' BuscaChaveHistorico fills them and BuscaRegHistorico reads them.
	''' </summary>
	Private HmHoraGeracao As String
	Private HmCodEmpresa As String
	Private HmNroFilial As Short
	Private HmCodGratificacao As String
	Private HmOperacao As String
	''' <summary>
	''' Filled together with HmDescFuncao from the same row. Here the column is converted with CInt,
	''' while sMoveDados keeps CodCBO as text.
	''' </summary>
	Private HmCodCBO As Integer
	Private HmDescFuncao As String
	
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	''' <summary>
	''' Loads the row whose full key matches the Hm fields left by BuscaChaveHistorico, so that
	''' method must run first. sMoveDados copies the row into the m fields, replacing the current
	''' key as well, so later Salva, Exclui or MontaSet calls act on that historical row. Returns
	''' True only when a row was found.
	''' </summary>
	Public Function BuscaRegHistorico() As Boolean
		On Error GoTo Trata_Erro
		Dim wSQL As String
		wSQL = ""
		' The same two guards open every select method: error 1002 for a missing connection and
		' error 1020 for an unset database type. Either one leaves the result False.
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaRegHistorico", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaRegHistorico", 1)
			Exit Function
		End If
		wSQL = "SELECT * FROM ESO_S1040_TAB_FUNCAOCC"
		wSQL = wSQL & " WHERE "
		wSQL = wSQL & " DataGeracao = @" & HmDataGeracao
		wSQL = wSQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
		wSQL = wSQL & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
		wSQL = wSQL & " AND NroFilial = %" & CStr(HmNroFilial)
		wSQL = wSQL & " AND CodGratificacao =$[" & HmCodGratificacao & "]"
		wSQL = wSQL & " AND Operacao =$[" & HmOperacao & "]"
		With CR77Lib.oSQL
			' If CR_Traduz cannot convert the marker syntax, its message and the text it produced
			' are shown and nothing is executed.
			If .CR_Traduz(wSQL, False) = True Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaRegHistorico", 0)
				GoTo SaiFunction
			End If
		End With
		' An empty result leaves the function False and the fields untouched.
		If mDset.EOF Then
		Else
			Call sMoveDados()
			BuscaRegHistorico = True
		End If
		
SaiFunction: 
		' Clearing mDset here also drops any set that MontaSet had opened, so a later LeProximo
		' reports Retorno 1.
		mDset = Nothing
		Exit Function
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaRegHistorico", 0)
		Resume SaiFunction
	End Function
	
	
	''' <summary>
	''' Finds the most recent row for the current company, branch and gratification code that has
	''' Operacao I, Exportado S, the current eSocial environment and a receipt number. Because the
	''' rows are sorted by DataGeracao and then HoraGeracao descending, the first row is the latest
	''' one, and only that row is read. Its key goes into the Hm fields for BuscaRegHistorico; the m
	''' fields are not changed.
	''' </summary>
	Public Function BuscaChaveHistorico() As Boolean
		On Error GoTo Trata_Erro
		Dim wSQL As String
		Dim wDset As ADODB.Recordset
		wSQL = ""
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChaveHistorico", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChaveHistorico", 1)
			Exit Function
		End If
		wSQL = "SELECT * FROM ESO_S1040_TAB_FUNCAOCC"
		wSQL = wSQL & " WHERE "
		wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
		wSQL = wSQL & " AND CodGratificacao =$[" & mCodGratificacao & "]"
		wSQL = wSQL & " AND Operacao = $[I]"
		wSQL = wSQL & " AND Exportado = $[S]"
		' The environment comes from CR77LibWS_eSocial.gTipoAmbAtualeSocial, not from mtpAmb, so
		' rows recorded under another environment are not matched.
		wSQL = wSQL & " AND tpAmb = %" & CStr(CR77LibWS_eSocial.gTipoAmbAtualeSocial)
		wSQL = wSQL & " AND nroRecibo Is not Null"
		' When mTipoBanco is 1, only the Is not Null test is applied to nroRecibo.
		If mTipoBanco <> 1 Then
			wSQL = wSQL & " AND nroRecibo <> $[@@] "
		End If
		wSQL = wSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
		
		'"@@" - validação - não temos nenhum recido iniciado com essa combinação de digitos
		With CR77Lib.oSQL
			If .CR_Traduz(wSQL, False) = True Then
				wDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChaveHistorico", 0)
				GoTo SaiFunction
			End If
		End With
		' The key fields are cleared before reading, so a miss leaves no key from an earlier
		' search behind. HmDescFuncao and HmCodCBO are not cleared and keep their previous values
		' on a miss.
		HmDataGeracao = ""
		HmHoraGeracao = ""
		HmCodEmpresa = ""
		HmNroFilial = 0
		HmCodGratificacao = ""
		HmOperacao = ""
		
		If Not wDset.EOF Then
			If IsNull6(wDset.Fields.Item("DataGeracao").Value) Then
				HmDataGeracao = ""
			Else
				HmDataGeracao = wDset.Fields.Item("DataGeracao").Value
			End If
			
			If IsNull6(wDset.Fields.Item("HoraGeracao").Value) Then
				HmHoraGeracao = ""
			Else
				HmHoraGeracao = CStr(wDset.Fields.Item("HoraGeracao").Value)
			End If
			If IsNull6(wDset.Fields.Item("CodEmpresa").Value) Then
				HmCodEmpresa = ""
			Else
				HmCodEmpresa = CStr(wDset.Fields.Item("CodEmpresa").Value)
			End If
			If IsNull6(wDset.Fields.Item("NroFilial").Value) Then
				HmNroFilial = 0
			Else
				HmNroFilial = CShort(wDset.Fields.Item("NroFilial").Value)
			End If
			If IsNull6(wDset.Fields.Item("CodGratificacao").Value) Then
				HmCodGratificacao = ""
			Else
				HmCodGratificacao = CStr(wDset.Fields.Item("CodGratificacao").Value)
			End If
			If IsNull6(wDset.Fields.Item("Operacao").Value) Then
				HmOperacao = ""
			Else
				HmOperacao = CStr(wDset.Fields.Item("Operacao").Value)
			End If
			
			If IsNull6(wDset.Fields.Item("descFuncao").Value) Then
				HmDescFuncao = ""
			Else
				HmDescFuncao = CStr(wDset.Fields.Item("descFuncao").Value)
			End If
			If IsNull6(wDset.Fields.Item("CodCBO").Value) Then
				HmCodCBO = 0
			Else
				HmCodCBO = CInt(wDset.Fields.Item("CodCBO").Value)
			End If
			BuscaChaveHistorico = True
			
			
		End If
		
' Reached on a hit, on a miss, after a translation failure and after run-time errors, so the local
' set goes through FechaRecordset on every path.
SaiFunction: 
		FechaRecordset(wDset)
		wDset = Nothing
		Exit Function
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChaveHistorico", 0)
		Resume SaiFunction
		Resume
	End Function
	
	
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
	Public Property CodGratificacao() As String
		Get
			CodGratificacao = mCodGratificacao
		End Get
		Set(ByVal Value As String)
			mCodGratificacao = Value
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
	Public Property dtIniValidade() As String
		Get
			dtIniValidade = mdtIniValidade
		End Get
		Set(ByVal Value As String)
			mdtIniValidade = Value
		End Set
	End Property
	Public Property dtFimValidade() As String
		Get
			dtFimValidade = mdtFimValidade
		End Get
		Set(ByVal Value As String)
			mdtFimValidade = Value
		End Set
	End Property
	Public Property descFuncao() As String
		Get
			descFuncao = mdescFuncao
		End Get
		Set(ByVal Value As String)
			mdescFuncao = Value
		End Set
	End Property
	Public Property CodCBO() As String
		Get
			CodCBO = mcodCBO
		End Get
		Set(ByVal Value As String)
			mcodCBO = Value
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
	Public Property dtIniNovaValidadeAlt() As String
		Get
			dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
		End Get
		Set(ByVal Value As String)
			mdtIniNovaValidadeAlt = Value
		End Set
	End Property
	Public Property dtFimNovaValidadeAlt() As String
		Get
			dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
		End Get
		Set(ByVal Value As String)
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
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Any TotalSet value given before this assignment is overwritten here.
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
	''' <summary>
	''' Identifies the database type in use. It must be assigned a value other than -1 before the
	''' select methods will run.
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
	''' Opens mDset with the rows of one generation (date, time, company and branch) and loads the
	''' first row into the fields. With TotalSet False it also filters on the current gratification
	''' code and operation, which narrows the set to one key. Retorno is 1 when nothing matches and
	''' 2 on any error; otherwise sMoveDados sets it. Continue with LeProximo to visit the remaining
	''' rows.
	''' </summary>
	Public Sub MontaSet()
		
		On Error GoTo Trata_Erro
		Dim wSQL As String
		
		wSQL = ""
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
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		wSQL = "SELECT * FROM ESO_S1040_TAB_FUNCAOCC"
		wSQL = wSQL & " WHERE "
		
		wSQL = wSQL & " DataGeracao = @" & mDataGeracao
		wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
		
		' gAbrirSomenteEvento is a one-shot global switch. When it is set and idEvento is filled,
		' the set is limited to that event and the switch is turned off. With an empty idEvento
		' the switch stays on for the next caller.
		If CR77LibWS_eSocial.gAbrirSomenteEvento = True And midEvento <> "" Then
			wSQL = wSQL & " AND Idevento =$[" & midEvento & "]"
			CR77LibWS_eSocial.gAbrirSomenteEvento = False
		End If
		If mTotalSet = False Then
			wSQL = wSQL & " AND CodGratificacao =$[" & mCodGratificacao & "]"
			wSQL = wSQL & " AND Operacao =$[" & mOperacao & "]"
		End If
		With CR77Lib.oSQL
			If .CR_Traduz(wSQL, False) = True Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
		
		Exit Sub
		
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Checks whether a row exists with the full six-part key (date, time, company, branch,
	''' gratification code and operation) and records the answer in mChaveExiste. mBuscaChave
	''' becomes True only when the query actually ran, which is what Salva requires. Connection,
	''' database type, translation or run-time failures leave it False and return False.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo Trata_Erro
		
		Dim wSQL As String
		
		wSQL = ""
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
		
		wSQL = "SELECT * FROM ESO_S1040_TAB_FUNCAOCC"
		wSQL = wSQL & " WHERE "
		
		wSQL = wSQL & " DataGeracao = @" & mDataGeracao
		wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
		wSQL = wSQL & " AND CodGratificacao =$[" & mCodGratificacao & "]"
		wSQL = wSQL & " AND Operacao =$[" & mOperacao & "]"
		
		Dim wDset As ADODB.Recordset
		With CR77Lib.oSQL
			If .CR_Traduz(wSQL, False) = True Then
				wDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo SaiFunction
			End If
		End With
		
		If wDset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		mBuscaChave = True
		
SaiFunction: 
		FechaRecordset(wDset)
		wDset = Nothing
		Exit Function
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume SaiFunction
	End Function
	
	
	' ** Salva
	Public Sub Salva(ByVal pModo As Short)
		
		' pModo 1 requests an insert and any other value requests an update. For example, if
		' BuscaChave found no row and pModo is 1, the result is an INSERT; if it found a row and
		' pModo is 2, the result is an UPDATE. A missing key with pModo other than 1 gives error
		' 45, an existing key with pModo 1 gives error 15, and both set Retorno 2.
		On Error GoTo Trata_Erro
		Dim wSQL As String
		wSQL = ""
		' Without a prior BuscaChave or a MontaSetID hit, mChaveExiste would not reflect the
		' current key, so saving is refused.
		If mBuscaChave = False Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		Dim wInsere As Short
		
		If mChaveExiste = False Then
			
			If pModo = 1 Then
				wInsere = 1
			Else
				Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				wInsere = 0
			End If
		End If
		
' Retry point: when the answer to CR_ExibeErros after a run-time error is 4, execution resumes
' here and the statement is rebuilt from the current fields and run again.
MontaComando: 
		If wInsere = 1 Then
			
			wSQL = "INSERT INTO ESO_S1040_TAB_FUNCAOCC("
			wSQL = wSQL & "DataGeracao,"
			wSQL = wSQL & "HoraGeracao,"
			wSQL = wSQL & "CodEmpresa,"
			wSQL = wSQL & "NroFilial,"
			wSQL = wSQL & "CodGratificacao,"
			wSQL = wSQL & "Operacao,"
			wSQL = wSQL & "IndExportacao,"
			wSQL = wSQL & "Exportado,"
			wSQL = wSQL & "Evento,"
			wSQL = wSQL & "versao,"
			wSQL = wSQL & "idEvento,"
			wSQL = wSQL & "tpAmb,"
			wSQL = wSQL & "procEmi,"
			wSQL = wSQL & "verProc,"
			wSQL = wSQL & "tpInscricao,"
			wSQL = wSQL & "nrInscricao,"
			wSQL = wSQL & "dtIniValidade,"
			wSQL = wSQL & "dtFimValidade,"
			wSQL = wSQL & "descFuncao,"
			wSQL = wSQL & "codCBO,"
			wSQL = wSQL & "nroRecibo,"
			wSQL = wSQL & "dtIniNovaValidadeAlt,"
			wSQL = wSQL & "dtFimNovaValidadeAlt,"
			wSQL = wSQL & "ChaveAlteracao)"
			
			wSQL = wSQL & " VALUES ("
			' A blank generation date is stored as NULL; any other value goes after the @ marker.
			If Trim(mDataGeracao) = "" Then
				wSQL = wSQL & "NULL,"
			Else
				wSQL = wSQL & "@" & mDataGeracao & ","
			End If
			wSQL = wSQL & "$[" & mHoraGeracao & "],"
			wSQL = wSQL & "$[" & mCodEmpresa & "],"
			wSQL = wSQL & "%" & CStr(mNroFilial) & ","
			wSQL = wSQL & "$[" & mCodGratificacao & "],"
			wSQL = wSQL & "$[" & mOperacao & "],"
			wSQL = wSQL & "$[" & mIndExportacao & "],"
			wSQL = wSQL & "$[" & mExportado & "],"
			wSQL = wSQL & "$[" & mEvento & "],"
			wSQL = wSQL & "$[" & mversao & "],"
			wSQL = wSQL & "$[" & midEvento & "],"
			wSQL = wSQL & "%" & CStr(mtpAmb) & ","
			wSQL = wSQL & "%" & CStr(mprocEmi) & ","
			wSQL = wSQL & "$[" & mverProc & "],"
			wSQL = wSQL & "%" & CStr(mtpInscricao) & ","
			wSQL = wSQL & "$[" & mnrInscricao & "],"
			wSQL = wSQL & "$[" & mdtIniValidade & "],"
			wSQL = wSQL & "$[" & mdtFimValidade & "],"
			wSQL = wSQL & "$[" & mdescFuncao & "],"
			wSQL = wSQL & "$[" & mcodCBO & "],"
			wSQL = wSQL & "$[" & mnroRecibo & "],"
			wSQL = wSQL & "$[" & mdtIniNovaValidadeAlt & "],"
			wSQL = wSQL & "$[" & mdtFimNovaValidadeAlt & "],"
			wSQL = wSQL & "$[" & mChaveAlteracao & "])"
		Else
			' The UPDATE rewrites every non-key column and matches the row by all six key columns,
			' which it never changes.
			wSQL = "UPDATE ESO_S1040_TAB_FUNCAOCC SET "
			wSQL = wSQL & "IndExportacao =$[" & mIndExportacao & "],"
			wSQL = wSQL & "Exportado =$[" & mExportado & "],"
			wSQL = wSQL & "Evento =$[" & mEvento & "],"
			wSQL = wSQL & "versao =$[" & mversao & "],"
			wSQL = wSQL & "idEvento =$[" & midEvento & "],"
			wSQL = wSQL & "tpAmb = %" & CStr(mtpAmb) & ","
			wSQL = wSQL & "procEmi = %" & CStr(mprocEmi) & ","
			wSQL = wSQL & "verProc =$[" & mverProc & "],"
			wSQL = wSQL & "tpInscricao = %" & CStr(mtpInscricao) & ","
			wSQL = wSQL & "nrInscricao =$[" & mnrInscricao & "],"
			wSQL = wSQL & "dtIniValidade =$[" & mdtIniValidade & "],"
			wSQL = wSQL & "dtFimValidade =$[" & mdtFimValidade & "],"
			wSQL = wSQL & "descFuncao =$[" & mdescFuncao & "],"
			wSQL = wSQL & "codCBO =$[" & mcodCBO & "],"
			wSQL = wSQL & "nroRecibo =$[" & mnroRecibo & "],"
			wSQL = wSQL & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
			wSQL = wSQL & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
			wSQL = wSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			wSQL = wSQL & " WHERE "
			
			wSQL = wSQL & " DataGeracao = @" & mDataGeracao
			wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
			wSQL = wSQL & " AND CodGratificacao =$[" & mCodGratificacao & "]"
			wSQL = wSQL & " AND Operacao =$[" & mOperacao & "]"
		End If
		With CR77Lib.oSQL
			If .CR_Traduz(wSQL, False) = True Then
				mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
SaiProc: 
		Exit Sub
Trata_Erro: 
		' Any answer other than 4 ends the call with Retorno 2 and nothing saved.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume MontaComando
		End If
		mRetorno = 2
		Resume SaiProc
	End Sub
	
	
	' ** MoveDados
	Private Sub sMoveDados()
		' Copies every column of the current row of mDset into the matching field, turning NULL
		' into an empty string or 0. Retorno becomes 0 after a full copy and 1 when there is no
		' set or it is at EOF. If a read fails midway, Retorno becomes 2 and the fields already
		' copied keep their new values.
		On Error GoTo Trata_Erro
		If mDset Is Nothing Then
			mRetorno = 1
		Else
			If mDset.EOF Then
				mRetorno = 1
			Else
				If IsNull6(mDset.Fields.Item("DataGeracao").Value) Then
					mDataGeracao = ""
				Else
					' The date is stored without CStr, so it keeps the type the provider returned.
					mDataGeracao = mDset.Fields.Item("DataGeracao").Value
				End If
				
				If IsNull6(mDset.Fields.Item("HoraGeracao").Value) Then
					mHoraGeracao = ""
				Else
					mHoraGeracao = CStr(mDset.Fields.Item("HoraGeracao").Value)
				End If
				If IsNull6(mDset.Fields.Item("CodEmpresa").Value) Then
					mCodEmpresa = ""
				Else
					mCodEmpresa = CStr(mDset.Fields.Item("CodEmpresa").Value)
				End If
				If IsNull6(mDset.Fields.Item("NroFilial").Value) Then
					mNroFilial = 0
				Else
					mNroFilial = CShort(mDset.Fields.Item("NroFilial").Value)
				End If
				If IsNull6(mDset.Fields.Item("CodGratificacao").Value) Then
					mCodGratificacao = ""
				Else
					mCodGratificacao = CStr(mDset.Fields.Item("CodGratificacao").Value)
				End If
				If IsNull6(mDset.Fields.Item("Operacao").Value) Then
					mOperacao = ""
				Else
					mOperacao = CStr(mDset.Fields.Item("Operacao").Value)
				End If
				If IsNull6(mDset.Fields.Item("IndExportacao").Value) Then
					mIndExportacao = ""
				Else
					mIndExportacao = CStr(mDset.Fields.Item("IndExportacao").Value)
				End If
				If IsNull6(mDset.Fields.Item("Exportado").Value) Then
					mExportado = ""
				Else
					mExportado = CStr(mDset.Fields.Item("Exportado").Value)
				End If
				If IsNull6(mDset.Fields.Item("Evento").Value) Then
					mEvento = ""
				Else
					mEvento = CStr(mDset.Fields.Item("Evento").Value)
				End If
				If IsNull6(mDset.Fields.Item("versao").Value) Then
					mversao = ""
				Else
					mversao = CStr(mDset.Fields.Item("versao").Value)
				End If
				If IsNull6(mDset.Fields.Item("idEvento").Value) Then
					midEvento = ""
				Else
					midEvento = CStr(mDset.Fields.Item("idEvento").Value)
				End If
				If IsNull6(mDset.Fields.Item("tpAmb").Value) Then
					mtpAmb = 0
				Else
					mtpAmb = CShort(mDset.Fields.Item("tpAmb").Value)
				End If
				If IsNull6(mDset.Fields.Item("procEmi").Value) Then
					mprocEmi = 0
				Else
					mprocEmi = CShort(mDset.Fields.Item("procEmi").Value)
				End If
				If IsNull6(mDset.Fields.Item("verProc").Value) Then
					mverProc = ""
				Else
					mverProc = CStr(mDset.Fields.Item("verProc").Value)
				End If
				If IsNull6(mDset.Fields.Item("tpInscricao").Value) Then
					mtpInscricao = 0
				Else
					mtpInscricao = CShort(mDset.Fields.Item("tpInscricao").Value)
				End If
				If IsNull6(mDset.Fields.Item("nrInscricao").Value) Then
					mnrInscricao = ""
				Else
					mnrInscricao = CStr(mDset.Fields.Item("nrInscricao").Value)
				End If
				If IsNull6(mDset.Fields.Item("dtIniValidade").Value) Then
					mdtIniValidade = ""
				Else
					mdtIniValidade = CStr(mDset.Fields.Item("dtIniValidade").Value)
				End If
				If IsNull6(mDset.Fields.Item("dtFimValidade").Value) Then
					mdtFimValidade = ""
				Else
					mdtFimValidade = CStr(mDset.Fields.Item("dtFimValidade").Value)
				End If
				If IsNull6(mDset.Fields.Item("descFuncao").Value) Then
					mdescFuncao = ""
				Else
					mdescFuncao = CStr(mDset.Fields.Item("descFuncao").Value)
				End If
				If IsNull6(mDset.Fields.Item("CodCBO").Value) Then
					mcodCBO = ""
				Else
					' CodCBO is kept as text here, while BuscaChaveHistorico converts the same
					' column with CInt.
					mcodCBO = CStr(mDset.Fields.Item("CodCBO").Value)
				End If
				If IsNull6(mDset.Fields.Item("nroRecibo").Value) Then
					mnroRecibo = ""
				Else
					mnroRecibo = CStr(mDset.Fields.Item("nroRecibo").Value)
				End If
				If IsNull6(mDset.Fields.Item("dtIniNovaValidadeAlt").Value) Then
					mdtIniNovaValidadeAlt = ""
				Else
					mdtIniNovaValidadeAlt = CStr(mDset.Fields.Item("dtIniNovaValidadeAlt").Value)
				End If
				If IsNull6(mDset.Fields.Item("dtFimNovaValidadeAlt").Value) Then
					mdtFimNovaValidadeAlt = ""
				Else
					mdtFimNovaValidadeAlt = CStr(mDset.Fields.Item("dtFimNovaValidadeAlt").Value)
				End If
				If IsNull6(mDset.Fields.Item("ChaveAlteracao").Value) Then
					mChaveAlteracao = ""
				Else
					mChaveAlteracao = CStr(mDset.Fields.Item("ChaveAlteracao").Value)
				End If
				
				mRetorno = 0
			End If
		End If
		Exit Sub
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Deletes every row of the current generation (date, time, company and branch) whatever its
	''' gratification code or operation, but the Exportado condition keeps rows marked S or E. For
	''' example, of three rows with Exportado NULL, N and S, the first two are removed. Retorno is 0
	''' even when no row matched. There is no connection check, so a missing connection surfaces as
	''' a run-time error and Retorno 2.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Trata_Erro
		Dim wSQL As String
		wSQL = "DELETE FROM ESO_S1040_TAB_FUNCAOCC"
		wSQL = wSQL & " WHERE "
		
		wSQL = wSQL & " DataGeracao = @" & mDataGeracao
		wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
		' revisão para só remover registros não exportados.
		wSQL = wSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		
		With CR77Lib.oSQL
			If .CR_Traduz(wSQL, False) = True Then
				mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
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
	
	
	
	''' <summary>
	''' Advances the set opened by MontaSet or MontaSetID and loads the next row; Retorno 1 marks
	''' the end. Because of On Error Resume Next, a failing MoveNext is not reported and the EOF
	''' test that follows decides the outcome.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
	End Sub
	
	
	
	
	Private Sub Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Closes the set and releases this object's references to it and the connection. Dispose calls this.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		' Errors are ignored so that the references are still dropped even if closing the set
		' fails.
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	''' <summary>
	''' Opens mDset with the rows carrying the current idEvento and loads the first one. A hit marks
	''' the search as done through mBuscaChave, so Salva can run without a BuscaChave call. With no
	''' row, Retorno is 1 and mChaveExiste becomes True, so a following Salva(1) is refused with
	''' error 15 if mBuscaChave was already True.
	''' </summary>
	Public Sub MontaSetID()
		
		On Error GoTo Trata_Erro
		Dim wSQL As String
		
		wSQL = ""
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
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		wSQL = "SELECT * FROM ESO_S1040_TAB_FUNCAOCC"
		
		
		wSQL = wSQL & " WHERE Idevento =$[" & midEvento & "]"
		wSQL = wSQL & " Order By Idevento ASC"
		
		With CR77Lib.oSQL
			If .CR_Traduz(wSQL, False) = True Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		If mDset.EOF Then
			mChaveExiste = True
			mRetorno = 1
		Else
			' False on purpose: the screens' collective save copies the found row as a new event with Salva(1).
			mChaveExiste = False
			mBuscaChave = True
			Call sMoveDados()
		End If
		
		Exit Sub
		
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub ' MontaSetID
	
	''' <summary>
	''' mTipoBanco starts at -1, so every select method refuses to run until BDClasse is assigned.
	''' The text fields other than the date start empty, so properties read before any load return
	''' empty strings.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1
		
		
		mHoraGeracao = "" 
		mCodEmpresa = "" 
		mCodGratificacao = "" 
		mOperacao = "" 
		mIndExportacao = "" 
		mExportado = "" 
		mEvento = "" 
		mversao = "" 
		midEvento = "" 
		mverProc = "" 
		mnrInscricao = "" 
		mdtIniValidade = "" 
		mdtFimValidade = "" 
		mdescFuncao = "" 
		mcodCBO = "" 
		mnroRecibo = "" 
		mdtIniNovaValidadeAlt = "" 
		mdtFimNovaValidadeAlt = "" 
		mChaveAlteracao = "" 
		
		HmHoraGeracao = "" 
		HmCodEmpresa = "" 
		HmCodGratificacao = "" 
		HmOperacao = "" 
		HmDescFuncao = "" 
		
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs Class_Terminate_VB6 through Dispose(True) and tells the garbage collector that no
	''' finalization is needed.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The disposing flag is not consulted, and the cleanup runs on every call.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Call Class_Terminate_VB6()
	End Sub
	
End Class
