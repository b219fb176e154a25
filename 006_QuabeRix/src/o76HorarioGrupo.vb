' Wraps rows of the RGL_GRUPO_HORARIO table behind properties and reads and writes them through an
' ADODB connection the caller supplies. MontaSet opens a recordset for either one company and
' group key or all groups of a company, sMoveDados copies the current row into the fields, and
' LeProximo walks the rest. Salva must follow BuscaChave, whose lookup decides between INSERT and
' UPDATE, and Exclui deletes by the same key. Every query is written with $[ ], # and % value
' markers and passed to CR77Lib.oSQL.CR_Traduz, and the CR_SQLGerado text is what runs. Errors are
' shown through CR77Lib.oErr.CR_ExibeErros and most methods report their outcome in Retorno rather
' than raising.
Option Strict Off
Option Explicit On
Imports ADODB
Friend Class o76HorarioGrupo
	Implements System.IDisposable

	''' <summary>
	''' Set by BuscaChave to whether a row with the current CodEmpresa and CodGrupo exists; Salva
	''' reads it to choose INSERT or UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' True only after BuscaChave ran its query without error; Salva stops with error 1024 while it
	''' is False. Nothing resets it, so later Salva calls reuse the last lookup.
	''' </summary>
	Private mBuscaChave As Boolean = False
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet and advanced by LeProximo; it is closed before MontaSet reopens
	''' it and on Dispose.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' 0 means success, 1 means no row or end of the recordset, 2 means an error was shown.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' False makes MontaSet fetch the single CodGrupo; True lists every group of the company,
	''' ordered.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means BDClasse was never assigned; MontaSet and BuscaChave stop with error 1020 while it
	''' stays -1.
	''' </summary>
	Private mTipoBanco As Short = -1
	Private mCodEmpresa As String = ""
	Private mCodGrupo As String = ""
	Private mDescricao As String = ""
	Private mCHMensal As Double
	Private mCHSemanal As Double
	Private mCHDiaria As Double
	Private mDiasValeTransporte As Short
	Private mDiasValeRefeicao As Short
	Private mHabilitado As Short
	Private mIndGrpHorPrincipal As Short
	Private mCodGrpHorPrincipal As String = ""
	''' <summary>
	''' When 1, the full listing sorts by IndGrpHorPrincipal before CodGrupo.
	''' </summary>
	Private mOrdenaNaoVinc As Short
	
	Public Property Habilitado As Short
		Get
			Habilitado = mHabilitado
		End Get
		Set(ByVal Value As Short)
			mHabilitado = Value
		End Set
	End Property
	Public Property CodEmpresa As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	Public Property OrdenaNaoVinc As Short
		Get
			OrdenaNaoVinc = mOrdenaNaoVinc
		End Get
		Set(ByVal Value As Short)
			mOrdenaNaoVinc = Value
		End Set
	End Property
	Public Property CodGrupo As String
		Get
			CodGrupo = mCodGrupo
		End Get
		Set(ByVal Value As String)
			mCodGrupo = Value
		End Set
	End Property
	Public Property CodGrpHorPrincipal As String
		Get
			CodGrpHorPrincipal = mCodGrpHorPrincipal
		End Get
		Set(ByVal Value As String)
			mCodGrpHorPrincipal = Value
		End Set
	End Property
	Public Property Descricao As String
		Get
			Descricao = mDescricao
		End Get
		Set(ByVal Value As String)
			mDescricao = Value
		End Set
	End Property
	Public Property CHMensal As Double
		Get
			CHMensal = mCHMensal
		End Get
		Set(ByVal Value As Double)
			mCHMensal = Value
		End Set
	End Property
	Public Property CHSemanal As Double
		Get
			CHSemanal = mCHSemanal
		End Get
		Set(ByVal Value As Double)
			mCHSemanal = Value
		End Set
	End Property
	Public Property CHDiaria As Double
		Get
			CHDiaria = mCHDiaria
		End Get
		Set(ByVal Value As Double)
			mCHDiaria = Value
		End Set
	End Property
	Public Property DiasValeTransporte As Short
		Get
			DiasValeTransporte = mDiasValeTransporte
		End Get
		Set(ByVal Value As Short)
			mDiasValeTransporte = Value
		End Set
	End Property
	Public Property IndGrpHorPrincipal As Short
		Get
			IndGrpHorPrincipal = mIndGrpHorPrincipal
		End Get
		Set(ByVal Value As Short)
			mIndGrpHorPrincipal = Value
		End Set
	End Property
	Public Property DiasValeRefeicao As Short
		Get
			DiasValeRefeicao = mDiasValeRefeicao
		End Get
		Set(ByVal Value As Short)
			mDiasValeRefeicao = Value
		End Set
	End Property
	
	''' <summary>
	''' Assigning the connection also switches to full-listing mode, so a single-key MontaSet needs
	''' TotalSet = False assigned after this property.
	''' </summary>
	Public Property BDConexao As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal pValue As ADODB.Connection)
			mCnx = pValue
			mTotalSet = True
		End Set
	End Property
	Public ReadOnly Property Retorno As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	Public WriteOnly Property TotalSet As Boolean
		Set(ByVal pValue As Boolean)
			mTotalSet = pValue
		End Set
	End Property
	Public WriteOnly Property BDClasse As Short
		Set(ByVal pValue As Short)
			mTipoBanco = pValue
		End Set
	End Property
	Public WriteOnly Property OrdemSet As Short
		Set(ByVal pValue As Short)
			mOrdemSet = pValue
		End Set
	End Property
	''' <summary>
	''' Builds the SELECT from the key fields and mode flags, runs it, and loads the first row into
	''' the fields; Retorno ends as 0, 1 or 2.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo TrataErro
		Dim sSql As String
		sSql = ""
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = - 1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Any previous recordset is closed first so repeated calls do not leave one open.
		If Not mDset Is Nothing Then
			If mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
		End If
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		sSql = "SELECT * FROM RGL_GRUPO_HORARIO"
		
		sSql = sSql & " WHERE " & "CodEmpresa =$[" & mCodEmpresa & "]"
		' Habilitado = 1 keeps only rows whose Habilitado column is Null or 0.
		If mHabilitado = 1 Then
			sSql = sSql & " AND (Habilitado is Null or Habilitado = %0) "
		End If
		' With CodEmpresa "01", CodGrupo "G1" and TotalSet False this yields "SELECT * FROM
		' RGL_GRUPO_HORARIO WHERE CodEmpresa =$[01] AND CodGrupo =$[G1]" with no ORDER BY.
		If Not mTotalSet Then
			sSql = sSql & " AND " & "CodGrupo =$[" & mCodGrupo & "]"
		Else
			If mOrdenaNaoVinc = 1 Then
				sSql = sSql & " ORDER BY IndGrpHorPrincipal ASC, CodGrupo ASC"
			Else
				sSql = sSql & " ORDER BY CodGrupo ASC"
			End If
		End If
		
		Dim oSQL As CRSql80.CRSql
		oSQL = CR77Lib.oSQL
		With oSQL
			' On a failed translation the generated text is shown with the message and nothing is
			' executed.
			If .CR_Traduz(sSql, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		oSQL = Nothing
		
		' An empty result leaves the fields at their previous values and sets Retorno to 1.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		Call sMoveDados()
		
		Exit Sub
' Any runtime error, including one from the database, ends here with Retorno 2.
TrataErro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	''' <summary>
	''' Looks up the current CodEmpresa and CodGrupo and records the outcome in mChaveExiste and
	''' mBuscaChave; it does not set Retorno or load the row into the fields.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo TrataErro
		Dim sSql As String
		Dim rs As ADODB.Recordset
		
		sSql = ""
		mBuscaChave = False
		BuscaChave = False
		
		' Without a connection or database type it returns False and leaves mBuscaChave False.
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = - 1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		sSql = "SELECT * FROM RGL_GRUPO_HORARIO"
		sSql = sSql & " WHERE "
		sSql = sSql & " CodEmpresa" & " =$[" & mCodEmpresa & "]"
		sSql = sSql & " AND " & "CodGrupo" & " =$[" & mCodGrupo & "]"
		
		Dim oSQL As CRSql80.CRSql
		oSQL = CR77Lib.oSQL
		With oSQL
			If .CR_Traduz(sSql, False) Then
				rs = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
				GoTo Sair
			End If
		End With
		oSQL = Nothing
		
		If rs.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		BuscaChave = True
		
