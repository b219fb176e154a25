<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIC_LoginInterno
    Inherits VBLibrary.VB6Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIC_LoginInterno))
        Me.frLogin = New VBLibrary.VB6Frame()
        Me.cmdLogin = New VBLibrary.VB6CommandButton()
        Me.txUserPWD = New VBLibrary.VB6TextBox()
        Me.txUserID = New VBLibrary.VB6TextBox()
        Me.lblUserPWD = New VBLibrary.VB6Label()
        Me.lblUserID = New VBLibrary.VB6Label()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.lblTitulo = New VBLibrary.VB6Label()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.frLogin.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frLogin
        '
        Me.frLogin.BackColor = System.Drawing.SystemColors.Control
        Me.frLogin.Controls.Add(Me.cmdLogin)
        Me.frLogin.Controls.Add(Me.txUserPWD)
        Me.frLogin.Controls.Add(Me.txUserID)
        Me.frLogin.Controls.Add(Me.lblUserPWD)
        Me.frLogin.Controls.Add(Me.lblUserID)
        Me.frLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frLogin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frLogin.Location = New System.Drawing.Point(8, 100)
        Me.frLogin.Name = "frLogin"
        Me.frLogin.Size = New System.Drawing.Size(361, 69)
        Me.frLogin.TabIndex = 6
        Me.frLogin.TabStop = False
        Me.frLogin.Text = "Login na Aplicação"
        '
        'cmdLogin
        '
        Me.cmdLogin.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLogin.Enabled = False
        Me.cmdLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLogin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLogin.Location = New System.Drawing.Point(278, 35)
        Me.cmdLogin.Name = "cmdLogin"
        Me.cmdLogin.Size = New System.Drawing.Size(70, 22)
        Me.cmdLogin.TabIndex = 2
        Me.cmdLogin.Text = "&Login"
        Me.cmdLogin.UseVisualStyleBackColor = False
        '
        'txUserPWD
        '
        Me.txUserPWD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txUserPWD.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txUserPWD.Location = New System.Drawing.Point(152, 36)
        Me.txUserPWD.MaxLength = 10
        Me.txUserPWD.Name = "txUserPWD"
        Me.txUserPWD.PasswordChar_ = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txUserPWD.Size = New System.Drawing.Size(109, 20)
        Me.txUserPWD.TabIndex = 1
        '
        'txUserID
        '
        Me.txUserID.Enabled = False
        Me.txUserID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txUserID.Location = New System.Drawing.Point(12, 36)
        Me.txUserID.MaxLength = 25
        Me.txUserID.Name = "txUserID"
        Me.txUserID.Size = New System.Drawing.Size(133, 20)
        Me.txUserID.TabIndex = 0
        '
        'lblUserPWD
        '
        Me.lblUserPWD.AutoSize = True
        Me.lblUserPWD.BackColor = System.Drawing.SystemColors.Control
        Me.lblUserPWD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserPWD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserPWD.Location = New System.Drawing.Point(149, 20)
        Me.lblUserPWD.Name = "lblUserPWD"
        Me.lblUserPWD.Size = New System.Drawing.Size(92, 13)
        Me.lblUserPWD.TabIndex = 8
        Me.lblUserPWD.Text = "Senha do Usuário"
        '
        'lblUserID
        '
        Me.lblUserID.AutoSize = True
        Me.lblUserID.BackColor = System.Drawing.SystemColors.Control
        Me.lblUserID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserID.Location = New System.Drawing.Point(9, 20)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(72, 13)
        Me.lblUserID.TabIndex = 7
        Me.lblUserID.Text = "ID do Usuário"
        '
        'Picture1
        '
        Me.Picture1.AutoRedraw = True
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.Picture1.Controls.Add(Me.lblTitulo)
        Me.Picture1.Controls.Add(Me.Label3)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(379, 53)
        Me.Picture1.TabIndex = 3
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
        Me.lblTitulo.Size = New System.Drawing.Size(106, 13)
        Me.lblTitulo.TabIndex = 4
        Me.lblTitulo.Text = "Autentica usuário"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(28, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(163, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Efetua o login do usuário padrão."
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 53)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(379, 39)
        Me.CRTBAR1.TabIndex = 9
        '
        'DIC_LoginInterno
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(379, 182)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.frLogin)
        Me.HelpContextID = 10101000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(204, 87)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "DIC_LoginInterno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Conexão com o Banco de Dados"
        Me.frLogin.ResumeLayout(False)
        Me.frLogin.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents frLogin As VBLibrary.VB6Frame
    Public WithEvents cmdLogin As VBLibrary.VB6CommandButton
    Public WithEvents txUserPWD As VBLibrary.VB6TextBox
    Public WithEvents txUserID As VBLibrary.VB6TextBox
    Public WithEvents lblUserPWD As VBLibrary.VB6Label
    Public WithEvents lblUserID As VBLibrary.VB6Label
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
End Class
