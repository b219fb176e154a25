' Maps one row of table ESO_COND_AMB_TRAB_RISCO to properties, and reads, inserts, updates and
' deletes it through an ADODB connection supplied by the caller. MontaSet opens a recordset of the
' rows that share six key columns, in codAgente order. sMoveDados copies the current row into the
' fields, and LeProximo advances to the next row. BuscaChave checks whether the seven-column key
' held in the fields exists and records the outcome in two flags; Salva requires those flags and
' picks INSERT or UPDATE from them. Every statement is built as text with a prefix marker per
' value type, passed to CR77Lib.oSQL.CR_Traduz, and only its CR_SQLGerado text is executed.
' MontaSet, Salva, Exclui and LeProximo report 0, 1 or 2 through Retorno.
Option Strict Off
Option Explicit On

Imports ADODB

''' <summary>
''' One instance holds one row's values plus one open cursor. BDConexao and BDClasse must be set
''' before MontaSet or BuscaChave will run. BuscaChave, Salva and Exclui build their WHERE clauses
''' from the key properties, so those must be filled first.
''' </summary>
Friend Class o77EsoCnAmTrRisco
	Implements IDisposable
	
	'--------------------------------------------------------------------------------
	' VB/Access class Module : o77EsoCnAmTrRisco
	'--------------------------------------------------------------------------------

	' Objeto - ESO_COND_AMB_TRAB_RISCO

	Const ctObj As String = "o77EsoCnAmTrRisco"

	'Variáveis Locais
	Dim mChaveExiste As Boolean
	''' <summary>
	''' mBuscaChave is True only after a BuscaChave that finished without error, and mChaveExiste
	''' holds what it found. Salva reads both, and nothing else in the class resets them, so they
	''' keep describing the last BuscaChave even if key properties change afterwards.
	''' </summary>
	Dim mBuscaChave As Boolean
	''' <summary>
	''' The connection belongs to the caller. This class executes statements on it but never opens
	''' or closes it.
	''' </summary>
	Dim mCnx As ADODB.Connection
	''' <summary>
	''' This is the cursor opened by MontaSet and walked by LeProximo. sMoveDados reads the current
	''' row from it.
	''' </summary>
	Dim mDset As Recordset
	''' <summary>
	''' Status codes: 0 means ok or positioned on a row, 1 means no (more) rows, and 2 means error.
	''' A method that exits early leaves any value it did not set unchanged.
	''' </summary>
	Dim mRetorno As Short
	Dim mTotalSet As Boolean
	Dim mOrdemSet As Short
	''' <summary>
	''' Starts at -1 in New. MontaSet and BuscaChave refuse to run while it is still -1.
	''' </summary>
	Dim mTipoBanco As Short
	
	'15100
	Dim mDataGeracao As Object
	''' <summary>
	''' HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao and CodAmbiente, together with
	''' DataGeracao, are the six columns MontaSet filters on. Adding mcodAgente gives the
	''' seven-column key used by BuscaChave, the Salva UPDATE and Exclui.
	''' </summary>
	Dim mHoraGeracao As String
	Dim mCodEmpresa As String
	Dim mNroFilial As Short
	Dim mcpfTrab As String
	Dim mnisTrab As String
	''' <summary>
	''' CodPessoa is the only Integer field; the other numeric codes are Short, so a database value
	''' outside the Short range raises an error when sMoveDados assigns it.
	''' </summary>
	Dim mCodPessoa As Integer
	Dim mchvIdentificacao As String
	Dim mmatricula As String
	Dim mCodAmbiente As String
	Dim mCodGrupoRisco As Short
	Dim mCodRisco As Short
	Dim mcodAgente As String
	''' <summary>
	''' This is the only Double field, and it is written with the "#" marker in both INSERT and
	''' UPDATE.
	''' </summary>
	Dim mintensidConcentracao As Double
	Dim mtecMedicao As String
	Dim mutilizacaoEPI As Short
	Dim mutilizacaoEPC As Short
	Dim mChaveAlteracao As String
    Dim mtpAval As Short
    Dim munMed As Short 'Chamado: 75052
    Dim minsalubridade As String
    Dim mpericulosidade As String
    Dim maposentEsp As String
    Dim mhierUso As String

    Public Property unMed() As Short
        Get
            unMed = munMed
        End Get
        Set(ByVal Value As Short)
            munMed = Value
        End Set
    End Property
    Public Property insalubridade() As String
        Get
            insalubridade = minsalubridade
        End Get
        Set(ByVal Value As String)
            minsalubridade = Value
        End Set
    End Property
    Public Property periculosidade() As String
        Get
            periculosidade = mpericulosidade
        End Get
        Set(ByVal Value As String)
            mpericulosidade = Value
        End Set
    End Property
    Public Property aposentEsp() As String
        Get
            aposentEsp = maposentEsp
        End Get
        Set(ByVal Value As String)
            maposentEsp = Value
        End Set
    End Property
    Public Property hierUso() As String
        Get
            hierUso = mhierUso
        End Get
        Set(ByVal Value As String)
            mhierUso = Value
        End Set
    End Property
    Public Property tpAval() As Short
        Get
            tpAval = mtpAval
        End Get
        Set(ByVal Value As Short)
            mtpAval = Value
        End Set
    End Property
    Public Property utilizacaoEPC() As Short
        Get
            utilizacaoEPC = mutilizacaoEPC
        End Get
        Set(ByVal Value As Short)
            mutilizacaoEPC = Value
        End Set
    End Property
	
	''' <summary>
	''' Typed as Object so it can hold either a date read from the table or the empty string
	''' sMoveDados stores for a NULL column. Salva's INSERT writes NULL when its trimmed text is
	''' blank.
	''' </summary>
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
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
	
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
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
	
	Public Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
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
	
	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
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
	
	Public Property CodAmbiente() As String
		Get
			CodAmbiente = mCodAmbiente
		End Get
		Set(ByVal Value As String)
			mCodAmbiente = Value
		End Set
	End Property
	
	Public Property CodGrupoRisco() As Short
		Get
			CodGrupoRisco = mCodGrupoRisco
		End Get
		Set(ByVal Value As Short)
			mCodGrupoRisco = Value
		End Set
	End Property
	
	Public Property CodRisco() As Short
		Get
			CodRisco = mCodRisco
		End Get
		Set(ByVal Value As Short)
			mCodRisco = Value
		End Set
	End Property
	
	Public Property codAgente() As String
		Get
			codAgente = mcodAgente
		End Get
		Set(ByVal Value As String)
			mcodAgente = Value
		End Set
	End Property
	
	Public Property intensidConcentracao() As Double
		Get
			intensidConcentracao = mintensidConcentracao
		End Get
		Set(ByVal Value As Double)
			mintensidConcentracao = Value
		End Set
	End Property
	
	Public Property tecMedicao() As String
		Get
			tecMedicao = mtecMedicao
		End Get
		Set(ByVal Value As String)
			mtecMedicao = Value
		End Set
	End Property
	
	Public Property utilizacaoEPI() As Short
		Get
			utilizacaoEPI = mutilizacaoEPI
		End Get
		Set(ByVal Value As Short)
			mutilizacaoEPI = Value
		End Set
	End Property
	
	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal Value As String)
			mChaveAlteracao = Value
		End Set
	End Property
	
	
	' *
	' * Propriedade Externa  BDConexao - Conexão com o Banco de Dados
	' *
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			mTotalSet = True
		End Set
	End Property
	
	
	' *
	' * Propriedade Externa  Retorno - Retorna o Numero do Objeto
	' *
	
	Public ReadOnly Property Retorno() As Short
		Get
			' Read this after each MontaSet, Salva, Exclui or LeProximo call; BuscaChave answers
			' through its Boolean result instead.
			Retorno = mRetorno
		End Get
	End Property
	
	
	' *
	' * Propriedade Externa  SetTotal - Informa se Totalidade do Set ou Parcial
	' *
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	
	' *
	' * Propriedade Externa  BDClasse - Informa se ADO-Jet.   --- 28-03-1999
	' *
	
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			' The value is only compared against -1 in this class, so any other value lets
			' MontaSet and BuscaChave proceed.
			mTipoBanco = Value
		End Set
	End Property
	
	
	' *
	' * Propriedade Externa  OrdemSet - Informa Ordem do Set
	' *
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	'-------------------------------------------------------------------------------
	' Esta rotina monta um set de Objetos lidos da tabela.
	' Os objetos estão dispostos em ordem de codAgente
	'
	' Entrada:  Nenhuma
	' Retorno:  Retorno = 0 Set Montado com Registros
	'           Retorno = 1 Set não tem registros
	'           Retorno = 2 Erro Desconhecido
	'-------------------------------------------------------------------------------
	Public Sub MontaSet()
		' Any runtime error jumps to MontaSet_Err, which reports it and sets Retorno to 2.
		On Error GoTo MontaSet_Err

        Dim sSQL As String

		' Declaração de Variáveis
		' Assume que está tudo certo
		sSQL = ""

		'objeto válido ?
		If mCnx Is Nothing Then
			' Without a connection nothing can be queried, so the method exits with Retorno 2
			' before touching the recordset.
			giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		'Banco definido ?
		If mTipoBanco = -1 Then
			giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		'Cria o Recordset
		FechaRecordset(mDset)
		' The previous set is closed first so that a second MontaSet on the same object does not
		' leave the old cursor open. The new Recordset is then replaced by the one Execute
		' returns.
		mDset = Nothing
		mDset = New ADODB.Recordset

		' Monta o SQL
		sSQL = "SELECT * FROM ESO_COND_AMB_TRAB_RISCO"
		' Monta Clausula WHERE
		sSQL = sSQL & " WHERE "
		'Com Where
		sSQL = sSQL & " DataGeracao = @" & (mDataGeracao)
		' String values are wrapped in "$[...]", Short and Integer values are prefixed with "%",
		' and the date is prefixed with "@". CR_Traduz receives the text with these markers, and
		' the statement that runs is its CR_SQLGerado.
		sSQL = sSQL & " AND HoraGeracao =$[" & (mHoraGeracao) & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & (mCodEmpresa) & "]"
		sSQL = sSQL & " AND NroFilial = %" & (mNroFilial)
		sSQL = sSQL & " AND chvIdentificacao =$[" & (mchvIdentificacao) & "]"
		sSQL = sSQL & " AND CodAmbiente =$[" & (mCodAmbiente) & "]"
		' Only six key columns are filtered, so the set can hold several rows that share them,
		' listed by ascending codAgente.
		sSQL = sSQL & " ORDER BY codAgente ASC"

        'traduz SQL
        With CR77Lib.oSQL
            ' When translation fails, the translator's message and the generated text are shown
            ' together, and no query runs.
            If .CR_Traduz(sSQL) Then
                ' This is the recordset LeProximo will step through with MoveNext.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

		' VERIFICA SE HÁ REGISTROS
		If mDset.EOF Then
			' Quanto não Tem registros
			mRetorno = 1
			Exit Sub
		End If

		' Copies the first row into the properties. Retorno becomes 0 here on success, not in
		' MontaSet itself.
		sMoveDados()

MontaSet_Exit:
		Exit Sub

MontaSet_Err: 
		' Covers failures in Execute as well, for example an invalid connection.
		giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	
	'-------------------------------------------------------------------------------
	' Esta rotina monta uma chave de leitura a partir das propriedades do Objeto
	'         Faz a leitura da Tabela
	'
	' Entrada:  Nenhuma
	' Retorno:  True  = Chave encontrada
	'           False = Chave não encontrada ou erro
	'-------------------------------------------------------------------------------
	Public Function BuscaChave() As Boolean
		' Errors resume at BuscaChave_Exit, so the method always returns False with mBuscaChave
		' False after a failure.
		On Error GoTo BuscaChave_Err

        Dim sSQL As String

		' Declaração de variáveis
		Dim aux As Recordset

		' Assume que está tudo certo
		sSQL = ""
		' Both flags are cleared before any check, so an early exit leaves Salva refusing to run.
		mBuscaChave = False
		BuscaChave = False

		' Erro de Objeto ?
		If mCnx Is Nothing Then
			giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		'Banco definido ?
		If mTipoBanco = -1 Then
			giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		' Monta o SQL
		sSQL = "SELECT * FROM ESO_COND_AMB_TRAB_RISCO"
		' Monta Clausula WHERE
		sSQL = sSQL & " WHERE "
		'Com Where
		sSQL = sSQL & " DataGeracao = @" & (mDataGeracao)
		sSQL = sSQL & " AND HoraGeracao =$[" & (mHoraGeracao) & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & (mCodEmpresa) & "]"
		sSQL = sSQL & " AND NroFilial = %" & (mNroFilial)
		sSQL = sSQL & " AND chvIdentificacao =$[" & (mchvIdentificacao) & "]"
		sSQL = sSQL & " AND CodAmbiente =$[" & (mCodAmbiente) & "]"
		' Adding codAgente narrows the query to at most the one key that Salva and Exclui target.
		' Because of that, EOF alone decides whether the key exists.
		sSQL = sSQL & " AND codAgente =$[" & (mcodAgente) & "]"

        'traduz SQL
        With CR77Lib.oSQL
            If .CR_Traduz(sSQL) Then
                aux = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Jumps past the flag update, so a translation failure counts the same as an
                ' error: False returned and mBuscaChave False.
                GoTo BuscaChave_Exit
            End If
        End With

		' VERIFICA SE HÁ REGISTROS
		If aux.EOF Then
			' Quando não tem registro
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		' Only existence matters here, so the temporary recordset is closed at once and mDset is
		' left untouched.
		aux.Close()

		' This is set only on the success path, after mChaveExiste is known; Salva depends on both
		' values.
		mBuscaChave = True

BuscaChave_Exit: 
		aux = Nothing
		Exit Function

BuscaChave_Err: 
		giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' Resuming at the exit label clears aux before returning False.
		Resume BuscaChave_Exit
	End Function
	
	
	'-------------------------------------------------------------------------------
	' Salva o Objeto no Banco de Dados
	' Entrada:  pModo   - 1 para gravação de Novo Objeto
	'                   - 2 para Atualização de Objeto
	' Retorno:  Retorno = 0 , OK
	'           Retorno = 2 , Erro Desconhecido
	'-------------------------------------------------------------------------------
	Public Sub Salva(ByVal pModo As Short)
		' Errors go to Salva_Err, which may jump back to Salva_Retry and rebuild and execute the
		' statement again.
		On Error GoTo Salva_Err

        Dim sSQL As String

		' Declaração de Variáveis
		Dim Modo As Short

		' Assume que está tudo certo
		sSQL = ""

		' BuscaChave must have finished successfully first; otherwise Salva would not know whether
		' to insert or update.
		If Not mBuscaChave Then
			giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		' O modo é válido ?
		If mChaveExiste Then
			' Altera um objeto já existente
			If pModo = 1 Then
				' A key that already exists with pModo 1 (insert) is rejected instead of producing
				' a duplicate INSERT.
				giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				' Any pModo other than 1 on an existing key updates it; for example, pModo 2 or 3
				' both reach this branch. Modo 0 builds an UPDATE that rewrites the 17 non-key
				' columns and matches the seven key columns in WHERE, so a key column cannot be
				' changed through Salva.
				Modo = 0
			End If
		Else
			' Insere um novo objeto
			If pModo <> 1 Then
				' A missing key is only inserted when pModo is 1. Asking to update a row that is
				' not there ends with Retorno 2.
				giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				' Modo 1 builds an INSERT with all 24 columns.
				Modo = 1
			End If
		End If

' Salva_Err resumes here, so the statement is rebuilt from the current field values before each
' retry.
Salva_Retry:
		' Monta o SQL
		If Modo = 1 Then
			' Monta SQL para INSERT
			sSQL = "INSERT INTO ESO_COND_AMB_TRAB_RISCO("
			' The column list and the VALUES list below are built separately and must stay in the
			' same order and count, 24 each, when a column is added.
			sSQL = sSQL + "DataGeracao,"
			sSQL = sSQL + "HoraGeracao,"
			sSQL = sSQL + "CodEmpresa,"
			sSQL = sSQL + "NroFilial,"
			sSQL = sSQL + "cpfTrab,"
			sSQL = sSQL + "nisTrab,"
			sSQL = sSQL + "CodPessoa,"
			sSQL = sSQL + "chvIdentificacao,"
			sSQL = sSQL + "matricula,"
			sSQL = sSQL + "CodAmbiente,"
			sSQL = sSQL + "CodGrupoRisco,"
			sSQL = sSQL + "CodRisco,"
			sSQL = sSQL + "codAgente,"
			sSQL = sSQL + "intensidConcentracao,"
			sSQL = sSQL + "tecMedicao,"
			sSQL = sSQL + "utilizacaoEPI,"
            sSQL = sSQL + "utilizacaoEPC,"
            sSQL = sSQL + "ChaveAlteracao,"
            sSQL = sSQL + "tpAval,"
            sSQL = sSQL + "unMed,"
            sSQL = sSQL + "insalubridade,"
            sSQL = sSQL + "periculosidade,"
            sSQL = sSQL + "aposentEsp,"
            sSQL = sSQL + "hierUso)"
			sSQL = sSQL & " VALUES ("
			'DataGeracao
			If Trim(CStr(mDataGeracao)) = "" Then
				' A blank date is written as NULL rather than as an empty "@" value.
				sSQL = sSQL & "NULL" & ","
			Else
				sSQL = sSQL & "@" & (mDataGeracao) & ","
			End If
			'HoraGeracao
			sSQL = sSQL & "$[" & (mHoraGeracao) & "],"
			'CodEmpresa
			sSQL = sSQL & "$[" & (mCodEmpresa) & "],"
			'NroFilial
			sSQL = sSQL & "%" & (mNroFilial) & ","
			'cpfTrab
			sSQL = sSQL & "$[" & (mcpfTrab) & "],"
			'nisTrab
			sSQL = sSQL & "$[" & (mnisTrab) & "],"
			'CodPessoa
			sSQL = sSQL & "%" & (mCodPessoa) & ","
			'chvIdentificacao
			sSQL = sSQL & "$[" & (mchvIdentificacao) & "],"
			'matricula
			sSQL = sSQL & "$[" & (mmatricula) & "],"
			'CodAmbiente
			sSQL = sSQL & "$[" & (mCodAmbiente) & "],"
			'CodGrupoRisco
			sSQL = sSQL & "%" & (mCodGrupoRisco) & ","
			'CodRisco
			sSQL = sSQL & "%" & (mCodRisco) & ","
			'codAgente
			sSQL = sSQL & "$[" & (mcodAgente) & "],"
			'intensidConcentracao
			sSQL = sSQL & "#" & (mintensidConcentracao) & ","
			'tecMedicao
			sSQL = sSQL & "$[" & (mtecMedicao) & "],"
			'utilizacaoEPI
			sSQL = sSQL & "%" & (mutilizacaoEPI) & ","
			'utilizacaoEPC
			sSQL = sSQL & "%" & (mutilizacaoEPC) & ","
            'ChaveAlteracao
            sSQL = sSQL & "$[" & (mChaveAlteracao) & "],"
            'tpAval
            sSQL = sSQL & "%" & (mtpAval) & ","
            'unMed - Chamado: 75052
            sSQL = sSQL & "%" & (munMed) & ","
            'insalubridade
            sSQL = sSQL & "$[" & (minsalubridade) & "],"
            'periculosidade
            sSQL = sSQL & "$[" & (mpericulosidade) & "],"
            'aposentEsp
            sSQL = sSQL & "$[" & (maposentEsp) & "],"
            'hierUso
            sSQL = sSQL & "$[" & (mhierUso) & "])"
		ElseIf Modo = 0 Then 
			' Monta SQL para UPDATE
			sSQL = "UPDATE ESO_COND_AMB_TRAB_RISCO SET "
			' para ifs
			sSQL = sSQL & "cpfTrab =$[" & (mcpfTrab) & "],"
			'nisTrab
			sSQL = sSQL & "nisTrab =$[" & (mnisTrab) & "],"
			'CodPessoa
			sSQL = sSQL & "CodPessoa = %" & (mCodPessoa) & ","
			'matricula
			sSQL = sSQL & "matricula =$[" & (mmatricula) & "],"
			'CodGrupoRisco
			sSQL = sSQL & "CodGrupoRisco = %" & (mCodGrupoRisco) & ","
			'CodRisco
			sSQL = sSQL & "CodRisco = %" & (mCodRisco) & ","
			'intensidConcentracao
			sSQL = sSQL & "intensidConcentracao =#" & (mintensidConcentracao) & ","
			'tecMedicao
			sSQL = sSQL & "tecMedicao =$[" & (mtecMedicao) & "],"
			'utilizacaoEPI
			sSQL = sSQL & "utilizacaoEPI = %" & (mutilizacaoEPI) & ","
			'utilizacaoEPC
			sSQL = sSQL & "utilizacaoEPC = %" & (mutilizacaoEPC) & ","
            'ChaveAlteracao
            sSQL = sSQL & "ChaveAlteracao =$[" & (mChaveAlteracao) & "],"
            'tpAval
            sSQL = sSQL & "tpAval = %" & (mtpAval) & ","
            'unMed - Chamado: 75052
            sSQL = sSQL & "unMed = %" & (munMed) & ","
            'insalubridade
            sSQL = sSQL & "insalubridade =$[" & (minsalubridade) & "],"
            'periculosidade
            sSQL = sSQL & "periculosidade =$[" & (mpericulosidade) & "],"
            'aposentEsp
            sSQL = sSQL & "aposentEsp =$[" & (maposentEsp) & "],"
            'hierUso
            sSQL = sSQL & "hierUso =$[" & (mhierUso) & "]"
			' Monta Clausula WHERE
			sSQL = sSQL & " WHERE "
			'DataGeracao
			sSQL = sSQL & " DataGeracao = @" & (mDataGeracao)
			'HoraGeracao
			sSQL = sSQL & " AND HoraGeracao =$[" & (mHoraGeracao) & "]"
			'CodEmpresa
			sSQL = sSQL & " AND CodEmpresa =$[" & (mCodEmpresa) & "]"
			'NroFilial
			sSQL = sSQL & " AND NroFilial = %" & (mNroFilial)
			'chvIdentificacao
			sSQL = sSQL & " AND chvIdentificacao =$[" & (mchvIdentificacao) & "]"
			'CodAmbiente
			sSQL = sSQL & " AND CodAmbiente =$[" & (mCodAmbiente) & "]"
			'codAgente
			sSQL = sSQL & " AND codAgente =$[" & (mcodAgente) & "]"
		End If

        'traduz SQL
        With CR77Lib.oSQL
            ' Both INSERT and UPDATE pass through the same translation step as the reads.
            If .CR_Traduz(sSQL) Then
                ' Retorno becomes 0 once Execute returns, without checking how many rows were
                ' affected.
                mCnx.Execute(.CR_SQLGerado)
            Else
                giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

		' Tudo ok com a Atualização/Inclusão
		mRetorno = 0

Salva_Exit: 
		Exit Sub

Salva_Err: 
		' If CR_ExibeErros returns 4, the statement is retried from Salva_Retry. Any other return
		' value ends the method with Retorno 2.
		If CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)) = 4 Then
			Resume Salva_Retry
		End If
		mRetorno = 2
		Resume Salva_Exit
	End Sub
	
	'-------------------------------------------------------------------------------
	' Move Dados para as propriedades
	' Entrada:  rset
	' Retorno:  nenhum
	'-------------------------------------------------------------------------------
	Private Sub sMoveDados()
		' Errors, such as a missing column or a value that does not fit its field type, end the
		' method with Retorno 2.
		On Error GoTo sMoveDados_Err

		' Testamos o set
		If mDset Is Nothing Then
			' Called both from MontaSet and from LeProximo, so it checks the cursor itself before
			' reading.
			mRetorno = 1
			Exit Sub
		End If
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		' Move os registros
		' Inicializa Variaveis
		'DataGeracao
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
			' NULL columns become "" for text fields (and the Object date) and 0 for numeric
			' fields, so the properties never hold DBNull.
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		'HoraGeracao
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		'CodEmpresa
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		'NroFilial
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			' Under Option Strict Off the field value is converted implicitly; a NroFilial above
			' 32767, for example, overflows Short and goes to sMoveDados_Err.
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		'cpfTrab
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
		'nisTrab
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
			mnisTrab = ""
		Else
			mnisTrab = mDset.Fields("nisTrab").Value
		End If
		'CodPessoa
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		'chvIdentificacao
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		'matricula
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If
		'CodAmbiente
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodAmbiente").Value) Then
			mCodAmbiente = ""
		Else
			mCodAmbiente = mDset.Fields("CodAmbiente").Value
		End If
		'CodGrupoRisco
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodGrupoRisco").Value) Then
			mCodGrupoRisco = 0
		Else
			mCodGrupoRisco = mDset.Fields("CodGrupoRisco").Value
		End If
		'CodRisco
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodRisco").Value) Then
			mCodRisco = 0
		Else
			mCodRisco = mDset.Fields("CodRisco").Value
		End If
		'codAgente
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("codAgente").Value) Then
			mcodAgente = ""
		Else
			mcodAgente = mDset.Fields("codAgente").Value
		End If
		'intensidConcentracao
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("intensidConcentracao").Value) Then
			mintensidConcentracao = 0
		Else
			mintensidConcentracao = mDset.Fields("intensidConcentracao").Value
		End If
		'tecMedicao
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("tecMedicao").Value) Then
			mtecMedicao = ""
		Else
			mtecMedicao = mDset.Fields("tecMedicao").Value
		End If
		'utilizacaoEPI
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("utilizacaoEPI").Value) Then
			mutilizacaoEPI = 0
		Else
			mutilizacaoEPI = mDset.Fields("utilizacaoEPI").Value
		End If
		'utilizacaoEPC
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("utilizacaoEPC").Value) Then
			mutilizacaoEPC = 0
		Else
			mutilizacaoEPC = mDset.Fields("utilizacaoEPC").Value
		End If
		'ChaveAlteracao
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If
        'tpAval
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("tpAval").Value) Then
            mtpAval = 0
        Else
            mtpAval = mDset.Fields("tpAval").Value
        End If
        'unMed
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("unMed").Value) Then
            munMed = 0
        Else
            munMed = mDset.Fields("unMed").Value
        End If
        'insalubridade
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("insalubridade").Value) Then
            minsalubridade = ""
        Else
            minsalubridade = mDset.Fields("insalubridade").Value
        End If
        'periculosidade
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("periculosidade").Value) Then
            mpericulosidade = ""
        Else
            mpericulosidade = mDset.Fields("periculosidade").Value
        End If
        'aposentEsp
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("aposentEsp").Value) Then
            maposentEsp = ""
        Else
            maposentEsp = mDset.Fields("aposentEsp").Value
        End If
        'hierUso
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("hierUso").Value) Then
            mhierUso = ""
        Else
            mhierUso = mDset.Fields("hierUso").Value
        End If

		' All the key fields now hold the current row's values, so a following BuscaChave, Salva
		' or Exclui targets this row.
		mRetorno = 0
sMoveDados_Exit: 
		Exit Sub

sMoveDados_Err: 
		' Unlike the other handlers, this one does not store the CR_ExibeErros result in
		' giEXK2_ErrorNum.
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	'-------------------------------------------------------------------------------
	' Exclui o Objeto da Tabela
	' Entrada: Objeto com as chaves de leitura
	' Retorno: Retorno = 0 , Objeto Excluido com Sucesso
	'          Retorno = 2 , Erro Desconhecido
	'-------------------------------------------------------------------------------
	Public Sub Exclui()
		' Failures in Execute are reported and end with Retorno 2.
		On Error GoTo Exclui_Err

        Dim sSQL As String
        
		' Monta o SQL
		sSQL = "DELETE FROM ESO_COND_AMB_TRAB_RISCO"
		' Monta Clausula WHERE
		sSQL = sSQL & " WHERE "
		'DataGeracao
		sSQL = sSQL & " DataGeracao = @" & (mDataGeracao)
		'HoraGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & (mHoraGeracao) & "]"
		'CodEmpresa
		sSQL = sSQL & " AND CodEmpresa =$[" & (mCodEmpresa) & "]"
		'NroFilial
		sSQL = sSQL & " AND NroFilial = %" & (mNroFilial)
		'chvIdentificacao
		sSQL = sSQL & " AND chvIdentificacao =$[" & (mchvIdentificacao) & "]"
		'CodAmbiente
		sSQL = sSQL & " AND CodAmbiente =$[" & (mCodAmbiente) & "]"
		'codAgente
		sSQL = sSQL & " AND codAgente =$[" & (mcodAgente) & "]"

        'traduz SQL
        With CR77Lib.oSQL
            If .CR_Traduz(sSQL) Then
                ' Deletes by the full seven-column key. Retorno is 0 even when no row matched,
                ' since no existence check is made.
                mCnx.Execute(.CR_SQLGerado)
            Else
                giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

		mRetorno = 0
Exclui_Exit: 
		Exit Sub

Exclui_Err: 
		giEXK2_ErrorNum = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	'-------------------------------------------------------------------------------
	' Esta rotina posiciona o Recordset no próximo Objeto selecionado no SET
	' e chama a rotina de movimentação de dados
	'
	' Entrada:  Nenhuma
	' Retorno:  Retorno = 0 Set Posicionado em um Objeto
	'           Retorno = 1 Set não tem mais registros
	'-------------------------------------------------------------------------------
	Public Sub LeProximo()
		' Errors from MoveNext are ignored and flow into the EOF test.
		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
		Else
			' Advances the cursor opened by MontaSet; the properties are only refreshed when a row
			' remains.
			mDset.MoveNext()
			If mDset.EOF Then
				mRetorno = 1
			Else
				' Sets Retorno to 0 after copying the new row, or to 2 if copying fails.
				sMoveDados()
			End If
		End If
	End Sub
	
	Private Sub Class_Initialize_VB6()
    End Sub
	Public Sub New()
		MyBase.New()
		' A new object cannot be saved until BuscaChave has run.
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		' -1 marks the database type as not yet set through BDClasse.
		mTipoBanco = -1
		
		'15100
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mnisTrab = ""
		mchvIdentificacao = ""
		mmatricula = ""
		mCodAmbiente = ""
		mcodAgente = ""
		mtecMedicao = ""
        mChaveAlteracao = ""
        minsalubridade = ""
        mpericulosidade = ""
        maposentEsp = ""
        mhierUso = ""
		' The empty VB6 initialization hook runs after all fields are set.
		Class_Initialize_VB6()
	End Sub
	Private Sub Class_Terminate_VB6()
		' Cleanup errors are ignored so that disposal always completes.
		On Error Resume Next
		' Closes the recordset and drops the references. The connection is not closed here.
		FechaRecordset(mDset)
		mDset = Nothing
		' Dropping the reference means this object cannot query again until BDConexao is assigned.
		mCnx = Nothing
	End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposal is complete here, so finalization of this object is suppressed.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Runs the same cleanup whether called from Dispose or with disposing False.
        Class_Terminate_VB6()
    End Sub

End Class
