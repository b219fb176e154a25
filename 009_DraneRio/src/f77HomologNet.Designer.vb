Partial Friend Class f77HomologNet
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77HomologNet))
		Me.Frame9 = New VBLibrary.VB6Frame()
		Me.txeCompetInicial = New VBLibrary.VB6MaskEdBox()
		Me.Label8 = New VBLibrary.VB6Label()
		Me.Label7 = New VBLibrary.VB6Label()
		Me.Frame1 = New VBLibrary.VB6Frame()
		Me.cmdBuscaFolhas = New VBLibrary.VB6CommandButton()
		Me.txeCompet = New VBLibrary.VB6MaskEdBox()
		Me.Label4 = New VBLibrary.VB6Label()
		Me.Picture1 = New VBLibrary.VB6PictureBox()
		Me.Label32 = New VBLibrary.VB6Label()
		Me.Label31 = New VBLibrary.VB6Label()
		Me.cmdGeraGrrf = New VBLibrary.VB6CommandButton()
		Me.SSTab1 = New VBLibrary.VB6SSTab()
		Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
		Me.Frame8 = New VBLibrary.VB6Frame()
		Me.chkUlt24Meses = New VBLibrary.VB6CheckBox()
		Me.Label5 = New VBLibrary.VB6Label()
		Me.Frame6 = New VBLibrary.VB6Frame()
		Me.ChkReprocessado = New VBLibrary.VB6CheckBox()
		Me.chkColabMais1Ano = New VBLibrary.VB6CheckBox()
		Me.Frame7 = New VBLibrary.VB6Frame()
		Me.txIdProc = New VBLibrary.VB6TextBox()
		Me.cmdPLst_001 = New VBLibrary.VB6CommandButton()
		Me.Label10 = New VBLibrary.VB6Label()
		Me.Label6 = New VBLibrary.VB6Label()
		Me.Frame3 = New VBLibrary.VB6Frame()
		Me.txeDataInicio = New VBLibrary.VB6MaskEdBox()
		Me.txeDataFinal = New VBLibrary.VB6MaskEdBox()
		Me.Label1 = New VBLibrary.VB6Label()
		Me.Label3 = New VBLibrary.VB6Label()
		Me.txEmailResp = New VBLibrary.VB6TextBox()
		Me.Label28 = New VBLibrary.VB6Label()
		Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
		Me.Label2 = New VBLibrary.VB6Label()
		Me.grCot = New VBLibrary.VB6MSFlexGrid()
		Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
		Me.lstEmpresa = New VBLibrary.VB6CheckedListBox()
		Me.cmdSelEmpTodos = New VBLibrary.VB6CommandButton()
		Me.cmdDesmEmpTodos = New VBLibrary.VB6CommandButton()
		Me.SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
		Me.cmdDesmFilTodos = New VBLibrary.VB6CommandButton()
		Me.cmdSelFilTodos = New VBLibrary.VB6CommandButton()
		Me.lstFilial = New VBLibrary.VB6CheckedListBox()
		Me.SSTab1_TabPage4 = New System.Windows.Forms.TabPage()
		Me.cmdDesmArea = New VBLibrary.VB6CommandButton()
		Me.cmdSelTArea = New VBLibrary.VB6CommandButton()
		Me.lstArea = New VBLibrary.VB6CheckedListBox()
		Me.SSTab1_TabPage5 = New System.Windows.Forms.TabPage()
		Me.ChkHabilitado_000 = New VBLibrary.VB6CheckBox()
		Me.cmdDesmLotacTodos = New VBLibrary.VB6CommandButton()
		Me.cmdSelLotacTodos = New VBLibrary.VB6CommandButton()
		Me.lstLotac = New VBLibrary.VB6CheckedListBox()
		Me.SSTab1_TabPage6 = New System.Windows.Forms.TabPage()
		Me.cmdSelGPSTodos = New VBLibrary.VB6CommandButton()
		Me.cmdDesmGPSTodos = New VBLibrary.VB6CommandButton()
		Me.ChkHabilitado_002 = New VBLibrary.VB6CheckBox()
		Me.lstGPS = New VBLibrary.VB6CheckedListBox()
		Me.SSTab1_TabPage7 = New System.Windows.Forms.TabPage()
		Me.cmdSelSIndTodos = New VBLibrary.VB6CommandButton()
		Me.cmdDesmSindTodos = New VBLibrary.VB6CommandButton()
		Me.lstSind = New VBLibrary.VB6CheckedListBox()
		Me.SSTab1_TabPage8 = New System.Windows.Forms.TabPage()
		Me.cmdDesmTpPess = New VBLibrary.VB6CommandButton()
		Me.cmdSelTpPess = New VBLibrary.VB6CommandButton()
		Me.lstTpPess = New VBLibrary.VB6CheckedListBox()
		Me.SSTab1_TabPage9 = New System.Windows.Forms.TabPage()
		Me.lstCauResc = New VBLibrary.VB6CheckedListBox()
		Me.cmdSelCauRescTodos = New VBLibrary.VB6CommandButton()
		Me.cmdDesmCauRescTodos = New VBLibrary.VB6CommandButton()
		Me.SSTab1_TabPage10 = New System.Windows.Forms.TabPage()
		Me.cmdSelColTodos = New VBLibrary.VB6CommandButton()
		Me.cmdDesColTodos = New VBLibrary.VB6CommandButton()
		Me.lstColab = New VBLibrary.VB6CheckedListBox()
		Me.Label34 = New VBLibrary.VB6Label()
		Me.Label35 = New VBLibrary.VB6Label()
		Me.Label36 = New VBLibrary.VB6Label()
		Me.CMDialog1 = New VBLibrary.VB6CommonDialog()
		Me.PL1 = New CRPLst80.PL()
		Me.CRTBAR1 = New CRToolBar80.CRTBAR()
		Me.Frame9.SuspendLayout()
		Me.Frame1.SuspendLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me.SSTab1_TabPage0.SuspendLayout()
		Me.Frame8.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.SSTab1_TabPage1.SuspendLayout()
		CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1_TabPage2.SuspendLayout()
		Me.SSTab1_TabPage3.SuspendLayout()
		Me.SSTab1_TabPage4.SuspendLayout()
		Me.SSTab1_TabPage5.SuspendLayout()
		Me.SSTab1_TabPage6.SuspendLayout()
		Me.SSTab1_TabPage7.SuspendLayout()
		Me.SSTab1_TabPage8.SuspendLayout()
		Me.SSTab1_TabPage9.SuspendLayout()
		Me.SSTab1_TabPage10.SuspendLayout()
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Frame9
		'
		Me.Frame9.BackColor = System.Drawing.SystemColors.Control
		Me.Frame9.Controls.Add(Me.txeCompetInicial)
		Me.Frame9.Controls.Add(Me.Label8)
		Me.Frame9.Controls.Add(Me.Label7)
		Me.Frame9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame9.Location = New System.Drawing.Point(423, 88)
		Me.Frame9.Name = "Frame9"
		Me.Frame9.Size = New System.Drawing.Size(376, 55)
		Me.Frame9.TabIndex = 88
		Me.Frame9.TabStop = False
		Me.Frame9.Text = "Competência Inicial para Busa das Rubricas Salariais (Opcional)"
		'
		'txeCompetInicial
		'
		Me.txeCompetInicial.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeCompetInicial.AllowPromptAsInput = False
		Me.txeCompetInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCompetInicial.HidePromptOnLeave = True
		Me.txeCompetInicial.Location = New System.Drawing.Point(208, 16)
		Me.txeCompetInicial.Name = "txeCompetInicial"
		Me.txeCompetInicial.ResetOnPrompt = False
		Me.txeCompetInicial.ResetOnSpace = False
		Me.txeCompetInicial.Size = New System.Drawing.Size(62, 20)
		Me.txeCompetInicial.TabIndex = 91
		Me.txeCompetInicial.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(58, 19)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(147, 13)
		Me.Label8.TabIndex = 90
		Me.Label8.Text = "Competência Inicial de Busca"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.Color.Blue
		Me.Label7.Location = New System.Drawing.Point(12, 36)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(293, 13)
		Me.Label7.TabIndex = 89
		Me.Label7.Text = "(Caso não informado é adotado o tratamento padrão abaixo.)"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.cmdBuscaFolhas)
		Me.Frame1.Controls.Add(Me.txeCompet)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 92)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(253, 49)
		Me.Frame1.TabIndex = 70
		Me.Frame1.TabStop = False
		'
		'cmdBuscaFolhas
		'
		Me.cmdBuscaFolhas.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBuscaFolhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBuscaFolhas.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBuscaFolhas.Location = New System.Drawing.Point(152, 16)
		Me.cmdBuscaFolhas.Name = "cmdBuscaFolhas"
		Me.cmdBuscaFolhas.Size = New System.Drawing.Size(85, 22)
		Me.cmdBuscaFolhas.TabIndex = 71
		Me.cmdBuscaFolhas.Text = "&Busca Folhas"
		Me.cmdBuscaFolhas.UseVisualStyleBackColor = False
		'
		'txeCompet
		'
		Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeCompet.AllowPromptAsInput = False
		Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCompet.HidePromptOnLeave = True
		Me.txeCompet.Location = New System.Drawing.Point(78, 16)
		Me.txeCompet.Name = "txeCompet"
		Me.txeCompet.ResetOnPrompt = False
		Me.txeCompet.ResetOnSpace = False
		Me.txeCompet.Size = New System.Drawing.Size(62, 20)
		Me.txeCompet.TabIndex = 0
		Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(6, 19)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(69, 13)
		Me.Label4.TabIndex = 72
		Me.Label4.Text = "Competência"
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.Picture1.Controls.Add(Me.Label32)
		Me.Picture1.Controls.Add(Me.Label31)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(812, 49)
		Me.Picture1.TabIndex = 31
		'
		'Label32
		'
		Me.Label32.AutoSize = True
		Me.Label32.BackColor = System.Drawing.SystemColors.Control
		Me.Label32.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label32.Location = New System.Drawing.Point(12, 4)
		Me.Label32.Name = "Label32"
		Me.Label32.Size = New System.Drawing.Size(76, 13)
		Me.Label32.TabIndex = 33
		Me.Label32.Text = "HomologNet"
		'
		'Label31
		'
		Me.Label31.AutoSize = True
		Me.Label31.BackColor = System.Drawing.SystemColors.Control
		Me.Label31.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label31.Location = New System.Drawing.Point(24, 24)
		Me.Label31.Name = "Label31"
		Me.Label31.Size = New System.Drawing.Size(299, 13)
		Me.Label31.TabIndex = 32
		Me.Label31.Text = "Rotina de geraçãos dos arquivos para o sistema HomologNet."
		'
		'cmdGeraGrrf
		'
		Me.cmdGeraGrrf.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGeraGrrf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGeraGrrf.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGeraGrrf.Location = New System.Drawing.Point(667, 352)
		Me.cmdGeraGrrf.Name = "cmdGeraGrrf"
		Me.cmdGeraGrrf.Size = New System.Drawing.Size(134, 22)
		Me.cmdGeraGrrf.TabIndex = 30
		Me.cmdGeraGrrf.Text = "&Geração HomologNet"
		Me.cmdGeraGrrf.UseVisualStyleBackColor = False
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage3)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage4)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage5)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage6)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage7)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage8)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage9)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage10)
		Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab1.Location = New System.Drawing.Point(7, 148)
		Me.SSTab1.Multiline = True
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.ShowToolTips = True
		Me.SSTab1.Size = New System.Drawing.Size(795, 200)
		Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab1.Tab = 0
		Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab1.TabIndex = 1
		Me.SSTab1.TabMaxWidth = 0
		'
		'SSTab1_TabPage0
		'
		Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage0.Controls.Add(Me.Frame8)
		Me.SSTab1_TabPage0.Controls.Add(Me.txEmailResp)
		Me.SSTab1_TabPage0.Controls.Add(Me.Label28)
		Me.SSTab1_TabPage0.Controls.Add(Me.Frame7)
		Me.SSTab1_TabPage0.Controls.Add(Me.Frame3)
		Me.SSTab1_TabPage0.Controls.Add(Me.Frame6)
		Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
		Me.SSTab1_TabPage0.Size = New System.Drawing.Size(787, 172)
		Me.SSTab1_TabPage0.TabIndex = 0
		Me.SSTab1_TabPage0.Text = "Parâmetros"
		'
		'Frame8
		'
		Me.Frame8.BackColor = System.Drawing.SystemColors.Control
		Me.Frame8.Controls.Add(Me.chkUlt24Meses)
		Me.Frame8.Controls.Add(Me.Label5)
		Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame8.Location = New System.Drawing.Point(20, 96)
		Me.Frame8.Name = "Frame8"
		Me.Frame8.Size = New System.Drawing.Size(753, 69)
		Me.Frame8.TabIndex = 85
		Me.Frame8.TabStop = False
		'
		'chkUlt24Meses
		'
		Me.chkUlt24Meses.BackColor = System.Drawing.SystemColors.Control
		Me.chkUlt24Meses.Checked = True
		Me.chkUlt24Meses.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkUlt24Meses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkUlt24Meses.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkUlt24Meses.Location = New System.Drawing.Point(6, 16)
		Me.chkUlt24Meses.Name = "chkUlt24Meses"
		Me.chkUlt24Meses.Size = New System.Drawing.Size(742, 17)
		Me.chkUlt24Meses.TabIndex = 86
		Me.chkUlt24Meses.Text = "Informa somente últimos 24 meses de rubricas salariais em função de não existirem" & _
		" pendências de 13º Salário e Férias anteriores a este período."
		Me.ToolTip1.SetToolTip(Me.chkUlt24Meses, "Assinalando esta opção a rotina irá verificar se o colaborador que está sendo ger" & _
		"ado já foi ou não gerado em alguma outra geração, avisando ao usuário da ocorrên" & _
		"cia.")
		Me.chkUlt24Meses.UseVisualStyleBackColor = False
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.Color.Blue
		Me.Label5.Location = New System.Drawing.Point(24, 36)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(714, 30)
		Me.Label5.TabIndex = 87
		Me.Label5.Text = "(Havendo pendências de 13º Salário ou Férias em período anterior a 24 meses desma" & _
		"rque a opção acima, neste caso serão gerados até os últimos 85 meses.)"
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.ChkReprocessado)
		Me.Frame6.Controls.Add(Me.chkColabMais1Ano)
		Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(416, 12)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Size = New System.Drawing.Size(357, 84)
		Me.Frame6.TabIndex = 82
		Me.Frame6.TabStop = False
		'
		'ChkReprocessado
		'
		Me.ChkReprocessado.BackColor = System.Drawing.SystemColors.Control
		Me.ChkReprocessado.Checked = True
		Me.ChkReprocessado.CheckState = System.Windows.Forms.CheckState.Checked
		Me.ChkReprocessado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkReprocessado.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkReprocessado.Location = New System.Drawing.Point(8, 21)
		Me.ChkReprocessado.Name = "ChkReprocessado"
		Me.ChkReprocessado.Size = New System.Drawing.Size(341, 17)
		Me.ChkReprocessado.TabIndex = 84
		Me.ChkReprocessado.Text = "Verifica geração anterior do HomologNet para o colaborador"
		Me.ToolTip1.SetToolTip(Me.ChkReprocessado, "Assinalando esta opção a rotina irá verificar se o colaborador que está sendo ger" & _
		"ado já foi ou não gerado em alguma outra geração, avisando ao usuário da ocorrên" & _
		"cia.")
		Me.ChkReprocessado.UseVisualStyleBackColor = False
		'
		'chkColabMais1Ano
		'
		Me.chkColabMais1Ano.BackColor = System.Drawing.SystemColors.Control
		Me.chkColabMais1Ano.Checked = True
		Me.chkColabMais1Ano.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkColabMais1Ano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkColabMais1Ano.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkColabMais1Ano.Location = New System.Drawing.Point(8, 48)
		Me.chkColabMais1Ano.Name = "chkColabMais1Ano"
		Me.chkColabMais1Ano.Size = New System.Drawing.Size(339, 17)
		Me.chkColabMais1Ano.TabIndex = 83
		Me.chkColabMais1Ano.Text = "Somente colaboradores com mais de 1 ano de empresa"
		Me.ToolTip1.SetToolTip(Me.chkColabMais1Ano, "Assinalando esta opção a rotina irá verificar se o colaborador que está sendo ger" & _
		"ado já foi ou não gerado em alguma outra geração, avisando ao usuário da ocorrên" & _
		"cia.")
		Me.chkColabMais1Ano.UseVisualStyleBackColor = False
		'
		'Frame7
		'
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(Me.txIdProc)
		Me.Frame7.Controls.Add(Me.cmdPLst_001)
		Me.Frame7.Controls.Add(Me.Label10)
		Me.Frame7.Controls.Add(Me.Label6)
		Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(216, 12)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Size = New System.Drawing.Size(177, 84)
		Me.Frame7.TabIndex = 40
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Identificação Seleção"
		'
		'txIdProc
		'
		Me.txIdProc.Enabled = False
		Me.txIdProc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txIdProc.Location = New System.Drawing.Point(16, 36)
		Me.txIdProc.MaxLength = 10
		Me.txIdProc.Name = "txIdProc"
		Me.txIdProc.Size = New System.Drawing.Size(101, 20)
		Me.txIdProc.TabIndex = 42
		'
		'cmdPLst_001
		'
		Me.cmdPLst_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPLst_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPLst_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPLst_001.Location = New System.Drawing.Point(120, 35)
		Me.cmdPLst_001.Name = "cmdPLst_001"
		Me.cmdPLst_001.Picture = CType(resources.GetObject("cmdPLst_001.Picture"), System.Drawing.Image)
		Me.cmdPLst_001.Size = New System.Drawing.Size(24, 22)
		Me.cmdPLst_001.TabIndex = 41
		Me.cmdPLst_001.Text = "..."
		Me.cmdPLst_001.UseVisualStyleBackColor = False
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.Color.Blue
		Me.Label10.Location = New System.Drawing.Point(28, 64)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(98, 13)
		Me.Label10.TabIndex = 44
		Me.Label10.Text = "(Rescisão Coletiva)"
		'
		'Label6
		'
		Me.Label6.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Window
		Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label6.Location = New System.Drawing.Point(13, 20)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(64, 13)
		Me.Label6.TabIndex = 43
		Me.Label6.Text = "Código Lote"
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.txeDataInicio)
		Me.Frame3.Controls.Add(Me.txeDataFinal)
		Me.Frame3.Controls.Add(Me.Label1)
		Me.Frame3.Controls.Add(Me.Label3)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(20, 12)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Size = New System.Drawing.Size(173, 84)
		Me.Frame3.TabIndex = 35
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Intervalo de datas de Rescisão"
		'
		'txeDataInicio
		'
		Me.txeDataInicio.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataInicio.HidePromptOnLeave = True
		Me.txeDataInicio.Location = New System.Drawing.Point(52, 24)
		Me.txeDataInicio.Mask = "##/##/####"
		Me.txeDataInicio.Name = "txeDataInicio"
		Me.txeDataInicio.ResetOnPrompt = False
		Me.txeDataInicio.ResetOnSpace = False
		Me.txeDataInicio.Size = New System.Drawing.Size(77, 20)
		Me.txeDataInicio.TabIndex = 36
		Me.txeDataInicio.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeDataFinal
		'
		Me.txeDataFinal.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeDataFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataFinal.HidePromptOnLeave = True
		Me.txeDataFinal.Location = New System.Drawing.Point(52, 56)
		Me.txeDataFinal.Mask = "##/##/####"
		Me.txeDataFinal.Name = "txeDataFinal"
		Me.txeDataFinal.ResetOnPrompt = False
		Me.txeDataFinal.ResetOnSpace = False
		Me.txeDataFinal.Size = New System.Drawing.Size(77, 20)
		Me.txeDataFinal.TabIndex = 37
		Me.txeDataFinal.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label1
		'
		Me.Label1.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Window
		Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label1.Location = New System.Drawing.Point(24, 27)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(24, 13)
		Me.Label1.TabIndex = 39
		Me.Label1.Text = "De:"
		'
		'Label3
		'
		Me.Label3.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Window
		Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label3.Location = New System.Drawing.Point(24, 59)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(23, 13)
		Me.Label3.TabIndex = 38
		Me.Label3.Text = "Até"
		'
		'txEmailResp
		'
		Me.txEmailResp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txEmailResp.Location = New System.Drawing.Point(64, 108)
		Me.txEmailResp.MaxLength = 50
		Me.txEmailResp.Name = "txEmailResp"
		Me.txEmailResp.Size = New System.Drawing.Size(385, 20)
		Me.txEmailResp.TabIndex = 2
		'
		'Label28
		'
		Me.Label28.AutoSize = True
		Me.Label28.BackColor = System.Drawing.SystemColors.Control
		Me.Label28.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label28.Location = New System.Drawing.Point(20, 108)
		Me.Label28.Name = "Label28"
		Me.Label28.Size = New System.Drawing.Size(35, 13)
		Me.Label28.TabIndex = 23
		Me.Label28.Text = "E-mail"
		'
		'SSTab1_TabPage1
		'
		Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage1.Controls.Add(Me.Label2)
		Me.SSTab1_TabPage1.Controls.Add(Me.grCot)
		Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
		Me.SSTab1_TabPage1.Size = New System.Drawing.Size(787, 172)
		Me.SSTab1_TabPage1.TabIndex = 1
		Me.SSTab1_TabPage1.Text = "Lista de Folhas"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(9, 12)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(78, 13)
		Me.Label2.TabIndex = 45
		Me.Label2.Text = "Lista de Folhas"
		'
		'grCot
		'
		Me.grCot.AllowBigSelection = False
		Me.grCot.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
		Me.grCot.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
		Me.grCot.BackColorBkg = System.Drawing.Color.Empty
		Me.grCot.BackColorFixed = System.Drawing.Color.Empty
		Me.grCot.BackColorSel = System.Drawing.Color.Empty
		Me.grCot.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
		Me.grCot.Cols = 7
		Me.grCot.FixedCols = 0
		Me.grCot.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusHeavy
		Me.grCot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grCot.ForeColorFixed = System.Drawing.Color.Empty
		Me.grCot.ForeColorSel = System.Drawing.Color.Empty
		Me.grCot.FormatString = Nothing
		Me.grCot.GridColor = System.Drawing.Color.Empty
		Me.grCot.GridColorFixed = System.Drawing.Color.Empty
		Me.grCot.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
		Me.grCot.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
		Me.grCot.GridLineWidth = 0
		Me.grCot.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightWithFocus
		Me.grCot.Location = New System.Drawing.Point(12, 28)
		Me.grCot.Name = "grCot"
		Me.grCot.Redraw = False
		Me.grCot.Rows = 3
		Me.grCot.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollVertical
		Me.grCot.Size = New System.Drawing.Size(769, 137)
		Me.grCot.TabIndex = 46
		Me.grCot.WordWrap = True
		'
		'SSTab1_TabPage2
		'
		Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage2.Controls.Add(Me.lstEmpresa)
		Me.SSTab1_TabPage2.Controls.Add(Me.cmdSelEmpTodos)
		Me.SSTab1_TabPage2.Controls.Add(Me.cmdDesmEmpTodos)
		Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
		Me.SSTab1_TabPage2.Size = New System.Drawing.Size(787, 172)
		Me.SSTab1_TabPage2.TabIndex = 2
		Me.SSTab1_TabPage2.Text = "Empresas"
		'
		'lstEmpresa
		'
		Me.lstEmpresa.CheckOnClick = True
		Me.lstEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstEmpresa.ItemDataValues = "lstEmpresa\r0"
		Me.lstEmpresa.Location = New System.Drawing.Point(12, 12)
		Me.lstEmpresa.Name = "lstEmpresa"
		Me.lstEmpresa.Size = New System.Drawing.Size(533, 154)
		Me.lstEmpresa.TabIndex = 50
		'
		'cmdSelEmpTodos
		'
		Me.cmdSelEmpTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelEmpTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelEmpTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelEmpTodos.Location = New System.Drawing.Point(554, 120)
		Me.cmdSelEmpTodos.Name = "cmdSelEmpTodos"
		Me.cmdSelEmpTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelEmpTodos.TabIndex = 51
		Me.cmdSelEmpTodos.Text = "&Seleciona Todos"
		Me.cmdSelEmpTodos.UseVisualStyleBackColor = False
		'
		'cmdDesmEmpTodos
		'
		Me.cmdDesmEmpTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmEmpTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmEmpTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmEmpTodos.Location = New System.Drawing.Point(554, 146)
		Me.cmdDesmEmpTodos.Name = "cmdDesmEmpTodos"
		Me.cmdDesmEmpTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesmEmpTodos.TabIndex = 52
		Me.cmdDesmEmpTodos.Text = "&Desmarca Todos"
		Me.cmdDesmEmpTodos.UseVisualStyleBackColor = False
		'
		'SSTab1_TabPage3
		'
		Me.SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage3.Controls.Add(Me.cmdDesmFilTodos)
		Me.SSTab1_TabPage3.Controls.Add(Me.cmdSelFilTodos)
		Me.SSTab1_TabPage3.Controls.Add(Me.lstFilial)
		Me.SSTab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage3.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage3.Name = "SSTab1_TabPage3"
		Me.SSTab1_TabPage3.Size = New System.Drawing.Size(787, 172)
		Me.SSTab1_TabPage3.TabIndex = 3
		Me.SSTab1_TabPage3.Text = "Filiais"
		'
		'cmdDesmFilTodos
		'
		Me.cmdDesmFilTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmFilTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmFilTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmFilTodos.Location = New System.Drawing.Point(554, 146)
		Me.cmdDesmFilTodos.Name = "cmdDesmFilTodos"
		Me.cmdDesmFilTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesmFilTodos.TabIndex = 55
		Me.cmdDesmFilTodos.Text = "&Desmarca Todos"
		Me.cmdDesmFilTodos.UseVisualStyleBackColor = False
		'
		'cmdSelFilTodos
		'
		Me.cmdSelFilTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelFilTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelFilTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelFilTodos.Location = New System.Drawing.Point(554, 120)
		Me.cmdSelFilTodos.Name = "cmdSelFilTodos"
		Me.cmdSelFilTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelFilTodos.TabIndex = 54
		Me.cmdSelFilTodos.Text = "&Seleciona Todos"
		Me.cmdSelFilTodos.UseVisualStyleBackColor = False
		'
		'lstFilial
		'
		Me.lstFilial.CheckOnClick = True
		Me.lstFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstFilial.ItemDataValues = "lstFilial\r0"
		Me.lstFilial.Location = New System.Drawing.Point(12, 12)
		Me.lstFilial.Name = "lstFilial"
		Me.lstFilial.Size = New System.Drawing.Size(533, 154)
		Me.lstFilial.TabIndex = 53
		'
		'SSTab1_TabPage4
		'
		Me.SSTab1_TabPage4.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage4.Controls.Add(Me.cmdDesmArea)
		Me.SSTab1_TabPage4.Controls.Add(Me.cmdSelTArea)
		Me.SSTab1_TabPage4.Controls.Add(Me.lstArea)
		Me.SSTab1_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage4.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage4.Name = "SSTab1_TabPage4"
		Me.SSTab1_TabPage4.Size = New System.Drawing.Size(787, 172)
		Me.SSTab1_TabPage4.TabIndex = 4
		Me.SSTab1_TabPage4.Text = "Áreas da Empresa"
		'
		'cmdDesmArea
		'
		Me.cmdDesmArea.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmArea.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmArea.Location = New System.Drawing.Point(554, 146)
		Me.cmdDesmArea.Name = "cmdDesmArea"
		Me.cmdDesmArea.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesmArea.TabIndex = 49
		Me.cmdDesmArea.Text = "&Desmarca Todos"
		Me.cmdDesmArea.UseVisualStyleBackColor = False
		'
		'cmdSelTArea
		'
		Me.cmdSelTArea.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelTArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelTArea.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelTArea.Location = New System.Drawing.Point(554, 120)
		Me.cmdSelTArea.Name = "cmdSelTArea"
		Me.cmdSelTArea.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelTArea.TabIndex = 48
		Me.cmdSelTArea.Text = "&Seleciona Todos"
		Me.cmdSelTArea.UseVisualStyleBackColor = False
		'
		'lstArea
		'
		Me.lstArea.CheckOnClick = True
		Me.lstArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstArea.ItemDataValues = "lstArea\r0"
		Me.lstArea.Location = New System.Drawing.Point(12, 12)
		Me.lstArea.Name = "lstArea"
		Me.lstArea.Size = New System.Drawing.Size(533, 154)
		Me.lstArea.TabIndex = 47
		'
		'SSTab1_TabPage5
		'
		Me.SSTab1_TabPage5.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage5.Controls.Add(Me.ChkHabilitado_000)
		Me.SSTab1_TabPage5.Controls.Add(Me.cmdDesmLotacTodos)
		Me.SSTab1_TabPage5.Controls.Add(Me.cmdSelLotacTodos)
		Me.SSTab1_TabPage5.Controls.Add(Me.lstLotac)
		Me.SSTab1_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage5.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage5.Name = "SSTab1_TabPage5"
		Me.SSTab1_TabPage5.Size = New System.Drawing.Size(787, 172)
		Me.SSTab1_TabPage5.TabIndex = 5
		Me.SSTab1_TabPage5.Text = "Lotações"
		'
		'ChkHabilitado_000
		'
		Me.ChkHabilitado_000.BackColor = System.Drawing.SystemColors.Control
		Me.ChkHabilitado_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkHabilitado_000.ForeColor = System.Drawing.Color.Blue
		Me.ChkHabilitado_000.Location = New System.Drawing.Point(576, 12)
		Me.ChkHabilitado_000.Name = "ChkHabilitado_000"
		Me.ChkHabilitado_000.Size = New System.Drawing.Size(132, 39)
		Me.ChkHabilitado_000.TabIndex = 59
		Me.ChkHabilitado_000.Text = "Vizualiza Lotações Desabilitadas"
		Me.ChkHabilitado_000.UseVisualStyleBackColor = False
		'
		'cmdDesmLotacTodos
		'
		Me.cmdDesmLotacTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmLotacTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmLotacTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmLotacTodos.Location = New System.Drawing.Point(554, 146)
		Me.cmdDesmLotacTodos.Name = "cmdDesmLotacTodos"
		Me.cmdDesmLotacTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesmLotacTodos.TabIndex = 58
		Me.cmdDesmLotacTodos.Text = "&Desmarca Todos"
		Me.cmdDesmLotacTodos.UseVisualStyleBackColor = False
		'
		'cmdSelLotacTodos
		'
		Me.cmdSelLotacTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelLotacTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelLotacTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelLotacTodos.Location = New System.Drawing.Point(554, 120)
		Me.cmdSelLotacTodos.Name = "cmdSelLotacTodos"
		Me.cmdSelLotacTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelLotacTodos.TabIndex = 57
		Me.cmdSelLotacTodos.Text = "&Seleciona Todos"
		Me.cmdSelLotacTodos.UseVisualStyleBackColor = False
		'
		'lstLotac
		'
		Me.lstLotac.CheckOnClick = True
		Me.lstLotac.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstLotac.ItemDataValues = "lstLotac\r0"
		Me.lstLotac.Location = New System.Drawing.Point(12, 12)
		Me.lstLotac.Name = "lstLotac"
		Me.lstLotac.Size = New System.Drawing.Size(533, 154)
		Me.lstLotac.TabIndex = 56
		'
		'SSTab1_TabPage6
		'
		Me.SSTab1_TabPage6.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage6.Controls.Add(Me.cmdSelGPSTodos)
		Me.SSTab1_TabPage6.Controls.Add(Me.cmdDesmGPSTodos)
		Me.SSTab1_TabPage6.Controls.Add(Me.ChkHabilitado_002)
		Me.SSTab1_TabPage6.Controls.Add(Me.lstGPS)
		Me.SSTab1_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage6.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage6.Name = "SSTab1_TabPage6"
		Me.SSTab1_TabPage6.Size = New System.Drawing.Size(787, 172)
		Me.SSTab1_TabPage6.TabIndex = 6
		Me.SSTab1_TabPage6.Text = "GPS"
		'
		'cmdSelGPSTodos
		'
		Me.cmdSelGPSTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelGPSTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelGPSTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelGPSTodos.Location = New System.Drawing.Point(554, 120)
		Me.cmdSelGPSTodos.Name = "cmdSelGPSTodos"
		Me.cmdSelGPSTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelGPSTodos.TabIndex = 63
		Me.cmdSelGPSTodos.Text = "&Seleciona Todos"
		Me.cmdSelGPSTodos.UseVisualStyleBackColor = False
		'
		'cmdDesmGPSTodos
		'
		Me.cmdDesmGPSTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmGPSTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmGPSTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmGPSTodos.Location = New System.Drawing.Point(554, 146)
		Me.cmdDesmGPSTodos.Name = "cmdDesmGPSTodos"
		Me.cmdDesmGPSTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesmGPSTodos.TabIndex = 62
		Me.cmdDesmGPSTodos.Text = "&Desmarca Todos"
		Me.cmdDesmGPSTodos.UseVisualStyleBackColor = False
		'
		'ChkHabilitado_002
		'
		Me.ChkHabilitado_002.BackColor = System.Drawing.SystemColors.Control
		Me.ChkHabilitado_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkHabilitado_002.ForeColor = System.Drawing.Color.Blue
		Me.ChkHabilitado_002.Location = New System.Drawing.Point(552, 16)
		Me.ChkHabilitado_002.Name = "ChkHabilitado_002"
		Me.ChkHabilitado_002.Size = New System.Drawing.Size(178, 18)
		Me.ChkHabilitado_002.TabIndex = 61
		Me.ChkHabilitado_002.Text = "Vizualiza GPS Desabilitadas"
		Me.ChkHabilitado_002.UseVisualStyleBackColor = False
		'
		'lstGPS
		'
		Me.lstGPS.CheckOnClick = True
		Me.lstGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstGPS.Location = New System.Drawing.Point(12, 12)
		Me.lstGPS.Name = "lstGPS"
		Me.lstGPS.Size = New System.Drawing.Size(533, 154)
		Me.lstGPS.TabIndex = 60
		'
		'SSTab1_TabPage7
		'
		Me.SSTab1_TabPage7.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage7.Controls.Add(Me.cmdSelSIndTodos)
		Me.SSTab1_TabPage7.Controls.Add(Me.cmdDesmSindTodos)
		Me.SSTab1_TabPage7.Controls.Add(Me.lstSind)
		Me.SSTab1_TabPage7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage7.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage7.Name = "SSTab1_TabPage7"
		Me.SSTab1_TabPage7.Size = New System.Drawing.Size(787, 172)
		Me.SSTab1_TabPage7.TabIndex = 7
		Me.SSTab1_TabPage7.Text = "Sindicatos"
		'
		'cmdSelSIndTodos
		'
		Me.cmdSelSIndTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelSIndTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelSIndTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelSIndTodos.Location = New System.Drawing.Point(554, 120)
		Me.cmdSelSIndTodos.Name = "cmdSelSIndTodos"
		Me.cmdSelSIndTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelSIndTodos.TabIndex = 69
		Me.cmdSelSIndTodos.Text = "&Seleciona Todos"
		Me.cmdSelSIndTodos.UseVisualStyleBackColor = False
		'
		'cmdDesmSindTodos
		'
		Me.cmdDesmSindTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmSindTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmSindTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmSindTodos.Location = New System.Drawing.Point(554, 146)
		Me.cmdDesmSindTodos.Name = "cmdDesmSindTodos"
		Me.cmdDesmSindTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesmSindTodos.TabIndex = 68
		Me.cmdDesmSindTodos.Text = "&Desmarca Todos"
		Me.cmdDesmSindTodos.UseVisualStyleBackColor = False
		'
		'lstSind
		'
		Me.lstSind.CheckOnClick = True
		Me.lstSind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstSind.ItemDataValues = "lstSind\r0"
		Me.lstSind.Location = New System.Drawing.Point(12, 12)
		Me.lstSind.Name = "lstSind"
		Me.lstSind.Size = New System.Drawing.Size(533, 154)
		Me.lstSind.Sorted = True
		Me.lstSind.TabIndex = 67
		Me.lstSind.TabStop = False
		'
		'SSTab1_TabPage8
		'
		Me.SSTab1_TabPage8.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage8.Controls.Add(Me.cmdDesmTpPess)
		Me.SSTab1_TabPage8.Controls.Add(Me.cmdSelTpPess)
		Me.SSTab1_TabPage8.Controls.Add(Me.lstTpPess)
		Me.SSTab1_TabPage8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage8.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage8.Name = "SSTab1_TabPage8"
		Me.SSTab1_TabPage8.Size = New System.Drawing.Size(787, 172)
		Me.SSTab1_TabPage8.TabIndex = 8
		Me.SSTab1_TabPage8.Text = "Tipos de Pessoa"
		'
		'cmdDesmTpPess
		'
		Me.cmdDesmTpPess.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmTpPess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmTpPess.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmTpPess.Location = New System.Drawing.Point(554, 146)
		Me.cmdDesmTpPess.Name = "cmdDesmTpPess"
		Me.cmdDesmTpPess.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesmTpPess.TabIndex = 66
		Me.cmdDesmTpPess.Text = "&Desmarca Todos"
		Me.cmdDesmTpPess.UseVisualStyleBackColor = False
		'
		'cmdSelTpPess
		'
		Me.cmdSelTpPess.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelTpPess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelTpPess.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelTpPess.Location = New System.Drawing.Point(554, 120)
		Me.cmdSelTpPess.Name = "cmdSelTpPess"
		Me.cmdSelTpPess.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelTpPess.TabIndex = 65
		Me.cmdSelTpPess.Text = "&Seleciona Todos"
		Me.cmdSelTpPess.UseVisualStyleBackColor = False
		'
		'lstTpPess
		'
		Me.lstTpPess.CheckOnClick = True
		Me.lstTpPess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstTpPess.ItemDataValues = "lstTpPess\r0"
		Me.lstTpPess.Location = New System.Drawing.Point(12, 12)
		Me.lstTpPess.Name = "lstTpPess"
		Me.lstTpPess.Size = New System.Drawing.Size(533, 154)
		Me.lstTpPess.TabIndex = 64
		'
		'SSTab1_TabPage9
		'
		Me.SSTab1_TabPage9.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage9.Controls.Add(Me.lstCauResc)
		Me.SSTab1_TabPage9.Controls.Add(Me.cmdSelCauRescTodos)
		Me.SSTab1_TabPage9.Controls.Add(Me.cmdDesmCauRescTodos)
		Me.SSTab1_TabPage9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage9.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage9.Name = "SSTab1_TabPage9"
		Me.SSTab1_TabPage9.Size = New System.Drawing.Size(787, 172)
		Me.SSTab1_TabPage9.TabIndex = 9
		Me.SSTab1_TabPage9.Text = "Causas Rescisão"
		'
		'lstCauResc
		'
		Me.lstCauResc.CheckOnClick = True
		Me.lstCauResc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstCauResc.Location = New System.Drawing.Point(12, 12)
		Me.lstCauResc.Name = "lstCauResc"
		Me.lstCauResc.Size = New System.Drawing.Size(533, 154)
		Me.lstCauResc.Sorted = True
		Me.lstCauResc.TabIndex = 81
		'
		'cmdSelCauRescTodos
		'
		Me.cmdSelCauRescTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelCauRescTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelCauRescTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelCauRescTodos.Location = New System.Drawing.Point(554, 120)
		Me.cmdSelCauRescTodos.Name = "cmdSelCauRescTodos"
		Me.cmdSelCauRescTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelCauRescTodos.TabIndex = 80
		Me.cmdSelCauRescTodos.Text = "&Seleciona Todos"
		Me.cmdSelCauRescTodos.UseVisualStyleBackColor = False
		'
		'cmdDesmCauRescTodos
		'
		Me.cmdDesmCauRescTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmCauRescTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmCauRescTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmCauRescTodos.Location = New System.Drawing.Point(554, 146)
		Me.cmdDesmCauRescTodos.Name = "cmdDesmCauRescTodos"
		Me.cmdDesmCauRescTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesmCauRescTodos.TabIndex = 79
		Me.cmdDesmCauRescTodos.Text = "&Desmarca Todos"
		Me.cmdDesmCauRescTodos.UseVisualStyleBackColor = False
		'
		'SSTab1_TabPage10
		'
		Me.SSTab1_TabPage10.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage10.Controls.Add(Me.cmdSelColTodos)
		Me.SSTab1_TabPage10.Controls.Add(Me.cmdDesColTodos)
		Me.SSTab1_TabPage10.Controls.Add(Me.lstColab)
		Me.SSTab1_TabPage10.Controls.Add(Me.Label34)
		Me.SSTab1_TabPage10.Controls.Add(Me.Label35)
		Me.SSTab1_TabPage10.Controls.Add(Me.Label36)
		Me.SSTab1_TabPage10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage10.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage10.Name = "SSTab1_TabPage10"
		Me.SSTab1_TabPage10.Size = New System.Drawing.Size(787, 172)
		Me.SSTab1_TabPage10.TabIndex = 10
		Me.SSTab1_TabPage10.Text = "Colaboradores"
		'
		'cmdSelColTodos
		'
		Me.cmdSelColTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelColTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelColTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelColTodos.Location = New System.Drawing.Point(415, 140)
		Me.cmdSelColTodos.Name = "cmdSelColTodos"
		Me.cmdSelColTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelColTodos.TabIndex = 78
		Me.cmdSelColTodos.Text = "&Seleciona Todos"
		Me.cmdSelColTodos.UseVisualStyleBackColor = False
		'
		'cmdDesColTodos
		'
		Me.cmdDesColTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesColTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesColTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesColTodos.Location = New System.Drawing.Point(531, 140)
		Me.cmdDesColTodos.Name = "cmdDesColTodos"
		Me.cmdDesColTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesColTodos.TabIndex = 77
		Me.cmdDesColTodos.Text = "&Desmarca Todos"
		Me.cmdDesColTodos.UseVisualStyleBackColor = False
		'
		'lstColab
		'
		Me.lstColab.CheckOnClick = True
		Me.lstColab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstColab.ItemDataValues = "lstColab\r0"
		Me.lstColab.Location = New System.Drawing.Point(8, 8)
		Me.lstColab.Name = "lstColab"
		Me.lstColab.Size = New System.Drawing.Size(397, 154)
		Me.lstColab.TabIndex = 73
		'
		'Label34
		'
		Me.Label34.BackColor = System.Drawing.SystemColors.Control
		Me.Label34.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label34.ForeColor = System.Drawing.Color.Blue
		Me.Label34.Location = New System.Drawing.Point(413, 8)
		Me.Label34.Name = "Label34"
		Me.Label34.Size = New System.Drawing.Size(374, 32)
		Me.Label34.TabIndex = 76
		Me.Label34.Text = "A partir da seleção de colaboradores o HomologNet é gerada somente para os colabo" & _
		"radores selecionados."
		'
		'Label35
		'
		Me.Label35.BackColor = System.Drawing.SystemColors.Control
		Me.Label35.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label35.ForeColor = System.Drawing.Color.Blue
		Me.Label35.Location = New System.Drawing.Point(413, 40)
		Me.Label35.Name = "Label35"
		Me.Label35.Size = New System.Drawing.Size(371, 32)
		Me.Label35.TabIndex = 75
		Me.Label35.Text = "Listas de seleção excessivamente grandes podem provocar demora no processo de ger" & _
		"ação."
		'
		'Label36
		'
		Me.Label36.BackColor = System.Drawing.SystemColors.Control
		Me.Label36.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label36.ForeColor = System.Drawing.Color.Red
		Me.Label36.Location = New System.Drawing.Point(413, 72)
		Me.Label36.Name = "Label36"
		Me.Label36.Size = New System.Drawing.Size(371, 65)
		Me.Label36.TabIndex = 74
		Me.Label36.Text = resources.GetString("Label36.Text")
		'
		'CMDialog1
		'
		Me.CMDialog1.ColorDialog = Nothing
		Me.CMDialog1.FontDialog = Nothing
		Me.CMDialog1.FontSize = 8.0!
		Me.CMDialog1.Name = "CMDialog1"
		Me.CMDialog1.Name6 = "CMDialog1"
		Me.CMDialog1.OpenFileDialog = Nothing
		Me.CMDialog1.ParentForm = Me
		Me.CMDialog1.PrintDialog = Nothing
		Me.CMDialog1.SaveFileDialog = Nothing
		'
		'PL1
		'
		Me.PL1.BackColor = System.Drawing.SystemColors.Control
		Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PL1.InvisibleAtRuntime = True
		Me.PL1.KeyPreview = True
		Me.PL1.Location = New System.Drawing.Point(308, 100)
		Me.PL1.Name = "PL1"
		Me.PL1.Size = New System.Drawing.Size(22, 22)
		Me.PL1.TabIndex = 89
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(812, 39)
		Me.CRTBAR1.TabIndex = 34
		'
		'f77HomologNet
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(812, 382)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.Frame9)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdGeraGrrf)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.PL1)
		Me.HelpContextID = 60302000
		Me.Location = New System.Drawing.Point(159, 77)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77HomologNet"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Rescisão"
		Me.Frame9.ResumeLayout(False)
		Me.Frame9.PerformLayout()
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me.SSTab1_TabPage0.ResumeLayout(False)
		Me.SSTab1_TabPage0.PerformLayout()
		Me.Frame8.ResumeLayout(False)
		Me.Frame6.ResumeLayout(False)
		Me.Frame7.ResumeLayout(False)
		Me.Frame7.PerformLayout()
		Me.Frame3.ResumeLayout(False)
		Me.Frame3.PerformLayout()
		Me.SSTab1_TabPage1.ResumeLayout(False)
		Me.SSTab1_TabPage1.PerformLayout()
		CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1_TabPage2.ResumeLayout(False)
		Me.SSTab1_TabPage3.ResumeLayout(False)
		Me.SSTab1_TabPage4.ResumeLayout(False)
		Me.SSTab1_TabPage5.ResumeLayout(False)
		Me.SSTab1_TabPage6.ResumeLayout(False)
		Me.SSTab1_TabPage7.ResumeLayout(False)
		Me.SSTab1_TabPage8.ResumeLayout(False)
		Me.SSTab1_TabPage9.ResumeLayout(False)
		Me.SSTab1_TabPage10.ResumeLayout(False)
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
