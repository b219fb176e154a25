' Declares the controls of this form as public WithEvents fields in a partial class, so its other
' parts can use them directly. Most fields are VBLibrary wrapper controls: labels, frames, text
' boxes, a combo box, a list box, command buttons and shapes. The three tab page fields are
' standard Windows Forms TabPage objects instead. Option Strict Off permits late binding and
' implicit narrowing conversions in this file.
Option Strict Off
Option Explicit On
Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Fields are declared WithEvents so that handlers with a Handles clause on them get attached.
    ''' Assigning another instance to one of these fields moves those handlers to the new control.
    ''' </summary>
    Public WithEvents chkInfDtRescisao As VBLibrary.VB6CheckBox
    ''' <summary>
    ''' This type comes from the CRToolBar80 assembly, so the form cannot load unless that assembly
    ''' is referenced.
    ''' </summary>
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	''' <summary>
	''' Because the class is Friend, these Public fields are reachable only from code in the same
	''' assembly, and any such code can read or replace a control.
	''' </summary>
	Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblTipoRateio As VBLibrary.VB6Label
    Public WithEvents Label31 As VBLibrary.VB6Label
    Public WithEvents Frame9 As VBLibrary.VB6Frame
    Public WithEvents cbGrpFil As VBLibrary.VB6ComboBox
    Public WithEvents Label30 As VBLibrary.VB6Label
    Public WithEvents frFgtsAtraso As VBLibrary.VB6Frame
    Public WithEvents Label3 As VBLibrary.VB6Label
    Public WithEvents Label29 As VBLibrary.VB6Label
    Public WithEvents frGrpsAtraso As VBLibrary.VB6Frame
    Public WithEvents Label5 As VBLibrary.VB6Label
    Public WithEvents Label1 As VBLibrary.VB6Label
    Public WithEvents Frame10 As VBLibrary.VB6Frame
    Public WithEvents Label19 As VBLibrary.VB6Label
    Public WithEvents Label15 As VBLibrary.VB6Label
    Public WithEvents frIndRecFGTS As VBLibrary.VB6Frame
    Public WithEvents frIndRecGRPS As VBLibrary.VB6Frame
    Public WithEvents Frame3 As VBLibrary.VB6Frame
    Public WithEvents txCategTra As VBLibrary.VB6TextBox
    Public WithEvents txOcorrencia As VBLibrary.VB6TextBox
    Public WithEvents txClasseContrib As VBLibrary.VB6TextBox
    Public WithEvents Label6 As VBLibrary.VB6Label
    Public WithEvents Label8 As VBLibrary.VB6Label
    Public WithEvents Label11 As VBLibrary.VB6Label
    ''' <summary>
    ''' cmdGeraSefip and cmdInicTabHist are the only command buttons declared here, and any Click
    ''' handlers attach to them through WithEvents.
    ''' </summary>
    Public WithEvents cmdGeraSefip As VBLibrary.VB6CommandButton
    Public WithEvents cmdInicTabHist As VBLibrary.VB6CommandButton
    ''' <summary>
    ''' Unlike its neighbours, this field is a standard Windows Forms TabPage rather than a
    ''' VBLibrary type, so only TabPage members apply to it. SSTab1_TabPage1 and SSTab1_TabPage2 are
    ''' the same type.
    ''' </summary>
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Shape2 As VBLibrary.VB6Shape
    Public WithEvents Frame11 As VBLibrary.VB6Frame
    Public WithEvents Frame1 As VBLibrary.VB6Frame
    Public WithEvents Label4 As VBLibrary.VB6Label
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Frame8 As VBLibrary.VB6Frame
    Public WithEvents Shape5 As VBLibrary.VB6Shape
    Public WithEvents Label22 As VBLibrary.VB6Label
    Public WithEvents Frame7 As VBLibrary.VB6Frame
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents lbCodRec As VBLibrary.VB6Label
    Public WithEvents Label10 As VBLibrary.VB6Label
    Public WithEvents Frame6 As VBLibrary.VB6Frame
    Public WithEvents lstCdRec As VBLibrary.VB6ListBox
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Label9 As VBLibrary.VB6Label
    Public WithEvents Label2 As VBLibrary.VB6Label
#End Region
End Class
