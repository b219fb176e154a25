' Reads and writes one row at a time of RGL_GRAF_MOVIMENTO, or of RGL_GRAF_MOVIMENTO_TMP when a
' method gets pTemp = True, matching rows on the ten columns NroEstacao through CodQuebra listed
' in MontaSet's WHERE. Callers fill the public properties, hand over an open ADODB connection
' through BDConexao and a database kind through BDClasse, then call MontaSet and LeProximo to walk
' matching rows, BuscaChave to test a key, Salva or SalvaDireto to write and Exclui to delete.
' Each statement is written with %, $[ ] and # markers around values and runs only after
' CR77Lib.oSQL.CR_Traduz has produced the final SQL. SalvaDireto can also collect inserts in a
' text buffer and send them in batches, so that buffer and its counter are state shared with
' BDConexao, BDClasse and InicSqlDireto. Most methods report through Retorno (0 done, 1 no row, 2
' error) and show errors with CR77Lib.oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Friend Class o76GrafMovimento
	Implements System.IDisposable
	
	'---------------------------------------------------------------------------------------
	' Rotina.....: Class GrafMovimento
	' Tabela.....: RGL_GRAF_MOVIMENTO
	' Objetivo...: Retorna, adiciona ou altera a tabela RGL_GRAF_MOVIMENTO
	'---------------------------------------------------------------------------------------
	
	'Declaração de Variáveis de Acesso às Propriedades
	Private Const ctObj As String = "o76GrafMovimento"
	
	''' <summary>
	''' Row image: the key columns used in every WHERE plus the data columns; sMoveDados overwrites
	''' all sixteen from the current recordset row.
	''' </summary>
	Private mNroEstacao As Integer 
	Private mCodEmpresa As String 
	Private mCodRelatorio As String 
	Private mTipoRelatorio As Short 
	Private mTipoQuebraRelatorio As Short 
	Private mTipoQuebraLotacao As Short 
	Private mNroFilial As Short 
	Private mCodLotacao As String 
	Private mCodGPS As Short 
	Private mCodArea As String 
	Private mCodPessoa As Integer 
	Private mCompetencia As Integer 
	Private mCodQuebra As Integer 
	Private mDenomQuebra As String 
	Private mValorInteiro As Integer 
	Private mValorFinanc As Double 
	
	'Declaração de Variáveis Auxiliares
	Private mChaveExiste As Boolean
	''' <summary>
	''' Set to True only by a BuscaChave call without pTemp that completed its query.
	''' </summary>
	Private mBuscaChave As Boolean
	''' <summary>
	''' Connection supplied by the caller; Class_Terminate_VB6 only drops this reference and never
	''' closes it.
	''' </summary>
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Recordset opened by MontaSet and left open so LeProximo can step through it; sFechaSet
	''' closes it.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Outcome of the last MontaSet, LeProximo, Salva, SalvaDireto or Exclui: 0 success, 1 no
	''' (more) rows, 2 error.
	''' </summary>
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Stays -1 until BDClasse is set, which makes MontaSet and BuscaChave refuse to run; 1 and 2
	''' switch SalvaDireto to batching, and 1 also wraps each batch in "Begin ... End;".
	''' </summary>
	Private mTipoBanco As Short
	''' <summary>
	''' Number of INSERT statements held in SqlDr since the last flush; reaching 50 makes
	''' SalvaDireto execute the batch.
	''' </summary>
	Private mControleQuebra As Integer
	''' <summary>
	''' Batch text built by SalvaDireto: optional "Begin " prefix followed by translated INSERTs,
	''' each ending in ";".
	''' </summary>
	Private SqlDr As String
	
	'Propriedades deste Objeto
	Public Property NroEstacao() As Integer
		Get
			NroEstacao = mNroEstacao
		End Get
		Set(ByVal Value As Integer)
			mNroEstacao = Value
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
	Public Property CodRelatorio() As String
		Get
			CodRelatorio = mCodRelatorio
		End Get
		Set(ByVal Value As String)
			mCodRelatorio = Value
		End Set
	End Property
	Public Property TipoRelatorio() As Short
		Get
			TipoRelatorio = mTipoRelatorio
		End Get
		Set(ByVal Value As Short)
			mTipoRelatorio = Value
		End Set
	End Property
	Public Property TipoQuebraRelatorio() As Short
		Get
			TipoQuebraRelatorio = mTipoQuebraRelatorio
		End Get
		Set(ByVal Value As Short)
			mTipoQuebraRelatorio = Value
		End Set
	End Property
	Public Property TipoQuebraLotacao() As Short
		Get
			TipoQuebraLotacao = mTipoQuebraLotacao
		End Get
		Set(ByVal Value As Short)
			mTipoQuebraLotacao = Value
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
	Public Property CodLotacao() As String
		Get
			CodLotacao = mCodLotacao
		End Get
		Set(ByVal Value As String)
			mCodLotacao = Value
		End Set
	End Property
	Public Property CodGPS() As Short
		Get
			CodGPS = mCodGPS
		End Get
		Set(ByVal Value As Short)
			mCodGPS = Value
		End Set
	End Property
	Public Property CodArea() As String
		Get
			CodArea = mCodArea
		End Get
		Set(ByVal Value As String)
			mCodArea = Value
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
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property
	Public Property CodQuebra() As Integer
		Get
			CodQuebra = mCodQuebra
		End Get
		Set(ByVal Value As Integer)
			mCodQuebra = Value
		End Set
	End Property
	Public Property DenomQuebra() As String
		Get
			DenomQuebra = mDenomQuebra
		End Get
		Set(ByVal Value As String)
			mDenomQuebra = Value
		End Set
	End Property
	Public Property ValorInteiro() As Integer
		Get
			ValorInteiro = mValorInteiro
		End Get
		Set(ByVal Value As Integer)
			mValorInteiro = Value
		End Set
	End Property
	Public Property ValorFinanc() As Double
		Get
			ValorFinanc = mValorFinanc
		End Get
		Set(ByVal Value As Double)
			mValorFinanc = Value
		End Set
	End Property
	
	''' <summary>
	''' Setting a connection also resets the batch counter and empties SqlDr, so any unflushed
	''' inserts are dropped and, for kind 1, the "Begin " prefix is lost; set BDClasse or call
	''' InicSqlDireto after this property.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			mTotalSet = True
			mControleQuebra = 0
			SqlDr = ""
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
	''' Records the database kind; for kind 1 it restarts the batch buffer with "Begin " so that the
	''' later "End;" closes a valid block.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
			If mTipoBanco = 1 Then
				SqlDr = "Begin "
			End If
		End Set
	End Property
	''' <summary>
	''' The value passed is ignored; this resets the batch counter and, for kind 1 only, restarts
	''' SqlDr with "Begin ", while for other kinds SqlDr keeps whatever it held.
	''' </summary>
	Public WriteOnly Property InicSqlDireto() As Short
		Set(ByVal Value As Short)
			mControleQuebra = 0
			If mTipoBanco = 1 Then
				SqlDr = "Begin "
			End If
		End Set
	End Property
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Opens a recordset over every row whose ten key columns equal the current properties and
	''' loads the first one into them; Retorno becomes 1 when nothing matches. Needs BDConexao and
	''' BDClasse set first.
	''' </summary>
	Public Sub MontaSet(Optional ByVal pTemp As Boolean = False)
		
		' Declaração de Variáveis
		Dim mSql As String
		
		On Error GoTo ErrCarregaSet
		
		'verifica se Conexao foi definida
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'verifica banco a ser acessado
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Closes any recordset left from an earlier MontaSet so only one stays open per instance.
		sFechaSet()
		mDset = New ADODB.Recordset
		' IIf evaluates both branches, which is harmless here because both are constant strings.
		mSql = "SELECT * FROM RGL_GRAF_MOVIMENTO" & IIf(pTemp, "_TMP", "")
		mSql = mSql & " WHERE "
		mSql = mSql & " NroEstacao = %" & CStr(mNroEstacao)
		mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSql = mSql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
		mSql = mSql & " AND NroFilial = %" & CStr(mNroFilial)
		mSql = mSql & " AND CodLotacao =$[" & mCodLotacao & "]"
		mSql = mSql & " AND CodGPS = %" & CStr(mCodGPS)
		mSql = mSql & " AND CodArea =$[" & mCodArea & "]"
		mSql = mSql & " AND CodPessoa = %" & CStr(mCodPessoa)
		mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)
		mSql = mSql & " AND CodQuebra = %" & CStr(mCodQuebra)
		Dim oSql As CRSql80.CRSql
		oSql = CR77Lib.oSQL
		' The marked-up text is only executed when the translator accepts it; otherwise its
		' message and generated SQL are shown and Retorno is 2.
		If oSql.CR_Traduz(mSql, False) Then 
			'SQL traduzido com sucesso
			mDset = mCnx.Execute(oSql.CR_SQLGerado, , 0)
		Else
			' erro na Traducao do SQL
			CR77Lib.oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If
		oSql = Nothing
		
		' On a match sMoveDados copies the row and sets Retorno to 0; the recordset stays
		' positioned for LeProximo.
		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If
		
		Exit Sub
		
' Any runtime error, including one from Execute, ends here with Retorno 2 and leaves mDset as it
' was.
ErrCarregaSet: 
		
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Returns True when a row with the current key exists in the chosen table, using a private
	''' recordset that is always closed before leaving, so the MontaSet recordset is untouched. It
	''' does not change Retorno or the properties.
	''' </summary>
	Public Function BuscaChave(Optional ByVal pTemp As Boolean = False) As Boolean
		
		' Declaração de Variáveis Auxiliares
		Dim mSql As String
		Dim mDs As ADODB.Recordset
		
		On Error GoTo BuscaChave_Error
		
		mBuscaChave = False
		BuscaChave = False
		
		'verifica se Conexao foi definida
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		'verifica banco a ser acessado
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		mSql = "SELECT * FROM RGL_GRAF_MOVIMENTO" & IIf(pTemp, "_TMP", "")
		mSql = mSql & " WHERE "
		mSql = mSql & " NroEstacao = %" & CStr(mNroEstacao)
		mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSql = mSql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
		mSql = mSql & " AND NroFilial = %" & CStr(mNroFilial)
		mSql = mSql & " AND CodLotacao =$[" & mCodLotacao & "]"
		mSql = mSql & " AND CodGPS = %" & CStr(mCodGPS)
		mSql = mSql & " AND CodArea =$[" & mCodArea & "]"
		mSql = mSql & " AND CodPessoa = %" & CStr(mCodPessoa)
		mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)
		mSql = mSql & " AND CodQuebra = %" & CStr(mCodQuebra)
		Dim oSql As CRSql80.CRSql
		oSql = CR77Lib.oSQL
		If oSql.CR_Traduz(mSql, False) Then 
			'SQL traduzido com sucesso
			mDs = mCnx.Execute(oSql.CR_SQLGerado, , 0)
		Else
			' erro na Traducao do SQL
			CR77Lib.oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
			' Jumping to the cleanup label leaves mDs as Nothing, which is why the close below
			' first tests for Nothing.
			GoTo BuscaChave_Fim
		End If
		oSql = Nothing
		
		If mDs.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' mChaveExiste holds the match in both cases.
		If Not pTemp Then
			' Only a lookup against the permanent table marks mBuscaChave; the return value is the
			' same either way.
			mBuscaChave = True
			BuscaChave = mChaveExiste
		End If
