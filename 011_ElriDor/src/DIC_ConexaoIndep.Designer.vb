<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIC_ConexaoIndep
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIC_ConexaoIndep))
        Me.cmdAbreBD = New VBLibrary.VB6CommandButton()
        Me.frIdentificacao = New VBLibrary.VB6Frame()
        Me.txUserID = New VBLibrary.VB6TextBox()
        Me.txUserPWD = New VBLibrary.VB6TextBox()
        Me.lblUserID = New VBLibrary.VB6Label()
        Me.lblUserPWD = New VBLibrary.VB6Label()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.lblTitulo = New VBLibrary.VB6Label()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.Frame1 = New VBLibrary.VB6Frame()
        Me.cmdAdmODBC = New VBLibrary.VB6CommandButton()
        Me.Label1 = New VBLibrary.VB6Label()
        Me.cbDSN = New VBLibrary.VB6ComboBox()
        Me.cbBanco = New VBLibrary.VB6ComboBox()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Label4 = New VBLibrary.VB6Label()
        Me.Label10 = New VBLibrary.VB6Label()
        Me.frIdentificacao.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAbreBD
        '
        Me.cmdAbreBD.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAbreBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAbreBD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAbreBD.Location = New System.Drawing.Point(281, 284)
        Me.cmdAbreBD.Name = "cmdAbreBD"
        Me.cmdAbreBD.Size = New System.Drawing.Size(80, 22)
        Me.cmdAbreBD.TabIndex = 15
        Me.cmdAbreBD.Text = "Co&necta"
        Me.cmdAbreBD.UseVisualStyleBackColor = False
        '
        'frIdentificacao
        '
        Me.frIdentificacao.BackColor = System.Drawing.SystemColors.Control
        Me.frIdentificacao.Controls.Add(Me.txUserID)
        Me.frIdentificacao.Controls.Add(Me.txUserPWD)
        Me.frIdentificacao.Controls.Add(Me.lblUserID)
        Me.frIdentificacao.Controls.Add(Me.lblUserPWD)
        Me.frIdentificacao.Enabled = False
        Me.frIdentificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frIdentificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frIdentificacao.Location = New System.Drawing.Point(208, 108)
        Me.frIdentificacao.Name = "frIdentificacao"
        Me.frIdentificacao.Size = New System.Drawing.Size(153, 105)
        Me.frIdentificacao.TabIndex = 10
        Me.frIdentificacao.TabStop = False
        Me.frIdentificacao.Text = "Usuário da Conexão"
        '
        'txUserID
        '
        Me.txUserID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txUserID.Location = New System.Drawing.Point(12, 36)
        Me.txUserID.MaxLength = 25
        Me.txUserID.Name = "txUserID"
        Me.txUserID.Size = New System.Drawing.Size(109, 20)
        Me.txUserID.TabIndex = 12
        '
        'txUserPWD
        '
        Me.txUserPWD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txUserPWD.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txUserPWD.Location = New System.Drawing.Point(12, 76)
        Me.txUserPWD.MaxLength = 10
        Me.txUserPWD.Name = "txUserPWD"
        Me.txUserPWD.PasswordChar_ = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txUserPWD.Size = New System.Drawing.Size(109, 20)
        Me.txUserPWD.TabIndex = 11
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
        Me.lblUserID.TabIndex = 14
        Me.lblUserID.Text = "ID do Usuário"
        '
        'lblUserPWD
        '
        Me.lblUserPWD.AutoSize = True
        Me.lblUserPWD.BackColor = System.Drawing.SystemColors.Control
        Me.lblUserPWD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserPWD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserPWD.Location = New System.Drawing.Point(9, 60)
        Me.lblUserPWD.Name = "lblUserPWD"
        Me.lblUserPWD.Size = New System.Drawing.Size(92, 13)
        Me.lblUserPWD.TabIndex = 13
        Me.lblUserPWD.Text = "Senha do Usuário"
        '
        'Picture1
        '
        Me.Picture1.AutoRedraw = True
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.lblTitulo)
        Me.Picture1.Controls.Add(Me.Label3)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(369, 53)
        Me.Picture1.TabIndex = 7
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(9, 8)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(192, 13)
        Me.lblTitulo.TabIndex = 8
        Me.lblTitulo.Text = "Conexão com o Banco de Dados"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(17, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(342, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Abre uma conexão independente com o Banco de Dados selecionado."
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdAdmODBC)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 216)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(353, 61)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        '
        'cmdAdmODBC
        '
        Me.cmdAdmODBC.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdmODBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdmODBC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdmODBC.Location = New System.Drawing.Point(208, 20)
        Me.cmdAdmODBC.Name = "cmdAdmODBC"
        Me.cmdAdmODBC.Size = New System.Drawing.Size(139, 22)
        Me.cmdAdmODBC.TabIndex = 6
        Me.cmdAdmODBC.Text = "Gerenciador &ODBC"
        Me.cmdAdmODBC.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(5, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(198, 41)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Se necessitar criar uma Fonte de Dados, abra o Gerenciador ODBC clicando sobre o " & _
    "botão abaixo."
        '
        'cbDSN
        '
        Me.cbDSN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDSN.Enabled = False
        Me.cbDSN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDSN.Location = New System.Drawing.Point(8, 180)
        Me.cbDSN.Name = "cbDSN"
        Me.cbDSN.Size = New System.Drawing.Size(189, 21)
        Me.cbDSN.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbDSN.TabIndex = 3
        '
        'cbBanco
        '
        Me.cbBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBanco.Location = New System.Drawing.Point(8, 128)
        Me.cbBanco.Name = "cbBanco"
        Me.cbBanco.Size = New System.Drawing.Size(189, 21)
        Me.cbBanco.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbBanco.TabIndex = 0
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 53)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(369, 39)
        Me.CRTBAR1.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(5, 161)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(145, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Fontes de Dados disponíveis"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(5, 109)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(132, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Selecione o tipo do Banco"
        '
        'DIC_ConexaoIndep
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(369, 313)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdAbreBD)
        Me.Controls.Add(Me.frIdentificacao)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cbDSN)
        Me.Controls.Add(Me.cbBanco)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label10)
        Me.HelpContextID = 10101000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(204, 87)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "DIC_ConexaoIndep"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dicionário"
        Me.frIdentificacao.ResumeLayout(False)
        Me.frIdentificacao.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdAbreBD As VBLibrary.VB6CommandButton
    Public WithEvents frIdentificacao As VBLibrary.VB6Frame
    Public WithEvents txUserID As VBLibrary.VB6TextBox
    Public WithEvents txUserPWD As VBLibrary.VB6TextBox
    Public WithEvents lblUserID As VBLibrary.VB6Label
    Public WithEvents lblUserPWD As VBLibrary.VB6Label
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents cmdAdmODBC As VBLibrary.VB6CommandButton
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents cbDSN As VBLibrary.VB6ComboBox
    Public WithEvents cbBanco As VBLibrary.VB6ComboBox
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
End Class
