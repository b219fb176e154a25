' Fills the header grid with reintegration records for the date, time and branch taken from the
' selected list entry, reading them one by one from oEsoReintegracao and turning category, link
' and reintegration-type codes into display text. The other handlers show or hide a selection
' column for excluding events, clear the row marks, and run the XML generation only for users with
' write privilege. A search that finds rows enables cmdExportacao, and one that finds none
' disables it.
Imports CRSegMgr80
Imports CRToolBar80
Imports CRLIB80
Imports CRLibFad80
Imports CRLgnMgr80
Imports CRProg80
Imports CRPLst80

Partial Friend Class f77EsoReintegracao
	Inherits VBLibrary.VB6Form
	
	'------------------------------------------------------------------------------------------------------------------------

	'------------------------------------------------------------------------------------------------------------------------

	Private Sub CmdBusca_Click() Handles CmdBusca.Click
		Dim xN As Short
		Dim Y As Short
		Dim dTpEvento As String = ""
		Dim dTipoEsoc As String = ""
		Dim dTpTrab As String = ""
	
		' Erro local
		On Error GoTo L1
	
		sMontaGrid()
	
		xN = 0
		With oEsoReintegracao
			' The list text has a fixed layout: the date is in the first 10 characters, the time
			' is at positions 14 to 21 and the branch is at positions 25 to 28; a branch that
			' isn't numeric makes CShort fail and jumps to L1.
			.DataGeracao = Strings.Left(lstLista.Text, 10)
			.HoraGeracao = Mid(lstLista.Text, 14, 8)
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.NroFilial = CShort(Mid(lstLista.Text, 25, 4))
			' When midEvento is empty, idEvento keeps whatever value the object already held.
			If midEvento <> "" Then
				.idEvento = midEvento
			End If
			.TotalSet = True
			.MontaSet()
			' Retorno 0 means a record is current, and the loop reads until LeProximo sets it to
			' something else.
			If .Retorno = 0 Then
				
				sAlinhaCamposDetalhe()
				
				' This keeps only the header row, so AddItem appends after it and no earlier
				' results remain.
				GridHeader.Rows = 1
				
				Do While .Retorno = 0
					xN = xN + 1
					dTpEvento = ""
					dTipoEsoc = ""
					dTpTrab = ""
					' Only entries 1 to 10 are searched, and a code with no match leaves the text
					' blank.
					For Y = 1 To 10
						If .ESTipoCategoria = vtESTipoCategoria(Y).CodTipo Then
							dTpEvento = vtESTipoCategoria(Y).DenTipo
							Exit For
						End If
					Next 
	
					For Y = 1 To 10
						If .ESTipoVinculo = vtESTipoVinculo(Y).CodTipo Then
							dTipoEsoc = vtESTipoVinculo(Y).DenTipo
							Exit For
						End If
					Next 
					
					' Codes other than 1 to 5 and 9 leave this column empty.
					Select Case .tpReintegracao
						Case 1
							dTpTrab = "1-Determinação Judicial"
						Case 2
							dTpTrab = "2-Anistia Legal"
						Case 3
							dTpTrab = "3-Reversão de Servidor Público"
						Case 4
							dTpTrab = "4-Recondução de Servidor Público"
						Case 5
							dTpTrab = "5-Reinclusão de Militar"
						Case 9
							dTpTrab = "9-Outros"
					End Select
	
					' The leading tab leaves column 0 empty for the selection picture.
					GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab & dTpEvento & vbTab & dTipoEsoc & vbTab & VBLibrary.VB6Methods.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & VBLibrary.VB6Methods.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & "" & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & "" & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & dTpTrab & vbTab & .nrProcJud & vbTab & .nrLeiAnistia & vbTab & VBLibrary.VB6Methods.Format6(.dtEfetRetorno, "dd/mm/yyyy", 0, 0) & vbTab & VBLibrary.VB6Methods.Format6(.dtEfeito, "dd/mm/yyyy", 0, 0) & vbTab & .indPagtoJuizo & vbTab & .nrReciboRetorno, -1)
	
					.LeProximo()
				Loop 
	
				' With fewer than 14 records the grid is padded to fill its height at 230 per row,
				' so a height of 3450 gives 15 rows.
				If xN < 14 Then
					GridHeader.Rows = CInt(GridHeader.Height / 230)
				End If
	
				If xN > 0 Then
					cmdExportacao.Enabled = True
				Else
					cmdExportacao.Enabled = False
				End If
	
			End If
		End With
		
' Both the normal path and the error path end here to restore the mouse pointer.
L0:
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		'-------------------------------------------------------------
		Exit Sub
		'-------------------------------------------------------------
		
L1:
		'-------------------------------------------------------------------
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
		Resume L0
	End Sub

	Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
		Dim xN As Short
		For xN = 1 To GridHeader.Rows - 1
			GridHeader.Row = xN
			GridHeader.Col = 1
			' Only rows with text in column 1 are cleared, which skips blank padding rows.
			If GridHeader.Text <> "" Then
				GridHeader.Col = 0
				GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
			End If
		Next 
	End Sub
	
	Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
		' idEvExcl alternates between hiding the mark column and disabling its buttons, and
		' showing the column at width 500 with the buttons enabled.
		If idEvExcl Then
			GridHeader.ColWidth(0) = 0
			cmdSelecionaTodos.Enabled = False
			cmdDesmarcaTodos.Enabled = False
			cmdGeraExclEvento.Enabled = False
			idEvExcl = False
		Else
			GridHeader.ColWidth(0) = 500
			cmdSelecionaTodos.Enabled = True
			cmdDesmarcaTodos.Enabled = True
			cmdGeraExclEvento.Enabled = True
			idEvExcl = True
		End If
	End Sub

	Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
		' Without write privilege the click does nothing.
		If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.gePrivGravar, 0) Then
			pGeraXML2298()
		End If
	End Sub
End Class
