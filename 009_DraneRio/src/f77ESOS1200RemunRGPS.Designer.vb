Partial Friend Class f77ESOS1200RemunRGPS
	Inherits VBLibrary.VB6Form

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.picOk = New VBLibrary.VB6PictureBox
		Me.cmdExportacao = New VBLibrary.VB6CommandButton
		Me.frCompetencia = New VBLibrary.VB6Frame
		Me.opTpApur_002 = New VBLibrary.VB6OptionButton
		Me.opTpApur_003 = New VBLibrary.VB6OptionButton
		Me.txeCompet = New VBLibrary.VB6MaskEdBox
		Me.Label3 = New VBLibrary.VB6Label
		Me.SSTab1 = New VBLibrary.VB6SSTab
		Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.cmd5001 = New VBLibrary.VB6CommandButton
		Me.cmdRemPerAnt = New VBLibrary.VB6CommandButton
		Me.cmdRemPerApur = New VBLibrary.VB6CommandButton
		Me.cmdOutrosVinc = New VBLibrary.VB6CommandButton
		Me.cmdProcJud = New VBLibrary.VB6CommandButton
		Me.cmdExcluiEvento = New VBLibrary.VB6CommandButton
		Me.cmdSelecionaTodos = New VBLibrary.VB6CommandButton
		Me.cmdDesmarcaTodos = New VBLibrary.VB6CommandButton
		Me.cmdGeraExclEvento = New VBLibrary.VB6CommandButton
		Me.GridHeader = New VBLibrary.VB6MSFlexGrid
		Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me.frGeracao = New VBLibrary.VB6Frame
		Me.lblOpcProc = New VBLibrary.VB6Label
		Me.Frame2 = New VBLibrary.VB6Frame
		Me.txeCompetFiltro = New VBLibrary.VB6MaskEdBox
		Me.Label1 = New VBLibrary.VB6Label
		Me.Frame4 = New VBLibrary.VB6Frame
		Me.opRet_001 = New VBLibrary.VB6OptionButton
		Me.opRet_000 = New VBLibrary.VB6OptionButton
		Me.Frame3 = New VBLibrary.VB6Frame
		Me.opTpApur_000 = New VBLibrary.VB6OptionButton
		Me.opTpApur_001 = New VBLibrary.VB6OptionButton
		Me.cmdAtualizacao = New VBLibrary.VB6CommandButton
		Me.SSTab2 = New VBLibrary.VB6SSTab
		Me.SSTab2_TabPage0 = New System.Windows.Forms.TabPage
		Me.cmdTodDes_000 = New VBLibrary.VB6CommandButton
		Me.cmdTodSel_000 = New VBLibrary.VB6CommandButton
		Me.lstDados_000 = New VBLibrary.VB6CheckedListBox
		Me.SSTab2_TabPage1 = New System.Windows.Forms.TabPage
		Me.lstDados_001 = New VBLibrary.VB6CheckedListBox
		Me.cmdTodSel_001 = New VBLibrary.VB6CommandButton
		Me.cmdTodDes_001 = New VBLibrary.VB6CommandButton
		Me.SSTab2_TabPage2 = New System.Windows.Forms.TabPage
		Me.cmdTodDes_002 = New VBLibrary.VB6CommandButton
		Me.cmdTodSel_002 = New VBLibrary.VB6CommandButton
		Me.lstDados_002 = New VBLibrary.VB6CheckedListBox
		Me.SSTab2_TabPage3 = New System.Windows.Forms.TabPage
		Me.lstDados_003 = New VBLibrary.VB6CheckedListBox
		Me.cmdTodSel_003 = New VBLibrary.VB6CommandButton
		Me.cmdTodDes_003 = New VBLibrary.VB6CommandButton
		Me.CRMATR1 = New CRSelMat80.CRMATR
		Me.SSTab2_TabPage4 = New System.Windows.Forms.TabPage
		Me.grCot = New VBLibrary.VB6MSFlexGrid
		Me.CmdDesTodasFolhas = New VBLibrary.VB6CommandButton
		Me.CmdSelTodasFolhas = New VBLibrary.VB6CommandButton
		Me.Frame1 = New VBLibrary.VB6Frame
		Me.txCampo_009 = New VBLibrary.VB6TextBox
		Me.txCampo_008 = New VBLibrary.VB6TextBox
		Me.txCampo_001 = New VBLibrary.VB6TextBox
		Me.txCampo_000 = New VBLibrary.VB6TextBox
		Me.Label8 = New VBLibrary.VB6Label
		Me.Label6 = New VBLibrary.VB6Label
		Me.Label11 = New VBLibrary.VB6Label
		Me.Label80 = New VBLibrary.VB6Label
		Me.Label79 = New VBLibrary.VB6Label
		Me.Label9 = New VBLibrary.VB6Label
		Me.Label10 = New VBLibrary.VB6Label
		Me.lstLista = New VBLibrary.VB6ListBox
		Me.CmdBusca = New VBLibrary.VB6CommandButton
		Me.CRTBAR1 = New CRToolBar80.CRTBAR
		Me.Picture1 = New VBLibrary.VB6PictureBox
		Me.lblTitulo = New VBLibrary.VB6Label
		Me.lblDescrTitulo = New VBLibrary.VB6Label
		Me.lblTitLista = New VBLibrary.VB6Label
		CType(Me.picOk, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frCompetencia.SuspendLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me.SSTab1_TabPage0.SuspendLayout()
		CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1_TabPage1.SuspendLayout()
		Me.frGeracao.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.Frame3.SuspendLayout()
		CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab2.SuspendLayout()
		Me.SSTab2_TabPage0.SuspendLayout()
		Me.SSTab2_TabPage1.SuspendLayout()
		Me.SSTab2_TabPage2.SuspendLayout()
		Me.SSTab2_TabPage3.SuspendLayout()
		CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab2_TabPage4.SuspendLayout()
		CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame1.SuspendLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		Me.SuspendLayout()
		'picOk
		Me.picOk.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
		Me.picOk.BackColor = System.Drawing.SystemColors.Window
		Me.picOk.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
		Me.picOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picOk.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picOk.Location = New System.Drawing.Point(8, 156)
		Me.picOk.Name = "picOk"
		Me.picOk.Size = New System.Drawing.Size(25, 17)
		Me.picOk.TabIndex = 47
		Me.picOk.Visible = False
		'cmdExportacao
		Me.cmdExportacao.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExportacao.Enabled = False
		Me.cmdExportacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExportacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExportacao.Location = New System.Drawing.Point(6, 568)
		Me.cmdExportacao.Name = "cmdExportacao"
		Me.cmdExportacao.Size = New System.Drawing.Size(183, 21)
		Me.cmdExportacao.TabIndex = 12
		Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
		Me.cmdExportacao.UseVisualStyleBackColor = False
		'frCompetencia
		Me.frCompetencia.BackColor = System.Drawing.SystemColors.Control
		Me.frCompetencia.Controls.Add(Me.opTpApur_002)
		Me.frCompetencia.Controls.Add(Me.opTpApur_003)
		Me.frCompetencia.Controls.Add(Me.txeCompet)
		Me.frCompetencia.Controls.Add(Me.Label3)
		Me.frCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frCompetencia.Location = New System.Drawing.Point(8, 88)
		Me.frCompetencia.Name = "frCompetencia"
		Me.frCompetencia.Size = New System.Drawing.Size(177, 61)
		Me.frCompetencia.TabIndex = 9
		Me.frCompetencia.TabStop = False
		'opTpApur_002
		Me.opTpApur_002.BackColor = System.Drawing.SystemColors.Control
		Me.opTpApur_002.Checked = True
		Me.opTpApur_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTpApur_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTpApur_002.Location = New System.Drawing.Point(10, 41)
		Me.opTpApur_002.Name = "opTpApur_002"
		Me.opTpApur_002.Size = New System.Drawing.Size(68, 16)
		Me.opTpApur_002.TabIndex = 61
		Me.opTpApur_002.TabStop = True
		Me.opTpApur_002.Text = "Mensal"
		Me.opTpApur_002.UseVisualStyleBackColor = False
		'opTpApur_003
		Me.opTpApur_003.BackColor = System.Drawing.SystemColors.Control
		Me.opTpApur_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTpApur_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTpApur_003.Location = New System.Drawing.Point(87, 40)
		Me.opTpApur_003.Name = "opTpApur_003"
		Me.opTpApur_003.Size = New System.Drawing.Size(86, 17)
		Me.opTpApur_003.TabIndex = 60
		Me.opTpApur_003.TabStop = True
		Me.opTpApur_003.Text = "13º Salário"
		Me.opTpApur_003.UseVisualStyleBackColor = False
		'txeCompet
		Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCompet.HidePromptOnLeave = True
		Me.txeCompet.Location = New System.Drawing.Point(80, 16)
		Me.txeCompet.Mask = "####/##"
		Me.txeCompet.Name = "txeCompet"
		Me.txeCompet.ResetOnPrompt = False
		Me.txeCompet.ResetOnSpace = False
		Me.txeCompet.Size = New System.Drawing.Size(65, 20)
		Me.txeCompet.TabIndex = 10
		Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'Label3
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(7, 19)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(69, 13)
		Me.Label3.TabIndex = 11
		Me.Label3.Text = "Competência"
		'SSTab1
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
		Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab1.Location = New System.Drawing.Point(196, 88)
		Me.SSTab1.Multiline = True
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.ShowToolTips = True
		Me.SSTab1.Size = New System.Drawing.Size(810, 506)
		Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab1.Tab = 0
		Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab1.TabIndex = 7
		Me.SSTab1.TabMaxWidth = 0
		'SSTab1_TabPage0
		Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage0.Controls.Add(Me.cmd5001)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdRemPerAnt)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdRemPerApur)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdOutrosVinc)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdProcJud)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdExcluiEvento)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdSelecionaTodos)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdDesmarcaTodos)
		Me.SSTab1_TabPage0.Controls.Add(Me.cmdGeraExclEvento)
		Me.SSTab1_TabPage0.Controls.Add(Me.GridHeader)
		Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
		Me.SSTab1_TabPage0.Size = New System.Drawing.Size(802, 478)
		Me.SSTab1_TabPage0.TabIndex = 0
		Me.SSTab1_TabPage0.Text = "Evento"
		'cmd5001
		Me.cmd5001.BackColor = System.Drawing.SystemColors.Control
		Me.cmd5001.Enabled = False
		Me.cmd5001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmd5001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmd5001.Location = New System.Drawing.Point(128, 428)
		Me.cmd5001.Name = "cmd5001"
		Me.cmd5001.Size = New System.Drawing.Size(117, 21)
		Me.cmd5001.TabIndex = 65
		Me.cmd5001.Text = "Retorno S-5001"
		Me.cmd5001.UseVisualStyleBackColor = False
		'cmdRemPerAnt
		Me.cmdRemPerAnt.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRemPerAnt.Enabled = False
		Me.cmdRemPerAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRemPerAnt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRemPerAnt.Location = New System.Drawing.Point(605, 452)
		Me.cmdRemPerAnt.Name = "cmdRemPerAnt"
		Me.cmdRemPerAnt.Size = New System.Drawing.Size(192, 21)
		Me.cmdRemPerAnt.TabIndex = 63
		Me.cmdRemPerAnt.Text = "Remuneração Períodos Anteriores"
		Me.cmdRemPerAnt.UseVisualStyleBackColor = False
		'cmdRemPerApur
		Me.cmdRemPerApur.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRemPerApur.Enabled = False
		Me.cmdRemPerApur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRemPerApur.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRemPerApur.Location = New System.Drawing.Point(418, 452)
		Me.cmdRemPerApur.Name = "cmdRemPerApur"
		Me.cmdRemPerApur.Size = New System.Drawing.Size(181, 21)
		Me.cmdRemPerApur.TabIndex = 62
		Me.cmdRemPerApur.Text = "Remuneração Período Atual"
		Me.cmdRemPerApur.UseVisualStyleBackColor = False
		'cmdOutrosVinc
		Me.cmdOutrosVinc.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOutrosVinc.Enabled = False
		Me.cmdOutrosVinc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOutrosVinc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOutrosVinc.Location = New System.Drawing.Point(418, 428)
		Me.cmdOutrosVinc.Name = "cmdOutrosVinc"
		Me.cmdOutrosVinc.Size = New System.Drawing.Size(181, 21)
		Me.cmdOutrosVinc.TabIndex = 46
		Me.cmdOutrosVinc.Text = "Outros Vínculos"
		Me.cmdOutrosVinc.UseVisualStyleBackColor = False
		'cmdProcJud
		Me.cmdProcJud.BackColor = System.Drawing.SystemColors.Control
		Me.cmdProcJud.Enabled = False
		Me.cmdProcJud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdProcJud.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdProcJud.Location = New System.Drawing.Point(605, 428)
		Me.cmdProcJud.Name = "cmdProcJud"
		Me.cmdProcJud.Size = New System.Drawing.Size(192, 21)
		Me.cmdProcJud.TabIndex = 45
		Me.cmdProcJud.Text = "Processos Judiciais"
		Me.cmdProcJud.UseVisualStyleBackColor = False
		'cmdExcluiEvento
		Me.cmdExcluiEvento.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExcluiEvento.Enabled = False
		Me.cmdExcluiEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExcluiEvento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExcluiEvento.Location = New System.Drawing.Point(8, 428)
		Me.cmdExcluiEvento.Name = "cmdExcluiEvento"
		Me.cmdExcluiEvento.Size = New System.Drawing.Size(117, 21)
		Me.cmdExcluiEvento.TabIndex = 44
		Me.cmdExcluiEvento.Text = "Exclusão Eventos"
		Me.cmdExcluiEvento.UseVisualStyleBackColor = False
		'cmdSelecionaTodos
		Me.cmdSelecionaTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelecionaTodos.Enabled = False
		Me.cmdSelecionaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelecionaTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelecionaTodos.Location = New System.Drawing.Point(8, 452)
		Me.cmdSelecionaTodos.Name = "cmdSelecionaTodos"
		Me.cmdSelecionaTodos.Size = New System.Drawing.Size(117, 21)
		Me.cmdSelecionaTodos.TabIndex = 43
		Me.cmdSelecionaTodos.Text = "Seleciona Todos"
		Me.cmdSelecionaTodos.UseVisualStyleBackColor = False
		'cmdDesmarcaTodos
		Me.cmdDesmarcaTodos.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesmarcaTodos.Enabled = False
		Me.cmdDesmarcaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesmarcaTodos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesmarcaTodos.Location = New System.Drawing.Point(128, 452)
		Me.cmdDesmarcaTodos.Name = "cmdDesmarcaTodos"
		Me.cmdDesmarcaTodos.Size = New System.Drawing.Size(117, 21)
		Me.cmdDesmarcaTodos.TabIndex = 42
		Me.cmdDesmarcaTodos.Text = "Desmarca Todos"
		Me.cmdDesmarcaTodos.UseVisualStyleBackColor = False
		'cmdGeraExclEvento
		Me.cmdGeraExclEvento.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGeraExclEvento.Enabled = False
		Me.cmdGeraExclEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGeraExclEvento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGeraExclEvento.Location = New System.Drawing.Point(249, 452)
		Me.cmdGeraExclEvento.Name = "cmdGeraExclEvento"
		Me.cmdGeraExclEvento.Size = New System.Drawing.Size(134, 21)
		Me.cmdGeraExclEvento.TabIndex = 41
		Me.cmdGeraExclEvento.Text = "Gera Evento Exclusão"
		Me.cmdGeraExclEvento.UseVisualStyleBackColor = False
		'GridHeader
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
		Me.GridHeader.Location = New System.Drawing.Point(8, 8)
		Me.GridHeader.Name = "GridHeader"
		Me.GridHeader.Redraw = False
		Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
		Me.GridHeader.Size = New System.Drawing.Size(789, 413)
		Me.GridHeader.TabIndex = 8
		'SSTab1_TabPage1
		Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage1.Controls.Add(Me.frGeracao)
		Me.SSTab1_TabPage1.Controls.Add(Me.Frame1)
		Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
		Me.SSTab1_TabPage1.Size = New System.Drawing.Size(802, 478)
		Me.SSTab1_TabPage1.TabIndex = 1
		Me.SSTab1_TabPage1.Text = "Edição/Geração Evento"
		'frGeracao
		Me.frGeracao.BackColor = System.Drawing.SystemColors.Control
		Me.frGeracao.Controls.Add(Me.lblOpcProc)
		Me.frGeracao.Controls.Add(Me.Frame2)
		Me.frGeracao.Controls.Add(Me.Frame4)
		Me.frGeracao.Controls.Add(Me.Frame3)
		Me.frGeracao.Controls.Add(Me.cmdAtualizacao)
		Me.frGeracao.Controls.Add(Me.SSTab2)
		Me.frGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frGeracao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frGeracao.Location = New System.Drawing.Point(16, 212)
		Me.frGeracao.Name = "frGeracao"
		Me.frGeracao.Size = New System.Drawing.Size(733, 253)
		Me.frGeracao.TabIndex = 13
		Me.frGeracao.TabStop = False
		Me.frGeracao.Text = "Filtros/Geração do Evento"
		'lblOpcProc
		Me.lblOpcProc.BackColor = System.Drawing.SystemColors.Control
		Me.lblOpcProc.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lblOpcProc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOpcProc.ForeColor = System.Drawing.Color.Blue
		Me.lblOpcProc.Location = New System.Drawing.Point(574, 167)
		Me.lblOpcProc.Name = "lblOpcProc"
		Me.lblOpcProc.Size = New System.Drawing.Size(144, 52)
		Me.lblOpcProc.TabIndex = 66
		Me.lblOpcProc.Text = "Sim-processa eventos que já tiveram retorno com sucesso, Não-processa eventos ain" & _
			"da sem retorno."
		'Frame2
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.txeCompetFiltro)
		Me.Frame2.Controls.Add(Me.Label1)
		Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(568, 32)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Size = New System.Drawing.Size(153, 45)
		Me.Frame2.TabIndex = 54
		Me.Frame2.TabStop = False
		'txeCompetFiltro
		Me.txeCompetFiltro.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
		Me.txeCompetFiltro.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		Me.txeCompetFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txeCompetFiltro.HidePromptOnLeave = True
		Me.txeCompetFiltro.Location = New System.Drawing.Point(78, 16)
		Me.txeCompetFiltro.Mask = "####/##"
		Me.txeCompetFiltro.Name = "txeCompetFiltro"
		Me.txeCompetFiltro.ResetOnPrompt = False
		Me.txeCompetFiltro.ResetOnSpace = False
		Me.txeCompetFiltro.Size = New System.Drawing.Size(65, 20)
		Me.txeCompetFiltro.TabIndex = 55
		Me.txeCompetFiltro.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
		'Label1
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(5, 19)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(69, 13)
		Me.Label1.TabIndex = 56
		Me.Label1.Text = "Competência"
		'Frame4
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.opRet_001)
		Me.Frame4.Controls.Add(Me.opRet_000)
		Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(568, 125)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Size = New System.Drawing.Size(153, 41)
		Me.Frame4.TabIndex = 51
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Retificação"
		'opRet_001
		Me.opRet_001.BackColor = System.Drawing.SystemColors.Control
		Me.opRet_001.Checked = True
		Me.opRet_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opRet_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opRet_001.Location = New System.Drawing.Point(90, 17)
		Me.opRet_001.Name = "opRet_001"
		Me.opRet_001.Size = New System.Drawing.Size(51, 16)
		Me.opRet_001.TabIndex = 53
		Me.opRet_001.TabStop = True
		Me.opRet_001.Text = "Não"
		Me.opRet_001.UseVisualStyleBackColor = False
		'opRet_000
		Me.opRet_000.BackColor = System.Drawing.SystemColors.Control
		Me.opRet_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opRet_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opRet_000.Location = New System.Drawing.Point(17, 17)
		Me.opRet_000.Name = "opRet_000"
		Me.opRet_000.Size = New System.Drawing.Size(51, 16)
		Me.opRet_000.TabIndex = 52
		Me.opRet_000.TabStop = True
		Me.opRet_000.Text = "Sim"
		Me.opRet_000.UseVisualStyleBackColor = False
		'Frame3
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.opTpApur_000)
		Me.Frame3.Controls.Add(Me.opTpApur_001)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(568, 80)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Size = New System.Drawing.Size(153, 39)
		Me.Frame3.TabIndex = 48
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Tipo Apuração"
		'opTpApur_000
		Me.opTpApur_000.BackColor = System.Drawing.SystemColors.Control
		Me.opTpApur_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTpApur_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTpApur_000.Location = New System.Drawing.Point(6, 16)
		Me.opTpApur_000.Name = "opTpApur_000"
		Me.opTpApur_000.Size = New System.Drawing.Size(62, 16)
		Me.opTpApur_000.TabIndex = 50
		Me.opTpApur_000.TabStop = True
		Me.opTpApur_000.Text = "Mensal"
		Me.opTpApur_000.UseVisualStyleBackColor = False
		'opTpApur_001
		Me.opTpApur_001.BackColor = System.Drawing.SystemColors.Control
		Me.opTpApur_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.opTpApur_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.opTpApur_001.Location = New System.Drawing.Point(70, 16)
		Me.opTpApur_001.Name = "opTpApur_001"
		Me.opTpApur_001.Size = New System.Drawing.Size(80, 16)
		Me.opTpApur_001.TabIndex = 49
		Me.opTpApur_001.TabStop = True
		Me.opTpApur_001.Text = "13º Salário"
		Me.opTpApur_001.UseVisualStyleBackColor = False
		'cmdAtualizacao
		Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAtualizacao.Location = New System.Drawing.Point(580, 220)
		Me.cmdAtualizacao.Name = "cmdAtualizacao"
		Me.cmdAtualizacao.Size = New System.Drawing.Size(132, 23)
		Me.cmdAtualizacao.TabIndex = 28
		Me.cmdAtualizacao.Text = "Geração Evento"
		Me.cmdAtualizacao.UseVisualStyleBackColor = False
		'SSTab2
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage0)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage1)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage2)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage3)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage4)
		Me.SSTab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab2.Location = New System.Drawing.Point(12, 20)
		Me.SSTab2.Multiline = True
		Me.SSTab2.Name = "SSTab2"
		Me.SSTab2.SelectedIndex = 0
		Me.SSTab2.ShowToolTips = True
		Me.SSTab2.Size = New System.Drawing.Size(554, 226)
		Me.SSTab2.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab2.Tab = 0
		Me.SSTab2.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab2.TabIndex = 14
		Me.SSTab2.TabMaxWidth = 0
		'SSTab2_TabPage0
		Me.SSTab2_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodDes_000)
		Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodSel_000)
		Me.SSTab2_TabPage0.Controls.Add(Me.lstDados_000)
		Me.SSTab2_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage0.Name = "SSTab2_TabPage0"
		Me.SSTab2_TabPage0.Size = New System.Drawing.Size(546, 198)
		Me.SSTab2_TabPage0.TabIndex = 0
		Me.SSTab2_TabPage0.Text = "Filial"
		'cmdTodDes_000
		Me.cmdTodDes_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_000.Location = New System.Drawing.Point(334, 173)
		Me.cmdTodDes_000.Name = "cmdTodDes_000"
		Me.cmdTodDes_000.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_000.TabIndex = 26
		Me.cmdTodDes_000.Text = "&Desmarca Todos"
		Me.cmdTodDes_000.UseVisualStyleBackColor = False
		'cmdTodSel_000
		Me.cmdTodSel_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_000.Location = New System.Drawing.Point(441, 173)
		Me.cmdTodSel_000.Name = "cmdTodSel_000"
		Me.cmdTodSel_000.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_000.TabIndex = 25
		Me.cmdTodSel_000.Text = "&Seleciona Todos"
		Me.cmdTodSel_000.UseVisualStyleBackColor = False
		'lstDados_000
		Me.lstDados_000.CheckOnClick = True
		Me.lstDados_000.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_000.Location = New System.Drawing.Point(12, 8)
		Me.lstDados_000.Name = "lstDados_000"
		Me.lstDados_000.Size = New System.Drawing.Size(529, 148)
		Me.lstDados_000.TabIndex = 24
		'SSTab2_TabPage1
		Me.SSTab2_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage1.Controls.Add(Me.lstDados_001)
		Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodSel_001)
		Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodDes_001)
		Me.SSTab2_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage1.Name = "SSTab2_TabPage1"
		Me.SSTab2_TabPage1.Size = New System.Drawing.Size(546, 198)
		Me.SSTab2_TabPage1.TabIndex = 1
		Me.SSTab2_TabPage1.Text = "Lotação"
		'lstDados_001
		Me.lstDados_001.CheckOnClick = True
		Me.lstDados_001.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_001.Location = New System.Drawing.Point(12, 8)
		Me.lstDados_001.Name = "lstDados_001"
		Me.lstDados_001.Size = New System.Drawing.Size(529, 148)
		Me.lstDados_001.TabIndex = 21
		'cmdTodSel_001
		Me.cmdTodSel_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_001.Location = New System.Drawing.Point(441, 173)
		Me.cmdTodSel_001.Name = "cmdTodSel_001"
		Me.cmdTodSel_001.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_001.TabIndex = 22
		Me.cmdTodSel_001.Text = "&Seleciona Todos"
		Me.cmdTodSel_001.UseVisualStyleBackColor = False
		'cmdTodDes_001
		Me.cmdTodDes_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_001.Location = New System.Drawing.Point(334, 173)
		Me.cmdTodDes_001.Name = "cmdTodDes_001"
		Me.cmdTodDes_001.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_001.TabIndex = 23
		Me.cmdTodDes_001.Text = "&Desmarca Todos"
		Me.cmdTodDes_001.UseVisualStyleBackColor = False
		'SSTab2_TabPage2
		Me.SSTab2_TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodDes_002)
		Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodSel_002)
		Me.SSTab2_TabPage2.Controls.Add(Me.lstDados_002)
		Me.SSTab2_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage2.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage2.Name = "SSTab2_TabPage2"
		Me.SSTab2_TabPage2.Size = New System.Drawing.Size(546, 198)
		Me.SSTab2_TabPage2.TabIndex = 2
		Me.SSTab2_TabPage2.Text = "Tipo de Pessoa"
		'cmdTodDes_002
		Me.cmdTodDes_002.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_002.Location = New System.Drawing.Point(334, 173)
		Me.cmdTodDes_002.Name = "cmdTodDes_002"
		Me.cmdTodDes_002.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_002.TabIndex = 18
		Me.cmdTodDes_002.Text = "&Desmarca Todos"
		Me.cmdTodDes_002.UseVisualStyleBackColor = False
		'cmdTodSel_002
		Me.cmdTodSel_002.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_002.Location = New System.Drawing.Point(441, 173)
		Me.cmdTodSel_002.Name = "cmdTodSel_002"
		Me.cmdTodSel_002.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_002.TabIndex = 19
		Me.cmdTodSel_002.Text = "&Seleciona Todos"
		Me.cmdTodSel_002.UseVisualStyleBackColor = False
		'lstDados_002
		Me.lstDados_002.CheckOnClick = True
		Me.lstDados_002.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_002.Location = New System.Drawing.Point(12, 8)
		Me.lstDados_002.Name = "lstDados_002"
		Me.lstDados_002.Size = New System.Drawing.Size(529, 148)
		Me.lstDados_002.TabIndex = 20
		'SSTab2_TabPage3
		Me.SSTab2_TabPage3.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage3.Controls.Add(Me.lstDados_003)
		Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodSel_003)
		Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodDes_003)
		Me.SSTab2_TabPage3.Controls.Add(Me.CRMATR1)
		Me.SSTab2_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage3.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage3.Name = "SSTab2_TabPage3"
		Me.SSTab2_TabPage3.Size = New System.Drawing.Size(546, 198)
		Me.SSTab2_TabPage3.TabIndex = 3
		Me.SSTab2_TabPage3.Text = "Colaborador Específico"
		'lstDados_003
		Me.lstDados_003.CheckOnClick = True
		Me.lstDados_003.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_003.Location = New System.Drawing.Point(8, 84)
		Me.lstDados_003.Name = "lstDados_003"
		Me.lstDados_003.Size = New System.Drawing.Size(532, 79)
		Me.lstDados_003.TabIndex = 17
		'cmdTodSel_003
		Me.cmdTodSel_003.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_003.Location = New System.Drawing.Point(441, 173)
		Me.cmdTodSel_003.Name = "cmdTodSel_003"
		Me.cmdTodSel_003.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_003.TabIndex = 16
		Me.cmdTodSel_003.Text = "&Seleciona Todos"
		Me.cmdTodSel_003.UseVisualStyleBackColor = False
		'cmdTodDes_003
		Me.cmdTodDes_003.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_003.Location = New System.Drawing.Point(334, 173)
		Me.cmdTodDes_003.Name = "cmdTodDes_003"
		Me.cmdTodDes_003.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_003.TabIndex = 15
		Me.cmdTodDes_003.Text = "&Desmarca Todos"
		Me.cmdTodDes_003.UseVisualStyleBackColor = False
		'CRMATR1
		Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRMATR1.Location = New System.Drawing.Point(2, 4)
		Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
		Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
		Me.CRMATR1.Name = "CRMATR1"
		Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
		Me.CRMATR1.Size = New System.Drawing.Size(538, 76)
		Me.CRMATR1.TabIndex = 27
		'SSTab2_TabPage4
		Me.SSTab2_TabPage4.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage4.Controls.Add(Me.grCot)
		Me.SSTab2_TabPage4.Controls.Add(Me.CmdDesTodasFolhas)
		Me.SSTab2_TabPage4.Controls.Add(Me.CmdSelTodasFolhas)
		Me.SSTab2_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage4.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage4.Name = "SSTab2_TabPage4"
		Me.SSTab2_TabPage4.Size = New System.Drawing.Size(546, 198)
		Me.SSTab2_TabPage4.TabIndex = 4
		Me.SSTab2_TabPage4.Text = "Seleção de Folhas"
		'grCot
		Me.grCot.AllowBigSelection = False
		Me.grCot.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
		Me.grCot.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
		Me.grCot.BackColorBkg = System.Drawing.Color.Empty
		Me.grCot.BackColorFixed = System.Drawing.Color.Empty
		Me.grCot.BackColorSel = System.Drawing.Color.Empty
		Me.grCot.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
		Me.grCot.FixedCols = 0
		Me.grCot.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
		Me.grCot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grCot.ForeColorFixed = System.Drawing.Color.Empty
		Me.grCot.ForeColorSel = System.Drawing.Color.Empty
		Me.grCot.FormatString = Nothing
		Me.grCot.GridColor = System.Drawing.Color.Empty
		Me.grCot.GridColorFixed = System.Drawing.Color.Empty
		Me.grCot.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
		Me.grCot.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
		Me.grCot.GridLineWidth = 0
		Me.grCot.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
		Me.grCot.Location = New System.Drawing.Point(10, 8)
		Me.grCot.Name = "grCot"
		Me.grCot.Redraw = False
		Me.grCot.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarVertical
		Me.grCot.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
		Me.grCot.Size = New System.Drawing.Size(529, 161)
		Me.grCot.TabIndex = 57
		'CmdDesTodasFolhas
		Me.CmdDesTodasFolhas.BackColor = System.Drawing.SystemColors.Control
		Me.CmdDesTodasFolhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdDesTodasFolhas.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdDesTodasFolhas.Location = New System.Drawing.Point(334, 173)
		Me.CmdDesTodasFolhas.Name = "CmdDesTodasFolhas"
		Me.CmdDesTodasFolhas.Size = New System.Drawing.Size(100, 21)
		Me.CmdDesTodasFolhas.TabIndex = 58
		Me.CmdDesTodasFolhas.Text = "&Desmarca Todas"
		Me.CmdDesTodasFolhas.UseVisualStyleBackColor = False
		'CmdSelTodasFolhas
		Me.CmdSelTodasFolhas.BackColor = System.Drawing.SystemColors.Control
		Me.CmdSelTodasFolhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdSelTodasFolhas.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdSelTodasFolhas.Location = New System.Drawing.Point(441, 173)
		Me.CmdSelTodasFolhas.Name = "CmdSelTodasFolhas"
		Me.CmdSelTodasFolhas.Size = New System.Drawing.Size(100, 21)
		Me.CmdSelTodasFolhas.TabIndex = 59
		Me.CmdSelTodasFolhas.Text = "&Seleciona Todas"
		Me.CmdSelTodasFolhas.UseVisualStyleBackColor = False
		'Frame1
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.txCampo_009)
		Me.Frame1.Controls.Add(Me.txCampo_008)
		Me.Frame1.Controls.Add(Me.txCampo_001)
		Me.Frame1.Controls.Add(Me.txCampo_000)
		Me.Frame1.Controls.Add(Me.Label8)
		Me.Frame1.Controls.Add(Me.Label6)
		Me.Frame1.Controls.Add(Me.Label11)
		Me.Frame1.Controls.Add(Me.Label80)
		Me.Frame1.Controls.Add(Me.Label79)
		Me.Frame1.Controls.Add(Me.Label9)
		Me.Frame1.Controls.Add(Me.Label10)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(16, 8)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(733, 189)
		Me.Frame1.TabIndex = 29
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Ediçao do Evento"
		'txCampo_009
		Me.txCampo_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_009.Location = New System.Drawing.Point(12, 156)
		Me.txCampo_009.Name = "txCampo_009"
		Me.txCampo_009.Size = New System.Drawing.Size(199, 20)
		Me.txCampo_009.TabIndex = 33
		'txCampo_008
		Me.txCampo_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_008.Location = New System.Drawing.Point(12, 116)
		Me.txCampo_008.Name = "txCampo_008"
		Me.txCampo_008.Size = New System.Drawing.Size(36, 20)
		Me.txCampo_008.TabIndex = 32
		'txCampo_001
		Me.txCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_001.Location = New System.Drawing.Point(12, 76)
		Me.txCampo_001.Name = "txCampo_001"
		Me.txCampo_001.Size = New System.Drawing.Size(36, 20)
		Me.txCampo_001.TabIndex = 31
		'txCampo_000
		Me.txCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCampo_000.Location = New System.Drawing.Point(12, 36)
		Me.txCampo_000.Name = "txCampo_000"
		Me.txCampo_000.Size = New System.Drawing.Size(36, 20)
		Me.txCampo_000.TabIndex = 30
		'Label8
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(9, 140)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(64, 13)
		Me.Label8.TabIndex = 40
		Me.Label8.Text = "Nro. Recibo"
		'Label6
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(53, 120)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(71, 13)
		Me.Label6.TabIndex = 39
		Me.Label6.Text = "(1-Não 2-Sim)"
		'Label11
		Me.Label11.AutoSize = True
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(9, 100)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(82, 13)
		Me.Label11.TabIndex = 38
		Me.Label11.Text = "Ind. Retificação"
		'Label80
		Me.Label80.AutoSize = True
		Me.Label80.BackColor = System.Drawing.SystemColors.Control
		Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label80.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label80.Location = New System.Drawing.Point(53, 80)
		Me.Label80.Name = "Label80"
		Me.Label80.Size = New System.Drawing.Size(77, 13)
		Me.Label80.TabIndex = 37
		Me.Label80.Text = "(S-Sim N-Não )"
		'Label79
		Me.Label79.AutoSize = True
		Me.Label79.BackColor = System.Drawing.SystemColors.Control
		Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label79.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label79.Location = New System.Drawing.Point(53, 40)
		Me.Label79.Name = "Label79"
		Me.Label79.Size = New System.Drawing.Size(77, 13)
		Me.Label79.TabIndex = 36
		Me.Label79.Text = "(S-Sim N-Não )"
		'Label9
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(9, 20)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(103, 13)
		Me.Label9.TabIndex = 35
		Me.Label9.Text = "Seleção Exportação"
		'Label10
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(9, 60)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(107, 13)
		Me.Label10.TabIndex = 34
		Me.Label10.Text = "Exportação Efetuada"
		'lstLista
		Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstLista.Location = New System.Drawing.Point(8, 184)
		Me.lstLista.Name = "lstLista"
		Me.lstLista.Size = New System.Drawing.Size(177, 355)
		Me.lstLista.TabIndex = 5
		'CmdBusca
		Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
		Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdBusca.Location = New System.Drawing.Point(104, 156)
		Me.CmdBusca.Name = "CmdBusca"
		Me.CmdBusca.Size = New System.Drawing.Size(81, 21)
		Me.CmdBusca.TabIndex = 4
		Me.CmdBusca.Text = "Busca"
		Me.CmdBusca.UseVisualStyleBackColor = False
		Me.CmdBusca.Visible = False
		'CRTBAR1
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(1010, 39)
		Me.CRTBAR1.TabIndex = 3
		'Picture1
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
		Me.Picture1.Controls.Add(Me.lblTitulo)
		Me.Picture1.Controls.Add(Me.lblDescrTitulo)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(1010, 49)
		Me.Picture1.TabIndex = 0
		'lblTitulo
		Me.lblTitulo.AutoSize = True
		Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitulo.Location = New System.Drawing.Point(8, 4)
		Me.lblTitulo.Name = "lblTitulo"
		Me.lblTitulo.Size = New System.Drawing.Size(221, 13)
		Me.lblTitulo.TabIndex = 1
		Me.lblTitulo.Text = "Remuneração do Trabalhador - RGPS"
		'lblDescrTitulo
		Me.lblDescrTitulo.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescrTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lblDescrTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescrTitulo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescrTitulo.Location = New System.Drawing.Point(32, 24)
		Me.lblDescrTitulo.Name = "lblDescrTitulo"
		Me.lblDescrTitulo.Size = New System.Drawing.Size(655, 21)
		Me.lblDescrTitulo.TabIndex = 2
		Me.lblDescrTitulo.Text = "Rotina de geração das informações referentes à remuneração dos trabalhadores com " & _
			"regime previdenciário RGPS."
		'lblTitLista
		Me.lblTitLista.AutoSize = True
		Me.lblTitLista.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitLista.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitLista.Location = New System.Drawing.Point(5, 159)
		Me.lblTitLista.Name = "lblTitLista"
		Me.lblTitLista.Size = New System.Drawing.Size(93, 13)
		Me.lblTitLista.TabIndex = 6
		Me.lblTitLista.Text = "Lista de Gerações"
		'f77ESOS1200RemunRGPS
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(1010, 596)
		Me.Controls.Add(Me.picOk)
		Me.Controls.Add(Me.cmdExportacao)
		Me.Controls.Add(Me.frCompetencia)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.lstLista)
		Me.Controls.Add(Me.CmdBusca)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.lblTitLista)
		Me.Controls.Add(Me.Picture1)
		Me.HelpContextID = 120307000
		Me.Location = New System.Drawing.Point(80, 90)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77ESOS1200RemunRGPS"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Remuneração do Trabalhador - RGPS"
		CType(Me.picOk, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frCompetencia.ResumeLayout(False)
		Me.frCompetencia.PerformLayout()
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me.SSTab1_TabPage0.ResumeLayout(False)
		CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1_TabPage1.ResumeLayout(False)
		Me.frGeracao.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Frame2.PerformLayout()
		Me.Frame4.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab2.ResumeLayout(False)
		Me.SSTab2_TabPage0.ResumeLayout(False)
		Me.SSTab2_TabPage1.ResumeLayout(False)
		Me.SSTab2_TabPage2.ResumeLayout(False)
		Me.SSTab2_TabPage3.ResumeLayout(False)
		CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab2_TabPage4.ResumeLayout(False)
		CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
