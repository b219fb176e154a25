<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ParametroFilESocialSHouse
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ParametroFilESocialSHouse))
        Me.frmDados = New VBLibrary.VB6Frame
        Me.txtEmail = New VBLibrary.VB6TextBox
        Me.txtTelefone = New VBLibrary.VB6TextBox
        Me.txtContato = New VBLibrary.VB6TextBox
        Me.txtCNPJ = New VBLibrary.VB6TextBox
        Me.txtRazao = New VBLibrary.VB6TextBox
        Me.txtNumero = New VBLibrary.VB6TextBox
        Me.Label5 = New VBLibrary.VB6Label
        Me.Label4 = New VBLibrary.VB6Label
        Me.Label2 = New VBLibrary.VB6Label
        Me.Label1 = New VBLibrary.VB6Label
        Me.Label3 = New VBLibrary.VB6Label
        Me.Label6 = New VBLibrary.VB6Label
        Me.picTitulo = New VBLibrary.VB6PictureBox
        Me.lblTitulo = New VBLibrary.VB6Label
        Me.lblSubtitulo = New VBLibrary.VB6Label
        Me.grCot = New VBLibrary.VB6MSFlexGrid
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.frmDados.SuspendLayout()
        CType(Me.picTitulo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTitulo.SuspendLayout()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmDados
        '
        Me.frmDados.BackColor = System.Drawing.SystemColors.Control
        Me.frmDados.Controls.Add(Me.txtEmail)
        Me.frmDados.Controls.Add(Me.txtTelefone)
        Me.frmDados.Controls.Add(Me.txtContato)
        Me.frmDados.Controls.Add(Me.txtCNPJ)
        Me.frmDados.Controls.Add(Me.txtRazao)
        Me.frmDados.Controls.Add(Me.txtNumero)
        Me.frmDados.Controls.Add(Me.Label5)
        Me.frmDados.Controls.Add(Me.Label4)
        Me.frmDados.Controls.Add(Me.Label2)
        Me.frmDados.Controls.Add(Me.Label1)
        Me.frmDados.Controls.Add(Me.Label3)
        Me.frmDados.Controls.Add(Me.Label6)
        Me.frmDados.Enabled = False
        Me.frmDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmDados.Location = New System.Drawing.Point(9, 260)
        Me.frmDados.Name = "frmDados"
        Me.frmDados.Size = New System.Drawing.Size(600, 101)
        Me.frmDados.TabIndex = 11
        Me.frmDados.TabStop = False
        '
        'txtEmail
        '
        Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.Location = New System.Drawing.Point(180, 72)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(406, 20)
        Me.txtEmail.TabIndex = 6
        '
        'txtTelefone
        '
        Me.txtTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTelefone.Location = New System.Drawing.Point(10, 72)
        Me.txtTelefone.Name = "txtTelefone"
        Me.txtTelefone.Size = New System.Drawing.Size(161, 20)
        Me.txtTelefone.TabIndex = 5
        '
        'txtContato
        '
        Me.txtContato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContato.Location = New System.Drawing.Point(445, 30)
        Me.txtContato.Name = "txtContato"
        Me.txtContato.Size = New System.Drawing.Size(141, 20)
        Me.txtContato.TabIndex = 4
        '
        'txtCNPJ
        '
        Me.txtCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCNPJ.Location = New System.Drawing.Point(305, 30)
        Me.txtCNPJ.Name = "txtCNPJ"
        Me.txtCNPJ.Size = New System.Drawing.Size(131, 20)
        Me.txtCNPJ.TabIndex = 3
        '
        'txtRazao
        '
        Me.txtRazao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRazao.Location = New System.Drawing.Point(65, 30)
        Me.txtRazao.Name = "txtRazao"
        Me.txtRazao.Size = New System.Drawing.Size(231, 20)
        Me.txtRazao.TabIndex = 2
        '
        'txtNumero
        '
        Me.txtNumero.BackColor = System.Drawing.SystemColors.Menu
        Me.txtNumero.Enabled = False
        Me.txtNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumero.Location = New System.Drawing.Point(10, 30)
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Size = New System.Drawing.Size(46, 20)
        Me.txtNumero.TabIndex = 1
        Me.txtNumero.TabStop = False
        Me.txtNumero.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(177, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "E-mail"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(7, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Telefone"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(442, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Contato"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(302, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "CNPJ"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(62, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Razão Social"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(7, 14)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Número"
        '
        'picTitulo
        '
        Me.picTitulo.BackColor = System.Drawing.SystemColors.HighlightText
        Me.picTitulo.BorderStyle = VBLibrary.VB6BorderStyleConstants.Fixed_Single
        Me.picTitulo.Controls.Add(Me.lblTitulo)
        Me.picTitulo.Controls.Add(Me.lblSubtitulo)
        Me.picTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.picTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picTitulo.Location = New System.Drawing.Point(0, 0)
        Me.picTitulo.Name = "picTitulo"
        Me.picTitulo.Size = New System.Drawing.Size(618, 49)
        Me.picTitulo.TabIndex = 8
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(12, 8)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(268, 13)
        Me.lblTitulo.TabIndex = 9
        Me.lblTitulo.Text = "Parâmetros Auxiliares eSocial Software House"
        '
        'lblSubtitulo
        '
        Me.lblSubtitulo.AutoSize = True
        Me.lblSubtitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSubtitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblSubtitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubtitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubtitulo.Location = New System.Drawing.Point(28, 28)
        Me.lblSubtitulo.Name = "lblSubtitulo"
        Me.lblSubtitulo.Size = New System.Drawing.Size(199, 13)
        Me.lblSubtitulo.TabIndex = 10
        Me.lblSubtitulo.Text = "Cadastro de Software House do eSocial."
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
        Me.grCot.Location = New System.Drawing.Point(8, 96)
        Me.grCot.Name = "grCot"
        Me.grCot.Redraw = False
        Me.grCot.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grCot.Size = New System.Drawing.Size(601, 150)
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
        Me.CRTBAR1.Size = New System.Drawing.Size(618, 39)
        Me.CRTBAR1.TabIndex = 7
        '
        'f77ParametroFilESocialSHouse
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(618, 374)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.picTitulo)
        Me.Controls.Add(Me.frmDados)
        Me.Controls.Add(Me.grCot)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(355, 196)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "f77ParametroFilESocialSHouse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parâmetros Auxiliares eSocial"
        Me.frmDados.ResumeLayout(False)
        Me.frmDados.PerformLayout()
        CType(Me.picTitulo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTitulo.ResumeLayout(False)
        Me.picTitulo.PerformLayout()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frmDados As VBLibrary.VB6Frame
    Public WithEvents txtEmail As VBLibrary.VB6TextBox
    Public WithEvents txtTelefone As VBLibrary.VB6TextBox
    Public WithEvents txtContato As VBLibrary.VB6TextBox
    Public WithEvents txtCNPJ As VBLibrary.VB6TextBox
    Public WithEvents txtRazao As VBLibrary.VB6TextBox
    Public WithEvents txtNumero As VBLibrary.VB6TextBox
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents picTitulo As VBLibrary.VB6PictureBox
    Public WithEvents lblSubtitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
End Class
