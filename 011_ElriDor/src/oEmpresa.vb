' Loads, saves and walks EMPRESA rows over an ADO connection supplied by the caller, and rebuilds
' the ESTACAO_TRABALHO rows of one company. The caller sets BD, optionally sets TotalSet to False
' and CodEmpresa, then calls MontaSet to open a recordset whose current row sMoveDados copies into
' the public properties; LeProximo advances that recordset and copies again. Salva and
' SetTabEstacoes write from the properties or their arguments straight to the connection. Each
' operation reports its outcome through Retorno instead of raising, with 0 for success and 1 when
' there is no row to read.
Option Strict Off
Option Explicit On
Imports CRLibDicion
Imports VBLibrary.VB6Methods

Friend Class oEmpresa
	Implements IDisposable

	'** Membros privados
	Private mvarCn As ADODB.Connection = Nothing 'local copy
	''' <summary>
	''' Recordset opened by MontaSet and shared with LeProximo and sMoveDados; it stays open until
	''' the next MontaSet or Dispose closes it.
	''' </summary>
	Private mvarDset As ADODB.Recordset = Nothing 'local copy
	''' <summary>
	''' Outcome of the last call: 0 success, 1 no row to read, 2 error, and in Salva 45 or 15 for a
	''' mode that does not match the stored data.
	''' </summary>
	Private mvarRetorno As Short
	''' <summary>
	''' When True, MontaSet reads every company; when False, only the one whose code is in
	''' CodEmpresa.
	''' </summary>
	Private mvarTotalSet As Boolean
	Private mvarTipoBanco As Short
	Private mvarNroRegs As Integer

	'Propriedades/metodos publicos
	Private mempCodEmpresa As String = ""
	Private mempRazaoSocial As String = ""
	Private mempNomeFantasia As String = ""
	Private mempTipoEmpresa As String = ""
	Private mempCodEmpresaMae As String = ""
	Private mempNroLicenca As Integer
	Private mempNroEstacoes As Short
	Private mempReserva As String = ""


	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mempCodEmpresa
		End Get
		Set(ByVal Value As String)
			mempCodEmpresa = Value
		End Set
	End Property


	Public Property RazaoSocial() As String
		Get
			RazaoSocial = mempRazaoSocial
		End Get
		Set(ByVal Value As String)
			mempRazaoSocial = Value
		End Set
	End Property


	Public Property NomeFantasia() As String
		Get
			NomeFantasia = mempNomeFantasia
		End Get
		Set(ByVal Value As String)
			mempNomeFantasia = Value
		End Set
	End Property


	Public Property TipoEmpresa() As String
		Get
			TipoEmpresa = mempTipoEmpresa
		End Get
		Set(ByVal Value As String)
			mempTipoEmpresa = Value
		End Set
	End Property


	Public Property CodEmpresaMae() As String
		Get
			CodEmpresaMae = mempCodEmpresaMae
		End Get
		Set(ByVal Value As String)
			mempCodEmpresaMae = Value
		End Set
	End Property


	Public Property NroLicenca() As Integer
		Get
			NroLicenca = mempNroLicenca
		End Get
		Set(ByVal Value As Integer)
			mempNroLicenca = Value
		End Set
	End Property


	Public Property NroEstacoes() As Short
		Get
			NroEstacoes = mempNroEstacoes
		End Get
		Set(ByVal Value As Short)
			mempNroEstacoes = Value
		End Set
	End Property


	Public Property Reserva() As String
		Get
			Reserva = mempReserva
		End Get
		Set(ByVal Value As String)
			mempReserva = Value
		End Set
	End Property


	''' <summary>
	''' Setting the connection also turns TotalSet back on, so TotalSet = False has to be assigned
	''' after BD for MontaSet to filter by CodEmpresa.
	''' </summary>
	Public WriteOnly Property BD() As ADODB.Connection
		Set(ByVal Value As ADODB.Connection)
			mvarCn = Value
			mvarTotalSet = True
		End Set
	End Property


	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property


	Public ReadOnly Property NroRegistros() As Integer
		Get
			NroRegistros = mvarNroRegs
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


	Public Sub MontaSet()
		Dim mSQL As String

		mSQL = ""

		' Checked before the error handler is armed, so a missing connection is reported here and
		' sets Retorno to 2 without running any query.
		If mvarCn Is Nothing Then
			MsgBox6("oEmpresa:Banco de Dados não informado!", vbCritical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		On Error GoTo Err_MontaSet
		' Closes the recordset of an earlier MontaSet so LeProximo walks the latest result.
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		mSQL = "SELECT * FROM EMPRESA"

		' Single quotes in the code are doubled so the value stays one SQL string literal; e.g.
		' A'B becomes 'A''B'.
		If Not mvarTotalSet Then
			mSQL = mSQL & " WHERE empCodEmpresa='" & Replace(mempCodEmpresa, "'", "''") & "'"
		End If

		mSQL = mSQL & " ORDER BY EmpCodEmpresa"

		mvarDset = mvarCn.Execute(mSQL, System.Reflection.Missing.Value, -1)

		' An empty result leaves the properties holding whatever they had before and sets Retorno
		' to 1.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If

		sMoveDados()
		Exit Sub

Err_MontaSet:
		CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2

	End Sub


	''' <summary>
	''' Returns True when EMPRESA has at least one row, whatever CodEmpresa holds; after an error it
	''' also returns True once the error is reported, and Fim closes the recordset in both cases.
	''' </summary>
	Public Function ExisteEmpresa() As Boolean
		Dim rs As ADODB.Recordset
		Dim mSQL As String

		On Error GoTo Err_Existe_Empr
		mSQL = "SELECT * FROM EMPRESA "
		rs = mvarCn.Execute(mSQL, System.Reflection.Missing.Value, -1)

		If rs.EOF Then
			ExisteEmpresa = False
		Else
			ExisteEmpresa = True
		End If

Fim:
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function

Err_Existe_Empr:
		CR_TrataErros(Err.Number, Err.Description, 0, "Método: ExisteEmpresa")
		ExisteEmpresa = True
		Resume Fim


	End Function


	''' <summary>
	''' Replaces all ESTACAO_TRABALHO rows of pCodEmp with pNroEst new ones numbered from 1, each
	''' with etbLogin 0 and etbLogout -1; e.g. pNroEst = 3 deletes the old rows, then inserts
	''' stations 1, 2 and 3. With pNroEst of 0 or less the loop never runs, so the company is left
	''' with no station rows.
	''' </summary>
	Public Sub SetTabEstacoes(ByVal pCodEmp As String, ByVal pNroEst As Short)
		Dim mSQL As String
		Dim i As Short

		mSQL = ""

		On Error GoTo Err_SetEstacoes
		'Exclui os registros onde CodEmpresa = pCodEmp 
		mSQL = "DELETE FROM ESTACAO_TRABALHO WHERE etbCodEmpresa='" & Replace(pCodEmp, "'", "''") & "'"
		mvarCn.Execute(mSQL, System.Reflection.Missing.Value, -1)

		'Recria a tabela ESTACAO_TRABALHO para pCodEmp
		For i = 1 To pNroEst
			mSQL = "INSERT INTO ESTACAO_TRABALHO"
			mSQL = mSQL & "(etbCodEmpresa,etbNroEstacao,etbLogin,etbLogout)"
			mSQL = mSQL & "VALUES ("
			mSQL = mSQL & "'" & Replace(pCodEmp, "'", "''") & "',"
			mSQL = mSQL & i & ",0,-1)"
			mvarCn.Execute(mSQL, System.Reflection.Missing.Value, -1)
		Next

		mvarRetorno = 0
		Exit Sub

Err_SetEstacoes:
		mvarRetorno = 2
		CR_TrataErros(Err.Number, ErrorToString(), 0, "Método: SetTabEstacoes")

	End Sub


	''' <summary>
	''' pModo = 1 asks for an insert and any other value for an update; the existence check picks
	''' the statement and refuses a mismatch, setting Retorno to 45 when an update finds no row and
	''' 15 when an insert finds the code already stored.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)

		Dim mModo As Short
		Dim mSQL As String
		Dim rs As ADODB.Recordset

		mSQL = ""
		mModo = 0

		On Error GoTo Err_Salva  ' Estado do Gerenciador de Erros

		mSQL = "SELECT empCodEmpresa FROM EMPRESA"
		mSQL = mSQL & " WHERE empCodEmpresa='" & Replace(mempCodEmpresa, "'", "''") & "'"
		rs = mvarCn.Execute(mSQL, System.Reflection.Missing.Value, -1)

		If rs.EOF Then
			If pModo = 1 Then
				mModo = 1
			Else
				mvarRetorno = 45
				GoTo Fim
			End If
		Else
			If pModo <> 1 Then
				mModo = 0
			Else
				mvarRetorno = 15
				GoTo Fim
			End If
		End If

		' Reserva is written by neither statement, although sMoveDados reads it back.
		If mModo = 1 Then
			mSQL = "INSERT INTO EMPRESA "
			mSQL = mSQL & "(empCodEmpresa,empRazaoSocial,empNomeFantasia,"
			mSQL = mSQL & "empTipoEmpresa,empCodEmpresaMae,empNroLicenca,"
			mSQL = mSQL & "empNroEstacoes) VALUES ("

			mSQL = mSQL & "'" & Replace(mempCodEmpresa, "'", "''") & "',"
			mSQL = mSQL & "'" & oLib.CR_fCheckTexto(mempRazaoSocial) & "',"
			mSQL = mSQL & "'" & oLib.CR_fCheckTexto(mempNomeFantasia) & "',"
			mSQL = mSQL & "'" & Replace(mempTipoEmpresa, "'", "''") & "',"
			mSQL = mSQL & "'" & Replace(mempCodEmpresaMae, "'", "''") & "',"
			mSQL = mSQL & mempNroLicenca & ","
			mSQL = mSQL & mempNroEstacoes & ")"

		Else
			mSQL = "UPDATE EMPRESA "
			mSQL = mSQL & " SET empRazaoSocial='" & oLib.CR_fCheckTexto(mempRazaoSocial) & "',"
			mSQL = mSQL & "empNomeFantasia='" & oLib.CR_fCheckTexto(mempNomeFantasia) & "',"
			mSQL = mSQL & "empTipoEmpresa='" & Replace(mempTipoEmpresa, "'", "''") & "',"
			mSQL = mSQL & "empCodEmpresaMae='" & Replace(mempCodEmpresaMae, "'", "''") & "',"
			mSQL = mSQL & "empNroLicenca=" & mempNroLicenca & ","
			mSQL = mSQL & "empNroEstacoes=" & mempNroEstacoes
			mSQL = mSQL & " WHERE empCodEmpresa='" & Replace(mempCodEmpresa, "'", "''") & "'"
		End If

		mvarCn.Execute(mSQL, System.Reflection.Missing.Value, -1)

		mvarRetorno = 0

		GoTo Fim

