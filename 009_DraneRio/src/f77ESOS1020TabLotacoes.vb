' Designer-side part of a VB6-style form, declaring its private state fields and indexed control
' arrays of labels, text boxes, option buttons and masked edit boxes.
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports System.DateTime
Imports HGeraXML2_4_02

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1020TabLotacoes
    Inherits VB6Form
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    Private X As Short, w As Short
    ''' <summary>
    ''' The shared As clause makes both fields Boolean, so each starts as False.
    ''' </summary>
    Private bHistAnterior, iExclGeracao As Boolean
    ''' <summary>
    ''' Declared without bounds, so it stays Nothing until assigned or resized.
    ''' </summary>
    Private vtESTipoLotacao() As TD_ESTipoLotacao
    Private vtESTipoInscricao() As TD_ESTipoInscricao
    ''' <summary>
    ''' All three fields are Object and start as Nothing.
    ''' </summary>
    Private dtIniValidade, HdtIniValidade, HdtFimValidade As Object
    Private HtpLotacao As Short
    Private iFilialResp As Short

	'Requerido por el Diseñador de Windows Forms
	Private components As System.ComponentModel.IContainer

    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public txcampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public optAlteracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
End Class
