' Runs the screen for eSocial S-2298 reintegration records. The competence field feeds the list of
' generations, and picking a generation fills GridHeader. Clicking a grid row loads that record
' into four editable fields through oEsoReintegracao. The toolbar handler routes edit, cancel,
' save and delete: save and delete first copy the row key from grid columns 1, 2, 3, 4 and 9 into
' oEsoReintegracao, and only on Retorno 0 do they audit and refresh. The iExclGeracao flag decides
' whether delete removes one record or a whole generation; picking a generation sets it, and edit
' or double-click clears it.
Imports VB = Microsoft.VisualBasic

Partial Friend Class f77EsoReintegracao
	Inherits VBLibrary.VB6Form

	Public WithEvents opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public WithEvents cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public WithEvents cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public WithEvents lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
	Public WithEvents txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)

	Dim midEvento As String = ""

	''' <summary>
	''' Holds the record being viewed or changed. Every handler that loads, saves or deletes first
	''' fills its key from the selected grid row. After each operation, Retorno 0 is read as
	''' success.
	''' </summary>
	Dim oEsoReintegracao As o77EsoReintegracao = New o77EsoReintegracao

	''' <summary>
	''' Set in Form_Load and checked before save (include privilege) and delete (exclude privilege).
	''' </summary>
	Dim lsUsrPrivInd As String = ""
	''' <summary>
	''' These data objects receive the session connection and database class in Form_Load; none of
	''' them is ready before that runs.
	''' </summary>
	Dim oEmp As CREmpMgr80.CRGerenciadorEmpresas = New CREmpMgr80.CRGerenciadorEmpresas

	Dim oParGlo As o77ParametroGlobalESocial = New o77ParametroGlobalESocial
	Dim oParFil As o77ParametroFilialEsocial = New o77ParametroFilialEsocial
	Dim oExclEventos As o77EsoExclEventos = New o77EsoExclEventos
	Dim oFilial As o76Filial = New o76Filial

	Dim sTipoEmpresa As String = ""
	Dim sNrInEmpresa As String = ""
	Dim iIdentifAmbiente As String = ""
	Dim sNatJuridica As String = ""

	''' <summary>
	''' Builds the designer controls and then groups them into the indexed control arrays, so
	''' handlers can address lstDados, txCampo and the buttons by index.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
		cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
		cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
		lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
		txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_000, txCampo_001, txCampo_008, txCampo_009})
		MyBase.ObjectIsInitializing = False
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub

	''' <summary>
	''' Ticks column 0 of each row that was exported (column 17 is "S") and has a return receipt in
	''' column 35. Rows that already carry a tick are left as they are. Row 0 is the header, so the
	''' loop starts at 1. A row with a date in column 1 that fails the test triggers the warning,
	''' but only once per click. For example, with rows 2 and 3 both unexported, the message appears
	''' for row 2 and row 3 is skipped silently. Empty rows are skipped with no message.
	''' </summary>
	Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
		Dim iLin As Short
		Dim iTotLin As Short
		Dim bAchou As Boolean = False
		Dim sIdEvento As String = ""

		iTotLin = GridHeader.Rows - 1
		For iLin = 1 To iTotLin
			GridHeader.Row = iLin
			GridHeader.Col = 35
			sIdEvento = GridHeader.Text

			GridHeader.Col = 17
			If GridHeader.Text = "S" And sIdEvento <> "" Then
				GridHeader.Col = 0
				GridHeader.CellPicture = picOk.Picture
			Else
				GridHeader.Col = 1
				If GridHeader.Text <> "" Then
					If Not bAchou Then
						VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", VB.MsgBoxStyle.Critical + VB.MsgBoxStyle.OKOnly, "Crítica")
						bAchou = True
					End If
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' The button index picks the list with the same index, so button 2 clears every check in
	''' lstDados(2).
	''' </summary>
	Private Sub cmdTodDes_Click(ByRef Index As Short)
		Call sMarcaDesmarcaTodos(lstDados(Index), False)
	End Sub

	Private Sub cmdTodSel_Click(ByRef Index As Short)
		Call sMarcaDesmarcaTodos(lstDados(Index), True)
	End Sub

	''' <summary>
	''' Forwards errors from the person selector to the shared error display; 16 matches the
	''' MsgBoxStyle.Critical value.
	''' </summary>
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		Dim iRetorno As Short
		iRetorno = CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
	End Sub

	''' <summary>
	''' Accepts a person from the selector only if their person-type code matches one of the entries
	''' in lstDados(2). Entries are read as code, dash, description, with the code trimmed from the
	''' text before the first dash; for example, "01 - Empregado" gives "01". A person already
	''' present in lstDados(3) is not added again.
	''' </summary>
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		On Error Resume Next

		VBLibrary.VB6Methods.DoEvents6()

		If Status Then
			Dim i As Short
			Dim iColabApt As Boolean = False

			With CRMATR1
				'Verifica se tipo Pessoa cadastrado supoe o tipo selecionado no evento do eSocial
				iColabApt = False
				' Stops at the first matching type, so a single match is enough to accept the
				' person.
				For i = 0 To lstDados(2).ListCount - 1
					If .CR_oTpPessoaCodigo = Trim(VB.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1)) Then
						iColabApt = True
						Exit For
					End If
				Next i
				If Not iColabApt Then
					VBLibrary.VB6Methods.MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", VB.MsgBoxStyle.Critical + VB.MsgBoxStyle.OKOnly, "Crítica")
					Exit Sub
				End If
				' The duplicate test reads the last ten characters of each item back as a number.
				' That only works because the line below always writes the person code at the end,
				' with width 10.
				For i = 0 To lstDados(3).ListCount - 1
					If .CR_oCodPessoa = Val(VB.Right(lstDados(3).List(i), 10)) Then
						Exit Sub
					End If
				Next i

				' The 200 spaces push the code past the visible part of the item while keeping it
				' in the text, where Right(…, 10) can read it back.
				lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & CR77Lib.oLib.CR_fAjustaDireita(CStr(.CR_oCodPessoa), 10, ""), -1)
			End With
		End If
	End Sub

	''' <summary>
	''' Dispatches toolbar buttons by key. Errors in any branch are shown and then routed to the
	''' exit label, which restores the normal mouse pointer.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo CRTBAR1_Clicado_Err
		Dim iRetorno As Short

		Select Case Button.Key
			Case "SAI"
				Me.Close()
				Exit Sub

			' Editing unlocks the four fields and clears iExclGeracao, so a later delete targets
			' the single record rather than the whole generation.
			Case "EDITA"
				Call sBloqueiaCampos(False)
				CRTBAR1.CR_SetBarra("2211100")
				iExclGeracao = False


				SSTab1.Tab = 1


			' Cancel restores the same toolbar string that Form_Load sets. Save and delete also
			' reach this branch by simulated clicks after they succeed.
			Case "CANCELA"

				Call sLimpaCampos()
				Call sBloqueiaCampos(True)
				SSTab1.Tab = 0
				CRTBAR1.CR_SetBarra("2222200")

			Case "SALVA"
				If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crInclui, 0) Then
					Exit Sub
				End If

				' The key comes from the selected grid row, and the four field values come from
				' the text boxes.
				With oEsoReintegracao
					.DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
					.HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
					.CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
					.NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
					.chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
					.IndExportacao = txCampo(0).Text
					.Exportado = txCampo(1).Text
					.indRetificacao = txCampo(8).Text
					.nrRecibo = txCampo(9).Text
					.BuscaChave()
					' Exportado is assigned again after BuscaChave, so Salva receives the value
					' typed in txCampo(1) whatever BuscaChave set.
					.Exportado = txCampo(1).Text
					.Salva(2)

					' On success the change is audited with the row key and CPF, the grid is
					' refreshed, and the fields are cleared and locked through the Cancel button.
					If .Retorno = 0 Then
						Call CR77Lib.oAudit.CR_Registra("S-2298 Reintegração/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

						Call CmdBusca_Click()

						CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCancela)
					End If
				End With


			Case "EXCLUI"
				If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crExclui, 0) Then
					Exit Sub
				End If

				' The confirmation text takes the date from the first 10 characters of the
				' selected list text and the time from characters 14 to 21.
				If iExclGeracao Then
					If VBLibrary.VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), VB.MsgBoxStyle.Question + VB.MsgBoxStyle.YesNo + VB.MsgBoxStyle.DefaultButton2, "Exclusão") <> VB.MsgBoxResult.Yes Then
						GoTo CRTBAR1_Clicado_Exit
					End If
				Else
					If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") <> VB.MsgBoxResult.Yes Then
						GoTo CRTBAR1_Clicado_Exit
					End If
				End If

				Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

				With oEsoReintegracao
					' For a whole generation the branch is 0 and the identification key is empty,
					' which leaves only date, time and company from the row.
					If iExclGeracao Then
						.DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
						.HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
						.CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
						.NroFilial = 0
						.chvIdentificacao = ""
					Else
						.DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
						.HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
						.CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
						.NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
						.chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
					End If

					.Exclui()
					If .Retorno = 0 Then
						Call CR77Lib.oAudit.CR_Registra("S-2298 Reintegração/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

						CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCancela)
						Call sLimpaCampos()
						Call sMontaGrid()
					End If
				End With

				' This refresh runs whether or not Exclui succeeded. After a generation delete,
				' the list is reloaded and the flag is reset, so the next delete acts on single
				' records.
				If iExclGeracao Then
					Call sCarregaLista()
					iExclGeracao = False
					Call sMontaGrid()
				Else
					Call CmdBusca_Click()
				End If
		End Select

CRTBAR1_Clicado_Exit:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
CRTBAR1_Clicado_Err:
		iRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume CRTBAR1_Clicado_Exit
	End Sub

	''' <summary>
	''' Wires all data objects to the session connection, sizes the grid, fills the category and
	''' link tables, starts the person selector, loads the first three lists, and finally sets the
	''' competence.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		Me.Icon = CR77LibView.FMDI.Icon

		Me.Top = 0
		Me.Left = 0

		lsUsrPrivInd = L_LIB.P_Priv.Reintegr

		CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("2222200")

		With oEsoReintegracao
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With

		With oEmp
			.CR_BDClasse = CR77LibLogin.HSIS.BDClasse
			.CR_BDConexao = CR77LibLogin.HSIS.BDConexao
			.CR_TempPath = CR77LibLogin.HSIS.DiretorioTemp
		End With

		With oFilial
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With

		oParGlo.BD = CR77LibLogin.HSIS.BDConexao
		oParGlo.TipoBanco = CR77LibLogin.HSIS.BDClasse
		oParFil.BD = CR77LibLogin.HSIS.BDConexao
		oParFil.TipoBanco = CR77LibLogin.HSIS.BDClasse

		With oExclEventos
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With

		' Row count is the grid height divided by 230 units per row; for example, a height of 4600
		' gives 20 rows, header included.
		GridHeader.Rows = CInt(GridHeader.Height / 230)
		GridHeader.Cols = 36

		' Columns 0, 15 and 19 get width 0 and so stay hidden, though column 0 still holds the
		' selection tick.
		GridHeader.set_ColWidth(0, 0)
		GridHeader.set_ColWidth(1, 1000)
		GridHeader.set_ColWidth(2, 1000)
		GridHeader.set_ColWidth(3, 1000)
		GridHeader.set_ColWidth(4, 1000)
		GridHeader.set_ColWidth(5, 2500)
		GridHeader.set_ColWidth(6, 1300)
		GridHeader.set_ColWidth(7, 1300)
		GridHeader.set_ColWidth(8, 1300)
		GridHeader.set_ColWidth(9, 1800)
		GridHeader.set_ColWidth(10, 1500)
		GridHeader.set_ColWidth(11, 2500)
		GridHeader.set_ColWidth(12, 2500)
		GridHeader.set_ColWidth(13, 1800)
		GridHeader.set_ColWidth(14, 1800)
		GridHeader.set_ColWidth(15, 0)
		GridHeader.set_ColWidth(16, 1300)
		GridHeader.set_ColWidth(17, 1300)
		GridHeader.set_ColWidth(18, 1000)
		GridHeader.set_ColWidth(19, 0)
		GridHeader.set_ColWidth(20, 3500)
		GridHeader.set_ColWidth(21, 1500)
		GridHeader.set_ColWidth(22, 4000)
		GridHeader.set_ColWidth(23, 1400)
		GridHeader.set_ColWidth(24, 1400)
		GridHeader.set_ColWidth(25, 1600)
		GridHeader.set_ColWidth(26, 1300)
		GridHeader.set_ColWidth(27, 1700)
		GridHeader.set_ColWidth(28, 3000)
		GridHeader.set_ColWidth(29, 3000)
		GridHeader.set_ColWidth(30, 2500)
		GridHeader.set_ColWidth(31, 2500)
		GridHeader.set_ColWidth(32, 1600)
		GridHeader.set_ColWidth(33, 1600)
		GridHeader.set_ColWidth(34, 1800)
		GridHeader.set_ColWidth(35, 4000)

		Dim i As Short
		For i = 0 To 35
			GridHeader.set_FixedAlignment(i, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		Next i

		' ReDim(11) gives indices 0 to 11. Index 0 is left at its default, and index 1 is a blank
		' entry with code 0.
		ReDim vtESTipoCategoria(11)

		vtESTipoCategoria(1).CodTipo = 0
		vtESTipoCategoria(1).DenTipo = ""

		vtESTipoCategoria(2).CodTipo = 1
		vtESTipoCategoria(2).DenTipo = "1-Empregado"

		vtESTipoCategoria(3).CodTipo = 2
		vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"

		vtESTipoCategoria(4).CodTipo = 3
		vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"

		vtESTipoCategoria(5).CodTipo = 4
		vtESTipoCategoria(5).DenTipo = "4-Servidor Público"

		vtESTipoCategoria(6).CodTipo = 5
		vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"

		vtESTipoCategoria(7).CodTipo = 6
		vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"

		vtESTipoCategoria(8).CodTipo = 7
		vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"

		vtESTipoCategoria(9).CodTipo = 8
		vtESTipoCategoria(9).DenTipo = "8-Estagiário"

		vtESTipoCategoria(10).CodTipo = 9
		vtESTipoCategoria(10).DenTipo = "9-Médico Residente"

		vtESTipoCategoria(11).CodTipo = 10
		vtESTipoCategoria(11).DenTipo = "10-Outros"

		' Only indices 1 to 5 are filled; 6 to 10 keep default values.
		ReDim vtESTipoVinculo(10)

		vtESTipoVinculo(1).CodTipo = 0
		vtESTipoVinculo(1).DenTipo = ""

		vtESTipoVinculo(2).CodTipo = 1
		vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"

		vtESTipoVinculo(3).CodTipo = 2
		vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"

		vtESTipoVinculo(4).CodTipo = 3
		vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"

		vtESTipoVinculo(5).CodTipo = 9
		vtESTipoVinculo(5).DenTipo = "9-Outros"

		With CRLibMatric.MATRIC
			.Cadastro = 0
			.Pessoa = 0
			.Situacao = 0
			.PermiteSelecao = True
			.TituloQuadro = "Seleção Individual"
		End With

		CRLibMatric.CR_fStartMATRIC(CRMATR1)

		SSTab2.Tab = 0

		SSTab2.set_TabVisible(0, True)
		SSTab2.set_TabVisible(1, True)
		SSTab2.set_TabVisible(2, True)
		SSTab2.set_TabVisible(3, True)

		' All four tabs were just made visible, so these checks all pass. Only lists 0 to 2 are
		' loaded here, while lstDados(3) gets its items from the person selector.
		If SSTab2.get_TabVisible(0) Then
			Call sCarregaDados(0)
		End If

		If SSTab2.get_TabVisible(1) Then
			Call sCarregaDados(1)
		End If

		If SSTab2.get_TabVisible(2) Then
			Call sCarregaDados(2)
		End If

		Call sMontaGrid()

		Call sBloqueiaCampos(True)
		Call sDefineTamCampo()

		' The competence is built as year followed by a two-digit month, where month 3 becomes
		' "03". It is set last, after the grid and fields are ready.
		txeCompet.Text = VB.Year(Today) & VBLibrary.VB6Methods.Format6(VB.Month(Today), "0#", 0, 0)
	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		On Error Resume Next

		midEvento = ""

	End Sub

	''' <summary>
	''' A click on an empty row (no date in column 1) cancels editing. Otherwise the row's record is
	''' loaded into the four fields.
	''' </summary>
	Private Sub GridHeader_Click() Handles GridHeader.Click
		On Error GoTo GridHeader_Click_Err

		Dim sIdEvento As String = ""
		Dim iRetorno As Short

		With GridHeader
			.Col = 1
			If Trim(.Text) = "" Then
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCancela)
				Exit Sub
			End If
		End With

		' When event exclusion is active, the click toggles the tick in column 0. Ticks are
		' allowed only on exported rows with a receipt in column 35, and other rows get their
		' picture cleared. The toggle compares picture handles with picOk to find out whether the
		' cell is already ticked.
		If idEvExcl And cmdExcluiEvento.Enabled Then
			GridHeader.Col = 1
			If GridHeader.Text = "" Then
				Exit Sub
			End If

			GridHeader.Col = 35
			sIdEvento = GridHeader.Text

			GridHeader.Col = 17
			If GridHeader.Text <> "S" Or sIdEvento = "" Then
				VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", VB.MsgBoxStyle.Critical + VB.MsgBoxStyle.OKOnly, "Crítica")
				GridHeader.Col = 0
				GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
			Else
				GridHeader.Col = 0
				If VBLibrary.VB6Support.GetPictureHandle6(GridHeader.CellPicture) = VBLibrary.VB6Support.GetPictureHandle6(picOk.Picture) Then
					GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
				Else
					GridHeader.CellPicture = picOk.Picture
				End If
			End If
		End If

		cmdExcluiEvento.Enabled = True

		With oEsoReintegracao
			.DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
			.HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
			.CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
			.NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
			.chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
			' The load uses the same five grid columns as save and delete. If MontaSet reports a
			' nonzero Retorno, the fields keep their previous contents.
			.TotalSet = False
			.MontaSet()

			If .Retorno <> 0 Then
				Exit Sub
			End If

			txCampo(0).Text = .IndExportacao
			txCampo(1).Text = .Exportado
			txCampo(8).Text = .indRetificacao
			txCampo(9).Text = .nrRecibo
			Call CRTBAR1.CR_SetBarra("2122200")
		End With
Saida:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub

GridHeader_Click_Err:
		iRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
		Resume Saida
		Resume
	End Sub

	''' <summary>
	''' A double-click on a filled row passes the trimmed Id.Evento in column 20 to the summary
	''' panel and shows it modeless (0). It then unlocks the fields just as Edit does.
	''' </summary>
	Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
		With GridHeader
			.Col = 1
			If Trim(.Text) = "" Then
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCancela)
				Exit Sub
			End If
			.Col = 20
			f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
			.Col = 0
			f77ESOPainelComunicacaoResumo.Show(0, Nothing)
		End With

		Call sBloqueiaCampos(False)
		CRTBAR1.CR_SetBarra("2211100")
		iExclGeracao = False
	End Sub

	''' <summary>
	''' Choosing a generation clears the fields, disables export and, if the list has items,
	''' refreshes the grid. It also sets iExclGeracao, so Delete then offers to remove the whole
	''' generation.
	''' </summary>
	Private Sub lstLista_Click() Handles lstLista.Click
		Call sLimpaCampos()

		cmdExportacao.Enabled = False

		If lstLista.ListCount > 0 Then
			Call CmdBusca_Click()
			CRTBAR1.CR_SetBarra("2212200")
			iExclGeracao = True
		End If
	End Sub

	''' <summary>
	''' True locks and False unlocks. Any single failing assignment is ignored and the rest still
	''' run.
	''' </summary>
	Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
		On Error Resume Next

		txCampo(0).Locked = pTipo 'IndExportacao
		txCampo(1).Locked = pTipo 'Exportado
		txCampo(8).Locked = pTipo 'indRetificacao
		txCampo(9).Locked = pTipo 'nrRecibo

	End Sub

	''' <summary>
	''' The three flag fields accept one character each, and the receipt field accepts 40.
	''' </summary>
	Public Sub sDefineTamCampo()

		txCampo(0).MaxLength = 1
		txCampo(1).MaxLength = 1
		txCampo(8).MaxLength = 1
		txCampo(9).MaxLength = 40

	End Sub

	Private Sub sLimpaCampos()
		txCampo(0).Text = ""
		txCampo(1).Text = ""
		txCampo(8).Text = ""
		txCampo(9).Text = ""
	End Sub

	''' <summary>
	''' Clearing also erases the header row, so every caption is rewritten into row 0. Rows is reset
	''' with the same height-based formula as Form_Load. Column 35 carries the receipt caption that
	''' the selection checks read.
	''' </summary>
	Public Sub sMontaGrid()

		GridHeader.Clear()
		GridHeader.Rows = CInt(GridHeader.Height / 230)
		GridHeader.Row = 0

		GridHeader.Row = 0

		GridHeader.Col = 0
		GridHeader.Text = "Sel."

		GridHeader.Col = 1
		GridHeader.Text = "Data"

		GridHeader.Col = 2
		GridHeader.Text = "Hora"

		GridHeader.Col = 3
		GridHeader.Text = "Cód.Emp."

		GridHeader.Col = 4
		GridHeader.Text = "Nro.Filial"

		GridHeader.Col = 5
		GridHeader.Text = "Nome Filial"

		GridHeader.Col = 6
		GridHeader.Text = "CPF"

		GridHeader.Col = 7
		GridHeader.Text = "NIS"

		GridHeader.Col = 8
		GridHeader.Text = "Matr.Mitadex"

		GridHeader.Col = 9
		GridHeader.Text = "Identificação Pessoa"

		GridHeader.Col = 10
		GridHeader.Text = "Matr.eSocial"

		GridHeader.Col = 11
		GridHeader.Text = "Tipo Categoria"

		GridHeader.Col = 12
		GridHeader.Text = "Tipo Vínculo"

		GridHeader.Col = 13
		GridHeader.Text = "Início Intervalo Geração"

		GridHeader.Col = 14
		GridHeader.Text = "Final Intervalo Geração"

		GridHeader.Col = 15
		GridHeader.Text = ""

		GridHeader.Col = 16
		GridHeader.Text = "Selecionado"

		GridHeader.Col = 17
		GridHeader.Text = "Exportado"

		GridHeader.Col = 18
		GridHeader.Text = "Evento"

		GridHeader.Col = 19
		GridHeader.Text = ""

		GridHeader.Col = 20
		GridHeader.Text = "Id.Evento"

		GridHeader.Col = 21
		GridHeader.Text = "Retificação"

		GridHeader.Col = 22
		GridHeader.Text = "Nro. Recibo"

		GridHeader.Col = 23
		GridHeader.Text = "Id.Ambiente"

		GridHeader.Col = 24
		GridHeader.Text = "Proc.Emissão"

		GridHeader.Col = 25
		GridHeader.Text = "Versão Proc.Emissão"

		GridHeader.Col = 26
		GridHeader.Text = "Tp.Inscr."

		GridHeader.Col = 27
		GridHeader.Text = "Nr.Inscrição"

		GridHeader.Col = 28
		GridHeader.Text = "Nome Trabalhador"

		GridHeader.Col = 29
		GridHeader.Text = "Tipo Reintegração"

		GridHeader.Col = 30
		GridHeader.Text = "Nro. Proc. Judicial"

		GridHeader.Col = 31
		GridHeader.Text = "Nro. Lei Anistia"

		GridHeader.Col = 32
		GridHeader.Text = "Data Efetivo Retorno"

		GridHeader.Col = 33
		GridHeader.Text = "Data Efeito"

		GridHeader.Col = 34
		GridHeader.Text = "Ind.Pagto.Juizo"

		GridHeader.Col = 35
		GridHeader.Text = "Nro. Recibo"

	End Sub

	''' <summary>
	''' Each change to the competence text, keystrokes included, reloads the generation list.
	''' </summary>
	Private Sub txeCompet_Change() Handles txeCompet.Change
		Call sCarregaLista()
	End Sub


End Class
