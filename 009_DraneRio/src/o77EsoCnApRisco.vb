' Reads, checks, inserts, updates and deletes rows of ESO_COND_APOS_RISCO through a connection the
' caller supplies, with one property per column that serves both as the key to look up and as the
' value to write. Every statement is built as marked-up text and passed to CR_Traduz on the shared
' oSQL object, and it runs only when that call returns True, using the text in CR_SQLGerado. The
' caller must set BDConexao and BDClasse first. MontaSet then opens a recordset for one key prefix
' and LeProximo steps through it, and sMoveDados copies each row into the properties. Salva needs
' a prior BuscaChave, whose answer decides whether an insert or an update is allowed, and outcomes
' come back through Retorno as 0 for success, 1 for no row or end of rows and 2 for failure.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Friend Class o77EsoCnApRisco
	Implements IDisposable
	
	Const ctObj As String = "o77EsoCnApRisco"
	
	''' <summary>
	''' Set by BuscaChave to True when a row with the full seven-column key was found. Salva reads
	''' it to choose insert or update but never changes it, so BuscaChave must run again after a
	''' row's existence changes.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave finished its query without error, and Salva refuses to run while
	''' it is False. It starts False in New and Salva and Exclui never reset it.
	''' </summary>
	Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Opened by MontaSet and kept open for LeProximo, it is closed only in Class_Terminate_VB6.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Holds 0 for success, 1 for no row or past the last row, and 2 for failure. BuscaChave leaves
	''' it unchanged and returns its answer instead.
	''' </summary>
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Starts at -1 in New, and MontaSet and BuscaChave refuse to run until BDClasse sets another
	''' value.
	''' </summary>
	Private mTipoBanco As Short
	
	
	'Local variable(s) to hold property value(s)
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mcpfTrab As String
	Private mnisTrab As String
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String
	Private mmatricula As String
	Private mCodAmbiente As String
	Private mCodGrupoRisco As Short
	Private mCodRisco As Short
	Private mcodAgente As String
	Private mintensidConcentracao As String
	Private mtecMedicao As String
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
	
	
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property
	
	
	Public Property CodAmbiente() As String
		Get
			CodAmbiente = mCodAmbiente
		End Get
		Set(ByVal Value As String)
			mCodAmbiente = Value
		End Set
	End Property
	
	
	Public Property CodGrupoRisco() As Short
		Get
			CodGrupoRisco = mCodGrupoRisco
		End Get
		Set(ByVal Value As Short)
			mCodGrupoRisco = Value
		End Set
	End Property
	
	
	Public Property CodRisco() As Short
		Get
			CodRisco = mCodRisco
		End Get
		Set(ByVal Value As Short)
			mCodRisco = Value
		End Set
	End Property
	
	
	Public Property codAgente() As String
		Get
			codAgente = mcodAgente
		End Get
		Set(ByVal Value As String)
			mcodAgente = Value
		End Set
	End Property
	
	
	Public Property intensidConcentracao() As String
		Get
			intensidConcentracao = mintensidConcentracao
		End Get
		Set(ByVal Value As String)
			mintensidConcentracao = Value
		End Set
	End Property
	
	
	Public Property tecMedicao() As String
		Get
			tecMedicao = mtecMedicao
		End Get
		Set(ByVal Value As String)
			mtecMedicao = Value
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
	''' Keeps the caller's own connection object. Class_Terminate_VB6 only drops the reference and
	''' does not close it.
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
	
	''' <summary>
	''' Opens every row that matches the first six key columns, leaving codAgente free, so one call
	''' yields all agents for one date, time, company, branch, identification key and environment,
	''' sorted by codAgente. On a hit the first row is copied into the properties and sMoveDados
	''' sets Retorno to 0. Retorno is 1 when nothing matched and 2 on any failure.
	''' </summary>
	Public Sub MontaSet()
		
		On Error GoTo ErrorHandler
		
		Dim Sql As String
		Dim lSql As CRSql80.CRSql
		
		Sql = ""
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Drops the previous recordset before the new query, so calling MontaSet again restarts
		' iteration from the first row.
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		Sql = "SELECT * FROM ESO_COND_APOS_RISCO"
		
		Sql = Sql & " WHERE "
		' Dates take the @ marker, strings are wrapped in $[ ] and numbers take %. CR_Traduz
		' receives this marked text, and on success the statement to execute is read from
		' CR_SQLGerado, so no quoting is done here.
		Sql = Sql & " DataGeracao = " & "@" & mDataGeracao
		Sql = Sql & " AND HoraGeracao =" & "$[" & mHoraGeracao & "]"
		Sql = Sql & " AND CodEmpresa =" & "$[" & mCodEmpresa & "]"
		Sql = Sql & " AND NroFilial = %" & mNroFilial
		Sql = Sql & " AND chvIdentificacao =" & "$[" & mchvIdentificacao & "]"
		Sql = Sql & " AND CodAmbiente =" & "$[" & mCodAmbiente & "]"
		
		Sql = Sql & " ORDER BY codAgente ASC"
		
		lSql = oSQL
		If lSql.CR_Traduz(Sql, False) Then
			mDset = mCnx.Execute(lSql.CR_SQLGerado, , 0)
		Else
			Call oErr.CR_ExibeErros(1019, lSql.CR_MsgErro & vbNewLine & lSql.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		lSql = Nothing
		
		' No row matched, so Retorno is 1 and the properties keep the key values the caller set.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		sMoveDados()
		
		Exit Sub
		
ErrorHandler: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Tests, from the current property values, whether a row exists with all seven key columns,
	''' and records the answer in mChaveExiste for Salva. It returns True only when a row was found.
	''' A missing connection, an unset BDClasse, a failed translation or a query error all give
	''' False and leave mBuscaChave False, so Salva will then refuse.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		On Error GoTo ErrorHandler
		
		Dim Sql As String
		Dim lSql As CRSql80.CRSql
		Dim lDset As ADODB.Recordset
		
		Sql = ""
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		Sql = "SELECT * FROM ESO_COND_APOS_RISCO"
		
		Sql = Sql & " WHERE "
		Sql = Sql & " DataGeracao = " & "@" & mDataGeracao
		Sql = Sql & " AND HoraGeracao =" & "$[" & mHoraGeracao & "]"
		Sql = Sql & " AND CodEmpresa =" & "$[" & mCodEmpresa & "]"
		Sql = Sql & " AND NroFilial = %" & mNroFilial
		Sql = Sql & " AND chvIdentificacao =" & "$[" & mchvIdentificacao & "]"
		Sql = Sql & " AND CodAmbiente =" & "$[" & mCodAmbiente & "]"
		Sql = Sql & " AND codAgente =" & "$[" & mcodAgente & "]"
		
		lSql = oSQL
		If lSql.CR_Traduz(Sql, False) Then
			lDset = mCnx.Execute(lSql.CR_SQLGerado, , 0)
		Else
			Call oErr.CR_ExibeErros(1019, lSql.CR_MsgErro & vbNewLine & lSql.CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
			' Skips setting mBuscaChave, so a failed translation leaves Salva blocked.
			GoTo Sair
		End If
		
		lSql = Nothing
		
		If lDset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
' Both the normal path and the error handler end here, so the local recordset is closed on every
' exit once the query has run.
Sair: 
		FechaRecordset(lDset)
		lDset = Nothing
		Exit Function
		
ErrorHandler: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Sair
		
	End Function
	
	''' <summary>
	''' pModo 1 asks for an insert and any other value asks for an update, and the choice must match
	''' what BuscaChave found. Example: BuscaChave returned False and pModo is 1, so lModo becomes 1
	''' and an INSERT runs. BuscaChave returned True and pModo is 1, so code 15 is reported and
	''' Retorno becomes 2 without touching the table. BuscaChave returned False and pModo is 0, so
	''' code 45 is reported instead.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		On Error GoTo ErrorHandler
		
		Dim lModo As Short
		Dim Sql As String
		Dim lSql As CRSql80.CRSql
		
		Sql = ""
		
		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If Not mChaveExiste Then
			If pModo = 1 Then
				lModo = 1
			Else
				Call oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
				mRetorno = 2
				GoTo Sair
			End If
		Else
			If pModo = 1 Then
				Call oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
				mRetorno = 2
				GoTo Sair
			Else
				lModo = 0
			End If
		End If
		
' Resume target for the error handler: the statement is rebuilt from the current properties and
' executed again.
MontaSql: 
		If lModo = 1 Then
			
			Sql = "INSERT INTO ESO_COND_APOS_RISCO("
			Sql = Sql & "DataGeracao,"
			Sql = Sql & "HoraGeracao,"
			Sql = Sql & "CodEmpresa,"
			Sql = Sql & "NroFilial,"
			Sql = Sql & "cpfTrab,"
			Sql = Sql & "nisTrab,"
			Sql = Sql & "CodPessoa,"
			Sql = Sql & "chvIdentificacao,"
			Sql = Sql & "matricula,"
			Sql = Sql & "CodAmbiente,"
			Sql = Sql & "CodGrupoRisco,"
			Sql = Sql & "CodRisco,"
			Sql = Sql & "codAgente,"
			Sql = Sql & "intensidConcentracao,"
			Sql = Sql & "tecMedicao,"
			Sql = Sql & "ChaveAlteracao)"
			
			Sql = Sql & " VALUES ("
			
			' An empty date, as sMoveDados leaves for a null column, is written as NULL instead of
			' the @ marker.
			If Trim(mDataGeracao) = "" Then
				Sql = Sql & "NULL,"
			Else
				Sql = Sql & "" & "@" & mDataGeracao & ","
			End If
			
			Sql = Sql & "" & "$[" & mHoraGeracao & "],"
			Sql = Sql & "" & "$[" & mCodEmpresa & "],"
			Sql = Sql & "" & "%" & mNroFilial & ","
			Sql = Sql & "" & "$[" & mcpfTrab & "],"
			Sql = Sql & "" & "$[" & mnisTrab & "],"
			Sql = Sql & "" & "%" & mCodPessoa & ","
			Sql = Sql & "" & "$[" & mchvIdentificacao & "],"
			Sql = Sql & "" & "$[" & mmatricula & "],"
			Sql = Sql & "" & "$[" & mCodAmbiente & "],"
			Sql = Sql & "" & "%" & mCodGrupoRisco & ","
			Sql = Sql & "" & "%" & mCodRisco & ","
			Sql = Sql & "" & "$[" & mcodAgente & "],"
			Sql = Sql & "" & "$[" & mintensidConcentracao & "],"
			Sql = Sql & "" & "$[" & mtecMedicao & "],"
			Sql = Sql & "" & "$[" & mChaveAlteracao & "])"
			
		Else
			
			' Rewrites only the non-key columns, and the seven key columns go in the WHERE clause.
			' Changing a key property therefore changes which row is updated, not that row's key.
			Sql = "UPDATE ESO_COND_APOS_RISCO SET "
			
			Sql = Sql & "cpfTrab =" & "$[" & mcpfTrab & "],"
			Sql = Sql & "nisTrab =" & "$[" & mnisTrab & "],"
			Sql = Sql & "CodPessoa = %" & mCodPessoa & ","
			Sql = Sql & "matricula =" & "$[" & mmatricula & "],"
			Sql = Sql & "CodGrupoRisco = %" & mCodGrupoRisco & ","
			Sql = Sql & "CodRisco = %" & mCodRisco & ","
			Sql = Sql & "intensidConcentracao =" & "$[" & mintensidConcentracao & "],"
			Sql = Sql & "tecMedicao =" & "$[" & mtecMedicao & "],"
			Sql = Sql & "ChaveAlteracao =" & "$[" & mChaveAlteracao & "]"
			
			Sql = Sql & " WHERE "
			Sql = Sql & " DataGeracao = " & "@" & mDataGeracao
			Sql = Sql & " AND HoraGeracao =" & "$[" & mHoraGeracao & "]"
			Sql = Sql & " AND CodEmpresa =" & "$[" & mCodEmpresa & "]"
			Sql = Sql & " AND NroFilial = %" & mNroFilial
			Sql = Sql & " AND chvIdentificacao =" & "$[" & mchvIdentificacao & "]"
			Sql = Sql & " AND CodAmbiente =" & "$[" & mCodAmbiente & "]"
			Sql = Sql & " AND codAgente =" & "$[" & mcodAgente & "]"
			
		End If
		
		lSql = oSQL
		If lSql.CR_Traduz(Sql, False) Then
			Call mCnx.Execute(lSql.CR_SQLGerado)
		Else
			Call oErr.CR_ExibeErros(1019, lSql.CR_MsgErro & vbNewLine & lSql.CR_SQLGerado, vbCritical, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		lSql = Nothing
		
		' Reached only after the statement ran, so Retorno 0 means the insert or update was
		' executed.
		mRetorno = 0
Sair: 
		Exit Sub
		
ErrorHandler: 
		' When CR_ExibeErros returns 4, the whole statement is rebuilt and executed again from
		' MontaSql, and this repeats for as long as it keeps returning 4. Any other answer sets
		' Retorno to 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = 4 Then
			Resume MontaSql
		Else
			mRetorno = 2
		End If
		Resume Sair
		
	End Sub
	
	''' <summary>
	''' Copies the current row of mDset into every column property, turning a null string or date
	''' into an empty string and a null number into 0, then sets Retorno to 0. It overwrites the key
	''' properties too, so BuscaChave, Salva and Exclui afterwards act on the row just read.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo ErrorHandler
		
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
			' With Option Strict Off the field value is converted implicitly to Short. A value
			' outside that range raises an error that lands in ErrorHandler with Retorno 2.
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
		
		If VB6VariantMethods.IsNull6(mDset.Fields("CodAmbiente").Value) Then
			mCodAmbiente = ""
		Else
			mCodAmbiente = mDset.Fields("CodAmbiente").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("CodGrupoRisco").Value) Then
			mCodGrupoRisco = 0
		Else
			mCodGrupoRisco = mDset.Fields("CodGrupoRisco").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("CodRisco").Value) Then
			mCodRisco = 0
		Else
			mCodRisco = mDset.Fields("CodRisco").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("codAgente").Value) Then
			mcodAgente = ""
		Else
			mcodAgente = mDset.Fields("codAgente").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("intensidConcentracao").Value) Then
			mintensidConcentracao = ""
		Else
			mintensidConcentracao = mDset.Fields("intensidConcentracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("tecMedicao").Value) Then
			mtecMedicao = ""
		Else
			mtecMedicao = mDset.Fields("tecMedicao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If
		
		mRetorno = 0
		
		Exit Sub
		
ErrorHandler: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Deletes the row identified by all seven key properties without consulting BuscaChave. A key
	''' with no matching row still executes and gives Retorno 0.
	''' </summary>
	Public Sub Exclui()
		
		On Error GoTo ErrorHandler
		
		Dim Sql As String
		Dim lSql As CRSql80.CRSql
		
		Sql = "DELETE FROM ESO_COND_APOS_RISCO"
		
		Sql = Sql & " WHERE "
		Sql = Sql & " DataGeracao = " & "@" & mDataGeracao
		Sql = Sql & " AND HoraGeracao =" & "$[" & mHoraGeracao & "]"
		Sql = Sql & " AND CodEmpresa =" & "$[" & mCodEmpresa & "]"
		Sql = Sql & " AND NroFilial = %" & mNroFilial
		Sql = Sql & " AND chvIdentificacao =" & "$[" & mchvIdentificacao & "]"
		Sql = Sql & " AND CodAmbiente =" & "$[" & mCodAmbiente & "]"
		Sql = Sql & " AND codAgente =" & "$[" & mcodAgente & "]"
		
		lSql = oSQL
		If lSql.CR_Traduz(Sql, False) Then
			Call mCnx.Execute(lSql.CR_SQLGerado)
		Else
			Call oErr.CR_ExibeErros(1019, lSql.CR_MsgErro & vbNewLine & lSql.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		lSql = Nothing
		
		mRetorno = 0
		
		Exit Sub
		
ErrorHandler: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Advances the recordset opened by MontaSet, loads the next row and sets Retorno to 1 at the
	''' end. Under Resume Next a failed MoveNext does not stop the EOF test or sMoveDados from
	''' running. Without a prior MontaSet, Retorno is 1 at once.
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
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' The recordset is closed and the references dropped. The connection is never closed here, because the caller
	''' owns it.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		' Lets teardown continue past any error, so a recordset that is already closed does not
		' stop the references from being dropped.
		On Error Resume Next
		
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
	
	''' <summary>
	''' Sets the string properties to empty and mTipoBanco to -1, which keeps the guard in MontaSet
	''' and BuscaChave active until BDClasse is set. Numeric properties keep their default 0 and
	''' DataGeracao stays Nothing.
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
		mCodAmbiente = ""
		mcodAgente = ""
		mintensidConcentracao = ""
		mtecMedicao = ""
		mChaveAlteracao = ""
		Class_Initialize_VB6()
	End Sub
	
	Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs the same teardown whether disposing is True or False.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
