' Reads and writes rows of table RGL_HIST_EXM_CAGED, using person code, occurrence date and
' occurrence text as the row key and one property per column. A caller sets BDConexao and BDClasse
' and fills the key properties. It can then call MontaSet or MontaSet2 to load the first matching
' row and LeProximo to step through the rest. Or it can call BuscaChave followed by Salva to
' insert or update a row, or call Exclui to delete one. Each statement is written with %, @ and
' $[...] markers, passed through CR77Lib.oSQL.CR_Traduz, and the generated text is what gets
' executed. Failures are shown through CR_ExibeErros, and most methods leave their outcome in
' Retorno.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class o77RglHstExmCaged
	Implements System.IDisposable
	
	
	Private Const ctObj As String = "o77RglHstExmCaged"
	
	
	
	''' <summary>
	''' Set by BuscaChave to whether a row with the current key exists; Salva uses it to allow an
	''' insert or an update.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave ran its query without error; Salva refuses to run while it is
	''' False. Only BuscaChave resets it.
	''' </summary>
	Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Result of the last MontaSet or MontaSet2 call, read by sMoveDados and advanced by LeProximo.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Outcome codes set here: 0 success, 1 no row or end of rows, 2 error.
	''' </summary>
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Starts at -1 from the constructor, which means unset; MontaSet, MontaSet2 and BuscaChave
	''' stop with error 1020 until BDClasse changes it.
	''' </summary>
	Private mTipoBanco As Short
	
	
	
	'property variables
	
	
	
	Private mrheCodPessoa As Integer
	''' <summary>
	''' Object, so it can hold a database date, or "" when the column was NULL; it is concatenated
	''' into SQL after the @ marker.
	''' </summary>
	Private mrheDataOcorrencia As Object
	Private mrheOcorrencia As String
	Private mrheNroExame As String
	
	Private mrheDataExame As Object
	Private mrheCNPJLab As String
	Private mrheUFCRM As String
	Private mrheCRM As String
	
	Public Property CodPessoa() As Integer
	Get
		CodPessoa = mrheCodPessoa
	End Get
	Set(ByVal Value As Integer)
		mrheCodPessoa = Value
	End Set
	End Property
	
	
	Public Property DataOcorrencia() As Object
	Get
		DataOcorrencia = mrheDataOcorrencia
	End Get
	Set(ByVal Value As Object)
		mrheDataOcorrencia = Value
	End Set
	End Property
	
	
	Public Property Ocorrencia() As String
	Get
		Ocorrencia = mrheOcorrencia
	End Get
	Set(ByVal Value As String)
		mrheOcorrencia = Value
	End Set
	End Property
	
	
	Public Property NroExame() As String
	Get
		NroExame = mrheNroExame
	End Get
	Set(ByVal Value As String)
		mrheNroExame = Value
	End Set
	End Property
	
	
	Public Property DataExame() As Object
	Get
		DataExame = mrheDataExame
	End Get
	Set(ByVal Value As Object)
		mrheDataExame = Value
	End Set
	End Property
	
	
	Public Property CNPJLab() As String
	Get
		CNPJLab = mrheCNPJLab
	End Get
	Set(ByVal Value As String)
		mrheCNPJLab = Value
	End Set
	End Property
	
	
	Public Property ufCRM() As String
	Get
		ufCRM = mrheUFCRM
	End Get
	Set(ByVal Value As String)
		mrheUFCRM = Value
	End Set
	End Property
	
	
	Public Property CRM() As String
	Get
		CRM = mrheCRM
	End Get
	Set(ByVal Value As String)
		mrheCRM = Value
	End Set
	End Property
	
	Public Property BDConexao() As ADODB.Connection
		
		Get 
			BDConexao = mCnx
		End Get
		
		Set(ByVal Value As ADODB.Connection)
			' The new Connection is replaced at once by Value, so the object kept is the one the
			' caller passed in.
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
	''' Loads the rows for one person and occurrence date, narrowed to one occurrence when
	''' Ocorrencia is not blank, and ordered by occurrence. The first row is copied into the
	''' properties.
	''' </summary>
	Public Sub MontaSet()
		
		On Error GoTo MontaSet_Err
		
		Dim SQL As String
		
		SQL = ""
		
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Closes and drops any earlier result before the new query replaces it.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		SQL = "SELECT * FROM RGL_HIST_EXM_CAGED"
		SQL = SQL & " WHERE "
		SQL = SQL & " rheCodPessoa = %" & CStr(mrheCodPessoa)
		' Example: with CodPessoa 57 and Ocorrencia blank, the text sent to CR_Traduz is "SELECT *
		' FROM RGL_HIST_EXM_CAGED WHERE  rheCodPessoa = %57 AND rheDataOcorrencia = @" plus the
		' date and " ORDER BY rheOcorrencia ASC".
		SQL = SQL & (" AND rheDataOcorrencia = @" & mrheDataOcorrencia)
		If VB.Trim(mrheOcorrencia) <> "" Then
			SQL = SQL & " AND rheOcorrencia =$[" & mrheOcorrencia & "]"
		End If
		SQL = SQL & " ORDER BY rheOcorrencia ASC"
		
		With CR77Lib.oSQL
			' On translation failure the message and the generated SQL are shown together, and
			' Retorno is 2.
			If Not .CR_Traduz(SQL, False) Then
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			Else
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		
		' An empty result sets Retorno 1 and leaves the properties holding the caller's values.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
