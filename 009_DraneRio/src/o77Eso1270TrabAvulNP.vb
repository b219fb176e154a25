' Reads and writes rows of table ESO_S1270_CAD_TRAB_AVUL_NP over an ADODB connection, with one
' property per column. Methods build SQL text that marks each value by kind: $[...] for text, %
' for integers, # for doubles and @ for the date. oSQL.CR_Traduz turns that text into
' CR_SQLGerado, which is then executed. A caller assigns BDConexao and BDClasse and fills the key
' properties, then either walks rows with MontaSet and LeProximo or calls BuscaChave before Salva
' to insert or update. MontaSet, LeProximo, Salva and Exclui report through Retorno (0 done, 1 no
' row, 2 error), and every error is shown through oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Friend Class o77Eso1270TrabAvulNP
    Implements IDisposable
	'========================================================================================
	'Observacao: Este arquivo eh parte integrante da biblioteca de persistencia e deve ser
	'            idealmente armazenado e versionado no diretorio Classes do VisualBase.
	'            Uma vez gerado, este arquivo pode ser alterado manualmente para
	'            conter a logica adequada.
	'========================================================================================
	
	
	Const ctObj As String = "o77Eso1270TrabAvulNP"
	
	
	''' <summary>
	''' Set by BuscaChave to tell whether its key query returned a row; Salva uses it to choose
	''' between INSERT and UPDATE.
	''' </summary>
	Dim mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave finished its query without error; Salva refuses to run while it
	''' is false, and it keeps its value until the next BuscaChave.
	''' </summary>
	Dim mBuscaChave As Boolean
	
	Dim mCnx As ADODB.Connection
	''' <summary>
	''' Result set opened by MontaSet and advanced by LeProximo, whose current row sMoveDados copies
	''' into the fields; Class_Terminate_VB6 closes it.
	''' </summary>
	Dim mDset As ADODB.Recordset
	''' <summary>
	''' Outcome of the last MontaSet, LeProximo, Salva or Exclui: 0 done, 1 no (more) rows, 2 error.
	''' </summary>
	Dim mRetorno As Short
	
	''' <summary>
	''' When true, MontaSet and BuscaChave leave out the cnpjSind, tpInscContr and nrInscContr
	''' filters, and MontaSet also leaves out NroFilial, so their queries match more rows.
	''' </summary>
	Dim mTotalSet As Boolean
	Dim mOrdemSet As Short
	''' <summary>
	''' -1, set in New, means no database class was given; VerifExistenciaRecAnterior, MontaSet and
	''' BuscaChave stop with error 1020 while it stays -1.
	''' </summary>
	Dim mTipoBanco As Short
	
	
	''' <summary>
	''' Setting the connection also sets mTotalSet to True, so TotalSet = False must be assigned
	''' after BDConexao if the narrower key filters are wanted.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get 
			
			BDConexao = mCnx
			
		End Get
		Set(ByVal Valor As ADODB.Connection)
			mCnx = New ADODB.Connection
			
			mCnx = Valor
			mTotalSet = True
			
		End Set
	End Property
	
	''' <summary>
	''' Read after each call to learn the outcome, since the methods that set it are Subs with no
	''' return value.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get 
			Retorno = mRetorno
		End Get
	End Property
	
	''' <summary>
	''' Holds whatever date the caller or sMoveDados put here, or "" when the column was null; it is
	''' concatenated after "@" in every WHERE clause, and Salva's INSERT writes NULL when it trims
	''' to empty.
	''' </summary>
	Dim mDataGeracao As Object
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	Dim mHoraGeracao As String
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	Dim mCodEmpresa As String
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	Dim mCompetencia As Integer
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property
	Dim mNroFilial As Short
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	Dim mIndExportacao As String
	Public Property IndExportacao() As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(ByVal Value As String)
			mIndExportacao = Value
		End Set
	End Property
	Dim mExportado As String
	Public Property Exportado() As String
		Get
			Exportado = mExportado
		End Get
		Set(ByVal Value As String)
			mExportado = Value
		End Set
	End Property
	Dim mEvento As String
	Public Property Evento() As String
		Get
			Evento = mEvento
		End Get
		Set(ByVal Value As String)
			mEvento = Value
		End Set
	End Property
	Dim mversao As String
	Public Property versao() As String
		Get
			versao = mversao
		End Get
		Set(ByVal Value As String)
			mversao = Value
		End Set
	End Property
	Dim midEvento As String
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	''' <summary>
	''' VerifExistenciaRecAnterior only considers rows where this column equals 1.
	''' </summary>
	Dim mindRetificacao As Short
	Public Property indRetificacao() As Short
		Get
			indRetificacao = mindRetificacao
		End Get
		Set(ByVal Value As Short)
			mindRetificacao = Value
		End Set
	End Property
	Dim mnrRecibo As String
	Public Property nrRecibo() As String
		Get
			nrRecibo = mnrRecibo
		End Get
		Set(ByVal Value As String)
			mnrRecibo = Value
		End Set
	End Property
	Dim mindApuracao As Short
	Public Property indApuracao() As Short
		Get
			indApuracao = mindApuracao
		End Get
		Set(ByVal Value As Short)
			mindApuracao = Value
		End Set
	End Property
	Dim mperApuracao As String
	Public Property perApuracao() As String
		Get
			perApuracao = mperApuracao
		End Get
		Set(ByVal Value As String)
			mperApuracao = Value
		End Set
	End Property
	Dim mtpAmb As Short
	Public Property tpAmb() As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(ByVal Value As Short)
			mtpAmb = Value
		End Set
	End Property
	Dim mprocEmi As Short
	Public Property procEmi() As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(ByVal Value As Short)
			mprocEmi = Value
		End Set
	End Property
	Dim mverProc As String
	Public Property verProc() As String
		Get
			verProc = mverProc
		End Get
		Set(ByVal Value As String)
			mverProc = Value
		End Set
	End Property
	Dim mtpInscricao As Short
	Public Property tpInscricao() As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(ByVal Value As Short)
			mtpInscricao = Value
		End Set
	End Property
	Dim mnrInscricao As String
	Public Property nrInscricao() As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(ByVal Value As String)
			mnrInscricao = Value
		End Set
	End Property
	Dim mcnpjSind As String
	Public Property cnpjSind() As String
		Get
			cnpjSind = mcnpjSind
		End Get
		Set(ByVal Value As String)
			mcnpjSind = Value
		End Set
	End Property
	Dim mnomeSind As String
	Public Property nomeSind() As String
		Get
			nomeSind = mnomeSind
		End Get
		Set(ByVal Value As String)
			mnomeSind = Value
		End Set
	End Property
	Dim mfpasSind As Short
	Public Property fpasSind() As Short
		Get
			fpasSind = mfpasSind
		End Get
		Set(ByVal Value As Short)
			mfpasSind = Value
		End Set
	End Property
	Dim mcodTercs As String
	Public Property codTercs() As String
		Get
			codTercs = mcodTercs
		End Get
		Set(ByVal Value As String)
			mcodTercs = Value
		End Set
	End Property
	Dim mtpInscContr As Short
	Public Property tpInscContr() As Short
		Get
			tpInscContr = mtpInscContr
		End Get
		Set(ByVal Value As Short)
			mtpInscContr = Value
		End Set
	End Property
	Dim mnrInscContr As String
	Public Property nrInscContr() As String
		Get
			nrInscContr = mnrInscContr
		End Get
		Set(ByVal Value As String)
			mnrInscContr = Value
		End Set
	End Property
	''' <summary>
	''' Written with the "#" marker by Salva's INSERT and read back through oLib.CR_fFormataValor in
	''' sMoveDados.
	''' </summary>
	Dim mvlrRemun As Double
	Public Property vlrRemun() As Double
		Get
			vlrRemun = mvlrRemun
		End Get
		Set(ByVal Value As Double)
			mvlrRemun = Value
		End Set
	End Property
	Dim mvr13 As Double
	Public Property vr13() As Double
		Get
			vr13 = mvr13
		End Get
		Set(ByVal Value As Double)
			mvr13 = Value
		End Set
	End Property
	Dim mvrDescCP As Double
	Public Property vrDescCP() As Double
		Get
			vrDescCP = mvrDescCP
		End Get
		Set(ByVal Value As Double)
			mvrDescCP = Value
		End Set
	End Property
	''' <summary>
	''' Filled from the database by sMoveDados and by VerifExistenciaRecAnterior; Salva stores it
	''' only on INSERT.
	''' </summary>
	Dim mnrReciboRetorno As String
	Public Property nrReciboRetorno() As String
		Get
			nrReciboRetorno = mnrReciboRetorno
		End Get
		Set(ByVal Value As String)
			mnrReciboRetorno = Value
		End Set
	End Property
	
	''' <summary>
	''' Returns True and puts nrReciboRetorno of the newest row in the ByRef parameter. Only rows
	''' for this CodEmpresa and NroFilial with Exportado 'S' and indRetificacao 1 are considered,
	''' and "newest" comes from sorting DataGeracao then HoraGeracao descending and taking the first
	''' row. With no matching row it returns False and the parameter is "". On the two early exits
	''' the parameter is left untouched, because it is cleared only after those checks.
	''' </summary>
	Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
		'Cria as variáveis
		Dim sSQL As String
		Dim oDset As ADODB.Recordset
		Dim Retorno As Short
		
		On Error GoTo Erro_Verif_Existencia_Rec_Anterior
		
		sSQL = ""
		
		'Só dispara o método se o objeto estiver ligado à BDConexão
		If mCnx Is Nothing Then
			Retorno = oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Retorno = oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If
		
		'Inicializa o valor da variável de recuperação do campo nrReciboRetorno
		pnrReciboRetorno = ""
		
		'Monta a cláusula SELECT
		sSQL = "SELECT * FROM ESO_S1270_CAD_TRAB_AVUL_NP"
		
		'Monta a cláusula WHERE
		'
		sSQL = sSQL & " WHERE "
		
		'Chave primária do banco de dados
		sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		' Competencia is not filtered here, so a receipt from any period of this company and
		' branch can be returned.
		sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
		sSQL = sSQL & " AND Exportado = $[S]"
		sSQL = sSQL & " AND indRetificacao = %1"
		'
		sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
		
		' When translation fails the method jumps to the exit label without setting its result, so
		' it returns False.
		If oSQL.CR_Traduz(sSQL, False) Then
			'Se não houve erro de tradução
			oDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			'Se houve erro de tradução
			Retorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
			'Erro sugerido pelo assistente
			GoTo Sai_Verif_Existencia_Rec_Anterior
		End If
		
		If Not oDset.EOF Then
			pnrReciboRetorno = "" & oDset.Fields("nrReciboRetorno").Value
			VerifExistenciaRecAnterior = True
		Else
			pnrReciboRetorno = ""
			VerifExistenciaRecAnterior = False
		End If
		
