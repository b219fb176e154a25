<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77GRPSParametros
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

    Public cmdPList As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77GRPSParametros))
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.Label27 = New VBLibrary.VB6Label()
        Me.Label28 = New VBLibrary.VB6Label()
        Me.PL1 = New CRPLst80.PL()
        Me.grCot = New VBLibrary.VB6MSFlexGrid()
        Me.cmdPList_000 = New VBLibrary.VB6CommandButton()
        Me.txNomeGrp = New VBLibrary.VB6TextBox()
        Me.txCodGrp = New VBLibrary.VB6TextBox()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.Label1 = New VBLibrary.VB6Label()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Picture1.Size = New System.Drawing.Size(675, 49)
        Me.Picture1.TabIndex = 6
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
        Me.Label27.Size = New System.Drawing.Size(223, 13)
        Me.Label27.TabIndex = 8
        Me.Label27.Text = "Parâmetros  das Guias da Previdência"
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
        Me.Label28.Size = New System.Drawing.Size(187, 13)
        Me.Label28.TabIndex = 7
        Me.Label28.Text = "Parâmetros  das Guias da Previdência"
        '
        'PL1
        '
        Me.PL1.BackColor = System.Drawing.SystemColors.Control
        Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PL1.InvisibleAtRuntime = True
        Me.PL1.KeyPreview = True
        Me.PL1.Location = New System.Drawing.Point(576, 91)
        Me.PL1.Name = "PL1"
        Me.PL1.Size = New System.Drawing.Size(22, 22)
        Me.PL1.TabIndex = 7
        '
        'grCot
        '
        Me.grCot.AllowBigSelection = False
        Me.grCot.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        Me.grCot.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
        Me.grCot.BackColorBkg = System.Drawing.Color.Empty
        Me.grCot.BackColorFixed = System.Drawing.Color.Empty
        Me.grCot.BackColorSel = System.Drawing.Color.Empty
        Me.grCot.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
        Me.grCot.FixedCols = 0
        Me.grCot.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
        Me.grCot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grCot.ForeColorFixed = System.Drawing.Color.Empty
        Me.grCot.ForeColorSel = System.Drawing.Color.Red
        Me.grCot.FormatString = Nothing
        Me.grCot.GridColor = System.Drawing.Color.Empty
        Me.grCot.GridColorFixed = System.Drawing.Color.Empty
        Me.grCot.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grCot.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grCot.GridLineWidth = CType(0, Short)
        Me.grCot.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
        Me.grCot.Location = New System.Drawing.Point(8, 116)
        Me.grCot.Name = "grCot"
        Me.grCot.Redraw = False
        Me.grCot.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grCot.Size = New System.Drawing.Size(660, 313)
        Me.grCot.TabIndex = 5
        '
        'cmdPList_000
        '
        Me.cmdPList_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList_000.DisabledPicture = CType(resources.GetObject("cmdPList_000.DisabledPicture"), System.Drawing.Image)
        Me.cmdPList_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList_000.Location = New System.Drawing.Point(122, 91)
        Me.cmdPList_000.Name = "cmdPList_000"
        Me.cmdPList_000.Picture = CType(resources.GetObject("cmdPList_000.Picture"), System.Drawing.Image)
        Me.cmdPList_000.Size = New System.Drawing.Size(24, 22)
        Me.cmdPList_000.TabIndex = 3
        Me.cmdPList_000.Text = "..."
        Me.cmdPList_000.UseVisualStyleBackColor = False
        '
        'txNomeGrp
        '
        Me.txNomeGrp.Enabled = False
        Me.txNomeGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomeGrp.Location = New System.Drawing.Point(232, 92)
        Me.txNomeGrp.MaxLength = 40
        Me.txNomeGrp.Name = "txNomeGrp"
        Me.txNomeGrp.Size = New System.Drawing.Size(337, 20)
        Me.txNomeGrp.TabIndex = 1
        Me.txNomeGrp.TabStop = False
        Me.txNomeGrp.Text = " "
        '
        'txCodGrp
        '
        Me.txCodGrp.Enabled = False
        Me.txCodGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodGrp.Location = New System.Drawing.Point(62, 92)
        Me.txCodGrp.MaxLength = 4
        Me.txCodGrp.Name = "txCodGrp"
        Me.txCodGrp.Size = New System.Drawing.Size(57, 20)
        Me.txCodGrp.TabIndex = 0
        Me.txCodGrp.Text = " "
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(675, 39)
        Me.CRTBAR1.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(156, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Denominação"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Cód. Guia"
        '
        'f77GRPSParametros
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(675, 438)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.PL1)
        Me.Controls.Add(Me.grCot)
        Me.Controls.Add(Me.cmdPList_000)
        Me.Controls.Add(Me.txNomeGrp)
        Me.Controls.Add(Me.txCodGrp)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 60101200
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(164, 156)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77GRPSParametros"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "GPS"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label27 As VBLibrary.VB6Label
    Public WithEvents Label28 As VBLibrary.VB6Label
    Public WithEvents PL1 As CRPLst80.PL
    Public WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public WithEvents cmdPList_000 As VBLibrary.VB6CommandButton
    Public WithEvents txNomeGrp As VBLibrary.VB6TextBox
    Public WithEvents txCodGrp As VBLibrary.VB6TextBox
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
End Class
