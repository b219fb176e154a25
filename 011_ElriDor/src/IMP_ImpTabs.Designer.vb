<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IMP_ImpTabs
    Inherits VBLibrary.VB6Form

    'Windows Form overrides dispose to clean up the component list.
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

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IMP_ImpTabs))
        Me.List2 = New VBLibrary.VB6CheckedListBox()
        Me.frBDOrigem = New VBLibrary.VB6Frame()
        Me.cmdConectaBDConv = New VBLibrary.VB6CommandButton()
        Me.optBDConvCnx_001 = New VBLibrary.VB6OptionButton()
        Me.optBDConvCnx_000 = New VBLibrary.VB6OptionButton()
        Me.lblConvStatus = New VBLibrary.VB6Label()
        Me.progBar = New VBLibrary.VB6ProgressBar()
        Me.chkObsoletos = New VBLibrary.VB6CheckBox()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.Label4 = New VBLibrary.VB6Label()
        Me.Label10 = New VBLibrary.VB6Label()
        Me.SSTab1 = New VBLibrary.VB6SSTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.optTratErro_001 = New VBLibrary.VB6OptionButton()
        Me.optTratErro_000 = New VBLibrary.VB6OptionButton()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.cbCompFim = New VBLibrary.VB6ComboBox()
        Me.cbCompIni = New VBLibrary.VB6ComboBox()
        Me.Label9 = New VBLibrary.VB6Label()
        Me.Label7 = New VBLibrary.VB6Label()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.Label8 = New VBLibrary.VB6Label()
        Me.Frame1 = New VBLibrary.VB6Frame()
        Me.txHoraFim = New VBLibrary.VB6TextBox()
        Me.txHoraIni = New VBLibrary.VB6TextBox()
        Me.Label6 = New VBLibrary.VB6Label()
        Me.Label5 = New VBLibrary.VB6Label()
        Me.cmdPare = New VBLibrary.VB6CommandButton()
        Me.cmdMarca = New VBLibrary.VB6CommandButton()
        Me.cmdDesmarca = New VBLibrary.VB6CommandButton()
        Me.cmdProcessa = New VBLibrary.VB6CommandButton()
        Me.List1 = New VBLibrary.VB6CheckedListBox()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.lblStatus = New VBLibrary.VB6Label()
        Me.lblCont = New VBLibrary.VB6Label()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.Label1 = New VBLibrary.VB6Label()
        Me.frBDOrigem.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'List2
        '
        Me.List2.CheckOnClick = True
        Me.List2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List2.Location = New System.Drawing.Point(9, 208)
        Me.List2.Name = "List2"
        Me.List2.Size = New System.Drawing.Size(237, 319)
        Me.List2.Sorted = True
        Me.List2.TabIndex = 34
        Me.List2.Visible = False
        '
        'frBDOrigem
        '
        Me.frBDOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.frBDOrigem.Controls.Add(Me.cmdConectaBDConv)
        Me.frBDOrigem.Controls.Add(Me.optBDConvCnx_001)
        Me.frBDOrigem.Controls.Add(Me.optBDConvCnx_000)
        Me.frBDOrigem.Controls.Add(Me.lblConvStatus)
        Me.frBDOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frBDOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frBDOrigem.Location = New System.Drawing.Point(4, 96)
        Me.frBDOrigem.Name = "frBDOrigem"
        Me.frBDOrigem.Size = New System.Drawing.Size(563, 89)
        Me.frBDOrigem.TabIndex = 28
        Me.frBDOrigem.TabStop = False
        Me.frBDOrigem.Text = "Banco de Dados origem"
        '
        'cmdConectaBDConv
        '
        Me.cmdConectaBDConv.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConectaBDConv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConectaBDConv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConectaBDConv.Location = New System.Drawing.Point(464, 35)
        Me.cmdConectaBDConv.Name = "cmdConectaBDConv"
        Me.cmdConectaBDConv.Size = New System.Drawing.Size(89, 22)
        Me.cmdConectaBDConv.TabIndex = 31
        Me.cmdConectaBDConv.Text = "&Conecta"
        Me.cmdConectaBDConv.UseVisualStyleBackColor = False
        '
        'optBDConvCnx_001
        '
        Me.optBDConvCnx_001.BackColor = System.Drawing.SystemColors.Control
        Me.optBDConvCnx_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBDConvCnx_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBDConvCnx_001.Location = New System.Drawing.Point(20, 37)
        Me.optBDConvCnx_001.Name = "optBDConvCnx_001"
        Me.optBDConvCnx_001.Size = New System.Drawing.Size(250, 18)
        Me.optBDConvCnx_001.TabIndex = 30
        Me.optBDConvCnx_001.TabStop = True
        Me.optBDConvCnx_001.Text = "Usa uma conexao ODBC independente"
        Me.optBDConvCnx_001.UseVisualStyleBackColor = False
        '
        'optBDConvCnx_000
        '
        Me.optBDConvCnx_000.BackColor = System.Drawing.SystemColors.Control
        Me.optBDConvCnx_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBDConvCnx_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBDConvCnx_000.Location = New System.Drawing.Point(20, 16)
        Me.optBDConvCnx_000.Name = "optBDConvCnx_000"
        Me.optBDConvCnx_000.Size = New System.Drawing.Size(213, 17)
        Me.optBDConvCnx_000.TabIndex = 29
        Me.optBDConvCnx_000.TabStop = True
        Me.optBDConvCnx_000.Text = "Usa uma conexão configurada"
        Me.optBDConvCnx_000.UseVisualStyleBackColor = False
        '
        'lblConvStatus
        '
        Me.lblConvStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblConvStatus.BorderStyle = VBLibrary.VB6BorderStyleConstants.Fixed
        Me.lblConvStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConvStatus.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblConvStatus.Location = New System.Drawing.Point(8, 64)
        Me.lblConvStatus.Name = "lblConvStatus"
        Me.lblConvStatus.Size = New System.Drawing.Size(545, 17)
        Me.lblConvStatus.TabIndex = 32
        '
        'progBar
        '
        Me.progBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignNone
        Me.progBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.progBar.Location = New System.Drawing.Point(251, 432)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(316, 21)
        Me.progBar.TabIndex = 27
        '
        'chkObsoletos
        '
        Me.chkObsoletos.BackColor = System.Drawing.SystemColors.Control
        Me.chkObsoletos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkObsoletos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkObsoletos.Location = New System.Drawing.Point(248, 192)
        Me.chkObsoletos.Name = "chkObsoletos"
        Me.chkObsoletos.Size = New System.Drawing.Size(143, 17)
        Me.chkObsoletos.TabIndex = 26
        Me.chkObsoletos.Text = "Lista tabelas obsoletas"
        Me.chkObsoletos.UseVisualStyleBackColor = False
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.Fixed
        Me.Picture1.Controls.Add(Me.Label4)
        Me.Picture1.Controls.Add(Me.Label10)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(579, 53)
        Me.Picture1.TabIndex = 23
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(282, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Importador de Dados (de outro Banco de Dados)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(24, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(460, 13)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Copia os dados de um Banco de Dados  origem  para o Banco de Dados correntemente " & _
    "logado."
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(248, 288)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(323, 90)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = CType(0, Short)
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 14
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.optTratErro_001)
        Me.SSTab1_TabPage0.Controls.Add(Me.optTratErro_000)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(315, 62)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Tratamento de Erros"
        '
        'optTratErro_001
        '
        Me.optTratErro_001.BackColor = System.Drawing.SystemColors.Control
        Me.optTratErro_001.Checked = True
        Me.optTratErro_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTratErro_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTratErro_001.Location = New System.Drawing.Point(13, 33)
        Me.optTratErro_001.Name = "optTratErro_001"
        Me.optTratErro_001.Size = New System.Drawing.Size(277, 17)
        Me.optTratErro_001.TabIndex = 22
        Me.optTratErro_001.TabStop = True
        Me.optTratErro_001.Text = "Continua na proxima tabela"
        Me.optTratErro_001.UseVisualStyleBackColor = False
        '
        'optTratErro_000
        '
        Me.optTratErro_000.BackColor = System.Drawing.SystemColors.Control
        Me.optTratErro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTratErro_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTratErro_000.Location = New System.Drawing.Point(13, 9)
        Me.optTratErro_000.Name = "optTratErro_000"
        Me.optTratErro_000.Size = New System.Drawing.Size(289, 17)
        Me.optTratErro_000.TabIndex = 21
        Me.optTratErro_000.TabStop = True
        Me.optTratErro_000.Text = "Despreza o registro e continua na mesma tabela"
        Me.optTratErro_000.UseVisualStyleBackColor = False
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.cbCompFim)
        Me.SSTab1_TabPage1.Controls.Add(Me.cbCompIni)
        Me.SSTab1_TabPage1.Controls.Add(Me.Label9)
        Me.SSTab1_TabPage1.Controls.Add(Me.Label7)
        Me.SSTab1_TabPage1.Controls.Add(Me.Label2)
        Me.SSTab1_TabPage1.Controls.Add(Me.Label8)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(315, 62)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Ficha Financeira"
        '
        'cbCompFim
        '
        Me.cbCompFim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCompFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCompFim.Location = New System.Drawing.Point(196, 36)
        Me.cbCompFim.Name = "cbCompFim"
        Me.cbCompFim.Size = New System.Drawing.Size(77, 21)
        Me.cbCompFim.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbCompFim.TabIndex = 15
        '
        'cbCompIni
        '
        Me.cbCompIni.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCompIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCompIni.Location = New System.Drawing.Point(92, 36)
        Me.cbCompIni.Name = "cbCompIni"
        Me.cbCompIni.Size = New System.Drawing.Size(77, 21)
        Me.cbCompIni.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbCompIni.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(89, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Inicial"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(193, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Final"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(19, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Competência"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(12, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(175, 13)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Processa apenas o intervalo abaixo"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txHoraFim)
        Me.Frame1.Controls.Add(Me.txHoraIni)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(384, 212)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(184, 61)
        Me.Frame1.TabIndex = 8
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Horário"
        '
        'txHoraFim
        '
        Me.txHoraFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txHoraFim.Location = New System.Drawing.Point(92, 32)
        Me.txHoraFim.Name = "txHoraFim"
        Me.txHoraFim.Size = New System.Drawing.Size(77, 20)
        Me.txHoraFim.TabIndex = 12
        '
        'txHoraIni
        '
        Me.txHoraIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txHoraIni.Location = New System.Drawing.Point(8, 32)
        Me.txHoraIni.Name = "txHoraIni"
        Me.txHoraIni.Size = New System.Drawing.Size(77, 20)
        Me.txHoraIni.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(89, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Término"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(5, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Início"
        '
        'cmdPare
        '
        Me.cmdPare.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPare.Enabled = False
        Me.cmdPare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPare.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPare.Location = New System.Drawing.Point(476, 460)
        Me.cmdPare.Name = "cmdPare"
        Me.cmdPare.Size = New System.Drawing.Size(92, 24)
        Me.cmdPare.TabIndex = 5
        Me.cmdPare.Text = "&Interrompe"
        Me.cmdPare.UseVisualStyleBackColor = False
        '
        'cmdMarca
        '
        Me.cmdMarca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMarca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMarca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMarca.Location = New System.Drawing.Point(252, 216)
        Me.cmdMarca.Name = "cmdMarca"
        Me.cmdMarca.Size = New System.Drawing.Size(96, 25)
        Me.cmdMarca.TabIndex = 4
        Me.cmdMarca.Text = "&Marca todos"
        Me.cmdMarca.UseVisualStyleBackColor = False
        '
        'cmdDesmarca
        '
        Me.cmdDesmarca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDesmarca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesmarca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDesmarca.Location = New System.Drawing.Point(252, 248)
        Me.cmdDesmarca.Name = "cmdDesmarca"
        Me.cmdDesmarca.Size = New System.Drawing.Size(96, 25)
        Me.cmdDesmarca.TabIndex = 3
        Me.cmdDesmarca.Text = "&Desmarca todos"
        Me.cmdDesmarca.UseVisualStyleBackColor = False
        '
        'cmdProcessa
        '
        Me.cmdProcessa.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProcessa.Enabled = False
        Me.cmdProcessa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcessa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcessa.Location = New System.Drawing.Point(476, 502)
        Me.cmdProcessa.Name = "cmdProcessa"
        Me.cmdProcessa.Size = New System.Drawing.Size(92, 23)
        Me.cmdProcessa.TabIndex = 2
        Me.cmdProcessa.Text = "&Processa"
        Me.cmdProcessa.UseVisualStyleBackColor = False
        '
        'List1
        '
        Me.List1.CheckOnClick = True
        Me.List1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List1.Location = New System.Drawing.Point(4, 208)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(237, 319)
        Me.List1.Sorted = True
        Me.List1.TabIndex = 0
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 53)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(579, 39)
        Me.CRTBAR1.TabIndex = 33
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.BorderStyle = VBLibrary.VB6BorderStyleConstants.Fixed
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(251, 384)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(317, 21)
        Me.lblStatus.TabIndex = 13
        '
        'lblCont
        '
        Me.lblCont.BackColor = System.Drawing.SystemColors.Control
        Me.lblCont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCont.Location = New System.Drawing.Point(260, 460)
        Me.lblCont.Name = "lblCont"
        Me.lblCont.Size = New System.Drawing.Size(117, 13)
        Me.lblCont.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(249, 414)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Tabela"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(2, 188)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Tabelas de Origem"
        '
        'IMP_ImpTabs
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(579, 534)
        Me.ControlBox = False
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.List2)
        Me.Controls.Add(Me.frBDOrigem)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.chkObsoletos)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdPare)
        Me.Controls.Add(Me.cmdMarca)
        Me.Controls.Add(Me.cmdDesmarca)
        Me.Controls.Add(Me.cmdProcessa)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblCont)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 10302000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(124, 93)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "IMP_ImpTabs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importador de Dados"
        Me.frBDOrigem.ResumeLayout(False)
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.SSTab1_TabPage1.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents List2 As VBLibrary.VB6CheckedListBox
    Public WithEvents frBDOrigem As VBLibrary.VB6Frame
    Public WithEvents cmdConectaBDConv As VBLibrary.VB6CommandButton
    Public WithEvents optBDConvCnx_001 As VBLibrary.VB6OptionButton
    Public WithEvents optBDConvCnx_000 As VBLibrary.VB6OptionButton
    Public WithEvents lblConvStatus As VBLibrary.VB6Label
    Public WithEvents progBar As VBLibrary.VB6ProgressBar
    Public WithEvents chkObsoletos As VBLibrary.VB6CheckBox
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents SSTab1 As VBLibrary.VB6SSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents optTratErro_001 As VBLibrary.VB6OptionButton
    Public WithEvents optTratErro_000 As VBLibrary.VB6OptionButton
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents cbCompFim As VBLibrary.VB6ComboBox
    Public WithEvents cbCompIni As VBLibrary.VB6ComboBox
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents txHoraFim As VBLibrary.VB6TextBox
    Public WithEvents txHoraIni As VBLibrary.VB6TextBox
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents cmdPare As VBLibrary.VB6CommandButton
    Public WithEvents cmdMarca As VBLibrary.VB6CommandButton
    Public WithEvents cmdDesmarca As VBLibrary.VB6CommandButton
    Public WithEvents cmdProcessa As VBLibrary.VB6CommandButton
    Public WithEvents List1 As VBLibrary.VB6CheckedListBox
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents lblStatus As VBLibrary.VB6Label
    Public WithEvents lblCont As VBLibrary.VB6Label
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
End Class
