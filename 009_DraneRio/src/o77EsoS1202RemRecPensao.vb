' Maps rows of table ESO_S1202_RMRPPS_REC_PENSAO to properties and back, using an ADODB connection
' that the caller assigns through BDConexao, together with a database type through BDClasse. To
' read, callers set the key properties and call MontaSet, which loads the first matching row, then
' call LeProximo for each further row. To write, they call BuscaChave, then Salva, which inserts
' or updates depending on what BuscaChave found; Exclui deletes by key. Every statement is written
' with @, $[ ], % and # markers and is executed only after oSQL.CR_Traduz translates it. Outcomes
' go to Retorno: 0 for success, 1 when no row is left, and 2 for an error already shown through
' oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On
Friend Class o77EsoS1202RemRecPensao
	Implements IDisposable
	
	Private Const ctObj As String = "o77EsoS1202RemRecPensao"
	
	''' <summary>
	''' Set by BuscaChave to say whether a row with the full key exists. Salva uses it to choose
	''' between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave ran its query to the end. It stays True until the next
	''' BuscaChave, and Salva refuses to run while it is False.
	''' </summary>
	Private mBuscaChave As Boolean
	
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Holds the recordset opened by MontaSet. LeProximo walks it, and sMoveDados copies its
	''' current row into the fields.
	''' </summary>
	Private mDset As ADODB.Recordset
	
	''' <summary>
	''' 0 means success, 1 means no row or end of the recordset, and 2 means an error that has
	''' already been reported.
	''' </summary>
	Private mRetorno As Short
	
	''' <summary>
	''' When True, MontaSet drops the cpfBenef filter and returns every beneficiary for the key,
	''' ordered by cpfBenef.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' The constructor sets this to -1. MontaSet and BuscaChave reject that value with error 1020,
	''' so BDClasse must be set before either call.
	''' </summary>
	Private mTipoBanco As Short
	
	Private mDataGeracao As String
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mcpfTrab As String
	Private mCodPessoa As Integer
	Private mmatricula As String
	Private mideRecPgto As Integer
	Private mcpfBenef As String
	Private mdtNasctoBenef As String
	Private mnmBenefic As String
	Private mvlrPensao As Double
	
	Public Property DataGeracao() As String
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As String)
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
	
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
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
	
	Public Property ideRecPgto() As Integer
		Get
			ideRecPgto = mideRecPgto
		End Get
		Set(ByVal Value As Integer)
			mideRecPgto = Value
		End Set
	End Property
	
	Public Property cpfBenef() As String
		Get
			cpfBenef = mcpfBenef
		End Get
		Set(ByVal Value As String)
			mcpfBenef = Value
		End Set
	End Property
	
	Public Property dtNasctoBenef() As String
		Get
			dtNasctoBenef = mdtNasctoBenef
		End Get
		Set(ByVal Value As String)
			mdtNasctoBenef = Value
		End Set
	End Property
	
	Public Property nmBenefic() As String
		Get
			nmBenefic = mnmBenefic
		End Get
		Set(ByVal Value As String)
			mnmBenefic = Value
		End Set
	End Property
	
	Public Property vlrPensao() As Double
		Get
			vlrPensao = mvlrPensao
		End Get
		Set(ByVal Value As Double)
			mvlrPensao = Value
		End Set
	End Property
	
	' Propriedade Set e Get
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Assigning a connection also switches on mTotalSet. To filter MontaSet by one
			' cpfBenef, set TotalSet to False after BDConexao, not before.
			mTotalSet = True
		End Set
	End Property
	
	' Propriedade Get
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
	''' On success Retorno comes from sMoveDados, which sets 0 after it copies the first row.
	''' Retorno is 1 when nothing matches and 2 for a missing connection, a missing database type, a
	''' failed translation or a runtime error.
	''' </summary>
	Sub MontaSet()
		On Error GoTo Trata_Erro
		
		Dim cSQL As String
		
        cSQL = ""
		
		If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Closes any recordset left by an earlier MontaSet, which ends that earlier read loop.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		cSQL = "SELECT * FROM ESO_S1202_RMRPPS_REC_PENSAO"
		cSQL = cSQL & " WHERE "
		cSQL = cSQL & " DataGeracao = @" & DataGeracao
		cSQL = cSQL & " AND HoraGeracao =$[" & HoraGeracao & "]"
		cSQL = cSQL & " AND CodEmpresa =$[" & CodEmpresa & "]"
		cSQL = cSQL & " AND Competencia = %" & CStr(Competencia)
		cSQL = cSQL & " AND cpfTrab =$[" & cpfTrab & "]"
		cSQL = cSQL & " AND CodPessoa = %" & CStr(CodPessoa)
		cSQL = cSQL & " AND ideRecPgto = %" & CStr(ideRecPgto)
		' Example: with TotalSet False and cpfBenef set, at most the one beneficiary row matches.
		' With TotalSet True, all beneficiaries for the same seven other columns come back in
		' cpfBenef order.
		If Not mTotalSet Then
			cSQL = cSQL & " AND cpfBenef =$[" & cpfBenef & "]"
		Else
			cSQL = cSQL & " ORDER BY cpfBenef ASC"
		End If
		
		With oSQL
			' If translation fails, the message and the generated text are shown as error 1019,
			' and nothing is executed.
			If .CR_Traduz(cSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' An empty result gives Retorno 1 and leaves the properties as the caller set them.
		' Otherwise the first row overwrites them.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
Trata_Erro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Checks the full eight-column key, including cpfBenef, whatever mTotalSet holds. It returns
	''' True when a row exists and records the outcome for Salva.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo Trata_Erro
		
		Dim cSQL As String
		
        cSQL = ""
		
		' Both flags are cleared first, so any early exit below leaves Salva blocked until a later
		' BuscaChave succeeds.
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		cSQL = "SELECT * FROM ESO_S1202_RMRPPS_REC_PENSAO"
		cSQL = cSQL & " WHERE "
		cSQL = cSQL & " DataGeracao = @" & DataGeracao
		cSQL = cSQL & " AND HoraGeracao =$[" & HoraGeracao & "]"
		cSQL = cSQL & " AND CodEmpresa =$[" & CodEmpresa & "]"
		cSQL = cSQL & " AND Competencia = %" & CStr(Competencia)
		cSQL = cSQL & " AND cpfTrab =$[" & cpfTrab & "]"
		cSQL = cSQL & " AND CodPessoa = %" & CStr(CodPessoa)
		cSQL = cSQL & " AND ideRecPgto = %" & CStr(ideRecPgto)
		cSQL = cSQL & " AND cpfBenef =$[" & cpfBenef & "]"
		
		Dim rsTemp As ADODB.Recordset
		With oSQL
			If .CR_Traduz(cSQL, False) Then
                rsTemp = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' Jumping straight to cleanup skips setting mBuscaChave, so after a failed
				' translation Salva still refuses.
				GoTo TrataSai
			End If
		End With
		
		If rsTemp.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
TrataSai: 
		' The existence test is finished, so the temporary recordset is closed here on both the
		' normal path and the error path.
		FechaRecordset(rsTemp)
		rsTemp = Nothing
		Exit Function
		
Trata_Erro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		
		' After a runtime error the flags stay False, and cleanup still runs through TrataSai.
		Resume TrataSai
		
	End Function
	
	''' <summary>
	''' pModo 1 asks for an insert and is accepted only when BuscaChave found no row. Any other
	''' value asks for an update and needs an existing row. Example: the row exists and pModo is 1,
	''' so the call raises error 15 and sets Retorno to 2.
	''' </summary>
	Sub Salva(ByVal pModo As Short)
		On Error GoTo Trata_Erro
		
		Dim nResp As Short
		Dim cSQL As String
		
        cSQL = ""
		
		If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If Not mChaveExiste Then
			If pModo = 1 Then
				nResp = 1
			Else
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo <> 1 Then
                nResp = 0
            Else
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End If
		
' The error handler resumes here when the user's answer to CR_ExibeErros comes back as 4. The
' statement is then rebuilt from the current properties and executed again.
MontaSQL: 
		If nResp = 1 Then
			cSQL = "INSERT INTO ESO_S1202_RMRPPS_REC_PENSAO("
			
			cSQL = cSQL & "DataGeracao,"
			cSQL = cSQL & "HoraGeracao,"
			cSQL = cSQL & "CodEmpresa,"
			cSQL = cSQL & "Competencia,"
			cSQL = cSQL & "cpfTrab,"
			cSQL = cSQL & "CodPessoa,"
			cSQL = cSQL & "matricula,"
			cSQL = cSQL & "ideRecPgto,"
			cSQL = cSQL & "cpfBenef,"
			cSQL = cSQL & "dtNasctoBenef,"
			cSQL = cSQL & "nmBenefic,"
			cSQL = cSQL & "vlrPensao)"
			
			cSQL = cSQL & " VALUES ("
			
			' A blank DataGeracao is written as NULL. DataGeracao starts as Nothing and
			' Trim(Nothing) gives "", so a new object left unset also writes NULL.
			If Trim(Me.DataGeracao) = "" Then
				cSQL = cSQL & "NULL,"
			Else
				cSQL = cSQL & "@" & DataGeracao & ","
			End If
			cSQL = cSQL & "$[" & HoraGeracao & "],"
			cSQL = cSQL & "$[" & CodEmpresa & "],"
			cSQL = cSQL & "%" & CStr(Competencia) & ","
			cSQL = cSQL & "$[" & cpfTrab & "],"
			cSQL = cSQL & "%" & CStr(CodPessoa) & ","
			cSQL = cSQL & "$[" & matricula & "],"
			cSQL = cSQL & "%" & CStr(ideRecPgto) & ","
			cSQL = cSQL & "$[" & cpfBenef & "],"
			' dtNasctoBenef follows the same rule on insert: it becomes NULL only when it is
			' blank.
			If Trim(Me.dtNasctoBenef) = "" Then
				cSQL = cSQL & "NULL,"
			Else
				cSQL = cSQL & "@" & dtNasctoBenef & ","
			End If
			cSQL = cSQL & "$[" & nmBenefic & "],"
			cSQL = cSQL & "#" & CStr(vlrPensao) & ")"
			
		Else
			' An update rewrites only matricula, ideRecPgto, dtNasctoBenef, nmBenefic and
			' vlrPensao. The key columns appear only in the WHERE clause.
			cSQL = "UPDATE ESO_S1202_RMRPPS_REC_PENSAO SET "
			
			cSQL = cSQL & "matricula =$[" & matricula & "],"
			cSQL = cSQL & "ideRecPgto = %" & CStr(ideRecPgto) & ","
			' On update the value is tested with IsDate6, not for blankness. A non-blank text that
			' is not a date is therefore stored as NULL, where an insert would pass it to the
			' translator.
			If Not VBLibrary.VB6Methods.IsDate6(dtNasctoBenef) Then
				cSQL = cSQL & "dtNasctoBenef = NULL,"
			Else
				cSQL = cSQL & "dtNasctoBenef = @" & dtNasctoBenef & ","
			End If
			cSQL = cSQL & "nmBenefic =$[" & nmBenefic & "],"
			cSQL = cSQL & "vlrPensao = #" & CStr(vlrPensao)
			
			cSQL = cSQL & " WHERE "
			
			cSQL = cSQL & " DataGeracao = @" & DataGeracao
			cSQL = cSQL & " AND HoraGeracao =$[" & HoraGeracao & "]"
			cSQL = cSQL & " AND CodEmpresa =$[" & CodEmpresa & "]"
			cSQL = cSQL & " AND Competencia = %" & CStr(Competencia)
			cSQL = cSQL & " AND cpfTrab =$[" & cpfTrab & "]"
			cSQL = cSQL & " AND CodPessoa = %" & CStr(CodPessoa)
			cSQL = cSQL & " AND ideRecPgto = %" & CStr(ideRecPgto)
			cSQL = cSQL & " AND cpfBenef =$[" & cpfBenef & "]"
		End If
		
		With oSQL
			If .CR_Traduz(cSQL, False) Then
                Call mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
			Else 
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
TrataSai: 
		Exit Sub
		
Trata_Erro: 
		' CR_ExibeErros returning 4 triggers a retry from MontaSQL. Any other answer ends the call
		' with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume MontaSQL
		End If
		mRetorno = 2
		Resume TrataSai
		
	End Sub
	
	''' <summary>
	''' Copies the current row into the backing fields. A NULL becomes "" for text columns and 0 for
	''' numeric ones.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo Trata_Erro
		
		' Guards against a call made before any MontaSet, or after the recordset has reached its
		' end.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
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
		
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If
		
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
		
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
		
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
		
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
            mideRecPgto = 0
        Else
            mideRecPgto = mDset.Fields("ideRecPgto").Value
        End If
		
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfBenef").Value) Then
            mcpfBenef = ""
        Else
            mcpfBenef = mDset.Fields("cpfBenef").Value
        End If
		
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("dtNasctoBenef").Value) Then
            mdtNasctoBenef = ""
        Else
            mdtNasctoBenef = mDset.Fields("dtNasctoBenef").Value
        End If
		
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nmBenefic").Value) Then
            mnmBenefic = ""
        Else
            mnmBenefic = mDset.Fields("nmBenefic").Value
        End If
		
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("vlrPensao").Value) Then
            mvlrPensao = 0
        Else
            ' The money value goes through CStr and then oLib.CR_fFormataValor before it is stored
            ' as a Double.
            mvlrPensao = oLib.CR_fFormataValor(CStr(mDset.Fields("vlrPensao").Value))
        End If
		
		mRetorno = 0
		
		Exit Sub
		
Trata_Erro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Deletes by the full eight-column key without checking the connection, the database type or
	''' BuscaChave. Retorno becomes 0 once the statement runs, whether or not a row matched.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Trata_Erro
		
		Dim cSQL As String
		
		cSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_PENSAO"
		cSQL = cSQL & " WHERE "
		cSQL = cSQL & " DataGeracao = @" & DataGeracao
		cSQL = cSQL & " AND HoraGeracao =$[" & HoraGeracao & "]"
		cSQL = cSQL & " AND CodEmpresa =$[" & CodEmpresa & "]"
		cSQL = cSQL & " AND Competencia = %" & CStr(Competencia)
		cSQL = cSQL & " AND cpfTrab =$[" & cpfTrab & "]"
		cSQL = cSQL & " AND CodPessoa = %" & CStr(CodPessoa)
		cSQL = cSQL & " AND ideRecPgto = %" & CStr(ideRecPgto)
		cSQL = cSQL & " AND cpfBenef =$[" & cpfBenef & "]"
		
		With oSQL
			If .CR_Traduz(cSQL, False) Then
                Call mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
			Else 
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
Trata_Erro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Typical loop: call MontaSet, then, while Retorno is 0, use the properties and call
	''' LeProximo. Retorno 1 means the last row has been passed.
	''' </summary>
	Sub LeProximo()
		' Resume Next means an error in MoveNext or in the EOF test does not stop the routine.
		' Check Retorno instead.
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
    ''' Text keys start as "" and mTipoBanco starts as -1. DataGeracao and dtNasctoBenef stay
    ''' Nothing, and no connection is held until BDConexao is assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		
		mCnx = Nothing
		mDset = Nothing
		
		mTipoBanco = -1
		
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mmatricula = ""
		mcpfBenef = ""
		mnmBenefic = ""
		
        Class_Initialize_VB6()
    End Sub
	
	' # INICIO DA PARTE FIXA DO ROD´Z´IO DA CLASSE # #########################################################################################
	
	Private Sub Class_Terminate_VB6()
		' Only the references are dropped. The class never closes the connection it was given.
		On Error Resume Next
		
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
	''' <summary>
	''' Finalization releases the references without closing the recordset.
	''' </summary>
	Protected Overrides Sub Finalize()
		Class_Terminate_VB6()
		MyBase.Finalize()
	End Sub
	
	#Region "IDisposable Support"
    ''' <summary>
    ''' Dispose(True) closes the recordset and releases the references. SuppressFinalize then stops
    ''' Finalize from running the same release a second time.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Closes the recordset when disposing is True, and releases the recordset and connection
    ''' references whether or not it is.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then FechaRecordset(mDset)
        Class_Terminate_VB6()
		
    End Sub
	#End Region
	
End Class
