<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIC_ListaRelatorios
#Region "Windows Form Designer generated code "
  <System.Diagnostics.DebuggerNonUserCode()>
  Public Sub New()
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponents()
  End Sub
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub
  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIC_ListaRelatorios))
    Me.frEdicao = New VBLibrary.VB6Frame()
    Me.txCodigo = New VBLibrary.VB6TextBox()
    Me.txDescricao = New VBLibrary.VB6TextBox()
    Me.Label1 = New VBLibrary.VB6Label()
    Me.Label2 = New VBLibrary.VB6Label()
    Me.Picture1 = New VBLibrary.VB6PictureBox()
    Me.Label6 = New VBLibrary.VB6Label()
    Me.Label5 = New VBLibrary.VB6Label()
    Me.grREL = New VBLibrary.VB6MSFlexGrid()
    Me.CRTBAR1 = New CRToolBar80.CRTBAR()
    Me.frEdicao.SuspendLayout()
    CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Picture1.SuspendLayout()
    CType(Me.grREL, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'frEdicao
    '
    Me.frEdicao.BackColor = System.Drawing.SystemColors.Control
    Me.frEdicao.Controls.Add(Me.txCodigo)
    Me.frEdicao.Controls.Add(Me.txDescricao)
    Me.frEdicao.Controls.Add(Me.Label1)
    Me.frEdicao.Controls.Add(Me.Label2)
    Me.frEdicao.Enabled = False
    Me.frEdicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.frEdicao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.frEdicao.Location = New System.Drawing.Point(8, 404)
    Me.frEdicao.Name = "frEdicao"
    Me.frEdicao.Size = New System.Drawing.Size(574, 85)
    Me.frEdicao.TabIndex = 5
    Me.frEdicao.TabStop = False
    Me.frEdicao.Text = "<...>"
    '
    'txCodigo
    '
    Me.txCodigo.Enabled = False
    Me.txCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txCodigo.Location = New System.Drawing.Point(80, 24)
    Me.txCodigo.MaxLength = 6
    Me.txCodigo.Name = "txCodigo"
    Me.txCodigo.Size = New System.Drawing.Size(69, 20)
    Me.txCodigo.TabIndex = 7
    '
    'txDescricao
    '
    Me.txDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txDescricao.Location = New System.Drawing.Point(80, 52)
    Me.txDescricao.MaxLength = 50
    Me.txDescricao.Name = "txDescricao"
    Me.txDescricao.Size = New System.Drawing.Size(477, 20)
    Me.txDescricao.TabIndex = 6
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1.Location = New System.Drawing.Point(36, 27)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(40, 13)
    Me.Label1.TabIndex = 9
    Me.Label1.Text = "Código"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Location = New System.Drawing.Point(21, 55)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(55, 13)
    Me.Label2.TabIndex = 8
    Me.Label2.Text = "Descrição"
    '
    'Picture1
    '
    Me.Picture1.AutoRedraw = True
    Me.Picture1.AutoSize = True
    Me.Picture1.BackColor = System.Drawing.Color.White
    Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
    Me.Picture1.Controls.Add(Me.Label6)
    Me.Picture1.Controls.Add(Me.Label5)
    Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
    Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Picture1.Location = New System.Drawing.Point(0, 0)
    Me.Picture1.Name = "Picture1"
    Me.Picture1.Size = New System.Drawing.Size(589, 53)
    Me.Picture1.TabIndex = 1
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.BackColor = System.Drawing.SystemColors.Control
    Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
    Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label6.Location = New System.Drawing.Point(12, 8)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(113, 13)
    Me.Label6.TabIndex = 2
    Me.Label6.Text = "Lista de Relatórios"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.BackColor = System.Drawing.SystemColors.Control
    Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
    Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label5.Location = New System.Drawing.Point(28, 28)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(248, 13)
    Me.Label5.TabIndex = 3
    Me.Label5.Text = "Lista dos Relatórios do produto e seus significados."
    '
    'grREL
    '
    Me.grREL.AllowBigSelection = False
    Me.grREL.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
    Me.grREL.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
    Me.grREL.BackColorBkg = System.Drawing.Color.Empty
    Me.grREL.BackColorFixed = System.Drawing.Color.Empty
    Me.grREL.BackColorSel = System.Drawing.Color.Empty
    Me.grREL.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
    Me.grREL.FixedCols = 0
    Me.grREL.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
    Me.grREL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.grREL.ForeColorFixed = System.Drawing.Color.Empty
    Me.grREL.ForeColorSel = System.Drawing.Color.Empty
    Me.grREL.FormatString = Nothing
    Me.grREL.GridColor = System.Drawing.Color.Empty
    Me.grREL.GridColorFixed = System.Drawing.Color.Empty
    Me.grREL.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
    Me.grREL.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
    Me.grREL.GridLineWidth = CType(0, Short)
    Me.grREL.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
    Me.grREL.Location = New System.Drawing.Point(8, 96)
    Me.grREL.Name = "grREL"
    Me.grREL.Redraw = False
    Me.grREL.Size = New System.Drawing.Size(574, 301)
    Me.grREL.TabIndex = 0
    '
    'CRTBAR1
    '
    Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
    Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
    Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CRTBAR1.Location = New System.Drawing.Point(0, 53)
    Me.CRTBAR1.Name = "CRTBAR1"
    Me.CRTBAR1.Size = New System.Drawing.Size(589, 39)
    Me.CRTBAR1.TabIndex = 4
    '
    'DIC_ListaRelatorios
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(589, 495)
    Me.Controls.Add(Me.CRTBAR1)
    Me.Controls.Add(Me.Picture1)
    Me.Controls.Add(Me.frEdicao)
    Me.Controls.Add(Me.grREL)
    Me.HelpContextID = 10203000
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Location = New System.Drawing.Point(109, 117)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.MinButton = False
    Me.MinimizeBox = False
    Me.Name = "DIC_ListaRelatorios"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Dicionário"
    Me.frEdicao.ResumeLayout(False)
    Me.frEdicao.PerformLayout()
    CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Picture1.ResumeLayout(False)
    Me.Picture1.PerformLayout()
    CType(Me.grREL, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Public WithEvents frEdicao As VBLibrary.VB6Frame
  Public WithEvents txCodigo As VBLibrary.VB6TextBox
  Public WithEvents txDescricao As VBLibrary.VB6TextBox
  Public WithEvents Label1 As VBLibrary.VB6Label
  Public WithEvents Label2 As VBLibrary.VB6Label
  Public WithEvents Picture1 As VBLibrary.VB6PictureBox
  Public WithEvents Label5 As VBLibrary.VB6Label
  Public WithEvents Label6 As VBLibrary.VB6Label
  Public WithEvents grREL As VBLibrary.VB6MSFlexGrid
  Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
#End Region
End Class
