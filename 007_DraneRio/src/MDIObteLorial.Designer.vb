Partial Class MDIObteLorial
	Inherits VBLibrary.VB6MdiForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIObteLorial))
		Me.ImageList1 = New VBLibrary.VB6ImageList()
		Me.ImageList1_Control = New System.Windows.Forms.ImageList(Me.components)
		Me.tmrMsgXML = New VBLibrary.VB6Timer(Me.components)
		Me.Timer1 = New VBLibrary.VB6Timer(Me.components)
		Me.stBar = New VBLibrary.VB6StatusBar()
		Me.stBar_Control = New System.Windows.Forms.StatusStrip()
		Me.stBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.stBar_Panel2 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.stBar_Panel3 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.stBar_Panel4 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.picSelEmp = New VBLibrary.VB6PictureBox()
		Me.cbEmpresa = New VBLibrary.VB6ComboBox()
		Me.cmdFechaPic = New VBLibrary.VB6CommandButton()
		Me.lblSelEmp = New VBLibrary.VB6Label()
		Me.Toolbar = New VBLibrary.VB6Toolbar()
		Me.Toolbar_Control = New System.Windows.Forms.ToolStrip()
		Me.Toolbar_Button1 = New System.Windows.Forms.ToolStripButton()
		Me.Toolbar_Button2 = New System.Windows.Forms.ToolStripButton()
		Me.Toolbar_Button3 = New System.Windows.Forms.ToolStripSeparator()
		Me.Toolbar_Button4 = New System.Windows.Forms.ToolStripButton()
		Me.Toolbar_Button5 = New System.Windows.Forms.ToolStripButton()
		Me.Toolbar_Button6 = New System.Windows.Forms.ToolStripButton()
		Me.Toolbar_Button7 = New System.Windows.Forms.ToolStripSeparator()
		Me.Toolbar_Button8 = New System.Windows.Forms.ToolStripButton()
		Me.Toolbar_Button9 = New System.Windows.Forms.ToolStripButton()
		Me.Toolbar_Button10 = New System.Windows.Forms.ToolStripButton()
		Me.MenuStrip1 = New VBLibrary.VB6MainMenu()
		Me.mnuArquivo = New VBLibrary.VB6Menu()
		Me.mnuArqOpc_000 = New VBLibrary.VB6Menu()
		Me.mnuArqOpc_001 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuArqOpc_002 = New VBLibrary.VB6Menu()
		Me.mnuArqOpc_003 = New VBLibrary.VB6Menu()
		Me.mnuArqOpc_004 = New VBLibrary.VB6Menu()
		Me.mnuArqOpc_005 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuArqOpc_006 = New VBLibrary.VB6Menu()
		Me.mnuCadastros = New VBLibrary.VB6Menu()
		Me.mnuCadOpc_000 = New VBLibrary.VB6Menu()
		Me.mnuCadOpc_001 = New VBLibrary.VB6Menu()
		Me.mnuCadOpc_002 = New VBLibrary.VB6Menu()
		Me.mnuCadOpcParam_000 = New VBLibrary.VB6Menu()
		Me.mnuCadOpcParam_001 = New VBLibrary.VB6Menu()
		Me.mnuCadOpcParam_002 = New VBLibrary.VB6Menu()
		Me.mnuCadOpc_003 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuCadOpc_004 = New VBLibrary.VB6Menu()
		Me.mnuCadOpc_005 = New VBLibrary.VB6Menu()
		Me.mnuCadOpc_006 = New VBLibrary.VB6Menu()
		Me.mnuCadOpc_007 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuCadOpc_008 = New VBLibrary.VB6Menu()
		Me.mnuCadOpc_009 = New VBLibrary.VB6Menu()
		Me.mnuCadOpc_010 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuCadOpc_011 = New VBLibrary.VB6Menu()
		Me.mnuOperacao = New VBLibrary.VB6Menu()
		Me.mnuOperOpc_000 = New VBLibrary.VB6Menu()
		Me.mnuOperOpc_001 = New VBLibrary.VB6Menu()
		Me.mnuOperOpc_002 = New VBLibrary.VB6Menu()
		Me.mnuOperOpc_003 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuOperOpc_004 = New VBLibrary.VB6Menu()
		Me.mnuOperOpc_005 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuOperOpc_006 = New VBLibrary.VB6Menu()
		Me.mnuRescOpc_000 = New VBLibrary.VB6Menu()
		Me.mnuRescOpc_001 = New VBLibrary.VB6Menu()
		Me.mnuRescOpc_002 = New VBLibrary.VB6Menu()
		Me.mnuOperOpc_007 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuOperOpc_008 = New VBLibrary.VB6Menu()
		Me.mnueSocial = New VBLibrary.VB6Menu()
		Me.mnueSocialTipoEventos_000 = New VBLibrary.VB6Menu()
		Me.mnueSocTabelas_000 = New VBLibrary.VB6Menu()
		Me.mnueSocTabelas_001 = New VBLibrary.VB6Menu()
		Me.mnueSocTabelas_002 = New VBLibrary.VB6Menu()
		Me.mnueSocTabelas_003 = New VBLibrary.VB6Menu()
		Me.mnueSocTabelas_004 = New VBLibrary.VB6Menu()
		Me.mnueSocTabelas_005 = New VBLibrary.VB6Menu()
		Me.mnueSocTabelas_006 = New VBLibrary.VB6Menu()
		Me.mnueSocTabelas_007 = New VBLibrary.VB6Menu()
		Me.mnueSocTabelas_008 = New VBLibrary.VB6Menu()
		Me.mnueSocTabelas_009 = New VBLibrary.VB6Menu()
		Me.mnueSocTabelas_010 = New VBLibrary.VB6Menu()
		Me.mnueSocialTipoEventos_001 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_000 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_001 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_002 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_003 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocEventos_004 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_005 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocEventos_006 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_007 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocEventos_008 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_009 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocEventos_010 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_011 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocEventos_012 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_013 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocEventos_014 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_015 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocEventos_016 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_017 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocEventos_018 = New VBLibrary.VB6Menu()
		Me.mnueSocEventos_019 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocEventos_020 = New VBLibrary.VB6Menu()
		Me.mnueSocialTipoEventos_002 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_000 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_001 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_002 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_003 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_004 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_005 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_006 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_007 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_008 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocMensal_009 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_010 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocMensal_011 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_012 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocMensal_013 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_014 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocMensal_015 = New VBLibrary.VB6Menu()
		Me.mnueSocMensal_016 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocMensal_017 = New VBLibrary.VB6Menu()
		Me.mnueSocialTipoEventos_003 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocialTipoEventos_004 = New VBLibrary.VB6Menu()
		Me.mnueSocialTipoEventos_005 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocialTipoEventos_006 = New VBLibrary.VB6Menu()
		Me.mnueSocialTipoEventos_007 = New VBLibrary.VB6Menu()
		Me.mnueSocialTipoEventosCadINI_001 = New VBLibrary.VB6Menu()
		Me.mnueSocialTipoEventosCadINI_002 = New VBLibrary.VB6Menu()
		Me.mnueSocialTipoEventos_008 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocialTipoEventos_009 = New VBLibrary.VB6Menu()
		Me.mnueSocialTipoEventos_010 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocialTipoEventos_011 = New VBLibrary.VB6Menu()
		Me.mnueSocialTipoEventos_012 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnueSocialTipoEventos_013 = New VBLibrary.VB6Menu()
		Me.mnuHistoricos = New VBLibrary.VB6Menu()
		Me.mnuHistOpc_000 = New VBLibrary.VB6Menu()
		Me.mnuOpcoes = New VBLibrary.VB6Menu()
		Me.mnuRelat = New VBLibrary.VB6Menu()
		Me.mnuRelatOpc_000 = New VBLibrary.VB6Menu()
		Me.mnuCustom = New VBLibrary.VB6Menu()
		Me.mnuCustomOpc_000 = New VBLibrary.VB6Menu()
		Me.mnuAjuda = New VBLibrary.VB6Menu()
		Me.mnuAjuOpc_000 = New VBLibrary.VB6Menu()
		Me.mnuAjuOpc_001 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuAjuOpc_002 = New VBLibrary.VB6Menu()
		Me.txtXML = New VBLibrary.VB6TextBox()
		Me.txtXMLauto = New VBLibrary.VB6TextBox()
		CType(Me.ImageList1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.stBar_Control.SuspendLayout()
		CType(Me.picSelEmp, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.picSelEmp.SuspendLayout()
		CType(Me.Toolbar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Toolbar_Control.SuspendLayout()
		Me.MenuStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'ImageList1
		'
		Me.ImageList1.ImageList = Me.ImageList1_Control
		Me.ImageList1.MaskColor = System.Drawing.Color.Silver
		Me.ImageList1.Name = "ImageList1"
		Me.ImageList1.Name6 = "ImageList1"
		Me.ImageList1.ParentForm = Me
		'
		'ImageList1_Control
		'
		Me.ImageList1_Control.ImageStream = CType(resources.GetObject("ImageList1_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1_Control.TransparentColor = System.Drawing.Color.Transparent
		Me.ImageList1_Control.Images.SetKeyName(0, "")
		Me.ImageList1_Control.Images.SetKeyName(1, "")
		Me.ImageList1_Control.Images.SetKeyName(2, "")
		Me.ImageList1_Control.Images.SetKeyName(3, "")
		Me.ImageList1_Control.Images.SetKeyName(4, "")
		Me.ImageList1_Control.Images.SetKeyName(5, "")
		Me.ImageList1_Control.Images.SetKeyName(6, "")
		Me.ImageList1_Control.Images.SetKeyName(7, "")
		Me.ImageList1_Control.Images.SetKeyName(8, "")
		Me.ImageList1_Control.Images.SetKeyName(9, "")
		Me.ImageList1_Control.Images.SetKeyName(10, "")
		Me.ImageList1_Control.Images.SetKeyName(11, "")
		Me.ImageList1_Control.Images.SetKeyName(12, "")
		'
		'tmrMsgXML
		'
		Me.tmrMsgXML.Interval = 30000
		Me.tmrMsgXML.Name6 = "tmrMsgXML"
		Me.tmrMsgXML.ParentForm = Me
		'
		'Timer1
		'
		Me.Timer1.Name6 = "Timer1"
		Me.Timer1.ParentForm = Me
		'
		'stBar
		'
		Me.stBar.Location = New System.Drawing.Point(0, 605)
		Me.stBar.Name = "stBar"
		Me.stBar.Size = New System.Drawing.Size(2, 2)
		Me.stBar.StatusStrip = Me.stBar_Control
		'
		'stBar_Control
		'
		Me.stBar_Control.BackColor = System.Drawing.SystemColors.Control
		Me.stBar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.stBar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stBar_Panel1, Me.stBar_Panel2, Me.stBar_Panel3, Me.stBar_Panel4})
		Me.stBar_Control.Location = New System.Drawing.Point(0, 580)
		Me.stBar_Control.Name = "stBar_Control"
		Me.stBar_Control.ShowItemToolTips = True
		Me.stBar_Control.Size = New System.Drawing.Size(901, 22)
		Me.stBar_Control.TabIndex = 5
		'
		'stBar_Panel1
		'
		Me.stBar_Panel1.AutoSize = False
		Me.stBar_Panel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.stBar_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.stBar_Panel1.DoubleClickEnabled = True
		Me.stBar_Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.stBar_Panel1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.stBar_Panel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel1.Name = "stBar_Panel1"
		Me.stBar_Panel1.Size = New System.Drawing.Size(98, 17)
		Me.stBar_Panel1.Tag = "MinWidth" & Global.Microsoft.VisualBasic.ChrW(13) & "2000" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.stBar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel1.ToolTipText = "DSN (BD) em uso"
		'
		'stBar_Panel2
		'
		Me.stBar_Panel2.AutoSize = False
		Me.stBar_Panel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.stBar_Panel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.stBar_Panel2.DoubleClickEnabled = True
		Me.stBar_Panel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.stBar_Panel2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.stBar_Panel2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel2.Name = "stBar_Panel2"
		Me.stBar_Panel2.Size = New System.Drawing.Size(98, 17)
		Me.stBar_Panel2.Tag = "AutoSize" & Global.Microsoft.VisualBasic.ChrW(13) & "1" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.stBar_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel2.ToolTipText = "Empresa correntemente selecionada"
		'
		'stBar_Panel3
		'
		Me.stBar_Panel3.AutoSize = False
		Me.stBar_Panel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.stBar_Panel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.stBar_Panel3.DoubleClickEnabled = True
		Me.stBar_Panel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.stBar_Panel3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.stBar_Panel3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel3.Name = "stBar_Panel3"
		Me.stBar_Panel3.Size = New System.Drawing.Size(98, 17)
		Me.stBar_Panel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel3.ToolTipText = "Status do Módulo"
		'
		'stBar_Panel4
		'
		Me.stBar_Panel4.AutoSize = False
		Me.stBar_Panel4.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.stBar_Panel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.stBar_Panel4.DoubleClickEnabled = True
		Me.stBar_Panel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.stBar_Panel4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.stBar_Panel4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel4.Name = "stBar_Panel4"
		Me.stBar_Panel4.Size = New System.Drawing.Size(98, 17)
		Me.stBar_Panel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel4.ToolTipText = "Versão do Módulo"
		'
		'picSelEmp
		'
		Me.picSelEmp.BackColor = System.Drawing.SystemColors.Control
		Me.picSelEmp.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.picSelEmp.Controls.Add(Me.cbEmpresa)
		Me.picSelEmp.Controls.Add(Me.cmdFechaPic)
		Me.picSelEmp.Controls.Add(Me.lblSelEmp)
		Me.picSelEmp.Dock = System.Windows.Forms.DockStyle.Top
		Me.picSelEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picSelEmp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picSelEmp.Location = New System.Drawing.Point(0, 49)
		Me.picSelEmp.Name = "picSelEmp"
		Me.picSelEmp.Size = New System.Drawing.Size(901, 31)
		Me.picSelEmp.TabIndex = 0
		'
		'cbEmpresa
		'
		Me.cbEmpresa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbEmpresa.Location = New System.Drawing.Point(113, 4)
		Me.cbEmpresa.Name = "cbEmpresa"
		Me.cbEmpresa.Size = New System.Drawing.Size(338, 21)
		Me.cbEmpresa.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cbEmpresa.TabIndex = 2
		'
		'cmdFechaPic
		'
		Me.cmdFechaPic.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFechaPic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFechaPic.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFechaPic.Location = New System.Drawing.Point(458, 5)
		Me.cmdFechaPic.Name = "cmdFechaPic"
		Me.cmdFechaPic.Size = New System.Drawing.Size(57, 19)
		Me.cmdFechaPic.TabIndex = 3
		Me.cmdFechaPic.Text = "&Fecha"
		Me.cmdFechaPic.UseVisualStyleBackColor = False
		'
		'lblSelEmp
		'
		Me.lblSelEmp.BackColor = System.Drawing.SystemColors.Control
		Me.lblSelEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSelEmp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSelEmp.Location = New System.Drawing.Point(6, 7)
		Me.lblSelEmp.Name = "lblSelEmp"
		Me.lblSelEmp.Size = New System.Drawing.Size(106, 21)
		Me.lblSelEmp.TabIndex = 1
		Me.lblSelEmp.Text = "Selecione a Empresa:"
		'
		'Toolbar
		'
		Me.Toolbar.ButtonHeight = 329.7451!
		Me.Toolbar.ButtonWidth = 345.0425!
		Me.Toolbar.ImageList = Me.ImageList1
		Me.Toolbar.Location = New System.Drawing.Point(0, 24)
		Me.Toolbar.Name = "Toolbar"
		Me.Toolbar.Size = New System.Drawing.Size(2, 2)
		Me.Toolbar.ToolStrip = Me.Toolbar_Control
		'
		'Toolbar_Control
		'
		Me.Toolbar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Toolbar_Control.ImageList = Me.ImageList1.ImageList
		Me.Toolbar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Toolbar_Button1, Me.Toolbar_Button2, Me.Toolbar_Button3, Me.Toolbar_Button4, Me.Toolbar_Button5, Me.Toolbar_Button6, Me.Toolbar_Button7, Me.Toolbar_Button8, Me.Toolbar_Button9, Me.Toolbar_Button10})
		Me.Toolbar_Control.Location = New System.Drawing.Point(0, 24)
		Me.Toolbar_Control.Name = "Toolbar_Control"
		Me.Toolbar_Control.Size = New System.Drawing.Size(901, 25)
		Me.Toolbar_Control.TabIndex = 4
		'
		'Toolbar_Button1
		'
		Me.Toolbar_Button1.AutoSize = False
		Me.Toolbar_Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Toolbar_Button1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Toolbar_Button1.ImageIndex = 0
		Me.Toolbar_Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.Toolbar_Button1.ImageTransparentColor = System.Drawing.Color.Silver
		Me.Toolbar_Button1.Name = "Toolbar_Button1"
		Me.Toolbar_Button1.Size = New System.Drawing.Size(23, 22)
		Me.Toolbar_Button1.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "SAI" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.Toolbar_Button1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Toolbar_Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.Toolbar_Button1.ToolTipText = "Encerra o Programa"
		'
		'Toolbar_Button2
		'
		Me.Toolbar_Button2.AutoSize = False
		Me.Toolbar_Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Toolbar_Button2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Toolbar_Button2.ImageIndex = 4
		Me.Toolbar_Button2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.Toolbar_Button2.ImageTransparentColor = System.Drawing.Color.Silver
		Me.Toolbar_Button2.Name = "Toolbar_Button2"
		Me.Toolbar_Button2.Size = New System.Drawing.Size(23, 22)
		Me.Toolbar_Button2.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "EMPRESA" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.Toolbar_Button2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Toolbar_Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		'
		'Toolbar_Button3
		'
		Me.Toolbar_Button3.AutoSize = False
		Me.Toolbar_Button3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Toolbar_Button3.Name = "Toolbar_Button3"
		Me.Toolbar_Button3.Size = New System.Drawing.Size(7, 22)
		Me.Toolbar_Button3.Tag = "Style" & Global.Microsoft.VisualBasic.ChrW(13) & "3" & Global.Microsoft.VisualBasic.ChrW(10)
		'
		'Toolbar_Button4
		'
		Me.Toolbar_Button4.AutoSize = False
		Me.Toolbar_Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Toolbar_Button4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Toolbar_Button4.ImageIndex = 1
		Me.Toolbar_Button4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.Toolbar_Button4.ImageTransparentColor = System.Drawing.Color.Silver
		Me.Toolbar_Button4.Name = "Toolbar_Button4"
		Me.Toolbar_Button4.Size = New System.Drawing.Size(23, 22)
		Me.Toolbar_Button4.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CALENDAR" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.Toolbar_Button4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Toolbar_Button4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.Toolbar_Button4.ToolTipText = "Abre o Calendário"
		'
		'Toolbar_Button5
		'
		Me.Toolbar_Button5.AutoSize = False
		Me.Toolbar_Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Toolbar_Button5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Toolbar_Button5.ImageIndex = 2
		Me.Toolbar_Button5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.Toolbar_Button5.ImageTransparentColor = System.Drawing.Color.Silver
		Me.Toolbar_Button5.Name = "Toolbar_Button5"
		Me.Toolbar_Button5.Size = New System.Drawing.Size(23, 22)
		Me.Toolbar_Button5.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CALC" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.Toolbar_Button5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Toolbar_Button5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		'
		'Toolbar_Button6
		'
		Me.Toolbar_Button6.AutoSize = False
		Me.Toolbar_Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Toolbar_Button6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Toolbar_Button6.ImageIndex = 3
		Me.Toolbar_Button6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.Toolbar_Button6.ImageTransparentColor = System.Drawing.Color.Silver
		Me.Toolbar_Button6.Name = "Toolbar_Button6"
		Me.Toolbar_Button6.Size = New System.Drawing.Size(23, 22)
		Me.Toolbar_Button6.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "AJUDA" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.Toolbar_Button6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Toolbar_Button6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		'
		'Toolbar_Button7
		'
		Me.Toolbar_Button7.AutoSize = False
		Me.Toolbar_Button7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Toolbar_Button7.Name = "Toolbar_Button7"
		Me.Toolbar_Button7.Size = New System.Drawing.Size(7, 22)
		Me.Toolbar_Button7.Tag = "Style" & Global.Microsoft.VisualBasic.ChrW(13) & "3" & Global.Microsoft.VisualBasic.ChrW(10)
		'
		'Toolbar_Button8
		'
		Me.Toolbar_Button8.AutoSize = False
		Me.Toolbar_Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Toolbar_Button8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Toolbar_Button8.ImageIndex = 5
		Me.Toolbar_Button8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.Toolbar_Button8.ImageTransparentColor = System.Drawing.Color.Silver
		Me.Toolbar_Button8.Name = "Toolbar_Button8"
		Me.Toolbar_Button8.Size = New System.Drawing.Size(23, 22)
		Me.Toolbar_Button8.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CAGED" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.Toolbar_Button8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Toolbar_Button8.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		'
		'Toolbar_Button9
		'
		Me.Toolbar_Button9.AutoSize = False
		Me.Toolbar_Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Toolbar_Button9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Toolbar_Button9.ImageIndex = 6
		Me.Toolbar_Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.Toolbar_Button9.ImageTransparentColor = System.Drawing.Color.Silver
		Me.Toolbar_Button9.Name = "Toolbar_Button9"
		Me.Toolbar_Button9.Size = New System.Drawing.Size(23, 22)
		Me.Toolbar_Button9.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "SEFIP" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.Toolbar_Button9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Toolbar_Button9.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		'
		'Toolbar_Button10
		'
		Me.Toolbar_Button10.AutoSize = False
		Me.Toolbar_Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Toolbar_Button10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Toolbar_Button10.ImageIndex = 12
		Me.Toolbar_Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.Toolbar_Button10.ImageTransparentColor = System.Drawing.Color.Silver
		Me.Toolbar_Button10.Name = "Toolbar_Button10"
		Me.Toolbar_Button10.Size = New System.Drawing.Size(23, 22)
		Me.Toolbar_Button10.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "PAINEL" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.Toolbar_Button10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Toolbar_Button10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.Toolbar_Button10.ToolTipText = "Painel de Comunicação eSocial"
		'
		'MenuStrip1
		'
		Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuArquivo, Me.mnuCadastros, Me.mnuOperacao, Me.mnueSocial, Me.mnuHistoricos, Me.mnuOpcoes, Me.mnuRelat, Me.mnuCustom, Me.mnuAjuda})
		Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
		Me.MenuStrip1.Name = "MenuStrip1"
		Me.MenuStrip1.Size = New System.Drawing.Size(901, 24)
		Me.MenuStrip1.TabIndex = 3
		'
		'mnuArquivo
		'
		Me.mnuArquivo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuArqOpc_000, Me.mnuArqOpc_001, Me.mnuArqOpc_002, Me.mnuArqOpc_003, Me.mnuArqOpc_004, Me.mnuArqOpc_005, Me.mnuArqOpc_006})
		Me.mnuArquivo.Name = "mnuArquivo"
		Me.mnuArquivo.Size = New System.Drawing.Size(55, 20)
		Me.mnuArquivo.Text = "&Arquivo"
		'
		'mnuArqOpc_000
		'
		Me.mnuArqOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuArqOpc_000.Name = "mnuArqOpc_000"
		Me.mnuArqOpc_000.Size = New System.Drawing.Size(193, 22)
		Me.mnuArqOpc_000.Text = "Seleção de Empresa"
		'
		'mnuArqOpc_001
		'
		Me.mnuArqOpc_001.Name = "mnuArqOpc_001"
		Me.mnuArqOpc_001.Size = New System.Drawing.Size(190, 6)
		'
		'mnuArqOpc_002
		'
		Me.mnuArqOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuArqOpc_002.Name = "mnuArqOpc_002"
		Me.mnuArqOpc_002.Size = New System.Drawing.Size(193, 22)
		Me.mnuArqOpc_002.Text = "&Altera a Senha..."
		'
		'mnuArqOpc_003
		'
		Me.mnuArqOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuArqOpc_003.Name = "mnuArqOpc_003"
		Me.mnuArqOpc_003.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
		Me.mnuArqOpc_003.Size = New System.Drawing.Size(193, 22)
		Me.mnuArqOpc_003.Text = "&Bloqueia Módulo"
		'
		'mnuArqOpc_004
		'
		Me.mnuArqOpc_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuArqOpc_004.Name = "mnuArqOpc_004"
		Me.mnuArqOpc_004.Size = New System.Drawing.Size(193, 22)
		Me.mnuArqOpc_004.Text = "&Mostra título Toolbar"
		'
		'mnuArqOpc_005
		'
		Me.mnuArqOpc_005.Name = "mnuArqOpc_005"
		Me.mnuArqOpc_005.Size = New System.Drawing.Size(190, 6)
		'
		'mnuArqOpc_006
		'
		Me.mnuArqOpc_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuArqOpc_006.Name = "mnuArqOpc_006"
		Me.mnuArqOpc_006.Size = New System.Drawing.Size(193, 22)
		Me.mnuArqOpc_006.Text = "Sai&r"
		'
		'mnuCadastros
		'
		Me.mnuCadastros.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCadOpc_000, Me.mnuCadOpc_001, Me.mnuCadOpc_002, Me.mnuCadOpc_003, Me.mnuCadOpc_004, Me.mnuCadOpc_005, Me.mnuCadOpc_006, Me.mnuCadOpc_007, Me.mnuCadOpc_008, Me.mnuCadOpc_009, Me.mnuCadOpc_010, Me.mnuCadOpc_011})
		Me.mnuCadastros.Name = "mnuCadastros"
		Me.mnuCadastros.Size = New System.Drawing.Size(66, 20)
		Me.mnuCadastros.Text = "&Cadastros"
		'
		'mnuCadOpc_000
		'
		Me.mnuCadOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpc_000.Name = "mnuCadOpc_000"
		Me.mnuCadOpc_000.Size = New System.Drawing.Size(294, 22)
		Me.mnuCadOpc_000.Text = "&Guias Recolhimento Previdência Social"
		'
		'mnuCadOpc_001
		'
		Me.mnuCadOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpc_001.Name = "mnuCadOpc_001"
		Me.mnuCadOpc_001.Size = New System.Drawing.Size(294, 22)
		Me.mnuCadOpc_001.Text = "Processos eSocial"
		'
		'mnuCadOpc_002
		'
		Me.mnuCadOpc_002.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCadOpcParam_000, Me.mnuCadOpcParam_001, Me.mnuCadOpcParam_002})
		Me.mnuCadOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpc_002.Name = "mnuCadOpc_002"
		Me.mnuCadOpc_002.Size = New System.Drawing.Size(294, 22)
		Me.mnuCadOpc_002.Text = "Parâmetros"
		'
		'mnuCadOpcParam_000
		'
		Me.mnuCadOpcParam_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpcParam_000.Name = "mnuCadOpcParam_000"
		Me.mnuCadOpcParam_000.Size = New System.Drawing.Size(32, 19)
		Me.mnuCadOpcParam_000.Text = "Parâmetros Globais"
		'
		'mnuCadOpcParam_001
		'
		Me.mnuCadOpcParam_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpcParam_001.Name = "mnuCadOpcParam_001"
		Me.mnuCadOpcParam_001.Size = New System.Drawing.Size(32, 19)
		Me.mnuCadOpcParam_001.Text = "Parâmetros de Empresa"
		'
		'mnuCadOpcParam_002
		'
		Me.mnuCadOpcParam_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpcParam_002.Name = "mnuCadOpcParam_002"
		Me.mnuCadOpcParam_002.Size = New System.Drawing.Size(32, 19)
		Me.mnuCadOpcParam_002.Text = "Parâmetros de Filial"
		'
		'mnuCadOpc_003
		'
		Me.mnuCadOpc_003.Name = "mnuCadOpc_003"
		Me.mnuCadOpc_003.Size = New System.Drawing.Size(291, 6)
		'
		'mnuCadOpc_004
		'
		Me.mnuCadOpc_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpc_004.Name = "mnuCadOpc_004"
		Me.mnuCadOpc_004.Size = New System.Drawing.Size(294, 22)
		Me.mnuCadOpc_004.Text = "Cadastro de Benefícios Previdenciários"
		'
		'mnuCadOpc_005
		'
		Me.mnuCadOpc_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpc_005.Name = "mnuCadOpc_005"
		Me.mnuCadOpc_005.Size = New System.Drawing.Size(294, 22)
		Me.mnuCadOpc_005.Text = "Contribuição Sindical Patronal"
		'
		'mnuCadOpc_006
		'
		Me.mnuCadOpc_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpc_006.Name = "mnuCadOpc_006"
		Me.mnuCadOpc_006.Size = New System.Drawing.Size(294, 22)
		Me.mnuCadOpc_006.Text = "Cadastro de Trabalhador Avulso Não Portuário"
		'
		'mnuCadOpc_007
		'
		Me.mnuCadOpc_007.Name = "mnuCadOpc_007"
		Me.mnuCadOpc_007.Size = New System.Drawing.Size(291, 6)
		'
		'mnuCadOpc_008
		'
		Me.mnuCadOpc_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpc_008.Name = "mnuCadOpc_008"
		Me.mnuCadOpc_008.Size = New System.Drawing.Size(294, 22)
		Me.mnuCadOpc_008.Text = "Saneamento de Informações Cadastrais"
		'
		'mnuCadOpc_009
		'
		Me.mnuCadOpc_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpc_009.Name = "mnuCadOpc_009"
		Me.mnuCadOpc_009.Size = New System.Drawing.Size(294, 22)
		Me.mnuCadOpc_009.Text = "Qualificação Cadastral em Lote"
		'
		'mnuCadOpc_010
		'
		Me.mnuCadOpc_010.Name = "mnuCadOpc_010"
		Me.mnuCadOpc_010.Size = New System.Drawing.Size(291, 6)
		'
		'mnuCadOpc_011
		'
		Me.mnuCadOpc_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCadOpc_011.Name = "mnuCadOpc_011"
		Me.mnuCadOpc_011.Size = New System.Drawing.Size(294, 22)
		Me.mnuCadOpc_011.Text = "Registro Preliminar de Admissão (S-2190)"
		'
		'mnuOperacao
		'
		Me.mnuOperacao.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOperOpc_000, Me.mnuOperOpc_001, Me.mnuOperOpc_002, Me.mnuOperOpc_003, Me.mnuOperOpc_004, Me.mnuOperOpc_005, Me.mnuOperOpc_006, Me.mnuOperOpc_007, Me.mnuOperOpc_008})
		Me.mnuOperacao.Name = "mnuOperacao"
		Me.mnuOperacao.Size = New System.Drawing.Size(66, 20)
		Me.mnuOperacao.Text = "&Operação"
		'
		'mnuOperOpc_000
		'
		Me.mnuOperOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuOperOpc_000.Name = "mnuOperOpc_000"
		Me.mnuOperOpc_000.Size = New System.Drawing.Size(380, 22)
		Me.mnuOperOpc_000.Text = "&Caged Versão 4.xx (Portaria MTE Nº 1.129 de 23/07/2014)"
		'
		'mnuOperOpc_001
		'
		Me.mnuOperOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuOperOpc_001.Name = "mnuOperOpc_001"
		Me.mnuOperOpc_001.Size = New System.Drawing.Size(380, 22)
		Me.mnuOperOpc_001.Text = "C&aged Versão 4.xx"
		Me.mnuOperOpc_001.Visible = False
		'
		'mnuOperOpc_002
		'
		Me.mnuOperOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuOperOpc_002.Name = "mnuOperOpc_002"
		Me.mnuOperOpc_002.Size = New System.Drawing.Size(380, 22)
		Me.mnuOperOpc_002.Text = "Histórico Exames Toxicológicos Caged"
		'
		'mnuOperOpc_003
		'
		Me.mnuOperOpc_003.Name = "mnuOperOpc_003"
		Me.mnuOperOpc_003.Size = New System.Drawing.Size(377, 6)
		'
		'mnuOperOpc_004
		'
		Me.mnuOperOpc_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuOperOpc_004.Name = "mnuOperOpc_004"
		Me.mnuOperOpc_004.Size = New System.Drawing.Size(380, 22)
		Me.mnuOperOpc_004.Text = "&SEFIP - FGTS e Inf. à Prev. (Padrão)"
		'
		'mnuOperOpc_005
		'
		Me.mnuOperOpc_005.Name = "mnuOperOpc_005"
		Me.mnuOperOpc_005.Size = New System.Drawing.Size(377, 6)
		'
		'mnuOperOpc_006
		'
		Me.mnuOperOpc_006.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRescOpc_000, Me.mnuRescOpc_001, Me.mnuRescOpc_002})
		Me.mnuOperOpc_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuOperOpc_006.Name = "mnuOperOpc_006"
		Me.mnuOperOpc_006.Size = New System.Drawing.Size(380, 22)
		Me.mnuOperOpc_006.Text = "Rescisão"
		'
		'mnuRescOpc_000
		'
		Me.mnuRescOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuRescOpc_000.Name = "mnuRescOpc_000"
		Me.mnuRescOpc_000.Size = New System.Drawing.Size(32, 19)
		Me.mnuRescOpc_000.Text = "&Guia de Rec. Rescisório e Contribuição Social (GRFC)"
		Me.mnuRescOpc_000.Visible = False
		'
		'mnuRescOpc_001
		'
		Me.mnuRescOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuRescOpc_001.Name = "mnuRescOpc_001"
		Me.mnuRescOpc_001.Size = New System.Drawing.Size(32, 19)
		Me.mnuRescOpc_001.Text = "G&uia de Rec. Rescisório do FGTS - GRRF Eletrônica"
		'
		'mnuRescOpc_002
		'
		Me.mnuRescOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuRescOpc_002.Name = "mnuRescOpc_002"
		Me.mnuRescOpc_002.Size = New System.Drawing.Size(32, 19)
		Me.mnuRescOpc_002.Text = "&HomologNet"
		'
		'mnuOperOpc_007
		'
		Me.mnuOperOpc_007.Name = "mnuOperOpc_007"
		Me.mnuOperOpc_007.Size = New System.Drawing.Size(377, 6)
		'
		'mnuOperOpc_008
		'
		Me.mnuOperOpc_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuOperOpc_008.Name = "mnuOperOpc_008"
		Me.mnuOperOpc_008.Size = New System.Drawing.Size(380, 22)
		Me.mnuOperOpc_008.Text = "S&EFIP Rateio - FGTS e Inf. à Prev. (Rateio Folha de Pagamento)"
		'
		'mnueSocial
		'
		Me.mnueSocial.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnueSocialTipoEventos_000, Me.mnueSocialTipoEventos_001, Me.mnueSocialTipoEventos_002, Me.mnueSocialTipoEventos_003, Me.mnueSocialTipoEventos_004, Me.mnueSocialTipoEventos_005, Me.mnueSocialTipoEventos_006, Me.mnueSocialTipoEventos_007, Me.mnueSocialTipoEventos_008, Me.mnueSocialTipoEventos_009, Me.mnueSocialTipoEventos_010, Me.mnueSocialTipoEventos_011, Me.mnueSocialTipoEventos_012, Me.mnueSocialTipoEventos_013})
		Me.mnueSocial.Name = "mnueSocial"
		Me.mnueSocial.Size = New System.Drawing.Size(96, 20)
		Me.mnueSocial.Text = "&Eventos eSocial"
		'
		'mnueSocialTipoEventos_000
		'
		Me.mnueSocialTipoEventos_000.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnueSocTabelas_000, Me.mnueSocTabelas_001, Me.mnueSocTabelas_002, Me.mnueSocTabelas_003, Me.mnueSocTabelas_004, Me.mnueSocTabelas_005, Me.mnueSocTabelas_006, Me.mnueSocTabelas_007, Me.mnueSocTabelas_008, Me.mnueSocTabelas_009, Me.mnueSocTabelas_010})
		Me.mnueSocialTipoEventos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocialTipoEventos_000.Name = "mnueSocialTipoEventos_000"
		Me.mnueSocialTipoEventos_000.Size = New System.Drawing.Size(341, 22)
		Me.mnueSocialTipoEventos_000.Text = "Tabelas"
		'
		'mnueSocTabelas_000
		'
		Me.mnueSocTabelas_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocTabelas_000.Name = "mnueSocTabelas_000"
		Me.mnueSocTabelas_000.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocTabelas_000.Text = "S-1000 Informações do Empregador"
		'
		'mnueSocTabelas_001
		'
		Me.mnueSocTabelas_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocTabelas_001.Name = "mnueSocTabelas_001"
		Me.mnueSocTabelas_001.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocTabelas_001.Text = "S-1005 Estabelecimentos e Obras de Construção Civil"
		'
		'mnueSocTabelas_002
		'
		Me.mnueSocTabelas_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocTabelas_002.Name = "mnueSocTabelas_002"
		Me.mnueSocTabelas_002.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocTabelas_002.Text = "S-1010 Rubricas"
		'
		'mnueSocTabelas_003
		'
		Me.mnueSocTabelas_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocTabelas_003.Name = "mnueSocTabelas_003"
		Me.mnueSocTabelas_003.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocTabelas_003.Text = "S-1020 Lotações Tributárias"
		'
		'mnueSocTabelas_004
		'
		Me.mnueSocTabelas_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocTabelas_004.Name = "mnueSocTabelas_004"
		Me.mnueSocTabelas_004.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocTabelas_004.Text = "S-1030 Cargos/Empregos Públicos"
		'
		'mnueSocTabelas_005
		'
		Me.mnueSocTabelas_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocTabelas_005.Name = "mnueSocTabelas_005"
		Me.mnueSocTabelas_005.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocTabelas_005.Text = "S-1035 Carreiras Públicas"
		'
		'mnueSocTabelas_006
		'
		Me.mnueSocTabelas_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocTabelas_006.Name = "mnueSocTabelas_006"
		Me.mnueSocTabelas_006.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocTabelas_006.Text = "S-1040 Funções/Cargos em Comissão"
		'
		'mnueSocTabelas_007
		'
		Me.mnueSocTabelas_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocTabelas_007.Name = "mnueSocTabelas_007"
		Me.mnueSocTabelas_007.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocTabelas_007.Text = "S-1050 Horários/Turnos de Trabalho"
		'
		'mnueSocTabelas_008
		'
		Me.mnueSocTabelas_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocTabelas_008.Name = "mnueSocTabelas_008"
		Me.mnueSocTabelas_008.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocTabelas_008.Text = "S-1060 Ambientes de Trabalho"
		'
		'mnueSocTabelas_009
		'
		Me.mnueSocTabelas_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocTabelas_009.Name = "mnueSocTabelas_009"
		Me.mnueSocTabelas_009.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocTabelas_009.Text = "S-1070 Processos Administrativos/Judiciais"
		'
		'mnueSocTabelas_010
		'
		Me.mnueSocTabelas_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocTabelas_010.Name = "mnueSocTabelas_010"
		Me.mnueSocTabelas_010.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocTabelas_010.Text = "S-1080 Operadores Portuários"
		'
		'mnueSocialTipoEventos_001
		'
		Me.mnueSocialTipoEventos_001.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnueSocEventos_000, Me.mnueSocEventos_001, Me.mnueSocEventos_002, Me.mnueSocEventos_003, Me.mnueSocEventos_004, Me.mnueSocEventos_005, Me.mnueSocEventos_006, Me.mnueSocEventos_007, Me.mnueSocEventos_008, Me.mnueSocEventos_009, Me.mnueSocEventos_010, Me.mnueSocEventos_011, Me.mnueSocEventos_012, Me.mnueSocEventos_013, Me.mnueSocEventos_014, Me.mnueSocEventos_015, Me.mnueSocEventos_016, Me.mnueSocEventos_017, Me.mnueSocEventos_018, Me.mnueSocEventos_019, Me.mnueSocEventos_020})
		Me.mnueSocialTipoEventos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocialTipoEventos_001.Name = "mnueSocialTipoEventos_001"
		Me.mnueSocialTipoEventos_001.Size = New System.Drawing.Size(341, 22)
		Me.mnueSocialTipoEventos_001.Text = "Eventos Trabalhistas"
		'
		'mnueSocEventos_000
		'
		Me.mnueSocEventos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_000.Name = "mnueSocEventos_000"
		Me.mnueSocEventos_000.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_000.Text = "S-2190 Registro Preliminar (Admissão)"
		'
		'mnueSocEventos_001
		'
		Me.mnueSocEventos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_001.Name = "mnueSocEventos_001"
		Me.mnueSocEventos_001.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_001.Text = "S-2200 Admissão"
		'
		'mnueSocEventos_002
		'
		Me.mnueSocEventos_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_002.Name = "mnueSocEventos_002"
		Me.mnueSocEventos_002.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_002.Text = "S-2300 Trabalhador Sem Vínculo - Início de Atividade"
		'
		'mnueSocEventos_003
		'
		Me.mnueSocEventos_003.Name = "mnueSocEventos_003"
		Me.mnueSocEventos_003.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocEventos_004
		'
		Me.mnueSocEventos_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_004.Name = "mnueSocEventos_004"
		Me.mnueSocEventos_004.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_004.Text = "S-2205 S-2206 S-2306 Alterações Cadastrais e Contratuais"
		'
		'mnueSocEventos_005
		'
		Me.mnueSocEventos_005.Name = "mnueSocEventos_005"
		Me.mnueSocEventos_005.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocEventos_006
		'
		Me.mnueSocEventos_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_006.Name = "mnueSocEventos_006"
		Me.mnueSocEventos_006.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_006.Text = "S-2210 S-2230 CAT, Afastamentos Temporários"
		'
		'mnueSocEventos_007
		'
		Me.mnueSocEventos_007.Name = "mnueSocEventos_007"
		Me.mnueSocEventos_007.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocEventos_008
		'
		Me.mnueSocEventos_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_008.Name = "mnueSocEventos_008"
		Me.mnueSocEventos_008.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_008.Text = "S-2220 Monitoramento da Saúde do Trabalhador"
		'
		'mnueSocEventos_009
		'
		Me.mnueSocEventos_009.Name = "mnueSocEventos_009"
		Me.mnueSocEventos_009.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocEventos_010
		'
		Me.mnueSocEventos_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_010.Name = "mnueSocEventos_010"
		Me.mnueSocEventos_010.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_010.Text = "S-2240 S-2241 Cond. Ambientais de Trabalho - Fat. de Risco, Insal., Peric. e Apos" &
	". Especial"
		'
		'mnueSocEventos_011
		'
		Me.mnueSocEventos_011.Name = "mnueSocEventos_011"
		Me.mnueSocEventos_011.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocEventos_012
		'
		Me.mnueSocEventos_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_012.Name = "mnueSocEventos_012"
		Me.mnueSocEventos_012.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_012.Text = "S-2250 Aviso Prévio"
		'
		'mnueSocEventos_013
		'
		Me.mnueSocEventos_013.Name = "mnueSocEventos_013"
		Me.mnueSocEventos_013.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocEventos_014
		'
		Me.mnueSocEventos_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_014.Name = "mnueSocEventos_014"
		Me.mnueSocEventos_014.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_014.Text = "S-2260 Convocação para Trabalho Intermitente"
		'
		'mnueSocEventos_015
		'
		Me.mnueSocEventos_015.Name = "mnueSocEventos_015"
		Me.mnueSocEventos_015.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocEventos_016
		'
		Me.mnueSocEventos_016.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_016.Name = "mnueSocEventos_016"
		Me.mnueSocEventos_016.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_016.Text = "S-2298 Reintegração"
		'
		'mnueSocEventos_017
		'
		Me.mnueSocEventos_017.Name = "mnueSocEventos_017"
		Me.mnueSocEventos_017.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocEventos_018
		'
		Me.mnueSocEventos_018.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_018.Name = "mnueSocEventos_018"
		Me.mnueSocEventos_018.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_018.Text = "S-2299 Desligamento"
		'
		'mnueSocEventos_019
		'
		Me.mnueSocEventos_019.Name = "mnueSocEventos_019"
		Me.mnueSocEventos_019.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocEventos_020
		'
		Me.mnueSocEventos_020.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocEventos_020.Name = "mnueSocEventos_020"
		Me.mnueSocEventos_020.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocEventos_020.Text = "S-2399 Trabalhador Sem Vínculo - Término"
		'
		'mnueSocialTipoEventos_002
		'
		Me.mnueSocialTipoEventos_002.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnueSocMensal_000, Me.mnueSocMensal_001, Me.mnueSocMensal_002, Me.mnueSocMensal_003, Me.mnueSocMensal_004, Me.mnueSocMensal_005, Me.mnueSocMensal_006, Me.mnueSocMensal_007, Me.mnueSocMensal_008, Me.mnueSocMensal_009, Me.mnueSocMensal_010, Me.mnueSocMensal_011, Me.mnueSocMensal_012, Me.mnueSocMensal_013, Me.mnueSocMensal_014, Me.mnueSocMensal_015, Me.mnueSocMensal_016, Me.mnueSocMensal_017})
		Me.mnueSocialTipoEventos_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocialTipoEventos_002.Name = "mnueSocialTipoEventos_002"
		Me.mnueSocialTipoEventos_002.Size = New System.Drawing.Size(341, 22)
		Me.mnueSocialTipoEventos_002.Text = "Periódicos"
		'
		'mnueSocMensal_000
		'
		Me.mnueSocMensal_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_000.Name = "mnueSocMensal_000"
		Me.mnueSocMensal_000.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_000.Text = "S-1200 Remuneração do Trabalhador RGPS"
		'
		'mnueSocMensal_001
		'
		Me.mnueSocMensal_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_001.Name = "mnueSocMensal_001"
		Me.mnueSocMensal_001.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_001.Text = "S-1202 Remuneração de Servidor RPPS"
		'
		'mnueSocMensal_002
		'
		Me.mnueSocMensal_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_002.Name = "mnueSocMensal_002"
		Me.mnueSocMensal_002.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_002.Text = "S-1207 Benefícios Previdenciários RPPS"
		'
		'mnueSocMensal_003
		'
		Me.mnueSocMensal_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_003.Name = "mnueSocMensal_003"
		Me.mnueSocMensal_003.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_003.Text = "S-1210 Pagamentos de Rendimentos do Trabalho"
		'
		'mnueSocMensal_004
		'
		Me.mnueSocMensal_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_004.Name = "mnueSocMensal_004"
		Me.mnueSocMensal_004.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_004.Text = "S-1250 Aquisição de Produção Rural"
		'
		'mnueSocMensal_005
		'
		Me.mnueSocMensal_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_005.Name = "mnueSocMensal_005"
		Me.mnueSocMensal_005.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_005.Text = "S-1260 Comercialização da Produção Rural Pessoa Física"
		'
		'mnueSocMensal_006
		'
		Me.mnueSocMensal_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_006.Name = "mnueSocMensal_006"
		Me.mnueSocMensal_006.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_006.Text = "S-1270 Contratação de Trabalhadores Avulsos Não Portuários"
		'
		'mnueSocMensal_007
		'
		Me.mnueSocMensal_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_007.Name = "mnueSocMensal_007"
		Me.mnueSocMensal_007.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_007.Text = "S-1280 Informações Complementares aos Eventos Periódicos"
		'
		'mnueSocMensal_008
		'
		Me.mnueSocMensal_008.Name = "mnueSocMensal_008"
		Me.mnueSocMensal_008.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocMensal_009
		'
		Me.mnueSocMensal_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_009.Name = "mnueSocMensal_009"
		Me.mnueSocMensal_009.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_009.Text = "S-1295 Solicitação de Totalização para Pagamento em Contingência"
		'
		'mnueSocMensal_010
		'
		Me.mnueSocMensal_010.Name = "mnueSocMensal_010"
		Me.mnueSocMensal_010.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocMensal_011
		'
		Me.mnueSocMensal_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_011.Name = "mnueSocMensal_011"
		Me.mnueSocMensal_011.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_011.Text = "S-1298 Reabertura dos Eventos Periódicos"
		'
		'mnueSocMensal_012
		'
		Me.mnueSocMensal_012.Name = "mnueSocMensal_012"
		Me.mnueSocMensal_012.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocMensal_013
		'
		Me.mnueSocMensal_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_013.Name = "mnueSocMensal_013"
		Me.mnueSocMensal_013.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_013.Text = "S-1299 Fechamento dos Eventos Periódicos"
		'
		'mnueSocMensal_014
		'
		Me.mnueSocMensal_014.Name = "mnueSocMensal_014"
		Me.mnueSocMensal_014.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocMensal_015
		'
		Me.mnueSocMensal_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_015.Name = "mnueSocMensal_015"
		Me.mnueSocMensal_015.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_015.Text = "S-1300 Contribuição Sindical Patronal"
		'
		'mnueSocMensal_016
		'
		Me.mnueSocMensal_016.Name = "mnueSocMensal_016"
		Me.mnueSocMensal_016.Size = New System.Drawing.Size(6, 6)
		'
		'mnueSocMensal_017
		'
		Me.mnueSocMensal_017.Enabled = False
		Me.mnueSocMensal_017.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocMensal_017.Name = "mnueSocMensal_017"
		Me.mnueSocMensal_017.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocMensal_017.Text = "S-4000 Solicitação de Totalização de Eventos, Bases e Contribuições"
		Me.mnueSocMensal_017.Visible = False
		'
		'mnueSocialTipoEventos_003
		'
		Me.mnueSocialTipoEventos_003.Name = "mnueSocialTipoEventos_003"
		Me.mnueSocialTipoEventos_003.Size = New System.Drawing.Size(338, 6)
		'
		'mnueSocialTipoEventos_004
		'
		Me.mnueSocialTipoEventos_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocialTipoEventos_004.Name = "mnueSocialTipoEventos_004"
		Me.mnueSocialTipoEventos_004.Size = New System.Drawing.Size(341, 22)
		Me.mnueSocialTipoEventos_004.Text = "S-2400 Cadastro de Benefícios Previdenciários"
		'
		'mnueSocialTipoEventos_005
		'
		Me.mnueSocialTipoEventos_005.Name = "mnueSocialTipoEventos_005"
		Me.mnueSocialTipoEventos_005.Size = New System.Drawing.Size(338, 6)
		'
		'mnueSocialTipoEventos_006
		'
		Me.mnueSocialTipoEventos_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocialTipoEventos_006.Name = "mnueSocialTipoEventos_006"
		Me.mnueSocialTipoEventos_006.Size = New System.Drawing.Size(341, 22)
		Me.mnueSocialTipoEventos_006.Text = "Geração Matrícula eSocial (Trabalhadores com Vínculo)"
		'
		'mnueSocialTipoEventos_007
		'
		Me.mnueSocialTipoEventos_007.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnueSocialTipoEventosCadINI_001, Me.mnueSocialTipoEventosCadINI_002})
		Me.mnueSocialTipoEventos_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocialTipoEventos_007.Name = "mnueSocialTipoEventos_007"
		Me.mnueSocialTipoEventos_007.Size = New System.Drawing.Size(341, 22)
		Me.mnueSocialTipoEventos_007.Text = "Cadastramento Inicial de Trabalhadores"
		'
		'mnueSocialTipoEventosCadINI_001
		'
		Me.mnueSocialTipoEventosCadINI_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocialTipoEventosCadINI_001.Name = "mnueSocialTipoEventosCadINI_001"
		Me.mnueSocialTipoEventosCadINI_001.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocialTipoEventosCadINI_001.Text = "S-2200 Cadastro Inicial com Vínculo"
		'
		'mnueSocialTipoEventosCadINI_002
		'
		Me.mnueSocialTipoEventosCadINI_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocialTipoEventosCadINI_002.Name = "mnueSocialTipoEventosCadINI_002"
		Me.mnueSocialTipoEventosCadINI_002.Size = New System.Drawing.Size(32, 19)
		Me.mnueSocialTipoEventosCadINI_002.Text = "S-2300 Cadastro Inicial sem Vínculo"
		'
		'mnueSocialTipoEventos_008
		'
		Me.mnueSocialTipoEventos_008.Name = "mnueSocialTipoEventos_008"
		Me.mnueSocialTipoEventos_008.Size = New System.Drawing.Size(338, 6)
		'
		'mnueSocialTipoEventos_009
		'
		Me.mnueSocialTipoEventos_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocialTipoEventos_009.Name = "mnueSocialTipoEventos_009"
		Me.mnueSocialTipoEventos_009.Size = New System.Drawing.Size(341, 22)
		Me.mnueSocialTipoEventos_009.Text = "S-3000 Exclusão de Eventos"
		'
		'mnueSocialTipoEventos_010
		'
		Me.mnueSocialTipoEventos_010.Name = "mnueSocialTipoEventos_010"
		Me.mnueSocialTipoEventos_010.Size = New System.Drawing.Size(338, 6)
		'
		'mnueSocialTipoEventos_011
		'
		Me.mnueSocialTipoEventos_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocialTipoEventos_011.Name = "mnueSocialTipoEventos_011"
		Me.mnueSocialTipoEventos_011.Size = New System.Drawing.Size(341, 22)
		Me.mnueSocialTipoEventos_011.Text = "Painel de Comunicação eSocial"
		'
		'mnueSocialTipoEventos_012
		'
		Me.mnueSocialTipoEventos_012.Name = "mnueSocialTipoEventos_012"
		Me.mnueSocialTipoEventos_012.Size = New System.Drawing.Size(338, 6)
		'
		'mnueSocialTipoEventos_013
		'
		Me.mnueSocialTipoEventos_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnueSocialTipoEventos_013.Name = "mnueSocialTipoEventos_013"
		Me.mnueSocialTipoEventos_013.Size = New System.Drawing.Size(341, 22)
		Me.mnueSocialTipoEventos_013.Text = "Controle de Geração de Eventos"
		'
		'mnuHistoricos
		'
		Me.mnuHistoricos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHistOpc_000})
		Me.mnuHistoricos.Name = "mnuHistoricos"
		Me.mnuHistoricos.Size = New System.Drawing.Size(65, 20)
		Me.mnuHistoricos.Text = "&Históricos"
		'
		'mnuHistOpc_000
		'
		Me.mnuHistOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuHistOpc_000.Name = "mnuHistOpc_000"
		Me.mnuHistOpc_000.Size = New System.Drawing.Size(203, 22)
		Me.mnuHistOpc_000.Text = "Histórico dos Códigos GFIP"
		'
		'mnuOpcoes
		'
		Me.mnuOpcoes.Name = "mnuOpcoes"
		Me.mnuOpcoes.Size = New System.Drawing.Size(56, 20)
		Me.mnuOpcoes.Text = "&Opções"
		Me.mnuOpcoes.Visible = False
		'
		'mnuRelat
		'
		Me.mnuRelat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRelatOpc_000})
		Me.mnuRelat.Name = "mnuRelat"
		Me.mnuRelat.Size = New System.Drawing.Size(66, 20)
		Me.mnuRelat.Text = "Re&latórios"
		'
		'mnuRelatOpc_000
		'
		Me.mnuRelatOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuRelatOpc_000.Name = "mnuRelatOpc_000"
		Me.mnuRelatOpc_000.Size = New System.Drawing.Size(206, 22)
		Me.mnuRelatOpc_000.Text = "&Guias da Previdência - GPS"
		'
		'mnuCustom
		'
		Me.mnuCustom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCustomOpc_000})
		Me.mnuCustom.Name = "mnuCustom"
		Me.mnuCustom.Size = New System.Drawing.Size(90, 20)
		Me.mnuCustom.Text = "&Customizações"
		'
		'mnuCustomOpc_000
		'
		Me.mnuCustomOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuCustomOpc_000.Name = "mnuCustomOpc_000"
		Me.mnuCustomOpc_000.Size = New System.Drawing.Size(132, 22)
		Me.mnuCustomOpc_000.Text = "<lista vazia>"
		'
		'mnuAjuda
		'
		Me.mnuAjuda.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAjuOpc_000, Me.mnuAjuOpc_001, Me.mnuAjuOpc_002})
		Me.mnuAjuda.Name = "mnuAjuda"
		Me.mnuAjuda.Size = New System.Drawing.Size(46, 20)
		Me.mnuAjuda.Text = "Aj&uda"
		'
		'mnuAjuOpc_000
		'
		Me.mnuAjuOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuAjuOpc_000.Name = "mnuAjuOpc_000"
		Me.mnuAjuOpc_000.Size = New System.Drawing.Size(172, 22)
		Me.mnuAjuOpc_000.Text = "Obtém ajuda sobre..."
		'
		'mnuAjuOpc_001
		'
		Me.mnuAjuOpc_001.Name = "mnuAjuOpc_001"
		Me.mnuAjuOpc_001.Size = New System.Drawing.Size(169, 6)
		'
		'mnuAjuOpc_002
		'
		Me.mnuAjuOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mnuAjuOpc_002.Name = "mnuAjuOpc_002"
		Me.mnuAjuOpc_002.Size = New System.Drawing.Size(172, 22)
		Me.mnuAjuOpc_002.Text = "&Sobre o programa..."
		'
		'txtXML
		'
		Me.txtXML.Appearance = VBLibrary.VB6AppearanceConstants.[vbFlat]
		Me.txtXML.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.txtXML.Enabled = False
		Me.txtXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtXML.ForeColor = System.Drawing.Color.Red
		Me.txtXML.Location = New System.Drawing.Point(628, 26)
		Me.txtXML.Name = "txtXML"
		Me.txtXML.Size = New System.Drawing.Size(369, 20)
		Me.txtXML.TabIndex = 6
		Me.txtXML.Text = "Existem arquivos XML gerados e não enviados ao eSocial"
		Me.txtXML.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.txtXML.Visible = False
		'
		'txtXMLauto
		'
		Me.txtXMLauto.Appearance = VBLibrary.VB6AppearanceConstants.[vbFlat]
		Me.txtXMLauto.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.txtXMLauto.Enabled = False
		Me.txtXMLauto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtXMLauto.ForeColor = System.Drawing.Color.White
		Me.txtXMLauto.Location = New System.Drawing.Point(256, 26)
		Me.txtXMLauto.Name = "txtXMLauto"
		Me.txtXMLauto.Size = New System.Drawing.Size(369, 20)
		Me.txtXMLauto.TabIndex = 7
		Me.txtXMLauto.Text = "Envio automático de arquivos XML ao ambiente do eSocial"
		Me.txtXMLauto.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.txtXMLauto.Visible = False
		'
		'MDIObteLorial
		'
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(901, 602)
		Me.Controls.Add(Me.txtXMLauto)
		Me.Controls.Add(Me.txtXML)
		Me.Controls.Add(Me.stBar)
		Me.Controls.Add(Me.picSelEmp)
		Me.Controls.Add(Me.Toolbar_Control)
		Me.Controls.Add(Me.Toolbar)
		Me.Controls.Add(Me.MenuStrip1)
		Me.Controls.Add(Me.stBar_Control)
		Me.HelpContextID = 60000000
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(81, 130)
		Me.MainMenuStrip = Me.MenuStrip1
		Me.Name = "MDIObteLorial"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Previdência Social e FGTS - eSocial v.2.4.02"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Me.Controls.SetChildIndex(Me.stBar_Control, 0)
		Me.Controls.SetChildIndex(Me.MenuStrip1, 0)
		Me.Controls.SetChildIndex(Me.Toolbar, 0)
		Me.Controls.SetChildIndex(Me.Toolbar_Control, 0)
		Me.Controls.SetChildIndex(Me.picSelEmp, 0)
		Me.Controls.SetChildIndex(Me.stBar, 0)
		Me.Controls.SetChildIndex(Me.txtXML, 0)
		Me.Controls.SetChildIndex(Me.txtXMLauto, 0)
		CType(Me.ImageList1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.stBar_Control.ResumeLayout(False)
		Me.stBar_Control.PerformLayout()
		CType(Me.picSelEmp, System.ComponentModel.ISupportInitialize).EndInit()
		Me.picSelEmp.ResumeLayout(False)
		CType(Me.Toolbar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Toolbar_Control.ResumeLayout(False)
		Me.Toolbar_Control.PerformLayout()
		Me.MenuStrip1.ResumeLayout(False)
		Me.MenuStrip1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
