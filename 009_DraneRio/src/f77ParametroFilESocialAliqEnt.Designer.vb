<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ParametroFilESocialAliqEnt
    Inherits VBLibrary.VB6Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ParametroFilESocialAliqEnt))
        Me.frmDados = New VBLibrary.VB6Frame
        Me.txtLeiEnquadramento = New VBLibrary.VB6TextBox
        Me.txtPercEnteFederativo = New VBLibrary.VB6TextBox
        Me.txtPercSuplementar = New VBLibrary.VB6TextBox
        Me.cboPublico = New VBLibrary.VB6ComboBox
        Me.txtPercSegurado = New VBLibrary.VB6TextBox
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
        Me.frmDados.Controls.Add(Me.txtLeiEnquadramento)
        Me.frmDados.Controls.Add(Me.txtPercEnteFederativo)
        Me.frmDados.Controls.Add(Me.txtPercSuplementar)
        Me.frmDados.Controls.Add(Me.cboPublico)
        Me.frmDados.Controls.Add(Me.txtPercSegurado)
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
        Me.frmDados.Location = New System.Drawing.Point(10, 260)
        Me.frmDados.Name = "frmDados"
        Me.frmDados.Size = New System.Drawing.Size(596, 101)
        Me.frmDados.TabIndex = 11
        Me.frmDados.TabStop = False
        '
        'txtLeiEnquadramento
        '
        Me.txtLeiEnquadramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLeiEnquadramento.Location = New System.Drawing.Point(10, 70)
        Me.txtLeiEnquadramento.MaxLength = 50
        Me.txtLeiEnquadramento.Name = "txtLeiEnquadramento"
        Me.txtLeiEnquadramento.Size = New System.Drawing.Size(576, 20)
        Me.txtLeiEnquadramento.TabIndex = 5
        '
        'txtPercEnteFederativo
        '
        Me.txtPercEnteFederativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercEnteFederativo.Location = New System.Drawing.Point(385, 30)
        Me.txtPercEnteFederativo.Name = "txtPercEnteFederativo"
        Me.txtPercEnteFederativo.Size = New System.Drawing.Size(96, 20)
        Me.txtPercEnteFederativo.TabIndex = 3
        '
        'txtPercSuplementar
        '
        Me.txtPercSuplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercSuplementar.Location = New System.Drawing.Point(490, 30)
        Me.txtPercSuplementar.Name = "txtPercSuplementar"
        Me.txtPercSuplementar.Size = New System.Drawing.Size(96, 20)
        Me.txtPercSuplementar.TabIndex = 4
        '
        'cboPublico
        '
        Me.cboPublico.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPublico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPublico.ItemDataValues = "1\ -\ Servidor\ Ativo\r0\r2\ -\ Aposentado\r0\r3\ -\ Aposentado\ por\ Invalidez\r0" & _
            "\r4\ -\ Pensionista\r0\r5\ -\ Militar\ Ativo\ \(e\ ou\ Reformado\)\r0\r6\ -\ Se" & _
            "gurado\ Diferenciado\r0"
        Me.cboPublico.Location = New System.Drawing.Point(65, 30)
        Me.cboPublico.Name = "cboPublico"
        Me.cboPublico.Size = New System.Drawing.Size(206, 21)
        Me.cboPublico.Style = 2
        Me.cboPublico.TabIndex = 1
        '
        'txtPercSegurado
        '
        Me.txtPercSegurado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercSegurado.Location = New System.Drawing.Point(280, 30)
        Me.txtPercSegurado.Name = "txtPercSegurado"
        Me.txtPercSegurado.Size = New System.Drawing.Size(96, 20)
        Me.txtPercSegurado.TabIndex = 2
        '
        'txtNumero
        '
        Me.txtNumero.BackColor = System.Drawing.SystemColors.Menu
        Me.txtNumero.Enabled = False
        Me.txtNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumero.Location = New System.Drawing.Point(10, 30)
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Size = New System.Drawing.Size(46, 20)
        Me.txtNumero.TabIndex = 6
        Me.txtNumero.TabStop = False
        Me.txtNumero.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(7, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Lei de Enquadramento"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(487, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "% Suplementar"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(382, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "% Ente Federativo"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(276, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "% Segurado/Benef."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(62, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Público Alvo"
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
        Me.picTitulo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.picTitulo.Controls.Add(Me.lblTitulo)
        Me.picTitulo.Controls.Add(Me.lblSubtitulo)
        Me.picTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.picTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picTitulo.Location = New System.Drawing.Point(0, 0)
        Me.picTitulo.Name = "picTitulo"
        Me.picTitulo.Size = New System.Drawing.Size(617, 49)
        Me.picTitulo.TabIndex = 8
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(12, 8)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(342, 13)
        Me.lblTitulo.TabIndex = 9
        Me.lblTitulo.Text = "Parâmetros Auxiliares eSocial Aliquotas do Ente Federativo"
        '
        'lblSubtitulo
        '
        Me.lblSubtitulo.AutoSize = True
        Me.lblSubtitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSubtitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSubtitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubtitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubtitulo.Location = New System.Drawing.Point(28, 28)
        Me.lblSubtitulo.Name = "lblSubtitulo"
        Me.lblSubtitulo.Size = New System.Drawing.Size(259, 13)
        Me.lblSubtitulo.TabIndex = 10
        Me.lblSubtitulo.Text = "Cadastro de Aliquotas do Ente Federativo do eSocial."
        '
        'grCot
        '
        Me.grCot.AllowBigSelection = False
        Me.grCot.AllowUserResizing = 1
        Me.grCot.Appearance = 0
        Me.grCot.BackColor = System.Drawing.Color.White
        Me.grCot.BackColorBkg = System.Drawing.Color.Empty
        Me.grCot.BackColorFixed = System.Drawing.Color.Empty
        Me.grCot.BackColorSel = System.Drawing.Color.Empty
        Me.grCot.BorderStyle = 0
        Me.grCot.FixedCols = 0
        Me.grCot.FocusRect = 0
        Me.grCot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grCot.ForeColorFixed = System.Drawing.Color.Empty
        Me.grCot.ForeColorSel = System.Drawing.Color.Empty
        Me.grCot.FormatString = Nothing
        Me.grCot.GridColor = System.Drawing.Color.Empty
        Me.grCot.GridColorFixed = System.Drawing.Color.Empty
        Me.grCot.GridLines = 0
        Me.grCot.GridLinesFixed = 0
        Me.grCot.GridLineWidth = 0
        Me.grCot.HighLight = 0
        Me.grCot.Location = New System.Drawing.Point(8, 96)
        Me.grCot.Name = "grCot"
        Me.grCot.Redraw = False
        Me.grCot.SelectionMode = 1
        Me.grCot.Size = New System.Drawing.Size(601, 150)
        Me.grCot.TabIndex = 0
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = 1
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(617, 39)
        Me.CRTBAR1.TabIndex = 7
        '
        'f77ParametroFilESocialAliqEnt
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(617, 372)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.picTitulo)
        Me.Controls.Add(Me.frmDados)
        Me.Controls.Add(Me.grCot)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(251, 217)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "f77ParametroFilESocialAliqEnt"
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
    Public WithEvents txtLeiEnquadramento As VBLibrary.VB6TextBox
    Public WithEvents txtPercEnteFederativo As VBLibrary.VB6TextBox
    Public WithEvents txtPercSuplementar As VBLibrary.VB6TextBox
    Public WithEvents cboPublico As VBLibrary.VB6ComboBox
    Public WithEvents txtPercSegurado As VBLibrary.VB6TextBox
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
