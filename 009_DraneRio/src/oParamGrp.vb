' Reads, inserts, updates and deletes PARAMETRO_GRPS rows through the ADO connection in BD,
' holding one row at a time in the five parGrp fields. Both BD and TipoBanco must be set before
' MontaSet will run, and BuscaChave also requires TipoBanco. MontaSet loads the first row of one
' company and GRPS code in sequence order, and LeProximo steps through the rest via sMoveDados.
' Writing follows a fixed order: set the key fields, call BuscaChave, then call Salva, which uses
' the stored existence result to choose INSERT or UPDATE. Retorno holds 0 on success, 1 when no
' row is left, and 2 or a Salva-specific code otherwise.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Friend Class oParamGrp
	Implements IDisposable
	
	'---------------------------------------------------------------------------------------
	' DECLARAçÄO DAS Campos LOCAIS
	'---------------------------------------------------------------------------------------
	Private mvarChaveExiste As Boolean = False
	''' <summary>
	''' Becomes True once BuscaChave completes its query, and Salva refuses to run while it is
	''' False. An error in BuscaChave resets it to False; Salva never resets it.
	''' </summary>
	Private mvarBuscaChave As Boolean = False
	Private mvarCn As ADODB.Connection = Nothing
	Private mvarDset As ADODB.Recordset = Nothing
	Private mvarRetorno As Short
	Private mvarTotalSet As Boolean
	Private mvarOrdemSet As Short
	
	'---------------------------------------------------------------------------------------
	' DESCRIçÄO DAS VARIáVEIS LOCAIS
	'---------------------------------------------------------------------------------------
	Private mvarTipoBanco As Short = -1
	''' <summary>
	''' This prefix is concatenated directly before the table name in the SELECT and DELETE
	''' statements.
	''' </summary>
	Private mvarBDEsquema As String = ""
	
	'---------------------------------------------------------------------------------------
	' PROPRIEDADES DA CLASSE: PARAMETRO_GRPS
	'---------------------------------------------------------------------------------------
	Private mparGrpCodEmpresa As String = ""
	Private mparGrpCodGRPS As Short
	Private mparGrpNroSequencial As Short
	Private mparGrpNomeParametro As String = ""
	Private mparGrpConteudoParametro As String = ""
	
	Public Property GrpCodEmpresa() As String
		Get
			GrpCodEmpresa = mparGrpCodEmpresa
		End Get
		Set(ByVal Value As String)
			mparGrpCodEmpresa = Value
		End Set
	End Property
	
	Public Property GrpCodGRPS() As Short
		Get
			GrpCodGRPS = mparGrpCodGRPS
		End Get
		Set(ByVal Value As Short)
			mparGrpCodGRPS = Value
		End Set
	End Property
	
	Public Property GrpNroSequencial() As Short
		Get
			GrpNroSequencial = mparGrpNroSequencial
		End Get
		Set(ByVal Value As Short)
			mparGrpNroSequencial = Value
		End Set
	End Property
	
	Public Property GrpNomeParametro() As String
		Get
			GrpNomeParametro = mparGrpNomeParametro
		End Get
		Set(ByVal Value As String)
			mparGrpNomeParametro = Value
		End Set
	End Property
	
	Public Property GrpConteudoParametro() As String
		Get
			GrpConteudoParametro = mparGrpConteudoParametro
		End Get
		Set(ByVal Value As String)
			mparGrpConteudoParametro = Value
		End Set
	End Property
	
	'---------------------------------------------------------------------------------------
	' PROPRIEDADES DA CLASSE PADRÃO
	'---------------------------------------------------------------------------------------
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal value As ADODB.Connection)
			mvarCn = value
			' This also sets the TotalSet flag, but MontaSet here filters by company and GRPS code
			' regardless of it.
			mvarTotalSet = True
		End Set
	End Property
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mvarTotalSet = Value
		End Set
	End Property
	
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mvarOrdemSet = Value
		End Set
	End Property
	
	Public WriteOnly Property BDEsquema() As String
		Set(ByVal Value As String)
			' Ignored: Salva's INSERT and UPDATE name PARAMETRO_GRPS without a schema, so MontaSet,
			' BuscaChave and Exclui stay on the table that Salva writes.
			mvarBDEsquema = ""
		End Set
	End Property
	
	'---------------------------------------------------------------------------------------
	' DECLARAçÄO DAS PROPRIEDADES E MéTODOS DA CLASSE
	'---------------------------------------------------------------------------------------
	Public Sub MontaSet()
		Dim s_sql As String
		
		s_sql = ""
		
		If mvarCn Is Nothing Then
			MsgBox6("oParamGrp:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		' Both checks run before the error handler is armed, so they report by message box and set
		' Retorno to 2 without calling CR_TrataErros.
		If mvarTipoBanco = -1 Then
			MsgBox6("oParamGrp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		On Error GoTo trata
		
		'apaga primeiro o recordset se já tiver sido aberto e não tenha sido fechado
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
		s_sql = "SELECT * FROM " & mvarBDEsquema & "PARAMETRO_GRPS"
		s_sql = s_sql & " WHERE "
		' The company code becomes a quoted literal with single quotes doubled, so A'B turns into
		' 'A''B'. The numeric GRPS code is appended unquoted.
		s_sql = s_sql & " parGrpCodEmpresa" & " ='" & Replace(mparGrpCodEmpresa, "'", "''") & "'"
		s_sql = s_sql & " AND parGrpCodGRPS" & " = " & mparGrpCodGRPS
		
		' Sequence order lets LeProximo deliver the group's parameters from the lowest sequence
		' number to the highest.
		s_sql = s_sql & " ORDER BY parGrpNroSequencial"
		
		'Abre o recordset
		mvarDset = mvarCn.Execute(s_sql, , 0)
		
		'se for o final do arquivo
		If mvarDset.EOF Then
			' When the company and GRPS code have no rows, Retorno is 1 and the fields keep their
			' previous contents.
			mvarRetorno = ADODB.LockTypeEnum.adLockReadOnly
			Exit Sub
		End If
		
		'Move os dados para as propriedades
		sMoveDados()
		
Exit Sub

trata: 
		Call CR77Lib.oErr.CR_TrataErros((Err.Number), Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Checks whether a row exists with the full key of company, GRPS and sequence, and records the
	''' answer for Salva. Without TipoBanco it returns False and leaves both flags unchanged. On a
	''' query error it returns False and clears mvarBuscaChave, so the next Salva refuses. Retorno
	''' is never changed here.
	''' </summary>
	Public Function BuscaChave() As Boolean
		'ROTINA PARA BUSCAR DADOS PARA EVITAR COM QUE SEJA
		'INSERIDO UM REGISTRO J'Á EXISTENTE COM A MESMA
		'CHAVE
		Dim s_sql As String
		Dim rs As ADODB.Recordset
		
		s_sql = ""
		
		If mvarTipoBanco = -1 Then
			MsgBox6("oParamGrp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
			Exit Function
		End If
		
		On Error GoTo trata
		
		s_sql = "SELECT * FROM " & mvarBDEsquema & "PARAMETRO_GRPS"
		s_sql = s_sql & " WHERE "
		s_sql = s_sql & " parGrpCodEmpresa" & " ='" & Replace(mparGrpCodEmpresa, "'", "''") & "'"
		s_sql = s_sql & " AND parGrpCodGRPS" & " = " & mparGrpCodGRPS
		s_sql = s_sql & " AND parGrpNroSequencial" & " = " & mparGrpNroSequencial
		
		rs = mvarCn.Execute(s_sql, , 0)
		
		If rs.EOF Then
			mvarChaveExiste = False
			BuscaChave = False
		Else
			mvarChaveExiste = True
			BuscaChave = True
		End If
		
		mvarBuscaChave = True
		
fim: 
		' Both the normal path and the error path reach this point, so the key-check recordset is
		' always released.
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing
		Exit Function
		
trata: 
		Call CR77Lib.oErr.CR_TrataErros((Err.Number), Err.Description, 0, "Método: BuscaChave")
		mvarBuscaChave = False
		BuscaChave = False
		Resume fim
		
	End Function
	
	''' <summary>
	''' pModo 1 means insert only; any other value means update only. If the key exists and pModo is
	''' 1, Retorno becomes 15 and nothing is written. If the key is absent and pModo is anything
	''' else, Retorno becomes 45. Otherwise Buffer selects INSERT (1) or UPDATE (0); for example, a
	''' new sequence number with pModo 1 inserts the row and sets Retorno to 0.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		Dim s_sql As String
		Dim Buffer As Short
		
		If Not mvarBuscaChave Then
			MsgBox6("oParamGrp:Método BuscaChave não executado!", MsgBoxStyle.Critical, "Método: Salva")
			mvarRetorno = 2
			Exit Sub
		End If
		
		s_sql = ""
		
		On Error GoTo trata
		
		If mvarChaveExiste Then
			If pModo = 1 Then
				mvarRetorno = 15
				Exit Sub
			Else
				Buffer = 0
			End If
		Else
			If pModo = 1 Then
				Buffer = 1
			Else
				mvarRetorno = 45
				Exit Sub
			End If
		End If
		
grava: 
		If Buffer = 1 Then
			s_sql = "INSERT INTO PARAMETRO_GRPS("
			s_sql = s_sql & "parGrpCodEmpresa,"
			s_sql = s_sql & "parGrpCodGRPS,"
			s_sql = s_sql & "parGrpNroSequencial,"
			s_sql = s_sql & "parGrpNomeParametro,"
			s_sql = s_sql & "parGrpConteudoParametro)"
			s_sql = s_sql & " VALUES ("
			s_sql = s_sql & "'" & Replace(mparGrpCodEmpresa, "'", "''") & "',"
			s_sql = s_sql & mparGrpCodGRPS & ","
			s_sql = s_sql & mparGrpNroSequencial & ","
			s_sql = s_sql & "'" & CR77Lib.oLib.CR_fCheckTexto(mparGrpNomeParametro) & "',"
			s_sql = s_sql & "'" & CR77Lib.oLib.CR_fCheckTexto(mparGrpConteudoParametro) & "')"
		Else
			s_sql = "UPDATE PARAMETRO_GRPS SET "
			'_________________________________________________________
			s_sql = s_sql & "parGrpNomeParametro ='" & CR77Lib.oLib.CR_fCheckTexto(mparGrpNomeParametro) & "',"
			'_________________________________________________________
			s_sql = s_sql & "parGrpConteudoParametro ='" & CR77Lib.oLib.CR_fCheckTexto(mparGrpConteudoParametro) & "'"
			'_________________________________________________________
			s_sql = s_sql & " WHERE "
			s_sql = s_sql & " parGrpCodEmpresa ='" & Replace(mparGrpCodEmpresa, "'", "''") & "'"
			s_sql = s_sql & " AND parGrpCodGRPS = " & mparGrpCodGRPS
			s_sql = s_sql & " AND parGrpNroSequencial = " & mparGrpNroSequencial
		End If
		
		mvarCn.Execute(s_sql)
		mvarRetorno = 0
		
fim: 
		Exit Sub
		
trata: 
		' When CR_TrataErros returns 4, execution jumps back to grava and rebuilds and re-executes
		' the same statement with Buffer unchanged. Any other result sets Retorno to 2.
		Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
			Case 4
				Resume grava
		End Select
		mvarRetorno = 2
		Resume fim
	End Sub
	
	''' <summary>
	''' Copies the current row into the parGrp fields, mapping NULL to an empty string or 0. Sets
	''' Retorno to 0 after a load, 1 with no recordset or at EOF, and 2 after an unhandled error.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo trata
		
		If mvarDset Is Nothing Then
			mvarRetorno = ADODB.LockTypeEnum.adLockReadOnly
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = ADODB.LockTypeEnum.adLockReadOnly
			Exit Sub
		End If
		
		If IsNull6(mvarDset.Fields("parGrpCodEmpresa").Value) Then
			mparGrpCodEmpresa = ""
		Else
			mparGrpCodEmpresa = mvarDset.Fields("parGrpCodEmpresa").Value
		End If
		
		If IsNull6(mvarDset.Fields("parGrpCodGRPS").Value) Then
			mparGrpCodGRPS = 0
		Else
			mparGrpCodGRPS = mvarDset.Fields("parGrpCodGRPS").Value
		End If
		
		If IsNull6(mvarDset.Fields("parGrpNroSequencial").Value) Then
			mparGrpNroSequencial = 0
		Else
			mparGrpNroSequencial = mvarDset.Fields("parGrpNroSequencial").Value
		End If
		
		If IsNull6(mvarDset.Fields("parGrpNomeParametro").Value) Then
			mparGrpNomeParametro = ""
		Else
			mparGrpNomeParametro = mvarDset.Fields("parGrpNomeParametro").Value
		End If
		
		If IsNull6(mvarDset.Fields("parGrpConteudoParametro").Value) Then
			mparGrpConteudoParametro = ""
		Else
			mparGrpConteudoParametro = mvarDset.Fields("parGrpConteudoParametro").Value
		End If
		
		mvarRetorno = 0
		
Exit Sub

trata: 
		' A return of 5 skips the failing statement and continues with the remaining fields. That
		' field can keep its previous value, and Retorno still ends as 0.
		Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
			Case 5
				Resume Next
		End Select
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes the row matching the full key. No connection check comes before the handler here, so
	''' a missing BD is reported through CR_TrataErros with Retorno 2.
	''' </summary>
	Public Sub Exclui()
		Dim s_sql As String
		
		s_sql = ""
		
		On Error GoTo trata
		
		s_sql = "DELETE FROM " & mvarBDEsquema & "PARAMETRO_GRPS"
		s_sql = s_sql & " WHERE "
		s_sql = s_sql & " parGrpCodEmpresa ='" & Replace(mparGrpCodEmpresa, "'", "''") & "'"
		s_sql = s_sql & " AND parGrpCodGRPS" & " = " & mparGrpCodGRPS
		s_sql = s_sql & " AND parGrpNroSequencial" & " = " & mparGrpNroSequencial
		
		mvarCn.Execute(s_sql)
		
		mvarRetorno = 0
		
Exit Sub

trata: 
		Call CR77Lib.oErr.CR_TrataErros((Err.Number), Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
		
	End Sub
	
	Public Sub LeProximo()
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = ADODB.LockTypeEnum.adLockReadOnly
			Exit Sub
		End If
		
		' The cursor advances before loading because MontaSet already loaded the first row.
		mvarDset.MoveNext()
		
		If mvarDset.EOF Then
			mvarRetorno = ADODB.LockTypeEnum.adLockReadOnly
			Exit Sub
		End If
		
		sMoveDados()
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	Private Sub Class_Terminate_VB6()
		'trap errors since these occur when the form it was passed on is closed
		'before the user shuts down the app!
		On Error Resume Next
		If Not mvarDset Is Nothing Then mvarDset.Close()
		mvarDset = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Me.Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		' Only the recordset is closed; the connection passed in BD is left open for whoever
		' supplied it.
		Class_Terminate_VB6()
	End Sub
End Class
