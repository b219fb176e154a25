Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary

''' <summary>
''' Reads and writes rows of ESO_S2299_REMUN_REC_ITENS_PA keyed by DataGeracao, HoraGeracao,
''' CodEmpresa, Competencia, ideChavePeriodo, perRef, ideChaveLocal and codRubr. The outcome of each
''' call is reported through Retorno.
''' </summary>
Friend Class o77EsoS2299RemRecItPAnt
	Implements IDisposable
	
	' //+ Sql Dinamico do Banco de Dados
	Const ctObj As String = "o77EsoS2299RemRecItPAnt" 
	
	'/--- Atributos exclusivos desta classe ---/
	Dim mChaveExiste As Boolean = False
	Dim mBuscaChave As Boolean = False
	
	Dim mCnx As ADODB.Connection = Nothing
	Dim mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' 0 means success, 1 means no row or end of the recordset, and 2 means an error was reported.
	''' </summary>
	Dim mRetorno As Short
	
	'/--- Propriedades / Tipo da base de Dados ---/
	Dim mTotalSet As Boolean
	Dim mOrdemSet As Short
	''' <summary>
	''' -1 means no engine type has been set yet. MontaSet and BuscaChave refuse to run until
	''' BDClasse is assigned.
	''' </summary>
	Dim mTipoBanco As Short = -1
	
	'/--- Default ---/
	Dim mDataGeracao As Object
	Dim mHoraGeracao As String = ""
	Dim mCodEmpresa As String = ""
	Dim mCompetencia As Integer
	Dim mchvIdentificacao As String = ""
	Dim mideChavePeriodo As String = ""
	Dim mperRef As String = ""
	Dim mideEstabLotTpInsc As Short
	Dim mideEstabLotNrInsc As String = ""
	Dim mideEstabLotCodLotacao As String = ""
	Dim mideChaveLocal As String = ""
	Dim mcodRubr As String = ""
	Dim mideTabRubr As String = ""
	Dim mqtdRubr As Double
	Dim mfatorRubr As Double
	Dim mvrUnit As Double
	Dim mvrRubr As Double
	
	''' <summary>
	''' Holds the batch of INSERT statements that SalvaDireto queues for engine types 1 and 2.
	''' </summary>
	Dim SqlDr As String = ""
	
	
	Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	
	Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal vNewValue As String)
			mHoraGeracao = vNewValue
		End Set
	End Property
	
	Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal vNewValue As String)
			mCodEmpresa = vNewValue
		End Set
	End Property
	
	Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal vNewValue As Integer)
			mCompetencia = vNewValue
		End Set
	End Property
	
	Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal vNewValue As String)
			mchvIdentificacao = vNewValue
		End Set
	End Property
	
	Property ideChavePeriodo() As String
		Get
			ideChavePeriodo = mideChavePeriodo
		End Get
		Set(ByVal vNewValue As String)
			mideChavePeriodo = vNewValue
		End Set
	End Property
	
	Property perRef() As String
		Get
			perRef = mperRef
		End Get
		Set(ByVal vNewValue As String)
			mperRef = vNewValue
		End Set
	End Property
	
	Property ideEstabLotTpInsc() As Short
		Get
			ideEstabLotTpInsc = mideEstabLotTpInsc
		End Get
		Set(ByVal vNewValue As Short)
			mideEstabLotTpInsc = vNewValue
		End Set
	End Property
	
	Property ideEstabLotNrInsc() As String
		Get
			ideEstabLotNrInsc = mideEstabLotNrInsc
		End Get
		Set(ByVal vNewValue As String)
			mideEstabLotNrInsc = vNewValue
		End Set
	End Property
	
	Property ideEstabLotCodLotacao() As String
		Get
			ideEstabLotCodLotacao = mideEstabLotCodLotacao
		End Get
		Set(ByVal vNewValue As String)
			mideEstabLotCodLotacao = vNewValue
		End Set
	End Property
	
	Property ideChaveLocal() As String
		Get
			ideChaveLocal = mideChaveLocal
		End Get
		Set(ByVal vNewValue As String)
			mideChaveLocal = vNewValue
		End Set
	End Property
	
	Property codRubr() As String
		Get
			codRubr = mcodRubr
		End Get
		Set(ByVal vNewValue As String)
			mcodRubr = vNewValue
		End Set
	End Property
	
	Property ideTabRubr() As String
		Get
			ideTabRubr = mideTabRubr
		End Get
		Set(ByVal vNewValue As String)
			mideTabRubr = vNewValue
		End Set
	End Property
	
	Property qtdRubr() As Double
		Get
			qtdRubr = mqtdRubr
		End Get
		Set(ByVal vNewValue As Double)
			mqtdRubr = vNewValue
		End Set
	End Property
	
	Property fatorRubr() As Double
		Get
			fatorRubr = mfatorRubr
		End Get
		Set(ByVal vNewValue As Double)
			mfatorRubr = vNewValue
		End Set
	End Property
	
	Property vrUnit() As Double
		Get
			vrUnit = mvrUnit
		End Get
		Set(ByVal vNewValue As Double)
			mvrUnit = vNewValue
		End Set
	End Property
	
	Property vrRubr() As Double
		Get
			vrRubr = mvrRubr
		End Get
		Set(ByVal vNewValue As Double)
			mvrRubr = vNewValue
		End Set
	End Property
	
	Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Assigning a connection also switches MontaSet into load-all mode. To look up a
			' single row, set TotalSet to False after BDConexao, not before.
			mTotalSet = True
		End Set
	End Property
	
	ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
			
			If mTipoBanco = 1 Then
				' Setting BDClasse to 1 seeds the batch buffer with "Begin ", which SalvaDireto(9)
				' treats as empty. Setting it again to 1 while rows are queued does not clear
				' them.
				SqlDr = "Begin "
			End If
		End Set
	End Property
	
	WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	
	' *******************************************************
	' * Monta um recordset, a partir de uma estrutura do SQL
	' *******************************************************
	
	' .................................................................................
	' Método     : MontaSet
	' .................................................................................
	
	Sub MontaSet()
		On Error GoTo Trata_Erro

		Dim Error_Renamed As Short
		Dim SqlSet As String
		
		' //+ [INICIO] INICIALIZACAO DE VARIAVEIS LOCAIS

		SqlSet = ""
		
		' //-
		
		' //+ ROTINA PRINCIPAL
		
		' //+ Tem conexao com o banco ?
		If mCnx Is Nothing Then
			Error_Renamed = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		' //-
		
		' //+ Tipo de banco foi informado ?
		If mTipoBanco = -1 Then
			Error_Renamed = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		' //-
		
		' //+ Monta estrutura de SQL dinamico
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		SqlSet = "SELECT * FROM ESO_S2299_REMUN_REC_ITENS_PA"
		SqlSet = SqlSet & " WHERE "
		' The @, $[ ], % and # prefixes tag each value as date, text, integer or decimal for
		' CR_Traduz. Values are concatenated as they are, so text must already be in the form the
		' translator expects.
		SqlSet = SqlSet & " DataGeracao = @" & mDataGeracao
		SqlSet = SqlSet & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		SqlSet = SqlSet & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		SqlSet = SqlSet & " AND Competencia = %" & mCompetencia
		SqlSet = SqlSet & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
		
		' With mTotalSet False only the one row matching the full eight-column key is read.
		' Otherwise every item sharing the first five key columns is returned, ordered by perRef,
		' ideChaveLocal, codRubr, so LeProximo walks them in that order.
		If Not mTotalSet Then 
			SqlSet = SqlSet & " AND perRef =$[" & mperRef & "]"
			SqlSet = SqlSet & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			SqlSet = SqlSet & " AND codRubr =$[" & mcodRubr & "]"
		Else 
			SqlSet = SqlSet & " ORDER BY perRef, ideChaveLocal, codRubr ASc"
		End If
		' //-
		
		With oSQL
			' //+ Traduz a consulta, levando em conta o indicador de qual banco a classe esta conectada
			If .CR_Traduz(SqlSet, False) Then 
				' //+ Executa o comando SQL
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
				' //-
			Else
				' //- Se nao conseguiu traduzir o camando SQL

				Error_Renamed = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				' //-
				Exit Sub
			End If
		End With
		' //-
		
		' //+ Recordset vazio
		If mDset.EOF Then 
			mRetorno = 1
			' //-
		Else
			' Loads the first row into the properties. Later rows are read with LeProximo.
			sMoveDados()
		End If
		' //-
		
		
		Exit Sub
Trata_Erro: 
		Error_Renamed = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	' ********************************************************************************
	' * Monta comando SQL para incluir o conteudo das variaveis no banco de dados
	' ********************************************************************************

    ' .................................................................................
    ' Método     : SalvaDireto
    ' .................................................................................

    Sub SalvaDireto(ByVal pModo As Short)
        On Error GoTo Trata_Erro

        Dim Error_Renamed As Short
        Dim SqlSet As String
        Dim Tentativa As Short

        ' //+ [INICIO] INICIALIZACAO DE VARIAVEIS LOCAIS

        SqlSet = ""

        Tentativa = 1
        ' //-

        ' //+ ROTINA PRINCIPAL

        ' //+ Se esta sendo chamado por um objeto Saveset, nao executa o CommitTrans

LBL_FLUSH:
        If pModo = 9 Then
            ' Engine types 1 and 2 queue INSERTs in SqlDr instead of running them, and mode 9
            ' flushes that queue in one Execute. For type 1 the batch is closed with "End;" so it
            ' runs as a single Begin ... End; block, then SqlDr is seeded again with "Begin " for
            ' the next batch. For type 2 the statements run as a plain ";"-separated list and
            ' SqlDr is just emptied.
            If mTipoBanco = 2 Or mTipoBanco = 1 Then
                ' SqlDr holding nothing or only the "Begin " seed means no INSERT was queued, so
                ' nothing is sent. This also stops an empty "Begin End;" block from reaching the
                ' engine.
                If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then

                    If mTipoBanco = 1 And Not SqlDr.EndsWith("End;") Then
                        SqlDr = SqlDr & "End;"
                    End If

                    mCnx.Execute(SqlDr)
                End If

                mRetorno = 0
                SqlDr = ""

                If mTipoBanco = 1 Then
                    SqlDr = "Begin "
                End If
            Else
                mRetorno = 0
                SqlDr = ""
            End If
            Exit Sub
        End If
        ' //-

        Do While Tentativa <> 0
            If Tentativa = 1 Then

                ' //+ Monta comando Sql para incluir a estrutura no banco de dados
                SqlSet = "INSERT INTO ESO_S2299_REMUN_REC_ITENS_PA("
                SqlSet = SqlSet & "DataGeracao,"
                SqlSet = SqlSet & "HoraGeracao,"
                SqlSet = SqlSet & "CodEmpresa,"
                SqlSet = SqlSet & "Competencia,"
                SqlSet = SqlSet & "chvIdentificacao,"
                SqlSet = SqlSet & "ideChavePeriodo,"
                SqlSet = SqlSet & "perRef,"
                SqlSet = SqlSet & "ideEstabLotTpInsc,"
                SqlSet = SqlSet & "ideEstabLotNrInsc,"
                SqlSet = SqlSet & "ideEstabLotCodLotacao,"
                SqlSet = SqlSet & "ideChaveLocal,"
                SqlSet = SqlSet & "codRubr,"
                SqlSet = SqlSet & "ideTabRubr,"
                SqlSet = SqlSet & "qtdRubr,"
                SqlSet = SqlSet & "fatorRubr,"
                SqlSet = SqlSet & "vrUnit,"
                SqlSet = SqlSet & "vrRubr)"
                SqlSet = SqlSet & " VALUES ("

                ' A blank generation date is written as NULL. sMoveDados turns a NULL date into
                ' "", so such a row keeps its NULL when read and inserted again.
                If Trim(CStr(mDataGeracao)) = "" Then
                    SqlSet = SqlSet & "NULL,"
                Else
                    SqlSet = SqlSet & "@" & mDataGeracao & ","
                End If
                SqlSet = SqlSet & "$[" & mHoraGeracao & "],"
                SqlSet = SqlSet & "$[" & mCodEmpresa & "],"
                SqlSet = SqlSet & "%" & mCompetencia & ","
                SqlSet = SqlSet & "$[" & mchvIdentificacao & "],"
                SqlSet = SqlSet & "$[" & mideChavePeriodo & "],"
                SqlSet = SqlSet & "$[" & mperRef & "],"
                SqlSet = SqlSet & "%" & mideEstabLotTpInsc & ","
                SqlSet = SqlSet & "$[" & mideEstabLotNrInsc & "],"
                SqlSet = SqlSet & "$[" & mideEstabLotCodLotacao & "],"
                SqlSet = SqlSet & "$[" & mideChaveLocal & "],"
                SqlSet = SqlSet & "$[" & mcodRubr & "],"
                SqlSet = SqlSet & "$[" & mideTabRubr & "],"
                SqlSet = SqlSet & "#" & mqtdRubr & ","
                SqlSet = SqlSet & "#" & mfatorRubr & ","
                SqlSet = SqlSet & "#" & mvrUnit & ","
                SqlSet = SqlSet & "#" & mvrRubr & ")"
                ' //-
            End If

            ' For engine types other than 1 and 2, each INSERT is translated and executed at once.
            ' For types 1 and 2 the translated text is only appended to SqlDr with a ";"
            ' separator. In that case mRetorno = 0 means the row was queued, not written, and it
            ' reaches the table only when SalvaDireto(9) is called.
            If Not (mTipoBanco = 2 Or mTipoBanco = 1) Then
                ' //+ Traduz a consulta, levando em conta o indicador de qual banco a classe esta conectada
                With oSQL
                    If .CR_Traduz(SqlSet, False) Then
                        ' //+ Executa o comando SQL, sem retorno
                        mCnx.Execute(.CR_SQLGerado)
                        ' //-
                    Else
                        ' //- Se nao conseguiu traduzir o camando SQL

                        Error_Renamed = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                        ' //-

                        mRetorno = 2
                        Exit Sub

                    End If
                End With
                ' //-

                mRetorno = 0
            Else
                With oSQL
                    If .CR_Traduz(SqlSet, False) Then
                        ' Two rows queued on type 1 leave SqlDr as "Begin INSERT ...;INSERT ...;"
                        ' until the flush adds "End;".
                        SqlDr = SqlDr & .CR_SQLGerado & ";"
                    Else
                        Error_Renamed = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                        mRetorno = 2
                        Exit Sub
                    End If
                End With
                mRetorno = 0
            End If

            Exit Do

Trata_Erro:
            Error_Renamed = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
            ' A return of 4 from CR_ExibeErros resets Tentativa to 1 and resumes at the end of the
            ' loop body. The Do While then rebuilds the INSERT and tries it again. In mode 9 it
            ' runs the flush again instead. Any other return sets mRetorno = 2 and leaves the routine.
            If Error_Renamed = 4 Then
                If pModo = 9 Then Resume LBL_FLUSH
                Tentativa = 1
                ' //+ [RESUME] DE ROTINA, QUANDO ERRO LEVAR PARA RESUME NEXT
                Resume LBL_MONTA_SQL
            Else
                mRetorno = 2
                Resume NEXT_ROUTINE
            End If

LBL_MONTA_SQL:
            ' //-

        Loop

        ' // - PONTO DE SAIDA DE ROTINA, QUANDO ERRO LEVAR PARA RESUME NEXT

NEXT_ROUTINE:

    End Sub

    ' ********************************************************************************
    ' * Procura uma chave no banco de dados, com base no indice corrrente
    ' *
    ' * Parametros Entrada: Chave primaria do indice primario (as atribuicoes devem ser
    ' *                     efetuadas pelo programador
    ' ********************************************************************************

    ' .................................................................................
    ' Método     : BuscaChave
    ' .................................................................................
    Function BuscaChave() As Boolean
        On Error GoTo Trata_Erro

        Dim Error_Renamed As Short
        Dim SqlSet As String
        Dim Total As ADODB.Recordset


        ' //+ [INICIO] INICIALIZACAO DE VARIAVEIS LOCAIS
        SqlSet = ""
        ' Both flags start False, so a missing connection, a translation failure or a runtime
        ' error all leave Salva refusing to run.
        mBuscaChave = False
        BuscaChave = False

        ' //-


        ' //+ ROTINA PRINCIPAL

        ' //+ Tem conexao com o banco ?
        If mCnx Is Nothing Then
            Error_Renamed = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        ' //-

        ' //+ Tipo de banco foi informado ?
        If mTipoBanco = -1 Then
            Error_Renamed = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        ' //-

        ' //+ Monta estrutura de SQL dinamico

        SqlSet = "SELECT * FROM ESO_S2299_REMUN_REC_ITENS_PA"
        SqlSet = SqlSet & " WHERE "
        SqlSet = SqlSet & " DataGeracao = @" & mDataGeracao
        SqlSet = SqlSet & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SqlSet = SqlSet & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SqlSet = SqlSet & " AND Competencia = %" & mCompetencia
        SqlSet = SqlSet & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
        SqlSet = SqlSet & " AND perRef =$[" & mperRef & "]"
        SqlSet = SqlSet & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        SqlSet = SqlSet & " AND codRubr =$[" & mcodRubr & "]"
        ' //-

        With oSQL
            ' //+ Traduz a consulta, levando em conta o indicador de qual banco a classe esta conectada
            If .CR_Traduz(SqlSet, False) Then
                ' //+ Executa o comando SQL
                Total = mCnx.Execute(.CR_SQLGerado, , 0)
                ' //-
            Else
                ' //- Se nao conseguiu traduzir o camando SQL

                Error_Renamed = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' //-

                GoTo Exit_mBuscaChave
            End If
        End With
        ' //-

        ' //+ Insere o valor buscado no banco no objeto
        If Total.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' //+

        mBuscaChave = True

Exit_mBuscaChave:

        ' Reached on success, on translation failure and, through Resume, after a runtime error,
        ' so the lookup recordset is always released.
        FechaRecordset(Total)
        Total = Nothing

        Exit Function

Trata_Erro:
        Error_Renamed = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Exit_mBuscaChave

    End Function

    ' ********************************************************************************
    ' * Monta e executa  comando SQL para incluir ou atualizar o conteudo 
    ' * das variaveis no banco de dados
    ' *
    ' * Parametros Entrada: Modo de operação a ser executada ( Insercao=1, 
    ' *                     Alteração=2). A inserção so pode ser efetuada caso a 
    ' *                     chave primaria nao exista. Caso já exista devera ser
    ' *                     gerado erro de inclusão
    ' ********************************************************************************

    ' .................................................................................
    ' Método     : Salva
    ' .................................................................................

    Sub Salva(ByVal pModo As Short)
        On Error GoTo Trata_Erro

        Dim Error_Renamed As Short
        Dim SqlSet As String
        Dim Tentativa As Short

        ' //+ [INICIO] INICIALIZACAO DE VARIAVEIS LOCAIS

        SqlSet = ""

        ' //-

        ' //+ ROTINA PRINCIPAL

        ' //+ Processa o Update e o insert de acordo com o modo passado como parâmetro
        If Not mBuscaChave Then
            Error_Renamed = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' //+ Verifica a existência da chave para ver se faz um insert ou um update

        If Not mChaveExiste Then
            If pModo = 1 Then
                Tentativa = 1
            Else
                Error_Renamed = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub

            End If
        Else
            If pModo <> 1 Then
                Tentativa = 0
            Else
                ' //- Erro de inclusão, a chave já existe
                Error_Renamed = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
                ' //-
            End If
        End If

LBL_MONTA_SQL:
        If Tentativa = 1 Then
            ' //+ Monta comando Sql para incluir a estrutura
            SqlSet = "INSERT INTO ESO_S2299_REMUN_REC_ITENS_PA("
            SqlSet = SqlSet & "DataGeracao,"
            SqlSet = SqlSet & "HoraGeracao,"
            SqlSet = SqlSet & "CodEmpresa,"
            SqlSet = SqlSet & "Competencia,"
            SqlSet = SqlSet & "chvIdentificacao,"
            SqlSet = SqlSet & "ideChavePeriodo,"
            SqlSet = SqlSet & "perRef,"
            SqlSet = SqlSet & "ideEstabLotTpInsc,"
            SqlSet = SqlSet & "ideEstabLotNrInsc,"
            SqlSet = SqlSet & "ideEstabLotCodLotacao,"
            SqlSet = SqlSet & "ideChaveLocal,"
            SqlSet = SqlSet & "codRubr,"
            SqlSet = SqlSet & "ideTabRubr,"
            SqlSet = SqlSet & "qtdRubr,"
            SqlSet = SqlSet & "fatorRubr,"
            SqlSet = SqlSet & "vrUnit,"
            SqlSet = SqlSet & "vrRubr)"
            SqlSet = SqlSet & " VALUES ("

            If Trim(CStr(mDataGeracao)) = "" Then
                SqlSet = SqlSet & "NULL,"
            Else
                SqlSet = SqlSet & "@" & mDataGeracao & ","
            End If
            SqlSet = SqlSet & "$[" & mHoraGeracao & "],"
            SqlSet = SqlSet & "$[" & mCodEmpresa & "],"
            SqlSet = SqlSet & "%" & mCompetencia & ","
            SqlSet = SqlSet & "$[" & mchvIdentificacao & "],"
            SqlSet = SqlSet & "$[" & mideChavePeriodo & "],"
            SqlSet = SqlSet & "$[" & mperRef & "],"
            SqlSet = SqlSet & "%" & mideEstabLotTpInsc & ","
            SqlSet = SqlSet & "$[" & mideEstabLotNrInsc & "],"
            SqlSet = SqlSet & "$[" & mideEstabLotCodLotacao & "],"
            SqlSet = SqlSet & "$[" & mideChaveLocal & "],"
            SqlSet = SqlSet & "$[" & mcodRubr & "],"
            SqlSet = SqlSet & "$[" & mideTabRubr & "],"
            SqlSet = SqlSet & "#" & mqtdRubr & ","
            SqlSet = SqlSet & "#" & mfatorRubr & ","
            SqlSet = SqlSet & "#" & mvrUnit & ","
            SqlSet = SqlSet & "#" & mvrRubr & ")"
            ' //-
        Else
            ' //+ Monta comando Sql para atualizar a estrutura
            SqlSet = "UPDATE ESO_S2299_REMUN_REC_ITENS_PA SET "
            SqlSet = SqlSet & "chvIdentificacao =$[" & mchvIdentificacao & "],"
            SqlSet = SqlSet & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
            SqlSet = SqlSet & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            SqlSet = SqlSet & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
            SqlSet = SqlSet & "ideTabRubr =$[" & mideTabRubr & "],"
            SqlSet = SqlSet & "qtdRubr = #" & mqtdRubr & ","
            SqlSet = SqlSet & "fatorRubr = #" & mfatorRubr & ","
            SqlSet = SqlSet & "vrUnit = #" & mvrUnit & ","
            SqlSet = SqlSet & "vrRubr = #" & mvrRubr

            SqlSet = SqlSet & " WHERE "
            SqlSet = SqlSet & " DataGeracao = @" & mDataGeracao
            SqlSet = SqlSet & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            SqlSet = SqlSet & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            SqlSet = SqlSet & " AND Competencia = %" & mCompetencia
            SqlSet = SqlSet & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
            SqlSet = SqlSet & " AND perRef =$[" & mperRef & "]"
            SqlSet = SqlSet & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            SqlSet = SqlSet & " AND codRubr =$[" & mcodRubr & "]"
            ' //-
        End If

        ' //+ Traduz a consulta, levando em conta o indicador de qual banco a classe esta conectada
        With oSQL
            If .CR_Traduz(SqlSet, False) Then
                ' //+ Executa o comando SQL
                mCnx.Execute(.CR_SQLGerado)
                ' //-
            Else
                ' //- Se nao conseguiu traduzir o camando SQL
                Error_Renamed = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                ' //-
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' //-

        ' //+ Passa o retorno da rotina para a propriedade da classe
        mRetorno = 0
        ' //-

NEXT_ROUTINE:
        Exit Sub

        ' //+ [INICIO] TRATAMENTO DE ERROS DA ROTINA
Trata_Erro:
        Error_Renamed = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
        ' A return of 4 resumes at LBL_MONTA_SQL, which rebuilds the statement from the current
        ' field values. Tentativa is left untouched, so the retry repeats the same INSERT or
        ' UPDATE chosen before.
        If Error_Renamed = 4 Then
            ' //+ [RESUME] DE ROTINA
            Resume LBL_MONTA_SQL
        End If
        mRetorno = 2
        Resume NEXT_ROUTINE
        ' //-

    End Sub

    ' ********************************************************************************
    ' * Recordset
    ' * Função: Busca o conteudo do campo do banco de dados e coloca na Variavel Local
    ' *         correspondente
    ' ********************************************************************************

    ' .................................................................................
    ' Método     : sMoveDados
    ' .................................................................................

    Private Sub sMoveDados()
        On Error GoTo Trata_Erro

        Dim Error_Renamed As Short

        ' //+ ROTINA PRINCIPAL

        ' //+ Se nao houve erro de SQL, verifica se o Recordset está vazio

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' Checa vazio ou fim de arquivo
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' //-

        ' //+ Leitura das colunas das tabelas

        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideChavePeriodo").Value) Then
            mideChavePeriodo = ""
        Else
            mideChavePeriodo = mDset.Fields("ideChavePeriodo").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("perRef").Value) Then
            mperRef = ""
        Else
            mperRef = mDset.Fields("perRef").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotTpInsc").Value) Then
            mideEstabLotTpInsc = 0
        Else
            mideEstabLotTpInsc = mDset.Fields("ideEstabLotTpInsc").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotNrInsc").Value) Then
            mideEstabLotNrInsc = ""
        Else
            mideEstabLotNrInsc = mDset.Fields("ideEstabLotNrInsc").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotCodLotacao").Value) Then
            mideEstabLotCodLotacao = ""
        Else
            mideEstabLotCodLotacao = mDset.Fields("ideEstabLotCodLotacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideChaveLocal").Value) Then
            mideChaveLocal = ""
        Else
            mideChaveLocal = mDset.Fields("ideChaveLocal").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codRubr").Value) Then
            mcodRubr = ""
        Else
            mcodRubr = mDset.Fields("codRubr").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideTabRubr").Value) Then
            mideTabRubr = ""
        Else
            mideTabRubr = mDset.Fields("ideTabRubr").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("qtdRubr").Value) Then
            mqtdRubr = 0
        Else
            ' Numeric columns pass through CR_fFormataValor before being stored as Double.
            mqtdRubr = oLib.CR_fFormataValor(mDset.Fields("qtdRubr").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("fatorRubr").Value) Then
            mfatorRubr = 0
        Else
            mfatorRubr = oLib.CR_fFormataValor(mDset.Fields("fatorRubr").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vrUnit").Value) Then
            mvrUnit = 0
        Else
            mvrUnit = oLib.CR_fFormataValor(mDset.Fields("vrUnit").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vrRubr").Value) Then
            mvrRubr = 0
        Else
            mvrRubr = oLib.CR_fFormataValor(mDset.Fields("vrRubr").Value)
        End If

        mRetorno = 0
        Exit Sub

        ' //+ [INICIO] TRATAMENTO DE ERROS DA ROTINA
Trata_Erro:
        Error_Renamed = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
        ' //-
    End Sub

    ' ********************************************************************************
    ' * Exclui registro no banco 
    ' ********************************************************************************

    ' .................................................................................
    ' Método     : Exclui
    ' .................................................................................

    Sub Exclui()
        On Error GoTo Trata_Erro

        Dim Error_Renamed As Short
        Dim SqlSet As String

        ' //+ [INICIO] INICIALIZACAO DE VARIAVEIS LOCAIS

        SqlSet = ""

        ' //-

        ' //+ ROTINA PRINCIPAL

        ' //+ Monta comando SQL de exclusão
        SqlSet = "DELETE FROM ESO_S2299_REMUN_REC_ITENS_PA"
        SqlSet = SqlSet & " WHERE "
        SqlSet = SqlSet & " DataGeracao = @" & mDataGeracao
        SqlSet = SqlSet & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SqlSet = SqlSet & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SqlSet = SqlSet & " AND Competencia = %" & mCompetencia
        SqlSet = SqlSet & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
        SqlSet = SqlSet & " AND perRef =$[" & mperRef & "]"
        SqlSet = SqlSet & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        SqlSet = SqlSet & " AND codRubr =$[" & mcodRubr & "]"
        ' //-

        ' //+ Traduz a consulta, levando em conta o indicador de qual banco a classe esta conectada
        With oSQL
            If .CR_Traduz(SqlSet, False) Then
                ' //+ Executa o comando SQL
                mCnx.Execute(.CR_SQLGerado)
                ' //-
            Else
                ' //- Se nao conseguiu traduzir o camando SQL
                Error_Renamed = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                ' //-
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' //-

        ' //+ Passa o retorno da rotina para a propriedade da classe
        mRetorno = 0

        Exit Sub

        ' //+ [INICIO] TRATAMENTO DE ERROS DA ROTINA
Trata_Erro:
        Error_Renamed = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
        ' //-

    End Sub

    ' ********************************************************************************
    ' * Movimenta o PONTEIRO do Recordset para o  PROXIMO registro do SQL
    ' * Função: O Recordset e um conjunto de Dados Obtidos com uma consulta
    ' *   BOF : Indica inicio do arquivo
    ' *   EOF : Indica fim do Arquivo
    ' ********************************************************************************

    ' .................................................................................
    ' Método     : LeProximo
    ' .................................................................................

    Sub LeProximo()
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' Errors from MoveNext are ignored under Resume Next. The EOF check below decides whether
        ' a row is loaded.
        mDset.MoveNext()
        ' Checa vazio e fim de arquivo
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        sMoveDados()

    End Sub

    Private Sub Class_Initialize_VB6()


    End Sub

    ''' <summary>
    ''' Closes the recordset and drops the references. The connection is not closed here and
    ''' remains the caller's to close.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is ignored, and the same release runs however Dispose is reached.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
