<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77SelDiretorio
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77SelDiretorio))
        Me.txDiretorio = New VBLibrary.VB6TextBox
        Me.Dir1 = New VBLibrary.VB6DirListBox
        Me.Drive1 = New VBLibrary.VB6DriveListBox
        CType(Me.Dir1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txDiretorio
        '
        Me.txDiretorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txDiretorio.Location = New System.Drawing.Point(8, 156)
        Me.txDiretorio.Name = "txDiretorio"
        Me.txDiretorio.Size = New System.Drawing.Size(337, 20)
        Me.txDiretorio.TabIndex = 2
        '
        'Dir1
        '
        Me.Dir1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dir1.Location = New System.Drawing.Point(8, 36)
        Me.Dir1.Name = "Dir1"
        Me.Dir1.Size = New System.Drawing.Size(337, 111)
        Me.Dir1.TabIndex = 1
        '
        'Drive1
        '
        Me.Drive1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Drive1.Location = New System.Drawing.Point(8, 8)
        Me.Drive1.Name = "Drive1"
        Me.Drive1.Size = New System.Drawing.Size(337, 21)
        Me.Drive1.TabIndex = 0
        '
        'f77SelDiretorio
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(355, 187)
        Me.Controls.Add(Me.txDiretorio)
        Me.Controls.Add(Me.Dir1)
        Me.Controls.Add(Me.Drive1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 4)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "f77SelDiretorio"
        Me.Text = "Seleção de Diretório"
        CType(Me.Dir1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txDiretorio As VBLibrary.VB6TextBox
    Public WithEvents Dir1 As VBLibrary.VB6DirListBox
    Public WithEvents Drive1 As VBLibrary.VB6DriveListBox
End Class
