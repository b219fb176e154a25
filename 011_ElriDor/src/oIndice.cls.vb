' Reads and writes index definitions of one table, kept in DCN_INDICE, and their columns, kept in
' DCN_CMPINDICE, over an ADO connection given through BD. Callers set TabNome, call MontaSet to
' open the index rows and LeProximo to walk them, while sMoveDados copies each row into the
' properties and Retorno reports 0 for a row, 1 for none left and 2 for failure. The columns of
' one index follow a parallel cursor opened by CixBuscaCampos and advanced by LeProxCampoIdx, with
' CixRetorno carrying the same codes. Salva writes the row named by TabNome and Nome, and Dispose
' closes both cursors.
Option Strict Off
Option Explicit On

Imports ADODB
Friend Class oIndice
	Implements IDisposable
	
	''' <summary>
	''' Connection set through BD; MontaSet reports Retorno 2 when it is missing, while the other
	''' queries assume it is set.
	''' </summary>
	Private mvarCn As ADODB.Connection
	Private mvarDset As Recordset
	Private mvarCIdx As Recordset
	Private mvarTipoBanco As Short
	''' <summary>
	''' Result of the last index call: 0 row loaded or saved, 1 no row, 2 error; Salva also gives 15
	''' and 45.
	''' </summary>
	Private mvarRetorno As Short
	Private mvarRetCmpIdx As Short
	Private mvarTotalSet As Boolean
	
	'Propriedades do Indice
	Private midxTabNome As String
	Private midxNome As String
	Private midxUnico As Short
	Private midxPrimario As Short
	Private midxObserv As String
	Private mcixNomeCampo As String
	
	Public Property TabNome() As String
		Get
			
			TabNome = midxTabNome
			
		End Get
		Set(ByVal Value As String)
			
			midxTabNome = Value
			
		End Set
	End Property
	
	Public Property Nome() As String
		Get
			
			Nome = midxNome
			
		End Get
		Set(ByVal Value As String)
			
			midxNome = Value
			
		End Set
	End Property
	
	Public Property Unico() As Short
		Get
			
			Unico = midxUnico
			
		End Get
		Set(ByVal Value As Short)
			
			midxUnico = Value
			
		End Set
	End Property
	
	Public Property Primario() As Short
		Get
			
			Primario = midxPrimario
			
		End Get
		Set(ByVal Value As Short)
			
			midxPrimario = Value
		End Set
	End Property
	
	Public Property Observ() As String
		Get
			
			Observ = midxObserv
			
		End Get
		Set(ByVal Value As String)
			
			midxObserv = Value
			
		End Set
	End Property
	
	Public Property CixNomeCampo() As String
		Get
			
			CixNomeCampo = mcixNomeCampo
			
		End Get
		Set(ByVal Value As String)
			
			mcixNomeCampo = Value
			
		End Set
	End Property
	
	Public WriteOnly Property BD() As ADODB.Connection
		Set(ByVal Value As ADODB.Connection)
			
			mvarCn = Value
			mvarTotalSet = True
			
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
	
	Public ReadOnly Property CixRetorno() As Short
		Get
			
			CixRetorno = mvarRetCmpIdx
			
		End Get
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			
			mvarTotalSet = Value
			
		End Set
	End Property
	
	Public Sub FechaSet()
		
		If mvarDset Is Nothing = False Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
	End Sub
	
	Public Sub CixFechaSet()
		
		If mvarCIdx Is Nothing = False Then
			mvarCIdx.Close()
			mvarCIdx = Nothing
		End If
		
	End Sub
	
	''' <summary>
	''' pModo 0 lists every index of the table by name; any other value keeps only rows with a
	''' nonzero idxPrimario, in no set order. For table CLIENTE and pModo 1 the query is SELECT *
	''' FROM DCN_INDICE WHERE idxTabNome ='CLIENTE' AND idxPrimario &lt;&gt; 0.
	''' </summary>
	Public Sub MontaSet(ByVal pModo As Short)
		
		Dim mvarsql As String
		
		mvarsql = ""
		
		' Checked before the error handler is armed, so a missing connection gets its own message
		' and Retorno 2.
		If mvarCn Is Nothing Then
			MsgBox("oIndice:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		On Error GoTo RotErro
		
		If mvarDset Is Nothing = False Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
		mvarsql = "SELECT * FROM DCN_INDICE"
		' Quotes are doubled so a name such as O'BRIEN becomes 'O''BRIEN' and cannot end the
		' literal early.
		mvarsql = mvarsql & " WHERE idxTabNome ='" & Replace(midxTabNome, "'", "''") & "'"
		
		If pModo = 0 Then
			mvarsql = mvarsql & " ORDER BY IdxNome ASC"
		Else
			mvarsql = mvarsql & " AND idxPrimario <> 0"
		End If
		
		
		mvarDset = mvarCn.Execute(mvarsql)
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		Else
			' The first row is loaded here, so after Retorno 0 the properties already hold row one
			' and LeProximo moves on to row two.
			sMoveDados()
		End If
		
		Exit Sub
		
RotErro: 
		MsgBox("(" & Err.Number & ")- " & Err.Description, MsgBoxStyle.Critical, "Método: MontaSet")
		mvarRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Uses the table in TabNome and the index in pIdxNome; rows come by cixPosicao, so the key's
	''' first column is read first and loaded into CixNomeCampo.
	''' </summary>
	Public Sub CixBuscaCampos(ByVal pIdxNome As String)
		
		Dim mvarsql As String
		
		On Error GoTo RotErro
		
		If mvarCIdx Is Nothing = False Then
			mvarCIdx.Close()
			mvarCIdx = Nothing
		End If
		
		mvarsql = "SELECT * FROM DCN_CMPINDICE "
		mvarsql = mvarsql & " WHERE cixTabNome ='" & Replace(midxTabNome, "'", "''") & "'"
		mvarsql = mvarsql & " AND cixIdxNome ='" & Replace(pIdxNome, "'", "''") & "'"
		mvarsql = mvarsql & " ORDER BY cixPosicao ASC"
		
		mvarCIdx = mvarCn.Execute(mvarsql)
		
		If mvarCIdx.EOF Then
			mvarRetCmpIdx = 1
			Exit Sub
		Else
			sMoveDadosCampos()
		End If
		
		Exit Sub
		
RotErro: 
		MsgBox("(" & Err.Number & ")- " & Err.Description, MsgBoxStyle.Critical, "Método: BuscaCampos")
		mvarRetCmpIdx = 2
		
	End Sub
	
	''' <summary>
	''' Appends one list entry per column of the index in key order, prefixed + when cixOrdClassif
	''' is 0 and - otherwise, so a column NOME with a nonzero order flag shows as -NOME. It opens
	''' its own recordset and leaves the column cursor untouched.
	''' </summary>
	Public Sub CarregaCampos(ByVal pIdxNome As String, ByRef pList As VBLibrary.VB6ListBox)
		
		Dim mvasql As String
		Dim Rst As Recordset
		
		On Error GoTo RotErro
		
		mvasql = "SELECT * FROM DCN_CMPINDICE "
		mvasql = mvasql & " WHERE cixTabNome ='" & Replace(midxTabNome, "'", "''") & "'"
		mvasql = mvasql & " AND cixIdxNome ='" & Replace(pIdxNome, "'", "''") & "'"
		mvasql = mvasql & " ORDER BY cixPosicao ASC"
		
		Rst = mvarCn.Execute(mvasql)
		
		Do While Rst.EOF = False
			pList.AddItem(If(Rst.Fields("cixOrdClassif").Value = 0, "+", "-") & Trim((Rst.Fields("CixNomeCampo").Value)), -1)
			Rst.MoveNext()
		Loop 
		
