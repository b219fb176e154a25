Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77Gfip8))
		Me.chkInfDtRescisao = New VBLibrary.VB6CheckBox
		Me.CRTBAR1 = New CRToolBar80.CRTBAR
		Me.Picture1 = New VBLibrary.VB6PictureBox
		Me.Label32 = New VBLibrary.VB6Label
		Me.Label31 = New VBLibrary.VB6Label
		Me.Frame9 = New VBLibrary.VB6Frame
		Me.chkGrAlt = New VBLibrary.VB6CheckBox
		Me.cbGrpFil = New VBLibrary.VB6ComboBox
		Me.Label30 = New VBLibrary.VB6Label
		Me.frFgtsAtraso = New VBLibrary.VB6Frame
		Me.txeDtRecFgts = New VBLibrary.VB6MaskEdBox
		Me.Label3 = New VBLibrary.VB6Label
		Me.Label29 = New VBLibrary.VB6Label
		Me.frGrpsAtraso = New VBLibrary.VB6Frame
		Me.txeDtRecGrps = New VBLibrary.VB6MaskEdBox
		Me.Label5 = New VBLibrary.VB6Label
		Me.Label1 = New VBLibrary.VB6Label
		Me.Frame10 = New VBLibrary.VB6Frame
		Me.txCodPagto = New VBLibrary.VB6TextBox
		Me.Label19 = New VBLibrary.VB6Label
		Me.Label15 = New VBLibrary.VB6Label
		Me.frIndRecFGTS = New VBLibrary.VB6Frame
		Me.opIndRecFgts_000 = New VBLibrary.VB6OptionButton
		Me.opIndRecFgts_001 = New VBLibrary.VB6OptionButton
		Me.opIndRecFgts_002 = New VBLibrary.VB6OptionButton
		Me.frIndRecGRPS = New VBLibrary.VB6Frame
		Me.opIndRecGrps_000 = New VBLibrary.VB6OptionButton
		Me.opIndRecGrps_001 = New VBLibrary.VB6OptionButton
		Me.opIndRecGrps_002 = New VBLibrary.VB6OptionButton
		Me.Frame3 = New VBLibrary.VB6Frame
		Me.cmdPLst_001 = New VBLibrary.VB6CommandButton
		Me.txCategTra = New VBLibrary.VB6TextBox
		Me.cmdPLst_002 = New VBLibrary.VB6CommandButton
		Me.txOcorrencia = New VBLibrary.VB6TextBox
		Me.txClasseContrib = New VBLibrary.VB6TextBox
		Me.Label6 = New VBLibrary.VB6Label
		Me.Label8 = New VBLibrary.VB6Label
		Me.Label11 = New VBLibrary.VB6Label
		Me.cmdGeraSefip = New VBLibrary.VB6CommandButton
		Me.cmdInicTabHist = New VBLibrary.VB6CommandButton
		Me.SSTab1 = New VBLibrary.VB6SSTab
		Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.Frame13 = New VBLibrary.VB6Frame
		Me.chkRec13Sal = New VBLibrary.VB6CheckBox
		Me.txeCompet13 = New VBLibrary.VB6MaskEdBox
		Me.Label12 = New VBLibrary.VB6Label
		Me.Label18 = New VBLibrary.VB6Label
		Me.Label17 = New VBLibrary.VB6Label
		Me.Frame11 = New VBLibrary.VB6Frame
		Me.Frame1 = New VBLibrary.VB6Frame
		Me.opTpProc_001 = New VBLibrary.VB6OptionButton
		Me.opTpProc_000 = New VBLibrary.VB6OptionButton
		Me.txeCompet = New VBLibrary.VB6MaskEdBox
		Me.Label4 = New VBLibrary.VB6Label
		Me.txTel = New VBLibrary.VB6TextBox
		Me.txRamalResp = New VBLibrary.VB6TextBox
		Me.txFax = New VBLibrary.VB6TextBox
		Me.txeCPF = New VBLibrary.VB6MaskEdBox
		Me.Label23 = New VBLibrary.VB6Label
		Me.Label24 = New VBLibrary.VB6Label
		Me.Label27 = New VBLibrary.VB6Label
		Me.Label28 = New VBLibrary.VB6Label
		Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me.Frame6 = New VBLibrary.VB6Frame
		Me.lstCdRec = New VBLibrary.VB6ListBox
		Me.Frame7 = New VBLibrary.VB6Frame
		Me.cmdPLst_000 = New VBLibrary.VB6CommandButton
		Me.txCodRec = New VBLibrary.VB6TextBox
		Me.Label7 = New VBLibrary.VB6Label
		Me.lbCodRec = New VBLibrary.VB6Label
		Me.Label10 = New VBLibrary.VB6Label
		Me.Frame8 = New VBLibrary.VB6Frame
		Me.chkProcUnif = New VBLibrary.VB6CheckBox
		Me.chkGlobal = New VBLibrary.VB6CheckBox
		Me.Label20 = New VBLibrary.VB6Label
		Me.Label22 = New VBLibrary.VB6Label
		Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage
		Me.Label9 = New VBLibrary.VB6Label
		Me.Label2 = New VBLibrary.VB6Label
		Me.grCot = New VBLibrary.VB6MSFlexGrid
		Me.SSTab1_TabPage3 = New System.Windows.Forms.TabPage
		Me.Frame12 = New VBLibrary.VB6Frame
		Me.opFinalidade_005 = New VBLibrary.VB6OptionButton
		Me.opFinalidade_001 = New VBLibrary.VB6OptionButton
		Me.opFinalidade_002 = New VBLibrary.VB6OptionButton
		Me.opFinalidade_003 = New VBLibrary.VB6OptionButton
		Me.opFinalidade_004 = New VBLibrary.VB6OptionButton
		Me.SSTab1_TabPage4 = New System.Windows.Forms.TabPage
		Me.Label36 = New VBLibrary.VB6Label
		Me.Label35 = New VBLibrary.VB6Label
		Me.Label34 = New VBLibrary.VB6Label
		Me.chkInclResc = New VBLibrary.VB6CheckBox
		Me.cmdDesColTodos = New VBLibrary.VB6CommandButton
		Me.cmdSelColTodos = New VBLibrary.VB6CommandButton
		Me.lstColab = New VBLibrary.VB6CheckedListBox
		Me.SSTab1_TabPage5 = New System.Windows.Forms.TabPage
		Me.Label37 = New VBLibrary.VB6Label
		Me.Label38 = New VBLibrary.VB6Label
		Me.Label39 = New VBLibrary.VB6Label
		Me.Label40 = New VBLibrary.VB6Label
		Me.Label41 = New VBLibrary.VB6Label
		Me.Label42 = New VBLibrary.VB6Label
		Me.Label43 = New VBLibrary.VB6Label
		Me.Label45 = New VBLibrary.VB6Label
		Me.Label46 = New VBLibrary.VB6Label
		Me.txProcesso = New VBLibrary.VB6TextBox
		Me.txAnoProcesso = New VBLibrary.VB6TextBox
		Me.txVaraJCJ = New VBLibrary.VB6TextBox
		Me.txPeriodoInicio = New VBLibrary.VB6TextBox
		Me.txPeriodoFim = New VBLibrary.VB6TextBox
		Me.SSTab1_TabPage6 = New System.Windows.Forms.TabPage
		Me.Label48 = New VBLibrary.VB6Label
		Me.Label47 = New VBLibrary.VB6Label
		Me.Label44 = New VBLibrary.VB6Label
		Me.cmdDesmFilTodos = New VBLibrary.VB6CommandButton
		Me.cmdSelFilTodos = New VBLibrary.VB6CommandButton
		Me.lstFilial = New VBLibrary.VB6CheckedListBox
		Me.SSTab1_TabPage7 = New System.Windows.Forms.TabPage
		Me.Label51 = New VBLibrary.VB6Label
		Me.Label50 = New VBLibrary.VB6Label
		Me.Label49 = New VBLibrary.VB6Label
		Me.cmdDesmLotacTodos = New VBLibrary.VB6CommandButton
		Me.cmdSelLotacTodos = New VBLibrary.VB6CommandButton
		Me.lstLotac = New VBLibrary.VB6CheckedListBox
		Me.SSTab1_TabPage8 = New System.Windows.Forms.TabPage
		Me.Label52 = New VBLibrary.VB6Label
		Me.Label53 = New VBLibrary.VB6Label
		Me.Label54 = New VBLibrary.VB6Label
		Me.LstGRPS = New VBLibrary.VB6CheckedListBox
		Me.cmdSelGRPSTodos = New VBLibrary.VB6CommandButton
		Me.cmdDesmGRPSTodos = New VBLibrary.VB6CommandButton
		Me.Shape2 = New VBLibrary.VB6Shape
		Me.Shape4 = New VBLibrary.VB6Shape
		Me.Shape5 = New VBLibrary.VB6Shape
		Me.CMDialog1 = New VBLibrary.VB6CommonDialog
		Me.PL1 = New CRPLst80.PL
		Me.Label33 = New VBLibrary.VB6Label
		Me.Label13 = New VBLibrary.VB6Label
		Me.Label14 = New VBLibrary.VB6Label
		Me.Label16 = New VBLibrary.VB6Label
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		Me.Frame9.SuspendLayout()
		Me.frFgtsAtraso.SuspendLayout()
		Me.frGrpsAtraso.SuspendLayout()
		Me.Frame10.SuspendLayout()
		Me.frIndRecFGTS.SuspendLayout()
		Me.frIndRecGRPS.SuspendLayout()
		Me.Frame3.SuspendLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me.SSTab1_TabPage0.SuspendLayout()
		Me.Frame13.SuspendLayout()
		Me.Frame11.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SSTab1_TabPage1.SuspendLayout()
		Me.Frame6.SuspendLayout()
		Me.Frame7.SuspendLayout()
		Me.Frame8.SuspendLayout()
		Me.SSTab1_TabPage2.SuspendLayout()
		CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1_TabPage3.SuspendLayout()
		Me.Frame12.SuspendLayout()
		Me.SSTab1_TabPage4.SuspendLayout()
		Me.SSTab1_TabPage5.SuspendLayout()
		Me.SSTab1_TabPage6.SuspendLayout()
		Me.SSTab1_TabPage7.SuspendLayout()
		Me.SSTab1_TabPage8.SuspendLayout()
		CType(Me.Shape2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Shape4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Shape5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'chkInfDtRescisao
		'
		Me.chkInfDtRescisao.BackColor = System.Drawing.SystemColors.Control
		Me.chkInfDtRescisao.Checked = True
		Me.chkInfDtRescisao.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkInfDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkInfDtRescisao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkInfDtRescisao.Location = New System.Drawing.Point(8, 476)
		Me.chkInfDtRescisao.Name = "chkInfDtRescisao"
		Me.chkInfDtRescisao.Size = New System.Drawing.Size(685, 31)
		Me.chkInfDtRescisao.TabIndex = 139
		Me.chkInfDtRescisao.Text = resources.GetString("chkInfDtRescisao.Text")
		Me.chkInfDtRescisao.UseVisualStyleBackColor = False
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(703, 39)
		Me.CRTBAR1.TabIndex = 115
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		Me.Picture1.Controls.Add(Me.Label32)
		Me.Picture1.Controls.Add(Me.Label31)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(703, 49)
		Me.Picture1.TabIndex = 68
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
		Me.Label32.Size = New System.Drawing.Size(42, 13)
		Me.Label32.TabIndex = 70
		Me.Label32.Text = "SEFIP"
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
		Me.Label31.Size = New System.Drawing.Size(356, 13)
		Me.Label31.TabIndex = 69
		Me.Label31.Text = "Sistema Empresa de Rec. do FGTS e Inf. à Prev. Social - SEFIP (Padrão)."
		'
		'Frame9
		'
		Me.Frame9.BackColor = System.Drawing.SystemColors.Control
		Me.Frame9.Controls.Add(Me.chkGrAlt)
		Me.Frame9.Controls.Add(Me.cbGrpFil)
		Me.Frame9.Controls.Add(Me.Label30)
		Me.Frame9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame9.Location = New System.Drawing.Point(528, 300)
		Me.Frame9.Name = "Frame9"
		Me.Frame9.Size = New System.Drawing.Size(165, 85)
		Me.Frame9.TabIndex = 64
		Me.Frame9.TabStop = False
		'
		'chkGrAlt
		'
		Me.chkGrAlt.BackColor = System.Drawing.SystemColors.Control
		Me.chkGrAlt.Checked = True
		Me.chkGrAlt.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkGrAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkGrAlt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkGrAlt.Location = New System.Drawing.Point(6, 64)
		Me.chkGrAlt.Name = "chkGrAlt"
		Me.chkGrAlt.Size = New System.Drawing.Size(156, 15)
		Me.chkGrAlt.TabIndex = 66
		Me.chkGrAlt.Text = "Gera Alterações Cadastrais"
		Me.chkGrAlt.UseVisualStyleBackColor = False
		'
		'cbGrpFil
		'
		Me.cbGrpFil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbGrpFil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cbGrpFil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbGrpFil.Location = New System.Drawing.Point(44, 36)
		Me.cbGrpFil.Name = "cbGrpFil"
		Me.cbGrpFil.Size = New System.Drawing.Size(57, 21)
		Me.cbGrpFil.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cbGrpFil.TabIndex = 65
		'
		'Label30
		'
		Me.Label30.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
		Me.Label30.BackColor = System.Drawing.SystemColors.Window
		Me.Label30.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label30.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label30.Location = New System.Drawing.Point(4, 16)
		Me.Label30.Name = "Label30"
		Me.Label30.Size = New System.Drawing.Size(154, 15)
		Me.Label30.TabIndex = 67
		Me.Label30.Text = "Grupo  de  Filiais  a Processar"
		'
		'frFgtsAtraso
		'
		Me.frFgtsAtraso.BackColor = System.Drawing.SystemColors.Control
		Me.frFgtsAtraso.Controls.Add(Me.txeDtRecFgts)
		Me.frFgtsAtraso.Controls.Add(Me.Label3)
		Me.frFgtsAtraso.Controls.Add(Me.Label29)
		Me.frFgtsAtraso.Enabled = False
		Me.frFgtsAtraso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frFgtsAtraso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frFgtsAtraso.Location = New System.Drawing.Point(348, 300)
		Me.frFgtsAtraso.Name = "frFgtsAtraso"
		Me.frFgtsAtraso.Size = New System.Drawing.Size(173, 49)
		Me.frFgtsAtraso.TabIndex = 60
		Me.frFgtsAtraso.TabStop = False
		Me.frFgtsAtraso.Text = "Recolhimento FGTS"
		'
		'txeDtRecFgts
		'
		Me.txeDtRecFgts.AllowPromptAsInput = False
		Me.txeDtRecFgts.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeDtRecFgts.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		Me.txeDtRecFgts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDtRecFgts.HidePromptOnLeave = True
		Me.txeDtRecFgts.Location = New System.Drawing.Point(40, 20)
		Me.txeDtRecFgts.Name = "txeDtRecFgts"
		Me.txeDtRecFgts.ResetOnPrompt = False
		Me.txeDtRecFgts.ResetOnSpace = False
		Me.txeDtRecFgts.Size = New System.Drawing.Size(79, 20)
		Me.txeDtRecFgts.TabIndex = 61
		Me.txeDtRecFgts.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(7, 23)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(30, 13)
		Me.Label3.TabIndex = 63
		Me.Label3.Text = "Data"
		'
		'Label29
		'
		Me.Label29.BackColor = System.Drawing.SystemColors.Control
		Me.Label29.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label29.ForeColor = System.Drawing.Color.Blue
		Me.Label29.Location = New System.Drawing.Point(128, 24)
		Me.Label29.Name = "Label29"
		Me.Label29.Size = New System.Drawing.Size(43, 13)
		Me.Label29.TabIndex = 62
		Me.Label29.Text = "(Atraso)"
		'
		'frGrpsAtraso
		'
		Me.frGrpsAtraso.BackColor = System.Drawing.SystemColors.Control
		Me.frGrpsAtraso.Controls.Add(Me.txeDtRecGrps)
		Me.frGrpsAtraso.Controls.Add(Me.Label5)
		Me.frGrpsAtraso.Controls.Add(Me.Label1)
		Me.frGrpsAtraso.Enabled = False
		Me.frGrpsAtraso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frGrpsAtraso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frGrpsAtraso.Location = New System.Drawing.Point(348, 356)
		Me.frGrpsAtraso.Name = "frGrpsAtraso"
		Me.frGrpsAtraso.Size = New System.Drawing.Size(173, 49)
		Me.frGrpsAtraso.TabIndex = 56
		Me.frGrpsAtraso.TabStop = False
		Me.frGrpsAtraso.Text = "Recolhimento Prev. Social"
		'
		'txeDtRecGrps
		'
		Me.txeDtRecGrps.AllowPromptAsInput = False
		Me.txeDtRecGrps.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeDtRecGrps.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		Me.txeDtRecGrps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeDtRecGrps.HidePromptOnLeave = True
		Me.txeDtRecGrps.Location = New System.Drawing.Point(40, 16)
		Me.txeDtRecGrps.Name = "txeDtRecGrps"
		Me.txeDtRecGrps.ResetOnPrompt = False
		Me.txeDtRecGrps.ResetOnSpace = False
		Me.txeDtRecGrps.Size = New System.Drawing.Size(79, 20)
		Me.txeDtRecGrps.TabIndex = 57
		Me.txeDtRecGrps.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(7, 19)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(30, 13)
		Me.Label5.TabIndex = 59
		Me.Label5.Text = "Data"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.Blue
		Me.Label1.Location = New System.Drawing.Point(128, 20)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(43, 13)
		Me.Label1.TabIndex = 58
		Me.Label1.Text = "(Atraso)"
		'
		'Frame10
		'
		Me.Frame10.BackColor = System.Drawing.SystemColors.Control
		Me.Frame10.Controls.Add(Me.txCodPagto)
		Me.Frame10.Controls.Add(Me.Label19)
		Me.Frame10.Controls.Add(Me.Label15)
		Me.Frame10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame10.Location = New System.Drawing.Point(348, 412)
		Me.Frame10.Name = "Frame10"
		Me.Frame10.Size = New System.Drawing.Size(173, 61)
		Me.Frame10.TabIndex = 52
		Me.Frame10.TabStop = False
		'
		'txCodPagto
		'
		Me.txCodPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCodPagto.Location = New System.Drawing.Point(12, 28)
		Me.txCodPagto.MaxLength = 5
		Me.txCodPagto.Name = "txCodPagto"
		Me.txCodPagto.Size = New System.Drawing.Size(57, 20)
		Me.txCodPagto.TabIndex = 53
		'
		'Label19
		'
		Me.Label19.BackColor = System.Drawing.SystemColors.Control
		Me.Label19.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label19.ForeColor = System.Drawing.Color.Blue
		Me.Label19.Location = New System.Drawing.Point(79, 31)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(86, 18)
		Me.Label19.TabIndex = 55
		Me.Label19.Text = "(Código Padrão)"
		'
		'Label15
		'
		Me.Label15.AutoSize = True
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Location = New System.Drawing.Point(9, 12)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(103, 13)
		Me.Label15.TabIndex = 54
		Me.Label15.Text = "Cód. de Pagto. GPS"
		'
		'frIndRecFGTS
		'
		Me.frIndRecFGTS.BackColor = System.Drawing.SystemColors.Control
		Me.frIndRecFGTS.Controls.Add(Me.opIndRecFgts_000)
		Me.frIndRecFGTS.Controls.Add(Me.opIndRecFgts_001)
		Me.frIndRecFGTS.Controls.Add(Me.opIndRecFgts_002)
		Me.frIndRecFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frIndRecFGTS.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frIndRecFGTS.Location = New System.Drawing.Point(8, 300)
		Me.frIndRecFGTS.Name = "frIndRecFGTS"
		Me.frIndRecFGTS.Size = New System.Drawing.Size(333, 41)
		Me.frIndRecFGTS.TabIndex = 45
		Me.frIndRecFGTS.TabStop = False
		Me.frIndRecFGTS.Text = "Indicador de Recolhimento FGTS"
		'
		'opIndRecFgts_000
		'
		Me.opIndRecFgts_000.BackColor = System.Drawing.SystemColors.Control
		Me.opIndRecFgts_000.Checked = True
		Me.opIndRecFgts_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opIndRecFgts_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opIndRecFgts_000.Location = New System.Drawing.Point(12, 20)
		Me.opIndRecFgts_000.Name = "opIndRecFgts_000"
		Me.opIndRecFgts_000.Size = New System.Drawing.Size(85, 17)
		Me.opIndRecFgts_000.TabIndex = 48
		Me.opIndRecFgts_000.TabStop = True
		Me.opIndRecFgts_000.Text = "No Prazo"
		Me.opIndRecFgts_000.UseVisualStyleBackColor = False
		'
		'opIndRecFgts_001
		'
		Me.opIndRecFgts_001.BackColor = System.Drawing.SystemColors.Control
		Me.opIndRecFgts_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opIndRecFgts_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opIndRecFgts_001.Location = New System.Drawing.Point(108, 20)
		Me.opIndRecFgts_001.Name = "opIndRecFgts_001"
		Me.opIndRecFgts_001.Size = New System.Drawing.Size(91, 16)
		Me.opIndRecFgts_001.TabIndex = 47
		Me.opIndRecFgts_001.TabStop = True
		Me.opIndRecFgts_001.Text = "Em Atraso"
		Me.opIndRecFgts_001.UseVisualStyleBackColor = False
		'
		'opIndRecFgts_002
		'
		Me.opIndRecFgts_002.BackColor = System.Drawing.SystemColors.Control
		Me.opIndRecFgts_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opIndRecFgts_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opIndRecFgts_002.Location = New System.Drawing.Point(208, 20)
		Me.opIndRecFgts_002.Name = "opIndRecFgts_002"
		Me.opIndRecFgts_002.Size = New System.Drawing.Size(115, 16)
		Me.opIndRecFgts_002.TabIndex = 46
		Me.opIndRecFgts_002.TabStop = True
		Me.opIndRecFgts_002.Text = "Não Informado"
		Me.opIndRecFgts_002.UseVisualStyleBackColor = False
		'
		'frIndRecGRPS
		'
		Me.frIndRecGRPS.BackColor = System.Drawing.SystemColors.Control
		Me.frIndRecGRPS.Controls.Add(Me.opIndRecGrps_000)
		Me.frIndRecGRPS.Controls.Add(Me.opIndRecGrps_001)
		Me.frIndRecGRPS.Controls.Add(Me.opIndRecGrps_002)
		Me.frIndRecGRPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frIndRecGRPS.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frIndRecGRPS.Location = New System.Drawing.Point(8, 344)
		Me.frIndRecGRPS.Name = "frIndRecGRPS"
		Me.frIndRecGRPS.Size = New System.Drawing.Size(333, 41)
		Me.frIndRecGRPS.TabIndex = 41
		Me.frIndRecGRPS.TabStop = False
		Me.frIndRecGRPS.Text = "Indicador de Recolhimento da Prev. Social"
		'
		'opIndRecGrps_000
		'
		Me.opIndRecGrps_000.BackColor = System.Drawing.SystemColors.Control
		Me.opIndRecGrps_000.Checked = True
		Me.opIndRecGrps_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opIndRecGrps_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opIndRecGrps_000.Location = New System.Drawing.Point(12, 20)
		Me.opIndRecGrps_000.Name = "opIndRecGrps_000"
		Me.opIndRecGrps_000.Size = New System.Drawing.Size(85, 17)
		Me.opIndRecGrps_000.TabIndex = 44
		Me.opIndRecGrps_000.TabStop = True
		Me.opIndRecGrps_000.Text = "No Prazo"
		Me.opIndRecGrps_000.UseVisualStyleBackColor = False
		'
		'opIndRecGrps_001
		'
		Me.opIndRecGrps_001.BackColor = System.Drawing.SystemColors.Control
		Me.opIndRecGrps_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opIndRecGrps_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opIndRecGrps_001.Location = New System.Drawing.Point(108, 20)
		Me.opIndRecGrps_001.Name = "opIndRecGrps_001"
		Me.opIndRecGrps_001.Size = New System.Drawing.Size(83, 17)
		Me.opIndRecGrps_001.TabIndex = 43
		Me.opIndRecGrps_001.TabStop = True
		Me.opIndRecGrps_001.Text = "Em Atraso"
		Me.opIndRecGrps_001.UseVisualStyleBackColor = False
		'
		'opIndRecGrps_002
		'
		Me.opIndRecGrps_002.BackColor = System.Drawing.SystemColors.Control
		Me.opIndRecGrps_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opIndRecGrps_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opIndRecGrps_002.Location = New System.Drawing.Point(208, 20)
		Me.opIndRecGrps_002.Name = "opIndRecGrps_002"
		Me.opIndRecGrps_002.Size = New System.Drawing.Size(119, 17)
		Me.opIndRecGrps_002.TabIndex = 42
		Me.opIndRecGrps_002.TabStop = True
		Me.opIndRecGrps_002.Text = "Não gera GRPS"
		Me.opIndRecGrps_002.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.cmdPLst_001)
		Me.Frame3.Controls.Add(Me.txCategTra)
		Me.Frame3.Controls.Add(Me.cmdPLst_002)
		Me.Frame3.Controls.Add(Me.txOcorrencia)
		Me.Frame3.Controls.Add(Me.txClasseContrib)
		Me.Frame3.Controls.Add(Me.Label6)
		Me.Frame3.Controls.Add(Me.Label8)
		Me.Frame3.Controls.Add(Me.Label11)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(8, 388)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Size = New System.Drawing.Size(333, 85)
		Me.Frame3.TabIndex = 32
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Conteúdo Padrão (Utilizado quando  inexistir informação cadastral)"
		'
		'cmdPLst_001
		'
		Me.cmdPLst_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPLst_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPLst_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPLst_001.Location = New System.Drawing.Point(184, 19)
		Me.cmdPLst_001.Name = "cmdPLst_001"
		Me.cmdPLst_001.Size = New System.Drawing.Size(24, 22)
		Me.cmdPLst_001.TabIndex = 37
		Me.cmdPLst_001.Text = "..."
		Me.cmdPLst_001.UseVisualStyleBackColor = False
		'
		'txCategTra
		'
		Me.txCategTra.Enabled = False
		Me.txCategTra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCategTra.Location = New System.Drawing.Point(140, 20)
		Me.txCategTra.MaxLength = 3
		Me.txCategTra.Name = "txCategTra"
		Me.txCategTra.Size = New System.Drawing.Size(41, 20)
		Me.txCategTra.TabIndex = 36
		'
		'cmdPLst_002
		'
		Me.cmdPLst_002.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPLst_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPLst_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPLst_002.Location = New System.Drawing.Point(184, 61)
		Me.cmdPLst_002.Name = "cmdPLst_002"
		Me.cmdPLst_002.Size = New System.Drawing.Size(24, 21)
		Me.cmdPLst_002.TabIndex = 35
		Me.cmdPLst_002.Text = "..."
		Me.cmdPLst_002.UseVisualStyleBackColor = False
		'
		'txOcorrencia
		'
		Me.txOcorrencia.Enabled = False
		Me.txOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txOcorrencia.Location = New System.Drawing.Point(140, 62)
		Me.txOcorrencia.MaxLength = 3
		Me.txOcorrencia.Name = "txOcorrencia"
		Me.txOcorrencia.Size = New System.Drawing.Size(41, 20)
		Me.txOcorrencia.TabIndex = 34
		'
		'txClasseContrib
		'
		Me.txClasseContrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txClasseContrib.Location = New System.Drawing.Point(140, 41)
		Me.txClasseContrib.MaxLength = 2
		Me.txClasseContrib.Name = "txClasseContrib"
		Me.txClasseContrib.Size = New System.Drawing.Size(41, 20)
		Me.txClasseContrib.TabIndex = 33
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(8, 22)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(130, 13)
		Me.Label6.TabIndex = 40
		Me.Label6.Text = "Categoria do Trabalhador"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(14, 43)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(124, 14)
		Me.Label8.TabIndex = 39
		Me.Label8.Text = "Classe de Contribuição"
		'
		'Label11
		'
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(12, 63)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(126, 13)
		Me.Label11.TabIndex = 38
		Me.Label11.Text = "Ocorrência (Ag.Nocivos)"
		'
		'cmdGeraSefip
		'
		Me.cmdGeraSefip.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGeraSefip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGeraSefip.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGeraSefip.Location = New System.Drawing.Point(568, 524)
		Me.cmdGeraSefip.Name = "cmdGeraSefip"
		Me.cmdGeraSefip.Size = New System.Drawing.Size(130, 22)
		Me.cmdGeraSefip.TabIndex = 31
		Me.cmdGeraSefip.Text = "&Geração GFIP"
		Me.cmdGeraSefip.UseVisualStyleBackColor = False
		'
		'cmdInicTabHist
		'
		Me.cmdInicTabHist.BackColor = System.Drawing.SystemColors.Control
		Me.cmdInicTabHist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdInicTabHist.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdInicTabHist.Location = New System.Drawing.Point(432, 524)
		Me.cmdInicTabHist.Name = "cmdInicTabHist"
		Me.cmdInicTabHist.Size = New System.Drawing.Size(131, 22)
		Me.cmdInicTabHist.TabIndex = 30
		Me.cmdInicTabHist.Text = "&Inicialização  Histórico"
		Me.cmdInicTabHist.UseVisualStyleBackColor = False
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage3)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage4)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage5)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage6)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage7)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage8)
		Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab1.Location = New System.Drawing.Point(4, 92)
		Me.SSTab1.Multiline = True
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.ShowToolTips = True
		Me.SSTab1.Size = New System.Drawing.Size(691, 204)
		Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab1.Tab = 0
		Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab1.TabIndex = 1
		Me.SSTab1.TabMaxWidth = 0
		'
		'SSTab1_TabPage0
		'
		Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage0.Controls.Add(Me.Frame13)
		Me.SSTab1_TabPage0.Controls.Add(Me.Frame11)
		Me.SSTab1_TabPage0.Controls.Add(Me.txTel)
		Me.SSTab1_TabPage0.Controls.Add(Me.txRamalResp)
		Me.SSTab1_TabPage0.Controls.Add(Me.txFax)
		Me.SSTab1_TabPage0.Controls.Add(Me.txeCPF)
		Me.SSTab1_TabPage0.Controls.Add(Me.Label23)
		Me.SSTab1_TabPage0.Controls.Add(Me.Label24)
		Me.SSTab1_TabPage0.Controls.Add(Me.Label27)
		Me.SSTab1_TabPage0.Controls.Add(Me.Label28)
		Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
		Me.SSTab1_TabPage0.Size = New System.Drawing.Size(683, 176)
		Me.SSTab1_TabPage0.TabIndex = 0
		Me.SSTab1_TabPage0.Text = "Geral"
		'
		'Frame13
		'
		Me.Frame13.BackColor = System.Drawing.SystemColors.Control
		Me.Frame13.Controls.Add(Me.chkRec13Sal)
		Me.Frame13.Controls.Add(Me.txeCompet13)
		Me.Frame13.Controls.Add(Me.Label12)
		Me.Frame13.Controls.Add(Me.Label18)
		Me.Frame13.Controls.Add(Me.Label17)
		Me.Frame13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame13.Location = New System.Drawing.Point(228, 20)
		Me.Frame13.Name = "Frame13"
		Me.Frame13.Size = New System.Drawing.Size(437, 137)
		Me.Frame13.TabIndex = 121
		Me.Frame13.TabStop = False
		'
		'chkRec13Sal
		'
		Me.chkRec13Sal.BackColor = System.Drawing.SystemColors.Control
		Me.chkRec13Sal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRec13Sal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRec13Sal.Location = New System.Drawing.Point(16, 20)
		Me.chkRec13Sal.Name = "chkRec13Sal"
		Me.chkRec13Sal.Size = New System.Drawing.Size(339, 16)
		Me.chkRec13Sal.TabIndex = 122
		Me.chkRec13Sal.Text = "Recolhimento Prev. Social   Ref. 13.Salário (Competência 13)"
		Me.chkRec13Sal.UseVisualStyleBackColor = False
		'
		'txeCompet13
		'
		Me.txeCompet13.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeCompet13.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		Me.txeCompet13.Enabled = False
		Me.txeCompet13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCompet13.HidePromptOnLeave = True
		Me.txeCompet13.Location = New System.Drawing.Point(248, 76)
		Me.txeCompet13.Mask = "####\/##"
		Me.txeCompet13.Name = "txeCompet13"
		Me.txeCompet13.ResetOnPrompt = False
		Me.txeCompet13.ResetOnSpace = False
		Me.txeCompet13.Size = New System.Drawing.Size(62, 20)
		Me.txeCompet13.TabIndex = 123
		Me.txeCompet13.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label12
		'
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(20, 52)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(402, 30)
		Me.Label12.TabIndex = 126
		Me.Label12.Text = "Procedimento exclusivo para a competência 12 (recolhimento dezembro), quando o 13." & _
			" Salário é pago em competência anterior."
		'
		'Label18
		'
		Me.Label18.BackColor = System.Drawing.SystemColors.Control
		Me.Label18.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label18.ForeColor = System.Drawing.Color.Blue
		Me.Label18.Location = New System.Drawing.Point(324, 80)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(93, 13)
		Me.Label18.TabIndex = 125
		Me.Label18.Text = "(Clique em Busca)"
		'
		'Label17
		'
		Me.Label17.AutoSize = True
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(60, 80)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(186, 13)
		Me.Label17.TabIndex = 124
		Me.Label17.Text = "Informe a competência de pagamento"
		'
		'Frame11
		'
		Me.Frame11.BackColor = System.Drawing.SystemColors.Control
		Me.Frame11.Controls.Add(Me.Frame1)
		Me.Frame11.Controls.Add(Me.txeCompet)
		Me.Frame11.Controls.Add(Me.Label4)
		Me.Frame11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame11.Location = New System.Drawing.Point(20, 20)
		Me.Frame11.Name = "Frame11"
		Me.Frame11.Size = New System.Drawing.Size(185, 137)
		Me.Frame11.TabIndex = 116
		Me.Frame11.TabStop = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.opTpProc_001)
		Me.Frame1.Controls.Add(Me.opTpProc_000)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(12, 48)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(161, 65)
		Me.Frame1.TabIndex = 117
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Tipo de Processamento"
		'
		'opTpProc_001
		'
		Me.opTpProc_001.BackColor = System.Drawing.SystemColors.Control
		Me.opTpProc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTpProc_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTpProc_001.Location = New System.Drawing.Point(32, 40)
		Me.opTpProc_001.Name = "opTpProc_001"
		Me.opTpProc_001.Size = New System.Drawing.Size(101, 16)
		Me.opTpProc_001.TabIndex = 119
		Me.opTpProc_001.TabStop = True
		Me.opTpProc_001.Text = "Filial Empresa"
		Me.ToolTip1.SetToolTip(Me.opTpProc_001, "Este tipo de processamento trata cada filial como se fosse um empresa independent" & _
				"e, é utilizado em situações muito específicas, não é o padrão.")
		Me.opTpProc_001.UseVisualStyleBackColor = False
		'
		'opTpProc_000
		'
		Me.opTpProc_000.BackColor = System.Drawing.SystemColors.Control
		Me.opTpProc_000.Checked = True
		Me.opTpProc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTpProc_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTpProc_000.Location = New System.Drawing.Point(32, 20)
		Me.opTpProc_000.Name = "opTpProc_000"
		Me.opTpProc_000.Size = New System.Drawing.Size(92, 16)
		Me.opTpProc_000.TabIndex = 118
		Me.opTpProc_000.TabStop = True
		Me.opTpProc_000.Text = "Empresa"
		Me.opTpProc_000.UseVisualStyleBackColor = False
		'
		'txeCompet
		'
		Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCompet.HidePromptOnLeave = True
		Me.txeCompet.Location = New System.Drawing.Point(76, 16)
		Me.txeCompet.Mask = "####\/##"
		Me.txeCompet.Name = "txeCompet"
		Me.txeCompet.ResetOnPrompt = False
		Me.txeCompet.ResetOnSpace = False
		Me.txeCompet.Size = New System.Drawing.Size(62, 20)
		Me.txeCompet.TabIndex = 0
		Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(4, 20)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(69, 13)
		Me.Label4.TabIndex = 120
		Me.Label4.Text = "Competência"
		'
		'txTel
		'
		Me.txTel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txTel.Location = New System.Drawing.Point(64, 80)
		Me.txTel.MaxLength = 15
		Me.txTel.Name = "txTel"
		Me.txTel.Size = New System.Drawing.Size(133, 20)
		Me.txTel.TabIndex = 5
		'
		'txRamalResp
		'
		Me.txRamalResp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txRamalResp.Location = New System.Drawing.Point(256, 80)
		Me.txRamalResp.MaxLength = 6
		Me.txRamalResp.Name = "txRamalResp"
		Me.txRamalResp.Size = New System.Drawing.Size(64, 20)
		Me.txRamalResp.TabIndex = 4
		'
		'txFax
		'
		Me.txFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txFax.Location = New System.Drawing.Point(360, 80)
		Me.txFax.MaxLength = 15
		Me.txFax.Name = "txFax"
		Me.txFax.Size = New System.Drawing.Size(157, 20)
		Me.txFax.TabIndex = 3
		'
		'txeCPF
		'
		Me.txeCPF.AllowPromptAsInput = False
		Me.txeCPF.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeCPF.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		Me.txeCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCPF.HidePromptOnLeave = True
		Me.txeCPF.Location = New System.Drawing.Point(64, 52)
		Me.txeCPF.Name = "txeCPF"
		Me.txeCPF.ResetOnPrompt = False
		Me.txeCPF.ResetOnSpace = False
		Me.txeCPF.Size = New System.Drawing.Size(129, 20)
		Me.txeCPF.TabIndex = 22
		Me.txeCPF.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
		'
		'Label23
		'
		Me.Label23.AutoSize = True
		Me.Label23.BackColor = System.Drawing.SystemColors.Control
		Me.Label23.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label23.Location = New System.Drawing.Point(28, 24)
		Me.Label23.Name = "Label23"
		Me.Label23.Size = New System.Drawing.Size(35, 13)
		Me.Label23.TabIndex = 28
		Me.Label23.Text = "Nome"
		'
		'Label24
		'
		Me.Label24.AutoSize = True
		Me.Label24.BackColor = System.Drawing.SystemColors.Control
		Me.Label24.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label24.Location = New System.Drawing.Point(28, 52)
		Me.Label24.Name = "Label24"
		Me.Label24.Size = New System.Drawing.Size(27, 13)
		Me.Label24.TabIndex = 27
		Me.Label24.Text = "CPF"
		'
		'Label27
		'
		Me.Label27.AutoSize = True
		Me.Label27.BackColor = System.Drawing.SystemColors.Control
		Me.Label27.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label27.Location = New System.Drawing.Point(336, 80)
		Me.Label27.Name = "Label27"
		Me.Label27.Size = New System.Drawing.Size(24, 13)
		Me.Label27.TabIndex = 24
		Me.Label27.Text = "Fax"
		'
		'Label28
		'
		Me.Label28.AutoSize = True
		Me.Label28.BackColor = System.Drawing.SystemColors.Control
		Me.Label28.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label28.Location = New System.Drawing.Point(20, 108)
		Me.Label28.Name = "Label28"
		Me.Label28.Size = New System.Drawing.Size(35, 13)
		Me.Label28.TabIndex = 23
		Me.Label28.Text = "E-mail"
		'
		'SSTab1_TabPage1
		'
		Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage1.Controls.Add(Me.Frame6)
		Me.SSTab1_TabPage1.Controls.Add(Me.Frame7)
		Me.SSTab1_TabPage1.Controls.Add(Me.Frame8)
		Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
		Me.SSTab1_TabPage1.Size = New System.Drawing.Size(683, 176)
		Me.SSTab1_TabPage1.TabIndex = 1
		Me.SSTab1_TabPage1.Text = "Recolhimento"
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.lstCdRec)
		Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(12, 8)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.Size = New System.Drawing.Size(329, 161)
		Me.Frame6.TabIndex = 102
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Seleção do Código de Recolhimento Origem (Cad. GPS)"
		'
		'lstCdRec
		'
		Me.lstCdRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstCdRec.Location = New System.Drawing.Point(8, 24)
		Me.lstCdRec.Name = "lstCdRec"
		Me.lstCdRec.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
		Me.lstCdRec.Size = New System.Drawing.Size(309, 121)
		Me.lstCdRec.Sorted = True
		Me.lstCdRec.TabIndex = 103
		'
		'Frame7
		'
		Me.Frame7.BackColor = System.Drawing.SystemColors.Control
		Me.Frame7.Controls.Add(Me.cmdPLst_000)
		Me.Frame7.Controls.Add(Me.txCodRec)
		Me.Frame7.Controls.Add(Me.Label7)
		Me.Frame7.Controls.Add(Me.lbCodRec)
		Me.Frame7.Controls.Add(Me.Label10)
		Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame7.Location = New System.Drawing.Point(348, 8)
		Me.Frame7.Name = "Frame7"
		Me.Frame7.Size = New System.Drawing.Size(325, 69)
		Me.Frame7.TabIndex = 104
		Me.Frame7.TabStop = False
		Me.Frame7.Text = "Código de Recolhimento Destino"
		'
		'cmdPLst_000
		'
		Me.cmdPLst_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPLst_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPLst_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPLst_000.Location = New System.Drawing.Point(96, 19)
		Me.cmdPLst_000.Name = "cmdPLst_000"
		Me.cmdPLst_000.Size = New System.Drawing.Size(24, 22)
		Me.cmdPLst_000.TabIndex = 106
		Me.cmdPLst_000.Text = "..."
		Me.cmdPLst_000.UseVisualStyleBackColor = False
		'
		'txCodRec
		'
		Me.txCodRec.Enabled = False
		Me.txCodRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCodRec.Location = New System.Drawing.Point(52, 20)
		Me.txCodRec.MaxLength = 3
		Me.txCodRec.Name = "txCodRec"
		Me.txCodRec.Size = New System.Drawing.Size(41, 20)
		Me.txCodRec.TabIndex = 105
		Me.txCodRec.Text = " "
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.Color.Blue
		Me.Label7.Location = New System.Drawing.Point(12, 40)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(293, 26)
		Me.Label7.TabIndex = 109
		Me.Label7.Text = "Selecione o código sob o qual o recolhimento será gerado. Pode ser igual ou difer" & _
			"ente do código origem."
		'
		'lbCodRec
		'
		Me.lbCodRec.AutoSize = True
		Me.lbCodRec.BackColor = System.Drawing.SystemColors.Control
		Me.lbCodRec.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lbCodRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbCodRec.ForeColor = System.Drawing.Color.Blue
		Me.lbCodRec.Location = New System.Drawing.Point(120, 24)
		Me.lbCodRec.Name = "lbCodRec"
		Me.lbCodRec.Size = New System.Drawing.Size(54, 13)
		Me.lbCodRec.TabIndex = 108
		Me.lbCodRec.Text = "lbCodRec"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(9, 23)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(40, 13)
		Me.Label10.TabIndex = 107
		Me.Label10.Text = "Código"
		'
		'Frame8
		'
		Me.Frame8.BackColor = System.Drawing.SystemColors.Control
		Me.Frame8.Controls.Add(Me.chkProcUnif)
		Me.Frame8.Controls.Add(Me.chkGlobal)
		Me.Frame8.Controls.Add(Me.Label20)
		Me.Frame8.Controls.Add(Me.Label22)
		Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame8.Location = New System.Drawing.Point(348, 80)
		Me.Frame8.Name = "Frame8"
		Me.Frame8.Size = New System.Drawing.Size(325, 89)
		Me.Frame8.TabIndex = 110
		Me.Frame8.TabStop = False
		'
		'chkProcUnif
		'
		Me.chkProcUnif.BackColor = System.Drawing.SystemColors.Control
		Me.chkProcUnif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkProcUnif.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkProcUnif.Location = New System.Drawing.Point(11, 60)
		Me.chkProcUnif.Name = "chkProcUnif"
		Me.chkProcUnif.Size = New System.Drawing.Size(133, 17)
		Me.chkProcUnif.TabIndex = 112
		Me.chkProcUnif.Text = "Processo Unificação"
		Me.chkProcUnif.UseVisualStyleBackColor = False
		'
		'chkGlobal
		'
		Me.chkGlobal.BackColor = System.Drawing.SystemColors.Control
		Me.chkGlobal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkGlobal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkGlobal.Location = New System.Drawing.Point(11, 20)
		Me.chkGlobal.Name = "chkGlobal"
		Me.chkGlobal.Size = New System.Drawing.Size(136, 16)
		Me.chkGlobal.TabIndex = 111
		Me.chkGlobal.Text = "Processamento Global"
		Me.ToolTip1.SetToolTip(Me.chkGlobal, "Esta opção gera a GFIP para todas as empresas do Cadastro de Empresas.")
		Me.chkGlobal.UseVisualStyleBackColor = False
		'
		'Label20
		'
		Me.Label20.BackColor = System.Drawing.SystemColors.Control
		Me.Label20.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label20.ForeColor = System.Drawing.Color.Blue
		Me.Label20.Location = New System.Drawing.Point(156, 44)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(161, 39)
		Me.Label20.TabIndex = 114
		Me.Label20.Text = "Utlizado para unificar empresas e filiais separadas. Depende de parametrização es" & _
			"pecial."
		'
		'Label22
		'
		Me.Label22.BackColor = System.Drawing.SystemColors.Control
		Me.Label22.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label22.ForeColor = System.Drawing.Color.Blue
		Me.Label22.Location = New System.Drawing.Point(156, 12)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(163, 27)
		Me.Label22.TabIndex = 113
		Me.Label22.Text = "Gera todas as empresas em um único meio magnetico."
		'
		'SSTab1_TabPage2
		'
		Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage2.Controls.Add(Me.Label9)
		Me.SSTab1_TabPage2.Controls.Add(Me.Label2)
		Me.SSTab1_TabPage2.Controls.Add(Me.grCot)
		Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
		Me.SSTab1_TabPage2.Size = New System.Drawing.Size(683, 176)
		Me.SSTab1_TabPage2.TabIndex = 2
		Me.SSTab1_TabPage2.Text = "Lista de Folhas"
		'
		'Label9
		'
		Me.Label9.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.SystemColors.Window
		Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.Color.Blue
		Me.Label9.Location = New System.Drawing.Point(88, 8)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(556, 13)
		Me.Label9.TabIndex = 100
		Me.Label9.Text = "(Assinale as folhas integrantes da GFIP. No recolhimento referente a dezembro ide" & _
			"ntifique o 13.Sal. e Compl. 13.Sal.)"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 8)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(78, 13)
		Me.Label2.TabIndex = 101
		Me.Label2.Text = "Lista de Folhas"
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
		Me.grCot.GridLineWidth = CType(0, Short)
		Me.grCot.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightWithFocus
		Me.grCot.Location = New System.Drawing.Point(8, 24)
		Me.grCot.Name = "grCot"
		Me.grCot.Redraw = False
		Me.grCot.Rows = 3
		Me.grCot.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarVertical
		Me.grCot.Size = New System.Drawing.Size(669, 145)
		Me.grCot.TabIndex = 99
		Me.grCot.WordWrap = True
		'
		'SSTab1_TabPage3
		'
		Me.SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage3.Controls.Add(Me.Frame12)
		Me.SSTab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage3.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage3.Name = "SSTab1_TabPage3"
		Me.SSTab1_TabPage3.Size = New System.Drawing.Size(683, 176)
		Me.SSTab1_TabPage3.TabIndex = 3
		Me.SSTab1_TabPage3.Text = "Finalidade"
		'
		'Frame12
		'
		Me.Frame12.BackColor = System.Drawing.SystemColors.Control
		Me.Frame12.Controls.Add(Me.opFinalidade_005)
		Me.Frame12.Controls.Add(Me.opFinalidade_001)
		Me.Frame12.Controls.Add(Me.opFinalidade_002)
		Me.Frame12.Controls.Add(Me.opFinalidade_003)
		Me.Frame12.Controls.Add(Me.opFinalidade_004)
		Me.Frame12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame12.Location = New System.Drawing.Point(16, 16)
		Me.Frame12.Name = "Frame12"
		Me.Frame12.Size = New System.Drawing.Size(653, 149)
		Me.Frame12.TabIndex = 93
		Me.Frame12.TabStop = False
		Me.Frame12.Text = "Situação da Declaração"
		'
		'opFinalidade_005
		'
		Me.opFinalidade_005.BackColor = System.Drawing.SystemColors.Control
		Me.opFinalidade_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opFinalidade_005.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opFinalidade_005.Location = New System.Drawing.Point(12, 116)
		Me.opFinalidade_005.Name = "opFinalidade_005"
		Me.opFinalidade_005.Size = New System.Drawing.Size(470, 21)
		Me.opFinalidade_005.TabIndex = 98
		Me.opFinalidade_005.TabStop = True
		Me.opFinalidade_005.Text = "Confirmação Informações Anteriores - Rec./Decl. ao FGTS e Declaração à Previdênci" & _
			"a"
		Me.opFinalidade_005.UseVisualStyleBackColor = False
		'
		'opFinalidade_001
		'
		Me.opFinalidade_001.BackColor = System.Drawing.SystemColors.Control
		Me.opFinalidade_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opFinalidade_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opFinalidade_001.Location = New System.Drawing.Point(12, 24)
		Me.opFinalidade_001.Name = "opFinalidade_001"
		Me.opFinalidade_001.Size = New System.Drawing.Size(330, 16)
		Me.opFinalidade_001.TabIndex = 97
		Me.opFinalidade_001.TabStop = True
		Me.opFinalidade_001.Text = "Recolhimento ao FGTS e Declaração à Previdência"
		Me.opFinalidade_001.UseVisualStyleBackColor = False
		'
		'opFinalidade_002
		'
		Me.opFinalidade_002.BackColor = System.Drawing.SystemColors.Control
		Me.opFinalidade_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opFinalidade_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opFinalidade_002.Location = New System.Drawing.Point(12, 44)
		Me.opFinalidade_002.Name = "opFinalidade_002"
		Me.opFinalidade_002.Size = New System.Drawing.Size(282, 21)
		Me.opFinalidade_002.TabIndex = 96
		Me.opFinalidade_002.TabStop = True
		Me.opFinalidade_002.Text = "Declaração para FGTS e à Previdência"
		Me.opFinalidade_002.UseVisualStyleBackColor = False
		'
		'opFinalidade_003
		'
		Me.opFinalidade_003.BackColor = System.Drawing.SystemColors.Control
		Me.opFinalidade_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opFinalidade_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opFinalidade_003.Location = New System.Drawing.Point(12, 68)
		Me.opFinalidade_003.Name = "opFinalidade_003"
		Me.opFinalidade_003.Size = New System.Drawing.Size(634, 21)
		Me.opFinalidade_003.TabIndex = 95
		Me.opFinalidade_003.TabStop = True
		Me.opFinalidade_003.Text = "Retificação de Recolhimento ao FGTS e Declaração à Previdência       (Desativado " & _
			"a partif da Sefip 8.4)"
		Me.opFinalidade_003.UseVisualStyleBackColor = False
		'
		'opFinalidade_004
		'
		Me.opFinalidade_004.BackColor = System.Drawing.SystemColors.Control
		Me.opFinalidade_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opFinalidade_004.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opFinalidade_004.Location = New System.Drawing.Point(12, 92)
		Me.opFinalidade_004.Name = "opFinalidade_004"
		Me.opFinalidade_004.Size = New System.Drawing.Size(586, 21)
		Me.opFinalidade_004.TabIndex = 94
		Me.opFinalidade_004.TabStop = True
		Me.opFinalidade_004.Text = "Retificação de Declaração ao FGTS e à Previdência      (Desativado a partif da Sefi" & _
			"p 8.4)"
		Me.opFinalidade_004.UseVisualStyleBackColor = False
		'
		'SSTab1_TabPage4
		'
		Me.SSTab1_TabPage4.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage4.Controls.Add(Me.Label36)
		Me.SSTab1_TabPage4.Controls.Add(Me.Label35)
		Me.SSTab1_TabPage4.Controls.Add(Me.Label34)
		Me.SSTab1_TabPage4.Controls.Add(Me.chkInclResc)
		Me.SSTab1_TabPage4.Controls.Add(Me.cmdDesColTodos)
		Me.SSTab1_TabPage4.Controls.Add(Me.cmdSelColTodos)
		Me.SSTab1_TabPage4.Controls.Add(Me.lstColab)
		Me.SSTab1_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage4.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage4.Name = "SSTab1_TabPage4"
		Me.SSTab1_TabPage4.Size = New System.Drawing.Size(683, 176)
		Me.SSTab1_TabPage4.TabIndex = 4
		Me.SSTab1_TabPage4.Text = "Colaboradores"
		'
		'Label36
		'
		Me.Label36.BackColor = System.Drawing.SystemColors.Control
		Me.Label36.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label36.ForeColor = System.Drawing.Color.Red
		Me.Label36.Location = New System.Drawing.Point(412, 136)
		Me.Label36.Name = "Label36"
		Me.Label36.Size = New System.Drawing.Size(273, 30)
		Me.Label36.TabIndex = 90
		Me.Label36.Text = "Para a geração da GFIP normal não deve ser selecionado nenhum colaborador."
		'
		'Label35
		'
		Me.Label35.BackColor = System.Drawing.SystemColors.Control
		Me.Label35.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label35.ForeColor = System.Drawing.Color.Blue
		Me.Label35.Location = New System.Drawing.Point(412, 100)
		Me.Label35.Name = "Label35"
		Me.Label35.Size = New System.Drawing.Size(257, 26)
		Me.Label35.TabIndex = 91
		Me.Label35.Text = "Listas de seleção excessivamente grandes podem provocar demora no processo de ger" & _
			"ação."
		'
		'Label34
		'
		Me.Label34.BackColor = System.Drawing.SystemColors.Control
		Me.Label34.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label34.ForeColor = System.Drawing.Color.Blue
		Me.Label34.Location = New System.Drawing.Point(412, 64)
		Me.Label34.Name = "Label34"
		Me.Label34.Size = New System.Drawing.Size(257, 31)
		Me.Label34.TabIndex = 92
		Me.Label34.Text = "A partir da seleção de colaboradores a GFIP é gerada somente para os colaborador" & _
			"es selecionados."
		'
		'chkInclResc
		'
		Me.chkInclResc.BackColor = System.Drawing.SystemColors.Control
		Me.chkInclResc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkInclResc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkInclResc.Location = New System.Drawing.Point(512, 8)
		Me.chkInclResc.Name = "chkInclResc"
		Me.chkInclResc.Size = New System.Drawing.Size(162, 17)
		Me.chkInclResc.TabIndex = 86
		Me.chkInclResc.Text = "Inclui Rescindidos na Lista"
		Me.chkInclResc.UseVisualStyleBackColor = False
		'
		'cmdDesColTodos
		'
		Me.cmdDesColTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesColTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesColTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesColTodos.Location = New System.Drawing.Point(544, 32)
		Me.cmdDesColTodos.Name = "cmdDesColTodos"
		Me.cmdDesColTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesColTodos.TabIndex = 87
		Me.cmdDesColTodos.Text = "&Desmarca Todos"
		Me.cmdDesColTodos.UseVisualStyleBackColor = False
		'
		'cmdSelColTodos
		'
		Me.cmdSelColTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelColTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelColTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelColTodos.Location = New System.Drawing.Point(428, 32)
		Me.cmdSelColTodos.Name = "cmdSelColTodos"
		Me.cmdSelColTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelColTodos.TabIndex = 88
		Me.cmdSelColTodos.Text = "&Seleciona Todos"
		Me.cmdSelColTodos.UseVisualStyleBackColor = False
		'
		'lstColab
		'
		Me.lstColab.CheckOnClick = True
		Me.lstColab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstColab.Location = New System.Drawing.Point(8, 16)
		Me.lstColab.Name = "lstColab"
		Me.lstColab.Size = New System.Drawing.Size(397, 139)
		Me.lstColab.TabIndex = 89
		'
		'SSTab1_TabPage5
		'
		Me.SSTab1_TabPage5.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage5.Controls.Add(Me.Label37)
		Me.SSTab1_TabPage5.Controls.Add(Me.Label38)
		Me.SSTab1_TabPage5.Controls.Add(Me.Label39)
		Me.SSTab1_TabPage5.Controls.Add(Me.Label40)
		Me.SSTab1_TabPage5.Controls.Add(Me.Label41)
		Me.SSTab1_TabPage5.Controls.Add(Me.Label42)
		Me.SSTab1_TabPage5.Controls.Add(Me.Label43)
		Me.SSTab1_TabPage5.Controls.Add(Me.Label45)
		Me.SSTab1_TabPage5.Controls.Add(Me.Label46)
		Me.SSTab1_TabPage5.Controls.Add(Me.txProcesso)
		Me.SSTab1_TabPage5.Controls.Add(Me.txAnoProcesso)
		Me.SSTab1_TabPage5.Controls.Add(Me.txVaraJCJ)
		Me.SSTab1_TabPage5.Controls.Add(Me.txPeriodoInicio)
		Me.SSTab1_TabPage5.Controls.Add(Me.txPeriodoFim)
		Me.SSTab1_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage5.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage5.Name = "SSTab1_TabPage5"
		Me.SSTab1_TabPage5.Size = New System.Drawing.Size(683, 176)
		Me.SSTab1_TabPage5.TabIndex = 5
		Me.SSTab1_TabPage5.Text = "Dissídio Coletivo"
		'
		'Label37
		'
		Me.Label37.AutoSize = True
		Me.Label37.BackColor = System.Drawing.SystemColors.Control
		Me.Label37.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label37.Location = New System.Drawing.Point(40, 32)
		Me.Label37.Name = "Label37"
		Me.Label37.Size = New System.Drawing.Size(51, 13)
		Me.Label37.TabIndex = 77
		Me.Label37.Text = "Processo"
		'
		'Label38
		'
		Me.Label38.AutoSize = True
		Me.Label38.BackColor = System.Drawing.SystemColors.Control
		Me.Label38.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label38.Location = New System.Drawing.Point(20, 60)
		Me.Label38.Name = "Label38"
		Me.Label38.Size = New System.Drawing.Size(73, 13)
		Me.Label38.TabIndex = 78
		Me.Label38.Text = "Ano Processo"
		'
		'Label39
		'
		Me.Label39.AutoSize = True
		Me.Label39.BackColor = System.Drawing.SystemColors.Control
		Me.Label39.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label39.Location = New System.Drawing.Point(44, 92)
		Me.Label39.Name = "Label39"
		Me.Label39.Size = New System.Drawing.Size(51, 13)
		Me.Label39.TabIndex = 79
		Me.Label39.Text = "Vara/JCJ"
		'
		'Label40
		'
		Me.Label40.AutoSize = True
		Me.Label40.BackColor = System.Drawing.SystemColors.Control
		Me.Label40.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label40.Location = New System.Drawing.Point(20, 120)
		Me.Label40.Name = "Label40"
		Me.Label40.Size = New System.Drawing.Size(75, 13)
		Me.Label40.TabIndex = 80
		Me.Label40.Text = "Período Início"
		'
		'Label41
		'
		Me.Label41.AutoSize = True
		Me.Label41.BackColor = System.Drawing.SystemColors.Control
		Me.Label41.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label41.Location = New System.Drawing.Point(28, 144)
		Me.Label41.Name = "Label41"
		Me.Label41.Size = New System.Drawing.Size(64, 13)
		Me.Label41.TabIndex = 81
		Me.Label41.Text = "Período Fim"
		'
		'Label42
		'
		Me.Label42.BackColor = System.Drawing.SystemColors.Control
		Me.Label42.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label42.ForeColor = System.Drawing.Color.Blue
		Me.Label42.Location = New System.Drawing.Point(8, 8)
		Me.Label42.Name = "Label42"
		Me.Label42.Size = New System.Drawing.Size(645, 13)
		Me.Label42.TabIndex = 82
		Me.Label42.Text = "Informações destinadas ao recolhimento de diferenças de dissídio coletivo (Recolh" & _
			"imento 650 e 660)."
		'
		'Label43
		'
		Me.Label43.BackColor = System.Drawing.SystemColors.Control
		Me.Label43.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label43.ForeColor = System.Drawing.Color.Blue
		Me.Label43.Location = New System.Drawing.Point(192, 68)
		Me.Label43.Name = "Label43"
		Me.Label43.Size = New System.Drawing.Size(87, 13)
		Me.Label43.TabIndex = 83
		Me.Label43.Text = "(Formato AAAA)"
		'
		'Label45
		'
		Me.Label45.BackColor = System.Drawing.SystemColors.Control
		Me.Label45.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label45.ForeColor = System.Drawing.Color.Blue
		Me.Label45.Location = New System.Drawing.Point(192, 120)
		Me.Label45.Name = "Label45"
		Me.Label45.Size = New System.Drawing.Size(113, 26)
		Me.Label45.TabIndex = 84
		Me.Label45.Text = "(Formato AAAAMM)"
		'
		'Label46
		'
		Me.Label46.BackColor = System.Drawing.SystemColors.Control
		Me.Label46.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label46.ForeColor = System.Drawing.Color.Blue
		Me.Label46.Location = New System.Drawing.Point(192, 148)
		Me.Label46.Name = "Label46"
		Me.Label46.Size = New System.Drawing.Size(101, 13)
		Me.Label46.TabIndex = 85
		Me.Label46.Text = "(Formato AAAAMM)"
		'
		'txProcesso
		'
		Me.txProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txProcesso.Location = New System.Drawing.Point(96, 32)
		Me.txProcesso.MaxLength = 11
		Me.txProcesso.Name = "txProcesso"
		Me.txProcesso.Size = New System.Drawing.Size(109, 20)
		Me.txProcesso.TabIndex = 72
		'
		'txAnoProcesso
		'
		Me.txAnoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txAnoProcesso.Location = New System.Drawing.Point(96, 60)
		Me.txAnoProcesso.MaxLength = 4
		Me.txAnoProcesso.Name = "txAnoProcesso"
		Me.txAnoProcesso.Size = New System.Drawing.Size(85, 20)
		Me.txAnoProcesso.TabIndex = 73
		'
		'txVaraJCJ
		'
		Me.txVaraJCJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txVaraJCJ.Location = New System.Drawing.Point(96, 88)
		Me.txVaraJCJ.MaxLength = 5
		Me.txVaraJCJ.Name = "txVaraJCJ"
		Me.txVaraJCJ.Size = New System.Drawing.Size(85, 20)
		Me.txVaraJCJ.TabIndex = 74
		'
		'txPeriodoInicio
		'
		Me.txPeriodoInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txPeriodoInicio.Location = New System.Drawing.Point(96, 116)
		Me.txPeriodoInicio.MaxLength = 6
		Me.txPeriodoInicio.Name = "txPeriodoInicio"
		Me.txPeriodoInicio.Size = New System.Drawing.Size(85, 20)
		Me.txPeriodoInicio.TabIndex = 75
		'
		'txPeriodoFim
		'
		Me.txPeriodoFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txPeriodoFim.Location = New System.Drawing.Point(96, 144)
		Me.txPeriodoFim.MaxLength = 6
		Me.txPeriodoFim.Name = "txPeriodoFim"
		Me.txPeriodoFim.Size = New System.Drawing.Size(85, 20)
		Me.txPeriodoFim.TabIndex = 76
		'
		'SSTab1_TabPage6
		'
		Me.SSTab1_TabPage6.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage6.Controls.Add(Me.Label48)
		Me.SSTab1_TabPage6.Controls.Add(Me.Label47)
		Me.SSTab1_TabPage6.Controls.Add(Me.Label44)
		Me.SSTab1_TabPage6.Controls.Add(Me.cmdDesmFilTodos)
		Me.SSTab1_TabPage6.Controls.Add(Me.cmdSelFilTodos)
		Me.SSTab1_TabPage6.Controls.Add(Me.lstFilial)
		Me.SSTab1_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage6.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage6.Name = "SSTab1_TabPage6"
		Me.SSTab1_TabPage6.Size = New System.Drawing.Size(683, 176)
		Me.SSTab1_TabPage6.TabIndex = 6
		Me.SSTab1_TabPage6.Text = "Filiais"
		'
		'Label48
		'
		Me.Label48.BackColor = System.Drawing.SystemColors.Control
		Me.Label48.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label48.ForeColor = System.Drawing.Color.Blue
		Me.Label48.Location = New System.Drawing.Point(420, 8)
		Me.Label48.Name = "Label48"
		Me.Label48.Size = New System.Drawing.Size(250, 26)
		Me.Label48.TabIndex = 130
		Me.Label48.Text = "A partir da seleção de filiais a GFIP é gerada somente para as filiais selecionad" & _
			"as."
		'
		'Label47
		'
		Me.Label47.BackColor = System.Drawing.SystemColors.Control
		Me.Label47.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label47.ForeColor = System.Drawing.Color.Blue
		Me.Label47.Location = New System.Drawing.Point(420, 40)
		Me.Label47.Name = "Label47"
		Me.Label47.Size = New System.Drawing.Size(253, 26)
		Me.Label47.TabIndex = 131
		Me.Label47.Text = "Listas de seleção excessivamente grandes podem provocar demora no processo de ger" & _
			"ação."
		'
		'Label44
		'
		Me.Label44.BackColor = System.Drawing.SystemColors.Control
		Me.Label44.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label44.ForeColor = System.Drawing.Color.Red
		Me.Label44.Location = New System.Drawing.Point(420, 72)
		Me.Label44.Name = "Label44"
		Me.Label44.Size = New System.Drawing.Size(257, 39)
		Me.Label44.TabIndex = 132
		Me.Label44.Text = "Para a geração da GFIP normal não é necessário haver nenhuma seleção, esta deve s" & _
			"er usada para gerações pontuais e bem específicas."
		'
		'cmdDesmFilTodos
		'
		Me.cmdDesmFilTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmFilTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmFilTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmFilTodos.Location = New System.Drawing.Point(420, 140)
		Me.cmdDesmFilTodos.Name = "cmdDesmFilTodos"
		Me.cmdDesmFilTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesmFilTodos.TabIndex = 127
		Me.cmdDesmFilTodos.Text = "&Desmarca Todos"
		Me.cmdDesmFilTodos.UseVisualStyleBackColor = False
		'
		'cmdSelFilTodos
		'
		Me.cmdSelFilTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelFilTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelFilTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelFilTodos.Location = New System.Drawing.Point(420, 116)
		Me.cmdSelFilTodos.Name = "cmdSelFilTodos"
		Me.cmdSelFilTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelFilTodos.TabIndex = 128
		Me.cmdSelFilTodos.Text = "&Seleciona Todos"
		Me.cmdSelFilTodos.UseVisualStyleBackColor = False
		'
		'lstFilial
		'
		Me.lstFilial.CheckOnClick = True
		Me.lstFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstFilial.ItemDataValues = "lstFilial\r0"
		Me.lstFilial.Location = New System.Drawing.Point(12, 16)
		Me.lstFilial.Name = "lstFilial"
		Me.lstFilial.Size = New System.Drawing.Size(397, 139)
		Me.lstFilial.TabIndex = 129
		'
		'SSTab1_TabPage7
		'
		Me.SSTab1_TabPage7.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage7.Controls.Add(Me.Label51)
		Me.SSTab1_TabPage7.Controls.Add(Me.Label50)
		Me.SSTab1_TabPage7.Controls.Add(Me.Label49)
		Me.SSTab1_TabPage7.Controls.Add(Me.cmdDesmLotacTodos)
		Me.SSTab1_TabPage7.Controls.Add(Me.cmdSelLotacTodos)
		Me.SSTab1_TabPage7.Controls.Add(Me.lstLotac)
		Me.SSTab1_TabPage7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage7.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage7.Name = "SSTab1_TabPage7"
		Me.SSTab1_TabPage7.Size = New System.Drawing.Size(683, 176)
		Me.SSTab1_TabPage7.TabIndex = 7
		Me.SSTab1_TabPage7.Text = "Lotações"
		'
		'Label51
		'
		Me.Label51.BackColor = System.Drawing.SystemColors.Control
		Me.Label51.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label51.ForeColor = System.Drawing.Color.Blue
		Me.Label51.Location = New System.Drawing.Point(420, 8)
		Me.Label51.Name = "Label51"
		Me.Label51.Size = New System.Drawing.Size(252, 26)
		Me.Label51.TabIndex = 136
		Me.Label51.Text = "A partir da seleção de lotações a GFIP é gerada somente para as lotações selecion" & _
			"adas."
		'
		'Label50
		'
		Me.Label50.BackColor = System.Drawing.SystemColors.Control
		Me.Label50.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label50.ForeColor = System.Drawing.Color.Blue
		Me.Label50.Location = New System.Drawing.Point(420, 40)
		Me.Label50.Name = "Label50"
		Me.Label50.Size = New System.Drawing.Size(253, 26)
		Me.Label50.TabIndex = 137
		Me.Label50.Text = "Listas de seleção excessivamente grandes podem provocar demora no processo de ger" & _
			"ação."
		'
		'Label49
		'
		Me.Label49.BackColor = System.Drawing.SystemColors.Control
		Me.Label49.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label49.ForeColor = System.Drawing.Color.Red
		Me.Label49.Location = New System.Drawing.Point(420, 72)
		Me.Label49.Name = "Label49"
		Me.Label49.Size = New System.Drawing.Size(257, 39)
		Me.Label49.TabIndex = 138
		Me.Label49.Text = "Para a geração da GFIP normal não é necessário haver nenhuma seleção, esta deve s" & _
			"er usada para gerações pontuais e bem específicas."
		'
		'cmdDesmLotacTodos
		'
		Me.cmdDesmLotacTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmLotacTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmLotacTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmLotacTodos.Location = New System.Drawing.Point(420, 140)
		Me.cmdDesmLotacTodos.Name = "cmdDesmLotacTodos"
		Me.cmdDesmLotacTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesmLotacTodos.TabIndex = 133
		Me.cmdDesmLotacTodos.Text = "&Desmarca Todos"
		Me.cmdDesmLotacTodos.UseVisualStyleBackColor = False
		'
		'cmdSelLotacTodos
		'
		Me.cmdSelLotacTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelLotacTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelLotacTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelLotacTodos.Location = New System.Drawing.Point(420, 116)
		Me.cmdSelLotacTodos.Name = "cmdSelLotacTodos"
		Me.cmdSelLotacTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelLotacTodos.TabIndex = 134
		Me.cmdSelLotacTodos.Text = "&Seleciona Todos"
		Me.cmdSelLotacTodos.UseVisualStyleBackColor = False
		'
		'lstLotac
		'
		Me.lstLotac.CheckOnClick = True
		Me.lstLotac.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstLotac.ItemDataValues = "lstLotac\r0"
		Me.lstLotac.Location = New System.Drawing.Point(12, 16)
		Me.lstLotac.Name = "lstLotac"
		Me.lstLotac.Size = New System.Drawing.Size(397, 139)
		Me.lstLotac.TabIndex = 135
		'
		'SSTab1_TabPage8
		'
		Me.SSTab1_TabPage8.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage8.Controls.Add(Me.Label52)
		Me.SSTab1_TabPage8.Controls.Add(Me.Label53)
		Me.SSTab1_TabPage8.Controls.Add(Me.Label54)
		Me.SSTab1_TabPage8.Controls.Add(Me.LstGRPS)
		Me.SSTab1_TabPage8.Controls.Add(Me.cmdSelGRPSTodos)
		Me.SSTab1_TabPage8.Controls.Add(Me.cmdDesmGRPSTodos)
		Me.SSTab1_TabPage8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage8.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage8.Name = "SSTab1_TabPage8"
		Me.SSTab1_TabPage8.Size = New System.Drawing.Size(683, 176)
		Me.SSTab1_TabPage8.TabIndex = 8
		Me.SSTab1_TabPage8.Text = "GRPS"
		'
		'Label52
		'
		Me.Label52.BackColor = System.Drawing.SystemColors.Control
		Me.Label52.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label52.ForeColor = System.Drawing.Color.Blue
		Me.Label52.Location = New System.Drawing.Point(420, 8)
		Me.Label52.Name = "Label52"
		Me.Label52.Size = New System.Drawing.Size(252, 26)
		Me.Label52.TabIndex = 143
		Me.Label52.Text = "A partir da seleção de GRPS a GFIP é gerada somente para as GRPS selecionadas."
		'
		'Label53
		'
		Me.Label53.BackColor = System.Drawing.SystemColors.Control
		Me.Label53.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label53.ForeColor = System.Drawing.Color.Red
		Me.Label53.Location = New System.Drawing.Point(420, 72)
		Me.Label53.Name = "Label53"
		Me.Label53.Size = New System.Drawing.Size(257, 39)
		Me.Label53.TabIndex = 144
		Me.Label53.Text = "Para a geração da GFIP normal não é necessário haver nenhuma seleção, esta deve s" & _
			"er usada para gerações pontuais e bem específicas."
		'
		'Label54
		'
		Me.Label54.BackColor = System.Drawing.SystemColors.Control
		Me.Label54.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label54.ForeColor = System.Drawing.Color.Blue
		Me.Label54.Location = New System.Drawing.Point(420, 40)
		Me.Label54.Name = "Label54"
		Me.Label54.Size = New System.Drawing.Size(253, 26)
		Me.Label54.TabIndex = 145
		Me.Label54.Text = "Listas de seleção excessivamente grandes podem provocar demora no processo de ger" & _
			"ação."
		'
		'LstGRPS
		'
		Me.LstGRPS.CheckOnClick = True
		Me.LstGRPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LstGRPS.ItemDataValues = "lstLotac\r0"
		Me.LstGRPS.Location = New System.Drawing.Point(12, 16)
		Me.LstGRPS.Name = "LstGRPS"
		Me.LstGRPS.Size = New System.Drawing.Size(397, 139)
		Me.LstGRPS.TabIndex = 140
		'
		'cmdSelGRPSTodos
		'
		Me.cmdSelGRPSTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelGRPSTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelGRPSTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelGRPSTodos.Location = New System.Drawing.Point(420, 116)
		Me.cmdSelGRPSTodos.Name = "cmdSelGRPSTodos"
		Me.cmdSelGRPSTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdSelGRPSTodos.TabIndex = 141
		Me.cmdSelGRPSTodos.Text = "&Seleciona Todos"
		Me.cmdSelGRPSTodos.UseVisualStyleBackColor = False
		'
		'cmdDesmGRPSTodos
		'
		Me.cmdDesmGRPSTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmGRPSTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmGRPSTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmGRPSTodos.Location = New System.Drawing.Point(420, 140)
		Me.cmdDesmGRPSTodos.Name = "cmdDesmGRPSTodos"
		Me.cmdDesmGRPSTodos.Size = New System.Drawing.Size(109, 21)
		Me.cmdDesmGRPSTodos.TabIndex = 142
		Me.cmdDesmGRPSTodos.Text = "&Desmarca Todos"
		Me.cmdDesmGRPSTodos.UseVisualStyleBackColor = False
		'
		'Shape2
		'
		Me.Shape2.Container = Me.Frame13
		Me.Shape2.Height = 795.0!
		Me.Shape2.Left = 240.0!
		Me.Shape2.Name = "Shape2"
		Me.Shape2.Name6 = "Shape2"
		Me.Shape2.ParentForm = Me
		Me.Shape2.Top = 720.0!
		Me.Shape2.Width = 6075.0!
		'
		'Shape4
		'
		Me.Shape4.Container = Me.Frame8
		Me.Shape4.Height = 375.0!
		Me.Shape4.Left = 120.0!
		Me.Shape4.Name = "Shape4"
		Me.Shape4.Name6 = "Shape4"
		Me.Shape4.ParentForm = Me
		Me.Shape4.Top = 840.0!
		Me.Shape4.Width = 2115.0!
		'
		'Shape5
		'
		Me.Shape5.Container = Me.Frame8
		Me.Shape5.Height = 375.0!
		Me.Shape5.Left = 120.0!
		Me.Shape5.Name = "Shape5"
		Me.Shape5.Name6 = "Shape5"
		Me.Shape5.ParentForm = Me
		Me.Shape5.Top = 180.0!
		Me.Shape5.Width = 2115.0!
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
		Me.PL1.Location = New System.Drawing.Point(636, 408)
		Me.PL1.Name = "PL1"
		Me.PL1.Size = New System.Drawing.Size(22, 22)
		Me.PL1.TabIndex = 140
		'
		'Label33
		'
		Me.Label33.BackColor = System.Drawing.SystemColors.Control
		Me.Label33.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label33.ForeColor = System.Drawing.Color.Red
		Me.Label33.Location = New System.Drawing.Point(8, 556)
		Me.Label33.Name = "Label33"
		Me.Label33.Size = New System.Drawing.Size(691, 16)
		Me.Label33.TabIndex = 71
		Me.Label33.Text = "* Confira o recolhimento/declaração complementar ao FGTS (Resc. Complementar) dir" & _
			"etamente no SEFIP da CAIXA (assumido rec. via GRRF)."
		'
		'Label13
		'
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.Color.Blue
		Me.Label13.Location = New System.Drawing.Point(8, 511)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(414, 13)
		Me.Label13.TabIndex = 51
		Me.Label13.Text = "* Confirme os parâmetros de empresa e filial e o cadastro de guias antes da geraç" & _
			"ão."
		'
		'Label14
		'
		Me.Label14.BackColor = System.Drawing.SystemColors.Control
		Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label14.ForeColor = System.Drawing.Color.Blue
		Me.Label14.Location = New System.Drawing.Point(8, 526)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(413, 13)
		Me.Label14.TabIndex = 50
		Me.Label14.Text = "* FGTS causas ""I1"", ""I2"", ""I3"", ""I4"", ""I5"", ""L""  e ""U1"" deve ser recolhido via GRRF"
		'
		'Label16
		'
		Me.Label16.BackColor = System.Drawing.SystemColors.Control
		Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label16.ForeColor = System.Drawing.Color.Blue
		Me.Label16.Location = New System.Drawing.Point(8, 541)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(436, 18)
		Me.Label16.TabIndex = 49
		Me.Label16.Text = "* O tipo de processamento Filial Empresa trata cada filial como uma empresa disti" & _
			"nta."
		'
		'f77Gfip8
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(703, 573)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.chkInfDtRescisao)
		Me.Controls.Add(Me.Frame9)
		Me.Controls.Add(Me.frFgtsAtraso)
		Me.Controls.Add(Me.frGrpsAtraso)
		Me.Controls.Add(Me.Frame10)
		Me.Controls.Add(Me.frIndRecFGTS)
		Me.Controls.Add(Me.frIndRecGRPS)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.cmdGeraSefip)
		Me.Controls.Add(Me.cmdInicTabHist)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.PL1)
		Me.Controls.Add(Me.Label33)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.Label16)
		Me.HelpContextID = 60302000
		Me.Location = New System.Drawing.Point(159, 77)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77Gfip8"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Processos Legais"
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		Me.Frame9.ResumeLayout(False)
		Me.frFgtsAtraso.ResumeLayout(False)
		Me.frFgtsAtraso.PerformLayout()
		Me.frGrpsAtraso.ResumeLayout(False)
		Me.frGrpsAtraso.PerformLayout()
		Me.Frame10.ResumeLayout(False)
		Me.Frame10.PerformLayout()
		Me.frIndRecFGTS.ResumeLayout(False)
		Me.frIndRecGRPS.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.Frame3.PerformLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me.SSTab1_TabPage0.ResumeLayout(False)
		Me.SSTab1_TabPage0.PerformLayout()
		Me.Frame13.ResumeLayout(False)
		Me.Frame13.PerformLayout()
		Me.Frame11.ResumeLayout(False)
		Me.Frame11.PerformLayout()
		Me.Frame1.ResumeLayout(False)
		Me.SSTab1_TabPage1.ResumeLayout(False)
		Me.Frame6.ResumeLayout(False)
		Me.Frame7.ResumeLayout(False)
		Me.Frame7.PerformLayout()
		Me.Frame8.ResumeLayout(False)
		Me.SSTab1_TabPage2.ResumeLayout(False)
		Me.SSTab1_TabPage2.PerformLayout()
		CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1_TabPage3.ResumeLayout(False)
		Me.Frame12.ResumeLayout(False)
		Me.SSTab1_TabPage4.ResumeLayout(False)
		Me.SSTab1_TabPage5.ResumeLayout(False)
		Me.SSTab1_TabPage5.PerformLayout()
		Me.SSTab1_TabPage6.ResumeLayout(False)
		Me.SSTab1_TabPage7.ResumeLayout(False)
		Me.SSTab1_TabPage8.ResumeLayout(False)
		CType(Me.Shape2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Shape4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Shape5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

    End Sub
End Class
