' Holds one row of the PARAMETRO_ESOCIAL_FIL_ALIQENT table in private fields exposed as
' properties, and reads, inserts, updates and deletes such rows through an ADODB connection
' supplied by the caller. Every statement is written as text with type markers ($[...] for text, %
' for integers, # for doubles, @ for dates), translated by CR77Lib.oSQL.CR_Traduz and then
' executed. Errors are reported through CR77Lib.oErr.CR_ExibeErros, and Retorno is set to 0 on
' success, 1 when no row is available and 2 on failure. BDConexao and BDClasse must be set before
' MontaSet or BuscaChave will run. MontaSet loads the first matching row and LeProximo the
' following ones, while BuscaChave must run before Salva because Salva picks insert or update from
' its result.
Imports VBLibrary

Friend Class o77ParEsoFilAliqEnt
    Implements IDisposable

	Private Const ctObj As String = "o77ParEsoFilAliqEnt"
	''' <summary>
	''' Records whether the last BuscaChave found the key row; it only means something while
	''' mBuscaChave is True.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' Becomes True only after a BuscaChave whose query ran without error; Salva refuses to run
	''' while it is False.
	''' </summary>
	Private mBuscaChave As Boolean = False
	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	Private mRetorno As Short
	''' <summary>
	''' Chooses the MontaSet filter when vAllEmp is False. Setting BDConexao turns it on, so a
	''' caller who wants the detail filter must write TotalSet False after setting the connection.
	''' </summary>
	Private mTotalSet As Boolean
	
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means no database class was given. MontaSet and BuscaChave report error 1020 and stop
	''' until BDClasse stores some other value.
	''' </summary>
	Private mTipoBanco As Short = -1
		
	Private mparFilCodEmpresa As String = ""
	Private mparFilNroFilial As Short
	Private mparFilNroSequencial As Short
	Private mparFilNroDetalhe As Short
	Private mparFilNomeParametro As String = ""
	Private mparFilConteudoParam As String = ""
	''' <summary>
	''' Declared as Object so it can hold either the date read from the row or "" when the column is
	''' NULL.
	''' </summary>
	Private mparFilConteudoData As Object
	Private mparFilConteudoValorInt As Short
	Private mparFilConteudoValorDbl As Double
	

	Public Property FilCodEmpresa() As String
		Get
			FilCodEmpresa = mparFilCodEmpresa
		End Get
		Set(ByVal Value As String)
			mparFilCodEmpresa = Value
		End Set
	End Property
	
	Public Property FilNroFilial() As Short
		Get
			FilNroFilial = mparFilNroFilial
		End Get
		Set(ByVal Value As Short)
			mparFilNroFilial = Value
		End Set
	End Property
	
	Public Property FilNroSequencial() As Short
		Get
			FilNroSequencial = mparFilNroSequencial
		End Get
		Set(ByVal Value As Short)
			mparFilNroSequencial = Value
		End Set
	End Property
	
	Public Property FilNroDetalhe() As Short
		Get
			FilNroDetalhe = mparFilNroDetalhe
		End Get
		Set(ByVal Value As Short)
			mparFilNroDetalhe = Value
		End Set
	End Property
	
	Public Property FilNomeParametro() As String
		Get
			FilNomeParametro = mparFilNomeParametro
		End Get
		Set(ByVal Value As String)
			mparFilNomeParametro = Value
		End Set
	End Property
	
	Public Property FilConteudoParam() As String
		Get
			FilConteudoParam = mparFilConteudoParam
		End Get
		Set(ByVal Value As String)
			mparFilConteudoParam = Value
		End Set
	End Property
	
	Public Property FilConteudoData() As Object
		Get
			FilConteudoData = mparFilConteudoData
		End Get
		Set(ByVal Value As Object)
			mparFilConteudoData = Value
		End Set
	End Property
	
	Public Property FilConteudoValorInt() As Short
		Get
			FilConteudoValorInt = mparFilConteudoValorInt
		End Get
		Set(ByVal Value As Short)
			mparFilConteudoValorInt = Value
		End Set
	End Property
	
	Public Property FilConteudoValorDbl() As Double
		Get
			FilConteudoValorDbl = mparFilConteudoValorDbl
		End Get
		Set(ByVal Value As Double)
			mparFilConteudoValorDbl = Value
		End Set
	End Property
	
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
	''' Always filters by company and branch. The rest of the query depends on two settings. With
	''' vAllEmp False and mTotalSet False, it keeps only the current detail and sets no order. With
	''' vAllEmp False and mTotalSet True, it keeps sequences 10, 20, 30, 40 and 50, ordered by
	''' detail then sequence. With vAllEmp True, it keeps every row of the branch in the same order.
	''' </summary>
	Public Sub MontaSet(ByRef vAllEmp As Boolean)
		On Error GoTo MontaSetErr
		
		Dim SQL As String
		SQL = ""
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Closes any recordset left by an earlier call before the new one replaces it, so
		' LeProximo always walks the latest result.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		SQL = "SELECT * FROM PARAMETRO_ESOCIAL_FIL_ALIQENT"
		SQL = SQL & " WHERE "
		SQL = SQL & " parFilCodEmpresa =$[" & mparFilCodEmpresa & "]"
		SQL = SQL & " AND parFilNroFilial = %" & mparFilNroFilial
		
		If Not vAllEmp Then
			If Not mTotalSet Then
				SQL = SQL & " AND parFilNroDetalhe = %" & mparFilNroDetalhe
			Else
				SQL = SQL & " AND (ParFilNroSequencial = %10"
				SQL = SQL & " OR ParFilNroSequencial = %20"
				SQL = SQL & " OR ParFilNroSequencial = %30"
				SQL = SQL & " OR ParFilNroSequencial = %40"
				SQL = SQL & " OR ParFilNroSequencial = %50)"
				SQL = SQL & " ORDER BY parFilNrodetalhe, ParFilNroSequencial"
			End If
		Else
			SQL = SQL & " ORDER BY parFilNrodetalhe, ParFilNroSequencial"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' On an empty result the fields keep their previous values and only Retorno changes to 1.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' Copies the first row into the fields; sMoveDados sets Retorno to 0, or to 2 if a column
		' cannot be read.
		Call sMoveDados()
		Exit Sub
		
