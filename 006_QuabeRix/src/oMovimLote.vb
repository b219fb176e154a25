' Reads, inserts, updates and deletes one MOVIM_LOTE row, identified by company, competence,
' secondary payroll type, start-of-validity date and lot code. Callers set BD and the key
' properties, then call MontaSet to load the row into the fields through sMoveDados, Salva to
' insert or update it from the fields, or Exclui to delete it together with its MOVIMENTO rows.
' Every public operation reports its outcome through Retorno instead of raising. The codes are 0
' for success, 1 for not found or end of data, 2 for an error, and 45 or 15 when Salva's mode does
' not match whether the row exists.
Option Strict Off
Option Explicit On

Imports ADODB
Imports CR77Lib

Friend Class oMovimLote
	Implements IDisposable
	
	''' <summary>
	''' Connection used by every statement. It is set through BD, and MontaSet stops with Retorno 2
	''' when it is Nothing.
	''' </summary>
	Private mvarCn As Connection = Nothing
	''' <summary>
	''' Recordset left open by MontaSet so that LeProximo can advance it. It is closed at the start
	''' of the next MontaSet and again on Dispose.
	''' </summary>
	Private mvarDset As Recordset = Nothing
	Private mvarRetorno As Short
	Private mvarTotalSet As Boolean
	''' <summary>
	''' Passed to every oLib date-formatting call so date literals match the database. The value 2
	''' also makes Exclui skip its transaction.
	''' </summary>
	Private mvarTipoBanco As Short
	''' <summary>
	''' Set to 1 by MontaSet before the query runs and exposed through NroRegistros.
	''' </summary>
	Private mvarNroRegs As Integer
	
	
	Dim mmvlCodEmpresa As String = ""
	Dim mmvlTipoFolha As String = ""
	Dim mmvlTipoFolhaSecund As String = ""
	Dim mmvlDataCompetencia As Integer
	
	
	''' <summary>
	''' Kept as Object because sMoveDados stores "" here for a NULL column, and Salva tests for ""
	''' to write NULL.
	''' </summary>
	Dim mmvlDtInicVigencia As Object
	Dim mmvlDtFimVigencia As Object
	
	Dim mmvlCodLote As String = ""
	Dim mmvlDenomLote As String = ""
	Dim mmvlQtdeLancamento As Integer
	Dim mmvlTotalLote As Double
	Dim mmvlQtdeCalc As Integer
	Dim mmvlTotalCalc As Double
	Dim mmvlReserva As String = ""
	

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mmvlCodEmpresa
		End Get
		Set(ByVal Value As String)
			mmvlCodEmpresa = Value
		End Set
	End Property
	
	Public Property TipoFolha() As String
		Get
			TipoFolha = mmvlTipoFolha
		End Get
		Set(ByVal Value As String)
			mmvlTipoFolha = Value
		End Set
	End Property
	
	Public Property TipoFolhaSecund() As String
		Get
			TipoFolhaSecund = mmvlTipoFolhaSecund
		End Get
		Set(ByVal Value As String)
			mmvlTipoFolhaSecund = Value
		End Set
	End Property
	
	Public Property DataCompetencia() As Integer
		Get
			DataCompetencia = mmvlDataCompetencia
		End Get
		Set(ByVal Value As Integer)				
			mmvlDataCompetencia = Value
		End Set
	End Property
	
	Public Property DtInicVigencia() As Object
		Get
			DtInicVigencia = mmvlDtInicVigencia
		End Get
		Set(ByVal Value As Object)					
			mmvlDtInicVigencia = Value
		End Set
	End Property
	
	Public Property DtFimVigencia() As Object
		Get
			DtFimVigencia = mmvlDtFimVigencia
		End Get
		Set(ByVal Value As Object)					
			mmvlDtFimVigencia = Value
		End Set
	End Property
	
	Public Property CodLote() As String
		Get
			CodLote = mmvlCodLote
		End Get
		Set(ByVal Value As String)
			mmvlCodLote = Value
		End Set
	End Property
	
	Public Property DenomLote() As String
		Get
			DenomLote = mmvlDenomLote
		End Get
		Set(ByVal Value As String)
			mmvlDenomLote = Value
		End Set
	End Property
	
	Public Property QtdeLancamento() As Integer
		Get
			QtdeLancamento = mmvlQtdeLancamento
		End Get
		Set(ByVal Value As Integer)
			mmvlQtdeLancamento = Value
		End Set
	End Property
	
	Public Property TotalLote() As Double
		Get
			TotalLote = mmvlTotalLote
		End Get
		Set(ByVal Value As Double)
			mmvlTotalLote = Value
		End Set
	End Property
	
	Public Property QtdeCalc() As Integer
		Get
			QtdeCalc = mmvlQtdeCalc
		End Get
		Set(ByVal Value As Integer)
			mmvlQtdeCalc = Value
		End Set
	End Property
	
	Public Property TotalCalc() As Double
		Get
			TotalCalc = mmvlTotalCalc
		End Get
		Set(ByVal Value As Double)
			mmvlTotalCalc = Value
		End Set
	End Property
	
	Public Property Reserva() As String
		Get
			Reserva = mmvlReserva
		End Get
		Set(ByVal Value As String)
			mmvlReserva = Value
		End Set
	End Property
	
	''' <summary>
	''' Assigning a connection also sets mvarTotalSet to True.
	''' </summary>
	Public Property BD() As Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As Connection)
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
	
	''' <summary>
	''' Doubles single quotes so a value can sit inside a quoted SQL literal. For example, O'Neil
	''' becomes O''Neil, and Nothing becomes "", which yields ''.
	''' </summary>
	Private Function fSqlTexto(ByVal pTexto As String) As String
		If pTexto Is Nothing Then
			fSqlTexto = ""
		Else
			fSqlTexto = pTexto.Replace("'", "''")
		End If
	End Function
	
	''' <summary>
	''' Loads the row matching the five key properties into the fields. Retorno becomes 1 when no
	''' row matches and 0 after a successful copy.
	''' </summary>
	Public Sub MontaSet()
		Dim mCmdSQL As String
		mCmdSQL = ""
		If mvarCn Is Nothing Then
            VBLibrary.VB6Methods.MsgBox6("oMovimLote:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
			Exit Sub
		End If
		On Error GoTo Err_MontaSet
		' Releases any recordset from an earlier call before a new query replaces it.
		If Not mvarDset Is Nothing Then 
			mvarDset.Close()
			mvarDset = Nothing
		End If
		mvarNroRegs = 1
		If mvarNroRegs = 0 Then
			mvarRetorno = 1
			Exit Sub
		End If
		' This five-column key filter is repeated in Salva and Exclui, so any change to the key
		' must be made in all three places.
		mCmdSQL = "SELECT * FROM MOVIM_LOTE WHERE mvlCodEmpresa='" & fSqlTexto(mmvlCodEmpresa) & "'"
        mCmdSQL = mCmdSQL & " AND mvlDataCompetencia=" & mmvlDataCompetencia
        mCmdSQL = mCmdSQL & " AND mvlTipoFolhaSecund='" & fSqlTexto(mmvlTipoFolhaSecund) & "'"
        ' The date literal's format depends on mvarTipoBanco, so TipoBanco should be set before
        ' this runs.
        mCmdSQL = mCmdSQL & " AND mvlDtInicVigencia = " & oLib.CR_FormatData(mmvlDtInicVigencia, mvarTipoBanco)
		
		mCmdSQL = mCmdSQL & " AND mvlCodLote='" & fSqlTexto(mmvlCodLote) & "'"
		mvarDset = mvarCn.Execute(mCmdSQL, , 0)
		' When no row matches, the fields keep the values the caller set.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		sMoveDados()
		Exit Sub
Err_MontaSet: 
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' pModo 1 requests an insert and 0 an update, checked against whether the keyed row already
	''' exists. For example, pModo 1 with an existing row sets Retorno 15 and writes nothing. pModo
	''' 0 with no row sets 45. Any other pModo value also ends with 45 or 15.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		Dim mCmdSQL As String
		Dim mModo As Short
		Dim mDset As Recordset
		mCmdSQL = ""
		On Error GoTo Err_Salva
		
		mCmdSQL = "SELECT * FROM MOVIM_LOTE "
		
        mCmdSQL = mCmdSQL & " WHERE mvlCodEmpresa='" & fSqlTexto(mmvlCodEmpresa) & "'"
        mCmdSQL = mCmdSQL & " AND mvlDataCompetencia=" & mmvlDataCompetencia
        mCmdSQL = mCmdSQL & " AND mvlTipoFolhaSecund='" & fSqlTexto(mmvlTipoFolhaSecund) & "'"
        mCmdSQL = mCmdSQL & " AND mvlDtInicVigencia = " & oLib.CR_FormatData(mmvlDtInicVigencia, mvarTipoBanco)
		
		mCmdSQL = mCmdSQL & " AND mvlCodLote='" & fSqlTexto(mmvlCodLote) & "'"

        mDset = mvarCn.Execute(mCmdSQL, , 0)
		
		' An empty result means the row is absent, which is only acceptable for an insert.
		If mDset.EOF Then
			If pModo = 1 Then 
				mModo = 1
			Else
				mvarRetorno = 45
				GoTo Saida_Salva
			End If
		Else
			If pModo = 0 Then 
				mModo = 0
			Else
				mvarRetorno = 15
				GoTo Saida_Salva
			End If
		End If
		
		If mModo = 1 Then 
			mCmdSQL = "INSERT INTO MOVIM_LOTE"
            mCmdSQL = mCmdSQL & "(mvlCodEmpresa,mvlTipoFolha,mvlTipoFolhaSecund,mvlDataCompetencia,"
            mCmdSQL = mCmdSQL & "mvlDtInicVigencia,mvlCodLote,mvlDtFimVigencia,mvlDenomLote,"
            mCmdSQL = mCmdSQL & "mvlQtdeLancamento,mvlTotalLote,mvlQtdeCalc,mvlTotalCalc,mvlReserva)"
            mCmdSQL = mCmdSQL & " VALUES ("
			mCmdSQL = mCmdSQL & "'" & fSqlTexto(mmvlCodEmpresa) & "',"
			mCmdSQL = mCmdSQL & "'" & fSqlTexto(mmvlTipoFolha) & "',"
			mCmdSQL = mCmdSQL & "'" & fSqlTexto(mmvlTipoFolhaSecund) & "',"
			' Integers are appended unquoted. Their text comes from VB's default conversion.
			mCmdSQL = mCmdSQL & mmvlDataCompetencia & ","
			mCmdSQL = mCmdSQL & oLib.CR_FormatDataEdit(mmvlDtInicVigencia, mvarTipoBanco, "") & ","
			mCmdSQL = mCmdSQL & "'" & fSqlTexto(mmvlCodLote) & "',"
			' An end date left as "" (for example by sMoveDados reading NULL) is written as SQL
			' NULL.
			If Trim(mmvlDtFimVigencia) = "" Then 
				mCmdSQL = mCmdSQL & "NULL,"
			Else
				mCmdSQL = mCmdSQL & oLib.CR_FormatDataEdit(mmvlDtFimVigencia, mvarTipoBanco, "") & ","
			End If
			' The lot name is escaped with CR_fCheckTexto, unlike the other text columns, which
			' use fSqlTexto.
			mCmdSQL = mCmdSQL & "'" & oLib.CR_fCheckTexto(mmvlDenomLote) & "',"
			mCmdSQL = mCmdSQL & mmvlQtdeLancamento & ","
			' The totals are passed through CR_DesformatVlr before being placed in the SQL text.
			mCmdSQL = mCmdSQL & oLib.CR_DesformatVlr(mmvlTotalLote) & ","
			mCmdSQL = mCmdSQL & mmvlQtdeCalc & ","
			mCmdSQL = mCmdSQL & oLib.CR_DesformatVlr(mmvlTotalCalc) & ","
			mCmdSQL = mCmdSQL & "'" & fSqlTexto(mmvlReserva) & "')"
		Else
			' The update rewrites only the non-key columns. mvlTipoFolha and the five key columns
			' keep their stored values.
			mCmdSQL = "UPDATE MOVIM_LOTE"
			If Trim(mmvlDtFimVigencia) = "" Then 
				mCmdSQL = mCmdSQL & " SET mvlDtFimVigencia = NULL,"
			Else
				mCmdSQL = mCmdSQL & " SET mvlDtFimVigencia=" & oLib.CR_FormatDataEdit(mmvlDtFimVigencia, mvarTipoBanco, "") & ","
			End If
			mCmdSQL = mCmdSQL & "mvlDenomLote='" & oLib.CR_fCheckTexto(mmvlDenomLote) & "',"
			mCmdSQL = mCmdSQL & "mvlQtdeLancamento=" & mmvlQtdeLancamento & ","
			mCmdSQL = mCmdSQL & "mvlTotalLote=" & oLib.CR_DesformatVlr(mmvlTotalLote) & ","
			mCmdSQL = mCmdSQL & "mvlQtdeCalc =" & mmvlQtdeCalc & ","
			mCmdSQL = mCmdSQL & "mvlTotalCalc=" & oLib.CR_DesformatVlr(mmvlTotalCalc) & ","
			mCmdSQL = mCmdSQL & "mvlReserva='" & fSqlTexto(mmvlReserva) & "'"
			mCmdSQL = mCmdSQL & " WHERE mvlCodEmpresa='" & fSqlTexto(mmvlCodEmpresa) & "'"
            mCmdSQL = mCmdSQL & " AND mvlDataCompetencia=" & mmvlDataCompetencia
            mCmdSQL = mCmdSQL & " AND mvlTipoFolhaSecund='" & fSqlTexto(mmvlTipoFolhaSecund) & "'"
            mCmdSQL = mCmdSQL & " AND mvlDtInicVigencia = " & oLib.CR_FormatData(mmvlDtInicVigencia, mvarTipoBanco)
			mCmdSQL = mCmdSQL & " AND mvlCodLote='" & fSqlTexto(mmvlCodLote) & "'"
		End If
		mvarCn.Execute(mCmdSQL, , -1)
		mvarRetorno = 0
' Reached on success, on a mode mismatch and, through Resume, after an error, so the
' existence-check recordset is closed in every case.
Saida_Salva: 
		If Not mDset Is Nothing Then 
			mDset.Close()
		End If
		mDset = Nothing
		Exit Sub
Err_Salva: 
        ' Retorno is 2 after any error, including one raised by the insert or update itself.
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mvarRetorno = 2
		Resume Saida_Salva
	End Sub
	
	''' <summary>
	''' Copies the current row of mvarDset into the fields. NULL text and date columns become "",
	''' NULL numbers become 0, and the two totals pass through CR_fFormataValor. Retorno is 0 after
	''' a full copy, 1 when there is no current row, and 2 on an error.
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
		
		If IsDbNull(mvarDset.Fields("mvlCodEmpresa").Value) Then
			mmvlCodEmpresa = ""
		Else
			mmvlCodEmpresa = mvarDset.Fields("mvlCodEmpresa").Value
		End If
		
		If IsDbNull(mvarDset.Fields("mvlTipoFolha").Value) Then
			mmvlTipoFolha = ""
		Else
			mmvlTipoFolha = mvarDset.Fields("mvlTipoFolha").Value
		End If
		
		If IsDbNull(mvarDset.Fields("mvlTipoFolhaSecund").Value) Then
			mmvlTipoFolhaSecund = ""
		Else
			mmvlTipoFolhaSecund = mvarDset.Fields("mvlTipoFolhaSecund").Value
		End If
		
		If IsDbNull(mvarDset.Fields("mvlDataCompetencia").Value) Then
			mmvlDataCompetencia = 0
		Else
			mmvlDataCompetencia = mvarDset.Fields("mvlDataCompetencia").Value
		End If
		
		' Stores the raw database value or "", which is why the date fields are declared as
		' Object.
		If IsDbNull(mvarDset.Fields("mvlDtInicVigencia").Value) Then
			mmvlDtInicVigencia = ""
		Else
			mmvlDtInicVigencia = mvarDset.Fields("mvlDtInicVigencia").Value
		End If
		
		If IsDbNull(mvarDset.Fields("mvlDtFimVigencia").Value) Then
			mmvlDtFimVigencia = ""
		Else
			mmvlDtFimVigencia = mvarDset.Fields("mvlDtFimVigencia").Value
		End If
		
		If IsDbNull(mvarDset.Fields("mvlCodLote").Value) Then
			mmvlCodLote = ""
		Else
			mmvlCodLote = mvarDset.Fields("mvlCodLote").Value
		End If
		
		If IsDbNull(mvarDset.Fields("mvlDenomLote").Value) Then
			mmvlDenomLote = ""
		Else
			mmvlDenomLote = mvarDset.Fields("mvlDenomLote").Value
		End If
		
		If IsDbNull(mvarDset.Fields("mvlQtdeLancamento").Value) Then
			mmvlQtdeLancamento = 0
		Else
			mmvlQtdeLancamento = mvarDset.Fields("mvlQtdeLancamento").Value
		End If
		
		If IsDbNull(mvarDset.Fields("mvlTotalLote").Value) Then
			mmvlTotalLote = 0
		Else
			mmvlTotalLote = oLib.CR_fFormataValor(mvarDset.Fields("mvlTotalLote").Value)
		End If
		
		If IsDbNull(mvarDset.Fields("mvlQtdeCalc").Value) Then
			mmvlQtdeCalc = 0
		Else
			mmvlQtdeCalc = mvarDset.Fields("mvlQtdeCalc").Value
		End If
		
		If IsDbNull(mvarDset.Fields("mvlTotalCalc").Value) Then
			mmvlTotalCalc = 0
		Else
			mmvlTotalCalc = oLib.CR_fFormataValor(mvarDset.Fields("mvlTotalCalc").Value)
		End If
		
		If IsDbNull(mvarDset.Fields("mvlReserva").Value) Then
			mmvlReserva = ""
		Else
			mmvlReserva = mvarDset.Fields("mvlReserva").Value
		End If
		
		mvarRetorno = 0
		Exit Sub
Err_MoveDados: 
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Deletes the lot row and the MOVIMENTO rows tied to it by the same key, with movIdentProces
	''' matched against the lot code. Unless mvarTipoBanco is 2, both deletes run in one
	''' transaction, which is committed together or rolled back on error.
	''' </summary>
	Public Sub Exclui()
		Dim mCmdSQL As String
		mCmdSQL = ""
		On Error GoTo Err_Exclui

		
		If mvarTipoBanco <> 2 Then
			mvarCn.BeginTrans()
		End If
		
		mCmdSQL = "DELETE FROM MOVIM_LOTE WHERE mvlCodEmpresa='" & fSqlTexto(mmvlCodEmpresa) & "'"
		mCmdSQL = mCmdSQL & " AND mvlDataCompetencia=" & mmvlDataCompetencia
		mCmdSQL = mCmdSQL & " AND mvlTipoFolhaSecund='" & fSqlTexto(mmvlTipoFolhaSecund) & "'"
		mCmdSQL = mCmdSQL & " AND mvlDtInicVigencia = " & oLib.CR_FormatData(mmvlDtInicVigencia, mvarTipoBanco)
		mCmdSQL = mCmdSQL & " AND mvlCodLote='" & fSqlTexto(mmvlCodLote) & "'"

		mvarCn.Execute(mCmdSQL, , -1)

		' Uses the same company, competence, secondary type and start date as the lot row, with
		' the lot code compared to movIdentProces.
		mCmdSQL = "DELETE FROM MOVIMENTO WHERE movCodEmpresa='" & fSqlTexto(mmvlCodEmpresa) & "'"
		mCmdSQL = mCmdSQL & " AND movDataCompetencia=" & mmvlDataCompetencia
		mCmdSQL = mCmdSQL & " AND movTipoFolhaSecund='" & fSqlTexto(mmvlTipoFolhaSecund) & "'"
		mCmdSQL = mCmdSQL & " AND movDtInicVigencial = " & oLib.CR_FormatData(mmvlDtInicVigencia, mvarTipoBanco)
		mCmdSQL = mCmdSQL & " AND movIdentProces='" & fSqlTexto(mmvlCodLote) & "'"

		mvarCn.Execute(mCmdSQL, , -1)
		
		If mvarTipoBanco <> 2 Then
			mvarCn.CommitTrans()
		End If
		mvarRetorno = 0
		Exit Sub
Err_Exclui: 
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		' Rolls back only when a transaction was started, which mirrors the condition at the start
		' of the method.
		If mvarTipoBanco <> 2 Then
			mvarCn.RollbackTrans()
		End If
        mvarRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Moves to the next row of the recordset opened by MontaSet and loads it. Retorno becomes 1 at
	''' the end of the data or when MontaSet has not opened a set. Because of On Error Resume Next,
	''' a failing MoveNext does not set Retorno to 2, while errors inside sMoveDados are still
	''' reported by its own handler.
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
		
		sMoveDados()
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Called from Dispose. It closes the recordset kept by MontaSet, and any error during the
	''' close is ignored.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		'Função executada sempre que a classe é descarregada da memória
		On Error Resume Next
		If Not mvarDset Is Nothing Then 
			mvarDset.Close()
		End If
		mvarDset = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New
		Class_Initialize_VB6
	End Sub
	''' <summary>
	''' Closes the open recordset. The connection itself is left open.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
