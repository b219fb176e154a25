' Reads, inserts, updates and deletes rows of table ESO_S1202_RMRPPS_PROC_JUDICIAL, each keyed by
' seven columns (DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, ProcJudTpTrib,
' ProcJudNrProcJud) and carrying one data column, ProcJudCodSusp. The caller fills the key
' properties, gives a connection through BDConexao and a value other than -1 through BDClasse,
' then reads with MontaSet and LeProximo, writes with BuscaChave followed by Salva, or deletes
' with Exclui. Every statement is built as marked-up text and passed to oSQL.CR_Traduz, and only
' the text left in CR_SQLGerado is executed. Outcomes come back through Retorno: 0 success, 1 no
' row or end of rows, 2 failure after oErr.CR_ExibeErros was called.
Imports VBLibrary

Friend Class o77EsoS1202RemPJ
	Implements IDisposable
	Const ctObj As String = "o77EsoS1202RemPrJud" 
	''' <summary>
	''' Set by BuscaChave to whether the full seven-column key exists; Salva uses it to choose
	''' INSERT or UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' True only after BuscaChave finished its query; Salva refuses to run while it is False, and
	''' Salva never changes either flag, so both keep describing the last BuscaChave.
	''' </summary>
	Private mBuscaChave As Boolean = False
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Cursor kept open between MontaSet and LeProximo; it is closed when MontaSet opens a new one
	''' or on Dispose.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet filters only by the first five key columns and returns every match in
	''' order; when False, it fetches one exact key.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means no database type was given; MontaSet and BuscaChave stop with error 1020 while it
	''' stays -1.
	''' </summary>
	Private mTipoBanco As Short = -1
	''' <summary>
	''' Object so it can hold either a database date or the empty string that sMoveDados stores for
	''' a null column.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mcpfTrab As String = ""
	Private mProcJudTpTrib As Short
	Private mProcJudNrProcJud As String = ""
	Private mProcJudCodSusp As String = ""
	
	
	Public Property ProcJudCodSusp() As String
		Get
			ProcJudCodSusp = mProcJudCodSusp
		End Get
		Set(ByVal Value As String)
			mProcJudCodSusp = Value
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
	
	
	Public Property ProcJudTpTrib() As Short
		Get
			ProcJudTpTrib = mProcJudTpTrib
		End Get
		Set(ByVal Value As Short)
			mProcJudTpTrib = Value
		End Set
	End Property
	
	
	Public Property ProcJudNrProcJud() As String
		Get
			ProcJudNrProcJud = mProcJudNrProcJud
		End Get
		Set(ByVal Value As String)
			mProcJudNrProcJud = Value
		End Set
	End Property
	
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' Assigning a connection also turns mTotalSet on, so a caller that wants a single-row
			' MontaSet must set TotalSet = False after this property, not before.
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
	''' Opens mDset for the current key and copies the first row into the properties through
	''' sMoveDados; Retorno is 1 when nothing matches, and LeProximo then walks the remaining rows.
	''' </summary>
	Sub MontaSet()
		On Error GoTo Trata_Erro
		
		Dim mSql As String = ""
		
		If mCnx Is Nothing Then
			Dim tmpErr0 As Short = oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Dim tmpErr1 As Short = oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' The previous cursor is closed before a new one replaces it, so calling MontaSet
		' repeatedly does not leave older recordsets open.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		mSql = "SELECT * FROM ESO_S1202_RMRPPS_PROC_JUDICIAL"
		mSql = mSql & " WHERE "
		mSql = mSql & " DataGeracao = @" & mDataGeracao
		mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSql = mSql & " AND Competencia = %" & mCompetencia
		mSql = mSql & " AND cpfTrab =$[" & mcpfTrab & "]"
		' With TotalSet on, the ORDER BY gives LeProximo a stable sequence by ProcJudTpTrib and
		' then ProcJudNrProcJud.
		If mTotalSet = False Then
			mSql = mSql & " AND ProcJudTpTrib = %" & mProcJudTpTrib
			mSql = mSql & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"
		Else
			mSql = mSql & " Order By ProcJudTpTrib, ProcJudNrProcJud ASC"
		End If
		
		With oSQL
			If .CR_Traduz(mSql, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Dim tmpErr2 As Short = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With 
		
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
		Exit Sub
		
Trata_Erro: 
		Dim tmpErr3 As Short = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Checks whether a row with all seven key values exists and records the answer in mChaveExiste
	''' and mBuscaChave for Salva; returns False both when the row is absent and when the check
	''' fails, so callers must use Salva's guards to tell these apart.
	''' </summary>
	Function BuscaChave() As Boolean
		On Error GoTo Trata_Erro
		
		Dim mSql As String = ""
		Dim mDataSet As ADODB.Recordset
		
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			Dim tmpErr0 As Short = oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Dim tmpErr1 As Short = oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		mSql = "SELECT * FROM ESO_S1202_RMRPPS_PROC_JUDICIAL"
		mSql = mSql & " WHERE "
		mSql = mSql & " DataGeracao = @" & mDataGeracao
		mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSql = mSql & " AND Competencia = %" & mCompetencia
		mSql = mSql & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSql = mSql & " AND ProcJudTpTrib = %" & mProcJudTpTrib
		mSql = mSql & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"
		
		With oSQL
			If .CR_Traduz(mSql, False) Then
				mDataSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Dim tmpErr2 As Short = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
				GoTo Trata_Fim
			End If
		End With 
		
		If mDataSet.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
