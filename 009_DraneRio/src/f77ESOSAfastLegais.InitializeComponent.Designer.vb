Partial Class f77ESOSAfastLegais
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOSAfastLegais))
        Me.picOk = New VBLibrary.VB6PictureBox
        Me.frEventos = New VBLibrary.VB6Frame
        Me.opTipoEvento_001 = New VBLibrary.VB6OptionButton
        Me.opTipoEvento_000 = New VBLibrary.VB6OptionButton
        Me.cmdExportacao = New VBLibrary.VB6CommandButton
        Me.lstLista = New VBLibrary.VB6ListBox
        Me.CmdBusca = New VBLibrary.VB6CommandButton
        Me.Picture1 = New VBLibrary.VB6PictureBox
        Me.lblTitulo = New VBLibrary.VB6Label
        Me.lblDescrTitulo = New VBLibrary.VB6Label
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.frCompetencia = New VBLibrary.VB6Frame
        Me.txeCompet = New VBLibrary.VB6MaskEdBox
        Me.Label3 = New VBLibrary.VB6Label
        Me.SSTab1 = New VBLibrary.VB6SSTab
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.cmdGeraExclEvento = New VBLibrary.VB6CommandButton
        Me.cmdDesmarcaTodos = New VBLibrary.VB6CommandButton
        Me.cmdSelecionaTodos = New VBLibrary.VB6CommandButton
        Me.cmdExcluiEvento = New VBLibrary.VB6CommandButton
        Me.cmdAgenteCausador = New VBLibrary.VB6CommandButton
        Me.cmdParteAtingida = New VBLibrary.VB6CommandButton
        Me.GridHeader = New VBLibrary.VB6MSFlexGrid
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.frGeracao = New VBLibrary.VB6Frame
        Me.txcampo_004 = New VBLibrary.VB6TextBox
        Me.Label13 = New VBLibrary.VB6Label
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
        Me.opRet_001 = New VBLibrary.VB6OptionButton
        Me.opRet_000 = New VBLibrary.VB6OptionButton
        Me.frIntervaloGeracao = New VBLibrary.VB6Frame
        Me.txeDataInicial = New VBLibrary.VB6MaskEdBox
        Me.txeDataFinal = New VBLibrary.VB6MaskEdBox
        Me.Label5 = New VBLibrary.VB6Label
        Me.Label2 = New VBLibrary.VB6Label
        Me.cmdAtualizacao = New VBLibrary.VB6CommandButton
        Me.SSTab2 = New VBLibrary.VB6SSTab
        Me.SSTab2_TabPage0 = New System.Windows.Forms.TabPage
        Me.cmdTodDes_004 = New VBLibrary.VB6CommandButton
        Me.cmdTodSel_004 = New VBLibrary.VB6CommandButton
        Me.lstDados_004 = New VBLibrary.VB6CheckedListBox
        Me.SSTab2_TabPage1 = New System.Windows.Forms.TabPage
        Me.cmdTodDes_000 = New VBLibrary.VB6CommandButton
        Me.cmdTodSel_000 = New VBLibrary.VB6CommandButton
        Me.lstDados_000 = New VBLibrary.VB6CheckedListBox
        Me.SSTab2_TabPage2 = New System.Windows.Forms.TabPage
        Me.lstDados_001 = New VBLibrary.VB6CheckedListBox
        Me.cmdTodSel_001 = New VBLibrary.VB6CommandButton
        Me.cmdTodDes_001 = New VBLibrary.VB6CommandButton
        Me.SSTab2_TabPage3 = New System.Windows.Forms.TabPage
        Me.lstDados_002 = New VBLibrary.VB6CheckedListBox
        Me.cmdTodDes_002 = New VBLibrary.VB6CommandButton
        Me.cmdTodSel_002 = New VBLibrary.VB6CommandButton
        Me.SSTab2_TabPage4 = New System.Windows.Forms.TabPage
        Me.CRMATR1 = New CRSelMat80.CRMATR
        Me.lstDados_003 = New VBLibrary.VB6CheckedListBox
        Me.cmdTodDes_003 = New VBLibrary.VB6CommandButton
        Me.cmdTodSel_003 = New VBLibrary.VB6CommandButton
        Me.lblTitLista = New VBLibrary.VB6Label
        CType(Me.picOk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frEventos.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.SSTab2_TabPage4.SuspendLayout()
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picOk
        '
        Me.picOk.Appearance = VBLibrary.VB6AppearanceConstants.vb2D
        Me.picOk.BackColor = System.Drawing.SystemColors.Window
        Me.picOk.BackgroundImage = CType(resources.GetObject("picOk.BackgroundImage"), System.Drawing.Image)
        Me.picOk.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picOk.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picOk.Location = New System.Drawing.Point(4, 124)
        Me.picOk.Name = "picOk"
        Me.picOk.Size = New System.Drawing.Size(25, 17)
        Me.picOk.TabIndex = 58
        Me.picOk.Visible = False
        '
        'frEventos
        '
        Me.frEventos.BackColor = System.Drawing.SystemColors.Control
        Me.frEventos.Controls.Add(Me.opTipoEvento_001)
        Me.frEventos.Controls.Add(Me.opTipoEvento_000)
        Me.frEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frEventos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frEventos.Location = New System.Drawing.Point(8, 136)
        Me.frEventos.Name = "frEventos"
        Me.frEventos.Size = New System.Drawing.Size(177, 57)
        Me.frEventos.TabIndex = 11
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
        Me.opTipoEvento_001.Size = New System.Drawing.Size(168, 16)
        Me.opTipoEvento_001.TabIndex = 13
        Me.opTipoEvento_001.TabStop = True
        Me.opTipoEvento_001.Text = "Afastamentos Temporários"
        Me.opTipoEvento_001.UseVisualStyleBackColor = False
        '
        'opTipoEvento_000
        '
        Me.opTipoEvento_000.BackColor = System.Drawing.SystemColors.Control
        Me.opTipoEvento_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTipoEvento_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTipoEvento_000.Location = New System.Drawing.Point(5, 16)
        Me.opTipoEvento_000.Name = "opTipoEvento_000"
        Me.opTipoEvento_000.Size = New System.Drawing.Size(168, 16)
        Me.opTipoEvento_000.TabIndex = 12
        Me.opTipoEvento_000.TabStop = True
        Me.opTipoEvento_000.Text = "Comunicação Ac.Trab. (CAT)"
        Me.opTipoEvento_000.UseVisualStyleBackColor = False
        '
        'cmdExportacao
        '
        Me.cmdExportacao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExportacao.Enabled = False
        Me.cmdExportacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExportacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExportacao.Location = New System.Drawing.Point(7, 568)
        Me.cmdExportacao.Name = "cmdExportacao"
        Me.cmdExportacao.Size = New System.Drawing.Size(181, 21)
        Me.cmdExportacao.TabIndex = 6
        Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
        Me.cmdExportacao.UseVisualStyleBackColor = False
        '
        'lstLista
        '
        Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLista.Location = New System.Drawing.Point(8, 220)
        Me.lstLista.Name = "lstLista"
        Me.lstLista.Size = New System.Drawing.Size(177, 329)
        Me.lstLista.TabIndex = 5
        '
        'CmdBusca
        '
        Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdBusca.Location = New System.Drawing.Point(104, 196)
        Me.CmdBusca.Name = "CmdBusca"
        Me.CmdBusca.Size = New System.Drawing.Size(81, 21)
        Me.CmdBusca.TabIndex = 4
        Me.CmdBusca.Text = "Busca"
        Me.CmdBusca.UseVisualStyleBackColor = False
        Me.CmdBusca.Visible = False
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.lblTitulo)
        Me.Picture1.Controls.Add(Me.lblDescrTitulo)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(968, 49)
        Me.Picture1.TabIndex = 0
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(8, 4)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(188, 13)
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Text = "CAT, Afastamentos Temporários"
        '
        'lblDescrTitulo
        '
        Me.lblDescrTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescrTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDescrTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescrTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescrTitulo.Location = New System.Drawing.Point(32, 24)
        Me.lblDescrTitulo.Name = "lblDescrTitulo"
        Me.lblDescrTitulo.Size = New System.Drawing.Size(307, 21)
        Me.lblDescrTitulo.TabIndex = 2
        Me.lblDescrTitulo.Text = "Rotina de geração da CAT e afastamentos temporários."
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(968, 39)
        Me.CRTBAR1.TabIndex = 3
        '
        'frCompetencia
        '
        Me.frCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.frCompetencia.Controls.Add(Me.txeCompet)
        Me.frCompetencia.Controls.Add(Me.Label3)
        Me.frCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frCompetencia.Location = New System.Drawing.Point(8, 88)
        Me.frCompetencia.Name = "frCompetencia"
        Me.frCompetencia.Size = New System.Drawing.Size(177, 41)
        Me.frCompetencia.TabIndex = 8
        Me.frCompetencia.TabStop = False
        '
        'txeCompet
        '
        Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCompet.HidePromptOnLeave = True
        Me.txeCompet.Location = New System.Drawing.Point(81, 15)
        Me.txeCompet.Mask = "####/##"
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
        Me.Label3.Location = New System.Drawing.Point(9, 18)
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
        Me.SSTab1.Location = New System.Drawing.Point(192, 92)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(772, 501)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 14
        Me.SSTab1.TabMaxWidth = 0
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdGeraExclEvento)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdDesmarcaTodos)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdSelecionaTodos)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdExcluiEvento)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdAgenteCausador)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdParteAtingida)
        Me.SSTab1_TabPage0.Controls.Add(Me.GridHeader)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(764, 473)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Evento"
        '
        'cmdGeraExclEvento
        '
        Me.cmdGeraExclEvento.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGeraExclEvento.Enabled = False
        Me.cmdGeraExclEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGeraExclEvento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGeraExclEvento.Location = New System.Drawing.Point(368, 448)
        Me.cmdGeraExclEvento.Name = "cmdGeraExclEvento"
        Me.cmdGeraExclEvento.Size = New System.Drawing.Size(126, 21)
        Me.cmdGeraExclEvento.TabIndex = 44
        Me.cmdGeraExclEvento.Text = "Gera Evento Exclusão"
        Me.cmdGeraExclEvento.UseVisualStyleBackColor = False
        '
        'cmdDesmarcaTodos
        '
        Me.cmdDesmarcaTodos.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDesmarcaTodos.Enabled = False
        Me.cmdDesmarcaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesmarcaTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDesmarcaTodos.Location = New System.Drawing.Point(248, 448)
        Me.cmdDesmarcaTodos.Name = "cmdDesmarcaTodos"
        Me.cmdDesmarcaTodos.Size = New System.Drawing.Size(117, 21)
        Me.cmdDesmarcaTodos.TabIndex = 43
        Me.cmdDesmarcaTodos.Text = "Desmarca Todos"
        Me.cmdDesmarcaTodos.UseVisualStyleBackColor = False
        '
        'cmdSelecionaTodos
        '
        Me.cmdSelecionaTodos.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelecionaTodos.Enabled = False
        Me.cmdSelecionaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelecionaTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelecionaTodos.Location = New System.Drawing.Point(128, 448)
        Me.cmdSelecionaTodos.Name = "cmdSelecionaTodos"
        Me.cmdSelecionaTodos.Size = New System.Drawing.Size(117, 21)
        Me.cmdSelecionaTodos.TabIndex = 42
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
        Me.cmdExcluiEvento.Size = New System.Drawing.Size(117, 21)
        Me.cmdExcluiEvento.TabIndex = 41
        Me.cmdExcluiEvento.Text = "Exclusão Eventos"
        Me.cmdExcluiEvento.UseVisualStyleBackColor = False
        '
        'cmdAgenteCausador
        '
        Me.cmdAgenteCausador.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAgenteCausador.Enabled = False
        Me.cmdAgenteCausador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAgenteCausador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAgenteCausador.Location = New System.Drawing.Point(635, 448)
        Me.cmdAgenteCausador.Name = "cmdAgenteCausador"
        Me.cmdAgenteCausador.Size = New System.Drawing.Size(122, 21)
        Me.cmdAgenteCausador.TabIndex = 40
        Me.cmdAgenteCausador.Text = "Agentes Causadores"
        Me.cmdAgenteCausador.UseVisualStyleBackColor = False
        '
        'cmdParteAtingida
        '
        Me.cmdParteAtingida.BackColor = System.Drawing.SystemColors.Control
        Me.cmdParteAtingida.Enabled = False
        Me.cmdParteAtingida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdParteAtingida.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdParteAtingida.Location = New System.Drawing.Point(515, 448)
        Me.cmdParteAtingida.Name = "cmdParteAtingida"
        Me.cmdParteAtingida.Size = New System.Drawing.Size(117, 21)
        Me.cmdParteAtingida.TabIndex = 39
        Me.cmdParteAtingida.Text = "Partes Atingidas"
        Me.cmdParteAtingida.UseVisualStyleBackColor = False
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
        Me.GridHeader.TabIndex = 57
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.frGeracao)
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame2)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(764, 473)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Edição/Geração Evento"
        '
        'frGeracao
        '
        Me.frGeracao.BackColor = System.Drawing.SystemColors.Control
        Me.frGeracao.Controls.Add(Me.txcampo_004)
        Me.frGeracao.Controls.Add(Me.Label13)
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
        Me.frGeracao.Location = New System.Drawing.Point(12, 8)
        Me.frGeracao.Name = "frGeracao"
        Me.frGeracao.Size = New System.Drawing.Size(741, 185)
        Me.frGeracao.TabIndex = 45
        Me.frGeracao.TabStop = False
        Me.frGeracao.Text = "Ediçao do Evento"
        '
        'txcampo_004
        '
        Me.txcampo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txcampo_004.Location = New System.Drawing.Point(428, 156)
        Me.txcampo_004.Name = "txcampo_004"
        Me.txcampo_004.Size = New System.Drawing.Size(281, 20)
        Me.txcampo_004.TabIndex = 64
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(428, 140)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(105, 13)
        Me.Label13.TabIndex = 65
        Me.Label13.Text = "Nro. Recibo Retorno"
        '
        'txCampo_000
        '
        Me.txCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_000.Location = New System.Drawing.Point(12, 36)
        Me.txCampo_000.Name = "txCampo_000"
        Me.txCampo_000.Size = New System.Drawing.Size(36, 20)
        Me.txCampo_000.TabIndex = 49
        '
        'txCampo_001
        '
        Me.txCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_001.Location = New System.Drawing.Point(12, 76)
        Me.txCampo_001.Name = "txCampo_001"
        Me.txCampo_001.Size = New System.Drawing.Size(36, 20)
        Me.txCampo_001.TabIndex = 48
        '
        'txCampo_008
        '
        Me.txCampo_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_008.Location = New System.Drawing.Point(12, 116)
        Me.txCampo_008.Name = "txCampo_008"
        Me.txCampo_008.Size = New System.Drawing.Size(36, 20)
        Me.txCampo_008.TabIndex = 47
        '
        'txCampo_009
        '
        Me.txCampo_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_009.Location = New System.Drawing.Point(12, 156)
        Me.txCampo_009.Name = "txCampo_009"
        Me.txCampo_009.Size = New System.Drawing.Size(199, 20)
        Me.txCampo_009.TabIndex = 46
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
        Me.Label10.TabIndex = 56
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
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "Seleção Exportação"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.SystemColors.Control
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label79.Location = New System.Drawing.Point(53, 40)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(77, 13)
        Me.Label79.TabIndex = 54
        Me.Label79.Text = "(S-Sim N-Não )"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.SystemColors.Control
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label80.Location = New System.Drawing.Point(53, 80)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(77, 13)
        Me.Label80.TabIndex = 53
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
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "Ind. Retificação"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(53, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 51
        Me.Label6.Text = "(1-Não 2-Sim)"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(9, 140)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(107, 13)
        Me.Label8.TabIndex = 50
        Me.Label8.Text = "Nro. Recibo Original"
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
        Me.Frame4.Controls.Add(Me.opRet_001)
        Me.Frame4.Controls.Add(Me.opRet_000)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(600, 154)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(125, 37)
        Me.Frame4.TabIndex = 60
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Retificação"
        '
        'opRet_001
        '
        Me.opRet_001.BackColor = System.Drawing.SystemColors.Control
        Me.opRet_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opRet_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opRet_001.Location = New System.Drawing.Point(76, 16)
        Me.opRet_001.Name = "opRet_001"
        Me.opRet_001.Size = New System.Drawing.Size(44, 15)
        Me.opRet_001.TabIndex = 61
        Me.opRet_001.TabStop = True
        Me.opRet_001.Text = "Sim"
        Me.ToolTip1.SetToolTip(Me.opRet_001, "Processo executado somente em eventos já enviados com sucesso ao eSocial.")
        Me.opRet_001.UseVisualStyleBackColor = False
        '
        'opRet_000
        '
        Me.opRet_000.BackColor = System.Drawing.SystemColors.Control
        Me.opRet_000.Checked = True
        Me.opRet_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opRet_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opRet_000.Location = New System.Drawing.Point(12, 16)
        Me.opRet_000.Name = "opRet_000"
        Me.opRet_000.Size = New System.Drawing.Size(45, 16)
        Me.opRet_000.TabIndex = 60
        Me.opRet_000.TabStop = True
        Me.opRet_000.Text = "Não"
        Me.opRet_000.UseVisualStyleBackColor = False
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
        Me.frIntervaloGeracao.Location = New System.Drawing.Point(600, 36)
        Me.frIntervaloGeracao.Name = "frIntervaloGeracao"
        Me.frIntervaloGeracao.Size = New System.Drawing.Size(125, 113)
        Me.frIntervaloGeracao.TabIndex = 17
        Me.frIntervaloGeracao.TabStop = False
        Me.frIntervaloGeracao.Text = "Intervalo de Geração"
        '
        'txeDataInicial
        '
        Me.txeDataInicial.AllowPromptAsInput = False
        Me.txeDataInicial.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataInicial.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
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
        Me.txeDataFinal.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataFinal.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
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
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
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
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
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
        Me.cmdAtualizacao.Location = New System.Drawing.Point(596, 220)
        Me.cmdAtualizacao.Name = "cmdAtualizacao"
        Me.cmdAtualizacao.Size = New System.Drawing.Size(132, 21)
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
        Me.SSTab2.Controls.Add(Me.SSTab2_TabPage4)
        Me.SSTab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab2.Location = New System.Drawing.Point(12, 20)
        Me.SSTab2.Multiline = True
        Me.SSTab2.Name = "SSTab2"
        Me.SSTab2.SelectedIndex = 0
        Me.SSTab2.ShowToolTips = True
        Me.SSTab2.Size = New System.Drawing.Size(577, 225)
        Me.SSTab2.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab2.Tab = 0
        Me.SSTab2.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab2.TabIndex = 22
        Me.SSTab2.TabMaxWidth = 0
        '
        'SSTab2_TabPage0
        '
        Me.SSTab2_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodDes_004)
        Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodSel_004)
        Me.SSTab2_TabPage0.Controls.Add(Me.lstDados_004)
        Me.SSTab2_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage0.Name = "SSTab2_TabPage0"
        Me.SSTab2_TabPage0.Size = New System.Drawing.Size(569, 197)
        Me.SSTab2_TabPage0.TabIndex = 0
        Me.SSTab2_TabPage0.Text = "Opções de Geração de Eventos"
        '
        'cmdTodDes_004
        '
        Me.cmdTodDes_004.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodDes_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodDes_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodDes_004.Location = New System.Drawing.Point(356, 172)
        Me.cmdTodDes_004.Name = "cmdTodDes_004"
        Me.cmdTodDes_004.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodDes_004.TabIndex = 37
        Me.cmdTodDes_004.Text = "&Desmarca Todos"
        Me.cmdTodDes_004.UseVisualStyleBackColor = False
        '
        'cmdTodSel_004
        '
        Me.cmdTodSel_004.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodSel_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodSel_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodSel_004.Location = New System.Drawing.Point(461, 172)
        Me.cmdTodSel_004.Name = "cmdTodSel_004"
        Me.cmdTodSel_004.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodSel_004.TabIndex = 36
        Me.cmdTodSel_004.Text = "&Seleciona Todos"
        Me.cmdTodSel_004.UseVisualStyleBackColor = False
        '
        'lstDados_004
        '
        Me.lstDados_004.CheckOnClick = True
        Me.lstDados_004.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDados_004.Location = New System.Drawing.Point(12, 8)
        Me.lstDados_004.Name = "lstDados_004"
        Me.lstDados_004.Size = New System.Drawing.Size(549, 148)
        Me.lstDados_004.TabIndex = 35
        '
        'SSTab2_TabPage1
        '
        Me.SSTab2_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodDes_000)
        Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodSel_000)
        Me.SSTab2_TabPage1.Controls.Add(Me.lstDados_000)
        Me.SSTab2_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage1.Name = "SSTab2_TabPage1"
        Me.SSTab2_TabPage1.Size = New System.Drawing.Size(569, 197)
        Me.SSTab2_TabPage1.TabIndex = 1
        Me.SSTab2_TabPage1.Text = "Filial"
        '
        'cmdTodDes_000
        '
        Me.cmdTodDes_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodDes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodDes_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodDes_000.Location = New System.Drawing.Point(356, 172)
        Me.cmdTodDes_000.Name = "cmdTodDes_000"
        Me.cmdTodDes_000.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodDes_000.TabIndex = 34
        Me.cmdTodDes_000.Text = "&Desmarca Todos"
        Me.cmdTodDes_000.UseVisualStyleBackColor = False
        '
        'cmdTodSel_000
        '
        Me.cmdTodSel_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodSel_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodSel_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodSel_000.Location = New System.Drawing.Point(461, 172)
        Me.cmdTodSel_000.Name = "cmdTodSel_000"
        Me.cmdTodSel_000.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodSel_000.TabIndex = 33
        Me.cmdTodSel_000.Text = "&Seleciona Todos"
        Me.cmdTodSel_000.UseVisualStyleBackColor = False
        '
        'lstDados_000
        '
        Me.lstDados_000.CheckOnClick = True
        Me.lstDados_000.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDados_000.Location = New System.Drawing.Point(12, 8)
        Me.lstDados_000.Name = "lstDados_000"
        Me.lstDados_000.Size = New System.Drawing.Size(549, 148)
        Me.lstDados_000.TabIndex = 32
        '
        'SSTab2_TabPage2
        '
        Me.SSTab2_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage2.Controls.Add(Me.lstDados_001)
        Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodSel_001)
        Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodDes_001)
        Me.SSTab2_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage2.Name = "SSTab2_TabPage2"
        Me.SSTab2_TabPage2.Size = New System.Drawing.Size(569, 197)
        Me.SSTab2_TabPage2.TabIndex = 2
        Me.SSTab2_TabPage2.Text = "Lotação"
        '
        'lstDados_001
        '
        Me.lstDados_001.CheckOnClick = True
        Me.lstDados_001.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDados_001.Location = New System.Drawing.Point(12, 8)
        Me.lstDados_001.Name = "lstDados_001"
        Me.lstDados_001.Size = New System.Drawing.Size(549, 148)
        Me.lstDados_001.TabIndex = 29
        '
        'cmdTodSel_001
        '
        Me.cmdTodSel_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodSel_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodSel_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodSel_001.Location = New System.Drawing.Point(461, 172)
        Me.cmdTodSel_001.Name = "cmdTodSel_001"
        Me.cmdTodSel_001.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodSel_001.TabIndex = 30
        Me.cmdTodSel_001.Text = "&Seleciona Todos"
        Me.cmdTodSel_001.UseVisualStyleBackColor = False
        '
        'cmdTodDes_001
        '
        Me.cmdTodDes_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodDes_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodDes_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodDes_001.Location = New System.Drawing.Point(356, 172)
        Me.cmdTodDes_001.Name = "cmdTodDes_001"
        Me.cmdTodDes_001.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodDes_001.TabIndex = 31
        Me.cmdTodDes_001.Text = "&Desmarca Todos"
        Me.cmdTodDes_001.UseVisualStyleBackColor = False
        '
        'SSTab2_TabPage3
        '
        Me.SSTab2_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage3.Controls.Add(Me.lstDados_002)
        Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodDes_002)
        Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodSel_002)
        Me.SSTab2_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage3.Name = "SSTab2_TabPage3"
        Me.SSTab2_TabPage3.Size = New System.Drawing.Size(569, 197)
        Me.SSTab2_TabPage3.TabIndex = 3
        Me.SSTab2_TabPage3.Text = "Tipo de Pessoa"
        '
        'lstDados_002
        '
        Me.lstDados_002.CheckOnClick = True
        Me.lstDados_002.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDados_002.Location = New System.Drawing.Point(12, 8)
        Me.lstDados_002.Name = "lstDados_002"
        Me.lstDados_002.Size = New System.Drawing.Size(549, 148)
        Me.lstDados_002.TabIndex = 26
        '
        'cmdTodDes_002
        '
        Me.cmdTodDes_002.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodDes_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodDes_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodDes_002.Location = New System.Drawing.Point(356, 172)
        Me.cmdTodDes_002.Name = "cmdTodDes_002"
        Me.cmdTodDes_002.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodDes_002.TabIndex = 27
        Me.cmdTodDes_002.Text = "&Desmarca Todos"
        Me.cmdTodDes_002.UseVisualStyleBackColor = False
        '
        'cmdTodSel_002
        '
        Me.cmdTodSel_002.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodSel_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodSel_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodSel_002.Location = New System.Drawing.Point(461, 172)
        Me.cmdTodSel_002.Name = "cmdTodSel_002"
        Me.cmdTodSel_002.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodSel_002.TabIndex = 28
        Me.cmdTodSel_002.Text = "&Seleciona Todos"
        Me.cmdTodSel_002.UseVisualStyleBackColor = False
        '
        'SSTab2_TabPage4
        '
        Me.SSTab2_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage4.Controls.Add(Me.CRMATR1)
        Me.SSTab2_TabPage4.Controls.Add(Me.lstDados_003)
        Me.SSTab2_TabPage4.Controls.Add(Me.cmdTodDes_003)
        Me.SSTab2_TabPage4.Controls.Add(Me.cmdTodSel_003)
        Me.SSTab2_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage4.Name = "SSTab2_TabPage4"
        Me.SSTab2_TabPage4.Size = New System.Drawing.Size(569, 197)
        Me.SSTab2_TabPage4.TabIndex = 4
        Me.SSTab2_TabPage4.Text = "Colaborador Específico"
        '
        'CRMATR1
        '
        Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRMATR1.Location = New System.Drawing.Point(8, 4)
        Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
        Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
        Me.CRMATR1.Name = "CRMATR1"
        Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.CRMATR1.Size = New System.Drawing.Size(554, 76)
        Me.CRMATR1.TabIndex = 38
        '
        'lstDados_003
        '
        Me.lstDados_003.CheckOnClick = True
        Me.lstDados_003.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDados_003.Location = New System.Drawing.Point(12, 84)
        Me.lstDados_003.Name = "lstDados_003"
        Me.lstDados_003.Size = New System.Drawing.Size(549, 79)
        Me.lstDados_003.TabIndex = 23
        '
        'cmdTodDes_003
        '
        Me.cmdTodDes_003.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodDes_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodDes_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodDes_003.Location = New System.Drawing.Point(356, 172)
        Me.cmdTodDes_003.Name = "cmdTodDes_003"
        Me.cmdTodDes_003.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodDes_003.TabIndex = 24
        Me.cmdTodDes_003.Text = "&Desmarca Todos"
        Me.cmdTodDes_003.UseVisualStyleBackColor = False
        '
        'cmdTodSel_003
        '
        Me.cmdTodSel_003.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodSel_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodSel_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodSel_003.Location = New System.Drawing.Point(461, 172)
        Me.cmdTodSel_003.Name = "cmdTodSel_003"
        Me.cmdTodSel_003.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodSel_003.TabIndex = 25
        Me.cmdTodSel_003.Text = "&Seleciona Todos"
        Me.cmdTodSel_003.UseVisualStyleBackColor = False
        '
        'lblTitLista
        '
        Me.lblTitLista.AutoSize = True
        Me.lblTitLista.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitLista.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitLista.Location = New System.Drawing.Point(5, 201)
        Me.lblTitLista.Name = "lblTitLista"
        Me.lblTitLista.Size = New System.Drawing.Size(93, 13)
        Me.lblTitLista.TabIndex = 7
        Me.lblTitLista.Text = "Lista de Gerações"
        '
        'f77ESOSAfastLegais
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(968, 599)
        Me.Controls.Add(Me.picOk)
        Me.Controls.Add(Me.frEventos)
        Me.Controls.Add(Me.cmdExportacao)
        Me.Controls.Add(Me.lstLista)
        Me.Controls.Add(Me.CmdBusca)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.frCompetencia)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.lblTitLista)
        Me.Controls.Add(Me.Picture1)
        Me.HelpContextID = 120307000
        Me.Location = New System.Drawing.Point(81, 87)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ESOSAfastLegais"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CAT, Afastamentos Temporários"
        CType(Me.picOk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frEventos.ResumeLayout(False)
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.SSTab2_TabPage4.ResumeLayout(False)
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
#End Region
End Class
