' Maps rows of the GRAF_FINANCEIRO table, or its _TMP twin, to one set of in-memory fields that
' callers read and write through properties. Callers must first set BDConexao and then BDClasse,
' because every query method refuses to run until both are set. MontaSet selects by the full
' ten-column key and loads the first row, and LeProximo walks the remaining rows. BuscaChave only
' tests whether the key exists, Salva and Exclui write straight away, and SalvaDireto queues
' inserts for database types 1 and 2 until a pModo 9 call runs them. Retorno reports the outcome
' of the last call: 0 for success, 1 for no row and 2 for an error.
Option Strict Off
Option Explicit On

Imports ADODB


''' <summary>
''' Each SQL text is built with type markers: % before integers, $[ ] around strings and # before
''' the Double. CR77Lib.oSQL.CR_Traduz turns the text into the final command, which is then read
''' from CR_SQLGerado.
''' </summary>
Friend Class o76GrafFinanceiro
	Implements System.IDisposable
	'--------------------------------------------------------------------------------------------
	'Declaracao das Propriedades Publicas
	'--------------------------------------------------------------------------------------------
	Private Const ctObj As String = "o76GrafFinanceiro"
	''' <summary>
	''' Set by BuscaChave to True when its last lookup found a matching row.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' Set by BuscaChave to True only when its query ran to completion, whether or not a row was
	''' found.
	''' </summary>
	Private mBuscaChave As Boolean = False

	''' <summary>
	''' Connection supplied by the caller through BDConexao and used by every query and write.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet and advanced by LeProximo; Class_Terminate_VB6 closes it.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Outcome of the last operation: 0 for success, 1 for no row or end of data, 2 for an error.
	''' </summary>
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' A value of -1 means BDClasse was never set, and MontaSet and BuscaChave stop with an error.
	''' Types 1 and 2 make SalvaDireto queue its inserts, and type 1 also wraps the queue in Begin
	''' ... End;.
	''' </summary>
	Private mTipoBanco As Short = -1

	''' <summary>
	''' NroEstacao, CodEmpresa, CodRelatorio, NroFilial, CodLotacao, CodGPS, CodArea, CodPessoa,
	''' Competencia and CodQuebra together form the WHERE clause used by MontaSet, BuscaChave and
	''' the update in Salva.
	''' </summary>
	Private mNroEstacao As Integer
	Private mCodEmpresa As String = ""
	Private mCodRelatorio As String = ""
	''' <summary>
	''' TipoRelatorio, the two TipoQuebra fields, DenomQuebra, ValorInteiro and ValorFinanc are not
	''' key columns. They are written by inserts and updates and filled by sMoveDados.
	''' </summary>
	Private mTipoRelatorio As Short
	Private mTipoQuebraRelatorio As Short
	Private mTipoQuebraLotacao As Short
	Private mNroFilial As Short
	Private mCodLotacao As String = ""
	Private mCodGPS As Short
	Private mCodArea As String = ""
	Private mCodPessoa As Integer
	Private mCompetencia As Integer
	Private mCodQuebra As Integer
	Private mDenomQuebra As String = ""
	Private mValorInteiro As Integer
	''' <summary>
	''' Written with the # marker, and passed through CR_fFormataValor when it is read back.
	''' </summary>
	Private mValorFinanc As Double

    ''' <summary>
    ''' The public properties below store and return their backing fields unchanged. After a
    ''' successful MontaSet or LeProximo, they hold the current row's values.
    ''' </summary>
    Property NroEstacao() As Integer
        Get
            NroEstacao = mNroEstacao
        End Get
        Set(Value As Integer)
            mNroEstacao = Value
        End Set
    End Property

    Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Property CodRelatorio() As String
        Get
            CodRelatorio = mCodRelatorio
        End Get
        Set(Value As String)
            mCodRelatorio = Value
        End Set
    End Property

    Property TipoRelatorio() As Short
        Get
            TipoRelatorio = mTipoRelatorio
        End Get
        Set(Value As Short)
            mTipoRelatorio = Value
        End Set
    End Property

    Property TipoQuebraRelatorio() As Short
        Get
            TipoQuebraRelatorio = mTipoQuebraRelatorio
        End Get
        Set(Value As Short)
            mTipoQuebraRelatorio = Value
        End Set
    End Property

    Property TipoQuebraLotacao() As Short
        Get
            TipoQuebraLotacao = mTipoQuebraLotacao
        End Get
        Set(Value As Short)
            mTipoQuebraLotacao = Value
        End Set
    End Property

    Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Property CodLotacao() As String
        Get
            CodLotacao = mCodLotacao
        End Get
        Set(Value As String)
            mCodLotacao = Value
        End Set
    End Property

    Property CodGPS() As Short
        Get
            CodGPS = mCodGPS
        End Get
        Set(Value As Short)
            mCodGPS = Value
        End Set
    End Property

    Property CodArea() As String
        Get
            CodArea = mCodArea
        End Get
        Set(Value As String)
            mCodArea = Value
        End Set
    End Property

    Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

    Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    Property CodQuebra() As Integer
        Get
            CodQuebra = mCodQuebra
        End Get
        Set(Value As Integer)
            mCodQuebra = Value
        End Set
    End Property

    Property DenomQuebra() As String
        Get
            DenomQuebra = mDenomQuebra
        End Get
        Set(Value As String)
            mDenomQuebra = Value
        End Set
    End Property

    Property ValorInteiro() As Integer
        Get
            ValorInteiro = mValorInteiro
        End Get
        Set(Value As Integer)
            mValorInteiro = Value
        End Set
    End Property

    Property ValorFinanc() As Double
        Get
            ValorFinanc = mValorFinanc
        End Get
        Set(Value As Double)
            mValorFinanc = Value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------
    'Declaracao das Propriedades ReadOnly
    '--------------------------------------------------------------------------------------------
    Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(Value As ADODB.Connection)
            mCnx = New ADODB.Connection

            ' The caller's connection object is the one kept. Setting it also empties the insert
            ' queue and its counter, so call BDClasse after this setter; otherwise the "Begin "
            ' prefix that BDClasse adds for type 1 is wiped out.
            mCnx = Value

            mTotalSet = True
            mControleQuebra = 0
            SqlDr = ""
        End Set
    End Property

    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    WriteOnly Property TotalSet() As Boolean
        Set(Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    WriteOnly Property BDClasse() As Short
        Set(Value As Short)
            mTipoBanco = Value

            ' For type 1, the queue starts with "Begin ". This lets queued inserts later run as
            ' one block that SalvaDireto closes with "End;".
            If mTipoBanco = 1 Then SqlDr = "Begin "
        End Set
    End Property

    WriteOnly Property OrdemSet() As Short
        Set(Value As Short)
            mOrdemSet = Value
        End Set
    End Property

	'--------------------------------------------------------------------------------------------
	'Declaracao
	'--------------------------------------------------------------------------------------------
	Sub MontaSet()

		' Any runtime error jumps to TrataErro, which shows the error and sets Retorno to 2.
		On Error GoTo TrataErro
		Dim Sql As String = ""

		' Retorno is only set on the paths that follow; it is never cleared at the start of the
		' call.
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Closes the recordset from any earlier call before opening a new one, so repeated calls
		' do not leave cursors open.
		If mDset IsNot Nothing AndAlso mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
		mDset = Nothing
		mDset = New ADODB.Recordset

		' Filters on all ten key columns, using whatever key values are currently set in the
		' fields.
		Sql = "SELECT * FROM GRAF_FINANCEIRO"

		Sql = Sql & " WHERE "

		Sql = Sql & " NroEstacao = %" & mNroEstacao
		Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		Sql = Sql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
		Sql = Sql & " AND NroFilial = %" & mNroFilial
		Sql = Sql & " AND CodLotacao =$[" & mCodLotacao & "]"
		Sql = Sql & " AND CodGPS = %" & mCodGPS
		Sql = Sql & " AND CodArea =$[" & mCodArea & "]"
		Sql = Sql & " AND CodPessoa = %" & mCodPessoa
		Sql = Sql & " AND Competencia = %" & mCompetencia
		Sql = Sql & " AND CodQuebra = %" & mCodQuebra

		With CR77Lib.oSQL
			' If translation fails, the error shown includes CR_MsgErro and the partly generated
			' SQL, and nothing is executed.
			If .CR_Traduz(Sql, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' When no row matches, Retorno becomes 1 and the fields keep the values they had before.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		' Copies the first row into the fields, overwriting the key values with what the database
		' returned, and sets Retorno to 0.
		sMoveDados()

		Exit Sub

TrataErro: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Returns True when a row matches the full key in the main table, or in the _TMP table when
	''' pTemp is True. It uses a local recordset, so mDset and the field values are left untouched,
	''' and it does not change Retorno.
	''' </summary>
	Function BuscaChave(Optional ByVal pTemp As Boolean = False) As Boolean

		On Error GoTo TrataErro
		Dim Sql As String = ""

		mBuscaChave = False
		BuscaChave = False

		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If

		Sql = "SELECT * FROM GRAF_FINANCEIRO" & If(pTemp, "_TMP", "")
		Sql = Sql & " WHERE "
		Sql = Sql & " NroEstacao = %" & mNroEstacao
		Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		Sql = Sql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
		Sql = Sql & " AND NroFilial = %" & mNroFilial
		Sql = Sql & " AND CodLotacao =$[" & mCodLotacao & "]"
		Sql = Sql & " AND CodGPS = %" & mCodGPS
		Sql = Sql & " AND CodArea =$[" & mCodArea & "]"
		Sql = Sql & " AND CodPessoa = %" & mCodPessoa
		Sql = Sql & " AND Competencia = %" & mCompetencia
		Sql = Sql & " AND CodQuebra = %" & mCodQuebra

		' This local recordset is released at Fim on every exit path, including failed translation
		' and runtime errors.
		Dim pDs As ADODB.Recordset
		With CR77Lib.oSQL
			If .CR_Traduz(Sql, False) Then
				pDs = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
				GoTo Fim
			End If
		End With

		If pDs.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		' Reached only after a completed query, so a False result here means "not found" rather
		' than "failed".
		mBuscaChave = True
		BuscaChave = mChaveExiste

