' Maps rows of the REMAG_TRAB_RATEIO table onto public properties and builds reads, inserts and
' deletes as SQL text that it runs on an ADODB connection. A caller sets BD and TipoBanco first
' and fills the key properties. It then calls MontaSet to load the first matching row into the
' properties, and LeProximo to step through the rest. Both of these go through sMoveDados, which
' copies the current row into the fields. BuscaChave tests whether a key exists, Salva inserts the
' current property values, and Exclui clears this table together with REMAG_TRAB_LOTAC; MontaSet,
' LeProximo, Salva and Exclui report their outcome through Retorno instead of raising errors.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports CR77Lib
Imports CR77Lib.oLib
Imports CR77Lib.oErr

Friend Class oRemagTrabRateio
	Implements System.IDisposable
	
	'Propriedades de REMAG_TRAB_RATEIO
	Private mvarChaveExiste As Boolean = False
	Private mvarBuscaChave As Boolean = False
	Private mvarCn As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet and walked by LeProximo; it is closed and replaced on each
	''' MontaSet and closed again on dispose.
	''' </summary>
	Private mvarDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Outcome code of the last call: 0 means success, 1 means no row or the end of the set, and 2
	''' means a validation failure or an error already reported through CR_TrataErros.
	''' </summary>
	Private mvarRetorno As Short
	Private mvarTotalSet As Boolean
	Private mvarOrdemSet As Short
	''' <summary>
	''' A value of -1 means the database type has not been given, and MontaSet, BuscaChave and
	''' CalcNroRegs stop with a message while it stays -1. Salva passes this value to the date
	''' formatter.
	''' </summary>
	Private mvarTipoBanco As Short = -1

    Private mrmtCodEmpresa As String = ""
    Private mrmtCodPessoa As Integer
    Private mrmtTpInscrEmpr As Short
    Private mrmtNroFilial As Short
    Private mrmtInscrEmpr As String = ""
    Private mrmtTpInscrTom As Short
    Private mrmtInscrTom As String = ""
    Private mrmtInscrColab As String = ""
    ''' <summary>
    ''' Left as Nothing until set; Trim turns Nothing into an empty string, so Salva writes NULL for
    ''' an admission date that was never assigned.
    ''' </summary>
    Private mrmtDtAdmissao As String
    Private mrmtCodGrps As Short
    Private mrmtReserva As String = ""
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mrmtCodEmpresa
		End Get
		Set(ByVal Value As String)
			mrmtCodEmpresa = Value
		End Set
	End Property
	
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mrmtCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mrmtCodPessoa = Value
		End Set
	End Property
	
	Public Property TpInscrEmpr() As Short
		Get
			TpInscrEmpr = mrmtTpInscrEmpr
		End Get
		Set(ByVal Value As Short)
			mrmtTpInscrEmpr = Value
		End Set
	End Property
	
	Public Property NroFilial() As Short
		Get
			NroFilial = mrmtNroFilial
		End Get
		Set(ByVal Value As Short)
			mrmtNroFilial = Value
		End Set
	End Property
	
	Public Property InscrEmpr() As String
		Get
			InscrEmpr = mrmtInscrEmpr
		End Get
		Set(ByVal Value As String)
			mrmtInscrEmpr = Value
		End Set
	End Property
	
	Public Property TpInscrTom() As Short
		Get
			TpInscrTom = mrmtTpInscrTom
		End Get
		Set(ByVal Value As Short)
			mrmtTpInscrTom = Value
		End Set
	End Property
	
	Public Property InscrTom() As String
		Get
			InscrTom = mrmtInscrTom
		End Get
		Set(ByVal Value As String)
            mrmtInscrTom = Value
		End Set
	End Property
	
	Public Property InscrColab() As String
		Get
			InscrColab = mrmtInscrColab
		End Get
		Set(ByVal Value As String)
			mrmtInscrColab = Value
		End Set
	End Property
	
	Public Property DtAdmissao() As String
		Get
			DtAdmissao = mrmtDtAdmissao
		End Get
		Set(ByVal Value As String)
			mrmtDtAdmissao = Value
		End Set
	End Property
	
	Public Property CodGRPS() As Short
		Get
			CodGRPS = mrmtCodGrps
		End Get
		Set(ByVal Value As Short)
			mrmtCodGrps = Value
		End Set
	End Property
	
	Public Property Reserva() As String
		Get
			Reserva = mrmtReserva
		End Get
		Set(ByVal Value As String)
            mrmtReserva = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Assigning a connection also sets the TotalSet flag to True. The connection is only borrowed,
	''' and no method here closes it.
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
	''' Needs BD and TipoBanco set, or Retorno becomes 2. It selects every row for the current
	''' CodEmpresa and CodPessoa and loads the first one; when none match, Retorno is 1 and the
	''' properties keep their previous values.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo L0
		
		Dim SQL As String
		SQL = ""

		'valida Banco de Dados
		If mvarCn Is Nothing Then
			VB6Methods.MsgBox6("oRemagTrab:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		'verifica tipo do banco de dados
		If mvarTipoBanco = -1 Then
			VB6Methods.MsgBox6("oRemagTrab:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If

		' The previous set is released before the query so that a repeated MontaSet starts fresh;
		' the New instance is then replaced by the recordset that Execute returns.
		FechaRecordset(mvarDset)
		mvarDset = Nothing
		mvarDset = New ADODB.Recordset
	
		SQL = "SELECT * FROM REMAG_TRAB_RATEIO"
		SQL = SQL & " WHERE "		
		' Doubling each single quote keeps the value inside the SQL literal, so a company code A'B
		' is sent as 'A''B'.
		SQL = SQL & " rmtCodEmpresa ='" & Replace(mrmtCodEmpresa, "'", "''") & "'"	
		SQL = SQL & " AND rmtCodPessoa = " & mrmtCodPessoa	
		mvarDset = mvarCn.Execute(SQL, , 0)
		
		' An empty result leaves Retorno at 1 without touching the properties; otherwise
		' sMoveDados sets Retorno to 0 or 2.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
	
		sMoveDados()
		Exit Sub
		
L0: 
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Checks the four-part key of CodEmpresa, NroFilial, CodPessoa and InscrTom and returns True
	''' when a row exists. It does not set Retorno. On error it returns False and clears
	''' mvarBuscaChave; when TipoBanco is -1 it returns False without touching either flag.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo L1
		
		Dim SQL As String
		SQL = ""
		
		'valida tipo do banco de dados
		If mvarTipoBanco = -1 Then
			VB6Methods.MsgBox6("oRemagTrab:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
			Exit Function
		End If
		
		SQL = "SELECT * FROM REMAG_TRAB_RATEIO"
		SQL = SQL & " WHERE "		
		SQL = SQL & " rmtCodEmpresa ='" & Replace(mrmtCodEmpresa, "'", "''") & "'"
        SQL = SQL & " AND rmtNroFilial = " & mrmtNroFilial
        SQL = SQL & " AND rmtCodPessoa = " & mrmtCodPessoa
		SQL = SQL & " AND rmtInscrTom = '" & Replace(mrmtInscrTom, "'", "''") & "'"
		Dim rs As Recordset = mvarCn.Execute(SQL, , 0)
		
		If rs.EOF Then
			'Não existe chave
			mvarChaveExiste = False
			BuscaChave = False
		Else
			'Existe chave
			mvarChaveExiste = True
			BuscaChave = True
		End If
			
		' Only existence matters, so the recordset is closed at once and no field is copied into
		' the properties.
		rs.Close()
		mvarBuscaChave = True
		
L0: 
		Exit Function
		
L1: 
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")
		mvarBuscaChave = False
		BuscaChave = False
		Resume L0
	End Function
	
	''' <summary>
	''' Works from its arguments rather than the properties, and uses the connection from
	''' CR77LibLogin.HSIS.BDConexao instead of BD. It returns 1 when the company and person have at
	''' least one row, 0 when they have none, and -1 after an error.
	''' </summary>
	Public Function GetREMAGTrab(ByVal pCodEmp As String, ByVal pCodPessoa As Integer) As Short
		Dim SQL As String
		On Error GoTo L1
		GetREMAGTrab = 0
		SQL = "SELECT * FROM REMAG_TRAB_RATEIO WHERE rmtCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
		SQL = SQL & " AND rmtCodPessoa=" & pCodPessoa
		Dim rs As Recordset = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)
		If rs.EOF Then
			Exit Function
		Else
			GetREMAGTrab = 1
		End If
