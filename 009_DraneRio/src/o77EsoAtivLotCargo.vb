' Maps the table ESO_ATIV_LOTACAO_CARGO onto a set of properties keyed by station, company,
' branch, person and occurrence date. It reads, inserts, updates and deletes rows through an ADODB
' connection that the caller supplies. Callers set BDConexao and BDClasse, fill the key
' properties, then call MontaSet to load one row or every row for the person, and step through the
' rows with LeProximo. To write, they call BuscaChave first so that Salva knows whether to insert
' or update. Each statement is built with typed value markers and passed through
' CR77Lib.oSQL.CR_Traduz before it runs, and MontaSet, Salva, Exclui and LeProximo leave their
' outcome in Retorno.
Imports CRSql80.CRSql
Imports ADODB
Imports VBLibrary
Friend Class o77EsoAtivLotCargo
	
	
	Implements IDisposable
	Const ctObj As String = "o77EsoAtivLotCargo"
	
	''' <summary>
	''' Set by BuscaChave to show whether a row with the current five-part key was found; Salva uses
	''' it to choose between insert and update.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' True only after BuscaChave has completed without error, and Salva refuses to run while it is
	''' False. Nothing here resets it after Salva, so it stays as the last BuscaChave left it.
	''' </summary>
	Private mBuscaChave As Boolean = False
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet and kept open so that LeProximo can walk it;
	''' Class_Terminate_VB6 passes it to FechaRecordset.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' 0 means success, 1 means no row or end of set, and 2 means an error was reported. BuscaChave
	''' does not touch it.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When False, MontaSet filters on the occurrence date and so targets a single row. When True,
	''' it returns all of the person's rows.
	''' </summary>
	Private mTotalSet As Boolean
	''' <summary>
	''' Only the value 9 matters: it sorts MontaSet's full set by occurrence date descending, and
	''' any other value sorts ascending.
	''' </summary>
	Private mOrdemSet As Short
	
	''' <summary>
	''' -1 means not set; MontaSet and BuscaChave refuse to run until BDClasse assigns some other
	''' value.
	''' </summary>
	Private mTipoBanco As Short = -1
	
	Private melcNroEstacao As Integer
	Private melcCodEmpresa As String = ""
	Private melcNroFilial As Short
	Private melcCodPessoa As Integer
	''' <summary>
	''' The date properties are Object so they can also hold an empty string, which MontaSet and
	''' sMoveDados store when there is no date.
	''' </summary>
	Private melcDataOcorrencia As Object
	Private melcOrigemLot As Short
	Private melcCodEmpresaLot As String = ""
	Private melcNroFilialLot As Short
	Private melcCodLotacao As String = ""
	Private melcDataEntrada As Object
	Private melcOrigemSal As Short
	Private melcCodEmpresaSal As String = ""
	Private melcNroFilialSal As Short
	Private melcCodCargo As String = ""
	Private melcDenomCargo As String = ""
	Private melcDataAlteracao As Object
Private melcCodFuncao As Integer
	
	Public Property CodFuncao() As Integer
		Get
			CodFuncao = melcCodFuncao
		End Get
		Set(ByVal Value As Integer)
			melcCodFuncao = Value
		End Set
	End Property
	Public Property NroEstacao() As Integer
		Get
			NroEstacao = melcNroEstacao
		End Get
		Set(ByVal Value As Integer)
			melcNroEstacao = Value
		End Set
	End Property
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = melcCodEmpresa
		End Get
		Set(ByVal Value As String)
			melcCodEmpresa = Value
		End Set
	End Property
	Public Property NroFilial() As Short
		Get
			NroFilial = melcNroFilial
		End Get
		Set(ByVal Value As Short)
			melcNroFilial = Value
		End Set
	End Property
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = melcCodPessoa
		End Get
		Set(ByVal Value As Integer)
			melcCodPessoa = Value
		End Set
	End Property
	Public Property DataOcorrencia() As Object
		Get
			DataOcorrencia = melcDataOcorrencia
		End Get
		Set(ByVal Value As Object)
			melcDataOcorrencia = Value
		End Set
	End Property
	Public Property OrigemLot() As Short
		Get
			OrigemLot = melcOrigemLot
		End Get
		Set(ByVal Value As Short)
			melcOrigemLot = Value
		End Set
	End Property
	Public Property CodEmpresaLot() As String
		Get
			CodEmpresaLot = melcCodEmpresaLot
		End Get
		Set(ByVal Value As String)
			melcCodEmpresaLot = Value
		End Set
	End Property
	Public Property NroFilialLot() As Short
		Get
			NroFilialLot = melcNroFilialLot
		End Get
		Set(ByVal Value As Short)
			melcNroFilialLot = Value
		End Set
	End Property
	Public Property CodLotacao() As String
		Get
			CodLotacao = melcCodLotacao
		End Get
		Set(ByVal Value As String)
			melcCodLotacao = Value
		End Set
	End Property
	Public Property DataEntrada() As Object
		Get
			DataEntrada = melcDataEntrada
		End Get
		Set(ByVal Value As Object)
			melcDataEntrada = Value
		End Set
	End Property
	Public Property OrigemSal() As Short
		Get
			OrigemSal = melcOrigemSal
		End Get
		Set(ByVal Value As Short)
			melcOrigemSal = Value
		End Set
	End Property
	Public Property CodEmpresaSal() As String
		Get
			CodEmpresaSal = melcCodEmpresaSal
		End Get
		Set(ByVal Value As String)
			melcCodEmpresaSal = Value
		End Set
	End Property
	Public Property NroFilialSal() As Short
		Get
			NroFilialSal = melcNroFilialSal
		End Get
		Set(ByVal Value As Short)
			melcNroFilialSal = Value
		End Set
	End Property
	Public Property CodCargo() As String
		Get
			CodCargo = melcCodCargo
		End Get
		Set(ByVal Value As String)
			melcCodCargo = Value
		End Set
	End Property
	Public Property DenomCargo() As String
		Get
			DenomCargo = melcDenomCargo
		End Get
		Set(ByVal Value As String)
			melcDenomCargo = Value
		End Set
	End Property
	Public Property DataAlteracao() As Object
		Get
			DataAlteracao = melcDataAlteracao
		End Get
		Set(ByVal Value As Object)
			melcDataAlteracao = Value
		End Set
	End Property
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' The New connection is immediately replaced by the passed reference. The setter also
			' forces mTotalSet to True, so TotalSet = False must be assigned after the connection,
			' or it is overwritten.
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
	''' Checks the connection and database type, opens a fresh recordset filtered by station,
	''' company, branch and person, then loads its first row into the properties. For example, with
	''' NroEstacao 3, CodEmpresa A1, NroFilial 2, CodPessoa 150 and TotalSet False, the text before
	''' translation ends with elcNroEstacao = %3 AND elcCodEmpresa =$[A1] AND elcNroFilial = %2 AND
	''' elcCodPessoa = %150 AND elcDataOcorrencia = @ followed by the date.
	''' </summary>
	Public Sub MontaSet()
		
		On Error GoTo MontaSet_Err
		Dim wSQL As String = ""
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = - 1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		wSQL = "SELECT * FROM ESO_ATIV_LOTACAO_CARGO"
		wSQL = wSQL & " WHERE "
		' % precedes numbers, $[ ] wraps strings and @ precedes dates. CR_Traduz turns this marked
		' text into the SQL held in CR_SQLGerado, and every statement in this class uses the same
		' markers.
		wSQL = wSQL & " elcNroEstacao = " & "%" & CStr(melcNroEstacao)
		wSQL = wSQL & " AND elcCodEmpresa =" & "$[" & melcCodEmpresa & "]"
		wSQL = wSQL & " AND elcNroFilial = " & "%" & CStr(melcNroFilial)
		wSQL = wSQL & " AND elcCodPessoa = " & "%" & CStr(melcCodPessoa)
		
		If mTotalSet = False Then
			wSQL = wSQL & " AND elcDataOcorrencia = " & "@" & melcDataOcorrencia
		Else 
			If mOrdemSet = 9 Then
				wSQL = wSQL & " Order By elcCodPessoa, elcDataOcorrencia DESC"
			Else
				wSQL = wSQL & " Order By elcCodPessoa, elcDataOcorrencia ASC"
			End If
		End If
		
		With CR77Lib.oSQL
			' A translation failure is reported with the message and the generated text, and sets
			' Retorno to 2 without running anything.
			If .CR_Traduz((wSQL)) Then
				mDset = mCnx.Execute((.CR_SQLGerado), , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' When nothing matches, Retorno becomes 1 and every non-key property is cleared (numbers
		' to 0, strings and dates to empty) so that values from an earlier row are not left
		' behind. The key properties keep what the caller set.
		If mDset.EOF Then
			mRetorno = 1
			melcOrigemLot = 0
			melcCodEmpresaLot = ""
			melcNroFilialLot = 0
			melcCodLotacao = ""
			melcDataEntrada = ""
			melcOrigemSal = 0
			melcCodEmpresaSal = ""
			melcNroFilialSal = 0
			melcCodCargo = ""
			melcDenomCargo = ""
			melcDataAlteracao = ""
melcCodFuncao = 0
			Exit Sub
		End If
		
		' sMoveDados sets Retorno to 0 when it copies the row successfully.
		Call sMoveDados()
		
		Exit Sub
		
MontaSet_Err: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Looks up the full five-part key, including the occurrence date, and returns True when a row
	''' exists. It records the answer in mChaveExiste and marks mBuscaChave so that Salva may
	''' proceed. On any failure it returns False and leaves mBuscaChave False.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		On Error GoTo BuscaChave_Err
		Dim wSQL As String = ""
		Dim wDset As ADODB.Recordset
		
		' Cleared first so that any early exit below leaves Salva blocked.
		mBuscaChave = False
		
		BuscaChave = False
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = - 1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		wSQL = "SELECT * FROM ESO_ATIV_LOTACAO_CARGO"
		wSQL = wSQL & " WHERE "
		wSQL = wSQL & " elcNroEstacao = " & "%" & CStr(melcNroEstacao)
		wSQL = wSQL & " AND elcCodEmpresa =" & "$[" & melcCodEmpresa & "]"
		wSQL = wSQL & " AND elcNroFilial = " & "%" & CStr(melcNroFilial)
		wSQL = wSQL & " AND elcCodPessoa = " & "%" & CStr(melcCodPessoa)
		wSQL = wSQL & " AND elcDataOcorrencia = " & "@" & melcDataOcorrencia
		
		With CR77Lib.oSQL
			If .CR_Traduz((wSQL)) Then
				wDset = mCnx.Execute((.CR_SQLGerado), , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				Exit Function
			End If
		End With
		
		If wDset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else 
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
' Both the normal path and the error path end here, so the temporary recordset is handed to
' FechaRecordset either way.
BuscaChave_Exit: 
		FechaRecordset(wDset)
		wDset = Nothing
		Exit Function
		
BuscaChave_Err: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume BuscaChave_Exit
		
	End Function
	
	''' <summary>
	''' Chooses INSERT or UPDATE from pModo and BuscaChave's result. If the key is absent and pModo
	''' is 1, it inserts; if the key is present and pModo is anything else, it updates. The two
	''' mismatched cases report an error and set Retorno to 2. BuscaChave must have run for the same
	''' key beforehand.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		On Error GoTo Salva_Err
		Dim wSQL As String = ""
		Dim wModo As Short
		
		If mBuscaChave = False Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mChaveExiste = False Then
			If pModo = 1 Then 
				wModo = 1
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
				wModo = 0
			End If
		End If
		
