' Reads and writes rows of table ESO_S1035_CARR_PUB through an ADODB connection supplied by the
' caller, and keeps one row's columns in private fields exposed as properties. Callers set
' BDConexao and BDClasse first, because every query method stops with an error while the
' connection is Nothing or the database type is still -1. MontaSet and MontaSetID open a
' recordset, sMoveDados copies the current row into the fields, and LeProximo moves forward
' through it, with Retorno reporting the outcome of the last call. Salva must follow BuscaChave,
' whose result decides between insert and update, while SalvaDireto always inserts and can gather
' statements into batches. Each SQL text is built with $[ ], @ and % markers and passed to
' oSQL.CR_Traduz, and only its CR_SQLGerado output is executed.
Option Strict Off
Option Explicit On

Imports VBLibrary

Friend Class o77ESOS1035CarrPub
	Implements IDisposable
	
	' ---------------------------------------------------------------------------------------------------------
	' eSocial
	' -----------
	' Assunto      : Classe responsável por manipular a tabela de Carreiras Públicas
	'                 via Mensagem ESOS1035 - Evento Tabela
	' Programa     : o77ESOS1035CarrPub
	' Data         : 10/02/2015
	' Observação   : Gerado pelo m__GeraClasseEventoAtual
	' ---------------------------------------------------------------------------------------------------------
	
	'-------------------------------------------------------------
	' Constantes
	'-------------------------------------------------------------
	Private Const ctObj As String = "o77ESOS1035CarrPub"
	
	'-------------------------------------------------------------
	' Variáveis Auxiliares
	'-------------------------------------------------------------
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' Together with mChaveExiste above, this records the last BuscaChave lookup. Salva refuses to
	''' run until mBuscaChave is True, then uses mChaveExiste to choose INSERT or UPDATE. Neither
	''' flag is cleared after Salva, so a later Salva reuses the previous lookup unless BuscaChave
	''' runs again. MontaSetID also sets both flags.
	''' </summary>
	Private mBuscaChave As Boolean = False
	
	'-------------------------------------------------------------
	' Variáveis de Banco de Dados
	'-------------------------------------------------------------
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Shared cursor: MontaSet, MontaSetID and BuscaRegHistorico assign it, sMoveDados reads its
	''' current row, and LeProximo advances it. BuscaRegHistorico closes it and sets it to Nothing
	''' before returning, so a LeProximo call after that only sets Retorno to 1.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	
	'-------------------------------------------------------------
	' Variáveis do Sistema
	'-------------------------------------------------------------
	Private mRetorno As Short ' 0=OK 1=EOF 2=Erro
	''' <summary>
	''' When True, MontaSet leaves codCarreira and Operacao out of its filter and returns every row
	''' of the generation batch. Setting BDConexao forces it to True, so a caller that needs
	''' single-key mode must set TotalSet to False after assigning the connection.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means not set, and every query method checks for it. The values 1 and 2 switch
	''' SalvaDireto into batch mode. Value 1 also wraps each batch in "Begin " and "End;".
	''' </summary>
	Private mTipoBanco As Short = -1
	''' <summary>
	''' Buffer in which SalvaDireto gathers translated INSERT statements for database types 1 and 2,
	''' separated by ";". For type 1 it always starts with "Begin ", and it is emptied after each
	''' flush.
	''' </summary>
	Private SqlDr As String = ""
	''' <summary>
	''' Number of statements currently held in SqlDr. SalvaDireto flushes the buffer when this
	''' reaches 40 and resets it to 0.
	''' </summary>
	Private mControleQuebra As Integer
	
	'-------------------------------------------------------------
	' Variaveis de CAMPO da Tabela
	'-------------------------------------------------------------
	Private mDataGeracao As Object
	''' <summary>
	''' mDataGeracao above, together with HoraGeracao, CodEmpresa, NroFilial, codCarreira and
	''' Operacao, forms the row key. BuscaChave, MontaSet and the UPDATE in Salva filter on these
	''' columns, and the UPDATE never changes them. mDataGeracao is an Object so that it can hold
	''' either a date from the database or "" when sMoveDados finds NULL.
	''' </summary>
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mNroFilial As Short
	Private mcodCarreira As String = ""
	Private mOperacao As String = ""
	Private mIndExportacao As String = ""
	Private mExportado As String = ""
	Private mEvento As String = ""
	Private mversao As String = ""
	Private midEvento As String = ""
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String = ""
	Private mtpInscricao As Short
	Private mnrInscricao As String = ""
	Private mdtIniValidade As String = ""
	Private mdtFimValidade As String = ""
	Private mdscCarreira As String = ""
	Private mleiCarr As String = ""
	''' <summary>
	''' Declared as Object for the same reason as mDataGeracao: sMoveDados stores "" for a NULL
	''' column. The INSERT branches turn a blank value back into NULL, while the UPDATE in Salva
	''' writes NULL for anything that fails the IsDate6 check.
	''' </summary>
	Private mdtLeiCarr As Object
	Private msitCarr As Short
	Private mdtIniNovaValidadeAlt As String = ""
	Private mdtFimNovaValidadeAlt As String = ""
	Private mChaveAlteracao As String = ""
	Private mnroRecibo As String = ""
	
	'-------------------------------------------------------------
	' Variaveis de HISTÓRICO da Tabela
	'-------------------------------------------------------------
	Private HmDataGeracao As Object
	''' <summary>
	''' The Hm fields hold the key and a few columns of the most recent transmitted row found by
	''' BuscaChaveHistorico. BuscaRegHistorico then uses that key to reload the full row into the
	''' main fields.
	''' </summary>
	Private HmHoraGeracao As String = ""
	Private HmCodEmpresa As String = ""
	Private HmNroFilial As Short
	Private HmcodCarreira As String = ""
	Private HmOperacao As String = ""
	Private HmdscCarreira As String = ""
	Private HmleiCarr As String = ""
	Private HmdtLeiCarr As Object
	Private HmsitCarr As Short
	Private HmdedicExcl As String = ""
	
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
	
	Public Property codCarreira() As String
		Get
			codCarreira = mcodCarreira
		End Get
		Set(ByVal Value As String)
			mcodCarreira = Value
		End Set
	End Property
	
	Public Property Operacao() As String
		Get
			Operacao = mOperacao
		End Get
		Set(ByVal Value As String)
			mOperacao = Value
		End Set
	End Property
	
	Public Property IndExportacao() As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(ByVal Value As String)
			mIndExportacao = Value
		End Set
	End Property
	
	Public Property Exportado() As String
		Get
			Exportado = mExportado
		End Get
		Set(ByVal Value As String)
			mExportado = Value
		End Set
	End Property
	
	Public Property Evento() As String
		Get
			Evento = mEvento
		End Get
		Set(ByVal Value As String)
			mEvento = Value
		End Set
	End Property
	
	Public Property versao() As String
		Get
			versao = mversao
		End Get
		Set(ByVal Value As String)
			mversao = Value
		End Set
	End Property
	
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	
	Public Property tpAmb() As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(ByVal Value As Short)
			mtpAmb = Value
		End Set
	End Property
	
	Public Property procEmi() As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(ByVal Value As Short)
			mprocEmi = Value
		End Set
	End Property
	
	Public Property verProc() As String
		Get
			verProc = mverProc
		End Get
		Set(ByVal Value As String)
			mverProc = Value
		End Set
	End Property
	
	Public Property tpInscricao() As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(ByVal Value As Short)
			mtpInscricao = Value
		End Set
	End Property
	
	Public Property nrInscricao() As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(ByVal Value As String)
			mnrInscricao = Value
		End Set
	End Property
	
	Public Property dtIniValidade() As String
		Get
			dtIniValidade = mdtIniValidade
		End Get
		Set(ByVal Value As String)
			mdtIniValidade = Value
		End Set
	End Property
	
	Public Property dtFimValidade() As String
		Get
			dtFimValidade = mdtFimValidade
		End Get
		Set(ByVal Value As String)
			mdtFimValidade = Value
		End Set
	End Property
	
	Public Property dscCarreira() As String
		Get
			dscCarreira = mdscCarreira
		End Get
		Set(ByVal Value As String)
			mdscCarreira = Value
		End Set
	End Property
	
	Public Property leiCarr() As String
		Get
			leiCarr = mleiCarr
		End Get
		Set(ByVal Value As String)
			mleiCarr = Value
		End Set
	End Property
	
	Public Property dtLeiCarr() As Object
		Get
			dtLeiCarr = mdtLeiCarr
		End Get
		Set(ByVal Value As Object)
			mdtLeiCarr = Value
		End Set
	End Property
	
	Public Property sitCarr() As Short
		Get
			sitCarr = msitCarr
		End Get
		Set(ByVal Value As Short)
			msitCarr = Value
		End Set
	End Property
	
	Public Property dtIniNovaValidadeAlt() As String
		Get
			dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
		End Get
		Set(ByVal Value As String)
			mdtIniNovaValidadeAlt = Value
		End Set
	End Property
	
	Public Property dtFimNovaValidadeAlt() As String
		Get
			dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
		End Get
		Set(ByVal Value As String)
			mdtFimNovaValidadeAlt = Value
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
	
	Public Property nroRecibo() As String
		Get
			nroRecibo = mnroRecibo
		End Get
		Set(ByVal Value As String)
			mnroRecibo = Value
		End Set
	End Property
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' Assigning the connection also sets mTotalSet to True, which widens MontaSet's
			' filter. Order matters: set TotalSet to False after this assignment, not before it.
			mCnx = New ADODB.Connection
			mCnx = Value
			mTotalSet = True
		End Set
	End Property
	
	''' <summary>
	''' Callers read this after MontaSet, LeProximo, Salva, SalvaDireto, Exclui or MontaSetID.
	''' BuscaChave, BuscaChaveHistorico and BuscaRegHistorico report through their Boolean return
	''' value instead and leave mRetorno as it was.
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
	
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
			' Type 1 opens the batch buffer with "Begin " so that the first statements SalvaDireto
			' appends fall inside the block. The final flush in SalvaDireto adds "End;".
			If mTipoBanco = 1 Then
				'--- Instrução Oracle para array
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
	''' Opens mDset on the rows of one generation batch, identified by date, time, company and
	''' branch. When mTotalSet is False, the key columns codCarreira and Operacao narrow the result
	''' to one row. If any row is found, it is loaded into the fields and LeProximo continues from
	''' there.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo TrataErro
		
		Dim SQL As String
		Dim i As Short

		SQL = ""
		If mCnx Is Nothing Then
			i = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			i = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' The new Recordset created here is replaced by the one that Execute returns. If
		' translation fails, mDset is left as an empty, unopened recordset rather than a previous
		' result.
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		SQL = "SELECT * FROM ESO_S1035_CARR_PUB"
		SQL = SQL & " WHERE "
		
		SQL = SQL & " DataGeracao = @" & mDataGeracao
		SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND NroFilial = %" & mNroFilial
		
        ' CT 58320 - Testar evento especifico
        If gAbrirSomenteEvento And (midEvento <> "") Then
            SQL = SQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

		If Not mTotalSet Then
			SQL = SQL & " AND codCarreira =$[" & mcodCarreira & "]"
			SQL = SQL & " AND Operacao =$[" & mOperacao & "]"
		End If
		
		With oSQL
			If .CR_Traduz(SQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				i = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' An empty result sets Retorno to 1 and leaves the fields holding the values the caller
		' used as the filter.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
TrataErro: 
		i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Checks whether a row with the full six-column key exists. It returns True or False, and
	''' records the result in mChaveExiste and mBuscaChave for Salva. If the connection or database
	''' type is missing, it exits with both the return value and mBuscaChave False, so Salva will
	''' refuse to run.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo TrataErro
		
		Dim SQL As String
		Dim i As Short
		Dim rsChave As ADODB.Recordset
		
		SQL = ""
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			i = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			i = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		SQL = "SELECT * FROM ESO_S1035_CARR_PUB"
		SQL = SQL & " WHERE "
		SQL = SQL & " DataGeracao = @" & mDataGeracao
		SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND NroFilial = %" & mNroFilial
		
		SQL = SQL & " AND codCarreira =$[" & mcodCarreira & "]"
		SQL = SQL & " AND Operacao =$[" & mOperacao & "]"
		
		With oSQL
			If .CR_Traduz(SQL, False) Then
				rsChave = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				i = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo SaiDaFuncao
			End If
		End With
		
		If rsChave.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