L0: 
		Exit Function
		
L1: 
        CR_TrataErros(Err.Number, Err.Description, 0, "Geração Sefip")
        GetREMAGTrab = -1
		Resume L0 
	End Function
	
    ''' <summary>
    ''' Inserts one row from the current property values; any error, such as a duplicate key or no
    ''' connection in BD, is reported and sets Retorno to 2. Numeric properties are concatenated as
    ''' they are, and text goes through CR_fCheckTexto, except CodEmpresa, which only has its quotes
    ''' doubled.
    ''' </summary>
    Public Sub Salva()
        On Error GoTo L1
		
		Dim SQL As String = "INSERT INTO REMAG_TRAB_RATEIO("
		SQL = SQL & "rmtCodEmpresa,"
		SQL = SQL & "rmtCodPessoa,"
		SQL = SQL & "rmtTpInscrEmpr,"
		SQL = SQL & "rmtNroFilial,"
		SQL = SQL & "rmtInscrEmpr,"
		SQL = SQL & "rmtTpInscrTom,"
		SQL = SQL & "rmtInscrTom,"
		SQL = SQL & "rmtInscrColab,"
		SQL = SQL & "rmtDtAdmissao,"
		SQL = SQL & "rmtCodGrps,"
		SQL = SQL & "rmtReserva)"
		SQL = SQL & " VALUES ("
		
		SQL = SQL & "'" & Replace(mrmtCodEmpresa, "'", "''") & "',"
		SQL = SQL & mrmtCodPessoa & ","
		SQL = SQL & mrmtTpInscrEmpr & ","
		SQL = SQL & mrmtNroFilial & ","
		SQL = SQL & "'" & oLib.CR_fCheckTexto(mrmtInscrEmpr) & "',"
		SQL = SQL & mrmtTpInscrTom & ","
		SQL = SQL & "'" & oLib.CR_fCheckTexto(mrmtInscrTom) & "',"
		SQL = SQL & "'" & oLib.CR_fCheckTexto(mrmtInscrColab) & "',"
        ' A blank or whitespace-only date becomes SQL NULL; any other value is formatted for the
        ' database type held in TipoBanco.
        If Trim(mrmtDtAdmissao) = "" Then
            SQL = SQL & "NULL,"
        Else
            SQL = SQL & CR_FormatDataEdit(mrmtDtAdmissao, mvarTipoBanco, "") & ","
        End If
		SQL = SQL & mrmtCodGrps & ","
		SQL = SQL & "'" & oLib.CR_fCheckTexto(mrmtReserva) & "')"
		
		Call mvarCn.Execute(SQL)
		
        mvarRetorno = 0
