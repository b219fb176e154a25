Imports VBLibrary

Partial Class f77Grrf
    Inherits VBLibrary.VB6Form

#Region "Código gerado pelo Windows Form Designer "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77Grrf))
        Me.Picture1 = New VB6PictureBox()
        Me.Label32 = New VB6Label()
        Me.Label31 = New VB6Label()
        Me.cmdGeraGrrf = New VB6CommandButton()
        Me.cmdBuscaFolhas = New VB6CommandButton()
        Me.CMDialog1 = New VB6CommonDialog()
        Me.PL1 = New CRPLst80.PL()
        Me.txeCompet = New VB6MaskEdBox()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Label4 = New VB6Label()
        Me.SSTab1 = New VB6SSTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.grCot = New VB6MSFlexGrid()
        Me.Label2 = New VB6Label()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label5 = New VB6Label()
        Me.Label30 = New VB6Label()
        Me.txeDtRec = New VB6MaskEdBox()
        Me.Frame6 = New VB6Frame()
        Me.txDenomGrupo = New VB6TextBox()
        Me.cmdPLst_004 = New VB6CommandButton()
        Me.opGrupo_001 = New VB6OptionButton()
        Me.opGrupo_000 = New VB6OptionButton()
        Me.Frame3 = New VB6Frame()
        Me.txeDataInicio = New VB6MaskEdBox()
        Me.txeDataFinal = New VB6MaskEdBox()
        Me.Label3 = New VB6Label()
        Me.Label1 = New VB6Label()
        Me.Frame7 = New VB6Frame()
        Me.cmdPLst_001 = New VB6CommandButton()
        Me.txIdProc = New VB6TextBox()
        Me.Label6 = New VB6Label()
        Me.Label10 = New VB6Label()
        Me.cbGrpFil = New VB6ComboBox()
        Me.chkGeraGer41 = New VB6CheckBox()
        Me.ChkReprocessado = New VB6CheckBox()
        Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label22 = New VB6Label()
        Me.Label16 = New VB6Label()
        Me.Label8 = New VB6Label()
        Me.Label7 = New VB6Label()
        Me.txeDataDissidio = New VB6MaskEdBox()
        Me.Frame1 = New VB6Frame()
        Me.opTpProc_000 = New VB6OptionButton()
        Me.opTpProc_001 = New VB6OptionButton()
        Me.Frame8 = New VB6Frame()
        Me.chkGlobal = New VB6CheckBox()
        Me.SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.cmdDesmArea = New VB6CommandButton()
        Me.cmdSelTArea = New VB6CommandButton()
        Me.lstArea = New VB6CheckedListBox()
        Me.SSTab1_TabPage4 = New System.Windows.Forms.TabPage()
        Me.lstColab = New VB6CheckedListBox()
        Me.cmdSelColTodos = New VB6CommandButton()
        Me.cmdDesColTodos = New VB6CommandButton()
        Me.Label34 = New VB6Label()
        Me.Label35 = New VB6Label()
        Me.Label36 = New VB6Label()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.SSTab1_TabPage2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.SSTab1_TabPage3.SuspendLayout()
        Me.SSTab1_TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSingle
        Me.Picture1.Controls.Add(Me.Label32)
        Me.Picture1.Controls.Add(Me.Label31)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(706, 49)
        Me.Picture1.TabIndex = 33
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(12, 4)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(295, 13)
        Me.Label32.TabIndex = 35
        Me.Label32.Text = "GRRF - Guia de Recolhimento Rescisório do FGTS"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(24, 24)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(361, 13)
        Me.Label31.TabIndex = 34
        Me.Label31.Text = "Geração da Guia de Recolhimento Rescisório do FGTS - GRRF Eletrônica."
        '
        'cmdGeraGrrf
        '
        Me.cmdGeraGrrf.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGeraGrrf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGeraGrrf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGeraGrrf.Location = New System.Drawing.Point(567, 332)
        Me.cmdGeraGrrf.Name = "cmdGeraGrrf"
        Me.cmdGeraGrrf.Size = New System.Drawing.Size(134, 22)
        Me.cmdGeraGrrf.TabIndex = 32
        Me.cmdGeraGrrf.Text = "&Geração GRRF"
        Me.cmdGeraGrrf.UseVisualStyleBackColor = False
        '
        'cmdBuscaFolhas
        '
        Me.cmdBuscaFolhas.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBuscaFolhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuscaFolhas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBuscaFolhas.Location = New System.Drawing.Point(152, 96)
        Me.cmdBuscaFolhas.Name = "cmdBuscaFolhas"
        Me.cmdBuscaFolhas.Size = New System.Drawing.Size(85, 22)
        Me.cmdBuscaFolhas.TabIndex = 1
        Me.cmdBuscaFolhas.Text = "&Busca Folhas"
        Me.cmdBuscaFolhas.UseVisualStyleBackColor = False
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
        'PL1
        '
        Me.PL1.BackColor = System.Drawing.SystemColors.Control
        Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PL1.InvisibleAtRuntime = True
        Me.PL1.KeyPreview = True
        Me.PL1.Location = New System.Drawing.Point(436, 92)
        Me.PL1.Name = "PL1"
        Me.PL1.Size = New System.Drawing.Size(22, 22)
        Me.PL1.TabIndex = 34
        '
        'txeCompet
        '
        Me.txeCompet.AllowPromptAsInput = False
        Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCompet.HidePromptOnLeave = True
        Me.txeCompet.Location = New System.Drawing.Point(80, 96)
        Me.txeCompet.Name = "txeCompet"
        Me.txeCompet.ResetOnPrompt = False
        Me.txeCompet.ResetOnSpace = False
        Me.txeCompet.Size = New System.Drawing.Size(62, 20)
        Me.txeCompet.TabIndex = 0
        Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(706, 39)
        Me.CRTBAR1.TabIndex = 68
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Competência"
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage3)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage4)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(9, 124)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(692, 202)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 69
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.grCot)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label2)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(684, 174)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Lista de Folhas"
        '
        'grCot
        '
        Me.grCot.AllowBigSelection = False
        Me.grCot.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        Me.grCot.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
        Me.grCot.BackColorBkg = System.Drawing.Color.Empty
        Me.grCot.BackColorFixed = System.Drawing.Color.Empty
        Me.grCot.BackColorSel = System.Drawing.Color.Empty
        Me.grCot.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
        Me.grCot.Cols = 7
        Me.grCot.FixedCols = 0
        Me.grCot.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusHeavy
        Me.grCot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grCot.ForeColorFixed = System.Drawing.Color.Empty
        Me.grCot.ForeColorSel = System.Drawing.Color.Empty
        Me.grCot.FormatString = Nothing
        Me.grCot.GridColor = System.Drawing.Color.Empty
        Me.grCot.GridColorFixed = System.Drawing.Color.Empty
        Me.grCot.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grCot.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grCot.GridLineWidth = 0
        Me.grCot.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightWithFocus
        Me.grCot.Location = New System.Drawing.Point(8, 30)
        Me.grCot.Name = "grCot"
        Me.grCot.Redraw = False
        Me.grCot.Rows = 3
        Me.grCot.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarVertical
        Me.grCot.Size = New System.Drawing.Size(666, 137)
        Me.grCot.TabIndex = 36
        Me.grCot.WordWrap = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(5, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Lista de Folhas"
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.Label5)
        Me.SSTab1_TabPage1.Controls.Add(Me.Label30)
        Me.SSTab1_TabPage1.Controls.Add(Me.txeDtRec)
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame6)
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame3)
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame7)
        Me.SSTab1_TabPage1.Controls.Add(Me.cbGrpFil)
        Me.SSTab1_TabPage1.Controls.Add(Me.chkGeraGer41)
        Me.SSTab1_TabPage1.Controls.Add(Me.ChkReprocessado)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(684, 174)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Parâmetros"
        '
        'Label5
        '
        Me.Label5.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Location = New System.Drawing.Point(16, 146)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(156, 13)
        Me.Label5.TabIndex = 53
        Me.Label5.Text = "Data do recolhimento da GRRF"
        '
        'Label30
        '
        Me.Label30.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.SystemColors.Window
        Me.Label30.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label30.Location = New System.Drawing.Point(15, 115)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(147, 13)
        Me.Label30.TabIndex = 62
        Me.Label30.Text = "Grupo  de  Filiais  a Processar"
        '
        'txeDtRec
        '
        Me.txeDtRec.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDtRec.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeDtRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDtRec.HidePromptOnLeave = True
        Me.txeDtRec.Location = New System.Drawing.Point(176, 144)
        Me.txeDtRec.Mask = "##/##/####"
        Me.txeDtRec.Name = "txeDtRec"
        Me.txeDtRec.ResetOnPrompt = False
        Me.txeDtRec.ResetOnSpace = False
        Me.txeDtRec.Size = New System.Drawing.Size(77, 20)
        Me.txeDtRec.TabIndex = 52
        Me.txeDtRec.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.txDenomGrupo)
        Me.Frame6.Controls.Add(Me.cmdPLst_004)
        Me.Frame6.Controls.Add(Me.opGrupo_001)
        Me.Frame6.Controls.Add(Me.opGrupo_000)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(196, 12)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(257, 89)
        Me.Frame6.TabIndex = 38
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Grupo de Rubricas"
        '
        'txDenomGrupo
        '
        Me.txDenomGrupo.Enabled = False
        Me.txDenomGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txDenomGrupo.Location = New System.Drawing.Point(32, 56)
        Me.txDenomGrupo.MaxLength = 50
        Me.txDenomGrupo.Name = "txDenomGrupo"
        Me.txDenomGrupo.Size = New System.Drawing.Size(193, 20)
        Me.txDenomGrupo.TabIndex = 42
        Me.txDenomGrupo.TabStop = False
        Me.txDenomGrupo.Text = " "
        '
        'cmdPLst_004
        '
        Me.cmdPLst_004.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_004.DisabledPicture = CType(resources.GetObject("cmdPLst_004.DisabledPicture"), System.Drawing.Image)
        Me.cmdPLst_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_004.Location = New System.Drawing.Point(228, 55)
        Me.cmdPLst_004.Name = "cmdPLst_004"
        Me.cmdPLst_004.Picture = CType(resources.GetObject("cmdPLst_004.Picture"), System.Drawing.Image)
        Me.cmdPLst_004.Size = New System.Drawing.Size(24, 22)
        Me.cmdPLst_004.TabIndex = 41
        Me.cmdPLst_004.Text = "..."
        Me.cmdPLst_004.UseVisualStyleBackColor = False
        '
        'opGrupo_001
        '
        Me.opGrupo_001.BackColor = System.Drawing.SystemColors.Control
        Me.opGrupo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opGrupo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opGrupo_001.Location = New System.Drawing.Point(12, 35)
        Me.opGrupo_001.Name = "opGrupo_001"
        Me.opGrupo_001.Size = New System.Drawing.Size(233, 18)
        Me.opGrupo_001.TabIndex = 40
        Me.opGrupo_001.TabStop = True
        Me.opGrupo_001.Text = "Grupo Selecionado"
        Me.opGrupo_001.UseVisualStyleBackColor = False
        '
        'opGrupo_000
        '
        Me.opGrupo_000.BackColor = System.Drawing.SystemColors.Control
        Me.opGrupo_000.Checked = True
        Me.opGrupo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opGrupo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opGrupo_000.Location = New System.Drawing.Point(12, 17)
        Me.opGrupo_000.Name = "opGrupo_000"
        Me.opGrupo_000.Size = New System.Drawing.Size(193, 18)
        Me.opGrupo_000.TabIndex = 39
        Me.opGrupo_000.TabStop = True
        Me.opGrupo_000.Text = "Grupo SEFIP Padrão (Grupo 12)"
        Me.opGrupo_000.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.txeDataInicio)
        Me.Frame3.Controls.Add(Me.txeDataFinal)
        Me.Frame3.Controls.Add(Me.Label3)
        Me.Frame3.Controls.Add(Me.Label1)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(12, 12)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(173, 89)
        Me.Frame3.TabIndex = 43
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Intervalo de datas de Rescisão"
        '
        'txeDataInicio
        '
        Me.txeDataInicio.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataInicio.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataInicio.HidePromptOnLeave = True
        Me.txeDataInicio.Location = New System.Drawing.Point(52, 24)
        Me.txeDataInicio.Mask = "##/##/####"
        Me.txeDataInicio.Name = "txeDataInicio"
        Me.txeDataInicio.ResetOnPrompt = False
        Me.txeDataInicio.ResetOnSpace = False
        Me.txeDataInicio.Size = New System.Drawing.Size(77, 20)
        Me.txeDataInicio.TabIndex = 44
        Me.txeDataInicio.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txeDataFinal
        '
        Me.txeDataFinal.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataFinal.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeDataFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataFinal.HidePromptOnLeave = True
        Me.txeDataFinal.Location = New System.Drawing.Point(52, 56)
        Me.txeDataFinal.Mask = "##/##/####"
        Me.txeDataFinal.Name = "txeDataFinal"
        Me.txeDataFinal.ResetOnPrompt = False
        Me.txeDataFinal.ResetOnSpace = False
        Me.txeDataFinal.Size = New System.Drawing.Size(77, 20)
        Me.txeDataFinal.TabIndex = 45
        Me.txeDataFinal.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label3
        '
        Me.Label3.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Window
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Location = New System.Drawing.Point(24, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "Até"
        '
        'Label1
        '
        Me.Label1.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Window
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(24, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 13)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "De:"
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.cmdPLst_001)
        Me.Frame7.Controls.Add(Me.txIdProc)
        Me.Frame7.Controls.Add(Me.Label6)
        Me.Frame7.Controls.Add(Me.Label10)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(464, 12)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(177, 89)
        Me.Frame7.TabIndex = 48
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Identificação Seleção"
        '
        'cmdPLst_001
        '
        Me.cmdPLst_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_001.Location = New System.Drawing.Point(120, 35)
        Me.cmdPLst_001.Name = "cmdPLst_001"
        Me.cmdPLst_001.Picture = CType(resources.GetObject("cmdPLst_001.Picture"), System.Drawing.Image)
        Me.cmdPLst_001.Size = New System.Drawing.Size(24, 22)
        Me.cmdPLst_001.TabIndex = 50
        Me.cmdPLst_001.Text = "..."
        Me.cmdPLst_001.UseVisualStyleBackColor = False
        '
        'txIdProc
        '
        Me.txIdProc.Enabled = False
        Me.txIdProc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txIdProc.Location = New System.Drawing.Point(16, 36)
        Me.txIdProc.MaxLength = 10
        Me.txIdProc.Name = "txIdProc"
        Me.txIdProc.Size = New System.Drawing.Size(101, 20)
        Me.txIdProc.TabIndex = 49
        '
        'Label6
        '
        Me.Label6.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Window
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label6.Location = New System.Drawing.Point(13, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 13)
        Me.Label6.TabIndex = 63
        Me.Label6.Text = "Código Lote"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(28, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(98, 13)
        Me.Label10.TabIndex = 51
        Me.Label10.Text = "(Rescisão Coletiva)"
        '
        'cbGrpFil
        '
        Me.cbGrpFil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGrpFil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbGrpFil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGrpFil.Location = New System.Drawing.Point(176, 112)
        Me.cbGrpFil.Name = "cbGrpFil"
        Me.cbGrpFil.Size = New System.Drawing.Size(61, 21)
        Me.cbGrpFil.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbGrpFil.TabIndex = 61
        '
        'chkGeraGer41
        '
        Me.chkGeraGer41.BackColor = System.Drawing.SystemColors.Control
        Me.chkGeraGer41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGeraGer41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGeraGer41.Location = New System.Drawing.Point(312, 120)
        Me.chkGeraGer41.Name = "chkGeraGer41"
        Me.chkGeraGer41.Size = New System.Drawing.Size(345, 17)
        Me.chkGeraGer41.TabIndex = 67
        Me.chkGeraGer41.Text = "Gera Informações Financeiras do TRCT (Reg 41 e 42 - Opcionais)"
        Me.ToolTip1.SetToolTip(Me.chkGeraGer41, "Assinalando esta opção são gerados os registros opcionais de demonstração do TRCT" & _
                ".")
        Me.chkGeraGer41.UseVisualStyleBackColor = False
        Me.chkGeraGer41.Visible = False
        '
        'ChkReprocessado
        '
        Me.ChkReprocessado.BackColor = System.Drawing.SystemColors.Control
        Me.ChkReprocessado.Checked = True
        Me.ChkReprocessado.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkReprocessado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkReprocessado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkReprocessado.Location = New System.Drawing.Point(312, 140)
        Me.ChkReprocessado.Name = "ChkReprocessado"
        Me.ChkReprocessado.Size = New System.Drawing.Size(337, 19)
        Me.ChkReprocessado.TabIndex = 69
        Me.ChkReprocessado.Text = "Verifica Geração Anterior de GRRF para o Colaborador."
        Me.ToolTip1.SetToolTip(Me.ChkReprocessado, "Assinalando esta opção a rotina irá verificar se o colaborador que está sendo gera" & _
                "do já foi ou não gerado em alguma outra geração, avisando ao usuário da ocorrênc" & _
                "ia.")
        Me.ChkReprocessado.UseVisualStyleBackColor = False
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Controls.Add(Me.Label22)
        Me.SSTab1_TabPage2.Controls.Add(Me.Label16)
        Me.SSTab1_TabPage2.Controls.Add(Me.Label8)
        Me.SSTab1_TabPage2.Controls.Add(Me.Label7)
        Me.SSTab1_TabPage2.Controls.Add(Me.txeDataDissidio)
        Me.SSTab1_TabPage2.Controls.Add(Me.Frame1)
        Me.SSTab1_TabPage2.Controls.Add(Me.Frame8)
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Size = New System.Drawing.Size(684, 174)
        Me.SSTab1_TabPage2.TabIndex = 2
        Me.SSTab1_TabPage2.Text = "Processamento"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Blue
        Me.Label22.Location = New System.Drawing.Point(236, 88)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(352, 13)
        Me.Label22.TabIndex = 54
        Me.Label22.Text = "Todas as empresas da base de dados são geradas em um único arquivo."
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Blue
        Me.Label16.Location = New System.Drawing.Point(240, 28)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(441, 30)
        Me.Label16.TabIndex = 58
        Me.Label16.Text = "O processamento Filial Empresa trata cada filial como uma empresa distinta, é uti" & _
            "lizado em situações especiais e exige documentação de apoio, não é a situação pa" & _
            "drão."
        '
        'Label8
        '
        Me.Label8.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Window
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label8.Location = New System.Drawing.Point(15, 121)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(365, 13)
        Me.Label8.TabIndex = 64
        Me.Label8.Text = "Data da homologação/publicação do dissídio coletivo ou acordo trabalhista"
        '
        'Label7
        '
        Me.Label7.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Window
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(16, 148)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(445, 13)
        Me.Label7.TabIndex = 66
        Me.Label7.Text = "Preencher esta data somente quando se tratar de recolhimento referente às situaçõ" & _
            "es acima."
        '
        'txeDataDissidio
        '
        Me.txeDataDissidio.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataDissidio.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeDataDissidio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataDissidio.HidePromptOnLeave = True
        Me.txeDataDissidio.Location = New System.Drawing.Point(388, 119)
        Me.txeDataDissidio.Mask = "##/##/####"
        Me.txeDataDissidio.Name = "txeDataDissidio"
        Me.txeDataDissidio.ResetOnPrompt = False
        Me.txeDataDissidio.ResetOnSpace = False
        Me.txeDataDissidio.Size = New System.Drawing.Size(77, 20)
        Me.txeDataDissidio.TabIndex = 65
        Me.txeDataDissidio.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.opTpProc_000)
        Me.Frame1.Controls.Add(Me.opTpProc_001)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 16)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(209, 42)
        Me.Frame1.TabIndex = 55
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Tipo de Processamento"
        '
        'opTpProc_000
        '
        Me.opTpProc_000.BackColor = System.Drawing.SystemColors.Control
        Me.opTpProc_000.Checked = True
        Me.opTpProc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpProc_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpProc_000.Location = New System.Drawing.Point(20, 20)
        Me.opTpProc_000.Name = "opTpProc_000"
        Me.opTpProc_000.Size = New System.Drawing.Size(68, 17)
        Me.opTpProc_000.TabIndex = 57
        Me.opTpProc_000.TabStop = True
        Me.opTpProc_000.Text = "Empresa"
        Me.opTpProc_000.UseVisualStyleBackColor = False
        '
        'opTpProc_001
        '
        Me.opTpProc_001.BackColor = System.Drawing.SystemColors.Control
        Me.opTpProc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpProc_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpProc_001.Location = New System.Drawing.Point(104, 20)
        Me.opTpProc_001.Name = "opTpProc_001"
        Me.opTpProc_001.Size = New System.Drawing.Size(89, 17)
        Me.opTpProc_001.TabIndex = 56
        Me.opTpProc_001.TabStop = True
        Me.opTpProc_001.Text = "Filial Empresa"
        Me.opTpProc_001.UseVisualStyleBackColor = False
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.chkGlobal)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(16, 64)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(209, 41)
        Me.Frame8.TabIndex = 59
        Me.Frame8.TabStop = False
        '
        'chkGlobal
        '
        Me.chkGlobal.BackColor = System.Drawing.SystemColors.Control
        Me.chkGlobal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGlobal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGlobal.Location = New System.Drawing.Point(12, 18)
        Me.chkGlobal.Name = "chkGlobal"
        Me.chkGlobal.Size = New System.Drawing.Size(174, 17)
        Me.chkGlobal.TabIndex = 60
        Me.chkGlobal.Text = "Processamento Global"
        Me.ToolTip1.SetToolTip(Me.chkGlobal, "Esta opção gera a GFIP para todas as empresas do Cadastro de Empresas.")
        Me.chkGlobal.UseVisualStyleBackColor = False
        '
        'SSTab1_TabPage3
        '
        Me.SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage3.Controls.Add(Me.cmdDesmArea)
        Me.SSTab1_TabPage3.Controls.Add(Me.cmdSelTArea)
        Me.SSTab1_TabPage3.Controls.Add(Me.lstArea)
        Me.SSTab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage3.Name = "SSTab1_TabPage3"
        Me.SSTab1_TabPage3.Size = New System.Drawing.Size(684, 174)
        Me.SSTab1_TabPage3.TabIndex = 3
        Me.SSTab1_TabPage3.Text = "Áreas da Empresa"
        '
        'cmdDesmArea
        '
        Me.cmdDesmArea.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDesmArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesmArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDesmArea.Location = New System.Drawing.Point(544, 20)
        Me.cmdDesmArea.Name = "cmdDesmArea"
        Me.cmdDesmArea.Size = New System.Drawing.Size(109, 21)
        Me.cmdDesmArea.TabIndex = 76
        Me.cmdDesmArea.Text = "&Desmarca Todos"
        Me.cmdDesmArea.UseVisualStyleBackColor = False
        '
        'cmdSelTArea
        '
        Me.cmdSelTArea.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelTArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelTArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelTArea.Location = New System.Drawing.Point(428, 20)
        Me.cmdSelTArea.Name = "cmdSelTArea"
        Me.cmdSelTArea.Size = New System.Drawing.Size(109, 21)
        Me.cmdSelTArea.TabIndex = 77
        Me.cmdSelTArea.Text = "&Seleciona Todos"
        Me.cmdSelTArea.UseVisualStyleBackColor = False
        '
        'lstArea
        '
        Me.lstArea.CheckOnClick = True
        Me.lstArea.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstArea.Location = New System.Drawing.Point(8, 12)
        Me.lstArea.Name = "lstArea"
        Me.lstArea.Size = New System.Drawing.Size(397, 124)
        Me.lstArea.TabIndex = 78
        '
        'SSTab1_TabPage4
        '
        Me.SSTab1_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage4.Controls.Add(Me.lstColab)
        Me.SSTab1_TabPage4.Controls.Add(Me.cmdSelColTodos)
        Me.SSTab1_TabPage4.Controls.Add(Me.cmdDesColTodos)
        Me.SSTab1_TabPage4.Controls.Add(Me.Label34)
        Me.SSTab1_TabPage4.Controls.Add(Me.Label35)
        Me.SSTab1_TabPage4.Controls.Add(Me.Label36)
        Me.SSTab1_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage4.Name = "SSTab1_TabPage4"
        Me.SSTab1_TabPage4.Size = New System.Drawing.Size(684, 174)
        Me.SSTab1_TabPage4.TabIndex = 4
        Me.SSTab1_TabPage4.Text = "Colaboradores"
        '
        'lstColab
        '
        Me.lstColab.CheckOnClick = True
        Me.lstColab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstColab.Location = New System.Drawing.Point(8, 12)
        Me.lstColab.Name = "lstColab"
        Me.lstColab.Size = New System.Drawing.Size(397, 139)
        Me.lstColab.TabIndex = 72
        '
        'cmdSelColTodos
        '
        Me.cmdSelColTodos.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelColTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelColTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelColTodos.Location = New System.Drawing.Point(428, 20)
        Me.cmdSelColTodos.Name = "cmdSelColTodos"
        Me.cmdSelColTodos.Size = New System.Drawing.Size(109, 21)
        Me.cmdSelColTodos.TabIndex = 71
        Me.cmdSelColTodos.Text = "&Seleciona Todos"
        Me.cmdSelColTodos.UseVisualStyleBackColor = False
        '
        'cmdDesColTodos
        '
        Me.cmdDesColTodos.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDesColTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesColTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDesColTodos.Location = New System.Drawing.Point(544, 20)
        Me.cmdDesColTodos.Name = "cmdDesColTodos"
        Me.cmdDesColTodos.Size = New System.Drawing.Size(109, 21)
        Me.cmdDesColTodos.TabIndex = 70
        Me.cmdDesColTodos.Text = "&Desmarca Todos"
        Me.cmdDesColTodos.UseVisualStyleBackColor = False
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Blue
        Me.Label34.Location = New System.Drawing.Point(412, 44)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(269, 40)
        Me.Label34.TabIndex = 75
        Me.Label34.Text = "A partir da seleção de colaboradores a GRRF é gerada somente para os colaboradore" & _
            "s selecionados."
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Blue
        Me.Label35.Location = New System.Drawing.Point(412, 84)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(269, 32)
        Me.Label35.TabIndex = 74
        Me.Label35.Text = "Listas de seleção excessivamente grandes podem provocar demora no processo de ger" & _
            "ação."
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.SystemColors.Control
        Me.Label36.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.Red
        Me.Label36.Location = New System.Drawing.Point(412, 125)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(269, 46)
        Me.Label36.TabIndex = 73
        Me.Label36.Text = "Normalmente para a geração da GRRF não deve ser selecionado nenhum colaborador, a" & _
            "penas para situações especiais."
        '
        'f77Grrf
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(706, 359)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdGeraGrrf)
        Me.Controls.Add(Me.cmdBuscaFolhas)
        Me.Controls.Add(Me.PL1)
        Me.Controls.Add(Me.txeCompet)
        Me.Controls.Add(Me.Label4)
        Me.HelpContextID = 60302000
        Me.Location = New System.Drawing.Point(159, 77)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77Grrf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Rescisão"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.SSTab1_TabPage0.PerformLayout()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.SSTab1_TabPage1.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.SSTab1_TabPage2.ResumeLayout(False)
        Me.SSTab1_TabPage2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.SSTab1_TabPage3.ResumeLayout(False)
        Me.SSTab1_TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
