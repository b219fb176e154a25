<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class f77QualifCadastral
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.CmdDesTodos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {Me.CmdDesTodos_002, Me.CmdDesTodos_003, Me.CmdDesTodos_001})
        Me.CmdSelTodos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {Me.CmdSelTodos_002, Me.CmdSelTodos_003, Me.CmdSelTodos_001})
        Me.ObjectIsInitializing = False
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public CmdDesTodos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public CmdSelTodos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77QualifCadastral))
        Me.cmdLeitura = New VBLibrary.VB6CommandButton
        Me.Picture1 = New VBLibrary.VB6PictureBox
        Me.Label5 = New VBLibrary.VB6Label
        Me.Label6 = New VBLibrary.VB6Label
        Me.SSTab1 = New VBLibrary.VB6SSTab
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.Frame1 = New VBLibrary.VB6Frame
        Me.Frame2 = New VBLibrary.VB6Frame
        Me.chkDemitidos = New VBLibrary.VB6CheckBox
        Me.CmdGerar = New VBLibrary.VB6CommandButton
        Me.frIntervaloGeracao = New VBLibrary.VB6Frame
        Me.txeDataInicial = New VBLibrary.VB6MaskEdBox
        Me.txeDataFinal = New VBLibrary.VB6MaskEdBox
        Me.Label2 = New VBLibrary.VB6Label
        Me.Label1 = New VBLibrary.VB6Label
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.CmdSelTodos_001 = New VBLibrary.VB6CommandButton
        Me.CmdDesTodos_001 = New VBLibrary.VB6CommandButton
        Me.lstFiliais = New VBLibrary.VB6ListBox
        Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage
        Me.CmdDesTodos_002 = New VBLibrary.VB6CommandButton
        Me.CmdSelTodos_002 = New VBLibrary.VB6CommandButton
        Me.lstLotac = New VBLibrary.VB6ListBox
        Me.SSTab1_TabPage3 = New System.Windows.Forms.TabPage
        Me.LstTpPess = New VBLibrary.VB6ListBox
        Me.CmdDesTodos_003 = New VBLibrary.VB6CommandButton
        Me.CmdSelTodos_003 = New VBLibrary.VB6CommandButton
        Me.CmdDialog = New VBLibrary.VB6CommonDialog
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.Label3 = New VBLibrary.VB6Label
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.frIntervaloGeracao.SuspendLayout()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.SSTab1_TabPage2.SuspendLayout()
        Me.SSTab1_TabPage3.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdLeitura
        '
        Me.cmdLeitura.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLeitura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLeitura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLeitura.Location = New System.Drawing.Point(8, 340)
        Me.cmdLeitura.Name = "cmdLeitura"
        Me.cmdLeitura.Size = New System.Drawing.Size(276, 23)
        Me.cmdLeitura.TabIndex = 15
        Me.cmdLeitura.Text = "Leitura e Complementação do Arquivo de Retorno"
        Me.ToolTip1.SetToolTip(Me.cmdLeitura, "O arquivo de retorno é complementado com informações como empresa, filial, matríc" & _
                "ula, etc. e regerado no formato CSV para que possa ser conferido e editado em um" & _
                "a planilha.")
        Me.cmdLeitura.UseVisualStyleBackColor = False
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb3DInset
        Me.Picture1.Controls.Add(Me.Label5)
        Me.Picture1.Controls.Add(Me.Label6)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(476, 61)
        Me.Picture1.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(12, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(181, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Qualificação Cadastral eSocial"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(36, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(404, 29)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Rotina de geração do arquivo de envio para a verificação da qualificação cadastra" & _
            "l e também de leitura do arquivo de retorno."
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage3)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(8, 107)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(461, 226)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 0
        Me.SSTab1.TabMaxWidth = 0
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame1)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(453, 198)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Opções de Geração do Arquivo"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Controls.Add(Me.CmdGerar)
        Me.Frame1.Controls.Add(Me.frIntervaloGeracao)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(425, 173)
        Me.Frame1.TabIndex = 14
        Me.Frame1.TabStop = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.chkDemitidos)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(16, 84)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(393, 45)
        Me.Frame2.TabIndex = 22
        Me.Frame2.TabStop = False
        '
        'chkDemitidos
        '
        Me.chkDemitidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkDemitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDemitidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDemitidos.Location = New System.Drawing.Point(12, 20)
        Me.chkDemitidos.Name = "chkDemitidos"
        Me.chkDemitidos.Size = New System.Drawing.Size(365, 17)
        Me.chkDemitidos.TabIndex = 23
        Me.chkDemitidos.Text = "Inclusão dos Colaboradores Desligados no Arquivo de Verificação"
        Me.chkDemitidos.UseVisualStyleBackColor = False
        '
        'CmdGerar
        '
        Me.CmdGerar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdGerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdGerar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdGerar.Location = New System.Drawing.Point(240, 140)
        Me.CmdGerar.Name = "CmdGerar"
        Me.CmdGerar.Size = New System.Drawing.Size(173, 22)
        Me.CmdGerar.TabIndex = 21
        Me.CmdGerar.Text = "&Geração do Arquivo"
        Me.CmdGerar.UseVisualStyleBackColor = False
        '
        'frIntervaloGeracao
        '
        Me.frIntervaloGeracao.BackColor = System.Drawing.SystemColors.Control
        Me.frIntervaloGeracao.Controls.Add(Me.txeDataInicial)
        Me.frIntervaloGeracao.Controls.Add(Me.txeDataFinal)
        Me.frIntervaloGeracao.Controls.Add(Me.Label2)
        Me.frIntervaloGeracao.Controls.Add(Me.Label1)
        Me.frIntervaloGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frIntervaloGeracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frIntervaloGeracao.Location = New System.Drawing.Point(16, 20)
        Me.frIntervaloGeracao.Name = "frIntervaloGeracao"
        Me.frIntervaloGeracao.Size = New System.Drawing.Size(393, 57)
        Me.frIntervaloGeracao.TabIndex = 16
        Me.frIntervaloGeracao.TabStop = False
        Me.frIntervaloGeracao.Text = "Intervalo de Admissões (Informação Opcional)"
        '
        'txeDataInicial
        '
        Me.txeDataInicial.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataInicial.AllowPromptAsInput = False
        Me.txeDataInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataInicial.HidePromptOnLeave = True
        Me.txeDataInicial.Location = New System.Drawing.Point(84, 24)
        Me.txeDataInicial.Mask = "##/##/####"
        Me.txeDataInicial.Name = "txeDataInicial"
        Me.txeDataInicial.ResetOnPrompt = False
        Me.txeDataInicial.ResetOnSpace = False
        Me.txeDataInicial.Size = New System.Drawing.Size(77, 20)
        Me.txeDataInicial.TabIndex = 17
        Me.txeDataInicial.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txeDataFinal
        '
        Me.txeDataFinal.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeDataFinal.AllowPromptAsInput = False
        Me.txeDataFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeDataFinal.HidePromptOnLeave = True
        Me.txeDataFinal.Location = New System.Drawing.Point(284, 24)
        Me.txeDataFinal.Mask = "##/##/####"
        Me.txeDataFinal.Name = "txeDataFinal"
        Me.txeDataFinal.ResetOnPrompt = False
        Me.txeDataFinal.ResetOnSpace = False
        Me.txeDataFinal.Size = New System.Drawing.Size(77, 20)
        Me.txeDataFinal.TabIndex = 18
        Me.txeDataFinal.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(21, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Data Inicial"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(226, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Data Final"
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.CmdSelTodos_001)
        Me.SSTab1_TabPage1.Controls.Add(Me.CmdDesTodos_001)
        Me.SSTab1_TabPage1.Controls.Add(Me.lstFiliais)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(453, 198)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "   Filiais     "
        '
        'CmdSelTodos_001
        '
        Me.CmdSelTodos_001.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSelTodos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelTodos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSelTodos_001.Location = New System.Drawing.Point(331, 141)
        Me.CmdSelTodos_001.Name = "CmdSelTodos_001"
        Me.CmdSelTodos_001.Size = New System.Drawing.Size(114, 21)
        Me.CmdSelTodos_001.TabIndex = 1
        Me.CmdSelTodos_001.Text = "Seleciona Todos"
        Me.CmdSelTodos_001.UseVisualStyleBackColor = False
        '
        'CmdDesTodos_001
        '
        Me.CmdDesTodos_001.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDesTodos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDesTodos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDesTodos_001.Location = New System.Drawing.Point(331, 169)
        Me.CmdDesTodos_001.Name = "CmdDesTodos_001"
        Me.CmdDesTodos_001.Size = New System.Drawing.Size(114, 21)
        Me.CmdDesTodos_001.TabIndex = 2
        Me.CmdDesTodos_001.Text = "Desmarca Todos"
        Me.CmdDesTodos_001.UseVisualStyleBackColor = False
        '
        'lstFiliais
        '
        Me.lstFiliais.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFiliais.ItemHeight = 14
        Me.lstFiliais.Location = New System.Drawing.Point(11, 17)
        Me.lstFiliais.Name = "lstFiliais"
        Me.lstFiliais.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstFiliais.Size = New System.Drawing.Size(307, 172)
        Me.lstFiliais.Sorted = True
        Me.lstFiliais.TabIndex = 7
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Controls.Add(Me.CmdDesTodos_002)
        Me.SSTab1_TabPage2.Controls.Add(Me.CmdSelTodos_002)
        Me.SSTab1_TabPage2.Controls.Add(Me.lstLotac)
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Size = New System.Drawing.Size(453, 198)
        Me.SSTab1_TabPage2.TabIndex = 2
        Me.SSTab1_TabPage2.Text = "Lotações"
        '
        'CmdDesTodos_002
        '
        Me.CmdDesTodos_002.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDesTodos_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDesTodos_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDesTodos_002.Location = New System.Drawing.Point(331, 169)
        Me.CmdDesTodos_002.Name = "CmdDesTodos_002"
        Me.CmdDesTodos_002.Size = New System.Drawing.Size(114, 21)
        Me.CmdDesTodos_002.TabIndex = 4
        Me.CmdDesTodos_002.Text = "Desmarca Todos"
        Me.CmdDesTodos_002.UseVisualStyleBackColor = False
        '
        'CmdSelTodos_002
        '
        Me.CmdSelTodos_002.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSelTodos_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelTodos_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSelTodos_002.Location = New System.Drawing.Point(331, 141)
        Me.CmdSelTodos_002.Name = "CmdSelTodos_002"
        Me.CmdSelTodos_002.Size = New System.Drawing.Size(114, 21)
        Me.CmdSelTodos_002.TabIndex = 3
        Me.CmdSelTodos_002.Text = "Seleciona Todos"
        Me.CmdSelTodos_002.UseVisualStyleBackColor = False
        '
        'lstLotac
        '
        Me.lstLotac.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLotac.ItemHeight = 14
        Me.lstLotac.Location = New System.Drawing.Point(11, 17)
        Me.lstLotac.Name = "lstLotac"
        Me.lstLotac.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstLotac.Size = New System.Drawing.Size(307, 172)
        Me.lstLotac.TabIndex = 9
        '
        'SSTab1_TabPage3
        '
        Me.SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage3.Controls.Add(Me.LstTpPess)
        Me.SSTab1_TabPage3.Controls.Add(Me.CmdDesTodos_003)
        Me.SSTab1_TabPage3.Controls.Add(Me.CmdSelTodos_003)
        Me.SSTab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage3.Name = "SSTab1_TabPage3"
        Me.SSTab1_TabPage3.Size = New System.Drawing.Size(453, 198)
        Me.SSTab1_TabPage3.TabIndex = 3
        Me.SSTab1_TabPage3.Text = "Tipos de Pessoa"
        '
        'LstTpPess
        '
        Me.LstTpPess.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstTpPess.ItemHeight = 14
        Me.LstTpPess.Location = New System.Drawing.Point(11, 17)
        Me.LstTpPess.Name = "LstTpPess"
        Me.LstTpPess.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.LstTpPess.Size = New System.Drawing.Size(307, 172)
        Me.LstTpPess.TabIndex = 8
        '
        'CmdDesTodos_003
        '
        Me.CmdDesTodos_003.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDesTodos_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDesTodos_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDesTodos_003.Location = New System.Drawing.Point(331, 169)
        Me.CmdDesTodos_003.Name = "CmdDesTodos_003"
        Me.CmdDesTodos_003.Size = New System.Drawing.Size(114, 21)
        Me.CmdDesTodos_003.TabIndex = 6
        Me.CmdDesTodos_003.Text = "Desmarca Todos"
        Me.CmdDesTodos_003.UseVisualStyleBackColor = False
        '
        'CmdSelTodos_003
        '
        Me.CmdSelTodos_003.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSelTodos_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelTodos_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSelTodos_003.Location = New System.Drawing.Point(331, 141)
        Me.CmdSelTodos_003.Name = "CmdSelTodos_003"
        Me.CmdSelTodos_003.Size = New System.Drawing.Size(114, 21)
        Me.CmdSelTodos_003.TabIndex = 5
        Me.CmdSelTodos_003.Text = "Seleciona Todos"
        Me.CmdSelTodos_003.UseVisualStyleBackColor = False
        '
        'CmdDialog
        '
        Me.CmdDialog.ColorDialog = Nothing
        Me.CmdDialog.FontDialog = Nothing
        Me.CmdDialog.FontSize = 8.0!
        Me.CmdDialog.Name = "CmdDialog"
        Me.CmdDialog.Name6 = "CmdDialog"
        Me.CmdDialog.OpenFileDialog = Nothing
        Me.CmdDialog.ParentForm = Me
        Me.CmdDialog.PrintDialog = Nothing
        Me.CmdDialog.SaveFileDialog = Nothing
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 61)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(476, 39)
        Me.CRTBAR1.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(12, 368)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(459, 42)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Verifique o significado dos códigos de retorno no documento ""Leiaute Arquivo de Q" & _
            "ualificação"" disponibilizado no site do eSocial juntamente com as instruções de " & _
            "validação cadastral."
        '
        'f77QualifCadastral
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.ClientSize = New System.Drawing.Size(476, 415)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdLeitura)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.Label3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(479, 195)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77QualifCadastral"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Qualificação Cadastral eSocial"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.frIntervaloGeracao.ResumeLayout(False)
        Me.frIntervaloGeracao.PerformLayout()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.SSTab1_TabPage2.ResumeLayout(False)
        Me.SSTab1_TabPage3.ResumeLayout(False)
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdLeitura As VBLibrary.VB6CommandButton
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents SSTab1 As VBLibrary.VB6SSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents chkDemitidos As VBLibrary.VB6CheckBox
    Public WithEvents CmdGerar As VBLibrary.VB6CommandButton
    Public WithEvents frIntervaloGeracao As VBLibrary.VB6Frame
    Public WithEvents txeDataInicial As VBLibrary.VB6MaskEdBox
    Public WithEvents txeDataFinal As VBLibrary.VB6MaskEdBox
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents CmdSelTodos_001 As VBLibrary.VB6CommandButton
    Public WithEvents CmdDesTodos_001 As VBLibrary.VB6CommandButton
    Public WithEvents lstFiliais As VBLibrary.VB6ListBox
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents CmdDesTodos_002 As VBLibrary.VB6CommandButton
    Public WithEvents CmdSelTodos_002 As VBLibrary.VB6CommandButton
    Public WithEvents lstLotac As VBLibrary.VB6ListBox
    Public WithEvents SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents LstTpPess As VBLibrary.VB6ListBox
    Public WithEvents CmdDesTodos_003 As VBLibrary.VB6CommandButton
    Public WithEvents CmdSelTodos_003 As VBLibrary.VB6CommandButton
    Public WithEvents CmdDialog As VBLibrary.VB6CommonDialog
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label3 As VBLibrary.VB6Label
#End Region
End Class
