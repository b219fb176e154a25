' Reads, inserts, updates and deletes rows of ESO_COND_AMB_TRAB over an ADODB connection the
' caller supplies, keeping one row at a time in private fields that the properties expose. Every
' statement is built as text with a marker before each value, passed to CR77Lib.oSQL.CR_Traduz,
' and only the text it returns in CR_SQLGerado is executed. Errors are shown through
' CR77Lib.oErr.CR_ExibeErros and recorded in Retorno. For reads, MontaSet or BuscaAmbAnterior
' opens a recordset and sMoveDados copies its current row into the fields; LeProximo then walks
' the remaining rows. For writes, BuscaChave must run before Salva, because Salva chooses between
' INSERT and UPDATE from the flags BuscaChave leaves. The two delete methods also remove the
' matching rows in the ATIV, RISCO, EPI and RESP tables.
Option Strict Off
Option Explicit On
Imports VBLibrary
Friend Class o77EsoCnAmTr
	Implements System.IDisposable
	'--------------------------------------------------------------------------------
	' Versão..: 7.8
	' Data....: 08/11/2022
	' Observação: Classe referente à tabela ESO_COND_AMB_TRAB
	'--------------------------------------------------------------------------------

	'As variáveis da classe recebem os nomes da tabela
	' Definicao das propriedas
	'--------------------------------------------------------------------------------
	Private Const ctObj As String = "o77EsoCnAmTr"

	'Definicao das Variaveis Locais das Propriedades da Classe
	' Chave Existe
	Private mChaveExiste As Boolean
	''' <summary>
	''' Together with mChaveExiste above, this flag records whether the last BuscaChave finished its
	''' lookup. It becomes True only after a complete query, and Salva refuses to write while it is
	''' False, so mChaveExiste is never trusted unless a real lookup produced it.
	''' </summary>
	Private mBuscaChave As Boolean

	' Conexao
	Private mCnx As ADODB.Connection
	' RecordSet (Dataset)
	Private mDset As ADODB.Recordset
	' Retorno - Define o estado do metodo
	'-1 -> Falta de Conexao
	' 0 -> Metodo processado com sucesso
	' 1 -> Nenhum registro encontrado
	' 2 -> Erro no processamento
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet lists every row of one generation (date, time, company and branch),
	''' ordered by branch, environment and worker name. When False, MontaSet narrows the result to
	''' the chvIdentificacao and CodAmbiente held in the fields.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	' Tipo de Banco de Dados
	Private mTipoBanco As Short
	' Armazena o valor da Chave da Tabela
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mcpfTrab As String
	Private mnisTrab As String
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String
	Private mmatricula As String
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	''' <summary>
	''' The date fields are Object so that each can hold either a date read from the table or the
	''' empty string that sMoveDados stores for a NULL column. Salva writes that empty value back as
	''' NULL.
	''' </summary>
	Private mDtInicioIntervGeracao As Object
	Private mDtFinalIntervGeracao As Object
	Private mDtGeracao As Object
	Private mIndExportacao As String
	Private mExportado As String
	Private mEvento As String
	Private midEvento As String
	Private mindRetificacao As Short
	Private mnrRecibo As String
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String
	Private mtpInscricao As Short
	Private mnrInscricao As String
	Private mnomeTrab As String
	''' <summary>
	''' CodAmbiente and the five generation and worker fields (DataGeracao, HoraGeracao, CodEmpresa,
	''' NroFilial, chvIdentificacao) are the six columns that BuscaChave, the UPDATE in Salva and
	''' the per-row DELETEs match on. CodAmbienteIni, CodAmbienteAlt and CodAmbienteFim are plain
	''' data written alongside their dates.
	''' </summary>
	Private mCodAmbiente As String
	Private mdtIniCondicao As Object
	Private mCodAmbienteIni As String
	Private mdtAltCondicao As Object
	Private mCodAmbienteAlt As String
	Private mdtFimCondicao As Object
	Private mCodAmbienteFim As String
	Private mnrReciboRetorno As String
	Private mChaveAlteracao As String

	'Definicao das propriedades da Classe
	' Propriedades dos Campos do Banco de Dados
	' Armazena o valor do Campo DataGeracao do Banco de Dados
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property

	' Armazena o valor do Campo HoraGeracao do Banco de Dados
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property

	' Armazena o valor do Campo CodEmpresa do Banco de Dados
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property

	' Armazena o valor do Campo NroFilial do Banco de Dados
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property

	' Armazena o valor do Campo cpfTrab do Banco de Dados
	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set
	End Property

	' Armazena o valor do Campo nisTrab do Banco de Dados
	Public Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
		End Set
	End Property

	' Armazena o valor do Campo CodPessoa do Banco de Dados
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property

	' Armazena o valor do Campo chvIdentificacao do Banco de Dados
	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property

	' Armazena o valor do Campo matricula do Banco de Dados
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property

	' Armazena o valor do Campo ESTipoCategoria do Banco de Dados
	Public Property ESTipoCategoria() As Short
		Get
			ESTipoCategoria = mESTipoCategoria
		End Get
		Set(ByVal Value As Short)
			mESTipoCategoria = Value
		End Set
	End Property

	' Armazena o valor do Campo ESTipoVinculo do Banco de Dados
	Public Property ESTipoVinculo() As Short
		Get
			ESTipoVinculo = mESTipoVinculo
		End Get
		Set(ByVal Value As Short)
			mESTipoVinculo = Value
		End Set
	End Property

	' Armazena o valor do Campo DtInicioIntervGeracao do Banco de Dados
	Public Property DtInicioIntervGeracao() As Object
		Get
			DtInicioIntervGeracao = mDtInicioIntervGeracao
		End Get
		Set(ByVal Value As Object)
			mDtInicioIntervGeracao = Value
		End Set
	End Property

	' Armazena o valor do Campo DtFinalIntervGeracao do Banco de Dados
	Public Property DtFinalIntervGeracao() As Object
		Get
			DtFinalIntervGeracao = mDtFinalIntervGeracao
		End Get
		Set(ByVal Value As Object)
			mDtFinalIntervGeracao = Value
		End Set
	End Property

	' Armazena o valor do Campo DtGeracao do Banco de Dados
	Public Property DtGeracao() As Object
		Get
			DtGeracao = mDtGeracao
		End Get
		Set(ByVal Value As Object)
			mDtGeracao = Value
		End Set
	End Property

	' Armazena o valor do Campo IndExportacao do Banco de Dados
	Public Property IndExportacao() As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(ByVal Value As String)
			mIndExportacao = Value
		End Set
	End Property

	' Armazena o valor do Campo Exportado do Banco de Dados
	Public Property Exportado() As String
		Get
			Exportado = mExportado
		End Get
		Set(ByVal Value As String)
			mExportado = Value
		End Set
	End Property

	' Armazena o valor do Campo Evento do Banco de Dados
	Public Property Evento() As String
		Get
			Evento = mEvento
		End Get
		Set(ByVal Value As String)
			mEvento = Value
		End Set
	End Property

	' Armazena o valor do Campo idEvento do Banco de Dados
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property

	' Armazena o valor do Campo indRetificacao do Banco de Dados
	Public Property indRetificacao() As Short
		Get
			indRetificacao = mindRetificacao
		End Get
		Set(ByVal Value As Short)
			mindRetificacao = Value
		End Set
	End Property

	' Armazena o valor do Campo nrRecibo do Banco de Dados
	Public Property nrRecibo() As String
		Get
			nrRecibo = mnrRecibo
		End Get
		Set(ByVal Value As String)
			mnrRecibo = Value
		End Set
	End Property

	' Armazena o valor do Campo tpAmb do Banco de Dados
	Public Property tpAmb() As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(ByVal Value As Short)
			mtpAmb = Value
		End Set
	End Property

	' Armazena o valor do Campo procEmi do Banco de Dados
	Public Property procEmi() As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(ByVal Value As Short)
			mprocEmi = Value
		End Set
	End Property

	' Armazena o valor do Campo verProc do Banco de Dados
	Public Property verProc() As String
		Get
			verProc = mverProc
		End Get
		Set(ByVal Value As String)
			mverProc = Value
		End Set
	End Property

	' Armazena o valor do Campo tpInscricao do Banco de Dados
	Public Property tpInscricao() As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(ByVal Value As Short)
			mtpInscricao = Value
		End Set
	End Property

	' Armazena o valor do Campo nrInscricao do Banco de Dados
	Public Property nrInscricao() As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(ByVal Value As String)
			mnrInscricao = Value
		End Set
	End Property

	' Armazena o valor do Campo nomeTrab do Banco de Dados
	Public Property nomeTrab() As String
		Get
			nomeTrab = mnomeTrab
		End Get
		Set(ByVal Value As String)
			mnomeTrab = Value
		End Set
	End Property

	' Armazena o valor do Campo CodAmbiente do Banco de Dados
	Public Property CodAmbiente() As String
		Get
			CodAmbiente = mCodAmbiente
		End Get
		Set(ByVal Value As String)
			mCodAmbiente = Value
		End Set
	End Property

	' Armazena o valor do Campo dtIniCondicao do Banco de Dados
	Public Property dtIniCondicao() As Object
		Get
			dtIniCondicao = mdtIniCondicao
		End Get
		Set(ByVal Value As Object)
			mdtIniCondicao = Value
		End Set
	End Property

	' Armazena o valor do Campo CodAmbienteIni do Banco de Dados
	Public Property CodAmbienteIni() As String
		Get
			CodAmbienteIni = mCodAmbienteIni
		End Get
		Set(ByVal Value As String)
			mCodAmbienteIni = Value
		End Set
	End Property

	' Armazena o valor do Campo dtAltCondicao do Banco de Dados
	Public Property dtAltCondicao() As Object
		Get
			dtAltCondicao = mdtAltCondicao
		End Get
		Set(ByVal Value As Object)
			mdtAltCondicao = Value
		End Set
	End Property

	' Armazena o valor do Campo CodAmbienteAlt do Banco de Dados
	Public Property CodAmbienteAlt() As String
		Get
			CodAmbienteAlt = mCodAmbienteAlt
		End Get
		Set(ByVal Value As String)
			mCodAmbienteAlt = Value
		End Set
	End Property

	' Armazena o valor do Campo dtFimCondicao do Banco de Dados
	Public Property dtFimCondicao() As Object
		Get
			dtFimCondicao = mdtFimCondicao
		End Get
		Set(ByVal Value As Object)
			mdtFimCondicao = Value
		End Set
	End Property

	' Armazena o valor do Campo CodAmbienteFim do Banco de Dados
	Public Property CodAmbienteFim() As String
		Get
			CodAmbienteFim = mCodAmbienteFim
		End Get
		Set(ByVal Value As String)
			mCodAmbienteFim = Value
		End Set
	End Property

	' Armazena o valor do Campo nrReciboRetorno do Banco de Dados
	Public Property nrReciboRetorno() As String
		Get
			nrReciboRetorno = mnrReciboRetorno
		End Get
		Set(ByVal Value As String)
			mnrReciboRetorno = Value
		End Set
	End Property

	' Armazena o valor do Campo ChaveAlteracao do Banco de Dados
	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal Value As String)
			mChaveAlteracao = Value
		End Set
	End Property


	'Propriedades da classe
	' Conexao
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Assigning a connection also turns TotalSet on. A caller who wants MontaSet's keyed
			' form must therefore set TotalSet to False after assigning BDConexao, not before.
			mTotalSet = True
		End Set
	End Property

	' Retorno
	Public ReadOnly Property Retorno() As Short
		Get
			' No method resets this value when it starts, and BuscaChave, VerifExistenciaAmbiente
			' and BuscaInicioCondAmbiente never set it. After calling one of those, Retorno still
			' shows the result of an earlier call.
			Retorno = mRetorno
		End Get
	End Property

	' Traz o conteudo total das tabelas
	' True - Traz todos os registros
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property

	' Tipo de Banco de Dados
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			' New sets this to -1, and the read methods and BuscaChave refuse to run while it is
			' still -1. VerifExistenciaAmbiente also adds one extra condition to its query
			' whenever the value is not 1.
			mTipoBanco = Value
		End Set
	End Property

	' Ordem da montagem setlectc
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property

	' Abertura da Tabela
	Public Sub MontaSet()

		' Retorno is 2 for a missing connection, an unset database type, a rejected translation or
		' a run-time error, and 1 when no row matches. It is 0, set by sMoveDados, once the first
		' row has been copied into the fields.
		On Error GoTo Erro_MontaSet

		Dim ssql As String
		ssql = ""

		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		If (mTipoBanco = -1) Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Instancia o RecorDset (DataSet)
		mDset = Nothing
		' This new Recordset is replaced below by the object that mCnx.Execute returns. The
		' returned recordset is the one that stays in mDset.
		mDset = New ADODB.Recordset

		' Values are marked by type as the query is built: dates follow "@", text sits between
		' "$[" and "]", and numbers follow "%". The whole text then goes through CR_Traduz before
		' it is run.
		ssql = "SELECT * FROM ESO_COND_AMB_TRAB"
		ssql = ssql & " WHERE "
		' mDataGeracao is joined to the text through its default string conversion. Whatever the
		' caller stored there, a date or text, is what follows the "@" marker.
		ssql = ssql & " DataGeracao = @" & mDataGeracao
		ssql = ssql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		ssql = ssql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		ssql = ssql & " AND NroFilial = %" & CStr(mNroFilial)
		' The event filter applies to one call only, because the global gAbrirSomenteEvento is
		' cleared as soon as it is used. The next MontaSet, from this object or any other code
		' that reads the flag, runs unfiltered. An empty idEvento skips the filter and leaves the
		' flag set.
		If gAbrirSomenteEvento And midEvento <> "" Then
			ssql = ssql & " AND Idevento =$[" & midEvento & "]"
			gAbrirSomenteEvento = False
		End If
		' With TotalSet False the query matches on all six key columns. With TotalSet True the
		' ORDER BY makes LeProximo deliver rows grouped by branch, then environment, then worker
		' name in ascending order. Only the TotalSet branch adds any ordering.
		If Not mTotalSet Then
			ssql = ssql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			ssql = ssql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		Else
			ssql = ssql & " Order By NroFilial, CodAmbiente , nomeTrab ASC"
		End If

		If CR77Lib.oSQL.CR_Traduz(ssql) Then
			' The recordset returned by Execute becomes mDset and stays open, so LeProximo can
			' move through it after this method returns.
			mDset = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If

		' An empty result sets Retorno to 1 without touching the fields. They still hold the
		' values that were used to build the query.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		' sMoveDados overwrites every field with the first row, the key fields included, and sets
		' Retorno to 0.
		Call sMoveDados()

		Exit Sub

