<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fEtiqAltSal
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		OptSit = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {OptSit_002, OptSit_001, OptSit_000})
		CmdSelTodos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {CmdSelTodos_001, CmdSelTodos_000, CmdSelTodos_002})
		CmdDesTodos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {CmdDesTodos_001, CmdDesTodos_000, CmdDesTodos_002})
		Me.ObjectIsInitializing = False
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents SSTab1 As VBLibrary.VB6SSTab
	Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents Frame3 As VBLibrary.VB6Frame
	Public WithEvents MskData1 As VBLibrary.VB6MaskEdBox
	Public WithEvents MskData2 As VBLibrary.VB6MaskEdBox
	Public WithEvents Label6 As VBLibrary.VB6Label
	Public WithEvents Frame2 As VBLibrary.VB6Frame
	Public WithEvents OptSit_002 As VBLibrary.VB6OptionButton
	Public WithEvents OptSit_001 As VBLibrary.VB6OptionButton
	Public WithEvents OptSit_000 As VBLibrary.VB6OptionButton
	Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents CmdDesTodos_001 As VBLibrary.VB6CommandButton
	Public WithEvents CmdSelTodos_001 As VBLibrary.VB6CommandButton
	Public WithEvents LstFiliais As VBLibrary.VB6ListBox
	Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents LstLotacoes As VBLibrary.VB6ListBox
	Public WithEvents CmdSelTodos_000 As VBLibrary.VB6CommandButton
	Public WithEvents CmdDesTodos_000 As VBLibrary.VB6CommandButton
	Public WithEvents SSTab1_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents CmdDesTodos_002 As VBLibrary.VB6CommandButton
	Public WithEvents CmdSelTodos_002 As VBLibrary.VB6CommandButton
	Public WithEvents LstColaboradores As VBLibrary.VB6ListBox
	'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
	'Pode ser modificado usando o Windows Form Designer.
	'Não o modifique usando o editor de códigos.
    Public WithEvents cmdGera As VBLibrary.VB6CommandButton
    Public WithEvents cmdOk As VBLibrary.VB6CommandButton
	Public WithEvents lblModelo As VBLibrary.VB6Label
    Public WithEvents chkSomenteAtivas As VBLibrary.VB6CheckBox
    Public OptSit As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public CmdSelTodos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public CmdDesTodos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fEtiqAltSal))
        Me.SSTab1 = New VBLibrary.VB6SSTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Frame3 = New VBLibrary.VB6Frame()
        Me.MskData1 = New VBLibrary.VB6MaskEdBox()
        Me.MskData2 = New VBLibrary.VB6MaskEdBox()
        Me.Label6 = New VBLibrary.VB6Label()
        Me.Frame2 = New VBLibrary.VB6Frame()
        Me.OptSit_002 = New VBLibrary.VB6OptionButton()
        Me.OptSit_001 = New VBLibrary.VB6OptionButton()
        Me.OptSit_000 = New VBLibrary.VB6OptionButton()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.CmdDesTodos_001 = New VBLibrary.VB6CommandButton()
        Me.CmdSelTodos_001 = New VBLibrary.VB6CommandButton()
        Me.LstFiliais = New VBLibrary.VB6ListBox()
        Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkSomenteAtivas = New VBLibrary.VB6CheckBox()
        Me.LstLotacoes = New VBLibrary.VB6ListBox()
        Me.CmdSelTodos_000 = New VBLibrary.VB6CommandButton()
        Me.CmdDesTodos_000 = New VBLibrary.VB6CommandButton()
        Me.SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.CmdDesTodos_002 = New VBLibrary.VB6CommandButton()
        Me.CmdSelTodos_002 = New VBLibrary.VB6CommandButton()
        Me.LstColaboradores = New VBLibrary.VB6ListBox()
        Me.cmdGera = New VBLibrary.VB6CommandButton()
        Me.cmdOk = New VBLibrary.VB6CommandButton()
        Me.lblModelo = New VBLibrary.VB6Label()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.SSTab1_TabPage2.SuspendLayout()
        Me.SSTab1_TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage3)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(12, 16)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(393, 164)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 4
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame3)
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame2)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(385, 136)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Opções"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.MskData1)
        Me.Frame3.Controls.Add(Me.MskData2)
        Me.Frame3.Controls.Add(Me.Label6)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(130, 27)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(140, 82)
        Me.Frame3.TabIndex = 18
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Período de Reajuste"
        '
        'MskData1
        '
        Me.MskData1.AllowPromptAsInput = False
        Me.MskData1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskData1.HidePromptOnLeave = True
        Me.MskData1.Location = New System.Drawing.Point(13, 28)
        Me.MskData1.Name = "MskData1"
        Me.MskData1.ResetOnPrompt = False
        Me.MskData1.ResetOnSpace = False
        Me.MskData1.Size = New System.Drawing.Size(81, 20)
        Me.MskData1.TabIndex = 0
        Me.MskData1.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'MskData2
        '
        Me.MskData2.AllowPromptAsInput = False
        Me.MskData2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskData2.HidePromptOnLeave = True
        Me.MskData2.Location = New System.Drawing.Point(13, 54)
        Me.MskData2.Name = "MskData2"
        Me.MskData2.ResetOnPrompt = False
        Me.MskData2.ResetOnSpace = False
        Me.MskData2.Size = New System.Drawing.Size(81, 20)
        Me.MskData2.TabIndex = 1
        Me.MskData2.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(99, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 17)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "a"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.OptSit_002)
        Me.Frame2.Controls.Add(Me.OptSit_001)
        Me.Frame2.Controls.Add(Me.OptSit_000)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(15, 27)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(103, 82)
        Me.Frame2.TabIndex = 14
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Situação"
        '
        'OptSit_002
        '
        Me.OptSit_002.BackColor = System.Drawing.SystemColors.Control
        Me.OptSit_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSit_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSit_002.Location = New System.Drawing.Point(8, 59)
        Me.OptSit_002.Name = "OptSit_002"
        Me.OptSit_002.Size = New System.Drawing.Size(79, 16)
        Me.OptSit_002.TabIndex = 17
        Me.OptSit_002.TabStop = True
        Me.OptSit_002.Text = "Ambos"
        Me.OptSit_002.UseVisualStyleBackColor = False
        '
        'OptSit_001
        '
        Me.OptSit_001.BackColor = System.Drawing.SystemColors.Control
        Me.OptSit_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSit_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSit_001.Location = New System.Drawing.Point(8, 38)
        Me.OptSit_001.Name = "OptSit_001"
        Me.OptSit_001.Size = New System.Drawing.Size(79, 16)
        Me.OptSit_001.TabIndex = 16
        Me.OptSit_001.TabStop = True
        Me.OptSit_001.Text = "Demitidos"
        Me.OptSit_001.UseVisualStyleBackColor = False
        '
        'OptSit_000
        '
        Me.OptSit_000.BackColor = System.Drawing.SystemColors.Control
        Me.OptSit_000.Checked = True
        Me.OptSit_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSit_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSit_000.Location = New System.Drawing.Point(8, 17)
        Me.OptSit_000.Name = "OptSit_000"
        Me.OptSit_000.Size = New System.Drawing.Size(79, 16)
        Me.OptSit_000.TabIndex = 15
        Me.OptSit_000.TabStop = True
        Me.OptSit_000.Text = "Ativos"
        Me.OptSit_000.UseVisualStyleBackColor = False
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.CmdDesTodos_001)
        Me.SSTab1_TabPage1.Controls.Add(Me.CmdSelTodos_001)
        Me.SSTab1_TabPage1.Controls.Add(Me.LstFiliais)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(385, 136)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Filiais"
        '
        'CmdDesTodos_001
        '
        Me.CmdDesTodos_001.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDesTodos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDesTodos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDesTodos_001.Location = New System.Drawing.Point(277, 39)
        Me.CmdDesTodos_001.Name = "CmdDesTodos_001"
        Me.CmdDesTodos_001.Size = New System.Drawing.Size(98, 23)
        Me.CmdDesTodos_001.TabIndex = 11
        Me.CmdDesTodos_001.Text = "&Desmarca Todas"
        Me.CmdDesTodos_001.UseVisualStyleBackColor = False
        '
        'CmdSelTodos_001
        '
        Me.CmdSelTodos_001.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSelTodos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelTodos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSelTodos_001.Location = New System.Drawing.Point(277, 14)
        Me.CmdSelTodos_001.Name = "CmdSelTodos_001"
        Me.CmdSelTodos_001.Size = New System.Drawing.Size(98, 23)
        Me.CmdSelTodos_001.TabIndex = 12
        Me.CmdSelTodos_001.Text = "&Seleciona Todas"
        Me.CmdSelTodos_001.UseVisualStyleBackColor = False
        '
        'LstFiliais
        '
        Me.LstFiliais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstFiliais.ItemDataValues = "LstFiliais\r0"
        Me.LstFiliais.Location = New System.Drawing.Point(7, 11)
        Me.LstFiliais.Name = "LstFiliais"
        Me.LstFiliais.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.LstFiliais.Size = New System.Drawing.Size(263, 121)
        Me.LstFiliais.TabIndex = 13
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Controls.Add(Me.chkSomenteAtivas)
        Me.SSTab1_TabPage2.Controls.Add(Me.LstLotacoes)
        Me.SSTab1_TabPage2.Controls.Add(Me.CmdSelTodos_000)
        Me.SSTab1_TabPage2.Controls.Add(Me.CmdDesTodos_000)
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Size = New System.Drawing.Size(385, 136)
        Me.SSTab1_TabPage2.TabIndex = 2
        Me.SSTab1_TabPage2.Text = "Lotações"
        '
        'chkSomenteAtivas
        '
        Me.chkSomenteAtivas.AutoSize = True
        Me.chkSomenteAtivas.BackColor = System.Drawing.SystemColors.Control
        Me.chkSomenteAtivas.Checked = True
        Me.chkSomenteAtivas.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSomenteAtivas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSomenteAtivas.ForeColor = System.Drawing.Color.Blue
        Me.chkSomenteAtivas.Location = New System.Drawing.Point(276, 115)
        Me.chkSomenteAtivas.Name = "chkSomenteAtivas"
        Me.chkSomenteAtivas.Size = New System.Drawing.Size(99, 17)
        Me.chkSomenteAtivas.TabIndex = 33
        Me.chkSomenteAtivas.Text = "Somente ativas"
        Me.chkSomenteAtivas.UseVisualStyleBackColor = False
        '
        'LstLotacoes
        '
        Me.LstLotacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstLotacoes.ItemDataValues = "LstLotacoes\r0"
        Me.LstLotacoes.Location = New System.Drawing.Point(7, 11)
        Me.LstLotacoes.Name = "LstLotacoes"
        Me.LstLotacoes.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.LstLotacoes.Size = New System.Drawing.Size(263, 121)
        Me.LstLotacoes.TabIndex = 10
        '
        'CmdSelTodos_000
        '
        Me.CmdSelTodos_000.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSelTodos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelTodos_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSelTodos_000.Location = New System.Drawing.Point(277, 14)
        Me.CmdSelTodos_000.Name = "CmdSelTodos_000"
        Me.CmdSelTodos_000.Size = New System.Drawing.Size(98, 23)
        Me.CmdSelTodos_000.TabIndex = 9
        Me.CmdSelTodos_000.Text = "&Seleciona Todos"
        Me.CmdSelTodos_000.UseVisualStyleBackColor = False
        '
        'CmdDesTodos_000
        '
        Me.CmdDesTodos_000.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDesTodos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDesTodos_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDesTodos_000.Location = New System.Drawing.Point(277, 39)
        Me.CmdDesTodos_000.Name = "CmdDesTodos_000"
        Me.CmdDesTodos_000.Size = New System.Drawing.Size(98, 23)
        Me.CmdDesTodos_000.TabIndex = 8
        Me.CmdDesTodos_000.Text = "&Desmarca Todos"
        Me.CmdDesTodos_000.UseVisualStyleBackColor = False
        '
        'SSTab1_TabPage3
        '
        Me.SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage3.Controls.Add(Me.CmdDesTodos_002)
        Me.SSTab1_TabPage3.Controls.Add(Me.CmdSelTodos_002)
        Me.SSTab1_TabPage3.Controls.Add(Me.LstColaboradores)
        Me.SSTab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage3.Name = "SSTab1_TabPage3"
        Me.SSTab1_TabPage3.Size = New System.Drawing.Size(385, 136)
        Me.SSTab1_TabPage3.TabIndex = 3
        Me.SSTab1_TabPage3.Text = "Colaboradores"
        '
        'CmdDesTodos_002
        '
        Me.CmdDesTodos_002.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDesTodos_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDesTodos_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDesTodos_002.Location = New System.Drawing.Point(277, 39)
        Me.CmdDesTodos_002.Name = "CmdDesTodos_002"
        Me.CmdDesTodos_002.Size = New System.Drawing.Size(98, 23)
        Me.CmdDesTodos_002.TabIndex = 5
        Me.CmdDesTodos_002.Text = "&Desmarca Todos"
        Me.CmdDesTodos_002.UseVisualStyleBackColor = False
        '
        'CmdSelTodos_002
        '
        Me.CmdSelTodos_002.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSelTodos_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelTodos_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSelTodos_002.Location = New System.Drawing.Point(277, 14)
        Me.CmdSelTodos_002.Name = "CmdSelTodos_002"
        Me.CmdSelTodos_002.Size = New System.Drawing.Size(98, 23)
        Me.CmdSelTodos_002.TabIndex = 6
        Me.CmdSelTodos_002.Text = "&Seleciona Todos"
        Me.CmdSelTodos_002.UseVisualStyleBackColor = False
        '
        'LstColaboradores
        '
        Me.LstColaboradores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstColaboradores.ItemDataValues = "LstColaboradores\r0"
        Me.LstColaboradores.Location = New System.Drawing.Point(7, 11)
        Me.LstColaboradores.Name = "LstColaboradores"
        Me.LstColaboradores.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.LstColaboradores.Size = New System.Drawing.Size(263, 121)
        Me.LstColaboradores.TabIndex = 7
        '
        'cmdGera
        '
        Me.cmdGera.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGera.Location = New System.Drawing.Point(332, 196)
        Me.cmdGera.Name = "cmdGera"
        Me.cmdGera.Size = New System.Drawing.Size(73, 21)
        Me.cmdGera.TabIndex = 2
        Me.cmdGera.Text = "&Imprime"
        Me.cmdGera.UseVisualStyleBackColor = False
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(251, 196)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(73, 21)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "&Sai"
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'lblModelo
        '
        Me.lblModelo.AutoSize = True
        Me.lblModelo.BackColor = System.Drawing.SystemColors.Control
        Me.lblModelo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblModelo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModelo.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblModelo.Location = New System.Drawing.Point(12, 200)
        Me.lblModelo.Name = "lblModelo"
        Me.lblModelo.Size = New System.Drawing.Size(205, 13)
        Me.lblModelo.TabIndex = 20
        Me.lblModelo.Text = "Etiqueta: Modelo Pimaco A4056 ou similar"
        '
        'fEtiqAltSal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedDouble
        Me.ClientSize = New System.Drawing.Size(420, 234)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.cmdGera)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblModelo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "fEtiqAltSal"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Etiquetas de Alterações Salariais"
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.SSTab1_TabPage2.ResumeLayout(False)
        Me.SSTab1_TabPage2.PerformLayout()
        Me.SSTab1_TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
