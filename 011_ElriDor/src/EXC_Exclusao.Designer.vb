<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class EXC_Exclusao
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents stBar As VBLibrary.VB6StatusBar
	Public WithEvents frProgres As VBLibrary.VB6Frame
	Public WithEvents pnlProgs As VBLibrary.VB6ProgressBar
	Public WithEvents lblProc As VBLibrary.VB6Label
	Public WithEvents lblTitulo As VBLibrary.VB6Label
	Public WithEvents Picture1 As VBLibrary.VB6PictureBox
	Public WithEvents Label2 As VBLibrary.VB6Label
	Public WithEvents lblTituloTela As VBLibrary.VB6Label
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	Public WithEvents frPesJur As VBLibrary.VB6Frame
	Public WithEvents lblCGC As VBLibrary.VB6Label
	Public WithEvents lblCGCCEI As VBLibrary.VB6Label
	Public WithEvents Label13 As VBLibrary.VB6Label
	Public WithEvents lblInicCtr As VBLibrary.VB6Label
	Public WithEvents Label19 As VBLibrary.VB6Label
	Public WithEvents lblRzSocial As VBLibrary.VB6Label
	Public WithEvents Label4 As VBLibrary.VB6Label
	Public WithEvents lblTpEmp As VBLibrary.VB6Label
	Public WithEvents frPesFis As VBLibrary.VB6Frame
	Public WithEvents lblTipo As VBLibrary.VB6Label
	Public WithEvents Label7 As VBLibrary.VB6Label
	Public WithEvents Label6 As VBLibrary.VB6Label
	Public WithEvents Label5 As VBLibrary.VB6Label
	Public WithEvents Label8 As VBLibrary.VB6Label
	Public WithEvents Label9 As VBLibrary.VB6Label
	Public WithEvents lblMae As VBLibrary.VB6Label
	Public WithEvents lblPai As VBLibrary.VB6Label
	Public WithEvents lblAdmissao As VBLibrary.VB6Label
	Public WithEvents lblLotacao As VBLibrary.VB6Label
	Public WithEvents lblCargo As VBLibrary.VB6Label
	Public WithEvents Label10 As VBLibrary.VB6Label
	Public WithEvents lblDtNasc As VBLibrary.VB6Label
	Public WithEvents Label12 As VBLibrary.VB6Label
	Public WithEvents lblLocNasc As VBLibrary.VB6Label
	Public WithEvents Label20 As VBLibrary.VB6Label
	Public WithEvents lblNome As VBLibrary.VB6Label
	Public WithEvents stBar_Control As StatusStrip
	Public WithEvents stBar_Panel1 As ToolStripStatusLabel
	Public WithEvents stBar_Panel2 As ToolStripStatusLabel
	Public WithEvents stBar_Panel3 As ToolStripStatusLabel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EXC_Exclusao))
		Me.stBar = New VBLibrary.VB6StatusBar()
		Me.stBar_Control = New System.Windows.Forms.StatusStrip()
		Me.stBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.stBar_Panel2 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.stBar_Panel3 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.frProgres = New VBLibrary.VB6Frame()
		Me.pnlProgs = New VBLibrary.VB6ProgressBar()
		Me.lblProc = New VBLibrary.VB6Label()
		Me.lblTitulo = New VBLibrary.VB6Label()
		Me.Picture1 = New VBLibrary.VB6PictureBox()
		Me.lblTituloTela = New VBLibrary.VB6Label()
		Me.Label2 = New VBLibrary.VB6Label()
		Me.CRTBAR1 = New CRToolBar80.CRTBAR()
		Me.frPesJur = New VBLibrary.VB6Frame()
		Me.lblCGC = New VBLibrary.VB6Label()
		Me.lblCGCCEI = New VBLibrary.VB6Label()
		Me.Label13 = New VBLibrary.VB6Label()
		Me.lblInicCtr = New VBLibrary.VB6Label()
		Me.Label19 = New VBLibrary.VB6Label()
		Me.lblRzSocial = New VBLibrary.VB6Label()
		Me.Label4 = New VBLibrary.VB6Label()
		Me.lblTpEmp = New VBLibrary.VB6Label()
		Me.frPesFis = New VBLibrary.VB6Frame()
		Me.lblTipo = New VBLibrary.VB6Label()
		Me.Label7 = New VBLibrary.VB6Label()
		Me.Label6 = New VBLibrary.VB6Label()
		Me.Label5 = New VBLibrary.VB6Label()
		Me.Label8 = New VBLibrary.VB6Label()
		Me.Label9 = New VBLibrary.VB6Label()
		Me.lblMae = New VBLibrary.VB6Label()
		Me.lblPai = New VBLibrary.VB6Label()
		Me.lblAdmissao = New VBLibrary.VB6Label()
		Me.lblLotacao = New VBLibrary.VB6Label()
		Me.lblCargo = New VBLibrary.VB6Label()
		Me.Label10 = New VBLibrary.VB6Label()
		Me.lblDtNasc = New VBLibrary.VB6Label()
		Me.Label12 = New VBLibrary.VB6Label()
		Me.lblLocNasc = New VBLibrary.VB6Label()
		Me.Label20 = New VBLibrary.VB6Label()
		Me.lblNome = New VBLibrary.VB6Label()
		CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.stBar_Control.SuspendLayout()
		Me.frProgres.SuspendLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frPesJur.SuspendLayout()
		Me.frPesFis.SuspendLayout()
		Me.SuspendLayout()
		'
		'stBar
		'
		Me.stBar.Location = New System.Drawing.Point(0, 88)
		Me.stBar.Name = "stBar"
		Me.stBar.Size = New System.Drawing.Size(2, 2)
		Me.stBar.StatusStrip = Me.stBar_Control
		'
		'stBar_Control
		'
		Me.stBar_Control.BackColor = System.Drawing.SystemColors.Control
		Me.stBar_Control.Dock = System.Windows.Forms.DockStyle.Top
		Me.stBar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.stBar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stBar_Panel1, Me.stBar_Panel2, Me.stBar_Panel3})
		Me.stBar_Control.Location = New System.Drawing.Point(0, 88)
		Me.stBar_Control.Name = "stBar_Control"
		Me.stBar_Control.ShowItemToolTips = True
		Me.stBar_Control.Size = New System.Drawing.Size(552, 22)
		Me.stBar_Control.TabIndex = 33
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
		Me.stBar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel1.ToolTipText = "Número de Matrícula"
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
		Me.stBar_Panel2.Tag = "MinWidth" & Global.Microsoft.VisualBasic.ChrW(13) & "4499" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.stBar_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel2.ToolTipText = "Nome da Pessoa"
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
		Me.stBar_Panel3.Tag = "MinWidth" & Global.Microsoft.VisualBasic.ChrW(13) & "2500" & Global.Microsoft.VisualBasic.ChrW(10)
		Me.stBar_Panel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel3.ToolTipText = "Tipo da Pessoa"
		'
		'frProgres
		'
		Me.frProgres.BackColor = System.Drawing.SystemColors.Control
		Me.frProgres.Controls.Add(Me.pnlProgs)
		Me.frProgres.Controls.Add(Me.lblProc)
		Me.frProgres.Controls.Add(Me.lblTitulo)
		Me.frProgres.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frProgres.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frProgres.Location = New System.Drawing.Point(4, 284)
		Me.frProgres.Name = "frProgres"
		Me.frProgres.Size = New System.Drawing.Size(541, 85)
		Me.frProgres.TabIndex = 27
		Me.frProgres.TabStop = False
		'
		'pnlProgs
		'
		Me.pnlProgs.Align = VBLibrary.VBRUN.AlignConstants.vbAlignNone
		Me.pnlProgs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pnlProgs.Location = New System.Drawing.Point(8, 56)
		Me.pnlProgs.Name = "pnlProgs"
		Me.pnlProgs.Size = New System.Drawing.Size(517, 21)
		Me.pnlProgs.TabIndex = 34
		'
		'lblProc
		'
		Me.lblProc.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblProc.AutoSize = True
		Me.lblProc.BackColor = System.Drawing.SystemColors.Window
		Me.lblProc.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblProc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProc.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblProc.Location = New System.Drawing.Point(8, 36)
		Me.lblProc.Name = "lblProc"
		Me.lblProc.Size = New System.Drawing.Size(51, 13)
		Me.lblProc.TabIndex = 29
		Me.lblProc.Text = "Processo"
		'
		'lblTitulo
		'
		Me.lblTitulo.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblTitulo.AutoSize = True
		Me.lblTitulo.BackColor = System.Drawing.SystemColors.Window
		Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitulo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblTitulo.Location = New System.Drawing.Point(8, 16)
		Me.lblTitulo.Name = "lblTitulo"
		Me.lblTitulo.Size = New System.Drawing.Size(33, 13)
		Me.lblTitulo.TabIndex = 28
		Me.lblTitulo.Text = "Titulo"
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.Color.White
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.Picture1.Controls.Add(Me.lblTituloTela)
		Me.Picture1.Controls.Add(Me.Label2)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.ScaleHeight = 673.7777!
		Me.Picture1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
		Me.Picture1.ScaleWidth = 8160.327!
		Me.Picture1.Size = New System.Drawing.Size(552, 49)
		Me.Picture1.TabIndex = 30
		'
		'lblTituloTela
		'
		Me.lblTituloTela.AutoSize = True
		Me.lblTituloTela.BackColor = System.Drawing.SystemColors.Control
		Me.lblTituloTela.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblTituloTela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTituloTela.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTituloTela.Location = New System.Drawing.Point(16, 4)
		Me.lblTituloTela.Name = "lblTituloTela"
		Me.lblTituloTela.Size = New System.Drawing.Size(115, 13)
		Me.lblTituloTela.TabIndex = 31
		Me.lblTituloTela.Text = "Exclusão Física de"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(37, 24)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(274, 13)
		Me.Label2.TabIndex = 32
		Me.Label2.Text = "Dados da pessoa a ser excluída. A remoção é definitiva."
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(552, 39)
		Me.CRTBAR1.TabIndex = 35
		'
		'frPesJur
		'
		Me.frPesJur.BackColor = System.Drawing.SystemColors.Control
		Me.frPesJur.Controls.Add(Me.lblCGC)
		Me.frPesJur.Controls.Add(Me.lblCGCCEI)
		Me.frPesJur.Controls.Add(Me.Label13)
		Me.frPesJur.Controls.Add(Me.lblInicCtr)
		Me.frPesJur.Controls.Add(Me.Label19)
		Me.frPesJur.Controls.Add(Me.lblRzSocial)
		Me.frPesJur.Controls.Add(Me.Label4)
		Me.frPesJur.Controls.Add(Me.lblTpEmp)
		Me.frPesJur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frPesJur.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frPesJur.Location = New System.Drawing.Point(4, 112)
		Me.frPesJur.Name = "frPesJur"
		Me.frPesJur.Size = New System.Drawing.Size(541, 113)
		Me.frPesJur.TabIndex = 0
		Me.frPesJur.TabStop = False
		Me.frPesJur.Text = "Pessoa Jurídica"
		'
		'lblCGC
		'
		Me.lblCGC.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblCGC.AutoSize = True
		Me.lblCGC.BackColor = System.Drawing.SystemColors.Window
		Me.lblCGC.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblCGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCGC.ForeColor = System.Drawing.Color.Blue
		Me.lblCGC.Location = New System.Drawing.Point(164, 52)
		Me.lblCGC.Name = "lblCGC"
		Me.lblCGC.Size = New System.Drawing.Size(58, 13)
		Me.lblCGC.TabIndex = 6
		Me.lblCGC.Text = "CGC/CEI"
		'
		'lblCGCCEI
		'
		Me.lblCGCCEI.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblCGCCEI.AutoSize = True
		Me.lblCGCCEI.BackColor = System.Drawing.SystemColors.Window
		Me.lblCGCCEI.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblCGCCEI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCGCCEI.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblCGCCEI.Location = New System.Drawing.Point(8, 52)
		Me.lblCGCCEI.Name = "lblCGCCEI"
		Me.lblCGCCEI.Size = New System.Drawing.Size(152, 13)
		Me.lblCGCCEI.TabIndex = 8
		Me.lblCGCCEI.Text = "CNPJ/CEI......................"
		'
		'Label13
		'
		Me.Label13.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.Label13.AutoSize = True
		Me.Label13.BackColor = System.Drawing.SystemColors.Window
		Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label13.Location = New System.Drawing.Point(8, 68)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(147, 13)
		Me.Label13.TabIndex = 7
		Me.Label13.Text = "Data Início Contrato......"
		'
		'lblInicCtr
		'
		Me.lblInicCtr.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblInicCtr.AutoSize = True
		Me.lblInicCtr.BackColor = System.Drawing.SystemColors.Window
		Me.lblInicCtr.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblInicCtr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInicCtr.ForeColor = System.Drawing.Color.Blue
		Me.lblInicCtr.Location = New System.Drawing.Point(164, 68)
		Me.lblInicCtr.Name = "lblInicCtr"
		Me.lblInicCtr.Size = New System.Drawing.Size(84, 13)
		Me.lblInicCtr.TabIndex = 5
		Me.lblInicCtr.Text = "Inic. Contrato"
		'
		'Label19
		'
		Me.Label19.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.Label19.AutoSize = True
		Me.Label19.BackColor = System.Drawing.SystemColors.Window
		Me.Label19.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label19.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label19.Location = New System.Drawing.Point(8, 20)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(146, 13)
		Me.Label19.TabIndex = 4
		Me.Label19.Text = "Razão Social................"
		'
		'lblRzSocial
		'
		Me.lblRzSocial.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblRzSocial.AutoSize = True
		Me.lblRzSocial.BackColor = System.Drawing.SystemColors.Window
		Me.lblRzSocial.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblRzSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRzSocial.ForeColor = System.Drawing.Color.Blue
		Me.lblRzSocial.Location = New System.Drawing.Point(164, 20)
		Me.lblRzSocial.Name = "lblRzSocial"
		Me.lblRzSocial.Size = New System.Drawing.Size(57, 13)
		Me.lblRzSocial.TabIndex = 3
		Me.lblRzSocial.Text = "RzSocial"
		'
		'Label4
		'
		Me.Label4.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Window
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label4.Location = New System.Drawing.Point(8, 36)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(144, 13)
		Me.Label4.TabIndex = 2
		Me.Label4.Text = "Tipo Empresa..............."
		'
		'lblTpEmp
		'
		Me.lblTpEmp.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblTpEmp.AutoSize = True
		Me.lblTpEmp.BackColor = System.Drawing.SystemColors.Window
		Me.lblTpEmp.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblTpEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTpEmp.ForeColor = System.Drawing.Color.Blue
		Me.lblTpEmp.Location = New System.Drawing.Point(164, 36)
		Me.lblTpEmp.Name = "lblTpEmp"
		Me.lblTpEmp.Size = New System.Drawing.Size(32, 13)
		Me.lblTpEmp.TabIndex = 1
		Me.lblTpEmp.Text = "Tipo"
		'
		'frPesFis
		'
		Me.frPesFis.BackColor = System.Drawing.SystemColors.Control
		Me.frPesFis.Controls.Add(Me.lblTipo)
		Me.frPesFis.Controls.Add(Me.Label7)
		Me.frPesFis.Controls.Add(Me.Label6)
		Me.frPesFis.Controls.Add(Me.Label5)
		Me.frPesFis.Controls.Add(Me.Label8)
		Me.frPesFis.Controls.Add(Me.Label9)
		Me.frPesFis.Controls.Add(Me.lblMae)
		Me.frPesFis.Controls.Add(Me.lblPai)
		Me.frPesFis.Controls.Add(Me.lblAdmissao)
		Me.frPesFis.Controls.Add(Me.lblLotacao)
		Me.frPesFis.Controls.Add(Me.lblCargo)
		Me.frPesFis.Controls.Add(Me.Label10)
		Me.frPesFis.Controls.Add(Me.lblDtNasc)
		Me.frPesFis.Controls.Add(Me.Label12)
		Me.frPesFis.Controls.Add(Me.lblLocNasc)
		Me.frPesFis.Controls.Add(Me.Label20)
		Me.frPesFis.Controls.Add(Me.lblNome)
		Me.frPesFis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frPesFis.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frPesFis.Location = New System.Drawing.Point(4, 112)
		Me.frPesFis.Name = "frPesFis"
		Me.frPesFis.Size = New System.Drawing.Size(541, 169)
		Me.frPesFis.TabIndex = 9
		Me.frPesFis.TabStop = False
		Me.frPesFis.Text = "Pessoa Física"
		'
		'lblTipo
		'
		Me.lblTipo.BackColor = System.Drawing.SystemColors.Control
		Me.lblTipo.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
		Me.lblTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTipo.ForeColor = System.Drawing.Color.Red
		Me.lblTipo.Location = New System.Drawing.Point(420, 16)
		Me.lblTipo.Name = "lblTipo"
		Me.lblTipo.Size = New System.Drawing.Size(109, 19)
		Me.lblTipo.TabIndex = 26
		'
		'Label7
		'
		Me.Label7.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Window
		Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label7.Location = New System.Drawing.Point(12, 88)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(96, 13)
		Me.Label7.TabIndex = 25
		Me.Label7.Text = "Cargo.............."
		'
		'Label6
		'
		Me.Label6.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Window
		Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label6.Location = New System.Drawing.Point(12, 104)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(97, 13)
		Me.Label6.TabIndex = 24
		Me.Label6.Text = "Lotação..........."
		'
		'Label5
		'
		Me.Label5.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Window
		Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label5.Location = New System.Drawing.Point(12, 120)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(96, 13)
		Me.Label5.TabIndex = 23
		Me.Label5.Text = "Admissão........."
		'
		'Label8
		'
		Me.Label8.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.SystemColors.Window
		Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label8.Location = New System.Drawing.Point(12, 36)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(99, 13)
		Me.Label8.TabIndex = 22
		Me.Label8.Text = "Mãe................."
		'
		'Label9
		'
		Me.Label9.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.SystemColors.Window
		Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label9.Location = New System.Drawing.Point(12, 52)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(97, 13)
		Me.Label9.TabIndex = 21
		Me.Label9.Text = "Pai.................."
		'
		'lblMae
		'
		Me.lblMae.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblMae.AutoSize = True
		Me.lblMae.BackColor = System.Drawing.SystemColors.Window
		Me.lblMae.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblMae.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMae.ForeColor = System.Drawing.Color.Blue
		Me.lblMae.Location = New System.Drawing.Point(116, 36)
		Me.lblMae.Name = "lblMae"
		Me.lblMae.Size = New System.Drawing.Size(31, 13)
		Me.lblMae.TabIndex = 20
		Me.lblMae.Text = "Mae"
		'
		'lblPai
		'
		Me.lblPai.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblPai.AutoSize = True
		Me.lblPai.BackColor = System.Drawing.SystemColors.Window
		Me.lblPai.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblPai.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPai.ForeColor = System.Drawing.Color.Blue
		Me.lblPai.Location = New System.Drawing.Point(116, 52)
		Me.lblPai.Name = "lblPai"
		Me.lblPai.Size = New System.Drawing.Size(25, 13)
		Me.lblPai.TabIndex = 19
		Me.lblPai.Text = "Pai"
		'
		'lblAdmissao
		'
		Me.lblAdmissao.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblAdmissao.AutoSize = True
		Me.lblAdmissao.BackColor = System.Drawing.SystemColors.Window
		Me.lblAdmissao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAdmissao.ForeColor = System.Drawing.Color.Blue
		Me.lblAdmissao.Location = New System.Drawing.Point(116, 120)
		Me.lblAdmissao.Name = "lblAdmissao"
		Me.lblAdmissao.Size = New System.Drawing.Size(60, 13)
		Me.lblAdmissao.TabIndex = 18
		Me.lblAdmissao.Text = "Admissao"
		'
		'lblLotacao
		'
		Me.lblLotacao.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblLotacao.AutoSize = True
		Me.lblLotacao.BackColor = System.Drawing.SystemColors.Window
		Me.lblLotacao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLotacao.ForeColor = System.Drawing.Color.Blue
		Me.lblLotacao.Location = New System.Drawing.Point(116, 104)
		Me.lblLotacao.Name = "lblLotacao"
		Me.lblLotacao.Size = New System.Drawing.Size(53, 13)
		Me.lblLotacao.TabIndex = 17
		Me.lblLotacao.Text = "Lotação"
		'
		'lblCargo
		'
		Me.lblCargo.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblCargo.AutoSize = True
		Me.lblCargo.BackColor = System.Drawing.SystemColors.Window
		Me.lblCargo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCargo.ForeColor = System.Drawing.Color.Blue
		Me.lblCargo.Location = New System.Drawing.Point(116, 88)
		Me.lblCargo.Name = "lblCargo"
		Me.lblCargo.Size = New System.Drawing.Size(40, 13)
		Me.lblCargo.TabIndex = 16
		Me.lblCargo.Text = "Cargo"
		'
		'Label10
		'
		Me.Label10.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.SystemColors.Window
		Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label10.Location = New System.Drawing.Point(12, 68)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(97, 13)
		Me.Label10.TabIndex = 15
		Me.Label10.Text = "Nascimento......"
		'
		'lblDtNasc
		'
		Me.lblDtNasc.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblDtNasc.AutoSize = True
		Me.lblDtNasc.BackColor = System.Drawing.SystemColors.Window
		Me.lblDtNasc.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblDtNasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDtNasc.ForeColor = System.Drawing.Color.Blue
		Me.lblDtNasc.Location = New System.Drawing.Point(116, 68)
		Me.lblDtNasc.Name = "lblDtNasc"
		Me.lblDtNasc.Size = New System.Drawing.Size(73, 13)
		Me.lblDtNasc.TabIndex = 14
		Me.lblDtNasc.Text = "Nascimento"
		'
		'Label12
		'
		Me.Label12.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.Label12.AutoSize = True
		Me.Label12.BackColor = System.Drawing.SystemColors.Window
		Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label12.Location = New System.Drawing.Point(212, 68)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(98, 13)
		Me.Label12.TabIndex = 13
		Me.Label12.Text = "Local..............."
		'
		'lblLocNasc
		'
		Me.lblLocNasc.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblLocNasc.AutoSize = True
		Me.lblLocNasc.BackColor = System.Drawing.SystemColors.Window
		Me.lblLocNasc.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblLocNasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLocNasc.ForeColor = System.Drawing.Color.Blue
		Me.lblLocNasc.Location = New System.Drawing.Point(312, 68)
		Me.lblLocNasc.Name = "lblLocNasc"
		Me.lblLocNasc.Size = New System.Drawing.Size(38, 13)
		Me.lblLocNasc.TabIndex = 12
		Me.lblLocNasc.Text = "Local"
		'
		'Label20
		'
		Me.Label20.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.Label20.AutoSize = True
		Me.Label20.BackColor = System.Drawing.SystemColors.Window
		Me.Label20.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label20.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label20.Location = New System.Drawing.Point(12, 20)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(95, 13)
		Me.Label20.TabIndex = 11
		Me.Label20.Text = "Nome.............."
		'
		'lblNome
		'
		Me.lblNome.Appearance = VBLibrary.VB6AppearanceConstants.Flat
		Me.lblNome.AutoSize = True
		Me.lblNome.BackColor = System.Drawing.SystemColors.Window
		Me.lblNome.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNome.ForeColor = System.Drawing.Color.Blue
		Me.lblNome.Location = New System.Drawing.Point(116, 20)
		Me.lblNome.Name = "lblNome"
		Me.lblNome.Size = New System.Drawing.Size(39, 13)
		Me.lblNome.TabIndex = 10
		Me.lblNome.Text = "Nome"
		'
		'EXC_Exclusao
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(552, 375)
		Me.Controls.Add(Me.stBar)
		Me.Controls.Add(Me.frProgres)
		Me.Controls.Add(Me.frPesJur)
		Me.Controls.Add(Me.frPesFis)
		Me.Controls.Add(Me.stBar_Control)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.Picture1)
		Me.HelpContextID = 10303000
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(137, 80)
		Me.MaxButton = False
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "EXC_Exclusao"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Dicionário do Mitadex(r) - Exclusor"
		CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.stBar_Control.ResumeLayout(False)
		Me.stBar_Control.PerformLayout()
		Me.frProgres.ResumeLayout(False)
		Me.frProgres.PerformLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frPesJur.ResumeLayout(False)
		Me.frPesJur.PerformLayout()
		Me.frPesFis.ResumeLayout(False)
		Me.frPesFis.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
