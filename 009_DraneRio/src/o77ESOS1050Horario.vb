' Maps rows of the ESO_S1050_TAB_HORARIO table onto one object: each column has a private field
' and a property. The methods build SQL text from those fields, pass it through
' CR77Lib.oSQL.CR_Traduz and run the translated CR_SQLGerado on the ADODB connection given in
' BDConexao. A caller sets BDConexao and BDClasse and fills the key properties, then either reads
' or writes. Reads use MontaSet or MontaSetID and then LeProximo, with sMoveDados copying each row
' into the fields. Writes use BuscaChave followed by Salva, or a series of SalvaDireto calls
' closed by SalvaDireto(9). BuscaChaveHistorico and BuscaRegHistorico form a second read path that
' loads the newest exported row for the same company, branch and jornada into the same fields, and
' errors are shown through CR77Lib.oErr.CR_ExibeErros inside handlers instead of reaching the
' caller.
Imports ADODB
Imports VBLibrary

Friend Class o77ESOS1050Horario
	Implements IDisposable

	'** Variáveis **
	Private Const ctObj As String = "o77ESOS1050Horario"

	''' <summary>
	''' Set by BuscaChave to whether a row with the full six-column key already exists. Salva reads
	''' it to choose its branch: key absent allows only pModo 1 (INSERT), key present allows only
	''' other modes (UPDATE). MontaSetID also writes it.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after a BuscaChave query has actually run, or after MontaSetID found a row. Salva
	''' stops with message 1024 while it is False, so BuscaChave must be called after the key
	''' properties are filled and before Salva.
	''' </summary>
	Private mBuscaChave As Boolean
	''' <summary>
	''' ADODB connection supplied through BDConexao. The query methods check it for Nothing before
	''' use, but SalvaDireto and Exclui use it without that check, so it must be set before they are
	''' called.
	''' </summary>
	Private mCnx As Connection
	''' <summary>
	''' Recordset shared by several methods: MontaSet and MontaSetID open it, LeProximo advances it,
	''' sMoveDados reads its current row, and BuscaRegHistorico reuses it and then releases it.
	''' Whichever of these ran last decides what the next LeProximo sees.
	''' </summary>
	Private mDset As Recordset
	''' <summary>
	''' Outcome of the last operation that sets it, as an RTErro value: CR_OK, CR_NAOOK or CR_VAZIO.
	''' BuscaChave and BuscaChaveHistorico never assign it and report only through their Boolean
	''' result.
	''' </summary>
	Private mRetorno As Short

	''' <summary>
	''' When True, MontaSet returns every jornada and operation under the generation key, ordered,
	''' instead of filtering on codJornada and Operacao. The BDConexao setter switches it on, so
	''' TotalSet = False must be set after the connection to read a single keyed row.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Database type. New sets it to -1, meaning not configured, and every method that checks for
	''' -1 refuses to query until BDClasse assigns a value. Types 1 and 2 make SalvaDireto queue its
	''' inserts, and type 1 also wraps each batch in Begin ... End;.
	''' </summary>
	Private mTipoBanco As Short

	'sAtributoTrataChave
	'sAtributoTrataVariaveis

	Private mDataGeracao As Object        '*pVAL
	Private mHoraGeracao As String        '*pVAL
	Private mCodEmpresa As String         '*pVAL
	Private mNroFilial As Short           '*pVAL
	Private mcodJornada As String         '*pVAL
	Private mOperacao As String           '*pVAL
	Private mIndExportacao As String
	Private mExportado As String
	Private mEvento As String
	Private mversao As String
	Private midEvento As String
	''' <summary>
	''' Stored and reloaded with the row, but BuscaChaveHistorico filters tpAmb on the global
	''' gTipoAmbAtualeSocial, not on this field.
	''' </summary>
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String
	Private mtpInscricao As Short
	Private mnrInscricao As String
	''' <summary>
	''' An Object like DataGeracao, yet every writer wraps it in the $[ ] marker rather than the @
	''' marker used for DataGeracao. Whatever it holds, including the empty string left by a NULL
	''' column, therefore goes to CR_Traduz in that form; the same applies to dtFimValidade and the
	''' two NovaValidadeAlt dates.
	''' </summary>
	Private mdtIniValidade As Object
	Private mdtFimValidade As Object
	Private mdescJornada As String
	Private mCodHorario As String
	Private mdescHorario As String
	Private mhoraEntrada As String
	Private mhoraSaida As String
	Private mdurIntervalo As Short
	Private minicioIntervalo As String
	Private mterminoIntervalo As String
	''' <summary>
	''' BuscaChaveHistorico accepts a row as history only when this column is not NULL, so filling
	''' it is what makes a row eligible for that lookup.
	''' </summary>
	Private mnroRecibo As String
	Private mdtIniNovaValidadeAlt As Object
	Private mdtFimNovaValidadeAlt As Object
	Private mChaveAlteracao As String
	Private mperHorFlexivel As String
	Private mdurJornada As Short
	Private mtpIntervalo As Short
	''' <summary>
	''' Eight extra interval groups, Ad1 to Ad8, each made of type, duration, start and end. They
	''' have no logic of their own and pass unchanged through INSERT, UPDATE and sMoveDados, so a
	''' new group would need a field, a property and an entry in each of those four places.
	''' </summary>
	Private mtpIntervaloAd1 As Short
	Private mdurIntervaloAd1 As Short
	Private minicioIntervaloAd1 As String
	Private mterminoIntervaloAd1 As String
	Private mtpIntervaloAd2 As Short
	Private mdurIntervaloAd2 As Short
	Private minicioIntervaloAd2 As String
	Private mterminoIntervaloAd2 As String
	Private mtpIntervaloAd3 As Short
	Private mdurIntervaloAd3 As Short
	Private minicioIntervaloAd3 As String
	Private mterminoIntervaloAd3 As String
	Private mtpIntervaloAd4 As Short
	Private mdurIntervaloAd4 As Short
	Private minicioIntervaloAd4 As String
	Private mterminoIntervaloAd4 As String
	Private mtpIntervaloAd5 As Short
	Private mdurIntervaloAd5 As Short
	Private minicioIntervaloAd5 As String
	Private mterminoIntervaloAd5 As String
	Private mtpIntervaloAd6 As Short
	Private mdurIntervaloAd6 As Short
	Private minicioIntervaloAd6 As String
	Private mterminoIntervaloAd6 As String
	Private mtpIntervaloAd7 As Short
	Private mdurIntervaloAd7 As Short
	Private minicioIntervaloAd7 As String
	Private mterminoIntervaloAd7 As String
	Private mtpIntervaloAd8 As Short
	Private mdurIntervaloAd8 As Short
	Private minicioIntervaloAd8 As String
	Private mterminoIntervaloAd8 As String
	''' <summary>
	''' Number of INSERTs appended to SqlDr since the last flush. SalvaDireto runs the buffer when
	''' the count reaches 40 and sets it back to 0; the BDConexao setter and SalvaDireto(9) also
	''' reset it.
	''' </summary>
	Private mControleQuebra As Integer

	''' <summary>
	''' Batch buffer of translated INSERT statements built by SalvaDireto for database types 1 and
	''' 2. For type 1 it opens with Begin and gets End; just before execution, so after two queued
	''' inserts it reads Begin &lt;insert1&gt;;&lt;insert2&gt;; and a flush adds End;.
	''' </summary>
	Private SqlDr As String

	'@dOver sAtributoTrataMembros

	'@desenvolvedor Abort
	Private HmDataGeracao As String
	''' <summary>
	''' Key of the newest exported row found by BuscaChaveHistorico. It is kept apart from the m key
	''' fields so the object's own key stays intact until BuscaRegHistorico uses these values to
	''' load that row over the m fields.
	''' </summary>
	Private HmHoraGeracao As String
	Private HmCodEmpresa As String
	Private HmNroFilial As Integer
	Private HmcodJornada As String
	Private HmOperacao As String
	'@dOver sPropriedadeLeitura DataGeracao

	Public Property DataGeracao As Object
		Get
			' Returns the value as stored: a date, the empty string left by a NULL column, or
			' whatever the caller assigned. Salva and SalvaDireto write NULL when it trims to
			' empty.
			DataGeracao = mDataGeracao
		End Get
		Set(value As Object)
			mDataGeracao = value
		End Set
	End Property

	'@dOver sPropriedadeLeitura HoraGeracao

	Public Property HoraGeracao As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(value As String)
			mHoraGeracao = value
		End Set
	End Property

	'@dOver sPropriedadeLeitura CodEmpresa

	Public Property CodEmpresa As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(value As String)
			mCodEmpresa = value
		End Set
	End Property

	'@dOver sPropriedadeLeitura NroFilial

	Public Property NroFilial As Short
		Get
			' Zero changes what Exclui deletes: with NroFilial 0 the branch and jornada filters
			' are dropped, and rows across every branch under the same date, hour and company are
			' removed.
			NroFilial = mNroFilial
		End Get
		Set(value As Short)
			mNroFilial = value
		End Set
	End Property

	'@dOver sPropriedadeLeitura codJornada

	Public Property codJornada As String
		Get
			' Part of the key, but MontaSet filters on it only when TotalSet is False, and Exclui
			' only when NroFilial is not 0.
			codJornada = mcodJornada
		End Get
		Set(value As String)
			mcodJornada = value
		End Set
	End Property

	'@dOver sPropriedadeLeitura Operacao

	Public Property Operacao As String
		Get
			' BuscaChaveHistorico does not use this value; it always searches rows whose Operacao
			' is I.
			Operacao = mOperacao
		End Get
		Set(value As String)
			mOperacao = value
		End Set
	End Property


	Public Property IndExportacao As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(value As String)
			mIndExportacao = value
		End Set
	End Property

	Public Property Exportado As String
		Get
			Exportado = mExportado
		End Get
		Set(value As String)
			mExportado = value
		End Set
	End Property

	Public Property Evento As String
		Get
			Evento = mEvento
		End Get
		Set(value As String)
			mEvento = value
		End Set
	End Property

	Public Property versao As String
		Get
			versao = mversao
		End Get
		Set(value As String)
			mversao = value
		End Set
	End Property

	''' <summary>
	''' The only filter in MontaSetID. It is also an extra filter in MontaSet for a single call
	''' while the global gAbrirSomenteEvento is True.
	''' </summary>
	Public Property idEvento As String
		Get
			idEvento = midEvento
		End Get
		Set(value As String)
			midEvento = value
		End Set
	End Property

	''' <summary>
	''' Written with the row as a % numeric value and reloaded by sMoveDados, with 0 when the column
	''' is NULL.
	''' </summary>
	Public Property tpAmb As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(value As Short)
			mtpAmb = value
		End Set
	End Property

	Public Property procEmi As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(value As Short)
			mprocEmi = value
		End Set
	End Property

	Public Property verProc As String
		Get
			verProc = mverProc
		End Get
		Set(value As String)
			mverProc = value
		End Set
	End Property

	Public Property tpInscricao As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(value As Short)
			mtpInscricao = value
		End Set
	End Property

	Public Property nrInscricao As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(value As String)
			mnrInscricao = value
		End Set
	End Property

	Public Property dtIniValidade As Object
		Get
			dtIniValidade = mdtIniValidade
		End Get
		Set(value As Object)
			mdtIniValidade = value
		End Set
	End Property

	Public Property dtFimValidade As Object
		Get
			dtFimValidade = mdtFimValidade
		End Get
		Set(value As Object)
			mdtFimValidade = value
		End Set
	End Property

	Public Property descJornada As String
		Get
			descJornada = mdescJornada
		End Get
		Set(value As String)
			mdescJornada = value
		End Set
	End Property

	Public Property CodHorario As String
		Get
			CodHorario = mCodHorario
		End Get
		Set(value As String)
			mCodHorario = value
		End Set
	End Property

	Public Property descHorario As String
		Get
			descHorario = mdescHorario
		End Get
		Set(value As String)
			mdescHorario = value
		End Set
	End Property

	Public Property horaEntrada As String
		Get
			horaEntrada = mhoraEntrada
		End Get
		Set(value As String)
			mhoraEntrada = value
		End Set
	End Property

	Public Property horaSaida As String
		Get
			horaSaida = mhoraSaida
		End Get
		Set(value As String)
			mhoraSaida = value
		End Set
	End Property

	''' <summary>
	''' Read back as 0 when the column is NULL, so 0 cannot be told apart from a missing duration
	''' once a row has been loaded.
	''' </summary>
	Public Property durJornada As Short
		Get
			durJornada = mdurJornada
		End Get
		Set(value As Short)
			mdurJornada = value
		End Set
	End Property


	Public Property tpIntervalo As Short
		Get
			tpIntervalo = mtpIntervalo
		End Get
		Set(value As Short)
			mtpIntervalo = value
		End Set
	End Property

	Public Property durIntervalo As Short
		Get
			durIntervalo = mdurIntervalo
		End Get
		Set(value As Short)
			mdurIntervalo = value
		End Set
	End Property

	Public Property InicioIntervalo As String
		Get
			InicioIntervalo = minicioIntervalo
		End Get
		Set(value As String)
			minicioIntervalo = value
		End Set
	End Property

	Public Property terminoIntervalo As String
		Get
			terminoIntervalo = mterminoIntervalo
		End Get
		Set(value As String)
			mterminoIntervalo = value
		End Set
	End Property

	Public Property dtIniNovaValidadeAlt As Object
		Get
			dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
		End Get
		Set(value As Object)
			mdtIniNovaValidadeAlt = value
		End Set
	End Property

	Public Property dtFimNovaValidadeAlt As Object
		Get
			dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
		End Get
		Set(value As Object)
			mdtFimNovaValidadeAlt = value
		End Set
	End Property

	Public Property ChaveAlteracao As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(value As String)
			mChaveAlteracao = value
		End Set
	End Property

	Public Property perHorFlexivel As String
		Get
			perHorFlexivel = mperHorFlexivel
		End Get
		Set(value As String)
			mperHorFlexivel = value
		End Set
	End Property

	''' <summary>
	''' Must be filled in the table for a row to be found by BuscaChaveHistorico; the object itself
	''' imposes no rule on its content.
	''' </summary>
	Public Property nroRecibo As String
		Get
			nroRecibo = mnroRecibo
		End Get
		Set(value As String)
			mnroRecibo = value
		End Set
	End Property

	Public Property tpIntervaloAd1 As Short
		Get
			tpIntervaloAd1 = mtpIntervaloAd1
		End Get
		Set(value As Short)
			mtpIntervaloAd1 = value
		End Set
	End Property

	Public Property durIntervaloAd1 As Short
		Get
			durIntervaloAd1 = mdurIntervaloAd1
		End Get
		Set(value As Short)
			mdurIntervaloAd1 = value
		End Set
	End Property

	Public Property inicioIntervaloAd1 As String
		Get
			inicioIntervaloAd1 = minicioIntervaloAd1
		End Get
		Set(value As String)
			minicioIntervaloAd1 = value
		End Set
	End Property

	Public Property terminoIntervaloAd1 As String
		Get
			terminoIntervaloAd1 = mterminoIntervaloAd1
		End Get
		Set(value As String)
			mterminoIntervaloAd1 = value
		End Set
	End Property

	Public Property tpIntervaloAd2 As Short
		Get
			tpIntervaloAd2 = mtpIntervaloAd2
		End Get
		Set(value As Short)
			mtpIntervaloAd2 = value
		End Set
	End Property

	Public Property durIntervaloAd2 As Short
		Get
			durIntervaloAd2 = mdurIntervaloAd2
		End Get
		Set(value As Short)
			mdurIntervaloAd2 = value
		End Set
	End Property

	Public Property inicioIntervaloAd2 As String
		Get
			inicioIntervaloAd2 = minicioIntervaloAd2
		End Get
		Set(value As String)
			minicioIntervaloAd2 = value
		End Set
	End Property

	Public Property terminoIntervaloAd2 As String
		Get
			terminoIntervaloAd2 = mterminoIntervaloAd2
		End Get
		Set(value As String)
			mterminoIntervaloAd2 = value
		End Set
	End Property

	Public Property tpIntervaloAd3 As Short
		Get
			tpIntervaloAd3 = mtpIntervaloAd3
		End Get
		Set(value As Short)
			mtpIntervaloAd3 = value
		End Set
	End Property

	Public Property durIntervaloAd3 As Short
		Get
			durIntervaloAd3 = mdurIntervaloAd3
		End Get
		Set(value As Short)
			mdurIntervaloAd3 = value
		End Set
	End Property

	Public Property inicioIntervaloAd3 As String
		Get
			inicioIntervaloAd3 = minicioIntervaloAd3
		End Get
		Set(value As String)
			minicioIntervaloAd3 = value
		End Set
	End Property

	Public Property terminoIntervaloAd3 As String
		Get
			terminoIntervaloAd3 = mterminoIntervaloAd3
		End Get
		Set(value As String)
			mterminoIntervaloAd3 = value
		End Set
	End Property

	Public Property tpIntervaloAd4 As Short
		Get
			tpIntervaloAd4 = mtpIntervaloAd4
		End Get
		Set(value As Short)
			mtpIntervaloAd4 = value
		End Set
	End Property

	Public Property durIntervaloAd4 As Short
		Get
			durIntervaloAd4 = mdurIntervaloAd4
		End Get
		Set(value As Short)
			mdurIntervaloAd4 = value
		End Set
	End Property

	Public Property inicioIntervaloAd4 As String
		Get
			inicioIntervaloAd4 = minicioIntervaloAd4
		End Get
		Set(value As String)
			minicioIntervaloAd4 = value
		End Set
	End Property

	Public Property terminoIntervaloAd4 As String
		Get
			terminoIntervaloAd4 = mterminoIntervaloAd4
		End Get
		Set(value As String)
			mterminoIntervaloAd4 = value
		End Set
	End Property

	Public Property tpIntervaloAd5 As Short
		Get
			tpIntervaloAd5 = mtpIntervaloAd5
		End Get
		Set(value As Short)
			mtpIntervaloAd5 = value
		End Set
	End Property

	Public Property durIntervaloAd5 As Short
		Get
			durIntervaloAd5 = mdurIntervaloAd5
		End Get
		Set(value As Short)
			mdurIntervaloAd5 = value
		End Set
	End Property

	Public Property inicioIntervaloAd5 As String
		Get
			inicioIntervaloAd5 = minicioIntervaloAd5
		End Get
		Set(value As String)
			minicioIntervaloAd5 = value
		End Set
	End Property

	Public Property terminoIntervaloAd5 As String
		Get
			terminoIntervaloAd5 = mterminoIntervaloAd5
		End Get
		Set(value As String)
			mterminoIntervaloAd5 = value
		End Set
	End Property

	Public Property tpIntervaloAd6 As Short
		Get
			tpIntervaloAd6 = mtpIntervaloAd6
		End Get
		Set(value As Short)
			mtpIntervaloAd6 = value
		End Set
	End Property

	Public Property durIntervaloAd6 As Short
		Get
			durIntervaloAd6 = mdurIntervaloAd6
		End Get
		Set(value As Short)
			mdurIntervaloAd6 = value
		End Set
	End Property

	Public Property inicioIntervaloAd6 As String
		Get
			inicioIntervaloAd6 = minicioIntervaloAd6
		End Get
		Set(value As String)
			minicioIntervaloAd6 = value
		End Set
	End Property

	Public Property terminoIntervaloAd6 As String
		Get
			terminoIntervaloAd6 = mterminoIntervaloAd6
		End Get
		Set(value As String)
			mterminoIntervaloAd6 = value
		End Set
	End Property

	Public Property tpIntervaloAd7 As Short
		Get
			tpIntervaloAd7 = mtpIntervaloAd7
		End Get
		Set(value As Short)
			mtpIntervaloAd7 = value
		End Set
	End Property

	Public Property durIntervaloAd7 As Short
		Get
			durIntervaloAd7 = mdurIntervaloAd7
		End Get
		Set(value As Short)
			mdurIntervaloAd7 = value
		End Set
	End Property

	Public Property inicioIntervaloAd7 As String
		Get
			inicioIntervaloAd7 = minicioIntervaloAd7
		End Get
		Set(value As String)
			minicioIntervaloAd7 = value
		End Set
	End Property

	Public Property terminoIntervaloAd7 As String
		Get
			terminoIntervaloAd7 = mterminoIntervaloAd7
		End Get
		Set(value As String)
			mterminoIntervaloAd7 = value
		End Set
	End Property

	Public Property tpIntervaloAd8 As Short
		Get
			tpIntervaloAd8 = mtpIntervaloAd8
		End Get
		Set(value As Short)
			mtpIntervaloAd8 = value
		End Set
	End Property

	Public Property durIntervaloAd8 As Short
		Get
			durIntervaloAd8 = mdurIntervaloAd8
		End Get
		Set(value As Short)
			mdurIntervaloAd8 = value
		End Set
	End Property

	Public Property inicioIntervaloAd8 As String
		Get
			inicioIntervaloAd8 = minicioIntervaloAd8
		End Get
		Set(value As String)
			minicioIntervaloAd8 = value
		End Set
	End Property

	Public Property terminoIntervaloAd8 As String
		Get
			terminoIntervaloAd8 = mterminoIntervaloAd8
		End Get
		Set(value As String)
			mterminoIntervaloAd8 = value
		End Set
	End Property


	''' <summary>
	''' Setting the connection also resets batch state: TotalSet goes back to True, the batch
	''' counter to 0 and SqlDr to empty. For type 1 the Begin that BDClasse placed in SqlDr is
	''' cleared by this setter, so BDClasse must be assigned after BDConexao for the first batch to
	''' open correctly.
	''' </summary>
	Public Property BDConexao As Connection
		Get
			Return mCnx
		End Get
		Set(value As Connection)
			mCnx = New ConnectionClass
			mCnx = value
			mTotalSet = True
			mControleQuebra = 0
			SqlDr = ""
		End Set
	End Property

	''' <summary>
	''' Holds the RTErro outcome of the most recent operation that sets it. Callers of BuscaChave
	''' and BuscaChaveHistorico must use the Boolean result instead, because those leave this
	''' unchanged.
	''' </summary>
	Public ReadOnly Property Retorno As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	''' <summary>
	''' Lets a caller leave the list mode that the BDConexao setter turns on, so that MontaSet also
	''' filters by codJornada and Operacao.
	''' </summary>
	Public WriteOnly Property TotalSet As Boolean
		Set(value As Boolean)
			mTotalSet = value
		End Set
	End Property

	''' <summary>
	''' Only type 1 seeds SqlDr here, with Begin; other types leave the buffer as it is. Any value
	''' other than -1 passes the configuration checks in the query methods.
	''' </summary>
	Public WriteOnly Property BDClasse As Short
		'Qdo mTipoBanco = 1 Oracle
		'Qdo mTipoBanco = 2 SqlServer
		'Qdo mTipoBanco = 3 Informix
		Set(value As Short)
			mTipoBanco = value
			If mTipoBanco = 1 Then
				SqlDr = "Begin "
			End If
		End Set
	End Property

	Public WriteOnly Property OrdemSet As Short
		Set(value As Short)
			mOrdemSet = value
		End Set
	End Property

	''' <summary>
	''' Opens mDset on the rows for the current generation key and loads the first row into the
	''' fields; LeProximo then walks the rest. With TotalSet True the WHERE has DataGeracao,
	''' HoraGeracao, CodEmpresa and NroFilial and ends with Order By codJornada ASC, Operacao ASC.
	''' With TotalSet False, codJornada and Operacao join the WHERE, so only rows with the full key
	''' come back.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo L_CR_ERRO
		Dim t_SQL As String
		Dim x As Short


		' Both configuration checks come before any SQL is built: a missing connection gives
		' message 1002 and an unset type gives 1020, each with CR_NAOOK.
		If mCnx Is Nothing Then
			x = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", RTErro.CR_TRAPERRO)
			mRetorno = RTErro.CR_NAOOK
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			x = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", RTErro.CR_TRAPERRO)
			mRetorno = RTErro.CR_NAOOK
			Exit Sub
		End If
		' The previous recordset reference is dropped here, so any iteration in progress through
		' LeProximo is abandoned by a new MontaSet.
		mDset = Nothing
		mDset = New RecordsetClass

		t_SQL = "SELECT * FROM ESO_S1050_TAB_HORARIO"
		t_SQL = t_SQL & " WHERE "

		'OBJ
		t_SQL = t_SQL & " DataGeracao = @" & mDataGeracao
		' Each value is wrapped in a marker for CR_Traduz: $[ ] around text fields, % before Short
		' fields and @ before the generation date. The marked text is only turned into the
		' executed statement by CR_Traduz below.
		t_SQL = t_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		t_SQL = t_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		t_SQL = t_SQL & " AND NroFilial = %" & mNroFilial
		' The event filter applies to one call only, because the global flag is cleared as soon as
		' it is used and the next MontaSet returns the full set again. An empty idEvento skips the
		' filter and leaves the flag set for a later call.
		If gAbrirSomenteEvento And midEvento <> "" Then
			t_SQL = t_SQL & " AND Idevento =$[" & midEvento & "]"
			' Forma desaviada para que Tela NÃO SE MANTENHA fitrada
			gAbrirSomenteEvento = False
		End If
		' In list mode the rows are sorted by jornada and then operation, which is the order in
		' which LeProximo delivers them.
		If mTotalSet = False Then
			t_SQL = t_SQL & " AND codJornada =$[" & mcodJornada & "]"
			t_SQL = t_SQL & " AND Operacao =$[" & mOperacao & "]"
		Else
			t_SQL = t_SQL & " Order By codJornada ASC, Operacao ASC"
		End If

		With CR77Lib.oSQL
			' On a translation failure, the message shows CR_MsgErro together with the generated
			' text, and the method returns CR_NAOOK without querying.
			If .CR_Traduz(t_SQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				x = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", RTErro.CR_TRAPAVISO)
				mRetorno = RTErro.CR_NAOOK
				Exit Sub
			End If
		End With

		' An empty result leaves every field as it was and returns CR_VAZIO. Otherwise sMoveDados
		' copies the first row and sets CR_OK, or CR_NAOOK if a column fails to convert.
		If mDset.EOF Then
			mRetorno = RTErro.CR_VAZIO
		Else
			sMoveDados()
		End If

		Exit Sub
' Runtime errors are shown as warnings and end with CR_NAOOK; mDset is left as it was at the
' moment of the error.
L_CR_ERRO:
		x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", RTErro.CR_TRAPAVISO)
		mRetorno = RTErro.CR_NAOOK

	End Sub

''' <summary>
''' Checks whether a row with all six key values exists, records the answer in mChaveExiste and arms
''' Salva through mBuscaChave. The Boolean result is False both when no row matches and when a check
''' or the query fails; only mBuscaChave tells those cases apart, and Salva depends on it.
''' </summary>
Function BuscaChave() As Boolean
	'Padronização por sAtributoTrataChave
	Dim x As Short
	On Error GoTo L_CR_ERRO
	Dim t_SQL As String

	' mBuscaChave is reset first, so a call that fails at any step leaves Salva refusing to write
	' instead of acting on an earlier lookup.
	mBuscaChave = False
	BuscaChave = False
	If mCnx Is Nothing Then
		x = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", RTErro.CR_TRAPERRO)
		Exit Function
	End If
	If mTipoBanco = -1 Then
		x = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", RTErro.CR_TRAPERRO)
		Exit Function
	End If
	t_SQL = "SELECT * FROM ESO_S1050_TAB_HORARIO"
	t_SQL = t_SQL & " WHERE "

	'Tag: sChave

	t_SQL = t_SQL & " DataGeracao = @" & mDataGeracao
	t_SQL = t_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	t_SQL = t_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	t_SQL = t_SQL & " AND NroFilial = %" & mNroFilial
	t_SQL = t_SQL & " AND codJornada =$[" & mcodJornada & "]"
	t_SQL = t_SQL & " AND Operacao =$[" & mOperacao & "]"

	Dim t_rs As Recordset
	With CR77Lib.oSQL
		If .CR_Traduz(t_SQL, False) Then
			t_rs = mCnx.Execute(.CR_SQLGerado, , 0)
		Else
			x = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", RTErro.CR_TRAPAVISO)
			GoTo L_Final
		End If
	End With

	' The lookup needs only to know whether the first row exists; no column is copied into the
	' fields, so the object's values are untouched.
	If t_rs.EOF Then
		mChaveExiste = False
		BuscaChave = False
	Else
		mChaveExiste = True
		BuscaChave = True
	End If

	' Reached only after the query completed, so only a lookup that actually ran can arm Salva.
	mBuscaChave = True
L_Final:
	FechaRecordset(t_rs)
	t_rs = Nothing
	Exit Function

' Runtime errors disarm Salva and return False, then continue at L_Final so the recordset is still
' passed to FechaRecordset.
L_CR_ERRO:
	x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", RTErro.CR_TRAPAVISO)
	mBuscaChave = False
	BuscaChave = False
	Resume L_Final
End Function

''' <summary>
''' Writes the current fields as one row: pModo 1 inserts, and any other value updates the row with
''' the current key. BuscaChave must run first. If BuscaChave found no row, pModo 1 gives INSERT and
''' pModo 2 gives message 45 with CR_NAOOK. If it found a row, pModo 1 gives message 15 with
''' CR_NAOOK and pModo 0 gives UPDATE.
''' </summary>
Sub Salva(pModo As Short)
	Dim x As Short
	On Error GoTo L_CR_ERRO
	Dim t_SQL As String

	'Tag: sValidaModo

	If mBuscaChave = False Then
		x = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", RTErro.CR_TRAPERRO)
		mRetorno = RTErro.CR_NAOOK
		Exit Sub
	End If

	' The internal mode is kept apart from pModo so the retry label below can rebuild the same
	' kind of statement after an error.
	Dim t_Modo As Short

	If mChaveExiste = False Then
		If pModo = 1 Then
			t_Modo = 1
		Else
			x = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", RTErro.CR_TRAPAVISO)
			mRetorno = RTErro.CR_NAOOK
			Exit Sub
		End If
	Else
		If pModo = 1 Then
			x = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", RTErro.CR_TRAPAVISO)
			mRetorno = RTErro.CR_NAOOK
			Exit Sub
		Else
			t_Modo = 0
		End If
	End If

' Retry point. When the error handler gets CR_REENTRA back from CR_ExibeErros, control returns
' here and the whole statement is rebuilt from the current field values and run again.
L_Reentra:
	If t_Modo = 1 Then
		' The column list and the VALUES list below must stay in the same order, with 65 entries
		' each. Adding a column means adding it to both lists, to the UPDATE, to sMoveDados and to
		' the copy of this INSERT in SalvaDireto.
		t_SQL = "INSERT INTO ESO_S1050_TAB_HORARIO("
		t_SQL = t_SQL & "DataGeracao,"
		t_SQL = t_SQL & "HoraGeracao,"
		t_SQL = t_SQL & "CodEmpresa,"
		t_SQL = t_SQL & "NroFilial,"
		t_SQL = t_SQL & "codJornada,"
		t_SQL = t_SQL & "Operacao,"
		t_SQL = t_SQL & "IndExportacao,"
		t_SQL = t_SQL & "Exportado,"
		t_SQL = t_SQL & "Evento,"
		t_SQL = t_SQL & "versao,"
		t_SQL = t_SQL & "idEvento,"
		t_SQL = t_SQL & "tpAmb,"
		t_SQL = t_SQL & "procEmi,"
		t_SQL = t_SQL & "verProc,"
		t_SQL = t_SQL & "tpInscricao,"
		t_SQL = t_SQL & "nrInscricao,"
		t_SQL = t_SQL & "dtIniValidade,"
		t_SQL = t_SQL & "dtFimValidade,"
		t_SQL = t_SQL & "descJornada,"
		t_SQL = t_SQL & "CodHorario,"
		t_SQL = t_SQL & "descHorario,"
		t_SQL = t_SQL & "horaEntrada,"
		t_SQL = t_SQL & "horaSaida,"
		t_SQL = t_SQL & "durIntervalo,"
		t_SQL = t_SQL & "inicioIntervalo,"
		t_SQL = t_SQL & "terminoIntervalo,"
		t_SQL = t_SQL & "durJornada,"
		t_SQL = t_SQL & "perHorFlexivel,"
		t_SQL = t_SQL & "tpIntervalo,"
		t_SQL = t_SQL & "tpIntervaload1,"
		t_SQL = t_SQL & "durIntervaloAd1,"
		t_SQL = t_SQL & "inicioIntervaloAd1,"
		t_SQL = t_SQL & "terminoIntervaloAd1,"
		t_SQL = t_SQL & "tpIntervaloAd2,"
		t_SQL = t_SQL & "durIntervaloAd2,"
		t_SQL = t_SQL & "inicioIntervaloAd2,"
		t_SQL = t_SQL & "terminoIntervaloAd2,"
		t_SQL = t_SQL & "tpIntervaloAd3,"
		t_SQL = t_SQL & "durIntervaloAd3,"
		t_SQL = t_SQL & "inicioIntervaloAd3,"
		t_SQL = t_SQL & "terminoIntervaloAd3,"
		t_SQL = t_SQL & "tpIntervaloAd4,"
		t_SQL = t_SQL & "durIntervaloAd4,"
		t_SQL = t_SQL & "inicioIntervaloAd4,"
		t_SQL = t_SQL & "terminoIntervaloAd4,"
		t_SQL = t_SQL & "tpIntervaloAd5,"
		t_SQL = t_SQL & "durIntervaloAd5,"
		t_SQL = t_SQL & "inicioIntervaloAd5,"
		t_SQL = t_SQL & "terminoIntervaloAd5,"
		t_SQL = t_SQL & "tpIntervaloAd6,"
		t_SQL = t_SQL & "durIntervaloAd6,"
		t_SQL = t_SQL & "inicioIntervaloAd6,"
		t_SQL = t_SQL & "terminoIntervaloAd6,"
		t_SQL = t_SQL & "tpIntervaloAd7,"
		t_SQL = t_SQL & "durIntervaloAd7,"
		t_SQL = t_SQL & "inicioIntervaloAd7,"
		t_SQL = t_SQL & "terminoIntervaloAd7,"
		t_SQL = t_SQL & "tpIntervaloAd8,"
		t_SQL = t_SQL & "durIntervaloAd8,"
		t_SQL = t_SQL & "inicioIntervaloAd8,"
		t_SQL = t_SQL & "terminoIntervaloAd8,"
		t_SQL = t_SQL & "nroRecibo,"
		t_SQL = t_SQL & "dtIniNovaValidadeAlt,"
		t_SQL = t_SQL & "dtFimNovaValidadeAlt,"
		t_SQL = t_SQL & "ChaveAlteracao)"

		t_SQL = t_SQL & " VALUES ("

		'Tag: sCampoValor
		If Trim(mDataGeracao) = "" Then
			t_SQL = t_SQL & "NULL,"
		Else
			t_SQL = t_SQL & "@" & mDataGeracao & ","
		End If
		t_SQL = t_SQL & "$[" & mHoraGeracao & "],"
		t_SQL = t_SQL & "$[" & mCodEmpresa & "],"
		t_SQL = t_SQL & "%" & mNroFilial & ","
		t_SQL = t_SQL & "$[" & mcodJornada & "],"
		t_SQL = t_SQL & "$[" & mOperacao & "],"
		t_SQL = t_SQL & "$[" & mIndExportacao & "],"
		t_SQL = t_SQL & "$[" & mExportado & "],"
		t_SQL = t_SQL & "$[" & mEvento & "],"
		t_SQL = t_SQL & "$[" & mversao & "],"
		t_SQL = t_SQL & "$[" & midEvento & "],"
		t_SQL = t_SQL & "%" & mtpAmb & ","
		t_SQL = t_SQL & "%" & mprocEmi & ","
		t_SQL = t_SQL & "$[" & mverProc & "],"
		t_SQL = t_SQL & "%" & mtpInscricao & ","
		t_SQL = t_SQL & "$[" & mnrInscricao & "],"
		t_SQL = t_SQL & "$[" & mdtIniValidade & "],"
		t_SQL = t_SQL & "$[" & mdtFimValidade & "],"
		t_SQL = t_SQL & "$[" & mdescJornada & "],"
		t_SQL = t_SQL & "$[" & mCodHorario & "],"
		t_SQL = t_SQL & "$[" & mdescHorario & "],"
		t_SQL = t_SQL & "$[" & mhoraEntrada & "],"
		t_SQL = t_SQL & "$[" & mhoraSaida & "],"
		t_SQL = t_SQL & "%" & mdurIntervalo & ","
		t_SQL = t_SQL & "$[" & minicioIntervalo & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervalo & "],"
		t_SQL = t_SQL & "%" & mdurJornada & ","
		t_SQL = t_SQL & "$[" & mperHorFlexivel & "],"
		t_SQL = t_SQL & "%" & mtpIntervalo & ","
		t_SQL = t_SQL & "%" & mtpIntervaloAd1 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd1 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd1 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd1 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd2 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd2 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd2 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd2 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd3 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd3 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd3 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd3 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd4 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd4 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd4 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd4 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd5 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd5 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd5 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd5 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd6 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd6 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd6 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd6 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd7 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd7 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd7 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd7 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd8 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd8 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd8 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd8 & "],"
		t_SQL = t_SQL & "$[" & mnroRecibo & "],"
		t_SQL = t_SQL & "$[" & mdtIniNovaValidadeAlt & "],"
		t_SQL = t_SQL & "$[" & mdtFimNovaValidadeAlt & "],"
		t_SQL = t_SQL & "$[" & mChaveAlteracao & "])"
	Else
		' The UPDATE sets every non-key column from the fields, so all of them must hold the
		' intended values, normally loaded by MontaSet or sMoveDados. A field left at its initial
		' empty string or 0 overwrites the stored value.
		t_SQL = "UPDATE ESO_S1050_TAB_HORARIO SET "
		t_SQL = t_SQL & "IndExportacao =$[" & mIndExportacao & "],"
		t_SQL = t_SQL & "Exportado =$[" & mExportado & "],"
		t_SQL = t_SQL & "Evento =$[" & mEvento & "],"
		t_SQL = t_SQL & "versao =$[" & mversao & "],"
		t_SQL = t_SQL & "idEvento =$[" & midEvento & "],"
		t_SQL = t_SQL & "tpAmb = %" & mtpAmb & ","
		t_SQL = t_SQL & "procEmi = %" & mprocEmi & ","
		t_SQL = t_SQL & "verProc =$[" & mverProc & "],"
		t_SQL = t_SQL & "tpInscricao = %" & mtpInscricao & ","
		t_SQL = t_SQL & "nrInscricao =$[" & mnrInscricao & "],"
		t_SQL = t_SQL & "dtIniValidade = $[" & mdtIniValidade & "],"
		t_SQL = t_SQL & "dtFimValidade = $[" & mdtFimValidade & "],"
		t_SQL = t_SQL & "descJornada =$[" & mdescJornada & "],"
		t_SQL = t_SQL & "CodHorario =$[" & mCodHorario & "],"
		t_SQL = t_SQL & "descHorario =$[" & mdescHorario & "],"
		t_SQL = t_SQL & "horaEntrada =$[" & mhoraEntrada & "],"
		t_SQL = t_SQL & "horaSaida =$[" & mhoraSaida & "],"
		t_SQL = t_SQL & "tpIntervalo = %" & mtpIntervalo & ","
		t_SQL = t_SQL & "durIntervalo = %" & mdurIntervalo & ","
		t_SQL = t_SQL & "inicioIntervalo =$[" & minicioIntervalo & "],"
		t_SQL = t_SQL & "terminoIntervalo =$[" & mterminoIntervalo & "],"
		t_SQL = t_SQL & "durJornada = %" & mdurJornada & ","
		t_SQL = t_SQL & "perHorFlexivel = $[" & mperHorFlexivel & "],"
		t_SQL = t_SQL & "tpIntervaloAd1 = %" & mtpIntervaloAd1 & ","
		t_SQL = t_SQL & "durIntervaloAd1 = %" & mdurIntervaloAd1 & ","
		t_SQL = t_SQL & "inicioIntervaloAd1 =$[" & minicioIntervaloAd1 & "],"
		t_SQL = t_SQL & "terminoIntervaloAd1 =$[" & mterminoIntervaloAd1 & "],"
		t_SQL = t_SQL & "tpIntervaloAd2 = %" & mtpIntervaloAd2 & ","
		t_SQL = t_SQL & "durIntervaloAd2 = %" & mdurIntervaloAd2 & ","
		t_SQL = t_SQL & "inicioIntervaloAd2 =$[" & minicioIntervaloAd2 & "],"
		t_SQL = t_SQL & "terminoIntervaloAd2 =$[" & mterminoIntervaloAd2 & "],"
		t_SQL = t_SQL & "tpIntervaloAd3 = %" & mtpIntervaloAd3 & ","
		t_SQL = t_SQL & "durIntervaloAd3 = %" & mdurIntervaloAd3 & ","
		t_SQL = t_SQL & "inicioIntervaloAd3 =$[" & minicioIntervaloAd3 & "],"
		t_SQL = t_SQL & "terminoIntervaloAd3 =$[" & mterminoIntervaloAd3 & "],"
		t_SQL = t_SQL & "tpIntervaloAd4 = %" & mtpIntervaloAd4 & ","
		t_SQL = t_SQL & "durIntervaloAd4 = %" & mdurIntervaloAd4 & ","
		t_SQL = t_SQL & "inicioIntervaloAd4 =$[" & minicioIntervaloAd4 & "],"
		t_SQL = t_SQL & "terminoIntervaloAd4 =$[" & mterminoIntervaloAd4 & "],"
		t_SQL = t_SQL & "tpIntervaloAd5 = %" & mtpIntervaloAd5 & ","
		t_SQL = t_SQL & "durIntervaloAd5 = %" & mdurIntervaloAd5 & ","
		t_SQL = t_SQL & "inicioIntervaloAd5 =$[" & minicioIntervaloAd5 & "],"
		t_SQL = t_SQL & "terminoIntervaloAd5 =$[" & mterminoIntervaloAd5 & "],"
		t_SQL = t_SQL & "tpIntervaloAd6 = %" & mtpIntervaloAd6 & ","
		t_SQL = t_SQL & "durIntervaloAd6 = %" & mdurIntervaloAd6 & ","
		t_SQL = t_SQL & "inicioIntervaloAd6 =$[" & minicioIntervaloAd6 & "],"
		t_SQL = t_SQL & "terminoIntervaloAd6 =$[" & mterminoIntervaloAd6 & "],"
		t_SQL = t_SQL & "tpIntervaloAd7 = %" & mtpIntervaloAd7 & ","
		t_SQL = t_SQL & "durIntervaloAd7 = %" & mdurIntervaloAd7 & ","
		t_SQL = t_SQL & "inicioIntervaloAd7 =$[" & minicioIntervaloAd7 & "],"
		t_SQL = t_SQL & "terminoIntervaloAd7 =$[" & mterminoIntervaloAd7 & "],"
		t_SQL = t_SQL & "tpIntervaloAd8 = %" & mtpIntervaloAd8 & ","
		t_SQL = t_SQL & "durIntervaloAd8 = %" & mdurIntervaloAd8 & ","
		t_SQL = t_SQL & "inicioIntervaloAd8 =$[" & minicioIntervaloAd8 & "],"
		t_SQL = t_SQL & "terminoIntervaloAd8 =$[" & mterminoIntervaloAd8 & "],"
		t_SQL = t_SQL & "nroRecibo = $[" & mnroRecibo & "],"
		t_SQL = t_SQL & "dtIniNovaValidadeAlt = $[" & mdtIniNovaValidadeAlt & "],"
		t_SQL = t_SQL & "dtFimNovaValidadeAlt = $[" & mdtFimNovaValidadeAlt & "],"
		t_SQL = t_SQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

		' Key columns appear only in the WHERE, so this statement can change the other columns but
		' never a row's key.
		t_SQL = t_SQL & " WHERE "

		'Tag: sChave
		t_SQL = t_SQL & " DataGeracao = @" & mDataGeracao
		t_SQL = t_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		t_SQL = t_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		t_SQL = t_SQL & " AND NroFilial = %" & mNroFilial
		t_SQL = t_SQL & " AND codJornada =$[" & mcodJornada & "]"
		t_SQL = t_SQL & " and Operacao =$[" & mOperacao & "]"
	End If

	With CR77Lib.oSQL
		If .CR_Traduz(t_SQL, False) Then
			' A statement that matches no row raises nothing here, so Retorno still becomes CR_OK
			' when the keyed row was removed after BuscaChave.
			mCnx.Execute(.CR_SQLGerado)
		Else
			x = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", RTErro.CR_TRAPAVISO)
			mRetorno = RTErro.CR_NAOOK
			Exit Sub
		End If
	End With

	mRetorno = RTErro.CR_OK
L_Final:
	Exit Sub

L_CR_ERRO:
	x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", RTErro.CR_TRAPAVISO)
	' The returned value CR_REENTRA sends control back to L_Reentra for another attempt; any other
	' answer ends with CR_NAOOK.
	If x = ExibErro.CR_REENTRA Then
		Resume L_Reentra
	End If
	mRetorno = RTErro.CR_NAOOK
	Resume L_Final

End Sub

''' <summary>
''' Fast insert path that skips BuscaChave and every existence check, so a duplicate key is left to
''' the database to reject. Every call with a mode other than 9 builds an INSERT. For types 1 and 2
''' the statements are queued in SqlDr and run 40 at a time; other types run each one at once. A
''' loader must end with SalvaDireto(9), or up to 39 queued rows are never written.
''' </summary>
Sub SalvaDireto(pModo As Short)
	' Parametros: 	pModo =
	'						CTE_GRAVACAO_DIRETA    	(9) - Grava Direto SEM Verificar existência
	'   			Dedução de controleQuebra:
	'		6 campos  link / 390 pode ser a quant.  => 40
	Dim x As Short
	On Error GoTo L_CR_ERRO
	Dim t_SQL As String
	Dim t_Modo As Short

	' Flush path. The buffer runs only when it holds more than its opening word: trimmed and
	' upper-cased, the fresh type 1 buffer Begin equals BEGIN and is skipped, and so is an empty
	' type 2 buffer. For example, type 1 with three rows queued executes Begin i1;i2;i3;End;.
	If pModo = 9 Then
		If mTipoBanco = 1 Or mTipoBanco = 2 Then
			If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
				' Only type 1 gets the closing End;, which pairs with the Begin at the start of
				' the buffer.
				If mTipoBanco = 1 Then
					SqlDr = SqlDr & "End;"
				End If
				mCnx.Execute(SqlDr)
			End If
			' After a flush the buffer and counter are cleared, and type 1 reopens the buffer with
			' Begin so the next batch has the same shape.
			mRetorno = RTErro.CR_OK
			SqlDr = ""
			If mTipoBanco = 1 Then SqlDr = "Begin "
			mControleQuebra = 0
		Else
			mRetorno = RTErro.CR_OK
			SqlDr = ""
			mControleQuebra = 0
		End If
		Exit Sub
	Else
		t_Modo = 1
	End If
' Retry target with the same role as in Salva: after CR_REENTRA the INSERT is rebuilt from the
' current fields.
L_Reentra:
	If t_Modo = 1 Then
		' Same 65-column INSERT as in Salva; both copies must change together.
		t_SQL = "INSERT INTO ESO_S1050_TAB_HORARIO("
		t_SQL = t_SQL & "DataGeracao,"
		t_SQL = t_SQL & "HoraGeracao,"
		t_SQL = t_SQL & "CodEmpresa,"
		t_SQL = t_SQL & "NroFilial,"
		t_SQL = t_SQL & "codJornada,"
		t_SQL = t_SQL & "Operacao,"
		t_SQL = t_SQL & "IndExportacao,"
		t_SQL = t_SQL & "Exportado,"
		t_SQL = t_SQL & "Evento,"
		t_SQL = t_SQL & "versao,"
		t_SQL = t_SQL & "idEvento,"
		t_SQL = t_SQL & "tpAmb,"
		t_SQL = t_SQL & "procEmi,"
		t_SQL = t_SQL & "verProc,"
		t_SQL = t_SQL & "tpInscricao,"
		t_SQL = t_SQL & "nrInscricao,"
		t_SQL = t_SQL & "dtIniValidade,"
		t_SQL = t_SQL & "dtFimValidade,"
		t_SQL = t_SQL & "descJornada,"
		t_SQL = t_SQL & "CodHorario,"
		t_SQL = t_SQL & "descHorario,"
		t_SQL = t_SQL & "horaEntrada,"
		t_SQL = t_SQL & "horaSaida,"
		t_SQL = t_SQL & "durIntervalo,"
		t_SQL = t_SQL & "inicioIntervalo,"
		t_SQL = t_SQL & "terminoIntervalo,"
		t_SQL = t_SQL & "durJornada,"
		t_SQL = t_SQL & "perHorFlexivel,"
		t_SQL = t_SQL & "tpIntervalo,"
		t_SQL = t_SQL & "tpIntervaloAd1,"
		t_SQL = t_SQL & "durIntervaloAd1,"
		t_SQL = t_SQL & "inicioIntervaloAd1,"
		t_SQL = t_SQL & "terminoIntervaloAd1,"
		t_SQL = t_SQL & "tpIntervaloAd2,"
		t_SQL = t_SQL & "durIntervaloAd2,"
		t_SQL = t_SQL & "inicioIntervaloAd2,"
		t_SQL = t_SQL & "terminoIntervaloAd2,"
		t_SQL = t_SQL & "tpIntervaloAd3,"
		t_SQL = t_SQL & "durIntervaloAd3,"
		t_SQL = t_SQL & "inicioIntervaloAd3,"
		t_SQL = t_SQL & "terminoIntervaloAd3,"
		t_SQL = t_SQL & "tpIntervaloAd4,"
		t_SQL = t_SQL & "durIntervaloAd4,"
		t_SQL = t_SQL & "inicioIntervaloAd4,"
		t_SQL = t_SQL & "terminoIntervaloAd4,"
		t_SQL = t_SQL & "tpIntervaloAd5,"
		t_SQL = t_SQL & "durIntervaloAd5,"
		t_SQL = t_SQL & "inicioIntervaloAd5,"
		t_SQL = t_SQL & "terminoIntervaloAd5,"
		t_SQL = t_SQL & "tpIntervaloAd6,"
		t_SQL = t_SQL & "durIntervaloAd6,"
		t_SQL = t_SQL & "inicioIntervaloAd6,"
		t_SQL = t_SQL & "terminoIntervaloAd6,"
		t_SQL = t_SQL & "tpIntervaloAd7,"
		t_SQL = t_SQL & "durIntervaloAd7,"
		t_SQL = t_SQL & "inicioIntervaloAd7,"
		t_SQL = t_SQL & "terminoIntervaloAd7,"
		t_SQL = t_SQL & "tpIntervaloAd8,"
		t_SQL = t_SQL & "durIntervaloAd8,"
		t_SQL = t_SQL & "inicioIntervaloAd8,"
		t_SQL = t_SQL & "terminoIntervaloAd8,"
		t_SQL = t_SQL & "nroRecibo,"
		t_SQL = t_SQL & "dtIniNovaValidadeAlt,"
		t_SQL = t_SQL & "dtFimNovaValidadeAlt,"
		t_SQL = t_SQL & "ChaveAlteracao)"

		t_SQL = t_SQL & " VALUES ("

		'Tag: sCampoValor
		If Trim(mDataGeracao) = "" Then
			t_SQL = t_SQL & "NULL,"
		Else
			t_SQL = t_SQL & "@" & mDataGeracao & ","
		End If
		t_SQL = t_SQL & "$[" & mHoraGeracao & "],"
		t_SQL = t_SQL & "$[" & mCodEmpresa & "],"
		t_SQL = t_SQL & "%" & mNroFilial & ","
		t_SQL = t_SQL & "$[" & mcodJornada & "],"
		t_SQL = t_SQL & "$[" & mOperacao & "],"
		t_SQL = t_SQL & "$[" & mIndExportacao & "],"
		t_SQL = t_SQL & "$[" & mExportado & "],"
		t_SQL = t_SQL & "$[" & mEvento & "],"
		t_SQL = t_SQL & "$[" & mversao & "],"
		t_SQL = t_SQL & "$[" & midEvento & "],"
		t_SQL = t_SQL & "%" & mtpAmb & ","
		t_SQL = t_SQL & "%" & mprocEmi & ","
		t_SQL = t_SQL & "$[" & mverProc & "],"
		t_SQL = t_SQL & "%" & mtpInscricao & ","
		t_SQL = t_SQL & "$[" & mnrInscricao & "],"
		t_SQL = t_SQL & "$[" & mdtIniValidade & "],"
		t_SQL = t_SQL & "$[" & mdtFimValidade & "],"
		t_SQL = t_SQL & "$[" & mdescJornada & "],"
		t_SQL = t_SQL & "$[" & mCodHorario & "],"
		t_SQL = t_SQL & "$[" & mdescHorario & "],"
		t_SQL = t_SQL & "$[" & mhoraEntrada & "],"
		t_SQL = t_SQL & "$[" & mhoraSaida & "],"
		t_SQL = t_SQL & "%" & mdurIntervalo & ","
		t_SQL = t_SQL & "$[" & minicioIntervalo & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervalo & "],"
		t_SQL = t_SQL & "%" & mdurJornada & ","
		t_SQL = t_SQL & "$[" & mperHorFlexivel & "],"
		t_SQL = t_SQL & "%" & mtpIntervalo & ","
		t_SQL = t_SQL & "%" & mtpIntervaloAd1 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd1 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd1 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd1 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd2 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd2 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd2 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd2 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd3 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd3 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd3 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd3 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd4 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd4 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd4 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd4 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd5 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd5 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd5 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd5 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd6 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd6 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd6 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd6 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd7 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd7 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd7 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd7 & "],"
		t_SQL = t_SQL & "%" & mtpIntervaloAd8 & ","
		t_SQL = t_SQL & "%" & mdurIntervaloAd8 & ","
		t_SQL = t_SQL & "$[" & minicioIntervaloAd8 & "],"
		t_SQL = t_SQL & "$[" & mterminoIntervaloAd8 & "],"
		t_SQL = t_SQL & "$[" & mnroRecibo & "],"
		t_SQL = t_SQL & "$[" & mdtIniNovaValidadeAlt & "],"
		t_SQL = t_SQL & "$[" & mdtFimNovaValidadeAlt & "],"
		t_SQL = t_SQL & "$[" & mChaveAlteracao & "])"
	End If

	With CR77Lib.oSQL
		' Immediate path for types other than 1 and 2: the statement runs at once, and the call
		' returns before the counter is touched.
		If mTipoBanco <> 1 And mTipoBanco <> 2 Then
			If .CR_Traduz(t_SQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				x = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", RTErro.CR_TRAPAVISO)
				mRetorno = RTErro.CR_NAOOK
				Exit Sub
			End If
			mRetorno = RTErro.CR_OK
			Exit Sub
		Else
			' Batch path: the translated statement is appended with no separator; the semicolon is
			' added below once the count is known.
			If .CR_Traduz(t_SQL, False) Then
				SqlDr = SqlDr & .CR_SQLGerado
			Else
				x = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", RTErro.CR_TRAPAVISO)
				mRetorno = RTErro.CR_NAOOK
				Exit Sub
			End If
		End If
	End With

	' For example, the 40th queued call raises the counter to 40. The buffer then gets its
	' semicolon, plus End; for type 1, and is executed; the counter returns to 0, so the 41st call
	' starts a new batch.
	mControleQuebra = mControleQuebra + 1
	If mControleQuebra < 40 Then
		SqlDr = SqlDr & ";"
		mRetorno = RTErro.CR_OK
		Exit Sub
	Else
		SqlDr = SqlDr & ";"
		If mTipoBanco = 1 Then
			SqlDr = SqlDr & "End;"
		End If
		' If this Execute raises, the resets below are skipped, so SqlDr and the counter still
		' hold the batch when the handler runs.
		mCnx.Execute(SqlDr)
		SqlDr = ""
		If mTipoBanco = 1 Then SqlDr = "Begin "
		mControleQuebra = 0
	End If

	mRetorno = RTErro.CR_OK
L_Final:
	Exit Sub
L_CR_ERRO:
	x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", RTErro.CR_TRAPAVISO)
	If x = ExibErro.CR_REENTRA Then
		Resume L_Reentra
	End If
	mRetorno = RTErro.CR_NAOOK
	Resume L_Final
	Resume
End Sub

''' <summary>
''' Finds the newest row for the current company, branch and jornada that meets four conditions:
''' Operacao is I, Exportado is S, tpAmb equals the global gTipoAmbAtualeSocial, and nroRecibo is
''' filled. The key of that row is stored in the Hm fields. Returns True only when such a row
''' exists; the m fields are not changed here, and BuscaRegHistorico loads them.
''' </summary>
Function BuscaChaveHistorico() As Boolean
	'Padronização por sAtributoTrataChave
	'Esta chave (proprpriedade VAL) será utilizada para carregar o CLASSE os campos do último registro Exportado
	'  para fazermos comparações com o registro a Exportar.
	On Error GoTo L_CR_ERRO
	Dim t_SQL As String
	Dim x As Short

	' These early exits return False without touching the Hm fields, which keep whatever key an
	' earlier call left.
	If mCnx Is Nothing Then
		x = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChaveHistorico", RTErro.CR_TRAPERRO)
		Exit Function
	End If
	If mTipoBanco = -1 Then
		x = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChaveHistorico", RTErro.CR_TRAPERRO)
		Exit Function
	End If

	t_SQL = "SELECT * FROM ESO_S1050_TAB_HORARIO"
	t_SQL = t_SQL & " WHERE "

	t_SQL = t_SQL & " CodEmpresa =$[" & mCodEmpresa & "]"
	t_SQL = t_SQL & " AND NroFilial = %" & mNroFilial
	t_SQL = t_SQL & " AND codJornada =$[" & mcodJornada & "]"
	t_SQL = t_SQL & " AND Operacao = $[I]"
	t_SQL = t_SQL & " AND Exportado = $[S]"
	t_SQL = t_SQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
	t_SQL = t_SQL & " AND nroRecibo Is not Null"
	' The extra nroRecibo comparison is added for every type except 1.
	If mTipoBanco <> 1 Then
		t_SQL = t_SQL & " AND nroRecibo <> $[@@] "
	End If
	' Descending order by date and then hour puts the latest generation first, and only that first
	' row is read. If two dates qualify, the later one wins; on the same date, the higher
	' HoraGeracao wins.
	t_SQL = t_SQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

	Dim t_rs As Recordset

	With CR77Lib.oSQL
		If .CR_Traduz(t_SQL, False) Then
			t_rs = mCnx.Execute(.CR_SQLGerado, , 0)
		Else
			x = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChaveHistorico", RTErro.CR_TRAPAVISO)
			GoTo L_Final
		End If
	End With

	' Once the query has run, the Hm fields are cleared before reading, so a search that finds
	' nothing leaves a blank key instead of the result of an earlier call.
	HmDataGeracao = ""
	HmHoraGeracao = ""
	HmCodEmpresa = ""
	HmNroFilial = 0
	HmcodJornada = ""
	HmOperacao = ""

	If Not t_rs.EOF Then
		If VB6VariantMethods.IsNull6(t_rs.Fields("DataGeracao").Value) Then
			HmDataGeracao = ""
		Else
			HmDataGeracao = t_rs.Fields("DataGeracao").Value
		End If
		If VB6VariantMethods.IsNull6(t_rs.Fields("HoraGeracao").Value) Then
			HmHoraGeracao = ""
		Else
			HmHoraGeracao = t_rs.Fields("HoraGeracao").Value
		End If
		If VB6VariantMethods.IsNull6(t_rs.Fields("CodEmpresa").Value) Then
			HmCodEmpresa = ""
		Else
			HmCodEmpresa = t_rs.Fields("CodEmpresa").Value
		End If
		If VB6VariantMethods.IsNull6(t_rs.Fields("NroFilial").Value) Then
			HmNroFilial = 0
		Else
			HmNroFilial = t_rs.Fields("NroFilial").Value
		End If
		If VB6VariantMethods.IsNull6(t_rs.Fields("codJornada").Value) Then
			HmcodJornada = ""
		Else
			HmcodJornada = t_rs.Fields("codJornada").Value
		End If
		If VB6VariantMethods.IsNull6(t_rs.Fields("Operacao").Value) Then
			HmOperacao = ""
		Else
			HmOperacao = t_rs.Fields("Operacao").Value
		End If
		' A key is returned even if some of its columns were NULL, with those parts stored as
		' empty strings or 0.
		BuscaChaveHistorico = True
	End If
L_Final:
	t_rs = Nothing
	Exit Function

L_CR_ERRO:
	x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChaveHistorico", RTErro.CR_TRAPAVISO)
	Resume L_Final
	Resume
End Function

''' <summary>
''' Loads the row whose key BuscaChaveHistorico left in the Hm fields into the m fields through
''' sMoveDados, replacing the object's current values and key. It must run after a successful
''' BuscaChaveHistorico. Returns True only when that row was found and the copy was attempted.
''' </summary>
Function BuscaRegHistorico() As Boolean
	'Padronização por sAtributoTrataChave
	'Com a HmOperacao, recupera-se um registro para Class
	On Error GoTo L_CR_ERRO
	Dim t_SQL As String
	Dim x As Short


	If mCnx Is Nothing Then
		x = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaRegHistorico", RTErro.CR_TRAPERRO)
		Exit Function
	End If
	If mTipoBanco = -1 Then
		x = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaRegHistorico", RTErro.CR_TRAPERRO)
		Exit Function
	End If
	t_SQL = "SELECT * FROM ESO_S1050_TAB_HORARIO"
	t_SQL = t_SQL & " WHERE "

	'Tag: sChave

	t_SQL = t_SQL & " DataGeracao = @" & HmDataGeracao
	' The same marker rules as MontaSet, applied to the Hm copy of the key instead of the m
	' fields.
	t_SQL = t_SQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
	t_SQL = t_SQL & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
	t_SQL = t_SQL & " AND NroFilial = %" & HmNroFilial
	t_SQL = t_SQL & " AND codJornada =$[" & HmcodJornada & "]"
	t_SQL = t_SQL & " AND Operacao =$[" & HmOperacao & "]"

	With CR77Lib.oSQL
		If .CR_Traduz(t_SQL, False) Then
			' It reuses the shared mDset, so any MontaSet or MontaSetID iteration in progress is
			' replaced.
			mDset = mCnx.Execute(.CR_SQLGerado, , 0)
		Else
			x = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaRegHistorico", RTErro.CR_TRAPAVISO)
			GoTo L_Final
		End If
	End With

	If mDset.EOF = False Then
		sMoveDados()
		BuscaRegHistorico = True
	End If

' mDset is released on every exit, so a LeProximo after this call reports CR_VAZIO.
L_Final:
	mDset = Nothing
	Exit Function

L_CR_ERRO:
	x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaRegHistorico", RTErro.CR_TRAPAVISO)
	Resume L_Final
End Function

''' <summary>
''' Copies every column of the current mDset row into its field. NULL becomes an empty string for
''' text and date fields and 0 for Short fields, and the method then sets CR_OK. For example, a row
''' with NULL durIntervaloAd3 and inicioIntervaloAd3 gives mdurIntervaloAd3 = 0 and
''' minicioIntervaloAd3 = "". A value that fails to convert stops the copy at that column with
''' CR_NAOOK, leaving the earlier fields already overwritten.
''' </summary>
Private Sub sMoveDados()

	On Error GoTo L_CR_ERRO

	' A missing or exhausted recordset gives CR_VAZIO and leaves every field unchanged.
	If mDset Is Nothing Then
		mRetorno = RTErro.CR_VAZIO
		Exit Sub
	End If
	If mDset.EOF Then
		mRetorno = RTErro.CR_VAZIO
		Exit Sub
	End If


	' Date columns become the empty string on NULL; for DataGeracao, Salva and SalvaDireto later
	' turn that empty string back into NULL.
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
		' Assigning a database value to a Short field converts it, so a value outside the Short
		' range raises and ends the copy through the handler below.
		mNroFilial = mDset.Fields("NroFilial").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("codJornada").Value) Then
		mcodJornada = ""
	Else
		mcodJornada = mDset.Fields("codJornada").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("Operacao").Value) Then
		mOperacao = ""
	Else
		mOperacao = mDset.Fields("Operacao").Value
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
	If VB6VariantMethods.IsNull6(mDset.Fields("dtIniValidade").Value) Then
		mdtIniValidade = ""
	Else
		mdtIniValidade = mDset.Fields("dtIniValidade").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("dtFimValidade").Value) Then
		mdtFimValidade = ""
	Else
		mdtFimValidade = mDset.Fields("dtFimValidade").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("descJornada").Value) Then
		mdescJornada = ""
	Else
		mdescJornada = mDset.Fields("descJornada").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("CodHorario").Value) Then
		mCodHorario = ""
	Else
		mCodHorario = mDset.Fields("CodHorario").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("descHorario").Value) Then
		mdescHorario = ""
	Else
		mdescHorario = mDset.Fields("descHorario").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("horaEntrada").Value) Then
		mhoraEntrada = ""
	Else
		mhoraEntrada = mDset.Fields("horaEntrada").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("horaSaida").Value) Then
		mhoraSaida = ""
	Else
		mhoraSaida = mDset.Fields("horaSaida").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("tpIntervalo").Value) Then
		mtpIntervalo = 0
	Else
		mtpIntervalo = mDset.Fields("tpIntervalo").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("durIntervalo").Value) Then
		mdurIntervalo = 0
	Else
		mdurIntervalo = mDset.Fields("durIntervalo").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("InicioIntervalo").Value) Then
		minicioIntervalo = ""
	Else
		minicioIntervalo = mDset.Fields("InicioIntervalo").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("terminoIntervalo").Value) Then
		mterminoIntervalo = ""
	Else
		mterminoIntervalo = mDset.Fields("terminoIntervalo").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("durJornada").Value) Then
		mdurJornada = 0
	Else
		mdurJornada = mDset.Fields("durJornada").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("perHorFlexivel").Value) Then
		mperHorFlexivel = ""
	Else
		mperHorFlexivel = mDset.Fields("perHorFlexivel").Value
	End If

	If VB6VariantMethods.IsNull6(mDset.Fields("tpIntervaloAd1").Value) Then
		mtpIntervaloAd1 = 0
	Else
		mtpIntervaloAd1 = mDset.Fields("tpIntervaloAd1").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("durIntervaloAd1").Value) Then
		mdurIntervaloAd1 = 0
	Else
		mdurIntervaloAd1 = mDset.Fields("durIntervaloAd1").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("inicioIntervaloAd1").Value) Then
		minicioIntervaloAd1 = ""
	Else
		minicioIntervaloAd1 = mDset.Fields("inicioIntervaloAd1").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("terminoIntervaloAd1").Value) Then
		mterminoIntervaloAd1 = ""
	Else
		mterminoIntervaloAd1 = mDset.Fields("terminoIntervaloAd1").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("tpIntervaloAd2").Value) Then
		mtpIntervaloAd2 = 0
	Else
		mtpIntervaloAd2 = mDset.Fields("tpIntervaloAd2").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("durIntervaloAd2").Value) Then
		mdurIntervaloAd2 = 0
	Else
		mdurIntervaloAd2 = mDset.Fields("durIntervaloAd2").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("inicioIntervaloAd2").Value) Then
		minicioIntervaloAd2 = ""
	Else
		minicioIntervaloAd2 = mDset.Fields("inicioIntervaloAd2").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("terminoIntervaloAd2").Value) Then
		mterminoIntervaloAd2 = ""
	Else
		mterminoIntervaloAd2 = mDset.Fields("terminoIntervaloAd2").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("tpIntervaloAd3").Value) Then
		mtpIntervaloAd3 = 0
	Else
		mtpIntervaloAd3 = mDset.Fields("tpIntervaloAd3").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("durIntervaloAd3").Value) Then
		mdurIntervaloAd3 = 0
	Else
		mdurIntervaloAd3 = mDset.Fields("durIntervaloAd3").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("inicioIntervaloAd3").Value) Then
		minicioIntervaloAd3 = ""
	Else
		minicioIntervaloAd3 = mDset.Fields("inicioIntervaloAd3").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("terminoIntervaloAd3").Value) Then
		mterminoIntervaloAd3 = ""
	Else
		mterminoIntervaloAd3 = mDset.Fields("terminoIntervaloAd3").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("tpIntervaloAd4").Value) Then
		mtpIntervaloAd4 = 0
	Else
		mtpIntervaloAd4 = mDset.Fields("tpIntervaloAd4").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("durIntervaloAd4").Value) Then
		mdurIntervaloAd4 = 0
	Else
		mdurIntervaloAd4 = mDset.Fields("durIntervaloAd4").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("inicioIntervaloAd4").Value) Then
		minicioIntervaloAd4 = ""
	Else
		minicioIntervaloAd4 = mDset.Fields("inicioIntervaloAd4").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("terminoIntervaloAd4").Value) Then
		mterminoIntervaloAd4 = ""
	Else
		mterminoIntervaloAd4 = mDset.Fields("terminoIntervaloAd4").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("tpIntervaloAd5").Value) Then
		mtpIntervaloAd5 = 0
	Else
		mtpIntervaloAd5 = mDset.Fields("tpIntervaloAd5").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("durIntervaloAd5").Value) Then
		mdurIntervaloAd5 = 0
	Else
		mdurIntervaloAd5 = mDset.Fields("durIntervaloAd5").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("inicioIntervaloAd5").Value) Then
		minicioIntervaloAd5 = ""
	Else
		minicioIntervaloAd5 = mDset.Fields("inicioIntervaloAd5").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("terminoIntervaloAd5").Value) Then
		mterminoIntervaloAd5 = ""
	Else
		mterminoIntervaloAd5 = mDset.Fields("terminoIntervaloAd5").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("tpIntervaloAd6").Value) Then
		mtpIntervaloAd6 = 0
	Else
		mtpIntervaloAd6 = mDset.Fields("tpIntervaloAd6").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("durIntervaloAd6").Value) Then
		mdurIntervaloAd6 = 0
	Else
		mdurIntervaloAd6 = mDset.Fields("durIntervaloAd6").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("inicioIntervaloAd6").Value) Then
		minicioIntervaloAd6 = ""
	Else
		minicioIntervaloAd6 = mDset.Fields("inicioIntervaloAd6").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("terminoIntervaloAd6").Value) Then
		mterminoIntervaloAd6 = ""
	Else
		mterminoIntervaloAd6 = mDset.Fields("terminoIntervaloAd6").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("tpIntervaloAd7").Value) Then
		mtpIntervaloAd7 = 0
	Else
		mtpIntervaloAd7 = mDset.Fields("tpIntervaloAd7").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("durIntervaloAd7").Value) Then
		mdurIntervaloAd7 = 0
	Else
		mdurIntervaloAd7 = mDset.Fields("durIntervaloAd7").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("inicioIntervaloAd7").Value) Then
		minicioIntervaloAd7 = ""
	Else
		minicioIntervaloAd7 = mDset.Fields("inicioIntervaloAd7").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("terminoIntervaloAd7").Value) Then
		mterminoIntervaloAd7 = ""
	Else
		mterminoIntervaloAd7 = mDset.Fields("terminoIntervaloAd7").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("tpIntervaloAd8").Value) Then
		mtpIntervaloAd8 = 0
	Else
		mtpIntervaloAd8 = mDset.Fields("tpIntervaloAd8").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("durIntervaloAd8").Value) Then
		mdurIntervaloAd8 = 0
	Else
		mdurIntervaloAd8 = mDset.Fields("durIntervaloAd8").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("inicioIntervaloAd8").Value) Then
		minicioIntervaloAd8 = ""
	Else
		minicioIntervaloAd8 = mDset.Fields("inicioIntervaloAd8").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("terminoIntervaloAd8").Value) Then
		mterminoIntervaloAd8 = ""
	Else
		mterminoIntervaloAd8 = mDset.Fields("terminoIntervaloAd8").Value
	End If

	If VB6VariantMethods.IsNull6(mDset.Fields("nroRecibo").Value) Then
		mnroRecibo = ""
	Else
		mnroRecibo = mDset.Fields("nroRecibo").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("dtIniNovaValidadeAlt").Value) Then
		mdtIniNovaValidadeAlt = ""
	Else
		mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("dtFimNovaValidadeAlt").Value) Then
		mdtFimNovaValidadeAlt = ""
	Else
		mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
	End If
	If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
		mChaveAlteracao = ""
	Else
		mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
	End If


	mRetorno = RTErro.CR_OK

	Exit Sub

' Conversion or field-name errors are shown as warnings and give CR_NAOOK; fields copied before
' the failing column keep their new values.
L_CR_ERRO:
	Dim x As Short : x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", RTErro.CR_TRAPAVISO)
	mRetorno = RTErro.CR_NAOOK


End Sub

''' <summary>
''' Deletes rows for the current generation date, hour and company that have not been exported: rows
''' with Exportado S or E are kept, and rows with NULL or any other value are removed. Operacao is
''' never filtered, so every operation under the key goes. For example, NroFilial 3 with codJornada
''' J1 removes only that branch and jornada, while NroFilial 0 removes every branch and jornada
''' under the same date, hour and company.
''' </summary>
Sub Exclui()
	Dim x As Short
	On Error GoTo L_CR_ERRO
	Dim t_SQL As String


	t_SQL = "DELETE FROM ESO_S1050_TAB_HORARIO"
	t_SQL = t_SQL & " WHERE "

	'OBJ
	t_SQL = t_SQL & " DataGeracao = @" & mDataGeracao
	t_SQL = t_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	t_SQL = t_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	' The IS NULL test is needed because a comparison with NULL is never true, so rows whose
	' Exportado was never set would otherwise escape both inequalities.
	t_SQL = t_SQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
	If mNroFilial <> 0 Then
		t_SQL = t_SQL & " AND NroFilial = %" & mNroFilial
		t_SQL = t_SQL & " AND codJornada =$[" & mcodJornada & "]"
	End If

	With CR77Lib.oSQL
		If .CR_Traduz(t_SQL, False) Then
			mCnx.Execute(.CR_SQLGerado)
		Else
			x = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", RTErro.CR_TRAPAVISO)
			mRetorno = RTErro.CR_NAOOK
			Exit Sub
		End If
	End With
	' CR_OK means the statement ran, not that any row was deleted.
	mRetorno = RTErro.CR_OK
	Exit Sub

L_CR_ERRO:
	x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", RTErro.CR_TRAPAVISO)
	mRetorno = RTErro.CR_NAOOK


End Sub


''' <summary>
''' Advances the recordset opened by MontaSet or MontaSetID and loads the next row; CR_VAZIO marks
''' the end, so callers loop until Retorno shows it. For example, a MontaSet that returned three
''' rows loads row 1. Two LeProximo calls then load rows 2 and 3, and a third gives CR_VAZIO with
''' the fields still holding row 3.
''' </summary>
Public Sub LeProximo()
	On Error Resume Next

	If mDset Is Nothing Then
		mRetorno = RTErro.CR_VAZIO
		Exit Sub
	End If

	' An error in MoveNext does not stop the method, because of Resume Next; the EOF test that
	' follows decides the result.
	mDset.MoveNext()

	If mDset.EOF Then
		mRetorno = RTErro.CR_VAZIO
		Exit Sub
	End If

	sMoveDados()


End Sub


	Private Sub Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Releases the recordset through FechaRecordset and drops both references. The connection is
	''' only dereferenced in this method, not closed.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next

		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing

	End Sub

	''' <summary>
	''' Opens mDset on every row with the current idEvento and loads the first one. Its flags differ
	''' from BuscaChave: a hit sets mChaveExiste False and mBuscaChave True, so a following Salva
	''' inserts for pModo 1 and rejects other modes with message 45. No hit sets mChaveExiste True
	''' and leaves mBuscaChave as it was.
	''' </summary>
	Public Sub MontaSetID()
		On Error GoTo L_CR_ERRO
		Dim t_SQL As String
		Dim x As Short

		If mCnx Is Nothing Then
			x = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", RTErro.CR_TRAPERRO)
			mRetorno = RTErro.CR_NAOOK
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			x = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", RTErro.CR_TRAPERRO)
			mRetorno = RTErro.CR_NAOOK
			Exit Sub
		End If
		mDset = Nothing
		mDset = New RecordsetClass

		t_SQL = "SELECT * FROM ESO_S1050_TAB_HORARIO"
		' idEvento is the only filter, so rows from different generation keys, branches and
		' jornadas can come back together, and LeProximo walks all of them.
		t_SQL = t_SQL & " WHERE Idevento =$[" & midEvento & "]"
		t_SQL = t_SQL & " Order By Idevento ASC"

		With CR77Lib.oSQL
			If .CR_Traduz(t_SQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				x = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", RTErro.CR_TRAPAVISO)
				mRetorno = RTErro.CR_NAOOK
				Exit Sub
			End If
		End With

		' The empty case still sets Retorno to CR_VAZIO like MontaSet, leaving the fields
		' unchanged.
		If mDset.EOF Then
			mChaveExiste = True
			mRetorno = RTErro.CR_VAZIO
		Else
			mChaveExiste = False
			mBuscaChave = True
			sMoveDados()
		End If
		Exit Sub
L_CR_ERRO:
		x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", RTErro.CR_TRAPAVISO)
		mRetorno = RTErro.CR_NAOOK
	End Sub

	''' <summary>
	''' Starts unconfigured, with no connection, type -1 and both lookup flags False. Checked
	''' queries therefore stop with message 1002 or 1020, and Salva stops with 1024, until
	''' BDConexao, BDClasse and BuscaChave have run. Text fields start as empty strings so the SQL
	''' builders can concatenate them at once; Short fields keep the default 0.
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
		mcodJornada = ""
		mOperacao = ""
		mIndExportacao = ""
		mExportado = ""
		mEvento = ""
		mversao = ""
		midEvento = ""
		mverProc = ""
		mnrInscricao = ""
		mdescJornada = ""
		mCodHorario = ""
		mdescHorario = ""
		mhoraEntrada = ""
		mhoraSaida = ""
		minicioIntervalo = ""
		mterminoIntervalo = ""
		mnroRecibo = ""
		mChaveAlteracao = ""
		mperHorFlexivel = ""
		minicioIntervaloAd1 = ""
		mterminoIntervaloAd1 = ""
		minicioIntervaloAd2 = ""
		mterminoIntervaloAd2 = ""
		minicioIntervaloAd3 = ""
		mterminoIntervaloAd3 = ""
		minicioIntervaloAd4 = ""
		mterminoIntervaloAd4 = ""
		minicioIntervaloAd5 = ""
		mterminoIntervaloAd5 = ""
		minicioIntervaloAd6 = ""
		mterminoIntervaloAd6 = ""
		minicioIntervaloAd7 = ""
		mterminoIntervaloAd7 = ""
		minicioIntervaloAd8 = ""
		mterminoIntervaloAd8 = ""
		' The batch buffer starts empty even for type 1; it only gets its Begin when BDClasse is
		' set to 1.
		SqlDr = ""
		HmDataGeracao = ""
		HmHoraGeracao = ""
		HmCodEmpresa = ""
		HmcodJornada = ""
		HmOperacao = ""
		Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Dispose(True) runs the recordset cleanup in Class_Terminate_VB6, and GC.SuppressFinalize
	''' follows the usual dispose pattern.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' The disposing flag is not consulted, so cleanup is the same whichever path calls it.
	''' </summary>
	Protected Overridable Sub Dispose(disposing As Boolean)
		' called via myClass.Dispose( True )
		Class_Terminate_VB6()
	End Sub
End Class
