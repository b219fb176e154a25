Partial Friend Class f77ESOS1250MensalAqsProducao
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOS1250MensalAqsProducao))
Me.lstLista = New VBLibrary.VB6ListBox()
Me.picOk = New VBLibrary.VB6PictureBox()
Me.cmdExcluiEvento = New VBLibrary.VB6CommandButton()
Me.cmdSelecionaTodos = New VBLibrary.VB6CommandButton()
Me.cmdDesmarcaTodos = New VBLibrary.VB6CommandButton()
Me.cmdGeraExclEvento = New VBLibrary.VB6CommandButton()
Me.Frame5 = New VBLibrary.VB6Frame()
Me.txCampo_003 = New VBLibrary.VB6TextBox()
Me.txCampo_002 = New VBLibrary.VB6TextBox()
Me.txCampo_000 = New VBLibrary.VB6TextBox()
Me.txCampo_001 = New VBLibrary.VB6TextBox()
Me.Label14 = New VBLibrary.VB6Label()
Me.Label80 = New VBLibrary.VB6Label()
Me.Label8 = New VBLibrary.VB6Label()
Me.Label5 = New VBLibrary.VB6Label()
Me.Label7 = New VBLibrary.VB6Label()
Me.Label9 = New VBLibrary.VB6Label()
Me.Label10 = New VBLibrary.VB6Label()
Me.cmdAtualizacao = New VBLibrary.VB6CommandButton()
Me.cmdExportacao = New VBLibrary.VB6CommandButton()
Me.Frame4 = New VBLibrary.VB6Frame()
Me.opRet_000 = New VBLibrary.VB6OptionButton()
Me.opRet_001 = New VBLibrary.VB6OptionButton()
Me.CmdBusca = New VBLibrary.VB6CommandButton()
Me.Frame1 = New VBLibrary.VB6Frame()
Me.txeCompet = New VBLibrary.VB6MaskEdBox()
Me.Label3 = New VBLibrary.VB6Label()
Me.GridHeader = New VBLibrary.VB6MSFlexGrid()
Me.CRTBAR1 = New CRToolBar80.CRTBAR()
Me.Picture1 = New VBLibrary.VB6PictureBox()
Me.Label1_000 = New VBLibrary.VB6Label()
Me.Label2 = New VBLibrary.VB6Label()
CType(Me.picOk, System.ComponentModel.ISupportInitialize).BeginInit()
Me.Frame5.SuspendLayout()
Me.Frame4.SuspendLayout()
Me.Frame1.SuspendLayout()
CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.Picture1.SuspendLayout()
Me.SuspendLayout()
'
'lstLista
'
Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lstLista.Location = New System.Drawing.Point(8, 135)
Me.lstLista.Name = "lstLista"
Me.lstLista.Size = New System.Drawing.Size(169, 173)
Me.lstLista.TabIndex = 31
'
'picOk
'
Me.picOk.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
Me.picOk.BackColor = System.Drawing.SystemColors.Window
Me.picOk.BackgroundImage = CType(resources.GetObject("picOk.BackgroundImage"), System.Drawing.Image)
Me.picOk.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
Me.picOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picOk.ForeColor = System.Drawing.SystemColors.WindowText
Me.picOk.Location = New System.Drawing.Point(4, 28)
Me.picOk.Name = "picOk"
Me.picOk.Size = New System.Drawing.Size(25, 17)
Me.picOk.TabIndex = 30
Me.picOk.Visible = False
'
'cmdExcluiEvento
'
Me.cmdExcluiEvento.BackColor = System.Drawing.SystemColors.Control
Me.cmdExcluiEvento.Enabled = False
Me.cmdExcluiEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdExcluiEvento.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdExcluiEvento.Location = New System.Drawing.Point(466, 564)
Me.cmdExcluiEvento.Name = "cmdExcluiEvento"
Me.cmdExcluiEvento.Size = New System.Drawing.Size(120, 21)
Me.cmdExcluiEvento.TabIndex = 29
Me.cmdExcluiEvento.Text = "Exclusão Eventos"
Me.cmdExcluiEvento.UseVisualStyleBackColor = False
'
'cmdSelecionaTodos
'
Me.cmdSelecionaTodos.BackColor = System.Drawing.SystemColors.Control
Me.cmdSelecionaTodos.Enabled = False
Me.cmdSelecionaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdSelecionaTodos.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdSelecionaTodos.Location = New System.Drawing.Point(589, 564)
Me.cmdSelecionaTodos.Name = "cmdSelecionaTodos"
Me.cmdSelecionaTodos.Size = New System.Drawing.Size(117, 21)
Me.cmdSelecionaTodos.TabIndex = 28
Me.cmdSelecionaTodos.Text = "Seleciona Todos"
Me.cmdSelecionaTodos.UseVisualStyleBackColor = False
'
'cmdDesmarcaTodos
'
Me.cmdDesmarcaTodos.BackColor = System.Drawing.SystemColors.Control
Me.cmdDesmarcaTodos.Enabled = False
Me.cmdDesmarcaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdDesmarcaTodos.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdDesmarcaTodos.Location = New System.Drawing.Point(709, 564)
Me.cmdDesmarcaTodos.Name = "cmdDesmarcaTodos"
Me.cmdDesmarcaTodos.Size = New System.Drawing.Size(117, 21)
Me.cmdDesmarcaTodos.TabIndex = 27
Me.cmdDesmarcaTodos.Text = "Desmarca Todos"
Me.cmdDesmarcaTodos.UseVisualStyleBackColor = False
'
'cmdGeraExclEvento
'
Me.cmdGeraExclEvento.BackColor = System.Drawing.SystemColors.Control
Me.cmdGeraExclEvento.Enabled = False
Me.cmdGeraExclEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdGeraExclEvento.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdGeraExclEvento.Location = New System.Drawing.Point(829, 564)
Me.cmdGeraExclEvento.Name = "cmdGeraExclEvento"
Me.cmdGeraExclEvento.Size = New System.Drawing.Size(127, 21)
Me.cmdGeraExclEvento.TabIndex = 26
Me.cmdGeraExclEvento.Text = "Gera Evento Exclusão"
Me.cmdGeraExclEvento.UseVisualStyleBackColor = False
'
'Frame5
'
Me.Frame5.BackColor = System.Drawing.SystemColors.Control
Me.Frame5.Controls.Add(Me.txCampo_003)
Me.Frame5.Controls.Add(Me.txCampo_002)
Me.Frame5.Controls.Add(Me.txCampo_000)
Me.Frame5.Controls.Add(Me.txCampo_001)
Me.Frame5.Controls.Add(Me.Label14)
Me.Frame5.Controls.Add(Me.Label80)
Me.Frame5.Controls.Add(Me.Label8)
Me.Frame5.Controls.Add(Me.Label5)
Me.Frame5.Controls.Add(Me.Label7)
Me.Frame5.Controls.Add(Me.Label9)
Me.Frame5.Controls.Add(Me.Label10)
Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame5.Location = New System.Drawing.Point(8, 375)
Me.Frame5.Name = "Frame5"
Me.Frame5.Size = New System.Drawing.Size(169, 182)
Me.Frame5.TabIndex = 14
Me.Frame5.TabStop = False
'
'txCampo_003
'
Me.txCampo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txCampo_003.Location = New System.Drawing.Point(12, 156)
Me.txCampo_003.Name = "txCampo_003"
Me.txCampo_003.Size = New System.Drawing.Size(139, 20)
Me.txCampo_003.TabIndex = 22
'
'txCampo_002
'
Me.txCampo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txCampo_002.Location = New System.Drawing.Point(12, 116)
Me.txCampo_002.Name = "txCampo_002"
Me.txCampo_002.Size = New System.Drawing.Size(36, 20)
Me.txCampo_002.TabIndex = 19
'
'txCampo_000
'
Me.txCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txCampo_000.Location = New System.Drawing.Point(12, 36)
Me.txCampo_000.Name = "txCampo_000"
Me.txCampo_000.Size = New System.Drawing.Size(36, 20)
Me.txCampo_000.TabIndex = 16
'
'txCampo_001
'
Me.txCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txCampo_001.Location = New System.Drawing.Point(12, 76)
Me.txCampo_001.Name = "txCampo_001"
Me.txCampo_001.Size = New System.Drawing.Size(36, 20)
Me.txCampo_001.TabIndex = 15
'
'Label14
'
Me.Label14.AutoSize = True
Me.Label14.BackColor = System.Drawing.SystemColors.Control
Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label14.Location = New System.Drawing.Point(51, 80)
Me.Label14.Name = "Label14"
Me.Label14.Size = New System.Drawing.Size(77, 13)
Me.Label14.TabIndex = 25
Me.Label14.Text = "(S-Sim N-Não )"
'
'Label80
'
Me.Label80.AutoSize = True
Me.Label80.BackColor = System.Drawing.SystemColors.Control
Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label80.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label80.Location = New System.Drawing.Point(51, 40)
Me.Label80.Name = "Label80"
Me.Label80.Size = New System.Drawing.Size(77, 13)
Me.Label80.TabIndex = 24
Me.Label80.Text = "(S-Sim N-Não )"
'
'Label8
'
Me.Label8.AutoSize = True
Me.Label8.BackColor = System.Drawing.SystemColors.Control
Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label8.Location = New System.Drawing.Point(9, 140)
Me.Label8.Name = "Label8"
Me.Label8.Size = New System.Drawing.Size(64, 13)
Me.Label8.TabIndex = 23
Me.Label8.Text = "Nro. Recibo"
'
'Label5
'
Me.Label5.AutoSize = True
Me.Label5.BackColor = System.Drawing.SystemColors.Control
Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label5.Location = New System.Drawing.Point(9, 100)
Me.Label5.Name = "Label5"
Me.Label5.Size = New System.Drawing.Size(82, 13)
Me.Label5.TabIndex = 21
Me.Label5.Text = "Ind. Retificação"
'
'Label7
'
Me.Label7.AutoSize = True
Me.Label7.BackColor = System.Drawing.SystemColors.Control
Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label7.Location = New System.Drawing.Point(50, 120)
Me.Label7.Name = "Label7"
Me.Label7.Size = New System.Drawing.Size(71, 13)
Me.Label7.TabIndex = 20
Me.Label7.Text = "(1-Não 2-Sim)"
'
'Label9
'
Me.Label9.AutoSize = True
Me.Label9.BackColor = System.Drawing.SystemColors.Control
Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label9.Location = New System.Drawing.Point(9, 20)
Me.Label9.Name = "Label9"
Me.Label9.Size = New System.Drawing.Size(103, 13)
Me.Label9.TabIndex = 18
Me.Label9.Text = "Seleção Exportação"
'
'Label10
'
Me.Label10.AutoSize = True
Me.Label10.BackColor = System.Drawing.SystemColors.Control
Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label10.Location = New System.Drawing.Point(9, 60)
Me.Label10.Name = "Label10"
Me.Label10.Size = New System.Drawing.Size(107, 13)
Me.Label10.TabIndex = 17
Me.Label10.Text = "Exportação Efetuada"
'
'cmdAtualizacao
'
Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdAtualizacao.Location = New System.Drawing.Point(7, 352)
Me.cmdAtualizacao.Name = "cmdAtualizacao"
Me.cmdAtualizacao.Size = New System.Drawing.Size(171, 21)
Me.cmdAtualizacao.TabIndex = 13
Me.cmdAtualizacao.Text = "Geração Aquisição Produção"
Me.cmdAtualizacao.UseVisualStyleBackColor = False
'
'cmdExportacao
'
Me.cmdExportacao.BackColor = System.Drawing.SystemColors.Control
Me.cmdExportacao.Enabled = False
Me.cmdExportacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdExportacao.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdExportacao.Location = New System.Drawing.Point(7, 564)
Me.cmdExportacao.Name = "cmdExportacao"
Me.cmdExportacao.Size = New System.Drawing.Size(173, 21)
Me.cmdExportacao.TabIndex = 12
Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
Me.cmdExportacao.UseVisualStyleBackColor = False
'
'Frame4
'
Me.Frame4.BackColor = System.Drawing.SystemColors.Control
Me.Frame4.Controls.Add(Me.opRet_000)
Me.Frame4.Controls.Add(Me.opRet_001)
Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame4.Location = New System.Drawing.Point(8, 310)
Me.Frame4.Name = "Frame4"
Me.Frame4.Size = New System.Drawing.Size(169, 40)
Me.Frame4.TabIndex = 9
Me.Frame4.TabStop = False
Me.Frame4.Text = "Retificação"
'
'opRet_000
'
Me.opRet_000.BackColor = System.Drawing.SystemColors.Control
Me.opRet_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.opRet_000.ForeColor = System.Drawing.SystemColors.ControlText
Me.opRet_000.Location = New System.Drawing.Point(20, 17)
Me.opRet_000.Name = "opRet_000"
Me.opRet_000.Size = New System.Drawing.Size(48, 16)
Me.opRet_000.TabIndex = 11
Me.opRet_000.TabStop = True
Me.opRet_000.Text = "Sim"
Me.opRet_000.UseVisualStyleBackColor = False
'
'opRet_001
'
Me.opRet_001.BackColor = System.Drawing.SystemColors.Control
Me.opRet_001.Checked = True
Me.opRet_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.opRet_001.ForeColor = System.Drawing.SystemColors.ControlText
Me.opRet_001.Location = New System.Drawing.Point(92, 17)
Me.opRet_001.Name = "opRet_001"
Me.opRet_001.Size = New System.Drawing.Size(48, 16)
Me.opRet_001.TabIndex = 10
Me.opRet_001.TabStop = True
Me.opRet_001.Text = "Não"
Me.opRet_001.UseVisualStyleBackColor = False
'
'CmdBusca
'
Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
Me.CmdBusca.Location = New System.Drawing.Point(884, 55)
Me.CmdBusca.Name = "CmdBusca"
Me.CmdBusca.Size = New System.Drawing.Size(81, 21)
Me.CmdBusca.TabIndex = 8
Me.CmdBusca.Text = "Busca"
Me.CmdBusca.UseVisualStyleBackColor = False
Me.CmdBusca.Visible = False
'
'Frame1
'
Me.Frame1.BackColor = System.Drawing.SystemColors.Control
Me.Frame1.Controls.Add(Me.txeCompet)
Me.Frame1.Controls.Add(Me.Label3)
Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame1.Location = New System.Drawing.Point(8, 87)
Me.Frame1.Name = "Frame1"
Me.Frame1.Size = New System.Drawing.Size(169, 41)
Me.Frame1.TabIndex = 6
Me.Frame1.TabStop = False
'
'txeCompet
'
Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txeCompet.HidePromptOnLeave = True
Me.txeCompet.Location = New System.Drawing.Point(80, 14)
Me.txeCompet.Mask = "####/##"
Me.txeCompet.Name = "txeCompet"
Me.txeCompet.ResetOnPrompt = False
Me.txeCompet.ResetOnSpace = False
Me.txeCompet.Size = New System.Drawing.Size(65, 20)
Me.txeCompet.TabIndex = 0
Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
'
'Label3
'
Me.Label3.AutoSize = True
Me.Label3.BackColor = System.Drawing.SystemColors.Control
Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3.Location = New System.Drawing.Point(7, 17)
Me.Label3.Name = "Label3"
Me.Label3.Size = New System.Drawing.Size(69, 13)
Me.Label3.TabIndex = 7
Me.Label3.Text = "Competência"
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
Me.GridHeader.GridLineWidth = CType(0S, Short)
Me.GridHeader.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
Me.GridHeader.Location = New System.Drawing.Point(184, 93)
Me.GridHeader.MergeCells = VBLibrary.MSFlexGridLib.MergeCellsSettings.flexMergeFree
Me.GridHeader.Name = "GridHeader"
Me.GridHeader.Redraw = False
Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
Me.GridHeader.Size = New System.Drawing.Size(773, 463)
Me.GridHeader.TabIndex = 5
'
'CRTBAR1
'
Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
Me.CRTBAR1.Name = "CRTBAR1"
Me.CRTBAR1.Size = New System.Drawing.Size(965, 39)
Me.CRTBAR1.TabIndex = 4
'
'Picture1
'
Me.Picture1.BackColor = System.Drawing.SystemColors.Window
Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
Me.Picture1.Controls.Add(Me.Label1_000)
Me.Picture1.Controls.Add(Me.Label2)
Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Picture1.Location = New System.Drawing.Point(0, 0)
Me.Picture1.Name = "Picture1"
Me.Picture1.Size = New System.Drawing.Size(965, 49)
Me.Picture1.TabIndex = 1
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
Me.Label1_000.Size = New System.Drawing.Size(138, 13)
Me.Label1_000.TabIndex = 2
Me.Label1_000.Text = "Aquisição de Produção"
'
'Label2
'
Me.Label2.BackColor = System.Drawing.SystemColors.Control
Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label2.Location = New System.Drawing.Point(32, 24)
Me.Label2.Name = "Label2"
Me.Label2.Size = New System.Drawing.Size(423, 21)
Me.Label2.TabIndex = 3
Me.Label2.Text = "Rotina de geração das informações referentes à aquisição de produção."
'
'f77ESOS1250MensalAqsProducao
'
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
Me.ClientSize = New System.Drawing.Size(965, 594)
Me.Controls.Add(Me.lstLista)
Me.Controls.Add(Me.picOk)
Me.Controls.Add(Me.cmdExcluiEvento)
Me.Controls.Add(Me.cmdSelecionaTodos)
Me.Controls.Add(Me.cmdDesmarcaTodos)
Me.Controls.Add(Me.cmdGeraExclEvento)
Me.Controls.Add(Me.Frame5)
Me.Controls.Add(Me.cmdAtualizacao)
Me.Controls.Add(Me.cmdExportacao)
Me.Controls.Add(Me.Frame4)
Me.Controls.Add(Me.CmdBusca)
Me.Controls.Add(Me.Frame1)
Me.Controls.Add(Me.GridHeader)
Me.Controls.Add(Me.CRTBAR1)
Me.Controls.Add(Me.Picture1)
Me.HelpContextID = 120307000
Me.Location = New System.Drawing.Point(117, 68)
Me.MaxButton = False
Me.MDIChild = True
Me.MinButton = False
Me.MinimizeBox = False
Me.Name = "f77ESOS1250MensalAqsProducao"
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Text = "Aquisição de Produção"
CType(Me.picOk, System.ComponentModel.ISupportInitialize).EndInit()
Me.Frame5.ResumeLayout(False)
Me.Frame5.PerformLayout()
Me.Frame4.ResumeLayout(False)
Me.Frame1.ResumeLayout(False)
Me.Frame1.PerformLayout()
CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
Me.Picture1.ResumeLayout(False)
Me.Picture1.PerformLayout()
Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
