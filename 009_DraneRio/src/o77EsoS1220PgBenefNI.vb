' Keeps one row of table ESO_S1220_PAGTO_BENEF_NI in private fields and moves it to and from the
' database through an ADODB connection that the caller supplies. MontaSet, BuscaChave and
' VerifExistenciaRecAnterior refuse to run while the connection is Nothing or the bank type still
' holds its initial -1, so a caller sets BDConexao and BDClasse first. MontaSet opens a working
' recordset and sMoveDados copies its current row into the fields; LeProximo then advances through
' the remaining rows. BuscaChave must run before Salva, which chooses INSERT or UPDATE from its
' result, and Exclui deletes by key. Each statement is written with markers and passed to
' oSQL.CR_Traduz, and the translated CR_SQLGerado text is what executes; Retorno holds 0 on
' success, 1 when there is no row and 2 on error.
Option Strict Off
Option Explicit On

Imports VBLibrary

''' <summary>
''' Implements IDisposable so that Dispose closes the working recordset and drops the connection
''' reference held by this object.
''' </summary>
Friend Class o77EsoS1220PgBenefNI
	Implements IDisposable
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' Classe.........: o77EsoS1220PgBenefNI
	' Objetivo........: Proprieades e Metodos do Cadastro de Pagament po Beneficiario sem Gera S1220
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Const ctObj As String = "o77EsoS1220PgBenefNI"

	' Propriedades Internas do OBJETO
	Private mChaveExiste As Boolean ' Indica se a chave foi encontrada no banco de dados
	''' <summary>
	''' mBuscaChave becomes True only after BuscaChave completes its query, and a failed search
	''' resets it. Salva stops with error 1024 while it is False and uses mChaveExiste to choose
	''' between insert and update.
	''' </summary>
	Private mBuscaChave As Boolean ' Indica se o método BuscaChave foi executado
	''' <summary>
	''' Supplied by the caller through BDConexao and never opened or closed here;
	''' Class_Terminate_VB6 only releases the reference.
	''' </summary>
	Private mCnx As ADODB.Connection ' Conexão com o banco de dados a ser utilizado
	''' <summary>
	''' Working recordset opened by MontaSet and walked by LeProximo; sMoveDados reads its current
	''' row into the fields below.
	''' </summary>
	Private mDset As ADODB.Recordset ' Objeto dataset de trabalho
	''' <summary>
	''' Set to 0 after success, 1 when there is no row to load and 2 after any error; BuscaChave and
	''' VerifExistenciaRecAnterior leave it unchanged.
	''' </summary>
	Private mRetorno As Short ' Retorno de método
	''' <summary>
	''' When True, MontaSet filters only by HoraGeracao, CodEmpresa and Competencia and can return
	''' many rows. When False, it also filters by NroFilial and DtPgto. Setting BDConexao forces it
	''' back to True.
	''' </summary>
	Private mTotalSet As Boolean ' Indica se o set é total
	Private mOrdemSet As Short ' Indica a ordem do set (se total)
	''' <summary>
	''' Starts at -1, which MontaSet, BuscaChave and VerifExistenciaRecAnterior treat as not
	''' configured and report with error 1020; BDClasse sets it.
	''' </summary>
	Private mTipoBanco As Short

	' Propriedades MEMO 
	Private mDataGeracao As String
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mNroFilial As Short
	Private mIndExportacao As String
	Private mExportado As String
	Private mEvento As String
	Private mversao As String
	Private midEvento As String
	Private mindRetificacao As Short
	Private mnrRecibo As String
	Private mindApuracao As Short
	Private mperApuracao As String
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String
	Private mtpInscricao As Short
	Private mnrInscricao As String
	Private mdtPgto As String
	Private mperRef As String
	Private mvlrLiq As Double
	Private mvlrReaj As Double
	Private mvlrIRRF As Double
	Private mnrReciboRetorno As String

	''' <summary>
	''' The properties below only read and write the matching private fields, with no checks. Their
	''' values are what Salva writes and what sMoveDados fills from the current recordset row.
	''' </summary>
	Public Property DataGeracao() As String
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As String)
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

	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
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

	Public Property indRetificacao() As Short
		Get
			indRetificacao = mindRetificacao
		End Get
		Set(ByVal Value As Short)
			mindRetificacao = Value
		End Set
	End Property

	Public Property nrRecibo() As String
		Get
			nrRecibo = mnrRecibo
		End Get
		Set(ByVal Value As String)
			mnrRecibo = Value
		End Set
	End Property

	''' <summary>
	''' Looks for the most recent row of the current CodEmpresa and NroFilial that has Exportado = S
	''' and indRetificacao = 1, newest by DataGeracao and then HoraGeracao, and returns its
	''' nrReciboRetorno through the ByRef argument. The function returns True when such a row
	''' exists. With no row, a translation failure or a runtime error it returns False, and the
	''' argument is left empty.
	''' </summary>
	Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
		On Error GoTo ErrorHandler
		Dim lsSql As String
		Dim lRst As ADODB.Recordset

		lsSql = ""

		' Both guards exit before the ByRef argument is cleared, so the caller's value survives
		' and the function returns its default False.
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		ElseIf mTipoBanco = -1 Then 
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If

		pnrReciboRetorno = ""

		lsSql = "SELECT * FROM ESO_S1220_PAGTO_BENEF_NI"
		lsSql = lsSql & " WHERE "
		lsSql = lsSql & " CodEmpresa =$[" & mCodEmpresa & "]"
		lsSql = lsSql & " AND NroFilial = %" & CStr(mNroFilial)
		lsSql = lsSql & " AND Exportado = $[S]"
		lsSql = lsSql & " AND indRetificacao = %1"
		' Descending order puts the newest generation first, so only the first row read below
		' matters; when DataGeracao is equal, HoraGeracao breaks the tie.
		lsSql = lsSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

		If oSQL.CR_Traduz(lsSql, False) Then
			lRst = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
			GoTo L1
		End If

		If Not lRst.EOF Then
			' Concatenating with "" turns a database Null into an empty string instead of raising
			' a conversion error.
			pnrReciboRetorno = "" & lRst.Fields("nrReciboRetorno").Value
			VerifExistenciaRecAnterior = True
		Else
			pnrReciboRetorno = ""
			VerifExistenciaRecAnterior = False
		End If

L1: 
		lRst = Nothing

		Exit Function
' Any runtime error is reported and the function returns False. Execution resumes at L1 so the
' recordset reference is still released.
ErrorHandler: 
		Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
		VerifExistenciaRecAnterior = False
		Resume L1
	End Function

	Public Property indApuracao() As Short
		Get
			indApuracao = mindApuracao
		End Get
		Set(ByVal Value As Short)
			mindApuracao = Value
		End Set
	End Property

	Public Property perApuracao() As String
		Get
			perApuracao = mperApuracao
		End Get
		Set(ByVal Value As String)
			mperApuracao = Value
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

	Public Property dtPgto() As String
		Get
			dtPgto = mdtPgto
		End Get
		Set(ByVal Value As String)
			mdtPgto = Value
		End Set
	End Property

	Public Property perRef() As String
		Get
			perRef = mperRef
		End Get
		Set(ByVal Value As String)
			mperRef = Value
		End Set
	End Property

	Public Property vlrLiq() As Double
		Get
			vlrLiq = mvlrLiq
		End Get
		Set(ByVal Value As Double)
			mvlrLiq = Value
		End Set
	End Property

	Public Property vlrReaj() As Double
		Get
			vlrReaj = mvlrReaj
		End Get
		Set(ByVal Value As Double)
			mvlrReaj = Value
		End Set
	End Property

	Public Property vlrIRRF() As Double
		Get
			vlrIRRF = mvlrIRRF
		End Get
		Set(ByVal Value As Double)
			mvlrIRRF = Value
		End Set
	End Property

	Public Property nrReciboRetorno() As String
		Get
			nrReciboRetorno = mnrReciboRetorno
		End Get
		Set(ByVal Value As String)
			mnrReciboRetorno = Value
		End Set
	End Property

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' Objetivo.......:  Definir a Conexao a ser utilizada pelo objeto : READ/WRITE
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' The new Connection created first is replaced at once by the object passed in, so
			' mCnx holds the caller's connection; nothing is opened here.
			mCnx = New ADODB.Connection
			mCnx = Value
			' Resets the set mode to total each time a connection is assigned. A caller who wants
			' the narrower MontaSet filter must set TotalSet to False after BDConexao, not before.
			mTotalSet = True
		End Set
	End Property

	' Objetivo.......:  Retorna o status do último método executado. Qquer método que não seja leitura atualiza o retorno
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	''' <summary>
	''' Write-only switch read by MontaSet; see mTotalSet for how it changes the filter.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property

	''' <summary>
	''' Stores the bank type; any value other than -1 lets the guarded query methods run.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property

	Public WriteOnly Property OrdemSet() As Short
		' Objetivo.......:  Definir Ordem de montagem do SET
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property

	''' <summary>
	''' Opens the working recordset for the current HoraGeracao, CodEmpresa and Competencia,
	''' narrowed to NroFilial and DtPgto when TotalSet is False, and loads the first row into the
	''' fields through sMoveDados. Retorno is 2 on missing configuration, translation failure or
	''' runtime error, 1 when no row matches, and 0 once a row is loaded; LeProximo then reads the
	''' rest.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo ErrorHandler
		Dim lsSql As String

		lsSql = ""

		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		ElseIf mTipoBanco = -1 Then 
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' The previous working recordset is closed and dropped first, so a repeated call does not
		' leave the old one open.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset

		lsSql = "SELECT * FROM ESO_S1220_PAGTO_BENEF_NI"
		lsSql = lsSql & " WHERE "
		lsSql = lsSql & " HoraGeracao =$[" & mHoraGeracao & "]"
		lsSql = lsSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lsSql = lsSql & " AND Competencia = %" & CStr(mCompetencia)
		' Example with TotalSet False and NroFilial 3: the text gains " AND NroFilial = %3 AND
		' DtPgto = @" followed by the payment date string, so only rows with that one payment date
		' are returned.
		If Not mTotalSet Then 
			lsSql = lsSql & " AND NroFilial = %" & CStr(mNroFilial)
			lsSql = lsSql & " AND DtPgto = @" & mdtPgto
		End If
		' Rows come back in payment date order, which is the order LeProximo walks them.
		lsSql = lsSql & " ORDER BY DtPgto ASC"

		If oSQL.CR_Traduz(lsSql, False) Then
			mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If

		' When no rows match, Retorno is 1 and the fields keep their previous values, since
		' sMoveDados is not called.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		' sMoveDados sets Retorno to 0 on success, or to 2 if a field cannot be read.
		Call sMoveDados()
		Exit Sub

ErrorHandler: 
		Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Runs the key lookup by HoraGeracao, CodEmpresa, Competencia, NroFilial and dtpgto, and
	''' records both that the lookup ran and whether a row was found, which Salva needs. Returns
	''' True only when a matching row exists. A missing configuration, translation failure or
	''' runtime error returns False and leaves mBuscaChave False.
	''' </summary>
	Public Function BuscaChave() As Boolean

		' Objetivo.......:  Verificar se a chave primaria existe
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		On Error GoTo ErrorHandler

		Dim lsSql As String
		Dim lRst As ADODB.Recordset
		lsSql = ""

		' Cleared first, so that any early exit leaves Salva blocked until a lookup succeeds.
		mBuscaChave = False
		BuscaChave = False

		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		ElseIf mTipoBanco = -1 Then 
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		' Pesquisa Incondicional de Existencia do Registro

		lsSql = "SELECT * FROM ESO_S1220_PAGTO_BENEF_NI"
		lsSql = lsSql & " WHERE "
		lsSql = lsSql & " HoraGeracao =$[" & mHoraGeracao & "]"
		lsSql = lsSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lsSql = lsSql & " AND Competencia = %" & CStr(mCompetencia)
		lsSql = lsSql & " AND NroFilial = %" & CStr(mNroFilial)
		lsSql = lsSql & " AND dtpgto = @" & mdtPgto

		If oSQL.CR_Traduz(lsSql, False) Then
			lRst = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
			GoTo L1
		End If

		If lRst.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If

		' Reached only after the query has run, whether or not a row matched; the
		' translation-failure path jumps past it.
		mBuscaChave = True

L1: 
		' The lookup recordset is closed on every path that reaches L1, including after an error.
		FechaRecordset(lRst)
		lRst = Nothing

		Exit Function
ErrorHandler: 
		Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume L1
	End Function

	''' <summary>
	''' Writes the current fields using the outcome of the last BuscaChave: pModo 1 inserts a new
	''' row and any other value updates an existing one. Key not found with pModo 1 gives liChave 1
	''' and an INSERT; key found with pModo 2 gives liChave 0 and an UPDATE. Key found with pModo 1
	''' fails with error 15, and key not found with pModo 2 fails with error 45; each failure sets
	''' Retorno to 2.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo ErrorHandler

		Dim liChave As Short
		Dim lsSql As String
		' Verificar a chave primaria
		lsSql = ""

		' Determina modo de gravação
		If Not mBuscaChave Then
			' Without a prior BuscaChave there is no basis for choosing between insert and update,
			' so the call stops with error 1024.
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		ElseIf mChaveExiste Then 
			If pModo = 1 Then
				Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else ' modo alterar
				liChave = 0
			End If
		ElseIf (pModo = 1) Then 
			liChave = 1
		Else 
			Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
' Target of the retry in the error handler. The mode chosen above is kept, so a retry rebuilds and
' reruns the same kind of statement.
L1: 
		' INCLUI Geracao
		If liChave = 1 Then
			lsSql = "INSERT INTO ESO_S1220_PAGTO_BENEF_NI("
			lsSql = lsSql & "DataGeracao,"
			lsSql = lsSql & "HoraGeracao,"
			lsSql = lsSql & "CodEmpresa,"
			lsSql = lsSql & "Competencia,"
			lsSql = lsSql & "NroFilial,"
			lsSql = lsSql & "IndExportacao,"
			lsSql = lsSql & "Exportado,"
			lsSql = lsSql & "Evento,"
			lsSql = lsSql & "versao,"
			lsSql = lsSql & "idEvento,"
			lsSql = lsSql & "indRetificacao,"
			lsSql = lsSql & "nrRecibo,"
			lsSql = lsSql & "indApuracao,"
			lsSql = lsSql & "perApuracao,"
			lsSql = lsSql & "tpAmb,"
			lsSql = lsSql & "procEmi,"
			lsSql = lsSql & "verProc,"
			lsSql = lsSql & "tpInscricao,"
			lsSql = lsSql & "nrInscricao,"
			lsSql = lsSql & "dtPgto,"
			lsSql = lsSql & "perRef,"
			lsSql = lsSql & "vlrLiq,"
			lsSql = lsSql & "vlrReaj,"
			lsSql = lsSql & "vlrIRRF,"
			lsSql = lsSql & "nrReciboRetorno)"
			lsSql = lsSql & " VALUES ("
			' A blank or whitespace-only generation date is stored as NULL rather than passed as a
			' date marker.
			If Trim(mDataGeracao) = "" Then
				lsSql = lsSql & "NULL,"
			Else
				lsSql = lsSql & "@" & mDataGeracao & ","
			End If
			' Markers follow the field type throughout: strings go inside $[...], Short and
			' Integer values follow %, date strings follow @ and Double values follow #.
			' oSQL.CR_Traduz turns them into the final SQL.
			lsSql = lsSql & "$[" & mHoraGeracao & "],"
			lsSql = lsSql & "$[" & mCodEmpresa & "],"
			lsSql = lsSql & "%" & CStr(mCompetencia) & ","
			lsSql = lsSql & "%" & CStr(mNroFilial) & ","
			lsSql = lsSql & "$[" & mIndExportacao & "],"
			lsSql = lsSql & "$[" & mExportado & "],"
			lsSql = lsSql & "$[" & mEvento & "],"
			lsSql = lsSql & "$[" & mversao & "],"
			lsSql = lsSql & "$[" & midEvento & "],"
			lsSql = lsSql & "%" & CStr(mindRetificacao) & ","
			lsSql = lsSql & "$[" & mnrRecibo & "],"
			lsSql = lsSql & "%" & CStr(mindApuracao) & ","
			lsSql = lsSql & "$[" & mperApuracao & "],"
			lsSql = lsSql & "%" & CStr(mtpAmb) & ","
			lsSql = lsSql & "%" & CStr(mprocEmi) & ","
			lsSql = lsSql & "$[" & mverProc & "],"
			lsSql = lsSql & "%" & CStr(mtpInscricao) & ","
			lsSql = lsSql & "$[" & mnrInscricao & "],"
			' Same rule as for DataGeracao: an empty payment date becomes NULL.
			If Trim(mdtPgto) = "" Then
				lsSql = lsSql & "NULL,"
			Else
				lsSql = lsSql & "@" & mdtPgto & ","
			End If
			lsSql = lsSql & "$[" & mperRef & "],"
			' CStr formats each Double using the current culture settings before CR_Traduz sees
			' it.
			lsSql = lsSql & "#" & CStr(mvlrLiq) & ","
			lsSql = lsSql & "#" & CStr(mvlrReaj) & ","
			lsSql = lsSql & "#" & CStr(mvlrIRRF) & ","
			lsSql = lsSql & "$[" & mnrReciboRetorno & "])"
		Else

			' Atualiza Geracao

			lsSql = "UPDATE ESO_S1220_PAGTO_BENEF_NI SET "

			' An update changes only these four columns; every other stored field keeps its value,
			' whatever the object holds.
			lsSql = lsSql & "IndExportacao =$[" & mIndExportacao & "],"
			lsSql = lsSql & "Exportado =$[" & mExportado & "],"
			lsSql = lsSql & "indRetificacao = %" & CStr(mindRetificacao) & ","
			lsSql = lsSql & "nrRecibo =$[" & mnrRecibo & "]"
			' The update matches rows on HoraGeracao, CodEmpresa, Competencia and NroFilial only,
			' so every row sharing those four values is changed.
			lsSql = lsSql & " WHERE "
			lsSql = lsSql & " HoraGeracao =$[" & mHoraGeracao & "]"
			lsSql = lsSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			lsSql = lsSql & " AND Competencia = %" & CStr(mCompetencia)
			lsSql = lsSql & " AND NroFilial = %" & CStr(mNroFilial)

		End If

		If oSQL.CR_Traduz(lsSql, False) Then
			Call mCnx.Execute(oSQL.CR_SQLGerado,  , ADODB.CommandTypeEnum.adCmdUnspecified)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If

		' Retorno de Metodo

		mRetorno = 0
' Shared exit for the error handler when no retry is requested.
L2: 
		Exit Sub
ErrorHandler: 
		' When the error report returns 4, the statement is rebuilt and executed again from L1;
		' any other answer ends the call with Retorno 2.
		If oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: Salva", 0) = 4 Then
			Resume L1
		End If
		mRetorno = 2
		Resume L2
	End Sub

	''' <summary>
	''' Copies every column of the recordset's current row into the matching field, turning database
	''' Nulls into an empty string or zero. Nothing is copied, and Retorno is 1, when the recordset
	''' is missing or at EOF. Retorno is 0 after a full copy and 2 if any field read fails; in that
	''' case the fields already copied keep their new values.
	''' </summary>
	Private Sub sMoveDados()

		On Error GoTo ErrorHandler

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		ElseIf mDset.EOF Then 
			mRetorno = 1
			Exit Sub
		Else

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
			If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
				mNroFilial = 0
			Else
				mNroFilial = mDset.Fields("NroFilial").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then
				mIndExportacao = ""
			Else
				mIndExportacao = mDset.Fields("IndExportacao").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then
				mExportado = ""
			Else
				mExportado = mDset.Fields("Exportado").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then
				mEvento = ""
			Else
				mEvento = mDset.Fields("Evento").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("versao").Value) Then
				mversao = ""
			Else
				mversao = mDset.Fields("versao").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then
				midEvento = ""
			Else
				midEvento = mDset.Fields("idEvento").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("indRetificacao").Value) Then
				mindRetificacao = 0
			Else
				mindRetificacao = mDset.Fields("indRetificacao").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("nrRecibo").Value) Then
				mnrRecibo = ""
			Else
				mnrRecibo = mDset.Fields("nrRecibo").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("indApuracao").Value) Then
				mindApuracao = 0
			Else
				mindApuracao = mDset.Fields("indApuracao").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("perApuracao").Value) Then
				mperApuracao = ""
			Else
				mperApuracao = mDset.Fields("perApuracao").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then
				mtpAmb = 0
			Else
				mtpAmb = mDset.Fields("tpAmb").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then
				mprocEmi = 0
			Else
				mprocEmi = mDset.Fields("procEmi").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then
				mverProc = ""
			Else
				mverProc = mDset.Fields("verProc").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then
				mtpInscricao = 0
			Else
				mtpInscricao = mDset.Fields("tpInscricao").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then
				mnrInscricao = ""
			Else
				mnrInscricao = mDset.Fields("nrInscricao").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("dtPgto").Value) Then
				mdtPgto = ""
			Else
				mdtPgto = mDset.Fields("dtPgto").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("perRef").Value) Then
				mperRef = ""
			Else
				mperRef = mDset.Fields("perRef").Value
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("vlrLiq").Value) Then
				mvlrLiq = 0
			Else
				' Monetary columns are converted to text and passed through oLib.CR_fFormataValor
				' before being stored as Double.
				mvlrLiq = oLib.CR_fFormataValor(CStr(mDset.Fields("vlrLiq").Value))
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("vlrReaj").Value) Then
				mvlrReaj = 0
			Else
				mvlrReaj = oLib.CR_fFormataValor(CStr(mDset.Fields("vlrReaj").Value))
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("vlrIRRF").Value) Then
				mvlrIRRF = 0
			Else
				mvlrIRRF = oLib.CR_fFormataValor(CStr(mDset.Fields("vlrIRRF").Value))
			End If
			If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
				mnrReciboRetorno = ""
			Else
				mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
			End If
		End If

		mRetorno = 0
		Exit Sub
ErrorHandler: 
		Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Deletes the rows matching the current HoraGeracao, CodEmpresa, Competencia and NroFilial. It
	''' does not consult BuscaChave, and dtPgto is not part of the condition, so every payment date
	''' under those four values is removed. Retorno is 0 after execution and 2 on translation
	''' failure or runtime error.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo ErrorHandler

		Dim lsSql As String

		lsSql = ""
		lsSql = "DELETE FROM ESO_S1220_PAGTO_BENEF_NI"
		lsSql = lsSql & " WHERE "
		lsSql = lsSql & " HoraGeracao =$[" & mHoraGeracao & "]"
		lsSql = lsSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lsSql = lsSql & " AND Competencia = %" & CStr(mCompetencia)
		lsSql = lsSql & " AND NroFilial = %" & CStr(mNroFilial)

		If oSQL.CR_Traduz(lsSql, False) Then
			Call mCnx.Execute(oSQL.CR_SQLGerado,  , ADODB.CommandTypeEnum.adCmdUnspecified)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If

		mRetorno = 0
		Exit Sub
