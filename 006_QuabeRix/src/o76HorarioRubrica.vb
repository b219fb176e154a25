' Reads and writes rows of RGL_HORARIO_RUBRICA, each keyed by company, schedule, payroll, rubric
' company and rubric code, and keeps one row's values in private fields that the public properties
' expose. A caller sets BDConexao and BDClasse first. MontaSet then queries either one keyed row
' or, when TotalSet is true, every rubric of a company, schedule and payroll joined to RUBRICA for
' its name, and loads the first row; LeProximo moves to the next one. Salva needs BuscaChave to
' have run, since it chooses between insert and update from the flags BuscaChave leaves. MontaSet,
' Salva, Exclui and LeProximo report through Retorno: 0 success, 1 no row, 2 error.
Option Explicit On
Imports VB = Microsoft.VisualBasic

Friend Class o76HorarioRubrica
	Implements IDisposable
	
	' Dados da tabela RGL_HORARIO_RUBRICA 
	
	' Propriedades
	
	Dim mChaveExiste As Boolean = False
	''' <summary>
	''' True only after BuscaChave ran its query without error, and Salva refuses to run while it is
	''' False. Changing the key properties afterwards does not reset it.
	''' </summary>
	Dim mBuscaChave As Boolean = False
	Dim mCnx As ADODB.Connection = Nothing
	Dim mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Outcome of the last MontaSet, Salva, Exclui or LeProximo call: 0 success, 1 no row or end of
	''' set, 2 error already shown through CR_ExibeErros.
	''' </summary>
	Dim mRetorno As Short
	''' <summary>
	''' When True, MontaSet drops the two rubric filters and returns all rubrics of the company,
	''' schedule and payroll in CodRubrica order.
	''' </summary>
	Dim mTotalSet As Boolean
	Dim mOrdemSet As Short
	''' <summary>
	''' -1 means BDClasse was never set, and MontaSet and BuscaChave stop with error 1020 in that
	''' case.
	''' </summary>
	Dim mTipoBanco As Short = -1
	
	' Campos da tabela
	
	Dim mCodEmpresa As String = ""
	Dim mCodGrupo As String = ""
	Dim mCodHorario As String = ""
	Dim mCodFolha As String = ""
	Dim mCodEmpresaRubrica As String = ""
	Dim mCodRubrica As Short
	Dim mReferencia As Double
	Dim mValor As Double
	Dim mNomeRubrica As String = ""
	
	' Propriedades públicas
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	Public Property CodGrupo() As String
		Get
			CodGrupo = mCodGrupo
		End Get
		Set(ByVal Value As String)
			mCodGrupo = Value
		End Set
	End Property
	
	Public Property CodHorario() As String
		Get
			CodHorario = mCodHorario
		End Get
		Set(ByVal Value As String)
			mCodHorario = Value
		End Set
	End Property
	
	Public Property CodFolha() As String
		Get
			CodFolha = mCodFolha
		End Get
		Set(ByVal Value As String)
			mCodFolha = Value
		End Set
	End Property
	
	Public Property CodEmpresaRubrica() As String
		Get
			CodEmpresaRubrica = mCodEmpresaRubrica
		End Get
		Set(ByVal Value As String)
			mCodEmpresaRubrica = Value
		End Set
	End Property
	
	Public Property CodRubrica() As Short
		Get
			CodRubrica = mCodRubrica
		End Get
		Set(ByVal Value As Short)
			mCodRubrica = Value
		End Set
	End Property
	
	Public Property Referencia() As Double
		Get
			
			Referencia = mReferencia
		End Get
		Set(ByVal Value As Double)
			
			mReferencia = Value
		End Set
	End Property
	
	Public Property Valor() As Double
		Get
			
			Valor = mValor
		End Get
		Set(ByVal Value As Double)
			
			mValor = Value
		End Set
	End Property
	
	''' <summary>
	''' Filled only by sMoveDados from RUBRICA.rubDenominacao, so it stays empty until MontaSet or
	''' LeProximo loads a row.
	''' </summary>
	Public ReadOnly Property NomeRubrica() As String
		Get
			NomeRubrica = mNomeRubrica
		End Get
	End Property
	
	' Propriedades para acesso ao objeto
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = Value
			' Assigning a connection also switches to full-set mode, so a caller who wants a
			' single keyed row must set TotalSet to False after this, not before.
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
	''' Stops with Retorno 2 when there is no connection or database class. Otherwise it builds the
	''' query, and CR77Lib.oSQL.CR_Traduz produces the text that is actually executed as
	''' CR_SQLGerado. An empty result gives Retorno 1 and leaves the fields as they were. Otherwise
	''' the first row is copied into the fields, and the set is kept in mDset for LeProximo.
	''' </summary>
	Public Sub MontaSet()
		Dim SQL As String = ""
		
		On Error GoTo MontaSet_Error
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		SQL = "SELECT HR.*, R.rubDenominacao "
		SQL = SQL & " FROM RGL_HORARIO_RUBRICA HR, RUBRICA R"
		SQL = SQL & " WHERE HR.CodEmpresaRubrica=R.rubCodEmpresa"
		SQL = SQL & " AND HR.CodRubrica=R.rubCodigoRubrica"
		SQL = SQL & " AND HR.CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND HR.CodHorario =$[" & mCodHorario & "]"
		SQL = SQL & " AND HR.CodFolha=$[" & mCodFolha & "]"
		If Not mTotalSet Then
			SQL = SQL & " AND HR.CodEmpresaRubrica =$[" & mCodEmpresaRubrica & "]"
			' For example, with CodRubrica 12 this appends " AND HR.CodRubrica = %12"; the % and
			' $[ ] markers stay in the text for CR_Traduz.
			SQL = SQL & " AND HR.CodRubrica = %" & CStr(mCodRubrica)
		Else
			' The full set has no rubric filter, so this ordering decides the sequence that
			' LeProximo walks.
			SQL = SQL & " ORDER BY HR.CodRubrica ASC"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
MontaSet_Error: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Checks whether a row with all five key values exists and returns that result, also recording
	''' it in mChaveExiste and mBuscaChave for Salva. It loads no field values and does not touch
	''' Retorno. With no connection or database class it returns False and leaves mBuscaChave False.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		Dim SQL As String = ""
		Dim mSet As ADODB.Recordset
		
		On Error GoTo BuscaChave_Error
		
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
		
		SQL = "SELECT * FROM RGL_HORARIO_RUBRICA"
		SQL = SQL & " WHERE "
		SQL = SQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND CodHorario =$[" & mCodHorario & "]"
		SQL = SQL & " AND CodEmpresaRubrica =$[" & mCodEmpresaRubrica & "]"
		SQL = SQL & " AND CodRubrica = %" & CStr(mCodRubrica)
		SQL = SQL & " AND CodFolha=$[" & mCodFolha & "]"
		
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				mSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
				' Leaves through the cleanup label with mBuscaChave still False, so a following
				' Salva is rejected with error 1024.
				GoTo Buscaveve_Sai
			End If
		End With
		
		If mSet.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
		BuscaChave = mChaveExiste
		
' Shared exit for both success and errors; the local recordset is released here.
Buscaveve_Sai: 
		On Error Resume Next
		
		mSet = Nothing
		
		Exit Function
		
BuscaChave_Error: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		
		' Resume clears the error state before jumping to the cleanup label.
		Resume Buscaveve_Sai
		
	End Function
	
	''' <summary>
	''' Writes the current field values either as a new row (pModo 1) or as new Referencia and Valor
	''' for the existing keyed row (pModo 2). The mode must match the last BuscaChave result:
	''' inserting an existing key gives error 15, and updating a missing key gives error 45, both
	''' with Retorno 2. An update never changes the key columns.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		'pModo = 1 Inclui, 2 Altera
		
		Dim SQL As String = ""
		Dim mSet As ADODB.Recordset
		Dim iModo As Short
		
		On Error GoTo Salva_Error
		
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If Not mChaveExiste Then
			If pModo = 1 Then
				iModo = 1
			Else
				Call CR77Lib.oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 1)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				Call CR77Lib.oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 1)
				mRetorno = 2
				Exit Sub
			Else
				iModo = 2
			End If
		End If
		
		If iModo = 1 Then
			SQL = "INSERT INTO RGL_HORARIO_RUBRICA("
			SQL = SQL & "CodEmpresa,"
			SQL = SQL & "CodHorario,"
			SQL = SQL & "CodFolha,"
			SQL = SQL & "CodEmpresaRubrica,"
			SQL = SQL & "CodRubrica,"
			SQL = SQL & "Referencia,"
			SQL = SQL & "Valor)"
			SQL = SQL & " VALUES ("
			SQL = SQL & "$[" & mCodEmpresa & "],"
			SQL = SQL & "$[" & mCodHorario & "],"
			SQL = SQL & "$[" & mCodFolha & "],"
			SQL = SQL & "$[" & mCodEmpresaRubrica & "],"
			SQL = SQL & "%" & CStr(mCodRubrica) & ","
			SQL = SQL & "#" & CStr(mReferencia) & ","
			SQL = SQL & "#" & CStr(mValor) & ")"
		Else
			SQL = "UPDATE RGL_HORARIO_RUBRICA SET "
			SQL = SQL & "Referencia = #" & CStr(mReferencia) & ","
			SQL = SQL & "Valor = #" & CStr(mValor)
			SQL = SQL & " WHERE "
			SQL = SQL & " CodEmpresa =$[" & mCodEmpresa & "]"
			SQL = SQL & " AND CodHorario =$[" & mCodHorario & "]"
			SQL = SQL & " AND CodEmpresaRubrica =$[" & mCodEmpresaRubrica & "]"
			SQL = SQL & " AND CodRubrica = %" & CStr(mCodRubrica)
			SQL = SQL & " AND CodFolha=$[" & mCodFolha & "]"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		
		mRetorno = 0
		
