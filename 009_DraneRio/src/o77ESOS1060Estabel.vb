' Reads and writes rows of the ESO_S1060_TAB_ESTABELECIMENTO table through an ADODB connection,
' keeping each column in a private field exposed as a property. A row is identified by
' DataGeracao, HoraGeracao, CodEmpresa, NroFilial, IdentEstabelecimento and idChvEstabelecimento.
' A caller assigns BDConexao and BDClasse and fills the key properties, then either calls MontaSet
' followed by LeProximo to load rows into the fields, or calls BuscaChave followed by Salva to
' insert or update, or calls Exclui to delete. Each statement is built as marked-up text and
' passed to oSQL.CR_Traduz, and only its CR_SQLGerado output is executed. Retorno reports 0 for
' success, 1 for no row and 2 for failure.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
''' <summary>
''' Implements IDisposable so that Dispose can close the open set and drop the connection reference.
''' </summary>
Friend Class o77ESOS1060Estabel
    Implements IDisposable
	
	Private Const ctObj As String = "o77ESOS1060Estabel"
	
	''' <summary>
	''' True when the last completed BuscaChave found a row with the current key; Salva uses it to
	''' choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' Becomes True only when BuscaChave runs to completion, and Salva refuses to run while it is
	''' False. Changing key properties afterwards does not reset it.
	''' </summary>
	Private mBuscaChave As Boolean
	
	Private mCnx As Connection
	''' <summary>
	''' Set opened by MontaSet and walked by LeProximo; sMoveDados copies its current row into the
	''' fields.
	''' </summary>
	Private mDset As Recordset
	''' <summary>
	''' Outcome of the last MontaSet, LeProximo, Salva or Exclui: 0 success, 1 no row or end of set,
	''' 2 error. BuscaChave does not change it.
	''' </summary>
	Private mRetorno As Short
	
	''' <summary>
	''' When True, MontaSet filters only by the four header columns and returns every establishment
	''' under that header in sorted order. When False, it also filters by IdentEstabelecimento and
	''' idChvEstabelecimento.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	
	''' <summary>
	''' Starts at -1 in the constructor. MontaSet and BuscaChave stop with error 1020 while it is
	''' still -1, so BDClasse must be assigned before either is called.
	''' </summary>
	Private mTipoBanco As Short
	
	''' <summary>
	''' The date fields are Object so they can hold either a date or an empty string. sMoveDados
	''' stores "" for a null column, and Salva turns such a value back into NULL.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mIdentEstabelecimento As String
	Private midChvEstabelecimento As String
	Private mOperacao As String
	Private mIndExportacao As String
	Private mExportado As String
	Private mEvento As String
	Private mversao As String
	Private midEvento As String
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mindSegmento As Short
	Private mverProc As String
	Private mtpInscricao As Short
	Private mnrInscricao As String
	Private mdtIniValidade As Object
	Private mdtFimValidade As Object
	Private mtpInscEstab As String
	Private mnrInscEstab As String
	Private mCodGPS As Short
	Private mDenominacaoGPS As String
	Private mfpas As String
	Private mcodTerceiros As String
	Private mcnaePreponderante As String
	Private maliqRat As Short
	Private maliqRatAjustada As Double
	Private mdtIniNovaValidadeAlt As Object
	Private mdtFimNovaValidadeAlt As Object
	Private mChaveAlteracao As String
	Private mfap As Double
	Private mindSubstPatronalObra As String
	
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
	
	Public Property IdentEstabelecimento() As String
		Get
			IdentEstabelecimento = mIdentEstabelecimento
		End Get
		Set(ByVal Value As String)
			mIdentEstabelecimento = Value
		End Set
	End Property
	
	Public Property idChvEstabelecimento() As String
		Get
			idChvEstabelecimento = midChvEstabelecimento
		End Get
		Set(ByVal Value As String)
			midChvEstabelecimento = Value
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
	
	Public Property indSegmento() As Short
		Get
			indSegmento = mindSegmento
		End Get
		Set(ByVal Value As Short)
			mindSegmento = Value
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
	
	Public Property dtIniValidade() As Object
		Get
			dtIniValidade = mdtIniValidade
		End Get
		Set(ByVal Value As Object)
			mdtIniValidade = Value
		End Set
	End Property
	
	Public Property dtFimValidade() As Object
		Get
			dtFimValidade = mdtFimValidade
		End Get
		Set(ByVal Value As Object)
			mdtFimValidade = Value
		End Set
	End Property
	
	Public Property tpInscEstab() As String
		Get
			tpInscEstab = mtpInscEstab
		End Get
		Set(ByVal Value As String)
			mtpInscEstab = Value
		End Set
	End Property
	
	Public Property nrInscEstab() As String
		Get
			nrInscEstab = mnrInscEstab
		End Get
		Set(ByVal Value As String)
			mnrInscEstab = Value
		End Set
	End Property
	
	Public Property codGPS() As Short
		Get
			codGPS = mCodGPS
		End Get
		Set(ByVal Value As Short)
			mCodGPS = Value
		End Set
	End Property
	
	Public Property DenominacaoGPS() As String
		Get
			DenominacaoGPS = mDenominacaoGPS
		End Get
		Set(ByVal Value As String)
			mDenominacaoGPS = Value
		End Set
	End Property
	
	Public Property fpas() As String
		Get
			fpas = mfpas
		End Get
		Set(ByVal Value As String)
			mfpas = Value
		End Set
	End Property
	
	Public Property codTerceiros() As String
		Get
			codTerceiros = mcodTerceiros
		End Get
		Set(ByVal Value As String)
			mcodTerceiros = Value
		End Set
	End Property
	
	Public Property cnaePreponderante() As String
		Get
			cnaePreponderante = mcnaePreponderante
		End Get
		Set(ByVal Value As String)
			mcnaePreponderante = Value
		End Set
	End Property
	
	Public Property indSubstPatronalObra() As String
		Get
			indSubstPatronalObra = mindSubstPatronalObra
		End Get
		Set(ByVal Value As String)
			mindSubstPatronalObra = Value
		End Set
	End Property
	
	Public Property aliqRat() As Short
		Get
			aliqRat = maliqRat
		End Get
		Set(ByVal Value As Short)
			maliqRat = Value
		End Set
	End Property
	
	Public Property aliqRatAjustada() As Double
		Get
			aliqRatAjustada = maliqRatAjustada
		End Get
		Set(ByVal Value As Double)
			maliqRatAjustada = Value
		End Set
	End Property
	
	Public Property fap() As Double
		Get
			fap = mfap
		End Get
		Set(ByVal Value As Double)
			mfap = Value
		End Set
	End Property
	
	Public Property dtIniNovaValidadeAlt() As Object
		Get
			dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
		End Get
		Set(ByVal Value As Object)
			mdtIniNovaValidadeAlt = Value
		End Set
	End Property
	
	Public Property dtFimNovaValidadeAlt() As Object
		Get
			dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
		End Get
		Set(ByVal Value As Object)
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
	
	''' <summary>
	''' Assigning a connection also sets mTotalSet to True, so a later MontaSet lists the whole
	''' header unless TotalSet is set to False after this property.
	''' </summary>
	Public Property BDConexao() As Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As Connection)
			mCnx = New Connection
			mCnx = Value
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
	''' Stored in mTipoBanco; any value other than -1 lets MontaSet and BuscaChave proceed.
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
	
	''' <summary>
	''' Opens a set for the current header, and also for the current key unless mTotalSet is set,
	''' then loads its first row into the fields through sMoveDados; LeProximo supplies the rest.
	''' Retorno is 1 when nothing matches. It is 2 for a missing connection, an unset BDClasse, a
	''' translation failure or a run-time error.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo Erro_MontaSet
		
		Dim sSql As String
		
		sSql = ""
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' The set from any earlier call is closed and released before the new query replaces it.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New Recordset
		
		sSql = "SELECT * FROM ESO_S1060_TAB_ESTABELECIMENTO"
		
		sSql = sSql & " WHERE "
		
		' Values carry markers: @ before dates, $[ ] around strings, % before Short values and #
		' before Double values in Salva. oSQL.CR_Traduz receives the marked text, and only its
		' CR_SQLGerado result reaches the connection.
		sSql = sSql & " DataGeracao = @" & mDataGeracao
		
		sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		' NroFilial goes through CStr, so a filial of 0 still takes part in this filter, unlike in
		' Exclui.
		sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
		
		' Example: TotalSet is left True after BDConexao and NroFilial is 3. The query then
		' returns every row of that DataGeracao, HoraGeracao, CodEmpresa and filial 3, sorted by
		' IdentEstabelecimento and then by idChvEstabelecimento.
		If Not mTotalSet Then
			
			sSql = sSql & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
			
			sSql = sSql & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
			
		Else 
			sSql = sSql & " Order By IdentEstabelecimento, idChvEstabelecimento ASC"
		End If 
		
		' On a failed translation, the message and the generated SQL are shown together and
		' nothing is executed.
		If Not oSQL.CR_Traduz(sSql, False) Then
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If 
		' The result replaces mDset and stays open so that LeProximo can continue from it.
		mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		
		' An empty result leaves the fields holding their previous values and sets Retorno to 1.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If 
		
		Call sMoveDados()
		
		Exit Sub
		
Erro_MontaSet: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		
		mRetorno = 2
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Checks whether a row with the full six-column key exists, without touching the fields or
	''' mDset. The answer is returned and also kept in mChaveExiste for Salva. It returns False both
	''' when no row matches and on any failure, so mBuscaChave is what tells a completed lookup
	''' apart from a failed one.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		On Error GoTo Erro_BuscaChave
		
		Dim sSql As String
		Dim mDsetBusca As Recordset
		
		sSql = ""
		
		' Cleared first, so that an early exit or an error leaves Salva blocked until a lookup
		' completes.
		mBuscaChave = False
		
		BuscaChave = False
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		sSql = "SELECT * FROM ESO_S1060_TAB_ESTABELECIMENTO"
		
		sSql = sSql & " WHERE "
		
		sSql = sSql & " DataGeracao = @" & mDataGeracao
		
		sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
		
		sSql = sSql & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
		
		sSql = sSql & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
		
		
		If Not oSQL.CR_Traduz(sSql, False) Then
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
			' Jumps past the assignment of mBuscaChave, so a translation failure also leaves Salva
			' blocked.
			GoTo Erro_BuscaChave_Resume
		End If 
		mDsetBusca = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		
		If mDsetBusca.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else 
			mChaveExiste = True
			BuscaChave = True
		End If 
		
		' Only the EOF state of the lookup is needed, so its set is closed at once.
		If mDsetBusca.State <> ObjectStateEnum.adStateClosed Then mDsetBusca.Close()
		
		mBuscaChave = True
		
