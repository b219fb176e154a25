Imports VBLibrary

Partial Friend Class f77Gfip8
    Inherits VB6Form
#Region "Windows Form Designer generated code "
    Public WithEvents cmdPLst_000 As VB6CommandButton
    Public WithEvents txCodRec As VB6TextBox
    Public WithEvents Label7 As VB6Label
    Public WithEvents lbCodRec As VB6Label
    Public WithEvents Label10 As VB6Label
    Public WithEvents Frame8 As VB6Frame
    Public WithEvents chkProcUnif As VB6CheckBox
    Public WithEvents chkGlobal As VB6CheckBox
    Public WithEvents Label20 As VB6Label
    Public WithEvents Shape4 As VB6Shape
    Public WithEvents Shape5 As VB6Shape
    Public WithEvents Label22 As VB6Label
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Label9 As VB6Label
    Public WithEvents Label2 As VB6Label
    Public WithEvents grCot As VB6MSFlexGrid
    Public WithEvents SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents Frame12 As VB6Frame
    Public WithEvents opFinalidade_005 As VB6OptionButton
    Public WithEvents opFinalidade_001 As VB6OptionButton
    Public WithEvents opFinalidade_002 As VB6OptionButton
    Public WithEvents opFinalidade_003 As VB6OptionButton
    Public WithEvents opFinalidade_004 As VB6OptionButton
    Public WithEvents SSTab1_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents Label36 As VB6Label
    Public WithEvents Label35 As VB6Label
    Public WithEvents Label34 As VB6Label
    Public WithEvents chkInclResc As VB6CheckBox
    Public WithEvents cmdDesColTodos As VB6CommandButton
    Public WithEvents cmdSelColTodos As VB6CommandButton
    Public WithEvents lstColab As VB6CheckedListBox
    Public WithEvents SSTab1_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents Label37 As VB6Label
    Public WithEvents Label38 As VB6Label
    Public WithEvents Label39 As VB6Label
    Public WithEvents Label40 As VB6Label
    Public WithEvents Label41 As VB6Label
    Public WithEvents Label42 As VB6Label
    Public WithEvents Label43 As VB6Label
    Public WithEvents Label45 As VB6Label
    Public WithEvents Label46 As VB6Label
    Public WithEvents txProcesso As VB6TextBox
    Public WithEvents txAnoProcesso As VB6TextBox
    Public WithEvents txVaraJCJ As VB6TextBox
    Public WithEvents txPeriodoInicio As VB6TextBox
    Public WithEvents txPeriodoFim As VB6TextBox
    Public WithEvents SSTab1_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents Label48 As VB6Label
    Public WithEvents Label47 As VB6Label
    Public WithEvents Label44 As VB6Label
    Public WithEvents cmdDesmFilTodos As VB6CommandButton
    Public WithEvents cmdSelFilTodos As VB6CommandButton
    Public WithEvents lstFilial As VB6CheckedListBox
    Public WithEvents SSTab1_TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents Label51 As VB6Label
    Public WithEvents Label50 As VB6Label
    Public WithEvents Label49 As VB6Label
    Public WithEvents cmdDesmLotacTodos As VB6CommandButton
    Public WithEvents cmdSelLotacTodos As VB6CommandButton
    Public WithEvents lstLotac As VB6CheckedListBox
    Public WithEvents SSTab1_TabPage8 As System.Windows.Forms.TabPage
    Public WithEvents Label52 As VB6Label
    Public WithEvents Label53 As VB6Label
    Public WithEvents Label54 As VB6Label
    Public WithEvents LstGRPS As VB6CheckedListBox
    Public WithEvents cmdSelGRPSTodos As VB6CommandButton
#End Region 
End Class
