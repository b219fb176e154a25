' Maps rows of table ESO_S1200_REMUN_REC_PENSAO to a set of properties, and reads, inserts,
' updates and deletes them through an ADODB connection the caller supplies. Callers set BDConexao
' and BDClasse and fill the key properties. They then call MontaSet to load one row or a whole key
' group (walked with LeProximo), or call BuscaChave and then Salva to write. Each statement is
' built as marked-up text and passed to CR77Lib.oSQL.CR_Traduz, and only its CR_SQLGerado output
' is executed, with errors shown through CR77Lib.oErr.CR_ExibeErros. Apart from BuscaChave's
' Boolean, outcomes are reported in Retorno, and the current recordset stays open between calls
' until Dispose.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoS1200RemRecPensao
	Implements IDisposable
	
	Const ctObj As String = "o77EsoS1200RemRecPensao"

	' *** Variáveis e Itens Locais
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' mBuscaChave records that BuscaChave finished a lookup, and mChaveExiste records whether it
	''' found the row; Salva reads both to choose between INSERT and UPDATE, so they reflect the key
	''' as it was at the last BuscaChave, not the current property values.
	''' </summary>
	Private mBuscaChave As Boolean = False
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet and advanced by LeProximo; after a successful read, the
	''' properties hold its current row.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet filters only on the first seven key columns and returns all matching
	''' rows; when False it also filters on ideChaveLocal and cpfBenef to fetch a single row.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means not set; MontaSet and BuscaChave refuse to run until BDClasse stores another value.
	''' </summary>
	Private mTipoBanco As Short = -1
    Private mDataGeracao As String 
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer 
    Private mcpfTrab As String = ""
    Private mCodPessoa As Integer 
    Private mmatricula As String = ""
    Private mideRecPgto As Integer 
    Private mideEstabLotTpInsc As Short 
    Private mideEstabLotNrInsc As String = ""
    Private mideEstabLotCodLotacao As String = ""
    Private mideChaveLocal As String = ""
    Private mcpfBenef As String = ""
    Private mdtNasctoBenef As String 
    Private mnmBenefic As String = ""
    Private mvlrPensao As Double 


	' *** Declarações Públicas das Colunas da Tabela ESO_S1200_REMUN_REC_PENSAO
	Public Property DataGeracao() As String
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As String)
			mDataGeracao = Value
		End Set
	End Property

	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property

	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property

	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set
	End Property

	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property

	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property

	Public Property ideRecPgto() As Integer
		Get
			ideRecPgto = mideRecPgto
		End Get
		Set(ByVal Value As Integer)
			mideRecPgto = Value
		End Set
	End Property

	Public Property ideEstabLotTpInsc() As Short
		Get
			ideEstabLotTpInsc = mideEstabLotTpInsc
		End Get
		Set(ByVal Value As Short)
			mideEstabLotTpInsc = Value
		End Set
	End Property

	Public Property ideEstabLotNrInsc() As String
		Get
			ideEstabLotNrInsc = mideEstabLotNrInsc
		End Get
		Set(ByVal Value As String)
			mideEstabLotNrInsc = Value
		End Set
	End Property

	Public Property ideEstabLotCodLotacao() As String
		Get
			ideEstabLotCodLotacao = mideEstabLotCodLotacao
		End Get
		Set(ByVal Value As String)
			mideEstabLotCodLotacao = Value
		End Set
	End Property

	Public Property ideChaveLocal() As String
		Get
			ideChaveLocal = mideChaveLocal
		End Get
		Set(ByVal Value As String)
			mideChaveLocal = Value
		End Set
	End Property

	Public Property cpfBenef() As String
		Get
			cpfBenef = mcpfBenef
		End Get
		Set(ByVal Value As String)
			mcpfBenef = Value
		End Set
	End Property

	Public Property dtNasctoBenef() As String
		Get
			dtNasctoBenef = mdtNasctoBenef
		End Get
		Set(ByVal Value As String)
			mdtNasctoBenef = Value
		End Set
	End Property

	Public Property nmBenefic() As String
		Get
			nmBenefic = mnmBenefic
		End Get
		Set(ByVal Value As String)
			mnmBenefic = Value
		End Set
	End Property

	Public Property vlrPensao() As Double
		Get
			vlrPensao = mvlrPensao
		End Get
		Set(ByVal Value As Double)
			mvlrPensao = Value
		End Set
	End Property


	' *** Declara a Conexao de Trabalho
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Assigning a connection also turns mTotalSet back on, so a TotalSet = False meant for
			' a single-row MontaSet has to be set after BDConexao, not before it.
			mTotalSet = True
		End Set
	End Property


	' *** Retorno dos Métodos: 0=OK; 1=sem registros; 2=erro
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property


	' *** Total de Colunas no Set
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property


	' *** Tipo do Banco de Dados
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property


	' *** Ordem do SET
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property

	' *** Monta o Recordset com os dados
	Public Sub MontaSet()
		' Retorno ends at 2 when the connection or database type is missing, the SQL cannot be
		' translated or an ADO call fails; at 1 when no row matches; and at 0, set by sMoveDados,
		' when the first row was loaded into the properties.
		On Error GoTo MontaSet_Err
		Dim xSQL As String = ""
		Dim xRetorno As Short

		' *** Tem conexao válida?
		If mCnx Is Nothing Then
			xRetorno = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' *** Tem o tipo do banco de dados
		If mTipoBanco = -1 Then
			xRetorno = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' *** Define o Recordset
		FechaRecordset(mDset)
		' FechaRecordset has already closed the earlier recordset, so a fresh cursor replaces it
		' and any LeProximo walk in progress is lost.
		mDset = Nothing
		mDset = New ADODB.Recordset

		' *** Monta SQL
		xSQL = "SELECT * FROM ESO_S1200_REMUN_REC_PENSAO"
		xSQL = xSQL & " WHERE "
        ' Values are concatenated into the text with a prefix per field kind: $[...] around
        ' strings, % before whole numbers and @ before dates. CR_Traduz takes this text and
        ' produces the statement actually run.
        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
		xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		xSQL = xSQL & " AND Competencia = %" & mCompetencia
		xSQL = xSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		xSQL = xSQL & " AND CodPessoa = %" & mCodPessoa
		xSQL = xSQL & " AND ideRecPgto = %" & mideRecPgto
		' Example: with TotalSet True and the seven key values set, every beneficiary row of that
		' payment comes back ordered by ideChaveLocal, then cpfBenef; with False, at most the one
		' row matching all nine key columns comes back.
		If Not mTotalSet Then
			xSQL = xSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			xSQL = xSQL & " AND cpfBenef =$[" & mcpfBenef & "]"
		Else
			xSQL = xSQL & " ORDER BY ideChaveLocal, cpfBenef ASC"
		End If

		' *** Executa SQL e cria Recordset
		With CR77Lib.oSQL
			If .CR_Traduz(xSQL, False) Then
				' The recordset returned by Execute replaces the empty one created above.
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				xRetorno = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' *** Se vazio, aborta
		If mDset.EOF Then
			' The properties keep the key values the caller set, because sMoveDados is not
			' reached.
			mRetorno = 1
			Exit Sub
		End If

		' *** Move informações para as variáveis locais
		Call sMoveDados()
		Exit Sub

