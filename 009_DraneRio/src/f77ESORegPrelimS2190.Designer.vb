Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ESORegPrelimS2190
#Region "Windows Form Designer generated code "
  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponents()
  End Sub
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub
  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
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
  Private components As System.ComponentModel.IContainer
  Public WithEvents frEdicao As VB6Frame
  Public WithEvents chkEvtGerado As VB6CheckBox
  Public WithEvents cbFilial As VB6ComboBox
  Public WithEvents txCodigo As VB6TextBox
  Public WithEvents txNome As VB6TextBox
  Public WithEvents chkDesabilitado As VB6CheckBox
  Public WithEvents txDtNascimento As VB6MaskEdBox
  Public WithEvents txDtAdmissao As VB6MaskEdBox
  Public WithEvents txCPF As VB6MaskEdBox
  Public WithEvents Label6 As VB6Label
  Public WithEvents Label5 As VB6Label
  Public WithEvents Label4 As VB6Label
  Public WithEvents Label1 As VB6Label
  Public WithEvents Label3 As VB6Label
  Public WithEvents Label2 As VB6Label
  Public WithEvents picOk As VB6PictureBox
  Public WithEvents Frame2 As VB6Frame
  Public WithEvents cmdEnviaEvento As VB6CommandButton
  Public WithEvents CmdSelTodasFolhas As VB6CommandButton
  Public WithEvents CmdDesTodasFolhas As VB6CommandButton
  Public WithEvents Label8 As VB6Label
  Public WithEvents Frame1 As VB6Frame
  Public WithEvents txeCompet As VB6MaskEdBox
  Public WithEvents Label7 As VB6Label
  Public WithEvents grRegPrelim As VB6MSFlexGrid
  Public WithEvents Picture1 As VB6PictureBox
  Public WithEvents Label20 As VB6Label
  Public WithEvents Label17 As VB6Label
  Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESORegPrelimS2190))
    Me.frEdicao = New VBLibrary.VB6Frame()
    Me.chkEvtGerado = New VBLibrary.VB6CheckBox()
    Me.cbFilial = New VBLibrary.VB6ComboBox()
    Me.txCodigo = New VBLibrary.VB6TextBox()
    Me.txNome = New VBLibrary.VB6TextBox()
    Me.chkDesabilitado = New VBLibrary.VB6CheckBox()
    Me.txDtNascimento = New VBLibrary.VB6MaskEdBox()
    Me.txDtAdmissao = New VBLibrary.VB6MaskEdBox()
    Me.txCPF = New VBLibrary.VB6MaskEdBox()
    Me.Label6 = New VBLibrary.VB6Label()
    Me.Label5 = New VBLibrary.VB6Label()
    Me.Label4 = New VBLibrary.VB6Label()
    Me.Label1 = New VBLibrary.VB6Label()
    Me.Label3 = New VBLibrary.VB6Label()
    Me.Label2 = New VBLibrary.VB6Label()
    Me.picOk = New VBLibrary.VB6PictureBox()
    Me.Frame2 = New VBLibrary.VB6Frame()
    Me.cmdEnviaEvento = New VBLibrary.VB6CommandButton()
    Me.CmdSelTodasFolhas = New VBLibrary.VB6CommandButton()
    Me.CmdDesTodasFolhas = New VBLibrary.VB6CommandButton()
    Me.Label8 = New VBLibrary.VB6Label()
    Me.Frame1 = New VBLibrary.VB6Frame()
    Me.txeCompet = New VBLibrary.VB6MaskEdBox()
    Me.Label7 = New VBLibrary.VB6Label()
    Me.grRegPrelim = New VBLibrary.VB6MSFlexGrid()
    Me.Picture1 = New VBLibrary.VB6PictureBox()
    Me.Label20 = New VBLibrary.VB6Label()
    Me.Label17 = New VBLibrary.VB6Label()
    Me.CRTBAR1 = New CRToolBar80.CRTBAR()
    Me.frEdicao.SuspendLayout()
    CType(Me.picOk, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Frame2.SuspendLayout()
    Me.Frame1.SuspendLayout()
    CType(Me.grRegPrelim, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Picture1.SuspendLayout()
    CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'frEdicao
    '
    Me.frEdicao.BackColor = System.Drawing.SystemColors.Control
    Me.frEdicao.Controls.Add(Me.chkEvtGerado)
    Me.frEdicao.Controls.Add(Me.cbFilial)
    Me.frEdicao.Controls.Add(Me.txCodigo)
    Me.frEdicao.Controls.Add(Me.txNome)
    Me.frEdicao.Controls.Add(Me.chkDesabilitado)
    Me.frEdicao.Controls.Add(Me.txDtNascimento)
    Me.frEdicao.Controls.Add(Me.txDtAdmissao)
    Me.frEdicao.Controls.Add(Me.txCPF)
    Me.frEdicao.Controls.Add(Me.Label6)
    Me.frEdicao.Controls.Add(Me.Label5)
    Me.frEdicao.Controls.Add(Me.Label4)
    Me.frEdicao.Controls.Add(Me.Label1)
    Me.frEdicao.Controls.Add(Me.Label3)
    Me.frEdicao.Controls.Add(Me.Label2)
    Me.frEdicao.Enabled = False
    Me.frEdicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.frEdicao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.frEdicao.Location = New System.Drawing.Point(8, 360)
    Me.frEdicao.Name = "frEdicao"
    Me.frEdicao.Size = New System.Drawing.Size(449, 105)
    Me.frEdicao.TabIndex = 6
    Me.frEdicao.TabStop = False
    Me.frEdicao.Text = "Cadastro"
    '
    'chkEvtGerado
    '
    Me.chkEvtGerado.BackColor = System.Drawing.SystemColors.Control
    Me.chkEvtGerado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkEvtGerado.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkEvtGerado.Location = New System.Drawing.Point(332, 84)
    Me.chkEvtGerado.Name = "chkEvtGerado"
    Me.chkEvtGerado.Size = New System.Drawing.Size(111, 16)
    Me.chkEvtGerado.TabIndex = 28
    Me.chkEvtGerado.Text = "Evento Gerado"
    Me.chkEvtGerado.UseVisualStyleBackColor = False
    '
    'cbFilial
    '
    Me.cbFilial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbFilial.Location = New System.Drawing.Point(188, 19)
    Me.cbFilial.Name = "cbFilial"
    Me.cbFilial.Size = New System.Drawing.Size(93, 21)
    Me.cbFilial.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
    Me.cbFilial.TabIndex = 19
    '
    'txCodigo
    '
    Me.txCodigo.Enabled = False
    Me.txCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txCodigo.Location = New System.Drawing.Point(52, 20)
    Me.txCodigo.Multiline = True
    Me.txCodigo.Name = "txCodigo"
    Me.txCodigo.ReadOnly = True
    Me.txCodigo.Size = New System.Drawing.Size(91, 19)
    Me.txCodigo.TabIndex = 10
    '
    'txNome
    '
    Me.txNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txNome.Location = New System.Drawing.Point(52, 44)
    Me.txNome.MaxLength = 70
    Me.txNome.Name = "txNome"
    Me.txNome.Size = New System.Drawing.Size(384, 20)
    Me.txNome.TabIndex = 2
    Me.txNome.Text = " "
    '
    'chkDesabilitado
    '
    Me.chkDesabilitado.BackColor = System.Drawing.SystemColors.Control
    Me.chkDesabilitado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkDesabilitado.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkDesabilitado.Location = New System.Drawing.Point(332, 68)
    Me.chkDesabilitado.Name = "chkDesabilitado"
    Me.chkDesabilitado.Size = New System.Drawing.Size(95, 16)
    Me.chkDesabilitado.TabIndex = 7
    Me.chkDesabilitado.Text = "Desabilitado"
    Me.chkDesabilitado.UseVisualStyleBackColor = False
    '
    'txDtNascimento
    '
    Me.txDtNascimento.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
    Me.txDtNascimento.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    Me.txDtNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txDtNascimento.HidePromptOnLeave = True
    Me.txDtNascimento.Location = New System.Drawing.Point(91, 68)
    Me.txDtNascimento.Mask = "##/##/####"
    Me.txDtNascimento.Name = "txDtNascimento"
    Me.txDtNascimento.ResetOnPrompt = False
    Me.txDtNascimento.ResetOnSpace = False
    Me.txDtNascimento.Size = New System.Drawing.Size(76, 20)
    Me.txDtNascimento.TabIndex = 16
    Me.txDtNascimento.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    '
    'txDtAdmissao
    '
    Me.txDtAdmissao.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
    Me.txDtAdmissao.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    Me.txDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txDtAdmissao.HidePromptOnLeave = True
    Me.txDtAdmissao.Location = New System.Drawing.Point(244, 68)
    Me.txDtAdmissao.Mask = "##/##/####"
    Me.txDtAdmissao.Name = "txDtAdmissao"
    Me.txDtAdmissao.ResetOnPrompt = False
    Me.txDtAdmissao.ResetOnSpace = False
    Me.txDtAdmissao.Size = New System.Drawing.Size(76, 20)
    Me.txDtAdmissao.TabIndex = 17
    Me.txDtAdmissao.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    '
    'txCPF
    '
    Me.txCPF.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
    Me.txCPF.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    Me.txCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txCPF.HidePromptOnLeave = True
    Me.txCPF.Location = New System.Drawing.Point(332, 20)
    Me.txCPF.Mask = "###,###,###-##"
    Me.txCPF.Name = "txCPF"
    Me.txCPF.ResetOnPrompt = False
    Me.txCPF.ResetOnSpace = False
    Me.txCPF.Size = New System.Drawing.Size(104, 20)
    Me.txCPF.TabIndex = 18
    Me.txCPF.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.BackColor = System.Drawing.SystemColors.Control
    Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label6.Location = New System.Drawing.Point(172, 71)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(69, 13)
    Me.Label6.TabIndex = 15
    Me.Label6.Text = "Dt. Admissão"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.BackColor = System.Drawing.SystemColors.Control
    Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label5.Location = New System.Drawing.Point(8, 71)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(80, 13)
    Me.Label5.TabIndex = 14
    Me.Label5.Text = "Dt. Nascimento"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.BackColor = System.Drawing.SystemColors.Control
    Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label4.Location = New System.Drawing.Point(301, 23)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(27, 13)
    Me.Label4.TabIndex = 13
    Me.Label4.Text = "CPF"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1.Location = New System.Drawing.Point(9, 23)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(40, 13)
    Me.Label1.TabIndex = 12
    Me.Label1.Text = "Código"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Location = New System.Drawing.Point(9, 47)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(35, 13)
    Me.Label3.TabIndex = 11
    Me.Label3.Text = "Nome"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Location = New System.Drawing.Point(157, 23)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(27, 13)
    Me.Label2.TabIndex = 9
    Me.Label2.Text = "Filial"
    '
    'picOk
    '
    Me.picOk.Appearance = VBLibrary.VB6AppearanceConstants.vbAppearFlat
    Me.picOk.BackColor = System.Drawing.SystemColors.Window
    Me.picOk.BackgroundImage = CType(resources.GetObject("picOk.BackgroundImage"), System.Drawing.Image)
    Me.picOk.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
    Me.picOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picOk.ForeColor = System.Drawing.SystemColors.WindowText
    Me.picOk.Location = New System.Drawing.Point(732, 116)
    Me.picOk.Name = "picOk"
    Me.picOk.Size = New System.Drawing.Size(25, 17)
    Me.picOk.TabIndex = 27
    Me.picOk.Visible = False
    '
    'Frame2
    '
    Me.Frame2.BackColor = System.Drawing.SystemColors.Control
    Me.Frame2.Controls.Add(Me.cmdEnviaEvento)
    Me.Frame2.Controls.Add(Me.CmdSelTodasFolhas)
    Me.Frame2.Controls.Add(Me.CmdDesTodasFolhas)
    Me.Frame2.Controls.Add(Me.Label8)
    Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame2.Location = New System.Drawing.Point(464, 360)
    Me.Frame2.Name = "Frame2"
    Me.Frame2.Size = New System.Drawing.Size(408, 105)
    Me.Frame2.TabIndex = 22
    Me.Frame2.TabStop = False
    Me.Frame2.Text = "Envio dos Eventos de Registro Preliminar (S-2190) para o Ambiente do eSocial"
    '
    'cmdEnviaEvento
    '
    Me.cmdEnviaEvento.BackColor = System.Drawing.SystemColors.Control
    Me.cmdEnviaEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdEnviaEvento.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdEnviaEvento.Location = New System.Drawing.Point(226, 32)
    Me.cmdEnviaEvento.Name = "cmdEnviaEvento"
    Me.cmdEnviaEvento.Size = New System.Drawing.Size(175, 22)
    Me.cmdEnviaEvento.TabIndex = 26
    Me.cmdEnviaEvento.Text = "Envio Evento Ambiente eSocial"
    Me.cmdEnviaEvento.UseVisualStyleBackColor = False
    '
    'CmdSelTodasFolhas
    '
    Me.CmdSelTodasFolhas.BackColor = System.Drawing.SystemColors.Control
    Me.CmdSelTodasFolhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CmdSelTodasFolhas.ForeColor = System.Drawing.SystemColors.ControlText
    Me.CmdSelTodasFolhas.Location = New System.Drawing.Point(8, 32)
    Me.CmdSelTodasFolhas.Name = "CmdSelTodasFolhas"
    Me.CmdSelTodasFolhas.Size = New System.Drawing.Size(103, 22)
    Me.CmdSelTodasFolhas.TabIndex = 25
    Me.CmdSelTodasFolhas.Text = "&Seleciona Todos"
    Me.CmdSelTodasFolhas.UseVisualStyleBackColor = False
    '
    'CmdDesTodasFolhas
    '
    Me.CmdDesTodasFolhas.BackColor = System.Drawing.SystemColors.Control
    Me.CmdDesTodasFolhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CmdDesTodasFolhas.ForeColor = System.Drawing.SystemColors.ControlText
    Me.CmdDesTodasFolhas.Location = New System.Drawing.Point(114, 32)
    Me.CmdDesTodasFolhas.Name = "CmdDesTodasFolhas"
    Me.CmdDesTodasFolhas.Size = New System.Drawing.Size(106, 22)
    Me.CmdDesTodasFolhas.TabIndex = 24
    Me.CmdDesTodasFolhas.Text = "&Desmarca Todos"
    Me.CmdDesTodasFolhas.UseVisualStyleBackColor = False
    '
    'Label8
    '
    Me.Label8.BackColor = System.Drawing.SystemColors.Control
    Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label8.ForeColor = System.Drawing.Color.Blue
    Me.Label8.Location = New System.Drawing.Point(12, 68)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(390, 32)
    Me.Label8.TabIndex = 23
    Me.Label8.Text = "Os registros possíveis de serem selecionados são aqueles que ainda não tiveram o evento S-2190 enviado."
    '
    'Frame1
    '
    Me.Frame1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame1.Controls.Add(Me.txeCompet)
    Me.Frame1.Controls.Add(Me.Label7)
    Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame1.Location = New System.Drawing.Point(8, 108)
    Me.Frame1.Name = "Frame1"
    Me.Frame1.Size = New System.Drawing.Size(161, 45)
    Me.Frame1.TabIndex = 20
    Me.Frame1.TabStop = False
    '
    'txeCompet
    '
    Me.txeCompet.AllowPromptAsInput = False
    Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
    Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txeCompet.HidePromptOnLeave = True
    Me.txeCompet.Location = New System.Drawing.Point(83, 16)
    Me.txeCompet.Mask = "####\/##"
    Me.txeCompet.Name = "txeCompet"
    Me.txeCompet.ResetOnPrompt = False
    Me.txeCompet.ResetOnSpace = False
    Me.txeCompet.Size = New System.Drawing.Size(70, 20)
    Me.txeCompet.TabIndex = 0
    Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.BackColor = System.Drawing.SystemColors.Control
    Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label7.Location = New System.Drawing.Point(8, 19)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(69, 13)
    Me.Label7.TabIndex = 21
    Me.Label7.Text = "Competência"
    '
    'grRegPrelim
    '
    Me.grRegPrelim.AllowBigSelection = False
    Me.grRegPrelim.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
    Me.grRegPrelim.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
    Me.grRegPrelim.BackColorBkg = System.Drawing.Color.Empty
    Me.grRegPrelim.BackColorFixed = System.Drawing.Color.Empty
    Me.grRegPrelim.BackColorSel = System.Drawing.Color.Empty
    Me.grRegPrelim.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
    Me.grRegPrelim.Cols = 3
    Me.grRegPrelim.FixedCols = 0
    Me.grRegPrelim.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
    Me.grRegPrelim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.grRegPrelim.ForeColorFixed = System.Drawing.Color.Empty
    Me.grRegPrelim.ForeColorSel = System.Drawing.Color.Red
    Me.grRegPrelim.FormatString = Nothing
    Me.grRegPrelim.GridColor = System.Drawing.Color.Empty
    Me.grRegPrelim.GridColorFixed = System.Drawing.Color.Empty
    Me.grRegPrelim.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
    Me.grRegPrelim.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
    Me.grRegPrelim.GridLineWidth = CType(0, Short)
    Me.grRegPrelim.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
    Me.grRegPrelim.Location = New System.Drawing.Point(8, 160)
    Me.grRegPrelim.Name = "grRegPrelim"
    Me.grRegPrelim.Redraw = False
    Me.grRegPrelim.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarVertical
    Me.grRegPrelim.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
    Me.grRegPrelim.Size = New System.Drawing.Size(864, 193)
    Me.grRegPrelim.TabIndex = 5
    '
    'Picture1
    '
    Me.Picture1.BackColor = System.Drawing.SystemColors.Window
    Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
    Me.Picture1.Controls.Add(Me.Label20)
    Me.Picture1.Controls.Add(Me.Label17)
    Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
    Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Picture1.Location = New System.Drawing.Point(0, 0)
    Me.Picture1.Name = "Picture1"
    Me.Picture1.Size = New System.Drawing.Size(877, 69)
    Me.Picture1.TabIndex = 1
    '
    'Label20
    '
    Me.Label20.AutoSize = True
    Me.Label20.BackColor = System.Drawing.SystemColors.Control
    Me.Label20.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label20.Location = New System.Drawing.Point(8, 4)
    Me.Label20.Name = "Label20"
    Me.Label20.Size = New System.Drawing.Size(113, 13)
    Me.Label20.TabIndex = 4
    Me.Label20.Text = "Registro Preliminar"
    '
    'Label17
    '
    Me.Label17.BackColor = System.Drawing.SystemColors.Control
    Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label17.Location = New System.Drawing.Point(14, 24)
    Me.Label17.Name = "Label17"
    Me.Label17.Size = New System.Drawing.Size(859, 40)
    Me.Label17.TabIndex = 3
    Me.Label17.Text = resources.GetString("Label17.Text")
    '
    'CRTBAR1
    '
    Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
    Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
    Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CRTBAR1.Location = New System.Drawing.Point(0, 69)
    Me.CRTBAR1.Name = "CRTBAR1"
    Me.CRTBAR1.Size = New System.Drawing.Size(877, 39)
    Me.CRTBAR1.TabIndex = 28
    '
    'f77ESORegPrelimS2190
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(877, 472)
    Me.Controls.Add(Me.frEdicao)
    Me.Controls.Add(Me.picOk)
    Me.Controls.Add(Me.Frame2)
    Me.Controls.Add(Me.Frame1)
    Me.Controls.Add(Me.grRegPrelim)
    Me.Controls.Add(Me.CRTBAR1)
    Me.Controls.Add(Me.Picture1)
    Me.HelpContextID = 10104100
    Me.Location = New System.Drawing.Point(54, 73)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "f77ESORegPrelimS2190"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Tag = "1104000"
    Me.Text = "Cadastros"
    Me.frEdicao.ResumeLayout(False)
    Me.frEdicao.PerformLayout()
    CType(Me.picOk, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Frame2.ResumeLayout(False)
    Me.Frame1.ResumeLayout(False)
    Me.Frame1.PerformLayout()
    CType(Me.grRegPrelim, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Picture1.ResumeLayout(False)
    Me.Picture1.PerformLayout()
    CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
  End Sub
#End Region 
End Class
