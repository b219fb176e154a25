' Maps one row of table ESO_S1299_FECHAMENTO_EVENTO to public properties backed by private fields.
' The row is identified by DataGeracao, HoraGeracao, CodEmpresa, Competencia and NroFilial. A
' caller assigns BDConexao and BDClasse and sets the key properties. It then calls MontaSet to
' load matching rows, copied in by sMoveDados, and LeProximo to step through them, or calls
' BuscaChave and then Salva to insert or update, or calls Exclui to delete. Each statement is
' written as text with @, $[ ] and % markers around values, and oSQL.CR_Traduz turns it into the
' SQL that is run. Results are reported through Retorno, and errors are shown through
' CR77Lib.oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Friend Class o77EsoS1299FechEvent
	Implements System.IDisposable
	
	Const ctObj As String = "o77EsoS1299FechEvent"
	
	''' <summary>
	''' Set by BuscaChave: True when a row with the current key was found. Salva reads it to choose
	''' between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' True only after BuscaChave has run its query to the end. Salva refuses to do anything while
	''' this is False, so BuscaChave must be called first.
	''' </summary>
	Private mBuscaChave As Boolean = False
	''' <summary>
	''' Connection handed in through BDConexao. MontaSet and BuscaChave stop with error 1002 while
	''' it is Nothing.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet and walked by LeProximo. Its current row is what sMoveDados
	''' copies into the fields.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Outcome of the last operation: 0 when it succeeded, 1 when no row was found or the end was
	''' reached, 2 on any error.
	''' </summary>
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means no database class has been set yet. MontaSet and BuscaChave stop with error 1020
	''' until BDClasse assigns another value.
	''' </summary>
	Private mTipoBanco As Short = -1
	
	''' <summary>
	''' Typed Object so it can hold either the value read from the recordset or "" when that column
	''' is null. Together with the next four fields it forms the key used in every WHERE clause of
	''' this class.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mNroFilial As Short
	Private mIndExportacao As String = ""
	Private mExportado As String = ""
	Private mEvento As String = ""
	Private mversao As String = ""
	Private midEvento As String = ""
	Private mindRetificacao As Short
	Private mnrRecibo As String = ""
	Private mindApuracao As Short
	Private mperApuracao As String = ""
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String = ""
	Private mtpInscricao As Short
	Private mnrInscricao As String = ""
	Private mnmResp As String = ""
	Private mcpfResp As String = ""
	Private mtelefone As String = ""
	Private memail As String = ""
	Private mevtRemun As String = ""
	Private mevtPgtos As String = ""
	Private mevtAqProd As String = ""
	Private mevtComProd As String = ""
	Private mevtContratAvNP As String = ""
	Private mevtInfoComplPer As String = ""
	Private mcompSemMovto As String = ""
	Private mmovFinancSocios As String = ""
	Private mnrReciboRetorno As String = ""
	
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
	
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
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
	
	Public Property indRetificacao() As Short
		Get
			indRetificacao = mindRetificacao
		End Get
		Set(ByVal Value As Short)
			mindRetificacao = Value
		End Set
	End Property
	
	Public Property nrRecibo() As String
		Get
			nrRecibo = mnrRecibo
		End Get
		Set(ByVal Value As String)
			mnrRecibo = Value
		End Set
	End Property
	
	Public Property indApuracao() As Short
		Get
			indApuracao = mindApuracao
		End Get
		Set(ByVal Value As Short)
			mindApuracao = Value
		End Set
	End Property
	
	Public Property perApuracao() As String
		Get
			perApuracao = mperApuracao
		End Get
		Set(ByVal Value As String)
			mperApuracao = Value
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
	
	Public Property nmResp() As String
		Get
			nmResp = mnmResp
		End Get
		Set(ByVal Value As String)
			mnmResp = Value
		End Set
	End Property
	
	Public Property cpfResp() As String
		Get
			cpfResp = mcpfResp
		End Get
		Set(ByVal Value As String)
			mcpfResp = Value
		End Set
	End Property
	
	Public Property telefone() As String
		Get
			telefone = mtelefone
		End Get
		Set(ByVal Value As String)
			mtelefone = Value
		End Set
	End Property
	
	Public Property email() As String
		Get
			email = memail
		End Get
		Set(ByVal Value As String)
			memail = Value
		End Set
	End Property
	
	Public Property evtRemun() As String
		Get
			evtRemun = mevtRemun
		End Get
		Set(ByVal Value As String)
			mevtRemun = Value
		End Set
	End Property
	
	Public Property evtPgtos() As String
		Get
			evtPgtos = mevtPgtos
		End Get
		Set(ByVal Value As String)
			mevtPgtos = Value
		End Set
	End Property
	
	Public Property evtAqProd() As String
		Get
			evtAqProd = mevtAqProd
		End Get
		Set(ByVal Value As String)
			mevtAqProd = Value
		End Set
	End Property
	
	Public Property evtComProd() As String
		Get
			evtComProd = mevtComProd
		End Get
		Set(ByVal Value As String)
			mevtComProd = Value
		End Set
	End Property
	
	Public Property evtContratAvNP() As String
		Get
			evtContratAvNP = mevtContratAvNP
		End Get
		Set(ByVal Value As String)
			mevtContratAvNP = Value
		End Set
	End Property
	
	Public Property evtInfoComplPer() As String
		Get
			evtInfoComplPer = mevtInfoComplPer
		End Get
		Set(ByVal Value As String)
			mevtInfoComplPer = Value
		End Set
	End Property
	
	Public Property compSemMovto() As String
		Get
			compSemMovto = mcompSemMovto
		End Get
		Set(ByVal Value As String)
			mcompSemMovto = Value
		End Set
	End Property
	
	Public Property movFinancSocios() As String
		Get
			movFinancSocios = mmovFinancSocios
		End Get
		Set(ByVal Value As String)
			mmovFinancSocios = Value
		End Set
	End Property
	
	Public Property nrReciboRetorno() As String
		Get
			nrReciboRetorno = mnrReciboRetorno
		End Get
		Set(ByVal Value As String)
			mnrReciboRetorno = Value
		End Set
	End Property
	
	''' <summary>
	''' The setter keeps the caller's own connection object and also sets mTotalSet. This class only
	''' drops the reference when disposed and never closes the connection.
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
	
	''' <summary>
	''' Read after MontaSet, LeProximo, Salva or Exclui to learn the outcome: 0, 1 or 2, as
	''' described for mRetorno.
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
	
	''' <summary>
	''' Any value other than -1 lets MontaSet and BuscaChave pass their database-class check.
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
	''' Opens mDset on every row matching the five key fields and copies the first row into the
	''' properties. Retorno is 0 when a row was loaded, 1 when none matched and 2 on a missing
	''' connection, missing database class, translation failure or runtime error.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo oMontaSet_Error
		Dim d As String
		Dim u As Short
		
		d = ""
		
		If mCnx Is Nothing Then
			u = CR77Lib.oErr.CR_ExibeErros(1002, "", ERROR_Renamed.CR_EXCLAMACAO, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			u = CR77Lib.oErr.CR_ExibeErros(1020, "", ERROR_Renamed.CR_EXCLAMACAO, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' The previous recordset is passed to FechaRecordset and released before a new one is
		' created, so calling MontaSet again starts from a fresh query.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		' Values are concatenated straight into the text. The @, $[ ] and % markers are left for
		' CR_Traduz to turn into database-specific SQL.
		d = "SELECT * FROM ESO_S1299_FECHAMENTO_EVENTO"

        d = d & " WHERE "
        d = d & " DataGeracao = @" & mDataGeracao
        d = d & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        d = d & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        d = d & " AND Competencia = %" & mCompetencia
        d = d & " AND NroFilial = %" & mNroFilial

        ' A global flag further narrows the query to one idEvento. It is cleared straight away, so
        ' it affects only this call. For example, with the flag True and midEvento holding a
        ' value, one extra AND clause is added and the next MontaSet runs without it. When
        ' midEvento is empty, the flag is left unchanged.
        If CR77LibWS_eSocial.gAbrirSomenteEvento And midEvento <> "" Then
            d = d & " AND Idevento =$[" & midEvento & "]"
            CR77LibWS_eSocial.gAbrirSomenteEvento = False
        End If

        With oSQL
            ' CR_Traduz returns False when the text cannot be translated. The message from oSQL
            ' and the generated text are then shown together under code 1019.
            If .CR_Traduz(d, False) Then
                mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
            Else
                u = CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & Chr(13) & Chr(10) & oSQL.CR_SQLGerado, ERROR_Renamed.CR_EXCLAMACAO, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
		
		' No matching row leaves every property at the value the caller set, including the key,
		' and reports 1.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' sMoveDados overwrites all fields with the first row and sets Retorno to 0, or to 2 if a
		' column cannot be read.
		Call sMoveDados()
		
		Exit Sub
		
' Any runtime error in the steps above ends here: it is shown and reported as 2.
oMontaSet_Error: 
        u = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, ERROR_Renamed.CR_EXCLAMACAO, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Runs the same key query as MontaSet, without the idEvento filter, only to learn whether the
	''' row exists. It uses a local recordset, so mDset and its current row are left untouched. It
	''' returns True when the row exists. mChaveExiste and mBuscaChave are set for Salva to use.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		On Error GoTo oBuscaChave_Error
		
		Dim d As String
		Dim rst As ADODB.Recordset
		Dim u As Short
		
		d = ""
		' Both are reset first, so any early exit leaves Salva blocked until a lookup succeeds.
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
            u = CR77Lib.oErr.CR_ExibeErros(1002, "", ERROR_Renamed.CR_EXCLAMACAO, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
            u = CR77Lib.oErr.CR_ExibeErros(1020, "", ERROR_Renamed.CR_EXCLAMACAO, "Método: BuscaChave", 1)
			Exit Function
		End If

        d = "SELECT * FROM ESO_S1299_FECHAMENTO_EVENTO"
        d = d & " WHERE "
        d = d & " DataGeracao = @" & mDataGeracao
        d = d & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        d = d & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        d = d & " AND Competencia = %" & mCompetencia
        d = d & " AND NroFilial = %" & mNroFilial

        With oSQL
            If .CR_Traduz(d, False) Then
                rst = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
            Else
                u = CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & Chr(13) & Chr(10) & oSQL.CR_SQLGerado, ERROR_Renamed.CR_EXCLAMACAO, "Método: BuscaChave", 0)
                ' On a translation failure it jumps to the cleanup label, so the function returns
                ' False with mBuscaChave still False.
                GoTo oBuscaChave_Exit
            End If
        End With
		
		If rst.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' Reached only when the query actually ran, whether or not a row was found.
		mBuscaChave = True
		
' Shared exit for the normal, translation-failure and error paths, so the local recordset is
' always handed to FechaRecordset and released.
oBuscaChave_Exit: 
		
		FechaRecordset(rst)
		rst = Nothing
        Exit Function
		
oBuscaChave_Error: 
        u = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, ERROR_Renamed.CR_EXCLAMACAO, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
        ' Resume, rather than falling through, clears the error state and still runs the cleanup
        ' at oBuscaChave_Exit.
        Resume oBuscaChave_Exit

    End Function
	
	''' <summary>
	''' Writes the current property values using the result of the last BuscaChave. pModo 1 asks for
	''' an insert and any other value asks for an update. With no existing row and pModo 1 it
	''' inserts. With no row and another pModo it fails with error 45. With an existing row and
	''' pModo 1 it fails with error 15. With an existing row and another pModo it updates. Retorno
	''' becomes 0 on success and 2 otherwise.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		On Error GoTo oSalva_Error
		
		Dim d As String
		Dim u As Short
		
		d = ""
		
		' Without a prior BuscaChave, mChaveExiste has no meaning, so the call is refused with
		' error 1024.
		If mBuscaChave = False Then
            u = CR77Lib.oErr.CR_ExibeErros(1024, "", ERROR_Renamed.CR_EXCLAMACAO, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' 1 selects the INSERT text below and 0 selects the UPDATE text. The value survives a
		' retry through oSalva_Monta.
		Dim pModo4 As Short
		If mChaveExiste = False Then
			If pModo = 1 Then
				pModo4 = 1
			Else
                u = CR77Lib.oErr.CR_ExibeErros(45, "", ERROR_Renamed.CR_EXCLAMACAO, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
                u = CR77Lib.oErr.CR_ExibeErros(15, "", ERROR_Renamed.CR_EXCLAMACAO, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				pModo4 = 0
			End If
		End If
		
' Target of the retry in the error handler. The statement is rebuilt from the current field values
' and executed again.
oSalva_Monta: 
		If pModo4 = 1 Then
			
			d = "INSERT INTO ESO_S1299_FECHAMENTO_EVENTO("
		
            d = d & "DataGeracao,"
            d = d & "HoraGeracao,"
            d = d & "CodEmpresa,"
            d = d & "Competencia,"
            d = d & "NroFilial,"
            d = d & "IndExportacao,"
            d = d & "Exportado,"
            d = d & "Evento,"
            d = d & "versao,"
            d = d & "idEvento,"
            d = d & "indRetificacao,"
            d = d & "nrRecibo,"
            d = d & "indApuracao,"
            d = d & "perApuracao,"
            d = d & "tpAmb,"
            d = d & "procEmi,"
            d = d & "verProc,"
            d = d & "tpInscricao,"
            d = d & "nrInscricao,"
            d = d & "nmResp,"
            d = d & "cpfResp,"
            d = d & "telefone,"
            d = d & "email,"
            d = d & "evtRemun,"
            d = d & "evtPgtos,"
            d = d & "evtAqProd,"
            d = d & "evtComProd,"
            d = d & "evtContratAvNP,"
            d = d & "evtInfoComplPer,"
            d = d & "compSemMovto,"
            d = d & "movFinancSocios,"
            d = d & "nrReciboRetorno)"
            d = d & " VALUES ("
            ' DataGeracao holds "" after sMoveDados reads a null column. In that case the row is
            ' inserted with a NULL date instead of an empty @ marker.
            If Trim(mDataGeracao) = "" Then
                d = d & "NULL,"
            Else
                d = d & "@" & mDataGeracao & ","
            End If

            d = d & "$[" & mHoraGeracao & "],"
            d = d & "$[" & mCodEmpresa & "],"
            d = d & "%" & mCompetencia & ","
            d = d & "%" & mNroFilial & ","
            d = d & "$[" & mIndExportacao & "],"
            d = d & "$[" & mExportado & "],"
            d = d & "$[" & mEvento & "],"
            d = d & "$[" & mversao & "],"
            d = d & "$[" & midEvento & "],"
            d = d & "%" & mindRetificacao & ","
            d = d & "$[" & mnrRecibo & "],"
            d = d & "%" & mindApuracao & ","
            d = d & "$[" & mperApuracao & "],"
            d = d & "%" & mtpAmb & ","
            d = d & "%" & mprocEmi & ","
            d = d & "$[" & mverProc & "],"
            d = d & "%" & mtpInscricao & ","
            d = d & "$[" & mnrInscricao & "],"
            d = d & "$[" & mnmResp & "],"
            d = d & "$[" & mcpfResp & "],"
            d = d & "$[" & mtelefone & "],"
            d = d & "$[" & memail & "],"
            d = d & "$[" & mevtRemun & "],"
            d = d & "$[" & mevtPgtos & "],"
            d = d & "$[" & mevtAqProd & "],"
            d = d & "$[" & mevtComProd & "],"
            d = d & "$[" & mevtContratAvNP & "],"
            d = d & "$[" & mevtInfoComplPer & "],"
            d = d & "$[" & mcompSemMovto & "],"
            d = d & "$[" & mmovFinancSocios & "],"
            d = d & "$[" & mnrReciboRetorno & "])"
		Else
			
			' Every non-key column is overwritten. The five key columns appear only in the WHERE
			' clause, so an update can never change the key of a row.
			d = "UPDATE ESO_S1299_FECHAMENTO_EVENTO SET "

            d = d & "IndExportacao =$[" & mIndExportacao & "],"
            d = d & "Exportado =$[" & mExportado & "],"
            d = d & "Evento =$[" & mEvento & "],"
            d = d & "versao =$[" & mversao & "],"
            d = d & "idEvento =$[" & midEvento & "],"
            d = d & "indRetificacao = %" & mindRetificacao & ","
            d = d & "nrRecibo =$[" & mnrRecibo & "],"
            d = d & "indApuracao = %" & mindApuracao & ","
            d = d & "perApuracao =$[" & mperApuracao & "],"
            d = d & "tpAmb = %" & mtpAmb & ","
            d = d & "procEmi = %" & mprocEmi & ","
            d = d & "verProc =$[" & mverProc & "],"
            d = d & "tpInscricao = %" & mtpInscricao & ","
            d = d & "nrInscricao =$[" & mnrInscricao & "],"
            d = d & "nmResp =$[" & mnmResp & "],"
            d = d & "cpfResp =$[" & mcpfResp & "],"
            d = d & "telefone =$[" & mtelefone & "],"
            d = d & "email =$[" & memail & "],"
            d = d & "evtRemun =$[" & mevtRemun & "],"
            d = d & "evtPgtos =$[" & mevtPgtos & "],"
            d = d & "evtAqProd =$[" & mevtAqProd & "],"
            d = d & "evtComProd =$[" & mevtComProd & "],"
            d = d & "evtContratAvNP =$[" & mevtContratAvNP & "],"
            d = d & "evtInfoComplPer =$[" & mevtInfoComplPer & "],"
            d = d & "compSemMovto =$[" & mcompSemMovto & "],"
            d = d & "movFinancSocios =$[" & mmovFinancSocios & "],"
            d = d & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"

            d = d & " WHERE "
            d = d & " DataGeracao = @" & mDataGeracao
            d = d & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            d = d & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            d = d & " AND Competencia = %" & mCompetencia
            d = d & " AND NroFilial = %" & mNroFilial
        End If
		
		With oSQL
			If .CR_Traduz(d, False) Then
				' Executed as a command without keeping a recordset. The number of affected rows
				' is not read.
				mCnx.Execute(oSQL.CR_SQLGerado, , -1)
			Else
                u = CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & Chr(13) & Chr(10) & oSQL.CR_SQLGerado, ERROR_Renamed.CR_EXCLAMACAO, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' Set only after the statement has executed without raising an error.
		mRetorno = 0
		
oSalva_Exit: 
		Exit Sub
oSalva_Error: 
		' The value returned by CR_ExibeErros decides what happens next. When it is 4, control
		' resumes at oSalva_Monta and the same statement is tried again. Any other value reports 2
		' and leaves through oSalva_Exit.
		If CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, ERROR_Renamed.CR_EXCLAMACAO, "Método: Salva", 0)) = 4 Then
			Resume oSalva_Monta
		End If
		mRetorno = 2
		Resume oSalva_Exit
		
	End Sub
	
	''' <summary>
	''' Copies the current row of mDset into every field. A null text column becomes "" and a null
	''' numeric column becomes 0. Returns 1 when there is no recordset or it is at EOF, 0 after all
	''' columns are copied, and 2 on an error. After an error the fields copied before the failing
	''' column keep their new values.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo sMoveDados_Error
		Dim u As Short
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' A null date is stored as "", which Salva later turns into NULL on insert.
		If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) = True Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) = True Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) = True Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) = True Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) = True Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) = True Then
			mIndExportacao = ""
		Else
			mIndExportacao = mDset.Fields("IndExportacao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) = True Then
			mExportado = ""
		Else
			mExportado = mDset.Fields("Exportado").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) = True Then
			mEvento = ""
		Else
			mEvento = mDset.Fields("Evento").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("versao").Value) = True Then
			mversao = ""
		Else
			mversao = mDset.Fields("versao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) = True Then
			midEvento = ""
		Else
			midEvento = mDset.Fields("idEvento").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("indRetificacao").Value) = True Then
			mindRetificacao = 0
		Else
			mindRetificacao = mDset.Fields("indRetificacao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nrRecibo").Value) = True Then
			mnrRecibo = ""
		Else
			mnrRecibo = mDset.Fields("nrRecibo").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("indApuracao").Value) = True Then
			mindApuracao = 0
		Else
			mindApuracao = mDset.Fields("indApuracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("perApuracao").Value) = True Then
			mperApuracao = ""
		Else
			mperApuracao = mDset.Fields("perApuracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) = True Then
			mtpAmb = 0
		Else
			mtpAmb = mDset.Fields("tpAmb").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) = True Then
			mprocEmi = 0
		Else
			mprocEmi = mDset.Fields("procEmi").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) = True Then
			mverProc = ""
		Else
			mverProc = mDset.Fields("verProc").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) = True Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) = True Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nmResp").Value) = True Then
			mnmResp = ""
		Else
			mnmResp = mDset.Fields("nmResp").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("cpfResp").Value) = True Then
			mcpfResp = ""
		Else
			mcpfResp = mDset.Fields("cpfResp").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("telefone").Value) = True Then
			mtelefone = ""
		Else
			mtelefone = mDset.Fields("telefone").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("email").Value) = True Then
			memail = ""
		Else
			memail = mDset.Fields("email").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("evtRemun").Value) = True Then
			mevtRemun = ""
		Else
			mevtRemun = mDset.Fields("evtRemun").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("evtPgtos").Value) = True Then
			mevtPgtos = ""
		Else
			mevtPgtos = mDset.Fields("evtPgtos").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("evtAqProd").Value) = True Then
			mevtAqProd = ""
		Else
			mevtAqProd = mDset.Fields("evtAqProd").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("evtComProd").Value) = True Then
			mevtComProd = ""
		Else
			mevtComProd = mDset.Fields("evtComProd").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("evtContratAvNP").Value) = True Then
			mevtContratAvNP = ""
		Else
			mevtContratAvNP = mDset.Fields("evtContratAvNP").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("evtInfoComplPer").Value) = True Then
			mevtInfoComplPer = ""
		Else
			mevtInfoComplPer = mDset.Fields("evtInfoComplPer").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("compSemMovto").Value) = True Then
			mcompSemMovto = ""
		Else
			mcompSemMovto = mDset.Fields("compSemMovto").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("movFinancSocios").Value) = True Then
			mmovFinancSocios = ""
		Else
			mmovFinancSocios = mDset.Fields("movFinancSocios").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) = True Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
		End If
		
		mRetorno = 0
		
		Exit Sub
		
sMoveDados_Error: 
        u = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, ERROR_Renamed.CR_EXCLAMACAO, "Método: MoveDados", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes the row matching the five key fields currently set. It does not use BuscaChave or
	''' mChaveExiste. Retorno is 0 whenever the statement executes, even if no row matched, because
	''' the affected count is not read.
	''' </summary>
	Public Sub Exclui()
		
		On Error GoTo oExclui_Error
		
		Dim d As String
		Dim u As Short
		
        d = "DELETE FROM ESO_S1299_FECHAMENTO_EVENTO"
        d = d & " WHERE "
        d = d & " DataGeracao = @" & mDataGeracao
        d = d & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        d = d & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        d = d & " AND Competencia = %" & mCompetencia
        d = d & " AND NroFilial = %" & mNroFilial

        With oSQL
            If .CR_Traduz(d, False) Then
                mCnx.Execute(oSQL.CR_SQLGerado, , -1)
            Else
                u = CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & Chr(13) & Chr(10) & oSQL.CR_SQLGerado, ERROR_Renamed.CR_EXCLAMACAO, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

' Errors raised while executing are shown and reported as 2. The properties keep their values, so
' the object still describes the deleted row.
oExclui_Error:
        u = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, ERROR_Renamed.CR_EXCLAMACAO, "Método: Exclui", 0)
        mRetorno = 2
	End Sub
	
	''' <summary>
	''' Advances mDset and loads the next row into the properties. Returns 1 when no recordset
	''' exists or the move reaches EOF. Otherwise sMoveDados sets 0 or 2. Errors raised in this
	''' method are skipped over by Resume Next, while sMoveDados handles its own errors.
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
	''' Empty, but still called by New, where per-instance setup would go.
	''' </summary>
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Closes the recordset and drops the references. The connection is never closed here, so a connection passed in
	''' through BDConexao stays open for its owner.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		
		mCnx = Nothing
		
	End Sub
	
	''' <summary>
	''' Runs the initialization routine after the base constructor, so every instance starts with
	''' the field defaults declared above.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the cleanup in Class_Terminate_VB6 and suppresses finalization, since the recordset has
	''' already been released.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' Calls Class_Terminate_VB6 whatever the value of disposing. Because it runs On Error Resume
	''' Next, a second Dispose call does not raise.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
