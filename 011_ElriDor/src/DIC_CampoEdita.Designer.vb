<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIC_CampoEdita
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIC_CampoEdita))
        Me.PL1 = New CRPLst80.PL()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.lblTitulo = New VBLibrary.VB6Label()
        Me.Label13 = New VBLibrary.VB6Label()
        Me.txAlias = New VBLibrary.VB6TextBox()
        Me.ChkLista = New VBLibrary.VB6CheckBox()
        Me.txTamLayOut = New VBLibrary.VB6TextBox()
        Me.cbTabs = New VBLibrary.VB6ComboBox()
        Me.cmdPList = New VBLibrary.VB6CommandButton()
        Me.txTabChEst = New VBLibrary.VB6TextBox()
        Me.chkObrigatorio = New VBLibrary.VB6CheckBox()
        Me.chkChvEstrang = New VBLibrary.VB6CheckBox()
        Me.txDescricao = New VBLibrary.VB6TextBox()
        Me.txNroCampo = New VBLibrary.VB6TextBox()
        Me.txObservacao = New VBLibrary.VB6TextBox()
        Me.txTamanho = New VBLibrary.VB6TextBox()
        Me.Combo1 = New VBLibrary.VB6ComboBox()
        Me.txNomeCampo = New VBLibrary.VB6TextBox()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Label8 = New VBLibrary.VB6Label()
        Me.Label7 = New VBLibrary.VB6Label()
        Me.Label6 = New VBLibrary.VB6Label()
        Me.Label5 = New VBLibrary.VB6Label()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.Label1 = New VBLibrary.VB6Label()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.Label4 = New VBLibrary.VB6Label()
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PL1
        '
        Me.PL1.AutoRedraw = True
        Me.PL1.BackColor = System.Drawing.SystemColors.Control
        Me.PL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PL1.InvisibleAtRuntime = True
        Me.PL1.KeyPreview = True
        Me.PL1.Location = New System.Drawing.Point(480, 231)
        Me.PL1.Name = "PL1"
        Me.PL1.Size = New System.Drawing.Size(22, 22)
        Me.PL1.TabIndex = 0
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Controls.Add(Me.lblTitulo)
        Me.Picture1.Controls.Add(Me.Label13)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(533, 49)
        Me.Picture1.TabIndex = 22
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(16, 4)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(112, 13)
        Me.lblTitulo.TabIndex = 23
        Me.lblTitulo.Text = "Campos da Tabela"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(32, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(297, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Permite ao usuário alterar alguns dados do Campo da Tabela."
        '
        'txAlias
        '
        Me.txAlias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txAlias.Location = New System.Drawing.Point(336, 152)
        Me.txAlias.MaxLength = 5
        Me.txAlias.Name = "txAlias"
        Me.txAlias.Size = New System.Drawing.Size(109, 20)
        Me.txAlias.TabIndex = 20
        '
        'ChkLista
        '
        Me.ChkLista.BackColor = System.Drawing.SystemColors.Control
        Me.ChkLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkLista.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkLista.Location = New System.Drawing.Point(8, 216)
        Me.ChkLista.Name = "ChkLista"
        Me.ChkLista.Size = New System.Drawing.Size(146, 18)
        Me.ChkLista.TabIndex = 19
        Me.ChkLista.Text = "Lista Chave Estrangeira"
        Me.ChkLista.UseVisualStyleBackColor = False
        '
        'txTamLayOut
        '
        Me.txTamLayOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTamLayOut.Location = New System.Drawing.Point(451, 152)
        Me.txTamLayOut.MaxLength = 5
        Me.txTamLayOut.Name = "txTamLayOut"
        Me.txTamLayOut.Size = New System.Drawing.Size(73, 20)
        Me.txTamLayOut.TabIndex = 17
        '
        'cbTabs
        '
        Me.cbTabs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTabs.Location = New System.Drawing.Point(193, 212)
        Me.cbTabs.Name = "cbTabs"
        Me.cbTabs.Size = New System.Drawing.Size(331, 21)
        Me.cbTabs.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbTabs.TabIndex = 16
        '
        'cmdPList
        '
        Me.cmdPList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPList.Location = New System.Drawing.Point(500, 187)
        Me.cmdPList.Name = "cmdPList"
        Me.cmdPList.Size = New System.Drawing.Size(25, 22)
        Me.cmdPList.TabIndex = 15
        Me.cmdPList.Text = "..."
        Me.cmdPList.UseVisualStyleBackColor = False
        '
        'txTabChEst
        '
        Me.txTabChEst.Enabled = False
        Me.txTabChEst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTabChEst.Location = New System.Drawing.Point(193, 188)
        Me.txTabChEst.Name = "txTabChEst"
        Me.txTabChEst.Size = New System.Drawing.Size(303, 20)
        Me.txTabChEst.TabIndex = 14
        '
        'chkObrigatorio
        '
        Me.chkObrigatorio.BackColor = System.Drawing.SystemColors.Control
        Me.chkObrigatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkObrigatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkObrigatorio.Location = New System.Drawing.Point(8, 176)
        Me.chkObrigatorio.Name = "chkObrigatorio"
        Me.chkObrigatorio.Size = New System.Drawing.Size(160, 17)
        Me.chkObrigatorio.TabIndex = 13
        Me.chkObrigatorio.Text = "&Obrigatório"
        Me.chkObrigatorio.UseVisualStyleBackColor = False
        '
        'chkChvEstrang
        '
        Me.chkChvEstrang.BackColor = System.Drawing.SystemColors.Control
        Me.chkChvEstrang.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkChvEstrang.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkChvEstrang.Location = New System.Drawing.Point(8, 196)
        Me.chkChvEstrang.Name = "chkChvEstrang"
        Me.chkChvEstrang.Size = New System.Drawing.Size(118, 17)
        Me.chkChvEstrang.TabIndex = 12
        Me.chkChvEstrang.Text = "Chave Estrangeira"
        Me.chkChvEstrang.UseVisualStyleBackColor = False
        '
        'txDescricao
        '
        Me.txDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txDescricao.Location = New System.Drawing.Point(8, 152)
        Me.txDescricao.MaxLength = 60
        Me.txDescricao.Name = "txDescricao"
        Me.txDescricao.Size = New System.Drawing.Size(321, 20)
        Me.txDescricao.TabIndex = 4
        '
        'txNroCampo
        '
        Me.txNroCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNroCampo.Location = New System.Drawing.Point(8, 108)
        Me.txNroCampo.Name = "txNroCampo"
        Me.txNroCampo.Size = New System.Drawing.Size(65, 20)
        Me.txNroCampo.TabIndex = 0
        '
        'txObservacao
        '
        Me.txObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txObservacao.Location = New System.Drawing.Point(8, 257)
        Me.txObservacao.MaxLength = 255
        Me.txObservacao.Multiline = True
        Me.txObservacao.Name = "txObservacao"
        Me.txObservacao.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.txObservacao.Size = New System.Drawing.Size(517, 58)
        Me.txObservacao.TabIndex = 5
        '
        'txTamanho
        '
        Me.txTamanho.Enabled = False
        Me.txTamanho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTamanho.Location = New System.Drawing.Point(451, 108)
        Me.txTamanho.MaxLength = 5
        Me.txTamanho.Name = "txTamanho"
        Me.txTamanho.Size = New System.Drawing.Size(73, 20)
        Me.txTamanho.TabIndex = 3
        '
        'Combo1
        '
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.Enabled = False
        Me.Combo1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Combo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1.Location = New System.Drawing.Point(288, 108)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(157, 21)
        Me.Combo1.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.Combo1.TabIndex = 2
        '
        'txNomeCampo
        '
        Me.txNomeCampo.Enabled = False
        Me.txNomeCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomeCampo.Location = New System.Drawing.Point(80, 108)
        Me.txNomeCampo.MaxLength = 25
        Me.txNomeCampo.Name = "txNomeCampo"
        Me.txNomeCampo.Size = New System.Drawing.Size(201, 20)
        Me.txNomeCampo.TabIndex = 1
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.AutoRedraw = True
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(533, 39)
        Me.CRTBAR1.TabIndex = 25
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(333, 136)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Aliás"
        '
        'Label7
        '
        Me.Label7.Appearance = VBLibrary.VB6AppearanceConstants.vb2D
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label7.Location = New System.Drawing.Point(448, 136)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Tam. Lay-Out"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(5, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Descrição"
        '
        'Label5
        '
        Me.Label5.Appearance = VBLibrary.VB6AppearanceConstants.vb2D
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Window
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Location = New System.Drawing.Point(5, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Número"
        '
        'Label3
        '
        Me.Label3.Appearance = VBLibrary.VB6AppearanceConstants.vb2D
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Location = New System.Drawing.Point(284, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Tipo"
        '
        'Label1
        '
        Me.Label1.Appearance = VBLibrary.VB6AppearanceConstants.vb2D
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(5, 240)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Observações"
        '
        'Label2
        '
        Me.Label2.Appearance = VBLibrary.VB6AppearanceConstants.vb2D
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(448, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Tamanho"
        '
        'Label4
        '
        Me.Label4.Appearance = VBLibrary.VB6AppearanceConstants.vb2D
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(77, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Nome"
        '
        'DIC_CampoEdita
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(533, 325)
        Me.ControlBox = False
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.PL1)
        Me.Controls.Add(Me.txAlias)
        Me.Controls.Add(Me.ChkLista)
        Me.Controls.Add(Me.txTamLayOut)
        Me.Controls.Add(Me.cbTabs)
        Me.Controls.Add(Me.cmdPList)
        Me.Controls.Add(Me.txTabChEst)
        Me.Controls.Add(Me.chkObrigatorio)
        Me.Controls.Add(Me.chkChvEstrang)
        Me.Controls.Add(Me.txDescricao)
        Me.Controls.Add(Me.txNroCampo)
        Me.Controls.Add(Me.txObservacao)
        Me.Controls.Add(Me.txTamanho)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.txNomeCampo)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.HelpContextID = 10201205
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(158, 146)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "DIC_CampoEdita"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção de Campo"
        CType(Me.PL1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents PL1 As CRPLst80.PL
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label13 As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents txAlias As VBLibrary.VB6TextBox
    Public WithEvents ChkLista As VBLibrary.VB6CheckBox
    Public WithEvents txTamLayOut As VBLibrary.VB6TextBox
    Public WithEvents cbTabs As VBLibrary.VB6ComboBox
    Public WithEvents cmdPList As VBLibrary.VB6CommandButton
    Public WithEvents txTabChEst As VBLibrary.VB6TextBox
    Public WithEvents chkObrigatorio As VBLibrary.VB6CheckBox
    Public WithEvents chkChvEstrang As VBLibrary.VB6CheckBox
    Public WithEvents txDescricao As VBLibrary.VB6TextBox
    Public WithEvents txNroCampo As VBLibrary.VB6TextBox
    Public WithEvents txObservacao As VBLibrary.VB6TextBox
    Public WithEvents txTamanho As VBLibrary.VB6TextBox
    Public WithEvents Combo1 As VBLibrary.VB6ComboBox
    Public WithEvents txNomeCampo As VBLibrary.VB6TextBox
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
End Class
