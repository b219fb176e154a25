<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBioMgr
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblPessoa As System.Windows.Forms.Label
    Friend WithEvents cboDedo As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCapturar As System.Windows.Forms.Button
    Friend WithEvents lstCapturas As System.Windows.Forms.ListBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPessoa = New System.Windows.Forms.Label
        Me.cboDedo = New System.Windows.Forms.ComboBox
        Me.cmdCapturar = New System.Windows.Forms.Button
        Me.lstCapturas = New System.Windows.Forms.ListBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblPessoa
        '
        Me.lblPessoa.Location = New System.Drawing.Point(12, 12)
        Me.lblPessoa.Name = "lblPessoa"
        Me.lblPessoa.Size = New System.Drawing.Size(260, 20)
        '
        'cboDedo
        '
        Me.cboDedo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDedo.Items.AddRange(New Object() {"Polegar direito", "Indicador direito", "Médio direito", "Anelar direito", "Mínimo direito", "Polegar esquerdo", "Indicador esquerdo", "Médio esquerdo", "Anelar esquerdo", "Mínimo esquerdo"})
        Me.cboDedo.Location = New System.Drawing.Point(12, 38)
        Me.cboDedo.Name = "cboDedo"
        Me.cboDedo.Size = New System.Drawing.Size(170, 21)
        '
        'cmdCapturar
        '
        Me.cmdCapturar.Location = New System.Drawing.Point(190, 36)
        Me.cmdCapturar.Name = "cmdCapturar"
        Me.cmdCapturar.Size = New System.Drawing.Size(82, 24)
        Me.cmdCapturar.Text = "&Capturar"
        '
        'lstCapturas
        '
        Me.lstCapturas.Location = New System.Drawing.Point(12, 68)
        Me.lstCapturas.Name = "lstCapturas"
        Me.lstCapturas.Size = New System.Drawing.Size(260, 121)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(116, 198)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 24)
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancelar
        '
        Me.cmdCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancelar.Location = New System.Drawing.Point(197, 198)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(75, 24)
        Me.cmdCancelar.Text = "C&ancelar"
        '
        'frmBioMgr
        '
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancelar
        Me.ClientSize = New System.Drawing.Size(284, 234)
        Me.Controls.Add(Me.lblPessoa)
        Me.Controls.Add(Me.cboDedo)
        Me.Controls.Add(Me.cmdCapturar)
        Me.Controls.Add(Me.lstCapturas)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBioMgr"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Biometria"
        Me.ResumeLayout(False)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
