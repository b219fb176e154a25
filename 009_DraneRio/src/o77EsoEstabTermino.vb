' Maps the ESO_ESTABIL_TERMINO table to an object whose public properties mirror its columns, and
' reads, lists, inserts, updates and deletes its rows over an ADO connection. Each statement is
' built as text with values wrapped in $[...], @ or % markers and passed to oSQL.CR_Traduz, and
' only its CR_SQLGerado result is executed. Errors go to oErr.CR_ExibeErros, and outcomes are
' reported through Retorno or a Boolean result rather than exceptions. Callers set BDConexao and
' BDClasse first. Then they either call MontaSet and LeProximo to walk rows, or call BuscaChave or
' BuscaChaveInteira before Salva. The same private fields receive rows through sMoveDados and feed
' every WHERE clause, so the key properties must be set before any lookup, save or delete.
Option Strict Off
Option Explicit On

Imports VBLibrary

Friend Class o77EsoEstabTermino
	Implements IDisposable
	
	Private Const ctObj As String = "o77EsoEstabTermino"
	
	'Propriedades Locais para Tratamento das Propriedades
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after a lookup query ran to completion, and Salva refuses to run while it is
	''' False, so a lookup must precede every save. A lookup that exits early or hits a runtime
	''' error leaves it False.
	''' </summary>
	Private mBuscaChave As Boolean
	
	'Objetos para acesso ao banco de dados
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Recordset of the last MontaSet query; LeProximo advances it and sMoveDados reads its current
	''' row. MontaSet closes and replaces it, and the termination routine closes it.
	''' </summary>
	Private mDset As ADODB.Recordset
	
	'Retorno
	Private mRetorno As Short
	
	'Parametros
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Database kind set through BDClasse. The constructor sets it to -1, and MontaSet, BuscaChave
	''' and BuscaChaveInteira stop with an error while it is still -1, so BDClasse must be assigned
	''' before them.
	''' </summary>
	Private mTipoBanco As Short
	
	'Propriedades locais
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mcpfTrab As String
	Private mnisTrab As String
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String
	''' <summary>
	''' The date-like fields are Object so they can hold either a date read from the database or an
	''' empty string. sMoveDados stores "" for a NULL column, and the INSERT in Salva turns a blank
	''' value back into NULL.
	''' </summary>
	Private mDtOcorrencia As Object
	Private mmatricula As String
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mDtInicioIntervGeracao As Object
	Private mDtFinalIntervGeracao As Object
	Private mDtGeracao As Object
	Private mIndExportacao As String
	Private mExportado As String
	Private mEvento As String
	Private mversao As String
	Private midEvento As String
	Private mindRetificacao As Short
	Private mnrRecibo As String
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mindSegmento As Short
	Private mverProc As String
	Private mtpInscricao As Short
	Private mnrInscricao As String
	Private mnomeTrab As String
	Private mdtFimEstabilidade As Object
	Private mcodMotivoEstabilidade As Short
	Private mobservacao1 As String
	Private mobservacao2 As String
	Private mobservacao3 As String
	Private mobservacao4 As String
	Private mChaveAlteracao As String
	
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
	Public Property DtOcorrencia() As Object
		Get
			DtOcorrencia = mDtOcorrencia
		End Get
		Set(ByVal Value As Object)
			mDtOcorrencia = Value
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
	Public Property ESTipoCategoria() As Short
		Get
			ESTipoCategoria = mESTipoCategoria
		End Get
		Set(ByVal Value As Short)
			mESTipoCategoria = Value
		End Set
	End Property
	Public Property ESTipoVinculo() As Short
		Get
			ESTipoVinculo = mESTipoVinculo
		End Get
		Set(ByVal Value As Short)
			mESTipoVinculo = Value
		End Set
	End Property
	Public Property DtInicioIntervGeracao() As Object
		Get
			DtInicioIntervGeracao = mDtInicioIntervGeracao
		End Get
		Set(ByVal Value As Object)
			mDtInicioIntervGeracao = Value
		End Set
	End Property
	Public Property DtFinalIntervGeracao() As Object
		Get
			DtFinalIntervGeracao = mDtFinalIntervGeracao
		End Get
		Set(ByVal Value As Object)
			mDtFinalIntervGeracao = Value
		End Set
	End Property
	Public Property DtGeracao() As Object
		Get
			DtGeracao = mDtGeracao
		End Get
		Set(ByVal Value As Object)
			mDtGeracao = Value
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
	Public Property nomeTrab() As String
		Get
			nomeTrab = mnomeTrab
		End Get
		Set(ByVal Value As String)
			mnomeTrab = Value
		End Set
	End Property
	Public Property dtFimEstabilidade() As Object
		Get
			dtFimEstabilidade = mdtFimEstabilidade
		End Get
		Set(ByVal Value As Object)
			mdtFimEstabilidade = Value
		End Set
	End Property
	Public Property codMotivoEstabilidade() As Short
		Get
			codMotivoEstabilidade = mcodMotivoEstabilidade
		End Get
		Set(ByVal Value As Short)
			mcodMotivoEstabilidade = Value
		End Set
	End Property
	Public Property Observacao1() As String
		Get
			Observacao1 = mobservacao1
		End Get
		Set(ByVal Value As String)
			mobservacao1 = Value
		End Set
	End Property
	Public Property Observacao2() As String
		Get
			Observacao2 = mobservacao2
		End Get
		Set(ByVal Value As String)
			mobservacao2 = Value
		End Set
	End Property
	Public Property Observacao3() As String
		Get
			Observacao3 = mobservacao3
		End Get
		Set(ByVal Value As String)
			mobservacao3 = Value
		End Set
	End Property
	Public Property observacao4() As String
		Get
			observacao4 = mobservacao4
		End Get
		Set(ByVal Value As String)
			mobservacao4 = Value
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
	
	''' <summary>
	''' Assigning a connection also sets mTotalSet to True, which switches MontaSet into listing
	''' mode. To fetch a single row, set TotalSet to False after this property, not before.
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
	''' Outcome of the last MontaSet, LeProximo, Salva, Exclui or ExcluiVinc call: 0 for success, 1
	''' when no row was found or the end was reached, 2 after an error. The two lookups report
	''' through their Boolean result instead and leave it unchanged.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	''' <summary>
	''' Chooses the MontaSet mode: True lists every row of one generation for a company, False
	''' narrows to the row matching the full seven-column key.
	''' </summary>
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
	''' Opens a recordset and loads its first row into the fields. With mTotalSet True, only
	''' DataGeracao, HoraGeracao and CodEmpresa filter the rows, which come ordered by NroFilial,
	''' nomeTrab, dtFimEstabilidade and codMotivoEstabilidade, ready for LeProximo. With it False,
	''' the other four key columns are added to the filter. Retorno is 1 when nothing matches;
	''' otherwise sMoveDados sets it to 0 or 2.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo TrataErro
		
		Dim lSQL As String
		
		If mCnx Is Nothing Then
			' A missing connection or unset database kind gives Retorno 2 before the current
			' recordset is touched, so a previous MontaSet result stays open for LeProximo.
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' The previous recordset is closed before a new one is created, so LeProximo only ever
		' walks the rows of the latest query.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		lSQL = "SELECT * FROM ESO_ESTABIL_TERMINO"
		lSQL = lSQL & " WHERE "
		' Dates are prefixed with @, strings wrapped in $[ ] and numbers prefixed with %. The same
		' markers appear in every statement of the class, and the marked text always goes to
		' CR_Traduz rather than straight to the connection.
		lSQL = lSQL & " DataGeracao = @" & mDataGeracao
		lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' Example: with TotalSet True the WHERE ends after CodEmpresa and an ORDER BY follows;
		' with TotalSet False four more AND conditions follow and no ORDER BY is added.
		If Not mTotalSet Then
			lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
			lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			lSQL = lSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
			lSQL = lSQL & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)
		Else 
			lSQL = lSQL & " Order By NroFilial, nomeTrab, dtFimEstabilidade, codMotivoEstabilidade ASC"
		End If
		
		With oSQL
			If .CR_Traduz(lSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				' A failed translation reports both the translator's message and the generated
				' text, separated by a line break, and gives Retorno 2.
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' An empty result returns 1 without touching the fields, so they keep the key values the
		' caller set.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' sMoveDados sets Retorno to 0 on success; MontaSet never sets the success value itself.
		sMoveDados()
		Exit Sub
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	
	''' <summary>
	''' Checks whether a row exists for CodEmpresa, NroFilial, chvIdentificacao, dtFimEstabilidade
	''' and codMotivoEstabilidade. DataGeracao and HoraGeracao are left out, so a row from any
	''' generation counts. On a hit it also loads that row's Exportado, blank when NULL. The outcome
	''' is recorded in mChaveExiste and mBuscaChave for Salva.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim lSQL As String
		
		On Error GoTo TrataErro
		
		' Both the flag and the result start False, so an early exit on a missing connection or
		' unset database kind leaves Salva blocked.
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		' Cleared before the query so a key that is not found cannot keep the Exportado of an
		' earlier row, which an INSERT from Salva would then write.
		mExportado = ""
		
		lSQL = "SELECT * FROM ESO_ESTABIL_TERMINO"
		lSQL = lSQL & " WHERE "
		
		lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		lSQL = lSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
		lSQL = lSQL & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)
		
		Dim rRecordset As ADODB.Recordset
		With oSQL
			If .CR_Traduz(lSQL, False) Then
				rRecordset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				Exit Function
			End If
		End With
		
		If rRecordset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else 
			mChaveExiste = True
			BuscaChave = True
			If VB6VariantMethods.IsNull6(rRecordset.Fields("Exportado").Value) Then
				mExportado = ""
			Else 
				mExportado = rRecordset.Fields("Exportado").Value
			End If
		End If
		
		mBuscaChave = True
' The normal path and the error handler both end here, so the temporary recordset opened by the
' query is closed and released in either case.
L1: 
		FechaRecordset(rRecordset)
		rRecordset = Nothing
		Exit Function
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' Resume clears the error state and jumps to the cleanup, with the function returning
		' False.
		Resume L1
	End Function
	''' <summary>
	''' Same check as BuscaChave but on the full seven-column key including DataGeracao and
	''' HoraGeracao. That key is the same WHERE used by the UPDATE in Salva and by MontaSet in
	''' single-row mode. Exportado is not read here.
	''' </summary>
	Public Function BuscaChaveInteira() As Boolean
		Dim lSQL As String
		
		On Error GoTo TrataErro
		
		mBuscaChave = False
		BuscaChaveInteira = False
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		lSQL = "SELECT * FROM ESO_ESTABIL_TERMINO"
		lSQL = lSQL & " WHERE "
		
		lSQL = lSQL & " DataGeracao = @" & mDataGeracao
		lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		lSQL = lSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
		lSQL = lSQL & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)
		
		Dim rRecordset As ADODB.Recordset
		With oSQL
			If .CR_Traduz(lSQL, False) Then
				rRecordset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				Exit Function
			End If
		End With
		
		If rRecordset.EOF Then
			mChaveExiste = False
			BuscaChaveInteira = False
		Else 
			mChaveExiste = True
			BuscaChaveInteira = True
		End If
		
		mBuscaChave = True
