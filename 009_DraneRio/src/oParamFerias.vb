' Reads, writes and deletes rows of PARAMETRO_FERIAS through the ADO connection supplied in BD,
' holding one row at a time in the five pfr fields. MontaSet opens a recordset and copies its
' first row into the fields via sMoveDados. LeProximo then walks forward through the recordset, so
' callers loop while Retorno stays 0. Retorno is the shared status: 0 for a loaded row or a
' successful write, 1 (the value of adLockReadOnly) when no row is left, and 2 after an error.
' Salva and Exclui act on the row keyed by NroParametro and NroOcorPar, and Dispose closes any
' open recordset.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Friend Class oParamFerias
	Implements IDisposable
	
	'---------------------------------------------------------------------------------------
	' DECLARAçÄO DAS Campos LOCAIS
	'---------------------------------------------------------------------------------------
	Private mvarCn As ADODB.Connection = Nothing 'local copy
	''' <summary>
	''' MontaSet opens this recordset and LeProximo advances it. It stays open between calls until
	''' MontaSet reopens it or Dispose closes it.
	''' </summary>
	Private mvarDset As ADODB.Recordset = Nothing 'local copy
	''' <summary>
	''' Every public method except fBuscaChave and ProximoRegistro overwrites this status, so read
	''' Retorno right after the call it belongs to.
	''' </summary>
	Private mvarRetorno As Short 'local copy
	''' <summary>
	''' When True, MontaSet reads the whole table instead of filtering by NroParametro.
	''' </summary>
	Private mvarTotalSet As Boolean
	
	'---------------------------------------------------------------------------------------
	' DESCRIçÄO DAS VARIáVEIS LOCAIS
	'---------------------------------------------------------------------------------------
	
	Private mpfrNroParametro As Short
	Private mpfrNroOcorPar As Short
	Private mpfrDescricao As String = ""
	Private mpfrValor As String = ""
	Private mpfrLimite As Short
	
	'---------------------------------------------------------------------------------------
	' PROPRIEDADES DA CLASSE: PARAMETRO_FERIAS
	'---------------------------------------------------------------------------------------
	Public Property NroParametro() As Short
		Get
			NroParametro = mpfrNroParametro
		End Get
		Set(ByVal Value As Short)
			mpfrNroParametro = Value
		End Set
	End Property
	
	Public Property NroOcorPar() As Short
		Get
			NroOcorPar = mpfrNroOcorPar
		End Get
		Set(ByVal Value As Short)
			mpfrNroOcorPar = Value
		End Set
	End Property
	
	Public Property Descricao() As String
		Get
			Descricao = mpfrDescricao
		End Get
		Set(ByVal Value As String)
			mpfrDescricao = Value
		End Set
	End Property
	
	Public Property Valor() As String
		Get
			Valor = mpfrValor
		End Get
		Set(ByVal Value As String)
			mpfrValor = Value
		End Set
	End Property
	
	Public Property Limite() As Short
		Get
			Limite = mpfrLimite
		End Get
		Set(ByVal Value As Short)
			mpfrLimite = Value
		End Set
	End Property
	
	'---------------------------------------------------------------------------------------
	' PROPRIEDADES DA CLASSE PADRÃO
	'---------------------------------------------------------------------------------------
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal value As ADODB.Connection)
			mvarCn = value
			' Assigning BD switches MontaSet to whole-table mode. To filter, set TotalSet = False
			' after BD, not before.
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
	
	'---------------------------------------------------------------------------------------
	' DECLARAçÄO DAS PROPRIEDADES E MéTODOS DA CLASSE
	'---------------------------------------------------------------------------------------
	Public Sub MontaSet()
		Dim s_sql As String
		
		s_sql = ""
		
		' This check runs before the error handler is armed, so a missing connection shows a
		' message box instead of going through CR_TrataErros.
		If mvarCn Is Nothing Then
			MsgBox6("oParamFerias:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		On Error GoTo trata
		
		'apaga primeiro o recordset se já tiver sido aberto e não tenha sido fechado
		If Not mvarDset Is Nothing Then
			' A second MontaSet call discards the earlier recordset and its position, which ends
			' any LeProximo loop still running over it.
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
		s_sql = "SELECT * FROM PARAMETRO_FERIAS"
		
		If Not mvarTotalSet Then
			' In filtered mode a NroOcorPar of 0 or less selects every occurrence of the
			' parameter. For example, NroParametro 3 with NroOcorPar 0 yields only WHERE
			' pfrNroParametro=3.
			s_sql = s_sql & " WHERE pfrNroParametro=" & mpfrNroParametro
			If mpfrNroOcorPar > 0 Then
				s_sql = s_sql & " AND pfrNroOcorPar=" & mpfrNroOcorPar
			End If
		End If
		
		s_sql = s_sql & " ORDER BY pfrNroParametro, pfrNroOcorPar ASC"
		
		'Abre o recordset
		mvarDset = mvarCn.Execute(s_sql, , 0)
		
		'se for o final do arquivo
		If mvarDset.EOF Then
			' When no rows match, Retorno is 1 and the pfr fields keep whatever values they held
			' before.
			mvarRetorno = ADODB.LockTypeEnum.adLockReadOnly
			Exit Sub
		End If
		
		'Move os dados para as propriedades
		sMoveDados()
		
Exit Sub

trata: 
		Call CR77Lib.oErr.CR_TrataErros((Err.Number), Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Returns the next free occurrence number for pNroParam as MAX(pfrNroOcorPar)+1; stored
	''' occurrences 1, 2 and 5 give 6. MAX over no rows yields NULL, which the IsNull6 branch turns
	''' into 1. Any error returns -1, and Retorno is left unchanged.
	''' </summary>
	Public Function ProximoRegistro(ByVal pNroParam As Short) As Object
		Dim rs As ADODB.Recordset
		Dim s_sql As String
		
		s_sql = ""
		
		On Error GoTo trata
		
		s_sql = "SELECT Max(pfrNroOcorPar) as M FROM PARAMETRO_FERIAS"
		s_sql = s_sql & " WHERE pfrNroParametro=" & pNroParam
		
		rs = mvarCn.Execute(s_sql, , 0)
		
		If rs.EOF Then
			ProximoRegistro = 1
		Else
			If IsNull6(rs.Fields.Item("M").Value) Then
				ProximoRegistro = 1
			Else
				ProximoRegistro = rs.Fields.Item("M").Value + 1
			End If
		End If
		
