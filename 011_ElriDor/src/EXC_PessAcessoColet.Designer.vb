<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EXC_PessAcessoColet
    Inherits VBLibrary.VB6Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EXC_PessAcessoColet))
        Me.ImageList2 = New VBLibrary.VB6ImageList()
        Me.ImageList2_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdTodSel_000 = New VBLibrary.VB6CommandButton()
        Me.cmdTodDes_000 = New VBLibrary.VB6CommandButton()
        Me.lstPessoa = New VBLibrary.VB6ListBox()
        Me.stBar = New VBLibrary.VB6StatusBar()
        Me.stBar_Control = New System.Windows.Forms.StatusStrip()
        Me.stBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stBar_Panel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.lblTitulo = New VBLibrary.VB6Label()
        Me.Label10 = New VBLibrary.VB6Label()
        Me.Frame3 = New VBLibrary.VB6Frame()
        Me.optPessExc_003 = New VBLibrary.VB6OptionButton()
        Me.optPessExc_002 = New VBLibrary.VB6OptionButton()
        Me.optPessExc_001 = New VBLibrary.VB6OptionButton()
        Me.optPessExc_000 = New VBLibrary.VB6OptionButton()
        Me.SSTab1 = New VBLibrary.VB6SSTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.txQuantos = New VBLibrary.VB6TextBox()
        Me.cbTpPess = New VBLibrary.VB6ComboBox()
        Me.cbFilial = New VBLibrary.VB6ComboBox()
        Me.Label8 = New VBLibrary.VB6Label()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.Label5 = New VBLibrary.VB6Label()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Frame1 = New VBLibrary.VB6Frame()
        Me.optBusca_002 = New VBLibrary.VB6OptionButton()
        Me.optBusca_000 = New VBLibrary.VB6OptionButton()
        Me.optBusca_001 = New VBLibrary.VB6OptionButton()
        Me.txMatrInicial = New VBLibrary.VB6TextBox()
        Me.cmdBusca = New VBLibrary.VB6CommandButton()
        Me.cmdReset = New VBLibrary.VB6CommandButton()
        Me.lblFxMatr = New VBLibrary.VB6Label()
        Me.Label6 = New VBLibrary.VB6Label()
        Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.optArgNome_001 = New VBLibrary.VB6OptionButton()
        Me.optArgNome_000 = New VBLibrary.VB6OptionButton()
        Me.cmdBuscaNome = New VBLibrary.VB6CommandButton()
        Me.txArgumento = New VBLibrary.VB6TextBox()
        Me.lblArgIni = New VBLibrary.VB6Label()
        Me.Label9 = New VBLibrary.VB6Label()
        Me.Frame2 = New VBLibrary.VB6Frame()
        Me.opOrdem_001 = New VBLibrary.VB6OptionButton()
        Me.opOrdem_000 = New VBLibrary.VB6OptionButton()
        Me.cmdProcura = New VBLibrary.VB6CommandButton()
        Me.txNome = New VBLibrary.VB6TextBox()
        Me.txMatric = New VBLibrary.VB6TextBox()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Label4 = New VBLibrary.VB6Label()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.Label1 = New VBLibrary.VB6Label()
        CType(Me.ImageList2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stBar_Control.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SSTab1_TabPage2.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList2
        '
        Me.ImageList2.ImageList = Me.ImageList2_Control
        Me.ImageList2.MaskColor = System.Drawing.Color.Silver
        Me.ImageList2.Name = "ImageList2"
        Me.ImageList2.Name6 = "ImageList2"
        Me.ImageList2.ParentForm = Me
        '
        'ImageList2_Control
        '
        Me.ImageList2_Control.ImageStream = CType(resources.GetObject("ImageList2_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2_Control.Images.SetKeyName(0, "")
        Me.ImageList2_Control.Images.SetKeyName(1, "")
        Me.ImageList2_Control.Images.SetKeyName(2, "")
        '
        'cmdTodSel_000
        '
        Me.cmdTodSel_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodSel_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodSel_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodSel_000.Location = New System.Drawing.Point(622, 361)
        Me.cmdTodSel_000.Name = "cmdTodSel_000"
        Me.cmdTodSel_000.Size = New System.Drawing.Size(104, 22)
        Me.cmdTodSel_000.TabIndex = 43
        Me.cmdTodSel_000.Text = "&Seleciona Todos"
        Me.cmdTodSel_000.UseVisualStyleBackColor = False
        '
        'cmdTodDes_000
        '
        Me.cmdTodDes_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodDes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodDes_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodDes_000.Location = New System.Drawing.Point(731, 361)
        Me.cmdTodDes_000.Name = "cmdTodDes_000"
        Me.cmdTodDes_000.Size = New System.Drawing.Size(106, 22)
        Me.cmdTodDes_000.TabIndex = 42
        Me.cmdTodDes_000.Text = "&Desmarca Todos"
        Me.cmdTodDes_000.UseVisualStyleBackColor = False
        '
        'lstPessoa
        '
        Me.lstPessoa.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPessoa.ItemHeight = 14
        Me.lstPessoa.Location = New System.Drawing.Point(8, 92)
        Me.lstPessoa.Name = "lstPessoa"
        Me.lstPessoa.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstPessoa.Size = New System.Drawing.Size(469, 284)
        Me.lstPessoa.TabIndex = 41
        '
        'stBar
        '
        Me.stBar.Location = New System.Drawing.Point(0, 384)
        Me.stBar.Name = "stBar"
        Me.stBar.Size = New System.Drawing.Size(2, 2)
        Me.stBar.StatusStrip = Me.stBar_Control
        '
        'stBar_Control
        '
        Me.stBar_Control.BackColor = System.Drawing.SystemColors.Control
        Me.stBar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stBar_Panel1, Me.stBar_Panel2})
        Me.stBar_Control.Location = New System.Drawing.Point(0, 384)
        Me.stBar_Control.Name = "stBar_Control"
        Me.stBar_Control.ShowItemToolTips = True
        Me.stBar_Control.Size = New System.Drawing.Size(845, 22)
        Me.stBar_Control.TabIndex = 37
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
        Me.stBar_Panel1.Tag = "MinWidth" & vbCr & "3000" & vbLf
        Me.stBar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.stBar_Panel2.Tag = "AutoSize" & vbCr & "1" & vbLf & "Text" & vbCr & "Status" & vbLf
        Me.stBar_Panel2.Text = "Status"
        Me.stBar_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel2.ToolTipText = "Modo de operação da tela"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.lblTitulo)
        Me.Picture1.Controls.Add(Me.Label10)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(845, 49)
        Me.Picture1.TabIndex = 34
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(16, 4)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(57, 13)
        Me.lblTitulo.TabIndex = 35
        Me.lblTitulo.Text = "Cadastro"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(37, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(414, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Acesso ao cadastro de Colaboradores e Candidatos. Ajuste os parâmetros de seleção."
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.optPessExc_003)
        Me.Frame3.Controls.Add(Me.optPessExc_002)
        Me.Frame3.Controls.Add(Me.optPessExc_001)
        Me.Frame3.Controls.Add(Me.optPessExc_000)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(484, 132)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(352, 43)
        Me.Frame3.TabIndex = 29
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Quem excluir"
        '
        'optPessExc_003
        '
        Me.optPessExc_003.BackColor = System.Drawing.SystemColors.Control
        Me.optPessExc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPessExc_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPessExc_003.Location = New System.Drawing.Point(270, 17)
        Me.optPessExc_003.Name = "optPessExc_003"
        Me.optPessExc_003.Size = New System.Drawing.Size(80, 16)
        Me.optPessExc_003.TabIndex = 40
        Me.optPessExc_003.TabStop = True
        Me.optPessExc_003.Text = "Reprovado"
        Me.optPessExc_003.UseVisualStyleBackColor = False
        '
        'optPessExc_002
        '
        Me.optPessExc_002.BackColor = System.Drawing.SystemColors.Control
        Me.optPessExc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPessExc_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPessExc_002.Location = New System.Drawing.Point(170, 17)
        Me.optPessExc_002.Name = "optPessExc_002"
        Me.optPessExc_002.Size = New System.Drawing.Size(97, 16)
        Me.optPessExc_002.TabIndex = 39
        Me.optPessExc_002.TabStop = True
        Me.optPessExc_002.Text = "Em Aprovação"
        Me.optPessExc_002.UseVisualStyleBackColor = False
        '
        'optPessExc_001
        '
        Me.optPessExc_001.BackColor = System.Drawing.SystemColors.Control
        Me.optPessExc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPessExc_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPessExc_001.Location = New System.Drawing.Point(93, 17)
        Me.optPessExc_001.Name = "optPessExc_001"
        Me.optPessExc_001.Size = New System.Drawing.Size(75, 16)
        Me.optPessExc_001.TabIndex = 31
        Me.optPessExc_001.TabStop = True
        Me.optPessExc_001.Text = "Candidato"
        Me.optPessExc_001.UseVisualStyleBackColor = False
        '
        'optPessExc_000
        '
        Me.optPessExc_000.BackColor = System.Drawing.SystemColors.Control
        Me.optPessExc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPessExc_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPessExc_000.Location = New System.Drawing.Point(6, 17)
        Me.optPessExc_000.Name = "optPessExc_000"
        Me.optPessExc_000.Size = New System.Drawing.Size(85, 16)
        Me.optPessExc_000.TabIndex = 30
        Me.optPessExc_000.TabStop = True
        Me.optPessExc_000.Text = "Colaborador"
        Me.optPessExc_000.UseVisualStyleBackColor = False
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(484, 180)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(356, 117)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 9
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.txQuantos)
        Me.SSTab1_TabPage0.Controls.Add(Me.cbTpPess)
        Me.SSTab1_TabPage0.Controls.Add(Me.cbFilial)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label8)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label2)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label5)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(348, 89)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Geral"
        '
        'txQuantos
        '
        Me.txQuantos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txQuantos.Location = New System.Drawing.Point(110, 59)
        Me.txQuantos.Name = "txQuantos"
        Me.txQuantos.Size = New System.Drawing.Size(43, 20)
        Me.txQuantos.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.txQuantos, "Tamanho do bloco de registros a ser buscado")
        '
        'cbTpPess
        '
        Me.cbTpPess.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTpPess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTpPess.Location = New System.Drawing.Point(110, 33)
        Me.cbTpPess.Name = "cbTpPess"
        Me.cbTpPess.Size = New System.Drawing.Size(228, 21)
        Me.cbTpPess.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbTpPess.TabIndex = 17
        '
        'cbFilial
        '
        Me.cbFilial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFilial.Location = New System.Drawing.Point(110, 6)
        Me.cbFilial.Name = "cbFilial"
        Me.cbFilial.Size = New System.Drawing.Size(84, 21)
        Me.cbFilial.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbFilial.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(4, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(101, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Nro. Regs. p/ bloco"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(24, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Tipo de Pessoa"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(78, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Filial"
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame1)
        Me.SSTab1_TabPage1.Controls.Add(Me.txMatrInicial)
        Me.SSTab1_TabPage1.Controls.Add(Me.cmdBusca)
        Me.SSTab1_TabPage1.Controls.Add(Me.cmdReset)
        Me.SSTab1_TabPage1.Controls.Add(Me.lblFxMatr)
        Me.SSTab1_TabPage1.Controls.Add(Me.Label6)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(348, 89)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Busca p/ Matrícula"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optBusca_002)
        Me.Frame1.Controls.Add(Me.optBusca_000)
        Me.Frame1.Controls.Add(Me.optBusca_001)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(6, 3)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(111, 76)
        Me.Frame1.TabIndex = 25
        Me.Frame1.TabStop = False
        '
        'optBusca_002
        '
        Me.optBusca_002.BackColor = System.Drawing.SystemColors.Control
        Me.optBusca_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBusca_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBusca_002.Location = New System.Drawing.Point(8, 52)
        Me.optBusca_002.Name = "optBusca_002"
        Me.optBusca_002.Size = New System.Drawing.Size(92, 17)
        Me.optBusca_002.TabIndex = 32
        Me.optBusca_002.TabStop = True
        Me.optBusca_002.Text = "Matrícula"
        Me.optBusca_002.UseVisualStyleBackColor = False
        '
        'optBusca_000
        '
        Me.optBusca_000.BackColor = System.Drawing.SystemColors.Control
        Me.optBusca_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBusca_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBusca_000.Location = New System.Drawing.Point(8, 13)
        Me.optBusca_000.Name = "optBusca_000"
        Me.optBusca_000.Size = New System.Drawing.Size(96, 17)
        Me.optBusca_000.TabIndex = 27
        Me.optBusca_000.TabStop = True
        Me.optBusca_000.Text = "Primeiro bloco"
        Me.ToolTip1.SetToolTip(Me.optBusca_000, "Permite busca pelo intervalo")
        Me.optBusca_000.UseVisualStyleBackColor = False
        '
        'optBusca_001
        '
        Me.optBusca_001.BackColor = System.Drawing.SystemColors.Control
        Me.optBusca_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBusca_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBusca_001.Location = New System.Drawing.Point(7, 32)
        Me.optBusca_001.Name = "optBusca_001"
        Me.optBusca_001.Size = New System.Drawing.Size(97, 17)
        Me.optBusca_001.TabIndex = 26
        Me.optBusca_001.TabStop = True
        Me.optBusca_001.Text = "Próximo bloco"
        Me.ToolTip1.SetToolTip(Me.optBusca_001, "Busca próximo bloco de registros ")
        Me.optBusca_001.UseVisualStyleBackColor = False
        '
        'txMatrInicial
        '
        Me.txMatrInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txMatrInicial.Location = New System.Drawing.Point(200, 8)
        Me.txMatrInicial.Name = "txMatrInicial"
        Me.txMatrInicial.Size = New System.Drawing.Size(98, 20)
        Me.txMatrInicial.TabIndex = 14
        '
        'cmdBusca
        '
        Me.cmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBusca.Location = New System.Drawing.Point(240, 32)
        Me.cmdBusca.Name = "cmdBusca"
        Me.cmdBusca.Size = New System.Drawing.Size(59, 22)
        Me.cmdBusca.TabIndex = 13
        Me.cmdBusca.Text = "Busca"
        Me.cmdBusca.UseVisualStyleBackColor = False
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(176, 32)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(62, 22)
        Me.cmdReset.TabIndex = 12
        Me.cmdReset.Text = "Restaura"
        Me.ToolTip1.SetToolTip(Me.cmdReset, "Reinicializa matrícula inicial e final ")
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'lblFxMatr
        '
        Me.lblFxMatr.BackColor = System.Drawing.SystemColors.Control
        Me.lblFxMatr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFxMatr.ForeColor = System.Drawing.Color.Blue
        Me.lblFxMatr.Location = New System.Drawing.Point(124, 64)
        Me.lblFxMatr.Name = "lblFxMatr"
        Me.lblFxMatr.Size = New System.Drawing.Size(165, 13)
        Me.lblFxMatr.TabIndex = 33
        Me.lblFxMatr.Text = "9999999999"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(120, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Nro. Matrícula"
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Controls.Add(Me.optArgNome_001)
        Me.SSTab1_TabPage2.Controls.Add(Me.optArgNome_000)
        Me.SSTab1_TabPage2.Controls.Add(Me.cmdBuscaNome)
        Me.SSTab1_TabPage2.Controls.Add(Me.txArgumento)
        Me.SSTab1_TabPage2.Controls.Add(Me.lblArgIni)
        Me.SSTab1_TabPage2.Controls.Add(Me.Label9)
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Size = New System.Drawing.Size(348, 89)
        Me.SSTab1_TabPage2.TabIndex = 2
        Me.SSTab1_TabPage2.Text = "Busca p/ Nome"
        '
        'optArgNome_001
        '
        Me.optArgNome_001.BackColor = System.Drawing.SystemColors.Control
        Me.optArgNome_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optArgNome_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optArgNome_001.Location = New System.Drawing.Point(8, 32)
        Me.optArgNome_001.Name = "optArgNome_001"
        Me.optArgNome_001.Size = New System.Drawing.Size(225, 17)
        Me.optArgNome_001.TabIndex = 24
        Me.optArgNome_001.TabStop = True
        Me.optArgNome_001.Text = "Argumento em qualquer posição do nome"
        Me.optArgNome_001.UseVisualStyleBackColor = False
        '
        'optArgNome_000
        '
        Me.optArgNome_000.BackColor = System.Drawing.SystemColors.Control
        Me.optArgNome_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optArgNome_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optArgNome_000.Location = New System.Drawing.Point(7, 9)
        Me.optArgNome_000.Name = "optArgNome_000"
        Me.optArgNome_000.Size = New System.Drawing.Size(186, 17)
        Me.optArgNome_000.TabIndex = 23
        Me.optArgNome_000.TabStop = True
        Me.optArgNome_000.Text = "Nome iniciando p/ argumento"
        Me.optArgNome_000.UseVisualStyleBackColor = False
        '
        'cmdBuscaNome
        '
        Me.cmdBuscaNome.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBuscaNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuscaNome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBuscaNome.Location = New System.Drawing.Point(274, 50)
        Me.cmdBuscaNome.Name = "cmdBuscaNome"
        Me.cmdBuscaNome.Size = New System.Drawing.Size(54, 22)
        Me.cmdBuscaNome.TabIndex = 22
        Me.cmdBuscaNome.Text = "Busca"
        Me.cmdBuscaNome.UseVisualStyleBackColor = False
        '
        'txArgumento
        '
        Me.txArgumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txArgumento.Location = New System.Drawing.Point(261, 24)
        Me.txArgumento.Name = "txArgumento"
        Me.txArgumento.Size = New System.Drawing.Size(76, 20)
        Me.txArgumento.TabIndex = 11
        '
        'lblArgIni
        '
        Me.lblArgIni.AutoSize = True
        Me.lblArgIni.BackColor = System.Drawing.SystemColors.Control
        Me.lblArgIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArgIni.ForeColor = System.Drawing.Color.Blue
        Me.lblArgIni.Location = New System.Drawing.Point(15, 67)
        Me.lblArgIni.Name = "lblArgIni"
        Me.lblArgIni.Size = New System.Drawing.Size(84, 13)
        Me.lblArgIni.TabIndex = 28
        Me.lblArgIni.Text = "XXXXXXXXXXX"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(259, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Argumento"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.opOrdem_001)
        Me.Frame2.Controls.Add(Me.opOrdem_000)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(484, 92)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(352, 38)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Ordem"
        '
        'opOrdem_001
        '
        Me.opOrdem_001.BackColor = System.Drawing.SystemColors.Control
        Me.opOrdem_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opOrdem_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opOrdem_001.Location = New System.Drawing.Point(219, 13)
        Me.opOrdem_001.Name = "opOrdem_001"
        Me.opOrdem_001.Size = New System.Drawing.Size(86, 21)
        Me.opOrdem_001.TabIndex = 8
        Me.opOrdem_001.TabStop = True
        Me.opOrdem_001.Text = "Numérica"
        Me.opOrdem_001.UseVisualStyleBackColor = False
        '
        'opOrdem_000
        '
        Me.opOrdem_000.BackColor = System.Drawing.SystemColors.Control
        Me.opOrdem_000.Checked = True
        Me.opOrdem_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opOrdem_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opOrdem_000.Location = New System.Drawing.Point(79, 15)
        Me.opOrdem_000.Name = "opOrdem_000"
        Me.opOrdem_000.Size = New System.Drawing.Size(94, 17)
        Me.opOrdem_000.TabIndex = 7
        Me.opOrdem_000.TabStop = True
        Me.opOrdem_000.Text = "Alfabética"
        Me.opOrdem_000.UseVisualStyleBackColor = False
        '
        'cmdProcura
        '
        Me.cmdProcura.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProcura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcura.Location = New System.Drawing.Point(650, 302)
        Me.cmdProcura.Name = "cmdProcura"
        Me.cmdProcura.Size = New System.Drawing.Size(77, 22)
        Me.cmdProcura.TabIndex = 5
        Me.cmdProcura.Text = "&Procura"
        Me.cmdProcura.UseVisualStyleBackColor = False
        '
        'txNome
        '
        Me.txNome.Enabled = False
        Me.txNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNome.Location = New System.Drawing.Point(490, 339)
        Me.txNome.MaxLength = 40
        Me.txNome.Name = "txNome"
        Me.txNome.Size = New System.Drawing.Size(346, 20)
        Me.txNome.TabIndex = 3
        '
        'txMatric
        '
        Me.txMatric.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txMatric.Location = New System.Drawing.Point(542, 303)
        Me.txMatric.Name = "txMatric"
        Me.txMatric.Size = New System.Drawing.Size(101, 20)
        Me.txMatric.TabIndex = 1
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(845, 39)
        Me.CRTBAR1.TabIndex = 38
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(487, 323)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Nome"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(486, 306)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Matrícula"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(-32, 200)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Filial"
        '
        'EXC_PessAcessoColet
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(845, 406)
        Me.Controls.Add(Me.stBar)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdTodSel_000)
        Me.Controls.Add(Me.cmdTodDes_000)
        Me.Controls.Add(Me.lstPessoa)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.cmdProcura)
        Me.Controls.Add(Me.txNome)
        Me.Controls.Add(Me.txMatric)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.stBar_Control)
        Me.HelpContextID = 10303000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(222, 167)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "EXC_PessAcessoColet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dicionário do Mitadex(r) - Utilidades"
        CType(Me.ImageList2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stBar_Control.ResumeLayout(False)
        Me.stBar_Control.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.SSTab1_TabPage0.PerformLayout()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.SSTab1_TabPage1.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.SSTab1_TabPage2.ResumeLayout(False)
        Me.SSTab1_TabPage2.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public WithEvents ImageList2 As VBLibrary.VB6ImageList
    Public WithEvents cmdTodSel_000 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodDes_000 As VBLibrary.VB6CommandButton
    Public WithEvents lstPessoa As VBLibrary.VB6ListBox
    Public WithEvents stBar As VBLibrary.VB6StatusBar
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents Frame3 As VBLibrary.VB6Frame
    Public WithEvents optPessExc_003 As VBLibrary.VB6OptionButton
    Public WithEvents optPessExc_002 As VBLibrary.VB6OptionButton
    Public WithEvents optPessExc_001 As VBLibrary.VB6OptionButton
    Public WithEvents optPessExc_000 As VBLibrary.VB6OptionButton
    Public WithEvents SSTab1 As VBLibrary.VB6SSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents txQuantos As VBLibrary.VB6TextBox
    Public WithEvents cbTpPess As VBLibrary.VB6ComboBox
    Public WithEvents cbFilial As VBLibrary.VB6ComboBox
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents optBusca_002 As VBLibrary.VB6OptionButton
    Public WithEvents optBusca_000 As VBLibrary.VB6OptionButton
    Public WithEvents optBusca_001 As VBLibrary.VB6OptionButton
    Public WithEvents txMatrInicial As VBLibrary.VB6TextBox
    Public WithEvents cmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents cmdReset As VBLibrary.VB6CommandButton
    Public WithEvents lblFxMatr As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents optArgNome_001 As VBLibrary.VB6OptionButton
    Public WithEvents optArgNome_000 As VBLibrary.VB6OptionButton
    Public WithEvents cmdBuscaNome As VBLibrary.VB6CommandButton
    Public WithEvents txArgumento As VBLibrary.VB6TextBox
    Public WithEvents lblArgIni As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents opOrdem_001 As VBLibrary.VB6OptionButton
    Public WithEvents opOrdem_000 As VBLibrary.VB6OptionButton
    Public WithEvents cmdProcura As VBLibrary.VB6CommandButton
    Public WithEvents txNome As VBLibrary.VB6TextBox
    Public WithEvents txMatric As VBLibrary.VB6TextBox
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents stBar_Control As System.Windows.Forms.StatusStrip
    Public WithEvents stBar_Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents stBar_Panel2 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents ImageList2_Control As System.Windows.Forms.ImageList
End Class
