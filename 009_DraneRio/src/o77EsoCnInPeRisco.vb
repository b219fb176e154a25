' Reads and writes rows of the table ESO_COND_INS_PER_RISCO through a caller-supplied ADODB
' connection, holding one row at a time in its private fields. The caller sets BDConexao and
' BDClasse, then fills the key properties. MontaSet loads the first matching row and LeProximo
' steps through the rest. Before Salva, BuscaChave must run so the class knows whether the full
' key row exists, and Salva uses that to choose INSERT or UPDATE. Every statement is written with
' @, % and $[...] markers and passed to CR77Lib.oSQL.CR_Traduz, and only CR_SQLGerado is executed;
' the outcome is left in Retorno as 0 for success, 1 for no row and 2 for error.
Option Strict Off
Option Explicit On
Imports VBLibrary
Friend Class o77EsoCnInPeRisco
	Implements System.IDisposable

	Private Const ctObj As String = "o77EsoCnInPeRisco"

    ''' <summary>
    ''' Result of the last BuscaChave query: True when a row with all seven key columns existed.
    ''' Salva reads it to decide between insert and update, and nothing else in the class changes
    ''' it, so it reflects the table only as of that query.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only when the last BuscaChave ran its query without error. Salva refuses to run while
    ''' it is False. Neither Salva nor changing the key properties resets it.
    ''' </summary>
    Private mBuscaChave As Boolean = False

	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet. LeProximo advances it, and sMoveDados copies its current row
	''' into the fields.
	''' </summary>
	Private mDSet As ADODB.Recordset = Nothing
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means the database type has not been given through BDClasse. MontaSet and BuscaChave stop
	''' with error 1020 while it is -1; Salva and Exclui do not check it.
	''' </summary>
	Private mTipoBanco As Short = -1

	''' <summary>
	''' Held as Object so that sMoveDados can store "" for a null column. Salva's insert turns a
	''' blank value into NULL, while every WHERE clause appends it after @ unchanged.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mNroFilial As Short
	Private mcpfTrab As String = ""
	Private mnisTrab As String = ""
    Private mCodPessoa As Integer
	Private mchvIdentificacao As String = ""
	Private mmatricula As String = ""
	Private mCodAmbiente As String = ""
	Private mCodGrupoRisco As Short
	Private mCodRisco As Short
	Private mcodAgente As String = ""
	Private mChaveAlteracao As String = ""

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

	Public Property cpfTrab() As String
		Get
  cpfTrab = mcpfTrab
		End Get
 Set(ByVal Value As String)
  mcpfTrab = Value
		End Set
	End Property

	Public Property nisTrab() As String
		Get
  nisTrab = mnisTrab
		End Get
 Set(ByVal Value As String)
  mnisTrab = Value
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

	Public Property chvIdentificacao() As String
		Get
  chvIdentificacao = mchvIdentificacao
		End Get
 Set(ByVal Value As String)
  mchvIdentificacao = Value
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

	Public Property CodAmbiente() As String
		Get
  CodAmbiente = mCodAmbiente
		End Get
 Set(ByVal Value As String)
  mCodAmbiente = Value
		End Set
	End Property

	Public Property CodGrupoRisco() As Short
		Get
  CodGrupoRisco = mCodGrupoRisco
		End Get
 Set(ByVal Value As Short)
  mCodGrupoRisco = Value
		End Set
	End Property

	Public Property CodRisco() As Short
		Get
  CodRisco = mCodRisco
		End Get
 Set(ByVal Value As Short)
  mCodRisco = Value
		End Set
	End Property

	Public Property codAgente() As String
		Get
  codAgente = mcodAgente
		End Get
 Set(ByVal Value As String)
  mcodAgente = Value
		End Set
	End Property

	Public Property ChaveAlteracao() As String
		Get
  ChaveAlteracao = mChaveAlteracao
		End Get
 Set(ByVal Value As String)
  mChaveAlteracao = Value
		End Set
	End Property

	Public Property BDConexao() As ADODB.Connection
		Get
  BDConexao = mCnx
		End Get
 Set(ByVal Value As ADODB.Connection)
  ' The caller's connection replaces the object just created, so the class shares the caller's
  ' connection. Class_Terminate_VB6 only drops the reference and never closes it.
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

	Public Sub MontaSet()

		On Error GoTo Erro_MontaSet

		Dim sSql As String = ""

		' Both the connection and the database type must be set before querying. Otherwise Retorno
		' is 2 and mDSet is left untouched.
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

		mDSet = Nothing
		mDSet = New ADODB.Recordset

		' The filter uses six key columns and leaves out codAgente, so one call returns every
		' agent row for that date, time, company, branch, identification key and environment. For
		' example, agents B and A come back as A then B.
		sSql = "SELECT * FROM ESO_COND_INS_PER_RISCO"
		sSql = sSql & " WHERE "
		sSql = sSql & " DataGeracao = @" & mDataGeracao
		sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSql = sSql & " AND NroFilial = %" & mNroFilial
		sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		sSql = sSql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		sSql = sSql & " ORDER BY codAgente ASC"

		With CR77Lib.oSQL
			' If CR_Traduz rejects the text, error 1019 shows its message together with the
			' generated SQL, and nothing is executed.
			If .CR_Traduz(sSql, False) Then
				mDSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' With no match, Retorno is 1 and the fields keep the key values the caller set. Otherwise
		' sMoveDados loads the first row and sets Retorno itself.
		If mDSet.EOF Then
			mRetorno = 1
			Exit Sub
		Else
			sMoveDados()
		End If

		Exit Sub

Erro_MontaSet:

		' Any runtime error, including a failed Execute, ends with Retorno 2.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2

	End Sub

	Public Function BuscaChave() As Boolean

		On Error GoTo Erro_BuscaChave

		Dim sSql As String = ""
		Dim rSet As ADODB.Recordset

		' Both flags are cleared first, so a call that stops early or fails leaves Salva blocked.
		' This method never sets Retorno.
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

		' Uses all seven key columns, the same set as Salva's UPDATE and Exclui. It only tests for
		' existence and does not load any fields.
		sSql = "SELECT * FROM ESO_COND_INS_PER_RISCO"
		sSql = sSql & " WHERE "
		sSql = sSql & " DataGeracao = @" & mDataGeracao
		sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSql = sSql & " AND NroFilial = %" & mNroFilial
		sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		sSql = sSql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		sSql = sSql & " AND codAgente =$[" & mcodAgente & "]"

		With CR77Lib.oSQL
			If .CR_Traduz(sSql, False) Then
				rSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo Fim_BuscaChave
			End If
		End With

		If rSet.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If

		' Reached only after the query ran, whether or not a row was found.
		mBuscaChave = True

' Cleanup runs on every path, including the CR_Traduz failure where rSet was never assigned.
' Errors raised here are ignored.
Fim_BuscaChave:
		On Error Resume Next
		FechaRecordset(rSet)
		rSet = Nothing
		Exit Function
Erro_BuscaChave:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' After an error the function returns False with mBuscaChave False, and still passes
		' through cleanup.
		Resume Fim_BuscaChave

	End Function

	Public Sub Salva(ByVal pModo As Short)

		' pModo 1 = Include
		' pModo 0 = Update

		On Error GoTo Erro_Salva

		Dim sSql As String = ""
		Dim iModo As Short

		' BuscaChave must have succeeded at some earlier point, or nothing is written and Retorno
		' is 2.
		If mBuscaChave = False Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Row absent with pModo 1 gives an insert; row absent otherwise gives error 45. Row
		' present with pModo 1 gives error 15; row present otherwise gives an update. So a pModo
		' of 2 with an existing row updates it.
		If mChaveExiste = False Then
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

' Retry target for the error handler. It rebuilds and re-executes the statement with the same
' iModo.
Grava_Salva:

		If iModo = 1 Then

			sSql = "INSERT INTO ESO_COND_INS_PER_RISCO("
			sSql = sSql & "DataGeracao,"
			sSql = sSql & "HoraGeracao,"
			sSql = sSql & "CodEmpresa,"
			sSql = sSql & "NroFilial,"
			sSql = sSql & "cpfTrab,"
			sSql = sSql & "nisTrab,"
			sSql = sSql & "CodPessoa,"
			sSql = sSql & "chvIdentificacao,"
			sSql = sSql & "matricula,"
			sSql = sSql & "CodAmbiente,"
			sSql = sSql & "CodGrupoRisco,"
			sSql = sSql & "CodRisco,"
			sSql = sSql & "codAgente,"
			sSql = sSql & "ChaveAlteracao)"
			sSql = sSql & " VALUES ("

			' Only the date can become NULL. Every other column is always written as a value, so
			' the "" and 0 that sMoveDados puts in place of nulls are stored as such.
			If Trim(mDataGeracao) = "" Then
				sSql = sSql & "NULL,"
			Else
				sSql = sSql & "@" & mDataGeracao & ","
			End If

			sSql = sSql & "$[" & mHoraGeracao & "],"
			sSql = sSql & "$[" & mCodEmpresa & "],"
			sSql = sSql & "%" & mNroFilial & ","
			sSql = sSql & "$[" & mcpfTrab & "],"
			sSql = sSql & "$[" & mnisTrab & "],"
			sSql = sSql & "%" & mCodPessoa & ","
			sSql = sSql & "$[" & mchvIdentificacao & "],"
			sSql = sSql & "$[" & mmatricula & "],"
			sSql = sSql & "$[" & mCodAmbiente & "],"
			sSql = sSql & "%" & mCodGrupoRisco & ","
			sSql = sSql & "%" & mCodRisco & ","
			sSql = sSql & "$[" & mcodAgente & "],"
			sSql = sSql & "$[" & mChaveAlteracao & "])"

		Else

			' Rewrites the seven non-key columns and never changes the key columns themselves.
			sSql = "UPDATE ESO_COND_INS_PER_RISCO SET "
			sSql = sSql & "cpfTrab =$[" & mcpfTrab & "],"
			sSql = sSql & "nisTrab =$[" & mnisTrab & "],"
			sSql = sSql & "CodPessoa = %" & mCodPessoa & ","
			sSql = sSql & "matricula =$[" & mmatricula & "],"
			sSql = sSql & "CodGrupoRisco = %" & mCodGrupoRisco & ","
			sSql = sSql & "CodRisco = %" & mCodRisco & ","
			sSql = sSql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			sSql = sSql & " WHERE "
			sSql = sSql & " DataGeracao = @" & mDataGeracao
			sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sSql = sSql & " AND NroFilial = %" & mNroFilial
			sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			sSql = sSql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			sSql = sSql & " AND codAgente =$[" & mcodAgente & "]"

		End If

		With CR77Lib.oSQL
			If .CR_Traduz(sSql, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		mRetorno = 0

Erro_Return:

		Exit Sub

Erro_Salva:

		' When CR_ExibeErros returns 4, the statement is attempted again. Any other answer ends
		' with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume Grava_Salva
		End If
        mRetorno = 2
        Resume Erro_Return
    End Sub
	Private Sub sMoveDados()

		On Error GoTo Erro_MoveSet

		If mDSet Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDSet.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		' Each column that is null becomes "" or 0. Option Strict Off converts the other values on
		' assignment, so an oversized number for a Short field raises an error. That error jumps
		' to the handler with the earlier fields already overwritten.
		If VB6VariantMethods.IsNull6(mDSet.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDSet.Fields("DataGeracao").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDSet.Fields("HoraGeracao").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDSet.Fields("CodEmpresa").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDSet.Fields("NroFilial").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDSet.Fields("cpfTrab").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("nisTrab").Value) Then
			mnisTrab = ""
		Else
			mnisTrab = mDSet.Fields("nisTrab").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDSet.Fields("CodPessoa").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDSet.Fields("chvIdentificacao").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDSet.Fields("matricula").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("CodAmbiente").Value) Then
			mCodAmbiente = ""
		Else
			mCodAmbiente = mDSet.Fields("CodAmbiente").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("CodGrupoRisco").Value) Then
			mCodGrupoRisco = 0
		Else
			mCodGrupoRisco = mDSet.Fields("CodGrupoRisco").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("CodRisco").Value) Then
			mCodRisco = 0
		Else
			mCodRisco = mDSet.Fields("CodRisco").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("codAgente").Value) Then
			mcodAgente = ""
		Else
			mcodAgente = mDSet.Fields("codAgente").Value
		End If
		If VB6VariantMethods.IsNull6(mDSet.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDSet.Fields("ChaveAlteracao").Value
		End If

		' Reached only after all fourteen columns were copied.
		mRetorno = 0

		Exit Sub

Erro_MoveSet:

		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2

	End Sub
	Public Sub Exclui()

		On Error GoTo Erro_Exclui

		Dim sSql As String = ""

		' Deletes by the full seven-column key. The connection and database type are not checked
		' first, so a missing connection ends in the handler with Retorno 2. A key matching no row
		' still gives Retorno 0, because the affected count is not examined.
		sSql = "DELETE FROM ESO_COND_INS_PER_RISCO"
		sSql = sSql & " WHERE "
		sSql = sSql & " DataGeracao = @" & mDataGeracao
		sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSql = sSql & " AND NroFilial = %" & mNroFilial
		sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		sSql = sSql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		sSql = sSql & " AND codAgente =$[" & mcodAgente & "]"

		With CR77Lib.oSQL
			If .CR_Traduz(sSql, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		mRetorno = 0

		Exit Sub

Erro_Exclui:

		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2

	End Sub
	Public Sub LeProximo()

		' Errors from MoveNext are ignored here. sMoveDados has its own handler and sets Retorno
		' for the row it copies.
		On Error Resume Next

		' Before any MontaSet there is no recordset, so the result is 1.
		If mDSet Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		mDSet.MoveNext()

		' Past the last row Retorno becomes 1, and the fields keep the values of the row read
		' before.
		If mDSet.EOF Then
			mRetorno = 1
			Exit Sub
		Else
			sMoveDados()
		End If

	End Sub

	Private Sub Class_Initialize_VB6()

	End Sub

	''' <summary>
	''' Drops the references to the recordset and the connection without closing either.
	''' </summary>
	Private Sub Class_Terminate_VB6()

		On Error Resume Next

		mDSet = Nothing
		mCnx = Nothing

	End Sub

	Public Sub New()
  MyBase.New()
  Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Both Dispose overloads end in Class_Terminate_VB6, whatever the disposing argument is.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
  Me.Dispose(True)
  GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
  Class_Terminate_VB6()
	End Sub
End Class
