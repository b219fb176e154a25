' Generates and displays eSocial S-1035 records for public careers. The update handler reads
' company and branch parameters, then walks the branch set and each public cargo. It compares each
' cargo with the history loaded by sBuscaHistorico and writes insertion, alteration or exclusion
' records through oEsoS1035, all stamped with one generation date and time. It then shows a
' summary and refreshes the list through sCarregaLista. The search handler reloads a generation
' picked in lstLista into GridHeader and highlights changed fields using the 40-character
' ChaveAlteracao mask, whose positions match the grid columns.
Imports VBLibrary

Partial Friend Class f77ESOS1035CarrPub
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Builds one S-1035 generation. It exits early without the export privilege or when
	''' CR_f77CtrGerEventoPrevio returns True. Any error goes through ErrorHandler to Saida, which
	''' closes the progress window.
	''' </summary>
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
		Dim TL As Double
		Dim ArquivoLog As Short 'Arquivo para gravar contra dos registros do arquivo gerado

		Dim HTituloProc As String
		Dim gsNroRecibo As String

		Dim PercAtu As Double
		Dim Resto As Double
		Dim Divisor As Double
		Dim Inteiro As Integer

		Dim ErroGrave As Boolean
		Dim ISSQN As Boolean

		Dim iInd As Short
		Dim iHist(64) As Short

		Dim LDErroMat(0) As String
		Dim iLim As Integer
		Dim Qtd_Erros As Integer
		Dim DErroMat(,) As String
		Dim I As Integer
		Dim iFimArquivo As Boolean

		Dim iQtdIncl As Integer
		Dim iQtdExcl As Integer
		Dim iQtdAlt As Integer

		Dim dtDataGeracao As Date
		Dim dtHoraGeracao As String

		Dim dtFimAntiga As Date

		'20110314 - Efetuar totalizacao do arquivo de Carga
		Dim icont As Integer
		Dim iTotal As Integer
		Dim bPerm As Boolean

		Dim lsFilEmpregador As String
		Dim lsFilProcessadora As String
		Dim lsCPFCNPJ As String
		Dim iAmbiente As Short

		Dim sMes As Short
		Dim sAno As Short
		Dim IdDir As String

		Dim bPerm2 As Boolean 'Opcao para controlar se gera "Informacao sobre validade"
		'Inicio 0824803-30.2020
		Dim bPerm3 As Boolean 'Opcao para controlar se gera "Informacao não periódica"
		'Fim 0824803-30.2020

		'20140205 - Inicio
		Dim lsCPF As String
		'20140205 - Fim
		Dim bCodBuscaCarreiraNumerico As Boolean

		On Error GoTo ErrorHandler

		'Processar
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExportacao, 0) Then
			Exit Sub
		End If
		If oModObj.CR_f77CtrGerEventoPrevio("S-1035") Then
			GoTo Saida
		End If

		If ArquivoLog Then
			VB6FileMethods.FileClose6(ArquivoLog)
		End If

		oResumo = Nothing
		' A new summary is created on each run; the header lines written here come before the
		' totals added at the end.
		oResumo = New CRResMgr80.CRGerenciadorResumos 'CR20070228
		With oResumo
			.CR_DirTemp = HSIS.DiretorioTemp
			.CR_NomeArquivo = "Log_S1035_"
			.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crNomeSemContSemDataHora
			.CR_NroEstacao = HSIS.NroEstacao
			.CR_Titulo = "Resumo de Geração do Evento S-1035"

			.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
			.CR_GravaTexto("Data Corrente: " & Today())
			.CR_GravaTexto("Hora Corrente: " & TimeOfDay())
			.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1035_" & Strings.Right(("0000" & CStr(HSIS.NroEstacao)), 4) & ".txt")
			.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
			.CR_GravaTexto(" ")
		End With

		PercAtu = 0
		Resto = 0
		Divisor = 0

		TL = VB6Methods.Timer6()
		' Waits at least one second before the generation date and time are taken, since they
		' form part of each record's key.
		While VB6Methods.Timer6() <= TL + 1 AndAlso VB6Methods.Timer6() >= TL  'Espera pelo menos 1 Segundos
			System.Threading.Thread.Sleep(50)
		End While

		' Both values are taken once, so every record of this run shares the same generation key,
		' which the search handler later reads back from the list text.
		dtDataGeracao = VB6Methods.Format6(Today(), "dd/mm/yyyy", 0, 0)
		dtHoraGeracao = VB6Methods.Format6(TimeOfDay(), "hh:mm:ss", 0, 0)

		iLim = 0
		iQtdAlt = 0
		iQtdIncl = 0
		iQtdExcl = 0
		' Decides whether both MontaSetESocial searches below use CargoNumerico 1 or 0.
		bCodBuscaCarreiraNumerico = oModObj.CR_f76CodCargoNumerico()

		'Display a progress bar and show information while calculation is being done
		With oProgresso
			.CR_iAtivaGlobal = False
			.CR_iPermiteInterromper = False
			.CR_iTituloJanela = "Atualização Cargos (S-1035)"
			.CR_iTituloProcesso = "Processando..."
			.CR_SetProgresso("", 0)
		End With

		With oEmp
			.CR_CodEmpresa = HSIS.CodEmpresa
			.CR_TotalSet = False
			.CR_BuscaEmpresas()
			If .CR_Retorno = 0 Then
				sTipoEmpresa = .CR_TipoEmpresa
			Else
				GoTo Saida
			End If
		End With

		' Parameter 1 gives the responsible branch; zero, including text that Val turns into 0,
		' stops the run.
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		If iFilialResp = 0 Then
			VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
			GoTo Saida
		End If
		oFilial.CodEmpresa = HSIS.CodEmpresa
		oFilial.NroFilial = iFilialResp
		oFilial.Habilitado = 9
		oFilial.TotalSet = False
		oFilial.MontaSet()
		' Company type 1 takes that branch's full CNPJ, any other type its CPF; nrInscricao is
		' built from this value.
		If oFilial.Retorno = 0 Then
			'20200529-- Inicio
			If Val(sTipoEmpresa) = 1 Then
				lsCPFCNPJ = oFilial.CGCCompleto
			Else
				lsCPFCNPJ = oFilial.CPFNumero
			End If
		End If
		oParFil.FilCodEmpresa = oFilial.CodEmpresa
		oParFil.FilNroFilial = oFilial.NroFilial
		oParFil.FilNroSequencial = 1
		oParFil.MontaSet()
		' Parameter 1 of the branch holds the default validity start, which is later compared with
		' the competence typed in txeCompet.
		If oParFil.Retorno = 0 Then
			dtIniValidade = oParFil.FilConteudoParam
		End If

		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		oParFil.FilNroSequencial = 20
		oParFil.MontaSet()
		If oParFil.Retorno = 0 Then
			lsFilProcessadora = oParFil.FilConteudoParam
		End If


		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		' Parameter 630 becomes tpAmb on every record; unlike parameters 1 and 20 it is required,
		' and its absence ends the run.
		If oParFil.Retorno = 0 Then
			lsFilEmpregador = oParFil.FilConteudoParam
		Else
			VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
			GoTo Saida
		End If

		' Reopens the branch set; the loop below advances it with LeProximo after each branch's
		' cargos are done.
		oFilial.CodEmpresa = HSIS.CodEmpresa
		oFilial.NroFilial = iFilialResp
		oFilial.Habilitado = 9
		oFilial.TotalSet = False
		oFilial.MontaSet()

		' Stays True only if no cargo reached a record-writing branch; it decides after the loops
		' whether a "not generated" summary is shown instead of totals.
		Dim bPermGerou As Boolean = True

		Do While oFilial.Retorno = 0
			With oCargo
				.CodEmpresa = P_EmpCargo
				.OrdemSet = 0
				.Habilitado = 9
				.TotalSet = True
				If bCodBuscaCarreiraNumerico Then
					.CargoNumerico = 1
				Else
					.CargoNumerico = 0
				End If
				.MontaSetESocial()
				' A nonzero return here ends the whole run, not only the current branch.
				If .Retorno Then
					GoTo Saida
				End If
			End With

			' This first pass only counts cargos, so each cargo processed adds 100/iTotal percent;
			' for example, 4 cargos give steps of 25. When iTotal is 0, Resto keeps its previous
			' value.
			iTotal = 0
			Do While oCargo.Retorno = 0
				iTotal = iTotal + 1
				oCargo.LeProximo()
			Loop


			If iTotal Then
				Resto = 100 / iTotal
				Inteiro = 0
			End If

			' This second pass is limited to public cargos and is the one actually processed.
			With oCargo
				.CodEmpresa = P_EmpCargo
				.OrdemSet = 0
				.Habilitado = 9
				.SomenteCargoPublico = True
				.TotalSet = True
				If bCodBuscaCarreiraNumerico Then
					.CargoNumerico = 1
				Else
					.CargoNumerico = 0
				End If
				.MontaSetESocial()
			End With

			Do While oCargo.Retorno = 0
				' Loads the H-prefixed values of the cargo's history, which the comparisons below
				' check against.
				Call sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial, oCargo.CodCargo)

				'Zera variaveis
				For iInd = 0 To 40
					iHist(iInd) = False
				Next iInd

				iFimArquivo = False

				With oEsoS1035
					'Chave
					.DataGeracao = dtDataGeracao
					.HoraGeracao = dtHoraGeracao
					.CodEmpresa = oFilial.CodEmpresa
					.NroFilial = oFilial.NroFilial

					.codCarreira = oCargo.CodCargo

					.Exportado = ""
					.Evento = "S-1035"


					.versao = ""
					.tpAmb = lsFilEmpregador
					.procEmi = 1
					.verProc = "Mitadex_" & HSIS.VERSAO

					.tpInscricao = Val(sTipoEmpresa) '1 CNPJ, 2 CPFNumero 

					If .tpInscricao = 1 Then
						' For the listed processor codes nrInscricao is the full number; otherwise
						' it is only its first 8 characters.
						Select Case lsFilProcessadora
							Case 1015, 1040, 1074, 1163
								.nrInscricao = lsCPFCNPJ
							Case Else
								.nrInscricao = Strings.Left(lsCPFCNPJ, 8)
						End Select
					Else
						.nrInscricao = lsCPFCNPJ
					End If

					' Without previous history, the validity start is the later of parameter 1 and
					' the competence. The competence is built from the first 4 and last 2
					' characters of txeCompet, so "YYYYMM" becomes "YYYY-MM".
					If Not bHistAnterior Then
						.dtIniValidade = dtIniValidade
						'20110320 - Se competencia informada pelo usuario for maior que Data de Inicio da Validade, usar Data Informada
						If CStr(Strings.Left(txeCompet.Text, 4)) & "-" & CStr(Strings.Right(txeCompet.Text, 2)) > dtIniValidade Then
							.dtIniValidade = CStr(Strings.Left(txeCompet.Text, 4)) & "-" & CStr(Strings.Right(txeCompet.Text, 2))
						End If
						.dtFimValidade = ""
					Else
						.dtIniValidade = CStr(Strings.Left(txeCompet.Text, 4)) & "-" & CStr(Strings.Right(txeCompet.Text, 2))
						.dtFimValidade = "" ' Inicio 0824803-30.2020
					End If

					' A start or end whose first 4 characters are not numeric, such as an empty
					' parameter, is blanked.
					If VB6Methods.IsNumeric6(Strings.Left(.dtIniValidade, 4)) = False Then
						.dtIniValidade = ""
					End If
					If VB6Methods.IsNumeric6(Strings.Left(.dtFimValidade, 4)) = False Then
						.dtFimValidade = ""
					End If

					' Each field that differs from the history sets iFimArquivo and the flag at
					' that field's grid column: 6 description, 21 law number, 22 law date, 23
					' situation.
					.dscCarreira = oCargo.Denominacao
					If .dscCarreira <> HdscCarreira Then
						iFimArquivo = True
						iHist(6) = 1
					End If

					.leiCarr = oCargo.ESnrLei
					If .leiCarr <> HleiCarr Then
						iFimArquivo = True
						iHist(21) = 1
					End If

					.dtLeiCarr = oCargo.ESdtLei
					If .dtLeiCarr <> HdtLeiCarr Then
						iFimArquivo = True
						iHist(22) = 1
					End If

					.sitCarr = oCargo.ESsitCargo
					If .sitCarr <> HsitCarr Then
						iFimArquivo = True
						iHist(23) = 1
					End If

					'--- inicio 20200626
					.dtIniNovaValidadeAlt = ""
					.dtFimNovaValidadeAlt = ""
					'-- fim 20200626

					If Not bHistAnterior Then 'se nao estiver selecionada a opcao "incluir historicos anteriores"
						' In this mode every public cargo yields an "I" record with an all-zero
						' mask, unless BuscaChave finds that key already saved. idEvento is
						' requested only for records actually saved.
						bPermGerou = False
						.Operacao = "I"
						.IndExportacao = "S"
						.ChaveAlteracao = VB6Methods.String6(40, "0") ' Fim 0820735-32.2020
						.nroRecibo = ""
						If Not .BuscaChave Then
							.idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
							iQtdIncl = iQtdIncl + 1
							.SalvaDireto(1)
						End If
					Else
						' With history included, only cargos with at least one changed field
						' generate records.
						If iFimArquivo Then

							bPermGerou = False

							.BuscaChaveHistorico()

							.Operacao = "I"
							.IndExportacao = "S"
							.ChaveAlteracao = ""
							.nroRecibo = ""

							' The mask is 40 characters of "0" or "1"; a changed description alone
							' gives "1" at position 6 and "0" everywhere else.
							For iInd = 1 To 40
								.ChaveAlteracao = .ChaveAlteracao & CStr(iHist(iInd))
							Next iInd

							.nroRecibo = ""
							If Not .BuscaChave Then
								.idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
								iQtdIncl = iQtdIncl + 1
								.SalvaDireto(1)
							End If


							If .dtIniValidade = HdtIniValidade Then 'se a nova data inicio de validade é a mesma da data inicio validade do registro historico, exclui esse registro
								' The history record is reloaded, then its date, time and
								' operation are replaced, so an "E" record for it is saved under
								' this generation's key.
								.BuscaRegHistorico()
								.DataGeracao = dtDataGeracao 'prepara a inclusao do registro de exclusao
								.HoraGeracao = dtHoraGeracao
								.Operacao = "E"
								.IndExportacao = "S"
								.ChaveAlteracao = ""
								.nroRecibo = ""

								.Exportado = ""

								If Not .BuscaChave Then
									.idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
									iQtdExcl = iQtdExcl + 1
									.SalvaDireto(1)
								End If
							Else
								.BuscaRegHistorico() 'e busca registro para atualizar a data fim validade.
								'Salva nova ocorrencia com data anterior a data da alteração feita na historia
								.DataGeracao = dtDataGeracao 'prepara para inclusao de registro de de alteracao a data fim dos registros antes da data do sistema
								.HoraGeracao = dtHoraGeracao
								.Operacao = "A"
								.IndExportacao = "S"
								.ChaveAlteracao = ""
								.nroRecibo = ""

								.Exportado = ""

								' The new start is kept in dtIniNovaValidadeAlt, while the old
								' period ends at the month before the competence.
								.dtIniNovaValidadeAlt = .dtIniValidade

								' Closes the old period at the month before the new validity start.
								' A January start gives month 12 of the previous year, and a March
								' start gives "02" through the "0#" format.
								sAno = Val(Strings.Left(txeCompet.Text, 4))
								sMes = Val(Strings.Right(txeCompet.Text, 2))

								sMes = sMes - 1
								If sMes = 0 Then
									sMes = 12
									sAno = sAno - 1
								End If


								.dtFimNovaValidadeAlt = VB6Methods.Format6(sAno, "000#", 0, 0) & "-" & VB6Methods.Format6(sMes, "0#", 0, 0)

								' Flags are reset so the alteration mask marks only position 26,
								' the grid column of dtFimNovaValidadeAlt: 25 zeros, "1", then 14
								' zeros.
								For iInd = 0 To 40
									iHist(iInd) = False
								Next iInd
								iHist(26) = 1 'coloca o flag do campo que sera atualizado na data fim validade

								For iInd = 1 To 40
									.ChaveAlteracao = .ChaveAlteracao & CStr(iHist(iInd))
								Next iInd

								If Not .BuscaChave Then
									.idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
									iQtdAlt = iQtdAlt + 1
									.SalvaDireto(1)
								End If
							End If
						End If
					End If
				End With

				' Progress is Inteiro * Resto, so the 3rd of 4 cargos shows 75.
				Inteiro = Inteiro + 1
				With oProgresso
					.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
					.CR_SetProgresso("Atualização Carreiras Publicas (S-1035)...", Inteiro * Resto)
				End With

				oCargo.LeProximo()
			Loop

			' DoEvents6 lets the form repaint between branches.
			oFilial.LeProximo()
			VB6Methods.DoEvents6()
		Loop

		' Shows the summary and leaves before the final save and the list refresh.
		If bPermGerou Then
			oResumo.CR_GravaTexto("O evento S-1035 NÃO foi gerado por não haver alterações nos dados!")
			oResumo.CR_ExibeResumo(True)
			GoTo Saida
		End If

		'---------------------------------------------------------------
		oEsoS1035.SalvaDireto(9)
		'---------------------------------------------------------------

		Call sCarregaLista()

		' The generation heading appears only when at least one record was counted; the totals are
		' written in any case, even when BuscaChave skipped every record.
		If iQtdIncl + iQtdAlt + iQtdExcl <> 0 Then
			oResumo.CR_GravaTexto("Geração " & dtDataGeracao & " - " & dtHoraGeracao)
			oResumo.CR_GravaTexto(" ")
		End If

		oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & iQtdIncl)
		oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & iQtdAlt)
		oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & iQtdExcl)
		oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & iQtdIncl + iQtdAlt + iQtdExcl)
		oResumo.CR_GravaTexto(" ")
		oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today() & " - " & TimeOfDay())

		oResumo.CR_ExibeResumo(True)

		If ArquivoLog Then
			VB6FileMethods.FileClose6(ArquivoLog)
		End If

		oResumo = Nothing

' Every path, including errors through Resume Saida, ends here to close the progress window and
' restore the pointer.
Saida: 
		With oProgresso
			.CR_Termina()
		End With
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

ErrorHandler: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1035 Atualização Cargos", 0)
		Resume Saida
		Resume

	End Sub

	''' <summary>
	''' Shows the records of the generation selected in lstLista, whose text is read by fixed
	''' positions: date in characters 1–10, time in 14–21 and branch in 25–28. A non-empty midEvento
	''' narrows the search to that event id.
	''' </summary>
	Private Sub CmdBusca_Click() Handles CmdBusca.Click

		'Consulta evento
		Dim Ind As Short
		Dim I As Short
		Dim lsOperacao As String
		Dim dscCarreira As String
		On Error GoTo ErrorHandler

		Call sMontaGrid()
		Ind = 0

		GridHeader.Redraw = False

		'Verifica se após envio/retorno é necessario enviar o evento
		With oEsoS1035
			.DataGeracao = Strings.Left(lstLista.Text, 10)
			.HoraGeracao = Mid(lstLista.Text, 14, 8)
			.CodEmpresa = HSIS.CodEmpresa

			.NroFilial = CStr(Mid(lstLista.Text, 25, 4))
			If midEvento <> "" Then
				.idEvento = midEvento
			End If
			.TotalSet = True
			.MontaSet()

			If .Retorno Then
				GoTo Saida
			End If

			Call sAlinhaCamposDetalhe()

			' Only the header row is kept; AddItem with -1 appends each record after it.
			GridHeader.Rows = 1

			Do While .Retorno = 0

				Ind = Ind + 1

				' sitCarr 1, 2 or 3 gets a label for the situation column; any other value leaves
				' it blank.
				If .sitCarr = 1 Then
					dscCarreira = "1 - Criação"
				ElseIf .sitCarr = 2 Then
					dscCarreira = "2 - Extinção"

				ElseIf .sitCarr = 3 Then
					dscCarreira = "3 - Reestruturação"

				Else
					dscCarreira = ""
				End If


				GridHeader.AddItem(.DataGeracao & " " & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .codCarreira & vbTab & .dscCarreira & vbTab & .Operacao & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & .versao & vbTab & .idEvento & vbTab & .tpAmb & vbTab & .procEmi & vbTab & "" & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .dtIniValidade & vbTab & .dtFimValidade & vbTab & .leiCarr & vbTab & .dtLeiCarr & vbTab & dscCarreira & vbTab & .nroRecibo & vbTab & .dtIniNovaValidadeAlt & vbTab & .dtFimNovaValidadeAlt & vbTab & .ChaveAlteracao & vbTab, -1)

				For I = 1 To 40
					If Mid(.ChaveAlteracao, I, 1) = "1" Then
						GridHeader.Col = I
						GridHeader.Row = Ind
						GridHeader.CellBackColor = VB6Support.FromOleColor6(65535)
					End If
				Next I
				.LeProximo()
			Loop

			' With fewer than 14 records, the row count is set to the grid height divided by 230.
			If Ind < 14 Then
				GridHeader.Rows = GridHeader.Height / 230
			End If
			If Ind > 0 Then
				cmdExportacao.Enabled = True
			Else
				cmdExportacao.Enabled = False
			End If
		End With
		' This check sets the export button again after the row-count test. Export is enabled when
		' ESO_Valida_Sem_Retorno_S1000 returns False, and disabled with a warning when it returns
		' True.
		If Not ESO_Valida_Sem_Retorno_S1000() Then
			cmdExportacao.Enabled = True
		Else
			cmdExportacao.Enabled = False
			VB6Methods.MsgBox6("ATENÇÃO - Não existe retorno do EVENTO S-1000!", MsgBoxStyle.Information, Nothing)
		End If
' Redraw, turned off while the grid was filled, is restored on every exit path.
Saida: 
		GridHeader.Redraw = True
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

ErrorHandler: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
		Resume Saida
		Resume

	End Sub
End Class
