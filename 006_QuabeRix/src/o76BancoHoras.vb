Option Strict Off
Option Explicit On

Friend Class o76BancoHoras
	Implements IDisposable
	
	'Método: CRGerador.BAS.cls
	Private Const ctObj As String = "o76BancoHoras"
	
	
	
	'Dependências
	'Ado 2
	
	Private mChaveExiste As Boolean 'local variable(s) to hold property value(s)
	Private mBuscaChave As Boolean
	
	Private mCnx As ADODB.Connection 'local copy
	Private mDset As ADODB.Recordset
	
	''' <summary>
	''' Retorno codes as set in this class: 0 means success, 1 means an empty set or end of set, and
	''' 2 means an error that was already reported through oErr.
	''' </summary>
	Private mRetorno As Short 'local copy
	Private mTotalSet As Boolean 'local copy
	Private mOrdemSet As Short 'local copy
	Private mTipoBanco As Short 'local copy
	
	Private mcrbCodEmpresa As String 'local copy
	Private mcrbDataCompet As Integer 'local copy
	Private mcrbCodPessoa As Integer 'local copy
	Private mcrbNroFilial As Short 'local copy
	Private mcrbCodLotacao As String 'local copy
	Private mcrbCodCargo As String 'local copy
	Private mcrbTipoPessoa As String 'local copy
	Private mcrbNroMatrExterno As Integer 'local copy
	Private mcrbTotalSub1 As Double 'local copy
	Private mcrbTotalSub2 As Double 'local copy
	Private mcrbTotalSub3 As Double 'local copy
	Private mcrbTotalSub4 As Double 'local copy
	Public Property CodEmpresa() As String
		Get
			'*---------------------------------------------------------------------------
			'* 'código da empresa conforme cadastrado no ABA - Administração do Backoffice
			'* Campo texto de tamanho [10]. Colunas possíveis: [crbCodEmpresa]
			'*---------------------------------------------------------------------------
			CodEmpresa = mcrbCodEmpresa
		End Get
		Set(ByVal Value As String)
			'*---------------------------------------------------------------------------
			'* 'código da empresa conforme cadastrado no ABA - Administração do Backoffice
			'* Campo texto de tamanho [10]. Colunas possíveis: [crbCodEmpresa]
			'*---------------------------------------------------------------------------
			mcrbCodEmpresa = Value
		End Set
	End Property
	
	Public Property DataCompet() As Integer
		Get
			'*---------------------------------------------------------------------------
			'* 'data de competência dos valores informados (sempre dia primeiro de um mês válido)
			'* Campo longo de tamanho [4]. Colunas possíveis: [crbDataCompet]
			'*---------------------------------------------------------------------------
			DataCompet = mcrbDataCompet
		End Get
		Set(ByVal Value As Integer)
			'*---------------------------------------------------------------------------
			'* 'data de competência dos valores informados (sempre dia primeiro de um mês válido)
			'* Campo longo de tamanho [4]. Colunas possíveis: [crbDataCompet]
			'*---------------------------------------------------------------------------
			mcrbDataCompet = Value
		End Set
	End Property
	
	Public Property CodPessoa() As Integer
		Get
			'*---------------------------------------------------------------------------
			'* 'código da pessoa cadastrada em RHU_PESSOA
			'* Campo longo de tamanho [4]. Colunas possíveis: [crbCodPessoa]
			'*---------------------------------------------------------------------------
			CodPessoa = mcrbCodPessoa
		End Get
		Set(ByVal Value As Integer)
			'*---------------------------------------------------------------------------
			'* 'código da pessoa cadastrada em RHU_PESSOA
			'* Campo longo de tamanho [4]. Colunas possíveis: [crbCodPessoa]
			'*---------------------------------------------------------------------------
			mcrbCodPessoa = Value
		End Set
	End Property
	
	Public Property NroFilial() As Short
		Get
			'*---------------------------------------------------------------------------
			'* 'código da filial (sempre zero)
			'* Campo inteiro de tamanho [2]. Colunas possíveis: [crbNroFilial]
			'*---------------------------------------------------------------------------
			NroFilial = mcrbNroFilial
		End Get
		Set(ByVal Value As Short)
			'*---------------------------------------------------------------------------
			'* 'código da filial (sempre zero)
			'* Campo inteiro de tamanho [2]. Colunas possíveis: [crbNroFilial]
			'*---------------------------------------------------------------------------
			mcrbNroFilial = Value
		End Set
	End Property
	
	Public Property CodLotacao() As String
		Get
			'*---------------------------------------------------------------------------
			'* 'lotação da pessoa na data de competência informada
			'* Campo texto de tamanho [12]. Colunas possíveis: [crbCodLotacao]
			'*---------------------------------------------------------------------------
			CodLotacao = mcrbCodLotacao
		End Get
		Set(ByVal Value As String)
			'*---------------------------------------------------------------------------
			'* 'lotação da pessoa na data de competência informada
			'* Campo texto de tamanho [12]. Colunas possíveis: [crbCodLotacao]
			'*---------------------------------------------------------------------------
			mcrbCodLotacao = Value
		End Set
	End Property
	
	Public Property CodCargo() As String
		Get
			'*---------------------------------------------------------------------------
			'* 'cargo da pessoa na data de competência informada
			'* Campo texto de tamanho [20]. Colunas possíveis: [crbCodCargo]
			'*---------------------------------------------------------------------------
			CodCargo = mcrbCodCargo
		End Get
		Set(ByVal Value As String)
			'*---------------------------------------------------------------------------
			'* 'cargo da pessoa na data de competência informada
			'* Campo texto de tamanho [20]. Colunas possíveis: [crbCodCargo]
			'*---------------------------------------------------------------------------
			mcrbCodCargo = Value
		End Set
	End Property
	
	Public Property TipoPessoa() As String
		Get
			'*---------------------------------------------------------------------------
			'* 'tipo de pessoa (FUN/ADM/EST/PRO/AUT)
			'* Campo texto de tamanho [3]. Colunas possíveis: [crbTipoPessoa]
			'*---------------------------------------------------------------------------
			TipoPessoa = mcrbTipoPessoa
		End Get
		Set(ByVal Value As String)
			'*---------------------------------------------------------------------------
			'* 'tipo de pessoa (FUN/ADM/EST/PRO/AUT)
			'* Campo texto de tamanho [3]. Colunas possíveis: [crbTipoPessoa]
			'*---------------------------------------------------------------------------
			mcrbTipoPessoa = Value
		End Set
	End Property
	
	Public Property NroMatrExterno() As Integer
		Get
			'*---------------------------------------------------------------------------
			'* 'número da matrícula do funcionário external para o sistema
			'* Campo longo de tamanho [4]. Colunas possíveis: [crbNroMatrExterno]
			'*---------------------------------------------------------------------------
			NroMatrExterno = mcrbNroMatrExterno
		End Get
		Set(ByVal Value As Integer)
			'*---------------------------------------------------------------------------
			'* 'número da matrícula do funcionário external para o sistema
			'* Campo longo de tamanho [4]. Colunas possíveis: [crbNroMatrExterno]
			'*---------------------------------------------------------------------------
			mcrbNroMatrExterno = Value
		End Set
	End Property
	
	Public Property TotalSub1() As Double
		Get
			'*---------------------------------------------------------------------------
			'* 'total do Sub1 (não remunerado ou de débito)
			'* Campo duplo 2 casas decimais de tamanho [11]. Colunas possíveis: [crbTotalSub1]
			'*---------------------------------------------------------------------------
			TotalSub1 = mcrbTotalSub1
		End Get
		Set(ByVal Value As Double)
			'*---------------------------------------------------------------------------
			'* 'total do Sub1 (não remunerado ou de débito)
			'* Campo duplo 2 casas decimais de tamanho [11]. Colunas possíveis: [crbTotalSub1]
			'*---------------------------------------------------------------------------
			mcrbTotalSub1 = Value
		End Set
	End Property
	
	Public Property TotalSub2() As Double
		Get
			'*---------------------------------------------------------------------------
			'* 'total do Sub2 (remunerado)
			'* Campo duplo 2 casas decimais de tamanho [11]. Colunas possíveis: [crbTotalSub2]
			'*---------------------------------------------------------------------------
			TotalSub2 = mcrbTotalSub2
		End Get
		Set(ByVal Value As Double)
			'*---------------------------------------------------------------------------
			'* 'total do Sub2 (remunerado)
			'* Campo duplo 2 casas decimais de tamanho [11]. Colunas possíveis: [crbTotalSub2]
			'*---------------------------------------------------------------------------
			mcrbTotalSub2 = Value
		End Set
	End Property
	
	Public Property TotalSub3() As Double
		Get
			'*---------------------------------------------------------------------------
			'* 'total do Sub3 (Indenizado)
			'* Campo duplo 2 casas decimais de tamanho [11]. Colunas possíveis: [crbTotalSub3]
			'*---------------------------------------------------------------------------
			TotalSub3 = mcrbTotalSub3
		End Get
		Set(ByVal Value As Double)
			'*---------------------------------------------------------------------------
			'* 'total do Sub3 (Indenizado)
			'* Campo duplo 2 casas decimais de tamanho [11]. Colunas possíveis: [crbTotalSub3]
			'*---------------------------------------------------------------------------
			mcrbTotalSub3 = Value
		End Set
	End Property
	
	Public Property TotalSub4() As Double
		Get
			'*---------------------------------------------------------------------------
			'* 'total do Sub4 (9/10 trabalhados)
			'* Campo duplo 2 casas decimais de tamanho [11]. Colunas possíveis: [crbTotalSub4]
			'*---------------------------------------------------------------------------
			TotalSub4 = mcrbTotalSub4
		End Get
		Set(ByVal Value As Double)
			'*---------------------------------------------------------------------------
			'* 'total do Sub4 (9/10 trabalhados)
			'* Campo duplo 2 casas decimais de tamanho [11]. Colunas possíveis: [crbTotalSub4]
			'*---------------------------------------------------------------------------
			mcrbTotalSub4 = Value
		End Set
	End Property
	
	
	''' <summary>
	''' The connection is supplied by the caller and shared. This class never opens or closes it.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Assigning a connection also sets mTotalSet to True, overriding any earlier TotalSet
			' value.
			mTotalSet = True
		End Set
	End Property
	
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
	''' Stores the database kind. -1 is the value set in New, and MontaSet and BuscaChave refuse to
	''' run while it stays -1.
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
	
	Public Sub MontaSet()
		
		On Error GoTo Erro_MontaSet
		
		
		Dim sSql As String
		sSql = ""
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' mTipoBanco starts at -1 in New, so BDClasse must be set before MontaSet or BuscaChave
		' will query.
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'UPGRADE_NOTE: Object mDSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		mDset = Nothing
		' A new recordset replaces any previous one, so an earlier cursor position for LeProximo
		' is lost.
		mDset = New ADODB.Recordset
		
		sSql = "SELECT * FROM BANCO_HORAS"
		sSql = sSql & " WHERE "
		' Every column, including the four Double totals, is an equality filter. A row is only
		' returned when each total matches exactly the value held in this object.
		sSql = sSql & " crbCodEmpresa = ?"
		sSql = sSql & " AND crbDataCompet = ?"
		sSql = sSql & " AND crbCodPessoa = ?"
		sSql = sSql & " AND crbNroFilial = ?"
		sSql = sSql & " AND crbCodLotacao = ?"
		sSql = sSql & " AND crbCodCargo = ?"
		sSql = sSql & " AND crbTipoPessoa = ?"
		sSql = sSql & " AND crbNroMatrExterno = ?"
		sSql = sSql & " AND crbTotalSub1 = ?"
		sSql = sSql & " AND crbTotalSub2 = ?"
		sSql = sSql & " AND crbTotalSub3 = ?"
		sSql = sSql & " AND crbTotalSub4 = ?"
		
		With oSQL
			If .CR_Traduz(sSql, False) = True Then
				mDset = fCriaComando(.CR_SQLGerado, False).Execute()
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		'Verificar se é um SET vazio
		If mDset.EOF = True Then
			' An empty result leaves the fields holding whatever values they had before the call.
			mRetorno = 1
			Exit Sub
		End If
		
		' Loads the first row into the fields. Later rows come one at a time through LeProximo.
		sMoveDados()
		
		Exit Sub
		
