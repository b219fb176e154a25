' Maps rows of table GPS_PROGPLNDOC, keyed by company code, GPS code and document code, to and
' from this object's properties over an ADO connection that the caller supplies. The caller sets
' BDConexao and BDClasse first. MontaSet then loads the first matching row and LeProximo walks the
' rest. BuscaChave must run before Salva, which inserts or updates according to whether the key
' was found, while Exclui deletes by key. SQL is written with $[...], % and @ markers and passed
' through CR77Lib.oSQL.CR_Traduz before execution, and errors are shown through CR_ExibeErros,
' with most methods reporting the outcome in Retorno.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77GpsProgPlnDoc
	Implements IDisposable
	
	Const ctObj As String = "o77GpsProgPlnDoc"
	
	''' <summary>
	''' Set by BuscaChave to True when a row with the current key exists; Salva chooses update over
	''' insert from it.
	''' </summary>
	Dim mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave has completed its query; Salva refuses to run while it is False,
	''' and it stays as set until the next BuscaChave call.
	''' </summary>
	Dim mBuscaChave As Boolean
	Dim mCnx As ADODB.Connection
	Dim mDset As ADODB.Recordset
	''' <summary>
	''' Outcome code of the last MontaSet, Salva, Exclui, LeProximo or row load, read through
	''' Retorno; BuscaChave does not change it.
	''' </summary>
	Dim mRetorno As Short
	''' <summary>
	''' When True, MontaSet drops the document code filter and returns every row for the company and
	''' GPS code.
	''' </summary>
	Dim mTotalSet As Boolean
	Dim mOrdemSet As Short
	''' <summary>
	''' -1, as set by the constructor, means no database type was given; MontaSet and BuscaChave
	''' refuse to run until BDClasse is set.
	''' </summary>
	Dim mTipoBanco As Short
	Dim mgppCodEmpresa As String
	Dim mgppCodGPS As Short
	Dim mgppCodPrPlDoc As String
	Dim mgppHabilitado As Short
	''' <summary>
	''' Holds the start date, or "" when the column was null; Salva writes NULL for such values.
	''' </summary>
	Dim mgppdtIniProg As Object
	
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mgppCodEmpresa
		End Get
		Set(ByVal Value As String)
			mgppCodEmpresa = Value
			
		End Set
	End Property
	
	Public Property CodGPS() As Short
		Get
			CodGPS = mgppCodGPS
		End Get
		Set(ByVal Value As Short)
			mgppCodGPS = Value
			
		End Set
	End Property
	
	Public Property CodPrPlDoc() As String
		Get
			CodPrPlDoc = mgppCodPrPlDoc
		End Get
		Set(ByVal Value As String)
			mgppCodPrPlDoc = Value
			
		End Set
	End Property
	
	Public Property Habilitado() As Short
		Get
			Habilitado = mgppHabilitado
		End Get
		Set(ByVal Value As Short)
			mgppHabilitado = Value
			
		End Set
	End Property
	
	Public Property dtIniProg() As Object
		Get
			dtIniProg = mgppdtIniProg
		End Get
		Set(ByVal Value As Object)
			mgppdtIniProg = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Besides storing the connection, this turns on mTotalSet, so set TotalSet to False afterwards
	''' to make MontaSet filter by one document code.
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
	''' Retorno ends as rDeny on a missing connection, unset database type, failed translation or
	''' runtime error, rNoData when nothing matches, and otherwise as the result of loading the
	''' first row.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo ErrorHandler
		Dim sSQL As String
		Dim tmpRetMess As Short
		
		sSQL = ""
		If mCnx Is Nothing Then
			tmpRetMess = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = CR77Lib.FuncReturn.rDeny
			Exit Sub
		End If
		If mTipoBanco = - 1 Then
			tmpRetMess = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = CR77Lib.FuncReturn.rDeny
			Exit Sub
		End If
		
		' The previous cursor is closed before being replaced, so a later LeProximo walks the new
		' result.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		sSQL = "SELECT * FROM GPS_PROGPLNDOC"
		sSQL = sSQL & " WHERE "
		' For CodEmpresa "01" and CodGPS 5 this adds " gppCodEmpresa =$[01] AND gppCodGPS = %5";
		' CR_Traduz turns the markers into the SQL read back from CR_SQLGerado.
		sSQL = sSQL & " gppCodEmpresa =$[" & mgppCodEmpresa & "]"
		sSQL = sSQL & " AND gppCodGPS = %" & CStr(mgppCodGPS)
		If Not(mTotalSet) Then 
			sSQL = sSQL & " AND gppCodPrPlDoc =$[" & mgppCodPrPlDoc & "]"
		End If
		sSQL = sSQL & " ORDER BY  gppCodPrPlDoc ASC"
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then 
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				tmpRetMess = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = CR77Lib.FuncReturn.rDeny
				Exit Sub
			End If
		End With
		If mDset.EOF Then 
			mRetorno = CR77Lib.FuncReturn.rNoData
			Exit Sub
		Else
			Call sMoveDados()
		End If
		Exit Sub
		
ErrorHandler: 
		tmpRetMess = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = CR77Lib.FuncReturn.rDeny
	End Sub
	
	''' <summary>
	''' Queries the exact three-part key in a temporary recordset, leaving mDset and the properties
	''' untouched, and returns True when a row exists. On a missing connection, unset database type,
	''' failed translation or error it returns False and leaves mBuscaChave False.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo ErrorHandler
		Dim sSQL As String
		Dim rBD As ADODB.Recordset
		Dim tmpRetMess As Short
		
		sSQL = ""
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			tmpRetMess = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		If mTipoBanco = - 1 Then
			tmpRetMess = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		sSQL = "SELECT * FROM GPS_PROGPLNDOC"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " gppCodEmpresa =$[" & mgppCodEmpresa & "]"
		sSQL = sSQL & " AND gppCodGPS = %" & CStr(mgppCodGPS)
		sSQL = sSQL & " AND gppCodPrPlDoc =$[" & mgppCodPrPlDoc & "]"
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then 
				rBD = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				tmpRetMess = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo Exit_Function
			End If
		End With
		If rBD.EOF Then 
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		mBuscaChave = True
		
' Reached on success, on translation failure and after errors through Resume, so the temporary
' recordset is closed on each of those paths.
Exit_Function: 
		FechaRecordset(rBD)
		rBD = Nothing
		Exit Function
		
ErrorHandler: 
		tmpRetMess = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Exit_Function
	End Function
	
	''' <summary>
	''' With the key absent, only enIncluir is accepted and gives an insert, otherwise error 45 is
	''' shown. With the key present, enIncluir is refused with error 15 and any other mode gives an
	''' update; refusals set rDeny.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo ErrorHandler
		Dim sSQL As String
		Dim lModo As Short
		Dim tmpRetMess As Short
		
		sSQL = ""
		If Not(mBuscaChave) Then 
			tmpRetMess = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = CR77Lib.FuncReturn.rDeny
			Exit Sub
		End If
		
		If mChaveExiste = False Then 
			If pModo = CR77Lib.enModoSalva.enIncluir Then 
				lModo = enModoInterno.enInserir
			Else
				tmpRetMess = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = CR77Lib.FuncReturn.rDeny
				Exit Sub
			End If
		Else
			If pModo = CR77Lib.enModoSalva.enIncluir Then 
				tmpRetMess = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = CR77Lib.FuncReturn.rDeny
				Exit Sub
			Else
				lModo = enModoInterno.enAlterar
			End If
		End If
		
' Target of the retry path in the error handler, which rebuilds and re-executes the statement.
MontaComando: 
		If lModo = enModoInterno.enInserir Then 
			sSQL = "INSERT INTO GPS_PROGPLNDOC("
			sSQL = sSQL & "gppCodEmpresa,"
			sSQL = sSQL & "gppCodGPS,"
			sSQL = sSQL & "gppCodPrPlDoc,"
			sSQL = sSQL & "gppHabilitado,"
			sSQL = sSQL & "gppdtIniProg)"
			sSQL = sSQL & " VALUES ("
			sSQL = sSQL & "$[" & mgppCodEmpresa & "],"
			sSQL = sSQL & "%" & CStr(mgppCodGPS) & ","
			sSQL = sSQL & "$[" & mgppCodPrPlDoc & "],"
			sSQL = sSQL & "%" & CStr(mgppHabilitado) & ","
			' A blank date is inserted as NULL; any other value is sent after the @ date marker.
			If Trim(mgppdtIniProg) = "" Then 
				sSQL = sSQL & "NULL)"
			Else
				sSQL = sSQL & ("@" & mgppdtIniProg & ")")
			End If
		Else
			sSQL = "UPDATE GPS_PROGPLNDOC SET "
			sSQL = sSQL & "gppHabilitado = %" & CStr(mgppHabilitado) & ","
			' The update writes NULL for any value IsDate6 rejects, not only for blank text.
			If Not(IsDate6(mgppdtIniProg)) Then 
				sSQL = sSQL & "gppdtIniProg = NULL"
			Else
				sSQL = sSQL & ("gppdtIniProg = @" & mgppdtIniProg)
			End If
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " gppCodEmpresa =$[" & mgppCodEmpresa & "]"
			sSQL = sSQL & " AND gppCodGPS = %" & CStr(mgppCodGPS)
			sSQL = sSQL & " AND gppCodPrPlDoc =$[" & mgppCodPrPlDoc & "]"
		End If
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then 
				mCnx.Execute(.CR_SQLGerado)
			Else
				tmpRetMess = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = CR77Lib.FuncReturn.rAffects
		
Exit_Sub: 
		Exit Sub
		
' When the error dialog returns rRetry the command is built and executed again from MontaComando;
' any other answer ends with rDeny.
ErrorHandler: 
		Dim tmpVar As Short
		tmpVar = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
		If tmpVar = CR77Lib.FuncReturn.rRetry Then 
			Resume MontaComando
		End If
		mRetorno = CR77Lib.FuncReturn.rDeny
		Resume Exit_Sub
	End Sub
	
	''' <summary>
	''' Copies the current mDset row into the fields, turning nulls into "" for text and date
	''' columns and 0 for numeric ones; rNoData when there is no recordset or it is at EOF.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo ErrorHandler
		Dim tmpRetMess As Short
		
		If mDset Is Nothing Then 
			mRetorno = CR77Lib.FuncReturn.rNoData
			Exit Sub
		Else
			If mDset.EOF Then 
				mRetorno = CR77Lib.FuncReturn.rNoData
				Exit Sub
			End If
		End If
		If Not(IsNull6(mDset.Fields("gppCodEmpresa").Value)) Then 
			mgppCodEmpresa = mDset.Fields("gppCodEmpresa").Value
		Else
			mgppCodEmpresa = ""
		End If
		If Not(IsNull6(mDset.Fields("gppCodGPS").Value)) Then 
			mgppCodGPS = mDset.Fields("gppCodGPS").Value
		Else
			mgppCodGPS = 0
		End If
		If Not(IsNull6(mDset.Fields("gppCodPrPlDoc").Value)) Then 
			mgppCodPrPlDoc = mDset.Fields("gppCodPrPlDoc").Value
		Else
			mgppCodPrPlDoc = ""
		End If
		If Not(IsNull6(mDset.Fields("gppHabilitado").Value)) Then 
			mgppHabilitado = mDset.Fields("gppHabilitado").Value
		Else
			mgppHabilitado = 0
		End If
		If Not(IsNull6(mDset.Fields("gppdtIniProg").Value)) Then 
			mgppdtIniProg = mDset.Fields("gppdtIniProg").Value
		Else
			mgppdtIniProg = ""
		End If
		
		mRetorno = CR77Lib.FuncReturn.rAffects
		Exit Sub
		
