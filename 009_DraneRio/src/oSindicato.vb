' Wraps the SINDICATO table behind properties. MontaSet runs a SELECT on the connection given
' through BD and copies the current row into the private fields via sMoveDados. LeProximo advances
' that recordset and copies again, Salva inserts or updates from the fields, and Exclui deletes by
' code. Errors are caught, passed to CR77Lib.oErr.CR_TrataErros and reported through Retorno: 0
' success, 1 no row or end of data, 2 error, plus 15 and 45 from Salva. BD must be set first, and
' TpAcesso, CodSindicato and Habilitado must be set before MontaSet, since they shape its query.
Option Strict Off
Option Explicit On
Imports ADODB
Friend Class oSindicato
	Implements IDisposable
	
	'--------------------------------------------------------------------------------
	' VB Wrapper para tabela:  SINDICATO
	
	'--------------------------------------------------------------------------------
	
	
	
	Private mvarCn As Connection = Nothing 'local copy
	''' <summary>
	''' Recordset opened by the latest MontaSet and walked by LeProximo; it stays open between calls
	''' and is closed by the next MontaSet, Dispose or finalization.
	''' </summary>
	Private mvarDset As ADODB.Recordset = Nothing 'local copy
	''' <summary>
	''' Status of the last MontaSet, LeProximo, Salva or Exclui call; callers must read it, because
	''' failures are not raised to them.
	''' </summary>
	Private mvarRetorno As Short 'local copy
	''' <summary>
	''' Only used to pass to CR_FormatDataEdit when Salva writes DataDissidio.
	''' </summary>
	Private mvarTipoBanco As Short 'local copy
	''' <summary>
	''' 1 makes MontaSet fetch just the row matching CodSindicato; any other value fetches all rows
	''' ordered by code.
	''' </summary>
	Private mvarTpAcesso As Short 'local copy
	
	'------------------------------------------------------
	' Variaveis da tabela
	
	Private msinCodSindicato As String = ""
	Private msinNomeSindicato As String = ""
	''' <summary>
	''' Holds a date read from the table, or "" when the column was null; Salva writes NULL for an
	''' empty value.
	''' </summary>
	Private msinDataDissidio As Object
	Private msinMesContribSind As Short
	Private msinEndRua As String = ""
	Private msinEndNumero As String = ""
	Private msinEndComplem As String = ""
	Private msinEndBairro As String = ""
	Private msinEndCidade As String = ""
	Private msinEndEstado As String = ""
	Private msinEndCEP As String = ""
	Private msinTelefone As String = ""
	Private msinRamal As String = ""
	Private msinFax As String = ""
	Private msinDirigenteSindical As String = ""
	Private msinReserva As String = ""
	Private msinCGCCompleto As String = ""
	Private msinEstabilLicMater As Short
	''' <summary>
	''' Serves two roles: before MontaSet a value of 1 adds the null-or-0 filter, and after a row is
	''' loaded it holds that row's sinHabilitado (0 when null). A loaded 1 therefore turns the
	''' filter on for the next MontaSet. Salva never writes this column.
	''' </summary>
	Private msinHabilitado As Short
	
	Public Property CGCCompleto() As String
		Get
			CGCCompleto = msinCGCCompleto
		End Get
		Set(ByVal Value As String)
			msinCGCCompleto = Value
		End Set
	End Property
	
	Public Property Habilitado() As Short
		Get
			Habilitado = msinHabilitado
		End Get
		Set(ByVal Value As Short)
			msinHabilitado = Value
		End Set
	End Property
	
	Public Property CodSindicato() As String
		Get
			CodSindicato = msinCodSindicato
		End Get
		Set(ByVal Value As String)
			msinCodSindicato = Value
		End Set
	End Property
	
	
	Public Property NomeSindicato() As String
		Get
			NomeSindicato = msinNomeSindicato
		End Get
		Set(ByVal Value As String)
			msinNomeSindicato = Value
		End Set
	End Property
	
	
	Public Property DataDissidio() As Object
		Get
			DataDissidio = msinDataDissidio
		End Get
		Set(ByVal Value As Object)
			msinDataDissidio = Value
		End Set
	End Property
	
	
	Public Property MesContribSind() As Short
		Get
			MesContribSind = msinMesContribSind
		End Get
		Set(ByVal Value As Short)
			msinMesContribSind = Value
		End Set
	End Property
	
	
	Public Property EstabilLicMater() As Short
		Get
			EstabilLicMater = msinEstabilLicMater
		End Get
		Set(ByVal Value As Short)
			msinEstabilLicMater = Value
		End Set
	End Property
	
	
	Public Property EndRua() As String
		Get
			EndRua = msinEndRua
		End Get
		Set(ByVal Value As String)
			msinEndRua = Value
		End Set
	End Property
	
	
	Public Property EndNumero() As String
		Get
			EndNumero = msinEndNumero
		End Get
		Set(ByVal Value As String)
			msinEndNumero = Value
		End Set
	End Property
	
	
	Public Property EndComplem() As String
		Get
			EndComplem = msinEndComplem
		End Get
		Set(ByVal Value As String)
			msinEndComplem = Value
		End Set
	End Property
	
	
	Public Property EndBairro() As String
		Get
			EndBairro = msinEndBairro
		End Get
		Set(ByVal Value As String)
			msinEndBairro = Value
		End Set
	End Property
	
	
	Public Property EndCidade() As String
		Get
			EndCidade = msinEndCidade
		End Get
		Set(ByVal Value As String)
			msinEndCidade = Value
		End Set
	End Property
	
	
	Public Property EndEstado() As String
		Get
			EndEstado = msinEndEstado
		End Get
		Set(ByVal Value As String)
			msinEndEstado = Value
		End Set
	End Property
	
	
	Public Property EndCEP() As String
		Get
			EndCEP = msinEndCEP
		End Get
		Set(ByVal Value As String)
			msinEndCEP = Value
		End Set
	End Property
	
	
	Public Property Telefone() As String
		Get
			Telefone = msinTelefone
		End Get
		Set(ByVal Value As String)
			msinTelefone = Value
		End Set
	End Property
	
	
	Public Property Ramal() As String
		Get
			Ramal = msinRamal
		End Get
		Set(ByVal Value As String)
			msinRamal = Value
		End Set
	End Property
	
	
	Public Property Fax() As String
		Get
			Fax = msinFax
		End Get
		Set(ByVal Value As String)
			msinFax = Value
		End Set
	End Property
	
	Public Property DirigenteSindical() As String
		Get
			DirigenteSindical = msinDirigenteSindical
		End Get
		Set(ByVal Value As String)
			msinDirigenteSindical = Value
		End Set
	End Property
	
	Public Property Reserva() As String
		Get
			Reserva = msinReserva
		End Get
		Set(ByVal Value As String)
			msinReserva = Value
		End Set
	End Property
	
	''' <summary>
	''' The class never closes this connection; the caller keeps ownership of it.
	''' </summary>
	Public Property BD() As Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As Connection)
			'used when assigning an Object to the property, on the left side of a Set statement.
			'Syntax: Set x.BD = obj
			mvarCn = Value
		End Set
	End Property
	
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property TpAcesso() As Short
		Set(ByVal Value As Short)
			mvarTpAcesso = Value
		End Set
	End Property
	
	''' <summary>
	''' Rebuilds the query from TpAcesso, CodSindicato and Habilitado, opens it and loads the first
	''' row. With no row, Retorno becomes 1 and the fields keep their earlier values.
	''' </summary>
	Public Sub MontaSet()
		
		Dim sSql As String
		
		sSql = ""
		
		' This is the only method that checks for a missing connection; it shows a message box and
		' reports 2.
		If mvarCn Is Nothing Then
			VBLibrary.VB6Methods.MsgBox6("oSindicato:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		On Error GoTo TrataErro
		
		' Closes the previous result before opening a new one, so at most one recordset is held.
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
		sSql = "SELECT * FROM SINDICATO"
		
		'Filtra código
		If mvarTpAcesso = 1 Then
			' Doubling single quotes keeps the code inside the literal, e.g. O'X becomes 'O''X'.
			sSql = sSql & " WHERE sinCodSindicato = '" & Replace(msinCodSindicato, "'", "''") & "'"
			If msinHabilitado = 1 Then
				sSql = sSql & " AND (sinHabilitado Is Null or sinHabilitado = 0)"
			End If
		Else
			If msinHabilitado = 1 Then
				sSql = sSql & " WHERE (sinHabilitado Is Null or sinHabilitado = 0)"
			End If
			' Ordering is added only in list mode, so LeProximo returns rows in code order.
			sSql = sSql & " ORDER BY sinCodSindicato"
		End If
		
		mvarDset = mvarCn.Execute(sSql, , 0)
		
		If mvarDset.EOF Then
			mvarRetorno = 1
		Else
			' Sets Retorno to 0, or to 2 if copying a column fails.
			sMoveDados()
		End If
		
		Exit Sub
		
TrataErro: 
		
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' pModo 1 means insert and any other value means update. The row is looked up by code first:
	''' an insert on an existing code gives 15, and an update on a missing code gives 45, both
	''' without writing.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		Dim sSql As String
		Dim NovoCod As Short
		Dim auxRs As ADODB.Recordset
		
		sSql = ""
		
		On Error GoTo TrataErro
		
		sSql = "SELECT * FROM SINDICATO"
		sSql = sSql & " WHERE "
		sSql = sSql & " sinCodSindicato ='" & Replace(msinCodSindicato, "'", "''") & "'"
		
		auxRs = mvarCn.Execute(sSql, , 0)
		
		If auxRs.EOF = True Then
			If pModo <> 1 Then
				mvarRetorno = 45
				GoTo Sai_Rotina
			End If
			' NovoCod 1 selects the INSERT branch and 0 the UPDATE branch.
			NovoCod = 1
		Else
			If pModo = 1 Then
				mvarRetorno = 15
				GoTo Sai_Rotina
			End If
			NovoCod = 0
		End If
		
		If NovoCod = 1 Then
			
			' Incluir
			sSql = "INSERT INTO SINDICATO("
			sSql = sSql & " sinCodSindicato,"
			sSql = sSql & " sinNomeSindicato,"
			sSql = sSql & " sinDataDissidio,"
			sSql = sSql & " sinMesContribSind,"
			sSql = sSql & " sinEndRua,"
			sSql = sSql & " sinEndNumero,"
			sSql = sSql & " sinEndComplem,"
			sSql = sSql & " sinEndBairro,"
			sSql = sSql & " sinEndCidade,"
			sSql = sSql & " sinEndEstado,"
			sSql = sSql & " sinEndCEP,"
			sSql = sSql & " sinTelefone,"
			sSql = sSql & " sinRamal,"
			sSql = sSql & " sinFax,"
			sSql = sSql & " sinDirigenteSindical,"
			sSql = sSql & "sinReserva,"
			sSql = sSql & "sinCGCCompleto,"
			sSql = sSql & " sinEstabilLicMater)"
			
			sSql = sSql & " VALUES ("
			
			sSql = sSql & "'" & Replace(msinCodSindicato, "'", "''") & "',"
			
			' Free-text columns pass through CR_fCheckTexto, while code-like columns such as
			' number, state, CEP and extension get the inline quote doubling.
			sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msinNomeSindicato) & "',"
			
			' An empty or blank date becomes NULL. Otherwise CR_FormatDataEdit builds the literal
			' for the database type, and it is inserted without added quotes.
			If Trim(msinDataDissidio) = "" Then
				sSql = sSql & "NULL,"
			Else
				sSql = sSql & "" & CR77Lib.oLib.CR_FormatDataEdit(msinDataDissidio, mvarTipoBanco, "") & ","
			End If
			
			' Numeric columns go in unquoted, e.g. MesContribSind 3 gives 3.
			sSql = sSql & "" & CStr(msinMesContribSind) & ","
			
			sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msinEndRua) & "',"
			
			sSql = sSql & "'" & Replace(msinEndNumero, "'", "''") & "',"
			
			sSql = sSql & "'" & Replace(msinEndComplem, "'", "''") & "',"
			
			sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msinEndBairro) & "',"
			
			sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msinEndCidade) & "',"
			
			sSql = sSql & "'" & Replace(msinEndEstado, "'", "''") & "',"
			
			sSql = sSql & "'" & Replace(msinEndCEP, "'", "''") & "',"
			
			sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msinTelefone) & "',"
			
			sSql = sSql & "'" & Replace(msinRamal, "'", "''") & "',"
			
			sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msinFax) & "',"
			
			sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msinDirigenteSindical) & "',"
			
			sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msinReserva) & "',"
			
			sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(msinCGCCompleto) & "',"
			
			sSql = sSql & "" & CStr(msinEstabilLicMater) & ")"
			
		Else
			'Alterar
			
			sSql = "UPDATE SINDICATO SET "
			
			sSql = sSql & "sinNomeSindicato ='" & CR77Lib.oLib.CR_fCheckTexto(msinNomeSindicato) & "',"
			
			' The update path tests IsDate6 instead of blankness, so here any value that is not a
			' date is written as NULL, whereas the insert path passes any non-blank value to
			' CR_FormatDataEdit.
			If Not VBLibrary.VB6Methods.IsDate6(msinDataDissidio) Then
				sSql = sSql & "sinDataDissidio = NULL,"
			Else
				sSql = sSql & "sinDataDissidio = " & CR77Lib.oLib.CR_FormatDataEdit(msinDataDissidio, mvarTipoBanco, "") & ","
			End If
			
			sSql = sSql & "sinMesContribSind = " & CStr(msinMesContribSind) & ","
			
			sSql = sSql & "sinEndRua ='" & CR77Lib.oLib.CR_fCheckTexto(msinEndRua) & "',"
			
			sSql = sSql & "sinEndNumero ='" & Replace(msinEndNumero, "'", "''") & "',"
			
			sSql = sSql & "sinEndComplem ='" & Replace(msinEndComplem, "'", "''") & "',"
			
			sSql = sSql & "sinEndBairro ='" & CR77Lib.oLib.CR_fCheckTexto(msinEndBairro) & "',"
			
			sSql = sSql & "sinEndCidade ='" & CR77Lib.oLib.CR_fCheckTexto(msinEndCidade) & "',"
			
			sSql = sSql & "sinEndEstado ='" & Replace(msinEndEstado, "'", "''") & "',"
			
			sSql = sSql & "sinEndCEP ='" & Replace(msinEndCEP, "'", "''") & "',"
			
			sSql = sSql & "sinTelefone ='" & CR77Lib.oLib.CR_fCheckTexto(msinTelefone) & "',"
			
			sSql = sSql & "sinRamal ='" & Replace(msinRamal, "'", "''") & "',"
			
			sSql = sSql & "sinFax ='" & CR77Lib.oLib.CR_fCheckTexto(msinFax) & "',"
			
			sSql = sSql & "sinDirigenteSindical ='" & CR77Lib.oLib.CR_fCheckTexto(msinDirigenteSindical) & "',"
			
			sSql = sSql & "sinReserva ='" & CR77Lib.oLib.CR_fCheckTexto(msinReserva) & "',"
			
			sSql = sSql & "sinCGCCompleto ='" & CR77Lib.oLib.CR_fCheckTexto(msinCGCCompleto) & "',"
			
			' The last column has no trailing comma because the WHERE clause follows directly.
			sSql = sSql & "sinEstabilLicMater = " & CStr(msinEstabilLicMater)
			
			sSql = sSql & " WHERE "
			
			sSql = sSql & " sinCodSindicato ='" & Replace(msinCodSindicato, "'", "''") & "'"
			
		End If
		
		' Retorno 0 is reached only if this statement runs without error.
		mvarCn.Execute(sSql)
		
		mvarRetorno = 0
		
' Early returns and the error path both arrive here, so the lookup recordset is always closed.
Sai_Rotina: 
		
		If Not auxRs Is Nothing Then
			auxRs.Close()
		End If
		auxRs = Nothing
		
		Exit Sub
		
TrataErro: 
		
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
		
		mvarRetorno = 2
		
		' Resume clears the error state and runs the cleanup before leaving.
		Resume Sai_Rotina
		
	End Sub
	
	''' <summary>
	''' Copies the current row into the fields; null columns become "" or 0. Name, street, district
	''' and city are trimmed, and the other text columns are kept as stored.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo TrataErro
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mvarDset.Fields("sinCodSindicato").Value) Then
			msinCodSindicato = ""
		Else
			msinCodSindicato = mvarDset.Fields("sinCodSindicato").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinNomeSindicato").Value) Then
			msinNomeSindicato = ""
		Else
			msinNomeSindicato = Trim(mvarDset.Fields("sinNomeSindicato").Value)
		End If
		
		' A null date becomes "", which keeps Salva writing NULL if the record is saved back
		' unchanged.
		If IsDBNull(mvarDset.Fields("sinDataDissidio").Value) Then
			msinDataDissidio = ""
		Else
			msinDataDissidio = mvarDset.Fields("sinDataDissidio").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinMesContribSind").Value) Then
			msinMesContribSind = 0
		Else
			' Assigned through Option Strict Off, so a stored value outside the Short range raises
			' an error and ends in Retorno 2.
			msinMesContribSind = mvarDset.Fields("sinMesContribSind").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinEndRua").Value) Then
			msinEndRua = ""
		Else
			msinEndRua = Trim(mvarDset.Fields("sinEndRua").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("sinEndNumero").Value) Then
			msinEndNumero = ""
		Else
			msinEndNumero = mvarDset.Fields("sinEndNumero").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinEndComplem").Value) Then
			msinEndComplem = ""
		Else
			msinEndComplem = mvarDset.Fields("sinEndComplem").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinEndBairro").Value) Then
			msinEndBairro = ""
		Else
			msinEndBairro = Trim(mvarDset.Fields("sinEndBairro").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("sinEndCidade").Value) Then
			msinEndCidade = ""
		Else
			msinEndCidade = Trim(mvarDset.Fields("sinEndCidade").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("sinEndEstado").Value) Then
			msinEndEstado = ""
		Else
			msinEndEstado = mvarDset.Fields("sinEndEstado").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinEndCEP").Value) Then
			msinEndCEP = ""
		Else
			msinEndCEP = mvarDset.Fields("sinEndCEP").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinTelefone").Value) Then
			msinTelefone = ""
		Else
			msinTelefone = mvarDset.Fields("sinTelefone").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinRamal").Value) Then
			msinRamal = ""
		Else
			msinRamal = mvarDset.Fields("sinRamal").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinFax").Value) Then
			msinFax = ""
		Else
			msinFax = mvarDset.Fields("sinFax").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinDirigenteSindical").Value) Then
			msinDirigenteSindical = ""
		Else
			msinDirigenteSindical = mvarDset.Fields("sinDirigenteSindical").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinReserva").Value) Then
			msinReserva = ""
		Else
			msinReserva = mvarDset.Fields("sinReserva").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinCGCCompleto").Value) Then
			msinCGCCompleto = ""
		Else
			msinCGCCompleto = mvarDset.Fields("sinCGCCompleto").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinEstabilLicMater").Value) Then
			msinEstabilLicMater = 0
		Else
			msinEstabilLicMater = mvarDset.Fields("sinEstabilLicMater").Value
		End If
		
		If IsDBNull(mvarDset.Fields("sinHabilitado").Value) Then
			msinHabilitado = 0
		Else
			msinHabilitado = mvarDset.Fields("sinHabilitado").Value
		End If
		
		mvarRetorno = 0
		
		Exit Sub
		
