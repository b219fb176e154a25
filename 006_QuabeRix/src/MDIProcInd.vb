' Acts as the application's main MDI window, bootstrapping from the command line, letting the user
' pick a company and tracking which monitor holds the window. On load it initialises the library
' and the user's company list, then either starts scheduled processing or shows a notice, and ends
' the process either way; any failure unloads the form. Choosing a company pushes its code into
' the registry, module, audit and parameter objects. Unload closes the shared database connection
' on HSIS, and the probe helpers treat a query error as "does not exist".
Imports VB = Microsoft.VisualBasic

Partial Class MDIProcInd
    Inherits VBLibrary.VB6MdiForm
	
	Private mNroTela As Short = 0
    Private fModuloBloqueado As Boolean
    Private fErroCargaMDI As Boolean
    Private iTempo As Short
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    Private oAFDMgr As New o77AFDGerenciador
    Private oCadDisp As New o77CadDissollelor
    Private sArquivo As String = ""

    Private IndJust As Short

    Public mnuArqOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
Public mnuCadOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
Public mnuOperOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
Public mnuOperProcOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
Public mnuUtilOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
Public mnuRelatOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
Public mnuCustomOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
Public mnuAjuOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)

#Region "VB6 Control Event Handlers"
Private Sub cbEmpresa_Click() Handles cbEmpresa.Click
        stBar.Panels(2).Text = ""
        cbEmpresa.ListIndex = cbEmpresa.SelectedIndex
        ' The combo text must contain "-": the code is the trimmed text before the first dash and
        ' the name the text after it, so "01 - Filial Norte" gives code "01" and name "Filial
        ' Norte".
        HSIS.CodEmpresa = Trim(VB.Left(cbEmpresa.Text, InStr(cbEmpresa.Text, "-") - 1))
        HSIS.NomeEmpresa = Trim(Mid(cbEmpresa.Text, InStr(cbEmpresa.Text, "-") + 1))

        ' Status bar, registry and shared objects are updated only when company initialisation
        ' succeeds; otherwise the panel stays blank and the picker stays visible.
        If (CR_f77IniciaEmpresa() = True) Then
            stBar.Panels(2).Text = HSIS.CodEmpresa & "-" & HSIS.NomeEmpresa
            With oRegistry
                .CR_HKEY = crKey_HKEY_LOCAL_MACHINE
                .CR_PermanentKey = "SOFTWARE"
                .CR_SubKey = "Mitadex\" & HSIS.VERSAO
                ' The last selection is kept per version under HKLM\SOFTWARE\Mitadex\<VERSAO>.
                Call .CR_GravaValor("UltimaSelecao", "Empresa", HSIS.CodEmpresa)
            End With
            With oModObj
                .CR_NroWSAtual = HSIS.NroEstacao
                .CR_CodEmpresa = HSIS.CodEmpresa
                .CR_TipoRestricao = oSegMgr.CR_TipoRestricao(HSIS.CodEmpresa)
            End With
            oAudit.CR_aCodEmpresa = HSIS.CodEmpresa
            ' These run after the company code is stored, since the key check and point parameters
            ' are read for HSIS.CodEmpresa.
            Call fVerificaChaveCripto()
            L_LIB.oRegParam = CR_f77GetParamPonto(HSIS.CodEmpresa)
            picSelEmp.Visible = False
            CalcEmExecucao = False
End If
End Sub
Private Sub cmdFechaPic_Click() Handles cmdFechaPic.Click
        picSelEmp.Visible = False