Sai_Verif_Existencia_Rec_Anterior: 
		
		'Destrói os objetos
		oDset = Nothing
		
		Exit Function
		
' Any runtime error, including one from Execute or from reading the field, ends here and the
' function returns False.
Erro_Verif_Existencia_Rec_Anterior: 
		Retorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
		VerifExistenciaRecAnterior = False
		'Resume para sair do método
		Resume Sai_Verif_Existencia_Rec_Anterior
		
	End Function
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Valor As Boolean)
			mTotalSet = Valor
		End Set
	End Property
	
	''' <summary>
	''' Any value other than -1 unlocks the query methods; the value itself is not read by the code
	''' here.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Valor As Short)
			mTipoBanco = Valor
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Valor As Short)
			mOrdemSet = Valor
			
		End Set
	End Property
	
	''' <summary>
	''' Opens mDset on DataGeracao, HoraGeracao, CodEmpresa and Competencia, sorted by nomeSind, and
	''' loads the first row into the properties. While mTotalSet is False it also filters on
	''' NroFilial, cnpjSind, tpInscContr and nrInscContr. A typical caller checks Retorno = 0,
	''' processes the row, then calls LeProximo until Retorno becomes 1.
	''' </summary>
	Public Sub MontaSet()
		'Cria as variáveis
		Dim sSQL As String
		Dim Retorno As Short
		
		On Error GoTo Erro_MontaSet
		
		sSQL = ""
		
		'Só dispara o método se o objeto estiver ligado à BDConexão
		If mCnx Is Nothing Then
			Retorno = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Retorno = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If Not (mDset Is Nothing) Then
			mDset = Nothing
		End If
		
		mDset = New ADODB.Recordset
		
		'Monta a cláusula SELECT
		sSQL = "SELECT * FROM ESO_S1270_CAD_TRAB_AVUL_NP"
		
		'Monta a cláusula WHERE
		'
		sSQL = sSQL & " WHERE "
		
		'Chave primária do banco de dados
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
		
		
		' Example: after BDConexao is set and TotalSet is never cleared, the WHERE clause has only
		' the four header columns, so rows of every branch and every cnpjSind for that generation
		' come back.
		If Not mTotalSet Then
			sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
			sSQL = sSQL & " AND cnpjSind =$[" & mcnpjSind & "]"
			sSQL = sSQL & " AND tpInscContr = %" & CStr(mtpInscContr)
			sSQL = sSQL & " AND nrInscContr =$[" & mnrInscContr & "]"
		End If
		'
		sSQL = sSQL & " ORDER BY nomeSind ASC"
		
		If oSQL.CR_Traduz(sSQL, False) Then
			'Se não houve erro de tradução
			mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			'Se houve erro de tradução
			Retorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
			mRetorno = 2
			'Erro sugerido pelo assistente
			Exit Sub
		End If
		
		' An empty result leaves the properties as they were and reports 1 instead of calling
		' sMoveDados.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		'Se o tipo de retorno for um recordset, guarda os dados de retorno
		sMoveDados()
		'A rotina acima populará o mRetorno com 0 ou 2
		Exit Sub
		
Erro_MontaSet: 
		Retorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Tests whether a row with the current key exists and records the answer in mChaveExiste. It
	''' sets mBuscaChave only when the query completed, which is the precondition Salva checks. Any
	''' failure leaves both mBuscaChave and the result False, so a later Salva stops with error
	''' 1024.
	''' </summary>
	Public Function BuscaChave() As Boolean
		'Cria as variáveis
		Dim sSQL As String
		Dim oDset As ADODB.Recordset
		Dim Retorno As Short
		
		On Error GoTo Erro_BuscaChave
		
		sSQL = ""
		mBuscaChave = False
		BuscaChave = False
		
		'Só dispara o método se o objeto estiver ligado à BDConexão
		If mCnx Is Nothing Then
			Retorno = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Retorno = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		'Monta a cláusula SELECT
		sSQL = "SELECT * FROM ESO_S1270_CAD_TRAB_AVUL_NP"
		
		'Monta a cláusula WHERE
		'
		sSQL = sSQL & " WHERE "
		
		'Chave primária do banco de dados
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
		sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
		
		
		' Salva's UPDATE always filters on all eight key columns, whatever mTotalSet is. With
		' mTotalSet True, a row that differs only in cnpjSind, tpInscContr or nrInscContr still
		' counts as existing here.
		If Not mTotalSet Then
			sSQL = sSQL & " AND cnpjSind =$[" & mcnpjSind & "]"
			sSQL = sSQL & " AND tpInscContr = %" & CStr(mtpInscContr)
			sSQL = sSQL & " AND nrInscContr =$[" & mnrInscContr & "]"
		End If
		
		If oSQL.CR_Traduz(sSQL, False) Then
			'Se não houve erro de tradução
			oDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			'Se houve erro de tradução
			Retorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
			'Erro sugerido pelo assistente
			GoTo Sai_BuscaChave
		End If
		
		
		' Only the presence of a row matters; none of its values are copied into the properties.
		If oDset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
Sai_BuscaChave: 
		
		'Destrói os objetos
		FechaRecordset(oDset)
		oDset = Nothing
		
		Exit Function
		
Erro_BuscaChave: 
		Retorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		'Resume para sair do método
		Resume Sai_BuscaChave
		
	End Function
	
	''' <summary>
	''' pModo 1 asks for an INSERT and any other value for an UPDATE. The request must agree with
	''' the last BuscaChave: insert over an existing key gives error 15, and update of a missing key
	''' gives error 45, each with Retorno 2. Example: BuscaChave returned False, so Salva(1) inserts
	''' while Salva(0) fails with error 45.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		'Cria as variáveis
		Dim sSQL As String
		Dim iModo As Short
		Dim Retorno As Short
		
		On Error GoTo Erro_Salva
		
		sSQL = ""
		
		If Not mBuscaChave Then
			Retorno = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If Not mChaveExiste Then
			If pModo = 1 Then
				iModo = 1
			Else
				Retorno = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				Retorno = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				iModo = 0
			End If
		End If
		
