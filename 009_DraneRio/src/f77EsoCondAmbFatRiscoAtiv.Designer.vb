<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77EsoCondAmbFatRiscoAtiv
#Region "Windows Form Designer generated code "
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

	Private components As System.ComponentModel.IContainer
	Public WithEvents Picture1 As VBLibrary.VB6PictureBox
	Public WithEvents Label3 As VBLibrary.VB6Label
	Public WithEvents Label4 As VBLibrary.VB6Label
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	Public WithEvents stBar As VBLibrary.VB6StatusBar
    Public WithEvents stBar_Control As System.Windows.Forms.StatusStrip
    Public WithEvents stBar_Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents stBar_Panel2 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents stBar_Panel3 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents frAtividade As VBLibrary.VB6Frame
    Public WithEvents txAtivDesemp As VBLibrary.VB6TextBox

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77EsoCondAmbFatRiscoAtiv))
		Me.Picture1 = New VBLibrary.VB6PictureBox()
		Me.Label3 = New VBLibrary.VB6Label()
		Me.Label4 = New VBLibrary.VB6Label()
		Me.CRTBAR1 = New CRToolBar80.CRTBAR()
		Me.stBar = New VBLibrary.VB6StatusBar()
		Me.stBar_Control = New System.Windows.Forms.StatusStrip()
		Me.stBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.stBar_Panel2 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.stBar_Panel3 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.frAtividade = New VBLibrary.VB6Frame()
		Me.txAtivDesemp = New VBLibrary.VB6TextBox()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture1, System.Windows.Forms.Control).SuspendLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.stBar_Control.SuspendLayout()
		CType(Me.frAtividade, System.Windows.Forms.Control).SuspendLayout()
		Me.SuspendLayout()
		'
		'Picture1
		'
		Me.Picture1.AutoRedraw = True
		Me.Picture1.AutoSize = True
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		CType(Me.Picture1, System.Windows.Forms.Control).Controls.Add(Me.Label3)
		CType(Me.Picture1, System.Windows.Forms.Control).Controls.Add(Me.Label4)
		CType(Me.Picture1, System.Windows.Forms.Control).Dock = System.Windows.Forms.DockStyle.Top
		CType(Me.Picture1, System.Windows.Forms.Control).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		CType(Me.Picture1, System.Windows.Forms.Control).Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		CType(Me.Picture1, System.Windows.Forms.Control).Size = New System.Drawing.Size(834, 49)
		CType(Me.Picture1, System.Windows.Forms.Control).TabIndex = 0
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		CType(Me.Label3, System.Windows.Forms.Control).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		CType(Me.Label3, System.Windows.Forms.Control).ForeColor = System.Drawing.SystemColors.ControlText
		CType(Me.Label3, System.Windows.Forms.Control).Location = New System.Drawing.Point(8, 4)
		Me.Label3.Name = "Label3"
		CType(Me.Label3, System.Windows.Forms.Control).Size = New System.Drawing.Size(163, 13)
		CType(Me.Label3, System.Windows.Forms.Control).TabIndex = 2
		CType(Me.Label3, System.Windows.Forms.Label).Text = "Atividades Desempenhadas"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		CType(Me.Label4, System.Windows.Forms.Control).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		CType(Me.Label4, System.Windows.Forms.Control).ForeColor = System.Drawing.SystemColors.ControlText
		CType(Me.Label4, System.Windows.Forms.Control).Location = New System.Drawing.Point(24, 24)
		Me.Label4.Name = "Label4"
		CType(Me.Label4, System.Windows.Forms.Control).Size = New System.Drawing.Size(219, 13)
		CType(Me.Label4, System.Windows.Forms.Control).TabIndex = 1
		CType(Me.Label4, System.Windows.Forms.Label).Text = "Atividades desempenhadas pelo trabalhador."
		'
		'CRTBAR1
		'
		CType(Me.CRTBAR1, VBLibrary.VB6UserControl).Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		CType(Me.CRTBAR1, VBLibrary.VB6UserControl).BackColor = System.Drawing.SystemColors.Control
		CType(Me.CRTBAR1, System.Windows.Forms.Control).Dock = System.Windows.Forms.DockStyle.Top
		CType(Me.CRTBAR1, System.Windows.Forms.Control).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		CType(Me.CRTBAR1, System.Windows.Forms.Control).Location = New System.Drawing.Point(0, 49)
		CType(Me.CRTBAR1, VBLibrary.VB6UserControl).Name = "CRTBAR1"
		CType(Me.CRTBAR1, System.Windows.Forms.Control).Size = New System.Drawing.Size(834, 39)
		CType(Me.CRTBAR1, System.Windows.Forms.Control).TabIndex = 3
		'
		'stBar
		'
		CType(Me.stBar, System.Windows.Forms.Control).Location = New System.Drawing.Point(0, 88)
		CType(Me.stBar, VBLibrary.VB6ControlWrapper).Name = "stBar"
		CType(Me.stBar, System.Windows.Forms.Control).Size = New System.Drawing.Size(2, 2)
		Me.stBar.StatusStrip = Me.stBar_Control
		'
		'stBar_Control
		'
		Me.stBar_Control.BackColor = System.Drawing.SystemColors.Control
		Me.stBar_Control.Dock = System.Windows.Forms.DockStyle.Top
		Me.stBar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.stBar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stBar_Panel1, Me.stBar_Panel2, Me.stBar_Panel3})
		Me.stBar_Control.Location = New System.Drawing.Point(0, 88)
		Me.stBar_Control.Name = "stBar_Control"
		Me.stBar_Control.ShowItemToolTips = True
		Me.stBar_Control.Size = New System.Drawing.Size(834, 22)
		Me.stBar_Control.TabIndex = 6
		'
		'stBar_Panel1
		'
		Me.stBar_Panel1.AutoSize = False
		Me.stBar_Panel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.stBar_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.stBar_Panel1.DoubleClickEnabled = True
		Me.stBar_Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.stBar_Panel1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.stBar_Panel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel1.Name = "stBar_Panel1"
		Me.stBar_Panel1.Size = New System.Drawing.Size(98, 17)
		Me.stBar_Panel1.Tag = "MinWidth" & vbCr & "2000" & vbLf
		Me.stBar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'stBar_Panel2
		'
		Me.stBar_Panel2.AutoSize = False
		Me.stBar_Panel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.stBar_Panel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.stBar_Panel2.DoubleClickEnabled = True
		Me.stBar_Panel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.stBar_Panel2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.stBar_Panel2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel2.Name = "stBar_Panel2"
		Me.stBar_Panel2.Size = New System.Drawing.Size(98, 17)
		Me.stBar_Panel2.Tag = "MinWidth" & vbCr & "5999" & vbLf
		Me.stBar_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'stBar_Panel3
		'
		Me.stBar_Panel3.AutoSize = False
		Me.stBar_Panel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.stBar_Panel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.stBar_Panel3.DoubleClickEnabled = True
		Me.stBar_Panel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.stBar_Panel3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.stBar_Panel3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.stBar_Panel3.Name = "stBar_Panel3"
		Me.stBar_Panel3.Size = New System.Drawing.Size(98, 17)
		Me.stBar_Panel3.Tag = "MinWidth" & vbCr & "4499" & vbLf
		Me.stBar_Panel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'frAtividade
		'
		CType(Me.frAtividade, System.Windows.Forms.Control).BackColor = System.Drawing.SystemColors.Control
		CType(Me.frAtividade, System.Windows.Forms.Control).Controls.Add(Me.txAtivDesemp)
		CType(Me.frAtividade, System.Windows.Forms.Control).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		CType(Me.frAtividade, System.Windows.Forms.Control).ForeColor = System.Drawing.SystemColors.ControlText
		CType(Me.frAtividade, System.Windows.Forms.Control).Location = New System.Drawing.Point(5, 122)
		Me.frAtividade.Name = "frAtividade"
		CType(Me.frAtividade, System.Windows.Forms.Control).Size = New System.Drawing.Size(825, 245)
		CType(Me.frAtividade, System.Windows.Forms.Control).TabIndex = 12
		CType(Me.frAtividade, System.Windows.Forms.GroupBox).TabStop = False
		CType(Me.frAtividade, System.Windows.Forms.GroupBox).Text = "Atividades Desempenhadas"
		'
		'txAtivDesemp
		'
		CType(Me.txAtivDesemp, System.Windows.Forms.Control).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		CType(Me.txAtivDesemp, System.Windows.Forms.Control).Location = New System.Drawing.Point(12, 20)
		CType(Me.txAtivDesemp, System.Windows.Forms.TextBox).Multiline = True
		Me.txAtivDesemp.Name = "txAtivDesemp"
		CType(Me.txAtivDesemp, System.Windows.Forms.TextBoxBase).ReadOnly = True
		Me.txAtivDesemp.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
		CType(Me.txAtivDesemp, System.Windows.Forms.Control).Size = New System.Drawing.Size(801, 213)
		CType(Me.txAtivDesemp, System.Windows.Forms.Control).TabIndex = 5
		'
		'f77EsoCondAmbFatRiscoAtiv
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(834, 376)
		Me.Controls.Add(Me.frAtividade)
		Me.Controls.Add(Me.stBar)
		Me.Controls.Add(Me.stBar_Control)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.Picture1)
		Me.HelpContextID = 40204200
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(10, 64)
		Me.MaxButton = False
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77EsoCondAmbFatRiscoAtiv"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Atividades Desempenhadas"
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture1, System.Windows.Forms.Control).ResumeLayout(False)
		CType(Me.Picture1, System.Windows.Forms.Control).PerformLayout()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.stBar_Control.ResumeLayout(False)
		Me.stBar_Control.PerformLayout()
		CType(Me.frAtividade, System.Windows.Forms.Control).ResumeLayout(False)
		CType(Me.frAtividade, System.Windows.Forms.Control).PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region
End Class
