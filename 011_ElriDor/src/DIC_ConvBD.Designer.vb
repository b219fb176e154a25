Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIC_ConvBD
    Inherits VBLibrary.VB6Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    Public optBDConvCnx As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)

    ' REQUIRED VB6 IMPLEMENTATION CODE
    ' NOTE: THE FOLLOWING PROCEDURE IS REQUIRED BY THE VISUAL BASIC CONVERSION WIZARD
    ' DO NOT MODIFY IT USING THE CODE EDITOR
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.optBDConvCnx = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(optBDConvCnx_001, optBDConvCnx_000)
        Me.ObjectIsInitializing = False
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIC_ConvBD))
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.frBDEstrutura = New VBLibrary.VB6Frame()
        Me.cmdBuscaBDEstrutura = New VBLibrary.VB6CommandButton()
        Me.txBDEstrutura = New VBLibrary.VB6TextBox()
        Me.Label1 = New VBLibrary.VB6Label()
        Me.frBDConverter = New VBLibrary.VB6Frame()
        Me.cmdConectaBDConv = New VBLibrary.VB6CommandButton()
        Me.optBDConvCnx_001 = New VBLibrary.VB6OptionButton()
        Me.optBDConvCnx_000 = New VBLibrary.VB6OptionButton()
        Me.lblConvStatus = New VBLibrary.VB6Label()
        Me.stBar = New VBLibrary.VB6StatusBar()
        Me.stBar_Control = New System.Windows.Forms.StatusStrip()
        Me.stBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.cmdConverte = New VBLibrary.VB6CommandButton()
        Me.CMDialog1 = New VBLibrary.VB6CommonDialog()
        Me.frTabSpc = New VBLibrary.VB6Frame()
        Me.txTblSpcIdx = New VBLibrary.VB6TextBox()
        Me.txTblSpcData = New VBLibrary.VB6TextBox()
        Me.Label6 = New VBLibrary.VB6Label()
        Me.Label5 = New VBLibrary.VB6Label()
        Me.lblTpBanco = New VBLibrary.VB6Label()
        Me.Label7 = New VBLibrary.VB6Label()
        Me.lblBDVersao = New VBLibrary.VB6Label()
        Me.Label4 = New VBLibrary.VB6Label()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frBDEstrutura.SuspendLayout()
        Me.frBDConverter.SuspendLayout()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stBar_Control.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.frTabSpc.SuspendLayout()
        Me.SuspendLayout()
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 53)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(440, 39)
        Me.CRTBAR1.TabIndex = 23
        '
        'frBDEstrutura
        '
        Me.frBDEstrutura.BackColor = System.Drawing.SystemColors.Control
        Me.frBDEstrutura.Controls.Add(Me.cmdBuscaBDEstrutura)
        Me.frBDEstrutura.Controls.Add(Me.txBDEstrutura)
        Me.frBDEstrutura.Controls.Add(Me.Label1)
        Me.frBDEstrutura.Enabled = False
        Me.frBDEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frBDEstrutura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frBDEstrutura.Location = New System.Drawing.Point(8, 188)
        Me.frBDEstrutura.Name = "frBDEstrutura"
        Me.frBDEstrutura.Size = New System.Drawing.Size(425, 65)
        Me.frBDEstrutura.TabIndex = 18
        Me.frBDEstrutura.TabStop = False
        Me.frBDEstrutura.Text = "Banco de Dados Estrutura"
        '
        'cmdBuscaBDEstrutura
        '
        Me.cmdBuscaBDEstrutura.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBuscaBDEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuscaBDEstrutura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBuscaBDEstrutura.Location = New System.Drawing.Point(396, 31)
        Me.cmdBuscaBDEstrutura.Name = "cmdBuscaBDEstrutura"
        Me.cmdBuscaBDEstrutura.Size = New System.Drawing.Size(24, 23)
        Me.cmdBuscaBDEstrutura.TabIndex = 21
        Me.cmdBuscaBDEstrutura.Text = "..."
        Me.cmdBuscaBDEstrutura.UseVisualStyleBackColor = False
        '
        'txBDEstrutura
        '
        Me.txBDEstrutura.Enabled = False
        Me.txBDEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txBDEstrutura.Location = New System.Drawing.Point(8, 32)
        Me.txBDEstrutura.Name = "txBDEstrutura"
        Me.txBDEstrutura.Size = New System.Drawing.Size(385, 20)
        Me.txBDEstrutura.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(227, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Caminho e nome do BD Estrutura (MS Access)"
        '
        'frBDConverter
        '
        Me.frBDConverter.BackColor = System.Drawing.SystemColors.Control
        Me.frBDConverter.Controls.Add(Me.cmdConectaBDConv)
        Me.frBDConverter.Controls.Add(Me.optBDConvCnx_001)
        Me.frBDConverter.Controls.Add(Me.optBDConvCnx_000)
        Me.frBDConverter.Controls.Add(Me.lblConvStatus)
        Me.frBDConverter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frBDConverter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frBDConverter.Location = New System.Drawing.Point(8, 96)
        Me.frBDConverter.Name = "frBDConverter"
        Me.frBDConverter.Size = New System.Drawing.Size(425, 89)
        Me.frBDConverter.TabIndex = 14
        Me.frBDConverter.TabStop = False
        Me.frBDConverter.Text = "Banco de Dados a ser convertido"
        '
        'cmdConectaBDConv
        '
        Me.cmdConectaBDConv.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConectaBDConv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConectaBDConv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConectaBDConv.Location = New System.Drawing.Point(327, 34)
        Me.cmdConectaBDConv.Name = "cmdConectaBDConv"
        Me.cmdConectaBDConv.Size = New System.Drawing.Size(89, 23)
        Me.cmdConectaBDConv.TabIndex = 17
        Me.cmdConectaBDConv.Text = "&Conecta"
        Me.cmdConectaBDConv.UseVisualStyleBackColor = False
        '
        'optBDConvCnx_001
        '
        Me.optBDConvCnx_001.BackColor = System.Drawing.SystemColors.Control
        Me.optBDConvCnx_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBDConvCnx_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBDConvCnx_001.Location = New System.Drawing.Point(20, 37)
        Me.optBDConvCnx_001.Name = "optBDConvCnx_001"
        Me.optBDConvCnx_001.Size = New System.Drawing.Size(233, 18)
        Me.optBDConvCnx_001.TabIndex = 16
        Me.optBDConvCnx_001.TabStop = True
        Me.optBDConvCnx_001.Text = "Usa uma conexao ODBC independente"
        Me.optBDConvCnx_001.UseVisualStyleBackColor = False
        '
        'optBDConvCnx_000
        '
        Me.optBDConvCnx_000.BackColor = System.Drawing.SystemColors.Control
        Me.optBDConvCnx_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBDConvCnx_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBDConvCnx_000.Location = New System.Drawing.Point(20, 16)
        Me.optBDConvCnx_000.Name = "optBDConvCnx_000"
        Me.optBDConvCnx_000.Size = New System.Drawing.Size(197, 18)
        Me.optBDConvCnx_000.TabIndex = 15
        Me.optBDConvCnx_000.TabStop = True
        Me.optBDConvCnx_000.Text = "Usa uma conexão configurada"
        Me.optBDConvCnx_000.UseVisualStyleBackColor = False
        '
        'lblConvStatus
        '
        Me.lblConvStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblConvStatus.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblConvStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConvStatus.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblConvStatus.Location = New System.Drawing.Point(8, 64)
        Me.lblConvStatus.Name = "lblConvStatus"
        Me.lblConvStatus.Size = New System.Drawing.Size(409, 17)
        Me.lblConvStatus.TabIndex = 22
        '
        'stBar
        '
        Me.stBar.Location = New System.Drawing.Point(0, 386)
        Me.stBar.Name = "stBar"
        Me.stBar.Size = New System.Drawing.Size(2, 2)
        Me.stBar.StatusStrip = Me.stBar_Control
        '
        'stBar_Control
        '
        Me.stBar_Control.BackColor = System.Drawing.SystemColors.Control
        Me.stBar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stBar_Panel1})
        Me.stBar_Control.Location = New System.Drawing.Point(0, 386)
        Me.stBar_Control.Name = "stBar_Control"
        Me.stBar_Control.ShowItemToolTips = True
        Me.stBar_Control.Size = New System.Drawing.Size(440, 22)
        Me.stBar_Control.TabIndex = 13
        '
        'stBar_Panel1
        '
        Me.stBar_Panel1.AutoSize = False
        Me.stBar_Panel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stBar_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stBar_Panel1.DoubleClickEnabled = True
        Me.stBar_Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.stBar_Panel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel1.Name = "stBar_Panel1"
        Me.stBar_Panel1.Size = New System.Drawing.Size(98, 17)
        Me.stBar_Panel1.Tag = "AutoSize" & Global.Microsoft.VisualBasic.ChrW(13) & "1" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.Label2)
        Me.Picture1.Controls.Add(Me.Label3)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(440, 53)
        Me.Picture1.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(189, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Atualização de Banco de Dados"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(44, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(263, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Converte o Banco de Dados logado para a versão 7.7"
        '
        'cmdConverte
        '
        Me.cmdConverte.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConverte.Enabled = False
        Me.cmdConverte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConverte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConverte.Location = New System.Drawing.Point(352, 348)
        Me.cmdConverte.Name = "cmdConverte"
        Me.cmdConverte.Size = New System.Drawing.Size(82, 23)
        Me.cmdConverte.TabIndex = 2
        Me.cmdConverte.Text = "&Converte"
        Me.cmdConverte.UseVisualStyleBackColor = False
        '
        'CMDialog1
        '
        Me.CMDialog1.CancelError = True
        Me.CMDialog1.ColorDialog = Nothing
        Me.CMDialog1.DialogTitle = "Cria arquivo de Esquema de BD como"
        Me.CMDialog1.FontDialog = Nothing
        Me.CMDialog1.FontSize = 0!
        Me.CMDialog1.MaxFileSize = CShort(256)
        Me.CMDialog1.Name = "CMDialog1"
        Me.CMDialog1.Name6 = "CMDialog1"
        Me.CMDialog1.OpenFileDialog = Nothing
        Me.CMDialog1.ParentForm = Me
        Me.CMDialog1.PrintDialog = Nothing
        Me.CMDialog1.SaveFileDialog = Nothing
        '
        'frTabSpc
        '
        Me.frTabSpc.BackColor = System.Drawing.SystemColors.Control
        Me.frTabSpc.Controls.Add(Me.txTblSpcIdx)
        Me.frTabSpc.Controls.Add(Me.txTblSpcData)
        Me.frTabSpc.Controls.Add(Me.Label6)
        Me.frTabSpc.Controls.Add(Me.Label5)
        Me.frTabSpc.Enabled = False
        Me.frTabSpc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frTabSpc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frTabSpc.Location = New System.Drawing.Point(8, 260)
        Me.frTabSpc.Name = "frTabSpc"
        Me.frTabSpc.Size = New System.Drawing.Size(425, 69)
        Me.frTabSpc.TabIndex = 8
        Me.frTabSpc.TabStop = False
        Me.frTabSpc.Text = "Tablespaces"
        '
        'txTblSpcIdx
        '
        Me.txTblSpcIdx.Enabled = False
        Me.txTblSpcIdx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTblSpcIdx.Location = New System.Drawing.Point(232, 37)
        Me.txTblSpcIdx.Name = "txTblSpcIdx"
        Me.txTblSpcIdx.Size = New System.Drawing.Size(149, 20)
        Me.txTblSpcIdx.TabIndex = 1
        '
        'txTblSpcData
        '
        Me.txTblSpcData.Enabled = False
        Me.txTblSpcData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTblSpcData.Location = New System.Drawing.Point(16, 37)
        Me.txTblSpcData.Name = "txTblSpcData"
        Me.txTblSpcData.Size = New System.Drawing.Size(149, 20)
        Me.txTblSpcData.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Enabled = False
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(13, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Dados"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Enabled = False
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(229, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Índice"
        '
        'lblTpBanco
        '
        Me.lblTpBanco.BackColor = System.Drawing.SystemColors.Control
        Me.lblTpBanco.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblTpBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTpBanco.ForeColor = System.Drawing.Color.Blue
        Me.lblTpBanco.Location = New System.Drawing.Point(196, 363)
        Me.lblTpBanco.Name = "lblTpBanco"
        Me.lblTpBanco.Size = New System.Drawing.Size(137, 18)
        Me.lblTpBanco.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(31, 366)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(162, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Tipo de Banco sendo convertido"
        '
        'lblBDVersao
        '
        Me.lblBDVersao.BackColor = System.Drawing.SystemColors.Control
        Me.lblBDVersao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblBDVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBDVersao.ForeColor = System.Drawing.Color.Blue
        Me.lblBDVersao.Location = New System.Drawing.Point(280, 336)
        Me.lblBDVersao.Name = "lblBDVersao"
        Me.lblBDVersao.Size = New System.Drawing.Size(53, 18)
        Me.lblBDVersao.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 338)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(268, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Versão detectada do Banco de Dados a ser convertido"
        '
        'DIC_ConvBD
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(440, 408)
        Me.Controls.Add(Me.stBar)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.frBDEstrutura)
        Me.Controls.Add(Me.frBDConverter)
        Me.Controls.Add(Me.cmdConverte)
        Me.Controls.Add(Me.frTabSpc)
        Me.Controls.Add(Me.lblTpBanco)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblBDVersao)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.stBar_Control)
        Me.HelpContextID = 10102000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(153, 93)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "DIC_ConvBD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dicionário do Mitadex(r)"
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frBDEstrutura.ResumeLayout(False)
        Me.frBDEstrutura.PerformLayout()
        Me.frBDConverter.ResumeLayout(False)
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stBar_Control.ResumeLayout(False)
        Me.stBar_Control.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.frTabSpc.ResumeLayout(False)
        Me.frTabSpc.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents frBDEstrutura As VBLibrary.VB6Frame
    Public WithEvents cmdBuscaBDEstrutura As VBLibrary.VB6CommandButton
    Public WithEvents txBDEstrutura As VBLibrary.VB6TextBox
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents frBDConverter As VBLibrary.VB6Frame
    Public WithEvents cmdConectaBDConv As VBLibrary.VB6CommandButton
    Public WithEvents optBDConvCnx_001 As VBLibrary.VB6OptionButton
    Public WithEvents optBDConvCnx_000 As VBLibrary.VB6OptionButton
    Public WithEvents lblConvStatus As VBLibrary.VB6Label
    Public WithEvents stBar As VBLibrary.VB6StatusBar
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents cmdConverte As VBLibrary.VB6CommandButton
    Public WithEvents CMDialog1 As VBLibrary.VB6CommonDialog
    Public WithEvents frTabSpc As VBLibrary.VB6Frame
    Public WithEvents txTblSpcIdx As VBLibrary.VB6TextBox
    Public WithEvents txTblSpcData As VBLibrary.VB6TextBox
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents lblTpBanco As VBLibrary.VB6Label
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents lblBDVersao As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents stBar_Control As System.Windows.Forms.StatusStrip
    Public WithEvents stBar_Panel1 As System.Windows.Forms.ToolStripStatusLabel
End Class