Err_Salva:


		' A vbRetry answer from CR_TrataErros re-runs the failing statement, error 3021 skips it
		' and carries on with the next line, and anything else ends at Fim with Retorno 2.
		If CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva") = vbRetry Then
			Resume  'Erro sequencia - detectado na Classe
		ElseIf Err.Number = 3021 Then
			Resume Next 'Usuario detectado no classe tratada em Value
		Else
			' Tratamento alternativo
			mvarRetorno = 2
		End If

		Resume Fim

Fim:
		' rs is Nothing here if the first Execute failed, so the check keeps Fim from raising.
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing

	End Sub


	''' <summary>
	''' Copies the recordset's current row into the property fields, turning DB nulls into "" for
	''' text and 0 for the numbers, and sets Retorno to 0 once all fields are read.
	''' </summary>
	Private Sub sMoveDados()

		On Error GoTo Err_MoveDados

		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If

		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If

		If IsDBNull(mvarDset.Fields("empCodEmpresa").Value) Then
			mempCodEmpresa = ""
		Else
			mempCodEmpresa = mvarDset.Fields("empCodEmpresa").Value
		End If

		If IsDBNull(mvarDset.Fields("empRazaoSocial").Value) Then
			mempRazaoSocial = ""
		Else
			mempRazaoSocial = mvarDset.Fields("empRazaoSocial").Value
		End If

		If IsDBNull(mvarDset.Fields("empNomeFantasia").Value) Then
			mempNomeFantasia = ""
		Else
			mempNomeFantasia = mvarDset.Fields("empNomeFantasia").Value
		End If

		If IsDBNull(mvarDset.Fields("empTipoEmpresa").Value) Then
			mempTipoEmpresa = ""
		Else
			mempTipoEmpresa = mvarDset.Fields("empTipoEmpresa").Value
		End If

		If IsDBNull(mvarDset.Fields("empCodEmpresaMae").Value) Then
			mempCodEmpresaMae = ""
		Else
			mempCodEmpresaMae = mvarDset.Fields("empCodEmpresaMae").Value
		End If

		If IsDBNull(mvarDset.Fields("empNroLicenca").Value) Then
			mempNroLicenca = 0
		Else
			mempNroLicenca = mvarDset.Fields("empNroLicenca").Value
		End If

		If IsDBNull(mvarDset.Fields("empNroEstacoes").Value) Then
			mempNroEstacoes = 0
		Else
			mempNroEstacoes = mvarDset.Fields("empNroEstacoes").Value
		End If

		If IsDBNull(mvarDset.Fields("empReserva").Value) Then
			mempReserva = ""
		Else
			mempReserva = mvarDset.Fields("empReserva").Value
		End If

		mvarRetorno = 0
		Exit Sub