Fim:
		pDs = Nothing

		Exit Function

' An error also returns False. Only the message shown to the user tells it apart from a missing
' key.
TrataErro: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Fim

	End Function
	'--------------------------------------------------------------------------------------------
	'pModo= 1-> Insert 2-> Update
	'--------------------------------------------------------------------------------------------
	Sub Salva(ByVal pModo As Short, Optional ByVal pTemp As Boolean = False)

		On Error GoTo TrataErro
		Dim Sql As String = ""

		'------------------------------------------------------------------------
		'VERIFICA QUAL COMANDO SQL UTILIZAR (INSERT/UPDATE)
		'------------------------------------------------------------------------
Inicio:
		' The Inicio label sits above this Select, so a retry rebuilds the SQL from the current
		' field values.
		Select Case pModo
			Case 1 'Insert
				Sql = "INSERT INTO GRAF_FINANCEIRO" & If(pTemp, "_TMP", "") & " ("

				Sql = Sql & "NroEstacao,"
				Sql = Sql & "CodEmpresa,"
				Sql = Sql & "CodRelatorio,"
				Sql = Sql & "TipoRelatorio,"
				Sql = Sql & "TipoQuebraRelatorio,"
				Sql = Sql & "TipoQuebraLotacao,"
				Sql = Sql & "NroFilial,"
				Sql = Sql & "CodLotacao,"
				Sql = Sql & "CodGPS,"
				Sql = Sql & "CodArea,"
				Sql = Sql & "CodPessoa,"
				Sql = Sql & "Competencia,"
				Sql = Sql & "CodQuebra,"
				Sql = Sql & "DenomQuebra,"
				Sql = Sql & "ValorInteiro,"
				Sql = Sql & "ValorFinanc)"

				Sql = Sql & " VALUES ("
				Sql = Sql & "%" & mNroEstacao & ","
				Sql = Sql & "$[" & mCodEmpresa & "],"
				Sql = Sql & "$[" & mCodRelatorio & "],"
				Sql = Sql & "%" & mTipoRelatorio & ","
				Sql = Sql & "%" & mTipoQuebraRelatorio & ","
				Sql = Sql & "%" & mTipoQuebraLotacao & ","
				Sql = Sql & "%" & mNroFilial & ","
				Sql = Sql & "$[" & mCodLotacao & "],"
				Sql = Sql & "%" & mCodGPS & ","
				Sql = Sql & "$[" & mCodArea & "],"
				Sql = Sql & "%" & mCodPessoa & ","
				Sql = Sql & "%" & mCompetencia & ","
				Sql = Sql & "%" & mCodQuebra & ","
				Sql = Sql & "$[" & mDenomQuebra & "],"
				Sql = Sql & "%" & mValorInteiro & ","
				' The Double goes in with the # marker and is the last value, so the VALUES list
				' closes here.
				Sql = Sql & "#" & mValorFinanc & ")"

			Case Else 'Update
				Sql = "UPDATE GRAF_FINANCEIRO" & If(pTemp, "_TMP", "") & " SET "

				Sql = Sql & "TipoRelatorio = %" & mTipoRelatorio & ","
				Sql = Sql & "TipoQuebraRelatorio = %" & mTipoQuebraRelatorio & ","
				Sql = Sql & "TipoQuebraLotacao = %" & mTipoQuebraLotacao & ","
				Sql = Sql & "DenomQuebra =$[" & mDenomQuebra & "],"
				Sql = Sql & "ValorInteiro = %" & mValorInteiro & ","
				Sql = Sql & "ValorFinanc = #" & mValorFinanc

				Sql = Sql & " WHERE "

				Sql = Sql & " NroEstacao = %" & mNroEstacao
				Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
				Sql = Sql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
				Sql = Sql & " AND NroFilial = %" & mNroFilial
				Sql = Sql & " AND CodLotacao =$[" & mCodLotacao & "]"
				Sql = Sql & " AND CodGPS = %" & mCodGPS
				Sql = Sql & " AND CodArea =$[" & mCodArea & "]"
				Sql = Sql & " AND CodPessoa = %" & mCodPessoa
				Sql = Sql & " AND Competencia = %" & mCompetencia
				Sql = Sql & " AND CodQuebra = %" & mCodQuebra

		End Select

		'------------------------------------------------------------------------
		'GRAVA DADOS NO BANCO DE DADOS
		'------------------------------------------------------------------------
		With CR77Lib.oSQL
			If .CR_Traduz(Sql, False) Then
				' An update that matches no row does not raise an error here, so Retorno still
				' becomes 0.
				mCnx.Execute(.CR_SQLGerado)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = 0
