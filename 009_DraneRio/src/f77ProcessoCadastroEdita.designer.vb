Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ProcessoCadastroEdita
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
        AddHandler CRTBAR1.Clicado, AddressOf CRTBAR1_Clicado
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        opTpProcesso = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opTpProcesso_000, opTpProcesso_001, opTpProcesso_002, opTpProcesso_003})
        cmdPList = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdPList_001, cmdPList_000})
        opIndAutoria = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opIndAutoria_000, opIndAutoria_001})
        opIndDeposito = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opIndDeposito_000, opIndDeposito_001})
        Me.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Public opTpProcesso As VB6ControlArray(Of VB6OptionButton)
    Public cmdPList As VB6ControlArray(Of VB6CommandButton)
    Public opIndAutoria As VB6ControlArray(Of VB6OptionButton)
    Public opIndDeposito As VB6ControlArray(Of VB6OptionButton)
    Public WithEvents Frame7 As VB6Frame
    Public WithEvents cboMateria As VB6ComboBox
    Public WithEvents Label13 As VB6Label
    Public WithEvents frTpProcesso As VB6Frame
    Public WithEvents opTpProcesso_000 As VB6OptionButton
    Public WithEvents opTpProcesso_001 As VB6OptionButton
    Public WithEvents Frame5 As VB6Frame
    Public WithEvents cmdPList_001 As VB6CommandButton
    Public WithEvents Frame6 As VB6Frame
    Public WithEvents chkDesabilitado As VB6CheckBox
    Public WithEvents txUFVaraProcJud As VB6TextBox
    Public WithEvents cmdPList_000 As VB6CommandButton
    Public WithEvents txIdVaraProcJud As VB6TextBox
    Public WithEvents frIndAutoria As VB6Frame
    Public WithEvents opIndAutoria_000 As VB6OptionButton
    Public WithEvents opIndAutoria_001 As VB6OptionButton
    Public WithEvents txeCodMunicProcJud As VB6MaskEdBox
    Public WithEvents Label3 As VB6Label
    Public WithEvents Label49 As VB6Label
    Public WithEvents Label4 As VB6Label
    Public WithEvents Frame4 As VB6Frame
    Public WithEvents cbIndDecisao As VB6ComboBox
    Public WithEvents Frame1 As VB6Frame
    Public WithEvents opIndDeposito_000 As VB6OptionButton
    Public WithEvents opIndDeposito_001 As VB6OptionButton
    Public WithEvents txeDtDecisao As VB6MaskEdBox
    Public WithEvents Label7 As VB6Label
    Public WithEvents Label11 As VB6Label
    Public WithEvents Frame3 As VB6Frame
    Public WithEvents txCodSusp As VB6TextBox
    Public WithEvents txNrProcesso As VB6TextBox
    Public WithEvents txeDtInicio As VB6MaskEdBox
    Public WithEvents txeDtEncerramento As VB6MaskEdBox
    Public WithEvents Label12 As VB6Label
    Public WithEvents Label8 As VB6Label
    Public WithEvents Label5 As VB6Label
    Public WithEvents Label6 As VB6Label
    Public WithEvents Frame2 As VB6Frame
    Public WithEvents cbFilial As VB6ComboBox
    Public WithEvents Label1 As VB6Label
    Public WithEvents Picture1 As VB6PictureBox
    Public WithEvents Label10 As VB6Label
    Public WithEvents Label9 As VB6Label
    Public WithEvents txObservacao As VB6TextBox
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents PL1 As CRPLst80.PL
    Public WithEvents Label2 As VB6Label
    Public WithEvents opTpProcesso_003 As VB6OptionButton
    Public WithEvents opTpProcesso_002 As VB6OptionButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ProcessoCadastroEdita))
        Me.Frame7 = New VB6Frame()
        Me.cboMateria = New VB6ComboBox()
        Me.Label13 = New VB6Label()
        Me.frTpProcesso = New VB6Frame()
        Me.opTpProcesso_003 = New VB6OptionButton()
        Me.opTpProcesso_002 = New VB6OptionButton()
        Me.opTpProcesso_000 = New VB6OptionButton()
        Me.opTpProcesso_001 = New VB6OptionButton()
        Me.Frame5 = New VB6Frame()
        Me.cmdPList_001 = New VB6CommandButton()
        Me.Frame6 = New VB6Frame()
        Me.chkDesabilitado = New VB6CheckBox()
        Me.txUFVaraProcJud = New VB6TextBox()
        Me.cmdPList_000 = New VB6CommandButton()
        Me.txIdVaraProcJud = New VB6TextBox()
        Me.frIndAutoria = New VB6Frame()
        Me.opIndAutoria_000 = New VB6OptionButton()
        Me.opIndAutoria_001 = New VB6OptionButton()
        Me.txeCodMunicProcJud = New VB6MaskEdBox()
        Me.Label3 = New VB6Label()
        Me.Label49 = New VB6Label()
        Me.Label4 = New VB6Label()
        Me.Frame4 = New VB6Frame()
        Me.cbIndDecisao = New VB6ComboBox()
        Me.Frame1 = New VB6Frame()
        Me.opIndDeposito_000 = New VB6OptionButton()
        Me.opIndDeposito_001 = New VB6OptionButton()
        Me.txeDtDecisao = New VB6MaskEdBox()
        Me.Label7 = New VB6Label()
        Me.Label11 = New VB6Label()
        Me.Frame3 = New VB6Frame()
        Me.txCodSusp = New VB6TextBox()
        Me.txNrProcesso = New VB6TextBox()
        Me.txeDtInicio = New VB6MaskEdBox()
        Me.txeDtEncerramento = New VB6MaskEdBox()
        Me.Label12 = New VB6Label()
        Me.Label8 = New VB6Label()
        Me.Label5 = New VB6Label()
        Me.Label6 = New VB6Label()
        Me.Frame2 = New VB6Frame()
        Me.cbFilial = New VB6ComboBox()
        Me.Label1 = New VB6Label()
        Me.Picture1 = New VB6PictureBox()
        Me.Label9 = New VB6Label()
        Me.Label10 = New VB6Label()
        Me.txObservacao = New VB6TextBox()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.PL1 = New CRPLst80.PL()
        Me.Label2 = New VB6Label()
        Me.Frame7.SuspendLayout()
        Me.frTpProcesso.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.frIndAutoria.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.cboMateria)
        Me.Frame7.Controls.Add(Me.Label13)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(8, 151)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(685, 61)
        Me.Frame7.TabIndex = 42
        Me.Frame7.TabStop = False
        '
        'cboMateria
        '
        Me.cboMateria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMateria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMateria.ItemDataValues = resources.GetString("cboMateria.ItemDataValues")
        Me.cboMateria.Location = New System.Drawing.Point(12, 28)
        Me.cboMateria.Name = "cboMateria"
        Me.cboMateria.Size = New System.Drawing.Size(661, 21)
        Me.cboMateria.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboMateria.TabIndex = 43
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(9, 12)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(180, 13)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "Indicativo da autoria da ação judicial"
        '
        'frTpProcesso
        '
        Me.frTpProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.frTpProcesso.Controls.Add(Me.opTpProcesso_003)
        Me.frTpProcesso.Controls.Add(Me.opTpProcesso_002)
        Me.frTpProcesso.Controls.Add(Me.opTpProcesso_000)
        Me.frTpProcesso.Controls.Add(Me.opTpProcesso_001)
        Me.frTpProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frTpProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frTpProcesso.Location = New System.Drawing.Point(440, 90)
        Me.frTpProcesso.Name = "frTpProcesso"
        Me.frTpProcesso.Size = New System.Drawing.Size(253, 61)
        Me.frTpProcesso.TabIndex = 40
        Me.frTpProcesso.TabStop = False
        Me.frTpProcesso.Text = "Tipo de Processo"
        '
        'opTpProcesso_003
        '
        Me.opTpProcesso_003.BackColor = System.Drawing.SystemColors.Control
        Me.opTpProcesso_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpProcesso_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpProcesso_003.Location = New System.Drawing.Point(149, 39)
        Me.opTpProcesso_003.Name = "opTpProcesso_003"
        Me.opTpProcesso_003.Size = New System.Drawing.Size(101, 16)
        Me.opTpProcesso_003.TabIndex = 49
        Me.opTpProcesso_003.TabStop = True
        Me.opTpProcesso_003.Text = "Processo FAP"
        Me.opTpProcesso_003.UseVisualStyleBackColor = False
        '
        'opTpProcesso_002
        '
        Me.opTpProcesso_002.BackColor = System.Drawing.SystemColors.Control
        Me.opTpProcesso_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpProcesso_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpProcesso_002.Location = New System.Drawing.Point(10, 39)
        Me.opTpProcesso_002.Name = "opTpProcesso_002"
        Me.opTpProcesso_002.Size = New System.Drawing.Size(130, 16)
        Me.opTpProcesso_002.TabIndex = 48
        Me.opTpProcesso_002.TabStop = True
        Me.opTpProcesso_002.Text = "Nro. Benefício INSS (NB)"
        Me.opTpProcesso_002.UseVisualStyleBackColor = False
        '
        'opTpProcesso_000
        '
        Me.opTpProcesso_000.BackColor = System.Drawing.SystemColors.Control
        Me.opTpProcesso_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpProcesso_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpProcesso_000.Location = New System.Drawing.Point(10, 18)
        Me.opTpProcesso_000.Name = "opTpProcesso_000"
        Me.opTpProcesso_000.Size = New System.Drawing.Size(97, 17)
        Me.opTpProcesso_000.TabIndex = 0
        Me.opTpProcesso_000.TabStop = True
        Me.opTpProcesso_000.Text = "Administrativo"
        Me.opTpProcesso_000.UseVisualStyleBackColor = False
        '
        'opTpProcesso_001
        '
        Me.opTpProcesso_001.BackColor = System.Drawing.SystemColors.Control
        Me.opTpProcesso_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpProcesso_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpProcesso_001.Location = New System.Drawing.Point(149, 19)
        Me.opTpProcesso_001.Name = "opTpProcesso_001"
        Me.opTpProcesso_001.Size = New System.Drawing.Size(88, 16)
        Me.opTpProcesso_001.TabIndex = 1
        Me.opTpProcesso_001.TabStop = True
        Me.opTpProcesso_001.Text = "Judicial"
        Me.opTpProcesso_001.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.cmdPList_001)
        Me.Frame5.Controls.Add(Me.Frame6)
        Me.Frame5.Controls.Add(Me.txUFVaraProcJud)
        Me.Frame5.Controls.Add(Me.cmdPList_000)
        Me.Frame5.Controls.Add(Me.txIdVaraProcJud)
        Me.Frame5.Controls.Add(Me.frIndAutoria)
        Me.Frame5.Controls.Add(Me.txeCodMunicProcJud)
        Me.Frame5.Controls.Add(Me.Label3)
        Me.Frame5.Controls.Add(Me.Label49)
        Me.Frame5.Controls.Add(Me.Label4)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(8, 340)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(685, 61)
        Me.Frame5.TabIndex = 32
        Me.Frame5.TabStop = False
        '
        'cmdPList_001
        '
        Me.cmdPList_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList_001.DisabledPicture = CType(resources.GetObject("cmdPList_001.DisabledPicture"), System.Drawing.Image)
        Me.cmdPList_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList_001.Location = New System.Drawing.Point(172, 27)
        Me.cmdPList_001.Name = "cmdPList_001"
        Me.cmdPList_001.Picture = CType(resources.GetObject("cmdPList_001.Picture"), System.Drawing.Image)
        Me.cmdPList_001.Size = New System.Drawing.Size(24, 22)
        Me.cmdPList_001.TabIndex = 45
        Me.cmdPList_001.Text = "..."
        Me.cmdPList_001.UseVisualStyleBackColor = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.chkDesabilitado)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(520, 16)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(153, 36)
        Me.Frame6.TabIndex = 38
        Me.Frame6.TabStop = False
        '
        'chkDesabilitado
        '
        Me.chkDesabilitado.BackColor = System.Drawing.SystemColors.Control
        Me.chkDesabilitado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDesabilitado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDesabilitado.Location = New System.Drawing.Point(9, 13)
        Me.chkDesabilitado.Name = "chkDesabilitado"
        Me.chkDesabilitado.Size = New System.Drawing.Size(136, 16)
        Me.chkDesabilitado.TabIndex = 39
        Me.chkDesabilitado.Text = "Processo Desabilitado"
        Me.chkDesabilitado.UseVisualStyleBackColor = False
        '
        'txUFVaraProcJud
        '
        Me.txUFVaraProcJud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txUFVaraProcJud.Location = New System.Drawing.Point(12, 28)
        Me.txUFVaraProcJud.MaxLength = 40
        Me.txUFVaraProcJud.Name = "txUFVaraProcJud"
        Me.txUFVaraProcJud.Size = New System.Drawing.Size(37, 20)
        Me.txUFVaraProcJud.TabIndex = 10
        '
        'cmdPList_000
        '
        Me.cmdPList_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList_000.DisabledPicture = CType(resources.GetObject("cmdPList_000.DisabledPicture"), System.Drawing.Image)
        Me.cmdPList_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList_000.Location = New System.Drawing.Point(52, 27)
        Me.cmdPList_000.Name = "cmdPList_000"
        Me.cmdPList_000.Picture = CType(resources.GetObject("cmdPList_000.Picture"), System.Drawing.Image)
        Me.cmdPList_000.Size = New System.Drawing.Size(24, 22)
        Me.cmdPList_000.TabIndex = 34
        Me.cmdPList_000.Text = "..."
        Me.cmdPList_000.UseVisualStyleBackColor = False
        '
        'txIdVaraProcJud
        '
        Me.txIdVaraProcJud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txIdVaraProcJud.Location = New System.Drawing.Point(200, 28)
        Me.txIdVaraProcJud.MaxLength = 2
        Me.txIdVaraProcJud.Name = "txIdVaraProcJud"
        Me.txIdVaraProcJud.Size = New System.Drawing.Size(97, 20)
        Me.txIdVaraProcJud.TabIndex = 12
        '
        'frIndAutoria
        '
        Me.frIndAutoria.BackColor = System.Drawing.SystemColors.Control
        Me.frIndAutoria.Controls.Add(Me.opIndAutoria_000)
        Me.frIndAutoria.Controls.Add(Me.opIndAutoria_001)
        Me.frIndAutoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frIndAutoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frIndAutoria.Location = New System.Drawing.Point(304, 16)
        Me.frIndAutoria.Name = "frIndAutoria"
        Me.frIndAutoria.Size = New System.Drawing.Size(205, 36)
        Me.frIndAutoria.TabIndex = 33
        Me.frIndAutoria.TabStop = False
        Me.frIndAutoria.Text = "Autoria da Ação"
        '
        'opIndAutoria_000
        '
        Me.opIndAutoria_000.BackColor = System.Drawing.SystemColors.Control
        Me.opIndAutoria_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIndAutoria_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opIndAutoria_000.Location = New System.Drawing.Point(7, 16)
        Me.opIndAutoria_000.Name = "opIndAutoria_000"
        Me.opIndAutoria_000.Size = New System.Drawing.Size(87, 15)
        Me.opIndAutoria_000.TabIndex = 13
        Me.opIndAutoria_000.TabStop = True
        Me.opIndAutoria_000.Text = "Contribuinte"
        Me.opIndAutoria_000.UseVisualStyleBackColor = False
        '
        'opIndAutoria_001
        '
        Me.opIndAutoria_001.BackColor = System.Drawing.SystemColors.Control
        Me.opIndAutoria_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIndAutoria_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opIndAutoria_001.Location = New System.Drawing.Point(99, 16)
        Me.opIndAutoria_001.Name = "opIndAutoria_001"
        Me.opIndAutoria_001.Size = New System.Drawing.Size(103, 15)
        Me.opIndAutoria_001.TabIndex = 14
        Me.opIndAutoria_001.TabStop = True
        Me.opIndAutoria_001.Text = "Outra Entidade"
        Me.opIndAutoria_001.UseVisualStyleBackColor = False
        '
        'txeCodMunicProcJud
        '
        Me.txeCodMunicProcJud.AllowPromptAsInput = False
        Me.txeCodMunicProcJud.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCodMunicProcJud.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeCodMunicProcJud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCodMunicProcJud.HidePromptOnLeave = True
        Me.txeCodMunicProcJud.Location = New System.Drawing.Point(80, 28)
        Me.txeCodMunicProcJud.Name = "txeCodMunicProcJud"
        Me.txeCodMunicProcJud.ResetOnPrompt = False
        Me.txeCodMunicProcJud.ResetOnSpace = False
        Me.txeCodMunicProcJud.Size = New System.Drawing.Size(89, 20)
        Me.txeCodMunicProcJud.TabIndex = 11
        Me.txeCodMunicProcJud.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(9, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "UF Vara"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.SystemColors.Control
        Me.Label49.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label49.Location = New System.Drawing.Point(77, 12)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(113, 13)
        Me.Label49.TabIndex = 36
        Me.Label49.Text = "Cód. Município (IBGE)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(197, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Identificação Vara"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.cbIndDecisao)
        Me.Frame4.Controls.Add(Me.Frame1)
        Me.Frame4.Controls.Add(Me.txeDtDecisao)
        Me.Frame4.Controls.Add(Me.Label7)
        Me.Frame4.Controls.Add(Me.Label11)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(8, 279)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(685, 61)
        Me.Frame4.TabIndex = 28
        Me.Frame4.TabStop = False
        '
        'cbIndDecisao
        '
        Me.cbIndDecisao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbIndDecisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIndDecisao.Location = New System.Drawing.Point(12, 28)
        Me.cbIndDecisao.Name = "cbIndDecisao"
        Me.cbIndDecisao.Size = New System.Drawing.Size(437, 21)
        Me.cbIndDecisao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbIndDecisao.TabIndex = 6
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.opIndDeposito_000)
        Me.Frame1.Controls.Add(Me.opIndDeposito_001)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(544, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(129, 38)
        Me.Frame1.TabIndex = 29
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Indicativo de Depósito"
        '
        'opIndDeposito_000
        '
        Me.opIndDeposito_000.BackColor = System.Drawing.SystemColors.Control
        Me.opIndDeposito_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIndDeposito_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opIndDeposito_000.Location = New System.Drawing.Point(12, 16)
        Me.opIndDeposito_000.Name = "opIndDeposito_000"
        Me.opIndDeposito_000.Size = New System.Drawing.Size(52, 16)
        Me.opIndDeposito_000.TabIndex = 8
        Me.opIndDeposito_000.TabStop = True
        Me.opIndDeposito_000.Text = "Sim"
        Me.opIndDeposito_000.UseVisualStyleBackColor = False
        '
        'opIndDeposito_001
        '
        Me.opIndDeposito_001.BackColor = System.Drawing.SystemColors.Control
        Me.opIndDeposito_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opIndDeposito_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opIndDeposito_001.Location = New System.Drawing.Point(68, 16)
        Me.opIndDeposito_001.Name = "opIndDeposito_001"
        Me.opIndDeposito_001.Size = New System.Drawing.Size(48, 16)
        Me.opIndDeposito_001.TabIndex = 9
        Me.opIndDeposito_001.TabStop = True
        Me.opIndDeposito_001.Text = "Não"
        Me.opIndDeposito_001.UseVisualStyleBackColor = False
        '
        'txeDtDecisao
        '
        Me.txeDtDecisao.AllowPromptAsInput = False
        Me.txeDtDecisao.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDtDecisao.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeDtDecisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDtDecisao.HidePromptOnLeave = True
        Me.txeDtDecisao.Location = New System.Drawing.Point(456, 28)
        Me.txeDtDecisao.Mask = "##/##/####"
        Me.txeDtDecisao.Name = "txeDtDecisao"
        Me.txeDtDecisao.ResetOnPrompt = False
        Me.txeDtDecisao.ResetOnSpace = False
        Me.txeDtDecisao.Size = New System.Drawing.Size(77, 20)
        Me.txeDtDecisao.TabIndex = 7
        Me.txeDtDecisao.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(453, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 13)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "Data Decisao"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(9, 12)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(200, 13)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "Indicativo de Suspensão de Exigibilidade"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.txCodSusp)
        Me.Frame3.Controls.Add(Me.txNrProcesso)
        Me.Frame3.Controls.Add(Me.txeDtInicio)
        Me.Frame3.Controls.Add(Me.txeDtEncerramento)
        Me.Frame3.Controls.Add(Me.Label12)
        Me.Frame3.Controls.Add(Me.Label8)
        Me.Frame3.Controls.Add(Me.Label5)
        Me.Frame3.Controls.Add(Me.Label6)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(8, 215)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(685, 61)
        Me.Frame3.TabIndex = 24
        Me.Frame3.TabStop = False
        '
        'txCodSusp
        '
        Me.txCodSusp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodSusp.Location = New System.Drawing.Point(288, 28)
        Me.txCodSusp.MaxLength = 14
        Me.txCodSusp.Name = "txCodSusp"
        Me.txCodSusp.Size = New System.Drawing.Size(193, 20)
        Me.txCodSusp.TabIndex = 3
        '
        'txNrProcesso
        '
        Me.txNrProcesso.Enabled = False
        Me.txNrProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNrProcesso.Location = New System.Drawing.Point(12, 28)
        Me.txNrProcesso.MaxLength = 20
        Me.txNrProcesso.Name = "txNrProcesso"
        Me.txNrProcesso.Size = New System.Drawing.Size(269, 20)
        Me.txNrProcesso.TabIndex = 2
        '
        'txeDtInicio
        '
        Me.txeDtInicio.AllowPromptAsInput = False
        Me.txeDtInicio.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDtInicio.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeDtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDtInicio.HidePromptOnLeave = True
        Me.txeDtInicio.Location = New System.Drawing.Point(488, 28)
        Me.txeDtInicio.Mask = "##/##/####"
        Me.txeDtInicio.Name = "txeDtInicio"
        Me.txeDtInicio.ResetOnPrompt = False
        Me.txeDtInicio.ResetOnSpace = False
        Me.txeDtInicio.Size = New System.Drawing.Size(81, 20)
        Me.txeDtInicio.TabIndex = 4
        Me.txeDtInicio.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txeDtEncerramento
        '
        Me.txeDtEncerramento.AllowPromptAsInput = False
        Me.txeDtEncerramento.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDtEncerramento.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeDtEncerramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDtEncerramento.HidePromptOnLeave = True
        Me.txeDtEncerramento.Location = New System.Drawing.Point(580, 28)
        Me.txeDtEncerramento.Mask = "##/##/####"
        Me.txeDtEncerramento.Name = "txeDtEncerramento"
        Me.txeDtEncerramento.ResetOnPrompt = False
        Me.txeDtEncerramento.ResetOnSpace = False
        Me.txeDtEncerramento.Size = New System.Drawing.Size(93, 20)
        Me.txeDtEncerramento.TabIndex = 5
        Me.txeDtEncerramento.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(285, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(175, 13)
        Me.Label12.TabIndex = 41
        Me.Label12.Text = "Código do Indicativo da Suspensão"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(9, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Nro. Processo"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(485, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Data Início"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(577, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 13)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Data Encerramento"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.cbFilial)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 90)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(426, 61)
        Me.Frame2.TabIndex = 21
        Me.Frame2.TabStop = False
        '
        'cbFilial
        '
        Me.cbFilial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFilial.Location = New System.Drawing.Point(12, 28)
        Me.cbFilial.Name = "cbFilial"
        Me.cbFilial.Size = New System.Drawing.Size(355, 21)
        Me.cbFilial.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbFilial.TabIndex = 22
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(9, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Matriz/Responsável"
        '
        'Picture1
        '
        Me.Picture1.AutoRedraw = True
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.Label9)
        Me.Picture1.Controls.Add(Me.Label10)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(702, 49)
        Me.Picture1.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(168, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Edição Cadastros Processos"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(24, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(488, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Manutenção do cadastro de processos administrativos e judicias da empresa relacionados ao eSocial."
        '
        'txObservacao
        '
        Me.txObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txObservacao.Location = New System.Drawing.Point(8, 418)
        Me.txObservacao.MaxLength = 500
        Me.txObservacao.Multiline = True
        Me.txObservacao.Name = "txObservacao"
        Me.txObservacao.ReadOnly = True
        Me.txObservacao.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.txObservacao.Size = New System.Drawing.Size(685, 101)
        Me.txObservacao.TabIndex = 16
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(702, 39)
        Me.CRTBAR1.TabIndex = 20
        '
        'PL1
        '
        Me.PL1.BackColor = System.Drawing.SystemColors.Control
        Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PL1.InvisibleAtRuntime = True
        Me.PL1.KeyPreview = True
        Me.PL1.Location = New System.Drawing.Point(660, 108)
        Me.PL1.Name = "PL1"
        Me.PL1.Size = New System.Drawing.Size(22, 22)
        Me.PL1.TabIndex = 43
        '
        'Label2
        '
        Me.Label2.Appearance = VBLibrary.VB6AppearanceConstants.vbAppearFlat
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(5, 402)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Observações"
        '
        'f77ProcessoCadastroEdita
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(702, 524)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.frTpProcesso)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.txObservacao)
        Me.Controls.Add(Me.PL1)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 70304100
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(311, 120)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ProcessoCadastroEdita"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "8302000"
        Me.Text = "Cadastros"
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.frTpProcesso.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.frIndAutoria.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
