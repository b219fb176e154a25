' Form state for the benefit event screen, whose constructor wraps individually designed controls
' into indexed control arrays and whose disposal releases designer components before the base
' form.
Partial Friend Class f77EsoS2400BenefPrevid
    Inherits VBLibrary.VB6Form

    Private midEvento As String = ""
    Private oEsoS2400BnPrv As o77EsoS2400BenPrevid = New o77EsoS2400BenPrevid
    Private lsUsrPrivInd As String = ""
    Public oEmp As CREmpMgr80.CRGerenciadorEmpresas = New CREmpMgr80.CRGerenciadorEmpresas
    Private oParGlo As o77ParametroGlobalESocial = New o77ParametroGlobalESocial()
    Private oParFil As o77ParametroFilialEsocial = New o77ParametroFilialEsocial()
    Private oExclEventos As o77EsoExclEventos = New o77EsoExclEventos()
    Private oFilial As o76Filial = New o76Filial
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""
    Private iIdentifAmbiente As String = ""
    Private sNatJuridica As String = ""

    ''' <summary>
    ''' Array positions follow list order, not name suffixes: opRet(0) is opRet_001 and txCampo(2)
    ''' is txCampo_008.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_000, txCampo_001, txCampo_008, txCampo_009})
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
            ' Runs in Finally so the base form is disposed even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
