' Maps one row of CST_CUSTOMIZACAO, keyed by CD_CUSTOM_ID plus NM_CUSTOM, onto string properties,
' and reads, counts, inserts, updates and deletes such rows over an ADO connection handed in by
' the caller. Each statement is built as text with values wrapped in $[ ] markers and passed
' through oSQL.CR_Traduz; the CR_SQLGerado result is what gets executed. Failures go to
' oErr.CR_ExibeErros and are reported back through Retorno rather than raised. Reading is
' cursor-style: MontaSet opens the recordset and loads the first row, LeProximo advances it, and
' both fill the properties through sMoveDados.
Option Strict Off
Option Explicit On

Friend Class oCST_CUSTOMIZACAO
	Implements IDisposable
	
	' Nome da Classe - Maio/2000
	Private Const ctObj As String = "oCST_CUSTOMIZACAO"
	
	'Propriedades do banco de dados
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Recordset shared by MontaSet, LeProximo and sMoveDados; its current row is the one copied
	''' into the column fields.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Outcome of the last Edita, Exclui, Inclui, MontaSet or LeProximo, one of the
	''' Etiquetas80.eRetorno values; callers must read it through Retorno, since none of these
	''' methods raise errors to the caller.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, CalcNroRegs, Exclui and MontaSet omit the WHERE on the key pair and so act on
	''' every row of the table; Edita and Inclui ignore it.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Connection kind; New sets it to tpNoValid, and CalcNroRegs and MontaSet refuse to run until
	''' BDClasse assigns another value.
	''' </summary>
	Private mTipoBanco As Short
	
	' Propriedades de colunas da tabela
	
	Private mCD_CUSTOM_ID As String
	''' <summary>
	''' Together with mCD_CUSTOM_ID forms the key that CalcNroRegs, Edita, Exclui and MontaSet
	''' filter on; the two are always matched together, never one alone.
	''' </summary>
	Private mNM_CUSTOM As String
	
	''' <summary>
	''' Non-key columns written by Inclui and Edita; sMoveDados turns database nulls in them into
	''' empty strings.
	''' </summary>
	Private mDS_RES As String
	
	Private mDS_DET_01 As String
	
	Private mDS_DET_02 As String
	
	Private mDS_DET_03 As String
	
	Private mDS_DET_04 As String
	
	Private mDS_DET_05 As String
	
	''' <summary>
	''' Exposes the CD_CUSTOM_ID column under a shorter name; set it, with NM_CUSTOM, before any
	''' filtered call.
	''' </summary>
	Public Property CUSTOM_ID() As String
		Get
			CUSTOM_ID = mCD_CUSTOM_ID
		End Get
		Set(ByVal Value As String)
			mCD_CUSTOM_ID = Value
		End Set
	End Property
	
	Public Property NM_CUSTOM() As String
		Get
			NM_CUSTOM = mNM_CUSTOM
		End Get
		Set(ByVal Value As String)
			mNM_CUSTOM = Value
		End Set
	End Property
	
	Public Property DS_RES() As String
		Get
			DS_RES = mDS_RES
		End Get
		Set(ByVal Value As String)
			mDS_RES = Value
		End Set
	End Property
	
	Public Property DS_DET_01() As String
		Get
			DS_DET_01 = mDS_DET_01
		End Get
		Set(ByVal Value As String)
			mDS_DET_01 = Value
		End Set
	End Property
	
	Public Property DS_DET_02() As String
		Get
			DS_DET_02 = mDS_DET_02
		End Get
		Set(ByVal Value As String)
			mDS_DET_02 = Value
		End Set
	End Property
	
	Public Property DS_DET_03() As String
		Get
			DS_DET_03 = mDS_DET_03
		End Get
		Set(ByVal Value As String)
			mDS_DET_03 = Value
		End Set
	End Property
	
	Public Property DS_DET_04() As String
		Get
			DS_DET_04 = mDS_DET_04
		End Get
		Set(ByVal Value As String)
			mDS_DET_04 = Value
		End Set
	End Property
	
	Public Property DS_DET_05() As String
		Get
			DS_DET_05 = mDS_DET_05
		End Get
		Set(ByVal Value As String)
			mDS_DET_05 = Value
		End Set
	End Property
	
	''' <summary>
	''' Assigning a connection also sets TotalSet to True, so a caller who wants the key filter must
	''' set TotalSet = False after this assignment, not before it.
	''' </summary>
	Public WriteOnly Property BDConexao() As ADODB.Connection
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = CType(Value, ADODB.Connection)
			mTotalSet = True
		End Set
	End Property
	
	''' <summary>
	''' Read after each call; CalcNroRegs leaves it unchanged and reports through its return value
	''' instead.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Sets the connection kind compared against tpNoValid; only CalcNroRegs and MontaSet check it,
	''' while Edita, Exclui and Inclui run regardless.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Returns the value of SELECT COUNT(*) for the whole table when TotalSet is True, or for the
	''' one key pair otherwise; an invalid connection kind, a translation failure or a runtime error
	''' shows a message and yields 0.
	''' </summary>
	Public Function CalcNroRegs() As Integer
		'---------------------------------------------------------------------------------------
		' Procedimento : CalcNroRegs
		' Data/Hora    : 06/2002
		' Objetivo     : Calcula o nro de registros da tabela logica (na tabela fisica)
		'---------------------------------------------------------------------------------------
		Dim Sql As String
		Dim VAux As ADODB.Recordset
		Dim xRetorno As Short
		
		On Error GoTo TrataErro
		
		' Default result, so every early exit returns 0.
		CalcNroRegs = 0
		
		'Verifica o tipo de conexao (ODBC ou SQL)
		If mTipoBanco = Etiquetas80.eTipoConexao.tpNoValid Then
			xRetorno = oErr.CR_ExibeErros(Etiquetas80.eErr.errBDTipoConexaoInvalida, "", vbCritical, "Método: CalcNroRegs", eTpMsgProg.MsgProg)
			Exit Function
		End If
		
		
		'Monta a query para as colunas de uma tabela
		Sql = "SELECT COUNT(*) AS C "
		Sql = Sql & " FROM "
		Sql = Sql & "CST_CUSTOMIZACAO"
		
		' Example: with CUSTOM_ID A1 and NM_CUSTOM X the text handed to CR_Traduz ends in WHERE
		' CD_CUSTOM_ID =$[A1] AND NM_CUSTOM =$[X].
		If Not mTotalSet Then
			Sql = Sql & " WHERE "
			Sql = Sql & "CD_CUSTOM_ID" & " =" & "$[" & mCD_CUSTOM_ID & "]"
			Sql = Sql & " AND "
			Sql = Sql & "NM_CUSTOM" & " =" & "$[" & mNM_CUSTOM & "]"
		End If
		
		'Traduz a SQL para a linguagem do banco de dados no qual está apontando
		With oSQL
			' Nothing is executed unless CR_Traduz succeeds; on failure the message carries both
			' the translation error and the generated text.
			If .CR_Traduz(Sql, False) Then
				'executa a query
				VAux = mCnx.Execute(CStr(.CR_SQLGerado))
			Else
				xRetorno = oErr.CR_ExibeErros(Etiquetas80.eErr.errMtdErroTraducao, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: CalcNroRegs", eTpMsgProg.MsgSis)
				GoTo TrataSaida
			End If
		End With
		
		'Atribui o retorno dos campos ao Objeto
		CalcNroRegs = VAux.Fields("c").Value
		
' Reached on success and after errors; the count recordset is closed only if it exists and is
' open, since an error may leave it unassigned.
TrataSaida: 
		If Not VAux Is Nothing Then
			If (VAux.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then VAux.Close()
		End If
		VAux = Nothing
		Exit Function
		
' Any runtime error forces the result back to 0 and still passes through the cleanup above.
TrataErro: 
		xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: CalcNroRegs", eTpMsgProg.MsgSis)
		CalcNroRegs = 0
		Resume TrataSaida
	End Function
	
	''' <summary>
	''' Updates the six descriptive columns of the row matching the current key pair without
	''' consulting TotalSet; an UPDATE that matches no row raises no error and still ends with
	''' SemErro.
	''' </summary>
	Public Sub Edita()
		'---------------------------------------------------------------------------------------
		' Procedimento : Edita
		' Data/Hora    : 06/2002
		' Objetivo     : Edita um registro da tabela logica (na tabela fisica)
		'---------------------------------------------------------------------------------------
		Dim Sql As String
		Dim xRetorno As Short
		
		On Error GoTo TrataErro
		
		' The key columns appear only in the WHERE, so Edita can never change a row's key.
		Sql = "UPDATE CST_CUSTOMIZACAO SET "
		Sql = Sql & "DS_RES" & " =" & "$[" & mDS_RES & "]" & ", "
		Sql = Sql & "DS_DET_01" & " =" & "$[" & mDS_DET_01 & "]" & ", "
		Sql = Sql & "DS_DET_02" & " =" & "$[" & mDS_DET_02 & "]" & ", "
		Sql = Sql & "DS_DET_03" & " =" & "$[" & mDS_DET_03 & "]" & ", "
		Sql = Sql & "DS_DET_04" & " =" & "$[" & mDS_DET_04 & "]" & ", "
		Sql = Sql & "DS_DET_05" & " =" & "$[" & mDS_DET_05 & "]"
		Sql = Sql & " WHERE "
		Sql = Sql & "CD_CUSTOM_ID" & " =" & "$[" & mCD_CUSTOM_ID & "]"
		Sql = Sql & " AND "
		Sql = Sql & "NM_CUSTOM" & " =" & "$[" & mNM_CUSTOM & "]"
		
		'Traduz a SQL para a linguagem do banco de dados ao qual está apontando
		With oSQL
			If .CR_Traduz(Sql, False) Then
				'Executa a query
				mCnx.Execute(CStr(.CR_SQLGerado))
			Else
				xRetorno = oErr.CR_ExibeErros(Etiquetas80.eErr.errMtdErroTraducao, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Edita", eTpMsgProg.MsgSis)
				mRetorno = Etiquetas80.eRetorno.TrataErro
				' Leaves without reaching the SemErro assignment, so Retorno stays TrataErro.
				Exit Sub
			End If
		End With
		
		mRetorno = Etiquetas80.eRetorno.SemErro
		
TrataSaida: 
		Exit Sub
		
TrataErro: 
		xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Edita", eTpMsgProg.MsgSis)
		mRetorno = Etiquetas80.eRetorno.TrataErro
		Resume TrataSaida
	End Sub
	
	''' <summary>
	''' Deletes the row for the current key pair, or every row of CST_CUSTOMIZACAO when TotalSet is
	''' True, which is the state right after BDConexao is assigned.
	''' </summary>
	Public Sub Exclui()
		'---------------------------------------------------------------------------------------
		' Procedimento : Exclui
		' Data/Hora    : 06/2002
		' Objetivo     : Exclui um registro da tabela logica (na tabela fisica)
		'---------------------------------------------------------------------------------------
		Dim Sql As String
		Dim xRetorno As Short
		
		On Error GoTo TrataErro
		
		'Monta a query para as colunas de uma tabela
		Sql = "DELETE FROM CST_CUSTOMIZACAO"
		
		If Not mTotalSet Then
			Sql = Sql & " WHERE "
			Sql = Sql & "CD_CUSTOM_ID" & " =" & "$[" & mCD_CUSTOM_ID & "]"
			Sql = Sql & " AND "
			Sql = Sql & "NM_CUSTOM" & " =" & "$[" & mNM_CUSTOM & "]"
		End If
		
		'Traduz a SQL para a linguagem do banco de dados ao qual está apontando
		With oSQL
			If .CR_Traduz(Sql, False) Then
				'Executa a query
				mCnx.Execute(CStr(.CR_SQLGerado))
			Else
				xRetorno = oErr.CR_ExibeErros(Etiquetas80.eErr.errMtdErroTraducao, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", eTpMsgProg.MsgSis)
				mRetorno = Etiquetas80.eRetorno.TrataErro
				Exit Sub
			End If
		End With
		
		mRetorno = Etiquetas80.eRetorno.SemErro
		
TrataSaida: 
		Exit Sub
		
TrataErro: 
		xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", eTpMsgProg.MsgSis)
		mRetorno = Etiquetas80.eRetorno.TrataErro
		Resume TrataSaida
	End Sub
	
	''' <summary>
	''' Inserts a row built from all eight fields, key included; any error raised by Execute lands
	''' in TrataErro and sets Retorno to TrataErro.
	''' </summary>
	Public Sub Inclui()
		'---------------------------------------------------------------------------------------
		' Procedimento : Inclui
		' Data/Hora    : 06/2002
		' Objetivo     : Inclui um registro da tabela logica (na tabela fisica)
		'---------------------------------------------------------------------------------------
		Dim Sql As String
		Dim xRetorno As Short
		
		
		On Error GoTo TrataErro
		
		'Monta a query para as colunas de uma tabela
		Sql = "INSERT INTO CST_CUSTOMIZACAO "
		Sql = Sql & "("
		Sql = Sql & "CD_CUSTOM_ID" & ","
		Sql = Sql & "NM_CUSTOM" & ","
		Sql = Sql & "DS_RES" & ", "
		Sql = Sql & "DS_DET_01" & ", "
		Sql = Sql & "DS_DET_02" & ", "
		Sql = Sql & "DS_DET_03" & ", "
		Sql = Sql & "DS_DET_04" & ", "
		Sql = Sql & "DS_DET_05"
		Sql = Sql & ")"
		Sql = Sql & " VALUES "
		Sql = Sql & "("
		' Values follow the same order as the column list above, so a new column must be added to
		' both lists at the same position.
		Sql = Sql & "$[" & mCD_CUSTOM_ID & "]" & ","
		Sql = Sql & "$[" & mNM_CUSTOM & "]" & ","
		Sql = Sql & "$[" & mDS_RES & "]" & ", "
		Sql = Sql & "$[" & mDS_DET_01 & "]" & ", "
		Sql = Sql & "$[" & mDS_DET_02 & "]" & ", "
		Sql = Sql & "$[" & mDS_DET_03 & "]" & ", "
		Sql = Sql & "$[" & mDS_DET_04 & "]" & ", "
		Sql = Sql & "$[" & mDS_DET_05 & "]"
		Sql = Sql & ")"
		
		'Traduz a SQL para a linguagem do banco de dados ao qual está apontando
		With oSQL
			If .CR_Traduz(Sql, False) Then
				'Executa a query
				mCnx.Execute(CStr(.CR_SQLGerado))
			Else
				xRetorno = oErr.CR_ExibeErros(Etiquetas80.eErr.errMtdErroTraducao, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Inclui", eTpMsgProg.MsgSis)
				mRetorno = Etiquetas80.eRetorno.TrataErro
				Exit Sub
			End If
		End With
		
		mRetorno = Etiquetas80.eRetorno.SemErro
		
TrataSaida: 
		Exit Sub
		
TrataErro: 
		xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Inclui", eTpMsgProg.MsgSis)
		mRetorno = Etiquetas80.eRetorno.TrataErro
		Resume TrataSaida
	End Sub
	
	''' <summary>
	''' Advances the recordset opened by MontaSet and reloads the fields; with no recordset or past
	''' the last row Retorno becomes DadoNaoEncontrado and the fields keep the previous row's
	''' values.
	''' </summary>
	Public Sub LeProximo()
		'---------------------------------------------------------------------------------------
		' Procedimento : LeProximo
		' Data/Hora    : 06/2002
		' Objetivo     : Le o proximo registro do Dset e transfere p/ variaveis
		'---------------------------------------------------------------------------------------
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = Etiquetas80.eRetorno.DadoNaoEncontrado
			Exit Sub
		End If
		
		' Under On Error Resume Next a failed MoveNext is not reported; the EOF check that follows
		' decides the result.
		mDset.MoveNext()
		
		If mDset.EOF Then
			mRetorno = Etiquetas80.eRetorno.DadoNaoEncontrado
			Exit Sub
		End If
		
		Call sMoveDados()
	End Sub
	
	''' <summary>
	''' Opens the recordset for the current key pair, or for the whole table when TotalSet is True,
	''' and loads its first row; must run before LeProximo. The connection is checked first, then
	''' the connection kind.
	''' </summary>
	Public Sub MontaSet()
		'---------------------------------------------------------------------------------------
		' Procedimento : MontaSet
		' Data/Hora    : 06/2002
		' Objetivo     : Carrega os resultados da query no DSET (recordset)
		'---------------------------------------------------------------------------------------
		Dim Sql As String
		Dim xRetorno As Short
		
		On Error GoTo TrataErro
		
		Sql = ""
		
		If mCnx Is Nothing Then
			xRetorno = oErr.CR_ExibeErros(Etiquetas80.eErr.errBDConexaoNaoAberta, "", vbCritical, "Método: MontaSet", eTpMsgProg.MsgProg)
			mRetorno = Etiquetas80.eRetorno.TrataErro
			Exit Sub
		End If
		
		
		If mTipoBanco = Etiquetas80.eTipoConexao.tpNoValid Then
			xRetorno = oErr.CR_ExibeErros(Etiquetas80.eErr.errBDTipoConexaoInvalida, "", vbCritical, "Método: MontaSet", eTpMsgProg.MsgProg)
			mRetorno = Etiquetas80.eRetorno.TrataErro
			Exit Sub
		End If
		
		' A recordset from an earlier MontaSet is closed and replaced, so reading restarts from
		' the first row.
		If Not mDset Is Nothing Then
			If (mDset.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then mDset.Close()
		End If
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		'Monta a query para as colunas de uma tabela
		Sql = "SELECT * FROM CST_CUSTOMIZACAO"
		If Not mTotalSet Then
			Sql = Sql & " WHERE "
			Sql = Sql & "CD_CUSTOM_ID" & " =" & "$[" & mCD_CUSTOM_ID & "]"
			Sql = Sql & " AND "
			Sql = Sql & "NM_CUSTOM" & " =" & "$[" & mNM_CUSTOM & "]"
		End If
		
		With oSQL
			If .CR_Traduz(Sql, False) Then
				'Executa a query
				mDset = mCnx.Execute(CStr(.CR_SQLGerado))
			Else
				xRetorno = oErr.CR_ExibeErros(Etiquetas80.eErr.errMtdErroTraducao, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", eTpMsgProg.MsgSis)
				mRetorno = Etiquetas80.eRetorno.TrataErro
				Exit Sub
			End If
		End With
		
		' An empty result leaves the fields untouched and sets DadoNaoEncontrado.
		If mDset.EOF Then
			mRetorno = Etiquetas80.eRetorno.DadoNaoEncontrado
			Exit Sub
		End If
		
		Call sMoveDados()
		
TrataSaida: 
		Exit Sub
		
TrataErro: 
		' This one error number sets TrataErro without showing a message; all others are
		' displayed.
		If Err.Number = -2147217865 Then
			mRetorno = Etiquetas80.eRetorno.TrataErro
		Else
			xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", eTpMsgProg.MsgSis)
			mRetorno = Etiquetas80.eRetorno.TrataErro
			Resume TrataSaida
		End If
	End Sub
	
	''' <summary>
	''' Copies the current row's eight columns into the fields; concatenating with an empty string
	''' turns a database null into an empty string. SemErro is set only after a row has actually
	''' been copied.
	''' </summary>
	Private Sub sMoveDados()
		'---------------------------------------------------------------------------------------
		' Procedimento : MoveDados
		' Data/Hora    : 06/2002
		' Objetivo     : Coloca o valor lido nas variaveis de classe
		'-------------------------------------------------------------------------------------
		Dim xRetorno As Short
		
		On Error GoTo TrataErro
		
		If mDset Is Nothing Then
			mRetorno = Etiquetas80.eRetorno.DadoNaoEncontrado
			Exit Sub
		End If
		If mDset.EOF Then
			mRetorno = Etiquetas80.eRetorno.DadoNaoEncontrado
			Exit Sub
		End If
		
		' Atribui os valores a suas respectivas variaveis.
		mCD_CUSTOM_ID = "" & mDset.Fields("CD_CUSTOM_ID").Value
		mNM_CUSTOM = "" & mDset.Fields("NM_CUSTOM").Value
		mDS_RES = "" & mDset.Fields("DS_RES").Value
		mDS_DET_01 = "" & mDset.Fields("DS_DET_01").Value
		mDS_DET_02 = "" & mDset.Fields("DS_DET_02").Value
		mDS_DET_03 = "" & mDset.Fields("DS_DET_03").Value
		mDS_DET_04 = "" & mDset.Fields("DS_DET_04").Value
		mDS_DET_05 = "" & mDset.Fields("DS_DET_05").Value
		
		mRetorno = Etiquetas80.eRetorno.SemErro
		Exit Sub
		
TrataErro: 
		xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", eTpMsgProg.MsgSis)
		mRetorno = Etiquetas80.eRetorno.TrataErro
	End Sub
	
	
	''' <summary>
	''' Starts with no connection or recordset, every column empty and the connection kind invalid,
	''' so BDConexao and BDClasse must be assigned before use.
	''' </summary>
	Sub New()
		
		'Variaveis recebidas pela parent p/ acesso ao banco
		mCnx = Nothing
		mDset = Nothing
		
		'variaveis opcionais
		mTipoBanco = Etiquetas80.eTipoConexao.tpNoValid
		
		'Variaveis de colunas
		mCD_CUSTOM_ID = ""
		mNM_CUSTOM = ""
		mDS_RES = ""
		mDS_DET_01 = ""
		mDS_DET_02 = ""
		mDS_DET_03 = ""
		mDS_DET_04 = ""
		mDS_DET_05 = ""
		
		Class_Initialize_VB6()
	End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets the cleanup finish even if closing the recordset fails.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        If Not mDset Is Nothing Then
            If (mDset.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then mDset.Close()
        End If
        mDset = Nothing
        mCnx = Nothing
    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' Calls the cleanup with disposing True; the flag is not consulted, so each Dispose call
    ''' repeats the same close-and-release.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Closes the recordset and drops references. The connection supplied through
    ''' BDConexao is not closed here.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
