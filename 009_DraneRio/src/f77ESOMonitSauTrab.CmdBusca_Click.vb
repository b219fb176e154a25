' Event handlers of the form that lists health-monitoring records (event S-2220) for one
' generation and lets the user edit, delete, mark or open exams for them. CmdBusca_Click splits
' the line chosen in lstLista into date, time and branch keys, fills the shared oEsoMonitSau
' object with them and copies each record it returns into GridHeader. Other handlers read the keys
' back from that grid by fixed column index, so the column order written in CmdBusca_Click must
' match every TextMatrix and Col read below. Save and delete run through oEsoMonitSau and then
' call CmdBusca_Click to rebuild the grid.
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOMonitSauTrab
	Inherits VBLibrary.VB6Form
	
	
	Private Sub CmdBusca_Click() Handles CmdBusca.Click
		Dim I As Short
		Dim J As Short
		
		Dim mDesCategori As String
		Dim mDesVinculo As String
		Dim mDesTpASO As String
		Dim mDesResASO As String
		
		mDesCategori = ""
		mDesVinculo = ""
		mDesTpASO = ""
		mDesResASO = ""
		On Error GoTo ErrorHandler
		
		Call sMontaGrid()
		
		I = 0
		SSTab1.Tab = 0
		With oEsoMonitSau
			' lstLista.Text is fixed-width: characters 1-10 are the date, 14-21 the time and 25-28
			' the branch number. CShort raises an error if no line is selected.
			.DataGeracao = Left(lstLista.Text, 10)
			.HoraGeracao = Mid(lstLista.Text, 14, 8)
			.CodEmpresa = HSIS.CodEmpresa
			.NroFilial = CShort(Mid(lstLista.Text, 25, 4))
			If midEvento <> "" Then
				.idEvento = midEvento
			Else
				.idEvento = ""
			End If
			' With TotalSet on, MontaSet opens the record set. Retorno 0 means a current record
			' exists, LeProximo moves to the next one, and the loop ends when Retorno becomes
			' non-zero.
			.TotalSet = True
			.MontaSet()
			If .Retorno = 0 Then
				Call sAlinhaCamposDetalhe()
				' Keeps only the header row before adding data rows.
				GridHeader.Rows = 1
				Do While .Retorno = 0
					I = I + 1
					
					mDesCategori = ""
					mDesVinculo = ""
					mDesTpASO = ""
					mDesResASO = ""
					
					' Looks up the category code in entries 1 to 10 of the table. With no match
					' the grid cell stays empty.
					For J = 1 To 10
						If .ESTipoCategoria = vtESTipoCategoria(J).CodTipo Then
							mDesCategori = vtESTipoCategoria(J).DenTipo
							Exit For
						End If
					Next 
					
					For J = 1 To 10
						If .ESTipoVinculo = vtESTipoVinculo(J).CodTipo Then
							mDesVinculo = vtESTipoVinculo(J).DenTipo
							Exit For
						End If
					Next 
					
					' Any ASO type other than 1 to 4 leaves its cell empty, and the same applies
					' to results other than 1 and 2.
					Select Case .tpASO
						Case 1
							mDesTpASO = "1-Periódico"
						Case 2
							mDesTpASO = "2-Retorno"
						Case 3
							mDesTpASO = "3-Mudança Função"
						Case 4
							mDesTpASO = "4-Pontual"
					End Select
					
					Select Case .resultadoASO
						Case 1
							mDesResASO = "1-Apto"
						Case 2
							mDesResASO = "2-Inapto"
					End Select
					
					' The leading vbTab leaves column 0 empty for the selection picture. The grid
					' then holds the date in column 1, time 2, company 3, branch 4, key 9,
					' Exportado 17, worker name 28, dtASO 29, ASO type text 30 and nrReciboRetorno
					' 42.
					GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab & mDesCategori & vbTab & mDesVinculo & vbTab & Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & "" & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & Format6(.dtASO, "dd/mm/yyyy", 0, 0) & vbTab & mDesTpASO & vbTab & mDesResASO & vbTab & .nisResponsavelMonit & vbTab & .nrCRMRespMonit & vbTab & .ufCRMRespMonit & vbTab & .codCNESServSau & vbTab & .frmCttServSau & vbTab & .emailServSau & vbTab & .nomeMedico & vbTab & "" & vbTab & .nrCRM & vbTab & .ufCRM & vbTab & .nrReciboRetorno, -1)
					
					.LeProximo()
				Loop 
				
				' With fewer than 14 records, the row count is set to fill the grid height at 230
				' per row. For example, a height of 3450 gives 15 rows, and the rows past the data
				' stay blank.
				If I < 14 Then
					GridHeader.Rows = CInt(GridHeader.Height / 230)
				End If
				
				' Export is enabled only when at least one record was read.
				If I > 0 Then
					cmdExportacao.Enabled = True
				Else
					cmdExportacao.Enabled = False
				End If
			End If
		End With
		
