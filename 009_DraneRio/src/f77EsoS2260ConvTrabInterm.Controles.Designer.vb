Partial Class f77EsoS2260ConvTrabInterm
    Inherits VBLibrary.VB6Form

    Public WithEvents picOk As VBLibrary.VB6PictureBox
    Public WithEvents frCompetencia As VBLibrary.VB6Frame
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents SSTab1 As VBLibrary.VB6SSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents cmdExcluiEvento As VBLibrary.VB6CommandButton
    Public WithEvents cmdSelecionaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdDesmarcaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdGeraExclEvento As VBLibrary.VB6CommandButton
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents frGeracao As VBLibrary.VB6Frame
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label11 As VBLibrary.VB6Label
    Public WithEvents Label80 As VBLibrary.VB6Label
    Public WithEvents Label79 As VBLibrary.VB6Label
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents frFiltrosGeracao As VBLibrary.VB6Frame
    Public WithEvents Frame4 As VBLibrary.VB6Frame
    Public WithEvents cmdAtualizacao As VBLibrary.VB6CommandButton
    Public WithEvents frIntervaloGeracao As VBLibrary.VB6Frame
    Public WithEvents txeDataInicial As VBLibrary.VB6MaskEdBox
    Public WithEvents txeDataFinal As VBLibrary.VB6MaskEdBox
    Public WithEvents Label2 As VBLibrary.VB6Label
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents SSTab2 As VBLibrary.VB6SSTab
    Public WithEvents SSTab2_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents SSTab2_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents SSTab2_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents SSTab2_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents SSTab2_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR
    Public WithEvents SSTab2_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents frSelConvoc As VBLibrary.VB6Frame
    Public WithEvents txCodHorContrat As VBLibrary.VB6TextBox
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents lblConvocacao As VBLibrary.VB6Label
    Public WithEvents cmdExportacao As VBLibrary.VB6CommandButton
    Public WithEvents lstLista As VBLibrary.VB6ListBox
End Class
