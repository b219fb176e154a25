<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class f77CadBenefPrevid
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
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
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Frame3 As VBLibrary.VB6Frame
    Public WithEvents cmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents opOrdem_001 As VBLibrary.VB6OptionButton
    Public WithEvents opOrdem_000 As VBLibrary.VB6OptionButton
    Public opOrdem As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents Frame4 As VBLibrary.VB6Frame
    Public WithEvents opDtEnq_002 As VBLibrary.VB6OptionButton
    Public WithEvents opDtEnq_001 As VBLibrary.VB6OptionButton
    Public WithEvents opDtEnq_000 As VBLibrary.VB6OptionButton
    Public opDtEnq As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public WithEvents txeDataSelInicio As VBLibrary.VB6MaskEdBox
    Public WithEvents txeDataSelFinal As VBLibrary.VB6MaskEdBox
    Public WithEvents Label1_000 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents cbFilial As VBLibrary.VB6ComboBox
    Public WithEvents frBenef As VBLibrary.VB6Frame
    Public WithEvents Frame5 As VBLibrary.VB6Frame
    Public WithEvents txPenMorteIdQuota As VBLibrary.VB6TextBox
    Public WithEvents txeCPF As VBLibrary.VB6MaskEdBox
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents Label2_001 As VBLibrary.VB6Label
    Public WithEvents txMotivoFim As VBLibrary.VB6TextBox
    Public WithEvents cmdPLst_001 As VBLibrary.VB6CommandButton
    Public WithEvents txVlrBenef As VBLibrary.VB6TextBox
    Public WithEvents txNroBenef As VBLibrary.VB6TextBox
    Public WithEvents txNroSeq As VBLibrary.VB6TextBox
    Public WithEvents cmdPLst_000 As VBLibrary.VB6CommandButton
    Public WithEvents txTipoBenef As VBLibrary.VB6TextBox
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
    Public WithEvents txeDataInicio As VBLibrary.VB6MaskEdBox
    Public WithEvents txeDataAlteracao As VBLibrary.VB6MaskEdBox
    Public WithEvents txeDataFim As VBLibrary.VB6MaskEdBox
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents lblMotivoCessacao As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents Label2_000 As VBLibrary.VB6Label
    Public WithEvents lblNomeBenef As VBLibrary.VB6Label
    Public WithEvents Label1_001 As VBLibrary.VB6Label
    Public WithEvents Label16 As VBLibrary.VB6Label
    Public WithEvents Label13 As VBLibrary.VB6Label
    Public WithEvents LWMatr As VBLibrary.VB6TreeView
    Public WithEvents PL1 As CRPLst80.PL
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public Label2 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77CadBenefPrevid))
        Me.Picture1 = New VBLibrary.VB6PictureBox
        Me.Label7 = New VBLibrary.VB6Label
        Me.Label3 = New VBLibrary.VB6Label
        Me.Frame3 = New VBLibrary.VB6Frame
        Me.cmdBusca = New VBLibrary.VB6CommandButton
        Me.Frame2 = New VBLibrary.VB6Frame
        Me.opOrdem_001 = New VBLibrary.VB6OptionButton
        Me.opOrdem_000 = New VBLibrary.VB6OptionButton
        Me.Frame1 = New VBLibrary.VB6Frame
        Me.Frame4 = New VBLibrary.VB6Frame
        Me.opDtEnq_002 = New VBLibrary.VB6OptionButton
        Me.opDtEnq_001 = New VBLibrary.VB6OptionButton
        Me.opDtEnq_000 = New VBLibrary.VB6OptionButton
        Me.txeDataSelInicio = New VBLibrary.VB6MaskEdBox
        Me.txeDataSelFinal = New VBLibrary.VB6MaskEdBox
        Me.Label1_000 = New VBLibrary.VB6Label
        Me.Label4 = New VBLibrary.VB6Label
        Me.cbFilial = New VBLibrary.VB6ComboBox
        Me.frBenef = New VBLibrary.VB6Frame
        Me.Frame5 = New VBLibrary.VB6Frame
        Me.txPenMorteIdQuota = New VBLibrary.VB6TextBox
        Me.txeCPF = New VBLibrary.VB6MaskEdBox
        Me.Label11 = New VBLibrary.VB6Label
        Me.Label2_001 = New VBLibrary.VB6Label
        Me.txMotivoFim = New VBLibrary.VB6TextBox
        Me.cmdPLst_001 = New VBLibrary.VB6CommandButton
        Me.txVlrBenef = New VBLibrary.VB6TextBox
        Me.txNroBenef = New VBLibrary.VB6TextBox
        Me.txNroSeq = New VBLibrary.VB6TextBox
        Me.cmdPLst_000 = New VBLibrary.VB6CommandButton
        Me.txTipoBenef = New VBLibrary.VB6TextBox
        Me.CRMATR1 = New CRSelMat80.CRMATR
        Me.txeDataInicio = New VBLibrary.VB6MaskEdBox
        Me.txeDataAlteracao = New VBLibrary.VB6MaskEdBox
        Me.txeDataFim = New VBLibrary.VB6MaskEdBox
        Me.Label10 = New VBLibrary.VB6Label
        Me.lblMotivoCessacao = New VBLibrary.VB6Label
        Me.Label9 = New VBLibrary.VB6Label
        Me.Label8 = New VBLibrary.VB6Label
        Me.Label6 = New VBLibrary.VB6Label
        Me.Label5 = New VBLibrary.VB6Label
        Me.Label2_000 = New VBLibrary.VB6Label
        Me.lblNomeBenef = New VBLibrary.VB6Label
        Me.Label1_001 = New VBLibrary.VB6Label
        Me.Label16 = New VBLibrary.VB6Label
        Me.Label13 = New VBLibrary.VB6Label
        Me.LWMatr = New VBLibrary.VB6TreeView
        Me.PL1 = New CRPLst80.PL
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.frBenef.SuspendLayout()
        Me.Frame5.SuspendLayout()
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.AutoRedraw = True
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSingle
        Me.Picture1.Controls.Add(Me.Label7)
        Me.Picture1.Controls.Add(Me.Label3)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(976, 49)
        Me.Picture1.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(231, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Cadastro de Benefícios Previdenciários"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(24, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(267, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Registro e manutenção dos benefícios previdenciários."
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.cmdBusca)
        Me.Frame3.Controls.Add(Me.Frame2)
        Me.Frame3.Controls.Add(Me.Frame1)
        Me.Frame3.Controls.Add(Me.cbFilial)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(408, 88)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(561, 149)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        '
        'cmdBusca
        '
        Me.cmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBusca.Location = New System.Drawing.Point(384, 116)
        Me.cmdBusca.Name = "cmdBusca"
        Me.cmdBusca.Size = New System.Drawing.Size(161, 21)
        Me.cmdBusca.TabIndex = 42
        Me.cmdBusca.Text = "Busca"
        Me.cmdBusca.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.opOrdem_001)
        Me.Frame2.Controls.Add(Me.opOrdem_000)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(377, 44)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(172, 39)
        Me.Frame2.TabIndex = 39
        Me.Frame2.TabStop = False
        '
        'opOrdem_001
        '
        Me.opOrdem_001.BackColor = System.Drawing.SystemColors.Control
        Me.opOrdem_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opOrdem_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opOrdem_001.Location = New System.Drawing.Point(91, 12)
        Me.opOrdem_001.Name = "opOrdem_001"
        Me.opOrdem_001.Size = New System.Drawing.Size(74, 18)
        Me.opOrdem_001.TabIndex = 41
        Me.opOrdem_001.TabStop = True
        Me.opOrdem_001.Text = "Matrícula"
        Me.opOrdem_001.UseVisualStyleBackColor = False
        '
        'opOrdem_000
        '
        Me.opOrdem_000.BackColor = System.Drawing.SystemColors.Control
        Me.opOrdem_000.Checked = True
        Me.opOrdem_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opOrdem_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opOrdem_000.Location = New System.Drawing.Point(7, 12)
        Me.opOrdem_000.Name = "opOrdem_000"
        Me.opOrdem_000.Size = New System.Drawing.Size(78, 18)
        Me.opOrdem_000.TabIndex = 40
        Me.opOrdem_000.TabStop = True
        Me.opOrdem_000.Text = "Alfabética"
        Me.opOrdem_000.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Frame4)
        Me.Frame1.Controls.Add(Me.txeDataSelInicio)
        Me.Frame1.Controls.Add(Me.txeDataSelFinal)
        Me.Frame1.Controls.Add(Me.Label1_000)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 44)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(349, 93)
        Me.Frame1.TabIndex = 14
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Seleção de Datas"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.opDtEnq_002)
        Me.Frame4.Controls.Add(Me.opDtEnq_001)
        Me.Frame4.Controls.Add(Me.opDtEnq_000)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(12, 44)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(325, 41)
        Me.Frame4.TabIndex = 19
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Enquadramento"
        '
        'opDtEnq_002
        '
        Me.opDtEnq_002.BackColor = System.Drawing.SystemColors.Control
        Me.opDtEnq_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opDtEnq_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opDtEnq_002.Location = New System.Drawing.Point(235, 18)
        Me.opDtEnq_002.Name = "opDtEnq_002"
        Me.opDtEnq_002.Size = New System.Drawing.Size(86, 17)
        Me.opDtEnq_002.TabIndex = 22
        Me.opDtEnq_002.TabStop = True
        Me.opDtEnq_002.Text = "Data de Fim"
        Me.opDtEnq_002.UseVisualStyleBackColor = False
        '
        'opDtEnq_001
        '
        Me.opDtEnq_001.BackColor = System.Drawing.SystemColors.Control
        Me.opDtEnq_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opDtEnq_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opDtEnq_001.Location = New System.Drawing.Point(112, 18)
        Me.opDtEnq_001.Name = "opDtEnq_001"
        Me.opDtEnq_001.Size = New System.Drawing.Size(116, 17)
        Me.opDtEnq_001.TabIndex = 21
        Me.opDtEnq_001.TabStop = True
        Me.opDtEnq_001.Text = "Data de Alteração"
        Me.opDtEnq_001.UseVisualStyleBackColor = False
        '
        'opDtEnq_000
        '
        Me.opDtEnq_000.BackColor = System.Drawing.SystemColors.Control
        Me.opDtEnq_000.Checked = True
        Me.opDtEnq_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opDtEnq_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opDtEnq_000.Location = New System.Drawing.Point(9, 18)
        Me.opDtEnq_000.Name = "opDtEnq_000"
        Me.opDtEnq_000.Size = New System.Drawing.Size(97, 17)
        Me.opDtEnq_000.TabIndex = 20
        Me.opDtEnq_000.TabStop = True
        Me.opDtEnq_000.Text = "Data de Início"
        Me.opDtEnq_000.UseVisualStyleBackColor = False
        '
        'txeDataSelInicio
        '
        Me.txeDataSelInicio.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataSelInicio.AllowPromptAsInput = False
        Me.txeDataSelInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataSelInicio.HidePromptOnLeave = True
        Me.txeDataSelInicio.Location = New System.Drawing.Point(56, 20)
        Me.txeDataSelInicio.Mask = "##/##/####"
        Me.txeDataSelInicio.Name = "txeDataSelInicio"
        Me.txeDataSelInicio.ResetOnPrompt = False
        Me.txeDataSelInicio.ResetOnSpace = False
        Me.txeDataSelInicio.Size = New System.Drawing.Size(81, 20)
        Me.txeDataSelInicio.TabIndex = 15
        Me.txeDataSelInicio.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'txeDataSelFinal
        '
        Me.txeDataSelFinal.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataSelFinal.AllowPromptAsInput = False
        Me.txeDataSelFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataSelFinal.HidePromptOnLeave = True
        Me.txeDataSelFinal.Location = New System.Drawing.Point(224, 20)
        Me.txeDataSelFinal.Mask = "##/##/####"
        Me.txeDataSelFinal.Name = "txeDataSelFinal"
        Me.txeDataSelFinal.ResetOnPrompt = False
        Me.txeDataSelFinal.ResetOnSpace = False
        Me.txeDataSelFinal.Size = New System.Drawing.Size(81, 20)
        Me.txeDataSelFinal.TabIndex = 16
        Me.txeDataSelFinal.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'Label1_000
        '
        Me.Label1_000.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label1_000.AutoSize = True
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Window
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1_000.Location = New System.Drawing.Point(190, 23)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(29, 13)
        Me.Label1_000.TabIndex = 18
        Me.Label1_000.Text = "Final"
        '
        'Label4
        '
        Me.Label4.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(18, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Início"
        '
        'cbFilial
        '
        Me.cbFilial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFilial.Location = New System.Drawing.Point(12, 16)
        Me.cbFilial.Name = "cbFilial"
        Me.cbFilial.Size = New System.Drawing.Size(353, 21)
        Me.cbFilial.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbFilial.TabIndex = 13
        '
        'frBenef
        '
        Me.frBenef.BackColor = System.Drawing.SystemColors.Control
        Me.frBenef.Controls.Add(Me.Frame5)
        Me.frBenef.Controls.Add(Me.txMotivoFim)
        Me.frBenef.Controls.Add(Me.cmdPLst_001)
        Me.frBenef.Controls.Add(Me.txVlrBenef)
        Me.frBenef.Controls.Add(Me.txNroBenef)
        Me.frBenef.Controls.Add(Me.txNroSeq)
        Me.frBenef.Controls.Add(Me.cmdPLst_000)
        Me.frBenef.Controls.Add(Me.txTipoBenef)
        Me.frBenef.Controls.Add(Me.CRMATR1)
        Me.frBenef.Controls.Add(Me.txeDataInicio)
        Me.frBenef.Controls.Add(Me.txeDataAlteracao)
        Me.frBenef.Controls.Add(Me.txeDataFim)
        Me.frBenef.Controls.Add(Me.Label10)
        Me.frBenef.Controls.Add(Me.lblMotivoCessacao)
        Me.frBenef.Controls.Add(Me.Label9)
        Me.frBenef.Controls.Add(Me.Label8)
        Me.frBenef.Controls.Add(Me.Label6)
        Me.frBenef.Controls.Add(Me.Label5)
        Me.frBenef.Controls.Add(Me.Label2_000)
        Me.frBenef.Controls.Add(Me.lblNomeBenef)
        Me.frBenef.Controls.Add(Me.Label1_001)
        Me.frBenef.Controls.Add(Me.Label16)
        Me.frBenef.Controls.Add(Me.Label13)
        Me.frBenef.Enabled = False
        Me.frBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frBenef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frBenef.Location = New System.Drawing.Point(408, 244)
        Me.frBenef.Name = "frBenef"
        Me.frBenef.Size = New System.Drawing.Size(561, 317)
        Me.frBenef.TabIndex = 2
        Me.frBenef.TabStop = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.txPenMorteIdQuota)
        Me.Frame5.Controls.Add(Me.txeCPF)
        Me.Frame5.Controls.Add(Me.Label11)
        Me.Frame5.Controls.Add(Me.Label2_001)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(12, 170)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(537, 60)
        Me.Frame5.TabIndex = 43
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Pensão por Morte"
        '
        'txPenMorteIdQuota
        '
        Me.txPenMorteIdQuota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txPenMorteIdQuota.Location = New System.Drawing.Point(12, 32)
        Me.txPenMorteIdQuota.MaxLength = 30
        Me.txPenMorteIdQuota.Name = "txPenMorteIdQuota"
        Me.txPenMorteIdQuota.Size = New System.Drawing.Size(305, 20)
        Me.txPenMorteIdQuota.TabIndex = 44
        '
        'txeCPF
        '
        Me.txeCPF.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCPF.HidePromptOnLeave = True
        Me.txeCPF.Location = New System.Drawing.Point(364, 32)
        Me.txeCPF.Name = "txeCPF"
        Me.txeCPF.ResetOnPrompt = False
        Me.txeCPF.ResetOnSpace = False
        Me.txeCPF.Size = New System.Drawing.Size(129, 20)
        Me.txeCPF.TabIndex = 46
        Me.txeCPF.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(362, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(129, 13)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "CPF Instituidor da Pensão"
        '
        'Label2_001
        '
        Me.Label2_001.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label2_001.AutoSize = True
        Me.Label2_001.BackColor = System.Drawing.SystemColors.Window
        Me.Label2_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_001.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2_001.Location = New System.Drawing.Point(9, 16)
        Me.Label2_001.Name = "Label2_001"
        Me.Label2_001.Size = New System.Drawing.Size(108, 13)
        Me.Label2_001.TabIndex = 45
        Me.Label2_001.Text = "Número do Benefício"
        '
        'txMotivoFim
        '
        Me.txMotivoFim.Enabled = False
        Me.txMotivoFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txMotivoFim.Location = New System.Drawing.Point(240, 250)
        Me.txMotivoFim.Name = "txMotivoFim"
        Me.txMotivoFim.Size = New System.Drawing.Size(69, 20)
        Me.txMotivoFim.TabIndex = 35
        Me.txMotivoFim.TabStop = False
        '
        'cmdPLst_001
        '
        Me.cmdPLst_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_001.DisabledPicture = CType(resources.GetObject("cmdPLst_001.DisabledPicture"), System.Drawing.Image)
        Me.cmdPLst_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_001.Location = New System.Drawing.Point(312, 249)
        Me.cmdPLst_001.Name = "cmdPLst_001"
        Me.cmdPLst_001.Picture = CType(resources.GetObject("cmdPLst_001.Picture"), System.Drawing.Image)
        Me.cmdPLst_001.Size = New System.Drawing.Size(24, 22)
        Me.cmdPLst_001.TabIndex = 34
        Me.cmdPLst_001.Text = "..."
        Me.cmdPLst_001.UseVisualStyleBackColor = False
        '
        'txVlrBenef
        '
        Me.txVlrBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txVlrBenef.Location = New System.Drawing.Point(440, 144)
        Me.txVlrBenef.Name = "txVlrBenef"
        Me.txVlrBenef.Size = New System.Drawing.Size(108, 20)
        Me.txVlrBenef.TabIndex = 28
        '
        'txNroBenef
        '
        Me.txNroBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNroBenef.Location = New System.Drawing.Point(128, 144)
        Me.txNroBenef.MaxLength = 20
        Me.txNroBenef.Name = "txNroBenef"
        Me.txNroBenef.Size = New System.Drawing.Size(193, 20)
        Me.txNroBenef.TabIndex = 26
        '
        'txNroSeq
        '
        Me.txNroSeq.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txNroSeq.Enabled = False
        Me.txNroSeq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNroSeq.Location = New System.Drawing.Point(12, 144)
        Me.txNroSeq.Name = "txNroSeq"
        Me.txNroSeq.Size = New System.Drawing.Size(96, 20)
        Me.txNroSeq.TabIndex = 23
        Me.txNroSeq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdPLst_000
        '
        Me.cmdPLst_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_000.DisabledPicture = CType(resources.GetObject("cmdPLst_000.DisabledPicture"), System.Drawing.Image)
        Me.cmdPLst_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_000.Location = New System.Drawing.Point(84, 103)
        Me.cmdPLst_000.Name = "cmdPLst_000"
        Me.cmdPLst_000.Picture = CType(resources.GetObject("cmdPLst_000.Picture"), System.Drawing.Image)
        Me.cmdPLst_000.Size = New System.Drawing.Size(24, 22)
        Me.cmdPLst_000.TabIndex = 11
        Me.cmdPLst_000.Text = "..."
        Me.cmdPLst_000.UseVisualStyleBackColor = False
        '
        'txTipoBenef
        '
        Me.txTipoBenef.Enabled = False
        Me.txTipoBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTipoBenef.Location = New System.Drawing.Point(12, 104)
        Me.txTipoBenef.Name = "txTipoBenef"
        Me.txTipoBenef.Size = New System.Drawing.Size(69, 20)
        Me.txTipoBenef.TabIndex = 10
        Me.txTipoBenef.TabStop = False
        '
        'CRMATR1
        '
        Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRMATR1.Location = New System.Drawing.Point(12, 8)
        Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
        Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
        Me.CRMATR1.Name = "CRMATR1"
        Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.CRMATR1.Size = New System.Drawing.Size(538, 76)
        Me.CRMATR1.TabIndex = 5
        '
        'txeDataInicio
        '
        Me.txeDataInicio.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataInicio.AllowPromptAsInput = False
        Me.txeDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataInicio.Format = ""
        Me.txeDataInicio.HidePromptOnLeave = True
        Me.txeDataInicio.Location = New System.Drawing.Point(340, 144)
        Me.txeDataInicio.Mask = "##/##/####"
        Me.txeDataInicio.Name = "txeDataInicio"
        Me.txeDataInicio.ResetOnPrompt = False
        Me.txeDataInicio.ResetOnSpace = False
        Me.txeDataInicio.Size = New System.Drawing.Size(81, 20)
        Me.txeDataInicio.TabIndex = 0
        Me.txeDataInicio.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txeDataAlteracao
        '
        Me.txeDataAlteracao.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataAlteracao.AllowPromptAsInput = False
        Me.txeDataAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataAlteracao.Format = ""
        Me.txeDataAlteracao.HidePromptOnLeave = True
        Me.txeDataAlteracao.Location = New System.Drawing.Point(12, 248)
        Me.txeDataAlteracao.Mask = "##/##/####"
        Me.txeDataAlteracao.Name = "txeDataAlteracao"
        Me.txeDataAlteracao.ResetOnPrompt = False
        Me.txeDataAlteracao.ResetOnSpace = False
        Me.txeDataAlteracao.Size = New System.Drawing.Size(81, 20)
        Me.txeDataAlteracao.TabIndex = 30
        Me.txeDataAlteracao.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txeDataFim
        '
        Me.txeDataFim.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataFim.AllowPromptAsInput = False
        Me.txeDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataFim.Format = ""
        Me.txeDataFim.HidePromptOnLeave = True
        Me.txeDataFim.Location = New System.Drawing.Point(144, 248)
        Me.txeDataFim.Mask = "##/##/####"
        Me.txeDataFim.Name = "txeDataFim"
        Me.txeDataFim.ResetOnPrompt = False
        Me.txeDataFim.ResetOnSpace = False
        Me.txeDataFim.Size = New System.Drawing.Size(81, 20)
        Me.txeDataFim.TabIndex = 32
        Me.txeDataFim.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(4, 272)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(467, 39)
        Me.Label10.TabIndex = 38
        Me.Label10.Text = resources.GetString("Label10.Text")
        '
        'lblMotivoCessacao
        '
        Me.lblMotivoCessacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblMotivoCessacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMotivoCessacao.ForeColor = System.Drawing.Color.Blue
        Me.lblMotivoCessacao.Location = New System.Drawing.Point(340, 243)
        Me.lblMotivoCessacao.Name = "lblMotivoCessacao"
        Me.lblMotivoCessacao.Size = New System.Drawing.Size(209, 28)
        Me.lblMotivoCessacao.TabIndex = 37
        Me.lblMotivoCessacao.Text = "blbMotivoCessacao"
        '
        'Label9
        '
        Me.Label9.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Window
        Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label9.Location = New System.Drawing.Point(237, 234)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 13)
        Me.Label9.TabIndex = 36
        Me.Label9.Text = "Motivo Cessação"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(141, 232)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 13)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Data Fim"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(9, 232)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Data Alteração"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(437, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 13)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Valor do Benefício"
        '
        'Label2_000
        '
        Me.Label2_000.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label2_000.AutoSize = True
        Me.Label2_000.BackColor = System.Drawing.SystemColors.Window
        Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_000.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2_000.Location = New System.Drawing.Point(125, 128)
        Me.Label2_000.Name = "Label2_000"
        Me.Label2_000.Size = New System.Drawing.Size(108, 13)
        Me.Label2_000.TabIndex = 27
        Me.Label2_000.Text = "Número do Benefício"
        '
        'lblNomeBenef
        '
        Me.lblNomeBenef.BackColor = System.Drawing.SystemColors.Control
        Me.lblNomeBenef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomeBenef.ForeColor = System.Drawing.Color.Blue
        Me.lblNomeBenef.Location = New System.Drawing.Point(113, 86)
        Me.lblNomeBenef.Name = "lblNomeBenef"
        Me.lblNomeBenef.Size = New System.Drawing.Size(438, 39)
        Me.lblNomeBenef.TabIndex = 25
        Me.lblNomeBenef.Text = "blbNomeBenef"
        '
        'Label1_001
        '
        Me.Label1_001.AutoSize = True
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(9, 128)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(97, 13)
        Me.Label1_001.TabIndex = 24
        Me.Label1_001.Text = "Nro.Seql.Benefício"
        '
        'Label16
        '
        Me.Label16.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Window
        Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label16.Location = New System.Drawing.Point(9, 86)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 13)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "Tipo Benefício"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(337, 128)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 13)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Data Início"
        '
        'LWMatr
        '
        Me.LWMatr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LWMatr.Indent = 38
        Me.LWMatr.LabelEdit = VBLibrary.MSComctlLib.LabelEditConstants.tvwManual
        Me.LWMatr.Location = New System.Drawing.Point(8, 96)
        Me.LWMatr.Name = "LWMatr"
        Me.LWMatr.ShowRootLines = False
        Me.LWMatr.Size = New System.Drawing.Size(393, 467)
        Me.LWMatr.TabIndex = 1
        '
        'PL1
        '
        Me.PL1.BackColor = System.Drawing.SystemColors.Control
        Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PL1.InvisibleAtRuntime = True
        Me.PL1.KeyPreview = True
        Me.PL1.Location = New System.Drawing.Point(348, 88)
        Me.PL1.Name = "PL1"
        Me.PL1.Size = New System.Drawing.Size(22, 22)
        Me.PL1.TabIndex = 7
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(976, 39)
        Me.CRTBAR1.TabIndex = 9
        '
        'f77CadBenefPrevid
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(976, 571)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.frBenef)
        Me.Controls.Add(Me.LWMatr)
        Me.Controls.Add(Me.PL1)
        Me.HelpContextID = 70204100
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, -3)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77CadBenefPrevid"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastro de Benefícios Previdenciários"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.frBenef.ResumeLayout(False)
        Me.frBenef.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
