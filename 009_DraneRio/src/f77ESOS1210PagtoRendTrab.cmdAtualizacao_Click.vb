#Region "Bibliotecas Utilizadas"
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary
Imports CRLib77 = DraneRio.CR77Lib

#End Region

Partial Friend Class f77ESOS1210PagtoRendTrab
	Inherits VB6Form

	''' <summary>
	''' Runs the whole generation on the UI thread; only DoEvents between rows lets the window
	''' repaint. Form-level fields filled here (sTipoEmpresa, iFilialResp, sNrInEmpresa,
	''' dtIniValidade, sNatJuridica, iIdentifAmbiente, iTipoMatricula) are read later by the phase
	''' queries and record builders, so their setup must stay ahead of the phase loop.
	''' </summary>
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
		
		' A runtime error jumps to TrataErro, which reports it and resumes at TerminaOK so the
		' button, progress window and cursor are restored. Such errors include a failing query or
		' a conversion of a null field.
		On Error GoTo TrataErro
		
		Dim lQuantReg As Integer
		' Holds the trimmed last 12 characters of each selected list entry, which are matched
		' against worker CPF columns; slot 0 is never filled, so the filter loop starts at 1.
		Dim sFiliais() As String
		Dim lRetorno As Short
		Dim iResp As Short
		Dim iNumEstab As Short
		Dim hDestino As Short
		Dim dtFirstDate As Object
		Dim dtLastDate As Object
		Dim sSQL As String = ""
		Dim rsDados As ADODB.Recordset
		Dim rsDados2 As ADODB.Recordset
		Dim rsDados3 As ADODB.Recordset
		Dim i As Short
		Dim dtDataGeracao As Date
		Dim sHoraGeracao As String = ""
		Dim iMesGeracao As Short
		Dim iAnoGeracao As Short
		Dim dProgressoInc As Double
		Dim iNumReg As Integer
		Dim lRegSaida As Integer
		Dim sCompetFiltro As String = ""
		Dim iCompetencia As Integer
		Dim iCompetAnt As Integer
		Dim iCompetProx As Integer
		Dim iIndApuracao As Short
		Dim sPerApur As String = ""
		Dim iFase As Short
		' One flag per phase index 1 to 9, where a zero entry makes the loop skip that phase;
		' indexes 4 and 8 are not set in this method.
		Dim sFases(9) As Short
		Dim iUltimoDia As Short
		Dim vRelogio As Double
		Dim sNrReciboRetorno As String = ""
		Dim bRet As Boolean
		Dim iNifTipo As Short
		Dim sNifNum As String = ""
		Dim iCodPessoa As Integer
		Dim sTextoBeneficio As String = ""
		Dim sMensagem As String = ""
		Dim iFator As Double
		Dim sFolha13 As String = ""
		Dim iCompFol13 As Integer
		Dim dtInipgto13 As Object
		Dim iCaracFolha13 As Short
		Dim iGrupoRubrPenAlim As Short
		Dim sCodCatFer As String = ""
		Dim iRubrIrrf As Short
		Dim dVrBase As Double
		
		' Without write privilege the click does nothing; this and the other exits placed before
		' the button is disabled need no cleanup.
		If Not CRLib77.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivEscrita, 0) Then
			Exit Sub
		End If
		' When the previous-event control check returns True, generation is skipped through
		' TerminaOK, which still resets the button, progress window and cursor.
		If CRLib77.oModObj.CR_f77CtrGerEventoPrevio("S-1210") Then
			GoTo TerminaOK
		End If
		If hDestino <> 0 Then
			VB6FileMethods.FileClose6(hDestino)
		End If
		
		oResumo = Nothing
		' A fresh summary manager is created for each run. The log name pads the station number to
		' four digits, so station 7 writes Log_S1210_0007.txt in the temp directory, matching the
		' path echoed in the header lines below.
		oResumo = New CRResMgr80.CRGerenciadorResumos
		With oResumo
			.CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
			.CR_NomeArquivo = "Log_S1210_"
			.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crOPCCpoNroEstacao
			.CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
			.CR_Titulo = "Resumo de Geração do Evento S-1210"
			.CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
			.CR_GravaTexto("Data Corrente: " & CDate(Today))
			.CR_GravaTexto("Hora Corrente: " & TimeOfDay)
			.CR_GravaTexto("Arquivo: " & CR77LibLogin.HSIS.DiretorioTemp & "Log_S1210_" & VB.Right("0000" & CR77LibLogin.HSIS.NroEstacao, 4) & ".txt")
			.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
			.CR_GravaTexto(" ")
		End With
		
		' Phases run in index order: 1 S-1200, 2 S-2299, 3 S-2399, 5 S-1202, 6 S-1207, 7 holiday
		' receipts and 9 payments before the validity start; removing an assignment here disables
		' that phase.
		sFases(1) = 1
		sFases(2) = 1
		sFases(3) = 1
		sFases(5) = 1
		sFases(6) = 1
		sFases(7) = 1
		sFases(9) = 1
		
		' Validation only happens when the masked field holds exactly six characters, year first
		' and month last. An invalid competence shows message 535, returns focus to the field and
		' leaves before anything is written.
		If VB6Methods.Len6(txeCompetFiltro.ClipText) = 6 Then
			sCompetFiltro = VB.Left(txeCompetFiltro.ClipText, 4) & VB.Right(txeCompetFiltro.ClipText, 2)
			If CRLib77.oLib.CR_fValidaCompetencia(sCompetFiltro) <> CRLib80.crEnumValCompetencia.crValCompOK Then
				With CRLib77.oErr
					.CR_Msg(535, 16, "Crítica")
				End With
				txeCompetFiltro.SetFocus()
				Exit Sub
			End If
		End If
		
		' Slot 0 is a placeholder so that selected entries fill slots 1 to n; with nothing
		' selected the array keeps its single slot and no CPF filter is added.
		ReDim Preserve sFiliais(0)
		If lstDados(1).SelCount > 0 Then
			iNumEstab = 0
			For i = 0 To lstDados(1).ListCount - 1
				If lstDados(1).Selected(i) Then
					iNumEstab = iNumEstab + 1
					ReDim Preserve sFiliais(iNumEstab)
					' The last 12 characters of the list line, trimmed, are used as the worker
					' identifier in the IN filter built for each phase.
					sFiliais(iNumEstab) = Trim(VB.Right(lstDados(1).List(i), 12))
				End If
			Next i
		End If
		
		' From here on, sCompetFiltro is the raw six-character text and iCompetencia its integer,
		' for example 202401; the reporting period sPerApur becomes "2024-01".
		sCompetFiltro = txeCompetFiltro.ClipText
		iIndApuracao = 1
		sPerApur = VB.Left(txeCompetFiltro.ClipText, 4) & "-" & VB.Right(txeCompetFiltro.ClipText, 2)
		iCompetencia = CInt(sCompetFiltro)
		iAnoGeracao = VB.Left(CStr(iCompetencia), 4)
		iMesGeracao = VB.Right(CStr(iCompetencia), 2)
		' Previous competence with year rollover: for 202401 the month becomes 0, which turns into
		' month 12 of 2023, so iCompetAnt is 202312.
		iMesGeracao = iMesGeracao - 1
		If iMesGeracao < 1 Then
			iMesGeracao = 12
			iAnoGeracao = iAnoGeracao - 1
		End If
		iCompetAnt = CInt(CStr(iAnoGeracao) & VB6Methods.Format6(iMesGeracao, "0#", 0, 0))
		
		iAnoGeracao = VB.Left(CStr(iCompetencia), 4)
		iMesGeracao = VB.Right(CStr(iCompetencia), 2)
		' Next competence with rollover: for 202412 the month becomes 13, which turns into month 1
		' of 2025, so iCompetProx is 202501. Only the phase 7 query uses the two neighbouring
		' competences.
		iMesGeracao = iMesGeracao + 1
		If iMesGeracao > 12 Then
			iMesGeracao = 1
			iAnoGeracao = iAnoGeracao + 1
		End If
		iCompetProx = CInt(CStr(iAnoGeracao) & VB6Methods.Format6(iMesGeracao, "0#", 0, 0))
		
		' Waits until the seconds counter is more than one second past the start, or drops below
		' it after midnight. This makes the hh:mm:ss generation time taken next differ from that
		' of a run started in the same second. DataGeracao and HoraGeracao are set on every record
		' this run writes.
		vRelogio = VB6Methods.Timer6()
		
		While VB6Methods.Timer6() <= vRelogio + 1 AndAlso VB6Methods.Timer6() >= vRelogio
			System.Threading.Thread.Sleep(50)
		End While
		
		
		' Both values are taken once, so every record of the run carries the same generation
		' stamp.
		dtDataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
		sHoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
		iNumReg = 0
		
		' Loads the company and keeps only its type; a non-zero return ends the run silently
		' through TerminaOK.
		oEmp.CR_CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
		oEmp.CR_TotalSet = False
		oEmp.CR_BuscaEmpresas()
		If oEmp.CR_Retorno = 0 Then
			sTipoEmpresa = oEmp.CR_TipoEmpresa
		Else
			GoTo TerminaOK
		End If
		
		' Parameter 1 of the company eSocial settings names the responsible branch. A zero or
		' non-numeric value stops the run with a message before anything is changed.
		iFilialResp = Val(CRLib77.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))
		If iFilialResp = 0 Then
			VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If
		
		' Company type 1 uses the full CGC number as the inscription and any other type uses the
		' CPF. If the branch is not found, sNrInEmpresa keeps the value it already held.
		With oFilial
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.NroFilial = iFilialResp
			.Habilitado = 9
			.TotalSet = False
			.MontaSet()
			If .Retorno = 0 Then
				If Val(sTipoEmpresa) = 1 Then
					sNrInEmpresa = .CGCCompleto
				Else
					sNrInEmpresa = .CPFNumero
				End If
			End If
		End With
		
		' Branch parameter 1 gives the validity start as text. Later code reads its first four and
		' last two characters, so "2018-05" becomes competence 201805.
		With oParFil
			.FilCodEmpresa = oFilial.CodEmpresa
			.FilNroFilial = oFilial.NroFilial
			.FilNroSequencial = 1
			.MontaSet()
			If .Retorno = 0 Then
				dtIniValidade = .FilConteudoParam
			End If
		End With
		
		' Branch parameter 20 fills sNatJuridica, which is compared later against four codes when
		' the inscription number is built.
		With oParFil
			.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.FilNroFilial = iFilialResp
			.FilNroSequencial = 20
			.MontaSet()
			If .Retorno = 0 Then
				sNatJuridica = .FilConteudoParam
			End If
		End With

        ' Branch parameter 630 is the environment indicator, compared later as the text values
        ' "1", "2" and "3"; the value "1" also forces the validity start to "2018-05". Without
        ' this parameter the run stops through TerminaOK.
        With oParFil
            .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
                If iIdentifAmbiente = "1" Then
                    dtIniValidade = "2018-05"
                End If
            Else
				VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
				GoTo TerminaOK
			End If
		End With

        ' Global parameter 1 is read into iTipoMatricula; a non-zero return leaves the field
        ' unchanged.
        With oParGlo
            .GloNroSequencial = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                iTipoMatricula = Val(.GloConteudoParam)
            End If
        End With
		
        ' Option 34 of module 6 returns a rubric group code in sParam. The group-name lookup
        ' validates it, and an empty name stops the run before anything is generated.
        iResp = CRLib77.oFAD.CR_fGetOpcaoModulo(6, 34, sParam) 'True = existe a opcao
        sTextoBeneficio = CRLib77.oModObj.CR_fGetNomeGrupo(CRLib77.P_EmpRubrica, Val(sParam))
		
        If sTextoBeneficio = "" Then
			sMensagem = "Grupo de rubricas para informação das pensões alimentícias não informado ou inválido."
            sMensagem = sMensagem & " Verifique o parâmetro 35 do Cadastro de Opções do módulo de Remuneração!"
            VB6Methods.MsgBox6(sMensagem, MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        Else
			' Stored as a number for the pension check, where a zero value prevents any pension
			' record from being written.
			iGrupoRubrPenAlim = Val(Trim(sParam))
        End If
		
		' From this point every exit must pass through TerminaOK; otherwise the button stays
		' disabled and the hourglass cursor remains.
		cmdAtualizacao.Enabled = False
		
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		iAnoGeracao = VB.Left(txeCompetFiltro.ClipText, 4)
		iMesGeracao = VB.Right(txeCompetFiltro.ClipText, 2)
		
		' Month bounds as dd/mm/yyyy text: for 202402 the first date is 01/02/2024, and the last
		' date uses the day count returned by CR_fUltimoDiaMes. Every phase query limits payment
		' dates to these two bounds.
		dtFirstDate = VB6Methods.Format6("01" & "/" & VB6Methods.Format6(iMesGeracao, "0#", 0, 0) & "/" & CStr(iAnoGeracao), "dd/mm/yyyy", 0, 0)
		iUltimoDia = CRLib77.oLib.CR_fUltimoDiaMes(iMesGeracao, iAnoGeracao)
		dtLastDate = VB6Methods.Format6(CStr(iUltimoDia) & "/" & VB6Methods.Format6(iMesGeracao, "0#", 0, 0) & "/" & CStr(iAnoGeracao), "dd/mm/yyyy", 0, 0)
		
		' Each enabled phase resets the progress window, builds its own query and writes records;
		' a disabled phase, or one whose first query returns no rows, jumps to proximo.
		For iFase = 1 To 9
            If sFases(iFase) = 0 Then
                GoTo proximo
            End If

            ' Progress restarts at zero for each phase, cannot be interrupted, and the window
            ' title names the current phase.
            With CRLib77.oProgresso
                .CR_Termina()
                .CR_iAtivaGlobal = False
                .CR_iPermiteInterromper = False
                If iFase = 1 Then
                    .CR_iTituloJanela = "Remuneração de Trabalhadores Regime RGPS (S-1200)"
                ElseIf iFase = 2 Then
                    .CR_iTituloJanela = "Desligamento de Trabalhadores com Vínculo (S-2299)"
                ElseIf iFase = 3 Then
                    .CR_iTituloJanela = "Trabalhadores sem Vínculo - Término (S-2399)"
                ElseIf iFase = 5 Then
                    .CR_iTituloJanela = "Remuneração de Trabalhadores Regime RPPS (S-1202)"
                ElseIf iFase = 6 Then
                    .CR_iTituloJanela = "Benefícios Previdenciários (S-1207)"
                ElseIf iFase = 7 Then
                    .CR_iTituloJanela = "Recibo de Férias"
                ElseIf iFase = 9 Then
                    .CR_iTituloJanela = "Pagamentos Períodos Anteriores ao eSocial"
                End If
                .CR_iTituloProcesso = "Processando..."
                iResp = .CR_SetProgresso("", 0)
            End With

            ' Phases 1, 5 and 6 share one shape. Exported header rows are joined to their receipt
            ' rows on generation date and time, company, competence and cpfTrab, and limited to
            ' the current environment and to rows that carry a return receipt. The receipt-side
            ' person columns get an RR prefix and are read under those names further down.
            If iFase = 1 Then
                ' Mostra Remunerações dos Trabalhadores RGPS na tela.
                sSQL = "SELECT REM.*, REMREC.ideRecPgto, REMREC.vrRec, REMREC.dtPgto, REMREC.CodPessoa AS RRCodPessoa, "
                sSQL = sSQL & " REMREC.matricula As RRmatricula, REMREC.ESTipoCategoria As RREsTipoCategoria, REMREC.ESTipoVinculo as RREsTipoVinculo,"
                sSQL = sSQL & " REMREC.matrESocial As RRmatrESocial"
                sSQL = sSQL & " FROM ESO_S1200_REMUN REM, ESO_S1200_REMUN_REC REMREC"
                sSQL = sSQL & " WHERE "
                sSQL = sSQL & " REM.DataGeracao = REMREC.DataGeracao"
                sSQL = sSQL & " AND REM.HoraGeracao = REMREC.HoraGeracao"
                sSQL = sSQL & " AND REM.CodEmpresa =REMREC.CodEmpresa"
                sSQL = sSQL & " AND REM.Competencia = REMREC.Competencia"
                sSQL = sSQL & " AND REM.cpfTrab =REMREC.cpfTrab"
                sSQL = sSQL & " AND REM.CodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                sSQL = sSQL & " AND REM.Exportado = 'S'"
                sSQL = sSQL & " AND REMREC.dtPgto >= " & CRLib77.oLib.CR_FormatData(dtFirstDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND REMREC.dtPgto <= " & CRLib77.oLib.CR_FormatData(dtLastDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND REM.tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                sSQL = sSQL & " AND REM.nrReciboRetorno Is not Null"
                ' For any BDClasse other than 1, an empty receipt string is also excluded besides
                ' NULL.
                If CR77LibLogin.HSIS.BDClasse <> 1 Then
                    sSQL = sSQL & " AND REM.nrReciboRetorno <> '' "
                End If

            ElseIf iFase = 2 Then
                ' Mostra Desligamento de Trabalhadores com Vinculo - S2299 na tela.
                sSQL = "SELECT REM.*, REMREC.ideRecPgto, REMREC.vrRec, REMREC.dtPgto  "
                ' Phases 2 and 3 join on chvIdentificacao instead of cpfTrab. They also require
                ' the competence to be on or after the validity start, for example Competencia >=
                ' 201805.
                sSQL = sSQL & " FROM ESO_S2299_REMUN REM, ESO_S2299_REMUN_REC REMREC"
                sSQL = sSQL & " WHERE "
                sSQL = sSQL & " REM.DataGeracao = REMREC.DataGeracao"
                sSQL = sSQL & " AND REM.HoraGeracao = REMREC.HoraGeracao"
                sSQL = sSQL & " AND REM.CodEmpresa =REMREC.CodEmpresa"
                sSQL = sSQL & " AND REM.Competencia = REMREC.Competencia"
                sSQL = sSQL & " AND REM.chvIdentificacao =REMREC.chvIdentificacao"
                sSQL = sSQL & " AND REM.CodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                sSQL = sSQL & " AND REM.Exportado = 'S'"
                sSQL = sSQL & " AND REMREC.dtPgto >= " & CRLib77.oLib.CR_FormatData(dtFirstDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND REMREC.dtPgto <= " & CRLib77.oLib.CR_FormatData(dtLastDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND REM.tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                sSQL = sSQL & " AND REM.Competencia  >= " & CInt(VB.Left(dtIniValidade, 4) & VB.Right(dtIniValidade, 2))
                sSQL = sSQL & " AND REM.nrReciboRetorno Is not Null"
                If CR77LibLogin.HSIS.BDClasse <> 1 Then
                    sSQL = sSQL & " AND REM.nrReciboRetorno <> '' "
                End If

            ElseIf iFase = 3 Then
                ' Mostra Trabalhadores sem Vinculo - S2399 na tela.
                sSQL = "SELECT REM.*, REMREC.ideRecPgto, REMREC.vrRec, REMREC.dtPgto "
                sSQL = sSQL & " FROM ESO_S2399_REMUN REM, ESO_S2399_REMUN_REC REMREC"
                sSQL = sSQL & " WHERE "
                sSQL = sSQL & " REM.DataGeracao = REMREC.DataGeracao"
                sSQL = sSQL & " AND REM.HoraGeracao = REMREC.HoraGeracao"
                sSQL = sSQL & " AND REM.CodEmpresa =REMREC.CodEmpresa"
                sSQL = sSQL & " AND REM.Competencia = REMREC.Competencia"
                sSQL = sSQL & " AND REM.chvIdentificacao =REMREC.chvIdentificacao"
                sSQL = sSQL & " AND REM.CodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                sSQL = sSQL & " AND REM.Exportado = 'S'"
                sSQL = sSQL & " AND REMREC.dtPgto >= " & CRLib77.oLib.CR_FormatData(dtFirstDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND REMREC.dtPgto <= " & CRLib77.oLib.CR_FormatData(dtLastDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND REM.tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                sSQL = sSQL & " AND REM.Competencia  >= " & CInt(VB.Left(dtIniValidade, 4) & VB.Right(dtIniValidade, 2))
                sSQL = sSQL & " AND REM.nrReciboRetorno Is not Null"
                If CR77LibLogin.HSIS.BDClasse <> 1 Then
                    sSQL = sSQL & " AND REM.nrReciboRetorno <> '' "
                End If

            ElseIf iFase = 5 Then
                ' Mostra Remunerações dos Trabalhadores RPPS na tela.
                sSQL = "SELECT REM.*, REMREC.ideRecPgto, REMREC.vrRec, REMREC.dtPgto, REMREC.CodPessoa AS RRCodPessoa, "
                sSQL = sSQL & " REMREC.matricula As RRmatricula, REMREC.ESTipoCategoria As RREsTipoCategoria, REMREC.ESTipoVinculo as RREsTipoVinculo,"
                sSQL = sSQL & " REMREC.matrESocial As RRmatrESocial"
                sSQL = sSQL & " FROM ESO_S1202_RMRPPS REM, ESO_S1202_RMRPPS_REC REMREC"
                sSQL = sSQL & " WHERE "
                sSQL = sSQL & " REM.DataGeracao = REMREC.DataGeracao"
                sSQL = sSQL & " AND REM.HoraGeracao = REMREC.HoraGeracao"
                sSQL = sSQL & " AND REM.CodEmpresa =REMREC.CodEmpresa"
                sSQL = sSQL & " AND REM.Competencia = REMREC.Competencia"
                sSQL = sSQL & " AND REM.cpfTrab =REMREC.cpfTrab"
                sSQL = sSQL & " AND REM.CodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                sSQL = sSQL & " AND REM.Exportado = 'S'"
                sSQL = sSQL & " AND REMREC.dtPgto >= " & CRLib77.oLib.CR_FormatData(dtFirstDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND REMREC.dtPgto <= " & CRLib77.oLib.CR_FormatData(dtLastDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND REM.tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                sSQL = sSQL & " AND REM.nrReciboRetorno Is not Null"
                If CR77LibLogin.HSIS.BDClasse <> 1 Then
                    sSQL = sSQL & " AND REM.nrReciboRetorno <> '' "
                End If

            ElseIf iFase = 6 Then
                ' Mostra Benefícios Previdenciários na tela.
                sSQL = "SELECT REM.*, REMREC.ideRecPgto, REMREC.vrRec, REMREC.dtPgto, REMREC.CodPessoa AS RRCodPessoa, "
                sSQL = sSQL & " REMREC.matricula As RRmatricula, REMREC.ESTipoCategoria As RREsTipoCategoria, REMREC.ESTipoVinculo as RREsTipoVinculo,"
                sSQL = sSQL & " REMREC.matrESocial As RRmatrESocial"
                sSQL = sSQL & " FROM ESO_S1207_BEN_PREV REM, ESO_S1207_BEN_PREV_REC REMREC"
                sSQL = sSQL & " WHERE "
                sSQL = sSQL & " REM.DataGeracao = REMREC.DataGeracao"
                sSQL = sSQL & " AND REM.HoraGeracao = REMREC.HoraGeracao"
                sSQL = sSQL & " AND REM.CodEmpresa =REMREC.CodEmpresa"
                sSQL = sSQL & " AND REM.Competencia = REMREC.Competencia"
                sSQL = sSQL & " AND REM.cpfTrab =REMREC.cpfTrab"
                sSQL = sSQL & " AND REM.CodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                sSQL = sSQL & " AND REM.Exportado = 'S'"
                sSQL = sSQL & " AND REMREC.dtPgto >= " & CRLib77.oLib.CR_FormatData(dtFirstDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND REMREC.dtPgto <= " & CRLib77.oLib.CR_FormatData(dtLastDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND REM.tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                sSQL = sSQL & " AND REM.nrReciboRetorno Is not Null"
                If CR77LibLogin.HSIS.BDClasse <> 1 Then
                    sSQL = sSQL & " AND REM.nrReciboRetorno <> '' "
                End If
            ElseIf iFase = 7 Then
                'Recibo de Férias antes do eSocial
                sSQL = "SELECT FICHAFINANC_HEADER.*, pfiCPFNumeroDigito, pfiPISNumeroDigito, TIPO_PESSOA.*, "
                sSQL = sSQL & " finValorMonetario"
                sSQL = sSQL & " FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE, TIPOFOLHA, PESSOA_FISICA, "
                sSQL = sSQL & " TIPO_PESSOA, RUBRICA"
                sSQL = sSQL & " WHERE fihCodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                sSQL = sSQL & " AND fihTipoFolhaSecund = tflCodFolha"
                sSQL = sSQL & " AND fihTipoPessoa = tppCodTipoPessoa"
                sSQL = sSQL & " AND fihCodPessoa=pfiCodPessoa"
                sSQL = sSQL & " AND tflESTpFolhaESocial = 2"
                sSQL = sSQL & " AND fihCodPessoa=finCodPessoa"
                sSQL = sSQL & " AND fihDataCompet=finDataCompet"
                sSQL = sSQL & " AND fihTipoFolha=finTipoFolha"
                sSQL = sSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
                sSQL = sSQL & " AND fihDtInicVigencia=finDtInicVigencia"
                sSQL = sSQL & " AND fihCaracFolha=finCaracFolha"
                sSQL = sSQL & " AND finCodigoRubrica = rubCodigoRubrica"
                sSQL = sSQL & " AND (rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                sSQL = sSQL & " AND fihDataCompet  In (" & iCompetAnt & "," & iCompetencia & "," & iCompetProx & ")"
                sSQL = sSQL & " AND fihDataPagto BETWEEN " & CRLib77.oLib.CR_FormatData(dtFirstDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND " & CRLib77.oLib.CR_FormatData(dtLastDate, CR77LibLogin.HSIS.BDClasse)

            ElseIf iFase = 9 Then
                ' Recibos pagos em período anterior ao S-1210 pelo ESOS1210PgtoRendTrab
                sSQL = "SELECT FICHAFINANC_HEADER.*, pfiCPFNumeroDigito, pfiPISNumeroDigito, TIPO_PESSOA.*, "
                sSQL = sSQL & " finValorMonetario"
                sSQL = sSQL & " FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE, TIPOFOLHA, PESSOA_FISICA, "
                sSQL = sSQL & " TIPO_PESSOA, RUBRICA"
                sSQL = sSQL & " WHERE fihCodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                sSQL = sSQL & " AND fihTipoFolhaSecund = tflCodFolha"
                sSQL = sSQL & " AND fihTipoPessoa = tppCodTipoPessoa"
                sSQL = sSQL & " AND fihCodPessoa=pfiCodPessoa"
                sSQL = sSQL & " AND tflESTpFolhaESocial <> 0"
                sSQL = sSQL & " AND tflESTpFolhaESocial Is Not Null"
                sSQL = sSQL & " AND fihCodPessoa=finCodPessoa"
                sSQL = sSQL & " AND fihDataCompet=finDataCompet"
                sSQL = sSQL & " AND fihTipoFolha=finTipoFolha"
                sSQL = sSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
                sSQL = sSQL & " AND fihDtInicVigencia=finDtInicVigencia"
                sSQL = sSQL & " AND fihCaracFolha=finCaracFolha"
                sSQL = sSQL & " AND finCodigoRubrica = rubCodigoRubrica"
                sSQL = sSQL & " AND (rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                sSQL = sSQL & " AND fihDataCompet  < " & CInt(VB.Left(dtIniValidade, 4) & VB.Right(dtIniValidade, 2))
                sSQL = sSQL & " AND fihDataPagto BETWEEN " & CRLib77.oLib.CR_FormatData(dtFirstDate, CR77LibLogin.HSIS.BDClasse)
                sSQL = sSQL & " AND " & CRLib77.oLib.CR_FormatData(dtLastDate, CR77LibLogin.HSIS.BDClasse)

            End If

			' Appends the selected-worker filter: with entries x and y the clause reads " AND
			' REM.cpfTrab In ('x','y')", or uses pfiCPFNumeroDigito in phases 7 and 9. Single
			' quotes inside an entry are doubled.
			If lstDados(1).SelCount > 0 Then
				For i = 1 To VB6ArrayMethods.UBound6(sFiliais, 1)
					If i = 1 Then
						If iFase = 7 Or iFase = 9 Then
							sSQL = sSQL & " AND pfiCPFNumeroDigito In ('" & Replace(sFiliais(i), "'", "''")
						Else
							sSQL = sSQL & " AND REM.cpfTrab In ('" & Replace(sFiliais(i), "'", "''")
						End If
					Else
						sSQL = sSQL & "','" & Replace(sFiliais(i), "'", "''")
					End If
				Next 
				sSQL = sSQL & "')"
			End If
			
			' Phases that have receipt tables are ordered by worker and payment date, with the
			' newest generation first within each pair.
			If iFase = 1 Or iFase = 2 Or iFase = 3 Or iFase = 5 Or iFase = 6 Then
				sSQL = sSQL & " ORDER BY REM.cpfTrab ASC, REMREC.dtPgto ASC, REM.DataGeracao DESC, REM.HoraGeracao DESC, REM.nrReciboRetorno DESC"
			End If
			
			' This first execution only counts rows to size the progress step; the counting loop
			' leaves the recordset at EOF, so the query is executed again below.
			rsDados = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
			
			If rsDados.EOF Then
				GoTo proximo
			End If
			lQuantReg = 0
			Do While Not rsDados.EOF
				lQuantReg = lQuantReg + 1
				rsDados.MoveNext()
			Loop 
			If lQuantReg <> 0 Then
				' Progress step per row: 40 rows give 2.5, so after 10 rows the bar shows 25. Rows
				' skipped later are included in this count but do not advance the bar.
				dProgressoInc = 100 / lQuantReg
				lRegSaida = 0
			End If
			lRegSaida = 0
			
			' Phases 7 and 9 get their ordering only for the second execution, which keeps each
			' worker's rows together by payment date.
			If iFase = 7 Or iFase = 9 Then
				sSQL = sSQL & " ORDER BY  pfiCPFNumeroDigito, fihDataPagto ASC"
			End If
			
			rsDados = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
			
			While Not rsDados.EOF
				
				' In phases 1 to 6, a row is skipped entirely when CR_f77VerifEventoRetificado
				' returns True for the matching source event and the row's receipt number. Skipped
				' rows get no header, payment or detail records.
				If iFase = 1 Then
                    If CRLib77.oModObj.CR_f77VerifEventoRetificado("S-1200", CR77LibLogin.HSIS.CodEmpresa, CStr(rsDados.Fields.Item("nrReciboRetorno").Value)) Then
                        GoTo LProximoReg
                    End If
                ElseIf iFase = 2 Then
                    If CRLib77.oModObj.CR_f77VerifEventoRetificado("S-2299", CR77LibLogin.HSIS.CodEmpresa, CStr(rsDados.Fields.Item("nrReciboRetorno").Value)) Then
                        GoTo LProximoReg
                    End If
                ElseIf iFase = 3 Then
                    If CRLib77.oModObj.CR_f77VerifEventoRetificado("S-2399", CR77LibLogin.HSIS.CodEmpresa, CStr(rsDados.Fields.Item("nrReciboRetorno").Value)) Then
                        GoTo LProximoReg
                    End If
                ElseIf iFase = 5 Then
                    If CRLib77.oModObj.CR_f77VerifEventoRetificado("S-1202", CR77LibLogin.HSIS.CodEmpresa, CStr(rsDados.Fields.Item("nrReciboRetorno").Value)) Then
                        GoTo LProximoReg
                    End If
                ElseIf iFase = 6 Then
                    If CRLib77.oModObj.CR_f77VerifEventoRetificado("S-1207", CR77LibLogin.HSIS.CodEmpresa, CStr(rsDados.Fields.Item("nrReciboRetorno").Value)) Then
                        GoTo LProximoReg
                    End If
                End If
				
				
				If iFase = 7 Or iFase = 9 Then
					'é estágio, não pode verificar endereço exterior e não pode verificar cadeia
					If If(VB6VariantMethods.IsNull6(rsDados.Fields("tppESTipoVinculo").Value), 0, rsDados.Fields("tppESTipoVinculo").Value) <> 3 Then
                        If iIdentifAmbiente = "2" Then
                            If Not CRLib77.CR_f77VerificaCadeSocial("" & rsDados.Fields("pfiCPFNumeroDigito").Value) Then
                                GoTo LProximoReg
                            End If
                        End If
                    End If

                End If

				
				' The header is looked up by the fields set before BuscaChave and is created only
				' when none exists. A worker with several payment rows in the run therefore gets
				' one header, and later rows add only payments.
				With oEsoS1210RendTrab
					.DataGeracao = dtDataGeracao
					.HoraGeracao = sHoraGeracao
					.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
					.Competencia = iCompetencia
					If iFase = 7 Or iFase = 9 Then
						' Prefixing "0" turns a null branch into "0" and a value such as 12 into
						' "012" before assignment.
						.NroFilial = 0 & rsDados.Fields("fihNroFilial").Value
					Else
						.NroFilial = 0 & rsDados.Fields("NroFilial").Value
					End If
					
					If iFase = 7 Or iFase = 9 Then
						.cpfTrab = "" & rsDados.Fields("pfiCPFNumeroDigito").Value
					Else
						.cpfTrab = "" & rsDados.Fields("cpfTrab").Value
					End If
					
					If .BuscaChave() = False Then
						
						If iFase = 7 Or iFase = 9 Then
							.nisTrab = "" & rsDados.Fields("pfiPISNumeroDigito").Value
						Else
							.nisTrab = "" & rsDados.Fields("nisTrab").Value
						End If
						
						.CodPessoa = 0
						.chvIdentificacao = ""
						.matricula = ""
						.ESTipoCategoria = 0
						.ESTipoVinculo = 0
						.IndExportacao = "S"
						.Exportado = ""
						
						.Evento = "S-1210"
						' The earlier-receipt lookup and the opRet(0) choice together decide the
						' record type. When opRet(0) is selected, only workers with an earlier
						' receipt are written, as a rectification (indRetificacao 2) pointing at
						' that receipt. When it is not selected, only workers without one are
						' written, as an original (indRetificacao 1). Every other combination
						' skips the row.
						bRet = .VerifExistenciaRecAnterior(sNrReciboRetorno)
						If opRet(0).Value = True Then
							If sNrReciboRetorno <> "" Then
								.indRetificacao = 2
								.nrRecibo = sNrReciboRetorno
							Else
								GoTo LProximoReg
							End If
						Else
							If sNrReciboRetorno <> "" Then
								GoTo LProximoReg
							End If
							.indRetificacao = 1
							.nrRecibo = ""
						End If
						
						.indApuracao = iIndApuracao
						.perApuracao = sPerApur
						.tpAmb = iIdentifAmbiente
						.procEmi = 1
						.verProc = "Mitadex_" & CR77LibLogin.HSIS.VERSAO

                        ' For inscription type 1, the four listed legal-nature codes keep the full
                        ' number and any other code keeps only the first eight characters, so
                        ' "12345678000199" becomes "12345678". Other inscription types use the
                        ' number unchanged.
                        .tpInscricao = Val(sTipoEmpresa)
                        If .tpInscricao = 1 Then
                            Select Case sNatJuridica
                                Case 1015, 1040, 1074, 1163
                                    .nrInscricao = sNrInEmpresa
                                Case Else
                                    .nrInscricao = VB.Left(sNrInEmpresa, 8)
                            End Select
                        Else
                            .nrInscricao = sNrInEmpresa
                        End If

                        If iFase = 7 Or iFase = 9 Then
							.nomeTrab = "" & rsDados.Fields("fihNomeExtenso").Value
						Else
							.nomeTrab = "" & rsDados.Fields("nomeTrab").Value
						End If
						
						' The person code comes from RRCodPessoa in phases 1, 5 and 6, from
						' chvIdentificacao in phases 2 and 3, and from fihCodPessoa in phases 7
						' and 9. It feeds the deduction lookup and the external registration
						' lookup.
						If iFase = 1 Or iFase = 5 Or iFase = 6 Then
							iCodPessoa = rsDados.Fields("RRCodPessoa").Value
						ElseIf iFase = 2 Or iFase = 3 Then 
							iCodPessoa = Val(rsDados.Fields("chvIdentificacao").Value)
						ElseIf iFase = 7 Then 
							iCodPessoa = Val(rsDados.Fields("fihCodPessoa").Value)
						ElseIf iFase = 9 Then 
							iCodPessoa = Val(rsDados.Fields("fihCodPessoa").Value)
						End If

                        ' VrDedDep takes the value that fBuscaRubEspDtPagto returns for code 900,
                        ' using this person, CPF and competence between the two month bounds.
                        .VrDedDep = fBuscaRubEspDtPagto(iCodPessoa, .cpfTrab, .Competencia, 900, dtFirstDate, dtLastDate)

						.ExcluiVinc()
						.BuscaChave()
						
                        ' The event id is built from the inscription type and number, so the
                        ' inscription rules above must run before this call.
                        .idEvento = CRLib77.oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))

                        ' iNumReg counts headers created, not rows read; it becomes the processed
                        ' total in the summary.
                        iNumReg = iNumReg + 1
						
						.nrReciboRetorno = ""
						' In environment "3" a fixed receipt text is stored instead of an empty
						' one.
						If iIdentifAmbiente = "3" Then
							.nrReciboRetorno = "ReciboGeradoMitadexTestes"
						End If
						
						' NrEvento records the phase number, which also becomes the tpPgto of this
						' worker's payments.
						.NrEvento = iFase
						.MatrMitadex = CRLib77.oModObj.CR_fGetMatrExterna(iCodPessoa)
						.Salva(1)
						
					End If
				End With
				
				
				' Loads personal and functional data for the row's person into the shared
				' F_LEGAIS.oCadPes. The payment block reads the residence-abroad fields from it
				' and, in phases 7 and 9, the eSocial registration, so this must run first.
				With F_LEGAIS.oCadPes
					.CR_iPessoaFisica = True
					.CR_EEMCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
					
					If iFase = 1 Or iFase = 5 Or iFase = 6 Then
						.CR_EEMCodPessoa = rsDados.Fields("RRCodPessoa").Value
					ElseIf iFase = 2 Or iFase = 3 Then 
						.CR_EEMCodPessoa = Val(rsDados.Fields("chvIdentificacao").Value)
					Else
						.CR_EEMCodPessoa = rsDados.Fields("fihCodPessoa").Value
					End If
					
					.CR_BuscaDadosPessoais()
					.CR_BuscaDadosFuncionais()
				End With
				
				
				With oEsoS1210RendTrabPag
					.DataGeracao = dtDataGeracao
					.HoraGeracao = sHoraGeracao
					.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
					.Competencia = iCompetencia
					
					
					' In phases 1, 5 and 6, CodPessoa takes RRmatricula while chvIdentificacao
					' takes RRCodPessoa. The detail query and the dependant lookup use
					' chvIdentificacao as the person code.
					If iFase = 1 Or iFase = 5 Or iFase = 6 Then
						.cpfTrab = rsDados.Fields("cpfTrab").Value
						.CodPessoa = rsDados.Fields("RRmatricula").Value
						.chvIdentificacao = rsDados.Fields("RRCodPessoa").Value
						.matricula = "" & rsDados.Fields("RRmatrESocial").Value
						.ESTipoCategoria = "" & rsDados.Fields("RRESTipoCategoria").Value
						.ESTipoVinculo = "" & rsDados.Fields("RRESTipoVinculo").Value
						.dtPgto = rsDados.Fields("dtPgto")
						
					ElseIf iFase = 2 Or iFase = 3 Then 
						.cpfTrab = rsDados.Fields("cpfTrab").Value
						.CodPessoa = "" & rsDados.Fields("CodPessoa").Value
						.chvIdentificacao = Val(rsDados.Fields("chvIdentificacao").Value)
						.matricula = "" & rsDados.Fields("matricula").Value
						.ESTipoCategoria = "" & rsDados.Fields("ESTipoCategoria").Value
						.ESTipoVinculo = "" & rsDados.Fields("ESTipoVinculo").Value
						.dtPgto = rsDados.Fields("dtPgto")
						
					ElseIf iFase = 7 Or iFase = 9 Then 
						.cpfTrab = rsDados.Fields("pfiCPFNumeroDigito").Value
						.CodPessoa = rsDados.Fields("fihNroMatrExterno").Value
						.chvIdentificacao = rsDados.Fields("fihCodPessoa").Value
						' An I_TpMatrESocial of 1 selects CR_pffESMatrESocial; any other value
						' selects CR_pffESMatrESocialTx.
						If CRLib77.I_TpMatrESocial = 1 Then
							.matricula = F_LEGAIS.oCadPes.CR_pffESMatrESocial
						Else
							.matricula = F_LEGAIS.oCadPes.CR_pffESMatrESocialTx
						End If
						.ESTipoCategoria = "" & rsDados.Fields("tppESTipoCategoria").Value
						.ESTipoVinculo = "" & rsDados.Fields("tppESTipoVinculo").Value
						.dtPgto = rsDados.Fields("fihDataPagto")
					End If
					
					' The payment object is reused for every row, so optional fields are cleared
					' here; otherwise the phase-specific branch below would leave values from the
					' previous worker.
					.perRefFol = ""
					.vlrPgtoFol = 0
					.ideRecPgtoFol = ""
					.CodCategFer = ""
					.dtIniGozFer = ""
					.qtdiasFer = 0
					.nrReqArqRes = ""
					.indTpPgto = 0
					.indPgtoTt = 1
					.CodCategFer = ""
					.dtIniGozFer = ""
					.qtdiasFer = 0
					
					' tpPgto mirrors the phase number. Phases 2 and 3 turn a competence such as
					' 202401 into "2024-01" and store the source receipt in nrReqArqRes.
					If iFase = 1 Then
						.tpPgto = 1
						.perRefFol = rsDados.Fields("perApuracao").Value
						.vlrPgtoFol = CRLib77.oLib.CR_fFormataValor(rsDados.Fields("vrRec").Value)
						.ideRecPgtoFol = rsDados.Fields("ideRecPgto").Value
					ElseIf iFase = 2 Then 
						.tpPgto = 2
						.perRefFol = VB.Left(rsDados.Fields("Competencia").Value, 4) & "-" & VB.Right(rsDados.Fields("Competencia").Value, 2)
						.vlrPgtoFol = CRLib77.oLib.CR_fFormataValor(rsDados.Fields("vrRec").Value)
						.ideRecPgtoFol = rsDados.Fields("ideRecPgto").Value
						.nrReqArqRes = "" & rsDados.Fields("nrReciboRetorno").Value
					ElseIf iFase = 3 Then 
						.tpPgto = 3
						.perRefFol = VB.Left(rsDados.Fields("Competencia").Value, 4) & "-" & VB.Right(rsDados.Fields("Competencia").Value, 2)
						.vlrPgtoFol = CRLib77.oLib.CR_fFormataValor(rsDados.Fields("vrRec").Value)
						.ideRecPgtoFol = rsDados.Fields("ideRecPgto").Value
						.nrReqArqRes = "" & rsDados.Fields("nrReciboRetorno").Value
					ElseIf iFase = 5 Then 
						.tpPgto = 5
						.perRefFol = rsDados.Fields("perApuracao").Value
						.vlrPgtoFol = CRLib77.oLib.CR_fFormataValor(rsDados.Fields("vrRec").Value)
						.ideRecPgtoFol = rsDados.Fields("ideRecPgto").Value
						
					ElseIf iFase = 6 Then 
						.tpPgto = 6
						.perRefFol = rsDados.Fields("perApuracao").Value
						.vlrPgtoFol = CRLib77.oLib.CR_fFormataValor(rsDados.Fields("vrRec").Value)
						.ideRecPgtoFol = rsDados.Fields("ideRecPgto").Value
						
					ElseIf iFase = 7 Then 
						.tpPgto = 7
						.perRefFol = VB.Left(rsDados.Fields("fihDataCompet").Value, 4) & "-" & VB.Right(rsDados.Fields("fihDataCompet").Value, 2)
						.vlrPgtoFol = CRLib77.oLib.CR_fFormataValor(rsDados.Fields("finValorMonetario").Value)
						.ideRecPgtoFol = ""
						.CodCategFer = "" & rsDados.Fields("fihESCodCateg").Value
						.dtIniGozFer = rsDados.Fields("fihDtInicVigencia")
						' Holiday days are counted inclusively: a period from the 1st to the 30th
						' gives a DateDiff of 29, plus 1, so 30 days.
						.qtdiasFer = VB6VariantMethods.DateDiff6("d", rsDados.Fields("fihDtInicVigencia").Value, rsDados.Fields("fihDtFimVigencia").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
						
					ElseIf iFase = 9 Then 
						' Phase 9 leaves ideRecPgtoFol and the holiday fields as they were cleared
						' above.
						.tpPgto = 9
						.perRefFol = VB.Left(rsDados.Fields("fihDataCompet").Value, 4) & "-" & VB.Right(rsDados.Fields("fihDataCompet").Value, 2)
						.vlrPgtoFol = CRLib77.oLib.CR_fFormataValor(rsDados.Fields("finValorMonetario").Value)
					End If

                    'Pagamentos de Rendimentos Beneficiario Domiciliado No Exterior
                    If F_LEGAIS.oCadPes.CR_PESESResidExterior = 0 Then
                        ' When CR_PESESResidExterior is 0 the worker is treated as resident in
                        ' Brazil, and every foreign address field is blanked.
                        .indResBr = "S"
                        .codPaisExt = ""
                        .indNIFExt = 0
                        .nifBenefExt = ""
                        .dscLogradExt = ""
                        .nrLogradExt = ""
                        .complemExt = ""
                        .bairroExt = ""
                        .nmCidExt = ""
                        .codPostalExt = ""
                    Else
                        ' Foreign residents get the country, plus the NIF type and number from
                        ' CR_f77EstragInfBusca. Their address parts are cut by ESO_Valida_Texto to
                        ' 80, 10, 30, 60, 50 and 10 characters.
                        .indResBr = "N"
                        .codPaisExt = F_LEGAIS.oCadPes.CR_PESESExtPaisResidencia

                        bRet = CRLib77.oModObj.CR_f77EstragInfBusca(F_LEGAIS.oCadPes.CR_EEMCodPessoa, iNifTipo, sNifNum)
                        .indNIFExt = iNifTipo
                        .nifBenefExt = sNifNum

                        .dscLogradExt = CRLib77.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtDescLogradouro), 80)
                        .nrLogradExt = CRLib77.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtNrLogradouro), 10)
                        .complemExt = CRLib77.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtComplemento), 30)
                        .bairroExt = CRLib77.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtBairro), 60)
                        .nmCidExt = CRLib77.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtNomeCidade), 50)
                        .codPostalExt = CRLib77.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtCodPostal), 10)
                    End If

                    ' chvSegmento identifies the payment within the header and is copied to every
                    ' detail, pension and accumulated-income row. For example, a payment of type 1
                    ' for "2024-01" gives date#1#2024-01#receiptid. Phases 7 and 9 have no receipt
                    ' id.
                    If iFase = 7 Or iFase = 9 Then
						.chvSegmento = .dtPgto & "#" & .tpPgto & "#" & .perRefFol
					Else
						.chvSegmento = .dtPgto & "#" & .tpPgto & "#" & .perRefFol & "#" & rsDados.Fields("ideRecPgto").Value
					End If
					
					' The payment is saved only when no record with these key fields exists, so a
					' repeated segment is not written twice.
					If .BuscaChave() = False Then
						.Salva(1)
					End If
					
				End With
				
				'APURACAO DO MES
				
				If iFase = 1 Or iFase = 2 Or iFase = 3 Or iFase = 5 Or iFase = 6 Or iFase = 7 Then
					
					' Phase 7 takes the payroll keys straight from the header row; the other
					' phases parse them out of ideRecPgto.
					If iFase = 7 Then
						sFolha13 = rsDados.Fields("fihTipoFolhaSecund").Value
						iCompFol13 = rsDados.Fields("fihDataCompet").Value
						dtInipgto13 = rsDados.Fields("fihDtInicVigencia").Value
						iCaracFolha13 = rsDados.Fields("fihCaracFolha").Value
					Else
						' Verificar o 884 isto é pra buscar o 13o. porque ele está no ide recibo pagamento por competência
						If Mid(rsDados.Fields("ideRecPgto").Value, 10, 1) = "/" Then
							sFolha13 = Mid(rsDados.Fields("ideRecPgto").Value, 1, 4)
							iCompFol13 = Mid(rsDados.Fields("ideRecPgto").Value, 6, 4) & Mid(rsDados.Fields("ideRecPgto").Value, 11, 2)
							dtInipgto13 = VB6Methods.CDate6(Mid(rsDados.Fields("ideRecPgto").Value, 14, 10))
							iCaracFolha13 = Val(Mid(rsDados.Fields("ideRecPgto").Value, 25, 1))
						Else
							sFolha13 = Mid(rsDados.Fields("ideRecPgto").Value, 1, 4)
							iCompFol13 = Mid(rsDados.Fields("ideRecPgto").Value, 6, 4) & Mid(rsDados.Fields("ideRecPgto").Value, 10, 2)
							dtInipgto13 = VB6Methods.CDate6(Mid(rsDados.Fields("ideRecPgto").Value, 13, 10))
							iCaracFolha13 = Val(Mid(rsDados.Fields("ideRecPgto").Value, 24, 1))
						End If
					End If

                    ' Selects the detail lines of that exact payroll (person, competence,
                    ' secondary type, start date and characteristic), limited to rubrics with
                    ' rubEsCompEvento 2 and ordered by rubric.
                    sSQL = "SELECT FICHAFINANC_DETALHE.*, rubCodigoRubrica, rubESIRRF, rubESRefDivCHDia, "
					sSQL = sSQL & " rubESAlimFator, rubESFator, rubESVlUnit, fihHorasDia, rubESAlimVlUnit"
					sSQL = sSQL & " FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE, RUBRICA "
					sSQL = sSQL & " WHERE fihCodPessoa=finCodPessoa"
					sSQL = sSQL & " AND fihDataCompet=finDataCompet"
					sSQL = sSQL & " AND fihTipoFolha=finTipoFolha"
					sSQL = sSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
					sSQL = sSQL & " AND fihDtInicVigencia=finDtInicVigencia"
					sSQL = sSQL & " AND fihCaracFolha=finCaracFolha"
					If iFase = 7 Then
						sSQL = sSQL & " AND finCodPessoa = " & Val(rsDados.Fields("fihCodPessoa").Value)
					Else
						' Outside phase 7 the person code is read from the payment's
						' chvIdentificacao, so the payment block must run before this query.
						sSQL = sSQL & " AND finCodPessoa = " & Trim(oEsoS1210RendTrabPag.chvIdentificacao)
					End If
					sSQL = sSQL & " AND finDataCompet = " & iCompFol13
					sSQL = sSQL & " AND finTipoFolhaSecund = '" & Replace(sFolha13, "'", "''") & "'"
					sSQL = sSQL & " AND finDtInicVigencia = " & CRLib77.oLib.CR_FormatData(dtInipgto13, CR77LibLogin.HSIS.BDClasse)
					sSQL = sSQL & " AND finCaracFolha = " & iCaracFolha13
					sSQL = sSQL & " AND finCodigoRubrica = rubCodigoRubrica"
					sSQL = sSQL & " AND rubEsCompEvento = 2"
					sSQL = sSQL & " ORDER BY finCodigoRubrica ASC"
					
					rsDados2 = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
					
					While Not rsDados2.EOF
						
						With oEsoS1210RendTrabPagI
							.DataGeracao = dtDataGeracao
							.HoraGeracao = sHoraGeracao
							.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
							.Competencia = iCompetencia
							.cpfTrab = oEsoS1210RendTrabPag.cpfTrab
							.chvIdentificacao = oEsoS1210RendTrabPag.chvIdentificacao
							.chvSegmento = oEsoS1210RendTrabPag.chvSegmento
							.codRubr = rsDados2.Fields("finCodigoRubrica").Value
							.ideTabRubr = "HUMARUBR"
							
							' Tenho que saber se esta é uma rubrica que deve ser multiplicada pela quantidade de referencia
							If (0 & rsDados2.Fields("rubESRefDivCHDia").Value) = 1 Then
								' With the per-day flag, the reference is divided by the hours per
								' day and cut to two decimals, so a reference of 16 with 8 hours
								' gives 2.00. Otherwise the reference is only cut to two decimals.
								iFator = CRLib77.oLib.CR_fFormataValor(rsDados2.Fields("finValorReferencia").Value)
								iFator = CRLib77.oLib.CR_fTrunca(VB6Methods.Format6(iFator / rsDados2.Fields("fihHorasDia").Value, "##0.00", 0, 0), 2)
							Else
								iFator = CRLib77.oLib.CR_fTrunca(VB6Methods.Format6(CRLib77.oLib.CR_fFormataValor(rsDados2.Fields("finValorReferencia").Value), "##0.00", 0, 0), 2)
							End If
							
							' iFator fills exactly one of three fields: the factor when
							' rubESAlimFator is 1, the unit value when rubESAlimVlUnit is 1, and
							' the quantity otherwise. The remaining fields come from the rubric's
							' own factor and unit value, formatted to four decimals and truncated
							' to two.
							If (0 & rsDados2.Fields("rubESAlimFator").Value) = 1 Then
								.fatorRubr = iFator
								.vrUnit = CRLib77.oLib.CR_fTrunca(VB6Methods.Format6(CRLib77.oLib.CR_fFormataValor(rsDados2.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
							ElseIf (0 & rsDados2.Fields("rubESAlimVlUnit").Value) = 1 Then 
								.vrUnit = iFator
								.fatorRubr = CRLib77.oLib.CR_fTrunca(VB6Methods.Format6(CRLib77.oLib.CR_fFormataValor(rsDados2.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
							Else
								'Não tem unidade de alimentação e nem valor unitario(campos nulos);
								.qtdRubr = iFator
								.fatorRubr = CRLib77.oLib.CR_fTrunca(VB6Methods.Format6(CRLib77.oLib.CR_fFormataValor(rsDados2.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
								.vrUnit = CRLib77.oLib.CR_fTrunca(VB6Methods.Format6(CRLib77.oLib.CR_fFormataValor(rsDados2.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
							End If
							' vrRubr holds the monetary value truncated to two decimals, and it is
							' reused below as the pension amount.
							.vrRubr = CRLib77.oLib.CR_fTrunca(VB6Methods.Format6(CRLib77.oLib.CR_fFormataValor(rsDados2.Fields("finValorMonetario").Value), "##0.0000", 0, 0), 2)
							
							If .BuscaChave() = False Then
								.Salva(1)
							End If
							
							' IRRF codes 51 to 55 trigger a scan over every dependant of the
							' person, read from oDep until Retorno turns non-zero.
							Select Case Val(0 & rsDados2.Fields("rubESIRRF").Value)
								Case 51, 52, 53, 54, 55
									With oDep
										.CodPessoa = Val(oEsoS1210RendTrabPagI.chvIdentificacao)
										.TotalSet = True
										.MontaSet()
										While .Retorno = 0
											' A dependant qualifies only with a non-empty eSocial
											' type, BenefPenJudic 1, a non-zero IdDep3 and a
											' configured pension group. fBuscaVlrEspSubGrupo then
											' decides, given the payroll keys, that group, IdDep3
											' and the rubric.
											If .ESTpDepESocial <> "" And .BenefPenJudic = 1 And .IdDep3 <> 0 And iGrupoRubrPenAlim <> 0 Then
												bRet = fBuscaVlrEspSubGrupo(Val(oEsoS1210RendTrabPagI.chvIdentificacao), iCompFol13, sFolha13, dtInipgto13, iCaracFolha13, iGrupoRubrPenAlim, .IdDep3, oEsoS1210RendTrabPagI.codRubr)
												If bRet Then
													With oEsoS1210RendTrabPagP
														.DataGeracao = dtDataGeracao
														.HoraGeracao = sHoraGeracao
														.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
														.Competencia = iCompetencia
														.cpfTrab = oEsoS1210RendTrabPag.cpfTrab
														.chvIdentificacao = oEsoS1210RendTrabPag.chvIdentificacao
														.chvSegmento = oEsoS1210RendTrabPag.chvSegmento
														.codRubr = rsDados2.Fields("finCodigoRubrica").Value
														.cpfBenef = oDep.CPFNumeroDigito
														.dtNasctoBenef = oDep.DataNascDep
														.nmBenefic = CRLib77.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oDep.NomeDepend), 60)
														' The pension amount is the whole rubric value, and
														' the beneficiary name is limited to 60 characters.
														.vlrPensao = oEsoS1210RendTrabPagI.vrRubr
														
														If .BuscaChave() = False Then
															.Salva(1)
														End If
														
													End With
												End If
												
											End If
											
											' Advances to the next dependant; skipping this call
											' would leave the loop on the same record.
											.LeProximo()
										End While
									End With
							End Select
							
						End With
						rsDados2.MoveNext()
					End While
					rsDados2.Close()
					
					
				ElseIf iFase = 9 Then 
					' Verifica se existe remuneração acumulada rubrica 953 ou 978 S-1210 11/07/2023
					sSQL = "SELECT fihESCodCateg, rubESIRRF, rubTipo, rubESInformativa, finCodigoRubrica,"
					sSQL = sSQL & " sum(finValorMonetario) AS VLR"
					sSQL = sSQL & " FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE, RUBRICA, PARAMCALC, TIPOFOLHA"
					sSQL = sSQL & " WHERE fihCodPessoa=finCodPessoa"
					sSQL = sSQL & " AND fihDataCompet=finDataCompet"
					sSQL = sSQL & " AND fihTipoFolha=finTipoFolha"
					sSQL = sSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
					sSQL = sSQL & " AND fihDtInicVigencia=finDtInicVigencia"
					sSQL = sSQL & " AND fihCaracFolha=finCaracFolha"
					sSQL = sSQL & " AND finCodigoRubrica=rubCodigoRubrica"
                    sSQL = sSQL & " AND fihCodEmpresa= pclCodEmpresa"
                    sSQL = sSQL & " AND fihDataCompet= pclDataCompetencia"
                    sSQL = sSQL & " AND fihTipoFolhaSecund=pclCodFolha"
                    sSQL = sSQL & " AND fihDtInicVigencia=pclDtInicVigencia"
                    sSQL = sSQL & " AND fihCaracFolha=pclCaracFolha"
                    sSQL = sSQL & " AND fihCodPessoa = " & rsDados.Fields("fihCodPessoa").Value
                    sSQL = sSQL & " AND fihDataCompet = " & rsDados.Fields("fihDataCompet").Value
                    sSQL = sSQL & " AND fihDataPagto = " & CRLib77.oLib.CR_FormatData(rsDados.Fields("fihDataPagto").Value, CR77LibLogin.HSIS.BDClasse)
                    sSQL = sSQL & " AND fihDataCompet  < " & CInt(VB.Left(dtIniValidade, 4) & VB.Right(dtIniValidade, 2))
                    sSQL = sSQL & " AND fihDataPagto BETWEEN " & CRLib77.oLib.CR_FormatData(dtFirstDate, CR77LibLogin.HSIS.BDClasse)
                    sSQL = sSQL & " AND " & CRLib77.oLib.CR_FormatData(dtLastDate, CR77LibLogin.HSIS.BDClasse)
                    sSQL = sSQL & " AND rubESNatRub Is Not Null"
                    sSQL = sSQL & " AND rubESNatRub <> 0"
                    sSQL = sSQL & " AND fihTipoFolhaSecund = tflCodFolha"
                    sSQL = sSQL & " AND tflESTpFolhaESocial Is Not Null"
                    sSQL = sSQL & " AND tflESTpFolhaESocial <> 0"
                    sSQL = sSQL & " GROUP BY fihESCodCateg,  rubESIRRF, rubTipo, rubESInformativa, finCodigoRubrica"
                    sSQL = sSQL & " ORDER BY fihESCodCateg,  rubESIRRF, rubTipo, rubESInformativa, finCodigoRubrica ASC"

                    rsDados3 = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
					
                    ' Running group state: the current category, IRRF code and accumulated base,
                    ' reset for each phase 9 row.
                    sCodCatFer = ""
                    iRubrIrrf = 0
                    dVrBase = 0
                    If Not rsDados3.EOF Then
                        While Not rsDados3.EOF
                            ' Rows with a null or blank IRRF code are ignored and do not close the
                            ' current group.
                            If Not VB6VariantMethods.IsNull6(rsDados3.Fields("rubESIRRF").Value) AndAlso Trim(rsDados3.Fields("rubESIRRF").Value) <> "" Then
                                ' And binds tighter than Or, so a row joins the current group when
                                ' both category and IRRF code match, or when no group has started
                                ' yet.
                                If rsDados3.Fields("fihESCodCateg").Value = sCodCatFer And rsDados3.Fields("rubESIRRF").Value = iRubrIrrf Or sCodCatFer = "" Then
                                    ' For the listed IRRF codes, earnings (P) add and deductions
                                    ' (D) subtract; every other code inverts the signs. Rubrics of
                                    ' neither type follow rubESInformativa 1 or 2 in the same way.
                                    ' For a listed code, earnings of 1000 and deductions of 200
                                    ' give 800.
                                    Select Case rsDados3.Fields("rubESIRRF").Value
                                        Case 0, 1, 9, 11, 12, 13, 14, 15, 70, 71, 72, 73, 74, 75, 76, 77, 78, 79, 81, 82, 83, 91, 92, 93, 94, 95
                                            'TODAS AS RUBRICAS DO RESUMO FISCAL
                                            If rsDados3.Fields("rubTipo").Value = "P" Then
                                                dVrBase = dVrBase + CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubTipo").Value = "D" Then
                                                dVrBase = dVrBase - CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubESInformativa").Value = 1 Then
                                                dVrBase = dVrBase + CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubESInformativa").Value = 2 Then
                                                dVrBase = dVrBase - CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            End If
                                        Case Else
                                            If rsDados3.Fields("rubTipo").Value = "P" Then
                                                dVrBase = dVrBase - CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubTipo").Value = "D" Then
                                                dVrBase = dVrBase + CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubESInformativa").Value = 1 Then
                                                dVrBase = dVrBase - CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubESInformativa").Value = 2 Then
                                                dVrBase = dVrBase + CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            End If
                                    End Select
                                    ' The first accepted row opens the group with its own category
                                    ' and IRRF code.
                                    If sCodCatFer = "" Then
                                        sCodCatFer = rsDados3.Fields("fihESCodCateg").Value
                                        iRubrIrrf = rsDados3.Fields("rubESIRRF").Value
                                    End If
                                Else
                                    ' A change of category or IRRF code closes the previous group.
                                    ' Only a positive base is written, with perRef 0 and the base
                                    ' formatted with thousands separators and two decimals; then
                                    ' the current row starts the next group.
                                    If dVrBase > 0 Then
                                        With oEsoS1210RendTrabPagR
                                            .DataGeracao = dtDataGeracao
                                            .HoraGeracao = sHoraGeracao
                                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                            .Competencia = iCompetencia
                                            .cpfTrab = oEsoS1210RendTrabPag.cpfTrab
                                            .chvIdentificacao = oEsoS1210RendTrabPag.chvIdentificacao
                                            .chvSegmento = oEsoS1210RendTrabPag.chvSegmento
                                            .codCategAnt = sCodCatFer
                                            .perRef = 0
                                            .tpBcIRRF = iRubrIrrf
                                            .vrBcIRRF = VB6Methods.Format6(dVrBase, "#,##0.00", 0, 0)
                                            If .BuscaChave() = False Then
                                                .Salva(1)
                                            End If
                                        End With
                                    End If
                                    ' The new group's first value repeats the sign rules above, so
                                    ' both Select blocks must be kept in step.
                                    sCodCatFer = rsDados3.Fields("fihESCodCateg").Value
                                    iRubrIrrf = "" & rsDados3.Fields("rubESIRRF").Value
                                    dVrBase = 0
                                    Select Case rsDados3.Fields("rubESIRRF").Value
                                        Case 0, 1, 9, 11, 12, 13, 14, 15, 70, 71, 72, 73, 74, 75, 76, 77, 78, 79, 81, 82, 83, 91, 92, 93, 94, 95
                                            'TODAS AS RUBRICAS DO RESUMO FISCAL
                                            If rsDados3.Fields("rubTipo").Value = "P" Then
                                                dVrBase = dVrBase + CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubTipo").Value = "D" Then
                                                dVrBase = dVrBase - CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubESInformativa").Value = 1 Then
                                                dVrBase = dVrBase + CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubESInformativa").Value = 2 Then
                                                dVrBase = dVrBase - CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            End If
                                        Case Else
                                            If rsDados3.Fields("rubTipo").Value = "P" Then
                                                dVrBase = dVrBase - CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubTipo").Value = "D" Then
                                                dVrBase = dVrBase + CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubESInformativa").Value = 1 Then
                                                dVrBase = dVrBase - CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            ElseIf rsDados3.Fields("rubESInformativa").Value = 2 Then
                                                dVrBase = dVrBase + CRLib77.oLib.CR_fFormataValor(0 & rsDados3.Fields("Vlr").Value)
                                            End If
                                    End Select
                                End If
                            End If
                            rsDados3.MoveNext()

                        End While

                        ' Writes the last open group after the loop, again only when its base is
                        ' positive.
                        If dVrBase > 0 Then
                            With oEsoS1210RendTrabPagR
                                .DataGeracao = dtDataGeracao
                                .HoraGeracao = sHoraGeracao
                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                .Competencia = iCompetencia
                                .cpfTrab = oEsoS1210RendTrabPag.cpfTrab
                                .chvIdentificacao = oEsoS1210RendTrabPag.chvIdentificacao
                                .chvSegmento = oEsoS1210RendTrabPag.chvSegmento
                                .codCategAnt = sCodCatFer
                                .perRef = 0
                                .tpBcIRRF = iRubrIrrf
                                .vrBcIRRF = VB6Methods.Format6(dVrBase, "#,##0.00", 0, 0)
                                If .BuscaChave() = False Then
                                    .Salva(1)
                                End If
                            End With
                        End If

                    End If

                End If
			
            lRegSaida = lRegSaida + 1

            ' The percentage is passed as Short, so with 40 rows the tenth row reports 25.
            If iFase = 1 Then
                CRLib77.oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                CRLib77.oProgresso.CR_SetProgresso("Remuneração de Trabalhadores Regime RGPS (S-1200)...", CShort(lRegSaida * dProgressoInc))

            ElseIf iFase = 2 Then
                CRLib77.oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                CRLib77.oProgresso.CR_SetProgresso("Desligamento de Trabalhadores com Vínculo (S-2299)...", CShort(lRegSaida * dProgressoInc))

            ElseIf iFase = 3 Then
                CRLib77.oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                CRLib77.oProgresso.CR_SetProgresso("Trabalhadores sem Vínculo - Término (S-2399)...", CShort(lRegSaida * dProgressoInc))

            ElseIf iFase = 5 Then
                CRLib77.oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                CRLib77.oProgresso.CR_SetProgresso("Remuneração de Trabalhadores Regime RPPS (S-1202)...", CShort(lRegSaida * dProgressoInc))

            ElseIf iFase = 6 Then
                CRLib77.oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                CRLib77.oProgresso.CR_SetProgresso("Benefícios Previdenciários (S-1207)...", CShort(lRegSaida * dProgressoInc))

            ElseIf iFase = 7 Then
                CRLib77.oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                CRLib77.oProgresso.CR_SetProgresso("Recibo de Férias...", CShort(lRegSaida * dProgressoInc))
            ElseIf iFase = 9 Then
                CRLib77.oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                CRLib77.oProgresso.CR_SetProgresso("Pagamentos Períodos Anteriores ao eSocial", CShort(lRegSaida * dProgressoInc))
            End If


			' Lets the form repaint and process messages between rows; the button is disabled at
			' this point, so a click cannot start a second run meanwhile.
			VB6Methods.DoEvents6()
			
' Skipped rows land here: they still advance the recordset but bypass the progress update.
LProximoReg: 
			rsDados.MoveNext()
			
		End While
		
		
' Target for phases that are disabled or whose first query returns no rows.
proximo: 
		Next 
		' Copies the filter competence to the display field once every phase has finished.
		txeCompet.Text = ""
		txeCompet.Text = txeCompetFiltro.Text
		
		' The generation stamp is logged only when at least one header was created; the total line
		' is always logged.
		If iNumReg <> 0 Then
			oResumo.CR_GravaTexto("Geração " & CStr(dtDataGeracao) & " - " & sHoraGeracao)
			oResumo.CR_GravaTexto(" ")
		End If
		
		oResumo.CR_GravaTexto("Total de Registros Processados...........: " & CStr(iNumReg))
		oResumo.CR_GravaTexto(" ")
		oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & CStr(Today) & " - " & TimeOfDay)
		oResumo.CR_ExibeResumo(True)
		If hDestino <> 0 Then
			VB6FileMethods.FileClose6(hDestino)
		End If
		oResumo = Nothing
		
' Shared cleanup for success, early stops and the error path: it re-enables the button, closes the
' progress window and restores the cursor.
TerminaOK: 
		cmdAtualizacao.Enabled = True
		
		CRLib77.oProgresso.CR_Termina()
		
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
' Shows the error number and description with the S-1210 title, then continues at TerminaOK so the
' form is left usable.
TrataErro: 
		lRetorno = CRLib77.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Pagamentos de Rendimentos do Trabalho (S-1210)", 0)
		
		Resume TerminaOK
		Resume
		
	End Sub
End Class
