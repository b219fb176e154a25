' Lets the user list, edit, delete and inspect S-1202 RPPS remuneration records, working through
' the shared oEsoS1202Rem object and the GridHeader grid. CmdBusca_Click reads the generation
' chosen in lstLista into that object, walks its result set and writes one grid row per record.
' Save, delete and the detail forms read their keys back from fixed grid columns of the selected
' row, so the column order written by AddItem must stay in step with those reads. iExclGeracao,
' set elsewhere and cleared by EDITA, decides whether a delete removes the whole generation or
' only the selected row.
Option Explicit On

Imports VBLibrary


Partial Class f77ESOS1202RemunRPPS
	Inherits VBLibrary.VB6Form
	
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	
	''' <summary>
	''' Rebuilds the grid for the generation picked in lstLista, whose text holds the date in
	''' characters 1-10, the time in 14-21 and the branch in 25-28.
	''' </summary>
	Private Sub CmdBusca_Click() Handles CmdBusca.Click
		Dim i As Short
		Dim lnI As Short
		Dim lsTipoCategoria As String
		Dim lsTipoVinculo As String
		Dim lsNumEvento As String
		
		lsTipoCategoria = ""
		lsTipoVinculo = ""
		lsNumEvento = ""
		
		On Error GoTo L1
		
		Call sMontaGrid()
		
		i = 0
		
		SSTab1.Tab = 0
		
		GridHeader.Redraw = False
		
		With oEsoS1202Rem
			.DataGeracao = Strings.Left(lstLista.Text, 10)
			.HoraGeracao = Mid(lstLista.Text, 14, 8)
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.Competencia = CInt(txeCompet.ClipText)
			.NroFilial = CShort(Mid(lstLista.Text, 25, 4))
			If (midEvento <> "") Then
				.idEvento = midEvento
			End If
			' MontaSet opens the result set; Retorno stays 0 while a record is loaded, and
			' LeProximo moves to the next one, so the loop ends when Retorno becomes nonzero.
			.TotalSet = True
			.MontaSet()
			If .Retorno = 0 Then
				Call sAlinhaCamposDetalhe()
				' Keeps only the header row so records from an earlier search are not left behind.
				GridHeader.Rows = 1
				Do While .Retorno = 0
					i = i + 1
					
					lsTipoCategoria = ""
					lsTipoVinculo = ""
					
					'==================================
					'Busca indicador de tipo categoria
					'==================================
					For lnI = 1 To 11
						' Entries 1 to 11 are searched, so the table needs index 11. An
						' unmatched code leaves the text empty, and the grid shows "MV".
						If .ESTipoCategoria = vtESTipoCategoria(lnI).CodTipo Then
							lsTipoCategoria = vtESTipoCategoria(lnI).DenTipo
							Exit For
						End If
					Next 
					
					'===============================
					'Busca indicador de tipo vinculo
					'===============================
					For lnI = 1 To 10
						If .ESTipoVinculo = vtESTipoVinculo(lnI).CodTipo Then
							lsTipoVinculo = vtESTipoVinculo(lnI).DenTipo
							Exit For
						End If
					Next 
					
					' Any indApuracao other than 1, including 0, is shown as the annual
					' 13th-salary period.
					If .indApuracao = 1 Then
						lsNumEvento = "1-Mensal"
					Else
						lsNumEvento = "2-Anual(13ºSalário)"
					End If
					
					'===============================
					' FILLER - Utilizado "MV - Meu Valor"
					'===============================
					GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .Competencia & vbTab & .NroFilial & vbTab & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & If(.CodPessoa = 0, "MV", .CodPessoa) & vbTab & If(.chvIdentificacao = "0", "MV", .chvIdentificacao) & vbTab & If(.matricula = "0", "MV", .matricula) & vbTab & If(lsTipoCategoria = "", "MV", lsTipoCategoria) & vbTab & If(lsTipoVinculo = "", "MV", lsTipoVinculo) & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & "" & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & lsNumEvento & vbTab & .perApuracao & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & .qtdDepFP & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & .nrReciboRetorno, -1)
					
					Call .LeProximo()
				Loop 
				
				If i < 30 And CInt(GridHeader.Height / 230) > i Then
					' With fewer than 30 records, and when the grid height allows more rows than the
					' loaded records, the row count comes from the grid height so blank rows fill the
					' view. For example, 6900 / 230 = 30 rows.
					GridHeader.Rows = GridHeader.Height / 230
				End If
				
				' The export button is enabled only if at least one record was loaded; if MontaSet
				' returns no data, the button keeps its previous state.
				If (i > 0) Then
					cmdExportacao.Enabled = True
				Else
					cmdExportacao.Enabled = False
				End If
				GridHeader.Redraw = True
				GridHeader.RowSel = 0
			End If
		End With
