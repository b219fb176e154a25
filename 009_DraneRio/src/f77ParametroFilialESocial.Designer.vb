<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ParametroFilialESocial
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

    Public cmdPList As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. Não o modifique
    'usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ParametroFilialESocial))
        Me.Frame1 = New VBLibrary.VB6Frame()
        Me.cmdCertificado = New VBLibrary.VB6CommandButton()
        Me.cmdSHouse = New VBLibrary.VB6CommandButton()
        Me.cmdLimiteEnte = New VBLibrary.VB6CommandButton()
        Me.cmdAliquotaEnte = New VBLibrary.VB6CommandButton()
        Me.frTransporte = New VBLibrary.VB6Frame()
        Me.cmdPList_000 = New VBLibrary.VB6CommandButton()
        Me.txFilialOrigem = New VBLibrary.VB6TextBox()
        Me.cmdTransporte = New VBLibrary.VB6CommandButton()
        Me.txEmpresaOrigem = New VBLibrary.VB6TextBox()
        Me.cmdPList_003 = New VBLibrary.VB6CommandButton()
        Me.PL1 = New CRPLst80.PL()
        Me.lblFilialOrigem = New VBLibrary.VB6Label()
        Me.Label23 = New VBLibrary.VB6Label()
        Me.Label22 = New VBLibrary.VB6Label()
        Me.Label24 = New VBLibrary.VB6Label()
        Me.lblEmpresaOrigem = New VBLibrary.VB6Label()
        Me.txCampo = New VBLibrary.VB6TextBox()
        Me.picTitulo = New VBLibrary.VB6PictureBox()
        Me.lblTitulo = New VBLibrary.VB6Label()
        Me.lblSubtitulo = New VBLibrary.VB6Label()
        Me.cbFilial = New VBLibrary.VB6ComboBox()
        Me.grCot = New VBLibrary.VB6MSFlexGrid()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Label1 = New VBLibrary.VB6Label()
        Me.Label7 = New VBLibrary.VB6Label()
        Me.Frame1.SuspendLayout()
        Me.frTransporte.SuspendLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTitulo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTitulo.SuspendLayout()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdCertificado)
        Me.Frame1.Controls.Add(Me.cmdSHouse)
        Me.Frame1.Controls.Add(Me.cmdLimiteEnte)
        Me.Frame1.Controls.Add(Me.cmdAliquotaEnte)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(10, 448)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(357, 51)
        Me.Frame1.TabIndex = 20
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Parâmetros Auxiliares"
        '
        'cmdCertificado
        '
        Me.cmdCertificado.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCertificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCertificado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCertificado.Location = New System.Drawing.Point(12, 20)
        Me.cmdCertificado.Name = "cmdCertificado"
        Me.cmdCertificado.Size = New System.Drawing.Size(165, 22)
        Me.cmdCertificado.TabIndex = 24
        Me.cmdCertificado.Text = "Certificado Digital"
        Me.cmdCertificado.UseVisualStyleBackColor = False
        '
        'cmdSHouse
        '
        Me.cmdSHouse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSHouse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSHouse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSHouse.Location = New System.Drawing.Point(186, 20)
        Me.cmdSHouse.Name = "cmdSHouse"
        Me.cmdSHouse.Size = New System.Drawing.Size(165, 22)
        Me.cmdSHouse.TabIndex = 23
        Me.cmdSHouse.Text = "Software House"
        Me.cmdSHouse.UseVisualStyleBackColor = False
        '
        'cmdLimiteEnte
        '
        Me.cmdLimiteEnte.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLimiteEnte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLimiteEnte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLimiteEnte.Location = New System.Drawing.Point(535, 20)
        Me.cmdLimiteEnte.Name = "cmdLimiteEnte"
        Me.cmdLimiteEnte.Size = New System.Drawing.Size(180, 22)
        Me.cmdLimiteEnte.TabIndex = 22
        Me.cmdLimiteEnte.Text = "Limites de Ente Federativo"
        Me.cmdLimiteEnte.UseVisualStyleBackColor = False
        '
        'cmdAliquotaEnte
        '
        Me.cmdAliquotaEnte.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAliquotaEnte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAliquotaEnte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAliquotaEnte.Location = New System.Drawing.Point(361, 20)
        Me.cmdAliquotaEnte.Name = "cmdAliquotaEnte"
        Me.cmdAliquotaEnte.Size = New System.Drawing.Size(165, 22)
        Me.cmdAliquotaEnte.TabIndex = 21
        Me.cmdAliquotaEnte.Text = "Aliquotas de Ente Federativo"
        Me.cmdAliquotaEnte.UseVisualStyleBackColor = False
        '
        'frTransporte
        '
        Me.frTransporte.BackColor = System.Drawing.SystemColors.Control
        Me.frTransporte.Controls.Add(Me.cmdPList_000)
        Me.frTransporte.Controls.Add(Me.txFilialOrigem)
        Me.frTransporte.Controls.Add(Me.cmdTransporte)
        Me.frTransporte.Controls.Add(Me.txEmpresaOrigem)
        Me.frTransporte.Controls.Add(Me.cmdPList_003)
        Me.frTransporte.Controls.Add(Me.PL1)
        Me.frTransporte.Controls.Add(Me.lblFilialOrigem)
        Me.frTransporte.Controls.Add(Me.Label23)
        Me.frTransporte.Controls.Add(Me.Label22)
        Me.frTransporte.Controls.Add(Me.Label24)
        Me.frTransporte.Controls.Add(Me.lblEmpresaOrigem)
        Me.frTransporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frTransporte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frTransporte.Location = New System.Drawing.Point(8, 503)
        Me.frTransporte.Name = "frTransporte"
        Me.frTransporte.Size = New System.Drawing.Size(732, 84)
        Me.frTransporte.TabIndex = 9
        Me.frTransporte.TabStop = False
        Me.frTransporte.Text = "Transporte de Parâmetros de Filial eSocial."
        '
        'cmdPList_000
        '
        Me.cmdPList_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList_000.DisabledPicture = CType(resources.GetObject("cmdPList_000.DisabledPicture"), System.Drawing.Image)
        Me.cmdPList_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList_000.Location = New System.Drawing.Point(157, 43)
        Me.cmdPList_000.Name = "cmdPList_000"
        Me.cmdPList_000.Size = New System.Drawing.Size(24, 22)
        Me.cmdPList_000.TabIndex = 14
        Me.cmdPList_000.Text = "..."
        Me.cmdPList_000.UseVisualStyleBackColor = False
        '
        'txFilialOrigem
        '
        Me.txFilialOrigem.Enabled = False
        Me.txFilialOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txFilialOrigem.Location = New System.Drawing.Point(81, 44)
        Me.txFilialOrigem.Name = "txFilialOrigem"
        Me.txFilialOrigem.Size = New System.Drawing.Size(73, 20)
        Me.txFilialOrigem.TabIndex = 13
        Me.txFilialOrigem.Text = " "
        '
        'cmdTransporte
        '
        Me.cmdTransporte.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTransporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTransporte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTransporte.Location = New System.Drawing.Point(565, 36)
        Me.cmdTransporte.Name = "cmdTransporte"
        Me.cmdTransporte.Size = New System.Drawing.Size(152, 22)
        Me.cmdTransporte.TabIndex = 12
        Me.cmdTransporte.Text = "Transporte de Parâmetros"
        Me.cmdTransporte.UseVisualStyleBackColor = False
        '
        'txEmpresaOrigem
        '
        Me.txEmpresaOrigem.Enabled = False
        Me.txEmpresaOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txEmpresaOrigem.Location = New System.Drawing.Point(101, 20)
        Me.txEmpresaOrigem.Name = "txEmpresaOrigem"
        Me.txEmpresaOrigem.Size = New System.Drawing.Size(53, 20)
        Me.txEmpresaOrigem.TabIndex = 11
        Me.txEmpresaOrigem.Text = " "
        '
        'cmdPList_003
        '
        Me.cmdPList_003.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList_003.DisabledPicture = CType(resources.GetObject("cmdPList_003.DisabledPicture"), System.Drawing.Image)
        Me.cmdPList_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList_003.Location = New System.Drawing.Point(157, 19)
        Me.cmdPList_003.Name = "cmdPList_003"
        Me.cmdPList_003.Size = New System.Drawing.Size(24, 22)
        Me.cmdPList_003.TabIndex = 10
        Me.cmdPList_003.Text = "..."
        Me.cmdPList_003.UseVisualStyleBackColor = False
        '
        'PL1
        '
        Me.PL1.BackColor = System.Drawing.SystemColors.Control
        Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PL1.InvisibleAtRuntime = True
        Me.PL1.KeyPreview = True
        Me.PL1.Location = New System.Drawing.Point(692, 12)
        Me.PL1.Name = "PL1"
        Me.PL1.Size = New System.Drawing.Size(22, 22)
        Me.PL1.TabIndex = 15
        '
        'lblFilialOrigem
        '
        Me.lblFilialOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilialOrigem.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblFilialOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilialOrigem.ForeColor = System.Drawing.Color.Blue
        Me.lblFilialOrigem.Location = New System.Drawing.Point(185, 48)
        Me.lblFilialOrigem.Name = "lblFilialOrigem"
        Me.lblFilialOrigem.Size = New System.Drawing.Size(333, 13)
        Me.lblFilialOrigem.TabIndex = 19
        Me.lblFilialOrigem.Text = "lblFilialOrigem"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(10, 47)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(63, 13)
        Me.Label23.TabIndex = 18
        Me.Label23.Text = "Filial Origem"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Blue
        Me.Label22.Location = New System.Drawing.Point(2, 65)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(720, 15)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "O transporte de parâmetros replica todos os Parâmetros de Filial da filial origem" & _
    " para a filial correntemente selecionada que ainda não existirem."
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(9, 23)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(84, 13)
        Me.Label24.TabIndex = 16
        Me.Label24.Text = "Empresa Origem"
        '
        'lblEmpresaOrigem
        '
        Me.lblEmpresaOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.lblEmpresaOrigem.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblEmpresaOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpresaOrigem.ForeColor = System.Drawing.Color.Blue
        Me.lblEmpresaOrigem.Location = New System.Drawing.Point(185, 24)
        Me.lblEmpresaOrigem.Name = "lblEmpresaOrigem"
        Me.lblEmpresaOrigem.Size = New System.Drawing.Size(333, 13)
        Me.lblEmpresaOrigem.TabIndex = 15
        Me.lblEmpresaOrigem.Text = "lblEmpresaOrigem"
        '
        'txCampo
        '
        Me.txCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo.Location = New System.Drawing.Point(674, 92)
        Me.txCampo.MaxLength = 4
        Me.txCampo.Name = "txCampo"
        Me.txCampo.Size = New System.Drawing.Size(65, 20)
        Me.txCampo.TabIndex = 7
        '
        'picTitulo
        '
        Me.picTitulo.BackColor = System.Drawing.SystemColors.HighlightText
        Me.picTitulo.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picTitulo.Controls.Add(Me.lblTitulo)
        Me.picTitulo.Controls.Add(Me.lblSubtitulo)
        Me.picTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.picTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picTitulo.Location = New System.Drawing.Point(0, 0)
        Me.picTitulo.Name = "picTitulo"
        Me.picTitulo.Size = New System.Drawing.Size(746, 49)
        Me.picTitulo.TabIndex = 3
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(12, 8)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(210, 13)
        Me.lblTitulo.TabIndex = 4
        Me.lblTitulo.Text = "Parâmetros eSocial de Filial (Matriz)"
        '
        'lblSubtitulo
        '
        Me.lblSubtitulo.AutoSize = True
        Me.lblSubtitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSubtitulo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSubtitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubtitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubtitulo.Location = New System.Drawing.Point(28, 28)
        Me.lblSubtitulo.Name = "lblSubtitulo"
        Me.lblSubtitulo.Size = New System.Drawing.Size(486, 13)
        Me.lblSubtitulo.TabIndex = 5
        Me.lblSubtitulo.Text = "Conjunto dos parâmetros do eSocial da filial matriz, não é necessário o cadastram" & _
    "ento de outras filiais."
        '
        'cbFilial
        '
        Me.cbFilial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFilial.Location = New System.Drawing.Point(37, 92)
        Me.cbFilial.Name = "cbFilial"
        Me.cbFilial.Size = New System.Drawing.Size(457, 21)
        Me.cbFilial.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbFilial.TabIndex = 1
        '
        'grCot
        '
        Me.grCot.AllowBigSelection = False
        Me.grCot.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        Me.grCot.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
        Me.grCot.BackColor = System.Drawing.Color.White
        Me.grCot.BackColorBkg = System.Drawing.Color.Empty
        Me.grCot.BackColorFixed = System.Drawing.Color.Empty
        Me.grCot.BackColorSel = System.Drawing.Color.Empty
        Me.grCot.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
        Me.grCot.FixedCols = 0
        Me.grCot.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
        Me.grCot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grCot.ForeColorFixed = System.Drawing.Color.Empty
        Me.grCot.ForeColorSel = System.Drawing.Color.Empty
        Me.grCot.FormatString = Nothing
        Me.grCot.GridColor = System.Drawing.Color.Empty
        Me.grCot.GridColorFixed = System.Drawing.Color.Empty
        Me.grCot.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grCot.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grCot.GridLineWidth = CType(0, Short)
        Me.grCot.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
        Me.grCot.Location = New System.Drawing.Point(8, 116)
        Me.grCot.Name = "grCot"
        Me.grCot.Redraw = False
        Me.grCot.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grCot.Size = New System.Drawing.Size(731, 327)
        Me.grCot.TabIndex = 0
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(746, 39)
        Me.CRTBAR1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(539, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Buscar campo específico"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(5, 95)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(27, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Filial"
        '
        'f77ParametroFilialESocial
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(746, 501)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.picTitulo)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.frTransporte)
        Me.Controls.Add(Me.txCampo)
        Me.Controls.Add(Me.cbFilial)
        Me.Controls.Add(Me.grCot)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label7)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(204, 83)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "f77ParametroFilialESocial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parâmetros eSocial"
        Me.Frame1.ResumeLayout(False)
        Me.frTransporte.ResumeLayout(False)
        Me.frTransporte.PerformLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTitulo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTitulo.ResumeLayout(False)
        Me.picTitulo.PerformLayout()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents cmdCertificado As VBLibrary.VB6CommandButton
    Public WithEvents cmdSHouse As VBLibrary.VB6CommandButton
    Public WithEvents cmdLimiteEnte As VBLibrary.VB6CommandButton
    Public WithEvents cmdAliquotaEnte As VBLibrary.VB6CommandButton
    Public WithEvents frTransporte As VBLibrary.VB6Frame
    Public WithEvents cmdPList_000 As VBLibrary.VB6CommandButton
    Public WithEvents txFilialOrigem As VBLibrary.VB6TextBox
    Public WithEvents cmdTransporte As VBLibrary.VB6CommandButton
    Public WithEvents txEmpresaOrigem As VBLibrary.VB6TextBox
    Public WithEvents cmdPList_003 As VBLibrary.VB6CommandButton
    Public WithEvents PL1 As CRPLst80.PL
    Public WithEvents lblFilialOrigem As VBLibrary.VB6Label
    Public WithEvents Label23 As VBLibrary.VB6Label
    Public WithEvents Label22 As VBLibrary.VB6Label
    Public WithEvents Label24 As VBLibrary.VB6Label
    Public WithEvents lblEmpresaOrigem As VBLibrary.VB6Label
    Public WithEvents txCampo As VBLibrary.VB6TextBox
    Public WithEvents picTitulo As VBLibrary.VB6PictureBox
    Public WithEvents lblSubtitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents cbFilial As VBLibrary.VB6ComboBox
    Public WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Label7 As VBLibrary.VB6Label
End Class
