<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EXP_LogProcesso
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EXP_LogProcesso))
        Me.txMsg = New VBLibrary.VB6TextBox()
        Me.SuspendLayout()
        '
        'txMsg
        '
        Me.txMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txMsg.Location = New System.Drawing.Point(6, 6)
        Me.txMsg.Multiline = True
        Me.txMsg.Name = "txMsg"
        Me.txMsg.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.txMsg.Size = New System.Drawing.Size(489, 217)
        Me.txMsg.TabIndex = 0
        '
        'EXP_LogProcesso
        '
        Me.ClientSize = New System.Drawing.Size(501, 229)
        Me.Controls.Add(Me.txMsg)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(33, 216)
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "EXP_LogProcesso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Mensagens do Processo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txMsg As VBLibrary.VB6TextBox
End Class
