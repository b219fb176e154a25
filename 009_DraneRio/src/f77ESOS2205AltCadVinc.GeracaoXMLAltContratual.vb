' Builds one contract-change (S-2206) XML event for each worker row of a selected generation
' batch, writes it to disk, signs it and flags the row as exported. The batch is picked by the
' date and time sliced from the selected list text, and the same slices key the count, the select
' and every per-row update. For each row a fresh event object is filled group by group from the
' recordset. Optional groups are set to Nothing, or their Specified flags are cleared, when their
' source columns are null, empty or zero. Generation must return 0 before signing runs, and
' signing must return 0 before the row is flagged. Failures are gathered into one message shown at
' the end, and a trapped runtime error goes to a handler that reports it.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Friend Class f77ESOS2205AltCadVinc
	Inherits VBLibrary.VB6Form
#If Not CR_Customizador Then
	'#-----------------------------------------------------------------------------
	Private Sub pGeraXML2206()

		' Holds the text of the branch parameter read below, or "0" when it cannot be read. Only
		' the value "1" changes the select, which then leaves out rows already flagged as
		' exported.
		Dim vFilial As String
		Dim steSocQ As String
		Dim rdoQ As ADODB.Recordset
		' Declared as Object, so every member path on the event below is resolved by late binding
		' at run time. A misspelt member name is not caught at compile time; it raises an error at
		' run time, and control goes to TrataErro.
		Dim vVersaoeSocial As Object
		' The workplace group and the domestic address group are created once for the whole
		' procedure, and the same instances are reattached to each row's event. This works because
		' each row that uses a group rewrites the fields set here, and its event is written to
		' disk before the next row changes them.
		Dim grupoLocalTrab As New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoLocalTrabalhoLocalTrabGeral
		Dim grupoEndereco As New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoLocalTrabalhoLocalTrabDom
		' The generator and the signer are also created once and shared by all rows; only the
		' arguments of each call change.
		Dim alvoGUI As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
		Dim alvoHAssinaXML As New HAssinaXML.ClsAssinaXML
		' Assigned only when generation returns 0, and read only in that same case. A value left
		' over from an earlier row is therefore never consulted after a failed generation.
		Dim vRetAssina As Short
		Dim vRetorno As Short
		Dim iQtdTotal As Integer
		Dim vProgresso As Double
		' Starts False and becomes True only once the query returns at least one row. Any
		' generation or signing failure sets it back to False, and it decides which final message
		' is shown.
		Dim vSucesso As Boolean
		Dim alvoGrupoFiliacaoSindical() As HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoFiliacaoSindical
		Dim alvoGrupoObservacoes() As HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
		Dim nCnt As Short
		' Rebuilt on every row. Slot 0 takes the first schedule code found, and each later code
		' grows the array by one.
		Dim vVetorJornada() As HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoHorContratualHorario
		Dim sTmp() As String
		Dim nCT As Integer

		On Error GoTo TrataErro

		' The user must hold the change privilege. Without it the procedure returns silently,
		' before reading parameters or touching files or the database.
		If Not CR_f76ChecaUsrPriv(Me.lsUsrPrivInd, CR_crUsrPriv_ALT, 0) Then
			Exit Sub
		End If

		'-------------------------------------------------------------------------------
		'CAPTURA A FILIAL DE RESPONSABILIDADE DO EMPREGADOR.
		'-------------------------------------------------------------------------------
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

		'-------------------------------------------------------------------------------
		'VERIFICA GERACAO VIA SET
		'-------------------------------------------------------------------------------
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		' The branch used to read the generation parameter is the employer's responsible branch
		' computed just above. Val turns a non-numeric parameter into 0.
		oParFil.FilNroFilial = iFilialResp
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		' A non-zero Retorno from MontaSet means the parameter could not be read. vFilial then
		' falls back to "0", and the select keeps rows whatever their exported flag.
		If oParFil.Retorno = 0 Then
			vFilial = oParFil.FilConteudoParam
		Else
			vFilial = "0"
		End If

		Dim vTodosRetornos As String = ""

		' The selected list entry is sliced by position. The first 10 characters give the
		' generation date, and the 8 characters from position 14 give the time. For example, a
		' text of 10 date characters, then three separator characters, then hh:mm:ss yields the
		' date and "hh:mm:ss".
		Dim dc As String = VB.Left(lstLista.Text, 10)
		Dim hc As String = Mid(lstLista.Text, 14, 8)
		iQtdTotal = ESO_ContaReg(dc, hc, HSIS.CodEmpresa, "ESO_CAD_TRABALHADOR", vFilial)

		' Each row advances the progress bar by 100 / iQtdTotal percent. For example, 4 counted
		' rows give 25 per row, so the bar shows 75 after the third row. With a count of 0 the
		' step stays 0.
		If iQtdTotal <> 0 Then
			vProgresso = 100 / iQtdTotal
		End If

		' The select uses the same date, time, company and event keys as the per-row update
		' further down. It is written in the placeholder syntax that oSQL.CR_Traduz turns into
		' real SQL: the date is marked with @, and text values are wrapped in $[ ].
		steSocQ = ""
		steSocQ = steSocQ & " SELECT * FROM ESO_CAD_TRABALHADOR "
		steSocQ = steSocQ & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
		steSocQ = steSocQ & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
		steSocQ = steSocQ & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
		steSocQ = steSocQ & " AND Evento = $[S-2206]"
		' With vFilial "1", rows already flagged "S" are skipped, so rerunning the same batch
		' picks up only rows that were not flagged before. A null Exportado counts as not
		' exported.
		If vFilial = "1" Then
			steSocQ = steSocQ & " AND (Exportado Is Null OR Exportado <> $[S]) "
		End If

		'-------------------------------------------------------------------------------
		'EFETUA A CONSULTA.
		'-------------------------------------------------------------------------------
		If oSQL.CR_Traduz(steSocQ, False) Then
			' Executes the translated text from CR_SQLGerado, not steSocQ itself.
			rdoQ = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			' When translation fails, the error shows both the translator's message and the
			' generated SQL. The procedure then exits before any row, file or progress window is
			' touched.
			vRetorno = oErr.CR_ExibeErros(1019,
																 oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
			Exit Sub
		End If

		' With no rows this whole block is skipped and vSucesso stays False, so the closing
		' message reports that no XML was generated.
		If Not rdoQ.EOF Then

			vSucesso = True
			nCnt = 0

			' The folder parameter is checked once, before any row is flagged.
			If gCaminhoGeraXMLeSocial = "" Then
				' Exiting here leaves every row of the batch unflagged, so the same batch can be
				' run again once the folder parameter is filled in.
				MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
				rdoQ = Nothing
				Exit Sub
			End If

			' Each pass handles one row. rdoQ.MoveNext at the end of the body is the only advance,
			' so any Exit Sub inside the loop stops the rest of the batch. Generation and signing
			' failures, however, let the loop go on to the next row.
			Do While Not rdoQ.EOF

				'-------------------------------------------------------------------------------
				'CRIA UM ITEM NO ARQUIVO XML (HGERA)
				'-------------------------------------------------------------------------------
				vVersaoeSocial = New HGeraXML.NS_evtAltContratual.eSocial
				' nCnt counts the rows handled so far and feeds the progress percentage. Because
				' the event object is created anew just above, a group set to Nothing on one row
				' does not carry over to the next.
				nCnt = nCnt + 1

				'-------------------------------------------------------------------------------
				'GRUPO EVENTO

				vVersaoeSocial.EvtAltContratual.Id = If(IsNull6(rdoQ.Fields("idEvento").Value),
														"", rdoQ.Fields("idEvento").Value)
				' Most scalar fields follow the same rule. A null column becomes 0 for numeric
				' fields and "" for required text fields. Optional texts and dates get Empty6
				' instead.
				vVersaoeSocial.EvtAltContratual.ideEvento.indRetif =
										If(IsNull6(rdoQ.Fields("indRetificacao").Value),
										0, rdoQ.Fields("indRetificacao").Value)

				' The receipt number is copied only for rows whose indRetificacao is 2. Any other
				' value, including null, stores Empty6 in nrRecibo.
				If Not IsNull6(rdoQ.Fields("indRetificacao").Value) And
						rdoQ.Fields("indRetificacao").Value = 2 Then
					vVersaoeSocial.EvtAltContratual.ideEvento.nrRecibo =
										If(IsNull6(rdoQ.Fields("nrRecibo").Value),
										"", rdoQ.Fields("nrRecibo").Value)
				Else
					vVersaoeSocial.EvtAltContratual.ideEvento.nrRecibo = Empty6
				End If

				vVersaoeSocial.EvtAltContratual.ideEvento.tpAmb =
										If(IsNull6(rdoQ.Fields("tpAmb").Value),
										0, rdoQ.Fields("tpAmb").Value)
				vVersaoeSocial.EvtAltContratual.ideEvento.procEmi =
										If(IsNull6(rdoQ.Fields("procEmi").Value),
										0, rdoQ.Fields("procEmi").Value)
				vVersaoeSocial.EvtAltContratual.ideEvento.verProc =
										If(IsNull6(rdoQ.Fields("verProc").Value),
										"", rdoQ.Fields("verProc").Value)

				'-------------------------------------------------------------------------------
				'GRUPO EMPREGADOR

				vVersaoeSocial.EvtAltContratual.ideEmpregador.tpInsc =
										If(IsNull6(rdoQ.Fields("tpInscricao").Value),
										0, rdoQ.Fields("tpInscricao").Value)
				vVersaoeSocial.EvtAltContratual.ideEmpregador.nrInsc =
										If(IsNull6(rdoQ.Fields("nrInscricao").Value),
										"", rdoQ.Fields("nrInscricao").Value)

				'-------------------------------------------------------------------------------
				'GRUPO QUE AGRUPA AS INFORMAÇÕES DE IDENTIFICAÇÃO DO VÍNCULO
				vVersaoeSocial.EvtAltContratual.ideVinculo.cpfTrab =
										If(IsNull6(rdoQ.Fields("cpfTrab").Value),
										"", rdoQ.Fields("cpfTrab").Value)
				vVersaoeSocial.EvtAltContratual.ideVinculo.nisTrab =
										If(IsNull6(rdoQ.Fields("nisTrab").Value),
										"", rdoQ.Fields("nisTrab").Value)
				vVersaoeSocial.EvtAltContratual.ideVinculo.matricula =
										If(IsNull6(rdoQ.Fields("matricula").Value),
										"", rdoQ.Fields("matricula").Value)

				'-------------------------------------------------------------------------------
				'ALTERAÇÃO CONTRATUAL
				vVersaoeSocial.EvtAltContratual.altContratual.dtAlteracao =
										If(IsNull6(rdoQ.Fields("dtAlteracao").Value),
										Empty6, ESO_Valida_Data(rdoQ.Fields("dtAlteracao").Value))
				' A date passes through ESO_Valida_Data only when the column is neither null nor
				' an empty string. Otherwise dtEf gets Empty6.
				vVersaoeSocial.EvtAltContratual.altContratual.dtEf =
										If(IsNull6(rdoQ.Fields("dtEf").Value),
										Empty6, If(rdoQ.Fields("dtEf").Value = "",
									Empty6, ESO_Valida_Data(rdoQ.Fields("dtEf").Value)))
				vVersaoeSocial.EvtAltContratual.altContratual.dscAlt =
										If(IsNull6(rdoQ.Fields("dscAlt").Value),
										Empty6, If(rdoQ.Fields("dscAlt").Value = "",
									Empty6, rdoQ.Fields("dscAlt").Value))

				vVersaoeSocial.EvtAltContratual.altContratual.vinculo.TpRegPrev =
										If(IsNull6(rdoQ.Fields("tpRegimePrev").Value), 0,
										rdoQ.Fields("tpRegimePrev").Value)

				vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoCeletista.tpRegJor =
														If(IsNull6(rdoQ.Fields("tpRegimeJor").Value), 0,
														rdoQ.Fields("tpRegimeJor").Value)

				vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoCeletista.natAtividade =
														If(IsNull6(rdoQ.Fields("natAtividade").Value), 0,
														rdoQ.Fields("natAtividade").Value)

				' dtBaseSpecified is True only for a non-null, non-zero mesdataBase. dtBase itself
				' is assigned either way (0 when null), so only the flag marks whether the value
				' counts.
				If Not IsNull6(rdoQ.Fields("mesdataBase").Value) AndAlso rdoQ.Fields("mesdataBase").Value <> 0 Then
					vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoCeletista.dtBaseSpecified = True
				Else
					vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoCeletista.dtBaseSpecified = False
				End If
				vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoCeletista.dtBase =
														If(IsNull6(rdoQ.Fields("mesdataBase").Value), 0,
														rdoQ.Fields("mesdataBase").Value)

				vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoCeletista.cnpjSindCategProf =
														If(IsNull6(rdoQ.Fields("cnpjSindCategProf").Value), "",
														rdoQ.Fields("cnpjSindCategProf").Value)

				' The extension justification is the four justprorr columns joined in order with
				' no separator; for example, "abc" and "def" in the first two give "abcdef". Only
				' justprorr1 decides whether the group is built at all.
				If Not IsNull6(rdoQ.Fields("justprorr1").Value) AndAlso rdoQ.Fields("justprorr1").Value <> "" Then

					vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoCeletista.trabTemp.justProrr =
																				"" & rdoQ.Fields("justprorr1").Value & _
																				"" & rdoQ.Fields("justprorr2").Value & _
																				"" & rdoQ.Fields("justprorr3").Value & _
																				"" & rdoQ.Fields("justprorr4").Value

				Else
					' Setting trabTemp to Nothing drops the whole temporary-worker group whenever
					' justprorr1 is null or empty, whatever the other three columns hold.
					vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoCeletista.trabTemp = Nothing
				End If


				' The apprentice group is filled only for a non-null, non-zero tpInscrAprend.
				' Otherwise aprend is set to Nothing, so nrInscrAprend is ignored.
				If Not IsNull6(rdoQ.Fields("tpInscrAprend").Value) AndAlso rdoQ.Fields("tpInscrAprend").Value <> 0 Then
					vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoCeletista.aprend.tpInsc =
													If(IsNull6(rdoQ.Fields("tpInscrAprend").Value), 0,
													rdoQ.Fields("tpInscrAprend").Value)
					'Neste caso, deve ser informado o CNPJ da empresa consultora.
					vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoCeletista.aprend.nrInsc =
													If(IsNull6(rdoQ.Fields("nrInscrAprend").Value), "",
													rdoQ.Fields("nrInscrAprend").Value)

				Else
					vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoCeletista.aprend = Nothing
				End If

				' The statutory group keeps only tpPlanRP. It exists only when that column is
				' non-null and non-zero; otherwise the whole infoEstatutario group is set to
				' Nothing.
				If Not IsNull6(rdoQ.Fields("tpPlanRP").Value) AndAlso rdoQ.Fields("tpPlanRP").Value <> 0 Then
					vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoEstatutario.tpPlanRP =
														If(IsNull6(rdoQ.Fields("tpPlanRP").Value), 0,
														rdoQ.Fields("tpPlanRP").Value)
				Else
					vVersaoeSocial.EvtAltContratual.altContratual.infoRegimeTrab.infoEstatutario = Nothing
				End If


				'GRUPO QUE AGRUPA AS INFORMAÇÕES DO CONTRATO DE TRABALHO DURANTE O VÍNCULO.
				vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.CodCargo =
										If(IsNull6(rdoQ.Fields("CodCargo").Value),
										Empty6, If(rdoQ.Fields("CodCargo").Value = "",
										Empty6, rdoQ.Fields("CodCargo").Value))

				vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.CodFuncao =
										If(IsNull6(rdoQ.Fields("CodFuncao").Value),
										Empty6, If(rdoQ.Fields("CodFuncao").Value = "",
										Empty6, rdoQ.Fields("CodFuncao").Value))

				vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.CodCateg =
										If(IsNull6(rdoQ.Fields("CodCateg").Value), 0,
										rdoQ.Fields("CodCateg").Value)

				vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.codCarreira =
										If(IsNull6(rdoQ.Fields("codCarreira").Value),
									Empty6, If(rdoQ.Fields("codCarreira").Value = "",
									Empty6, rdoQ.Fields("codCarreira").Value))

				vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.dtIngrCarr =
										If(IsNull6(rdoQ.Fields("dtIngrCarr").Value),
										Empty6, If(rdoQ.Fields("dtIngrCarr").Value = "",
										Empty6, ESO_Valida_Data(rdoQ.Fields("dtIngrCarr").Value)))

				' The fixed salary goes through ESO_Valida_Valor with 2 as its second argument. A
				' null salary is stored as 0 rather than left out.
				vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.Remuneracao. _
				vrSalFx = If(IsNull6(rdoQ.Fields("vlrSalFixo").Value),
										0, ESO_Valida_Valor(rdoQ.Fields("vlrSalFixo").Value, 2))
				vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.Remuneracao.undSalFixo =
										If(IsNull6(rdoQ.Fields("unidSalFixo").Value),
										0, rdoQ.Fields("unidSalFixo").Value)

				vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.Remuneracao.dscSalVar =
										If(IsNull6(rdoQ.Fields("descSalVariavel").Value),
										Empty6, If(rdoQ.Fields("descSalVariavel").Value = "",
										Empty6, rdoQ.Fields("descSalVariavel").Value))

				'-------------------------------------------------------------------------------
				'VIGENCIA DO CONTRATO DE TRABALHO
				'-------------------------------------------------------------------------------
				vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.duracao.tpContr =
																				If(IsNull6(rdoQ.Fields("TpContrato").Value), 0,
																				rdoQ.Fields("TpContrato").Value)

				'TEMPORARIO
				If Not IsNull6(rdoQ.Fields("TpContrato").Value) AndAlso rdoQ.Fields("TpContrato").Value = 2 Then
					' dtTerm and its Specified flag are set only for a TpContrato of 2. For any
					' other value or a null, the flag is False and dtTerm is not assigned.
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.duracao.dtTermSpecified = True

					'Data de término do contrato de trabalho ou vínculo.
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.duracao.dtTerm =
																			If(IsNull6(rdoQ.Fields("dtTermino").Value),
																			Empty6,
																			If(rdoQ.Fields("dtTermino").Value = "",
																			Empty6, ESO_Valida_Data(rdoQ.Fields("dtTermino").Value)))
				Else
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.duracao.dtTermSpecified = False
				End If

				'-------------------------------------------------------------------------------
				'LOCAL DE TRABALHO

				If Not IsNull6(rdoQ.Fields("codCateg").Value) AndAlso rdoQ.Fields("codCateg").Value <> "104" Then
					'EMPREGADOR
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.localTrabalho.localTrabDom = Nothing
					' Any non-null category other than "104" takes the general workplace group and
					' clears the domestic one. A category of "104" and a null category both go to
					' the domestic address branch below.
					grupoLocalTrab.tpInsc = If(IsNull6(rdoQ.Fields("tpInscricaoLocTrab").Value), 0,
																				rdoQ.Fields("tpInscricaoLocTrab").Value)

					grupoLocalTrab.nrInsc = If(IsNull6(rdoQ.Fields("nrInscricaoLocTrab").Value), "",
																				rdoQ.Fields("nrInscricaoLocTrab").Value)

					' descComp is always written as Empty6 here, whatever the row holds.
					grupoLocalTrab.descComp = Empty6
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.localTrabalho.localTrabGeral = grupoLocalTrab
				Else
					'EMPREGADOR DOMÉSTICO
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.localTrabalho.localTrabGeral = Nothing

					' The domestic branch mirrors the general one. It clears localTrabGeral, fills
					' each address field of the shared grupoEndereco from the LocTrabDom columns,
					' and then attaches it.
					grupoEndereco.tpLograd = If(IsNull6(rdoQ.Fields("tpLogradLocTrabDom").Value), "",
													rdoQ.Fields("tpLogradLocTrabDom").Value)

					grupoEndereco.dscLograd = If(IsNull6(rdoQ.Fields("dscLogradLocTrabDom").Value), "",
													rdoQ.Fields("dscLogradLocTrabDom").Value)

					grupoEndereco.nrLograd = If(IsNull6(rdoQ.Fields("nrLogradLocTrabDom").Value), "",
													rdoQ.Fields("nrLogradLocTrabDom").Value)

					grupoEndereco.complemento = If(IsNull6(rdoQ.Fields("complementoLocTrabDom").Value), Empty6,
										If(rdoQ.Fields("complementoLocTrabDom").Value = "", Empty6, rdoQ.Fields("complementoLocTrabDom").Value))

					grupoEndereco.bairro = If(IsNull6(rdoQ.Fields("bairroLocTrabDom").Value), Empty6,
									If(rdoQ.Fields("bairroLocTrabDom").Value = "", Empty6, rdoQ.Fields("bairroLocTrabDom").Value))

					grupoEndereco.cep = If(IsNull6(rdoQ.Fields("cepLocTrabDom").Value), "",
																rdoQ.Fields("cepLocTrabDom").Value)

					grupoEndereco.codMunic =
													If(IsNull6(rdoQ.Fields("codMunicLocTrabDom").Value), 0,
													rdoQ.Fields("codMunicLocTrabDom").Value)

					' The state goes through CR_f77GetUFeSocial, with "" & forcing a string
					' argument. A null column yields "" without calling it.
					grupoEndereco.uf = If(IsNull6(rdoQ.Fields("ufLocTrabDom").Value), "",
														CR_f77GetUFeSocial("" & rdoQ.Fields("ufLocTrabDom").Value))

					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.localTrabalho.localTrabDom = grupoEndereco
				End If

				'-------------------------------------------------------------------------------
				'HORÁRIO CONTRATUAL DO TRABALHADOR
				If Not IsNull6(rdoQ.Fields("tpRegimeJor").Value) AndAlso rdoQ.Fields("tpRegimeJor").Value = 1 Then

					' This block runs only when tpRegimeJor is 1; any other or null value sets
					' horContratual to Nothing at the Else further down. Inside the block, weekly
					' hours are written only for a non-null category other than "111".
					If Not IsNull6(rdoQ.Fields("codCateg").Value) AndAlso rdoQ.Fields("codCateg").Value <> "111" Then
						vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.horContratual.qtdHrsSemSpecified = True
						vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.horContratual.qtdHrsSem =
												If(IsNull6(rdoQ.Fields("qtdHorasTF").Value), 0,
												ESO_Valida_Valor(rdoQ.Fields("qtdHorasTF").Value, 2))
					Else
						'-------------------------------------------------------------------------------
						'QUANDO A VARIÁVEL "qtdHrsSemSpecified" NÃO É INFORMADO,
						'OBRIGA A PASSAR -123456789,10 NA PRÓPRIA PROPRIEDADE "qtdHrsSem"
						'-------------------------------------------------------------------------------
						vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.horContratual.qtdHrsSemSpecified = False
						' This branch also takes a null category, because the test above needs a
						' non-null value to reach the hours branch.
						vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.horContratual.qtdHrsSem = Empty6
					End If
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.horContratual.TpJornada =
																			If(IsNull6(rdoQ.Fields("tpJornadaTF").Value), 0,
																			rdoQ.Fields("tpJornadaTF").Value)
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.horContratual.dscTpJorn =
																			If(IsNull6(rdoQ.Fields("dscTpJornadaTF").Value), Empty6,
																			If(rdoQ.Fields("dscTpJornadaTF").Value = "", Empty6,
																			rdoQ.Fields("dscTpJornadaTF").Value))
					' tmpParc falls back to 0 both for a null and for any value IsNumeric6
					' rejects, so non-numeric text never reaches the field.
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.horContratual.tmpParc =
																			If(IsNull6(rdoQ.Fields("tmpParc").Value), 0,
																			If(Not IsNumeric6(rdoQ.Fields("tmpParc").Value), 0, rdoQ.Fields("tmpParc").Value))

					'-------------------------------------------------------------------------------
					'QUANDO  FOR "HORARIO A TIME - TH", ZERA A VARIAVEL
					'PASSANDO POR PARAMETRO PARA A FUNCAO PARA GERACAO DO XML
					'-------------------------------------------------------------------------------
					Redim6(vVetorJornada, 0, 0)
					' The array is reset to one fresh element. Its dia is tested with > 0 to tell
					' whether slot 0 is still free, so the first code found fills slot 0 and each
					' later code appends a new element. When no column has a code, Horario still
					' receives this single untouched element.
					vVetorJornada(UBound6(vVetorJornada, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoHorContratualHorario
					' The seven fixed-day columns are tested in a fixed order and get dia 1 to 7,
					' so entries come out in that order. For example, codes only in the Ter and
					' Sex columns give two entries: dia 2, then dia 5.
					If Not IsNull6(rdoQ.Fields("codJornadaSegTFix").Value) AndAlso rdoQ.Fields("codJornadaSegTFix").Value <> "" Then
						If vVetorJornada(0).dia > 0 Then
							RedimPreserve6(vVetorJornada, 0, UBound6(vVetorJornada, 1) + 1)
							vVetorJornada(UBound6(vVetorJornada, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoHorContratualHorario
						End If
						vVetorJornada(UBound6(vVetorJornada, 1)).dia = 1
						vVetorJornada(UBound6(vVetorJornada, 1)).CodHorContrat = If(IsNull6(rdoQ.Fields("codJornadaSegTFix").Value), "",
																									rdoQ.Fields("codJornadaSegTFix").Value)
					End If

					If Not IsNull6(rdoQ.Fields("codJornadaTerTFix").Value) AndAlso rdoQ.Fields("codJornadaTerTFix").Value <> "" Then
						If vVetorJornada(0).dia > 0 Then
							RedimPreserve6(vVetorJornada, 0, UBound6(vVetorJornada, 1) + 1)
							vVetorJornada(UBound6(vVetorJornada, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoHorContratualHorario
						End If
						vVetorJornada(UBound6(vVetorJornada, 1)).dia = 2
						vVetorJornada(UBound6(vVetorJornada, 1)).CodHorContrat = If(IsNull6(rdoQ.Fields("codJornadaTerTFix").Value), "",
																									rdoQ.Fields("codJornadaTerTFix").Value)
					End If

					If Not IsNull6(rdoQ.Fields("codJornadaQuaTFix").Value) AndAlso rdoQ.Fields("codJornadaQuaTFix").Value <> "" Then
						If vVetorJornada(0).dia > 0 Then
							RedimPreserve6(vVetorJornada, 0, UBound6(vVetorJornada, 1) + 1)
							vVetorJornada(UBound6(vVetorJornada, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoHorContratualHorario
						End If
						vVetorJornada(UBound6(vVetorJornada, 1)).dia = 3
						vVetorJornada(UBound6(vVetorJornada, 1)).CodHorContrat = If(IsNull6(rdoQ.Fields("codJornadaQuaTFix").Value), "",
																									rdoQ.Fields("codJornadaQuaTFix").Value)
					End If

					If Not IsNull6(rdoQ.Fields("codJornadaQuiTFix").Value) AndAlso rdoQ.Fields("codJornadaQuiTFix").Value <> "" Then
						If vVetorJornada(0).dia > 0 Then
							RedimPreserve6(vVetorJornada, 0, UBound6(vVetorJornada, 1) + 1)
							vVetorJornada(UBound6(vVetorJornada, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoHorContratualHorario
						End If
						vVetorJornada(UBound6(vVetorJornada, 1)).dia = 4
						vVetorJornada(UBound6(vVetorJornada, 1)).CodHorContrat = If(IsNull6(rdoQ.Fields("codJornadaQuiTFix").Value), "",
																									rdoQ.Fields("codJornadaQuiTFix").Value)
					End If

					If Not IsNull6(rdoQ.Fields("codJornadaSexTFix").Value) AndAlso rdoQ.Fields("codJornadaSexTFix").Value <> "" Then
						If vVetorJornada(0).dia > 0 Then
							RedimPreserve6(vVetorJornada, 0, UBound6(vVetorJornada, 1) + 1)
							vVetorJornada(UBound6(vVetorJornada, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoHorContratualHorario
						End If
						vVetorJornada(UBound6(vVetorJornada, 1)).dia = 5
						vVetorJornada(UBound6(vVetorJornada, 1)).CodHorContrat = If(IsNull6(rdoQ.Fields("codJornadaSexTFix").Value), "",
																									rdoQ.Fields("codJornadaSexTFix").Value)
					End If

					If Not IsNull6(rdoQ.Fields("codJornadaSabTFix").Value) AndAlso rdoQ.Fields("codJornadaSabTFix").Value <> "" Then
						If vVetorJornada(0).dia > 0 Then
							RedimPreserve6(vVetorJornada, 0, UBound6(vVetorJornada, 1) + 1)
							vVetorJornada(UBound6(vVetorJornada, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoHorContratualHorario
						End If
						vVetorJornada(UBound6(vVetorJornada, 1)).dia = 6
						vVetorJornada(UBound6(vVetorJornada, 1)).CodHorContrat = If(IsNull6(rdoQ.Fields("codJornadaSabTFix").Value), "",
																									rdoQ.Fields("codJornadaSabTFix").Value)
					End If

					If Not IsNull6(rdoQ.Fields("codJornadaDomTFix").Value) AndAlso rdoQ.Fields("codJornadaDomTFix").Value <> "" Then
						If vVetorJornada(0).dia > 0 Then
							RedimPreserve6(vVetorJornada, 0, UBound6(vVetorJornada, 1) + 1)
							vVetorJornada(UBound6(vVetorJornada, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoHorContratualHorario
						End If
						vVetorJornada(UBound6(vVetorJornada, 1)).dia = 7
						vVetorJornada(UBound6(vVetorJornada, 1)).CodHorContrat = If(IsNull6(rdoQ.Fields("codJornadaDomTFix").Value), "",
																									rdoQ.Fields("codJornadaDomTFix").Value)
					End If

					'-------------------------------------------------------------------------------
					'DIAS DA SEMANA VARIAVEIS - LOOP ENTRE ELES, CASO SEJA MAIS DE UM TIPO
					If Not IsNull6(rdoQ.Fields("codJornadaDiaVarTFix").Value) AndAlso rdoQ.Fields("codJornadaDiaVarTFix").Value <> "" Then
						' The variable-day column may hold several codes separated by ";". After
						' the outer spaces are trimmed, each piece becomes its own entry with dia
						' 8. For example, "12;34" adds two entries, "12" and "34", after any
						' fixed-day entries; spaces next to an inner ";" are kept.
						sTmp = Split6(Trim(rdoQ.Fields("codJornadaDiaVarTFix").Value), ";", -1, CompareMethod.Binary)
						For nCT = 0 To UBound6(sTmp, 1)
							' The same slot-0 test applies here, so a variable-day code fills slot
							' 0 only when no fixed-day column had a code.
							If vVetorJornada(0).dia > 0 Then
								RedimPreserve6(vVetorJornada, 0, UBound6(vVetorJornada, 1) + 1)
								vVetorJornada(UBound6(vVetorJornada, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoHorContratualHorario
							End If
							vVetorJornada(UBound6(vVetorJornada, 1)).dia = 8
							vVetorJornada(UBound6(vVetorJornada, 1)).CodHorContrat = sTmp(nCT)
						Next


					End If

					'-------------------------------------------------------------------------------
					'DEFINE O HORARIO DA JORNADA - TH
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.horContratual.Horario = vVetorJornada
				Else
					'-------------------------------------------------------------------------------
					'OUTROS TIPOS DE HORARIO
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.horContratual = Nothing

				End If

				'-------------------------------------------------------------------------------
				'FILIACAO SINDICAL
				'-------------------------------------------------------------------------------
				Redim6(alvoGrupoFiliacaoSindical, 0, 0)
				' The union array always has one element and is always attached. cnpjSindTrab is
				' written only when the column is non-empty; otherwise the element keeps its
				' defaults.
				alvoGrupoFiliacaoSindical(0) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoFiliacaoSindical
				If Not IsNull6(rdoQ.Fields("cnpjSindTrabalhador").Value) AndAlso rdoQ.Fields("cnpjSindTrabalhador").Value <> "" Then
					alvoGrupoFiliacaoSindical(UBound6(alvoGrupoFiliacaoSindical, 1)).cnpjSindTrab = If(IsNull6(rdoQ.Fields("cnpjSindTrabalhador").Value), "",
																																																	rdoQ.Fields("cnpjSindTrabalhador").Value)
				End If
				vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.filiacaoSindical = alvoGrupoFiliacaoSindical

				'-------------------------------------------------------------------------------
				'ALVARAJUDICIAL
				If Not IsNull6(rdoQ.Fields("nrProcJudAlvJud").Value) AndAlso rdoQ.Fields("nrProcJudAlvJud").Value <> "" Then
					' The judicial authorization group exists only when nrProcJudAlvJud is
					' non-empty; the Else sets it to Nothing.
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.alvaraJudicial.nrProcJud =
																					If(IsNull6(rdoQ.Fields("nrProcJudAlvJud").Value), Empty6,
																					If(rdoQ.Fields("nrProcJudAlvJud").Value = "", Empty6,
																					rdoQ.Fields("nrProcJudAlvJud").Value))
				Else
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.alvaraJudicial = Nothing
				End If

				'-------------------------------------------------------------------------------
				'OBSERVACOES CONTRATUAIS
				If Not IsNull6(rdoQ.Fields("obsContrTrab0").Value) AndAlso rdoQ.Fields("obsContrTrab0").Value <> "" Then
					' Observations are gathered only when obsContrTrab0 is non-empty. Columns
					' obsContrTrab1 to obsContrTrab20 are then appended in column order, skipping
					' null or empty ones. For example, "a", "" and "b" in columns 0 to 2 give two
					' entries: "a", then "b".
					Redim6(alvoGrupoObservacoes, 0, 0)
					alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
					alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab0").Value

					If Not IsNull6(rdoQ.Fields("obsContrTrab1").Value) AndAlso rdoQ.Fields("obsContrTrab1").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab1").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab2").Value) AndAlso rdoQ.Fields("obsContrTrab2").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab2").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab3").Value) AndAlso rdoQ.Fields("obsContrTrab3").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab3").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab4").Value) AndAlso rdoQ.Fields("obsContrTrab4").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab4").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab5").Value) AndAlso rdoQ.Fields("obsContrTrab5").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab5").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab6").Value) AndAlso rdoQ.Fields("obsContrTrab6").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab6").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab7").Value) AndAlso rdoQ.Fields("obsContrTrab7").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab7").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab8").Value) AndAlso rdoQ.Fields("obsContrTrab8").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab8").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab9").Value) AndAlso rdoQ.Fields("obsContrTrab9").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab9").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab10").Value) AndAlso rdoQ.Fields("obsContrTrab10").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab10").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab11").Value) AndAlso rdoQ.Fields("obsContrTrab11").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab11").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab12").Value) AndAlso rdoQ.Fields("obsContrTrab12").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab12").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab13").Value) AndAlso rdoQ.Fields("obsContrTrab13").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab13").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab14").Value) AndAlso rdoQ.Fields("obsContrTrab14").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab14").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab15").Value) AndAlso rdoQ.Fields("obsContrTrab15").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab15").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab16").Value) AndAlso rdoQ.Fields("obsContrTrab16").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab16").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab17").Value) AndAlso rdoQ.Fields("obsContrTrab17").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab17").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab18").Value) AndAlso rdoQ.Fields("obsContrTrab18").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab18").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab19").Value) AndAlso rdoQ.Fields("obsContrTrab19").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab19").Value
					End If
					If Not IsNull6(rdoQ.Fields("obsContrTrab20").Value) AndAlso rdoQ.Fields("obsContrTrab20").Value <> "" Then
						RedimPreserve6(alvoGrupoObservacoes, 0, UBound6(alvoGrupoObservacoes, 1) + 1)
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)) = New HGeraXML.NS_evtAltContratual.EvtAltContratualAltContratualInfoContratoObservacoes
						alvoGrupoObservacoes(UBound6(alvoGrupoObservacoes, 1)).observacao = rdoQ.Fields("obsContrTrab20").Value
					End If

					' The array is attached only when obsContrTrab0 still has text after trimming.
					' A value made only of spaces passes the check above and builds the array, but
					' leaves observacoes unset.
					If Trim(rdoQ.Fields("obsContrTrab0").Value) <> "" Then
						vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.observacoes = alvoGrupoObservacoes
					End If
				End If

				'-------------------------------------------------------------------------------
				'SE FOR MARCADO O MOTIVO "7" E INFORMAR OBS 0, DÁ ERRO NA VALIDAÇÃO XSD
				'O MOTIVO "7" ACRESCENTA A COMPETÊNCIA, GERANDO OUTRAS TAGS DINAMICAMENTE
				If Not IsNull6(rdoQ.Fields("mtvAlter").Value) AndAlso rdoQ.Fields("mtvAlter").Value <> 0 Then
					' servPubl is kept only for a non-null, non-zero mtvAlter, so the inner checks
					' always end up taking the column value. Any other value sets the whole group
					' to Nothing.
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.servPubl.mtvAlter =
																		If(IsNull6(rdoQ.Fields("mtvAlter").Value),
																		Empty6, If(rdoQ.Fields("mtvAlter").Value = 0,
																		Empty6, rdoQ.Fields("mtvAlter").Value))
				Else
					vVersaoeSocial.EvtAltContratual.altContratual.infoContrato.servPubl = Nothing
				End If

				' The output folder is created when missing, and this check runs again on every
				' row.
				If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
					MkDir(gCaminhoGeraXMLeSocial)
				End If

				'-------------------------------------------------------------------------------
				'GERAR EVTALTCONTRATUAL
				'-------------------------------------------------------------------------------
				alvoGUI.CaminhoArquivo = gCaminhoGeraXMLeSocial
				' The generator receives the output folder and the filled event. A return of 0 is
				' the only value treated as success.
				vRetorno = alvoGUI.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.THeS2200, vVersaoeSocial)

				If vRetorno = 0 Then
					' The signer is pointed at the folder value followed directly by "S2206_", the
					' event id and ".xml", with no separator added. For example, a folder ending
					' in "\xml\" and the id "ID1" give a path ending in "\xml\S2206_ID1.xml". A
					' null id gives "S2206_.xml".
					vRetAssina = alvoHAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2206_" & If(IsNull6(rdoQ.Fields("idEvento").Value), "",
										rdoQ.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
				End If

				'Barra de progresso...
				oProgresso.CR_iTituloProcesso = "Processando... "
				oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
				' Progress is nCnt * vProgresso; for example, the 2nd of 4 rows shows 50. The
				' window titles are set again on every row.
				Call oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", nCnt * vProgresso)

				' A failure does not stop the loop. It adds the event id, the stage (HGERA for
				' generation, HASSINA for signing) and the returned code to vTodosRetornos, for
				' example " ID1 - HGERA 3", and the row stays unflagged.
				If vRetorno <> 0 Then
					vSucesso = False
					vTodosRetornos = vTodosRetornos & " " & rdoQ.Fields("idEvento").Value & " - HGERA " & vRetorno
				Else
					If vRetAssina <> 0 Then
						vSucesso = False
						vTodosRetornos = vTodosRetornos & " " & rdoQ.Fields("idEvento").Value & " - HASSINA " & vRetAssina
					Else
						'-------------------------------------------------------------------------------
						'MARCA COMO EXPORTADO
						'-------------------------------------------------------------------------------
						steSocQ = ""
						' The row is flagged as exported only once its XML was generated and signed.
						steSocQ = steSocQ & " UPDATE ESO_CAD_TRABALHADOR SET "
						' The update adds this row's idEvento to the batch keys used by the
						' select, so only the row whose file was just generated and signed gets
						' Exportado set to "S".
						steSocQ = steSocQ & " Exportado = $[S] "
						steSocQ = steSocQ & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
						steSocQ = steSocQ & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
						steSocQ = steSocQ & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
						steSocQ = steSocQ & " AND Evento = $[S-2206]"
						steSocQ = steSocQ & " AND idEvento = $[" & rdoQ.Fields("idEvento").Value & "]"

						If oSQL.CR_Traduz(steSocQ, False) Then
							Call HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
						Else
							' A translation failure here stops the whole run. Later rows are
							' neither generated nor flagged, and the summary message is not shown.
							vRetorno = oErr.CR_ExibeErros(1019,
																			 oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado,
																			 vbCritical, "Método: MontaSet", 0)
							Exit Sub
						End If
					End If
				End If

				' Moves to the next row whatever happened to this one.
				rdoQ.MoveNext()

			Loop

		End If

		'Cancela a barra de progresso...
		Call oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
		' The bar is forced to 100 and closed after the loop, also when no rows were found.
		Call oProgresso.CR_Termina()

		DoEvents6()

		' Success requires at least one row and no failure on any row; only then is
		' CR_f77CtrGerEventoSet called for "S-2206". Otherwise the exclamation message lists every
		' collected failure after its fixed text.
		If vSucesso Then
			MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
			Call oModObj.CR_f77CtrGerEventoSet("S-2206")
		Else
			MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vTodosRetornos, MsgBoxStyle.Exclamation, Nothing)
		End If

		' Releases the recordset reference on the normal path. The error path below does not pass
		' through this line.
		rdoQ = Nothing

		Exit Sub

TrataErro:
		' Any runtime error raised in the procedure lands here and ends the run. It is reported
		' with its number, its description and Erl(), and rows already flagged stay flagged.
		vRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)

	End Sub
#End If 'CR_Customizador
End Class
