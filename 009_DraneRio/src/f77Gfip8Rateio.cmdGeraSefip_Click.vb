Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Generates the SEFIP file of the competence with the payroll split by lotação. Phase 1
	''' takes the chosen employees (branches, lotações and employees marked on the tabs; none
	''' marked means all) and, for each branch and lotação of their allocation (RATEIO_LOTAC), the
	''' GPS group of the lotação (GPS_MAPA, or the group itself in the GPS method) and its tomador:
	''' REMAG_TRAB_LOTAC keeps the lotação's tomador and REMAG_TRAB_RATEIO one row per employee,
	''' branch and tomador. Phase 2 reads those rows per branch and tomador and drives the builders
	''' as the standard SEFIP does; the file (SEFIP.RE) is then written from SEFIP.
	''' </summary>
	Private Sub cmdGeraSefip_Click() Handles cmdGeraSefip.Click
		Dim iRet As Short
		Dim i As Short
		Dim sNomeArq As String = ""
		Dim iFilAnt As Short
		Dim sTomAnt As String = ""
		Dim sTom As String
		Dim iAno As Integer
		Dim iMes As Integer
		Dim sSql As String = ""

		On Error GoTo TrataErro

		'Conferência da competência e do código de recolhimento
		If Trim(txeCompet.ClipText) = "" Then
			iRet = CR77Lib.oErr.CR_Msg(130, 16, "Crítica")
			SSTab1.Tab = 0
			txeCompet.SetFocus()
			Exit Sub
		End If
		llCompetencia = CInt(txeCompet.ClipText)
		If CR77Lib.oLib.CR_fValidaCompetencia(txeCompet.ClipText) <> CRLib80.crEnumValCompetencia.crValCompOK Then
			iRet = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
			SSTab1.Tab = 0
			txeCompet.SetFocus()
			Exit Sub
		End If
		If Trim(txCodRec.Text) = "" Then
			iRet = CR77Lib.oErr.CR_Msg(24, 16, "Crítica")
			SSTab1.Tab = 1
			Exit Sub
		End If
		If iMetodoRateio <> 1 And iMetodoRateio <> 2 Then
			VB6Methods.MsgBox6("O tipo de rateio ativado não se adequa a este tipo de Sefip Rateada. Método: (" & iMetodoRateio & ")", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If

		'Folhas da competência marcadas na lista (coluna 2; 3 e 4 para o 13º salário)
		If Not fFolhasCarregadas Then sBuscaFolhas()
		sSelFolhas()
		If VB6ArrayMethods.UBound6(vtCodFolha, 1) < 1 Then
			iRet = CR77Lib.oErr.CR_Msg(267, 16, "Crítica")
			SSTab1.Tab = 2
			Exit Sub
		End If

		'Seleção: filiais, lotações e colaboradores
		fSelFilial()
		fSelLotacao()
		ReDim vtColab(0)
		For i = 0 To lstColab.ListCount - 1
			If lstColab.Selected(i) Then
				ReDim Preserve vtColab(VB6ArrayMethods.UBound6(vtColab, 1) + 1)
				vtColab(VB6ArrayMethods.UBound6(vtColab, 1)) = CInt(Val(VB.Right(lstColab.List(i), 10)))
			End If
		Next i
		If VB6ArrayMethods.UBound6(vFilial, 1) < 1 Then
			iRet = CR77Lib.oErr.CR_Msg(267, 16, "Crítica")
			SSTab1.Tab = 6
			Exit Sub
		End If

LoopdlgFile:
		CMDialog1.DialogTitle = "Salva arquivo SEFIP como"
		CMDialog1.Filter = "SEFIP.RE"
		CMDialog1.FileName = "SEFIP.RE"
		CMDialog1.InitDir = ""
		CMDialog1.CancelError = True
		CMDialog1.Action = 2
		VB6Methods.DoEvents6()
		Me.Refresh()
		sNomeArq = CMDialog1.FileName
		If sNomeArq = "" Then Exit Sub

		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		lgOcorr = 0
		contSens = 0
		sCodEmp = CR77LibLogin.HSIS.CodEmpresa
		iAno = CInt(VB.Left(txeCompet.ClipText, 4))
		iMes = CInt(VB.Right(txeCompet.ClipText, 2)) - 1
		If iMes < 1 Then
			iMes = 12
			iAno = iAno - 1
		End If
		compet_ant = iAno * 100 + iMes

		'Tabelas de trabalho da empresa (REMAG_TRAB_RATEIO e REMAG_TRAB_LOTAC)
		With oSefip
			.CodEmpresa = sCodEmp
			.Exclui(0)
		End With
		With oRmgOcor
			.CodEmpresa = sCodEmp
			.Exclui(0)
		End With
		With oRmgTrab
			.CodEmpresa = sCodEmp
			.Exclui(0)
		End With

		'Parâmetros da empresa, filial responsável e registro 00
		If fPesqPrRmgEmp() = -1 Then GoTo Saida
		If fPesqFil(1, CShort(Val(filial_resp))) = -1 Then GoTo Saida
		If fGeraReg00() = -1 Then GoTo Saida

		'Fase 1: os trabalhadores da seleção, por filial e lotação do rateio
		vrFaseProc = 1
		sSql = "SELECT mteCodPessoa, mteNroFilial, pesCodPessoa, pesTipoPessoa, pesMatrExterna, pesNroFilial,"
		sSql = sSql & " pfuDtInicioContrato, pfiPISNumeroDigito, pffDtRescisao"
		sSql = sSql & " FROM MATRICULA_EXTERNA, TIPO_PESSOA, PESSOA_PESS, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_FISICA"
		sSql = sSql & " WHERE mteCodEmpresa = ? AND mteCandidato = 0"
		sSql = sSql & " AND pesCodPessoa = mteCodPessoa AND pfuCodPessoa = mteCodPessoa"
		sSql = sSql & " AND pffCodPessoa = mteCodPessoa AND pfiCodPessoa = mteCodPessoa"
		sSql = sSql & " AND tppCodTipoPessoa = pesTipoPessoa AND tppTipoFisJur = 1"
		sSql = sSql & " ORDER BY mteNroFilial, mteNroMatrExterno"
		dsetmteI = fConsulta(sSql, sCodEmp)
		Do While Not dsetmteI.EOF
			If fGravaRemagTrabRateio() = -1 Then GoTo Saida
			dsetmteI.MoveNext()
			VB6Methods.DoEvents6()
		Loop

		'Fase 2: registros por empresa (10/12), tomador (20/21) e trabalhador (13/14/30/32)
		vrFaseProc = 2
		sSql = "SELECT * FROM REMAG_TRAB_RATEIO, GPRS, PESSOA_PESS, PESSOA_FUNC, PESSOA_FISICA"
		sSql = sSql & " WHERE rmtCodEmpresa = ?"
		sSql = sSql & " AND grpCodEmpresa = rmtCodEmpresa AND grpCodGRPS = rmtCodGrps"
		sSql = sSql & " AND pesCodPessoa = rmtCodPessoa AND pfuCodPessoa = rmtCodPessoa AND pfiCodPessoa = rmtCodPessoa"
		sSql = sSql & " ORDER BY rmtNroFilial, rmtTpInscrTom, rmtInscrTom, pfiPISNumeroDigito"
		dsetrmo = fConsulta(sSql, sCodEmp)

		iFilAnt = -1
		TtSalFam = 0
		TtSalMat = 0
		TtSalMat13 = 0
		VlrCompensado = 0
		Do While Not dsetrmo.EOF
			sTom = dsetrmo.Fields("rmtTpInscrTom").Value & "-" & dsetrmo.Fields("rmtInscrTom").Value
			If dsetrmo.Fields("rmtNroFilial").Value <> iFilAnt Then
				If iFilAnt <> -1 Then
					If fFechaTomadorSefip() = -1 Then GoTo Saida
					If fGeraReg10T() = -1 Then GoTo Saida
					If fGeraReg12T() = -1 Then GoTo Saida
				End If
				iFilAnt = dsetrmo.Fields("rmtNroFilial").Value
				sTomAnt = ""
				If fPesqFil(2, iFilAnt) = -1 Then GoTo Saida
				If fPesqPrRmgFil(iFilAnt) = -1 Then GoTo Saida
				If fGeraReg10I() = -1 Then GoTo Saida
				If fGeraReg12I() = -1 Then GoTo Saida
				GrTp1012 = False
				TtSalFam = 0
				TtSalMat = 0
				TtSalMat13 = 0
				VlrCompensado = 0
			End If
			If sTom <> sTomAnt Then
				If sTomAnt <> "" Then
					If fFechaTomadorSefip() = -1 Then GoTo Saida
				End If
				sTomAnt = sTom
				' Collections for a tomador (types 2 and 3) get their own 20/21 records.
				RecTomador = (dsetrmo.Fields("grpTipoRecolhimento").Value = 2 Or dsetrmo.Fields("grpTipoRecolhimento").Value = 3)
				If RecTomador Then
					If fGeraReg20I() = -1 Then GoTo Saida
					If fGeraReg21I() = -1 Then GoTo Saida
				End If
				GrTp2021 = False
			End If

			'Dados do trabalhador: contrato, e o último retrato gravado (REMAG_LOG)
			dsetpff = fConsulta("SELECT * FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = ?", dsetrmo.Fields("rmtCodPessoa").Value)
			sSql = "SELECT * FROM REMAG_LOG WHERE rmlCodPessoa = ? AND rmlDataCompet < ?"
			sSql = sSql & " ORDER BY rmlDataCompet DESC"
			dsetrml = fConsulta(sSql, dsetrmo.Fields("rmtCodPessoa").Value, llCompetencia)

			CategTrab = VB.Right("00" & Trim("" & dsetrmo.Fields("pfuCategTrab").Value), 2)
			If CategTrab = "00" Then CategTrab = "01"
			IdMovDef = False

			If fGetVlrGfipFicha() = -1 Then GoTo Saida
			' Without a snapshot the history is set aside (vrDespr_hre 1): the builders take the
			' current data, no change (13) is compared and the snapshot is taken.
			If dsetrml.EOF Then vrDespr_hre = 1 Else vrDespr_hre = 0

			If fGeraReg13I() = -1 Then GoTo Saida
			If fGeraReg14() = -1 Then GoTo Saida
			If fGeraReg30() = -1 Then GoTo Saida
			If fGeraReg32I() = -1 Then GoTo Saida

			dsetrmo.MoveNext()
			VB6Methods.DoEvents6()
		Loop
		If iFilAnt <> -1 Then
			If fFechaTomadorSefip() = -1 Then GoTo Saida
			If fGeraReg10T() = -1 Then GoTo Saida
			If fGeraReg12T() = -1 Then GoTo Saida
		End If

		If fGeraReg90() = -1 Then GoTo Saida

		'Grava o arquivo na ordem dos registros do leiaute
		Call sGravaArquivoLeiaute(oSefip, sCodEmp, sNomeArq)

Saida:
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		CR77Lib.oAudit.CR_Registra("Geração Sefip Rateio")
		Exit Sub

TrataErro:
		' 32755 is the cancel of the save dialog: nothing was generated.
		If Err.Number = 32755 Then
			Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		If Err.Number = 76 Then
			VB6Methods.MsgBox6("Caminho inexistente!", MsgBoxStyle.Critical, "SEFIP Rateio")
			Resume LoopdlgFile
		End If
		iRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Geração Sefip Rateio", 0)
		Select Case iRet
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		Resume Saida
	End Sub

	''' <summary>
	''' Reads the payrolls marked on the Folhas tab (grCot: code "01.01", marks in columns 2, 3 and 4,
	''' validity in 5 and 6, characteristic in 7) into the arrays the builders filter by: column 2
	''' gives the competence's payrolls (vtCodFolha...), 3 the 13th salary (vtCodFolha13...) and 4 the
	''' complementary 13th (vtCodFolhaCp13...). Each set starts at index 1; index 0 stays empty.
	''' </summary>
	Private Sub sSelFolhas()
		Dim iLin As Short
		Dim iMarca As Short
		Dim iQtd As Short
		Dim sCodFolha As String
		Dim sIni As String
		Dim sFim As String
		Dim iTpFol As Short
		Dim iCarac As Short

		For iMarca = 2 To 4
			iQtd = 0
			Select Case iMarca
				Case 2
					ReDim vtCodFolha(0) : ReDim vtCompetFolha(0) : ReDim vtDtInicVigencia(0) : ReDim vtDtFimVigencia(0) : ReDim vtTpFol(0) : ReDim vtCaracFolha(0)
				Case 3
					ReDim vtCodFolha13(0) : ReDim vtCompetFolha13(0) : ReDim vtDtInicVigencia13(0) : ReDim vtDtFimVigencia13(0) : ReDim vtTpFol13(0) : ReDim vtCaracFolha13(0)
				Case 4
					ReDim vtCodFolhaCp13(0) : ReDim vtCompetFolhaCp13(0) : ReDim vtDtInicVigenciaCp13(0) : ReDim vtDtFimVigenciaCp13(0) : ReDim vtTpFolCp13(0) : ReDim vtCaracFolhaCp13(0)
			End Select
			For iLin = 1 To grCot.Rows - 1
				grCot.Row = iLin
				grCot.Col = iMarca
				If Trim(grCot.Text) = "X" Then
					iQtd = iQtd + 1
					grCot.Col = 0
					sCodFolha = VB.Left(grCot.Text, InStr(grCot.Text, ".") - 1) & VB.Right(grCot.Text, 2)
					grCot.Col = 5
					sIni = grCot.Text
					grCot.Col = 6
					sFim = grCot.Text
					grCot.Col = 7
					iTpFol = CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, sCodFolha)
					iCarac = CR77Lib.CR_fCaracFolhaNum(grCot.Text, iTpFol)
					Select Case iMarca
						Case 2
							ReDim Preserve vtCodFolha(iQtd) : ReDim Preserve vtCompetFolha(iQtd) : ReDim Preserve vtDtInicVigencia(iQtd)
							ReDim Preserve vtDtFimVigencia(iQtd) : ReDim Preserve vtTpFol(iQtd) : ReDim Preserve vtCaracFolha(iQtd)
							vtCodFolha(iQtd) = sCodFolha : vtDtInicVigencia(iQtd) = sIni : vtDtFimVigencia(iQtd) = sFim
							vtCompetFolha(iQtd) = Year(CDate(sIni)) * 100 + Month(CDate(sIni)) : vtTpFol(iQtd) = iTpFol : vtCaracFolha(iQtd) = iCarac
						Case 3
							ReDim Preserve vtCodFolha13(iQtd) : ReDim Preserve vtCompetFolha13(iQtd) : ReDim Preserve vtDtInicVigencia13(iQtd)
							ReDim Preserve vtDtFimVigencia13(iQtd) : ReDim Preserve vtTpFol13(iQtd) : ReDim Preserve vtCaracFolha13(iQtd)
							vtCodFolha13(iQtd) = sCodFolha : vtDtInicVigencia13(iQtd) = sIni : vtDtFimVigencia13(iQtd) = sFim
							vtCompetFolha13(iQtd) = Year(CDate(sIni)) * 100 + Month(CDate(sIni)) : vtTpFol13(iQtd) = iTpFol : vtCaracFolha13(iQtd) = iCarac
						Case 4
							ReDim Preserve vtCodFolhaCp13(iQtd) : ReDim Preserve vtCompetFolhaCp13(iQtd) : ReDim Preserve vtDtInicVigenciaCp13(iQtd)
							ReDim Preserve vtDtFimVigenciaCp13(iQtd) : ReDim Preserve vtTpFolCp13(iQtd) : ReDim Preserve vtCaracFolhaCp13(iQtd)
							vtCodFolhaCp13(iQtd) = sCodFolha : vtDtInicVigenciaCp13(iQtd) = sIni : vtDtFimVigenciaCp13(iQtd) = sFim
							vtCompetFolhaCp13(iQtd) = Year(CDate(sIni)) * 100 + Month(CDate(sIni)) : vtTpFolCp13(iQtd) = iTpFol : vtCaracFolhaCp13(iQtd) = iCarac
					End Select
				End If
			Next iLin
		Next iMarca
	End Sub

	''' <summary>Saves the 20/21 records of the tomador just finished (only when it is one).</summary>
	Private Function fFechaTomadorSefip() As Short
		fFechaTomadorSefip = 0
		If RecTomador Then
			If fGeraReg20T() = -1 Then Return -1
			If fGeraReg21T() = -1 Then Return -1
		End If
	End Function

	''' <summary>
	''' Phase 1 for the employee on the current dsetmteI row: when it is in the selection and was
	''' not dismissed before the competence, each branch and lotação of its allocation in the
	''' competence (selected branches and lotações only) gets its GPS group (dsetmteG) and
	''' tomador, a REMAG_TRAB_LOTAC row (dsetext) and, once per branch and tomador, a
	''' REMAG_TRAB_RATEIO row. A lotação without GPS gets an occurrence. Returns 0, or -1 on
	''' failure.
	''' </summary>
	Private Function fGravaRemagTrabRateio() As Short
		Dim rsLot As Recordset
		Dim i As Short
		Dim bAchou As Boolean
		Dim iTpTom As Short
		Dim sInscrTom As String
		Dim sSql As String

		fGravaRemagTrabRateio = 0
		If VB6ArrayMethods.UBound6(vtColab, 1) > 0 Then
			bAchou = False
			For i = 1 To VB6ArrayMethods.UBound6(vtColab, 1)
				If vtColab(i) = dsetmteI.Fields("mteCodPessoa").Value Then bAchou = True
			Next i
			If Not bAchou Then Exit Function
		End If
		If Not VB6VariantMethods.IsNull6(dsetmteI.Fields("pffDtRescisao").Value) Then
			If Year(dsetmteI.Fields("pffDtRescisao").Value) * 100 + Month(dsetmteI.Fields("pffDtRescisao").Value) < llCompetencia Then Exit Function
		End If

		sSql = "SELECT DISTINCT rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
		sSql = sSql & " WHERE rtlCodEmpresa = ? AND rtlCodPessoa = ? AND rtlDataCompet = ?"
		sSql = sSql & " ORDER BY rtlNroFilial, rtlCodLotacao"
		rsLot = fConsulta(sSql, sCodEmp, dsetmteI.Fields("mteCodPessoa").Value, llCompetencia)
		Do While Not rsLot.EOF
			bAchou = False
			For i = 1 To VB6ArrayMethods.UBound6(vFilial, 1)
				If vFilial(i) = rsLot.Fields("rtlNroFilial").Value Then bAchou = True
			Next i
			If bAchou And VB6ArrayMethods.UBound6(vLotacao, 1) > 0 Then
				bAchou = False
				For i = 1 To VB6ArrayMethods.UBound6(vLotacao, 1)
					If Trim(vLotacao(i)) = Trim(rsLot.Fields("rtlCodLotacao").Value) Then bAchou = True
				Next i
			End If

			If bAchou Then
				' Lotação method: the GPS mapped to the branch and lotação. GPS method: the
				' allocation key is the GPS group itself.
				If iMetodoRateio = 1 Then
					sSql = "SELECT GPRS.* FROM GPRS, GPS_MAPA WHERE GPS_MAPA.CodEmpresa = ? AND GPS_MAPA.NroFilial = ?"
					sSql = sSql & " AND GPS_MAPA.CodLotacao = ? AND grpCodEmpresa = GPS_MAPA.CodEmpresa AND grpCodGRPS = GPS_MAPA.CodGps"
					dsetmteG = fConsulta(sSql, sCodEmp, rsLot.Fields("rtlNroFilial").Value, rsLot.Fields("rtlCodLotacao").Value)
				Else
					dsetmteG = fConsulta("SELECT * FROM GPRS WHERE grpCodEmpresa = ? AND grpCodGRPS = ?", sCodEmp, CInt(Val(rsLot.Fields("rtlCodLotacao").Value)))
				End If
				If dsetmteG.EOF Then
					vrOcorrencia = "Mapa de GPS inexistente p/ lotação " & rsLot.Fields("rtlCodLotacao").Value
					If fGravaOccor(2) = -1 Then Return -1
				Else
					' Only collections for a tomador (types 2 and 3) carry its inscription: CNPJ
					' for type 1, CEI otherwise.
					iTpTom = 0
					sInscrTom = VB6Methods.String6(14, "0")
					If dsetmteG.Fields("grpTipoRecolhimento").Value = 2 Or dsetmteG.Fields("grpTipoRecolhimento").Value = 3 Then
						iTpTom = CShort(Val("" & dsetmteG.Fields("grpTipoEmpresaTomador").Value))
						If iTpTom = 1 Then
							sInscrTom = VB.Right("00000000000000" & dsetmteG.Fields("grpCodCgcTomador").Value, 14)
						Else
							sInscrTom = VB.Right("00000000000000" & dsetmteG.Fields("grpCodCeiTomador").Value, 14)
						End If
					End If

					With oRmgTrabLot
						.CodEmpresa = sCodEmp
						.CodPessoa = dsetmteI.Fields("mteCodPessoa").Value
						.NroFilial = rsLot.Fields("rtlNroFilial").Value
						.CodLotacao = rsLot.Fields("rtlCodLotacao").Value
						If Not .BuscaChave() Then
							.InscrTom = sInscrTom
							.Salva(1)
						End If
					End With
					sSql = "SELECT * FROM REMAG_TRAB_LOTAC WHERE rtlCodEmpresa = ? AND rtlCodPessoa = ?"
					sSql = sSql & " AND rtlNroFilial = ? AND rtlCodLotacao = ?"
					dsetext = fConsulta(sSql, sCodEmp, dsetmteI.Fields("mteCodPessoa").Value, rsLot.Fields("rtlNroFilial").Value, rsLot.Fields("rtlCodLotacao").Value)
					If fBuscaGpsOrig(dsetmteI.Fields("mteCodPessoa").Value) = -1 Then Return -1

					With oRmgTrab
						.CodEmpresa = sCodEmp
						.CodPessoa = dsetmteI.Fields("mteCodPessoa").Value
						.NroFilial = gpaNroFilial
						.InscrTom = sInscrTom
						If Not .BuscaChave() Then
							.TpInscrEmpr = CShort(Val(tipo_inscr))
							.InscrEmpr = inscr_empr_resp
							.TpInscrTom = iTpTom
							.InscrColab = "" & dsetmteI.Fields("pfiPISNumeroDigito").Value
							.DtAdmissao = VB6Methods.Format6(dsetmteI.Fields("pfuDtInicioContrato").Value, "dd/mm/yyyy", 0, 0)
							.CodGRPS = gpaCodGrps
							.Reserva = ""
							.Salva()
						End If
					End With
				End If
			End If
			rsLot.MoveNext()
		Loop
	End Function

End Class
