Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class IMP_ImportColetiva
	Inherits VBLibrary.VB6Form
	
	Private oEmp As oEmpresa
	Private oTab As oTabelas
	Private oCmp As oCampos
	Private oDcnImp As oDcnImport
	
	Private lfPare As Boolean
	Private liEEM As Short
	
	Private Sub cbEmpresa_Click() Handles cbEmpresa.Click
		On Error Resume Next
		If cbEmpresa.ListCount = 0 Then
			IMP_sCodEmp = ""
		Else
			IMP_sCodEmp = VB.Left(cbEmpresa.Text, 3)
		End If
		Exit Sub
	End Sub
	
	Private Sub cbFamilia_Click() Handles cbFamilia.Click
		List1.Clear()
		cmdLayOut.Enabled = False
		cmdMarca.Enabled = False
		cmdDesmarca.Enabled = False
		With oDcnImp
			.TotalSet = True
			.Exclui()
		End With
		With oTab
			.FamiliaDados = cbFamilia.ListIndex
			.BuscaTabImport(1)
			Do While .Retorno = 0
				oDcnImp.Familia = oTab.FamiliaDados
				oDcnImp.Tabela = oTab.TabNome

				oDcnImp.Ordem = oTab.ImportOrdem
				oDcnImp.GeraChave = oTab.GeraChave
				oDcnImp.NomeExterno = oTab.NomeExterno

				oDcnImp.BuscaChave()

				oDcnImp.Salva(1)
				.LeProximo()
			Loop
		End With

		With oDcnImp
			.TotalSet = True
			.MontaSet()
			Do While .Retorno = 0
				List1.AddItem(.Tabela)
				List1.ItemData(List1.NewIndex) = .GeraChave
				If cbFamilia.ListIndex = 2 Then
					Select Case .Tabela
						Case "PESSOA_CANDIDATO", "MULTI_CONTRATO", "PESSOA_JURIDICA"
							List1.Selected(List1.NewIndex) = False
						Case Else
							List1.Selected(List1.NewIndex) = True
					End Select
				Else
					List1.Selected(List1.NewIndex) = True
				End If
				.LeProximo()
			Loop 
		End With
		If List1.ListCount > 0 Then
			cmdLayOut.Enabled = True
			cmdMarca.Enabled = True
			cmdDesmarca.Enabled = True
		End If
	End Sub
	
	Private Sub cmdDesmarca_Click() Handles cmdDesmarca.Click
		Dim iA As Short
		
		If List1.ListCount = 0 Then Exit Sub
		
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		For iA = 0 To List1.ListCount - 1
			List1.Selected(iA) = False
		Next iA
		List1.Refresh()
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
	End Sub
	
	Private Sub cmdInterrompe_Click() Handles cmdInterrompe.Click
		cmdInterrompe.Enabled = True
		cmdLayOut.Enabled = True
		cmdDesmarca.Enabled = True
		cmdMarca.Enabled = True
		List1.Enabled = True
		cbFamilia.Enabled = True
		cbEmpresa.Enabled = True
		cmdProcura.Enabled = True
		chkAtu.Enabled = True
		cmdImporta.Enabled = True
		lfPare = True
		Exit Sub
	End Sub
	
	Private Sub cmdLayOut_Click() Handles cmdLayOut.Click
		On Error GoTo Cmd_LayOut_Erro
		Dim sWFormula, sTabelas As String
		Dim cont As Short
		Dim crRep As New CRRelMgr80.CRGerenciadorRelatorios
		
		sWFormula = ""
		sTabelas = " ["
		For cont = 0 To List1.ListCount - 1
			If List1.Selected(cont) Then
				sTabelas = sTabelas & "'" & List1.get_List(cont) & "',"
			End If
		Next cont
		sTabelas = VB.Left(sTabelas, VBLibrary.VB6Methods.Len6(sTabelas) - 1) & "]"
		
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		crRep.SubreportToChange = ""
		crRep.LogOnServer(HDIC.DSN, HDIC.UsrBD, HDIC.UsrPWD)
		sWFormula = ""
		sWFormula = "{DCN_TABELA.tabNome} IN " & sTabelas
		crRep.SelectionFormula = sWFormula
		crRep.SetFormula("NomEmpr= '" & "Dicionário de Dados" & "'", 0)
		crRep.SetFormula("TabOrdem= 0", 1)
		crRep.ReportFileName = I_sSisPath & "RELATS\rdlayt_o.rpt"
		If Not crRep.Action(1) Then
			cont = oErr.CR_ExibeErros(crRep.CodErro, crRep.MsgErro, vbOKOnly + vbCritical, "Impressão", 0)
		End If
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
Cmd_LayOut_Erro: 
		cont = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Impressão")
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		VBLibrary.VB6Methods.Unload6(Me)
		Exit Sub
	End Sub
	
	Private Sub cmdMarca_Click() Handles cmdMarca.Click
		Dim iA As Short
		
		If List1.ListCount = 0 Then Exit Sub
		
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		For iA = 0 To List1.ListCount - 1
			List1.Selected(iA) = True
		Next iA
		List1.Refresh()
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
	End Sub
	
	Private Sub cmdProcura_Click() Handles cmdProcura.Click
		DirList1.CR_Diretorio = I_sSisPath
		DirList1.Show()
		txDiretorio.Text = DirList1.CR_Diretorio & "\"
		Exit Sub
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo Erro_CTBar1_Clicado
		Select Case Button.Key
			Case "SAI"
				VBLibrary.VB6Methods.Unload6(Me)
				Exit Sub
		End Select