Salva_Sai: 
		On Error Resume Next
		
		Exit Sub
		
Salva_Error: 
		' If the user answers Retry in the error dialog, Resume repeats the statement that failed;
		' any other answer ends with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then
			Resume 
		End If
		
		mRetorno = 2
		Resume Salva_Sai
		
	End Sub
	
	''' <summary>
	''' Copies the current row of mDset into the fields, turning nulls into empty strings or zero,
	''' and passes Referencia and Valor through CR_fFormataValor before CDbl. It reads the
	''' rubDenominacao column, which only the MontaSet join supplies. Retorno becomes 1 when there
	''' is no current row and 0 after a full copy.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo sMoveDados_Error
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
		End If
		
		If IsDBNull(mDset.Fields("CodHorario").Value) Then
			mCodHorario = ""
		Else
			mCodHorario = CStr(mDset.Fields("CodHorario").Value)
		End If
		
		mCodFolha = CStr(mDset.Fields("CodFolha").Value)
		
		If IsDBNull(mDset.Fields("CodEmpresaRubrica").Value) Then
			mCodEmpresaRubrica = ""
		Else
			mCodEmpresaRubrica = CStr(mDset.Fields("CodEmpresaRubrica").Value)
		End If
		
		If IsDBNull(mDset.Fields("CodRubrica").Value) Then
			mCodRubrica = 0
		Else
			mCodRubrica = CShort(mDset.Fields("CodRubrica").Value)
		End If
		
		If IsDBNull(mDset.Fields("Referencia").Value) Then
			mReferencia = 0
		Else
			mReferencia = CDbl(CR77Lib.oLib.CR_fFormataValor(mDset.Fields("Referencia").Value))
		End If
		
		If IsDBNull(mDset.Fields("Valor").Value) Then
			mValor = 0
		Else
			mValor = CDbl(CR77Lib.oLib.CR_fFormataValor(mDset.Fields("Valor").Value))
		End If
		
		mNomeRubrica = "" & mDset.Fields("rubDenominacao").Value
		
		mRetorno = 0
		
		Exit Sub
		
sMoveDados_Error: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes the row matching the five key values currently in the fields and does not need
	''' BuscaChave first. Retorno is 0 whenever the statement ran, even if no row matched.
	''' </summary>
	Public Sub Exclui()
		
		Dim SQL As String = ""
		
		On Error GoTo Exclui_Error
		
		SQL = "DELETE FROM RGL_HORARIO_RUBRICA"
		SQL = SQL & " WHERE "
		SQL = SQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND CodHorario =$[" & mCodHorario & "]"
		SQL = SQL & " AND CodFolha=$[" & mCodFolha & "]"
		SQL = SQL & " AND CodEmpresaRubrica =$[" & mCodEmpresaRubrica & "]"
		SQL = SQL & " AND CodRubrica = %" & CStr(mCodRubrica)
		
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
Exclui_Error: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Advances the set opened by MontaSet and loads the next row. Retorno 1 marks the end, so
	''' callers loop while Retorno is 0. Because of Resume Next, errors raised here are not shown.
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
	
	''' <summary>
	''' Releases the recordset reference held since MontaSet.
	''' </summary>
	Private Sub Class_Terminate_VB6()

		On Error Resume Next

		mDset = Nothing

	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Both Dispose overloads end in Class_Terminate_VB6, and finalization is suppressed
	''' afterwards.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