Fim:
		Exit Sub

TrataErro: 
		' If the user chooses Retry in the error dialog, the statement is rebuilt and executed
		' again, with no limit on attempts. Any other choice sets Retorno to 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then Resume Inicio
		mRetorno = 2
		Resume Fim
    End Sub

	''' <summary>
	''' With database types 1 and 2, inserts are queued in SqlDr and run in groups of 50. Example
	''' with type 2 and 120 inserts: the queue runs after the 50th and the 100th, and the last 20
	''' wait for a pModo 9 call.
	''' </summary>
	Sub SalvaDireto(ByVal pModo As Short, Optional ByVal pTemp As Boolean = False) ' pModo 9 -> Comando do Final da Execucao e torna o sql MS-SQL
		On Error GoTo TrataErro
		Dim Sql As String = ""

		' pModo 9 runs whatever is still queued and resets the queue. For other database types
		' nothing was queued, so it only resets the state.
		If pModo = 9 Then
			If mTipoBanco = 1 Or mTipoBanco = 2 Then
				' Skips execution when the queue is empty or holds only the "Begin " prefix.
				If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
					' Type 1 appends "End;" to close the block that started with "Begin ".
					mCnx.Execute(If(mTipoBanco = 1, SqlDr & "End;", SqlDr))
				End If
				mRetorno = 0
				SqlDr = ""
				' Restores the "Begin " prefix so the next group of inserts for type 1 forms a
				' valid block.
				If mTipoBanco = 1 Then SqlDr = "Begin "
				mControleQuebra = 0
			Else
				mRetorno = 0
				SqlDr = ""
				mControleQuebra = 0
			End If
			Exit Sub
		End If

		'------------------------------------------------------------------------
		'VERIFICA QUAL COMANDO SQL UTILIZAR (INSERT/UPDATE)
		'------------------------------------------------------------------------
Inicio:
		' Only pModo 1 builds a statement here.
		Select Case pModo
			Case 1 'Insert
				Sql = "INSERT INTO GRAF_FINANCEIRO" & If(pTemp, "_TMP", "") & " ("

				Sql = Sql & "NroEstacao,"
				Sql = Sql & "CodEmpresa,"
				Sql = Sql & "CodRelatorio,"
				Sql = Sql & "TipoRelatorio,"
				Sql = Sql & "TipoQuebraRelatorio,"
				Sql = Sql & "TipoQuebraLotacao,"
				Sql = Sql & "NroFilial,"
				Sql = Sql & "CodLotacao,"
				Sql = Sql & "CodGPS,"
				Sql = Sql & "CodArea,"
				Sql = Sql & "CodPessoa,"
				Sql = Sql & "Competencia,"
				Sql = Sql & "CodQuebra,"
				Sql = Sql & "DenomQuebra,"
				Sql = Sql & "ValorInteiro,"
				Sql = Sql & "ValorFinanc)"

				Sql = Sql & " VALUES ("
				Sql = Sql & "%" & mNroEstacao & ","
				Sql = Sql & "$[" & mCodEmpresa & "],"
				Sql = Sql & "$[" & mCodRelatorio & "],"
				Sql = Sql & "%" & mTipoRelatorio & ","
				Sql = Sql & "%" & mTipoQuebraRelatorio & ","
				Sql = Sql & "%" & mTipoQuebraLotacao & ","
				Sql = Sql & "%" & mNroFilial & ","
				Sql = Sql & "$[" & mCodLotacao & "],"
				Sql = Sql & "%" & mCodGPS & ","
				Sql = Sql & "$[" & mCodArea & "],"
				Sql = Sql & "%" & mCodPessoa & ","
				Sql = Sql & "%" & mCompetencia & ","
				Sql = Sql & "%" & mCodQuebra & ","
				Sql = Sql & "$[" & mDenomQuebra & "],"
				Sql = Sql & "%" & mValorInteiro & ","
				Sql = Sql & "#" & mValorFinanc & ")"

		End Select

		'------------------------------------------------------------------------
		'GRAVA DADOS NO BANCO DE DADOS
		'------------------------------------------------------------------------
		If mTipoBanco <> 1 And mTipoBanco <> 2 Then
			' For database types other than 1 and 2, each insert runs at once, as it does in
			' Salva.
			With CR77Lib.oSQL
				If .CR_Traduz(Sql, False) Then
					mCnx.Execute(.CR_SQLGerado)
				Else
					CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				End If
			End With
			mRetorno = 0
		Else
			With CR77Lib.oSQL
				If .CR_Traduz(Sql, False) Then
					' Adds the translated insert to the queue; the semicolon separator is added
					' below.
					SqlDr = SqlDr & .CR_SQLGerado
				Else
					CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				End If
			End With

			' Counts how many statements are in the queue. At 50, the whole queue runs in one
			' Execute call and the counter goes back to 0.
			mControleQuebra += 1
			If mControleQuebra < 50 Then
				SqlDr = SqlDr & ";"
				mRetorno = 0
			Else
				SqlDr = SqlDr & ";"
				' Type 1 sends Begin ... End; as one block, while type 2 sends the statements
				' separated by semicolons.
				mCnx.Execute(If(mTipoBanco = 1, SqlDr & "End;", SqlDr))
				SqlDr = ""
				If mTipoBanco = 1 Then SqlDr = "Begin "
				mControleQuebra = 0
				mRetorno = 0
			End If
		End If

Fim:
		Exit Sub
TrataErro: 
		' Resume without a label runs the statement that failed again. If the Execute of a full
		' queue fails, a retry sends the whole queue again.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then Resume
		mRetorno = 2
		Resume Fim
	End Sub

	'--------------------------------------------------------------------------------------------
	'Funcao para movimentacao dos dados retornados pela execucao da query
	'--------------------------------------------------------------------------------------------
	Private Sub sMoveDados()

		On Error GoTo TrataErro

		' With no recordset or at its end, nothing is copied and Retorno becomes 1.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		Else
			If mDset.EOF Then
				mRetorno = 1
				Exit Sub
			End If
		End If

		If IsDBNull(mDset("NroEstacao").Value) Then
			mNroEstacao = 0
		Else
			mNroEstacao = mDset("NroEstacao").Value
		End If

		If IsDBNull(mDset("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset("CodEmpresa").Value
		End If

		If IsDBNull(mDset("CodRelatorio").Value) Then
			mCodRelatorio = ""
		Else
			mCodRelatorio = mDset("CodRelatorio").Value
		End If

		If IsDBNull(mDset("TipoRelatorio").Value) Then
			mTipoRelatorio = 0
		Else
			mTipoRelatorio = mDset("TipoRelatorio").Value
		End If

		If IsDBNull(mDset("TipoQuebraRelatorio").Value) Then
			mTipoQuebraRelatorio = 0
		Else
			mTipoQuebraRelatorio = mDset("TipoQuebraRelatorio").Value
		End If

		If IsDBNull(mDset("TipoQuebraLotacao").Value) Then
			mTipoQuebraLotacao = 0
		Else
			mTipoQuebraLotacao = mDset("TipoQuebraLotacao").Value
		End If

		If IsDBNull(mDset("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset("NroFilial").Value
		End If

		If IsDBNull(mDset("CodLotacao").Value) Then
			mCodLotacao = ""
		Else
			mCodLotacao = mDset("CodLotacao").Value
		End If

		If IsDBNull(mDset("CodGPS").Value) Then
			mCodGPS = 0
		Else
			mCodGPS = mDset("CodGPS").Value
		End If

		If IsDBNull(mDset("CodArea").Value) Then
			mCodArea = ""
		Else
			mCodArea = mDset("CodArea").Value
		End If

		If IsDBNull(mDset("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset("CodPessoa").Value
		End If

		If IsDBNull(mDset("Competencia").Value) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset("Competencia").Value
		End If

		If IsDBNull(mDset("CodQuebra").Value) Then
			mCodQuebra = 0
		Else
			mCodQuebra = mDset("CodQuebra").Value
		End If

		If IsDBNull(mDset("DenomQuebra").Value) Then
			mDenomQuebra = ""
		Else
			mDenomQuebra = mDset("DenomQuebra").Value
		End If

		If IsDBNull(mDset("ValorInteiro").Value) Then
			mValorInteiro = 0
		Else
			mValorInteiro = mDset("ValorInteiro").Value
		End If

		If IsDBNull(mDset("ValorFinanc").Value) Then
			mValorFinanc = 0
		Else
			' Unlike the other columns, this value goes through CR_fFormataValor before it is
			' stored.
			mValorFinanc = CR77Lib.oLib.CR_fFormataValor(mDset("ValorFinanc").Value)
		End If

		' Retorno is 0 only after every column was copied without error.
		mRetorno = 0

		Exit Sub
TrataErro: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Deletes every row that matches only NroEstacao, CodEmpresa and CodRelatorio, which can cover
	''' many rows with different values in the other key columns.
	''' </summary>
	Sub Exclui(Optional ByVal pTemp As Boolean = False)

		On Error GoTo TrataErro
		Dim Sql As String = ""

		Sql = "DELETE FROM GRAF_FINANCEIRO" & If(pTemp, "_TMP", "")

		Sql = Sql & " WHERE "

		Sql = Sql & " NroEstacao = %" & mNroEstacao
		Sql = Sql & " AND CodEmpresa = $[" & mCodEmpresa & "]"
		Sql = Sql & " AND CodRelatorio =$[" & mCodRelatorio & "]"

		With CR77Lib.oSQL
			If .CR_Traduz(Sql, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		mRetorno = 0
		Exit Sub
TrataErro: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2

	End Sub

	'--------------------------------------------------------------------------------------------
	'Le registro proximo do recordset
	'--------------------------------------------------------------------------------------------
	Sub LeProximo()

		' Errors here are ignored rather than shown, so a failed MoveNext leaves Retorno as it
		' was.
		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
		Else
			' Callers usually run MontaSet and then call LeProximo while Retorno stays 0.
			mDset.MoveNext()

			If mDset.EOF Then
				mRetorno = 1
			Else
				sMoveDados()
			End If

		End If

	End Sub

	'--------------------------------------------------------------------------------------------
	'Destrutor da classe
	'--------------------------------------------------------------------------------------------
	Private Sub Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Runs from Dispose. It closes the recordset and drops the reference to the connection, but
	''' does not close the connection itself.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		If mDset IsNot Nothing AndAlso mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
		mDset = Nothing
		mCnx = Nothing
	End Sub

    Public Sub New()
        Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' Number of inserts queued in SqlDr since the last run; SalvaDireto runs the queue when it
    ''' reaches 50.
    ''' </summary>
    Private mControleQuebra As Integer
    ''' <summary>
    ''' Queue of translated insert statements used by SalvaDireto for database types 1 and 2. It
    ''' starts as "Begin " for type 1.
    ''' </summary>
    Dim SqlDr As String = ""

    ''' <summary>
    ''' Disposing closes the open recordset; the pending insert queue is not run here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
