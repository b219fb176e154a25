' Maps rows of the ESO_AGENTE_INTEGRACAO table to string fields exposed as properties, and reads,
' inserts, updates and deletes those rows through an ADO connection that the caller supplies. Each
' statement is built as text with values wrapped in $[...] markers and passed to
' CR77Lib.oSQL.CR_Traduz, and only the CR_SQLGerado text it yields is executed. A typical read
' sets BDConexao and BDClasse, calls MontaSet for the first row and then LeProximo for each
' further row. A save sets the key, calls BuscaChave and then Salva. Outcomes go to Retorno (0
' done, 1 no row, 2 error), and errors are shown through CR77Lib.oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary


Friend Class o77EsoAgIntegracao

	Implements IDisposable
	Private Const ctObj As String = "o77EsoAgIntegracao"

	''' <summary>
	''' Set by BuscaChave to whether a row with the current key exists; Salva uses it to choose
	''' between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean

	''' <summary>
	''' True only after BuscaChave has run its query without error; Salva refuses to run while it is
	''' False, and BuscaChave resets it to False at its start.
	''' </summary>
	Private mBuscaChave As Boolean
	''' <summary>
	''' Connection supplied by the caller; the class executes on it but never closes it.
	''' </summary>
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Result of MontaSet; LeProximo advances its cursor and sMoveDados copies its current row into
	''' the fields.
	''' </summary>
	Private mDset As ADODB.Recordset

	'Variáveis que armazenam valores de retorno de métodos e funções:

	Private mRetorno As Short

	'Variáveis de montagem de clausulas:

	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' The constructor sets -1, and MontaSet and BuscaChave refuse to query while it is still -1,
	''' so BDClasse must be set first.
	''' </summary>
	Private mTipoBanco As Short

	'Variáveis de apresentação de dados:

	Private meaiCodAgenteIntegr As String
	Private meaiNomeAgenteIntegr As String
	Private meaiCNPJAgenteIntegr As String
	Private meaiTpLogradouroAgent As String
	Private meaiDescLogradouroAgent As String
	Private meaiNrLogradouroAgent As String
	Private meaiComplemLogrAgent As String
	Private meaiBairroAgent As String
	Private meaiCidadeAgent As String
	Private meaiUFAgent As String
	Private meaiCEPAgent As String
	Private meaiCodMunicipioAgent As String

	Public Property CodAgenteIntegr() As String
		Get
			CodAgenteIntegr = meaiCodAgenteIntegr
		End Get
		Set(ByVal Value As String)
			meaiCodAgenteIntegr = Value
		End Set
	End Property
	Public Property NomeAgenteIntegr() As String
		Get
			NomeAgenteIntegr = meaiNomeAgenteIntegr
		End Get
		Set(ByVal Value As String)
			meaiNomeAgenteIntegr = Value
		End Set
	End Property
	Public Property CNPJAgenteIntegr() As String
		Get
			CNPJAgenteIntegr = meaiCNPJAgenteIntegr
		End Get
		Set(ByVal Value As String)
			meaiCNPJAgenteIntegr = Value
		End Set
	End Property
	Public Property TpLogradouroAgent() As String
		Get
			TpLogradouroAgent = meaiTpLogradouroAgent
		End Get
		Set(ByVal Value As String)
			meaiTpLogradouroAgent = Value
		End Set
	End Property
	Public Property DescLogradouroAgent() As String
		Get
			DescLogradouroAgent = meaiDescLogradouroAgent
		End Get
		Set(ByVal Value As String)
			meaiDescLogradouroAgent = Value
		End Set
	End Property
	Public Property NrLogradouroAgent() As String
		Get
			NrLogradouroAgent = meaiNrLogradouroAgent
		End Get
		Set(ByVal Value As String)
			meaiNrLogradouroAgent = Value
		End Set
	End Property
	Public Property ComplemLogrAgent() As String
		Get
			ComplemLogrAgent = meaiComplemLogrAgent
		End Get
		Set(ByVal Value As String)
			meaiComplemLogrAgent = Value
		End Set
	End Property
	Public Property BairroAgent() As String
		Get
			BairroAgent = meaiBairroAgent
		End Get
		Set(ByVal Value As String)
			meaiBairroAgent = Value
		End Set
	End Property
	Public Property CidadeAgent() As String
		Get
			CidadeAgent = meaiCidadeAgent
		End Get
		Set(ByVal Value As String)
			meaiCidadeAgent = Value
		End Set
	End Property
	Public Property UFAgent() As String
		Get
			UFAgent = meaiUFAgent
		End Get
		Set(ByVal Value As String)
			meaiUFAgent = Value
		End Set
	End Property
	Public Property CEPAgent() As String
		Get
			CEPAgent = meaiCEPAgent
		End Get
		Set(ByVal Value As String)
			meaiCEPAgent = Value
		End Set
	End Property
	Public Property CodMunicipioAgent() As String
		Get
			CodMunicipioAgent = meaiCodMunicipioAgent
		End Get
		Set(ByVal Value As String)
			meaiCodMunicipioAgent = Value
		End Set
	End Property
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Setting the connection also switches MontaSet to return all rows, so TotalSet =
			' False must be assigned after BDConexao if a single key lookup is wanted.
			mTotalSet = True
		End Set
	End Property
	''' <summary>
	''' 0 means success, 1 means no row was found or the cursor reached the end, and 2 means an
	''' error was already shown.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	''' <summary>
	''' False makes MontaSet filter on CodAgenteIntegr; True makes it return every row ordered by
	''' that column.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	''' <summary>
	''' Stored as-is; the shown code only compares it with -1.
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

	Public Sub MontaSet()
		On Error GoTo Erro_Renamed
		Dim Sql As String
		Dim lSql As CRSql80.CRSql

		Sql = ""

		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: " & "MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: " & "MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Drops the reference to any earlier result before the new query runs.
		mDset = Nothing
		mDset = New ADODB.Recordset

		Sql = "SELECT * FROM ESO_AGENTE_INTEGRACAO"

		' With TotalSet False and code "A1", the text before translation is "SELECT * FROM
		' ESO_AGENTE_INTEGRACAO WHERE  eaiCodAgenteIntegr =$[A1]".
		If mTotalSet = False Then
			Sql = Sql & " WHERE "
			Sql = Sql & " eaiCodAgenteIntegr =$[" & meaiCodAgenteIntegr & "]"
		Else
			Sql = Sql & " ORDER BY eaiCodAgenteIntegr"

		End If

		lSql = CR77Lib.oSQL
		' The query runs only when CR_Traduz returns True; otherwise its message and the generated
		' text are shown, and Retorno becomes 2.
		If lSql.CR_Traduz(Sql, False) = True Then
			mDset = mCnx.Execute(lSql.CR_SQLGerado, , 0)
		Else
			CR77Lib.oErr.CR_ExibeErros(1019, lSql.CR_MsgErro & vbNewLine & lSql.CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If
		lSql = Nothing

		' An empty result sets Retorno to 1 and leaves the property fields holding their previous
		' values.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		' Copies the first row into the fields and sets Retorno to 0, or to 2 if the copy fails.
		sMoveDados()

		Exit Sub
Erro_Renamed: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "MontaSet", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Only tests whether a row with CodAgenteIntegr exists, returning that as the result; it loads
	''' no fields and leaves Retorno untouched. If the connection or BDClasse is missing,
	''' mBuscaChave stays False, so a following Salva is refused.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo Erro_Renamed
		Dim Sql As String
		Dim RdoTmp As ADODB.Recordset
		Dim lSql As CRSql80.CRSql

		Sql = ""
		mBuscaChave = False

		BuscaChave = False

		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: " & "BuscaChave", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: " & "BuscaChave", 1)
			Exit Function
		End If

		Sql = "SELECT * FROM ESO_AGENTE_INTEGRACAO"

		Sql = Sql & " WHERE "
		Sql = Sql & " eaiCodAgenteIntegr =$[" & meaiCodAgenteIntegr & "]"

		lSql = CR77Lib.oSQL
		If lSql.CR_Traduz(Sql, False) = True Then
			RdoTmp = mCnx.Execute(lSql.CR_SQLGerado, , 0)
		Else
			CR77Lib.oErr.CR_ExibeErros(1019, lSql.CR_MsgErro & vbNewLine & lSql.CR_SQLGerado, 16, "Método: " & "BuscaChave", 0)
			' Jumps straight to the cleanup without setting mBuscaChave, so Salva will still
			' refuse to run.
			GoTo SairBc
		End If
		lSql = Nothing

		If RdoTmp.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		' Reached only after the query ran, which is what permits Salva.
		mBuscaChave = True