' Erro_Salva resumes at this label when the user picks retry, so the command is rebuilt from the
' current property values and executed again.
Monta_Comando_Salva: 
		If iModo = 1 Then
			sSQL = "INSERT INTO ESO_S1270_CAD_TRAB_AVUL_NP("
			sSQL = sSQL & "DataGeracao,"
			sSQL = sSQL & "HoraGeracao,"
			sSQL = sSQL & "CodEmpresa,"
			sSQL = sSQL & "Competencia,"
			sSQL = sSQL & "NroFilial,"
			sSQL = sSQL & "IndExportacao,"
			sSQL = sSQL & "Exportado,"
			sSQL = sSQL & "Evento,"
			sSQL = sSQL & "versao,"
			sSQL = sSQL & "idEvento,"
			sSQL = sSQL & "indRetificacao,"
			sSQL = sSQL & "nrRecibo,"
			sSQL = sSQL & "indApuracao,"
			sSQL = sSQL & "perApuracao,"
			sSQL = sSQL & "tpAmb,"
			sSQL = sSQL & "procEmi,"
			sSQL = sSQL & "verProc,"
			sSQL = sSQL & "tpInscricao,"
			sSQL = sSQL & "nrInscricao,"
			sSQL = sSQL & "cnpjSind,"
			sSQL = sSQL & "nomeSind,"
			sSQL = sSQL & "fpasSind,"
			sSQL = sSQL & "codTercs,"
			sSQL = sSQL & "tpInscContr,"
			sSQL = sSQL & "nrInscContr,"
			sSQL = sSQL & "vlrRemun,"
			sSQL = sSQL & "vr13,"
			sSQL = sSQL & "vrDescCP,"
			sSQL = sSQL & "nrReciboRetorno)"
			sSQL = sSQL & " VALUES ("
			' An empty date becomes SQL NULL, but only in the INSERT; the UPDATE and other WHERE
			' clauses always concatenate mDataGeracao after "@".
			If Trim(mDataGeracao) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mDataGeracao & ","
			End If
			sSQL = sSQL & "$[" & mHoraGeracao & "],"
			sSQL = sSQL & "$[" & mCodEmpresa & "],"
			sSQL = sSQL & "%" & CStr(mCompetencia) & ","
			sSQL = sSQL & "%" & CStr(mNroFilial) & ","
			sSQL = sSQL & "$[" & mIndExportacao & "],"
			sSQL = sSQL & "$[" & mExportado & "],"
			sSQL = sSQL & "$[" & mEvento & "],"
			sSQL = sSQL & "$[" & mversao & "],"
			sSQL = sSQL & "$[" & midEvento & "],"
			sSQL = sSQL & "%" & CStr(mindRetificacao) & ","
			sSQL = sSQL & "$[" & mnrRecibo & "],"
			sSQL = sSQL & "%" & CStr(mindApuracao) & ","
			sSQL = sSQL & "$[" & mperApuracao & "],"
			sSQL = sSQL & "%" & CStr(mtpAmb) & ","
			sSQL = sSQL & "%" & CStr(mprocEmi) & ","
			sSQL = sSQL & "$[" & mverProc & "],"
			sSQL = sSQL & "%" & CStr(mtpInscricao) & ","
			sSQL = sSQL & "$[" & mnrInscricao & "],"
			sSQL = sSQL & "$[" & mcnpjSind & "],"
			sSQL = sSQL & "$[" & mnomeSind & "],"
			sSQL = sSQL & "%" & CStr(mfpasSind) & ","
			sSQL = sSQL & "$[" & mcodTercs & "],"
			sSQL = sSQL & "%" & CStr(mtpInscContr) & ","
			sSQL = sSQL & "$[" & mnrInscContr & "],"
			sSQL = sSQL & "#" & CStr(mvlrRemun) & ","
			sSQL = sSQL & "#" & CStr(mvr13) & ","
			sSQL = sSQL & "#" & CStr(mvrDescCP) & ","
			sSQL = sSQL & "$[" & mnrReciboRetorno & "])"
			
		Else
			' The UPDATE writes only IndExportacao, Exportado, indRetificacao and nrRecibo;
			' changes to any other property, nrReciboRetorno included, are not saved by this path.
			sSQL = "UPDATE ESO_S1270_CAD_TRAB_AVUL_NP SET "
			sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
			sSQL = sSQL & "Exportado =$[" & mExportado & "],"
			sSQL = sSQL & "indRetificacao = %" & CStr(mindRetificacao) & ","
			sSQL = sSQL & "nrRecibo =$[" & mnrRecibo & "]"
			'Trecho comum em todos os modelos
			sSQL = sSQL & " WHERE "
			'Monta a cláusula WHERE pela chave principal
			sSQL = sSQL & " DataGeracao = @" & mDataGeracao
			sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
			sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
			sSQL = sSQL & " AND cnpjSind =$[" & mcnpjSind & "]"
			sSQL = sSQL & " AND tpInscContr = %" & CStr(mtpInscContr)
			sSQL = sSQL & " AND nrInscContr =$[" & mnrInscContr & "]"
		End If
		
		' Execute here does not check how many rows changed, so an UPDATE matching no row still
		' ends with Retorno 0.
		If oSQL.CR_Traduz(sSQL, False) Then
			'Se não houve erro de tradução
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			'Se houve erro de tradução
			Retorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
			mRetorno = 2
			'Erro sugerido pelo assistente
			Exit Sub
		End If
		
		mRetorno = 0
		
