' Reads and writes rows of the BANCO_AGRUPAMENTO table. The rows are held in private fields that
' mirror the columns. Every command is built as SQL text with markers: $[...] wraps text and %
' prefixes numbers. CR77Lib.oSQL.CR_Traduz turns that text into the final SQL before it runs on
' the ADO connection. A caller sets BDConexao and BDClasse, then sets the key, TotalSet and
' OrdemSet, then calls MontaSet to load the first matching row and LeProximo for each row after
' it. Each operation reports its outcome through Retorno rather than by raising an error.
Option Strict Off
Option Explicit On

Friend Class oBancoAgrupamento
	Implements System.IDisposable
	'
	Const ctObj As String = "oBancoAgrupamento"
	'
	'===========================================================================
	''Atributos da Classe
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Cursor opened by MontaSet and shared with LeProximo and MoveDados. It is closed when
	''' MontaSet runs again and on Dispose.
	''' </summary>
	Private mRst As ADODB.Recordset
	''' <summary>
	''' Outcome code: 0 success, 1 no row or end of cursor, 2 error already shown to the user, 15
	''' only from one error number in Inclui.
	''' </summary>
	Private mRetorno As Integer
	''' <summary>
	''' When True, CalcNroRegs, Exclui and MontaSet drop the bcaCodAgrup filter and act on the whole
	''' table. Edita always filters by the key.
	''' </summary>
	Private mTotalSet As Boolean
	''' <summary>
	''' Only the value 1 adds an ORDER BY. Any other value leaves the row order to the database.
	''' </summary>
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means not set. CalcNroRegs and MontaSet refuse to run while it is -1, but Edita, Exclui
	''' and Inclui do not check it.
	''' </summary>
	Private mTipoBanco As Short
	'
	'======BANCO_AGRUPAMENTO
	Private mbcaCodAgrup As Integer
	Private mbcaDenominacao As String = "" 
	Private mbcaIdentEmp As String = "" 
	Private mbcaAgenciaEmp As String = "" 
	Private mbcaDigAgenEmp As String = "" 
	Private mbcaNroRazaoContaEmp As String = "" 
	Private mbcaContaEmp As String = "" 
	Private mbcaDigContaEmp As String = "" 
	Private mbcaNroContrato As String = "" 
	Private mbcaFilialCentralizada As Integer
	Private mbcaSequencial As String = ""
	Private mbcaReserva As String = ""
	'======
	''Propriedades Públicas
	Public Property bcaCodAgrup() As Integer
		Get
			bcaCodAgrup = mbcaCodAgrup
		End Get
		Set(ByVal vNewValue As Integer)
			mbcaCodAgrup = vNewValue
		End Set
	End Property
	Public Property bcaDenominacao() As String
		Get
			bcaDenominacao = mbcaDenominacao
		End Get
		Set(ByVal vNewValue As String)
			mbcaDenominacao = vNewValue
		End Set
	End Property
	Public Property bcaIdentEmp() As String
		Get
			bcaIdentEmp = mbcaIdentEmp
		End Get
		Set(ByVal vNewValue As String)
			mbcaIdentEmp = vNewValue
		End Set
	End Property
	Public Property bcaAgenciaEmp() As String
		Get
			bcaAgenciaEmp = mbcaAgenciaEmp
		End Get
		Set(ByVal vNewValue As String)
			mbcaAgenciaEmp = vNewValue
		End Set
	End Property
	Public Property bcaDigAgenEmp() As String
		Get
			bcaDigAgenEmp = mbcaDigAgenEmp
		End Get
		Set(ByVal vNewValue As String)
			mbcaDigAgenEmp = vNewValue
		End Set
	End Property
	Public Property bcaNroRazaoContaEmp() As String
		Get
			bcaNroRazaoContaEmp = mbcaNroRazaoContaEmp
		End Get
		Set(ByVal vNewValue As String)
			mbcaNroRazaoContaEmp = vNewValue
		End Set
	End Property
	Public Property bcaContaEmp() As String
		Get
			bcaContaEmp = mbcaContaEmp
		End Get
		Set(ByVal vNewValue As String)
			mbcaContaEmp = vNewValue
		End Set
	End Property
	Public Property bcaDigContaEmp() As String
		Get
			bcaDigContaEmp = mbcaDigContaEmp
		End Get
		Set(ByVal vNewValue As String)
			mbcaDigContaEmp = vNewValue
		End Set
	End Property
	Public Property bcaNroContrato() As String
		Get
			bcaNroContrato = mbcaNroContrato
		End Get
		Set(ByVal vNewValue As String)
			mbcaNroContrato = vNewValue
		End Set
	End Property
	Public Property bcaFilialCentralizada() As Integer
		Get
			bcaFilialCentralizada = mbcaFilialCentralizada
		End Get
		Set(ByVal vNewValue As Integer)
			mbcaFilialCentralizada = vNewValue
		End Set
	End Property
	Public Property bcaSequencial() As String
		Get
			bcaSequencial = mbcaSequencial
		End Get
		Set(ByVal vNewValue As String)
			mbcaSequencial = vNewValue
		End Set
	End Property
	Public Property bcaReserva() As String
		Get
			bcaReserva = mbcaReserva
		End Get
		Set(ByVal vNewValue As String)
			mbcaReserva = vNewValue
		End Set
	End Property	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal vNewValue As ADODB.Connection)
			' The newly created connection is replaced at once by the caller's object. Assigning a
			' connection also forces TotalSet to True, so to work on one key a caller must set
			' TotalSet to False after assigning BDConexao.
			mCnx = New ADODB.Connection
			mCnx = vNewValue
			mTotalSet = True
		End Set
	End Property
	Public ReadOnly Property Retorno() As Integer
		Get
			Retorno = mRetorno
		End Get
	End Property
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal vNewValue As Boolean)
			mTotalSet = vNewValue
		End Set
	End Property
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal vNewValue As Short)
			mTipoBanco = vNewValue
		End Set
	End Property
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal vNewValue As Short)
			mOrdemSet = vNewValue
		End Set
	End Property
	''' <summary>
	''' Returns the row count, for the whole table or for one key depending on mTotalSet. It returns
	''' 0 on a translation failure, on an error and when BDClasse was never set, since the function
	''' value is then never assigned.
	''' </summary>
	Public Function CalcNroRegs() As Integer
		'
		On Error GoTo Trata_Erro
		'
		Dim sSQL As String = ""
		Dim rst As ADODB.Recordset
		'
		If mTipoBanco = - 1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: CalcNroRegs", 1)
			Exit Function
		End If
		'
		sSQL = "SELECT COUNT(*) AS TotReg"
		sSQL = sSQL & " FROM "
		sSQL = sSQL & "BANCO_AGRUPAMENTO"
		If mTotalSet = False Then
			sSQL = sSQL & " WHERE "
			' The % prefix marks a numeric literal for CR_Traduz. For example, key 7 gives
			' "bcaCodAgrup = %7".
			sSQL = sSQL & "bcaCodAgrup = %" & CStr(mbcaCodAgrup)
		End If
		'
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) = True Then
				rst = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: CalcNroRegs", 0)
				GoTo Final
			End If
		End With
		'
		CalcNroRegs = 0 & rst.Fields("TotReg").Value
