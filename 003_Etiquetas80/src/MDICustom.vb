' Main MDI window of the label program: it loads the session, lets the user pick a company and
' opens the label forms from an indexed menu. On load it initialises the package and loads the
' user's allowed companies, then shows itself, or unloads itself if any step fails. The company
' panel (picSelEmp) saves the chosen company into HSIS, the registry and oModObj. Menu handlers
' get an Index from control arrays built when the form is created.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6MdiForm

Partial Friend Class MDICustom
    Inherits VB6MdiForm

    ''' <summary>
    ''' The numbered menu items are grouped into indexed arrays, so mnuEtiquetaOpcao indexes 0–3
    ''' match the cases in mnuEtiquetaOpcao_Click.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        mnuArqSelEmp = New VB6ControlArray(Of VB6Menu)(New VB6Menu() {mnuArqSelEmp_000})
        mnuArqOpc = New VB6ControlArray(Of VB6Menu)(New VB6Menu() {mnuArqOpc_000})
        mnuEtiquetaOpcao = New VB6ControlArray(Of VB6Menu)(New VB6Menu() {mnuEtiquetaOpcao_000, mnuEtiquetaOpcao_001, mnuEtiquetaOpcao_002, mnuEtiquetaOpcao_003})
        mnuAjuOpc = New VB6ControlArray(Of VB6Menu)(New VB6Menu() {mnuAjuOpc_003})
        Me.ObjectIsInitializing = False
    End Sub

    Private Sub cbEmpresa_Click() Handles cbEmpresa.Click
        Me.cbEmpresa.ListIndex = Me.cbEmpresa.SelectedIndex
        Me.stBar.Panels(2).Text = ""
        ' The text must hold a hyphen: "01 - Matriz" gives code "01" and name "Matriz".
        HSIS.CodEmpresa = Trim$(VB.Left$(Me.cbEmpresa.Text, InStr(Me.cbEmpresa.Text, "-") - 1))
        HSIS.NomeEmpresa = Trim$(VB.Mid$(Me.cbEmpresa.Text, InStr(Me.cbEmpresa.Text, "-") + 1))
        ' If this fails, the panel stays open, the status panel stays cleared, and nothing is
        ' saved.
        If CR_f77IniciaEmpresa() Then
            Me.stBar.Panels(2).Text = HSIS.CodEmpresa & "-" & HSIS.NomeEmpresa
            With oRegistry
                .CR_HKEY = CRRegMgr80.crEnumTipoHKEY.CR_HKEY_LOCAL_MACHINE
                .CR_PermanentKey = "SOFTWARE"
                .CR_SubKey = "Mitadex\" & HSIS.VERSAO
                ' The choice is saved as UltimaSelecao/Empresa under
                ' HKEY_LOCAL_MACHINE\SOFTWARE\Mitadex\<version>.
                Call .CR_GravaValor("UltimaSelecao", "Empresa", HSIS.CodEmpresa)
            End With
            With oModObj
                .CR_NroWSAtual = HSIS.NroEstacao
                .CR_CodEmpresa = HSIS.CodEmpresa
                .CR_TipoRestricao = oSegMgr.CR_TipoRestricao(HSIS.CodEmpresa)
            End With
            Me.picSelEmp.Visible = False
            Exit Sub
        End If

    End Sub

    Private Sub cmdFechaPic_Click() Handles cmdFechaPic.Click
        Me.picSelEmp.Visible = False
    End Sub

    Private Sub MDIForm_Load() Handles MyBase.Load

        On Error GoTo AcessoError
   
        'inicializa serviço de telas MDI
        Call CR_s76SetMDI(Me)
        Me.picSelEmp.Visible = False

        'Inicializa pacote
        If CR_f77Inicializa(PrevInstance(), Command(), 0) Then
            'Carrega as empresas autorizadas ao usuário
            If CR_f76CarregaEmpresasUsuario() Then
                ' With no branches on file, error 149 is shown and the form unloads.
                If oModObj.CR_fCadFilialVazio() Then
                    Call oErr.CR_Msg(149, vbCritical, "Inicialização")
                    GoTo AcessoFim
                End If
                ' The fourth label option is hidden unless the custom ID is CST0083, which also
                ' builds its restriction filters.
                Me.mnuEtiquetaOpcao(3).Visible = False
                Select Case HSIS.CustomID
                    Case "CST0083"
                        Me.mnuEtiquetaOpcao(3).Visible = True
                        Call B_FiltrosNovo.sMonta_Restricao_EFL_Novo(Me, True)
                End Select
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Me.Show()
                Exit Sub
            End If
        End If
        ' A failed init step falls through to the cleanup, which resets the pointer and unloads
        ' this form.
        GoTo AcessoFim

AcessoError:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Carga da MDI", 0)
AcessoFim:
        CR_sExibeMsg(1, "")
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        VB6Methods.Unload6(Me)

    End Sub

    Private Sub MDIForm_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
    End Sub

    Private Sub mnuAjuOpc_Click(ByRef Index As Short)
        Dim ftelasessao As New f77InfoSessao
        Me.picSelEmp.Visible = False
        ' Show(1) opens the session window as a modal dialog.
        ftelasessao.Show(1)
    End Sub

    Private Sub mnuArqOpc_Click(ByRef Index As Short)
        VB6Methods.Unload6(Me)
    End Sub

    Private Sub mnuArqSelEmp_Click(ByRef Index As Short)
        Select Case Index
            Case 0
                ' Changing company is refused while any child form is open.
                If Not ActiveForm Is Nothing Then
                    VB6Methods.MsgBox6("Feche todas as telas para selecionar Empresa!", vbCritical, "Seleção")
                Else
                    Me.picSelEmp.Visible = True
                End If
        End Select
    End Sub

    Private Sub mnuEtiquetaOpcao_Click(ByRef Index As Short)

        ' All four forms are created on every click, but only the one matching Index is shown.
        fEtiqAltSal1 = New fEtiqAltSal
        fEtiqCTPS1 = New fEtiqCTPS
        fEtiqHFer1 = New fEtiqHFer
        frmEiquetaModelo61821 = New frmEiquetaModelo6182
        Me.picSelEmp.Visible = False
        Select Case Index
            Case 0
                fEtiqAltSal1.Show()
            Case 1
                fEtiqHFer1.Show()
            Case 2
                fEtiqCTPS1.Show()
            Case 3
                frmEiquetaModelo61821.Show()
        End Select
        Exit Sub

    End Sub

End Class