' Reached both after the loop and through Resume after an error, so the recordset is closed on
' either path.
L1: 
		If Rst Is Nothing = False Then Rst.Close()
		Rst = Nothing
		
		Exit Sub
		
RotErro: 
		MsgBox("(" & Err.Number & ")- " & Err.Description, MsgBoxStyle.Critical, "Mostra Campos do Índice")
		Resume L1
		
	End Sub
	
	''' <summary>
	''' pModo 1 inserts a new index row and any other value updates an existing one, keyed by
	''' TabNome and Nome. The lookup decides first: inserting an existing row gives Retorno 15 and
	''' updating a missing row gives 45, both without writing; success gives 0 and an error 2.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		Dim mvarsql As String
		Dim Rst As Recordset
		Dim lTipo As Short
		
		mvarsql = ""
		
		On Error GoTo RotErro
		
		mvarsql = "SELECT * FROM DCN_INDICE"
		mvarsql = mvarsql & " WHERE idxTabNome ='" & Replace(midxTabNome, "'", "''") & "'"
		mvarsql = mvarsql & " AND idxNome='" & Replace(midxNome, "'", "''") & "'"
		
		Rst = mvarCn.Execute(mvarsql)
		
		If Rst.EOF Then
			If pModo = 1 Then
				lTipo = 1
			Else
				mvarRetorno = 45
				GoTo L0
			End If
		Else
			If pModo = 1 Then
				mvarRetorno = 15
				GoTo L0
			Else
				lTipo = 0
			End If
		End If
		
		If lTipo = 1 Then
			mvarsql = "INSERT INTO DCN_INDICE("
			mvarsql = mvarsql & "idxTabNome,"
			mvarsql = mvarsql & "idxNome,"
			mvarsql = mvarsql & "idxUnico,"
			mvarsql = mvarsql & "idxPrimario,"
			mvarsql = mvarsql & "idxObserv)"
			mvarsql = mvarsql & " VALUES ("
			mvarsql = mvarsql & "'" & oLib.CR_fCheckTexto(midxTabNome) & "',"
			mvarsql = mvarsql & "'" & oLib.CR_fCheckTexto(midxNome) & "',"
			mvarsql = mvarsql & midxUnico & ","
			mvarsql = mvarsql & midxPrimario & ","
			mvarsql = mvarsql & "'" & oLib.CR_fCheckTexto(midxObserv) & "')"
		Else
			mvarsql = "UPDATE DCN_INDICE SET "
			mvarsql = mvarsql & "idxUnico = " & midxUnico & ","
			mvarsql = mvarsql & "idxPrimario ='" & midxPrimario & "',"
			mvarsql = mvarsql & "idxObserv='" & oLib.CR_fCheckTexto(midxObserv) & "'"
			mvarsql = mvarsql & " WHERE idxTabNome ='" & Replace(midxTabNome, "'", "''") & "'"
			mvarsql = mvarsql & " AND idxNome='" & Replace(midxNome, "'", "''") & "'"
		End If
		
		mvarCn.Execute(mvarsql)
		
		mvarRetorno = 0