TrataErro: 
		
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		
		mvarRetorno = 2
		
	End Sub
	
	
	''' <summary>
	''' Deletes by the current CodSindicato; Retorno is 0 even when no row matched.
	''' </summary>
	Public Sub Exclui()
		
		Dim sSql As String
		
		sSql = ""
		
		On Error GoTo TrataErro
		
		sSql = "DELETE FROM SINDICATO"
		
		sSql = sSql & " WHERE sinCodSindicato = '" & Replace(msinCodSindicato, "'", "''") & "'"
		
		mvarCn.Execute(sSql)
		
		mvarRetorno = 0
		
		Exit Sub
		
TrataErro: 
		
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Used after MontaSet in list mode: call it until Retorno is 1. Errors inside this method are
	''' ignored, so a MoveNext past the end still leaves EOF true and reports 1.
	''' </summary>
	Public Sub LeProximo()
		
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
		
		' Loads the new current row and sets Retorno to 0 or 2.
		sMoveDados()
		
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Errors are ignored so that closing an already closed recordset does not raise during
	''' cleanup.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
		End If
		
		mvarDset = Nothing
		
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the same cleanup when the object is collected without Dispose.
	''' </summary>
	Protected Overrides Sub finalize()
		Class_Terminate_VB6()
		MyBase.Finalize()
	End Sub
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		' Skips finalization, since the recordset is already released.
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' Performs the same cleanup whether called with disposing true or false.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