MontaSet_Err: 
		xRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub


	' *** Monta Recordset com informações da Chave
	' ** Retorna True se encontrou
	Public Function BuscaChave() As Boolean
		' Returns True only when a row matches all nine key columns. Besides the return value, it
		' sets mChaveExiste and mBuscaChave for Salva, and it never changes Retorno.
		On Error GoTo BuscaChave_Err
		Dim xSQL As String = ""
		Dim xDset As ADODB.Recordset = Nothing
		Dim xRetorno As Short

		' *** Zera variaveis
		mBuscaChave = False
		' Both flags are cleared first, so a failed lookup cannot leave an earlier successful
		' result for Salva to act on.
		BuscaChave = False

		' *** Tem conexao válida?
		If mCnx Is Nothing Then
			xRetorno = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		' *** Tem o tipo do banco de dados
		If mTipoBanco = -1 Then
			xRetorno = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		' *** Monta SQL
		xSQL = "SELECT * FROM ESO_S1200_REMUN_REC_PENSAO"
		xSQL = xSQL & " WHERE "
        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
		xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		xSQL = xSQL & " AND Competencia = %" & mCompetencia
		xSQL = xSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		xSQL = xSQL & " AND CodPessoa = %" & mCodPessoa
		xSQL = xSQL & " AND ideRecPgto = %" & mideRecPgto
		xSQL = xSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		xSQL = xSQL & " AND cpfBenef =$[" & mcpfBenef & "]"

		' *** Executa SQL e cria Recordset
		With CR77Lib.oSQL
			If .CR_Traduz(xSQL, False) Then
				xDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				xRetorno = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' Jumping here skips the mBuscaChave = True line, so Salva refuses to run after a
				' translation failure.
				GoTo BuscaChave_SAI
			End If
		End With

		' *** Vazio = Registro não existe
		If xDset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If

		' *** Indica que a chave foi buscada com sucesso
		mBuscaChave = True
