' Maps one row of table ESO_GPS_COM_PRODUCAO to private fields exposed as properties, and reads,
' checks, inserts, updates and deletes that row through an ADO connection. The caller assigns
' BDConexao and BDClasse first, and MontaSet and BuscaChave stop while either is missing. Each
' statement is built as marked-up text, handed to oSQL.CR_Traduz, and the text returned in
' CR_SQLGerado is executed. MontaSet opens the shared recordset mDset, sMoveDados copies its
' current row into the fields, and LeProximo advances it. Salva relies on an earlier BuscaChave
' for the same key, and outcomes come back through Retorno: 0 done, 1 no row, 2 error.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Holds one row at a time. The seven columns espCodEmpresa, espCodGPS, espCompet, espTpInscricao,
''' espNrInscricao, espSerie and espNumDocto locate it in every WHERE clause except MontaSet's
''' listing mode.
''' </summary>
Friend Class o77EsoGpsComProducao
	
	Implements System.IDisposable
	'**********************************************************************************
	'Objeto: o77EsoGpsComProducao
	'Finalidade: Esocial GPS Comercializacao de Producao Rural
	'**********************************************************************************
	
	
	Const ctObj As String = "o77EsoGpsComProducao" 'nome do objeto
	
	''' <summary>
	''' Set by BuscaChave to True when a row with the current key was found. Salva reads it to
	''' choose between insert and update.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' True only after BuscaChave ran to completion, and Salva refuses to run while it is False.
	''' Changing a key property does not clear it, so Salva keeps acting on the earlier lookup until
	''' BuscaChave is called again.
	''' </summary>
	Private mBuscaChave As Boolean = False
	
	Private mCnx As ADODB.Connection = Nothing 'variável para a conexão recebida por parâmetro
	''' <summary>
	''' Recordset shared by MontaSet, sMoveDados and LeProximo. MontaSet replaces it on each call
	''' and disposal closes it.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing 'usada para montar recordsets
	''' <summary>
	''' Result of the last MontaSet, LeProximo, sMoveDados, Salva or Exclui: 0 success, 1 no more
	''' rows, 2 error. BuscaChave never sets it.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' False limits MontaSet to the full key. True lists every row of the company, GPS code and
	''' competence. Assigning BDConexao turns it on, so TotalSet(False) must come after the
	''' connection for a single-row read.
	''' </summary>
	Private mTotalSet As Boolean
	
	'Usado para settar a coleção
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means BDClasse was never assigned. MontaSet and BuscaChave stop with error 1020 in that
	''' case.
	''' </summary>
	Private mTipoBanco As Short = (-1)
	
	
	Private mespCodEmpresa As String = ""
	Private mespCodGPS As Short
	Private mespCompet As Integer
	Private mespTpInscricao As Short
	Private mespNrInscricao As String = ""
	Private mespNmContratante As String = ""
	Private mespSerie As String = ""
	Private mespNumDocto As String = ""
	''' <summary>
	''' Declared as Object so it can hold either a date read from the database or the empty string
	''' that sMoveDados stores for a NULL column.
	''' </summary>
	Private mespDtEmissaoNF As Object
	Private mespIndComercializacao As Short
	Private mespVlrBruto As Double
	Private mespVlrContribDescPR As Double
	Private mespVlrGilratDescPR As Double
	Private mespVlrSenarDescPR As Double
	Private mespNrProcJud As String = ""
	Private mesptpProc As Short
	Private mespvrCPSusp As Double
	Private mespvrRatSusp As Double
	Private mespvrSenarSusp As Double
	
	
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mespCodEmpresa
		End Get
		Set(ByVal Value As String)
			mespCodEmpresa = Value
		End Set
	End Property
	
	
	Public Property CodGPS() As Short
		Get
			CodGPS = mespCodGPS
		End Get
		Set(ByVal Value As Short)
			mespCodGPS = Value
		End Set
	End Property
	
	
	Public Property Compet() As Integer
		Get
			Compet = mespCompet
		End Get
		Set(ByVal Value As Integer)
			mespCompet = Value
		End Set
	End Property
	
	
	Public Property tpInscricao() As Short
		Get
			tpInscricao = mespTpInscricao
		End Get
		Set(ByVal Value As Short)
			mespTpInscricao = Value
		End Set
	End Property
	
	
	Public Property nrInscricao() As String
		Get
			nrInscricao = mespNrInscricao
		End Get
		Set(ByVal Value As String)
			mespNrInscricao = Value
		End Set
	End Property
	
	
	Public Property NmContratante() As String
		Get
			NmContratante = mespNmContratante
		End Get
		Set(ByVal Value As String)
			mespNmContratante = Value
		End Set
	End Property
	
	
	Public Property Serie() As String
		Get
			Serie = mespSerie
		End Get
		Set(ByVal Value As String)
			mespSerie = Value
		End Set
	End Property
	
	
	Public Property NumDocto() As String
		Get
			NumDocto = mespNumDocto
		End Get
		Set(ByVal Value As String)
			mespNumDocto = Value
		End Set
	End Property
	
	
	Public Property dtEmissaoNF() As Object
		Get
			dtEmissaoNF = mespDtEmissaoNF
		End Get
		Set(ByVal Value As Object)
			mespDtEmissaoNF = Value
		End Set
	End Property
	
	
	Public Property indComercializacao() As Short
		Get
			indComercializacao = mespIndComercializacao
		End Get
		Set(ByVal Value As Short)
			mespIndComercializacao = Value
		End Set
	End Property
	
	
	Public Property vlrBruto() As Double
		Get
			vlrBruto = mespVlrBruto
		End Get
		Set(ByVal Value As Double)
			mespVlrBruto = Value
		End Set
	End Property
	
	
	Public Property vlrContribDescPR() As Double
		Get
			vlrContribDescPR = mespVlrContribDescPR
		End Get
		Set(ByVal Value As Double)
			mespVlrContribDescPR = Value
		End Set
	End Property
	
	
	Public Property vlrGilratDescPR() As Double
		Get
			vlrGilratDescPR = mespVlrGilratDescPR
		End Get
		Set(ByVal Value As Double)
			mespVlrGilratDescPR = Value
		End Set
	End Property
	
	
	Public Property vlrSenarDescPR() As Double
		Get
			vlrSenarDescPR = mespVlrSenarDescPR
		End Get
		Set(ByVal Value As Double)
			mespVlrSenarDescPR = Value
		End Set
	End Property
	
	
	Public Property nrProcJud() As String
		Get
			nrProcJud = mespNrProcJud
		End Get
		Set(ByVal Value As String)
			mespNrProcJud = Value
		End Set
	End Property
	
	
	Public Property tpProc() As Short
		Get
			tpProc = mesptpProc
		End Get
		Set(ByVal Value As Short)
			mesptpProc = Value
		End Set
	End Property
	
	
	Public Property vrCPSusp() As Double
		Get
			vrCPSusp = mespvrCPSusp
		End Get
		Set(ByVal Value As Double)
			mespvrCPSusp = Value
		End Set
	End Property
	
	
	Public Property vrRatSusp() As Double
		Get
			vrRatSusp = mespvrRatSusp
		End Get
		Set(ByVal Value As Double)
			mespvrRatSusp = Value
		End Set
	End Property
	
	
	Public Property vrSenarSusp() As Double
		Get
			vrSenarSusp = mespvrSenarSusp
		End Get
		Set(ByVal Value As Double)
			mespvrSenarSusp = Value
		End Set
	End Property
	
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Assigning a connection also switches MontaSet to the listing mode described on
			' mTotalSet.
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
		
		On Error GoTo trata_erro
		
		Dim passou As Short
		Dim sSQL As String
		
		sSQL = ""
		
		'Testa se existe conexão
		If mCnx Is Nothing Then
			passou = oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		
		If mTipoBanco = (-1) Then
			passou = oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Closes the previous recordset before a new query replaces it, so repeated MontaSet calls
		' do not leave earlier recordsets open.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		
		' Company, GPS code and competence always filter. The other four key columns are added
		' only when mTotalSet is False.
		sSQL = "SELECT * FROM ESO_GPS_COM_PRODUCAO"
		sSQL = sSQL & " WHERE "
		' Text values are wrapped in $[...], Short and Integer values are prefixed with %, Doubles
		' with # and dates with @. CR_Traduz turns these markers into the final SQL.
		sSQL = sSQL & " espCodEmpresa =$[" & mespCodEmpresa & "]"
		sSQL = sSQL & " AND espCodGPS = %" & mespCodGPS
		sSQL = sSQL & " AND espCompet = %" & mespCompet
		If Not mTotalSet Then
			sSQL = sSQL & " AND espTpInscricao = %" & mespTpInscricao
			sSQL = sSQL & " AND espNrInscricao =$[" & mespNrInscricao & "]"
			sSQL = sSQL & " AND espSerie =$[" & mespSerie & "]"
			sSQL = sSQL & " AND espNumDocto =$[" & mespNumDocto & "]"
		Else
			' Listing mode sorts by espTpInscricao, espNrInscricao and espDtEmissaoNF, which is
			' the order LeProximo walks the rows.
			sSQL = sSQL & " ORDER BY espTpInscricao, espNrInscricao, espDtEmissaoNF ASC"
		End If
		
		
		With oSQL
			' When CR_Traduz returns False, its message and the generated text are shown as error
			' 1019 and nothing runs.
			If .CR_Traduz(sSQL, False) = True Then
				mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
			Else
				passou = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' An empty result sets Retorno 1 and leaves the fields holding their previous values.
		' Otherwise the first row is loaded and sMoveDados sets Retorno.
		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If
		
		Exit Sub
		