' The error handler can jump back to this label, so the statement is rebuilt from scratch using
' the wModo already chosen.
Salva_Monta: 
		If wModo = 1 Then
			wSQL = "INSERT INTO ESO_ATIV_LOTACAO_CARGO("
			wSQL = wSQL & "elcNroEstacao,"
			wSQL = wSQL & "elcCodEmpresa,"
			wSQL = wSQL & "elcNroFilial,"
			wSQL = wSQL & "elcCodPessoa,"
			wSQL = wSQL & "elcDataOcorrencia,"
			wSQL = wSQL & "elcOrigemLot,"
			wSQL = wSQL & "elcCodEmpresaLot,"
			wSQL = wSQL & "elcNroFilialLot,"
			wSQL = wSQL & "elcCodLotacao,"
			wSQL = wSQL & "elcDataEntrada,"
			wSQL = wSQL & "elcOrigemSal,"
			wSQL = wSQL & "elcCodEmpresaSal,"
			wSQL = wSQL & "elcNroFilialSal,"
			wSQL = wSQL & "elcCodCargo,"
			wSQL = wSQL & "elcDenomCargo,"
			wSQL = wSQL & "elcDataAlteracao,"
wSQL = wSQL & "elcCodFuncao)"
			wSQL = wSQL & " VALUES ("
			wSQL = wSQL & "%" & CStr(melcNroEstacao) & ","
			wSQL = wSQL & "$[" & melcCodEmpresa & "],"
			wSQL = wSQL & "%" & CStr(melcNroFilial) & ","
			wSQL = wSQL & "%" & CStr(melcCodPessoa) & ","
			' On insert, a date that is blank after Trim becomes NULL. The UPDATE branch uses
			' IsDate6 instead, so there any value that is not a date becomes NULL.
			If Trim(CStr(melcDataOcorrencia)) = "" Then
				wSQL = wSQL & "NULL,"
			Else
				wSQL = wSQL & "@" & melcDataOcorrencia & ","
			End If
			wSQL = wSQL & "%" & CStr(melcOrigemLot) & ","
			wSQL = wSQL & "$[" & melcCodEmpresaLot & "],"
			wSQL = wSQL & "%" & CStr(melcNroFilialLot) & ","
			wSQL = wSQL & "$[" & melcCodLotacao & "],"
			If Trim(CStr(melcDataEntrada)) = "" Then
				wSQL = wSQL & "NULL,"
			Else
				wSQL = wSQL & "@" & melcDataEntrada & ","
			End If
			wSQL = wSQL & "%" & CStr(melcOrigemSal) & ","
			wSQL = wSQL & "$[" & melcCodEmpresaSal & "],"
			wSQL = wSQL & "%" & CStr(melcNroFilialSal) & ","
			wSQL = wSQL & "$[" & melcCodCargo & "],"
			wSQL = wSQL & "$[" & melcDenomCargo & "],"
			If Trim(CStr(melcDataAlteracao)) = "" Then
				wSQL = wSQL & "NULL,"
			Else
				wSQL = wSQL & "@" & melcDataAlteracao & ","
			End If
			wSQL = wSQL & "%" & CStr(melcCodFuncao) & ")"
			
		Else 
			' Only non-key columns are changed, and the five key columns select the row. Changing
			' a key property before Salva therefore targets a different row rather than renaming
			' this one.
			wSQL = "UPDATE ESO_ATIV_LOTACAO_CARGO SET "
			
			wSQL = wSQL & "elcOrigemLot = " & "%" & CStr(melcOrigemLot) & ","
			wSQL = wSQL & "elcCodEmpresaLot =" & "$[" & melcCodEmpresaLot & "],"
			wSQL = wSQL & "elcNroFilialLot = " & "%" & CStr(melcNroFilialLot) & ","
			wSQL = wSQL & "elcCodLotacao =" & "$[" & melcCodLotacao & "],"
			If VB6Methods.IsDate6(melcDataEntrada) = False Then
				wSQL = wSQL & "elcDataEntrada = NULL,"
			Else
				wSQL = wSQL & "elcDataEntrada = " & "@" & melcDataEntrada & ","
			End If
			wSQL = wSQL & "elcOrigemSal = " & "%" & CStr(melcOrigemSal) & ","
			wSQL = wSQL & "elcCodEmpresaSal =" & "$[" & melcCodEmpresaSal & "],"
			wSQL = wSQL & "elcNroFilialSal = " & "%" & CStr(melcNroFilialSal) & ","
			wSQL = wSQL & "elcCodCargo =" & "$[" & melcCodCargo & "],"
			wSQL = wSQL & "elcDenomCargo =" & "$[" & melcDenomCargo & "],"
			If VB6Methods.IsDate6(melcDataAlteracao) = False Then
				wSQL = wSQL & "elcDataAlteracao = NULL,"
			Else
				wSQL = wSQL & "elcDataAlteracao = " & "@" & melcDataAlteracao & ","
			End If
			wSQL = wSQL & "elcCodFuncao = " & "%" & CStr(melcCodFuncao)
			
			wSQL = wSQL & " WHERE "
			wSQL = wSQL & " elcNroEstacao = " & "%" & CStr(melcNroEstacao)
			wSQL = wSQL & " AND elcCodEmpresa =" & "$[" & melcCodEmpresa & "]"
			wSQL = wSQL & " AND elcNroFilial = " & "%" & CStr(melcNroFilial)
			wSQL = wSQL & " AND elcCodPessoa = " & "%" & CStr(melcCodPessoa)
			wSQL = wSQL & " AND elcDataOcorrencia = " & "@" & melcDataOcorrencia
			
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz((wSQL)) Then
				mCnx.Execute((.CR_SQLGerado))
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
Salva_Exit: 
		Exit Sub
		
