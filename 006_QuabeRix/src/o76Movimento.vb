Friend Class o76Movimento
Implements IDisposable
	
	Private mvarCn As ADODB.Connection 'local copy
	Private mvarDset As ADODB.Recordset 'local copy
	Private mvarRetorno As Short 'local copy
	''' <summary>
	''' TotalSet and LoteSet are reset by the BD setter.
	''' </summary>
	Private mvarTotalSet As Boolean 'TRUE SE LEITURA TOTAL DE REGISTROS DE MOVIMENTO e FALSE PARA 1 REGISTRO
	Private mvarLoteSet As Boolean 'TRUE SE A LEITURA EH PARA LOTES CONTRARIO SE EH PARA UMA PESSOA
	Private mvarTipoBanco As Short 'local copy
	Private mvarNroRegs As Integer
	Private mvarFlagSoma As Boolean
	Private mvarClassificacao As String
	Private mvarNomeRubrica As String
	Private mvarTipoRubrica As String
	Private mmovCodPessoa As Integer
	Private mmovCodEmpresa As String
	Private mmovTipoFolha As String
	Private mmovTipoFolhaSecund As String
	Private mmovDataCompetencia As Integer
	Private mmovDtInicVigencial As Object
	Private mmovDtFimVigencia As Object
	Private mmovCodRubrica As Short
	Private mmovNroSequencial As Short
	Private mmovDtLancamento As Object
	Private mmovCodLotacao As String
	Private mmovCodCentroCusto As String
	Private mmovReferencia As Double
	Private mmovValor As Double
	Private mmovReserva As String
	Private mmovNroFilial As Short
	Private mmovNroMatrExterno As Integer
	Private mmovNroRegistro As Integer
	Private mmovIdentProces As String
	Private mvarMovFuturo As Boolean
	Private mvarBuscaEspecifica As Boolean
	Private mvarTpFolhaGeral As Short
	Private mvarListaRubricas As String
	Private mvarListaFolhas As String
	Private mvarNomeFolha As String
	Private mvarCodUsuario As String
	
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mmovCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mmovCodPessoa = Value
		End Set
	End Property
	
	Public WriteOnly Property CodUsuario() As String
		Set(ByVal Value As String)
			mvarCodUsuario = Value
		End Set
	End Property
	
	Public WriteOnly Property ListaRubricas() As String
		Set(ByVal Value As String)
			mvarListaRubricas = Value
		End Set
	End Property
	
	Public WriteOnly Property ListaFolhas() As String
		Set(ByVal Value As String)
			mvarListaFolhas = Value
		End Set
	End Property
	
	Public WriteOnly Property NomeFolha() As String
		Set(ByVal Value As String)
			mvarNomeFolha = Value
		End Set
	End Property
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mmovCodEmpresa
		End Get
		Set(ByVal Value As String)
			mmovCodEmpresa = Value
		End Set
	End Property
	
	
	Public Property TipoFolha() As String
		Get
			TipoFolha = mmovTipoFolha
		End Get
		Set(ByVal Value As String)
			mmovTipoFolha = Value
		End Set
	End Property
	
	Public Property TipoFolhaSecund() As String
		Get
			TipoFolhaSecund = mmovTipoFolhaSecund
		End Get
		Set(ByVal Value As String)
			mmovTipoFolhaSecund = Value
		End Set
	End Property
	
	Public Property DataCompetencia() As Integer
		Get
			DataCompetencia = mmovDataCompetencia
		End Get
		Set(ByVal Value As Integer)
			mmovDataCompetencia = Value
		End Set
	End Property
	
	Public Property DtInicVigencial() As Object
		Get
			DtInicVigencial = mmovDtInicVigencial
		End Get
		Set(ByVal Value As Object)
			mmovDtInicVigencial = Value
		End Set
	End Property
	
	Public Property DtFimVigencia() As Object
		Get
			DtFimVigencia = mmovDtFimVigencia
		End Get
		Set(ByVal Value As Object)
			mmovDtFimVigencia = Value
		End Set
	End Property
	
	Public Property CodRubrica() As Short
		Get
			CodRubrica = mmovCodRubrica
		End Get
		Set(ByVal Value As Short)
			mmovCodRubrica = Value
		End Set
	End Property
	
	Public Property NroSequencial() As Short
		Get
			NroSequencial = mmovNroSequencial
		End Get
		Set(ByVal Value As Short)
			mmovNroSequencial = Value
		End Set
	End Property
	
	Public Property DtLancamento() As Object
		Get
			DtLancamento = mmovDtLancamento
		End Get
		Set(ByVal Value As Object)
			mmovDtLancamento = Value
		End Set
	End Property
	
	Public Property CodLotacao() As String
		Get
			CodLotacao = mmovCodLotacao
		End Get
		Set(ByVal Value As String)
			mmovCodLotacao = Value
		End Set
	End Property
	
	Public Property CodCentroCusto() As String
		Get
			CodCentroCusto = mmovCodCentroCusto
		End Get
		Set(ByVal Value As String)
			mmovCodCentroCusto = Value
		End Set
	End Property
	
	Public Property Referencia() As Double
		Get
			Referencia = mmovReferencia
		End Get
		Set(ByVal Value As Double)
			mmovReferencia = Value
		End Set
	End Property
	
	Public Property Valor() As Double
		Get
			Valor = mmovValor
		End Get
		Set(ByVal Value As Double)
			mmovValor = Value
		End Set
	End Property
	
	Public Property Reserva() As String
		Get
			Reserva = mmovReserva
		End Get
		Set(ByVal Value As String)
			mmovReserva = Value
		End Set
	End Property
	
	Public Property NroFilial() As Short
		Get
			NroFilial = mmovNroFilial
		End Get
		Set(ByVal Value As Short)
			mmovNroFilial = Value
		End Set
	End Property
	
	Public Property NroMatrExterno() As Integer
		Get
			NroMatrExterno = mmovNroMatrExterno
		End Get
		Set(ByVal Value As Integer)
			mmovNroMatrExterno = Value
		End Set
	End Property
	
	Public Property NroRegistro() As Integer
		Get
			NroRegistro = mmovNroRegistro
		End Get
		Set(ByVal Value As Integer)
			mmovNroRegistro = Value
		End Set
	End Property
	
	Public Property IdentProces() As String
		Get
			IdentProces = mmovIdentProces
		End Get
		Set(ByVal Value As String)
			mmovIdentProces = Value
		End Set
	End Property
	
	Public WriteOnly Property SomaMovim() As Boolean
		Set(ByVal Value As Boolean)
			mvarFlagSoma = Value
		End Set
	End Property
	
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			' Setting BD resets TotalSet to True and LoteSet to False. Any other value given to
			' those flags must be set after BD, or it is lost.
			mvarCn = Value
			mvarTotalSet = True
			mvarLoteSet = False
		End Set
	End Property
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	Public WriteOnly Property Classificacao() As String
		Set(ByVal Value As String)
			mvarClassificacao = Value
		End Set
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mvarTotalSet = Value
		End Set
	End Property
	
	Public WriteOnly Property MovFuturo() As Boolean
		Set(ByVal Value As Boolean)
			mvarMovFuturo = Value
		End Set
	End Property
	
	Public WriteOnly Property BuscaEspecifica() As Boolean
		Set(ByVal Value As Boolean)
			mvarBuscaEspecifica = Value
		End Set
	End Property
	
	Public WriteOnly Property TpFolhaGeral() As Short
		Set(ByVal Value As Short)
			mvarTpFolhaGeral = Value
		End Set
	End Property
	
	Public WriteOnly Property LoteSet() As Boolean
		Set(ByVal Value As Boolean)
			mvarLoteSet = Value
		End Set
	End Property
	
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property
	
	Public ReadOnly Property NomeRubrica() As String
		Get
			NomeRubrica = mvarNomeRubrica
		End Get
	End Property
	
	Public ReadOnly Property TipoRubrica() As String
		Get
			TipoRubrica = mvarTipoRubrica
		End Get
	End Property
	
	''' <summary>
	''' Doubles single quotes for use inside a quoted SQL literal, e.g. D'Agua becomes D''Agua.
	''' Numbers and dates are concatenated without it.
	''' </summary>
	Private Function fSqlTexto(ByVal pTexto As String) As String
		fSqlTexto = Replace(pTexto, "'", "''")
	End Function
	
	''' <summary>
	''' Fills the combo with each distinct non-blank import identifier of the current company,
	''' competence, secondary sheet and start date. Errors are shown and leave the combo partly
	''' filled.
	''' </summary>
	Public Sub CarregaIdentMov(ByRef pCb As VBLibrary.VB6ComboBox)
		Dim vSqlAux As String
		
		On Error GoTo TrataErro
		
		vSqlAux = "SELECT DISTINCT movIdentProces FROM MOVIMENTO "
		vSqlAux = vSqlAux & " WHERE movCodEmpresa='" & fSqlTexto(mmovCodEmpresa) & "'"
		vSqlAux = vSqlAux & " AND movDataCompetencia=" & mmovDataCompetencia
		vSqlAux = vSqlAux & " AND movTipoFolhaSecund='" & fSqlTexto(mmovTipoFolhaSecund) & "'"
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtInicVigencial. Clique aqui para obter mais informações.
		vSqlAux = vSqlAux & " AND movDtInicVigencial = " & oLib.CR_FormatData(mmovDtInicVigencial, mvarTipoBanco)
		
		With mvarCn.Execute(vSqlAux, , 0)
			
			Do While Not .EOF
				'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  .Fields().Value, pCb.AddItem(). Clique aqui para obter mais informações.
				If Not IsDBNull(.Fields("movIdentProces").Value) Then
					If Trim(.Fields("movIdentProces").Value) <> "" Then
						pCb.AddItem(.Fields("movIdentProces").Value, -1)
					End If
				End If
				.MoveNext()
				' Yields to the message loop on each row so a long list does not freeze the form.
				VBLibrary.VB6Methods.DoEvents6()
			Loop 
			
		End With
		