MontaSetErr: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Looks up the full four-part key (company, branch, sequence, detail) and stores the outcome
	''' for Salva. It returns True only when the row exists. Connection and class errors leave
	''' mBuscaChave False, so a following Salva fails with error 1024.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo BuscaChaveErr
		
		Dim SQL As String
		Dim rs As ADODB.Recordset
		mBuscaChave = False
		BuscaChave = False
		SQL = ""
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		SQL = "SELECT * FROM PARAMETRO_ESOCIAL_FIL_ALIQENT"
		SQL = SQL & " WHERE "
		SQL = SQL & " parFilCodEmpresa =$[" & mparFilCodEmpresa & "]"
		SQL = SQL & " AND parFilNroFilial = %" & mparFilNroFilial
		SQL = SQL & " AND parFilNroSequencial = %" & mparFilNroSequencial
		SQL = SQL & " AND parFilNroDetalhe = %" & mparFilNroDetalhe
		
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				rs = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' A translation failure skips the lines that set mBuscaChave, so it stays False.
				GoTo BuscaChaveFim
			End If
		End With
		
		If rs.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
BuscaChaveFim: 
		FechaRecordset(rs)
		rs = Nothing
		Exit Function
		
BuscaChaveErr: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume BuscaChaveFim
	End Function
	
	''' <summary>
	''' pModo 1 inserts and any other value updates, but only when this matches the last BuscaChave.
	''' Inserting an existing key raises error 15 and updating a missing one raises error 45, both
	''' with Retorno 2.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo SalvaErr
		
		Dim vModo As Short
		Dim SQL As String
		SQL = ""
		
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If Not mChaveExiste Then
			If pModo = 1 Then
				vModo = 1
			Else
				Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				vModo = 0
			End If
		End If
		
