<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class f77ProcessoCadastro
    Inherits VBLibrary.VB6Form

    <System.Diagnostics.DebuggerNonUserCode()>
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ProcessoCadastro))
        Me.txObserv = New Global.VBLibrary.VB6TextBox()
        Me.Frame1 = New Global.VBLibrary.VB6Frame()
        Me.cbFilial = New Global.VBLibrary.VB6ComboBox()
        Me.Label2 = New Global.VBLibrary.VB6Label()
        Me.Picture1 = New Global.VBLibrary.VB6PictureBox()
        Me.Label3 = New Global.VBLibrary.VB6Label()
        Me.Label4 = New Global.VBLibrary.VB6Label()
        Me.grProgPC = New Global.VBLibrary.VB6MSFlexGrid()
        Me.CRTBAR1 = New Global.CRToolBar80.CRTBAR()
        Me.cbIndDecisao = New Global.VBLibrary.VB6ComboBox()
        Me.Frame1.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.grProgPC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txObserv
        '
        Me.txObserv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txObserv.Location = New System.Drawing.Point(9, 458)
        Me.txObserv.Multiline = True
        Me.txObserv.Name = "txObserv"
        Me.txObserv.ReadOnly = True
        Me.txObserv.ScrollBars = Global.VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.txObserv.Size = New System.Drawing.Size(972, 77)
        Me.txObserv.TabIndex = 8
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cbFilial)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(9, 88)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(717, 41)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        '
        'cbFilial
        '
        Me.cbFilial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFilial.Location = New System.Drawing.Point(112, 13)
        Me.cbFilial.Name = "cbFilial"
        Me.cbFilial.Size = New System.Drawing.Size(593, 21)
        Me.cbFilial.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbFilial.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(7, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Matriz/Responsável"
        '
        'Picture1
        '
        Me.Picture1.AutoRedraw = True
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.Label3)
        Me.Picture1.Controls.Add(Me.Label4)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(990, 49)
        Me.Picture1.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Cadastros Processos"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(24, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(411, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Cadastro de processos administrativos e judicias da empresa relacionados ao eSocial."
        '
        'grProgPC
        '
        Me.grProgPC.AllowBigSelection = False
        Me.grProgPC.AllowUserResizing = Global.VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        Me.grProgPC.Appearance = Global.VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
        Me.grProgPC.BackColorBkg = System.Drawing.Color.Empty
        Me.grProgPC.BackColorFixed = System.Drawing.Color.Empty
        Me.grProgPC.BackColorSel = System.Drawing.Color.Empty
        Me.grProgPC.BorderStyle = Global.VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
        Me.grProgPC.Cols = 6
        Me.grProgPC.FixedCols = 0
        Me.grProgPC.FocusRect = Global.VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusHeavy
        Me.grProgPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grProgPC.ForeColorFixed = System.Drawing.Color.Empty
        Me.grProgPC.ForeColorSel = System.Drawing.Color.Empty
        Me.grProgPC.FormatString = Nothing
        Me.grProgPC.GridColor = System.Drawing.Color.Empty
        Me.grProgPC.GridColorFixed = System.Drawing.Color.Empty
        Me.grProgPC.GridLines = Global.VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grProgPC.GridLinesFixed = Global.VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grProgPC.GridLineWidth = CType(0, Short)
        Me.grProgPC.HighLight = Global.VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightWithFocus
        Me.grProgPC.Location = New System.Drawing.Point(8, 136)
        Me.grProgPC.Name = "grProgPC"
        Me.grProgPC.Redraw = False
        Me.grProgPC.Rows = 3
        Me.grProgPC.SelectionMode = Global.VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grProgPC.Size = New System.Drawing.Size(973, 317)
        Me.grProgPC.TabIndex = 0
        Me.grProgPC.WordWrap = True
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(990, 39)
        Me.CRTBAR1.TabIndex = 4
        '
        'cbIndDecisao
        '
        Me.cbIndDecisao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbIndDecisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIndDecisao.Location = New System.Drawing.Point(922, 101)
        Me.cbIndDecisao.Name = "cbIndDecisao"
        Me.cbIndDecisao.Size = New System.Drawing.Size(53, 21)
        Me.cbIndDecisao.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbIndDecisao.TabIndex = 9
        Me.cbIndDecisao.Visible = False
        '
        'f77ProcessoCadastro
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(990, 542)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.txObserv)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.grProgPC)
        Me.Controls.Add(Me.cbIndDecisao)
        Me.HelpContextID = 70304000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(189, 57)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "f77ProcessoCadastro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "7201000"
        Me.Text = "Cadastros"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.grProgPC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents txObserv As Global.VBLibrary.VB6TextBox
    Public WithEvents Frame1 As Global.VBLibrary.VB6Frame
    Public WithEvents cbFilial As Global.VBLibrary.VB6ComboBox
    Public WithEvents Label2 As Global.VBLibrary.VB6Label
    Public WithEvents Picture1 As Global.VBLibrary.VB6PictureBox
    Public WithEvents Label4 As Global.VBLibrary.VB6Label
    Public WithEvents Label3 As Global.VBLibrary.VB6Label
    Public WithEvents grProgPC As Global.VBLibrary.VB6MSFlexGrid
    Public WithEvents CRTBAR1 As Global.CRToolBar80.CRTBAR
    Public WithEvents cbIndDecisao As Global.VBLibrary.VB6ComboBox
End Class