Erro_MontaSet: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	Public Function BuscaChave() As Boolean
		
		Dim rsSet As ADODB.Recordset
		On Error GoTo ErroTr
		
		
		Dim sSql As String
		sSql = ""
		
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		sSql = "SELECT * FROM BANCO_HORAS"
		sSql = sSql & " WHERE "
		' Same twelve-column exact-match filter as MontaSet. A record with the same keys but
		' different totals is not found.
		sSql = sSql & " crbCodEmpresa = ?"
		sSql = sSql & " AND crbDataCompet = ?"
		sSql = sSql & " AND crbCodPessoa = ?"
		sSql = sSql & " AND crbNroFilial = ?"
		sSql = sSql & " AND crbCodLotacao = ?"
		sSql = sSql & " AND crbCodCargo = ?"
		sSql = sSql & " AND crbTipoPessoa = ?"
		sSql = sSql & " AND crbNroMatrExterno = ?"
		sSql = sSql & " AND crbTotalSub1 = ?"
		sSql = sSql & " AND crbTotalSub2 = ?"
		sSql = sSql & " AND crbTotalSub3 = ?"
		sSql = sSql & " AND crbTotalSub4 = ?"
		
		With oSQL
			If .CR_Traduz(sSql, False) = True Then
				rsSet = fCriaComando(.CR_SQLGerado, False).Execute()
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
				GoTo Fim
			End If
		End With
		
		' mChaveExiste records whether any row matched all twelve columns.
		If rsSet.EOF = True Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' From here the return value only says the query ran without error, not whether a row
		' matched. Both flags go back to False on the error path.
		mBuscaChave = True
		BuscaChave = True
		
