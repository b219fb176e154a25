' Maps rows of the ESO_INST_ENSINO table, keyed by eieCodInstEnsino, onto twelve string
' properties, and reads, inserts, updates and deletes them through an ADODB connection. Callers
' assign BDConexao and BDClasse first. MontaSet then opens a recordset and loads its first row
' into the fields through sMoveDados, and LeProximo steps through the rest. Writes go through
' Salva, which relies on a prior BuscaChave to know whether the key already exists, and Exclui
' deletes by the current key. Every statement is built as text, passed to CR77Lib.oSQL.CR_Traduz
' and executed only if that call succeeds, and outcomes are reported through Retorno: 0 for
' success, 1 for no row, 2 for an error.
Option Strict Off
Option Explicit On

Imports ADODB

Friend Class o77EsoInstEnsino
    Implements IDisposable
	
	Private Const ctObj As String = "o77InstEnsino"
	
	''' <summary>
	''' Set by BuscaChave to True when a row with the current key was found; Salva uses it to choose
	''' between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after a BuscaChave whose query ran without error; Salva refuses to run while it is
	''' False, and only BuscaChave changes it.
	''' </summary>
	Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Outcome code exposed by Retorno: 0 on success, 1 when no row is available, 2 on any reported
	''' error. BuscaChave never changes it.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet selects the whole table ordered by key; when False it selects only the
	''' row matching the current CodInstEnsino.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Starts at -1 in New, which MontaSet and BuscaChave treat as not configured; both refuse to
	''' run until BDClasse assigns another value.
	''' </summary>
	Private mTipoBanco As Short
	
	Private meieCodInstEnsino As String
	Private meieNomeInstEnsino As String
	Private meieCNPJInstEnsino As String
	Private meieTpLogradouroInst As String
	Private meieDescLogradouroInst As String
	Private meieNrLogradouroInst As String
	Private meieComplemLogrInst As String
	Private meieBairroInst As String
	Private meieCidadeInst As String
	Private meieUFInst As String
	Private meieCEPInst As String
	Private meieCodMunicipioInst As String
	
	
	''' <summary>
	''' The key column; the single-row MontaSet, BuscaChave, the UPDATE in Salva and Exclui all
	''' filter on this value.
	''' </summary>
	Public Property CodInstEnsino() As String
		Get
			CodInstEnsino = meieCodInstEnsino
		End Get
		Set(ByVal Value As String)
			meieCodInstEnsino = Value
		End Set
	End Property
	
	
	Public Property NomeInstEnsino() As String
		Get
			NomeInstEnsino = meieNomeInstEnsino
		End Get
		Set(ByVal Value As String)
			meieNomeInstEnsino = Value
		End Set
	End Property
	
	
	Public Property CNPJInstEnsino() As String
		Get
			CNPJInstEnsino = meieCNPJInstEnsino
		End Get
		Set(ByVal Value As String)
			meieCNPJInstEnsino = Value
		End Set
	End Property
	
	
	Public Property TpLogradouroInst() As String
		Get
			TpLogradouroInst = meieTpLogradouroInst
		End Get
		Set(ByVal Value As String)
			meieTpLogradouroInst = Value
		End Set
	End Property
	
	Public Property DescLogradouroInst() As String
		Get
			DescLogradouroInst = meieDescLogradouroInst
		End Get
		Set(ByVal Value As String)
			meieDescLogradouroInst = Value
		End Set
	End Property
	
	Public Property NrLogradouroInst() As String
		Get
			NrLogradouroInst = meieNrLogradouroInst
		End Get
		Set(ByVal Value As String)
			meieNrLogradouroInst = Value
		End Set
	End Property
	
	Public Property ComplemLogrInst() As String
		Get
			ComplemLogrInst = meieComplemLogrInst
		End Get
		Set(ByVal Value As String)
			meieComplemLogrInst = Value
		End Set
	End Property
	
	Public Property BairroInst() As String
		Get
			BairroInst = meieBairroInst
		End Get
		Set(ByVal Value As String)
			meieBairroInst = Value
		End Set
	End Property
	
	Public Property CidadeInst() As String
		Get
			CidadeInst = meieCidadeInst
		End Get
		Set(ByVal Value As String)
			meieCidadeInst = Value
		End Set
	End Property
	
	Public Property UFInst() As String
		Get
			UFInst = meieUFInst
		End Get
		Set(ByVal Value As String)
			meieUFInst = Value
		End Set
	End Property
	
	
	Public Property CEPInst() As String
		Get
			CEPInst = meieCEPInst
		End Get
		Set(ByVal Value As String)
			meieCEPInst = Value
		End Set
	End Property
	
	Public Property CodMunicipioInst() As String
		Get
			CodMunicipioInst = meieCodMunicipioInst
		End Get
		Set(ByVal Value As String)
			meieCodMunicipioInst = Value
		End Set
	End Property
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			
			' Assigning a connection switches MontaSet to full-table mode, so a caller that wants
			' a single row must set TotalSet to False after setting BDConexao, not before.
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
	''' Within this class the value is only compared with -1, so any other number lets MontaSet and
	''' BuscaChave proceed.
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
	''' Replaces the current recordset with a fresh query. If the query returns a row, it copies
	''' that first row into the fields through sMoveDados, which sets Retorno to 0. An empty result
	''' leaves the fields as they were and sets Retorno to 1.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo Err_Renamed
		
		Dim mSQL As String
		
		mSQL = ""
		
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
		
		' The previous recordset is released before the new query, so rows from an earlier
		' MontaSet can no longer be reached with LeProximo.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		mSQL = "SELECT * FROM ESO_INST_ENSINO"
		
		' For example, with TotalSet False and CodInstEnsino "12", the text becomes SELECT * FROM
		' ESO_INST_ENSINO WHERE  eieCodInstEnsino =$[12] before CR_Traduz receives it.
		If Not mTotalSet Then
			mSQL = mSQL & " WHERE " 
			mSQL = mSQL & " eieCodInstEnsino =$[" & meieCodInstEnsino & "]"
		Else
			mSQL = mSQL & " " & "ORDER BY eieCodInstEnsino"
		End If
		
		
		
		
		With CR77Lib.oSQL
			' The statement runs only when CR_Traduz returns True, and what runs is CR_SQLGerado
			' rather than mSQL; on failure, its message and the generated text are shown with code
			' 1019.
			If .CR_Traduz(mSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		sMoveDados()
		
		Exit Sub
		
' A runtime error is reported through CR_ExibeErros and sets Retorno to 2; any recordset already
' assigned stays in mDset.
Err_Renamed: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Checks whether a row with the current CodInstEnsino exists. It uses its own temporary
	''' recordset, so mDset and the loaded fields are not touched. It returns the answer, stores it
	''' in mChaveExiste and sets mBuscaChave only when the query actually ran, which Salva requires.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo Err_Renamed
		
		Dim mSQL As String
		Dim mDsetTemp As ADODB.Recordset
		
		mSQL = ""
		' The flag and the result start False, so any early exit or failure leaves Salva blocked.
		mBuscaChave = False
		BuscaChave = False
		
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		mSQL = "SELECT * FROM ESO_INST_ENSINO"
		
		mSQL = mSQL & " WHERE " 
		mSQL = mSQL & " eieCodInstEnsino =$[" & meieCodInstEnsino & "]"
		
		
		With CR77Lib.oSQL
			If .CR_Traduz(mSQL, False) Then
				mDsetTemp = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo Final
			End If
		End With
		
		If mDsetTemp.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
' Reached on success, on a translation failure and, through Resume Final, after a runtime error,
' so the temporary recordset is released on each of these paths.
Final: 
		FechaRecordset(mDsetTemp)
		mDsetTemp = Nothing
		
		Exit Function
		
Err_Renamed: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		
		Resume Final
	End Function
	
	''' <summary>
	''' Writes the current field values as a new row when pModo is 1, and as an update of the
	''' existing row for any other value, after checking the last BuscaChave result. Example: key
	''' not found and pModo 1 gives mOpcao 1 and an INSERT; key found and pModo 1 shows error 15 and
	''' sets Retorno to 2; key not found and pModo 0 shows error 45 instead.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		On Error GoTo Err_Renamed
		
		Dim mSQL As String
		Dim mOpcao As Short
		
		mSQL = ""
		
		
		' mBuscaChave is not reset here, so a second Salva without a new BuscaChave reuses the
		' earlier lookup result.
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		
		If Not mChaveExiste Then
			If pModo = 1 Then
				mOpcao = 1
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
				mOpcao = 0
			End If
		End If
		
' Retry point used by the error handler; the statement is rebuilt from the current fields each
' time control reaches it.
Repete: 
		If mOpcao = 1 Then
			
			mSQL = "INSERT INTO ESO_INST_ENSINO("
			mSQL = mSQL & "eieCodInstEnsino,"
			mSQL = mSQL & "eieNomeInstEnsino,"
			mSQL = mSQL & "eieCNPJInstEnsino,"
			mSQL = mSQL & "eieTpLogradouroInst,"
			mSQL = mSQL & "eieDescLogradouroInst,"
			mSQL = mSQL & "eieNrLogradouroInst,"
			mSQL = mSQL & "eieComplemLogrInst,"
			mSQL = mSQL & "eieBairroInst,"
			mSQL = mSQL & "eieCidadeInst,"
			mSQL = mSQL & "eieUFInst,"
			mSQL = mSQL & "eieCEPInst,"
			mSQL = mSQL & "eieCodMunicipioInst)"
			mSQL = mSQL & " VALUES ("
			mSQL = mSQL & "$[" & meieCodInstEnsino & "]" & ","
			mSQL = mSQL & "$[" & meieNomeInstEnsino & "]" & ","
			mSQL = mSQL & "$[" & meieCNPJInstEnsino & "]" & ","
			mSQL = mSQL & "$[" & meieTpLogradouroInst & "]" & ","
			mSQL = mSQL & "$[" & meieDescLogradouroInst & "]" & ","
			mSQL = mSQL & "$[" & meieNrLogradouroInst & "]" & ","
			mSQL = mSQL & "$[" & meieComplemLogrInst & "]" & ","
			mSQL = mSQL & "$[" & meieBairroInst & "]" & ","
			mSQL = mSQL & "$[" & meieCidadeInst & "]" & ","
			mSQL = mSQL & "$[" & meieUFInst & "]" & ","
			mSQL = mSQL & "$[" & meieCEPInst & "]" & ","
			mSQL = mSQL & "$[" & meieCodMunicipioInst & "]" & ")"
			
		Else
			' The UPDATE uses eieCodInstEnsino only in the WHERE clause, so the key itself cannot
			' be changed through Salva.
			mSQL = "UPDATE ESO_INST_ENSINO SET " 
			mSQL = mSQL & "eieNomeInstEnsino =$[" & meieNomeInstEnsino & "]" & ","
			mSQL = mSQL & "eieCNPJInstEnsino =$[" & meieCNPJInstEnsino & "]" & ","
			mSQL = mSQL & "eieTpLogradouroInst =$[" & meieTpLogradouroInst & "]" & ","
			mSQL = mSQL & "eieDescLogradouroInst =$[" & meieDescLogradouroInst & "]" & ","
			mSQL = mSQL & "eieNrLogradouroInst =$[" & meieNrLogradouroInst & "]" & ","
			mSQL = mSQL & "eieComplemLogrInst =$[" & meieComplemLogrInst & "]" & ","
			mSQL = mSQL & "eieBairroInst =$[" & meieBairroInst & "]" & ","
			mSQL = mSQL & "eieCidadeInst =$[" & meieCidadeInst & "]" & ","
			mSQL = mSQL & "eieUFInst =$[" & meieUFInst & "]" & ","
			mSQL = mSQL & "eieCEPInst =$[" & meieCEPInst & "]" & ","
			mSQL = mSQL & "eieCodMunicipioInst =$[" & meieCodMunicipioInst & "]" 
			mSQL = mSQL & " WHERE " 
			mSQL = mSQL & " eieCodInstEnsino =$[" & meieCodInstEnsino & "]"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(mSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
Final: 
		Exit Sub
		
Err_Renamed: 
		' When CR_ExibeErros returns 4, the same statement is built and executed again; any other
		' return ends with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume Repete
		End If
		
		mRetorno = 2
		
		Resume Final
	End Sub
	
	''' <summary>
	''' Copies the current row of mDset into the twelve fields, turning a database null into an
	''' empty string, so the properties never return Nothing after a load. Sets Retorno to 0 when a
	''' row was copied, and to 1 when there is no recordset or it is at EOF.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo Err_Renamed
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieCodInstEnsino").Value) Then
			meieCodInstEnsino = ""
		Else
			meieCodInstEnsino = mDset.Fields("eieCodInstEnsino").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieNomeInstEnsino").Value) Then
			meieNomeInstEnsino = ""
		Else
			meieNomeInstEnsino = mDset.Fields("eieNomeInstEnsino").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieCNPJInstEnsino").Value) Then
			meieCNPJInstEnsino = ""
		Else
			meieCNPJInstEnsino = mDset.Fields("eieCNPJInstEnsino").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieTpLogradouroInst").Value) Then
			meieTpLogradouroInst = ""
		Else
			meieTpLogradouroInst = mDset.Fields("eieTpLogradouroInst").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieDescLogradouroInst").Value) Then
			meieDescLogradouroInst = ""
		Else
			meieDescLogradouroInst = mDset.Fields("eieDescLogradouroInst").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieNrLogradouroInst").Value) Then
			meieNrLogradouroInst = ""
		Else
			meieNrLogradouroInst = mDset.Fields("eieNrLogradouroInst").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieComplemLogrInst").Value) Then
			meieComplemLogrInst = ""
		Else
			meieComplemLogrInst = mDset.Fields("eieComplemLogrInst").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieBairroInst").Value) Then
			meieBairroInst = ""
		Else
			meieBairroInst = mDset.Fields("eieBairroInst").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieCidadeInst").Value) Then
			meieCidadeInst = ""
		Else
			meieCidadeInst = mDset.Fields("eieCidadeInst").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieUFInst").Value) Then
			meieUFInst = ""
		Else
			meieUFInst = mDset.Fields("eieUFInst").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieCEPInst").Value) Then
			meieCEPInst = ""
		Else
			meieCEPInst = mDset.Fields("eieCEPInst").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eieCodMunicipioInst").Value) Then
			meieCodMunicipioInst = ""
		Else
			meieCodMunicipioInst = mDset.Fields("eieCodMunicipioInst").Value
		End If
		mRetorno = 0
		
		Exit Sub
		
' Errors here are reported under the name MoveDados; fields copied before the failing column keep
' their new values, while the rest keep the old ones.
Err_Renamed: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes the row whose eieCodInstEnsino equals the current CodInstEnsino. Unlike MontaSet and
	''' BuscaChave, it checks neither the connection nor BDClasse first, so a missing connection
	''' surfaces through the error handler as Retorno 2. It leaves mChaveExiste and mBuscaChave
	''' unchanged.
	''' </summary>
	Public Sub Exclui()
		
		On Error GoTo Err_Renamed
		
		Dim mSQL As String
		
		mSQL = "DELETE FROM ESO_INST_ENSINO"
		
		mSQL = mSQL & " WHERE " 
		mSQL = mSQL & " eieCodInstEnsino =$[" & meieCodInstEnsino & "]"
		
		
		With CR77Lib.oSQL
			If .CR_Traduz(mSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
Err_Renamed: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Advances mDset one row and loads it; Retorno becomes 1 at the end of the set or when no
	''' recordset was opened by MontaSet. Under On Error Resume Next, a failure in MoveNext is not
	''' reported and execution continues to the EOF check.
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
		
		sMoveDados()
		
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		
		' The recordset is closed if open. The connection is only dropped, not closed here.
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	''' <summary>
	''' Fields start as empty strings rather than Nothing, and mTotalSet keeps its default of False,
	''' so MontaSet filters by key unless BDConexao or TotalSet changes that.
	''' </summary>
	Public Sub New()
		MyBase.New()
		
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1
		
		meieCodInstEnsino = ""
		meieNomeInstEnsino = ""
		meieCNPJInstEnsino = ""
		meieTpLogradouroInst = ""
		meieDescLogradouroInst = ""
		meieNrLogradouroInst = ""
		meieComplemLogrInst = ""
		meieBairroInst = ""
		meieCidadeInst = ""
		meieUFInst = ""
		meieCEPInst = ""
		meieCodMunicipioInst = ""
		
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the same cleanup as Class_Terminate_VB6, after which the object holds neither
	''' connection nor recordset; further use requires assigning BDConexao again.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The disposing flag is ignored, so both paths run the same cleanup.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