NormalExit: 
		' Reached both on normal completion and through Resume after an error, so the pointer is
		' always reset.
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
ErrorHandler: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CmdBusca_Click", 0)
		Resume NormalExit
	End Sub
	
	Private Sub cmdExames_Click() Handles cmdExames.Click
		' When a padding row is selected, the failing conversion is reported and the form is not
		' opened. The ASO type cell left empty for type 0 (admissional) is read as 0.
		On Error GoTo ErrorHandler
		
		f77ESOMonitSauTrabExames.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
		f77ESOMonitSauTrabExames.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
		f77ESOMonitSauTrabExames.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
		f77ESOMonitSauTrabExames.CR_NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
		
		f77ESOMonitSauTrabExames.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
		f77ESOMonitSauTrabExames.CR_NroMatricula = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 8))
		
		' Columns 28 to 30 hold the name, ASO date and ASO type text. The type number is taken
		' from the first character of the text, such as "3" from "3-Mudança Função".
		f77ESOMonitSauTrabExames.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
		
		f77ESOMonitSauTrabExames.CR_dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 29)
		f77ESOMonitSauTrabExames.CR_tpASO = CShort(Val(Left(GridHeader.TextMatrix(GridHeader.RowSel, 30), 1)))
		
		' Opens the exams form as a modal window.
		f77ESOMonitSauTrabExames.Show(1, Nothing)
		Exit Sub
		
