' Lets the user choose a branch, a person type and a register (employees, candidates, employees
' pending approval or rejected employees), loads a block of registration numbers into a tree and
' opens the deletion form for the person picked. Option, combo and tab events set shared E_col*
' globals and the local search-mode fields. fSetMatriculas then fixes the starting number, and
' o_CarregaMatriculas pages through oMte to fill the tree. A node click or cmdProcura reads the
' number, name and person code back from the node, calls sMostraTela(0) to publish them and then
' shows EXC_Exclusao modally. The flag lfLoading keeps Form_Load from triggering these reloads.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.MSComctlLib

Partial Friend Class EXC_PessAcesso
	Inherits VB6Form
	'
	Dim lfLoading As Short
	'
	'--- Objetos da classe de matrícula de uma sessão e da classe de códigos:
	Dim oMte As New oMatrExterna
	''' <summary>
	''' cbTpPess_Click looks up the chosen person type here and copies its attributes into the
	''' E_col* globals.
	''' </summary>
	Dim oTpPess As New oTipoPessoa
	''' <summary>
	''' Set to -1 when sMostraTela clears the screen and to 0 when it shows a person.
	''' </summary>
	Dim lfTbVz As Short
	Dim iOperIncl As Short
	''' <summary>
	''' Numeric search mode from optBusca: 0 restarts at the number from CR_fGetMatrInicial, 1
	''' continues after llMatrF, 2 starts at the number typed in txMatrInicial.
	''' </summary>
	Dim liModoBusca As Short
	''' <summary>
	''' Highest number loaded in the last block; in mode 1 the next block starts at llMatrF + 1, so
	''' a block ending at 250 is followed by one starting at 251.
	''' </summary>
	Dim llMatrF As Integer
	''' <summary>
	''' 0 searches by number and 1 by name; SSTab1_Click sets it.
	''' </summary>
	Dim iTipoBusca As Short
	''' <summary>
	''' Name-matching mode from optArgNome, passed to MontaSetAlfa.
	''' </summary>
	Dim iModoNome As Short
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		ObjectIsInitializing = True
		InitializeComponent()
		optPessExc = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {optPessExc_003, optPessExc_002, optPessExc_001, optPessExc_000})
		optBusca = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {optBusca_002, optBusca_000, optBusca_001})
		optArgNome = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {optArgNome_001, optArgNome_000})
		opOrdem = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opOrdem_001, opOrdem_000})
		ObjectIsInitializing = False
	End Sub
	
	'----------------------------------------------------
	'---------------------------------------------------------------------------------------
	' Proc : o_CarregaMatriculas
	' Data : 17/05/2001
	' Desc : Carrega a lista de matrículas
	'---------------------------------------------------------------------------------------
	'
	Private Sub o_CarregaMatriculas()
		' Builds the tree with one root keyed "R" labelled with the person type and one child per
		' record keyed "P" plus the number, whose Tag holds CodPessoa; cmdProcura and
		' LWMatr_NodeClick read these keys and tags back.
		Dim nodX As VB6Node
		Dim iNivel As Short
		Dim sKey As String
		Dim liErrNum As Short
		Dim lsNome As String
		'
		sKey = ""
		lsNome = ""
		' On error 5 the handler shows the message and resumes at the next line; any other error
		' leaves the tree partly filled.
		On Error GoTo LOAD_MATR_ERR
		'
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		'
		LWMatr.Nodes.Clear()
		LWMatr.Style = TreeStyleConstants.tvwTreelinesPlusMinusPictureText
		LWMatr.Indentation = 2
		LWMatr.LabelEdit = LabelEditConstants.tvwManual
		LWMatr.ImageList = ImageList2
		LWMatr.Refresh()
		'
		lblArgIni.Caption = ""
		'
		With oMte
			' Filters for the set come from the shared globals and the branch combo.
			.CodEmpresa = I_sCodEmp
			.NroFilial = CShort(Val(cbFilial.Text))
			.CodAgrupMatr = E_colCodAgrupMatr
			.Candidato = E_colCandidato
			' Order 1 when the first order option is set, otherwise order 2.
			If opOrdem(0).Value Then
				.OrdemSet = 1
			Else
				.OrdemSet = 2
			End If
			' A numeric search starts at txMatrInicial using liModoBusca; a name search uses
			' txArgumento and iModoNome instead.
			If iTipoBusca = 0 Then
				.NroMatrExterno = txMatrInicial.Text
				.MontaSetNum(CShort(txQuantos.Text), liModoBusca)
			Else
				.MontaSetAlfa(CShort(txQuantos.Text), txArgumento.Text, iModoNome)
			End If
			' Retorno set means nothing matched, so the tree stays empty and the range labels keep
			' their old text.
			If .Retorno Then
				MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			' Holds the first 10 characters of the first name; after the loop the last name is
			' appended, so the label shows the block's name range.
			lblArgIni.Caption = Strings.Left(.NomeExtenso, 10) & " --> "
		End With
		'
		iNivel = 2
		nodX = LWMatr.Nodes.Add(Nothing, iNivel, "R", cbTpPess.Text, 0, 0)
		nodX.Expanded = True
		nodX.Image = 1
		'
		lsNome = ""
		llMatrF = 0
		liErrNum = 0
		Do
			' This key format is what cmdProcura looks up.
			sKey = "P" & oMte.NroMatrExterno
			nodX = LWMatr.Nodes.Add("R", TreeRelationshipConstants.tvwChild, sKey, CStr(oMte.NroMatrExterno) & " - " & oMte.NomeExtenso, 0, 0)
			nodX.Tag = CStr(oMte.CodPessoa)
			nodX.Image = 2
			nodX.Expanded = True
			lsNome = Strings.Left(oMte.NomeExtenso, 10)
			If oMte.NroMatrExterno > llMatrF Then llMatrF = oMte.NroMatrExterno
			'
			oMte.LeProximo()
			If oMte.Retorno Then Exit Do
			' liErrNum is reused as a record counter; with txQuantos = 3 the counter reaches 3
			' after the third LeProximo, so exactly three children are added.
			liErrNum = liErrNum + 1
			If liErrNum >= CShort(txQuantos.Text) Then Exit Do
		Loop
		With lblArgIni
			.Caption = .Caption & lsNome
		End With
		' Shows the loaded range padded to ten digits, from the start number to the highest number
		' found.
		lblFxMatr.Caption = Format6(txMatrInicial.Text, "000000000#") & " --> " & Format6(llMatrF, "000000000#")
		'
		If LWMatr.Nodes.Count > 1 Then
			LWMatr.SelectedItem = LWMatr.Nodes.Item(1)
		End If
		'
		If Not lfLoading Then LWMatr.SetFocus()
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		'
LOAD_MATR_ERR:
		liErrNum = Err.Number
		MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Monta Lista Matrículas")
		If liErrNum = 5 Then
			Resume Next
		End If
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		'
	End Sub
	'
	Public Sub sMostraTela(ByVal pModo As Short)
		' Mode 2 clears the person fields; any other mode copies the branch, number and name into
		' the globals and, for employees only, shows the looked-up situation in status panel 1.
		Dim sSit As String
		'
		sSit = ""
		'
		On Error GoTo Mostra_Erro
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		Select Case pModo
			Case 2
				stBar.Panels.Item(1).Text = ""
				stBar.Panels.Item(2).Text = ""
				'
				cmdProcura.Enabled = True
				txMatric.Text = ""
				txNome.Enabled = False
				txNome.Text = ""
				lfTbVz = -1
			Case Else
				txNome.Enabled = False
				'
				E_colNroFilial = CShort(Val(cbFilial.Text))
				E_colNroMatric = txMatric.Text
				E_colNomePessoa = txNome.Text
				'
				If E_colCandidato = 0 Then
					sSit = CR_fGetSitFuncPessoa(E_colCodPessoa)
					If sSit <> "" Then
						stBar.Panels.Item(1).Text = "Situação: " & CR_fGetDescrCarac("SITUACAO", sSit)
					Else
						stBar.Panels.Item(1).Text = "Situação: ??"
					End If
				End If
				stBar.Panels.Item(2).Text = "Consulta"
				lfTbVz = 0
				'
				cmdProcura.Enabled = True
		End Select
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		'
Mostra_Erro:
		MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Exibição da Tela")
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		'
	End Sub
	
	''' <summary>
	''' Changing branch recomputes the start number and reloads, except while the form is loading.
	''' </summary>
	Private Sub cbFilial_Click() Handles cbFilial.Click
		If Not lfLoading Then
			'
			E_colNroFilial = CShort(Val(cbFilial.Text))
			'
			cmdReset_Click()
			cmdBusca_Click()
			'
		End If
	End Sub
	
	''' <summary>
	''' Clears the tree and selection while the filter is being changed, so no stale person stays
	''' selected.
	''' </summary>
	Private Sub cbFilial_GotFocus() Handles cbFilial.GotFocus
		With LWMatr
			.Nodes.Clear()
		End With
		txMatric.Text = ""
		txNome.Text = ""
	End Sub
	
	Private Sub cbTpPess_Click() Handles cbTpPess.Click
		Dim iPosHif As Short
		Dim sTip As String
		'
		iPosHif = InStr(cbTpPess.Text, "-")
		sTip = Strings.Left(cbTpPess.Text, iPosHif - 1)
		On Error GoTo Files_Erro
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		'
		oTpPess.SetTotal = False
		oTpPess.CodTipoPessoa = sTip
		oTpPess.MontaSet()
		' Retorno set means no such type; the globals keep their previous values.
		If oTpPess.Retorno Then
			MsgBox6("Registro Inexistente", MsgBoxStyle.Critical, "Tipo de Pessoa")
			MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		'
		E_colCodAgrupMatr = oTpPess.CodAgrupMatr
		E_colTipoPessoa = oTpPess.CodTipoPessoa
		E_colPesFisJur = oTpPess.TipoFisJur
		E_colPesFisCadastro = oTpPess.PesFisCadastro
		' When TipoFisJur is 2, PesFisCadastro is forced to 2 whatever the lookup returned.
		If E_colPesFisJur = 2 Then E_colPesFisCadastro = 2
		'
		E_colTpPesExt = cbTpPess.Text
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		' During load only the globals are set; no search runs.
		If lfLoading Then Exit Sub
		'
		cmdReset_Click()
		cmdBusca_Click()
		'
		Exit Sub
		'