Erro_BuscaChave_Resume: 
		mDsetBusca = Nothing
		
		Exit Function
		
Erro_BuscaChave: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		
		mBuscaChave = False
		BuscaChave = False
		' Resume clears the error state and continues at the shared exit that releases the lookup
		' set.
		Resume Erro_BuscaChave_Resume
	End Function
	
	''' <summary>
	''' Writes the fields to the table, choosing INSERT or UPDATE from pModo checked against the
	''' last BuscaChave result. A pModo of 1 means insert and requires that the key was not found;
	''' any other value means update and requires that it was found. Example: if BuscaChave returned
	''' True, Salva(1) shows error 15 and sets Retorno to 2, while Salva(0) updates the row. If
	''' BuscaChave returned False, Salva(0) shows error 45.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		On Error GoTo Erro_Salva
		
		Dim sSql As String
		Dim vModo As Short
		
		sSql = ""
		
		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mChaveExiste Then
			If pModo <> 1 Then
				vModo = 0
			Else 
				Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If 
		Else 
			If pModo = 1 Then
				vModo = 1
			Else 
				Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If 
		End If 
		
' Retry point: when CR_ExibeErros in the handler returns 4, the statement is rebuilt from the
' current fields and executed again with the same vModo.
Salva_Grava: 
		If vModo = 1 Then
			sSql = "INSERT INTO ESO_S1060_TAB_ESTABELECIMENTO("
			
			sSql = sSql & "DataGeracao,"
			
			sSql = sSql & "HoraGeracao,"
			
			sSql = sSql & "CodEmpresa,"
			
			sSql = sSql & "NroFilial,"
			
			sSql = sSql & "IdentEstabelecimento,"
			
			sSql = sSql & "idChvEstabelecimento,"
			
			sSql = sSql & "Operacao,"
			
			sSql = sSql & "IndExportacao,"
			
			sSql = sSql & "Exportado,"
			
			sSql = sSql & "Evento,"
			
			sSql = sSql & "versao,"
			
			sSql = sSql & "idEvento,"
			
			sSql = sSql & "tpAmb,"
			
			sSql = sSql & "procEmi,"
			
			sSql = sSql & "indSegmento,"
			
			sSql = sSql & "verProc,"
			
			sSql = sSql & "tpInscricao,"
			
			sSql = sSql & "nrInscricao,"
			
			sSql = sSql & "dtIniValidade,"
			
			sSql = sSql & "dtFimValidade,"
			
			sSql = sSql & "tpInscEstab,"
			
			sSql = sSql & "nrInscEstab,"
			
			sSql = sSql & "CodGPS,"
			
			sSql = sSql & "DenominacaoGPS,"
			
			sSql = sSql & "fpas,"
			
			sSql = sSql & "codTerceiros,"
			
			sSql = sSql & "cnaePreponderante,"
			
			sSql = sSql & "aliqRat,"
			
			sSql = sSql & "fap,"
			
			sSql = sSql & "aliqRatAjustada,"
			
			sSql = sSql & "indSubstPatronalObra,"
			
			sSql = sSql & "dtIniNovaValidadeAlt,"
			
			sSql = sSql & "dtFimNovaValidadeAlt,"
			
			sSql = sSql & "ChaveAlteracao)"
			
			sSql = sSql & " VALUES ("
			
			' A blank date is inserted as NULL. This matches sMoveDados, which stores "" for a
			' null date column, so a row that is read and then inserted again keeps its nulls.
			If Trim(mDataGeracao) = "" Then
				sSql = sSql & "NULL,"
			Else 
				sSql = sSql & "@" & mDataGeracao & ","
			End If 
			
			sSql = sSql & "$[" & mHoraGeracao & "],"
			
			sSql = sSql & "$[" & mCodEmpresa & "],"
			
			sSql = sSql & "%" & CStr(mNroFilial) & ","
			
			sSql = sSql & "$[" & mIdentEstabelecimento & "],"
			
			sSql = sSql & "$[" & midChvEstabelecimento & "],"
			
			sSql = sSql & "$[" & mOperacao & "],"
			
			sSql = sSql & "$[" & mIndExportacao & "],"
			
			sSql = sSql & "$[" & mExportado & "],"
			
			sSql = sSql & "$[" & mEvento & "],"
			
			sSql = sSql & "$[" & mversao & "],"
			
			sSql = sSql & "$[" & midEvento & "],"
			
			sSql = sSql & "%" & CStr(mtpAmb) & ","
			
			sSql = sSql & "%" & CStr(mprocEmi) & ","
			
			sSql = sSql & "%" & CStr(mindSegmento) & ","
			
			sSql = sSql & "$[" & mverProc & "],"
			
			sSql = sSql & "%" & CStr(mtpInscricao) & ","
			
			sSql = sSql & "$[" & mnrInscricao & "],"
			
			If Trim(mdtIniValidade) = "" Then
				sSql = sSql & "NULL,"
			Else 
				sSql = sSql & "@" & mdtIniValidade & ","
			End If 
			
			If Trim(mdtFimValidade) = "" Then
				sSql = sSql & "NULL,"
			Else 
				sSql = sSql & "@" & mdtFimValidade & ","
			End If 
			
			sSql = sSql & "$[" & mtpInscEstab & "],"
			
			sSql = sSql & "$[" & mnrInscEstab & "],"
			
			sSql = sSql & "%" & CStr(mCodGPS) & ","
			
			sSql = sSql & "$[" & mDenominacaoGPS & "],"
			
			sSql = sSql & "$[" & mfpas & "],"
			
			sSql = sSql & "$[" & mcodTerceiros & "],"
			
			sSql = sSql & "$[" & mcnaePreponderante & "],"
			
			sSql = sSql & "%" & CStr(maliqRat) & ","
			
			' fap and aliqRatAjustada are Double and take the # marker; aliqRat is Short and takes
			' %.
			sSql = sSql & "#" & CStr(mfap) & ","
			
			sSql = sSql & "#" & CStr(maliqRatAjustada) & ","
			
			sSql = sSql & "$[" & mindSubstPatronalObra & "],"
			
			If Trim(mdtIniNovaValidadeAlt) = "" Then
				sSql = sSql & "NULL,"
			Else 
				sSql = sSql & "@" & mdtIniNovaValidadeAlt & ","
			End If 
			
			If Trim(mdtFimNovaValidadeAlt) = "" Then
				sSql = sSql & "NULL,"
			Else 
				sSql = sSql & "@" & mdtFimNovaValidadeAlt & ","
			End If 
			
			sSql = sSql & "$[" & mChaveAlteracao & "])"
			
		Else 
			' The UPDATE sets every non-key column. The six key columns appear only in the WHERE
			' clause, so an update cannot change a row's key.
			sSql = "UPDATE ESO_S1060_TAB_ESTABELECIMENTO SET "
			
			
			sSql = sSql & "Operacao =$[" & mOperacao & "],"
			
			sSql = sSql & "IndExportacao =$[" & mIndExportacao & "],"
			
			sSql = sSql & "Exportado =$[" & mExportado & "],"
			
			sSql = sSql & "Evento =$[" & mEvento & "],"
			
			sSql = sSql & "versao =$[" & mversao & "],"
			
			sSql = sSql & "idEvento =$[" & midEvento & "],"
			
			sSql = sSql & "tpAmb = %" & CStr(mtpAmb) & ","
			
			sSql = sSql & "procEmi = %" & CStr(mprocEmi) & ","
			
			sSql = sSql & "indSegmento = %" & CStr(mindSegmento) & ","
			
			sSql = sSql & "verProc =$[" & mverProc & "],"
			
			sSql = sSql & "tpInscricao = %" & CStr(mtpInscricao) & ","
			
			sSql = sSql & "nrInscricao =$[" & mnrInscricao & "],"
			
			' The update branch tests IsDate6 instead of checking for an empty string, so any
			' value IsDate6 rejects, including "", is written as NULL.
			If Not IsDate6(mdtIniValidade) Then
				sSql = sSql & "dtIniValidade = NULL,"
			Else 
				sSql = sSql & "dtIniValidade = @" & mdtIniValidade & ","
			End If 
			
			If Not IsDate6(mdtFimValidade) Then
				sSql = sSql & "dtFimValidade = NULL,"
			Else 
				sSql = sSql & "dtFimValidade = @" & mdtFimValidade & ","
			End If 
			
			sSql = sSql & "tpInscEstab =$[" & mtpInscEstab & "],"
			
			sSql = sSql & "nrInscEstab =$[" & mnrInscEstab & "],"
			
			sSql = sSql & "CodGPS = %" & CStr(mCodGPS) & ","
			
			sSql = sSql & "DenominacaoGPS =$[" & mDenominacaoGPS & "],"
			
			sSql = sSql & "fpas =$[" & mfpas & "],"
			
			sSql = sSql & "codTerceiros =$[" & mcodTerceiros & "],"
			
			sSql = sSql & "cnaePreponderante =$[" & mcnaePreponderante & "],"
			
			sSql = sSql & "aliqRat = %" & CStr(maliqRat) & ","
			
			sSql = sSql & "fap = #" & CStr(mfap) & ","
			
			sSql = sSql & "aliqRatAjustada = #" & CStr(maliqRatAjustada) & ","
			
			sSql = sSql & "indSubstPatronalObra =$[" & mindSubstPatronalObra & "],"
			
			If Not IsDate6(mdtIniNovaValidadeAlt) Then
				sSql = sSql & "dtIniNovaValidadeAlt = NULL,"
			Else 
				sSql = sSql & "dtIniNovaValidadeAlt = @" & mdtIniNovaValidadeAlt & ","
			End If 
			
			If Not IsDate6(mdtFimNovaValidadeAlt) Then
				sSql = sSql & "dtFimNovaValidadeAlt = NULL,"
			Else 
				sSql = sSql & "dtFimNovaValidadeAlt = @" & mdtFimNovaValidadeAlt & ","
			End If 
			
			sSql = sSql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			
			sSql = sSql & " WHERE "
			
			sSql = sSql & " DataGeracao = @" & mDataGeracao
			
			sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			
			sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			
			sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
			
			sSql = sSql & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
			
			sSql = sSql & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
			
		End If 
		
		
		If Not oSQL.CR_Traduz(sSql, False) Then
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If 
		' Retorno becomes 0 only after Execute returns without raising an error.
		mCnx.Execute(oSQL.CR_SQLGerado)
		mRetorno = 0
		
