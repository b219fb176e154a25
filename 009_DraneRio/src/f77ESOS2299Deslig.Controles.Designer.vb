Imports VBLibrary
Imports CRSelMat80

Partial Friend Class f77ESOS2299Deslig
    Inherits VB6Form
    Public WithEvents picOk As VB6PictureBox
    Public WithEvents cmdExportacao As VB6CommandButton
    Public WithEvents frCompetencia As VB6Frame
    Public WithEvents txeCompet As VB6MaskEdBox
    Public WithEvents Label3 As VB6Label
    Public WithEvents SSTab1 As VB6SSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents cmd5001 As VB6CommandButton
    Public WithEvents cmdOutrosVinc As VB6CommandButton
    Public WithEvents cmdRemPerAnt As VB6CommandButton
    Public WithEvents cmdRemPerApur As VB6CommandButton
    Public WithEvents cmdProcJud As VB6CommandButton
    Public WithEvents cmdExcluiEvento As VB6CommandButton
    Public WithEvents cmdSelecionaTodos As VB6CommandButton
    Public WithEvents cmdDesmarcaTodos As VB6CommandButton
    Public WithEvents cmdGeraExclEvento As VB6CommandButton
    Public WithEvents GridHeader As VB6MSFlexGrid
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Frame1 As VB6Frame
    Public WithEvents txCampo_009 As VB6TextBox
    Public WithEvents txCampo_008 As VB6TextBox
    Public WithEvents txCampo_001 As VB6TextBox
    Public WithEvents txCampo_000 As VB6TextBox
    Public WithEvents Label8 As VB6Label
    Public WithEvents Label6 As VB6Label
    Public WithEvents Label11 As VB6Label
    Public WithEvents Label80 As VB6Label
    Public WithEvents Label79 As VB6Label
    Public WithEvents Label9 As VB6Label
    Public WithEvents Label10 As VB6Label
    Public WithEvents frGeracao As VB6Frame
    Public WithEvents frIntervaloGeracao As VB6Frame
    Public WithEvents txeDataInicial As VB6MaskEdBox
    Public WithEvents txeDataFinal As VB6MaskEdBox
    Public WithEvents Label5 As VB6Label
    Public WithEvents Label2 As VB6Label
    Public WithEvents Frame3 As VB6Frame
    Public WithEvents chkVerifTransfEmpresa As VB6CheckBox
    Public WithEvents Frame2 As VB6Frame
    Public WithEvents txeCompetFiltro As VB6MaskEdBox
    Public WithEvents Label1 As VB6Label
    Public WithEvents Frame4 As VB6Frame
    Public WithEvents opRet_001 As VB6OptionButton
    Public WithEvents opRet_000 As VB6OptionButton
    Public WithEvents cmdAtualizacao As VB6CommandButton
    Public WithEvents SSTab2 As VB6SSTab
    Public WithEvents SSTab2_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents cmdTodDes_000 As VB6CommandButton
    Public WithEvents cmdTodSel_000 As VB6CommandButton
    Public WithEvents lstDados_000 As VB6CheckedListBox
    Public WithEvents SSTab2_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lstDados_001 As VB6CheckedListBox
    Public WithEvents cmdTodSel_001 As VB6CommandButton
    Public WithEvents cmdTodDes_001 As VB6CommandButton
    Public WithEvents SSTab2_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents cmdTodDes_002 As VB6CommandButton
    Public WithEvents cmdTodSel_002 As VB6CommandButton
    Public WithEvents lstDados_002 As VB6CheckedListBox
    Public WithEvents SSTab2_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents CRMATR1 As CRMATR
End Class