Files_Erro:
		MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Busca")
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		'
	End Sub
	
	Private Sub cbTpPess_GotFocus() Handles cbTpPess.GotFocus
		With LWMatr
			.Nodes.Clear()
		End With
		txMatric.Text = ""
		txNome.Text = ""
	End Sub
	
	''' <summary>
	''' fSetMatriculas already turns a non-numeric block size into 100, so here in practice only the
	''' 30000 cap applies.
	''' </summary>
	Private Sub cmdBusca_Click() Handles cmdBusca.Click
		If fSetMatriculas(liModoBusca) Then
			If Not IsNumeric6(txQuantos.Text) Then
				txQuantos.Text = CStr(30000)
			Else
				If Val(txQuantos.Text) > 30000 Then txQuantos.Text = CStr(30000)
			End If
			o_CarregaMatriculas()
		End If
	End Sub
	
	''' <summary>
	''' A name search skips fSetMatriculas; it needs a non-blank argument and caps the block size at
	''' 30000.
	''' </summary>
	Private Sub cmdBuscaNome_Click() Handles cmdBuscaNome.Click
		If Trim(txArgumento.Text) = "" Then
			MsgBox6("Falta o argumento", MsgBoxStyle.Information, "Crítica")
			txArgumento.SetFocus()
			Exit Sub
		Else
			If Not IsNumeric6(txQuantos.Text) Then
				txQuantos.Text = CStr(30000)
			Else
				If Val(txQuantos.Text) > 30000 Then txQuantos.Text = CStr(30000)
			End If
			'
			o_CarregaMatriculas()
		End If
	End Sub
	
	Private Sub cmdProcura_Click() Handles cmdProcura.Click
		'--- Localiza Matrícula na Arvore
		Dim iNod As Integer
		Dim sTempMatr As String
		Dim i As Short
		'
		sTempMatr = ""
		On Error GoTo Procura_Erro_Query
		'
		If Not IsNumeric6(Trim(txMatric.Text)) Then
			MsgBox6("Matrícula inválida!", MsgBoxStyle.Critical, "Crítica")
			txMatric.SetFocus()
			Exit Sub
		Else
			If Val(txMatric.Text) = 0 Then
				MsgBox6("Matrícula inválida!", MsgBoxStyle.Critical, "Crítica")
				txMatric.SetFocus()
				Exit Sub
			End If
		End If
		'
		sTempMatr = "P" & Trim(txMatric.Text)
		' An absent key makes Nodes.Item raise error 35601, which the handler treats as "not in
		' this block".
		iNod = LWMatr.Nodes.Item(sTempMatr).Index
		LWMatr.SelectedItem = LWMatr.Nodes.Item(iNod)
		LWMatr.SetFocus()
		'
		E_colCodPessoa = LWMatr.Nodes.Item(iNod).Tag
		' For "123 - Ana" the hyphen is at 5, so Left(…, 3) gives "123" and Mid(…, 6) gives " Ana"
		' with its leading space.
		i = InStr(LWMatr.Nodes.Item(iNod).Text, "-")
		txMatric.Text = Strings.Left(LWMatr.Nodes.Item(iNod).Text, i - 2)
		txNome.Text = Mid(LWMatr.Nodes.Item(iNod).Text, i + 1)
		'
		sMostraTela(0)
		'
		Exit Sub
		'
