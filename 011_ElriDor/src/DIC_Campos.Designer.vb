<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIC_Campos
    Inherits VBLibrary.VB6Form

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

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents Label13 As VBLibrary.VB6Label
    Public WithEvents picChPE As VBLibrary.VB6PictureBox
    Public WithEvents picChE As VBLibrary.VB6PictureBox
    Public WithEvents picChP As VBLibrary.VB6PictureBox
    Public WithEvents grid1 As VBLibrary.VB6MSFlexGrid
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents lblReg As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIC_Campos))
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.lblTitulo = New VBLibrary.VB6Label()
        Me.Label13 = New VBLibrary.VB6Label()
        Me.picChPE = New VBLibrary.VB6PictureBox()
        Me.picChE = New VBLibrary.VB6PictureBox()
        Me.picChP = New VBLibrary.VB6PictureBox()
        Me.grid1 = New VBLibrary.VB6MSFlexGrid()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.Label4 = New VBLibrary.VB6Label()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.lblReg = New VBLibrary.VB6Label()
        Me.Label1 = New VBLibrary.VB6Label()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.picChPE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picChE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picChP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.Picture1.Controls.Add(Me.lblTitulo)
        Me.Picture1.Controls.Add(Me.Label13)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(672, 49)
        Me.Picture1.TabIndex = 9
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(16, 4)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(112, 13)
        Me.lblTitulo.TabIndex = 11
        Me.lblTitulo.Text = "Campos da Tabela"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(32, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(239, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Lista os campos (colunas) da tabela selecionada."
        '
        'picChPE
        '
        Me.picChPE.AutoSize = True
        Me.picChPE.BackColor = System.Drawing.SystemColors.Control
        Me.picChPE.BackgroundImage = CType(resources.GetObject("picChPE.BackgroundImage"), System.Drawing.Image)
        Me.picChPE.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picChPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picChPE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picChPE.Location = New System.Drawing.Point(320, 392)
        Me.picChPE.Name = "picChPE"
        Me.picChPE.Size = New System.Drawing.Size(20, 20)
        Me.picChPE.TabIndex = 7
        Me.picChPE.Visible = False
        '
        'picChE
        '
        Me.picChE.AutoSize = True
        Me.picChE.BackColor = System.Drawing.SystemColors.Control
        Me.picChE.BackgroundImage = CType(resources.GetObject("picChE.BackgroundImage"), System.Drawing.Image)
        Me.picChE.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picChE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picChE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picChE.Location = New System.Drawing.Point(204, 392)
        Me.picChE.Name = "picChE"
        Me.picChE.Size = New System.Drawing.Size(20, 20)
        Me.picChE.TabIndex = 4
        '
        'picChP
        '
        Me.picChP.AutoSize = True
        Me.picChP.BackColor = System.Drawing.SystemColors.Control
        Me.picChP.BackgroundImage = CType(resources.GetObject("picChP.BackgroundImage"), System.Drawing.Image)
        Me.picChP.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picChP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picChP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picChP.Location = New System.Drawing.Point(84, 392)
        Me.picChP.Name = "picChP"
        Me.picChP.Size = New System.Drawing.Size(20, 20)
        Me.picChP.TabIndex = 3
        '
        'grid1
        '
        Me.grid1.AllowBigSelection = False
        Me.grid1.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
        Me.grid1.BackColorBkg = System.Drawing.Color.Empty
        Me.grid1.BackColorFixed = System.Drawing.Color.Empty
        Me.grid1.BackColorSel = System.Drawing.Color.Empty
        Me.grid1.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
        Me.grid1.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
        Me.grid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grid1.ForeColorFixed = System.Drawing.Color.Empty
        Me.grid1.ForeColorSel = System.Drawing.Color.Empty
        Me.grid1.FormatString = Nothing
        Me.grid1.GridColor = System.Drawing.Color.Empty
        Me.grid1.GridColorFixed = System.Drawing.Color.Empty
        Me.grid1.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grid1.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grid1.GridLineWidth = CType(0, Short)
        Me.grid1.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
        Me.grid1.Location = New System.Drawing.Point(8, 96)
        Me.grid1.Name = "grid1"
        Me.grid1.Redraw = False
        Me.grid1.Size = New System.Drawing.Size(657, 285)
        Me.grid1.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.grid1, "Para editar o campo clique duas vezes na linha correspondente")
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(672, 39)
        Me.CRTBAR1.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(228, 392)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "? 0-Obrigatório"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(112, 392)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Chave Estrangeira"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 392)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Chave Primária"
        '
        'lblReg
        '
        Me.lblReg.BackColor = System.Drawing.SystemColors.Control
        Me.lblReg.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReg.ForeColor = System.Drawing.Color.Blue
        Me.lblReg.Location = New System.Drawing.Point(602, 388)
        Me.lblReg.Name = "lblReg"
        Me.lblReg.Size = New System.Drawing.Size(64, 19)
        Me.lblReg.TabIndex = 1
        Me.lblReg.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(476, 392)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Tam. do Registro (bytes)"
        '
        'DIC_Campos
        '
        Me.ClientSize = New System.Drawing.Size(672, 416)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.picChPE)
        Me.Controls.Add(Me.picChE)
        Me.Controls.Add(Me.picChP)
        Me.Controls.Add(Me.grid1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblReg)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 10201200
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(66, 86)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "DIC_Campos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tabela"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.picChPE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picChE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picChP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
