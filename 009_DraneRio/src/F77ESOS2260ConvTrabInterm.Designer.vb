<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77EsoS2260ConvTrabInterm
    Inherits VBLibrary.VB6Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
    Public cmdPLst1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public WithEvents txCampo_009 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_008 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
    Public WithEvents opRet_000 As VBLibrary.VB6OptionButton
    Public WithEvents opRet_001 As VBLibrary.VB6OptionButton
    Public WithEvents cmdTodDes_000 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_000 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_000 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodDes_001 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_001 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_001 As VBLibrary.VB6CheckedListBox
    Public WithEvents lstDados_002 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodDes_002 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_002 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodDes_004 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_004 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_004 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdPLst1_000 As VBLibrary.VB6CommandButton

    Private midEvento As String = ""
    Private oHistConvInterm As o77HistConvInterm = New o77HistConvInterm()
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    Private oESOS2260CvTrInt As o77ESOS2260CvTrInt = New o77ESOS2260CvTrInt()
    Private oParGlo As o77ParametroGlobalESocial = New o77ParametroGlobalESocial()
    Private oParFil As o77ParametroFilialEsocial = New o77ParametroFilialEsocial()
    Private oExclEventos As o77EsoExclEventos = New o77EsoExclEventos()
    Private lsUsrPrivInd As String = ""
    Private X As Short
    Public oEmp As CREmpMgr80.CRGerenciadorEmpresas = New CREmpMgr80.CRGerenciadorEmpresas()
    Private oFilial As o76Filial = New o76Filial()
    Private iExclGeracao As Boolean
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""
    Private vtESTipoCategoria() As TD_ESTipoCategoria
    Private vtESTipoVinculo() As TD_ESTipoVinculo
    Private iFilialResp As Short
    Private idEvExcl As Boolean
    Private dtIniValidade As Object
    Private iIdentifAmbiente As String = ""
    Private sNatJuridica As String = ""
    Private iTipoMatricula As Short
    Private lCodPessoa As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_000, opRet_001})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_004, cmdTodDes_003, cmdTodDes_002, cmdTodDes_001, cmdTodDes_000})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_004, cmdTodSel_003, cmdTodSel_002, cmdTodSel_001, cmdTodSel_000})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_004, lstDados_003, lstDados_002, lstDados_001, lstDados_000})
        cmdPLst1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPLst1_000})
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