' Both the normal path and the error path (through Resume Sair) reach this cleanup, which closes
' the local recordset.
Sair: 
		If Not rs Is Nothing Then
			If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
		End If
		rs = Nothing
		
		Exit Function
TrataErro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Sair
	End Function
	''' <summary>
	''' pModo 1 inserts a new row; any other value updates the existing row with the same key.
	''' BuscaChave must have run first for the current key.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		On Error GoTo TrataErro
		Dim sSql As String
		sSql = ""
		
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		Dim bExiste As Short
		' pModo 1 with no row found gives INSERT; pModo 2 with a row found gives UPDATE; pModo 1
		' with a row found stops with error 15, and any other mode with no row found stops with
		' error 45.
		If Not mChaveExiste Then
			If pModo = 1 Then
				bExiste = 1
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
			End If
			
			bExiste = 0
		End If
		
' Retry target: the error handler jumps back here to rebuild and re-execute the same statement.
MontaSql: 
		' Text values are wrapped in $[ ], the Double fields take a # prefix and the Short fields
		' a % prefix.
		If bExiste = 1 Then 
			sSql = "INSERT INTO RGL_GRUPO_HORARIO("
			
			sSql = sSql & "CodEmpresa,"
			sSql = sSql & "CodGrupo,"
			sSql = sSql & "Descricao,"
			sSql = sSql & "CHMensal,"
			sSql = sSql & "CHSemanal,"
			sSql = sSql & "CHDiaria,"
			sSql = sSql & "DiasValeTransporte,"
			sSql = sSql & "DiasValeRefeicao, IndGrpHorPrincipal, CodGrpHorPrincipal, Habilitado)"
			sSql = sSql & " VALUES ("
			sSql = sSql & "$[" & mCodEmpresa & "],"
			sSql = sSql & "$[" & mCodGrupo & "],"
			sSql = sSql & "$[" & mDescricao & "],"
			sSql = sSql & "#" & CStr(mCHMensal) & ","
			sSql = sSql & "#" & CStr(mCHSemanal) & ","
			sSql = sSql & "#" & CStr(mCHDiaria) & ","
			sSql = sSql & "%" & CStr(mDiasValeTransporte) & ","
			sSql = sSql & "%" & CStr(mDiasValeRefeicao) & ","
			sSql = sSql & "%" & CStr(mIndGrpHorPrincipal) & ","
			sSql = sSql & "$[" & mCodGrpHorPrincipal & "],"
			sSql = sSql & "%" & CStr(mHabilitado) & ")"
			
			
		Else
			' The key columns are only used in the WHERE clause, so an update never changes
			' CodEmpresa or CodGrupo.
			sSql = "UPDATE RGL_GRUPO_HORARIO SET "
			sSql = sSql & "Descricao =$[" & mDescricao & "]" & ","
			sSql = sSql & "CHMensal = #" & CStr(mCHMensal) & ","
			sSql = sSql & "CHSemanal = #" & CStr(mCHSemanal) & ","
			sSql = sSql & "CHDiaria = #" & CStr(mCHDiaria) & ","
			sSql = sSql & "DiasValeTransporte = %" & CStr(mDiasValeTransporte) & ","
			sSql = sSql & "DiasValeRefeicao = %" & CStr(mDiasValeRefeicao) & ","
			sSql = sSql & "IndGrpHorPrincipal = %" & CStr(mIndGrpHorPrincipal) & ","
			sSql = sSql & "CodGrpHorPrincipal =$[" & mCodGrpHorPrincipal & "],"
			sSql = sSql & "Habilitado = %" & CStr(mHabilitado)
			sSql = sSql & " WHERE "
			sSql = sSql & " CodEmpresa" & " =$[" & mCodEmpresa & "]"
			sSql = sSql & " AND " & "CodGrupo" & " =$[" & mCodGrupo & "]"
			
		End If
		
		Dim oSQL As CRSql80.CRSql
		oSQL = CR77Lib.oSQL
		With oSQL
			If .CR_Traduz(sSql, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		oSQL = Nothing
		
		mRetorno = 0
		
Sair: 
		
		Exit Sub
TrataErro: 
		' If the user picks Retry in the error dialog the statement is rebuilt from the current
		' fields and run again; any other answer ends with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then
			Resume MontaSql
		End If
		
		
		mRetorno = 2
		Resume Sair
	End Sub
	''' <summary>
	''' Copies the current recordset row into the fields, turning Null text into "" and Null numbers
	''' into 0; Retorno is 1 when there is no row.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo TrataErro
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
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		If IsDBNull(mDset.Fields("CodGrupo").Value) Then
			mCodGrupo = ""
		Else
			mCodGrupo = mDset.Fields("CodGrupo").Value
		End If
		If IsDBNull(mDset.Fields("Descricao").Value) Then
			mDescricao = ""
		Else
			mDescricao = mDset.Fields("Descricao").Value
		End If
		If IsDBNull(mDset.Fields("CHMensal").Value) Then
			mCHMensal = 0
		Else
			' The three Double fields are passed through CR_fFormataValor instead of being
			' assigned directly.
			mCHMensal = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("CHMensal").Value)
		End If
		If IsDBNull(mDset.Fields("CHSemanal").Value) Then
			mCHSemanal = 0
		Else
			mCHSemanal = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("CHSemanal").Value)
		End If
		If IsDBNull(mDset.Fields("CHDiaria").Value) Then
			mCHDiaria = 0
		Else
			mCHDiaria = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("CHDiaria").Value)
		End If
		If IsDBNull(mDset.Fields("DiasValeTransporte").Value) Then
			mDiasValeTransporte = 0
		Else
			mDiasValeTransporte = mDset.Fields("DiasValeTransporte").Value
		End If
		If IsDBNull(mDset.Fields("DiasValeRefeicao").Value) Then
			mDiasValeRefeicao = 0
		Else
			mDiasValeRefeicao = mDset.Fields("DiasValeRefeicao").Value
		End If
		If IsDBNull(mDset.Fields("IndGrpHorPrincipal").Value) Then
			mIndGrpHorPrincipal = 0
		Else
			mIndGrpHorPrincipal = mDset.Fields("IndGrpHorPrincipal").Value
		End If
		If IsDBNull(mDset.Fields("CodGrpHorPrincipal").Value) Then
			mCodGrpHorPrincipal = ""
		Else
			mCodGrpHorPrincipal = mDset.Fields("CodGrpHorPrincipal").Value
		End If
		If IsDBNull(mDset.Fields("Habilitado").Value) Then
			mHabilitado = 0
		Else
			mHabilitado = mDset.Fields("Habilitado").Value
		End If
		mRetorno = 0
		
		Exit Sub
		