' Reached on success and after an error, so redraw is turned back on even when the loop fails
' partway.
L0: 
		GridHeader.Redraw = True
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
L1: 
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
		Resume L0
	End Sub
	
	Private Sub cmdProcJud_Click() Handles cmdProcJud.Click
		On Error Resume Next
		
		' Copies the selected row's keys into the judicial-process form before showing it modally;
		' with On Error Resume Next, a failed conversion skips that one assignment and the form
		' still opens.
		f77ESOS1202ProcJud.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
		f77ESOS1202ProcJud.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
		f77ESOS1202ProcJud.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
		f77ESOS1202ProcJud.CR_Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
		f77ESOS1202ProcJud.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
		f77ESOS1202ProcJud.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
		f77ESOS1202ProcJud.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
		
		f77ESOS1202ProcJud.Show(1, Nothing)
		
		Exit Sub
		
	End Sub
	Private Sub cmdRemPerAnt_Click() Handles cmdRemPerAnt.Click
		
		On Error Resume Next
		f77ESOS1202RemRecPAnt.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
		f77ESOS1202RemRecPAnt.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
		f77ESOS1202RemRecPAnt.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
		f77ESOS1202RemRecPAnt.CR_Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
		f77ESOS1202RemRecPAnt.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
		f77ESOS1202RemRecPAnt.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
		f77ESOS1202RemRecPAnt.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
		f77ESOS1202RemRecPAnt.Show(1, Nothing)
		
		Exit Sub
		
	End Sub
	Private Sub cmdRemPerApur_Click() Handles cmdRemPerApur.Click
		
		On Error Resume Next
		f77ESOS1202RemRec.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
		f77ESOS1202RemRec.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
		f77ESOS1202RemRec.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
		f77ESOS1202RemRec.CR_Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
		f77ESOS1202RemRec.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
		f77ESOS1202RemRec.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
		f77ESOS1202RemRec.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
		f77ESOS1202RemRec.Show(1, Nothing)
		
		Exit Sub
		
	End Sub
	''' <summary>
	''' Marks column 0 only for rows whose exported flag is "S" and whose return receipt is filled.
	''' Any other row with a date in column 1 triggers the warning, shown once per click through
	''' iFlag, and blank filler rows are skipped without a message.
	''' </summary>
	Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
		Dim li_CodTipo, i As Short
		Dim iFlag As Boolean
		Dim lsRecibo As String
		
		lsRecibo = ""
		
		iFlag = False
		With GridHeader
			li_CodTipo = .Rows - 1
			For i = 1 To li_CodTipo
				.Row = i
				.Col = 37
				lsRecibo = .Text
				.Col = 15
				If .Text = "S" And lsRecibo <> "" Then
					.Col = 0
					.CellPicture = picOk.Picture
				Else
					.Col = 1
					If .Text <> "" AndAlso Not iFlag Then
						Call MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", 16, "Crítica")
						iFlag = True
					End If
				End If
			Next 
		End With
		
	End Sub
	Private Sub CmdSelTodasFolhas_Click() Handles CmdSelTodasFolhas.Click
		Dim li_CodTipo As Short
		
		Dim i As Short
		
		With grCot
			li_CodTipo = .Rows - 1
			' Places the check picture in column 2 only for rows of grCot whose column 0 has text.
			For i = 1 To li_CodTipo
				.Row = i
				.Col = 0
				If .Text <> "" Then
					.Col = 2
					.CellPicture = picOk.Picture
				End If
			Next 
		End With
		
	End Sub
	Private Sub cmdTodDes_Click(ByRef Index As Short)
		sMarcaDesmarcaTodos(lstDados.Item(Index), False)
	End Sub
	Private Sub cmdTodSel_Click(ByRef Index As Short)
		sMarcaDesmarcaTodos(lstDados.Item(Index), True)
	End Sub
	
	''' <summary>
	''' Passes errors raised by the registration picker to the common error display.
	''' </summary>
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		X = CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
	End Sub
	
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		Dim i As Short
		Dim ok As Boolean
		
		On Error Resume Next
		
		
		DoEvents6()
		
		' When the picker confirms, the person's type code must equal the text before the first
		' "-" of one entry in lstDados(2). For "3 - X" that prefix, trimmed, is "3".
		If Status Then
			With CRMATR1
				'Tipo de Pessoas
				ok = False
				For i = 0 To lstDados(2).ListCount - 1
					If .CR_oTpPessoaCodigo = Trim(Strings.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1)) Then
						ok = True
						Exit For
					End If
				Next 
				If Not ok Then
					Call MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", 16, "Crítica")
				Else
					'Codigo Pessoa
					For i = 0 To lstDados(3).ListCount - 1
						If (.CR_oCodPessoa = Val(Strings.Right(lstDados(3).List(i), 10))) Then
							Exit Sub
						End If
					Next 
					' Space(200) moves the right-aligned code past the visible text, so only
					' matricula, name and branch show in the list.
					Call lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & CStr(.CR_oNroFilial) & ")" & Space(200) & CR77Lib.oLib.CR_fAjustaDireita(CStr(.CR_oCodPessoa), 10, ""), -1)
				End If
			End With
		End If
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		Dim lFlag As Boolean
		
		On Error GoTo L8
		
		' Each toolbar key maps to one action; on errors, L8 shows the message and L7 restores the
		' mouse pointer.
		Select Case Button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
			Case "EDITA"
				' Editing unlocks the fields, moves to the detail tab and clears iExclGeracao, so
				' a later delete acts on the selected row only.
				lFlag = False
				Call sBloqueiaCampos(lFlag)
				CRTBAR1.CR_SetBarra("2211101")
				iExclGeracao = False
				SSTab1.Tab = 1
			Case "CANCELA"
				Call sLimpaCampos()
				lFlag = True
				Call sBloqueiaCampos(lFlag)
				SSTab1.Tab = 0
				CRTBAR1.CR_SetBarra("2222201")
			Case "SALVA"
				' Saving needs the write privilege. The keys come from the selected grid row and
				' the editable values from txCampo, whose 0, 1, 8 and 9 hold export flag,
				' exported, rectification and receipt.
				If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.prvGravacao, 0) Then Exit Sub
				
				With oEsoS1202Rem
					.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
					.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
					.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
					.Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
					.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
					.cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
					.IndExportacao = txCampo.Item(0).Text
					.Exportado = txCampo.Item(1).Text
					.indRetificacao = CShort(txCampo.Item(8).Text)
					.nrRecibo = txCampo.Item(9).Text
					.BuscaChave()
					' Exported is assigned again after BuscaChave, so Salva writes the value typed
					' in the field whatever BuscaChave loaded.
					.Exportado = txCampo.Item(1).Text
					.Salva(2)
					If .Retorno = 0 Then
						Call CR77Lib.oAudit.CR_Registra("S-1202 Remuneração Trabalhador - RPPS" & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
						' On success the change is audited, the grid is rebuilt from the current
						' generation, and the toolbar returns to its closed state.
						Call CmdBusca_Click()
						CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbFecha)
					End If
				End With
			Case "EXCLUI"
				If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.prvExclusao, 0) Then Exit Sub
				If iExclGeracao Then
					' Both confirmations go on only when the answer is 6, the Yes result; any
					' other answer leaves the Select and just resets the pointer.
					If (MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Exclusão") <> 6) Then
						Exit Select
					End If
				Else
					If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") <> 6 Then Exit Select
				End If
				
				Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
				
				With oEsoS1202Rem
					' In whole-generation mode only date, time and company identify the rows, with
					' branch 0 and an empty CPF; otherwise the full key of the selected row is
					' used.
					If iExclGeracao Then
						.DataGeracao = Strings.Left(lstLista.Text, 10)
						.HoraGeracao = Mid(lstLista.Text, 14, 8)
						.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
						.NroFilial = 0
						.cpfTrab = ""
					Else
						.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
						.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
						.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
						.Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
						.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
						.cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
					End If
					.Exclui()
					If .Retorno = 0 Then
						Call CR77Lib.oAudit.CR_Registra("S-1202 Remuneração Trabalhador - RPPS/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
						CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbFecha)
						Call sLimpaCampos()
						Call sMontaGrid()
					End If
				End With
				' After a whole-generation delete, the list is reloaded and the flag cleared
				' before the grid is rebuilt empty; a single-row delete searches again to refresh
				' the grid. In both cases lstLista is then reloaded.
				If iExclGeracao Then
					Call sCarregaLista()
					iExclGeracao = False
					Call sMontaGrid()
				Else
					Call CmdBusca_Click()
				End If
				Call sCarregaLista()
			Case "IMPRIME"
				' The print form opens modeless, so this form stays usable while it is shown.
				f77ESOS1202Impressao.Show(0, Nothing)
				DoEvents6()
				Me.Refresh()
		End Select
		
L7: 
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
L8: 
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume L7
		
	End Sub
	
End Class
