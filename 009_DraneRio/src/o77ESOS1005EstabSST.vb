' Reads, inserts, updates and deletes rows of ESO_S1005_TAB_ESTAB_PRGSST through an ADO connection
' supplied by the caller, carrying each row in the public properties. The caller sets BDConexao
' and BDClasse and fills the key properties. It then either calls MontaSet and LeProximo to load
' matching rows one at a time, or BuscaChave followed by Salva to write, or Exclui to delete. Each
' statement is built in a placeholder dialect (@ before dates, $[...] around strings, % before
' numbers) and converted by CR77Lib.oSQL.CR_Traduz before it runs. Outcomes land in Retorno as 0
' for success, 1 for no row or end of data, and 2 for an error.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77ESOS1005EstabSST
	Implements IDisposable
	
	
	Private Const ctObj As String = "o77ESOS1005EstabSST" 
	
	''' <summary>
	''' Holds whether the last completed BuscaChave found the row, and Salva uses it to choose
	''' between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave finished a lookup without error, and Salva refuses to run while
	''' it is False. Changing the key properties afterwards does not clear it.
	''' </summary>
	Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Status of the last MontaSet, Salva, Exclui, LeProximo or row copy. BuscaChave reports only
	''' through its return value and leaves this unchanged.
	''' </summary>
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Stays at -1 from the constructor until BDClasse is set, and MontaSet and BuscaChave stop
	''' with error 1020 while it is -1.
	''' </summary>
	Private mTipoBanco As Short
	
	''' <summary>
	''' Declared as Object, so a date or text is pasted after "@" as is. A null column read by
	''' sMoveDados turns it into "".
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mIdentEstabelecimento As String
	Private midChvEstabelecimento As String
	Private mOperacao As String
	Private mprogSST As String
	''' <summary>
	''' Holds a date or "" after a null read, and is the only column Salva changes on update.
	''' </summary>
	Private mdtIniProg As Object
	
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
	
	Public Property Operacao() As String
		Get
			Operacao = mOperacao
		End Get
		Set(ByVal Value As String)
			mOperacao = Value
		End Set
	End Property
	
	Public Property progSST() As String
		Get
			progSST = mprogSST
		End Get
		Set(ByVal Value As String)
			mprogSST = Value
		End Set
	End Property
	
	Public Property dtIniProg() As Object
		Get
			dtIniProg = mdtIniProg
		End Get
		Set(ByVal Value As Object)
			mdtIniProg = Value
		End Set
	End Property
	
	''' <summary>
	''' Every query in the class runs on this connection. Class_Terminate_VB6 only drops the
	''' reference and never closes it.
	''' </summary>
	Public WriteOnly Property BDConexao() As ADODB.Connection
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
	
	''' <summary>
	''' Must be given a value other than -1 before MontaSet or BuscaChave will run.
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
	''' Loads all rows matching the key properties into mDset and copies the first row into the
	''' properties. Empty result sets Retorno to 1, and errors set it to 2.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo L0
		
		Dim wRs As String
		Dim wOrdem As String
		wRs = ""
		
		If Not mCnx Is Nothing Then
		Else
			Dim tmpErr As Short
			tmpErr = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco <> -1 Then
		Else
			Dim tmpErr2 As Short
			tmpErr2 = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Closing and dropping the old recordset means LeProximo steps through this new result only.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		wRs = "SELECT * FROM ESO_S1005_TAB_ESTAB_PRGSST"

		wRs = wRs & " WHERE "
		wRs = wRs & " DataGeracao = @" & mDataGeracao
		wRs = wRs & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wRs = wRs & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wRs = wRs & " AND NroFilial = %" & CStr(mNroFilial)
		wRs = wRs & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
		wRs = wRs & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
		wRs = wRs & " AND Operacao =$[" & mOperacao & "]"
		
		' An empty progSST drops that filter, so every program for the other seven key values is
		' returned, sorted. For example, Operacao "A" with progSST "" ends the query with
		' "Operacao =$[A] ORDER BY progSST ASC". A filled progSST matches at most the one exact
		' row and adds no ORDER BY.
		If mprogSST <> "" Then
			wRs = wRs & " AND progSST =$[" & mprogSST & "]"
		Else
			wRs = wRs & " ORDER BY progSST ASC"
		End If

		With CR77Lib.oSQL
			If .CR_Traduz(wRs, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Dim tmpErr3 As Short
				tmpErr3 = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' On no match the properties keep the filter values already set and are not cleared.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' Overwrites every property, keys included, with the first row. A following Salva or
		' Exclui therefore targets that row.
		sMoveDados()
		
		Exit Sub
		
L0: 
		Dim tmpErr4 As Short
		tmpErr4 = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Checks whether a row exists with all eight key values, always including progSST even when it
	''' is "". Both the return value and mChaveExiste carry the answer. A translation failure jumps
	''' to L1 with mBuscaChave still False, so Salva will refuse.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo L2
		
		Dim mRsChave As ADODB.Recordset
		Dim wRs As String
		mBuscaChave = False
		BuscaChave = False
		wRs = ""

		If mCnx Is Nothing Then
			Dim tmpErr As Short
			tmpErr = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Dim tmpErr2 As Short
			tmpErr2 = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		wRs = "SELECT * FROM ESO_S1005_TAB_ESTAB_PRGSST"

		wRs = wRs & " WHERE "
		wRs = wRs & " DataGeracao = @" & mDataGeracao
		wRs = wRs & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wRs = wRs & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wRs = wRs & " AND NroFilial = %" & CStr(mNroFilial)
		wRs = wRs & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
		wRs = wRs & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
		wRs = wRs & " AND Operacao =$[" & mOperacao & "]"
		wRs = wRs & " AND progSST =$[" & mprogSST & "]"

		With CR77Lib.oSQL
			If .CR_Traduz(wRs, False) Then
				mRsChave = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Dim tmpErr3 As Short
				tmpErr3 = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo L1
			End If
		End With
		
		
		If mRsChave.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
' Every path reaches here, including the error handler through Resume L1, so the temporary
' recordset is always closed.
L1: 
		FechaRecordset(mRsChave)
		mRsChave = Nothing
		Exit Function
		
L2: 
		Dim tmpErr4 As Short
		tmpErr4 = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume L1
	End Function
	
	''' <summary>
	''' pModo 1 asks for an insert and any other value asks for an update. Key missing with 1
	''' inserts, and missing with another value raises error 45. Key present with 1 raises error 15,
	''' and present with another value updates.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo L3
		Dim wRs As String
		
		Dim wInsert As Short
		wRs = ""

		If Not mBuscaChave Then
			Dim tmpErr As Short
			tmpErr = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If (mChaveExiste = False) Then
			If pModo = 1 Then
				wInsert = 1
			Else
				Dim tmpErr2 As Short
				tmpErr2 = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else 
			If pModo = 1 Then
				Dim tmpErr3 As Short
				tmpErr3 = CR77Lib.oErr.CR_ExibeErros(15, "",  16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				wInsert = 0
			End If
		End If
		
' The error handler resumes here when CR_ExibeErros returns 4. The statement is then rebuilt from
' the current properties and run again.
L1: 
		If wInsert = 1 Then
			wRs = "INSERT INTO ESO_S1005_TAB_ESTAB_PRGSST("
			wRs = wRs & "DataGeracao,"
			wRs = wRs & "HoraGeracao,"
			wRs = wRs & "CodEmpresa,"
			wRs = wRs & "NroFilial,"
			wRs = wRs & "IdentEstabelecimento,"
			wRs = wRs & "idChvEstabelecimento,"
			wRs = wRs & "Operacao,"
			wRs = wRs & "progSST,"
			wRs = wRs & "dtIniProg)"
			wRs = wRs & " VALUES ("
			' Empty or all-blank text is written as NULL instead of an "@" with no value.
			If (Trim(mDataGeracao) = "") Then
				wRs = wRs & "NULL,"
			Else
				wRs = wRs & "@" & mDataGeracao & ","
			End If
			wRs = wRs & "$[" & mHoraGeracao & "],"
			wRs = wRs & "$[" & mCodEmpresa & "],"
			wRs = wRs & "%" & CStr(mNroFilial) & ","
			wRs = wRs & "$[" & mIdentEstabelecimento & "],"
			wRs = wRs & "$[" & midChvEstabelecimento & "],"
			wRs = wRs & "$[" & mOperacao & "],"
			wRs = wRs & "$[" & mprogSST & "],"
			If (Trim(mdtIniProg) = "") Then
				wRs = wRs & "NULL)"
			Else
				wRs = wRs & "@" & mdtIniProg & ")"
			End If
			
		Else
			wRs = "UPDATE ESO_S1005_TAB_ESTAB_PRGSST SET "
			' The update tests IsDate6 while the insert tests for empty text. Non-date text such
			' as "x" becomes NULL on update but is pasted after "@" on insert.
			If Not IsDate6(mdtIniProg) Then
				wRs = wRs & "dtIniProg = NULL"
			Else
				wRs = wRs & "dtIniProg = @" & mdtIniProg
			End If
			
			wRs = wRs & " WHERE "
			wRs = wRs & " DataGeracao = @" & mDataGeracao
			wRs = wRs & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			wRs = wRs & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			wRs = wRs & " AND NroFilial = %" & CStr(mNroFilial)
			wRs = wRs & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
			wRs = wRs & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
			wRs = wRs & " AND Operacao =$[" & mOperacao & "]"
			wRs = wRs & " AND progSST =$[" & mprogSST & "]"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(wRs, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Dim tmpErr4 As Short
				tmpErr4 = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
L2: 
		Exit Sub
		
L3: 
		' A return of 4 from the error display retries the statement. Any other return sets
		' Retorno to 2 and exits through L2.
		If CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)) = 4 Then
			Resume L1
		End If
		mRetorno = 2
		Resume L2
	End Sub
	
	''' <summary>
	''' Copies the current mDset row into the properties. A null column becomes "" for text and date
	''' fields and 0 for NroFilial. Option Strict Off lets the Short and String assignments convert
	''' implicitly, and a failed conversion goes to L0 with Retorno 2.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo L0
		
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
		
		If IsNull6(mDset.Fields("progSST").Value) Then
			mprogSST = ""
		Else
			mprogSST = mDset.Fields("progSST").Value
		End If
		
		If IsNull6(mDset.Fields("dtIniProg").Value) Then
			mdtIniProg = ""
		Else
			mdtIniProg = mDset.Fields("dtIniProg").Value
		End If
		
		mRetorno = 0
		Exit Sub
		
L0: 
		Dim tmpErr As Short
		tmpErr = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes by all eight key values, so it needs a preceding MontaSet or fully filled key
	''' properties. Nothing checks the connection first, so a missing connection ends in the handler
	''' with Retorno 2.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo L0
		
		Dim wRs As String
		wRs = "DELETE FROM ESO_S1005_TAB_ESTAB_PRGSST"
		wRs = wRs & " WHERE "
		wRs = wRs & " DataGeracao = @" & mDataGeracao
		wRs = wRs & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wRs = wRs & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wRs = wRs & " AND NroFilial = %" & CStr(mNroFilial)
		wRs = wRs & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
		wRs = wRs & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
		wRs = wRs & " AND Operacao =$[" & mOperacao & "]"
		wRs = wRs & " AND progSST =$[" & mprogSST & "]"
		
		With CR77Lib.oSQL
			If .CR_Traduz(wRs, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Dim tmpErr2 As Short
				tmpErr2 = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
L0: 
		Dim tmpErr As Short
		tmpErr = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	Public Sub LeProximo()
		' Errors here are skipped instead of being reported, so a failing MoveNext does not set
		' Retorno to 2.
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		
		' Retorno 1 marks the end of the rows. The properties keep the last row read.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		sMoveDados()
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs from Dispose. It closes the current recordset and drops both references while ignoring
	''' errors.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	''' <summary>
	''' DataGeracao and dtIniProg are left unset here, unlike the string keys, which start as "".
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		' The -1 forces callers to set BDClasse before reading.
		mTipoBanco = -1
		
		mHoraGeracao = ""
		mCodEmpresa = ""
		mIdentEstabelecimento = ""
		midChvEstabelecimento = ""
		mOperacao = ""
		mprogSST = ""
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Calls the protected overload and then skips finalization, since the cleanup has already run.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