' Reached on success, after a translation failure and from the error handler, so the local
' recordset is closed on all three paths.
BuscaChave_SAI: 
		FechaRecordset(xDset)
		xDset = Nothing
		Exit Function

BuscaChave_Err: 
		xRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' Resume clears the error state and sends control to the cleanup label, so the recordset
		' is still closed after a failure.
		Resume BuscaChave_SAI
	End Function


	' *** Salva o registro
	Public Sub Salva(ByVal pModo As Short)
		' pModo 1 asks for an insert and any other value asks for an update, and it is checked
		' against mChaveExiste from BuscaChave. A missing key with 1 inserts and a present key
		' with another value updates. A present key with 1 shows error 15, and a missing key with
		' another value shows error 45, both leaving Retorno at 2.
		On Error GoTo Salva_Err
		Dim xSQL As String = ""
		Dim xChav As Short
		Dim xRetorno As Short

		' *** Buscou a chave antes de salvar?
		If Not mBuscaChave Then
			xRetorno = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		' *** Se está em Inclusão, verifica se já Existe
		If Not mChaveExiste Then
			If pModo = 1 Then
				xChav = 1
			Else
				xRetorno = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				xRetorno = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				xChav = 0
			End If
		End If

		' *** Monta SQL
Salva_Monta: 
		' xChav 1 builds an INSERT of all sixteen columns. xChav 0 builds an UPDATE of the seven
		' non-key columns, filtered on the nine key columns, so Salva never changes key values.
		If xChav = 1 Then
			xSQL = "INSERT INTO ESO_S1200_REMUN_REC_PENSAO("
			xSQL = xSQL & "DataGeracao,"
			xSQL = xSQL & "HoraGeracao,"
			xSQL = xSQL & "CodEmpresa,"
			xSQL = xSQL & "Competencia,"
			xSQL = xSQL & "cpfTrab,"
			xSQL = xSQL & "CodPessoa,"
			xSQL = xSQL & "matricula,"
			xSQL = xSQL & "ideRecPgto,"
			xSQL = xSQL & "ideEstabLotTpInsc,"
			xSQL = xSQL & "ideEstabLotNrInsc,"
			xSQL = xSQL & "ideEstabLotCodLotacao,"
			xSQL = xSQL & "ideChaveLocal,"
			xSQL = xSQL & "cpfBenef,"
			xSQL = xSQL & "dtNasctoBenef,"
			xSQL = xSQL & "nmBenefic,"
			xSQL = xSQL & "vlrPensao)"
			xSQL = xSQL & " VALUES ("
            ' A blank or space-only generation date is written as NULL rather than as an empty @
            ' value.
            If Trim(mDataGeracao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mDataGeracao & ","
            End If
            xSQL = xSQL & "$[" & mHoraGeracao & "],"
            xSQL = xSQL & "$[" & mCodEmpresa & "],"
            xSQL = xSQL & "%" & mCompetencia & ","
            xSQL = xSQL & "$[" & mcpfTrab & "],"
            xSQL = xSQL & "%" & mCodPessoa & ","
            xSQL = xSQL & "$[" & mmatricula & "],"
            xSQL = xSQL & "%" & mideRecPgto & ","
            xSQL = xSQL & "%" & mideEstabLotTpInsc & ","
            xSQL = xSQL & "$[" & mideEstabLotNrInsc & "],"
            xSQL = xSQL & "$[" & mideEstabLotCodLotacao & "],"
            xSQL = xSQL & "$[" & mideChaveLocal & "],"
            xSQL = xSQL & "$[" & mcpfBenef & "],"
            ' The two branches test the birth date differently: here only a blank value becomes
            ' NULL, while the UPDATE branch writes NULL for any value IsDate6 rejects.
            If Trim(mdtNasctoBenef) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mdtNasctoBenef & ","
            End If
            xSQL = xSQL & "$[" & mnmBenefic & "],"
            xSQL = xSQL & "#" & mvlrPensao & ")"

		Else
			xSQL = "UPDATE ESO_S1200_REMUN_REC_PENSAO SET "
            xSQL = xSQL & "matricula =$[" & mmatricula & "],"
            xSQL = xSQL & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
            xSQL = xSQL & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            xSQL = xSQL & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
            If Not(IsDate6(mdtNasctoBenef)) Then
                xSQL = xSQL & "dtNasctoBenef = NULL,"
            Else
                xSQL = xSQL & "dtNasctoBenef = @" & mdtNasctoBenef & ","
            End If
            xSQL = xSQL & "nmBenefic =$[" & mnmBenefic & "],"
            xSQL = xSQL & "vlrPensao = #" & mvlrPensao
            xSQL = xSQL & " WHERE "
            xSQL = xSQL & " DataGeracao = @" & mDataGeracao
            xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            xSQL = xSQL & " AND Competencia = %" & mCompetencia
            xSQL = xSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
            xSQL = xSQL & " AND CodPessoa = %" & mCodPessoa
            xSQL = xSQL & " AND ideRecPgto = %" & mideRecPgto
            xSQL = xSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            xSQL = xSQL & " AND cpfBenef =$[" & mcpfBenef & "]"
		End If

		' *** Executa SQL
		With CR77Lib.oSQL
			If .CR_Traduz(xSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				xRetorno = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' Retorno becomes 0 only after Execute returns without error; mBuscaChave and mChaveExiste
		' are left unchanged, so a later Salva reuses the same lookup result.
		mRetorno = 0
Salva_SAI: 
		Exit Sub

Salva_Err: 
		' When CR_ExibeErros returns 4, the statement is rebuilt from the current fields and
		' executed again, and this repeats on each new error for as long as 4 is returned; any
		' other answer ends with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume Salva_Monta
		Else
			mRetorno = 2
			Resume Salva_SAI
		End If
	End Sub


	' *** Basea as variáveis locais nas colunas do DataSet
	Private Sub sMoveDados()
		' Copies the current row of mDset into the fields, turning each database NULL into an
		' empty string or zero, and sets Retorno to 0. MontaSet and LeProximo call it after their
		' own EOF checks; the checks repeated here give Retorno 1 if it is reached without a
		' current row.
		On Error GoTo MoveDados_Err
		Dim xRetorno As Short

		' *** RecordSet Vazio?
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		Else
			If mDset.EOF Then
				mRetorno = 1
				Exit Sub
			End If
		End If

		' *** Move informações para as variáveis locais

        If IsNull6(mDset("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset("DataGeracao").Value
        End If

        If IsNull6(mDset("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset("HoraGeracao").Value
        End If

        If IsNull6(mDset("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset("CodEmpresa").Value
        End If

        If IsNull6(mDset("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset("Competencia").Value
        End If

        If IsNull6(mDset("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset("cpfTrab").Value
        End If

        If IsNull6(mDset("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset("CodPessoa").Value
        End If

        If IsNull6(mDset("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset("matricula").Value
        End If

        If IsNull6(mDset("ideRecPgto").Value) Then
            mideRecPgto = 0
        Else
            mideRecPgto = mDset("ideRecPgto").Value
        End If

        If IsNull6(mDset("ideEstabLotTpInsc").Value) Then
            mideEstabLotTpInsc = 0
        Else
            mideEstabLotTpInsc = mDset("ideEstabLotTpInsc").Value
        End If

        If IsNull6(mDset("ideEstabLotNrInsc").Value) Then
            mideEstabLotNrInsc = ""
        Else
            mideEstabLotNrInsc = mDset("ideEstabLotNrInsc").Value
        End If

        If IsNull6(mDset("ideEstabLotCodLotacao").Value) Then
            mideEstabLotCodLotacao = ""
        Else
            mideEstabLotCodLotacao = mDset("ideEstabLotCodLotacao").Value
        End If

        If IsNull6(mDset("ideChaveLocal").Value) Then
            mideChaveLocal = ""
        Else
            mideChaveLocal = mDset("ideChaveLocal").Value
        End If

        If IsNull6(mDset("cpfBenef").Value) Then
            mcpfBenef = ""
        Else
            mcpfBenef = mDset("cpfBenef").Value
        End If

        If IsNull6(mDset("dtNasctoBenef").Value) Then
            mdtNasctoBenef = ""
        Else
            mdtNasctoBenef = mDset("dtNasctoBenef").Value
        End If

        If IsNull6(mDset("nmBenefic").Value) Then
            mnmBenefic = ""
        Else
            mnmBenefic = mDset("nmBenefic").Value
        End If

        If IsNull6(mDset("vlrPensao").Value) Then
            mvlrPensao = 0
        Else
            ' Unlike the other columns, the pension value passes through
            ' CR77Lib.oLib.CR_fFormataValor before being stored in the Double field.
            mvlrPensao = CR77Lib.oLib.CR_fFormataValor(mDset("vlrPensao").Value)
        End If


		mRetorno = 0
		Exit Sub

MoveDados_Err: 
		xRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub

	' *** Exclui o registro
	Public Sub Exclui()
		' Deletes by the same nine key columns as BuscaChave, using the current field values.
		' There is no connection or BDClasse check here, so a missing connection surfaces through
		' Exclui_Err with Retorno 2.
		On Error GoTo Exclui_Err
		Dim xSQL As String = ""
		Dim xRetorno As Short

		' *** Monta SQL
		xSQL = "DELETE FROM ESO_S1200_REMUN_REC_PENSAO"
		xSQL = xSQL & " WHERE "
        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
		xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		xSQL = xSQL & " AND Competencia = %" & mCompetencia
		xSQL = xSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		xSQL = xSQL & " AND CodPessoa = %" & mCodPessoa
		xSQL = xSQL & " AND ideRecPgto = %" & mideRecPgto
		xSQL = xSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		xSQL = xSQL & " AND cpfBenef =$[" & mcpfBenef & "]"

		' *** Executa SQL
		With CR77Lib.oSQL
			If .CR_Traduz(xSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				xRetorno = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		mRetorno = 0
		Exit Sub

Exclui_Err: 
		xRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub


	' *** Passa ao proximo registro
	Public Sub LeProximo()
		' With Resume Next in effect, Err is tested right after MoveNext instead of through a
		' handler; errors inside sMoveDados are reported by its own handler.
		On Error Resume Next

		' *** Recordset Vazio?
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		' *** Move para o proximo
		mDset.MoveNext()
		If Err.Number <> 0 Then
			Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
			mRetorno = 2
			Exit Sub
		End If

		' *** Fim do arquivo?
		If mDset.EOF Then
			' Retorno 1 at EOF is the signal that ends a loop over a MontaSet result; the fields
			' keep the values of the last row read.
			mRetorno = 1
			Exit Sub
		End If

		' *** Move para as variáveis locais
		Call sMoveDados()
	End Sub

	Private Sub Class_Initialize_VB6()
	End Sub


	Private Sub Class_Terminate_VB6()
		' Closes the recordset and drops the reference to the connection; the connection itself is
		' not closed here, since it was supplied by the caller through BDConexao.
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub

    Public Sub New()
        MyBase.New() 
		Class_Initialize_VB6()
    End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' The disposing flag is ignored, so both Dispose paths run the same cleanup.
		Class_Terminate_VB6()
	End Sub
End Class
