' Maps one row of HOMOLOG_TRAB, keyed by company and person code, onto the eleven mgtt fields
' exposed as properties, over an ADO connection supplied through BD. After BD and TipoBanco are
' set, MontaSet loads the first row matching CodEmpresa and CodPessoa into the fields through
' sMoveDados, and LeProximo walks any further matches. BuscaChave only tests whether such a row
' exists, using its own short-lived recordset. Salva inserts the current fields as a new row,
' writing a blank admission date as NULL, and Exclui deletes rows by company or wholesale. Most
' operations report through Retorno (0 success, 1 no row or end of data, 2 missing setting or
' handled error), while BuscaChave returns its answer directly.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77HomologTrab

	Implements IDisposable
	''=========================================================================================
	''= Objeto      : Homolog_Trab
	''=
	''= Gerado em  : 13/05/2010
	''=========================================================================================

	''= Variáveis da Classe (Armazenam Dados a Serem Gravados) =====

	Private mvarChaveExiste As Boolean = False
	''' <summary>
	''' Set True by a BuscaChave call whose query completed and False by one whose query raised.
	''' Together with mvarChaveExiste, it holds the outcome of the last lookup.
	''' </summary>
	Private mvarBuscaChave As Boolean = False

	Private mvarCn As ADODB.Connection
	''' <summary>
	''' Recordset opened by MontaSet and advanced by LeProximo. BuscaChave does not use it.
	''' </summary>
	Private mvarDset As ADODB.Recordset
	''' <summary>
	''' Status read through Retorno. Each MontaSet, Salva, Exclui or LeProximo call overwrites it.
	''' </summary>
	Private mvarRetorno As Short
	Private mvarTotalSet As Boolean
	Private mvarOrdemSet As Short
	''' <summary>
	''' The -1 default means the database type was never given. MontaSet, BuscaChave and CalcNroRegs
	''' refuse to run while it remains -1. Salva also hands the value to oLib.CR_FormatDataEdit for
	''' the admission date.
	''' </summary>
	Private mvarTipoBanco As Short = -1

	''= Variáveis para Colunas da Tabela ===========================

	Private mgttCodEmpresa As String = ""
	Private mgttCodPessoa As Integer
	Private mgttTpInscrEmpr As Short
	Private mgttNroFilial As Short
	Private mgttInscrEmpr As String = ""
	Private mgttTpInscrTom As Short
	Private mgttInscrTom As String = ""
	Private mgttInscrColab As String = ""
	''' <summary>
	''' Unlike the other text fields, this one has no initializer. A Null column loads as "", which
	''' Salva writes back as NULL.
	''' </summary>
	Private mgttDtAdmissao As String
	Private mgttCodGrps As Short
	Private mgttReserva As String = ""

	''= DECLARAÇÃO DAS PROPERTIES ===================================

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mgttCodEmpresa
		End Get
		Set(ByVal Value As String)
			mgttCodEmpresa = Value
		End Set
	End Property

	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mgttCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mgttCodPessoa = Value
		End Set
	End Property

	Public Property TpInscrEmpr() As Short
		Get
			TpInscrEmpr = mgttTpInscrEmpr
		End Get
		Set(ByVal Value As Short)
			mgttTpInscrEmpr = Value
		End Set
	End Property

	Public Property NroFilial() As Short
		Get
			NroFilial = mgttNroFilial
		End Get
		Set(ByVal Value As Short)
			mgttNroFilial = Value
		End Set
	End Property

	Public Property InscrEmpr() As String
		Get
			InscrEmpr = mgttInscrEmpr
		End Get
		Set(ByVal Value As String)
			mgttInscrEmpr = Value
		End Set
	End Property

	Public Property TpInscrTom() As Short
		Get
			TpInscrTom = mgttTpInscrTom
		End Get
		Set(ByVal Value As Short)
			mgttTpInscrTom = Value
		End Set
	End Property

	Public Property InscrTom() As String
		Get
			InscrTom = mgttInscrTom
		End Get
		Set(ByVal Value As String)
			mgttInscrTom = Value
		End Set
	End Property

	Public Property InscrColab() As String
		Get
			InscrColab = mgttInscrColab
		End Get
		Set(ByVal Value As String)
			mgttInscrColab = Value
		End Set
	End Property

	Public Property DtAdmissao() As String
		Get
			DtAdmissao = mgttDtAdmissao
		End Get
		Set(ByVal Value As String)
			mgttDtAdmissao = Value
		End Set
	End Property

	Public Property CodGRPS() As Short
		Get
			CodGRPS = mgttCodGrps
		End Get
		Set(ByVal Value As Short)
			mgttCodGrps = Value
		End Set
	End Property

	Public Property Reserva() As String
		Get
			Reserva = mgttReserva
		End Get
		Set(ByVal Value As String)
			mgttReserva = Value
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
	''' Needs BD and TipoBanco set first; if either is missing it shows a message and sets Retorno
	''' 2. The key is CodEmpresa plus CodPessoa. On a match, all eleven fields, including the two
	''' key fields, are overwritten from the first row.
	''' </summary>
	Public Sub MontaSet()
		Dim mvarSelectSQL As String
		''= Seleção do Conjunto de Dados ================================
		On Error GoTo Erro_MontaSet

		mvarSelectSQL = ""

		If mvarCn Is Nothing Then
			MsgBox6("oRemagTrab:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If

		If mvarTipoBanco = -1 Then
			MsgBox6("oRemagTrab:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If

		' The earlier result goes to FechaRecordset before it is replaced, so a second MontaSet
		' for another person releases the first result.
		FechaRecordset(mvarDset)
		mvarDset = Nothing
		mvarDset = New ADODB.Recordset

		mvarSelectSQL = "SELECT * FROM HOMOLOG_TRAB"

		mvarSelectSQL = mvarSelectSQL & " WHERE "
		' Single quotes are doubled so the value stays one SQL literal: a code O'X is sent as
		' 'O''X'. CodPessoa goes in through CStr without quotes.
		mvarSelectSQL = mvarSelectSQL & " grtCodEmpresa ='" & Replace(mgttCodEmpresa, "'", "''") & "'"
		mvarSelectSQL = mvarSelectSQL & " AND grtCodPessoa = " & CStr(mgttCodPessoa)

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
' inside sMoveDados.
Erro_MontaSet:
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2

	End Sub

	''' <summary>
	''' Runs the same CodEmpresa/CodPessoa query as MontaSet but only reports whether a row exists,
	''' leaving mvarDset, the properties and Retorno unchanged. It returns False when TipoBanco is
	''' unset, when nothing matches, or when the query fails, so False alone does not prove the row
	''' is absent.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim mvarSelectSQL As String
		Dim rsChave As ADODB.Recordset
		On Error GoTo Erro_BuscaChave

		mvarSelectSQL = ""

		If mvarTipoBanco = -1 Then
			MsgBox6("oRemagTrab:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
			Exit Function
		End If

		mvarSelectSQL = "SELECT * FROM HOMOLOG_TRAB"

		mvarSelectSQL = mvarSelectSQL & " WHERE "
		mvarSelectSQL = mvarSelectSQL & " grtCodEmpresa ='" & Replace(mgttCodEmpresa, "'", "''") & "'"
		mvarSelectSQL = mvarSelectSQL & " AND grtCodPessoa = " & CStr(mgttCodPessoa)


		' This method does not check BD; a missing connection raises here and ends in the handler
		' with False.
		rsChave = mvarCn.Execute(mvarSelectSQL, , 0)
		If rsChave.EOF Then
			mvarChaveExiste = False
			BuscaChave = False
		Else
			mvarChaveExiste = True
			BuscaChave = True
		End If
		' The lookup recordset is closed right away because only its EOF state was needed.
		rsChave.Close()
		mvarBuscaChave = True

Sai_BuscaChave:
		Exit Function

Erro_BuscaChave:
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")
		mvarBuscaChave = False
		BuscaChave = False
		Resume Sai_BuscaChave
	End Function

	''' <summary>
	''' Inserts all eleven fields as a new row without consulting BuscaChave first. BD must be set:
	''' a missing connection makes the Execute fail and ends in Retorno 2.
	''' </summary>
	Public Sub Salva()
		Dim mvarInsertSQL As String

		On Error GoTo Erro_Salva

		mvarInsertSQL = "INSERT INTO HOMOLOG_TRAB("

		mvarInsertSQL = mvarInsertSQL & "grtCodEmpresa,"
		mvarInsertSQL = mvarInsertSQL & "grtCodPessoa,"
		mvarInsertSQL = mvarInsertSQL & "grtTpInscrEmpr,"
		mvarInsertSQL = mvarInsertSQL & "grtNroFilial,"
		mvarInsertSQL = mvarInsertSQL & "grtInscrEmpr,"
		mvarInsertSQL = mvarInsertSQL & "grtTpInscrTom,"
		mvarInsertSQL = mvarInsertSQL & "grtInscrTom,"
		mvarInsertSQL = mvarInsertSQL & "grtInscrColab,"
		mvarInsertSQL = mvarInsertSQL & "grtDtAdmissao,"
		mvarInsertSQL = mvarInsertSQL & "grtCodGrps,"
		mvarInsertSQL = mvarInsertSQL & "grtReserva)"

		mvarInsertSQL = mvarInsertSQL & " VALUES ("
		mvarInsertSQL = mvarInsertSQL & "'" & Replace(mgttCodEmpresa, "'", "''") & "',"
		mvarInsertSQL = mvarInsertSQL & CStr(mgttCodPessoa) & ","
		mvarInsertSQL = mvarInsertSQL & CStr(mgttTpInscrEmpr) & ","
		mvarInsertSQL = mvarInsertSQL & CStr(mgttNroFilial) & ","
		' The free-text columns go through oLib.CR_fCheckTexto before being quoted, while
		' CodEmpresa uses the quote-doubling Replace.
		mvarInsertSQL = mvarInsertSQL & "'" & oLib.CR_fCheckTexto(mgttInscrEmpr) & "',"
		mvarInsertSQL = mvarInsertSQL & CStr(mgttTpInscrTom) & ","
		mvarInsertSQL = mvarInsertSQL & "'" & oLib.CR_fCheckTexto(mgttInscrTom) & "',"
		mvarInsertSQL = mvarInsertSQL & "'" & oLib.CR_fCheckTexto(mgttInscrColab) & "',"

		' A DtAdmissao of "" or only spaces becomes SQL NULL. Any other value is formatted by
		' oLib.CR_FormatDataEdit according to TipoBanco, and its result is added without
		' surrounding quotes.
		If Trim(mgttDtAdmissao) = "" Then
			mvarInsertSQL = mvarInsertSQL & "NULL,"
		Else
			mvarInsertSQL = mvarInsertSQL & oLib.CR_FormatDataEdit(mgttDtAdmissao, mvarTipoBanco, "") & ","
		End If

		mvarInsertSQL = mvarInsertSQL & CStr(mgttCodGrps) & ","
		mvarInsertSQL = mvarInsertSQL & "'" & oLib.CR_fCheckTexto(mgttReserva) & "')"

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
			MsgBox6("oRemagTrab:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: CalcNroRegs")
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
	''' Copies the current row into the eleven fields, turning a database Null into 0 for numbers
	''' and "" for text. CShort and CInt raise on out-of-range values: a grtTpInscrTom of 70000
	''' exceeds the Short maximum 32767, so the method ends with Retorno 2. In that case the five
	''' fields before it have already been overwritten.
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

		If IsNull6(mvarDset.Fields("grtCodEmpresa").Value) Then
			mgttCodEmpresa = ""
		Else
			mgttCodEmpresa = CStr(mvarDset.Fields("grtCodEmpresa").Value)
		End If

		If IsNull6(mvarDset.Fields("grtCodPessoa").Value) Then
			mgttCodPessoa = 0
		Else
			mgttCodPessoa = CInt(mvarDset.Fields("grtCodPessoa").Value)
		End If

		If IsNull6(mvarDset.Fields("grtTpInscrEmpr").Value) Then
			mgttTpInscrEmpr = 0
		Else
			mgttTpInscrEmpr = CShort(mvarDset.Fields("grtTpInscrEmpr").Value)
		End If

		If IsNull6(mvarDset.Fields("grtNroFilial").Value) Then
			mgttNroFilial = 0
		Else
			mgttNroFilial = CShort(mvarDset.Fields("grtNroFilial").Value)
		End If

		If IsNull6(mvarDset.Fields("grtInscrEmpr").Value) Then
			mgttInscrEmpr = ""
		Else
			mgttInscrEmpr = CStr(mvarDset.Fields("grtInscrEmpr").Value)
		End If

		If IsNull6(mvarDset.Fields("grtTpInscrTom").Value) Then
			mgttTpInscrTom = 0
		Else
			mgttTpInscrTom = CShort(mvarDset.Fields("grtTpInscrTom").Value)
		End If

		If IsNull6(mvarDset.Fields("grtInscrTom").Value) Then
			mgttInscrTom = ""
		Else
			mgttInscrTom = CStr(mvarDset.Fields("grtInscrTom").Value)
		End If

		If IsNull6(mvarDset.Fields("grtInscrColab").Value) Then
			mgttInscrColab = ""
		Else
			mgttInscrColab = CStr(mvarDset.Fields("grtInscrColab").Value)
		End If

		' A Null date loads as "", the same value Salva turns into NULL, so reinserting an
		' unchanged row keeps the date Null.
		If IsNull6(mvarDset.Fields("grtDtAdmissao").Value) Then
			mgttDtAdmissao = ""
		Else
			mgttDtAdmissao = CStr(mvarDset.Fields("grtDtAdmissao").Value)
		End If

		If IsNull6(mvarDset.Fields("grtCodGrps").Value) Then
			mgttCodGrps = 0
		Else
			mgttCodGrps = CShort(mvarDset.Fields("grtCodGrps").Value)
		End If

		If IsNull6(mvarDset.Fields("grtReserva").Value) Then
			mgttReserva = ""
		Else
			mgttReserva = CStr(mvarDset.Fields("grtReserva").Value)
		End If

		' Success is reported only once every column has been copied.
		mvarRetorno = 0

		Exit Sub

Erro_sMoveDados:
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		mvarRetorno = 2

	End Sub
	''' <summary>
	''' With pModo 0, it deletes every row whose grtCodEmpresa equals CodEmpresa, whatever CodPessoa
	''' holds. Any other value, for example 1, sends DELETE FROM HOMOLOG_TRAB with no WHERE clause
	''' and removes all rows of the table.
	''' </summary>
	Public Sub Exclui(ByVal pModo As Short)
		Dim mvarDeleteSQL As String
		mvarDeleteSQL = ""

		On Error GoTo Erro_Exclui

		''= Seleção do Conjunto de Dados ================================
		mvarDeleteSQL = "DELETE FROM HOMOLOG_TRAB"
		If pModo = 0 Then
			mvarDeleteSQL = mvarDeleteSQL & " WHERE grtCodEmpresa ='" & Replace(mgttCodEmpresa, "'", "''") & "'"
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
