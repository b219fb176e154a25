<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F77ESOS1295SolTotPagCont
    Inherits VBLibrary.VB6Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public opTpApur As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Frame1 = New VBLibrary.VB6Frame()
        Me.opTpApur_002 = New VBLibrary.VB6OptionButton()
        Me.opTpApur_003 = New VBLibrary.VB6OptionButton()
        Me.txeCompet = New VBLibrary.VB6MaskEdBox()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.Frame5 = New VBLibrary.VB6Frame()
        Me.txCampo_000 = New VBLibrary.VB6TextBox()
        Me.txCampo_001 = New VBLibrary.VB6TextBox()
        Me.txCampo_002 = New VBLibrary.VB6TextBox()
        Me.txCampo_003 = New VBLibrary.VB6TextBox()
        Me.txCampo_004 = New VBLibrary.VB6TextBox()
        Me.txCampo_005 = New VBLibrary.VB6TextBox()
        Me.lblCampo_000 = New VBLibrary.VB6Label()
        Me.lblCampo_001 = New VBLibrary.VB6Label()
        Me.lblCampo_002 = New VBLibrary.VB6Label()
        Me.lblCampo_003 = New VBLibrary.VB6Label()
        Me.lblCampo_004 = New VBLibrary.VB6Label()
        Me.lblCampo_005 = New VBLibrary.VB6Label()
        Me.lblCampoObs_000 = New VBLibrary.VB6Label()
        Me.lblCampoObs_001 = New VBLibrary.VB6Label()
        Me.cmdAtualizacao = New VBLibrary.VB6CommandButton()
        Me.lstLista = New VBLibrary.VB6ListBox()
        Me.CmdBusca = New VBLibrary.VB6CommandButton()
        Me.cmdExportacao = New VBLibrary.VB6CommandButton()
        Me.GridHeader = New VBLibrary.VB6MSFlexGrid()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.Label1_000 = New VBLibrary.VB6Label()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.Frame1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Frame1.Location = New System.Drawing.Point(8, 87)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(169, 59)
        Me.Frame1.TabIndex = 21
        Me.Frame1.TabStop = False
        '
        'opTpApur_002
        '
        Me.opTpApur_002.BackColor = System.Drawing.SystemColors.Control
        Me.opTpApur_002.Checked = True
        Me.opTpApur_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpApur_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpApur_002.Location = New System.Drawing.Point(12, 37)
        Me.opTpApur_002.Name = "opTpApur_002"
        Me.opTpApur_002.Size = New System.Drawing.Size(69, 16)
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
        Me.opTpApur_003.Location = New System.Drawing.Point(84, 37)
        Me.opTpApur_003.Name = "opTpApur_003"
        Me.opTpApur_003.Size = New System.Drawing.Size(81, 16)
        Me.opTpApur_003.TabIndex = 25
        Me.opTpApur_003.TabStop = True
        Me.opTpApur_003.Text = "13º Salário"
        Me.opTpApur_003.UseVisualStyleBackColor = False
        '
        'txeCompet
        '
        Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCompet.HidePromptOnLeave = True
        Me.txeCompet.Location = New System.Drawing.Point(81, 14)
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
        Me.Label3.Location = New System.Drawing.Point(8, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Competência"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.txCampo_000)
        Me.Frame5.Controls.Add(Me.txCampo_001)
        Me.Frame5.Controls.Add(Me.txCampo_002)
        Me.Frame5.Controls.Add(Me.txCampo_003)
        Me.Frame5.Controls.Add(Me.txCampo_004)
        Me.Frame5.Controls.Add(Me.txCampo_005)
        Me.Frame5.Controls.Add(Me.lblCampo_000)
        Me.Frame5.Controls.Add(Me.lblCampo_001)
        Me.Frame5.Controls.Add(Me.lblCampo_002)
        Me.Frame5.Controls.Add(Me.lblCampo_003)
        Me.Frame5.Controls.Add(Me.lblCampo_004)
        Me.Frame5.Controls.Add(Me.lblCampo_005)
        Me.Frame5.Controls.Add(Me.lblCampoObs_000)
        Me.Frame5.Controls.Add(Me.lblCampoObs_001)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(8, 318)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(169, 262)
        Me.Frame5.TabIndex = 9
        Me.Frame5.TabStop = False
        '
        'txCampo_000
        '
        Me.txCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_000.Location = New System.Drawing.Point(12, 36)
        Me.txCampo_000.Name = "txCampo_000"
        Me.txCampo_000.Size = New System.Drawing.Size(36, 20)
        Me.txCampo_000.TabIndex = 10
        '
        'txCampo_001
        '
        Me.txCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_001.Location = New System.Drawing.Point(12, 76)
        Me.txCampo_001.Name = "txCampo_001"
        Me.txCampo_001.Size = New System.Drawing.Size(36, 20)
        Me.txCampo_001.TabIndex = 11
        '
        'txCampo_002
        '
        Me.txCampo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_002.Location = New System.Drawing.Point(12, 116)
        Me.txCampo_002.Name = "txCampo_002"
        Me.txCampo_002.Size = New System.Drawing.Size(150, 20)
        Me.txCampo_002.TabIndex = 12
        '
        'txCampo_003
        '
        Me.txCampo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_003.Location = New System.Drawing.Point(12, 156)
        Me.txCampo_003.Name = "txCampo_003"
        Me.txCampo_003.Size = New System.Drawing.Size(90, 20)
        Me.txCampo_003.TabIndex = 13
        '
        'txCampo_004
        '
        Me.txCampo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_004.Location = New System.Drawing.Point(12, 196)
        Me.txCampo_004.Name = "txCampo_004"
        Me.txCampo_004.Size = New System.Drawing.Size(90, 20)
        Me.txCampo_004.TabIndex = 14
        '
        'txCampo_005
        '
        Me.txCampo_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_005.Location = New System.Drawing.Point(12, 236)
        Me.txCampo_005.Name = "txCampo_005"
        Me.txCampo_005.Size = New System.Drawing.Size(150, 20)
        Me.txCampo_005.TabIndex = 15
        '
        'lblCampo_000
        '
        Me.lblCampo_000.AutoSize = True
        Me.lblCampo_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCampo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCampo_000.Location = New System.Drawing.Point(9, 20)
        Me.lblCampo_000.Name = "lblCampo_000"
        Me.lblCampo_000.Size = New System.Drawing.Size(140, 13)
        Me.lblCampo_000.TabIndex = 16
        Me.lblCampo_000.Text = "Seleção Exportação"
        '
        'lblCampoObs_000
        '
        Me.lblCampoObs_000.AutoSize = True
        Me.lblCampoObs_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblCampoObs_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCampoObs_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCampoObs_000.Location = New System.Drawing.Point(51, 40)
        Me.lblCampoObs_000.Name = "lblCampoObs_000"
        Me.lblCampoObs_000.Size = New System.Drawing.Size(77, 13)
        Me.lblCampoObs_000.TabIndex = 17
        Me.lblCampoObs_000.Text = "(S-Sim N-Não )"
        '
        'lblCampo_001
        '
        Me.lblCampo_001.AutoSize = True
        Me.lblCampo_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCampo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCampo_001.Location = New System.Drawing.Point(9, 60)
        Me.lblCampo_001.Name = "lblCampo_001"
        Me.lblCampo_001.Size = New System.Drawing.Size(140, 13)
        Me.lblCampo_001.TabIndex = 18
        Me.lblCampo_001.Text = "Exportação Efetuada"
        '
        'lblCampoObs_001
        '
        Me.lblCampoObs_001.AutoSize = True
        Me.lblCampoObs_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblCampoObs_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCampoObs_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCampoObs_001.Location = New System.Drawing.Point(51, 80)
        Me.lblCampoObs_001.Name = "lblCampoObs_001"
        Me.lblCampoObs_001.Size = New System.Drawing.Size(77, 13)
        Me.lblCampoObs_001.TabIndex = 19
        Me.lblCampoObs_001.Text = "(S-Sim N-Não )"
        '
        'lblCampo_002
        '
        Me.lblCampo_002.AutoSize = True
        Me.lblCampo_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblCampo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCampo_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCampo_002.Location = New System.Drawing.Point(9, 100)
        Me.lblCampo_002.Name = "lblCampo_002"
        Me.lblCampo_002.Size = New System.Drawing.Size(140, 13)
        Me.lblCampo_002.TabIndex = 20
        Me.lblCampo_002.Text = "Nome do Responsável"
        '
        'lblCampo_003
        '
        Me.lblCampo_003.AutoSize = True
        Me.lblCampo_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblCampo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCampo_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCampo_003.Location = New System.Drawing.Point(9, 140)
        Me.lblCampo_003.Name = "lblCampo_003"
        Me.lblCampo_003.Size = New System.Drawing.Size(140, 13)
        Me.lblCampo_003.TabIndex = 21
        Me.lblCampo_003.Text = "CPF do Responsável"
        '
        'lblCampo_004
        '
        Me.lblCampo_004.AutoSize = True
        Me.lblCampo_004.BackColor = System.Drawing.SystemColors.Control
        Me.lblCampo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCampo_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCampo_004.Location = New System.Drawing.Point(9, 180)
        Me.lblCampo_004.Name = "lblCampo_004"
        Me.lblCampo_004.Size = New System.Drawing.Size(140, 13)
        Me.lblCampo_004.TabIndex = 22
        Me.lblCampo_004.Text = "Telefone"
        '
        'lblCampo_005
        '
        Me.lblCampo_005.AutoSize = True
        Me.lblCampo_005.BackColor = System.Drawing.SystemColors.Control
        Me.lblCampo_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCampo_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCampo_005.Location = New System.Drawing.Point(9, 220)
        Me.lblCampo_005.Name = "lblCampo_005"
        Me.lblCampo_005.Size = New System.Drawing.Size(140, 13)
        Me.lblCampo_005.TabIndex = 23
        Me.lblCampo_005.Text = "E-mail"
        '
        'cmdAtualizacao
        '
        Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAtualizacao.Location = New System.Drawing.Point(7, 294)
        Me.cmdAtualizacao.Name = "cmdAtualizacao"
        Me.cmdAtualizacao.Size = New System.Drawing.Size(173, 21)
        Me.cmdAtualizacao.TabIndex = 8
        Me.cmdAtualizacao.Text = "Ger. Solicitação de Totalização"
        Me.cmdAtualizacao.UseVisualStyleBackColor = False
        '
        'lstLista
        '
        Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLista.Location = New System.Drawing.Point(8, 149)
        Me.lstLista.Name = "lstLista"
        Me.lstLista.Size = New System.Drawing.Size(171, 140)
        Me.lstLista.TabIndex = 7
        '
        'CmdBusca
        '
        Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdBusca.Location = New System.Drawing.Point(872, 55)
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
        Me.cmdExportacao.Location = New System.Drawing.Point(6, 588)
        Me.cmdExportacao.Name = "cmdExportacao"
        Me.cmdExportacao.Size = New System.Drawing.Size(172, 21)
        Me.cmdExportacao.TabIndex = 5
        Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
        Me.cmdExportacao.UseVisualStyleBackColor = False
        '
        'GridHeader
        '
        Me.GridHeader.AllowBigSelection = False
        Me.GridHeader.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        Me.GridHeader.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
        Me.GridHeader.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
        Me.GridHeader.Cols = 18
        Me.GridHeader.FixedCols = 0
        Me.GridHeader.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
        Me.GridHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridHeader.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
        Me.GridHeader.Location = New System.Drawing.Point(184, 93)
        Me.GridHeader.Name = "GridHeader"
        Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.GridHeader.Size = New System.Drawing.Size(769, 516)
        Me.GridHeader.TabIndex = 4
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
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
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
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_E_TRANSPARENT
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(8, 4)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(207, 13)
        Me.Label1_000.TabIndex = 1
        Me.Label1_000.Text = "Solicitação de Totalização para Pagamento em Contingência"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_E_TRANSPARENT
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(32, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(555, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Rotina de geração das informações referentes à Solicitação de Totalização para Pagamento em Contingência"
        '
        'F77ESOS1295SolTotPagCont
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(962, 618)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.cmdAtualizacao)
        Me.Controls.Add(Me.lstLista)
        Me.Controls.Add(Me.CmdBusca)
        Me.Controls.Add(Me.cmdExportacao)
        Me.Controls.Add(Me.GridHeader)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.HelpContextID = 120307000
        Me.Location = New System.Drawing.Point(83, 88)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "F77ESOS1295SolTotPagCont"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Solicitação de Totalização para Pagamento em Contingência"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents opTpApur_002 As VBLibrary.VB6OptionButton
    Public WithEvents opTpApur_003 As VBLibrary.VB6OptionButton
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Frame5 As VBLibrary.VB6Frame
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_002 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_003 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_004 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_005 As VBLibrary.VB6TextBox
    Public WithEvents lblCampo_000 As VBLibrary.VB6Label
    Public WithEvents lblCampo_001 As VBLibrary.VB6Label
    Public WithEvents lblCampo_002 As VBLibrary.VB6Label
    Public WithEvents lblCampo_003 As VBLibrary.VB6Label
    Public WithEvents lblCampo_004 As VBLibrary.VB6Label
    Public WithEvents lblCampo_005 As VBLibrary.VB6Label
    Public WithEvents lblCampoObs_000 As VBLibrary.VB6Label
    Public WithEvents lblCampoObs_001 As VBLibrary.VB6Label
    Public WithEvents cmdAtualizacao As VBLibrary.VB6CommandButton
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents cmdExportacao As VBLibrary.VB6CommandButton
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label1_000 As VBLibrary.VB6Label
End Class
