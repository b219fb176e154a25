' Sets up the main MDI window's menu control arrays and keeps its eSocial state current: on each
' timer tick it reloads the environment parameter, rewrites the caption suffix, chooses which XML
' indicator to show, prepares the lot folders and may call CR_77GeraLoteXML. Toolbar buttons reuse
' the menu click handlers by item number. Moving or resizing the window stores the current screen
' index in CR77LibView.FMDINroTela through GetPosMonitor.
Imports VBLibrary
Imports VBLibrary.Compatibility
Imports VBLibrary.Events
Imports VBLibrary.Message
Imports VBLibrary.Screen
Imports VBLibrary.VB6BaseForms
Imports VBLibrary.VBRUN
Imports CR77Lib.CR77Lib
Imports CR77Lib.CR77LibAtendE
Imports VBLibrary.Support.API.User32
Imports VBLibrary.Support.File
Imports VBLibrary.Support.API.Shell32
Imports CR77LibDados


Imports System.Globalization
Imports CR77LibDP
Imports CR77LibTrab
Imports CR77LibEsoc
Imports CR77Lib


Partial Friend Class MDIObteLorial
    Inherits VBLibrary.VB6MdiForm

    ''' <summary>
    ''' Reused by every tick of tmrMsgXML, which overwrites its connection, company, branch and
    ''' sequence fields before calling MontaSet.
    ''' </summary>
    Private oParFil As New o77ParametroFilialEsocial

