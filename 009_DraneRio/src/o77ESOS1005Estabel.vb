' Maps one row of table ESO_S1005_TAB_ESTABELECIMENTO onto private fields exposed as properties,
' and reads, lists, inserts, updates and deletes such rows through an ADODB connection handed in
' by the caller. Every statement is written in a marked-up SQL form and passed to
' CR77Lib.oSQL.CR_Traduz, and the text in CR_SQLGerado is what runs on mCnx. A caller sets
' BDConexao and BDClasse first, fills the key properties, then calls BuscaChave before Salva, or
' MontaSet followed by LeProximo to walk the cursor kept in mDset, with sMoveDados copying the
' current row into the fields. BuscaChaveHistorico stores a key in the Hm fields that
' BuscaRegHistorico then uses to load that row. The Sub methods report through Retorno as 0 for
' done, 1 for no row and 2 for error, while the Busca functions return a Boolean, and every error
' is shown through CR77Lib.oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On
Imports VBLibrary.VB6VariantMethods
Friend Class o77ESOS1005Estabel
	Implements IDisposable
	'Atributos auxiliares
	Const ctObj As String = "o77ESOS1005Estabel" 'Constante com o nome da classe
	''' <summary>
	''' Answer of the last key lookup: BuscaChave sets it True when a row with all seven key columns
	''' exists, MontaSetID sets it the other way round, and Salva uses it to choose between INSERT
	''' and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave ran its query without error, or after MontaSetID found rows.
	''' Salva refuses with error 1024 while it is False, and Salva never resets it, so the earlier
	''' answer stands until BuscaChave runs again.
	''' </summary>
	Private mBuscaChave As Boolean
	''' <summary>
	''' Connection supplied through BDConexao. MontaSet, MontaSetID and the Busca functions stop
	''' with error 1002 when it is Nothing.
	''' </summary>
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Cursor shared by MontaSet, MontaSetID, LeProximo and sMoveDados. BuscaRegHistorico also
	''' writes to it and then sets it to Nothing, which ends any walk in progress.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Result code read through Retorno: 0 after a row was copied or a statement ran, 1 when there
	''' is no row or the cursor reached its end, 2 after any error.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet filters only by date, time, company and branch and sorts the result;
	''' when False it matches the full key. The BDConexao setter turns it on, so TotalSet False must
	''' be set after BDConexao.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 from New means the type was never informed and blocks the query methods with error 1020.
	''' The value 1 also changes BuscaChaveHistorico's receipt filter.
	''' </summary>
	Private mTipoBanco As Short
	
	
	'****************************************************************************
	'Atributos - colunas da tabela de banco de dados
	'****************************************************************************
	Private mDataGeracao As Object
	''' <summary>
	''' These fields and mDataGeracao above mirror the table columns one to one; sMoveDados fills
	''' them, turning a null text column into "" and a null numeric one into 0, and Salva writes
	''' them back.
	''' </summary>
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	''' <summary>
	''' A value of 0 makes Exclui drop the last four key conditions from its WHERE clause.
	''' </summary>
	Private mNroFilial As Short
	Private mIdentEstabelecimento As String
	Private midChvEstabelecimento As String
	Private mOperacao As String
	Private mIndExportacao As String
	Private mExportado As String
	Private mEvento As String
	Private mversao As String
	''' <summary>
	''' The only filter MontaSetID uses, and an extra filter for MontaSet when the global
	''' gAbrirSomenteEvento flag is on.
	''' </summary>
	Private midEvento As String
	''' <summary>
	''' Stored per row; BuscaChaveHistorico filters on the global
	''' CR77LibWS_eSocial.gTipoAmbAtualeSocial instead of this field.
	''' </summary>
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String
	Private mtpInscricao As Short
	Private mnrInscricao As String
	Private mdtIniValidade As String
	Private mdtFimValidade As String
	Private mtpInscEstab As String
	Private mnrInscEstab As String
	Private mCodGPS As Short
	Private mDenominacaoGPS As String
	Private mcnaePreponderante As String
	Private maliqRat As Short
	''' <summary>
	''' Read through CR77Lib.oLib.CR_fFormataValor and written after a # marker, like
	''' maliqRatAjustada below.
	''' </summary>
	Private mfap As Double
	Private maliqRatAjustada As Double
	Private mtpProcAdmJudRat As Short
	Private mnrProcAdmJudRat As String
	Private mcodSuspAdmJudRat As String
	Private mtpProcAdmJudFap As Short
	Private mnrProcAdmJudFap As String
	Private mcodSuspAdmJudFap As String
	Private mtpCaepf As String
	Private mindSubstPatronalObra As String
	Private mregPt As Short
	Private mcontApr As Short
	Private mnrProcInfoApr As String
	Private mcontEntEd As String
	Private mnrInscEntEduc0 As String
	Private mnrInscEntEduc1 As String
	Private mnrInscEntEduc2 As String
	Private mnrInscEntEduc3 As String
	Private mnrInscEntEduc4 As String
	Private mnrInscEntEduc5 As String
	Private mnrInscEntEduc6 As String
	Private mnrInscEntEduc7 As String
	Private mnrInscEntEduc8 As String
	Private mnrInscEntEduc9 As String
	Private mcontPCD As Short
	Private mnrProcJudPCD As String
	Private mnroRecibo As String
	Private mdtIniNovaValidadeAlt As String
	Private mdtFimNovaValidadeAlt As String
	Private mChaveAlteracao As String
	
	'Atributo do Histórico
	'Buscar: Usado em tabelas com chaves compostas (recorrentes) para buscar o histórico de alterações de cada evento
	Private HmDataGeracao As Object
	''' <summary>
	''' Key of the row found by BuscaChaveHistorico. Keeping it apart from the m fields lets that
	''' search use the current m fields as criteria and lets BuscaRegHistorico load the found row
	''' later. HmDataGeracao stays Nothing until the first search, since New does not set it.
	''' </summary>
	Private HmHoraGeracao As String
	Private HmCodEmpresa As String
	Private HmNroFilial As Short
	Private HmIdentEstabelecimento As String
	Private HmidChvEstabelecimento As String
	Private HmOperacao As String
	
	
	''*************************************************************************
	''Métodos da classe
	''
	''Ligados com o acesso ao Banco de Dados
	''*************************************************************************
	''Atenção para a mudança de nome da tabela e dos campos nas Stored Procedures
	''*************************************************************************
	
	Public Property DataGeracao() As Object
		Get
			' Holds whatever the DataGeracao column returned, or "" when it was null; MontaSet,
			' BuscaChave, Salva and Exclui concatenate it after the @ marker in their WHERE
			' clauses.
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	
	
	'**************************************************
	'Metodos de Maniputalção - Incluir, Alterar, Excluir
	'**************************************************
	Public Function BuscaRegHistorico() As Boolean
		' Loads into the m fields the row whose seven key columns match the Hm fields, so
		' BuscaChaveHistorico must run first. Returns True only when such a row exists; on a
		' missing connection or database type it returns False before touching mDset.
		On Error GoTo TrataErro
		
		Dim xSQL As String
		
		'Zerando variável de retorno
		xSQL = ""
		
		' Without a connection nothing can be queried; error 1002 is shown and the function
		' returns False.
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaRegHistorico", 1)
			'Conexao não foi inicializada
			Exit Function
		End If
		'Verificando se o Tipo do Banco foi informado
		If mTipoBanco = - 1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaRegHistorico", 1)
			'Tipo do Banco deve ser informado antes. Use a propriedade CR77Banco da Camada de Dados
			Exit Function
		End If
		'Inicio da TAG ESO_S1005_TAB_ESTABELECIMENTO
		'Montando SELECT da tabela
		xSQL = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
		'Montando a cláusula WHERE com as colunas de chave da tabela
		xSQL = xSQL & " WHERE "
		' Criteria come from the Hm copy, not from the m fields. Text values sit inside $[ ],
		' Short values follow %, the date follows @, and CR_Traduz turns this markup into SQL for
		' the connected database.
		xSQL = xSQL & " DataGeracao = @" & HmDataGeracao
		xSQL = xSQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
		xSQL = xSQL & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
		xSQL = xSQL & " AND NroFilial = %" & HmNroFilial
		xSQL = xSQL & " AND IdentEstabelecimento =$[" & HmIdentEstabelecimento & "]"
		xSQL = xSQL & " AND idChvEstabelecimento =$[" & HmidChvEstabelecimento & "]"
		xSQL = xSQL & " AND Operacao =$[" & HmOperacao & "]"
		'Traduzindo a SQL escrita acima
		With CR77Lib.oSQL
			' A translation failure shows error 1019 with the translator's message and the
			' generated text, then leaves through ExitProperty with False.
			If .CR_Traduz(xSQL, False) Then
				'Executa a SQL e obtem um novo DB Set
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'Se ocorreu erro
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaRegHistorico", 0)
				GoTo ExitProperty
			End If
		End With
		'Movendo conteúdo do banco para o objeto
		If Not mDset.EOF Then sMoveDados()
		' Only the first matching row is copied. The result is True whenever a row exists, even if
		' sMoveDados caught an error and set Retorno to 2.
		If Not mDset.EOF Then BuscaRegHistorico = True
		'Fim da TAG ESO_S1005_TAB_ESTABELECIMENTO
