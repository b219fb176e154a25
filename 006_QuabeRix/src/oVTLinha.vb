' Loads, walks, inserts, updates and deletes rows of the LINHA table through an ADODB connection
' that the caller supplies in BD. The current row's columns are kept in private fields and exposed
' as properties. A loader opens a recordset and copies its first row in, and its matching reader
' advances it: MontaSet pairs with LeProximo, while MontaSetEsp and MontaSetEspNew pair with
' LeProximoEsp, which also read the price columns and track DefPrecoAtual. Results are reported
' through Retorno: 0 for success, 1 for no row or end reached, 2 for a missing connection or an
' error, and Salva adds 15 and 45.
Option Strict Off
Option Explicit On
Friend Class oVTLinha
	Implements IDisposable
	
	''' <summary>
	''' Holds the caller's connection. Dispose closes only mvarDset, so this connection stays open
	''' after the object is released.
	''' </summary>
	Private mvarCn As ADODB.Connection = Nothing 'cópia local
	''' <summary>
	''' The open recordset is the state shared between a loader and the LeProximo calls that follow.
	''' Its cursor position marks the current row, and each loader closes and replaces it.
	''' </summary>
	Private mvarDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Status of the last operation: 0 ok, 1 no row or end of recordset, 2 error or no connection,
	''' 15 insert of an existing code, 45 update of a missing code.
	''' </summary>
	Private mvarRetorno As Short
	
	Private mvarTipoBanco As Short
	''' <summary>
	''' When this is 1, the loaders filter to the single line in mlinCodLinha. Any other value lists
	''' every line of the company.
	''' </summary>
	Private mvarTpAcesso As Short
	
	Private mlinCodLinha As String = ""
	Private mlinDenominacao As String = ""
	Private mlinCodPrestador As String = ""
	Private mlinTipoPassagem As String = ""
	Private mlinCodIndicEconomico As String = ""
	Private mlinReserva As String = ""
	Private mlinHabilitado As Short
	Private mprsRazaoSocial As String = ""
	Private mlprValorPassagem As Double
	''' <summary>
	''' Code of the line most recently copied by the Esp readers. The price join returns one row per
	''' price, so rows carrying this code are skipped rather than reported again.
	''' </summary>
	Private mLinAnt As String = ""
	''' <summary>
	''' Set to 1 by the Esp readers when the line has a price row whose ReservaPreco is non-null and
	''' differs from "1" on its first row, or equals "1" on a later row. It is reset to 0 before
	''' each search.
	''' </summary>
	Private mDefPrecoAtual As Short
	
	
	
	Public Property ValorPassagem() As Double
		Get
			ValorPassagem = mlprValorPassagem
		End Get
		Set(ByVal Value As Double)
			mlprValorPassagem = Value
		End Set
	End Property
	
	Public Property RazaoSocial() As String
		Get
			RazaoSocial = mprsRazaoSocial
		End Get
		Set(ByVal Value As String)
			mprsRazaoSocial = Value
		End Set
	End Property
	
	
	Public Property CodLinha() As String
		Get
			CodLinha = mlinCodLinha
		End Get
		Set(ByVal Value As String)
			mlinCodLinha = Value
		End Set
	End Property
	
	Public ReadOnly Property DefPrecoAtual() As Short
		Get
			DefPrecoAtual = mDefPrecoAtual
		End Get
	End Property
	
	Public Property Denominacao() As String
		Get
			Denominacao = mlinDenominacao
		End Get
		Set(ByVal Value As String)
			mlinDenominacao = Value
		End Set
	End Property
	
	Public Property CodPrestador() As String
		Get
			CodPrestador = mlinCodPrestador
		End Get
		Set(ByVal Value As String)
			mlinCodPrestador = Value
		End Set
	End Property
	
	''' <summary>
	''' The text is assigned to a Short field, so with Option Strict Off it is converted on
	''' assignment, and "1" selects single-line mode.
	''' </summary>
	Public WriteOnly Property TpAcesso() As String
		Set(ByVal Value As String)
			mvarTpAcesso = Value
		End Set
	End Property
	
	Public Property TipoPassagem() As String
		Get
			TipoPassagem = mlinTipoPassagem
		End Get
		Set(ByVal Value As String)
			mlinTipoPassagem = Value
		End Set
	End Property
	
	Public Property Habilitado() As Short
		Get
			Habilitado = mlinHabilitado
		End Get
		Set(ByVal Value As Short)
			mlinHabilitado = Value
		End Set
	End Property
	
	Public Property CodIndicEconomico() As String
		Get
			CodIndicEconomico = mlinCodIndicEconomico
		End Get
		Set(ByVal Value As String)
			mlinCodIndicEconomico = Value
		End Set
	End Property
	
	Public Property Reserva() As String
		Get
			Reserva = mlinReserva
		End Get
		Set(ByVal Value As String)
			mlinReserva = Value
		End Set
	End Property
	
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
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
	
	''' <summary>
	''' Opens LINHA joined to its PRESTADOR_BENEFICIO row for the current company and copies the
	''' first row into the fields. Call LeProximo afterwards to move through the remaining rows.
	''' </summary>
	Public Sub MontaSet()
	Dim sSql As String
		sSql = ""
		
		If mvarCn Is Nothing Then
			VBLibrary.VB6Methods.MsgBox6("oLinha:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		On Error GoTo MontaSetErr
		
		' Closes any recordset left by an earlier load, so only one is held at a time.
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
		sSql = "SELECT * FROM LINHA, PRESTADOR_BENEFICIO "
		sSql = sSql & " WHERE linCodPrestador = prsCodPrestador"
		sSql = sSql & " AND  prsCodEmpresa = '" & fTrataAspas(CR77Lib.P_EmpPrest) & "'"
		If mvarTpAcesso = 1 Then
			sSql = sSql & " AND linCodLinha = '" & fTrataAspas(mlinCodLinha) & "'"
		Else
			sSql = sSql & " ORDER BY linCodLinha ASC"
		End If
		
		' If there are no rows, Retorno becomes 1 and the fields keep the values they had before.
		mvarDset = mvarCn.Execute(sSql)
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		' sMoveDados sets Retorno to 0 on success.
		Call sMoveDados()
		Exit Sub
		
MontaSetErr: 
		
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Works like MontaSetEsp but can also filter by provider and by prsHabilitado. A blank or
	''' all-space pCodPrestador adds no provider filter.
	''' </summary>
	Public Sub MontaSetEspNew(ByVal pCodPrestador As String, Optional ByVal bSomenteAtivos As Boolean = False)
		
		Dim sSql As String
		
		sSql = ""
		
		If mvarCn Is Nothing Then
			VBLibrary.VB6Methods.MsgBox6("oLinha:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSetEsp")
			mvarRetorno = 2
			Exit Sub
		End If
		
		On Error GoTo MontaSetErr
		
		' Clearing mLinAnt makes the first row count as a new line.
		mLinAnt = ""
		mDefPrecoAtual = 0
		
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
		' LINHA_PRECO is left-joined, so a line without prices still returns one row with null
		' price columns. Sorting by price date descending puts each line's newest price first.
		sSql = "SELECT L.*, P.*, LP.lprValorPassagem, LP.lprReserva AS ReservaPreco FROM "
		sSql = sSql & " ((LINHA L  INNER JOIN PRESTADOR_BENEFICIO P"
		sSql = sSql & " ON L.linCodPrestador = P.prsCodPrestador)"
		sSql = sSql & " LEFT JOIN LINHA_PRECO LP"
		sSql = sSql & " ON L.linCodLinha = LP.lprCodLinha Null)"
		' The query uses the $[...] and %1 notation of CR77Lib.oSQL. CR_Traduz converts it, and
		' the generated text in CR_SQLGerado is what gets executed.
		sSql = sSql & " WHERE P.prsCodEmpresa = $[" & CR77Lib.P_EmpPrest & "]"
		If mvarTpAcesso = 1 Then
			sSql = sSql & " AND L.linCodLinha = $[" & mlinCodLinha & "]"
			sSql = sSql & " ORDER BY L.linCodLinha ASC, LP.lprDataPreco Desc"
		Else
			If Trim(pCodPrestador) <> "" Then
				sSql = sSql & " AND L.linCodPrestador = $[" & pCodPrestador & "]"
			End If
			If bSomenteAtivos = True Then
				sSql = sSql & " AND  P.prsHabilitado <> %1"
			End If
			sSql = sSql & " ORDER BY L.linCodLinha ASC, LP.lprDataPreco Desc"
		End If
		With CR77Lib.oSQL
			If (.CR_Traduz(sSql, False)) Then
				mvarDset = mvarCn.Execute(.CR_SQLGerado)
			Else
				' On a translation failure, error 1019 is shown with the generated text, and the
				' method returns without writing Retorno.
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "", 0)
				Exit Sub
			End If
		End With
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		' Only the first row is examined here, because mLinAnt is empty and the row's code differs
		' from it. The price flag is set, the row is copied and the loop exits, so the recordset
		' stays on that row for LeProximoEsp.
		Do While Not mvarDset.EOF
			
			If mLinAnt <> mvarDset.Fields("linCodLinha").Value Then
				If Not IsDbNull(mvarDset.Fields("ReservaPreco").Value) Then
					If mvarDset.Fields("ReservaPreco").Value <> "1" Then
						mDefPrecoAtual = 1
					End If
				End If
				Call sMoveDadosEsp()
				mLinAnt = mvarDset.Fields("linCodLinha").Value
				Exit Do
			Else
				If Not IsDbNull(mvarDset.Fields("ReservaPreco").Value) Then
					If mvarDset.Fields("ReservaPreco").Value = "1" Then
						mDefPrecoAtual = 1
						Exit Do
					End If
				End If
			End If
			mvarDset.MoveNext()
		Loop 
		Exit Sub
		
MontaSetErr: 
		
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSetEspNew")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Same query and first-row handling as MontaSetEspNew, but without the provider and active
	''' filters.
	''' </summary>
	Public Sub MontaSetEsp()
		
		Dim sSql As String
		
		sSql = ""
		
		If mvarCn Is Nothing Then
			VBLibrary.VB6Methods.MsgBox6("oLinha:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSetEsp")
			mvarRetorno = 2
			Exit Sub
		End If
		
		On Error GoTo MontaSetErr
		
		mLinAnt = ""
		mDefPrecoAtual = 0
		
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
		sSql = "SELECT L.*, P.*, LP.lprValorPassagem, LP.lprReserva AS ReservaPreco FROM "
		sSql = sSql & " ((LINHA L  INNER JOIN PRESTADOR_BENEFICIO P"
		sSql = sSql & " ON L.linCodPrestador = P.prsCodPrestador)"
		sSql = sSql & " LEFT JOIN LINHA_PRECO LP"
		sSql = sSql & " ON L.linCodLinha = LP.lprCodLinha Null)"
		sSql = sSql & " WHERE P.prsCodEmpresa = $[" & CR77Lib.P_EmpPrest & "]"
		If mvarTpAcesso = 1 Then
			sSql = sSql & " AND L.linCodLinha = $[" & mlinCodLinha & "]"
			sSql = sSql & " ORDER BY L.linCodLinha ASC, LP.lprDataPreco Desc"
		Else
			sSql = sSql & " ORDER BY L.linCodLinha ASC, LP.lprDataPreco Desc"
		End If
		With CR77Lib.oSQL
			If (.CR_Traduz(sSql, False)) Then
				mvarDset = mvarCn.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "", 0)
				Exit Sub
			End If
		End With
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		Do While Not mvarDset.EOF
			
			' With mLinAnt just cleared, the first row takes this branch, unless its code is also
			' empty.
			If mLinAnt <> mvarDset.Fields("linCodLinha").Value Then
				If Not IsDbNull(mvarDset.Fields("ReservaPreco").Value) Then
					If mvarDset.Fields("ReservaPreco").Value <> "1" Then
						mDefPrecoAtual = 1
					End If
				End If
				Call sMoveDadosEsp()
				mLinAnt = mvarDset.Fields("linCodLinha").Value
				Exit Do
			Else
				If Not IsDbNull(mvarDset.Fields("ReservaPreco").Value) Then
					If mvarDset.Fields("ReservaPreco").Value = "1" Then
						mDefPrecoAtual = 1
						Exit Do
					End If
				End If
			End If
			mvarDset.MoveNext()
		Loop 
		Exit Sub
		
MontaSetErr: 
		
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSetEsp")
		mvarRetorno = 2
	End Sub
	
	
	''' <summary>
	''' pModo 1 inserts, and any other value updates. The row is first looked up by code, so an
	''' insert of an existing code returns 15 and an update of a missing code returns 45, in each
	''' case without writing anything.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		Dim sSql As String
		Dim ndx As Short
		Dim dSetAux As ADODB.Recordset
		
		sSql = ""
		
		On Error GoTo SalvaErr
		
		sSql = "SELECT * FROM LINHA"
		sSql = sSql & " WHERE "
		sSql = sSql & " linCodLinha ='" & fTrataAspas(mlinCodLinha) & "'"
		
		' There is no check that BD was set. A missing connection raises an error, which the
		' handler turns into Retorno 2.
		dSetAux = mvarCn.Execute(sSql)
		
		If dSetAux.EOF Then
			If pModo = 1 Then 
				ndx = 1
			Else
				mvarRetorno = 45
				GoTo SalvaFim
			End If
		Else
			If pModo = 1 Then 
				mvarRetorno = 15
				GoTo SalvaFim
			End If
			ndx = 0
		End If
		
		If ndx = 1 Then
			sSql = "INSERT INTO LINHA("
			sSql = sSql & " linCodLinha,"
			sSql = sSql & " linDenominacao,"
			sSql = sSql & " linCodPrestador,"
			sSql = sSql & " linTipoPassagem,"
			sSql = sSql & " linCodIndicEconomico,"
			sSql = sSql & "linReserva,linHabilitado)"
			sSql = sSql & " VALUES ("
			sSql = sSql & "'" & fTrataAspas(mlinCodLinha) & "',"
			' Denominacao and Reserva pass through CR_fCheckTexto, while the other text columns
			' only have their quotes doubled.
			sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mlinDenominacao) & "',"
			sSql = sSql & "'" & fTrataAspas(mlinCodPrestador) & "',"
			sSql = sSql & "'" & fTrataAspas(mlinTipoPassagem) & "',"
			sSql = sSql & "'" & fTrataAspas(mlinCodIndicEconomico) & "',"
			sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mlinReserva) & "',"
			' Habilitado is concatenated unquoted as a number.
			sSql = sSql & mlinHabilitado & ")"
		Else
			sSql = "UPDATE LINHA SET "
			sSql = sSql & "linDenominacao ='" & CR77Lib.oLib.CR_fCheckTexto(mlinDenominacao) & "',"
			sSql = sSql & "linCodPrestador ='" & fTrataAspas(mlinCodPrestador) & "',"
			sSql = sSql & "linTipoPassagem ='" & fTrataAspas(mlinTipoPassagem) & "',"
			sSql = sSql & "linCodIndicEconomico ='" & fTrataAspas(mlinCodIndicEconomico) & "',"
			sSql = sSql & "linReserva ='" & CR77Lib.oLib.CR_fCheckTexto(mlinReserva) & "',"
			sSql = sSql & "linHabilitado =" & mlinHabilitado
			sSql = sSql & " WHERE "
			sSql = sSql & " linCodLinha ='" & fTrataAspas(mlinCodLinha) & "'"
		End If
		
		mvarCn.Execute(sSql, , -1)
		
		mvarRetorno = 0
		
' Reached on success, on the 15 and 45 exits, and through Resume after an error. If the error came
' before the lookup, dSetAux is still Nothing and the Close is skipped.
SalvaFim: 
		
		If Not dSetAux Is Nothing Then
			dSetAux.Close()
		End If
		
		dSetAux = Nothing
		Exit Sub
		
SalvaErr: 
		
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
		mvarRetorno = 2
		Resume SalvaFim
	End Sub
	
	
	''' <summary>
	''' Copies the LINHA and provider columns of the current row into the fields, replacing nulls
	''' with "" or 0, and sets Retorno to 0. Retorno becomes 1 when there is no recordset or it is
	''' at EOF.
	''' </summary>
	Private Sub sMoveDados()
		
		
		On Error GoTo MoveErr
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If IsDbNull(mvarDset.Fields("linCodLinha").Value) Then
			mlinCodLinha = ""
		Else
			mlinCodLinha = mvarDset.Fields("linCodLinha").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linDenominacao").Value) Then
			mlinDenominacao = ""
		Else
			mlinDenominacao = mvarDset.Fields("linDenominacao").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linCodPrestador").Value) Then
			mlinCodPrestador = ""
		Else
			mlinCodPrestador = mvarDset.Fields("linCodPrestador").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linTipoPassagem").Value) Then
			mlinTipoPassagem = ""
		Else
			mlinTipoPassagem = mvarDset.Fields("linTipoPassagem").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linCodIndicEconomico").Value) Then
			mlinCodIndicEconomico = ""
		Else
			mlinCodIndicEconomico = mvarDset.Fields("linCodIndicEconomico").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linReserva").Value) Then
			mlinReserva = ""
		Else
			mlinReserva = mvarDset.Fields("linReserva").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linHabilitado").Value) Then
			mlinHabilitado = 0
		Else
			mlinHabilitado = mvarDset.Fields("linHabilitado").Value
		End If
		
		If IsDbNull(mvarDset.Fields("prsRazaoSocial").Value) Then
			mprsRazaoSocial = ""
		Else
			mprsRazaoSocial = mvarDset.Fields("prsRazaoSocial").Value
		End If
		
		
		mvarRetorno = 0
		Exit Sub
		