Erro_Salva_Resume: 
		Exit Sub
		
Erro_Salva: 
		' Any other answer from CR_ExibeErros ends the call with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume Salva_Grava
		End If 
		
		mRetorno = 2
		Resume Erro_Salva_Resume
	End Sub
	
	''' <summary>
	''' Copies the current row of mDset into the fields, replacing a null column with "" for strings
	''' and dates or 0 for numbers, then sets Retorno to 0. MontaSet and LeProximo call it after
	''' checking EOF themselves. A column missing from the set raises an error partway through,
	''' which leaves the earlier fields updated and sets Retorno to 2.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo Erro_MoveDados
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		If IsNull6(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else 
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If 
		
		If IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else 
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If 
		If IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else 
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If 
		If IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else 
			' Non-null numeric columns are converted to Short on assignment. A value outside
			' -32768 to 32767 raises an overflow that lands in Erro_MoveDados.
			mNroFilial = mDset.Fields("NroFilial").Value
		End If 
		
		If IsNull6(mDset.Fields("IdentEstabelecimento").Value) Then
			mIdentEstabelecimento = ""
		Else 
			mIdentEstabelecimento = mDset.Fields("IdentEstabelecimento").Value
		End If 
		If IsNull6(mDset.Fields("idChvEstabelecimento").Value) Then
			midChvEstabelecimento = ""
		Else 
			midChvEstabelecimento = mDset.Fields("idChvEstabelecimento").Value
		End If 
		If IsNull6(mDset.Fields("Operacao").Value) Then
			mOperacao = ""
		Else 
			mOperacao = mDset.Fields("Operacao").Value
		End If 
		If IsNull6(mDset.Fields("IndExportacao").Value) Then
			mIndExportacao = ""
		Else 
			mIndExportacao = mDset.Fields("IndExportacao").Value
		End If 
		If IsNull6(mDset.Fields("Exportado").Value) Then
			mExportado = ""
		Else 
			mExportado = mDset.Fields("Exportado").Value
		End If 
		If IsNull6(mDset.Fields("Evento").Value) Then
			mEvento = ""
		Else 
			mEvento = mDset.Fields("Evento").Value
		End If 
		If IsNull6(mDset.Fields("versao").Value) Then
			mversao = ""
		Else 
			mversao = mDset.Fields("versao").Value
		End If 
		If IsNull6(mDset.Fields("idEvento").Value) Then
			midEvento = ""
		Else 
			midEvento = mDset.Fields("idEvento").Value
		End If 
		If IsNull6(mDset.Fields("tpAmb").Value) Then
			mtpAmb = 0
		Else 
			mtpAmb = mDset.Fields("tpAmb").Value
		End If 
		If IsNull6(mDset.Fields("procEmi").Value) Then
			mprocEmi = 0
		Else 
			mprocEmi = mDset.Fields("procEmi").Value
		End If 
		If IsNull6(mDset.Fields("indSegmento").Value) Then
			mindSegmento = 0
		Else 
			mindSegmento = mDset.Fields("indSegmento").Value
		End If 
		If IsNull6(mDset.Fields("verProc").Value) Then
			mverProc = ""
		Else 
			mverProc = mDset.Fields("verProc").Value
		End If 
		If IsNull6(mDset.Fields("tpInscricao").Value) Then
			mtpInscricao = 0
		Else 
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If 
		If IsNull6(mDset.Fields("nrInscricao").Value) Then
			mnrInscricao = ""
		Else 
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If 
		If IsNull6(mDset.Fields("dtIniValidade").Value) Then
			mdtIniValidade = ""
		Else 
			mdtIniValidade = mDset.Fields("dtIniValidade").Value
		End If 
		If IsNull6(mDset.Fields("dtFimValidade").Value) Then
			mdtFimValidade = ""
		Else 
			mdtFimValidade = mDset.Fields("dtFimValidade").Value
		End If 
		If IsNull6(mDset.Fields("tpInscEstab").Value) Then
			mtpInscEstab = ""
		Else 
			mtpInscEstab = mDset.Fields("tpInscEstab").Value
		End If 
		If IsNull6(mDset.Fields("nrInscEstab").Value) Then
			mnrInscEstab = ""
		Else 
			mnrInscEstab = mDset.Fields("nrInscEstab").Value
		End If 
		If IsNull6(mDset.Fields("codGPS").Value) Then
			mCodGPS = 0
		Else 
			mCodGPS = mDset.Fields("codGPS").Value
		End If 
		If IsNull6(mDset.Fields("DenominacaoGPS").Value) Then
			mDenominacaoGPS = ""
		Else 
			mDenominacaoGPS = mDset.Fields("DenominacaoGPS").Value
		End If 
		If IsNull6(mDset.Fields("fpas").Value) Then
			mfpas = ""
		Else 
			mfpas = mDset.Fields("fpas").Value
		End If 
		If IsNull6(mDset.Fields("codTerceiros").Value) Then
			mcodTerceiros = ""
		Else 
			mcodTerceiros = mDset.Fields("codTerceiros").Value
		End If 
		If IsNull6(mDset.Fields("cnaePreponderante").Value) Then
			mcnaePreponderante = ""
		Else 
			mcnaePreponderante = mDset.Fields("cnaePreponderante").Value
		End If 
		If IsNull6(mDset.Fields("aliqRat").Value) Then
			maliqRat = 0
		Else 
			maliqRat = mDset.Fields("aliqRat").Value
		End If 
		If IsNull6(mDset.Fields("fap").Value) Then
			mfap = 0
		Else 
			' fap and aliqRatAjustada pass through oLib.CR_fFormataValor before being stored in
			' their Double fields, while the other columns are assigned directly.
			mfap = oLib.CR_fFormataValor(mDset.Fields("fap").Value)
		End If 
		If IsNull6(mDset.Fields("indSubstPatronalObra").Value) Then
			mindSubstPatronalObra = ""
		Else 
			mindSubstPatronalObra = mDset.Fields("indSubstPatronalObra").Value
		End If 
		If IsNull6(mDset.Fields("aliqRatAjustada").Value) Then
			maliqRatAjustada = 0
		Else 
			maliqRatAjustada = oLib.CR_fFormataValor(mDset.Fields("aliqRatAjustada").Value)
		End If 
		If IsNull6(mDset.Fields("dtIniNovaValidadeAlt").Value) Then
			mdtIniNovaValidadeAlt = ""
		Else 
			mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
		End If 
		If IsNull6(mDset.Fields("dtFimNovaValidadeAlt").Value) Then
			mdtFimNovaValidadeAlt = ""
		Else 
			mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
		End If 
		If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else 
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If 
		
		
		mRetorno = 0
		
		Exit Sub
		
Erro_MoveDados: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		
		mRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Deletes rows of the current header that have not been exported, meaning Exportado is null or
	''' is neither S nor E. With NroFilial 0, the filial and key filters are left out. Example: a
	''' header with three unexported rows and one exported row loses the three unexported ones. With
	''' any other NroFilial, only the row with the full key is removed. It does not depend on
	''' BuscaChave.
	''' </summary>
	Public Sub Exclui()
		
		On Error GoTo Erro_Exclui
		
		Dim sSql As String
		
		sSql = "DELETE FROM ESO_S1060_TAB_ESTABELECIMENTO"
		
		sSql = sSql & " WHERE "
		
		sSql = sSql & " DataGeracao = @" & mDataGeracao
		
		sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		' Rows whose Exportado is S or E are never deleted by this method, whatever the key.
		sSql = sSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		
		If mNroFilial <> 0 Then
			
			sSql = sSql & " AND NroFilial = %" & CStr(mNroFilial)
			
			sSql = sSql & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
			
			sSql = sSql & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
			
		End If 
		
		If Not oSQL.CR_Traduz(sSql, False) Then
			Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If 
		mCnx.Execute(oSQL.CR_SQLGerado)
		mRetorno = 0
		
		Exit Sub
		