' Reached on success, on a translation failure and from the error handler, so the temporary
' recordset is released on each path past the opening checks.
Trata_Fim: 
		FechaRecordset(mDataSet)
		mDataSet = Nothing
		Exit Function
Trata_Erro: 
		Dim tmpErr3 As Short = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Trata_Fim
	End Function
	
	
	''' <summary>
	''' pModo = 1 asks for an insert and any other value for an update; the request must agree with
	''' the last BuscaChave, so inserting an existing key gives error 15 and updating a missing one
	''' gives error 45, both with Retorno 2.
	''' </summary>
	Sub Salva(ByVal pModo As Short)
		On Error GoTo Trata_Erro
		
		Dim mSql As String = ""
		Dim mModo As Short
		
		If mBuscaChave = False Then
			Dim tmpErr0 As Short = oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		Else
			If mChaveExiste = False Then
				If pModo = 1 Then
					mModo = 1
				Else
					Dim tmpErr1 As Short = oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				End If
			Else
				If pModo = 1 Then
					Dim tmpErr2 As Short = oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				Else
					mModo = 0
				End If
			End If
		End If
		
Monta_Sql: 
		If mModo = 1 Then
			mSql = "INSERT INTO ESO_S1202_RMRPPS_PROC_JUDICIAL("
			mSql = mSql & "DataGeracao,"
			mSql = mSql & "HoraGeracao,"
			mSql = mSql & "CodEmpresa,"
			mSql = mSql & "Competencia,"
			mSql = mSql & "cpfTrab,"
			mSql = mSql & "ProcJudTpTrib,"
			mSql = mSql & "ProcJudNrProcJud,"
			mSql = mSql & "ProcJudCodSusp)"
			
			mSql = mSql & " VALUES ("
			' A blank DataGeracao becomes SQL NULL; for example, a row whose null DataGeracao was
			' read by sMoveDados holds "" and is written back as NULL here.
			If Trim(CStr(mDataGeracao)) = "" Then
				mSql = mSql & "NULL,"
			Else
				mSql = mSql & "@" & mDataGeracao & ","
			End If
			mSql = mSql & "$[" & mHoraGeracao & "],"
			mSql = mSql & "$[" & mCodEmpresa & "],"
			mSql = mSql & "%" & mCompetencia & ","
			mSql = mSql & "$[" & mcpfTrab & "],"
			mSql = mSql & "%" & mProcJudTpTrib & ","
			mSql = mSql & "$[" & mProcJudNrProcJud & "],"
			mSql = mSql & "$[" & mProcJudCodSusp & "])"
		Else
			' Only ProcJudCodSusp can change in an update; changing a key column needs Exclui
			' followed by an insert.
			mSql = "UPDATE ESO_S1202_RMRPPS_PROC_JUDICIAL SET "
			mSql = mSql & "ProcJudCodSusp =$[" & mProcJudCodSusp & "]"
			
			mSql = mSql & " WHERE "
			mSql = mSql & " DataGeracao = @" & mDataGeracao
			mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSql = mSql & " AND Competencia = %" & mCompetencia
			mSql = mSql & " AND cpfTrab =$[" & mcpfTrab & "]"
			mSql = mSql & " AND ProcJudTpTrib = %" & mProcJudTpTrib
			mSql = mSql & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"
		End If
		
		With oSQL
			If .CR_Traduz(mSql, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Dim tmpErr3 As Short = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With 
		
		mRetorno = 0
		
Trata_Fim: 
		Exit Sub
Trata_Erro: 
		' When the error display returns 4, the statement is rebuilt from Monta_Sql with the mode
		' already chosen and run again; any other answer ends with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = 4 Then
			Resume Monta_Sql
		End If
		mRetorno = 2
		Resume Trata_Fim
	End Sub
	
	
	''' <summary>
	''' Copies the current mDset row into the fields, turning nulls into "" for text and DataGeracao
	''' and into 0 for the two numeric columns, so every property holds a usable value after a read.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo Trata_Erro
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' IsNull6 is used because ADO returns database nulls as DBNull, which the conversions
		' below would not accept.
		If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = CStr(mDset.Fields("cpfTrab").Value)
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("ProcJudTpTrib").Value) Then
			mProcJudTpTrib = 0
		Else
			mProcJudTpTrib = mDset.Fields("ProcJudTpTrib").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("ProcJudNrProcJud").Value) Then
			mProcJudNrProcJud = ""
		Else
			mProcJudNrProcJud = CStr(mDset.Fields("ProcJudNrProcJud").Value)
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("ProcJudCodSusp").Value) Then
			mProcJudCodSusp = ""
		Else
			mProcJudCodSusp = CStr(mDset.Fields("ProcJudCodSusp").Value)
		End If
		
		mRetorno = 0
		