Erro_MontaSet:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub


	' Abertura da Tabela
	Public Sub BuscaAmbAnterior()

		' Looks for the newest exported row (Exportado "S") with the same company and
		' chvIdentificacao but a CodAmbiente different from the one in the fields. Branch and
		' tpAmb are not part of the filter. Retorno follows the same codes as MontaSet.
		On Error GoTo Erro_MontaSet

		Dim ssql As String
		ssql = ""

		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSetMontaSetAmbAnterior", 1)
			mRetorno = 2
			Exit Sub
		End If

		If (mTipoBanco = -1) Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSetMontaSetAmbAnterior", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Instancia o RecorDset (DataSet)
		mDset = Nothing
		mDset = New ADODB.Recordset

		ssql = "SELECT * FROM ESO_COND_AMB_TRAB"
		ssql = ssql & " WHERE "
		ssql = ssql & " CodEmpresa =$[" & mCodEmpresa & "]"
		ssql = ssql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		' The "<>" condition excludes the environment currently held in mCodAmbiente, so only
		' other environments of the same worker are considered.
		ssql = ssql & " AND CodAmbiente <>$[" & mCodAmbiente & "]"
		ssql = ssql & " AND Exportado = $[S]"
		' Rows come newest first, so the EOF check and the dtFimCondicao test below see only the
		' latest generation outside the current environment.
		ssql = ssql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

		If CR77Lib.oSQL.CR_Traduz(ssql) Then
			mDset = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: MontaSetAmbAnterior", 0)
			mRetorno = 2
			Exit Sub
		End If

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		' If that newest row already has an end date, the method answers 1 as if nothing had been
		' found, even when an older row has none. Example: the newest row is for environment 20
		' and dtFimCondicao is filled, so Retorno is 1. If dtFimCondicao were NULL, the row would
		' be copied in with Retorno 0, and mCodAmbiente would become 20.
		If Not VB6VariantMethods.IsNull6(mDset.Fields("dtFimCondicao").Value) Then
			mRetorno = 1
			Exit Sub
		End If

		Call sMoveDados()

		Exit Sub

