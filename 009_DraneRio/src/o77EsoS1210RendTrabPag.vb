' Holds one row of the ESO_S1210_PAGTO_REND_TRAB_PAG table in private fields exposed as
' properties, and moves it to and from the database over an ADODB connection the caller supplies.
' Each statement is built as text with typed markers and passed through oSQL.CR_Traduz, and only
' the SQL that call yields is executed. A caller sets BDConexao and BDClasse and fills the seven
' key properties. It then calls MontaSet (and LeProximo for further rows) to load, BuscaChave
' followed by Salva to insert or update, or Exclui to delete. Errors are handed to
' oErr.CR_ExibeErros and reported through Retorno, not raised to the caller.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary

Friend Class o77EsoS1210RendTrabPag
     Implements IDisposable
	'--------------------------------------------------------------------------------
	' VB GENERATOR (CLASS)
	' Objetivo        : Classe de Acesso a Dados da tabela ESO_S1210_PAGTO_REND_TRAB_PAG do Banco de Dados
	'--------------------------------------------------------------------------------
	' O conteúdo entre "vvvvv" e "^^^^^" será sobrescrito pelo gerador
	Private Const ctObj As String = "o77EsoS1210RendTrabPag"

	' Variáveis 'step' (iguais às do banco de dados)
	'vvvvv Atributos - Início vvvvv
	Private mDataGeracao As Object
	''' <summary>
	''' Together with mDataGeracao, the fields mHoraGeracao, mCodEmpresa, mCompetencia, mcpfTrab,
	''' mchvIdentificacao and mchvSegmento are the seven columns every WHERE clause here filters on,
	''' so they act as the row key; Salva's UPDATE never changes them.
	''' </summary>
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mcpfTrab As String
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String
	Private mmatricula As String
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	''' <summary>
	''' Date columns (mDataGeracao, mdtPgto, mdtIniGozFer) are Object so they can hold either a
	''' database date or the empty string sMoveDados stores for a NULL column.
	''' </summary>
	Private mdtPgto As Object
	Private mindResBr As String
	Private mtpPgto As Short
	Private mchvSegmento As String
	Private mperRefFol As String
	Private mvlrPgtoFol As Double
	Private mideRecPgtoFol As String
	Private mnrReqArqRes As String
	Private mindTpPgto As Short
	Private mindPgtoTt As Short
	Private mCodCategFer As String
	Private mdtIniGozFer As Object
	Private mqtdiasFer As Short
	Private mcodPaisExt As String
	Private mindNIFExt As Short
	Private mnifBenefExt As String
	Private mdscLogradExt As String
	Private mnrLogradExt As String
	Private mcomplemExt As String
	Private mbairroExt As String
	Private mnmCidExt As String
	Private mcodPostalExt As String
	'^^^^^ Atributos - Fim ^^^^^

	' Variáveis auxiliares do Objeto
	Private mChaveExiste As Boolean
	''' <summary>
	''' Set by BuscaChave: mBuscaChave records that a key lookup finished, and mChaveExiste whether
	''' it found a row. Salva reads both, and nothing in this class resets them after a save.
	''' </summary>
	Private mBuscaChave As Boolean

	' Variáveis infra-estrutura
	Private mCnx As ADODB.Connection
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Result code of the last operation: 0 success, 1 no row (empty result or end of recordset), 2
	''' error. BuscaChave does not touch it and reports through its Boolean return instead.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet filters on only the first five key columns and returns every
	''' chvIdentificacao/chvSegmento combination in order, for LeProximo to walk.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Starts at -1 in New; MontaSet and BuscaChave refuse to run until BDClasse has put another
	''' value here.
	''' </summary>
	Private mTipoBanco As Short

	'Propriedades do tipo Get (Retornam o valor)
	'vvvvvvvvvv Gets - Início vvvvvvvvvv
	Public Property indTpPgto() As Short
		Get
			indTpPgto = mindTpPgto
		End Get
		Set(ByVal Value As Short)
			mindTpPgto = Value
		End Set
	End Property
	Public Property indPgtoTt() As Short
		Get
			indPgtoTt = mindPgtoTt
		End Get
		Set(ByVal Value As Short)
			mindPgtoTt = Value
		End Set
	End Property
	Public Property CodCategFer() As String
		Get
			CodCategFer = mCodCategFer
		End Get
		Set(ByVal Value As String)
			mCodCategFer = Value
		End Set
	End Property
	Public Property dtIniGozFer() As Object
		Get
			dtIniGozFer = mdtIniGozFer
		End Get
		Set(ByVal Value As Object)
			mdtIniGozFer = Value
		End Set
	End Property
	Public Property qtdiasFer() As Short
		Get
			qtdiasFer = mqtdiasFer
		End Get
		Set(ByVal Value As Short)
			mqtdiasFer = Value
		End Set
	End Property
	''' <summary>
	''' Declared Object, so it can hold a Date from the recordset or "" after a NULL read; the
	''' insert branch of Salva writes NULL when it trims to empty.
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
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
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
	Public Property dtPgto() As Object
		Get
			dtPgto = mdtPgto
		End Get
		Set(ByVal Value As Object)
			mdtPgto = Value
		End Set
	End Property
	Public Property indResBr() As String
		Get
			indResBr = mindResBr
		End Get
		Set(ByVal Value As String)
			mindResBr = Value
		End Set
	End Property
	Public Property tpPgto() As Short
		Get
			tpPgto = mtpPgto
		End Get
		Set(ByVal Value As Short)
			mtpPgto = Value
		End Set
	End Property
	Public Property chvSegmento() As String
		Get
			chvSegmento = mchvSegmento
		End Get
		Set(ByVal Value As String)
			mchvSegmento = Value
		End Set
	End Property
	Public Property perRefFol() As String
		Get
			perRefFol = mperRefFol
		End Get
		Set(ByVal Value As String)
			mperRefFol = Value
		End Set
	End Property
	Public Property vlrPgtoFol() As Double
		Get
			vlrPgtoFol = mvlrPgtoFol
		End Get
		Set(ByVal Value As Double)
			mvlrPgtoFol = Value
		End Set
	End Property
	Public Property ideRecPgtoFol() As String
		Get
			ideRecPgtoFol = mideRecPgtoFol
		End Get
		Set(ByVal Value As String)
			mideRecPgtoFol = Value
		End Set
	End Property
	Public Property nrReqArqRes() As String
		Get
			nrReqArqRes = mnrReqArqRes
		End Get
		Set(ByVal Value As String)
			mnrReqArqRes = Value
		End Set
	End Property
	Public Property codPaisExt() As String
		Get
			codPaisExt = mcodPaisExt
		End Get
		Set(ByVal Value As String)
			mcodPaisExt = Value
		End Set
	End Property
	Public Property indNIFExt() As Short
		Get
			indNIFExt = mindNIFExt
		End Get
		Set(ByVal Value As Short)
			mindNIFExt = Value
		End Set
	End Property
	Public Property nifBenefExt() As String
		Get
			nifBenefExt = mnifBenefExt
		End Get
		Set(ByVal Value As String)
			mnifBenefExt = Value
		End Set
	End Property
	Public Property dscLogradExt() As String
		Get
			dscLogradExt = mdscLogradExt
		End Get
		Set(ByVal Value As String)
			mdscLogradExt = Value
		End Set
	End Property
	Public Property nrLogradExt() As String
		Get
			nrLogradExt = mnrLogradExt
		End Get
		Set(ByVal Value As String)
			mnrLogradExt = Value
		End Set
	End Property
	Public Property complemExt() As String
		Get
			complemExt = mcomplemExt
		End Get
		Set(ByVal Value As String)
			mcomplemExt = Value
		End Set
	End Property
	Public Property bairroExt() As String
		Get
			bairroExt = mbairroExt
		End Get
		Set(ByVal Value As String)
			mbairroExt = Value
		End Set
	End Property
	Public Property nmCidExt() As String
		Get
			nmCidExt = mnmCidExt
		End Get
		Set(ByVal Value As String)
			mnmCidExt = Value
		End Set
	End Property
	Public Property codPostalExt() As String
		Get
			codPostalExt = mcodPostalExt
		End Get
		Set(ByVal Value As String)
			mcodPostalExt = Value
		End Set
	End Property
	'^^^^^ Gets - Fim ^^^^^

	'Propriedade do tipo Set (Definem o valor)
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			'jvvvvvvvvvv Alterações manuais - Início vvvvvvvvvv
			mCnx = New ADODB.Connection
			'jAlterações manuais - Fim
			mCnx = Value
			' Assigning a connection also switches to full-set mode, so a caller wanting a single
			' row must set TotalSet = False after BDConexao, not before.
			mTotalSet = True
		End Set
	End Property
	''' <summary>
	''' Read after MontaSet, LeProximo, Salva or Exclui; see mRetorno for the codes.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	''' <summary>
	''' Only affects MontaSet's filter; LeProximo keeps walking whatever recordset MontaSet last
	''' opened.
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
	''' Runs the SELECT for the current key fields and, when a row comes back, copies it into the
	''' fields through sMoveDados; the open recordset stays in mDset so LeProximo can continue from
	''' it.
	''' </summary>
	Public Sub MontaSet()
		'--------------------------------------------------------------------------------
		' VB GENERATOR (MÉTODO)
		' Objetivo        : Executa o comando SQL: SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAG e retorna do banco de dados
		'--------------------------------------------------------------------------------
		On Error GoTo MontaSet_Erro
		Dim sSQL As String

		sSQL = ""

		' A missing connection or database type is reported as error 2 with no query run.
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Closes any recordset left by a previous MontaSet before replacing it, so repeated calls
		' do not leave open cursors behind.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset

		'jvvvvvvvvvv Alterações manuais - Início vvvvvvvvvv
		sSQL = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAG"

		' The markers follow the field type: "@" before the date fields, "$[...]" around strings,
		' "%" before integer fields, and "#" before the Double in Salva. CR_Traduz turns them into
		' the SQL that is actually run.
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & mCompetencia
		sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		' Single-row mode: the full seven-column key is applied, so at most the one matching row
		' is expected.
		If Not mTotalSet Then
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			sSQL = sSQL & " AND chvSegmento =$[" & mchvSegmento & "]"
		Else

			' Full-set mode: no filter on the last two key columns, and the ordering makes
			' LeProximo return rows sorted by them. For example, two rows with chvIdentificacao
			' "A" and segments "1" and "2" come back as A/1 then A/2.
			sSQL = sSQL & " ORDER BY chvIdentificacao, chvSegmento ASC"
		End If

		'jAlterações manuais - Fim
		With oSQL
			' If translation fails, the message and the SQL it produced are passed on as error
			' 1019 and nothing is executed.
			If .CR_Traduz(sSQL, False) Then
				'jvvvvvvvvvv Alterações manuais - Início vvvvvvvvvv
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
				'jAlterações manuais - Fim
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' An empty result sets 1 and leaves the fields holding whatever the caller set, since
		' sMoveDados is skipped.
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If

		Exit Sub

' Any runtime error, including one from Execute, lands here with code 2. A recordset already
' assigned to mDset is left as it is.
MontaSet_Erro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2

	End Sub
	''' <summary>
	''' Checks whether a row with the full seven-column key exists, using a throwaway recordset so
	''' mDset is untouched. Salva depends on the flags set here, so call it after the key fields are
	''' final and before each Salva.
	''' </summary>
	Public Function BuscaChave() As Boolean
		'--------------------------------------------------------------------------------
		' VB GENERATOR (MÉTODO)
		' Objetivo        : Monta SQL para buscar a chave primária
		'--------------------------------------------------------------------------------
		On Error GoTo BC_Erro
		Dim sSQL As String

		' Both flags start False so an early exit leaves Salva refusing to run rather than acting
		' on an older lookup.
		mBuscaChave = False
		BuscaChave = False

		sSQL = ""

		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		sSQL = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAG"

		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & mCompetencia
		sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		sSQL = sSQL & " AND chvSegmento =$[" & mchvSegmento & "]"

		' Local recordset, closed at BC_Sair on every path, success or error.
		Dim mDsetC As ADODB.Recordset
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				'jvvvvvvvvvv Alterações manuais - Início vvvvvvvvvv
				mDsetC = mCnx.Execute(.CR_SQLGerado, , 0)
				'jAlterações manuais - Fim
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo BC_Sair
			End If
		End With

		' Any row means the key is taken, so Salva will only update; no row means Salva will only
		' insert.
		If mDsetC.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If

		' Marks the lookup as complete. A failed translation jumps past this, so mBuscaChave stays
		' False and Salva rejects the save.
		mBuscaChave = True