BuscaChave_Fim: 
		
		If Not mDs Is Nothing Then
			If (mDs.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then mDs.Close()
		End If
		mDs = Nothing
		
		Exit Function
		
BuscaChave_Error: 
		
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' Resume clears the error state and still runs the recordset cleanup, returning False.
		Resume BuscaChave_Fim
	End Function
	
	''' <summary>
	''' pModo 1 inserts all sixteen properties as a new row; any other value updates the six data
	''' columns of the row matching the current key. Retorno is 0 on success and 2 on failure.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short, Optional ByVal pTemp As Boolean = False)
		
		' Declaração de Variáveis
		Dim mSql As String
		
		On Error GoTo Salva_Error
		
		Select Case pModo
			Case 1
				mSql = "INSERT INTO RGL_GRAF_MOVIMENTO" & IIf(pTemp, "_TMP", "") & " ("
				mSql = mSql & "NroEstacao,"
				mSql = mSql & "CodEmpresa,"
				mSql = mSql & "CodRelatorio,"
				mSql = mSql & "TipoRelatorio,"
				mSql = mSql & "TipoQuebraRelatorio,"
				mSql = mSql & "TipoQuebraLotacao,"
				mSql = mSql & "NroFilial,"
				mSql = mSql & "CodLotacao,"
				mSql = mSql & "CodGPS,"
				mSql = mSql & "CodArea,"
				mSql = mSql & "CodPessoa,"
				mSql = mSql & "Competencia,"
				mSql = mSql & "CodQuebra,"
				mSql = mSql & "DenomQuebra,"
				mSql = mSql & "ValorInteiro,"
				mSql = mSql & "ValorFinanc)"
				mSql = mSql & " VALUES ("
				mSql = mSql & "%" & CStr(mNroEstacao) & ","
				mSql = mSql & "$[" & mCodEmpresa & "],"
				mSql = mSql & "$[" & mCodRelatorio & "],"
				mSql = mSql & "%" & CStr(mTipoRelatorio) & ","
				mSql = mSql & "%" & CStr(mTipoQuebraRelatorio) & ","
				mSql = mSql & "%" & CStr(mTipoQuebraLotacao) & ","
				mSql = mSql & "%" & CStr(mNroFilial) & ","
				mSql = mSql & "$[" & mCodLotacao & "],"
				mSql = mSql & "%" & CStr(mCodGPS) & ","
				mSql = mSql & "$[" & mCodArea & "],"
				mSql = mSql & "%" & CStr(mCodPessoa) & ","
				mSql = mSql & "%" & CStr(mCompetencia) & ","
				mSql = mSql & "%" & CStr(mCodQuebra) & ","
				mSql = mSql & "$[" & mDenomQuebra & "],"
				mSql = mSql & "%" & CStr(mValorInteiro) & ","
				' ValorFinanc is the only value written with the # marker; CStr formats the Double
				' before translation.
				mSql = mSql & "#" & CStr(mValorFinanc) & ")"
			Case Else
				' Key columns appear only in the WHERE, so changing a key property targets a
				' different row, and a key with no row updates nothing without raising an error.
				mSql = "UPDATE RGL_GRAF_MOVIMENTO" & IIf(pTemp, "_TMP", "") & " SET "
				mSql = mSql & "TipoRelatorio = %" & CStr(mTipoRelatorio) & ","
				mSql = mSql & "TipoQuebraRelatorio = %" & CStr(mTipoQuebraRelatorio) & ","
				mSql = mSql & "TipoQuebraLotacao = %" & CStr(mTipoQuebraLotacao) & ","
				mSql = mSql & "DenomQuebra =$[" & mDenomQuebra & "],"
				mSql = mSql & "ValorInteiro = %" & CStr(mValorInteiro) & ","
				mSql = mSql & "ValorFinanc = #" & CStr(mValorFinanc)
				mSql = mSql & " WHERE "
				mSql = mSql & " NroEstacao = %" & CStr(mNroEstacao)
				mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
				mSql = mSql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
				mSql = mSql & " AND NroFilial = %" & CStr(mNroFilial)
				mSql = mSql & " AND CodLotacao =$[" & mCodLotacao & "]"
				mSql = mSql & " AND CodGPS = %" & CStr(mCodGPS)
				mSql = mSql & " AND CodArea =$[" & mCodArea & "]"
				mSql = mSql & " AND CodPessoa = %" & CStr(mCodPessoa)
				mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)
				mSql = mSql & " AND CodQuebra = %" & CStr(mCodQuebra)
		End Select
		Dim oSql As CRSql80.CRSql
		oSql = CR77Lib.oSQL
		If oSql.CR_Traduz(mSql, False) Then 
			'SQL traduzido com sucesso
			mCnx.Execute(oSql.CR_SQLGerado)
		Else
			' erro na Traducao do SQL
			CR77Lib.oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
		oSql = Nothing
		mRetorno = 0
		
Salva_Fim: 
		
		
		Exit Sub
		
Salva_Error: 
		
		' When the user picks Retry in the error dialog, Resume re-runs the statement that failed;
		' any other answer sets Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then
			' tentar novamente
			Resume 
		End If
		mRetorno = 2
		Resume Salva_Fim
	End Sub
	
	
	''' <summary>
	''' pModo 9 flushes the pending batch. pModo 1 inserts: for database kinds 1 and 2 the
	''' translated INSERT is only appended to SqlDr and executed in batches of 50, otherwise it runs
	''' at once. Callers batching inserts must finish with pModo 9 or the last partial batch is
	''' never sent.
	''' </summary>
	Public Sub SalvaDireto(ByVal pModo As Short, Optional ByVal pTemp As Boolean = False)
		
		' Declaração de Variáveis
		Dim mSql As String
		
		On Error GoTo Salva_Error
		
		' Flush request: runs whatever is buffered, then resets buffer and counter the same way
		' BDClasse and InicSqlDireto do.
		If pModo = 9 Then
			If (mTipoBanco = 1) Or (mTipoBanco = 2) Then
				' Skips the Execute when nothing was added, e.g. SqlDr = "Begin " for kind 1 or ""
				' for kind 2; otherwise kind 1 sends "Begin INSERT ...;INSERT ...;End;".
				If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
					mCnx.Execute(If(mTipoBanco = 1, SqlDr & "End;", SqlDr))
				End If
				mRetorno = 0
				SqlDr = ""
				If mTipoBanco = 1 Then
					SqlDr = "Begin "
				End If
				mControleQuebra = 0
			Else 
				mRetorno = 0
				SqlDr = ""
				mControleQuebra = 0
			End If
			Exit Sub
		End If
		
		Select Case pModo
			Case 1
				mSql = "INSERT INTO RGL_GRAF_MOVIMENTO" & IIf(pTemp, "_TMP", "") & " ("
				mSql = mSql & "NroEstacao,"
				mSql = mSql & "CodEmpresa,"
				mSql = mSql & "CodRelatorio,"
				mSql = mSql & "TipoRelatorio,"
				mSql = mSql & "TipoQuebraRelatorio,"
				mSql = mSql & "TipoQuebraLotacao,"
				mSql = mSql & "NroFilial,"
				mSql = mSql & "CodLotacao,"
				mSql = mSql & "CodGPS,"
				mSql = mSql & "CodArea,"
				mSql = mSql & "CodPessoa,"
				mSql = mSql & "Competencia,"
				mSql = mSql & "CodQuebra,"
				mSql = mSql & "DenomQuebra,"
				mSql = mSql & "ValorInteiro,"
				mSql = mSql & "ValorFinanc)"
				mSql = mSql & " VALUES ("
				mSql = mSql & "%" & CStr(mNroEstacao) & ","
				mSql = mSql & "$[" & mCodEmpresa & "],"
				mSql = mSql & "$[" & mCodRelatorio & "],"
				mSql = mSql & "%" & CStr(mTipoRelatorio) & ","
				mSql = mSql & "%" & CStr(mTipoQuebraRelatorio) & ","
				mSql = mSql & "%" & CStr(mTipoQuebraLotacao) & ","
				mSql = mSql & "%" & CStr(mNroFilial) & ","
				mSql = mSql & "$[" & mCodLotacao & "],"
				mSql = mSql & "%" & CStr(mCodGPS) & ","
				mSql = mSql & "$[" & mCodArea & "],"
				mSql = mSql & "%" & CStr(mCodPessoa) & ","
				mSql = mSql & "%" & CStr(mCompetencia) & ","
				mSql = mSql & "%" & CStr(mCodQuebra) & ","
				mSql = mSql & "$[" & mDenomQuebra & "],"
				mSql = mSql & "%" & CStr(mValorInteiro) & ","
				mSql = mSql & "#" & CStr(mValorFinanc) & ")"
		End Select
		' Kinds other than 1 and 2 get no batching and behave like Salva's insert path.
		If (mTipoBanco <> 1) And (mTipoBanco <> 2) Then
			Dim oSql As CRSql80.CRSql
			oSql = CR77Lib.oSQL
			If oSql.CR_Traduz(mSql, False) Then 
				'SQL traduzido com sucesso
				mCnx.Execute(oSql.CR_SQLGerado)
			Else
				' erro na Traducao do SQL
				CR77Lib.oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
			oSql = Nothing
			mRetorno = 0
		Else
			Dim oSql As CRSql80.CRSql
			oSql = CR77Lib.oSQL
			If oSql.CR_Traduz(mSql, False) Then 
				'SQL traduzido com sucesso
				SqlDr = SqlDr & oSql.CR_SQLGerado
			Else
				' erro na Traducao do SQL
				CR77Lib.oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
			oSql = Nothing
			' Example: after the 49th buffered insert the counter is 49 and only ";" is appended;
			' the 50th reaches 50, so the batch is executed and the buffer restarts empty, or with
			' "Begin " for kind 1.
			mControleQuebra = mControleQuebra + 1
			If mControleQuebra < 50 Then
				SqlDr = SqlDr & ";"
				mRetorno = 0
			Else 
				SqlDr = SqlDr & ";"
				' A failure here goes to the error handler with SqlDr still holding the batch, so
				' Retry re-sends the same batch.
				mCnx.Execute(If(mTipoBanco = 1, SqlDr & "End;", SqlDr))
				SqlDr = ""
				If mTipoBanco = 1 Then
					SqlDr = "Begin "
				End If
				mControleQuebra = 0
				mRetorno = 0
			End If
		End If
		
Salva_Fim: 
		
		
		Exit Sub
		
Salva_Error: 
		
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then
			' tentar novamente
			Resume 
		End If
		mRetorno = 2
		Resume Salva_Fim
	End Sub
	
	''' <summary>
	''' Copies every column of the current mDset row into the matching fields, using 0 or "" for
	''' database nulls, and sets Retorno 0; with no recordset or at EOF it sets Retorno 1 and leaves
	''' the fields unchanged.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo MoveDados_Error
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mDset.Fields("NroEstacao").Value) Then
			mNroEstacao = 0
		Else
			mNroEstacao = mDset.Fields("NroEstacao").Value
		End If
		
		If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		
		If IsDBNull(mDset.Fields("CodRelatorio").Value) Then
			mCodRelatorio = ""
		Else
			mCodRelatorio = mDset.Fields("CodRelatorio").Value
		End If
		
		If IsDBNull(mDset.Fields("TipoRelatorio").Value) Then
			mTipoRelatorio = 0
		Else
			mTipoRelatorio = mDset.Fields("TipoRelatorio").Value
		End If
		
		If IsDBNull(mDset.Fields("TipoQuebraRelatorio").Value) Then
			mTipoQuebraRelatorio = 0
		Else
			mTipoQuebraRelatorio = mDset.Fields("TipoQuebraRelatorio").Value
		End If
		
		If IsDBNull(mDset.Fields("TipoQuebraLotacao").Value) Then
			mTipoQuebraLotacao = 0
		Else
			mTipoQuebraLotacao = mDset.Fields("TipoQuebraLotacao").Value
		End If
		
		If IsDBNull(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		
		If IsDBNull(mDset.Fields("CodLotacao").Value) Then
			mCodLotacao = ""
		Else
			mCodLotacao = mDset.Fields("CodLotacao").Value
		End If
		
		If IsDBNull(mDset.Fields("CodGPS").Value) Then
			mCodGPS = 0
		Else
			mCodGPS = mDset.Fields("CodGPS").Value
		End If
		
		If IsDBNull(mDset.Fields("CodArea").Value) Then
			mCodArea = ""
		Else
			mCodArea = mDset.Fields("CodArea").Value
		End If
		
		If IsDBNull(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		
		If IsDBNull(mDset.Fields("Competencia").Value) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		
		If IsDBNull(mDset.Fields("CodQuebra").Value) Then
			mCodQuebra = 0
		Else
			mCodQuebra = mDset.Fields("CodQuebra").Value
		End If
		
		If IsDBNull(mDset.Fields("DenomQuebra").Value) Then
			mDenomQuebra = ""
		Else
			mDenomQuebra = mDset.Fields("DenomQuebra").Value
		End If
		
		If IsDBNull(mDset.Fields("ValorInteiro").Value) Then
			mValorInteiro = 0
		Else
			mValorInteiro = mDset.Fields("ValorInteiro").Value
		End If
		
		If IsDBNull(mDset.Fields("ValorFinanc").Value) Then
			mValorFinanc = 0
		Else
			' ValorFinanc alone goes through CR77Lib.oLib.CR_fFormataValor instead of a direct
			' assignment.
			mValorFinanc = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("ValorFinanc").Value)
		End If
		
		mRetorno = 0
		Exit Sub
		
MoveDados_Error: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes by only three key columns, so it removes every row for that station, company and
	''' report, across all filiais, lotações, pessoas, competências and quebras; Retorno is 0 on
	''' success and 2 on failure.
	''' </summary>
	Public Sub Exclui(Optional ByVal pTemp As Boolean = False, Optional ByVal pCodGPS As Short = - 1)
		
		' Declaração de Variáveis
		Dim mSql As String
		
		On Error GoTo Exclui_Error
		
		mSql = "DELETE FROM RGL_GRAF_MOVIMENTO" & IIf(pTemp, "_TMP", "")
		mSql = mSql & " WHERE "
		mSql = mSql & " NroEstacao = %" & CStr(mNroEstacao)
		mSql = mSql & " AND CodEmpresa = $[" & mCodEmpresa & "]"
		mSql = mSql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
		' The default -1 adds no CodGPS filter; pCodGPS = 0 or more, e.g. 0, appends "AND CodGPS =
		' %0" and limits the delete to that code.
		If pCodGPS > - 1 Then
			mSql = mSql & " AND CodGPS = %" & CStr(pCodGPS)
		End If
		Dim oSql As CRSql80.CRSql
		oSql = CR77Lib.oSQL
		If oSql.CR_Traduz(mSql, False) Then 
			'SQL traduzido com sucesso
			mCnx.Execute(oSql.CR_SQLGerado)
		Else
			' erro na Traducao do SQL
			CR77Lib.oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
		oSql = Nothing
		mRetorno = 0
		
		Exit Sub
		
Exclui_Error: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Advances the MontaSet recordset and loads the next row, setting Retorno 1 when there is no
	''' recordset or the end is reached; keep calling while Retorno is 0.
	''' </summary>
	Public Sub LeProximo()
		
		' Errors here are silently skipped, so a failed MoveNext still reaches the EOF test and
		' sMoveDados.
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		sMoveDados()
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Closes the recordset only when it is open, so it can be called repeatedly or before any
	''' query.
	''' </summary>
	Private Sub sFechaSet()
		If Not mDset Is Nothing Then
			If (mDset.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then mDset.Close()
		End If
		mDset = Nothing
	End Sub
	
	''' <summary>
	''' Closes the recordset this class opened and drops the connection reference. Closing the
	''' connection is left to its owner.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		' Errors during cleanup are ignored so disposal always finishes.
		On Error Resume Next
		
		sFechaSet()
		mCnx = Nothing
		
	End Sub

    ''' <summary>
    ''' Starts with no connection and database kind -1, so BDConexao and BDClasse must be set before
    ''' any query; string fields start as "" so SQL built before a load has no Nothing values.
    ''' </summary>
    Public Sub New()
        MyBase.New()
		'Inicialização de Variáveis de Ambiente
		mChaveExiste = False
		
		mBuscaChave = False
		
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = - 1
		
		mCodEmpresa = ""
		mCodRelatorio = ""
		mCodLotacao = ""
		mCodArea = ""
		mDenomQuebra = ""
		SqlDr = ""
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' The disposing flag is not checked; every call runs the same cleanup, which is also safe to
    ''' repeat because sFechaSet tolerates an already closed recordset.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