Erro_MontaSet:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSetMontaSetAmbAnterior", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Answers True when a row with the six key values held in the fields exists, and stores the
	''' answer in mChaveExiste for Salva. mBuscaChave becomes True only after a complete lookup. A
	''' missing connection, an unset database type, a rejected translation or a run-time error all
	''' return False with mBuscaChave False, and Retorno is not changed. Only a local recordset is
	''' used, so mDset and the fields keep their contents.
	''' </summary>
	Public Function BuscaChave() As Boolean

		On Error GoTo Erro_Err

		Dim ssql As String
		ssql = ""

		' The flag is cleared before anything else, so a failed call leaves Salva blocked rather
		' than acting on the result of an earlier lookup.
		mBuscaChave = False

		BuscaChave = False

		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If

		ssql = "SELECT * FROM ESO_COND_AMB_TRAB"
		ssql = ssql & " WHERE "
		ssql = ssql & " DataGeracao = @" & mDataGeracao
		ssql = ssql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		ssql = ssql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		ssql = ssql & " AND NroFilial = %" & CStr(mNroFilial)
		ssql = ssql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		ssql = ssql & " AND CodAmbiente =$[" & mCodAmbiente & "]"

		Dim rsLocal As ADODB.Recordset
		If CR77Lib.oSQL.CR_Traduz(ssql) Then
			rsLocal = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
			' Jumping straight to cleanup skips the line that sets mBuscaChave, so a rejected
			' statement leaves Salva unable to write.
			GoTo Erro_BuscaChave
		End If

		If rsLocal.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If

		mBuscaChave = True

' This cleanup runs on the normal path and also through Resume from the error handler. Either way
' the local recordset is passed to FechaRecordset and released.
Erro_BuscaChave:
		If Not rsLocal Is Nothing Then
			FechaRecordset(rsLocal)
			rsLocal = Nothing
		End If

		Exit Function

Erro_Err:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' Resume sends control back into the shared cleanup, so the recordset is released and the
		' error state is cleared before the function returns False.
		Resume Erro_BuscaChave
	End Function

	''' <summary>
	''' Deletes the rows not yet exported for one company, branch, chvIdentificacao and CodAmbiente
	''' whose tpAmb equals the global gTipoAmbAtualeSocial, together with their child rows.
	''' Generation date and time are not filtered, so every pending generation of that worker and
	''' environment goes. The connection and database type are not checked first; a missing
	''' connection ends in the error handler with Retorno 2.
	''' </summary>
	Public Sub ExcluiVinc()

		On Error GoTo Erro_ExcluiVinc

		Dim ssql As String
		ssql = ""

		ssql = "SELECT * FROM ESO_COND_AMB_TRAB"
		ssql = ssql & " WHERE "
		ssql = ssql & " CodEmpresa =$[" & mCodEmpresa & "]"
		ssql = ssql & " AND NroFilial = %" & CStr(mNroFilial)
		ssql = ssql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		ssql = ssql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		' The explicit NULL test is needed because a NULL never compares as different from "S" or
		' "E". Example: Exportado NULL is selected by the first branch, "N" is selected by the
		' second, and "S" or "E" is kept.
		ssql = ssql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		ssql = ssql & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)

		Dim rsLocal As ADODB.Recordset
		If CR77Lib.oSQL.CR_Traduz(ssql) Then
			rsLocal = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If

		' Each selected row is removed one statement at a time: the main row first, then its ATIV,
		' RISCO, EPI and RESP rows. A rejected translation ends the method with Retorno 2, and the
		' statements already run stay applied.
		Do While Not rsLocal.EOF

			ssql = "DELETE FROM ESO_COND_AMB_TRAB"
			ssql = ssql & " WHERE "
			ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
			ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
			ssql = ssql & " AND CodEmpresa =$[" & rsLocal.Fields("CodEmpresa").Value & "]"
			ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
			ssql = ssql & " AND chvIdentificacao =$[" & rsLocal.Fields("chvIdentificacao").Value & "]"
			ssql = ssql & " AND CodAmbiente =$[" & rsLocal.Fields("CodAmbiente").Value & "]"
			' The main-row DELETE repeats the export and tpAmb conditions, so it removes only a
			' row that still meets them when this statement runs.
			ssql = ssql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
			ssql = ssql & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)

			If CR77Lib.oSQL.CR_Traduz(ssql) Then
				Call mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If

			ssql = "DELETE FROM ESO_COND_AMB_TRAB_ATIV"
			ssql = ssql & " WHERE "
			ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
			ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
			ssql = ssql & " AND CodEmpresa =$[" & rsLocal.Fields("CodEmpresa").Value & "]"
			ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
			ssql = ssql & " AND chvIdentificacao =$[" & rsLocal.Fields("chvIdentificacao").Value & "]"
			ssql = ssql & " AND CodAmbiente =$[" & rsLocal.Fields("CodAmbiente").Value & "]"
			If CR77Lib.oSQL.CR_Traduz(ssql) Then
				Call mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If

			ssql = "DELETE FROM ESO_COND_AMB_TRAB_RISCO"
			ssql = ssql & " WHERE "
			ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
			ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
			ssql = ssql & " AND CodEmpresa =$[" & rsLocal.Fields("CodEmpresa").Value & "]"
			ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
			ssql = ssql & " AND chvIdentificacao =$[" & rsLocal.Fields("chvIdentificacao").Value & "]"
			ssql = ssql & " AND CodAmbiente =$[" & rsLocal.Fields("CodAmbiente").Value & "]"
			If CR77Lib.oSQL.CR_Traduz(ssql) Then
				Call mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If

			ssql = "DELETE FROM ESO_COND_AMB_TRAB_EPI"
			ssql = ssql & " WHERE "
			ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
			ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
			' The EPI and RESP deletes take company, branch, worker key and environment from the
			' fields instead of from the row. The SELECT matched those four columns on the same
			' fields, so the values agree.
			ssql = ssql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			ssql = ssql & " AND NroFilial = %" & CStr(mNroFilial)
			ssql = ssql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			ssql = ssql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			If CR77Lib.oSQL.CR_Traduz(ssql) Then
				Call mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If

			ssql = "DELETE FROM ESO_COND_AMB_TRAB_RESP"
			ssql = ssql & " WHERE "
			ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
			ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
			ssql = ssql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			ssql = ssql & " AND NroFilial = %" & CStr(mNroFilial)
			ssql = ssql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			ssql = ssql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			If CR77Lib.oSQL.CR_Traduz(ssql) Then
				Call mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If

			rsLocal.MoveNext()

		Loop