' Shared exit for success, translation failure and runtime errors. rsChave is closed here under
' Resume Next, because it stays Nothing when translation fails.
SaiDaFuncao: 
		On Error Resume Next
		If Not rsChave Is Nothing Then rsChave.Close()
		rsChave = Nothing
		Exit Function
		
TrataErro: 
		i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		
		mBuscaChave = False
		BuscaChave = False
		Resume SaiDaFuncao
	End Function
	
	''' <summary>
	''' Any pModo other than 1 is handled as an update. Example: after BuscaChave has found the key,
	''' Salva(2) sets pModo to 0 and runs the UPDATE, while Salva(1) stops with error 15. When the
	''' key is absent, Salva(1) inserts and Salva(2) stops with error 45.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		'
		'-------------------------------------------------------
		' pModo = 1 - Inclui ou 2 - Altera
		'-------------------------------------------------------
		'
		On Error GoTo TrataErro
		
		Dim SQL As String
		Dim i As Short
		
		SQL = ""
		
		If Not mBuscaChave Then
			i = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If Not mChaveExiste Then
			If pModo = 1 Then
				pModo = 1
			Else
				i = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				i = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				pModo = 0
			End If
		End If
		
' Label used as a retry target. When CR_ExibeErros returns 4 in the handler below, the statement
' is rebuilt from the current field values and executed again.
MontaSQL: 
		If pModo = 1 Then
			SQL = "INSERT INTO ESO_S1035_CARR_PUB("
			SQL = SQL & "DataGeracao,"
			SQL = SQL & "HoraGeracao,"
			SQL = SQL & "CodEmpresa,"
			SQL = SQL & "NroFilial,"
			SQL = SQL & "codCarreira,"
			SQL = SQL & "Operacao,"
			SQL = SQL & "IndExportacao,"
			SQL = SQL & "Exportado,"
			SQL = SQL & "Evento,"
			SQL = SQL & "versao,"
			SQL = SQL & "idEvento,"
			SQL = SQL & "tpAmb,"
			SQL = SQL & "procEmi,"
			SQL = SQL & "verProc,"
			SQL = SQL & "tpInscricao,"
			SQL = SQL & "nrInscricao,"
			SQL = SQL & "dtIniValidade,"
			SQL = SQL & "dtFimValidade,"
			SQL = SQL & "dscCarreira,"
			SQL = SQL & "leiCarr,"
			SQL = SQL & "dtLeiCarr,"
			SQL = SQL & "sitCarr,"
			SQL = SQL & "dtIniNovaValidadeAlt,"
			SQL = SQL & "dtFimNovaValidadeAlt,"
			SQL = SQL & "ChaveAlteracao,"
			SQL = SQL & "nroRecibo)"
			SQL = SQL & " VALUES ("
			
			' A blank generation date is written as NULL rather than as an @-marked value.
			If Trim(mDataGeracao) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & "@" & mDataGeracao & ","
			End If
			
			SQL = SQL & "$[" & mHoraGeracao & "],"
			SQL = SQL & "$[" & mCodEmpresa & "],"
			SQL = SQL & "%" & mNroFilial & ","
			SQL = SQL & "$[" & mcodCarreira & "],"
			SQL = SQL & "$[" & mOperacao & "],"
			SQL = SQL & "$[" & mIndExportacao & "],"
			SQL = SQL & "$[" & mExportado & "],"
			SQL = SQL & "$[" & mEvento & "],"
			SQL = SQL & "$[" & mversao & "],"
			SQL = SQL & "$[" & midEvento & "],"
			SQL = SQL & "%" & mtpAmb & ","
			SQL = SQL & "%" & mprocEmi & ","
			SQL = SQL & "$[" & mverProc & "],"
			SQL = SQL & "%" & mtpInscricao & ","
			SQL = SQL & "$[" & mnrInscricao & "],"
			SQL = SQL & "$[" & mdtIniValidade & "],"
			SQL = SQL & "$[" & mdtFimValidade & "],"
			SQL = SQL & "$[" & mdscCarreira & "],"
			SQL = SQL & "$[" & mleiCarr & "],"
			
			If Trim(mdtLeiCarr) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & "@" & mdtLeiCarr & ","
			End If
			
			SQL = SQL & "%" & msitCarr & ","
			SQL = SQL & "$[" & mdtIniNovaValidadeAlt & "],"
			SQL = SQL & "$[" & mdtFimNovaValidadeAlt & "],"
			SQL = SQL & "$[" & mChaveAlteracao & "],"
			SQL = SQL & "$[" & mnroRecibo & "])"
			
		Else
			' The UPDATE rewrites every non-key column from the current fields, so each property
			' must be loaded, for example through MontaSet, before a partial change. Otherwise the
			' unset fields overwrite the row with "" or 0.
			SQL = "UPDATE ESO_S1035_CARR_PUB SET "
			SQL = SQL & "IndExportacao =$[" & mIndExportacao & "],"
			SQL = SQL & "Exportado =$[" & mExportado & "],"
			SQL = SQL & "Evento =$[" & mEvento & "],"
			SQL = SQL & "versao =$[" & mversao & "],"
			SQL = SQL & "idEvento =$[" & midEvento & "],"
			SQL = SQL & "tpAmb = %" & mtpAmb & ","
			SQL = SQL & "procEmi = %" & mprocEmi & ","
			SQL = SQL & "verProc =$[" & mverProc & "],"
			SQL = SQL & "tpInscricao = %" & mtpInscricao & ","
			SQL = SQL & "nrInscricao =$[" & mnrInscricao & "],"
			SQL = SQL & "dtIniValidade =$[" & mdtIniValidade & "],"
			SQL = SQL & "dtFimValidade =$[" & mdtFimValidade & "],"
			SQL = SQL & "dscCarreira =$[" & mdscCarreira & "],"
			SQL = SQL & "leiCarr =$[" & mleiCarr & "],"
			
			' Unlike the INSERT branch, which only tests for blank, this tests with IsDate6. Any
			' value that is not a date, not only "", is stored as NULL.
			If Not VB6Methods.IsDate6(mdtLeiCarr) Then
				SQL = SQL & "dtLeiCarr = NULL,"
			Else
				SQL = SQL & "dtLeiCarr = @" & mdtLeiCarr & ","
			End If
			
			SQL = SQL & "sitCarr = %" & msitCarr & ","
			SQL = SQL & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
			SQL = SQL & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
			SQL = SQL & "ChaveAlteracao =$[" & mChaveAlteracao & "],"
			SQL = SQL & "nroRecibo =$[" & mnroRecibo & "]"
			
			SQL = SQL & " WHERE "
			SQL = SQL & " DataGeracao = @" & mDataGeracao
			SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			SQL = SQL & " AND NroFilial = %" & mNroFilial
			SQL = SQL & " AND codCarreira =$[" & mcodCarreira & "]"
			SQL = SQL & " AND Operacao =$[" & mOperacao & "]"
		End If
		
		With oSQL
			If .CR_Traduz(SQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				i = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
SaiDaFuncao: 
		
		Exit Sub
TrataErro: 
		' A return value of 4 from the error display restarts at MontaSQL. Any other value sets
		' Retorno to 2 and leaves the method.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume MontaSQL
		End If
		mRetorno = 2
		Resume SaiDaFuncao
	End Sub
	
	''' <summary>
	''' Copies every column of the current mDset row into the matching field. NULL becomes "" for
	''' String and Object fields and 0 for Short fields. If mDset is Nothing or at EOF, it only sets
	''' Retorno to 1 and leaves the previous field values in place.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo TrataErro
		
		Dim i As Short
		
		'-------------------------------------------------------
		' Move Campos
		'-------------------------------------------------------
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		
		'-------------------------------------------------------
		' Move Campos
		'-------------------------------------------------------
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

        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("codCarreira").Value) Then
            mcodCarreira = ""
        Else
            mcodCarreira = mDset.Fields("codCarreira").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Operacao").Value) Then
            mOperacao = ""
        Else
            mOperacao = mDset.Fields("Operacao").Value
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

        If VB6VariantMethods.IsNull6(mDset.Fields("dtIniValidade").Value) Then
            mdtIniValidade = ""
        Else
            mdtIniValidade = mDset.Fields("dtIniValidade").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtFimValidade").Value) Then
            mdtFimValidade = ""
        Else
            mdtFimValidade = mDset.Fields("dtFimValidade").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dscCarreira").Value) Then
            mdscCarreira = ""
        Else
            mdscCarreira = mDset.Fields("dscCarreira").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("leiCarr").Value) Then
            mleiCarr = ""
        Else
            mleiCarr = mDset.Fields("leiCarr").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtLeiCarr").Value) Then
            mdtLeiCarr = ""
        Else
            mdtLeiCarr = mDset.Fields("dtLeiCarr").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("sitCarr").Value) Then
            msitCarr = 0
        Else
            msitCarr = mDset.Fields("sitCarr").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtIniNovaValidadeAlt").Value) Then
            mdtIniNovaValidadeAlt = ""
        Else
            mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtFimNovaValidadeAlt").Value) Then
            mdtFimNovaValidadeAlt = ""
        Else
            mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nroRecibo").Value) Then
            mnroRecibo = ""
        Else
            mnroRecibo = mDset.Fields("nroRecibo").Value
        End If

		mRetorno = 0
		
		Exit Sub