Fim: 
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: CarregaIdentMov", 0)
		Resume Fim
		
	End Sub
	
	''' <summary>
	''' Removes every entry of one import identifier for the company, competence, secondary sheet
	''' and start date. An empty IdentProces only matches rows stored with an empty identifier.
	''' </summary>
	Public Sub DesfazImportacao()
		Dim vSQLAux As String
		
		On Error GoTo TrataErro
		
		vSQLAux = "DELETE FROM MOVIMENTO "
		vSQLAux = vSQLAux & " WHERE movCodEmpresa='" & fSqlTexto(mmovCodEmpresa) & "'"
		vSQLAux = vSQLAux & " AND movDataCompetencia=" & mmovDataCompetencia
		vSQLAux = vSQLAux & " AND movTipoFolhaSecund='" & fSqlTexto(mmovTipoFolhaSecund) & "'"
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtInicVigencial. Clique aqui para obter mais informações.
		vSQLAux = vSQLAux & " AND movDtInicVigencial = " & oLib.CR_FormatData(mmovDtInicVigencial, mvarTipoBanco)
		vSQLAux = vSQLAux & " AND movIdentProces='" & fSqlTexto(mmovIdentProces) & "'"
		
		mvarCn.Execute(vSQLAux, , -1)
		
		mvarRetorno = 0
		
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: DesfazImportacao", 0)
		mvarRetorno = 2
		
		
	End Sub
	
	''' <summary>
	''' Loads the first matching entry into the properties. Retorno is 0 on a row, 1 on no rows and
	''' 2 on error or a missing connection.
	''' </summary>
	Public Sub MontaSet()
		Dim vSQLAux As String
		
		On Error GoTo TrataErro
		
		vSQLAux = ""
		
		If mvarCn Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mvarRetorno = 2
			Exit Sub
		End If
		
		mvarDset = Nothing
		
		vSQLAux = "SELECT M.*, R.rubDenominacao, R.rubTipo"
		vSQLAux = vSQLAux & " FROM MOVIMENTO M, RUBRICA  R"
		vSQLAux = vSQLAux & " WHERE M.movCodRubrica=R.rubCodigoRubrica"
		vSQLAux = vSQLAux & " AND R.rubCodEmpresa='000'"
		' In batch mode (LoteSet) rows are chosen by company and import identifier. Otherwise they
		' are chosen by person only, with no company filter.
		If Not mvarLoteSet Then
			vSQLAux = vSQLAux & " AND M.movCodPessoa=" & mmovCodPessoa
		Else
			vSQLAux = vSQLAux & " AND M.movCodEmpresa='" & fSqlTexto(mmovCodEmpresa) & "'"
			vSQLAux = vSQLAux & " AND M.movIdentProces='" & fSqlTexto(mmovIdentProces) & "'"
		End If
		' Without MovFuturo only the given competence and start date are read. With MovFuturo and
		' no BuscaEspecifica, every competence after the given one is read and the start date is
		' ignored.
		If Not mvarMovFuturo Then 
			vSQLAux = vSQLAux & " AND M.movDataCompetencia=" & mmovDataCompetencia
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtInicVigencial. Clique aqui para obter mais informações.
			vSQLAux = vSQLAux & " AND M.movDtInicVigencial = " & oLib.CR_FormatData(mmovDtInicVigencial, mvarTipoBanco)
			If mvarBuscaEspecifica Then
				'Para o caso de selecionar apenas a folha de Pró-Labore, por exemplo.
				'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtLancamento. Clique aqui para obter mais informações.
				vSQLAux = vSQLAux & " AND M.movDtLancamento=" & oLib.CR_FormatData(mmovDtLancamento, mvarTipoBanco)
			End If
		Else
			If mvarBuscaEspecifica Then
				vSQLAux = vSQLAux & " AND M.movDataCompetencia=" & mmovDataCompetencia
				'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtInicVigencial. Clique aqui para obter mais informações.
				vSQLAux = vSQLAux & " AND M.movDtInicVigencial = " & oLib.CR_FormatData(mmovDtInicVigencial, mvarTipoBanco)
				'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtLancamento. Clique aqui para obter mais informações.
				vSQLAux = vSQLAux & " AND M.movDtLancamento=" & oLib.CR_FormatData(mmovDtLancamento, mvarTipoBanco)
			Else
				vSQLAux = vSQLAux & " AND M.movDataCompetencia>" & mmovDataCompetencia
			End If
		End If
		' When TpFolhaGeral is 9 the secondary sheet filter is dropped and entries of every
		' secondary sheet type are read. Any other value restricts the read to TipoFolhaSecund.
		If mvarTpFolhaGeral <> 9 Then
			vSQLAux = vSQLAux & " AND M.movTipoFolhaSecund='" & fSqlTexto(mmovTipoFolhaSecund) & "'"
		End If
		' With TotalSet off the read narrows to one pay code and lotação, which is how a single
		' entry is reloaded.
		If Not mvarTotalSet Then
			vSQLAux = vSQLAux & " AND M.movCodRubrica=" & mmovCodRubrica
			vSQLAux = vSQLAux & " AND movCodLotacao='" & fSqlTexto(mmovCodLotacao) & "'"
		End If
		
		' Any Classificacao other than "N", including the empty default, orders by pay code then
		' launch date. "N" orders by movReserva.
		If mvarClassificacao <> "N" Then
			vSQLAux = vSQLAux & " ORDER BY M.movCodRubrica ASC, M.movDtLancamento ASC"
		Else
			vSQLAux = vSQLAux & " ORDER BY M.movReserva ASC"
		End If
		
		' The recordset stays open in mvarDset so LeProximo can walk it. Retorno is 1 when nothing
		' matched, otherwise it is set by sMoveDados for the first row.
		mvarDset = mvarCn.Execute(vSQLAux, , 0)
		
		With mvarDset
			
			If .EOF Then
				mvarRetorno = 1
				Exit Sub
			End If
			sMoveDados()
		End With
		
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mvarRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Loads the first export row. Only pay codes of type D or P of company '000' are included. The
	''' order is external registration number, person, then pay code, and pCodPessoa of 0 or less
	''' means every person.
	''' </summary>
	Public Sub MontaSetExportacao(ByVal pCodPessoa As Integer)
		Dim vSQLAux As String
		
		On Error GoTo TrataErro
		
		vSQLAux = ""
		
		If mvarCn Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSetExportacao", 1)
			mvarRetorno = 2
			Exit Sub
		End If
		
		mvarDset = Nothing
		
		vSQLAux = "SELECT MOVIMENTO.*, RUBRICA.*"
		vSQLAux = vSQLAux & " FROM "
		vSQLAux = vSQLAux & "MOVIMENTO, RUBRICA"
		vSQLAux = vSQLAux & " WHERE "
		vSQLAux = vSQLAux & "MOVIMENTO.movCodRubrica = RUBRICA.rubCodigoRubrica"
		vSQLAux = vSQLAux & " AND "
		vSQLAux = vSQLAux & "RUBRICA.rubCodEmpresa = '000'"
		vSQLAux = vSQLAux & " AND "
		vSQLAux = vSQLAux & "("
		vSQLAux = vSQLAux & "RUBRICA.rubTipo = 'D'"
		vSQLAux = vSQLAux & " OR "
		vSQLAux = vSQLAux & "RUBRICA.rubTipo = 'P'"
		vSQLAux = vSQLAux & ")"
		vSQLAux = vSQLAux & " AND "
		vSQLAux = vSQLAux & "MOVIMENTO.movCodEmpresa = '" & fSqlTexto(mmovCodEmpresa) & "'"
		vSQLAux = vSQLAux & " AND "
		vSQLAux = vSQLAux & "MOVIMENTO.movTipoFolhaSecund = '" & fSqlTexto(mmovTipoFolhaSecund) & "'"
		vSQLAux = vSQLAux & " AND "
		vSQLAux = vSQLAux & "MOVIMENTO.movDataCompetencia = " & mmovDataCompetencia
		vSQLAux = vSQLAux & " AND "
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtInicVigencial. Clique aqui para obter mais informações.
		vSQLAux = vSQLAux & "MOVIMENTO.movDtInicVigencial = " & oLib.CR_FormatData(mmovDtInicVigencial, mvarTipoBanco)
		If pCodPessoa > 0 Then
			vSQLAux = vSQLAux & " AND "
			vSQLAux = vSQLAux & "MOVIMENTO.movCodPessoa = " & pCodPessoa
		End If
		vSQLAux = vSQLAux & " ORDER BY "
		vSQLAux = vSQLAux & "MOVIMENTO.movNroMatrExterno ASC, MOVIMENTO.movCodPessoa ASC, MOVIMENTO.movCodRubrica ASC"
		
		mvarDset = mvarCn.Execute(vSQLAux, , 0)
		
		With mvarDset
			
			If .EOF Then
				mvarRetorno = 1
				Exit Sub
			End If
			sMoveDados()
		End With
		
Fim: 
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSetExportacao", 0)
		mvarRetorno = 2
		Resume Fim
		
	End Sub
	
	''' <summary>
	''' Counts the same rows MontaSetExportacao returns, through the same joins and filters. The two
	''' queries must change together or the count and the export will disagree. On error the result
	''' is 0.
	''' </summary>
	Public Function fTotalRegistros(ByVal pCodPessoa As Integer) As Integer
		Dim vSQLAux As String
		Dim vRS As ADODB.Recordset
		Dim verro As Short
		
		On Error GoTo TrataErro
		
		vSQLAux = "SELECT COUNT(MOVIMENTO.movCodPessoa) AS TotReg"
		vSQLAux = vSQLAux & " FROM "
		vSQLAux = vSQLAux & "MOVIMENTO, RUBRICA"
		vSQLAux = vSQLAux & " WHERE "
		vSQLAux = vSQLAux & "MOVIMENTO.movCodRubrica = RUBRICA.rubCodigoRubrica"
		vSQLAux = vSQLAux & " AND "
		vSQLAux = vSQLAux & "RUBRICA.rubCodEmpresa = '000'"
		vSQLAux = vSQLAux & " AND "
		vSQLAux = vSQLAux & "("
		vSQLAux = vSQLAux & "RUBRICA.rubTipo = 'D'"
		vSQLAux = vSQLAux & " OR "
		vSQLAux = vSQLAux & "RUBRICA.rubTipo = 'P'"
		vSQLAux = vSQLAux & ")"
		vSQLAux = vSQLAux & " AND "
		vSQLAux = vSQLAux & "MOVIMENTO.movCodEmpresa = '" & fSqlTexto(mmovCodEmpresa) & "'"
		vSQLAux = vSQLAux & " AND "
		vSQLAux = vSQLAux & "MOVIMENTO.movTipoFolhaSecund='" & fSqlTexto(mmovTipoFolhaSecund) & "'"
		vSQLAux = vSQLAux & " AND "
		vSQLAux = vSQLAux & "MOVIMENTO.movDataCompetencia = " & mmovDataCompetencia
		vSQLAux = vSQLAux & " AND "
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtInicVigencial. Clique aqui para obter mais informações.
		vSQLAux = vSQLAux & "MOVIMENTO.movDtInicVigencial = " & oLib.CR_FormatData(mmovDtInicVigencial, mvarTipoBanco)
		If pCodPessoa > 0 Then
			vSQLAux = vSQLAux & " AND "
			vSQLAux = vSQLAux & "movCodPessoa = " & pCodPessoa
		End If
		
		vRS = mvarCn.Execute(vSQLAux, , 0)
		
		With vRS
			If Not .EOF Then
				' COUNT always yields one row, so the EOF branch is only a fallback.
				fTotalRegistros = .Fields("TotReg").Value
			Else
				fTotalRegistros = 0
			End If
		End With
		
