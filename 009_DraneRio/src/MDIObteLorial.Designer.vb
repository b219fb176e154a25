Partial Friend Class MDIObteLorial
    Inherits VBLibrary.VB6MdiForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIObteLorial))
        Me.ImageList1 = New VBLibrary.VB6ImageList
        Me.tmrMsgXML = New VBLibrary.VB6Timer(Me.components)
        Me.Timer1 = New VBLibrary.VB6Timer(Me.components)
        Me.stBar = New VBLibrary.VB6StatusBar
        Me.picSelEmp = New VBLibrary.VB6PictureBox
        Me.cmdFechaPic = New VBLibrary.VB6CommandButton
        Me.cbEmpresa = New VBLibrary.VB6ComboBox
        Me.lblSelEmp = New VBLibrary.VB6Label
        Me.Toolbar = New VBLibrary.VB6Toolbar
        Me.MenuStrip1 = New VBLibrary.VB6MainMenu
        Me.mnuArquivo = New VBLibrary.VB6Menu
        Me.mnuArqOpc_000 = New VBLibrary.VB6Menu
        Me.mnuArqOpc_001 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuArqOpc_002 = New VBLibrary.VB6Menu
        Me.mnuArqOpc_003 = New VBLibrary.VB6Menu
        Me.mnuArqOpc_004 = New VBLibrary.VB6Menu
        Me.mnuArqOpc_005 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuArqOpc_006 = New VBLibrary.VB6Menu
        Me.mnuCadastros = New VBLibrary.VB6Menu
        Me.mnuCadOpc_000 = New VBLibrary.VB6Menu
        Me.mnuCadOpc_001 = New VBLibrary.VB6Menu
        Me.mnuCadOpc_002 = New VBLibrary.VB6Menu
        Me.mnuCadOpcParam_000 = New VBLibrary.VB6Menu
        Me.mnuCadOpcParam_001 = New VBLibrary.VB6Menu
        Me.mnuCadOpcParam_002 = New VBLibrary.VB6Menu
        Me.mnuCadOpc_003 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCadOpc_004 = New VBLibrary.VB6Menu
        Me.mnuCadOpc_005 = New VBLibrary.VB6Menu
        Me.mnuCadOpc_006 = New VBLibrary.VB6Menu
        Me.mnuCadOpc_007 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCadOpc_008 = New VBLibrary.VB6Menu
        Me.mnuCadOpc_009 = New VBLibrary.VB6Menu
        Me.mnuCadOpc_010 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCadOpc_011 = New VBLibrary.VB6Menu
        Me.mnuOperacao = New VBLibrary.VB6Menu
        Me.mnuOperOpc_000 = New VBLibrary.VB6Menu
        Me.mnuOperOpc_001 = New VBLibrary.VB6Menu
        Me.mnuOperOpc_002 = New VBLibrary.VB6Menu
        Me.mnuOperOpc_003 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOperOpc_004 = New VBLibrary.VB6Menu
        Me.mnuOperOpc_005 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOperOpc_006 = New VBLibrary.VB6Menu
        Me.mnuRescOpc_000 = New VBLibrary.VB6Menu
        Me.mnuRescOpc_001 = New VBLibrary.VB6Menu
        Me.mnuRescOpc_002 = New VBLibrary.VB6Menu
        Me.mnuOperOpc_007 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOperOpc_008 = New VBLibrary.VB6Menu
        Me.mnueSocial = New VBLibrary.VB6Menu
        Me.mnueSocialTipoEventos_000 = New VBLibrary.VB6Menu
        Me.mnueSocTabelas_000 = New VBLibrary.VB6Menu
        Me.mnueSocTabelas_001 = New VBLibrary.VB6Menu
        Me.mnueSocTabelas_002 = New VBLibrary.VB6Menu
        Me.mnueSocTabelas_003 = New VBLibrary.VB6Menu
        Me.mnueSocTabelas_004 = New VBLibrary.VB6Menu
        Me.mnueSocTabelas_005 = New VBLibrary.VB6Menu
        Me.mnueSocTabelas_006 = New VBLibrary.VB6Menu
        Me.mnueSocTabelas_007 = New VBLibrary.VB6Menu
        Me.mnueSocTabelas_008 = New VBLibrary.VB6Menu
        Me.mnueSocTabelas_009 = New VBLibrary.VB6Menu
        Me.mnueSocTabelas_010 = New VBLibrary.VB6Menu
        Me.mnueSocialTipoEventos_001 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_000 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_001 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_002 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_003 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocEventos_004 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_005 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocEventos_006 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_007 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocEventos_008 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_009 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocEventos_010 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_011 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocEventos_012 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_013 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocEventos_014 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_015 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocEventos_016 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_017 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocEventos_018 = New VBLibrary.VB6Menu
        Me.mnueSocEventos_019 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocEventos_020 = New VBLibrary.VB6Menu
        Me.mnueSocialTipoEventos_002 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_000 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_001 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_002 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_003 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_004 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_005 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_006 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_007 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_008 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocMensal_009 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_010 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocMensal_011 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_012 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocMensal_013 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_014 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocMensal_015 = New VBLibrary.VB6Menu
        Me.mnueSocMensal_016 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocMensal_017 = New VBLibrary.VB6Menu
        Me.mnueSocialTipoEventos_003 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocialTipoEventos_004 = New VBLibrary.VB6Menu
        Me.mnueSocialTipoEventos_005 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocialTipoEventos_006 = New VBLibrary.VB6Menu
        Me.mnueSocialTipoEventos_007 = New VBLibrary.VB6Menu
        Me.mnueSocialTipoEventosCadINI_001 = New VBLibrary.VB6Menu
        Me.mnueSocialTipoEventosCadINI_002 = New VBLibrary.VB6Menu
        Me.mnueSocialTipoEventos_008 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocialTipoEventos_009 = New VBLibrary.VB6Menu
        Me.mnueSocialTipoEventos_010 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocialTipoEventos_011 = New VBLibrary.VB6Menu
        Me.mnueSocialTipoEventos_012 = New System.Windows.Forms.ToolStripSeparator
        Me.mnueSocialTipoEventos_013 = New VBLibrary.VB6Menu
        Me.mnuHistoricos = New VBLibrary.VB6Menu
        Me.mnuHistOpc_000 = New VBLibrary.VB6Menu
        Me.mnuOpcoes = New VBLibrary.VB6Menu
        Me.mnuRelat = New VBLibrary.VB6Menu
        Me.mnuRelatOpc_000 = New VBLibrary.VB6Menu
        Me.mnuCustom = New VBLibrary.VB6Menu
        Me.mnuCustomOpc_000 = New VBLibrary.VB6Menu
        Me.mnuAjuda = New VBLibrary.VB6Menu
        Me.mnuAjuOpc_000 = New VBLibrary.VB6Menu
        Me.mnuAjuOpc_001 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAjuOpc_002 = New VBLibrary.VB6Menu
        Me.txtXML = New VBLibrary.VB6TextBox
        Me.txtXMLauto = New VBLibrary.VB6TextBox
        Me.ImageList1_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.stBar_Control = New System.Windows.Forms.StatusStrip
        Me.stBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.stBar_Panel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.stBar_Panel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.stBar_Panel4 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Control = New System.Windows.Forms.ToolStrip
        Me.Toolbar_Button1 = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Button2 = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Button3 = New System.Windows.Forms.ToolStripSeparator
        Me.Toolbar_Button4 = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Button5 = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Button6 = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Button7 = New System.Windows.Forms.ToolStripSeparator
        Me.Toolbar_Button8 = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Button9 = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Button10 = New System.Windows.Forms.ToolStripButton
        CType(Me.ImageList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSelEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picSelEmp.SuspendLayout()
        CType(Me.Toolbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.BackColor = System.Drawing.SystemColors.Window
        Me.ImageList1.ImageList = Me.ImageList1_Control
        Me.ImageList1.MaskColor = System.Drawing.Color.Silver
        Me.ImageList1.Name = "ImageList1"
        Me.ImageList1.Name6 = "ImageList1"
        Me.ImageList1.ParentForm = Me
        '
        'ImageList1_Control
        '
        Me.ImageList1_Control.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1_Control.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1_Control.ImageStream = CType(resources.GetObject("ImageList1_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        '
        'tmrMsgXML
        '
        Me.tmrMsgXML.Interval = 30000
        Me.tmrMsgXML.Name = "tmrMsgXML"
        Me.tmrMsgXML.Name6 = "tmrMsgXML"
        Me.tmrMsgXML.ParentForm = Me
        '
        'Timer1
        '
        Me.Timer1.Interval = 0
        Me.Timer1.Name = "Timer1"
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
        Me.stBar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stBar_Panel1, Me.stBar_Panel2, Me.stBar_Panel3, Me.stBar_Panel4})
        '
        'picSelEmp
        '
        Me.picSelEmp.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.picSelEmp.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picSelEmp.BackColor = System.Drawing.SystemColors.Control
        Me.picSelEmp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picSelEmp.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picSelEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picSelEmp.Location = New System.Drawing.Point(0, 48)
        Me.picSelEmp.Name = "picSelEmp"
        Me.picSelEmp.Size = New System.Drawing.Size(901, 31)
        Me.picSelEmp.TabIndex = 0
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
        '
        'cbEmpresa
        '
        Me.cbEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEmpresa.Location = New System.Drawing.Point(113, 4)
        Me.cbEmpresa.Name = "cbEmpresa"
        Me.cbEmpresa.Size = New System.Drawing.Size(338, 21)
        Me.cbEmpresa.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbEmpresa.TabIndex = 2
        '
        'lblSelEmp
        '
        Me.lblSelEmp.AutoSize = False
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
        Me.Toolbar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Toolbar_Button1, Me.Toolbar_Button2, Me.Toolbar_Button3, Me.Toolbar_Button4, Me.Toolbar_Button5, Me.Toolbar_Button6, Me.Toolbar_Button7, Me.Toolbar_Button8, Me.Toolbar_Button9, Me.Toolbar_Button10})
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'mnuArquivo
        '
        Me.mnuArquivo.Caption = "&Arquivo"
        Me.mnuArquivo.Name = "mnuArquivo"
        '
        'mnuArqOpc_000
        '
        Me.mnuArqOpc_000.Caption = "Seleção de Empresa"
        Me.mnuArqOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_000.Name = "mnuArqOpc_000"
        '
        'mnuArqOpc_001
        '
        Me.mnuArqOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_001.Name = "mnuArqOpc_001"
        '
        'mnuArqOpc_002
        '
        Me.mnuArqOpc_002.Caption = "&Altera a Senha..."
        Me.mnuArqOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_002.Name = "mnuArqOpc_002"
        '
        'mnuArqOpc_003
        '
        Me.mnuArqOpc_003.Caption = "&Bloqueia Módulo"
        Me.mnuArqOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_003.Name = "mnuArqOpc_003"
        Me.mnuArqOpc_003.Shortcut = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        '
        'mnuArqOpc_004
        '
        Me.mnuArqOpc_004.Caption = "&Mostra título Toolbar"
        Me.mnuArqOpc_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_004.Name = "mnuArqOpc_004"
        '
        'mnuArqOpc_005
        '
        Me.mnuArqOpc_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_005.Name = "mnuArqOpc_005"
        '
        'mnuArqOpc_006
        '
        Me.mnuArqOpc_006.Caption = "Sai&r"
        Me.mnuArqOpc_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_006.Name = "mnuArqOpc_006"
        '
        'mnuCadastros
        '
        Me.mnuCadastros.Caption = "&Cadastros"
        Me.mnuCadastros.Name = "mnuCadastros"
        '
        'mnuCadOpc_000
        '
        Me.mnuCadOpc_000.Caption = "&Guias Recolhimento Previdência Social"
        Me.mnuCadOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_000.Name = "mnuCadOpc_000"
        '
        'mnuCadOpc_001
        '
        Me.mnuCadOpc_001.Caption = "Processos eSocial"
        Me.mnuCadOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_001.Name = "mnuCadOpc_001"
        '
        'mnuCadOpc_002
        '
        Me.mnuCadOpc_002.Caption = "Parâmetros"
        Me.mnuCadOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_002.Name = "mnuCadOpc_002"
        '
        'mnuCadOpcParam_000
        '
        Me.mnuCadOpcParam_000.Caption = "Parâmetros Globais"
        Me.mnuCadOpcParam_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpcParam_000.Name = "mnuCadOpcParam_000"
        '
        'mnuCadOpcParam_001
        '
        Me.mnuCadOpcParam_001.Caption = "Parâmetros de Empresa"
        Me.mnuCadOpcParam_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpcParam_001.Name = "mnuCadOpcParam_001"
        '
        'mnuCadOpcParam_002
        '
        Me.mnuCadOpcParam_002.Caption = "Parâmetros de Filial"
        Me.mnuCadOpcParam_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpcParam_002.Name = "mnuCadOpcParam_002"
        '
        'mnuCadOpc_003
        '
        Me.mnuCadOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_003.Name = "mnuCadOpc_003"
        '
        'mnuCadOpc_004
        '
        Me.mnuCadOpc_004.Caption = "Cadastro de Benefícios Previdenciários"
        Me.mnuCadOpc_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_004.Name = "mnuCadOpc_004"
        '
        'mnuCadOpc_005
        '
        Me.mnuCadOpc_005.Caption = "Contribuição Sindical Patronal"
        Me.mnuCadOpc_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_005.Name = "mnuCadOpc_005"
        '
        'mnuCadOpc_006
        '
        Me.mnuCadOpc_006.Caption = "Cadastro de Trabalhador Avulso Não Portuário"
        Me.mnuCadOpc_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_006.Name = "mnuCadOpc_006"
        '
        'mnuCadOpc_007
        '
        Me.mnuCadOpc_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_007.Name = "mnuCadOpc_007"
        '
        'mnuCadOpc_008
        '
        Me.mnuCadOpc_008.Caption = "Saneamento de Informações Cadastrais"
        Me.mnuCadOpc_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_008.Name = "mnuCadOpc_008"
        '
        'mnuCadOpc_009
        '
        Me.mnuCadOpc_009.Caption = "Qualificação Cadastral em Lote"
        Me.mnuCadOpc_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_009.Name = "mnuCadOpc_009"
        '
        'mnuCadOpc_010
        '
        Me.mnuCadOpc_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_010.Name = "mnuCadOpc_010"
        '
        'mnuCadOpc_011
        '
        Me.mnuCadOpc_011.Caption = "Registro Preliminar de Admissão (S-2190)"
        Me.mnuCadOpc_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_011.Name = "mnuCadOpc_011"
        '
        'mnuOperacao
        '
        Me.mnuOperacao.Caption = "&Operação"
        Me.mnuOperacao.Name = "mnuOperacao"
        '
        'mnuOperOpc_000
        '
        Me.mnuOperOpc_000.Caption = "&Caged Versão 4.xx (Portaria MTE Nº 1.129 de 23/07/2014)"
        Me.mnuOperOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_000.Name = "mnuOperOpc_000"
        '
        'mnuOperOpc_001
        '
        Me.mnuOperOpc_001.Caption = "C&aged Versão 4.xx"
        Me.mnuOperOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_001.Name = "mnuOperOpc_001"
        Me.mnuOperOpc_001.Visible = False
        '
        'mnuOperOpc_002
        '
        Me.mnuOperOpc_002.Caption = "Histórico Exames Toxicológicos Caged"
        Me.mnuOperOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_002.Name = "mnuOperOpc_002"
        '
        'mnuOperOpc_003
        '
        Me.mnuOperOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_003.Name = "mnuOperOpc_003"
        '
        'mnuOperOpc_004
        '
        Me.mnuOperOpc_004.Caption = "&SEFIP - FGTS e Inf. à Prev. (Padrão)"
        Me.mnuOperOpc_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_004.Name = "mnuOperOpc_004"
        '
        'mnuOperOpc_005
        '
        Me.mnuOperOpc_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_005.Name = "mnuOperOpc_005"
        '
        'mnuOperOpc_006
        '
        Me.mnuOperOpc_006.Caption = "Rescisão"
        Me.mnuOperOpc_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_006.Name = "mnuOperOpc_006"
        '
        'mnuRescOpc_000
        '
        Me.mnuRescOpc_000.Caption = "&Guia de Rec. Rescisório e Contribuição Social (GRFC)"
        Me.mnuRescOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRescOpc_000.Name = "mnuRescOpc_000"
        Me.mnuRescOpc_000.Visible = False
        '
        'mnuRescOpc_001
        '
        Me.mnuRescOpc_001.Caption = "G&uia de Rec. Rescisório do FGTS - GRRF Eletrônica"
        Me.mnuRescOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRescOpc_001.Name = "mnuRescOpc_001"
        '
        'mnuRescOpc_002
        '
        Me.mnuRescOpc_002.Caption = "&HomologNet"
        Me.mnuRescOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRescOpc_002.Name = "mnuRescOpc_002"
        '
        'mnuOperOpc_007
        '
        Me.mnuOperOpc_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_007.Name = "mnuOperOpc_007"
        '
        'mnuOperOpc_008
        '
        Me.mnuOperOpc_008.Caption = "S&EFIP Rateio - FGTS e Inf. à Prev. (Rateio Folha de Pagamento)"
        Me.mnuOperOpc_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_008.Name = "mnuOperOpc_008"
        '
        'mnueSocial
        '
        Me.mnueSocial.Caption = "&Eventos eSocial"
        Me.mnueSocial.Name = "mnueSocial"
        '
        'mnueSocialTipoEventos_000
        '
        Me.mnueSocialTipoEventos_000.Caption = "Tabelas"
        Me.mnueSocialTipoEventos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_000.Name = "mnueSocialTipoEventos_000"
        '
        'mnueSocTabelas_000
        '
        Me.mnueSocTabelas_000.Caption = "S-1000 Informações do Empregador"
        Me.mnueSocTabelas_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocTabelas_000.Name = "mnueSocTabelas_000"
        '
        'mnueSocTabelas_001
        '
        Me.mnueSocTabelas_001.Caption = "S-1005 Estabelecimentos e Obras de Construção Civil"
        Me.mnueSocTabelas_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocTabelas_001.Name = "mnueSocTabelas_001"
        '
        'mnueSocTabelas_002
        '
        Me.mnueSocTabelas_002.Caption = "S-1010 Rubricas"
        Me.mnueSocTabelas_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocTabelas_002.Name = "mnueSocTabelas_002"
        '
        'mnueSocTabelas_003
        '
        Me.mnueSocTabelas_003.Caption = "S-1020 Lotações Tributárias"
        Me.mnueSocTabelas_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocTabelas_003.Name = "mnueSocTabelas_003"
        '
        'mnueSocTabelas_004
        '
        Me.mnueSocTabelas_004.Caption = "S-1030 Cargos/Empregos Públicos"
        Me.mnueSocTabelas_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocTabelas_004.Name = "mnueSocTabelas_004"
        '
        'mnueSocTabelas_005
        '
        Me.mnueSocTabelas_005.Caption = "S-1035 Carreiras Públicas"
        Me.mnueSocTabelas_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocTabelas_005.Name = "mnueSocTabelas_005"
        '
        'mnueSocTabelas_006
        '
        Me.mnueSocTabelas_006.Caption = "S-1040 Funções/Cargos em Comissão"
        Me.mnueSocTabelas_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocTabelas_006.Name = "mnueSocTabelas_006"
        '
        'mnueSocTabelas_007
        '
        Me.mnueSocTabelas_007.Caption = "S-1050 Horários/Turnos de Trabalho"
        Me.mnueSocTabelas_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocTabelas_007.Name = "mnueSocTabelas_007"
        '
        'mnueSocTabelas_008
        '
        Me.mnueSocTabelas_008.Caption = "S-1060 Ambientes de Trabalho"
        Me.mnueSocTabelas_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocTabelas_008.Name = "mnueSocTabelas_008"
        '
        'mnueSocTabelas_009
        '
        Me.mnueSocTabelas_009.Caption = "S-1070 Processos Administrativos/Judiciais"
        Me.mnueSocTabelas_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocTabelas_009.Name = "mnueSocTabelas_009"
        '
        'mnueSocTabelas_010
        '
        Me.mnueSocTabelas_010.Caption = "S-1080 Operadores Portuários"
        Me.mnueSocTabelas_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocTabelas_010.Name = "mnueSocTabelas_010"
        '
        'mnueSocialTipoEventos_001
        '
        Me.mnueSocialTipoEventos_001.Caption = "Eventos Trabalhistas"
        Me.mnueSocialTipoEventos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_001.Name = "mnueSocialTipoEventos_001"
        '
        'mnueSocEventos_000
        '
        Me.mnueSocEventos_000.Caption = "S-2190 Registro Preliminar (Admissão)"
        Me.mnueSocEventos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_000.Name = "mnueSocEventos_000"
        '
        'mnueSocEventos_001
        '
        Me.mnueSocEventos_001.Caption = "S-2200 Admissão"
        Me.mnueSocEventos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_001.Name = "mnueSocEventos_001"
        '
        'mnueSocEventos_002
        '
        Me.mnueSocEventos_002.Caption = "S-2300 Trabalhador Sem Vínculo - Início de Atividade"
        Me.mnueSocEventos_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_002.Name = "mnueSocEventos_002"
        '
        'mnueSocEventos_003
        '
        Me.mnueSocEventos_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_003.Name = "mnueSocEventos_003"
        '
        'mnueSocEventos_004
        '
        Me.mnueSocEventos_004.Caption = "S-2205 S-2206 S-2306 Alterações Cadastrais e Contratuais"
        Me.mnueSocEventos_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_004.Name = "mnueSocEventos_004"
        '
        'mnueSocEventos_005
        '
        Me.mnueSocEventos_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_005.Name = "mnueSocEventos_005"
        '
        'mnueSocEventos_006
        '
        Me.mnueSocEventos_006.Caption = "S-2210 S-2230 CAT, Afastamentos Temporários"
        Me.mnueSocEventos_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_006.Name = "mnueSocEventos_006"
        '
        'mnueSocEventos_007
        '
        Me.mnueSocEventos_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_007.Name = "mnueSocEventos_007"
        '
        'mnueSocEventos_008
        '
        Me.mnueSocEventos_008.Caption = "S-2220 Monitoramento da Saúde do Trabalhador"
        Me.mnueSocEventos_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_008.Name = "mnueSocEventos_008"
        '
        'mnueSocEventos_009
        '
        Me.mnueSocEventos_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_009.Name = "mnueSocEventos_009"
        '
        'mnueSocEventos_010
        '
        Me.mnueSocEventos_010.Caption = "S-2240 S-2241 Cond. Ambientais de Trabalho - Fat. de Risco, Insal., Peric. e Apos. Especial"
        Me.mnueSocEventos_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_010.Name = "mnueSocEventos_010"
        '
        'mnueSocEventos_011
        '
        Me.mnueSocEventos_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_011.Name = "mnueSocEventos_011"
        '
        'mnueSocEventos_012
        '
        Me.mnueSocEventos_012.Caption = "S-2250 Aviso Prévio"
        Me.mnueSocEventos_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_012.Name = "mnueSocEventos_012"
        '
        'mnueSocEventos_013
        '
        Me.mnueSocEventos_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_013.Name = "mnueSocEventos_013"
        '
        'mnueSocEventos_014
        '
        Me.mnueSocEventos_014.Caption = "S-2260 Convocação para Trabalho Intermitente"
        Me.mnueSocEventos_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_014.Name = "mnueSocEventos_014"
        '
        'mnueSocEventos_015
        '
        Me.mnueSocEventos_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_015.Name = "mnueSocEventos_015"
        '
        'mnueSocEventos_016
        '
        Me.mnueSocEventos_016.Caption = "S-2298 Reintegração"
        Me.mnueSocEventos_016.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_016.Name = "mnueSocEventos_016"
        '
        'mnueSocEventos_017
        '
        Me.mnueSocEventos_017.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_017.Name = "mnueSocEventos_017"
        '
        'mnueSocEventos_018
        '
        Me.mnueSocEventos_018.Caption = "S-2299 Desligamento"
        Me.mnueSocEventos_018.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_018.Name = "mnueSocEventos_018"
        '
        'mnueSocEventos_019
        '
        Me.mnueSocEventos_019.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_019.Name = "mnueSocEventos_019"
        '
        'mnueSocEventos_020
        '
        Me.mnueSocEventos_020.Caption = "S-2399 Trabalhador Sem Vínculo - Término"
        Me.mnueSocEventos_020.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocEventos_020.Name = "mnueSocEventos_020"
        '
        'mnueSocialTipoEventos_002
        '
        Me.mnueSocialTipoEventos_002.Caption = "Periódicos"
        Me.mnueSocialTipoEventos_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_002.Name = "mnueSocialTipoEventos_002"
        '
        'mnueSocMensal_000
        '
        Me.mnueSocMensal_000.Caption = "S-1200 Remuneração do Trabalhador RGPS"
        Me.mnueSocMensal_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_000.Name = "mnueSocMensal_000"
        '
        'mnueSocMensal_001
        '
        Me.mnueSocMensal_001.Caption = "S-1202 Remuneração de Servidor RPPS"
        Me.mnueSocMensal_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_001.Name = "mnueSocMensal_001"
        '
        'mnueSocMensal_002
        '
        Me.mnueSocMensal_002.Caption = "S-1207 Benefícios Previdenciários RPPS"
        Me.mnueSocMensal_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_002.Name = "mnueSocMensal_002"
        '
        'mnueSocMensal_003
        '
        Me.mnueSocMensal_003.Caption = "S-1210 Pagamentos de Rendimentos do Trabalho"
        Me.mnueSocMensal_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_003.Name = "mnueSocMensal_003"
        '
        'mnueSocMensal_004
        '
        Me.mnueSocMensal_004.Caption = "S-1250 Aquisição de Produção Rural"
        Me.mnueSocMensal_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_004.Name = "mnueSocMensal_004"
        '
        'mnueSocMensal_005
        '
        Me.mnueSocMensal_005.Caption = "S-1260 Comercialização da Produção Rural Pessoa Física"
        Me.mnueSocMensal_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_005.Name = "mnueSocMensal_005"
        '
        'mnueSocMensal_006
        '
        Me.mnueSocMensal_006.Caption = "S-1270 Contratação de Trabalhadores Avulsos Não Portuários"
        Me.mnueSocMensal_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_006.Name = "mnueSocMensal_006"
        '
        'mnueSocMensal_007
        '
        Me.mnueSocMensal_007.Caption = "S-1280 Informações Complementares aos Eventos Periódicos"
        Me.mnueSocMensal_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_007.Name = "mnueSocMensal_007"
        '
        'mnueSocMensal_008
        '
        Me.mnueSocMensal_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_008.Name = "mnueSocMensal_008"
        '
        'mnueSocMensal_009
        '
        Me.mnueSocMensal_009.Caption = "S-1295 Solicitação de Totalização para Pagamento em Contingência"
        Me.mnueSocMensal_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_009.Name = "mnueSocMensal_009"
        '
        'mnueSocMensal_010
        '
        Me.mnueSocMensal_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_010.Name = "mnueSocMensal_010"
        '
        'mnueSocMensal_011
        '
        Me.mnueSocMensal_011.Caption = "S-1298 Reabertura dos Eventos Periódicos"
        Me.mnueSocMensal_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_011.Name = "mnueSocMensal_011"
        '
        'mnueSocMensal_012
        '
        Me.mnueSocMensal_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_012.Name = "mnueSocMensal_012"
        '
        'mnueSocMensal_013
        '
        Me.mnueSocMensal_013.Caption = "S-1299 Fechamento dos Eventos Periódicos"
        Me.mnueSocMensal_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_013.Name = "mnueSocMensal_013"
        '
        'mnueSocMensal_014
        '
        Me.mnueSocMensal_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_014.Name = "mnueSocMensal_014"
        '
        'mnueSocMensal_015
        '
        Me.mnueSocMensal_015.Caption = "S-1300 Contribuição Sindical Patronal"
        Me.mnueSocMensal_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_015.Name = "mnueSocMensal_015"
        '
        'mnueSocMensal_016
        '
        Me.mnueSocMensal_016.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_016.Name = "mnueSocMensal_016"
        '
        'mnueSocMensal_017
        '
        Me.mnueSocMensal_017.Caption = "S-4000 Solicitação de Totalização de Eventos, Bases e Contribuições"
        Me.mnueSocMensal_017.Enabled = False
        Me.mnueSocMensal_017.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocMensal_017.Name = "mnueSocMensal_017"
        Me.mnueSocMensal_017.Visible = False
        '
        'mnueSocialTipoEventos_003
        '
        Me.mnueSocialTipoEventos_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_003.Name = "mnueSocialTipoEventos_003"
        '
        'mnueSocialTipoEventos_004
        '
        Me.mnueSocialTipoEventos_004.Caption = "S-2400 Cadastro de Benefícios Previdenciários"
        Me.mnueSocialTipoEventos_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_004.Name = "mnueSocialTipoEventos_004"
        '
        'mnueSocialTipoEventos_005
        '
        Me.mnueSocialTipoEventos_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_005.Name = "mnueSocialTipoEventos_005"
        '
        'mnueSocialTipoEventos_006
        '
        Me.mnueSocialTipoEventos_006.Caption = "Geração Matrícula eSocial (Trabalhadores com Vínculo)"
        Me.mnueSocialTipoEventos_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_006.Name = "mnueSocialTipoEventos_006"
        '
        'mnueSocialTipoEventos_007
        '
        Me.mnueSocialTipoEventos_007.Caption = "Cadastramento Inicial de Trabalhadores"
        Me.mnueSocialTipoEventos_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_007.Name = "mnueSocialTipoEventos_007"
        '
        'mnueSocialTipoEventosCadINI_001
        '
        Me.mnueSocialTipoEventosCadINI_001.Caption = "S-2200 Cadastro Inicial com Vínculo"
        Me.mnueSocialTipoEventosCadINI_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventosCadINI_001.Name = "mnueSocialTipoEventosCadINI_001"
        '
        'mnueSocialTipoEventosCadINI_002
        '
        Me.mnueSocialTipoEventosCadINI_002.Caption = "S-2300 Cadastro Inicial sem Vínculo"
        Me.mnueSocialTipoEventosCadINI_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventosCadINI_002.Name = "mnueSocialTipoEventosCadINI_002"
        '
        'mnueSocialTipoEventos_008
        '
        Me.mnueSocialTipoEventos_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_008.Name = "mnueSocialTipoEventos_008"
        '
        'mnueSocialTipoEventos_009
        '
        Me.mnueSocialTipoEventos_009.Caption = "S-3000 Exclusão de Eventos"
        Me.mnueSocialTipoEventos_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_009.Name = "mnueSocialTipoEventos_009"
        '
        'mnueSocialTipoEventos_010
        '
        Me.mnueSocialTipoEventos_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_010.Name = "mnueSocialTipoEventos_010"
        '
        'mnueSocialTipoEventos_011
        '
        Me.mnueSocialTipoEventos_011.Caption = "Painel de Comunicação eSocial"
        Me.mnueSocialTipoEventos_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_011.Name = "mnueSocialTipoEventos_011"
        '
        'mnueSocialTipoEventos_012
        '
        Me.mnueSocialTipoEventos_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_012.Name = "mnueSocialTipoEventos_012"
        '
        'mnueSocialTipoEventos_013
        '
        Me.mnueSocialTipoEventos_013.Caption = "Controle de Geração de Eventos"
        Me.mnueSocialTipoEventos_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnueSocialTipoEventos_013.Name = "mnueSocialTipoEventos_013"
        '
        'mnuHistoricos
        '
        Me.mnuHistoricos.Caption = "&Históricos"
        Me.mnuHistoricos.Name = "mnuHistoricos"
        '
        'mnuHistOpc_000
        '
        Me.mnuHistOpc_000.Caption = "Histórico dos Códigos GFIP"
        Me.mnuHistOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuHistOpc_000.Name = "mnuHistOpc_000"
        '
        'mnuOpcoes
        '
        Me.mnuOpcoes.Caption = "&Opções"
        Me.mnuOpcoes.Name = "mnuOpcoes"
        Me.mnuOpcoes.Visible = False
        '
        'mnuRelat
        '
        Me.mnuRelat.Caption = "Re&latórios"
        Me.mnuRelat.Name = "mnuRelat"
        '
        'mnuRelatOpc_000
        '
        Me.mnuRelatOpc_000.Caption = "&Guias da Previdência - GPS"
        Me.mnuRelatOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_000.Name = "mnuRelatOpc_000"
        '
        'mnuCustom
        '
        Me.mnuCustom.Caption = "&Customizações"
        Me.mnuCustom.Name = "mnuCustom"
        '
        'mnuCustomOpc_000
        '
        Me.mnuCustomOpc_000.Caption = "<lista vazia>"
        Me.mnuCustomOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCustomOpc_000.Name = "mnuCustomOpc_000"
        '
        'mnuAjuda
        '
        Me.mnuAjuda.Caption = "Aj&uda"
        Me.mnuAjuda.Name = "mnuAjuda"
        '
        'mnuAjuOpc_000
        '
        Me.mnuAjuOpc_000.Caption = "Obtém ajuda sobre..."
        Me.mnuAjuOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAjuOpc_000.Name = "mnuAjuOpc_000"
        '
        'mnuAjuOpc_001
        '
        Me.mnuAjuOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAjuOpc_001.Name = "mnuAjuOpc_001"
        '
        'mnuAjuOpc_002
        '
        Me.mnuAjuOpc_002.Caption = "&Sobre o programa..."
        Me.mnuAjuOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAjuOpc_002.Name = "mnuAjuOpc_002"
        '
        'txtXML
        '
        Me.txtXML.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.txtXML.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.txtXML.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
        Me.txtXML.Enabled = False
        Me.txtXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXML.ForeColor = VBLibrary.VB6Support.FromOleColor6(255)
        Me.txtXML.Location = New System.Drawing.Point(628, 26)
        Me.txtXML.Name = "txtXML"
        Me.txtXML.Size = New System.Drawing.Size(369, 19)
        Me.txtXML.TabIndex = 6
        Me.txtXML.Text = "Existem arquivos XML gerados e não enviados ao eSocial"
        Me.txtXML.Visible = False
        '
        'txtXMLauto
        '
        Me.txtXMLauto.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.txtXMLauto.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.txtXMLauto.BackColor = VBLibrary.VB6Support.FromOleColor6(16777088)
        Me.txtXMLauto.Enabled = False
        Me.txtXMLauto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXMLauto.ForeColor = System.Drawing.Color.White
        Me.txtXMLauto.Location = New System.Drawing.Point(256, 26)
        Me.txtXMLauto.Name = "txtXMLauto"
        Me.txtXMLauto.Size = New System.Drawing.Size(369, 19)
        Me.txtXMLauto.TabIndex = 7
        Me.txtXMLauto.Text = "Envio automático de arquivos XML ao ambiente do eSocial"
        Me.txtXMLauto.Visible = False
        '
        'stBar_Control
        '
        Me.stBar_Control.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.stBar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Control.Location = New System.Drawing.Point(0, 605)
        Me.stBar_Control.Name = "stBar_Control"
        Me.stBar_Control.ShowItemToolTips = True
        Me.stBar_Control.Size = New System.Drawing.Size(901, 21)
        Me.stBar_Control.TabIndex = 5
        '
        'stBar_Panel1
        '
        Me.stBar_Panel1.AutoSize = False
        Me.stBar_Panel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stBar_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stBar_Panel1.DoubleClickEnabled = True
        Me.stBar_Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.stBar_Panel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel1.Name = "stBar_Panel1"
        Me.stBar_Panel1.Size = New System.Drawing.Size(133, 14)
        Me.stBar_Panel1.Tag = "MinWidth" & Global.Microsoft.VisualBasic.ChrW(13) & "2000" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel1.ToolTipText = "DSN (BD) em uso"
        '
        'stBar_Panel2
        '
        Me.stBar_Panel2.AutoSize = False
        Me.stBar_Panel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stBar_Panel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stBar_Panel2.DoubleClickEnabled = True
        Me.stBar_Panel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Panel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.stBar_Panel2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel2.Name = "stBar_Panel2"
        Me.stBar_Panel2.Size = New System.Drawing.Size(553, 14)
        Me.stBar_Panel2.Tag = "AutoSize" & Global.Microsoft.VisualBasic.ChrW(13) & "1" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel2.ToolTipText = "Empresa correntemente selecionada"
        '
        'stBar_Panel3
        '
        Me.stBar_Panel3.AutoSize = False
        Me.stBar_Panel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stBar_Panel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stBar_Panel3.DoubleClickEnabled = True
        Me.stBar_Panel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Panel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.stBar_Panel3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel3.Name = "stBar_Panel3"
        Me.stBar_Panel3.Size = New System.Drawing.Size(98, 14)
        Me.stBar_Panel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel3.ToolTipText = "Status do Módulo"
        '
        'stBar_Panel4
        '
        Me.stBar_Panel4.AutoSize = False
        Me.stBar_Panel4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stBar_Panel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stBar_Panel4.DoubleClickEnabled = True
        Me.stBar_Panel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Panel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.stBar_Panel4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel4.Name = "stBar_Panel4"
        Me.stBar_Panel4.Size = New System.Drawing.Size(98, 14)
        Me.stBar_Panel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel4.ToolTipText = "Versão do Módulo"
        '
        'Toolbar_Control
        '
        Me.Toolbar_Control.AllowItemReorder = False
        Me.Toolbar_Control.Dock = System.Windows.Forms.DockStyle.Top
        Me.Toolbar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Control.ImageList = Me.ImageList1.ImageList
        Me.Toolbar_Control.Location = New System.Drawing.Point(0, 24)
        Me.Toolbar_Control.Name = "Toolbar_Control"
        Me.Toolbar_Control.Size = New System.Drawing.Size(901, 24)
        Me.Toolbar_Control.TabIndex = 4
        '
        'Toolbar_Button1
        '
        Me.Toolbar_Button1.AutoSize = False
        Me.Toolbar_Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button1.Height = 22
        Me.Toolbar_Button1.ImageIndex = 0
        Me.Toolbar_Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button1.Name = "Toolbar_Button1"
        Me.Toolbar_Button1.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "SAI" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button1.ToolTipText = "Encerra o Programa"
        Me.Toolbar_Button1.Width = 23
        '
        'Toolbar_Button2
        '
        Me.Toolbar_Button2.AutoSize = False
        Me.Toolbar_Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button2.Height = 22
        Me.Toolbar_Button2.ImageIndex = 4
        Me.Toolbar_Button2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button2.Name = "Toolbar_Button2"
        Me.Toolbar_Button2.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "EMPRESA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button2.Width = 23
        '
        'Toolbar_Button3
        '
        Me.Toolbar_Button3.AutoSize = False
        Me.Toolbar_Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button3.Height = 22
        Me.Toolbar_Button3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button3.Name = "Toolbar_Button3"
        Me.Toolbar_Button3.Tag = "Style" & Global.Microsoft.VisualBasic.ChrW(13) & "3" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button3.Width = 7
        '
        'Toolbar_Button4
        '
        Me.Toolbar_Button4.AutoSize = False
        Me.Toolbar_Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button4.Height = 22
        Me.Toolbar_Button4.ImageIndex = 1
        Me.Toolbar_Button4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button4.Name = "Toolbar_Button4"
        Me.Toolbar_Button4.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CALENDAR" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button4.ToolTipText = "Abre o Calendário"
        Me.Toolbar_Button4.Width = 23
        '
        'Toolbar_Button5
        '
        Me.Toolbar_Button5.AutoSize = False
        Me.Toolbar_Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button5.Height = 22
        Me.Toolbar_Button5.ImageIndex = 2
        Me.Toolbar_Button5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button5.Name = "Toolbar_Button5"
        Me.Toolbar_Button5.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CALC" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button5.Width = 23
        '
        'Toolbar_Button6
        '
        Me.Toolbar_Button6.AutoSize = False
        Me.Toolbar_Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button6.Height = 22
        Me.Toolbar_Button6.ImageIndex = 3
        Me.Toolbar_Button6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button6.Name = "Toolbar_Button6"
        Me.Toolbar_Button6.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "AJUDA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button6.Width = 23
        '
        'Toolbar_Button7
        '
        Me.Toolbar_Button7.AutoSize = False
        Me.Toolbar_Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button7.Height = 22
        Me.Toolbar_Button7.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button7.Name = "Toolbar_Button7"
        Me.Toolbar_Button7.Tag = "Style" & Global.Microsoft.VisualBasic.ChrW(13) & "3" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button7.Width = 7
        '
        'Toolbar_Button8
        '
        Me.Toolbar_Button8.AutoSize = False
        Me.Toolbar_Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button8.Height = 22
        Me.Toolbar_Button8.ImageIndex = 5
        Me.Toolbar_Button8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button8.Name = "Toolbar_Button8"
        Me.Toolbar_Button8.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CAGED" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button8.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button8.Width = 23
        '
        'Toolbar_Button9
        '
        Me.Toolbar_Button9.AutoSize = False
        Me.Toolbar_Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button9.Height = 22
        Me.Toolbar_Button9.ImageIndex = 6
        Me.Toolbar_Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button9.Name = "Toolbar_Button9"
        Me.Toolbar_Button9.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "SEFIP" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button9.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button9.Width = 23
        '
        'Toolbar_Button10
        '
        Me.Toolbar_Button10.AutoSize = False
        Me.Toolbar_Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button10.Height = 22
        Me.Toolbar_Button10.ImageIndex = 12
        Me.Toolbar_Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button10.Name = "Toolbar_Button10"
        Me.Toolbar_Button10.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "PAINEL" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button10.ToolTipText = "Painel de Comunicação eSocial"
        Me.Toolbar_Button10.Width = 23
        '
        'MDIObteLorial
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(901, 602)
        Me.HelpContextID = 60000000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(81, 130)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MDIObteLorial"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Previdência Social e FGTS - eSocial v.2.4.02"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.Add(Me.stBar)
        Me.Controls.Add(Me.picSelEmp)
        Me.picSelEmp.Controls.Add(Me.cbEmpresa)
        Me.picSelEmp.Controls.Add(Me.cmdFechaPic)
        Me.picSelEmp.Controls.Add(Me.lblSelEmp)
        Me.Controls.Add(Me.Toolbar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MenuStrip1.Items.Add(Me.mnuArquivo)
        Me.mnuArquivo.DropDownItems.Add(Me.mnuArqOpc_000)
        Me.mnuArquivo.DropDownItems.Add(Me.mnuArqOpc_001)
        Me.mnuArquivo.DropDownItems.Add(Me.mnuArqOpc_002)
        Me.mnuArquivo.DropDownItems.Add(Me.mnuArqOpc_003)
        Me.mnuArquivo.DropDownItems.Add(Me.mnuArqOpc_004)
        Me.mnuArquivo.DropDownItems.Add(Me.mnuArqOpc_005)
        Me.mnuArquivo.DropDownItems.Add(Me.mnuArqOpc_006)
        Me.MenuStrip1.Items.Add(Me.mnuCadastros)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_000)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_001)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_002)
        Me.mnuCadOpc_002.DropDownItems.Add(Me.mnuCadOpcParam_000)
        Me.mnuCadOpc_002.DropDownItems.Add(Me.mnuCadOpcParam_001)
        Me.mnuCadOpc_002.DropDownItems.Add(Me.mnuCadOpcParam_002)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_003)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_004)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_005)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_006)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_007)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_008)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_009)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_010)
        Me.mnuCadastros.DropDownItems.Add(Me.mnuCadOpc_011)
        Me.MenuStrip1.Items.Add(Me.mnuOperacao)
        Me.mnuOperacao.DropDownItems.Add(Me.mnuOperOpc_000)
        Me.mnuOperacao.DropDownItems.Add(Me.mnuOperOpc_001)
        Me.mnuOperacao.DropDownItems.Add(Me.mnuOperOpc_002)
        Me.mnuOperacao.DropDownItems.Add(Me.mnuOperOpc_003)
        Me.mnuOperacao.DropDownItems.Add(Me.mnuOperOpc_004)
        Me.mnuOperacao.DropDownItems.Add(Me.mnuOperOpc_005)
        Me.mnuOperacao.DropDownItems.Add(Me.mnuOperOpc_006)
        Me.mnuOperOpc_006.DropDownItems.Add(Me.mnuRescOpc_000)
        Me.mnuOperOpc_006.DropDownItems.Add(Me.mnuRescOpc_001)
        Me.mnuOperOpc_006.DropDownItems.Add(Me.mnuRescOpc_002)
        Me.mnuOperacao.DropDownItems.Add(Me.mnuOperOpc_007)
        Me.mnuOperacao.DropDownItems.Add(Me.mnuOperOpc_008)
        Me.MenuStrip1.Items.Add(Me.mnueSocial)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_000)
        Me.mnueSocialTipoEventos_000.DropDownItems.Add(Me.mnueSocTabelas_000)
        Me.mnueSocialTipoEventos_000.DropDownItems.Add(Me.mnueSocTabelas_001)
        Me.mnueSocialTipoEventos_000.DropDownItems.Add(Me.mnueSocTabelas_002)
        Me.mnueSocialTipoEventos_000.DropDownItems.Add(Me.mnueSocTabelas_003)
        Me.mnueSocialTipoEventos_000.DropDownItems.Add(Me.mnueSocTabelas_004)
        Me.mnueSocialTipoEventos_000.DropDownItems.Add(Me.mnueSocTabelas_005)
        Me.mnueSocialTipoEventos_000.DropDownItems.Add(Me.mnueSocTabelas_006)
        Me.mnueSocialTipoEventos_000.DropDownItems.Add(Me.mnueSocTabelas_007)
        Me.mnueSocialTipoEventos_000.DropDownItems.Add(Me.mnueSocTabelas_008)
        Me.mnueSocialTipoEventos_000.DropDownItems.Add(Me.mnueSocTabelas_009)
        Me.mnueSocialTipoEventos_000.DropDownItems.Add(Me.mnueSocTabelas_010)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_001)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_000)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_001)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_002)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_003)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_004)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_005)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_006)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_007)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_008)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_009)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_010)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_011)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_012)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_013)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_014)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_015)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_016)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_017)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_018)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_019)
        Me.mnueSocialTipoEventos_001.DropDownItems.Add(Me.mnueSocEventos_020)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_002)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_000)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_001)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_002)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_003)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_004)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_005)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_006)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_007)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_008)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_009)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_010)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_011)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_012)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_013)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_014)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_015)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_016)
        Me.mnueSocialTipoEventos_002.DropDownItems.Add(Me.mnueSocMensal_017)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_003)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_004)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_005)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_006)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_007)
        Me.mnueSocialTipoEventos_007.DropDownItems.Add(Me.mnueSocialTipoEventosCadINI_001)
        Me.mnueSocialTipoEventos_007.DropDownItems.Add(Me.mnueSocialTipoEventosCadINI_002)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_008)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_009)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_010)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_011)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_012)
        Me.mnueSocial.DropDownItems.Add(Me.mnueSocialTipoEventos_013)
        Me.MenuStrip1.Items.Add(Me.mnuHistoricos)
        Me.mnuHistoricos.DropDownItems.Add(Me.mnuHistOpc_000)
        Me.MenuStrip1.Items.Add(Me.mnuOpcoes)
        Me.MenuStrip1.Items.Add(Me.mnuRelat)
        Me.mnuRelat.DropDownItems.Add(Me.mnuRelatOpc_000)
        Me.MenuStrip1.Items.Add(Me.mnuCustom)
        Me.mnuCustom.DropDownItems.Add(Me.mnuCustomOpc_000)
        Me.MenuStrip1.Items.Add(Me.mnuAjuda)
        Me.mnuAjuda.DropDownItems.Add(Me.mnuAjuOpc_000)
        Me.mnuAjuda.DropDownItems.Add(Me.mnuAjuOpc_001)
        Me.mnuAjuda.DropDownItems.Add(Me.mnuAjuOpc_002)
        Me.Controls.Add(Me.txtXML)
        Me.Controls.Add(Me.txtXMLauto)
        Me.Controls.Add(Me.stBar_Control)
        Me.Controls.Add(Me.Toolbar_Control)
        Me.Controls.SetChildIndex(Me.MenuStrip1, 0)
        Me.Controls.SetChildIndex(Me.Toolbar, 0)
        Me.Controls.SetChildIndex(Me.Toolbar_Control, 0)
        Me.Controls.SetChildIndex(Me.picSelEmp, 0)
        Me.Controls.SetChildIndex(Me.stBar, 0)
        Me.Controls.SetChildIndex(Me.txtXML, 0)
        Me.Controls.SetChildIndex(Me.txtXMLauto, 0)
        CType(Me.ImageList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSelEmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picSelEmp.ResumeLayout(False)
        CType(Me.Toolbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