fim: 
		' Both the normal path and the error path (through Resume fim) reach this point, so the
		' recordset is closed either way.
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing
		Exit Function
		
trata: 
		Call CR77Lib.oErr.CR_TrataErros((Err.Number), Err.Description, 0, "Método: ProximoRegistro")
		ProximoRegistro = -1
		Resume fim
		
	End Function
	
	''' <summary>
	''' Upserts the row keyed by NroParametro and NroOcorPar: an existence SELECT chooses INSERT
	''' when nothing matches and otherwise an UPDATE of Descricao, Valor and Limite. Descricao and
	''' Valor pass through CR_fCheckTexto and CR_DesformatVlr before being quoted. Retorno is 0 on
	''' success and 2 after an error.
	''' </summary>
	Public Sub Salva()
		Dim s_sql As String, recordset As ADODB.Recordset
		Dim s_vlr As String
		Dim s_txt As String
		
		s_sql = ""
		
		'Verifica primeiro se o registro já existe
		On Error GoTo trata
		
		s_sql = "SELECT * FROM PARAMETRO_FERIAS"
		s_sql = s_sql & " WHERE pfrNroParametro=" & mpfrNroParametro
		s_sql = s_sql & " AND pfrNroOcorPar=" & mpfrNroOcorPar
		
		recordset = mvarCn.Execute(s_sql, , 0)
		
		If recordset.EOF Then
			'não existe, então terá que ser inserido
			s_sql = "INSERT INTO PARAMETRO_FERIAS "
			s_sql = s_sql & "(pfrNroParametro,pfrNroOcorPar,pfrDescricao,"
			s_sql = s_sql & "pfrValor,pfrLimite)"
			s_sql = s_sql & " VALUES ("
			s_sql = s_sql & mpfrNroParametro & ","
			s_sql = s_sql & mpfrNroOcorPar & ","
			s_sql = s_sql & "'" & CR77Lib.oLib.CR_fCheckTexto(mpfrDescricao) & "',"
			s_sql = s_sql & "'" & CR77Lib.oLib.CR_DesformatVlr(mpfrValor) & "',"
			s_sql = s_sql & mpfrLimite & ")"
		Else
			'se existir, então, atualiza com os dados
			s_sql = "UPDATE PARAMETRO_FERIAS SET "
			s_sql = s_sql & "pfrDescricao='" & CR77Lib.oLib.CR_fCheckTexto(mpfrDescricao) & "',"
			s_sql = s_sql & "pfrValor='" & CR77Lib.oLib.CR_DesformatVlr(mpfrValor) & "',"
			s_sql = s_sql & "pfrLimite=" & mpfrLimite
			s_sql = s_sql & " WHERE pfrNroParametro=" & mpfrNroParametro
			s_sql = s_sql & " AND pfrNroOcorPar=" & mpfrNroOcorPar
		End If
		
		'EXECUTA A INSERçÄO OU ALTERAçÄO DESEJADA
		mvarCn.Execute(s_sql)
		
		mvarRetorno = 0
		
fim: 
		' The existence-check recordset is closed here on both the success path and the error
		' path.
		If Not recordset Is Nothing Then recordset.Close()
		recordset = Nothing
		Exit Sub
		