ErrorHandler: 
		Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Advances the working recordset and loads the new row; Retorno is 1 when there is no
	''' recordset or the end has been passed. Under On Error Resume Next, a failing MoveNext does
	''' not stop the call, which goes on to test EOF.
	''' </summary>
	Public Sub LeProximo()
		' Objetivo.......: Ler proximo registro para objetos Set total
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		Else
			Call mDset.MoveNext()
			If mDset.EOF Then
				mRetorno = 1
				Exit Sub
			Else
				Call sMoveDados()
			End If
		End If
	End Sub

	''' <summary>
	''' Empty; the constructor calls it as its last step.
	''' </summary>
	Private Sub Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Runs from Dispose. On Error Resume Next lets the references be released even if closing the
	''' recordset fails.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		' Destroys the new instance and releases resources.
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		' Fecha o dataset caso tenha sido aberto
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub

	''' <summary>
	''' Sets the state the other methods test: no connection or recordset, no key lookup yet, and -1
	''' as bank type so the guarded query methods refuse until BDClasse is set. Most text fields
	''' start as empty strings, but DataGeracao and dtPgto are not assigned here.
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
		mIndExportacao = ""
		mExportado = ""
		mEvento = ""
		mversao = ""
		midEvento = ""
		mnrRecibo = ""
		mperApuracao = ""
		mverProc = ""
		mnrInscricao = ""
		mperRef = ""
		mnrReciboRetorno = ""
		Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Dispose pattern: cleanup runs through Dispose(True), and finalization is then suppressed.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean).
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' Runs the terminate routine whether disposing is True or False.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
