<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIC_PesqCampo
    Inherits VBLibrary.VB6Form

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
    Private components As System.ComponentModel.IContainer
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents chkTipoPesq_001 As VBLibrary.VB6CheckBox
    Public WithEvents chkTipoPesq_000 As VBLibrary.VB6CheckBox
    Public WithEvents chkMaiMin As VBLibrary.VB6CheckBox
    Public WithEvents grCampos As VBLibrary.VB6MSFlexGrid
    Public WithEvents cmdPesquisa As VBLibrary.VB6CommandButton
    Public WithEvents txArgumento As VBLibrary.VB6TextBox
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents lblNroItens As VBLibrary.VB6Label
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public chkTipoPesq As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckBox)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIC_PesqCampo))
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.Label6 = New VBLibrary.VB6Label()
        Me.Label5 = New VBLibrary.VB6Label()
        Me.chkTipoPesq_001 = New VBLibrary.VB6CheckBox()
        Me.chkTipoPesq_000 = New VBLibrary.VB6CheckBox()
        Me.chkMaiMin = New VBLibrary.VB6CheckBox()
        Me.grCampos = New VBLibrary.VB6MSFlexGrid()
        Me.cmdPesquisa = New VBLibrary.VB6CommandButton()
        Me.txArgumento = New VBLibrary.VB6TextBox()
        Me.Label7 = New VBLibrary.VB6Label()
        Me.lblNroItens = New VBLibrary.VB6Label()
        Me.Label4 = New VBLibrary.VB6Label()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.Label2 = New VBLibrary.VB6Label()
        Me.Label1 = New VBLibrary.VB6Label()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.grCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.AutoRedraw = True
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.Picture1.Controls.Add(Me.Label6)
        Me.Picture1.Controls.Add(Me.Label5)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(648, 53)
        Me.Picture1.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(12, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(154, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Pesquisa Nome de Campo"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(28, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(312, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Pesquisa o argumento no Dicionário. Permite caracteres curinga."
        '
        'chkTipoPesq_001
        '
        Me.chkTipoPesq_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkTipoPesq_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipoPesq_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTipoPesq_001.Location = New System.Drawing.Point(12, 128)
        Me.chkTipoPesq_001.Name = "chkTipoPesq_001"
        Me.chkTipoPesq_001.Size = New System.Drawing.Size(153, 17)
        Me.chkTipoPesq_001.TabIndex = 9
        Me.chkTipoPesq_001.Text = "Pesquisa pelo Código "
        Me.chkTipoPesq_001.UseVisualStyleBackColor = False
        '
        'chkTipoPesq_000
        '
        Me.chkTipoPesq_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkTipoPesq_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipoPesq_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTipoPesq_000.Location = New System.Drawing.Point(12, 108)
        Me.chkTipoPesq_000.Name = "chkTipoPesq_000"
        Me.chkTipoPesq_000.Size = New System.Drawing.Size(173, 17)
        Me.chkTipoPesq_000.TabIndex = 8
        Me.chkTipoPesq_000.Text = "Pesquisa pela Descrição"
        Me.chkTipoPesq_000.UseVisualStyleBackColor = False
        '
        'chkMaiMin
        '
        Me.chkMaiMin.BackColor = System.Drawing.SystemColors.Control
        Me.chkMaiMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMaiMin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMaiMin.Location = New System.Drawing.Point(12, 88)
        Me.chkMaiMin.Name = "chkMaiMin"
        Me.chkMaiMin.Size = New System.Drawing.Size(217, 17)
        Me.chkMaiMin.TabIndex = 7
        Me.chkMaiMin.Text = "Diferencia maiúsculas e minúsculas"
        Me.chkMaiMin.UseVisualStyleBackColor = False
        '
        'grCampos
        '
        Me.grCampos.AllowBigSelection = False
        Me.grCampos.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
        Me.grCampos.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
        Me.grCampos.BackColorBkg = System.Drawing.Color.Empty
        Me.grCampos.BackColorFixed = System.Drawing.Color.Empty
        Me.grCampos.BackColorSel = System.Drawing.Color.Empty
        Me.grCampos.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
        Me.grCampos.Cols = 3
        Me.grCampos.FixedCols = 0
        Me.grCampos.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
        Me.grCampos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grCampos.ForeColorFixed = System.Drawing.Color.Empty
        Me.grCampos.ForeColorSel = System.Drawing.Color.Empty
        Me.grCampos.FormatString = Nothing
        Me.grCampos.GridColor = System.Drawing.Color.Empty
        Me.grCampos.GridColorFixed = System.Drawing.Color.Empty
        Me.grCampos.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grCampos.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
        Me.grCampos.GridLineWidth = CType(0, Short)
        Me.grCampos.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
        Me.grCampos.Location = New System.Drawing.Point(8, 168)
        Me.grCampos.Name = "grCampos"
        Me.grCampos.Redraw = False
        Me.grCampos.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        Me.grCampos.Size = New System.Drawing.Size(632, 325)
        Me.grCampos.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.grCampos, "Para abrir a tabela clique duas vezes na linha correspondente")
        '
        'cmdPesquisa
        '
        Me.cmdPesquisa.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPesquisa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPesquisa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPesquisa.Location = New System.Drawing.Point(341, 60)
        Me.cmdPesquisa.Name = "cmdPesquisa"
        Me.cmdPesquisa.Size = New System.Drawing.Size(76, 22)
        Me.cmdPesquisa.TabIndex = 3
        Me.cmdPesquisa.Text = "&Pesquisa"
        Me.cmdPesquisa.UseVisualStyleBackColor = False
        '
        'txArgumento
        '
        Me.txArgumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txArgumento.Location = New System.Drawing.Point(72, 60)
        Me.txArgumento.MaxLength = 50
        Me.txArgumento.Name = "txArgumento"
        Me.txArgumento.Size = New System.Drawing.Size(261, 20)
        Me.txArgumento.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(5, 497)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(626, 43)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'lblNroItens
        '
        Me.lblNroItens.BackColor = System.Drawing.SystemColors.Control
        Me.lblNroItens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNroItens.ForeColor = System.Drawing.Color.Blue
        Me.lblNroItens.Location = New System.Drawing.Point(136, 150)
        Me.lblNroItens.Name = "lblNroItens"
        Me.lblNroItens.Size = New System.Drawing.Size(70, 13)
        Me.lblNroItens.TabIndex = 10
        Me.lblNroItens.Text = "lblNroItens"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(420, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(209, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "- Caracteres acentuados são considerados"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(423, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(207, 43)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "- Pesquisa segue a cláusula LIKE do SQL, conforme o tipo de Banco de Dados"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(6, 149)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Ocorrências encontradas:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(10, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Argumento"
        '
        'DIC_PesqCampo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(648, 543)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.chkTipoPesq_001)
        Me.Controls.Add(Me.chkTipoPesq_000)
        Me.Controls.Add(Me.chkMaiMin)
        Me.Controls.Add(Me.grCampos)
        Me.Controls.Add(Me.cmdPesquisa)
        Me.Controls.Add(Me.txArgumento)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblNroItens)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 10202000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, -3)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "DIC_PesqCampo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dicionário"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.grCampos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
