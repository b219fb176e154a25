Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.ConstantsR80
Partial Friend Class f77ESOS1030TabCargos
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code"
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOS1030TabCargos))
		Me.Frame1 = New VBLibrary.VB6Frame
		Me.txeCompet = New VBLibrary.VB6MaskEdBox
		Me.Label3 = New VBLibrary.VB6Label
		Me.cmdAtualizacao = New VBLibrary.VB6CommandButton
		Me.cmdExportacao = New VBLibrary.VB6CommandButton
		Me.lstLista = New VBLibrary.VB6ListBox
		Me.CmdBusca = New VBLibrary.VB6CommandButton
		Me.GridHeader = New VBLibrary.VB6MSFlexGrid
		Me.CRTBAR1 = New CRToolBar80.CRTBAR
		Me.Picture1 = New VBLibrary.VB6PictureBox
		Me.Label1_000 = New VBLibrary.VB6Label
		Me.Label2 = New VBLibrary.VB6Label
		Me.SSTab1 = New VBLibrary.VB6SSTab
		Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.Frame5 = New VBLibrary.VB6Frame
		Me.txCampo_013 = New VBLibrary.VB6TextBox
		Me.txCampo_012 = New VBLibrary.VB6TextBox
		Me.Label97 = New VBLibrary.VB6Label
		Me.Label96 = New VBLibrary.VB6Label
		Me.Frame3 = New VBLibrary.VB6Frame
		Me.txCampo_000 = New VBLibrary.VB6TextBox
		Me.txCampo_001 = New VBLibrary.VB6TextBox
		Me.txCampo_002 = New VBLibrary.VB6TextBox
		Me.txCampo_003 = New VBLibrary.VB6TextBox
		Me.txCampo_008 = New VBLibrary.VB6TextBox
		Me.txCampo_009 = New VBLibrary.VB6TextBox
		Me.txCampo_011 = New VBLibrary.VB6TextBox
		Me.txCampo_010 = New VBLibrary.VB6TextBox
		Me.txCampo_004 = New VBLibrary.VB6TextBox
		Me.txeCampo_000 = New VBLibrary.VB6MaskEdBox
		Me.txeCampo_001 = New VBLibrary.VB6MaskEdBox
		Me.Label7 = New VBLibrary.VB6Label
		Me.Label8 = New VBLibrary.VB6Label
		Me.Label22 = New VBLibrary.VB6Label
		Me.Label1_007 = New VBLibrary.VB6Label
		Me.Label11 = New VBLibrary.VB6Label
		Me.Label21 = New VBLibrary.VB6Label
		Me.Label4 = New VBLibrary.VB6Label
		Me.Label1_008 = New VBLibrary.VB6Label
		Me.Label17 = New VBLibrary.VB6Label
		Me.Label6 = New VBLibrary.VB6Label
		Me.Frame4 = New VBLibrary.VB6Frame
		Me.Frame7 = New VBLibrary.VB6Frame
		Me.optAlteracao_001 = New VBLibrary.VB6OptionButton
		Me.optAlteracao_000 = New VBLibrary.VB6OptionButton
		Me.Frame2 = New VBLibrary.VB6Frame
		Me.txeCampo_002 = New VBLibrary.VB6MaskEdBox
		Me.txeCampo_003 = New VBLibrary.VB6MaskEdBox
		Me.Label77 = New VBLibrary.VB6Label
		Me.Label76 = New VBLibrary.VB6Label
		Me.Frame6 = New VBLibrary.VB6Frame
		Me.txcampo_014 = New VBLibrary.VB6TextBox
		Me.Label12 = New VBLibrary.VB6Label
		Me.txCampo_005 = New VBLibrary.VB6TextBox
		Me.txCampo_006 = New VBLibrary.VB6TextBox
		Me.txCampo_007 = New VBLibrary.VB6TextBox
		Me.Label78 = New VBLibrary.VB6Label
		Me.Label5 = New VBLibrary.VB6Label
		Me.Label79 = New VBLibrary.VB6Label
		Me.Label9 = New VBLibrary.VB6Label
		Me.Label80 = New VBLibrary.VB6Label
		Me.Label10 = New VBLibrary.VB6Label
		Me.Label95 = New VBLibrary.VB6Label
		Me.Frame1.SuspendLayout()
		CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me.SSTab1_TabPage0.SuspendLayout()
		Me.Frame5.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.txeCompet)
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 84)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(181, 37)
		Me.Frame1.TabIndex = 10
		Me.Frame1.TabStop = False
		'
		'txeCompet
		'
		Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.ExcludeLiterals
		Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCompet.HidePromptOnLeave = True
		Me.txeCompet.Location = New System.Drawing.Point(74, 12)
		Me.txeCompet.Mask = "####/##"
		Me.txeCompet.Name = "txeCompet"
		Me.txeCompet.ResetOnPrompt = False
		Me.txeCompet.ResetOnSpace = False
		Me.txeCompet.Size = New System.Drawing.Size(65, 20)
		Me.txeCompet.TabIndex = 0
		Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(10, 15)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(59, 13)
		Me.Label3.TabIndex = 11
		Me.Label3.Text = "Referência"
		'
		'cmdAtualizacao
		'
		Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAtualizacao.Location = New System.Drawing.Point(7, 284)
		Me.cmdAtualizacao.Name = "cmdAtualizacao"
		Me.cmdAtualizacao.Size = New System.Drawing.Size(183, 21)
		Me.cmdAtualizacao.TabIndex = 9
		Me.cmdAtualizacao.Text = "Apuração Atualizações Cadastrais"
		Me.cmdAtualizacao.UseVisualStyleBackColor = False
		'
		'cmdExportacao
		'
		Me.cmdExportacao.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExportacao.Enabled = False
		Me.cmdExportacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExportacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExportacao.Location = New System.Drawing.Point(7, 308)
		Me.cmdExportacao.Name = "cmdExportacao"
		Me.cmdExportacao.Size = New System.Drawing.Size(183, 21)
		Me.cmdExportacao.TabIndex = 8
		Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
		Me.cmdExportacao.UseVisualStyleBackColor = False
		'
		'lstLista
		'
		Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstLista.Location = New System.Drawing.Point(8, 144)
		Me.lstLista.Name = "lstLista"
		Me.lstLista.Size = New System.Drawing.Size(181, 134)
		Me.lstLista.TabIndex = 7
		'
		'CmdBusca
		'
		Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
		Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdBusca.Location = New System.Drawing.Point(876, 55)
		Me.CmdBusca.Name = "CmdBusca"
		Me.CmdBusca.Size = New System.Drawing.Size(81, 21)
		Me.CmdBusca.TabIndex = 6
		Me.CmdBusca.Text = "Busca"
		Me.CmdBusca.UseVisualStyleBackColor = False
		Me.CmdBusca.Visible = False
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
		Me.GridHeader.Location = New System.Drawing.Point(196, 88)
		Me.GridHeader.Name = "GridHeader"
		Me.GridHeader.Redraw = False
		Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
		Me.GridHeader.Size = New System.Drawing.Size(761, 241)
		Me.GridHeader.TabIndex = 5
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(965, 39)
		Me.CRTBAR1.TabIndex = 4
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSingle
		Me.Picture1.Controls.Add(Me.Label1_000)
		Me.Picture1.Controls.Add(Me.Label2)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(965, 49)
		Me.Picture1.TabIndex = 1
		'
		'Label1_000
		'
		Me.Label1_000.AutoSize = True
		Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_000.Location = New System.Drawing.Point(8, 4)
		Me.Label1_000.Name = "Label1_000"
		Me.Label1_000.Size = New System.Drawing.Size(46, 13)
		Me.Label1_000.TabIndex = 2
		Me.Label1_000.Text = "Cargos"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(32, 24)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(203, 21)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "Rotina de geração da tabela de cargos."
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
		Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab1.Location = New System.Drawing.Point(8, 336)
		Me.SSTab1.Multiline = True
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.ShowToolTips = True
		Me.SSTab1.Size = New System.Drawing.Size(953, 267)
		Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab1.Tab = 0
		Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab1.TabIndex = 13
		Me.SSTab1.TabMaxWidth = 0
		'
		'SSTab1_TabPage0
		'
		Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage0.Controls.Add(Me.Frame5)
		Me.SSTab1_TabPage0.Controls.Add(Me.Frame3)
		Me.SSTab1_TabPage0.Controls.Add(Me.Frame4)
		Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
		Me.SSTab1_TabPage0.Size = New System.Drawing.Size(945, 239)
		Me.SSTab1_TabPage0.TabIndex = 0
		Me.SSTab1_TabPage0.Text = "Informações Cargo"
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.txCampo_013)
		Me.Frame5.Controls.Add(Me.txCampo_012)
		Me.Frame5.Controls.Add(Me.Label97)
		Me.Frame5.Controls.Add(Me.Label96)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(12, 100)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Size = New System.Drawing.Size(921, 45)
		Me.Frame5.TabIndex = 51
		Me.Frame5.TabStop = False
		'
		'txCampo_013
		'
		Me.txCampo_013.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_013.Location = New System.Drawing.Point(268, 16)
		Me.txCampo_013.Name = "txCampo_013"
		Me.txCampo_013.Size = New System.Drawing.Size(640, 20)
		Me.txCampo_013.TabIndex = 54
		'
		'txCampo_012
		'
		Me.txCampo_012.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_012.Location = New System.Drawing.Point(84, 16)
		Me.txCampo_012.Name = "txCampo_012"
		Me.txCampo_012.Size = New System.Drawing.Size(84, 20)
		Me.txCampo_012.TabIndex = 52
		'
		'Label97
		'
		Me.Label97.AutoSize = True
		Me.Label97.BackColor = System.Drawing.SystemColors.Control
		Me.Label97.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label97.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label97.Location = New System.Drawing.Point(178, 19)
		Me.Label97.Name = "Label97"
		Me.Label97.Size = New System.Drawing.Size(86, 13)
		Me.Label97.TabIndex = 55
		Me.Label97.Text = "Descrição Cargo"
		'
		'Label96
		'
		Me.Label96.AutoSize = True
		Me.Label96.BackColor = System.Drawing.SystemColors.Control
		Me.Label96.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label96.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label96.Location = New System.Drawing.Point(9, 19)
		Me.Label96.Name = "Label96"
		Me.Label96.Size = New System.Drawing.Size(71, 13)
		Me.Label96.TabIndex = 53
		Me.Label96.Text = "Código Cargo"
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.txCampo_000)
		Me.Frame3.Controls.Add(Me.txCampo_001)
		Me.Frame3.Controls.Add(Me.txCampo_002)
		Me.Frame3.Controls.Add(Me.txCampo_003)
		Me.Frame3.Controls.Add(Me.txCampo_008)
		Me.Frame3.Controls.Add(Me.txCampo_009)
		Me.Frame3.Controls.Add(Me.txCampo_011)
		Me.Frame3.Controls.Add(Me.txCampo_010)
		Me.Frame3.Controls.Add(Me.txCampo_004)
		Me.Frame3.Controls.Add(Me.txeCampo_000)
		Me.Frame3.Controls.Add(Me.txeCampo_001)
		Me.Frame3.Controls.Add(Me.Label7)
		Me.Frame3.Controls.Add(Me.Label8)
		Me.Frame3.Controls.Add(Me.Label22)
		Me.Frame3.Controls.Add(Me.Label1_007)
		Me.Frame3.Controls.Add(Me.Label11)
		Me.Frame3.Controls.Add(Me.Label21)
		Me.Frame3.Controls.Add(Me.Label4)
		Me.Frame3.Controls.Add(Me.Label1_008)
		Me.Frame3.Controls.Add(Me.Label17)
		Me.Frame3.Controls.Add(Me.Label6)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(12, 4)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Size = New System.Drawing.Size(921, 93)
		Me.Frame3.TabIndex = 29
		Me.Frame3.TabStop = False
		'
		'txCampo_000
		'
		Me.txCampo_000.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_000.Location = New System.Drawing.Point(12, 28)
		Me.txCampo_000.Name = "txCampo_000"
		Me.txCampo_000.ReadOnly = True
		Me.txCampo_000.Size = New System.Drawing.Size(108, 20)
		Me.txCampo_000.TabIndex = 38
		'
		'txCampo_001
		'
		Me.txCampo_001.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_001.Location = New System.Drawing.Point(128, 28)
		Me.txCampo_001.Name = "txCampo_001"
		Me.txCampo_001.ReadOnly = True
		Me.txCampo_001.Size = New System.Drawing.Size(108, 20)
		Me.txCampo_001.TabIndex = 37
		'
		'txCampo_002
		'
		Me.txCampo_002.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_002.Location = New System.Drawing.Point(244, 28)
		Me.txCampo_002.Name = "txCampo_002"
		Me.txCampo_002.ReadOnly = True
		Me.txCampo_002.Size = New System.Drawing.Size(96, 20)
		Me.txCampo_002.TabIndex = 36
		'
		'txCampo_003
		'
		Me.txCampo_003.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_003.Location = New System.Drawing.Point(348, 28)
		Me.txCampo_003.Name = "txCampo_003"
		Me.txCampo_003.ReadOnly = True
		Me.txCampo_003.Size = New System.Drawing.Size(76, 20)
		Me.txCampo_003.TabIndex = 35
		'
		'txCampo_008
		'
		Me.txCampo_008.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_008.Location = New System.Drawing.Point(432, 28)
		Me.txCampo_008.Name = "txCampo_008"
		Me.txCampo_008.Size = New System.Drawing.Size(176, 20)
		Me.txCampo_008.TabIndex = 34
		'
		'txCampo_009
		'
		Me.txCampo_009.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_009.Location = New System.Drawing.Point(660, 28)
		Me.txCampo_009.Name = "txCampo_009"
		Me.txCampo_009.Size = New System.Drawing.Size(152, 20)
		Me.txCampo_009.TabIndex = 33
		'
		'txCampo_011
		'
		Me.txCampo_011.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_011.Location = New System.Drawing.Point(616, 67)
		Me.txCampo_011.Name = "txCampo_011"
		Me.txCampo_011.Size = New System.Drawing.Size(196, 20)
		Me.txCampo_011.TabIndex = 32
		'
		'txCampo_010
		'
		Me.txCampo_010.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_010.Location = New System.Drawing.Point(616, 28)
		Me.txCampo_010.Name = "txCampo_010"
		Me.txCampo_010.Size = New System.Drawing.Size(36, 20)
		Me.txCampo_010.TabIndex = 31
		'
		'txCampo_004
		'
		Me.txCampo_004.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txCampo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_004.Location = New System.Drawing.Point(12, 67)
		Me.txCampo_004.Name = "txCampo_004"
		Me.txCampo_004.Size = New System.Drawing.Size(596, 20)
		Me.txCampo_004.TabIndex = 30
		'
		'txeCampo_000
		'
		Me.txeCampo_000.AllowPromptAsInput = False
		Me.txeCampo_000.ClipMode = VBLibrary.MSMask.ClipModeConstants.ExcludeLiterals
		Me.txeCampo_000.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		Me.txeCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_000.Format = "yyyy-mm"
		Me.txeCampo_000.HidePromptOnLeave = True
		Me.txeCampo_000.Location = New System.Drawing.Point(824, 28)
		Me.txeCampo_000.Name = "txeCampo_000"
		Me.txeCampo_000.ResetOnPrompt = False
		Me.txeCampo_000.ResetOnSpace = False
		Me.txeCampo_000.Size = New System.Drawing.Size(85, 20)
		Me.txeCampo_000.TabIndex = 39
		Me.txeCampo_000.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeCampo_001
		'
		Me.txeCampo_001.AllowPromptAsInput = False
		Me.txeCampo_001.ClipMode = VBLibrary.MSMask.ClipModeConstants.ExcludeLiterals
		Me.txeCampo_001.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		Me.txeCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_001.Format = "yyyy-mm"
		Me.txeCampo_001.HidePromptOnLeave = True
		Me.txeCampo_001.Location = New System.Drawing.Point(824, 67)
		Me.txeCampo_001.Name = "txeCampo_001"
		Me.txeCampo_001.ResetOnPrompt = False
		Me.txeCampo_001.ResetOnSpace = False
		Me.txeCampo_001.Size = New System.Drawing.Size(85, 20)
		Me.txeCampo_001.TabIndex = 40
		Me.txeCampo_001.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(9, 12)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(89, 13)
		Me.Label7.TabIndex = 50
		Me.Label7.Text = "Data da Geração"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(125, 12)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(89, 13)
		Me.Label8.TabIndex = 49
		Me.Label8.Text = "Hora da Geração"
		'
		'Label22
		'
		Me.Label22.AutoSize = True
		Me.Label22.BackColor = System.Drawing.SystemColors.Control
		Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label22.Location = New System.Drawing.Point(241, 12)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(73, 13)
		Me.Label22.TabIndex = 48
		Me.Label22.Text = "Cod. Empresa"
		'
		'Label1_007
		'
		Me.Label1_007.AutoSize = True
		Me.Label1_007.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_007.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_007.Location = New System.Drawing.Point(345, 12)
		Me.Label1_007.Name = "Label1_007"
		Me.Label1_007.Size = New System.Drawing.Size(50, 13)
		Me.Label1_007.TabIndex = 47
		Me.Label1_007.Text = "Nro. Filial"
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(429, 12)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(77, 13)
		Me.Label11.TabIndex = 46
		Me.Label11.Text = "Código Evento"
		'
		'Label21
		'
		Me.Label21.AutoSize = True
		Me.Label21.BackColor = System.Drawing.SystemColors.Control
		Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label21.Location = New System.Drawing.Point(613, 51)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(131, 13)
		Me.Label21.TabIndex = 45
		Me.Label21.Text = "Inscrição Estabelecimento"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(613, 12)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(107, 13)
		Me.Label4.TabIndex = 44
		Me.Label4.Text = "Tipo Inscrição Estab."
		'
		'Label1_008
		'
		Me.Label1_008.AutoSize = True
		Me.Label1_008.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_008.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_008.Location = New System.Drawing.Point(9, 51)
		Me.Label1_008.Name = "Label1_008"
		Me.Label1_008.Size = New System.Drawing.Size(78, 13)
		Me.Label1_008.TabIndex = 43
		Me.Label1_008.Text = "Descrição Filial"
		'
		'Label17
		'
		Me.Label17.AutoSize = True
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(821, 12)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(78, 13)
		Me.Label17.TabIndex = 42
		Me.Label17.Text = "Início Validade"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(821, 51)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(67, 13)
		Me.Label6.TabIndex = 41
		Me.Label6.Text = "Fim Validade"
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.Frame7)
		Me.Frame4.Controls.Add(Me.Frame2)
		Me.Frame4.Controls.Add(Me.Frame6)
		Me.Frame4.Controls.Add(Me.txCampo_005)
		Me.Frame4.Controls.Add(Me.txCampo_006)
		Me.Frame4.Controls.Add(Me.txCampo_007)
		Me.Frame4.Controls.Add(Me.Label78)
		Me.Frame4.Controls.Add(Me.Label5)
		Me.Frame4.Controls.Add(Me.Label79)
		Me.Frame4.Controls.Add(Me.Label9)
		Me.Frame4.Controls.Add(Me.Label80)
		Me.Frame4.Controls.Add(Me.Label10)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(12, 148)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Size = New System.Drawing.Size(921, 85)
		Me.Frame4.TabIndex = 14
		Me.Frame4.TabStop = False
		'
		'Frame7
		'
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(Me.optAlteracao_001)
		Me.Frame7.Controls.Add(Me.optAlteracao_000)
		Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(396, 17)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Size = New System.Drawing.Size(106, 59)
		Me.Frame7.TabIndex = 62
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Alteração"
		'
		'optAlteracao_001
		'
		Me.optAlteracao_001.BackColor = System.Drawing.SystemColors.Control
		Me.optAlteracao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAlteracao_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAlteracao_001.Location = New System.Drawing.Point(12, 32)
		Me.optAlteracao_001.Name = "optAlteracao_001"
		Me.optAlteracao_001.Size = New System.Drawing.Size(83, 17)
		Me.optAlteracao_001.TabIndex = 61
		Me.optAlteracao_001.TabStop = True
		Me.optAlteracao_001.Text = "Coletiva"
		Me.optAlteracao_001.UseVisualStyleBackColor = False
		'
		'optAlteracao_000
		'
		Me.optAlteracao_000.BackColor = System.Drawing.SystemColors.Control
		Me.optAlteracao_000.Checked = True
		Me.optAlteracao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAlteracao_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAlteracao_000.Location = New System.Drawing.Point(12, 16)
		Me.optAlteracao_000.Name = "optAlteracao_000"
		Me.optAlteracao_000.Size = New System.Drawing.Size(83, 17)
		Me.optAlteracao_000.TabIndex = 60
		Me.optAlteracao_000.TabStop = True
		Me.optAlteracao_000.Text = "Individual"
		Me.optAlteracao_000.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.txeCampo_002)
		Me.Frame2.Controls.Add(Me.txeCampo_003)
		Me.Frame2.Controls.Add(Me.Label77)
		Me.Frame2.Controls.Add(Me.Label76)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(713, 17)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Size = New System.Drawing.Size(197, 59)
		Me.Frame2.TabIndex = 61
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Alteração de Nova Validade"
		'
		'txeCampo_002
		'
		Me.txeCampo_002.AllowPromptAsInput = False
		Me.txeCampo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_002.Format = "yyyy-mm"
		Me.txeCampo_002.HidePromptOnLeave = True
		Me.txeCampo_002.Location = New System.Drawing.Point(12, 31)
		Me.txeCampo_002.Name = "txeCampo_002"
		Me.txeCampo_002.ResetOnPrompt = False
		Me.txeCampo_002.ResetOnSpace = False
		Me.txeCampo_002.Size = New System.Drawing.Size(81, 20)
		Me.txeCampo_002.TabIndex = 55
		Me.txeCampo_002.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeCampo_003
		'
		Me.txeCampo_003.AllowPromptAsInput = False
		Me.txeCampo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_003.Format = "yyyy-mm"
		Me.txeCampo_003.HidePromptOnLeave = True
		Me.txeCampo_003.Location = New System.Drawing.Point(104, 31)
		Me.txeCampo_003.Name = "txeCampo_003"
		Me.txeCampo_003.ResetOnPrompt = False
		Me.txeCampo_003.ResetOnSpace = False
		Me.txeCampo_003.Size = New System.Drawing.Size(81, 20)
		Me.txeCampo_003.TabIndex = 56
		Me.txeCampo_003.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label77
		'
		Me.Label77.AutoSize = True
		Me.Label77.BackColor = System.Drawing.SystemColors.Control
		Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label77.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label77.Location = New System.Drawing.Point(101, 16)
		Me.Label77.Name = "Label77"
		Me.Label77.Size = New System.Drawing.Size(23, 13)
		Me.Label77.TabIndex = 58
		Me.Label77.Text = "Fim"
		'
		'Label76
		'
		Me.Label76.AutoSize = True
		Me.Label76.BackColor = System.Drawing.SystemColors.Control
		Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label76.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label76.Location = New System.Drawing.Point(9, 16)
		Me.Label76.Name = "Label76"
		Me.Label76.Size = New System.Drawing.Size(34, 13)
		Me.Label76.TabIndex = 57
		Me.Label76.Text = "Início"
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.txcampo_014)
		Me.Frame6.Controls.Add(Me.Label12)
		Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(513, 17)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Size = New System.Drawing.Size(193, 59)
		Me.Frame6.TabIndex = 60
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Alteração do Recibo"
		'
		'txcampo_014
		'
		Me.txcampo_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_014.Location = New System.Drawing.Point(12, 31)
		Me.txcampo_014.Name = "txcampo_014"
		Me.txcampo_014.Size = New System.Drawing.Size(169, 20)
		Me.txcampo_014.TabIndex = 52
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(9, 16)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(105, 13)
		Me.Label12.TabIndex = 53
		Me.Label12.Text = "Nro. Recibo Retorno"
		'
		'txCampo_005
		'
		Me.txCampo_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_005.Location = New System.Drawing.Point(124, 16)
		Me.txCampo_005.Name = "txCampo_005"
		Me.txCampo_005.Size = New System.Drawing.Size(36, 20)
		Me.txCampo_005.TabIndex = 22
		'
		'txCampo_006
		'
		Me.txCampo_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_006.Location = New System.Drawing.Point(124, 37)
		Me.txCampo_006.Name = "txCampo_006"
		Me.txCampo_006.Size = New System.Drawing.Size(36, 20)
		Me.txCampo_006.TabIndex = 21
		'
		'txCampo_007
		'
		Me.txCampo_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_007.Location = New System.Drawing.Point(124, 58)
		Me.txCampo_007.Name = "txCampo_007"
		Me.txCampo_007.Size = New System.Drawing.Size(36, 20)
		Me.txCampo_007.TabIndex = 20
		'
		'Label78
		'
		Me.Label78.AutoSize = True
		Me.Label78.BackColor = System.Drawing.SystemColors.Control
		Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label78.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label78.Location = New System.Drawing.Point(164, 20)
		Me.Label78.Name = "Label78"
		Me.Label78.Size = New System.Drawing.Size(175, 13)
		Me.Label78.TabIndex = 28
		Me.Label78.Text = "(I-Inc./A-Alt./E-Exc./N-Não Alterou)"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(66, 19)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(54, 13)
		Me.Label5.TabIndex = 27
		Me.Label5.Text = "Operação"
		'
		'Label79
		'
		Me.Label79.AutoSize = True
		Me.Label79.BackColor = System.Drawing.SystemColors.Control
		Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label79.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label79.Location = New System.Drawing.Point(164, 41)
		Me.Label79.Name = "Label79"
		Me.Label79.Size = New System.Drawing.Size(77, 13)
		Me.Label79.TabIndex = 26
		Me.Label79.Text = "(S-Sim N-Não )"
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(17, 40)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(103, 13)
		Me.Label9.TabIndex = 25
		Me.Label9.Text = "Seleção Exportação"
		'
		'Label80
		'
		Me.Label80.AutoSize = True
		Me.Label80.BackColor = System.Drawing.SystemColors.Control
		Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label80.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label80.Location = New System.Drawing.Point(164, 62)
		Me.Label80.Name = "Label80"
		Me.Label80.Size = New System.Drawing.Size(77, 13)
		Me.Label80.TabIndex = 24
		Me.Label80.Text = "(S-Sim N-Não )"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(13, 61)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(107, 13)
		Me.Label10.TabIndex = 23
		Me.Label10.Text = "Exportação Efetuada"
		'
		'Label95
		'
		Me.Label95.AutoSize = True
		Me.Label95.BackColor = System.Drawing.SystemColors.Control
		Me.Label95.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label95.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label95.Location = New System.Drawing.Point(5, 128)
		Me.Label95.Name = "Label95"
		Me.Label95.Size = New System.Drawing.Size(107, 13)
		Me.Label95.TabIndex = 12
		Me.Label95.Text = "Lista de Atualizações"
		'
		'f77ESOS1030TabCargos
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
		Me.ClientSize = New System.Drawing.Size(965, 608)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdAtualizacao)
		Me.Controls.Add(Me.cmdExportacao)
		Me.Controls.Add(Me.lstLista)
		Me.Controls.Add(Me.CmdBusca)
		Me.Controls.Add(Me.GridHeader)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.Label95)
		Me.Controls.Add(Me.Picture1)
		Me.HelpContextID = 120307000
		Me.Location = New System.Drawing.Point(85, 90)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77ESOS1030TabCargos"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Cargos"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me.SSTab1_TabPage0.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.Frame5.PerformLayout()
		Me.Frame3.ResumeLayout(False)
		Me.Frame3.PerformLayout()
		Me.Frame4.ResumeLayout(False)
		Me.Frame4.PerformLayout()
		Me.Frame7.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame2.PerformLayout()
		Me.Frame6.ResumeLayout(False)
		Me.Frame6.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