trata_erro: 
		
		passou = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Checks whether the full seven-column key exists, using a local recordset so mDset and the
	''' loaded fields stay untouched. Both flags and the result are reset at entry, so any early
	''' exit leaves Salva blocked.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		
		On Error GoTo trata_erro
		
		Dim passou As Short
		Dim sSQL As String
		
		sSQL = ""
		
		mBuscaChave = False
		BuscaChave = False
		
		'Testa se existe conexão
		If mCnx Is Nothing Then
			passou = oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		
		If mTipoBanco = (-1) Then
			passou = oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		sSQL = "SELECT * FROM ESO_GPS_COM_PRODUCAO"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " espCodEmpresa =$[" & mespCodEmpresa & "]"
		sSQL = sSQL & " AND espCodGPS = %" & mespCodGPS
		sSQL = sSQL & " AND espCompet = %" & mespCompet
		sSQL = sSQL & " AND espTpInscricao = %" & mespTpInscricao
		sSQL = sSQL & " AND espNrInscricao =$[" & mespNrInscricao & "]"
		sSQL = sSQL & " AND espSerie =$[" & mespSerie & "]"
		sSQL = sSQL & " AND espNumDocto =$[" & mespNumDocto & "]"
		
		
		Dim RD As ADODB.Recordset
		With oSQL
			If .CR_Traduz(sSQL, False) = True Then
				RD = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
			Else
				passou = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 0)
				' A translation failure jumps to the cleanup label with mBuscaChave still False.
				GoTo sai_funcao
			End If
		End With
		
		If RD.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
