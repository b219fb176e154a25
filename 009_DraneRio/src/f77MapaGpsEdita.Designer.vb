<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77MapaGpsEdita
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer
	Public WithEvents Picture1 As VBLibrary.VB6PictureBox
	Public WithEvents Label3 As VBLibrary.VB6Label
	Public WithEvents Label4 As VBLibrary.VB6Label
	Public WithEvents cmdIncProx As VBLibrary.VB6CommandButton
	Public WithEvents Frame1 As VBLibrary.VB6Frame
	Public WithEvents cbFilial As VBLibrary.VB6ComboBox
	Public WithEvents txCodLotacao As VBLibrary.VB6TextBox
	Public WithEvents cmdPlst_000 As VBLibrary.VB6CommandButton
	Public WithEvents txCodGPS As VBLibrary.VB6TextBox
	Public WithEvents cmdPlst_001 As VBLibrary.VB6CommandButton
	Public WithEvents lblNomeLotacao As VBLibrary.VB6Label
	Public WithEvents Label7 As VBLibrary.VB6Label
	Public WithEvents Label6 As VBLibrary.VB6Label
	Public WithEvents Label8 As VBLibrary.VB6Label
	Public WithEvents lblNomeGPS As VBLibrary.VB6Label
	Public WithEvents cmdOper_000 As VBLibrary.VB6CommandButton
	Public WithEvents cmdOper_003 As VBLibrary.VB6CommandButton
	Public WithEvents cmdOper_004 As VBLibrary.VB6CommandButton
	Public WithEvents PL1 As CRPLst80.PL
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	Public cmdPlst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public cmdOper As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77MapaGpsEdita))
		Me.Picture1 = New VBLibrary.VB6PictureBox()
		Me.Label3 = New VBLibrary.VB6Label()
		Me.Label4 = New VBLibrary.VB6Label()
		Me.cmdIncProx = New VBLibrary.VB6CommandButton()
		Me.Frame1 = New VBLibrary.VB6Frame()
		Me.cbFilial = New VBLibrary.VB6ComboBox()
		Me.txCodLotacao = New VBLibrary.VB6TextBox()
		Me.cmdPlst_000 = New VBLibrary.VB6CommandButton()
		Me.txCodGPS = New VBLibrary.VB6TextBox()
		Me.cmdPlst_001 = New VBLibrary.VB6CommandButton()
		Me.lblNomeLotacao = New VBLibrary.VB6Label()
		Me.Label7 = New VBLibrary.VB6Label()
		Me.Label6 = New VBLibrary.VB6Label()
		Me.Label8 = New VBLibrary.VB6Label()
		Me.lblNomeGPS = New VBLibrary.VB6Label()
		Me.cmdOper_000 = New VBLibrary.VB6CommandButton()
		Me.cmdOper_003 = New VBLibrary.VB6CommandButton()
		Me.cmdOper_004 = New VBLibrary.VB6CommandButton()
		Me.PL1 = New CRPLst80.PL()
		Me.CRTBAR1 = New CRToolBar80.CRTBAR()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		Me.Frame1.SuspendLayout()
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Picture1
		'
		Me.Picture1.AutoRedraw = True
		Me.Picture1.AutoSize = True
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		Me.Picture1.Controls.Add(Me.Label3)
		Me.Picture1.Controls.Add(Me.Label4)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(569, 49)
		Me.Picture1.TabIndex = 15
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(8, 4)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(198, 13)
		Me.Label3.TabIndex = 17
		Me.Label3.Text = "Edição Mapa de GPS da Empresa"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(24, 24)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(250, 13)
		Me.Label4.TabIndex = 16
		Me.Label4.Text = "Rotina de montagem do mapa de GPS da empresa."
		'
		'cmdIncProx
		'
		Me.cmdIncProx.BackColor = System.Drawing.SystemColors.Control
		Me.cmdIncProx.Enabled = False
		Me.cmdIncProx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdIncProx.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdIncProx.Location = New System.Drawing.Point(475, 212)
		Me.cmdIncProx.Name = "cmdIncProx"
		Me.cmdIncProx.Size = New System.Drawing.Size(87, 22)
		Me.cmdIncProx.TabIndex = 14
		Me.cmdIncProx.Text = "&Inclui Próximo"
		Me.cmdIncProx.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.cbFilial)
		Me.Frame1.Controls.Add(Me.txCodLotacao)
		Me.Frame1.Controls.Add(Me.cmdPlst_000)
		Me.Frame1.Controls.Add(Me.txCodGPS)
		Me.Frame1.Controls.Add(Me.cmdPlst_001)
		Me.Frame1.Controls.Add(Me.lblNomeLotacao)
		Me.Frame1.Controls.Add(Me.Label7)
		Me.Frame1.Controls.Add(Me.Label6)
		Me.Frame1.Controls.Add(Me.Label8)
		Me.Frame1.Controls.Add(Me.lblNomeGPS)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 92)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(553, 109)
		Me.Frame1.TabIndex = 7
		Me.Frame1.TabStop = False
		'
		'cbFilial
		'
		Me.cbFilial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbFilial.Location = New System.Drawing.Point(72, 16)
		Me.cbFilial.Name = "cbFilial"
		Me.cbFilial.Size = New System.Drawing.Size(313, 21)
		Me.cbFilial.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cbFilial.TabIndex = 0
		'
		'txCodLotacao
		'
		Me.txCodLotacao.Enabled = False
		Me.txCodLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCodLotacao.Location = New System.Drawing.Point(72, 48)
		Me.txCodLotacao.Name = "txCodLotacao"
		Me.txCodLotacao.Size = New System.Drawing.Size(137, 20)
		Me.txCodLotacao.TabIndex = 1
		'
		'cmdPlst_000
		'
		Me.cmdPlst_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPlst_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPlst_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPlst_000.Location = New System.Drawing.Point(212, 47)
		Me.cmdPlst_000.Name = "cmdPlst_000"
		Me.cmdPlst_000.Picture = CType(resources.GetObject("cmdPlst_000.Picture"), System.Drawing.Image)
		Me.cmdPlst_000.Size = New System.Drawing.Size(24, 22)
		Me.cmdPlst_000.TabIndex = 2
		Me.cmdPlst_000.Text = "..."
		Me.cmdPlst_000.UseVisualStyleBackColor = False
		'
		'txCodGPS
		'
		Me.txCodGPS.Enabled = False
		Me.txCodGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txCodGPS.Location = New System.Drawing.Point(72, 76)
		Me.txCodGPS.MaxLength = 10
		Me.txCodGPS.Name = "txCodGPS"
		Me.txCodGPS.Size = New System.Drawing.Size(71, 20)
		Me.txCodGPS.TabIndex = 8
		'
		'cmdPlst_001
		'
		Me.cmdPlst_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPlst_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPlst_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPlst_001.Location = New System.Drawing.Point(147, 75)
		Me.cmdPlst_001.Name = "cmdPlst_001"
		Me.cmdPlst_001.Picture = CType(resources.GetObject("cmdPlst_001.Picture"), System.Drawing.Image)
		Me.cmdPlst_001.Size = New System.Drawing.Size(24, 22)
		Me.cmdPlst_001.TabIndex = 3
		Me.cmdPlst_001.Text = "..."
		Me.cmdPlst_001.UseVisualStyleBackColor = False
		'
		'lblNomeLotacao
		'
		Me.lblNomeLotacao.AutoSize = True
		Me.lblNomeLotacao.BackColor = System.Drawing.SystemColors.Control
		Me.lblNomeLotacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lblNomeLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNomeLotacao.ForeColor = System.Drawing.Color.Blue
		Me.lblNomeLotacao.Location = New System.Drawing.Point(240, 52)
		Me.lblNomeLotacao.Name = "lblNomeLotacao"
		Me.lblNomeLotacao.Size = New System.Drawing.Size(84, 13)
		Me.lblNomeLotacao.TabIndex = 13
		Me.lblNomeLotacao.Text = "lblNomeLotacao"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(41, 19)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(27, 13)
		Me.Label7.TabIndex = 12
		Me.Label7.Text = "Filial"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(22, 51)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(46, 13)
		Me.Label6.TabIndex = 11
		Me.Label6.Text = "Lotação"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(3, 79)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(65, 13)
		Me.Label8.TabIndex = 10
		Me.Label8.Text = "Código GPS"
		'
		'lblNomeGPS
		'
		Me.lblNomeGPS.AutoSize = True
		Me.lblNomeGPS.BackColor = System.Drawing.SystemColors.Control
		Me.lblNomeGPS.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lblNomeGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNomeGPS.ForeColor = System.Drawing.Color.Blue
		Me.lblNomeGPS.Location = New System.Drawing.Point(175, 80)
		Me.lblNomeGPS.Name = "lblNomeGPS"
		Me.lblNomeGPS.Size = New System.Drawing.Size(67, 13)
		Me.lblNomeGPS.TabIndex = 9
		Me.lblNomeGPS.Text = "lblNomeGPS"
		'
		'cmdOper_000
		'
		Me.cmdOper_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOper_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOper_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOper_000.Location = New System.Drawing.Point(247, 212)
		Me.cmdOper_000.Name = "cmdOper_000"
		Me.cmdOper_000.Size = New System.Drawing.Size(73, 22)
		Me.cmdOper_000.TabIndex = 6
		Me.cmdOper_000.Text = "&Sai"
		Me.cmdOper_000.UseVisualStyleBackColor = False
		Me.cmdOper_000.Visible = False
		'
		'cmdOper_003
		'
		Me.cmdOper_003.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOper_003.Enabled = False
		Me.cmdOper_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOper_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOper_003.Location = New System.Drawing.Point(323, 212)
		Me.cmdOper_003.Name = "cmdOper_003"
		Me.cmdOper_003.Size = New System.Drawing.Size(73, 22)
		Me.cmdOper_003.TabIndex = 5
		Me.cmdOper_003.Text = "&Cancela"
		Me.cmdOper_003.UseVisualStyleBackColor = False
		Me.cmdOper_003.Visible = False
		'
		'cmdOper_004
		'
		Me.cmdOper_004.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOper_004.Enabled = False
		Me.cmdOper_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOper_004.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOper_004.Location = New System.Drawing.Point(399, 212)
		Me.cmdOper_004.Name = "cmdOper_004"
		Me.cmdOper_004.Size = New System.Drawing.Size(73, 22)
		Me.cmdOper_004.TabIndex = 4
		Me.cmdOper_004.Text = "&Salva"
		Me.cmdOper_004.UseVisualStyleBackColor = False
		Me.cmdOper_004.Visible = False
		'
		'PL1
		'
		Me.PL1.BackColor = System.Drawing.SystemColors.Control
		Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PL1.InvisibleAtRuntime = True
		Me.PL1.KeyPreview = True
		Me.PL1.Location = New System.Drawing.Point(128, 212)
		Me.PL1.Name = "PL1"
		Me.PL1.Size = New System.Drawing.Size(22, 22)
		Me.PL1.TabIndex = 16
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(569, 39)
		Me.CRTBAR1.TabIndex = 18
		'
		'f77MapaGpsEdita
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(569, 244)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.cmdIncProx)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdOper_000)
		Me.Controls.Add(Me.cmdOper_003)
		Me.Controls.Add(Me.cmdOper_004)
		Me.Controls.Add(Me.PL1)
		Me.HelpContextID = 70401200
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(0, -3)
		Me.MaxButton = False
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77MapaGpsEdita"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Tag = "8302000"
		Me.Text = "Edição Mapa de GPS da Empresa"
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region
End Class
