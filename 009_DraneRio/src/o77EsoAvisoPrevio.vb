' Keeps one row of the ESO_AVISO_PREVIO table in private fields, exposes each column as a
' property, and reads, saves and deletes rows through an ADODB connection. The caller must first
' assign BDConexao and BDClasse, because the lookup methods refuse to run while either is unset.
' MontaSet opens a recordset and loads its first row through sMoveDados, and LeProximo advances
' the recordset and loads the next row. Salva works only after BuscaChave has recorded whether the
' key exists. SQL text wraps dates after @, text in $[...] and numbers after %, and it is executed
' only when oSQL.CR_Traduz succeeds; the outcome is left in Retorno as 0 for success, 1 for no row
' and 2 for error.
Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoAvisoPrevio
	Implements IDisposable

	Private Const ctObj As String = "o77EsoAvisoPrevio"

	''' <summary>
	''' Set by BuscaChave: True when a row with the full five-column key was found. Salva uses it to
	''' choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' True only after BuscaChave has run its query to the end. Salva refuses to run while it is
	''' False.
	''' </summary>
	Private mBuscaChave As Boolean = False

	''' <summary>
	''' The connection assigned through BDConexao. MontaSet, BuscaChave and
	''' VerifExistenciaRecAnterior stop with an error message while it is Nothing. ExcluiVinc, Salva
	''' and Exclui use it without checking.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' The recordset opened by MontaSet and walked by LeProximo. sMoveDados reads the current row
	''' from it, and Class_Terminate_VB6 closes it.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Status of the last operation, read through Retorno: 0 for success, 1 when there is no row or
	''' the end was reached, 2 for an error.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet returns every row of the generation ordered by filial and name, instead
	''' of only the row matching chvIdentificacao. Assigning BDConexao sets it to True.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means the database kind was never set through BDClasse, and the lookup methods refuse to
	''' run in that state. The value 1 drops the empty-string test on nrReciboRetorno in
	''' VerifExistenciaRecAnterior.
	''' </summary>
	Private mTipoBanco As Short = -1
	''' <summary>
	''' Declared as Object so it can hold either a date or "". sMoveDados stores "" for a null
	''' column, and Salva turns that "" back into SQL NULL.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mNroFilial As Short
	Private mcpfTrab As String = ""
	Private mnisTrab As String = ""
	Private mCodPessoa As Integer
	Private mChvIdentificacao As String = ""
	Private mmatricula As String = ""
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mDtInicioIntervGeracao As Object
	Private mDtFinalIntervGeracao As Object
	Private mDtGeracao As Object
	Private mIndExportacao As String = ""
	Private mExportado As String = ""
	Private mEvento As String = ""
	Private midEvento As String = ""
	Private mindRetificacao As Short
	Private mnrRecibo As String = ""
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String = ""
	Private mtpInscricao As Short
	Private mnrInscricao As String = ""
	Private mnomeTrab As String = ""
	Private mdtOcorrencia As Object
	Private mdtAvisoPrevio As Object
	Private mdtProjAfastamento As Object
	Private mtpAvisoPrevio As Short
	Private mdtCancAvisoPrevio As Object
	Private mmotivoCancAvisoPrevio As Short
	Private mobservacao As String = ""
	Private mnrReciboRetorno As String = ""
	Private mChaveAlteracao As String = ""

	''' <summary>
	''' Finds the newest original (indRetificacao = 1) row for this company and chvIdentificacao
	''' that was sent (Exportado S or E) in the current environment and has a receipt number.
	''' pNrEvento 1 looks at notice rows (dtAvisoPrevio set), and any other value looks at
	''' cancellation rows. It returns True and the receipt only when that newest row has Exportado =
	''' 'S'. If the newest row is 'E', it returns False with an empty receipt, even when an older
	''' 'S' row exists.
	''' </summary>
	Public Function VerifExistenciaRecAnterior(pNrEvento As Short, ByRef pnrReciboRetorno As String) As Boolean

		On Error GoTo L_Erro
		Dim lRetorno As Short
		Dim RSet As Recordset
		Dim SQL As String = ""

		' These early exits happen before pnrReciboRetorno is cleared, so the caller's variable
		' keeps its previous value and the function returns False.
		If mCnx Is Nothing Then
			lRetorno = oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			lRetorno = oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If

		pnrReciboRetorno = ""

		SQL = "SELECT * FROM ESO_AVISO_PREVIO"
		SQL = SQL & " WHERE "
		' Unlike the other methods, this query embeds the text directly and doubles single quotes,
		' so a value like D'Ávila becomes D''Ávila and stays inside the literal.
		SQL = SQL & " CodEmpresa ='" & Replace(mCodEmpresa, "'", "''") & "'"
		SQL = SQL & " AND chvIdentificacao ='" & Replace(mChvIdentificacao, "'", "''") & "'"
		SQL = SQL & " AND (Exportado = 'S' OR Exportado = 'E')"
		SQL = SQL & " AND indRetificacao = 1"
		If pNrEvento = 1 Then
			SQL = SQL & " AND Not dtAvisoPrevio Is Null"
		Else
			SQL = SQL & " AND Not dtCancAvisoPrevio Is Null"
		End If
		SQL = SQL & " AND tpAmb = " & gTipoAmbAtualeSocial
		SQL = SQL & " AND nrReciboRetorno Is not Null"
		' When mTipoBanco is 1, only a non-null receipt is required. For other database kinds, a
		' row whose receipt is an empty string is excluded as well.
		If mTipoBanco <> 1 Then
			SQL = SQL & " AND nrReciboRetorno <> '' "
		End If
		' Newest first, so that only the first row decides the result. For two rows on the same
		' date, with HoraGeracao 10:00 'S' and 11:00 'E', the 11:00 row is read and the result is
		' False.
		SQL = SQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

		With oSQL
			' Here CR_Traduz is called with True, while every other method passes False.
			If .CR_Traduz(SQL, True) Then
				RSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				lRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
				GoTo L_Fim
			End If
		End With

		If Not RSet.EOF Then
			If RSet.Fields("Exportado").Value = "S" Then
				pnrReciboRetorno = "" & RSet.Fields("nrReciboRetorno").Value
				VerifExistenciaRecAnterior = True
			Else
				pnrReciboRetorno = ""
				VerifExistenciaRecAnterior = False
			End If
		Else
			pnrReciboRetorno = ""
			VerifExistenciaRecAnterior = False
		End If