Final: 
		' Reached both on success and through Resume Final after an error. The guard covers the
		' path where rst was never assigned.
		If Not rst Is Nothing AndAlso rst.State = ADODB.ObjectStateEnum.adStateOpen Then rst.Close()
		rst = Nothing
		Exit Function
		'
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: CalcNroRegs", 0)
		CalcNroRegs = 0
		Resume Final
	End Function
	''' <summary>
	''' Rewrites every non-key column of the row whose key equals mbcaCodAgrup, whatever TotalSet
	''' holds. A key that matches no row still leaves Retorno at 0.
	''' </summary>
	Public Sub Edita()
		'
		On Error GoTo Trata_Erro
		'
		Dim sSQL As String = ""
		'
		sSQL = "UPDATE BANCO_AGRUPAMENTO SET "
		' $[ and ] wrap text values for CR_Traduz. The field contents are concatenated exactly as
		' stored.
		sSQL = sSQL & "bcaDenominacao =$[" & mbcaDenominacao & "], "
		sSQL = sSQL & "bcaIdentEmp =$[" & mbcaIdentEmp & "], "
		sSQL = sSQL & "bcaAgenciaEmp =$[" & mbcaAgenciaEmp & "], "
		sSQL = sSQL & "bcaDigAgenEmp =$[" & mbcaDigAgenEmp & "], "
		sSQL = sSQL & "bcaNroRazaoContaEmp =$[" & mbcaNroRazaoContaEmp & "], "
		sSQL = sSQL & "bcaContaEmp =$[" & mbcaContaEmp & "], "
		sSQL = sSQL & "bcaDigContaEmp =$[" & mbcaDigContaEmp & "], "
		sSQL = sSQL & "bcaNroContrato =$[" & mbcaNroContrato & "], "
		sSQL = sSQL & "bcaFilialCentralizada = %" & CStr(mbcaFilialCentralizada) & ", "
		sSQL = sSQL & "bcaSequencial =$[" & mbcaSequencial & "], "
		sSQL = sSQL & "bcaReserva =$[" & mbcaReserva & "]"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & "bcaCodAgrup = %" & CStr(mbcaCodAgrup)
		'
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) = True Then
				Call mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Edita", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		'
		mRetorno = 0
