<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EXC_SelEmpresa
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
		AddHandler CREMP1.Erro, AddressOf CREMP1_TrapError
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	'UPGRADE_NOTE: Form overrides dispose to clean up component list. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A198529B-A7A7-46B1-A36A-C3F514319D2D"'
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EXC_SelEmpresa))
        Me.CREMP1 = New CRSelEmp80.CREMP
        Me.Picture2 = New VBLibrary.VB6PictureBox
        Me.Label3 = New VBLibrary.VB6Label
        Me.Label2 = New VBLibrary.VB6Label
        Me.cmdCancela = New VBLibrary.VB6CommandButton
        Me.cmdOK = New VBLibrary.VB6CommandButton
        Me.Label1 = New VBLibrary.VB6Label
        CType(Me.CREMP1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CREMP1
        '
        Me.CREMP1.AutoRedraw = True
        Me.CREMP1.BackColor = System.Drawing.SystemColors.Control
        Me.CREMP1.CR_CodEmpresa = ""
        Me.CREMP1.CR_Habilitado = True
        Me.CREMP1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CREMP1.Location = New System.Drawing.Point(6, 85)
        Me.CREMP1.Name = "CREMP1"
        Me.CREMP1.Size = New System.Drawing.Size(345, 24)
        Me.CREMP1.TabIndex = 6
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.Color.White
        Me.Picture2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture2.Controls.Add(Me.Label3)
        Me.Picture2.Controls.Add(Me.Label2)
        Me.Picture2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture2.Location = New System.Drawing.Point(0, 0)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.Size = New System.Drawing.Size(356, 49)
        Me.Picture2.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(29, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(272, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Permite selecionar a Empresa para exclusão de registros"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Seleção de Empresa"
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(274, 124)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(75, 22)
        Me.cmdCancela.TabIndex = 2
        Me.cmdCancela.Text = "Ca&ncela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Enabled = False
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(193, 124)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(76, 22)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&Continua"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(3, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(191, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Selecione uma Empresa da lista abaixo"
        '
        'EXC_SelEmpresa
        '
        Me.AcceptButton = Me.cmdOK
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedDialog
        Me.ClientSize = New System.Drawing.Size(356, 161)
        Me.ControlBox = False
        Me.Controls.Add(Me.CREMP1)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 10303000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(244, 191)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "EXC_SelEmpresa"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dicionário do Mitadex(r)"
        CType(Me.CREMP1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture2.ResumeLayout(False)
        Me.Picture2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public WithEvents CREMP1 As CRSelEmp80.CREMP
	Public WithEvents Picture2 As VBLibrary.VB6PictureBox
	Public WithEvents Label3 As VBLibrary.VB6Label
	Public WithEvents Label2 As VBLibrary.VB6Label
	Public WithEvents cmdCancela As VBLibrary.VB6CommandButton
	Public WithEvents cmdOK As VBLibrary.VB6CommandButton
	Public WithEvents Label1 As VBLibrary.VB6Label
#End Region 
End Class