End Sub
#End Region
    Private Sub MDIForm_Load() Handles MyBase.Load
        Dim iResp As Short
        ' Any error goes to ErrLoadMDI, which shows it and then falls through into AbortaCargaMDI.
        On Error GoTo ErrLoadMDI

        Call CR77LibView.CR_s76SetMDI(Me)

        fErroCargaMDI = False 'Abortar o programa se ocorrer erro na Carga da MDI
        picSelEmp.Visible = False

        ' Both library initialisation and loading the user's companies must succeed; if either
        ' fails, control jumps to the abort path.
        If CR_f77Inicializa(iResp, Command(), 0) = True Then
            L_LIB.I_sPrivilegiosCustom = Command()
            If CR_f76CarregaEmpresasUsuario() = True Then
                Call fBuscaChaveClienteNaMitadex()
                ' The version shown is gVersaoLicenca with every "777" replaced by "800".
                stBar.Panels(5).Text = "Versão: " & gVersaoLicenca.Replace("777", "800")

                ' Processing starts only when a debugger is attached or the trimmed, upper-cased
                ' command line contains "/S"; both branches stop the process with End.
                If System.Diagnostics.Debugger.IsAttached = True Or InStr(Trim(UCase(gsCommand)), "/S") > 0 Then
                    ' processamento agendado
                    bProcessamentoAutomatico = True
                    f80Processa.Show()
                    End
                Else
                    MsgBox("Rotina permite somente o processamento agendado", MsgBoxStyle.Information, "AVISO")
                    End
                End If

                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbArrow
                Me.Show()
                Exit Sub
            End If
        End If
        GoTo AbortaCargaMDI

ErrLoadMDI:
        iResp = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Carga da MDI", 0)

AbortaCargaMDI:
        ' Marks the load as failed before the form unloads itself.
        fErroCargaMDI = True
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbArrow
        VBLibrary.VB6Methods.Unload6(Me)
    End Sub
    Private Sub MDIForm_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Errors are ignored so the cursor is restored even if the connection is already closed or
        ' Nothing.
        On Error Resume Next

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        With HSIS
            .BDConexao.Close()
            .BDConexao = Nothing
        End With

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbArrow
    End Sub

    Function fSeJaExisteTabela(pTabela As String) As Boolean
        On Error GoTo ErrExists

        ' Succeeds only if the query runs; a missing table raises an error and the handler returns
        ' False.
        Call HSIS.BDConexao.Execute("SELECT * FROM " & pTabela, , 0)

        fSeJaExisteTabela = True

ExitExists:
        Exit Function

ErrExists:
        fSeJaExisteTabela = False
        Resume ExitExists
    End Function

    Function fVerificaSP() As Boolean
        Dim fOk As Boolean = True
        fVerificaSP = fOk
    End Function

    Function fSeJaExisteColuna(pTabela As String, pColuna As String) As Boolean
        On Error GoTo ErrExists

        ' Same probe for one column: an error from the query, such as an unknown column, yields
        ' False.
        Call HSIS.BDConexao.Execute("SELECT " & pColuna & " FROM " & pTabela, , 0)

        fSeJaExisteColuna = True

ExitExists:
        Exit Function

ErrExists:
        fSeJaExisteColuna = False
        Resume ExitExists
    End Function

    Private Sub MDIPonto_LocationChanged(sender As Object, e As System.EventArgs) Handles Me.LocationChanged
        Call GetPosMonitor()
    End Sub
    Private Sub MDIPonto_Resize() Handles MyBase.Resize
        Call GetPosMonitor()
        ' Each resize also reapplies the background image for the current CustomID.
        Call CR_s76SetaImgFundo(HSIS.CustomID)
    End Sub
    Private Sub GetPosMonitor()
        ' With one monitor the index is always 0.
        If Screen.AllScreens.Count >= 2 Then
            ' The monitor index is the position in AllScreens of the screen holding the window's centre.
            Dim ptCentro As New System.Drawing.Point(Me.Location.X + (Me.Size.Width \ 2), Me.Location.Y + (Me.Size.Height \ 2))
            ' For example a window at X=1800 and 400 wide has its centre at X=2000, so with a
            ' 1920-wide first screen the point falls on the next screen in AllScreens.
            FMDINroTela = CShort(Array.IndexOf(Screen.AllScreens, Screen.FromPoint(ptCentro)))
        Else
            FMDINroTela = 0
        End If
    End Sub
End Class