ExitProperty: 
		' The shared cursor is released on every path through ExitProperty, so LeProximo reports 1
		' after this call until MontaSet or MontaSetID opens a new one.
		mDset = Nothing
		Exit Function
		'****************************************
		'Não há registro retornado ou outro erro
		'****************************************
TrataErro: 
		'Obtendo erro
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaRegHistorico", 0)
		' Resuming at ExitProperty clears the error and still releases mDset; the return value
		' stays False.
		Resume ExitProperty
	End Function
	
	''' <summary>
	''' One of the seven key columns, with DataGeracao, CodEmpresa, NroFilial, IdentEstabelecimento,
	''' idChvEstabelecimento and Operacao, that BuscaChave and Salva's UPDATE match on.
	''' </summary>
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
	
	''' <summary>
	''' Zero has a special meaning in Exclui: the delete is then limited only by date, time and
	''' company.
	''' </summary>
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	
	Public Property IdentEstabelecimento() As String
		Get
			IdentEstabelecimento = mIdentEstabelecimento
		End Get
		Set(ByVal Value As String)
			mIdentEstabelecimento = Value
		End Set
	End Property
	
	Public Property idChvEstabelecimento() As String
		Get
			idChvEstabelecimento = midChvEstabelecimento
		End Get
		Set(ByVal Value As String)
			midChvEstabelecimento = Value
		End Set
	End Property
	
	''' <summary>
	''' BuscaChaveHistorico only considers rows whose Operacao is I.
	''' </summary>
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
	
	''' <summary>
	''' Exclui never deletes rows whose Exportado is S or E, and BuscaChaveHistorico only considers
	''' rows with S.
	''' </summary>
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
	
	''' <summary>
	''' MontaSetID selects by this value alone; MontaSet adds it as a filter only when the global
	''' gAbrirSomenteEvento flag is on and this value is not empty.
	''' </summary>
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
	
	Public Property tpInscEstab() As String
		Get
			tpInscEstab = mtpInscEstab
		End Get
		Set(ByVal Value As String)
			mtpInscEstab = Value
		End Set
	End Property
	
	Public Property nrInscEstab() As String
		Get
			nrInscEstab = mnrInscEstab
		End Get
		Set(ByVal Value As String)
			mnrInscEstab = Value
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
	
	Public Property cnaePreponderante() As String
		Get
			cnaePreponderante = mcnaePreponderante
		End Get
		Set(ByVal Value As String)
			mcnaePreponderante = Value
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
	
	''' <summary>
	''' Stored as Double; sMoveDados passes the column through CR_fFormataValor before assigning it.
	''' </summary>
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
	
	Public Property tpProcAdmJudRat() As Short
		Get
			tpProcAdmJudRat = mtpProcAdmJudRat
		End Get
		Set(ByVal Value As Short)
			mtpProcAdmJudRat = Value
		End Set
	End Property
	
	Public Property nrProcAdmJudRat() As String
		Get
			nrProcAdmJudRat = mnrProcAdmJudRat
		End Get
		Set(ByVal Value As String)
			mnrProcAdmJudRat = Value
		End Set
	End Property
	
	Public Property codSuspAdmJudRat() As String
		Get
			codSuspAdmJudRat = mcodSuspAdmJudRat
		End Get
		Set(ByVal Value As String)
			mcodSuspAdmJudRat = Value
		End Set
	End Property
	
	Public Property tpProcAdmJudFap() As Short
		Get
			tpProcAdmJudFap = mtpProcAdmJudFap
		End Get
		Set(ByVal Value As Short)
			mtpProcAdmJudFap = Value
		End Set
	End Property
	
	Public Property nrProcAdmJudFap() As String
		Get
			nrProcAdmJudFap = mnrProcAdmJudFap
		End Get
		Set(ByVal Value As String)
			mnrProcAdmJudFap = Value
		End Set
	End Property
	
	Public Property codSuspAdmJudFap() As String
		Get
			codSuspAdmJudFap = mcodSuspAdmJudFap
		End Get
		Set(ByVal Value As String)
			mcodSuspAdmJudFap = Value
		End Set
	End Property
	
	Public Property tpCaepf() As String
		Get
			tpCaepf = mtpCaepf
		End Get
		Set(ByVal Value As String)
			mtpCaepf = Value
		End Set
	End Property
	
	Public Property indSubstPatronalObra() As String
		Get
			indSubstPatronalObra = mindSubstPatronalObra
		End Get
		Set(ByVal Value As String)
			mindSubstPatronalObra = Value
		End Set
	End Property
	
	Public Property regPt() As Short
		Get
			regPt = mregPt
		End Get
		Set(ByVal Value As Short)
			mregPt = Value
		End Set
	End Property
	
	Public Property contApr() As Short
		Get
			contApr = mcontApr
		End Get
		Set(ByVal Value As Short)
			mcontApr = Value
		End Set
	End Property
	
	Public Property nrProcInfoApr() As String
		Get
			nrProcInfoApr = mnrProcInfoApr
		End Get
		Set(ByVal Value As String)
			mnrProcInfoApr = Value
		End Set
	End Property
	
	Public Property contEntEd() As String
		Get
			contEntEd = mcontEntEd
		End Get
		Set(ByVal Value As String)
			mcontEntEd = Value
		End Set
	End Property
	
	Public Property nrInscEntEduc0() As String
		Get
			nrInscEntEduc0 = mnrInscEntEduc0
		End Get
		Set(ByVal Value As String)
			mnrInscEntEduc0 = Value
		End Set
	End Property
	
	Public Property nrInscEntEduc1() As String
		Get
			nrInscEntEduc1 = mnrInscEntEduc1
		End Get
		Set(ByVal Value As String)
			mnrInscEntEduc1 = Value
		End Set
	End Property
	
	Public Property nrInscEntEduc2() As String
		Get
			nrInscEntEduc2 = mnrInscEntEduc2
		End Get
		Set(ByVal Value As String)
			mnrInscEntEduc2 = Value
		End Set
	End Property
	
	Public Property nrInscEntEduc3() As String
		Get
			nrInscEntEduc3 = mnrInscEntEduc3
		End Get
		Set(ByVal Value As String)
			mnrInscEntEduc3 = Value
		End Set
	End Property
	
	Public Property nrInscEntEduc4() As String
		Get
			nrInscEntEduc4 = mnrInscEntEduc4
		End Get
		Set(ByVal Value As String)
			mnrInscEntEduc4 = Value
		End Set
	End Property
	
	Public Property nrInscEntEduc5() As String
		Get
			nrInscEntEduc5 = mnrInscEntEduc5
		End Get
		Set(ByVal Value As String)
			mnrInscEntEduc5 = Value
		End Set
	End Property
	
	Public Property nrInscEntEduc6() As String
		Get
			nrInscEntEduc6 = mnrInscEntEduc6
		End Get
		Set(ByVal Value As String)
			mnrInscEntEduc6 = Value
		End Set
	End Property
	
	Public Property nrInscEntEduc7() As String
		Get
			nrInscEntEduc7 = mnrInscEntEduc7
		End Get
		Set(ByVal Value As String)
			mnrInscEntEduc7 = Value
		End Set
	End Property
	
	Public Property nrInscEntEduc8() As String
		Get
			nrInscEntEduc8 = mnrInscEntEduc8
		End Get
		Set(ByVal Value As String)
			mnrInscEntEduc8 = Value
		End Set
	End Property
	
	Public Property nrInscEntEduc9() As String
		Get
			nrInscEntEduc9 = mnrInscEntEduc9
		End Get
		Set(ByVal Value As String)
			mnrInscEntEduc9 = Value
		End Set
	End Property
	
	Public Property contPCD() As Short
		Get
			contPCD = mcontPCD
		End Get
		Set(ByVal Value As Short)
			mcontPCD = Value
		End Set
	End Property
	
	Public Property nrProcJudPCD() As String
		Get
			nrProcJudPCD = mnrProcJudPCD
		End Get
		Set(ByVal Value As String)
			mnrProcJudPCD = Value
		End Set
	End Property
	
	''' <summary>
	''' BuscaChaveHistorico only considers rows where this column is not null.
	''' </summary>
	Public Property nroRecibo() As String
		Get
			nroRecibo = mnroRecibo
		End Get
		Set(ByVal Value As String)
			mnroRecibo = Value
		End Set
	End Property
	
	''' <summary>
	''' Kept as a string, so Salva writes it inside $[ ] like text, not after the @ date marker.
	''' </summary>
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
	
	''' <summary>
	''' Finds the newest row for the current CodEmpresa, NroFilial and IdentEstabelecimento that has
	''' Operacao I, Exportado S, the global environment and a receipt, and copies its seven key
	''' columns into the Hm fields. Only the first row of the sorted result is read, and True is
	''' returned only when one was found.
	''' </summary>
	Public Function BuscaChaveHistorico() As Boolean
		On Error GoTo TrataErro
		
		Dim xSQL As String
		Dim dSet As ADODB.Recordset
		
		'Zerando variável de retorno
		xSQL = ""
		
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChaveHistorico", 1)
			'Conexao não foi inicializada
			Exit Function
		End If
		'Verificando se o Tipo do Banco foi informado
		If mTipoBanco = - 1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChaveHistorico", 1)
			'Tipo do Banco deve ser informado antes. Use a propriedade CR77Banco da Camada de Dados
			Exit Function
		End If
		'Inicio da TAG ESO_S1005_TAB_ESTABELECIMENTO
		'Montando SELECT da tabela
		xSQL = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
		'Montando a cláusula WHERE com as colunas de chave da tabela
		xSQL = xSQL & " WHERE "
		' Criteria here come from the m fields, so they must hold the establishment to search
		' before the call.
		xSQL = xSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		xSQL = xSQL & " AND NroFilial = %" & mNroFilial
		xSQL = xSQL & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
		xSQL = xSQL & " AND Operacao = $[I]"
		xSQL = xSQL & " AND Exportado = $[S]"
		xSQL = xSQL & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
		xSQL = xSQL & " AND nroRecibo Is not Null"
		' Database type 1 gets only the null check on nroRecibo; any other type also excludes rows
		' whose receipt equals the value written in this clause.
		If mTipoBanco <> 1 Then 
			xSQL = xSQL & " AND nroRecibo <> $[@@] "
		End If
		' Sorting newest first makes the first row the latest batch: with rows at the same date
		' for 10:00 and 11:00, the 11:00 row is the one copied.
		xSQL = xSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
		'Traduzindo a SQL escrita acima
		With CR77Lib.oSQL
			If .CR_Traduz(xSQL, False) Then
				'Executa a SQL e obtem um novo DB Set
				dSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'Se ocorreu erro
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChaveHistorico", 0)
				GoTo ExitProperty
			End If
		End With
		'Movendo conteúdo do banco para o objeto
		HmDataGeracao = ""
		' Together with the line above, the Hm key is cleared before the EOF test, so a search
		' that finds nothing also erases the key left by an earlier call.
		HmHoraGeracao = ""
		HmCodEmpresa = ""
		HmNroFilial = 0
		HmIdentEstabelecimento = ""
		HmidChvEstabelecimento = ""
		HmOperacao = ""
		
		If Not dSet.EOF Then 
			' Each null column is stored as "" or, for NroFilial, 0.
			If IsNull6(dSet.Fields("DataGeracao").Value) Then 
				HmDataGeracao = ""
			Else
				HmDataGeracao = dSet.Fields("DataGeracao").Value
			End If
			If IsNull6(dSet.Fields("HoraGeracao").Value) Then 
				HmHoraGeracao = ""
			Else
				HmHoraGeracao = dSet.Fields("HoraGeracao").Value
			End If
			If IsNull6(dSet.Fields("CodEmpresa").Value) Then 
				HmCodEmpresa = ""
			Else
				HmCodEmpresa = dSet.Fields("CodEmpresa").Value
			End If
			If IsNull6(dSet.Fields("NroFilial").Value) Then 
				HmNroFilial = 0
			Else
				HmNroFilial = dSet.Fields("NroFilial").Value
			End If
			If IsNull6(dSet.Fields("IdentEstabelecimento").Value) Then 
				HmIdentEstabelecimento = ""
			Else
				HmIdentEstabelecimento = dSet.Fields("IdentEstabelecimento").Value
			End If
			If IsNull6(dSet.Fields("idChvEstabelecimento").Value) Then 
				HmidChvEstabelecimento = ""
			Else
				HmidChvEstabelecimento = dSet.Fields("idChvEstabelecimento").Value
			End If
			If IsNull6(dSet.Fields("Operacao").Value) Then 
				HmOperacao = ""
			Else
				HmOperacao = dSet.Fields("Operacao").Value
			End If
			' Reached only after all seven columns were copied; an error midway goes to TrataErro
			' and returns False with a partly filled key.
			BuscaChaveHistorico = True
		End If
		'Fim da TAG ESO_S1005_TAB_ESTABELECIMENTO