Salva_Err: 
		' When CR_ExibeErros returns 4, execution resumes at Salva_Monta and the statement is
		' built and run again. Any other answer ends the method with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume Salva_Monta
		End If
		mRetorno = 2
		Resume Salva_Exit
		
	End Sub
	
	''' <summary>
	''' Copies the current row of mDset into the fields, key columns included, mapping NULL to 0 for
	''' numbers and to an empty string for text and dates. It sets Retorno to 1 when there is no
	''' recordset or it is at EOF, to 0 after a full copy, and to 2 if a field read or conversion
	''' fails.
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
		
		If VB6VariantMethods.IsNull6(mDset.Fields("elcNroEstacao").Value) Then
			melcNroEstacao = 0
		Else
			melcNroEstacao = mDset.Fields("elcNroEstacao").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcCodEmpresa").Value) Then
			melcCodEmpresa = ""
		Else
			melcCodEmpresa = mDset.Fields("elcCodEmpresa").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcNroFilial").Value) Then
			melcNroFilial = 0
		Else
			melcNroFilial = mDset.Fields("elcNroFilial").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcCodPessoa").Value) Then
			melcCodPessoa = 0
		Else
			melcCodPessoa = mDset.Fields("elcCodPessoa").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcDataOcorrencia").Value) Then
			melcDataOcorrencia = ""
		Else
			melcDataOcorrencia = mDset.Fields("elcDataOcorrencia").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcOrigemLot").Value) Then
			melcOrigemLot = 0
		Else
			melcOrigemLot = mDset.Fields("elcOrigemLot").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcCodEmpresaLot").Value) Then
			melcCodEmpresaLot = ""
		Else
			melcCodEmpresaLot = mDset.Fields("elcCodEmpresaLot").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcNroFilialLot").Value) Then
			melcNroFilialLot = 0
		Else
			melcNroFilialLot = mDset.Fields("elcNroFilialLot").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcCodLotacao").Value) Then
			melcCodLotacao = ""
		Else
			melcCodLotacao = mDset.Fields("elcCodLotacao").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcDataEntrada").Value) Then
			melcDataEntrada = ""
		Else
			melcDataEntrada = mDset.Fields("elcDataEntrada").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcOrigemSal").Value) Then
			melcOrigemSal = 0
		Else
			melcOrigemSal = mDset.Fields("elcOrigemSal").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcCodEmpresaSal").Value) Then
			melcCodEmpresaSal = ""
		Else
			melcCodEmpresaSal = mDset.Fields("elcCodEmpresaSal").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcNroFilialSal").Value) Then
			melcNroFilialSal = 0
		Else
			melcNroFilialSal = mDset.Fields("elcNroFilialSal").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcCodCargo").Value) Then
			melcCodCargo = ""
		Else
			melcCodCargo = mDset.Fields("elcCodCargo").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcDenomCargo").Value) Then
			melcDenomCargo = ""
		Else
			melcDenomCargo = mDset.Fields("elcDenomCargo").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcDataAlteracao").Value) Then
			melcDataAlteracao = ""
		Else
			melcDataAlteracao = mDset.Fields("elcDataAlteracao").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("elcCodFuncao").Value) Then
melcCodFuncao = 0
		Else
melcCodFuncao = mDset.Fields("elcCodFuncao").Value
		End If
		
		mRetorno = 0
		
		Exit Sub
		
sMoveDados_Err: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Filters on station and company only, so every row for that pair is removed, whatever the
	''' branch, person or date. It does not check mCnx or the database type; a missing connection
	''' surfaces through the error handler as Retorno 2.
	''' </summary>
	Public Sub Exclui()
		
		On Error GoTo Exclui_Err
		
		Dim wSQL As String = "DELETE FROM ESO_ATIV_LOTACAO_CARGO"
		
		wSQL = wSQL & " WHERE "
		wSQL = wSQL & " elcNroEstacao = " & "%" & CStr(melcNroEstacao)
		wSQL = wSQL & " AND elcCodEmpresa =" & "$[" & melcCodEmpresa & "]"
		
		With CR77Lib.oSQL
			If .CR_Traduz((wSQL)) Then
				mCnx.Execute((.CR_SQLGerado))
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
Exclui_Err: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		
	End Sub
	
	
	''' <summary>
	''' Advances the recordset opened by MontaSet and loads the next row, with Retorno 1 meaning
	''' there is no recordset or the end was reached. Because of On Error Resume Next, an error in
	''' MoveNext does not stop the method, and the EOF check decides what happens next.
	''' </summary>
	Public Sub LeProximo()
		
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	
	''' <summary>
	''' This closes the recordset and drops the references. No Close is called on the connection, so whoever passed it
	''' in through BDConexao still has to close it.
	''' </summary>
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
	
	Protected Overrides Sub Finalize()
		Class_Terminate_VB6()
		MyBase.Finalize()
	End Sub
	
	''' <summary>
	''' Runs the cleanup now and suppresses the finalizer, so Class_Terminate_VB6 does not run a
	''' second time during collection.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The disposing flag is not consulted; Dispose and Finalize both reach the same cleanup.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