BC_Sair:
		FechaRecordset(mDsetC)
		mDsetC = Nothing

		Exit Function

' Errors clear both results and resume at BC_Sair, so the local recordset is still closed.
BC_Erro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume BC_Sair
	End Function
	''' <summary>
	''' pModo 1 asks for an insert and any other value for an update; the request must agree with
	''' what the last BuscaChave found, or the save is refused with code 2.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		'--------------------------------------------------------------------------------
		' VB GENERATOR (MÉTODO)
		' Objetivo        : Executa o script de inclusão ou alteração do registro
		'--------------------------------------------------------------------------------
		On Error GoTo Salva_Erro

		Dim sSQL As String
		Dim sModo As Short

		sSQL = ""

		' Error 1024 when BuscaChave has not completed successfully on this object.
		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Key exists: pModo 1 (insert) gives error 15; anything else updates. For example,
		' BuscaChave True with pModo 2 gives sModo 0 and the UPDATE below.
		If mChaveExiste Then
			If pModo = 1 Then
				Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				sModo = 0
			End If
		Else
			' Key absent: only pModo 1 is accepted and leads to the INSERT; for example, pModo 2
			' here gives error 45.
			If pModo <> 1 Then
				Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				sModo = 1
			End If
		End If

' Retry target: when the error handler gets vbRetry back, execution resumes here, rebuilding and
' re-executing the statement from the current field values.
Salva_Monta:
		If sModo = 1 Then

			'jvvvvvvvvvv Alterações manuais - Início vvvvvvvvvv
			sSQL = "INSERT INTO ESO_S1210_PAGTO_REND_TRAB_PAG("
			sSQL = sSQL & "DataGeracao,"
			sSQL = sSQL & "HoraGeracao,"
			sSQL = sSQL & "CodEmpresa,"
			sSQL = sSQL & "Competencia,"
			sSQL = sSQL & "cpfTrab,"
			sSQL = sSQL & "CodPessoa,"
			sSQL = sSQL & "chvIdentificacao,"
			sSQL = sSQL & "matricula,"
			sSQL = sSQL & "ESTipoCategoria,"
			sSQL = sSQL & "ESTipoVinculo,"
			sSQL = sSQL & "dtPgto,"
			sSQL = sSQL & "indResBr,"
			sSQL = sSQL & "tpPgto,"
			sSQL = sSQL & "chvSegmento,"
			sSQL = sSQL & "perRefFol,"
			sSQL = sSQL & "vlrPgtoFol,"
			sSQL = sSQL & "ideRecPgtoFol,"
			sSQL = sSQL & "nrReqArqRes,"
			sSQL = sSQL & "indTpPgto,"
			sSQL = sSQL & "indPgtoTt,"
			sSQL = sSQL & "CodCategFer,"
			sSQL = sSQL & "dtIniGozFer,"
			sSQL = sSQL & "qtdiasFer,"
			sSQL = sSQL & "codPaisExt,"
			sSQL = sSQL & "indNIFExt,"
			sSQL = sSQL & "nifBenefExt,"
			sSQL = sSQL & "dscLogradExt,"
			sSQL = sSQL & "nrLogradExt,"
			sSQL = sSQL & "complemExt,"
			sSQL = sSQL & "bairroExt,"
			sSQL = sSQL & "nmCidExt,"
			sSQL = sSQL & "codPostalExt)"

			sSQL = sSQL & " VALUES ("
			'vvvvv Valores - Início vvvvv
			If Trim(mDataGeracao) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mDataGeracao & ","
			End If

			sSQL = sSQL & "$[" & mHoraGeracao & "],"

			sSQL = sSQL & "$[" & mCodEmpresa & "],"

			sSQL = sSQL & "%" & mCompetencia & ","

			sSQL = sSQL & "$[" & mcpfTrab & "],"

			sSQL = sSQL & "%" & mCodPessoa & ","

			sSQL = sSQL & "$[" & mchvIdentificacao & "],"

			sSQL = sSQL & "$[" & mmatricula & "],"

			sSQL = sSQL & "%" & mESTipoCategoria & ","

			sSQL = sSQL & "%" & mESTipoVinculo & ","

			If Trim(mdtPgto) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mdtPgto & ","
			End If

			sSQL = sSQL & "$[" & mindResBr & "],"

			sSQL = sSQL & "%" & mtpPgto & ","

			sSQL = sSQL & "$[" & mchvSegmento & "],"

			sSQL = sSQL & "$[" & mperRefFol & "],"

			' The Double is written with "#" while every other numeric uses "%"; its text form
			' comes from the default conversion of mvlrPgtoFol.
			sSQL = sSQL & "#" & mvlrPgtoFol & ","

			sSQL = sSQL & "$[" & mideRecPgtoFol & "],"

			sSQL = sSQL & "$[" & mnrReqArqRes & "],"

			sSQL = sSQL & "%" & mindTpPgto & ","

			sSQL = sSQL & "%" & mindPgtoTt & ","

			sSQL = sSQL & "$[" & mCodCategFer & "],"

			If Trim(mdtIniGozFer) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mdtIniGozFer & ","
			End If

			sSQL = sSQL & "%" & mqtdiasFer & ","

			sSQL = sSQL & "$[" & mcodPaisExt & "],"

			sSQL = sSQL & "%" & mindNIFExt & ","

			sSQL = sSQL & "$[" & mnifBenefExt & "],"

			sSQL = sSQL & "$[" & mdscLogradExt & "],"

			sSQL = sSQL & "$[" & mnrLogradExt & "],"

			sSQL = sSQL & "$[" & mcomplemExt & "],"

			sSQL = sSQL & "$[" & mbairroExt & "],"

			sSQL = sSQL & "$[" & mnmCidExt & "],"

			sSQL = sSQL & "$[" & mcodPostalExt & "])"

			'^^^^^ Valores - Fim ^^^^^

		Else
			' The SET list covers every non-key column. The seven key columns appear only in the
			' WHERE clause, so a key change needs Exclui plus an insert.
			sSQL = "UPDATE ESO_S1210_PAGTO_REND_TRAB_PAG SET "

			'vvvvv Sets - Início vvvvv

			sSQL = sSQL & "CodPessoa = %" & mCodPessoa & ","

			sSQL = sSQL & "matricula =$[" & mmatricula & "],"

			sSQL = sSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","

			sSQL = sSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","

			' Updates decide NULL by VB6Methods.IsDate6 rather than the insert's empty-string
			' test, so any value it rejects is stored as NULL.
			If Not VB6Methods.IsDate6(mdtPgto) Then
				sSQL = sSQL & "dtPgto = NULL,"
			Else
				sSQL = sSQL & "dtPgto = @" & mdtPgto & ","
			End If

			sSQL = sSQL & "indResBr =$[" & mindResBr & "],"

			sSQL = sSQL & "tpPgto = %" & mtpPgto & ","

			sSQL = sSQL & "perRefFol =$[" & mperRefFol & "],"

			sSQL = sSQL & "vlrPgtoFol = #" & mvlrPgtoFol & ","

			sSQL = sSQL & "ideRecPgtoFol = $[" & mideRecPgtoFol & "],"

			sSQL = sSQL & "nrReqArqRes =$[" & mnrReqArqRes & "],"

			sSQL = sSQL & "indTpPgto = %" & mindTpPgto & ","

			sSQL = sSQL & "indPgtoTt = %" & mindPgtoTt & ","

			sSQL = sSQL & "CodCategFer =$[" & mCodCategFer & "],"

			If Not VB6Methods.IsDate6(mdtIniGozFer) Then
				sSQL = sSQL & "dtIniGozFer = NULL,"
			Else
				sSQL = sSQL & "dtIniGozFer = @" & mdtIniGozFer & ","
			End If

			sSQL = sSQL & "qtdiasFer = %" & mqtdiasFer & ","

			sSQL = sSQL & "codPaisExt =$[" & mcodPaisExt & "],"

			sSQL = sSQL & "indNIFExt = %" & mindNIFExt & ","

			sSQL = sSQL & "nifBenefExt =$[" & mnifBenefExt & "],"

			sSQL = sSQL & "dscLogradExt =$[" & mdscLogradExt & "],"

			sSQL = sSQL & "nrLogradExt =$[" & mnrLogradExt & "],"

			sSQL = sSQL & "complemExt =$[" & mcomplemExt & "],"

			sSQL = sSQL & "bairroExt =$[" & mbairroExt & "],"

			sSQL = sSQL & "nmCidExt =$[" & mnmCidExt & "],"

			sSQL = sSQL & "codPostalExt =$[" & mcodPostalExt & "]"

			'^^^^^ Sets - Fim ^^^^^

			'vvvvv Where - Início vvvvv
			sSQL = sSQL & " WHERE "
			' Same seven-column key as BuscaChave, so the update targets the row that lookup
			' found.
			sSQL = sSQL & " DataGeracao = @" & mDataGeracao
			sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sSQL = sSQL & " AND Competencia = %" & mCompetencia
			sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			sSQL = sSQL & " AND chvSegmento =$[" & mchvSegmento & "]"
			'^^^^^ Where - Fim ^^^^^
			'jAlterações manuais - Fim

		End If

		' Execute is called with -1 as its options argument and its result is not kept, so no
		' affected-row count is checked.
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				'jvvvvvvvvvv Alterações manuais - Início vvvvvvvvvv
				mCnx.Execute(.CR_SQLGerado,  , -1)
				'jAlterações manuais - Fim
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' Success leaves mBuscaChave and mChaveExiste as they were; after an insert, mChaveExiste
		' is still False until BuscaChave runs again.
		mRetorno = 0

Salva_Sair:
		Exit Sub

' The value returned by oErr.CR_ExibeErros decides between retrying and giving up.
Salva_Erro:
		Dim iErroCaixa As Short
		iErroCaixa = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
		' vbRetry re-enters at Salva_Monta; any other answer sets code 2 and exits.
		If iErroCaixa = vbRetry Then
			Resume Salva_Monta
		End If
		mRetorno = 2
		Resume Salva_Sair
	End Sub
	''' <summary>
	''' Copies the current row of mDset into the fields, one column at a time. MontaSet and
	''' LeProximo call it after confirming they are not at EOF.
	''' </summary>
	Private Sub sMoveDados()
		'--------------------------------------------------------------------------------
		' VB GENERATOR (FUNÇÃO PRIVADA)
		' Objetivo        : Carrega os atributos das classes com os campos do banco de dados
		'--------------------------------------------------------------------------------
		On Error GoTo MoveDados_Erro

		' Guarded again here although both callers check EOF first, so a direct call on an empty
		' or missing recordset returns 1.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		'DataGeracao
		If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
			' NULL columns become "" for strings and Object dates and 0 for numeric fields, so a
			' field never reads back as DBNull.
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If

		'HoraGeracao
		If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If

		'CodEmpresa
		If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If

		'Competencia
		If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If

		'cpfTrab
		If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If

		'CodPessoa
		If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If

		'chvIdentificacao
		If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If

		'matricula
		If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If

		'ESTipoCategoria
		If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
		End If

		'ESTipoVinculo
		If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
		End If

		'dtPgto
		If VB6VariantMethods.IsNull6(mDset.Fields("dtPgto").Value) Then
			mdtPgto = ""
		Else
			mdtPgto = mDset.Fields("dtPgto").Value
		End If

		'indResBr
		If VB6VariantMethods.IsNull6(mDset.Fields("indResBr").Value) Then
			mindResBr = ""
		Else
			mindResBr = mDset.Fields("indResBr").Value
		End If

		'tpPgto
		If VB6VariantMethods.IsNull6(mDset.Fields("tpPgto").Value) Then
			mtpPgto = 0
		Else
			mtpPgto = mDset.Fields("tpPgto").Value
		End If

		'chvSegmento
		If VB6VariantMethods.IsNull6(mDset.Fields("chvSegmento").Value) Then
			mchvSegmento = ""
		Else
			mchvSegmento = mDset.Fields("chvSegmento").Value
		End If

		'perRefFol
		If VB6VariantMethods.IsNull6(mDset.Fields("perRefFol").Value) Then
			mperRefFol = ""
		Else
			mperRefFol = mDset.Fields("perRefFol").Value
		End If

		'vlrPgtoFol
		If VB6VariantMethods.IsNull6(mDset.Fields("vlrPgtoFol").Value) Then
			mvlrPgtoFol = 0
		Else
			' The amount goes through oLib.CR_fFormataValor before being stored in the Double,
			' unlike the other numeric columns, which are assigned directly.
			mvlrPgtoFol = oLib.CR_fFormataValor(mDset.Fields("vlrPgtoFol").Value)
		End If

		'ideRecPgtoFol
		If VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgtoFol").Value) Then
			mideRecPgtoFol = ""
		Else
			mideRecPgtoFol = mDset.Fields("ideRecPgtoFol").Value
		End If

		'nrReqArqRes
		If VB6VariantMethods.IsNull6(mDset.Fields("nrReqArqRes").Value) Then
			mnrReqArqRes = ""
		Else
			mnrReqArqRes = mDset.Fields("nrReqArqRes").Value
		End If

		'indTpPgto
		If VB6VariantMethods.IsNull6(mDset.Fields("indTpPgto").Value) Then
			mindTpPgto = 0
		Else
			mindTpPgto = mDset.Fields("indTpPgto").Value
		End If

		'indPgtoTt
		If VB6VariantMethods.IsNull6(mDset.Fields("indPgtoTt").Value) Then
			mindPgtoTt = 0
		Else
			mindPgtoTt = mDset.Fields("indPgtoTt").Value
		End If

		'CodCategFer
		If VB6VariantMethods.IsNull6(mDset.Fields("CodCategFer").Value) Then
			mCodCategFer = ""
		Else
			mCodCategFer = mDset.Fields("CodCategFer").Value
		End If

		'dtIniGozFer
		If VB6VariantMethods.IsNull6(mDset.Fields("dtIniGozFer").Value) Then
			mdtIniGozFer = ""
		Else
			mdtIniGozFer = mDset.Fields("dtIniGozFer").Value
		End If

		'qtdiasFer
		If VB6VariantMethods.IsNull6(mDset.Fields("qtdiasFer").Value) Then
			mqtdiasFer = 0
		Else
			mqtdiasFer = mDset.Fields("qtdiasFer").Value
		End If

		'codPaisExt
		If VB6VariantMethods.IsNull6(mDset.Fields("codPaisExt").Value) Then
			mcodPaisExt = ""
		Else
			mcodPaisExt = mDset.Fields("codPaisExt").Value
		End If

		'indNIFExt
		If VB6VariantMethods.IsNull6(mDset.Fields("indNIFExt").Value) Then
			mindNIFExt = 0
		Else
			mindNIFExt = mDset.Fields("indNIFExt").Value
		End If

		'nifBenefExt
		If VB6VariantMethods.IsNull6(mDset.Fields("nifBenefExt").Value) Then
			mnifBenefExt = ""
		Else
			mnifBenefExt = mDset.Fields("nifBenefExt").Value
		End If

		'dscLogradExt
		If VB6VariantMethods.IsNull6(mDset.Fields("dscLogradExt").Value) Then
			mdscLogradExt = ""
		Else
			mdscLogradExt = mDset.Fields("dscLogradExt").Value
		End If

		'nrLogradExt
		If VB6VariantMethods.IsNull6(mDset.Fields("nrLogradExt").Value) Then
			mnrLogradExt = ""
		Else
			mnrLogradExt = mDset.Fields("nrLogradExt").Value
		End If

		'complemExt
		If VB6VariantMethods.IsNull6(mDset.Fields("complemExt").Value) Then
			mcomplemExt = ""
		Else
			mcomplemExt = mDset.Fields("complemExt").Value
		End If

		'bairroExt
		If VB6VariantMethods.IsNull6(mDset.Fields("bairroExt").Value) Then
			mbairroExt = ""
		Else
			mbairroExt = mDset.Fields("bairroExt").Value
		End If

		'nmCidExt
		If VB6VariantMethods.IsNull6(mDset.Fields("nmCidExt").Value) Then
			mnmCidExt = ""
		Else
			mnmCidExt = mDset.Fields("nmCidExt").Value
		End If

		'codPostalExt
		If VB6VariantMethods.IsNull6(mDset.Fields("codPostalExt").Value) Then
			mcodPostalExt = ""
		Else
			mcodPostalExt = mDset.Fields("codPostalExt").Value
		End If

		' Code 0 only when every column copied. An error partway jumps to the handler, leaving
		' earlier fields already overwritten and later ones holding their previous values.
		mRetorno = 0

MoveDados_Sair:
		Exit Sub

MoveDados_Erro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2

	End Sub
	''' <summary>
	''' Deletes by the full seven-column key without BuscaChave or the connection and database-type
	''' checks the other methods make; a missing connection surfaces as a runtime error handled
	''' below.
	''' </summary>
	Public Sub Exclui()
		'--------------------------------------------------------------------------------
		' VB GENERATOR (MÉTODO)
		' Objetivo        : Executa o comando SQL: DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAG e faz os acertos do banco de dados.
		'--------------------------------------------------------------------------------
		On Error GoTo Exclui_Erro

		Dim sSQL As String
		'jvvvvvvvvvv Alterações manuais - Início vvvvvvvvvv
		sSQL = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAG"
		'jAlterações manuais - Fim

		'v Filtros para a montagem do comando SQL - Início v
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & mCompetencia
		sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		sSQL = sSQL & " AND chvSegmento =$[" & mchvSegmento & "]"

		'^ Filtros para a montagem do comando SQL - Fim ^


		With oSQL
			If .CR_Traduz(sSQL, False) Then
				'jvvvvvvvvvv Alterações manuais - Início vvvvvvvvvv
				mCnx.Execute(.CR_SQLGerado,  , -1)
				'jAlterações manuais - Fim
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' Set after Execute returns without error, including when no row matched the key, since
		' the affected-row count is not read.
		mRetorno = 0

