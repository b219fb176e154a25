' Loads, saves and deletes rows of the REMAG_LOG table, keyed by the pair CodPessoa and
' DataCompet, through one set of properties that mirror the table's columns. The caller sets BD,
' TipoBanco and the two key properties, then calls MontaSet to read the first matching row into
' the fields, and LeProximo to step through further rows of the same recordset. Salva and Exclui
' write the current field values back under that same key. GetLogColab runs its own query on
' HSIS.BDConexao and touches none of the instance state. Outcomes go through Retorno rather than
' exceptions, and trapped errors are passed to oErr.CR_TrataErros.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports CR77Lib
Imports CR77LibLogin

Friend Class oRemagLog
	
	Implements System.IDisposable
	
	''' <summary>
	''' Only the BD property sets this connection, and MontaSet, Salva and Exclui all run their SQL
	''' on it.
	''' </summary>
	Private mvarCn As ADODB.Connection
	''' <summary>
	''' Recordset opened by MontaSet and kept open so that LeProximo can advance it and sMoveDados
	''' can read from it. It is closed only by the next MontaSet call, Dispose or the finalizer.
	''' </summary>
	Private mvarDset As ADODB.Recordset
	''' <summary>
	''' Status read through Retorno: 0 means success, 1 means no row or end of the recordset, and 2
	''' means a missing setting or a trapped error.
	''' </summary>
	Private mvarRetorno As Short
	Private mvarTotalSet As Boolean
	Private mvarOrdemSet As Short
	''' <summary>
	''' New sets this to -1, and MontaSet treats -1 as not informed. Salva passes it to
	''' CR_FormatDataEdit when it formats each date literal.
	''' </summary>
	Private mvarTipoBanco As Short
	
	''' <summary>
	''' Together with mrmlDataCompet this forms the key that every SELECT and DELETE here filters
	''' on. Both are numbers, so they go into the SQL without quotes.
	''' </summary>
	Private mrmlCodPessoa As Integer
	Private mrmlDataCompet As Integer
	Private mrmlCTPSNumero As String
	Private mrmlCTPSSerie As String
	Private mrmlNomeColab As String
	Private mrmlPIS As String
	Private mrmlNroRegistro As String
	''' <summary>
	''' The four date fields are held as strings. Salva writes NULL for them when they are blank,
	''' and sMoveDados turns a NULL column back into "".
	''' </summary>
	Private mrmlDtNascim As String
	Private mrmlDtAdmissao As String
	Private mrmlDtOpcao As String
	Private mrmlDtAfast As String
	Private mrmlCodAfast As String
	Private mrmlUnidTrab As String
	Private mrmlGerar As String
	Private mrmlCPF As String
	Private mrmlEndLograd As String
	Private mrmlEndBairro As String
	Private mrmlEndCidade As String
	Private mrmlEndEstado As String
	Private mrmlEndCEP As String
	Private mrmlReserva As String
	Private mrmlCodCBO As String

	
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mrmlCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mrmlCodPessoa = Value
		End Set
	End Property
	
	Public Property DataCompet() As Integer
		Get
			DataCompet = mrmlDataCompet
		End Get
		Set(ByVal Value As Integer)
			mrmlDataCompet = Value
		End Set
	End Property
	
	Public Property CTPSNumero() As String
		Get
			CTPSNumero = mrmlCTPSNumero
		End Get
		Set(ByVal Value As String)
			mrmlCTPSNumero = Value
		End Set
	End Property
	
	Public Property CTPSSerie() As String
		Get
			CTPSSerie = mrmlCTPSSerie
		End Get
		Set(ByVal Value As String)
			mrmlCTPSSerie = Value
		End Set
	End Property
	
	Public Property NomeColab() As String
		Get
			NomeColab = mrmlNomeColab
		End Get
		Set(ByVal Value As String)
			mrmlNomeColab = Value
		End Set
	End Property
	
	Public Property PIS() As String
		Get
			PIS = mrmlPIS
		End Get
		Set(ByVal Value As String)
			mrmlPIS = Value
		End Set
	End Property
	
	Public Property NroRegistro() As String
		Get
			NroRegistro = mrmlNroRegistro
		End Get
		Set(ByVal Value As String)
			mrmlNroRegistro = Value
		End Set
	End Property
	
	Public Property DtNascim() As String
		Get
			DtNascim = mrmlDtNascim
		End Get
		Set(ByVal Value As String)
			mrmlDtNascim = Value
		End Set
	End Property
	
	Public Property DtAdmissao() As String
		Get
			DtAdmissao = mrmlDtAdmissao
		End Get
		Set(ByVal Value As String)
			mrmlDtAdmissao = Value
		End Set
	End Property
	
	Public Property DtOpcao() As String
		Get
			DtOpcao = mrmlDtOpcao
		End Get
		Set(ByVal Value As String)
			mrmlDtOpcao = Value
		End Set
	End Property
	
	Public Property DtAfast() As String
		Get
			DtAfast = mrmlDtAfast
		End Get
		Set(ByVal Value As String)
			mrmlDtAfast = Value
		End Set
	End Property
	
	Public Property CodAfast() As String
		Get
			CodAfast = mrmlCodAfast
		End Get
		Set(ByVal Value As String)
			mrmlCodAfast = Value
		End Set
	End Property
	
	Public Property UnidTrab() As String
		Get
			UnidTrab = mrmlUnidTrab
		End Get
		Set(ByVal Value As String)
			mrmlUnidTrab = Value
		End Set
	End Property
	
	Public Property Gerar() As String
		Get
			Gerar = mrmlGerar
		End Get
		Set(ByVal Value As String)
			mrmlGerar = Value
		End Set
	End Property
	
	Public Property CPF() As String
		Get
			CPF = mrmlCPF
		End Get
		Set(ByVal Value As String)
			mrmlCPF = Value
		End Set
	End Property
	
	Public Property EndLograd() As String
		Get
			EndLograd = mrmlEndLograd
		End Get
		Set(ByVal Value As String)
			mrmlEndLograd = Value
		End Set
	End Property
	
	Public Property EndBairro() As String
		Get
			EndBairro = mrmlEndBairro
		End Get
		Set(ByVal Value As String)
			mrmlEndBairro = Value
		End Set
	End Property
	
	Public Property EndCidade() As String
		Get
			EndCidade = mrmlEndCidade
		End Get
		Set(ByVal Value As String)
			mrmlEndCidade = Value
		End Set
	End Property
	
	Public Property EndEstado() As String
		Get
			EndEstado = mrmlEndEstado
		End Get
		Set(ByVal Value As String)
			mrmlEndEstado = Value
		End Set
	End Property
	
	Public Property EndCEP() As String
		Get
			EndCEP = mrmlEndCEP
		End Get
		Set(ByVal Value As String)
			mrmlEndCEP = Value
		End Set
	End Property
	
	Public Property Reserva() As String
		Get
			Reserva = mrmlReserva
		End Get
		Set(ByVal Value As String)
			mrmlReserva = Value
		End Set
	End Property
	
	Public Property CodCBO() As String
		Get
			CodCBO = mrmlCodCBO
		End Get
		Set(ByVal Value As String)
			mrmlCodCBO = Value
		End Set
	End Property

	
	''' <summary>
	''' Assigning a connection also sets mvarTotalSet. The connection stays owned by the caller;
	''' Dispose only closes and drops the recordset.
	''' </summary>
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			mvarCn = Value
			mvarTotalSet = True
		End Set
	End Property
	
	''' <summary>
	''' Callers should check this after each MontaSet, LeProximo, Salva or Exclui call, since none
	''' of these raise errors to the caller.
	''' </summary>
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
	''' Builds a SELECT on both key fields and opens the result into mvarDset. For example,
	''' CodPessoa = 12 and DataCompet = 5 gives "WHERE  rmlCodPessoa = 12 AND rmlDataCompet = 5". On
	''' success, Retorno is set to 0 by sMoveDados and not by this method.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo MontaSetErro
		
		Dim Sql As String
		
		Sql = ""
		
		' Both guards set Retorno to 2 and return before any older recordset is closed, so an
		' earlier mvarDset remains open and readable.
		If mvarCn Is Nothing Then
            MsgBox6("oRemagLog:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
			Exit Sub
		End If
		
		' TipoBanco stays at the -1 set in New until a caller assigns it, so a caller that skips
		' it stops here.
		If mvarTipoBanco = - 1 Then
            MsgBox6("oRemagLog:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
			Exit Sub
		End If
		
		' The previous recordset is closed before a new one replaces it, so each call leaves at
		' most one open recordset on the instance.
		FechaRecordset(mvarDset)
		mvarDset = Nothing
		mvarDset = New ADODB.Recordset
		
		Sql = "SELECT * FROM REMAG_LOG"
		
		Sql = Sql & " WHERE "
		
		Sql = Sql & " rmlCodPessoa = " & CStr(mrmlCodPessoa)
		Sql = Sql & " AND rmlDataCompet = " & CStr(mrmlDataCompet)
		mvarDset = mvarCn.Execute(Sql, , 0)
		
		' With no matching row, the fields keep their previous values, and only Retorno (1) tells
		' the caller nothing was loaded.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		Exit Sub
		
MontaSetErro: 
        oErr.CR_TrataErros(Err.Number, Err.Description, , "Método: MontaSet")
        mvarRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Returns rmlPIS for the given person and competence when pCampo is 1 and the column is not
	''' NULL. It returns "" when no row matches, when the value is NULL, or for any other pCampo
	''' (for example 2 gives ""). It returns "-1" after a trapped error. The query uses
	''' HSIS.BDConexao, not BD, so this method works even when BD is unset.
	''' </summary>
	Function GetLogColab(ByVal PCodPessoa As Integer, ByVal pCompet As Integer, ByVal pCampo As Short) As String
		
		Dim wSql As String
		Dim wDset As ADODB.Recordset
		
		wSql = ""
		
		On Error GoTo vGetLogColab
		
		GetLogColab = ""
		
		wSql = "SELECT * FROM REMAG_LOG " & "WHERE rmlCodPessoa = " & PCodPessoa
		
		wSql = wSql & " AND rmlDataCompet = " & pCompet
		
		wDset = HSIS.BDConexao.Execute(wSql, , 0)
		If Not wDset.EOF Then
			If pCampo = 1 And Not IsNull6(wDset("rmlPIS").Value) Then
				GetLogColab = wDset("rmlPIS").Value
			End If
		End If
' Both the normal path and the error path (through Resume) reach this label, so the local
' recordset is closed either way.
RetVal: 
		FechaRecordset(wDset)
		wDset = Nothing
		Exit Function
		
vGetLogColab: 
        oErr.CR_TrataErros(Err.Number, Err.Description, , "Get Log SEFIP")
        GetLogColab = "-1"
		Resume RetVal
	End Function
	
	
	''' <summary>
	''' Replaces the record for the current CodPessoa and DataCompet: delete first, then insert, so
	''' the key never ends up with two rows. Both run in one transaction on BD, so a failed insert
	''' keeps the old row. BD and TipoBanco must already be set. Unlike MontaSet, this method does
	''' not check them.
	''' </summary>
	Public Sub Salva()
		Dim sSql As String
		Dim bTrans As Boolean
		
		On Error GoTo DeuErro
		
		' bTrans is set only after BeginTrans returns. If BD is Nothing or BeginTrans fails, the
		' handler is reached with bTrans still False and does not try to roll back a transaction
		' that never started.
		mvarCn.BeginTrans()
		bTrans = True
		
		sSql = "DELETE FROM REMAG_LOG WHERE rmlCodPessoa = " & mrmlCodPessoa
		sSql = sSql & " AND rmlDataCompet = " & mrmlDataCompet
		mvarCn.Execute(sSql)
		
		' The 22 column names here must stay in the same order as the 22 values appended after
		' VALUES. Adding or moving a column means changing both lists together.
		sSql = "INSERT INTO REMAG_LOG("
		
		sSql = sSql & "rmlCodPessoa,"
		sSql = sSql & "rmlDataCompet,"
		sSql = sSql & "rmlCTPSNumero,"
		sSql = sSql & "rmlCTPSSerie,"
		sSql = sSql & "rmlNomeColab,"
		sSql = sSql & "rmlPIS,"
		sSql = sSql & "rmlNroRegistro,"
		sSql = sSql & "rmlDtNascim,"
		sSql = sSql & "rmlDtAdmissao,"
		sSql = sSql & "rmlDtOpcao,"
		sSql = sSql & "rmlDtAfast,"
		sSql = sSql & "rmlCodAfast,"
		sSql = sSql & "rmlUnidTrab,"
		sSql = sSql & "rmlGerar,"
		sSql = sSql & "rmlCPF,"
		sSql = sSql & "rmlEndLograd,"
		sSql = sSql & "rmlEndBairro,"
		sSql = sSql & "rmlEndCidade,"
		sSql = sSql & "rmlEndEstado,"
		sSql = sSql & "rmlEndCEP,"
		sSql = sSql & "rmlReserva,"
		sSql = sSql & "rmlCodCBO)"
		
		sSql = sSql & " VALUES ("
		
		sSql = sSql & mrmlCodPessoa & ","
		sSql = sSql & mrmlDataCompet & ","
		' Text values are wrapped in single quotes. Some pass through CR_fCheckTexto, and the rest
		' double any embedded quote with Replace, so a serie of O'B is written as 'O''B'.
		sSql = sSql & "'" & oLib.CR_fCheckTexto(mrmlCTPSNumero) & "',"
		sSql = sSql & "'" & Replace(mrmlCTPSSerie, "'", "''") & "',"
		sSql = sSql & "'" & oLib.CR_fCheckTexto(mrmlNomeColab) & "',"
		sSql = sSql & "'" & oLib.CR_fCheckTexto(mrmlPIS) & "',"
		sSql = sSql & "'" & oLib.CR_fCheckTexto(mrmlNroRegistro) & "',"
		
		' Trim of a blank value gives "" and the column gets NULL. The date fields are not set in
		' New, but Trim of Nothing also gives "", so a date left unassigned is written as NULL.
		If Trim(mrmlDtNascim) = "" Then
			sSql = sSql & "NULL,"
		Else
			sSql = sSql & oLib.CR_FormatDataEdit(mrmlDtNascim, mvarTipoBanco) & ","
		End If
		
		If Trim(mrmlDtAdmissao) = "" Then
			sSql = sSql & "NULL,"
		Else
			sSql = sSql & oLib.CR_FormatDataEdit(mrmlDtAdmissao, mvarTipoBanco) & ","
		End If
		
		If Trim(mrmlDtOpcao) = "" Then
			sSql = sSql & "NULL,"
		Else
			sSql = sSql & oLib.CR_FormatDataEdit(mrmlDtOpcao, mvarTipoBanco) & ","
		End If
		
		If Trim(mrmlDtAfast) = "" Then
			sSql = sSql & "NULL,"
		Else
			sSql = sSql & oLib.CR_FormatDataEdit(mrmlDtAfast, mvarTipoBanco) & ","
		End If
		
		sSql = sSql & "'" & Replace(mrmlCodAfast, "'", "''") & "',"
		sSql = sSql & "'" & oLib.CR_fCheckTexto(mrmlUnidTrab) & "',"
		sSql = sSql & "'" & Replace(mrmlGerar, "'", "''") & "',"
		sSql = sSql & "'" & oLib.CR_fCheckTexto(mrmlCPF) & "',"
		sSql = sSql & "'" & oLib.CR_fCheckTexto(mrmlEndLograd) & "',"
		sSql = sSql & "'" & oLib.CR_fCheckTexto(mrmlEndBairro) & "',"
		sSql = sSql & "'" & oLib.CR_fCheckTexto(mrmlEndCidade) & "',"
		sSql = sSql & "'" & Replace(mrmlEndEstado, "'", "''") & "',"
		sSql = sSql & "'" & Replace(mrmlEndCEP, "'", "''") & "',"
		sSql = sSql & "'" & oLib.CR_fCheckTexto(mrmlReserva) & "',"
		sSql = sSql & "'" & Replace(mrmlCodCBO, "'", "''") & "')"
		
		mvarCn.Execute(sSql)
		mvarCn.CommitTrans()
		' bTrans is cleared after the commit so that the handler cannot roll back a transaction
		' that has already been committed.
		bTrans = False
		
		mvarRetorno = 0
		
VemDeh: 
		Exit Sub
		
' The error report adds the SQL text built so far, so it shows whether the DELETE or the INSERT
' was being run when the error happened.
DeuErro: 
        If bTrans Then
            bTrans = False
            mvarCn.RollbackTrans()
        End If
        oErr.CR_TrataErros(Err.Number, Err.Description & "Sql.: " & sSql, , "Método: Salva")
        mvarRetorno = 2
		Resume VemDeh
	End Sub
	
	
	''' <summary>
	''' Copies every column of the current mvarDset row into the matching field. A NULL becomes 0
	''' for the two numeric keys and "" for the other fields. Retorno is set to 0 only when all 22
	''' columns have been read. If an error happens partway through, the fields already copied keep
	''' their new values and Retorno is set to 2.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo MoveErro
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If IsNull6(mvarDset("rmlCodPessoa").Value) Then
			mrmlCodPessoa = 0
		Else
			mrmlCodPessoa = mvarDset("rmlCodPessoa").Value
		End If
		If IsNull6(mvarDset("rmlDataCompet").Value) Then
			mrmlDataCompet = 0
		Else
			mrmlDataCompet = mvarDset("rmlDataCompet").Value
		End If
		If IsNull6(mvarDset("rmlCTPSNumero").Value) Then
			mrmlCTPSNumero = ""
		Else
			mrmlCTPSNumero = mvarDset("rmlCTPSNumero").Value
		End If
		If IsNull6(mvarDset("rmlCTPSSerie").Value) Then
			mrmlCTPSSerie = ""
		Else
			mrmlCTPSSerie = mvarDset("rmlCTPSSerie").Value
		End If
		If IsNull6(mvarDset("rmlNomeColab").Value) Then
			mrmlNomeColab = ""
		Else
			mrmlNomeColab = mvarDset("rmlNomeColab").Value
		End If
		If IsNull6(mvarDset("rmlPIS").Value) Then
			mrmlPIS = ""
		Else
			mrmlPIS = mvarDset("rmlPIS").Value
		End If
		If IsNull6(mvarDset("rmlNroRegistro").Value) Then
			mrmlNroRegistro = ""
		Else
			mrmlNroRegistro = mvarDset("rmlNroRegistro").Value
		End If
		If IsNull6(mvarDset("rmlDtNascim").Value) Then
			mrmlDtNascim = ""
		Else
			mrmlDtNascim = mvarDset("rmlDtNascim").Value
		End If
		If IsNull6(mvarDset("rmlDtAdmissao").Value) Then
			mrmlDtAdmissao = ""
		Else
			mrmlDtAdmissao = mvarDset("rmlDtAdmissao").Value
		End If
		If IsNull6(mvarDset("rmlDtOpcao").Value) Then
			mrmlDtOpcao = ""
		Else
			mrmlDtOpcao = mvarDset("rmlDtOpcao").Value
		End If
		If IsNull6(mvarDset("rmlDtAfast").Value) Then
			mrmlDtAfast = ""
		Else
			mrmlDtAfast = mvarDset("rmlDtAfast").Value
		End If
		If IsNull6(mvarDset("rmlCodAfast").Value) Then
			mrmlCodAfast = ""
		Else
			mrmlCodAfast = mvarDset("rmlCodAfast").Value
		End If
		If IsNull6(mvarDset("rmlUnidTrab").Value) Then
			mrmlUnidTrab = ""
		Else
			mrmlUnidTrab = mvarDset("rmlUnidTrab").Value
		End If
		If IsNull6(mvarDset("rmlGerar").Value) Then
			mrmlGerar = ""
		Else
			mrmlGerar = mvarDset("rmlGerar").Value
		End If
		If IsNull6(mvarDset("rmlCPF").Value) Then
			mrmlCPF = ""
		Else
			mrmlCPF = mvarDset("rmlCPF").Value
		End If
		If IsNull6(mvarDset("rmlEndLograd").Value) Then
			mrmlEndLograd = ""
		Else
			mrmlEndLograd = mvarDset("rmlEndLograd").Value
		End If
		If IsNull6(mvarDset("rmlEndBairro").Value) Then
			mrmlEndBairro = ""
		Else
			mrmlEndBairro = mvarDset("rmlEndBairro").Value
		End If
		If IsNull6(mvarDset("rmlEndCidade").Value) Then
			mrmlEndCidade = ""
		Else
			mrmlEndCidade = mvarDset("rmlEndCidade").Value
		End If
		If IsNull6(mvarDset("rmlEndEstado").Value) Then
			mrmlEndEstado = ""
		Else
			mrmlEndEstado = mvarDset("rmlEndEstado").Value
		End If
		If IsNull6(mvarDset("rmlEndCEP").Value) Then
			mrmlEndCEP = ""
		Else
			mrmlEndCEP = mvarDset("rmlEndCEP").Value
		End If
		If IsNull6(mvarDset("rmlReserva").Value) Then
			mrmlReserva = ""
		Else
			mrmlReserva = mvarDset("rmlReserva").Value
		End If
		If IsNull6(mvarDset("rmlCodCBO").Value) Then
			mrmlCodCBO = ""
		Else
			mrmlCodCBO = mvarDset("rmlCodCBO").Value
		End If
		
		mvarRetorno = 0
		Exit Sub
		
