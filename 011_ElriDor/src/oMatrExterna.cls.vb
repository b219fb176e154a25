' Searches MATRICULA_EXTERNA for registration rows of one company and grouping code over an ADO
' connection set through BD. Callers set the filter properties and OrdemSet, then call
' MontaSetAlfa to match by name or MontaSetNum to match by number; both open a forward-only,
' read-only cursor capped at pTamBloco rows and load its first row through sMoveDados, after which
' LeProximo walks the rest. Retorno is 0 for a loaded row, 1 when none remains and 2 on failure.
' Loading a row overwrites the same properties used as filters, so they must be set again before a
' fresh search.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Friend Class oMatrExterna
	Implements IDisposable
	
	''' <summary>
	''' Created with New, so the Nothing checks in the searches only trigger when BD is given
	''' Nothing.
	''' </summary>
	Private mvarCn As New ADODB.Connection
	''' <summary>
	''' One recordset is reused by every search; each search closes it first if it is open.
	''' </summary>
	Private mvarDset As New ADODB.Recordset
	Private mvarRetorno As Short
	Private mvarUltSit As Short
	Private mvarTotalSet As Boolean
	''' <summary>
	''' Any value other than 1 sorts by number.
	''' </summary>
	Private mvarOrdemSet As Short '1 - Nome  2 - Mat.Externa
	Private mvarBuscaBloco As Boolean
	
	'Matrícula Externa
	Private mmteCodEmpresa As String
	Private mmteNroFilialChave As Short
	Private mmteCodAgrupMatr As String
	Private mmteCandidato As Short
	Private mmteNroMatrExterno As Integer
	Private mmteCodPessoa As Integer
	Private mmteNomeExtenso As String
	Private mmteNroFilial As Short
	Private mmteUltSituacao As String
	Private mmteReserva As String
	Private mmteNroMatrExtFinal As Integer
	
	Public Property CodEmpresa() As String
		Get
			
			CodEmpresa = mmteCodEmpresa
			
		End Get
		Set(ByVal Value As String)
			
			mmteCodEmpresa = Value
			
		End Set
	End Property
	
	''' <summary>
	''' pModo 0 matches names starting with pArg and any other value names containing it,
	''' upper-casing both sides so case is ignored. For pArg sil the test is like 'SIL%' with pModo
	''' 0 and like '%SIL%' with pModo 1.
	''' </summary>
	Public Sub MontaSetAlfa(ByVal pTamBloco As Short, ByVal pArg As String, ByVal pModo As Short)
		
		Dim mvarsql As String
		
		mvarsql = ""
		
		If mvarCn Is Nothing Then
			MsgBox("oMatrExterna:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		On Error GoTo RotErro
		
		With mvarDset
			If .State <> ADODB.ObjectStateEnum.adStateClosed Then .Close()
			' MaxRecords can only be changed while the recordset is closed; it caps the search at
			' pTamBloco rows, and ADO treats 0 as no limit.
			.MaxRecords = pTamBloco
			
			mvarsql = "SELECT * FROM MATRICULA_EXTERNA "
			mvarsql = mvarsql & " WHERE mteCodEmpresa = '" & Replace(mmteCodEmpresa, "'", "''") & "'"
			' A branch number of 0 or less leaves the branch out of the filter, so every branch is
			' searched.
			If mmteNroFilial > 0 Then mvarsql = mvarsql & " AND mteNroFilial = " & mmteNroFilial
			mvarsql = mvarsql & " AND mteCodAgrupMatr = '" & Replace(mmteCodAgrupMatr, "'", "''") & "'"
			' Only Candidato 1 is matched exactly here; any other value, 2 and 3 included, matches
			' every row whose mteCandidato is not 1, unlike MontaSetNum.
			If mmteCandidato = 1 Then
				mvarsql = mvarsql & " AND mteCandidato = " & mmteCandidato
			Else
				mvarsql = mvarsql & " AND mteCandidato <> 1"
			End If
			' HDIC.BDTipo 0 selects UCASE and any other value UPPER, the two spellings used by
			' different SQL dialects.
			If HDIC.BDTipo = 0 Then
				mvarsql = mvarsql & " AND UCASE(mteNomeExtenso) "
			Else
				mvarsql = mvarsql & " AND UPPER(mteNomeExtenso) "
			End If
			If pModo = 0 Then
				mvarsql = mvarsql & " like '" & UCase(Replace(pArg, "'", "''")) & "%'"
			Else
				mvarsql = mvarsql & " like '%" & UCase(Replace(pArg, "'", "''")) & "%'"
			End If
			If mvarOrdemSet = 1 Then 'Nome
				mvarsql = mvarsql & " ORDER BY mteNomeExtenso ASC"
			Else
				mvarsql = mvarsql & " ORDER BY mteNroMatrExterno ASC"
			End If
			.Open(mvarsql, mvarCn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
		End With
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		Else
			sMoveDados()
		End If
		
		Exit Sub
		
RotErro: 
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSetAlfa")
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' pModo 2 finds the one number in NroMatrExterno; any other value returns numbers from it
	''' upward. With NroMatrExterno 1500, pModo 0 and pTamBloco 50, the cursor holds at most 50 rows
	''' whose number is 1500 or more.
	''' </summary>
	Public Sub MontaSetNum(ByVal pTamBloco As Short, ByVal pModo As Short)
		
		Dim mvarsql As String
		
		mvarsql = ""
		
		If mvarCn Is Nothing Then
			MsgBox("oMatrExterna:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		On Error GoTo RotErro
		
		mvarsql = "SELECT * FROM MATRICULA_EXTERNA "
		mvarsql = mvarsql & " WHERE mteCodEmpresa = '" & Replace(mmteCodEmpresa, "'", "''") & "'"
		If mmteNroFilial > 0 Then mvarsql = mvarsql & " AND mteNroFilial = " & mmteNroFilial
		mvarsql = mvarsql & " AND mteCodAgrupMatr = '" & Replace(mmteCodAgrupMatr, "'", "''") & "'"
		' Candidato 1, 2 or 3 is matched exactly; any other value, such as the default 0, keeps
		' only rows whose mteCandidato is not 1.
		If mmteCandidato = 1 Or mmteCandidato = 2 Or mmteCandidato = 3 Then
			mvarsql = mvarsql & " AND mteCandidato = " & mmteCandidato
		Else
			mvarsql = mvarsql & " AND mteCandidato <> 1"
		End If
		If pModo = 2 Then
			mvarsql = mvarsql & " AND mteNroMatrExterno = " & mmteNroMatrExterno
		Else
			mvarsql = mvarsql & " AND mteNroMatrExterno >= " & mmteNroMatrExterno
		End If
		If mvarOrdemSet = 1 Then 'Nome
			mvarsql = mvarsql & " ORDER BY mteNomeExtenso ASC"
		Else
			mvarsql = mvarsql & " ORDER BY mteNroMatrExterno ASC"
		End If
		
		If mvarDset.State <> ADODB.ObjectStateEnum.adStateClosed Then
			mvarDset.Close()
		End If
		
		With mvarDset
			.MaxRecords = pTamBloco
			.Open(mvarsql, mvarCn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
		End With
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		Else
			sMoveDados()
		End If
		
		Exit Sub
		
RotErro: 
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
		
	End Sub
	
	Public Property NroFilialChave() As Short
		Get
			
			NroFilialChave = mmteNroFilialChave
			
		End Get
		Set(ByVal Value As Short)
			
			mmteNroFilialChave = Value
			
		End Set
	End Property
	
	Public Property CodAgrupMatr() As String
		Get
			
			CodAgrupMatr = mmteCodAgrupMatr
			
		End Get
		Set(ByVal Value As String)
			
			mmteCodAgrupMatr = Value
			
		End Set
	End Property
	
	Public Property Candidato() As Short
		Get
			
			Candidato = mmteCandidato
			
		End Get
		Set(ByVal Value As Short)
			
			mmteCandidato = Value
			
		End Set
	End Property
	
	Public Property NroMatrExterno() As Integer
		Get
			
			NroMatrExterno = mmteNroMatrExterno
			
		End Get
		Set(ByVal Value As Integer)
			
			mmteNroMatrExterno = Value
			
		End Set
	End Property
	
	Public WriteOnly Property NroMatrExtFinal() As Integer
		Set(ByVal Value As Integer)
			
			mmteNroMatrExtFinal = Value
			
		End Set
	End Property
	
	
	Public Property CodPessoa() As Integer
		Get
			
			CodPessoa = mmteCodPessoa
			
		End Get
		Set(ByVal Value As Integer)
			
			mmteCodPessoa = Value
			
		End Set
	End Property
	
	Public Property NomeExtenso() As String
		Get
			
			NomeExtenso = mmteNomeExtenso
			
		End Get
		Set(ByVal Value As String)
			
			mmteNomeExtenso = Value
			
		End Set
	End Property
	
	Public Property NroFilial() As Short
		Get
			
			NroFilial = mmteNroFilial
			
		End Get
		Set(ByVal Value As Short)
			
			mmteNroFilial = Value
			
		End Set
	End Property
	
	Public Property UltSituacao() As String
		Get
			
			UltSituacao = mmteUltSituacao
			
		End Get
		Set(ByVal Value As String)
			
			mmteUltSituacao = Value
			
		End Set
	End Property
	
	Public Property Reserva() As String
		Get
			
			Reserva = mmteReserva
			
		End Get
		Set(ByVal Value As String)
			
			mmteReserva = Value
			
		End Set
	End Property
	
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			
			mvarCn = Value
			mvarTotalSet = True
			mvarBuscaBloco = False
			
		End Set
	End Property
	
	Public ReadOnly Property Retorno() As Short
		Get
			
			Retorno = mvarRetorno
			
		End Get
	End Property
	
	Public WriteOnly Property SetUltSit() As Short
		Set(ByVal Value As Short)
			
			mvarUltSit = Value
		End Set
	End Property
	
	
	Public WriteOnly Property BuscaBloco() As Boolean
		Set(ByVal Value As Boolean)
			mvarBuscaBloco = Value
		End Set
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			
			mvarTotalSet = Value
			
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			
			mvarOrdemSet = Value '1-ordem  2 -cod
			
		End Set
	End Property
	
	''' <summary>
	''' Copies the current row into the properties, filter fields included, so a later search built
	''' from them starts from this row's company, grouping, branch, candidate and number. Only
	''' mteUltSituacao is joined to an empty string; the other fields are assigned as they come.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo RotErro
		
		'Verifica se há dados
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		mmteCodEmpresa = mvarDset.Fields("MteCodEmpresa").Value
		mmteNroFilialChave = mvarDset.Fields("mteNroFilialChave").Value
		mmteCodAgrupMatr = mvarDset.Fields("mteCodAgrupMatr").Value
		mmteCandidato = mvarDset.Fields("MteCandidato").Value
		mmteNroMatrExterno = mvarDset.Fields("MteNroMatrExterno").Value
		mmteCodPessoa = mvarDset.Fields("MteCodPessoa").Value
		mmteNomeExtenso = mvarDset.Fields("MteNomeExtenso").Value
		mmteNroFilial = mvarDset.Fields("mteNroFilial").Value
		mmteUltSituacao = "" & mvarDset.Fields("mteUltSituacao").Value
		mvarRetorno = 0
		Exit Sub
		
' When CR_TrataErros returns 5, Resume Next carries on with the next field so the rest of the row
' still loads; any other result leaves Retorno 2.
RotErro: 
		Dim iRetorno As Short
		iRetorno = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		If iRetorno = 5 Then
			Resume Next
		End If
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Gives Retorno 1 at the end. Because of MaxRecords, that comes after at most pTamBloco rows.
	''' A failed read gives 2.
	''' </summary>
	Public Sub LeProximo()
		On Error GoTo RotErro
		'Verifica se há dados
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		' MoveNext comes first because the search or the previous call already loaded the current
		' row.
		mvarDset.MoveNext()
		
		If mvarDset.EOF Then
			mvarRetorno = 1
		Else
			sMoveDados()
		End If
		
		Exit Sub
		
RotErro: 
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: LeProximo")
		mvarRetorno = 2
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		If mvarDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mvarDset.Close()
		
	End Sub
	
	''' <summary>
	''' Numbers start at 0, so with no setup NroFilial 0 drops the branch filter and Candidato 0
	''' excludes rows with mteCandidato 1.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mmteCodEmpresa = ""
		mmteCodAgrupMatr = ""
		mmteNomeExtenso = ""
		mmteUltSituacao = ""
		mmteReserva = ""
		Class_Initialize_VB6()
	End Sub
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