LeaveSub: 
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
Erro_CTBar1_Clicado: 
		Dim iErr As Short
		iErr = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Operação", 0)
		Resume LeaveSub
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		Top = 45
		Left = 45
		CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
		CRTBAR1.CR_SetBarra("00")
		
		oTab.BD = HDIC.Cnx
		oCmp.BD = HDIC.Cnx
		oEmp.BD = HDIC.Cnx
		oDcnImp.BD = HDIC.Cnx
		oEmp.TipoBanco = HDIC.BDTipo
		oDcnImp.TipoBanco = HDIC.BDTipo
		cbFamilia.AddItem("Tabelas")
		cbFamilia.AddItem("Tabela Salarial")
		cbFamilia.AddItem("Colaboradores")
		cbFamilia.AddItem("Dependentes")
		cbFamilia.AddItem("Campos de Usuário")
		cbFamilia.AddItem("Gratificações")
		cbFamilia.AddItem("Vale Transporte")
		cbFamilia.AddItem("Ficha Financeira")
		cbFamilia.AddItem("Históricos")
		cbFamilia.AddItem("Programação de Férias")
		cbFamilia.AddItem("Benefícios")
		cbFamilia.AddItem("Saúde Ocupacional")
		cbFamilia.AddItem("Curriculo")
		cbFamilia.AddItem("Treinamento")
		cbFamilia.AddItem("Beneficiários para DIRF")
		cbFamilia.ListIndex = -1
		With oEmp
			.TotalSet = True
			.MontaSet()
			If .Retorno Then
				VBLibrary.VB6Methods.MsgBox6("Não há empresas cadastradas", MsgBoxStyle.Critical)
				Exit Sub
			Else
				cbEmpresa.AddItem("Todas")
				Do While .Retorno = 0
					cbEmpresa.AddItem(.CodEmpresa & " - " & .RazaoSocial)
					.LeProximo()
				Loop 
			End If
		End With
		cbEmpresa.ListIndex = -1
		cmdLayOut.Enabled = False
		cmdMarca.Enabled = False
		cmdDesmarca.Enabled = False
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		On Error Resume Next
		Exit Sub
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		oEmp = New oEmpresa
		oTab = New oTabelas
		oCmp = New oCampos
		oDcnImp = New oDcnImport
		InitializeComponents()
		AddHandler cmdImporta.Click, AddressOf cmdImporta_Click
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		ObjectIsInitializing = True
		InitializeComponent()
		Label3 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label3_001, Label3_000})
		ObjectIsInitializing = False
	End Sub
End Class