SairBc: 
		FechaRecordset(RdoTmp)
		RdoTmp = Nothing

		Exit Function

Erro_Renamed: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False

		' Resumes at the cleanup, so the temporary recordset is still released after an error.
		Resume SairBc

	End Function

	''' <summary>
	''' pModo 1 asks for an insert, and any other value asks for an update. If the key is missing
	''' and pModo is 1, the row is inserted; if the key is missing and pModo is 2, error 45 is
	''' shown. If the key exists and pModo is 1, error 15 is shown; if the key exists and pModo is
	''' 2, the row is updated. BuscaChave must have run first for the key now set.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo Erro_Renamed
		Dim Sql As String
		Dim pMod As Short
		Dim lSql As CRSql80.CRSql

		Sql = ""

		If mBuscaChave = False Then
			CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: " & "Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mChaveExiste = False Then
			If pModo <> 1 Then
				CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: " & "Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				pMod = 1
			End If
		Else
			If pModo = 1 Then
				CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: " & "Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				pMod = 0
			End If
		End If

' The error handler can resume here, which rebuilds the same statement with the same pMod and
' executes it again.
MontaComando: 
		If pMod = 1 Then
			Sql = "INSERT INTO ESO_AGENTE_INTEGRACAO("

			Sql = Sql & "eaiCodAgenteIntegr,"

			Sql = Sql & "eaiNomeAgenteIntegr,"

			Sql = Sql & "eaiCNPJAgenteIntegr,"

			Sql = Sql & "eaiTpLogradouroAgent,"

			Sql = Sql & "eaiDescLogradouroAgent,"

			Sql = Sql & "eaiNrLogradouroAgent,"

			Sql = Sql & "eaiComplemLogrAgent,"

			Sql = Sql & "eaiBairroAgent,"

			Sql = Sql & "eaiCidadeAgent,"

			Sql = Sql & "eaiUFAgent,"

			Sql = Sql & "eaiCEPAgent,"

			Sql = Sql & "eaiCodMunicipioAgent)"
			Sql = Sql & " VALUES ("
			Sql = Sql & "$[" & meaiCodAgenteIntegr & "],"
			Sql = Sql & "$[" & meaiNomeAgenteIntegr & "],"
			Sql = Sql & "$[" & meaiCNPJAgenteIntegr & "],"
			Sql = Sql & "$[" & meaiTpLogradouroAgent & "],"
			Sql = Sql & "$[" & meaiDescLogradouroAgent & "],"
			Sql = Sql & "$[" & meaiNrLogradouroAgent & "],"
			Sql = Sql & "$[" & meaiComplemLogrAgent & "],"
			Sql = Sql & "$[" & meaiBairroAgent & "],"
			Sql = Sql & "$[" & meaiCidadeAgent & "],"
			Sql = Sql & "$[" & meaiUFAgent & "],"
			Sql = Sql & "$[" & meaiCEPAgent & "],"
			Sql = Sql & "$[" & meaiCodMunicipioAgent & "])"

		Else

			' Every column except the key is overwritten with the current fields, and the key
			' appears only in the WHERE clause, so Salva cannot change a row's key.
			Sql = "UPDATE ESO_AGENTE_INTEGRACAO SET "

			Sql = Sql & "eaiNomeAgenteIntegr =$[" & meaiNomeAgenteIntegr & "],"

			Sql = Sql & "eaiCNPJAgenteIntegr =$[" & meaiCNPJAgenteIntegr & "],"

			Sql = Sql & "eaiTpLogradouroAgent =$[" & meaiTpLogradouroAgent & "],"

			Sql = Sql & "eaiDescLogradouroAgent =$[" & meaiDescLogradouroAgent & "],"

			Sql = Sql & "eaiNrLogradouroAgent =$[" & meaiNrLogradouroAgent & "],"

			Sql = Sql & "eaiComplemLogrAgent =$[" & meaiComplemLogrAgent & "],"

			Sql = Sql & "eaiBairroAgent =$[" & meaiBairroAgent & "],"

			Sql = Sql & "eaiCidadeAgent =$[" & meaiCidadeAgent & "],"

			Sql = Sql & "eaiUFAgent =$[" & meaiUFAgent & "],"

			Sql = Sql & "eaiCEPAgent =$[" & meaiCEPAgent & "],"

			Sql = Sql & "eaiCodMunicipioAgent =$[" & meaiCodMunicipioAgent & "]"
			Sql = Sql & " WHERE "
			Sql = Sql & " eaiCodAgenteIntegr =$[" & meaiCodAgenteIntegr & "]"

		End If

		lSql = CR77Lib.oSQL
		If lSql.CR_Traduz(Sql, False) = True Then
			mCnx.Execute(lSql.CR_SQLGerado, , -1)
		Else
			CR77Lib.oErr.CR_ExibeErros(1019, lSql.CR_MsgErro & vbNewLine & lSql.CR_SQLGerado, 16, "Método: " & "Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
		lSql = Nothing


		mRetorno = 0

Sair: 

		Exit Sub
Erro_Renamed: 
		' The handler retries only when CR_ExibeErros returns 4; any other answer sets Retorno to
		' 2 and leaves the method.
		Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "Salva", 0)
			Case 4 ' Insere
				Resume MontaComando
		End Select
		mRetorno = 2
		Resume Sair
	End Sub

	''' <summary>
	''' Copies the current mDset row into the fields, turning each database null into "". Under
	''' Option Strict Off, other values are converted to String implicitly. Used by MontaSet and
	''' LeProximo.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo Erro_Renamed

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiCodAgenteIntegr").Value) Then
			meaiCodAgenteIntegr = ""
		Else
			meaiCodAgenteIntegr = mDset.Fields("eaiCodAgenteIntegr").Value
		End If
		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiNomeAgenteIntegr").Value) Then
			meaiNomeAgenteIntegr = ""
		Else
			meaiNomeAgenteIntegr = mDset.Fields("eaiNomeAgenteIntegr").Value
		End If
		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiCNPJAgenteIntegr").Value) Then
			meaiCNPJAgenteIntegr = ""
		Else
			meaiCNPJAgenteIntegr = mDset.Fields("eaiCNPJAgenteIntegr").Value
		End If
		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiTpLogradouroAgent").Value) Then
			meaiTpLogradouroAgent = ""
		Else
			meaiTpLogradouroAgent = mDset.Fields("eaiTpLogradouroAgent").Value
		End If
		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiDescLogradouroAgent").Value) Then
			meaiDescLogradouroAgent = ""
		Else
			meaiDescLogradouroAgent = mDset.Fields("eaiDescLogradouroAgent").Value
		End If
		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiNrLogradouroAgent").Value) Then
			meaiNrLogradouroAgent = ""
		Else
			meaiNrLogradouroAgent = mDset.Fields("eaiNrLogradouroAgent").Value
		End If
		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiComplemLogrAgent").Value) Then
			meaiComplemLogrAgent = ""
		Else
			meaiComplemLogrAgent = mDset.Fields("eaiComplemLogrAgent").Value
		End If
		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiBairroAgent").Value) Then
			meaiBairroAgent = ""
		Else
			meaiBairroAgent = mDset.Fields("eaiBairroAgent").Value
		End If
		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiCidadeAgent").Value) Then
			meaiCidadeAgent = ""
		Else
			meaiCidadeAgent = mDset.Fields("eaiCidadeAgent").Value
		End If
		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiUFAgent").Value) Then
			meaiUFAgent = ""
		Else
			meaiUFAgent = mDset.Fields("eaiUFAgent").Value
		End If
		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiCEPAgent").Value) Then
			meaiCEPAgent = ""
		Else
			meaiCEPAgent = mDset.Fields("eaiCEPAgent").Value
		End If
		If VB6VariantMethods.IsNull6(Me.mDset.Fields("eaiCodMunicipioAgent").Value) Then
			meaiCodMunicipioAgent = ""
		Else
			meaiCodMunicipioAgent = mDset.Fields("eaiCodMunicipioAgent").Value
		End If

		mRetorno = 0

		Exit Sub

Erro_Renamed: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "MoveDados", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Deletes by the current key without checking the connection or BuscaChave. The number of
	''' affected rows is not checked, so Retorno is 0 even when no row matched.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Erro_Renamed
		Dim Sql As String
		Dim lSql As CRSql80.CRSql

		Sql = "DELETE FROM ESO_AGENTE_INTEGRACAO"
		Sql = Sql & " WHERE "
		Sql = Sql & " eaiCodAgenteIntegr =$[" & meaiCodAgenteIntegr & "]"

		lSql = CR77Lib.oSQL
		If lSql.CR_Traduz(Sql, False) = True Then
			mCnx.Execute(lSql.CR_SQLGerado, , -1)
		Else
			CR77Lib.oErr.CR_ExibeErros(1019, lSql.CR_MsgErro & vbNewLine & lSql.CR_SQLGerado, 16, "Método: " & "Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
		lSql = Nothing

		mRetorno = 0

		Exit Sub
Erro_Renamed: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "Exclui", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Needs a prior MontaSet. Under On Error Resume Next, failures skip to the next line instead
	''' of reaching a handler. After a MontaSet that found no row, MoveNext fails silently, EOF is
	''' still True, and Retorno becomes 1.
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
		Else
			sMoveDados()
		End If

	End Sub

	'---------------------------------------------------------------
	'Initialize / Terminate
	'---------------------------------------------------------------
	Private Sub Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' This closes the recordset and drops the references. The connection is never closed, so the
	''' caller still owns it.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		' Keeps a failure in closing the recordset from stopping both references being cleared.
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub

	''' <summary>
	''' mTipoBanco is set to -1 so that queries are refused until BDClasse is given. mTotalSet keeps
	''' its Boolean default of False until BDConexao or TotalSet changes it.
	''' </summary>
	Public Sub New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1

		meaiCodAgenteIntegr = ""
		meaiNomeAgenteIntegr = ""
		meaiCNPJAgenteIntegr = ""
		meaiTpLogradouroAgent = ""
		meaiDescLogradouroAgent = ""
		meaiNrLogradouroAgent = ""
		meaiComplemLogrAgent = ""
		meaiBairroAgent = ""
		meaiCidadeAgent = ""
		meaiUFAgent = ""
		meaiCEPAgent = ""
		meaiCodMunicipioAgent = ""
		Class_Initialize_VB6()
	End Sub

#Region "IDisposable Support"
	' Este código foi adicionado por Visual Basic para implementar corretamente o padrão descartável.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Não altere este código. Coloque o código de limpeza em Dispose(ByVal disposing As Boolean).
		Dispose(True)
		' Cleanup already ran in Dispose(True), so finalization is skipped.
		GC.SuppressFinalize(Me)
	End Sub

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' Execute aqui o código de limpeza adicional.
		' Libera recursos não gerenciados.
		Class_Terminate_VB6()
	End Sub
#End Region

End Class