L1: 
		FechaRecordset(rRecordset)
		rRecordset = Nothing
		Exit Function
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChaveInteira = False
		Resume L1
	End Function
	''' <summary>
	''' Writes the current fields to the table after a lookup. pModo 1 asks for an insert and any
	''' other value for an update, and the request must agree with mChaveExiste. Key absent with
	''' pModo 1 inserts; key present with another pModo updates. Key absent with another pModo stops
	''' with error 45, and key present with pModo 1 stops with error 15. Retorno is 0 after the
	''' statement runs and 2 on any refusal or failure.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo TrataErro
		
		Dim lSQL As String
		
		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' lModo is 1 for INSERT and 0 for UPDATE. It is decided once, before L1, so a retry
		' rebuilds the same kind of statement.
		Dim lModo As Short
		If Not mChaveExiste Then
			If pModo = 1 Then
				lModo = 1
			Else 
				Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else 
			If pModo = 1 Then
				Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else 
				lModo = 0
			End If
		End If
		
' Retry point for the error handler: the whole statement is rebuilt from the current field values
' and executed again.
L1: 
		If lModo = 1 Then
			lSQL = "INSERT INTO ESO_ESTABIL_TERMINO("
			lSQL = lSQL & "DataGeracao,"
			lSQL = lSQL & "HoraGeracao,"
			lSQL = lSQL & "CodEmpresa,"
			lSQL = lSQL & "NroFilial,"
			lSQL = lSQL & "cpfTrab,"
			lSQL = lSQL & "nisTrab,"
			lSQL = lSQL & "CodPessoa,"
			lSQL = lSQL & "chvIdentificacao,"
			lSQL = lSQL & "DtOcorrencia,"
			lSQL = lSQL & "matricula,"
			lSQL = lSQL & "ESTipoCategoria,"
			lSQL = lSQL & "ESTipoVinculo,"
			lSQL = lSQL & "DtInicioIntervGeracao,"
			lSQL = lSQL & "DtFinalIntervGeracao,"
			lSQL = lSQL & "DtGeracao,"
			lSQL = lSQL & "IndExportacao,"
			lSQL = lSQL & "Exportado,"
			lSQL = lSQL & "Evento,"
			lSQL = lSQL & "versao,"
			lSQL = lSQL & "idEvento,"
			lSQL = lSQL & "indRetificacao,"
			lSQL = lSQL & "nrRecibo,"
			lSQL = lSQL & "tpAmb,"
			lSQL = lSQL & "procEmi,"
			lSQL = lSQL & "indSegmento,"
			lSQL = lSQL & "verProc,"
			lSQL = lSQL & "tpInscricao,"
			lSQL = lSQL & "nrInscricao,"
			lSQL = lSQL & "nomeTrab,"
			lSQL = lSQL & "dtFimEstabilidade,"
			lSQL = lSQL & "codMotivoEstabilidade,"
			lSQL = lSQL & "observacao1,"
			lSQL = lSQL & "observacao2,"
			lSQL = lSQL & "observacao3,"
			lSQL = lSQL & "observacao4,"
			lSQL = lSQL & "ChaveAlteracao)"
			lSQL = lSQL & " VALUES ("
			' Blank date fields become NULL, so a field that sMoveDados set to "" after reading a
			' NULL is written back as NULL. Example: mDtOcorrencia = "" gives "NULL,", while a
			' date gives "@" followed by its text and a comma.
			If Trim(mDataGeracao) = "" Then
				lSQL = lSQL & "NULL,"
			Else 
				lSQL = lSQL & "@" & mDataGeracao & ","
			End If
			lSQL = lSQL & "$[" & mHoraGeracao & "],"
			lSQL = lSQL & "$[" & mCodEmpresa & "],"
			lSQL = lSQL & "%" & CStr(mNroFilial) & ","
			lSQL = lSQL & "$[" & mcpfTrab & "],"
			lSQL = lSQL & "$[" & mnisTrab & "],"
			lSQL = lSQL & "%" & CStr(mCodPessoa) & ","
			lSQL = lSQL & "$[" & mchvIdentificacao & "],"
			If Trim(mDtOcorrencia) = "" Then
				lSQL = lSQL & "NULL,"
			Else 
				lSQL = lSQL & "@" & mDtOcorrencia & ","
			End If
			lSQL = lSQL & "$[" & mmatricula & "],"
			lSQL = lSQL & "%" & CStr(mESTipoCategoria) & ","
			lSQL = lSQL & "%" & CStr(mESTipoVinculo) & ","
			If Trim(mDtInicioIntervGeracao) = "" Then
				lSQL = lSQL & "NULL,"
			Else 
				lSQL = lSQL & "@" & mDtInicioIntervGeracao & ","
			End If
			If Trim(mDtFinalIntervGeracao) = "" Then
				lSQL = lSQL & "NULL,"
			Else 
				lSQL = lSQL & "@" & mDtFinalIntervGeracao & ","
			End If
			If Trim(mDtGeracao) = "" Then
				lSQL = lSQL & "NULL,"
			Else 
				lSQL = lSQL & "@" & mDtGeracao & ","
			End If
			lSQL = lSQL & "$[" & mIndExportacao & "],"
			lSQL = lSQL & "$[" & mExportado & "],"
			lSQL = lSQL & "$[" & mEvento & "],"
			lSQL = lSQL & "$[" & mversao & "],"
			lSQL = lSQL & "$[" & midEvento & "],"
			lSQL = lSQL & "%" & CStr(mindRetificacao) & ","
			lSQL = lSQL & "$[" & mnrRecibo & "],"
			lSQL = lSQL & "%" & CStr(mtpAmb) & ","
			lSQL = lSQL & "%" & CStr(mprocEmi) & ","
			lSQL = lSQL & "%" & CStr(mindSegmento) & ","
			lSQL = lSQL & "$[" & mverProc & "],"
			lSQL = lSQL & "%" & CStr(mtpInscricao) & ","
			lSQL = lSQL & "$[" & mnrInscricao & "],"
			lSQL = lSQL & "$[" & mnomeTrab & "],"
			If Trim(mdtFimEstabilidade) = "" Then
				lSQL = lSQL & "NULL,"
			Else 
				lSQL = lSQL & "@" & mdtFimEstabilidade & ","
			End If
			lSQL = lSQL & "%" & CStr(mcodMotivoEstabilidade) & ","
			lSQL = lSQL & "$[" & mobservacao1 & "],"
			lSQL = lSQL & "$[" & mobservacao2 & "],"
			lSQL = lSQL & "$[" & mobservacao3 & "],"
			lSQL = lSQL & "$[" & mobservacao4 & "],"
			lSQL = lSQL & "$[" & mChaveAlteracao & "])"
		Else 
			' The UPDATE leaves the seven key columns untouched and uses them only in the WHERE.
			' Changing a key property and saving therefore targets a different row instead of
			' renaming the current one.
			lSQL = "UPDATE ESO_ESTABIL_TERMINO SET "
			lSQL = lSQL & "cpfTrab =$[" & mcpfTrab & "],"
			lSQL = lSQL & "nisTrab =$[" & mnisTrab & "],"
			lSQL = lSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
			' Here a date is written only when IsDate6 accepts it, so any value that is not a
			' date, blank or not, becomes NULL. The INSERT branch instead tests only for blank
			' text.
			If Not VB6Methods.IsDate6(mDtOcorrencia) Then
				lSQL = lSQL & "DtOcorrencia = NULL,"
			Else 
				lSQL = lSQL & "DtOcorrencia = @" & mDtOcorrencia & ","
			End If
			lSQL = lSQL & "matricula =$[" & mmatricula & "],"
			lSQL = lSQL & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
			lSQL = lSQL & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
			If Not VB6Methods.IsDate6(mDtInicioIntervGeracao) Then
				lSQL = lSQL & "DtInicioIntervGeracao = NULL,"
			Else 
				lSQL = lSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
			End If
			If Not VB6Methods.IsDate6(mDtFinalIntervGeracao) Then
				lSQL = lSQL & "DtFinalIntervGeracao = NULL,"
			Else 
				lSQL = lSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
			End If
			If Not VB6Methods.IsDate6(mDtGeracao) Then
				lSQL = lSQL & "DtGeracao = NULL,"
			Else 
				lSQL = lSQL & "DtGeracao = @" & mDtGeracao & ","
			End If
			lSQL = lSQL & "IndExportacao =$[" & mIndExportacao & "],"
			lSQL = lSQL & "Exportado =$[" & mExportado & "],"
			lSQL = lSQL & "Evento =$[" & mEvento & "],"
			lSQL = lSQL & "versao =$[" & mversao & "],"
			lSQL = lSQL & "idEvento =$[" & midEvento & "],"
			lSQL = lSQL & "indRetificacao = %" & CStr(mindRetificacao) & ","
			lSQL = lSQL & "nrRecibo =$[" & mnrRecibo & "],"
			lSQL = lSQL & "tpAmb = %" & CStr(mtpAmb) & ","
			lSQL = lSQL & "procEmi = %" & CStr(mprocEmi) & ","
			lSQL = lSQL & "indSegmento = %" & CStr(mindSegmento) & ","
			lSQL = lSQL & "verProc =$[" & mverProc & "],"
			lSQL = lSQL & "tpInscricao = %" & CStr(mtpInscricao) & ","
			lSQL = lSQL & "nrInscricao =$[" & mnrInscricao & "],"
			lSQL = lSQL & "nomeTrab =$[" & mnomeTrab & "],"
			lSQL = lSQL & "observacao1 =$[" & mobservacao1 & "],"
			lSQL = lSQL & "observacao2 =$[" & mobservacao2 & "],"
			lSQL = lSQL & "observacao3 =$[" & mobservacao3 & "],"
			lSQL = lSQL & "observacao4 =$[" & mobservacao4 & "],"
			lSQL = lSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			lSQL = lSQL & " WHERE "
			' The WHERE uses the full key. When mChaveExiste came from BuscaChave, which ignores
			' DataGeracao and HoraGeracao, the generation values in the fields still decide which
			' row is updated.
			lSQL = lSQL & " DataGeracao = @" & mDataGeracao
			lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
			lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			lSQL = lSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
			lSQL = lSQL & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)
		End If
		
		With oSQL
			If .CR_Traduz(lSQL, False) Then
				' The statement returns no rows and the affected row count is not read, so Retorno
				' 0 only means no error was raised.
				mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