L0: 
        Exit Sub
		
L1: 
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
		mvarRetorno = 2
        Resume L0
    End Sub

	Public Function CalcNroRegs() As Integer
		On Error GoTo L1
		If mvarTipoBanco = -1 Then
			VB6Methods.MsgBox6("oRemagTrab:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: CalcNroRegs")
			Exit Function
		End If
L0: 
		Exit Function
		
L1: 
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: CalcNroRegs")
		CalcNroRegs = 0
		Resume L0
	End Function
	
	''' <summary>
	''' Copies every column of the current row into the matching field, turning database NULL into
	''' an empty string or 0. Conversion is implicit, so a value that does not fit a Short field
	''' raises an error; fields copied before that column keep their new values, and Retorno becomes
	''' 2.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo L0
		
		'sai se o conjunto de registros estiver vazio
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If VB6VariantMethods.IsNull6(mvarDset.Fields("rmtCodEmpresa").Value) Then
			mrmtCodEmpresa = ""
		Else
			mrmtCodEmpresa = mvarDset.Fields("rmtCodEmpresa").Value
		End If
		If VB6VariantMethods.IsNull6(mvarDset.Fields("rmtCodPessoa").Value) Then
			mrmtCodPessoa = 0
		Else
			mrmtCodPessoa = mvarDset.Fields("rmtCodPessoa").Value
		End If
		If VB6VariantMethods.IsNull6(mvarDset.Fields("rmtTpInscrEmpr").Value) Then
			mrmtTpInscrEmpr = 0
		Else
			mrmtTpInscrEmpr = mvarDset.Fields("rmtTpInscrEmpr").Value
		End If
		If VB6VariantMethods.IsNull6(mvarDset.Fields("rmtNroFilial").Value) Then
			mrmtNroFilial = 0
		Else
			mrmtNroFilial = mvarDset.Fields("rmtNroFilial").Value
		End If
		If VB6VariantMethods.IsNull6(mvarDset.Fields("rmtInscrEmpr").Value) Then
			mrmtInscrEmpr = ""
		Else
			mrmtInscrEmpr = mvarDset.Fields("rmtInscrEmpr").Value
		End If
		If VB6VariantMethods.IsNull6(mvarDset.Fields("rmtTpInscrTom").Value) Then
			mrmtTpInscrTom = 0
		Else
			mrmtTpInscrTom = mvarDset.Fields("rmtTpInscrTom").Value
		End If
		If VB6VariantMethods.IsNull6(mvarDset.Fields("rmtInscrTom").Value) Then
			mrmtInscrTom = ""
		Else
			mrmtInscrTom = mvarDset.Fields("rmtInscrTom").Value
		End If
		If VB6VariantMethods.IsNull6(mvarDset.Fields("rmtInscrColab").Value) Then
			mrmtInscrColab = ""
		Else
			mrmtInscrColab = mvarDset.Fields("rmtInscrColab").Value
		End If
		If VB6VariantMethods.IsNull6(mvarDset.Fields("rmtDtAdmissao").Value) Then
			mrmtDtAdmissao = ""
		Else
			mrmtDtAdmissao = mvarDset.Fields("rmtDtAdmissao").Value
		End If
		If VB6VariantMethods.IsNull6(mvarDset.Fields("rmtCodGrps").Value) Then
			mrmtCodGrps = 0
		Else
			mrmtCodGrps = mvarDset.Fields("rmtCodGrps").Value
		End If
		If VB6VariantMethods.IsNull6(mvarDset.Fields("rmtReserva").Value) Then
			mrmtReserva = ""
		Else
			mrmtReserva = mvarDset.Fields("rmtReserva").Value
		End If
		mvarRetorno = 0
		Exit Sub
		
L0: 
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		mvarRetorno = 2
	End Sub

	
    ''' <summary>
    ''' With pModo 0, only the current CodEmpresa's rows are deleted from REMAG_TRAB_RATEIO and
    ''' REMAG_TRAB_LOTAC. Any other value of pModo deletes every row of both tables.
    ''' </summary>
    Public Sub Exclui(ByVal pModo As Short)
        Dim SQL As String
        SQL = ""

        On Error GoTo L0
		
		SQL = "DELETE FROM REMAG_TRAB_RATEIO"
		If pModo = 0 Then 
			SQL = SQL & " WHERE rmtCodEmpresa ='" & Replace(mrmtCodEmpresa, "'", "''") & "'"
		End If
		Call mvarCn.Execute(SQL)
		
		SQL = "DELETE FROM REMAG_TRAB_LOTAC"
		If pModo = 0 Then 
			SQL = SQL & " WHERE rtlCodEmpresa ='" & Replace(mrmtCodEmpresa, "'", "''") & "'"
		End If
		Call mvarCn.Execute(SQL)
		
        mvarRetorno = 0
        Exit Sub
		
L0: 
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Errors here are ignored rather than reported through CR_TrataErros. Retorno becomes 1 when
	''' there is no set or the set has ended, and otherwise comes from sMoveDados.
	''' </summary>
	Public Sub LeProximo()
		'Lê o proximo registro de um conjunto que já foi "MontaSet"
		On Error Resume Next

        'retorna se recordset está sem registro
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If
		
		'passa ao proximo registro
		mvarDset.MoveNext()
		
		'retorna se conseguiu posicionar
		If mvarDset.EOF Then
            mvarRetorno = 1
		Else
			Call sMoveDados()
		End If
	End Sub
	
    Private Sub Class_Initialize_VB6()
		'Inicializações
    End Sub

    ''' <summary>
    ''' The recordset is closed and its reference released; the connection given through BD is never closed by
    ''' this class.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        'Termino
        On Error Resume Next
		FechaRecordset(mvarDset)
		mvarDset = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New()
        Class_Initialize_VB6()
	End Sub
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' Runs the same recordset cleanup whatever the value of disposing.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
	End Sub

End Class
