' Reads and appends PARAMETRO_INSTALACAO rows over a caller-supplied ADO connection. Abre first
' counts the rows through fgetNroRegs, then opens them ordered by sequence number and loads the
' first into NroParam, NomeParam and Conteudo; LeProximo steps through the rest. Both queries
' share the one recordset field, and each closes the previous result before running.
Option Strict Off
Option Explicit On
Imports CRLibDicion

Friend Class oParInic
	Implements IDisposable
	'** Membros privados
	Private mvarCn As ADODB.Connection
	Private mvarDset As ADODB.Recordset
	Private mvarNroRegistros As Short
	Private mvarParNroSeq As Short
	Private mvarNomeParam As String = ""
	Private mvarParConteudo As String = ""
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short

	Public WriteOnly Property Conexao() As ADODB.Connection
		Set(ByVal Value As ADODB.Connection)
			mvarCn = Value
		End Set
	End Property
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	Public Property NomeParam() As String
		Get
			NomeParam = mvarNomeParam
		End Get
		Set(ByVal Value As String)
			mvarNomeParam = Value
		End Set
	End Property

	Public Property NroParam() As Short
		Get
			NroParam = mvarParNroSeq
		End Get
		Set(ByVal Value As Short)
			mvarParNroSeq = Value
		End Set
	End Property

	Public Property Conteudo() As String
		Get
			Conteudo = mvarParConteudo
		End Get
		Set(ByVal Value As String)
			mvarParConteudo = Value
		End Set
	End Property
	Public Property NroRegistros() As Short
		Get
			NroRegistros = mvarNroRegistros
		End Get
		Set(ByVal Value As Short)
			mvarNroRegistros = Value
		End Set
	End Property

	''' <summary>
	''' Appends one row from NroParam, NomeParam and Conteudo; it only inserts and never updates an
	''' existing row.
	''' </summary>
	Public Sub Salva()
		Dim mSQL As String


		mSQL = ""
		On Error GoTo Err_Salva
		mSQL = "INSERT INTO PARAMETRO_INSTALACAO"
		mSQL = mSQL & "(parInsNroSequencial,parInsNomeParametro,parInsConteudoParam)"
		mSQL = mSQL & "VALUES("
		mSQL = mSQL & mvarParNroSeq & ","

		mSQL = mSQL & "'" & Replace(mvarNomeParam, "'", "''") & "',"
		mSQL = mSQL & "'" & Replace(mvarParConteudo, "'", "''") & "')"

		mvarCn.Execute(mSQL, System.Reflection.Missing.Value, -1)
		mvarRetorno = 0
		Exit Sub

Err_Salva:
		CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
		mvarRetorno = 2


	End Sub
	Public Sub Abre()
		Dim mSQL As String

		mSQL = ""
		On Error GoTo Err_Setdb

		' The Long count goes into a Short, so a count above 32767 raises an error that sends Abre
		' to Err_Setdb with Retorno 2; a failed count comes back as 0 and is reported as 1, no
		' rows.
		mvarNroRegistros = fgetNroRegs
		If mvarNroRegistros = 0 Then
			mvarRetorno = 1
			Exit Sub
		End If

		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If


		mSQL = "SELECT * FROM PARAMETRO_INSTALACAO" & " ORDER BY parInsNroSequencial"
		mvarDset = mvarCn.Execute(mSQL, System.Reflection.Missing.Value, ADODB.CommandTypeEnum.adCmdText)
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		mvarParNroSeq = mvarDset.Fields("parInsNroSequencial").Value
		mvarNomeParam = mvarDset.Fields("parInsNomeParametro").Value
		' Only the content is trimmed of leading and trailing spaces; the sequence and name are
		' taken as stored.
		mvarParConteudo = Trim(mvarDset.Fields("parInsConteudoParam").Value)
		mvarRetorno = 0
		Exit Sub
' Errors here set Retorno to 2 without being passed to CR_TrataErros.
Err_Setdb:
		mvarRetorno = 2


	End Sub
	''' <summary>
	''' Returns the row count from a COUNT query, or 0 on an empty result or any error.
	''' </summary>
	Private Function fgetNroRegs() As Long
		Dim mSQL As String
		mSQL = ""
		On Error GoTo Err_fgetNroRegs
		mSQL = "SELECT Count(parInsNroSequencial) as c FROM PARAMETRO_INSTALACAO "

		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If

		mvarDset = mvarCn.Execute(mSQL, System.Reflection.Missing.Value, ADODB.CommandTypeEnum.adCmdText)

		If mvarDset.EOF Then
			fgetNroRegs = 0
		Else
			fgetNroRegs = mvarDset.Fields("c").Value
		End If
		Exit Function
Err_fgetNroRegs:
		fgetNroRegs = 0

	End Function
	''' <summary>
	''' Has no Nothing check, so calling it before Abre raises an error and ends with Retorno -1,
	''' the value this method gives for any error; 1 means the rows are used up.
	''' </summary>
	Public Sub LeProximo()

		On Error GoTo Err_LeProximo

		mvarDset.MoveNext()

		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If

		mvarParNroSeq = mvarDset.Fields("parInsNroSequencial").Value
		mvarNomeParam = mvarDset.Fields("parInsNomeParametro").Value
		mvarParConteudo = Trim(mvarDset.Fields("parInsConteudoParam").Value)
		mvarRetorno = 0


		Exit Sub

Err_LeProximo:
		mvarRetorno = -1

	End Sub


	''' <summary>
	''' Closes the recordset but leaves the connection open for its owner.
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
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
