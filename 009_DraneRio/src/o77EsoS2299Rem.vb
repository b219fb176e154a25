' Keeps one row of table ESO_S2299_REMUN in private fields, exposed as properties, and moves it to
' and from the database through an ADODB connection. Each SQL text is built with type markers and
' passed through oSQL.CR_Traduz, and only the statement that call generates is executed. A caller
' sets BDConexao and BDClasse and fills the key properties (DataGeracao, HoraGeracao, CodEmpresa,
' Competencia, chvIdentificacao). It then reads with MontaSet and LeProximo, which copy each row
' into the fields through sMoveDados, or writes with BuscaChave followed by Salva. Exclui and
' ExcluiVinc remove non-exported rows together with rows sharing their keys in related
' ESO_S2299_REMUN_* tables, and VerifExistenciaRecAnterior fetches the receipt of the latest
' exported row. Outcomes are reported through Retorno: 0 for success, 1 for no row, 2 for an error
' already shown by oErr.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VB = Microsoft.VisualBasic
Friend Class o77EsoS2299Rem
	Implements System.IDisposable

	Private Const ctObj As String = "o77EsoS2299Rem"

	''' <summary>
	''' Set by BuscaChave to whether a row with the current five-part key was found; Salva reads it
	''' to choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave ran its query without error; Salva refuses to write while it is
	''' False, so BuscaChave must be called after the key fields are filled and before Salva.
	''' </summary>
	Private mBuscaChave As Boolean
	''' <summary>
	''' Connection supplied through BDConexao; every query and command runs on it, and MontaSet,
	''' BuscaChave and VerifExistenciaRecAnterior stop with an error when it is Nothing.
	''' </summary>
	Private mCnx As Connection
	''' <summary>
	''' Recordset opened by MontaSet and walked by LeProximo; sMoveDados reads its current row into
	''' the fields.
	''' </summary>
	Private mDset As Recordset
	''' <summary>
	''' Result code read through Retorno: 0 after a row was loaded or a write or delete finished, 1
	''' when MontaSet or LeProximo reach no row, 2 after any reported error.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When False, MontaSet filters by chvIdentificacao to a single worker key; when True it
	''' returns every row of the generation ordered by NroFilial and nomeTrab. Setting BDConexao
	''' forces it to True, so TotalSet must be assigned after the connection.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Database type from BDClasse; -1, set by the constructor, makes the query methods refuse to
	''' run, and the value 1 drops one extra filter in VerifExistenciaRecAnterior.
	''' </summary>
	Private mTipoBanco As Short
	''' <summary>
	''' Held as Object so an empty string can stand for a missing date; sMoveDados stores "" for a
	''' NULL column and Salva's insert writes NULL when the trimmed text is empty.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mNroFilial As Short
	Private mcpfTrab As String
	Private mnisTrab As String
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String
	Private mmatricula As String
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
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
	Private mindMV As Short
	Private mmtvDeslig As String
	''' <summary>
	''' Same Object convention as mDataGeracao: "" read from a NULL column is written back as NULL
	''' by Salva's insert.
	''' </summary>
	Private mdtDeslig As Object
	Private mindPagtoAPI As String
	Private mdtProjFimAPI As Object
	Private mpercAliment As Double
	Private mnrCertObito As String
	Private mnrProcTrab As String
	''' <summary>
	''' Single text of up to 2750 characters that Salva splits across the observacao and Observacao0
	''' to Observacao9 columns, 250 characters each, and sMoveDados joins back together.
	''' </summary>
	Private mobservacao As String
	Private mcnpjSucessora As String
	Private mdtFimQuar As Object
	Private mnrReciboRetorno As String
    Private midPensaoAlim As Short
    Private mvrPensaoAlim As Double
    Private midCumprParc As Short
    Private mcpfSubstitutoTransf As String
    Private mdtNasctoTransf As Object
    ''' <summary>
    ''' idConsig, the insConsig/nrContr pair and the eight numbered pairs 0 to 7 below are plain
    ''' text columns copied one to one by Salva and sMoveDados.
    ''' </summary>
    Private midConsig As String
    Private minsConsig As String
    Private mnrContr As String
    Private minsConsig0 As String
    Private mnrContr0 As String
    Private minsConsig1 As String
    Private mnrContr1 As String
    Private minsConsig2 As String
    Private mnrContr2 As String
    Private minsConsig3 As String
    Private mnrContr3 As String
    Private minsConsig4 As String
    Private mnrContr4 As String
    Private minsConsig5 As String
    Private mnrContr5 As String
    Private minsConsig6 As String
    Private mnrContr6 As String
    Private minsConsig7 As String
    Private mnrContr7 As String
    Private minfQtdDiasTrabInterm As Short


''' <summary>
''' Object like the other dates; Salva's insert writes NULL when its trimmed text is empty and its
''' update writes NULL when IsDate6 rejects it.
''' </summary>
Public Property dtNasctoTransf() As Object
    Get
        dtNasctoTransf = mdtNasctoTransf
    End Get
    Set(ByVal Value As Object)
        mdtNasctoTransf = Value
    End Set
End Property

Public Property cpfSubstitutoTransf() As String
    Get
        cpfSubstitutoTransf = mcpfSubstitutoTransf
    End Get
    Set(ByVal Value As String)
        mcpfSubstitutoTransf = Value
    End Set
End Property

Public Property insConsig() As String
    Get
        insConsig = minsConsig
    End Get
    Set(ByVal Value As String)
        minsConsig = Value
    End Set
End Property


Public Property nrContr() As String
    Get
        nrContr = mnrContr
    End Get
    Set(ByVal Value As String)
        mnrContr = Value
    End Set
End Property


Public Property insConsig0() As String
    Get
        insConsig0 = minsConsig0
    End Get
    Set(ByVal Value As String)
        minsConsig0 = Value
    End Set
End Property


Public Property nrContr0() As String
    Get
        nrContr0 = mnrContr0
    End Get
    Set(ByVal Value As String)
        mnrContr0 = Value
    End Set
End Property


Public Property insConsig1() As String
    Get
        insConsig1 = minsConsig1
    End Get
    Set(ByVal Value As String)
        minsConsig1 = Value
    End Set
End Property


Public Property nrContr1() As String
    Get
        nrContr1 = mnrContr1
    End Get
    Set(ByVal Value As String)
        mnrContr1 = Value
    End Set
End Property

Public Property insConsig2() As String
    Get
        insConsig2 = minsConsig2
    End Get
    Set(ByVal Value As String)
        minsConsig2 = Value
    End Set
End Property


Public Property nrContr2() As String
    Get
        nrContr2 = mnrContr2
    End Get
    Set(ByVal Value As String)
        mnrContr2 = Value
    End Set
End Property

Public Property insConsig3() As String
    Get
        insConsig3 = minsConsig3
    End Get
    Set(ByVal Value As String)
        minsConsig3 = Value
    End Set
End Property


Public Property nrContr3() As String
    Get
        nrContr3 = mnrContr3
    End Get
    Set(ByVal Value As String)
        mnrContr3 = Value
    End Set
End Property

Public Property insConsig4() As String
    Get
        insConsig4 = minsConsig4
    End Get
    Set(ByVal Value As String)
        minsConsig4 = Value
    End Set
End Property


Public Property nrContr4() As String
    Get
        nrContr4 = mnrContr4
    End Get
    Set(ByVal Value As String)
        mnrContr4 = Value
    End Set
End Property

Public Property insConsig5() As String
    Get
        insConsig5 = minsConsig5
    End Get
    Set(ByVal Value As String)
        minsConsig5 = Value
    End Set
End Property


Public Property nrContr5() As String
    Get
        nrContr5 = mnrContr5
    End Get
    Set(ByVal Value As String)
        mnrContr5 = Value
    End Set
End Property

Public Property insConsig6() As String
    Get
        insConsig6 = minsConsig6
    End Get
    Set(ByVal Value As String)
        minsConsig6 = Value
    End Set
End Property


Public Property nrContr6() As String
    Get
        nrContr6 = mnrContr6
    End Get
    Set(ByVal Value As String)
        mnrContr6 = Value
    End Set
End Property

Public Property insConsig7() As String
    Get
        insConsig7 = minsConsig7
    End Get
    Set(ByVal Value As String)
        minsConsig7 = Value
    End Set
End Property


Public Property nrContr7() As String
    Get
        nrContr7 = mnrContr7
    End Get
    Set(ByVal Value As String)
        mnrContr7 = Value
    End Set
End Property

Public Property idConsig() As String
    Get
        idConsig = midConsig
    End Get
    Set(ByVal Value As String)
        midConsig = Value
    End Set
End Property

Public Property infQtdDiasTrabInterm() As Short
	Get
		infQtdDiasTrabInterm = minfQtdDiasTrabInterm
	End Get
	Set(ByVal Value As Short)
		minfQtdDiasTrabInterm = Value
	End Set
End Property


Public Property indMV() As Short
	Get
		indMV = mindMV
	End Get
	Set(ByVal Value As Short)
		mindMV = Value
	End Set
End Property


Public Property idPensaoAlim() As Short
	Get
		idPensaoAlim = midPensaoAlim
	End Get
	Set(ByVal Value As Short)
		midPensaoAlim = Value
	End Set
End Property


''' <summary>
''' First key part; it is concatenated into SQL after the @ marker in its default string form, so
''' its text format reaches oSQL.CR_Traduz as it stands.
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