ExitProperty: 
		dSet = Nothing
		Exit Function
		'****************************************
		'Não há registro retornado ou outro erro
		'****************************************
TrataErro: 
		'Obtendo erro
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChaveHistorico", 0)
		' Resuming at ExitProperty releases the local cursor and returns False.
		Resume ExitProperty
	End Function
	
	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal Value As String)
			mChaveAlteracao = Value
		End Set
	End Property
	
	
	''*************************************************************************
	''Métodos da classe
	''
	''Ligados com o acesso ao Banco de Dados
	''*************************************************************************
	''Atenção para a mudança de nome da tabela e dos campos nas Stored Procedures
	''*************************************************************************
	Public Property BDConexao() As ADODB.Connection
		Get
			' The getter returns the connection reference held in mCnx.
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			'Limpando atributos de Banco de Dados
			mCnx = New ADODB.Connection
			mCnx = Value
			' Side effect of setting the connection: MontaSet switches to listing mode until
			' TotalSet False is set afterwards.
			mTotalSet = True
		End Set
	End Property
	
	Public ReadOnly Property Retorno() As Short
		Get
			' 0 done, 1 no row or end of cursor, 2 error, as set by the last Sub method called.
			Retorno = mRetorno
		End Get
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			' False makes MontaSet match the full seven-column key instead of listing a whole
			' batch.
			mTotalSet = Value
		End Set
	End Property
	
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			' Any value other than -1 unblocks the methods that check the database type; 1 also
			' changes BuscaChaveHistorico's filter.
			mTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Opens mDset on rows matching DataGeracao, HoraGeracao, CodEmpresa and NroFilial, narrowed to
	''' the full key when mTotalSet is False or sorted by the remaining key columns when it is True,
	''' and copies the first row into the fields. Retorno is 1 when no row matched and 2 on error;
	''' otherwise sMoveDados sets it to 0 and LeProximo walks the rest.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo TrataErro
		
		'Atributos
		Dim xSQL As String
		
		'Zerando variável de retorno
		xSQL = ""
		
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			'Conexao não foi inicializada
			mRetorno = 2
			Exit Sub
		End If
		
		'Verificando se o Tipo do Banco foi informado
		If mTipoBanco = - 1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			'Tipo do Banco deve ser informado antes. Use a propriedade CR77Banco da Camada de Dados
			mRetorno = 2
			Exit Sub
		End If
		
		' The previous cursor reference is dropped; the new Recordset is replaced by the one
		' Execute returns.
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		xSQL = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
		
		xSQL = xSQL & " WHERE "
		
		xSQL = xSQL & " DataGeracao = @" & mDataGeracao
		
		xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		xSQL = xSQL & " AND NroFilial = %" & mNroFilial
		
		' The global flag is consumed here: it goes back to False after one use, so only this call
		' is narrowed by idEvento. When idEvento is empty the flag is left on for a later call.
		If CR77LibWS_eSocial.gAbrirSomenteEvento And midEvento <> "" Then 
			xSQL = xSQL & " AND Idevento =$[" & midEvento & "]"
			CR77LibWS_eSocial.gAbrirSomenteEvento = False
		End If
		
		' Example: in listing mode, a given date, time, company and branch 3 return every
		' establishment of that batch, ordered by IdentEstabelecimento, idChvEstabelecimento and
		' Operacao; otherwise at most the one row with the full key comes back.
		If Not mTotalSet Then 
			xSQL = xSQL & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
			
			xSQL = xSQL & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
			
			xSQL = xSQL & " AND Operacao =$[" & mOperacao & "]"
		Else
			xSQL = xSQL & " Order By IdentEstabelecimento, idChvEstabelecimento, Operacao ASC"
		End If
		
		'Traduzindo a SQL escrita acima
		With CR77Lib.oSQL
			If .CR_Traduz(xSQL, False) Then
				'Executa a SQL e obtem um novo DB Set
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'Se ocorreu erro
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' An empty result leaves mDset open at EOF, so a following LeProximo also reports 1.
		If mDset.EOF Then 
			mRetorno = 1
		Else
			sMoveDados()
		End If
		
		Exit Sub
		
' On error Retorno is 2 and the fields keep whatever they held before, or what sMoveDados had
' copied up to the failure.
TrataErro: 
		'Obtendo erro
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Checks whether a row with all seven key columns of the current fields exists, records the
	''' answer in mChaveExiste and marks the lookup done in mBuscaChave, which Salva requires. Only
	''' existence is read; the row's data is not copied into the fields.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo TrataErro
		
		Dim xSQL As String
		Dim dSet As ADODB.Recordset
		
		'Zerando variável de retorno
		xSQL = ""
		' Resetting the flag first means any failure below leaves Salva blocked with error 1024.
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			'Conexao não foi inicializada
			Exit Function
		End If
		
		'Verificando se o Tipo do Banco foi informado
		If mTipoBanco = - 1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			'Tipo do Banco deve ser informado antes. Use a propriedade CR77Banco da Camada de Dados
			Exit Function
		End If
		
		xSQL = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
		
		xSQL = xSQL & " WHERE "
		
		xSQL = xSQL & " DataGeracao = @" & mDataGeracao
		
		xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		xSQL = xSQL & " AND NroFilial = %" & mNroFilial
		
		xSQL = xSQL & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
		
		xSQL = xSQL & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
		
		xSQL = xSQL & " AND Operacao =$[" & mOperacao & "]"
		
		With CR77Lib.oSQL
			If .CR_Traduz(xSQL, False) Then
				'Executa a SQL e obtem um novo DB Set
				dSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'Se ocorreu erro
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo ExitProperty
			End If
		End With
		
		' An empty result means the key is free, which only Salva(1) accepts.
		If dSet.EOF Then 
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' Reached only without error; a translation failure jumps to ExitProperty with mBuscaChave
		' still False.
		mBuscaChave = True
		
ExitProperty: 
		' The local cursor goes to FechaRecordset on every exit after the connection and type
		' checks, including when translation failed and dSet was never assigned.
		FechaRecordset(dSet)
		dSet = Nothing
		Exit Function
		
TrataErro: 
		'Obtendo erro
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume ExitProperty
	End Function
	
	''' <summary>
	''' Writes the current fields as an INSERT when pModo is 1 and BuscaChave found no row, or as an
	''' UPDATE of the row with the same seven key columns when pModo is any other value and the row
	''' exists. The other two combinations show error 45 or 15 and set Retorno 2 without touching
	''' the table. Example: after BuscaChave returns False, Salva(1) inserts and Salva(0) reports
	''' error 45.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo TrataErro
		
		Dim xSQL As String
		Dim lModo As Short
		
		'Zerando variável de retorno
		xSQL = ""
		
		' BuscaChave, or a MontaSetID that found rows, must come first; otherwise error 1024 and
		' Retorno 2.
		If Not mBuscaChave Then 
			CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			'Chaves dever ser lidas antes.
			mRetorno = 2
			Exit Sub
		End If
		
		'Verificando se o registro existe e qual o modo de operação
		If Not mChaveExiste Then 
			If pModo = 1 Then 
				lModo = 1
			Else
				CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				'Tentativa de Edição de um registro inexistente.
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then 
				CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				'Tentativa de Inclusao de um registro ja existente.
				mRetorno = 2
				Exit Sub
			Else
				lModo = 0
			End If
		End If
		
' Retry point used by TrataErro; the statement is rebuilt from the current field values each time.
SetBack01: 
		If lModo = 1 Then 
			' The column list has 55 names, and the VALUES list below follows it one for one, so a
			' new column must be added at the same position in both.
			xSQL = "INSERT INTO ESO_S1005_TAB_ESTABELECIMENTO("
			'inclusao de colunas
			xSQL = xSQL & "DataGeracao,"
			xSQL = xSQL & "HoraGeracao,"
			xSQL = xSQL & "CodEmpresa,"
			xSQL = xSQL & "NroFilial,"
			xSQL = xSQL & "IdentEstabelecimento,"
			xSQL = xSQL & "idChvEstabelecimento,"
			xSQL = xSQL & "Operacao,"
			xSQL = xSQL & "IndExportacao,"
			xSQL = xSQL & "Exportado,"
			xSQL = xSQL & "Evento,"
			xSQL = xSQL & "versao,"
			xSQL = xSQL & "idEvento,"
			xSQL = xSQL & "tpAmb,"
			xSQL = xSQL & "procEmi,"
			xSQL = xSQL & "verProc,"
			xSQL = xSQL & "tpInscricao,"
			xSQL = xSQL & "nrInscricao,"
			xSQL = xSQL & "dtIniValidade,"
			xSQL = xSQL & "dtFimValidade,"
			xSQL = xSQL & "tpInscEstab,"
			xSQL = xSQL & "nrInscEstab,"
			xSQL = xSQL & "CodGPS,"
			xSQL = xSQL & "DenominacaoGPS,"
			xSQL = xSQL & "cnaePreponderante,"
			xSQL = xSQL & "aliqRat,"
			xSQL = xSQL & "fap,"
			xSQL = xSQL & "aliqRatAjustada,"
			xSQL = xSQL & "tpProcAdmJudRat,"
			xSQL = xSQL & "nrProcAdmJudRat,"
			xSQL = xSQL & "codSuspAdmJudRat,"
			xSQL = xSQL & "tpProcAdmJudFap,"
			xSQL = xSQL & "nrProcAdmJudFap,"
			xSQL = xSQL & "codSuspAdmJudFap,"
			xSQL = xSQL & "tpCaepf,"
			xSQL = xSQL & "indSubstPatronalObra,"
			xSQL = xSQL & "regPt,"
			xSQL = xSQL & "contApr,"
			xSQL = xSQL & "nrProcInfoApr,"
			xSQL = xSQL & "contEntEd,"
			xSQL = xSQL & "nrInscEntEduc0,"
			xSQL = xSQL & "nrInscEntEduc1,"
			xSQL = xSQL & "nrInscEntEduc2,"
			xSQL = xSQL & "nrInscEntEduc3,"
			xSQL = xSQL & "nrInscEntEduc4,"
			xSQL = xSQL & "nrInscEntEduc5,"
			xSQL = xSQL & "nrInscEntEduc6,"
			xSQL = xSQL & "nrInscEntEduc7,"
			xSQL = xSQL & "nrInscEntEduc8,"
			xSQL = xSQL & "nrInscEntEduc9,"
			xSQL = xSQL & "contPCD,"
			xSQL = xSQL & "nrProcJudPCD,"
			xSQL = xSQL & "nroRecibo,"
			xSQL = xSQL & "dtIniNovaValidadeAlt,"
			xSQL = xSQL & "dtFimNovaValidadeAlt,"
			xSQL = xSQL & "ChaveAlteracao)"
			xSQL = xSQL & " VALUES ("
			'inclusao de valores
			'data de geracao
			If Trim(CStr(mDataGeracao)) = "" Then 
				' A DataGeracao whose trimmed text is empty becomes SQL NULL in the INSERT; the
				' UPDATE and the WHERE clauses concatenate it after @ with no such check.
				xSQL = xSQL & "NULL,"
			Else
				xSQL = xSQL & "@" & mDataGeracao & ","
			End If
			xSQL = xSQL & "$[" & mHoraGeracao & "],"
			xSQL = xSQL & "$[" & mCodEmpresa & "],"
			xSQL = xSQL & "%" & mNroFilial & ","
			xSQL = xSQL & "$[" & mIdentEstabelecimento & "],"
			xSQL = xSQL & "$[" & midChvEstabelecimento & "],"
			xSQL = xSQL & "$[" & mOperacao & "],"
			xSQL = xSQL & "$[" & mIndExportacao & "],"
			xSQL = xSQL & "$[" & mExportado & "],"
			xSQL = xSQL & "$[" & mEvento & "],"
			xSQL = xSQL & "$[" & mversao & "],"
			xSQL = xSQL & "$[" & midEvento & "],"
			xSQL = xSQL & "%" & mtpAmb & ","
			xSQL = xSQL & "%" & mprocEmi & ","
			xSQL = xSQL & "$[" & mverProc & "],"
			xSQL = xSQL & "%" & mtpInscricao & ","
			xSQL = xSQL & "$[" & mnrInscricao & "],"
			xSQL = xSQL & "$[" & mdtIniValidade & "],"
			xSQL = xSQL & "$[" & mdtFimValidade & "],"
			xSQL = xSQL & "$[" & mtpInscEstab & "],"
			xSQL = xSQL & "$[" & mnrInscEstab & "],"
			xSQL = xSQL & "%" & mCodGPS & ","
			xSQL = xSQL & "$[" & mDenominacaoGPS & "],"
			xSQL = xSQL & "$[" & mcnaePreponderante & "],"
			xSQL = xSQL & "%" & maliqRat & ","
			xSQL = xSQL & "#" & mfap & ","
			xSQL = xSQL & "#" & maliqRatAjustada & ","
			xSQL = xSQL & "%" & mtpProcAdmJudRat & ","
			xSQL = xSQL & "$[" & mnrProcAdmJudRat & "],"
			xSQL = xSQL & "$[" & mcodSuspAdmJudRat & "],"
			xSQL = xSQL & "%" & mtpProcAdmJudFap & ","
			xSQL = xSQL & "$[" & mnrProcAdmJudFap & "],"
			xSQL = xSQL & "$[" & mcodSuspAdmJudFap & "],"
			xSQL = xSQL & "$[" & mtpCaepf & "],"
			xSQL = xSQL & "$[" & mindSubstPatronalObra & "],"
			xSQL = xSQL & "%" & mregPt & ","
			xSQL = xSQL & "%" & mcontApr & ","
			xSQL = xSQL & "$[" & mnrProcInfoApr & "],"
			xSQL = xSQL & "$[" & mcontEntEd & "],"
			xSQL = xSQL & "$[" & mnrInscEntEduc0 & "],"
			xSQL = xSQL & "$[" & mnrInscEntEduc1 & "],"
			xSQL = xSQL & "$[" & mnrInscEntEduc2 & "],"
			xSQL = xSQL & "$[" & mnrInscEntEduc3 & "],"
			xSQL = xSQL & "$[" & mnrInscEntEduc4 & "],"
			xSQL = xSQL & "$[" & mnrInscEntEduc5 & "],"
			xSQL = xSQL & "$[" & mnrInscEntEduc6 & "],"
			xSQL = xSQL & "$[" & mnrInscEntEduc7 & "],"
			xSQL = xSQL & "$[" & mnrInscEntEduc8 & "],"
			xSQL = xSQL & "$[" & mnrInscEntEduc9 & "],"
			xSQL = xSQL & "%" & mcontPCD & ","
			xSQL = xSQL & "$[" & mnrProcJudPCD & "],"
			xSQL = xSQL & "$[" & mnroRecibo & "],"
			xSQL = xSQL & "$[" & mdtIniNovaValidadeAlt & "],"
			xSQL = xSQL & "$[" & mdtFimNovaValidadeAlt & "],"
			xSQL = xSQL & "$[" & mChaveAlteracao & "])"
		Else 
			' The seven key columns are absent from SET, so an UPDATE can never change a key; the
			' WHERE selects the row by the key currently in the fields.
			xSQL = "UPDATE ESO_S1005_TAB_ESTABELECIMENTO SET "
			
			xSQL = xSQL & "IndExportacao =$[" & mIndExportacao & "],"
			xSQL = xSQL & "Exportado =$[" & mExportado & "],"
			xSQL = xSQL & "Evento =$[" & mEvento & "],"
			xSQL = xSQL & "versao =$[" & mversao & "],"
			xSQL = xSQL & "idEvento =$[" & midEvento & "],"
			xSQL = xSQL & "tpAmb = %" & mtpAmb & ","
			xSQL = xSQL & "procEmi = %" & mprocEmi & ","
			xSQL = xSQL & "verProc =$[" & mverProc & "],"
			xSQL = xSQL & "tpInscricao = %" & mtpInscricao & ","
			xSQL = xSQL & "nrInscricao =$[" & mnrInscricao & "],"
			xSQL = xSQL & "dtIniValidade =$[" & mdtIniValidade & "],"
			xSQL = xSQL & "dtFimValidade =$[" & mdtFimValidade & "],"
			xSQL = xSQL & "tpInscEstab =$[" & mtpInscEstab & "],"
			xSQL = xSQL & "nrInscEstab =$[" & mnrInscEstab & "],"
			xSQL = xSQL & "CodGPS = %" & mCodGPS & ","
			xSQL = xSQL & "DenominacaoGPS =$[" & mDenominacaoGPS & "],"
			xSQL = xSQL & "cnaePreponderante =$[" & mcnaePreponderante & "],"
			xSQL = xSQL & "aliqRat = %" & maliqRat & ","
			xSQL = xSQL & "fap = #" & mfap & ","
			xSQL = xSQL & "aliqRatAjustada = #" & maliqRatAjustada & ","
			xSQL = xSQL & "tpProcAdmJudRat = %" & mtpProcAdmJudRat & ","
			xSQL = xSQL & "nrProcAdmJudRat =$[" & mnrProcAdmJudRat & "],"
			xSQL = xSQL & "codSuspAdmJudRat =$[" & mcodSuspAdmJudRat & "],"
			xSQL = xSQL & "tpProcAdmJudFap = %" & mtpProcAdmJudFap & ","
			xSQL = xSQL & "nrProcAdmJudFap =$[" & mnrProcAdmJudFap & "],"
			xSQL = xSQL & "codSuspAdmJudFap =$[" & mcodSuspAdmJudFap & "],"
			xSQL = xSQL & "tpCaepf =$[" & mtpCaepf & "],"
			xSQL = xSQL & "indSubstPatronalObra =$[" & mindSubstPatronalObra & "],"
			xSQL = xSQL & "regPt = %" & mregPt & ","
			xSQL = xSQL & "contApr = %" & mcontApr & ","
			xSQL = xSQL & "nrProcInfoApr =$[" & mnrProcInfoApr & "],"
			xSQL = xSQL & "contEntEd =$[" & mcontEntEd & "],"
			xSQL = xSQL & "nrInscEntEduc0 =$[" & mnrInscEntEduc0 & "],"
			xSQL = xSQL & "nrInscEntEduc1 =$[" & mnrInscEntEduc1 & "],"
			xSQL = xSQL & "nrInscEntEduc2 =$[" & mnrInscEntEduc2 & "],"
			xSQL = xSQL & "nrInscEntEduc3 =$[" & mnrInscEntEduc3 & "],"
			xSQL = xSQL & "nrInscEntEduc4 =$[" & mnrInscEntEduc4 & "],"
			xSQL = xSQL & "nrInscEntEduc5 =$[" & mnrInscEntEduc5 & "],"
			xSQL = xSQL & "nrInscEntEduc6 =$[" & mnrInscEntEduc6 & "],"
			xSQL = xSQL & "nrInscEntEduc7 =$[" & mnrInscEntEduc7 & "],"
			xSQL = xSQL & "nrInscEntEduc8 =$[" & mnrInscEntEduc8 & "],"
			xSQL = xSQL & "nrInscEntEduc9 =$[" & mnrInscEntEduc9 & "],"
			xSQL = xSQL & "contPCD = %" & mcontPCD & ","
			xSQL = xSQL & "nrProcJudPCD =$[" & mnrProcJudPCD & "],"
			xSQL = xSQL & "nroRecibo =$[" & mnroRecibo & "],"
			xSQL = xSQL & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
			xSQL = xSQL & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
			xSQL = xSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			xSQL = xSQL & " WHERE "
			xSQL = xSQL & " DataGeracao = @" & mDataGeracao
			xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			xSQL = xSQL & " AND NroFilial = %" & mNroFilial
			xSQL = xSQL & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
			xSQL = xSQL & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
			xSQL = xSQL & " AND Operacao =$[" & mOperacao & "]"
		End If
		
		With CR77Lib.oSQL
			' The number of affected rows is not checked, so Retorno 0 only means the statement
			' ran without error.
			If .CR_Traduz(xSQL, False) Then
				'Executa o SQL
				mCnx.Execute(.CR_SQLGerado)
			Else
				'Se ocorreu erro
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				'  Erro ao executar a Stored Procedure. Descrição:
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		'Tratamento de erro
ExitProperty: 
		Exit Sub
		
TrataErro: 
		'Obtendo erro
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then 'SetBack01
			' When CR_ExibeErros returns 4, control goes back to SetBack01 and the statement is
			' rebuilt and run again, as many times as that answer is given; any other answer sets
			' Retorno 2.
			Resume SetBack01
		End If
		mRetorno = 2
		Resume ExitProperty
	End Sub
	
	''' <summary>
	''' Copies every column of mDset's current row into the matching field, storing "" for null text
	''' columns and 0 for null numeric ones, and sets Retorno 0. It does not move the cursor;
	''' MontaSet, MontaSetID, LeProximo and BuscaRegHistorico decide the position.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo TrataErro
		
		' With no cursor or a cursor past its end there is nothing to copy, so Retorno becomes 1
		' and the fields keep their values.
		If mDset Is Nothing Then 
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then 
			mRetorno = 1
			Exit Sub
		End If
		
		' DataGeracao is an Object field, so the column value is kept as returned, without
		' conversion to a string.
		If IsNull6(mDset.Fields("DataGeracao").Value) Then 
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		
		If IsNull6(mDset.Fields("HoraGeracao").Value) Then 
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		
		If IsNull6(mDset.Fields("CodEmpresa").Value) Then 
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		
		' Under Option Strict Off the column value is converted to Short on assignment; a value
		' outside the Short range raises an overflow that TrataErro turns into Retorno 2, with
		' earlier fields already overwritten.
		If IsNull6(mDset.Fields("NroFilial").Value) Then 
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		
		If IsNull6(mDset.Fields("IdentEstabelecimento").Value) Then 
			mIdentEstabelecimento = ""
		Else
			mIdentEstabelecimento = mDset.Fields("IdentEstabelecimento").Value
		End If
		
		If IsNull6(mDset.Fields("idChvEstabelecimento").Value) Then 
			midChvEstabelecimento = ""
		Else
			midChvEstabelecimento = mDset.Fields("idChvEstabelecimento").Value
		End If
		
		If IsNull6(mDset.Fields("Operacao").Value) Then 
			mOperacao = ""
		Else
			mOperacao = mDset.Fields("Operacao").Value
		End If
		
		If IsNull6(mDset.Fields("IndExportacao").Value) Then 
			mIndExportacao = ""
		Else
			mIndExportacao = mDset.Fields("IndExportacao").Value
		End If
		
		If IsNull6(mDset.Fields("Exportado").Value) Then 
			mExportado = ""
		Else
			mExportado = mDset.Fields("Exportado").Value
		End If
		
		If IsNull6(mDset.Fields("Evento").Value) Then 
			mEvento = ""
		Else
			mEvento = mDset.Fields("Evento").Value
		End If
		
		If IsNull6(mDset.Fields("versao").Value) Then 
			mversao = ""
		Else
			mversao = mDset.Fields("versao").Value
		End If
		
		If IsNull6(mDset.Fields("idEvento").Value) Then 
			midEvento = ""
		Else
			midEvento = mDset.Fields("idEvento").Value
		End If
		
		If IsNull6(mDset.Fields("tpAmb").Value) Then 
			mtpAmb = 0
		Else
			mtpAmb = mDset.Fields("tpAmb").Value
		End If
		
		If IsNull6(mDset.Fields("procEmi").Value) Then 
			mprocEmi = 0
		Else
			mprocEmi = mDset.Fields("procEmi").Value
		End If
		
		If IsNull6(mDset.Fields("verProc").Value) Then 
			mverProc = ""
		Else
			mverProc = mDset.Fields("verProc").Value
		End If
		
		If IsNull6(mDset.Fields("tpInscricao").Value) Then 
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscricao").Value) Then 
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If
		
		If IsNull6(mDset.Fields("dtIniValidade").Value) Then 
			mdtIniValidade = ""
		Else
			mdtIniValidade = mDset.Fields("dtIniValidade").Value
		End If
		
		If IsNull6(mDset.Fields("dtFimValidade").Value) Then 
			mdtFimValidade = ""
		Else
			mdtFimValidade = mDset.Fields("dtFimValidade").Value
		End If
		
		If IsNull6(mDset.Fields("tpInscEstab").Value) Then 
			mtpInscEstab = ""
		Else
			mtpInscEstab = mDset.Fields("tpInscEstab").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscEstab").Value) Then 
			mnrInscEstab = ""
		Else
			mnrInscEstab = mDset.Fields("nrInscEstab").Value
		End If
		
		If IsNull6(mDset.Fields("CodGPS").Value) Then 
			mCodGPS = 0
		Else
			mCodGPS = mDset.Fields("CodGPS").Value
		End If
		
		If IsNull6(mDset.Fields("DenominacaoGPS").Value) Then 
			mDenominacaoGPS = ""
		Else
			mDenominacaoGPS = mDset.Fields("DenominacaoGPS").Value
		End If
		
		If IsNull6(mDset.Fields("cnaePreponderante").Value) Then 
			mcnaePreponderante = ""
		Else
			mcnaePreponderante = mDset.Fields("cnaePreponderante").Value
		End If
		
		If IsNull6(mDset.Fields("aliqRat").Value) Then 
			maliqRat = 0
		Else
			maliqRat = mDset.Fields("aliqRat").Value
		End If
		
		If IsNull6(mDset.Fields("fap").Value) Then 
			mfap = 0
		Else
			' fap and aliqRatAjustada pass through CR_fFormataValor instead of being assigned
			' directly like the other columns.
			mfap = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("fap").Value)
		End If
		
		If IsNull6(mDset.Fields("aliqRatAjustada").Value) Then 
			maliqRatAjustada = 0
		Else
			maliqRatAjustada = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("aliqRatAjustada").Value)
		End If
		
		If IsNull6(mDset.Fields("tpProcAdmJudRat").Value) Then 
			mtpProcAdmJudRat = 0
		Else
			mtpProcAdmJudRat = mDset.Fields("tpProcAdmJudRat").Value
		End If
		
		If IsNull6(mDset.Fields("nrProcAdmJudRat").Value) Then 
			mnrProcAdmJudRat = ""
		Else
			mnrProcAdmJudRat = mDset.Fields("nrProcAdmJudRat").Value
		End If
		
		If IsNull6(mDset.Fields("codSuspAdmJudRat").Value) Then 
			mcodSuspAdmJudRat = ""
		Else
			mcodSuspAdmJudRat = mDset.Fields("codSuspAdmJudRat").Value
		End If
		
		If IsNull6(mDset.Fields("tpProcAdmJudFap").Value) Then 
			mtpProcAdmJudFap = 0
		Else
			mtpProcAdmJudFap = mDset.Fields("tpProcAdmJudFap").Value
		End If
		
		If IsNull6(mDset.Fields("nrProcAdmJudFap").Value) Then 
			mnrProcAdmJudFap = ""
		Else
			mnrProcAdmJudFap = mDset.Fields("nrProcAdmJudFap").Value
		End If
		
		If IsNull6(mDset.Fields("codSuspAdmJudFap").Value) Then 
			mcodSuspAdmJudFap = ""
		Else
			mcodSuspAdmJudFap = mDset.Fields("codSuspAdmJudFap").Value
		End If
		
		If IsNull6(mDset.Fields("tpCaepf").Value) Then 
			mtpCaepf = ""
		Else
			mtpCaepf = mDset.Fields("tpCaepf").Value
		End If
		
		If IsNull6(mDset.Fields("indSubstPatronalObra").Value) Then 
			mindSubstPatronalObra = ""
		Else
			mindSubstPatronalObra = mDset.Fields("indSubstPatronalObra").Value
		End If
		
		If IsNull6(mDset.Fields("regPt").Value) Then 
			mregPt = 0
		Else
			mregPt = mDset.Fields("regPt").Value
		End If
		
		If IsNull6(mDset.Fields("contApr").Value) Then 
			mcontApr = 0
		Else
			mcontApr = mDset.Fields("contApr").Value
		End If
		
		If IsNull6(mDset.Fields("nrProcInfoApr").Value) Then 
			mnrProcInfoApr = ""
		Else
			mnrProcInfoApr = mDset.Fields("nrProcInfoApr").Value
		End If
		
		If IsNull6(mDset.Fields("contEntEd").Value) Then 
			mcontEntEd = ""
		Else
			mcontEntEd = mDset.Fields("contEntEd").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscEntEduc0").Value) Then 
			mnrInscEntEduc0 = ""
		Else
			mnrInscEntEduc0 = mDset.Fields("nrInscEntEduc0").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscEntEduc1").Value) Then 
			mnrInscEntEduc1 = ""
		Else
			mnrInscEntEduc1 = mDset.Fields("nrInscEntEduc1").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscEntEduc2").Value) Then 
			mnrInscEntEduc2 = ""
		Else
			mnrInscEntEduc2 = mDset.Fields("nrInscEntEduc2").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscEntEduc3").Value) Then 
			mnrInscEntEduc3 = ""
		Else
			mnrInscEntEduc3 = mDset.Fields("nrInscEntEduc3").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscEntEduc4").Value) Then 
			mnrInscEntEduc4 = ""
		Else
			mnrInscEntEduc4 = mDset.Fields("nrInscEntEduc4").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscEntEduc5").Value) Then 
			mnrInscEntEduc5 = ""
		Else
			mnrInscEntEduc5 = mDset.Fields("nrInscEntEduc5").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscEntEduc6").Value) Then 
			mnrInscEntEduc6 = ""
		Else
			mnrInscEntEduc6 = mDset.Fields("nrInscEntEduc6").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscEntEduc7").Value) Then 
			mnrInscEntEduc7 = ""
		Else
			mnrInscEntEduc7 = mDset.Fields("nrInscEntEduc7").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscEntEduc8").Value) Then 
			mnrInscEntEduc8 = ""
		Else
			mnrInscEntEduc8 = mDset.Fields("nrInscEntEduc8").Value
		End If
		
		If IsNull6(mDset.Fields("nrInscEntEduc9").Value) Then 
			mnrInscEntEduc9 = ""
		Else
			mnrInscEntEduc9 = mDset.Fields("nrInscEntEduc9").Value
		End If
		
		If IsNull6(mDset.Fields("contPCD").Value) Then 
			mcontPCD = 0
		Else
			mcontPCD = mDset.Fields("contPCD").Value
		End If
		
		If IsNull6(mDset.Fields("nrProcJudPCD").Value) Then 
			mnrProcJudPCD = ""
		Else
			mnrProcJudPCD = mDset.Fields("nrProcJudPCD").Value
		End If
		
		If IsNull6(mDset.Fields("nroRecibo").Value) Then 
			mnroRecibo = ""
		Else
			mnroRecibo = mDset.Fields("nroRecibo").Value
		End If
		
		If IsNull6(mDset.Fields("dtIniNovaValidadeAlt").Value) Then 
			mdtIniNovaValidadeAlt = ""
		Else
			mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
		End If
		
		If IsNull6(mDset.Fields("dtFimNovaValidadeAlt").Value) Then 
			mdtFimNovaValidadeAlt = ""
		Else
			mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
		End If
		
		If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then 
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If
		
		' Reached only after all 55 columns were copied.
		mRetorno = 0
		
		Exit Sub
' On error the columns before the failing one already hold the new row's values and the rest keep
' the old ones; Retorno is 2.
TrataErro: 
		'Obtendo erro
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes rows with the current DataGeracao, HoraGeracao and CodEmpresa that are not exported,
	''' meaning Exportado is null or neither S nor E. Example: with NroFilial 0, every unexported
	''' row of that date, time and company goes, whatever its branch, establishment or operation;
	''' with a nonzero branch only the row with the full key is removed.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo TrataErro
		
		Dim xSQL As String
		
		'Montando SQL de exclusão
		xSQL = "DELETE FROM ESO_S1005_TAB_ESTABELECIMENTO"
		
		xSQL = xSQL & " WHERE "
		xSQL = xSQL & " DataGeracao = @" & mDataGeracao
		xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' The null test is needed because a comparison with <> does not match a null Exportado;
		' the parentheses keep the OR inside this one condition.
		xSQL = xSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' A nonzero branch narrows the delete to the full seven-column key.
		If mNroFilial <> 0 Then 
			xSQL = xSQL & " AND NroFilial = %" & mNroFilial
			xSQL = xSQL & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
			
			xSQL = xSQL & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
			
			xSQL = xSQL & " AND Operacao =$[" & mOperacao & "]"
		End If
		With CR77Lib.oSQL
			If .CR_Traduz(xSQL, False) Then
				' The number of deleted rows is not checked, so Retorno is 0 even when nothing
				' matched.
				mCnx.Execute(.CR_SQLGerado)
			Else
				'Se ocorreu erro
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				'Erro ao executar a Stored Procedure. Descrição:
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		'Tratamento de erro
ExitProperty: 
		Exit Sub
		
