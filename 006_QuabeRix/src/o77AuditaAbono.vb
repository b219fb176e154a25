' Maps one row of table CPA_AUDITA_ABONO onto private fields and reads, checks, inserts and
' deletes such rows through an ADODB connection that the caller supplies. The caller sets
' BDConexao and BDClasse and fills the key properties. It then calls MontaSet to load the first
' match (copied in by sMoveDados) and LeProximo to step through the rest, BuscaChave to test
' whether a key exists, Salva to insert, or Exclui to delete. Query text uses the markers $[...]
' for text, % for numbers and @ for dates, and CR77Lib.oSQL.CR_Traduz turns it into the
' CR_SQLGerado text that is executed. Outcomes are read from Retorno: 0 for success, 1 for no row,
' 2 for an error already shown through CR_ExibeErros.
Option Strict Off
Option Explicit On

Friend Class o77AuditaAbono
	Implements System.IDisposable
	'Constantes de cada objeto
	Private Const ctObj As String = "o77AuditaAbono"
	'Propriedades do objeto
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only when BuscaChave ran its query to the end without error. It is kept apart from
	''' mChaveExiste, so False here means "not checked" rather than "not found".
	''' </summary>
	Private mBuscaChave As Boolean
	'Dependências do objeto
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Recordset opened by MontaSet and advanced by LeProximo. sMoveDados copies its current row
	''' into the fields below. BuscaChave declares a local of the same name, so a lookup never
	''' disturbs a browse in progress.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Status of the last MontaSet, LeProximo, Salva or Exclui: 0 success, 1 no (more) rows, 2
	''' error. BuscaChave reports through its return value instead and leaves this unchanged.
	''' </summary>
	Private mRetorno As Short
	'Propriedades de controle de totais
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' The constructor sets this to -1. MontaSet and BuscaChave stop with error 1020 until BDClasse
	''' stores another value. Salva and Exclui do not test it.
	''' </summary>
	Private mTipoBanco As Short
	
	'Atributos do objeto
	Private mcaaCodEmpresa As String
	Private mcaaFilial As Short
	''' <summary>
	''' Held as Object because it carries either a date read from the database or "" when the column
	''' was NULL. It is joined after the @ marker as text.
	''' </summary>
	Private mcaaDataOper As Object
	Private mcaaDataAbonada As Object
	Private mcaaHoraOper As String
	Private mcaaEstacao As Integer
	Private mcaaCompetencia As Integer
	Private mcaaIndex As Integer
	Private mcaaCodUser As String
	Private mcaaNomeUser As String
	Private mcaaTpPessAbonado As String
	Private mcaaMatriculaAbonado As Integer
	Private mcaaNomeAbonado As String
	Private mcaaCodEmpLotac As String
	Private mcaaCodLotacao As String
	Private mcaaDescLotacao As String
	Private mcaaCodOcorrOrig As Short
	Private mcaaCodSindOcorrOrig As String
	Private mcaaCodTpPessOcorrOrig As String
	Private mcaaDescOcorrOrig As String
	Private mcaaCodOcorrDest As Short
	Private mcaaDescOcorrDest As String
	Private mcaaValorHora As Integer
	Private mcaaValorHoraTexto As String
	Private mcaaCodJustificativa As Short
	Private mcaaJustificativa As String
	Private mcaaCodPessoa As Integer
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mcaaCodEmpresa
		End Get
		Set(ByVal Value As String)
			mcaaCodEmpresa = Value
		End Set
	End Property
	Public Property Filial() As Short
		Get
			Filial = mcaaFilial
		End Get
		Set(ByVal Value As Short)
			mcaaFilial = Value
		End Set
	End Property
	''' <summary>
	''' Any value is accepted. Salva writes NULL when the value's trimmed text is empty, otherwise
	''' it writes an @ date.
	''' </summary>
	Public Property DataOper() As Object
		Get
			DataOper = mcaaDataOper
		End Get
		Set(ByVal Value As Object)
			mcaaDataOper = Value
		End Set
	End Property
	''' <summary>
	''' Part of the key only in BuscaChave. MontaSet and Exclui ignore it.
	''' </summary>
	Public Property DataAbonada() As Object
		Get
			DataAbonada = mcaaDataAbonada
		End Get
		Set(ByVal Value As Object)
			mcaaDataAbonada = Value
		End Set
	End Property
	Public Property HoraOper() As String
		Get
			HoraOper = mcaaHoraOper
		End Get
		Set(ByVal Value As String)
			mcaaHoraOper = Value
		End Set
	End Property
	Public Property Estacao() As Integer
		Get
			Estacao = mcaaEstacao
		End Get
		Set(ByVal Value As Integer)
			mcaaEstacao = Value
		End Set
	End Property
	Public Property Competencia() As Integer
		Get
			Competencia = mcaaCompetencia
		End Get
		Set(ByVal Value As Integer)
			mcaaCompetencia = Value
		End Set
	End Property
	Public Property Index() As Integer
		Get
			Index = mcaaIndex
		End Get
		Set(ByVal Value As Integer)
			mcaaIndex = Value
		End Set
	End Property
	Public Property CodUser() As String
		Get
			CodUser = mcaaCodUser
		End Get
		Set(ByVal Value As String)
			mcaaCodUser = Value
		End Set
	End Property
	Public Property NomeUser() As String
		Get
			NomeUser = mcaaNomeUser
		End Get
		Set(ByVal Value As String)
			mcaaNomeUser = Value
		End Set
	End Property
	Public Property TpPessAbonado() As String
		Get
			TpPessAbonado = mcaaTpPessAbonado
		End Get
		Set(ByVal Value As String)
			mcaaTpPessAbonado = Value
		End Set
	End Property
	Public Property MatriculaAbonado() As Integer
		Get
			MatriculaAbonado = mcaaMatriculaAbonado
		End Get
		Set(ByVal Value As Integer)
			mcaaMatriculaAbonado = Value
		End Set
	End Property
	Public Property NomeAbonado() As String
		Get
			NomeAbonado = mcaaNomeAbonado
		End Get
		Set(ByVal Value As String)
			mcaaNomeAbonado = Value
		End Set
	End Property
	Public Property CodEmpLotac() As String
		Get
			CodEmpLotac = mcaaCodEmpLotac
		End Get
		Set(ByVal Value As String)
			mcaaCodEmpLotac = Value
		End Set
	End Property
	Public Property CodLotacao() As String
		Get
			CodLotacao = mcaaCodLotacao
		End Get
		Set(ByVal Value As String)
			mcaaCodLotacao = Value
		End Set
	End Property
	Public Property DescLotacao() As String
		Get
			DescLotacao = mcaaDescLotacao
		End Get
		Set(ByVal Value As String)
			mcaaDescLotacao = Value
		End Set
	End Property
	Public Property CodOcorrOrig() As Short
		Get
			CodOcorrOrig = mcaaCodOcorrOrig
		End Get
		Set(ByVal Value As Short)
			mcaaCodOcorrOrig = Value
		End Set
	End Property
	Public Property CodSindOcorrOrig() As String
		Get
			CodSindOcorrOrig = mcaaCodSindOcorrOrig
		End Get
		Set(ByVal Value As String)
			mcaaCodSindOcorrOrig = Value
		End Set
	End Property
	Public Property CodTpPessOcorrOrig() As String
		Get
			CodTpPessOcorrOrig = mcaaCodTpPessOcorrOrig
		End Get
		Set(ByVal Value As String)
			mcaaCodTpPessOcorrOrig = Value
		End Set
	End Property
	Public Property DescOcorrOrig() As String
		Get
			DescOcorrOrig = mcaaDescOcorrOrig
		End Get
		Set(ByVal Value As String)
			mcaaDescOcorrOrig = Value
		End Set
	End Property
	Public Property CodOcorrDest() As Short
		Get
			CodOcorrDest = mcaaCodOcorrDest
		End Get
		Set(ByVal Value As Short)
			mcaaCodOcorrDest = Value
		End Set
	End Property
	Public Property DescOcorrDest() As String
		Get
			DescOcorrDest = mcaaDescOcorrDest
		End Get
		Set(ByVal Value As String)
			mcaaDescOcorrDest = Value
		End Set
	End Property
	Public Property ValorHora() As Integer
		Get
			ValorHora = mcaaValorHora
		End Get
		Set(ByVal Value As Integer)
			mcaaValorHora = Value
		End Set
	End Property
	Public Property ValorHoraTexto() As String
		Get
			ValorHoraTexto = mcaaValorHoraTexto
		End Get
		Set(ByVal Value As String)
			mcaaValorHoraTexto = Value
		End Set
	End Property
	Public Property CodJustificativa() As Short
		Get
			CodJustificativa = mcaaCodJustificativa
		End Get
		Set(ByVal Value As Short)
			mcaaCodJustificativa = Value
		End Set
	End Property
	Public Property Justificativa() As String
		Get
			Justificativa = mcaaJustificativa
		End Get
		Set(ByVal Value As String)
			mcaaJustificativa = Value
		End Set
	End Property
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mcaaCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mcaaCodPessoa = Value
		End Set
	End Property
	
	''' <summary>
	''' The setter creates a Connection and then overwrites it with the caller's object, so all
	''' queries run on the caller's own connection. Opening and closing it stay the caller's job.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal oCnx As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = oCnx
			mTotalSet = True
		End Set
	End Property
	
	''' <summary>
	''' Read after each call to learn the outcome, since the Subs return nothing themselves.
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
	''' Must be set to a value other than -1 before MontaSet or BuscaChave will run.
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
	''' Loads the first row whose company, branch, DataOper, HoraOper, station, competence, index
	''' and user match the fields. DataAbonada is not part of this match. With no row, Retorno is 1
	''' and the fields keep their values. Otherwise sMoveDados overwrites every field and sets
	''' Retorno to 0, or to 2 if a column cannot be read.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo MontaSet_Err
		Dim mSQL As String
		Dim mSQLObj As CRSql80.CRSql
		Dim ret As Short
		
		' The two guards below run before any query, so a missing connection (1002) or an unset
		' database class (1020) ends with Retorno 2 and no database access.
		mSQL = ""
		If mCnx Is Nothing Then 
            ret = CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2 'Erro
            Exit Sub
        End If
		
		If mTipoBanco = - 1 Then
            ret = CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2 'Erro
            Exit Sub
        End If
		
		' A new query replaces the previous recordset, so LeProximo afterwards walks only this
		' query's rows.
		mDset = Nothing
		mDset = New ADODB.Recordset
		'Montando a pesquisa para o objeto
		mSQL = "SELECT * FROM CPA_AUDITA_ABONO"
		mSQL = mSQL & " WHERE "
		' Values are concatenated straight into the text inside their markers. For example,
		' company "01" and branch 3 give caaCodEmpresa =$[01] AND caaFilial = %3 before
		' translation.
		mSQL = mSQL & " caaCodEmpresa =$[" & mcaaCodEmpresa & "]"
		mSQL = mSQL & " AND caaFilial = %" & CStr(mcaaFilial)
        ' With Option Strict Off, & turns the Object date into its text form. A date that was read
        ' as NULL and stored as "" leaves only the bare @ marker.
        mSQL = mSQL & " AND caaDataOper = @" & mcaaDataOper
		mSQL = mSQL & " AND caaHoraOper =$[" & mcaaHoraOper & "]"
		mSQL = mSQL & " AND caaEstacao = %" & CStr(mcaaEstacao)
		mSQL = mSQL & " AND caaCompetencia = %" & CStr(mcaaCompetencia)
		mSQL = mSQL & " AND caaIndex = %" & CStr(mcaaIndex)
		mSQL = mSQL & " AND caaCodUser =$[" & mcaaCodUser & "]"
		
		mSQLObj = CR77Lib.oSQL
		' Only the translated CR_SQLGerado text reaches the database. If translation fails, error
		' 1019 shows the translator's message plus the generated text, and Retorno becomes 2.
		If mSQLObj.CR_Traduz(mSQL, False) = True Then 
            ' The returned recordset is kept in mDset so that LeProximo can continue from its
            ' first row.
            mDset = mCnx.Execute(mSQLObj.CR_SQLGerado, , 0)
        Else
            ret = CR77Lib.oErr.CR_ExibeErros(1019, mSQLObj.CR_MsgErro & vbCrLf & mSQLObj.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
            mRetorno = 2 'Erro
            Exit Sub
        End If
		mSQLObj = Nothing
		'Testando o retorno da pesquisa
		If mDset.EOF = True Then 
            mRetorno = 1 'Nenhum registro selecionado
        Else
            sMoveDados()
        End If
		Exit Sub
		
' Catches any runtime error in the method, such as a failing Execute. It shows the error's own
' number and description and sets Retorno 2.
MontaSet_Err: 
        ret = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2 'Erro
	End Sub
	
	''' <summary>
	''' Returns True when a row matches the full key, which here includes DataAbonada, unlike
	''' MontaSet and Exclui. It reads no column values and does not change Retorno or the fields. It
	''' works on a local recordset that is closed before leaving.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo BuscaChave_Err
		
		Dim mSQL As String
		Dim mDset As ADODB.Recordset
		Dim mSQLObj As CRSql80.CRSql
		Dim ret As Short
		
		mSQL = ""
		' Both results are cleared first, so the early exits below report False with mBuscaChave
		' False.
		mBuscaChave = False
		BuscaChave = False
		If mCnx Is Nothing Then 
            ret = CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If
		
		If mTipoBanco = - 1 Then 
            ret = CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If
		
		'Montando a pesquisa para o objeto
		mSQL = "SELECT * FROM CPA_AUDITA_ABONO"
		mSQL = mSQL & " WHERE "
		mSQL = mSQL & " caaCodEmpresa =$[" & mcaaCodEmpresa & "]"
		mSQL = mSQL & " AND caaFilial = %" & CStr(mcaaFilial)
		mSQL = mSQL & " AND caaDataOper = @" & mcaaDataOper
		mSQL = mSQL & " AND caaHoraOper =$[" & mcaaHoraOper & "]"
		mSQL = mSQL & " AND caaDataAbonada = @" & mcaaDataAbonada
		mSQL = mSQL & " AND caaEstacao = %" & CStr(mcaaEstacao)
		mSQL = mSQL & " AND caaCompetencia = %" & CStr(mcaaCompetencia)
		mSQL = mSQL & " AND caaIndex = %" & CStr(mcaaIndex)
		mSQL = mSQL & " AND caaCodUser =$[" & mcaaCodUser & "]"
		
		mSQLObj = CR77Lib.oSQL
		If mSQLObj.CR_Traduz(mSQL, False) = True Then 
            mDset = mCnx.Execute(mSQLObj.CR_SQLGerado, , 0)
        Else
            ret = CR77Lib.oErr.CR_ExibeErros(1019, mSQLObj.CR_MsgErro & vbCrLf & mSQLObj.CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
            ' A translation failure goes to the cleanup block instead of returning directly, so
            ' the local recordset reference is still released.
            GoTo BuscaChave_Exit
        End If
		mSQLObj = Nothing
		'Testando o retorno da pesquisa
		If mDset.EOF = True Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		' Reached only when the query itself succeeded, whatever it found.
		mBuscaChave = True
		
BuscaChave_Exit: 
        ' Every exit path passes through here. The recordset is closed only when its State has the
        ' adStateOpen bit, because ADO raises an error when Close is called on a recordset that is
        ' not open. The Nothing test covers failures that happen before Execute assigned it.
        If Not mDset Is Nothing Then
            If (mDset.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then mDset.Close()
        End If
        mDset = Nothing
        Exit Function
		
BuscaChave_Err: 
        ret = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' Sends the error path through the same cleanup, with both results already forced to
		' False.
		Resume BuscaChave_Exit
	End Function
	
	''' <summary>
	''' Inserts one row with all 27 columns taken from the fields. It does not look for an existing
	''' row first, so BuscaChave can be called beforehand when an existing key must be detected.
	''' With no connection, the Execute call raises, and the handler shows the error and sets
	''' Retorno 2.
	''' </summary>
	Public Sub Salva()
		On Error GoTo Salva_Err
		Dim mSQL As String
		Dim mSQLObj As CRSql80.CRSql
		Dim ret As Short
		
		'Montendo o SQL para INSERT
		mSQL = "INSERT INTO CPA_AUDITA_ABONO("
		mSQL = mSQL & "caaCodEmpresa,"
		mSQL = mSQL & "caaFilial,"
		mSQL = mSQL & "caaDataOper,"
		mSQL = mSQL & "caaHoraOper,"
		mSQL = mSQL & "caaDataAbonada,"
		mSQL = mSQL & "caaEstacao,"
		mSQL = mSQL & "caaCompetencia,"
		mSQL = mSQL & "caaIndex,"
		mSQL = mSQL & "caaCodUser,"
		mSQL = mSQL & "caaNomeUser,"
		mSQL = mSQL & "caaTpPessAbonado,"
		mSQL = mSQL & "caaMatriculaAbonado,"
		mSQL = mSQL & "caaNomeAbonado,"
		mSQL = mSQL & "caaCodEmpLotac,"
		mSQL = mSQL & "caaCodLotacao,"
		mSQL = mSQL & "caaDescLotacao,"
		mSQL = mSQL & "caaCodOcorrOrig,"
		mSQL = mSQL & "caaCodSindOcorrOrig,"
		mSQL = mSQL & "caaCodTpPessOcorrOrig,"
		mSQL = mSQL & "caaDescOcorrOrig,"
		mSQL = mSQL & "caaCodOcorrDest,"
		mSQL = mSQL & "caaDescOcorrDest,"
		mSQL = mSQL & "caaValorHora,"
		mSQL = mSQL & "caaValorHoraTexto,"
		mSQL = mSQL & "caaCodJustificativa,"
		mSQL = mSQL & "caaJustificativa,"
		mSQL = mSQL & "caaCodPessoa)"
		' The values below must follow the column list above one for one. Adding or moving a
		' column means changing both lists at the same position.
		mSQL = mSQL & " VALUES ("
		mSQL = mSQL & "$[" & mcaaCodEmpresa & "],"
		mSQL = mSQL & "%" & CStr(mcaaFilial) & ","
        ' A blank date becomes SQL NULL. This keeps round trips consistent: a NULL date read by
        ' sMoveDados turns into "", and saving it again writes NULL instead of an empty @ marker.
        If Trim(mcaaDataOper) = "" Then
            mSQL = mSQL & "NULL,"
        Else
            mSQL = mSQL & "@" & mcaaDataOper & ","
        End If
		mSQL = mSQL & "$[" & mcaaHoraOper & "],"
        ' DataAbonada follows the same blank-to-NULL rule as DataOper.
        If Trim(mcaaDataAbonada) = "" Then
            mSQL = mSQL & "NULL,"
        Else
            mSQL = mSQL & "@" & mcaaDataAbonada & ","
        End If
		mSQL = mSQL & "%" & CStr(mcaaEstacao) & ","
		mSQL = mSQL & "%" & CStr(mcaaCompetencia) & ","
		mSQL = mSQL & "%" & CStr(mcaaIndex) & ","
		mSQL = mSQL & "$[" & mcaaCodUser & "],"
		mSQL = mSQL & "$[" & mcaaNomeUser & "],"
		mSQL = mSQL & "$[" & mcaaTpPessAbonado & "],"
		mSQL = mSQL & "%" & CStr(mcaaMatriculaAbonado) & ","
		mSQL = mSQL & "$[" & mcaaNomeAbonado & "],"
		mSQL = mSQL & "$[" & mcaaCodEmpLotac & "],"
		mSQL = mSQL & "$[" & mcaaCodLotacao & "],"
		mSQL = mSQL & "$[" & mcaaDescLotacao & "],"
		mSQL = mSQL & "%" & CStr(mcaaCodOcorrOrig) & ","
		mSQL = mSQL & "$[" & mcaaCodSindOcorrOrig & "],"
		mSQL = mSQL & "$[" & mcaaCodTpPessOcorrOrig & "],"
		mSQL = mSQL & "$[" & mcaaDescOcorrOrig & "],"
		mSQL = mSQL & "%" & CStr(mcaaCodOcorrDest) & ","
		mSQL = mSQL & "$[" & mcaaDescOcorrDest & "],"
		mSQL = mSQL & "%" & CStr(mcaaValorHora) & ","
		mSQL = mSQL & "$[" & mcaaValorHoraTexto & "],"
		mSQL = mSQL & "%" & CStr(mcaaCodJustificativa) & ","
		mSQL = mSQL & "$[" & mcaaJustificativa & "],"
		mSQL = mSQL & "%" & CStr(mcaaCodPessoa) & ")"
		
		mSQLObj = CR77Lib.oSQL
		If mSQLObj.CR_Traduz(mSQL, False) = True Then 
            ' The statement runs without a returned recordset. The number of affected rows is not
            ' examined.
            mCnx.Execute((mSQLObj.CR_SQLGerado))
        Else
            ret = CR77Lib.oErr.CR_ExibeErros(1019, mSQLObj.CR_MsgErro & vbCrLf & mSQLObj.CR_SQLGerado, vbCritical, "Método: Salva", 0)
            mRetorno = 2 'Erro
            Exit Sub
        End If
		mSQLObj = Nothing
		' Reached only after Execute returned without raising, so 0 here means the insert was
		' accepted.
		mRetorno = 0 'Sem erro
		
Salva_Exit: 
        Exit Sub

Salva_Err: 
        ret = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)
		mRetorno = 2 'Erro
		' Resume clears the error state before leaving through Salva_Exit.
		Resume Salva_Exit
	End Sub
	
	''' <summary>
	''' Copies the current row of mDset into every field. NULL text columns become "", NULL numeric
	''' columns become 0, and NULL dates become "". Retorno ends as 0 on success, 1 when there is no
	''' current row, and 2 if a read fails.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo MoveDados_Err
		
		If mDset Is Nothing Then 
            mRetorno = 1
            Exit Sub
        End If
		
		If mDset.EOF = True Then 
            mRetorno = 1
            Exit Sub
        End If
		
		' Each column is first tested with IsDBNull, because assigning DBNull directly to a String
		' or numeric field would raise an error.
		If IsDbNull(mDset.Fields("caaCodEmpresa").Value) Then 
            mcaaCodEmpresa = ""
        Else
            mcaaCodEmpresa = mDset.Fields("caaCodEmpresa").Value
        End If
		If IsDbNull(mDset.Fields("caaFilial").Value) Then 
            mcaaFilial = 0
        Else
            ' Option Strict Off converts the column value implicitly. A value outside Short's
            ' range, for example 40000, raises an overflow that the handler turns into Retorno 2.
            mcaaFilial = mDset.Fields("caaFilial").Value
        End If
		If IsDbNull(mDset.Fields("caaDataOper").Value) Then 
            mcaaDataOper = ""
        Else
            mcaaDataOper = mDset.Fields("caaDataOper").Value
        End If
		If IsDBNull(mDset.Fields("caaHoraOper").Value) Then 
            mcaaHoraOper = ""
        Else
            mcaaHoraOper = mDset.Fields("caaHoraOper").Value
        End If
		If IsDbNull(mDset.Fields("caaDataAbonada").Value) Then 
            mcaaDataAbonada = ""
        Else
            mcaaDataAbonada = mDset.Fields("caaDataAbonada").Value
        End If
		If IsDbNull(mDset.Fields("caaEstacao").Value) Then 
            mcaaEstacao = 0
        Else
            mcaaEstacao = mDset.Fields("caaEstacao").Value
        End If
		If IsDbNull(mDset.Fields("caaCompetencia").Value) Then 
            mcaaCompetencia = 0
        Else
            mcaaCompetencia = mDset.Fields("caaCompetencia").Value
        End If
		If IsDbNull(mDset.Fields("caaIndex").Value) Then 
            mcaaIndex = 0
        Else
            mcaaIndex = mDset.Fields("caaIndex").Value
        End If
		If IsDBNull(mDset.Fields("caaCodUser").Value) Then 
            mcaaCodUser = ""
        Else
            mcaaCodUser = mDset.Fields("caaCodUser").Value
        End If
		If IsDBNull(mDset.Fields("caaNomeUser").Value) Then 
            mcaaNomeUser = ""
        Else
            mcaaNomeUser = mDset.Fields("caaNomeUser").Value
        End If
		If IsDBNull(mDset.Fields("caaTpPessAbonado").Value) Then 
            mcaaTpPessAbonado = ""
        Else
            mcaaTpPessAbonado = mDset.Fields("caaTpPessAbonado").Value
        End If
		If IsDbNull(mDset.Fields("caaMatriculaAbonado").Value) Then 
            mcaaMatriculaAbonado = 0
        Else
            mcaaMatriculaAbonado = mDset.Fields("caaMatriculaAbonado").Value
        End If
		If IsDBNull(mDset.Fields("caaNomeAbonado").Value) Then 
            mcaaNomeAbonado = ""
        Else
            mcaaNomeAbonado = mDset.Fields("caaNomeAbonado").Value
        End If
		If IsDBNull(mDset.Fields("caaCodEmpLotac").Value) Then 
            mcaaCodEmpLotac = ""
        Else
            mcaaCodEmpLotac = mDset.Fields("caaCodEmpLotac").Value
        End If
		If IsDBNull(mDset.Fields("caaCodLotacao").Value) Then 
            mcaaCodLotacao = ""
        Else
            mcaaCodLotacao = mDset.Fields("caaCodLotacao").Value
        End If
		If IsDBNull(mDset.Fields("caaDescLotacao").Value) Then 
            mcaaDescLotacao = ""
        Else
            mcaaDescLotacao = mDset.Fields("caaDescLotacao").Value
        End If
		If IsDbNull(mDset.Fields("caaCodOcorrOrig").Value) Then 
            mcaaCodOcorrOrig = 0
        Else
            mcaaCodOcorrOrig = mDset.Fields("caaCodOcorrOrig").Value
        End If
		If IsDBNull(mDset.Fields("caaCodSindOcorrOrig").Value) Then 
            mcaaCodSindOcorrOrig = ""
        Else
            mcaaCodSindOcorrOrig = mDset.Fields("caaCodSindOcorrOrig").Value
        End If
		If IsDBNull(mDset.Fields("caaCodTpPessOcorrOrig").Value) Then 
            mcaaCodTpPessOcorrOrig = ""
        Else
            mcaaCodTpPessOcorrOrig = mDset.Fields("caaCodTpPessOcorrOrig").Value
        End If
		If IsDBNull(mDset.Fields("caaDescOcorrOrig").Value) Then 
            mcaaDescOcorrOrig = ""
        Else
            mcaaDescOcorrOrig = mDset.Fields("caaDescOcorrOrig").Value
        End If
		If IsDbNull(mDset.Fields("caaCodOcorrDest").Value) Then 
            mcaaCodOcorrDest = 0
        Else
            mcaaCodOcorrDest = mDset.Fields("caaCodOcorrDest").Value
        End If
		If IsDBNull(mDset.Fields("caaDescOcorrDest").Value) Then 
            mcaaDescOcorrDest = ""
        Else
            mcaaDescOcorrDest = mDset.Fields("caaDescOcorrDest").Value
        End If
		If IsDbNull(mDset.Fields("caaValorHora").Value) Then 
            mcaaValorHora = 0
        Else
            mcaaValorHora = mDset.Fields("caaValorHora").Value
        End If
		If IsDBNull(mDset.Fields("caaValorHoraTexto").Value) Then 
            mcaaValorHoraTexto = ""
        Else
            mcaaValorHoraTexto = mDset.Fields("caaValorHoraTexto").Value
        End If
		If IsDbNull(mDset.Fields("caaCodJustificativa").Value) Then 
            mcaaCodJustificativa = 0
        Else
            mcaaCodJustificativa = mDset.Fields("caaCodJustificativa").Value
        End If
		If IsDBNull(mDset.Fields("caaJustificativa").Value) Then 
            mcaaJustificativa = ""
        Else
            mcaaJustificativa = mDset.Fields("caaJustificativa").Value
        End If
		If IsDbNull(mDset.Fields("caaCodPessoa").Value) Then 
            mcaaCodPessoa = 0
        Else
            mcaaCodPessoa = mDset.Fields("caaCodPessoa").Value
        End If
		' Any error stops the copy midway. Fields already assigned keep the new row's values, and
		' later ones keep the old values, so a Retorno of 2 means the object holds a mix.
		mRetorno = 0
		Exit Sub
MoveDados_Err: 
        Dim ret As Short
        ret = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes the rows matching the same eight-part key that MontaSet uses. DataAbonada is not in
	''' the filter, so rows that differ only in that date are all removed together.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Exclui_Err
		Dim mSQL As String
		Dim mSQLObj As CRSql80.CRSql
		Dim ret As Short
		
		'Montando o SQL para DELETE
		mSQL = "DELETE FROM CPA_AUDITA_ABONO"
		mSQL = mSQL & " WHERE "
		mSQL = mSQL & " caaCodEmpresa =$[" & mcaaCodEmpresa & "]"
		mSQL = mSQL & " AND caaFilial = %" & CStr(mcaaFilial)
        mSQL = mSQL & " AND caaDataOper = @" & mcaaDataOper
		mSQL = mSQL & " AND caaHoraOper =$[" & mcaaHoraOper & "]"
		mSQL = mSQL & " AND caaEstacao = %" & CStr(mcaaEstacao)
		mSQL = mSQL & " AND caaCompetencia = %" & CStr(mcaaCompetencia)
		mSQL = mSQL & " AND caaIndex = %" & CStr(mcaaIndex)
		mSQL = mSQL & " AND caaCodUser =$[" & mcaaCodUser & "]"
		
		mSQLObj = CR77Lib.oSQL
		If mSQLObj.CR_Traduz(mSQL, False) = True Then 
            mCnx.Execute((mSQLObj.CR_SQLGerado))
        Else
            ret = CR77Lib.oErr.CR_ExibeErros(1019, mSQLObj.CR_MsgErro & vbCrLf & mSQLObj.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
            mRetorno = 2 'Erro
            Exit Sub
        End If
		mSQLObj = Nothing
		' Set whenever Execute returns without raising, including when no row matched the filter.
		mRetorno = 0 'SEM ERRO
		
		Exit Sub

Exclui_Err: 
        ret = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Moves to the next row of the MontaSet result and loads it. The usual loop is to call
	''' MontaSet, then call LeProximo while Retorno stays 0. Resume Next means an error from
	''' MoveNext past the end is ignored, and the EOF test that follows then yields Retorno 1.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next
		
		If mDset Is Nothing Then 
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF = True Then 
                mRetorno = 1
            Else
                sMoveDados()
            End If
        End If
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Resume Next lets the cleanup continue when mDset is Nothing or already closed. Clearing mCnx
	''' drops only this object's reference and does not close the caller's connection.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		mDset.Close()
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	''' <summary>
	''' Text fields start as "" and numeric fields at 0, while the two date fields stay unassigned
	''' until set or loaded. mTipoBanco = -1 blocks MontaSet and BuscaChave until BDClasse is set.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1
		mcaaCodEmpresa = ""
		mcaaHoraOper = ""
		mcaaCodUser = ""
		mcaaNomeUser = ""
		mcaaTpPessAbonado = ""
		mcaaNomeAbonado = ""
		mcaaCodEmpLotac = ""
		mcaaCodLotacao = ""
		mcaaDescLotacao = ""
		mcaaCodSindOcorrOrig = ""
		mcaaCodTpPessOcorrOrig = ""
		mcaaDescOcorrOrig = ""
		mcaaDescOcorrDest = ""
		mcaaValorHoraTexto = ""
		mcaaJustificativa = ""
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the termination cleanup once and suppresses finalization, since the resources have
	''' already been released.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The same cleanup runs whatever value disposing has.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
