' Maps one row of table SAU_EXM_COMPL_QII, keyed by company code plus medical exam code, onto
' string and short fields through an ADODB connection. The caller sets BD, TipoBanco and the key
' properties. MontaSet then loads the first matching row through sMoveDados, and LeProximo
' advances. Salva needs BuscaChave to run first, because the key-exists flag it records decides
' between INSERT and UPDATE. Errors are caught locally and reported through Retorno. GetDescTuss
' and GetDescRA read descriptions from other tables over the login library's connection.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic

Friend Class oSauExmQuadroII
	Implements System.IDisposable

	'Property Local para controle de chave primária
	Private mvarChaveExiste As Boolean
	
	'Property Local para controle de Busca de Chave
	Private mvarBuscaChave As Boolean
	
	'Property Local para o Banco de Dados
	Private mvarCn As Connection
	
	'Property Local para o recordset
	Private mvarDset As Recordset
	
	'Property Local para retorno do método
	Private mvarRetorno As Short
	
	'Property local para controle retorno total
	Private mvarTotalSet As Boolean
	
	'Property local para ordenação de select
	Private mvarOrdemSet As Short
	
	'Property local que indica o tipo do Banco de Dados
	Private mvarTipoBanco As Short 'Create,MsSql...
	
	''' <summary>
	''' These fields mirror the table columns of the same names; sMoveDados fills them from the
	''' recordset and Salva writes them back.
	''' </summary>
	Private msq2CodEmpresa As String
	Private msq2CodExameMedico As String
	Private msq2DenominacaoRisco As String
	Private msq2MetExec As String
	Private msq2CritInterpretacao As String
	Private msq2Observacao As String
	Private msq2CodMonitBiologica As String
	Private msq2TipoMonitBiologica As Short
	Public Property sq2TipoMonitBiologica() As Short
		Get
			sq2TipoMonitBiologica = msq2TipoMonitBiologica
		End Get
		Set(ByVal Value As Short)
			msq2TipoMonitBiologica = Value
		End Set
	End Property
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = msq2CodEmpresa
		End Get
		Set(ByVal Value As String)
			msq2CodEmpresa = Value
		End Set
	End Property
	
	Public Property CodExameMedico() As String
		Get
			CodExameMedico = msq2CodExameMedico
		End Get
		Set(ByVal Value As String)
			msq2CodExameMedico = Value
		End Set
	End Property
	
	Public Property DenominacaoRisco() As String
		Get
			DenominacaoRisco = msq2DenominacaoRisco
		End Get
		Set(ByVal Value As String)
			msq2DenominacaoRisco = Value
		End Set
	End Property
	
	Public Property MetExec() As String
		Get
			MetExec = msq2MetExec
		End Get
		Set(ByVal Value As String)
			msq2MetExec = Value
		End Set
	End Property
	
	Public Property CritInterpretacao() As String
		Get
			CritInterpretacao = msq2CritInterpretacao
		End Get
		Set(ByVal Value As String)
			msq2CritInterpretacao = Value
		End Set
	End Property
	
	Public Property Observacao() As String
		Get
			Observacao = msq2Observacao
		End Get
		Set(ByVal Value As String)
			msq2Observacao = Value
		End Set
	End Property
	
	Public Property CodMonitBiologica() As String
		Get
			CodMonitBiologica = msq2CodMonitBiologica
		End Get
		Set(ByVal Value As String)
			msq2CodMonitBiologica = Value
		End Set
	End Property
	
	Public Property BD() As Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As Connection)
			' Assigning a connection also sets mvarTotalSet to True, overriding any earlier
			' TotalSet value.
			mvarCn = Value
			mvarTotalSet = True
		End Set
	End Property
	
	''' <summary>
	''' Codes set by this class: 0 success, 1 no row or end of recordset, 2 error or missing setup,
	''' and from Salva 15 (insert of an existing key) or 45 (update of a missing key).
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
	''' BD and TipoBanco must be set first; New leaves TipoBanco at -1, which makes this refuse with
	''' Retorno 2.
	''' </summary>
	Public Sub MontaSet()
		Dim iSQL As String
		iSQL = ""
		
		If mvarCn Is Nothing Then
			MsgBox("oSauExmQuadroII:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		If mvarTipoBanco = -1 Then
			MsgBox("oSauExmQuadroII:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		' The setup checks run before error trapping, so they report by message box only and never
		' reach the shared error handler.
		On Error GoTo Erro_MontaSet
		
		' Closing the previous recordset keeps repeated calls from leaving it open.
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
		iSQL = "SELECT * FROM SAU_EXM_COMPL_QII"
		
		iSQL = iSQL & " WHERE "
		' Single quotes are doubled so the value stays inside the SQL literal, e.g. A'1 becomes
		' 'A''1'.
		iSQL = iSQL & " sq2CodEmpresa ='" & Replace(msq2CodEmpresa, "'", "''") & "'"
		iSQL = iSQL & " AND sq2CodExameMedico ='" & Replace(msq2CodExameMedico, "'", "''") & "'"
		
		mvarDset = mvarCn.Execute(iSQL)
		
		' With no match the fields keep whatever values they held, only Retorno becomes 1.
		If mvarDset.EOF Then
			mvarRetorno = 1
		Else
			Call sMoveDados()
		End If
		Exit Sub
		
Erro_MontaSet: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description,  , "Método: MontaSet")
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Records in mvarChaveExiste whether the two-column key exists and sets mvarBuscaChave, the
	''' two flags Salva depends on. A TipoBanco of -1 returns False without touching either flag.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim iSQL As String
		Dim rsTemp As Recordset
		
		iSQL = ""
		
		If mvarTipoBanco = -1 Then
			MsgBox("oSauExmQuadroII:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
			Exit Function
		End If
		
		On Error GoTo Erro_RotinaErro
		
		iSQL = "SELECT * FROM SAU_EXM_COMPL_QII"
		
		iSQL = iSQL & " WHERE "
		iSQL = iSQL & " sq2CodEmpresa ='" & Replace(msq2CodEmpresa, "'", "''") & "'"
		iSQL = iSQL & " AND sq2CodExameMedico ='" & Replace(msq2CodExameMedico, "'", "''") & "'"
		
		rsTemp = mvarCn.Execute(iSQL)
		
		If rsTemp.EOF Then
			mvarChaveExiste = False
			' A missing key is still passed to the error handler as code 25, yet the search counts
			' as done.
			CR77Lib.oErr.CR_TrataErros(25, "Chave Inexistente.", 0, "Método: BuscaChave")
			BuscaChave = False
		Else
			mvarChaveExiste = True
			BuscaChave = True
		End If
		
		' Reached only after the query succeeds; the error path at Erro_RotinaErro sets this back
		' to False so Salva refuses.
		mvarBuscaChave = True
		
' The success path falls through into this cleanup, and the error path resumes here, so the
' temporary recordset is closed either way.
Erro_BuscaChave: 
		
		If Not (rsTemp Is Nothing) Then
			rsTemp.Close()
		End If
		
		rsTemp = Nothing
		Exit Function
		
Erro_RotinaErro: 
		
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description,  , "Método: BuscaChave")
		mvarBuscaChave = False
		BuscaChave = False
		Resume Erro_BuscaChave
		
	End Function
	
	''' <summary>
	''' pModo 1 asks for an insert, any other value for an update. Example: BuscaChave found the row
	''' and pModo is 2, so lModo becomes 0 and an UPDATE runs; with pModo 1 instead, Retorno becomes
	''' 15 and nothing is written.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		Dim iSQL As String
		Dim lModo As Short
		iSQL = ""
		If mvarBuscaChave = False Then
			MsgBox("oSauExmQuadroII:Método BuscaChave não executado!", MsgBoxStyle.Critical, "Método: Salva")
			mvarRetorno = 2
			Exit Sub
		End If
		
		On Error GoTo Erro_RotinaErro
		
		' Neither flag changes in this method, so a later Salva still acts on the last BuscaChave
		' result.
		If mvarChaveExiste = False Then
			If pModo = 1 Then
				lModo = 1
			Else
				'Atualizar um registro inexistente
				mvarRetorno = 45
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				'Incluir um registro existente
				mvarRetorno = 15
				Exit Sub
			Else
				lModo = 0
			End If
		End If
		
		If lModo = 1 Then
			iSQL = "INSERT INTO SAU_EXM_COMPL_QII("
			iSQL = iSQL & "sq2CodEmpresa,"
			iSQL = iSQL & "sq2CodExameMedico,"
			iSQL = iSQL & "sq2DenominacaoRisco,"
			iSQL = iSQL & "sq2MetExec,"
			iSQL = iSQL & "sq2CritInterpretacao,"
			iSQL = iSQL & "sq2Observacao, sq2CodMonitBiologica, sq2TipoMonitBiologica)"
			
			iSQL = iSQL & " VALUES ("
			iSQL = iSQL & "'" & Replace(msq2CodEmpresa, "'", "''") & "',"
			iSQL = iSQL & "'" & Replace(msq2CodExameMedico, "'", "''") & "',"
			' Free-text columns go through CR77Lib.oLib.CR_fCheckTexto, while code columns only
			' have their quotes doubled.
			iSQL = iSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(msq2DenominacaoRisco) & "',"
			iSQL = iSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(msq2MetExec) & "',"
			iSQL = iSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(msq2CritInterpretacao) & "',"
			iSQL = iSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(msq2Observacao) & "',"
			iSQL = iSQL & "'" & Replace(msq2CodMonitBiologica, "'", "''") & "',"
			' The short is appended unquoted as digits, e.g. 3 ends the list as ",3)".
			iSQL = iSQL & msq2TipoMonitBiologica & ")"
			
		Else
			' Key columns are never changed by the update; they only pick the row in the WHERE
			' clause.
			iSQL = "UPDATE SAU_EXM_COMPL_QII SET "
			iSQL = iSQL & "sq2DenominacaoRisco ='" & CR77Lib.oLib.CR_fCheckTexto(msq2DenominacaoRisco) & "',"
			iSQL = iSQL & "sq2MetExec ='" & CR77Lib.oLib.CR_fCheckTexto(msq2MetExec) & "',"
			iSQL = iSQL & "sq2CritInterpretacao ='" & CR77Lib.oLib.CR_fCheckTexto(msq2CritInterpretacao) & "',"
			iSQL = iSQL & "sq2Observacao ='" & CR77Lib.oLib.CR_fCheckTexto(msq2Observacao) & "',"
			iSQL = iSQL & "sq2CodMonitBiologica ='" & Replace(msq2CodMonitBiologica, "'", "''") & "',"
			iSQL = iSQL & "sq2TipoMonitBiologica =" & msq2TipoMonitBiologica
			iSQL = iSQL & " WHERE "
			iSQL = iSQL & " sq2CodEmpresa ='" & Replace(msq2CodEmpresa, "'", "''") & "'"
			iSQL = iSQL & " AND sq2CodExameMedico ='" & Replace(msq2CodExameMedico, "'", "''") & "'"
		End If
		
		' adExecuteNoRecords is used because INSERT and UPDATE return no rows.
		mvarCn.Execute(iSQL,  , ExecuteOptionEnum.adExecuteNoRecords)
		
		mvarRetorno = 0
		
Erro_Salva: 
		Exit Sub
		
Erro_RotinaErro: 
		
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description,  , "Método: Salva")
		mvarRetorno = 2
		Resume Erro_Salva
		
	End Sub
	
	''' <summary>
	''' Copies the recordset's current row into the fields, mapping NULL to "" for text and 0 for
	''' the type column. Option Strict Off lets each Value convert implicitly to the field type.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo Erro_MoveDados
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If IsDbNull(mvarDset.Fields("sq2CodEmpresa").Value) Then
			msq2CodEmpresa = ""
		Else
			msq2CodEmpresa = mvarDset.Fields("sq2CodEmpresa").Value
		End If
		
		If IsDbNull(mvarDset.Fields("sq2CodExameMedico").Value) Then
			msq2CodExameMedico = ""
		Else
			msq2CodExameMedico = mvarDset.Fields("sq2CodExameMedico").Value
		End If
		
		If IsDbNull(mvarDset.Fields("sq2DenominacaoRisco").Value) Then
			msq2DenominacaoRisco = ""
		Else
			msq2DenominacaoRisco = mvarDset.Fields("sq2DenominacaoRisco").Value
		End If
		
		If IsDbNull(mvarDset.Fields("sq2MetExec").Value) Then
			msq2MetExec = ""
		Else
			msq2MetExec = mvarDset.Fields("sq2MetExec").Value
		End If
		
		If IsDbNull(mvarDset.Fields("sq2CritInterpretacao").Value) Then
			msq2CritInterpretacao = ""
		Else
			msq2CritInterpretacao = mvarDset.Fields("sq2CritInterpretacao").Value
		End If
		
		If IsDbNull(mvarDset.Fields("sq2Observacao").Value) Then
			msq2Observacao = ""
		Else
			msq2Observacao = mvarDset.Fields("sq2Observacao").Value
		End If
		
		If IsDbNull(mvarDset.Fields("sq2CodMonitBiologica").Value) Then
			msq2CodMonitBiologica = ""
		Else
			msq2CodMonitBiologica = mvarDset.Fields("sq2CodMonitBiologica").Value
		End If
		
		If IsDbNull(mvarDset.Fields("sq2TipoMonitBiologica").Value) Then
			msq2TipoMonitBiologica = 0
		Else
			msq2TipoMonitBiologica = mvarDset.Fields("sq2TipoMonitBiologica").Value
		End If
		
		mvarRetorno = 0
		
		Exit Sub
		
Erro_MoveDados: 
		
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description,  , "Método: MoveDados")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes every row matching the two-column key without checking BD or BuscaChave; Retorno is
	''' 0 whether or not a row matched.
	''' </summary>
	Public Sub Exclui()
		Dim iSQL As String
		iSQL = ""
		On Error GoTo Erro_Exclui
		
		iSQL = "DELETE FROM SAU_EXM_COMPL_QII"
		
		iSQL = iSQL & " WHERE "
		iSQL = iSQL & " sq2CodEmpresa ='" & Replace(msq2CodEmpresa, "'", "''") & "'"
		iSQL = iSQL & " AND sq2CodExameMedico ='" & Replace(msq2CodExameMedico, "'", "''") & "'"
		
		mvarCn.Execute(iSQL,  , ExecuteOptionEnum.adExecuteNoRecords)
		
		mvarRetorno = 0
		
		Exit Sub
		
