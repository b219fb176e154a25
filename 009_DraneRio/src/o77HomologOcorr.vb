' Maps one row of table HOMOLOG_OCORR onto the nine mgro fields exposed as properties, over an ADO
' connection the caller supplies through BD. A caller sets BD and TipoBanco, fills the key
' properties and calls MontaSet, which queries by a six-column key and copies the first match into
' the fields through sMoveDados. LeProximo then steps through any further matching rows the same
' way. Salva inserts the current field values as a new row, and Exclui deletes rows by company or
' wholesale. Operations report through Retorno rather than raising: 0 for success, 1 for no row or
' end of data, 2 for a missing setting or a handled error.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77HomologOcorr

	Implements IDisposable
	''=========================================================================================
	''= Objeto      : Homolog_Ocorr
	''=
	''= Gerado em  : 13/05/2010
	''=========================================================================================

	''= Variáveis da Classe (Armazenam Dados a Serem Gravados) =====

	Private mvarCn As ADODB.Connection
	''' <summary>
	''' Recordset opened by MontaSet and advanced by LeProximo. A MontaSet call that passes both
	''' setting checks releases the previous one before opening a new one.
	''' </summary>
	Private mvarDset As ADODB.Recordset
	''' <summary>
	''' Status read through Retorno. Each operation overwrites it, so read it right after the call
	''' it belongs to.
	''' </summary>
	Private mvarRetorno As Short
	Private mvarTotalSet As Boolean
	Private mvarOrdemSet As Short
	''' <summary>
	''' The -1 default means the database type was never given. MontaSet and CalcNroRegs refuse to
	''' run while it remains -1, so TipoBanco must be assigned before them.
	''' </summary>
	Private mvarTipoBanco As Short = -1

	''= Variáveis para Colunas da Tabela ===========================

	Private mgroFaseProc As Short
	''' <summary>
	''' Starts empty, so a query built before CodEmpresa is assigned filters on groCodEmpresa = ''.
	''' </summary>
	Private mgroCodEmpresa As String = ""
	Private mgroNroFilial As Short
	Private mgroCodTipoPessoa As String = ""
	Private mgroNroMatrExterno As Integer
	Private mgroNroSeql As Short
	Private mgroCodPessoa As Integer
	Private mgroNroFilialAtu As Short
	Private mgroOcorrencia As String = ""

	''= DECLARAÇÃO DAS PROPERTIES ===================================

	Public Property FaseProc() As Short
		Get
			FaseProc = mgroFaseProc
		End Get
		Set(ByVal Value As Short)
			mgroFaseProc = Value
		End Set
	End Property

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mgroCodEmpresa
		End Get
		Set(ByVal Value As String)
			mgroCodEmpresa = Value
		End Set
	End Property

	Public Property NroFilial() As Short
		Get
			NroFilial = mgroNroFilial
		End Get
		Set(ByVal Value As Short)
			mgroNroFilial = Value
		End Set
	End Property

	Public Property CodTipoPessoa() As String
		Get
			CodTipoPessoa = mgroCodTipoPessoa
		End Get
		Set(ByVal Value As String)
			mgroCodTipoPessoa = Value
		End Set
	End Property

	Public Property NroMatrExterno() As Integer
		Get
			NroMatrExterno = mgroNroMatrExterno
		End Get
		Set(ByVal Value As Integer)
			mgroNroMatrExterno = Value
		End Set
	End Property

	Public Property NroSeql() As Short
		Get
			NroSeql = mgroNroSeql
		End Get
		Set(ByVal Value As Short)
			mgroNroSeql = Value
		End Set
	End Property

	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mgroCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mgroCodPessoa = Value
		End Set
	End Property

	Public Property NroFilialAtu() As Short
		Get
			NroFilialAtu = mgroNroFilialAtu
		End Get
		Set(ByVal Value As Short)
			mgroNroFilialAtu = Value
		End Set
	End Property

	Public Property Ocorrencia() As String
		Get
			Ocorrencia = mgroOcorrencia
		End Get
		Set(ByVal Value As String)
			mgroOcorrencia = Value
		End Set
	End Property
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			mvarCn = Value
			' Assigning a connection also sets mvarTotalSet to True.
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

	''' <summary>
	''' Needs BD and TipoBanco set first; if either is missing it shows a message and sets Retorno 2
	''' without touching the current recordset. Only FaseProc, CodEmpresa, NroFilial, CodTipoPessoa,
	''' NroMatrExterno and NroSeql filter the query. CodPessoa, NroFilialAtu and Ocorrencia play no
	''' part in the query and are overwritten when a row is found.
	''' </summary>
	Public Sub MontaSet()
		Dim mvarSelectSQL As String
		''= Seleção do Conjunto de Dados ================================
		On Error GoTo Erro_MontaSet

		mvarSelectSQL = ""

		If mvarCn Is Nothing Then
			MsgBox6("oRemagOcorr:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If

		If mvarTipoBanco = -1 Then
			MsgBox6("oRemagOcorr:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If

		' The earlier result goes to FechaRecordset before it is replaced, so calling MontaSet
		' again with another key releases the first result.
		FechaRecordset(mvarDset)
		mvarDset = Nothing
		mvarDset = New ADODB.Recordset

		mvarSelectSQL = "SELECT * FROM HOMOLOG_OCORR"

		mvarSelectSQL = mvarSelectSQL & " WHERE "
		mvarSelectSQL = mvarSelectSQL & " groFaseProc = " & CStr(mgroFaseProc)
		' Single quotes are doubled so the value stays one SQL literal: a code O'X is sent as
		' 'O''X'. Numeric keys go in through CStr without quotes.
		mvarSelectSQL = mvarSelectSQL & " AND groCodEmpresa ='" & Replace(mgroCodEmpresa, "'", "''") & "'"
		mvarSelectSQL = mvarSelectSQL & " AND groNroFilial = " & CStr(mgroNroFilial)
		mvarSelectSQL = mvarSelectSQL & " AND groCodTipoPessoa ='" & Replace(mgroCodTipoPessoa, "'", "''") & "'"
		mvarSelectSQL = mvarSelectSQL & " AND groNroMatrExterno = " & CStr(mgroNroMatrExterno)
		mvarSelectSQL = mvarSelectSQL & " AND groNroSeql = " & CStr(mgroNroSeql)

		mvarDset = mvarCn.Execute(mvarSelectSQL, , 0)

		' With no match, the fields keep the values the caller set and Retorno is 1. With a match,
		' sMoveDados sets Retorno.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If

		Call sMoveDados()

		Exit Sub

' Errors from building or running the query land here. Failures while copying columns are handled
' inside sMoveDados, which sets its own Retorno.
Erro_MontaSet:
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2

	End Sub

	''' <summary>
	''' Inserts all nine fields as a new row and does not first look for a row with the same key. BD
	''' must be set: a missing connection makes the Execute fail and ends in Retorno 2.
	''' </summary>
	Public Sub Salva()
		Dim mvarInsertSQL As String

		On Error GoTo Erro_Salva

		mvarInsertSQL = "INSERT INTO HOMOLOG_OCORR("

		mvarInsertSQL = mvarInsertSQL & "groFaseProc,"
		mvarInsertSQL = mvarInsertSQL & "groCodEmpresa,"
		mvarInsertSQL = mvarInsertSQL & "groNroFilial,"
		mvarInsertSQL = mvarInsertSQL & "groCodTipoPessoa,"
		mvarInsertSQL = mvarInsertSQL & "groNroMatrExterno,"
		mvarInsertSQL = mvarInsertSQL & "groNroSeql,"
		mvarInsertSQL = mvarInsertSQL & "groCodPessoa,"
		mvarInsertSQL = mvarInsertSQL & "groNroFilialAtu,"
		mvarInsertSQL = mvarInsertSQL & "groOcorrencia)"

		mvarInsertSQL = mvarInsertSQL & " VALUES ("
		mvarInsertSQL = mvarInsertSQL & CStr(mgroFaseProc) & ","
		mvarInsertSQL = mvarInsertSQL & "'" & Replace(mgroCodEmpresa, "'", "''") & "',"
		mvarInsertSQL = mvarInsertSQL & CStr(mgroNroFilial) & ","
		mvarInsertSQL = mvarInsertSQL & "'" & Replace(mgroCodTipoPessoa, "'", "''") & "',"
		mvarInsertSQL = mvarInsertSQL & CStr(mgroNroMatrExterno) & ","
		mvarInsertSQL = mvarInsertSQL & CStr(mgroNroSeql) & ","
		mvarInsertSQL = mvarInsertSQL & CStr(mgroCodPessoa) & ","
		mvarInsertSQL = mvarInsertSQL & CStr(mgroNroFilialAtu) & ","
		' Ocorrencia goes through oLib.CR_fCheckTexto instead of the quote-doubling Replace used
		' for the two code columns, then is wrapped in quotes.
		mvarInsertSQL = mvarInsertSQL & "'" & oLib.CR_fCheckTexto(mgroOcorrencia) & "')"

		mvarCn.Execute(mvarInsertSQL)
		mvarRetorno = 0

Sai_Salva:
		Exit Sub

Erro_Salva:
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
		mvarRetorno = 2
		' Resume clears the error state before leaving through Sai_Salva.
		Resume Sai_Salva
	End Sub
	Public Function CalcNroRegs() As Integer
		On Error GoTo Erro_CalcNroRegs
		If mvarTipoBanco = -1 Then
			MsgBox6("oRemagOcorr:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: CalcNroRegs")
			Exit Function
		End If

Sai_CalcNroRegs:
		Exit Function

Erro_CalcNroRegs:
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: CalcNroRegs")
		CalcNroRegs = 0
		Resume Sai_CalcNroRegs
	End Function

	''' <summary>
	''' Copies the current row into the nine fields, turning a database Null into 0 for numbers and
	''' "" for text. CShort and CInt raise on out-of-range values: a groNroFilial of 40000 exceeds
	''' the Short maximum 32767, so the method ends with Retorno 2. In that case FaseProc and
	''' CodEmpresa have already been overwritten.
	''' </summary>
	Private Sub sMoveDados()
		''= Move os Dados Obtidos pelo Objeto Dataset ===================
		On Error GoTo Erro_sMoveDados

		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If

		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If

		If IsNull6(mvarDset.Fields("groFaseProc").Value) Then
			mgroFaseProc = 0
		Else
			mgroFaseProc = CShort(mvarDset.Fields("groFaseProc").Value)
		End If

		If IsNull6(mvarDset.Fields("groCodEmpresa").Value) Then
			mgroCodEmpresa = ""
		Else
			mgroCodEmpresa = CStr(mvarDset.Fields("groCodEmpresa").Value)
		End If

		If IsNull6(mvarDset.Fields("groNroFilial").Value) Then
			mgroNroFilial = 0
		Else
			mgroNroFilial = CShort(mvarDset.Fields("groNroFilial").Value)
		End If

		If IsNull6(mvarDset.Fields("groCodTipoPessoa").Value) Then
			mgroCodTipoPessoa = ""
		Else
			mgroCodTipoPessoa = CStr(mvarDset.Fields("groCodTipoPessoa").Value)
		End If

		If IsNull6(mvarDset.Fields("groNroMatrExterno").Value) Then
			mgroNroMatrExterno = 0
		Else
			mgroNroMatrExterno = CInt(mvarDset.Fields("groNroMatrExterno").Value)
		End If

		If IsNull6(mvarDset.Fields("groNroSeql").Value) Then
			mgroNroSeql = 0
		Else
			mgroNroSeql = CShort(mvarDset.Fields("groNroSeql").Value)
		End If

		If IsNull6(mvarDset.Fields("groCodPessoa").Value) Then
			mgroCodPessoa = 0
		Else
			mgroCodPessoa = CInt(mvarDset.Fields("groCodPessoa").Value)
		End If

		If IsNull6(mvarDset.Fields("groNroFilialAtu").Value) Then
			mgroNroFilialAtu = 0
		Else
			mgroNroFilialAtu = CShort(mvarDset.Fields("groNroFilialAtu").Value)
		End If

		If IsNull6(mvarDset.Fields("groOcorrencia").Value) Then
			mgroOcorrencia = ""
		Else
			mgroOcorrencia = CStr(mvarDset.Fields("groOcorrencia").Value)
		End If
		' Success is reported only once every column has been copied.
		mvarRetorno = 0

		Exit Sub

Erro_sMoveDados:
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		mvarRetorno = 2

	End Sub
	''' <summary>
	''' With pModo 0, it deletes every row whose groCodEmpresa equals CodEmpresa. Any other value,
	''' for example 1, sends DELETE FROM HOMOLOG_OCORR with no WHERE clause and removes all rows of
	''' the table. No other property is used.
	''' </summary>
	Public Sub Exclui(ByVal pModo As Short)
		Dim mvarDeleteSQL As String
		mvarDeleteSQL = ""

		On Error GoTo Erro_Exclui

		''= Seleção do Conjunto de Dados ================================
		mvarDeleteSQL = "DELETE FROM HOMOLOG_OCORR"
		If pModo = 0 Then
			mvarDeleteSQL = mvarDeleteSQL & " WHERE groCodEmpresa = '" & Replace(mgroCodEmpresa, "'", "''") & "'"
		End If

		mvarCn.Execute(mvarDeleteSQL)
		mvarRetorno = 0

		Exit Sub

Erro_Exclui:
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub
	''' <summary>
	''' Moves to the next row of the recordset from MontaSet and loads it into the fields. Retorno 1
	''' means there was no recordset or the end was reached. The usual loop calls MontaSet, then,
	''' while Retorno is 0, reads the properties and calls LeProximo.
	''' </summary>
	Public Sub LeProximo()
		' An error in MoveNext does not stop the method; execution goes on to the EOF test.
		On Error Resume Next

		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If

		mvarDset.MoveNext()

		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If

		Call sMoveDados()

		Exit Sub

	End Sub
	Private Sub Class_Initialize_VB6()
	End Sub
	Private Sub Class_Terminate_VB6()
		' Resume Next keeps this cleanup from raising while the object is being disposed.
		On Error Resume Next

		FechaRecordset(mvarDset)
		mvarDset = Nothing

	End Sub
	Public Sub New()
		MyBase.New()
		' The hook is empty, so a new object has no connection and TipoBanco -1 until the caller
		' assigns them.
		Class_Initialize_VB6()
	End Sub
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' Only the recordset is closed and dropped. The connection given through BD stays open and
	''' belongs to the caller.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		' Runs the same cleanup whether disposing is True or False.
		Class_Terminate_VB6()
	End Sub
End Class
