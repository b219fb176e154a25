' Designer half of a form that builds its controls, then groups separately declared option buttons
' and text boxes into control arrays while the base form's initializing flag is set, and disposes
' the component container before the base form. It also holds per-form fields and helper objects
' created with each instance.
Option Explicit On

Imports VB = Microsoft.VisualBasic


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOPainelComunicacaoeSocial
    Inherits VBLibrary.VB6Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Filled in InitializeComponents from the individual controls in initializer order
    ''' (optOrdem_001 before optOrdem_000), so these are Nothing until that call.
    ''' </summary>
    Public optOrdem As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public optAmbiente As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public WithEvents txCampo_005 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_004 As VBLibrary.VB6TextBox
    Public WithEvents optOrdem_000 As VBLibrary.VB6OptionButton
    Public WithEvents optOrdem_001 As VBLibrary.VB6OptionButton

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponents()


        'Add any initialization after the InitializeComponents() call

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOrdem = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOrdem_001, optOrdem_000})
        optAmbiente = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optAmbiente_001, optAmbiente_000})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_001, txCampo_000, txCampo_003, txCampo_005, txCampo_004})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            ' In Finally so the base form is disposed even if releasing components throws.
            MyBase.Dispose(Disposing)
        End Try
    End Sub

#End Region


#Region " Procedimentos Diversos "

    Dim lCodPessoa As Integer
    ''' <summary>
    ''' Starts empty rather than Nothing.
    ''' </summary>
    Dim lsUsrPrivInd As String = ""

#End Region

    Dim x As Short
    Dim oParFil As New o77ParametroFilialEsocial

    'Ou para EMPRESA, idem.
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    'Ou FILIAL.
    Dim oFilial As New o76Filial

End Class
