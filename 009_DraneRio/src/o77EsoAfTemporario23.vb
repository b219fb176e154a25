' Maps rows of ESO_AFAST_TEMPORARIO to an object that has one property per column, and reads,
' inserts, updates and deletes those rows through an ADODB connection supplied by the caller. A
' caller assigns BDConexao and BDClasse and fills the eight key properties (DataGeracao,
' HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, DtOcorrencia, CodMotivo, TpOcrAfast). It
' then calls MontaSet and LeProximo to read rows, or BuscaChave followed by Salva to write one.
' Every statement is built as text with $[...], @ and % markers, passed to oSQL.CR_Traduz, and run
' from CR_SQLGerado. Outcomes come back through Retorno: 0 for success, 1 for no row or past the
' last row, and 2 for an error already shown through oErr.CR_ExibeErros.
Imports ADODB
Imports VBLibrary

''' <summary>
''' Instances keep state between calls. The recordset opened by MontaSet stays open for LeProximo,
''' and the flags set by BuscaChave control the next Salva, so the key properties should not change
''' between those paired calls. Dispose closes the recordset.
''' </summary>
Friend Class o77EsoAfTemporario23
	Implements System.IDisposable

	'-----------------------------------------------------------------------------------------
	'Objetivo..: Tabela de trabalho de Afastamento temporário
	'-----------------------------------------------------------------------------------------

	Const ctObj As String = "o77EsoAfTemporario23"

	'*** Propriedades Privadas
	Dim mChaveExiste As Boolean = False
	''' <summary>
	''' mBuscaChave records that BuscaChave finished its query, and mChaveExiste, declared just
	''' above, records whether that query found a row. Salva refuses to run unless mBuscaChave is
	''' True, and uses mChaveExiste to choose between INSERT and UPDATE. Salva does not reset either
	''' flag, so both describe the table as it was at the last BuscaChave.
	''' </summary>
	Dim mBuscaChave As Boolean = False
	''' <summary>
	''' Connection assigned through BDConexao, and every statement runs on it. MontaSet and
	''' BuscaChave stop with error 1002 while it is Nothing. The retrieval searches and both deletes
	''' do not check it, so a missing connection surfaces there as a runtime error.
	''' </summary>
	Dim mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet and walked by LeProximo. It stays open between calls and is
	''' closed by the next MontaSet or by Dispose. BuscaChave and the two retification searches each
	''' declare a local variable with the same name, so they leave this recordset and its position
	''' untouched.
	''' </summary>
	Dim mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Result code of the last MontaSet, sMoveDados, LeProximo, Salva, Exclui or ExcluiVinc: 0 for
	''' success, 1 for no row or past the end, 2 for an error. The Busca functions report only
	''' through their return value and leave this code unchanged.
	''' </summary>
	Dim mRetorno As Short
	''' <summary>
	''' When True, MontaSet returns every row sharing the first four key columns, sorted. When
	''' False, it adds the other four key columns. Assigning BDConexao forces this flag to True, so
	''' a caller that wants a single-key read must write TotalSet = False after assigning the
	''' connection.
	''' </summary>
	Dim mTotalSet As Boolean
	''' <summary>
	''' Sort selector for MontaSet. Every value currently falls into Case Else, so every value gives
	''' the same ORDER BY.
	''' </summary>
	Dim mOrdemSet As Short
	''' <summary>
	''' Database kind written through BDClasse. The value -1 means it has not been set, and MontaSet
	''' and BuscaChave refuse to run with error 1020 until it changes. Only the value 1 alters any
	''' SQL text, in the two retification searches.
	''' </summary>
	Dim mTipoBanco As Short = -1
	''' <summary>
	''' Date fields are held as Object because sMoveDados stores an empty string for a NULL column
	''' and the column value otherwise. Salva turns such values back into NULL: in the INSERT when
	''' the value is blank, and in the UPDATE when the value is not a date.
	''' </summary>
	Dim mDataGeracao As Object
	Dim mHoraGeracao As String = ""
	Dim mCodEmpresa As String = ""
	Dim mNroFilial As Short
	Dim mcpfTrab As String = ""
	Dim mnisTrab As String = ""
	Dim mCodPessoa As Integer
	Dim mchvIdentificacao As String = ""
	Dim mmatricula As String = ""
	Dim mDtOcorrencia As Object
	Dim mCodMotivo As String = ""
	Dim mTpOcrAfast As Short
	Dim mESTipoCategoria As Short
	Dim mESTipoVinculo As Short
	Dim mDtInicioIntervGeracao As Object
	Dim mDtFinalIntervGeracao As Object
	Dim mDtGeracao As Object
	Dim mIndExportacao As String = ""
	''' <summary>
	''' Rows whose Exportado is S or E are never deleted by Exclui or ExcluiVinc. Only those rows
	''' are read by BuscaRetificacao, and only S rows by BuscaRetificacaoAltMotivo.
	''' </summary>
	Dim mExportado As String = ""
	Dim mEvento As String = ""
	''' <summary>
	''' When this is non-empty and the global gAbrirSomenteEvento is True, MontaSet also filters on
	''' Idevento.
	''' </summary>
	Dim midEvento As String = ""
	Dim mindRetificacao As Short
	Dim mnrRecibo As String = ""
	''' <summary>
	''' Stored per row. The retification searches and ExcluiVinc compare the tpAmb column with the
	''' global gTipoAmbAtualeSocial, not with this field.
	''' </summary>
	Dim mtpAmb As Short
	Dim mprocEmi As Short
	Dim mverProc As String = ""
	Dim mtpInscricao As Short
	Dim mnrInscricao As String = ""
	Dim mnomeTrab As String = ""
	Dim mcodCateg As String = ""
	Dim mdtAfastamento As Object
	Dim mcodMotAfastamento As String = ""
	Dim minfoMesmoMtv As String = ""
	Dim mtpAcidenteTransito As Short
	Dim mobservacaoAf1 As String = ""
	Dim mobservacaoAf2 As String = ""
	Dim mobservacaoAf3 As String = ""
	Dim mobservacaoAf4 As String = ""
	Dim mcodCID As String = ""
	Dim mqtdDiasAfastamento As Short
	Dim mnomeMedico As String = ""
	Dim mideOC As Short
	Dim mnrCRM As String = ""
	Dim mufCRM As String = ""
	Dim mcnpjCessionario As String = ""
	Dim minfoOnus As Short
	Dim mcnpjSindicato As String = ""
	Dim minfoOnusRemuneracao As Short
	Dim mRetifOrigRetif As Short
	Dim mRetifTpProc As Short
	Dim mRetifNrProc As String = ""
	Dim mdtRetorno As Object
	Dim mcodMotAfastamentoRet As String = ""
	''' <summary>
	''' The retification searches read this column from the newest matching row and hand it back
	''' through their ByRef argument.
	''' </summary>
	Dim mnrReciboRetorno As String = ""
	Dim mChaveAlteracao As String = ""

	'*** Propriedades Públicas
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

	''' <summary>
	''' Key column. In Exclui, the value 0 widens the delete from one key to every unmarked row that
	''' shares DataGeracao, HoraGeracao and CodEmpresa.
	''' </summary>
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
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

	Public Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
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

	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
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

	''' <summary>
	''' Key date. The WHERE clauses append it after @ with no blank check; only Salva's INSERT turns
	''' a blank value into NULL.
	''' </summary>
	Public Property DtOcorrencia() As Object
		Get
			DtOcorrencia = mDtOcorrencia
		End Get
		Set(ByVal Value As Object)
			mDtOcorrencia = Value
		End Set
	End Property

	Public Property CodMotivo() As String
		Get
			CodMotivo = mCodMotivo
		End Get
		Set(ByVal Value As String)
			mCodMotivo = Value
		End Set
	End Property

	Public Property TpOcrAfast() As Short
		Get
			TpOcrAfast = mTpOcrAfast
		End Get
		Set(ByVal Value As Short)
			mTpOcrAfast = Value
		End Set
	End Property

	Public Property ESTipoCategoria() As Short
		Get
			ESTipoCategoria = mESTipoCategoria
		End Get
		Set(ByVal Value As Short)
			mESTipoCategoria = Value
		End Set
	End Property

	Public Property ESTipoVinculo() As Short
		Get
			ESTipoVinculo = mESTipoVinculo
		End Get
		Set(ByVal Value As Short)
			mESTipoVinculo = Value
		End Set
	End Property

	Public Property DtInicioIntervGeracao() As Object
		Get
			DtInicioIntervGeracao = mDtInicioIntervGeracao
		End Get
		Set(ByVal Value As Object)
			mDtInicioIntervGeracao = Value
		End Set
	End Property

	Public Property DtFinalIntervGeracao() As Object
		Get
			DtFinalIntervGeracao = mDtFinalIntervGeracao
		End Get
		Set(ByVal Value As Object)
			mDtFinalIntervGeracao = Value
		End Set
	End Property

	Public Property DtGeracao() As Object
		Get
			DtGeracao = mDtGeracao
		End Get
		Set(ByVal Value As Object)
			mDtGeracao = Value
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

	''' <summary>
	''' Filter for MontaSet, applied only while gAbrirSomenteEvento is set.
	''' </summary>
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

	Public Property nomeTrab() As String
		Get
			nomeTrab = mnomeTrab
		End Get
		Set(ByVal Value As String)
			mnomeTrab = Value
		End Set
	End Property

	Public Property codCateg() As String
		Get
			codCateg = mcodCateg
		End Get
		Set(ByVal Value As String)
			mcodCateg = Value
		End Set
	End Property

	Public Property dtAfastamento() As Object
		Get
			dtAfastamento = mdtAfastamento
		End Get
		Set(ByVal Value As Object)
			mdtAfastamento = Value
		End Set
	End Property

	Public Property codMotAfastamento() As String
		Get
			codMotAfastamento = mcodMotAfastamento
		End Get
		Set(ByVal Value As String)
			mcodMotAfastamento = Value
		End Set
	End Property

	Public Property infoMesmoMtv() As String
		Get
			infoMesmoMtv = minfoMesmoMtv
		End Get
		Set(ByVal Value As String)
			minfoMesmoMtv = Value
		End Set
	End Property

	Public Property tpAcidenteTransito() As Short
		Get
			tpAcidenteTransito = mtpAcidenteTransito
		End Get
		Set(ByVal Value As Short)
			mtpAcidenteTransito = Value
		End Set
	End Property

	Public Property observacaoAf1() As String
		Get
			observacaoAf1 = mobservacaoAf1
		End Get
		Set(ByVal Value As String)
			mobservacaoAf1 = Value
		End Set
	End Property

	Public Property observacaoAf2() As String
		Get
			observacaoAf2 = mobservacaoAf2
		End Get
		Set(ByVal Value As String)
			mobservacaoAf2 = Value
		End Set
	End Property

	Public Property observacaoAf3() As String
		Get
			observacaoAf3 = mobservacaoAf3
		End Get
		Set(ByVal Value As String)
			mobservacaoAf3 = Value
		End Set
	End Property

	Public Property observacaoAf4() As String
		Get
			observacaoAf4 = mobservacaoAf4
		End Get
		Set(ByVal Value As String)
			mobservacaoAf4 = Value
		End Set
	End Property

	Public Property codCID() As String
		Get
			codCID = mcodCID
		End Get
		Set(ByVal Value As String)
			mcodCID = Value
		End Set
	End Property

	Public Property qtdDiasAfastamento() As Short
		Get
			qtdDiasAfastamento = mqtdDiasAfastamento
		End Get
		Set(ByVal Value As Short)
			mqtdDiasAfastamento = Value
		End Set
	End Property

	Public Property nomeMedico() As String
		Get
			nomeMedico = mnomeMedico
		End Get
		Set(ByVal Value As String)
			mnomeMedico = Value
		End Set
	End Property

	Public Property ideOC() As Short
		Get
			ideOC = mideOC
		End Get
		Set(ByVal Value As Short)
			mideOC = Value
		End Set
	End Property

	Public Property nrCRM() As String
		Get
			nrCRM = mnrCRM
		End Get
		Set(ByVal Value As String)
			mnrCRM = Value
		End Set
	End Property

	Public Property ufCRM() As String
		Get
			ufCRM = mufCRM
		End Get
		Set(ByVal Value As String)
			mufCRM = Value
		End Set
	End Property

	Public Property cnpjCessionario() As String
		Get
			cnpjCessionario = mcnpjCessionario
		End Get
		Set(ByVal Value As String)
			mcnpjCessionario = Value
		End Set
	End Property

	Public Property infoOnus() As Short
		Get
			infoOnus = minfoOnus
		End Get
		Set(ByVal Value As Short)
			minfoOnus = Value
		End Set
	End Property

	Public Property cnpjSindicato() As String
		Get
			cnpjSindicato = mcnpjSindicato
		End Get
		Set(ByVal Value As String)
			mcnpjSindicato = Value
		End Set
	End Property

	Public Property infoOnusRemuneracao() As Short
		Get
			infoOnusRemuneracao = minfoOnusRemuneracao
		End Get
		Set(ByVal Value As Short)
			minfoOnusRemuneracao = Value
		End Set
	End Property

	Public Property RetifOrigRetif() As Short
		Get
			RetifOrigRetif = mRetifOrigRetif
		End Get
		Set(ByVal Value As Short)
			mRetifOrigRetif = Value
		End Set
	End Property

	Public Property RetifTpProc() As Short
		Get
			RetifTpProc = mRetifTpProc
		End Get
		Set(ByVal Value As Short)
			mRetifTpProc = Value
		End Set
	End Property

	Public Property RetifNrProc() As String
		Get
			RetifNrProc = mRetifNrProc
		End Get
		Set(ByVal Value As String)
			mRetifNrProc = Value
		End Set
	End Property

	Public Property dtRetorno() As Object
		Get
			dtRetorno = mdtRetorno
		End Get
		Set(ByVal Value As Object)
			mdtRetorno = Value
		End Set
	End Property

	Public Property codMotAfastamentoRet() As String
		Get
			codMotAfastamentoRet = mcodMotAfastamentoRet
		End Get
		Set(ByVal Value As String)
			mcodMotAfastamentoRet = Value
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

	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal Value As String)
			mChaveAlteracao = Value
		End Set
	End Property

	''' <summary>
	''' Assigning a connection also sets mTotalSet to True, so TotalSet must be written after this
	''' property when MontaSet should read one key. The getter returns the connection the instance
	''' uses.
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
	''' Read after each call. For example, MontaSet on a key with no rows leaves 1 here and does not
	''' change the properties.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	''' <summary>
	''' Write-only switch read by MontaSet; see mTotalSet for its effect.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property

	''' <summary>
	''' Stores the database kind in mTipoBanco. A value other than -1 must be set before MontaSet or
	''' BuscaChave will run.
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
	''' Opens mDset for the current key and loads its first row into the properties through
	''' sMoveDados, leaving the recordset positioned for LeProximo. A missing connection or database
	''' kind gives Retorno 2 after a message. When the query returns no rows, Retorno becomes 1 and
	''' the properties keep their previous values.
	''' </summary>
	Public Sub MontaSet()

		On Error GoTo Erro_Renamed

		Dim wComando As String = ""

		If mCnx Is Nothing Then
			oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		Select Case mTipoBanco
			Case -1
				oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
				mRetorno = 2
				Exit Sub
		End Select

		' Closes any recordset left by an earlier call before replacing it, so repeated MontaSet
		' calls do not keep old sets open.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset

		' The first four key columns always filter. The optional event filter and either the
		' remaining key columns or the ORDER BY are appended after them.
		wComando = "SELECT * FROM ESO_AFAST_TEMPORARIO"
		wComando = wComando & " WHERE "
		wComando = wComando & " DataGeracao = @" & mDataGeracao
		wComando = wComando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wComando = wComando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wComando = wComando & " AND NroFilial = %" & CStr(mNroFilial)

		' gAbrirSomenteEvento is a global one-shot switch. It is cleared here once applied, so the
		' next MontaSet reads without the event filter unless the switch is set again. With an
		' empty idEvento, the switch is neither applied nor cleared and stays set for a later
		' call.
		If gAbrirSomenteEvento And midEvento <> "" Then
			wComando = wComando & " AND Idevento =$[" & midEvento & "]"
			gAbrirSomenteEvento = False
		End If

		' Without TotalSet, the four remaining key columns are added so that only rows matching
		' the full key come back. With TotalSet, rows are ordered by branch, worker name,
		' occurrence date, motive and occurrence type.
		If Not mTotalSet Then
			wComando = wComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			wComando = wComando & " AND DtOcorrencia = @" & mDtOcorrencia
			wComando = wComando & " AND CodMotivo =$[" & mCodMotivo & "]"
			wComando = wComando & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)
		Else
			Select Case mOrdemSet
				Case Else
					wComando = wComando & " Order By NroFilial, nomeTrab, DtOcorrencia, CodMotivo, TpOcrAfast ASC"
			End Select
		End If

		With oSQL
			' When CR_Traduz returns False, its message and the generated text are shown, nothing
			' is executed, and Retorno becomes 2. The recordset returned by Execute replaces the
			' empty one created above.
			If .CR_Traduz(wComando, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' An empty result leaves mDset open at EOF, so a later LeProximo also reports 1.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		Else
			sMoveDados()
			Exit Sub
		End If

' Any runtime error, including one raised by Execute, lands here. It is displayed and sets Retorno
' to 2.
Erro_Renamed: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)

		mRetorno = 2
		Exit Sub

	End Sub

	''' <summary>
	''' Checks whether a row with the full eight-column key exists, and prepares Salva. mBuscaChave
	''' becomes True only after the query has run, and mChaveExiste takes the result. A False return
	''' covers both a missing row and a failure; Salva tells them apart through mBuscaChave.
	''' </summary>
	Public Function BuscaChave() As Boolean

		On Error GoTo Erro_Renamed

		Dim mDset As ADODB.Recordset
		Dim wComando As String = ""

		' Both flags are cleared first, so a failed search blocks Salva instead of leaving it to
		' act on an older result.
		mBuscaChave = False
		BuscaChave = False

		If mCnx Is Nothing Then
			oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		Select Case mTipoBanco
			Case -1
				oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
				Exit Function
		End Select

		wComando = "SELECT * FROM ESO_AFAST_TEMPORARIO"
		wComando = wComando & " WHERE "
		wComando = wComando & " DataGeracao = @" & mDataGeracao
		wComando = wComando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wComando = wComando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wComando = wComando & " AND NroFilial = %" & CStr(mNroFilial)
		wComando = wComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		wComando = wComando & " AND DtOcorrencia = @" & mDtOcorrencia
		wComando = wComando & " AND CodMotivo =$[" & mCodMotivo & "]"
		wComando = wComando & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)

		With oSQL
			If .CR_Traduz(wComando, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo Exit_Renamed
			End If
		End With

		If mDset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If

		' Reached only when the query ran, whatever it found.
		mBuscaChave = True

' Shared exit. The local recordset is closed on the normal path and, through Resume Exit_Renamed,
' after errors too.
Exit_Renamed: 
		FechaRecordset(mDset)
		mDset = Nothing
		Exit Function

Erro_Renamed: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False

		Resume Exit_Renamed

	End Function

	''' <summary>
	''' Searches every generation date, time and branch for rows with the same company,
	''' chvIdentificacao, occurrence date, motive and occurrence type. It keeps rows marked S or E,
	''' in environment gTipoAmbAtualeSocial, that have a nrReciboRetorno. Only the newest row
	''' counts: if it is S, the function returns True and copies its receipt into pnrReciboRetorno.
	''' If it is E, the result is False even when an older S row exists. pnrReciboRetorno is left
	''' unchanged whenever the result is False.
	''' </summary>
	Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean

		On Error GoTo Erro_Renamed

		Dim mDset As ADODB.Recordset
		Dim wComando As String = ""

		wComando = "SELECT * FROM ESO_AFAST_TEMPORARIO"
		wComando = wComando & " WHERE "
		wComando = wComando & " CodEmpresa =$[" & mCodEmpresa & "]"
		wComando = wComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		wComando = wComando & " AND DtOcorrencia = @" & mDtOcorrencia
		wComando = wComando & " AND CodMotivo =$[" & mCodMotivo & "]"
		wComando = wComando & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)
		wComando = wComando & " AND (Exportado = $[S] OR Exportado = $[E])"
		wComando = wComando & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
		wComando = wComando & " AND nrReciboRetorno Is not Null"
		' For every database kind except 1, an extra text comparison excludes one fixed
		' nrReciboRetorno value; kind 1 relies on the IS NOT NULL test alone.
		If mTipoBanco <> 1 Then
			wComando = wComando & " AND nrReciboRetorno <> $[@@]"
		End If
		' The descending order puts the latest generation first, so the EOF test and the field
		' reads below see that row.
		wComando = wComando & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

		With oSQL
			If .CR_Traduz(wComando, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo Exit_Renamed
			End If
		End With

		If Not mDset.EOF Then
			' Example: with a newest row E and an older row S, the result is False. With a newest
			' row S whose receipt is R, the result is True and pnrReciboRetorno is R.
			If mDset.Fields("Exportado").Value = "S" Then
				If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
					pnrReciboRetorno = ""
				Else
					pnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
				End If
				BuscaRetificacao = True
			Else
				BuscaRetificacao = False
			End If
		Else
			BuscaRetificacao = False
		End If

Exit_Renamed: 
		FechaRecordset(mDset)
		mDset = Nothing
		Exit Function

' Errors are displayed, and the function returns its default False with the ByRef argument
' unchanged.
Erro_Renamed: 

		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

		Resume Exit_Renamed
		Resume

	End Function

	''' <summary>
	''' Runs the same search as BuscaRetificacao, but without the CodMotivo and TpOcrAfast filters
	''' and accepting only S rows. It therefore finds the latest S receipt for the worker and
	''' occurrence date, whatever motive or type that row carries. Because E rows are filtered out
	''' in SQL, an older S row is found even when a newer E row exists. Returns True with the
	''' receipt in pnrReciboRetorno, and False otherwise.
	''' </summary>
	Public Function BuscaRetificacaoAltMotivo(ByRef pnrReciboRetorno As String) As Boolean

		On Error GoTo Erro_Renamed

		Dim mDset As ADODB.Recordset
		Dim wComando As String = ""

		wComando = "SELECT * FROM ESO_AFAST_TEMPORARIO"
		wComando = wComando & " WHERE "
		wComando = wComando & " CodEmpresa =$[" & mCodEmpresa & "]"
		wComando = wComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		wComando = wComando & " AND DtOcorrencia = @" & mDtOcorrencia
		wComando = wComando & " AND Exportado = $[S]"
		wComando = wComando & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
		wComando = wComando & " AND nrReciboRetorno Is not Null"
		' The same database-kind rule as in BuscaRetificacao applies to the receipt comparison.
		If mTipoBanco <> 1 Then
			wComando = wComando & " AND nrReciboRetorno <> $[@@]"
		End If
		wComando = wComando & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

		With oSQL
			If .CR_Traduz(wComando, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo Exit_Renamed
			End If
		End With

		If Not mDset.EOF Then
			If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
				pnrReciboRetorno = ""
			Else
				pnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
			End If
			BuscaRetificacaoAltMotivo = True
		Else
			BuscaRetificacaoAltMotivo = False
		End If

Exit_Renamed: 
		FechaRecordset(mDset)
		mDset = Nothing
		Exit Function

Erro_Renamed: 

		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

		Resume Exit_Renamed
		Resume

	End Function

	''' <summary>
	''' Writes the current properties. pModo 1 inserts a new row, and any other value updates the
	''' row with the full key. A BuscaChave must have run first, and its result must agree with
	''' pModo. Inserting a key that exists gives error 15, and updating one that does not gives
	''' error 45. Both stop with Retorno 2 and no SQL executed.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)

		On Error GoTo Erro_Renamed

		Dim wComando As String = ""
		Dim wModoAcessoBanco As Short

		If Not mBuscaChave Then
			oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Decision table: key missing with pModo 1 gives INSERT, and key present with any other
		' pModo gives UPDATE. The two mismatched combinations stop here. Example: BuscaChave
		' returns True, then Salva(1) reports error 15.
		If Not mChaveExiste Then
			If pModo = 1 Then
				wModoAcessoBanco = 1
			Else
				oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)

				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				wModoAcessoBanco = 0
			End If
		End If

' Target of the error handler's resume. The whole statement is rebuilt from the current fields and
' executed again.
Salva_Continuacao: 

		If wModoAcessoBanco = 1 Then

			' The column list and the VALUES list must stay in the same order, so a new column has
			' to be added at the same position in both.
			wComando = "INSERT INTO ESO_AFAST_TEMPORARIO("

			wComando = wComando & "DataGeracao,"
			wComando = wComando & "HoraGeracao,"
			wComando = wComando & "CodEmpresa,"
			wComando = wComando & "NroFilial,"
			wComando = wComando & "cpfTrab,"
			wComando = wComando & "nisTrab,"
			wComando = wComando & "CodPessoa,"
			wComando = wComando & "chvIdentificacao,"
			wComando = wComando & "matricula,"
			wComando = wComando & "DtOcorrencia,"
			wComando = wComando & "CodMotivo,"
			wComando = wComando & "TpOcrAfast,"
			wComando = wComando & "ESTipoCategoria,"
			wComando = wComando & "ESTipoVinculo,"
			wComando = wComando & "DtInicioIntervGeracao,"
			wComando = wComando & "DtFinalIntervGeracao,"
			wComando = wComando & "DtGeracao,"
			wComando = wComando & "IndExportacao,"
			wComando = wComando & "Exportado,"
			wComando = wComando & "Evento,"
			wComando = wComando & "idEvento,"
			wComando = wComando & "indRetificacao,"
			wComando = wComando & "nrRecibo,"
			wComando = wComando & "tpAmb,"
			wComando = wComando & "procEmi,"
			wComando = wComando & "verProc,"
			wComando = wComando & "tpInscricao,"
			wComando = wComando & "nrInscricao,"
			wComando = wComando & "nomeTrab,"
			wComando = wComando & "codCateg,"
			wComando = wComando & "dtAfastamento,"
			wComando = wComando & "codMotAfastamento,"
			wComando = wComando & "infoMesmoMtv,"
			wComando = wComando & "tpAcidenteTransito,"
			wComando = wComando & "observacaoAf1,"
			wComando = wComando & "observacaoAf2,"
			wComando = wComando & "observacaoAf3,"
			wComando = wComando & "observacaoAf4,"
			wComando = wComando & "codCID,"
			wComando = wComando & "qtdDiasAfastamento,"
			wComando = wComando & "nomeMedico,"
			wComando = wComando & "ideOC,"
			wComando = wComando & "nrCRM,"
			wComando = wComando & "ufCRM,"
			wComando = wComando & "cnpjCessionario,"
			wComando = wComando & "infoOnus,"
			wComando = wComando & "cnpjSindicato,"
			wComando = wComando & "infoOnusRemuneracao,"
			wComando = wComando & "RetifOrigRetif,"
			wComando = wComando & "RetifTpProc,"
			wComando = wComando & "RetifNrProc,"
			wComando = wComando & "dtRetorno,"
			wComando = wComando & "codMotAfastamentoRet,"
			wComando = wComando & "nrReciboRetorno,"
			wComando = wComando & "ChaveAlteracao)"

			wComando = wComando & " VALUES ("

			' In the INSERT, a blank date becomes SQL NULL, and any other value is sent after @
			' whether or not it is a valid date. Because sMoveDados stores NULL dates as empty
			' strings, a row that is read and re-inserted keeps its NULLs.
			If Trim(mDataGeracao) = "" Then
				wComando = wComando & "NULL,"
			Else
				wComando = wComando & "@" & mDataGeracao & ","
			End If

			wComando = wComando & "$[" & mHoraGeracao & "],"
			wComando = wComando & "$[" & mCodEmpresa & "],"
			wComando = wComando & "%" & CStr(mNroFilial) & ","
			wComando = wComando & "$[" & mcpfTrab & "],"
			wComando = wComando & "$[" & mnisTrab & "],"
			wComando = wComando & "%" & CStr(mCodPessoa) & ","
			wComando = wComando & "$[" & mchvIdentificacao & "],"
			wComando = wComando & "$[" & mmatricula & "],"

			If Trim(mDtOcorrencia) = "" Then
				wComando = wComando & "NULL,"
			Else
				wComando = wComando & "@" & mDtOcorrencia & ","
			End If

			wComando = wComando & "$[" & mCodMotivo & "],"
			wComando = wComando & "%" & CStr(mTpOcrAfast) & ","
			wComando = wComando & "%" & CStr(mESTipoCategoria) & ","
			wComando = wComando & "%" & CStr(mESTipoVinculo) & ","

			If Trim(mDtInicioIntervGeracao) = "" Then
				wComando = wComando & "NULL,"
			Else
				wComando = wComando & "@" & mDtInicioIntervGeracao & ","
			End If

			If Trim(mDtFinalIntervGeracao) = "" Then
				wComando = wComando & "NULL,"
			Else
				wComando = wComando & "@" & mDtFinalIntervGeracao & ","
			End If

			If Trim(mDtGeracao) = "" Then
				wComando = wComando & "NULL,"
			Else
				wComando = wComando & "@" & mDtGeracao & ","
			End If

			wComando = wComando & "$[" & mIndExportacao & "],"
			wComando = wComando & "$[" & mExportado & "],"
			wComando = wComando & "$[" & mEvento & "],"
			wComando = wComando & "$[" & midEvento & "],"
			wComando = wComando & "%" & CStr(mindRetificacao) & ","
			wComando = wComando & "$[" & mnrRecibo & "],"
			wComando = wComando & "%" & CStr(mtpAmb) & ","
			wComando = wComando & "%" & CStr(mprocEmi) & ","
			wComando = wComando & "$[" & mverProc & "],"
			wComando = wComando & "%" & CStr(mtpInscricao) & ","
			wComando = wComando & "$[" & mnrInscricao & "],"
			wComando = wComando & "$[" & mnomeTrab & "],"
			wComando = wComando & "$[" & mcodCateg & "],"

			If Trim(mdtAfastamento) = "" Then
				wComando = wComando & "NULL,"
			Else
				wComando = wComando & "@" & mdtAfastamento & ","
			End If

			wComando = wComando & "$[" & mcodMotAfastamento & "],"
			wComando = wComando & "$[" & minfoMesmoMtv & "],"
			wComando = wComando & "%" & CStr(mtpAcidenteTransito) & ","
			wComando = wComando & "$[" & mobservacaoAf1 & "],"
			wComando = wComando & "$[" & mobservacaoAf2 & "],"
			wComando = wComando & "$[" & mobservacaoAf3 & "],"
			wComando = wComando & "$[" & mobservacaoAf4 & "],"
			wComando = wComando & "$[" & mcodCID & "],"
			wComando = wComando & "%" & CStr(mqtdDiasAfastamento) & ","
			wComando = wComando & "$[" & mnomeMedico & "],"
			wComando = wComando & "%" & CStr(mideOC) & ","
			wComando = wComando & "$[" & mnrCRM & "],"
			wComando = wComando & "$[" & mufCRM & "],"
			wComando = wComando & "$[" & mcnpjCessionario & "],"
			wComando = wComando & "%" & CStr(minfoOnus) & ","
			wComando = wComando & "$[" & mcnpjSindicato & "],"
			wComando = wComando & "%" & CStr(minfoOnusRemuneracao) & ","
			wComando = wComando & "%" & CStr(mRetifOrigRetif) & ","
			wComando = wComando & "%" & CStr(mRetifTpProc) & ","
			wComando = wComando & "$[" & mRetifNrProc & "],"

			If Trim(mdtRetorno) = "" Then
				wComando = wComando & "NULL,"
			Else
				wComando = wComando & "@" & mdtRetorno & ","
			End If

			wComando = wComando & "$[" & mcodMotAfastamentoRet & "],"
			wComando = wComando & "$[" & mnrReciboRetorno & "],"
			wComando = wComando & "$[" & mChaveAlteracao & "])"

		Else

			' The UPDATE never changes the eight key columns. It rewrites every other column from
			' the fields, so a field that was neither loaded nor set is written with its current
			' value, an empty string or 0.
			wComando = "UPDATE ESO_AFAST_TEMPORARIO SET "

			wComando = wComando & "cpfTrab =$[" & mcpfTrab & "],"
			wComando = wComando & "nisTrab =$[" & mnisTrab & "],"
			wComando = wComando & "CodPessoa = %" & CStr(mCodPessoa) & ","
			wComando = wComando & "matricula =$[" & mmatricula & "],"
			wComando = wComando & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
			wComando = wComando & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","

			' The UPDATE tests with IsDate6 instead of the blank test, so any value that is not a
			' date, blank or not, is written as NULL.
			If VB6Methods.IsDate6(mDtInicioIntervGeracao) = False Then
				wComando = wComando & "DtInicioIntervGeracao = NULL,"
			Else
				wComando = wComando & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
			End If

			If VB6Methods.IsDate6(mDtFinalIntervGeracao) = False Then
				wComando = wComando & "DtFinalIntervGeracao = NULL,"
			Else
				wComando = wComando & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
			End If

			If VB6Methods.IsDate6(mDtGeracao) = False Then
				wComando = wComando & "DtGeracao = NULL,"
			Else
				wComando = wComando & "DtGeracao = @" & mDtGeracao & ","
			End If

			wComando = wComando & "IndExportacao =$[" & mIndExportacao & "],"
			wComando = wComando & "Exportado =$[" & mExportado & "],"
			wComando = wComando & "Evento =$[" & mEvento & "],"
			wComando = wComando & "idEvento =$[" & midEvento & "],"
			wComando = wComando & "indRetificacao = %" & CStr(mindRetificacao) & ","
			wComando = wComando & "nrRecibo =$[" & mnrRecibo & "],"
			wComando = wComando & "tpAmb = %" & CStr(mtpAmb) & ","
			wComando = wComando & "procEmi = %" & CStr(mprocEmi) & ","
			wComando = wComando & "verProc =$[" & mverProc & "],"
			wComando = wComando & "tpInscricao = %" & CStr(mtpInscricao) & ","
			wComando = wComando & "nrInscricao =$[" & mnrInscricao & "],"
			wComando = wComando & "nomeTrab =$[" & mnomeTrab & "],"
			wComando = wComando & "codCateg =$[" & mcodCateg & "],"

			If VB6Methods.IsDate6(mdtAfastamento) = False Then
				wComando = wComando & "dtAfastamento = NULL,"
			Else
				wComando = wComando & "dtAfastamento = @" & mdtAfastamento & ","
			End If

			wComando = wComando & "codMotAfastamento =$[" & mcodMotAfastamento & "],"
			wComando = wComando & "infoMesmoMtv =$[" & minfoMesmoMtv & "],"
			wComando = wComando & "tpAcidenteTransito = %" & CStr(mtpAcidenteTransito) & ","
			wComando = wComando & "observacaoAf1 =$[" & mobservacaoAf1 & "],"
			wComando = wComando & "observacaoAf2 =$[" & mobservacaoAf2 & "],"
			wComando = wComando & "observacaoAf3 =$[" & mobservacaoAf3 & "],"
			wComando = wComando & "observacaoAf4 =$[" & mobservacaoAf4 & "],"
			wComando = wComando & "codCID =$[" & mcodCID & "],"
			wComando = wComando & "qtdDiasAfastamento = %" & CStr(mqtdDiasAfastamento) & ","
			wComando = wComando & "nomeMedico =$[" & mnomeMedico & "],"
			wComando = wComando & "ideOC = %" & CStr(mideOC) & ","
			wComando = wComando & "nrCRM =$[" & mnrCRM & "],"
			wComando = wComando & "ufCRM =$[" & mufCRM & "],"
			wComando = wComando & "cnpjCessionario =$[" & mcnpjCessionario & "],"
			wComando = wComando & "infoOnus = %" & CStr(minfoOnus) & ","
			wComando = wComando & "cnpjSindicato =$[" & mcnpjSindicato & "],"
			wComando = wComando & "infoOnusRemuneracao = %" & CStr(minfoOnusRemuneracao) & ","
			wComando = wComando & "RetifOrigRetif = %" & CStr(mRetifOrigRetif) & ","
			wComando = wComando & "RetifTpProc = %" & CStr(mRetifTpProc) & ","
			wComando = wComando & "RetifNrProc =$[" & mRetifNrProc & "],"

			If VB6Methods.IsDate6(mdtRetorno) = False Then
				wComando = wComando & "dtRetorno = NULL,"
			Else
				wComando = wComando & "dtRetorno = @" & mdtRetorno & ","
			End If

			wComando = wComando & "codMotAfastamentoRet =$[" & mcodMotAfastamentoRet & "],"
			wComando = wComando & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
			wComando = wComando & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

			' The WHERE clause is the same full key that BuscaChave searched.
			wComando = wComando & " WHERE "

			wComando = wComando & " DataGeracao = @" & mDataGeracao
			wComando = wComando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			wComando = wComando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			wComando = wComando & " AND NroFilial = %" & CStr(mNroFilial)
			wComando = wComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			wComando = wComando & " AND DtOcorrencia = @" & mDtOcorrencia
			wComando = wComando & " AND CodMotivo =$[" & mCodMotivo & "]"
			wComando = wComando & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)

		End If

		'--------------------
		'*** Atualiza os dados
		'--------------------
		With oSQL
			' The affected-row count is not read, so Retorno 0 means the statement ran, not that a
			' row changed.
			If .CR_Traduz(wComando, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		mRetorno = 0

		'*** TERMINO NORMAL
Salva_Fim: 

		Exit Sub

Erro_Renamed: 
		'*** TRATAMENTO DE ERRO
		Select Case oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
			' When CR_ExibeErros returns 4, execution resumes at Salva_Continuacao, which rebuilds
			' and re-runs the statement. Any other return ends with Retorno 2.
			Case 4
				Resume Salva_Continuacao
		End Select

		mRetorno = 2

		'*** Término com erro
		Resume Salva_Fim
		Resume

	End Sub

	''' <summary>
	''' Copies the current row of mDset into every field. NULL becomes an empty string for text and
	''' date fields and 0 for numeric fields, and Retorno is then set to 0. MontaSet calls it for
	''' the first row and LeProximo for later rows. With no recordset or at EOF, it only sets
	''' Retorno 1. An error part way through leaves the earlier fields already overwritten and sets
	''' Retorno to 2.
	''' </summary>
	Private Sub sMoveDados()

		On Error GoTo Erro_Renamed

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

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

		' Numeric columns reach Short or Integer fields by implicit conversion. A value outside
		' the field's range raises an error that is handled below.
		If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
			mnisTrab = ""
		Else
			mnisTrab = mDset.Fields("nisTrab").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("DtOcorrencia").Value) Then
			mDtOcorrencia = ""
		Else
			mDtOcorrencia = mDset.Fields("DtOcorrencia").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("CodMotivo").Value) Then
			mCodMotivo = ""
		Else
			mCodMotivo = mDset.Fields("CodMotivo").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("TpOcrAfast").Value) Then
			mTpOcrAfast = 0
		Else
			mTpOcrAfast = mDset.Fields("TpOcrAfast").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) Then
			mDtInicioIntervGeracao = ""
		Else
			mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("DtFinalIntervGeracao").Value) Then
			mDtFinalIntervGeracao = ""
		Else
			mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("DtGeracao").Value) Then
			mDtGeracao = ""
		Else
			mDtGeracao = mDset.Fields("DtGeracao").Value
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

		If VB6VariantMethods.IsNull6(mDset.Fields("nomeTrab").Value) Then
			mnomeTrab = ""
		Else
			mnomeTrab = mDset.Fields("nomeTrab").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("codCateg").Value) Then
			mcodCateg = ""
		Else
			mcodCateg = mDset.Fields("codCateg").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("dtAfastamento").Value) Then
			mdtAfastamento = ""
		Else
			mdtAfastamento = mDset.Fields("dtAfastamento").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("codMotAfastamento").Value) Then
			mcodMotAfastamento = ""
		Else
			mcodMotAfastamento = mDset.Fields("codMotAfastamento").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("infoMesmoMtv").Value) Then
			minfoMesmoMtv = ""
		Else
			minfoMesmoMtv = mDset.Fields("infoMesmoMtv").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("tpAcidenteTransito").Value) Then
			mtpAcidenteTransito = 0
		Else
			mtpAcidenteTransito = mDset.Fields("tpAcidenteTransito").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("observacaoAf1").Value) Then
			mobservacaoAf1 = ""
		Else
			mobservacaoAf1 = mDset.Fields("observacaoAf1").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("observacaoAf2").Value) Then
			mobservacaoAf2 = ""
		Else
			mobservacaoAf2 = mDset.Fields("observacaoAf2").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("observacaoAf3").Value) Then
			mobservacaoAf3 = ""
		Else
			mobservacaoAf3 = mDset.Fields("observacaoAf3").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("observacaoAf4").Value) Then
			mobservacaoAf4 = ""
		Else
			mobservacaoAf4 = mDset.Fields("observacaoAf4").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("codCID").Value) Then
			mcodCID = ""
		Else
			mcodCID = mDset.Fields("codCID").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("qtdDiasAfastamento").Value) Then
			mqtdDiasAfastamento = 0
		Else
			mqtdDiasAfastamento = mDset.Fields("qtdDiasAfastamento").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("nomeMedico").Value) Then
			mnomeMedico = ""
		Else
			mnomeMedico = mDset.Fields("nomeMedico").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("ideOC").Value) Then
			mideOC = 0
		Else
			mideOC = mDset.Fields("ideOC").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("nrCRM").Value) Then
			mnrCRM = ""
		Else
			mnrCRM = mDset.Fields("nrCRM").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("ufCRM").Value) Then
			mufCRM = ""
		Else
			mufCRM = mDset.Fields("ufCRM").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("cnpjCessionario").Value) Then
			mcnpjCessionario = ""
		Else
			mcnpjCessionario = mDset.Fields("cnpjCessionario").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("infoOnus").Value) Then
			minfoOnus = 0
		Else
			minfoOnus = mDset.Fields("infoOnus").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("cnpjSindicato").Value) Then
			mcnpjSindicato = ""
		Else
			mcnpjSindicato = mDset.Fields("cnpjSindicato").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("infoOnusRemuneracao").Value) Then
			minfoOnusRemuneracao = 0
		Else
			minfoOnusRemuneracao = mDset.Fields("infoOnusRemuneracao").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("RetifOrigRetif").Value) Then
			mRetifOrigRetif = 0
		Else
			mRetifOrigRetif = mDset.Fields("RetifOrigRetif").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("RetifTpProc").Value) Then
			mRetifTpProc = 0
		Else
			mRetifTpProc = mDset.Fields("RetifTpProc").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("RetifNrProc").Value) Then
			mRetifNrProc = ""
		Else
			mRetifNrProc = mDset.Fields("RetifNrProc").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("dtRetorno").Value) Then
			mdtRetorno = ""
		Else
			mdtRetorno = mDset.Fields("dtRetorno").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("codMotAfastamentoRet").Value) Then
			mcodMotAfastamentoRet = ""
		Else
			mcodMotAfastamentoRet = mDset.Fields("codMotAfastamentoRet").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
		End If

		If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If

		mRetorno = 0

		Exit Sub