Procura_Erro_Query:
		If Err.Number = 35601 Then
			If MsgBox6("Matrícula não existe neste bloco. Quer buscar um novo bloco?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Identificação") = MsgBoxResult.Yes Then
				' Reloads in mode 2 from the typed number, then retries the lookup; if the number
				' is still absent, the prompt appears again. Errors other than 35601 end the sub
				' silently.
				optBusca(2).Value = True
				liModoBusca = 2
				txMatrInicial.Text = txMatric.Text
				cmdBusca_Click()
				cmdProcura_Click()
			Else
				txMatric.SetFocus()
			End If
		End If
	End Sub
	
	Private Sub cmdReset_Click() Handles cmdReset.Click
		Dim iMatr As Integer
		'
		iMatr = CR_fGetMatrInicial(I_sCodEmp, CShort(If(IMPORTACAO.P_InsNumMatr = 1, 0, Val(cbFilial.Text))), CShort(Val(cbFilial.Text)), E_colCodAgrupMatr, E_colCandidato, True)
		If iMatr > 0 Then
			txMatrInicial.Text = CStr(iMatr)
			optBusca(0).Value = True
		End If
	End Sub
	
	''' <summary>
	''' Returns False when no branch is chosen, the start-number lookup returns a negative value, or
	''' the start number is non-numeric or too large; otherwise it sets txMatrInicial for the chosen
	''' mode.
	''' </summary>
	Private Function fSetMatriculas(ByVal pModo As Short) As Boolean
		Dim iRet As Integer
		'
		fSetMatriculas = True
		' A non-numeric block size defaults to 100 here.
		If Not IsNumeric6(txQuantos.Text) Then
			txQuantos.Text = CStr(100)
		End If
		If cbFilial.Text = "" Then
			fSetMatriculas = False
			Exit Function
		End If
		'
		If txMatrInicial.Text = "" Then
			iRet = CR_fGetMatrInicial(I_sCodEmp, CShort(If(IMPORTACAO.P_InsNumMatr = 1, 0, Val(cbFilial.Text))), CShort(Val(cbFilial.Text)), E_colCodAgrupMatr, E_colCandidato, True)
			If iRet < 0 Then
				fSetMatriculas = False
				Exit Function
			End If
			txMatrInicial.Text = CStr(iRet)
		End If
		If Not IsNumeric6(txMatrInicial.Text) Then
			MsgBox6("Deve ser um valor numérico!", MsgBoxStyle.Critical, "Crítica")
			fSetMatriculas = False
		ElseIf Val(txMatrInicial.Text) > 2147483640 Then
			MsgBox6("Número de Matrícula deve estar no intervalo de 1 a 2.147.483.640!", MsgBoxStyle.Critical, "Crítica")
			fSetMatriculas = False
		Else
			' Mode 0 fetches the start again even if one was typed, mode 1 continues after the
			' last block, and mode 2 keeps the typed number.
			If pModo = 0 Then
				iRet = CR_fGetMatrInicial(I_sCodEmp, CShort(If(IMPORTACAO.P_InsNumMatr = 1, 0, Val(cbFilial.Text))), CShort(Val(cbFilial.Text)), E_colCodAgrupMatr, E_colCandidato, True)
				If iRet < 0 Then
					fSetMatriculas = False
					Exit Function
				Else
					txMatrInicial.Text = CStr(iRet)
				End If
			ElseIf pModo = 1 Then
				txMatrInicial.Text = CStr(llMatrF + 1)
			End If
		End If
	End Function
	
	''' <summary>
	''' Only the "SAI" key acts, by unloading the form; any other key just restores the pointer.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
		Dim sCASE As String
		'
		On Error GoTo CRTBAR1_tb1_clicado_Erro
		sCASE = Button.Key
		Select Case sCASE
			Case "SAI"
				Unload6(Me)
				Exit Sub
			Case Else
				'--- vazio
		End Select
CRTBAR1_tb1_clicado_Saida:
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		DoEvents6()
		Exit Sub
		'
CRTBAR1_tb1_clicado_Erro:
		Call CRLibDicion.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)
		
		Resume CRTBAR1_tb1_clicado_Saida
		'
	End Sub
	
	''' <summary>
	''' A block search runs each time the form is activated.
	''' </summary>
	Private Sub Form_Activate() Handles MyBase.Activate
		cmdBusca_Click()
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		Dim sReg As String
		'
		On Error GoTo LOAD_ERR
		'
		sReg = "     "
		'
		Left = 45
		Top = 45
		'
		CRTBAR1.CR_MostraTitulo(CRLibDicion.gfMostraTitulo)
		CRTBAR1.CR_SetBarra("0")
		'
		oMte.BD = CRLibCnx.I_Db
		oTpPess.BD = CRLibCnx.I_Db
		
		' While lfLoading is set, option and combo events only set state and do not search.
		lfLoading = True
		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		optPessExc(0).Value = True
		optBusca(0).Value = True
		optArgNome(0).Value = True
		iTipoBusca = 0
		lblArgIni.Caption = ""
		
		' Sets E_colCandidato to 0 and the employee title; no search runs because lfLoading is
		' set.
		Call optPessExc_Click(0)
		'
		With CRLibDicion.oRegistry
			.CR_HKEY = CRRegMgr80.crEnumTipoHKEY.CR_HKEY_LOCAL_MACHINE
			.CR_PermanentKey = "SOFTWARE"
			.CR_SubKey = "Mitadex\" & CRLibCnx.I_sVersao
			' The block size is read from the registry value Opcoes\TamBlocoBusca under
			' HKEY_LOCAL_MACHINE; a non-numeric value falls back to 100.
			sReg = .CR_LeValor("Opcoes", "TamBlocoBusca")
		End With
		If Not IsNumeric6(sReg) Then
			sReg = "100"
		End If
		txQuantos.Text = CStr(Val(sReg))
		If Not IsNumeric6(txQuantos.Text) Then
			txQuantos.Text = CStr(100)
		End If
		'
		Call CR_sCarregaFiliais(cbFilial, 0)
		Call CR_sCarregaTpPess(cbTpPess, 2)
		'
		DoEvents6()
		' Mode 2 starts the form with the person fields cleared.
		Call sMostraTela(2)
		lfLoading = False
		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Call CRLibDicion.oAudit.CR_Registra("Cadastro de Colaboradores e Candidatos - Exclusor")
		Show()
		Exit Sub
		
