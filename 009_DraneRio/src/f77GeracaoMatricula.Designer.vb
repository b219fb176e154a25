<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class f77GeracaoMatricula
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	
	Public opCritGer As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public CmdSelTodos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public CmdDesTodos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
	Public WithEvents SSTab1 As VBLibrary.VB6SSTab
	Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents Frame1 As VBLibrary.VB6Frame
	Public WithEvents cmdLogGeracao As VBLibrary.VB6CommandButton
	Public WithEvents Frame3 As VBLibrary.VB6Frame
	Public WithEvents opCritGer_002 As VBLibrary.VB6OptionButton
	Public WithEvents opCritGer_001 As VBLibrary.VB6OptionButton
	Public WithEvents opCritGer_000 As VBLibrary.VB6OptionButton
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
    Public WithEvents CmdGerar As VBLibrary.VB6CommandButton
	Public WithEvents frIntervaloGeracao As VBLibrary.VB6Frame
	Public WithEvents Frame2 As VBLibrary.VB6Frame
	Public WithEvents txeDataReferencia As VBLibrary.VB6MaskEdBox
	Public WithEvents lbDenominacao As VBLibrary.VB6Label
	Public WithEvents Label2 As VBLibrary.VB6Label
	Public WithEvents Label1 As VBLibrary.VB6Label
	Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents LstTpPess As VBLibrary.VB6ListBox
	Public WithEvents CmdSelTodos_003 As VBLibrary.VB6CommandButton
	Public WithEvents CmdDesTodos_003 As VBLibrary.VB6CommandButton
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	Public WithEvents VB6CommandButton1 As VBLibrary.VB6CommandButton
	Public WithEvents VB6CommandButton2 As VBLibrary.VB6CommandButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77GeracaoMatricula))
        Me.Picture1 = New VBLibrary.VB6PictureBox
        Me.Label5 = New VBLibrary.VB6Label
        Me.Label6 = New VBLibrary.VB6Label
        Me.SSTab1 = New VBLibrary.VB6SSTab
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.Frame1 = New VBLibrary.VB6Frame
        Me.cmdLogGeracao = New VBLibrary.VB6CommandButton
        Me.Frame3 = New VBLibrary.VB6Frame
        Me.opCritGer_002 = New VBLibrary.VB6OptionButton
        Me.opCritGer_001 = New VBLibrary.VB6OptionButton
        Me.opCritGer_000 = New VBLibrary.VB6OptionButton
        Me.CRMATR1 = New CRSelMat80.CRMATR
        Me.CmdGerar = New VBLibrary.VB6CommandButton
        Me.frIntervaloGeracao = New VBLibrary.VB6Frame
        Me.Frame2 = New VBLibrary.VB6Frame
        Me.txeDataReferencia = New VBLibrary.VB6MaskEdBox
        Me.lbDenominacao = New VBLibrary.VB6Label
        Me.Label2 = New VBLibrary.VB6Label
        Me.Label1 = New VBLibrary.VB6Label
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.LstTpPess = New VBLibrary.VB6ListBox
        Me.CmdSelTodos_003 = New VBLibrary.VB6CommandButton
        Me.CmdDesTodos_003 = New VBLibrary.VB6CommandButton
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.VB6CommandButton1 = New VBLibrary.VB6CommandButton
        Me.VB6CommandButton2 = New VBLibrary.VB6CommandButton
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frIntervaloGeracao.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SSTab1_TabPage1.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.Picture1.Controls.Add(Me.Label5)
        Me.Picture1.Controls.Add(Me.Label6)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(517, 61)
        Me.Picture1.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(12, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(395, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Geração Matrícula eSocial (Tipo de Matrícula 4-Numeração Própria)"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(36, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(470, 33)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "A rotina de geração das matrículas para o eSocial deve ser utilizada em momento i" & _
            "mediatamente anterior ao cadastramento inicial de vínculos."
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(8, 107)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(504, 395)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 0
        Me.SSTab1.TabMaxWidth = 0
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame1)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(496, 367)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Opções de Geração do Arquivo"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdLogGeracao)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me.CmdGerar)
        Me.Frame1.Controls.Add(Me.frIntervaloGeracao)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(473, 357)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        '
        'cmdLogGeracao
        '
        Me.cmdLogGeracao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLogGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLogGeracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLogGeracao.Location = New System.Drawing.Point(11, 324)
        Me.cmdLogGeracao.Name = "cmdLogGeracao"
        Me.cmdLogGeracao.Size = New System.Drawing.Size(173, 22)
        Me.cmdLogGeracao.TabIndex = 21
        Me.cmdLogGeracao.Text = "&LOG Geração das Matrículas"
        Me.cmdLogGeracao.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.opCritGer_002)
        Me.Frame3.Controls.Add(Me.opCritGer_001)
        Me.Frame3.Controls.Add(Me.opCritGer_000)
        Me.Frame3.Controls.Add(Me.CRMATR1)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(12, 140)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(449, 180)
        Me.Frame3.TabIndex = 16
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Critério de Geração das Matrículas eSocial"
        '
        'opCritGer_002
        '
        Me.opCritGer_002.BackColor = System.Drawing.SystemColors.Control
        Me.opCritGer_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opCritGer_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opCritGer_002.Location = New System.Drawing.Point(12, 60)
        Me.opCritGer_002.Name = "opCritGer_002"
        Me.opCritGer_002.Size = New System.Drawing.Size(360, 17)
        Me.opCritGer_002.TabIndex = 19
        Me.opCritGer_002.TabStop = True
        Me.opCritGer_002.Text = "Geração Individual (Colaborador Selecionado)"
        Me.opCritGer_002.UseVisualStyleBackColor = False
        '
        'opCritGer_001
        '
        Me.opCritGer_001.BackColor = System.Drawing.SystemColors.Control
        Me.opCritGer_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opCritGer_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opCritGer_001.Location = New System.Drawing.Point(12, 40)
        Me.opCritGer_001.Name = "opCritGer_001"
        Me.opCritGer_001.Size = New System.Drawing.Size(360, 17)
        Me.opCritGer_001.TabIndex = 18
        Me.opCritGer_001.TabStop = True
        Me.opCritGer_001.Text = "Geração Preservando as Matrículas eSocial já Existentes"
        Me.opCritGer_001.UseVisualStyleBackColor = False
        '
        'opCritGer_000
        '
        Me.opCritGer_000.BackColor = System.Drawing.SystemColors.Control
        Me.opCritGer_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opCritGer_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opCritGer_000.Location = New System.Drawing.Point(12, 20)
        Me.opCritGer_000.Name = "opCritGer_000"
        Me.opCritGer_000.Size = New System.Drawing.Size(360, 17)
        Me.opCritGer_000.TabIndex = 17
        Me.opCritGer_000.TabStop = True
        Me.opCritGer_000.Text = "Geração Completa (Inclusive sobrepondo gerações anteriores)"
        Me.opCritGer_000.UseVisualStyleBackColor = False
        '
        'CRMATR1
        '
        Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRMATR1.Location = New System.Drawing.Point(32, 75)
        Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
        Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
        Me.CRMATR1.Name = "CRMATR1"
        Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.VBPixels
        Me.CRMATR1.Size = New System.Drawing.Size(414, 98)
        Me.CRMATR1.TabIndex = 20
        '
        'CmdGerar
        '
        Me.CmdGerar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdGerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdGerar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdGerar.Location = New System.Drawing.Point(288, 324)
        Me.CmdGerar.Name = "CmdGerar"
        Me.CmdGerar.Size = New System.Drawing.Size(174, 22)
        Me.CmdGerar.TabIndex = 7
        Me.CmdGerar.Text = "&Geração das Matrículas"
        Me.CmdGerar.UseVisualStyleBackColor = False
        '
        'frIntervaloGeracao
        '
        Me.frIntervaloGeracao.BackColor = System.Drawing.SystemColors.Control
        Me.frIntervaloGeracao.Controls.Add(Me.Frame2)
        Me.frIntervaloGeracao.Controls.Add(Me.Label1)
        Me.frIntervaloGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frIntervaloGeracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frIntervaloGeracao.Location = New System.Drawing.Point(12, 16)
        Me.frIntervaloGeracao.Name = "frIntervaloGeracao"
        Me.frIntervaloGeracao.Size = New System.Drawing.Size(449, 121)
        Me.frIntervaloGeracao.TabIndex = 6
        Me.frIntervaloGeracao.TabStop = False
        Me.frIntervaloGeracao.Text = "Data de Referência para Geração das Matrículas"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txeDataReferencia)
        Me.Frame2.Controls.Add(Me.lbDenominacao)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(16, 14)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(417, 53)
        Me.Frame2.TabIndex = 9
        Me.Frame2.TabStop = False
        '
        'txeDataReferencia
        '
        Me.txeDataReferencia.AllowPromptAsInput = False
        Me.txeDataReferencia.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataReferencia.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeDataReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataReferencia.HidePromptOnLeave = True
        Me.txeDataReferencia.Location = New System.Drawing.Point(8, 28)
        Me.txeDataReferencia.Mask = "##/##/####"
        Me.txeDataReferencia.Name = "txeDataReferencia"
        Me.txeDataReferencia.ResetOnPrompt = False
        Me.txeDataReferencia.ResetOnSpace = False
        Me.txeDataReferencia.Size = New System.Drawing.Size(89, 20)
        Me.txeDataReferencia.TabIndex = 10
        Me.txeDataReferencia.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'lbDenominacao
        '
        Me.lbDenominacao.BackColor = System.Drawing.SystemColors.Control
        Me.lbDenominacao.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lbDenominacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDenominacao.ForeColor = System.Drawing.Color.Blue
        Me.lbDenominacao.Location = New System.Drawing.Point(103, 30)
        Me.lbDenominacao.Name = "lbDenominacao"
        Me.lbDenominacao.Size = New System.Drawing.Size(292, 17)
        Me.lbDenominacao.TabIndex = 15
        Me.lbDenominacao.Text = "Dia imediatamente anterior à entrada em vigor do eSocial."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(5, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Data de Referência"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(16, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(417, 46)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "A matrícula para o eSocial será gerada conforme os tipos de pessoa selecionados e" & _
            " abrangerá os colaboradores admitidos até a data de referência acima e colabora" & _
            "dores desligados após esta data."
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.VB6CommandButton1)
        Me.SSTab1_TabPage1.Controls.Add(Me.VB6CommandButton2)
        Me.SSTab1_TabPage1.Controls.Add(Me.LstTpPess)
        Me.SSTab1_TabPage1.Controls.Add(Me.CmdSelTodos_003)
        Me.SSTab1_TabPage1.Controls.Add(Me.CmdDesTodos_003)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(496, 367)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Tipos de Pessoa eSocial"
        '
        'LstTpPess
        '
        Me.LstTpPess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstTpPess.Location = New System.Drawing.Point(12, 20)
        Me.LstTpPess.Name = "LstTpPess"
        Me.LstTpPess.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.LstTpPess.Size = New System.Drawing.Size(479, 329)
        Me.LstTpPess.TabIndex = 12
        '
        'CmdSelTodos_003
        '
        Me.CmdSelTodos_003.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSelTodos_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelTodos_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSelTodos_003.Location = New System.Drawing.Point(324, 124)
        Me.CmdSelTodos_003.Name = "CmdSelTodos_003"
        Me.CmdSelTodos_003.Size = New System.Drawing.Size(114, 20)
        Me.CmdSelTodos_003.TabIndex = 14
        Me.CmdSelTodos_003.Text = "Seleciona Todos"
        Me.CmdSelTodos_003.UseVisualStyleBackColor = False
        '
        'CmdDesTodos_003
        '
        Me.CmdDesTodos_003.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDesTodos_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDesTodos_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDesTodos_003.Location = New System.Drawing.Point(324, 148)
        Me.CmdDesTodos_003.Name = "CmdDesTodos_003"
        Me.CmdDesTodos_003.Size = New System.Drawing.Size(114, 21)
        Me.CmdDesTodos_003.TabIndex = 13
        Me.CmdDesTodos_003.Text = "Desmarca Todos"
        Me.CmdDesTodos_003.UseVisualStyleBackColor = False
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.VB6AlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 61)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(517, 39)
        Me.CRTBAR1.TabIndex = 2
        '
        'VB6CommandButton1
        '
        Me.VB6CommandButton1.BackColor = System.Drawing.SystemColors.Control
        Me.VB6CommandButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VB6CommandButton1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VB6CommandButton1.Location = New System.Drawing.Point(324, 148)
        Me.VB6CommandButton1.Name = "VB6CommandButton1"
        Me.VB6CommandButton1.Size = New System.Drawing.Size(114, 21)
        Me.VB6CommandButton1.TabIndex = 15
        Me.VB6CommandButton1.Text = "Desmarca Todos"
        Me.VB6CommandButton1.UseVisualStyleBackColor = False
        '
        'VB6CommandButton2
        '
        Me.VB6CommandButton2.BackColor = System.Drawing.SystemColors.Control
        Me.VB6CommandButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VB6CommandButton2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VB6CommandButton2.Location = New System.Drawing.Point(324, 124)
        Me.VB6CommandButton2.Name = "VB6CommandButton2"
        Me.VB6CommandButton2.Size = New System.Drawing.Size(114, 20)
        Me.VB6CommandButton2.TabIndex = 16
        Me.VB6CommandButton2.Text = "Seleciona Todos"
        Me.VB6CommandButton2.UseVisualStyleBackColor = False
        '
        'f77GeracaoMatricula
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedDouble
        Me.ClientSize = New System.Drawing.Size(517, 509)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(16, 115)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77GeracaoMatricula"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Geração Matrícula eSocial"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frIntervaloGeracao.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
