Friend Partial Class f77Caged40
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		'NOTE: The following procedure is required by the Windows Form Designer
		components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77Caged40))
		Me.chkPrimDia = New VBLibrary.VB6CheckBox()
		Me.CRTBAR1 = New CRToolBar80.CRTBAR()
		Me.Picture1 = New VBLibrary.VB6PictureBox()
		Me.Label27 = New VBLibrary.VB6Label()
		Me.Label7 = New VBLibrary.VB6Label()
		Me.chkGlobal = New VBLibrary.VB6CheckBox()
		Me.chkProcUnif = New VBLibrary.VB6CheckBox()
		Me.Frame3 = New VBLibrary.VB6Frame()
		Me.opTpProc_000 = New VBLibrary.VB6OptionButton()
		Me.opTpProc_001 = New VBLibrary.VB6OptionButton()
		Me.txRacaCor = New VBLibrary.VB6TextBox()
		Me.cmdPLst_000 = New VBLibrary.VB6CommandButton()
		Me.Frame2 = New VBLibrary.VB6Frame()
		Me.opAprRem_001 = New VBLibrary.VB6OptionButton()
		Me.opAprRem_000 = New VBLibrary.VB6OptionButton()
		Me.Label2 = New VBLibrary.VB6Label()
		Me.Frame1 = New VBLibrary.VB6Frame()
		Me.lstTpPes = New VBLibrary.VB6ListBox()
		Me.cmdSelTodos = New VBLibrary.VB6CommandButton()
		Me.cmdDesmTodos = New VBLibrary.VB6CommandButton()
		Me.txeCompet = New VBLibrary.VB6MaskEdBox()
		Me.CMDialog1 = New VBLibrary.VB6CommonDialog()
		Me.cmdRelEsp = New VBLibrary.VB6CommandButton()
		Me.cmdGeraCaged = New VBLibrary.VB6CommandButton()
		Me.PL1 = New CRPLst80.PL()
		Me.Shape2 = New VBLibrary.VB6Shape()
		Me.Shape4 = New VBLibrary.VB6Shape()
		Me.Label13 = New VBLibrary.VB6Label()
		Me.Label16 = New VBLibrary.VB6Label()
		Me.Label3 = New VBLibrary.VB6Label()
		Me.Label12 = New VBLibrary.VB6Label()
		Me.Label6 = New VBLibrary.VB6Label()
		Me.lblRacaCor = New VBLibrary.VB6Label()
		Me.Label1 = New VBLibrary.VB6Label()
		Me.Shape1 = New VBLibrary.VB6Shape()
		Me.Label4 = New VBLibrary.VB6Label()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Shape2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Shape4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Shape1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'chkPrimDia
		'
		Me.chkPrimDia.BackColor = System.Drawing.SystemColors.Control
		Me.chkPrimDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPrimDia.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPrimDia.Location = New System.Drawing.Point(8, 336)
		Me.chkPrimDia.Name = "chkPrimDia"
		Me.chkPrimDia.Size = New System.Drawing.Size(499, 16)
		Me.chkPrimDia.TabIndex = 30
		Me.chkPrimDia.Text = "Relaciona os colaboradores do primeiro dia no relatório de ocorrências para fins d"& _ 
		"e conferência."
		Me.ToolTip1.SetToolTip(Me.chkPrimDia, "Esta opção marcada relaciona todos os colaboradores que fazem parte da contagem p"& _ 
		"ara determinação do total de colaboradores do primeiro dia do mês.")
		Me.chkPrimDia.UseVisualStyleBackColor = False
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(531, 39)
		Me.CRTBAR1.TabIndex = 29
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		Me.Picture1.Controls.Add(Me.Label27)
		Me.Picture1.Controls.Add(Me.Label7)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(531, 49)
		Me.Picture1.TabIndex = 26
		'
		'Label27
		'
		Me.Label27.AutoSize = True
		Me.Label27.BackColor = System.Drawing.SystemColors.Control
		Me.Label27.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label27.Location = New System.Drawing.Point(12, 8)
		Me.Label27.Name = "Label27"
		Me.Label27.Size = New System.Drawing.Size(119, 13)
		Me.Label27.TabIndex = 28
		Me.Label27.Text = "CAGED Versão 4.xx"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(36, 28)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(273, 13)
		Me.Label7.TabIndex = 27
		Me.Label7.Text = "Geração do CAGED em Meio Magnético (Lay-out 2010)."
		'
		'chkGlobal
		'
		Me.chkGlobal.BackColor = System.Drawing.SystemColors.Control
		Me.chkGlobal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkGlobal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkGlobal.Location = New System.Drawing.Point(12, 142)
		Me.chkGlobal.Name = "chkGlobal"
		Me.chkGlobal.Size = New System.Drawing.Size(183, 16)
		Me.chkGlobal.TabIndex = 25
		Me.chkGlobal.Text = "Processamento Global"
		Me.ToolTip1.SetToolTip(Me.chkGlobal, "Esta opção gera o CAGED para todas as empresas do Cadastro de Empresas.")
		Me.chkGlobal.UseVisualStyleBackColor = False
		'
		'chkProcUnif
		'
		Me.chkProcUnif.BackColor = System.Drawing.SystemColors.Control
		Me.chkProcUnif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkProcUnif.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkProcUnif.Location = New System.Drawing.Point(12, 172)
		Me.chkProcUnif.Name = "chkProcUnif"
		Me.chkProcUnif.Size = New System.Drawing.Size(216, 17)
		Me.chkProcUnif.TabIndex = 24
		Me.chkProcUnif.Text = "Processo Unificação Empresas/Filiais"
		Me.ToolTip1.SetToolTip(Me.chkProcUnif, "Esta opção unifica a empresa que eventualmente esteja separada em mais de um códi"& _ 
		"go de empresa.")
		Me.chkProcUnif.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.opTpProc_000)
		Me.Frame3.Controls.Add(Me.opTpProc_001)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(84, 96)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Size = New System.Drawing.Size(181, 38)
		Me.Frame3.TabIndex = 19
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Tipo de Processamento"
		'
		'opTpProc_000
		'
		Me.opTpProc_000.BackColor = System.Drawing.SystemColors.Control
		Me.opTpProc_000.Checked = True
		Me.opTpProc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTpProc_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTpProc_000.Location = New System.Drawing.Point(12, 16)
		Me.opTpProc_000.Name = "opTpProc_000"
		Me.opTpProc_000.Size = New System.Drawing.Size(68, 18)
		Me.opTpProc_000.TabIndex = 21
		Me.opTpProc_000.TabStop = True
		Me.opTpProc_000.Text = "Empresa"
		Me.opTpProc_000.UseVisualStyleBackColor = False
		'
		'opTpProc_001
		'
		Me.opTpProc_001.BackColor = System.Drawing.SystemColors.Control
		Me.opTpProc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTpProc_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTpProc_001.Location = New System.Drawing.Point(84, 16)
		Me.opTpProc_001.Name = "opTpProc_001"
		Me.opTpProc_001.Size = New System.Drawing.Size(92, 18)
		Me.opTpProc_001.TabIndex = 20
		Me.opTpProc_001.TabStop = True
		Me.opTpProc_001.Text = "Filial Empresa"
		Me.opTpProc_001.UseVisualStyleBackColor = False
		'
		'txRacaCor
		'
		Me.txRacaCor.Enabled = False
		Me.txRacaCor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txRacaCor.Location = New System.Drawing.Point(180, 266)
		Me.txRacaCor.MaxLength = 3
		Me.txRacaCor.Name = "txRacaCor"
		Me.txRacaCor.Size = New System.Drawing.Size(49, 20)
		Me.txRacaCor.TabIndex = 14
		'
		'cmdPLst_000
		'
		Me.cmdPLst_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPLst_000.DisabledPicture = CType(resources.GetObject("cmdPLst_000.DisabledPicture"), System.Drawing.Image)
		Me.cmdPLst_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPLst_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPLst_000.Location = New System.Drawing.Point(232, 265)
		Me.cmdPLst_000.Name = "cmdPLst_000"
		Me.cmdPLst_000.Picture = CType(resources.GetObject("cmdPLst_000.Picture"), System.Drawing.Image)
		Me.cmdPLst_000.Size = New System.Drawing.Size(24, 22)
		Me.cmdPLst_000.TabIndex = 13
		Me.cmdPLst_000.Text = "..."
		Me.cmdPLst_000.UseVisualStyleBackColor = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.opAprRem_001)
		Me.Frame2.Controls.Add(Me.opAprRem_000)
		Me.Frame2.Controls.Add(Me.Label2)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(8, 195)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Size = New System.Drawing.Size(257, 66)
		Me.Frame2.TabIndex = 9
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Apuração da Remuneração"
		'
		'opAprRem_001
		'
		Me.opAprRem_001.BackColor = System.Drawing.SystemColors.Control
		Me.opAprRem_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opAprRem_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opAprRem_001.Location = New System.Drawing.Point(16, 44)
		Me.opAprRem_001.Name = "opAprRem_001"
		Me.opAprRem_001.Size = New System.Drawing.Size(191, 17)
		Me.opAprRem_001.TabIndex = 11
		Me.opAprRem_001.TabStop = True
		Me.opAprRem_001.Text = "Salário Básico Contratual"
		Me.opAprRem_001.UseVisualStyleBackColor = False
		'
		'opAprRem_000
		'
		Me.opAprRem_000.BackColor = System.Drawing.SystemColors.Control
		Me.opAprRem_000.Checked = True
		Me.opAprRem_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opAprRem_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opAprRem_000.Location = New System.Drawing.Point(16, 15)
		Me.opAprRem_000.Name = "opAprRem_000"
		Me.opAprRem_000.Size = New System.Drawing.Size(207, 15)
		Me.opAprRem_000.TabIndex = 10
		Me.opAprRem_000.TabStop = True
		Me.opAprRem_000.Text = "Remuneração CAGED"
		Me.opAprRem_000.UseVisualStyleBackColor = False
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.Color.Blue
		Me.Label2.Location = New System.Drawing.Point(36, 31)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(161, 13)
		Me.Label2.TabIndex = 12
		Me.Label2.Text = "(Rubrica c/ vínculo RemCaged)"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.lstTpPes)
		Me.Frame1.Controls.Add(Me.cmdSelTodos)
		Me.Frame1.Controls.Add(Me.cmdDesmTodos)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(281, 96)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(241, 161)
		Me.Frame1.TabIndex = 5
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Seleção de Tipos de Pessoa"
		'
		'lstTpPes
		'
		Me.lstTpPes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstTpPes.Location = New System.Drawing.Point(8, 16)
		Me.lstTpPes.Name = "lstTpPes"
		Me.lstTpPes.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
		Me.lstTpPes.Size = New System.Drawing.Size(226, 108)
		Me.lstTpPes.Sorted = True
		Me.lstTpPes.TabIndex = 8
		'
		'cmdSelTodos
		'
		Me.cmdSelTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelTodos.Location = New System.Drawing.Point(7, 132)
		Me.cmdSelTodos.Name = "cmdSelTodos"
		Me.cmdSelTodos.Size = New System.Drawing.Size(108, 22)
		Me.cmdSelTodos.TabIndex = 7
		Me.cmdSelTodos.Text = "&Seleciona Todos"
		Me.cmdSelTodos.UseVisualStyleBackColor = False
		'
		'cmdDesmTodos
		'
		Me.cmdDesmTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmTodos.Location = New System.Drawing.Point(127, 132)
		Me.cmdDesmTodos.Name = "cmdDesmTodos"
		Me.cmdDesmTodos.Size = New System.Drawing.Size(108, 22)
		Me.cmdDesmTodos.TabIndex = 6
		Me.cmdDesmTodos.Text = "&Desmarca Todos"
		Me.cmdDesmTodos.UseVisualStyleBackColor = False
		'
		'txeCompet
		'
		Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCompet.HidePromptOnLeave = True
		Me.txeCompet.Location = New System.Drawing.Point(8, 112)
		Me.txeCompet.Mask = "####/##"
		Me.txeCompet.Name = "txeCompet"
		Me.txeCompet.ResetOnPrompt = False
		Me.txeCompet.ResetOnSpace = False
		Me.txeCompet.Size = New System.Drawing.Size(65, 20)
		Me.txeCompet.TabIndex = 0
		Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'CMDialog1
		'
		Me.CMDialog1.ColorDialog = Nothing
		Me.CMDialog1.FontDialog = Nothing
		Me.CMDialog1.FontSize = 8.0!
		Me.CMDialog1.Name = "CMDialog1"
		Me.CMDialog1.Name6 = "CMDialog1"
		Me.CMDialog1.OpenFileDialog = Nothing
		Me.CMDialog1.ParentForm = Me
		Me.CMDialog1.PrintDialog = Nothing
		Me.CMDialog1.SaveFileDialog = Nothing
		'
		'cmdRelEsp
		'
		Me.cmdRelEsp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRelEsp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRelEsp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRelEsp.Location = New System.Drawing.Point(340, 301)
		Me.cmdRelEsp.Name = "cmdRelEsp"
		Me.cmdRelEsp.Size = New System.Drawing.Size(161, 22)
		Me.cmdRelEsp.TabIndex = 3
		Me.cmdRelEsp.Text = "Relatório Es&pelho CAGED"
		Me.cmdRelEsp.UseVisualStyleBackColor = False
		'
		'cmdGeraCaged
		'
		Me.cmdGeraCaged.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGeraCaged.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGeraCaged.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGeraCaged.Location = New System.Drawing.Point(205, 300)
		Me.cmdGeraCaged.Name = "cmdGeraCaged"
		Me.cmdGeraCaged.Size = New System.Drawing.Size(117, 22)
		Me.cmdGeraCaged.TabIndex = 1
		Me.cmdGeraCaged.Text = "&Geração Caged"
		Me.cmdGeraCaged.UseVisualStyleBackColor = False
		'
		'PL1
		'
		Me.PL1.BackColor = System.Drawing.SystemColors.Control
		Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PL1.InvisibleAtRuntime = True
		Me.PL1.KeyPreview = True
		Me.PL1.Location = New System.Drawing.Point(44, 292)
		Me.PL1.Name = "PL1"
		Me.PL1.Size = New System.Drawing.Size(22, 22)
		Me.PL1.TabIndex = 31
		'
		'Shape2
		'
		Me.Shape2.Container = Me
		Me.Shape2.Height = 375.0!
		Me.Shape2.Left = 120.0!
		Me.Shape2.Name = "Shape2"
		Me.Shape2.Name6 = "Shape2"
		Me.Shape2.ParentForm = Me
		Me.Shape2.Top = 2040.0!
		Me.Shape2.Width = 3295.0!
		'
		'Shape4
		'
		Me.Shape4.Container = Me
		Me.Shape4.Height = 375.0!
		Me.Shape4.Left = 120.0!
		Me.Shape4.Name = "Shape4"
		Me.Shape4.Name6 = "Shape4"
		Me.Shape4.ParentForm = Me
		Me.Shape4.Top = 2520.0!
		Me.Shape4.Width = 3295.0!
		'
		'Label13
		'
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.Color.Blue
		Me.Label13.Location = New System.Drawing.Point(5, 356)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(358, 13)
		Me.Label13.TabIndex = 23
		Me.Label13.Text = "* Confirme os parâmetros de empresa e filial antes da geração."
		'
		'Label16
		'
		Me.Label16.BackColor = System.Drawing.SystemColors.Control
		Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label16.ForeColor = System.Drawing.Color.Blue
		Me.Label16.Location = New System.Drawing.Point(5, 404)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(517, 26)
		Me.Label16.TabIndex = 22
		Me.Label16.Text = "* O tipo de processamento Filial Empresa trata cada filial como uma empresa disti"& _ 
		"nta, e aplica os parâmetros de empresa para cada uma das filiais empresa."
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.Color.Blue
		Me.Label3.Location = New System.Drawing.Point(5, 388)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(509, 13)
		Me.Label3.TabIndex = 18
		Me.Label3.Text = "* Empregados deficientes físicos devem ter sua situação informada no Cadastro Bás"& _ 
		"ico em Carac. Físicas."
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.Color.Blue
		Me.Label12.Location = New System.Drawing.Point(5, 372)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(345, 13)
		Me.Label12.TabIndex = 17
		Me.Label12.Text = "* O conteúdo padrão é utilizado quando inexistir a informação cadastral."
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(8, 269)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(171, 16)
		Me.Label6.TabIndex = 16
		Me.Label6.Text = "Conteúdo Padrão para Raça/Cor"
		'
		'lblRacaCor
		'
		Me.lblRacaCor.AutoSize = True
		Me.lblRacaCor.BackColor = System.Drawing.SystemColors.Control
		Me.lblRacaCor.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lblRacaCor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRacaCor.ForeColor = System.Drawing.Color.Blue
		Me.lblRacaCor.Location = New System.Drawing.Point(260, 270)
		Me.lblRacaCor.Name = "lblRacaCor"
		Me.lblRacaCor.Size = New System.Drawing.Size(59, 13)
		Me.lblRacaCor.TabIndex = 15
		Me.lblRacaCor.Text = "lblRacaCor"
		'
		'Label1
		'
		Me.Label1.Appearance = VBLibrary.VB6AppearanceConstants.vbAppearFlat
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.Blue
		Me.Label1.Location = New System.Drawing.Point(332, 282)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(154, 13)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = "Retrata última geração CAGED"
		'
		'Shape1
		'
		Me.Shape1.Container = Me
		Me.Shape1.Height = 495.0!
		Me.Shape1.Left = 4980.0!
		Me.Shape1.Name = "Shape1"
		Me.Shape1.Name6 = "Shape1"
		Me.Shape1.ParentForm = Me
		Me.Shape1.Top = 4440.0!
		Me.Shape1.Width = 2655.0!
		'
		'Label4
		'
		Me.Label4.Appearance = VBLibrary.VB6AppearanceConstants.vbAppearFlat
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Window
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label4.Location = New System.Drawing.Point(5, 96)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(69, 13)
		Me.Label4.TabIndex = 2
		Me.Label4.Text = "Competência"
		'
		'f77Caged40
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
		Me.ClientSize = New System.Drawing.Size(531, 438)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.chkPrimDia)
		Me.Controls.Add(Me.chkGlobal)
		Me.Controls.Add(Me.chkProcUnif)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.txRacaCor)
		Me.Controls.Add(Me.cmdPLst_000)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.txeCompet)
		Me.Controls.Add(Me.cmdRelEsp)
		Me.Controls.Add(Me.cmdGeraCaged)
		Me.Controls.Add(Me.PL1)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.Label16)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.lblRacaCor)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label4)
		Me.HelpContextID = 60301000
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(34, 94)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77Caged40"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Operação"
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		Me.Frame3.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Shape2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Shape4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Shape1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