sai_funcao: 
		
		' Reached on success and also, through Resume, after a runtime error, so the local
		' recordset is released on both paths.
		FechaRecordset(RD)
		RD = Nothing
		Exit Function
		
trata_erro: 
		
		passou = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume sai_funcao
	End Function
	
	''' <summary>
	''' pModo 1 asks for an insert and any other value asks for an update. For example, if
	''' BuscaChave found the key, Salva(1) shows error 15 and sets Retorno 2 while Salva(0) runs the
	''' UPDATE. If the key was absent, Salva(0) shows error 45 and only Salva(1) inserts.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		On Error GoTo trata_erro
		
		Dim nModo As Short
		Dim passou As Short
		Dim sSQL As String
		
		sSQL = ""
		
		If Not mBuscaChave Then
			passou = oErr.CR_ExibeErros(1024, "", vbCritical + vbOKOnly, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If Not mChaveExiste Then
			If pModo = 1 Then
				nModo = 1 'inclusão
			Else
				passou = oErr.CR_ExibeErros(45, "", vbCritical + vbOKOnly, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				passou = oErr.CR_ExibeErros(15, "", vbCritical + vbOKOnly, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				nModo = 0 'alteração
			End If
		End If
		
' The error handler resumes here, so on retry the statement is rebuilt from the current fields and
' executed again.
monta_sql: 
		
		If nModo = 1 Then
			
			sSQL = "INSERT INTO ESO_GPS_COM_PRODUCAO("
			sSQL = sSQL & "espCodEmpresa,"
			sSQL = sSQL & "espCodGPS,"
			sSQL = sSQL & "espCompet,"
			sSQL = sSQL & "espTpInscricao,"
			sSQL = sSQL & "espNrInscricao,"
			sSQL = sSQL & "espNmContratante,"
			sSQL = sSQL & "espSerie,"
			sSQL = sSQL & "espNumDocto,"
			sSQL = sSQL & "espDtEmissaoNF,"
			sSQL = sSQL & "espIndComercializacao,"
			sSQL = sSQL & "espVlrBruto,"
			sSQL = sSQL & "espVlrContribDescPR,"
			sSQL = sSQL & "espVlrGilratDescPR,"
			sSQL = sSQL & "espVlrSenarDescPR,"
			sSQL = sSQL & "espNrProcJud,"
			sSQL = sSQL & "esptpProc,"
			sSQL = sSQL & "espvrCPSusp,"
			sSQL = sSQL & "espvrRatSusp,"
			sSQL = sSQL & "espvrSenarSusp)"
			sSQL = sSQL & " VALUES ("
			sSQL = sSQL & "$[" & mespCodEmpresa & "],"
			sSQL = sSQL & "%" & mespCodGPS & ","
			sSQL = sSQL & "%" & mespCompet & ","
			sSQL = sSQL & "%" & mespTpInscricao & ","
			sSQL = sSQL & "$[" & mespNrInscricao & "],"
			sSQL = sSQL & "$[" & mespNmContratante & "],"
			sSQL = sSQL & "$[" & mespSerie & "],"
			sSQL = sSQL & "$[" & mespNumDocto & "],"
			' The insert writes NULL only for a blank value, which is what sMoveDados stores for a
			' NULL column. Anything else is sent with the @ date marker.
			If Trim(mespDtEmissaoNF) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mespDtEmissaoNF & ","
			End If
			sSQL = sSQL & "%" & mespIndComercializacao & ","
			sSQL = sSQL & "#" & mespVlrBruto & ","
			sSQL = sSQL & "#" & mespVlrContribDescPR & ","
			sSQL = sSQL & "#" & mespVlrGilratDescPR & ","
			sSQL = sSQL & "#" & mespVlrSenarDescPR & ","
			sSQL = sSQL & "$[" & mespNrProcJud & "],"
			sSQL = sSQL & "%" & mesptpProc & ","
			sSQL = sSQL & "#" & mespvrCPSusp & ","
			sSQL = sSQL & "#" & mespvrRatSusp & ","
			sSQL = sSQL & "#" & mespvrSenarSusp & ")"
			
		Else
			
			' Key columns are absent from the SET list and serve only to find the row, so an
			' update cannot change a key.
			sSQL = "UPDATE ESO_GPS_COM_PRODUCAO SET "
			sSQL = sSQL & "espNmContratante =$[" & mespNmContratante & "],"
			' The update tests with IsDate6 rather than for a blank value, so any value IsDate6
			' rejects is written as NULL.
			If Not IsDate6(mespDtEmissaoNF) Then
				sSQL = sSQL & "espDtEmissaoNF = NULL,"
			Else
				sSQL = sSQL & "espDtEmissaoNF = @" & mespDtEmissaoNF & ","
			End If
			sSQL = sSQL & "espIndComercializacao = %" & mespIndComercializacao & ","
			sSQL = sSQL & "espVlrBruto = #" & mespVlrBruto & ","
			sSQL = sSQL & "espVlrContribDescPR = #" & mespVlrContribDescPR & ","
			sSQL = sSQL & "espVlrGilratDescPR = #" & mespVlrGilratDescPR & ","
			sSQL = sSQL & "espVlrSenarDescPR = #" & mespVlrSenarDescPR & ","
			sSQL = sSQL & "espNrProcJud =$[" & mespNrProcJud & "],"
			sSQL = sSQL & "esptpProc = %" & mesptpProc & ","
			sSQL = sSQL & "espvrCPSusp = #" & mespvrCPSusp & ","
			sSQL = sSQL & "espvrRatSusp = #" & mespvrRatSusp & ","
			sSQL = sSQL & "espvrSenarSusp = #" & mespvrSenarSusp
			
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " espCodEmpresa =$[" & mespCodEmpresa & "]"
			sSQL = sSQL & " AND espCodGPS = %" & mespCodGPS
			sSQL = sSQL & " AND espCompet = %" & mespCompet
			sSQL = sSQL & " AND espTpInscricao = %" & mespTpInscricao
			sSQL = sSQL & " AND espNrInscricao =$[" & mespNrInscricao & "]"
			sSQL = sSQL & " AND espSerie =$[" & mespSerie & "]"
			sSQL = sSQL & " AND espNumDocto =$[" & mespNumDocto & "]"
			
		End If
		
		
		With oSQL
			If .CR_Traduz(sSQL, False) = True Then
				mCnx.Execute(oSQL.CR_SQLGerado)
			Else
				passou = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' Retorno 0 means only that Execute returned without raising. The number of affected rows
		' is not checked.
		mRetorno = 0
		
		
trata_erro_resume: 
		
		Exit Sub
		
trata_erro: 
		
		passou = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: Salva", 0)
		
		' If the error display returns 4, the statement is rebuilt and rerun from monta_sql. Any
		' other answer ends the call with Retorno 2.
		If passou = 4 Then
			Resume monta_sql
		End If
		mRetorno = 2
		Resume trata_erro_resume
	End Sub
	
	
	''' <summary>
	''' Copies the current row of mDset into the fields. NULL text columns become "" and NULL
	''' numbers become 0, so the properties never hand out DBNull. Money columns pass through
	''' oLib.CR_fFormataValor before being stored as Double.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo trata_erro
		
		Dim passou As Short
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		If IsNull6(mDset.Fields("espCodEmpresa").Value) = True Then
			mespCodEmpresa = ""
		Else
			mespCodEmpresa = mDset.Fields("espCodEmpresa").Value
		End If
		
		If IsNull6(mDset.Fields("espCodGPS").Value) = True Then
			mespCodGPS = 0
		Else
			' With Option Strict Off the column value converts implicitly. A value outside the
			' Short range raises, and the handler sets Retorno 2 while the fields already copied
			' keep their new values.
			mespCodGPS = mDset.Fields("espCodGPS").Value
		End If
		
		If IsNull6(mDset.Fields("espCompet").Value) = True Then
			mespCompet = 0
		Else
			mespCompet = mDset.Fields("espCompet").Value
		End If
		
		If IsNull6(mDset.Fields("espTpInscricao").Value) = True Then
			mespTpInscricao = 0
		Else
			mespTpInscricao = mDset.Fields("espTpInscricao").Value
		End If
		
		If IsNull6(mDset.Fields("espNrInscricao").Value) = True Then
			mespNrInscricao = ""
		Else
			mespNrInscricao = mDset.Fields("espNrInscricao").Value
		End If
		
		If IsNull6(mDset.Fields("espNmContratante").Value) = True Then
			mespNmContratante = ""
		Else
			mespNmContratante = mDset.Fields("espNmContratante").Value
		End If
		
		If IsNull6(mDset.Fields("espSerie").Value) = True Then
			mespSerie = ""
		Else
			mespSerie = mDset.Fields("espSerie").Value
		End If
		
		If IsNull6(mDset.Fields("espNumDocto").Value) = True Then
			mespNumDocto = ""
		Else
			mespNumDocto = mDset.Fields("espNumDocto").Value
		End If
		
		' A NULL date becomes "" in the Object field, and Salva turns that back into NULL when
		' writing.
		If IsNull6(mDset.Fields("espDtEmissaoNF").Value) = True Then
			mespDtEmissaoNF = ""
		Else
			mespDtEmissaoNF = mDset.Fields("espDtEmissaoNF").Value
		End If
		
		If IsNull6(mDset.Fields("espIndComercializacao").Value) = True Then
			mespIndComercializacao = 0
		Else
			mespIndComercializacao = mDset.Fields("espIndComercializacao").Value
		End If
		
		If IsNull6(mDset.Fields("espVlrBruto").Value) = True Then
			mespVlrBruto = 0
		Else
			mespVlrBruto = oLib.CR_fFormataValor(mDset.Fields("espVlrBruto").Value)
		End If
		
		If IsNull6(mDset.Fields("espVlrContribDescPR").Value) = True Then
			mespVlrContribDescPR = 0
		Else
			mespVlrContribDescPR = oLib.CR_fFormataValor(mDset.Fields("espVlrContribDescPR").Value)
		End If
		
		If IsNull6(mDset.Fields("espVlrGilratDescPR").Value) = True Then
			mespVlrGilratDescPR = 0
		Else
			mespVlrGilratDescPR = oLib.CR_fFormataValor(mDset.Fields("espVlrGilratDescPR").Value)
		End If
		
		If IsNull6(mDset.Fields("espVlrSenarDescPR").Value) = True Then
			mespVlrSenarDescPR = 0
		Else
			mespVlrSenarDescPR = oLib.CR_fFormataValor(mDset.Fields("espVlrSenarDescPR").Value)
		End If
		
		If IsNull6(mDset.Fields("espNrProcJud").Value) = True Then
			mespNrProcJud = ""
		Else
			mespNrProcJud = mDset.Fields("espNrProcJud").Value
		End If
		
		If IsNull6(mDset.Fields("esptpProc").Value) = True Then
			mesptpProc = 0
		Else
			mesptpProc = mDset.Fields("esptpProc").Value
		End If
		
		If IsNull6(mDset.Fields("espvrCPSusp").Value) = True Then
			mespvrCPSusp = 0
		Else
			mespvrCPSusp = oLib.CR_fFormataValor(mDset.Fields("espvrCPSusp").Value)
		End If
		
		If IsNull6(mDset.Fields("espvrRatSusp").Value) = True Then
			mespvrRatSusp = 0
		Else
			mespvrRatSusp = oLib.CR_fFormataValor(mDset.Fields("espvrRatSusp").Value)
		End If
		
		If IsNull6(mDset.Fields("espvrSenarSusp").Value) = True Then
			mespvrSenarSusp = 0
		Else
			mespvrSenarSusp = oLib.CR_fFormataValor(mDset.Fields("espvrSenarSusp").Value)
		End If
		
		mRetorno = 0
		
		
		Exit Sub
		
trata_erro: 
		
		passou = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes by the full seven-column key, without first testing mCnx or mTipoBanco the way
	''' MontaSet does. mBuscaChave and mChaveExiste keep their earlier values, so a later Salva
	''' still acts on the lookup made before the delete.
	''' </summary>
	Public Sub Exclui()
		
		On Error GoTo trata_erro
		
		Dim passou As Short
		Dim sSQL As String
		
		sSQL = "DELETE FROM ESO_GPS_COM_PRODUCAO"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " espCodEmpresa =$[" & mespCodEmpresa & "]"
		sSQL = sSQL & " AND espCodGPS = %" & mespCodGPS
		sSQL = sSQL & " AND espCompet = %" & mespCompet
		sSQL = sSQL & " AND espTpInscricao = %" & mespTpInscricao
		sSQL = sSQL & " AND espNrInscricao =$[" & mespNrInscricao & "]"
		sSQL = sSQL & " AND espSerie =$[" & mespSerie & "]"
		sSQL = sSQL & " AND espNumDocto =$[" & mespNumDocto & "]"
		
		
		With oSQL
			If .CR_Traduz(sSQL, False) = True Then
				mCnx.Execute(oSQL.CR_SQLGerado)
			Else
				passou = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
trata_erro: 
		
		passou = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Moves mDset forward after MontaSet and loads the next row. Reaching the end sets Retorno 1,
	''' which is the caller's signal to stop looping.
	''' </summary>
	Public Sub LeProximo()
		
		' A failing MoveNext is skipped, and the EOF test that follows decides the outcome. Errors
		' inside sMoveDados are handled by its own handler.
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		
		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	Private Sub Class_Terminate_VB6()
		' Errors are ignored so that a recordset never created by MontaSet, with mDset still
		' Nothing, does not stop disposal.
		On Error Resume Next
		If mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	'UPGRADE_NOTE: Object o77EsoGpsComProducao may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        ' Runs the same cleanup as Class_Terminate_VB6, then tells the garbage collector to skip
        ' finalization for this instance.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
	''' <summary>
	''' Closes the recordset and drops the references to it and the connection. The connection is not closed here.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