''' <summary>
''' Key part used by every query in this class, including ExcluiVinc and VerifExistenciaRecAnterior,
''' which ignore the generation date and time.
''' </summary>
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

''' <summary>
''' MontaSet orders by it when listing a whole generation, and Exclui treats 0 as covering all
''' branches.
''' </summary>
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

''' <summary>
''' Last part of the five-part key used by BuscaChave, Salva's update and MontaSet when mTotalSet is
''' False; ExcluiVinc and VerifExistenciaRecAnterior match on it without the generation date and
''' time.
''' </summary>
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

Public Property IndExportacao() As String
	Get
		IndExportacao = mIndExportacao
	End Get
	Set(ByVal Value As String)
		mIndExportacao = Value
	End Set
End Property

''' <summary>
''' A value of S or E marks a row as exported: Exclui and ExcluiVinc skip such rows, and
''' VerifExistenciaRecAnterior looks only at them.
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

''' <summary>
''' MontaSet filters on idEvento only when the global gAbrirSomenteEvento is set and this value is
''' not empty.
''' </summary>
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
''' ExcluiVinc and VerifExistenciaRecAnterior compare the stored column to the global
''' gTipoAmbAtualeSocial, not to this property.
''' </summary>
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

''' <summary>
''' Second sort key when MontaSet lists a whole generation.
''' </summary>
Public Property nomeTrab() As String
	Get
		nomeTrab = mnomeTrab
	End Get
	Set(ByVal Value As String)
		mnomeTrab = Value
	End Set
End Property

Public Property mtvDeslig() As String
	Get
		mtvDeslig = mmtvDeslig
	End Get
	Set(ByVal Value As String)
		mmtvDeslig = Value
	End Set
End Property

Public Property dtDeslig() As Object
	Get
		dtDeslig = mdtDeslig
	End Get
	Set(ByVal Value As Object)
		mdtDeslig = Value
	End Set
End Property

Public Property indPagtoAPI() As String
	Get
		indPagtoAPI = mindPagtoAPI
	End Get
	Set(ByVal Value As String)
		mindPagtoAPI = Value
	End Set
End Property

Public Property dtProjFimAPI() As Object
	Get
		dtProjFimAPI = mdtProjFimAPI
	End Get
	Set(ByVal Value As Object)
		mdtProjFimAPI = Value
	End Set
End Property

''' <summary>
''' Read through oLib.CR_fFormataValor in sMoveDados and written after the # marker by Salva.
''' </summary>
Public Property percAliment() As Double
	Get
		percAliment = mpercAliment
	End Get
	Set(ByVal Value As Double)
		mpercAliment = Value
	End Set
End Property

Public Property nrCertObito() As String
	Get
		nrCertObito = mnrCertObito
	End Get
	Set(ByVal Value As String)
		mnrCertObito = Value
	End Set
End Property

Public Property nrProcTrab() As String
	Get
		nrProcTrab = mnrProcTrab
	End Get
	Set(ByVal Value As String)
		mnrProcTrab = Value
	End Set
End Property

Public Property observacao() As String
	Get
		observacao = mobservacao
	End Get
	Set(ByVal Value As String)
		mobservacao = Value
	End Set
End Property

Public Property cnpjSucessora() As String
	Get
		cnpjSucessora = mcnpjSucessora
	End Get
	Set(ByVal Value As String)
		mcnpjSucessora = Value
	End Set
End Property

Public Property dtFimQuar() As Object
	Get
		dtFimQuar = mdtFimQuar
	End Get
	Set(ByVal Value As Object)
		mdtFimQuar = Value
	End Set
End Property

''' <summary>
''' VerifExistenciaRecAnterior returns this column from the newest exported row.
''' </summary>
Public Property nrReciboRetorno() As String
	Get
		nrReciboRetorno = mnrReciboRetorno
	End Get
	Set(ByVal Value As String)
		mnrReciboRetorno = Value
	End Set
End Property

''' <summary>
''' Stores the caller's connection and resets mTotalSet to True, so any earlier TotalSet = False is
''' lost and must be set again afterwards.
''' </summary>
Public Property BDConexao() As Connection
	Get
		BDConexao = mCnx
	End Get
	Set(ByVal Value As Connection)
		mCnx = New Connection
		mCnx = Value
		mTotalSet = True
	End Set
End Property

''' <summary>
''' Result of the last MontaSet, LeProximo, Salva, Exclui or ExcluiVinc call; BuscaChave and
''' VerifExistenciaRecAnterior report through their return values instead and leave it unchanged.
''' </summary>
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
''' Must be set to something other than -1 before MontaSet, BuscaChave or
''' VerifExistenciaRecAnterior, which otherwise report an error and stop.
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
''' Opens mDset with the rows for the current generation key and loads the first one into the fields
''' through sMoveDados. With mTotalSet False it narrows to one chvIdentificacao; otherwise it
''' returns the whole generation for LeProximo to walk. Retorno ends at 0 when a row was loaded, 1
''' when none matched and 2 on any error.
''' </summary>
Public Sub MontaSet()
	'--- DOCUMENTAÄAO DA ROTINA
	'Objetivo..........:
	'Parametros........:
	'                   |- "": Não recebe parametros
	'Retorno...........:
	'                   |- "": Não retorna parametro
	'Objetos Chamados..:
	'Data..............: 14/07/2021
	'<-------------------------------------------------------------------------->

	Dim lSQL As String

	' Any runtime error jumps to MontaSet_Err, which shows it and sets Retorno to 2.
	On Error GoTo MontaSet_Err

	'--- Não pode prosseguir se não foi passado o objeto de conexão
	If mCnx Is Nothing Then
		Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
		mRetorno = 2
		Exit Sub
	End If
	' -1 is the constructor default, so this stops callers that never assigned BDClasse.
	If mTipoBanco = -1 Then
		Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
		mRetorno = 2
		Exit Sub
	End If

	'--- Libera a consulta anterior
	FechaRecordset(mDset)
	' The previous recordset is closed and released before a new query replaces it, so a repeated
	' MontaSet does not leave the old one open.
	mDset = Nothing

	'--- Monta o objeto de recordset em memória
	mDset = New Recordset

	' Each value follows a marker chosen by its type (@ before dates, $[...] around text, % before
	' integers, # before doubles), and the whole text goes through oSQL.CR_Traduz before
	' execution; the same convention holds in every statement of this class.
	lSQL = "SELECT * FROM ESO_S2299_REMUN"
	lSQL = lSQL & " WHERE "
	lSQL = lSQL & " DataGeracao = @" & mDataGeracao
	lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
	' The global gAbrirSomenteEvento adds an idEvento filter once and is cleared right after; when
	' idEvento is empty the filter is skipped and the flag stays set for the next call.
	If gAbrirSomenteEvento And midEvento <> "" Then
		lSQL = lSQL & " AND Idevento =$[" & midEvento & "]"
		gAbrirSomenteEvento = False
	End If
	' With mTotalSet False the result is limited to one worker key; with True the ordering by
	' NroFilial then nomeTrab fixes the sequence LeProximo will return.
	If mTotalSet = False Then
        lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
    Else
		lSQL = lSQL & " Order By NroFilial, nomeTrab ASC"
	End If

	' When translation fails, the message and the generated text are shown and nothing is
	' executed.
	If oSQL.CR_Traduz(lSQL, False) Then
		mDset = mCnx.Execute(oSQL.CR_SQLGerado)
	Else
		Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
	End If
	' An empty result leaves the fields holding their previous values and only sets Retorno to 1.
	If (mDset.EOF = True) Then
		mRetorno = 1
	Else
		' sMoveDados sets Retorno to 0 after copying, or to 2 if a column read fails.
		Call sMoveDados()
	End If

	Exit Sub

MontaSet_Err:
	Call oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Método: MontaSet", 0)
	mRetorno = 2
	Exit Sub

End Sub


''' <summary>
''' Checks whether a row exists for the full five-part key and records both the answer
''' (mChaveExiste) and the fact that the check ran (mBuscaChave) for Salva. Returns True only when
''' the row exists; a False result can mean absent or failed, which mBuscaChave tells apart.
''' </summary>
Public Function BuscaChave() As Boolean
	'--- DOCUMENTAÄAO DA ROTINA