Erro_Exclui:
		' Control reaches this point by falling out of the loop. Retorno 0 means every selected
		' row was processed, which includes the case where none matched.
		mRetorno = 0

		Exit Sub

Erro_ExcluiVinc:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Finds the newest row for the company, chvIdentificacao and CodAmbiente in the current tpAmb
	''' whose Exportado is "S" or "E" and whose nrReciboRetorno is filled. When that row is "S", it
	''' returns True and fills the four ByRef outputs: the receipt, the activity text, and packed
	''' strings of the risk rows and the EPI/EPC rows from the child tables. When no row qualifies,
	''' or the newest one is "E", it returns False with all outputs empty. Retorno is not touched.
	''' </summary>
	Public Function VerifExistenciaAmbiente(ByRef pnrReciboRetorno As String, ByRef pDescrAtiv As String, ByRef pRiscos As String, ByRef pEpiEpc As String) As Boolean

		On Error GoTo Erro_VerifExistenciaAmbiente

		Dim ssql As String
		ssql = ""

		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: VerifExistenciaAmbiente", 1)
			Exit Function
		End If

		If (mTipoBanco = -1) Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: VerifExistenciaAmbiente", 1)
			Exit Function
		End If

		Dim rsLocal As ADODB.Recordset
		Dim rsLoc As ADODB.Recordset

		' The outputs are cleared only here, after the connection and database checks. An early
		' exit above returns False and leaves the caller's values unchanged.
		pnrReciboRetorno = ""
		pDescrAtiv = ""
		pRiscos = ""
		pEpiEpc = ""

		ssql = "SELECT * FROM ESO_COND_AMB_TRAB"
		ssql = ssql & " WHERE "
		ssql = ssql & " CodEmpresa =$[" & mCodEmpresa & "]"
		ssql = ssql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		ssql = ssql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		ssql = ssql & " AND (Exportado = $[S] OR Exportado = $[E])"
		ssql = ssql & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
		ssql = ssql & " AND nrReciboRetorno Is not Null"
		' For every database type other than 1, one further fixed nrReciboRetorno value is
		' excluded in addition to NULL.
		If mTipoBanco <> 1 Then
			ssql = ssql & " AND nrReciboRetorno <> $[@@] "
		End If
		' Rows come newest generation first. nrReciboRetorno DESC breaks ties between rows that
		' share a date and time.
		ssql = ssql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

		If CR77Lib.oSQL.CR_Traduz(ssql) Then
			rsLocal = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: VerifExistenciaAmbiente", 0)
			GoTo Erro_BuscaChave
		End If

		If Not rsLocal.EOF Then
			' Only the first row decides the answer. Example: rows at 10:00 with "S" and at 11:00
			' with "E" give False, because the 11:00 row comes first, even though an older "S" row
			' exists.
			If rsLocal.Fields("Exportado").Value = "S" Then
				' Prefixing the empty string turns the field value into a String for the ByRef
				' output.
				pnrReciboRetorno = "" & rsLocal.Fields("nrReciboRetorno").Value

				VerifExistenciaAmbiente = True
				' The child rows are matched on the six key values of the selected row, not on the
				' fields. The chosen row's DataGeracao, HoraGeracao and NroFilial come from the
				' table.
				ssql = "SELECT * FROM ESO_COND_AMB_TRAB_ATIV"
				ssql = ssql & " WHERE "
				ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
				ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
				ssql = ssql & " AND CodEmpresa =$[" & rsLocal.Fields("CodEmpresa").Value & "]"
				ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
				ssql = ssql & " AND chvIdentificacao =$[" & rsLocal.Fields("chvIdentificacao").Value & "]"
				ssql = ssql & " AND CodAmbiente =$[" & rsLocal.Fields("CodAmbiente").Value & "]"
				ssql = ssql & " Order By nroSeql ASC"
				If CR77Lib.oSQL.CR_Traduz(ssql) Then
					rsLoc = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
				Else
					Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: VerifExistenciaAmbiente", 0)
					GoTo Erro_BuscaChave
				End If

				Do While Not rsLoc.EOF
					' The activity text is the four description columns of each row joined with no
					' separator, taken in nroSeql order. Example: two rows "A","B","","" and
					' "C","","","" give "ABC".
					pDescrAtiv = pDescrAtiv & rsLoc.Fields("dscAtivDes").Value & rsLoc.Fields("dscAtivDes1").Value & rsLoc.Fields("dscAtivDes2").Value & rsLoc.Fields("dscAtivDes3").Value

					rsLoc.MoveNext()
				Loop

				ssql = "SELECT * FROM ESO_COND_AMB_TRAB_RISCO"
				ssql = ssql & " WHERE "
				ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
				ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
				ssql = ssql & " AND CodEmpresa =$[" & rsLocal.Fields("CodEmpresa").Value & "]"
				ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
				ssql = ssql & " AND chvIdentificacao =$[" & rsLocal.Fields("chvIdentificacao").Value & "]"
				ssql = ssql & " AND CodAmbiente =$[" & rsLocal.Fields("CodAmbiente").Value & "]"
				ssql = ssql & " Order By codAgente ASC"
				If CR77Lib.oSQL.CR_Traduz(ssql) Then
					' rsLoc is reused for each child query, and the new recordset simply replaces
					' the previous one.
					rsLoc = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
				Else
					Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: VerifExistenciaAmbiente", 0)
					GoTo Erro_BuscaChave
				End If

				Do While Not rsLoc.EOF
					' Each risk row adds five values separated by "@", with nothing between one
					' row and the next. Example: two rows give "a1@i1@t1@e1@c1a2@i2@t2@e2@c2", in
					' codAgente order.
					pRiscos = pRiscos & rsLoc.Fields("codAgente").Value & "@" & rsLoc.Fields("intensidConcentracao").Value & "@" & rsLoc.Fields("tecMedicao").Value & "@" & rsLoc.Fields("utilizacaoEPI").Value & "@" & rsLoc.Fields("utilizacaoEPC").Value

					rsLoc.MoveNext()
				Loop

				ssql = "SELECT * FROM ESO_COND_AMB_TRAB_EPI"
				ssql = ssql & " WHERE "
				ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
				ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
				ssql = ssql & " AND CodEmpresa =$[" & rsLocal.Fields("CodEmpresa").Value & "]"
				ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
				ssql = ssql & " AND chvIdentificacao =$[" & rsLocal.Fields("chvIdentificacao").Value & "]"
				ssql = ssql & " AND CodAmbiente =$[" & rsLocal.Fields("CodAmbiente").Value & "]"
				ssql = ssql & " Order By codEquipamento ASC"
				If CR77Lib.oSQL.CR_Traduz(ssql) Then
					rsLoc = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
				Else
					Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: VerifExistenciaAmbiente", 0)
					GoTo Erro_BuscaChave
				End If

				Do While Not rsLoc.EOF
					' Each EPI row adds nine values separated by "@" in the column order shown.
					' Rows are appended directly one after another in codEquipamento order, just
					' as in the risk string.
					pEpiEpc = pEpiEpc & rsLoc.Fields("caEPI").Value & "@" & rsLoc.Fields("eficaciaEPI").Value & "@" & rsLoc.Fields("medProtecao").Value & "@" & rsLoc.Fields("condFuncionamento").Value & "@" & rsLoc.Fields("prazoValidade").Value & "@" & rsLoc.Fields("periodicTroca").Value & "@" & rsLoc.Fields("higienizacao").Value & "@" & rsLoc.Fields("eficaciaEpc").Value & "@" & rsLoc.Fields("dscEpc").Value

					rsLoc.MoveNext()
				Loop

			Else
				pnrReciboRetorno = ""
				pDescrAtiv = ""
				pRiscos = ""
				pEpiEpc = ""
				VerifExistenciaAmbiente = False
			End If
		Else
			pnrReciboRetorno = ""
			pDescrAtiv = ""
			pRiscos = ""
			pEpiEpc = ""
			VerifExistenciaAmbiente = False
		End If

' This cleanup is reached on the normal path, after a rejected statement, and through Resume from
' the handler. Both recordsets are released by setting them to Nothing.
Erro_BuscaChave:
		If Not rsLocal Is Nothing Then
			rsLocal = Nothing
		End If
		If Not rsLoc Is Nothing Then
			rsLoc = Nothing
		End If

		Exit Function

Erro_VerifExistenciaAmbiente:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: VerifExistenciaAmbiente", 0)
		VerifExistenciaAmbiente = False
		Resume Erro_BuscaChave
		Resume

	End Function

	''' <summary>
	''' Returns in pDtInicioCond the dtIniCondicao of the oldest exported ("S") row with
	''' indRetificacao 1 for the company, chvIdentificacao and CodAmbiente in the current tpAmb. The
	''' result is True only when that value is a date. pDtInicioCond is set to an empty string
	''' before the query, so it holds "" whenever the result is False. The exception is the
	''' connection and database checks, which exit before that line and leave the argument
	''' unchanged.
	''' </summary>
	Public Function BuscaInicioCondAmbiente(ByRef pDtInicioCond As Object) As Boolean

		On Error GoTo Erro_buscaInicio

		Dim ssql As String
		ssql = ""

		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: VerifExistenciaAmbiente", 1)
			Exit Function
		End If

		If (mTipoBanco = -1) Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: VerifExistenciaAmbiente", 1)
			Exit Function
		End If

		Dim rsLocal As ADODB.Recordset

		BuscaInicioCondAmbiente = False
		pDtInicioCond = ""

		ssql = "SELECT * FROM ESO_COND_AMB_TRAB"
		ssql = ssql & " WHERE "
		ssql = ssql & " CodEmpresa =$[" & mCodEmpresa & "]"
		ssql = ssql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		ssql = ssql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		ssql = ssql & " AND Exportado = $[S]"
		ssql = ssql & " AND indRetificacao = %1"
		ssql = ssql & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
		' Rows come oldest generation first, and only that first row is examined.
		ssql = ssql & " ORDER BY DataGeracao ASC, HoraGeracao ASC"

		If CR77Lib.oSQL.CR_Traduz(ssql) Then
			rsLocal = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: VerifExistenciaAmbiente", 0)
			GoTo Erro_BuscaChave
		End If

		If Not rsLocal.EOF Then
			' If the oldest row's dtIniCondicao is NULL or not a date, the answer is False even
			' when a later row holds a valid date.
			If VB6Methods.IsDate6(rsLocal.Fields("dtIniCondicao").Value) Then
				pDtInicioCond = rsLocal.Fields("dtIniCondicao").Value
				BuscaInicioCondAmbiente = True
			End If
		End If

Erro_BuscaChave:
		If Not rsLocal Is Nothing Then
			rsLocal = Nothing
		End If

		Exit Function

Erro_buscaInicio:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: VerifExistenciaAmbiente", 0)
		BuscaInicioCondAmbiente = False
		Resume Erro_BuscaChave

	End Function
	' Método de Manutenção de Tabela
	Public Sub Salva(ByVal pModo As Short)

		' A pModo of 1 asks for an insert, and any other value asks for an update; the choice must
		' agree with the latest BuscaChave. Example: key absent with pModo 1 gives an INSERT, and
		' key present with pModo 2 gives an UPDATE. Key absent with pModo 2 shows error 45, and
		' key present with pModo 1 shows error 15, both ending with Retorno 2. The connection is
		' not checked here.
		On Error GoTo Erro_Salva

		Dim ssql As String
		Dim iGrava As Short
		ssql = ""

		' Without a completed BuscaChave, mChaveExiste cannot be relied on, so the method stops
		' with error 1024 and Retorno 2.
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		If Not mChaveExiste Then
			If pModo = 1 Then
				iGrava = 1
			Else
				Call CR77Lib.oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo <> 1 Then
				iGrava = 0
			Else
				Call CR77Lib.oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End If

' This label is the retry point for the error handler. Resuming here rebuilds the statement from
' the current fields and runs it again.
Salva_Grava:
		If iGrava = 1 Then
			ssql = "INSERT INTO ESO_COND_AMB_TRAB("
			ssql = ssql & "DataGeracao,"
			ssql = ssql & "HoraGeracao,"
			ssql = ssql & "CodEmpresa,"
			ssql = ssql & "NroFilial,"
			ssql = ssql & "cpfTrab,"
			ssql = ssql & "nisTrab,"
			ssql = ssql & "CodPessoa,"
			ssql = ssql & "chvIdentificacao,"
			ssql = ssql & "matricula,"
			ssql = ssql & "ESTipoCategoria,"
			ssql = ssql & "ESTipoVinculo,"
			ssql = ssql & "DtInicioIntervGeracao,"
			ssql = ssql & "DtFinalIntervGeracao,"
			ssql = ssql & "DtGeracao,"
			ssql = ssql & "IndExportacao,"
			ssql = ssql & "Exportado,"
			ssql = ssql & "Evento,"
			ssql = ssql & "idEvento,"
			ssql = ssql & "indRetificacao,"
			ssql = ssql & "nrRecibo,"
			ssql = ssql & "tpAmb,"
			ssql = ssql & "procEmi,"
			ssql = ssql & "verProc,"
			ssql = ssql & "tpInscricao,"
			ssql = ssql & "nrInscricao,"
			ssql = ssql & "nomeTrab,"
			ssql = ssql & "CodAmbiente,"
			ssql = ssql & "dtIniCondicao,"
			ssql = ssql & "CodAmbienteIni,"
			ssql = ssql & "dtAltCondicao,"
			ssql = ssql & "CodAmbienteAlt,"
			ssql = ssql & "dtFimCondicao,"
			ssql = ssql & "CodAmbienteFim,"
			ssql = ssql & "nrReciboRetorno,"
			ssql = ssql & "ChaveAlteracao)"
			ssql = ssql & " VALUES ("
			' In the INSERT, a date field that trims to an empty string is written as NULL. Since
			' sMoveDados stores "" for NULL dates, a row that is read and then inserted keeps its
			' NULLs. Any other value is placed after "@" as it stands.
			If Trim(mDataGeracao) = "" Then
				ssql = ssql & "NULL,"
			Else
				ssql = ssql & "@" & mDataGeracao & ","
			End If
			ssql = ssql & "$[" & mHoraGeracao & "],"
			ssql = ssql & "$[" & mCodEmpresa & "],"
			ssql = ssql & "%" & CStr(mNroFilial) & ","
			ssql = ssql & "$[" & mcpfTrab & "],"
			ssql = ssql & "$[" & mnisTrab & "],"
			ssql = ssql & "%" & CStr(mCodPessoa) & ","
			ssql = ssql & "$[" & mchvIdentificacao & "],"
			ssql = ssql & "$[" & mmatricula & "],"
			ssql = ssql & "%" & CStr(mESTipoCategoria) & ","
			ssql = ssql & "%" & CStr(mESTipoVinculo) & ","
			If Trim(mDtInicioIntervGeracao) = "" Then
				ssql = ssql & "NULL,"
			Else
				ssql = ssql & "@" & mDtInicioIntervGeracao & ","
			End If
			If Trim(mDtFinalIntervGeracao) = "" Then
				ssql = ssql & "NULL,"
			Else
				ssql = ssql & "@" & mDtFinalIntervGeracao & ","
			End If
			If Trim(mDtGeracao) = "" Then
				ssql = ssql & "NULL,"
			Else
				ssql = ssql & "@" & mDtGeracao & ","
			End If
			ssql = ssql & "$[" & mIndExportacao & "],"
			ssql = ssql & "$[" & mExportado & "],"
			ssql = ssql & "$[" & mEvento & "],"
			ssql = ssql & "$[" & midEvento & "],"
			ssql = ssql & "%" & CStr(mindRetificacao) & ","
			ssql = ssql & "$[" & mnrRecibo & "],"
			ssql = ssql & "%" & CStr(mtpAmb) & ","
			ssql = ssql & "%" & CStr(mprocEmi) & ","
			ssql = ssql & "$[" & mverProc & "],"
			ssql = ssql & "%" & CStr(mtpInscricao) & ","
			ssql = ssql & "$[" & mnrInscricao & "],"
			ssql = ssql & "$[" & mnomeTrab & "],"
			ssql = ssql & "$[" & mCodAmbiente & "],"
			If Trim(mdtIniCondicao) = "" Then
				ssql = ssql & "NULL,"
			Else
				ssql = ssql & "@" & mdtIniCondicao & ","
			End If
			ssql = ssql & "$[" & mCodAmbienteIni & "],"
			If Trim(mdtAltCondicao) = "" Then
				ssql = ssql & "NULL,"
			Else
				ssql = ssql & "@" & mdtAltCondicao & ","
			End If
			ssql = ssql & "$[" & mCodAmbienteAlt & "],"
			If Trim(mdtFimCondicao) = "" Then
				ssql = ssql & "NULL,"
			Else
				ssql = ssql & "@" & mdtFimCondicao & ","
			End If
			ssql = ssql & "$[" & mCodAmbienteFim & "],"
			ssql = ssql & "$[" & mnrReciboRetorno & "],"
			ssql = ssql & "$[" & mChaveAlteracao & "])"
		Else
			' The UPDATE sets every non-key column and matches on the six key columns, so Salva
			' never changes DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao or
			' CodAmbiente.
			ssql = "UPDATE ESO_COND_AMB_TRAB SET "
			ssql = ssql & "cpfTrab =$[" & mcpfTrab & "],"
			ssql = ssql & "nisTrab =$[" & mnisTrab & "],"
			ssql = ssql & "CodPessoa = %" & CStr(mCodPessoa) & ","
			ssql = ssql & "matricula =$[" & mmatricula & "],"
			ssql = ssql & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
			ssql = ssql & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
			' Here a date is written only when IsDate6 accepts it, and any other value, the empty
			' string included, becomes NULL. The INSERT branch above tests only for an empty
			' string.
			If Not VB6Methods.IsDate6(mDtInicioIntervGeracao) Then
				ssql = ssql & "DtInicioIntervGeracao = NULL,"
			Else
				ssql = ssql & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
			End If
			If Not VB6Methods.IsDate6(mDtFinalIntervGeracao) Then
				ssql = ssql & "DtFinalIntervGeracao = NULL,"
			Else
				ssql = ssql & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
			End If
			If Not VB6Methods.IsDate6(mDtGeracao) Then
				ssql = ssql & "DtGeracao = NULL,"
			Else
				ssql = ssql & "DtGeracao = @" & mDtGeracao & ","
			End If
			ssql = ssql & "IndExportacao =$[" & mIndExportacao & "],"
			ssql = ssql & "Exportado =$[" & mExportado & "],"
			ssql = ssql & "Evento =$[" & mEvento & "],"
			ssql = ssql & "idEvento =$[" & midEvento & "],"
			ssql = ssql & "indRetificacao = %" & CStr(mindRetificacao) & ","
			ssql = ssql & "nrRecibo =$[" & mnrRecibo & "],"
			ssql = ssql & "tpAmb = %" & CStr(mtpAmb) & ","
			ssql = ssql & "procEmi = %" & CStr(mprocEmi) & ","
			ssql = ssql & "verProc =$[" & mverProc & "],"
			ssql = ssql & "tpInscricao = %" & CStr(mtpInscricao) & ","
			ssql = ssql & "nrInscricao =$[" & mnrInscricao & "],"
			ssql = ssql & "nomeTrab =$[" & mnomeTrab & "],"
			If Not VB6Methods.IsDate6(mdtIniCondicao) Then
				ssql = ssql & "dtIniCondicao = NULL,"
			Else
				ssql = ssql & "dtIniCondicao = @" & mdtIniCondicao & ","
			End If
			ssql = ssql & "CodAmbienteIni =$[" & mCodAmbienteIni & "],"
			If Not VB6Methods.IsDate6(mdtAltCondicao) Then
				ssql = ssql & "dtAltCondicao = NULL,"
			Else
				ssql = ssql & "dtAltCondicao = @" & mdtAltCondicao & ","
			End If
			ssql = ssql & "CodAmbienteAlt =$[" & mCodAmbienteAlt & "],"
			If Not VB6Methods.IsDate6(mdtFimCondicao) Then
				ssql = ssql & "dtFimCondicao = NULL,"
			Else
				ssql = ssql & "dtFimCondicao = @" & mdtFimCondicao & ","
			End If
			ssql = ssql & "CodAmbienteFim =$[" & mCodAmbienteFim & "],"
			ssql = ssql & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
			ssql = ssql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

			ssql = ssql & " WHERE "
			ssql = ssql & " DataGeracao = @" & mDataGeracao
			ssql = ssql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			ssql = ssql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			ssql = ssql & " AND NroFilial = %" & CStr(mNroFilial)
			ssql = ssql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			ssql = ssql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		End If
		If CR77Lib.oSQL.CR_Traduz(ssql) Then
			' The INSERT or UPDATE runs without checking how many rows it affected, and Retorno 0
			' follows if no error is raised.
			Call mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If

		' Salva leaves mBuscaChave and mChaveExiste as they were. After an insert, the object
		' still treats the key as absent until BuscaChave runs again.
		mRetorno = 0

Erro_Salva_Fechar:

		Exit Sub

Erro_Salva:
		' When CR_ExibeErros returns 4, the handler resumes at Salva_Grava and retries the write.
		' Any other return value ends the method with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = 4 Then
			Resume Salva_Grava
		End If

		mRetorno = 2
		Resume Erro_Salva_Fechar
	End Sub
	'
	' Brings  More Info
	Private Sub sMoveDados()

		' Copies the current row of mDset into every field, replacing NULL with "" for text and
		' date fields and with 0 for numeric ones, then sets Retorno to 0. MontaSet,
		' BuscaAmbAnterior and LeProximo all rely on it. A missing or exhausted recordset gives
		' Retorno 1 and leaves the fields untouched.
		On Error GoTo Erro_MoveDados

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		' A NULL date becomes "", which is the empty value that Salva's INSERT turns back into
		' NULL and its UPDATE rejects through IsDate6.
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
			' Numeric columns are assigned through implicit conversion under Option Strict Off. A
			' value outside the range of Short raises an error, which the handler turns into
			' Retorno 2.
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
		If VB6VariantMethods.IsNull6(mDset.Fields("CodAmbiente").Value) Then
			mCodAmbiente = ""
		Else
			mCodAmbiente = mDset.Fields("CodAmbiente").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("dtIniCondicao").Value) Then
			mdtIniCondicao = ""
		Else
			mdtIniCondicao = mDset.Fields("dtIniCondicao").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("CodAmbienteIni").Value) Then
			mCodAmbienteIni = ""
		Else
			mCodAmbienteIni = mDset.Fields("CodAmbienteIni").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("dtAltCondicao").Value) Then
			mdtAltCondicao = ""
		Else
			mdtAltCondicao = mDset.Fields("dtAltCondicao").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("CodAmbienteAlt").Value) Then
			mCodAmbienteAlt = ""
		Else
			mCodAmbienteAlt = mDset.Fields("CodAmbienteAlt").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("dtFimCondicao").Value) Then
			mdtFimCondicao = ""
		Else
			mdtFimCondicao = mDset.Fields("dtFimCondicao").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("CodAmbienteFim").Value) Then
			mCodAmbienteFim = ""
		Else
			mCodAmbienteFim = mDset.Fields("CodAmbienteFim").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If
		' Retorno 0 is set only after every column has been copied.
		mRetorno = 0

		Exit Sub

Erro_MoveDados:
		' An error part way through leaves the fields before the failing column holding the new
		' row and the fields after it holding the previous values.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub



	''' <summary>
	''' Deletes the rows not yet exported for one generation (DataGeracao, HoraGeracao, CodEmpresa)
	''' and their ATIV, EPI, RISCO and RESP rows. With NroFilial other than 0, it narrows to one
	''' branch, chvIdentificacao and CodAmbiente. Example: NroFilial 0 and a generation of three
	''' rows, one with Exportado "S", removes the other two and their child rows. tpAmb is not
	''' filtered, and the connection is not checked first.
	''' </summary>
	Public Sub Exclui()

		On Error GoTo Erro_Exclui_Err

		Dim ssql As String
		ssql = ""

		ssql = "SELECT * FROM ESO_COND_AMB_TRAB"
		ssql = ssql & " WHERE "
		ssql = ssql & " DataGeracao = @" & mDataGeracao
		ssql = ssql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		ssql = ssql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		ssql = ssql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' New leaves NroFilial at 0, so unless a branch has been set, every pending row of the
		' generation is targeted.
		If mNroFilial <> 0 Then
			ssql = ssql & " AND NroFilial = %" & CStr(mNroFilial)
			ssql = ssql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			ssql = ssql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		End If

		Dim rsLocal As ADODB.Recordset
		If CR77Lib.oSQL.CR_Traduz(ssql) Then
			rsLocal = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If

		' Every DELETE in the loop takes its values from the row being processed. Branch, worker
		' key and environment come from the table even when the SELECT did not filter on them.
		Do While Not rsLocal.EOF

			ssql = "DELETE FROM ESO_COND_AMB_TRAB"
			ssql = ssql & " WHERE "
			ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
			ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
			ssql = ssql & " AND CodEmpresa =$[" & rsLocal.Fields("CodEmpresa").Value & "]"
			ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
			ssql = ssql & " AND chvIdentificacao =$[" & rsLocal.Fields("chvIdentificacao").Value & "]"
			ssql = ssql & " AND CodAmbiente =$[" & rsLocal.Fields("CodAmbiente").Value & "]"

			If CR77Lib.oSQL.CR_Traduz(ssql) Then
				Call mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If

			ssql = "DELETE FROM ESO_COND_AMB_TRAB_ATIV"
			ssql = ssql & " WHERE "
			ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
			ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
			ssql = ssql & " AND CodEmpresa =$[" & rsLocal.Fields("CodEmpresa").Value & "]"
			ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
			ssql = ssql & " AND chvIdentificacao =$[" & rsLocal.Fields("chvIdentificacao").Value & "]"
			ssql = ssql & " AND CodAmbiente =$[" & rsLocal.Fields("CodAmbiente").Value & "]"
			If CR77Lib.oSQL.CR_Traduz(ssql) Then
				Call mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If

			ssql = "DELETE FROM ESO_COND_AMB_TRAB_EPI"
			ssql = ssql & " WHERE "
			ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
			ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
			ssql = ssql & " AND CodEmpresa =$[" & rsLocal.Fields("CodEmpresa").Value & "]"
			ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
			ssql = ssql & " AND chvIdentificacao =$[" & rsLocal.Fields("chvIdentificacao").Value & "]"
			ssql = ssql & " AND CodAmbiente =$[" & rsLocal.Fields("CodAmbiente").Value & "]"
			If CR77Lib.oSQL.CR_Traduz(ssql) Then
				Call mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If

			ssql = "DELETE FROM ESO_COND_AMB_TRAB_RISCO"
			ssql = ssql & " WHERE "
			ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
			ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
			ssql = ssql & " AND CodEmpresa =$[" & rsLocal.Fields("CodEmpresa").Value & "]"
			ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
			ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
			ssql = ssql & " AND chvIdentificacao =$[" & rsLocal.Fields("chvIdentificacao").Value & "]"
			ssql = ssql & " AND CodAmbiente =$[" & rsLocal.Fields("CodAmbiente").Value & "]"
			If CR77Lib.oSQL.CR_Traduz(ssql) Then
				Call mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If

			ssql = "DELETE FROM ESO_COND_AMB_TRAB_RESP"
			ssql = ssql & " WHERE "
			ssql = ssql & " DataGeracao = @" & rsLocal.Fields("DataGeracao").Value
			ssql = ssql & " AND HoraGeracao =$[" & rsLocal.Fields("HoraGeracao").Value & "]"
			ssql = ssql & " AND CodEmpresa =$[" & rsLocal.Fields("CodEmpresa").Value & "]"
			ssql = ssql & " AND NroFilial = %" & rsLocal.Fields("NroFilial").Value
			ssql = ssql & " AND chvIdentificacao =$[" & rsLocal.Fields("chvIdentificacao").Value & "]"
			ssql = ssql & " AND CodAmbiente =$[" & rsLocal.Fields("CodAmbiente").Value & "]"
			If CR77Lib.oSQL.CR_Traduz(ssql) Then
				Call mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If

			rsLocal.MoveNext()

		Loop


		' Retorno 0 is set also when no row matched the SELECT.
		mRetorno = 0

		Exit Sub

