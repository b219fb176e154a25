' Reads and writes rows of table ESO_S2399_REMUN for one record, held in private fields exposed as
' properties, and deletes records together with the rows that share their key in six child tables.
' Each statement is built as text and passed to oSQL.CR_Traduz. The CR_SQLGerado text it produces
' is then executed on the ADODB connection the caller assigned. A caller sets BDConexao and
' BDClasse and fills the key properties. It then reads with MontaSet followed by LeProximo, or
' checks the key with BuscaChave before writing with Salva. MontaSet, LeProximo, Salva, Exclui and
' ExcluiVinc report through Retorno: 0 for success, 1 when there is no (further) row, and 2 after
' an error has been shown through oErr.CR_ExibeErros.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Most lookups, updates and deletes match the row by DataGeracao, HoraGeracao, CodEmpresa,
''' Competencia and chvIdentificacao. VerifExistenciaRecAnterior and ExcluiVinc match only by
''' CodEmpresa, Competencia and chvIdentificacao, so they span every generation date and time.
''' </summary>
Friend Class o77EsoS2399Rem
    Implements IDisposable
    '
    Private Const ctObj As String = "o77EsoS2399Rem"
    ''' <summary>
    ''' Result of the last BuscaChave that completed its query: True when a row with the current
    ''' full key exists. Salva uses it to choose between INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Set True only when BuscaChave ran its query without error. Salva refuses to run while it is
    ''' False, showing error 1024 and setting Retorno 2.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection received through BDConexao, on which every statement runs. MontaSet, BuscaChave
    ''' and VerifExistenciaRecAnterior stop with error 1002 while it is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo. Its current row is copied into the
    ''' fields by sMoveDados.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' 0 means success, 1 means no row or end of the recordset, and 2 means an error was shown. It
    ''' is read through Retorno.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet returns every row of the generation ordered by NroFilial and nomeTrab.
    ''' When False, it returns only the row with the current chvIdentificacao.
    ''' </summary>
    Private mTotalSet As Boolean
    ''' <summary>
    ''' Stored by OrdemSet. No query built in this class reads it.
    ''' </summary>
    Private mOrdemSet As Short
    ''' <summary>
    ''' The value -1 means BDClasse was never assigned, which MontaSet, BuscaChave and
    ''' VerifExistenciaRecAnterior reject with error 1020. The value 1 also drops one extra
    ''' nrReciboRetorno condition in VerifExistenciaRecAnterior.
    ''' </summary>
    Private mTipoBanco As Short = -1
    '
    Private mDataGeracao As Object
	''' <summary>
	''' Typed Object so it can hold a date read from the table or an empty string. sMoveDados stores
	''' "" for a NULL column, and Salva inserts NULL when the trimmed value is empty.
	''' </summary>
	Public Property DataGeracao As Object
		Set(value As Object)
			mDataGeracao = value
		End Set
		Get
			DataGeracao = mDataGeracao
		End Get
	End Property
	'
	Private mHoraGeracao As String = ""
	''' <summary>
	''' Part of the row key together with DataGeracao, CodEmpresa, Competencia and chvIdentificacao.
	''' It is written into the SQL wrapped in $[ ] like the other text values.
	''' </summary>
	Public Property HoraGeracao As String
		Set(value As String)
			mHoraGeracao = value
		End Set
		Get
			HoraGeracao = mHoraGeracao
		End Get
	End Property
	'
	Private mCodEmpresa As String = ""
	Public Property CodEmpresa As String
		Set(value As String)
			mCodEmpresa = value
		End Set
		Get
			CodEmpresa = mCodEmpresa
		End Get
	End Property
	'
	Private mCompetencia As Integer
	''' <summary>
	''' Numeric key part, written with the % prefix used for numbers. sMoveDados stores 0 when the
	''' column is NULL.
	''' </summary>
	Public Property Competencia As Integer
		Set(value As Integer)
			mCompetencia = value
		End Set
		Get
			Competencia = mCompetencia
		End Get
	End Property
	'
	Private mNroFilial As Short
	''' <summary>
	''' Used by Exclui to choose its scope: 0 deletes the whole generation's unexported rows, while
	''' any other value limits the delete to this filial and chvIdentificacao.
	''' </summary>
	Public Property NroFilial As Short
		Set(value As Short)
			mNroFilial = value
		End Set
		Get
			NroFilial = mNroFilial
		End Get
	End Property
	'
	Private mcpfTrab As String = ""
	Public Property cpfTrab As String
		Set(value As String)
			mcpfTrab = value
		End Set
		Get
			cpfTrab = mcpfTrab
		End Get
	End Property
	'
	Private mnisTrab As String = ""
	Public Property nisTrab As String
		Set(value As String)
			mnisTrab = value
		End Set
		Get
			nisTrab = mnisTrab
		End Get
	End Property
	'
	Private mCodPessoa As Integer
	Public Property CodPessoa As Integer
		Set(value As Integer)
			mCodPessoa = value
		End Set
		Get
			CodPessoa = mCodPessoa
		End Get
	End Property
	'
	Private mchvIdentificacao As String = ""
	''' <summary>
	''' Per-worker key inside a generation. It restricts MontaSet when TotalSet is False, and it is
	''' used by BuscaChave, the UPDATE's WHERE clause and every delete.
	''' </summary>
	Public Property chvIdentificacao As String
		Set(value As String)
			mchvIdentificacao = value
		End Set
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
	End Property
	'
	Private mmatricula As String = ""
	Public Property matricula As String
		Set(value As String)
			mmatricula = value
		End Set
		Get
			matricula = mmatricula
		End Get
	End Property
	'
	Private mESTipoCategoria As Short
	Public Property ESTipoCategoria As Short
		Set(value As Short)
			mESTipoCategoria = value
		End Set
		Get
			ESTipoCategoria = mESTipoCategoria
		End Get
	End Property
	'
	Private mESTipoVinculo As Short
	Public Property ESTipoVinculo As Short
		Set(value As Short)
			mESTipoVinculo = value
		End Set
		Get
			ESTipoVinculo = mESTipoVinculo
		End Get
	End Property
	'
	Private mIndExportacao As String = ""
	Public Property IndExportacao As String
		Set(value As String)
			mIndExportacao = value
		End Set
		Get
			IndExportacao = mIndExportacao
		End Get
	End Property
	'
	Private mExportado As String = ""
	''' <summary>
	''' Compared with S and E elsewhere. VerifExistenciaRecAnterior considers only S or E rows and
	''' returns a receipt only for S. Exclui and ExcluiVinc delete only rows where it is NULL or
	''' neither value.
	''' </summary>
	Public Property Exportado As String
		Set(value As String)
			mExportado = value
		End Set
		Get
			Exportado = mExportado
		End Get
	End Property
	'
	Private mEvento As String = ""
	Public Property Evento As String
		Set(value As String)
			mEvento = value
		End Set
		Get
			Evento = mEvento
		End Get
	End Property
	'
	Private midEvento As String = ""
	Public Property idEvento As String
		Set(value As String)
			midEvento = value
		End Set
		Get
			idEvento = midEvento
		End Get
	End Property
	'
	Private mindRetificacao As Short
	Public Property indRetificacao As Short
		Set(value As Short)
			mindRetificacao = value
		End Set
		Get
			indRetificacao = mindRetificacao
		End Get
	End Property
	'
	Private mnrRecibo As String = ""
	Public Property nrRecibo As String
		Set(value As String)
			mnrRecibo = value
		End Set
		Get
			nrRecibo = mnrRecibo
		End Get
	End Property
	'
	Private mtpAmb As Short
	''' <summary>
	''' Saved with the record. VerifExistenciaRecAnterior and ExcluiVinc filter on the global
	''' gTipoAmbAtualeSocial, not on this property.
	''' </summary>
	Public Property tpAmb As Short
		Set(value As Short)
			mtpAmb = value
		End Set
		Get
			tpAmb = mtpAmb
		End Get
	End Property
	'
	Private mprocEmi As Short
	Public Property procEmi As Short
		Set(value As Short)
			mprocEmi = value
		End Set
		Get
			procEmi = mprocEmi
		End Get
	End Property
	'
	Private mverProc As String = ""
	Public Property verProc As String
		Set(value As String)
			mverProc = value
		End Set
		Get
			verProc = mverProc
		End Get
	End Property
	'
	Private mtpInscricao As Short
	Public Property tpInscricao As Short
		Set(value As Short)
			mtpInscricao = value
		End Set
		Get
			tpInscricao = mtpInscricao
		End Get
	End Property
	'
	Private mnrInscricao As String = ""
	Public Property nrInscricao As String
		Set(value As String)
			mnrInscricao = value
		End Set
		Get
			nrInscricao = mnrInscricao
		End Get
	End Property
	'
	Private mnomeTrab As String = ""
	Public Property nomeTrab As String
		Set(value As String)
			mnomeTrab = value
		End Set
		Get
			nomeTrab = mnomeTrab
		End Get
	End Property
	'
	Private mindMV As Short
	Public Property indMV As Short
		Set(value As Short)
			mindMV = value
		End Set
		Get
			indMV = mindMV
		End Get
	End Property
	'
	Private mCodCateg As String = ""
	Public Property CodCateg As String
		Set(value As String)
			mCodCateg = value
		End Set
		Get
			CodCateg = mCodCateg
		End Get
	End Property
	'
	Private mmtvDeslig As String = ""
	Public Property mtvDeslig As String
		Set(value As String)
			mmtvDeslig = value
		End Set
		Get
			mtvDeslig = mmtvDeslig
		End Get
	End Property
	'
	Private mdtDeslig As Object
	''' <summary>
	''' Object like DataGeracao: a NULL column is read back as "". Insert writes NULL for an empty
	''' trimmed value, and update writes NULL whenever IsDate6 does not accept it.
	''' </summary>
	Public Property dtDeslig As Object
		Set(value As Object)
			mdtDeslig = value
		End Set
		Get
			dtDeslig = mdtDeslig
		End Get
	End Property
	'
	Private mdtFimQuar As Object
	''' <summary>
	''' Same handling as dtDeslig in sMoveDados and in both branches of Salva.
	''' </summary>
	Public Property dtFimQuar As Object
		Set(value As Object)
			mdtFimQuar = value
		End Set
		Get
			dtFimQuar = mdtFimQuar
		End Get
	End Property
	'
	Private mnrReciboRetorno As String = ""
	''' <summary>
	''' Written as text by both INSERT and UPDATE. VerifExistenciaRecAnterior reads this column from
	''' earlier exported rows of the same worker and returns it through its ByRef argument.
	''' </summary>
	Public Property nrReciboRetorno As String
		Set(value As String)
			mnrReciboRetorno = value
		End Set
		Get
			nrReciboRetorno = mnrReciboRetorno
		End Get
	End Property
	'
	Public Property BDConexao() As ADODB.Connection
		Set(value As ADODB.Connection)
			' The freshly created Connection is replaced at once by the caller's object, so the
			' field refers to the caller's connection.
			mCnx = New ADODB.Connection()
			mCnx = value
			' Side effect: any earlier TotalSet = False is undone. To read a single record, assign
			' TotalSet after BDConexao.
			mTotalSet = True
		End Set
		Get
			BDConexao = mCnx
		End Get
	End Property

	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property


	Public WriteOnly Property TotalSet() As Boolean
		Set(value As Boolean)
			mTotalSet = value
		End Set
	End Property


	''' <summary>
	''' Kind of database behind the connection. It must be set before MontaSet, BuscaChave or
	''' VerifExistenciaRecAnterior, which treat the default -1 as not configured.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(value As Short)
			mTipoBanco = value
		End Set
	End Property


	Public WriteOnly Property OrdemSet() As Short
		Set(value As Short)
			mOrdemSet = value
		End Set
	End Property
	'

	Public Sub MontaSet()
		' Opens mDset and loads its first row into the fields. The outcome is Retorno 0 with data
		' loaded, 1 when nothing matched, or 2 for a missing connection, unset BDClasse, failed
		' translation or runtime error.
		On Error GoTo TrataErro
		Dim vSQL As String = ""
        '
        If (mCnx Is Nothing) Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        If (mTipoBanco = -1) Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        FechaRecordset(mDset)
        ' The previous recordset is closed and replaced, so calling MontaSet again restarts
        ' reading from the first matching row.
        mDset = Nothing
        mDset = New ADODB.Recordset()
		'
        vSQL = "SELECT * FROM ESO_S2399_REMUN"
        vSQL = vSQL & " WHERE "
		' In these fragments @ precedes dates, $[ ] wraps text and % precedes numbers. The whole
		' string is left for oSQL.CR_Traduz, and only its CR_SQLGerado output is executed.
		vSQL = vSQL & " DataGeracao = @" & mDataGeracao & ""
		vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		vSQL = vSQL & " AND Competencia = %" & mCompetencia & ""
		' The global gAbrirSomenteEvento narrows this one query to idEvento and is reset here, so
		' the next MontaSet ignores idEvento unless the flag is set again. If idEvento is empty,
		' the flag is left set.
		If (gAbrirSomenteEvento) And (midEvento <> "") Then
			vSQL = vSQL & " AND Idevento =$[" & midEvento & "]"
			gAbrirSomenteEvento = False
		End If
		' Single-record mode filters by chvIdentificacao and adds no ORDER BY. Full mode returns
		' the generation's rows in a fixed order.
		If (Not mTotalSet) Then
			vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		Else
            ' Example: rows for filial 2 named Bruno and Ana plus one for filial 1 come back as
            ' filial 1 first, then Ana, then Bruno.
            vSQL = vSQL & " Order By NroFilial, nomeTrab ASC"
        End If
		With oSQL
			If (.CR_Traduz(vSQL, False)) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
		' On no match the fields keep whatever they held before, so callers must check Retorno
		' before reading the properties.
		If (mDset.EOF) Then
            mRetorno = 1
			Exit Sub
		End If
		'
		Call sMoveDados()
		'
        Exit Sub
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
	End Sub
	'
	Public Function BuscaChave() As Boolean
		' Checks whether a row exists for the full five-column key without loading any of its
		' values. The answer is both returned and stored in mChaveExiste, and mBuscaChave is set
		' so that Salva may run.
		On Error GoTo TrataErro
		Dim vSQL As String = ""
		Dim vTBChave As ADODB.Recordset
		'
        mBuscaChave = False
        BuscaChave = False
		'
        If (mCnx Is Nothing) Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        '
        If (mTipoBanco = -1) Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        '
        vSQL = "SELECT * FROM ESO_S2399_REMUN"
        vSQL = vSQL & " WHERE "
		vSQL = vSQL & " DataGeracao = @" & mDataGeracao & ""
		vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		vSQL = vSQL & " AND Competencia = %" & mCompetencia & ""
		vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		'
		With oSQL
			If (.CR_Traduz(vSQL, False)) Then
				vTBChave = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' A translation failure skips setting mBuscaChave, so the function returns False
                ' and Salva stays blocked.
                GoTo Final
            End If
        End With
		'
		If (vTBChave.EOF) Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		'
		mBuscaChave = True
		'
Final:
        ' Reached on success, on translation failure and from the error handler, so the temporary
        ' recordset is closed on every path after the checks.
        FechaRecordset(vTBChave)
        vTBChave = Nothing
        Exit Function
        '
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' After an error both flags read False. The recordset is still closed through Final.
        Resume Final
	End Function
	'
	Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
		' Looks for the most recent exported record of the same worker in the current environment
		' and returns True with its receipt number only when that newest row has Exportado S.
		' Example: rows dated 10th with E and 5th with S give False and "", because only the first
		' row of the descending order is examined.
		On Error GoTo TrataErro
		Dim vSQL As String = ""
		Dim vTBChave As ADODB.Recordset
		'
        If (mCnx Is Nothing) Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If
        '
        If (mTipoBanco = -1) Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If
		'
		pnrReciboRetorno = ""
		'
		vSQL = "SELECT * FROM ESO_S2399_REMUN"
		vSQL = vSQL & " WHERE "
		vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		vSQL = vSQL & " AND Competencia = %" & mCompetencia & ""
		vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		vSQL = vSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
		' The environment comes from the global gTipoAmbAtualeSocial, not from the tpAmb property.
		vSQL = vSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial & ""
		vSQL = vSQL & " AND nrReciboRetorno Is not Null"
		' The extra comparison on nrReciboRetorno is added for every mTipoBanco except 1.
		If (mTipoBanco <> 1) Then
			'Oracle / Access / FoxPro
			vSQL = vSQL & " AND nrReciboRetorno <> $[@@] "
			'
		End If
		'
		vSQL = vSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
		'
		With oSQL
			If (.CR_Traduz(vSQL, False)) Then
				vTBChave = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
                GoTo Final
            End If
        End With
		'
		If (Not vTBChave.EOF) Then
			' An E row is newest but has no returned receipt yet, so it gives False even when an
			' older S row exists.
			If (vTBChave.Fields("Exportado").Value = "S") Then
				'
				pnrReciboRetorno = "" & vTBChave.Fields("nrReciboRetorno").Value
				VerifExistenciaRecAnterior = True
				'
			Else
				'
				'EXISTE REGISTRO ANTERIOR MAS AINDA NÃO RETORNOU O RECIBO
				pnrReciboRetorno = ""
				VerifExistenciaRecAnterior = False
				'
			End If
		Else
			'
			pnrReciboRetorno = ""
			VerifExistenciaRecAnterior = False
			'
		End If
		'
Final:
        FechaRecordset(vTBChave)
        vTBChave = Nothing
        Exit Function
        '
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
        VerifExistenciaRecAnterior = False
        Resume Final
	End Function
	'
	Public Sub Salva(pModo As Short)

		' Writes the current field values as an INSERT or an UPDATE. The choice is checked against
		' the last BuscaChave result: key absent with pModo 1 inserts; key absent with any other
		' pModo gives error 45; key present with pModo 1 gives error 15; key present with any
		' other pModo updates.
		On Error GoTo TrataErro
		Dim vSQL As String = ""
		Dim vModo As Short
		
        ' BuscaChave must have run successfully before Salva. A successful insert does not set
        ' mChaveExiste, so switching to update on the same key needs another BuscaChave.
        If (mBuscaChave = False) Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
		'
		If (mChaveExiste = False) Then
			If (pModo = 1) Then
				vModo = 1
			Else
				Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
				Exit Sub
			End If
		Else
			If (pModo = 1) Then
				Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
			Else
				vModo = 0
			End If
		End If
		'
MontaSQL:
		' The MontaSQL label above is the retry point used by the error handler. The statement is
		' rebuilt from the fields on every attempt.
		If (vModo = 1) Then
			'
			vSQL = "INSERT INTO ESO_S2399_REMUN("
			vSQL = vSQL & "DataGeracao,"
			vSQL = vSQL & "HoraGeracao,"
			vSQL = vSQL & "CodEmpresa,"
			vSQL = vSQL & "Competencia,"
			vSQL = vSQL & "NroFilial,"
			vSQL = vSQL & "cpfTrab,"
			vSQL = vSQL & "nisTrab,"
			vSQL = vSQL & "CodPessoa,"
			vSQL = vSQL & "chvIdentificacao,"
			vSQL = vSQL & "matricula,"
			vSQL = vSQL & "ESTipoCategoria,"
			vSQL = vSQL & "ESTipoVinculo,"
			vSQL = vSQL & "IndExportacao,"
			vSQL = vSQL & "Exportado,"
			vSQL = vSQL & "Evento,"
			vSQL = vSQL & "idEvento,"
			vSQL = vSQL & "indRetificacao,"
			vSQL = vSQL & "nrRecibo,"
			vSQL = vSQL & "tpAmb,"
			vSQL = vSQL & "procEmi,"
			vSQL = vSQL & "verProc,"
			vSQL = vSQL & "tpInscricao,"
			vSQL = vSQL & "nrInscricao,"
			vSQL = vSQL & "nomeTrab,"
			vSQL = vSQL & "indMV,"
			vSQL = vSQL & "codCateg,"
			vSQL = vSQL & "mtvDeslig,"
			vSQL = vSQL & "dtDeslig,"
			vSQL = vSQL & "dtFimQuar,"
			vSQL = vSQL & "nrReciboRetorno)"
			vSQL = vSQL & " VALUES ("
			' Trim applied to the Object value: the "" that sMoveDados stores for a NULL column
			' becomes NULL, and any other value is written after the @ date prefix.
			If (Trim(mDataGeracao) = "") Then
				vSQL = vSQL & "NULL,"
			Else
				vSQL = vSQL & "" & "@" & mDataGeracao & "" & ","
			End If
			vSQL = vSQL & "" & "$[" & mHoraGeracao & "]" & ","
			vSQL = vSQL & "" & "$[" & mCodEmpresa & "]" & ","
			vSQL = vSQL & "" & "%" & mCompetencia & "" & ","
			vSQL = vSQL & "" & "%" & mNroFilial & "" & ","
			vSQL = vSQL & "" & "$[" & mcpfTrab & "]" & ","
			vSQL = vSQL & "" & "$[" & mnisTrab & "]" & ","
			vSQL = vSQL & "" & "%" & mCodPessoa & "" & ","
			vSQL = vSQL & "" & "$[" & mchvIdentificacao & "]" & ","
			vSQL = vSQL & "" & "$[" & mmatricula & "]" & ","
			vSQL = vSQL & "" & "%" & mESTipoCategoria & "" & ","
			vSQL = vSQL & "" & "%" & mESTipoVinculo & "" & ","
			vSQL = vSQL & "" & "$[" & mIndExportacao & "]" & ","
			vSQL = vSQL & "" & "$[" & mExportado & "]" & ","
			vSQL = vSQL & "" & "$[" & mEvento & "]" & ","
			vSQL = vSQL & "" & "$[" & midEvento & "]" & ","
			vSQL = vSQL & "" & "%" & mindRetificacao & "" & ","
			vSQL = vSQL & "" & "$[" & mnrRecibo & "]" & ","
			vSQL = vSQL & "" & "%" & mtpAmb & "" & ","
			vSQL = vSQL & "" & "%" & mprocEmi & "" & ","
			vSQL = vSQL & "" & "$[" & mverProc & "]" & ","
			vSQL = vSQL & "" & "%" & mtpInscricao & "" & ","
			vSQL = vSQL & "" & "$[" & mnrInscricao & "]" & ","
			vSQL = vSQL & "" & "$[" & mnomeTrab & "]" & ","
			vSQL = vSQL & "" & "%" & mindMV & "" & ","
			vSQL = vSQL & "" & "$[" & mCodCateg & "]" & ","
			vSQL = vSQL & "" & "$[" & mmtvDeslig & "]" & ","
			If (Trim(mdtDeslig) = "") Then
				vSQL = vSQL & "NULL,"
			Else
				vSQL = vSQL & "" & "@" & mdtDeslig & "" & ","
			End If
			If (Trim(mdtFimQuar) = "") Then
				vSQL = vSQL & "NULL,"
			Else
				vSQL = vSQL & "" & "@" & mdtFimQuar & "" & ","
			End If
			vSQL = vSQL & "" & "$[" & mnrReciboRetorno & "]" & ")"
		Else
			' The five key columns are not in the SET list; they only select the row. Changing a
			' key therefore needs a delete and a new insert.
			vSQL = "UPDATE ESO_S2399_REMUN SET "
			vSQL = vSQL & "NroFilial = %" & mNroFilial & ","
			vSQL = vSQL & "cpfTrab =$[" & mcpfTrab & "],"
			vSQL = vSQL & "nisTrab =$[" & mnisTrab & "],"
			vSQL = vSQL & "CodPessoa = %" & mCodPessoa & ","
			vSQL = vSQL & "matricula =$[" & mmatricula & "],"
			vSQL = vSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
			vSQL = vSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
			vSQL = vSQL & "IndExportacao =$[" & mIndExportacao & "],"
			vSQL = vSQL & "Exportado =$[" & mExportado & "],"
			vSQL = vSQL & "Evento =$[" & mEvento & "],"
			vSQL = vSQL & "idEvento =$[" & midEvento & "],"
			vSQL = vSQL & "indRetificacao = %" & mindRetificacao & ","
			vSQL = vSQL & "nrRecibo =$[" & mnrRecibo & "],"
			vSQL = vSQL & "tpAmb = %" & mtpAmb & ","
			vSQL = vSQL & "procEmi = %" & mprocEmi & ","
			vSQL = vSQL & "verProc =$[" & mverProc & "],"
			vSQL = vSQL & "tpInscricao = %" & mtpInscricao & ","
			vSQL = vSQL & "nrInscricao =$[" & mnrInscricao & "],"
			vSQL = vSQL & "nomeTrab =$[" & mnomeTrab & "],"
			vSQL = vSQL & "indMV = %" & mindMV & ","
			vSQL = vSQL & "codCateg =$[" & mCodCateg & "],"
			vSQL = vSQL & "mtvDeslig =$[" & mmtvDeslig & "],"
			' The update decides by IsDate6 rather than by an empty check, so any value IsDate6
			' does not accept is stored as NULL.
			If (IsDate6(mdtDeslig) = False) Then
				vSQL = vSQL & "dtDeslig = NULL,"
			Else
				vSQL = vSQL & "dtDeslig = @" & mdtDeslig & ","
			End If
			If (IsDate6(mdtFimQuar) = False) Then
				vSQL = vSQL & "dtFimQuar = NULL,"
			Else
				vSQL = vSQL & "dtFimQuar = @" & mdtFimQuar & ","
			End If
			vSQL = vSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
			vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & mDataGeracao & ""
			vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			vSQL = vSQL & " AND Competencia = %" & mCompetencia & ""
			vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		End If
		'
        With oSQL
            If (.CR_Traduz(vSQL, False)) Then
                ' Retorno becomes 0 once Execute returns. The number of affected rows is not read,
                ' so an UPDATE that matched no row still reports 0.
                Call mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        '
        mRetorno = 0
        '
Final:
        Exit Sub
TrataErro:
        ' If CR_ExibeErros returns 4, the statement is rebuilt and executed again from MontaSQL.
        ' Any other answer ends the method with Retorno 2.
        If (oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4) Then
            Resume MontaSQL
        Else
            mRetorno = 2
            Resume Final
        End If
        '
    End Sub
    '
    Private Sub sMoveDados()
        ' Copies the current mDset row into every field, turning NULL into "" for text and date
        ' fields and 0 for numeric ones, then sets Retorno 0. MontaSet and LeProximo rely on it
        ' for loading values.
        On Error GoTo TrataErro
        ' An empty or missing recordset reports 1 and leaves all fields unchanged.
        If (mDset Is Nothing) Then
            mRetorno = 1
            Exit Sub
        End If
        If (mDset.EOF) Then
            mRetorno = 1
            Exit Sub
        End If
		'
		If (IsNull6(mDset.Fields("DataGeracao").Value)) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
        '
		If (IsNull6(mDset.Fields("HoraGeracao").Value)) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
        '
		If (IsNull6(mDset.Fields("CodEmpresa").Value)) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
        '
		If (IsNull6(mDset.Fields("Competencia").Value)) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If
        '
		If (IsNull6(mDset.Fields("NroFilial").Value)) Then
			mNroFilial = 0
		Else
			' Assigning to Short converts the column value. A value outside the Short range raises
			' an error that ends with Retorno 2, and the fields copied before it keep their new
			' values.
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
        '
		If (IsNull6(mDset.Fields("cpfTrab").Value)) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
        '
		If (IsNull6(mDset.Fields("nisTrab").Value)) Then
			mnisTrab = ""
		Else
			mnisTrab = mDset.Fields("nisTrab").Value
		End If
        '
		If (IsNull6(mDset.Fields("CodPessoa").Value)) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
        '
		If (IsNull6(mDset.Fields("chvIdentificacao").Value)) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
        '
		If (IsNull6(mDset.Fields("matricula").Value)) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If
        '
		If (IsNull6(mDset.Fields("ESTipoCategoria").Value)) Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
		End If
        '
		If (IsNull6(mDset.Fields("ESTipoVinculo").Value)) Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
		End If
        '
		If (IsNull6(mDset.Fields("IndExportacao").Value)) Then
			mIndExportacao = ""
		Else
			mIndExportacao = mDset.Fields("IndExportacao").Value
		End If
        '
		If (IsNull6(mDset.Fields("Exportado").Value)) Then
			mExportado = ""
		Else
			mExportado = mDset.Fields("Exportado").Value
		End If
        '
		If (IsNull6(mDset.Fields("Evento").Value)) Then
			mEvento = ""
		Else
			mEvento = mDset.Fields("Evento").Value
		End If
        '
		If (IsNull6(mDset.Fields("idEvento").Value)) Then
			midEvento = ""
		Else
			midEvento = mDset.Fields("idEvento").Value
		End If
        '
		If (IsNull6(mDset.Fields("indRetificacao").Value)) Then
			mindRetificacao = 0
		Else
			mindRetificacao = mDset.Fields("indRetificacao").Value
		End If
        '
		If (IsNull6(mDset.Fields("nrRecibo").Value)) Then
			mnrRecibo = ""
		Else
			mnrRecibo = mDset.Fields("nrRecibo").Value
		End If
        '
		If (IsNull6(mDset.Fields("tpAmb").Value)) Then
			mtpAmb = 0
		Else
			mtpAmb = mDset.Fields("tpAmb").Value
		End If
        '
		If (IsNull6(mDset.Fields("procEmi").Value)) Then
			mprocEmi = 0
		Else
			mprocEmi = mDset.Fields("procEmi").Value
		End If
        '
		If (IsNull6(mDset.Fields("verProc").Value)) Then
			mverProc = ""
		Else
			mverProc = mDset.Fields("verProc").Value
		End If
        '
		If (IsNull6(mDset.Fields("tpInscricao").Value)) Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If
        '
		If (IsNull6(mDset.Fields("nrInscricao").Value)) Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If
        '
		If (IsNull6(mDset.Fields("nomeTrab").Value)) Then
			mnomeTrab = ""
		Else
			mnomeTrab = mDset.Fields("nomeTrab").Value
		End If
        '
		If (IsNull6(mDset.Fields("indMV").Value)) Then
			mindMV = 0
		Else
			mindMV = mDset.Fields("indMV").Value
		End If
        '
		If (IsNull6(mDset.Fields("CodCateg").Value)) Then
			mCodCateg = ""
		Else
			mCodCateg = mDset.Fields("CodCateg").Value
		End If
        '
		If (IsNull6(mDset.Fields("mtvDeslig").Value)) Then
			mmtvDeslig = ""
		Else
			mmtvDeslig = mDset.Fields("mtvDeslig").Value
		End If
        '
		If (IsNull6(mDset.Fields("dtDeslig").Value)) Then
			' A NULL date becomes "", which Salva's insert turns back into NULL. Reading and
			' re-saving therefore keeps the column empty.
			mdtDeslig = ""
		Else
			mdtDeslig = mDset.Fields("dtDeslig").Value
		End If
        '
		If (IsNull6(mDset.Fields("dtFimQuar").Value)) Then
			mdtFimQuar = ""
		Else
			mdtFimQuar = mDset.Fields("dtFimQuar").Value
		End If
        '
		If (IsNull6(mDset.Fields("nrReciboRetorno").Value)) Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
		End If
        '
		mRetorno = 0
        '
        Exit Sub
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    '
    Public Sub Exclui()
        '
        On Error GoTo TrataErro
        ' Deletes the unexported records of one generation together with their child rows.
        ' Example: with NroFilial 0 and a generation holding three unexported rows and one with
        ' Exportado S, the three are deleted and the exported one stays.
        Dim vSQL As String = ""
        Dim rset As ADODB.Recordset
        '
        vSQL = "SELECT * FROM ESO_S2399_REMUN"
        vSQL = vSQL & " WHERE "
		vSQL = vSQL & " DataGeracao = @" & mDataGeracao & ""
		vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		vSQL = vSQL & " AND Competencia = %" & mCompetencia & ""
		' Exported rows (S or E) are never selected, so neither they nor their child rows are
		' deleted here.
		vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        '
        If (mNroFilial <> 0) Then
			vSQL = vSQL & " AND NroFilial = %" & mNroFilial & ""
			vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        End If
        '
        With oSQL
            If (.CR_Traduz(vSQL, False)) Then
                rset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        '
        Do While Not rset.EOF
            'Exclui registro principal
            vSQL = "DELETE FROM ESO_S2399_REMUN"
            ' Each DELETE takes its key from the selected row, so a generation-wide selection
            ' removes every worker by its own chvIdentificacao.
            vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value & ""
			vSQL = vSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
			vSQL = vSQL & " AND Competencia = %" & rset.Fields("Competencia").Value & ""
			vSQL = vSQL & " AND chvIdentificacao =$[" & rset.Fields("chvIdentificacao").Value & "]"
            With oSQL
                If (.CR_Traduz(vSQL, False)) Then
                    Call mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    ' A translation failure stops the loop. This method opens no transaction, so
                    ' rows already deleted for earlier records or tables stay deleted.
                    GoTo Final
                End If
            End With
            '
            'Exclui registro filhos
			vSQL = "DELETE FROM ESO_S2399_REMUN_REC"
			vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value & ""
			vSQL = vSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
			vSQL = vSQL & " AND Competencia = %" & rset.Fields("Competencia").Value & ""
			vSQL = vSQL & " AND chvIdentificacao =$[" & rset.Fields("chvIdentificacao").Value & "]"
            With oSQL
                If (.CR_Traduz(vSQL, False)) Then
                    Call mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    GoTo Final
                End If
            End With
            '
            'Exclui registro filhos
			vSQL = "DELETE FROM ESO_S2399_REMUN_REC_ITENS"
			vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value & ""
			vSQL = vSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
			vSQL = vSQL & " AND Competencia = %" & rset.Fields("Competencia").Value & ""
			vSQL = vSQL & " AND chvIdentificacao =$[" & rset.Fields("chvIdentificacao").Value & "]"
            With oSQL
                If (.CR_Traduz(vSQL, False)) Then
                    Call mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    GoTo Final
                End If
            End With
            '
            'Exclui os demais registros filhos, como ExcluiVinc
            For Each vTabela As String In New String() {"ESO_S2399_REMUN_PROC_JUDICIAL", "ESO_S2399_REMUN_OUTR_REM_MV", "ESO_S2399_REMUN_REC_PLSAUOP", "ESO_S2399_REMUN_REC_PLSAUOPDP"}
                ' The same key condition clears the four remaining child tables. ExcluiVinc lists
                ' its child tables separately, so a new child table must be added in both methods.
                vSQL = "DELETE FROM " & vTabela
                vSQL = vSQL & " WHERE "
                vSQL = vSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value & ""
                vSQL = vSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
                vSQL = vSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
                vSQL = vSQL & " AND Competencia = %" & rset.Fields("Competencia").Value & ""
                vSQL = vSQL & " AND chvIdentificacao =$[" & rset.Fields("chvIdentificacao").Value & "]"
                With oSQL
                    If (.CR_Traduz(vSQL, False)) Then
                        Call mCnx.Execute(.CR_SQLGerado)
                    Else
                        Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                        mRetorno = 2
                        GoTo Final
                    End If
                End With
            Next
            '
            rset.MoveNext()
            '
        Loop
        '
        mRetorno = 0
        '
Final:
        ' Reached on success, on failure and from the handler, so the selecting recordset is
        ' closed on every path after it was opened.
        FechaRecordset(rset)
        rset = Nothing
        Exit Sub
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
        mRetorno = 2
        Resume Final
        '
    End Sub
	'
	Public Sub ExcluiVinc()
		'
		On Error GoTo TrataErro
		' Deletes this worker's unexported records for CodEmpresa and Competencia in the current
		' environment, across every DataGeracao and HoraGeracao, along with the same six child
		' tables as Exclui. Example: one generation with Exportado NULL and another with S means
		' only the first one's rows are removed.
		Dim vSQL As String = ""
		Dim rset As ADODB.Recordset
		'
		vSQL = "SELECT * FROM ESO_S2399_REMUN"
		vSQL = vSQL & " WHERE "
		vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		vSQL = vSQL & " AND Competencia = %" & mCompetencia & ""
		vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' The environment comes from the global gTipoAmbAtualeSocial, so the tpAmb property has no
		' effect on which rows are deleted.
		vSQL = vSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial & ""
		'
		With oSQL
			If (.CR_Traduz(vSQL, False)) Then
				rset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        '
        Do While Not rset.EOF
            'Exclui registro principal
            vSQL = "DELETE FROM ESO_S2399_REMUN"
            vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value & ""
			vSQL = vSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
			vSQL = vSQL & " AND Competencia = %" & rset.Fields("Competencia").Value & ""
			' Uses the property rather than the row's value; the SELECT already limited rows to
			' this chvIdentificacao, so both are equal.
			vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            With oSQL
                If (.CR_Traduz(vSQL, False)) Then
                    Call mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    GoTo Final
                End If
            End With
            '
            'Exclui registro filhos
			vSQL = "DELETE FROM ESO_S2399_REMUN_REC"
			vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value & ""
			vSQL = vSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
			vSQL = vSQL & " AND Competencia = %" & rset.Fields("Competencia").Value & ""
			vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			With oSQL
				If (.CR_Traduz(vSQL, False)) Then
					Call mCnx.Execute(.CR_SQLGerado)
				Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    GoTo Final
                End If
            End With
            '
			'Exclui registro filhos
			vSQL = "DELETE FROM ESO_S2399_REMUN_REC_ITENS"
			vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value & ""
			vSQL = vSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
			vSQL = vSQL & " AND Competencia = %" & rset.Fields("Competencia").Value & ""
			vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			With oSQL
				If (.CR_Traduz(vSQL, False)) Then
					Call mCnx.Execute(.CR_SQLGerado)
				Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    GoTo Final
                End If
            End With
            '
            'Exclui registro filhos
			vSQL = "DELETE FROM ESO_S2399_REMUN_PROC_JUDICIAL"
			vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value & ""
			vSQL = vSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
			vSQL = vSQL & " AND Competencia = %" & rset.Fields("Competencia").Value & ""
			vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			With oSQL
				If (.CR_Traduz(vSQL, False)) Then
					Call mCnx.Execute(.CR_SQLGerado)
				Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    GoTo Final
                End If
			End With
			'
			'Exclui registro filhos
			vSQL = "DELETE FROM ESO_S2399_REMUN_OUTR_REM_MV"
			vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value & ""
			vSQL = vSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
			vSQL = vSQL & " AND Competencia = %" & rset.Fields("Competencia").Value & ""
			vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			With oSQL
				If (.CR_Traduz(vSQL, False)) Then
					Call mCnx.Execute(.CR_SQLGerado)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					mRetorno = 2
					GoTo Final
				End If
			End With
			'
			'Exclui registro filhos
			vSQL = "DELETE FROM ESO_S2399_REMUN_REC_PLSAUOP"
			vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value & ""
			vSQL = vSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
			vSQL = vSQL & " AND Competencia = %" & rset.Fields("Competencia").Value & ""
			vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			With oSQL
				If (.CR_Traduz(vSQL, False)) Then
					Call mCnx.Execute(.CR_SQLGerado)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					mRetorno = 2
					GoTo Final
				End If
			End With
			'
			'Exclui registro filhos
			vSQL = "DELETE FROM ESO_S2399_REMUN_REC_PLSAUOPDP"
			vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value & ""
			vSQL = vSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
			vSQL = vSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
			vSQL = vSQL & " AND Competencia = %" & rset.Fields("Competencia").Value & ""
			vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			With oSQL
				If (.CR_Traduz(vSQL, False)) Then
					Call mCnx.Execute(.CR_SQLGerado)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					mRetorno = 2
					GoTo Final
				End If
			End With
			'
			rset.MoveNext()
			'
		Loop
		'
		mRetorno = 0
		'
Final:
		' Closes the selecting recordset whether the loop finished, stopped on a translation
		' failure or came from the error handler.
		FechaRecordset(rset)
		rset = Nothing
		Exit Sub
TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
		mRetorno = 2
		Resume Final
		'
	End Sub
    '
    Public Sub LeProximo()
        '
        On Error Resume Next
        '
        If (mDset Is Nothing) Then
            ' Without a prior MontaSet there is nothing to advance, and the call reports 1.
            mRetorno = 1
            Exit Sub
        End If
        ' Typical loop: call MontaSet, then, while Retorno is 0, read the properties and call
        ' LeProximo. On Error Resume Next lets a MoveNext error fall through to the EOF check.
        mDset.MoveNext()
        ' At the end the fields keep the last row's values and Retorno becomes 1. Otherwise
        ' sMoveDados loads the new row and sets Retorno itself.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            '
            Call sMoveDados()
            '
        End If
        '
    End Sub
    '
    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes the recordset and clears both references. mCnx is only set to Nothing, not closed, so
    ''' the connection remains with the code that supplied it.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    Public Sub New()
        MyBase.New()
        ' The initializer it calls is empty, so construction only relies on the field
        ' initializers, such as mTipoBanco -1.
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' The cleanup runs under On Error Resume Next and only clears fields, so calling Dispose more
    ''' than once does no further work.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing argument is not examined; every call performs the same cleanup through
    ''' Class_Terminate_VB6.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub


End Class