Err_MoveDados:
		' When CR_TrataErros answers 5, the failing field is skipped and the copy carries on, so
		' that field keeps its previous value and Retorno still ends at 0.
		Select Case CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
			Case 5 'Campo não encontrado
				Resume Next
			Case Else 'Tratamento alternativo
				mvarRetorno = 2
		End Select
	End Sub


	''' <summary>
	''' Sets Retorno to 0 without touching the database.
	''' </summary>
	Public Sub Exclui()

		'Nesta versão não exluiremos empresas

		On Error GoTo Err_Exclui


		mvarRetorno = 0


		Exit Sub

Err_Exclui:

		CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2

	End Sub


	''' <summary>
	''' Moves to the next row of the MontaSet result and loads it; Retorno 1 means MontaSet was
	''' never run or the rows are used up, and the properties then keep the last row read.
	''' </summary>
	Public Sub LeProximo()
		On Error GoTo Err_LeProximo

		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If

		mvarDset.MoveNext()

		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If

		sMoveDados()
		Exit Sub

Err_LeProximo:
		CR_TrataErros(Err.Number, Err.Description, 0, "Método: LeProximo")
		mvarRetorno = 2

	End Sub


	Private Sub Class_Initialize_VB6()
	End Sub

	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Closes only the recordset; the connection set through BD is left open for its owner, and On
	''' Error Resume Next keeps a failing Close from stopping Dispose.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next

		If Not mvarDset Is Nothing Then
			mvarDset.Close()
		End If
		mvarDset = Nothing
	End Sub
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The disposing flag is not consulted; both paths run Class_Terminate_VB6.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