' Early exits, success and errors all come here, so the lookup recordset is closed every time.
L0: 
		If Rst Is Nothing = False Then Rst.Close()
		Rst = Nothing
		
		Exit Sub
		
RotErro: 
		MsgBox("(" & Err.Number & ")- " & Err.Description, MsgBoxStyle.Critical, "Método: Salva")
		mvarRetorno = 2
		Resume L0
		
	End Sub
	
	''' <summary>
	''' Copies the column name of the current row, turning a null into an empty string.
	''' </summary>
	Private Sub sMoveDadosCampos()
		
		On Error GoTo RotErro
		
		If mvarCIdx Is Nothing Then
			mvarRetCmpIdx = 1
			Exit Sub
		End If
		
		If mvarCIdx.EOF Then
			mvarRetCmpIdx = 1
			Exit Sub
		End If
		
		If IsDBNull(mvarCIdx.Fields("CixNomeCampo").Value) Then
			mcixNomeCampo = ""
		Else
			mcixNomeCampo = mvarCIdx.Fields("CixNomeCampo").Value
		End If
		
		mvarRetCmpIdx = 0
		Exit Sub
		
RotErro: 
		MsgBox("(" & Err.Number & ")- " & Err.Description, MsgBoxStyle.Critical, "Método: MoveDados")
		mvarRetCmpIdx = 2
		
	End Sub
	
	''' <summary>
	''' Copies the current index row into the properties, turning null names into empty strings and
	''' null flags into 0.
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
		
		If IsDBNull(mvarDset.Fields("idxTabNome").Value) Then
			midxTabNome = ""
		Else
			midxTabNome = mvarDset.Fields("idxTabNome").Value
		End If
		
		If IsDBNull(mvarDset.Fields("IdxNome").Value) Then
			midxNome = ""
		Else
			midxNome = mvarDset.Fields("IdxNome").Value
		End If
		
		If IsDBNull(mvarDset.Fields("idxUnico").Value) Then
			midxUnico = 0
		Else
			midxUnico = mvarDset.Fields("idxUnico").Value
		End If
		
		If IsDBNull(mvarDset.Fields("idxPrimario").Value) Then
			midxPrimario = 0
		Else
			midxPrimario = mvarDset.Fields("idxPrimario").Value
		End If
		
		midxObserv = "" & mvarDset.Fields("idxObserv").Value
		
		mvarRetorno = 0
		Exit Sub
		