' No connection check precedes the statement, so a missing connection arrives here as a runtime
' error and sets Retorno 2.
TrataErro: 
		'Obtendo erro
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Advances the cursor opened by MontaSet or MontaSetID and copies the new row into the fields,
	''' or sets Retorno 1 at the end. Errors here are skipped under On Error Resume Next instead of
	''' being shown.
	''' </summary>
	Public Sub LeProximo()
		
		On Error Resume Next
		
		' mDset is Nothing before any MontaSet or MontaSetID and after BuscaRegHistorico.
		If mDset Is Nothing Then 
			mRetorno = 1
			Exit Sub
		End If
		' Moves first and then tests EOF, so the row MontaSet already copied is not copied again.
		mDset.MoveNext()
		If mDset.EOF Then 
			mRetorno = 1
		Else
			sMoveDados()
		End If
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	''' <summary>
	''' Hands the cursor to FechaRecordset and drops both references; the connection is not closed
	''' here, only its reference is cleared.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		'Removendo instâncias
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	''' <summary>
	''' Opens mDset on every row whose idEvento equals the current field, ignoring all other key
	''' fields, and copies the first one into the fields. Unlike MontaSet it also sets the lookup
	''' flags that Salva reads.
	''' </summary>
	Public Sub MontaSetID()
		On Error GoTo TrataErro
		
		'Atributos
		Dim xSQL As String
		
		'Zerando variável de retorno
		xSQL = ""
		
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			'Conexao não foi inicializada
			mRetorno = 2
			Exit Sub
		End If
		
		'Verificando se o Tipo do Banco foi informado
		If mTipoBanco = - 1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			''Tipo do Banco deve ser informado antes. Use a propriedade CR77Banco da Camada de Dados
			mRetorno = 2
			Exit Sub
		End If
		
		'Montando SELECT da tabela
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		xSQL = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
		
		' Only idEvento is used; date, time, company, branch and the mTotalSet mode have no effect
		' here.
		xSQL = xSQL & " WHERE Idevento =$[" & midEvento & "]"
		
		xSQL = xSQL & " Order By Idevento ASC"
		
		'Traduzindo a SQL escrita acima
		With CR77Lib.oSQL
			If .CR_Traduz(xSQL, False) Then
				'Executa a SQL e obtem um novo DB Set
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'Se ocorreu erro
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		If mDset.EOF Then 
			' No row: mChaveExiste becomes True and mBuscaChave keeps its previous value, so a
			' following Salva(1) shows error 15 if a lookup had already run, or error 1024 if none
			' had.
			mChaveExiste = True
			mRetorno = 1
		Else
			' False on purpose: the screens' collective save copies the found row as a new event with Salva(1).
			mChaveExiste = False
			' Setting this flag lets Salva accept the call without a prior BuscaChave; the fields
			' that sMoveDados fills next are what Salva writes.
			mBuscaChave = True
			sMoveDados()
		End If
		
		Exit Sub
		
TrataErro: 
		'Obtendo erro
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Starts the object with no connection, no cursor, an uninformed database type and empty text
	''' fields; numeric fields start at 0, while mDataGeracao and HmDataGeracao stay Nothing.
	''' </summary>
	Public Sub New()
		MyBase.New()
		'Inicializando as variaveis auxiliares
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		' -1 blocks the query methods until BDClasse is set.
		mTipoBanco = -1
		
		mHoraGeracao = ""
		mCodEmpresa = ""
		mIdentEstabelecimento = ""
		midChvEstabelecimento = ""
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
		mtpInscEstab = ""
		mnrInscEstab = ""
		mDenominacaoGPS = ""
		mcnaePreponderante = ""
		mnrProcAdmJudRat = ""
		mcodSuspAdmJudRat = ""
		mnrProcAdmJudFap = ""
		mcodSuspAdmJudFap = ""
		mtpCaepf = ""
		mindSubstPatronalObra = ""
		mnrProcInfoApr = ""
		mcontEntEd = ""
		mnrInscEntEduc0 = ""
		mnrInscEntEduc1 = ""
		mnrInscEntEduc2 = ""
		mnrInscEntEduc3 = ""
		mnrInscEntEduc4 = ""
		mnrInscEntEduc5 = ""
		mnrInscEntEduc6 = ""
		mnrInscEntEduc7 = ""
		mnrInscEntEduc8 = ""
		mnrInscEntEduc9 = ""
		mnrProcJudPCD = ""
		mnroRecibo = ""
		mdtIniNovaValidadeAlt = ""
		mdtFimNovaValidadeAlt = ""
		mChaveAlteracao = ""
		
		HmHoraGeracao = ""
		HmCodEmpresa = ""
		HmIdentEstabelecimento = ""
		HmidChvEstabelecimento = ""
		HmOperacao = ""
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the cleanup in Class_Terminate_VB6 and tells the garbage collector not to call a
	''' finalizer for this object.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The disposing argument is not used; a second Dispose repeats the cleanup, which runs under
	''' On Error Resume Next.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