Fim: 
		' rsSet is still Nothing when translation fails and control jumps to Fim, so Close is only
		' called on a recordset that was actually opened.
		If Not rsSet Is Nothing Then
			rsSet.Close()
		End If
		'UPGRADE_NOTE: Object rsSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rsSet = Nothing
		
		Exit Function
		
ErroTr: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Fim
	End Function
	
	''' <summary>
	''' Inserts one row from the current field values. Retorno is set to 0 only when the insert
	''' completes.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		On Error GoTo Erro_Salva
		
		
		Dim sSql As String
		sSql = ""
		
Reexecuta: 
		sSql = "INSERT INTO BANCO_HORAS("
		sSql = sSql & "crbCodEmpresa,"
		sSql = sSql & "crbDataCompet,"
		sSql = sSql & "crbCodPessoa,"
		sSql = sSql & "crbNroFilial,"
		sSql = sSql & "crbCodLotacao,"
		sSql = sSql & "crbCodCargo,"
		sSql = sSql & "crbTipoPessoa,"
		sSql = sSql & "crbNroMatrExterno,"
		sSql = sSql & "crbTotalSub1,"
		sSql = sSql & "crbTotalSub2,"
		sSql = sSql & "crbTotalSub3,"
		sSql = sSql & "crbTotalSub4)"
		sSql = sSql & " VALUES ("
		sSql = sSql & "?,"
		sSql = sSql & "?,"
		sSql = sSql & "?,"
		sSql = sSql & "?,"
		sSql = sSql & "?,"
		sSql = sSql & "?,"
		sSql = sSql & "?,"
		sSql = sSql & "?,"
		sSql = sSql & "?,"
		sSql = sSql & "?,"
		sSql = sSql & "?,"
		sSql = sSql & "?)"
		
		With oSQL
			If .CR_Traduz(sSql, False) = True Then
				Call fCriaComando(.CR_SQLGerado, False).Execute()
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
Sai_Salva: 
		Exit Sub
		
Erro_Salva: 
		' A return of 4 from the error handler resumes at Reexecuta. The statement and every
		' parameter are rebuilt from the current field values, and the insert runs again with no
		' count of attempts.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then
			Resume Reexecuta
		End If
		' Any other handler result ends the insert with Retorno 2.
		mRetorno = 2
		Resume Sai_Salva
	End Sub
	
	''' <summary>
	''' Copies the current row into the fields. NULL becomes "" for text columns and 0 for numeric
	''' ones.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo Erro_MoveDados
		

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		Else
			If mDset.EOF = True Then
				mRetorno = 1
				Exit Sub
			Else
				
				If IsDBNull(mDset.Fields("crbCodEmpresa").Value) = True Then
					mcrbCodEmpresa = ""
				Else
					mcrbCodEmpresa = mDset.Fields("crbCodEmpresa").Value
				End If
				
				If IsDBNull(mDset.Fields("crbDataCompet").Value) = True Then
					mcrbDataCompet = 0
				Else
					mcrbDataCompet = mDset.Fields("crbDataCompet").Value
				End If
				
				If IsDBNull(mDset.Fields("crbCodPessoa").Value) = True Then
					mcrbCodPessoa = 0
				Else
					mcrbCodPessoa = mDset.Fields("crbCodPessoa").Value
				End If
				
				If IsDBNull(mDset.Fields("crbNroFilial").Value) = True Then
					mcrbNroFilial = 0
				Else
					mcrbNroFilial = mDset.Fields("crbNroFilial").Value
				End If
				
				If IsDBNull(mDset.Fields("crbCodLotacao").Value) = True Then
					mcrbCodLotacao = ""
				Else
					mcrbCodLotacao = mDset.Fields("crbCodLotacao").Value
				End If
				
				If IsDBNull(mDset.Fields("crbCodCargo").Value) = True Then
					mcrbCodCargo = ""
				Else
					mcrbCodCargo = mDset.Fields("crbCodCargo").Value
				End If
				
				If IsDBNull(mDset.Fields("crbTipoPessoa").Value) = True Then
					mcrbTipoPessoa = ""
				Else
					mcrbTipoPessoa = mDset.Fields("crbTipoPessoa").Value
				End If
				
				If IsDBNull(mDset.Fields("crbNroMatrExterno").Value) = True Then
					mcrbNroMatrExterno = 0
				Else
					mcrbNroMatrExterno = mDset.Fields("crbNroMatrExterno").Value
				End If
				
				If IsDBNull(mDset.Fields("crbTotalSub1").Value) = True Then
					mcrbTotalSub1 = 0
				Else
					' The totals are passed through oLib.CR_fFormataValor before being stored,
					' unlike the other columns.
					mcrbTotalSub1 = oLib.CR_fFormataValor(mDset.Fields("crbTotalSub1").Value)
				End If
				
				If IsDBNull(mDset.Fields("crbTotalSub2").Value) = True Then
					mcrbTotalSub2 = 0
				Else
					mcrbTotalSub2 = oLib.CR_fFormataValor(mDset.Fields("crbTotalSub2").Value)
				End If
				
				If IsDBNull(mDset.Fields("crbTotalSub3").Value) = True Then
					mcrbTotalSub3 = 0
				Else
					mcrbTotalSub3 = oLib.CR_fFormataValor(mDset.Fields("crbTotalSub3").Value)
				End If
				
				If IsDBNull(mDset.Fields("crbTotalSub4").Value) = True Then
					mcrbTotalSub4 = 0
				Else
					mcrbTotalSub4 = oLib.CR_fFormataValor(mDset.Fields("crbTotalSub4").Value)
				End If
				
			End If
		End If
		
		mRetorno = 0
		
		Exit Sub
		
