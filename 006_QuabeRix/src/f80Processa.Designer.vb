<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f80Processa
    Inherits System.Windows.Forms.Form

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
        Me.cmdProcessa = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdProcessa
        '
        Me.cmdProcessa.Location = New System.Drawing.Point(218, 105)
        Me.cmdProcessa.Name = "cmdProcessa"
        Me.cmdProcessa.Size = New System.Drawing.Size(147, 46)
        Me.cmdProcessa.TabIndex = 0
        Me.cmdProcessa.Text = "Processa"
        Me.cmdProcessa.UseVisualStyleBackColor = True
        '
        'f80Processa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(627, 304)
        Me.Controls.Add(Me.cmdProcessa)
        Me.Name = "f80Processa"
        Me.Text = "f80Importacao"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdProcessa As System.Windows.Forms.Button

End Class
