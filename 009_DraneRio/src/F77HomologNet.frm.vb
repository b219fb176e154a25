' Exports terminated employees' rescission data to XML files for each selected company, in three
' phases. Phase 1 queries employees matching the form's filters and writes one work row per
' eligible person through oHmlgTrab, recording rejected people as occurrences through fGravaOccor.
' Phase 2 reads those work rows back, joined with personal, contract, schedule, union and payroll
' header data, and rebuilds each person's header and detail rows through a fixed chain of
' generator functions. Phase 3 writes one XML file per distinct grouping key of the run, then
' reports are shown and the run is audited. Much of the state, such as sCodEmp, dsetgro,
' DataChave, HoraChave, iArquivo and Tb_Codigo, lives in form-level fields rather than locals.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Partial Friend Class f77HomologNet
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Any runtime error jumps to GeraHomolog_Erro, which closes an open output file and lets
	''' CR_TrataErros decide whether to retry, continue or stop.
	''' </summary>
	Private Sub cmdGeragrrf_Click() Handles cmdGeraGrrf.Click
		On Error GoTo GeraHomolog_Erro
		Dim result As Short
		Dim sqlcom As String
		Dim SqlCampos As String
		Dim SqlBase As String
		Dim SqlOrder As String
		Dim sSQLCond As String
		Dim s_GrpRubr As String
		Dim bCont As Boolean
		Dim vlPrMaxGrps As Single
		Dim IndEmp As Short
		Dim UltOperadr As String
		Dim FasePerc As Integer
		Dim Cont As Short
		Dim TotRegistros As Integer
		Dim bConsist As Boolean
		Dim sDataTermino As String
		Dim sDataComp As String
		Dim UltNroFilial As Short
		Dim Buffer_NomeArq As String
		Dim sTipoInscr As String
		Dim Flag As Short
		
		' The general checks in fConsistPrinc must pass first; when they fail the handler ends
		' here without showing its own message.
		bConsist = fConsistPrinc
		If Not bConsist Then Exit Sub
		
		'-- 1) Consiste Período de Competência inicial
		If txeCompetInicial.ClipText <> "" Then
			' lsDtCompetInicial is read as year in the first four characters and month in the last
			' two; the year must be 1900 to 9999 and the month is compared as text between "01"
			' and "12", so "202513" is rejected by the month test. Both checks run only when the
			' masked field holds text.
			If (Val(VB.Left(lsDtCompetInicial, 4)) < 1900) Or (Val(VB.Left(lsDtCompetInicial, 4)) > 9999) Then
				result = CR77Lib.oErr.CR_Msg(130, 16, "Crítica")
				txeCompetInicial.SetFocus()
				Exit Sub
			Else
				If (VB.Right(lsDtCompetInicial, 2) < "01") Or (VB.Right(lsDtCompetInicial, 2) > "12") Then
					result = CR77Lib.oErr.CR_Msg(21, 16, "Crítica")
					txeCompetInicial.SetFocus()
					Exit Sub
				End If
			End If
		End If

		'-- 2) Seleciona área
		fSelArea()
		
		'-- 3) Seleciona lotação
		fSelLotacao()
		
		'-- 4) Seleciona tipo de pessoal
		fSelTpPess()
		
		'-- 5) Seleciona Causa Rescisão FGTS
		fSelCauResc()
		
		'-- 6) Seleciona colaboradores
		Cont = 0
		' Slot 0 is never filled, so selected person codes start at index 1 and UBound6(vtColab,
		' 1) > 0 later means at least one person was chosen; two selections give vtColab(1),
		' vtColab(2) and an upper bound of 2.
		ReDim Preserve vtColab(Cont)
		For IndEmp = 0 To CShort(lstColab.ListCount - 1)
			If lstColab.Selected(IndEmp) Then
				Cont = Cont + 1
				ReDim Preserve vtColab(Cont)
				' The person code is the numeric value of the last ten characters of the list
				' entry.
				vtColab(Cont) = Val(VB.Right(lstColab.List(IndEmp), 10))
			End If
		Next IndEmp
		
		'-- 7) Seleciona Empresas
		sListaEmp = ""
		Dim ContEmp As Short
		For ContEmp = 0 To lstEmpresa.ListCount - 1
			If lstEmpresa.Selected(ContEmp) Then
				' The code is the trimmed text before the first "-" of each selected entry, and
				' every code is followed by a comma, so "001 - A" and "002 - B" give "001,002,".
				' The parsing loop below relies on that trailing comma to find the last code.
				sListaEmp += Trim(VB.Left(lstEmpresa.List(ContEmp), InStr(1, lstEmpresa.List(ContEmp), "-") - 1)) + ","
			End If
		Next ContEmp

		'-- 8) Grupo de rubricas HomologNet
		result = CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 26, s_GrpRubr)
		' Module option 6/26 must be numeric and greater than zero before it is kept in
		' wgCodGrupo.
		If Not (IsNumeric6(Trim(s_GrpRubr))) Or Not (Val(Trim(s_GrpRubr)) > 0) Then
			Call MsgBox6("Grupo de Rubricas HomologNet inválido!", 16, "Crítica")
			Exit Sub
		Else
			wgCodGrupo = CShort(Val(Trim(s_GrpRubr)))
		End If
		
		'-- 9)Seleciona o Diretorio
		gsDiretorio = HSIS.DiretorioTemp
		' The dialog is modal; gsDiretorio is preset to the temporary directory and whatever value
		' it holds after the dialog closes becomes the output folder.
		f77SelDiretorio.Show(1, Nothing)
		sDiretorio = gsDiretorio & "\"
		
		' Flag is -1 only while the XML file in iArquivo is open, which lets the undo and error
		' paths know whether to close it.
		Flag = 0 'Para não perguntar varias vezes sobre o já gerado
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		iNrEmpProc = 0
		iIndEmp = 0
		lgOcorr = 0
		
		' Each pass takes the text between the current position and the next comma. For
		' "001,002,": position 1 finds the comma at 4 and yields "001"; position 5 finds 8 and
		' yields "002"; position 9 finds none and the loop ends. An empty list processes no
		' company.
		Do While True
			iIndEmp = iIndEmp + 1
			Cont = InStr(iIndEmp, sListaEmp, ",")
			If Cont = 0 Then
				Exit Do
			End If
			sCodEmp = Mid(sListaEmp, iIndEmp, Cont - iIndEmp)
			iNrEmpProc = iNrEmpProc + 1
			iIndEmp = Cont

			result = CR77LibView.CR_fSetProgresso("Geração HomologNet...", 2, "Inicializando...Empresa " & sCodEmp, "", 0)

			'-- 10) Verifica Tipo de Inscrição da Empresa
			bConsist = CR77Lib.oFAD.CR_fGetParamGEF(1, sCodEmp, 0, 3, sTipoInscr)
			tipo_inscr = sTipoInscr
			
			'-- 11) Limpa trabalho
			With oHmlgTrab
				.CodEmpresa = sCodEmp
				.Exclui(0)
			End With
			With oHmlgOcor
				.CodEmpresa = sCodEmp
				.Exclui(0)
			End With
			
			'Habilita a Fase 1
			vrFaseProc = 1
			
			'-- 12) Cria instrução de busca de dados
			'----------------------------------------
			'......Parte 1: Variaveis de Pessoal
			SqlCampos = "SELECT " & " mteNroMatrExterno," & " mteNroFilial," & " pesNomeExtenso," & " pesNroFilial," & " pesMatrExterna,"
			SqlCampos = SqlCampos & " PESSOA_FIS_FUNC.pffDtRescisao,"
			SqlCampos = SqlCampos & " mteCodEmpresa," & " pesCodPessoa," & " pesTipoPessoa," & " pfiPISNumeroDigito,"
			SqlCampos = SqlCampos & " pfuDtInicioContrato,"
			SqlCampos = SqlCampos & " pfuCategTrab, GPRS.*, FILIAL.*"
			SqlCampos = SqlCampos & " ,SELECAO_RESCISAO.*"

			SqlBase = " FROM FICHAFINANC_HEADER, SELECAO_RESCISAO, PESSOA_FIS_FUNC, MATRICULA_EXTERNA,"
			SqlBase = SqlBase & " PESSOA_FUNC, PESSOA_PESS, PESSOA_FISICA, GPRS, FILIAL"

			' CAD_AREA_LOTACAO is added only when vtCodArea has entries beyond index 0; the rest
			' of the WHERE clause is appended from sSQLCond.
			If UBound6(vtCodArea, 1) > 0 Then
				SqlBase = SqlBase & " , CAD_AREA_LOTACAO "
			End If

			SqlBase = SqlBase & " WHERE fihCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
			' When fMontaSqlCond fails the handler resets progress and cursor and leaves, while
			' work rows already written for earlier companies stay in place.
			bCont = fMontaSqlCond(sSQLCond)
			If Not bCont Then
				CR77Lib.CR_sResetProgresso()
				Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			'......Se usuário informou a opção SELECIONADOS
			If UBound6(vtColab, 1) > 0 Then
				' Two chosen people, 12 and 34, yield " AND pesCodPessoa In (12,34)".
				For Cont = 1 To UBound6(vtColab, 1)
					If Cont = 1 Then
						SqlBase = SqlBase & " AND pesCodPessoa In (" & CStr(vtColab(Cont))
					Else
						SqlBase = SqlBase & "," & CStr(vtColab(Cont))
					End If
				Next 
				SqlBase = SqlBase & ")"
			End If
			SqlBase = SqlBase & sSQLCond
			
			TotRegistros = 0 ' Inicializa no caso de não haver registros
			
			' The count uses the same FROM and WHERE as the data query, so each row advances
			' progress by 100 / total; 40 rows give 2.5 per row. With zero rows the old step is
			' kept, but the loop below does not run.
			sqlcom = "SELECT COUNT(*) AS C " & SqlBase
			dsetmte = HSIS.BDConexao.Execute(sqlcom, , 0)
			TotRegistros = dsetmte.Fields("c").Value
			If TotRegistros > 0 Then
				vlPrMaxGrps = 100 / TotRegistros
				FasePerc = 0
			End If

			sqlcom = SqlCampos & SqlBase
			dsetmte = HSIS.BDConexao.Execute(sqlcom, , 0)
			
			' In this loop bCont means "still ask about people already generated".
			bCont = True
			Do While Not dsetmte.EOF
				'Só pergunta (uma vez) sobre já ter sido gerado
				If Me.ChkReprocessado.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
					' The question is asked only when the reprocess box is checked and the
					' selection row is flagged 1, which phase 2 sets. Prefixing "0" turns a null
					' flag into 0. Answering No skips the person; after the user declines to be
					' asked again, later flagged people are generated without a question.
					If Val("0" & dsetmte.Fields("rscGeracaoHomologNet").Value) = 1 Then 'Se for = 1 é o processado
						If bCont Then
							'Se é para perguntar
							If MsgBox6("O Colaborador(a) " & CR77Lib.oModObj.CR_fGetNomePessoa(dsetmte.Fields("pesCodPessoa").Value) & " já foi gerado(a), Deseja gerar novamente ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "AVISO") = MsgBoxResult.No Then
								If MsgBox6("Continuar perguntando se os colaboradores devem ser gerados novamente ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "AVISO") = MsgBoxResult.No Then
									bCont = False
								End If
								GoTo proximo
							Else
								If MsgBox6("Continuar perguntando se os colaboradores devem ser gerados novamente ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "AVISO") = MsgBoxResult.No Then
									bCont = False
								End If
							End If
						End If
					End If
				End If

				'Só gera colaboradores com mais de 1 ano de contrato
				If chkColabMais1Ano.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
					' Termination date: with notice days and indemnified notice it is notice start
					' plus days minus one, so a start of 01/03 with 30 days gives 30/03; otherwise
					' the notice end date; without notice it is the rescission date. Admission
					' 10/05/2022 gives a comparison date of 10/05/2023, and a termination on
					' 01/05/2023 gives -9, so the person is skipped.
					If dsetmte.Fields("rscNroDiasAviso").Value <> 0 Then 'Pediu Demissão
						If dsetmte.Fields("rscAvisoIndenizado").Value = 1 Then 'Aviso Indenizado
							sDataTermino = DateAdd6("d", dsetmte.Fields("rscNroDiasAviso").Value - 1, dsetmte.Fields("rscInicAvisoPrevio").Value)
						Else 'Não Indeinizado
							sDataTermino = dsetmte.Fields("rscFimAvisoPrevio").Value
						End If
					Else 'Sem Aviso (Dispensa)
						sDataTermino = dsetmte.Fields("rscDataRescisao").Value
					End If
					sDataComp = DateAdd6("yyyy", 1, dsetmte.Fields("rscDataAdmissao").Value)
					result = DateDiff6("d", sDataComp, sDataTermino, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
					If result < 0 Then
						GoTo proximo
					End If
				End If
				
				'Tratamento contra branco
				If IsNull6(dsetmte.Fields("pfuCategTrab").Value) Then
					CategTrab = ""
				Else
					CategTrab = dsetmte.Fields("pfuCategTrab").Value
				End If
				If Not CategTrab <> "" Then
					vrOcorrencia = "Campo categoria no Cadastro não assinalado"
					result = fGravaOccor()
					If result = -1 Then
						GoTo GeraHomolog_Undo
					Else
						GoTo proximo
					End If
				End If

				' Only these category codes produce work rows; any other category reaches proximo
				' without an occurrence.
				Select Case CategTrab
					Case "01", "03", "04", "06", "07"
						'Consiste campo PIS (se é numérico!!!)
						Dim Pis As String
						If Not IsNull6(dsetmte.Fields("pfiPISNumeroDigito").Value) Then
							Pis = dsetmte.Fields("pfiPISNumeroDigito").Value
						Else
							Pis = ""
						End If
						' A null or blank PIS records an occurrence and excludes the person from
						' the work table.
						If Trim(Pis) = "" Then
							vrOcorrencia = "Pis/Pasep Inválido - Colab. Excluído HomologNet"
							result = fGravaOccor()
							If result = -1 Then
								GoTo GeraHomolog_Undo
							Else
								GoTo proximo
							End If
						End If

						'-- 13) Atualiza registros temporários
						'------------------------------------------------------------
						With oHmlgTrab
							.CodEmpresa = sCodEmp
							.CodPessoa = dsetmte.Fields("pesCodPessoa").Value
							.TpInscrEmpr = Val(tipo_inscr)
							' With Option Strict Off the text is compared to the number 1.
							' Inscriptions are left-padded with zeros to 14 characters, so
							' "12345678" becomes "00000012345678".
							If Trim(tipo_inscr) = 1 Then
								.InscrEmpr = VB.Right("00000000000000" & dsetmte.Fields("filCGCCompleto").Value, 14)
							Else
								.InscrEmpr = VB.Right("00000000000000" & dsetmte.Fields("filCEINumero").Value, 14)
							End If
							.NroFilial = dsetmte.Fields("mteNroFilial").Value
							.Reserva = sCodEmp
							' Taker data by grpTipoRecolhimento: 2 gives type 2 with the CEI; 3
							' takes the type from the record and uses the CGC when it is 1, else
							' the CEI; any other value gives type 0 and a blank inscription.
							If dsetmte.Fields("grpTipoRecolhimento").Value = 2 Then
								.TpInscrTom = 2
								.InscrTom = VB.Right("00000000000000" & dsetmte.Fields("grpCodCEIRecolhCEI").Value, 14)
							ElseIf dsetmte.Fields("grpTipoRecolhimento").Value = 3 Then ' Empresa Tomadora
								.TpInscrTom = dsetmte.Fields("grpTipoEmpresaTomador").Value
								If dsetmte.Fields("grpTipoEmpresaTomador").Value = 1 Then
									.InscrTom = VB.Right("00000000000000" & dsetmte.Fields("grpcodcgctomador").Value, 14)
								Else
									.InscrTom = VB.Right("00000000000000" & dsetmte.Fields("grpCodCeiTomador").Value, 14)
								End If
							Else
								.TpInscrTom = 0
								.InscrTom = ""
							End If
							.InscrColab = Pis
							.DtAdmissao = dsetmte.Fields("pfuDtInicioContrato").Value
							.CodGRPS = dsetmte.Fields("GrpCodGRPS").Value
							.Salva()
							' A nonzero Retorno after saving aborts the run.
							If .Retorno <> 0 Then GoTo GeraHomolog_Undo
						End With
				End Select
' Saved and skipped people both pass here, so progress reaches 100 on the last row; for example
' row 40 times 2.5.
proximo:
				dsetmte.MoveNext()
				FasePerc += 1
				result = CR77LibView.CR_fSetProgresso("Geração HomologNet...", 1, "Processando...Empresa " & sCodEmp, "Fase 1/3", CShort(FasePerc * vlPrMaxGrps))
			Loop 
			dsetmte = Nothing
			
			'Habilita a Fase 2
			vrFaseProc = 2
			
			'......Parte 2: Variaveis de Grupo
			'----------------------------------
			With oHmlgDet
				' Before any person is processed, detail rows keyed by company "000" and person 0
				' for this competence and rescission type are removed.
				.CodEmpresa = "000"
				.CodPessoa = 0
				.Competencia = llCompetencia
				.TipoRescisao = iTipoRescisao
				.Exclui()
			End With

			' The date and time key is taken only for the first company, so all headers of the run
			' share it; phase 3 and the report selection filter on it. Tb_Codigo is reset at the
			' same point.
			If iNrEmpProc = 1 Then
				DataChave = Format6(Today, "dd/mm/yyyy", 0, 0)
				HoraChave = Format6(TimeOfDay, "hh:mm:ss", 0, 0)
				'Vetor com Códigos do HomologNet Deve estar zerado
				ReDim Preserve Tb_Codigo(0)
			End If

			'......Parte 1: Variaveis de Pessoal
			SqlCampos = "SELECT HOMOLOG_TRAB.*, pesTipoPessoa, pesMatrExterna, pesNroFilial, pesNomeExtenso,"
			SqlCampos = SqlCampos & " pfiCTPSNumero, pfiCTPSSerie, pfiCTPSEstado, pfiNomeMae,"
			SqlCampos = SqlCampos & " pfiDataNascim, pfiPISNumeroDigito, pfiCPFNumeroDigito,"
			SqlCampos = SqlCampos & " pfuDtInicioContrato, pfuCategTrab,"
			SqlCampos = SqlCampos & " pesEndCidade, pesEndEstado, pesEndCEP,"
			SqlCampos = SqlCampos & " pffDtRescisao, pffFGTSCausaResc,"
			SqlCampos = SqlCampos & " pffCodCargo, pffAvisoIndenizado,"
			SqlCampos = SqlCampos & " pffDtAvisoPrevio, GH.CHSemanal, SELECAO_RESCISAO.*,"
			SqlCampos = SqlCampos & " PESESEndTpLogradouro, pesEndRua, pesEndNumero, pesEndComplem, pesEndBairro, GPRS.*,"
			SqlCampos = SqlCampos & " sinCGCCompleto, sinCodigoSindical, sinDataDissidio, pffPerAquisitivo,"
			SqlCampos = SqlCampos & " fihDepIRRF, fihDepSalFamilia,pfuDtTerminoContrato, pfuDtTermProrrogContr"

			SqlBase = " FROM HOMOLOG_TRAB, PESSOA_PESS, PESSOA_FUNC, PESSOA_FISICA, PESSOA_FIS_FUNC,"
			SqlBase = SqlBase & " SELECAO_RESCISAO,GPRS, RGL_HORARIO H, RGL_GRUPO_HORARIO GH, SINDICATO, FICHAFINANC_HEADER"

			' Phase 2 reads back this company's work rows; the schedule join is fixed to the
			' company in CR77Lib.P_EmpHorar.
			SqlBase = SqlBase & " WHERE  grtCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
			SqlBase = SqlBase & " AND grtCodPessoa = pesCodPessoa"
			SqlBase = SqlBase & " AND pesCodPessoa = pfuCodPessoa"
			SqlBase = SqlBase & " AND pfuCodPessoa = pfiCodPessoa"
			SqlBase = SqlBase & " AND pfuCodPessoa = pffCodPessoa"
			SqlBase = SqlBase & " AND grtCodGrps = grpCodGrps"
			SqlBase = SqlBase & " AND grtCodEmpresa = grpCodEmpresa"
			SqlBase = SqlBase & " AND grtCodPessoa = rscCodPessoa"
			'Join Horário
			SqlBase = SqlBase & " AND pffCodHorario = H.CodHorario"
			SqlBase = SqlBase & " AND H.CodEmpresa = '" & Replace(CR77Lib.P_EmpHorar, "'", "''") & "'"
			SqlBase = SqlBase & " AND H.CodEmpresa = GH.CodEmpresa"
			SqlBase = SqlBase & " AND H.CodGrupo = GH.CodGrupo"

			SqlBase = SqlBase & " AND fihCodPessoa = pesCodPessoa"
			SqlBase = SqlBase & " AND fihDataCompet = " & llCompetencia

			'Tipos de Folha
			For Cont = 1 To UBound6(vtCodFolha, 1)
				If Cont = 1 Then
					If vtTpFol(Cont) <> 2 Then
						SqlBase = SqlBase & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(Cont), "'", "''") & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(Cont), HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(Cont), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(Cont) & ")"
					Else
						SqlBase = SqlBase & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(Cont), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(Cont) & ")"
					End If
				Else
					If vtTpFol(Cont) <> 2 Then
						SqlBase = SqlBase & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(Cont), "'", "''") & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(Cont), HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(Cont), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(Cont) & ")"
					Else
						SqlBase = SqlBase & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(Cont), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(Cont) & ")"
					End If
				End If
			Next Cont
			If UBound6(vtCodFolha, 1) > 0 Then
				SqlBase = SqlBase & ") "
			End If

			SqlBase = SqlBase & " AND pffCodSindicato = sinCodSindicato"

			' Rows come grouped by employer inscription, branch and taker, then by PIS and
			' admission date.
			SqlOrder = " ORDER BY grtTpInscrEmpr, grtNroFilial, grtTpInscrTom, grtInscrTom,"
			SqlOrder = SqlOrder & " grtInscrColab, grtDtAdmissao ASC"

			TotRegistros = 0 ' Inicializa no caso de não haver registros

			sqlcom = "SELECT COUNT(*) AS C " & SqlBase
			dsetgro = HSIS.BDConexao.Execute(sqlcom, , 0)
			TotRegistros = dsetgro.Fields("c").Value
			' With no rows a message is shown and Continue Do moves on to the next company,
			' skipping phase 2 for this one.
			If TotRegistros > 0 Then
				vlPrMaxGrps = 100 / TotRegistros
				FasePerc = 0
			Else
				result = CR77Lib.oErr.CR_Msg(289, 16, "Crítica")
				Continue Do
			End If

			'Executa o SQL Montado
			sqlcom = SqlCampos & SqlBase & SqlOrder
			dsetgro = HSIS.BDConexao.Execute(sqlcom, , 0)

			' An empty result after a positive count aborts the run.
			If dsetgro.EOF Then GoTo GeraHomolog_Undo

			Do While Not dsetgro.EOF

				'Atualiza registros temporários
				With oHmlgHea
					.CodEmpresa = sCodEmp
					.CodPessoa = dsetgro.Fields("grtCodPessoa").Value
					.Competencia = llCompetencia
					.TipoRescisao = iTipoRescisao
					.Exclui()
				End With

				'Atualiza registros temporários
				With oHmlgDet
					.CodEmpresa = sCodEmp
					.CodPessoa = dsetgro.Fields("grtCodPessoa").Value
					.Competencia = llCompetencia
					.TipoRescisao = iTipoRescisao
					.Exclui()
				End With

				'Insere os valores de Diversos
				bConsist = fBuscaValoresDiversos()
				If Not bConsist Then GoTo GeraHomolog_Undo

				bConsist = fGeraEmpregadoHeader()
				If Not bConsist Then GoTo GeraHomolog_Undo

				'Inicializa o Número de Registros
				lNroRegistro = 0
				'----------------
				'.. DETALHE GERAL
				'----------------
				bConsist = fGeraEmpregadoDetalhe()
				If Not bConsist Then GoTo GeraHomolog_Undo

				'-------------------
				'.. DETALHE FERIAS
				'-------------------
				bConsist = fGeraEmpregadoDetalheFerias()
				If Not bConsist Then GoTo GeraHomolog_Undo

				'-------------------
				'.. DETALHE 13 SAL  
				'-------------------
				bConsist = fGeraEmpregadoDetalhe13Salario()
				If Not bConsist Then GoTo GeraHomolog_Undo

				'-------------------
				'.. MOVIMENTACAO
				'-------------------
				bConsist = fGeraEmpregadoDetalheMovimentacao()
				If Not bConsist Then GoTo GeraHomolog_Undo

				'-------------------
				'.. FINANCEIRO      
				'-------------------
				bConsist = fGeraEmpregadoDetalheFinanceiro()
				If Not bConsist Then GoTo GeraHomolog_Undo

				'-------------------
				'.. DESCONTOS       
				'-------------------
				bConsist = fGeraEmpregadoDetalheDescontos()
				If Not bConsist Then GoTo GeraHomolog_Undo

				' This flag is what the reprocess question in phase 1 checks on later runs.
				sqlcom = "Update SELECAO_RESCISAO set rscGeracaoHOMOLOGNET = 1 where rscCodPessoa = " & dsetgro.Fields("grtCodPessoa").Value
				HSIS.BDConexao.Execute(sqlcom, , )

				dsetgro.MoveNext()
				FasePerc += 1
				result = CR77LibView.CR_fSetProgresso("Geração HomologNet...", 1, "Processando...Empresa " & sCodEmp, "Fase 2/3", CShort(FasePerc * vlPrMaxGrps))
			Loop
		Loop

		'Gera segmento de Códigos
		bConsist = fGeraCodigos()
		If Not bConsist Then GoTo GeraHomolog_Undo
		'Aqui acabou a geração, falta a parte de gerar o XML

		'"Pega" o grupo (para realizar o CONTROLE DE QUEBRAS)
		sqlcom = "SELECT Distinct ChaveAgrupamento "
		sqlcom = sqlcom & " FROM HOMOLOG_HEADER"
		sqlcom = sqlcom & " WHERE DataGeracao =" & CR77Lib.oLib.CR_FormatData(DataChave, HSIS.BDClasse)
		sqlcom = sqlcom & " AND HoraGeracao ='" & HoraChave & "'"
		dsetGer = HSIS.BDConexao.Execute(sqlcom, , 0)
		If dsetGer.EOF Then GoTo GeraHomolog_Undo
		'Varia TotRegistros para o total de Agrupamento
		TotRegistros = 0
		Do While Not dsetGer.EOF
			TotRegistros += 1
			dsetGer.MoveNext()
		Loop
		If TotRegistros > 0 Then
			vlPrMaxGrps = 100 / TotRegistros
			FasePerc = 0
		Else
			result = CR77Lib.oErr.CR_Msg(289, 16, "Crítica")
			GoTo GeraHomolog_Undo
		End If


		'Submete nova instrução (order by ...)
		sqlcom = "SELECT Distinct ChaveAgrupamento"
		sqlcom = sqlcom & " FROM HOMOLOG_HEADER"
		sqlcom = sqlcom & " WHERE DataGeracao =" & CR77Lib.oLib.CR_FormatData(DataChave, HSIS.BDClasse)
		sqlcom = sqlcom & " AND HoraGeracao ='" & HoraChave & "'"
		sqlcom = sqlcom & " ORDER BY ChaveAgrupamento ASC"
		dsetGer = HSIS.BDConexao.Execute(sqlcom, , 0)
		If dsetGer.EOF Then GoTo GeraHomolog_Undo


		'Passa por todos os registros
		UltOperadr = ""
		UltNroFilial = 0
		Do While Not dsetGer.EOF
			'Houve modificação de empresa ou NroFilial ?
			Flag = 0
			'Inicializa o arquivo a ser gerado (Identificando)
			iArquivo = FreeFile6(0)
			' The file name is the grouping key with "/" and ":" removed, plus ".xml", in the
			' chosen folder; key "A/B:C" gives "ABC.xml". Output mode overwrites an existing file
			' of that name.
			Buffer_NomeArq = dsetGer.Fields("ChaveAgrupamento").Value
			Buffer_NomeArq = Replace(Buffer_NomeArq, "/", "")
			Buffer_NomeArq = Replace(Buffer_NomeArq, ":", "")
			Buffer_NomeArq = sDiretorio & Buffer_NomeArq & ".xml"
			FileOpen6(iArquivo, Buffer_NomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
			Flag = -1

			'"Gera o Cabeçalho" o grupo (para realizar o CONTROLE DE QUEBRAS)
			sqlcom = "SELECT H.* FROM HOMOLOG_HEADER H"
			sqlcom = sqlcom & " WHERE H.DataGeracao =" & CR77Lib.oLib.CR_FormatData(DataChave, HSIS.BDClasse)
			sqlcom = sqlcom & " AND H.HoraGeracao ='" & HoraChave & "'"
			sqlcom = sqlcom & " AND H.ChaveAgrupamento = '" & Replace("" & dsetGer.Fields("ChaveAgrupamento").Value, "'", "''") & "'"
			sqlcom = sqlcom & " ORDER BY TpInscrEmpr, InscrEmpr, TpInscrTom, InscrTom ASC"
			dsetHea = HSIS.BDConexao.Execute(sqlcom, , 0)
			If dsetHea.EOF Then GoTo GeraHomolog_Undo2

			'Primeira coisa do XML a ser GERADA
			bConsist = fGeraXmlCabecalho()
			If Not bConsist Then GoTo GeraHomolog_Undo2

			'.. O Empregador pode ser modificado de grupo para grupo
			If (UltOperadr <> dsetHea.Fields("CodEmpresa").Value) Or (UltNroFilial <> dsetHea.Fields("NroFilial").Value) Then
				bConsist = fGeraXmlEmpregador()
				If Not bConsist Then GoTo GeraHomolog_Undo2
				'Segundo
				UltOperadr = dsetHea.Fields("CodEmpresa").Value
				UltNroFilial = dsetHea.Fields("NroFilial").Value
			End If

			'Gera os Detalhes
			Do While Not dsetHea.EOF
				sqlcom = "SELECT H.*,D.*"
				sqlcom = sqlcom & " FROM HOMOLOG_HEADER H, HOMOLOG_DETALHE D"
				sqlcom = sqlcom & " WHERE H.DataGeracao =" & CR77Lib.oLib.CR_FormatData(DataChave, HSIS.BDClasse)
				sqlcom = sqlcom & " AND H.HoraGeracao ='" & HoraChave & "'"
				'Join H.* com D.*
				sqlcom = sqlcom & " AND H.CodEmpresa = D.CodEmpresa"
				sqlcom = sqlcom & " AND H.DataGeracao = D.DataGeracao"
				sqlcom = sqlcom & " AND H.HoraGeracao = D.HoraGeracao"
				sqlcom = sqlcom & " AND H.CodPessoa = D.CodPessoa"
				sqlcom = sqlcom & " AND H.Competencia = D.Competencia"
				sqlcom = sqlcom & " AND H.TipoRescisao = D.TipoRescisao"
				'-
				sqlcom = sqlcom & " AND H.ChaveAgrupamento = '" & Replace("" & dsetHea.Fields("ChaveAgrupamento").Value, "'", "''") & "'"
				sqlcom = sqlcom & " AND H.CodEmpresa = '" & Replace("" & dsetHea.Fields("CodEmpresa").Value, "'", "''") & "'"
				sqlcom = sqlcom & " AND H.CodPessoa = " & dsetHea.Fields("CodPessoa").Value
				sqlcom = sqlcom & " AND H.Competencia = " & dsetHea.Fields("Competencia").Value
				sqlcom = sqlcom & " AND H.TipoRescisao = " & dsetHea.Fields("TipoRescisao").Value
				'-
				sqlcom = sqlcom & " ORDER BY NroRegistro ASC"

				dsetDet = HSIS.BDConexao.Execute(sqlcom, , 0)
				If dsetDet.EOF Then GoTo GeraHomolog_Undo2

				Do While Not dsetDet.EOF
					Buffer1 = "" & dsetDet.Fields("TagInicio").Value
					Buffer2 = "" & dsetDet.Fields("Informacao").Value
					Buffer3 = "" & dsetDet.Fields("TagFim").Value
					Buffer = Buffer1 & Buffer2 & Buffer3

					'Grava a linha
					FilePrintLine6(iArquivo, Buffer)

					dsetDet.MoveNext()
				Loop

				dsetHea.MoveNext()
			Loop

			'Ultimo a ser Gerado para cada Agrupamento
			bConsist = fGeraXmlCodigos()
			If Not bConsist Then GoTo GeraHomolog_Undo2

			'Verifica o Close deve ser dado
			If Flag = -1 Then
				FileClose6(iArquivo)
				Flag = 0
			End If

			'Incrementa o Fase Perc
			FasePerc += 1
			result = CR77LibView.CR_fSetProgresso("Geração HomologNet...", 1, "Processando...", "Fase 3/3", CShort(FasePerc * vlPrMaxGrps))

			dsetGer.MoveNext()
		Loop
' Normal completion and both undo labels meet here: an open file is closed and progress reset, and
' the reports and audit still run after an aborted generation.
GeraHomolog_Undo:
GeraHomolog_Undo2:
		If Flag = -1 Then
			FileClose6(iArquivo)
			Flag = 0
		End If
		CR77Lib.CR_sResetProgresso()

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Me.Refresh()

		Report1.LogOnServer(CR77Lib.CR_oRegConexao.FonteDados, CR77Lib.CR_oRegConexao.UserID, CR77Lib.CR_oRegConexao.UserPWD)
		Report1.SetFormula("NomEmpr= '" & Replace(HSIS.NomeEmpresa, "'", "''") & "'", 1)
		' When lgOcorr is 1 the occurrence report is shown first and then the generated-files
		' report; otherwise only the generated-files report runs. Both filter HOMOLOG_HEADER on
		' the run's date and time key.
		If lgOcorr = 1 Then
			Call CR77LibRelats.CR_s77SetRPreviewDim(Report1, "HomologNet - Relatório de Ocorrências")
			Report1.SelectionFormula = ""
			Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rrohml", False, 0)
			If Not Report1.Action(1) Then
				result = CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Atualização", 0)
			End If

			Call CR77LibRelats.CR_s77SetRPreviewDim(Report1, "HomologNet - Arquivos Gerados")
			sqlcom = "{HOMOLOG_HEADER.DATAGERACAO} = Date(" & Year(DataChave) & "," & Month(DataChave) & "," & VB.Day(DataChave) & ")"
			sqlcom = sqlcom & "AND {HOMOLOG_HEADER.HORAGERACAO} = '" & HoraChave & "'"
			Report1.SelectionFormula = sqlcom
			Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rrhmlg", False, 0)
			If Not Report1.Action(2) Then 'O segundo passa o Nome do Diretorio\Arquivo
				result = CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Atualização", 0)
			End If
		Else
			Call CR77LibRelats.CR_s77SetRPreviewDim(Report1, "HomologNet - Arquivos Gerados")
			sqlcom = "{HOMOLOG_HEADER.DATAGERACAO} = Date(" & Year(DataChave) & "," & Month(DataChave) & "," & VB.Day(DataChave) & ")"
			sqlcom = sqlcom & "AND {HOMOLOG_HEADER.HORAGERACAO} = '" & HoraChave & "'"
			Report1.SelectionFormula = sqlcom
			Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rrhmlg", False, 0)
			If Not Report1.Action(1) Then
				result = CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Atualização", 0)
			End If
		End If

		CR77Lib.oAudit.CR_Registra("Geração HomologNet")

		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub

' The open file is closed first. For error 32755 only the cursor is reset. Other errors go to
' CR_TrataErros: result 4 retries the failing statement, result 5 continues after it, and any
' other result resets progress and cursor before the handler ends.
GeraHomolog_Erro:
		If Flag = -1 Then
			FileClose6(iArquivo)
		End If

		If Err.Number = 32755 Then
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		Else
			result = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "HomologNet")
			Select Case result
				Case 4
					Resume
				Case 5
					Resume Next
			End Select
			CR77Lib.CR_sResetProgresso()
			Me.Refresh()
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		End If
	End Sub

End Class
