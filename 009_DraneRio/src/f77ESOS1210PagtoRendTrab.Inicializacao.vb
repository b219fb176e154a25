' A VB6-style form that creates its working objects as fields when it is built, and groups its
' designer controls into indexed control arrays. The constructor calls InitializeComponents. That
' method sets ObjectIsInitializing to True while the designer controls are created and wrapped in
' arrays, then sets it back to False. Dispose releases the designer components and then the base
' form.
Friend Partial Class f77ESOS1210PagtoRendTrab
    Inherits VBLibrary.VB6Form

    Private midEvento                   As String = ""

    Private oEsoS1210RendTrab           As New o77EsoS1210RendTrab
    Private oEsoS1210RendTrabPag        As New o77EsoS1210RendTrabPag
    Private oEsoS1210RendTrabPagI       As New o77EsoS1210RendTrabPagI
    Private oEsoS1210RendTrabPagP       As New o77EsoS1210RendTrabPagP
    Private oEsoS1210RendTrabPagR       As New o77EsoS1210RendTrabPagR

    Private oDep                        As New o76Dependente
    ''' <summary>
    ''' oEmp is the only Public field here, so code outside the form can reach it; like the other
    ''' objects, it is created together with the form.
    ''' </summary>
    Public oEmp                         As New CREmpMgr80.CRGerenciadorEmpresas  'Objeto p/controle das empresas
    Private oParGlo                     As New o77ParametroGlobalESocial
    Private oParFil                     As New o77ParametroFilialEsocial
    Private oFilial                     As New o76Filial
    Private oExclEventos                As New o77EsoExclEventos

    ''' <summary>
    ''' These string settings start empty rather than Nothing, so code that reads them before they
    ''' are assigned gets an empty string.
    ''' </summary>
    Private sParam                      As String = ""
    Private lsUsrPrivInd                As String = ""
    Private sTipoEmpresa                As String = ""
    Private sNrInEmpresa                As String = ""
    Private iIdentifAmbiente            As String = ""
    Private sNatJuridica                As String = ""

    <DebuggerNonUserCode()>
    Public Sub New()
        ' The base VB6Form constructor runs first, so the base form exists before
        ' InitializeComponents builds the controls.
        MyBase.New()
        InitializeComponents()
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_001})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so managed components must
            ' not be touched then; components is Nothing if the designer created none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs even if disposing components throws, so the base form is always released.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
