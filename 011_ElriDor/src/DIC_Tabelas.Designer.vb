<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIC_Tabelas
    Inherits VBLibrary.VB6Form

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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIC_Tabelas))
        Me.stBar = New VBLibrary.VB6StatusBar()
        Me.stBar_Control = New System.Windows.Forms.StatusStrip()
        Me.stBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stBar_Panel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stBar_Panel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.lblTitulo = New VBLibrary.VB6Label()
        Me.Label13 = New VBLibrary.VB6Label()
        Me.cmdEstrutura = New VBLibrary.VB6CommandButton()
        Me.cmdIndices = New VBLibrary.VB6CommandButton()
        Me.cmdLayOut = New VBLibrary.VB6CommandButton()
        Me.cmdRefresh = New VBLibrary.VB6CommandButton()
        Me.chkTodas = New VBLibrary.VB6CheckBox()
        Me.grTab = New VBLibrary.VB6MSFlexGrid()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.lblOrdem = New VBLibrary.VB6Label()
        Me.Label1 = New VBLibrary.VB6Label()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stBar_Control.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.grTab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'stBar
        '
        Me.stBar.Location = New System.Drawing.Point(0, 454)
        Me.stBar.Name = "stBar"
        Me.stBar.Size = New System.Drawing.Size(2, 2)
        Me.stBar.StatusStrip = Me.stBar_Control
        '
        'stBar_Control
        '
        Me.stBar_Control.BackColor = System.Drawing.SystemColors.Control
        Me.stBar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stBar_Panel1, Me.stBar_Panel2, Me.stBar_Panel3})
        Me.stBar_Control.Location = New System.Drawing.Point(0, 454)
        Me.stBar_Control.Name = "stBar_Control"
        Me.stBar_Control.ShowItemToolTips = True
        Me.stBar_Control.Size = New System.Drawing.Size(743, 22)
        Me.stBar_Control.TabIndex = 10
        '
        'stBar_Panel1
        '
        Me.stBar_Panel1.AutoSize = False
        Me.stBar_Panel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stBar_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stBar_Panel1.DoubleClickEnabled = True
        Me.stBar_Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.stBar_Panel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel1.Name = "stBar_Panel1"
        Me.stBar_Panel1.Size = New System.Drawing.Size(98, 17)
        Me.stBar_Panel1.Tag = "MinWidth" & Global.Microsoft.VisualBasic.ChrW(13) & "950" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel1.ToolTipText = "Número de Tabelas"
        '
        'stBar_Panel2
        '
        Me.stBar_Panel2.AutoSize = False
        Me.stBar_Panel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stBar_Panel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stBar_Panel2.DoubleClickEnabled = True
        Me.stBar_Panel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Panel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.stBar_Panel2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel2.Name = "stBar_Panel2"
        Me.stBar_Panel2.Size = New System.Drawing.Size(98, 17)
        Me.stBar_Panel2.Tag = "MinWidth" & Global.Microsoft.VisualBasic.ChrW(13) & "4000" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel2.ToolTipText = "Código"
        '
        'stBar_Panel3
        '
        Me.stBar_Panel3.AutoSize = False
        Me.stBar_Panel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stBar_Panel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stBar_Panel3.DoubleClickEnabled = True
        Me.stBar_Panel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Panel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.stBar_Panel3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel3.Name = "stBar_Panel3"
        Me.stBar_Panel3.Size = New System.Drawing.Size(98, 17)
        Me.stBar_Panel3.Tag = "AutoSize" & Global.Microsoft.VisualBasic.ChrW(13) & "1" & Global.Microsoft.VisualBasic.ChrW(10) & "MinWidth" & Global.Microsoft.VisualBasic.ChrW(13) & "4000" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel3.ToolTipText = "Nome da Tabela"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.lblTitulo)
        Me.Picture1.Controls.Add(Me.Label13)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(743, 49)
        Me.Picture1.TabIndex = 7
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(16, 4)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(153, 13)
        Me.lblTitulo.TabIndex = 9
        Me.lblTitulo.Text = "Tabelas do MITADEX(R)"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(32, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(262, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Relação das Tabelas do Banco de Dados do sistema."
        '
        'cmdEstrutura
        '
        Me.cmdEstrutura.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEstrutura.Enabled = False
        Me.cmdEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEstrutura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEstrutura.Location = New System.Drawing.Point(496, 426)
        Me.cmdEstrutura.Name = "cmdEstrutura"
        Me.cmdEstrutura.Size = New System.Drawing.Size(73, 24)
        Me.cmdEstrutura.TabIndex = 6
        Me.cmdEstrutura.Text = "&Estrutura"
        Me.cmdEstrutura.UseVisualStyleBackColor = False
        '
        'cmdIndices
        '
        Me.cmdIndices.BackColor = System.Drawing.SystemColors.Control
        Me.cmdIndices.Enabled = False
        Me.cmdIndices.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIndices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIndices.Location = New System.Drawing.Point(572, 426)
        Me.cmdIndices.Name = "cmdIndices"
        Me.cmdIndices.Size = New System.Drawing.Size(85, 24)
        Me.cmdIndices.TabIndex = 5
        Me.cmdIndices.Text = "&Indices"
        Me.cmdIndices.UseVisualStyleBackColor = False
        '
        'cmdLayOut
        '
        Me.cmdLayOut.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLayOut.Enabled = False
        Me.cmdLayOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLayOut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLayOut.Location = New System.Drawing.Point(660, 426)
        Me.cmdLayOut.Name = "cmdLayOut"
        Me.cmdLayOut.Size = New System.Drawing.Size(78, 24)
        Me.cmdLayOut.TabIndex = 4
        Me.cmdLayOut.Text = "&LayOut"
        Me.cmdLayOut.UseVisualStyleBackColor = False
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefresh.Location = New System.Drawing.Point(420, 426)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(73, 24)
        Me.cmdRefresh.TabIndex = 3
        Me.cmdRefresh.Text = "Refresh"
        Me.cmdRefresh.UseVisualStyleBackColor = False
        '
        'chkTodas
        '
        Me.chkTodas.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodas.Checked = True
        Me.chkTodas.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTodas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodas.Location = New System.Drawing.Point(8, 428)
        Me.chkTodas.Name = "chkTodas"
        Me.chkTodas.Size = New System.Drawing.Size(109, 17)
        Me.chkTodas.TabIndex = 2
        Me.chkTodas.Text = "Lista todas"
        Me.chkTodas.UseVisualStyleBackColor = False
        '
        'grTab
        '
        Me.grTab.AllowBigSelection = False
        Me.grTab.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        Me.grTab.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
        Me.grTab.BackColorBkg = System.Drawing.Color.Empty
        Me.grTab.BackColorFixed = System.Drawing.Color.Empty
        Me.grTab.BackColorSel = System.Drawing.Color.Empty
        Me.grTab.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
        Me.grTab.FixedCols = 0
        Me.grTab.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
        Me.grTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grTab.ForeColorFixed = System.Drawing.Color.Empty
        Me.grTab.ForeColorSel = System.Drawing.Color.Empty
        Me.grTab.FormatString = Nothing
        Me.grTab.GridColor = System.Drawing.Color.Empty
        Me.grTab.GridColorFixed = System.Drawing.Color.Empty
        Me.grTab.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grTab.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grTab.GridLineWidth = 0
        Me.grTab.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
        Me.grTab.Location = New System.Drawing.Point(8, 110)
        Me.grTab.Name = "grTab"
        Me.grTab.Redraw = False
        Me.grTab.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grTab.Size = New System.Drawing.Size(729, 313)
        Me.grTab.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.grTab, "Para visualizar a Estrutura (Campos) clique duas vezes sobre a linha correspondent" & _
        "e")
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(743, 39)
        Me.CRTBAR1.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(502, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Ordem"
        '
        'lblOrdem
        '
        Me.lblOrdem.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrdem.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblOrdem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdem.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblOrdem.Location = New System.Drawing.Point(544, 88)
        Me.lblOrdem.Name = "lblOrdem"
        Me.lblOrdem.Size = New System.Drawing.Size(136, 18)
        Me.lblOrdem.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 93)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Tabelas do Dicionário"
        '
        'DIC_Tabelas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(743, 476)
        Me.Controls.Add(Me.stBar)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdEstrutura)
        Me.Controls.Add(Me.cmdIndices)
        Me.Controls.Add(Me.cmdLayOut)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.chkTodas)
        Me.Controls.Add(Me.grTab)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblOrdem)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.stBar_Control)
        Me.HelpContextID = 10201000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(87, 77)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "DIC_Tabelas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dicionário"
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stBar_Control.ResumeLayout(False)
        Me.stBar_Control.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.grTab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents stBar As VBLibrary.VB6StatusBar
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents Label13 As VBLibrary.VB6Label
    Public WithEvents cmdEstrutura As VBLibrary.VB6CommandButton
    Public WithEvents cmdIndices As VBLibrary.VB6CommandButton
    Public WithEvents cmdLayOut As VBLibrary.VB6CommandButton
    Public WithEvents cmdRefresh As VBLibrary.VB6CommandButton
    Public WithEvents chkTodas As VBLibrary.VB6CheckBox
    Public WithEvents grTab As VBLibrary.VB6MSFlexGrid
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents lblOrdem As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents stBar_Control As System.Windows.Forms.StatusStrip
    Public WithEvents stBar_Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents stBar_Panel2 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents stBar_Panel3 As System.Windows.Forms.ToolStripStatusLabel
End Class
