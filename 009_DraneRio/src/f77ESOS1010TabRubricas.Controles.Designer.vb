Imports VBLibrary

Partial Friend Class f77ESOS1010TabRubricas
#Region "Código gerado pelo Windows Form Designer"
  Inherits VB6Form

  Public WithEvents Frame1 As VB6Frame
  Public WithEvents txeCompet As VB6MaskEdBox
  Public WithEvents Label3 As VB6Label
  Public WithEvents cmdAtualizacao As VB6CommandButton
  Public WithEvents cmdExportacao As VB6CommandButton
  Public WithEvents lstLista As VB6ListBox
  Public WithEvents CmdBusca As VB6CommandButton
  Public WithEvents GridHeader As VB6MSFlexGrid
  Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
  Public WithEvents Picture1 As VB6PictureBox
  Public WithEvents Label2 As VB6Label
  Public WithEvents Label1_000 As VB6Label
  Public WithEvents Label95 As VB6Label
  Public WithEvents lblAux As VB6Label
  Public WithEvents SSTab1 As VB6SSTab
  Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
  Public WithEvents Frame5 As VB6Frame
  Public WithEvents txcampo_012 As VB6TextBox
  Public WithEvents txcampo_013 As VB6TextBox
  Public WithEvents txcampo_014 As VB6TextBox
  Public WithEvents Label96 As VB6Label
  Public WithEvents Label97 As VB6Label
  Public WithEvents Label13 As VB6Label
  Public WithEvents Frame4 As VB6Frame
  Public WithEvents Frame7 As VB6Frame
  Public WithEvents optAlteracao_001 As VB6OptionButton
  Public WithEvents optAlteracao_000 As VB6OptionButton
  Public WithEvents Frame2 As VB6Frame
  Public WithEvents txeCampo_002 As VB6MaskEdBox
  Public WithEvents txeCampo_003 As VB6MaskEdBox
  Public WithEvents Label77 As VB6Label
  Public WithEvents Label76 As VB6Label
  Public WithEvents Frame6 As VB6Frame
  Public WithEvents txcampo_015 As VB6TextBox
  Public WithEvents Label12 As VB6Label
  Public WithEvents txcampo_007 As VB6TextBox
  Public WithEvents txcampo_006 As VB6TextBox
  Public WithEvents txcampo_005 As VB6TextBox
  Public WithEvents Label10 As VB6Label
  Public WithEvents Label80 As VB6Label
  Public WithEvents Label9 As VB6Label
  Public WithEvents Label79 As VB6Label
  Public WithEvents Label5 As VB6Label
  Public WithEvents Label78 As VB6Label
  Public WithEvents Frame3 As VB6Frame
  Public WithEvents txcampo_004 As VB6TextBox
  Public WithEvents txcampo_010 As VB6TextBox
  Public WithEvents txcampo_011 As VB6TextBox
  Public WithEvents txcampo_009 As VB6TextBox
  Public WithEvents txcampo_008 As VB6TextBox
  Public WithEvents txcampo_003 As VB6TextBox
  Public WithEvents txcampo_002 As VB6TextBox
  Public WithEvents txcampo_001 As VB6TextBox
  Public WithEvents txcampo_000 As VB6TextBox
  Public WithEvents txeCampo_000 As VB6MaskEdBox
  Public WithEvents txeCampo_001 As VB6MaskEdBox
  Public WithEvents Label6 As VB6Label
  Public WithEvents Label17 As VB6Label
  Public WithEvents Label1_008 As VB6Label
  Public WithEvents Label4 As VB6Label
  Public WithEvents Label21 As VB6Label
  Public WithEvents Label11 As VB6Label
  Public WithEvents Label1_007 As VB6Label
  Public WithEvents Label22 As VB6Label
  Public WithEvents Label8 As VB6Label
  Public WithEvents Label7 As VB6Label
#End Region 
End Class
