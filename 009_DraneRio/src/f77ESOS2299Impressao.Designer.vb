<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ESOS2299Impressao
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public optOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ESOS2299Impressao))
        Me.frCompetencia = New VBLibrary.VB6Frame()
        Me.txeCompet = New VBLibrary.VB6MaskEdBox()
        Me.Label3 = New VBLibrary.VB6Label()
        Me.CRTBAR1 = New CRToolBar80.CRTBAR()
        Me.Picture1 = New VBLibrary.VB6PictureBox()
        Me.lblTitulo = New VBLibrary.VB6Label()
        Me.Label96 = New VBLibrary.VB6Label()
        Me.Frame2 = New VBLibrary.VB6Frame()
        Me.optOpc_001 = New VBLibrary.VB6OptionButton()
        Me.optOpc_000 = New VBLibrary.VB6OptionButton()
        Me.optOpc_002 = New VBLibrary.VB6OptionButton()
        Me.CRMATR1 = New CRSelMat80.CRMATR()
        Me.frCompetencia.SuspendLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frCompetencia
        '
        Me.frCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.frCompetencia.Controls.Add(Me.txeCompet)
        Me.frCompetencia.Controls.Add(Me.Label3)
        Me.frCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frCompetencia.Location = New System.Drawing.Point(8, 88)
        Me.frCompetencia.Name = "frCompetencia"
        Me.frCompetencia.Size = New System.Drawing.Size(405, 45)
        Me.frCompetencia.TabIndex = 6
        Me.frCompetencia.TabStop = False
        '
        'txeCompet
        '
        Me.txeCompet.ClipMode = VBLibrary.MSMask.ClipModeConstants.mskExcludeLiterals
        Me.txeCompet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txeCompet.HidePromptOnLeave = True
        Me.txeCompet.Location = New System.Drawing.Point(84, 16)
        Me.txeCompet.Mask = "####\/##"
        Me.txeCompet.Name = "txeCompet"
        Me.txeCompet.ResetOnPrompt = False
        Me.txeCompet.ResetOnSpace = False
        Me.txeCompet.Size = New System.Drawing.Size(65, 20)
        Me.txeCompet.TabIndex = 7
        Me.txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(11, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Competência"
        '
        'CRTBAR1
        '
        Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
        Me.CRTBAR1.Name = "CRTBAR1"
        Me.CRTBAR1.Size = New System.Drawing.Size(422, 39)
        Me.CRTBAR1.TabIndex = 7
        '
        'Picture1
        '
        Me.Picture1.AutoSize = True
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.Fixed3D
        Me.Picture1.Controls.Add(Me.lblTitulo)
        Me.Picture1.Controls.Add(Me.Label96)
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(422, 49)
        Me.Picture1.TabIndex = 2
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
        Me.lblTitulo.Size = New System.Drawing.Size(64, 13)
        Me.lblTitulo.TabIndex = 4
        Me.lblTitulo.Text = "Impressão"
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.BackColor = System.Drawing.SystemColors.Control
        Me.Label96.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label96.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label96.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label96.Location = New System.Drawing.Point(28, 24)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(334, 13)
        Me.Label96.TabIndex = 3
        Me.Label96.Text = "Emissão dos eventos de remuneração do trabalhador - Desligamento."
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optOpc_001)
        Me.Frame2.Controls.Add(Me.optOpc_000)
        Me.Frame2.Controls.Add(Me.optOpc_002)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 136)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(405, 81)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "&Opções "
        '
        'optOpc_001
        '
        Me.optOpc_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpc_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpc_001.Location = New System.Drawing.Point(16, 40)
        Me.optOpc_001.Name = "optOpc_001"
        Me.optOpc_001.Size = New System.Drawing.Size(292, 18)
        Me.optOpc_001.TabIndex = 10
        Me.optOpc_001.TabStop = True
        Me.optOpc_001.Text = "Colaboradores Enviados sem Recibo de Retorno"
        Me.optOpc_001.UseVisualStyleBackColor = False
        '
        'optOpc_000
        '
        Me.optOpc_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpc_000.Checked = True
        Me.optOpc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpc_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpc_000.Location = New System.Drawing.Point(16, 20)
        Me.optOpc_000.Name = "optOpc_000"
        Me.optOpc_000.Size = New System.Drawing.Size(244, 18)
        Me.optOpc_000.TabIndex = 9
        Me.optOpc_000.TabStop = True
        Me.optOpc_000.Text = "Colaboradores Enviados com Sucesso"
        Me.optOpc_000.UseVisualStyleBackColor = False
        '
        'optOpc_002
        '
        Me.optOpc_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpc_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpc_002.Location = New System.Drawing.Point(16, 60)
        Me.optOpc_002.Name = "optOpc_002"
        Me.optOpc_002.Size = New System.Drawing.Size(224, 18)
        Me.optOpc_002.TabIndex = 1
        Me.optOpc_002.TabStop = True
        Me.optOpc_002.Text = "Colaborador Selecionado"
        Me.optOpc_002.UseVisualStyleBackColor = False
        '
        'CRMATR1
        '
        Me.CRMATR1.BackColor = System.Drawing.SystemColors.Control
        Me.CRMATR1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.CRMATR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CRMATR1.Location = New System.Drawing.Point(3, 220)
        Me.CRMATR1.MaximumSize = New System.Drawing.Size(694, 98)
        Me.CRMATR1.MinimumSize = New System.Drawing.Size(414, 76)
        Me.CRMATR1.Name = "CRMATR1"
        Me.CRMATR1.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.CRMATR1.Size = New System.Drawing.Size(414, 98)
        Me.CRMATR1.TabIndex = 8
        '
        'f77ESOS2299Impressao
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(422, 321)
        Me.Controls.Add(Me.frCompetencia)
        Me.Controls.Add(Me.CRTBAR1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.CRMATR1)
        Me.Controls.Add(Me.Picture1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(384, 215)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77ESOS2299Impressao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Remuneração do Trabalhador - Desligamento"
        Me.frCompetencia.ResumeLayout(False)
        Me.frCompetencia.PerformLayout()
        CType(Me.CRTBAR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        CType(Me.CRMATR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents frCompetencia As VBLibrary.VB6Frame
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents Label96 As VBLibrary.VB6Label
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents optOpc_001 As VBLibrary.VB6OptionButton
    Public WithEvents optOpc_000 As VBLibrary.VB6OptionButton
    Public WithEvents optOpc_002 As VBLibrary.VB6OptionButton
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
End Class
