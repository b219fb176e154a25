<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f76HistoricoCodGfipEdita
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
	Me.components = New System.ComponentModel.Container
	Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f76HistoricoCodGfipEdita))
	Me.txNumeroDocumento = New VBLibrary.VB6TextBox
	Me.Frame5 = New VBLibrary.VB6Frame
	Me.cmdPLst_009 = New VBLibrary.VB6CommandButton
	Me.txtObservacaoDoc = New VBLibrary.VB6TextBox
	Me.txTipoMovimento = New VBLibrary.VB6TextBox
	Me.Label13 = New VBLibrary.VB6Label
	Me.Label12 = New VBLibrary.VB6Label
	Me.lblTipoMovimento = New VBLibrary.VB6Label
	Me.Frame4 = New VBLibrary.VB6Frame
	Me.cmdPLst_006 = New VBLibrary.VB6CommandButton
	Me.cmdPLst_005 = New VBLibrary.VB6CommandButton
	Me.txCodEmpresa = New VBLibrary.VB6TextBox
	Me.txNroFilial = New VBLibrary.VB6TextBox
	Me.txNroMatric = New VBLibrary.VB6TextBox
	Me.txNroRegistro = New VBLibrary.VB6TextBox
	Me.Label3 = New VBLibrary.VB6Label
	Me.Label5 = New VBLibrary.VB6Label
	Me.Label6 = New VBLibrary.VB6Label
	Me.Label9 = New VBLibrary.VB6Label
	Me.Frame3 = New VBLibrary.VB6Frame
	Me.txeDataCodigo = New VBLibrary.VB6MaskEdBox
	Me.Label7 = New VBLibrary.VB6Label
	Me.Frame2 = New VBLibrary.VB6Frame
	Me.txESGrauExp = New VBLibrary.VB6TextBox
	Me.cmdPLst_008 = New VBLibrary.VB6CommandButton
	Me.cmdPLst_007 = New VBLibrary.VB6CommandButton
	Me.txESCodCateg = New VBLibrary.VB6TextBox
	Me.Label14 = New VBLibrary.VB6Label
	Me.lblESGrauExp = New VBLibrary.VB6Label
	Me.lblESCodCateg = New VBLibrary.VB6Label
	Me.Label10 = New VBLibrary.VB6Label
	Me.Frame1 = New VBLibrary.VB6Frame
	Me.cmdPLst_001 = New VBLibrary.VB6CommandButton
	Me.txCategoria = New VBLibrary.VB6TextBox
	Me.txClasseContrib = New VBLibrary.VB6TextBox
	Me.txOcorrencia = New VBLibrary.VB6TextBox
	Me.cmdPLst_000 = New VBLibrary.VB6CommandButton
	Me.txCodGPS = New VBLibrary.VB6TextBox
	Me.cmdPLst_002 = New VBLibrary.VB6CommandButton
	Me.lblCategoria = New VBLibrary.VB6Label
	Me.Label1 = New VBLibrary.VB6Label
	Me.Label2 = New VBLibrary.VB6Label
	Me.Label4 = New VBLibrary.VB6Label
	Me.lblOcorrencia = New VBLibrary.VB6Label
	Me.Label8 = New VBLibrary.VB6Label
	Me.lblGps = New VBLibrary.VB6Label
	Me.PL1 = New CRPLst80.PL
	Me.Picture1 = New VBLibrary.VB6PictureBox
	Me.lblTitulo = New VBLibrary.VB6Label
	Me.Label11 = New VBLibrary.VB6Label
	Me.CRTBAR1 = New CRToolBar80.CRTBAR
	Me.txeDataDocumento = New VBLibrary.VB6MaskEdBox
	Me.txeDataRetroativa = New VBLibrary.VB6MaskEdBox
	Me.Label17 = New VBLibrary.VB6Label
	Me.Label16 = New VBLibrary.VB6Label
	Me.Label15 = New VBLibrary.VB6Label
	Me.Frame5.SuspendLayout()
	Me.Frame4.SuspendLayout()
	Me.Frame3.SuspendLayout()
	Me.Frame2.SuspendLayout()
	Me.Frame1.SuspendLayout()
	CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
	CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
	Me.Picture1.SuspendLayout()
	CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
	Me.SuspendLayout()
	'
	'txNumeroDocumento
	'
	Me.txNumeroDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txNumeroDocumento.Location = New System.Drawing.Point(551, 136)
	Me.txNumeroDocumento.MaxLength = 40
	Me.txNumeroDocumento.Name = "txNumeroDocumento"
	Me.txNumeroDocumento.Size = New System.Drawing.Size(101, 20)
	Me.txNumeroDocumento.TabIndex = 48
	Me.txNumeroDocumento.TabStop = False
	'
	'Frame5
	'
	Me.Frame5.BackColor = System.Drawing.SystemColors.Control
	Me.Frame5.Controls.Add(Me.txtObservacaoDoc)
	Me.Frame5.Controls.Add(Me.cmdPLst_009)
	Me.Frame5.Controls.Add(Me.txTipoMovimento)
	Me.Frame5.Controls.Add(Me.Label13)
	Me.Frame5.Controls.Add(Me.Label12)
	Me.Frame5.Controls.Add(Me.lblTipoMovimento)
	Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Frame5.Location = New System.Drawing.Point(426, 169)
	Me.Frame5.Name = "Frame5"
	Me.Frame5.Size = New System.Drawing.Size(505, 232)
	Me.Frame5.TabIndex = 42
	Me.Frame5.TabStop = False
	Me.Frame5.Text = "Detalhamento da Alteração"
	'
	'cmdPLst_009
	'
	Me.cmdPLst_009.BackColor = System.Drawing.SystemColors.Control
	Me.cmdPLst_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.cmdPLst_009.ForeColor = System.Drawing.SystemColors.ControlText
	Me.cmdPLst_009.Location = New System.Drawing.Point(48, 39)
	Me.cmdPLst_009.Name = "cmdPLst_009"
	Me.cmdPLst_009.Picture = CType(resources.GetObject("cmdPLst_009.Picture"), System.Drawing.Image)
	Me.cmdPLst_009.Size = New System.Drawing.Size(24, 22)
	Me.cmdPLst_009.TabIndex = 54
	Me.cmdPLst_009.Text = "..."
	Me.cmdPLst_009.UseVisualStyleBackColor = False
	'
	'txtObservacaoDoc
	'
	Me.txtObservacaoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txtObservacaoDoc.Location = New System.Drawing.Point(8, 80)
	Me.txtObservacaoDoc.MaxLength = 250
	Me.txtObservacaoDoc.Multiline = True
	Me.txtObservacaoDoc.Name = "txtObservacaoDoc"
	Me.txtObservacaoDoc.Size = New System.Drawing.Size(488, 137)
	Me.txtObservacaoDoc.TabIndex = 44
	'
	'txTipoMovimento
	'
	Me.txTipoMovimento.Enabled = False
	Me.txTipoMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txTipoMovimento.Location = New System.Drawing.Point(8, 40)
	Me.txTipoMovimento.MaxLength = 70
	Me.txTipoMovimento.Name = "txTipoMovimento"
	Me.txTipoMovimento.ReadOnly = True
	Me.txTipoMovimento.Size = New System.Drawing.Size(37, 20)
	Me.txTipoMovimento.TabIndex = 43
	Me.txTipoMovimento.TabStop = False
	'
	'Label13
	'
	Me.Label13.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
	Me.Label13.AutoSize = True
	Me.Label13.BackColor = System.Drawing.SystemColors.Window
	Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label13.ForeColor = System.Drawing.SystemColors.WindowText
	Me.Label13.Location = New System.Drawing.Point(3, 23)
	Me.Label13.Name = "Label13"
	Me.Label13.Size = New System.Drawing.Size(116, 13)
	Me.Label13.TabIndex = 47
	Me.Label13.Text = "Tipo de Movimentação"
	'
	'Label12
	'
	Me.Label12.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
	Me.Label12.AutoSize = True
	Me.Label12.BackColor = System.Drawing.SystemColors.Window
	Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label12.ForeColor = System.Drawing.SystemColors.WindowText
	Me.Label12.Location = New System.Drawing.Point(6, 64)
	Me.Label12.Name = "Label12"
	Me.Label12.Size = New System.Drawing.Size(65, 13)
	Me.Label12.TabIndex = 46
	Me.Label12.Text = "Observação"
	'
	'lblTipoMovimento
	'
	Me.lblTipoMovimento.BackColor = System.Drawing.SystemColors.Control
	Me.lblTipoMovimento.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.lblTipoMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.lblTipoMovimento.ForeColor = System.Drawing.Color.Blue
	Me.lblTipoMovimento.Location = New System.Drawing.Point(74, 43)
	Me.lblTipoMovimento.Name = "lblTipoMovimento"
	Me.lblTipoMovimento.Size = New System.Drawing.Size(428, 16)
	Me.lblTipoMovimento.TabIndex = 45
	Me.lblTipoMovimento.Text = "lblTipoMovimento"
	'
	'Frame4
	'
	Me.Frame4.BackColor = System.Drawing.SystemColors.Control
	Me.Frame4.Controls.Add(Me.txCodEmpresa)
	Me.Frame4.Controls.Add(Me.txNroFilial)
	Me.Frame4.Controls.Add(Me.txNroMatric)
	Me.Frame4.Controls.Add(Me.txNroRegistro)
	Me.Frame4.Controls.Add(Me.cmdPLst_006)
	Me.Frame4.Controls.Add(Me.cmdPLst_005)
	Me.Frame4.Controls.Add(Me.Label3)
	Me.Frame4.Controls.Add(Me.Label5)
	Me.Frame4.Controls.Add(Me.Label6)
	Me.Frame4.Controls.Add(Me.Label9)
	Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Frame4.Location = New System.Drawing.Point(8, 348)
	Me.Frame4.Name = "Frame4"
	Me.Frame4.Size = New System.Drawing.Size(409, 53)
	Me.Frame4.TabIndex = 23
	Me.Frame4.TabStop = False
	'
	'cmdPLst_006
	'
	Me.cmdPLst_006.BackColor = System.Drawing.SystemColors.Control
	Me.cmdPLst_006.DisabledPicture = CType(resources.GetObject("cmdPLst_006.DisabledPicture"), System.Drawing.Image)
	Me.cmdPLst_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.cmdPLst_006.ForeColor = System.Drawing.SystemColors.ControlText
	Me.cmdPLst_006.Location = New System.Drawing.Point(148, 27)
	Me.cmdPLst_006.Name = "cmdPLst_006"
	Me.cmdPLst_006.Picture = CType(resources.GetObject("cmdPLst_006.Picture"), System.Drawing.Image)
	Me.cmdPLst_006.Size = New System.Drawing.Size(24, 22)
	Me.cmdPLst_006.TabIndex = 29
	Me.cmdPLst_006.Text = "..."
	Me.cmdPLst_006.UseVisualStyleBackColor = False
	'
	'cmdPLst_005
	'
	Me.cmdPLst_005.BackColor = System.Drawing.SystemColors.Control
	Me.cmdPLst_005.DisabledPicture = CType(resources.GetObject("cmdPLst_005.DisabledPicture"), System.Drawing.Image)
	Me.cmdPLst_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.cmdPLst_005.ForeColor = System.Drawing.SystemColors.ControlText
	Me.cmdPLst_005.Location = New System.Drawing.Point(56, 27)
	Me.cmdPLst_005.Name = "cmdPLst_005"
	Me.cmdPLst_005.Picture = CType(resources.GetObject("cmdPLst_005.Picture"), System.Drawing.Image)
	Me.cmdPLst_005.Size = New System.Drawing.Size(24, 22)
	Me.cmdPLst_005.TabIndex = 28
	Me.cmdPLst_005.Text = "..."
	Me.cmdPLst_005.UseVisualStyleBackColor = False
	'
	'txCodEmpresa
	'
	Me.txCodEmpresa.Enabled = False
	Me.txCodEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txCodEmpresa.Location = New System.Drawing.Point(8, 28)
	Me.txCodEmpresa.Name = "txCodEmpresa"
	Me.txCodEmpresa.Size = New System.Drawing.Size(45, 20)
	Me.txCodEmpresa.TabIndex = 27
	Me.txCodEmpresa.TabStop = False
	'
	'txNroFilial
	'
	Me.txNroFilial.Enabled = False
	Me.txNroFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txNroFilial.Location = New System.Drawing.Point(96, 28)
	Me.txNroFilial.Name = "txNroFilial"
	Me.txNroFilial.Size = New System.Drawing.Size(49, 20)
	Me.txNroFilial.TabIndex = 26
	Me.txNroFilial.TabStop = False
	'
	'txNroMatric
	'
	Me.txNroMatric.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txNroMatric.Location = New System.Drawing.Point(188, 28)
	Me.txNroMatric.MaxLength = 9
	Me.txNroMatric.Name = "txNroMatric"
	Me.txNroMatric.Size = New System.Drawing.Size(93, 20)
	Me.txNroMatric.TabIndex = 25
	'
	'txNroRegistro
	'
	Me.txNroRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txNroRegistro.Location = New System.Drawing.Point(296, 28)
	Me.txNroRegistro.MaxLength = 9
	Me.txNroRegistro.Name = "txNroRegistro"
	Me.txNroRegistro.Size = New System.Drawing.Size(101, 20)
	Me.txNroRegistro.TabIndex = 24
	'
	'Label3
	'
	Me.Label3.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
	Me.Label3.AutoSize = True
	Me.Label3.BackColor = System.Drawing.SystemColors.Window
	Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
	Me.Label3.Location = New System.Drawing.Point(5, 12)
	Me.Label3.Name = "Label3"
	Me.Label3.Size = New System.Drawing.Size(73, 13)
	Me.Label3.TabIndex = 33
	Me.Label3.Text = "Cod. Empresa"
	'
	'Label5
	'
	Me.Label5.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
	Me.Label5.AutoSize = True
	Me.Label5.BackColor = System.Drawing.SystemColors.Window
	Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
	Me.Label5.Location = New System.Drawing.Point(93, 12)
	Me.Label5.Name = "Label5"
	Me.Label5.Size = New System.Drawing.Size(50, 13)
	Me.Label5.TabIndex = 32
	Me.Label5.Text = "Nro. Filial"
	'
	'Label6
	'
	Me.Label6.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
	Me.Label6.AutoSize = True
	Me.Label6.BackColor = System.Drawing.SystemColors.Window
	Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
	Me.Label6.Location = New System.Drawing.Point(185, 12)
	Me.Label6.Name = "Label6"
	Me.Label6.Size = New System.Drawing.Size(75, 13)
	Me.Label6.TabIndex = 31
	Me.Label6.Text = "Nro. Matrícula"
	'
	'Label9
	'
	Me.Label9.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
	Me.Label9.AutoSize = True
	Me.Label9.BackColor = System.Drawing.SystemColors.Window
	Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
	Me.Label9.Location = New System.Drawing.Point(293, 12)
	Me.Label9.Name = "Label9"
	Me.Label9.Size = New System.Drawing.Size(46, 13)
	Me.Label9.TabIndex = 30
	Me.Label9.Text = "Registro"
	'
	'Frame3
	'
	Me.Frame3.BackColor = System.Drawing.SystemColors.Control
	Me.Frame3.Controls.Add(Me.txeDataCodigo)
	Me.Frame3.Controls.Add(Me.Label7)
	Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Frame3.Location = New System.Drawing.Point(8, 84)
	Me.Frame3.Name = "Frame3"
	Me.Frame3.Size = New System.Drawing.Size(137, 40)
	Me.Frame3.TabIndex = 20
	Me.Frame3.TabStop = False
	'
	'txeDataCodigo
	'
	Me.txeDataCodigo.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
	Me.txeDataCodigo.AllowPromptAsInput = False
	Me.txeDataCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txeDataCodigo.HidePromptOnLeave = True
	Me.txeDataCodigo.Location = New System.Drawing.Point(42, 12)
	Me.txeDataCodigo.Mask = "##/##/####"
	Me.txeDataCodigo.Name = "txeDataCodigo"
	Me.txeDataCodigo.ResetOnPrompt = False
	Me.txeDataCodigo.ResetOnSpace = False
	Me.txeDataCodigo.Size = New System.Drawing.Size(77, 20)
	Me.txeDataCodigo.TabIndex = 21
	Me.txeDataCodigo.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
	'
	'Label7
	'
	Me.Label7.AutoSize = True
	Me.Label7.BackColor = System.Drawing.SystemColors.Control
	Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Label7.Location = New System.Drawing.Point(8, 15)
	Me.Label7.Name = "Label7"
	Me.Label7.Size = New System.Drawing.Size(30, 13)
	Me.Label7.TabIndex = 22
	Me.Label7.Text = "Data"
	'
	'Frame2
	'
	Me.Frame2.BackColor = System.Drawing.SystemColors.Control
	Me.Frame2.Controls.Add(Me.txESGrauExp)
	Me.Frame2.Controls.Add(Me.cmdPLst_008)
	Me.Frame2.Controls.Add(Me.cmdPLst_007)
	Me.Frame2.Controls.Add(Me.txESCodCateg)
	Me.Frame2.Controls.Add(Me.Label14)
	Me.Frame2.Controls.Add(Me.lblESGrauExp)
	Me.Frame2.Controls.Add(Me.lblESCodCateg)
	Me.Frame2.Controls.Add(Me.Label10)
	Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Frame2.Location = New System.Drawing.Point(8, 264)
	Me.Frame2.Name = "Frame2"
	Me.Frame2.Size = New System.Drawing.Size(409, 77)
	Me.Frame2.TabIndex = 19
	Me.Frame2.TabStop = False
	Me.Frame2.Text = "eSocial"
	'
	'txESGrauExp
	'
	Me.txESGrauExp.Enabled = False
	Me.txESGrauExp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txESGrauExp.Location = New System.Drawing.Point(64, 48)
	Me.txESGrauExp.MaxLength = 35
	Me.txESGrauExp.Name = "txESGrauExp"
	Me.txESGrauExp.Size = New System.Drawing.Size(39, 20)
	Me.txESGrauExp.TabIndex = 39
	Me.txESGrauExp.TabStop = False
	'
	'cmdPLst_008
	'
	Me.cmdPLst_008.BackColor = System.Drawing.SystemColors.Control
	Me.cmdPLst_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.cmdPLst_008.ForeColor = System.Drawing.SystemColors.ControlText
	Me.cmdPLst_008.Location = New System.Drawing.Point(104, 47)
	Me.cmdPLst_008.Name = "cmdPLst_008"
	Me.cmdPLst_008.Picture = CType(resources.GetObject("cmdPLst_008.Picture"), System.Drawing.Image)
	Me.cmdPLst_008.Size = New System.Drawing.Size(24, 22)
	Me.cmdPLst_008.TabIndex = 38
	Me.cmdPLst_008.Text = "..."
	Me.cmdPLst_008.UseVisualStyleBackColor = False
	'
	'cmdPLst_007
	'
	Me.cmdPLst_007.BackColor = System.Drawing.SystemColors.Control
	Me.cmdPLst_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.cmdPLst_007.ForeColor = System.Drawing.SystemColors.ControlText
	Me.cmdPLst_007.Location = New System.Drawing.Point(104, 19)
	Me.cmdPLst_007.Name = "cmdPLst_007"
	Me.cmdPLst_007.Picture = CType(resources.GetObject("cmdPLst_007.Picture"), System.Drawing.Image)
	Me.cmdPLst_007.Size = New System.Drawing.Size(24, 22)
	Me.cmdPLst_007.TabIndex = 35
	Me.cmdPLst_007.Text = "..."
	Me.cmdPLst_007.UseVisualStyleBackColor = False
	'
	'txESCodCateg
	'
	Me.txESCodCateg.Enabled = False
	Me.txESCodCateg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txESCodCateg.Location = New System.Drawing.Point(64, 20)
	Me.txESCodCateg.MaxLength = 35
	Me.txESCodCateg.Name = "txESCodCateg"
	Me.txESCodCateg.Size = New System.Drawing.Size(39, 20)
	Me.txESCodCateg.TabIndex = 34
	Me.txESCodCateg.TabStop = False
	'
	'Label14
	'
	Me.Label14.AutoSize = True
	Me.Label14.BackColor = System.Drawing.SystemColors.Control
	Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Label14.Location = New System.Drawing.Point(7, 51)
	Me.Label14.Name = "Label14"
	Me.Label14.Size = New System.Drawing.Size(54, 13)
	Me.Label14.TabIndex = 41
	Me.Label14.Text = "Grau.Exp."
	'
	'lblESGrauExp
	'
	Me.lblESGrauExp.AutoSize = True
	Me.lblESGrauExp.BackColor = System.Drawing.SystemColors.Control
	Me.lblESGrauExp.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.lblESGrauExp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.lblESGrauExp.ForeColor = System.Drawing.Color.Blue
	Me.lblESGrauExp.Location = New System.Drawing.Point(129, 52)
	Me.lblESGrauExp.Name = "lblESGrauExp"
	Me.lblESGrauExp.Size = New System.Drawing.Size(72, 13)
	Me.lblESGrauExp.TabIndex = 40
	Me.lblESGrauExp.Text = "lblESGrauExp"
	'
	'lblESCodCateg
	'
	Me.lblESCodCateg.AutoSize = True
	Me.lblESCodCateg.BackColor = System.Drawing.SystemColors.Control
	Me.lblESCodCateg.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.lblESCodCateg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.lblESCodCateg.ForeColor = System.Drawing.Color.Blue
	Me.lblESCodCateg.Location = New System.Drawing.Point(129, 24)
	Me.lblESCodCateg.Name = "lblESCodCateg"
	Me.lblESCodCateg.Size = New System.Drawing.Size(78, 13)
	Me.lblESCodCateg.TabIndex = 37
	Me.lblESCodCateg.Text = "lblESCodCateg"
	'
	'Label10
	'
	Me.Label10.AutoSize = True
	Me.Label10.BackColor = System.Drawing.SystemColors.Control
	Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Label10.Location = New System.Drawing.Point(9, 23)
	Me.Label10.Name = "Label10"
	Me.Label10.Size = New System.Drawing.Size(52, 13)
	Me.Label10.TabIndex = 36
	Me.Label10.Text = "Categoria"
	'
	'Frame1
	'
	Me.Frame1.BackColor = System.Drawing.SystemColors.Control
	Me.Frame1.Controls.Add(Me.cmdPLst_001)
	Me.Frame1.Controls.Add(Me.txCategoria)
	Me.Frame1.Controls.Add(Me.txClasseContrib)
	Me.Frame1.Controls.Add(Me.txOcorrencia)
	Me.Frame1.Controls.Add(Me.cmdPLst_000)
	Me.Frame1.Controls.Add(Me.txCodGPS)
	Me.Frame1.Controls.Add(Me.cmdPLst_002)
	Me.Frame1.Controls.Add(Me.lblCategoria)
	Me.Frame1.Controls.Add(Me.Label1)
	Me.Frame1.Controls.Add(Me.Label2)
	Me.Frame1.Controls.Add(Me.Label4)
	Me.Frame1.Controls.Add(Me.lblOcorrencia)
	Me.Frame1.Controls.Add(Me.Label8)
	Me.Frame1.Controls.Add(Me.lblGps)
	Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Frame1.Location = New System.Drawing.Point(8, 128)
	Me.Frame1.Name = "Frame1"
	Me.Frame1.Size = New System.Drawing.Size(409, 129)
	Me.Frame1.TabIndex = 4
	Me.Frame1.TabStop = False
	Me.Frame1.Text = "Gfip"
	'
	'cmdPLst_001
	'
	Me.cmdPLst_001.BackColor = System.Drawing.SystemColors.Control
	Me.cmdPLst_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.cmdPLst_001.ForeColor = System.Drawing.SystemColors.ControlText
	Me.cmdPLst_001.Location = New System.Drawing.Point(104, 19)
	Me.cmdPLst_001.Name = "cmdPLst_001"
	Me.cmdPLst_001.Picture = CType(resources.GetObject("cmdPLst_001.Picture"), System.Drawing.Image)
	Me.cmdPLst_001.Size = New System.Drawing.Size(24, 22)
	Me.cmdPLst_001.TabIndex = 11
	Me.cmdPLst_001.Text = "..."
	Me.cmdPLst_001.UseVisualStyleBackColor = False
	'
	'txCategoria
	'
	Me.txCategoria.Enabled = False
	Me.txCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txCategoria.Location = New System.Drawing.Point(64, 20)
	Me.txCategoria.MaxLength = 35
	Me.txCategoria.Name = "txCategoria"
	Me.txCategoria.Size = New System.Drawing.Size(39, 20)
	Me.txCategoria.TabIndex = 10
	Me.txCategoria.TabStop = False
	'
	'txClasseContrib
	'
	Me.txClasseContrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txClasseContrib.Location = New System.Drawing.Point(64, 48)
	Me.txClasseContrib.MaxLength = 2
	Me.txClasseContrib.Name = "txClasseContrib"
	Me.txClasseContrib.Size = New System.Drawing.Size(65, 20)
	Me.txClasseContrib.TabIndex = 9
	'
	'txOcorrencia
	'
	Me.txOcorrencia.Enabled = False
	Me.txOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txOcorrencia.Location = New System.Drawing.Point(64, 72)
	Me.txOcorrencia.MaxLength = 35
	Me.txOcorrencia.Name = "txOcorrencia"
	Me.txOcorrencia.Size = New System.Drawing.Size(39, 20)
	Me.txOcorrencia.TabIndex = 8
	Me.txOcorrencia.TabStop = False
	'
	'cmdPLst_000
	'
	Me.cmdPLst_000.BackColor = System.Drawing.SystemColors.Control
	Me.cmdPLst_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.cmdPLst_000.ForeColor = System.Drawing.SystemColors.ControlText
	Me.cmdPLst_000.Location = New System.Drawing.Point(104, 71)
	Me.cmdPLst_000.Name = "cmdPLst_000"
	Me.cmdPLst_000.Picture = CType(resources.GetObject("cmdPLst_000.Picture"), System.Drawing.Image)
	Me.cmdPLst_000.Size = New System.Drawing.Size(24, 22)
	Me.cmdPLst_000.TabIndex = 7
	Me.cmdPLst_000.Text = "..."
	Me.cmdPLst_000.UseVisualStyleBackColor = False
	'
	'txCodGPS
	'
	Me.txCodGPS.Enabled = False
	Me.txCodGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txCodGPS.Location = New System.Drawing.Point(64, 100)
	Me.txCodGPS.MaxLength = 35
	Me.txCodGPS.Name = "txCodGPS"
	Me.txCodGPS.Size = New System.Drawing.Size(39, 20)
	Me.txCodGPS.TabIndex = 6
	Me.txCodGPS.TabStop = False
	'
	'cmdPLst_002
	'
	Me.cmdPLst_002.BackColor = System.Drawing.SystemColors.Control
	Me.cmdPLst_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.cmdPLst_002.ForeColor = System.Drawing.SystemColors.ControlText
	Me.cmdPLst_002.Location = New System.Drawing.Point(104, 99)
	Me.cmdPLst_002.Name = "cmdPLst_002"
	Me.cmdPLst_002.Picture = CType(resources.GetObject("cmdPLst_002.Picture"), System.Drawing.Image)
	Me.cmdPLst_002.Size = New System.Drawing.Size(24, 22)
	Me.cmdPLst_002.TabIndex = 5
	Me.cmdPLst_002.Text = "..."
	Me.cmdPLst_002.UseVisualStyleBackColor = False
	'
	'lblCategoria
	'
	Me.lblCategoria.AutoSize = True
	Me.lblCategoria.BackColor = System.Drawing.SystemColors.Control
	Me.lblCategoria.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.lblCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.lblCategoria.ForeColor = System.Drawing.Color.Blue
	Me.lblCategoria.Location = New System.Drawing.Point(129, 24)
	Me.lblCategoria.Name = "lblCategoria"
	Me.lblCategoria.Size = New System.Drawing.Size(62, 13)
	Me.lblCategoria.TabIndex = 18
	Me.lblCategoria.Text = "lblCategoria"
	'
	'Label1
	'
	Me.Label1.AutoSize = True
	Me.Label1.BackColor = System.Drawing.SystemColors.Control
	Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Label1.Location = New System.Drawing.Point(9, 23)
	Me.Label1.Name = "Label1"
	Me.Label1.Size = New System.Drawing.Size(52, 13)
	Me.Label1.TabIndex = 17
	Me.Label1.Text = "Categoria"
	'
	'Label2
	'
	Me.Label2.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
	Me.Label2.AutoSize = True
	Me.Label2.BackColor = System.Drawing.SystemColors.Window
	Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
	Me.Label2.Location = New System.Drawing.Point(23, 51)
	Me.Label2.Name = "Label2"
	Me.Label2.Size = New System.Drawing.Size(38, 13)
	Me.Label2.TabIndex = 16
	Me.Label2.Text = "Classe"
	'
	'Label4
	'
	Me.Label4.AutoSize = True
	Me.Label4.BackColor = System.Drawing.SystemColors.Control
	Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Label4.Location = New System.Drawing.Point(2, 75)
	Me.Label4.Name = "Label4"
	Me.Label4.Size = New System.Drawing.Size(59, 13)
	Me.Label4.TabIndex = 15
	Me.Label4.Text = "Ocorrência"
	'
	'lblOcorrencia
	'
	Me.lblOcorrencia.AutoSize = True
	Me.lblOcorrencia.BackColor = System.Drawing.SystemColors.Control
	Me.lblOcorrencia.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.lblOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.lblOcorrencia.ForeColor = System.Drawing.Color.Blue
	Me.lblOcorrencia.Location = New System.Drawing.Point(129, 76)
	Me.lblOcorrencia.Name = "lblOcorrencia"
	Me.lblOcorrencia.Size = New System.Drawing.Size(69, 13)
	Me.lblOcorrencia.TabIndex = 14
	Me.lblOcorrencia.Text = "lblOcorrencia"
	'
	'Label8
	'
	Me.Label8.AutoSize = True
	Me.Label8.BackColor = System.Drawing.SystemColors.Control
	Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Label8.Location = New System.Drawing.Point(32, 103)
	Me.Label8.Name = "Label8"
	Me.Label8.Size = New System.Drawing.Size(29, 13)
	Me.Label8.TabIndex = 13
	Me.Label8.Text = "GPS"
	'
	'lblGps
	'
	Me.lblGps.AutoSize = True
	Me.lblGps.BackColor = System.Drawing.SystemColors.Control
	Me.lblGps.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.lblGps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.lblGps.ForeColor = System.Drawing.Color.Blue
	Me.lblGps.Location = New System.Drawing.Point(129, 104)
	Me.lblGps.Name = "lblGps"
	Me.lblGps.Size = New System.Drawing.Size(36, 13)
	Me.lblGps.TabIndex = 12
	Me.lblGps.Text = "lblGps"
	'
	'PL1
	'
	Me.PL1.BackColor = System.Drawing.SystemColors.Control
	Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.PL1.InvisibleAtRuntime = True
	Me.PL1.KeyPreview = True
	Me.PL1.Location = New System.Drawing.Point(312, 96)
	Me.PL1.Name = "PL1"
	Me.PL1.Size = New System.Drawing.Size(22, 22)
	Me.PL1.TabIndex = 49
	'
	'Picture1
	'
	Me.Picture1.BackColor = System.Drawing.SystemColors.Window
	Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
	Me.Picture1.Controls.Add(Me.lblTitulo)
	Me.Picture1.Controls.Add(Me.Label11)
	Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
	Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Picture1.Location = New System.Drawing.Point(0, 0)
	Me.Picture1.Name = "Picture1"
	Me.Picture1.Size = New System.Drawing.Size(937, 49)
	Me.Picture1.TabIndex = 0
	'
	'lblTitulo
	'
	Me.lblTitulo.AutoSize = True
	Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
	Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
	Me.lblTitulo.Location = New System.Drawing.Point(8, 4)
	Me.lblTitulo.Name = "lblTitulo"
	Me.lblTitulo.Size = New System.Drawing.Size(138, 13)
	Me.lblTitulo.TabIndex = 1
	Me.lblTitulo.Text = "Histórico Códigos GFIP"
	'
	'Label11
	'
	Me.Label11.AutoSize = True
	Me.Label11.BackColor = System.Drawing.SystemColors.Control
	Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
	Me.Label11.Location = New System.Drawing.Point(20, 24)
	Me.Label11.Name = "Label11"
	Me.Label11.Size = New System.Drawing.Size(187, 13)
	Me.Label11.TabIndex = 2
	Me.Label11.Text = "Edição do histórico dos códigos GFIP."
	'
	'CRTBAR1
	'
	Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
	Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
	Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
	Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
	Me.CRTBAR1.Name = "CRTBAR1"
	Me.CRTBAR1.Size = New System.Drawing.Size(937, 39)
	Me.CRTBAR1.TabIndex = 3
	'
	'txeDataDocumento
	'
	Me.txeDataDocumento.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
	Me.txeDataDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txeDataDocumento.HidePromptOnLeave = True
	Me.txeDataDocumento.Location = New System.Drawing.Point(689, 136)
	Me.txeDataDocumento.Mask = "##/##/####"
	Me.txeDataDocumento.Name = "txeDataDocumento"
	Me.txeDataDocumento.ResetOnPrompt = False
	Me.txeDataDocumento.ResetOnSpace = False
	Me.txeDataDocumento.Size = New System.Drawing.Size(77, 20)
	Me.txeDataDocumento.TabIndex = 49
	Me.txeDataDocumento.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
	'
	'txeDataRetroativa
	'
	Me.txeDataRetroativa.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
	Me.txeDataRetroativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.txeDataRetroativa.HidePromptOnLeave = True
	Me.txeDataRetroativa.Location = New System.Drawing.Point(853, 136)
	Me.txeDataRetroativa.Mask = "##/##/####"
	Me.txeDataRetroativa.Name = "txeDataRetroativa"
	Me.txeDataRetroativa.ResetOnPrompt = False
	Me.txeDataRetroativa.ResetOnSpace = False
	Me.txeDataRetroativa.Size = New System.Drawing.Size(77, 20)
	Me.txeDataRetroativa.TabIndex = 52
	Me.txeDataRetroativa.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
	'
	'Label17
	'
	Me.Label17.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
	Me.Label17.AutoSize = True
	Me.Label17.BackColor = System.Drawing.SystemColors.Window
	Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label17.ForeColor = System.Drawing.SystemColors.WindowText
	Me.Label17.Location = New System.Drawing.Point(768, 139)
	Me.Label17.Name = "Label17"
	Me.Label17.Size = New System.Drawing.Size(82, 13)
	Me.Label17.TabIndex = 53
	Me.Label17.Text = "Data Retroativa"
	'
	'Label16
	'
	Me.Label16.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
	Me.Label16.AutoSize = True
	Me.Label16.BackColor = System.Drawing.SystemColors.Window
	Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label16.ForeColor = System.Drawing.SystemColors.WindowText
	Me.Label16.Location = New System.Drawing.Point(656, 139)
	Me.Label16.Name = "Label16"
	Me.Label16.Size = New System.Drawing.Size(30, 13)
	Me.Label16.TabIndex = 51
	Me.Label16.Text = "Data"
	'
	'Label15
	'
	Me.Label15.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
	Me.Label15.AutoSize = True
	Me.Label15.BackColor = System.Drawing.SystemColors.Window
	Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
	Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.Label15.ForeColor = System.Drawing.SystemColors.WindowText
	Me.Label15.Location = New System.Drawing.Point(431, 139)
	Me.Label15.Name = "Label15"
	Me.Label15.Size = New System.Drawing.Size(117, 13)
	Me.Label15.TabIndex = 50
	Me.Label15.Text = "Número do Documento"
	'
	'f76HistoricoCodGfipEdita
	'
	Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
	Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
	Me.ClientSize = New System.Drawing.Size(937, 410)
	Me.Controls.Add(Me.CRTBAR1)
	Me.Controls.Add(Me.Picture1)
	Me.Controls.Add(Me.txNumeroDocumento)
	Me.Controls.Add(Me.Frame5)
	Me.Controls.Add(Me.Frame4)
	Me.Controls.Add(Me.Frame3)
	Me.Controls.Add(Me.Frame2)
	Me.Controls.Add(Me.Frame1)
	Me.Controls.Add(Me.PL1)
	Me.Controls.Add(Me.txeDataDocumento)
	Me.Controls.Add(Me.txeDataRetroativa)
	Me.Controls.Add(Me.Label17)
	Me.Controls.Add(Me.Label16)
	Me.Controls.Add(Me.Label15)
	Me.HelpContextID = 40208100
	Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
	Me.Location = New System.Drawing.Point(0, -3)
	Me.MaxButton = False
	Me.MinButton = False
	Me.MinimizeBox = False
	Me.Name = "f76HistoricoCodGfipEdita"
	Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
	Me.Tag = "8302000"
	Me.Text = "Histórico Códigos GFIP"
	Me.Frame5.ResumeLayout(False)
	Me.Frame5.PerformLayout
	Me.Frame4.ResumeLayout(False)
	Me.Frame4.PerformLayout
	Me.Frame3.ResumeLayout(False)
	Me.Frame3.PerformLayout
	Me.Frame2.ResumeLayout(False)
	Me.Frame2.PerformLayout
	Me.Frame1.ResumeLayout(False)
	Me.Frame1.PerformLayout
	CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit
	CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit
	Me.Picture1.ResumeLayout(False)
	Me.Picture1.PerformLayout
	CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit
	Me.ResumeLayout(False)
	Me.PerformLayout

