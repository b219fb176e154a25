Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ImportaComerProd
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		cmdComando = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdComando_000, cmdComando_001})
		MyBase.ObjectIsInitializing = False
	End Sub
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
	Public cmdComando As VB6ControlArray(Of VB6CommandButton)
	Public WithEvents cmdComando_000 As VB6CommandButton
	Public WithEvents cmdComando_001 As VB6CommandButton
    Public WithEvents Frame5 As VB6Frame
    Public WithEvents CmdBusca As VB6CommandButton
    Public WithEvents TxtCaminho As VB6TextBox
    Public WithEvents CmdDialog As VB6CommonDialog
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label2 As VB6Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.cmdComando_000 = New VB6CommandButton
		Me.cmdComando_001 = New VB6CommandButton
		Me.Frame5 = New VB6Frame
        Me.CmdBusca = New VB6CommandButton
        Me.TxtCaminho = New VB6TextBox
        Me.CmdDialog = New VB6CommonDialog
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.Label2 = New VB6Label
        Me.Frame5.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.cmdComando_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdComando_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdComando_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdComando_000.Location = New System.Drawing.Point(544, 112)
        Me.cmdComando_000.Name = "cmdComando_000"
        Me.cmdComando_000.Size = New System.Drawing.Size(105, 21)
        Me.cmdComando_000.TabIndex = 4
        Me.cmdComando_000.Text = "Valida"
        Me.cmdComando_000.UseVisualStyleBackColor = False
        Me.cmdComando_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdComando_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdComando_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdComando_001.Location = New System.Drawing.Point(660, 112)
        Me.cmdComando_001.Name = "cmdComando_001"
        Me.cmdComando_001.Size = New System.Drawing.Size(105, 21)
        Me.cmdComando_001.TabIndex = 3
        Me.cmdComando_001.Text = "&Importa"
        Me.cmdComando_001.UseVisualStyleBackColor = False
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.CmdBusca)
        Me.Frame5.Controls.Add(Me.TxtCaminho)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(8, 40)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(757, 57)
        Me.Frame5.TabIndex = 0
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Selecione o Diretório Origem"
        Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdBusca.Location = New System.Drawing.Point(712, 23)
        Me.CmdBusca.Name = "CmdBusca"
        Me.CmdBusca.Size = New System.Drawing.Size(24, 22)
        Me.CmdBusca.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBusca.TabIndex = 2
        Me.CmdBusca.Text = "..."
        Me.CmdBusca.UseVisualStyleBackColor = False
        Me.TxtCaminho.Enabled = False
        Me.TxtCaminho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCaminho.Location = New System.Drawing.Point(8, 24)
        Me.TxtCaminho.Name = "TxtCaminho"
        Me.TxtCaminho.Size = New System.Drawing.Size(697, 20)
        Me.TxtCaminho.TabIndex = 1
        Me.CmdDialog.ColorDialog = Nothing
        Me.CmdDialog.FontDialog = Nothing
        Me.CmdDialog.FontSize = 8.0!
        Me.CmdDialog.Name = "CmdDialog"
        Me.CmdDialog.Name6 = "CmdDialog"
        Me.CmdDialog.OpenFileDialog = Nothing
        Me.CmdDialog.ParentForm = Me
        Me.CmdDialog.PrintDialog = Nothing
        Me.CmdDialog.SaveFileDialog = Nothing
        Me.CRTBAR1.Align = VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.AutoRedraw = True
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 0)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(773, 39)
        Me.CRTBAR1.TabIndex = 6
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(8, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(358, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Esta importação somente aceita arquivos separados por ponto e vírgula (;)"
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedDialog
        Me.ClientSize = New System.Drawing.Size(773, 144)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.cmdComando_000)
        Me.Controls.Add(Me.cmdComando_001)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Label2)
        Me.Location = New System.Drawing.Point(211, 370)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ImportaComerProd"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importação de Comercialização de Produção"
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