MoveErro: 
        oErr.CR_TrataErros(Err.Number, Err.Description, , "Método: MoveDados")
        mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes every row matching the current key, outside any transaction. Retorno is 0 even when
	''' no row matched, because a DELETE that affects zero rows raises no error.
	''' </summary>
	Public Sub Exclui()
		Dim Sql As String
		
		Sql = ""
		
		On Error GoTo ExcluiErro
		
		Sql = "DELETE FROM REMAG_LOG"
		Sql = Sql & " WHERE "
		
		Sql = Sql & " rmlCodPessoa = " & CStr(mrmlCodPessoa)
		Sql = Sql & " AND rmlDataCompet = " & CStr(mrmlDataCompet)
		mvarCn.Execute(Sql)
		
		mvarRetorno = 0
		Exit Sub
		
ExcluiErro: 
        oErr.CR_TrataErros(Err.Number, Err.Description, , "Método: Exclui")
        mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Moves to the next row of the set opened by MontaSet and loads it through sMoveDados. Retorno
	''' is 1 when no set is open or the end has been reached. Because of On Error Resume Next, a
	''' failing MoveNext does not stop the method; the EOF check runs next.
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
		
		Call sMoveDados()
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Closes and drops only the recordset, with errors ignored so that cleanup can run during
	''' finalization. Both Finalize and Dispose call it.
	''' </summary>
	Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mvarDset)
        mvarDset = Nothing
	End Sub
	
	''' <summary>
	''' The text fields start as "" so that sMoveDados and Salva work with empty strings instead of
	''' Nothing. TipoBanco starts at -1 so that MontaSet can detect that it has not been set.
	''' </summary>
	Public Sub New()
		MyBase.New()
        mvarCn = Nothing
        mvarDset = Nothing
		mvarTipoBanco = - 1
		
		mrmlCTPSNumero = ""
		mrmlCTPSSerie = ""
		mrmlNomeColab = ""
		mrmlPIS = ""
		mrmlNroRegistro = ""
		mrmlCodAfast = ""
		mrmlUnidTrab = ""
		mrmlGerar = ""
		mrmlCPF = ""
		mrmlEndLograd = ""
		mrmlEndBairro = ""
		mrmlEndCidade = ""
		mrmlEndEstado = ""
		mrmlEndCEP = ""
		mrmlReserva = ""
		mrmlCodCBO = ""
		Class_Initialize_VB6()
	End Sub

	Protected Overrides Sub Finalize()
		Class_Terminate_VB6()
		MyBase.Finalize()
	End Sub

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        ' SuppressFinalize keeps Finalize from running the same recordset cleanup a second time
        ' after Dispose.
        System.GC.SuppressFinalize(Me)
    End Sub

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