RotErro: 
		MsgBox("(" & Err.Number & ")- " & Err.Description, MsgBoxStyle.Critical, "Método: MoveDados")
		mvarRetorno = 2
		
	End Sub
	
	Public Sub Exclui()
		
		On Error GoTo RotErro
		
		mvarRetorno = 0
		Exit Sub
		
RotErro: 
		MsgBox("(" & Err.Number & ")- " & Err.Description, MsgBoxStyle.Critical, "Método: Exclui")
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Advances the column cursor and loads its next column name; CixRetorno is 1 at the end or
	''' when no column cursor is open.
	''' </summary>
	Public Sub LeProxCampoIdx()
		On Error Resume Next
		If mvarCIdx Is Nothing Then
			mvarRetCmpIdx = 1
			Exit Sub
		End If
		
		mvarCIdx.MoveNext()
		
		If mvarCIdx.EOF Then
			mvarRetCmpIdx = 1
		Else
			sMoveDadosCampos()
		End If
		
	End Sub
	
	''' <summary>
	''' Gives Retorno 1 at the end or when MontaSet has not opened a set, and 2 when the read fails.
	''' </summary>
	Public Sub LeProximo()
		On Error GoTo RotErro
		'Verifica se há dados
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		' MoveNext comes first because MontaSet or the previous call has already loaded the
		' current row.
		mvarDset.MoveNext()
		
		If mvarDset.EOF Then
			mvarRetorno = 1
		Else
			sMoveDados()
		End If
		
		Exit Sub
		
RotErro: 
		MsgBox("(" & Err.Number & ")- " & Err.Description, MsgBoxStyle.Critical, "Método: LeProximo")
		mvarRetorno = 2
		
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	''' <summary>
	''' Errors are ignored so one failed Close does not stop the other cursor from being released.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		If mvarDset Is Nothing = False Then mvarDset.Close()
		mvarDset = Nothing
		
		If mvarCIdx Is Nothing = False Then mvarCIdx.Close()
		mvarCIdx = Nothing
		
	End Sub
	
	''' <summary>
	''' Text fields start empty and the cursors unset, so reads before MontaSet or CixBuscaCampos
	''' report 1.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mvarCn = Nothing
		mvarDset = Nothing
		mvarCIdx = Nothing
		midxTabNome = ""
		midxNome = ""
		midxObserv = ""
		mcixNomeCampo = ""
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
