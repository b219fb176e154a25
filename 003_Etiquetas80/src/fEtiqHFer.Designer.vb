<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fEtiqHFer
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fEtiqHFer))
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
        Me.CmdDesTodos_000 = New VBLibrary.VB6CommandButton()
        Me.CmdSelTodos_000 = New VBLibrary.VB6CommandButton()
        Me.LstLotacoes = New VBLibrary.VB6ListBox()
        Me.SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.LstColaboradores = New VBLibrary.VB6ListBox()
        Me.CmdSelTodos_002 = New VBLibrary.VB6CommandButton()
        Me.CmdDesTodos_002 = New VBLibrary.VB6CommandButton()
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
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.Location = New System.Drawing.Point(12, 16)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(393, 164)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = CType(0, Short)
        Me.SSTab1.TabIndex = 4
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Text = "Opções"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(130, 27)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(140, 82)
        Me.Frame3.TabIndex = 18
        Me.Frame3.Text = "Período de Férias"
        '
        'MskData1
        '
        Me.MskData1.AllowPromptAsInput = False
        Me.MskData1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskData1.Location = New System.Drawing.Point(13, 28)
        Me.MskData1.Name = "MskData1"
        Me.MskData1.PromptChar = "_"
        Me.MskData1.ResetOnPrompt = False
        Me.MskData1.ResetOnSpace = False
        Me.MskData1.Size = New System.Drawing.Size(81, 19)
        Me.MskData1.TabIndex = 0
        Me.MskData1.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'MskData2
        '
        Me.MskData2.AllowPromptAsInput = False
        Me.MskData2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskData2.Location = New System.Drawing.Point(13, 54)
        Me.MskData2.Name = "MskData2"
        Me.MskData2.PromptChar = "_"
        Me.MskData2.ResetOnPrompt = False
        Me.MskData2.ResetOnSpace = False
        Me.MskData2.Size = New System.Drawing.Size(81, 19)
        Me.MskData2.TabIndex = 1
        Me.MskData2.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'Label6
        '
        Me.Label6.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.Label6.AutoSize = False
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(99, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 17)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "a"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(15, 27)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(103, 82)
        Me.Frame2.TabIndex = 14
        Me.Frame2.Text = "Situação"
        '
        'OptSit_002
        '
        Me.OptSit_002.BackColor = System.Drawing.SystemColors.Control
        Me.OptSit_002.Caption = "Ambos"
        Me.OptSit_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSit_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSit_002.Location = New System.Drawing.Point(8, 59)
        Me.OptSit_002.Name = "OptSit_002"
        Me.OptSit_002.Size = New System.Drawing.Size(79, 16)
        Me.OptSit_002.TabIndex = 17
        Me.OptSit_002.TabStop = True
        '
        'OptSit_001
        '
        Me.OptSit_001.BackColor = System.Drawing.SystemColors.Control
        Me.OptSit_001.Caption = "Demitidos"
        Me.OptSit_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSit_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSit_001.Location = New System.Drawing.Point(8, 38)
        Me.OptSit_001.Name = "OptSit_001"
        Me.OptSit_001.Size = New System.Drawing.Size(79, 16)
        Me.OptSit_001.TabIndex = 16
        Me.OptSit_001.TabStop = True
        '
        'OptSit_000
        '
        Me.OptSit_000.BackColor = System.Drawing.SystemColors.Control
        Me.OptSit_000.Caption = "Ativos"
        Me.OptSit_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSit_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSit_000.Location = New System.Drawing.Point(8, 17)
        Me.OptSit_000.Name = "OptSit_000"
        Me.OptSit_000.Size = New System.Drawing.Size(79, 16)
        Me.OptSit_000.TabIndex = 15
        Me.OptSit_000.TabStop = True
        Me.OptSit_000.Value = True
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Text = "Filiais"
        '
        'CmdDesTodos_001
        '
        Me.CmdDesTodos_001.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDesTodos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDesTodos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDesTodos_001.Location = New System.Drawing.Point(277, 39)
        Me.CmdDesTodos_001.Name = "CmdDesTodos_001"
        Me.CmdDesTodos_001.Size = New System.Drawing.Size(100, 21)
        Me.CmdDesTodos_001.TabIndex = 11
        Me.CmdDesTodos_001.Text = "&Desmarca Todas"
        '
        'CmdSelTodos_001
        '
        Me.CmdSelTodos_001.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSelTodos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelTodos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSelTodos_001.Location = New System.Drawing.Point(277, 14)
        Me.CmdSelTodos_001.Name = "CmdSelTodos_001"
        Me.CmdSelTodos_001.Size = New System.Drawing.Size(100, 21)
        Me.CmdSelTodos_001.TabIndex = 12
        Me.CmdSelTodos_001.Text = "&Seleciona Todas"
        '
        'LstFiliais
        '
        Me.LstFiliais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstFiliais.ItemDataValues = "LstFiliais\r0"
        Me.LstFiliais.Location = New System.Drawing.Point(7, 11)
        Me.LstFiliais.MultiSelect = VBLibrary.VBRUN.MultiSelectConstants.vbMultiSelectSimple
        Me.LstFiliais.Name = "LstFiliais"
        Me.LstFiliais.Size = New System.Drawing.Size(263, 121)
        Me.LstFiliais.TabIndex = 13
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Text = "Lotações"
        '
        'CmdDesTodos_000
        '
        Me.CmdDesTodos_000.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDesTodos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDesTodos_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDesTodos_000.Location = New System.Drawing.Point(277, 39)
        Me.CmdDesTodos_000.Name = "CmdDesTodos_000"
        Me.CmdDesTodos_000.Size = New System.Drawing.Size(100, 21)
        Me.CmdDesTodos_000.TabIndex = 8
        Me.CmdDesTodos_000.Text = "&Desmarca Todos"
        '
        'CmdSelTodos_000
        '
        Me.CmdSelTodos_000.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSelTodos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelTodos_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSelTodos_000.Location = New System.Drawing.Point(277, 14)
        Me.CmdSelTodos_000.Name = "CmdSelTodos_000"
        Me.CmdSelTodos_000.Size = New System.Drawing.Size(100, 21)
        Me.CmdSelTodos_000.TabIndex = 9
        Me.CmdSelTodos_000.Text = "&Seleciona Todos"
        '
        'LstLotacoes
        '
        Me.LstLotacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstLotacoes.ItemDataValues = "LstLotacoes\r0"
        Me.LstLotacoes.Location = New System.Drawing.Point(7, 11)
        Me.LstLotacoes.MultiSelect = VBLibrary.VBRUN.MultiSelectConstants.vbMultiSelectSimple
        Me.LstLotacoes.Name = "LstLotacoes"
        Me.LstLotacoes.Size = New System.Drawing.Size(263, 121)
        Me.LstLotacoes.TabIndex = 10
        '
        'SSTab1_TabPage3
        '
        Me.SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage3.Name = "SSTab1_TabPage3"
        Me.SSTab1_TabPage3.Text = "Colaboradores"
        '
        'LstColaboradores
        '
        Me.LstColaboradores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstColaboradores.ItemDataValues = "LstColaboradores\r0"
        Me.LstColaboradores.Location = New System.Drawing.Point(7, 11)
        Me.LstColaboradores.MultiSelect = VBLibrary.VBRUN.MultiSelectConstants.vbMultiSelectSimple
        Me.LstColaboradores.Name = "LstColaboradores"
        Me.LstColaboradores.Size = New System.Drawing.Size(263, 121)
        Me.LstColaboradores.TabIndex = 7
        '
        'CmdSelTodos_002
        '
        Me.CmdSelTodos_002.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSelTodos_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelTodos_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSelTodos_002.Location = New System.Drawing.Point(277, 14)
        Me.CmdSelTodos_002.Name = "CmdSelTodos_002"
        Me.CmdSelTodos_002.Size = New System.Drawing.Size(100, 21)
        Me.CmdSelTodos_002.TabIndex = 6
        Me.CmdSelTodos_002.Text = "&Seleciona Todos"
        '
        'CmdDesTodos_002
        '
        Me.CmdDesTodos_002.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDesTodos_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDesTodos_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDesTodos_002.Location = New System.Drawing.Point(277, 39)
        Me.CmdDesTodos_002.Name = "CmdDesTodos_002"
        Me.CmdDesTodos_002.Size = New System.Drawing.Size(100, 21)
        Me.CmdDesTodos_002.TabIndex = 5
        Me.CmdDesTodos_002.Text = "&Desmarca Todos"
        '
        'cmdGera
        '
        Me.cmdGera.Appearance = VBLibrary.VB6AppearanceConstants.Flat
        Me.cmdGera.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGera.Location = New System.Drawing.Point(332, 196)
        Me.cmdGera.Name = "cmdGera"
        Me.cmdGera.Size = New System.Drawing.Size(73, 21)
        Me.cmdGera.TabIndex = 2
        Me.cmdGera.Text = "&Imprime"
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
        Me.lblModelo.Size = New System.Drawing.Size(198, 13)
        Me.lblModelo.TabIndex = 20
        Me.lblModelo.Text = "Etiqueta: Modelo Pimaco A4056 ou similar"
        '
        'fEtiqHFer
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.ClientSize = New System.Drawing.Size(420, 234)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "fEtiqHFer"
        Me.ShowInTaskbar = False
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Etiquetas de Anotações de Férias"
        Me.Controls.Add(Me.SSTab1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame3)
        Me.Frame3.Controls.Add(Me.MskData1)
        Me.Frame3.Controls.Add(Me.MskData2)
        Me.Frame3.Controls.Add(Me.Label6)
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame2)
        Me.Frame2.Controls.Add(Me.OptSit_002)
        Me.Frame2.Controls.Add(Me.OptSit_001)
        Me.Frame2.Controls.Add(Me.OptSit_000)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1_TabPage1.Controls.Add(Me.CmdDesTodos_001)
        Me.SSTab1_TabPage1.Controls.Add(Me.CmdSelTodos_001)
        Me.SSTab1_TabPage1.Controls.Add(Me.LstFiliais)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1_TabPage2.Controls.Add(Me.CmdDesTodos_000)
        Me.SSTab1_TabPage2.Controls.Add(Me.CmdSelTodos_000)
        Me.SSTab1_TabPage2.Controls.Add(Me.LstLotacoes)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage3)
        Me.SSTab1_TabPage3.Controls.Add(Me.LstColaboradores)
        Me.SSTab1_TabPage3.Controls.Add(Me.CmdSelTodos_002)
        Me.SSTab1_TabPage3.Controls.Add(Me.CmdDesTodos_002)
        Me.Controls.Add(Me.cmdGera)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblModelo)
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.SSTab1_TabPage2.ResumeLayout(False)
        Me.SSTab1_TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public OptSit As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public CmdSelTodos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public CmdDesTodos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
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
    Public WithEvents CmdDesTodos_000 As VBLibrary.VB6CommandButton
    Public WithEvents CmdSelTodos_000 As VBLibrary.VB6CommandButton
    Public WithEvents LstLotacoes As VBLibrary.VB6ListBox
    Public WithEvents SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents LstColaboradores As VBLibrary.VB6ListBox
    Public WithEvents CmdSelTodos_002 As VBLibrary.VB6CommandButton
    Public WithEvents CmdDesTodos_002 As VBLibrary.VB6CommandButton
    Public WithEvents cmdGera As VBLibrary.VB6CommandButton
    Public WithEvents cmdOk As VBLibrary.VB6CommandButton
    Public WithEvents lblModelo As VBLibrary.VB6Label
End Class