#Region "[Código dos Windows]"

    ''' <summary>
    ''' The toolbar calls mnuArqOpc_Click with 0 and 6, matching the suffixes here, so keep this
    ''' numbering in step with those calls.
    ''' </summary>
    Public WithEvents mnuArqOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_003 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_004 As VBLibrary.VB6Menu
    Public WithEvents mnuArqOpc_006 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_001 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpcParam_000 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpcParam_001 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpcParam_002 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_004 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_005 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_006 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_008 As VBLibrary.VB6Menu
    Public WithEvents mnuCadOpc_009 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_001 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_004 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_006 As VBLibrary.VB6Menu
    Public WithEvents mnuRescOpc_000 As VBLibrary.VB6Menu
    Public WithEvents mnuRescOpc_001 As VBLibrary.VB6Menu
    Public WithEvents mnuRescOpc_002 As VBLibrary.VB6Menu
    Public WithEvents mnuOperOpc_008 As VBLibrary.VB6Menu
    Public WithEvents mnueSocialTipoEventos_000 As VBLibrary.VB6Menu
    Public WithEvents mnueSocTabelas_000 As VBLibrary.VB6Menu
    Public WithEvents mnueSocTabelas_001 As VBLibrary.VB6Menu
    Public WithEvents mnueSocTabelas_002 As VBLibrary.VB6Menu
    Public WithEvents mnueSocTabelas_003 As VBLibrary.VB6Menu
    Public WithEvents mnueSocTabelas_004 As VBLibrary.VB6Menu
    Public WithEvents mnueSocTabelas_005 As VBLibrary.VB6Menu
    Public WithEvents mnueSocTabelas_006 As VBLibrary.VB6Menu
    Public WithEvents mnueSocTabelas_007 As VBLibrary.VB6Menu
    Public WithEvents mnueSocTabelas_008 As VBLibrary.VB6Menu
    Public WithEvents mnueSocTabelas_009 As VBLibrary.VB6Menu
    Public WithEvents mnueSocTabelas_010 As VBLibrary.VB6Menu
    Public WithEvents mnueSocialTipoEventos_001 As VBLibrary.VB6Menu
    Public WithEvents mnueSocEventos_000 As VBLibrary.VB6Menu
    Public WithEvents mnueSocEventos_001 As VBLibrary.VB6Menu
    Public WithEvents mnueSocEventos_002 As VBLibrary.VB6Menu
    Public WithEvents mnueSocEventos_004 As VBLibrary.VB6Menu

    ''' <summary>
    ''' Construction chains to the base and then to InitializeComponents, which reads every numbered
    ''' menu field to build the arrays.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        mnuArqOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuArqOpc_000, mnuArqOpc_002, mnuArqOpc_003, mnuArqOpc_004, mnuArqOpc_006})
        mnuCadOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuCadOpc_000, mnuCadOpc_001, mnuCadOpc_002, mnuCadOpc_004, mnuCadOpc_005, mnuCadOpc_006, mnuCadOpc_008, mnuCadOpc_009, mnuCadOpc_011})
        mnuCadOpcParam = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuCadOpcParam_000, mnuCadOpcParam_001, mnuCadOpcParam_002})
        mnuOperOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuOperOpc_000, mnuOperOpc_001, mnuOperOpc_002, mnuOperOpc_004, mnuOperOpc_006, mnuOperOpc_008})
        mnuRescOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuRescOpc_000, mnuRescOpc_001, mnuRescOpc_002})
        mnueSocialTipoEventos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnueSocialTipoEventos_000, mnueSocialTipoEventos_001, mnueSocialTipoEventos_002, mnueSocialTipoEventos_004, mnueSocialTipoEventos_006, mnueSocialTipoEventos_007, mnueSocialTipoEventos_009, mnueSocialTipoEventos_011, mnueSocialTipoEventos_013})
        mnueSocTabelas = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnueSocTabelas_000, mnueSocTabelas_001, mnueSocTabelas_002, mnueSocTabelas_003, mnueSocTabelas_004, mnueSocTabelas_005, mnueSocTabelas_006, mnueSocTabelas_007, mnueSocTabelas_008, mnueSocTabelas_009, mnueSocTabelas_010})
        mnueSocEventos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnueSocEventos_000, mnueSocEventos_001, mnueSocEventos_002, mnueSocEventos_004, mnueSocEventos_006, mnueSocEventos_008, mnueSocEventos_010, mnueSocEventos_012, mnueSocEventos_014, mnueSocEventos_016, mnueSocEventos_018, mnueSocEventos_020})
        mnueSocMensal = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnueSocMensal_000, mnueSocMensal_001, mnueSocMensal_002, mnueSocMensal_003, mnueSocMensal_004, mnueSocMensal_005, mnueSocMensal_006, mnueSocMensal_007, mnueSocMensal_009, mnueSocMensal_011, mnueSocMensal_013, mnueSocMensal_015, mnueSocMensal_017})
        mnueSocialTipoEventosCadINI = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnueSocialTipoEventosCadINI_001, mnueSocialTipoEventosCadINI_002})
        mnuHistOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuHistOpc_000})
        mnuRelatOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuRelatOpc_000})
        mnuCustomOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuCustomOpc_000})
        mnuAjuOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuAjuOpc_000, mnuAjuOpc_002})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The components container is disposed only on an explicit Dispose, and the Finally runs the
    ''' base form's cleanup even if that throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

    Private Sub tmrMsgXML_Timer() Handles tmrMsgXML.Timer
        ' Any failure below, such as a bad path in MkDir, jumps to trata_erro. There the timer is
        ' switched off while the message box is open, so further ticks cannot stack more boxes,
        ' and then switched back on, so the message returns on later ticks until the path
        ' parameter changes.
        On Error GoTo trata_erro

        ' While the eSocial menu is disabled, the caption and folders are left untouched.
        If Not (mnueSocial.Enabled) Then
            Exit Sub
        End If

        'leo parametros
        oParFil.BD = CR77LibLogin.HSIS.BDConexao
        oParFil.TipoBanco = CR77LibLogin.HSIS.BDClasse
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        ' The branch number comes from eSocial company parameter 1, and Val turns any non-numeric
        ' text into 0.
        oParFil.FilNroFilial = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        ' The stored value is taken only when Retorno is 0; any other result falls back to "0".
        If oParFil.Retorno = 0 Then
            gTipoAmbAtualeSocial = oParFil.FilConteudoParam
        Else
            gTipoAmbAtualeSocial = "0"
        End If

        ' Both suffixes are stripped before one is appended, so repeated ticks never stack them. A
        ' value of 1 gives " (Produção)", and any other value, including the fallback "0", gives
        ' the restricted/homologation suffix.
        Me.Caption = Replace(Me.Caption, " (Produção)", "")
        Me.Caption = Replace(Me.Caption, " (Produção restrita/Homologação)", "")
        Me.Caption = Me.Caption & If(gTipoAmbAtualeSocial = 1, " (Produção)", " (Produção restrita/Homologação)")


        ' A missing XML folder is only created on this tick; the indicators and lot folders are
        ' handled from the next tick on.
        If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) <> "" Then
            ' Dir6 with the *.xml pattern returns a name only when something matches, so with no
            ' XML files both indicators are hidden and no lot work is done.
            If VB6Methods.Dir6(gCaminhoGeraXMLeSocial & "*.xml", FileAttribute.Directory) <> "" Then
                ' Company parameter 6 selects the mode: "N" shows txtXML, "S" shows txtXMLauto,
                ' and anything else hides both. The parameter is fetched again for each test.
                If CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 6) = "N" Then
                    Me.txtXML.Visible = True
                    Me.txtXMLauto.Visible = False
                ElseIf CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 6) = "S" Then
                    Me.txtXML.Visible = False
                    Me.txtXMLauto.Visible = True
                Else
                    Me.txtXML.Visible = False
                    Me.txtXMLauto.Visible = False
                End If
                ' Each level is checked before MkDir so that existing folders are left alone. The
                ' appended "Lotes\" names have no leading separator, so gCaminhoGeraLOTEeSocial
                ' must end with one.
                If VB6Methods.Dir6(gCaminhoGeraLOTEeSocial, FileAttribute.Directory) = "" Then
                    MkDir(gCaminhoGeraLOTEeSocial)
                End If
                If VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & "Lotes\", FileAttribute.Directory) = "" Then
                    MkDir(gCaminhoGeraLOTEeSocial & "Lotes\")
                End If
                If VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & "Lotes\Recebidos\", FileAttribute.Directory) = "" Then
                    MkDir(gCaminhoGeraLOTEeSocial & "Lotes\Recebidos\")
                End If
                If VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & "Lotes\Enviados\", FileAttribute.Directory) = "" Then
                    MkDir(gCaminhoGeraLOTEeSocial & "Lotes\Enviados\")
                End If
                ' Automatic lot generation runs only in mode "S" with XML files present, and it
                ' repeats on every tick that meets both conditions.
                If CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 6) = "S" Then
                    Call CR_77GeraLoteXML(False, Nothing)
                End If
            Else
                Me.txtXML.Visible = False
                Me.txtXMLauto.Visible = False
            End If

        Else
            MkDir(gCaminhoGeraXMLeSocial)
        End If

    Exit Sub
trata_erro:

        tmrMsgXML.Enabled = False
        VB6Methods.MsgBox6("Parâmetro do caminho de geração e/ou envio de arquivos XML inválido!" & vbCrLf & Err.Description, MsgBoxStyle.Information, "Parâmetros eSocial")
        tmrMsgXML.Enabled = True


    End Sub

    ''' <summary>
    ''' Each key is mapped to an existing menu handler and item number, so the toolbar and the menu
    ''' run the same code; unlisted keys do nothing.
    ''' </summary>
    Private Sub Toolbar_ButtonClick(ByVal Button As VBLibrary.VB6Button) Handles Toolbar.ButtonClick

        Select Case Button.Key

            ' Saida
            Case "SAI"
                mnuArqOpc_Click(6)

            Case "EMPRESA"
                mnuArqOpc_Click(0)

            ' Calendario
            Case "CALENDAR"
                Me.MousePointer = MousePointerConstants.vbHourglass
                CR77Lib.I_dArgRet = CR77Lib.oCalend.CR_GetData("")
                Me.MousePointer = MousePointerConstants.vbDefault

            ' Calculdora Windows
            Case "CALC"
                Me.MousePointer = MousePointerConstants.vbHourglass
                ' The calculator is started only when CR_f76Executando("Calculadora") returns
                ' False, so repeated clicks do not open extra copies.
                If Not CR77LibWAPI.CR_f76Executando("Calculadora") Then
                    Shell("calc.exe", AppWinStyle.NormalFocus)
                End If
                Me.MousePointer = MousePointerConstants.vbDefault

            ' Ajudas
            Case "AJUDA"
                mnuAjuOpc_Click(0)

            ' Processamento mensal
            Case "CAGED"
                mnuOperOpc_Click(0)

            ' GPS
            Case "SEFIP"
                mnuOperOpc_Click(4)

            'Monitor
            Case "PAINEL"
                mnueSocialTipoEventos_Click(11)


        End Select

    End Sub
    Private Sub MDIObteLorial_LocationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.LocationChanged
        GetPosMonitor()
    End Sub

    ''' <summary>
    ''' GetPosMonitor runs first, so FMDINroTela is already current when CR_s76SetaImgFundo is
    ''' called with HSIS.CustomID.
    ''' </summary>
    Private Sub MDIObteLorial_Resize() Handles MyBase.Resize

        GetPosMonitor()
        Call CR77LibView.CR_s76SetaImgFundo(HSIS.CustomID)

    End Sub
    ''' <summary>
    ''' With two or more screens, the window counts as the screen, by its position in AllScreens,
    ''' that holds the window's centre.
    ''' </summary>
    Private Sub GetPosMonitor()

        ' Example: a 1000x600 window at (1500, 100) has its centre at (2000, 400). With two
        ' side-by-side screens 1920 pixels wide, FromPoint returns the second screen, so
        ' FMDINroTela becomes 1. With a single screen it is set to 0 without any lookup.
        If System.Windows.Forms.Screen.AllScreens.Count >= 2 Then
            Dim ptCentro As New System.Drawing.Point(Me.Location.X + (Me.Size.Width \ 2), Me.Location.Y + (Me.Size.Height \ 2))
            CR77LibView.FMDINroTela = CShort(Array.IndexOf(System.Windows.Forms.Screen.AllScreens, System.Windows.Forms.Screen.FromPoint(ptCentro)))
        Else
            CR77LibView.FMDINroTela = 0
        End If

    End Sub
End Class
