' Produces signed S-2205 or S-2306 XML files from the staging rows of the generation picked in
' lstLista. pGeraXMLAlteracao reads the rows of ESO_CAD_TRABALHADOR for that date, time, company
' and event. For each row, fMontaS2205 or fMontaS2306 builds a late-bound event object, the
' generator writes it to gCaminhoGeraXMLeSocial, and the signer signs the written file. Groups
' shared with S-2200 are filled by helpers of f77ESOS2100CadInicialVinc. Per-row failures are
' collected into one final message, and a progress bar advances once per row.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS2205AltCadVinc
	Inherits VBLibrary.VB6Form
#If Not CR_Customizador Then
	'#-----------------------------------------------------------------------------
	' S-2205 and S-2306 go as pGeraXML2206 goes: each row of the selected generation is marked
	' exported, built into its event, written and signed. The worker's groups are filled as in
	' f77ESOS2100CadInicialVinc (the same staging table).
	Private Sub pGeraXML2205()
		pGeraXMLAlteracao("S-2205")
	End Sub

	Private Sub pGeraXML2305()
		pGeraXMLAlteracao("S-2306")
	End Sub

	Private Sub pGeraXMLAlteracao(ByVal pEvento As String)

		Dim vFilial As String
		Dim steSocQ As String
		Dim rdoQ As ADODB.Recordset
		Dim vVersaoeSocial As Object
		Dim alvoGUI As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
		Dim alvoHAssinaXML As New HAssinaXML.ClsAssinaXML
		Dim vRetAssina As Short
		Dim vRetorno As Short
		Dim iQtdTotal As Integer
		Dim vProgresso As Double
		Dim vSucesso As Boolean
		Dim nCnt As Short
		Dim vTodosRetornos As String = ""
		Dim dGeracao As Date

		On Error GoTo TrataErro

		If Not CR_f76ChecaUsrPriv(Me.lsUsrPrivInd, CR_crUsrPriv_ALT, 0) Then
			Exit Sub
		End If

		' Company parameter 1 names the responsible branch. That branch's parameter 630 is then
		' read, and it falls back to "0" when the read fails.
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		If oParFil.Retorno = 0 Then
			vFilial = oParFil.FilConteudoParam
		Else
			vFilial = "0"
		End If

		' The count only sizes the progress step. For example, 4 rows give 25 per row, so nCnt *
		' 25 reaches 100 on the last row. A count of 0 leaves the step at 0.
		iQtdTotal = ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_CAD_TRABALHADOR", vFilial)
		If iQtdTotal <> 0 Then
			vProgresso = 100 / iQtdTotal
		End If

		' The date comes from fDataLista, and the time from characters 14 to 21 of the list text.
		' The later UPDATE reuses both values, so it matches the same generation as this SELECT.
		dGeracao = f77ESOS2100CadInicialVinc.fDataLista(lstLista.Text)
		steSocQ = "SELECT * FROM ESO_CAD_TRABALHADOR WHERE DataGeracao = ? AND HoraGeracao = ? AND CodEmpresa = ? AND Evento = ?"
		' Only when the branch parameter is "1" are rows already flagged "S" skipped. Otherwise
		' every row is exported again.
		If vFilial = "1" Then
			steSocQ = steSocQ & " AND (Exportado Is Null OR Exportado <> 'S') "
		End If
		rdoQ = fConsulta(steSocQ, dGeracao, Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, pEvento)

		If Not rdoQ.EOF Then

			vSucesso = True
			nCnt = 0

			' The folder parameter is checked once, before any row is flagged.
			If gCaminhoGeraXMLeSocial = "" Then
				MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
				rdoQ = Nothing
				Exit Sub
			End If

			Do While Not rdoQ.EOF

				nCnt = nCnt + 1
				If pEvento = "S-2205" Then
					vVersaoeSocial = fMontaS2205(rdoQ)
				Else
					vVersaoeSocial = fMontaS2306(rdoQ)
				End If

				' The folder is checked and created on every row. MkDir creates only the last
				' level of the path.
				If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
					MkDir(gCaminhoGeraXMLeSocial)
				End If

				alvoGUI.CaminhoArquivo = gCaminhoGeraXMLeSocial
				If pEvento = "S-2205" Then
					vRetorno = alvoGUI.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hS2205AltCadastral, vVersaoeSocial)
				Else
					vRetorno = alvoGUI.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hS2306TSVAltContr, vVersaoeSocial)
				End If

				' Signing runs only after a zero generator return. The signer gets the folder, the
				' event code without its hyphen, "_", the idEvento and ".xml". For example,
				' idEvento X gives "S2205_X.xml", and a null idEvento gives "S2205_.xml".
				If vRetorno = 0 Then
					vRetAssina = alvoHAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & Replace(pEvento, "-", "") & "_" & If(IsNull6(rdoQ.Fields("idEvento").Value), "",
										rdoQ.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
				End If

				'Barra de progresso...
				oProgresso.CR_iTituloProcesso = "Processando... "
				oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
				Call oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", nCnt * vProgresso)

				' The generator code is tested first, so a stale vRetAssina from an earlier row is
				' never reported. One failed row makes the run report failure, but rows that
				' passed before it keep their "S" flag.
				If vRetorno <> 0 Then
					vSucesso = False
					vTodosRetornos = vTodosRetornos & " " & rdoQ.Fields("idEvento").Value & " - HGERA " & vRetorno
				ElseIf vRetAssina <> 0 Then
					vSucesso = False
					vTodosRetornos = vTodosRetornos & " " & rdoQ.Fields("idEvento").Value & " - HASSINA " & vRetAssina
				Else
					'MARCA COMO EXPORTADO
					fConsulta("UPDATE ESO_CAD_TRABALHADOR SET Exportado = 'S' WHERE DataGeracao = ? AND HoraGeracao = ? AND CodEmpresa = ? AND Evento = ? AND idEvento = ?",
														   dGeracao, Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, pEvento, rdoQ.Fields("idEvento").Value)
				End If

				rdoQ.MoveNext()

			Loop

		End If

		'Cancela a barra de progresso...
		Call oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
		Call oProgresso.CR_Termina()

		DoEvents6()

		' An empty query leaves vSucesso False, so finding no rows also shows the warning. The
		' event control is updated only when every row passed.
		If vSucesso Then
			MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
			Call oModObj.CR_f77CtrGerEventoSet(pEvento)
		Else
			MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vTodosRetornos, MsgBoxStyle.Exclamation, Nothing)
		End If

		rdoQ = Nothing

		Exit Sub