trata: 
		Call CR77Lib.oErr.CR_TrataErros((Err.Number), Err.Description, 0, "Método: Salva")
		mvarRetorno = 2
		Resume fim
		Resume
		
	End Sub

    ''' <summary>
    ''' Reports whether any row of parameter 17 already holds the current Valor, doubling single
    ''' quotes for the literal. NroParametro and NroOcorPar play no part. There is no error handler,
    ''' so a failed query raises to the caller.
    ''' </summary>
    Public Function fBuscaChave() As Boolean
        'RETORNA TRUE SE O REGISTRO JÁ EXISTIR
        Dim rs As ADODB.Recordset
        Dim s_sql As String
        s_sql = "SELECT * FROM PARAMETRO_FERIAS"
        fBuscaChave = False
        s_sql = s_sql & " WHERE pfrNroParametro = 17"
        s_sql = s_sql & " AND pfrvalor='" & Replace(mpfrValor, "'", "''") & "'"

        rs = mvarCn.Execute(s_sql, , 0)

        If rs.EOF Then
            fBuscaChave = False
        Else
            fBuscaChave = True
        End If
        rs.Close()
        rs = Nothing

    End Function
	
	''' <summary>
	''' Copies the current recordset row into the pfr fields, mapping NULL columns to 0 or an empty
	''' string. Sets Retorno to 0 after loading, 1 when there is no recordset or it is at EOF, and 2
	''' if a field read or conversion fails.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo trata
		
		If mvarDset Is Nothing Then
			mvarRetorno = ADODB.LockTypeEnum.adLockReadOnly
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = ADODB.LockTypeEnum.adLockReadOnly
			Exit Sub
		End If
		
		If IsNull6(mvarDset.Fields("pfrNroParametro").Value) Then
			mpfrNroParametro = 0
		Else
			mpfrNroParametro = mvarDset.Fields("pfrNroParametro").Value
		End If
		
		If IsNull6(mvarDset.Fields("pfrNroOcorPar").Value) Then
			mpfrNroOcorPar = 0
		Else
			mpfrNroOcorPar = mvarDset.Fields("pfrNroOcorPar").Value
		End If
		
		If IsNull6(mvarDset.Fields("pfrDescricao").Value) Then
			mpfrDescricao = ""
		Else
			mpfrDescricao = mvarDset.Fields("pfrDescricao").Value
		End If
		
		If IsNull6(mvarDset.Fields("pfrValor").Value) Then
			mpfrValor = ""
		Else
			mpfrValor = mvarDset.Fields("pfrValor").Value
		End If
		
		If IsNull6(mvarDset.Fields("pfrLimite").Value) Then
			mpfrLimite = 0
		Else
			mpfrLimite = mvarDset.Fields("pfrLimite").Value
		End If
		
		mvarRetorno = 0
		
Exit Sub

trata: 
		Call CR77Lib.oErr.CR_TrataErros((Err.Number), Err.Description, 0, "Método: MoveDados")
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes the one row matching both NroParametro and NroOcorPar. A DELETE that matches nothing
	''' raises no error, so Retorno still becomes 0.
	''' </summary>
	Public Sub Exclui()
		Dim s_sql As String
		
		s_sql = ""
		
		On Error GoTo Trata
		
		s_sql = "DELETE FROM PARAMETRO_FERIAS"
		s_sql = s_sql & " WHERE pfrNroParametro=" & mpfrNroParametro
		s_sql = s_sql & " AND pfrNroOcorPar=" & mpfrNroOcorPar
		
		mvarCn.Execute(s_sql)
		
		mvarRetorno = 0
		
Exit Sub

Trata: 
		Call CR77Lib.oErr.CR_TrataErros((Err.Number), Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
		
	End Sub

    ''' <summary>
    ''' Deletes every parameter-16 row, whatever the current field values are.
    ''' </summary>
    Public Sub ExcluiParam16()
        Dim s_sql As String

        s_sql = ""

        On Error GoTo Trata

        s_sql = "DELETE FROM PARAMETRO_FERIAS"
        s_sql = s_sql & " WHERE pfrNroParametro = 16"

        mvarCn.Execute(s_sql)

        mvarRetorno = 0

        Exit Sub

Trata:
        Call CR77Lib.oErr.CR_TrataErros((Err.Number), Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2

    End Sub
	
	Public Sub LeProximo()
		' Errors are suppressed here, but sMoveDados still reports its own failures by setting
		' Retorno to 2.
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = ADODB.LockTypeEnum.adLockReadOnly
			Exit Sub
		End If
		
		' The cursor advances before loading because MontaSet has already loaded the first row.
		' Reversing the order would return that row twice.
		mvarDset.MoveNext()
		
		If mvarDset.EOF Then
			mvarRetorno = ADODB.LockTypeEnum.adLockReadOnly
			Exit Sub
		End If
		
		sMoveDados()
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	Private Sub Class_Terminate_VB6()
		'trap errors since these occur when the form it was passed on is closed
		'before the user shuts down the app!
		On Error Resume Next
		If Not mvarDset Is Nothing Then mvarDset.Close()
		mvarDset = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Me.Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		' The disposing flag is not consulted. Only the recordset is closed; the connection held
		' in BD is left open for its owner.
		Class_Terminate_VB6()
	End Sub
End Class
