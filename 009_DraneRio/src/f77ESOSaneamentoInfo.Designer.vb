Partial Class f77ESOSaneamentoInfo
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOSaneamentoInfo))
		Me.Frame1 = New VBLibrary.VB6Frame()
		Me.chkTipo_016 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_015 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_014 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_013 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_012 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_011 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_010 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_009 = New VBLibrary.VB6CheckBox()
		Me.txDenomGrupoES = New VBLibrary.VB6TextBox()
		Me.cmdPLst_001 = New VBLibrary.VB6CommandButton()
		Me.chkTipo_008 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_007 = New VBLibrary.VB6CheckBox()
		Me.cmdAtualizacao = New VBLibrary.VB6CommandButton()
		Me.chkTipo_006 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_005 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_004 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_003 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_002 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_001 = New VBLibrary.VB6CheckBox()
		Me.chkTipo_000 = New VBLibrary.VB6CheckBox()
		Me.Frame3 = New VBLibrary.VB6Frame()
		Me.optSelecao_001 = New VBLibrary.VB6OptionButton()
		Me.optSelecao_000 = New VBLibrary.VB6OptionButton()
		Me.lblgrupo = New VBLibrary.VB6Label()
		Me.frmFiltros = New VBLibrary.VB6Frame()
		Me.SSTab2 = New VBLibrary.VB6SSTab()
		Me.SSTab2_TabPage0 = New System.Windows.Forms.TabPage()
		Me.lstDados_000 = New VBLibrary.VB6CheckedListBox()
		Me.cmdTodSel_000 = New VBLibrary.VB6CommandButton()
		Me.cmdTodDes_000 = New VBLibrary.VB6CommandButton()
		Me.Label34 = New VBLibrary.VB6Label()
		Me.SSTab2_TabPage1 = New System.Windows.Forms.TabPage()
		Me.cmdTodDes_001 = New VBLibrary.VB6CommandButton()
		Me.cmdTodSel_001 = New VBLibrary.VB6CommandButton()
		Me.lstDados_001 = New VBLibrary.VB6CheckedListBox()
		Me.SSTab2_TabPage2 = New System.Windows.Forms.TabPage()
		Me.lstDados_002 = New VBLibrary.VB6CheckedListBox()
		Me.cmdTodSel_002 = New VBLibrary.VB6CommandButton()
		Me.cmdTodDes_002 = New VBLibrary.VB6CommandButton()
		Me.SSTab2_TabPage3 = New System.Windows.Forms.TabPage()
		Me.CRMATR1 = New CRSelMat80.CRMATR()
		Me.lstDados_003 = New VBLibrary.VB6CheckedListBox()
		Me.cmdTodSel_003 = New VBLibrary.VB6CommandButton()
		Me.cmdTodDes_003 = New VBLibrary.VB6CommandButton()
		Me.CRTBAR1 = New CRToolBar80.CRTBAR()
		Me.Picture1 = New VBLibrary.VB6PictureBox()
		Me.lblTitulo = New VBLibrary.VB6Label()
		Me.lblDescrTitulo = New VBLibrary.VB6Label()
		Me.PL1 = New CRPLst80.PL()
		Me.Frame1.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.frmFiltros.SuspendLayout()
		CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab2.SuspendLayout()
		Me.SSTab2_TabPage0.SuspendLayout()
		Me.SSTab2_TabPage1.SuspendLayout()
		Me.SSTab2_TabPage2.SuspendLayout()
		Me.SSTab2_TabPage3.SuspendLayout()
		CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.chkTipo_016)
		Me.Frame1.Controls.Add(Me.chkTipo_015)
		Me.Frame1.Controls.Add(Me.chkTipo_014)
		Me.Frame1.Controls.Add(Me.chkTipo_013)
		Me.Frame1.Controls.Add(Me.chkTipo_012)
		Me.Frame1.Controls.Add(Me.chkTipo_011)
		Me.Frame1.Controls.Add(Me.chkTipo_010)
		Me.Frame1.Controls.Add(Me.chkTipo_009)
		Me.Frame1.Controls.Add(Me.txDenomGrupoES)
		Me.Frame1.Controls.Add(Me.cmdPLst_001)
		Me.Frame1.Controls.Add(Me.chkTipo_008)
		Me.Frame1.Controls.Add(Me.chkTipo_007)
		Me.Frame1.Controls.Add(Me.cmdAtualizacao)
		Me.Frame1.Controls.Add(Me.chkTipo_006)
		Me.Frame1.Controls.Add(Me.chkTipo_005)
		Me.Frame1.Controls.Add(Me.chkTipo_004)
		Me.Frame1.Controls.Add(Me.chkTipo_003)
		Me.Frame1.Controls.Add(Me.chkTipo_002)
		Me.Frame1.Controls.Add(Me.chkTipo_001)
		Me.Frame1.Controls.Add(Me.chkTipo_000)
		Me.Frame1.Controls.Add(Me.Frame3)
		Me.Frame1.Controls.Add(Me.lblgrupo)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 92)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(209, 425)
		Me.Frame1.TabIndex = 20
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Verificar"
		'
		'chkTipo_016
		'
		Me.chkTipo_016.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_016.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_016.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_016.Location = New System.Drawing.Point(12, 316)
		Me.chkTipo_016.Name = "chkTipo_016"
		Me.chkTipo_016.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_016.TabIndex = 44
		Me.chkTipo_016.Text = "Tipos de Equipamento"
		Me.chkTipo_016.UseVisualStyleBackColor = False
		'
		'chkTipo_015
		'
		Me.chkTipo_015.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_015.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_015.Location = New System.Drawing.Point(12, 300)
		Me.chkTipo_015.Name = "chkTipo_015"
		Me.chkTipo_015.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_015.TabIndex = 43
		Me.chkTipo_015.Text = "Histórico Salarial"
		Me.chkTipo_015.UseVisualStyleBackColor = False
		'
		'chkTipo_014
		'
		Me.chkTipo_014.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_014.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_014.Location = New System.Drawing.Point(12, 284)
		Me.chkTipo_014.Name = "chkTipo_014"
		Me.chkTipo_014.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_014.TabIndex = 42
		Me.chkTipo_014.Text = "Local do Acidente"
		Me.chkTipo_014.UseVisualStyleBackColor = False
		'
		'chkTipo_013
		'
		Me.chkTipo_013.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_013.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_013.Location = New System.Drawing.Point(12, 204)
		Me.chkTipo_013.Name = "chkTipo_013"
		Me.chkTipo_013.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_013.TabIndex = 41
		Me.chkTipo_013.Text = "Parecer Médico"
		Me.chkTipo_013.UseVisualStyleBackColor = False
		'
		'chkTipo_012
		'
		Me.chkTipo_012.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_012.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_012.Location = New System.Drawing.Point(12, 268)
		Me.chkTipo_012.Name = "chkTipo_012"
		Me.chkTipo_012.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_012.TabIndex = 40
		Me.chkTipo_012.Text = "Tipo de Contrato"
		Me.chkTipo_012.UseVisualStyleBackColor = False
		'
		'chkTipo_011
		'
		Me.chkTipo_011.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_011.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_011.Location = New System.Drawing.Point(12, 252)
		Me.chkTipo_011.Name = "chkTipo_011"
		Me.chkTipo_011.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_011.TabIndex = 39
		Me.chkTipo_011.Text = "Tipo de Salário"
		Me.chkTipo_011.UseVisualStyleBackColor = False
		'
		'chkTipo_010
		'
		Me.chkTipo_010.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_010.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_010.Location = New System.Drawing.Point(12, 236)
		Me.chkTipo_010.Name = "chkTipo_010"
		Me.chkTipo_010.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_010.TabIndex = 38
		Me.chkTipo_010.Text = "Tabela Ocorrências"
		Me.chkTipo_010.UseVisualStyleBackColor = False
		'
		'chkTipo_009
		'
		Me.chkTipo_009.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_009.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_009.Location = New System.Drawing.Point(12, 220)
		Me.chkTipo_009.Name = "chkTipo_009"
		Me.chkTipo_009.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_009.TabIndex = 37
		Me.chkTipo_009.Text = "Categoria Trabalhador"
		Me.chkTipo_009.UseVisualStyleBackColor = False
		'
		'txDenomGrupoES
		'
		Me.txDenomGrupoES.Enabled = False
		Me.txDenomGrupoES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txDenomGrupoES.Location = New System.Drawing.Point(12, 368)
		Me.txDenomGrupoES.MaxLength = 30
		Me.txDenomGrupoES.Name = "txDenomGrupoES"
		Me.txDenomGrupoES.Size = New System.Drawing.Size(163, 20)
		Me.txDenomGrupoES.TabIndex = 35
		Me.txDenomGrupoES.TabStop = False
		Me.txDenomGrupoES.Text = " "
		Me.txDenomGrupoES.Visible = False
		'
		'cmdPLst_001
		'
		Me.cmdPLst_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPLst_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPLst_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPLst_001.Location = New System.Drawing.Point(178, 367)
		Me.cmdPLst_001.Name = "cmdPLst_001"
		Me.cmdPLst_001.Picture = CType(resources.GetObject("cmdPLst_001.Picture"), System.Drawing.Image)
		Me.cmdPLst_001.Size = New System.Drawing.Size(24, 22)
		Me.cmdPLst_001.TabIndex = 34
		Me.cmdPLst_001.Text = "..."
		Me.cmdPLst_001.UseVisualStyleBackColor = False
		Me.cmdPLst_001.Visible = False
		'
		'chkTipo_008
		'
		Me.chkTipo_008.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_008.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_008.Location = New System.Drawing.Point(12, 76)
		Me.chkTipo_008.Name = "chkTipo_008"
		Me.chkTipo_008.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_008.TabIndex = 33
		Me.chkTipo_008.Text = "Parâmetros eSocial"
		Me.chkTipo_008.UseVisualStyleBackColor = False
		'
		'chkTipo_007
		'
		Me.chkTipo_007.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_007.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_007.Location = New System.Drawing.Point(12, 108)
		Me.chkTipo_007.Name = "chkTipo_007"
		Me.chkTipo_007.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_007.TabIndex = 32
		Me.chkTipo_007.Text = "Registro de Pessoal"
		Me.chkTipo_007.UseVisualStyleBackColor = False
		'
		'cmdAtualizacao
		'
		Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAtualizacao.Location = New System.Drawing.Point(11, 393)
		Me.cmdAtualizacao.Name = "cmdAtualizacao"
		Me.cmdAtualizacao.Size = New System.Drawing.Size(191, 21)
		Me.cmdAtualizacao.TabIndex = 31
		Me.cmdAtualizacao.Text = "Iniciar Verificação dos Registros"
		Me.cmdAtualizacao.UseVisualStyleBackColor = False
		'
		'chkTipo_006
		'
		Me.chkTipo_006.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_006.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_006.Location = New System.Drawing.Point(12, 172)
		Me.chkTipo_006.Name = "chkTipo_006"
		Me.chkTipo_006.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_006.TabIndex = 30
		Me.chkTipo_006.Text = "Tipo de Logradouro"
		Me.chkTipo_006.UseVisualStyleBackColor = False
		'
		'chkTipo_005
		'
		Me.chkTipo_005.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_005.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_005.Location = New System.Drawing.Point(12, 156)
		Me.chkTipo_005.Name = "chkTipo_005"
		Me.chkTipo_005.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_005.TabIndex = 29
		Me.chkTipo_005.Text = "Nacionalidade"
		Me.chkTipo_005.UseVisualStyleBackColor = False
		'
		'chkTipo_004
		'
		Me.chkTipo_004.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_004.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_004.Location = New System.Drawing.Point(12, 140)
		Me.chkTipo_004.Name = "chkTipo_004"
		Me.chkTipo_004.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_004.TabIndex = 28
		Me.chkTipo_004.Text = "Estado Civil"
		Me.chkTipo_004.UseVisualStyleBackColor = False
		'
		'chkTipo_003
		'
		Me.chkTipo_003.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_003.Location = New System.Drawing.Point(12, 124)
		Me.chkTipo_003.Name = "chkTipo_003"
		Me.chkTipo_003.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_003.TabIndex = 27
		Me.chkTipo_003.Text = "Raça / Cor"
		Me.chkTipo_003.UseVisualStyleBackColor = False
		'
		'chkTipo_002
		'
		Me.chkTipo_002.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_002.Location = New System.Drawing.Point(12, 188)
		Me.chkTipo_002.Name = "chkTipo_002"
		Me.chkTipo_002.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_002.TabIndex = 26
		Me.chkTipo_002.Text = "Grau de Instrução"
		Me.chkTipo_002.UseVisualStyleBackColor = False
		'
		'chkTipo_001
		'
		Me.chkTipo_001.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_001.Location = New System.Drawing.Point(12, 92)
		Me.chkTipo_001.Name = "chkTipo_001"
		Me.chkTipo_001.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_001.TabIndex = 25
		Me.chkTipo_001.Text = "Tipo de Pessoa"
		Me.chkTipo_001.UseVisualStyleBackColor = False
		'
		'chkTipo_000
		'
		Me.chkTipo_000.BackColor = System.Drawing.SystemColors.Control
		Me.chkTipo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTipo_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTipo_000.Location = New System.Drawing.Point(12, 332)
		Me.chkTipo_000.Name = "chkTipo_000"
		Me.chkTipo_000.Size = New System.Drawing.Size(181, 17)
		Me.chkTipo_000.TabIndex = 24
		Me.chkTipo_000.Text = "Rubrica"
		Me.chkTipo_000.UseVisualStyleBackColor = False
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.optSelecao_001)
		Me.Frame3.Controls.Add(Me.optSelecao_000)
		Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(12, 20)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Size = New System.Drawing.Size(185, 45)
		Me.Frame3.TabIndex = 21
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Tipo de Seleção"
		'
		'optSelecao_001
		'
		Me.optSelecao_001.BackColor = System.Drawing.SystemColors.Control
		Me.optSelecao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSelecao_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSelecao_001.Location = New System.Drawing.Point(120, 20)
		Me.optSelecao_001.Name = "optSelecao_001"
		Me.optSelecao_001.Size = New System.Drawing.Size(55, 17)
		Me.optSelecao_001.TabIndex = 23
		Me.optSelecao_001.TabStop = True
		Me.optSelecao_001.Text = "Total"
		Me.optSelecao_001.UseVisualStyleBackColor = False
		'
		'optSelecao_000
		'
		Me.optSelecao_000.BackColor = System.Drawing.SystemColors.Control
		Me.optSelecao_000.Checked = True
		Me.optSelecao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSelecao_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSelecao_000.Location = New System.Drawing.Point(20, 20)
		Me.optSelecao_000.Name = "optSelecao_000"
		Me.optSelecao_000.Size = New System.Drawing.Size(93, 17)
		Me.optSelecao_000.TabIndex = 22
		Me.optSelecao_000.TabStop = True
		Me.optSelecao_000.Text = "Individual"
		Me.optSelecao_000.UseVisualStyleBackColor = False
		'
		'lblgrupo
		'
		Me.lblgrupo.AutoSize = True
		Me.lblgrupo.BackColor = System.Drawing.SystemColors.Control
		Me.lblgrupo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblgrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblgrupo.ForeColor = System.Drawing.Color.Blue
		Me.lblgrupo.Location = New System.Drawing.Point(9, 351)
		Me.lblgrupo.Name = "lblgrupo"
		Me.lblgrupo.Size = New System.Drawing.Size(168, 13)
		Me.lblgrupo.TabIndex = 36
		Me.lblgrupo.Text = "(Grupo rubricas incidências legais)"
		Me.lblgrupo.Visible = False
		'
		'frmFiltros
		'
		Me.frmFiltros.BackColor = System.Drawing.SystemColors.Control
		Me.frmFiltros.Controls.Add(Me.SSTab2)
		Me.frmFiltros.Enabled = False
		Me.frmFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmFiltros.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmFiltros.Location = New System.Drawing.Point(224, 92)
		Me.frmFiltros.Name = "frmFiltros"
		Me.frmFiltros.Size = New System.Drawing.Size(557, 425)
		Me.frmFiltros.TabIndex = 4
		Me.frmFiltros.TabStop = False
		Me.frmFiltros.Text = "Filtros"
		'
		'SSTab2
		'
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage0)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage1)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage2)
		Me.SSTab2.Controls.Add(Me.SSTab2_TabPage3)
		Me.SSTab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2.ItemSize = New System.Drawing.Size(62, 20)
		Me.SSTab2.Location = New System.Drawing.Point(12, 20)
		Me.SSTab2.Multiline = True
		Me.SSTab2.Name = "SSTab2"
		Me.SSTab2.SelectedIndex = 0
		Me.SSTab2.ShowToolTips = True
		Me.SSTab2.Size = New System.Drawing.Size(538, 392)
		Me.SSTab2.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab2.Tab = 0
		Me.SSTab2.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab2.TabIndex = 5
		Me.SSTab2.TabMaxWidth = 0.0!
		'
		'SSTab2_TabPage0
		'
		Me.SSTab2_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage0.Controls.Add(Me.lstDados_000)
		Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodSel_000)
		Me.SSTab2_TabPage0.Controls.Add(Me.cmdTodDes_000)
		Me.SSTab2_TabPage0.Controls.Add(Me.Label34)
		Me.SSTab2_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage0.Name = "SSTab2_TabPage0"
		Me.SSTab2_TabPage0.Size = New System.Drawing.Size(530, 364)
		Me.SSTab2_TabPage0.TabIndex = 0
		Me.SSTab2_TabPage0.Text = "Filial"
		'
		'lstDados_000
		'
		Me.lstDados_000.CheckOnClick = True
		Me.lstDados_000.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_000.Location = New System.Drawing.Point(12, 16)
		Me.lstDados_000.Name = "lstDados_000"
		Me.lstDados_000.Size = New System.Drawing.Size(509, 308)
		Me.lstDados_000.TabIndex = 8
		'
		'cmdTodSel_000
		'
		Me.cmdTodSel_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_000.Location = New System.Drawing.Point(421, 333)
		Me.cmdTodSel_000.Name = "cmdTodSel_000"
		Me.cmdTodSel_000.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_000.TabIndex = 7
		Me.cmdTodSel_000.Text = "&Seleciona Todos"
		Me.cmdTodSel_000.UseVisualStyleBackColor = False
		'
		'cmdTodDes_000
		'
		Me.cmdTodDes_000.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_000.Location = New System.Drawing.Point(314, 333)
		Me.cmdTodDes_000.Name = "cmdTodDes_000"
		Me.cmdTodDes_000.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_000.TabIndex = 6
		Me.cmdTodDes_000.Text = "&Desmarca Todos"
		Me.cmdTodDes_000.UseVisualStyleBackColor = False
		'
		'Label34
		'
		Me.Label34.BackColor = System.Drawing.SystemColors.Control
		Me.Label34.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label34.ForeColor = System.Drawing.Color.Blue
		Me.Label34.Location = New System.Drawing.Point(9, 328)
		Me.Label34.Name = "Label34"
		Me.Label34.Size = New System.Drawing.Size(304, 29)
		Me.Label34.TabIndex = 19
		Me.Label34.Text = "Utilize filtros somente se for necessário diminuir o universo de abrangência, o pa" & _
		"drão é processar toda empresa."
		'
		'SSTab2_TabPage1
		'
		Me.SSTab2_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodDes_001)
		Me.SSTab2_TabPage1.Controls.Add(Me.cmdTodSel_001)
		Me.SSTab2_TabPage1.Controls.Add(Me.lstDados_001)
		Me.SSTab2_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage1.Name = "SSTab2_TabPage1"
		Me.SSTab2_TabPage1.Size = New System.Drawing.Size(530, 364)
		Me.SSTab2_TabPage1.TabIndex = 1
		Me.SSTab2_TabPage1.Text = "Lotação"
		'
		'cmdTodDes_001
		'
		Me.cmdTodDes_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_001.Location = New System.Drawing.Point(314, 333)
		Me.cmdTodDes_001.Name = "cmdTodDes_001"
		Me.cmdTodDes_001.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_001.TabIndex = 9
		Me.cmdTodDes_001.Text = "&Desmarca Todos"
		Me.cmdTodDes_001.UseVisualStyleBackColor = False
		'
		'cmdTodSel_001
		'
		Me.cmdTodSel_001.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_001.Location = New System.Drawing.Point(421, 333)
		Me.cmdTodSel_001.Name = "cmdTodSel_001"
		Me.cmdTodSel_001.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_001.TabIndex = 10
		Me.cmdTodSel_001.Text = "&Seleciona Todos"
		Me.cmdTodSel_001.UseVisualStyleBackColor = False
		'
		'lstDados_001
		'
		Me.lstDados_001.CheckOnClick = True
		Me.lstDados_001.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_001.Location = New System.Drawing.Point(12, 16)
		Me.lstDados_001.Name = "lstDados_001"
		Me.lstDados_001.Size = New System.Drawing.Size(509, 308)
		Me.lstDados_001.TabIndex = 11
		'
		'SSTab2_TabPage2
		'
		Me.SSTab2_TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage2.Controls.Add(Me.lstDados_002)
		Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodSel_002)
		Me.SSTab2_TabPage2.Controls.Add(Me.cmdTodDes_002)
		Me.SSTab2_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage2.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage2.Name = "SSTab2_TabPage2"
		Me.SSTab2_TabPage2.Size = New System.Drawing.Size(530, 364)
		Me.SSTab2_TabPage2.TabIndex = 2
		Me.SSTab2_TabPage2.Text = "Tipo de Pessoa"
		'
		'lstDados_002
		'
		Me.lstDados_002.CheckOnClick = True
		Me.lstDados_002.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_002.Location = New System.Drawing.Point(12, 16)
		Me.lstDados_002.Name = "lstDados_002"
		Me.lstDados_002.Size = New System.Drawing.Size(509, 308)
		Me.lstDados_002.TabIndex = 12
		'
		'cmdTodSel_002
		'
		Me.cmdTodSel_002.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_002.Location = New System.Drawing.Point(421, 333)
		Me.cmdTodSel_002.Name = "cmdTodSel_002"
		Me.cmdTodSel_002.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_002.TabIndex = 13
		Me.cmdTodSel_002.Text = "&Seleciona Todos"
		Me.cmdTodSel_002.UseVisualStyleBackColor = False
		'
		'cmdTodDes_002
		'
		Me.cmdTodDes_002.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_002.Location = New System.Drawing.Point(314, 333)
		Me.cmdTodDes_002.Name = "cmdTodDes_002"
		Me.cmdTodDes_002.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_002.TabIndex = 14
		Me.cmdTodDes_002.Text = "&Desmarca Todos"
		Me.cmdTodDes_002.UseVisualStyleBackColor = False
		'
		'SSTab2_TabPage3
		'
		Me.SSTab2_TabPage3.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab2_TabPage3.Controls.Add(Me.CRMATR1)
		Me.SSTab2_TabPage3.Controls.Add(Me.lstDados_003)
		Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodSel_003)
		Me.SSTab2_TabPage3.Controls.Add(Me.cmdTodDes_003)
		Me.SSTab2_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab2_TabPage3.Location = New System.Drawing.Point(4, 24)
		Me.SSTab2_TabPage3.Name = "SSTab2_TabPage3"
		Me.SSTab2_TabPage3.Size = New System.Drawing.Size(530, 364)
		Me.SSTab2_TabPage3.TabIndex = 3
		Me.SSTab2_TabPage3.Text = "Colaborador Específico"
		'
		'CRMATR1
		'
		Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRMATR1.Location = New System.Drawing.Point(7, 4)
		Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
		Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
		Me.CRMATR1.Name = "CRMATR1"
		Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
		Me.CRMATR1.Size = New System.Drawing.Size(514, 76)
		Me.CRMATR1.TabIndex = 18
		'
		'lstDados_003
		'
		Me.lstDados_003.CheckOnClick = True
		Me.lstDados_003.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDados_003.Location = New System.Drawing.Point(12, 84)
		Me.lstDados_003.Name = "lstDados_003"
		Me.lstDados_003.Size = New System.Drawing.Size(509, 244)
		Me.lstDados_003.TabIndex = 15
		'
		'cmdTodSel_003
		'
		Me.cmdTodSel_003.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodSel_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodSel_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodSel_003.Location = New System.Drawing.Point(422, 333)
		Me.cmdTodSel_003.Name = "cmdTodSel_003"
		Me.cmdTodSel_003.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodSel_003.TabIndex = 16
		Me.cmdTodSel_003.Text = "&Seleciona Todos"
		Me.cmdTodSel_003.UseVisualStyleBackColor = False
		'
		'cmdTodDes_003
		'
		Me.cmdTodDes_003.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTodDes_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTodDes_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTodDes_003.Location = New System.Drawing.Point(316, 333)
		Me.cmdTodDes_003.Name = "cmdTodDes_003"
		Me.cmdTodDes_003.Size = New System.Drawing.Size(100, 21)
		Me.cmdTodDes_003.TabIndex = 17
		Me.cmdTodDes_003.Text = "&Desmarca Todos"
		Me.cmdTodDes_003.UseVisualStyleBackColor = False
		'
		'CRTBAR1
		'
		Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
		Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
		Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
		Me.CRTBAR1.Name = "CRTBAR1"
		Me.CRTBAR1.Size = New System.Drawing.Size(789, 39)
		Me.CRTBAR1.TabIndex = 3
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Window
		Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
		Me.Picture1.Controls.Add(Me.lblTitulo)
		Me.Picture1.Controls.Add(Me.lblDescrTitulo)
		Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(0, 0)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(789, 49)
		Me.Picture1.TabIndex = 0
		'
		'lblTitulo
		'
		Me.lblTitulo.AutoSize = True
		Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitulo.Location = New System.Drawing.Point(8, 4)
		Me.lblTitulo.Name = "lblTitulo"
		Me.lblTitulo.Size = New System.Drawing.Size(231, 13)
		Me.lblTitulo.TabIndex = 1
		Me.lblTitulo.Text = "Saneamento de Informações Cadastrais"
		'
		'lblDescrTitulo
		'
		Me.lblDescrTitulo.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescrTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
		Me.lblDescrTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescrTitulo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDescrTitulo.Location = New System.Drawing.Point(32, 24)
		Me.lblDescrTitulo.Name = "lblDescrTitulo"
		Me.lblDescrTitulo.Size = New System.Drawing.Size(415, 21)
		Me.lblDescrTitulo.TabIndex = 2
		Me.lblDescrTitulo.Text = "Rotina que verifica a consistência dos dados cadastrais do eSocial"
		'
		'PL1
		'
		Me.PL1.BackColor = System.Drawing.SystemColors.Control
		Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PL1.InvisibleAtRuntime = True
		Me.PL1.KeyPreview = True
		Me.PL1.Location = New System.Drawing.Point(0, 84)
		Me.PL1.Name = "PL1"
		Me.PL1.Size = New System.Drawing.Size(22, 22)
		Me.PL1.TabIndex = 21
		'
		'f77ESOSaneamentoInfo
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
		Me.ClientSize = New System.Drawing.Size(789, 526)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.frmFiltros)
		Me.Controls.Add(Me.CRTBAR1)
		Me.Controls.Add(Me.PL1)
		Me.Controls.Add(Me.Picture1)
		Me.HelpContextID = 120307000
		Me.Location = New System.Drawing.Point(181, 109)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "f77ESOSaneamentoInfo"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Saneamento de Informações Cadastrais"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.Frame3.ResumeLayout(False)
		Me.frmFiltros.ResumeLayout(False)
		CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab2.ResumeLayout(False)
		Me.SSTab2_TabPage0.ResumeLayout(False)
		Me.SSTab2_TabPage1.ResumeLayout(False)
		Me.SSTab2_TabPage2.ResumeLayout(False)
		Me.SSTab2_TabPage3.ResumeLayout(False)
		CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
