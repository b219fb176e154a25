Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77GRPSCadastro
	Inherits VB6Form

	''' <summary>
	''' The toolbar. INCLUI opens a blank guide (sMostraTela 1); a guide is edited on the screen
	''' itself, where any change turns the mode to 2; SALVA checks the screen and inserts (mode 1)
	''' or updates (mode 2) the GPRS row; CANCELA drops the typing; EXCLUI deletes the guide shown;
	''' IMPRIME prints the company's guides (the one shown, when there is one); SAI closes.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

		On Error GoTo Trata_Erro

		Select Case Button.Key
			Case "SAI"
				Me.Close()
				Exit Sub

			Case "INCLUI"
				If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crATUALIZACAO, 0) Then Exit Sub
				ctltela = 0
				Call sMostraTela(1)

			Case "SALVA"
				If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crATUALIZACAO, 0) Then Exit Sub
				Call sSalvaGRPS()

			Case "CANCELA"
				' An edit goes back to the stored guide; a new guide leaves the blank screen.
				If lfModoEdicao = 2 And iCodGrps <> 0 Then
					Call sMostraTela(3)
				Else
					Call sMostraTela(2)
				End If

			Case "EXCLUI"
				If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crEXCLUSAO, 0) Then Exit Sub
				If Not VB6Methods.IsNumeric6(txCodGRPS.Text) Then
					oErr.CR_Msg(24, 64, "Crítica")
					Exit Sub
				End If
				If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then Exit Sub

				Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
				With oGRPS
					.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
					.CodGRPS = CShort(txCodGRPS.Text)
					.Exclui()
					If .Retorno = 0 Then
						oAudit.CR_Registra("Cadastro GRPS/Exclui/GRPS: " & .CodGRPS & "-" & txGrpDenom.Text)
						oModObj.CR_f77CtrGerEventoAlt("S-1005")
						oModObj.CR_f77CtrGerEventoAlt("S-1020")
						iCodGrps = 0
						Call sMostraTela(2)
					End If
				End With

			Case "IMPRIME"
				If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crIMPRESSAO, 0) Then Exit Sub
				Call sImprimeGRPS()

		End Select

Sai:
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

Trata_Erro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume Sai

	End Sub

	''' <summary>
	''' Checks the fields the guide cannot go without, moves the screen into oGRPS and saves it.
	''' The retained values (CompetRet, ValorRet, ...) belong to the retention screens: a new guide
	''' starts them at zero and an edit keeps what the table holds.
	''' </summary>
	Private Sub sSalvaGRPS()

		Dim iModo As Short

		If Not VB6Methods.IsNumeric6(txCodGRPS.Text) OrElse Val(txCodGRPS.Text) < 1 OrElse Val(txCodGRPS.Text) > 32767 Then
			VB6Methods.MsgBox6("Informe o código da guia (1 a 32767)!", MsgBoxStyle.Information, "Crítica")
			SSTab1.Tab = 0
			txCodGRPS.SetFocus()
			Exit Sub
		End If
		If Trim(txGrpDenom.Text) = "" Then
			VB6Methods.MsgBox6("Informe a denominação da guia!", MsgBoxStyle.Information, "Crítica")
			txGrpDenom.SetFocus()
			Exit Sub
		End If
		If Trim(txCodRec.Text) = "" Then
			VB6Methods.MsgBox6("Informe o código de recolhimento!", MsgBoxStyle.Information, "Crítica")
			SSTab1.Tab = 0
			Exit Sub
		End If
		If opTpRecolh(1).Value = True And Trim(txeCei.ClipText) = "" Then
			VB6Methods.MsgBox6("Informe o código CEI do recolhimento!", MsgBoxStyle.Information, "Crítica")
			SSTab1.Tab = 0
			Exit Sub
		End If
		If opTpRecolh(2).Value = True And Trim(txRazaoSocial.Text) = "" Then
			VB6Methods.MsgBox6("Informe a razão social do tomador de serviço!", MsgBoxStyle.Information, "Crítica")
			SSTab1.Tab = 0
			Exit Sub
		End If

		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		iModo = If(lfModoEdicao = 1, 1, 2)

		With oGRPS
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.CodGRPS = CShort(txCodGRPS.Text)
			If iModo = 2 Then
				.TpAcesso = 1
				.MontaSet()
			Else
				.CompetRet = 0
				.ValorRet = 0
				.VlrPgCoop = 0
				.VlrFatTom = 0
				.Reserva = ""
			End If

			.Denominacao = Trim(txGrpDenom.Text)
			.CodRecolhimento = Trim(txCodRec.Text)
			If opTpRecolh(1).Value = True Then
				.TipoRecolhimento = 2
			ElseIf opTpRecolh(2).Value = True Then
				.TipoRecolhimento = 3
			Else
				.TipoRecolhimento = 1
			End If
			.RazaoSocialTomador = Trim(txRazaoSocial.Text)
			.TipoEmpresaTomador = If(opTpEmp(1).Value = True, 2, 1)
			.CodCgcTomador = txeCGCTom.ClipText
			.CodCeiTomador = txeCEITom.ClipText
			.TipoRecolhCEI = If(opTpRecCEI(1).Value = True, 2, 1)
			.CodCEIRecolhCEI = txeCei.ClipText
			.EndRuaCEI = Trim(txEndRua.Text)
			.EndNumeroCEI = Trim(txEndNumero.Text)
			.EndComplemCEI = Trim(txEndComplem.Text)
			.EndBairroCEI = Trim(txEndBairro.Text)
			.EndCidadeCEI = Trim(txEndCidade.Text)
			.EndEstadoCEI = Trim(txEndEstado.Text)
			.EndCEPCEI = txeEndCep.ClipText
			.TelefoneCEI = Trim(txTelefone.Text)
			.RamalCEI = Trim(txRamal.Text)
			.FaxCEI = Trim(txFax.Text)
			.CodMunIBGE = txeCodMunIBGE.ClipText

			.CodFPAS = Trim(txCodFPAS.Text)
			.CodSAT = Trim(txCodSAT.Text)
			.AliqSAT = oLib.CR_fFormataValor(txAliqSAT.Text)
			.codTerceiros = Trim(txCodTerc.Text)
			.IsencaoFilantr = CSng(oLib.CR_fFormataValor(txPercIsencao.Text))
			.CodPgGPS = Trim(txCodPgGPS.Text)
			.Lin1Campo8 = txGrpLin1.Text
			.Lin2Campo8 = txGrpLin2.Text
			.Lin3Campo8 = txGrpLin3.Text
			.Lin4Campo8 = txGrpLin4.Text

			'eSocial
			.ESTipoRecolhimento = If(cbESTipoRecolhimento.ListIndex < 0, 0, cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.ListIndex))
			.ESTipoEmpresaTomador = If(opESTpEmpTom(1).Value = True, 2, 1)
			.ESCPFTomador = txeESCPFTom.ClipText
			If opIdSubstContrPatrObra(0).Value = True Then
				.IdSubstContrPatrObra = 1
			ElseIf opIdSubstContrPatrObra(1).Value = True Then
				.IdSubstContrPatrObra = 2
			Else
				.IdSubstContrPatrObra = 0
			End If
			If OpTpCaepf(0).Value = True Then
				.Indentificador = 1
			ElseIf OpTpCaepf(1).Value = True Then
				.Indentificador = 2
			ElseIf OpTpCaepf(2).Value = True Then
				.Indentificador = 3
			Else
				.Indentificador = 0
			End If
			.CodCAEPF = txeESCAEPF.ClipText
			.CodTipoLogradouro = Trim(txESCodTpLograd.Text)
			.TipoLogradouro = Trim(txESDenTpLograd.Text)
			.TpInscrContratante = If(opTipoInscrContratante(0).Value = True, 1, 2)
			.CnpjContratante = txeESContrCNPJ.ClipText
			.CpfContratante = txeESContrCPF.ClipText
			.TpInscrProprietario = If(opTipoInscrProprietario(0).Value = True, 1, 2)
			.CnpjProprietario = txeESProprCNPJ.ClipText
			.CpfProprietario = txeESProprCPF.ClipText
			.AliqTerceiros = oLib.CR_fFormataValor(txESAliqTerc.Text)
			.aliqRatAjustada = oLib.CR_fFormataValor(txESAliqRATAjust.Text)
			.AliqFAPOPP = oLib.CR_fFormataValor(txESFAP.Text)
			.cnaePreponderante = Trim(txESCNAEPrep.Text)
			.NroFilial = If(cbFilial.ListIndex < 0, 0, cbFilial.ItemData(cbFilial.ListIndex))
			.Habilitado = chkDesabilitada.Value

			.Salva(iModo)

			If .Retorno > 2 Then
				oErr.CR_Msg(.Retorno, 16, "Salva")
			ElseIf .Retorno = 0 Then
				oAudit.CR_Registra("Cadastro GRPS/" & If(iModo = 1, "Inclui", "Altera") & "/GRPS: " & .CodGRPS & "-" & .Denominacao)
				oModObj.CR_f77CtrGerEventoAlt("S-1005")
				oModObj.CR_f77CtrGerEventoAlt("S-1020")
				iCodGrps = .CodGRPS
				Call sMostraTela(3)
			End If
		End With

		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

	End Sub

	''' <summary>
	''' The register of the company's guides through the form's report manager, limited to the
	''' guide on the screen when one is shown. The report's name follows the family's other
	''' register reports (rpmgps, rpprfe).
	''' </summary>
	Private Sub sImprimeGRPS()

		Dim sSelecao As String

		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
		sSelecao = "{GPRS.grpCodEmpresa} = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
		If VB6Methods.IsNumeric6(txCodGRPS.Text) Then
			sSelecao = sSelecao & " AND {GPRS.grpCodGRPS} = " & CShort(txCodGRPS.Text)
		End If
		Report1.SelectionFormula = sSelecao
		Report1.SetFormula("NomEmpr= '" & Replace(CR77LibLogin.HSIS.NomeEmpresa, "'", "''") & "'", 0)
		Report1.ReportFileName = CR_f76MontaNomeExterno("rpgrps", False, 0)

		If Not Report1.Action(1) Then
			oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
		End If

		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

	End Sub

End Class
