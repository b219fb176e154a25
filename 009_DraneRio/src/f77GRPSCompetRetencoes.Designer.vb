<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class f77GRPSCompetRetencoes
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
    Public cmdPList As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77GRPSCompetRetencoes))
        Me.Picture1 = New VBLibrary.VB6PictureBox
        Me.Label27 = New VBLibrary.VB6Label
        Me.Label28 = New VBLibrary.VB6Label
        Me.txVlrFatTom = New VBLibrary.VB6TextBox
        Me.txVlrPgCoop = New VBLibrary.VB6TextBox
        Me.txValorRet = New VBLibrary.VB6TextBox
        Me.txCodGRPS = New VBLibrary.VB6TextBox
        Me.cmdPList_000 = New VBLibrary.VB6CommandButton
        Me.PL1 = New CRPLst80.PL
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.Line1 = New VBLibrary.VB6Line
        Me.lblCompet = New VBLibrary.VB6Label
        Me.Label3 = New VBLibrary.VB6Label
        Me.Label4 = New VBLibrary.VB6Label
        Me.lblCoop = New VBLibrary.VB6Label
        Me.Label2 = New VBLibrary.VB6Label
        Me.Label1 = New VBLibrary.VB6Label
        Me.lbDenominacao = New VBLibrary.VB6Label
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Line1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.Label27)
        Me.Picture1.Controls.Add(Me.Label28)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(360, 49)
        Me.Picture1.TabIndex = 12
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(12, 4)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(212, 13)
        Me.Label27.TabIndex = 13
        Me.Label27.Text = "Informação Retenções a Compensar"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(32, 24)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(211, 13)
        Me.Label28.TabIndex = 14
        Me.Label28.Text = "Informação Retenções a Compensar - GPS"
        '
        'txVlrFatTom
        '
        Me.txVlrFatTom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txVlrFatTom.Location = New System.Drawing.Point(225, 244)
        Me.txVlrFatTom.Name = "txVlrFatTom"
        Me.txVlrFatTom.Size = New System.Drawing.Size(120, 20)
        Me.txVlrFatTom.TabIndex = 4
        '
        'txVlrPgCoop
        '
        Me.txVlrPgCoop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txVlrPgCoop.Location = New System.Drawing.Point(225, 212)
        Me.txVlrPgCoop.Name = "txVlrPgCoop"
        Me.txVlrPgCoop.Size = New System.Drawing.Size(120, 20)
        Me.txVlrPgCoop.TabIndex = 3
        '
        'txValorRet
        '
        Me.txValorRet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txValorRet.Location = New System.Drawing.Point(225, 180)
        Me.txValorRet.Name = "txValorRet"
        Me.txValorRet.Size = New System.Drawing.Size(120, 20)
        Me.txValorRet.TabIndex = 2
        '
        'txCodGRPS
        '
        Me.txCodGRPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodGRPS.Location = New System.Drawing.Point(8, 136)
        Me.txCodGRPS.MaxLength = 4
        Me.txCodGRPS.Name = "txCodGRPS"
        Me.txCodGRPS.Size = New System.Drawing.Size(61, 20)
        Me.txCodGRPS.TabIndex = 0
        '
        'cmdPList_000
        '
        Me.cmdPList_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList_000.DisabledPicture = CType(resources.GetObject("cmdPList_000.DisabledPicture"), System.Drawing.Image)
        Me.cmdPList_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList_000.Location = New System.Drawing.Point(72, 136)
        Me.cmdPList_000.Name = "cmdPList_000"
        Me.cmdPList_000.Picture = CType(resources.GetObject("cmdPList_000.Picture"), System.Drawing.Image)
        Me.cmdPList_000.Size = New System.Drawing.Size(24, 22)
        Me.cmdPList_000.TabIndex = 1
        Me.cmdPList_000.Text = "..."
        Me.cmdPList_000.UseVisualStyleBackColor = False
        '
        'PL1
        '
        Me.PL1.BackColor = System.Drawing.SystemColors.Control
        Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PL1.InvisibleAtRuntime = True
        Me.PL1.KeyPreview = True
        Me.PL1.Location = New System.Drawing.Point(332, 88)
        Me.PL1.Name = "PL1"
        Me.PL1.Size = New System.Drawing.Size(22, 22)
        Me.PL1.TabIndex = 13
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(360, 39)
        Me.CRTBAR1.TabIndex = 15
        '
        'Line1
        '
        Me.Line1.Container = Me
        Me.Line1.Name = "Line1"
        Me.Line1.Name6 = "Line1"
        Me.Line1.ParentForm = Me
        Me.Line1.X1 = 60.0!
        Me.Line1.X2 = 5220.0!
        Me.Line1.Y1 = 2520.0!
        Me.Line1.Y2 = 2520.0!
        '
        'lblCompet
        '
        Me.lblCompet.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompet.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompet.ForeColor = System.Drawing.Color.Blue
        Me.lblCompet.Location = New System.Drawing.Point(84, 92)
        Me.lblCompet.Name = "lblCompet"
        Me.lblCompet.Size = New System.Drawing.Size(77, 17)
        Me.lblCompet.TabIndex = 11
        Me.lblCompet.Text = "Competência"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(4, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 17)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Competência:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(15, 247)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(201, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Valor das faturas emitidas para o tomador"
        '
        'lblCoop
        '
        Me.lblCoop.AutoSize = True
        Me.lblCoop.BackColor = System.Drawing.SystemColors.Control
        Me.lblCoop.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblCoop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCoop.Location = New System.Drawing.Point(34, 215)
        Me.lblCoop.Name = "lblCoop"
        Me.lblCoop.Size = New System.Drawing.Size(182, 13)
        Me.lblCoop.TabIndex = 8
        Me.lblCoop.Text = "Valor pago à cooperativa de trabalho"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(5, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Código GPS"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(28, 183)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(188, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Valor retido pelo tomador a compensar"
        '
        'lbDenominacao
        '
        Me.lbDenominacao.BackColor = System.Drawing.SystemColors.Control
        Me.lbDenominacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbDenominacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDenominacao.ForeColor = System.Drawing.Color.Blue
        Me.lbDenominacao.Location = New System.Drawing.Point(99, 140)
        Me.lbDenominacao.Name = "lbDenominacao"
        Me.lbDenominacao.Size = New System.Drawing.Size(238, 13)
        Me.lbDenominacao.TabIndex = 5
        Me.lbDenominacao.Text = "lbDenominacao"
        '
        'f77GRPSCompetRetencoes
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(360, 273)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.txVlrFatTom)
        Me.Controls.Add(Me.txVlrPgCoop)
        Me.Controls.Add(Me.txValorRet)
        Me.Controls.Add(Me.txCodGRPS)
        Me.Controls.Add(Me.cmdPList_000)
        Me.Controls.Add(Me.PL1)
        Me.Controls.Add(Me.lblCompet)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblCoop)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbDenominacao)
        Me.HelpContextID = 60101110
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(139, 77)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77GRPSCompetRetencoes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "GPS"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Line1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label28 As VBLibrary.VB6Label
    Public WithEvents Label27 As VBLibrary.VB6Label
    Public WithEvents txVlrFatTom As VBLibrary.VB6TextBox
    Public WithEvents txVlrPgCoop As VBLibrary.VB6TextBox
    Public WithEvents txValorRet As VBLibrary.VB6TextBox
    Public WithEvents txCodGRPS As VBLibrary.VB6TextBox
    Public WithEvents cmdPList_000 As VBLibrary.VB6CommandButton
    Public WithEvents PL1 As CRPLst80.PL
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Line1 As VBLibrary.VB6Line
    Public WithEvents lblCompet As VBLibrary.VB6Label
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents lblCoop As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents lbDenominacao As VBLibrary.VB6Label
#End Region
End Class
