Partial Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

    Private components As System.ComponentModel.IContainer
    Public opTipoEvento As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
    Public WithEvents opTipoEvento_001 As VBLibrary.VB6OptionButton
    Public WithEvents opTipoEvento_000 As VBLibrary.VB6OptionButton
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_008 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_009 As VBLibrary.VB6TextBox
    Public WithEvents cmdTodDes_004 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_004 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_004 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodDes_000 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_000 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_000 As VBLibrary.VB6CheckedListBox
    Public WithEvents lstDados_001 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodSel_001 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodDes_001 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_002 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodDes_002 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_002 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
    Public WithEvents opRet_001 As VBLibrary.VB6OptionButton
    Public WithEvents opRet_000 As VBLibrary.VB6OptionButton
    Public WithEvents txcampo_004 As VBLibrary.VB6TextBox

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opTipoEvento = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTipoEvento_001, opTipoEvento_000})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_000, txCampo_001, txCampo_008, txCampo_009, txcampo_004})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_004, cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_004, cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_004, lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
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

End Class
