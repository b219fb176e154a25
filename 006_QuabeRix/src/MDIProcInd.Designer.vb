Imports VB = Microsoft.VisualBasic
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MDIProcInd
	#Region "Windows Form Designer generated code "
    Public WithEvents ImageList1_Control As System.Windows.Forms.ImageList
    Public WithEvents ImageList1 As VBLibrary.VB6ImageList
    Private components As System.ComponentModel.IContainer
    Public WithEvents stBar_Control As System.Windows.Forms.StatusStrip
    Public WithEvents stBar_Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents stBar_Panel2 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents stBar_Panel3 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents stBar_Panel4 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents Timer2 As VBLibrary.VB6Timer
    Public WithEvents Timer1 As VBLibrary.VB6Timer
	Public WithEvents stBar As VBLibrary.VB6StatusBar
Public WithEvents picSelEmp As VBLibrary.VB6PictureBox
Public WithEvents cmdFechaPic As VBLibrary.VB6CommandButton
Public WithEvents cbEmpresa As VBLibrary.VB6ComboBox
Public WithEvents lblSelEmp As VBLibrary.VB6Label
Public WithEvents Toolbar_Control As System.Windows.Forms.ToolStrip
    Public WithEvents Toolbar_Button1 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button2 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents Toolbar_Button4 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button5 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button6 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button7 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents Toolbar_Button8 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button9 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button10 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button11 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button12 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button13 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button14 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button15 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents Toolbar_Button16 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button17 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button18 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button19 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button20 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button21 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button22 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button23 As System.Windows.Forms.ToolStripButton
    Public WithEvents Toolbar_Button99 As System.Windows.Forms.ToolStripButton
    Public WithEvents stBar_Panel5 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents Toolbar As VBLibrary.VB6Toolbar
    Public WithEvents MenuStrip1 As VBLibrary.VB6MainMenu
    Public WithEvents mnuArquivo As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_001 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuArqOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_003 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_004 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_005 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuArqOpc_006 As VBLibrary.VB6Menu
    Public WithEvents mnuCadastros As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_001 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_003 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_004 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuCadOpc_005 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_006 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuCadOpc_007 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_008 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_009 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_010 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_011 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_012 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_013 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_014 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_015 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_016 As VBLibrary.VB6Menu
    Public WithEvents mnuOperacao As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_001 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_003 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_004 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuOperOpc_005 As VBLibrary.VB6Menu
    Public WithEvents mnuOperProcOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuOperProcOpc_001 As VBLibrary.VB6Menu
    Public WithEvents mnuOperProcOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_006 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuOperOpc_007 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_008 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_009 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuOperOpc_010 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_011 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuOperOpc_012 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_013 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_014 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuOperOpc_015 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_016 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_017 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_018 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_019 As VBLibrary.VB6Menu
    Public WithEvents mnuUtilitarios As VBLibrary.VB6Menu
    Public WithEvents mnuUtilOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuUtilOpc_001 As VBLibrary.VB6Menu
    Public WithEvents mnuUtilOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuUtilOpc_003 As VBLibrary.VB6Menu
    Public WithEvents mnuUtilOpc_004 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuUtilOpc_005 As VBLibrary.VB6Menu
    Public WithEvents mnuUtilOpc_006 As VBLibrary.VB6Menu
    Public WithEvents mnuUtilOpc_007 As VBLibrary.VB6Menu
    Public WithEvents mnuUtilOpc_008 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuUtilOpc_009 As VBLibrary.VB6Menu
    Public WithEvents mnuRelat As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_001 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_003 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_005 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_006 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_007 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_008 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_009 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_010 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_011 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_012 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_013 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_014 As VBLibrary.VB6Menu
    Public WithEvents mnuRelatOpc_015 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuRelatOpc_016 As VBLibrary.VB6Menu
    Public WithEvents mnuCustom As VBLibrary.VB6Menu
    Public WithEvents mnuCustomOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuAjuda As VBLibrary.VB6Menu
    Public WithEvents mnuAjuOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuAjuOpc_001 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuAjuOpc_002 As VBLibrary.VB6Menu
    Friend WithEvents mnuCadOpc_017 As VBLibrary.VB6Menu
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
			MyBase.New()
        InitializeComponents()
	End Sub
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mnuArqOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu(){Me.mnuArqOpc_000, Me.mnuArqOpc_002, Me.mnuArqOpc_003, Me.mnuArqOpc_004, Me.mnuArqOpc_006})
        mnuCadOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu(){Me.mnuCadOpc_000, Me.mnuCadOpc_001, Me.mnuCadOpc_002, Me.mnuCadOpc_003, Me.mnuCadOpc_005, Me.mnuCadOpc_007, Me.mnuCadOpc_008, Me.mnuCadOpc_009, Me.mnuCadOpc_010, Me.mnuCadOpc_011, Me.mnuCadOpc_012, Me.mnuCadOpc_013, Me.mnuCadOpc_014, Me.mnuCadOpc_015, Me.mnuCadOpc_016, Me.mnuCadOpc_017})
        mnuOperOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu(){Me.mnuOperOpc_000, Me.mnuOperOpc_001, Me.mnuOperOpc_002, Me.mnuOperOpc_003, Me.mnuOperOpc_005, Me.mnuOperOpc_007, Me.mnuOperOpc_008, Me.mnuOperOpc_010, Me.mnuOperOpc_012, Me.mnuOperOpc_013, Me.mnuOperOpc_015, Me.mnuOperOpc_016, Me.mnuOperOpc_017, Me.mnuOperOpc_018})
        mnuOperProcOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu(){Me.mnuOperProcOpc_000, Me.mnuOperProcOpc_001, Me.mnuOperProcOpc_002})
        mnuUtilOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu(){Me.mnuUtilOpc_000, Me.mnuUtilOpc_001, Me.mnuUtilOpc_002, Me.mnuUtilOpc_003, Me.mnuUtilOpc_005, Me.mnuUtilOpc_006, Me.mnuUtilOpc_007, Me.mnuUtilOpc_009})
        mnuRelatOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu(){Me.mnuRelatOpc_001, Me.mnuRelatOpc_003, Me.mnuRelatOpc_005, Me.mnuRelatOpc_006, Me.mnuRelatOpc_007, Me.mnuRelatOpc_008, Me.mnuRelatOpc_009, Me.mnuRelatOpc_010, Me.mnuRelatOpc_011, Me.mnuRelatOpc_012})
        mnuCustomOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu(){Me.mnuCustomOpc_000})
        mnuAjuOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu(){Me.mnuAjuOpc_000, Me.mnuAjuOpc_002})
        Me.ObjectIsInitializing = False
    End Sub
	'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIProcInd))
        Me.ImageList1 = New VBLibrary.VB6ImageList()
        Me.ImageList1_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer2 = New VBLibrary.VB6Timer(Me.components)
        Me.Timer1 = New VBLibrary.VB6Timer(Me.components)
        Me.stBar = New VBLibrary.VB6StatusBar()
        Me.stBar_Control = New System.Windows.Forms.StatusStrip()
        Me.stBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stBar_Panel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stBar_Panel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stBar_Panel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stBar_Panel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.picSelEmp = New VBLibrary.VB6PictureBox()
        Me.cbEmpresa = New VBLibrary.VB6ComboBox()
        Me.cmdFechaPic = New VBLibrary.VB6CommandButton()
        Me.lblSelEmp = New VBLibrary.VB6Label()
        Me.Toolbar = New VBLibrary.VB6Toolbar()
        Me.Toolbar_Control = New System.Windows.Forms.ToolStrip()
        Me.Toolbar_Button1 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button2 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Toolbar_Button4 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button5 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button6 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button7 = New System.Windows.Forms.ToolStripSeparator()
        Me.Toolbar_Button8 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button9 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button10 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button11 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button12 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button13 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button14 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button15 = New System.Windows.Forms.ToolStripSeparator()
        Me.Toolbar_Button16 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button17 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button18 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button19 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button20 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button21 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button22 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button23 = New System.Windows.Forms.ToolStripButton()
        Me.Toolbar_Button99 = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New VBLibrary.VB6MainMenu()
        Me.mnuArquivo = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_001 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuArqOpc_002 = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_003 = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_004 = New VBLibrary.VB6Menu()
        Me.mnuArqOpc_005 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuArqOpc_006 = New VBLibrary.VB6Menu()
        Me.mnuCadastros = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_001 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_002 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_003 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_004 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCadOpc_005 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_006 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCadOpc_007 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_008 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_009 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_010 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_011 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_012 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_013 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_014 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_015 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_016 = New VBLibrary.VB6Menu()
        Me.mnuCadOpc_017 = New VBLibrary.VB6Menu()
        Me.mnuOperacao = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_001 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_002 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_003 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_004 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOperOpc_005 = New VBLibrary.VB6Menu()
        Me.mnuOperProcOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuOperProcOpc_001 = New VBLibrary.VB6Menu()
        Me.mnuOperProcOpc_002 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_006 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOperOpc_007 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_008 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_009 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOperOpc_010 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_011 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOperOpc_012 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_013 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_014 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOperOpc_015 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_016 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_017 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_018 = New VBLibrary.VB6Menu()
        Me.mnuOperOpc_019 = New VBLibrary.VB6Menu()
        Me.mnuUtilitarios = New VBLibrary.VB6Menu()
        Me.mnuUtilOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuUtilOpc_001 = New VBLibrary.VB6Menu()
        Me.mnuUtilOpc_002 = New VBLibrary.VB6Menu()
        Me.mnuUtilOpc_003 = New VBLibrary.VB6Menu()
        Me.mnuUtilOpc_004 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUtilOpc_005 = New VBLibrary.VB6Menu()
        Me.mnuUtilOpc_006 = New VBLibrary.VB6Menu()
        Me.mnuUtilOpc_007 = New VBLibrary.VB6Menu()
        Me.mnuUtilOpc_008 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUtilOpc_009 = New VBLibrary.VB6Menu()
        Me.mnuRelat = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_001 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_003 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_005 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_006 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_007 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_008 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_009 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_010 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_011 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_012 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_013 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_014 = New VBLibrary.VB6Menu()
        Me.mnuRelatOpc_015 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRelatOpc_016 = New VBLibrary.VB6Menu()
        Me.mnuCustom = New VBLibrary.VB6Menu()
        Me.mnuCustomOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuAjuda = New VBLibrary.VB6Menu()
        Me.mnuAjuOpc_000 = New VBLibrary.VB6Menu()
        Me.mnuAjuOpc_001 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAjuOpc_002 = New VBLibrary.VB6Menu()
        CType(Me.ImageList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stBar_Control.SuspendLayout()
        CType(Me.picSelEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picSelEmp.SuspendLayout()
        CType(Me.Toolbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Toolbar_Control.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageList = Me.ImageList1_Control
        Me.ImageList1.MaskColor = System.Drawing.Color.Silver
        CType(Me.ImageList1, VBLibrary.VB6Component).Name = "ImageList1"
        CType(Me.ImageList1, VBLibrary.VB6Component).Name6 = "ImageList1"
        CType(Me.ImageList1, VBLibrary.VB6Component).ParentForm = Me
        '
        'ImageList1_Control
        '
        Me.ImageList1_Control.ImageStream = CType(resources.GetObject("ImageList1_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1_Control.Images.SetKeyName(0, "")
        Me.ImageList1_Control.Images.SetKeyName(1, "")
        Me.ImageList1_Control.Images.SetKeyName(2, "")
        Me.ImageList1_Control.Images.SetKeyName(3, "")
        Me.ImageList1_Control.Images.SetKeyName(4, "")
        Me.ImageList1_Control.Images.SetKeyName(5, "")
        Me.ImageList1_Control.Images.SetKeyName(6, "")
        Me.ImageList1_Control.Images.SetKeyName(7, "")
        Me.ImageList1_Control.Images.SetKeyName(8, "")
        Me.ImageList1_Control.Images.SetKeyName(9, "")
        Me.ImageList1_Control.Images.SetKeyName(10, "")
        Me.ImageList1_Control.Images.SetKeyName(11, "")
        Me.ImageList1_Control.Images.SetKeyName(12, "")
        Me.ImageList1_Control.Images.SetKeyName(13, "")
        Me.ImageList1_Control.Images.SetKeyName(14, "")
        Me.ImageList1_Control.Images.SetKeyName(15, "")
        Me.ImageList1_Control.Images.SetKeyName(16, "")
        Me.ImageList1_Control.Images.SetKeyName(17, "")
        Me.ImageList1_Control.Images.SetKeyName(18, "")
        Me.ImageList1_Control.Images.SetKeyName(19, "")
        Me.ImageList1_Control.Images.SetKeyName(20, "")
        Me.ImageList1_Control.Images.SetKeyName(21, "")
        Me.ImageList1_Control.Images.SetKeyName(22, "")
        Me.ImageList1_Control.Images.SetKeyName(23, "")
        Me.ImageList1_Control.Images.SetKeyName(24, "")
        Me.ImageList1_Control.Images.SetKeyName(25, "")
        Me.ImageList1_Control.Images.SetKeyName(26, "")
        '
        'Timer2
        '
        Me.Timer2.Enabled = False
        Me.Timer2.Name6 = "Timer2"
        Me.Timer2.ParentForm = Me
        '
        'Timer1
        '
        Me.Timer1.Name6 = "Timer1"
        Me.Timer1.ParentForm = Me
        '
        'stBar
        '
        Me.stBar.Location = New System.Drawing.Point(0, 340)
        CType(Me.stBar, VBLibrary.VB6ControlWrapper).Name = "stBar"
        Me.stBar.Size = New System.Drawing.Size(2, 2)
        Me.stBar.StatusStrip = Me.stBar_Control
        '
        'stBar_Control
        '
        Me.stBar_Control.BackColor = System.Drawing.SystemColors.Control
        Me.stBar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stBar_Panel1, Me.stBar_Panel2, Me.stBar_Panel3, Me.stBar_Panel4, Me.stBar_Panel5})
        Me.stBar_Control.Location = New System.Drawing.Point(0, 340)
        Me.stBar_Control.Name = "stBar_Control"
        Me.stBar_Control.ShowItemToolTips = True
        Me.stBar_Control.Size = New System.Drawing.Size(630, 22)
        Me.stBar_Control.TabIndex = 5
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
        Me.stBar_Panel1.Tag = "MinWidth" & Global.Microsoft.VisualBasic.ChrW(13) & "2000" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel1.ToolTipText = "DSN (BD) em uso"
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
        Me.stBar_Panel2.Tag = "AutoSize" & Global.Microsoft.VisualBasic.ChrW(13) & "1" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel2.ToolTipText = "Empresa correntemente selecionada"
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
        Me.stBar_Panel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel3.ToolTipText = "Competência Selecionada"
        '
        'stBar_Panel4
        '
        Me.stBar_Panel4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stBar_Panel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stBar_Panel4.DoubleClickEnabled = True
        Me.stBar_Panel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Panel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.stBar_Panel4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel4.Name = "stBar_Panel4"
        Me.stBar_Panel4.Size = New System.Drawing.Size(4, 17)
        Me.stBar_Panel4.Tag = "AutoSize" & Global.Microsoft.VisualBasic.ChrW(13) & "2" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel4.ToolTipText = "Status do Módulo"
        '
        'stBar_Panel5
        '
        Me.stBar_Panel5.AutoSize = False
        Me.stBar_Panel5.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stBar_Panel5.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stBar_Panel5.DoubleClickEnabled = True
        Me.stBar_Panel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Panel5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.stBar_Panel5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel5.Name = "stBar_Panel5"
        Me.stBar_Panel5.Size = New System.Drawing.Size(98, 17)
        Me.stBar_Panel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel5.ToolTipText = "Versão do Módulo"
        '
        'picSelEmp
        '
        Me.picSelEmp.BackColor = System.Drawing.SystemColors.Control
        Me.picSelEmp.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picSelEmp.Controls.Add(Me.cbEmpresa)
        Me.picSelEmp.Controls.Add(Me.cmdFechaPic)
        Me.picSelEmp.Controls.Add(Me.lblSelEmp)
        Me.picSelEmp.Dock = System.Windows.Forms.DockStyle.Top
        Me.picSelEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picSelEmp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picSelEmp.Location = New System.Drawing.Point(0, 49)
        Me.picSelEmp.Name = "picSelEmp"
        Me.picSelEmp.Size = New System.Drawing.Size(630, 31)
        Me.picSelEmp.TabIndex = 0
        '
        'cbEmpresa
        '
        Me.cbEmpresa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEmpresa.Location = New System.Drawing.Point(124, 4)
        Me.cbEmpresa.Name = "cbEmpresa"
        Me.cbEmpresa.Size = New System.Drawing.Size(338, 21)
        Me.cbEmpresa.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbEmpresa.TabIndex = 2
        '
        'cmdFechaPic
        '
        Me.cmdFechaPic.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFechaPic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFechaPic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFechaPic.Location = New System.Drawing.Point(466, 3)
        Me.cmdFechaPic.Name = "cmdFechaPic"
        Me.cmdFechaPic.Size = New System.Drawing.Size(60, 23)
        Me.cmdFechaPic.TabIndex = 3
        Me.cmdFechaPic.Text = "&Fecha"
        Me.cmdFechaPic.UseVisualStyleBackColor = False
        '
        'lblSelEmp
        '
        Me.lblSelEmp.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelEmp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelEmp.Location = New System.Drawing.Point(6, 7)
        Me.lblSelEmp.Name = "lblSelEmp"
        Me.lblSelEmp.Size = New System.Drawing.Size(115, 17)
        Me.lblSelEmp.TabIndex = 1
        Me.lblSelEmp.Text = "Selecione a Empresa:"
        '
        'Toolbar
        '
        Me.Toolbar.ButtonHeight = 329.7451!
        Me.Toolbar.ButtonWidth = 345.0425!
        Me.Toolbar.ImageList = Me.ImageList1
        Me.Toolbar.Location = New System.Drawing.Point(0, 24)
        CType(Me.Toolbar, VBLibrary.VB6ControlWrapper).Name = "Toolbar"
        Me.Toolbar.Size = New System.Drawing.Size(2, 2)
        Me.Toolbar.ToolStrip = Me.Toolbar_Control
        '
        'Toolbar_Control
        '
        Me.Toolbar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Control.ImageList = Me.ImageList1.ImageList
        Me.Toolbar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Toolbar_Button1, Me.Toolbar_Button2, Me.Toolbar_Button3, Me.Toolbar_Button4, Me.Toolbar_Button5, Me.Toolbar_Button6, Me.Toolbar_Button7, Me.Toolbar_Button8, Me.Toolbar_Button9, Me.Toolbar_Button10, Me.Toolbar_Button11, Me.Toolbar_Button12, Me.Toolbar_Button13, Me.Toolbar_Button14, Me.Toolbar_Button15, Me.Toolbar_Button16, Me.Toolbar_Button17, Me.Toolbar_Button18, Me.Toolbar_Button19, Me.Toolbar_Button20, Me.Toolbar_Button21, Me.Toolbar_Button22, Me.Toolbar_Button23, Me.Toolbar_Button99})
        Me.Toolbar_Control.Location = New System.Drawing.Point(0, 24)
        Me.Toolbar_Control.Name = "Toolbar_Control"
        Me.Toolbar_Control.Size = New System.Drawing.Size(630, 25)
        Me.Toolbar_Control.TabIndex = 4
        '
        'Toolbar_Button1
        '
        Me.Toolbar_Button1.AutoSize = False
        Me.Toolbar_Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button1.ImageIndex = 0
        Me.Toolbar_Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button1.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button1.Name = "Toolbar_Button1"
        Me.Toolbar_Button1.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button1.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "SAI" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button1.ToolTipText = "Encerra o Programa"
        '
        'Toolbar_Button2
        '
        Me.Toolbar_Button2.AutoSize = False
        Me.Toolbar_Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button2.ImageIndex = 4
        Me.Toolbar_Button2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button2.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button2.Name = "Toolbar_Button2"
        Me.Toolbar_Button2.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button2.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "EMPRESA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button2.ToolTipText = "Seleção de Empresas"
        '
        'Toolbar_Button3
        '
        Me.Toolbar_Button3.AutoSize = False
        Me.Toolbar_Button3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button3.Name = "Toolbar_Button3"
        Me.Toolbar_Button3.Size = New System.Drawing.Size(7, 22)
        Me.Toolbar_Button3.Tag = "Style" & Global.Microsoft.VisualBasic.ChrW(13) & "3" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Toolbar_Button4
        '
        Me.Toolbar_Button4.AutoSize = False
        Me.Toolbar_Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button4.ImageIndex = 1
        Me.Toolbar_Button4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button4.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button4.Name = "Toolbar_Button4"
        Me.Toolbar_Button4.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button4.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CALENDAR" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button4.ToolTipText = "Abre o Calendário"
        '
        'Toolbar_Button5
        '
        Me.Toolbar_Button5.AutoSize = False
        Me.Toolbar_Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button5.ImageIndex = 2
        Me.Toolbar_Button5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button5.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button5.Name = "Toolbar_Button5"
        Me.Toolbar_Button5.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button5.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CALC" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button5.ToolTipText = "Abre a calculadora do Windows"
        '
        'Toolbar_Button6
        '
        Me.Toolbar_Button6.AutoSize = False
        Me.Toolbar_Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button6.ImageIndex = 3
        Me.Toolbar_Button6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button6.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button6.Name = "Toolbar_Button6"
        Me.Toolbar_Button6.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button6.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "AJUDA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button6.ToolTipText = "Abre a ajuda online"
        '
        'Toolbar_Button7
        '
        Me.Toolbar_Button7.AutoSize = False
        Me.Toolbar_Button7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button7.Name = "Toolbar_Button7"
        Me.Toolbar_Button7.Size = New System.Drawing.Size(7, 22)
        Me.Toolbar_Button7.Tag = "Style" & Global.Microsoft.VisualBasic.ChrW(13) & "3" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Toolbar_Button8
        '
        Me.Toolbar_Button8.AutoSize = False
        Me.Toolbar_Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button8.ImageIndex = 10
        Me.Toolbar_Button8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button8.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button8.Name = "Toolbar_Button8"
        Me.Toolbar_Button8.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button8.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "PESSOA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button8.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button8.ToolTipText = "Cadastro de Pessoal"
        '
        'Toolbar_Button9
        '
        Me.Toolbar_Button9.AutoSize = False
        Me.Toolbar_Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button9.ImageIndex = 7
        Me.Toolbar_Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button9.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button9.Name = "Toolbar_Button9"
        Me.Toolbar_Button9.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button9.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "GRPHORARIO" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button9.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button9.ToolTipText = "Cadastro de Grupos de Horários"
        '
        'Toolbar_Button10
        '
        Me.Toolbar_Button10.AutoSize = False
        Me.Toolbar_Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button10.ImageIndex = 8
        Me.Toolbar_Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button10.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button10.Name = "Toolbar_Button10"
        Me.Toolbar_Button10.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button10.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "HORARIO" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button10.ToolTipText = "Cadastro de Horários"
        '
        'Toolbar_Button11
        '
        Me.Toolbar_Button11.AutoSize = False
        Me.Toolbar_Button11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button11.ImageIndex = 13
        Me.Toolbar_Button11.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button11.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button11.Name = "Toolbar_Button11"
        Me.Toolbar_Button11.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button11.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "JORNADA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button11.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button11.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button11.ToolTipText = "Cadastro estendido de Horários e Jornadas "
        '
        'Toolbar_Button12
        '
        Me.Toolbar_Button12.AutoSize = False
        Me.Toolbar_Button12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button12.ImageIndex = 12
        Me.Toolbar_Button12.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button12.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button12.Name = "Toolbar_Button12"
        Me.Toolbar_Button12.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button12.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CRACHA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button12.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button12.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button12.ToolTipText = "Cadastro de Crachás"
        '
        'Toolbar_Button13
        '
        Me.Toolbar_Button13.AutoSize = False
        Me.Toolbar_Button13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button13.ImageIndex = 11
        Me.Toolbar_Button13.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button13.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button13.Name = "Toolbar_Button13"
        Me.Toolbar_Button13.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button13.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "DISSOLLELOR" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button13.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button13.ToolTipText = "Cadastro de Dissollelors"
        '
        'Toolbar_Button14
        '
        Me.Toolbar_Button14.AutoSize = False
        Me.Toolbar_Button14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button14.ImageIndex = 21
        Me.Toolbar_Button14.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button14.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button14.Name = "Toolbar_Button14"
        Me.Toolbar_Button14.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button14.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "OCORRENCIA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button14.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button14.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button14.ToolTipText = "Cadastro de Ocorrências do Ponto"
        '
        'Toolbar_Button15
        '
        Me.Toolbar_Button15.AutoSize = False
        Me.Toolbar_Button15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button15.Name = "Toolbar_Button15"
        Me.Toolbar_Button15.Size = New System.Drawing.Size(7, 22)
        Me.Toolbar_Button15.Tag = "Style" & Global.Microsoft.VisualBasic.ChrW(13) & "3" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Toolbar_Button16
        '
        Me.Toolbar_Button16.AutoSize = False
        Me.Toolbar_Button16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button16.ImageIndex = 14
        Me.Toolbar_Button16.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button16.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button16.Name = "Toolbar_Button16"
        Me.Toolbar_Button16.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button16.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "PARAMETRO" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button16.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button16.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button16.ToolTipText = "Parâmetros"
        '
        'Toolbar_Button17
        '
        Me.Toolbar_Button17.AutoSize = False
        Me.Toolbar_Button17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button17.ImageIndex = 15
        Me.Toolbar_Button17.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button17.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button17.Name = "Toolbar_Button17"
        Me.Toolbar_Button17.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button17.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "ESCALA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button17.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button17.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button17.ToolTipText = "Escalas de Serviço"
        '
        'Toolbar_Button18
        '
        Me.Toolbar_Button18.AutoSize = False
        Me.Toolbar_Button18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button18.ImageIndex = 20
        Me.Toolbar_Button18.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button18.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button18.Name = "Toolbar_Button18"
        Me.Toolbar_Button18.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button18.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "IMPORTAAFD" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button18.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button18.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button18.ToolTipText = "Importa AFD original"
        '
        'Toolbar_Button19
        '
        Me.Toolbar_Button19.AutoSize = False
        Me.Toolbar_Button19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button19.ImageIndex = 16
        Me.Toolbar_Button19.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button19.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button19.Name = "Toolbar_Button19"
        Me.Toolbar_Button19.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button19.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "PROCESSA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button19.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button19.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button19.ToolTipText = "Processa marcações"
        '
        'Toolbar_Button20
        '
        Me.Toolbar_Button20.AutoSize = False
        Me.Toolbar_Button20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button20.ImageIndex = 18
        Me.Toolbar_Button20.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button20.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button20.Name = "Toolbar_Button20"
        Me.Toolbar_Button20.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button20.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "LISTAPURA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button20.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button20.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button20.ToolTipText = "Lista apuração e imagem do cartão"
        '
        'Toolbar_Button21
        '
        Me.Toolbar_Button21.AutoSize = False
        Me.Toolbar_Button21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button21.ImageIndex = 19
        Me.Toolbar_Button21.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button21.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button21.Name = "Toolbar_Button21"
        Me.Toolbar_Button21.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button21.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CPONTO" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button21.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button21.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button21.ToolTipText = "Imagem do Cartão Ponto"
        '
        'Toolbar_Button22
        '
        Me.Toolbar_Button22.AutoSize = False
        Me.Toolbar_Button22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button22.ImageIndex = 25
        Me.Toolbar_Button22.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button22.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button22.Name = "Toolbar_Button22"
        Me.Toolbar_Button22.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button22.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "COMPET" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button22.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button22.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button22.ToolTipText = "Competências"
        '
        'Toolbar_Button23
        '
        Me.Toolbar_Button23.AutoSize = False
        Me.Toolbar_Button23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button23.ImageIndex = 26
        Me.Toolbar_Button23.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Button23.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button23.Name = "Toolbar_Button23"
        Me.Toolbar_Button23.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button23.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "CALCTMP" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button23.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button23.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button23.ToolTipText = "Calculadora de Tempo"
        '
        'Toolbar_Button99
        '
        Me.Toolbar_Button99.AutoSize = False
        Me.Toolbar_Button99.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Toolbar_Button99.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar_Button99.Image = CType(resources.GetObject("Toolbar_Button99.Image"), System.Drawing.Image)
        Me.Toolbar_Button99.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Toolbar_Button99.Name = "Toolbar_Button99"
        Me.Toolbar_Button99.Size = New System.Drawing.Size(23, 22)
        Me.Toolbar_Button99.Tag = "Key" & Global.Microsoft.VisualBasic.ChrW(13) & "GRAVATELA" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Toolbar_Button99.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Toolbar_Button99.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Toolbar_Button99.ToolTipText = "Grava a tela"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuArquivo, Me.mnuCadastros, Me.mnuOperacao, Me.mnuUtilitarios, Me.mnuRelat, Me.mnuCustom, Me.mnuAjuda})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(630, 24)
        Me.MenuStrip1.TabIndex = 6
        '
        'mnuArquivo
        '
        Me.mnuArquivo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuArqOpc_000, Me.mnuArqOpc_001, Me.mnuArqOpc_002, Me.mnuArqOpc_003, Me.mnuArqOpc_004, Me.mnuArqOpc_005, Me.mnuArqOpc_006})
        Me.mnuArquivo.Name = "mnuArquivo"
        Me.mnuArquivo.Size = New System.Drawing.Size(55, 20)
        Me.mnuArquivo.Text = "&Arquivo"
        '
        'mnuArqOpc_000
        '
        Me.mnuArqOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_000.Name = "mnuArqOpc_000"
        Me.mnuArqOpc_000.Size = New System.Drawing.Size(193, 22)
        Me.mnuArqOpc_000.Text = "Seleção de Empresa"
        '
        'mnuArqOpc_001
        '
        Me.mnuArqOpc_001.Name = "mnuArqOpc_001"
        Me.mnuArqOpc_001.Size = New System.Drawing.Size(190, 6)
        '
        'mnuArqOpc_002
        '
        Me.mnuArqOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_002.Name = "mnuArqOpc_002"
        Me.mnuArqOpc_002.Size = New System.Drawing.Size(193, 22)
        Me.mnuArqOpc_002.Text = "&Altera a Senha..."
        '
        'mnuArqOpc_003
        '
        Me.mnuArqOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_003.Name = "mnuArqOpc_003"
        Me.mnuArqOpc_003.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.mnuArqOpc_003.Size = New System.Drawing.Size(193, 22)
        Me.mnuArqOpc_003.Text = "&Bloqueia Módulo"
        '
        'mnuArqOpc_004
        '
        Me.mnuArqOpc_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_004.Name = "mnuArqOpc_004"
        Me.mnuArqOpc_004.Size = New System.Drawing.Size(193, 22)
        Me.mnuArqOpc_004.Text = "&Mostra título Toolbar"
        Me.mnuArqOpc_004.Visible = False
        '
        'mnuArqOpc_005
        '
        Me.mnuArqOpc_005.Name = "mnuArqOpc_005"
        Me.mnuArqOpc_005.Size = New System.Drawing.Size(190, 6)
        '
        'mnuArqOpc_006
        '
        Me.mnuArqOpc_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_006.Name = "mnuArqOpc_006"
        Me.mnuArqOpc_006.Size = New System.Drawing.Size(193, 22)
        Me.mnuArqOpc_006.Text = "Sai&r"
        '
        'mnuCadastros
        '
        Me.mnuCadastros.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCadOpc_000, Me.mnuCadOpc_001, Me.mnuCadOpc_002, Me.mnuCadOpc_003, Me.mnuCadOpc_004, Me.mnuCadOpc_005, Me.mnuCadOpc_006, Me.mnuCadOpc_007, Me.mnuCadOpc_008, Me.mnuCadOpc_009, Me.mnuCadOpc_010, Me.mnuCadOpc_011, Me.mnuCadOpc_012, Me.mnuCadOpc_013, Me.mnuCadOpc_014, Me.mnuCadOpc_015, Me.mnuCadOpc_016, Me.mnuCadOpc_017})
        Me.mnuCadastros.HelpContextID = 200100000
        Me.mnuCadastros.Name = "mnuCadastros"
        Me.mnuCadastros.Size = New System.Drawing.Size(66, 20)
        Me.mnuCadastros.Text = "&Cadastros"
        '
        'mnuCadOpc_000
        '
        Me.mnuCadOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_000.Name = "mnuCadOpc_000"
        Me.mnuCadOpc_000.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_000.Text = "&Colaboradores"
        '
        'mnuCadOpc_001
        '
        Me.mnuCadOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_001.Name = "mnuCadOpc_001"
        Me.mnuCadOpc_001.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_001.Text = "&Grupos de Horários"
        '
        'mnuCadOpc_002
        '
        Me.mnuCadOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_002.Name = "mnuCadOpc_002"
        Me.mnuCadOpc_002.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_002.Text = "&Horários (padrão)"
        '
        'mnuCadOpc_003
        '
        Me.mnuCadOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_003.Name = "mnuCadOpc_003"
        Me.mnuCadOpc_003.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_003.Text = "H&orários/jornadas (ponto)"
        '
        'mnuCadOpc_004
        '
        Me.mnuCadOpc_004.Name = "mnuCadOpc_004"
        Me.mnuCadOpc_004.Size = New System.Drawing.Size(273, 6)
        '
        'mnuCadOpc_005
        '
        Me.mnuCadOpc_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_005.Name = "mnuCadOpc_005"
        Me.mnuCadOpc_005.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_005.Text = "C&rachás"
        '
        'mnuCadOpc_006
        '
        Me.mnuCadOpc_006.Name = "mnuCadOpc_006"
        Me.mnuCadOpc_006.Size = New System.Drawing.Size(273, 6)
        '
        'mnuCadOpc_007
        '
        Me.mnuCadOpc_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_007.Name = "mnuCadOpc_007"
        Me.mnuCadOpc_007.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_007.Text = "&Locais de Acesso"
        Me.mnuCadOpc_007.Visible = False
        '
        'mnuCadOpc_008
        '
        Me.mnuCadOpc_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_008.Name = "mnuCadOpc_008"
        Me.mnuCadOpc_008.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_008.Text = "Fabricantes de REPs"
        '
        'mnuCadOpc_009
        '
        Me.mnuCadOpc_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_009.Name = "mnuCadOpc_009"
        Me.mnuCadOpc_009.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_009.Text = "&Registradores Eletrônicos de Ponto - REPs"
        '
        'mnuCadOpc_010
        '
        Me.mnuCadOpc_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_010.Name = "mnuCadOpc_010"
        Me.mnuCadOpc_010.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_010.Text = "&Ocorrências de Ponto"
        '
        'mnuCadOpc_011
        '
        Me.mnuCadOpc_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_011.Name = "mnuCadOpc_011"
        Me.mnuCadOpc_011.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_011.Text = "Motivos para AFD-T"
        '
        'mnuCadOpc_012
        '
        Me.mnuCadOpc_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_012.Name = "mnuCadOpc_012"
        Me.mnuCadOpc_012.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_012.Text = "Dia de Ponte"
        '
        'mnuCadOpc_013
        '
        Me.mnuCadOpc_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_013.Name = "mnuCadOpc_013"
        Me.mnuCadOpc_013.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_013.Text = "Lotações"
        '
        'mnuCadOpc_014
        '
        Me.mnuCadOpc_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_014.Name = "mnuCadOpc_014"
        Me.mnuCadOpc_014.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_014.Text = "Ocorrências de &DSR"
        '
        'mnuCadOpc_015
        '
        Me.mnuCadOpc_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_015.Name = "mnuCadOpc_015"
        Me.mnuCadOpc_015.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_015.Text = "Valorização das Horas"
        '
        'mnuCadOpc_016
        '
        Me.mnuCadOpc_016.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_016.Name = "mnuCadOpc_016"
        Me.mnuCadOpc_016.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_016.Text = "Geolocalização"
        '
        'mnuCadOpc_017
        '
        Me.mnuCadOpc_017.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCadOpc_017.Name = "mnuCadOpc_017"
        Me.mnuCadOpc_017.Size = New System.Drawing.Size(276, 22)
        Me.mnuCadOpc_017.Text = "Avisos de Ocorrências por Email"
        '
        'mnuOperacao
        '
        Me.mnuOperacao.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOperOpc_000, Me.mnuOperOpc_001, Me.mnuOperOpc_002, Me.mnuOperOpc_003, Me.mnuOperOpc_004, Me.mnuOperOpc_005, Me.mnuOperOpc_006, Me.mnuOperOpc_007, Me.mnuOperOpc_008, Me.mnuOperOpc_009, Me.mnuOperOpc_010, Me.mnuOperOpc_011, Me.mnuOperOpc_012, Me.mnuOperOpc_013, Me.mnuOperOpc_014, Me.mnuOperOpc_015, Me.mnuOperOpc_016, Me.mnuOperOpc_017, Me.mnuOperOpc_018, Me.mnuOperOpc_019})
        Me.mnuOperacao.HelpContextID = 200300000
        Me.mnuOperacao.Name = "mnuOperacao"
        Me.mnuOperacao.Size = New System.Drawing.Size(87, 20)
        Me.mnuOperacao.Text = "&Apontamentos"
        '
        'mnuOperOpc_000
        '
        Me.mnuOperOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_000.Name = "mnuOperOpc_000"
        Me.mnuOperOpc_000.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_000.Text = "&Importa arquivo AFD original"
        '
        'mnuOperOpc_001
        '
        Me.mnuOperOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_001.Name = "mnuOperOpc_001"
        Me.mnuOperOpc_001.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_001.Text = "&Lista Marcações importadas"
        '
        'mnuOperOpc_002
        '
        Me.mnuOperOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_002.Name = "mnuOperOpc_002"
        Me.mnuOperOpc_002.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_002.Text = "Processa &Marcações"
        '
        'mnuOperOpc_003
        '
        Me.mnuOperOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_003.Name = "mnuOperOpc_003"
        Me.mnuOperOpc_003.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_003.Text = "Lista &Ocorrências (AFDT)"
        '
        'mnuOperOpc_004
        '
        Me.mnuOperOpc_004.Name = "mnuOperOpc_004"
        Me.mnuOperOpc_004.Size = New System.Drawing.Size(248, 6)
        '
        'mnuOperOpc_005
        '
        Me.mnuOperOpc_005.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOperProcOpc_000, Me.mnuOperProcOpc_001, Me.mnuOperProcOpc_002})
        Me.mnuOperOpc_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_005.HelpContextID = 200305000
        Me.mnuOperOpc_005.Name = "mnuOperOpc_005"
        Me.mnuOperOpc_005.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_005.Text = "&Mensal"
        '
        'mnuOperProcOpc_000
        '
        Me.mnuOperProcOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperProcOpc_000.Name = "mnuOperProcOpc_000"
        Me.mnuOperProcOpc_000.Size = New System.Drawing.Size(182, 22)
        Me.mnuOperProcOpc_000.Text = "Lista &Apuração do mês"
        '
        'mnuOperProcOpc_001
        '
        Me.mnuOperProcOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperProcOpc_001.Name = "mnuOperProcOpc_001"
        Me.mnuOperProcOpc_001.Size = New System.Drawing.Size(182, 22)
        Me.mnuOperProcOpc_001.Text = "&Exporta para a Folha"
        '
        'mnuOperProcOpc_002
        '
        Me.mnuOperProcOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperProcOpc_002.Name = "mnuOperProcOpc_002"
        Me.mnuOperProcOpc_002.Size = New System.Drawing.Size(182, 22)
        Me.mnuOperProcOpc_002.Text = "&Banco de Horas"
        '
        'mnuOperOpc_006
        '
        Me.mnuOperOpc_006.Name = "mnuOperOpc_006"
        Me.mnuOperOpc_006.Size = New System.Drawing.Size(248, 6)
        '
        'mnuOperOpc_007
        '
        Me.mnuOperOpc_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_007.Name = "mnuOperOpc_007"
        Me.mnuOperOpc_007.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_007.Text = "&Cartão Ponto"
        '
        'mnuOperOpc_008
        '
        Me.mnuOperOpc_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_008.Name = "mnuOperOpc_008"
        Me.mnuOperOpc_008.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_008.Text = "P&arâmetros"
        '
        'mnuOperOpc_009
        '
        Me.mnuOperOpc_009.Name = "mnuOperOpc_009"
        Me.mnuOperOpc_009.Size = New System.Drawing.Size(248, 6)
        '
        'mnuOperOpc_010
        '
        Me.mnuOperOpc_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_010.HelpContextID = 200302000
        Me.mnuOperOpc_010.Name = "mnuOperOpc_010"
        Me.mnuOperOpc_010.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_010.Text = "&Escalas"
        '
        'mnuOperOpc_011
        '
        Me.mnuOperOpc_011.Name = "mnuOperOpc_011"
        Me.mnuOperOpc_011.Size = New System.Drawing.Size(248, 6)
        '
        'mnuOperOpc_012
        '
        Me.mnuOperOpc_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_012.Name = "mnuOperOpc_012"
        Me.mnuOperOpc_012.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_012.Text = "&Histórico de Horários"
        '
        'mnuOperOpc_013
        '
        Me.mnuOperOpc_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_013.Name = "mnuOperOpc_013"
        Me.mnuOperOpc_013.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_013.Text = "Abonamento Coletivo"
        '
        'mnuOperOpc_014
        '
        Me.mnuOperOpc_014.Name = "mnuOperOpc_014"
        Me.mnuOperOpc_014.Size = New System.Drawing.Size(248, 6)
        '
        'mnuOperOpc_015
        '
        Me.mnuOperOpc_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_015.Name = "mnuOperOpc_015"
        Me.mnuOperOpc_015.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_015.Text = "Importa arquivo TimeSheet"
        '
        'mnuOperOpc_016
        '
        Me.mnuOperOpc_016.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_016.Name = "mnuOperOpc_016"
        Me.mnuOperOpc_016.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_016.Text = "Competências"
        '
        'mnuOperOpc_017
        '
        Me.mnuOperOpc_017.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_017.Name = "mnuOperOpc_017"
        Me.mnuOperOpc_017.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_017.Text = "Alteração Coletiva de Horário"
        '
        'mnuOperOpc_018
        '
        Me.mnuOperOpc_018.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_018.Name = "mnuOperOpc_018"
        Me.mnuOperOpc_018.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_018.Text = "Marcações Pendentes de Aprovação"
        '
        'mnuOperOpc_019
        '
        Me.mnuOperOpc_019.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOperOpc_019.Name = "mnuOperOpc_019"
        Me.mnuOperOpc_019.Size = New System.Drawing.Size(251, 22)
        Me.mnuOperOpc_019.Text = "&Histórico de Sindicatos"
        '
        'mnuUtilitarios
        '
        Me.mnuUtilitarios.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUtilOpc_000, Me.mnuUtilOpc_001, Me.mnuUtilOpc_002, Me.mnuUtilOpc_003, Me.mnuUtilOpc_004, Me.mnuUtilOpc_005, Me.mnuUtilOpc_006, Me.mnuUtilOpc_007, Me.mnuUtilOpc_008, Me.mnuUtilOpc_009})
        Me.mnuUtilitarios.HelpContextID = 200400000
        Me.mnuUtilitarios.Name = "mnuUtilitarios"
        Me.mnuUtilitarios.Size = New System.Drawing.Size(61, 20)
        Me.mnuUtilitarios.Text = "&Utilitários"
        '
        'mnuUtilOpc_000
        '
        Me.mnuUtilOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUtilOpc_000.Name = "mnuUtilOpc_000"
        Me.mnuUtilOpc_000.Size = New System.Drawing.Size(282, 22)
        Me.mnuUtilOpc_000.Text = "Inicializa servidor..."
        Me.mnuUtilOpc_000.Visible = False
        '
        'mnuUtilOpc_001
        '
        Me.mnuUtilOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUtilOpc_001.Name = "mnuUtilOpc_001"
        Me.mnuUtilOpc_001.Size = New System.Drawing.Size(282, 22)
        Me.mnuUtilOpc_001.Text = "Gerador de &Crachás"
        '
        'mnuUtilOpc_002
        '
        Me.mnuUtilOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUtilOpc_002.Name = "mnuUtilOpc_002"
        Me.mnuUtilOpc_002.Size = New System.Drawing.Size(282, 22)
        Me.mnuUtilOpc_002.Text = "&Atribuição automática de Crachás"
        '
        'mnuUtilOpc_003
        '
        Me.mnuUtilOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUtilOpc_003.Name = "mnuUtilOpc_003"
        Me.mnuUtilOpc_003.Size = New System.Drawing.Size(282, 22)
        Me.mnuUtilOpc_003.Text = "Importação de Crachás"
        '
        'mnuUtilOpc_004
        '
        Me.mnuUtilOpc_004.Name = "mnuUtilOpc_004"
        Me.mnuUtilOpc_004.Size = New System.Drawing.Size(279, 6)
        '
        'mnuUtilOpc_005
        '
        Me.mnuUtilOpc_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUtilOpc_005.Name = "mnuUtilOpc_005"
        Me.mnuUtilOpc_005.Size = New System.Drawing.Size(282, 22)
        Me.mnuUtilOpc_005.Text = "Gerador de arquivos AFD-&T  (AFD Tratado)"
        '
        'mnuUtilOpc_006
        '
        Me.mnuUtilOpc_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUtilOpc_006.Name = "mnuUtilOpc_006"
        Me.mnuUtilOpc_006.Size = New System.Drawing.Size(282, 22)
        Me.mnuUtilOpc_006.Text = "Gerador arquivos ACJE&F"
        '
        'mnuUtilOpc_007
        '
        Me.mnuUtilOpc_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUtilOpc_007.Name = "mnuUtilOpc_007"
        Me.mnuUtilOpc_007.Size = New System.Drawing.Size(282, 22)
        Me.mnuUtilOpc_007.Text = "Gerador Histórico de Horários/Sindicatos"
        '
        'mnuUtilOpc_008
        '
        Me.mnuUtilOpc_008.Name = "mnuUtilOpc_008"
        Me.mnuUtilOpc_008.Size = New System.Drawing.Size(279, 6)
        '
        'mnuUtilOpc_009
        '
        Me.mnuUtilOpc_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUtilOpc_009.Name = "mnuUtilOpc_009"
        Me.mnuUtilOpc_009.Size = New System.Drawing.Size(282, 22)
        Me.mnuUtilOpc_009.Text = "Conversor de Arquivo de Relógio - não REP"
        '
        'mnuRelat
        '
        Me.mnuRelat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRelatOpc_001, Me.mnuRelatOpc_003, Me.mnuRelatOpc_005, Me.mnuRelatOpc_006, Me.mnuRelatOpc_007, Me.mnuRelatOpc_008, Me.mnuRelatOpc_009, Me.mnuRelatOpc_010, Me.mnuRelatOpc_011, Me.mnuRelatOpc_012, Me.mnuRelatOpc_013, Me.mnuRelatOpc_014, Me.mnuRelatOpc_015, Me.mnuRelatOpc_016})
        Me.mnuRelat.HelpContextID = 200500000
        Me.mnuRelat.Name = "mnuRelat"
        Me.mnuRelat.Size = New System.Drawing.Size(66, 20)
        Me.mnuRelat.Text = "&Relatórios"
        '
        'mnuRelatOpc_001
        '
        Me.mnuRelatOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_001.Name = "mnuRelatOpc_001"
        Me.mnuRelatOpc_001.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_001.Text = "Relação de &Ocorrências"
        '
        'mnuRelatOpc_003
        '
        Me.mnuRelatOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_003.Name = "mnuRelatOpc_003"
        Me.mnuRelatOpc_003.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_003.Text = "Imagem do Cartão Ponto"
        '
        'mnuRelatOpc_005
        '
        Me.mnuRelatOpc_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_005.Name = "mnuRelatOpc_005"
        Me.mnuRelatOpc_005.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_005.Text = "Relatório do Banco de Horas"
        '
        'mnuRelatOpc_006
        '
        Me.mnuRelatOpc_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_006.Name = "mnuRelatOpc_006"
        Me.mnuRelatOpc_006.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_006.Text = "Relação de Ausências"
        '
        'mnuRelatOpc_007
        '
        Me.mnuRelatOpc_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_007.Name = "mnuRelatOpc_007"
        Me.mnuRelatOpc_007.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_007.Text = "Ficha de Frequência"
        Me.mnuRelatOpc_007.Visible = False
        '
        'mnuRelatOpc_008
        '
        Me.mnuRelatOpc_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_008.Name = "mnuRelatOpc_008"
        Me.mnuRelatOpc_008.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_008.Text = "Excesso de Jornada"
        '
        'mnuRelatOpc_009
        '
        Me.mnuRelatOpc_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_009.Name = "mnuRelatOpc_009"
        Me.mnuRelatOpc_009.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_009.Text = "Relação de &Ocorrências Consecutivas"
        '
        'mnuRelatOpc_010
        '
        Me.mnuRelatOpc_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_010.Name = "mnuRelatOpc_010"
        Me.mnuRelatOpc_010.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_010.Text = "Relatório de Auditoria de Abonamentos"
        '
        'mnuRelatOpc_011
        '
        Me.mnuRelatOpc_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_011.Name = "mnuRelatOpc_011"
        Me.mnuRelatOpc_011.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_011.Text = "Relatório de Marcações por Lotação"
        Me.mnuRelatOpc_011.Visible = False
        '
        'mnuRelatOpc_012
        '
        Me.mnuRelatOpc_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_012.Name = "mnuRelatOpc_012"
        Me.mnuRelatOpc_012.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_012.Text = "Valorização das Horas"
        '
        'mnuRelatOpc_013
        '
        Me.mnuRelatOpc_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_013.Name = "mnuRelatOpc_013"
        Me.mnuRelatOpc_013.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_013.Text = "Jornada de Trabalho (Ciclos)"
        '
        'mnuRelatOpc_014
        '
        Me.mnuRelatOpc_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_014.Name = "mnuRelatOpc_014"
        Me.mnuRelatOpc_014.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_014.Text = "Colaboradores com Marcações Incompletas"
        '
        'mnuRelatOpc_015
        '
        Me.mnuRelatOpc_015.Name = "mnuRelatOpc_015"
        Me.mnuRelatOpc_015.Size = New System.Drawing.Size(278, 6)
        '
        'mnuRelatOpc_016
        '
        Me.mnuRelatOpc_016.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRelatOpc_016.Name = "mnuRelatOpc_016"
        Me.mnuRelatOpc_016.Size = New System.Drawing.Size(281, 22)
        Me.mnuRelatOpc_016.Text = "Especiais ..."
        '
        'mnuCustom
        '
        Me.mnuCustom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCustomOpc_000})
        Me.mnuCustom.Name = "mnuCustom"
        Me.mnuCustom.Size = New System.Drawing.Size(90, 20)
        Me.mnuCustom.Text = "Custo&mizações"
        '
        'mnuCustomOpc_000
        '
        Me.mnuCustomOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCustomOpc_000.Name = "mnuCustomOpc_000"
        Me.mnuCustomOpc_000.Size = New System.Drawing.Size(132, 22)
        Me.mnuCustomOpc_000.Text = "<lista vazia>"
        '
        'mnuAjuda
        '
        Me.mnuAjuda.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAjuOpc_000, Me.mnuAjuOpc_001, Me.mnuAjuOpc_002})
        Me.mnuAjuda.Name = "mnuAjuda"
        Me.mnuAjuda.Size = New System.Drawing.Size(46, 20)
        Me.mnuAjuda.Text = "Ajuda"
        '
        'mnuAjuOpc_000
        '
        Me.mnuAjuOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAjuOpc_000.Name = "mnuAjuOpc_000"
        Me.mnuAjuOpc_000.Size = New System.Drawing.Size(172, 22)
        Me.mnuAjuOpc_000.Text = "Obtém ajuda sobre..."
        '
        'mnuAjuOpc_001
        '
        Me.mnuAjuOpc_001.Name = "mnuAjuOpc_001"
        Me.mnuAjuOpc_001.Size = New System.Drawing.Size(169, 6)
        '
        'mnuAjuOpc_002
        '
        Me.mnuAjuOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAjuOpc_002.Name = "mnuAjuOpc_002"
        Me.mnuAjuOpc_002.Size = New System.Drawing.Size(172, 22)
        Me.mnuAjuOpc_002.Text = "&Sobre o programa..."
        '
        'MDIProcInd
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(630, 362)
        Me.Controls.Add(Me.stBar)
        Me.Controls.Add(Me.Toolbar)
        Me.Controls.Add(Me.stBar_Control)
        Me.Controls.Add(Me.picSelEmp)
        Me.Controls.Add(Me.Toolbar_Control)
        Me.Controls.Add(Me.MenuStrip1)
        Me.DoubleBuffered = True
        Me.HelpContextID = 200000000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(383, 186)
        Me.MinimumSize = New System.Drawing.Size(636, 394)
        Me.Name = "MDIProcInd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Processa Indicadores 80"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.MenuStrip1, 0)
        Me.Controls.SetChildIndex(Me.Toolbar_Control, 0)
        Me.Controls.SetChildIndex(Me.picSelEmp, 0)
        Me.Controls.SetChildIndex(Me.stBar_Control, 0)
        Me.Controls.SetChildIndex(Me.Toolbar, 0)
        Me.Controls.SetChildIndex(Me.stBar, 0)
        CType(Me.ImageList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stBar_Control.ResumeLayout(False)
        Me.stBar_Control.PerformLayout()
        CType(Me.picSelEmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picSelEmp.ResumeLayout(False)
        CType(Me.Toolbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Toolbar_Control.ResumeLayout(False)
        Me.Toolbar_Control.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