Erro_Exclui_Err:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2
	End Sub

	' Leitura do Proximo Registro
	Public Sub LeProximo()
		' Advances mDset and copies the new row through sMoveDados. At the end Retorno is 1 and
		' the fields keep the last row. A caller reads MontaSet's results by looping while Retorno
		' is 0, reading the properties and then calling LeProximo. Errors raised in this method
		' are not reported here; sMoveDados reports its own.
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

		Call sMoveDados()
	End Sub

	''' <summary>
	''' New calls this empty routine after it has set every default.
	''' </summary>
	Private Sub Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Passes the open recordset to FechaRecordset and drops the reference to the connection
	''' without closing it, so the connection stays with the code that assigned it through
	''' BDConexao. Errors are ignored, so a recordset that is already closed does not stop the
	''' connection reference from being cleared.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub

	''' <summary>
	''' The object starts with no connection, database type -1 and empty text fields, so the
	''' checking methods refuse to run until BDConexao and BDClasse are set. Numeric fields start at
	''' 0, which is what makes Exclui target a whole generation, and the date fields start as
	''' Nothing.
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
		midEvento = ""
		mnrRecibo = ""
		mverProc = ""
		mnrInscricao = ""
		mnomeTrab = ""
		mCodAmbiente = ""
		mCodAmbienteIni = ""
		mCodAmbienteAlt = ""
		mCodAmbienteFim = ""
		mnrReciboRetorno = ""
		mChaveAlteracao = ""
		Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Runs the terminate logic and suppresses finalization, so cleanup happens on the caller's
	''' thread when Dispose is called.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' The disposing flag is not examined. Both the explicit and the finalizer path run
	''' Class_Terminate_VB6.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Call Class_Terminate_VB6()
	End Sub
End Class