TrataErro: 
		i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Deletes by generation date, time and company, and keeps any row whose Exportado is S or E.
	''' Operacao is never part of the filter. Example: with NroFilial 0, every deletable row of that
	''' batch and company is removed, whatever its branch or career. With NroFilial 3, only the rows
	''' for branch 3 and the current codCarreira are removed.
	''' </summary>
	Public Sub Exclui()
		
		On Error GoTo TrataErro
		
		Dim SQL As String
		Dim i As Short
		
		SQL = "DELETE FROM ESO_S1035_CARR_PUB"
		SQL = SQL & " WHERE "
		SQL = SQL & " DataGeracao = @" & mDataGeracao
		SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		' Se foi transmitido não pode ser Excluído, pois tem o recibo do eSocial
		SQL = SQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		
		If mNroFilial <> 0 Then
			SQL = SQL & " AND NroFilial = %" & mNroFilial
			SQL = SQL & " AND codCarreira =$[" & mcodCarreira & "]"
		End If
		
		With oSQL
			If .CR_Traduz(SQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				i = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
TrataErro: 
		i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Errors are ignored here. A failure inside sMoveDados still reports through its own handler
	''' and sets Retorno to 2.
	''' </summary>
	Public Sub LeProximo()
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
		
		Call sMoveDados()
		
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	''' <summary>
	''' Reached through Dispose. It passes mDset to FechaRecordset and drops the connection
	''' reference without calling Close on it, because the connection belongs to the caller.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		
		FechaRecordset(mDset)
		mDset = Nothing
		
		mCnx = Nothing
		
	End Sub
	
	''' <summary>
	''' Inserts without looking up the key: any pModo other than 9 becomes 1. Mode 9 flushes
	''' whatever is still buffered. For database types 1 and 2, statements are only queued in SqlDr
	''' and reach the database every 40 calls or at mode 9, so a caller must finish with
	''' SalvaDireto(9) or the last partial batch is never executed.
	''' </summary>
	Public Sub SalvaDireto(ByVal pModo As Short)
		'
		'-------------------------------------------------------
		' pModo = 1 - Inclui ou 2 - Altera ou 9 - Final da Importação
		'-------------------------------------------------------
		'
		On Error GoTo TrataErro
		
		Dim SQL As String
		Dim i As Short
		
		SQL = ""
		
		' Snapshot of the buffer and counter taken before this record is added. The flush restores
		' them before Execute, so that a failed batch followed by a retry through MontaSQL appends
		' this record once, not twice.
		Dim SqlAnterior As String = SqlDr
		Dim QuebraAnterior As Integer = mControleQuebra
		Dim SqlBloco As String
		If pModo = 9 Then
			If mTipoBanco = 1 Or mTipoBanco = 2 Then
				' A type 1 buffer that holds only "Begin " has nothing to send, so no empty block
				' is executed. For type 2 an empty buffer is skipped in the same way.
				If (Trim(SqlDr) <> "") And (UCase(Trim(SqlDr)) <> "BEGIN") Then
					If mTipoBanco = 1 Then
						SqlDr = SqlDr & "End;"
					End If
					mCnx.Execute(SqlDr, , -1)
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
		
		' Every call that reaches this point is treated as an insert, whatever mode the caller
		' passed.
		pModo = 1
		
MontaSQL: 
		If pModo = 1 Then
			SQL = "INSERT INTO ESO_S1035_CARR_PUB("
			SQL = SQL & "DataGeracao,"
			SQL = SQL & "HoraGeracao,"
			SQL = SQL & "CodEmpresa,"
			SQL = SQL & "NroFilial,"
			SQL = SQL & "codCarreira,"
			SQL = SQL & "Operacao,"
			SQL = SQL & "IndExportacao,"
			SQL = SQL & "Exportado,"
			SQL = SQL & "Evento,"
			SQL = SQL & "versao,"
			SQL = SQL & "idEvento,"
			SQL = SQL & "tpAmb,"
			SQL = SQL & "procEmi,"
			SQL = SQL & "verProc,"
			SQL = SQL & "tpInscricao,"
			SQL = SQL & "nrInscricao,"
			SQL = SQL & "dtIniValidade,"
			SQL = SQL & "dtFimValidade,"
			SQL = SQL & "dscCarreira,"
			SQL = SQL & "leiCarr,"
			SQL = SQL & "dtLeiCarr,"
			SQL = SQL & "sitCarr,"
			SQL = SQL & "dtIniNovaValidadeAlt,"
			SQL = SQL & "dtFimNovaValidadeAlt,"
			SQL = SQL & "ChaveAlteracao,"
			SQL = SQL & "nroRecibo)"
			SQL = SQL & " VALUES ("
			
			If Trim(mDataGeracao) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & "@" & mDataGeracao & ","
			End If
			
			SQL = SQL & "$[" & mHoraGeracao & "],"
			SQL = SQL & "$[" & mCodEmpresa & "],"
			SQL = SQL & "%" & mNroFilial & ","
			SQL = SQL & "$[" & mcodCarreira & "],"
			SQL = SQL & "$[" & mOperacao & "],"
			SQL = SQL & "$[" & mIndExportacao & "],"
			SQL = SQL & "$[" & mExportado & "],"
			SQL = SQL & "$[" & mEvento & "],"
			SQL = SQL & "$[" & mversao & "],"
			SQL = SQL & "$[" & midEvento & "],"
			SQL = SQL & "%" & mtpAmb & ","
			SQL = SQL & "%" & mprocEmi & ","
			SQL = SQL & "$[" & mverProc & "],"
			SQL = SQL & "%" & mtpInscricao & ","
			SQL = SQL & "$[" & mnrInscricao & "],"
			SQL = SQL & "$[" & mdtIniValidade & "],"
			SQL = SQL & "$[" & mdtFimValidade & "],"
			SQL = SQL & "$[" & mdscCarreira & "],"
			SQL = SQL & "$[" & mleiCarr & "],"
			
			If Trim(mdtLeiCarr) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & "@" & mdtLeiCarr & ","
			End If
			
			SQL = SQL & "%" & msitCarr & ","
			SQL = SQL & "$[" & mdtIniNovaValidadeAlt & "],"
			SQL = SQL & "$[" & mdtFimNovaValidadeAlt & "],"
			SQL = SQL & "$[" & mChaveAlteracao & "],"
			SQL = SQL & "$[" & mnroRecibo & "])"
		End If
		
		' Database types other than 1 and 2 execute each INSERT at once and report success
		' immediately.
		If (mTipoBanco <> 1) And (mTipoBanco <> 2) Then
			With oSQL
				If .CR_Traduz(SQL, False) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					i = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				End If
			End With
			
			mRetorno = 0
			
			Exit Sub
		Else
			With oSQL
				If .CR_Traduz(SQL, False) Then
					SqlDr = SqlDr & .CR_SQLGerado
				Else
					i = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				End If
			End With
			
			mControleQuebra = mControleQuebra + 1
			
			' Example: the 40th buffered call raises the counter from 39 to 40. That call does not
			' return here, so the batch is closed with ";" and, for type 1, "End;", then sent as
			' one Execute. Calls 1 to 39 only append ";" and return.
			If (mControleQuebra < 40) Then
				SqlDr = SqlDr & ";"
				mRetorno = 0
				Exit Sub
			End If
			
			SqlDr = SqlDr & ";"
			
			If mTipoBanco = 1 Then
				SqlDr = SqlDr & "End;"
			End If
			
			SqlBloco = SqlDr
			' The buffer and counter are rolled back before Execute. If Execute raises an error,
			' the handler leaves SqlDr as it was before this record, and a retry rebuilds the same
			' batch.
			SqlDr = SqlAnterior
			mControleQuebra = QuebraAnterior
			mCnx.Execute(SqlBloco, , -1)
			
			SqlDr = ""
			
			If mTipoBanco = 1 Then
				SqlDr = "Begin "
			End If
			
			mControleQuebra = 0
			
			mRetorno = 0
		End If
		
SaiDaFuncao: 
		
		Exit Sub
TrataErro: 
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume MontaSQL
		End If
		mRetorno = 2
		Resume SaiDaFuncao
	End Sub
	
	
	
	''' <summary>
	''' Finds the newest row for this company, branch and career with Operacao I, Exportado S, a
	''' receipt number and the current transmission environment taken from gTipoAmbAtualeSocial. The
	''' result is sorted by generation date and time, descending. Only the first row is read into
	''' the Hm fields, and the function returns True only when such a row exists.
	''' </summary>
	Public Function BuscaChaveHistorico() As Boolean
		
		Dim SQL As String
		Dim i As Short
		Dim rsHistorico As ADODB.Recordset
		On Error GoTo TrataErro
		SQL = ""
		If mCnx Is Nothing Then
			i = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChaveHistorico", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			i = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChaveHistorico", 1)
			Exit Function
		End If
		
		SQL = "SELECT * FROM ESO_S1035_CARR_PUB"
		SQL = SQL & " WHERE "
		
		
		SQL = SQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND NroFilial = %" & mNroFilial
		SQL = SQL & " AND codCarreira =$[" & mcodCarreira & "]"
		SQL = SQL & " AND Operacao = $[I]"
		SQL = SQL & " AND Exportado = $[S]"
        SQL = SQL & " AND tpAmb = %" & gTipoAmbAtualeSocial      '--- Ambiente de Transmissao do eSocial
		SQL = SQL & " AND nroRecibo Is not Null"
		' The extra nroRecibo comparison is added only when the database type is not 1. For type 1
		' only the Is not Null test filters the receipt.
		If mTipoBanco <> 1 Then
			SQL = SQL & " AND nroRecibo <> $[@@] "
		End If
		
		
		'Order By coloquei aqui para deixar apenas uma chamada do oSQL.CR_Traduz(SQL)
		'e evitar erro na linha EOF abaixo
		SQL = SQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
		
		
		With oSQL
			If .CR_Traduz(SQL, False) Then
				rsHistorico = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				i = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChaveHistorico", 0)
				GoTo SaiDaFuncao
			End If
		End With
		
		' Only the key Hm fields are cleared before the search. HmleiCarr, HmdtLeiCarr and
		' HmsitCarr keep the values of an earlier call when no row is found.
		HmDataGeracao = ""
		HmHoraGeracao = ""
		HmCodEmpresa = ""
		HmNroFilial = 0
		HmcodCarreira = ""
		HmOperacao = ""
		
		If Not rsHistorico.EOF Then
			
			If VB6VariantMethods.IsNull6(rsHistorico.Fields("DataGeracao").Value) Then
				HmDataGeracao = ""
			Else
				HmDataGeracao = rsHistorico.Fields("DataGeracao").Value
			End If

            If VB6VariantMethods.IsNull6(rsHistorico.Fields("HoraGeracao").Value) Then
                HmHoraGeracao = ""
            Else
                HmHoraGeracao = rsHistorico.Fields("HoraGeracao").Value
            End If

            If VB6VariantMethods.IsNull6(rsHistorico.Fields("CodEmpresa").Value) Then
                HmCodEmpresa = ""
            Else
                HmCodEmpresa = rsHistorico.Fields("CodEmpresa").Value
            End If

            If VB6VariantMethods.IsNull6(rsHistorico.Fields("NroFilial").Value) Then
                HmNroFilial = 0
            Else
                HmNroFilial = rsHistorico.Fields("NroFilial").Value
            End If

            If VB6VariantMethods.IsNull6(rsHistorico.Fields("codCarreira").Value) Then
                HmcodCarreira = ""
            Else
                HmcodCarreira = rsHistorico.Fields("codCarreira").Value
            End If

            If VB6VariantMethods.IsNull6(rsHistorico.Fields("Operacao").Value) Then
                HmOperacao = ""
            Else
                HmOperacao = rsHistorico.Fields("Operacao").Value
            End If

            If VB6VariantMethods.IsNull6(rsHistorico.Fields("dtLeiCarr").Value) Then
                HmdtLeiCarr = ""
            Else
                HmdtLeiCarr = rsHistorico.Fields("dtLeiCarr").Value
            End If

            If VB6VariantMethods.IsNull6(rsHistorico.Fields("leiCarr").Value) Then
                HmleiCarr = ""
            Else
                HmleiCarr = rsHistorico.Fields("leiCarr").Value
            End If

            If VB6VariantMethods.IsNull6(rsHistorico.Fields("sitCarr").Value) Then
                HmsitCarr = 0
            Else
                HmsitCarr = rsHistorico.Fields("sitCarr").Value
            End If
            BuscaChaveHistorico = True
        End If

SaiDaFuncao: 
        On Error Resume Next
        If Not rsHistorico Is Nothing Then rsHistorico.Close()
        rsHistorico = Nothing
        Exit Function
TrataErro: 
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChaveHistorico", 0)
        Resume SaiDaFuncao
        Resume
    End Function

    ''' <summary>
    ''' Depends on BuscaChaveHistorico having filled the Hm key. It reloads that exact row into the
    ''' main fields through sMoveDados, which overwrites whatever the caller had set, and returns
    ''' True when the row is found. mDset is closed and released on exit, so this cannot be followed
    ''' by LeProximo.
    ''' </summary>
    Public Function BuscaRegHistorico() As Boolean

        Dim SQL As String
        Dim i As Short
        On Error GoTo TrataErro
        SQL = ""
        If mCnx Is Nothing Then
            i = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            i = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If

        SQL = "SELECT * FROM ESO_S1035_CARR_PUB"
        SQL = SQL & " WHERE "

        SQL = SQL & " DataGeracao = @" & HmDataGeracao
        SQL = SQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
        SQL = SQL & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
        SQL = SQL & " AND NroFilial = %" & HmNroFilial
        SQL = SQL & " AND CodCarreira = $[" & HmcodCarreira & "]"
        SQL = SQL & " AND Operacao =$[" & HmOperacao & "]"

        With oSQL
            If .CR_Traduz(SQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                i = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaRegHistorico", 0)
                GoTo SaiDaFuncao
            End If
        End With

        If Not mDset.EOF Then
            sMoveDados()
            BuscaRegHistorico = True
        Else
            '--- Não encontrou nada
        End If

SaiDaFuncao: 
        On Error Resume Next
        If Not mDset Is Nothing Then mDset.Close()
        mDset = Nothing
        Exit Function
TrataErro: 
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaRegHistorico", 0)
        Resume SaiDaFuncao
    End Function


	''' <summary>
	''' Opens mDset on every row sharing the current idEvento. If none is found, Retorno becomes 1
	''' and mChaveExiste becomes True. If rows are found, mChaveExiste is False and mBuscaChave is
	''' True, the first row is loaded, and LeProximo continues through the rest. With those flags
	''' set, a following Salva(1) takes the insert path.
	''' </summary>
	Public Sub MontaSetID()
        '-------------------------------------------------------------------------------------------
        ' CT 58320 - Novo método
        ' que trará todos os registros de um evento específico baseado no ID do Evento
        ' isso irá gerar verdadeiro se encontrar algum evento ID, que será usado no FrmEventosGerados
        '-------------------------------------------------------------------------------------------

        On Error GoTo TrataErro


        Dim SQL As String
        Dim i As Short

        SQL = ""
        If mCnx Is Nothing Then
            i = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            i = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset

        SQL = "SELECT * FROM ESO_S1035_CARR_PUB"
        SQL = SQL & " WHERE Idevento =$[" & midEvento & "]"
        SQL = SQL & " Order By Idevento ASC"

        With oSQL
            If .CR_Traduz(SQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                i = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        If mDset.EOF Then
            mChaveExiste = True
            mRetorno = 1
            Exit Sub
        Else
            mChaveExiste = False
            mBuscaChave = True
            Call sMoveDados()
        End If

        Exit Sub

TrataErro:

        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)


        mRetorno = 2
        Exit Sub
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Dispose(True) and the overload below both end in Class_Terminate_VB6, whatever the disposing
    ''' argument. GC.SuppressFinalize is called after the cleanup.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