'Objetivo..........: Buscar no banco um arquivo com a chave especificada
'Parametros........:
'                   |- "": Não recebe parametros
'Retorno...........:
'                   |- "": Não retorna parametro
'Objetos Chamados..: Neste Arquivo
'                    FunçãoBanco
'                    MoveDados
'Data..............: 18/02/1999
'<-------------------------------------------------------------------------->

	Dim lSQL As String

	On Error GoTo BuscaChave_Err

	' Both flags start False, so a guard exit or an error leaves Salva blocked.
	mBuscaChave = False
	BuscaChave = False
	'--- Não pode prosseguir se não foi passado o objeto de conexão
	If mCnx Is Nothing Then
		Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
		Exit Function
	End If
	If mTipoBanco = -1 Then
		Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
		Exit Function
	End If

	lSQL = "SELECT * FROM ESO_S2299_REMUN"
	lSQL = lSQL & " WHERE "
	lSQL = lSQL & " DataGeracao = @" & mDataGeracao
	lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
	' Unlike MontaSet, the key filter here does not depend on mTotalSet.
	lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

	Dim rs As Recordset
	If oSQL.CR_Traduz(lSQL, False) Then
		rs = mCnx.Execute(oSQL.CR_SQLGerado)
	Else
		Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
		Exit Function
	End If
	' Only the presence of a row matters; no field is read from it.
	If rs.EOF Then
		mChaveExiste = False
		BuscaChave = False
	Else
		mChaveExiste = True
		BuscaChave = True
	End If
	mBuscaChave = True

' Reached after success and through Resume after an error, so the temporary recordset is closed on
' both paths; the guard exits before the query return without passing here.
BuscaChave_Fim:
	FechaRecordset(rs)
	rs = Nothing
	Exit Function

BuscaChave_Err:
	Call oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Método: BuscaChave", 0)
	mBuscaChave = False
	BuscaChave = False
	Resume BuscaChave_Fim

End Function