End Sub
    Public WithEvents txNumeroDocumento As VBLibrary.VB6TextBox
    Public WithEvents Frame5 As VBLibrary.VB6Frame
    Public WithEvents cmdPLst_009 As VBLibrary.VB6CommandButton
    Public WithEvents txtObservacaoDoc As VBLibrary.VB6TextBox
    Public WithEvents txTipoMovimento As VBLibrary.VB6TextBox
    Public WithEvents Label13 As VBLibrary.VB6Label
    Public WithEvents Label12 As VBLibrary.VB6Label
    Public WithEvents lblTipoMovimento As VBLibrary.VB6Label
    Public WithEvents Frame4 As VBLibrary.VB6Frame
    Public WithEvents cmdPLst_006 As VBLibrary.VB6CommandButton
    Public WithEvents cmdPLst_005 As VBLibrary.VB6CommandButton
    Public WithEvents txCodEmpresa As VBLibrary.VB6TextBox
    Public WithEvents txNroFilial As VBLibrary.VB6TextBox
    Public WithEvents txNroMatric As VBLibrary.VB6TextBox
    Public WithEvents txNroRegistro As VBLibrary.VB6TextBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Frame3 As VBLibrary.VB6Frame
    Public WithEvents txeDataCodigo As VBLibrary.VB6MaskEdBox
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents txESGrauExp As VBLibrary.VB6TextBox
    Public WithEvents cmdPLst_008 As VBLibrary.VB6CommandButton
    Public WithEvents cmdPLst_007 As VBLibrary.VB6CommandButton
    Public WithEvents txESCodCateg As VBLibrary.VB6TextBox
    Public WithEvents Label14 As VBLibrary.VB6Label
    Public WithEvents lblESGrauExp As VBLibrary.VB6Label
    Public WithEvents lblESCodCateg As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents cmdPLst_001 As VBLibrary.VB6CommandButton
    Public WithEvents txCategoria As VBLibrary.VB6TextBox
    Public WithEvents txClasseContrib As VBLibrary.VB6TextBox
    Public WithEvents txOcorrencia As VBLibrary.VB6TextBox
    Public WithEvents cmdPLst_000 As VBLibrary.VB6CommandButton
    Public WithEvents txCodGPS As VBLibrary.VB6TextBox
    Public WithEvents cmdPLst_002 As VBLibrary.VB6CommandButton
    Public WithEvents lblCategoria As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents lblOcorrencia As VBLibrary.VB6Label
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents lblGps As VBLibrary.VB6Label
    Public WithEvents PL1 As CRPLst80.PL
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents txeDataDocumento As VBLibrary.VB6MaskEdBox
    Public WithEvents txeDataRetroativa As VBLibrary.VB6MaskEdBox
    Public WithEvents Label17 As VBLibrary.VB6Label
    Public WithEvents Label16 As VBLibrary.VB6Label
    Public WithEvents Label15 As VBLibrary.VB6Label
End Class
