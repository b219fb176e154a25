Partial Class f77ESOS1210PagtoRendTrab
    Inherits VBLibrary.VB6Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOS1210PagtoRendTrab))
    Me.picOk = New VBLibrary.VB6PictureBox
    Me.cmdExportacao = New VBLibrary.VB6CommandButton
    Me.frCompetencia = New VBLibrary.VB6Frame
    Me.txeCompet = New VBLibrary.VB6MaskEdBox
    Me.Label3 = New VBLibrary.VB6Label
    Me.SSTab1 = New VBLibrary.VB6SSTab
    Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
    Me.cmd5002 = New VBLibrary.VB6CommandButton
    Me.CmdPagtoAntESocial = New VBLibrary.VB6CommandButton
    Me.cmdRubricas = New VBLibrary.VB6CommandButton
    Me.cmdExcluiEvento = New VBLibrary.VB6CommandButton
    Me.cmdSelecionaTodos = New VBLibrary.VB6CommandButton
    Me.cmdDesmarcaTodos = New VBLibrary.VB6CommandButton
    Me.cmdGeraExclEvento = New VBLibrary.VB6CommandButton
    Me.GridHeader = New VBLibrary.VB6MSFlexGrid
    Me.GridDetalhe = New VBLibrary.VB6MSFlexGrid
    Me.lblNomeColab = New VBLibrary.VB6Label
    Me.lblCPF = New VBLibrary.VB6Label
    Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage
    Me.Frame1 = New VBLibrary.VB6Frame
    Me.txCampo_009 = New VBLibrary.VB6TextBox
    Me.txCampo_008 = New VBLibrary.VB6TextBox
    Me.txCampo_001 = New VBLibrary.VB6TextBox
    Me.txCampo_000 = New VBLibrary.VB6TextBox
    Me.Label8 = New VBLibrary.VB6Label
    Me.Label6 = New VBLibrary.VB6Label
    Me.Label11 = New VBLibrary.VB6Label
    Me.Label80 = New VBLibrary.VB6Label
    Me.Label79 = New VBLibrary.VB6Label
    Me.Label9 = New VBLibrary.VB6Label
    Me.Label10 = New VBLibrary.VB6Label
    Me.frGeracao = New VBLibrary.VB6Frame
    Me.Frame2 = New VBLibrary.VB6Frame
    Me.txeCompetFiltro = New VBLibrary.VB6MaskEdBox
    Me.Label1 = New VBLibrary.VB6Label
    Me.Frame4 = New VBLibrary.VB6Frame
    Me.opRet_001 = New VBLibrary.VB6OptionButton
    Me.opRet_000 = New VBLibrary.VB6OptionButton
    Me.cmdAtualizacao = New VBLibrary.VB6CommandButton
    Me.SSTab2 = New VBLibrary.VB6SSTab
    Me.SSTab2_TabPage0 = New System.Windows.Forms.TabPage
    Me.frTpPgto = New VBLibrary.VB6Frame
    Me.lstDados_000 = New VBLibrary.VB6CheckedListBox
    Me.SSTab2_TabPage1 = New System.Windows.Forms.TabPage
    Me.cmdTodDes_001 = New VBLibrary.VB6CommandButton
    Me.cmdTodSel_001 = New VBLibrary.VB6CommandButton
    Me.lstDados_001 = New VBLibrary.VB6CheckedListBox
    Me.CRMATR1 = New CRSelMat80.CRMATR
    Me.lstLista = New VBLibrary.VB6ListBox
    Me.CmdBusca = New VBLibrary.VB6CommandButton
    Me.CRTBAR1 = New CRToolBar80.CRTBAR
    Me.Picture1 = New VBLibrary.VB6PictureBox
    Me.lblTitulo = New VBLibrary.VB6Label
    Me.lblDescrTitulo = New VBLibrary.VB6Label
    Me.lblTitLista = New VBLibrary.VB6Label
    Me.lblOpcProc = New VBLibrary.VB6Label
    CType(Me.picOk, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.frCompetencia.SuspendLayout()
    CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SSTab1.SuspendLayout()
    Me.SSTab1_TabPage0.SuspendLayout()
    CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.GridDetalhe, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SSTab1_TabPage1.SuspendLayout()
    Me.Frame1.SuspendLayout()
    Me.frGeracao.SuspendLayout()
    Me.Frame2.SuspendLayout()
    Me.Frame4.SuspendLayout()
    CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SSTab2.SuspendLayout()
    Me.SSTab2_TabPage0.SuspendLayout()
    Me.frTpPgto.SuspendLayout()
    Me.SSTab2_TabPage1.SuspendLayout()
    CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Picture1.SuspendLayout()
    Me.SuspendLayout()
    '
    'picOk
    '
    Me.picOk.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
    Me.picOk.BackColor = System.Drawing.SystemColors.Window
    Me.picOk.BackgroundImage = CType(resources.GetObject("picOk.BackgroundImage"), System.Drawing.Image)
    Me.picOk.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
    Me.picOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picOk.ForeColor = System.Drawing.SystemColors.WindowText
    Me.picOk.Location = New System.Drawing.Point(8, 140)
    Me.picOk.Name = "picOk"
    Me.picOk.Size = New System.Drawing.Size(25, 13)
    Me.picOk.TabIndex = 32
    Me.picOk.Visible = False
    '
    'cmdExportacao
    '
    Me.cmdExportacao.BackColor = System.Drawing.SystemColors.Control
    Me.cmdExportacao.Enabled = False
    Me.cmdExportacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdExportacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdExportacao.Location = New System.Drawing.Point(6, 568)
    Me.cmdExportacao.Name = "cmdExportacao"
    Me.cmdExportacao.Size = New System.Drawing.Size(182, 21)
    Me.cmdExportacao.TabIndex = 12
    Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
    Me.cmdExportacao.UseVisualStyleBackColor = False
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
    Me.frCompetencia.Size = New System.Drawing.Size(177, 45)
    Me.frCompetencia.TabIndex = 9
    Me.frCompetencia.TabStop = False
    '
    'txeCompet
    '
    Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
    Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txeCompet.HidePromptOnLeave = True
    Me.txeCompet.Location = New System.Drawing.Point(83, 16)
    Me.txeCompet.Mask = "####/##"
    Me.txeCompet.Name = "txeCompet"
    Me.txeCompet.ResetOnPrompt = False
    Me.txeCompet.ResetOnSpace = False
    Me.txeCompet.Size = New System.Drawing.Size(65, 20)
    Me.txeCompet.TabIndex = 10
    Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Location = New System.Drawing.Point(11, 19)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(69, 13)
    Me.Label3.TabIndex = 11
    Me.Label3.Text = "Competência"
    '
    'SSTab1
    '
    Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
    Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
    Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
    Me.SSTab1.Location = New System.Drawing.Point(196, 88)
    Me.SSTab1.Multiline = True
    Me.SSTab1.Name = "SSTab1"
    Me.SSTab1.SelectedIndex = 0
    Me.SSTab1.ShowToolTips = True
    Me.SSTab1.Size = New System.Drawing.Size(806, 505)
    Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
    Me.SSTab1.Tab = 0
    Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
    Me.SSTab1.TabIndex = 7
    Me.SSTab1.TabMaxWidth = 0
    '
    'SSTab1_TabPage0
    '
    Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
    Me.SSTab1_TabPage0.Controls.Add(Me.cmd5002)
    Me.SSTab1_TabPage0.Controls.Add(Me.CmdPagtoAntESocial)
    Me.SSTab1_TabPage0.Controls.Add(Me.cmdRubricas)
    Me.SSTab1_TabPage0.Controls.Add(Me.cmdExcluiEvento)
    Me.SSTab1_TabPage0.Controls.Add(Me.cmdSelecionaTodos)
    Me.SSTab1_TabPage0.Controls.Add(Me.cmdDesmarcaTodos)
    Me.SSTab1_TabPage0.Controls.Add(Me.cmdGeraExclEvento)
    Me.SSTab1_TabPage0.Controls.Add(Me.GridHeader)
    Me.SSTab1_TabPage0.Controls.Add(Me.GridDetalhe)
    Me.SSTab1_TabPage0.Controls.Add(Me.lblNomeColab)
    Me.SSTab1_TabPage0.Controls.Add(Me.lblCPF)
    Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
    Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
    Me.SSTab1_TabPage0.Size = New System.Drawing.Size(798, 477)
    Me.SSTab1_TabPage0.TabIndex = 0
    Me.SSTab1_TabPage0.Text = "Evento"
    '
    'cmd5002
    '
    Me.cmd5002.BackColor = System.Drawing.SystemColors.Control
    Me.cmd5002.Enabled = False
    Me.cmd5002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmd5002.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmd5002.Location = New System.Drawing.Point(672, 263)
    Me.cmd5002.Name = "cmd5002"
    Me.cmd5002.Size = New System.Drawing.Size(117, 21)
    Me.cmd5002.TabIndex = 51
    Me.cmd5002.Text = "Retorno S-5002"
    Me.cmd5002.UseVisualStyleBackColor = False
    '
    'CmdPagtoAntESocial
    '
    Me.CmdPagtoAntESocial.BackColor = System.Drawing.SystemColors.Control
    Me.CmdPagtoAntESocial.Enabled = False
    Me.CmdPagtoAntESocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CmdPagtoAntESocial.ForeColor = System.Drawing.SystemColors.ControlText
    Me.CmdPagtoAntESocial.Location = New System.Drawing.Point(588, 452)
    Me.CmdPagtoAntESocial.Name = "CmdPagtoAntESocial"
    Me.CmdPagtoAntESocial.Size = New System.Drawing.Size(205, 21)
    Me.CmdPagtoAntESocial.TabIndex = 49
    Me.CmdPagtoAntESocial.Text = "Pagamentos Anteriores eSocial"
    Me.CmdPagtoAntESocial.UseVisualStyleBackColor = False
    '
    'cmdRubricas
    '
    Me.cmdRubricas.BackColor = System.Drawing.SystemColors.Control
    Me.cmdRubricas.Enabled = False
    Me.cmdRubricas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdRubricas.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdRubricas.Location = New System.Drawing.Point(380, 452)
    Me.cmdRubricas.Name = "cmdRubricas"
    Me.cmdRubricas.Size = New System.Drawing.Size(205, 21)
    Me.cmdRubricas.TabIndex = 48
    Me.cmdRubricas.Text = "Rubricas IRRF, Pensão"
    Me.cmdRubricas.UseVisualStyleBackColor = False
    '
    'cmdExcluiEvento
    '
    Me.cmdExcluiEvento.BackColor = System.Drawing.SystemColors.Control
    Me.cmdExcluiEvento.Enabled = False
    Me.cmdExcluiEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdExcluiEvento.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdExcluiEvento.Location = New System.Drawing.Point(8, 264)
    Me.cmdExcluiEvento.Name = "cmdExcluiEvento"
    Me.cmdExcluiEvento.Size = New System.Drawing.Size(117, 21)
    Me.cmdExcluiEvento.TabIndex = 31
    Me.cmdExcluiEvento.Text = "Exclusão Eventos"
    Me.cmdExcluiEvento.UseVisualStyleBackColor = False
    '
    'cmdSelecionaTodos
    '
    Me.cmdSelecionaTodos.BackColor = System.Drawing.SystemColors.Control
    Me.cmdSelecionaTodos.Enabled = False
    Me.cmdSelecionaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdSelecionaTodos.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdSelecionaTodos.Location = New System.Drawing.Point(128, 264)
    Me.cmdSelecionaTodos.Name = "cmdSelecionaTodos"
    Me.cmdSelecionaTodos.Size = New System.Drawing.Size(117, 21)
    Me.cmdSelecionaTodos.TabIndex = 30
    Me.cmdSelecionaTodos.Text = "Seleciona Todos"
    Me.cmdSelecionaTodos.UseVisualStyleBackColor = False
    '
    'cmdDesmarcaTodos
    '
    Me.cmdDesmarcaTodos.BackColor = System.Drawing.SystemColors.Control
    Me.cmdDesmarcaTodos.Enabled = False
    Me.cmdDesmarcaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdDesmarcaTodos.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdDesmarcaTodos.Location = New System.Drawing.Point(248, 264)
    Me.cmdDesmarcaTodos.Name = "cmdDesmarcaTodos"
    Me.cmdDesmarcaTodos.Size = New System.Drawing.Size(117, 21)
    Me.cmdDesmarcaTodos.TabIndex = 29
    Me.cmdDesmarcaTodos.Text = "Desmarca Todos"
    Me.cmdDesmarcaTodos.UseVisualStyleBackColor = False
    '
    'cmdGeraExclEvento
    '
    Me.cmdGeraExclEvento.BackColor = System.Drawing.SystemColors.Control
    Me.cmdGeraExclEvento.Enabled = False
    Me.cmdGeraExclEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdGeraExclEvento.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdGeraExclEvento.Location = New System.Drawing.Point(368, 264)
    Me.cmdGeraExclEvento.Name = "cmdGeraExclEvento"
    Me.cmdGeraExclEvento.Size = New System.Drawing.Size(129, 21)
    Me.cmdGeraExclEvento.TabIndex = 28
    Me.cmdGeraExclEvento.Text = "Gera Evento Exclusão"
    Me.cmdGeraExclEvento.UseVisualStyleBackColor = False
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
    Me.GridHeader.GridLineWidth = CType(0, Short)
    Me.GridHeader.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
    Me.GridHeader.Location = New System.Drawing.Point(8, 8)
    Me.GridHeader.Name = "GridHeader"
    Me.GridHeader.Redraw = False
    Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
    Me.GridHeader.Size = New System.Drawing.Size(785, 249)
    Me.GridHeader.TabIndex = 8
    '
    'GridDetalhe
    '
    Me.GridDetalhe.AllowBigSelection = False
    Me.GridDetalhe.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
    Me.GridDetalhe.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
    Me.GridDetalhe.BackColorBkg = System.Drawing.Color.Empty
    Me.GridDetalhe.BackColorFixed = System.Drawing.Color.Empty
    Me.GridDetalhe.BackColorSel = System.Drawing.Color.Empty
    Me.GridDetalhe.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
    Me.GridDetalhe.Cols = 34
    Me.GridDetalhe.FixedCols = 0
    Me.GridDetalhe.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
    Me.GridDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GridDetalhe.ForeColorFixed = System.Drawing.Color.Empty
    Me.GridDetalhe.ForeColorSel = System.Drawing.Color.Empty
    Me.GridDetalhe.FormatString = Nothing
    Me.GridDetalhe.GridColor = System.Drawing.Color.Empty
    Me.GridDetalhe.GridColorFixed = System.Drawing.Color.Empty
    Me.GridDetalhe.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
    Me.GridDetalhe.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
    Me.GridDetalhe.GridLineWidth = CType(0, Short)
    Me.GridDetalhe.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
    Me.GridDetalhe.Location = New System.Drawing.Point(8, 316)
    Me.GridDetalhe.Name = "GridDetalhe"
    Me.GridDetalhe.Redraw = False
    Me.GridDetalhe.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
    Me.GridDetalhe.Size = New System.Drawing.Size(785, 129)
    Me.GridDetalhe.TabIndex = 43
    '
    'lblNomeColab
    '
    Me.lblNomeColab.BackColor = System.Drawing.SystemColors.Control
    Me.lblNomeColab.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
    Me.lblNomeColab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblNomeColab.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblNomeColab.Location = New System.Drawing.Point(200, 292)
    Me.lblNomeColab.Name = "lblNomeColab"
    Me.lblNomeColab.Size = New System.Drawing.Size(589, 17)
    Me.lblNomeColab.TabIndex = 45
    '
    'lblCPF
    '
    Me.lblCPF.BackColor = System.Drawing.SystemColors.Control
    Me.lblCPF.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
    Me.lblCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCPF.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblCPF.Location = New System.Drawing.Point(8, 292)
    Me.lblCPF.Name = "lblCPF"
    Me.lblCPF.Size = New System.Drawing.Size(189, 17)
    Me.lblCPF.TabIndex = 44
    '
    'SSTab1_TabPage1
    '
    Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
    Me.SSTab1_TabPage1.Controls.Add(Me.Frame1)
    Me.SSTab1_TabPage1.Controls.Add(Me.frGeracao)
    Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
    Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
    Me.SSTab1_TabPage1.Size = New System.Drawing.Size(798, 477)
    Me.SSTab1_TabPage1.TabIndex = 1
    Me.SSTab1_TabPage1.Text = "Edição/Geração Evento"
    '
    'Frame1
    '
    Me.Frame1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame1.Controls.Add(Me.txCampo_009)
    Me.Frame1.Controls.Add(Me.txCampo_008)
    Me.Frame1.Controls.Add(Me.txCampo_001)
    Me.Frame1.Controls.Add(Me.txCampo_000)
    Me.Frame1.Controls.Add(Me.Label8)
    Me.Frame1.Controls.Add(Me.Label6)
    Me.Frame1.Controls.Add(Me.Label11)
    Me.Frame1.Controls.Add(Me.Label80)
    Me.Frame1.Controls.Add(Me.Label79)
    Me.Frame1.Controls.Add(Me.Label9)
    Me.Frame1.Controls.Add(Me.Label10)
    Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame1.Location = New System.Drawing.Point(16, 8)
    Me.Frame1.Name = "Frame1"
    Me.Frame1.Size = New System.Drawing.Size(769, 189)
    Me.Frame1.TabIndex = 16
    Me.Frame1.TabStop = False
    Me.Frame1.Text = "Ediçao do Evento"
    '
    'txCampo_009
    '
    Me.txCampo_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txCampo_009.Location = New System.Drawing.Point(12, 156)
    Me.txCampo_009.Name = "txCampo_009"
    Me.txCampo_009.Size = New System.Drawing.Size(199, 20)
    Me.txCampo_009.TabIndex = 20
    '
    'txCampo_008
    '
    Me.txCampo_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txCampo_008.Location = New System.Drawing.Point(12, 116)
    Me.txCampo_008.Name = "txCampo_008"
    Me.txCampo_008.Size = New System.Drawing.Size(36, 20)
    Me.txCampo_008.TabIndex = 19
    '
    'txCampo_001
    '
    Me.txCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txCampo_001.Location = New System.Drawing.Point(12, 76)
    Me.txCampo_001.Name = "txCampo_001"
    Me.txCampo_001.Size = New System.Drawing.Size(36, 20)
    Me.txCampo_001.TabIndex = 18
    '
    'txCampo_000
    '
    Me.txCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txCampo_000.Location = New System.Drawing.Point(12, 36)
    Me.txCampo_000.Name = "txCampo_000"
    Me.txCampo_000.Size = New System.Drawing.Size(36, 20)
    Me.txCampo_000.TabIndex = 17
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
    Me.Label8.TabIndex = 27
    Me.Label8.Text = "Nro. Recibo"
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
    Me.Label6.TabIndex = 26
    Me.Label6.Text = "(1-Não 2-Sim)"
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
    Me.Label11.TabIndex = 25
    Me.Label11.Text = "Ind. Retificação"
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
    Me.Label80.TabIndex = 24
    Me.Label80.Text = "(S-Sim N-Não )"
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
    Me.Label79.TabIndex = 23
    Me.Label79.Text = "(S-Sim N-Não )"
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
    Me.Label9.TabIndex = 22
    Me.Label9.Text = "Seleção Exportação"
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
    Me.Label10.TabIndex = 21
    Me.Label10.Text = "Exportação Efetuada"
    '
    'frGeracao
    '
    Me.frGeracao.BackColor = System.Drawing.SystemColors.Control
    Me.frGeracao.Controls.Add(Me.Frame2)
    Me.frGeracao.Controls.Add(Me.Frame4)
    Me.frGeracao.Controls.Add(Me.cmdAtualizacao)
    Me.frGeracao.Controls.Add(Me.SSTab2)
    Me.frGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.frGeracao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.frGeracao.Location = New System.Drawing.Point(16, 212)
    Me.frGeracao.Name = "frGeracao"
    Me.frGeracao.Size = New System.Drawing.Size(769, 253)
    Me.frGeracao.TabIndex = 13
    Me.frGeracao.TabStop = False
    Me.frGeracao.Text = "Filtros/Geração do Evento"
    '
    'Frame2
    '
    Me.Frame2.BackColor = System.Drawing.SystemColors.Control
    Me.Frame2.Controls.Add(Me.txeCompetFiltro)
    Me.Frame2.Controls.Add(Me.Label1)
    Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame2.Location = New System.Drawing.Point(592, 32)
    Me.Frame2.Name = "Frame2"
    Me.Frame2.Size = New System.Drawing.Size(153, 45)
    Me.Frame2.TabIndex = 36
    Me.Frame2.TabStop = False
    '
    'txeCompetFiltro
    '
    Me.txeCompetFiltro.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
    Me.txeCompetFiltro.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    Me.txeCompetFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txeCompetFiltro.HidePromptOnLeave = True
    Me.txeCompetFiltro.Location = New System.Drawing.Point(78, 16)
    Me.txeCompetFiltro.Mask = "####/##"
    Me.txeCompetFiltro.Name = "txeCompetFiltro"
    Me.txeCompetFiltro.ResetOnPrompt = False
    Me.txeCompetFiltro.ResetOnSpace = False
    Me.txeCompetFiltro.Size = New System.Drawing.Size(65, 20)
    Me.txeCompetFiltro.TabIndex = 37
    Me.txeCompetFiltro.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1.Location = New System.Drawing.Point(6, 19)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(69, 13)
    Me.Label1.TabIndex = 38
    Me.Label1.Text = "Competência"
    '
    'Frame4
    '
    Me.Frame4.BackColor = System.Drawing.SystemColors.Control
    Me.Frame4.Controls.Add(Me.lblOpcProc)
    Me.Frame4.Controls.Add(Me.opRet_001)
    Me.Frame4.Controls.Add(Me.opRet_000)
    Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame4.Location = New System.Drawing.Point(592, 82)
    Me.Frame4.Name = "Frame4"
    Me.Frame4.Size = New System.Drawing.Size(153, 110)
    Me.Frame4.TabIndex = 33
    Me.Frame4.TabStop = False
    Me.Frame4.Text = "Retificação"
    '
    'opRet_001
    '
    Me.opRet_001.BackColor = System.Drawing.SystemColors.Control
    Me.opRet_001.Checked = True
    Me.opRet_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.opRet_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.opRet_001.Location = New System.Drawing.Point(92, 17)
    Me.opRet_001.Name = "opRet_001"
    Me.opRet_001.Size = New System.Drawing.Size(49, 16)
    Me.opRet_001.TabIndex = 35
    Me.opRet_001.TabStop = True
    Me.opRet_001.Text = "Não"
    Me.opRet_001.UseVisualStyleBackColor = False
    '
    'opRet_000
    '
    Me.opRet_000.BackColor = System.Drawing.SystemColors.Control
    Me.opRet_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.opRet_000.ForeColor = System.Drawing.SystemColors.ControlText
    Me.opRet_000.Location = New System.Drawing.Point(20, 17)
    Me.opRet_000.Name = "opRet_000"
    Me.opRet_000.Size = New System.Drawing.Size(58, 16)
    Me.opRet_000.TabIndex = 34
    Me.opRet_000.TabStop = True
    Me.opRet_000.Text = "Sim"
    Me.opRet_000.UseVisualStyleBackColor = False
    '
    'cmdAtualizacao
    '
    Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
    Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdAtualizacao.Location = New System.Drawing.Point(604, 220)
    Me.cmdAtualizacao.Name = "cmdAtualizacao"
    Me.cmdAtualizacao.Size = New System.Drawing.Size(132, 21)
    Me.cmdAtualizacao.TabIndex = 15
    Me.cmdAtualizacao.Text = "Geração Evento"
    Me.cmdAtualizacao.UseVisualStyleBackColor = False
    '
    'SSTab2
    '
    Me.SSTab2.Controls.Add(Me.SSTab2_TabPage0)
    Me.SSTab2.Controls.Add(Me.SSTab2_TabPage1)
    Me.SSTab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SSTab2.ItemSize = New System.Drawing.Size(62, 20)
    Me.SSTab2.Location = New System.Drawing.Point(12, 20)
    Me.SSTab2.Multiline = True
    Me.SSTab2.Name = "SSTab2"
    Me.SSTab2.SelectedIndex = 0
    Me.SSTab2.ShowToolTips = True
    Me.SSTab2.Size = New System.Drawing.Size(560, 226)
    Me.SSTab2.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
    Me.SSTab2.Tab = 0
    Me.SSTab2.TabCaptionAlignment = System.Drawing.StringAlignment.Center
    Me.SSTab2.TabIndex = 14
    Me.SSTab2.TabMaxWidth = 0
    '
    'SSTab2_TabPage0
    '
    Me.SSTab2_TabPage0.BackColor = System.Drawing.SystemColors.Control
    Me.SSTab2_TabPage0.Controls.Add(Me.frTpPgto)
    Me.SSTab2_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SSTab2_TabPage0.Location = New System.Drawing.Point(4, 24)
    Me.SSTab2_TabPage0.Name = "SSTab2_TabPage0"
    Me.SSTab2_TabPage0.Size = New System.Drawing.Size(552, 198)
    Me.SSTab2_TabPage0.TabIndex = 0
    Me.SSTab2_TabPage0.Text = "Tipos de Pagamentos Filtrados"
    '
    'frTpPgto
    '
    Me.frTpPgto.BackColor = System.Drawing.SystemColors.Control
    Me.frTpPgto.Controls.Add(Me.lstDados_000)
    Me.frTpPgto.Enabled = False
    Me.frTpPgto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.frTpPgto.ForeColor = System.Drawing.SystemColors.ControlText
    Me.frTpPgto.Location = New System.Drawing.Point(12, 20)
    Me.frTpPgto.Name = "frTpPgto"
    Me.frTpPgto.Size = New System.Drawing.Size(529, 157)
    Me.frTpPgto.TabIndex = 46
    Me.frTpPgto.TabStop = False
    '
    'lstDados_000
    '
    Me.lstDados_000.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lstDados_000.ItemDataValues = "lstDados\r0"
    Me.lstDados_000.Location = New System.Drawing.Point(12, 20)
    Me.lstDados_000.Name = "lstDados_000"
    Me.lstDados_000.Size = New System.Drawing.Size(505, 116)
    Me.lstDados_000.TabIndex = 47
    '
    'SSTab2_TabPage1
    '
    Me.SSTab2_TabPage1.BackColor = System.Drawing.SystemColors.Control
    Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodDes_001)
    Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodSel_001)
    Me.SSTab2_TabPage1.Controls.Add(Me.lstDados_001)
    Me.SSTab2_TabPage1.Controls.Add(Me.CRMATR1)
    Me.SSTab2_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SSTab2_TabPage1.Location = New System.Drawing.Point(4, 24)
    Me.SSTab2_TabPage1.Name = "SSTab2_TabPage1"
    Me.SSTab2_TabPage1.Size = New System.Drawing.Size(552, 198)
    Me.SSTab2_TabPage1.TabIndex = 1
    Me.SSTab2_TabPage1.Text = "Colaborador Específico"
    '
    'cmdTodDes_001
    '
    Me.cmdTodDes_001.BackColor = System.Drawing.SystemColors.Control
    Me.cmdTodDes_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdTodDes_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdTodDes_001.Location = New System.Drawing.Point(334, 173)
    Me.cmdTodDes_001.Name = "cmdTodDes_001"
    Me.cmdTodDes_001.Size = New System.Drawing.Size(100, 21)
    Me.cmdTodDes_001.TabIndex = 42
    Me.cmdTodDes_001.Text = "&Desmarca Todos"
    Me.cmdTodDes_001.UseVisualStyleBackColor = False
    '
    'cmdTodSel_001
    '
    Me.cmdTodSel_001.BackColor = System.Drawing.SystemColors.Control
    Me.cmdTodSel_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdTodSel_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdTodSel_001.Location = New System.Drawing.Point(441, 173)
    Me.cmdTodSel_001.Name = "cmdTodSel_001"
    Me.cmdTodSel_001.Size = New System.Drawing.Size(100, 21)
    Me.cmdTodSel_001.TabIndex = 41
    Me.cmdTodSel_001.Text = "&Seleciona Todos"
    Me.cmdTodSel_001.UseVisualStyleBackColor = False
    '
    'lstDados_001
    '
    Me.lstDados_001.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lstDados_001.Location = New System.Drawing.Point(8, 84)
    Me.lstDados_001.Name = "lstDados_001"
    Me.lstDados_001.Size = New System.Drawing.Size(532, 64)
    Me.lstDados_001.TabIndex = 40
    '
    'CRMATR1
    '
    Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
    Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
    Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CRMATR1.Location = New System.Drawing.Point(3, 4)
    Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
    Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
    Me.CRMATR1.Name = "CRMATR1"
    Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
    Me.CRMATR1.Size = New System.Drawing.Size(538, 76)
    Me.CRMATR1.TabIndex = 39
    '
    'lstLista
    '
    Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lstLista.Location = New System.Drawing.Point(8, 168)
    Me.lstLista.Name = "lstLista"
    Me.lstLista.Size = New System.Drawing.Size(177, 368)
    Me.lstLista.TabIndex = 5
    '
    'CmdBusca
    '
    Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
    Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
    Me.CmdBusca.Location = New System.Drawing.Point(104, 140)
    Me.CmdBusca.Name = "CmdBusca"
    Me.CmdBusca.Size = New System.Drawing.Size(81, 21)
    Me.CmdBusca.TabIndex = 4
    Me.CmdBusca.Text = "Busca"
    Me.CmdBusca.UseVisualStyleBackColor = False
    Me.CmdBusca.Visible = False
    '
    'CRTBAR1
    '
    Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
    Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
    Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
    Me.CRTBAR1.Name = "CRTBAR1"
    Me.CRTBAR1.Size = New System.Drawing.Size(1001, 39)
    Me.CRTBAR1.TabIndex = 3
    '
    'Picture1
    '
    Me.Picture1.BackColor = System.Drawing.SystemColors.Window
    Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
    Me.Picture1.Controls.Add(Me.lblTitulo)
    Me.Picture1.Controls.Add(Me.lblDescrTitulo)
    Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
    Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Picture1.Location = New System.Drawing.Point(0, 0)
    Me.Picture1.Name = "Picture1"
    Me.Picture1.Size = New System.Drawing.Size(1001, 49)
    Me.Picture1.TabIndex = 0
    '
    'lblTitulo
    '
    Me.lblTitulo.AutoSize = True
    Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
    Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
    Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblTitulo.Location = New System.Drawing.Point(8, 4)
    Me.lblTitulo.Name = "lblTitulo"
    Me.lblTitulo.Size = New System.Drawing.Size(243, 13)
    Me.lblTitulo.TabIndex = 1
    Me.lblTitulo.Text = "Pagamentos de Rendimentos do Trabalho"
    '
    'lblDescrTitulo
    '
    Me.lblDescrTitulo.BackColor = System.Drawing.SystemColors.Control
    Me.lblDescrTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
    Me.lblDescrTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDescrTitulo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDescrTitulo.Location = New System.Drawing.Point(32, 24)
    Me.lblDescrTitulo.Name = "lblDescrTitulo"
    Me.lblDescrTitulo.Size = New System.Drawing.Size(655, 21)
    Me.lblDescrTitulo.TabIndex = 2
    Me.lblDescrTitulo.Text = "Rotina de geração das informações referentes aos pagamentos de rendimentos do tra" & _
        "balho."
    '
    'lblTitLista
    '
    Me.lblTitLista.AutoSize = True
    Me.lblTitLista.BackColor = System.Drawing.SystemColors.Control
    Me.lblTitLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblTitLista.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblTitLista.Location = New System.Drawing.Point(5, 143)
    Me.lblTitLista.Name = "lblTitLista"
    Me.lblTitLista.Size = New System.Drawing.Size(93, 13)
    Me.lblTitLista.TabIndex = 6
    Me.lblTitLista.Text = "Lista de Gerações"
    '
    'lblOpcProc
    '
    Me.lblOpcProc.BackColor = System.Drawing.SystemColors.Control
    Me.lblOpcProc.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
    Me.lblOpcProc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblOpcProc.ForeColor = System.Drawing.Color.Blue
    Me.lblOpcProc.Location = New System.Drawing.Point(6, 46)
    Me.lblOpcProc.Name = "lblOpcProc"
    Me.lblOpcProc.Size = New System.Drawing.Size(141, 52)
    Me.lblOpcProc.TabIndex = 52
    Me.lblOpcProc.Text = "Sim-processa eventos que já tiveram retorno com sucesso, Não-processa eventos aind" & _
        "a sem retorno."
    '
    'f77ESOS1210PagtoRendTrab
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
    Me.ClientSize = New System.Drawing.Size(1001, 596)
    Me.Controls.Add(Me.picOk)
    Me.Controls.Add(Me.cmdExportacao)
    Me.Controls.Add(Me.frCompetencia)
    Me.Controls.Add(Me.SSTab1)
    Me.Controls.Add(Me.lstLista)
    Me.Controls.Add(Me.CmdBusca)
    Me.Controls.Add(Me.CRTBAR1)
    Me.Controls.Add(Me.lblTitLista)
    Me.Controls.Add(Me.Picture1)
    Me.HelpContextID = 120307000
    Me.Location = New System.Drawing.Point(0, 4)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.MinButton = False
    Me.MinimizeBox = False
    Me.Name = "f77ESOS1210PagtoRendTrab"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Pagamentos de Rendimentos do Trabalho"
    CType(Me.picOk, System.ComponentModel.ISupportInitialize).EndInit()
    Me.frCompetencia.ResumeLayout(False)
    Me.frCompetencia.PerformLayout()
    CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SSTab1.ResumeLayout(False)
    Me.SSTab1_TabPage0.ResumeLayout(False)
    CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.GridDetalhe, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SSTab1_TabPage1.ResumeLayout(False)
    Me.Frame1.ResumeLayout(False)
    Me.Frame1.PerformLayout()
    Me.frGeracao.ResumeLayout(False)
    Me.Frame2.ResumeLayout(False)
    Me.Frame2.PerformLayout()
    Me.Frame4.ResumeLayout(False)
    CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SSTab2.ResumeLayout(False)
    Me.SSTab2_TabPage0.ResumeLayout(False)
    Me.frTpPgto.ResumeLayout(False)
    Me.SSTab2_TabPage1.ResumeLayout(False)
    CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Picture1.ResumeLayout(False)
    Me.Picture1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
End Class