L_Fim:
		RSet = Nothing
		Exit Function

' Any runtime error is reported and yields False. The receipt keeps whatever value was set before
' the error.
L_Erro:
		lRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
		VerifExistenciaRecAnterior = False
		Resume L_Fim

	End Function

	Public Property DataGeracao() As Object
	Get 
		DataGeracao = mDataGeracao
	End Get
	Set(value As Object)
	mDataGeracao = value
	End Set
	End Property

	Public Property HoraGeracao() As String
	Get 
		HoraGeracao = mHoraGeracao
	End Get
	Set(value As String)
	mHoraGeracao = value
	End Set
	End Property

	Public Property CodEmpresa() As String
	Get 
		CodEmpresa = mCodEmpresa
	End Get
	Set(value As String)
	mCodEmpresa = value
	End Set
	End Property

	Public Property NroFilial() As Short
	Get 
		NroFilial = mNroFilial
	End Get
	Set(value As Short)
	mNroFilial = value
	End Set
	End Property

	Public Property cpfTrab() As String
	Get 
		cpfTrab = mcpfTrab
	End Get
	Set(value As String)
	mcpfTrab = value
	End Set
	End Property

	Public Property nisTrab() As String
	Get 
		nisTrab = mnisTrab
	End Get
	Set(value As String)
	mnisTrab = value
	End Set
	End Property

	Public Property CodPessoa() As Integer
	Get 
		CodPessoa = mCodPessoa
	End Get
	Set(value As Integer)
	mCodPessoa = value
	End Set
	End Property

	Public Property chvIdentificacao() As String
	Get 
		chvIdentificacao = mChvIdentificacao
	End Get
	Set(value As String)
	mChvIdentificacao = value
	End Set
	End Property

	Public Property matricula() As String
	Get 
		matricula = mmatricula
	End Get
	Set(value As String)
	mmatricula = value
	End Set
	End Property

	Public Property ESTipoCategoria() As Short
	Get 
		ESTipoCategoria = mESTipoCategoria
	End Get
	Set(value As Short)
	mESTipoCategoria = value
	End Set
	End Property

	Public Property ESTipoVinculo() As Short
	Get 
		ESTipoVinculo = mESTipoVinculo
	End Get
	Set(value As Short)
	mESTipoVinculo = value
	End Set
	End Property

	Public Property DtInicioIntervGeracao() As Object
	Get 
		DtInicioIntervGeracao = mDtInicioIntervGeracao
	End Get
	Set(value As Object)
	mDtInicioIntervGeracao = value
	End Set
	End Property

	Public Property DtFinalIntervGeracao() As Object
	Get 
		DtFinalIntervGeracao = mDtFinalIntervGeracao
	End Get
	Set(value As Object)
	mDtFinalIntervGeracao = value
	End Set
	End Property

	Public Property DtGeracao() As Object
	Get 
		DtGeracao = mDtGeracao
	End Get
	Set(value As Object)
	mDtGeracao = value
	End Set
	End Property

	Public Property IndExportacao() As String
	Get 
		IndExportacao = mIndExportacao
	End Get
	Set(value As String)
	mIndExportacao = value
	End Set
	End Property

	Public Property Exportado() As String
	Get 
		Exportado = mExportado
	End Get
	Set(value As String)
	mExportado = value
	End Set
	End Property

	Public Property Evento() As String
	Get 
		Evento = mEvento
	End Get
	Set(value As String)
	mEvento = value
	End Set
	End Property

	Public Property idEvento() As String
	Get 
		idEvento = midEvento
	End Get
	Set(value As String)
	midEvento = value
	End Set
	End Property

	Public Property indRetificacao() As Short
	Get 
		indRetificacao = mindRetificacao
	End Get
	Set(value As Short)
	mindRetificacao = value
	End Set
	End Property

	Public Property nrRecibo() As String
	Get 
		nrRecibo = mnrRecibo
	End Get
	Set(value As String)
	mnrRecibo = value
	End Set
	End Property

	Public Property tpAmb() As Short
	Get 
		tpAmb = mtpAmb
	End Get
	Set(value As Short)
	mtpAmb = value
	End Set
	End Property

	Public Property procEmi() As Short
	Get 
		procEmi = mprocEmi
	End Get
	Set(value As Short)
	mprocEmi = value
	End Set
	End Property

	Public Property verProc() As String
	Get 
		verProc = mverProc
	End Get
	Set(value As String)
	mverProc = value
	End Set
	End Property

	Public Property tpInscricao() As Short
	Get 
		tpInscricao = mtpInscricao
	End Get
	Set(value As Short)
	mtpInscricao = value
	End Set
	End Property

	Public Property nrInscricao() As String
	Get 
		nrInscricao = mnrInscricao
	End Get
	Set(value As String)
	mnrInscricao = value
	End Set
	End Property

	Public Property nomeTrab() As String
	Get 
		nomeTrab = mnomeTrab
	End Get
	Set(value As String)
	mnomeTrab = value
	End Set
	End Property

	Public Property dtOcorrencia() As Object
	Get 
		dtOcorrencia = mdtOcorrencia
	End Get
	Set(value As Object)
	mdtOcorrencia = value
	End Set
	End Property

	Public Property dtAvisoPrevio() As Object
	Get 
		dtAvisoPrevio = mdtAvisoPrevio
	End Get
	Set(value As Object)
	mdtAvisoPrevio = value
	End Set
	End Property

	Public Property dtProjAfastamento() As Object
	Get 
		dtProjAfastamento = mdtProjAfastamento
	End Get
	Set(value As Object)
	mdtProjAfastamento = value
	End Set
	End Property

	Public Property tpAvisoPrevio() As Short
	Get 
		tpAvisoPrevio = mtpAvisoPrevio
	End Get
	Set(value As Short)
	mtpAvisoPrevio = value
	End Set
	End Property

	Public Property dtCancAvisoPrevio() As Object
	Get 
		dtCancAvisoPrevio = mdtCancAvisoPrevio
	End Get
	Set(value As Object)
	mdtCancAvisoPrevio = value
	End Set
	End Property

	Public Property motivoCancAvisoPrevio() As Short
	Get 
		motivoCancAvisoPrevio = mmotivoCancAvisoPrevio
	End Get
	Set(value As Short)
	mmotivoCancAvisoPrevio = value
	End Set
	End Property

	Public Property observacao() As String
	Get 
		observacao = mobservacao
	End Get
	Set(value As String)
	mobservacao = value
	End Set
	End Property

	Public Property nrReciboRetorno() As String
	Get 
		nrReciboRetorno = mnrReciboRetorno
	End Get
	Set(value As String)
	mnrReciboRetorno = value
	End Set
	End Property

	Public Property ChaveAlteracao() As String
	Get 
		ChaveAlteracao = mChaveAlteracao
	End Get
	Set(value As String)
	mChaveAlteracao = value
	End Set
	End Property

	''' <summary>
	''' The setter keeps the given connection and also sets mTotalSet to True. To get the single-row
	''' filter in MontaSet, assign TotalSet = False after BDConexao, not before.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(value As Connection)
			mCnx = New ADODB.Connection
			mCnx = value
			mTotalSet = True
		End Set
	End Property

	''' <summary>
	''' 0 for success, 1 for no row or end of set, 2 for error. The value is written by MontaSet,
	''' LeProximo, sMoveDados, ExcluiVinc, Salva and Exclui.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	Public WriteOnly Property TotalSet() As Boolean
		Set(value As Boolean)
			mTotalSet = value
		End Set
	End Property

	''' <summary>
	''' Must be set to something other than -1 before MontaSet, BuscaChave or
	''' VerifExistenciaRecAnterior will run.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(value As Short)
			mTipoBanco = value
		End Set
	End Property

	Public WriteOnly Property OrdemSet() As Short
		Set(value As Short)
			mOrdemSet = value
		End Set
	End Property

	''' <summary>
	''' Opens the rows of one generation, identified by DataGeracao, HoraGeracao, CodEmpresa and
	''' NroFilial, and loads the first row into the fields. pTipoEvento 1 keeps only notice rows and
	''' 2 keeps only cancellation rows. Any other value, such as 0, applies no event filter. Retorno
	''' ends as 1 when no row matches, 0 after a successful load, and 2 on error.
	''' </summary>
	Public Sub MontaSet(pTipoEvento As Short)

		On Error GoTo L_Erro
		Dim lRetorno As Short
		Dim SQL As String = ""

		If mCnx Is Nothing Then
			lRetorno = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mTipoBanco = -1 Then
			lRetorno = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Drops the previous recordset before a new one is opened, so LeProximo always walks the
		' latest query.
		mDset = Nothing
		mDset = New ADODB.Recordset

		SQL = "SELECT * FROM ESO_AVISO_PREVIO"
		SQL = SQL & " WHERE "

		SQL = SQL & " DataGeracao = @" & mDataGeracao
		SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND NroFilial = %" & mNroFilial

		' The global flag applies to one call only: it is cleared as soon as it narrows the query
		' to idEvento. It has no effect, and stays set, while idEvento is empty.
		If gAbrirSomenteEvento And Not midEvento = "" Then
			SQL = SQL & " AND Idevento =$[" & midEvento & "]"
			gAbrirSomenteEvento = False
		End If

		If pTipoEvento = 1 Then
			SQL = SQL & " AND dtAvisoPrevio Is Not Null"
		ElseIf pTipoEvento = 2 Then
			SQL = SQL & " AND dtCancAvisoPrevio Is Not Null"
		End If

		' With mTotalSet False, the query matches at most the rows for one chvIdentificacao and
		' has no ORDER BY. With mTotalSet True, every row is returned, ordered by filial and then
		' by nomeTrab.
		If Not mTotalSet Then
			SQL = SQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		Else
			SQL = SQL & " Order By NroFilial, nomeTrab ASC"
		End If

		With oSQL
			If .CR_Traduz(SQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				lRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' On the success path Retorno is set by sMoveDados, which gives 0, or 2 if copying a
		' column fails.
		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If
		Exit Sub

L_Erro:
		lRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Looks up the full key: DataGeracao, HoraGeracao, CodEmpresa, NroFilial and chvIdentificacao.
	''' It records both the result and the fact that the lookup ran, which Salva needs before it
	''' will write. Both flags are cleared first, so any failure leaves Salva blocked.
	''' </summary>
	Public Function BuscaChave() As Boolean

		On Error GoTo L_Erro
		Dim lRetorno As Short
		Dim RSet As Recordset
		Dim SQL As String = ""

		mBuscaChave = False
		BuscaChave = False

		If mCnx Is Nothing Then
			lRetorno = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			lRetorno = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		SQL = "SELECT * FROM ESO_AVISO_PREVIO"
		SQL = SQL & " WHERE "

		SQL = SQL & " DataGeracao = @" & mDataGeracao
		SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND NroFilial = %" & mNroFilial
		SQL = SQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"

		With oSQL
			If .CR_Traduz(SQL, False) Then
				RSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				lRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo L_Fim
			End If
		End With

		If RSet.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		' Reached only when the query actually ran. A CR_Traduz failure jumps past it to L_Fim,
		' and mBuscaChave stays False.
		mBuscaChave = True

