<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IMP_ImportColetiva
#Region "Windows Form Designer generated code "
    Private components As System.ComponentModel.IContainer
    Public Label3 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public WithEvents progBar As VBLibrary.VB6ProgressBar
    Public WithEvents DirList1 As CRDirList80.DirList
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents txInicio As VBLibrary.VB6TextBox
    Public WithEvents txTermino As VBLibrary.VB6TextBox
    Public WithEvents chkAtu As VBLibrary.VB6CheckBox
    Public WithEvents cbEmpresa As VBLibrary.VB6ComboBox
    Public WithEvents cmdProcura As VBLibrary.VB6CommandButton
    Public WithEvents cmdLayOut As VBLibrary.VB6CommandButton
    Public WithEvents cbFamilia As VBLibrary.VB6ComboBox
    Public WithEvents cmdDesmarca As VBLibrary.VB6CommandButton
    Public WithEvents cmdMarca As VBLibrary.VB6CommandButton
    Public WithEvents cmdInterrompe As VBLibrary.VB6CommandButton
    Public WithEvents cmdImporta As VBLibrary.VB6CommandButton
    Public WithEvents txDiretorio As VBLibrary.VB6TextBox
    Public WithEvents List1 As VBLibrary.VB6CheckedListBox
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents Label3_001 As VBLibrary.VB6Label
    Public WithEvents Label3_000 As VBLibrary.VB6Label
    Public WithEvents lblTabela As VBLibrary.VB6Label
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents lblRegLidos As VBLibrary.VB6Label
    Public WithEvents lblRegGravados As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IMP_ImportColetiva))
        Me.progBar = New VBLibrary.VB6ProgressBar()
        Me.DirList1 = New CRDirList80.DirList()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.Label9 = New VBLibrary.VB6Label()
        Me.Label10 = New VBLibrary.VB6Label()
        Me.txInicio = New VBLibrary.VB6TextBox()
        Me.txTermino = New VBLibrary.VB6TextBox()
        Me.chkAtu = New VBLibrary.VB6CheckBox()
        Me.cbEmpresa = New VBLibrary.VB6ComboBox()
        Me.cmdProcura = New VBLibrary.VB6CommandButton()
        Me.cmdLayOut = New VBLibrary.VB6CommandButton()
        Me.cbFamilia = New VBLibrary.VB6ComboBox()
        Me.cmdDesmarca = New VBLibrary.VB6CommandButton()
        Me.cmdMarca = New VBLibrary.VB6CommandButton()
        Me.cmdInterrompe = New VBLibrary.VB6CommandButton()
        Me.cmdImporta = New VBLibrary.VB6CommandButton()
        Me.txDiretorio = New VBLibrary.VB6TextBox()
        Me.List1 = New VBLibrary.VB6CheckedListBox()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Label8 = New VBLibrary.VB6Label()
        Me.Label4 = New VBLibrary.VB6Label()
        Me.Label3_001 = New VBLibrary.VB6Label()
        Me.Label3_000 = New VBLibrary.VB6Label()
        Me.lblTabela = New VBLibrary.VB6Label()
        Me.Label7 = New VBLibrary.VB6Label()
        Me.lblRegLidos = New VBLibrary.VB6Label()
        Me.lblRegGravados = New VBLibrary.VB6Label()
        Me.Label6 = New VBLibrary.VB6Label()
        Me.Label5 = New VBLibrary.VB6Label()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.Label1 = New VBLibrary.VB6Label()
        CType(Me.DirList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'progBar
        '
        Me.progBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignNone
        Me.progBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.progBar.Location = New System.Drawing.Point(288, 368)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(281, 21)
        Me.progBar.TabIndex = 28
        '
        'DirList1
        '
        Me.DirList1.BackColor = System.Drawing.SystemColors.Control
        Me.DirList1.BackgroundImage = CType(resources.GetObject("DirList1.BackgroundImage"), System.Drawing.Image)
        Me.DirList1.CR_Diretorio = ""
        Me.DirList1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DirList1.InvisibleAtRuntime = True
        Me.DirList1.Location = New System.Drawing.Point(283, 404)
        Me.DirList1.Name = "DirList1"
        Me.DirList1.Size = New System.Drawing.Size(26, 24)
        Me.DirList1.TabIndex = 29
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.Label9)
        Me.Picture1.Controls.Add(Me.Label10)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(579, 49)
        Me.Picture1.TabIndex = 25
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(16, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 13)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Importador Universal"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(32, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(394, 13)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "Importa os dados a partir de arquivos texto (ASCII) para o Banco de Dados logado"
        '
        'txInicio
        '
        Me.txInicio.Enabled = False
        Me.txInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txInicio.Location = New System.Drawing.Point(321, 268)
        Me.txInicio.Name = "txInicio"
        Me.txInicio.Size = New System.Drawing.Size(53, 20)
        Me.txInicio.TabIndex = 24
        '
        'txTermino
        '
        Me.txTermino.Enabled = False
        Me.txTermino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTermino.Location = New System.Drawing.Point(512, 268)
        Me.txTermino.Name = "txTermino"
        Me.txTermino.Size = New System.Drawing.Size(57, 20)
        Me.txTermino.TabIndex = 22
        '
        'chkAtu
        '
        Me.chkAtu.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtu.Checked = True
        Me.chkAtu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAtu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtu.Location = New System.Drawing.Point(276, 240)
        Me.chkAtu.Name = "chkAtu"
        Me.chkAtu.Size = New System.Drawing.Size(192, 18)
        Me.chkAtu.TabIndex = 20
        Me.chkAtu.Text = "Atualiza dados Pré-Existentes"
        Me.chkAtu.UseVisualStyleBackColor = False
        '
        'cbEmpresa
        '
        Me.cbEmpresa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEmpresa.Location = New System.Drawing.Point(276, 164)
        Me.cbEmpresa.Name = "cbEmpresa"
        Me.cbEmpresa.Size = New System.Drawing.Size(295, 21)
        Me.cbEmpresa.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbEmpresa.TabIndex = 18
        '
        'cmdProcura
        '
        Me.cmdProcura.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProcura.DisabledPicture = CType(resources.GetObject("cmdProcura.DisabledPicture"), System.Drawing.Image)
        Me.cmdProcura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcura.Location = New System.Drawing.Point(547, 215)
        Me.cmdProcura.Name = "cmdProcura"
        Me.cmdProcura.Size = New System.Drawing.Size(24, 22)
        Me.cmdProcura.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProcura.TabIndex = 17
        Me.cmdProcura.Text = "..."
        Me.cmdProcura.UseVisualStyleBackColor = False
        '
        'cmdLayOut
        '
        Me.cmdLayOut.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLayOut.Enabled = False
        Me.cmdLayOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLayOut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLayOut.Location = New System.Drawing.Point(319, 404)
        Me.cmdLayOut.Name = "cmdLayOut"
        Me.cmdLayOut.Size = New System.Drawing.Size(87, 22)
        Me.cmdLayOut.TabIndex = 16
        Me.cmdLayOut.Text = "&Lay-Out"
        Me.cmdLayOut.UseVisualStyleBackColor = False
        '
        'cbFamilia
        '
        Me.cbFamilia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFamilia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFamilia.Location = New System.Drawing.Point(276, 112)
        Me.cbFamilia.Name = "cbFamilia"
        Me.cbFamilia.Size = New System.Drawing.Size(294, 21)
        Me.cbFamilia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbFamilia.TabIndex = 14
        '
        'cmdDesmarca
        '
        Me.cmdDesmarca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDesmarca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDesmarca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDesmarca.Location = New System.Drawing.Point(102, 408)
        Me.cmdDesmarca.Name = "cmdDesmarca"
        Me.cmdDesmarca.Size = New System.Drawing.Size(102, 25)
        Me.cmdDesmarca.TabIndex = 13
        Me.cmdDesmarca.Text = "&Desmarca todos"
        Me.cmdDesmarca.UseVisualStyleBackColor = False
        '
        'cmdMarca
        '
        Me.cmdMarca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMarca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMarca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMarca.Location = New System.Drawing.Point(9, 408)
        Me.cmdMarca.Name = "cmdMarca"
        Me.cmdMarca.Size = New System.Drawing.Size(88, 25)
        Me.cmdMarca.TabIndex = 12
        Me.cmdMarca.Text = "&Marca todos"
        Me.cmdMarca.UseVisualStyleBackColor = False
        '
        'cmdInterrompe
        '
        Me.cmdInterrompe.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInterrompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInterrompe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInterrompe.Location = New System.Drawing.Point(409, 404)
        Me.cmdInterrompe.Name = "cmdInterrompe"
        Me.cmdInterrompe.Size = New System.Drawing.Size(79, 22)
        Me.cmdInterrompe.TabIndex = 11
        Me.cmdInterrompe.Text = "Interrompe"
        Me.cmdInterrompe.UseVisualStyleBackColor = False
        '
        'cmdImporta
        '
        Me.cmdImporta.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImporta.Location = New System.Drawing.Point(492, 404)
        Me.cmdImporta.Name = "cmdImporta"
        Me.cmdImporta.Size = New System.Drawing.Size(79, 22)
        Me.cmdImporta.TabIndex = 4
        Me.cmdImporta.Text = "&Importa"
        Me.cmdImporta.UseVisualStyleBackColor = False
        '
        'txDiretorio
        '
        Me.txDiretorio.Enabled = False
        Me.txDiretorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txDiretorio.Location = New System.Drawing.Point(276, 216)
        Me.txDiretorio.Name = "txDiretorio"
        Me.txDiretorio.Size = New System.Drawing.Size(266, 20)
        Me.txDiretorio.TabIndex = 2
        '
        'List1
        '
        Me.List1.CheckOnClick = True
        Me.List1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List1.Location = New System.Drawing.Point(8, 108)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(257, 289)
        Me.List1.TabIndex = 0
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(579, 39)
        Me.CRTBAR1.TabIndex = 29
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(280, 270)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 16)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "Inicio:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(409, 269)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 16)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Término Estimado:"
        '
        'Label3_001
        '
        Me.Label3_001.AutoSize = True
        Me.Label3_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_001.Location = New System.Drawing.Point(273, 145)
        Me.Label3_001.Name = "Label3_001"
        Me.Label3_001.Size = New System.Drawing.Size(48, 13)
        Me.Label3_001.TabIndex = 19
        Me.Label3_001.Text = "Empresa"
        '
        'Label3_000
        '
        Me.Label3_000.AutoSize = True
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(273, 92)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(88, 13)
        Me.Label3_000.TabIndex = 15
        Me.Label3_000.Text = "Familia de Dados"
        '
        'lblTabela
        '
        Me.lblTabela.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabela.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTabela.Location = New System.Drawing.Point(328, 316)
        Me.lblTabela.Name = "lblTabela"
        Me.lblTabela.Size = New System.Drawing.Size(241, 17)
        Me.lblTabela.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(284, 316)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Tabela"
        '
        'lblRegLidos
        '
        Me.lblRegLidos.BackColor = System.Drawing.SystemColors.Control
        Me.lblRegLidos.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblRegLidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegLidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegLidos.Location = New System.Drawing.Point(328, 340)
        Me.lblRegLidos.Name = "lblRegLidos"
        Me.lblRegLidos.Size = New System.Drawing.Size(73, 17)
        Me.lblRegLidos.TabIndex = 8
        Me.lblRegLidos.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRegGravados
        '
        Me.lblRegGravados.BackColor = System.Drawing.SystemColors.Control
        Me.lblRegGravados.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblRegGravados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegGravados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegGravados.Location = New System.Drawing.Point(492, 340)
        Me.lblRegGravados.Name = "lblRegGravados"
        Me.lblRegGravados.Size = New System.Drawing.Size(77, 17)
        Me.lblRegGravados.TabIndex = 7
        Me.lblRegGravados.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(288, 341)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Lidos"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(434, 341)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Gravados"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(273, 198)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Diretório de origem dos dados"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Tabelas a Importar"
        '
        'IMP_ImportColetiva
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(579, 440)
        Me.ControlBox = False
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DirList1)
        Me.Controls.Add(Me.txInicio)
        Me.Controls.Add(Me.txTermino)
        Me.Controls.Add(Me.chkAtu)
        Me.Controls.Add(Me.cbEmpresa)
        Me.Controls.Add(Me.cmdProcura)
        Me.Controls.Add(Me.cmdLayOut)
        Me.Controls.Add(Me.cbFamilia)
        Me.Controls.Add(Me.cmdDesmarca)
        Me.Controls.Add(Me.cmdMarca)
        Me.Controls.Add(Me.cmdInterrompe)
        Me.Controls.Add(Me.cmdImporta)
        Me.Controls.Add(Me.txDiretorio)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3_001)
        Me.Controls.Add(Me.Label3_000)
        Me.Controls.Add(Me.lblTabela)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblRegLidos)
        Me.Controls.Add(Me.lblRegGravados)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 10301000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(70, 81)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "IMP_ImportColetiva"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importação de Dados"
        CType(Me.DirList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
