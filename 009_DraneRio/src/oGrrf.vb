' Maps rows of the GRRF table to private fields and back through an ADODB connection. A caller
' sets BD and TipoBanco, then the field properties, and calls MontaSet to run a sorted query;
' sMoveDados copies the first row into the fields, and LeProximo advances the same recordset and
' copies each further row. Salva inserts the current field values as a new row, Exclui deletes
' rows and CalcNroRegs counts them. For MontaSet, CalcNroRegs and Exclui, pModo 0 limits the work
' to rows whose grrCodEmpresa equals CodEmpresa, and any other value covers the whole table.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports CR77Lib.oErr
Imports CR77Lib.oLib

Friend Class oGrrf
	Implements IDisposable
	
	''' <summary>
	''' Connection supplied through BD; every query and statement runs on it, and the class never
	''' opens or closes it.
	''' </summary>
	Private mvarCn As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset of the last MontaSet query, the cursor that LeProximo moves and sMoveDados reads;
	''' MontaSet releases it before each new query and Dispose releases it at the end.
	''' </summary>
	Private mvarDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Result code: 0 after a row was loaded or a statement ran, 1 when there is no row to load or
	''' the cursor passed the last row, 2 on a missing connection, a missing database type or a
	''' caught error.
	''' </summary>
	Private mvarRetorno As Short
	Private mvarTotalSet As Boolean
	Private mvarOrdemSet As Short
	
	' Guarda o tipo do DBMS que esta sendo utilizado
	Private mvarTipoBanco As Short = -1
	
	''' <summary>
	''' One field per GRRF column with the grr prefix; sMoveDados fills them from the current row,
	''' Salva writes them all, and CodEmpresa is also the company filter for pModo 0.
	''' </summary>
	Private mgrrCodEmpresa As String = ""
	Private mgrrTpEmp As Short
	Private mgrrInscr As String = ""
	Private mgrrTpTom As Short
	Private mgrrInscrTom As String = ""
	Private mgrrAgrupReg As Short
	Private mgrrPisPasep As String = ""
	Private mgrrAdmissao As String = ""
	Private mgrrTpReg As String = ""
	Private mgrrNrReg As String = ""
	Private mgrrParte1 As String = ""
	Private mgrrParte2 As String = ""
	Private mgrrCategTrab As String = ""
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mgrrCodEmpresa
		End Get
		Set(ByVal Val As String)
			mgrrCodEmpresa = Val
		End Set
	End Property
	
	
	Public Property TpEmp() As Short
		Get
			TpEmp = mgrrTpEmp
		End Get
		Set(ByVal Val As Short)
			mgrrTpEmp = Val
		End Set
	End Property
	
	
	Public Property Inscr() As String
		Get
			Inscr = mgrrInscr
		End Get
		Set(ByVal Val As String)
			mgrrInscr = Val
		End Set
	End Property
	
	
	Public Property TpTom() As Short
		Get
			TpTom = mgrrTpTom
		End Get
		Set(ByVal Val As Short)
			mgrrTpTom = Val
		End Set
	End Property
	
	
	Public Property InscrTom() As String
		Get
			InscrTom = mgrrInscrTom
		End Get
		Set(ByVal Val As String)
			mgrrInscrTom = Val
		End Set
	End Property
	
	
	Public Property AgrupReg() As Short
		Get
			AgrupReg = mgrrAgrupReg
		End Get
		Set(ByVal Val As Short)
			mgrrAgrupReg = Val
		End Set
	End Property
	
	
	Public Property PisPasep() As String
		Get
			PisPasep = mgrrPisPasep
		End Get
		Set(ByVal Val As String)
			mgrrPisPasep = Val
		End Set
	End Property
	
	
	Public Property Admissao() As String
		Get
			Admissao = mgrrAdmissao
		End Get
		Set(ByVal Val As String)
			mgrrAdmissao = Val
		End Set
	End Property
	
	
	Public Property TpReg() As String
		Get
			TpReg = mgrrTpReg
		End Get
		Set(ByVal Val As String)
			mgrrTpReg = Val
		End Set
	End Property
	
	
	Public Property NrReg() As String
		Get
			NrReg = mgrrNrReg
		End Get
		Set(ByVal Val As String)
			mgrrNrReg = Val
		End Set
	End Property
	
	
	Public Property Parte1() As String
		Get
			Parte1 = mgrrParte1
		End Get
		Set(ByVal Val As String)
			mgrrParte1 = Val
		End Set
	End Property
	
	
	Public Property Parte2() As String
		Get
			Parte2 = mgrrParte2
		End Get
		Set(ByVal Val As String)
			mgrrParte2 = Val
		End Set
	End Property
	
	
	Public Property CategTrab() As String
		Get
			CategTrab = mgrrCategTrab
		End Get
		Set(ByVal Val As String)
			mgrrCategTrab = Val
		End Set
	End Property
	
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Val As ADODB.Connection)
			mvarCn = Val
			mvarTotalSet = True
		End Set
	End Property
	
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Val As Boolean)
			mvarTotalSet = Val
		End Set
	End Property
	
	
	''' <summary>
	''' MontaSet refuses to run while this is still -1, its initial value, so it must be assigned
	''' before the first query.
	''' </summary>
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Val As Short)
			mvarTipoBanco = Val
		End Set
	End Property
	
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Val As Short)
			mvarOrdemSet = Val
		End Set
	End Property
	
	'+---------------------------------------------------------------------------------------+
	'¦ Efetua a montagem do Dataset   ¦
	'+---------------------------------------------------------------------------------------+
	Public Sub MontaSet(ByVal pModo As Short)
		
		On Error GoTo TrataErro
		Dim Sql As String = ""
		
		' Both checks show a message, set Retorno to 2 and exit before the old recordset is
		' closed, so the current cursor and fields stay as they were.
		If mvarCn Is Nothing Then
			MsgBox6("oGrrf:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		' Verifica se o tipo do Banco de Dados esta informado.
		
		If mvarTipoBanco =  - 1 Then
			MsgBox6("oGrrf:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		' The previous recordset is closed and dropped here, so a LeProximo loop over an earlier query cannot
		' continue after this call.
		FechaRecordset(mvarDset)
		mvarDset = Nothing
		mvarDset = New ADODB.Recordset

        Sql = "SELECT * FROM GRRF"


        ' With pModo 0 each single quote in the company code is doubled so the value stays inside
        ' the literal; for example A'B becomes WHERE grrCodEmpresa ='A''B'. Any other pModo reads
        ' every row of the table.
        If pModo = 0 Then
            Sql = Sql & " WHERE grrCodEmpresa ='" & Replace(mgrrCodEmpresa, "'", "''") & "'"
        End If

        ' The sort keeps rows that share grrTpEmp and grrInscr together, then orders them by the
        ' remaining listed columns; ASC is written only after grrNrReg, but the other columns also
        ' sort ascending by SQL default.
        Sql = Sql & " ORDER BY grrTpEmp, grrInscr, "
        Sql = Sql & " grrAgrupReg, grrPisPasep, grrAdmissao, grrCategTrab, grrTpReg, grrNrReg  ASC"

        ' Connection.Execute returns a forward-only, read-only recordset, so rows can only be
        ' visited once, in sort order, through LeProximo.
        mvarDset = mvarCn.Execute(Sql, , 0)
		
		' On an empty result Retorno becomes 1 and the fields keep whatever they held before;
		' otherwise sMoveDados loads the first row and sets Retorno to 0, or to 2 if a column
		' fails to convert.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		Else
			Call sMoveDados()
			
		End If
		
		Exit Sub
' The handler has no Resume, so after CR_TrataErros reports the error the procedure ends with
' Retorno 2.
TrataErro: 
		Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Builds one INSERT from all thirteen fields, with Short values unquoted and text inside
	''' single quotes, some passed through Replace quote doubling and others through CR_fCheckTexto.
	''' It does not touch mvarDset, so a LeProximo loop keeps its position.
	''' </summary>
	Public Sub Salva()
		
		Dim Sql As String
		On Error GoTo TrataErro
		
		Sql = "INSERT INTO GRRF("
		Sql = Sql & "grrCodEmpresa,"
		Sql = Sql & "grrTpEmp,"
		Sql = Sql & "grrInscr,"
		Sql = Sql & "grrTpTom,"
		Sql = Sql & "grrInscrTom,"
		Sql = Sql & "grrAgrupReg,"
		Sql = Sql & "grrPisPasep,"
		Sql = Sql & "grrAdmissao,"
		Sql = Sql & "grrTpReg,"
		Sql = Sql & "grrNrReg,"
		Sql = Sql & "grrParte1,"
		Sql = Sql & "grrParte2,"
		Sql = Sql & "grrCategTrab)"
		Sql = Sql & " VALUES ("
		Sql = Sql & "'" & Replace(mgrrCodEmpresa, "'", "''") & "',"
		' Short values are concatenated as plain digits; for example TpEmp 2 produces the text 2,
		' followed by a comma in the VALUES list.
		Sql = Sql & mgrrTpEmp & ","
		Sql = Sql & "'" & CR_fCheckTexto(mgrrInscr) & "',"
		Sql = Sql & mgrrTpTom & ","
		Sql = Sql & "'" & CR_fCheckTexto(mgrrInscrTom) & "',"
		Sql = Sql & mgrrAgrupReg & ","
		Sql = Sql & "'" & CR_fCheckTexto(mgrrPisPasep) & "',"
		Sql = Sql & "'" & Replace(mgrrAdmissao, "'", "''") & "',"
		Sql = Sql & "'" & Replace(mgrrTpReg, "'", "''") & "',"
		Sql = Sql & "'" & Replace(mgrrNrReg, "'", "''") & "',"
		Sql = Sql & "'" & CR_fCheckTexto(mgrrParte1) & "',"
		Sql = Sql & "'" & CR_fCheckTexto(mgrrParte2) & "',"
		Sql = Sql & "'" & Replace(mgrrCategTrab, "'", "''") & "')"
		
		mvarCn.Execute(Sql)
		mvarRetorno = 0
