<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77GrpsImprime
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77GrpsImprime))
        Me.chkGpsEletronica = New VBLibrary.VB6CheckBox
        Me.CMDialog1 = New VBLibrary.VB6CommonDialog
        Me.Picture1 = New VBLibrary.VB6PictureBox
        Me.Label27 = New VBLibrary.VB6Label
        Me.Label12 = New VBLibrary.VB6Label
        Me.Frame5 = New VBLibrary.VB6Frame
        Me.Label9 = New VBLibrary.VB6Label
        Me.Frame4 = New VBLibrary.VB6Frame
        Me.opTpGuia_001 = New VBLibrary.VB6OptionButton
        Me.opTpGuia_000 = New VBLibrary.VB6OptionButton
        Me.Frame1 = New VBLibrary.VB6Frame
        Me.txValorMulta = New VBLibrary.VB6TextBox
        Me.txCodPagtoTerc = New VBLibrary.VB6TextBox
        Me.chkZeraNeg = New VBLibrary.VB6CheckBox
        Me.txCodPagto = New VBLibrary.VB6TextBox
        Me.chkImpTotal = New VBLibrary.VB6CheckBox
        Me.Label10 = New VBLibrary.VB6Label
        Me.Label11 = New VBLibrary.VB6Label
        Me.Label8 = New VBLibrary.VB6Label
        Me.Label6 = New VBLibrary.VB6Label
        Me.txNmRel = New VBLibrary.VB6TextBox
        Me.cmdPLst_000 = New VBLibrary.VB6CommandButton
        Me.ckOS203 = New VBLibrary.VB6CheckBox
        Me.Frame2 = New VBLibrary.VB6Frame
        Me.cmdPLst_003 = New VBLibrary.VB6CommandButton
        Me.txCodRec = New VBLibrary.VB6TextBox
        Me.opCodRec_001 = New VBLibrary.VB6OptionButton
        Me.opCodRec_000 = New VBLibrary.VB6OptionButton
        Me.lbCodRec = New VBLibrary.VB6Label
        Me.PL1 = New CRPLst80.PL
        Me.Frame3 = New VBLibrary.VB6Frame
        Me.opEmissao_003 = New VBLibrary.VB6OptionButton
        Me.cmdPLst_002 = New VBLibrary.VB6CommandButton
        Me.cmdPLst_001 = New VBLibrary.VB6CommandButton
        Me.txNomeGRPS = New VBLibrary.VB6TextBox
        Me.txNomeFilial = New VBLibrary.VB6TextBox
        Me.opEmissao_002 = New VBLibrary.VB6OptionButton
        Me.opEmissao_001 = New VBLibrary.VB6OptionButton
        Me.opEmissao_000 = New VBLibrary.VB6OptionButton
        Me.txeCompet = New VBLibrary.VB6MaskEdBox
        Me.picOk = New VBLibrary.VB6PictureBox
        Me.cmdBuscaFolhas = New VBLibrary.VB6CommandButton
        Me.grCot = New VBLibrary.VB6MSFlexGrid
        Me.CRTBAR1 = New CRToolBar80.CRTBAR
        Me.Label7 = New VBLibrary.VB6Label
        Me.Label1 = New VBLibrary.VB6Label
        Me.Label2 = New VBLibrary.VB6Label
        Me.Label3 = New VBLibrary.VB6Label
        Me.Label5 = New VBLibrary.VB6Label
        Me.Label4 = New VBLibrary.VB6Label
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.picOk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkGpsEletronica
        '
        Me.chkGpsEletronica.BackColor = System.Drawing.SystemColors.Control
        Me.chkGpsEletronica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGpsEletronica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGpsEletronica.Location = New System.Drawing.Point(582, 396)
        Me.chkGpsEletronica.Name = "chkGpsEletronica"
        Me.chkGpsEletronica.Size = New System.Drawing.Size(269, 18)
        Me.chkGpsEletronica.TabIndex = 47
        Me.chkGpsEletronica.Text = "Geração GPS (Guia Previdência Social) Eletrônica"
        Me.chkGpsEletronica.UseVisualStyleBackColor = False
        '
        'CMDialog1
        '
        Me.CMDialog1.ColorDialog = Nothing
        Me.CMDialog1.FontDialog = Nothing
        Me.CMDialog1.FontSize = 8.0!
        Me.CMDialog1.Name = "CMDialog1"
        Me.CMDialog1.Name6 = "CMDialog1"
        Me.CMDialog1.OpenFileDialog = Nothing
        Me.CMDialog1.ParentForm = Me
        Me.CMDialog1.PrintDialog = Nothing
        Me.CMDialog1.SaveFileDialog = Nothing
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.Label27)
        Me.Picture1.Controls.Add(Me.Label12)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(855, 49)
        Me.Picture1.TabIndex = 44
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(12, 8)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(202, 13)
        Me.Label27.TabIndex = 45
        Me.Label27.Text = "GPS - Guia  da Previdência Social"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(36, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(226, 13)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "Emissão da GPS - Guia  da Previdência Social"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.Label9)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.Color.Blue
        Me.Frame5.Location = New System.Drawing.Point(582, 336)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(265, 49)
        Me.Frame5.TabIndex = 36
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Atenção"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(6, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(255, 27)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "Certifique-se dos valores de retenção informados no Cad. de Guias."
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.opTpGuia_001)
        Me.Frame4.Controls.Add(Me.opTpGuia_000)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(436, 92)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(137, 39)
        Me.Frame4.TabIndex = 29
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Tipo de Guia"
        Me.Frame4.Visible = False
        '
        'opTpGuia_001
        '
        Me.opTpGuia_001.BackColor = System.Drawing.SystemColors.Control
        Me.opTpGuia_001.Checked = True
        Me.opTpGuia_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpGuia_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpGuia_001.Location = New System.Drawing.Point(80, 16)
        Me.opTpGuia_001.Name = "opTpGuia_001"
        Me.opTpGuia_001.Size = New System.Drawing.Size(53, 18)
        Me.opTpGuia_001.TabIndex = 31
        Me.opTpGuia_001.TabStop = True
        Me.opTpGuia_001.Text = "GPS"
        Me.opTpGuia_001.UseVisualStyleBackColor = False
        '
        'opTpGuia_000
        '
        Me.opTpGuia_000.BackColor = System.Drawing.SystemColors.Control
        Me.opTpGuia_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opTpGuia_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opTpGuia_000.Location = New System.Drawing.Point(12, 16)
        Me.opTpGuia_000.Name = "opTpGuia_000"
        Me.opTpGuia_000.Size = New System.Drawing.Size(60, 18)
        Me.opTpGuia_000.TabIndex = 30
        Me.opTpGuia_000.TabStop = True
        Me.opTpGuia_000.Text = "GRPS"
        Me.opTpGuia_000.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txValorMulta)
        Me.Frame1.Controls.Add(Me.txCodPagtoTerc)
        Me.Frame1.Controls.Add(Me.chkZeraNeg)
        Me.Frame1.Controls.Add(Me.txCodPagto)
        Me.Frame1.Controls.Add(Me.chkImpTotal)
        Me.Frame1.Controls.Add(Me.Label10)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.Label8)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(582, 132)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(265, 201)
        Me.Frame1.TabIndex = 25
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Somente para GPS (Guia Previdência Social)"
        '
        'txValorMulta
        '
        Me.txValorMulta.Enabled = False
        Me.txValorMulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txValorMulta.Location = New System.Drawing.Point(128, 140)
        Me.txValorMulta.MaxLength = 18
        Me.txValorMulta.Name = "txValorMulta"
        Me.txValorMulta.Size = New System.Drawing.Size(117, 20)
        Me.txValorMulta.TabIndex = 40
        '
        'txCodPagtoTerc
        '
        Me.txCodPagtoTerc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodPagtoTerc.Location = New System.Drawing.Point(188, 60)
        Me.txCodPagtoTerc.MaxLength = 5
        Me.txCodPagtoTerc.Name = "txCodPagtoTerc"
        Me.txCodPagtoTerc.Size = New System.Drawing.Size(57, 20)
        Me.txCodPagtoTerc.TabIndex = 35
        '
        'chkZeraNeg
        '
        Me.chkZeraNeg.BackColor = System.Drawing.SystemColors.Control
        Me.chkZeraNeg.Checked = True
        Me.chkZeraNeg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZeraNeg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkZeraNeg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkZeraNeg.Location = New System.Drawing.Point(7, 84)
        Me.chkZeraNeg.Name = "chkZeraNeg"
        Me.chkZeraNeg.Size = New System.Drawing.Size(255, 31)
        Me.chkZeraNeg.TabIndex = 33
        Me.chkZeraNeg.Text = "Zera Campo 6 (Valor do INSS) quando este for negativo, e troca código de pagamento" & _
        " da gps"
        Me.chkZeraNeg.UseVisualStyleBackColor = False
        '
        'txCodPagto
        '
        Me.txCodPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodPagto.Location = New System.Drawing.Point(188, 20)
        Me.txCodPagto.MaxLength = 5
        Me.txCodPagto.Name = "txCodPagto"
        Me.txCodPagto.Size = New System.Drawing.Size(57, 20)
        Me.txCodPagto.TabIndex = 28
        '
        'chkImpTotal
        '
        Me.chkImpTotal.BackColor = System.Drawing.SystemColors.Control
        Me.chkImpTotal.Checked = True
        Me.chkImpTotal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImpTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImpTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImpTotal.Location = New System.Drawing.Point(7, 116)
        Me.chkImpTotal.Name = "chkImpTotal"
        Me.chkImpTotal.Size = New System.Drawing.Size(152, 17)
        Me.chkImpTotal.TabIndex = 27
        Me.chkImpTotal.Text = "Imprime Total"
        Me.chkImpTotal.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(4, 164)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(258, 29)
        Me.Label10.TabIndex = 42
        Me.Label10.Text = "Somente para GPS específica ou Filial específica com recolhimento conforme O.S 203" & _
        " assinalado."
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(35, 143)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(89, 13)
        Me.Label11.TabIndex = 41
        Me.Label11.Text = "ATM Multa/Juros"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(12, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(174, 43)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Cód. de pagto. para recolhimento exclusivo de outras entidades (Campo 9)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(12, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(147, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Código de pagamento padrão"
        '
        'txNmRel
        '
        Me.txNmRel.Enabled = False
        Me.txNmRel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNmRel.Location = New System.Drawing.Point(581, 108)
        Me.txNmRel.MaxLength = 30
        Me.txNmRel.Name = "txNmRel"
        Me.txNmRel.Size = New System.Drawing.Size(241, 20)
        Me.txNmRel.TabIndex = 24
        Me.txNmRel.TabStop = False
        '
        'cmdPLst_000
        '
        Me.cmdPLst_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_000.Location = New System.Drawing.Point(824, 107)
        Me.cmdPLst_000.Name = "cmdPLst_000"
        Me.cmdPLst_000.Picture = CType(resources.GetObject("cmdPLst_000.Picture"), System.Drawing.Image)
        Me.cmdPLst_000.Size = New System.Drawing.Size(24, 22)
        Me.cmdPLst_000.TabIndex = 23
        Me.cmdPLst_000.Text = "..."
        Me.cmdPLst_000.UseVisualStyleBackColor = False
        '
        'ckOS203
        '
        Me.ckOS203.BackColor = System.Drawing.SystemColors.Control
        Me.ckOS203.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckOS203.ForeColor = System.Drawing.Color.Blue
        Me.ckOS203.Location = New System.Drawing.Point(8, 304)
        Me.ckOS203.Name = "ckOS203"
        Me.ckOS203.Size = New System.Drawing.Size(261, 30)
        Me.ckOS203.TabIndex = 20
        Me.ckOS203.Text = "Recolhimento Especial Conforme O.S. 203 de 29/01/1999 do MPAS"
        Me.ckOS203.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.cmdPLst_003)
        Me.Frame2.Controls.Add(Me.txCodRec)
        Me.Frame2.Controls.Add(Me.opCodRec_001)
        Me.Frame2.Controls.Add(Me.opCodRec_000)
        Me.Frame2.Controls.Add(Me.lbCodRec)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 232)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(261, 69)
        Me.Frame2.TabIndex = 14
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Códigos de Recolhimento"
        '
        'cmdPLst_003
        '
        Me.cmdPLst_003.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_003.DisabledPicture = CType(resources.GetObject("cmdPLst_003.DisabledPicture"), System.Drawing.Image)
        Me.cmdPLst_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_003.Location = New System.Drawing.Point(173, 31)
        Me.cmdPLst_003.Name = "cmdPLst_003"
        Me.cmdPLst_003.Picture = CType(resources.GetObject("cmdPLst_003.Picture"), System.Drawing.Image)
        Me.cmdPLst_003.Size = New System.Drawing.Size(24, 22)
        Me.cmdPLst_003.TabIndex = 18
        Me.cmdPLst_003.Text = "..."
        Me.cmdPLst_003.UseVisualStyleBackColor = False
        '
        'txCodRec
        '
        Me.txCodRec.Enabled = False
        Me.txCodRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCodRec.Location = New System.Drawing.Point(132, 32)
        Me.txCodRec.MaxLength = 3
        Me.txCodRec.Name = "txCodRec"
        Me.txCodRec.Size = New System.Drawing.Size(37, 20)
        Me.txCodRec.TabIndex = 17
        Me.txCodRec.Text = " "
        '
        'opCodRec_001
        '
        Me.opCodRec_001.BackColor = System.Drawing.SystemColors.Control
        Me.opCodRec_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opCodRec_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opCodRec_001.Location = New System.Drawing.Point(12, 32)
        Me.opCodRec_001.Name = "opCodRec_001"
        Me.opCodRec_001.Size = New System.Drawing.Size(117, 18)
        Me.opCodRec_001.TabIndex = 16
        Me.opCodRec_001.TabStop = True
        Me.opCodRec_001.Text = "Código Específico"
        Me.opCodRec_001.UseVisualStyleBackColor = False
        '
        'opCodRec_000
        '
        Me.opCodRec_000.BackColor = System.Drawing.SystemColors.Control
        Me.opCodRec_000.Checked = True
        Me.opCodRec_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opCodRec_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opCodRec_000.Location = New System.Drawing.Point(12, 16)
        Me.opCodRec_000.Name = "opCodRec_000"
        Me.opCodRec_000.Size = New System.Drawing.Size(113, 16)
        Me.opCodRec_000.TabIndex = 15
        Me.opCodRec_000.TabStop = True
        Me.opCodRec_000.Text = "Códigos em Geral"
        Me.opCodRec_000.UseVisualStyleBackColor = False
        '
        'lbCodRec
        '
        Me.lbCodRec.BackColor = System.Drawing.SystemColors.Control
        Me.lbCodRec.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbCodRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCodRec.ForeColor = System.Drawing.Color.Blue
        Me.lbCodRec.Location = New System.Drawing.Point(32, 52)
        Me.lbCodRec.Name = "lbCodRec"
        Me.lbCodRec.Size = New System.Drawing.Size(233, 13)
        Me.lbCodRec.TabIndex = 19
        Me.lbCodRec.Text = "lbCodRec"
        '
        'PL1
        '
        Me.PL1.BackColor = System.Drawing.SystemColors.Control
        Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PL1.InvisibleAtRuntime = True
        Me.PL1.KeyPreview = True
        Me.PL1.Location = New System.Drawing.Point(384, 96)
        Me.PL1.Name = "PL1"
        Me.PL1.Size = New System.Drawing.Size(22, 22)
        Me.PL1.TabIndex = 48
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.opEmissao_003)
        Me.Frame3.Controls.Add(Me.cmdPLst_002)
        Me.Frame3.Controls.Add(Me.cmdPLst_001)
        Me.Frame3.Controls.Add(Me.txNomeGRPS)
        Me.Frame3.Controls.Add(Me.txNomeFilial)
        Me.Frame3.Controls.Add(Me.opEmissao_002)
        Me.Frame3.Controls.Add(Me.opEmissao_001)
        Me.Frame3.Controls.Add(Me.opEmissao_000)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(276, 232)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(297, 145)
        Me.Frame3.TabIndex = 6
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Opções de Emissão das Guias"
        '
        'opEmissao_003
        '
        Me.opEmissao_003.BackColor = System.Drawing.SystemColors.Control
        Me.opEmissao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opEmissao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opEmissao_003.Location = New System.Drawing.Point(8, 24)
        Me.opEmissao_003.Name = "opEmissao_003"
        Me.opEmissao_003.Size = New System.Drawing.Size(66, 16)
        Me.opEmissao_003.TabIndex = 38
        Me.opEmissao_003.TabStop = True
        Me.opEmissao_003.Text = "Geral"
        Me.ToolTip1.SetToolTip(Me.opEmissao_003, "Esta opção emite as guias de todas as empresas cujos parâmetros de cálculo coincid" & _
        "irem com os parâmetros selecionados.")
        Me.opEmissao_003.UseVisualStyleBackColor = False
        '
        'cmdPLst_002
        '
        Me.cmdPLst_002.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_002.Location = New System.Drawing.Point(268, 79)
        Me.cmdPLst_002.Name = "cmdPLst_002"
        Me.cmdPLst_002.Picture = CType(resources.GetObject("cmdPLst_002.Picture"), System.Drawing.Image)
        Me.cmdPLst_002.Size = New System.Drawing.Size(24, 22)
        Me.cmdPLst_002.TabIndex = 13
        Me.cmdPLst_002.Text = "..."
        Me.cmdPLst_002.UseVisualStyleBackColor = False
        '
        'cmdPLst_001
        '
        Me.cmdPLst_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_001.Location = New System.Drawing.Point(268, 111)
        Me.cmdPLst_001.Name = "cmdPLst_001"
        Me.cmdPLst_001.Picture = CType(resources.GetObject("cmdPLst_001.Picture"), System.Drawing.Image)
        Me.cmdPLst_001.Size = New System.Drawing.Size(24, 22)
        Me.cmdPLst_001.TabIndex = 12
        Me.cmdPLst_001.Text = "..."
        Me.cmdPLst_001.UseVisualStyleBackColor = False
        '
        'txNomeGRPS
        '
        Me.txNomeGRPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomeGRPS.Location = New System.Drawing.Point(88, 112)
        Me.txNomeGRPS.Name = "txNomeGRPS"
        Me.txNomeGRPS.Size = New System.Drawing.Size(177, 20)
        Me.txNomeGRPS.TabIndex = 11
        '
        'txNomeFilial
        '
        Me.txNomeFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomeFilial.Location = New System.Drawing.Point(60, 80)
        Me.txNomeFilial.Name = "txNomeFilial"
        Me.txNomeFilial.Size = New System.Drawing.Size(205, 20)
        Me.txNomeFilial.TabIndex = 10
        '
        'opEmissao_002
        '
        Me.opEmissao_002.BackColor = System.Drawing.SystemColors.Control
        Me.opEmissao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opEmissao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opEmissao_002.Location = New System.Drawing.Point(8, 112)
        Me.opEmissao_002.Name = "opEmissao_002"
        Me.opEmissao_002.Size = New System.Drawing.Size(79, 17)
        Me.opEmissao_002.TabIndex = 9
        Me.opEmissao_002.TabStop = True
        Me.opEmissao_002.Text = "Específica"
        Me.opEmissao_002.UseVisualStyleBackColor = False
        '
        'opEmissao_001
        '
        Me.opEmissao_001.BackColor = System.Drawing.SystemColors.Control
        Me.opEmissao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opEmissao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opEmissao_001.Location = New System.Drawing.Point(8, 81)
        Me.opEmissao_001.Name = "opEmissao_001"
        Me.opEmissao_001.Size = New System.Drawing.Size(50, 16)
        Me.opEmissao_001.TabIndex = 8
        Me.opEmissao_001.TabStop = True
        Me.opEmissao_001.Text = "Filial"
        Me.opEmissao_001.UseVisualStyleBackColor = False
        '
        'opEmissao_000
        '
        Me.opEmissao_000.BackColor = System.Drawing.SystemColors.Control
        Me.opEmissao_000.Checked = True
        Me.opEmissao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opEmissao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opEmissao_000.Location = New System.Drawing.Point(8, 52)
        Me.opEmissao_000.Name = "opEmissao_000"
        Me.opEmissao_000.Size = New System.Drawing.Size(84, 16)
        Me.opEmissao_000.TabIndex = 7
        Me.opEmissao_000.TabStop = True
        Me.opEmissao_000.Text = "Empresa"
        Me.opEmissao_000.UseVisualStyleBackColor = False
        '
        'txeCompet
        '
        Me.txeCompet.AllowPromptAsInput = False
        Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCompet.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCompet.HidePromptOnLeave = True
        Me.txeCompet.Location = New System.Drawing.Point(77, 96)
        Me.txeCompet.Name = "txeCompet"
        Me.txeCompet.ResetOnPrompt = False
        Me.txeCompet.ResetOnSpace = False
        Me.txeCompet.Size = New System.Drawing.Size(77, 20)
        Me.txeCompet.TabIndex = 0
        Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'picOk
        '
        Me.picOk.Appearance = VBLibrary.VB6AppearanceConstants.vbAppearFlat
        Me.picOk.BackColor = System.Drawing.SystemColors.Window
        Me.picOk.BackgroundImage = CType(resources.GetObject("picOk.BackgroundImage"), System.Drawing.Image)
        Me.picOk.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picOk.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picOk.Location = New System.Drawing.Point(356, 100)
        Me.picOk.Name = "picOk"
        Me.picOk.Size = New System.Drawing.Size(25, 17)
        Me.picOk.TabIndex = 5
        Me.picOk.Visible = False
        '
        'cmdBuscaFolhas
        '
        Me.cmdBuscaFolhas.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBuscaFolhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuscaFolhas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBuscaFolhas.Location = New System.Drawing.Point(180, 96)
        Me.cmdBuscaFolhas.Name = "cmdBuscaFolhas"
        Me.cmdBuscaFolhas.Size = New System.Drawing.Size(101, 22)
        Me.cmdBuscaFolhas.TabIndex = 2
        Me.cmdBuscaFolhas.Text = "&Busca Folhas"
        Me.cmdBuscaFolhas.UseVisualStyleBackColor = False
        '
        'grCot
        '
        Me.grCot.AllowBigSelection = False
        Me.grCot.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        Me.grCot.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
        Me.grCot.BackColor = System.Drawing.Color.White
        Me.grCot.BackColorBkg = System.Drawing.Color.Empty
        Me.grCot.BackColorFixed = System.Drawing.Color.Empty
        Me.grCot.BackColorSel = System.Drawing.Color.Empty
        Me.grCot.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
        Me.grCot.FixedCols = 0
        Me.grCot.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
        Me.grCot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grCot.ForeColorFixed = System.Drawing.Color.Empty
        Me.grCot.ForeColorSel = System.Drawing.Color.Empty
        Me.grCot.FormatString = Nothing
        Me.grCot.GridColor = System.Drawing.Color.Empty
        Me.grCot.GridColorFixed = System.Drawing.Color.Empty
        Me.grCot.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grCot.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grCot.GridLineWidth = CType(0, Short)
        Me.grCot.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
        Me.grCot.Location = New System.Drawing.Point(8, 136)
        Me.grCot.Name = "grCot"
        Me.grCot.Redraw = False
        Me.grCot.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarVertical
        Me.grCot.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grCot.Size = New System.Drawing.Size(565, 89)
        Me.grCot.TabIndex = 39
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(855, 39)
        Me.CRTBAR1.TabIndex = 43
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(8, 384)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(569, 45)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(578, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(231, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Modelos de Guias (Escolha o modelo desejado)"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(8, 336)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(264, 47)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "O recolhimento  conforme a OS 203 acima, gera uma guia por estabelecimento, apesar" & _
        " da GFIP estar estruturada por tomador de serviço."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(5, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Lista de Folhas"
        '
        'Label5
        '
        Me.Label5.Appearance = VBLibrary.VB6AppearanceConstants.vbAppearFlat
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Window
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(100, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(192, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "(Assinale as folhas integrantes da Guia)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(4, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Competência"
        '
        'f77GrpsImprime
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(855, 431)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.chkGpsEletronica)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.txNmRel)
        Me.Controls.Add(Me.cmdPLst_000)
        Me.Controls.Add(Me.ckOS203)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.PL1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.txeCompet)
        Me.Controls.Add(Me.picOk)
        Me.Controls.Add(Me.cmdBuscaFolhas)
        Me.Controls.Add(Me.grCot)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.HelpContextID = 60400000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(13, 75)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "f77GrpsImprime"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relatórios"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        CType(Me.picOk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grCot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkGpsEletronica As VBLibrary.VB6CheckBox
    Public WithEvents CMDialog1 As VBLibrary.VB6CommonDialog
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label12 As VBLibrary.VB6Label
    Public WithEvents Label27 As VBLibrary.VB6Label
    Public WithEvents Frame5 As VBLibrary.VB6Frame
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Frame4 As VBLibrary.VB6Frame
    Public WithEvents opTpGuia_001 As VBLibrary.VB6OptionButton
    Public WithEvents opTpGuia_000 As VBLibrary.VB6OptionButton
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents txValorMulta As VBLibrary.VB6TextBox
    Public WithEvents txCodPagtoTerc As VBLibrary.VB6TextBox
    Public WithEvents chkZeraNeg As VBLibrary.VB6CheckBox
    Public WithEvents txCodPagto As VBLibrary.VB6TextBox
    Public WithEvents chkImpTotal As VBLibrary.VB6CheckBox
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents txNmRel As VBLibrary.VB6TextBox
    Public WithEvents cmdPLst_000 As VBLibrary.VB6CommandButton
    Public WithEvents ckOS203 As VBLibrary.VB6CheckBox
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents cmdPLst_003 As VBLibrary.VB6CommandButton
    Public WithEvents txCodRec As VBLibrary.VB6TextBox
    Public WithEvents opCodRec_001 As VBLibrary.VB6OptionButton
    Public WithEvents opCodRec_000 As VBLibrary.VB6OptionButton
    Public WithEvents lbCodRec As VBLibrary.VB6Label
    Public WithEvents PL1 As CRPLst80.PL
    Public WithEvents Frame3 As VBLibrary.VB6Frame
    Public WithEvents opEmissao_003 As VBLibrary.VB6OptionButton
    Public WithEvents cmdPLst_002 As VBLibrary.VB6CommandButton
    Public WithEvents cmdPLst_001 As VBLibrary.VB6CommandButton
    Public WithEvents txNomeGRPS As VBLibrary.VB6TextBox
    Public WithEvents txNomeFilial As VBLibrary.VB6TextBox
    Public WithEvents opEmissao_002 As VBLibrary.VB6OptionButton
    Public WithEvents opEmissao_001 As VBLibrary.VB6OptionButton
    Public WithEvents opEmissao_000 As VBLibrary.VB6OptionButton
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents picOk As VBLibrary.VB6PictureBox
    Public WithEvents cmdBuscaFolhas As VBLibrary.VB6CommandButton
    Public WithEvents grCot As VBLibrary.VB6MSFlexGrid
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public opTpGuia As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public opCodRec As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opEmissao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
#End Region
End Class
