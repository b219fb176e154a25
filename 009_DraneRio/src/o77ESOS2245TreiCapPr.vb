' Wraps one row of table ESO_S2245_TREI_CAP_PROF behind public properties, and reads, checks,
' inserts, updates and deletes that row through an ADO connection the caller supplies. Each
' statement is built as text with typed value markers and passed to oSQL.CR_Traduz, and only its
' CR_SQLGerado output is executed. The expected order is BDConexao and BDClasse first, then the
' key properties, then MontaSet and LeProximo to read, or BuscaChave followed by Salva to write.
' Outcomes are reported through Retorno: 0 for success, 1 when no row is found, and 2 for errors
' shown through CR77Lib.oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Friend Class o77ESOS2245TreiCapPr
 Implements System.IDisposable
	
	Private Const ctObj As String = "o77ESOS2245TreiCapPr"
	
	'Variáveis auxiliares
	Private mChaveExiste As Boolean
	Private mBuscaChave As Boolean
	
	'Connection
	Private mCnx As ADODB.Connection
	
	'Recordset
	Private mDset As ADODB.Recordset
	
	'Retorno dos metodos
	Private mRetorno As Short
	
	'Numero de campos do Set
	Private mTotalSet As Boolean
	
	'Ordem do Set
	Private mOrdemSet As Short
	
	'Tipo do Banco de Dados
	Private mTipoBanco As Short
	
	'Propriedades do Objeto
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mchvIdentificacao As String
	Private mcodTreiCap As String
	''' <summary>
	''' Held as Object, like mDataGeracao; both go into SQL after the @ marker, and they are the
	''' only property fields New leaves unset.
	''' </summary>
	Private mdtTreiCap As Object
	Private mcodInstrutor As String
	Private mcpfProf As String
	Private mnomeProf As String
	Private mtpProf As Short
	Private mmatricula As String
	Private mformProf As String
	Private mcodCBO As String
	
	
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
	
	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property
	
	Public Property codTreiCap() As String
		Get
			codTreiCap = mcodTreiCap
		End Get
		Set(ByVal Value As String)
			mcodTreiCap = Value
		End Set
	End Property
	
	
	Public Property dtTreiCap() As Object
		Get
			dtTreiCap = mdtTreiCap
		End Get
		Set(ByVal Value As Object)
			mdtTreiCap = Value
		End Set
	End Property
	
	Public Property codInstrutor() As String
		Get
			codInstrutor = mcodInstrutor
		End Get
		Set(ByVal Value As String)
			mcodInstrutor = Value
		End Set
	End Property
	
	Public Property cpfProf() As String
		Get
			cpfProf = mcpfProf
		End Get
		Set(ByVal Value As String)
			mcpfProf = Value
		End Set
	End Property
	
	Public Property nomeProf() As String
		Get
			nomeProf = mnomeProf
		End Get
		Set(ByVal Value As String)
			mnomeProf = Value
		End Set
	End Property
	
	Public Property tpProf() As Short
		Get
			tpProf = mtpProf
		End Get
		Set(ByVal Value As Short)
			mtpProf = Value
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
	
	Public Property formProf() As String
		Get
			formProf = mformProf
		End Get
		Set(ByVal Value As String)
			mformProf = Value
		End Set
	End Property
	
	Public Property codCBO() As String
		Get
			codCBO = mcodCBO
		End Get
		Set(ByVal Value As String)
			mcodCBO = Value
		End Set
	End Property
	
	'Connection Object
	Public WriteOnly Property BDConexao() As ADODB.Connection
		Set(ByVal Value As ADODB.Connection)
			' Assigning a connection also turns mTotalSet back on, so a TotalSet = False meant for
			' MontaSet must be set after this property, not before it.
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
	
	' Definição do BD utilizado
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			' New starts this at -1, and MontaSet and BuscaChave stop with error 1020 until some
			' other value is assigned here.
			mTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Loads the rows that match the current key into mDset and copies the first one into the
	''' properties. For example, with TotalSet left True after BDConexao, the filter stops at
	''' dtTreiCap, so several instructors may match and LeProximo walks through them; with TotalSet
	''' False, the full eight-column key is used.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo TrataErro
		
		Dim sSQL As String = ""
		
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
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		sSQL = "SELECT * FROM ESO_S2245_TREI_CAP_PROF"
		sSQL = sSQL & " WHERE "
		
		' Each value is embedded with a marker chosen by its type: @ before the Object date
		' values, $[ ] around strings, and % before Short numbers; CR_Traduz turns the marked text
		' into the final SQL.
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
		sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		sSQL = sSQL & " AND codTreiCap = $[" & mcodTreiCap & "]"
		
		sSQL = sSQL & " AND dtTreiCap = @" & mdtTreiCap
		If Not mTotalSet Then
			sSQL = sSQL & " AND codInstrutor =$[" & mcodInstrutor & "]"
		End If
		
		With oSQL
			' Only the translated text in CR_SQLGerado is executed; if translation fails, the
			' error message and the generated text are shown together and nothing runs.
			If .CR_Traduz(sSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' When nothing matches, Retorno is set to 1 and the properties keep their previous values,
		' because sMoveDados is not reached.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
		'Tratamento de Erros
TrataErro: 
		
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Checks whether a row exists for the full key, always including codInstrutor whatever
	''' TotalSet says, and records the outcome for Salva. Retorno is not changed here; the answer
	''' comes back only as the function value.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo TrataErro
		
		Dim sSQL As String = ""
		Dim oRegistro As ADODB.Recordset
		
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
		
		sSQL = "SELECT * FROM ESO_S2245_TREI_CAP_PROF"
		sSQL = sSQL & " WHERE "
		
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
		sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		sSQL = sSQL & " AND codTreiCap = $[" & mcodTreiCap & "]"
		
		sSQL = sSQL & " AND dtTreiCap = @" & mdtTreiCap
		sSQL = sSQL & " AND codInstrutor =$[" & mcodInstrutor & "]"
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				oRegistro = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' A failed translation skips the flag update, so mBuscaChave stays False and a
				' later Salva stops with error 1024.
				GoTo Bye
			End If
		End With
		
		If oRegistro.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
Bye: 
		' Reached after the query runs, after a translation failure and after a runtime error
		' through Resume Bye, so the temporary recordset is closed on each of those paths.
		FechaRecordset(oRegistro)
		oRegistro = Nothing
		
		Exit Function
		
		'Tratamento de Erros
TrataErro: 
		
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		
		Resume Bye
		
	End Function
	
	''' <summary>
	''' Writes the current properties based on the result of the last BuscaChave. pModo 1 means
	''' insert and needs an absent key, otherwise error 15; any other pModo means update and needs
	''' an existing key, otherwise error 45. For example, if BuscaChave returned True and pModo is
	''' 2, iModo becomes 0 and an UPDATE is built.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo TrataErro
		
		Dim sSQL As String = ""
		Dim iModo As Short
		
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If Not mChaveExiste Then
			If pModo = 1 Then
				iModo = 1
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
				iModo = 0
			End If
		End If
		
		
