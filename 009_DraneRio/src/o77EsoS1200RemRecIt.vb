' Reads and writes rows of ESO_S1200_REMUN_REC_ITENS through an ADODB connection, holding one row
' at a time in private fields exposed as properties. Callers supply the connection and BDClasse
' and fill the nine key properties. They then call MontaSet and LeProximo to walk the matching
' rows, BuscaChave followed by Salva to insert or update, or Exclui to delete. Each statement is
' written with type markers and handed to oSQL.CR_Traduz, and the text it generates is what runs.
' SalvaDireto inserts without a key lookup, and for database types 1 and 2 it queues statements in
' SqlDr until a call with mode 9 runs them together. Outcomes go into Retorno (0 success, 1 no row
' or end of set, 2 error already shown through oErr), except BuscaChave, which answers through its
' return value.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.Compatibility.VB6
Imports Compatibility = VBLibrary.Compatibility
Imports VBLibrary.Compatibility.VB6.Support

''' <summary>
''' Disposing closes the recordset this object opened and drops its connection reference. The
''' connection itself comes from the caller through BDConexao.
''' </summary>
Class o77EsoS1200RemRecIt
	
	Implements IDisposable
	
	Private Const ctObj As String = "o77EsoS1200RemRecIt"
	''' <summary>
	''' Set by BuscaChave: True when a row with the current nine key values was found. Salva picks
	''' insert or update from it.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave ran its query without error, and Salva refuses to write while it
	''' is False. Salva does not clear it, so a later Salva on the same object reuses the last
	''' lookup until BuscaChave runs again.
	''' </summary>
	Private mBuscaChave As Boolean
	''' <summary>
	''' Connection supplied by the caller through BDConexao. Every query and statement in this class
	''' runs on it.
	''' </summary>
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Rows loaded by MontaSet. LeProximo advances through it, and sMoveDados copies the current
	''' row into the fields.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' 0 for success, 1 for no row or end of set, 2 for an error that has already been reported.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet drops the ideChaveLocal and codRubr conditions and loads every item for
	''' the other seven key values. Assigning BDConexao turns it on.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Stays -1 until BDClasse is set, and MontaSet and BuscaChave refuse to run while it is -1.
	''' Values 1 and 2 make SalvaDireto queue inserts in SqlDr instead of running them.
	''' </summary>
	Private mTipoBanco As Short
	''' <summary>
	''' Held as Object so that sMoveDados can store a null column as an empty string. Inserts write
	''' NULL when it trims to empty.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mcpfTrab As String
	Private mideRecPgto As String
	Private mideEstabLotTpInsc As Short
	Private mideEstabLotNrInsc As String
	Private mideEstabLotCodLotacao As String
	Private mideChaveLocal As String
	Private mCodPessoa As Integer
	Private mmatricula As String
	Private mcodRubr As String
	Private mideTabRubr As String
	Private mqtdRubr As Double
	Private mfatorRubr As Double
	Private mvrUnit As Double
	Private mvrRubr As Double
	Private mqtdDiasAv As Short
	Private mindSimples As Short
	Private mgrauExp As Short
	Private mcodConv0 As String
	Private mcodConv1 As String
	Private mcodConv2 As String
	Private mcodConv3 As String
	Private mcodConv4 As String
	Private mcodConv5 As String
	Private mcodConv6 As String
	Private mcodConv7 As String
	Private mcodConv8 As String
	Private mcodConv9 As String
	''' <summary>
	''' Batch of translated inserts queued by SalvaDireto for types 1 and 2, each ending in a
	''' semicolon. For type 1 it starts with "Begin ".
	''' </summary>
	Private SqlDr As String
	
	''' <summary>
	''' The properties down to codConv9 only store and return fields. The nine key values
	''' (DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, ideRecPgto, ideChaveLocal,
	''' CodPessoa, codRubr) must be set before BuscaChave, Salva or Exclui, because each of those
	''' filters on all nine.
	''' </summary>
	Public Property qtdDiasAv() As Short
		Get
			qtdDiasAv = mqtdDiasAv
		End Get
		Set(ByVal Value As Short)
			mqtdDiasAv = Value
		End Set
	End Property
	
	Public Property fatorRubr() As Double
		Get
			fatorRubr = mfatorRubr
		End Get
		Set(ByVal Value As Double)
			mfatorRubr = Value
		End Set
	End Property
	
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
	
	Public Property ideRecPgto() As String
		Get
			ideRecPgto = mideRecPgto
		End Get
		Set(ByVal Value As String)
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
	
	Public Property codRubr() As String
		Get
			codRubr = mcodRubr
		End Get
		Set(ByVal Value As String)
			mcodRubr = Value
		End Set
	End Property
	
	Public Property ideTabRubr() As String
		Get
			ideTabRubr = mideTabRubr
		End Get
		Set(ByVal Value As String)
			mideTabRubr = Value
		End Set
	End Property
	
	Public Property qtdRubr() As Double
		Get
			qtdRubr = mqtdRubr
		End Get
		Set(ByVal Value As Double)
			mqtdRubr = Value
		End Set
	End Property
	
	Public Property vrUnit() As Double
		Get
			vrUnit = mvrUnit
		End Get
		Set(ByVal Value As Double)
			mvrUnit = Value
		End Set
	End Property
	
	Public Property vrRubr() As Double
		Get
			vrRubr = mvrRubr
		End Get
		Set(ByVal Value As Double)
			mvrRubr = Value
		End Set
	End Property
	
	Public Property indSimples() As Short
		Get
			indSimples = mindSimples
		End Get
		Set(ByVal Value As Short)
			mindSimples = Value
		End Set
	End Property
	
	Public Property grauExp() As Short
		Get
			grauExp = mgrauExp
		End Get
		Set(ByVal Value As Short)
			mgrauExp = Value
		End Set
	End Property
	
	Public Property codConv0() As String
		Get
			codConv0 = mcodConv0
		End Get
		Set(ByVal Value As String)
			mcodConv0 = Value
		End Set
	End Property
	
	Public Property codConv1() As String
		Get
			codConv1 = mcodConv1
		End Get
		Set(ByVal Value As String)
			mcodConv1 = Value
		End Set
	End Property
	
	Public Property codConv2() As String
		Get
			codConv2 = mcodConv2
		End Get
		Set(ByVal Value As String)
			mcodConv2 = Value
		End Set
	End Property
	
	Public Property codConv3() As String
		Get
			codConv3 = mcodConv3
		End Get
		Set(ByVal Value As String)
			mcodConv3 = Value
		End Set
	End Property
	
	Public Property codConv4() As String
		Get
			codConv4 = mcodConv4
		End Get
		Set(ByVal Value As String)
			mcodConv4 = Value
		End Set
	End Property
	
	Public Property codConv5() As String
		Get
			codConv5 = mcodConv5
		End Get
		Set(ByVal Value As String)
			mcodConv5 = Value
		End Set
	End Property
	
	Public Property codConv6() As String
		Get
			codConv6 = mcodConv6
		End Get
		Set(ByVal Value As String)
			mcodConv6 = Value
		End Set
	End Property
	
	Public Property codConv7() As String
		Get
			codConv7 = mcodConv7
		End Get
		Set(ByVal Value As String)
			mcodConv7 = Value
		End Set
	End Property
	
	Public Property codConv8() As String
		Get
			codConv8 = mcodConv8
		End Get
		Set(ByVal Value As String)
			mcodConv8 = Value
		End Set
	End Property
	
	Public Property codConv9() As String
		Get
			codConv9 = mcodConv9
		End Get
		Set(ByVal Value As String)
			mcodConv9 = Value
		End Set
	End Property
	
	''' <summary>
	''' Assigning a connection also sets mTotalSet. MontaSet then loads the full item list unless
	''' TotalSet is set to False after this assignment.
	''' </summary>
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
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	''' <summary>
	''' Set to False after BDConexao to make MontaSet load only the single item named by
	''' ideChaveLocal and codRubr.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Must be set before MontaSet or BuscaChave. For type 1 the batch buffer starts with "Begin ",
	''' so queued inserts run as one block. Other types leave SqlDr as it was.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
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
	''' Queries items for the current key, replaces mDset with the result and loads its first row
	''' into the fields. With mTotalSet True the result covers all items for the seven header
	''' values, sorted by ideChaveLocal then codRubr, so a caller loops with LeProximo until Retorno
	''' is 1. Otherwise at most one item matches. Retorno ends as 0 when a row was loaded, 1 when
	''' none matched and 2 on any failure.
	''' </summary>
	Sub MontaSet()
		On Error GoTo Erro_Segurado
		'-----------------------------------------------------------
		'VERIFICA SE EXISTE CONEXAO COM BANCO DE DADOS
		'-----------------------------------------------------------
		Dim lSql As String = ""
		' Checked before anything else, so a missing connection gives Retorno 2 without touching
		' mDset.
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'-----------------------------------------------------------
		'VERIFICA SE O TIPO DO BANCO NAO FOI DEFINIDO
		'-----------------------------------------------------------
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'-----------------------------------------------------------
		'MONTA SELECT PARA CARREGAR O RECORDSET
		'-----------------------------------------------------------
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		lSql = "SELECT * "
		lSql = lSql & " FROM ESO_S1200_REMUN_REC_ITENS"
		
		lSql = lSql & " WHERE "
		' Values are tagged for oSQL.CR_Traduz by field type: @ before the date, $[ ] around
		' strings, % before integer fields. The translated text in CR_SQLGerado is what runs.
		lSql = lSql & " DataGeracao = @" & mDataGeracao
		lSql = lSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSql = lSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSql = lSql & " AND Competencia = %" & mCompetencia
		lSql = lSql & " AND cpfTrab =$[" & mcpfTrab & "]"
		lSql = lSql & " AND ideRecPgto = $[" & mideRecPgto & "]"
		lSql = lSql & " AND CodPessoa = %" & mCodPessoa
		'!!! não importa a chave, vai carregar todos para poder compor o xml
		If Not mTotalSet Then
			lSql = lSql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			lSql = lSql & " AND codRubr =$[" & mcodRubr & "]"
		Else
			lSql = lSql & " Order By ideChaveLocal, codRubr ASC"
		End If
		
		With oSQL
			If .CR_Traduz(lSql, False) Then
				' The recordset returned by Execute becomes mDset. Its first row is read below.
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		'-----------------------------------------------------------
		'RETORNA O VALOR DO RECORDSET
		'-----------------------------------------------------------
		With mDset
			' An empty result is not an error: Retorno becomes 1 and the fields keep the values
			' they had before the call.
			If .EOF Then
				mRetorno = 1
				Exit Sub
			End If
		End With
		' sMoveDados sets Retorno to 0 on success, so MontaSet itself never sets 0.
		Call sMoveDados()
		Exit Sub
		
Erro_Segurado: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Checks whether a row with all nine key values exists and records the answer in mChaveExiste
	''' for Salva. Retorno is left untouched. A False return with mBuscaChave True means the row is
	''' absent, while mBuscaChave False means the lookup itself failed.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo Erro_Segurado
		
		Dim lSql As String = ""
		
		' Both flags start False, so every early exit leaves Salva blocked.
		mBuscaChave = False
		BuscaChave = False
		
		'-----------------------------------------------------------
		'VERIFICA SE EXISTE CONEXAO COM BANCO DE DADOS
		'-----------------------------------------------------------
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		'-----------------------------------------------------------
		'VERIFICA SE O TIPO DO BANCO NAO FOI DEFINIDO
		'-----------------------------------------------------------
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		'-----------------------------------------------------------
		'MONTA SELECT PARA BUSCA DA CHAVE PRIMARIA
		'-----------------------------------------------------------
		lSql = "SELECT * FROM ESO_S1200_REMUN_REC_ITENS"
		
		lSql = lSql & " WHERE "
		lSql = lSql & " DataGeracao = @" & mDataGeracao
		lSql = lSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSql = lSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSql = lSql & " AND Competencia = %" & mCompetencia
		lSql = lSql & " AND cpfTrab =$[" & mcpfTrab & "]"
		lSql = lSql & " AND ideRecPgto = $[" & mideRecPgto & "]"
		lSql = lSql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		lSql = lSql & " AND CodPessoa = %" & mCodPessoa
		lSql = lSql & " AND codRubr =$[" & mcodRubr & "]"
		
		' A separate temporary recordset, so the lookup does not disturb mDset or the position of
		' a walk started by MontaSet.
		Dim rdoTmp As ADODB.Recordset
		
		With oSQL
			If .CR_Traduz(lSql, False) Then
				rdoTmp = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' Jumps to Saida so the temporary recordset is still released. mBuscaChave stays
				' False.
				GoTo Saida
			End If
		End With
		'-----------------------------------------------------------
		'VERIFICA O RETORNO DA BUSCA DA CHAVE
		'-----------------------------------------------------------
		With rdoTmp
			If .EOF Then
				mChaveExiste = False
				BuscaChave = False
			Else
				mChaveExiste = True
				BuscaChave = True
			End If
		End With
		' Set only after the query ran, which marks the lookup result as usable by Salva.
		mBuscaChave = True
		
' Every path ends here, including the error handler through Resume Saida, so rdoTmp is always
' released.
Saida: 
		FechaRecordset(rdoTmp)
		rdoTmp = Nothing
		Exit Function
		
Erro_Segurado: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Saida
	End Function
	
	''' <summary>
	''' Writes the current fields as one row, choosing the statement from pModo and the last
	''' BuscaChave result. pModo 1 inserts and needs the key to be absent; any other pModo updates
	''' and needs the key to be present. Example: BuscaChave returned True and Salva(1) is called,
	''' so error 15 is shown, Retorno becomes 2 and nothing is written.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo Erro_Segurado
		
		Dim lModo As Short
		Dim lSql As String = ""
		
		'-----------------------------------------------------------
		'VERIFICA SE FOI FEITA A BUSCA DA CHAVE OU MONTAGEM DO SET
		'-----------------------------------------------------------
		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'-----------------------------------------------------------
		'VERIFICA SE A CHAVE EXISTE NO BANCO
		'-----------------------------------------------------------
		If Not mChaveExiste Then
			Select Case pModo
				Case 1
					lModo = 1
				Case Else
					Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
			End Select
		Else
			Select Case pModo
				Case 1
					Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				Case Else
					lModo = 0
			End Select
		End If
		
		'-----------------------------------------------------------
		'GRAVA OS DADOS
		'-----------------------------------------------------------
Grava: 
		If lModo = 1 Then
			
			lSql = "INSERT INTO ESO_S1200_REMUN_REC_ITENS("
			lSql = lSql & "DataGeracao,"
			lSql = lSql & "HoraGeracao,"
			lSql = lSql & "CodEmpresa,"
			lSql = lSql & "Competencia,"
			lSql = lSql & "cpfTrab,"
			lSql = lSql & "ideRecPgto,"
			lSql = lSql & "ideEstabLotTpInsc,"
			lSql = lSql & "ideEstabLotNrInsc,"
			lSql = lSql & "ideEstabLotCodLotacao,"
			lSql = lSql & "ideChaveLocal,"
			lSql = lSql & "CodPessoa,"
			lSql = lSql & "matricula,"
			lSql = lSql & "codRubr,"
			lSql = lSql & "ideTabRubr,"
			lSql = lSql & "qtdRubr,"
			lSql = lSql & "fatorRubr,"
			lSql = lSql & "vrUnit,"
			lSql = lSql & "indSimples,"
			lSql = lSql & "grauExp,"
			lSql = lSql & "codConv0,"
			lSql = lSql & "codConv1,"
			lSql = lSql & "codConv2,"
			lSql = lSql & "codConv3,"
			lSql = lSql & "codConv4,"
			lSql = lSql & "codConv5,"
			lSql = lSql & "codConv6,"
			lSql = lSql & "codConv7,"
			lSql = lSql & "codConv8,"
			lSql = lSql & "codConv9,"
			lSql = lSql & "vrRubr, qtdDiasAv)"
			lSql = lSql & " VALUES ("
			
			' An empty generation date, such as one loaded from a null column, becomes SQL NULL
			' instead of a tagged date.
			If Trim(mDataGeracao) = "" Then
				lSql = lSql & "NULL" & ","
			Else
				lSql = lSql & ("@" & mDataGeracao & ",")
			End If
			lSql = lSql & "$[" & mHoraGeracao & "],"
			lSql = lSql & "$[" & mCodEmpresa & "],"
			lSql = lSql & "%" & mCompetencia & ","
			lSql = lSql & "$[" & mcpfTrab & "],"
			lSql = lSql & "$[" & mideRecPgto & "],"
			lSql = lSql & "%" & mideEstabLotTpInsc & ","
			lSql = lSql & "$[" & mideEstabLotNrInsc & "],"
			lSql = lSql & "$[" & mideEstabLotCodLotacao & "],"
			lSql = lSql & "$[" & mideChaveLocal & "],"
			lSql = lSql & "%" & mCodPessoa & ","
			lSql = lSql & "$[" & mmatricula & "],"
			lSql = lSql & "$[" & mcodRubr & "],"
			lSql = lSql & "$[" & mideTabRubr & "],"
			' # tags the Double fields for translation, in the same way % tags the integer ones.
			lSql = lSql & "#" & mqtdRubr & ","
			lSql = lSql & "#" & mfatorRubr & ","
			lSql = lSql & "#" & mvrUnit & ","
			lSql = lSql & "%" & mindSimples & ","
			lSql = lSql & "%" & mgrauExp & ","
			lSql = lSql & "$[" & mcodConv0 & "],"
			lSql = lSql & "$[" & mcodConv1 & "],"
			lSql = lSql & "$[" & mcodConv2 & "],"
			lSql = lSql & "$[" & mcodConv3 & "],"
			lSql = lSql & "$[" & mcodConv4 & "],"
			lSql = lSql & "$[" & mcodConv5 & "],"
			lSql = lSql & "$[" & mcodConv6 & "],"
			lSql = lSql & "$[" & mcodConv7 & "],"
			lSql = lSql & "$[" & mcodConv8 & "],"
			lSql = lSql & "$[" & mcodConv9 & "],"
			lSql = lSql & "#" & mvrRubr & ","
			lSql = lSql & "%" & mqtdDiasAv & ")"
		Else
			' Only non-key columns are set, and the nine key columns form the WHERE clause, so an
			' update changes one existing row in place and cannot move it to another key.
			lSql = "UPDATE ESO_S1200_REMUN_REC_ITENS SET "
			
			lSql = lSql & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
			lSql = lSql & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
			lSql = lSql & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
			lSql = lSql & "matricula =$[" & mmatricula & "],"
			lSql = lSql & "ideTabRubr =$[" & mideTabRubr & "],"
			lSql = lSql & "qtdRubr = #" & mqtdRubr & ","
			lSql = lSql & "fatorRubr = #" & mfatorRubr & ","
			lSql = lSql & "vrUnit = #" & mvrUnit & ","
			lSql = lSql & "vrRubr = #" & mvrRubr & ","
			lSql = lSql & "indSimples = %" & mindSimples & ","
			lSql = lSql & "grauExp = %" & mgrauExp & ","
			lSql = lSql & "codConv0 =$[" & mcodConv0 & "],"
			lSql = lSql & "codConv1 =$[" & mcodConv1 & "],"
			lSql = lSql & "codConv2 =$[" & mcodConv2 & "],"
			lSql = lSql & "codConv3 =$[" & mcodConv3 & "],"
			lSql = lSql & "codConv4 =$[" & mcodConv4 & "],"
			lSql = lSql & "codConv5 =$[" & mcodConv5 & "],"
			lSql = lSql & "codConv6 =$[" & mcodConv6 & "],"
			lSql = lSql & "codConv7 =$[" & mcodConv7 & "],"
			lSql = lSql & "codConv8 =$[" & mcodConv8 & "],"
			lSql = lSql & "codConv9 =$[" & mcodConv9 & "],"
			lSql = lSql & "qtdDiasAv = %" & mqtdDiasAv
			
			lSql = lSql & " WHERE "
			lSql = lSql & " DataGeracao = @" & mDataGeracao
			lSql = lSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			lSql = lSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			lSql = lSql & " AND Competencia = %" & mCompetencia
			lSql = lSql & " AND cpfTrab =$[" & mcpfTrab & "]"
			lSql = lSql & " AND ideRecPgto = $[" & mideRecPgto & "]"
			lSql = lSql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			lSql = lSql & " AND CodPessoa = %" & mCodPessoa
			lSql = lSql & " AND codRubr =$[" & mcodRubr & "]"
			
		End If
		
		With oSQL
			If .CR_Traduz(lSql, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
Saida: 
		Exit Sub
Erro_Segurado: 
		' If the error dialog returns 4, the statement is rebuilt from Grava and run again. Any
		' other reply ends with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume Grava
		End If
		mRetorno = 2
		Resume Saida
	End Sub
	
	''' <summary>
	''' Inserts the current fields with no key lookup, so nothing here checks whether the key
	''' already exists. For types 1 and 2 each translated insert is appended to SqlDr, and nothing
	''' runs until SalvaDireto(9). For other types each insert runs at once. Example with type 1 and
	''' two queued rows: SqlDr grows from "Begin " to "Begin &lt;insert1&gt;;&lt;insert2&gt;;" and
	''' the flush runs it with "End;" appended.
	''' </summary>
	Public Sub SalvaDireto(ByVal pModo As Short)
		On Error GoTo Erro_Segurado
		
		Dim lSqlConv As String = ""
		Dim lModo As Short
		Dim lResp As Short
		Dim lSql As String = ""
		
		'-----------------------------------------------------------
		'GRAVA OS DADOS
		'-----------------------------------------------------------
		If pModo = 9 Then
			If mTipoBanco = 1 Or mTipoBanco = 2 Then
				'-----------------------------------------------------------
				'EXECUTA A INSTRUCAO QUANDO BASE FOR ACCESS OU OLE
				'-----------------------------------------------------------
				If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
					If mTipoBanco = 1 Then
						SqlDr = SqlDr & "End;"
					End If
					mCnx.Execute(SqlDr)
				End If
				' After running, the buffer is cleared and, for type 1, restarted with "Begin "
				' for the next batch.
				mRetorno = 0
				SqlDr = ""
				If mTipoBanco = 1 Then
					SqlDr = "Begin "
				End If
			Else
				' Other types never queue anything, so the flush only resets the buffer.
				mRetorno = 0
				SqlDr = ""
			End If
			Exit Sub
		Else
			' Every mode other than 9 inserts.
			lModo = 1
		End If
		
		'-----------------------------------------------------------
		'GRAVA OS DADOS
		'-----------------------------------------------------------
Grava: 
		If lModo = 1 Then
			
			lSql = "INSERT INTO ESO_S1200_REMUN_REC_ITENS("
			lSql = lSql & "DataGeracao,"
			lSql = lSql & "HoraGeracao,"
			lSql = lSql & "CodEmpresa,"
			lSql = lSql & "Competencia,"
			lSql = lSql & "cpfTrab,"
			lSql = lSql & "ideRecPgto,"
			lSql = lSql & "ideEstabLotTpInsc,"
			lSql = lSql & "ideEstabLotNrInsc,"
			lSql = lSql & "ideEstabLotCodLotacao,"
			lSql = lSql & "ideChaveLocal,"
			lSql = lSql & "CodPessoa,"
			lSql = lSql & "matricula,"
			lSql = lSql & "codRubr,"
			lSql = lSql & "ideTabRubr,"
			lSql = lSql & "qtdRubr,"
			lSql = lSql & "fatorRubr,"
			lSql = lSql & "vrUnit,"
			lSql = lSql & "indSimples,"
			lSql = lSql & "grauExp,"
			' The ten codConv column names and values are built in lSqlConv and appended. The
			' statement has the same column order as the insert in Salva.
			lSqlConv = ""
			lSqlConv = lSqlConv & "codConv0,"
			lSqlConv = lSqlConv & "codConv1,"
			lSqlConv = lSqlConv & "codConv2,"
			lSqlConv = lSqlConv & "codConv3,"
			lSqlConv = lSqlConv & "codConv4,"
			lSqlConv = lSqlConv & "codConv5,"
			lSqlConv = lSqlConv & "codConv6,"
			lSqlConv = lSqlConv & "codConv7,"
			lSqlConv = lSqlConv & "codConv8,"
			lSqlConv = lSqlConv & "codConv9,"
			lSql = lSql & lSqlConv
			' Cleared here so the value list below starts empty and does not repeat the column
			' names.
			lSqlConv = ""
			lSql = lSql & "vrRubr, qtdDiasAv)"
			lSql = lSql & " VALUES ("
			
			If Trim(mDataGeracao) = "" Then
				lSql = lSql & "NULL" & ","
			Else
				lSql = lSql & ("@" & mDataGeracao & ",")
			End If
			lSql = lSql & "$[" & mHoraGeracao & "],"
			lSql = lSql & "$[" & mCodEmpresa & "],"
			lSql = lSql & "%" & mCompetencia & ","
			lSql = lSql & "$[" & mcpfTrab & "],"
			lSql = lSql & "$[" & mideRecPgto & "],"
			lSql = lSql & "%" & mideEstabLotTpInsc & ","
			lSql = lSql & "$[" & mideEstabLotNrInsc & "],"
			lSql = lSql & "$[" & mideEstabLotCodLotacao & "],"
			lSql = lSql & "$[" & mideChaveLocal & "],"
			lSql = lSql & "%" & mCodPessoa & ","
			lSql = lSql & "$[" & mmatricula & "],"
			lSql = lSql & "$[" & mcodRubr & "],"
			lSql = lSql & "$[" & mideTabRubr & "],"
			lSql = lSql & "#" & mqtdRubr & ","
			lSql = lSql & "#" & mfatorRubr & ","
			lSql = lSql & "#" & mvrUnit & ","
			lSql = lSql & "%" & mindSimples & ","
			lSql = lSql & "%" & mgrauExp & ","
			lSqlConv = lSqlConv & "$[" & mcodConv0 & "],"
			lSqlConv = lSqlConv & "$[" & mcodConv1 & "],"
			lSqlConv = lSqlConv & "$[" & mcodConv2 & "],"
			lSqlConv = lSqlConv & "$[" & mcodConv3 & "],"
			lSqlConv = lSqlConv & "$[" & mcodConv4 & "],"
			lSqlConv = lSqlConv & "$[" & mcodConv5 & "],"
			lSqlConv = lSqlConv & "$[" & mcodConv6 & "],"
			lSqlConv = lSqlConv & "$[" & mcodConv7 & "],"
			lSqlConv = lSqlConv & "$[" & mcodConv8 & "],"
			lSqlConv = lSqlConv & "$[" & mcodConv9 & "],"
			lSql = lSql & lSqlConv
			lSql = lSql & "#" & mvrRubr & ","
			lSql = lSql & "%" & mqtdDiasAv & ")"
		End If
		
		' Types other than 1 and 2 translate and run each insert immediately. Retorno 0 means it
		' ran.
		If mTipoBanco <> 1 And mTipoBanco <> 2 Then
			'-----------------------------------------------------------
			'EXECUTA A INSTRUCAO QUANDO BASE NAO FOR ACCESS OU OLE
			'-----------------------------------------------------------
			With oSQL
				If .CR_Traduz(lSql, False) Then
					mCnx.Execute(.CR_SQLGerado)
				Else
					lResp = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				End If
			End With
			mRetorno = 0
			Exit Sub
		End If
		
		With oSQL
			If .CR_Traduz(lSql, False) Then
				' The queued text is already translated, so the flush runs it without calling
				' CR_Traduz again.
				SqlDr = SqlDr & .CR_SQLGerado & ";"
			Else
				lResp = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
Saida: 
		Exit Sub
Erro_Segurado: 
		lResp = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
		' A reply of 4 runs the failed flush again (pModo 9), or rebuilds the insert from the
		' current fields and tries again. Any other reply gives Retorno 2.
		If lResp = 4 And pModo = 9 Then
			Resume
		End If
		If lResp = 4 Then
			Resume Grava
		End If
		mRetorno = 2
		Resume Saida
		Resume
	End Sub
	
	''' <summary>
	''' Copies the current mDset row into every field. Null text columns and the date become an
	''' empty string and null numbers become 0, so properties never hand back a null. Double columns
	''' pass through oLib.CR_fFormataValor. Retorno becomes 0 after a full copy, 1 when there is no
	''' set or it is at the end, and 2 if a column read fails; fields read before such a failure
	''' already hold the new row.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo Erro_Segurado
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		With mDset
			If .EOF Then
				mRetorno = 1
				Exit Sub
			End If
			' Example: a null DataGeracao becomes "", and a later Salva or SalvaDireto insert
			' writes it as NULL.
			If VB6VariantMethods.IsNull6(.Fields("DataGeracao").Value) Then
				mDataGeracao = ""
			Else
				mDataGeracao = .Fields("DataGeracao").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("HoraGeracao").Value) Then
				mHoraGeracao = ""
			Else
				mHoraGeracao = .Fields("HoraGeracao").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("CodEmpresa").Value) Then
				mCodEmpresa = ""
			Else
				mCodEmpresa = .Fields("CodEmpresa").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("Competencia").Value) Then
				mCompetencia = 0
			Else
				mCompetencia = .Fields("Competencia").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("cpfTrab").Value) Then
				mcpfTrab = ""
			Else
				mcpfTrab = .Fields("cpfTrab").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("ideRecPgto").Value) Then
				mideRecPgto = ""
			Else
				mideRecPgto = .Fields("ideRecPgto").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("ideEstabLotTpInsc").Value) Then
				mideEstabLotTpInsc = 0
			Else
				mideEstabLotTpInsc = .Fields("ideEstabLotTpInsc").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("ideEstabLotNrInsc").Value) Then
				mideEstabLotNrInsc = ""
			Else
				mideEstabLotNrInsc = .Fields("ideEstabLotNrInsc").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("ideEstabLotCodLotacao").Value) Then
				mideEstabLotCodLotacao = ""
			Else
				mideEstabLotCodLotacao = .Fields("ideEstabLotCodLotacao").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("ideChaveLocal").Value) Then
				mideChaveLocal = ""
			Else
				mideChaveLocal = .Fields("ideChaveLocal").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("CodPessoa").Value) Then
				mCodPessoa = 0
			Else
				mCodPessoa = .Fields("CodPessoa").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("matricula").Value) Then
				mmatricula = ""
			Else
				mmatricula = .Fields("matricula").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("codRubr").Value) Then
				mcodRubr = ""
			Else
				mcodRubr = .Fields("codRubr").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("ideTabRubr").Value) Then
				mideTabRubr = ""
			Else
				mideTabRubr = .Fields("ideTabRubr").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("qtdRubr").Value) Then
				mqtdRubr = 0
			Else
				mqtdRubr = oLib.CR_fFormataValor(.Fields("qtdRubr").Value)
			End If
			If VB6VariantMethods.IsNull6(.Fields("fatorRubr").Value) Then
				mfatorRubr = 0
			Else
				mfatorRubr = oLib.CR_fFormataValor(.Fields("fatorRubr").Value)
			End If
			If VB6VariantMethods.IsNull6(.Fields("vrUnit").Value) Then
				mvrUnit = 0
			Else
				mvrUnit = oLib.CR_fFormataValor(.Fields("vrUnit").Value)
			End If
			If VB6VariantMethods.IsNull6(.Fields("vrRubr").Value) Then
				mvrRubr = 0
			Else
				mvrRubr = oLib.CR_fFormataValor(.Fields("vrRubr").Value)
			End If
			If VB6VariantMethods.IsNull6(.Fields("qtdDiasAv").Value) Then
				mqtdDiasAv = 0
			Else
				mqtdDiasAv = .Fields("qtdDiasAv").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("indSimples").Value) Then
				mindSimples = 0
			Else
				mindSimples = .Fields("indSimples").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("grauExp").Value) Then
				mgrauExp = 0
			Else
				mgrauExp = .Fields("grauExp").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("codConv0").Value) Then
				mcodConv0 = ""
			Else
				mcodConv0 = .Fields("codConv0").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("codConv1").Value) Then
				mcodConv1 = ""
			Else
				mcodConv1 = .Fields("codConv1").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("codConv2").Value) Then
				mcodConv2 = ""
			Else
				mcodConv2 = .Fields("codConv2").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("codConv3").Value) Then
				mcodConv3 = ""
			Else
				mcodConv3 = .Fields("codConv3").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("codConv4").Value) Then
				mcodConv4 = ""
			Else
				mcodConv4 = .Fields("codConv4").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("codConv5").Value) Then
				mcodConv5 = ""
			Else
				mcodConv5 = .Fields("codConv5").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("codConv6").Value) Then
				mcodConv6 = ""
			Else
				mcodConv6 = .Fields("codConv6").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("codConv7").Value) Then
				mcodConv7 = ""
			Else
				mcodConv7 = .Fields("codConv7").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("codConv8").Value) Then
				mcodConv8 = ""
			Else
				mcodConv8 = .Fields("codConv8").Value
			End If
			If VB6VariantMethods.IsNull6(.Fields("codConv9").Value) Then
				mcodConv9 = ""
			Else
				mcodConv9 = .Fields("codConv9").Value
			End If
		End With
		mRetorno = 0
		Exit Sub
		
Erro_Segurado: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes the row matching all nine key values. It needs no BuscaChave first, and a key that
	''' matches no row still ends with Retorno 0.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Erro_Segurado
		
		Dim lSql As String = ""
		
		lSql = "DELETE FROM ESO_S1200_REMUN_REC_ITENS"
		
		lSql = lSql & " WHERE "
		lSql = lSql & " DataGeracao = @" & mDataGeracao
		lSql = lSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSql = lSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSql = lSql & " AND Competencia = %" & mCompetencia
		lSql = lSql & " AND cpfTrab =$[" & mcpfTrab & "]"
		lSql = lSql & " AND ideRecPgto = $[" & mideRecPgto & "]"
		lSql = lSql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		lSql = lSql & " AND CodPessoa = %" & mCodPessoa
		lSql = lSql & " AND codRubr =$[" & mcodRubr & "]"
		With oSQL
			If .CR_Traduz(lSql, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = 0
		Exit Sub
		
Erro_Segurado: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Advances mDset and loads the next row. Retorno 1 marks the end of the set or that no set was
	''' loaded. A failed move is reported and gives Retorno 2.
	''' </summary>
	Public Sub LeProximo()
		' Errors do not jump anywhere, so the failure of MoveNext is read from Err right after the
		' call. sMoveDados installs its own handler.
		On Error Resume Next
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		With mDset
			.MoveNext()
			If Err.Number <> 0 Then
				Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
				mRetorno = 2
				Exit Sub
			End If
			If .EOF Then
				mRetorno = 1
				Exit Sub
			End If
			Call sMoveDados()
		End With
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Closes the set and drops both references, ignoring errors so every step runs during
	''' disposal.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	''' <summary>
	''' mTipoBanco starts at -1, so MontaSet and BuscaChave refuse to run until BDClasse is set.
	''' Text fields start empty, numeric fields keep 0 and mDataGeracao is left unset.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		
		mCnx = Nothing
		mDset = Nothing
		
		mTipoBanco = -1
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mideRecPgto = ""
		mideEstabLotNrInsc = ""
		mideEstabLotCodLotacao = ""
		mideChaveLocal = ""
		mmatricula = ""
		mcodRubr = ""
		mideTabRubr = ""
		mcodConv0 = ""
		mcodConv1 = ""
		mcodConv2 = ""
		mcodConv3 = ""
		mcodConv4 = ""
		mcodConv5 = ""
		mcodConv6 = ""
		mcodConv7 = ""
		mcodConv8 = ""
		mcodConv9 = ""
		SqlDr = ""
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the same cleanup as the terminate routine and then suppresses finalization.
	''' </summary>
	Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' disposing is not checked, so both paths run the same cleanup.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