Erro_Exclui: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Advances mDset by one row and loads it through sMoveDados. Retorno 1 means no set was opened
	''' or the end was reached, which is the stop condition for a loop that starts with MontaSet. On
	''' Error Resume Next covers this method's own steps, while sMoveDados still reports its errors
	''' as Retorno 2.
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
	
	
	''' <summary>
	''' Closes the set, then drops the references to it and to the connection. It is reached only
	''' through Dispose.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
		
		
	End Sub
	
	''' <summary>
	''' Starts with no connection, no set, mTipoBanco at -1 and every String field empty, so
	''' BDConexao and BDClasse must be assigned before any query runs.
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
		mIdentEstabelecimento = ""
		midChvEstabelecimento = ""
		mOperacao = ""
		mIndExportacao = ""
		mExportado = ""
		mEvento = ""
		mversao = ""
		midEvento = ""
		mverProc = ""
		mnrInscricao = ""
		mtpInscEstab = ""
		mnrInscEstab = ""
		mDenominacaoGPS = ""
		mfpas = ""
		mcodTerceiros = ""
		mcnaePreponderante = ""
		mChaveAlteracao = ""
		mindSubstPatronalObra = ""
		Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs Class_Terminate_VB6 through Dispose(True) and suppresses finalization. Afterwards the
    ''' connection reference is gone, so MontaSet and BuscaChave stop with error 1002.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not consulted; both paths run the same cleanup.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