' If a read fails partway, fields already copied hold the new row while later ones keep the
' previous row's values.
Erro_MoveDados: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	Public Sub Exclui()
		
		On Error GoTo Erro_Exclui
		
		
		Dim sSql As String
		sSql = ""
		
		sSql = "DELETE FROM BANCO_HORAS"
		sSql = sSql & " WHERE "
		' Only the company code is filtered, so every BANCO_HORAS row of that company is deleted
		' whatever the other fields hold.
		sSql = sSql & " crbCodEmpresa = ?"
		
		With oSQL
			If .CR_Traduz(sSql, False) = True Then
				Call fCriaComando(.CR_SQLGerado, True).Execute()
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		Exit Sub
		
Erro_Exclui: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	Public Sub LeProximo()
		
		' Errors from MoveNext are not reported here. Retorno is set only on end of set or by
		' sMoveDados.
		On Error Resume Next
		
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		' Reaching the end leaves the fields on the last row read and sets Retorno to 1.
		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If
		sMoveDados()
	End Sub
	
	''' <summary>
	''' Builds a text command on the shared connection with the current field values as input
	''' parameters.
	''' </summary>
	Private Function fCriaComando(ByVal pSql As String, ByVal pSoEmpresa As Boolean) As ADODB.Command
		Dim cmd As ADODB.Command
		cmd = New ADODB.Command
		cmd.ActiveConnection = mCnx
		cmd.CommandText = pSql
		cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
		' Parameters are bound by position, not by name, so the order appended here must match the
		' order of the ? placeholders in MontaSet, BuscaChave and Salva. Adding, removing or
		' reordering a column in one SQL string means changing this list in the same way.
		sAdicionaTexto(cmd, "crbCodEmpresa", mcrbCodEmpresa)
		' With pSoEmpresa True only the company code is bound, which matches the single
		' placeholder in Exclui. Any other statement passing True would have more placeholders
		' than parameters.
		If pSoEmpresa = False Then
			cmd.Parameters.Append(cmd.CreateParameter("crbDataCompet", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , mcrbDataCompet))
			cmd.Parameters.Append(cmd.CreateParameter("crbCodPessoa", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , mcrbCodPessoa))
			cmd.Parameters.Append(cmd.CreateParameter("crbNroFilial", ADODB.DataTypeEnum.adSmallInt, ADODB.ParameterDirectionEnum.adParamInput, , mcrbNroFilial))
			sAdicionaTexto(cmd, "crbCodLotacao", mcrbCodLotacao)
			sAdicionaTexto(cmd, "crbCodCargo", mcrbCodCargo)
			sAdicionaTexto(cmd, "crbTipoPessoa", mcrbTipoPessoa)
			cmd.Parameters.Append(cmd.CreateParameter("crbNroMatrExterno", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , mcrbNroMatrExterno))
			cmd.Parameters.Append(cmd.CreateParameter("crbTotalSub1", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , mcrbTotalSub1))
			cmd.Parameters.Append(cmd.CreateParameter("crbTotalSub2", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , mcrbTotalSub2))
			cmd.Parameters.Append(cmd.CreateParameter("crbTotalSub3", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , mcrbTotalSub3))
			cmd.Parameters.Append(cmd.CreateParameter("crbTotalSub4", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , mcrbTotalSub4))
		End If
		fCriaComando = cmd
	End Function
	
	Private Sub sAdicionaTexto(ByVal pCmd As ADODB.Command, ByVal pNome As String, ByVal pValor As String)
		' A string field never assigned a value reaches here as Nothing and is sent as an empty
		' string instead.
		If pValor Is Nothing Then pValor = ""
		' The declared size follows the value's length but never drops below 1. For example, "ABC"
		' is sized 3, while an empty or Nothing value is sent as "" with size 1.
		pCmd.Parameters.Append(pCmd.CreateParameter(pNome, ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, IIf(Len(pValor) > 0, Len(pValor), 1), pValor))
	End Sub
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	''' <summary>
	''' Only drops the references to the recordset and connection. No Close is called, so the
	''' caller's connection stays as it was.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		
		
		mDset = Nothing
		mCnx = Nothing
		
		
	End Sub

#Region "Dispose Pattern"

	Public Sub New()
		MyBase.New()
		
		' Text fields start as "" and numeric ones at their type defaults. An insert before any
		' assignment therefore sends empty strings and zeros.
		mChaveExiste = False
		mBuscaChave = False
		
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1
		
		mcrbCodEmpresa = ""
		mcrbCodLotacao = ""
		mcrbCodCargo = ""
		mcrbTipoPessoa = ""
		
		Class_Initialize_VB6()
		
	End Sub


	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub


	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub

#End Region

End Class
