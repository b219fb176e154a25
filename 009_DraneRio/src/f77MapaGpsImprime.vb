' Prints one of two company-filtered reports through a report manager object that Form_Load
' creates. Toolbar clicks either close the form or call sImprime, which logs on, picks the report
' file and filters by the first option button, and runs it. Errors are shown in a message box and
' the mouse pointer is reset.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77MapaGpsImprime
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Created only in Form_Load, so sImprime depends on the form having loaded first.
	''' </summary>
	Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		optOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOpc_000, optOpc_001})
		Me.ObjectIsInitializing = False
	End Sub
	
	Private Sub sImprime()
		
		' Any runtime error jumps to ExibeErr, which shows it and resumes at ErrorHandler so the
		' hourglass is always cleared.
		On Error GoTo ExibeErr
		Dim sSelFormula As String = ""
		Dim x As Short
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)
        '-------------------------------------------------------------------------
        Report1.LogOnServer(CR77Lib.CR_oRegConexao.FonteDados, CR77Lib.CR_oRegConexao.UserID, CR77Lib.CR_oRegConexao.UserPWD)
        ' The first option filters the GPS_MAPA table with report rpmgps; any other choice filters
        ' MATRICULA_EXTERNA with rpmsgp.
        If optOpc(0).Value Then
            ' Doubling single quotes keeps a value such as O'Brien a valid quoted literal inside
            ' the formula.
            sSelFormula = "{GPS_MAPA.CodEmpresa} = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
            Report1.SelectionFormula = sSelFormula
            Report1.SetFormula("NomEmpr= '" & Replace(CR77LibLogin.HSIS.NomeEmpresa, "'", "''") & "'", 0)
            Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rpmgps", False, 0)
        Else
            sSelFormula = "{MATRICULA_EXTERNA.MTECODEMPRESA} = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
            Report1.SelectionFormula = sSelFormula
            Report1.SetFormula("NomEmpr= '" & Replace(CR77LibLogin.HSIS.NomeEmpresa, "'", "''") & "'", 0)
            Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rpmsgp", False, 0)
        End If
        '----------------------------------------------------------------------
        If Not Report1.Action(1) Then
            x = CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
        End If

' The normal path also falls through here.
ErrorHandler: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
ExibeErr: 
		x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Impressão", 0)
		Resume ErrorHandler
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		On Error GoTo ExibeErr
		Dim x As Short
		
		' Keys other than SAI and IMPRIME do nothing.
		Select Case button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
			Case "IMPRIME"
				Call sImprime()
		End Select
		
ErrorHandler: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
ExibeErr: 
		x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume ErrorHandler
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		Call CR77LibView.CR_s76CenterForm(Me)
		Report1 = New CRRelMgr80.CRGerenciadorRelatorios()
		Call CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)
		Call CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
		Call CRTBAR1.CR_SetBarra("0000001")
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub
End Class