MoveErr: 
		
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Same copy as sMoveDados, plus the price column that the Esp queries return.
	''' </summary>
	Private Sub sMoveDadosEsp()
		
		
		On Error GoTo MoveErr
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If IsDbNull(mvarDset.Fields("linCodLinha").Value) Then
			mlinCodLinha = ""
		Else
			mlinCodLinha = mvarDset.Fields("linCodLinha").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linDenominacao").Value) Then
			mlinDenominacao = ""
		Else
			mlinDenominacao = mvarDset.Fields("linDenominacao").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linCodPrestador").Value) Then
			mlinCodPrestador = ""
		Else
			mlinCodPrestador = mvarDset.Fields("linCodPrestador").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linTipoPassagem").Value) Then
			mlinTipoPassagem = ""
		Else
			mlinTipoPassagem = mvarDset.Fields("linTipoPassagem").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linCodIndicEconomico").Value) Then
			mlinCodIndicEconomico = ""
		Else
			mlinCodIndicEconomico = mvarDset.Fields("linCodIndicEconomico").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linReserva").Value) Then
			mlinReserva = ""
		Else
			mlinReserva = mvarDset.Fields("linReserva").Value
		End If
		
		If IsDbNull(mvarDset.Fields("linHabilitado").Value) Then
			mlinHabilitado = 0
		Else
			mlinHabilitado = mvarDset.Fields("linHabilitado").Value
		End If
		
		If IsDbNull(mvarDset.Fields("prsRazaoSocial").Value) Then
			mprsRazaoSocial = ""
		Else
			mprsRazaoSocial = mvarDset.Fields("prsRazaoSocial").Value
		End If
		
		' A null price means the left join found no LINHA_PRECO row, and the price is stored as 0.
		If IsDbNull(mvarDset.Fields("lprValorPassagem").Value) Then
			mlprValorPassagem = 0
		Else
			mlprValorPassagem = CR77Lib.oLib.CR_fFormataValor(mvarDset.Fields("lprValorPassagem").Value)
		End If
		
		
		mvarRetorno = 0
		Exit Sub
		
MoveErr: 
		
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		mvarRetorno = 2
	End Sub
	''' <summary>
	''' Deletes by CodLinha. A code that matches no row still ends with Retorno 0, because the
	''' affected row count is not checked.
	''' </summary>
	Public Sub Exclui()
		
		Dim sSql As String
		
		sSql = ""
		
		On Error GoTo ExcluiErr
		
		sSql = "DELETE FROM LINHA WHERE linCodLinha = '" & fTrataAspas(mlinCodLinha) & "'"
		
		
		mvarCn.Execute(sSql, , -1)
		
		mvarRetorno = 0
		Exit Sub
		
ExcluiErr: 
		
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Advances the recordset opened by MontaSet and copies the next row. Errors are ignored
	''' because of Resume Next, and Retorno 1 signals the end.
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
		Else
			Call sMoveDados()
		End If
		
	End Sub
	
	''' <summary>
	''' Moves to the next line rather than the next row. Example with rows A newest ("0"), A older
	''' ("1"), then B (null): MontaSetEsp loads A with flag 1. The next call lands on A older, sees
	''' "1", sets the flag and stops there without recopying, so the properties still show A. A
	''' further call reaches B, loads it and leaves the flag at 0.
	''' </summary>
	Public Sub LeProximoEsp()
		
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		mvarDset.MoveNext()
		mDefPrecoAtual = 0
		Do While Not mvarDset.EOF
			
			If mLinAnt <> mvarDset.Fields("linCodLinha").Value Then
				If Not IsDbNull(mvarDset.Fields("ReservaPreco").Value) Then
					If mvarDset.Fields("ReservaPreco").Value <> "1" Then
						mDefPrecoAtual = 1
					End If
				End If
				Call sMoveDadosEsp()
				mLinAnt = mvarDset.Fields("linCodLinha").Value
				Exit Do
			Else
				If Not IsDbNull(mvarDset.Fields("ReservaPreco").Value) Then
					If mvarDset.Fields("ReservaPreco").Value = "1" Then
						mDefPrecoAtual = 1
						Exit Do
					End If
				End If
			End If
			mvarDset.MoveNext()
		Loop 
		' Running out of rows ends with Retorno 1. If the loop stopped early, Retorno keeps the
		' value from sMoveDadosEsp or from the previous call.
		If mvarDset.EOF Then
			mvarRetorno = 1
		End If
		
	End Sub
	
	''' <summary>
	''' Doubles single quotes so text can sit inside a quoted SQL literal. For example, D'Oeste
	''' becomes D''Oeste.
	''' </summary>
	Private Function fTrataAspas(ByVal pTexto As String) As String
		fTrataAspas = Replace(pTexto, "'", "''")
	End Function
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	''' <summary>
	''' Errors are ignored here, so a recordset that is already closed does not stop the reference
	''' from being released.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
		End If
		
		
		mvarDset = Nothing
		
	End Sub
	
	Public Sub New()
		Class_Initialize_VB6()
	End Sub
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' Runs the same cleanup whatever the value of disposing.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
