Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary

''' <summary>
''' Data object for one row of ESO_ESTABIL_INICIO, with properties that mirror the table
''' columns. A row is identified by company, branch, chvIdentificacao, dtIniEstabilidade and
''' codMotivoEstabilidade, within a generation given by DataGeracao and HoraGeracao. Outcomes
''' are reported through Retorno rather than by raising errors.
''' </summary>
Friend Class o77EsoEstabInicio
	Implements IDisposable

	Const ctObj As String = "o77EsoEstabInicio"

	Private mChaveExiste As Boolean

	Private mBuscaChave As Boolean

	Private mCnx As ADODB.Connection

	Private mDset As ADODB.Recordset

	Private mRetorno As Short

	Private mTotalSet As Boolean

	Private mOrdemSet As Short

	Private mTipoBanco As Short

	''' <summary>
	''' Date properties are typed Object so they can hold either a date read from the database
	''' or "" standing for NULL.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mcpfTrab As String
	Private mnisTrab As String
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String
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
	Private mdtIniEstabilidade As Object
	Private mcodMotivoEstabilidade As Short
	Private mobservacao1 As String
	Private mobservacao2 As String
	Private mobservacao3 As String
	Private mobservacao4 As String
	Private mChaveAlteracao As String

	Public Property DataGeracao As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property

	Public Property HoraGeracao As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property

	Public Property CodEmpresa As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property

	Public Property NroFilial As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property

	Public Property cpfTrab As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set
	End Property

	Public Property nisTrab As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
		End Set
	End Property

	Public Property CodPessoa As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property

	Public Property chvIdentificacao As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property

	Public Property DtOcorrencia As Object
		Get
			DtOcorrencia = mDtOcorrencia
		End Get
		Set(ByVal Value As Object)
			mDtOcorrencia = Value
		End Set
	End Property

	Public Property matricula As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property

	Public Property ESTipoCategoria As Short
		Get
			ESTipoCategoria = mESTipoCategoria
		End Get
		Set(ByVal Value As Short)
			mESTipoCategoria = Value
		End Set
	End Property

	Public Property ESTipoVinculo As Short
		Get
			ESTipoVinculo = mESTipoVinculo
		End Get
		Set(ByVal Value As Short)
			mESTipoVinculo = Value
		End Set
	End Property

	Public Property DtInicioIntervGeracao As Object
		Get
			DtInicioIntervGeracao = mDtInicioIntervGeracao
		End Get
		Set(ByVal Value As Object)
			mDtInicioIntervGeracao = Value
		End Set
	End Property

	Public Property DtFinalIntervGeracao As Object
		Get
			DtFinalIntervGeracao = mDtFinalIntervGeracao
		End Get
		Set(ByVal Value As Object)
			mDtFinalIntervGeracao = Value
		End Set
	End Property

	Public Property DtGeracao As Object
		Get
			DtGeracao = mDtGeracao
		End Get
		Set(ByVal Value As Object)
			mDtGeracao = Value
		End Set
	End Property

	Public Property IndExportacao As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(ByVal Value As String)
			mIndExportacao = Value
		End Set
	End Property

	Public Property Exportado As String
		Get
			Exportado = mExportado
		End Get
		Set(ByVal Value As String)
			mExportado = Value
		End Set
	End Property

	Public Property Evento As String
		Get
			Evento = mEvento
		End Get
		Set(ByVal Value As String)
			mEvento = Value
		End Set
	End Property

	Public Property versao As String
		Get
			versao = mversao
		End Get
		Set(ByVal Value As String)
			mversao = Value
		End Set
	End Property

	Public Property idEvento As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property

	Public Property indRetificacao As Short
		Get
			indRetificacao = mindRetificacao
		End Get
		Set(ByVal Value As Short)
			mindRetificacao = Value
		End Set
	End Property

	Public Property nrRecibo As String
		Get
			nrRecibo = mnrRecibo
		End Get
		Set(ByVal Value As String)
			mnrRecibo = Value
		End Set
	End Property

	Public Property tpAmb As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(ByVal Value As Short)
			mtpAmb = Value
		End Set
	End Property

	Public Property procEmi As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(ByVal Value As Short)
			mprocEmi = Value
		End Set
	End Property

	Public Property indSegmento As Short
		Get
			indSegmento = mindSegmento
		End Get
		Set(ByVal Value As Short)
			mindSegmento = Value
		End Set
	End Property

	Public Property verProc As String
		Get
			verProc = mverProc
		End Get
		Set(ByVal Value As String)
			mverProc = Value
		End Set
	End Property

	Public Property tpInscricao As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(ByVal Value As Short)
			mtpInscricao = Value
		End Set
	End Property

	Public Property nrInscricao As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(ByVal Value As String)
			mnrInscricao = Value
		End Set
	End Property

	Public Property nomeTrab As String
		Get
			nomeTrab = mnomeTrab
		End Get
		Set(ByVal Value As String)
			mnomeTrab = Value
		End Set
	End Property

	Public Property dtIniEstabilidade As Object
		Get
			dtIniEstabilidade = mdtIniEstabilidade
		End Get
		Set(ByVal Value As Object)
			mdtIniEstabilidade = Value
		End Set
	End Property

	Public Property codMotivoEstabilidade As Short
		Get
			codMotivoEstabilidade = mcodMotivoEstabilidade
		End Get
		Set(ByVal Value As Short)
			mcodMotivoEstabilidade = Value
		End Set
	End Property

	Public Property Observacao1 As String
		Get
			Observacao1 = mobservacao1
		End Get
		Set(ByVal Value As String)
			mobservacao1 = Value
		End Set
	End Property

	Public Property Observacao2 As String
		Get
			Observacao2 = mobservacao2
		End Get
		Set(ByVal Value As String)
			mobservacao2 = Value
		End Set
	End Property

	Public Property Observacao3 As String
		Get
			Observacao3 = mobservacao3
		End Get
		Set(ByVal Value As String)
			mobservacao3 = Value
		End Set
	End Property

	Public Property observacao4 As String
		Get
			observacao4 = mobservacao4
		End Get
		Set(ByVal Value As String)
			mobservacao4 = Value
		End Set
	End Property

	Public Property ChaveAlteracao As String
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
			' Assigning a connection also switches the object into list mode. To look up a
			' single record, set TotalSet to False after this property, not before, or
			' MontaSet will return every row of the generation.
			mTotalSet = True
		End Set
	End Property

	''' <summary>
	''' 0 means the last operation succeeded, 1 means no row was found or the list ended, and 2
	''' means it failed or was refused.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	''' <summary>
	''' True makes MontaSet list a whole generation; False makes it look up one record.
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
	''' Loads either one record or a whole generation into mDset, then copies the first row into
	''' the properties.
	''' </summary>
	Sub MontaSet()

		On Error GoTo TrataErro

		Dim lcSQLPesquisa As String
		Dim StatusCriaErr As Short

		lcSQLPesquisa = ""

		If mCnx Is Nothing Then
			StatusCriaErr = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' -1 is the value New assigns, so BDClasse must be set before any lookup runs.
		If mTipoBanco = -1 Then
			StatusCriaErr = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Any earlier result set is dropped, so a listing in progress is lost and the new one
		' starts at its first row.
		mDset = Nothing
		mDset = New ADODB.Recordset

		lcSQLPesquisa = "SELECT * FROM ESO_ESTABIL_INICIO"
		lcSQLPesquisa = lcSQLPesquisa & " WHERE "
		lcSQLPesquisa = lcSQLPesquisa & " DataGeracao = @" & mDataGeracao
		lcSQLPesquisa = lcSQLPesquisa & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lcSQLPesquisa = lcSQLPesquisa & " AND CodEmpresa =$[" & mCodEmpresa & "]"

		' In single-record mode the full key plus the generation date and time must be set. In
		' list mode only the generation date, time and company filter the rows.
		If Not mTotalSet Then
			lcSQLPesquisa = lcSQLPesquisa & " AND NroFilial = %" & CStr(mNroFilial)
			lcSQLPesquisa = lcSQLPesquisa & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			lcSQLPesquisa = lcSQLPesquisa & " AND dtIniEstabilidade = @" & mdtIniEstabilidade
			lcSQLPesquisa = lcSQLPesquisa & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)
		Else
			' Rows come grouped by branch, then by worker name, start date and reason, and
			' LeProximo walks them in this order.
			lcSQLPesquisa = lcSQLPesquisa & " Order By NroFilial, nomeTrab, dtIniEstabilidade, codMotivoEstabilidade ASC"
		End If

		With oSQL
			' Statements mark dates with @, integers with % and text with $[ ]. They are
			' passed through oSQL.CR_Traduz, and only its CR_SQLGerado text is executed. When
			' translation fails, the error message shows both the message and the generated
			' text.
			If .CR_Traduz(lcSQLPesquisa, False) Then
				'UPGRADE_WARNING: Não foi possível resolver o Option Strict padrão para o argumento 'Options' de Sub Execute. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="85D4D704-A3BC-4B9D-94C0-880409979380"'
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				StatusCriaErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' Retorno 1 means no row matched. Otherwise the first row is copied into the
		' properties and sMoveDados sets Retorno to 0.
		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If

		Exit Sub

TrataErro:
		StatusCriaErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Checks whether the key exists in any generation and records the result for Salva. It
	''' returns True only when a row was found.
	''' </summary>
	Function BuscaChave() As Boolean

		On Error GoTo TrataErro

		Dim lcSQLPesquisa As String
		Dim StatusCriaErr As Short

		lcSQLPesquisa = ""

		' mBuscaChave is cleared at the start so Salva refuses to run after a lookup that
		' failed or exited early.
		mBuscaChave = False
		BuscaChave = False

		' These early exits leave both the function result and mBuscaChave False.
		If mCnx Is Nothing Then
			StatusCriaErr = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			StatusCriaErr = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		' Cleared first so that a missing row, or a query that fails, leaves Exportado empty
		' instead of holding the value from an earlier record.
		mExportado = ""
		lcSQLPesquisa = "SELECT * FROM ESO_ESTABIL_INICIO"
		lcSQLPesquisa = lcSQLPesquisa & " WHERE "
		' The lookup ignores DataGeracao and HoraGeracao, so a match in any generation counts
		' as existing.
		lcSQLPesquisa = lcSQLPesquisa & " CodEmpresa =$[" & mCodEmpresa & "]"
		lcSQLPesquisa = lcSQLPesquisa & " AND NroFilial = %" & CStr(mNroFilial)
		lcSQLPesquisa = lcSQLPesquisa & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		lcSQLPesquisa = lcSQLPesquisa & " AND dtIniEstabilidade = @" & mdtIniEstabilidade
		lcSQLPesquisa = lcSQLPesquisa & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)

		Dim tDset As ADODB.Recordset

		With oSQL
			If .CR_Traduz(lcSQLPesquisa, False) Then
				'UPGRADE_WARNING: Não foi possível resolver o Option Strict padrão para o argumento 'Options' de Sub Execute. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="85D4D704-A3BC-4B9D-94C0-880409979380"'
				tDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				StatusCriaErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				Exit Function
			End If
		End With

		If tDset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos tDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If VB6VariantMethods.IsNull6(tDset.Fields("Exportado").Value) Then
				mExportado = ""
			Else
				mExportado = tDset.Fields("Exportado").Value
			End If
		End If

		' Marks that a lookup completed, whatever it found. Salva checks this flag together
		' with mChaveExiste.
		mBuscaChave = True

8:

		' Reached on the normal path and, through Resume 8, on the error path, so the
		' recordset is released in both cases.
		FechaRecordset(tDset)
		tDset = Nothing

		Exit Function

TrataErro:
		StatusCriaErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False

		' Resumes at label 8 so the temporary recordset is released even after an error. The
		' function then returns False with mBuscaChave False, which makes a following Salva
		' refuse to run.
		Resume 8

	End Function

	''' <summary>
	''' Works like BuscaChave but also matches the generation date and time, so existence is
	''' checked within one generation only. Exportado is not read here.
	''' </summary>
	Function BuscaChaveInteira() As Boolean

		On Error GoTo TrataErro

		Dim lcSQLPesquisa As String
		Dim StatusCriaErr As Short

		lcSQLPesquisa = ""

		mBuscaChave = False
		BuscaChaveInteira = False

		If mCnx Is Nothing Then
			StatusCriaErr = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			StatusCriaErr = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		lcSQLPesquisa = "SELECT * FROM ESO_ESTABIL_INICIO"
		lcSQLPesquisa = lcSQLPesquisa & " WHERE "
		lcSQLPesquisa = lcSQLPesquisa & " DataGeracao = @" & mDataGeracao
		lcSQLPesquisa = lcSQLPesquisa & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lcSQLPesquisa = lcSQLPesquisa & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lcSQLPesquisa = lcSQLPesquisa & " AND NroFilial = %" & CStr(mNroFilial)
		lcSQLPesquisa = lcSQLPesquisa & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		lcSQLPesquisa = lcSQLPesquisa & " AND dtIniEstabilidade = @" & mdtIniEstabilidade
		lcSQLPesquisa = lcSQLPesquisa & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)

		Dim tDset As ADODB.Recordset

		With oSQL
			If .CR_Traduz(lcSQLPesquisa, False) Then
				'UPGRADE_WARNING: Não foi possível resolver o Option Strict padrão para o argumento 'Options' de Sub Execute. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="85D4D704-A3BC-4B9D-94C0-880409979380"'
				tDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				StatusCriaErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				Exit Function
			End If
		End With

		If tDset.EOF Then
			mChaveExiste = False
			BuscaChaveInteira = False
		Else
			mChaveExiste = True
			BuscaChaveInteira = True
		End If

		mBuscaChave = True

8:

		tDset = Nothing

		Exit Function

TrataErro:
		StatusCriaErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChaveInteira = False

		Resume 8

	End Function

	''' <summary>
	''' Inserts or updates the row described by the current properties after a key lookup.
	''' Retorno is 0 on success and 2 on refusal or error.
	''' </summary>
	Sub Salva(ByVal pModo As Short)

		On Error GoTo TrataErro

		Dim lcSQLPesquisa As String
		Dim StatusCriaErr As Short

		lcSQLPesquisa = ""

		' Salva relies on the state left by the last BuscaChave or BuscaChaveInteira call.
		' Call one of them with the current key first, or the save is refused with error 1024
		' and Retorno 2.
		If Not mBuscaChave Then
			StatusCriaErr = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		Dim lcModo As Short

		' pModo 1 means insert and is allowed only when the key was not found. Any other value
		' means update and is allowed only when the key was found. For example, a found key
		' with pModo 1 gives error 15, and a missing key with pModo 0 gives error 45; both
		' leave Retorno at 2.
		If Not mChaveExiste Then
			If pModo = 1 Then
				lcModo = 1
			Else
				StatusCriaErr = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo <> 1 Then
				lcModo = 0
			Else
				StatusCriaErr = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End If

7:
		If lcModo = 1 Then

			lcSQLPesquisa = "INSERT INTO ESO_ESTABIL_INICIO("
			lcSQLPesquisa = lcSQLPesquisa & "DataGeracao,"
			lcSQLPesquisa = lcSQLPesquisa & "HoraGeracao,"
			lcSQLPesquisa = lcSQLPesquisa & "CodEmpresa,"
			lcSQLPesquisa = lcSQLPesquisa & "NroFilial,"
			lcSQLPesquisa = lcSQLPesquisa & "cpfTrab,"
			lcSQLPesquisa = lcSQLPesquisa & "nisTrab,"
			lcSQLPesquisa = lcSQLPesquisa & "CodPessoa,"
			lcSQLPesquisa = lcSQLPesquisa & "chvIdentificacao,"
			lcSQLPesquisa = lcSQLPesquisa & "DtOcorrencia,"
			lcSQLPesquisa = lcSQLPesquisa & "matricula,"
			lcSQLPesquisa = lcSQLPesquisa & "ESTipoCategoria,"
			lcSQLPesquisa = lcSQLPesquisa & "ESTipoVinculo,"
			lcSQLPesquisa = lcSQLPesquisa & "DtInicioIntervGeracao,"
			lcSQLPesquisa = lcSQLPesquisa & "DtFinalIntervGeracao,"
			lcSQLPesquisa = lcSQLPesquisa & "DtGeracao,"
			lcSQLPesquisa = lcSQLPesquisa & "IndExportacao,"
			lcSQLPesquisa = lcSQLPesquisa & "Exportado,"
			lcSQLPesquisa = lcSQLPesquisa & "Evento,"
			lcSQLPesquisa = lcSQLPesquisa & "versao,"
			lcSQLPesquisa = lcSQLPesquisa & "idEvento,"
			lcSQLPesquisa = lcSQLPesquisa & "indRetificacao,"
			lcSQLPesquisa = lcSQLPesquisa & "nrRecibo,"
			lcSQLPesquisa = lcSQLPesquisa & "tpAmb,"
			lcSQLPesquisa = lcSQLPesquisa & "procEmi,"
			lcSQLPesquisa = lcSQLPesquisa & "indSegmento,"
			lcSQLPesquisa = lcSQLPesquisa & "verProc,"
			lcSQLPesquisa = lcSQLPesquisa & "tpInscricao,"
			lcSQLPesquisa = lcSQLPesquisa & "nrInscricao,"
			lcSQLPesquisa = lcSQLPesquisa & "nomeTrab,"
			lcSQLPesquisa = lcSQLPesquisa & "dtIniEstabilidade,"
			lcSQLPesquisa = lcSQLPesquisa & "codMotivoEstabilidade,"
			lcSQLPesquisa = lcSQLPesquisa & "observacao1,"
			lcSQLPesquisa = lcSQLPesquisa & "observacao2,"
			lcSQLPesquisa = lcSQLPesquisa & "observacao3,"
			lcSQLPesquisa = lcSQLPesquisa & "observacao4,"
			lcSQLPesquisa = lcSQLPesquisa & "ChaveAlteracao)"
			lcSQLPesquisa = lcSQLPesquisa & " VALUES ("
			' Blank text becomes NULL. sMoveDados stores NULL dates as "", so a row read and
			' then inserted again keeps its NULLs.
			If Trim(mDataGeracao) = "" Then
				lcSQLPesquisa = lcSQLPesquisa & "NULL,"
			Else
				lcSQLPesquisa = lcSQLPesquisa & "@" & mDataGeracao & ","
			End If
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mHoraGeracao & "],"
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mCodEmpresa & "],"
			lcSQLPesquisa = lcSQLPesquisa & "%" & CStr(mNroFilial) & ","
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mcpfTrab & "],"
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mnisTrab & "],"
			lcSQLPesquisa = lcSQLPesquisa & "%" & CStr(mCodPessoa) & ","
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mchvIdentificacao & "],"
			If Trim(mDtOcorrencia) = "" Then
				lcSQLPesquisa = lcSQLPesquisa & "NULL,"
			Else
				lcSQLPesquisa = lcSQLPesquisa & "@" & mDtOcorrencia & ","
			End If
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mmatricula & "],"
			lcSQLPesquisa = lcSQLPesquisa & "%" & CStr(mESTipoCategoria) & ","
			lcSQLPesquisa = lcSQLPesquisa & "%" & CStr(mESTipoVinculo) & ","
			If Trim(mDtInicioIntervGeracao) = "" Then
				lcSQLPesquisa = lcSQLPesquisa & "NULL,"
			Else
				lcSQLPesquisa = lcSQLPesquisa & "@" & mDtInicioIntervGeracao & ","
			End If
			If Trim(mDtFinalIntervGeracao) = "" Then
				lcSQLPesquisa = lcSQLPesquisa & "NULL,"
			Else
				lcSQLPesquisa = lcSQLPesquisa & "@" & mDtFinalIntervGeracao & ","
			End If
			If Trim(mDtGeracao) = "" Then
				lcSQLPesquisa = lcSQLPesquisa & "NULL,"
			Else
				lcSQLPesquisa = lcSQLPesquisa & "@" & mDtGeracao & ","
			End If
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mIndExportacao & "],"
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mExportado & "],"
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mEvento & "],"
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mversao & "],"
			lcSQLPesquisa = lcSQLPesquisa & "$[" & midEvento & "],"
			lcSQLPesquisa = lcSQLPesquisa & "%" & CStr(mindRetificacao) & ","
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mnrRecibo & "],"
			lcSQLPesquisa = lcSQLPesquisa & "%" & CStr(mtpAmb) & ","
			lcSQLPesquisa = lcSQLPesquisa & "%" & CStr(mprocEmi) & ","
			lcSQLPesquisa = lcSQLPesquisa & "%" & CStr(mindSegmento) & ","
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mverProc & "],"
			lcSQLPesquisa = lcSQLPesquisa & "%" & CStr(mtpInscricao) & ","
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mnrInscricao & "],"
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mnomeTrab & "],"
			If Trim(mdtIniEstabilidade) = "" Then
				lcSQLPesquisa = lcSQLPesquisa & "NULL,"
			Else
				lcSQLPesquisa = lcSQLPesquisa & "@" & mdtIniEstabilidade & ","
			End If
			lcSQLPesquisa = lcSQLPesquisa & "%" & CStr(mcodMotivoEstabilidade) & ","
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mobservacao1 & "],"
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mobservacao2 & "],"
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mobservacao3 & "],"
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mobservacao4 & "],"
			lcSQLPesquisa = lcSQLPesquisa & "$[" & mChaveAlteracao & "])"

		Else

			' The key columns and the generation date and time are not in the SET list.
			' Changing any of them needs Exclui followed by an insert.
			lcSQLPesquisa = "UPDATE ESO_ESTABIL_INICIO SET "
			lcSQLPesquisa = lcSQLPesquisa & "cpfTrab =$[" & mcpfTrab & "],"
			lcSQLPesquisa = lcSQLPesquisa & "nisTrab =$[" & mnisTrab & "],"
			lcSQLPesquisa = lcSQLPesquisa & "CodPessoa = %" & CStr(mCodPessoa) & ","
			' On update, a date that does not parse is written as NULL, and this includes the
			' empty string that sMoveDados stores for a NULL column. The insert branch tests
			' only for blank text.
			If Not VB6Methods.IsDate6(mDtOcorrencia) Then
				lcSQLPesquisa = lcSQLPesquisa & "DtOcorrencia = NULL,"
			Else
				lcSQLPesquisa = lcSQLPesquisa & "DtOcorrencia = @" & mDtOcorrencia & ","
			End If
			lcSQLPesquisa = lcSQLPesquisa & "matricula =$[" & mmatricula & "],"
			lcSQLPesquisa = lcSQLPesquisa & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
			lcSQLPesquisa = lcSQLPesquisa & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
			If Not VB6Methods.IsDate6(mDtInicioIntervGeracao) Then
				lcSQLPesquisa = lcSQLPesquisa & "DtInicioIntervGeracao = NULL,"
			Else
				lcSQLPesquisa = lcSQLPesquisa & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
			End If
			If Not VB6Methods.IsDate6(mDtFinalIntervGeracao) Then
				lcSQLPesquisa = lcSQLPesquisa & "DtFinalIntervGeracao = NULL,"
			Else
				lcSQLPesquisa = lcSQLPesquisa & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
			End If
			If Not VB6Methods.IsDate6(mDtGeracao) Then
				lcSQLPesquisa = lcSQLPesquisa & "DtGeracao = NULL,"
			Else
				lcSQLPesquisa = lcSQLPesquisa & "DtGeracao = @" & mDtGeracao & ","
			End If
			lcSQLPesquisa = lcSQLPesquisa & "IndExportacao =$[" & mIndExportacao & "],"
			lcSQLPesquisa = lcSQLPesquisa & "Exportado =$[" & mExportado & "],"
			lcSQLPesquisa = lcSQLPesquisa & "Evento =$[" & mEvento & "],"
			lcSQLPesquisa = lcSQLPesquisa & "versao =$[" & mversao & "],"
			lcSQLPesquisa = lcSQLPesquisa & "idEvento =$[" & midEvento & "],"
			lcSQLPesquisa = lcSQLPesquisa & "indRetificacao = %" & CStr(mindRetificacao) & ","
			lcSQLPesquisa = lcSQLPesquisa & "nrRecibo =$[" & mnrRecibo & "],"
			lcSQLPesquisa = lcSQLPesquisa & "tpAmb = %" & CStr(mtpAmb) & ","
			lcSQLPesquisa = lcSQLPesquisa & "procEmi = %" & CStr(mprocEmi) & ","
			lcSQLPesquisa = lcSQLPesquisa & "indSegmento = %" & CStr(mindSegmento) & ","
			lcSQLPesquisa = lcSQLPesquisa & "verProc =$[" & mverProc & "],"
			lcSQLPesquisa = lcSQLPesquisa & "tpInscricao = %" & CStr(mtpInscricao) & ","
			lcSQLPesquisa = lcSQLPesquisa & "nrInscricao =$[" & mnrInscricao & "],"
			lcSQLPesquisa = lcSQLPesquisa & "nomeTrab =$[" & mnomeTrab & "],"
			lcSQLPesquisa = lcSQLPesquisa & "observacao1 =$[" & mobservacao1 & "],"
			lcSQLPesquisa = lcSQLPesquisa & "observacao2 =$[" & mobservacao2 & "],"
			lcSQLPesquisa = lcSQLPesquisa & "observacao3 =$[" & mobservacao3 & "],"
			lcSQLPesquisa = lcSQLPesquisa & "observacao4 =$[" & mobservacao4 & "],"
			lcSQLPesquisa = lcSQLPesquisa & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			' The update matches on the generation date and time as well as on the record key,
			' so these must hold the row's own values. BuscaChave checks only the key, without
			' them.
			lcSQLPesquisa = lcSQLPesquisa & " WHERE "
			lcSQLPesquisa = lcSQLPesquisa & " DataGeracao = @" & mDataGeracao
			lcSQLPesquisa = lcSQLPesquisa & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			lcSQLPesquisa = lcSQLPesquisa & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			lcSQLPesquisa = lcSQLPesquisa & " AND NroFilial = %" & CStr(mNroFilial)
			lcSQLPesquisa = lcSQLPesquisa & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			lcSQLPesquisa = lcSQLPesquisa & " AND dtIniEstabilidade = @" & mdtIniEstabilidade
			lcSQLPesquisa = lcSQLPesquisa & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)
		End If

		With oSQL
			If .CR_Traduz(lcSQLPesquisa, False) Then
				'UPGRADE_WARNING: Não foi possível resolver o Option Strict padrão para o argumento 'Options' de Sub Execute. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="85D4D704-A3BC-4B9D-94C0-880409979380"'
				mCnx.Execute(.CR_SQLGerado)
			Else
				StatusCriaErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' Reached only after Execute returned without raising an error.
		mRetorno = 0

9:

		Exit Sub

TrataErro:
		StatusCriaErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
		' When the error handler returns 4, the whole statement is built and executed again
		' from label 7. Every new failure comes back here, so this repeats for as long as the
		' handler keeps returning 4.
		If StatusCriaErr = 4 Then
			Resume 7
		End If
		mRetorno = 2
		Resume 9

	End Sub

	Private Sub sMoveDados()

		On Error GoTo TrataErro

		Dim StatusCriaErr As Short

		' Retorno 1 here means there is no row, the same code LeProximo uses for the end of
		' the list.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
			mnisTrab = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mnisTrab = mDset.Fields("nisTrab").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("DtOcorrencia").Value) Then
			mDtOcorrencia = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mDtOcorrencia = mDset.Fields("DtOcorrencia").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mmatricula = mDset.Fields("matricula").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
			mESTipoCategoria = 0
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
			mESTipoVinculo = 0
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) Then
			mDtInicioIntervGeracao = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("DtFinalIntervGeracao").Value) Then
			mDtFinalIntervGeracao = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("DtGeracao").Value) Then
			mDtGeracao = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mDtGeracao = mDset.Fields("DtGeracao").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then
			mIndExportacao = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mIndExportacao = mDset.Fields("IndExportacao").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then
			mExportado = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mExportado = mDset.Fields("Exportado").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then
			mEvento = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mEvento = mDset.Fields("Evento").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("versao").Value) Then
			mversao = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mversao = mDset.Fields("versao").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then
			midEvento = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			midEvento = mDset.Fields("idEvento").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("indRetificacao").Value) Then
			mindRetificacao = 0
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mindRetificacao = mDset.Fields("indRetificacao").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("nrRecibo").Value) Then
			mnrRecibo = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mnrRecibo = mDset.Fields("nrRecibo").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then
			mtpAmb = 0
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mtpAmb = mDset.Fields("tpAmb").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then
			mprocEmi = 0
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mprocEmi = mDset.Fields("procEmi").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("indSegmento").Value) Then
			mindSegmento = 0
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mindSegmento = mDset.Fields("indSegmento").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then
			mverProc = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mverProc = mDset.Fields("verProc").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then
			mtpInscricao = 0
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then
			mnrInscricao = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("nomeTrab").Value) Then
			mnomeTrab = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mnomeTrab = mDset.Fields("nomeTrab").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("dtIniEstabilidade").Value) Then
			mdtIniEstabilidade = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mdtIniEstabilidade = mDset.Fields("dtIniEstabilidade").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("codMotivoEstabilidade").Value) Then
			mcodMotivoEstabilidade = 0
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mcodMotivoEstabilidade = mDset.Fields("codMotivoEstabilidade").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("Observacao1").Value) Then
			mobservacao1 = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mobservacao1 = mDset.Fields("Observacao1").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("Observacao2").Value) Then
			mobservacao2 = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mobservacao2 = mDset.Fields("Observacao2").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("Observacao3").Value) Then
			mobservacao3 = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mobservacao3 = mDset.Fields("Observacao3").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("observacao4").Value) Then
			mobservacao4 = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mobservacao4 = mDset.Fields("observacao4").Value
		End If
		'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão dos objetos mDset.Fields(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If

		' Set only after every column has been copied. A failure part way through leaves some
		' properties from the new row and sets Retorno to 2.
		mRetorno = 0

		Exit Sub

TrataErro:
		StatusCriaErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' DataGeracao, HoraGeracao and CodEmpresa always filter this delete; the rest of the key
	''' is added only for a non-zero branch.
	''' </summary>
	Sub Exclui()

		On Error GoTo TrataErro

		Dim lcSQLPesquisa As String
		Dim StatusCriaErr As Short

		lcSQLPesquisa = "DELETE FROM ESO_ESTABIL_INICIO"
		lcSQLPesquisa = lcSQLPesquisa & " WHERE "
		lcSQLPesquisa = lcSQLPesquisa & " DataGeracao = @" & mDataGeracao
		lcSQLPesquisa = lcSQLPesquisa & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lcSQLPesquisa = lcSQLPesquisa & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' With NroFilial 0, only the generation date, time and company filter the delete, so
		' every row of that generation for the company is removed.
		If mNroFilial <> 0 Then
			lcSQLPesquisa = lcSQLPesquisa & " AND NroFilial = %" & CStr(mNroFilial)
			lcSQLPesquisa = lcSQLPesquisa & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			lcSQLPesquisa = lcSQLPesquisa & " AND dtIniEstabilidade = @" & mdtIniEstabilidade
			lcSQLPesquisa = lcSQLPesquisa & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)
		End If

		With oSQL
			If .CR_Traduz(lcSQLPesquisa, False) Then
				'UPGRADE_WARNING: Não foi possível resolver o Option Strict padrão para o argumento 'Options' de Sub Execute. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="85D4D704-A3BC-4B9D-94C0-880409979380"'
				mCnx.Execute(.CR_SQLGerado)
			Else
				StatusCriaErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		' Execute is not asked for a row count, so a delete that matches nothing still ends
		' with Retorno 0.
		mRetorno = 0

		Exit Sub

TrataErro:
		StatusCriaErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Deletes by record key alone, whatever generation the row belongs to.
	''' </summary>
	Sub ExcluiVinc()

		On Error GoTo TrataErro

		Dim lcSQLPesquisa As String
		Dim StatusCriaErr As Short

		lcSQLPesquisa = "DELETE FROM ESO_ESTABIL_INICIO"
		lcSQLPesquisa = lcSQLPesquisa & " WHERE "
		' This delete is not limited by generation date and time, so the record with this key
		' is removed from every generation.
		lcSQLPesquisa = lcSQLPesquisa & " CodEmpresa =$[" & mCodEmpresa & "]"
		lcSQLPesquisa = lcSQLPesquisa & " AND NroFilial = %" & CStr(mNroFilial)
		lcSQLPesquisa = lcSQLPesquisa & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		lcSQLPesquisa = lcSQLPesquisa & " AND dtIniEstabilidade = @" & mdtIniEstabilidade
		lcSQLPesquisa = lcSQLPesquisa & " AND codMotivoEstabilidade = %" & CStr(mcodMotivoEstabilidade)

		With oSQL
			If .CR_Traduz(lcSQLPesquisa, False) Then
				'UPGRADE_WARNING: Não foi possível resolver o Option Strict padrão para o argumento 'Options' de Sub Execute. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="85D4D704-A3BC-4B9D-94C0-880409979380"'
				mCnx.Execute(.CR_SQLGerado)
			Else
				StatusCriaErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = 0

		Exit Sub