ErrorHandler: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "cmdExames_Click", 0)
	End Sub
	
	Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
		Dim I As Short
		Dim mzSelecionado As Boolean
		Dim mzChecked As String
		
		mzSelecionado = False
		mzChecked = ""
		
		' Column 0 gets the picOk picture only on rows whose Exportado column (17) is "S" and
		' whose return receipt column (42) is not empty.
		For I = 1 To CShort(GridHeader.Rows - 1)
			GridHeader.Row = I
			
			GridHeader.Col = 42
			mzChecked = GridHeader.Text
			GridHeader.Col = 17
			
			If GridHeader.Text = "S" And mzChecked <> "" Then
				GridHeader.Col = 0
				GridHeader.CellPicture = picOk.Picture
			Else
				GridHeader.Col = 1
				' A non-empty date in column 1 marks a real record rather than a padding row.
				' mzSelecionado keeps the warning to one message per click.
				If GridHeader.Text <> "" Then
					If Not mzSelecionado Then
						MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", 16, "Crítica")
						mzSelecionado = True
					End If
				End If
			End If
		Next 
	End Sub
	
	Private Sub cmdTodDes_Click(ByRef Index As Short)
		
		Call sMarcaDesmarcaTodos(lstDados(Index), False)
		
	End Sub
	
	Private Sub cmdTodSel_Click(ByRef Index As Short)
		
		Call sMarcaDesmarcaTodos(lstDados(Index), True)
		
	End Sub

	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		Dim lRetorno As Short
		
		' Passes errors from the CRMATR1 control to the common error display and ignores the
		' return value.
		lRetorno = oErr.CR_ExibeErros(CodErro, Descricao, vbCritical, "Seleção de Matrícula", Tipo)

	End Sub
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		' With Resume Next, any failure in the lookups below is skipped without a message.
		On Error Resume Next
		
		Dim I As Short
		Dim bReg As Boolean
		
		DoEvents6()
		
		If Status Then
			With CRMATR1
				
				bReg = False
				For I = 0 To lstDados(2).ListCount - 1
					' Each lstDados(2) item starts with "code - text". The trimmed part before the
					' first "-" is compared with the person-type code. An item with no "-" makes
					' Left get a negative length, and Resume Next skips that error.
					If .CR_oTpPessoaCodigo = Trim(Left(lstDados(2).List(I), InStr(lstDados(2).List(I), "-") - 1)) Then
						bReg = True
						Exit For
					End If
				Next 
				
				If Not bReg Then
					MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", vbCritical, "Crítica")
				Else
					For I = 0 To lstDados(3).ListCount - 1
						' A person already in lstDados(3) is not added twice. The comparison reads
						' the last 10 characters of each item.
						If .CR_oCodPessoa = Val(Right(lstDados(3).List(I), 10)) Then
							Exit Sub
						End If
					Next 
					' The person code is appended at the end of the item after 200 spaces, so the
					' Right(..., 10) check above can read it back.
					lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""), -1)
					
				End If
			End With
		End If
		
	End Sub
	
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		Dim iOperacao As Boolean
		
		On Error GoTo ErrorHandler
		
		Select Case Button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
			Case "EDITA"
				' EDITA unlocks the fields and clears iExclGeracao, so a later delete acts on the
				' selected row and not the whole generation.
				iOperacao = False
				Call sBloqueiaCampos(iOperacao)
				CRTBAR1.CR_SetBarra("2211100")
				iExclGeracao = False
				SSTab1.Tab = 1
			Case "CANCELA"
				Call sLimpaCampos()
				iOperacao = True
				Call sBloqueiaCampos(iOperacao)
				SSTab1.Tab = 0
				CRTBAR1.CR_SetBarra("2222200")
			Case "SALVA"
				' Saving requires privilege 2 and deleting requires privilege 3. Without the
				' privilege the handler leaves with no further action.
				If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CType(2, CRSegMgr80.crEnumPrivilegios), 0) Then Exit Sub
				
				With oEsoMonitSau
					' The key fields come from the selected grid row, using the column layout
					' written by CmdBusca_Click.
					.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
					.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
					.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
					.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
					.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
					.dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 29)
					.tpASO = CShort(Left(GridHeader.TextMatrix(GridHeader.RowSel, 30), 1))

					.IndExportacao = txCampo(0).Text
					.Exportado = txCampo(1).Text
					.indRetificacao = CShort(txCampo(8).Text)
					.nrRecibo = txCampo(9).Text
					.BuscaChave()
					' Exportado is assigned again after BuscaChave so that the value in txCampo(1)
					' is the one Salva(2) writes.
					.Exportado = txCampo(1).Text
					.Salva(2)
					If .Retorno = 0 Then
						Call oAudit.CR_Registra("S-2220 MonitSaúdeTrab/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
						' Reloads the grid so it shows the saved values, then activates toolbar
						' button 7.
						Call CmdBusca_Click()
						Call CRTBAR1.CR_ClicaBotao(CType(7, CRToolBar80.crEnumTBBotoes))
					End If
				End With
				
			Case "EXCLUI"
				If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CType(3, CRSegMgr80.crEnumPrivilegios), 0) Then Exit Sub
				
				' When iExclGeracao is set, the whole generation chosen in lstLista is confirmed
				' for deletion. Otherwise only the selected row is confirmed.
				If iExclGeracao Then
					If MsgBox6(" Você confirma a exclusão de toda geração Data: " & Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
						GoTo NormalExit
					End If
				Else 
					If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then
						GoTo NormalExit
					End If
					
				End If
				
				MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
				
				With oEsoMonitSau
					If iExclGeracao Then
						.DataGeracao = Left(lstLista.Text, 10)
						.HoraGeracao = Mid(lstLista.Text, 14, 8)
						.CodEmpresa = HSIS.CodEmpresa
						' A whole-generation delete sends branch 0 and an empty key, with the date
						' and time taken from lstLista.
						.NroFilial = 0
						.chvIdentificacao = ""
					Else
						
						.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
						.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
						.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
						.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
						.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
						.dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 29)
						.tpASO = CShort(Left(GridHeader.TextMatrix(GridHeader.RowSel, 30), 1))

					End If
					
					.Exclui()
					
					If .Retorno = 0 Then
						Call oAudit.CR_Registra("S-2220 MonitSaúdeTrab/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
						Call CRTBAR1.CR_ClicaBotao(CType(7, CRToolBar80.crEnumTBBotoes))
						Call sLimpaCampos()
						Call sMontaGrid()
					End If
				End With
				
				' After a whole-generation delete the list is reloaded and the flag is cleared, so
				' the next delete acts on single rows again. A single-row delete reloads the grid
				' through CmdBusca_Click instead.
				If iExclGeracao Then
					Call sCarregaLista()
					iExclGeracao = False
					Call sMontaGrid()
				Else 
					Call CmdBusca_Click()
				End If
				
				Call sCarregaLista()
				
		End Select
NormalExit: 
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
ErrorHandler: 
		' Any error in the toolbar actions is shown under the context "Operação", and the mouse
		' pointer is then reset at NormalExit.
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
		Resume NormalExit
	End Sub
End Class
