' Prints a data dictionary report through a report manager object. The toolbar handler either
' unloads the form or calls sImprime, which builds a selection formula from the option buttons and
' the all-tables check box on DIC_Tabelas. It then sets formulas for database type and table
' order, picks a report file and runs it. OrdemEmissao should be set before printing, since
' mIndOrd decides the order formula.
Option Strict Off
Option Explicit On

Friend Class DIC_TabelaImprime
	''' <summary>
	''' Value 1 gives the formula TabOrdem= 1; any other value, including the default 0, gives
	''' TabOrdem= 0.
	''' </summary>
	Private mIndOrd As Short
	Public opRel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public optOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		opRel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRel_002, opRel_001, opRel_000})
		optOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOpc_000, optOpc_001})
		Me.ObjectIsInitializing = False
	End Sub

	Public WriteOnly Property OrdemEmissao() As Short
		Set(ByVal Value As Short)
			mIndOrd = Value
		End Set
	End Property
	Private Sub sImprime()
		On Error GoTo Imprime_Erro
		Dim oRPT As CRRelMgr80.CRGerenciadorRelatorios
		oRPT = New CRRelMgr80.CRGerenciadorRelatorios
		Dim vSelFor As String
		vSelFor = ""
		Me.MousePointer = 11
        If optOpc(1).Value = True Then
            ' Quotes are doubled so a name like O'Neil stays inside the quoted literal.
            vSelFor = "{DCN_TABELA.tabNome} = '" & Replace(gvNomeTabela, "'", "''") & "'"
        End If
        If DIC_Tabelas.chkTodas.Value = 0 Then
            ' With both filters this yields "{DCN_TABELA.tabNome} = 'X' AND {DCN_TABELA.tabTipo} =
            ' 0".
            If vSelFor <> "" Then vSelFor = vSelFor & " AND "
            vSelFor = vSelFor & "{DCN_TABELA.tabTipo} = 0"
        End If

		oRPT.SubreportToChange = ""
        oRPT.LogOnServer(CRLibCnx.HDIC.DSN, CRLibCnx.HDIC.UsrBD, CRLibCnx.HDIC.UsrPWD)
		oRPT.SelectionFormula = vSelFor
        oRPT.SetFormula("NomEmpr= 'Dicionário de Dados'", 0)

        ' Types 0 and 1 give TpDadoSelec 0, while 2 and 4 give 1; any other type leaves formulas 1
        ' and 2 unset.
        If CRLibCnx.HDIC.BDTipo = 0 Then
            oRPT.SetFormula("TpBanco= 0", 1)
            oRPT.SetFormula("TpDadoSelec= 0", 2)
        ElseIf CRLibCnx.HDIC.BDTipo = 1 Then
            oRPT.SetFormula("TpBanco= 1", 1)
            oRPT.SetFormula("TpDadoSelec= 0", 2)
        ElseIf CRLibCnx.HDIC.BDTipo = 2 Then
            oRPT.SetFormula("TpBanco= 2", 1)
            oRPT.SetFormula("TpDadoSelec= 1", 2)
        ElseIf CRLibCnx.HDIC.BDTipo = 4 Then
            oRPT.SetFormula("TpBanco= 4", 1)
            oRPT.SetFormula("TpDadoSelec= 1", 2)
        End If

        If mIndOrd = 1 Then
            oRPT.SetFormula("TabOrdem= 1", 3)
        Else
            oRPT.SetFormula("TabOrdem= 0", 3)
        End If

		Dim fImpPorPadrao As Short
		fImpPorPadrao = 0
        If opRel(0).Value = True Then
            oRPT.ReportFileName = CRLibCnx.I_sSisPath & "RELATS\rdtbgr_o.rpt"
        ElseIf opRel(1).Value = True Then 
            oRPT.ReportFileName = CRLibCnx.I_sSisPath & "RELATS\rdestr_o.rpt"
        Else
            oRPT.ReportFileName = CRLibCnx.I_sSisPath & "RELATS\Custom\rdindc_o.rpt"
        End If
		GoTo Imprime_Acao

Imporet: 
		' Reached only when the custom report fails; fImpPorPadrao = 1 stops a second retry.
		oRPT.ReportFileName = CRLibCnx.I_sSisPath & "RELATS\rdindc_o.rpt"
		fImpPorPadrao = 1

Imprime_Acao: 
		If Not oRPT.Action(1) Then
            If (opRel(2).Value = True) And (fImpPorPadrao = 0) Then
                GoTo Imporet
            End If
			Call oErr.CR_ExibeErros(oRPT.CodErro, oRPT.MsgErro, vbCritical, "Impressão", 0)
		End If

Imprime_Exit: 
		Me.MousePointer = 0
		Exit Sub

Imprime_Erro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Impressão", 0)
		' Resuming at Imprime_Exit restores the mouse pointer even after an error.
		Resume Imprime_Exit

	End Sub
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo CRTBAR1_Erro

		Select Case Button.Key
			Case "SAI"
				VBLibrary.VB6Methods.Unload6(Me)
				Exit Sub
			Case "IMPRIME"
                sImprime()
		End Select

CRTBAR1_Exit: 
		Me.MousePointer = 0
		Exit Sub

CRTBAR1_Erro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
		Resume CRTBAR1_Exit
	End Sub

	Private Sub Form_Load() Handles MyBase.Load

        Top = (VisualBasic6_Support.Screen6.Height - Height) / 2
        Left = (VisualBasic6_Support.Screen6.Width - Width) / 2

        CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
        CRTBAR1.CR_SetBarra("0000001")

        If Trim(gvNomeTabela) = "" Then
            ' Disabling this option keeps the name filter from running with a blank table name.
            optOpc(1).Enabled = False
        End If

    End Sub
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
	End Sub
End Class
