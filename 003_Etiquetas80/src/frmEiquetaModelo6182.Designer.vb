<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmEiquetaModelo6182
    Inherits VBLibrary.VB6Form
    ' Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Public fraDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Frame)
    Public optTipoBanco As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public optOrdem As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public chkHabilitado As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckBox)
    Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public txtCodGrupo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public lblGrupo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public lblDenominacaoGrupo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lblDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public lblDataFim As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblTituloSub As VBLibrary.VB6Label
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents fraDados_000 As VBLibrary.VB6Frame
    Public WithEvents fraTipoBanco As VBLibrary.VB6Frame
    Public WithEvents optTipoBanco_000 As VBLibrary.VB6OptionButton
    Public WithEvents optTipoBanco_001 As VBLibrary.VB6OptionButton
    Public WithEvents optTipoBanco_002 As VBLibrary.VB6OptionButton
    Public WithEvents fraOrdemEmissao As VBLibrary.VB6Frame
    Public WithEvents optOrdem_001 As VBLibrary.VB6OptionButton
    Public WithEvents optOrdem_000 As VBLibrary.VB6OptionButton
    Public WithEvents chkHabilitado_000 As VBLibrary.VB6CheckBox
    Public WithEvents fraGrupoRubrica As VBLibrary.VB6Frame
    Public WithEvents cmdPLst_001 As VBLibrary.VB6CommandButton
    Public WithEvents txtCodGrupo_001 As VBLibrary.VB6TextBox
    Public WithEvents lblGrupo_001 As VBLibrary.VB6Label
    Public WithEvents lblDenominacaoGrupo_001 As VBLibrary.VB6Label
    Public WithEvents fraDadosEmpresa As VBLibrary.VB6Frame
    Public WithEvents txtDigAgEmp As VBLibrary.VB6TextBox
    Public WithEvents txtConv As VBLibrary.VB6TextBox
    Public WithEvents txtAgEmp As VBLibrary.VB6TextBox
    Public WithEvents txtNroContaEmp As VBLibrary.VB6TextBox
    Public WithEvents txtDigContaEmp As VBLibrary.VB6TextBox
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents fraGrupoBancario As VBLibrary.VB6Frame
    Public WithEvents PL1 As CRPLst80.PL
    Public WithEvents txtCodGrupo_000 As VBLibrary.VB6TextBox
    Public WithEvents cmdPLst_000 As VBLibrary.VB6CommandButton
    Public WithEvents lblDenominacaoGrupo_000 As VBLibrary.VB6Label
    Public WithEvents lblGrupo_000 As VBLibrary.VB6Label
    Public WithEvents lstDados_000 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodDes_000 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_000 As VBLibrary.VB6CommandButton
    Public WithEvents picOk As VBLibrary.VB6PictureBox
    Public WithEvents msfFolha As VBLibrary.VB6MSFlexGrid
    Public WithEvents mskCompetencia As VBLibrary.VB6MaskEdBox
    Public WithEvents lblTexto As VBLibrary.VB6Label
    Public WithEvents lblDados_000 As VBLibrary.VB6Label
    Public WithEvents TabStrip1 As VBLibrary.VB6TabStrip
    Public WithEvents TabStrip1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lblDataFim_002 As VBLibrary.VB6Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEiquetaModelo6182))
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.lblTitulo = New VBLibrary.VB6Label()
        Me.lblTituloSub = New VBLibrary.VB6Label()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.fraDados_000 = New VBLibrary.VB6Frame()
        Me.fraTipoBanco = New VBLibrary.VB6Frame()
        Me.optTipoBanco_000 = New VBLibrary.VB6OptionButton()
        Me.optTipoBanco_001 = New VBLibrary.VB6OptionButton()
        Me.optTipoBanco_002 = New VBLibrary.VB6OptionButton()
        Me.fraOrdemEmissao = New VBLibrary.VB6Frame()
        Me.optOrdem_001 = New VBLibrary.VB6OptionButton()
        Me.optOrdem_000 = New VBLibrary.VB6OptionButton()
        Me.chkHabilitado_000 = New VBLibrary.VB6CheckBox()
        Me.fraGrupoRubrica = New VBLibrary.VB6Frame()
        Me.cmdPLst_001 = New VBLibrary.VB6CommandButton()
        Me.txtCodGrupo_001 = New VBLibrary.VB6TextBox()
        Me.lblGrupo_001 = New VBLibrary.VB6Label()
        Me.lblDenominacaoGrupo_001 = New VBLibrary.VB6Label()
        Me.fraDadosEmpresa = New VBLibrary.VB6Frame()
        Me.txtDigAgEmp = New VBLibrary.VB6TextBox()
        Me.txtConv = New VBLibrary.VB6TextBox()
        Me.txtAgEmp = New VBLibrary.VB6TextBox()
        Me.txtNroContaEmp = New VBLibrary.VB6TextBox()
        Me.txtDigContaEmp = New VBLibrary.VB6TextBox()
        Me.Label8 = New VBLibrary.VB6Label()
        Me.Label7 = New VBLibrary.VB6Label()
        Me.Label9 = New VBLibrary.VB6Label()
        Me.Label10 = New VBLibrary.VB6Label()
        Me.Label11 = New VBLibrary.VB6Label()
        Me.fraGrupoBancario = New VBLibrary.VB6Frame()
        Me.PL1 = New CRPLst80.PL()
        Me.txtCodGrupo_000 = New VBLibrary.VB6TextBox()
        Me.cmdPLst_000 = New VBLibrary.VB6CommandButton()
        Me.lblDenominacaoGrupo_000 = New VBLibrary.VB6Label()
        Me.lblGrupo_000 = New VBLibrary.VB6Label()
        Me.lstDados_000 = New VBLibrary.VB6CheckedListBox()
        Me.cmdTodDes_000 = New VBLibrary.VB6CommandButton()
        Me.cmdTodSel_000 = New VBLibrary.VB6CommandButton()
        Me.picOk = New VBLibrary.VB6PictureBox()
        Me.msfFolha = New VBLibrary.VB6MSFlexGrid()
        Me.mskCompetencia = New VBLibrary.VB6MaskEdBox()
        Me.lblTexto = New VBLibrary.VB6Label()
        Me.lblDados_000 = New VBLibrary.VB6Label()
        Me.TabStrip1 = New VBLibrary.VB6TabStrip()
        Me.TabStrip1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblDataFim_002 = New VBLibrary.VB6Label()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDados_000.SuspendLayout()
        Me.fraTipoBanco.SuspendLayout()
        Me.fraOrdemEmissao.SuspendLayout()
        Me.fraGrupoRubrica.SuspendLayout()
        Me.fraDadosEmpresa.SuspendLayout()
        Me.fraGrupoBancario.SuspendLayout()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msfFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabStrip1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.Picture1.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(792, 49)
        Me.Picture1.TabIndex = 36
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(8, 4)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(125, 13)
        Me.lblTitulo.TabIndex = 38
        Me.lblTitulo.Text = "Etiqueta Modelo 6182"
        '
        'lblTituloSub
        '
        Me.lblTituloSub.AutoSize = True
        Me.lblTituloSub.BackColor = System.Drawing.SystemColors.Control
        Me.lblTituloSub.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTituloSub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloSub.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTituloSub.Location = New System.Drawing.Point(28, 24)
        Me.lblTituloSub.Name = "lblTituloSub"
        Me.lblTituloSub.Size = New System.Drawing.Size(161, 13)
        Me.lblTituloSub.TabIndex = 37
        Me.lblTituloSub.Text = "Geração da etiqueta modelo 6182"
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(792, 39)
        Me.CRTBAR1.TabIndex = 35
        '
        'fraDados_000
        '
        Me.fraDados_000.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados_000.Location = New System.Drawing.Point(16, 132)
        Me.fraDados_000.Name = "fraDados_000"
        Me.fraDados_000.Size = New System.Drawing.Size(757, 183)
        Me.fraDados_000.TabIndex = 1
        Me.fraDados_000.Text = "Frame0"
        Me.fraDados_000.Visible = False
        '
        'fraTipoBanco
        '
        Me.fraTipoBanco.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoBanco.Location = New System.Drawing.Point(624, 104)
        Me.fraTipoBanco.Name = "fraTipoBanco"
        Me.fraTipoBanco.Size = New System.Drawing.Size(107, 67)
        Me.fraTipoBanco.TabIndex = 40
        Me.fraTipoBanco.Text = "Tipo Banco"
        '
        'optTipoBanco_000
        '
        Me.optTipoBanco_000.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoBanco_000.Caption = "Todos"
        Me.optTipoBanco_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoBanco_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoBanco_000.Location = New System.Drawing.Point(8, 16)
        Me.optTipoBanco_000.Name = "optTipoBanco_000"
        Me.optTipoBanco_000.Size = New System.Drawing.Size(93, 17)
        Me.optTipoBanco_000.TabIndex = 43
        Me.optTipoBanco_000.TabStop = True
        Me.optTipoBanco_000.Value = True
        '
        'optTipoBanco_001
        '
        Me.optTipoBanco_001.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoBanco_001.Caption = "Est. Bancário"
        Me.optTipoBanco_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoBanco_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoBanco_001.Location = New System.Drawing.Point(8, 32)
        Me.optTipoBanco_001.Name = "optTipoBanco_001"
        Me.optTipoBanco_001.Size = New System.Drawing.Size(93, 17)
        Me.optTipoBanco_001.TabIndex = 42
        Me.optTipoBanco_001.TabStop = True
        '
        'optTipoBanco_002
        '
        Me.optTipoBanco_002.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoBanco_002.Caption = "Caixa Empresa"
        Me.optTipoBanco_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoBanco_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoBanco_002.Location = New System.Drawing.Point(8, 48)
        Me.optTipoBanco_002.Name = "optTipoBanco_002"
        Me.optTipoBanco_002.Size = New System.Drawing.Size(93, 17)
        Me.optTipoBanco_002.TabIndex = 41
        Me.optTipoBanco_002.TabStop = True
        '
        'fraOrdemEmissao
        '
        Me.fraOrdemEmissao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrdemEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrdemEmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrdemEmissao.Location = New System.Drawing.Point(340, 100)
        Me.fraOrdemEmissao.Name = "fraOrdemEmissao"
        Me.fraOrdemEmissao.Size = New System.Drawing.Size(180, 35)
        Me.fraOrdemEmissao.TabIndex = 32
        Me.fraOrdemEmissao.Text = "Ordem de Emissão e Visualização"
        '
        'optOrdem_001
        '
        Me.optOrdem_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdem_001.Caption = "Matrícula"
        Me.optOrdem_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdem_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdem_001.Location = New System.Drawing.Point(100, 16)
        Me.optOrdem_001.Name = "optOrdem_001"
        Me.optOrdem_001.Size = New System.Drawing.Size(67, 13)
        Me.optOrdem_001.TabIndex = 34
        Me.optOrdem_001.TabStop = True
        Me.optOrdem_001.Value = True
        '
        'optOrdem_000
        '
        Me.optOrdem_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdem_000.Caption = "Alfabética"
        Me.optOrdem_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdem_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdem_000.Location = New System.Drawing.Point(12, 16)
        Me.optOrdem_000.Name = "optOrdem_000"
        Me.optOrdem_000.Size = New System.Drawing.Size(67, 13)
        Me.optOrdem_000.TabIndex = 33
        Me.optOrdem_000.TabStop = True
        '
        'chkHabilitado_000
        '
        Me.chkHabilitado_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkHabilitado_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHabilitado_000.ForeColor = System.Drawing.Color.Blue
        Me.chkHabilitado_000.Location = New System.Drawing.Point(16, 112)
        Me.chkHabilitado_000.Name = "chkHabilitado_000"
        Me.chkHabilitado_000.Size = New System.Drawing.Size(233, 25)
        Me.chkHabilitado_000.TabIndex = 31
        Me.chkHabilitado_000.Text = "Check"
        '
        'fraGrupoRubrica
        '
        Me.fraGrupoRubrica.BackColor = System.Drawing.SystemColors.Control
        Me.fraGrupoRubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGrupoRubrica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGrupoRubrica.Location = New System.Drawing.Point(136, 8)
        Me.fraGrupoRubrica.Name = "fraGrupoRubrica"
        Me.fraGrupoRubrica.Size = New System.Drawing.Size(401, 31)
        Me.fraGrupoRubrica.TabIndex = 25
        Me.fraGrupoRubrica.Visible = False
        '
        'cmdPLst_001
        '
        Me.cmdPLst_001.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_001.Location = New System.Drawing.Point(120, 7)
        Me.cmdPLst_001.Name = "cmdPLst_001"
        Me.cmdPLst_001.Size = New System.Drawing.Size(21, 21)
        Me.cmdPLst_001.TabIndex = 27
        Me.cmdPLst_001.Text = "..."
        '
        'txtCodGrupo_001
        '
        Me.txtCodGrupo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodGrupo_001.Location = New System.Drawing.Point(84, 7)
        Me.txtCodGrupo_001.MaxLength = 4
        Me.txtCodGrupo_001.Name = "txtCodGrupo_001"
        Me.txtCodGrupo_001.ReadOnly = True
        Me.txtCodGrupo_001.Size = New System.Drawing.Size(33, 21)
        Me.txtCodGrupo_001.TabIndex = 26
        '
        'lblGrupo_001
        '
        Me.lblGrupo_001.AutoSize = True
        Me.lblGrupo_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrupo_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblGrupo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrupo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrupo_001.Location = New System.Drawing.Point(8, 11)
        Me.lblGrupo_001.Name = "lblGrupo_001"
        Me.lblGrupo_001.Size = New System.Drawing.Size(74, 13)
        Me.lblGrupo_001.TabIndex = 29
        Me.lblGrupo_001.Text = "Grupo Rubricas"
        '
        'lblDenominacaoGrupo_001
        '
        Me.lblDenominacaoGrupo_001.AutoSize = False
        Me.lblDenominacaoGrupo_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDenominacaoGrupo_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblDenominacaoGrupo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDenominacaoGrupo_001.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblDenominacaoGrupo_001.Location = New System.Drawing.Point(144, 11)
        Me.lblDenominacaoGrupo_001.Name = "lblDenominacaoGrupo_001"
        Me.lblDenominacaoGrupo_001.Size = New System.Drawing.Size(248, 13)
        Me.lblDenominacaoGrupo_001.TabIndex = 28
        Me.lblDenominacaoGrupo_001.Text = "Label1"
        Me.lblDenominacaoGrupo_001.Visible = False
        '
        'fraDadosEmpresa
        '
        Me.fraDadosEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosEmpresa.Location = New System.Drawing.Point(32, 104)
        Me.fraDadosEmpresa.Name = "fraDadosEmpresa"
        Me.fraDadosEmpresa.Size = New System.Drawing.Size(424, 67)
        Me.fraDadosEmpresa.TabIndex = 14
        Me.fraDadosEmpresa.Text = "Dados da Empresa"
        Me.fraDadosEmpresa.Visible = False
        '
        'txtDigAgEmp
        '
        Me.txtDigAgEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDigAgEmp.Location = New System.Drawing.Point(91, 32)
        Me.txtDigAgEmp.MaxLength = 1
        Me.txtDigAgEmp.Name = "txtDigAgEmp"
        Me.txtDigAgEmp.Size = New System.Drawing.Size(25, 19)
        Me.txtDigAgEmp.TabIndex = 19
        '
        'txtConv
        '
        Me.txtConv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConv.Location = New System.Drawing.Point(269, 32)
        Me.txtConv.MaxLength = 20
        Me.txtConv.Name = "txtConv"
        Me.txtConv.Size = New System.Drawing.Size(143, 19)
        Me.txtConv.TabIndex = 18
        '
        'txtAgEmp
        '
        Me.txtAgEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAgEmp.Location = New System.Drawing.Point(10, 32)
        Me.txtAgEmp.MaxLength = 5
        Me.txtAgEmp.Name = "txtAgEmp"
        Me.txtAgEmp.Size = New System.Drawing.Size(77, 19)
        Me.txtAgEmp.TabIndex = 17
        '
        'txtNroContaEmp
        '
        Me.txtNroContaEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNroContaEmp.Location = New System.Drawing.Point(126, 32)
        Me.txtNroContaEmp.MaxLength = 12
        Me.txtNroContaEmp.Name = "txtNroContaEmp"
        Me.txtNroContaEmp.Size = New System.Drawing.Size(105, 19)
        Me.txtNroContaEmp.TabIndex = 16
        '
        'txtDigContaEmp
        '
        Me.txtDigContaEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDigContaEmp.Location = New System.Drawing.Point(235, 32)
        Me.txtDigContaEmp.MaxLength = 1
        Me.txtDigContaEmp.Name = "txtDigContaEmp"
        Me.txtDigContaEmp.Size = New System.Drawing.Size(25, 19)
        Me.txtDigContaEmp.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.Appearance = VBLibrary.VB6AppearanceConstants.Flat
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Window
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label8.Location = New System.Drawing.Point(92, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(21, 13)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Díg."
        '
        'Label7
        '
        Me.Label7.Appearance = VBLibrary.VB6AppearanceConstants.Flat
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Window
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label7.Location = New System.Drawing.Point(271, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Nº do Convênio"
        '
        'Label9
        '
        Me.Label9.Appearance = VBLibrary.VB6AppearanceConstants.Flat
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Window
        Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label9.Location = New System.Drawing.Point(10, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Agência"
        '
        'Label10
        '
        Me.Label10.Appearance = VBLibrary.VB6AppearanceConstants.Flat
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Window
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label10.Location = New System.Drawing.Point(128, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Conta Corrente"
        '
        'Label11
        '
        Me.Label11.Appearance = VBLibrary.VB6AppearanceConstants.Flat
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Window
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label11.Location = New System.Drawing.Point(236, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(21, 13)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Díg."
        '
        'fraGrupoBancario
        '
        Me.fraGrupoBancario.BackColor = System.Drawing.SystemColors.Control
        Me.fraGrupoBancario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGrupoBancario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGrupoBancario.Location = New System.Drawing.Point(144, 32)
        Me.fraGrupoBancario.Name = "fraGrupoBancario"
        Me.fraGrupoBancario.Size = New System.Drawing.Size(401, 31)
        Me.fraGrupoBancario.TabIndex = 9
        Me.fraGrupoBancario.Visible = False
        '
        'PL1
        '
        Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PL1.Location = New System.Drawing.Point(184, 8)
        Me.PL1.Name = "PL1"
        '
        'txtCodGrupo_000
        '
        Me.txtCodGrupo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodGrupo_000.Location = New System.Drawing.Point(84, 7)
        Me.txtCodGrupo_000.MaxLength = 4
        Me.txtCodGrupo_000.Name = "txtCodGrupo_000"
        Me.txtCodGrupo_000.ReadOnly = True
        Me.txtCodGrupo_000.Size = New System.Drawing.Size(33, 21)
        Me.txtCodGrupo_000.TabIndex = 11
        '
        'cmdPLst_000
        '
        Me.cmdPLst_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPLst_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLst_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPLst_000.Location = New System.Drawing.Point(120, 7)
        Me.cmdPLst_000.Name = "cmdPLst_000"
        Me.cmdPLst_000.Size = New System.Drawing.Size(21, 21)
        Me.cmdPLst_000.TabIndex = 10
        Me.cmdPLst_000.Text = "..."
        '
        'lblDenominacaoGrupo_000
        '
        Me.lblDenominacaoGrupo_000.AutoSize = False
        Me.lblDenominacaoGrupo_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDenominacaoGrupo_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblDenominacaoGrupo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDenominacaoGrupo_000.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblDenominacaoGrupo_000.Location = New System.Drawing.Point(144, 11)
        Me.lblDenominacaoGrupo_000.Name = "lblDenominacaoGrupo_000"
        Me.lblDenominacaoGrupo_000.Size = New System.Drawing.Size(248, 13)
        Me.lblDenominacaoGrupo_000.TabIndex = 13
        Me.lblDenominacaoGrupo_000.Text = "Label1"
        Me.lblDenominacaoGrupo_000.Visible = False
        '
        'lblGrupo_000
        '
        Me.lblGrupo_000.AutoSize = True
        Me.lblGrupo_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrupo_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblGrupo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrupo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrupo_000.Location = New System.Drawing.Point(8, 11)
        Me.lblGrupo_000.Name = "lblGrupo_000"
        Me.lblGrupo_000.Size = New System.Drawing.Size(74, 13)
        Me.lblGrupo_000.TabIndex = 12
        Me.lblGrupo_000.Text = "Grupo Bancário"
        '
        'lstDados_000
        '
        Me.lstDados_000.CheckOnClick = True
        Me.lstDados_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDados_000.Location = New System.Drawing.Point(8, 69)
        Me.lstDados_000.Name = "lstDados_000"
        Me.lstDados_000.Size = New System.Drawing.Size(85, 36)
        Me.lstDados_000.TabIndex = 5
        '
        'cmdTodDes_000
        '
        Me.cmdTodDes_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodDes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodDes_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodDes_000.Location = New System.Drawing.Point(36, 124)
        Me.cmdTodDes_000.Name = "cmdTodDes_000"
        Me.cmdTodDes_000.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodDes_000.TabIndex = 4
        Me.cmdTodDes_000.Text = "&Desmarca Todos"
        '
        'cmdTodSel_000
        '
        Me.cmdTodSel_000.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodSel_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodSel_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodSel_000.Location = New System.Drawing.Point(145, 124)
        Me.cmdTodSel_000.Name = "cmdTodSel_000"
        Me.cmdTodSel_000.Size = New System.Drawing.Size(100, 21)
        Me.cmdTodSel_000.TabIndex = 3
        Me.cmdTodSel_000.Text = "&Seleciona Todos"
        '
        'picOk
        '
        Me.picOk.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picOk.BackColor = System.Drawing.SystemColors.Control
        Me.picOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picOk.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picOk.Location = New System.Drawing.Point(592, 88)
        Me.picOk.Name = "picOk"
        Me.picOk.Picture = CType(resources.GetObject("picOk.Picture"), System.Drawing.Image)
        Me.picOk.Size = New System.Drawing.Size(27, 21)
        Me.picOk.TabIndex = 2
        Me.picOk.Visible = False
        '
        'msfFolha
        '
        Me.msfFolha.AllowBigSelection = False
        Me.msfFolha.FixedCols = 0
        Me.msfFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msfFolha.Location = New System.Drawing.Point(96, 69)
        Me.msfFolha.Name = "msfFolha"
        Me.msfFolha.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarVertical
        Me.msfFolha.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.msfFolha.Size = New System.Drawing.Size(145, 49)
        Me.msfFolha.TabIndex = 6
        Me.msfFolha.Visible = False
        '
        'mskCompetencia
        '
        Me.ToolTip1.SetToolTip(Me.mskCompetencia, "Competência")
        Me.mskCompetencia.AllowPromptAsInput = False
        Me.mskCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCompetencia.Location = New System.Drawing.Point(520, 88)
        Me.mskCompetencia.Mask = "9999/99"
        Me.mskCompetencia.Name = "mskCompetencia"
        Me.mskCompetencia.PromptChar = "_"
        Me.mskCompetencia.ResetOnPrompt = False
        Me.mskCompetencia.ResetOnSpace = False
        Me.mskCompetencia.Size = New System.Drawing.Size(53, 21)
        Me.mskCompetencia.TabIndex = 7
        Me.mskCompetencia.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'lblTexto
        '
        Me.lblTexto.AutoSize = True
        Me.lblTexto.BackColor = System.Drawing.SystemColors.Control
        Me.lblTexto.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTexto.ForeColor = System.Drawing.Color.Blue
        Me.lblTexto.Location = New System.Drawing.Point(24, 112)
        Me.lblTexto.Name = "lblTexto"
        Me.lblTexto.Size = New System.Drawing.Size(396, 13)
        Me.lblTexto.TabIndex = 30
        Me.lblTexto.Text = "Lista de Rubricas associadas ao Grupo de Rubrcas Contábil (Somente visualização)"
        '
        'lblDados_000
        '
        Me.lblDados_000.AutoSize = True
        Me.lblDados_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDados_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblDados_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDados_000.ForeColor = System.Drawing.Color.Blue
        Me.lblDados_000.Location = New System.Drawing.Point(8, 20)
        Me.lblDados_000.Name = "lblDados_000"
        Me.lblDados_000.Size = New System.Drawing.Size(116, 13)
        Me.lblDados_000.TabIndex = 8
        Me.lblDados_000.Text = "Empresa - Denominação"
        '
        'TabStrip1
        '
        Me.TabStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabStrip1.Location = New System.Drawing.Point(7, 96)
        Me.TabStrip1.Name = "TabStrip1"
        Me.TabStrip1.ShowToolTips = True
        Me.TabStrip1.Size = New System.Drawing.Size(779, 241)
        Me.TabStrip1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabStrip1.TabIndex = 0
        '
        'TabStrip1_TabPage1
        '
        Me.TabStrip1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabStrip1_TabPage1.Name = "TabStrip1_TabPage1"
        Me.TabStrip1_TabPage1.Width = 54
        '
        'lblDataFim_002
        '
        Me.lblDataFim_002.AutoSize = True
        Me.lblDataFim_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataFim_002.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblDataFim_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataFim_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataFim_002.Location = New System.Drawing.Point(0, 0)
        Me.lblDataFim_002.Name = "lblDataFim_002"
        Me.lblDataFim_002.Size = New System.Drawing.Size(22, 13)
        Me.lblDataFim_002.TabIndex = 39
        Me.lblDataFim_002.Text = "Final"
        '
        'frmEiquetaModelo6182
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(792, 347)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, -3)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmEiquetaModelo6182"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Etiqueta Modelo 6182"
        Me.Controls.Add(Me.Picture1)
        Me.Picture1.Controls.Add(Me.lblTitulo)
        Me.Picture1.Controls.Add(Me.lblTituloSub)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.fraDados_000)
        Me.fraDados_000.Controls.Add(Me.fraTipoBanco)
        Me.fraTipoBanco.Controls.Add(Me.optTipoBanco_000)
        Me.fraTipoBanco.Controls.Add(Me.optTipoBanco_001)
        Me.fraTipoBanco.Controls.Add(Me.optTipoBanco_002)
        Me.fraDados_000.Controls.Add(Me.fraOrdemEmissao)
        Me.fraOrdemEmissao.Controls.Add(Me.optOrdem_001)
        Me.fraOrdemEmissao.Controls.Add(Me.optOrdem_000)
        Me.fraDados_000.Controls.Add(Me.chkHabilitado_000)
        Me.fraDados_000.Controls.Add(Me.fraGrupoRubrica)
        Me.fraGrupoRubrica.Controls.Add(Me.cmdPLst_001)
        Me.fraGrupoRubrica.Controls.Add(Me.txtCodGrupo_001)
        Me.fraGrupoRubrica.Controls.Add(Me.lblGrupo_001)
        Me.fraGrupoRubrica.Controls.Add(Me.lblDenominacaoGrupo_001)
        Me.fraDados_000.Controls.Add(Me.fraDadosEmpresa)
        Me.fraDadosEmpresa.Controls.Add(Me.txtDigAgEmp)
        Me.fraDadosEmpresa.Controls.Add(Me.txtConv)
        Me.fraDadosEmpresa.Controls.Add(Me.txtAgEmp)
        Me.fraDadosEmpresa.Controls.Add(Me.txtNroContaEmp)
        Me.fraDadosEmpresa.Controls.Add(Me.txtDigContaEmp)
        Me.fraDadosEmpresa.Controls.Add(Me.Label8)
        Me.fraDadosEmpresa.Controls.Add(Me.Label7)
        Me.fraDadosEmpresa.Controls.Add(Me.Label9)
        Me.fraDadosEmpresa.Controls.Add(Me.Label10)
        Me.fraDadosEmpresa.Controls.Add(Me.Label11)
        Me.fraDados_000.Controls.Add(Me.fraGrupoBancario)
        Me.fraGrupoBancario.Controls.Add(Me.PL1)
        Me.fraGrupoBancario.Controls.Add(Me.txtCodGrupo_000)
        Me.fraGrupoBancario.Controls.Add(Me.cmdPLst_000)
        Me.fraGrupoBancario.Controls.Add(Me.lblDenominacaoGrupo_000)
        Me.fraGrupoBancario.Controls.Add(Me.lblGrupo_000)
        Me.fraDados_000.Controls.Add(Me.lstDados_000)
        Me.fraDados_000.Controls.Add(Me.cmdTodDes_000)
        Me.fraDados_000.Controls.Add(Me.cmdTodSel_000)
        Me.fraDados_000.Controls.Add(Me.picOk)
        Me.fraDados_000.Controls.Add(Me.msfFolha)
        Me.fraDados_000.Controls.Add(Me.mskCompetencia)
        Me.fraDados_000.Controls.Add(Me.lblTexto)
        Me.fraDados_000.Controls.Add(Me.lblDados_000)
        Me.Controls.Add(Me.TabStrip1)
        Me.TabStrip1.Controls.Add(Me.TabStrip1_TabPage1)
        Me.Controls.Add(Me.lblDataFim_002)
        Me.Controls.SetChildIndex(Me.Picture1, 0)
        Me.Controls.SetChildIndex(Me.CRTBAR1, 0)
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDados_000.ResumeLayout(False)
        Me.fraTipoBanco.ResumeLayout(False)
        Me.fraOrdemEmissao.ResumeLayout(False)
        Me.fraGrupoRubrica.ResumeLayout(False)
        Me.fraDadosEmpresa.ResumeLayout(False)
        Me.fraGrupoBancario.ResumeLayout(False)
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msfFolha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabStrip1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