''' <summary>
''' Writes the fields to ESO_S2299_REMUN using the result of the last BuscaChave: pModo 1 inserts
''' and needs the key to be absent, and any other value updates and needs the key to exist.
''' Mismatches are shown as errors and set Retorno to 2; a completed statement sets Retorno to 0.
''' </summary>
Public Sub Salva(ByVal pModo As Short)
'--- DOCUMENTAÄAO DA ROTINA
'Objetivo..........: Altera um arquivo no banco.
'Parametros........:
'                   |- 1: Inclusao
'                   |- 2: Alteracao
'Retorno...........:
'                   |- "": Não retorna parametro
'Objetos Chamados..: Neste Arquivo
'                    FunçãoBanco
'                    MontaSet
'Data..............: 18/02/1999
'<-------------------------------------------------------------------------->

	Dim lSQL As String
	Dim lNovoReg As Short

	On Error GoTo Salva_Err

	'--- Valida o modo de operação
	If mBuscaChave = False Then
		' Without a completed BuscaChave, mChaveExiste holds no answer for the current key, so the
		' write is refused.
		Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
		mRetorno = 2
		Exit Sub
	End If
	' Example: BuscaChave found no row and pModo is 1, so lNovoReg becomes 1 and an INSERT is
	' built; BuscaChave found the row and pModo is 2, so lNovoReg becomes 0 and an UPDATE is
	' built. The two crossed cases report an error instead.
	If mChaveExiste = False Then
		If pModo = 1 Then
			lNovoReg = 1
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
			lNovoReg = 0
		End If
	End If

' Retry target: after an error the handler can jump back here to rebuild and run the same
' statement with the current field values.
Salva_Grava:
	If lNovoReg = 1 Then
        'monta Sql para insercao
        lSQL = "INSERT INTO ESO_S2299_REMUN("
        ' The column list and the VALUES list below must keep the same order and count; adding a
        ' column means adding it in both places and in the UPDATE branch.
        lSQL = lSQL & "DataGeracao,"
        lSQL = lSQL & "HoraGeracao,"
        lSQL = lSQL & "CodEmpresa,"
        lSQL = lSQL & "Competencia,"
        lSQL = lSQL & "NroFilial,"
        lSQL = lSQL & "cpfTrab,"
        lSQL = lSQL & "nisTrab,"
        lSQL = lSQL & "CodPessoa,"
        lSQL = lSQL & "chvIdentificacao,"
        lSQL = lSQL & "matricula,"
        lSQL = lSQL & "ESTipoCategoria,"
        lSQL = lSQL & "ESTipoVinculo,"
        lSQL = lSQL & "IndExportacao,"
        lSQL = lSQL & "Exportado,"
        lSQL = lSQL & "Evento,"
        lSQL = lSQL & "idEvento,"
        lSQL = lSQL & "indRetificacao,"
        lSQL = lSQL & "nrRecibo,"
        lSQL = lSQL & "tpAmb,"
        lSQL = lSQL & "procEmi,"
        lSQL = lSQL & "verProc,"
        lSQL = lSQL & "tpInscricao,"
        lSQL = lSQL & "nrInscricao,"
        lSQL = lSQL & "nomeTrab,"
        lSQL = lSQL & "indMV,"
        lSQL = lSQL & "mtvDeslig,"
        lSQL = lSQL & "dtDeslig,"
        lSQL = lSQL & "indPagtoAPI,"
        lSQL = lSQL & "dtProjFimAPI,"
        lSQL = lSQL & "idPensaoAlim,"
        lSQL = lSQL & "percAliment,"
        lSQL = lSQL & "vrPensaoAlim,"
        lSQL = lSQL & "nrCertObito,"
        lSQL = lSQL & "nrProcTrab,"
        lSQL = lSQL & "idCumprParc,"
        lSQL = lSQL & "cpfSubstitutoTransf,"
        lSQL = lSQL & "dtNasctoTransf,"
        lSQL = lSQL & "observacao,"
        lSQL = lSQL & "Observacao0,"
        lSQL = lSQL & "Observacao1,"
        lSQL = lSQL & "Observacao2,"
        lSQL = lSQL & "Observacao3,"
        lSQL = lSQL & "Observacao4,"
        lSQL = lSQL & "Observacao5,"
        lSQL = lSQL & "Observacao6,"
        lSQL = lSQL & "Observacao7,"
        lSQL = lSQL & "Observacao8,"
        lSQL = lSQL & "Observacao9,"
        lSQL = lSQL & "cnpjSucessora,"
        lSQL = lSQL & "dtFimQuar,"
        lSQL = lSQL & "idConsig,"
        lSQL = lSQL & "insConsig,"
        lSQL = lSQL & "nrContr,"
        lSQL = lSQL & "insConsig0,"
        lSQL = lSQL & "nrContr0,"
        lSQL = lSQL & "insConsig1,"
        lSQL = lSQL & "nrContr1,"
        lSQL = lSQL & "insConsig2,"
        lSQL = lSQL & "nrContr2,"
        lSQL = lSQL & "insConsig3,"
        lSQL = lSQL & "nrContr3,"
        lSQL = lSQL & "insConsig4,"
        lSQL = lSQL & "nrContr4,"
        lSQL = lSQL & "insConsig5,"
        lSQL = lSQL & "nrContr5,"
        lSQL = lSQL & "insConsig6,"
        lSQL = lSQL & "nrContr6,"
        lSQL = lSQL & "insConsig7,"
        lSQL = lSQL & "nrContr7,"
        lSQL = lSQL & "infQtdDiasTrabInterm,"
        lSQL = lSQL & "nrReciboRetorno)"
        lSQL = lSQL & " VALUES ("
		' On insert, a date is written as NULL when its trimmed text is empty, which covers both
		' the "" that sMoveDados leaves for a NULL column and an Object never assigned.
		If Trim(mDataGeracao) = "" Then
			lSQL = lSQL & "NULL,"
		Else
			lSQL = lSQL & "@" & mDataGeracao & ","
		End If
		lSQL = lSQL & "$[" & mHoraGeracao & "],"
		lSQL = lSQL & "$[" & mCodEmpresa & "],"
		lSQL = lSQL & "%" & CStr(mCompetencia) & ","
		lSQL = lSQL & "%" & CStr(mNroFilial) & ","
		lSQL = lSQL & "$[" & mcpfTrab & "],"
		lSQL = lSQL & "$[" & mnisTrab & "],"
		lSQL = lSQL & "%" & CStr(mCodPessoa) & ","
		lSQL = lSQL & "$[" & mchvIdentificacao & "],"
		lSQL = lSQL & "$[" & mmatricula & "],"
		lSQL = lSQL & "%" & CStr(mESTipoCategoria) & ","
		lSQL = lSQL & "%" & CStr(mESTipoVinculo) & ","
		lSQL = lSQL & "$[" & mIndExportacao & "],"
		lSQL = lSQL & "$[" & mExportado & "],"
		lSQL = lSQL & "$[" & mEvento & "],"
		lSQL = lSQL & "$[" & midEvento & "],"
		lSQL = lSQL & "%" & CStr(mindRetificacao) & ","
		lSQL = lSQL & "$[" & mnrRecibo & "],"
		lSQL = lSQL & "%" & CStr(mtpAmb) & ","
		lSQL = lSQL & "%" & CStr(mprocEmi) & ","
		lSQL = lSQL & "$[" & mverProc & "],"
		lSQL = lSQL & "%" & CStr(mtpInscricao) & ","
		lSQL = lSQL & "$[" & mnrInscricao & "],"
		lSQL = lSQL & "$[" & mnomeTrab & "],"
		lSQL = lSQL & "%" & CStr(mindMV) & ","
		lSQL = lSQL & "$[" & mmtvDeslig & "],"
		If Trim(mdtDeslig) = "" Then
			lSQL = lSQL & "NULL,"
		Else
			lSQL = lSQL & "@" & mdtDeslig & ","
		End If
		lSQL = lSQL & "$[" & mindPagtoAPI & "],"
		If Trim(mdtProjFimAPI) = "" Then
			lSQL = lSQL & "NULL,"
		Else
			lSQL = lSQL & "@" & mdtProjFimAPI & ","
		End If
		lSQL = lSQL & "%" & CStr(midPensaoAlim) & ","
		lSQL = lSQL & "#" & mpercAliment & ","
		lSQL = lSQL & "#" & CStr(mvrPensaoAlim) & ","
		lSQL = lSQL & "$[" & mnrCertObito & "],"
		lSQL = lSQL & "$[" & mnrProcTrab & "],"
		lSQL = lSQL & "%" & CStr(midCumprParc) & ","
		lSQL = lSQL & "$[" & mcpfSubstitutoTransf & "],"
		If Trim(mdtNasctoTransf) = "" Then
			lSQL = lSQL & "NULL,"
		Else
			lSQL = lSQL & "@" & dtNasctoTransf & ","
		End If
		' The observation is cut into eleven 250-character slices: Left takes characters 1-250 and
		' each Mid starts 250 further on, up to 2501-2750. Example: a 600-character text fills
		' observacao with 1-250, Observacao0 with 251-500 and Observacao1 with 501-600, and the
		' remaining columns get empty strings; text past 2750 characters is not stored.
		lSQL = lSQL & "$[" & VB.Left(mobservacao, 250) & "],"
		lSQL = lSQL & "$[" & Mid(mobservacao, 251, 250) & "],"
		lSQL = lSQL & "$[" & Mid(mobservacao, 501, 250) & "],"
		lSQL = lSQL & "$[" & Mid(mobservacao, 751, 250) & "],"
		lSQL = lSQL & "$[" & Mid(mobservacao, 1001, 250) & "],"
		lSQL = lSQL & "$[" & Mid(mobservacao, 1251, 250) & "],"
		lSQL = lSQL & "$[" & Mid(mobservacao, 1501, 250) & "],"
		lSQL = lSQL & "$[" & Mid(mobservacao, 1751, 250) & "],"
		lSQL = lSQL & "$[" & Mid(mobservacao, 2001, 250) & "],"
		lSQL = lSQL & "$[" & Mid(mobservacao, 2251, 250) & "],"
		lSQL = lSQL & "$[" & Mid(mobservacao, 2501, 250) & "],"
		lSQL = lSQL & "$[" & mcnpjSucessora & "],"
		If Trim(mdtFimQuar) = "" Then
			lSQL = lSQL & "NULL,"
		Else
			lSQL = lSQL & "@" & mdtFimQuar & ","
		End If
		lSQL = lSQL & "$[" & midConsig & "],"
		lSQL = lSQL & "$[" & minsConsig & "],"
		lSQL = lSQL & "$[" & mnrContr & "],"
		lSQL = lSQL & "$[" & minsConsig0 & "],"
		lSQL = lSQL & "$[" & mnrContr0 & "],"
		lSQL = lSQL & "$[" & minsConsig1 & "],"
		lSQL = lSQL & "$[" & mnrContr1 & "],"
		lSQL = lSQL & "$[" & minsConsig2 & "],"
		lSQL = lSQL & "$[" & mnrContr2 & "],"
		lSQL = lSQL & "$[" & minsConsig3 & "],"
		lSQL = lSQL & "$[" & mnrContr3 & "],"
		lSQL = lSQL & "$[" & minsConsig4 & "],"
		lSQL = lSQL & "$[" & mnrContr4 & "],"
		lSQL = lSQL & "$[" & minsConsig5 & "],"
		lSQL = lSQL & "$[" & mnrContr5 & "],"
		lSQL = lSQL & "$[" & minsConsig6 & "],"
		lSQL = lSQL & "$[" & mnrContr6 & "],"
		lSQL = lSQL & "$[" & minsConsig7 & "],"
		lSQL = lSQL & "$[" & mnrContr7 & "],"
		lSQL = lSQL & "%" & CStr(minfQtdDiasTrabInterm) & ","
		lSQL = lSQL & "$[" & mnrReciboRetorno & "])"
    Else
        'monta Sql para update campo a campo
        lSQL = "UPDATE ESO_S2299_REMUN SET "
        ' The update rewrites every non-key column; the five key columns appear only in the WHERE
        ' clause, so a key property cannot be changed through Salva.
        lSQL = lSQL & "NroFilial = %" & CStr(mNroFilial) & ","
        lSQL = lSQL & "cpfTrab =$[" & mcpfTrab & "],"
        lSQL = lSQL & "nisTrab =$[" & mnisTrab & "],"
        lSQL = lSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
        lSQL = lSQL & "matricula =$[" & mmatricula & "],"
        lSQL = lSQL & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
        lSQL = lSQL & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
        lSQL = lSQL & "IndExportacao =$[" & mIndExportacao & "],"
        lSQL = lSQL & "Exportado =$[" & mExportado & "],"
        lSQL = lSQL & "Evento =$[" & mEvento & "],"
        lSQL = lSQL & "idEvento =$[" & midEvento & "],"
        lSQL = lSQL & "indRetificacao = %" & CStr(mindRetificacao) & ","
        lSQL = lSQL & "nrRecibo =$[" & mnrRecibo & "],"
        lSQL = lSQL & "tpAmb = %" & CStr(mtpAmb) & ","
        lSQL = lSQL & "procEmi = %" & CStr(mprocEmi) & ","
        lSQL = lSQL & "verProc =$[" & mverProc & "],"
        lSQL = lSQL & "tpInscricao = %" & CStr(mtpInscricao) & ","
        lSQL = lSQL & "nrInscricao =$[" & mnrInscricao & "],"
        lSQL = lSQL & "nomeTrab =$[" & mnomeTrab & "],"
        lSQL = lSQL & "indMV = %" & CStr(mindMV) & ","
        lSQL = lSQL & "mtvDeslig =$[" & mmtvDeslig & "],"
        ' On update, a date is written as NULL whenever IsDate6 rejects it, rather than by the
        ' empty-text test used on insert.
        If Not IsDate6(mdtDeslig) Then
            lSQL = lSQL & "dtDeslig = NULL,"
        Else
            lSQL = lSQL & "dtDeslig = @" & mdtDeslig & ","
        End If
        lSQL = lSQL & "indPagtoAPI =$[" & mindPagtoAPI & "],"
        If Not IsDate6(mdtProjFimAPI) Then
            lSQL = lSQL & "dtProjFimAPI = NULL,"
        Else
            lSQL = lSQL & "dtProjFimAPI = @" & mdtProjFimAPI & ","
        End If
        lSQL = lSQL & "idPensaoAlim = %" & CStr(midPensaoAlim) & ","
        lSQL = lSQL & "percAliment = #" & CStr(mpercAliment) & ","
        lSQL = lSQL & "vrPensaoAlim = #" & CStr(mvrPensaoAlim) & ","
        lSQL = lSQL & "nrCertObito =$[" & mnrCertObito & "],"
        lSQL = lSQL & "nrProcTrab =$[" & mnrProcTrab & "],"
        lSQL = lSQL & "idCumprParc = %" & CStr(midCumprParc) & ","
        lSQL = lSQL & "cpfSubstitutoTransf =$[" & mcpfSubstitutoTransf & "],"
        If Not IsDate6(mdtNasctoTransf) Then
            lSQL = lSQL & "dtNasctoTransf = NULL,"
        Else
            lSQL = lSQL & "dtNasctoTransf = @" & mdtNasctoTransf & ","
        End If
        ' Same 250-character slicing as the insert, so a shorter text sets the later observation
        ' columns to empty strings.
        lSQL = lSQL & "observacao =$[" & VB.Left(mobservacao,250) & "],"
        lSQL = lSQL & "observacao0 =$[" & Mid(mobservacao, 251, 250) & "],"
        lSQL = lSQL & "observacao1 =$[" & Mid(mobservacao, 501, 250) & "],"
        lSQL = lSQL & "observacao2 =$[" & Mid(mobservacao, 751, 250) & "],"
        lSQL = lSQL & "observacao3 =$[" & Mid(mobservacao, 1001, 250) & "],"
        lSQL = lSQL & "observacao4 =$[" & Mid(mobservacao, 1251, 250) & "],"
        lSQL = lSQL & "observacao5 =$[" & Mid(mobservacao, 1501, 250) & "],"
        lSQL = lSQL & "observacao6 =$[" & Mid(mobservacao, 1751, 250) & "],"
        lSQL = lSQL & "observacao7 =$[" & Mid(mobservacao, 2001, 250) & "],"
        lSQL = lSQL & "observacao8 =$[" & Mid(mobservacao, 2251, 250) & "],"
        lSQL = lSQL & "observacao9 =$[" & Mid(mobservacao, 2501, 250) & "],"
        lSQL = lSQL & "cnpjSucessora =$[" & mcnpjSucessora & "],"
        If Not IsDate6(mdtFimQuar) Then
            lSQL = lSQL & "dtFimQuar = NULL,"
        Else
            lSQL = lSQL & "dtFimQuar = @" & mdtFimQuar & ","
        End If
        lSQL = lSQL & "idConsig =$[" & midConsig & "],"
        lSQL = lSQL & "insConsig =$[" & minsConsig & "],"
        lSQL = lSQL & "nrContr =$[" & mnrContr & "],"
        lSQL = lSQL & "insConsig0 =$[" & minsConsig0 & "],"
        lSQL = lSQL & "nrContr0 =$[" & mnrContr0 & "],"
        lSQL = lSQL & "insConsig1 =$[" & minsConsig1 & "],"
        lSQL = lSQL & "nrContr1 =$[" & mnrContr1 & "],"
        lSQL = lSQL & "insConsig2 =$[" & minsConsig2 & "],"
        lSQL = lSQL & "nrContr2 =$[" & mnrContr2 & "],"
        lSQL = lSQL & "insConsig3 =$[" & minsConsig3 & "],"
        lSQL = lSQL & "nrContr3 =$[" & mnrContr3 & "],"
        lSQL = lSQL & "insConsig4 =$[" & minsConsig4 & "],"
        lSQL = lSQL & "nrContr4 =$[" & mnrContr4 & "],"
        lSQL = lSQL & "insConsig5 =$[" & minsConsig5 & "],"
        lSQL = lSQL & "nrContr5 =$[" & mnrContr5 & "],"
        lSQL = lSQL & "insConsig6 =$[" & minsConsig6 & "],"
        lSQL = lSQL & "nrContr6 =$[" & mnrContr6 & "],"
        lSQL = lSQL & "insConsig7 =$[" & minsConsig7 & "],"
        lSQL = lSQL & "nrContr7 =$[" & mnrContr7 & "],"
        lSQL = lSQL & "infQtdDiasTrabInterm = %" & CStr(minfQtdDiasTrabInterm) & ","
        lSQL = lSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
        ' The WHERE clause repeats BuscaChave's five-part key, so the row updated is the one whose
        ' existence was checked, provided the key fields were not changed in between.
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
        lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
    End If

	' Execution errors go to Salva_Err and may be retried; a translation failure is shown here and
	' ends the call without a retry.
	If oSQL.CR_Traduz(lSQL, False) Then
		mCnx.Execute(oSQL.CR_SQLGerado, , -1)
	Else
		Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
		mRetorno = 2
		Exit Sub
	End If

	mRetorno = 0

Salva_Fim:
	Exit Sub

Salva_Err:
	' CR_ExibeErros returns the user's choice; vbRetry jumps back to Salva_Grava to try the write
	' again, and any other answer ends with Retorno 2.
	Select Case oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Método: Salva", 0)
		Case vbRetry
			Resume Salva_Grava
		Case Else
			mRetorno = 2
			Resume Salva_Fim
	End Select

End Sub

''' <summary>
''' Read through oLib.CR_fFormataValor by sMoveDados and written as a Double after the # marker by
''' Salva.
''' </summary>
Public Property vrPensaoAlim() As Double
	Get
		vrPensaoAlim = mvrPensaoAlim
	End Get
	Set(ByVal Value As Double)
		mvrPensaoAlim = Value
	End Set
End Property

Public Property idCumprParc() As Short
	Get
		idCumprParc = midCumprParc
	End Get
	Set(ByVal Value As Short)
		midCumprParc = Value
	End Set
End Property

''' <summary>
''' Copies the current row of mDset into the fields, turning each NULL column into an empty string
''' for text and date fields or 0 for numbers. Sets Retorno to 0 when done, 1 when there is no
''' current row and 2 when a column read fails; in that last case, fields read before the failure
''' keep their new values.
''' </summary>
Private Sub sMoveDados()
	'--- DOCUMENTAÄAO DA ROTINA
'Objetivo..........: Mover os dados da objeto de recordset para as property.
'Parametros........:
'                   |- "": Não recebe parametros
'Retorno...........:
'                   |- "": Não retorna parametro
'Objetos Chamados..: Neste Módulo
'                    FunçãoBanco
'                    MontaSet
'Data..............: 18/02/1999
'<-------------------------------------------------------------------------->
	On Error GoTo MoveDados_Err

	' MontaSet and LeProximo check EOF before calling, but the routine guards both conditions
	' itself as well.
	If mDset Is Nothing Then
		mRetorno = 1
		Exit Sub
	End If
	If mDset.EOF Then
		mRetorno = 1
		Exit Sub
	End If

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
	If IsNull6(mDset.Fields("Competencia").Value) Then
		mCompetencia = 0
	Else
		mCompetencia = mDset.Fields("Competencia").Value
	End If
	If IsNull6(mDset.Fields("NroFilial").Value) Then
		mNroFilial = 0
	Else
		mNroFilial = mDset.Fields("NroFilial").Value
	End If
	If IsNull6(mDset.Fields("cpfTrab").Value) Then
		mcpfTrab = ""
	Else
		mcpfTrab = mDset.Fields("cpfTrab").Value
	End If
	If IsNull6(mDset.Fields("nisTrab").Value) Then
		mnisTrab = ""
	Else
		mnisTrab = mDset.Fields("nisTrab").Value
	End If
	If IsNull6(mDset.Fields("CodPessoa").Value) Then
		mCodPessoa = 0
	Else
		mCodPessoa = mDset.Fields("CodPessoa").Value
	End If
	If IsNull6(mDset.Fields("chvIdentificacao").Value) Then
		mchvIdentificacao = ""
	Else
		mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
	End If
	If IsNull6(mDset.Fields("matricula").Value) Then
		mmatricula = ""
	Else
		mmatricula = mDset.Fields("matricula").Value
	End If
	If IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
		mESTipoCategoria = 0
	Else
		mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
	End If
	If IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
		mESTipoVinculo = 0
	Else
		mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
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
	If IsNull6(mDset.Fields("idEvento").Value) Then
		midEvento = ""
	Else
		midEvento = mDset.Fields("idEvento").Value
	End If
	If IsNull6(mDset.Fields("indRetificacao").Value) Then
		mindRetificacao = 0
	Else
		mindRetificacao = mDset.Fields("indRetificacao").Value
	End If
	If IsNull6(mDset.Fields("nrRecibo").Value) Then
		mnrRecibo = ""
	Else
		mnrRecibo = mDset.Fields("nrRecibo").Value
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
	If IsNull6(mDset.Fields("nomeTrab").Value) Then
		mnomeTrab = ""
	Else
		mnomeTrab = mDset.Fields("nomeTrab").Value
	End If
	If IsNull6(mDset.Fields("indMV").Value) Then
		mindMV = 0
	Else
		mindMV = mDset.Fields("indMV").Value
	End If
	If IsNull6(mDset.Fields("mtvDeslig").Value) Then
		mmtvDeslig = ""
	Else
		mmtvDeslig = mDset.Fields("mtvDeslig").Value
	End If
	If IsNull6(mDset.Fields("dtDeslig").Value) Then
		' Date columns come back as "" when NULL, which Salva's insert writes back as NULL.
		mdtDeslig = ""
	Else
		mdtDeslig = mDset.Fields("dtDeslig").Value
	End If
	If IsNull6(mDset.Fields("indPagtoAPI").Value) Then
		mindPagtoAPI = ""
	Else
		mindPagtoAPI = mDset.Fields("indPagtoAPI").Value
	End If
	If IsNull6(mDset.Fields("dtProjFimAPI").Value) Then
		mdtProjFimAPI = ""
	Else
		mdtProjFimAPI = mDset.Fields("dtProjFimAPI").Value
	End If
	If IsNull6(mDset.Fields("idPensaoAlim").Value) Then
		midPensaoAlim = 0
	Else
		midPensaoAlim = mDset.Fields("idPensaoAlim").Value
	End If
	If IsNull6(mDset.Fields("percAliment").Value) Then
		mpercAliment = 0
	Else
		' The numeric value goes through oLib.CR_fFormataValor before being stored in the Double
		' field.
		mpercAliment = oLib.CR_fFormataValor(mDset.Fields("percAliment").Value)
	End If
    If IsNull6(mDset.Fields("vrPensaoAlim").Value) Then
        mvrPensaoAlim = 0
   Else
        mvrPensaoAlim = oLib.CR_fFormataValor(mDset.Fields("vrPensaoAlim").Value)
   End If
    If IsNull6(mDset.Fields("nrCertObito").Value) Then
        mnrCertObito = ""
    Else
        mnrCertObito = mDset.Fields("nrCertObito").Value
    End If
    If IsNull6(mDset.Fields("nrProcTrab").Value) Then
		mnrProcTrab = ""
	Else
		mnrProcTrab = mDset.Fields("nrProcTrab").Value
	End If
    If IsNull6(mDset.Fields("idCumprParc").Value) Then
        midCumprParc = 0
   Else
        midCumprParc = mDset.Fields("idCumprParc").Value
   End If
    If IsNull6(mDset.Fields("cpfSubstitutoTransf").Value) Then
        mcpfSubstitutoTransf = ""
   Else
        mcpfSubstitutoTransf = mDset.Fields("cpfSubstitutoTransf").Value
   End If
    If IsNull6(mDset.Fields("dtNasctoTransf").Value) Then
        mdtNasctoTransf = ""
   Else
        mdtNasctoTransf = mDset.Fields("dtNasctoTransf").Value
   End If
    ' Only the first observation column decides the NULL case; when it holds a value, all eleven
    ' columns are concatenated in order to rebuild the text Salva split into 250-character slices.
    If IsNull6(mDset.Fields("Observacao").Value) Then
		mobservacao = ""
	Else
		mobservacao = mDset.Fields("Observacao").Value & "" & mDset.Fields("Observacao0").Value & "" & mDset.Fields("Observacao1").Value & "" & mDset.Fields("Observacao2").Value & "" & mDset.Fields("Observacao3").Value & "" & mDset.Fields("Observacao4").Value & "" & mDset.Fields("Observacao5").Value & "" & mDset.Fields("Observacao6").Value & "" & mDset.Fields("Observacao7").Value & "" & mDset.Fields("Observacao8").Value & "" & mDset.Fields("Observacao9").Value
	End If
    If IsNull6(mDset.Fields("cnpjSucessora").Value) Then
        mcnpjSucessora = ""
   Else
        mcnpjSucessora = mDset.Fields("cnpjSucessora").Value
   End If
    If IsNull6(mDset.Fields("dtFimQuar").Value) Then
        mdtFimQuar = ""
   Else
        mdtFimQuar = mDset.Fields("dtFimQuar").Value
   End If
    If IsNull6(mDset.Fields("idConsig").Value) Then
        midConsig = ""
   Else
        midConsig = mDset.Fields("idConsig").Value
   End If
    If IsNull6(mDset.Fields("insConsig").Value) Then
		minsConsig = ""
	Else
		minsConsig = mDset.Fields("insConsig").Value
	End If
    If IsNull6(mDset.Fields("nrContr").Value) Then
		mnrContr = ""
	Else
		mnrContr = mDset.Fields("nrContr").Value
	End If
    If IsNull6(mDset.Fields("insConsig0").Value) Then
		minsConsig0 = ""
	Else
		minsConsig0 = mDset.Fields("insConsig0").Value
	End If
    If IsNull6(mDset.Fields("nrContr0").Value) Then
		mnrContr0 = ""
	Else
		mnrContr0 = mDset.Fields("nrContr0").Value
	End If
    If IsNull6(mDset.Fields("insConsig1").Value) Then
		minsConsig1 = ""
	Else
		minsConsig1 = mDset.Fields("insConsig1").Value
	End If
    If IsNull6(mDset.Fields("nrContr1").Value) Then
		mnrContr1 = ""
	Else
		mnrContr1 = mDset.Fields("nrContr1").Value
	End If
    If IsNull6(mDset.Fields("insConsig2").Value) Then
		minsConsig2 = ""
	Else
		minsConsig2 = mDset.Fields("insConsig2").Value
	End If
    If IsNull6(mDset.Fields("nrContr2").Value) Then
		mnrContr2 = ""
	Else
		mnrContr2 = mDset.Fields("nrContr2").Value
	End If
    If IsNull6(mDset.Fields("insConsig3").Value) Then
		minsConsig3 = ""
	Else
		minsConsig3 = mDset.Fields("insConsig3").Value
	End If
    If IsNull6(mDset.Fields("nrContr3").Value) Then
		mnrContr3 = ""
	Else
		mnrContr3 = mDset.Fields("nrContr3").Value
	End If
    If IsNull6(mDset.Fields("insConsig4").Value) Then
		minsConsig4 = ""
	Else
		minsConsig4 = mDset.Fields("insConsig4").Value
	End If
    If IsNull6(mDset.Fields("nrContr4").Value) Then
		mnrContr4 = ""
	Else
		mnrContr4 = mDset.Fields("nrContr4").Value
	End If
    If IsNull6(mDset.Fields("insConsig5").Value) Then
		minsConsig5 = ""
	Else
		minsConsig5 = mDset.Fields("insConsig5").Value
	End If
    If IsNull6(mDset.Fields("nrContr5").Value) Then
		mnrContr5 = ""
	Else
		mnrContr5 = mDset.Fields("nrContr5").Value
	End If
    If IsNull6(mDset.Fields("insConsig6").Value) Then
		minsConsig6 = ""
	Else
		minsConsig6 = mDset.Fields("insConsig6").Value
	End If
    If IsNull6(mDset.Fields("nrContr6").Value) Then
		mnrContr6 = ""
	Else
		mnrContr6 = mDset.Fields("nrContr6").Value
	End If
    If IsNull6(mDset.Fields("insConsig7").Value) Then
		minsConsig7 = ""
	Else
		minsConsig7 = mDset.Fields("insConsig7").Value
	End If
    If IsNull6(mDset.Fields("nrContr7").Value) Then
		mnrContr7 = ""
	Else
		mnrContr7 = mDset.Fields("nrContr7").Value
	End If
    If IsNull6(mDset.Fields("infQtdDiasTrabInterm").Value) Then
        minfQtdDiasTrabInterm = 0
    Else
        minfQtdDiasTrabInterm = mDset.Fields("infQtdDiasTrabInterm").Value
    End If
    If IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
        mnrReciboRetorno = ""
    Else
        mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
    End If
    ' Reached only when every column was read without error.
    mRetorno = 0

	Exit Sub

MoveDados_Err:
	Call oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Método: MoveDados", 0)
	mRetorno = 2
	Exit Sub

End Sub

''' <summary>
''' Looks for the newest exported row of the same company, competence and worker key in the current
''' environment. When that newest row is marked S, it returns True and passes its nrReciboRetorno
''' back through pnrReciboRetorno. Any other outcome returns False with an empty receipt, except the
''' two guard exits, which return before the parameter is cleared.
''' </summary>
Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
	Dim lSQL As String

	On Error GoTo VerifExistenciaRecAnteerior_Err

	'--- Não pode prosseguir se não foi passado o objeto de conexão
	If mCnx Is Nothing Then
		Call oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
		Exit Function
	End If
	If mTipoBanco = -1 Then
		Call oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
		Exit Function
	End If

    ' Cleared before the query, so a False result caused by an error also leaves an empty receipt.
    pnrReciboRetorno = ""
    lSQL = "SELECT * FROM ESO_S2299_REMUN"
	lSQL = lSQL & " WHERE "
	lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
	lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
	lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	' Rows are chosen across all generation dates and times; only rows with Exportado S or E and a
	' non-NULL receipt qualify, and tpAmb must equal the global gTipoAmbAtualeSocial.
	lSQL = lSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
	lSQL = lSQL & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
	lSQL = lSQL & " AND nrReciboRetorno Is not Null"
    ' The extra inequality on nrReciboRetorno is added for every database type except 1.
    If mTipoBanco <> 1 Then
        lSQL = lSQL & " AND nrReciboRetorno <> $[@@] "
    End If
    ' Newest generation first, so the first row is the latest exported one.
    lSQL = lSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

	Dim rs As Recordset
    If oSQL.CR_Traduz(lSQL, False) Then
		rs = mCnx.Execute(oSQL.CR_SQLGerado)
	Else
		Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
		Exit Function
	End If

	If Not rs.EOF Then
		' Only the first row is examined. Example: if the newest row is E and an older one is S,
		' the result is False and the older receipt is not returned.
		If rs.Fields("Exportado").Value = "S" Then
			' Prefixing "" converts the field value to a string.
			pnrReciboRetorno = "" & rs.Fields("nrReciboRetorno").Value
			VerifExistenciaRecAnterior = True
		Else
			pnrReciboRetorno = ""
			VerifExistenciaRecAnterior = False
		End If
	Else
		pnrReciboRetorno = ""
		VerifExistenciaRecAnterior = False
	End If

VerifExistenciaRecAnteerior_Fim:
	FechaRecordset(rs)
	rs = Nothing
	Exit Function

VerifExistenciaRecAnteerior_Err:
	Call oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
	VerifExistenciaRecAnterior = False
    Resume VerifExistenciaRecAnteerior_Fim

End Function

''' <summary>
''' Deletes every non-exported row of the current company, competence and worker key in the current
''' environment, whatever its generation date and time, together with rows sharing each generation
''' key in eight related ESO_S2299_REMUN_* tables. Retorno is 0 when all selected rows were
''' processed and 2 on the first failure, which stops the loop and leaves earlier deletions in
''' place.
''' </summary>
Public Sub ExcluiVinc()

	Dim lSQL As String

	On Error GoTo ExcluiVinc_Err

	'--- monta SQL com condicao para pesquisa
	lSQL = "SELECT * FROM ESO_S2299_REMUN"
	lSQL = lSQL & " WHERE "
	lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
	lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
	lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	' Exportado NULL or any value other than S and E counts as not exported; exported rows are
	' kept.
	lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
	lSQL = lSQL & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)

	'--- traduz Sql
	Dim rs As Recordset
	If oSQL.CR_Traduz(lSQL, False) Then
		rs = mCnx.Execute(oSQL.CR_SQLGerado)
	Else
		Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
		mRetorno = 2
		Exit Sub
	End If

	'--- apaga todos os que foram selecionados
	Do While rs.EOF = False

		' Each DELETE takes the generation date, time, company and competence from the selected
		' row but the worker key from mchvIdentificacao, which the selection already matched.
		lSQL = "DELETE FROM ESO_S2299_REMUN"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
        lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
        lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        ' A translation failure jumps to ExcluiVinc_Fim, which closes the selection recordset
        ' without reaching the Retorno 0 after the loop.
        If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo ExcluiVinc_Fim
		End If

		' The related tables are cleared with the same five-part key, one statement per table, in
		' the order written.
		lSQL = "DELETE FROM ESO_S2299_REMUN_PROC_JUDICIAL"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo ExcluiVinc_Fim
		End If

		lSQL = "DELETE FROM ESO_S2299_REMUN_REC"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo ExcluiVinc_Fim
		End If

		lSQL = "DELETE FROM ESO_S2299_REMUN_REC_ITENS"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo ExcluiVinc_Fim
		End If

		lSQL = "DELETE FROM ESO_S2299_REMUN_OUTR_REM_MV"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo ExcluiVinc_Fim
		End If

		lSQL = "DELETE FROM ESO_S2299_REMUN_REC_PA"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo ExcluiVinc_Fim
		End If

		lSQL = "DELETE FROM ESO_S2299_REMUN_REC_ITENS_PA"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo ExcluiVinc_Fim
		End If

		lSQL = "DELETE FROM ESO_S2299_REMUN_REC_PLSAUOP"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo ExcluiVinc_Fim
		End If

		lSQL = "DELETE FROM ESO_S2299_REMUN_REC_PLSAUOPDP"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo ExcluiVinc_Fim
		End If

		' Moves to the next selected generation, so the nine deletions run once per selected row.
		rs.MoveNext()
	Loop
	mRetorno = 0