' The error handler resumes here to rebuild and rerun the statement; iModo is already fixed, so a
' retry repeats the same insert or update.
TrataInsert: 
		If iModo = 1 Then
			sSQL = "INSERT INTO ESO_S2245_TREI_CAP_PROF("
			
			sSQL = sSQL & "DataGeracao,"
			sSQL = sSQL & "HoraGeracao,"
			sSQL = sSQL & "CodEmpresa,"
			sSQL = sSQL & "NroFilial,"
			sSQL = sSQL & "chvIdentificacao,"
			sSQL = sSQL & "codTreiCap,"
			
			sSQL = sSQL & "dtTreiCap,"
			
			sSQL = sSQL & "codInstrutor,"
			sSQL = sSQL & "cpfProf,"
			sSQL = sSQL & "nomeProf,"
			sSQL = sSQL & "tpProf,"
			sSQL = sSQL & "matricula,"
			sSQL = sSQL & "formProf,"
			sSQL = sSQL & "codCBO)"
			
			sSQL = sSQL & " VALUES ("
			
			
			
			' A blank date is written as SQL NULL instead of an empty marked value; dtTreiCap
			' below follows the same rule, but the WHERE clauses elsewhere always emit the @
			' marker.
			If Trim(mDataGeracao) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mDataGeracao & ","
			End If
			
			sSQL = sSQL & "$[" & mHoraGeracao & "],"
			sSQL = sSQL & "$[" & mCodEmpresa & "],"
			sSQL = sSQL & "%" & CStr(mNroFilial) & ","
			sSQL = sSQL & "$[" & mchvIdentificacao & "],"
			sSQL = sSQL & "$[" & mcodTreiCap & "],"
			
			
			If Trim(mdtTreiCap) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mdtTreiCap & ","
			End If
			
			sSQL = sSQL & "$[" & mcodInstrutor & "],"
			sSQL = sSQL & "$[" & mcpfProf & "],"
			sSQL = sSQL & "$[" & mnomeProf & "],"
			sSQL = sSQL & "%" & CStr(mtpProf) & ","
			sSQL = sSQL & "$[" & mmatricula & "],"
			sSQL = sSQL & "$[" & mformProf & "],"
			sSQL = sSQL & "$[" & mcodCBO & "])"
			
		Else
			' Only the six non-key columns are rewritten; the eight key columns identify the row
			' in the WHERE clause and cannot be changed through this path.
			sSQL = "UPDATE ESO_S2245_TREI_CAP_PROF SET "
			sSQL = sSQL & "cpfProf =$[" & mcpfProf & "],"
			sSQL = sSQL & "nomeProf =$[" & mnomeProf & "],"
			sSQL = sSQL & "tpProf = %" & CStr(mtpProf) & ","
			sSQL = sSQL & "matricula =$[" & mmatricula & "],"
			sSQL = sSQL & "formProf =$[" & mformProf & "],"
			sSQL = sSQL & "codCBO =$[" & mcodCBO & "]"
			
			sSQL = sSQL & " WHERE "
			
			sSQL = sSQL & " DataGeracao = @" & mDataGeracao
			sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			sSQL = sSQL & " AND codTreiCap = $[" & mcodTreiCap & "]"
			
			sSQL = sSQL & " AND dtTreiCap = @" & mdtTreiCap
			sSQL = sSQL & " AND codInstrutor =$[" & mcodInstrutor & "]"
		End If
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
Bye: 
		
		Exit Sub
		
		'Tratamento de Erros
