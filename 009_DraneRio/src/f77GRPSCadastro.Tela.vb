' Drives the GRPS registration screen. Form_Load reads privileges and fetches the edit masks for
' the CNPJ, CEI, IBGE, CPF and CAEPF fields. It then fills the eSocial collection type list, loads
' the company's GRPS dataset through oGRPS and hands display to sMostraTela. The event handlers
' share two fields: lfLoading, which suppresses edit tracking while the form is being filled, and
' lfModoEdicao, which is 0 when the form can close without asking; a change made outside mode 1
' switches the toolbar layout and sets mode 2. The collection type combo decides which
' identification frame and which SSTab2 tabs are usable, and the other buttons open helper forms
' or the shared pick list PL1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77GRPSCadastro
	Inherits VB6Form


	''' <summary>
	''' Recomputes the layout from scratch on each click. Everything is first re-enabled, then the
	''' branch for the selected code turns off what does not apply. The code is the ItemData value,
	''' which matches the two-digit prefix of the item text. With no selection (ListIndex -1) the
	''' code, complementary info and tab areas are disabled instead.
	''' </summary>
	Private Sub cbESTipoRecolhimento_Click() Handles cbESTipoRecolhimento.Click
		
		frESCodGRPS.Enabled = True
		frESInfCompl.Enabled = True
		SSTab2.Enabled = True
		SSTab2.TabEnabled(0) = True
		SSTab2.TabEnabled(1) = True
		SSTab2.TabEnabled(2) = True
		
		opESTpEmpTom(1).Enabled = True
		
		If cbESTipoRecolhimento.ListIndex >= 0 Then
			Frame5.Visible = True
			Select Case cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.ListIndex)
				Case 12 To 20
					'não implementado ainda!
				Case 1 'TIPO 1-Inscrição do Contribuinte                   (01)
					frESTomador.Enabled = False
					frESCei.Enabled = False
					frESCAEPF.Enabled = False
					frESTomador.Visible = False
					frESCei.Visible = False
					frESCAEPF.Visible = False
					frBranco.Visible = True
					SSTab2.Tab = 2
					SSTab2.TabEnabled(0) = False
					SSTab2.TabEnabled(1) = False
					frESInfCompl.Caption = cbESTipoRecolhimento.Text
				' Own work of a legal entity uses the CEI frame and leaves only tab 0 enabled.
				' Code 3 below differs only by keeping tab 1 enabled as well.
				Case 2 'TIPO 2-Obra Própria - Pessoa Jurídica              (01)
					frBranco.Visible = False
					frESCei.Visible = True
					frESCei.Enabled = True
					frESCAEPF.Visible = False
					frESTomador.Visible = False
					SSTab2.Tab = 0
					SSTab2.TabEnabled(1) = False
					SSTab2.TabEnabled(2) = False
					frESInfCompl.Caption = cbESTipoRecolhimento.Text
				Case 3 'TIPO 3-Obra de Construção Civil PJ(Empreitada Parcial ou Subempreitada)*(02)
					frBranco.Visible = False
					frESCei.Visible = True
					frESCei.Enabled = True
					frESCAEPF.Visible = False
					frESTomador.Visible = False
					SSTab2.Tab = 0
					SSTab2.TabEnabled(2) = False
					frESInfCompl.Caption = cbESTipoRecolhimento.Text
				' Codes 4, 5, 6 and 9 share the service taker layout with the first opESTpEmpTom
				' option preselected. Codes 7 and 11 below use the same layout but preselect the
				' second option.
				Case 4 To 6, 9 'TIPO 4 A 6-Tomador de Serv.PJ(Cessão de MO,Contr.de Coop. Trab.)(05)
					frBranco.Visible = False
					frESCei.Visible = False
					frESCAEPF.Visible = False
					frESTomador.Visible = True
					frESTomador.Enabled = True
					SSTab2.Tab = 0
					SSTab2.TabEnabled(1) = False
					SSTab2.TabEnabled(2) = False
					frESInfCompl.Caption = cbESTipoRecolhimento.Text
					opESTpEmpTom(0).Value = True
					If cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.ListIndex) = 9 Then 'TIPO 09-Contratante Sindicato SPPO(05)
						
					End If
				Case 7, 11 'TIPO 07-Presta Serv. Pessoa Física por Cooperados (07/11)
					frBranco.Visible = False
					frESCei.Visible = False
					frESCAEPF.Visible = False
					frESTomador.Visible = True
					frESTomador.Enabled = True
					SSTab2.Tab = 0
					SSTab2.TabEnabled(1) = False
					SSTab2.TabEnabled(2) = False
					frESInfCompl.Caption = cbESTipoRecolhimento.Text
					opESTpEmpTom(1).Value = True
				Case 8 'TIPO 08-OPERADOR PORTUARIO (08)
					Frame5.Visible = False
					frESTomador.Enabled = True
					frESCei.Enabled = False
					frESCAEPF.Enabled = False
					frESTomador.Visible = True
					frESCei.Visible = False
					frESCAEPF.Visible = False
					frBranco.Visible = False
					opESTpEmpTom(0).Value = True
					SSTab2.Tab = 0
					SSTab2.TabEnabled(0) = False
					SSTab2.TabEnabled(1) = False
					SSTab2.TabEnabled(2) = False
					frESInfCompl.Caption = cbESTipoRecolhimento.Text
				' Same frame layout as code 1, but tab 2 is disabled too, so every tab is off even
				' outside mode 1.
				Case 10 'TIPO 10-Embarcação Inscrita no REB                (10)
					frESTomador.Enabled = False
					frESCei.Enabled = False
					frESCAEPF.Enabled = False
					frESTomador.Visible = False
					frESCei.Visible = False
					frESCAEPF.Visible = False
					frBranco.Visible = True
					SSTab2.Tab = 2
					SSTab2.TabEnabled(0) = False
					SSTab2.TabEnabled(1) = False
					SSTab2.TabEnabled(2) = False
					frESInfCompl.Caption = cbESTipoRecolhimento.Text
				
				' Codes 21 to 24 all show the CAEPF frame with every tab disabled. The nested
				' Select below distinguishes them but runs no statement for any of them.
				Case 21 To 24
					frBranco.Visible = False
					frESCei.Visible = False
					frESCAEPF.Visible = True
					frESCAEPF.Enabled = True
					frESTomador.Visible = False
					SSTab2.Tab = 2
					SSTab2.TabEnabled(0) = False
					SSTab2.TabEnabled(1) = False
					SSTab2.TabEnabled(2) = False
					frESInfCompl.Caption = cbESTipoRecolhimento.Text
					Select Case cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.ListIndex)
						Case 21, 22 'TIPO 21-Esc. e Consult., etc. PF e TP 22-Obr.Pro. PF (21)
						Case 23 'TIPO 23 - Estab. Rural PF (21)
						Case 24 'TIPO 24 - Residência/Outros do Empregador Doméstico (24)
					End Select
				' Like code 1, this shows the blank frame and leaves tab 2 enabled, but the
				' selected tab is not changed here.
				Case 90, 91 'TIPO 90 e 91 - Ativ. Desenv. Exterior e Trab. Estrangeiro (90/91)
					frESTomador.Enabled = False
					frESCei.Enabled = False
					frESCAEPF.Enabled = False
					frESTomador.Visible = False
					frESCei.Visible = False
					frESCAEPF.Visible = False
					frBranco.Visible = True
					
					SSTab2.TabEnabled(0) = False
					SSTab2.TabEnabled(1) = False
					frESInfCompl.Caption = cbESTipoRecolhimento.Text
				Case Else
			End Select
		Else
			frESCodGRPS.Enabled = False
			frESInfCompl.Enabled = False
			SSTab2.Enabled = False
		End If
		
		
		' In mode 1, tab 2 is turned off and tab 0 selected whatever the type branch did. If that
		' branch had already disabled tabs 0 and 1, the whole tab control is disabled. Example:
		' code 1 disables tabs 0 and 1, so in mode 1 SSTab2 ends up disabled, while code 3 keeps
		' tab 1 and the control stays usable.
		If lfModoEdicao = 1 Then
			SSTab2.TabEnabled(2) = False
			SSTab2.Tab = 0
			If SSTab2.TabEnabled(0) = False And SSTab2.TabEnabled(1) = False And SSTab2.TabEnabled(2) = False Then
				SSTab2.Enabled = False
			End If
		End If
		
		' Edit tracking repeated in the other change handlers. Outside loading and outside mode 1,
		' a change puts the toolbar into the "2221120" layout and sets lfModoEdicao to 2.
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
				CRTBAR1.CR_SetBarra("2221120")
				lfModoEdicao = 2
			End If
		End If
	End Sub
	
	''' <summary>
	''' Keeps iNroFilial in step with the selected branch. With no selection it becomes 0 instead of
	''' reading ItemData at index -1.
	''' </summary>
	Private Sub cbFilial_Click() Handles cbFilial.Click
		
		If cbFilial.ListIndex = -1 Then
			iNroFilial = 0
			Exit Sub
		End If
		iNroFilial = cbFilial.ItemData(cbFilial.ListIndex)
	End Sub
	
	
	''' <summary>
	''' A change to the disabled flag only marks the record as edited, under the same rule as the
	''' type combo.
	''' </summary>
	Private Sub chkDesabilitada_Click() Handles chkDesabilitada.Click
		
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
				CRTBAR1.CR_SetBarra("2221120")
				lfModoEdicao = 2
			End If
		End If
	End Sub
	
	
	''' <summary>
	''' Passes the current GRPS code and denomination to the rural production acquisition form, then
	''' opens it modally. The DoEvents and refresh that follow therefore run only after that form
	''' closes.
	''' </summary>
	Private Sub cmdAqsProducao_Click() Handles cmdAqsProducao.Click
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		'Verifica Opções para aquisição da produção rural
		f77EsoGpsAqsProducao.CR_CodGps = txCodGRPS.Text
		f77EsoGpsAqsProducao.CR_DenGps = txGrpDenom.Text
		f77EsoGpsAqsProducao.Show(1, Nothing)
		VB6Methods.DoEvents6()
		Me.Refresh()
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	'comercialização da produção
	Private Sub cmdComProducao_Click() Handles cmdComProducao.Click
		' Same sequence as cmdAqsProducao_Click, for the rural production sale form.
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		'Verifica Opções para comercialização da produção rural
		f77EsoGpsComProducao.CR_CodGps = txCodGRPS.Text
		f77EsoGpsComProducao.CR_DenGps = txGrpDenom.Text
		f77EsoGpsComProducao.Show(1, Nothing)
		VB6Methods.DoEvents6()
		Me.Refresh()
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	''' <summary>
	''' Toggles between two views using ctltela. Any value other than 1 switches to the CEI or
	''' service taker frame chosen by opTpRecolh. A value of 1 switches back to the GRPS code and
	''' complementary info frames and resets ctltela to 0.
	''' </summary>
	Private Sub CmdInfCplBco_Click() Handles CmdInfCplBco.Click
		If Not ctltela = 1 Then
			ctltela = 1
			CmdInfCplBco.Caption = "Informações Complementares Guia"
			frRecolhCEI.Visible = True
			' If neither option 1 nor option 2 is set, both frames keep their previous visibility
			' and the caption is left unchanged.
			If opTpRecolh(1).Value = True Then
				frCEI.Visible = True
				frTomador.Visible = False
			ElseIf opTpRecolh(2).Value = True Then 
				frCEI.Visible = False
				frTomador.Visible = True
			End If
			frCodGRPS.Visible = False
			frInfCompl.Visible = False
			If opTpRecolh(1).Value = True Then
				frRecolhCEI.Caption = "Recolhimento CEI"
			ElseIf opTpRecolh(2).Value = True Then 
				frRecolhCEI.Caption = "Tomador de Serviço"
			End If
		Else
			ctltela = 0
			If opTpRecolh(1).Value = True Then
				CmdInfCplBco.Caption = "Informações Recolhimento CEI"
			ElseIf opTpRecolh(2).Value = True Then 
				CmdInfCplBco.Caption = "Informações Tomador de Serviço"
				If VB.Trim(txGrpLin1.Text) = "" And VB.Trim(txGrpLin2.Text) = "" Then
					txGrpLin1.Text = txRazaoSocial.Text
					If opTpEmp(0).Value = True Then
						txGrpLin2.Text = "CNPJ: " & txeCGCTom.Text
					Else
						txGrpLin2.Text = "CEI: " & txeCEITom.Text
					End If
				End If
			End If
			frRecolhCEI.Visible = False
			frCodGRPS.Visible = True
			frInfCompl.Visible = True
		End If
	End Sub
	
	
	Private Sub cmdMapaGps_Click() Handles cmdMapaGps.Click
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' Mode 0 opens the map form modelessly, so this handler carries on and restores the cursor
		' while the map stays open.
		f77MapaGps.Show(0, Nothing)
		VB6Methods.DoEvents6()
		Me.Refresh()
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	
	Private Sub cmdParametros_Click() Handles cmdParametros.Click
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' The parameters form is modal, so the cursor is restored only after it closes.
		f77GRPSParametros.Show(1, Nothing)
		VB6Methods.DoEvents6()
		Me.Refresh()
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	''' <summary>
	''' Sets up the shared pick list PL1 for the field identified by Index, then activates it.
	''' Indexes 1 and 3 open the same state table. An index with no matching case reaches Ativa with
	''' only the connection, class and index set here.
	''' </summary>
	Private Sub cmdPlist_Click(ByRef Index As Short)
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		'Passando parametros para definir a  janela da Pick List
		PL1.DBConexao = CR77LibLogin.HSIS.BDConexao
		PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
		PL1.Indice = Index
		
		Select Case Index
			Case 0 'Grps
				' The GRPS pick list is refused with message 202 unless lfModoEdicao is 0, the
				' same state in which the form closes without asking.
				If lfModoEdicao <> 0 Then
					CR77Lib.oErr.CR_Msg(202, 64, "Crítica")
					Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				
				PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLGeneric
				PL1.Titulo = "Grps"
				PL1.Campo1 = "grpCodGRPS"
				PL1.Campo2 = "grpDenominacao"
				' Doubling single quotes keeps the company code a valid SQL literal, and the list
				' is limited to the logged-in company's GPRS rows.
				PL1.Sql = "GPRS WHERE grpCodEmpresa='" & Replace(CStr(CR77LibLogin.HSIS.CodEmpresa), "'", "''") & "'"
				PL1.SqlOrdCod = "ORDER BY grpCodGRPS ASC"
				PL1.SqlOrdAlfa = "ORDER BY grpDenominacao ASC"
			Case 1, 3 ''Estado
				PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLTable
				PL1.Titulo = "Estados"
				'Informando a PickList qual tabela será carregada
				PL1.Sql = "ESTADO"
			Case 2 'Cód Recolhimento
				PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLTable
				PL1.Titulo = "Códigos de Recolhimento"
				'Informando a PickList qual tabela será carregada
				PL1.Sql = "TABCDREC"
			Case 4 'Tipo Logradouro
				PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLTable
				PL1.Titulo = "Tipos de Logradouros"
				'Informando a PickList qual tabela será carregada
				PL1.Sql = "TPLOGRAD"
			Case 5 'Programa, Plano ou Documento - SST
				PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLTable
				PL1.Titulo = "Programa, Plano ou Documento - SST"
				'Informando a PickList qual tabela será carregada
				PL1.Sql = "PRPLADOC"
		End Select
		
		PL1.Ativa()
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	''' <summary>
	''' The RetencaoGpsCompet option picks which retained values form opens modally: the competence
	''' form when set, the plain one otherwise.
	''' </summary>
	Private Sub cmdRetComp_Click() Handles cmdRetComp.Click
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		If L_LIB.F_Opcoes.RetencaoGpsCompet Then
			f77GRPSCompetValoresRetidos.Show(1, Nothing)
		Else
			f77GRPSValoresRetidos.Show(1, Nothing)
		End If
		
		VB6Methods.DoEvents6()
		Me.Refresh()
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		' Any runtime error jumps to Form_Load_Error. That handler reports it through
		' CR_TrataErros with tabela and restores the cursor.
		On Error GoTo Form_Load_Error
		
		
		Dim SQL As String = ""
		
		'icone do formulario
		Me.Icon = CR77LibView.FMDI.Icon
		'reposiciona form
		Me.Left = 45
		Me.Top = 45
		'PRIVILEGIO
		lsUsrPrivInd = L_LIB.P_Priv.CadGRPS
		'somente quem tem acesso ao mapa pode ver o botão mapa
		Call CR77Lib.oFAD.CR_fGetOpcaoModulo(1, 1, SQL)
		Select Case VB.Trim(SQL)
			Case "1"
				'nível 1 - acessa o mapa
				cmdMapaGps.Visible = True
	
			Case Else
				cmdMapaGps.Visible = False
	
		End Select
		
		Report1 = New CRRelMgr80.CRGerenciadorRelatorios
		'Configura dimensões da janela Rpreview
		Call CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)
		
		CRTBAR1.CR_ModeloNovo = True
		CRTBAR1.CR_SetBarra("102221")
		
		Me.oGRPS.BD = CR77LibLogin.HSIS.BDConexao
		Me.oGRPS.TipoBanco = CR77LibLogin.HSIS.BDClasse
		
		lbCodRec.Caption = ""
		
		' Starts with no edit in progress. lfLoading is set so that handlers fired while the
		' controls are filled skip edit tracking.
		lfModoEdicao = 0
		lfLoading = True
		
		CR77Lib.oModObj.CR_sCarregaFiliais(cbFilial, 2)
		
		Dim r As Short
		' Each mask lookup returns a value above 0 on failure. The form then shows a message,
		' reduces the toolbar to layout "0" and stops loading at that point.
		r = CR77Lib.oModObj.CR_fGetMascEdicao(4, "global", CGCMask, CGCFormat)
		If r > 0 Then
			CR77Lib.oErr.CR_Msg(30, 64, "Crítica")
			CRTBAR1.CR_SetBarra("0")
			Exit Sub
		End If
		txeCGCTom.Format = CGCFormat
		txeESCGCTom.Format = CGCFormat
		txeESProprCPF.Format = CGCFormat
		txeESContrCPF.Format = CGCFormat
		
		r = CR77Lib.oModObj.CR_fGetMascEdicao(5, "global", CEIMask, CEIFormat)
		If r > 0 Then
			CR77Lib.oErr.CR_Msg(31, 64, "Crítica")
			CRTBAR1.CR_SetBarra("0")
			Exit Sub
		End If
		txeCei.Format = CEIFormat
		txeCEITom.Format = CEIFormat
		txeESCei.Format = CEIFormat
		
		r = CR77Lib.oModObj.CR_fGetMascEdicao(12, "global", CodMnIBGEmask, CodMnIBGEformat)
		If r > 0 Then
			CR77Lib.oErr.CR_Msg(34, 64, "Crítica")
			CRTBAR1.CR_SetBarra("0")
			Exit Sub
		End If
		txeCodMunIBGE.Format = CodMnIBGEformat
		
		r = CR77Lib.oModObj.CR_fGetMascEdicao(6, "global", CPFMask, CPFFormat)
		If r > 0 Then
			CR77Lib.oErr.CR_Msg(32, 64, "Crítica")
			CRTBAR1.CR_SetBarra("0")
			Exit Sub
		End If
		txeESCPFTom.Format = CPFFormat
		txeESContrCPF.Format = CPFFormat
		txeESProprCPF.Format = CPFFormat
		
		r = CR77Lib.oModObj.CR_fGetMascEdicao(20, "global", CAEPFMask, CAEPFFormat)
		If r > 0 Then
			VB6Methods.MsgBox6("Falta máscara para o código CAEPF (Cadastro de Atividades Econômicas de PF!)", MsgBoxStyle.Information, "Crítica")
			CRTBAR1.CR_SetBarra("0")
			Exit Sub
		End If
		txeESCAEPF.Format = CAEPFFormat
		
		'Limpa a lista (por garantia):
		cbESTipoRecolhimento.Clear()
		
		' Each item's ItemData repeats the numeric prefix of its text, and
		' cbESTipoRecolhimento_Click selects its layout by this value. An item added here needs a
		' matching Case there to change the layout.
		cbESTipoRecolhimento.AddItem("01-Inscrição do Contribuinte (eSocial 01)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 1
		cbESTipoRecolhimento.AddItem("02-Obra Própria - Pessoa Jurídica (eSocial 01)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 2
		cbESTipoRecolhimento.AddItem("03-Obra de Construção Civil PJ (Empreitada Parcial ou Subempreitada) (CNO da Obra) (eSocial 02)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 3
		cbESTipoRecolhimento.AddItem("04-Tom.Serviço PJ - Cessão de Mão de Obra, exceto Contr. de Coop. (CNPJ Contratante) (eSocial 04)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 4
		cbESTipoRecolhimento.AddItem("05-Tom.Serviço PJ - Serv.Prest. por Cooperados através de Coop. (CNPJ Contratante) (eSocial 05)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 5
		cbESTipoRecolhimento.AddItem("06-Tom.Serviço - Ent.Benef. Serv.Prest. por coop. através de coop. (CNPJ Contratante) (eSocial 06)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 6
		cbESTipoRecolhimento.AddItem("07-Prest. Serv. a PF por Cooperados através Coop. de Trabalho (CPF Contratante) (eSocial 07)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 7
		cbESTipoRecolhimento.AddItem("08-Operador Portuário (CNPJ Operador Portuário) (eSocial 08)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 8
		cbESTipoRecolhimento.AddItem("09-Contratante de Avulsos não Portuários através do Sindicato (CNPJ ou CPF Contratante) (eSocial 09)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 9
		cbESTipoRecolhimento.AddItem("10-Embarcação Inscrita no Registro Especial Brasileiro (REB) (eSocial 10)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 10
		cbESTipoRecolhimento.AddItem("11-Prest. Serv. a PF por Cessão de MO, exceto contr.de coop. (CPF Contratante) (eSocial 03)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 11
		cbESTipoRecolhimento.AddItem("21-Escritório, Consultório, etc. - Pessoa Física (CAEPF do Estabelecimento de PF) (eSocial 21)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 21
		cbESTipoRecolhimento.AddItem("22-Obra Própria - Pessoa Física (CAEPF do Estabelecimento de PF) (eSocial 21)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 22
		cbESTipoRecolhimento.AddItem("23-Estabelecimento Rural - Pessoa Física (CAEPF do Estabelecimento Rural) (eSocial 21)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 23
		cbESTipoRecolhimento.AddItem("24-Residência/Outros do Empregador Doméstico (CAEPF) (eSocial 24)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 24
		cbESTipoRecolhimento.AddItem("90-Ativ. Desenvolvidas no Exterior p/Trab.vinc. ao RGPS (expatriados). (eSocial 90)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 90
		cbESTipoRecolhimento.AddItem("91-Ativ. Desenvolvidas por Trab.Estrangeiro vinc. ao RPSE. (eSocial 91)", -1)
		cbESTipoRecolhimento.ItemData(cbESTipoRecolhimento.NewIndex) = 91
		
		' From here on, control events go through the edit tracking in the change handlers.
		lfLoading = False
		
		'monta dataset
		With oGRPS
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.TpAcesso = 0
			' MontaSet loads the company's GRPS set with TpAcesso 0. A Retorno of 0 stores the
			' current code in iCodGrps and calls sMostraTela(3); any other result calls
			' sMostraTela(2).
			.MontaSet()
			
			If .Retorno = 0 Then
				iCodGrps = .CodGRPS
				Call sMostraTela(3)
			Else
				Call sMostraTela(2)
			End If
		End With
		
		Exit Sub
		
Form_Load_Error: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, tabela)
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	''' <summary>
	''' While lfModoEdicao is not 0, the user is asked with message 1. On a reply of 6 the toolbar
	''' Cancel button is clicked and Cancel = 1 keeps the form open. Any other reply lets the unload
	''' go ahead.
	''' </summary>
	Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles Me.QueryUnload
		If lfModoEdicao <> 0 Then
			If CR77Lib.oErr.CR_Msg(1, 36, "Aviso") = 6 Then
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbCancelar)
				Cancel = 1
			End If
		End If
	End Sub
	
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		
		' Errors here are ignored, and the handler only switches the cursor to hourglass and back.
		On Error Resume Next
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	
	''' <summary>
	''' Switches the taker identification between the CNPJ field and the CPF field labelled by
	''' lbESCEI. While lfLoading is set nothing changes, so a selection made during loading leaves
	''' the fields' visibility as it was.
	''' </summary>
	Private Sub opESTpEmpTom_Click(ByRef Index As Short)
		
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
				CRTBAR1.CR_SetBarra("2221120")
				lfModoEdicao = 2
			End If
			If opESTpEmpTom(0).Value = True Then 
				lbESCGC.Visible = True
				txeESCGCTom.Visible = True
				lbESCEI.Visible = False
				txeESCPFTom.Visible = False
				
			Else
				lbESCGC.Visible = False
				txeESCGCTom.Visible = False
				lbESCEI.Visible = True
				txeESCPFTom.Visible = True
			End If
		End If
	End Sub
	
	
	Private Sub opIdSubstContrPatrObra_Click(ByRef Index As Short)
		
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
				CRTBAR1.CR_SetBarra("2221120")
				lfModoEdicao = 2
			End If
		End If
	End Sub
	
	
	''' <summary>
	''' A double click clears the option just chosen, so the yes/no question can be left unanswered.
	''' It still marks the record as edited.
	''' </summary>
	Private Sub opIdSubstContrPatrObra_DblClick(ByRef Index As Short)
		
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
				CRTBAR1.CR_SetBarra("2221120")
				lfModoEdicao = 2
			End If
			
			'Essa rotina tenta zerar o value do opção do Sim ou Não quando o cliente está deixando
			'o mesmo em branco.
			opIdSubstContrPatrObra(Index).Value = False
		End If
	End Sub
	
	''' <summary>
	''' After the usual edit tracking, shows either the contractor CNPJ field (option 0) or the CPF
	''' field, and only when not loading.
	''' </summary>
	Private Sub opTipoInscrContratante_Click(ByRef Index As Short)
		
		If lfLoading = 0 Then
			If lfModoEdicao <> 1 Then
				CRTBAR1.CR_SetBarra("2221120")
				lfModoEdicao = 2
			End If
			If opTipoInscrContratante(0).Value = True Then 
				txeESContrCNPJ.Visible = True
				txeESContrCPF.Visible = False
			Else
				txeESContrCNPJ.Visible = False
				txeESContrCPF.Visible = True
			End If
		End If
	End Sub
End Class