' Target of the retry from the error handler; vModo keeps the mode chosen above, so the same
' statement is rebuilt and run again.
SalvaResume: 
		If vModo = 1 Then
			SQL = "INSERT INTO PARAMETRO_ESOCIAL_FIL_ALIQENT("
			SQL = SQL & "parFilCodEmpresa,"
			SQL = SQL & "parFilNroFilial,"
			SQL = SQL & "parFilNroSequencial,"
			SQL = SQL & "parFilNroDetalhe,"
			SQL = SQL & "parFilNomeParametro,"
			SQL = SQL & "parFilConteudoParam,"
			SQL = SQL & "parFilConteudoData,"
			SQL = SQL & "parFilConteudoValorInt,"
			SQL = SQL & "parFilConteudoValorDbl)"
			
			SQL = SQL & " VALUES ("
			SQL = SQL & "$[" & mparFilCodEmpresa & "],"
			SQL = SQL & "%" & mparFilNroFilial & ","
			SQL = SQL & "%" & mparFilNroSequencial & ","
			SQL = SQL & "%" & mparFilNroDetalhe & ","
			SQL = SQL & "$[" & mparFilNomeParametro & "],"
			SQL = SQL & "$[" & mparFilConteudoParam & "],"
			
			' On insert, an empty or blank date value is stored as NULL, and any other value is
			' sent with the @ date marker.
			If Trim(mparFilConteudoData) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & ("@" & mparFilConteudoData & ",")
			End If
			
			SQL = SQL & "%" & mparFilConteudoValorInt & ","
			SQL = SQL & "#" & mparFilConteudoValorDbl & ")"
		Else
			' The update changes only the non-key columns; the four key fields in the WHERE clause
			' identify the row.
			SQL = "UPDATE PARAMETRO_ESOCIAL_FIL_ALIQENT SET "
			SQL = SQL & "parFilNomeParametro =$[" & mparFilNomeParametro & "],"
			SQL = SQL & "parFilConteudoParam =$[" & mparFilConteudoParam & "],"
			
			' On update, a value that is not a date, including the "" that sMoveDados stores for
			' NULL, writes NULL.
			If Not VB6Methods.IsDate6(mparFilConteudoData) Then
				SQL = SQL & "parFilConteudoData = " & "NULL,"
			Else
				SQL = SQL & ("parFilConteudoData = " & "@" & mparFilConteudoData & ",")
			End If
			
			SQL = SQL & "parFilConteudoValorInt = %" & mparFilConteudoValorInt & ","
			SQL = SQL & "parFilConteudoValorDbl = #" & mparFilConteudoValorDbl
			SQL = SQL & " WHERE "
			SQL = SQL & " parFilCodEmpresa =$[" & mparFilCodEmpresa & "]"
			SQL = SQL & " AND parFilNroFilial = %" & mparFilNroFilial
			SQL = SQL & " AND parFilNroSequencial = %" & mparFilNroSequencial
			SQL = SQL & " AND parFilNroDetalhe = %" & mparFilNroDetalhe
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
SalvaFim: 
		
		Exit Sub
SalvaErr: 
		' A return of 4 from the error display makes Salva retry the statement; any other return
		' ends with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume SalvaResume
		End If
		mRetorno = 2
		Resume SalvaFim
	End Sub
	
	''' <summary>
	''' Copies the current row of mDset into the fields, turning NULL text columns into "" and NULL
	''' numeric columns into 0. The date column becomes "" when NULL, which Salva turns back into
	''' NULL.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo MoveDadosErr
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("parFilCodEmpresa").Value) Then
			mparFilCodEmpresa = ""
		Else
			mparFilCodEmpresa = mDset.Fields("parFilCodEmpresa").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("parFilNroFilial").Value) Then
			mparFilNroFilial = 0
		Else
			mparFilNroFilial = mDset.Fields("parFilNroFilial").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("ParFilNroSequencial").Value) Then
			mparFilNroSequencial = 0
		Else
			mparFilNroSequencial = mDset.Fields("ParFilNroSequencial").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("parFilNrodetalhe").Value) Then
			mparFilNroDetalhe = 0
		Else
			mparFilNroDetalhe = mDset.Fields("parFilNrodetalhe").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("parFilNomeParametro").Value) Then
			mparFilNomeParametro = ""
		Else
			mparFilNomeParametro = mDset.Fields("parFilNomeParametro").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoParam").Value) Then
			mparFilConteudoParam = ""
		Else
			mparFilConteudoParam = mDset.Fields("parFilConteudoParam").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoData").Value) Then
			mparFilConteudoData = ""
		Else
			mparFilConteudoData = mDset.Fields("parFilConteudoData").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoValorInt").Value) Then
			mparFilConteudoValorInt = 0
		Else
			mparFilConteudoValorInt = mDset.Fields("parFilConteudoValorInt").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("parFilConteudoValorDbl").Value) Then
			mparFilConteudoValorDbl = 0
		Else
			' The stored double comes from CR_fFormataValor, not straight from the column.
			mparFilConteudoValorDbl = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("parFilConteudoValorDbl").Value)
		End If
		
		mRetorno = 0
		Exit Sub
		
MoveDadosErr: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' The key here has no sequence, so every sequence row of the current company, branch and
	''' detail is deleted in one statement. No BuscaChave is needed first.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo ExcluiErr
		
		Dim SQL As String
		SQL = "DELETE FROM PARAMETRO_ESOCIAL_FIL_ALIQENT"
		SQL = SQL & " WHERE "
		SQL = SQL & " parFilCodEmpresa =$[" & mparFilCodEmpresa & "]"
		SQL = SQL & " AND parFilNroFilial = %" & mparFilNroFilial
		SQL = SQL & " AND parFilNroDetalhe = %" & mparFilNroDetalhe
		
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		Exit Sub
		
ExcluiErr: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Moves to the next row of the last MontaSet result and loads it. Retorno 1 marks the end of
	''' the rows, so callers loop until it is 1. Errors from MoveNext are ignored by Resume Next,
	''' and the EOF test decides instead.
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
			Exit Sub
		End If
		Call sMoveDados()
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Closes the recordset and drops the references to it and the connection; the connection is not closed.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The disposing flag is ignored, so the same cleanup runs on every path. Errors during that
	''' cleanup are suppressed.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
