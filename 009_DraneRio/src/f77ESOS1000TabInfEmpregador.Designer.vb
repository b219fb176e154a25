Partial Class f77ESOS1000TabInfEmpregador
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOS1000TabInfEmpregador))
		Me.frmExclui = New VBLibrary.VB6Frame()
		Me.chkExclui = New VBLibrary.VB6CheckBox()
		Me.Frame1 = New VBLibrary.VB6Frame()
		Me.txeCompet = New VBLibrary.VB6MaskEdBox()
		Me.Label3 = New VBLibrary.VB6Label()
		Me.lstLista = New VBLibrary.VB6ListBox()
		Me.PL1 = New CRPLst80.PL()
		Me.CmdBusca = New VBLibrary.VB6CommandButton()
		Me.GridHeader = New VBLibrary.VB6MSFlexGrid()
		Me.CRTBAR1 = New CRToolBar80.CRTBAR()
		Me.Picture1 = New VBLibrary.VB6PictureBox()
		Me.Label1_000 = New VBLibrary.VB6Label()
		Me.Label2 = New VBLibrary.VB6Label()
		Me.Label95 = New VBLibrary.VB6Label()
		Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
		Me.Frame9 = New VBLibrary.VB6Frame()
		Me.txcampo_048 = New VBLibrary.VB6TextBox()
		Me.txcampo_047 = New VBLibrary.VB6TextBox()
		Me.txcampo_046 = New VBLibrary.VB6TextBox()
		Me.txcampo_045 = New VBLibrary.VB6TextBox()
		Me.txcampo_044 = New VBLibrary.VB6TextBox()
		Me.txcampo_020 = New VBLibrary.VB6TextBox()
		Me.txcampo_038 = New VBLibrary.VB6TextBox()
		Me.Label59 = New VBLibrary.VB6Label()
		Me.Label58 = New VBLibrary.VB6Label()
		Me.Label57 = New VBLibrary.VB6Label()
		Me.Label56 = New VBLibrary.VB6Label()
		Me.Label55 = New VBLibrary.VB6Label()
		Me.Label54 = New VBLibrary.VB6Label()
		Me.Label16 = New VBLibrary.VB6Label()
		Me.Label38 = New VBLibrary.VB6Label()
		Me.Label53 = New VBLibrary.VB6Label()
		Me.Frame8 = New VBLibrary.VB6Frame()
		Me.txcampo_030 = New VBLibrary.VB6TextBox()
		Me.Label52 = New VBLibrary.VB6Label()
		Me.frmSH = New VBLibrary.VB6Frame()
		Me.grdSHouseS1000 = New VBLibrary.VB6MSFlexGrid()
		Me.Frame5 = New VBLibrary.VB6Frame()
		Me.txcampo_049 = New VBLibrary.VB6TextBox()
		Me.txcampo_029 = New VBLibrary.VB6TextBox()
		Me.txcampo_028 = New VBLibrary.VB6TextBox()
		Me.txcampo_042 = New VBLibrary.VB6TextBox()
		Me.txcampo_041 = New VBLibrary.VB6TextBox()
		Me.txcampo_040 = New VBLibrary.VB6TextBox()
		Me.txcampo_026 = New VBLibrary.VB6TextBox()
		Me.txcampo_023 = New VBLibrary.VB6TextBox()
		Me.txcampo_022 = New VBLibrary.VB6TextBox()
		Me.txcampo_021 = New VBLibrary.VB6TextBox()
		Me.Label60 = New VBLibrary.VB6Label()
		Me.Label47 = New VBLibrary.VB6Label()
		Me.Label45 = New VBLibrary.VB6Label()
		Me.Label44 = New VBLibrary.VB6Label()
		Me.Label35 = New VBLibrary.VB6Label()
		Me.Label46 = New VBLibrary.VB6Label()
		Me.Label30 = New VBLibrary.VB6Label()
		Me.Label31 = New VBLibrary.VB6Label()
		Me.Label25 = New VBLibrary.VB6Label()
		Me.Label19 = New VBLibrary.VB6Label()
		Me.Label18 = New VBLibrary.VB6Label()
		Me.Label85 = New VBLibrary.VB6Label()
		Me.Label24 = New VBLibrary.VB6Label()
		Me.Label84 = New VBLibrary.VB6Label()
		Me.Label36 = New VBLibrary.VB6Label()
		Me.Label37 = New VBLibrary.VB6Label()
		Me.Label39 = New VBLibrary.VB6Label()
		Me.Label89 = New VBLibrary.VB6Label()
		Me.Label91 = New VBLibrary.VB6Label()
		Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
		Me.frm2 = New VBLibrary.VB6Frame()
		Me.txcampo_005 = New VBLibrary.VB6TextBox()
		Me.cmdAtualizacao = New VBLibrary.VB6CommandButton()
		Me.cmdExportacao = New VBLibrary.VB6CommandButton()
		Me.Frame2 = New VBLibrary.VB6Frame()
		Me.txeCampo_006 = New VBLibrary.VB6MaskEdBox()
		Me.txeCampo_007 = New VBLibrary.VB6MaskEdBox()
		Me.Label77 = New VBLibrary.VB6Label()
		Me.Label76 = New VBLibrary.VB6Label()
		Me.txcampo_006 = New VBLibrary.VB6TextBox()
		Me.txcampo_007 = New VBLibrary.VB6TextBox()
		Me.Label5 = New VBLibrary.VB6Label()
		Me.Label10 = New VBLibrary.VB6Label()
		Me.Label9 = New VBLibrary.VB6Label()
		Me.Label78 = New VBLibrary.VB6Label()
		Me.Label79 = New VBLibrary.VB6Label()
		Me.Label80 = New VBLibrary.VB6Label()
		Me.frm1 = New VBLibrary.VB6Frame()
		Me.Frame6 = New VBLibrary.VB6Frame()
		Me.txcampo_027 = New VBLibrary.VB6TextBox()
		Me.txcampo_025 = New VBLibrary.VB6TextBox()
		Me.Label34 = New VBLibrary.VB6Label()
		Me.Label20 = New VBLibrary.VB6Label()
		Me.Label14 = New VBLibrary.VB6Label()
		Me.Frame10 = New VBLibrary.VB6Frame()
		Me.txcampo_024 = New VBLibrary.VB6TextBox()
		Me.txcampo_032 = New VBLibrary.VB6TextBox()
		Me.txcampo_033 = New VBLibrary.VB6TextBox()
		Me.txcampo_031 = New VBLibrary.VB6TextBox()
		Me.txeCampo_004 = New VBLibrary.VB6MaskEdBox()
		Me.txeCampo_005 = New VBLibrary.VB6MaskEdBox()
		Me.txeCampo_002 = New VBLibrary.VB6MaskEdBox()
		Me.txeCampo_003 = New VBLibrary.VB6MaskEdBox()
		Me.Label50 = New VBLibrary.VB6Label()
		Me.Label49 = New VBLibrary.VB6Label()
		Me.Label48 = New VBLibrary.VB6Label()
		Me.Label51 = New VBLibrary.VB6Label()
		Me.Label40 = New VBLibrary.VB6Label()
		Me.Label41 = New VBLibrary.VB6Label()
		Me.Label42 = New VBLibrary.VB6Label()
		Me.Label43 = New VBLibrary.VB6Label()
		Me.Frame3 = New VBLibrary.VB6Frame()
		Me.txcampo_043 = New VBLibrary.VB6TextBox()
		Me.txcampo_013 = New VBLibrary.VB6TextBox()
		Me.txcampo_011 = New VBLibrary.VB6TextBox()
		Me.txcampo_012 = New VBLibrary.VB6TextBox()
		Me.Label1_002 = New VBLibrary.VB6Label()
		Me.Label1_009 = New VBLibrary.VB6Label()
		Me.Label1_001 = New VBLibrary.VB6Label()
		Me.Frame7 = New VBLibrary.VB6Frame()
		Me.txcampo_039 = New VBLibrary.VB6TextBox()
		Me.txcampo_037 = New VBLibrary.VB6TextBox()
		Me.txcampo_036 = New VBLibrary.VB6TextBox()
		Me.txcampo_035 = New VBLibrary.VB6TextBox()
		Me.txcampo_034 = New VBLibrary.VB6TextBox()
		Me.Label33 = New VBLibrary.VB6Label()
		Me.Label32 = New VBLibrary.VB6Label()
		Me.Label29 = New VBLibrary.VB6Label()
		Me.Label28 = New VBLibrary.VB6Label()
		Me.Label27 = New VBLibrary.VB6Label()
		Me.txcampo_019 = New VBLibrary.VB6TextBox()
		Me.txcampo_017 = New VBLibrary.VB6TextBox()
		Me.txcampo_018 = New VBLibrary.VB6TextBox()
		Me.Frame4 = New VBLibrary.VB6Frame()
		Me.txeCampo_000 = New VBLibrary.VB6MaskEdBox()
		Me.txeCampo_001 = New VBLibrary.VB6MaskEdBox()
		Me.Label17 = New VBLibrary.VB6Label()
		Me.Label6 = New VBLibrary.VB6Label()
		Me.txcampo_016 = New VBLibrary.VB6TextBox()
		Me.txcampo_015 = New VBLibrary.VB6TextBox()
		Me.txcampo_014 = New VBLibrary.VB6TextBox()
		Me.txcampo_010 = New VBLibrary.VB6TextBox()
		Me.txcampo_009 = New VBLibrary.VB6TextBox()
		Me.txcampo_008 = New VBLibrary.VB6TextBox()
		Me.txcampo_004 = New VBLibrary.VB6TextBox()
		Me.txcampo_003 = New VBLibrary.VB6TextBox()
		Me.txcampo_002 = New VBLibrary.VB6TextBox()
		Me.txcampo_001 = New VBLibrary.VB6TextBox()
		Me.txcampo_000 = New VBLibrary.VB6TextBox()
		Me.Label21 = New VBLibrary.VB6Label()
		Me.Label15 = New VBLibrary.VB6Label()
		Me.Label13 = New VBLibrary.VB6Label()
		Me.Label23 = New VBLibrary.VB6Label()
		Me.Label26 = New VBLibrary.VB6Label()
		Me.Label4 = New VBLibrary.VB6Label()
		Me.Label12 = New VBLibrary.VB6Label()
		Me.Label11 = New VBLibrary.VB6Label()
		Me.Label1_008 = New VBLibrary.VB6Label()
		Me.Label1_007 = New VBLibrary.VB6Label()
		Me.Label22 = New VBLibrary.VB6Label()
		Me.Label8 = New VBLibrary.VB6Label()
		Me.Label7 = New VBLibrary.VB6Label()
		Me.SSTab1 = New VBLibrary.VB6SSTab()
		Me.frmExclui.SuspendLayout()
		Me.Frame1.SuspendLayout()
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		Me.SSTab1_TabPage1.SuspendLayout()
		Me.Frame9.SuspendLayout()
		Me.Frame8.SuspendLayout()
		Me.frmSH.SuspendLayout()
		CType(Me.grdSHouseS1000, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame5.SuspendLayout()
		Me.SSTab1_TabPage0.SuspendLayout()
		Me.frm2.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.frm1.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.Frame10.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.Frame4.SuspendLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me.SuspendLayout()
		'
		'frmExclui
		'
		Me.frmExclui.BackColor = System.Drawing.SystemColors.Control
		Me.frmExclui.Controls.Add(Me.chkExclui)
		Me.frmExclui.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmExclui.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmExclui.Location = New System.Drawing.Point(8, 536)
		Me.frmExclui.Name = "frmExclui"
		Me.frmExclui.Size = New System.Drawing.Size(173, 49)
		Me.frmExclui.TabIndex = 153
		Me.frmExclui.TabStop = False
		Me.frmExclui.Text = "Ambiente do eSocial"
		'
		'chkExclui
		'
		Me.chkExclui.BackColor = System.Drawing.SystemColors.Control
		Me.chkExclui.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkExclui.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkExclui.Location = New System.Drawing.Point(4, 24)
		Me.chkExclui.Name = "chkExclui"
		Me.chkExclui.Size = New System.Drawing.Size(167, 17)
		Me.chkExclui.TabIndex = 154
		Me.chkExclui.Text = "Excluir TODAS transmissões"
		Me.ToolTip1.SetToolTip(Me.chkExclui, "Exclui TODOS os eventos transmitidos ao ambiente do eSocial")
		Me.chkExclui.UseVisualStyleBackColor = False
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
		Me.Frame1.Size = New System.Drawing.Size(173, 41)
		Me.Frame1.TabIndex = 9
		Me.Frame1.TabStop = False
		'
		'txeCompet
		'
		Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCompet.HidePromptOnLeave = True
		Me.txeCompet.Location = New System.Drawing.Point(88, 15)
		Me.txeCompet.Mask = "####\/##"
		Me.txeCompet.Name = "txeCompet"
		Me.txeCompet.ResetOnPrompt = False
		Me.txeCompet.ResetOnSpace = False
		Me.txeCompet.Size = New System.Drawing.Size(65, 20)
		Me.txeCompet.TabIndex = 0
		Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(16, 18)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(60, 13)
		Me.Label3.TabIndex = 10
		Me.Label3.Text = "Referência"
		'
		'lstLista
		'
		Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstLista.Location = New System.Drawing.Point(8, 152)
		Me.lstLista.Name = "lstLista"
		Me.lstLista.Size = New System.Drawing.Size(173, 368)
		Me.lstLista.TabIndex = 7
		'
		'PL1
		'
		Me.PL1.BackColor = System.Drawing.SystemColors.Control
		Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PL1.InvisibleAtRuntime = True
		Me.PL1.KeyPreview = True
		Me.PL1.Location = New System.Drawing.Point(976, 48)
		Me.PL1.Name = "PL1"
		Me.PL1.Size = New System.Drawing.Size(22, 22)
		Me.PL1.TabIndex = 154
		'
		'CmdBusca
		'
		Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
		Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdBusca.Location = New System.Drawing.Point(980, 52)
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
		Me.GridHeader.Location = New System.Drawing.Point(696, 156)
		Me.GridHeader.Name = "GridHeader"
		Me.GridHeader.Redraw = False
		Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
		Me.GridHeader.Size = New System.Drawing.Size(113, 97)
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
		Me.CRTBAR1.Size = New System.Drawing.Size(986, 39)
		Me.CRTBAR1.TabIndex = 4
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		Me.Picture1.Controls.Add(Me.Label1_000)
		Me.Picture1.Controls.Add(Me.Label2)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(986, 49)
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
		Me.Label1_000.Size = New System.Drawing.Size(165, 13)
		Me.Label1_000.TabIndex = 2
		Me.Label1_000.Text = "Informações do Empregador"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(32, 24)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(323, 21)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "Rotina de geração das informações do empregador."
		'
		'Label95
		'
		Me.Label95.AutoSize = True
		Me.Label95.BackColor = System.Drawing.SystemColors.Control
		Me.Label95.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label95.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label95.Location = New System.Drawing.Point(8, 136)
		Me.Label95.Name = "Label95"
		Me.Label95.Size = New System.Drawing.Size(107, 13)
		Me.Label95.TabIndex = 11
		Me.Label95.Text = "Lista de Atualizações"
		'
		'SSTab1_TabPage1
		'
		Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage1.Controls.Add(Me.Frame9)
		Me.SSTab1_TabPage1.Controls.Add(Me.Frame8)
		Me.SSTab1_TabPage1.Controls.Add(Me.frmSH)
		Me.SSTab1_TabPage1.Controls.Add(Me.Frame5)
		Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
		Me.SSTab1_TabPage1.Size = New System.Drawing.Size(781, 469)
		Me.SSTab1_TabPage1.TabIndex = 1
		Me.SSTab1_TabPage1.Text = "Informações Empregador"
		'
		'Frame9
		'
		Me.Frame9.BackColor = System.Drawing.SystemColors.Control
		Me.Frame9.Controls.Add(Me.txcampo_048)
		Me.Frame9.Controls.Add(Me.txcampo_047)
		Me.Frame9.Controls.Add(Me.txcampo_046)
		Me.Frame9.Controls.Add(Me.txcampo_045)
		Me.Frame9.Controls.Add(Me.txcampo_044)
		Me.Frame9.Controls.Add(Me.txcampo_020)
		Me.Frame9.Controls.Add(Me.txcampo_038)
		Me.Frame9.Controls.Add(Me.Label59)
		Me.Frame9.Controls.Add(Me.Label58)
		Me.Frame9.Controls.Add(Me.Label57)
		Me.Frame9.Controls.Add(Me.Label56)
		Me.Frame9.Controls.Add(Me.Label55)
		Me.Frame9.Controls.Add(Me.Label54)
		Me.Frame9.Controls.Add(Me.Label16)
		Me.Frame9.Controls.Add(Me.Label38)
		Me.Frame9.Controls.Add(Me.Label53)
		Me.Frame9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame9.Location = New System.Drawing.Point(511, 244)
		Me.Frame9.Name = "Frame9"
		Me.Frame9.Size = New System.Drawing.Size(261, 221)
		Me.Frame9.TabIndex = 136
		Me.Frame9.TabStop = False
		Me.Frame9.Text = "Ente Federativo Responsável - EFR"
		'
		'txcampo_048
		'
		Me.txcampo_048.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_048.Enabled = False
		Me.txcampo_048.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_048.Location = New System.Drawing.Point(124, 139)
		Me.txcampo_048.Name = "txcampo_048"
		Me.txcampo_048.Size = New System.Drawing.Size(128, 20)
		Me.txcampo_048.TabIndex = 150
		Me.txcampo_048.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txcampo_047
		'
		Me.txcampo_047.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_047.Enabled = False
		Me.txcampo_047.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_047.Location = New System.Drawing.Point(12, 139)
		Me.txcampo_047.Name = "txcampo_047"
		Me.txcampo_047.Size = New System.Drawing.Size(100, 20)
		Me.txcampo_047.TabIndex = 148
		'
		'txcampo_046
		'
		Me.txcampo_046.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_046.Enabled = False
		Me.txcampo_046.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_046.Location = New System.Drawing.Point(80, 102)
		Me.txcampo_046.Name = "txcampo_046"
		Me.txcampo_046.Size = New System.Drawing.Size(168, 20)
		Me.txcampo_046.TabIndex = 146
		'
		'txcampo_045
		'
		Me.txcampo_045.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_045.Enabled = False
		Me.txcampo_045.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_045.Location = New System.Drawing.Point(12, 102)
		Me.txcampo_045.Name = "txcampo_045"
		Me.txcampo_045.Size = New System.Drawing.Size(56, 20)
		Me.txcampo_045.TabIndex = 144
		'
		'txcampo_044
		'
		Me.txcampo_044.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_044.Enabled = False
		Me.txcampo_044.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_044.Location = New System.Drawing.Point(12, 65)
		Me.txcampo_044.Name = "txcampo_044"
		Me.txcampo_044.Size = New System.Drawing.Size(236, 20)
		Me.txcampo_044.TabIndex = 142
		'
		'txcampo_020
		'
		Me.txcampo_020.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_020.Enabled = False
		Me.txcampo_020.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_020.Location = New System.Drawing.Point(144, 192)
		Me.txcampo_020.Name = "txcampo_020"
		Me.txcampo_020.Size = New System.Drawing.Size(24, 20)
		Me.txcampo_020.TabIndex = 139
		Me.txcampo_020.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_038
		'
		Me.txcampo_038.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_038.Enabled = False
		Me.txcampo_038.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_038.Location = New System.Drawing.Point(12, 28)
		Me.txcampo_038.Name = "txcampo_038"
		Me.txcampo_038.Size = New System.Drawing.Size(236, 20)
		Me.txcampo_038.TabIndex = 137
		'
		'Label59
		'
		Me.Label59.BackColor = System.Drawing.SystemColors.Control
		Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label59.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label59.Location = New System.Drawing.Point(9, 163)
		Me.Label59.Name = "Label59"
		Me.Label59.Size = New System.Drawing.Size(242, 28)
		Me.Label59.TabIndex = 152
		Me.Label59.Text = "Subteto: 1 - Executivo; 2 - Judiciário; 3 - Legislativo; 9 - Todos os poderes."
		'
		'Label58
		'
		Me.Label58.AutoSize = True
		Me.Label58.BackColor = System.Drawing.SystemColors.Control
		Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label58.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label58.Location = New System.Drawing.Point(121, 123)
		Me.Label58.Name = "Label58"
		Me.Label58.Size = New System.Drawing.Size(86, 13)
		Me.Label58.TabIndex = 151
		Me.Label58.Text = "Valor do Subteto"
		'
		'Label57
		'
		Me.Label57.AutoSize = True
		Me.Label57.BackColor = System.Drawing.SystemColors.Control
		Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label57.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label57.Location = New System.Drawing.Point(9, 123)
		Me.Label57.Name = "Label57"
		Me.Label57.Size = New System.Drawing.Size(44, 13)
		Me.Label57.TabIndex = 149
		Me.Label57.Text = "Subteto"
		'
		'Label56
		'
		Me.Label56.AutoSize = True
		Me.Label56.BackColor = System.Drawing.SystemColors.Control
		Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label56.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label56.Location = New System.Drawing.Point(77, 86)
		Me.Label56.Name = "Label56"
		Me.Label56.Size = New System.Drawing.Size(105, 13)
		Me.Label56.TabIndex = 147
		Me.Label56.Text = "Código do Município"
		'
		'Label55
		'
		Me.Label55.AutoSize = True
		Me.Label55.BackColor = System.Drawing.SystemColors.Control
		Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label55.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label55.Location = New System.Drawing.Point(9, 86)
		Me.Label55.Name = "Label55"
		Me.Label55.Size = New System.Drawing.Size(24, 13)
		Me.Label55.TabIndex = 145
		Me.Label55.Text = "UF "
		'
		'Label54
		'
		Me.Label54.AutoSize = True
		Me.Label54.BackColor = System.Drawing.SystemColors.Control
		Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label54.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label54.Location = New System.Drawing.Point(9, 49)
		Me.Label54.Name = "Label54"
		Me.Label54.Size = New System.Drawing.Size(35, 13)
		Me.Label54.TabIndex = 143
		Me.Label54.Text = "Nome"
		'
		'Label16
		'
		Me.Label16.AutoSize = True
		Me.Label16.BackColor = System.Drawing.SystemColors.Control
		Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label16.Location = New System.Drawing.Point(2, 196)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(139, 13)
		Me.Label16.TabIndex = 141
		Me.Label16.Text = "Ente Público Possui RPPS.."
		'
		'Label38
		'
		Me.Label38.AutoSize = True
		Me.Label38.BackColor = System.Drawing.SystemColors.Control
		Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label38.Location = New System.Drawing.Point(171, 196)
		Me.Label38.Name = "Label38"
		Me.Label38.Size = New System.Drawing.Size(83, 13)
		Me.Label38.TabIndex = 140
		Me.Label38.Text = "( N-Não, S-Sim )"
		'
		'Label53
		'
		Me.Label53.AutoSize = True
		Me.Label53.BackColor = System.Drawing.SystemColors.Control
		Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label53.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label53.Location = New System.Drawing.Point(9, 12)
		Me.Label53.Name = "Label53"
		Me.Label53.Size = New System.Drawing.Size(34, 13)
		Me.Label53.TabIndex = 138
		Me.Label53.Text = "CNPJ"
		'
		'Frame8
		'
		Me.Frame8.BackColor = System.Drawing.SystemColors.Control
		Me.Frame8.Controls.Add(Me.txcampo_030)
		Me.Frame8.Controls.Add(Me.Label52)
		Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame8.Location = New System.Drawing.Point(511, 176)
		Me.Frame8.Name = "Frame8"
		Me.Frame8.Size = New System.Drawing.Size(261, 61)
		Me.Frame8.TabIndex = 133
		Me.Frame8.TabStop = False
		Me.Frame8.Text = "Trabalho Temporário"
		'
		'txcampo_030
		'
		Me.txcampo_030.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_030.Enabled = False
		Me.txcampo_030.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_030.Location = New System.Drawing.Point(12, 33)
		Me.txcampo_030.Name = "txcampo_030"
		Me.txcampo_030.Size = New System.Drawing.Size(236, 20)
		Me.txcampo_030.TabIndex = 134
		'
		'Label52
		'
		Me.Label52.AutoSize = True
		Me.Label52.BackColor = System.Drawing.SystemColors.Control
		Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label52.Location = New System.Drawing.Point(9, 16)
		Me.Label52.Name = "Label52"
		Me.Label52.Size = New System.Drawing.Size(224, 13)
		Me.Label52.TabIndex = 135
		Me.Label52.Text = "Núm.Reg.Emp.Trab.Temp. Ministério do Trab."
		'
		'frmSH
		'
		Me.frmSH.BackColor = System.Drawing.SystemColors.Control
		Me.frmSH.Controls.Add(Me.grdSHouseS1000)
		Me.frmSH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmSH.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmSH.Location = New System.Drawing.Point(12, 4)
		Me.frmSH.Name = "frmSH"
		Me.frmSH.Size = New System.Drawing.Size(760, 165)
		Me.frmSH.TabIndex = 70
		Me.frmSH.TabStop = False
		Me.frmSH.Text = "Software House"
		'
		'grdSHouseS1000
		'
		Me.grdSHouseS1000.AllowBigSelection = False
		Me.grdSHouseS1000.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
		Me.grdSHouseS1000.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
		Me.grdSHouseS1000.BackColorBkg = System.Drawing.Color.Empty
		Me.grdSHouseS1000.BackColorFixed = System.Drawing.Color.Empty
		Me.grdSHouseS1000.BackColorSel = System.Drawing.Color.Empty
		Me.grdSHouseS1000.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
		Me.grdSHouseS1000.FixedCols = 0
		Me.grdSHouseS1000.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
		Me.grdSHouseS1000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grdSHouseS1000.ForeColorFixed = System.Drawing.Color.Empty
		Me.grdSHouseS1000.ForeColorSel = System.Drawing.Color.Empty
		Me.grdSHouseS1000.FormatString = Nothing
		Me.grdSHouseS1000.GridColor = System.Drawing.Color.Empty
		Me.grdSHouseS1000.GridColorFixed = System.Drawing.Color.Empty
		Me.grdSHouseS1000.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
		Me.grdSHouseS1000.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
		Me.grdSHouseS1000.GridLineWidth = CType(0, Short)
		Me.grdSHouseS1000.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
		Me.grdSHouseS1000.Location = New System.Drawing.Point(11, 16)
		Me.grdSHouseS1000.Name = "grdSHouseS1000"
		Me.grdSHouseS1000.Redraw = False
		Me.grdSHouseS1000.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
		Me.grdSHouseS1000.Size = New System.Drawing.Size(729, 141)
		Me.grdSHouseS1000.TabIndex = 71
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.txcampo_049)
		Me.Frame5.Controls.Add(Me.txcampo_029)
		Me.Frame5.Controls.Add(Me.txcampo_028)
		Me.Frame5.Controls.Add(Me.txcampo_042)
		Me.Frame5.Controls.Add(Me.txcampo_041)
		Me.Frame5.Controls.Add(Me.txcampo_040)
		Me.Frame5.Controls.Add(Me.txcampo_026)
		Me.Frame5.Controls.Add(Me.txcampo_023)
		Me.Frame5.Controls.Add(Me.txcampo_022)
		Me.Frame5.Controls.Add(Me.txcampo_021)
		Me.Frame5.Controls.Add(Me.Label60)
		Me.Frame5.Controls.Add(Me.Label47)
		Me.Frame5.Controls.Add(Me.Label45)
		Me.Frame5.Controls.Add(Me.Label44)
		Me.Frame5.Controls.Add(Me.Label35)
		Me.Frame5.Controls.Add(Me.Label46)
		Me.Frame5.Controls.Add(Me.Label30)
		Me.Frame5.Controls.Add(Me.Label31)
		Me.Frame5.Controls.Add(Me.Label25)
		Me.Frame5.Controls.Add(Me.Label19)
		Me.Frame5.Controls.Add(Me.Label18)
		Me.Frame5.Controls.Add(Me.Label85)
		Me.Frame5.Controls.Add(Me.Label24)
		Me.Frame5.Controls.Add(Me.Label84)
		Me.Frame5.Controls.Add(Me.Label36)
		Me.Frame5.Controls.Add(Me.Label37)
		Me.Frame5.Controls.Add(Me.Label39)
		Me.Frame5.Controls.Add(Me.Label89)
		Me.Frame5.Controls.Add(Me.Label91)
		Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(8, 176)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.Size = New System.Drawing.Size(497, 289)
		Me.Frame5.TabIndex = 48
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Indicativos"
		'
		'txcampo_049
		'
		Me.txcampo_049.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_049.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_049.Location = New System.Drawing.Point(184, 240)
		Me.txcampo_049.Name = "txcampo_049"
		Me.txcampo_049.Size = New System.Drawing.Size(229, 20)
		Me.txcampo_049.TabIndex = 156
		'
		'txcampo_029
		'
		Me.txcampo_029.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_029.Enabled = False
		Me.txcampo_029.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_029.Location = New System.Drawing.Point(184, 192)
		Me.txcampo_029.Name = "txcampo_029"
		Me.txcampo_029.Size = New System.Drawing.Size(24, 20)
		Me.txcampo_029.TabIndex = 130
		Me.txcampo_029.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_028
		'
		Me.txcampo_028.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_028.Enabled = False
		Me.txcampo_028.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_028.Location = New System.Drawing.Point(184, 168)
		Me.txcampo_028.Name = "txcampo_028"
		Me.txcampo_028.Size = New System.Drawing.Size(24, 20)
		Me.txcampo_028.TabIndex = 127
		Me.txcampo_028.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_042
		'
		Me.txcampo_042.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_042.Enabled = False
		Me.txcampo_042.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_042.Location = New System.Drawing.Point(184, 72)
		Me.txcampo_042.Name = "txcampo_042"
		Me.txcampo_042.Size = New System.Drawing.Size(24, 20)
		Me.txcampo_042.TabIndex = 116
		Me.txcampo_042.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_041
		'
		Me.txcampo_041.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_041.Enabled = False
		Me.txcampo_041.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_041.Location = New System.Drawing.Point(184, 96)
		Me.txcampo_041.Name = "txcampo_041"
		Me.txcampo_041.Size = New System.Drawing.Size(24, 20)
		Me.txcampo_041.TabIndex = 115
		Me.txcampo_041.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_040
		'
		Me.txcampo_040.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_040.Enabled = False
		Me.txcampo_040.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_040.Location = New System.Drawing.Point(313, 216)
		Me.txcampo_040.Name = "txcampo_040"
		Me.txcampo_040.Size = New System.Drawing.Size(24, 20)
		Me.txcampo_040.TabIndex = 112
		Me.txcampo_040.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_026
		'
		Me.txcampo_026.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_026.Enabled = False
		Me.txcampo_026.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_026.Location = New System.Drawing.Point(184, 120)
		Me.txcampo_026.Name = "txcampo_026"
		Me.txcampo_026.Size = New System.Drawing.Size(24, 20)
		Me.txcampo_026.TabIndex = 111
		Me.txcampo_026.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_023
		'
		Me.txcampo_023.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_023.Enabled = False
		Me.txcampo_023.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_023.Location = New System.Drawing.Point(184, 144)
		Me.txcampo_023.Name = "txcampo_023"
		Me.txcampo_023.Size = New System.Drawing.Size(24, 20)
		Me.txcampo_023.TabIndex = 109
		Me.txcampo_023.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_022
		'
		Me.txcampo_022.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_022.Enabled = False
		Me.txcampo_022.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_022.Location = New System.Drawing.Point(184, 48)
		Me.txcampo_022.Name = "txcampo_022"
		Me.txcampo_022.Size = New System.Drawing.Size(24, 20)
		Me.txcampo_022.TabIndex = 75
		Me.txcampo_022.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_021
		'
		Me.txcampo_021.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_021.Enabled = False
		Me.txcampo_021.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_021.Location = New System.Drawing.Point(184, 24)
		Me.txcampo_021.Name = "txcampo_021"
		Me.txcampo_021.Size = New System.Drawing.Size(24, 20)
		Me.txcampo_021.TabIndex = 72
		Me.txcampo_021.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label60
		'
		Me.Label60.AutoSize = True
		Me.Label60.BackColor = System.Drawing.SystemColors.Control
		Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label60.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label60.Location = New System.Drawing.Point(7, 244)
		Me.Label60.Name = "Label60"
		Me.Label60.Size = New System.Drawing.Size(168, 13)
		Me.Label60.TabIndex = 157
		Me.Label60.Text = "Nro. Recibo Retorno....................."
		'
		'Label47
		'
		Me.Label47.AutoSize = True
		Me.Label47.BackColor = System.Drawing.SystemColors.Control
		Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label47.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label47.Location = New System.Drawing.Point(8, 195)
		Me.Label47.Name = "Label47"
		Me.Label47.Size = New System.Drawing.Size(171, 13)
		Me.Label47.TabIndex = 132
		Me.Label47.Text = "Ind. Emp. de Trabalho Temporário."
		'
		'Label45
		'
		Me.Label45.AutoSize = True
		Me.Label45.BackColor = System.Drawing.SystemColors.Control
		Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label45.Location = New System.Drawing.Point(212, 196)
		Me.Label45.Name = "Label45"
		Me.Label45.Size = New System.Drawing.Size(83, 13)
		Me.Label45.TabIndex = 131
		Me.Label45.Text = "( N-Não, S-Sim )"
		'
		'Label44
		'
		Me.Label44.AutoSize = True
		Me.Label44.BackColor = System.Drawing.SystemColors.Control
		Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label44.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label44.Location = New System.Drawing.Point(6, 171)
		Me.Label44.Name = "Label44"
		Me.Label44.Size = New System.Drawing.Size(173, 13)
		Me.Label44.TabIndex = 129
		Me.Label44.Text = "Indicativo de Entidade Educativa..."
		'
		'Label35
		'
		Me.Label35.AutoSize = True
		Me.Label35.BackColor = System.Drawing.SystemColors.Control
		Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label35.Location = New System.Drawing.Point(212, 172)
		Me.Label35.Name = "Label35"
		Me.Label35.Size = New System.Drawing.Size(83, 13)
		Me.Label35.TabIndex = 128
		Me.Label35.Text = "( N-Não, S-Sim )"
		'
		'Label46
		'
		Me.Label46.AutoSize = True
		Me.Label46.BackColor = System.Drawing.SystemColors.Control
		Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label46.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label46.Location = New System.Drawing.Point(341, 220)
		Me.Label46.Name = "Label46"
		Me.Label46.Size = New System.Drawing.Size(80, 13)
		Me.Label46.TabIndex = 114
		Me.Label46.Text = "( 0-Não, 1-Sim )"
		'
		'Label30
		'
		Me.Label30.BackColor = System.Drawing.SystemColors.Control
		Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label30.Location = New System.Drawing.Point(212, 124)
		Me.Label30.Name = "Label30"
		Me.Label30.Size = New System.Drawing.Size(267, 14)
		Me.Label30.TabIndex = 113
		Me.Label30.Text = "(0-Normal 1-Encerramento Espólio 2-Saída País)"
		'
		'Label31
		'
		Me.Label31.AutoSize = True
		Me.Label31.BackColor = System.Drawing.SystemColors.Control
		Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label31.Location = New System.Drawing.Point(212, 148)
		Me.Label31.Name = "Label31"
		Me.Label31.Size = New System.Drawing.Size(49, 13)
		Me.Label31.TabIndex = 110
		Me.Label31.Text = "( 0, 1, 2 )"
		'
		'Label25
		'
		Me.Label25.AutoSize = True
		Me.Label25.BackColor = System.Drawing.SystemColors.Control
		Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label25.Location = New System.Drawing.Point(6, 123)
		Me.Label25.Name = "Label25"
		Me.Label25.Size = New System.Drawing.Size(173, 13)
		Me.Label25.TabIndex = 108
		Me.Label25.Text = "Ind. Sit. Pessoa Física...................."
		'
		'Label19
		'
		Me.Label19.AutoSize = True
		Me.Label19.BackColor = System.Drawing.SystemColors.Control
		Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label19.Location = New System.Drawing.Point(4, 220)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(295, 13)
		Me.Label19.TabIndex = 107
		Me.Label19.Text = "Indicativo de Opção pelo Registro Eletrônico de Empregados"
		'
		'Label18
		'
		Me.Label18.AutoSize = True
		Me.Label18.BackColor = System.Drawing.SystemColors.Control
		Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label18.Location = New System.Drawing.Point(7, 147)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(172, 13)
		Me.Label18.TabIndex = 106
		Me.Label18.Text = "Ind. Desoneração da Folha............"
		'
		'Label85
		'
		Me.Label85.AutoSize = True
		Me.Label85.BackColor = System.Drawing.SystemColors.Control
		Me.Label85.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label85.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label85.Location = New System.Drawing.Point(212, 52)
		Me.Label85.Name = "Label85"
		Me.Label85.Size = New System.Drawing.Size(80, 13)
		Me.Label85.TabIndex = 77
		Me.Label85.Text = "( 0-Não, 1-Sim )"
		'
		'Label24
		'
		Me.Label24.AutoSize = True
		Me.Label24.BackColor = System.Drawing.SystemColors.Control
		Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label24.Location = New System.Drawing.Point(6, 51)
		Me.Label24.Name = "Label24"
		Me.Label24.Size = New System.Drawing.Size(173, 13)
		Me.Label24.TabIndex = 76
		Me.Label24.Text = "Indicativo de Construtora................"
		'
		'Label84
		'
		Me.Label84.AutoSize = True
		Me.Label84.BackColor = System.Drawing.SystemColors.Control
		Me.Label84.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label84.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label84.Location = New System.Drawing.Point(212, 28)
		Me.Label84.Name = "Label84"
		Me.Label84.Size = New System.Drawing.Size(61, 13)
		Me.Label84.TabIndex = 74
		Me.Label84.Text = "( 0, 1, 2, 3 )"
		'
		'Label36
		'
		Me.Label36.AutoSize = True
		Me.Label36.BackColor = System.Drawing.SystemColors.Control
		Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label36.Location = New System.Drawing.Point(6, 27)
		Me.Label36.Name = "Label36"
		Me.Label36.Size = New System.Drawing.Size(173, 13)
		Me.Label36.TabIndex = 73
		Me.Label36.Text = "Indicativo de Cooperativa..............."
		'
		'Label37
		'
		Me.Label37.AutoSize = True
		Me.Label37.BackColor = System.Drawing.SystemColors.Control
		Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label37.Location = New System.Drawing.Point(6, 75)
		Me.Label37.Name = "Label37"
		Me.Label37.Size = New System.Drawing.Size(173, 13)
		Me.Label37.TabIndex = 69
		Me.Label37.Text = "Ind. Acordo inter. Isen Multa..........."
		'
		'Label39
		'
		Me.Label39.AutoSize = True
		Me.Label39.BackColor = System.Drawing.SystemColors.Control
		Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label39.Location = New System.Drawing.Point(6, 99)
		Me.Label39.Name = "Label39"
		Me.Label39.Size = New System.Drawing.Size(173, 13)
		Me.Label39.TabIndex = 68
		Me.Label39.Text = "Ind. Sit. Pessoa Jurídica................."
		'
		'Label89
		'
		Me.Label89.AutoSize = True
		Me.Label89.BackColor = System.Drawing.SystemColors.Control
		Me.Label89.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label89.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label89.Location = New System.Drawing.Point(212, 76)
		Me.Label89.Name = "Label89"
		Me.Label89.Size = New System.Drawing.Size(153, 13)
		Me.Label89.TabIndex = 67
		Me.Label89.Text = "(0-Sem Acordo 1-Com Acordo )"
		'
		'Label91
		'
		Me.Label91.BackColor = System.Drawing.SystemColors.Control
		Me.Label91.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label91.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label91.Location = New System.Drawing.Point(212, 100)
		Me.Label91.Name = "Label91"
		Me.Label91.Size = New System.Drawing.Size(281, 15)
		Me.Label91.TabIndex = 66
		Me.Label91.Text = "(0-Normal 1-Extinção 2-Fusão 3-Cisão 4-Incorporação)"
		'
		'SSTab1_TabPage0
		'
		Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage0.Controls.Add(Me.frm2)
		Me.SSTab1_TabPage0.Controls.Add(Me.frm1)
		Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
		Me.SSTab1_TabPage0.Size = New System.Drawing.Size(781, 469)
		Me.SSTab1_TabPage0.TabIndex = 0
		Me.SSTab1_TabPage0.Text = "Informações Empregador"
		'
		'frm2
		'
		Me.frm2.BackColor = System.Drawing.SystemColors.Control
		Me.frm2.Controls.Add(Me.txcampo_005)
		Me.frm2.Controls.Add(Me.cmdAtualizacao)
		Me.frm2.Controls.Add(Me.cmdExportacao)
		Me.frm2.Controls.Add(Me.Frame2)
		Me.frm2.Controls.Add(Me.txcampo_006)
		Me.frm2.Controls.Add(Me.txcampo_007)
		Me.frm2.Controls.Add(Me.Label5)
		Me.frm2.Controls.Add(Me.Label10)
		Me.frm2.Controls.Add(Me.Label9)
		Me.frm2.Controls.Add(Me.Label78)
		Me.frm2.Controls.Add(Me.Label79)
		Me.frm2.Controls.Add(Me.Label80)
		Me.frm2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frm2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frm2.Location = New System.Drawing.Point(12, 368)
		Me.frm2.Name = "frm2"
		Me.frm2.Size = New System.Drawing.Size(758, 97)
		Me.frm2.TabIndex = 27
		Me.frm2.TabStop = False
		'
		'txcampo_005
		'
		Me.txcampo_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_005.Location = New System.Drawing.Point(532, 20)
		Me.txcampo_005.Name = "txcampo_005"
		Me.txcampo_005.Size = New System.Drawing.Size(28, 20)
		Me.txcampo_005.TabIndex = 155
		Me.txcampo_005.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'cmdAtualizacao
		'
		Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAtualizacao.Location = New System.Drawing.Point(12, 64)
		Me.cmdAtualizacao.Name = "cmdAtualizacao"
		Me.cmdAtualizacao.Size = New System.Drawing.Size(199, 21)
		Me.cmdAtualizacao.TabIndex = 105
		Me.cmdAtualizacao.Text = "Apuração Atualizações Cadastrais"
		Me.cmdAtualizacao.UseVisualStyleBackColor = False
		'
		'cmdExportacao
		'
		Me.cmdExportacao.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExportacao.Enabled = False
		Me.cmdExportacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExportacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExportacao.Location = New System.Drawing.Point(213, 64)
		Me.cmdExportacao.Name = "cmdExportacao"
		Me.cmdExportacao.Size = New System.Drawing.Size(197, 21)
		Me.cmdExportacao.TabIndex = 104
		Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
		Me.cmdExportacao.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.txeCampo_006)
		Me.Frame2.Controls.Add(Me.txeCampo_007)
		Me.Frame2.Controls.Add(Me.Label77)
		Me.Frame2.Controls.Add(Me.Label76)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(12, 12)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Size = New System.Drawing.Size(397, 48)
		Me.Frame2.TabIndex = 99
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Alteração de Validade"
		'
		'txeCampo_006
		'
		Me.txeCampo_006.AllowPromptAsInput = False
		Me.txeCampo_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_006.Format = "yyyy-mm"
		Me.txeCampo_006.HidePromptOnLeave = True
		Me.txeCampo_006.Location = New System.Drawing.Point(120, 20)
		Me.txeCampo_006.Mask = "####-##"
		Me.txeCampo_006.Name = "txeCampo_006"
		Me.txeCampo_006.ResetOnPrompt = False
		Me.txeCampo_006.ResetOnSpace = False
		Me.txeCampo_006.Size = New System.Drawing.Size(77, 20)
		Me.txeCampo_006.TabIndex = 100
		Me.txeCampo_006.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeCampo_007
		'
		Me.txeCampo_007.AllowPromptAsInput = False
		Me.txeCampo_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_007.Format = "yyyy-mm"
		Me.txeCampo_007.HidePromptOnLeave = True
		Me.txeCampo_007.Location = New System.Drawing.Point(308, 20)
		Me.txeCampo_007.Mask = "####-##"
		Me.txeCampo_007.Name = "txeCampo_007"
		Me.txeCampo_007.ResetOnPrompt = False
		Me.txeCampo_007.ResetOnSpace = False
		Me.txeCampo_007.Size = New System.Drawing.Size(77, 20)
		Me.txeCampo_007.TabIndex = 101
		Me.txeCampo_007.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label77
		'
		Me.Label77.AutoSize = True
		Me.Label77.BackColor = System.Drawing.SystemColors.Control
		Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label77.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label77.Location = New System.Drawing.Point(207, 23)
		Me.Label77.Name = "Label77"
		Me.Label77.Size = New System.Drawing.Size(96, 13)
		Me.Label77.TabIndex = 103
		Me.Label77.Text = "Fim Nova Validade"
		'
		'Label76
		'
		Me.Label76.AutoSize = True
		Me.Label76.BackColor = System.Drawing.SystemColors.Control
		Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label76.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label76.Location = New System.Drawing.Point(8, 23)
		Me.Label76.Name = "Label76"
		Me.Label76.Size = New System.Drawing.Size(107, 13)
		Me.Label76.TabIndex = 102
		Me.Label76.Text = "Início Nova Validade"
		'
		'txcampo_006
		'
		Me.txcampo_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_006.Location = New System.Drawing.Point(532, 44)
		Me.txcampo_006.Name = "txcampo_006"
		Me.txcampo_006.Size = New System.Drawing.Size(28, 20)
		Me.txcampo_006.TabIndex = 29
		Me.txcampo_006.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_007
		'
		Me.txcampo_007.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_007.Enabled = False
		Me.txcampo_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_007.Location = New System.Drawing.Point(532, 68)
		Me.txcampo_007.Name = "txcampo_007"
		Me.txcampo_007.Size = New System.Drawing.Size(28, 20)
		Me.txcampo_007.TabIndex = 28
		Me.txcampo_007.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(420, 23)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(54, 13)
		Me.Label5.TabIndex = 35
		Me.Label5.Text = "Operação"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(420, 71)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(107, 13)
		Me.Label10.TabIndex = 34
		Me.Label10.Text = "Exportação Efetuada"
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(420, 47)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(103, 13)
		Me.Label9.TabIndex = 33
		Me.Label9.Text = "Seleção Exportação"
		'
		'Label78
		'
		Me.Label78.AutoSize = True
		Me.Label78.BackColor = System.Drawing.SystemColors.Control
		Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label78.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label78.Location = New System.Drawing.Point(564, 24)
		Me.Label78.Name = "Label78"
		Me.Label78.Size = New System.Drawing.Size(175, 13)
		Me.Label78.TabIndex = 32
		Me.Label78.Text = "(I-Inc./A-Alt./E-Exc./N-Não Alterou)"
		'
		'Label79
		'
		Me.Label79.AutoSize = True
		Me.Label79.BackColor = System.Drawing.SystemColors.Control
		Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label79.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label79.Location = New System.Drawing.Point(564, 48)
		Me.Label79.Name = "Label79"
		Me.Label79.Size = New System.Drawing.Size(77, 13)
		Me.Label79.TabIndex = 31
		Me.Label79.Text = "(S-Sim N-Não )"
		'
		'Label80
		'
		Me.Label80.AutoSize = True
		Me.Label80.BackColor = System.Drawing.SystemColors.Control
		Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label80.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label80.Location = New System.Drawing.Point(564, 72)
		Me.Label80.Name = "Label80"
		Me.Label80.Size = New System.Drawing.Size(77, 13)
		Me.Label80.TabIndex = 30
		Me.Label80.Text = "(S-Sim N-Não )"
		'
		'frm1
		'
		Me.frm1.BackColor = System.Drawing.SystemColors.Control
		Me.frm1.Controls.Add(Me.Frame6)
		Me.frm1.Controls.Add(Me.Frame10)
		Me.frm1.Controls.Add(Me.Frame3)
		Me.frm1.Controls.Add(Me.Frame7)
		Me.frm1.Controls.Add(Me.txcampo_019)
		Me.frm1.Controls.Add(Me.txcampo_017)
		Me.frm1.Controls.Add(Me.txcampo_018)
		Me.frm1.Controls.Add(Me.Frame4)
		Me.frm1.Controls.Add(Me.txcampo_016)
		Me.frm1.Controls.Add(Me.txcampo_015)
		Me.frm1.Controls.Add(Me.txcampo_014)
		Me.frm1.Controls.Add(Me.txcampo_010)
		Me.frm1.Controls.Add(Me.txcampo_009)
		Me.frm1.Controls.Add(Me.txcampo_008)
		Me.frm1.Controls.Add(Me.txcampo_004)
		Me.frm1.Controls.Add(Me.txcampo_003)
		Me.frm1.Controls.Add(Me.txcampo_002)
		Me.frm1.Controls.Add(Me.txcampo_001)
		Me.frm1.Controls.Add(Me.txcampo_000)
		Me.frm1.Controls.Add(Me.Label21)
		Me.frm1.Controls.Add(Me.Label15)
		Me.frm1.Controls.Add(Me.Label13)
		Me.frm1.Controls.Add(Me.Label23)
		Me.frm1.Controls.Add(Me.Label26)
		Me.frm1.Controls.Add(Me.Label4)
		Me.frm1.Controls.Add(Me.Label12)
		Me.frm1.Controls.Add(Me.Label11)
		Me.frm1.Controls.Add(Me.Label1_008)
		Me.frm1.Controls.Add(Me.Label1_007)
		Me.frm1.Controls.Add(Me.Label22)
		Me.frm1.Controls.Add(Me.Label8)
		Me.frm1.Controls.Add(Me.Label7)
		Me.frm1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frm1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frm1.Location = New System.Drawing.Point(12, 4)
		Me.frm1.Name = "frm1"
		Me.frm1.Size = New System.Drawing.Size(758, 361)
		Me.frm1.TabIndex = 12
		Me.frm1.TabStop = False
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.txcampo_027)
		Me.Frame6.Controls.Add(Me.txcampo_025)
		Me.Frame6.Controls.Add(Me.Label34)
		Me.Frame6.Controls.Add(Me.Label20)
		Me.Frame6.Controls.Add(Me.Label14)
		Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(556, 252)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Size = New System.Drawing.Size(193, 97)
		Me.Frame6.TabIndex = 120
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Orgão Público"
		'
		'txcampo_027
		'
		Me.txcampo_027.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_027.Enabled = False
		Me.txcampo_027.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_027.Location = New System.Drawing.Point(8, 71)
		Me.txcampo_027.Name = "txcampo_027"
		Me.txcampo_027.Size = New System.Drawing.Size(28, 20)
		Me.txcampo_027.TabIndex = 126
		Me.txcampo_027.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_025
		'
		Me.txcampo_025.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_025.Enabled = False
		Me.txcampo_025.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_025.Location = New System.Drawing.Point(8, 32)
		Me.txcampo_025.Name = "txcampo_025"
		Me.txcampo_025.Size = New System.Drawing.Size(164, 20)
		Me.txcampo_025.TabIndex = 122
		'
		'Label34
		'
		Me.Label34.AutoSize = True
		Me.Label34.BackColor = System.Drawing.SystemColors.Control
		Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label34.Location = New System.Drawing.Point(5, 55)
		Me.Label34.Name = "Label34"
		Me.Label34.Size = New System.Drawing.Size(161, 13)
		Me.Label34.TabIndex = 125
		Me.Label34.Text = "Orgão Público é Ente Federativo"
		'
		'Label20
		'
		Me.Label20.AutoSize = True
		Me.Label20.BackColor = System.Drawing.SystemColors.Control
		Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label20.Location = New System.Drawing.Point(40, 75)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(138, 13)
		Me.Label20.TabIndex = 124
		Me.Label20.Text = "(S - é EFR   N - Não é EFR)"
		'
		'Label14
		'
		Me.Label14.AutoSize = True
		Me.Label14.BackColor = System.Drawing.SystemColors.Control
		Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Location = New System.Drawing.Point(5, 16)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(73, 13)
		Me.Label14.TabIndex = 123
		Me.Label14.Text = "Número SIAFI"
		'
		'Frame10
		'
		Me.Frame10.BackColor = System.Drawing.SystemColors.Control
		Me.Frame10.Controls.Add(Me.txcampo_024)
		Me.Frame10.Controls.Add(Me.txcampo_032)
		Me.Frame10.Controls.Add(Me.txcampo_033)
		Me.Frame10.Controls.Add(Me.txcampo_031)
		Me.Frame10.Controls.Add(Me.txeCampo_004)
		Me.Frame10.Controls.Add(Me.txeCampo_005)
		Me.Frame10.Controls.Add(Me.txeCampo_002)
		Me.Frame10.Controls.Add(Me.txeCampo_003)
		Me.Frame10.Controls.Add(Me.Label50)
		Me.Frame10.Controls.Add(Me.Label49)
		Me.Frame10.Controls.Add(Me.Label48)
		Me.Frame10.Controls.Add(Me.Label51)
		Me.Frame10.Controls.Add(Me.Label40)
		Me.Frame10.Controls.Add(Me.Label41)
		Me.Frame10.Controls.Add(Me.Label42)
		Me.Frame10.Controls.Add(Me.Label43)
		Me.Frame10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame10.Location = New System.Drawing.Point(116, 252)
		Me.Frame10.Name = "Frame10"
		Me.Frame10.Size = New System.Drawing.Size(433, 97)
		Me.Frame10.TabIndex = 83
		Me.Frame10.TabStop = False
		Me.Frame10.Text = "Isenção"
		'
		'txcampo_024
		'
		Me.txcampo_024.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_024.Enabled = False
		Me.txcampo_024.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_024.Location = New System.Drawing.Point(164, 32)
		Me.txcampo_024.Name = "txcampo_024"
		Me.txcampo_024.Size = New System.Drawing.Size(92, 20)
		Me.txcampo_024.TabIndex = 121
		'
		'txcampo_032
		'
		Me.txcampo_032.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_032.Enabled = False
		Me.txcampo_032.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_032.Location = New System.Drawing.Point(12, 71)
		Me.txcampo_032.Name = "txcampo_032"
		Me.txcampo_032.Size = New System.Drawing.Size(164, 20)
		Me.txcampo_032.TabIndex = 86
		'
		'txcampo_033
		'
		Me.txcampo_033.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_033.Enabled = False
		Me.txcampo_033.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_033.Location = New System.Drawing.Point(268, 71)
		Me.txcampo_033.Name = "txcampo_033"
		Me.txcampo_033.Size = New System.Drawing.Size(72, 20)
		Me.txcampo_033.TabIndex = 85
		'
		'txcampo_031
		'
		Me.txcampo_031.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_031.Enabled = False
		Me.txcampo_031.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_031.Location = New System.Drawing.Point(12, 32)
		Me.txcampo_031.Name = "txcampo_031"
		Me.txcampo_031.Size = New System.Drawing.Size(144, 20)
		Me.txcampo_031.TabIndex = 84
		'
		'txeCampo_004
		'
		Me.txeCampo_004.AllowPromptAsInput = False
		Me.txeCampo_004.AutoTab = True
		Me.txeCampo_004.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txeCampo_004.Enabled = False
		Me.txeCampo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_004.HidePromptOnLeave = True
		Me.txeCampo_004.Location = New System.Drawing.Point(184, 71)
		Me.txeCampo_004.Mask = "##/##/####"
		Me.txeCampo_004.Name = "txeCampo_004"
		Me.txeCampo_004.ResetOnPrompt = False
		Me.txeCampo_004.ResetOnSpace = False
		Me.txeCampo_004.Size = New System.Drawing.Size(77, 20)
		Me.txeCampo_004.TabIndex = 87
		Me.txeCampo_004.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeCampo_005
		'
		Me.txeCampo_005.AllowPromptAsInput = False
		Me.txeCampo_005.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txeCampo_005.Enabled = False
		Me.txeCampo_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_005.HidePromptOnLeave = True
		Me.txeCampo_005.Location = New System.Drawing.Point(348, 71)
		Me.txeCampo_005.Mask = "##/##/####"
		Me.txeCampo_005.Name = "txeCampo_005"
		Me.txeCampo_005.ResetOnPrompt = False
		Me.txeCampo_005.ResetOnSpace = False
		Me.txeCampo_005.Size = New System.Drawing.Size(77, 20)
		Me.txeCampo_005.TabIndex = 88
		Me.txeCampo_005.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeCampo_002
		'
		Me.txeCampo_002.AllowPromptAsInput = False
		Me.txeCampo_002.AutoTab = True
		Me.txeCampo_002.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txeCampo_002.Enabled = False
		Me.txeCampo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_002.HidePromptOnLeave = True
		Me.txeCampo_002.Location = New System.Drawing.Point(264, 32)
		Me.txeCampo_002.Mask = "##/##/####"
		Me.txeCampo_002.Name = "txeCampo_002"
		Me.txeCampo_002.ResetOnPrompt = False
		Me.txeCampo_002.ResetOnSpace = False
		Me.txeCampo_002.Size = New System.Drawing.Size(77, 20)
		Me.txeCampo_002.TabIndex = 89
		Me.txeCampo_002.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeCampo_003
		'
		Me.txeCampo_003.AllowPromptAsInput = False
		Me.txeCampo_003.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txeCampo_003.Enabled = False
		Me.txeCampo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_003.HidePromptOnLeave = True
		Me.txeCampo_003.Location = New System.Drawing.Point(348, 32)
		Me.txeCampo_003.Mask = "##/##/####"
		Me.txeCampo_003.Name = "txeCampo_003"
		Me.txeCampo_003.ResetOnPrompt = False
		Me.txeCampo_003.ResetOnSpace = False
		Me.txeCampo_003.Size = New System.Drawing.Size(77, 20)
		Me.txeCampo_003.TabIndex = 90
		Me.txeCampo_003.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label50
		'
		Me.Label50.AutoSize = True
		Me.Label50.BackColor = System.Drawing.SystemColors.Control
		Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label50.Location = New System.Drawing.Point(9, 55)
		Me.Label50.Name = "Label50"
		Me.Label50.Size = New System.Drawing.Size(111, 13)
		Me.Label50.TabIndex = 98
		Me.Label50.Text = "Nro. Prot. Renovação"
		'
		'Label49
		'
		Me.Label49.AutoSize = True
		Me.Label49.BackColor = System.Drawing.SystemColors.Control
		Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label49.Location = New System.Drawing.Point(181, 55)
		Me.Label49.Name = "Label49"
		Me.Label49.Size = New System.Drawing.Size(78, 13)
		Me.Label49.TabIndex = 97
		Me.Label49.Text = "Data Protocolo"
		'
		'Label48
		'
		Me.Label48.AutoSize = True
		Me.Label48.BackColor = System.Drawing.SystemColors.Control
		Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label48.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label48.Location = New System.Drawing.Point(345, 55)
		Me.Label48.Name = "Label48"
		Me.Label48.Size = New System.Drawing.Size(58, 13)
		Me.Label48.TabIndex = 96
		Me.Label48.Text = "Publ. DOU"
		'
		'Label51
		'
		Me.Label51.AutoSize = True
		Me.Label51.BackColor = System.Drawing.SystemColors.Control
		Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label51.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label51.Location = New System.Drawing.Point(261, 55)
		Me.Label51.Name = "Label51"
		Me.Label51.Size = New System.Drawing.Size(70, 13)
		Me.Label51.TabIndex = 95
		Me.Label51.Text = " Página DOU"
		'
		'Label40
		'
		Me.Label40.AutoSize = True
		Me.Label40.BackColor = System.Drawing.SystemColors.Control
		Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label40.Location = New System.Drawing.Point(345, 16)
		Me.Label40.Name = "Label40"
		Me.Label40.Size = New System.Drawing.Size(70, 13)
		Me.Label40.TabIndex = 94
		Me.Label40.Text = "Data Vencto."
		'
		'Label41
		'
		Me.Label41.AutoSize = True
		Me.Label41.BackColor = System.Drawing.SystemColors.Control
		Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label41.Location = New System.Drawing.Point(261, 16)
		Me.Label41.Name = "Label41"
		Me.Label41.Size = New System.Drawing.Size(72, 13)
		Me.Label41.TabIndex = 93
		Me.Label41.Text = "Data Emissão"
		'
		'Label42
		'
		Me.Label42.AutoSize = True
		Me.Label42.BackColor = System.Drawing.SystemColors.Control
		Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label42.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label42.Location = New System.Drawing.Point(9, 16)
		Me.Label42.Name = "Label42"
		Me.Label42.Size = New System.Drawing.Size(97, 13)
		Me.Label42.TabIndex = 92
		Me.Label42.Text = "Número Certificado"
		'
		'Label43
		'
		Me.Label43.AutoSize = True
		Me.Label43.BackColor = System.Drawing.SystemColors.Control
		Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label43.Location = New System.Drawing.Point(161, 16)
		Me.Label43.Name = "Label43"
		Me.Label43.Size = New System.Drawing.Size(96, 13)
		Me.Label43.TabIndex = 91
		Me.Label43.Text = "Sigla Ministério/Lei"
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.txcampo_043)
		Me.Frame3.Controls.Add(Me.txcampo_013)
		Me.Frame3.Controls.Add(Me.txcampo_011)
		Me.Frame3.Controls.Add(Me.txcampo_012)
		Me.Frame3.Controls.Add(Me.Label1_002)
		Me.Frame3.Controls.Add(Me.Label1_009)
		Me.Frame3.Controls.Add(Me.Label1_001)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(456, 144)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Size = New System.Drawing.Size(293, 101)
		Me.Frame3.TabIndex = 78
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Tipo"
		'
		'txcampo_043
		'
		Me.txcampo_043.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_043.Enabled = False
		Me.txcampo_043.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_043.Location = New System.Drawing.Point(12, 72)
		Me.txcampo_043.Name = "txcampo_043"
		Me.txcampo_043.Size = New System.Drawing.Size(260, 20)
		Me.txcampo_043.TabIndex = 119
		Me.txcampo_043.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_013
		'
		Me.txcampo_013.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_013.Enabled = False
		Me.txcampo_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_013.Location = New System.Drawing.Point(188, 88)
		Me.txcampo_013.Name = "txcampo_013"
		Me.txcampo_013.Size = New System.Drawing.Size(44, 20)
		Me.txcampo_013.TabIndex = 117
		Me.txcampo_013.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.txcampo_013.Visible = False
		'
		'txcampo_011
		'
		Me.txcampo_011.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_011.Enabled = False
		Me.txcampo_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_011.Location = New System.Drawing.Point(12, 32)
		Me.txcampo_011.Name = "txcampo_011"
		Me.txcampo_011.Size = New System.Drawing.Size(120, 20)
		Me.txcampo_011.TabIndex = 80
		Me.txcampo_011.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txcampo_012
		'
		Me.txcampo_012.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_012.Enabled = False
		Me.txcampo_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_012.Location = New System.Drawing.Point(140, 32)
		Me.txcampo_012.Name = "txcampo_012"
		Me.txcampo_012.Size = New System.Drawing.Size(132, 20)
		Me.txcampo_012.TabIndex = 79
		Me.txcampo_012.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label1_002
		'
		Me.Label1_002.AutoSize = True
		Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_002.Location = New System.Drawing.Point(9, 56)
		Me.Label1_002.Name = "Label1_002"
		Me.Label1_002.Size = New System.Drawing.Size(61, 13)
		Me.Label1_002.TabIndex = 118
		Me.Label1_002.Text = "Nro Recibo"
		'
		'Label1_009
		'
		Me.Label1_009.AutoSize = True
		Me.Label1_009.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_009.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_009.Location = New System.Drawing.Point(9, 16)
		Me.Label1_009.Name = "Label1_009"
		Me.Label1_009.Size = New System.Drawing.Size(63, 13)
		Me.Label1_009.TabIndex = 82
		Me.Label1_009.Text = "Id Ambiente"
		'
		'Label1_001
		'
		Me.Label1_001.AutoSize = True
		Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_001.Location = New System.Drawing.Point(137, 16)
		Me.Label1_001.Name = "Label1_001"
		Me.Label1_001.Size = New System.Drawing.Size(97, 13)
		Me.Label1_001.TabIndex = 81
		Me.Label1_001.Text = "Proc. Emis. Evento"
		'
		'Frame7
		'
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(Me.txcampo_039)
		Me.Frame7.Controls.Add(Me.txcampo_037)
		Me.Frame7.Controls.Add(Me.txcampo_036)
		Me.Frame7.Controls.Add(Me.txcampo_035)
		Me.Frame7.Controls.Add(Me.txcampo_034)
		Me.Frame7.Controls.Add(Me.Label33)
		Me.Frame7.Controls.Add(Me.Label32)
		Me.Frame7.Controls.Add(Me.Label29)
		Me.Frame7.Controls.Add(Me.Label28)
		Me.Frame7.Controls.Add(Me.Label27)
		Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(8, 144)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Size = New System.Drawing.Size(441, 101)
		Me.Frame7.TabIndex = 55
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Contato"
		'
		'txcampo_039
		'
		Me.txcampo_039.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_039.Enabled = False
		Me.txcampo_039.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_039.Location = New System.Drawing.Point(124, 72)
		Me.txcampo_039.Name = "txcampo_039"
		Me.txcampo_039.Size = New System.Drawing.Size(308, 20)
		Me.txcampo_039.TabIndex = 60
		'
		'txcampo_037
		'
		Me.txcampo_037.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_037.Enabled = False
		Me.txcampo_037.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_037.Location = New System.Drawing.Point(12, 72)
		Me.txcampo_037.Name = "txcampo_037"
		Me.txcampo_037.Size = New System.Drawing.Size(104, 20)
		Me.txcampo_037.TabIndex = 59
		'
		'txcampo_036
		'
		Me.txcampo_036.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_036.Enabled = False
		Me.txcampo_036.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_036.Location = New System.Drawing.Point(328, 32)
		Me.txcampo_036.Name = "txcampo_036"
		Me.txcampo_036.Size = New System.Drawing.Size(104, 20)
		Me.txcampo_036.TabIndex = 58
		'
		'txcampo_035
		'
		Me.txcampo_035.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_035.Enabled = False
		Me.txcampo_035.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_035.Location = New System.Drawing.Point(228, 32)
		Me.txcampo_035.Name = "txcampo_035"
		Me.txcampo_035.Size = New System.Drawing.Size(92, 20)
		Me.txcampo_035.TabIndex = 57
		'
		'txcampo_034
		'
		Me.txcampo_034.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_034.Enabled = False
		Me.txcampo_034.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_034.Location = New System.Drawing.Point(12, 32)
		Me.txcampo_034.Name = "txcampo_034"
		Me.txcampo_034.Size = New System.Drawing.Size(208, 20)
		Me.txcampo_034.TabIndex = 56
		'
		'Label33
		'
		Me.Label33.AutoSize = True
		Me.Label33.BackColor = System.Drawing.SystemColors.Control
		Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label33.Location = New System.Drawing.Point(121, 56)
		Me.Label33.Name = "Label33"
		Me.Label33.Size = New System.Drawing.Size(35, 13)
		Me.Label33.TabIndex = 65
		Me.Label33.Text = "E-mail"
		'
		'Label32
		'
		Me.Label32.AutoSize = True
		Me.Label32.BackColor = System.Drawing.SystemColors.Control
		Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label32.Location = New System.Drawing.Point(9, 56)
		Me.Label32.Name = "Label32"
		Me.Label32.Size = New System.Drawing.Size(84, 13)
		Me.Label32.TabIndex = 64
		Me.Label32.Text = "Telefone Celular"
		'
		'Label29
		'
		Me.Label29.AutoSize = True
		Me.Label29.BackColor = System.Drawing.SystemColors.Control
		Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label29.Location = New System.Drawing.Point(325, 16)
		Me.Label29.Name = "Label29"
		Me.Label29.Size = New System.Drawing.Size(71, 13)
		Me.Label29.TabIndex = 63
		Me.Label29.Text = "Telefone Fixo"
		'
		'Label28
		'
		Me.Label28.AutoSize = True
		Me.Label28.BackColor = System.Drawing.SystemColors.Control
		Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label28.Location = New System.Drawing.Point(225, 16)
		Me.Label28.Name = "Label28"
		Me.Label28.Size = New System.Drawing.Size(27, 13)
		Me.Label28.TabIndex = 62
		Me.Label28.Text = "CPF"
		'
		'Label27
		'
		Me.Label27.AutoSize = True
		Me.Label27.BackColor = System.Drawing.SystemColors.Control
		Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label27.Location = New System.Drawing.Point(9, 16)
		Me.Label27.Name = "Label27"
		Me.Label27.Size = New System.Drawing.Size(35, 13)
		Me.Label27.TabIndex = 61
		Me.Label27.Text = "Nome"
		'
		'txcampo_019
		'
		Me.txcampo_019.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_019.Enabled = False
		Me.txcampo_019.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_019.Location = New System.Drawing.Point(504, 116)
		Me.txcampo_019.Name = "txcampo_019"
		Me.txcampo_019.Size = New System.Drawing.Size(136, 20)
		Me.txcampo_019.TabIndex = 53
		'
		'txcampo_017
		'
		Me.txcampo_017.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_017.Enabled = False
		Me.txcampo_017.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_017.Location = New System.Drawing.Point(8, 116)
		Me.txcampo_017.Name = "txcampo_017"
		Me.txcampo_017.Size = New System.Drawing.Size(488, 20)
		Me.txcampo_017.TabIndex = 51
		'
		'txcampo_018
		'
		Me.txcampo_018.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_018.Enabled = False
		Me.txcampo_018.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_018.Location = New System.Drawing.Point(648, 116)
		Me.txcampo_018.Name = "txcampo_018"
		Me.txcampo_018.Size = New System.Drawing.Size(101, 20)
		Me.txcampo_018.TabIndex = 49
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.txeCampo_000)
		Me.Frame4.Controls.Add(Me.txeCampo_001)
		Me.Frame4.Controls.Add(Me.Label17)
		Me.Frame4.Controls.Add(Me.Label6)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(8, 252)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Size = New System.Drawing.Size(101, 97)
		Me.Frame4.TabIndex = 43
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Evento"
		'
		'txeCampo_000
		'
		Me.txeCampo_000.AllowPromptAsInput = False
		Me.txeCampo_000.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txeCampo_000.Enabled = False
		Me.txeCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_000.Format = "yyyy-mm"
		Me.txeCampo_000.HidePromptOnLeave = True
		Me.txeCampo_000.Location = New System.Drawing.Point(12, 32)
		Me.txeCampo_000.Mask = "####-##"
		Me.txeCampo_000.Name = "txeCampo_000"
		Me.txeCampo_000.ResetOnPrompt = False
		Me.txeCampo_000.ResetOnSpace = False
		Me.txeCampo_000.Size = New System.Drawing.Size(77, 20)
		Me.txeCampo_000.TabIndex = 44
		Me.txeCampo_000.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'txeCampo_001
		'
		Me.txeCampo_001.AllowPromptAsInput = False
		Me.txeCampo_001.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txeCampo_001.Enabled = False
		Me.txeCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCampo_001.Format = "yyyy-mm"
		Me.txeCampo_001.HidePromptOnLeave = True
		Me.txeCampo_001.Location = New System.Drawing.Point(12, 71)
		Me.txeCampo_001.Mask = "####-##"
		Me.txeCampo_001.Name = "txeCampo_001"
		Me.txeCampo_001.ResetOnPrompt = False
		Me.txeCampo_001.ResetOnSpace = False
		Me.txeCampo_001.Size = New System.Drawing.Size(77, 20)
		Me.txeCampo_001.TabIndex = 45
		Me.txeCampo_001.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label17
		'
		Me.Label17.AutoSize = True
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(9, 16)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(78, 13)
		Me.Label17.TabIndex = 47
		Me.Label17.Text = "Início Validade"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(9, 55)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(67, 13)
		Me.Label6.TabIndex = 46
		Me.Label6.Text = "Fim Validade"
		'
		'txcampo_016
		'
		Me.txcampo_016.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_016.Enabled = False
		Me.txcampo_016.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_016.Location = New System.Drawing.Point(576, 72)
		Me.txcampo_016.Name = "txcampo_016"
		Me.txcampo_016.Size = New System.Drawing.Size(173, 20)
		Me.txcampo_016.TabIndex = 42
		'
		'txcampo_015
		'
		Me.txcampo_015.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_015.Enabled = False
		Me.txcampo_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_015.Location = New System.Drawing.Point(528, 72)
		Me.txcampo_015.Name = "txcampo_015"
		Me.txcampo_015.Size = New System.Drawing.Size(40, 20)
		Me.txcampo_015.TabIndex = 40
		'
		'txcampo_014
		'
		Me.txcampo_014.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_014.Enabled = False
		Me.txcampo_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_014.Location = New System.Drawing.Point(336, 72)
		Me.txcampo_014.Name = "txcampo_014"
		Me.txcampo_014.Size = New System.Drawing.Size(184, 20)
		Me.txcampo_014.TabIndex = 38
		'
		'txcampo_010
		'
		Me.txcampo_010.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_010.Location = New System.Drawing.Point(500, 28)
		Me.txcampo_010.Name = "txcampo_010"
		Me.txcampo_010.Size = New System.Drawing.Size(249, 20)
		Me.txcampo_010.TabIndex = 36
		'
		'txcampo_009
		'
		Me.txcampo_009.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_009.Enabled = False
		Me.txcampo_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_009.Location = New System.Drawing.Point(749, 68)
		Me.txcampo_009.Name = "txcampo_009"
		Me.txcampo_009.Size = New System.Drawing.Size(120, 20)
		Me.txcampo_009.TabIndex = 25
		Me.txcampo_009.Visible = False
		'
		'txcampo_008
		'
		Me.txcampo_008.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_008.Enabled = False
		Me.txcampo_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_008.Location = New System.Drawing.Point(348, 28)
		Me.txcampo_008.Name = "txcampo_008"
		Me.txcampo_008.Size = New System.Drawing.Size(144, 20)
		Me.txcampo_008.TabIndex = 23
		'
		'txcampo_004
		'
		Me.txcampo_004.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_004.Enabled = False
		Me.txcampo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_004.Location = New System.Drawing.Point(8, 72)
		Me.txcampo_004.Name = "txcampo_004"
		Me.txcampo_004.Size = New System.Drawing.Size(320, 20)
		Me.txcampo_004.TabIndex = 21
		'
		'txcampo_003
		'
		Me.txcampo_003.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_003.Enabled = False
		Me.txcampo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_003.Location = New System.Drawing.Point(288, 28)
		Me.txcampo_003.Name = "txcampo_003"
		Me.txcampo_003.ReadOnly = True
		Me.txcampo_003.Size = New System.Drawing.Size(52, 20)
		Me.txcampo_003.TabIndex = 19
		'
		'txcampo_002
		'
		Me.txcampo_002.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_002.Enabled = False
		Me.txcampo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_002.Location = New System.Drawing.Point(224, 28)
		Me.txcampo_002.Name = "txcampo_002"
		Me.txcampo_002.ReadOnly = True
		Me.txcampo_002.Size = New System.Drawing.Size(56, 20)
		Me.txcampo_002.TabIndex = 17
		'
		'txcampo_001
		'
		Me.txcampo_001.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_001.Enabled = False
		Me.txcampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_001.Location = New System.Drawing.Point(116, 28)
		Me.txcampo_001.Name = "txcampo_001"
		Me.txcampo_001.ReadOnly = True
		Me.txcampo_001.Size = New System.Drawing.Size(100, 20)
		Me.txcampo_001.TabIndex = 15
		'
		'txcampo_000
		'
		Me.txcampo_000.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.txcampo_000.Enabled = False
		Me.txcampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txcampo_000.Location = New System.Drawing.Point(8, 28)
		Me.txcampo_000.Name = "txcampo_000"
		Me.txcampo_000.ReadOnly = True
		Me.txcampo_000.Size = New System.Drawing.Size(100, 20)
		Me.txcampo_000.TabIndex = 13
		'
		'Label21
		'
		Me.Label21.AutoSize = True
		Me.Label21.BackColor = System.Drawing.SystemColors.Control
		Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label21.Location = New System.Drawing.Point(501, 100)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(106, 13)
		Me.Label21.TabIndex = 54
		Me.Label21.Text = "Nat. Jur. Contribuinte"
		'
		'Label15
		'
		Me.Label15.AutoSize = True
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Location = New System.Drawing.Point(5, 100)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(109, 13)
		Me.Label15.TabIndex = 52
		Me.Label15.Text = "Nome do Contribuinte"
		'
		'Label13
		'
		Me.Label13.AutoSize = True
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(645, 100)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(84, 13)
		Me.Label13.TabIndex = 50
		Me.Label13.Text = "Classif.Tributária"
		'
		'Label23
		'
		Me.Label23.AutoSize = True
		Me.Label23.BackColor = System.Drawing.SystemColors.Control
		Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label23.Location = New System.Drawing.Point(525, 56)
		Me.Label23.Name = "Label23"
		Me.Label23.Size = New System.Drawing.Size(151, 13)
		Me.Label23.TabIndex = 41
		Me.Label23.Text = "Tipo Inscrição (1-CNPJ 2-CPF)"
		'
		'Label26
		'
		Me.Label26.AutoSize = True
		Me.Label26.BackColor = System.Drawing.SystemColors.Control
		Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label26.Location = New System.Drawing.Point(333, 56)
		Me.Label26.Name = "Label26"
		Me.Label26.Size = New System.Drawing.Size(89, 13)
		Me.Label26.TabIndex = 39
		Me.Label26.Text = "Versão Aplicativo"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(497, 11)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(117, 13)
		Me.Label4.TabIndex = 37
		Me.Label4.Text = "Identificador do Evento"
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(749, 56)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(74, 13)
		Me.Label12.TabIndex = 26
		Me.Label12.Text = "Versão leiaute"
		Me.Label12.Visible = False
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(345, 12)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(77, 13)
		Me.Label11.TabIndex = 24
		Me.Label11.Text = "Código Evento"
		'
		'Label1_008
		'
		Me.Label1_008.AutoSize = True
		Me.Label1_008.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_008.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_008.Location = New System.Drawing.Point(5, 55)
		Me.Label1_008.Name = "Label1_008"
		Me.Label1_008.Size = New System.Drawing.Size(109, 13)
		Me.Label1_008.TabIndex = 22
		Me.Label1_008.Text = "Descr. Filial Mitadex"
		'
		'Label1_007
		'
		Me.Label1_007.AutoSize = True
		Me.Label1_007.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_007.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_007.Location = New System.Drawing.Point(285, 12)
		Me.Label1_007.Name = "Label1_007"
		Me.Label1_007.Size = New System.Drawing.Size(27, 13)
		Me.Label1_007.TabIndex = 20
		Me.Label1_007.Text = "Filial"
		'
		'Label22
		'
		Me.Label22.AutoSize = True
		Me.Label22.BackColor = System.Drawing.SystemColors.Control
		Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label22.Location = New System.Drawing.Point(221, 12)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(48, 13)
		Me.Label22.TabIndex = 18
		Me.Label22.Text = "Empresa"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(113, 12)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(89, 13)
		Me.Label8.TabIndex = 16
		Me.Label8.Text = "Hora da Geração"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(5, 12)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(89, 13)
		Me.Label7.TabIndex = 14
		Me.Label7.Text = "Data da Geração"
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
		Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab1.Location = New System.Drawing.Point(192, 88)
		Me.SSTab1.Multiline = True
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.ShowToolTips = True
		Me.SSTab1.Size = New System.Drawing.Size(789, 497)
		Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab1.Tab = 1
		Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab1.TabIndex = 8
		Me.SSTab1.TabMaxWidth = 0
		'
		'f77ESOS1000TabInfEmpregador
		'
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
		Me.ClientSize = New System.Drawing.Size(986, 594)
		Me.Controls.Add(Me.frmExclui)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.lstLista)
		Me.Controls.Add(Me.PL1)
		Me.Controls.Add(Me.CmdBusca)
		Me.Controls.Add(Me.GridHeader)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.Label95)
		Me.Controls.Add(Me.Picture1)
		Me.HelpContextID = 120307000
		Me.Location = New System.Drawing.Point(95, 103)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77ESOS1000TabInfEmpregador"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Informações do Empregador"
		Me.frmExclui.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		Me.SSTab1_TabPage1.ResumeLayout(False)
		Me.Frame9.ResumeLayout(False)
		Me.Frame9.PerformLayout()
		Me.Frame8.ResumeLayout(False)
		Me.Frame8.PerformLayout()
		Me.frmSH.ResumeLayout(False)
		CType(Me.grdSHouseS1000, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame5.ResumeLayout(False)
		Me.Frame5.PerformLayout()
		Me.SSTab1_TabPage0.ResumeLayout(False)
		Me.frm2.ResumeLayout(False)
		Me.frm2.PerformLayout()
		Me.Frame2.ResumeLayout(False)
		Me.Frame2.PerformLayout()
		Me.frm1.ResumeLayout(False)
		Me.frm1.PerformLayout()
		Me.Frame6.ResumeLayout(False)
		Me.Frame6.PerformLayout()
		Me.Frame10.ResumeLayout(False)
		Me.Frame10.PerformLayout()
		Me.Frame3.ResumeLayout(False)
		Me.Frame3.PerformLayout()
		Me.Frame7.ResumeLayout(False)
		Me.Frame7.PerformLayout()
		Me.Frame4.ResumeLayout(False)
		Me.Frame4.PerformLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
