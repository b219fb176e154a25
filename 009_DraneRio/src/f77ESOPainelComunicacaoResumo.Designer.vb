<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ESOPainelComunicacaoResumo
    Inherits VBLibrary.VB6Form

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()

        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_011, txCampo_010, txCampo_009, txCampo_008, txCampo_007, txCampo_006, txCampo_014, txCampo_013, txCampo_012, txCampo_004, txCampo_003, txCampo_002, txCampo_001, txCampo_000, txCampo_005})
        MyBase.ObjectIsInitializing = False
    End Sub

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOPainelComunicacaoResumo))
        Me.frmDados = New VBLibrary.VB6Frame()
        Me.cmdOpenXML = New VBLibrary.VB6CommandButton()
        Me.cmdOpenLote = New VBLibrary.VB6CommandButton()
        Me.Frame1 = New VBLibrary.VB6Frame()
        Me.txCampo_011 = New VBLibrary.VB6TextBox()
        Me.txCampo_010 = New VBLibrary.VB6TextBox()
        Me.txCampo_009 = New VBLibrary.VB6TextBox()
        Me.txCampo_008 = New VBLibrary.VB6TextBox()
        Me.txCampo_007 = New VBLibrary.VB6TextBox()
        Me.txCampo_006 = New VBLibrary.VB6TextBox()
        Me.Label13 = New VBLibrary.VB6Label()
        Me.Label12 = New VBLibrary.VB6Label()
        Me.Label11 = New VBLibrary.VB6Label()
        Me.Label10 = New VBLibrary.VB6Label()
        Me.Label9 = New VBLibrary.VB6Label()
        Me.Label8 = New VBLibrary.VB6Label()
        Me.txCampo_014 = New VBLibrary.VB6TextBox()
        Me.txCampo_013 = New VBLibrary.VB6TextBox()
        Me.txCampo_012 = New VBLibrary.VB6TextBox()
        Me.txCampo_004 = New VBLibrary.VB6TextBox()
        Me.txCampo_003 = New VBLibrary.VB6TextBox()
        Me.txCampo_002 = New VBLibrary.VB6TextBox()
        Me.txCampo_001 = New VBLibrary.VB6TextBox()
        Me.txCampo_000 = New VBLibrary.VB6TextBox()
        Me.txCampo_005 = New VBLibrary.VB6TextBox()
        Me.Label16 = New VBLibrary.VB6Label()
        Me.Label15 = New VBLibrary.VB6Label()
        Me.Label14 = New VBLibrary.VB6Label()
        Me.Label7 = New VBLibrary.VB6Label()
        Me.Label6 = New VBLibrary.VB6Label()
        Me.Label5 = New VBLibrary.VB6Label()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.Label1 = New VBLibrary.VB6Label()
        Me.Label21 = New VBLibrary.VB6Label()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.Label4 = New VBLibrary.VB6Label()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.frmDados.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmDados
        '
        Me.frmDados.BackColor = System.Drawing.SystemColors.Control
        Me.frmDados.Controls.Add(Me.cmdOpenXML)
        Me.frmDados.Controls.Add(Me.cmdOpenLote)
        Me.frmDados.Controls.Add(Me.Frame1)
        Me.frmDados.Controls.Add(Me.txCampo_014)
        Me.frmDados.Controls.Add(Me.txCampo_013)
        Me.frmDados.Controls.Add(Me.txCampo_012)
        Me.frmDados.Controls.Add(Me.txCampo_004)
        Me.frmDados.Controls.Add(Me.txCampo_003)
        Me.frmDados.Controls.Add(Me.txCampo_002)
        Me.frmDados.Controls.Add(Me.txCampo_001)
        Me.frmDados.Controls.Add(Me.txCampo_000)
        Me.frmDados.Controls.Add(Me.txCampo_005)
        Me.frmDados.Controls.Add(Me.Label16)
        Me.frmDados.Controls.Add(Me.Label15)
        Me.frmDados.Controls.Add(Me.Label14)
        Me.frmDados.Controls.Add(Me.Label7)
        Me.frmDados.Controls.Add(Me.Label6)
        Me.frmDados.Controls.Add(Me.Label5)
        Me.frmDados.Controls.Add(Me.Label2)
        Me.frmDados.Controls.Add(Me.Label1)
        Me.frmDados.Controls.Add(Me.Label21)
        Me.frmDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmDados.Location = New System.Drawing.Point(8, 80)
        Me.frmDados.Name = "frmDados"
        Me.frmDados.Size = New System.Drawing.Size(797, 469)
        Me.frmDados.TabIndex = 4
        Me.frmDados.TabStop = False
        '
        'cmdOpenXML
        '
        Me.cmdOpenXML.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenXML.Enabled = False
        Me.cmdOpenXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenXML.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpenXML.Location = New System.Drawing.Point(572, 28)
        Me.cmdOpenXML.Name = "cmdOpenXML"
        Me.cmdOpenXML.Size = New System.Drawing.Size(41, 23)
        Me.cmdOpenXML.TabIndex = 37
        Me.cmdOpenXML.Text = "XML"
        Me.cmdOpenXML.UseVisualStyleBackColor = False
        '
        'cmdOpenLote
        '
        Me.cmdOpenLote.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenLote.Enabled = False
        Me.cmdOpenLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenLote.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpenLote.Location = New System.Drawing.Point(264, 28)
        Me.cmdOpenLote.Name = "cmdOpenLote"
        Me.cmdOpenLote.Size = New System.Drawing.Size(41, 23)
        Me.cmdOpenLote.TabIndex = 36
        Me.cmdOpenLote.Text = "XML"
        Me.cmdOpenLote.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txCampo_011)
        Me.Frame1.Controls.Add(Me.txCampo_010)
        Me.Frame1.Controls.Add(Me.txCampo_009)
        Me.Frame1.Controls.Add(Me.txCampo_008)
        Me.Frame1.Controls.Add(Me.txCampo_007)
        Me.Frame1.Controls.Add(Me.txCampo_006)
        Me.Frame1.Controls.Add(Me.Label13)
        Me.Frame1.Controls.Add(Me.Label12)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.Label10)
        Me.Frame1.Controls.Add(Me.Label9)
        Me.Frame1.Controls.Add(Me.Label8)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 268)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(773, 189)
        Me.Frame1.TabIndex = 23
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Informações do Lote"
        '
        'txCampo_011
        '
        Me.txCampo_011.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_011.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_011.Location = New System.Drawing.Point(12, 117)
        Me.txCampo_011.Name = "txCampo_011"
        Me.txCampo_011.ReadOnly = True
        Me.txCampo_011.Size = New System.Drawing.Size(160, 21)
        Me.txCampo_011.TabIndex = 29
        '
        'txCampo_010
        '
        Me.txCampo_010.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_010.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_010.Location = New System.Drawing.Point(12, 157)
        Me.txCampo_010.Name = "txCampo_010"
        Me.txCampo_010.ReadOnly = True
        Me.txCampo_010.Size = New System.Drawing.Size(160, 21)
        Me.txCampo_010.TabIndex = 28
        '
        'txCampo_009
        '
        Me.txCampo_009.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_009.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_009.Location = New System.Drawing.Point(180, 116)
        Me.txCampo_009.Multiline = True
        Me.txCampo_009.Name = "txCampo_009"
        Me.txCampo_009.ReadOnly = True
        Me.txCampo_009.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.txCampo_009.Size = New System.Drawing.Size(580, 63)
        Me.txCampo_009.TabIndex = 27
        '
        'txCampo_008
        '
        Me.txCampo_008.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_008.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_008.Location = New System.Drawing.Point(180, 32)
        Me.txCampo_008.Multiline = True
        Me.txCampo_008.Name = "txCampo_008"
        Me.txCampo_008.ReadOnly = True
        Me.txCampo_008.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.txCampo_008.Size = New System.Drawing.Size(580, 63)
        Me.txCampo_008.TabIndex = 26
        '
        'txCampo_007
        '
        Me.txCampo_007.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_007.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_007.Location = New System.Drawing.Point(12, 73)
        Me.txCampo_007.Name = "txCampo_007"
        Me.txCampo_007.ReadOnly = True
        Me.txCampo_007.Size = New System.Drawing.Size(160, 21)
        Me.txCampo_007.TabIndex = 25
        '
        'txCampo_006
        '
        Me.txCampo_006.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_006.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_006.Location = New System.Drawing.Point(12, 32)
        Me.txCampo_006.Name = "txCampo_006"
        Me.txCampo_006.ReadOnly = True
        Me.txCampo_006.Size = New System.Drawing.Size(160, 21)
        Me.txCampo_006.TabIndex = 24
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(177, 100)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(194, 13)
        Me.Label13.TabIndex = 35
        Me.Label13.Text = "Descrição da Resposta Processamento"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(9, 100)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(155, 13)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "Cód.Resposta (processamento)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(9, 140)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(164, 13)
        Me.Label11.TabIndex = 33
        Me.Label11.Text = "Versão aplicativo Processamento"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(177, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(148, 13)
        Me.Label10.TabIndex = 32
        Me.Label10.Text = "Descrição da Resposta Envio"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(9, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(141, 13)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "Versão aplicativo Recepção"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(9, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(109, 13)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Cód.Resposta (envio)"
        '
        'txCampo_014
        '
        Me.txCampo_014.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_014.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_014.Location = New System.Drawing.Point(420, 69)
        Me.txCampo_014.Name = "txCampo_014"
        Me.txCampo_014.ReadOnly = True
        Me.txCampo_014.Size = New System.Drawing.Size(180, 21)
        Me.txCampo_014.TabIndex = 19
        '
        'txCampo_013
        '
        Me.txCampo_013.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_013.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_013.Location = New System.Drawing.Point(608, 69)
        Me.txCampo_013.Name = "txCampo_013"
        Me.txCampo_013.ReadOnly = True
        Me.txCampo_013.Size = New System.Drawing.Size(176, 21)
        Me.txCampo_013.TabIndex = 18
        '
        'txCampo_012
        '
        Me.txCampo_012.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_012.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_012.Location = New System.Drawing.Point(12, 112)
        Me.txCampo_012.Multiline = True
        Me.txCampo_012.Name = "txCampo_012"
        Me.txCampo_012.ReadOnly = True
        Me.txCampo_012.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.txCampo_012.Size = New System.Drawing.Size(772, 147)
        Me.txCampo_012.TabIndex = 17
        '
        'txCampo_004
        '
        Me.txCampo_004.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_004.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_004.Location = New System.Drawing.Point(116, 69)
        Me.txCampo_004.Name = "txCampo_004"
        Me.txCampo_004.ReadOnly = True
        Me.txCampo_004.Size = New System.Drawing.Size(296, 21)
        Me.txCampo_004.TabIndex = 15
        '
        'txCampo_003
        '
        Me.txCampo_003.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_003.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_003.Location = New System.Drawing.Point(12, 69)
        Me.txCampo_003.Name = "txCampo_003"
        Me.txCampo_003.ReadOnly = True
        Me.txCampo_003.Size = New System.Drawing.Size(96, 21)
        Me.txCampo_003.TabIndex = 13
        '
        'txCampo_002
        '
        Me.txCampo_002.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_002.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_002.Location = New System.Drawing.Point(704, 29)
        Me.txCampo_002.Name = "txCampo_002"
        Me.txCampo_002.ReadOnly = True
        Me.txCampo_002.Size = New System.Drawing.Size(80, 21)
        Me.txCampo_002.TabIndex = 11
        '
        'txCampo_001
        '
        Me.txCampo_001.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_001.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_001.Location = New System.Drawing.Point(616, 29)
        Me.txCampo_001.Name = "txCampo_001"
        Me.txCampo_001.ReadOnly = True
        Me.txCampo_001.Size = New System.Drawing.Size(80, 21)
        Me.txCampo_001.TabIndex = 9
        '
        'txCampo_000
        '
        Me.txCampo_000.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_000.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_000.Location = New System.Drawing.Point(12, 29)
        Me.txCampo_000.Name = "txCampo_000"
        Me.txCampo_000.ReadOnly = True
        Me.txCampo_000.Size = New System.Drawing.Size(248, 21)
        Me.txCampo_000.TabIndex = 7
        '
        'txCampo_005
        '
        Me.txCampo_005.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txCampo_005.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCampo_005.Location = New System.Drawing.Point(308, 29)
        Me.txCampo_005.Name = "txCampo_005"
        Me.txCampo_005.ReadOnly = True
        Me.txCampo_005.Size = New System.Drawing.Size(260, 21)
        Me.txCampo_005.TabIndex = 5
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(417, 53)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(111, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Cód.Resposta Evento"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(605, 53)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(125, 13)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "Versão aplicativo Evento"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(9, 96)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(170, 13)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "Descrição da Resposta do Evento"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(113, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Recibo"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(9, 53)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Status"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(701, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Hora Recepção"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(613, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Data Recepção"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(9, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Protocolo (retorno)"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(305, 13)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(91, 13)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "Id. Evento (envio)"
        '
        'Picture1
        '
        Me.Picture1.AutoRedraw = True
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.Picture1.Controls.Add(Me.Label3)
        Me.Picture1.Controls.Add(Me.Label4)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(813, 49)
        Me.Picture1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(271, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Resumo do Painel de Comunicação do eSocial"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(24, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(359, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Informações Relativas a Transmissão e Recepção do Evento para eSocial"
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(813, 39)
        Me.CRTBAR1.TabIndex = 5
        '
        'f77ESOPainelComunicacaoResumo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(813, 560)
        Me.Controls.Add(Me.frmDados)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.HelpContextID = 40204200
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(146, 108)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Moveable = False
        Me.Name = "f77ESOPainelComunicacaoResumo"
        Me.OLEDropMode = VBLibrary.VBRUN.OLEDropConstants.vbOLEDropManual
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Resumo do Painel de Comunicação do eSocial"
        Me.frmDados.ResumeLayout(False)
        Me.frmDados.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents frmDados As VBLibrary.VB6Frame
    Public WithEvents cmdOpenXML As VBLibrary.VB6CommandButton
    Public WithEvents cmdOpenLote As VBLibrary.VB6CommandButton
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents txCampo_011 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_010 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_009 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_008 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_007 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_006 As VBLibrary.VB6TextBox
    Public WithEvents Label13 As VBLibrary.VB6Label
    Public WithEvents Label12 As VBLibrary.VB6Label
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents txCampo_014 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_013 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_012 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_004 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_003 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_002 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_005 As VBLibrary.VB6TextBox
    Public WithEvents Label16 As VBLibrary.VB6Label
    Public WithEvents Label15 As VBLibrary.VB6Label
    Public WithEvents Label14 As VBLibrary.VB6Label
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Label21 As VBLibrary.VB6Label
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
End Class
