<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ESOS1299FechaEventosPeriodicos
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpApur_002, opTpApur_003})
		txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_001, txCampo_000, txCampo_002, txCampo_003})
		Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000})
		Me.ObjectIsInitializing = False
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
#End Region
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public opTpApur As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
	Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public WithEvents picOk As VBLibrary.VB6PictureBox
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents opTpApur_002 As VBLibrary.VB6OptionButton
    Public WithEvents opTpApur_003 As VBLibrary.VB6OptionButton
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Frame5 As VBLibrary.VB6Frame
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_002 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_003 As VBLibrary.VB6TextBox
    Public WithEvents Label24 As VBLibrary.VB6Label
    Public WithEvents Label21 As VBLibrary.VB6Label
    Public WithEvents Label19 As VBLibrary.VB6Label
    Public WithEvents Label17 As VBLibrary.VB6Label
    Public WithEvents Label15 As VBLibrary.VB6Label
    Public WithEvents Label13 As VBLibrary.VB6Label
    Public WithEvents Label14 As VBLibrary.VB6Label
    Public WithEvents cmdAtualizacao As VBLibrary.VB6CommandButton
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents cmdExportacao As VBLibrary.VB6CommandButton
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label1_000 As VBLibrary.VB6Label
    Public WithEvents cmd5011 As VBLibrary.VB6CommandButton
    Public WithEvents cmd5012 As VBLibrary.VB6CommandButton
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOS1299FechaEventosPeriodicos))
        Me.picOk = New VBLibrary.VB6PictureBox()
        Me.Frame1 = New VBLibrary.VB6Frame()
        Me.opTpApur_002 = New VBLibrary.VB6OptionButton()
        Me.opTpApur_003 = New VBLibrary.VB6OptionButton()
        Me.txeCompet = New VBLibrary.VB6MaskEdBox()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.Frame5 = New VBLibrary.VB6Frame()
        Me.txCampo_001 = New VBLibrary.VB6TextBox()
        Me.txCampo_000 = New VBLibrary.VB6TextBox()
        Me.txCampo_002 = New VBLibrary.VB6TextBox()
        Me.txCampo_003 = New VBLibrary.VB6TextBox()
        Me.Label24 = New VBLibrary.VB6Label()
        Me.Label21 = New VBLibrary.VB6Label()
        Me.Label19 = New VBLibrary.VB6Label()
        Me.Label17 = New VBLibrary.VB6Label()
        Me.Label15 = New VBLibrary.VB6Label()
        Me.Label13 = New VBLibrary.VB6Label()
        Me.Label14 = New VBLibrary.VB6Label()
        Me.cmdAtualizacao = New VBLibrary.VB6CommandButton()
        Me.lstLista = New VBLibrary.VB6ListBox()
        Me.CmdBusca = New VBLibrary.VB6CommandButton()
        Me.cmdExportacao = New VBLibrary.VB6CommandButton()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.Label1_000 = New VBLibrary.VB6Label()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.cmd5011 = New VBLibrary.VB6CommandButton()
        Me.cmd5012 = New VBLibrary.VB6CommandButton()
        Me.GridHeader = New VBLibrary.VB6MSFlexGrid()
        CType(Me.picOk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picOk
        '
        Me.picOk.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.picOk.BackColor = System.Drawing.SystemColors.Window
        Me.picOk.BackgroundImage = CType(resources.GetObject("picOk.BackgroundImage"), System.Drawing.Image)
        Me.picOk.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picOk.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picOk.Location = New System.Drawing.Point(4, 28)
        Me.picOk.Name = "picOk"
        Me.picOk.Size = New System.Drawing.Size(25, 17)
        Me.picOk.TabIndex = 24
        Me.picOk.Visible = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.opTpApur_002)
        Me.Frame1.Controls.Add(Me.opTpApur_003)
        Me.Frame1.Controls.Add(Me.txeCompet)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(6, 88)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(173, 59)
        Me.Frame1.TabIndex = 21
        Me.Frame1.TabStop = False
        '
        'opTpApur_002
        '
        Me.opTpApur_002.BackColor = System.Drawing.SystemColors.Control
        Me.opTpApur_002.Checked = True
        Me.opTpApur_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpApur_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpApur_002.Location = New System.Drawing.Point(12, 36)
        Me.opTpApur_002.Name = "opTpApur_002"
        Me.opTpApur_002.Size = New System.Drawing.Size(67, 16)
        Me.opTpApur_002.TabIndex = 26
        Me.opTpApur_002.TabStop = True
        Me.opTpApur_002.Text = "Mensal"
        Me.opTpApur_002.UseVisualStyleBackColor = False
        '
        'opTpApur_003
        '
        Me.opTpApur_003.BackColor = System.Drawing.SystemColors.Control
        Me.opTpApur_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpApur_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpApur_003.Location = New System.Drawing.Point(84, 36)
        Me.opTpApur_003.Name = "opTpApur_003"
        Me.opTpApur_003.Size = New System.Drawing.Size(79, 16)
        Me.opTpApur_003.TabIndex = 25
        Me.opTpApur_003.TabStop = True
        Me.opTpApur_003.Text = "13º Salário"
        Me.opTpApur_003.UseVisualStyleBackColor = False
        '
        'txeCompet
        '
        Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCompet.HidePromptOnLeave = True
        Me.txeCompet.Location = New System.Drawing.Point(80, 12)
        Me.txeCompet.Mask = "####/##"
        Me.txeCompet.Name = "txeCompet"
        Me.txeCompet.ResetOnPrompt = False
        Me.txeCompet.ResetOnSpace = False
        Me.txeCompet.Size = New System.Drawing.Size(65, 20)
        Me.txeCompet.TabIndex = 22
        Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Competência"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.txCampo_001)
        Me.Frame5.Controls.Add(Me.txCampo_000)
        Me.Frame5.Controls.Add(Me.txCampo_002)
        Me.Frame5.Controls.Add(Me.txCampo_003)
        Me.Frame5.Controls.Add(Me.Label24)
        Me.Frame5.Controls.Add(Me.Label21)
        Me.Frame5.Controls.Add(Me.Label19)
        Me.Frame5.Controls.Add(Me.Label17)
        Me.Frame5.Controls.Add(Me.Label15)
        Me.Frame5.Controls.Add(Me.Label13)
        Me.Frame5.Controls.Add(Me.Label14)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(6, 380)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(173, 181)
        Me.Frame5.TabIndex = 9
        Me.Frame5.TabStop = False
        '
        'txCampo_001
        '
        Me.txCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_001.Location = New System.Drawing.Point(12, 68)
        Me.txCampo_001.Name = "txCampo_001"
        Me.txCampo_001.Size = New System.Drawing.Size(36, 20)
        Me.txCampo_001.TabIndex = 13
        '
        'txCampo_000
        '
        Me.txCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_000.Location = New System.Drawing.Point(12, 28)
        Me.txCampo_000.Name = "txCampo_000"
        Me.txCampo_000.Size = New System.Drawing.Size(36, 20)
        Me.txCampo_000.TabIndex = 12
        '
        'txCampo_002
        '
        Me.txCampo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_002.Location = New System.Drawing.Point(12, 108)
        Me.txCampo_002.Name = "txCampo_002"
        Me.txCampo_002.Size = New System.Drawing.Size(36, 20)
        Me.txCampo_002.TabIndex = 11
        '
        'txCampo_003
        '
        Me.txCampo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_003.Location = New System.Drawing.Point(12, 148)
        Me.txCampo_003.Name = "txCampo_003"
        Me.txCampo_003.Size = New System.Drawing.Size(139, 20)
        Me.txCampo_003.TabIndex = 10
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(9, 52)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(107, 13)
        Me.Label24.TabIndex = 20
        Me.Label24.Text = "Exportação Efetuada"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(9, 12)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(103, 13)
        Me.Label21.TabIndex = 19
        Me.Label21.Text = "Seleção Exportação"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(51, 112)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(71, 13)
        Me.Label19.TabIndex = 18
        Me.Label19.Text = "(1-Não 2-Sim)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(9, 92)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(82, 13)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "Ind. Retificação"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(9, 132)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Nro. Recibo"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(51, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "(S-Sim N-Não )"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(51, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 13)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "(S-Sim N-Não )"
        '
        'cmdAtualizacao
        '
        Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAtualizacao.Location = New System.Drawing.Point(5, 359)
        Me.cmdAtualizacao.Name = "cmdAtualizacao"
        Me.cmdAtualizacao.Size = New System.Drawing.Size(175, 21)
        Me.cmdAtualizacao.TabIndex = 8
        Me.cmdAtualizacao.Text = "Ger. Fecham. Eventos Periódicos"
        Me.cmdAtualizacao.UseVisualStyleBackColor = False
        '
        'lstLista
        '
        Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLista.Location = New System.Drawing.Point(6, 152)
        Me.lstLista.Name = "lstLista"
        Me.lstLista.Size = New System.Drawing.Size(173, 199)
        Me.lstLista.TabIndex = 7
        '
        'CmdBusca
        '
        Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdBusca.Location = New System.Drawing.Point(165, 135)
        Me.CmdBusca.Name = "CmdBusca"
        Me.CmdBusca.Size = New System.Drawing.Size(81, 21)
        Me.CmdBusca.TabIndex = 6
        Me.CmdBusca.Text = "Busca"
        Me.CmdBusca.UseVisualStyleBackColor = False
        Me.CmdBusca.Visible = False
        '
        'cmdExportacao
        '
        Me.cmdExportacao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExportacao.Enabled = False
        Me.cmdExportacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExportacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExportacao.Location = New System.Drawing.Point(5, 568)
        Me.cmdExportacao.Name = "cmdExportacao"
        Me.cmdExportacao.Size = New System.Drawing.Size(175, 21)
        Me.cmdExportacao.TabIndex = 5
        Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
        Me.cmdExportacao.UseVisualStyleBackColor = False
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(962, 39)
        Me.CRTBAR1.TabIndex = 3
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
        Me.Picture1.Size = New System.Drawing.Size(962, 49)
        Me.Picture1.TabIndex = 0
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
        Me.Label1_000.Size = New System.Drawing.Size(213, 13)
        Me.Label1_000.TabIndex = 1
        Me.Label1_000.Text = "Fechamento dos Eventos Periódicos"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(32, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(555, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Rotina de geração das informações referentes à Fechamento dos Eventos Periódicos"
        '
        'cmd5011
        '
        Me.cmd5011.BackColor = System.Drawing.SystemColors.Control
        Me.cmd5011.Enabled = False
        Me.cmd5011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd5011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd5011.Location = New System.Drawing.Point(717, 582)
        Me.cmd5011.Name = "cmd5011"
        Me.cmd5011.Size = New System.Drawing.Size(117, 21)
        Me.cmd5011.TabIndex = 31
        Me.cmd5011.Text = "Retorno S-5011"
        Me.cmd5011.UseVisualStyleBackColor = False
        '
        'cmd5012
        '
        Me.cmd5012.BackColor = System.Drawing.SystemColors.Control
        Me.cmd5012.Enabled = False
        Me.cmd5012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd5012.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd5012.Location = New System.Drawing.Point(837, 582)
        Me.cmd5012.Name = "cmd5012"
        Me.cmd5012.Size = New System.Drawing.Size(117, 21)
        Me.cmd5012.TabIndex = 30
        Me.cmd5012.Text = "Retorno S-5012"
        Me.cmd5012.UseVisualStyleBackColor = False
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
        Me.GridHeader.Location = New System.Drawing.Point(185, 94)
        Me.GridHeader.Name = "GridHeader"
        Me.GridHeader.Redraw = False
        Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.GridHeader.Size = New System.Drawing.Size(769, 477)
        Me.GridHeader.TabIndex = 29
        '
        'f77ESOS1299FechaEventosPeriodicos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(962, 609)
        Me.Controls.Add(Me.cmd5011)
        Me.Controls.Add(Me.cmd5012)
        Me.Controls.Add(Me.GridHeader)
        Me.Controls.Add(Me.picOk)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.cmdAtualizacao)
        Me.Controls.Add(Me.lstLista)
        Me.Controls.Add(Me.CmdBusca)
        Me.Controls.Add(Me.cmdExportacao)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.HelpContextID = 120307000
        Me.Location = New System.Drawing.Point(80, 91)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ESOS1299FechaEventosPeriodicos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Fechamento dos Eventos Periódicos"
        CType(Me.picOk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