L_Fim:
		FechaRecordset(RSet)
		RSet = Nothing
		Exit Function

L_Erro:
		lRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume L_Fim

	End Function

	''' <summary>
	''' Deletes rows for this company, filial and chvIdentificacao in the current environment that
	''' were never sent (Exportado null or anything other than S or E). There is no DataGeracao
	''' filter, so matching rows of every generation go. pNrEvento 1 or 2 limits the delete to
	''' notice or cancellation rows, and any other value deletes both kinds.
	''' </summary>
	Public Sub ExcluiVinc(pNrEvento As Short)

		On Error GoTo L_Erro
		Dim lRetorno As Short
		Dim SQL As String

		SQL = "DELETE FROM ESO_AVISO_PREVIO"
		SQL = SQL & " WHERE "
		SQL = SQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND NroFilial = %" & mNroFilial
		SQL = SQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		' A null Exportado is tested explicitly because a comparison with <> is not true for NULL,
		' so those rows would otherwise survive the delete.
		SQL = SQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		SQL = SQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
		If pNrEvento = 1 Then
			SQL = SQL & " AND dtAvisoPrevio Is Not Null"
		ElseIf pNrEvento = 2 Then
			SQL = SQL & " AND dtCancAvisoPrevio Is Not Null"
		End If
		With oSQL
			If .CR_Traduz(SQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				lRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

' The success path falls through to here and sets Retorno to 0. The error handler below sets 2 and
' ends the method without resuming.
L_Fim:
		mRetorno = 0
		Exit Sub
L_Erro:
		lRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Writes the current fields as an INSERT or an UPDATE, based on the last BuscaChave result. If
	''' the key is absent and pModo is 1, it inserts. If the key is absent and pModo is anything
	''' else, it reports error 45. If the key exists and pModo is 1, it reports error 15. If the key
	''' exists and pModo is anything else, it updates.
	''' </summary>
	Public Sub Salva(pModo As Short)

		On Error GoTo L_Erro
		Dim lRetorno As Short
		Dim authSql As String = ""
		If Not mBuscaChave Then
			lRetorno = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		Dim modoBusca As Short
		If Not mChaveExiste Then 'Chave não encontrada, faz insert
			If pModo = 1 Then
				modoBusca = 1
			Else
				lRetorno = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else 'Chave já existe
			If pModo = 1 Then
				lRetorno = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				modoBusca = 0
			End If
		End If

' The error handler can resume here, which rebuilds the statement from the fields as they stand
' and executes it again.
L_Monta:
		If modoBusca = 1 Then 'Somente insere as chaves caso seja inserção
			authSql = "INSERT INTO ESO_AVISO_PREVIO("

			authSql = authSql & "DataGeracao,"
			authSql = authSql & "HoraGeracao,"
			authSql = authSql & "CodEmpresa,"
			authSql = authSql & "NroFilial,"
			authSql = authSql & "cpfTrab,"
			authSql = authSql & "nisTrab,"
			authSql = authSql & "CodPessoa,"
			authSql = authSql & "chvIdentificacao,"
			authSql = authSql & "matricula,"
			authSql = authSql & "ESTipoCategoria,"
			authSql = authSql & "ESTipoVinculo,"
			authSql = authSql & "DtInicioIntervGeracao,"
			authSql = authSql & "DtFinalIntervGeracao,"
			authSql = authSql & "DtGeracao,"
			authSql = authSql & "IndExportacao,"
			authSql = authSql & "Exportado,"
			authSql = authSql & "Evento,"
			authSql = authSql & "idEvento,"
			authSql = authSql & "indRetificacao,"
			authSql = authSql & "nrRecibo,"
			authSql = authSql & "tpAmb,"
			authSql = authSql & "procEmi,"
			authSql = authSql & "verProc,"
			authSql = authSql & "tpInscricao,"
			authSql = authSql & "nrInscricao,"
			authSql = authSql & "nomeTrab,"
			authSql = authSql & "dtOcorrencia,"
			authSql = authSql & "dtAvisoPrevio,"
			authSql = authSql & "dtProjAfastamento,"
			authSql = authSql & "tpAvisoPrevio,"
			authSql = authSql & "dtCancAvisoPrevio,"
			authSql = authSql & "motivoCancAvisoPrevio,"
			authSql = authSql & "observacao,"
			authSql = authSql & "nrReciboRetorno,"
			authSql = authSql & "ChaveAlteracao)"
			authSql = authSql & " VALUES ("
			' For INSERT, a date field whose trimmed text is empty is written as NULL. Any other
			' value is written after @ unchecked, so a non-date text reaches CR_Traduz unchanged.
			If Trim(CStr(mDataGeracao)) = "" Then
				authSql = authSql & "NULL,"
			Else
				authSql = authSql & "@" & mDataGeracao & ","
			End If
			authSql = authSql & "$[" & mHoraGeracao & "],"
			authSql = authSql & "$[" & mCodEmpresa & "],"
			authSql = authSql & "%" & mNroFilial & ","
			authSql = authSql & "$[" & mcpfTrab & "],"
			authSql = authSql & "$[" & mnisTrab & "],"
			authSql = authSql & "%" & mCodPessoa & ","
			authSql = authSql & "$[" & mChvIdentificacao & "],"
			authSql = authSql & "$[" & mmatricula & "],"
			authSql = authSql & "%" & mESTipoCategoria & ","
			authSql = authSql & "%" & mESTipoVinculo & ","
			If Trim(CStr(mDtInicioIntervGeracao)) = "" Then
				authSql = authSql & "NULL,"
			Else
				authSql = authSql & "@" & mDtInicioIntervGeracao & ","
			End If
			If Trim(CStr(mDtFinalIntervGeracao)) = "" Then
				authSql = authSql & "NULL,"
			Else
				authSql = authSql & "@" & mDtFinalIntervGeracao & ","
			End If
			If Trim(CStr(mDtGeracao)) = "" Then
				authSql = authSql & "NULL,"
			Else
				authSql = authSql & "@" & mDtGeracao & ","
			End If
			authSql = authSql & "$[" & mIndExportacao & "],"
			authSql = authSql & "$[" & mExportado & "],"
			authSql = authSql & "$[" & mEvento & "],"
			authSql = authSql & "$[" & midEvento & "],"
			authSql = authSql & "%" & mindRetificacao & ","
			authSql = authSql & "$[" & mnrRecibo & "],"
			authSql = authSql & "%" & mtpAmb & ","
			authSql = authSql & "%" & mprocEmi & ","
			authSql = authSql & "$[" & mverProc & "],"
			authSql = authSql & "%" & mtpInscricao & ","
			authSql = authSql & "$[" & mnrInscricao & "],"
			authSql = authSql & "$[" & mnomeTrab & "],"
			If Trim(CStr(mdtOcorrencia)) = "" Then
				authSql = authSql & "NULL,"
			Else
				authSql = authSql & "@" & mdtOcorrencia & ","
			End If
			If Trim(CStr(mdtAvisoPrevio)) = "" Then
				authSql = authSql & "NULL,"
			Else
				authSql = authSql & "@" & mdtAvisoPrevio & ","
			End If
			If Trim(CStr(mdtProjAfastamento)) = "" Then
				authSql = authSql & "NULL,"
			Else
				authSql = authSql & "@" & mdtProjAfastamento & ","
			End If
			authSql = authSql & "%" & mtpAvisoPrevio & ","
			If Trim(CStr(mdtCancAvisoPrevio)) = "" Then
				authSql = authSql & "NULL,"
			Else
				authSql = authSql & "@" & mdtCancAvisoPrevio & ","
			End If
			authSql = authSql & "%" & mmotivoCancAvisoPrevio & ","
			authSql = authSql & "$[" & mobservacao & "],"
			authSql = authSql & "$[" & mnrReciboRetorno & "],"
			authSql = authSql & "$[" & mChaveAlteracao & "])"
		Else
			' The UPDATE never changes the five key columns, which appear only in the WHERE
			' clause. To move a row to another key, delete it and insert it again.
			authSql = "UPDATE ESO_AVISO_PREVIO SET "
			authSql = authSql & "cpfTrab =$[" & mcpfTrab & "],"
			authSql = authSql & "nisTrab =$[" & mnisTrab & "],"
			authSql = authSql & "CodPessoa = %" & mCodPessoa & ","
			authSql = authSql & "matricula =$[" & mmatricula & "],"
			authSql = authSql & "ESTipoCategoria = %" & mESTipoCategoria & ","
			authSql = authSql & "ESTipoVinculo = %" & mESTipoVinculo & ","

			' For UPDATE, the test is IsDate6 instead of an empty check, so any value that is not
			' a date, including the "" stored by sMoveDados, becomes NULL.
			If Not IsDate6(mDtInicioIntervGeracao) Then
				authSql = authSql & "DtInicioIntervGeracao = NULL,"
			Else
				authSql = authSql & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
			End If

			If Not IsDate6(mDtFinalIntervGeracao) Then
				authSql = authSql & "DtFinalIntervGeracao = NULL,"
			Else
				authSql = authSql & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
			End If

			If Not IsDate6(mDtGeracao) Then
				authSql = authSql & "DtGeracao = NULL,"
			Else
				authSql = authSql & "DtGeracao = @" & mDtGeracao & ","
			End If
			authSql = authSql & "IndExportacao =$[" & mIndExportacao & "],"
			authSql = authSql & "Exportado =$[" & mExportado & "],"
			authSql = authSql & "Evento =$[" & mEvento & "],"
			authSql = authSql & "idEvento =$[" & midEvento & "],"
			authSql = authSql & "indRetificacao = %" & mindRetificacao & ","
			authSql = authSql & "nrRecibo =$[" & mnrRecibo & "],"
			authSql = authSql & "tpAmb = %" & mtpAmb & ","
			authSql = authSql & "procEmi = %" & mprocEmi & ","
			authSql = authSql & "verProc =$[" & mverProc & "],"
			authSql = authSql & "tpInscricao = %" & mtpInscricao & ","
			authSql = authSql & "nrInscricao =$[" & mnrInscricao & "],"
			authSql = authSql & "nomeTrab =$[" & mnomeTrab & "],"
			authSql = authSql & "dtOcorrencia = @" & mdtOcorrencia & ","
			If Not IsDate6(mdtAvisoPrevio) Then
				authSql = authSql & "dtAvisoPrevio = NULL,"
			Else
				authSql = authSql & "dtAvisoPrevio = @" & mdtAvisoPrevio & ","
			End If
			If Not IsDate6(mdtProjAfastamento) Then
				authSql = authSql & "dtProjAfastamento = NULL,"
			Else
				authSql = authSql & "dtProjAfastamento = @" & mdtProjAfastamento & ","
			End If
			authSql = authSql & "tpAvisoPrevio = %" & mtpAvisoPrevio & ","
			If Not IsDate6(mdtCancAvisoPrevio) Then
				authSql = authSql & "dtCancAvisoPrevio = NULL,"
			Else
				authSql = authSql & "dtCancAvisoPrevio = @" & mdtCancAvisoPrevio & ","
			End If
			authSql = authSql & "motivoCancAvisoPrevio = %" & mmotivoCancAvisoPrevio & ","
			authSql = authSql & "observacao =$[" & mobservacao & "],"
			authSql = authSql & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
			authSql = authSql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			authSql = authSql & " WHERE "
			' Matches exactly the row that BuscaChave found, provided the key fields have not
			' changed since that call.
			authSql = authSql & " DataGeracao = @" & mDataGeracao
			authSql = authSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			authSql = authSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			authSql = authSql & " AND NroFilial = %" & mNroFilial
			authSql = authSql & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		End If
		With oSQL
			If .CR_Traduz(authSql, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				lRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		mRetorno = 0
L_Fim:
		Exit Sub

L_Erro:
		' When CR_ExibeErros returns 4, the statement is rebuilt and executed again from L_Monta.
		' Any other answer leaves Retorno at 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then Resume L_Monta
		mRetorno = 2
		Resume L_Fim

	End Sub

	''' <summary>
	''' Copies every column of the current mDset row into the fields. For null columns, text and
	''' date fields get "" and numeric fields get 0. A null dtAvisoPrevio therefore becomes "", and
	''' Salva writes it back as NULL: an INSERT sees empty text, and an UPDATE sees IsDate6("") as
	''' False. Retorno becomes 0 on success and 1 when there is no current row.
	''' </summary>
	Private Sub sMoveDados()

		On Error GoTo L_Erro
		Dim lRetorno As Short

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
			mHoraGeracao = "" & mDset.Fields("HoraGeracao").Value
		End If

		If IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = "" & mDset.Fields("CodEmpresa").Value
		End If

		' Numeric columns are assigned straight into Short or Integer fields. A value outside that
		' range raises an error in L_Erro, which sets Retorno to 2 and leaves the fields before
		' this one already overwritten.
		If IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If

		If IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = "" & mDset.Fields("cpfTrab").Value
		End If

		If IsNull6(mDset.Fields("nisTrab").Value) Then
			mnisTrab = ""
		Else
			mnisTrab = "" & mDset.Fields("nisTrab").Value
		End If

		If IsNull6(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If

		If IsNull6(mDset.Fields("chvIdentificacao").Value) Then
			mChvIdentificacao = ""
		Else
			mChvIdentificacao = "" & mDset.Fields("chvIdentificacao").Value
		End If

		If IsNull6(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = "" & mDset.Fields("matricula").Value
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

		If IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) Then
			mDtInicioIntervGeracao = ""
		Else
			mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
		End If

		If IsNull6(mDset.Fields("DtFinalIntervGeracao").Value) Then
			mDtFinalIntervGeracao = ""
		Else
			mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
		End If

		If IsNull6(mDset.Fields("DtGeracao").Value) Then
			mDtGeracao = ""
		Else
			mDtGeracao = mDset.Fields("DtGeracao").Value
		End If

		If IsNull6(mDset.Fields("IndExportacao").Value) Then
			mIndExportacao = ""
		Else
			mIndExportacao = "" & mDset.Fields("IndExportacao").Value
		End If

		If IsNull6(mDset.Fields("Exportado").Value) Then
			mExportado = ""
		Else
			mExportado = "" & mDset.Fields("Exportado").Value
		End If

		If IsNull6(mDset.Fields("Evento").Value) Then
			mEvento = ""
		Else
			mEvento = "" & mDset.Fields("Evento").Value
		End If

		If IsNull6(mDset.Fields("idEvento").Value) Then
			midEvento = ""
		Else
			midEvento = "" & mDset.Fields("idEvento").Value
		End If

		If IsNull6(mDset.Fields("indRetificacao").Value) Then
			mindRetificacao = 0
		Else
			mindRetificacao = mDset.Fields("indRetificacao").Value
		End If

		If IsNull6(mDset.Fields("nrRecibo").Value) Then
			mnrRecibo = ""
		Else
			mnrRecibo = "" & mDset.Fields("nrRecibo").Value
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
			mverProc = "" & mDset.Fields("verProc").Value
		End If

		If IsNull6(mDset.Fields("tpInscricao").Value) Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If

		If IsNull6(mDset.Fields("nrInscricao").Value) Then
			mnrInscricao = ""
		Else
			mnrInscricao = "" & mDset.Fields("nrInscricao").Value
		End If

		If IsNull6(mDset.Fields("nomeTrab").Value) Then
			mnomeTrab = ""
		Else
			mnomeTrab = "" & mDset.Fields("nomeTrab").Value
		End If

		If IsNull6(mDset.Fields("DtOcorrencia").Value) Then
			mdtOcorrencia = ""
		Else
			mdtOcorrencia = mDset.Fields("dtOcorrencia").Value
		End If

		If IsNull6(mDset.Fields("dtAvisoPrevio").Value) Then
			mdtAvisoPrevio = ""
		Else
			mdtAvisoPrevio = mDset.Fields("dtAvisoPrevio").Value
		End If

		If IsNull6(mDset.Fields("dtProjAfastamento").Value) Then
			mdtProjAfastamento = ""
		Else
			mdtProjAfastamento = mDset.Fields("dtProjAfastamento").Value
		End If

		If IsNull6(mDset.Fields("tpAvisoPrevio").Value) Then
			mtpAvisoPrevio = 0
		Else
			mtpAvisoPrevio = mDset.Fields("tpAvisoPrevio").Value
		End If

		If IsNull6(mDset.Fields("dtCancAvisoPrevio").Value) Then
			mdtCancAvisoPrevio = ""
		Else
			mdtCancAvisoPrevio = mDset.Fields("dtCancAvisoPrevio").Value
		End If

		If IsNull6(mDset.Fields("motivoCancAvisoPrevio").Value) Then
			mmotivoCancAvisoPrevio = 0
		Else
			mmotivoCancAvisoPrevio = mDset.Fields("motivoCancAvisoPrevio").Value
		End If

		If IsNull6(mDset.Fields("observacao").Value) Then
			mobservacao = ""
		Else
			mobservacao = "" & mDset.Fields("observacao").Value
		End If

		If IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = "" & mDset.Fields("nrReciboRetorno").Value
		End If

		If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = "" & mDset.Fields("ChaveAlteracao").Value
		End If

		mRetorno = 0
		Exit Sub

L_Erro:
		lRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Deletes the never-sent rows of one generation, identified by DataGeracao, HoraGeracao and
	''' CodEmpresa; rows with Exportado S or E are kept. With NroFilial 0, the filial and
	''' chvIdentificacao filters are left out. For example, Exclui with NroFilial = 0 removes every
	''' unsent row of that generation for the company, across all filiais and workers.
	''' </summary>
	Public Sub Exclui()

		On Error GoTo L_Erro
		Dim lRetorno As Short
		Dim comando As String = ""

		comando = "DELETE FROM ESO_AVISO_PREVIO"
		comando = comando & " WHERE "

		comando = comando & " DataGeracao = @" & mDataGeracao
		comando = comando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		comando = comando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		comando = comando & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		If mNroFilial <> 0 Then
			comando = comando & " AND NroFilial = %" & mNroFilial
			comando = comando & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		End If

		With oSQL
			If .CR_Traduz(comando, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				lRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = 0
		Exit Sub

L_Erro:
		lRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Moves to the next row of the set opened by MontaSet and loads it. Retorno becomes 1 past the
	''' end or when no set is open. A loop that calls MontaSet and then LeProximo while Retorno is 0
	''' visits each row once.
	''' </summary>
	Public Sub LeProximo()

		' Errors are ignored here rather than reported, so a failing MoveNext leaves Retorno at
		' its previous value.
		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                sMoveDados()
            End If
        End If

	End Sub

	Private Sub Class_Initialize_VB6()
	End Sub

    Public Sub New()

		MyBase.New()
		Me.Class_Initialize_VB6()

	End Sub

	''' <summary>
	''' Closes the recordset and drops the references to it and the connection. Both Dispose and Finalize
	''' call it.
	''' </summary>
	Private Sub Class_Terminate_VB6()

		' Errors are ignored so that the references are still cleared when closing the recordset
		' fails or it is already closed.
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing

	End Sub

	''' <summary>
	''' Runs only for instances that were never disposed, because Dispose suppresses finalization.
	''' </summary>
	Protected Overrides Sub Finalize()

		Me.Class_Terminate_VB6()
		MyBase.Finalize()

	End Sub

    ''' <summary>
    ''' Runs the teardown and then suppresses finalization, so Class_Terminate_VB6 is not run a
    ''' second time by the finalizer.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Call Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not used: the same teardown runs whether the call comes from Dispose
    ''' or elsewhere.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        Call Me.Class_Terminate_VB6()
    End Sub

End Class
