Partial Class f77ESOCondAmbFatRisco
	Inherits VBLibrary.VB6Form
#Region "Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOCondAmbFatRisco))
		Me.Picture1 = New VBLibrary.VB6PictureBox
		Me.lblTitulo = New VBLibrary.VB6Label
		Me.lblDescrTitulo = New VBLibrary.VB6Label
		Me.CRTBAR1 = New CRToolBar80.CRTBAR
		Me.picOk = New VBLibrary.VB6PictureBox
		Me.frEventos = New VBLibrary.VB6Frame
		Me.opTipoEvento_001 = New VBLibrary.VB6OptionButton
		Me.opTipoEvento_000 = New VBLibrary.VB6OptionButton
		Me.cmdExportacao = New VBLibrary.VB6CommandButton
		Me.lstLista = New VBLibrary.VB6ListBox
		Me.CmdBusca = New VBLibrary.VB6CommandButton
		Me.frCompetencia = New VBLibrary.VB6Frame
		Me.txeCompet = New VBLibrary.VB6MaskEdBox
		Me.Label3 = New VBLibrary.VB6Label
		Me.SSTab1 = New VBLibrary.VB6SSTab
		Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.cmdAtividades = New VBLibrary.VB6CommandButton
		Me.cmdGeraExclEvento = New VBLibrary.VB6CommandButton
		Me.cmdDesmarcaTodos = New VBLibrary.VB6CommandButton
		Me.cmdSelecionaTodos = New VBLibrary.VB6CommandButton
		Me.cmdExcluiEvento = New VBLibrary.VB6CommandButton
		Me.cmdRespRegAmb = New VBLibrary.VB6CommandButton
		Me.cmdFatRisco = New VBLibrary.VB6CommandButton
		Me.GridHeader = New VBLibrary.VB6MSFlexGrid
		Me.cmdFatRiscoInsPer = New VBLibrary.VB6CommandButton
		Me.cmdFatRiscoAposEsp = New VBLibrary.VB6CommandButton
		Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me.frGeracao = New VBLibrary.VB6Frame
		Me.txCampo_000 = New VBLibrary.VB6TextBox
		Me.txCampo_001 = New VBLibrary.VB6TextBox
		Me.txCampo_008 = New VBLibrary.VB6TextBox
		Me.txCampo_009 = New VBLibrary.VB6TextBox
		Me.Label10 = New VBLibrary.VB6Label
		Me.Label9 = New VBLibrary.VB6Label
		Me.Label79 = New VBLibrary.VB6Label
		Me.Label80 = New VBLibrary.VB6Label
		Me.Label11 = New VBLibrary.VB6Label
		Me.Label6 = New VBLibrary.VB6Label
		Me.Label8 = New VBLibrary.VB6Label
		Me.Frame2 = New VBLibrary.VB6Frame
		Me.Frame4 = New VBLibrary.VB6Frame
		Me.opRet_000 = New VBLibrary.VB6OptionButton
		Me.opRet_001 = New VBLibrary.VB6OptionButton
		Me.frIntervaloGeracao = New VBLibrary.VB6Frame
		Me.txeDataInicial = New VBLibrary.VB6MaskEdBox
		Me.txeDataFinal = New VBLibrary.VB6MaskEdBox
		Me.Label5 = New VBLibrary.VB6Label
		Me.Label2 = New VBLibrary.VB6Label
		Me.cmdAtualizacao = New VBLibrary.VB6CommandButton
		Me.SSTab2 = New VBLibrary.VB6SSTab
		Me.SSTab2_TabPage0 = New System.Windows.Forms.TabPage
		Me.lstDados_000 = New VBLibrary.VB6CheckedListBox
		Me.cmdTodSel_000 = New VBLibrary.VB6CommandButton
		Me.cmdTodDes_000 = New VBLibrary.VB6CommandButton
		Me.SSTab2_TabPage1 = New System.Windows.Forms.TabPage
		Me.cmdTodDes_001 = New VBLibrary.VB6CommandButton
		Me.cmdTodSel_001 = New VBLibrary.VB6CommandButton
		Me.lstDados_001 = New VBLibrary.VB6CheckedListBox
		Me.SSTab2_TabPage2 = New System.Windows.Forms.TabPage
		Me.cmdTodSel_002 = New VBLibrary.VB6CommandButton
		Me.cmdTodDes_002 = New VBLibrary.VB6CommandButton
		Me.lstDados_002 = New VBLibrary.VB6CheckedListBox
		Me.SSTab2_TabPage3 = New System.Windows.Forms.TabPage
		Me.lstDados_003 = New VBLibrary.VB6CheckedListBox
		Me.cmdTodDes_003 = New VBLibrary.VB6CommandButton
		Me.cmdTodSel_003 = New VBLibrary.VB6CommandButton
		Me.CRMATR1 = New CRSelMat80.CRMATR
		Me.lblTitLista = New VBLibrary.VB6Label
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picOk, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frEventos.SuspendLayout()
		Me.frCompetencia.SuspendLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me.SSTab1_TabPage0.SuspendLayout()
		CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1_TabPage1.SuspendLayout()
		Me.frGeracao.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.frIntervaloGeracao.SuspendLayout()
		CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab2.SuspendLayout()
		Me.SSTab2_TabPage0.SuspendLayout()
		Me.SSTab2_TabPage1.SuspendLayout()
		Me.SSTab2_TabPage2.SuspendLayout()
		Me.SSTab2_TabPage3.SuspendLayout()
		CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
		Me.Picture1.Controls.Add(Me.lblTitulo)
		Me.Picture1.Controls.Add(Me.lblDescrTitulo)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(972, 49)
		Me.Picture1.TabIndex = 0
		'
		'lblTitulo
		'
		Me.lblTitulo.AutoSize = True
		Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
		Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitulo.Location = New System.Drawing.Point(8, 4)
		Me.lblTitulo.Name = "lblTitulo"
		Me.lblTitulo.Size = New System.Drawing.Size(630, 13)
		Me.lblTitulo.TabIndex = 1
		Me.lblTitulo.Text = "Condições Ambientais de Trabalho - Fatores de Risco, Insalubridade Periculosidade " & _
			"e Aposentadoria Especial"
		'
		'lblDescrTitulo
		'
		Me.lblDescrTitulo.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescrTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
		Me.lblDescrTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescrTitulo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescrTitulo.Location = New System.Drawing.Point(32, 24)
		Me.lblDescrTitulo.Name = "lblDescrTitulo"
		Me.lblDescrTitulo.Size = New System.Drawing.Size(751, 21)
		Me.lblDescrTitulo.TabIndex = 2
		Me.lblDescrTitulo.Text = "Rotina de geração dos fatores de risco, insalubridade, periculosidade e aposenta" & _
			"doria especial aos quais o colaborador está submetido."
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(972, 39)
		Me.CRTBAR1.TabIndex = 3
		'
		'picOk
		'
		Me.picOk.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
		Me.picOk.BackColor = System.Drawing.SystemColors.Window
		Me.picOk.BackgroundImage = CType(resources.GetObject("picOk.BackgroundImage"), System.Drawing.Image)
		Me.picOk.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
		Me.picOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picOk.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picOk.Location = New System.Drawing.Point(8, 127)
		Me.picOk.Name = "picOk"
		Me.picOk.Size = New System.Drawing.Size(25, 17)
		Me.picOk.TabIndex = 50
		Me.picOk.Visible = False
		'
		'frEventos
		'
		Me.frEventos.BackColor = System.Drawing.SystemColors.Control
		Me.frEventos.Controls.Add(Me.opTipoEvento_001)
		Me.frEventos.Controls.Add(Me.opTipoEvento_000)
		Me.frEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frEventos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frEventos.Location = New System.Drawing.Point(12, 139)
		Me.frEventos.Name = "frEventos"
		Me.frEventos.Size = New System.Drawing.Size(177, 57)
		Me.frEventos.TabIndex = 48
		Me.frEventos.TabStop = False
		Me.frEventos.Text = "Eventos"
		'
		'opTipoEvento_001
		'
		Me.opTipoEvento_001.BackColor = System.Drawing.SystemColors.Control
		Me.opTipoEvento_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTipoEvento_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTipoEvento_001.Location = New System.Drawing.Point(5, 36)
		Me.opTipoEvento_001.Name = "opTipoEvento_001"
		Me.opTipoEvento_001.Size = New System.Drawing.Size(168, 17)
		Me.opTipoEvento_001.TabIndex = 13
		Me.opTipoEvento_001.TabStop = True
		Me.opTipoEvento_001.Text = "Insal., Peric. e Apos. Especial"
		Me.opTipoEvento_001.UseVisualStyleBackColor = False
		'
		'opTipoEvento_000
		'
		Me.opTipoEvento_000.BackColor = System.Drawing.SystemColors.Control
		Me.opTipoEvento_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTipoEvento_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTipoEvento_000.Location = New System.Drawing.Point(5, 16)
		Me.opTipoEvento_000.Name = "opTipoEvento_000"
		Me.opTipoEvento_000.Size = New System.Drawing.Size(168, 17)
		Me.opTipoEvento_000.TabIndex = 12
		Me.opTipoEvento_000.TabStop = True
		Me.opTipoEvento_000.Text = "Cond. Amb.- Fatores de Risco"
		Me.opTipoEvento_000.UseVisualStyleBackColor = False
		'
		'cmdExportacao
		'
		Me.cmdExportacao.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExportacao.Enabled = False
		Me.cmdExportacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExportacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExportacao.Location = New System.Drawing.Point(10, 571)
		Me.cmdExportacao.Name = "cmdExportacao"
		Me.cmdExportacao.Size = New System.Drawing.Size(180, 21)
		Me.cmdExportacao.TabIndex = 45
		Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
		Me.cmdExportacao.UseVisualStyleBackColor = False
		'
		'lstLista
		'
		Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstLista.Location = New System.Drawing.Point(12, 223)
		Me.lstLista.Name = "lstLista"
		Me.lstLista.Size = New System.Drawing.Size(177, 329)
		Me.lstLista.TabIndex = 44
		'
		'CmdBusca
		'
		Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
		Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdBusca.Location = New System.Drawing.Point(108, 199)
		Me.CmdBusca.Name = "CmdBusca"
		Me.CmdBusca.Size = New System.Drawing.Size(81, 21)
		Me.CmdBusca.TabIndex = 43
		Me.CmdBusca.Text = "Busca"
		Me.CmdBusca.UseVisualStyleBackColor = False
		Me.CmdBusca.Visible = False
		'
		'frCompetencia
		'
		Me.frCompetencia.BackColor = System.Drawing.SystemColors.Control
		Me.frCompetencia.Controls.Add(Me.txeCompet)
		Me.frCompetencia.Controls.Add(Me.Label3)
		Me.frCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frCompetencia.Location = New System.Drawing.Point(12, 91)
		Me.frCompetencia.Name = "frCompetencia"
		Me.frCompetencia.Size = New System.Drawing.Size(177, 41)
		Me.frCompetencia.TabIndex = 47
		Me.frCompetencia.TabStop = False
		'
		'txeCompet
		'
		Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCompet.HidePromptOnLeave = True
		Me.txeCompet.Location = New System.Drawing.Point(92, 16)
		Me.txeCompet.Mask = "####\/##"
		Me.txeCompet.Name = "txeCompet"
		Me.txeCompet.ResetOnPrompt = False
		Me.txeCompet.ResetOnSpace = False
		Me.txeCompet.Size = New System.Drawing.Size(65, 20)
		Me.txeCompet.TabIndex = 9
		Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(16, 19)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(69, 13)
		Me.Label3.TabIndex = 10
		Me.Label3.Text = "Competência"
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
		Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab1.Location = New System.Drawing.Point(200, 95)
		Me.SSTab1.Multiline = True
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.ShowToolTips = True
		Me.SSTab1.Size = New System.Drawing.Size(770, 501)
		Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab1.Tab = 0
		Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab1.TabIndex = 49
		Me.SSTab1.TabMaxWidth = 0
		'
		'SSTab1_TabPage0
		'
		Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdAtividades)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdGeraExclEvento)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdDesmarcaTodos)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdSelecionaTodos)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdExcluiEvento)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdRespRegAmb)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdFatRisco)
		Me.SSTab1_TabPage0.Controls.Add(Me.GridHeader)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdFatRiscoInsPer)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdFatRiscoAposEsp)
		Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
		Me.SSTab1_TabPage0.Size = New System.Drawing.Size(762, 473)
		Me.SSTab1_TabPage0.TabIndex = 0
		Me.SSTab1_TabPage0.Text = "Evento"
		'
		'cmdAtividades
		'
		Me.cmdAtividades.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAtividades.Enabled = False
		Me.cmdAtividades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAtividades.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAtividades.Location = New System.Drawing.Point(444, 448)
		Me.cmdAtividades.Name = "cmdAtividades"
		Me.cmdAtividades.Size = New System.Drawing.Size(101, 21)
		Me.cmdAtividades.TabIndex = 43
		Me.cmdAtividades.Text = "Atividades"
		Me.cmdAtividades.UseVisualStyleBackColor = False
		'
		'cmdGeraExclEvento
		'
		Me.cmdGeraExclEvento.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGeraExclEvento.Enabled = False
		Me.cmdGeraExclEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGeraExclEvento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGeraExclEvento.Location = New System.Drawing.Point(308, 448)
		Me.cmdGeraExclEvento.Name = "cmdGeraExclEvento"
		Me.cmdGeraExclEvento.Size = New System.Drawing.Size(128, 21)
		Me.cmdGeraExclEvento.TabIndex = 28
		Me.cmdGeraExclEvento.Text = "Gera Evento Exclusão"
		Me.cmdGeraExclEvento.UseVisualStyleBackColor = False
		'
		'cmdDesmarcaTodos
		'
		Me.cmdDesmarcaTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmarcaTodos.Enabled = False
		Me.cmdDesmarcaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmarcaTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmarcaTodos.Location = New System.Drawing.Point(208, 448)
		Me.cmdDesmarcaTodos.Name = "cmdDesmarcaTodos"
		Me.cmdDesmarcaTodos.Size = New System.Drawing.Size(97, 21)
		Me.cmdDesmarcaTodos.TabIndex = 27
		Me.cmdDesmarcaTodos.Text = "Desmarca Todos"
		Me.cmdDesmarcaTodos.UseVisualStyleBackColor = False
		'
		'cmdSelecionaTodos
		'
		Me.cmdSelecionaTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelecionaTodos.Enabled = False
		Me.cmdSelecionaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelecionaTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelecionaTodos.Location = New System.Drawing.Point(108, 448)
		Me.cmdSelecionaTodos.Name = "cmdSelecionaTodos"
		Me.cmdSelecionaTodos.Size = New System.Drawing.Size(97, 21)
		Me.cmdSelecionaTodos.TabIndex = 26
		Me.cmdSelecionaTodos.Text = "Seleciona Todos"
		Me.cmdSelecionaTodos.UseVisualStyleBackColor = False
		'
		'cmdExcluiEvento
		'
		Me.cmdExcluiEvento.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExcluiEvento.Enabled = False
		Me.cmdExcluiEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExcluiEvento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExcluiEvento.Location = New System.Drawing.Point(8, 448)
		Me.cmdExcluiEvento.Name = "cmdExcluiEvento"
		Me.cmdExcluiEvento.Size = New System.Drawing.Size(97, 21)
		Me.cmdExcluiEvento.TabIndex = 25
		Me.cmdExcluiEvento.Text = "Exclusão Eventos"
		Me.cmdExcluiEvento.UseVisualStyleBackColor = False
		'
		'cmdRespRegAmb
		'
		Me.cmdRespRegAmb.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRespRegAmb.Enabled = False
		Me.cmdRespRegAmb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRespRegAmb.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRespRegAmb.Location = New System.Drawing.Point(652, 448)
		Me.cmdRespRegAmb.Name = "cmdRespRegAmb"
		Me.cmdRespRegAmb.Size = New System.Drawing.Size(106, 21)
		Me.cmdRespRegAmb.TabIndex = 24
		Me.cmdRespRegAmb.Text = "Reg. Ambientais"
		Me.cmdRespRegAmb.UseVisualStyleBackColor = False
		'
		'cmdFatRisco
		'
		Me.cmdFatRisco.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFatRisco.Enabled = False
		Me.cmdFatRisco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFatRisco.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFatRisco.Location = New System.Drawing.Point(543, 448)
		Me.cmdFatRisco.Name = "cmdFatRisco"
		Me.cmdFatRisco.Size = New System.Drawing.Size(106, 21)
		Me.cmdFatRisco.TabIndex = 23
		Me.cmdFatRisco.Text = "Fatores de Risco"
		Me.cmdFatRisco.UseVisualStyleBackColor = False
		'
		'GridHeader
		'
		Me.GridHeader.AllowBigSelection = False
		Me.GridHeader.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
		Me.GridHeader.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
		Me.GridHeader.BackColorBkg = System.Drawing.Color.Empty
		Me.GridHeader.BackColorFixed = System.Drawing.Color.Empty
		Me.GridHeader.BackColorSel = System.Drawing.Color.Empty
		Me.GridHeader.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
		Me.GridHeader.Cols = 34
		Me.GridHeader.FixedCols = 0
		Me.GridHeader.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
		Me.GridHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GridHeader.ForeColorFixed = System.Drawing.Color.Empty
		Me.GridHeader.ForeColorSel = System.Drawing.Color.Empty
		Me.GridHeader.FormatString = Nothing
		Me.GridHeader.GridColor = System.Drawing.Color.Empty
		Me.GridHeader.GridColorFixed = System.Drawing.Color.Empty
		Me.GridHeader.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
		Me.GridHeader.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
		Me.GridHeader.GridLineWidth = 0
		Me.GridHeader.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
		Me.GridHeader.Location = New System.Drawing.Point(8, 8)
		Me.GridHeader.Name = "GridHeader"
		Me.GridHeader.Redraw = False
		Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
		Me.GridHeader.Size = New System.Drawing.Size(749, 433)
		Me.GridHeader.TabIndex = 41
		'
		'cmdFatRiscoInsPer
		'
		Me.cmdFatRiscoInsPer.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFatRiscoInsPer.Enabled = False
		Me.cmdFatRiscoInsPer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFatRiscoInsPer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFatRiscoInsPer.Location = New System.Drawing.Point(444, 448)
		Me.cmdFatRiscoInsPer.Name = "cmdFatRiscoInsPer"
		Me.cmdFatRiscoInsPer.Size = New System.Drawing.Size(149, 21)
		Me.cmdFatRiscoInsPer.TabIndex = 60
		Me.cmdFatRiscoInsPer.Text = "Fatores de Risco - Ins.Peric."
		Me.cmdFatRiscoInsPer.UseVisualStyleBackColor = False
		'
		'cmdFatRiscoAposEsp
		'
		Me.cmdFatRiscoAposEsp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFatRiscoAposEsp.Enabled = False
		Me.cmdFatRiscoAposEsp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFatRiscoAposEsp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFatRiscoAposEsp.Location = New System.Drawing.Point(596, 448)
		Me.cmdFatRiscoAposEsp.Name = "cmdFatRiscoAposEsp"
		Me.cmdFatRiscoAposEsp.Size = New System.Drawing.Size(160, 21)
		Me.cmdFatRiscoAposEsp.TabIndex = 61
		Me.cmdFatRiscoAposEsp.Text = "Fatores de Risco - Apos.Esp."
		Me.cmdFatRiscoAposEsp.UseVisualStyleBackColor = False
		'
		'SSTab1_TabPage1
		'
		Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage1.Controls.Add(Me.frGeracao)
		Me.SSTab1_TabPage1.Controls.Add(Me.Frame2)
		Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
		Me.SSTab1_TabPage1.Size = New System.Drawing.Size(762, 473)
		Me.SSTab1_TabPage1.TabIndex = 1
		Me.SSTab1_TabPage1.Text = "Edição/Geração Evento"
		'
		'frGeracao
		'
		Me.frGeracao.BackColor = System.Drawing.SystemColors.Control
		Me.frGeracao.Controls.Add(Me.txCampo_000)
		Me.frGeracao.Controls.Add(Me.txCampo_001)
		Me.frGeracao.Controls.Add(Me.txCampo_008)
		Me.frGeracao.Controls.Add(Me.txCampo_009)
		Me.frGeracao.Controls.Add(Me.Label10)
		Me.frGeracao.Controls.Add(Me.Label9)
		Me.frGeracao.Controls.Add(Me.Label79)
		Me.frGeracao.Controls.Add(Me.Label80)
		Me.frGeracao.Controls.Add(Me.Label11)
		Me.frGeracao.Controls.Add(Me.Label6)
		Me.frGeracao.Controls.Add(Me.Label8)
		Me.frGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frGeracao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frGeracao.Location = New System.Drawing.Point(16, 8)
		Me.frGeracao.Name = "frGeracao"
		Me.frGeracao.Size = New System.Drawing.Size(733, 185)
		Me.frGeracao.TabIndex = 29
		Me.frGeracao.TabStop = False
		Me.frGeracao.Text = "Ediçao do Evento"
		'
		'txCampo_000
		'
		Me.txCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_000.Location = New System.Drawing.Point(12, 36)
		Me.txCampo_000.Name = "txCampo_000"
		Me.txCampo_000.Size = New System.Drawing.Size(36, 20)
		Me.txCampo_000.TabIndex = 33
		'
		'txCampo_001
		'
		Me.txCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_001.Location = New System.Drawing.Point(12, 76)
		Me.txCampo_001.Name = "txCampo_001"
		Me.txCampo_001.Size = New System.Drawing.Size(36, 20)
		Me.txCampo_001.TabIndex = 32
		'
		'txCampo_008
		'
		Me.txCampo_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_008.Location = New System.Drawing.Point(12, 116)
		Me.txCampo_008.Name = "txCampo_008"
		Me.txCampo_008.Size = New System.Drawing.Size(36, 20)
		Me.txCampo_008.TabIndex = 31
		'
		'txCampo_009
		'
		Me.txCampo_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_009.Location = New System.Drawing.Point(12, 156)
		Me.txCampo_009.Name = "txCampo_009"
		Me.txCampo_009.Size = New System.Drawing.Size(199, 20)
		Me.txCampo_009.TabIndex = 30
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(9, 60)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(107, 13)
		Me.Label10.TabIndex = 40
		Me.Label10.Text = "Exportação Efetuada"
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(9, 20)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(103, 13)
		Me.Label9.TabIndex = 39
		Me.Label9.Text = "Seleção Exportação"
		'
		'Label79
		'
		Me.Label79.AutoSize = True
		Me.Label79.BackColor = System.Drawing.SystemColors.Control
		Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label79.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label79.Location = New System.Drawing.Point(56, 40)
		Me.Label79.Name = "Label79"
		Me.Label79.Size = New System.Drawing.Size(77, 13)
		Me.Label79.TabIndex = 38
		Me.Label79.Text = "(S-Sim N-Não )"
		'
		'Label80
		'
		Me.Label80.AutoSize = True
		Me.Label80.BackColor = System.Drawing.SystemColors.Control
		Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label80.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label80.Location = New System.Drawing.Point(56, 80)
		Me.Label80.Name = "Label80"
		Me.Label80.Size = New System.Drawing.Size(77, 13)
		Me.Label80.TabIndex = 37
		Me.Label80.Text = "(S-Sim N-Não )"
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(9, 100)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(82, 13)
		Me.Label11.TabIndex = 36
		Me.Label11.Text = "Ind. Retificação"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(56, 120)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(71, 13)
		Me.Label6.TabIndex = 35
		Me.Label6.Text = "(1-Não 2-Sim)"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(9, 140)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(64, 13)
		Me.Label8.TabIndex = 34
		Me.Label8.Text = "Nro. Recibo"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.Frame4)
		Me.Frame2.Controls.Add(Me.frIntervaloGeracao)
		Me.Frame2.Controls.Add(Me.cmdAtualizacao)
		Me.Frame2.Controls.Add(Me.SSTab2)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(12, 204)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Size = New System.Drawing.Size(741, 253)
		Me.Frame2.TabIndex = 15
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Filtros/Geração do Evento"
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.opRet_000)
		Me.Frame4.Controls.Add(Me.opRet_001)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(596, 152)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Size = New System.Drawing.Size(129, 37)
		Me.Frame4.TabIndex = 57
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Retificação"
		'
		'opRet_000
		'
		Me.opRet_000.BackColor = System.Drawing.SystemColors.Control
		Me.opRet_000.Checked = True
		Me.opRet_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opRet_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opRet_000.Location = New System.Drawing.Point(12, 16)
		Me.opRet_000.Name = "opRet_000"
		Me.opRet_000.Size = New System.Drawing.Size(47, 16)
		Me.opRet_000.TabIndex = 59
		Me.opRet_000.TabStop = True
		Me.opRet_000.Text = "Não"
		Me.opRet_000.UseVisualStyleBackColor = False
		'
		'opRet_001
		'
		Me.opRet_001.BackColor = System.Drawing.SystemColors.Control
		Me.opRet_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opRet_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opRet_001.Location = New System.Drawing.Point(76, 16)
		Me.opRet_001.Name = "opRet_001"
		Me.opRet_001.Size = New System.Drawing.Size(47, 16)
		Me.opRet_001.TabIndex = 58
		Me.opRet_001.TabStop = True
		Me.opRet_001.Text = "Sim"
		Me.opRet_001.UseVisualStyleBackColor = False
		'
		'frIntervaloGeracao
		'
		Me.frIntervaloGeracao.BackColor = System.Drawing.SystemColors.Control
		Me.frIntervaloGeracao.Controls.Add(Me.txeDataInicial)
		Me.frIntervaloGeracao.Controls.Add(Me.txeDataFinal)
		Me.frIntervaloGeracao.Controls.Add(Me.Label5)
		Me.frIntervaloGeracao.Controls.Add(Me.Label2)
		Me.frIntervaloGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frIntervaloGeracao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frIntervaloGeracao.Location = New System.Drawing.Point(596, 36)
		Me.frIntervaloGeracao.Name = "frIntervaloGeracao"
		Me.frIntervaloGeracao.Size = New System.Drawing.Size(129, 113)
		Me.frIntervaloGeracao.TabIndex = 17
		Me.frIntervaloGeracao.TabStop = False
		Me.frIntervaloGeracao.Text = "Intervalo de Geração"
		'
		'txeDataInicial
		'
		Me.txeDataInicial.AllowPromptAsInput = False
		Me.txeDataInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataInicial.HidePromptOnLeave = True
		Me.txeDataInicial.Location = New System.Drawing.Point(20, 36)
		Me.txeDataInicial.Mask = "##/##/####"
		Me.txeDataInicial.Name = "txeDataInicial"
		Me.txeDataInicial.ResetOnPrompt = False
		Me.txeDataInicial.ResetOnSpace = False
		Me.txeDataInicial.Size = New System.Drawing.Size(77, 20)
		Me.txeDataInicial.TabIndex = 18
		Me.txeDataInicial.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeDataFinal
		'
		Me.txeDataFinal.AllowPromptAsInput = False
		Me.txeDataFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDataFinal.HidePromptOnLeave = True
		Me.txeDataFinal.Location = New System.Drawing.Point(20, 80)
		Me.txeDataFinal.Mask = "##/##/####"
		Me.txeDataFinal.Name = "txeDataFinal"
		Me.txeDataFinal.ResetOnPrompt = False
		Me.txeDataFinal.ResetOnSpace = False
		Me.txeDataFinal.Size = New System.Drawing.Size(77, 20)
		Me.txeDataFinal.TabIndex = 19
		Me.txeDataFinal.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(17, 64)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(55, 13)
		Me.Label5.TabIndex = 21
		Me.Label5.Text = "Data Final"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(17, 20)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(60, 13)
		Me.Label2.TabIndex = 20
		Me.Label2.Text = "Data Inicial"
		'
		'cmdAtualizacao
		'
		Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAtualizacao.Location = New System.Drawing.Point(595, 220)
		Me.cmdAtualizacao.Name = "cmdAtualizacao"
		Me.cmdAtualizacao.Size = New System.Drawing.Size(134, 21)
		Me.cmdAtualizacao.TabIndex = 16
		Me.cmdAtualizacao.Text = "Geração Evento"
		Me.cmdAtualizacao.UseVisualStyleBackColor = False
		'
		'SSTab2
		'
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage0)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage1)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage2)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage3)
		Me.SSTab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab2.Location = New System.Drawing.Point(12, 20)
		Me.SSTab2.Multiline = True
		Me.SSTab2.Name = "SSTab2"
		Me.SSTab2.SelectedIndex = 0
		Me.SSTab2.ShowToolTips = True
		Me.SSTab2.Size = New System.Drawing.Size(576, 224)
		Me.SSTab2.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab2.Tab = 0
		Me.SSTab2.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab2.TabIndex = 22
		Me.SSTab2.TabMaxWidth = 0
		'
		'SSTab2_TabPage0
		'
		Me.SSTab2_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage0.Controls.Add(Me.lstDados_000)
		Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodSel_000)
		Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodDes_000)
		Me.SSTab2_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage0.Name = "SSTab2_TabPage0"
		Me.SSTab2_TabPage0.Size = New System.Drawing.Size(568, 196)
		Me.SSTab2_TabPage0.TabIndex = 0
		Me.SSTab2_TabPage0.Text = "Filial"
		'
		'lstDados_000
		'
		Me.lstDados_000.CheckOnClick = True
		Me.lstDados_000.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_000.Location = New System.Drawing.Point(12, 8)
		Me.lstDados_000.Name = "lstDados_000"
		Me.lstDados_000.Size = New System.Drawing.Size(549, 148)
		Me.lstDados_000.TabIndex = 46
		'
		'cmdTodSel_000
		'
		Me.cmdTodSel_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_000.Location = New System.Drawing.Point(461, 169)
		Me.cmdTodSel_000.Name = "cmdTodSel_000"
		Me.cmdTodSel_000.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_000.TabIndex = 45
		Me.cmdTodSel_000.Text = "&Seleciona Todos"
		Me.cmdTodSel_000.UseVisualStyleBackColor = False
		'
		'cmdTodDes_000
		'
		Me.cmdTodDes_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_000.Location = New System.Drawing.Point(356, 169)
		Me.cmdTodDes_000.Name = "cmdTodDes_000"
		Me.cmdTodDes_000.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_000.TabIndex = 44
		Me.cmdTodDes_000.Text = "&Desmarca Todos"
		Me.cmdTodDes_000.UseVisualStyleBackColor = False
		'
		'SSTab2_TabPage1
		'
		Me.SSTab2_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodDes_001)
		Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodSel_001)
		Me.SSTab2_TabPage1.Controls.Add(Me.lstDados_001)
		Me.SSTab2_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage1.Name = "SSTab2_TabPage1"
		Me.SSTab2_TabPage1.Size = New System.Drawing.Size(568, 196)
		Me.SSTab2_TabPage1.TabIndex = 1
		Me.SSTab2_TabPage1.Text = "Lotação"
		'
		'cmdTodDes_001
		'
		Me.cmdTodDes_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_001.Location = New System.Drawing.Point(356, 169)
		Me.cmdTodDes_001.Name = "cmdTodDes_001"
		Me.cmdTodDes_001.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_001.TabIndex = 47
		Me.cmdTodDes_001.Text = "&Desmarca Todos"
		Me.cmdTodDes_001.UseVisualStyleBackColor = False
		'
		'cmdTodSel_001
		'
		Me.cmdTodSel_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_001.Location = New System.Drawing.Point(461, 169)
		Me.cmdTodSel_001.Name = "cmdTodSel_001"
		Me.cmdTodSel_001.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_001.TabIndex = 48
		Me.cmdTodSel_001.Text = "&Seleciona Todos"
		Me.cmdTodSel_001.UseVisualStyleBackColor = False
		'
		'lstDados_001
		'
		Me.lstDados_001.CheckOnClick = True
		Me.lstDados_001.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_001.Location = New System.Drawing.Point(12, 8)
		Me.lstDados_001.Name = "lstDados_001"
		Me.lstDados_001.Size = New System.Drawing.Size(549, 148)
		Me.lstDados_001.TabIndex = 49
		'
		'SSTab2_TabPage2
		'
		Me.SSTab2_TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodSel_002)
		Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodDes_002)
		Me.SSTab2_TabPage2.Controls.Add(Me.lstDados_002)
		Me.SSTab2_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage2.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage2.Name = "SSTab2_TabPage2"
		Me.SSTab2_TabPage2.Size = New System.Drawing.Size(568, 196)
		Me.SSTab2_TabPage2.TabIndex = 2
		Me.SSTab2_TabPage2.Text = "Tipo de Pessoa"
		'
		'cmdTodSel_002
		'
		Me.cmdTodSel_002.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_002.Location = New System.Drawing.Point(461, 169)
		Me.cmdTodSel_002.Name = "cmdTodSel_002"
		Me.cmdTodSel_002.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_002.TabIndex = 50
		Me.cmdTodSel_002.Text = "&Seleciona Todos"
		Me.cmdTodSel_002.UseVisualStyleBackColor = False
		'
		'cmdTodDes_002
		'
		Me.cmdTodDes_002.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_002.Location = New System.Drawing.Point(356, 169)
		Me.cmdTodDes_002.Name = "cmdTodDes_002"
		Me.cmdTodDes_002.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_002.TabIndex = 51
		Me.cmdTodDes_002.Text = "&Desmarca Todos"
		Me.cmdTodDes_002.UseVisualStyleBackColor = False
		'
		'lstDados_002
		'
		Me.lstDados_002.CheckOnClick = True
		Me.lstDados_002.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_002.Location = New System.Drawing.Point(12, 8)
		Me.lstDados_002.Name = "lstDados_002"
		Me.lstDados_002.Size = New System.Drawing.Size(549, 148)
		Me.lstDados_002.TabIndex = 52
		'
		'SSTab2_TabPage3
		'
		Me.SSTab2_TabPage3.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage3.Controls.Add(Me.lstDados_003)
		Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodDes_003)
		Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodSel_003)
		Me.SSTab2_TabPage3.Controls.Add(Me.CRMATR1)
		Me.SSTab2_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage3.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage3.Name = "SSTab2_TabPage3"
		Me.SSTab2_TabPage3.Size = New System.Drawing.Size(568, 196)
		Me.SSTab2_TabPage3.TabIndex = 3
		Me.SSTab2_TabPage3.Text = "Colaborador Específico"
		'
		'lstDados_003
		'
		Me.lstDados_003.CheckOnClick = True
		Me.lstDados_003.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_003.Location = New System.Drawing.Point(12, 84)
		Me.lstDados_003.Name = "lstDados_003"
		Me.lstDados_003.Size = New System.Drawing.Size(549, 79)
		Me.lstDados_003.TabIndex = 55
		'
		'cmdTodDes_003
		'
		Me.cmdTodDes_003.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_003.Location = New System.Drawing.Point(356, 169)
		Me.cmdTodDes_003.Name = "cmdTodDes_003"
		Me.cmdTodDes_003.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_003.TabIndex = 54
		Me.cmdTodDes_003.Text = "&Desmarca Todos"
		Me.cmdTodDes_003.UseVisualStyleBackColor = False
		'
		'cmdTodSel_003
		'
		Me.cmdTodSel_003.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_003.Location = New System.Drawing.Point(461, 169)
		Me.cmdTodSel_003.Name = "cmdTodSel_003"
		Me.cmdTodSel_003.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_003.TabIndex = 53
		Me.cmdTodSel_003.Text = "&Seleciona Todos"
		Me.cmdTodSel_003.UseVisualStyleBackColor = False
		'
		'CRMATR1
		'
		Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
		Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRMATR1.Location = New System.Drawing.Point(8, 4)
		Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
		Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
		Me.CRMATR1.Name = "CRMATR1"
		Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
		Me.CRMATR1.Size = New System.Drawing.Size(553, 76)
		Me.CRMATR1.TabIndex = 56
		'
		'lblTitLista
		'
		Me.lblTitLista.AutoSize = True
		Me.lblTitLista.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitLista.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitLista.Location = New System.Drawing.Point(10, 207)
		Me.lblTitLista.Name = "lblTitLista"
		Me.lblTitLista.Size = New System.Drawing.Size(93, 13)
		Me.lblTitLista.TabIndex = 46
		Me.lblTitLista.Text = "Lista de Gerações"
		'
		'f77ESOCondAmbFatRisco
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(972, 598)
		Me.Controls.Add(Me.picOk)
		Me.Controls.Add(Me.frEventos)
		Me.Controls.Add(Me.cmdExportacao)
		Me.Controls.Add(Me.lstLista)
		Me.Controls.Add(Me.CmdBusca)
		Me.Controls.Add(Me.frCompetencia)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.lblTitLista)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.Picture1)
		Me.HelpContextID = 120307000
		Me.Location = New System.Drawing.Point(165, 72)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77ESOCondAmbFatRisco"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Condições Ambientais de Trabalho - Fatores de Risco, Insalubridade Periculosidad" & _
			"e e Aposentadoria Especial"
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picOk, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frEventos.ResumeLayout(False)
		Me.frCompetencia.ResumeLayout(False)
		Me.frCompetencia.PerformLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me.SSTab1_TabPage0.ResumeLayout(False)
		CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1_TabPage1.ResumeLayout(False)
		Me.frGeracao.ResumeLayout(False)
		Me.frGeracao.PerformLayout()
		Me.Frame2.ResumeLayout(False)
		Me.Frame4.ResumeLayout(False)
		Me.frIntervaloGeracao.ResumeLayout(False)
		Me.frIntervaloGeracao.PerformLayout()
		CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab2.ResumeLayout(False)
		Me.SSTab2_TabPage0.ResumeLayout(False)
		Me.SSTab2_TabPage1.ResumeLayout(False)
		Me.SSTab2_TabPage2.ResumeLayout(False)
		Me.SSTab2_TabPage3.ResumeLayout(False)
		CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