Exclui_Sair:
		Exit Sub

' Runtime errors, such as Execute failing or mCnx being Nothing, give code 2.
Exclui_Erro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2

	End Sub
	''' <summary>
	''' Advances the recordset opened by MontaSet and loads the new row. It is meaningful after
	''' MontaSet in full-set mode; in single-row mode the next call simply reaches EOF.
	''' </summary>
	Public Sub LeProximo()
		'--------------------------------------------------------------------------------
		' VB GENERATOR (MÉTODO)
		' Objetivo        : Lê o próximo registro da tabela e carrega os atributos das variáveis da classe
		'--------------------------------------------------------------------------------
		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		' Returns 1 once past the last row; the fields then keep the last row loaded.
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If

	End Sub
	Private Sub Class_Initialize_VB6()
		'--------------------------------------------------------------------------------
		' VB GENERATOR (INICIALIZE)
		' Objetivo        : Inicialização da classe
		'--------------------------------------------------------------------------------
	End Sub
	''' <summary>
	''' The recordset is closed and the references dropped here. The connection came in through BDConexao and is not
	''' closed by this class.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		'--------------------------------------------------------------------------------
		' VB GENERATOR (TERMINATE)
		' Objetivo        : Destrução da classe
		'--------------------------------------------------------------------------------
		On Error Resume Next

		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub
	'--------------------------------------------------------------------------------
	' Rotinas de inicialização e destruição
	'--------------------------------------------------------------------------------
	Public Sub New()
		' New puts the object in a known state: no connection, no lookup done, and mTipoBanco -1
		' so BDClasse must be set before MontaSet or BuscaChave will run.
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1

		' String fields start as "" so SQL built before any assignment embeds empty strings; the
		' three date Object fields are not set here and start as Nothing.
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mchvIdentificacao = ""
		mmatricula = ""
		mindResBr = ""
		mchvSegmento = ""
		mperRefFol = ""
		mideRecPgtoFol = ""
		mnrReqArqRes = ""
		mCodCategFer = ""
		mcodPaisExt = ""
		mnifBenefExt = ""
		mdscLogradExt = ""
		mnrLogradExt = ""
		mcomplemExt = ""
		mbairroExt = ""
		mnmCidExt = ""
		mcodPostalExt = ""
		Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Standard IDisposable pattern: runs the teardown and suppresses finalization.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		' The disposing flag is not consulted, so both paths run the same teardown.
		Class_Terminate_VB6()
	End Sub

End Class
