' Maps one row of table ESO_S1202_RMRPPS_REC_PLSAUOP onto fields, then reads, checks, inserts,
' updates and deletes it through an ADODB connection that the caller supplies. Each statement is
' built as text with typed value markers and passed to oSQL.CR_Traduz. Only the generated
' CR_SQLGerado is run, and translation or runtime errors go to oErr.CR_ExibeErros. A caller sets
' BDConexao and BDClasse and fills the key properties. It then calls MontaSet to load a row (and
' LeProximo to walk further rows), or BuscaChave followed by Salva to write. MontaSet, Salva,
' Exclui and LeProximo report through Retorno: 0 for done, 1 for no row, 2 for an error.
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' A row's key is nine columns: DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab,
''' CodPessoa, ideRecPgto, ideChaveLocal and cnpjOper. The WHERE clauses in BuscaChave, Salva and
''' Exclui match all nine. matricula, ideEstabLotTpInsc, ideEstabLotNrInsc, regANS and vrPgTit are
''' the only columns an update changes.
''' </summary>
Friend Class o77EsoS1202RemRecPlSauOp
	Implements IDisposable

	' Dados da tabela "ESO_S1202_RMRPPS_REC_PLSAUOP"

	Dim mDataGeracao As Object
	Dim mHoraGeracao As String
	Dim mCodEmpresa As String
	''' <summary>
	''' Competencia and CodPessoa are written with a % marker and read back with CInt; a database
	''' null becomes 0.
	''' </summary>
	Dim mCompetencia As Integer
	Dim mcpfTrab As String
	Dim mCodPessoa As Integer
	Dim mmatricula As String
	Dim mideRecPgto As String
	Dim mideEstabLotTpInsc As Short
	Dim mideEstabLotNrInsc As String
	Dim mideChaveLocal As String
	Dim mcnpjOper As String
	Dim mregANS As String
	''' <summary>
	''' Written with a # marker through CStr, so its text follows the current culture's number
	''' format before CR_Traduz sees it; it is read back through oLib.CR_fFormataValor.
	''' </summary>
	Dim mvrPgTit As Double
	'---


	' Constante com o nome da classe
	Private Const ctObj As String = "o77EsoS1202RemRecPlSauOp"


	' Variaveis para guardar propriedade
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave has run its query to completion; Salva refuses to write until
	''' then, and mChaveExiste then decides between insert and update.
	''' </summary>
	Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	Private mDset As ADODB.Recordset
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet drops the ideChaveLocal and cnpjOper filters and returns every row for
	''' the other seven key values; assigning BDConexao switches it on.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Stays -1 from the constructor until BDClasse is assigned; MontaSet and BuscaChave refuse to
	''' query while it is -1.
	''' </summary>
	Private mTipoBanco As Short


	Public Property ideEstabLotTpInsc() As Short
		Get
			ideEstabLotTpInsc = mideEstabLotTpInsc
		End Get
		Set(ByVal Value As Short)
			mideEstabLotTpInsc = Value
		End Set
	End Property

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

	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property

	Public Property ideRecPgto() As String
		Get
			ideRecPgto = mideRecPgto
		End Get
		Set(ByVal Value As String)
			mideRecPgto = Value
		End Set
	End Property

	Public Property cnpjOper() As String
		Get
			cnpjOper = mcnpjOper
		End Get
		Set(ByVal Value As String)
			mcnpjOper = Value
		End Set
	End Property

	Public Property regANS() As String
		Get
			regANS = mregANS
		End Get
		Set(ByVal Value As String)
			mregANS = Value
		End Set
	End Property

	Public Property vrPgTit() As Double
		Get
			vrPgTit = mvrPgTit
		End Get
		Set(ByVal Value As Double)
			mvrPgTit = Value
		End Set
	End Property

	'-----------------------Propriedades "Infra" da Classe-------------------------

	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' Keeps the caller's connection, which this object never closes. Assigning a
			' connection also turns TotalSet on, so a caller that wants a single row from MontaSet
			' must set TotalSet to False after this.
			mCnx = New ADODB.Connection
			mCnx = Value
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
	'------------------------------------------------------------------------------

	'----------------------------------Métodos-------------------------------------

	Public Sub MontaSet()
		On Error GoTo MontaSet_Err

		Dim sSQL As String = ""
		Dim k As CRSql80.CRSql
		Dim j As Short

		' Both guards run before the old recordset is touched, so a refused call keeps the
		' previously loaded rows and only sets Retorno to 2.
		If (mCnx Is Nothing) Then
			j = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mTipoBanco = -1 Then
			j = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Cria recordset com os dados do banco de dados
		FechaRecordset(mDset)
		' The previous recordset is closed and replaced before the new query, so any cursor
		' LeProximo was walking is lost even if the query then fails.
		mDset = Nothing
		mDset = New ADODB.Recordset

		' Monta a instrução SQL de interrogação
		sSQL = "SELECT * FROM ESO_S1202_RMRPPS_REC_PLSAUOP"

		sSQL = sSQL & " WHERE "
		' Markers follow the field type: @ before the date, $[ ] around text, % before integers,
		' and # before the double in Salva. For example, Competencia 202401 and CodPessoa 7 add "
		' AND Competencia = %202401" and " AND CodPessoa = %7" to the text that CR_Traduz
		' receives.
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
		sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		sSQL = sSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		sSQL = sSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
		' With TotalSet on, the statement ends with ORDER BY instead of the last two key filters,
		' so LeProximo walks the rows in ideChaveLocal, cnpjOper order.
		If Not mTotalSet Then
			sSQL = sSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			sSQL = sSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
		Else
			sSQL = sSQL & " Order by ideChaveLocal, cnpjOper ASC"
		End If

		' EXECUTA A TRADUCAO DA SENTENCIA
		k = oSQL
		If k.CR_Traduz(sSQL, False) Then
			' The result replaces mDset; when translation fails, nothing is sent to the database
			' and Retorno becomes 2.
			mDset = mCnx.Execute(k.CR_SQLGerado, , 0)
		Else
			j = oErr.CR_ExibeErros(1019, k.CR_MsgErro & vbNewLine & k.CR_SQLGerado, 16, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If
		k = Nothing
		'----

		If mDset.EOF Then
			' An empty result leaves every property as it was; only Retorno changes, to 1.
			mRetorno = 1
			Exit Sub
		End If

		' Move os dados obtidos do BD para as propriedades
		sMoveDados()
		' Retorno now holds what sMoveDados set: 0 after copying the first row, or 2 if a column
		' could not be read or converted.
		Exit Sub

MontaSet_Err:
		j = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2

	End Sub


	''' <summary>
	''' Checks whether a row with the full nine-column key exists, using a temporary recordset that
	''' is closed on each exit path after the guards. It changes neither Retorno nor the loaded
	''' properties, only the flags Salva depends on.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo BuscaChave_Err

		Dim sSQL As String = ""
		Dim rTmp As ADODB.Recordset
		Dim k As CRSql80.CRSql
		Dim j As Short
		' Cleared first, so a refused or failed check leaves Salva blocked until a later check
		' succeeds.
		mBuscaChave = False
		BuscaChave = False

		If mCnx Is Nothing Then
			j = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			j = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		'----

		' Monta a instrução SQL de interrogação
		sSQL = "SELECT * FROM ESO_S1202_RMRPPS_REC_PLSAUOP"

		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
		sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		sSQL = sSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		sSQL = sSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
		sSQL = sSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		sSQL = sSQL & " AND cnpjOper =$[" & mcnpjOper & "]"

		' EXECUTA A TRADUCAO DA SENTENCIA
		k = oSQL
		If k.CR_Traduz(sSQL, False) Then
			rTmp = mCnx.Execute(k.CR_SQLGerado, , 0)
		Else
			j = oErr.CR_ExibeErros(1019, k.CR_MsgErro & vbNewLine & k.CR_SQLGerado, 16, "Método: BuscaChave", 0)
			' A translation failure jumps past the point where mBuscaChave is set, so Salva stays
			' blocked.
			GoTo SAI_FUNCAO
		End If
		k = Nothing
		'----

		If rTmp.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		' Set whenever the query came back, whether or not a row was found.
		mBuscaChave = True

SAI_FUNCAO:
		FechaRecordset(rTmp)
		rTmp = Nothing
		Exit Function

BuscaChave_Err:
		j = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False

		' Resume clears the error state and sends the failed path through the same recordset
		' cleanup.
		Resume SAI_FUNCAO
	End Function


	''' <summary>
	''' Writes the current properties as an insert or an update, chosen from the last BuscaChave
	''' result and pModo. pModo 1 with no existing row inserts, and any other pModo with an existing
	''' row updates. The two mismatched cases report an error and set Retorno to 2 without writing.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo Salva_Err

		Dim sSQL As String = ""
		Dim iModo As Short
		Dim k As CRSql80.CRSql
		Dim j As Short

		' Primeiro verifica se os parametros foram definidos
		If Not mBuscaChave Then
			j = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Define o modo de gravacao
		If Not mChaveExiste Then
			Select Case pModo
				Case 1
					iModo = 1
				Case Else
					j = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
			End Select
		Else
			Select Case pModo
				Case 1
					j = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				Case Else
					iModo = 0
			End Select
		End If

MONTA_SQL:
		' MONTA_SQL is also the retry point for the error handler, so the statement is rebuilt
		' from the current fields with the same iModo.
		If iModo = 1 Then
			' Gera comando de inclusao SQL
			sSQL = "INSERT INTO ESO_S1202_RMRPPS_REC_PLSAUOP("
			sSQL = sSQL & "DataGeracao,"
			sSQL = sSQL & "HoraGeracao,"
			sSQL = sSQL & "CodEmpresa,"
			sSQL = sSQL & "Competencia,"
			sSQL = sSQL & "cpfTrab,"
			sSQL = sSQL & "CodPessoa,"
			sSQL = sSQL & "matricula,"
			sSQL = sSQL & "ideRecPgto,"
			sSQL = sSQL & "ideEstabLotTpInsc,"
			sSQL = sSQL & "ideEstabLotNrInsc,"
			sSQL = sSQL & "ideChaveLocal,"
			sSQL = sSQL & "cnpjOper,"
			sSQL = sSQL & "regANS,"
			sSQL = sSQL & "vrPgTit)"
			sSQL = sSQL & " VALUES ("
			' Only the date can be written as NULL: a blank DataGeracao, which sMoveDados sets for
			' a null column, becomes NULL, while empty strings and zero numbers are written as
			' values.
			If Trim(CStr(mDataGeracao)) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mDataGeracao & ","
			End If
			sSQL = sSQL & "$[" & mHoraGeracao & "],"
			sSQL = sSQL & "$[" & mCodEmpresa & "],"
			sSQL = sSQL & "%" & CStr(mCompetencia) & ","
			sSQL = sSQL & "$[" & mcpfTrab & "],"
			sSQL = sSQL & "%" & CStr(mCodPessoa) & ","
			sSQL = sSQL & "$[" & mmatricula & "],"
			sSQL = sSQL & "$[" & mideRecPgto & "],"
			sSQL = sSQL & "%" & CStr(mideEstabLotTpInsc) & ","
			sSQL = sSQL & "$[" & mideEstabLotNrInsc & "],"
			sSQL = sSQL & "$[" & mideChaveLocal & "],"
			sSQL = sSQL & "$[" & mcnpjOper & "],"
			sSQL = sSQL & "$[" & mregANS & "],"
			sSQL = sSQL & "#" & CStr(mvrPgTit) & ")"
		Else
			' Gera comando de alteracao SQL
			sSQL = "UPDATE ESO_S1202_RMRPPS_REC_PLSAUOP SET "
			' The nine key columns appear only in the WHERE clause, so changing a key property
			' after BuscaChave makes the update target a different row, or none.
			sSQL = sSQL & "matricula =$[" & mmatricula & "],"
			sSQL = sSQL & "ideEstabLotTpInsc = %" & CStr(mideEstabLotTpInsc) & ","
			sSQL = sSQL & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
			sSQL = sSQL & "regANS =$[" & mregANS & "],"
			sSQL = sSQL & "vrPgTit = #" & CStr(mvrPgTit)
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & mDataGeracao
			sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
			sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
			sSQL = sSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
			sSQL = sSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
			sSQL = sSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			sSQL = sSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
		End If

		' EXECUTA A TRADUCAO DA SENTENCIA
		k = oSQL
		If k.CR_Traduz(sSQL, False) Then
			' No affected-row count is checked, so an update that matches nothing still ends with
			' Retorno 0.
			mCnx.Execute(k.CR_SQLGerado)
		Else
			j = oErr.CR_ExibeErros(1019, k.CR_MsgErro & vbNewLine & k.CR_SQLGerado, 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
		k = Nothing
		'----

		mRetorno = 0

SAI_SUB:
		Exit Sub

Salva_Err:
		' When the error display returns 4, execution goes back to MONTA_SQL and repeats the
		' write; any other answer sets Retorno to 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume MONTA_SQL
		End If
		mRetorno = 2

		Resume SAI_SUB
	End Sub


	''' <summary>
	''' Copies the current row of mDset into the fields, turning each database null into an empty
	''' string or 0, and sets Retorno to 0 on success. MontaSet and LeProximo call it after checking
	''' that a row is current, and the checks here repeat that guard.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo MoveDados_Err

		Dim j As Short

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		' Testa se os dados não são nulos
		If IsNull6(mDset.Fields("DataGeracao").Value) Then
			' DataGeracao keeps the database value unconverted, so it holds either that value or
			' an empty string; the NULL test in Salva's insert depends on that empty string.
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If

		If IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
		End If

		If IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
		End If

		If IsNull6(mDset.Fields("Competencia").Value) Then
			mCompetencia = 0
		Else
			mCompetencia = CInt(mDset.Fields("Competencia").Value)
		End If

		If IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = CStr(mDset.Fields("cpfTrab").Value)
		End If

		If IsNull6(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = CInt(mDset.Fields("CodPessoa").Value)
		End If

		If IsNull6(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = CStr(mDset.Fields("matricula").Value)
		End If

		If IsNull6(mDset.Fields("ideRecPgto").Value) Then
			mideRecPgto = ""
		Else
			mideRecPgto = CStr(mDset.Fields("ideRecPgto").Value)
		End If

		If IsNull6(mDset.Fields("ideEstabLotTpInsc").Value) Then
			mideEstabLotTpInsc = 0
		Else
			mideEstabLotTpInsc = CShort(mDset.Fields("ideEstabLotTpInsc").Value)
		End If

		If IsNull6(mDset.Fields("ideEstabLotNrInsc").Value) Then
			mideEstabLotNrInsc = ""
		Else
			mideEstabLotNrInsc = CStr(mDset.Fields("ideEstabLotNrInsc").Value)
		End If

		If IsNull6(mDset.Fields("ideChaveLocal").Value) Then
			mideChaveLocal = ""
		Else
			mideChaveLocal = CStr(mDset.Fields("ideChaveLocal").Value)
		End If

		If IsNull6(mDset.Fields("cnpjOper").Value) Then
			mcnpjOper = ""
		Else
			mcnpjOper = CStr(mDset.Fields("cnpjOper").Value)
		End If

		If IsNull6(mDset.Fields("regANS").Value) Then
			mregANS = ""
		Else
			mregANS = CStr(mDset.Fields("regANS").Value)
		End If

		If IsNull6(mDset.Fields("vrPgTit").Value) Then
			mvrPgTit = 0
		Else
			' The amount is passed to CR_fFormataValor as text rather than cast directly to
			' Double.
			mvrPgTit = oLib.CR_fFormataValor(CStr(mDset.Fields("vrPgTit").Value))
		End If

		mRetorno = 0
		Exit Sub

MoveDados_Err:
		' Fields copied before the failing column keep their new values, so the object can hold a
		' mix of old and new data when Retorno is 2.
		j = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2

	End Sub
	'------------------------------------------------------------------------------

	Public Property ideEstabLotNrInsc() As String
		Get
			ideEstabLotNrInsc = mideEstabLotNrInsc
		End Get
		Set(ByVal Value As String)
			mideEstabLotNrInsc = Value
		End Set
	End Property

	Public Property ideChaveLocal() As String
		Get
			ideChaveLocal = mideChaveLocal
		End Get
		Set(ByVal Value As String)
			mideChaveLocal = Value
		End Set
	End Property

	''' <summary>
	''' Deletes the row that matches all nine key properties. Unlike MontaSet and BuscaChave, it
	''' checks neither the connection nor BDClasse, so a missing connection reaches the error
	''' handler and gives Retorno 2. It does not require BuscaChave, and a missing row still gives
	''' Retorno 0.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Exclui_Err

		Dim sSQL As String
		Dim k As CRSql80.CRSql
		Dim j As Short

		sSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_PLSAUOP"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
		sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		sSQL = sSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		sSQL = sSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
		sSQL = sSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		sSQL = sSQL & " AND cnpjOper =$[" & mcnpjOper & "]"


		' EXECUTA A TRADUCAO DA SENTENCIA
		k = oSQL
		If k.CR_Traduz(sSQL, False) Then
			mCnx.Execute(k.CR_SQLGerado)
		Else
			j = oErr.CR_ExibeErros(1019, k.CR_MsgErro & vbNewLine & k.CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
		k = Nothing
		'----

		mRetorno = 0
		Exit Sub

Exclui_Err:
		j = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Advances the recordset loaded by MontaSet and copies the new row; Retorno 1 means either no
	''' recordset or the end was reached. Under On Error Resume Next a failing MoveNext is not
	''' reported, and the EOF test alone decides the result.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
			Return
		End If

		mDset.MoveNext()

		If mDset.EOF Then
			mRetorno = 1
			Return
		End If

		sMoveDados()

	End Sub


	Private Sub Class_Initialize_VB6()

	End Sub

	Private Sub Class_Terminate_VB6()
		' This closes the recordset and drops the references, and never calls Close on the connection.
		On Error Resume Next

		FechaRecordset(mDset)
		mDset = Nothing
		' Only the reference is dropped, so the caller stays responsible for the connection it
		' supplied through BDConexao.
		mCnx = Nothing

	End Sub

	''' <summary>
	''' Defaults make BDClasse mandatory (mTipoBanco -1) and block Salva until BuscaChave runs.
	''' String fields start empty, numbers at 0, and TotalSet off.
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
		mmatricula = ""
		mideRecPgto = ""
		mideEstabLotNrInsc = ""
		mideChaveLocal = ""
		mcnpjOper = ""
		mregANS = ""
		Class_Initialize_VB6()
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' Runs the terminate routine whatever the disposing flag says, closing the recordset and
	''' dropping both references.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
