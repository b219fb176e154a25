<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77EsoSolicitTotBases
    Inherits VBLibrary.VB6Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public opTpEstab As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opTpApur As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'NÃO o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77EsoSolicitTotBases))
        Me.CmdBusca = New VBLibrary.VB6CommandButton()
        Me.Frame3 = New VBLibrary.VB6Frame()
        Me.Frame1 = New VBLibrary.VB6Frame()
        Me.txeCompet = New VBLibrary.VB6MaskEdBox()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.cmdAtualizacao = New VBLibrary.VB6CommandButton()
        Me.cmdExportacao = New VBLibrary.VB6CommandButton()
        Me.lstLista = New VBLibrary.VB6ListBox()
        Me.Frame2 = New VBLibrary.VB6Frame()
        Me.Frame5 = New VBLibrary.VB6Frame()
        Me.cboEstab = New VBLibrary.VB6ComboBox()
        Me.opTpEstab_002 = New VBLibrary.VB6OptionButton()
        Me.opTpEstab_001 = New VBLibrary.VB6OptionButton()
        Me.Frame4 = New VBLibrary.VB6Frame()
        Me.cboConsulta = New VBLibrary.VB6ComboBox()
        Me.lblSelEmp = New VBLibrary.VB6Label()
        Me.frPerSolicit = New VBLibrary.VB6Frame()
        Me.txePerApuracao = New VBLibrary.VB6MaskEdBox()
        Me.Label18 = New VBLibrary.VB6Label()
        Me.frTipoApuracao = New VBLibrary.VB6Frame()
        Me.opTpApur_000 = New VBLibrary.VB6OptionButton()
        Me.opTpApur_001 = New VBLibrary.VB6OptionButton()
        Me.CRMATR1 = New CRSelMat80.CRMATR()
        Me.frGeracao = New VBLibrary.VB6Frame()
        Me.txCampo_007 = New VBLibrary.VB6TextBox()
        Me.txCampo_001 = New VBLibrary.VB6TextBox()
        Me.txCampo_000 = New VBLibrary.VB6TextBox()
        Me.txeCampo_000 = New VBLibrary.VB6MaskEdBox()
        Me.Label7 = New VBLibrary.VB6Label()
        Me.Label21 = New VBLibrary.VB6Label()
        Me.Label80 = New VBLibrary.VB6Label()
        Me.Label79 = New VBLibrary.VB6Label()
        Me.Label9 = New VBLibrary.VB6Label()
        Me.Label10 = New VBLibrary.VB6Label()
        Me.GridHeader = New VBLibrary.VB6MSFlexGrid()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.Label1_000 = New VBLibrary.VB6Label()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.Frame3.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.frPerSolicit.SuspendLayout()
        Me.frTipoApuracao.SuspendLayout()
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frGeracao.SuspendLayout()
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdBusca
        '
        Me.CmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.CmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdBusca.Location = New System.Drawing.Point(879, 56)
        Me.CmdBusca.Name = "CmdBusca"
        Me.CmdBusca.Size = New System.Drawing.Size(81, 21)
        Me.CmdBusca.TabIndex = 30
        Me.CmdBusca.Text = "Busca"
        Me.CmdBusca.UseVisualStyleBackColor = False
        Me.CmdBusca.Visible = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.Frame1)
        Me.Frame3.Controls.Add(Me.cmdAtualizacao)
        Me.Frame3.Controls.Add(Me.cmdExportacao)
        Me.Frame3.Controls.Add(Me.lstLista)
        Me.Frame3.Controls.Add(Me.Frame2)
        Me.Frame3.Controls.Add(Me.frGeracao)
        Me.Frame3.Controls.Add(Me.GridHeader)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(4, 80)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(957, 513)
        Me.Frame3.TabIndex = 4
        Me.Frame3.TabStop = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txeCompet)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(9, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(175, 37)
        Me.Frame1.TabIndex = 27
        Me.Frame1.TabStop = False
        '
        'txeCompet
        '
        Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCompet.HidePromptOnLeave = True
        Me.txeCompet.Location = New System.Drawing.Point(83, 12)
        Me.txeCompet.Mask = "####/##"
        Me.txeCompet.Name = "txeCompet"
        Me.txeCompet.ResetOnPrompt = False
        Me.txeCompet.ResetOnSpace = False
        Me.txeCompet.Size = New System.Drawing.Size(65, 20)
        Me.txeCompet.TabIndex = 28
        Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(11, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Competência"
        '
        'cmdAtualizacao
        '
        Me.cmdAtualizacao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAtualizacao.Location = New System.Drawing.Point(8, 248)
        Me.cmdAtualizacao.Name = "cmdAtualizacao"
        Me.cmdAtualizacao.Size = New System.Drawing.Size(176, 21)
        Me.cmdAtualizacao.TabIndex = 26
        Me.cmdAtualizacao.Text = "Geração Evento"
        Me.cmdAtualizacao.UseVisualStyleBackColor = False
        '
        'cmdExportacao
        '
        Me.cmdExportacao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExportacao.Enabled = False
        Me.cmdExportacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExportacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExportacao.Location = New System.Drawing.Point(8, 272)
        Me.cmdExportacao.Name = "cmdExportacao"
        Me.cmdExportacao.Size = New System.Drawing.Size(176, 21)
        Me.cmdExportacao.TabIndex = 25
        Me.cmdExportacao.Text = "Envio Evento Ambiente eSocial"
        Me.cmdExportacao.UseVisualStyleBackColor = False
        '
        'lstLista
        '
        Me.lstLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLista.Location = New System.Drawing.Point(9, 56)
        Me.lstLista.Name = "lstLista"
        Me.lstLista.Size = New System.Drawing.Size(175, 186)
        Me.lstLista.TabIndex = 24
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Frame5)
        Me.Frame2.Controls.Add(Me.Frame4)
        Me.Frame2.Controls.Add(Me.frPerSolicit)
        Me.Frame2.Controls.Add(Me.frTipoApuracao)
        Me.Frame2.Controls.Add(Me.CRMATR1)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(192, 300)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(757, 201)
        Me.Frame2.TabIndex = 17
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Geração Solicitação de Totalização"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.cboEstab)
        Me.Frame5.Controls.Add(Me.opTpEstab_002)
        Me.Frame5.Controls.Add(Me.opTpEstab_001)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(12, 144)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(729, 49)
        Me.Frame5.TabIndex = 35
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Estabelecimentos de Retorno"
        '
        'cboEstab
        '
        Me.cboEstab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEstab.Enabled = False
        Me.cboEstab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEstab.Location = New System.Drawing.Point(154, 20)
        Me.cboEstab.Name = "cboEstab"
        Me.cboEstab.Size = New System.Drawing.Size(566, 21)
        Me.cboEstab.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEstab.TabIndex = 38
        '
        'opTpEstab_002
        '
        Me.opTpEstab_002.BackColor = System.Drawing.SystemColors.Control
        Me.opTpEstab_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpEstab_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpEstab_002.Location = New System.Drawing.Point(68, 22)
        Me.opTpEstab_002.Name = "opTpEstab_002"
        Me.opTpEstab_002.Size = New System.Drawing.Size(82, 16)
        Me.opTpEstab_002.TabIndex = 37
        Me.opTpEstab_002.TabStop = True
        Me.opTpEstab_002.Text = "Específico"
        Me.opTpEstab_002.UseVisualStyleBackColor = False
        '
        'opTpEstab_001
        '
        Me.opTpEstab_001.BackColor = System.Drawing.SystemColors.Control
        Me.opTpEstab_001.Checked = True
        Me.opTpEstab_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpEstab_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpEstab_001.Location = New System.Drawing.Point(10, 22)
        Me.opTpEstab_001.Name = "opTpEstab_001"
        Me.opTpEstab_001.Size = New System.Drawing.Size(55, 16)
        Me.opTpEstab_001.TabIndex = 36
        Me.opTpEstab_001.TabStop = True
        Me.opTpEstab_001.Text = "Todos"
        Me.opTpEstab_001.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.cboConsulta)
        Me.Frame4.Controls.Add(Me.lblSelEmp)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(12, 92)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(521, 45)
        Me.Frame4.TabIndex = 32
        Me.Frame4.TabStop = False
        '
        'cboConsulta
        '
        Me.cboConsulta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboConsulta.ItemDataValues = "1\ -\ Contribuição\ Previdenciária\ por\ CPF\r0\r2\ -\ Imposto\ de\ Renda\ por\ CPF\r0\r3\ -\ Totalizador\ das\ contribuições\ sociais\r0\r4\ -\ Totalizador\ do\ IRRF\r0"
        Me.cboConsulta.Location = New System.Drawing.Point(119, 16)
        Me.cboConsulta.Name = "cboConsulta"
        Me.cboConsulta.Size = New System.Drawing.Size(390, 21)
        Me.cboConsulta.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboConsulta.TabIndex = 33
        '
        'lblSelEmp
        '
        Me.lblSelEmp.AutoSize = True
        Me.lblSelEmp.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelEmp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelEmp.Location = New System.Drawing.Point(10, 19)
        Me.lblSelEmp.Name = "lblSelEmp"
        Me.lblSelEmp.Size = New System.Drawing.Size(106, 13)
        Me.lblSelEmp.TabIndex = 34
        Me.lblSelEmp.Text = "Opções de Consulta:"
        '
        'frPerSolicit
        '
        Me.frPerSolicit.BackColor = System.Drawing.SystemColors.Control
        Me.frPerSolicit.Controls.Add(Me.txePerApuracao)
        Me.frPerSolicit.Controls.Add(Me.Label18)
        Me.frPerSolicit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frPerSolicit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frPerSolicit.Location = New System.Drawing.Point(540, 92)
        Me.frPerSolicit.Name = "frPerSolicit"
        Me.frPerSolicit.Size = New System.Drawing.Size(201, 45)
        Me.frPerSolicit.TabIndex = 21
        Me.frPerSolicit.TabStop = False
        '
        'txePerApuracao
        '
        Me.txePerApuracao.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txePerApuracao.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txePerApuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txePerApuracao.HidePromptOnLeave = True
        Me.txePerApuracao.Location = New System.Drawing.Point(116, 16)
        Me.txePerApuracao.Mask = "####-##"
        Me.txePerApuracao.Name = "txePerApuracao"
        Me.txePerApuracao.ResetOnPrompt = False
        Me.txePerApuracao.ResetOnSpace = False
        Me.txePerApuracao.Size = New System.Drawing.Size(73, 20)
        Me.txePerApuracao.TabIndex = 22
        Me.txePerApuracao.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(12, 19)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 13)
        Me.Label18.TabIndex = 23
        Me.Label18.Text = "Período Solicitação"
        '
        'frTipoApuracao
        '
        Me.frTipoApuracao.BackColor = System.Drawing.SystemColors.Control
        Me.frTipoApuracao.Controls.Add(Me.opTpApur_000)
        Me.frTipoApuracao.Controls.Add(Me.opTpApur_001)
        Me.frTipoApuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frTipoApuracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frTipoApuracao.Location = New System.Drawing.Point(636, 15)
        Me.frTipoApuracao.Name = "frTipoApuracao"
        Me.frTipoApuracao.Size = New System.Drawing.Size(105, 74)
        Me.frTipoApuracao.TabIndex = 18
        Me.frTipoApuracao.TabStop = False
        Me.frTipoApuracao.Text = "Tipo Apuração"
        '
        'opTpApur_000
        '
        Me.opTpApur_000.BackColor = System.Drawing.SystemColors.Control
        Me.opTpApur_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpApur_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpApur_000.Location = New System.Drawing.Point(12, 24)
        Me.opTpApur_000.Name = "opTpApur_000"
        Me.opTpApur_000.Size = New System.Drawing.Size(74, 16)
        Me.opTpApur_000.TabIndex = 20
        Me.opTpApur_000.TabStop = True
        Me.opTpApur_000.Text = "Mensal"
        Me.opTpApur_000.UseVisualStyleBackColor = False
        '
        'opTpApur_001
        '
        Me.opTpApur_001.BackColor = System.Drawing.SystemColors.Control
        Me.opTpApur_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpApur_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpApur_001.Location = New System.Drawing.Point(12, 44)
        Me.opTpApur_001.Name = "opTpApur_001"
        Me.opTpApur_001.Size = New System.Drawing.Size(86, 16)
        Me.opTpApur_001.TabIndex = 19
        Me.opTpApur_001.TabStop = True
        Me.opTpApur_001.Text = "13º Salário"
        Me.opTpApur_001.UseVisualStyleBackColor = False
        '
        'CRMATR1
        '
        Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRMATR1.Location = New System.Drawing.Point(7, 16)
        Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
        Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
        Me.CRMATR1.Name = "CRMATR1"
        Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.CRMATR1.Size = New System.Drawing.Size(623, 76)
        Me.CRMATR1.TabIndex = 31
        '
        'frGeracao
        '
        Me.frGeracao.BackColor = System.Drawing.SystemColors.Control
        Me.frGeracao.Controls.Add(Me.txCampo_007)
        Me.frGeracao.Controls.Add(Me.txCampo_001)
        Me.frGeracao.Controls.Add(Me.txCampo_000)
        Me.frGeracao.Controls.Add(Me.txeCampo_000)
        Me.frGeracao.Controls.Add(Me.Label7)
        Me.frGeracao.Controls.Add(Me.Label21)
        Me.frGeracao.Controls.Add(Me.Label80)
        Me.frGeracao.Controls.Add(Me.Label79)
        Me.frGeracao.Controls.Add(Me.Label9)
        Me.frGeracao.Controls.Add(Me.Label10)
        Me.frGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frGeracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frGeracao.Location = New System.Drawing.Point(8, 300)
        Me.frGeracao.Name = "frGeracao"
        Me.frGeracao.Size = New System.Drawing.Size(177, 201)
        Me.frGeracao.TabIndex = 6
        Me.frGeracao.TabStop = False
        Me.frGeracao.Text = "Ediçao do Evento"
        '
        'txCampo_007
        '
        Me.txCampo_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_007.Location = New System.Drawing.Point(16, 128)
        Me.txCampo_007.Name = "txCampo_007"
        Me.txCampo_007.ReadOnly = True
        Me.txCampo_007.Size = New System.Drawing.Size(103, 20)
        Me.txCampo_007.TabIndex = 9
        '
        'txCampo_001
        '
        Me.txCampo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_001.Location = New System.Drawing.Point(16, 84)
        Me.txCampo_001.Name = "txCampo_001"
        Me.txCampo_001.Size = New System.Drawing.Size(36, 20)
        Me.txCampo_001.TabIndex = 8
        '
        'txCampo_000
        '
        Me.txCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_000.Location = New System.Drawing.Point(16, 40)
        Me.txCampo_000.Name = "txCampo_000"
        Me.txCampo_000.Size = New System.Drawing.Size(36, 20)
        Me.txCampo_000.TabIndex = 7
        '
        'txeCampo_000
        '
        Me.txeCampo_000.AllowPromptAsInput = False
        Me.txeCampo_000.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCampo_000.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeCampo_000.Enabled = False
        Me.txeCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCampo_000.HidePromptOnLeave = True
        Me.txeCampo_000.Location = New System.Drawing.Point(16, 172)
        Me.txeCampo_000.Name = "txeCampo_000"
        Me.txeCampo_000.ResetOnPrompt = False
        Me.txeCampo_000.ResetOnSpace = False
        Me.txeCampo_000.Size = New System.Drawing.Size(101, 20)
        Me.txeCampo_000.TabIndex = 10
        Me.txeCampo_000.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(13, 112)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Ind.Apuração"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(13, 156)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(94, 13)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "Período Apuração"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.SystemColors.Control
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label80.Location = New System.Drawing.Point(55, 88)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(77, 13)
        Me.Label80.TabIndex = 14
        Me.Label80.Text = "(S-Sim N-Não )"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.SystemColors.Control
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label79.Location = New System.Drawing.Point(55, 44)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(77, 13)
        Me.Label79.TabIndex = 13
        Me.Label79.Text = "(S-Sim N-Não )"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(13, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Seleção Exportação"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(13, 68)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 13)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Exportação Efetuada"
        '
        'GridHeader
        '
        Me.GridHeader.AllowBigSelection = False
        Me.GridHeader.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        Me.GridHeader.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
        Me.GridHeader.BackColorBkg = System.Drawing.Color.Empty
        Me.GridHeader.BackColorFixed = System.Drawing.Color.Empty
        Me.GridHeader.BackColorSel = System.Drawing.Color.Empty
        Me.GridHeader.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
        Me.GridHeader.Cols = 34
        Me.GridHeader.FixedCols = 0
        Me.GridHeader.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
        Me.GridHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridHeader.ForeColorFixed = System.Drawing.Color.Empty
        Me.GridHeader.ForeColorSel = System.Drawing.Color.Empty
        Me.GridHeader.FormatString = Nothing
        Me.GridHeader.GridColor = System.Drawing.Color.Empty
        Me.GridHeader.GridColorFixed = System.Drawing.Color.Empty
        Me.GridHeader.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.GridHeader.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.GridHeader.GridLineWidth = CType(0, Short)
        Me.GridHeader.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
        Me.GridHeader.Location = New System.Drawing.Point(192, 18)
        Me.GridHeader.Name = "GridHeader"
        Me.GridHeader.Redraw = False
        Me.GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.GridHeader.Size = New System.Drawing.Size(757, 277)
        Me.GridHeader.TabIndex = 5
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(968, 39)
        Me.CRTBAR1.TabIndex = 3
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.Label1_000)
        Me.Picture1.Controls.Add(Me.Label2)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(968, 49)
        Me.Picture1.TabIndex = 0
        '
        'Label1_000
        '
        Me.Label1_000.AutoSize = True
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(8, 4)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(360, 13)
        Me.Label1_000.TabIndex = 1
        Me.Label1_000.Text = "Solicitação de Totalização de Eventos, Bases e Contribuições"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(32, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(515, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Rotina do evento de solicitação de totalização de eventos, bases e contribuições."
        '
        'f77EsoSolicitTotBases
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.[Single]
        Me.ClientSize = New System.Drawing.Size(968, 598)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.CmdBusca)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.HelpContextID = 120307000
        Me.Location = New System.Drawing.Point(80, 88)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77EsoSolicitTotBases"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Solicitação de Totalização de Eventos, Bases e Contribuições"
        Me.Frame3.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.frPerSolicit.ResumeLayout(False)
        Me.frPerSolicit.PerformLayout()
        Me.frTipoApuracao.ResumeLayout(False)
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frGeracao.ResumeLayout(False)
        Me.frGeracao.PerformLayout()
        CType(Me.GridHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents Frame3 As VBLibrary.VB6Frame
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents cmdAtualizacao As VBLibrary.VB6CommandButton
    Public WithEvents cmdExportacao As VBLibrary.VB6CommandButton
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents Frame5 As VBLibrary.VB6Frame
    Public WithEvents cboEstab As VBLibrary.VB6ComboBox
    Public WithEvents opTpEstab_002 As VBLibrary.VB6OptionButton
    Public WithEvents opTpEstab_001 As VBLibrary.VB6OptionButton
    Public WithEvents Frame4 As VBLibrary.VB6Frame
    Public WithEvents cboConsulta As VBLibrary.VB6ComboBox
    Public WithEvents lblSelEmp As VBLibrary.VB6Label
    Public WithEvents frPerSolicit As VBLibrary.VB6Frame
    Public WithEvents txePerApuracao As VBLibrary.VB6MaskEdBox
    Public WithEvents Label18 As VBLibrary.VB6Label
    Public WithEvents frTipoApuracao As VBLibrary.VB6Frame
    Public WithEvents opTpApur_000 As VBLibrary.VB6OptionButton
    Public WithEvents opTpApur_001 As VBLibrary.VB6OptionButton
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
    Public WithEvents frGeracao As VBLibrary.VB6Frame
    Public WithEvents txCampo_007 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
    Public WithEvents txeCampo_000 As VBLibrary.VB6MaskEdBox
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents Label21 As VBLibrary.VB6Label
    Public WithEvents Label80 As VBLibrary.VB6Label
    Public WithEvents Label79 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label1_000 As VBLibrary.VB6Label
End Class