Erro_Exclui: 
		
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description,  , "Método: Exclui")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Steps through the rows opened by MontaSet, which all share the same key. On Error Resume
	''' Next means a failing MoveNext does not stop the EOF check or the copy.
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
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs from Dispose and ignores errors so cleanup never raises.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		If Not (mvarDset Is Nothing) Then
			mvarDset.Close()
		End If
		mvarDset = Nothing
	End Sub
	
    ''' <summary>
    ''' Uses the login library's connection rather than BD, and returns "" when no row matches or
    ''' any error occurs.
    ''' </summary>
    Public Function GetDescTuss(ByRef pCodAssunto As Object) As String
        Dim rs As ADODB.Recordset
        Dim sql As String
        sql = ""

        On Error GoTo Erro

        GetDescTuss = ""
        sql = "SELECT * FROM PROCDIAG"
        sql = sql & " WHERE cadCodDetAssunto='" & Replace(CStr(pCodAssunto), "'", "''") & "'"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(sql)

        If Not rs.EOF Then
            ' Concatenating with "" turns a NULL column into an empty string instead of failing.
            GetDescTuss = "" & rs.Fields("cadDenominacao").Value
        End If

Bye:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        Exit Function

Erro:
        GetDescTuss = ""
        Resume Bye
    End Function

    ''' <summary>
    ''' Non-numeric input skips the query and returns "" at once; numeric input is placed unquoted
    ''' in the WHERE clause.
    ''' </summary>
    Public Function GetDescRA(ByRef pCodAssunto As Object) As String
        Dim rs As ADODB.Recordset
        Dim sql As String
        sql = ""

        On Error GoTo Erro

        GetDescRA = ""
        If Not IsNumeric(pCodAssunto) Then GoTo Bye
        sql = "SELECT * FROM SAU_TUSS"
        sql = sql & " WHERE Codigo=" & pCodAssunto

        rs = CR77LibLogin.HSIS.BDConexao.Execute(sql)

        If Not rs.EOF Then
            GetDescRA = "" & rs.Fields("DescRolAns").Value
        End If

Bye:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        Exit Function

Erro:
        GetDescRA = ""
        Resume Bye
    End Function

    ''' <summary>
    ''' The -1 for mvarTipoBanco marks the database type as unset until TipoBanco is assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarChaveExiste = False
        mvarBuscaChave = False
        mvarCn = Nothing
        mvarDset = Nothing
        mvarTipoBanco = -1
        msq2CodEmpresa = ""
        msq2CodExameMedico = ""
        msq2DenominacaoRisco = ""
        msq2MetExec = ""
        msq2CritInterpretacao = ""
        msq2Observacao = ""
        msq2CodMonitBiologica = ""
        Class_Initialize_VB6()
    End Sub

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing argument is not tested, so both Dispose paths run the same recordset cleanup.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