TrataErro:
		StatusCriaErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2

	End Sub

	Sub LeProximo()

		' Errors here are not raised to the caller. Loop while Retorno is 0 and stop when it
		' becomes 1.
		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		' MontaSet has already loaded the first row, so the move comes first; this makes the
		' first call here return the second row.
		mDset.MoveNext()

		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If

		Exit Sub

	End Sub

	Private Sub Class_Initialize_VB6()
	End Sub

	Public Sub New()
		MyBase.New()

		mChaveExiste = False

		mBuscaChave = False

		mCnx = Nothing

		mDset = Nothing

		' -1 keeps lookups refused until BDClasse is assigned. Text fields start as "", while
		' the date fields stay unset.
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

	Private Sub Class_Terminate_VB6()

		'UPGRADE_NOTE: Object mDset não pode ser destruído até que a coletada de lixo o remova. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		On Error Resume Next
		' Errors while releasing are ignored, so disposal does not throw from here.
		FechaRecordset(mDset)
		mDset = Nothing

		'UPGRADE_NOTE: Object mCnx não pode ser destruído até que a coletada de lixo o remova. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		mCnx = Nothing

	End Sub

	''' <summary>
	''' disposing is not tested, and both paths close the recordset and release the recordset and
	''' connection references. The connection is not closed here, so the code that supplied it through
	''' BDConexao still owns it.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub

	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
End Class
