Partial Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

    Public WithEvents picOk As VBLibrary.VB6PictureBox
    Public WithEvents frEventos As VBLibrary.VB6Frame
    Public WithEvents cmdExportacao As VBLibrary.VB6CommandButton
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents frCompetencia As VBLibrary.VB6Frame
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents SSTab1 As VBLibrary.VB6SSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents cmdGeraExclEvento As VBLibrary.VB6CommandButton
    Public WithEvents cmdDesmarcaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdSelecionaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdExcluiEvento As VBLibrary.VB6CommandButton
    Public WithEvents cmdAgenteCausador As VBLibrary.VB6CommandButton
    Public WithEvents cmdParteAtingida As VBLibrary.VB6CommandButton
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents frGeracao As VBLibrary.VB6Frame
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label79 As VBLibrary.VB6Label
    Public WithEvents Label80 As VBLibrary.VB6Label
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Frame2 As VBLibrary.VB6Frame
    Public WithEvents frIntervaloGeracao As VBLibrary.VB6Frame
    Public WithEvents txeDataInicial As VBLibrary.VB6MaskEdBox
    Public WithEvents txeDataFinal As VBLibrary.VB6MaskEdBox
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents cmdAtualizacao As VBLibrary.VB6CommandButton
    Public WithEvents SSTab2 As VBLibrary.VB6SSTab
    Public WithEvents SSTab2_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents SSTab2_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents SSTab2_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents SSTab2_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents SSTab2_TabPage4 As System.Windows.Forms.TabPage
End Class