TrataErro:
		' Erl() reports the numbered line where the error was raised.
		vRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)

	End Sub

	' S-2205 (evtAltCadastral): the worker's registration data as of dtAlteracao.
	Private Function fMontaS2205(ByVal rs As ADODB.Recordset) As Object
		' The event is held as Object, so every member below is resolved at run time. A misspelled
		' name fails only when that line runs.
		Dim oEvt As Object = New HGeraXML.NS_evtAltCadastral.eSocial()
		Dim aDep As New List(Of HGeraXML.NS_evtAltCadastral.EvtAltCadastralAlteracaoDadosTrabalhadorDependente)
		Dim oDep As HGeraXML.NS_evtAltCadastral.EvtAltCadastralAlteracaoDadosTrabalhadorDependente
		Dim rsDep As ADODB.Recordset

		With oEvt.evtAltCadastral
			.Id = f77ESOS2100CadInicialVinc.fCpoXML(rs, "idEvento")
			f77ESOS2100CadInicialVinc.pPreencheIdeEvento(.ideEvento, .ideEmpregador, rs)
			.ideTrabalhador.cpfTrab = f77ESOS2100CadInicialVinc.fCpoXML(rs, "cpfTrab")
			.alteracao.dtAlteracao = f77ESOS2100CadInicialVinc.fDataXML(rs, "dtAlteracao")
			f77ESOS2100CadInicialVinc.pPreencheTrabalhador(.alteracao.dadosTrabalhador, rs)
			.alteracao.dadosTrabalhador.aposentadoria.trabAposent = f77ESOS2100CadInicialVinc.fCpoXML(rs, "trabAposentado")
			' pPreencheTrabalhador must run first, because infoCota is filled only when it has set
			' defFisica.
			If .alteracao.dadosTrabalhador.infoDeficiencia.defFisica <> "" Then .alteracao.dadosTrabalhador.infoDeficiencia.infoCota = f77ESOS2100CadInicialVinc.fCpoXML(rs, "infoCota")
			rsDep = f77ESOS2100CadInicialVinc.fBuscaDependentes(rs)
			Do While Not rsDep.EOF
				oDep = New HGeraXML.NS_evtAltCadastral.EvtAltCadastralAlteracaoDadosTrabalhadorDependente
				f77ESOS2100CadInicialVinc.pPreencheDependente(oDep, rsDep)
				aDep.Add(oDep)
				rsDep.MoveNext()
			Loop
			' With no dependents, the dependente array is left unset rather than set to an empty
			' array.
			If aDep.Count > 0 Then .alteracao.dadosTrabalhador.dependente = aDep.ToArray()
		End With

		Return oEvt
	End Function

	' S-2306 (evtTSVAltContr): the contract data of a worker without employment bond.
	Private Function fMontaS2306(ByVal rs As ADODB.Recordset) As Object
		Dim oEvt As Object = New HGeraXML.NS_evtTSVAltContr.eSocial()

		With oEvt.evtTSVAltContr
			.Id = f77ESOS2100CadInicialVinc.fCpoXML(rs, "idEvento")
			f77ESOS2100CadInicialVinc.pPreencheIdeEvento(.ideEvento, .ideEmpregador, rs)
			.ideTrabSemVinculo.cpfTrab = f77ESOS2100CadInicialVinc.fCpoXML(rs, "cpfTrab")
			.ideTrabSemVinculo.nisTrab = f77ESOS2100CadInicialVinc.fCpoXML(rs, "nisTrab")
			.ideTrabSemVinculo.codCateg = f77ESOS2100CadInicialVinc.fCpoXML(rs, "codCateg")
			.infoTSVAlteracao.dtAlteracao = f77ESOS2100CadInicialVinc.fDataXML(rs, "dtAlteracao")
			' The fields pulled from the recordset map to the S-2306 groups ideTrabSemVinculo and
			' infoTSVAlteracao.
			.infoTSVAlteracao.natAtividade = f77ESOS2100CadInicialVinc.fCpoXML(rs, "natAtividade", True)
			With .infoTSVAlteracao.infoComplementares
				.cargoFuncao.codCargo = f77ESOS2100CadInicialVinc.fCpoXML(rs, "codCargo")
				.cargoFuncao.codFuncao = f77ESOS2100CadInicialVinc.fCpoXML(rs, "codFuncao")
				' The fixed-salary unit and the variable-salary description are filled only when a
				' fixed salary is present. The value itself goes through ESO_Valida_Valor with 2.
				If f77ESOS2100CadInicialVinc.fCpoXML(rs, "vlrSalFixo", True) <> "" Then
					.remuneracao.vrSalFx = ESO_Valida_Valor(rs.Fields("vlrSalFixo").Value, 2)
					.remuneracao.undSalFixo = f77ESOS2100CadInicialVinc.fCpoXML(rs, "unidSalFixo")
					.remuneracao.dscSalVar = f77ESOS2100CadInicialVinc.fCpoXML(rs, "descSalVariavel")
				End If
				' Interns (category type 8) carry their internship data.
				If f77ESOS2100CadInicialVinc.fCpoXML(rs, "ESTipoCategoria") = "8" Then
					f77ESOS2100CadInicialVinc.pPreencheEstagiario(.infoEstagiario, rs)
				End If
			End With
		End With

		Return oEvt
	End Function
#End If 'CR_Customizador
End Class
