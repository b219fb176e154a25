<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIC_EsquemaBD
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

    Public optBDConvCnx As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public optGeracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIC_EsquemaBD))
        Me.cmdMarca = New VBLibrary.VB6CommandButton
        Me.cmdDesmarca = New VBLibrary.VB6CommandButton
        Me.frBDEstrutura = New VBLibrary.VB6Frame
        Me.txBDEstrutura = New VBLibrary.VB6TextBox
        Me.cmdBuscaBDEstrutura = New VBLibrary.VB6CommandButton
        Me.Label4 = New VBLibrary.VB6Label
        Me.frBDDestino = New VBLibrary.VB6Frame
        Me.optBDConvCnx_000 = New VBLibrary.VB6OptionButton
        Me.optBDConvCnx_001 = New VBLibrary.VB6OptionButton
        Me.cmdConectaBDConv = New VBLibrary.VB6CommandButton
        Me.lblConvStatus = New VBLibrary.VB6Label
        Me.stBar = New VBLibrary.VB6StatusBar
        Me.stBar_Control = New System.Windows.Forms.StatusStrip
        Me.stBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Picture1 = New VBLibrary.VB6PictureBox
        Me.Label1 = New VBLibrary.VB6Label
        Me.Label5 = New VBLibrary.VB6Label
        Me.frOpcoes = New VBLibrary.VB6Frame
        Me.cmdGera = New VBLibrary.VB6CommandButton
        Me.chkGeraDrop = New VBLibrary.VB6CheckBox
        Me.optGeracao_001 = New VBLibrary.VB6OptionButton
        Me.optGeracao_000 = New VBLibrary.VB6OptionButton
        Me.chkIndAux = New VBLibrary.VB6CheckBox
        Me.chkPV = New VBLibrary.VB6CheckBox
        Me.chkIndice = New VBLibrary.VB6CheckBox
        Me.chkChvPrimaria = New VBLibrary.VB6CheckBox
        Me.frTabSpc = New VBLibrary.VB6Frame
        Me.txTblSpcData = New VBLibrary.VB6TextBox
        Me.txTblSpcIdx = New VBLibrary.VB6TextBox
        Me.Label2 = New VBLibrary.VB6Label
        Me.Label3 = New VBLibrary.VB6Label
        Me.CMDialog1 = New VBLibrary.VB6CommonDialog
        Me.List1 = New VBLibrary.VB6CheckedListBox
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.frBDEstrutura.SuspendLayout()
        Me.frBDDestino.SuspendLayout()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stBar_Control.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.frOpcoes.SuspendLayout()
        Me.frTabSpc.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdMarca
        '
        Me.cmdMarca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMarca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMarca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMarca.Location = New System.Drawing.Point(292, 400)
        Me.cmdMarca.Name = "cmdMarca"
        Me.cmdMarca.Size = New System.Drawing.Size(97, 24)
        Me.cmdMarca.TabIndex = 30
        Me.cmdMarca.Text = "&Marca todas"
        Me.cmdMarca.UseVisualStyleBackColor = False
        '
        'cmdDesmarca
        '
        Me.cmdDesmarca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDesmarca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesmarca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDesmarca.Location = New System.Drawing.Point(396, 400)
        Me.cmdDesmarca.Name = "cmdDesmarca"
        Me.cmdDesmarca.Size = New System.Drawing.Size(97, 24)
        Me.cmdDesmarca.TabIndex = 29
        Me.cmdDesmarca.Text = "&Desmarca todas"
        Me.cmdDesmarca.UseVisualStyleBackColor = False
        '
        'frBDEstrutura
        '
        Me.frBDEstrutura.BackColor = System.Drawing.SystemColors.Control
        Me.frBDEstrutura.Controls.Add(Me.txBDEstrutura)
        Me.frBDEstrutura.Controls.Add(Me.cmdBuscaBDEstrutura)
        Me.frBDEstrutura.Controls.Add(Me.Label4)
        Me.frBDEstrutura.Enabled = False
        Me.frBDEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frBDEstrutura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frBDEstrutura.Location = New System.Drawing.Point(292, 188)
        Me.frBDEstrutura.Name = "frBDEstrutura"
        Me.frBDEstrutura.Size = New System.Drawing.Size(433, 65)
        Me.frBDEstrutura.TabIndex = 24
        Me.frBDEstrutura.TabStop = False
        Me.frBDEstrutura.Text = "Banco de Dados Estrutura"
        '
        'txBDEstrutura
        '
        Me.txBDEstrutura.Enabled = False
        Me.txBDEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txBDEstrutura.Location = New System.Drawing.Point(8, 32)
        Me.txBDEstrutura.Name = "txBDEstrutura"
        Me.txBDEstrutura.Size = New System.Drawing.Size(393, 20)
        Me.txBDEstrutura.TabIndex = 26
        '
        'cmdBuscaBDEstrutura
        '
        Me.cmdBuscaBDEstrutura.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBuscaBDEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuscaBDEstrutura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBuscaBDEstrutura.Location = New System.Drawing.Point(404, 31)
        Me.cmdBuscaBDEstrutura.Name = "cmdBuscaBDEstrutura"
        Me.cmdBuscaBDEstrutura.Size = New System.Drawing.Size(24, 23)
        Me.cmdBuscaBDEstrutura.TabIndex = 25
        Me.cmdBuscaBDEstrutura.Text = "..."
        Me.cmdBuscaBDEstrutura.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(5, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(227, 13)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Caminho e nome do BD Estrutura (MS Access)"
        '
        'frBDDestino
        '
        Me.frBDDestino.BackColor = System.Drawing.SystemColors.Control
        Me.frBDDestino.Controls.Add(Me.optBDConvCnx_000)
        Me.frBDDestino.Controls.Add(Me.optBDConvCnx_001)
        Me.frBDDestino.Controls.Add(Me.cmdConectaBDConv)
        Me.frBDDestino.Controls.Add(Me.lblConvStatus)
        Me.frBDDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frBDDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frBDDestino.Location = New System.Drawing.Point(292, 92)
        Me.frBDDestino.Name = "frBDDestino"
        Me.frBDDestino.Size = New System.Drawing.Size(433, 89)
        Me.frBDDestino.TabIndex = 19
        Me.frBDDestino.TabStop = False
        Me.frBDDestino.Text = "Banco de Dados destino"
        '
        'optBDConvCnx_000
        '
        Me.optBDConvCnx_000.BackColor = System.Drawing.SystemColors.Control
        Me.optBDConvCnx_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBDConvCnx_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBDConvCnx_000.Location = New System.Drawing.Point(20, 17)
        Me.optBDConvCnx_000.Name = "optBDConvCnx_000"
        Me.optBDConvCnx_000.Size = New System.Drawing.Size(202, 17)
        Me.optBDConvCnx_000.TabIndex = 22
        Me.optBDConvCnx_000.TabStop = True
        Me.optBDConvCnx_000.Text = "Usa uma conexão configurada"
        Me.optBDConvCnx_000.UseVisualStyleBackColor = False
        '
        'optBDConvCnx_001
        '
        Me.optBDConvCnx_001.BackColor = System.Drawing.SystemColors.Control
        Me.optBDConvCnx_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBDConvCnx_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBDConvCnx_001.Location = New System.Drawing.Point(20, 39)
        Me.optBDConvCnx_001.Name = "optBDConvCnx_001"
        Me.optBDConvCnx_001.Size = New System.Drawing.Size(250, 17)
        Me.optBDConvCnx_001.TabIndex = 21
        Me.optBDConvCnx_001.TabStop = True
        Me.optBDConvCnx_001.Text = "Usa uma conexao ODBC independente"
        Me.optBDConvCnx_001.UseVisualStyleBackColor = False
        '
        'cmdConectaBDConv
        '
        Me.cmdConectaBDConv.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConectaBDConv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConectaBDConv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConectaBDConv.Location = New System.Drawing.Point(336, 35)
        Me.cmdConectaBDConv.Name = "cmdConectaBDConv"
        Me.cmdConectaBDConv.Size = New System.Drawing.Size(90, 23)
        Me.cmdConectaBDConv.TabIndex = 20
        Me.cmdConectaBDConv.Text = "&Conecta"
        Me.cmdConectaBDConv.UseVisualStyleBackColor = False
        '
        'lblConvStatus
        '
        Me.lblConvStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblConvStatus.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblConvStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConvStatus.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblConvStatus.Location = New System.Drawing.Point(8, 64)
        Me.lblConvStatus.Name = "lblConvStatus"
        Me.lblConvStatus.Size = New System.Drawing.Size(417, 17)
        Me.lblConvStatus.TabIndex = 23
        '
        'stBar
        '
        Me.stBar.Location = New System.Drawing.Point(0, 427)
        Me.stBar.Name = "stBar"
        Me.stBar.Size = New System.Drawing.Size(2, 2)
        Me.stBar.StatusStrip = Me.stBar_Control
        '
        'stBar_Control
        '
        Me.stBar_Control.BackColor = System.Drawing.SystemColors.Control
        Me.stBar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stBar_Panel1})
        Me.stBar_Control.Location = New System.Drawing.Point(0, 427)
        Me.stBar_Control.Name = "stBar_Control"
        Me.stBar_Control.ShowItemToolTips = True
        Me.stBar_Control.Size = New System.Drawing.Size(736, 22)
        Me.stBar_Control.TabIndex = 17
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
        Me.stBar_Panel1.ToolTipText = "Banco de Dados destino"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.Label1)
        Me.Picture1.Controls.Add(Me.Label5)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(736, 49)
        Me.Picture1.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(283, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Geração do Esquema Físico do Banco de Dados"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(32, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(455, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Cria tabelas e índices no Banco de Dados conectado, conforme opções. Operação em " & _
            "Logoff."
        '
        'frOpcoes
        '
        Me.frOpcoes.BackColor = System.Drawing.SystemColors.Control
        Me.frOpcoes.Controls.Add(Me.cmdGera)
        Me.frOpcoes.Controls.Add(Me.chkGeraDrop)
        Me.frOpcoes.Controls.Add(Me.optGeracao_001)
        Me.frOpcoes.Controls.Add(Me.optGeracao_000)
        Me.frOpcoes.Controls.Add(Me.chkIndAux)
        Me.frOpcoes.Controls.Add(Me.chkPV)
        Me.frOpcoes.Controls.Add(Me.chkIndice)
        Me.frOpcoes.Controls.Add(Me.chkChvPrimaria)
        Me.frOpcoes.Controls.Add(Me.frTabSpc)
        Me.frOpcoes.Enabled = False
        Me.frOpcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frOpcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frOpcoes.Location = New System.Drawing.Point(292, 260)
        Me.frOpcoes.Name = "frOpcoes"
        Me.frOpcoes.Size = New System.Drawing.Size(435, 133)
        Me.frOpcoes.TabIndex = 1
        Me.frOpcoes.TabStop = False
        Me.frOpcoes.Text = "Opções"
        '
        'cmdGera
        '
        Me.cmdGera.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGera.Enabled = False
        Me.cmdGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGera.Location = New System.Drawing.Point(276, 104)
        Me.cmdGera.Name = "cmdGera"
        Me.cmdGera.Size = New System.Drawing.Size(77, 22)
        Me.cmdGera.TabIndex = 28
        Me.cmdGera.Text = "&Gera"
        Me.cmdGera.UseVisualStyleBackColor = False
        '
        'chkGeraDrop
        '
        Me.chkGeraDrop.BackColor = System.Drawing.SystemColors.Control
        Me.chkGeraDrop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGeraDrop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGeraDrop.Location = New System.Drawing.Point(220, 60)
        Me.chkGeraDrop.Name = "chkGeraDrop"
        Me.chkGeraDrop.Size = New System.Drawing.Size(212, 17)
        Me.chkGeraDrop.TabIndex = 16
        Me.chkGeraDrop.Text = "Remove a tabela/índice antes de criar"
        Me.chkGeraDrop.UseVisualStyleBackColor = False
        '
        'optGeracao_001
        '
        Me.optGeracao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optGeracao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGeracao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGeracao_001.Location = New System.Drawing.Point(112, 19)
        Me.optGeracao_001.Name = "optGeracao_001"
        Me.optGeracao_001.Size = New System.Drawing.Size(87, 17)
        Me.optGeracao_001.TabIndex = 12
        Me.optGeracao_001.TabStop = True
        Me.optGeracao_001.Text = "Gera no BD"
        Me.optGeracao_001.UseVisualStyleBackColor = False
        '
        'optGeracao_000
        '
        Me.optGeracao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optGeracao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGeracao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGeracao_000.Location = New System.Drawing.Point(16, 19)
        Me.optGeracao_000.Name = "optGeracao_000"
        Me.optGeracao_000.Size = New System.Drawing.Size(91, 17)
        Me.optGeracao_000.TabIndex = 11
        Me.optGeracao_000.TabStop = True
        Me.optGeracao_000.Text = "Gera Script"
        Me.optGeracao_000.UseVisualStyleBackColor = False
        '
        'chkIndAux
        '
        Me.chkIndAux.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndAux.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndAux.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndAux.Location = New System.Drawing.Point(356, 20)
        Me.chkIndAux.Name = "chkIndAux"
        Me.chkIndAux.Size = New System.Drawing.Size(72, 16)
        Me.chkIndAux.TabIndex = 10
        Me.chkIndAux.Text = "Apenas"
        Me.chkIndAux.UseVisualStyleBackColor = False
        '
        'chkPV
        '
        Me.chkPV.BackColor = System.Drawing.SystemColors.Control
        Me.chkPV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPV.Location = New System.Drawing.Point(220, 80)
        Me.chkPV.Name = "chkPV"
        Me.chkPV.Size = New System.Drawing.Size(174, 18)
        Me.chkPV.TabIndex = 9
        Me.chkPV.Text = "Encerra declaração com ';'"
        Me.chkPV.UseVisualStyleBackColor = False
        '
        'chkIndice
        '
        Me.chkIndice.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndice.Checked = True
        Me.chkIndice.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIndice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndice.Location = New System.Drawing.Point(220, 20)
        Me.chkIndice.Name = "chkIndice"
        Me.chkIndice.Size = New System.Drawing.Size(134, 16)
        Me.chkIndice.TabIndex = 8
        Me.chkIndice.Text = "Gera índices auxiliares"
        Me.chkIndice.UseVisualStyleBackColor = False
        '
        'chkChvPrimaria
        '
        Me.chkChvPrimaria.BackColor = System.Drawing.SystemColors.Control
        Me.chkChvPrimaria.Checked = True
        Me.chkChvPrimaria.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkChvPrimaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkChvPrimaria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkChvPrimaria.Location = New System.Drawing.Point(220, 40)
        Me.chkChvPrimaria.Name = "chkChvPrimaria"
        Me.chkChvPrimaria.Size = New System.Drawing.Size(207, 16)
        Me.chkChvPrimaria.TabIndex = 7
        Me.chkChvPrimaria.Text = "Gera Constraint com nome da tabela"
        Me.chkChvPrimaria.UseVisualStyleBackColor = False
        '
        'frTabSpc
        '
        Me.frTabSpc.BackColor = System.Drawing.SystemColors.Control
        Me.frTabSpc.Controls.Add(Me.txTblSpcData)
        Me.frTabSpc.Controls.Add(Me.txTblSpcIdx)
        Me.frTabSpc.Controls.Add(Me.Label2)
        Me.frTabSpc.Controls.Add(Me.Label3)
        Me.frTabSpc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frTabSpc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frTabSpc.Location = New System.Drawing.Point(12, 40)
        Me.frTabSpc.Name = "frTabSpc"
        Me.frTabSpc.Size = New System.Drawing.Size(201, 69)
        Me.frTabSpc.TabIndex = 2
        Me.frTabSpc.TabStop = False
        Me.frTabSpc.Text = "Tablespaces"
        '
        'txTblSpcData
        '
        Me.txTblSpcData.Enabled = False
        Me.txTblSpcData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTblSpcData.Location = New System.Drawing.Point(47, 20)
        Me.txTblSpcData.Name = "txTblSpcData"
        Me.txTblSpcData.Size = New System.Drawing.Size(149, 20)
        Me.txTblSpcData.TabIndex = 4
        '
        'txTblSpcIdx
        '
        Me.txTblSpcIdx.Enabled = False
        Me.txTblSpcIdx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTblSpcIdx.Location = New System.Drawing.Point(47, 44)
        Me.txTblSpcIdx.Name = "txTblSpcIdx"
        Me.txTblSpcIdx.Size = New System.Drawing.Size(149, 20)
        Me.txTblSpcIdx.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Enabled = False
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(7, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Índice"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Enabled = False
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(5, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Dados"
        '
        'CMDialog1
        '
        Me.CMDialog1.CancelError = True
        Me.CMDialog1.ColorDialog = Nothing
        Me.CMDialog1.DialogTitle = "Cria arquivo de Esquema de BD como"
        Me.CMDialog1.FontDialog = Nothing
        Me.CMDialog1.FontSize = 0!
        Me.CMDialog1.MaxFileSize = CType(256, Short)
        Me.CMDialog1.Name = "CMDialog1"
        Me.CMDialog1.Name6 = "CMDialog1"
        Me.CMDialog1.OpenFileDialog = Nothing
        Me.CMDialog1.ParentForm = Me
        Me.CMDialog1.PrintDialog = Nothing
        Me.CMDialog1.SaveFileDialog = Nothing
        '
        'List1
        '
        Me.List1.CheckOnClick = True
        Me.List1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List1.Location = New System.Drawing.Point(4, 92)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(277, 334)
        Me.List1.TabIndex = 0
        Me.List1.TabStop = False
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(736, 39)
        Me.CRTBAR1.TabIndex = 18
        '
        'DIC_EsquemaBD
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(736, 449)
        Me.Controls.Add(Me.stBar)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdMarca)
        Me.Controls.Add(Me.cmdDesmarca)
        Me.Controls.Add(Me.frBDEstrutura)
        Me.Controls.Add(Me.frBDDestino)
        Me.Controls.Add(Me.frOpcoes)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.stBar_Control)
        Me.HelpContextID = 10103000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(137, 95)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "DIC_EsquemaBD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dicionário do Mitadex(r)"
        Me.frBDEstrutura.ResumeLayout(False)
        Me.frBDEstrutura.PerformLayout()
        Me.frBDDestino.ResumeLayout(False)
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stBar_Control.ResumeLayout(False)
        Me.stBar_Control.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.frOpcoes.ResumeLayout(False)
        Me.frTabSpc.ResumeLayout(False)
        Me.frTabSpc.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdMarca As VBLibrary.VB6CommandButton
    Public WithEvents cmdDesmarca As VBLibrary.VB6CommandButton
    Public WithEvents frBDEstrutura As VBLibrary.VB6Frame
    Public WithEvents txBDEstrutura As VBLibrary.VB6TextBox
    Public WithEvents cmdBuscaBDEstrutura As VBLibrary.VB6CommandButton
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents frBDDestino As VBLibrary.VB6Frame
    Public WithEvents optBDConvCnx_000 As VBLibrary.VB6OptionButton
    Public WithEvents optBDConvCnx_001 As VBLibrary.VB6OptionButton
    Public WithEvents cmdConectaBDConv As VBLibrary.VB6CommandButton
    Public WithEvents lblConvStatus As VBLibrary.VB6Label
    Public WithEvents stBar As VBLibrary.VB6StatusBar
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents frOpcoes As VBLibrary.VB6Frame
    Public WithEvents cmdGera As VBLibrary.VB6CommandButton
    Public WithEvents chkGeraDrop As VBLibrary.VB6CheckBox
    Public WithEvents optGeracao_001 As VBLibrary.VB6OptionButton
    Public WithEvents optGeracao_000 As VBLibrary.VB6OptionButton
    Public WithEvents chkIndAux As VBLibrary.VB6CheckBox
    Public WithEvents chkPV As VBLibrary.VB6CheckBox
    Public WithEvents chkIndice As VBLibrary.VB6CheckBox
    Public WithEvents chkChvPrimaria As VBLibrary.VB6CheckBox
    Public WithEvents frTabSpc As VBLibrary.VB6Frame
    Public WithEvents txTblSpcData As VBLibrary.VB6TextBox
    Public WithEvents txTblSpcIdx As VBLibrary.VB6TextBox
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents CMDialog1 As VBLibrary.VB6CommonDialog
    Public WithEvents List1 As VBLibrary.VB6CheckedListBox
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents stBar_Control As System.Windows.Forms.StatusStrip
    Public WithEvents stBar_Panel1 As System.Windows.Forms.ToolStripStatusLabel
End Class