L2: 
		Exit Sub
		
TrataErro: 
		' The value returned by CR_ExibeErros decides the outcome. A return of 4 resumes at L1,
		' rebuilding and rerunning the statement. Anything else sets Retorno to 2 and ends through
		' L2.
		If CShort(oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)) = 4 Then
			Resume L1
		End If
		mRetorno = 2
		Resume L2
	End Sub
	''' <summary>
	''' Copies every column of the current mDset row into the matching field, turning NULL into ""
	''' for text and date fields and 0 for numeric ones, then sets Retorno to 0. With no recordset
	''' or at EOF it sets 1 and leaves the fields as they were. An error stops the copy part way
	''' with Retorno 2, leaving later fields with their old values.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo TrataErro
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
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
		
		If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else 
			' Numeric columns are assigned straight into Short or Integer fields. With Option
			' Strict Off the conversion happens at run time, so a value that does not fit, such as
			' 40000 into NroFilial, jumps to TrataErro.
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else 
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
			mnisTrab = ""
		Else 
			mnisTrab = mDset.Fields("nisTrab").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else 
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else 
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("DtOcorrencia").Value) Then
			mDtOcorrencia = ""
		Else 
			mDtOcorrencia = mDset.Fields("DtOcorrencia").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else 
			mmatricula = mDset.Fields("matricula").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
			mESTipoCategoria = 0
		Else 
			mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
			mESTipoVinculo = 0
		Else 
			mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) Then
			mDtInicioIntervGeracao = ""
		Else 
			mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("DtFinalIntervGeracao").Value) Then
			mDtFinalIntervGeracao = ""
		Else 
			mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("DtGeracao").Value) Then
			mDtGeracao = ""
		Else 
			mDtGeracao = mDset.Fields("DtGeracao").Value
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
		
		If VB6VariantMethods.IsNull6(mDset.Fields("indSegmento").Value) Then
			mindSegmento = 0
		Else 
			mindSegmento = mDset.Fields("indSegmento").Value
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
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nomeTrab").Value) Then
			mnomeTrab = ""
		Else 
			mnomeTrab = mDset.Fields("nomeTrab").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("dtFimEstabilidade").Value) Then
			mdtFimEstabilidade = ""
		Else 
			mdtFimEstabilidade = mDset.Fields("dtFimEstabilidade").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("codMotivoEstabilidade").Value) Then
			mcodMotivoEstabilidade = 0
		Else 
			mcodMotivoEstabilidade = mDset.Fields("codMotivoEstabilidade").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Observacao1").Value) Then
			mobservacao1 = ""
		Else 
			mobservacao1 = mDset.Fields("Observacao1").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Observacao2").Value) Then
			mobservacao2 = ""
		Else 
			mobservacao2 = mDset.Fields("Observacao2").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Observacao3").Value) Then
			mobservacao3 = ""
		Else 
			mobservacao3 = mDset.Fields("Observacao3").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("observacao4").Value) Then
			mobservacao4 = ""
		Else 
			mobservacao4 = mDset.Fields("observacao4").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else 
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If
		
		mRetorno = 0
		Exit Sub
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Deletes by DataGeracao, HoraGeracao and CodEmpresa, narrowing to the full key only when
	''' NroFilial is not 0. Example: NroFilial = 0 removes every row of that generation for the
	''' company, whatever the other key fields hold. NroFilial = 3 removes only the row matching all
	''' seven columns. No prior lookup is needed.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo TrataErro
		
		Dim lSQL As String
		
		lSQL = "DELETE FROM ESO_ESTABIL_TERMINO"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & mDataGeracao
		lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		If mNroFilial <> 0 Then
			lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
			lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			lSQL = lSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
			lSQL = lSQL & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)
		End If
		
		With oSQL
			If .CR_Traduz(lSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		' Retorno becomes 0 whether or not any row matched the WHERE.
		mRetorno = 0
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	''' <summary>
	''' Deletes by the five columns BuscaChave uses, without DataGeracao and HoraGeracao, so rows
	''' with that key are removed from every generation at once. Its error messages carry the Exclui
	''' method name.
	''' </summary>
	Public Sub ExcluiVinc()
		On Error GoTo TrataErro
		
		Dim lSQL As String
		
		lSQL = "DELETE FROM ESO_ESTABIL_TERMINO"
		lSQL = lSQL & " WHERE "
		
		lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		lSQL = lSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
		lSQL = lSQL & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)
		
		With oSQL
			If .CR_Traduz(lSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = 0
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Advances the recordset opened by MontaSet and loads the next row, with Retorno 1 marking the
	''' end. Calling MontaSet and then LeProximo while Retorno is 0 visits each row once. Resume
	''' Next keeps errors from MoveNext from being raised here.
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
			Exit Sub
		End If
		
		sMoveDados()
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Closes the recordset and drops the reference to the connection. The connection that the
	''' caller supplied through BDConexao is not closed here.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	
	''' <summary>
	''' Sets the text fields to "" and mTipoBanco to -1, so the lookups and MontaSet refuse to run
	''' until BDClasse is set. The Object date fields and numeric fields keep their defaults.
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
		mcpfTrab = ""
		mnisTrab = ""
		mchvIdentificacao = ""
		mmatricula = ""
		mIndExportacao = ""
		mExportado = ""
		mEvento = ""
		mversao = ""
		midEvento = ""
		mnrRecibo = ""
		mverProc = ""
		mnrInscricao = ""
		mnomeTrab = ""
		mobservacao1 = ""
		mobservacao2 = ""
		mobservacao3 = ""
		mobservacao4 = ""
		mChaveAlteracao = ""
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the same cleanup as the termination routine and suppresses finalization. The disposing
	''' flag is not consulted, so the recordset is closed either way.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Me.Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