Sai_Salva: 
		
		Exit Sub
		
Erro_Salva: 
		' The value CR_ExibeErros returns decides the path: 4 rebuilds and reruns the command, and
		' this can repeat as long as the error recurs and 4 keeps coming back; anything else gives
		' Retorno 2.
		If CShort(oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)) = 4 Then
			'Resume para montar e executar o comando novamente
			Resume Monta_Comando_Salva
		Else
			'Resume para sair do método
			mRetorno = 2
			Resume Sai_Salva
		End If
	End Sub
	
	''' <summary>
	''' Copies the current row of mDset into the fields, replacing null text with "" and null
	''' numbers with 0, and passes the three money columns through oLib.CR_fFormataValor. It sets
	''' Retorno 0 on success and 1 when there is no current row. It sets 2 if a read or conversion
	''' raises an error, in which case fields copied before the failing column keep their new
	''' values.
	''' </summary>
	Private Sub sMoveDados()
		Dim Retorno As Short
		
		On Error GoTo Erro_sMoveDados
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' A null date becomes "", which Salva's INSERT turns back into NULL.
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
			' With Option Strict Off the field value is converted to the property's type here; a
			' value that does not fit, such as 40000 going into a Short column, raises an overflow
			' handled by Erro_sMoveDados.
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then
			mIndExportacao = ""
		Else
			mIndExportacao = mDset.Fields("IndExportacao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then
			mExportado = ""
		Else
			mExportado = mDset.Fields("Exportado").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then
			mEvento = ""
		Else
			mEvento = mDset.Fields("Evento").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("versao").Value) Then
			mversao = ""
		Else
			mversao = mDset.Fields("versao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then
			midEvento = ""
		Else
			midEvento = mDset.Fields("idEvento").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("indRetificacao").Value) Then
			mindRetificacao = 0
		Else
			mindRetificacao = mDset.Fields("indRetificacao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nrRecibo").Value) Then
			mnrRecibo = ""
		Else
			mnrRecibo = mDset.Fields("nrRecibo").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("indApuracao").Value) Then
			mindApuracao = 0
		Else
			mindApuracao = mDset.Fields("indApuracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("perApuracao").Value) Then
			mperApuracao = ""
		Else
			mperApuracao = mDset.Fields("perApuracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then
			mtpAmb = 0
		Else
			mtpAmb = mDset.Fields("tpAmb").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then
			mprocEmi = 0
		Else
			mprocEmi = mDset.Fields("procEmi").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then
			mverProc = ""
		Else
			mverProc = mDset.Fields("verProc").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("cnpjSind").Value) Then
			mcnpjSind = ""
		Else
			mcnpjSind = mDset.Fields("cnpjSind").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nomeSind").Value) Then
			mnomeSind = ""
		Else
			mnomeSind = mDset.Fields("nomeSind").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("fpasSind").Value) Then
			mfpasSind = 0
		Else
			mfpasSind = mDset.Fields("fpasSind").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("codTercs").Value) Then
			mcodTercs = ""
		Else
			mcodTercs = mDset.Fields("codTercs").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("tpInscContr").Value) Then
			mtpInscContr = 0
		Else
			mtpInscContr = mDset.Fields("tpInscContr").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nrInscContr").Value) Then
			mnrInscContr = ""
		Else
			mnrInscContr = mDset.Fields("nrInscContr").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("vlrRemun").Value) Then
			mvlrRemun = 0
		Else
			mvlrRemun = oLib.CR_fFormataValor(mDset.Fields("vlrRemun").Value)
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("vr13").Value) Then
			mvr13 = 0
		Else
			mvr13 = oLib.CR_fFormataValor(mDset.Fields("vr13").Value)
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("vrDescCP").Value) Then
			mvrDescCP = 0
		Else
			mvrDescCP = oLib.CR_fFormataValor(mDset.Fields("vrDescCP").Value)
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
		End If
		
		' Reached only after all 29 columns were read, so 0 means the properties hold the whole
		' row.
		mRetorno = 0
		Exit Sub
		
Erro_sMoveDados: 
		Retorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes rows matching DataGeracao, HoraGeracao, CodEmpresa, Competencia and NroFilial only,
	''' so every cnpjSind and contractor row under that header can go at once. Rows whose Exportado
	''' is 'S' or 'E' are kept. Retorno is 0 even when nothing was deleted, and a missing connection
	''' surfaces as a runtime error that gives Retorno 2.
	''' </summary>
	Public Sub Exclui()
		'Cria as variáveis
		Dim sSQL As String
		Dim Retorno As Short
		
		On Error GoTo Erro_Exclui
		
		sSQL = ""
		
		
		'Monta a cláusula DELETE
		sSQL = "DELETE FROM ESO_S1270_CAD_TRAB_AVUL_NP"
		'Monta a cláusula WHERE pela chave principal
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
		sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
		'Para colocar alguma restricao adicional, acrescente aqui
		sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		
		If oSQL.CR_Traduz(sSQL, False) Then
			'Se não houve erro de tradução
			mCnx.Execute(oSQL.CR_SQLGerado, , -1)
		Else
			'Se houve erro de tradução
			Retorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2
			'Erro sugerido pelo assistente
			Exit Sub
		End If
		
		mRetorno = 0
		Exit Sub
		
Erro_Exclui: 
		Retorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Moves to the next row of the set opened by MontaSet and loads it through sMoveDados, or
	''' reports 1 at the end or when MontaSet never opened a set.
	''' </summary>
	Public Sub LeProximo()
		
		' Errors raised inside this method are skipped, not shown, so Retorno reflects only the
		' steps that completed.
		On Error Resume Next
		
		'Trecho comum em todos os modelos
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
	
	''' <summary>
	''' Closes the recordset and drops both references; the connection object is only released here,
	''' not closed.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
	
	''' <summary>
	''' mTipoBanco starts at -1 so that BDClasse must be set before any query runs. Text fields
	''' start as "" and numeric fields keep 0, while mDataGeracao stays Nothing until assigned.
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
		mIndExportacao = ""
		mExportado = ""
		mEvento = ""
		mversao = ""
		midEvento = ""
		mnrRecibo = ""
		mperApuracao = ""
		mverProc = ""
		mnrInscricao = ""
		mcnpjSind = ""
		mnomeSind = ""
		mcodTercs = ""
		mnrInscContr = ""
		mnrReciboRetorno = ""
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the same cleanup as Class_Terminate_VB6; a second call repeats it, and its errors are
	''' ignored by that routine's On Error Resume Next.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The disposing flag is not read; the same cleanup runs whichever value is passed.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