ExcluiVinc_Fim:
	FechaRecordset(rs)
	rs = Nothing
	Exit Sub

ExcluiVinc_Err:
	' Errors in any statement show the message, set Retorno to 2 and resume at the cleanup, so the
	' recordset is still closed.
	Call oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Método: ExcluiVinc", 0)
	mRetorno = 2
	Resume ExcluiVinc_Fim


End Sub

''' <summary>
''' Deletes non-exported rows of the current generation date, time, company and competence, with
''' their rows in three related tables. The main ESO_S2299_REMUN row is deleted as well as the rows
''' in ESO_S2299_REMUN_PROC_JUDICIAL, ESO_S2299_REMUN_REC and ESO_S2299_REMUN_REC_ITENS.
''' </summary>
Public Sub Exclui()
	'--- DOCUMENTAÄAO DA ROTINA
'Objetivo..........: Excluir arquivos apenas as tabelas auxiliares. A auxiliar principal
'                    deve ser tratada pela owner
'Parametros........:
'                   |- "": Não recebe parametros
'Retorno...........:
'                   |- "": Não retorna parametro
'Objetos Chamados..: Neste Arquivo
'                    FunçãoBanco
'Data..............: 18/02/1999
'<-------------------------------------------------------------------------->

	Dim lSQL As String
	
	On Error GoTo Exclui_Err
	
	'-- se o id do evento estiver preenchido, significa que foi montado um arquivo de totalização
	'   nestes casos, se o evento não estiver finalizado, então as informações de totalização
	'   devem ser apagadas
	'--- monta SQL com condicao para pesquisa
	lSQL = "SELECT * FROM ESO_S2299_REMUN"
	lSQL = lSQL & " WHERE "
	lSQL = lSQL & " DataGeracao = @" & mDataGeracao
	lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
	lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
	' With NroFilial 0, the selection covers every worker of the generation; any other value
	' narrows it to that branch and the current chvIdentificacao. Example: NroFilial 3 deletes
	' only that worker's rows in branch 3, while NroFilial 0 deletes all non-exported rows of the
	' generation.
	If mNroFilial <> 0 Then
		lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	End If

	'--- traduz Sql
	Dim rs As Recordset
	If oSQL.CR_Traduz(lSQL, False) Then
		rs = mCnx.Execute(oSQL.CR_SQLGerado)
	Else
		Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
		mRetorno = 2
		Exit Sub
	End If
	
	'--- apaga todos os que foram selecionados
	Do While rs.EOF = False
		
		' Here the worker key comes from each selected row, so the NroFilial 0 case removes every
		' worker's data rather than only the current one.
		lSQL = "DELETE FROM ESO_S2299_REMUN"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & rs.Fields("chvIdentificacao").Value & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo Exclui_Fim
		End If
		
		' Only three related tables are cleared here, fewer than the eight handled by ExcluiVinc.
		lSQL = "DELETE FROM ESO_S2299_REMUN_PROC_JUDICIAL"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & rs.Fields("chvIdentificacao").Value & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo Exclui_Fim
		End If
		
		lSQL = "DELETE FROM ESO_S2299_REMUN_REC"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & rs.Fields("chvIdentificacao").Value & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo Exclui_Fim
		End If
		
		lSQL = "DELETE FROM ESO_S2299_REMUN_REC_ITENS"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
		lSQL = lSQL & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
		lSQL = lSQL & " AND Competencia = %" & rs.Fields("Competencia").Value
		lSQL = lSQL & " AND chvIdentificacao =$[" & rs.Fields("chvIdentificacao").Value & "]"
		If oSQL.CR_Traduz(lSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
			mRetorno = 2
			GoTo Exclui_Fim
		End If
		rs.MoveNext()
	Loop
	mRetorno = 0
	
Exclui_Fim:
	FechaRecordset(rs)
	rs = Nothing
	Exit Sub

Exclui_Err: 
	' Same recovery as ExcluiVinc: the message is shown, Retorno becomes 2 and the cleanup at
	' Exclui_Fim still closes the recordset.
	Call oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Método: ExcluiVinc", 0)
	mRetorno = 2
	Resume Exclui_Fim
	
End Sub
''' <summary>
''' Advances mDset, opened by MontaSet, and loads the next row; Retorno becomes 1 when there is no
''' recordset or the end is reached. Typical use is MontaSet, then LeProximo repeatedly while
''' Retorno is 0.
''' </summary>
Public Sub LeProximo()
	' Errors are ignored here, so a failed MoveNext is not reported and Retorno keeps its previous
	' value unless a later check sets it.
	On Error Resume Next
	If mDset Is Nothing Then
		mRetorno = 1
	Else
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
	End If