TrataErro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	''' <summary>
	''' Deletes the row matching the current CodEmpresa and CodGrupo without a prior lookup; Retorno
	''' is 0 whenever the statement executes, even if no row matched.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo TrataErro
		Dim sSql As String
		sSql = "DELETE FROM RGL_GRUPO_HORARIO"
		sSql = sSql & " WHERE "
		sSql = sSql & " CodEmpresa" & " =$[" & mCodEmpresa & "]"
		sSql = sSql & " AND " & "CodGrupo" & " =$[" & mCodGrupo & "]"
		
		Dim oSQL As CRSql80.CRSql
		oSQL = CR77Lib.oSQL
		With oSQL
			If .CR_Traduz(sSql, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		oSQL = Nothing
		
		mRetorno = 0
		
		Exit Sub
TrataErro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	''' <summary>
	''' Advances the MontaSet recordset and loads the next row, setting Retorno to 1 at the end or
	''' when no recordset exists.
	''' </summary>
	Public Sub LeProximo()
		' Runtime errors here are skipped, so Retorno may keep its previous value if MoveNext
		' fails.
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
	''' Constructor; the VB6 initialize hook it calls does nothing.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Closes the recordset if open and drops it, ignoring errors; the connection in mCnx stays
	''' open because the caller owns it.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		If Not mDset Is Nothing Then
			If mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
		End If
		mDset = Nothing
	End Sub
	
	''' <summary>
	''' Releases the recordset through Class_Terminate_VB6 and skips finalization; the disposing
	''' flag is not consulted.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
	
End Class
