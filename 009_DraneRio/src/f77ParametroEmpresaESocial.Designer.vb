Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ParametroEmpresaESocial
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
Me.components = New System.ComponentModel.Container()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f77ParametroEmpresaESocial))
Me.txCampo = New VBLibrary.VB6TextBox()
Me.picTitulo = New VBLibrary.VB6PictureBox()
Me.lblTitulo = New VBLibrary.VB6Label()
Me.lblSubtitulo = New VBLibrary.VB6Label()
Me.grCot = New VBLibrary.VB6MSFlexGrid()
Me.CRTBAR1 = New CRToolBar80.CRTBAR()
Me.grCotAux = New VBLibrary.VB6MSFlexGrid()
Me.Label1 = New VBLibrary.VB6Label()
CType(Me.picTitulo,System.ComponentModel.ISupportInitialize).BeginInit
Me.picTitulo.SuspendLayout
CType(Me.grCot,System.ComponentModel.ISupportInitialize).BeginInit
CType(Me.CRTBAR1,System.ComponentModel.ISupportInitialize).BeginInit
CType(Me.grCotAux,System.ComponentModel.ISupportInitialize).BeginInit
Me.SuspendLayout
'txCampo
'
Me.txCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.txCampo.Location = New System.Drawing.Point(682, 88)
Me.txCampo.MaxLength = 4
Me.txCampo.Name = "txCampo"
Me.txCampo.Size = New System.Drawing.Size(65, 20)
Me.txCampo.TabIndex = 5
'
'picTitulo
'
Me.picTitulo.BackColor = System.Drawing.SystemColors.HighlightText
Me.picTitulo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
Me.picTitulo.Controls.Add(Me.lblTitulo)
Me.picTitulo.Controls.Add(Me.lblSubtitulo)
Me.picTitulo.Dock = System.Windows.Forms.DockStyle.Top
Me.picTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.picTitulo.ForeColor = System.Drawing.SystemColors.ControlText
Me.picTitulo.Location = New System.Drawing.Point(0, 0)
Me.picTitulo.Name = "picTitulo"
Me.picTitulo.Size = New System.Drawing.Size(751, 49)
Me.picTitulo.TabIndex = 1
'
'lblTitulo
'
Me.lblTitulo.AutoSize = true
Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblTitulo.Location = New System.Drawing.Point(12, 8)
Me.lblTitulo.Name = "lblTitulo"
Me.lblTitulo.Size = New System.Drawing.Size(186, 13)
Me.lblTitulo.TabIndex = 3
Me.lblTitulo.Text = "Parâmetros eSocial de Empresa"
'
'lblSubtitulo
'
Me.lblSubtitulo.AutoSize = true
Me.lblSubtitulo.BackColor = System.Drawing.SystemColors.Control
Me.lblSubtitulo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
Me.lblSubtitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.lblSubtitulo.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblSubtitulo.Location = New System.Drawing.Point(28, 28)
Me.lblSubtitulo.Name = "lblSubtitulo"
Me.lblSubtitulo.Size = New System.Drawing.Size(283, 13)
Me.lblSubtitulo.TabIndex = 2
Me.lblSubtitulo.Text = "Conjunto dos parâmetros do eSocial referentes à Empresa."
'
'grCot
'
Me.grCot.AllowBigSelection = false
Me.grCot.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
Me.grCot.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
Me.grCot.BackColor = System.Drawing.Color.White
Me.grCot.BackColorBkg = System.Drawing.Color.Empty
Me.grCot.BackColorFixed = System.Drawing.Color.Empty
Me.grCot.BackColorSel = System.Drawing.Color.Empty
Me.grCot.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
Me.grCot.FixedCols = 0
Me.grCot.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
Me.grCot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.grCot.ForeColorFixed = System.Drawing.Color.Empty
Me.grCot.ForeColorSel = System.Drawing.Color.Empty
Me.grCot.FormatString = Nothing
Me.grCot.GridColor = System.Drawing.Color.Empty
Me.grCot.GridColorFixed = System.Drawing.Color.Empty
Me.grCot.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
Me.grCot.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
Me.grCot.GridLineWidth = 0
Me.grCot.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
Me.grCot.Location = New System.Drawing.Point(4, 112)
Me.grCot.Name = "grCot"
Me.grCot.Redraw = false
Me.grCot.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
Me.grCot.Size = New System.Drawing.Size(743, 281)
Me.grCot.TabIndex = 0
'
'CRTBAR1
'
Me.CRTBAR1.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
Me.CRTBAR1.BackColor = System.Drawing.SystemColors.Control
Me.CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
Me.CRTBAR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.CRTBAR1.Location = New System.Drawing.Point(0, 49)
Me.CRTBAR1.Name = "CRTBAR1"
Me.CRTBAR1.Size = New System.Drawing.Size(751, 39)
Me.CRTBAR1.TabIndex = 4
'
'grCotAux
'
Me.grCotAux.AllowBigSelection = false
Me.grCotAux.AllowUserResizing = VBLibrary.MSFlexGridLib.AllowUserResizeSettings.flexResizeColumns
Me.grCotAux.Appearance = VBLibrary.MSFlexGridLib.AppearanceSettings.flexFlat
Me.grCotAux.BackColor = System.Drawing.Color.White
Me.grCotAux.BackColorBkg = System.Drawing.Color.Empty
Me.grCotAux.BackColorFixed = System.Drawing.Color.Empty
Me.grCotAux.BackColorSel = System.Drawing.Color.Empty
Me.grCotAux.BorderStyle = VBLibrary.MSFlexGridLib.BorderStyleSettings.flexBorderNone
Me.grCotAux.FixedCols = 0
Me.grCotAux.FocusRect = VBLibrary.MSFlexGridLib.FocusRectSettings.flexFocusNone
Me.grCotAux.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.grCotAux.ForeColorFixed = System.Drawing.Color.Empty
Me.grCotAux.ForeColorSel = System.Drawing.Color.Empty
Me.grCotAux.FormatString = Nothing
Me.grCotAux.GridColor = System.Drawing.Color.Empty
Me.grCotAux.GridColorFixed = System.Drawing.Color.Empty
Me.grCotAux.GridLines = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
Me.grCotAux.GridLinesFixed = VBLibrary.MSFlexGridLib.GridLineSettings.flexGridNone
Me.grCotAux.GridLineWidth = 0
Me.grCotAux.HighLight = VBLibrary.MSFlexGridLib.HighLightSettings.flexHighlightNever
Me.grCotAux.Location = New System.Drawing.Point(4, 112)
Me.grCotAux.Name = "grCotAux"
Me.grCotAux.Redraw = false
Me.grCotAux.ScrollBars = VBLibrary.MSFlexGridLib.ScrollBarsSettings.flexScrollBarVertical
Me.grCotAux.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
Me.grCotAux.Size = New System.Drawing.Size(731, 277)
Me.grCotAux.TabIndex = 7
Me.grCotAux.Visible = false
'
'Label1
'
Me.Label1.AutoSize = true
Me.Label1.BackColor = System.Drawing.SystemColors.Control
Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1.Location = New System.Drawing.Point(544, 91)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(128, 13)
Me.Label1.TabIndex = 6
Me.Label1.Text = "Buscar campo específico"
'
'f77ParametroEmpresaESocial
'
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
Me.ClientSize = New System.Drawing.Size(751, 401)
Me.Controls.Add(Me.CRTBAR1)
Me.Controls.Add(Me.picTitulo)
Me.Controls.Add(Me.txCampo)
Me.Controls.Add(Me.grCot)
Me.Controls.Add(Me.grCotAux)
Me.Controls.Add(Me.Label1)
Me.HelpContextID = 10202000
Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
Me.Location = New System.Drawing.Point(26, 45)
Me.MaxButton = false
Me.MDIChild = true
Me.Name = "f77ParametroEmpresaESocial"
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Tag = "1302000"
Me.Text = "Parâmetros eSocial"
CType(Me.picTitulo,System.ComponentModel.ISupportInitialize).EndInit
Me.picTitulo.ResumeLayout(false)
Me.picTitulo.PerformLayout
CType(Me.grCot,System.ComponentModel.ISupportInitialize).EndInit
CType(Me.CRTBAR1,System.ComponentModel.ISupportInitialize).EndInit
CType(Me.grCotAux,System.ComponentModel.ISupportInitialize).EndInit
Me.ResumeLayout(false)
Me.PerformLayout

End Sub
	Public WithEvents txCampo As VB6TextBox
	Public WithEvents picTitulo As VB6PictureBox
	Public WithEvents lblTitulo As VB6Label
	Public WithEvents lblSubtitulo As VB6Label
	Public WithEvents grCot As VB6MSFlexGrid
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	Public WithEvents grCotAux As VB6MSFlexGrid
	Public WithEvents Label1 As VB6Label
End Class
