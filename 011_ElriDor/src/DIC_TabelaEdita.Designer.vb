Imports VB6 = VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIC_TabelaEdita
    Inherits VB6.VB6Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIC_TabelaEdita))
        Me.Frame2 = New VB6.VB6Frame()
        Me.optDono_000 = New VB6.VB6OptionButton()
        Me.optDono_001 = New VB6.VB6OptionButton()
        Me.Frame1 = New VB6.VB6Frame()
        Me.optTipo_001 = New VB6.VB6OptionButton()
        Me.optTipo_000 = New VB6.VB6OptionButton()
        Me.Picture1 = New VB6.VB6PictureBox()
        Me.lblTitulo = New VB6.VB6Label()
        Me.Label13 = New VB6.VB6Label()
        Me.frImport = New VB6.VB6Frame()
        Me.ChkChave = New VB6.VB6CheckBox()
        Me.txOrdemImp = New VB6.VB6TextBox()
        Me.chkImport = New VB6.VB6CheckBox()
        Me.txNomeExterno = New VB6.VB6TextBox()
        Me.cbFamilia = New VB6.VB6ComboBox()
        Me.Label10 = New VB6.VB6Label()
        Me.Label9 = New VB6.VB6Label()
        Me.Label11 = New VB6.VB6Label()
        Me.Label7 = New VB6.VB6Label()
        Me.txFatorIndiv = New VB6.VB6TextBox()
        Me.txOcorr = New VB6.VB6TextBox()
        Me.cbClasse = New VB6.VB6ComboBox()
        Me.txObservacao = New VB6.VB6TextBox()
        Me.txDenominacao = New VB6.VB6TextBox()
        Me.txNomeTabela = New VB6.VB6TextBox()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Label6 = New VB6.VB6Label()
        Me.Label5 = New VB6.VB6Label()
        Me.Label4 = New VB6.VB6Label()
        Me.Label3 = New VB6.VB6Label()
        Me.Label2 = New VB6.VB6Label()
        Me.Label1 = New VB6.VB6Label()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.frImport.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optDono_000)
        Me.Frame2.Controls.Add(Me.optDono_001)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 188)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(213, 41)
        Me.Frame2.TabIndex = 28
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Dono"
        '
        'optDono_000
        '
        Me.optDono_000.BackColor = System.Drawing.SystemColors.Control
        Me.optDono_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDono_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDono_000.Location = New System.Drawing.Point(8, 16)
        Me.optDono_000.Name = "optDono_000"
        Me.optDono_000.Size = New System.Drawing.Size(84, 21)
        Me.optDono_000.TabIndex = 30
        Me.optDono_000.TabStop = True
        Me.optDono_000.Text = "MITADEX"
        Me.optDono_000.UseVisualStyleBackColor = False
        '
        'optDono_001
        '
        Me.optDono_001.BackColor = System.Drawing.SystemColors.Control
        Me.optDono_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDono_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDono_001.Location = New System.Drawing.Point(100, 16)
        Me.optDono_001.Name = "optDono_001"
        Me.optDono_001.Size = New System.Drawing.Size(100, 21)
        Me.optDono_001.TabIndex = 29
        Me.optDono_001.TabStop = True
        Me.optDono_001.Text = "Customização"
        Me.optDono_001.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optTipo_001)
        Me.Frame1.Controls.Add(Me.optTipo_000)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(228, 188)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(141, 41)
        Me.Frame1.TabIndex = 25
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Situação"
        '
        'optTipo_001
        '
        Me.optTipo_001.BackColor = System.Drawing.SystemColors.Control
        Me.optTipo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipo_001.Location = New System.Drawing.Point(66, 16)
        Me.optTipo_001.Name = "optTipo_001"
        Me.optTipo_001.Size = New System.Drawing.Size(72, 17)
        Me.optTipo_001.TabIndex = 27
        Me.optTipo_001.TabStop = True
        Me.optTipo_001.Text = "Obsoleta"
        Me.optTipo_001.UseVisualStyleBackColor = False
        '
        'optTipo_000
        '
        Me.optTipo_000.BackColor = System.Drawing.SystemColors.Control
        Me.optTipo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipo_000.Location = New System.Drawing.Point(10, 16)
        Me.optTipo_000.Name = "optTipo_000"
        Me.optTipo_000.Size = New System.Drawing.Size(53, 17)
        Me.optTipo_000.TabIndex = 26
        Me.optTipo_000.TabStop = True
        Me.optTipo_000.Text = "Atual"
        Me.optTipo_000.UseVisualStyleBackColor = False
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VB6.VB6BorderStyleConstants.VB6BorderStyleFixedSingle
        Me.Picture1.Controls.Add(Me.lblTitulo)
        Me.Picture1.Controls.Add(Me.Label13)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(377, 49)
        Me.Picture1.TabIndex = 22
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VB6.VB6BackStyleConstants.VB6BackStyleTransparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(16, 4)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(77, 13)
        Me.lblTitulo.TabIndex = 23
        Me.lblTitulo.Text = "Manutenção"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VB6.VB6BackStyleConstants.VB6BackStyleTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(32, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(233, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Manutenção dos dados da Tabela selecionada."
        '
        'frImport
        '
        Me.frImport.BackColor = System.Drawing.SystemColors.Control
        Me.frImport.Controls.Add(Me.ChkChave)
        Me.frImport.Controls.Add(Me.txOrdemImp)
        Me.frImport.Controls.Add(Me.chkImport)
        Me.frImport.Controls.Add(Me.txNomeExterno)
        Me.frImport.Controls.Add(Me.cbFamilia)
        Me.frImport.Controls.Add(Me.Label10)
        Me.frImport.Controls.Add(Me.Label9)
        Me.frImport.Controls.Add(Me.Label11)
        Me.frImport.Controls.Add(Me.Label7)
        Me.frImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frImport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frImport.Location = New System.Drawing.Point(8, 232)
        Me.frImport.Name = "frImport"
        Me.frImport.Size = New System.Drawing.Size(361, 97)
        Me.frImport.TabIndex = 12
        Me.frImport.TabStop = False
        '
        'ChkChave
        '
        Me.ChkChave.BackColor = System.Drawing.SystemColors.Control
        Me.ChkChave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkChave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkChave.Location = New System.Drawing.Point(201, 46)
        Me.ChkChave.Name = "ChkChave"
        Me.ChkChave.Size = New System.Drawing.Size(149, 17)
        Me.ChkChave.TabIndex = 21
        Me.ChkChave.Text = "Gera Chave Alternativa"
        Me.ChkChave.UseVisualStyleBackColor = False
        '
        'txOrdemImp
        '
        Me.txOrdemImp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txOrdemImp.Location = New System.Drawing.Point(129, 44)
        Me.txOrdemImp.MaxLength = 2
        Me.txOrdemImp.Name = "txOrdemImp"
        Me.txOrdemImp.Size = New System.Drawing.Size(53, 20)
        Me.txOrdemImp.TabIndex = 16
        '
        'chkImport
        '
        Me.chkImport.BackColor = System.Drawing.SystemColors.Control
        Me.chkImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImport.Location = New System.Drawing.Point(16, 0)
        Me.chkImport.Name = "chkImport"
        Me.chkImport.Size = New System.Drawing.Size(69, 16)
        Me.chkImport.TabIndex = 15
        Me.chkImport.Text = "Habilita Importação"
        Me.chkImport.UseVisualStyleBackColor = False
        '
        'txNomeExterno
        '
        Me.txNomeExterno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomeExterno.Location = New System.Drawing.Point(93, 68)
        Me.txNomeExterno.MaxLength = 12
        Me.txNomeExterno.Name = "txNomeExterno"
        Me.txNomeExterno.Size = New System.Drawing.Size(89, 20)
        Me.txNomeExterno.TabIndex = 14
        '
        'cbFamilia
        '
        Me.cbFamilia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFamilia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFamilia.Location = New System.Drawing.Point(129, 17)
        Me.cbFamilia.Name = "cbFamilia"
        Me.cbFamilia.Size = New System.Drawing.Size(173, 21)
        Me.cbFamilia.Style = VB6.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbFamilia.TabIndex = 13
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(13, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(109, 13)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Ordem de Importação"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(188, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(157, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "(Para o arquivo de importação)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(14, 71)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 13)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "Nome Externo"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(36, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Familia de Dados"
        '
        'txFatorIndiv
        '
        Me.txFatorIndiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txFatorIndiv.Location = New System.Drawing.Point(312, 164)
        Me.txFatorIndiv.Name = "txFatorIndiv"
        Me.txFatorIndiv.Size = New System.Drawing.Size(58, 20)
        Me.txFatorIndiv.TabIndex = 4
        '
        'txOcorr
        '
        Me.txOcorr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txOcorr.Location = New System.Drawing.Point(312, 140)
        Me.txOcorr.MaxLength = 10
        Me.txOcorr.Name = "txOcorr"
        Me.txOcorr.Size = New System.Drawing.Size(58, 20)
        Me.txOcorr.TabIndex = 3
        '
        'cbClasse
        '
        Me.cbClasse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbClasse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbClasse.Location = New System.Drawing.Point(52, 140)
        Me.cbClasse.Name = "cbClasse"
        Me.cbClasse.Size = New System.Drawing.Size(173, 21)
        Me.cbClasse.Style = VB6.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbClasse.TabIndex = 2
        '
        'txObservacao
        '
        Me.txObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txObservacao.Location = New System.Drawing.Point(8, 348)
        Me.txObservacao.MaxLength = 255
        Me.txObservacao.Multiline = True
        Me.txObservacao.Name = "txObservacao"
        Me.txObservacao.ScrollBars = VB6.VBRUN.ScrollBarConstants.vbVertical
        Me.txObservacao.Size = New System.Drawing.Size(361, 65)
        Me.txObservacao.TabIndex = 5
        '
        'txDenominacao
        '
        Me.txDenominacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txDenominacao.Location = New System.Drawing.Point(52, 116)
        Me.txDenominacao.MaxLength = 60
        Me.txDenominacao.Name = "txDenominacao"
        Me.txDenominacao.Size = New System.Drawing.Size(318, 20)
        Me.txDenominacao.TabIndex = 1
        '
        'txNomeTabela
        '
        Me.txNomeTabela.Enabled = False
        Me.txNomeTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomeTabela.Location = New System.Drawing.Point(52, 92)
        Me.txNomeTabela.MaxLength = 30
        Me.txNomeTabela.Name = "txNomeTabela"
        Me.txNomeTabela.Size = New System.Drawing.Size(318, 20)
        Me.txNomeTabela.TabIndex = 0
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VB6.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(377, 39)
        Me.CRTBAR1.TabIndex = 31
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(229, 167)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Fator Individual"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(233, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Ocorrências"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 143)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Classe"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(5, 332)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Observ."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 119)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Descr."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(13, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Nome"
        '
        'DIC_TabelaEdita
        '
        Me.BorderStyle = VB6.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(377, 421)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.frImport)
        Me.Controls.Add(Me.txFatorIndiv)
        Me.Controls.Add(Me.txOcorr)
        Me.Controls.Add(Me.cbClasse)
        Me.Controls.Add(Me.txObservacao)
        Me.Controls.Add(Me.txDenominacao)
        Me.Controls.Add(Me.txNomeTabela)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 10201100
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(109, 131)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "DIC_TabelaEdita"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção de Tabela"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.frImport.ResumeLayout(False)
        Me.frImport.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame2 As VB6.VB6Frame
    Public WithEvents optDono_000 As VB6.VB6OptionButton
    Public WithEvents optDono_001 As VB6.VB6OptionButton
    Public WithEvents Frame1 As VB6.VB6Frame
    Public WithEvents optTipo_001 As VB6.VB6OptionButton
    Public WithEvents optTipo_000 As VB6.VB6OptionButton
    Public WithEvents Picture1 As VB6.VB6PictureBox
    Public WithEvents Label13 As VB6.VB6Label
    Public WithEvents lblTitulo As VB6.VB6Label
    Public WithEvents frImport As VB6.VB6Frame
    Public WithEvents ChkChave As VB6.VB6CheckBox
    Public WithEvents txOrdemImp As VB6.VB6TextBox
    Public WithEvents chkImport As VB6.VB6CheckBox
    Public WithEvents txNomeExterno As VB6.VB6TextBox
    Public WithEvents cbFamilia As VB6.VB6ComboBox
    Public WithEvents Label10 As VB6.VB6Label
    Public WithEvents Label9 As VB6.VB6Label
    Public WithEvents Label11 As VB6.VB6Label
    Public WithEvents Label7 As VB6.VB6Label
    Public WithEvents txFatorIndiv As VB6.VB6TextBox
    Public WithEvents txOcorr As VB6.VB6TextBox
    Public WithEvents cbClasse As VB6.VB6ComboBox
    Public WithEvents txObservacao As VB6.VB6TextBox
    Public WithEvents txDenominacao As VB6.VB6TextBox
    Public WithEvents txNomeTabela As VB6.VB6TextBox
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Label6 As VB6.VB6Label
    Public WithEvents Label5 As VB6.VB6Label
    Public WithEvents Label4 As VB6.VB6Label
    Public WithEvents Label3 As VB6.VB6Label
    Public WithEvents Label2 As VB6.VB6Label
    Public WithEvents Label1 As VB6.VB6Label
End Class
