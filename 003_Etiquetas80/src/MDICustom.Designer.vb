<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDICustom
    Inherits VBLibrary.VB6MdiForm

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDICustom))
        Me.picSelEmp = New VBLibrary.VB6PictureBox
        Me.cmdFechaPic = New VBLibrary.VB6CommandButton
        Me.cbEmpresa = New VBLibrary.VB6ComboBox
        Me.lblSelEmp = New VBLibrary.VB6Label
        Me.stBar = New VBLibrary.VB6StatusBar
        Me.MenuStrip1 = New VBLibrary.VB6MainMenu
        Me.mnuArquivo = New VBLibrary.VB6Menu
        Me.mnuArqSelEmp_000 = New VBLibrary.VB6Menu
        Me.mnuArqOpc_000 = New VBLibrary.VB6Menu
        Me.mnuEtiqueta = New VBLibrary.VB6Menu
        Me.mnuEtiquetaOpcao_000 = New VBLibrary.VB6Menu
        Me.mnuEtiquetaOpcao_001 = New VBLibrary.VB6Menu
        Me.mnuEtiquetaOpcao_002 = New VBLibrary.VB6Menu
        Me.mnuEtiquetaOpcao_003 = New VBLibrary.VB6Menu
        Me.mnuAjuda = New VBLibrary.VB6Menu
        Me.mnuAjuOpc_003 = New VBLibrary.VB6Menu
        Me.stBar_Control = New System.Windows.Forms.StatusStrip
        Me.stBar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.stBar_Panel2 = New System.Windows.Forms.ToolStripStatusLabel
        CType(Me.picSelEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picSelEmp.SuspendLayout()
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'picSelEmp
        '
        Me.picSelEmp.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.picSelEmp.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picSelEmp.BackColor = System.Drawing.SystemColors.Control
        Me.picSelEmp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picSelEmp.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6bsFixedSingle
        Me.picSelEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picSelEmp.Location = New System.Drawing.Point(0, 24)
        Me.picSelEmp.Name = "picSelEmp"
        Me.picSelEmp.Size = New System.Drawing.Size(585, 31)
        Me.picSelEmp.TabIndex = 0
        '
        'cmdFechaPic
        '
        Me.cmdFechaPic.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFechaPic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFechaPic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFechaPic.Location = New System.Drawing.Point(463, 4)
        Me.cmdFechaPic.Name = "cmdFechaPic"
        Me.cmdFechaPic.Size = New System.Drawing.Size(57, 20)
        Me.cmdFechaPic.TabIndex = 3
        Me.cmdFechaPic.Text = "&Fecha"
        '
        'cbEmpresa
        '
        Me.cbEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEmpresa.Location = New System.Drawing.Point(117, 4)
        Me.cbEmpresa.Name = "cbEmpresa"
        Me.cbEmpresa.Size = New System.Drawing.Size(341, 21)
        Me.cbEmpresa.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbEmpresa.TabIndex = 2
        '
        'lblSelEmp
        '
        Me.lblSelEmp.AutoSize = False
        Me.lblSelEmp.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelEmp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelEmp.Location = New System.Drawing.Point(9, 7)
        Me.lblSelEmp.Name = "lblSelEmp"
        Me.lblSelEmp.Size = New System.Drawing.Size(104, 27)
        Me.lblSelEmp.TabIndex = 1
        Me.lblSelEmp.Text = "Selecione a Empresa:"
        '
        'stBar
        '
        Me.stBar.Location = New System.Drawing.Point(0, 325)
        Me.stBar.Name = "stBar"
        Me.stBar.Size = New System.Drawing.Size(2, 2)
        Me.stBar.StatusStrip = Me.stBar_Control
        '
        'stBar_Control
        '
        Me.stBar_Control.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stBar_Panel1, Me.stBar_Panel2})
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'mnuArquivo
        '
        Me.mnuArquivo.Caption = "&Arquivo"
        Me.mnuArquivo.Name = "mnuArquivo"
        '
        'mnuArqSelEmp_000
        '
        Me.mnuArqSelEmp_000.Caption = "&Seleção de Empresa"
        Me.mnuArqSelEmp_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqSelEmp_000.Name = "mnuArqSelEmp_000"
        '
        'mnuArqOpc_000
        '
        Me.mnuArqOpc_000.Caption = "Sai&r"
        Me.mnuArqOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuArqOpc_000.Name = "mnuArqOpc_000"
        '
        'mnuEtiqueta
        '
        Me.mnuEtiqueta.Caption = "&Etiquetas"
        Me.mnuEtiqueta.Name = "mnuEtiqueta"
        '
        'mnuEtiquetaOpcao_000
        '
        Me.mnuEtiquetaOpcao_000.Caption = "Alterações &Salariais"
        Me.mnuEtiquetaOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEtiquetaOpcao_000.Name = "mnuEtiquetaOpcao_000"
        '
        'mnuEtiquetaOpcao_001
        '
        Me.mnuEtiquetaOpcao_001.Caption = "Anotações de &Férias"
        Me.mnuEtiquetaOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEtiquetaOpcao_001.Name = "mnuEtiquetaOpcao_001"
        '
        'mnuEtiquetaOpcao_002
        '
        Me.mnuEtiquetaOpcao_002.Caption = "&CTPS"
        Me.mnuEtiquetaOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEtiquetaOpcao_002.Name = "mnuEtiquetaOpcao_002"
        '
        'mnuEtiquetaOpcao_003
        '
        Me.mnuEtiquetaOpcao_003.Caption = "Modelo 6182"
        Me.mnuEtiquetaOpcao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuEtiquetaOpcao_003.Name = "mnuEtiquetaOpcao_003"
        '
        'mnuAjuda
        '
        Me.mnuAjuda.Caption = "Aj&uda"
        Me.mnuAjuda.Name = "mnuAjuda"
        '
        'mnuAjuOpc_003
        '
        Me.mnuAjuOpc_003.Caption = "&Sobre o programa..."
        Me.mnuAjuOpc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAjuOpc_003.Name = "mnuAjuOpc_003"
        '
        'stBar_Control
        '
        Me.stBar_Control.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.stBar_Control.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Control.Location = New System.Drawing.Point(0, 325)
        Me.stBar_Control.Name = "stBar_Control"
        Me.stBar_Control.ShowItemToolTips = True
        Me.stBar_Control.Size = New System.Drawing.Size(585, 20)
        Me.stBar_Control.TabIndex = 4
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
        Me.stBar_Panel1.Size = New System.Drawing.Size(133, 14)
        Me.stBar_Panel1.Tag = "MinWidth" & Global.Microsoft.VisualBasic.ChrW(13) & "1995" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel1.ToolTipText = "DSN (BD) em uso"
        '
        'stBar_Panel2
        '
        Me.stBar_Panel2.AutoSize = False
        Me.stBar_Panel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stBar_Panel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.stBar_Panel2.DoubleClickEnabled = True
        Me.stBar_Panel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stBar_Panel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.stBar_Panel2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel2.Name = "stBar_Panel2"
        Me.stBar_Panel2.Size = New System.Drawing.Size(432, 14)
        Me.stBar_Panel2.Tag = "AutoSize" & Global.Microsoft.VisualBasic.ChrW(13) & "1" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.stBar_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stBar_Panel2.ToolTipText = "Empresa correntemente selecionada"
        '
        'MDICustom
        '
        Me.BackColor = System.Drawing.SystemColors.Desktop
        Me.ClientSize = New System.Drawing.Size(585, 321)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(38, 117)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MDICustom"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Etiquetas"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.Add(Me.picSelEmp)
        Me.picSelEmp.Controls.Add(Me.cmdFechaPic)
        Me.picSelEmp.Controls.Add(Me.cbEmpresa)
        Me.picSelEmp.Controls.Add(Me.lblSelEmp)
        Me.Controls.Add(Me.stBar)
        Me.Controls.Add(Me.MenuStrip1)
        CType(Me.MenuStrip1, System.Windows.Forms.ToolStrip).Items.Add(Me.mnuArquivo)
        CType(Me.mnuArquivo, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.Add(Me.mnuArqSelEmp_000)
        CType(Me.mnuArquivo, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.Add(Me.mnuArqOpc_000)
        CType(Me.MenuStrip1, System.Windows.Forms.ToolStrip).Items.Add(Me.mnuEtiqueta)
        CType(Me.mnuEtiqueta, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.Add(Me.mnuEtiquetaOpcao_000)
        CType(Me.mnuEtiqueta, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.Add(Me.mnuEtiquetaOpcao_001)
        CType(Me.mnuEtiqueta, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.Add(Me.mnuEtiquetaOpcao_002)
        CType(Me.mnuEtiqueta, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.Add(Me.mnuEtiquetaOpcao_003)
        CType(Me.MenuStrip1, System.Windows.Forms.ToolStrip).Items.Add(Me.mnuAjuda)
        CType(Me.mnuAjuda, System.Windows.Forms.ToolStripDropDownItem).DropDownItems.Add(Me.mnuAjuOpc_003)
        Me.Controls.Add(Me.stBar_Control)
        Me.Controls.SetChildIndex(Me.MenuStrip1, 0)
        Me.Controls.SetChildIndex(Me.picSelEmp, 0)
        Me.Controls.SetChildIndex(Me.stBar, 0)
        CType(Me.picSelEmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picSelEmp.ResumeLayout(False)
        CType(Me.stBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public mnuArqSelEmp As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuArqOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuEtiquetaOpcao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuAjuOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public WithEvents picSelEmp As VBLibrary.VB6PictureBox
    Public WithEvents cmdFechaPic As VBLibrary.VB6CommandButton
    Public WithEvents cbEmpresa As VBLibrary.VB6ComboBox
    Public WithEvents lblSelEmp As VBLibrary.VB6Label
    Public WithEvents stBar As VBLibrary.VB6StatusBar
    Public WithEvents MenuStrip1 As VBLibrary.VB6MainMenu
    Public WithEvents mnuArquivo As VBLibrary.VB6Menu
    Public WithEvents mnuArqSelEmp_000 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuEtiqueta As VBLibrary.VB6Menu
    Public WithEvents mnuEtiquetaOpcao_000 As VBLibrary.VB6Menu
    Public WithEvents mnuEtiquetaOpcao_001 As VBLibrary.VB6Menu
    Public WithEvents mnuEtiquetaOpcao_002 As VBLibrary.VB6Menu
    Public WithEvents mnuEtiquetaOpcao_003 As VBLibrary.VB6Menu
    Public WithEvents mnuAjuda As VBLibrary.VB6Menu
    Public WithEvents mnuAjuOpc_003 As VBLibrary.VB6Menu
    Public WithEvents stBar_Control As System.Windows.Forms.StatusStrip
    Public WithEvents stBar_Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents stBar_Panel2 As System.Windows.Forms.ToolStripStatusLabel
End Class
