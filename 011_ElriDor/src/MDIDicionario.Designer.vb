<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIDicionario
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public mnuArqOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuDicOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuTabOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuToolOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuAjuOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIDicionario))
        Me.ImageList2 = New VBLibrary.VB6ImageList()
        Me.ImageList2_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New VBLibrary.VB6Timer(Me.components)
        Me.Toolbar = New VBLibrary.VB6Toolbar()
        Me.Toolbar_Control = New System.Windows.Forms.ToolStrip()
        Me.Toolbar_Button1 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button2 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button3 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Toolbar_Button5 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button6 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button7 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button8 = New System.Windows.Forms.ToolStripSeparator()
        Me.Toolbar_Button9 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button10 = New System.Windows.Forms.ToolStripSeparator()
        Me.Toolbar_Button11 = New System.Windows.Forms.ToolStripButton()
        Me.stBar = New VBLibrary.VB6StatusBar()
        Me.stBar_Control = New System.Windows.Forms.StatusStrip()
        Me.stBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stBar_Panel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CMDialog1 = New VBLibrary.VB6CommonDialog()
        Me.MenuStrip1 = New VBLibrary.VB6MainMenu()
        Me.mnuArquivo = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_001 = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_002 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuArqOpc_003 = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_004 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuArqOpc_005 = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_006 = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_009 = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_007 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuArqOpc_008 = New VBLibrary.VB6Menu()
        Me.mnuDicion = New VBLibrary.VB6Menu()
        Me.mnuDicOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuDicOpc_001 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDicOpc_002 = New VBLibrary.VB6Menu()
        Me.mnuDicOpc_003 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDicOpc_004 = New VBLibrary.VB6Menu()
        Me.mnuDicOpc_005 = New VBLibrary.VB6Menu()
        Me.mnuTabela = New VBLibrary.VB6Menu()
        Me.mnuTabOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuTabOpc_001 = New VBLibrary.VB6Menu()
        Me.mnuTabOpc_002 = New VBLibrary.VB6Menu()
        Me.mnuTools = New VBLibrary.VB6Menu()
        Me.mnuToolOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuToolOpc_001 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolOpc_002 = New VBLibrary.VB6Menu()
        Me.mnuToolOpc_003 = New VBLibrary.VB6Menu()
        Me.mnuToolOpc_004 = New VBLibrary.VB6Menu()
        Me.mnuToolOpc_005 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolOpc_006 = New VBLibrary.VB6Menu()
        Me.mnuToolOpc_007 = New VBLibrary.VB6Menu()
        Me.mnuAjuda = New VBLibrary.VB6Menu()
        Me.mnuAjuOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuAjuOpc_001 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAjuOpc_002 = New VBLibrary.VB6Menu()
        CType(Me.ImageList2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Toolbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Toolbar_Control.SuspendLayout()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stBar_Control.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList2
        '
        Me.ImageList2.ImageList = Me.ImageList2_Control
        Me.ImageList2.MaskColor = System.Drawing.Color.Silver
        Me.ImageList2.Name = "ImageList2"
        Me.ImageList2.Name6 = "ImageList2"
        Me.ImageList2.ParentForm = Me
        '
        'ImageList2_Control
        '
        Me.ImageList2_Control.ImageStream = CType(resources.GetObject("ImageList2_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2_Control.Images.SetKeyName(0, "")
        Me.ImageList2_Control.Images.SetKeyName(1, "")
        Me.ImageList2_Control.Images.SetKeyName(2, "")
        Me.ImageList2_Control.Images.SetKeyName(3, "")
        Me.ImageList2_Control.Images.SetKeyName(4, "")
        Me.ImageList2_Control.Images.SetKeyName(5, "")
        Me.ImageList2_Control.Images.SetKeyName(6, "")
        Me.ImageList2_Control.Images.SetKeyName(7, "")
        Me.ImageList2_Control.Images.SetKeyName(8, "")
        Me.ImageList2_Control.Images.SetKeyName(9, "")
        Me.ImageList2_Control.Images.SetKeyName(10, "")
        '
        'Timer1
        '
        Me.Timer1.Name6 = "Timer1"
        Me.Timer1.ParentForm = Me
        '
        'Toolbar
        '
        Me.Toolbar.ButtonHeight = 329.7451!
        Me.Toolbar.ButtonWidth = 345.0425!
        Me.Toolbar.ImageList = Me.ImageList2
        Me.Toolbar.Location = New System.Drawing.Point(0, 24)
        Me.Toolbar.Name = "Toolbar"
        Me.Toolbar.Size = New System.Drawing.Size(2, 2)
        Me.Toolbar.ToolStrip = Me.Toolbar_Control
        '
        'Toolbar_Control
        '
        Me.Toolbar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Control.ImageList = Me.ImageList2.ImageList
        Me.Toolbar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Toolbar_Button1, Me.Toolbar_Button2, Me.Toolbar_Button3, Me.Toolbar_Button4, Me.Toolbar_Button5, Me.Toolbar_Button6, Me.Toolbar_Button7, Me.Toolbar_Button8, Me.Toolbar_Button9, Me.Toolbar_Button10, Me.Toolbar_Button11})
        Me.Toolbar_Control.Location = New System.Drawing.Point(0, 24)
        Me.Toolbar_Control.Name = "Toolbar_Control"
        Me.Toolbar_Control.Size = New System.Drawing.Size(563, 25)
        Me.Toolbar_Control.TabIndex = 1
        '
        'Toolbar_Button1
        '
        Me.Toolbar_Button1.AutoSize = False
        Me.Toolbar_Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button1.ImageIndex = 8
        Me.Toolbar_Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button1.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button1.Name = "Toolbar_Button1"
        Me.Toolbar_Button1.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button1.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "SAI" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button1.ToolTipText = "Encerra o programa"
        '
        'Toolbar_Button2
        '
        Me.Toolbar_Button2.AutoSize = False
        Me.Toolbar_Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button2.ImageIndex = 9
        Me.Toolbar_Button2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button2.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button2.Name = "Toolbar_Button2"
        Me.Toolbar_Button2.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button2.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "LOGON" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button2.ToolTipText = "Efetua o Login no Dicionário"
        '
        'Toolbar_Button3
        '
        Me.Toolbar_Button3.AutoSize = False
        Me.Toolbar_Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button3.ImageIndex = 10
        Me.Toolbar_Button3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button3.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button3.Name = "Toolbar_Button3"
        Me.Toolbar_Button3.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button3.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "LOGOUT" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button3.ToolTipText = "Eftua o Logout no Dicionário"
        '
        'Toolbar_Button4
        '
        Me.Toolbar_Button4.AutoSize = False
        Me.Toolbar_Button4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button4.Name = "Toolbar_Button4"
        Me.Toolbar_Button4.Size = New System.Drawing.Size(7, 22)
        Me.Toolbar_Button4.Tag = "Style" & Global.Microsoft.VisualBasic.ChrW(13) & "3" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Toolbar_Button5
        '
        Me.Toolbar_Button5.AutoSize = False
        Me.Toolbar_Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button5.ImageIndex = 3
        Me.Toolbar_Button5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button5.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button5.Name = "Toolbar_Button5"
        Me.Toolbar_Button5.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button5.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CALENDAR" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button5.ToolTipText = "Abre o calendário universal do Mitadex(r)"
        '
        'Toolbar_Button6
        '
        Me.Toolbar_Button6.AutoSize = False
        Me.Toolbar_Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button6.ImageIndex = 4
        Me.Toolbar_Button6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button6.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button6.Name = "Toolbar_Button6"
        Me.Toolbar_Button6.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button6.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CALC" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button6.ToolTipText = "Abra a claculadora do Windows"
        '
        'Toolbar_Button7
        '
        Me.Toolbar_Button7.AutoSize = False
        Me.Toolbar_Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button7.ImageIndex = 5
        Me.Toolbar_Button7.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button7.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button7.Name = "Toolbar_Button7"
        Me.Toolbar_Button7.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button7.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "AJUDA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button7.ToolTipText = "Invoca a ajuda on-line do Dicionário"
        '
        'Toolbar_Button8
        '
        Me.Toolbar_Button8.AutoSize = False
        Me.Toolbar_Button8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button8.Name = "Toolbar_Button8"
        Me.Toolbar_Button8.Size = New System.Drawing.Size(7, 22)
        Me.Toolbar_Button8.Tag = "Style" & Global.Microsoft.VisualBasic.ChrW(13) & "3" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Toolbar_Button9
        '
        Me.Toolbar_Button9.AutoSize = False
        Me.Toolbar_Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button9.ImageIndex = 6
        Me.Toolbar_Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button9.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button9.Name = "Toolbar_Button9"
        Me.Toolbar_Button9.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button9.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "DICIONARIO" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button9.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button9.ToolTipText = "Lista as tabelas do Mitadex(r)"
        '
        'Toolbar_Button10
        '
        Me.Toolbar_Button10.AutoSize = False
        Me.Toolbar_Button10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button10.Name = "Toolbar_Button10"
        Me.Toolbar_Button10.Size = New System.Drawing.Size(7, 22)
        Me.Toolbar_Button10.Tag = "Style" & Global.Microsoft.VisualBasic.ChrW(13) & "3" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Toolbar_Button11
        '
        Me.Toolbar_Button11.AutoSize = False
        Me.Toolbar_Button11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button11.ImageIndex = 7
        Me.Toolbar_Button11.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button11.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button11.Name = "Toolbar_Button11"
        Me.Toolbar_Button11.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button11.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "BDESQUEMA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button11.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button11.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button11.ToolTipText = "Gera o esquema do BD"
        '
        'stBar
        '
        Me.stBar.Location = New System.Drawing.Point(0, 271)
        Me.stBar.Name = "stBar"
        Me.stBar.Size = New System.Drawing.Size(2, 2)
        Me.stBar.StatusStrip = Me.stBar_Control
        '
        'stBar_Control
        '
        Me.stBar_Control.BackColor = System.Drawing.SystemColors.Control
        Me.stBar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stBar_Panel1, Me.stBar_Panel2})
        Me.stBar_Control.Location = New System.Drawing.Point(0, 271)
        Me.stBar_Control.Name = "stBar_Control"
        Me.stBar_Control.ShowItemToolTips = True
        Me.stBar_Control.Size = New System.Drawing.Size(563, 22)
        Me.stBar_Control.TabIndex = 0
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
        Me.stBar_Panel1.Tag = "AutoSize" & Global.Microsoft.VisualBasic.ChrW(13) & "1" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.stBar_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CMDialog1
        '
        Me.CMDialog1.ColorDialog = Nothing
        Me.CMDialog1.FontDialog = Nothing
        Me.CMDialog1.FontSize = 8.0!
        Me.CMDialog1.Name = "CMDialog1"
        Me.CMDialog1.Name6 = "CMDialog1"
        Me.CMDialog1.OpenFileDialog = Nothing
        Me.CMDialog1.ParentForm = Me
        Me.CMDialog1.PrintDialog = Nothing
        Me.CMDialog1.SaveFileDialog = Nothing
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuArquivo, Me.mnuDicion, Me.mnuTabela, Me.mnuTools, Me.mnuAjuda})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(563, 24)
        Me.MenuStrip1.TabIndex = 3
        '
        'mnuArquivo
        '
        Me.mnuArquivo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuArqOpc_000, Me.mnuArqOpc_001, Me.mnuArqOpc_002, Me.mnuArqOpc_003, Me.mnuArqOpc_004, Me.mnuArqOpc_005, Me.mnuArqOpc_006, Me.mnuArqOpc_009, Me.mnuArqOpc_007, Me.mnuArqOpc_008})
        Me.mnuArquivo.HelpContextID = 10100000
        Me.mnuArquivo.Name = "mnuArquivo"
        Me.mnuArquivo.Size = New System.Drawing.Size(55, 20)
        Me.mnuArquivo.Text = "&Arquivo"
        '
        'mnuArqOpc_000
        '
        Me.mnuArqOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_000.Name = "mnuArqOpc_000"
        Me.mnuArqOpc_000.Size = New System.Drawing.Size(216, 22)
        Me.mnuArqOpc_000.Text = "&Login..."
        '
        'mnuArqOpc_001
        '
        Me.mnuArqOpc_001.Enabled = False
        Me.mnuArqOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_001.Name = "mnuArqOpc_001"
        Me.mnuArqOpc_001.Size = New System.Drawing.Size(216, 22)
        Me.mnuArqOpc_001.Text = "Log&out"
        '
        'mnuArqOpc_002
        '
        Me.mnuArqOpc_002.Name = "mnuArqOpc_002"
        Me.mnuArqOpc_002.Size = New System.Drawing.Size(213, 6)
        '
        'mnuArqOpc_003
        '
        Me.mnuArqOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_003.Name = "mnuArqOpc_003"
        Me.mnuArqOpc_003.Size = New System.Drawing.Size(216, 22)
        Me.mnuArqOpc_003.Text = "&Altera a Senha..."
        Me.mnuArqOpc_003.Visible = False
        '
        'mnuArqOpc_004
        '
        Me.mnuArqOpc_004.Name = "mnuArqOpc_004"
        Me.mnuArqOpc_004.Size = New System.Drawing.Size(213, 6)
        '
        'mnuArqOpc_005
        '
        Me.mnuArqOpc_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_005.Name = "mnuArqOpc_005"
        Me.mnuArqOpc_005.Size = New System.Drawing.Size(216, 22)
        Me.mnuArqOpc_005.Text = "&Converte Banco de Dados"
        '
        'mnuArqOpc_006
        '
        Me.mnuArqOpc_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_006.Name = "mnuArqOpc_006"
        Me.mnuArqOpc_006.Size = New System.Drawing.Size(216, 22)
        Me.mnuArqOpc_006.Text = "Gera Esquema Inicial do BD..."
        '
        'mnuArqOpc_009
        '
        Me.mnuArqOpc_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_009.Name = "mnuArqOpc_009"
        Me.mnuArqOpc_009.Size = New System.Drawing.Size(216, 22)
        Me.mnuArqOpc_009.Text = "&Migração Esquemas BD"
        '
        'mnuArqOpc_007
        '
        Me.mnuArqOpc_007.Name = "mnuArqOpc_007"
        Me.mnuArqOpc_007.Size = New System.Drawing.Size(213, 6)
        '
        'mnuArqOpc_008
        '
        Me.mnuArqOpc_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_008.Name = "mnuArqOpc_008"
        Me.mnuArqOpc_008.Size = New System.Drawing.Size(216, 22)
        Me.mnuArqOpc_008.Text = "&Sair"
        '
        'mnuDicion
        '
        Me.mnuDicion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDicOpc_000, Me.mnuDicOpc_001, Me.mnuDicOpc_002, Me.mnuDicOpc_003, Me.mnuDicOpc_004, Me.mnuDicOpc_005})
        Me.mnuDicion.HelpContextID = 10200000
        Me.mnuDicion.Name = "mnuDicion"
        Me.mnuDicion.Size = New System.Drawing.Size(66, 20)
        Me.mnuDicion.Text = "&Dicionário"
        '
        'mnuDicOpc_000
        '
        Me.mnuDicOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuDicOpc_000.Name = "mnuDicOpc_000"
        Me.mnuDicOpc_000.Size = New System.Drawing.Size(206, 22)
        Me.mnuDicOpc_000.Text = "&Tabelas"
        '
        'mnuDicOpc_001
        '
        Me.mnuDicOpc_001.Name = "mnuDicOpc_001"
        Me.mnuDicOpc_001.Size = New System.Drawing.Size(203, 6)
        '
        'mnuDicOpc_002
        '
        Me.mnuDicOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuDicOpc_002.Name = "mnuDicOpc_002"
        Me.mnuDicOpc_002.Size = New System.Drawing.Size(206, 22)
        Me.mnuDicOpc_002.Text = "&Pesquisa nome de Campo..."
        '
        'mnuDicOpc_003
        '
        Me.mnuDicOpc_003.Name = "mnuDicOpc_003"
        Me.mnuDicOpc_003.Size = New System.Drawing.Size(203, 6)
        '
        'mnuDicOpc_004
        '
        Me.mnuDicOpc_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuDicOpc_004.Name = "mnuDicOpc_004"
        Me.mnuDicOpc_004.Size = New System.Drawing.Size(206, 22)
        Me.mnuDicOpc_004.Text = "&Lista de Relatórios"
        '
        'mnuDicOpc_005
        '
        Me.mnuDicOpc_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuDicOpc_005.Name = "mnuDicOpc_005"
        Me.mnuDicOpc_005.Size = New System.Drawing.Size(206, 22)
        Me.mnuDicOpc_005.Text = "&Cálculo de Volumes"
        '
        'mnuTabela
        '
        Me.mnuTabela.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTabOpc_000, Me.mnuTabOpc_001, Me.mnuTabOpc_002})
        Me.mnuTabela.Enabled = False
        Me.mnuTabela.Name = "mnuTabela"
        Me.mnuTabela.Size = New System.Drawing.Size(52, 20)
        Me.mnuTabela.Text = "&Tabela"
        Me.mnuTabela.Visible = False
        '
        'mnuTabOpc_000
        '
        Me.mnuTabOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTabOpc_000.Name = "mnuTabOpc_000"
        Me.mnuTabOpc_000.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuTabOpc_000.Size = New System.Drawing.Size(151, 22)
        Me.mnuTabOpc_000.Text = "E&strutura"
        '
        'mnuTabOpc_001
        '
        Me.mnuTabOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTabOpc_001.Name = "mnuTabOpc_001"
        Me.mnuTabOpc_001.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuTabOpc_001.Size = New System.Drawing.Size(151, 22)
        Me.mnuTabOpc_001.Text = "In&dices"
        '
        'mnuTabOpc_002
        '
        Me.mnuTabOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTabOpc_002.Name = "mnuTabOpc_002"
        Me.mnuTabOpc_002.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuTabOpc_002.Size = New System.Drawing.Size(151, 22)
        Me.mnuTabOpc_002.Text = "&Layout"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolOpc_000, Me.mnuToolOpc_001, Me.mnuToolOpc_002, Me.mnuToolOpc_003, Me.mnuToolOpc_004, Me.mnuToolOpc_005, Me.mnuToolOpc_006, Me.mnuToolOpc_007})
        Me.mnuTools.HelpContextID = 10300000
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(61, 20)
        Me.mnuTools.Text = "&Utilitários"
        '
        'mnuToolOpc_000
        '
        Me.mnuToolOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuToolOpc_000.Name = "mnuToolOpc_000"
        Me.mnuToolOpc_000.Size = New System.Drawing.Size(238, 22)
        Me.mnuToolOpc_000.Text = "&Geração do Esquema do BD"
        '
        'mnuToolOpc_001
        '
        Me.mnuToolOpc_001.Name = "mnuToolOpc_001"
        Me.mnuToolOpc_001.Size = New System.Drawing.Size(235, 6)
        '
        'mnuToolOpc_002
        '
        Me.mnuToolOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuToolOpc_002.Name = "mnuToolOpc_002"
        Me.mnuToolOpc_002.Size = New System.Drawing.Size(238, 22)
        Me.mnuToolOpc_002.Text = "Importação de Dados &Universal"
        Me.mnuToolOpc_002.Visible = False
        '
        'mnuToolOpc_003
        '
        Me.mnuToolOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuToolOpc_003.Name = "mnuToolOpc_003"
        Me.mnuToolOpc_003.Size = New System.Drawing.Size(238, 22)
        Me.mnuToolOpc_003.Text = "Importação de Dados via outro BD"
        '
        'mnuToolOpc_004
        '
        Me.mnuToolOpc_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuToolOpc_004.Name = "mnuToolOpc_004"
        Me.mnuToolOpc_004.Size = New System.Drawing.Size(238, 22)
        Me.mnuToolOpc_004.Text = "&Exportação de Dados"
        Me.mnuToolOpc_004.Visible = False
        '
        'mnuToolOpc_005
        '
        Me.mnuToolOpc_005.Name = "mnuToolOpc_005"
        Me.mnuToolOpc_005.Size = New System.Drawing.Size(235, 6)
        '
        'mnuToolOpc_006
        '
        Me.mnuToolOpc_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuToolOpc_006.Name = "mnuToolOpc_006"
        Me.mnuToolOpc_006.Size = New System.Drawing.Size(238, 22)
        Me.mnuToolOpc_006.Text = "E&xclusor..."
        '
        'mnuToolOpc_007
        '
        Me.mnuToolOpc_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuToolOpc_007.Name = "mnuToolOpc_007"
        Me.mnuToolOpc_007.Size = New System.Drawing.Size(238, 22)
        Me.mnuToolOpc_007.Text = "Ex&clusor Coletivo ..."
        '
        'mnuAjuda
        '
        Me.mnuAjuda.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAjuOpc_000, Me.mnuAjuOpc_001, Me.mnuAjuOpc_002})
        Me.mnuAjuda.Name = "mnuAjuda"
        Me.mnuAjuda.Size = New System.Drawing.Size(46, 20)
        Me.mnuAjuda.Text = "Aj&uda"
        '
        'mnuAjuOpc_000
        '
        Me.mnuAjuOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAjuOpc_000.Name = "mnuAjuOpc_000"
        Me.mnuAjuOpc_000.Size = New System.Drawing.Size(170, 22)
        Me.mnuAjuOpc_000.Text = "&Conteúdo"
        '
        'mnuAjuOpc_001
        '
        Me.mnuAjuOpc_001.Name = "mnuAjuOpc_001"
        Me.mnuAjuOpc_001.Size = New System.Drawing.Size(167, 6)
        '
        'mnuAjuOpc_002
        '
        Me.mnuAjuOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAjuOpc_002.Name = "mnuAjuOpc_002"
        Me.mnuAjuOpc_002.Size = New System.Drawing.Size(170, 22)
        Me.mnuAjuOpc_002.Text = "&Sobre o Dicionário..."
        '
        'MDIDicionario
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(563, 293)
        Me.Controls.Add(Me.stBar)
        Me.Controls.Add(Me.Toolbar_Control)
        Me.Controls.Add(Me.Toolbar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.stBar_Control)
        Me.HelpContextID = 10000000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(161, 174)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MDIDicionario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dicionário de Dados"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.stBar_Control, 0)
        Me.Controls.SetChildIndex(Me.MenuStrip1, 0)
        Me.Controls.SetChildIndex(Me.Toolbar, 0)
        Me.Controls.SetChildIndex(Me.Toolbar_Control, 0)
        Me.Controls.SetChildIndex(Me.stBar, 0)
        CType(Me.ImageList2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Toolbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Toolbar_Control.ResumeLayout(False)
        Me.Toolbar_Control.PerformLayout()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stBar_Control.ResumeLayout(False)
        Me.stBar_Control.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents ImageList2 As VBLibrary.VB6ImageList
    Public WithEvents Timer1 As VBLibrary.VB6Timer
    Public WithEvents Toolbar As VBLibrary.VB6Toolbar
    Public WithEvents stBar As VBLibrary.VB6StatusBar
    Public WithEvents CMDialog1 As VBLibrary.VB6CommonDialog
    Public WithEvents MenuStrip1 As VBLibrary.VB6MainMenu
    Public WithEvents mnuArquivo As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_001 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_002 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuArqOpc_003 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_004 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuArqOpc_005 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_006 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_007 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuArqOpc_008 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_009 As VBLibrary.VB6Menu
    Public WithEvents mnuDicion As VBLibrary.VB6Menu
    Public WithEvents mnuDicOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuDicOpc_001 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuDicOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuDicOpc_003 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuDicOpc_004 As VBLibrary.VB6Menu
    Public WithEvents mnuDicOpc_005 As VBLibrary.VB6Menu
    Public WithEvents mnuTabela As VBLibrary.VB6Menu
    Public WithEvents mnuTabOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuTabOpc_001 As VBLibrary.VB6Menu
    Public WithEvents mnuTabOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuTools As VBLibrary.VB6Menu
    Public WithEvents mnuToolOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuToolOpc_001 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuToolOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuToolOpc_003 As VBLibrary.VB6Menu
    Public WithEvents mnuToolOpc_004 As VBLibrary.VB6Menu
    Public WithEvents mnuToolOpc_005 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuToolOpc_006 As VBLibrary.VB6Menu
    Public WithEvents mnuToolOpc_007 As VBLibrary.VB6Menu
    Public WithEvents mnuAjuda As VBLibrary.VB6Menu
    Public WithEvents mnuAjuOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuAjuOpc_001 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuAjuOpc_002 As VBLibrary.VB6Menu
    Public WithEvents Toolbar_Control As System.Windows.Forms.ToolStrip
    Public WithEvents Toolbar_Button1 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button2 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button3 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents Toolbar_Button5 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button6 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button7 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button8 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents Toolbar_Button9 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button10 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents Toolbar_Button11 As System.Windows.Forms.ToolStripButton
    Public WithEvents stBar_Control As System.Windows.Forms.StatusStrip
    Public WithEvents stBar_Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents stBar_Panel2 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents ImageList2_Control As System.Windows.Forms.ImageList
#End Region
End Class