Trata_Fim: 
		Exit Sub
Trata_Erro: 
		Dim tmpErr0 As Short = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mRetorno = 2
		Resume Trata_Fim
	End Sub
	
	
	''' <summary>
	''' Deletes by the full seven-column key without needing BuscaChave first; Retorno is 0 even
	''' when no row matched.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Trata_Erro
		
		Dim mSql As String = ""
		
		mSql = "DELETE FROM ESO_S1202_RMRPPS_PROC_JUDICIAL"
		mSql = mSql & " WHERE "
		mSql = mSql & " DataGeracao = @" & mDataGeracao
		mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSql = mSql & " AND Competencia = %" & mCompetencia
		mSql = mSql & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSql = mSql & " AND ProcJudTpTrib = %" & mProcJudTpTrib
		mSql = mSql & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"
		
		With oSQL
			If .CR_Traduz(mSql, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Dim tmpErr0 As Short = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With 
		
		mRetorno = 0
		
Trata_Fim: 
		Exit Sub
Trata_Erro: 
		Dim tmpErr1 As Short = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2
		Resume Trata_Fim
	End Sub
	
	
	''' <summary>
	''' Moves to the next row left by MontaSet; with three matching rows, MontaSet loads the first,
	''' two calls load the others, and a third call sets Retorno to 1.
	''' </summary>
	Public Sub LeProximo()
		' Errors here are skipped rather than reported, so a failed move shows only through EOF or
		' through what sMoveDados leaves in Retorno.
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
	End Sub
	
Private Sub Class_Initialize_VB6()
End Sub
Public Sub New()
	MyBase.New
	Class_Initialize_VB6
End Sub
	
Private Sub Class_Terminate_VB6()
	On Error Resume Next
	' The connection reference is only dropped, not closed, because it came from the caller
	' through BDConexao.
	mDset = Nothing
	mCnx = Nothing
End Sub
Public Overloads Sub Dispose() Implements IDisposable.Dispose
	Me.Dispose(True)
	GC.SuppressFinalize(Me)
End Sub
Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
	' The cursor is closed only on an explicit Dispose; the references are cleared in both cases.
	If disposing Then FechaRecordset(mDset)
	Class_Terminate_VB6
End Sub
End Class 