Sair: 
		Exit Sub
TrataErro: 
		' The message carries the full SQL text so the failing statement can be seen; Resume Sair
		' clears the error and leaves with Retorno 2.
		Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: SalvaGRRF Sql.: " & Sql)
		mvarRetorno = 2
		Resume Sair
	End Sub
	
	''' <summary>
	''' Counts rows with the same pModo rule as MontaSet, using its own recordset, so the cursor of
	''' a running MontaSet and LeProximo loop is not moved. It returns 0 on any error and never
	''' changes Retorno.
	''' </summary>
	Public Function CalcNroRegs(ByVal pModo As Short) As Integer
		
		Dim Sql As String
		On Error GoTo TrataErro
		
		Sql = "SELECT COUNT(*) AS C FROM GRRF"


        If pModo = 0 Then
            Sql = Sql & " WHERE grrCodEmpresa = '" & Replace(mgrrCodEmpresa, "'", "''") & "'"
        End If

        Dim RsCont As ADODB.Recordset = mvarCn.Execute(Sql, , 0)
        ' The alias is C but the field is looked up as c; ADO matches field names without regard
        ' to case.
        CalcNroRegs = RsCont.Fields("c").Value
        RsCont.Close()
		
Sair: 
		Exit Function
TrataErro: 
		Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: CalcNroRegs")
		CalcNroRegs = 0
		Resume Sair
	End Function
	
	''' <summary>
	''' Copies the current row into the thirteen fields in declaration order; a column that IsNull6
	''' reports as null becomes an empty string or 0. Values are converted implicitly under Option
	''' Strict Off; if one fails, for example 40000 for a Short field, Retorno becomes 2 and the
	''' fields already copied hold the new row while the rest keep the old one.
	''' </summary>
	Private Sub sMoveDados()


        On Error GoTo TrataErro

        ' Covers both the case of no query run yet and a cursor past the last row; Retorno becomes
        ' 1 and the fields stay unchanged.
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        If IsNull6(mvarDset.Fields("grrCodEmpresa").Value) Then
            mgrrCodEmpresa = ""
        Else
            mgrrCodEmpresa = mvarDset.Fields("grrCodEmpresa").Value
        End If

        If IsNull6(mvarDset.Fields("grrTpEmp").Value) Then
            mgrrTpEmp = 0
        Else
            mgrrTpEmp = mvarDset.Fields("grrTpEmp").Value
        End If

        If IsNull6(mvarDset.Fields("grrInscr").Value) Then
            mgrrInscr = ""
        Else
            mgrrInscr = mvarDset.Fields("grrInscr").Value
        End If

        If IsNull6(mvarDset.Fields("grrTpTom").Value) Then
            mgrrTpTom = 0
        Else
            mgrrTpTom = mvarDset.Fields("grrTpTom").Value
        End If

        If IsNull6(mvarDset.Fields("grrInscrTom").Value) Then
            mgrrInscrTom = ""
        Else
            mgrrInscrTom = mvarDset.Fields("grrInscrTom").Value
        End If

        If IsNull6(mvarDset.Fields("grrAgrupReg").Value) Then
            mgrrAgrupReg = 0
        Else
            mgrrAgrupReg = mvarDset.Fields("grrAgrupReg").Value
        End If

        If IsNull6(mvarDset.Fields("grrPisPasep").Value) Then
            mgrrPisPasep = ""
        Else
            mgrrPisPasep = mvarDset.Fields("grrPisPasep").Value
        End If

        If IsNull6(mvarDset.Fields("grrAdmissao").Value) Then
            mgrrAdmissao = ""
        Else
            mgrrAdmissao = mvarDset.Fields("grrAdmissao").Value
        End If

        If IsNull6(mvarDset.Fields("grrTpReg").Value) Then
            mgrrTpReg = ""
        Else
            mgrrTpReg = mvarDset.Fields("grrTpReg").Value
        End If

        If IsNull6(mvarDset.Fields("grrNrReg").Value) Then
            mgrrNrReg = ""
        Else
            mgrrNrReg = mvarDset.Fields("grrNrReg").Value
        End If

        If IsNull6(mvarDset.Fields("grrParte1").Value) Then
            mgrrParte1 = ""
        Else
            mgrrParte1 = mvarDset.Fields("grrParte1").Value
        End If

        If IsNull6(mvarDset.Fields("grrParte2").Value) Then
            mgrrParte2 = ""
        Else
            mgrrParte2 = mvarDset.Fields("grrParte2").Value
        End If

        If IsNull6(mvarDset.Fields("grrCategTrab").Value) Then
            mgrrCategTrab = ""
        Else
            mgrrCategTrab = mvarDset.Fields("grrCategTrab").Value
        End If

        mvarRetorno = 0
        Exit Sub
TrataErro:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2

    End Sub
	
	''' <summary>
	''' pModo 0 deletes only the rows of CodEmpresa; any other value sends DELETE with no WHERE and
	''' removes every row of GRRF. The open recordset is left as it is.
	''' </summary>
	Public Sub Exclui(ByVal pModo As Short)
		
		Dim Sql As String = ""
		On Error GoTo TrataErro
		
		Sql = "DELETE FROM GRRF"
		
    If pModo = 0 Then
      Sql = Sql & " WHERE grrCodEmpresa ='" & Replace(mgrrCodEmpresa, "'", "''") & "'"
    End If

    mvarCn.Execute(Sql)
		mvarRetorno = 0
		Exit Sub
TrataErro: 
		Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Meant to be called repeatedly after MontaSet while Retorno is 0; Retorno 1 ends the loop.
	''' Errors in MoveNext or EOF are not passed to CR_TrataErros.
	''' </summary>
	Public Sub LeProximo()
		
		' Lê o próximo registro da table, conforme a query já definida.
		
		On Error Resume Next
		
		' Verifica se o objeto foi inicializado.
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		' The cursor advances before EOF is tested, so the row loaded by MontaSet is replaced on
		' the first call; a loop must use the current fields before calling LeProximo.
		mvarDset.MoveNext()
		
		If mvarDset.EOF Then
			mvarRetorno = 1
		Else
			Call sMoveDados()
		End If
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Procedure : Class_Initialize
	' Purpose   : Inicializa o objeto
	'---------------------------------------------------------------------------------------
	'
	Private Sub Class_Initialize_VB6()

    End Sub
	
	'---------------------------------------------------------------------------------------
	' Procedure : Class_Terminate
	' Purpose   : Termina de executar
	'---------------------------------------------------------------------------------------
	'
	Private Sub Class_Terminate_VB6()

        ' Errors while closing are ignored, so Dispose does not raise from here.
        On Error Resume Next

        'Destrói o objeto

        FechaRecordset(mvarDset)
        mvarDset = Nothing

    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

#Region "IDisposable Support"

    ''' <summary>
    ''' Only the recordset is released; the connection assigned through BD stays open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub
    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region

End Class