Erro_Renamed: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Deletes rows sharing DataGeracao, HoraGeracao and CodEmpresa that are not marked S or E;
	''' marked rows are never removed here. With NroFilial 0, every unmarked row of that set goes,
	''' across all branches. Otherwise the delete narrows to the single full key. Example: NroFilial
	''' 0 with a given date, time and company clears all of their unmarked rows in one statement.
	''' </summary>
	Public Sub Exclui()

		On Error GoTo Erro_Renamed

		Dim wComando As String = ""

		'--------
		'*** SQL
		'--------

		wComando = "DELETE FROM ESO_AFAST_TEMPORARIO"
		wComando = wComando & " WHERE "
		wComando = wComando & " DataGeracao = @" & mDataGeracao
		wComando = wComando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wComando = wComando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' The explicit IS NULL matters because a NULL compared with <> is not true in SQL, so rows
		' with no Exportado value would otherwise survive the delete.
		wComando = wComando & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

		If mNroFilial <> 0 Then
			wComando = wComando & " AND NroFilial = %" & CStr(mNroFilial)
			wComando = wComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			wComando = wComando & " AND DtOcorrencia = @" & mDtOcorrencia
			wComando = wComando & " AND CodMotivo =$[" & mCodMotivo & "]"
			wComando = wComando & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)
		End If

		'--------------------
		'*** Atualiza os dados
		'--------------------
		With oSQL
			If .CR_Traduz(wComando, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' Retorno is 0 even when no row matched.
		mRetorno = 0

		Exit Sub

Erro_Renamed: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Deletes unmarked rows for one full worker key across all generation dates and times, limited
	''' to environment gTipoAmbAtualeSocial; DataGeracao and HoraGeracao are ignored. Rows marked S
	''' or E, and rows from other environments, remain.
	''' </summary>
	Public Sub ExcluiVinc()

		On Error GoTo Erro_Renamed

		Dim wComando As String = ""

		'--------
		'*** SQL
		'--------

		wComando = "DELETE FROM ESO_AFAST_TEMPORARIO"
		wComando = wComando & " WHERE "
		wComando = wComando & " CodEmpresa =$[" & mCodEmpresa & "]"
		wComando = wComando & " AND NroFilial = %" & CStr(mNroFilial)
		wComando = wComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		wComando = wComando & " AND DtOcorrencia = @" & mDtOcorrencia
		wComando = wComando & " AND CodMotivo =$[" & mCodMotivo & "]"
		wComando = wComando & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)
		wComando = wComando & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

		' Unlike Exclui, this delete also filters on the environment held in the global
		' gTipoAmbAtualeSocial.
		wComando = wComando & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)

		'--------------------
		'*** Atualiza os dados
		'--------------------
		With oSQL
			If .CR_Traduz(wComando, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		mRetorno = 0

		Exit Sub

Erro_Renamed: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2

	End Sub

	''' <summary>
	''' Advances mDset and loads the next row through sMoveDados, or sets Retorno 1 once past the
	''' last row. A reading loop calls MontaSet once and then LeProximo while Retorno stays 0.
	''' </summary>
	Public Sub LeProximo()

		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		' On Error Resume Next swallows an error from MoveNext at EOF, so the EOF test below still
		' reports 1. When sMoveDados runs, it sets Retorno itself.
		mDset.MoveNext()

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

		sMoveDados()

	End Sub

	''' <summary>
	''' Called by New. It has no body, so construction only applies the field initializers, leaving
	''' mTipoBanco at -1 and both Busca flags False.
	''' </summary>
	Private Sub Class_Initialize_VB6()

	End Sub

	''' <summary>
	''' Closes the reading recordset and sets the connection reference to Nothing without calling
	''' Close on the connection. Errors are ignored, so repeated calls are harmless.
	''' </summary>
	Private Sub Class_Terminate_VB6()

		On Error Resume Next

		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing

	End Sub

	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Runs Class_Terminate_VB6 and suppresses finalization. Calling it again only repeats that
	''' error-tolerant cleanup.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' The disposing flag is not inspected, so both paths do the same cleanup.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub

End Class