MontaSet_Err: 
		CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Same as MontaSet, but it filters only by person code with no ORDER BY, so LeProximo walks
	''' every row of that person in the order the database returns. Its messages still name
	''' MontaSet.
	''' </summary>
	Public Sub MontaSet2()
		
		On Error GoTo MontaSet_Err
		
		Dim SQL As String
		
		SQL = ""
		
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		SQL = "SELECT * FROM RGL_HIST_EXM_CAGED"
		SQL = SQL & " WHERE "
		SQL = SQL & " rheCodPessoa = %" & CStr(mrheCodPessoa)
		
		With CR77Lib.oSQL
			If Not .CR_Traduz(SQL, False) Then
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			Else
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
MontaSet_Err: 
		CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	''' <summary>
	''' Tests whether the full key exists and returns True when it does. Ocorrencia is always part
	''' of the filter here, even when blank. The local mDset hides the field, so the result loaded
	''' by MontaSet is not disturbed.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		On Error GoTo BuscaChave_Err
		
		Dim SQL As String
		Dim mDset As ADODB.Recordset
		
		SQL = ""
		
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		SQL = "SELECT * FROM RGL_HIST_EXM_CAGED"
		SQL = SQL & " WHERE "
		SQL = SQL & " rheCodPessoa = %" & CStr(mrheCodPessoa)
		SQL = SQL & (" AND rheDataOcorrencia = @" & mrheDataOcorrencia)
		SQL = SQL & " AND rheOcorrencia =$[" & mrheOcorrencia & "]"
		
		With CR77Lib.oSQL
			If Not .CR_Traduz(SQL, False) Then
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' Skips to cleanup with mBuscaChave still False, so a following Salva is refused.
				GoTo Exit_Function
			Else
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		
		If mDset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
Exit_Function: 
		' Also reached from the error handler through Resume, so the local recordset is closed on
		' every path; a State of 0 means already closed.
		If Not mDset Is Nothing Then
			If mDset.State <> 0 Then mDset.Close()
		End If
		mDset = Nothing
		Exit Function
		
BuscaChave_Err: 
		CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: BuscaChave", 0)
		
		mBuscaChave = False
		BuscaChave = False
		
		Resume Exit_Function
		
	End Function
	
	''' <summary>
	''' pModo 1 means insert and needs BuscaChave to have found no row; any other value means update
	''' and needs the row to exist. Example: the row exists and pModo is 1, so error 15 is shown and
	''' Retorno is 2. The row is missing and pModo is 2, so error 45 is shown.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		On Error GoTo Salva_Err
		
		Dim SQL As String
		Dim pInclui As Short
		
		SQL = ""
		
		If mBuscaChave = False Then
			CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mChaveExiste = False Then
			If pModo = 1 Then
				pInclui = 1
			Else
				CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo <> 1 Then
				pInclui = 0
			Else
				CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End If
		
		
' Target of the retry in Salva_Err; the statement is rebuilt from the current properties each
' time.
Salva_Exec: 
		'INCLUIR
		If pInclui = 1 Then
			
			SQL = "INSERT INTO RGL_HIST_EXM_CAGED("
			SQL = SQL & "rheCodPessoa,"
			SQL = SQL & "rheDataOcorrencia,"
			SQL = SQL & "rheOcorrencia,"
			SQL = SQL & "rheNroExame,"
			SQL = SQL & "rheDataExame,"
			SQL = SQL & "rheCNPJLab,"
			SQL = SQL & "rheUFCRM,"
			SQL = SQL & "rheCRM)"
			SQL = SQL & " VALUES ("
			
			SQL = SQL & "%" & CStr(mrheCodPessoa) & ","
			
			' Trim of an empty or blank date writes NULL; any other value is sent after the @
			' marker.
			If VB.Trim(mrheDataOcorrencia) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & ("@" & mrheDataOcorrencia & ",")
			End If
			
			SQL = SQL & "$[" & mrheOcorrencia & "],"
			SQL = SQL & "$[" & mrheNroExame & "],"
			
			If VB.Trim(mrheDataExame) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & ("@" & mrheDataExame & ",")
			End If
			
			SQL = SQL & "$[" & mrheCNPJLab & "],"
			SQL = SQL & "$[" & mrheUFCRM & "],"
			SQL = SQL & "$[" & mrheCRM & "])"
			
			
			'ALTERAR
		Else
			
			' Only the non-key columns change; the WHERE clause uses the current key properties,
			' so Salva cannot move a row to a new key.
			SQL = "UPDATE RGL_HIST_EXM_CAGED SET "
			
			SQL = SQL & "rheNroExame =$[" & mrheNroExame & "],"
			
			' Here the check is IsDate6, not a blank test, so any value that is not a date is
			' stored as NULL on update.
			If Not VBLibrary.VB6Methods.IsDate6(mrheDataExame) Then
				SQL = SQL & "rheDataExame = NULL,"
			Else
				SQL = SQL & ("rheDataExame = @" & mrheDataExame & ",")
			End If
			
			SQL = SQL & "rheCNPJLab =$[" & mrheCNPJLab & "],"
			SQL = SQL & "rheUFCRM =$[" & mrheUFCRM & "],"
			SQL = SQL & "rheCRM =$[" & mrheCRM & "]"
			
			SQL = SQL & " WHERE "
			
			SQL = SQL & " rheCodPessoa = %" & CStr(mrheCodPessoa)
			SQL = SQL & (" AND rheDataOcorrencia = @" & mrheDataOcorrencia)
			SQL = SQL & " AND rheOcorrencia =$[" & mrheOcorrencia & "]"
			
		End If
		
		
		With CR77Lib.oSQL
			If Not .CR_Traduz(SQL, False) Then
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				' Option -1 is passed and no result is read back.
				mCnx.Execute(.CR_SQLGerado, , -1)
			End If
		End With
		
		mRetorno = 0
		
Salva_Fim: 
		Exit Sub
		
Salva_Err: 
		' When CR_ExibeErros returns 4, the statement is rebuilt and executed again; any other
		' answer ends with Retorno 2.
		Select Case CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: Salva", 0)
			Case 4
				Resume Salva_Exec
			Case Else
				mRetorno = 2
				Resume Salva_Fim
				
		End Select
		
	End Sub
	
	''' <summary>
	''' Copies the current row into the property fields. A NULL becomes 0 for the person code and ""
	''' for the others, so the date Objects may then hold "". It is shared by MontaSet, MontaSet2
	''' and LeProximo.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo sMoveDados_Err
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' se não tem valor no Banco, define como 0
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rheCodPessoa").Value) = True Then
			mrheCodPessoa = 0
		Else
			' CInt raises an error for values outside Integer range; the handler then sets Retorno
			' 2.
			mrheCodPessoa = CInt(mDset.Fields("rheCodPessoa").Value)
		End If
		
		' se não tem valor no Banco, define como ""
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rheDataOcorrencia").Value) = True Then
			mrheDataOcorrencia = ""
		Else
			mrheDataOcorrencia = mDset.Fields("rheDataOcorrencia").Value
		End If
		
		' se não tem valor no Banco, define como ""
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rheOcorrencia").Value) = True Then
			mrheOcorrencia = ""
		Else
			mrheOcorrencia = CStr(mDset.Fields("rheOcorrencia").Value)
		End If
		
		' se não tem valor no Banco, define como ""
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rheNroExame").Value) = True Then
			mrheNroExame = ""
		Else
			mrheNroExame = CStr(mDset.Fields("rheNroExame").Value)
		End If
		
		' se não tem valor no Banco, define como ""
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rheDataExame").Value) = True Then
			mrheDataExame = ""
		Else
			mrheDataExame = mDset.Fields("rheDataExame").Value
		End If
		
		' se não tem valor no Banco, define como ""
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rheCNPJLab").Value) = True Then
			mrheCNPJLab = ""
		Else
			mrheCNPJLab = CStr(mDset.Fields("rheCNPJLab").Value)
		End If
		
		' se não tem valor no Banco, define como ""
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rheUFCRM").Value) = True Then
			mrheUFCRM = ""
		Else
			mrheUFCRM = CStr(mDset.Fields("rheUFCRM").Value)
		End If
		
		' se não tem valor no Banco, define como ""
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rheCRM").Value) = True Then
			mrheCRM = ""
		Else
			mrheCRM = CStr(mDset.Fields("rheCRM").Value)
		End If
		
		mRetorno = 0
		Exit Sub
		
sMoveDados_Err: 
		CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes by the full key without checking the connection or BuscaChave. With no connection,
	''' Execute raises an error that the handler turns into Retorno 2.
	''' </summary>
	Public Sub Exclui()
		
		On Error GoTo Exclui_Err
		
		Dim SQL As String
		
		SQL = "DELETE FROM RGL_HIST_EXM_CAGED"
		SQL = SQL & " WHERE "
		SQL = SQL & " rheCodPessoa = %" & CStr(mrheCodPessoa)
		SQL = SQL & (" AND rheDataOcorrencia = @" & mrheDataOcorrencia)
		SQL = SQL & " AND rheOcorrencia =$[" & mrheOcorrencia & "]"
		
		With CR77Lib.oSQL
			If Not .CR_Traduz(SQL, False) Then
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			Else
				mCnx.Execute(.CR_SQLGerado, , -1)
			End If
		End With
		
		
		mRetorno = 0
		Exit Sub
		
Exclui_Err: 
		CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		
	End Sub
	
	Public Sub LeProximo()
		
		
		' MoveNext errors are ignored here, so Retorno reflects only the EOF test or sMoveDados.
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		' Reaching the end sets Retorno 1; the properties keep the last row read.
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
		
		
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	''' <summary>
	''' Closes the recordset and drops the references; the connection is not closed, because it is passed in through
	''' BDConexao.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
	''' <summary>
	''' The date Objects are left as Nothing, while the string fields start as "".
	''' </summary>
	Public Sub New()
		MyBase.New()
		'inicialização
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1
		mrheOcorrencia = ""
		mrheNroExame = ""
		mrheCNPJLab = ""
		mrheUFCRM = ""
		mrheCRM = ""
		Class_Initialize_VB6()
	End Sub
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		System.GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The disposing flag is not consulted; both Dispose paths run the same cleanup.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