ErrorHandler: 
		tmpRetMess = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = CR77Lib.FuncReturn.rDeny
		Exit Sub
	End Sub
	
	''' <summary>
	''' Deletes the row with the current key without requiring BuscaChave or checking the
	''' connection; Retorno becomes rAffects once the statement executes, whether or not a row
	''' matched.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo ErrorHandler
		Dim sSQL As String
		Dim tmpRetMess As Short
		
		sSQL = "DELETE FROM GPS_PROGPLNDOC"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " gppCodEmpresa =$[" & mgppCodEmpresa & "]"
		sSQL = sSQL & " AND gppCodGPS = %" & CStr(mgppCodGPS)
		sSQL = sSQL & " AND gppCodPrPlDoc =$[" & mgppCodPrPlDoc & "]"
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then 
				mCnx.Execute(.CR_SQLGerado)
			Else
				tmpRetMess = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = CR77Lib.FuncReturn.rDeny
				Exit Sub
			End If
		End With
		mRetorno = CR77Lib.FuncReturn.rAffects
		Exit Sub
		
ErrorHandler: 
		tmpRetMess = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = CR77Lib.FuncReturn.rDeny
		Exit Sub
	End Sub
	
	''' <summary>
	''' Advances the MontaSet cursor one row and loads it; rNoData at the end or when MontaSet never
	''' built a recordset, and errors from MoveNext are ignored by Resume Next.
	''' </summary>
	Public Sub LeProximo()
		
		On Error Resume Next
		If mDset Is Nothing Then 
			mRetorno = CR77Lib.FuncReturn.rNoData
			Exit Sub
		End If
		
		mDset.MoveNext()
		If mDset.EOF Then 
			mRetorno = CR77Lib.FuncReturn.rNoData
			Exit Sub
		End If
		Call sMoveDados()
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	''' <summary>
	''' Closes the recordset and releases both references; the connection itself is not closed here
	''' because it belongs to the caller.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	
	''' <summary>
	''' Starts with no connection, no recordset and database type -1, so BDConexao and BDClasse must
	''' be set before any query method.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		
		mTipoBanco = - 1
		
		mgppCodEmpresa = ""
		mgppCodPrPlDoc = ""
		Class_Initialize_VB6()
	End Sub
	
	
	''' <summary>
	''' Runs the release in Dispose(Boolean) and skips finalization, since the release has already
	''' happened.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' Closes the recordset and drops the recordset and connection references (the connection stays
	''' open). The disposing flag is not used.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