Final: 
		Exit Sub
		'
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Edita", 0)
		mRetorno = 2
		Resume Final
	End Sub
	''' <summary>
	''' Deletes the row with key mbcaCodAgrup. With mTotalSet True there is no WHERE, so every row
	''' in the table is deleted.
	''' </summary>
	Public Sub Exclui()
		'
		On Error GoTo Trata_Erro
		'
		Dim sSQL As String = ""
		'
		sSQL = "DELETE FROM BANCO_AGRUPAMENTO"
		If mTotalSet = False Then
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " bcaCodAgrup = %" & CStr(mbcaCodAgrup)
		End If
		'
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) = True Then
				Call mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		'
		mRetorno = 0
Final: 
		Exit Sub
		'
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2
		Resume Final
	End Sub
	''' <summary>
	''' Inserts one row with all twelve columns, taken from the current field values including the
	''' key.
	''' </summary>
	Public Sub Inclui()
		'
		On Error GoTo Trata_Erro
		'
		Dim sSQL As String = ""
		'
		sSQL = "INSERT INTO BANCO_AGRUPAMENTO "
		sSQL = sSQL & "("
		sSQL = sSQL & "bcaCodAgrup, "
		sSQL = sSQL & "bcaDenominacao, "
		sSQL = sSQL & "bcaIdentEmp, "
		sSQL = sSQL & "bcaAgenciaEmp, "
		sSQL = sSQL & "bcaDigAgenEmp, "
		sSQL = sSQL & "bcaNroRazaoContaEmp, "
		sSQL = sSQL & "bcaContaEmp, "
		sSQL = sSQL & "bcaDigContaEmp, "
		sSQL = sSQL & "bcaNroContrato, "
		sSQL = sSQL & "bcaFilialCentralizada, "
		sSQL = sSQL & "bcaSequencial, "
		sSQL = sSQL & "bcaReserva"
		sSQL = sSQL & ")"
		sSQL = sSQL & " VALUES "
		sSQL = sSQL & "("
		sSQL = sSQL & "%" & CStr(mbcaCodAgrup) & ", "
		sSQL = sSQL & "$[" & mbcaDenominacao & "], "
		sSQL = sSQL & "$[" & mbcaIdentEmp & "], "
		sSQL = sSQL & "$[" & mbcaAgenciaEmp & "], "
		sSQL = sSQL & "$[" & mbcaDigAgenEmp & "], "
		sSQL = sSQL & "$[" & mbcaNroRazaoContaEmp & "], "
		sSQL = sSQL & "$[" & mbcaContaEmp & "], "
		sSQL = sSQL & "$[" & mbcaDigContaEmp & "], "
		sSQL = sSQL & "$[" & mbcaNroContrato & "], "
		sSQL = sSQL & "%" & CStr(mbcaFilialCentralizada) & ", "
		sSQL = sSQL & "$[" & mbcaSequencial & "], "
		sSQL = sSQL & "$[" & mbcaReserva & "]"
		sSQL = sSQL & ")"
		'
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) = True Then
				Call mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Inclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		'
		mRetorno = 0
Final: 
		Exit Sub
		'
