Imports VBLibrary

Partial Friend Class f77GRPSCadastro
    Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77GRPSCadastro))
        Me.chkDesabilitada = New VBLibrary.VB6CheckBox
        Me.cmdPList_000 = New VBLibrary.VB6CommandButton
        Me.txGrpDenom = New VBLibrary.VB6TextBox
        Me.txCodGRPS = New VBLibrary.VB6TextBox
        Me.cmdMapaGps = New VBLibrary.VB6CommandButton
        Me.Picture1 = New VBLibrary.VB6PictureBox
        Me.Label27 = New VBLibrary.VB6Label
        Me.Label28 = New VBLibrary.VB6Label
        Me.PL1 = New CRPLst80.PL
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.Label3 = New VBLibrary.VB6Label
        Me.Label1 = New VBLibrary.VB6Label
        Me.SSTab1 = New VBLibrary.VB6SSTab
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.Frame1 = New VBLibrary.VB6Frame
        Me.cmdRetComp = New VBLibrary.VB6CommandButton
        Me.cmdParametros = New VBLibrary.VB6CommandButton
        Me.frInfCompl = New VBLibrary.VB6Frame
        Me.txGrpLin4 = New VBLibrary.VB6TextBox
        Me.txGrpLin3 = New VBLibrary.VB6TextBox
        Me.txGrpLin2 = New VBLibrary.VB6TextBox
        Me.txGrpLin1 = New VBLibrary.VB6TextBox
        Me.Label9 = New VBLibrary.VB6Label
        Me.Label8 = New VBLibrary.VB6Label
        Me.Label7 = New VBLibrary.VB6Label
        Me.Label6 = New VBLibrary.VB6Label
        Me.frCodGRPS = New VBLibrary.VB6Frame
        Me.txCodTerc = New VBLibrary.VB6TextBox
        Me.txCodSAT = New VBLibrary.VB6TextBox
        Me.txCodFPAS = New VBLibrary.VB6TextBox
        Me.txAliqSAT = New VBLibrary.VB6TextBox
        Me.txPercIsencao = New VBLibrary.VB6TextBox
        Me.txCodPgGPS = New VBLibrary.VB6TextBox
        Me.Label13 = New VBLibrary.VB6Label
        Me.Label12 = New VBLibrary.VB6Label
        Me.Label11 = New VBLibrary.VB6Label
        Me.Label23 = New VBLibrary.VB6Label
        Me.Label24 = New VBLibrary.VB6Label
        Me.Label25 = New VBLibrary.VB6Label
        Me.CmdInfCplBco = New VBLibrary.VB6CommandButton
        Me.cmdPList_002 = New VBLibrary.VB6CommandButton
        Me.txCodRec = New VBLibrary.VB6TextBox
        Me.frTipRecolh = New VBLibrary.VB6Frame
        Me.opTpRecolh_000 = New VBLibrary.VB6OptionButton
        Me.opTpRecolh_001 = New VBLibrary.VB6OptionButton
        Me.opTpRecolh_002 = New VBLibrary.VB6OptionButton
        Me.frRecolhCEI = New VBLibrary.VB6Frame
        Me.frTomador = New VBLibrary.VB6Frame
        Me.opTpEmp_000 = New VBLibrary.VB6OptionButton
        Me.opTpEmp_001 = New VBLibrary.VB6OptionButton
        Me.txRazaoSocial = New VBLibrary.VB6TextBox
        Me.txeCEITom = New VBLibrary.VB6MaskEdBox
        Me.txeCGCTom = New VBLibrary.VB6MaskEdBox
        Me.Label16 = New VBLibrary.VB6Label
        Me.lbCEI = New VBLibrary.VB6Label
        Me.lbCGC = New VBLibrary.VB6Label
        Me.txFax = New VBLibrary.VB6TextBox
        Me.txTelefone = New VBLibrary.VB6TextBox
        Me.txEndRua = New VBLibrary.VB6TextBox
        Me.txEndNumero = New VBLibrary.VB6TextBox
        Me.txEndComplem = New VBLibrary.VB6TextBox
        Me.txEndBairro = New VBLibrary.VB6TextBox
        Me.txEndCidade = New VBLibrary.VB6TextBox
        Me.txEndEstado = New VBLibrary.VB6TextBox
        Me.txRamal = New VBLibrary.VB6TextBox
        Me.cmdPList_001 = New VBLibrary.VB6CommandButton
        Me.txeEndCep = New VBLibrary.VB6MaskEdBox
        Me.txeCodMunIBGE = New VBLibrary.VB6MaskEdBox
        Me.frCEI = New VBLibrary.VB6Frame
        Me.opTpRecCEI_001 = New VBLibrary.VB6OptionButton
        Me.opTpRecCEI_000 = New VBLibrary.VB6OptionButton
        Me.txeCei = New VBLibrary.VB6MaskEdBox
        Me.Label2 = New VBLibrary.VB6Label
        Me.Label21 = New VBLibrary.VB6Label
        Me.Label20 = New VBLibrary.VB6Label
        Me.Label19 = New VBLibrary.VB6Label
        Me.Label18 = New VBLibrary.VB6Label
        Me.Label17 = New VBLibrary.VB6Label
        Me.Label10 = New VBLibrary.VB6Label
        Me.Label4 = New VBLibrary.VB6Label
        Me.Label14 = New VBLibrary.VB6Label
        Me.Label15 = New VBLibrary.VB6Label
        Me.Label5 = New VBLibrary.VB6Label
        Me.Label26 = New VBLibrary.VB6Label
        Me.lbCodRec = New VBLibrary.VB6Label
        Me.Label22 = New VBLibrary.VB6Label
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.Label29 = New VBLibrary.VB6Label
        Me.Label38 = New VBLibrary.VB6Label
        Me.frESInfCompl = New VBLibrary.VB6Frame
        Me.SSTab2 = New VBLibrary.VB6SSTab
        Me.SSTab2_TabPage0 = New System.Windows.Forms.TabPage
        Me.Label49 = New VBLibrary.VB6Label
        Me.Label51 = New VBLibrary.VB6Label
        Me.Label52 = New VBLibrary.VB6Label
        Me.Label53 = New VBLibrary.VB6Label
        Me.Label50 = New VBLibrary.VB6Label
        Me.Label54 = New VBLibrary.VB6Label
        Me.Label55 = New VBLibrary.VB6Label
        Me.Label56 = New VBLibrary.VB6Label
        Me.Label57 = New VBLibrary.VB6Label
        Me.Label58 = New VBLibrary.VB6Label
        Me.Label59 = New VBLibrary.VB6Label
        Me.txeESCodMunIBGE = New VBLibrary.VB6MaskEdBox
        Me.txeESEndCep = New VBLibrary.VB6MaskEdBox
        Me.txESFax = New VBLibrary.VB6TextBox
        Me.txESRamal = New VBLibrary.VB6TextBox
        Me.txESTelefone = New VBLibrary.VB6TextBox
        Me.cmdPList_003 = New VBLibrary.VB6CommandButton
        Me.txESEndEstado = New VBLibrary.VB6TextBox
        Me.txESEndCidade = New VBLibrary.VB6TextBox
        Me.txESEndBairro = New VBLibrary.VB6TextBox
        Me.txESEndComplem = New VBLibrary.VB6TextBox
        Me.txESEndNumero = New VBLibrary.VB6TextBox
        Me.txESEndRua = New VBLibrary.VB6TextBox
        Me.txESCodTpLograd = New VBLibrary.VB6TextBox
        Me.cmdPList_004 = New VBLibrary.VB6CommandButton
        Me.txESDenTpLograd = New VBLibrary.VB6TextBox
        Me.SSTab2_TabPage1 = New System.Windows.Forms.TabPage
        Me.frContratante = New VBLibrary.VB6Frame
        Me.Frame2 = New VBLibrary.VB6Frame
        Me.opTipoInscrContratante_001 = New VBLibrary.VB6OptionButton
        Me.opTipoInscrContratante_000 = New VBLibrary.VB6OptionButton
        Me.txeESContrCNPJ = New VBLibrary.VB6MaskEdBox
        Me.txeESContrCPF = New VBLibrary.VB6MaskEdBox
        Me.frProprietario = New VBLibrary.VB6Frame
        Me.Frame3 = New VBLibrary.VB6Frame
        Me.opTipoInscrProprietario_001 = New VBLibrary.VB6OptionButton
        Me.opTipoInscrProprietario_000 = New VBLibrary.VB6OptionButton
        Me.txeESProprCNPJ = New VBLibrary.VB6MaskEdBox
        Me.txeESProprCPF = New VBLibrary.VB6MaskEdBox
        Me.SSTab2_TabPage2 = New System.Windows.Forms.TabPage
        Me.Frame7 = New VBLibrary.VB6Frame
        Me.Frame8 = New VBLibrary.VB6Frame
        Me.cmdAqsProducao = New VBLibrary.VB6CommandButton
        Me.cmdComProducao = New VBLibrary.VB6CommandButton
        Me.SSTab2_TabPage3 = New System.Windows.Forms.TabPage
        Me.frESTomador = New VBLibrary.VB6Frame
        Me.txeESCGCTom = New VBLibrary.VB6MaskEdBox
        Me.Frame5 = New VBLibrary.VB6Frame
        Me.opESTpEmpTom_001 = New VBLibrary.VB6OptionButton
        Me.opESTpEmpTom_000 = New VBLibrary.VB6OptionButton
        Me.txESRazaoSocial = New VBLibrary.VB6TextBox
        Me.txeESCPFTom = New VBLibrary.VB6MaskEdBox
        Me.lbESCEI = New VBLibrary.VB6Label
        Me.Label47 = New VBLibrary.VB6Label
        Me.lbESCGC = New VBLibrary.VB6Label
        Me.frBranco = New VBLibrary.VB6Frame
        Me.Label39 = New VBLibrary.VB6Label
        Me.frESCei = New VBLibrary.VB6Frame
        Me.Frame4 = New VBLibrary.VB6Frame
        Me.opIdSubstContrPatrObra_001 = New VBLibrary.VB6OptionButton
        Me.opIdSubstContrPatrObra_000 = New VBLibrary.VB6OptionButton
        Me.txeESCei = New VBLibrary.VB6MaskEdBox
        Me.Label48 = New VBLibrary.VB6Label
        Me.frESCAEPF = New VBLibrary.VB6Frame
        Me.Frame9 = New VBLibrary.VB6Frame
        Me.OpTpCaepf_002 = New VBLibrary.VB6OptionButton
        Me.OpTpCaepf_001 = New VBLibrary.VB6OptionButton
        Me.OpTpCaepf_000 = New VBLibrary.VB6OptionButton
        Me.Frame6 = New VBLibrary.VB6Frame
        Me.txeESCAEPF = New VBLibrary.VB6MaskEdBox
        Me.Label35 = New VBLibrary.VB6Label
        Me.cbESTipoRecolhimento = New VBLibrary.VB6ComboBox
        Me.frESCodGRPS = New VBLibrary.VB6Frame
        Me.txESAliqTerc = New VBLibrary.VB6TextBox
        Me.txESFAP = New VBLibrary.VB6TextBox
        Me.txESCNAEPrep = New VBLibrary.VB6TextBox
        Me.txESAliqRATAjust = New VBLibrary.VB6TextBox
        Me.txESAliqRAT = New VBLibrary.VB6TextBox
        Me.txESCodTerc = New VBLibrary.VB6TextBox
        Me.txESCodFPAS = New VBLibrary.VB6TextBox
        Me.Label37 = New VBLibrary.VB6Label
        Me.Label36 = New VBLibrary.VB6Label
        Me.Label34 = New VBLibrary.VB6Label
        Me.Label31 = New VBLibrary.VB6Label
        Me.Label33 = New VBLibrary.VB6Label
        Me.Label32 = New VBLibrary.VB6Label
        Me.Label30 = New VBLibrary.VB6Label
        Me.cbFilial = New VBLibrary.VB6ComboBox
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.frInfCompl.SuspendLayout()
        Me.frCodGRPS.SuspendLayout()
        Me.frTipRecolh.SuspendLayout()
        Me.frRecolhCEI.SuspendLayout()
        Me.frTomador.SuspendLayout()
        Me.frCEI.SuspendLayout()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.frESInfCompl.SuspendLayout()
        CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab2.SuspendLayout()
        Me.SSTab2_TabPage0.SuspendLayout()
        Me.SSTab2_TabPage1.SuspendLayout()
        Me.frContratante.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.frProprietario.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SSTab2_TabPage2.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.frESTomador.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.frBranco.SuspendLayout()
        Me.frESCei.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.frESCAEPF.SuspendLayout()
        Me.Frame9.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.frESCodGRPS.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkDesabilitada
        '
        Me.chkDesabilitada.BackColor = System.Drawing.SystemColors.Control
        Me.chkDesabilitada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDesabilitada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDesabilitada.Location = New System.Drawing.Point(447, 90)
        Me.chkDesabilitada.Name = "chkDesabilitada"
        Me.chkDesabilitada.Size = New System.Drawing.Size(115, 16)
        Me.chkDesabilitada.TabIndex = 5
        Me.chkDesabilitada.Text = "GPS Desabilitada"
        Me.chkDesabilitada.UseVisualStyleBackColor = False
        '
        'cmdPList_000
        '
        Me.cmdPList_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList_000.DisabledPicture = CType(resources.GetObject("cmdPList_000.DisabledPicture"), System.Drawing.Image)
        Me.cmdPList_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList_000.Location = New System.Drawing.Point(60, 106)
        Me.cmdPList_000.Name = "cmdPList_000"
        Me.cmdPList_000.Picture = CType(resources.GetObject("cmdPList_000.Picture"), System.Drawing.Image)
        Me.cmdPList_000.Size = New System.Drawing.Size(24, 22)
        Me.cmdPList_000.TabIndex = 4
        Me.cmdPList_000.Text = "..."
        Me.cmdPList_000.UseVisualStyleBackColor = False
        '
        'txGrpDenom
        '
        Me.txGrpDenom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txGrpDenom.Location = New System.Drawing.Point(92, 107)
        Me.txGrpDenom.MaxLength = 60
        Me.txGrpDenom.Name = "txGrpDenom"
        Me.txGrpDenom.Size = New System.Drawing.Size(465, 20)
        Me.txGrpDenom.TabIndex = 1
        Me.txGrpDenom.Text = " "
        '
        'txCodGRPS
        '
        Me.txCodGRPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodGRPS.Location = New System.Drawing.Point(8, 107)
        Me.txCodGRPS.MaxLength = 4
        Me.txCodGRPS.Name = "txCodGRPS"
        Me.txCodGRPS.Size = New System.Drawing.Size(49, 20)
        Me.txCodGRPS.TabIndex = 0
        Me.txCodGRPS.Text = " "
        '
        'cmdMapaGps
        '
        Me.cmdMapaGps.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMapaGps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMapaGps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMapaGps.Location = New System.Drawing.Point(9, 583)
        Me.cmdMapaGps.Name = "cmdMapaGps"
        Me.cmdMapaGps.Size = New System.Drawing.Size(162, 22)
        Me.cmdMapaGps.TabIndex = 10
        Me.cmdMapaGps.Text = "Mapa de GPS da Empresa"
        Me.cmdMapaGps.UseVisualStyleBackColor = False
        '
        'Picture1
        '
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.Label27)
        Me.Picture1.Controls.Add(Me.Label28)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(566, 49)
        Me.Picture1.TabIndex = 6
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(12, 4)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(209, 13)
        Me.Label27.TabIndex = 7
        Me.Label27.Text = "Cadastro de GPS/Estabelecimentos"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(32, 24)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(200, 13)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "Cadastro de Guias da Previdência Social"
        '
        'PL1
        '
        Me.PL1.BackColor = System.Drawing.SystemColors.Control
        Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PL1.InvisibleAtRuntime = True
        Me.PL1.KeyPreview = True
        Me.PL1.Location = New System.Drawing.Point(420, 84)
        Me.PL1.Name = "PL1"
        Me.PL1.Size = New System.Drawing.Size(22, 22)
        Me.PL1.TabIndex = 12
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(566, 39)
        Me.CRTBAR1.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(89, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Denominação"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 91)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Código Guia"
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(8, 135)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(557, 444)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 13
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame1)
        Me.SSTab1_TabPage0.Controls.Add(Me.frInfCompl)
        Me.SSTab1_TabPage0.Controls.Add(Me.frCodGRPS)
        Me.SSTab1_TabPage0.Controls.Add(Me.CmdInfCplBco)
        Me.SSTab1_TabPage0.Controls.Add(Me.cmdPList_002)
        Me.SSTab1_TabPage0.Controls.Add(Me.txCodRec)
        Me.SSTab1_TabPage0.Controls.Add(Me.frTipRecolh)
        Me.SSTab1_TabPage0.Controls.Add(Me.frRecolhCEI)
        Me.SSTab1_TabPage0.Controls.Add(Me.lbCodRec)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label22)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(549, 416)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Guia Previdência Social"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdRetComp)
        Me.Frame1.Controls.Add(Me.cmdParametros)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(248, 340)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(289, 49)
        Me.Frame1.TabIndex = 151
        Me.Frame1.TabStop = False
        '
        'cmdRetComp
        '
        Me.cmdRetComp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRetComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRetComp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRetComp.Location = New System.Drawing.Point(8, 16)
        Me.cmdRetComp.Name = "cmdRetComp"
        Me.cmdRetComp.Size = New System.Drawing.Size(129, 22)
        Me.cmdRetComp.TabIndex = 153
        Me.cmdRetComp.Text = "Complementação Guias"
        Me.cmdRetComp.UseVisualStyleBackColor = False
        '
        'cmdParametros
        '
        Me.cmdParametros.BackColor = System.Drawing.SystemColors.Control
        Me.cmdParametros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdParametros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdParametros.Location = New System.Drawing.Point(148, 16)
        Me.cmdParametros.Name = "cmdParametros"
        Me.cmdParametros.Size = New System.Drawing.Size(129, 21)
        Me.cmdParametros.TabIndex = 152
        Me.cmdParametros.Text = "Parâmetros"
        Me.cmdParametros.UseVisualStyleBackColor = False
        '
        'frInfCompl
        '
        Me.frInfCompl.BackColor = System.Drawing.SystemColors.Control
        Me.frInfCompl.Controls.Add(Me.txGrpLin4)
        Me.frInfCompl.Controls.Add(Me.txGrpLin3)
        Me.frInfCompl.Controls.Add(Me.txGrpLin2)
        Me.frInfCompl.Controls.Add(Me.txGrpLin1)
        Me.frInfCompl.Controls.Add(Me.Label9)
        Me.frInfCompl.Controls.Add(Me.Label8)
        Me.frInfCompl.Controls.Add(Me.Label7)
        Me.frInfCompl.Controls.Add(Me.Label6)
        Me.frInfCompl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frInfCompl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frInfCompl.Location = New System.Drawing.Point(12, 184)
        Me.frInfCompl.Name = "frInfCompl"
        Me.frInfCompl.Size = New System.Drawing.Size(525, 145)
        Me.frInfCompl.TabIndex = 63
        Me.frInfCompl.TabStop = False
        Me.frInfCompl.Text = "Exclusivamente GPS (Campo 8 - Texto Complementar)"
        '
        'txGrpLin4
        '
        Me.txGrpLin4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txGrpLin4.Location = New System.Drawing.Point(24, 112)
        Me.txGrpLin4.MaxLength = 40
        Me.txGrpLin4.Name = "txGrpLin4"
        Me.txGrpLin4.Size = New System.Drawing.Size(491, 20)
        Me.txGrpLin4.TabIndex = 67
        Me.txGrpLin4.Text = " "
        '
        'txGrpLin3
        '
        Me.txGrpLin3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txGrpLin3.Location = New System.Drawing.Point(24, 84)
        Me.txGrpLin3.MaxLength = 40
        Me.txGrpLin3.Name = "txGrpLin3"
        Me.txGrpLin3.Size = New System.Drawing.Size(491, 20)
        Me.txGrpLin3.TabIndex = 66
        Me.txGrpLin3.Text = " "
        '
        'txGrpLin2
        '
        Me.txGrpLin2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txGrpLin2.Location = New System.Drawing.Point(24, 52)
        Me.txGrpLin2.MaxLength = 40
        Me.txGrpLin2.Name = "txGrpLin2"
        Me.txGrpLin2.Size = New System.Drawing.Size(491, 20)
        Me.txGrpLin2.TabIndex = 65
        Me.txGrpLin2.Text = " "
        '
        'txGrpLin1
        '
        Me.txGrpLin1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txGrpLin1.Location = New System.Drawing.Point(24, 24)
        Me.txGrpLin1.MaxLength = 40
        Me.txGrpLin1.Name = "txGrpLin1"
        Me.txGrpLin1.Size = New System.Drawing.Size(491, 20)
        Me.txGrpLin1.TabIndex = 64
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 115)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(13, 13)
        Me.Label9.TabIndex = 71
        Me.Label9.Text = "4"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 87)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 13)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "3"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 55)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(13, 13)
        Me.Label7.TabIndex = 69
        Me.Label7.Text = "2"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(13, 13)
        Me.Label6.TabIndex = 68
        Me.Label6.Text = "1"
        '
        'frCodGRPS
        '
        Me.frCodGRPS.BackColor = System.Drawing.SystemColors.Control
        Me.frCodGRPS.Controls.Add(Me.txCodTerc)
        Me.frCodGRPS.Controls.Add(Me.txCodSAT)
        Me.frCodGRPS.Controls.Add(Me.txCodFPAS)
        Me.frCodGRPS.Controls.Add(Me.txAliqSAT)
        Me.frCodGRPS.Controls.Add(Me.txPercIsencao)
        Me.frCodGRPS.Controls.Add(Me.txCodPgGPS)
        Me.frCodGRPS.Controls.Add(Me.Label13)
        Me.frCodGRPS.Controls.Add(Me.Label12)
        Me.frCodGRPS.Controls.Add(Me.Label11)
        Me.frCodGRPS.Controls.Add(Me.Label23)
        Me.frCodGRPS.Controls.Add(Me.Label24)
        Me.frCodGRPS.Controls.Add(Me.Label25)
        Me.frCodGRPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frCodGRPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frCodGRPS.Location = New System.Drawing.Point(12, 107)
        Me.frCodGRPS.Name = "frCodGRPS"
        Me.frCodGRPS.Size = New System.Drawing.Size(525, 65)
        Me.frCodGRPS.TabIndex = 21
        Me.frCodGRPS.TabStop = False
        Me.frCodGRPS.Text = "Códigos Guia"
        '
        'txCodTerc
        '
        Me.txCodTerc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodTerc.Location = New System.Drawing.Point(248, 36)
        Me.txCodTerc.MaxLength = 8
        Me.txCodTerc.Name = "txCodTerc"
        Me.txCodTerc.Size = New System.Drawing.Size(61, 20)
        Me.txCodTerc.TabIndex = 27
        '
        'txCodSAT
        '
        Me.txCodSAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodSAT.Location = New System.Drawing.Point(88, 36)
        Me.txCodSAT.MaxLength = 8
        Me.txCodSAT.Name = "txCodSAT"
        Me.txCodSAT.Size = New System.Drawing.Size(49, 20)
        Me.txCodSAT.TabIndex = 26
        '
        'txCodFPAS
        '
        Me.txCodFPAS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodFPAS.Location = New System.Drawing.Point(12, 36)
        Me.txCodFPAS.MaxLength = 8
        Me.txCodFPAS.Name = "txCodFPAS"
        Me.txCodFPAS.Size = New System.Drawing.Size(53, 20)
        Me.txCodFPAS.TabIndex = 25
        '
        'txAliqSAT
        '
        Me.txAliqSAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txAliqSAT.Location = New System.Drawing.Point(160, 36)
        Me.txAliqSAT.MaxLength = 8
        Me.txAliqSAT.Name = "txAliqSAT"
        Me.txAliqSAT.Size = New System.Drawing.Size(65, 20)
        Me.txAliqSAT.TabIndex = 24
        '
        'txPercIsencao
        '
        Me.txPercIsencao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txPercIsencao.Location = New System.Drawing.Point(332, 36)
        Me.txPercIsencao.MaxLength = 8
        Me.txPercIsencao.Name = "txPercIsencao"
        Me.txPercIsencao.Size = New System.Drawing.Size(89, 20)
        Me.txPercIsencao.TabIndex = 23
        '
        'txCodPgGPS
        '
        Me.txCodPgGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodPgGPS.Location = New System.Drawing.Point(444, 36)
        Me.txCodPgGPS.MaxLength = 8
        Me.txCodPgGPS.Name = "txCodPgGPS"
        Me.txCodPgGPS.Size = New System.Drawing.Size(69, 20)
        Me.txCodPgGPS.TabIndex = 22
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(245, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(51, 13)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "Terceiros"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(85, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(28, 13)
        Me.Label12.TabIndex = 32
        Me.Label12.Text = "SAT"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(9, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(34, 13)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "FPAS"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(157, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(71, 13)
        Me.Label23.TabIndex = 30
        Me.Label23.Text = "Alíquota SAT"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(329, 20)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(96, 13)
        Me.Label24.TabIndex = 29
        Me.Label24.Text = "Isenção Filantropia"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(441, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(73, 13)
        Me.Label25.TabIndex = 28
        Me.Label25.Text = "Cód.Pag.GPS"
        '
        'CmdInfCplBco
        '
        Me.CmdInfCplBco.BackColor = System.Drawing.Color.Silver
        Me.CmdInfCplBco.Enabled = False
        Me.CmdInfCplBco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdInfCplBco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdInfCplBco.Location = New System.Drawing.Point(284, 72)
        Me.CmdInfCplBco.Name = "CmdInfCplBco"
        Me.CmdInfCplBco.Size = New System.Drawing.Size(233, 22)
        Me.CmdInfCplBco.TabIndex = 20
        Me.CmdInfCplBco.TabStop = False
        Me.CmdInfCplBco.Text = "Informações Recolhimento CEI"
        Me.CmdInfCplBco.UseVisualStyleBackColor = False
        '
        'cmdPList_002
        '
        Me.cmdPList_002.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList_002.DisabledPicture = CType(resources.GetObject("cmdPList_002.DisabledPicture"), System.Drawing.Image)
        Me.cmdPList_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList_002.Location = New System.Drawing.Point(428, 23)
        Me.cmdPList_002.Name = "cmdPList_002"
        Me.cmdPList_002.Picture = CType(resources.GetObject("cmdPList_002.Picture"), System.Drawing.Image)
        Me.cmdPList_002.Size = New System.Drawing.Size(24, 22)
        Me.cmdPList_002.TabIndex = 18
        Me.cmdPList_002.Text = "..."
        Me.cmdPList_002.UseVisualStyleBackColor = False
        '
        'txCodRec
        '
        Me.txCodRec.Enabled = False
        Me.txCodRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodRec.Location = New System.Drawing.Point(388, 24)
        Me.txCodRec.MaxLength = 3
        Me.txCodRec.Name = "txCodRec"
        Me.txCodRec.Size = New System.Drawing.Size(37, 20)
        Me.txCodRec.TabIndex = 17
        Me.txCodRec.Text = " "
        '
        'frTipRecolh
        '
        Me.frTipRecolh.BackColor = System.Drawing.SystemColors.Control
        Me.frTipRecolh.Controls.Add(Me.opTpRecolh_000)
        Me.frTipRecolh.Controls.Add(Me.opTpRecolh_001)
        Me.frTipRecolh.Controls.Add(Me.opTpRecolh_002)
        Me.frTipRecolh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frTipRecolh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frTipRecolh.Location = New System.Drawing.Point(12, 16)
        Me.frTipRecolh.Name = "frTipRecolh"
        Me.frTipRecolh.Size = New System.Drawing.Size(245, 81)
        Me.frTipRecolh.TabIndex = 12
        Me.frTipRecolh.TabStop = False
        Me.frTipRecolh.Text = "Tipos de Recolhimento"
        '
        'opTpRecolh_000
        '
        Me.opTpRecolh_000.BackColor = System.Drawing.SystemColors.Control
        Me.opTpRecolh_000.Checked = True
        Me.opTpRecolh_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpRecolh_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpRecolh_000.Location = New System.Drawing.Point(12, 20)
        Me.opTpRecolh_000.Name = "opTpRecolh_000"
        Me.opTpRecolh_000.Size = New System.Drawing.Size(172, 17)
        Me.opTpRecolh_000.TabIndex = 15
        Me.opTpRecolh_000.TabStop = True
        Me.opTpRecolh_000.Text = "Conforme Tipo de Empresa"
        Me.opTpRecolh_000.UseVisualStyleBackColor = False
        '
        'opTpRecolh_001
        '
        Me.opTpRecolh_001.BackColor = System.Drawing.SystemColors.Control
        Me.opTpRecolh_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpRecolh_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpRecolh_001.Location = New System.Drawing.Point(12, 40)
        Me.opTpRecolh_001.Name = "opTpRecolh_001"
        Me.opTpRecolh_001.Size = New System.Drawing.Size(228, 17)
        Me.opTpRecolh_001.TabIndex = 14
        Me.opTpRecolh_001.TabStop = True
        Me.opTpRecolh_001.Text = "Recolhimento CEI para Empresa CNPJ"
        Me.opTpRecolh_001.UseVisualStyleBackColor = False
        '
        'opTpRecolh_002
        '
        Me.opTpRecolh_002.BackColor = System.Drawing.SystemColors.Control
        Me.opTpRecolh_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpRecolh_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpRecolh_002.Location = New System.Drawing.Point(12, 60)
        Me.opTpRecolh_002.Name = "opTpRecolh_002"
        Me.opTpRecolh_002.Size = New System.Drawing.Size(216, 17)
        Me.opTpRecolh_002.TabIndex = 13
        Me.opTpRecolh_002.TabStop = True
        Me.opTpRecolh_002.Text = "Conforme Tomador de Serviço"
        Me.opTpRecolh_002.UseVisualStyleBackColor = False
        '
        'frRecolhCEI
        '
        Me.frRecolhCEI.BackColor = System.Drawing.SystemColors.Control
        Me.frRecolhCEI.Controls.Add(Me.frTomador)
        Me.frRecolhCEI.Controls.Add(Me.txFax)
        Me.frRecolhCEI.Controls.Add(Me.txTelefone)
        Me.frRecolhCEI.Controls.Add(Me.txEndRua)
        Me.frRecolhCEI.Controls.Add(Me.txEndNumero)
        Me.frRecolhCEI.Controls.Add(Me.txEndComplem)
        Me.frRecolhCEI.Controls.Add(Me.txEndBairro)
        Me.frRecolhCEI.Controls.Add(Me.txEndCidade)
        Me.frRecolhCEI.Controls.Add(Me.txEndEstado)
        Me.frRecolhCEI.Controls.Add(Me.txRamal)
        Me.frRecolhCEI.Controls.Add(Me.cmdPList_001)
        Me.frRecolhCEI.Controls.Add(Me.txeEndCep)
        Me.frRecolhCEI.Controls.Add(Me.txeCodMunIBGE)
        Me.frRecolhCEI.Controls.Add(Me.frCEI)
        Me.frRecolhCEI.Controls.Add(Me.Label21)
        Me.frRecolhCEI.Controls.Add(Me.Label20)
        Me.frRecolhCEI.Controls.Add(Me.Label19)
        Me.frRecolhCEI.Controls.Add(Me.Label18)
        Me.frRecolhCEI.Controls.Add(Me.Label17)
        Me.frRecolhCEI.Controls.Add(Me.Label10)
        Me.frRecolhCEI.Controls.Add(Me.Label4)
        Me.frRecolhCEI.Controls.Add(Me.Label14)
        Me.frRecolhCEI.Controls.Add(Me.Label15)
        Me.frRecolhCEI.Controls.Add(Me.Label5)
        Me.frRecolhCEI.Controls.Add(Me.Label26)
        Me.frRecolhCEI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frRecolhCEI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frRecolhCEI.Location = New System.Drawing.Point(12, 108)
        Me.frRecolhCEI.Name = "frRecolhCEI"
        Me.frRecolhCEI.Size = New System.Drawing.Size(525, 221)
        Me.frRecolhCEI.TabIndex = 34
        Me.frRecolhCEI.TabStop = False
        Me.frRecolhCEI.Text = "Recolhimento CEI"
        Me.frRecolhCEI.Visible = False
        '
        'frTomador
        '
        Me.frTomador.BackColor = System.Drawing.SystemColors.Control
        Me.frTomador.Controls.Add(Me.opTpEmp_000)
        Me.frTomador.Controls.Add(Me.opTpEmp_001)
        Me.frTomador.Controls.Add(Me.txRazaoSocial)
        Me.frTomador.Controls.Add(Me.txeCEITom)
        Me.frTomador.Controls.Add(Me.txeCGCTom)
        Me.frTomador.Controls.Add(Me.Label16)
        Me.frTomador.Controls.Add(Me.lbCEI)
        Me.frTomador.Controls.Add(Me.lbCGC)
        Me.frTomador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frTomador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frTomador.Location = New System.Drawing.Point(12, 20)
        Me.frTomador.Name = "frTomador"
        Me.frTomador.Size = New System.Drawing.Size(501, 69)
        Me.frTomador.TabIndex = 72
        Me.frTomador.TabStop = False
        '
        'opTpEmp_000
        '
        Me.opTpEmp_000.BackColor = System.Drawing.SystemColors.Control
        Me.opTpEmp_000.Checked = True
        Me.opTpEmp_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpEmp_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpEmp_000.Location = New System.Drawing.Point(386, 20)
        Me.opTpEmp_000.Name = "opTpEmp_000"
        Me.opTpEmp_000.Size = New System.Drawing.Size(58, 17)
        Me.opTpEmp_000.TabIndex = 75
        Me.opTpEmp_000.TabStop = True
        Me.opTpEmp_000.Text = "CNPJ"
        Me.opTpEmp_000.UseVisualStyleBackColor = False
        '
        'opTpEmp_001
        '
        Me.opTpEmp_001.BackColor = System.Drawing.SystemColors.Control
        Me.opTpEmp_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpEmp_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpEmp_001.Location = New System.Drawing.Point(452, 20)
        Me.opTpEmp_001.Name = "opTpEmp_001"
        Me.opTpEmp_001.Size = New System.Drawing.Size(44, 17)
        Me.opTpEmp_001.TabIndex = 74
        Me.opTpEmp_001.TabStop = True
        Me.opTpEmp_001.Text = "CEI"
        Me.opTpEmp_001.UseVisualStyleBackColor = False
        '
        'txRazaoSocial
        '
        Me.txRazaoSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txRazaoSocial.Location = New System.Drawing.Point(80, 16)
        Me.txRazaoSocial.MaxLength = 40
        Me.txRazaoSocial.Name = "txRazaoSocial"
        Me.txRazaoSocial.Size = New System.Drawing.Size(289, 20)
        Me.txRazaoSocial.TabIndex = 73
        Me.txRazaoSocial.Text = " "
        '
        'txeCEITom
        '
        Me.txeCEITom.AllowPromptAsInput = False
        Me.txeCEITom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCEITom.HidePromptOnLeave = True
        Me.txeCEITom.Location = New System.Drawing.Point(80, 40)
        Me.txeCEITom.Name = "txeCEITom"
        Me.txeCEITom.ResetOnPrompt = False
        Me.txeCEITom.ResetOnSpace = False
        Me.txeCEITom.Size = New System.Drawing.Size(167, 20)
        Me.txeCEITom.TabIndex = 76
        Me.txeCEITom.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txeCGCTom
        '
        Me.txeCGCTom.AllowPromptAsInput = False
        Me.txeCGCTom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCGCTom.HidePromptOnLeave = True
        Me.txeCGCTom.Location = New System.Drawing.Point(80, 40)
        Me.txeCGCTom.Name = "txeCGCTom"
        Me.txeCGCTom.ResetOnPrompt = False
        Me.txeCGCTom.ResetOnSpace = False
        Me.txeCGCTom.Size = New System.Drawing.Size(167, 20)
        Me.txeCGCTom.TabIndex = 77
        Me.txeCGCTom.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(7, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 13)
        Me.Label16.TabIndex = 78
        Me.Label16.Text = "Razão Social"
        '
        'lbCEI
        '
        Me.lbCEI.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.lbCEI.AutoSize = True
        Me.lbCEI.BackColor = System.Drawing.SystemColors.Window
        Me.lbCEI.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbCEI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCEI.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbCEI.Location = New System.Drawing.Point(43, 43)
        Me.lbCEI.Name = "lbCEI"
        Me.lbCEI.Size = New System.Drawing.Size(24, 13)
        Me.lbCEI.TabIndex = 80
        Me.lbCEI.Text = "CEI"
        '
        'lbCGC
        '
        Me.lbCGC.AutoSize = True
        Me.lbCGC.BackColor = System.Drawing.SystemColors.Control
        Me.lbCGC.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbCGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCGC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbCGC.Location = New System.Drawing.Point(42, 43)
        Me.lbCGC.Name = "lbCGC"
        Me.lbCGC.Size = New System.Drawing.Size(34, 13)
        Me.lbCGC.TabIndex = 79
        Me.lbCGC.Text = "CNPJ"
        '
        'txFax
        '
        Me.txFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txFax.Location = New System.Drawing.Point(80, 192)
        Me.txFax.Name = "txFax"
        Me.txFax.Size = New System.Drawing.Size(169, 20)
        Me.txFax.TabIndex = 45
        '
        'txTelefone
        '
        Me.txTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTelefone.Location = New System.Drawing.Point(80, 168)
        Me.txTelefone.Name = "txTelefone"
        Me.txTelefone.Size = New System.Drawing.Size(169, 20)
        Me.txTelefone.TabIndex = 44
        '
        'txEndRua
        '
        Me.txEndRua.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txEndRua.Location = New System.Drawing.Point(80, 96)
        Me.txEndRua.MaxLength = 30
        Me.txEndRua.Name = "txEndRua"
        Me.txEndRua.Size = New System.Drawing.Size(250, 20)
        Me.txEndRua.TabIndex = 43
        Me.txEndRua.Text = " "
        '
        'txEndNumero
        '
        Me.txEndNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txEndNumero.Location = New System.Drawing.Point(424, 96)
        Me.txEndNumero.MaxLength = 10
        Me.txEndNumero.Name = "txEndNumero"
        Me.txEndNumero.Size = New System.Drawing.Size(87, 20)
        Me.txEndNumero.TabIndex = 42
        Me.txEndNumero.Text = " "
        '
        'txEndComplem
        '
        Me.txEndComplem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txEndComplem.Location = New System.Drawing.Point(80, 120)
        Me.txEndComplem.MaxLength = 10
        Me.txEndComplem.Name = "txEndComplem"
        Me.txEndComplem.Size = New System.Drawing.Size(83, 20)
        Me.txEndComplem.TabIndex = 41
        Me.txEndComplem.Text = " "
        '
        'txEndBairro
        '
        Me.txEndBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txEndBairro.Location = New System.Drawing.Point(240, 120)
        Me.txEndBairro.MaxLength = 30
        Me.txEndBairro.Name = "txEndBairro"
        Me.txEndBairro.Size = New System.Drawing.Size(270, 20)
        Me.txEndBairro.TabIndex = 40
        Me.txEndBairro.Text = " "
        '
        'txEndCidade
        '
        Me.txEndCidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txEndCidade.Location = New System.Drawing.Point(80, 144)
        Me.txEndCidade.MaxLength = 25
        Me.txEndCidade.Name = "txEndCidade"
        Me.txEndCidade.Size = New System.Drawing.Size(193, 20)
        Me.txEndCidade.TabIndex = 39
        Me.txEndCidade.Text = " "
        '
        'txEndEstado
        '
        Me.txEndEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txEndEstado.Location = New System.Drawing.Point(332, 144)
        Me.txEndEstado.MaxLength = 2
        Me.txEndEstado.Name = "txEndEstado"
        Me.txEndEstado.Size = New System.Drawing.Size(33, 20)
        Me.txEndEstado.TabIndex = 38
        Me.txEndEstado.Text = " "
        '
        'txRamal
        '
        Me.txRamal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txRamal.Location = New System.Drawing.Point(304, 168)
        Me.txRamal.MaxLength = 10
        Me.txRamal.Name = "txRamal"
        Me.txRamal.Size = New System.Drawing.Size(75, 20)
        Me.txRamal.TabIndex = 37
        Me.txRamal.Text = " "
        '
        'cmdPList_001
        '
        Me.cmdPList_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList_001.DisabledPicture = CType(resources.GetObject("cmdPList_001.DisabledPicture"), System.Drawing.Image)
        Me.cmdPList_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList_001.Location = New System.Drawing.Point(368, 144)
        Me.cmdPList_001.Name = "cmdPList_001"
        Me.cmdPList_001.Picture = CType(resources.GetObject("cmdPList_001.Picture"), System.Drawing.Image)
        Me.cmdPList_001.Size = New System.Drawing.Size(19, 19)
        Me.cmdPList_001.TabIndex = 35
        Me.cmdPList_001.Text = "..."
        Me.cmdPList_001.UseVisualStyleBackColor = False
        '
        'txeEndCep
        '
        Me.txeEndCep.AllowPromptAsInput = False
        Me.txeEndCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeEndCep.HidePromptOnLeave = True
        Me.txeEndCep.Location = New System.Drawing.Point(424, 144)
        Me.txeEndCep.Mask = "#####-###"
        Me.txeEndCep.Name = "txeEndCep"
        Me.txeEndCep.ResetOnPrompt = False
        Me.txeEndCep.ResetOnSpace = False
        Me.txeEndCep.Size = New System.Drawing.Size(85, 20)
        Me.txeEndCep.TabIndex = 36
        Me.txeEndCep.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txeCodMunIBGE
        '
        Me.txeCodMunIBGE.AllowPromptAsInput = False
        Me.txeCodMunIBGE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCodMunIBGE.HidePromptOnLeave = True
        Me.txeCodMunIBGE.Location = New System.Drawing.Point(380, 192)
        Me.txeCodMunIBGE.Name = "txeCodMunIBGE"
        Me.txeCodMunIBGE.ResetOnPrompt = False
        Me.txeCodMunIBGE.ResetOnSpace = False
        Me.txeCodMunIBGE.Size = New System.Drawing.Size(129, 20)
        Me.txeCodMunIBGE.TabIndex = 51
        Me.txeCodMunIBGE.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'frCEI
        '
        Me.frCEI.BackColor = System.Drawing.SystemColors.Control
        Me.frCEI.Controls.Add(Me.opTpRecCEI_001)
        Me.frCEI.Controls.Add(Me.opTpRecCEI_000)
        Me.frCEI.Controls.Add(Me.txeCei)
        Me.frCEI.Controls.Add(Me.Label2)
        Me.frCEI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frCEI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frCEI.Location = New System.Drawing.Point(20, 12)
        Me.frCEI.Name = "frCEI"
        Me.frCEI.Size = New System.Drawing.Size(493, 69)
        Me.frCEI.TabIndex = 46
        Me.frCEI.TabStop = False
        '
        'opTpRecCEI_001
        '
        Me.opTpRecCEI_001.BackColor = System.Drawing.SystemColors.Control
        Me.opTpRecCEI_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpRecCEI_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpRecCEI_001.Location = New System.Drawing.Point(348, 32)
        Me.opTpRecCEI_001.Name = "opTpRecCEI_001"
        Me.opTpRecCEI_001.Size = New System.Drawing.Size(93, 17)
        Me.opTpRecCEI_001.TabIndex = 48
        Me.opTpRecCEI_001.TabStop = True
        Me.opTpRecCEI_001.Text = "&Subempreiteira"
        Me.opTpRecCEI_001.UseVisualStyleBackColor = False
        '
        'opTpRecCEI_000
        '
        Me.opTpRecCEI_000.BackColor = System.Drawing.SystemColors.Control
        Me.opTpRecCEI_000.Checked = True
        Me.opTpRecCEI_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpRecCEI_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpRecCEI_000.Location = New System.Drawing.Point(288, 32)
        Me.opTpRecCEI_000.Name = "opTpRecCEI_000"
        Me.opTpRecCEI_000.Size = New System.Drawing.Size(49, 17)
        Me.opTpRecCEI_000.TabIndex = 47
        Me.opTpRecCEI_000.TabStop = True
        Me.opTpRecCEI_000.Text = "&Obra"
        Me.opTpRecCEI_000.UseVisualStyleBackColor = False
        '
        'txeCei
        '
        Me.txeCei.AllowPromptAsInput = False
        Me.txeCei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCei.HidePromptOnLeave = True
        Me.txeCei.Location = New System.Drawing.Point(12, 36)
        Me.txeCei.Name = "txeCei"
        Me.txeCei.ResetOnPrompt = False
        Me.txeCei.ResetOnSpace = False
        Me.txeCei.Size = New System.Drawing.Size(173, 20)
        Me.txeCei.TabIndex = 49
        Me.txeCei.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label2
        '
        Me.Label2.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Window
        Me.Label2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(12, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "Código CEI"
        '
        'Label21
        '
        Me.Label21.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Window
        Me.Label21.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label21.Location = New System.Drawing.Point(16, 96)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(61, 13)
        Me.Label21.TabIndex = 62
        Me.Label21.Text = "Logradouro"
        '
        'Label20
        '
        Me.Label20.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Window
        Me.Label20.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label20.Location = New System.Drawing.Point(380, 96)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(44, 13)
        Me.Label20.TabIndex = 61
        Me.Label20.Text = "Número"
        '
        'Label19
        '
        Me.Label19.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Window
        Me.Label19.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label19.Location = New System.Drawing.Point(24, 120)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(53, 13)
        Me.Label19.TabIndex = 60
        Me.Label19.Text = "Complem."
        '
        'Label18
        '
        Me.Label18.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Window
        Me.Label18.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label18.Location = New System.Drawing.Point(208, 120)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(34, 13)
        Me.Label18.TabIndex = 59
        Me.Label18.Text = "Bairro"
        '
        'Label17
        '
        Me.Label17.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Window
        Me.Label17.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label17.Location = New System.Drawing.Point(36, 144)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 13)
        Me.Label17.TabIndex = 58
        Me.Label17.Text = "Cidade"
        '
        'Label10
        '
        Me.Label10.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Window
        Me.Label10.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label10.Location = New System.Drawing.Point(400, 144)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(26, 13)
        Me.Label10.TabIndex = 57
        Me.Label10.Text = "Cep"
        '
        'Label4
        '
        Me.Label4.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Window
        Me.Label4.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(28, 168)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "Telefone"
        '
        'Label14
        '
        Me.Label14.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Window
        Me.Label14.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label14.Location = New System.Drawing.Point(268, 168)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(37, 13)
        Me.Label14.TabIndex = 55
        Me.Label14.Text = "Ramal"
        '
        'Label15
        '
        Me.Label15.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Window
        Me.Label15.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label15.Location = New System.Drawing.Point(52, 192)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 13)
        Me.Label15.TabIndex = 54
        Me.Label15.Text = "Fax"
        '
        'Label5
        '
        Me.Label5.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Window
        Me.Label5.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Location = New System.Drawing.Point(292, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 13)
        Me.Label5.TabIndex = 53
        Me.Label5.Text = "Estado"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(268, 192)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(113, 13)
        Me.Label26.TabIndex = 52
        Me.Label26.Text = "Cód. Município (IBGE)"
        '
        'lbCodRec
        '
        Me.lbCodRec.BackColor = System.Drawing.SystemColors.Control
        Me.lbCodRec.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbCodRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCodRec.ForeColor = System.Drawing.Color.Blue
        Me.lbCodRec.Location = New System.Drawing.Point(264, 47)
        Me.lbCodRec.Name = "lbCodRec"
        Me.lbCodRec.Size = New System.Drawing.Size(77, 13)
        Me.lbCodRec.TabIndex = 19
        Me.lbCodRec.Text = "lbCodRec"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(261, 27)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(123, 13)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Código de Recolhimento"
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.Label29)
        Me.SSTab1_TabPage1.Controls.Add(Me.Label38)
        Me.SSTab1_TabPage1.Controls.Add(Me.frESInfCompl)
        Me.SSTab1_TabPage1.Controls.Add(Me.cbESTipoRecolhimento)
        Me.SSTab1_TabPage1.Controls.Add(Me.frESCodGRPS)
        Me.SSTab1_TabPage1.Controls.Add(Me.cbFilial)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(549, 416)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "eSocial"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.SystemColors.Control
        Me.Label29.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(8, 4)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(73, 13)
        Me.Label29.TabIndex = 82
        Me.Label29.Text = "Tipos de Guia"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.SystemColors.Control
        Me.Label38.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(8, 44)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(77, 13)
        Me.Label38.TabIndex = 163
        Me.Label38.Text = "Filial Vinculada"
        '
        'frESInfCompl
        '
        Me.frESInfCompl.BackColor = System.Drawing.SystemColors.Control
        Me.frESInfCompl.Controls.Add(Me.SSTab2)
        Me.frESInfCompl.Controls.Add(Me.frESTomador)
        Me.frESInfCompl.Controls.Add(Me.frBranco)
        Me.frESInfCompl.Controls.Add(Me.frESCei)
        Me.frESInfCompl.Controls.Add(Me.frESCAEPF)
        Me.frESInfCompl.Enabled = False
        Me.frESInfCompl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frESInfCompl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frESInfCompl.Location = New System.Drawing.Point(12, 144)
        Me.frESInfCompl.Name = "frESInfCompl"
        Me.frESInfCompl.Size = New System.Drawing.Size(526, 265)
        Me.frESInfCompl.TabIndex = 96
        Me.frESInfCompl.TabStop = False
        Me.frESInfCompl.Text = "Recolhimento"
        '
        'SSTab2
        '
        Me.SSTab2.Controls.Add(Me.SSTab2_TabPage0)
        Me.SSTab2.Controls.Add(Me.SSTab2_TabPage1)
        Me.SSTab2.Controls.Add(Me.SSTab2_TabPage2)
        Me.SSTab2.Controls.Add(Me.SSTab2_TabPage3)
        Me.SSTab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab2.Location = New System.Drawing.Point(12, 84)
        Me.SSTab2.Multiline = True
        Me.SSTab2.Name = "SSTab2"
        Me.SSTab2.SelectedIndex = 0
        Me.SSTab2.ShowToolTips = True
        Me.SSTab2.Size = New System.Drawing.Size(511, 176)
        Me.SSTab2.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab2.Tab = 3
        Me.SSTab2.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab2.TabIndex = 105
        Me.SSTab2.TabMaxWidth = 0.0!
        '
        'SSTab2_TabPage0
        '
        Me.SSTab2_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage0.Controls.Add(Me.Label49)
        Me.SSTab2_TabPage0.Controls.Add(Me.Label51)
        Me.SSTab2_TabPage0.Controls.Add(Me.Label52)
        Me.SSTab2_TabPage0.Controls.Add(Me.Label53)
        Me.SSTab2_TabPage0.Controls.Add(Me.Label50)
        Me.SSTab2_TabPage0.Controls.Add(Me.Label54)
        Me.SSTab2_TabPage0.Controls.Add(Me.Label55)
        Me.SSTab2_TabPage0.Controls.Add(Me.Label56)
        Me.SSTab2_TabPage0.Controls.Add(Me.Label57)
        Me.SSTab2_TabPage0.Controls.Add(Me.Label58)
        Me.SSTab2_TabPage0.Controls.Add(Me.Label59)
        Me.SSTab2_TabPage0.Controls.Add(Me.txeESCodMunIBGE)
        Me.SSTab2_TabPage0.Controls.Add(Me.txeESEndCep)
        Me.SSTab2_TabPage0.Controls.Add(Me.txESFax)
        Me.SSTab2_TabPage0.Controls.Add(Me.txESRamal)
        Me.SSTab2_TabPage0.Controls.Add(Me.txESTelefone)
        Me.SSTab2_TabPage0.Controls.Add(Me.cmdPList_003)
        Me.SSTab2_TabPage0.Controls.Add(Me.txESEndEstado)
        Me.SSTab2_TabPage0.Controls.Add(Me.txESEndCidade)
        Me.SSTab2_TabPage0.Controls.Add(Me.txESEndBairro)
        Me.SSTab2_TabPage0.Controls.Add(Me.txESEndComplem)
        Me.SSTab2_TabPage0.Controls.Add(Me.txESEndNumero)
        Me.SSTab2_TabPage0.Controls.Add(Me.txESEndRua)
        Me.SSTab2_TabPage0.Controls.Add(Me.txESCodTpLograd)
        Me.SSTab2_TabPage0.Controls.Add(Me.cmdPList_004)
        Me.SSTab2_TabPage0.Controls.Add(Me.txESDenTpLograd)
        Me.SSTab2_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage0.Name = "SSTab2_TabPage0"
        Me.SSTab2_TabPage0.Size = New System.Drawing.Size(503, 148)
        Me.SSTab2_TabPage0.TabIndex = 0
        Me.SSTab2_TabPage0.Text = "Endereço"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.SystemColors.Control
        Me.Label49.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label49.Location = New System.Drawing.Point(312, 91)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(113, 13)
        Me.Label49.TabIndex = 121
        Me.Label49.Text = "Cód. Município (IBGE)"
        '
        'Label51
        '
        Me.Label51.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.SystemColors.Window
        Me.Label51.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label51.Location = New System.Drawing.Point(22, 119)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(24, 13)
        Me.Label51.TabIndex = 122
        Me.Label51.Text = "Fax"
        '
        'Label52
        '
        Me.Label52.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.SystemColors.Window
        Me.Label52.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label52.Location = New System.Drawing.Point(184, 91)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(37, 13)
        Me.Label52.TabIndex = 123
        Me.Label52.Text = "Ramal"
        '
        'Label53
        '
        Me.Label53.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.SystemColors.Window
        Me.Label53.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label53.Location = New System.Drawing.Point(22, 91)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(25, 13)
        Me.Label53.TabIndex = 124
        Me.Label53.Text = "Tel."
        '
        'Label50
        '
        Me.Label50.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.SystemColors.Window
        Me.Label50.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label50.Location = New System.Drawing.Point(273, 63)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(40, 13)
        Me.Label50.TabIndex = 125
        Me.Label50.Text = "Estado"
        '
        'Label54
        '
        Me.Label54.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.SystemColors.Window
        Me.Label54.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label54.Location = New System.Drawing.Point(379, 63)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(26, 13)
        Me.Label54.TabIndex = 126
        Me.Label54.Text = "Cep"
        '
        'Label55
        '
        Me.Label55.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.SystemColors.Window
        Me.Label55.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label55.Location = New System.Drawing.Point(7, 63)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(40, 13)
        Me.Label55.TabIndex = 127
        Me.Label55.Text = "Cidade"
        '
        'Label56
        '
        Me.Label56.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.SystemColors.Window
        Me.Label56.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label56.Location = New System.Drawing.Point(279, 39)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(34, 13)
        Me.Label56.TabIndex = 128
        Me.Label56.Text = "Bairro"
        '
        'Label57
        '
        Me.Label57.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.SystemColors.Window
        Me.Label57.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label57.Location = New System.Drawing.Point(135, 39)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(53, 13)
        Me.Label57.TabIndex = 129
        Me.Label57.Text = "Complem."
        '
        'Label58
        '
        Me.Label58.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.SystemColors.Window
        Me.Label58.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label58.Location = New System.Drawing.Point(3, 39)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(44, 13)
        Me.Label58.TabIndex = 130
        Me.Label58.Text = "Número"
        '
        'Label59
        '
        Me.Label59.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.SystemColors.Window
        Me.Label59.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label59.Location = New System.Drawing.Point(4, 11)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(43, 13)
        Me.Label59.TabIndex = 131
        Me.Label59.Text = "Lograd."
        '
        'txeESCodMunIBGE
        '
        Me.txeESCodMunIBGE.AllowPromptAsInput = False
        Me.txeESCodMunIBGE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeESCodMunIBGE.HidePromptOnLeave = True
        Me.txeESCodMunIBGE.Location = New System.Drawing.Point(428, 88)
        Me.txeESCodMunIBGE.Name = "txeESCodMunIBGE"
        Me.txeESCodMunIBGE.ResetOnPrompt = False
        Me.txeESCodMunIBGE.ResetOnSpace = False
        Me.txeESCodMunIBGE.Size = New System.Drawing.Size(69, 20)
        Me.txeESCodMunIBGE.TabIndex = 120
        Me.txeESCodMunIBGE.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txeESEndCep
        '
        Me.txeESEndCep.AllowPromptAsInput = False
        Me.txeESEndCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeESEndCep.HidePromptOnLeave = True
        Me.txeESEndCep.Location = New System.Drawing.Point(408, 60)
        Me.txeESEndCep.Mask = "#####-###"
        Me.txeESEndCep.Name = "txeESEndCep"
        Me.txeESEndCep.ResetOnPrompt = False
        Me.txeESEndCep.ResetOnSpace = False
        Me.txeESEndCep.Size = New System.Drawing.Size(89, 20)
        Me.txeESEndCep.TabIndex = 116
        Me.txeESEndCep.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txESFax
        '
        Me.txESFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESFax.Location = New System.Drawing.Point(50, 116)
        Me.txESFax.Name = "txESFax"
        Me.txESFax.Size = New System.Drawing.Size(129, 20)
        Me.txESFax.TabIndex = 119
        '
        'txESRamal
        '
        Me.txESRamal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESRamal.Location = New System.Drawing.Point(224, 88)
        Me.txESRamal.MaxLength = 10
        Me.txESRamal.Name = "txESRamal"
        Me.txESRamal.Size = New System.Drawing.Size(75, 20)
        Me.txESRamal.TabIndex = 118
        '
        'txESTelefone
        '
        Me.txESTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESTelefone.Location = New System.Drawing.Point(50, 88)
        Me.txESTelefone.Name = "txESTelefone"
        Me.txESTelefone.Size = New System.Drawing.Size(129, 20)
        Me.txESTelefone.TabIndex = 117
        '
        'cmdPList_003
        '
        Me.cmdPList_003.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList_003.DisabledPicture = CType(resources.GetObject("cmdPList_003.DisabledPicture"), System.Drawing.Image)
        Me.cmdPList_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList_003.Location = New System.Drawing.Point(351, 59)
        Me.cmdPList_003.Name = "cmdPList_003"
        Me.cmdPList_003.Picture = CType(resources.GetObject("cmdPList_003.Picture"), System.Drawing.Image)
        Me.cmdPList_003.Size = New System.Drawing.Size(24, 22)
        Me.cmdPList_003.TabIndex = 115
        Me.cmdPList_003.Text = "..."
        Me.cmdPList_003.UseVisualStyleBackColor = False
        '
        'txESEndEstado
        '
        Me.txESEndEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESEndEstado.Location = New System.Drawing.Point(316, 60)
        Me.txESEndEstado.MaxLength = 2
        Me.txESEndEstado.Name = "txESEndEstado"
        Me.txESEndEstado.Size = New System.Drawing.Size(33, 20)
        Me.txESEndEstado.TabIndex = 114
        '
        'txESEndCidade
        '
        Me.txESEndCidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESEndCidade.Location = New System.Drawing.Point(50, 60)
        Me.txESEndCidade.MaxLength = 25
        Me.txESEndCidade.Name = "txESEndCidade"
        Me.txESEndCidade.Size = New System.Drawing.Size(220, 20)
        Me.txESEndCidade.TabIndex = 113
        '
        'txESEndBairro
        '
        Me.txESEndBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESEndBairro.Location = New System.Drawing.Point(316, 36)
        Me.txESEndBairro.MaxLength = 30
        Me.txESEndBairro.Name = "txESEndBairro"
        Me.txESEndBairro.Size = New System.Drawing.Size(182, 20)
        Me.txESEndBairro.TabIndex = 112
        '
        'txESEndComplem
        '
        Me.txESEndComplem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESEndComplem.Location = New System.Drawing.Point(191, 36)
        Me.txESEndComplem.MaxLength = 10
        Me.txESEndComplem.Name = "txESEndComplem"
        Me.txESEndComplem.Size = New System.Drawing.Size(79, 20)
        Me.txESEndComplem.TabIndex = 111
        '
        'txESEndNumero
        '
        Me.txESEndNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESEndNumero.Location = New System.Drawing.Point(50, 36)
        Me.txESEndNumero.MaxLength = 10
        Me.txESEndNumero.Name = "txESEndNumero"
        Me.txESEndNumero.Size = New System.Drawing.Size(83, 20)
        Me.txESEndNumero.TabIndex = 110
        '
        'txESEndRua
        '
        Me.txESEndRua.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESEndRua.Location = New System.Drawing.Point(200, 8)
        Me.txESEndRua.MaxLength = 30
        Me.txESEndRua.Name = "txESEndRua"
        Me.txESEndRua.Size = New System.Drawing.Size(298, 20)
        Me.txESEndRua.TabIndex = 109
        '
        'txESCodTpLograd
        '
        Me.txESCodTpLograd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESCodTpLograd.Location = New System.Drawing.Point(50, 8)
        Me.txESCodTpLograd.MaxLength = 2
        Me.txESCodTpLograd.Name = "txESCodTpLograd"
        Me.txESCodTpLograd.Size = New System.Drawing.Size(33, 20)
        Me.txESCodTpLograd.TabIndex = 106
        '
        'cmdPList_004
        '
        Me.cmdPList_004.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList_004.DisabledPicture = CType(resources.GetObject("cmdPList_004.DisabledPicture"), System.Drawing.Image)
        Me.cmdPList_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList_004.Location = New System.Drawing.Point(85, 7)
        Me.cmdPList_004.Name = "cmdPList_004"
        Me.cmdPList_004.Picture = CType(resources.GetObject("cmdPList_004.Picture"), System.Drawing.Image)
        Me.cmdPList_004.Size = New System.Drawing.Size(24, 22)
        Me.cmdPList_004.TabIndex = 107
        Me.cmdPList_004.Text = "..."
        Me.cmdPList_004.UseVisualStyleBackColor = False
        '
        'txESDenTpLograd
        '
        Me.txESDenTpLograd.Enabled = False
        Me.txESDenTpLograd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESDenTpLograd.Location = New System.Drawing.Point(112, 8)
        Me.txESDenTpLograd.Name = "txESDenTpLograd"
        Me.txESDenTpLograd.Size = New System.Drawing.Size(83, 20)
        Me.txESDenTpLograd.TabIndex = 108
        '
        'SSTab2_TabPage1
        '
        Me.SSTab2_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage1.Controls.Add(Me.frContratante)
        Me.SSTab2_TabPage1.Controls.Add(Me.frProprietario)
        Me.SSTab2_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage1.Name = "SSTab2_TabPage1"
        Me.SSTab2_TabPage1.Size = New System.Drawing.Size(503, 148)
        Me.SSTab2_TabPage1.TabIndex = 1
        Me.SSTab2_TabPage1.Text = "Contratante/Proprietário"
        '
        'frContratante
        '
        Me.frContratante.BackColor = System.Drawing.SystemColors.Control
        Me.frContratante.Controls.Add(Me.Frame2)
        Me.frContratante.Controls.Add(Me.txeESContrCNPJ)
        Me.frContratante.Controls.Add(Me.txeESContrCPF)
        Me.frContratante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frContratante.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frContratante.Location = New System.Drawing.Point(12, 16)
        Me.frContratante.Name = "frContratante"
        Me.frContratante.Size = New System.Drawing.Size(481, 57)
        Me.frContratante.TabIndex = 132
        Me.frContratante.TabStop = False
        Me.frContratante.Text = "Contratante"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.opTipoInscrContratante_001)
        Me.Frame2.Controls.Add(Me.opTipoInscrContratante_000)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 16)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(124, 33)
        Me.Frame2.TabIndex = 133
        Me.Frame2.TabStop = False
        '
        'opTipoInscrContratante_001
        '
        Me.opTipoInscrContratante_001.BackColor = System.Drawing.SystemColors.Control
        Me.opTipoInscrContratante_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTipoInscrContratante_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTipoInscrContratante_001.Location = New System.Drawing.Point(72, 12)
        Me.opTipoInscrContratante_001.Name = "opTipoInscrContratante_001"
        Me.opTipoInscrContratante_001.Size = New System.Drawing.Size(50, 16)
        Me.opTipoInscrContratante_001.TabIndex = 135
        Me.opTipoInscrContratante_001.TabStop = True
        Me.opTipoInscrContratante_001.Text = "CPF"
        Me.opTipoInscrContratante_001.UseVisualStyleBackColor = False
        '
        'opTipoInscrContratante_000
        '
        Me.opTipoInscrContratante_000.BackColor = System.Drawing.SystemColors.Control
        Me.opTipoInscrContratante_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTipoInscrContratante_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTipoInscrContratante_000.Location = New System.Drawing.Point(8, 12)
        Me.opTipoInscrContratante_000.Name = "opTipoInscrContratante_000"
        Me.opTipoInscrContratante_000.Size = New System.Drawing.Size(62, 16)
        Me.opTipoInscrContratante_000.TabIndex = 134
        Me.opTipoInscrContratante_000.TabStop = True
        Me.opTipoInscrContratante_000.Text = "CNPJ"
        Me.opTipoInscrContratante_000.UseVisualStyleBackColor = False
        '
        'txeESContrCNPJ
        '
        Me.txeESContrCNPJ.AllowPromptAsInput = False
        Me.txeESContrCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeESContrCNPJ.HidePromptOnLeave = True
        Me.txeESContrCNPJ.Location = New System.Drawing.Point(140, 24)
        Me.txeESContrCNPJ.Name = "txeESContrCNPJ"
        Me.txeESContrCNPJ.ResetOnPrompt = False
        Me.txeESContrCNPJ.ResetOnSpace = False
        Me.txeESContrCNPJ.Size = New System.Drawing.Size(167, 20)
        Me.txeESContrCNPJ.TabIndex = 136
        Me.txeESContrCNPJ.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txeESContrCPF
        '
        Me.txeESContrCPF.AllowPromptAsInput = False
        Me.txeESContrCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeESContrCPF.HidePromptOnLeave = True
        Me.txeESContrCPF.Location = New System.Drawing.Point(140, 24)
        Me.txeESContrCPF.Name = "txeESContrCPF"
        Me.txeESContrCPF.ResetOnPrompt = False
        Me.txeESContrCPF.ResetOnSpace = False
        Me.txeESContrCPF.Size = New System.Drawing.Size(167, 20)
        Me.txeESContrCPF.TabIndex = 137
        Me.txeESContrCPF.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'frProprietario
        '
        Me.frProprietario.BackColor = System.Drawing.SystemColors.Control
        Me.frProprietario.Controls.Add(Me.Frame3)
        Me.frProprietario.Controls.Add(Me.txeESProprCNPJ)
        Me.frProprietario.Controls.Add(Me.txeESProprCPF)
        Me.frProprietario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frProprietario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frProprietario.Location = New System.Drawing.Point(12, 80)
        Me.frProprietario.Name = "frProprietario"
        Me.frProprietario.Size = New System.Drawing.Size(481, 53)
        Me.frProprietario.TabIndex = 138
        Me.frProprietario.TabStop = False
        Me.frProprietario.Text = "Proprietário"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.opTipoInscrProprietario_001)
        Me.Frame3.Controls.Add(Me.opTipoInscrProprietario_000)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(8, 12)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(124, 33)
        Me.Frame3.TabIndex = 139
        Me.Frame3.TabStop = False
        '
        'opTipoInscrProprietario_001
        '
        Me.opTipoInscrProprietario_001.BackColor = System.Drawing.SystemColors.Control
        Me.opTipoInscrProprietario_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTipoInscrProprietario_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTipoInscrProprietario_001.Location = New System.Drawing.Point(72, 12)
        Me.opTipoInscrProprietario_001.Name = "opTipoInscrProprietario_001"
        Me.opTipoInscrProprietario_001.Size = New System.Drawing.Size(46, 16)
        Me.opTipoInscrProprietario_001.TabIndex = 141
        Me.opTipoInscrProprietario_001.TabStop = True
        Me.opTipoInscrProprietario_001.Text = "CPF"
        Me.opTipoInscrProprietario_001.UseVisualStyleBackColor = False
        '
        'opTipoInscrProprietario_000
        '
        Me.opTipoInscrProprietario_000.BackColor = System.Drawing.SystemColors.Control
        Me.opTipoInscrProprietario_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTipoInscrProprietario_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTipoInscrProprietario_000.Location = New System.Drawing.Point(8, 12)
        Me.opTipoInscrProprietario_000.Name = "opTipoInscrProprietario_000"
        Me.opTipoInscrProprietario_000.Size = New System.Drawing.Size(62, 16)
        Me.opTipoInscrProprietario_000.TabIndex = 140
        Me.opTipoInscrProprietario_000.TabStop = True
        Me.opTipoInscrProprietario_000.Text = "CNPJ"
        Me.opTipoInscrProprietario_000.UseVisualStyleBackColor = False
        '
        'txeESProprCNPJ
        '
        Me.txeESProprCNPJ.AllowPromptAsInput = False
        Me.txeESProprCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeESProprCNPJ.HidePromptOnLeave = True
        Me.txeESProprCNPJ.Location = New System.Drawing.Point(140, 20)
        Me.txeESProprCNPJ.Name = "txeESProprCNPJ"
        Me.txeESProprCNPJ.ResetOnPrompt = False
        Me.txeESProprCNPJ.ResetOnSpace = False
        Me.txeESProprCNPJ.Size = New System.Drawing.Size(167, 20)
        Me.txeESProprCNPJ.TabIndex = 142
        Me.txeESProprCNPJ.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txeESProprCPF
        '
        Me.txeESProprCPF.AllowPromptAsInput = False
        Me.txeESProprCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeESProprCPF.HidePromptOnLeave = True
        Me.txeESProprCPF.Location = New System.Drawing.Point(140, 20)
        Me.txeESProprCPF.Name = "txeESProprCPF"
        Me.txeESProprCPF.ResetOnPrompt = False
        Me.txeESProprCPF.ResetOnSpace = False
        Me.txeESProprCPF.Size = New System.Drawing.Size(167, 20)
        Me.txeESProprCPF.TabIndex = 143
        Me.txeESProprCPF.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'SSTab2_TabPage2
        '
        Me.SSTab2_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage2.Controls.Add(Me.Frame7)
        Me.SSTab2_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage2.Name = "SSTab2_TabPage2"
        Me.SSTab2_TabPage2.Size = New System.Drawing.Size(503, 148)
        Me.SSTab2_TabPage2.TabIndex = 2
        Me.SSTab2_TabPage2.Text = "Complementação Guias"
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.Frame8)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(16, 12)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(461, 121)
        Me.Frame7.TabIndex = 164
        Me.Frame7.TabStop = False
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.cmdAqsProducao)
        Me.Frame8.Controls.Add(Me.cmdComProducao)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(24, 28)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(417, 69)
        Me.Frame8.TabIndex = 165
        Me.Frame8.TabStop = False
        '
        'cmdAqsProducao
        '
        Me.cmdAqsProducao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAqsProducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAqsProducao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAqsProducao.Location = New System.Drawing.Point(16, 28)
        Me.cmdAqsProducao.Name = "cmdAqsProducao"
        Me.cmdAqsProducao.Size = New System.Drawing.Size(183, 22)
        Me.cmdAqsProducao.TabIndex = 167
        Me.cmdAqsProducao.Text = "Aquisição Produção"
        Me.cmdAqsProducao.UseVisualStyleBackColor = False
        '
        'cmdComProducao
        '
        Me.cmdComProducao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdComProducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdComProducao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdComProducao.Location = New System.Drawing.Point(216, 28)
        Me.cmdComProducao.Name = "cmdComProducao"
        Me.cmdComProducao.Size = New System.Drawing.Size(183, 22)
        Me.cmdComProducao.TabIndex = 166
        Me.cmdComProducao.Text = "Comercialização Produção"
        Me.cmdComProducao.UseVisualStyleBackColor = False
        '
        'SSTab2_TabPage3
        '
        Me.SSTab2_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab2_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab2_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab2_TabPage3.Name = "SSTab2_TabPage3"
        Me.SSTab2_TabPage3.Size = New System.Drawing.Size(503, 148)
        Me.SSTab2_TabPage3.TabIndex = 3
        Me.SSTab2_TabPage3.Text = "Informações SST"
        '
        'frESTomador
        '
        Me.frESTomador.BackColor = System.Drawing.SystemColors.Control
        Me.frESTomador.Controls.Add(Me.txeESCGCTom)
        Me.frESTomador.Controls.Add(Me.Frame5)
        Me.frESTomador.Controls.Add(Me.txESRazaoSocial)
        Me.frESTomador.Controls.Add(Me.txeESCPFTom)
        Me.frESTomador.Controls.Add(Me.lbESCEI)
        Me.frESTomador.Controls.Add(Me.Label47)
        Me.frESTomador.Controls.Add(Me.lbESCGC)
        Me.frESTomador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frESTomador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frESTomador.Location = New System.Drawing.Point(12, 12)
        Me.frESTomador.Name = "frESTomador"
        Me.frESTomador.Size = New System.Drawing.Size(505, 69)
        Me.frESTomador.TabIndex = 97
        Me.frESTomador.TabStop = False
        '
        'txeESCGCTom
        '
        Me.txeESCGCTom.AllowPromptAsInput = False
        Me.txeESCGCTom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeESCGCTom.HidePromptOnLeave = True
        Me.txeESCGCTom.Location = New System.Drawing.Point(108, 40)
        Me.txeESCGCTom.Name = "txeESCGCTom"
        Me.txeESCGCTom.ResetOnPrompt = False
        Me.txeESCGCTom.ResetOnSpace = False
        Me.txeESCGCTom.Size = New System.Drawing.Size(175, 20)
        Me.txeESCGCTom.TabIndex = 99
        Me.txeESCGCTom.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.opESTpEmpTom_001)
        Me.Frame5.Controls.Add(Me.opESTpEmpTom_000)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(424, 8)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(73, 53)
        Me.Frame5.TabIndex = 144
        Me.Frame5.TabStop = False
        '
        'opESTpEmpTom_001
        '
        Me.opESTpEmpTom_001.BackColor = System.Drawing.SystemColors.Control
        Me.opESTpEmpTom_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opESTpEmpTom_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opESTpEmpTom_001.Location = New System.Drawing.Point(8, 32)
        Me.opESTpEmpTom_001.Name = "opESTpEmpTom_001"
        Me.opESTpEmpTom_001.Size = New System.Drawing.Size(56, 16)
        Me.opESTpEmpTom_001.TabIndex = 146
        Me.opESTpEmpTom_001.TabStop = True
        Me.opESTpEmpTom_001.Text = "CPF"
        Me.opESTpEmpTom_001.UseVisualStyleBackColor = False
        '
        'opESTpEmpTom_000
        '
        Me.opESTpEmpTom_000.BackColor = System.Drawing.SystemColors.Control
        Me.opESTpEmpTom_000.Checked = True
        Me.opESTpEmpTom_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opESTpEmpTom_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opESTpEmpTom_000.Location = New System.Drawing.Point(8, 13)
        Me.opESTpEmpTom_000.Name = "opESTpEmpTom_000"
        Me.opESTpEmpTom_000.Size = New System.Drawing.Size(61, 16)
        Me.opESTpEmpTom_000.TabIndex = 145
        Me.opESTpEmpTom_000.TabStop = True
        Me.opESTpEmpTom_000.Text = "CNPJ"
        Me.opESTpEmpTom_000.UseVisualStyleBackColor = False
        '
        'txESRazaoSocial
        '
        Me.txESRazaoSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESRazaoSocial.Location = New System.Drawing.Point(108, 16)
        Me.txESRazaoSocial.MaxLength = 40
        Me.txESRazaoSocial.Name = "txESRazaoSocial"
        Me.txESRazaoSocial.Size = New System.Drawing.Size(309, 20)
        Me.txESRazaoSocial.TabIndex = 98
        '
        'txeESCPFTom
        '
        Me.txeESCPFTom.AllowPromptAsInput = False
        Me.txeESCPFTom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeESCPFTom.HidePromptOnLeave = True
        Me.txeESCPFTom.Location = New System.Drawing.Point(108, 40)
        Me.txeESCPFTom.Name = "txeESCPFTom"
        Me.txeESCPFTom.ResetOnPrompt = False
        Me.txeESCPFTom.ResetOnSpace = False
        Me.txeESCPFTom.Size = New System.Drawing.Size(175, 20)
        Me.txeESCPFTom.TabIndex = 100
        Me.txeESCPFTom.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeESCPFTom.Visible = False
        '
        'lbESCEI
        '
        Me.lbESCEI.AutoSize = True
        Me.lbESCEI.BackColor = System.Drawing.SystemColors.Control
        Me.lbESCEI.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbESCEI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbESCEI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbESCEI.Location = New System.Drawing.Point(77, 43)
        Me.lbESCEI.Name = "lbESCEI"
        Me.lbESCEI.Size = New System.Drawing.Size(27, 13)
        Me.lbESCEI.TabIndex = 102
        Me.lbESCEI.Text = "CPF"
        Me.lbESCEI.Visible = False
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.SystemColors.Control
        Me.Label47.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label47.Location = New System.Drawing.Point(3, 19)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(103, 13)
        Me.Label47.TabIndex = 103
        Me.Label47.Text = "Razão Social/Nome"
        '
        'lbESCGC
        '
        Me.lbESCGC.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.lbESCGC.AutoSize = True
        Me.lbESCGC.BackColor = System.Drawing.SystemColors.Window
        Me.lbESCGC.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbESCGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbESCGC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbESCGC.Location = New System.Drawing.Point(71, 43)
        Me.lbESCGC.Name = "lbESCGC"
        Me.lbESCGC.Size = New System.Drawing.Size(34, 13)
        Me.lbESCGC.TabIndex = 101
        Me.lbESCGC.Text = "CNPJ"
        '
        'frBranco
        '
        Me.frBranco.BackColor = System.Drawing.SystemColors.Control
        Me.frBranco.Controls.Add(Me.Label39)
        Me.frBranco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frBranco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frBranco.Location = New System.Drawing.Point(12, 12)
        Me.frBranco.Name = "frBranco"
        Me.frBranco.Size = New System.Drawing.Size(505, 69)
        Me.frBranco.TabIndex = 154
        Me.frBranco.TabStop = False
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.SystemColors.Control
        Me.Label39.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(70, 32)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(367, 16)
        Me.Label39.TabIndex = 168
        Me.Label39.Text = "Cadastro de Guias da Previdência Social/Estabelecimentos"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frESCei
        '
        Me.frESCei.BackColor = System.Drawing.SystemColors.Control
        Me.frESCei.Controls.Add(Me.Frame4)
        Me.frESCei.Controls.Add(Me.txeESCei)
        Me.frESCei.Controls.Add(Me.Label48)
        Me.frESCei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frESCei.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frESCei.Location = New System.Drawing.Point(12, 12)
        Me.frESCei.Name = "frESCei"
        Me.frESCei.Size = New System.Drawing.Size(505, 69)
        Me.frESCei.TabIndex = 104
        Me.frESCei.TabStop = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.opIdSubstContrPatrObra_001)
        Me.Frame4.Controls.Add(Me.opIdSubstContrPatrObra_000)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(208, 8)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(289, 53)
        Me.Frame4.TabIndex = 159
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Ind. de Subst. da Contrib.Patronal de Obra de Constr.Civil"
        '
        'opIdSubstContrPatrObra_001
        '
        Me.opIdSubstContrPatrObra_001.BackColor = System.Drawing.SystemColors.Control
        Me.opIdSubstContrPatrObra_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIdSubstContrPatrObra_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opIdSubstContrPatrObra_001.Location = New System.Drawing.Point(12, 35)
        Me.opIdSubstContrPatrObra_001.Name = "opIdSubstContrPatrObra_001"
        Me.opIdSubstContrPatrObra_001.Size = New System.Drawing.Size(181, 13)
        Me.opIdSubstContrPatrObra_001.TabIndex = 161
        Me.opIdSubstContrPatrObra_001.TabStop = True
        Me.opIdSubstContrPatrObra_001.Text = "Contrib.Patronal Não Substituída"
        Me.opIdSubstContrPatrObra_001.UseVisualStyleBackColor = False
        '
        'opIdSubstContrPatrObra_000
        '
        Me.opIdSubstContrPatrObra_000.BackColor = System.Drawing.SystemColors.Control
        Me.opIdSubstContrPatrObra_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIdSubstContrPatrObra_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opIdSubstContrPatrObra_000.Location = New System.Drawing.Point(12, 18)
        Me.opIdSubstContrPatrObra_000.Name = "opIdSubstContrPatrObra_000"
        Me.opIdSubstContrPatrObra_000.Size = New System.Drawing.Size(157, 13)
        Me.opIdSubstContrPatrObra_000.TabIndex = 160
        Me.opIdSubstContrPatrObra_000.TabStop = True
        Me.opIdSubstContrPatrObra_000.Text = "Contrib.Patronal Substituída"
        Me.opIdSubstContrPatrObra_000.UseVisualStyleBackColor = False
        '
        'txeESCei
        '
        Me.txeESCei.AllowPromptAsInput = False
        Me.txeESCei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeESCei.HidePromptOnLeave = True
        Me.txeESCei.Location = New System.Drawing.Point(8, 32)
        Me.txeESCei.Name = "txeESCei"
        Me.txeESCei.ResetOnPrompt = False
        Me.txeESCei.ResetOnSpace = False
        Me.txeESCei.Size = New System.Drawing.Size(173, 20)
        Me.txeESCei.TabIndex = 157
        Me.txeESCei.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label48
        '
        Me.Label48.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.SystemColors.Window
        Me.Label48.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label48.Location = New System.Drawing.Point(8, 16)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(66, 13)
        Me.Label48.TabIndex = 158
        Me.Label48.Text = "Código CNO"
        '
        'frESCAEPF
        '
        Me.frESCAEPF.BackColor = System.Drawing.SystemColors.Control
        Me.frESCAEPF.Controls.Add(Me.Frame9)
        Me.frESCAEPF.Controls.Add(Me.Frame6)
        Me.frESCAEPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frESCAEPF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frESCAEPF.Location = New System.Drawing.Point(12, 12)
        Me.frESCAEPF.Name = "frESCAEPF"
        Me.frESCAEPF.Size = New System.Drawing.Size(505, 69)
        Me.frESCAEPF.TabIndex = 147
        Me.frESCAEPF.TabStop = False
        '
        'Frame9
        '
        Me.Frame9.BackColor = System.Drawing.SystemColors.Control
        Me.Frame9.Controls.Add(Me.OpTpCaepf_002)
        Me.Frame9.Controls.Add(Me.OpTpCaepf_001)
        Me.Frame9.Controls.Add(Me.OpTpCaepf_000)
        Me.Frame9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame9.Location = New System.Drawing.Point(252, 11)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.Size = New System.Drawing.Size(241, 49)
        Me.Frame9.TabIndex = 169
        Me.Frame9.TabStop = False
        Me.Frame9.Text = "Tipo CAEPF"
        '
        'OpTpCaepf_002
        '
        Me.OpTpCaepf_002.BackColor = System.Drawing.SystemColors.Control
        Me.OpTpCaepf_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpTpCaepf_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpTpCaepf_002.Location = New System.Drawing.Point(4, 32)
        Me.OpTpCaepf_002.Name = "OpTpCaepf_002"
        Me.OpTpCaepf_002.Size = New System.Drawing.Size(113, 13)
        Me.OpTpCaepf_002.TabIndex = 172
        Me.OpTpCaepf_002.TabStop = True
        Me.OpTpCaepf_002.Text = "Segurado Especial"
        Me.OpTpCaepf_002.UseVisualStyleBackColor = False
        '
        'OpTpCaepf_001
        '
        Me.OpTpCaepf_001.BackColor = System.Drawing.SystemColors.Control
        Me.OpTpCaepf_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpTpCaepf_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpTpCaepf_001.Location = New System.Drawing.Point(140, 16)
        Me.OpTpCaepf_001.Name = "OpTpCaepf_001"
        Me.OpTpCaepf_001.Size = New System.Drawing.Size(93, 13)
        Me.OpTpCaepf_001.TabIndex = 171
        Me.OpTpCaepf_001.TabStop = True
        Me.OpTpCaepf_001.Text = "Produtor Rural"
        Me.OpTpCaepf_001.UseVisualStyleBackColor = False
        '
        'OpTpCaepf_000
        '
        Me.OpTpCaepf_000.BackColor = System.Drawing.SystemColors.Control
        Me.OpTpCaepf_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpTpCaepf_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpTpCaepf_000.Location = New System.Drawing.Point(4, 16)
        Me.OpTpCaepf_000.Name = "OpTpCaepf_000"
        Me.OpTpCaepf_000.Size = New System.Drawing.Size(133, 13)
        Me.OpTpCaepf_000.TabIndex = 170
        Me.OpTpCaepf_000.TabStop = True
        Me.OpTpCaepf_000.Text = "Contribuinte Individual"
        Me.OpTpCaepf_000.UseVisualStyleBackColor = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.txeESCAEPF)
        Me.Frame6.Controls.Add(Me.Label35)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(12, 11)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(233, 49)
        Me.Frame6.TabIndex = 148
        Me.Frame6.TabStop = False
        '
        'txeESCAEPF
        '
        Me.txeESCAEPF.AllowPromptAsInput = False
        Me.txeESCAEPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeESCAEPF.HidePromptOnLeave = True
        Me.txeESCAEPF.Location = New System.Drawing.Point(52, 20)
        Me.txeESCAEPF.Name = "txeESCAEPF"
        Me.txeESCAEPF.ResetOnPrompt = False
        Me.txeESCAEPF.ResetOnSpace = False
        Me.txeESCAEPF.Size = New System.Drawing.Size(169, 20)
        Me.txeESCAEPF.TabIndex = 150
        Me.txeESCAEPF.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label35
        '
        Me.Label35.Appearance = VB6AppearanceConstants.vb6AppearanceFlat
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.SystemColors.Window
        Me.Label35.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label35.Location = New System.Drawing.Point(8, 20)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(41, 13)
        Me.Label35.TabIndex = 149
        Me.Label35.Text = "CAEPF"
        '
        'cbESTipoRecolhimento
        '
        Me.cbESTipoRecolhimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbESTipoRecolhimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbESTipoRecolhimento.Location = New System.Drawing.Point(12, 21)
        Me.cbESTipoRecolhimento.Name = "cbESTipoRecolhimento"
        Me.cbESTipoRecolhimento.Size = New System.Drawing.Size(525, 21)
        Me.cbESTipoRecolhimento.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbESTipoRecolhimento.TabIndex = 81
        '
        'frESCodGRPS
        '
        Me.frESCodGRPS.BackColor = System.Drawing.SystemColors.Control
        Me.frESCodGRPS.Controls.Add(Me.txESAliqTerc)
        Me.frESCodGRPS.Controls.Add(Me.txESFAP)
        Me.frESCodGRPS.Controls.Add(Me.txESCNAEPrep)
        Me.frESCodGRPS.Controls.Add(Me.txESAliqRATAjust)
        Me.frESCodGRPS.Controls.Add(Me.txESAliqRAT)
        Me.frESCodGRPS.Controls.Add(Me.txESCodTerc)
        Me.frESCodGRPS.Controls.Add(Me.txESCodFPAS)
        Me.frESCodGRPS.Controls.Add(Me.Label37)
        Me.frESCodGRPS.Controls.Add(Me.Label36)
        Me.frESCodGRPS.Controls.Add(Me.Label34)
        Me.frESCodGRPS.Controls.Add(Me.Label31)
        Me.frESCodGRPS.Controls.Add(Me.Label33)
        Me.frESCodGRPS.Controls.Add(Me.Label32)
        Me.frESCodGRPS.Controls.Add(Me.Label30)
        Me.frESCodGRPS.Enabled = False
        Me.frESCodGRPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frESCodGRPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frESCodGRPS.Location = New System.Drawing.Point(12, 85)
        Me.frESCodGRPS.Name = "frESCodGRPS"
        Me.frESCodGRPS.Size = New System.Drawing.Size(525, 57)
        Me.frESCodGRPS.TabIndex = 83
        Me.frESCodGRPS.TabStop = False
        Me.frESCodGRPS.Text = "Códigos e Alíquotas"
        '
        'txESAliqTerc
        '
        Me.txESAliqTerc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESAliqTerc.Location = New System.Drawing.Point(116, 32)
        Me.txESAliqTerc.MaxLength = 7
        Me.txESAliqTerc.Name = "txESAliqTerc"
        Me.txESAliqTerc.Size = New System.Drawing.Size(65, 20)
        Me.txESAliqTerc.TabIndex = 89
        '
        'txESFAP
        '
        Me.txESFAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESFAP.Location = New System.Drawing.Point(260, 32)
        Me.txESFAP.MaxLength = 7
        Me.txESFAP.Name = "txESFAP"
        Me.txESFAP.Size = New System.Drawing.Size(69, 20)
        Me.txESFAP.TabIndex = 91
        Me.txESFAP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txESCNAEPrep
        '
        Me.txESCNAEPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESCNAEPrep.Location = New System.Drawing.Point(436, 32)
        Me.txESCNAEPrep.MaxLength = 7
        Me.txESCNAEPrep.Name = "txESCNAEPrep"
        Me.txESCNAEPrep.Size = New System.Drawing.Size(77, 20)
        Me.txESCNAEPrep.TabIndex = 95
        '
        'txESAliqRATAjust
        '
        Me.txESAliqRATAjust.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESAliqRATAjust.Location = New System.Drawing.Point(336, 32)
        Me.txESAliqRATAjust.MaxLength = 7
        Me.txESAliqRATAjust.Name = "txESAliqRATAjust"
        Me.txESAliqRATAjust.Size = New System.Drawing.Size(93, 20)
        Me.txESAliqRATAjust.TabIndex = 92
        Me.txESAliqRATAjust.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txESAliqRAT
        '
        Me.txESAliqRAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESAliqRAT.Location = New System.Drawing.Point(188, 32)
        Me.txESAliqRAT.MaxLength = 1
        Me.txESAliqRAT.Name = "txESAliqRAT"
        Me.txESAliqRAT.Size = New System.Drawing.Size(65, 20)
        Me.txESAliqRAT.TabIndex = 90
        Me.txESAliqRAT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txESCodTerc
        '
        Me.txESCodTerc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESCodTerc.Location = New System.Drawing.Point(56, 32)
        Me.txESCodTerc.MaxLength = 4
        Me.txESCodTerc.Name = "txESCodTerc"
        Me.txESCodTerc.Size = New System.Drawing.Size(53, 20)
        Me.txESCodTerc.TabIndex = 88
        '
        'txESCodFPAS
        '
        Me.txESCodFPAS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txESCodFPAS.Location = New System.Drawing.Point(12, 32)
        Me.txESCodFPAS.MaxLength = 3
        Me.txESCodFPAS.Name = "txESCodFPAS"
        Me.txESCodFPAS.Size = New System.Drawing.Size(37, 20)
        Me.txESCodFPAS.TabIndex = 87
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.SystemColors.Control
        Me.Label37.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label37.Location = New System.Drawing.Point(113, 16)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(75, 13)
        Me.Label37.TabIndex = 156
        Me.Label37.Text = "Alíquota Terc."
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.SystemColors.Control
        Me.Label36.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(257, 16)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(27, 13)
        Me.Label36.TabIndex = 155
        Me.Label36.Text = "FAP"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(433, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(82, 13)
        Me.Label34.TabIndex = 94
        Me.Label34.Text = "CNAE Prepond."
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(333, 16)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(98, 13)
        Me.Label31.TabIndex = 93
        Me.Label31.Text = "Alíq. RAT Ajustada"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(53, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(54, 13)
        Me.Label33.TabIndex = 86
        Me.Label33.Text = "Cód.Terc."
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(185, 16)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(72, 13)
        Me.Label32.TabIndex = 85
        Me.Label32.Text = "Alíquota RAT"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(9, 16)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(34, 13)
        Me.Label30.TabIndex = 84
        Me.Label30.Text = "FPAS"
        '
        'cbFilial
        '
        Me.cbFilial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFilial.Location = New System.Drawing.Point(12, 61)
        Me.cbFilial.Name = "cbFilial"
        Me.cbFilial.Size = New System.Drawing.Size(525, 21)
        Me.cbFilial.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbFilial.TabIndex = 162
        '
        'f77GRPSCadastro
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(566, 611)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.chkDesabilitada)
        Me.Controls.Add(Me.cmdPList_000)
        Me.Controls.Add(Me.txGrpDenom)
        Me.Controls.Add(Me.txCodGRPS)
        Me.Controls.Add(Me.cmdMapaGps)
        Me.Controls.Add(Me.PL1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 60101000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(295, 53)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "f77GRPSCadastro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "1107000"
        Me.Text = "Cadastros"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.SSTab1_TabPage0.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.frInfCompl.ResumeLayout(False)
        Me.frInfCompl.PerformLayout()
        Me.frCodGRPS.ResumeLayout(False)
        Me.frCodGRPS.PerformLayout()
        Me.frTipRecolh.ResumeLayout(False)
        Me.frRecolhCEI.ResumeLayout(False)
        Me.frRecolhCEI.PerformLayout()
        Me.frTomador.ResumeLayout(False)
        Me.frTomador.PerformLayout()
        Me.frCEI.ResumeLayout(False)
        Me.frCEI.PerformLayout()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.SSTab1_TabPage1.PerformLayout()
        Me.frESInfCompl.ResumeLayout(False)
        CType(Me.SSTab2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab2.ResumeLayout(False)
        Me.SSTab2_TabPage0.ResumeLayout(False)
        Me.SSTab2_TabPage0.PerformLayout()
        Me.SSTab2_TabPage1.ResumeLayout(False)
        Me.frContratante.ResumeLayout(False)
        Me.frContratante.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.frProprietario.ResumeLayout(False)
        Me.frProprietario.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.SSTab2_TabPage2.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.frESTomador.ResumeLayout(False)
        Me.frESTomador.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.frBranco.ResumeLayout(False)
        Me.frBranco.PerformLayout()
        Me.frESCei.ResumeLayout(False)
        Me.frESCei.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.frESCAEPF.ResumeLayout(False)
        Me.Frame9.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.frESCodGRPS.ResumeLayout(False)
        Me.frESCodGRPS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
