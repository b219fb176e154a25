' Prints the eSocial branch-parameter report for the logged-in company, covering either every
' branch or the single branch given through NroFilial. NroFilial must be set before the form
' loads, because Form_Load reads it to enable or disable the single-branch option. The toolbar's
' IMPRIME button logs on, builds the selection formula from the chosen option, passes the company
' name and runs the report, while any error is shown and the cursor restored.
Partial Friend Class f77ParametroFilialESocialImprime
	Inherits VBLibrary.VB6Form
	
	Private Report1 As CRRelMgr80.CRGerenciadorRelatorios
	
	''' <summary>
	''' Stays zero, meaning no branch, unless NroFilial is assigned.
	''' </summary>
	Private mNroFilial As Short

	Public optOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	
	Public WriteOnly Property NroFilial() As Short
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	
	Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo Erro_InfHoleriteEvento
		Select Case button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
			Case "IMPRIME"
				Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
				Report1.LogOnServer(CR77Lib.CR_oRegConexao.FonteDados, CR77Lib.CR_oRegConexao.UserID, CR77Lib.CR_oRegConexao.UserPWD)

				If optOpc(0).Value Then
					' Apostrophes are doubled so a quote in the company code cannot close the
					' formula's string literal early.
					Report1.SelectionFormula = "{PARAMETRO_ESOCIAL_FILIAL.parFilCodEmpresa} = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
				Else
					' With branch 3 this appends "and {PARAMETRO_ESOCIAL_FILIAL.parFilNroFilial} =
					' 3" to the company filter.
					Report1.SelectionFormula = "{PARAMETRO_ESOCIAL_FILIAL.parFilCodEmpresa} = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "' and {PARAMETRO_ESOCIAL_FILIAL.parFilNroFilial} = " & mNroFilial
				End If

				Report1.SetFormula("NomEmpr= '" & Replace(CR77LibLogin.HSIS.NomeEmpresa, "'", "''") & "'", 1)

				Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rpprfe", False, 0)
				' A False result is reported with the manager's own code and message rather than
				' through the error handler.
				If Report1.Action(1) = False Then
					Call CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
				End If
		End Select
Fim:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
Erro_InfHoleriteEvento: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		' Resuming at Fim restores the default cursor even after an error.
		Resume Fim
	End Sub
	
	
	Private Sub Form_Load() Handles MyBase.Load
		CR77LibView.CR_s76CenterForm(Me)
		' IMPRIME uses Report1, so it depends on this having run.
		Report1 = New CRRelMgr80.CRGerenciadorRelatorios
		Call CR77LibRelats.CR_s77SetRPreviewDim(Report1, "Parâmetros de Filial")
		Me.CRTBAR1.CR_MostraTitulo((CR77LibLogin.HSIS.MostraTituloTBar))
		Me.CRTBAR1.CR_SetBarra("0000001")
		' The single-branch option is unusable when no branch was given.
		If mNroFilial = 0 Then
			Me.optOpc.Item(1).Enabled = False
		Else
			Me.optOpc.Item(1).Enabled = True
		End If
	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		optOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOpc_000, optOpc_001})
		Me.ObjectIsInitializing = False
	End Sub
End Class