End Sub
Private Sub Class_Initialize_VB6()

End Sub
''' <summary>
''' Garbage-collection path: releases the recordset the same way Dispose does.
''' </summary>
Protected Overrides Sub Finalize()
	Class_Terminate_VB6()
	System.GC.SuppressFinalize(Me)
End Sub

''' <summary>
''' Shared by Finalize and both Dispose methods; closes mDset through FechaRecordset and drops the
''' connection reference without calling anything on the connection itself.
''' </summary>
Private Sub Class_Terminate_VB6()
	' Errors are ignored, so cleanup does not raise.
	On Error Resume Next
	FechaRecordset(mDset)
	mDset = Nothing
	mCnx = Nothing
End Sub
	''' <summary>
	''' Text fields start as empty strings; date fields stay Nothing, which Salva's insert writes as
	''' NULL because Trim of Nothing is empty.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		' -1 marks the database type as not yet given; the query methods check for it.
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
		mmtvDeslig = ""
		mindPagtoAPI = ""
		mnrCertObito = ""
		mnrProcTrab = ""
		mobservacao = ""
		mcnpjSucessora = ""
		mnrReciboRetorno = ""
        mcpfSubstitutoTransf = ""
        midConsig = ""
        minsConsig = ""
        mnrContr = ""
        minsConsig0 = ""
        mnrContr0 = ""
        minsConsig1 = ""
        mnrContr1 = ""
        minsConsig2 = ""
        mnrContr2 = ""
        minsConsig3 = ""
        mnrContr3 = ""
        minsConsig4 = ""
        mnrContr4 = ""
        minsConsig5 = ""
        mnrContr5 = ""
        minsConsig6 = ""
        mnrContr6 = ""
        minsConsig7 = ""
        mnrContr7 = ""
        Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Runs the shared cleanup and suppresses finalization, so the collector does not repeat it.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Me.Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The disposing flag is not consulted; the managed and finalizer paths run the same cleanup.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