TrataErro: 
		
		' The value returned by CR_ExibeErros selects the recovery: 4 jumps back to TrataInsert to
		' try the statement again, and any other value sets Retorno to 2 and leaves.
		Select Case CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0))
			Case 4
				Resume TrataInsert
			Case Else
				mRetorno = 2
				Resume Bye
		End Select
		
	End Sub
	
	''' <summary>
	''' Copies the current record of mDset into the fields, turning each database NULL into an empty
	''' string, or into 0 for NroFilial and tpProf. Retorno is set to 0 on success, 1 when there is
	''' no current row, and 2 on error.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo TrataErro
		
		If mDset Is Nothing Then
			mRetorno = 1
			GoTo Bye
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			GoTo Bye
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("codTreiCap").Value) Then
			mcodTreiCap = ""
		Else
			mcodTreiCap = mDset.Fields("codTreiCap").Value
		End If
		
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("dtTreiCap").Value) Then
			mdtTreiCap = ""
		Else
			mdtTreiCap = mDset.Fields("dtTreiCap").Value
		End If
		
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("codInstrutor").Value) Then
			mcodInstrutor = ""
		Else
			mcodInstrutor = mDset.Fields("codInstrutor").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfProf").Value) Then
			mcpfProf = ""
		Else
			mcpfProf = mDset.Fields("cpfProf").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nomeProf").Value) Then
			mnomeProf = ""
		Else
			mnomeProf = mDset.Fields("nomeProf").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("tpProf").Value) Then
			mtpProf = 0
		Else
			mtpProf = mDset.Fields("tpProf").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("formProf").Value) Then
			mformProf = ""
		Else
			mformProf = mDset.Fields("formProf").Value
		End If
		
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("codCBO").Value) Then
			mcodCBO = ""
		Else
			mcodCBO = mDset.Fields("codCBO").Value
		End If
		
		mRetorno = 0
		
Bye: 
		
		Exit Sub
		
		'Tratamento de Erros
TrataErro: 
		
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		GoTo Bye
		
	End Sub
	
	''' <summary>
	''' Deletes by the full eight-column key, including codInstrutor, so only rows matching every
	''' key value are removed; it does not consult BuscaChave or the flags that method sets.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo TrataErro
		
		Dim sSQL As String = ""
		
		sSQL = "DELETE FROM ESO_S2245_TREI_CAP_PROF"
		sSQL = sSQL & " WHERE "
		
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
		sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		sSQL = sSQL & " AND codTreiCap = $[" & mcodTreiCap & "]"
		
		sSQL = sSQL & " AND dtTreiCap = @" & mdtTreiCap
		sSQL = sSQL & " AND codInstrutor =$[" & mcodInstrutor & "]"
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
Bye: 
		
		Exit Sub
		
		'Tratamento de Erros
TrataErro: 
		
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Advances mDset after MontaSet and loads the next row into the properties; Retorno 1 marks
	''' the end of the set, or that MontaSet never created one. Errors are suppressed here, so
	''' callers rely on Retorno, which sMoveDados sets for each row it reads.
	''' </summary>
	Public Sub LeProximo()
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
	''' Closes and releases the recordset and drops the reference to the caller's connection; this
	''' runs from Dispose or, if Dispose was never called, from Finalize.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
	Public Sub New()
        MyBase.New()
        ' Both flags start False and mTipoBanco starts at -1, so MontaSet and BuscaChave cannot
        ' run until BDConexao and BDClasse are set; the string fields start empty.
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mchvIdentificacao = ""
        mcodTreiCap = ""
        mcodInstrutor = ""
        mcpfProf = ""
        mnomeProf = ""
        mmatricula = ""
        mformProf = ""
        mcodCBO = ""
        Class_Initialize_VB6()
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_VB6()
        MyBase.Finalize()
    End Sub
#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Dispose has already run Class_Terminate_VB6, so the finalizer is suppressed to keep it
        ' from running a second time.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
