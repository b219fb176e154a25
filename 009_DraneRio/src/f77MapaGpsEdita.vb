#If Not (REMOTESERVER) Then
#If CRSS80 Then
Imports CRSql80
Imports CRLib80
Imports CREmpMgr80
Imports CRSelMat80
Imports CRPLst80
'
#End If
#If CRCS80 Then
Imports CRSql
Imports CRLib
Imports CREmpMgr
Imports CRSelMat
Imports CRPLst
#End If
#End If

Partial Friend Class f77MapaGpsEdita
#If Not (REMOTESERVER) Then
	Inherits VBLibrary.VB6Form
#End If
#If Not (REMOTESERVER) Then

	'UPGRADE_NOTE: Object oGpsMapa may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
	Dim oGpsMapa As New o77GpsMapa
	Dim lfModoEdicao As Short 'Indica se esta em modo edicao  0 = Nao 1= Sim
	Dim lfTbVz As Short
	Dim lfLoading As Short

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		cmdPlst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPlst_000, cmdPlst_001})
		cmdOper = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdOper_000, cmdOper_003, cmdOper_004})
		MyBase.ObjectIsInitializing = False
	End Sub

	Private Sub cbFilial_Click() Handles cbFilial.Click
		If cbFilial.Text = "TODAS" Then
			P_MpNroFilial = 0
		Else
			' Val reads only the leading number of the item text, so "12 - Centro" gives 12. Text
			' with no leading number gives 0, the same as "TODAS".
			P_MpNroFilial = CShort(Val(cbFilial.Text))
		End If

		' Save refuses an empty txCodLotacao, so clearing it here forces the user to pick a
		' lotação again after changing the branch.
		txCodLotacao.Text = ""
		lblNomeLotacao.Caption = ""
	End Sub

	Private Sub cmdIncProx_Click() Handles cmdIncProx.Click
		If CR_f76ChecaUsrPriv(P_Priv.CadGRPS, crePrivInclui, 0) = True Then
			If lfModoEdicao Then
				If MsgBox6("Salva os dados?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.Yes Then
					cmdOper_Click(4)
				End If
			End If
			P_MpModoAbre = True
			sMostraTela(1)
		End If
	End Sub

	Private Sub cmdOper_Click(ByRef Index As Short)
		On Error GoTo Trata_Erro
		Select Case Index
			Case 0 'Saida
				Me.Close()
			Case 3 '  Cacelar
				' lfModoEdicao is cleared before Close so that Form_QueryUnload does not ask to
				' save the record being abandoned.
				If lfModoEdicao = 1 Then
					lfModoEdicao = 0
					Me.Close()
				Else
					cmdOper(4).Enabled = False
					cmdOper(3).Enabled = False
					' No Case in sMostraTela matches 0, so this rereads and shows the current
					' record without changing the button states.
					sMostraTela(0)
					lfModoEdicao = 0
				End If
			Case 4 '  Salva
				If lfModoEdicao = 0 Then
					Exit Sub
				End If

				'Verifica Privilegio do Usuario
				If CR_f76ChecaUsrPriv(P_Priv.CadGRPS, crePrivInclui, 0) = False Then
					' Without insert privilege, Save falls back to Cancel, which closes the form
					' while in edit mode.
					cmdOper_Click(3)
					Exit Sub
				End If

				If Trim(txCodLotacao.Text) = "" Then
					' Both text boxes are disabled, so focus goes to the picker button next to the
					' empty field.
					Call oErr.CR_Msg(24, 16, "Crítica")
					cmdPlst(0).SetFocus()
					Exit Sub
				End If

				If Trim(txCodGPS.Text) = "" Then
					Call oErr.CR_Msg(24, 16, "Crítica")
					cmdPlst(1).SetFocus()
					Exit Sub
				End If

				'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				MousePointer = VBRUN.MousePointerConstants.vbHourglass

				With oGpsMapa
					.CodEmpresa = HSIS.CodEmpresa
					.NroFilial = P_MpNroFilial
					.CodLotacao = P_MpCodLotacao
					.codGPS = P_MpCodGPS
					.BuscaChave()
					' The extra parentheses pass a copy, so Salva cannot change lfModoEdicao here.
					.Salva((lfModoEdicao))
					' Return codes 1 and 2 show no message, but they still skip the audit entry
					' and the redisplay below, which run only on 0.
					If .Retorno > 2 Then
						Call oErr.CR_Msg(.Retorno, 16, "Salva")
					End If
				End With

				' Example audit text: "Mapa GPS/Inclui/Empresa/Filial/Lotação/GPS.:
				' 01/3/L10/2100".
				If oGpsMapa.Retorno = 0 Then
					Call oAudit.CR_Registra("Mapa GPS/" & "Inclui" _
					 & "/Empresa/Filial/Lotação/GPS.: " _
					 & HSIS.CodEmpresa _
					 & "/" & CStr(P_MpNroFilial) _
					 & "/" & P_MpCodLotacao _
					 & "/" & CStr(P_MpCodGPS))

					'Exibe dados do Cadastro para
					'confirmacao do usuario
					Call sMostraTela(3)
				End If

				'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				MousePointer = VBRUN.MousePointerConstants.vbDefault

		End Select
		Exit Sub

Trata_Erro:
		Select Case Index
			Case 4
				Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Atualização")
				' After reporting the error, Cancel closes the form if it is still in edit mode.
				cmdOper_Click(3)
		End Select
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub

	Private Sub cmdPlst_Click(ByRef Index As Short)

		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		MousePointer = VBRUN.MousePointerConstants.vbHourglass

		PL1.DBClasse = HSIS.BDClasse
		PL1.DBConexao = HSIS.BDConexao
		' PL1 sends this index back in PL1_Change, so the chosen values go to the right field.
		PL1.Indice = Index
		Select Case Index
			Case 0 ' LOTAÇÃO
				PL1.Tipo = crePickList
				PL1.Titulo = "Lotação"
				' Single quotes are doubled so the code value cannot end the SQL string early. The
				' lotação list is filtered by P_EmpLotac, not by the chosen branch.
				PL1.Sql = "LOTACAO WHERE lotCodEmpresa='" & Replace(P_EmpLotac, "'", "''") & "' AND lotHabilitado=0"
				PL1.Campo1 = "lotCodLotacao"
				PL1.Campo2 = "lotDenominacao"
				PL1.SqlOrdCod = "ORDER BY lotCodLotacao ASC"
				PL1.SqlOrdAlfa = "ORDER BY lotDenominacao ASC"

			Case 1 '  Rota GPRS
				PL1.Tipo = crePickList
				PL1.Titulo = "Cód. GRPS"
				PL1.Campo1 = "grpCodGRPS"
				PL1.Campo2 = "grpDenominacao"
				' A NULL grpHabilitado is treated as enabled.
				PL1.Sql = "GPRS WHERE grpCodEmpresa='" & Replace(HSIS.CodEmpresa, "'", "''") & "' AND (grpHabilitado = 0 OR grpHabilitado Is Null)"
				PL1.SqlOrdCod = "ORDER BY grpCodGRPS ASC"
				PL1.SqlOrdAlfa = "ORDER BY grpDenominacao ASC"

		End Select
		PL1.Ativa()
	End Sub

	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo Trata_Erro
		Select Case Button.Key
			Case "SAI" '  Saida
				Call cmdOper_Click(0)
			Case "SALVA" '  Salva
				Call cmdOper_Click(4)
			Case "CANCELA" '  Cacelar
				Call cmdOper_Click(3)
		End Select
LblSai:
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

Trata_Erro:
		Dim X As Short
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		' Resume goes back to LblSai so the mouse pointer is always reset.
		Resume LblSai
	End Sub

	Private Sub Form_Load() Handles MyBase.Load
		On Error GoTo Trata_Erro


		CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("0001100")

		'UPGRADE_WARNING: Couldn't resolve default property of object Me.Icon. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object FMDI.Icon. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Me.Icon = FMDI.Icon

		'UPGRADE_WARNING: Couldn't resolve default property of object Me. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Call CR_s76CenterForm(Me)

		With oGpsMapa
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With

		lblNomeLotacao.Caption = ""
		lblNomeGPS.Caption = ""

		Call oModObj.CR_sCarregaFiliais(cbFilial, 2)

		' When P_MpModoAbre is False the form opens for a new entry with the first branch
		' selected. Otherwise it selects the branch stored in P_MpNroFilial and shows that record.
		If P_MpModoAbre = False Then
			cbFilial.ListIndex = 0
			sMostraTela(1)
			cmdIncProx.Enabled = True
		Else
			Dim I As Short
			For I = 0 To cbFilial.ListCount - 1
				If CShort(cbFilial.ItemData(I)) = P_MpNroFilial Then
					cbFilial.ListIndex = I
					Exit For
				End If
			Next I
			sMostraTela(0)
		End If

		Exit Sub

Trata_Erro:
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Carga Tela Edição")
		Me.Close()
		Exit Sub
	End Sub

	Private Sub sMostraTela(pOper As Short)
		On Error GoTo Trata_Erro

		'Exibe dados do Registro
		'        1 - Inclui (Branco)
		'        2 - Limpa Tela (Branco)
		'        3 - Exibe Registro

		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		MousePointer = VBRUN.MousePointerConstants.vbHourglass

		Select Case pOper
			Case 1 'Inclui (Branco)
				cmdOper(4).Enabled = True
				cmdOper(3).Enabled = True
				' lfModoEdicao = 1 lets Save go ahead and makes closing ask whether to save.
				lfModoEdicao = 1
				lfLoading = True
				cbFilial.Enabled = True
				cmdPlst(0).Enabled = True
				cmdPlst(1).Enabled = True
				cbFilial.SetFocus()
				'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				MousePointer = VBRUN.MousePointerConstants.vbDefault

				Exit Sub
			Case 2 'Limpa tela (Branco)
				lfTbVz = True
				lfLoading = True
				txCodLotacao.Text = ""
				lblNomeLotacao.Caption = ""
				txCodGPS.Text = ""
				lblNomeGPS.Caption = ""
				cbFilial.Enabled = False
				cmdPlst(0).Enabled = False
				cmdPlst(1).Enabled = False
				cmdOper(4).Enabled = True
				cmdOper(3).Enabled = True
				lfModoEdicao = 0
				' Jumps past the record read, leaving the fields blank.
				GoTo LblSai
			Case 4
				cmdOper(4).Enabled = False
				cmdOper(3).Enabled = False
				lfModoEdicao = 0
			Case 3 'exibe codigo quando abre para edição/consulta
				lfTbVz = False
				cmdOper(4).Enabled = False
				cmdOper(3).Enabled = False
				lfModoEdicao = 0
		End Select

		lfLoading = True
		With oGpsMapa
			.CodEmpresa = HSIS.CodEmpresa
			.NroFilial = P_MpNroFilial
			.CodLotacao = P_MpCodLotacao
			.codGPS = P_MpCodGPS
			.TotalSet = False
			.MontaSet()

			' Any nonzero Retorno counts as a read error, and the fields keep their previous
			' contents.
			If .Retorno Then
				oErr.CR_Msg(.Retorno, 16, "Leitura")
				'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			Else
				Dim I As Short
				' This search starts at index 1, so the first list entry is never selected here.
				For I = 1 To cbFilial.ListCount - 1
					If CShort(cbFilial.ItemData(I)) = P_MpNroFilial Then
						cbFilial.ListIndex = I
						Exit For
					End If
				Next

				txCodLotacao.Text = .CodLotacao
				lblNomeLotacao.Caption = .LDenominacao
				txCodGPS.Text = CStr(.codGPS)
				lblNomeGPS.Caption = .DenomGPS

				cbFilial.Enabled = False
				cmdPlst(0).Enabled = False
				cmdPlst(1).Enabled = False

			End If

		End With

LblSai:
		lfLoading = False
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

Trata_Erro:
		' A result of 5 from CR_TrataErros continues at the statement after the failing one. Any
		' other result ends the display.
		If oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela") = 5 Then
			Resume Next
		End If
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub

	'UPGRADE_WARNING: Form event Form.QueryUnload has new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="309B136A-0D33-43AC-9844-7ED73ED1BBB6"'
	Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
		If lfModoEdicao Then
			If MsgBox6("Salva os dados?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.Yes Then
				cmdOper_Click(4)
				' Cancel = 1 keeps the form open after saving, so the saved record stays on
				' screen. Answering No closes the form without saving.
				Cancel = 1
			End If
		End If
	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		On Error Resume Next
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		MousePointer = VBRUN.MousePointerConstants.vbHourglass


		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub

	Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
		' When Status is False nothing is copied, and the earlier selections stay.
		If Not Status Then
			'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		Select Case Indice
			Case 0 'LOTAÇÃO
				txCodLotacao.Text = CStr(PL1.Retorno1)
				lblNomeLotacao.Caption = CStr(PL1.Retorno2)
				' Save reads P_MpCodLotacao and P_MpCodGPS, not the text boxes, so these
				' assignments are what gets stored.
				P_MpCodLotacao = CStr(PL1.Retorno1)
			Case 1 '  Rota GPRS
				txCodGPS.Text = CStr(PL1.Retorno1)
				lblNomeGPS.Caption = CStr(PL1.Retorno2)
				P_MpCodGPS = CShort(txCodGPS.Text)

		End Select

		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub

	Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
		Call oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
#End If
End Class