Fim: 
		Exit Function
		
TrataErro: 
		verro = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: fTotalRegistros", 0)
		' When CR_ExibeErros returns 5, execution continues with the statement after the failing
		' one instead of returning 0.
		If verro = 5 Then
			Resume Next
		End If
		fTotalRegistros = 0
		Resume Fim
	End Function
	
	Public Sub Salva()
		
		Dim vSQLAux As String
		Dim vRs As ADODB.Recordset
		Dim vRefMin, vRefMax, vValMin, vValMax As Double
		Dim vRefPessoa As Double
		Dim vValPessoa As Double
		Dim vVlrTexto As String = ""
		Dim vdata As Date = CDate(VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
		Dim vhora As String = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
		' The timer value in hundredths is the first ecaCodIsolam tried, e.g. a timer of 3600.25
		' gives 360025. The retry path in TrataErro raises it by one per attempt.
		Dim vcodigo As Integer = CInt(VBLibrary.VB6Methods.Timer6() * 100)
		Dim verro As Short = 0
		Dim vreenvio As Short = 0
		Dim vTextoMens As String = ""
		
		On Error GoTo TrataErro
		
		' The limits come from the pay code row of company P_EmpRubrica. MontaSet and the export
		' read names and types from company '000' instead.
		vSQLAux = "SELECT rubReferMinima,rubReferMaxima,rubValorMinimo,rubValorMaximo"
		vSQLAux = vSQLAux & " FROM RUBRICA"
		vSQLAux = vSQLAux & " WHERE rubCodEmpresa='" & fSqlTexto(P_EmpRubrica) & "'"
		vSQLAux = vSQLAux & " AND rubCodigoRubrica=" & mmovCodRubrica
		
		vRs = mvarCn.Execute(vSQLAux, , 0)
		' An unknown pay code makes Salva fail with Retorno 2 and shows no message.
		If vRs.EOF Then
			mvarRetorno = 2
			GoTo FIM
		End If
		
		vRefMin = oLib.CR_fFormataValor(vRs.Fields("rubReferMinima").Value)
		vRefMax = oLib.CR_fFormataValor(vRs.Fields("rubReferMaxima").Value)
		vValMin = oLib.CR_fFormataValor(vRs.Fields("rubValorMinimo").Value)
		vValMax = oLib.CR_fFormataValor(vRs.Fields("rubValorMaximo").Value)
		
		vRs.Close()
		vRs = Nothing
		
		vSQLAux = "SELECT * FROM MOVIMENTO "
		vSQLAux = vSQLAux & " WHERE movCodPessoa=" & mmovCodPessoa
		vSQLAux = vSQLAux & " AND movDataCompetencia=" & mmovDataCompetencia
		vSQLAux = vSQLAux & " AND movTipoFolha='" & fSqlTexto(mmovTipoFolha) & "'"
		vSQLAux = vSQLAux & " AND movTipoFolhaSecund='" & fSqlTexto(mmovTipoFolhaSecund) & "'"
		vSQLAux = vSQLAux & " AND movDtInicVigencial=" & oLib.CR_FormatData(mmovDtInicVigencial, mvarTipoBanco)
		vSQLAux = vSQLAux & " AND movCodRubrica=" & mmovCodRubrica
		vSQLAux = vSQLAux & " AND movCodLotacao='" & fSqlTexto(mmovCodLotacao) & "'"
		vSQLAux = vSQLAux & " AND movDtLancamento=" & oLib.CR_FormatData(mmovDtLancamento, mvarTipoBanco)
		
		vRs = mvarCn.Execute(vSQLAux, , 0)
		
		' The key used to find an existing entry is person, competence, sheet type, secondary
		' sheet type, start date, pay code, lotação and launch date. No match means insert, a
		' match means update, and the UPDATE further down uses the same key.
		If vRs.EOF Then
			
			'Controle para recupera Referencia e valor e testar se aceita o sinal
			If mmovReferencia > vRefMax Or mmovReferencia < vRefMin Then
				Call oErr.CR_Msg(537, vbCritical, "Crítica - Matricula: " & mmovNroMatrExterno)
				mvarRetorno = 2
				GoTo FIM
			End If
			
			If mmovValor > vValMax Or mmovValor < vValMin Then
				Call oErr.CR_Msg(538, vbCritical, "Crítica - Matricula: " & mmovNroMatrExterno)
				mvarRetorno = 2
				GoTo FIM
			End If
			
			vVlrTexto = "Inclusão"
			
			vSQLAux = "INSERT INTO MOVIMENTO"
			vSQLAux = vSQLAux & "(movCodPessoa,movTipoFolha,movTipoFolhaSecund,movDataCompetencia,"
			vSQLAux = vSQLAux & " movDtInicVigencial,movCodRubrica,movNroSequencial,movDtLancamento,"
			vSQLAux = vSQLAux & " movCodLotacao,movCodEmpresa,movDtFimVigencia,movCodCentroCusto,"
			vSQLAux = vSQLAux & " movReferencia,movValor,movReserva, movNroFilial,movNroMatrExterno,"
			vSQLAux = vSQLAux & " movNroRegistro,movIdentProces)"
			vSQLAux = vSQLAux & " VALUES ("
			vSQLAux = vSQLAux & mmovCodPessoa & ","
			vSQLAux = vSQLAux & "'" & fSqlTexto(mmovTipoFolha) & "',"
			vSQLAux = vSQLAux & "'" & fSqlTexto(mmovTipoFolhaSecund) & "',"
			vSQLAux = vSQLAux & mmovDataCompetencia & ","
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtInicVigencial. Clique aqui para obter mais informações.
			vSQLAux = vSQLAux & oLib.CR_FormatDataEdit(mmovDtInicVigencial, mvarTipoBanco, "") & ","
			vSQLAux = vSQLAux & mmovCodRubrica & ","
			' NroSequencial is only written on insert. An update keeps the stored sequence number.
			vSQLAux = vSQLAux & mmovNroSequencial & ","
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtLancamento. Clique aqui para obter mais informações.
			vSQLAux = vSQLAux & oLib.CR_FormatDataEdit(mmovDtLancamento, mvarTipoBanco, "") & ","
			vSQLAux = vSQLAux & "'" & fSqlTexto(mmovCodLotacao) & "',"
			vSQLAux = vSQLAux & "'" & fSqlTexto(mmovCodEmpresa) & "',"
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtFimVigencia. Clique aqui para obter mais informações.
			If Trim(mmovDtFimVigencia) = "" Then
				vSQLAux = vSQLAux & "NULL,"
			Else
				'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtFimVigencia. Clique aqui para obter mais informações.
				vSQLAux = vSQLAux & oLib.CR_FormatDataEdit(mmovDtFimVigencia, mvarTipoBanco, "") & ","
			End If
			vSQLAux = vSQLAux & "'" & fSqlTexto(mmovCodCentroCusto) & "',"
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovReferencia. Clique aqui para obter mais informações.
			vSQLAux = vSQLAux & oLib.CR_DesformatVlr(mmovReferencia) & ","
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovValor. Clique aqui para obter mais informações.
			vSQLAux = vSQLAux & oLib.CR_DesformatVlr(mmovValor) & ","
			vSQLAux = vSQLAux & "'" & fSqlTexto(mmovReserva) & "',"
			vSQLAux = vSQLAux & mmovNroFilial & ","
			vSQLAux = vSQLAux & mmovNroMatrExterno & ","
			vSQLAux = vSQLAux & mmovNroRegistro & ","
			vSQLAux = vSQLAux & "'" & fSqlTexto(mmovIdentProces) & "')"
			
		Else
			
			vVlrTexto = "Alteração"
			
			vRefPessoa = oLib.CR_fFormataValor(vRs.Fields("movReferencia").Value)
			vValPessoa = oLib.CR_fFormataValor(vRs.Fields("movValor").Value)
			
			' With SomaMovim set, the limits apply to the stored amount plus the incoming one. For
			' example, stored reference 10, incoming 5 and maximum 12 gives 15, which is rejected
			' even though 5 alone would pass.
			If mvarFlagSoma Then
				If mmovReferencia + vRefPessoa > vRefMax Or mmovReferencia + vRefPessoa < vRefMin Then
					Call oErr.CR_Msg(537, vbCritical, "Crítica - Matricula: " & mmovNroMatrExterno)
					mvarRetorno = 2
					GoTo FIM
				End If
				If (mmovValor + vValPessoa) > vValMax Or (mmovValor + vValPessoa) < vValMin Then
					Call oErr.CR_Msg(538, vbCritical, "Crítica - Matricula: " & mmovNroMatrExterno)
					mvarRetorno = 2
					GoTo FIM
				End If
			Else
				If mmovReferencia > vRefMax Or mmovReferencia < vRefMin Then
					Call oErr.CR_Msg(537, vbCritical, "Crítica - Matricula: " & mmovNroMatrExterno)
					mvarRetorno = 2
					GoTo FIM
				End If
				If mmovValor > vValMax Or mmovValor < vValMin Then
					Call oErr.CR_Msg(538, vbCritical, "Crítica - Matricula: " & mmovNroMatrExterno)
					mvarRetorno = 2
					GoTo FIM
				End If
			End If
			
			vSQLAux = "UPDATE MOVIMENTO SET "
			vSQLAux = vSQLAux & "movCodEmpresa='" & fSqlTexto(mmovCodEmpresa) & "',"
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtFimVigencia. Clique aqui para obter mais informações.
			If Trim(mmovDtFimVigencia) = "" Then
				vSQLAux = vSQLAux & "movDtFimVigencia=NULL,"
			Else
				'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtFimVigencia. Clique aqui para obter mais informações.
				vSQLAux = vSQLAux & "movDtFimVigencia=" & oLib.CR_FormatDataEdit(mmovDtFimVigencia, mvarTipoBanco, "") & ","
			End If
			vSQLAux = vSQLAux & "movCodCentroCusto='" & fSqlTexto(mmovCodCentroCusto) & "',"
			
			If mvarFlagSoma Then
				' The sum is written as a literal expression built from the values read above, not
				' from the column. A row changed by someone else between the SELECT and this
				' UPDATE is therefore overwritten with the older base.
				vSQLAux = vSQLAux & "movReferencia=" & oLib.CR_DesformatVlr(vRefPessoa) & "+" & oLib.CR_DesformatVlr(mmovReferencia) & ","
				vSQLAux = vSQLAux & "movValor=" & oLib.CR_DesformatVlr(vValPessoa) & "+" & oLib.CR_DesformatVlr(mmovValor) & ","
			Else
				'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovReferencia. Clique aqui para obter mais informações.
				vSQLAux = vSQLAux & "movReferencia=" & oLib.CR_DesformatVlr(mmovReferencia) & ","
				'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovValor. Clique aqui para obter mais informações.
				vSQLAux = vSQLAux & "movValor=" & oLib.CR_DesformatVlr(mmovValor) & ","
			End If
			vSQLAux = vSQLAux & "movNroFilial=" & mmovNroFilial & ","
			vSQLAux = vSQLAux & "movNroMatrExterno=" & mmovNroMatrExterno & ","
			vSQLAux = vSQLAux & "movNroRegistro=" & mmovNroRegistro & ","
			vSQLAux = vSQLAux & "movReserva='" & fSqlTexto(mmovReserva) & "',"
			vSQLAux = vSQLAux & "movIdentProces='" & fSqlTexto(mmovIdentProces) & "'"
			vSQLAux = vSQLAux & " WHERE movCodPessoa=" & mmovCodPessoa
			vSQLAux = vSQLAux & " AND movTipoFolha='" & fSqlTexto(mmovTipoFolha) & "'"
			vSQLAux = vSQLAux & " AND movTipoFolhaSecund='" & fSqlTexto(mmovTipoFolhaSecund) & "'"
			vSQLAux = vSQLAux & " AND movDataCompetencia=" & mmovDataCompetencia
			vSQLAux = vSQLAux & " AND movDtInicVigencial=" & oLib.CR_FormatData(mmovDtInicVigencial, mvarTipoBanco)
			vSQLAux = vSQLAux & " AND movCodRubrica=" & mmovCodRubrica
			vSQLAux = vSQLAux & " AND movCodLotacao='" & fSqlTexto(mmovCodLotacao) & "'"
			vSQLAux = vSQLAux & " AND movDtLancamento=" & oLib.CR_FormatData(mmovDtLancamento, mvarTipoBanco)
			
		End If
		
		mvarCn.Execute(vSQLAux, , -1)
		
		' Apesar de ter um como que sera preenchido o campo em qualquer cenário, essa validação
		' foi verificada para o caso de a classe vir a ser utilizada pela View Geral 
		If mvarFlagSoma Then
			' The in-memory fields now hold the summed totals, so the caller sees the values
			' as stored.
			mmovReferencia = mmovReferencia + vRefPessoa
			mmovValor = mmovValor + vValPessoa
		End If
		
		' This marks the point after which errors go to the notice retry path. The flag must stay
		' after the MOVIMENTO write so that a failing save is still reported through
		' CR_ExibeErros.
		vreenvio = 1
		
		' Somente alguns eventos sao foco da rotina oTaskAlerta
		If InStr(mvarListaFolhas, mmovTipoFolhaSecund) > 0 Then
			' A pay code counts only as a whole number between non-digits, so 1 is not found in "10,21".
			If ("," & mvarListaRubricas & ",") Like "*[!0-9]" & mmovCodRubrica & "[!0-9]*" Then
			Else
				GoTo EXECUCAO_CONCLUIDA
			End If
		Else
			GoTo EXECUCAO_CONCLUIDA
		End If
		
EXECUTA: 
		
		vSQLAux = "INSERT INTO EML_CONTROLE_AVISO("
		vSQLAux = vSQLAux & "ecaTipoAviso,"
		vSQLAux = vSQLAux & "ecaDataAviso,"
		vSQLAux = vSQLAux & "ecaHoraAviso,"
		vSQLAux = vSQLAux & "ecaCodUsuario,"
		vSQLAux = vSQLAux & "ecaCodIsolam,"
		vSQLAux = vSQLAux & "ecaCodPessoa,"
		vSQLAux = vSQLAux & "ecaCodUsuarioNovo,"
		vSQLAux = vSQLAux & "ecaTextoMens,"
		vSQLAux = vSQLAux & "ecaSituacao)"
		vSQLAux = vSQLAux & " VALUES ("
		' These markers are in the notation read by oSQL.CR_Traduz, not plain SQL. Only the
		' translated text in CR_SQLGerado reaches the connection.
		vSQLAux = vSQLAux & "%6,"
		vSQLAux = vSQLAux & "@" & vdata & ","
		vSQLAux = vSQLAux & "$[" & vhora & "],"
		vSQLAux = vSQLAux & "$[" & mvarCodUsuario & "],"
		vSQLAux = vSQLAux & "%" & vcodigo & ","
		vSQLAux = vSQLAux & "%" & mmovCodPessoa & ","
		vSQLAux = vSQLAux & "$[],"
		vTextoMens = vVlrTexto & " Rubrica " & mmovCodRubrica & " em folha: " & mmovTipoFolhaSecund & "-" & mvarNomeFolha
		vSQLAux = vSQLAux & "$[" & vTextoMens & "],"
		vSQLAux = vSQLAux & "%0)"
		
		With oSQL
			' If translation fails the error is shown and Salva leaves through FIM without setting
			' Retorno, even though the entry is already saved.
			If .CR_Traduz(vSQLAux, False) Then
				mvarCn.Execute(.CR_SQLGerado, , -1)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
				GoTo FIM
			End If
		End With
		
EXECUCAO_CONCLUIDA: 
		vreenvio = 0
		mvarRetorno = 0
		
FIM: 
		If Not vRs Is Nothing Then
			vRs.Close()
		End If
		vRs = Nothing
		
		Exit Sub
		
' Once vreenvio is 1 the payroll entry is already written, so a failure here can only come from
' the notice insert. The handler then retries it with the next ecaCodIsolam value instead of
' reporting an error.
TrataErro: 
		If vreenvio = 1 Then
			
			verro = verro + 1
			' After 1000 failed retries the notice is dropped and Retorno is still 0, because the
			' entry itself was saved.
			If verro > 1000 Then ' para definir limite para reenvios
				mvarRetorno = 0
				Resume FIM
			End If
			
			' Each retry bumps the code by one, e.g. 360025 becomes 360026, so a retry never
			' reuses the value of the attempt that failed.
			vcodigo = vcodigo + 1
			Resume EXECUTA
		End If
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)
		mvarRetorno = 2
		Resume FIM
		Resume
	End Sub
	
	''' <summary>
	''' Copies the current row into the fields. Null numbers become 0 and null texts and dates
	''' become "". The recordset must include rubDenominacao and rubTipo, as both MontaSet queries
	''' do.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo TrataErro
		
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovCodPessoa. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movCodPessoa").Value) Then
			mmovCodPessoa = 0
		Else
			mmovCodPessoa = mvarDset.Fields("movCodPessoa").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovCodEmpresa. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movCodEmpresa").Value) Then
			mmovCodEmpresa = ""
		Else
			mmovCodEmpresa = mvarDset.Fields("movCodEmpresa").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovTipoFolha. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movTipoFolha").Value) Then
			mmovTipoFolha = ""
		Else
			mmovTipoFolha = mvarDset.Fields("movTipoFolha").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovTipoFolhaSecund. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movTipoFolhaSecund").Value) Then
			mmovTipoFolhaSecund = ""
		Else
			mmovTipoFolhaSecund = mvarDset.Fields("movTipoFolhaSecund").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovDataCompetencia. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movDataCompetencia").Value) Then
			mmovDataCompetencia = 0
		Else
			mmovDataCompetencia = mvarDset.Fields("movDataCompetencia").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovDtInicVigencial. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movDtInicVigencial").Value) Then
			mmovDtInicVigencial = ""
		Else
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovDtInicVigencial. Clique aqui para obter mais informações.
			mmovDtInicVigencial = mvarDset.Fields("movDtInicVigencial").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovDtFimVigencia. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movDtFimVigencia").Value) Then
			mmovDtFimVigencia = ""
		Else
			mmovDtFimVigencia = mvarDset.Fields("movDtFimVigencia").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovCodRubrica. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movCodRubrica").Value) Then
			mmovCodRubrica = 0
		Else
			mmovCodRubrica = mvarDset.Fields("movCodRubrica").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovNroSequencial. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movNroSequencial").Value) Then
			mmovNroSequencial = 0
		Else
			mmovNroSequencial = mvarDset.Fields("movNroSequencial").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovDtLancamento. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movDtLancamento").Value) Then
			mmovDtLancamento = ""
		Else
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovDtLancamento. Clique aqui para obter mais informações.
			mmovDtLancamento = mvarDset.Fields("movDtLancamento").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovCodLotacao. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movCodLotacao").Value) Then
			mmovCodLotacao = ""
		Else
			mmovCodLotacao = mvarDset.Fields("movCodLotacao").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovCodCentroCusto. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movCodCentroCusto").Value) Then
			mmovCodCentroCusto = ""
		Else
			mmovCodCentroCusto = mvarDset.Fields("movCodCentroCusto").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovReferencia. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movReferencia").Value) Then
			mmovReferencia = 0
		Else
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovReferencia. Clique aqui para obter mais informações.
			mmovReferencia = oLib.CR_fFormataValor(mvarDset.Fields("movReferencia").Value)
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovValor. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movValor").Value) Then
			mmovValor = 0
		Else
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovValor. Clique aqui para obter mais informações.
			mmovValor = oLib.CR_fFormataValor(mvarDset.Fields("movValor").Value)
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovReserva. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movReserva").Value) Then
			mmovReserva = ""
		Else
			mmovReserva = mvarDset.Fields("movReserva").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovNroFilial. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movNroFilial").Value) Then
			mmovNroFilial = 0
		Else
			mmovNroFilial = mvarDset.Fields("movNroFilial").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovNroMatrExterno. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movNroMatrExterno").Value) Then
			mmovNroMatrExterno = 0
		Else
			mmovNroMatrExterno = mvarDset.Fields("movNroMatrExterno").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovNroRegistro. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movNroRegistro").Value) Then
			mmovNroRegistro = 0
		Else
			mmovNroRegistro = mvarDset.Fields("movNroRegistro").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mmovIdentProces. Clique aqui para obter mais informações.
		If IsDBNull(mvarDset.Fields("movIdentProces").Value) Then
			mmovIdentProces = ""
		Else
			mmovIdentProces = mvarDset.Fields("movIdentProces").Value
		End If
		
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mvarNomeRubrica. Clique aqui para obter mais informações.
		mvarNomeRubrica = "" & mvarDset.Fields("rubDenominacao").Value
		
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão dos objetos  mvarDset.Fields().Value, mvarTipoRubrica. Clique aqui para obter mais informações.
		mvarTipoRubrica = "" & mvarDset.Fields("rubTipo").Value
		
		mvarRetorno = 0
		
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mvarRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Deletes the entries matching one pay code, lotação, launch date, start date, competence and
	''' secondary sheet. In batch mode all people of the import identifier are removed, otherwise
	''' only CodPessoa's entry. Retorno is 0 on success and 2 on error.
	''' </summary>
	Public Sub Exclui()
		Dim vSQLAux As String
		
		On Error GoTo TrataErro
		vSQLAux = ""
		vSQLAux = "DELETE FROM MOVIMENTO "
		If mvarLoteSet Then
			vSQLAux = vSQLAux & " WHERE movCodEmpresa='" & fSqlTexto(mmovCodEmpresa) & "'"
			vSQLAux = vSQLAux & " AND movDataCompetencia=" & mmovDataCompetencia
		Else
			vSQLAux = vSQLAux & " WHERE movDataCompetencia=" & mmovDataCompetencia
		End If
		vSQLAux = vSQLAux & " AND movTipoFolhaSecund='" & fSqlTexto(mmovTipoFolhaSecund) & "'"
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtInicVigencial. Clique aqui para obter mais informações.
		vSQLAux = vSQLAux & " AND movDtInicVigencial = " & oLib.CR_FormatData(mmovDtInicVigencial, mvarTipoBanco)
		vSQLAux = vSQLAux & " AND movCodRubrica=" & mmovCodRubrica
		'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto mmovDtLancamento. Clique aqui para obter mais informações.
		vSQLAux = vSQLAux & " AND movDtLancamento=" & oLib.CR_FormatData(mmovDtLancamento, mvarTipoBanco)
		vSQLAux = vSQLAux & " AND movCodLotacao='" & fSqlTexto(mmovCodLotacao) & "' "
		If mvarLoteSet Then
			vSQLAux = vSQLAux & " AND movIdentProces='" & fSqlTexto(mmovIdentProces) & "'"
		Else
			vSQLAux = vSQLAux & " AND movCodPessoa=" & mmovCodPessoa
		End If
		
		mvarCn.Execute(vSQLAux, , -1)
		
		mvarRetorno = 0
		Exit Sub
		
TrataErro: 
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Advances the open recordset. Retorno is 1 when no set is open or the end is reached,
	''' otherwise sMoveDados sets it. Errors are ignored here.
	''' </summary>
	Public Sub LeProximo()
		
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		mvarDset.MoveNext()
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		sMoveDados()

	End Sub
	
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	''' <summary>
	''' Only the recordset is closed. The connection given through BD is left open for its owner.
	''' Errors are ignored so an already closed set does not throw.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
		End If
		mvarDset = Nothing
		
	End Sub
	
	''' <summary>
	''' Text fields start as "" so the SQL built from them never meets Nothing.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mvarCn = Nothing
		mvarDset = Nothing
		mvarClassificacao = ""
		mvarNomeRubrica = ""
		mvarTipoRubrica = ""
		mmovCodEmpresa = ""
		mmovTipoFolha = ""
		mmovTipoFolhaSecund = ""
		mmovCodLotacao = ""
		mmovCodCentroCusto = ""
		mmovReserva = ""
		mmovIdentProces = ""
		mvarListaRubricas = ""
		mvarListaFolhas = ""
		mvarNomeFolha = ""
		mvarCodUsuario = ""
		Class_Initialize_VB6()
	End Sub
	
#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não mude este código. Coloque o código de limpeza no método Dispose(disposing As Boolean)
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