' Any load error shows its message and unloads the form.
LOAD_ERR:
		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical, "Busca")
		Unload6(Me)
		'
	End Sub
	
	''' <summary>
	''' Unloading also closes the deletion form and releases the shared connection I_Db; errors are
	''' ignored.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		'
		On Error Resume Next
		'
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		'
		Unload6(EXC_Exclusao)
		'
		CRLibCnx.I_Db = Nothing
		MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub LWMatr_NodeClick(ByVal Node As VB6Node) Handles LWMatr.NodeClick
		'
		Dim i As Short
		'
		On Error Resume Next
		' The root has no parent, so clicking it does nothing.
		If Node.Parent Is Nothing Then Exit Sub
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		'
		E_colCodPessoa = Node.Tag
		i = InStr(Node.Text, "-")
		txMatric.Text = Strings.Left(Node.Text, i - 2)
		txNome.Text = Mid(Node.Text, i + 1)
		E_colNroMatric = txMatric.Text
		'
		sMostraTela(0)
		'
		EXC_Exclusao.Show(1)
		If Not IsNumeric6(txQuantos.Text) Then
			txQuantos.Text = CStr(30000)
		Else
			If Val(txQuantos.Text) > 30000 Then txQuantos.Text = CStr(30000)
		End If
		If E_fHouveExclusao Then
			o_CarregaMatriculas()
		End If
		MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	''' <summary>
	''' Changing the sort order reloads the block with the current search mode.
	''' </summary>
	Private Sub opOrdem_Click(ByRef Index As Short)
		If fSetMatriculas(liModoBusca) Then
			If Not IsNumeric6(txQuantos.Text) Then
				txQuantos.Text = CStr(30000)
			Else
				If Val(txQuantos.Text) > 30000 Then txQuantos.Text = CStr(30000)
			End If
			o_CarregaMatriculas()
		End If
	End Sub
	
	Private Sub optArgNome_Click(ByRef Index As Short)
		If optArgNome(0).Value Then
			iModoNome = 0
		Else
			iModoNome = 1
		End If
	End Sub
	
	Private Sub optBusca_Click(ByRef Index As Short)
		If optBusca(0).Value Then
			liModoBusca = 0
		ElseIf optBusca(1).Value Then
			liModoBusca = 1
		Else
			liModoBusca = 2
		End If
	End Sub
	
	''' <summary>
	''' Maps the register option to E_colCandidato 0 to 3 and a title, clears the tree, and reloads
	''' unless the form is loading.
	''' </summary>
	Private Sub optPessExc_Click(ByRef Index As Short)
		If optPessExc(0).Value Then
			E_colCandidato = 0
			lblTitulo.Caption = "Cadastro de Colaboradores"
		Else
			If optPessExc(1).Value Then
				E_colCandidato = 1
				lblTitulo.Caption = "Cadastro de Candidatos"
			Else
				If optPessExc(2).Value Then
					E_colCandidato = 2
					lblTitulo.Caption = "Cadastro de Colaboradores em Aprovação"
				Else
					If optPessExc(3).Value Then
						E_colCandidato = 3
						lblTitulo.Caption = "Cadastro de Colaboradores Reprovados"
					End If
				End If
			End If
		End If
		With LWMatr
			.Nodes.Clear()
		End With
		txMatric.Text = ""
		txNome.Text = ""
		'
		If Not lfLoading Then
			If fSetMatriculas(liModoBusca) Then
				If Not IsNumeric6(txQuantos.Text) Then
					txQuantos.Text = CStr(30000)
				Else
					If Val(txQuantos.Text) > 30000 Then txQuantos.Text = CStr(30000)
				End If
				o_CarregaMatriculas()
			End If
		End If
	End Sub
	
	Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
		
		' Tab 1 selects a numeric search and tab 2 a name search; any other tab leaves iTipoBusca
		' unchanged.
		If SSTab1.Tab = 1 Then
			iTipoBusca = 0
		Else
			If SSTab1.Tab = 2 Then
				iTipoBusca = 1
			End If
		End If
	End Sub
	
	Private Sub txArgumento_KeyPress(ByRef KeyAscii As Short) Handles txArgumento.KeyPress
		'
		Select Case Chr6(KeyAscii)
			' These characters are refused with two beeps; setting KeyAscii to 0 drops the
			' keystroke, so they never reach the name argument.
			Case ",", ";", "*", "%", "\", "|", "#", "_", "&"
				Beep()
				Beep()
				KeyAscii = 0
		End Select
		'
	End Sub
	
	Private Sub txQuantos_Change() Handles txQuantos.Change
		'
		On Error Resume Next
		'
		If (txQuantos.Text <> "") Then
		End If
		'
	End Sub
End Class