Trata_Erro: 
		' This one error number is turned into Retorno 15 without showing a message. Every other
		' error is shown and gives Retorno 2.
		If Err.Number = - 2147217900 Then
			mRetorno = 15
			Resume Final
		End If
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Inclui", 0)
		mRetorno = 2
		Resume Final
	End Sub
	''' <summary>
	''' Needs a prior successful MontaSet, because the first row is already loaded by it. On Error
	''' Resume Next swallows any failure from MoveNext, and the EOF test then decides the result.
	''' </summary>
	Public Sub LeProximo()
		'
		On Error Resume Next
		'
		If mRst Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		'
		mRst.MoveNext()
		If mRst.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If
		Call MoveDados()
	End Sub
	''' <summary>
	''' Opens the cursor for the current scope and order, then copies the first row into the fields.
	''' </summary>
	Public Sub MontaSet()
		'
		On Error GoTo Trata_Erro
		'
		Dim sSQL As String = ""
		'
		If mCnx Is Nothing Then
			' Checked before anything else because every later step uses mCnx.
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		'
		If mTipoBanco = - 1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		'
		If Not mRst Is Nothing AndAlso mRst.State = ADODB.ObjectStateEnum.adStateOpen Then mRst.Close()
		mRst = Nothing
		mRst = New ADODB.Recordset
		'
		sSQL = "SELECT *"
		sSQL = sSQL & " FROM "
		sSQL = sSQL & "BANCO_AGRUPAMENTO"
		If mTotalSet = False Then
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & "bcaCodAgrup = %" & CStr(mbcaCodAgrup)
		End If
		' Case 1 sorts by key ascending. For example, keys 5, 2, 9 come back as 2, 5, 9.
		Select Case mOrdemSet
			Case 1 'Sequencia Critério 01
				sSQL = sSQL & " ORDER BY "
				sSQL = sSQL & "bcaCodAgrup ASC"
		End Select
		'
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) = True Then
				mRst = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		'
		If mRst.EOF = True Then
			mRetorno = 1
			Exit Sub
		Else
			Call MoveDados()
		End If
Final: 
		Exit Sub
		'
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = 2
		Resume Final
	End Sub
	''' <summary>
	''' Copies the current cursor row into the fields and sets Retorno to 0. It returns 1 without
	''' touching the fields when there is no cursor or it is at EOF.
	''' </summary>
	Private Sub MoveDados()
		'
		On Error GoTo Trata_Erro
		'
		If mRst Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		'
		If mRst.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		'
		'
		mbcaCodAgrup = 0 & mRst.Fields("bcaCodAgrup").Value
		mbcaDenominacao = "" & mRst.Fields("bcaDenominacao").Value
		mbcaIdentEmp = "" & mRst.Fields("bcaIdentEmp").Value
		mbcaAgenciaEmp = "" & mRst.Fields("bcaAgenciaEmp").Value
		mbcaDigAgenEmp = "" & mRst.Fields("bcaDigAgenEmp").Value
		mbcaNroRazaoContaEmp = "" & mRst.Fields("bcaNroRazaoContaEmp").Value
		mbcaContaEmp = "" & mRst.Fields("bcaContaEmp").Value
		mbcaDigContaEmp = "" & mRst.Fields("bcaDigContaEmp").Value
		mbcaNroContrato = "" & mRst.Fields("bcaNroContrato").Value
		mbcaFilialCentralizada = 0 & mRst.Fields("bcaFilialCentralizada").Value
		mbcaSequencial = "" & mRst.Fields("bcaSequencial").Value
		mbcaReserva = "" & mRst.Fields("bcaReserva").Value
		'
		mRetorno = 0
Final: 
		Exit Sub
		'
Trata_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mRetorno = 2
		Resume Final
	End Sub
	''' <summary>
	''' Called from New, so a fresh object has no connection and BDClasse reads as unset.
	''' </summary>
	Private Sub Class_Initialize_VB6()
		mCnx = Nothing
		mRst = Nothing
		mTipoBanco = - 1
	End Sub
	''' <summary>
	''' Closes only the cursor. The connection reference is dropped but the connection is not
	''' closed, so it stays in the caller's hands.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		'
		On Error Resume Next
		'
		If Not mRst Is Nothing AndAlso mRst.State = ADODB.ObjectStateEnum.adStateOpen Then mRst.Close()
		mRst = Nothing
		mCnx = Nothing
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The disposing flag is ignored. The same cleanup runs either way, and Dispose can be called
	''' more than once because the cleanup checks for Nothing.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
