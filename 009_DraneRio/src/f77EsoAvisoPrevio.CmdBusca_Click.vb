' Loads prior-notice event records into the detail grid for the entry chosen in lstLista, switches
' a row-selection mode for deletion, clears row marks and starts the XML export. CmdBusca_Click
' cuts the generation date, time and branch from fixed positions of the selected list text and
' sets them on o77AvPrv. It then calls MontaSet for the current mTipoEvento and reads records with
' LeProximo until Retorno turns nonzero, adding one tab-separated grid row per record. Type 1
' fills the notice columns, type 2 the cancellation columns, and the export button is enabled only
' when at least one row was read.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Class f77EsoAvisoPrevio
	Inherits VBLibrary.VB6Form

	Private Sub CmdBusca_Click() Handles CmdBusca.Click
		
		' Counts the rows added, which later decides grid padding and whether export is enabled.
		Dim iCont As Short
		Dim ix As Short
		Dim sCatTrab As String
		Dim sVinculo As String
		Dim sTipo As String
		Dim sMotCancAvisoPrevio As String
		
		On Error GoTo Err_Busca
		
		iCont = 0
		
		SSTab1.Tab = 0
		
		' Any mTipoEvento other than 1 or 2 leaves the grid unchanged and falls through to
		' EndBusca.
		If mTipoEvento = 1 Then
			
			With o77AvPrv
				' Fixed slices of the list text: characters 1-10 give the date, 14-21 the time and
				' 25-28 the branch.
				.DataGeracao = VB.Left(lstLista.Text, 10)
				.HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
				.CodEmpresa = HSIS.CodEmpresa
				.NroFilial = VB.Mid(lstLista.Text, 25, 4)
				
				' When midEvento is empty, idEvento keeps whatever value o77AvPrv already held.
				If midEvento <> "" Then
					.idEvento = midEvento
				End If
				
				.TotalSet = True
				.MontaSet(mTipoEvento)
				' A nonzero Retorno after MontaSet means no records, so the jump skips the grid
				' reset and earlier rows stay.
				If .Retorno Then GoTo EndBusca
				
				sAlinhaCamposDetalheAvPrevio()
				' Keeps only the header row before new rows are appended.
				GridHeader.Rows = 1
				While .Retorno = 0
					iCont = iCont + 1
					sCatTrab = ""
					sVinculo = ""
					sTipo = ""
					
					' Searches the ten lookup entries, and sCatTrab stays empty when no code
					' matches.
					For ix = 1 To 10
						If .ESTipoCategoria = vtESTipoCategoria(ix).CodTipo Then
							sCatTrab = vtESTipoCategoria(ix).DenTipo
							Exit For
						End If
					Next ix
					
					For ix = 1 To 10
						If .ESTipoVinculo = vtESTipoVinculo(ix).CodTipo Then
							sVinculo = vtESTipoVinculo(ix).DenTipo
							Exit For
						End If
					Next ix
					
					'TIPO
					Select Case .tpAvisoPrevio
						
						' Codes outside 1, 2, 4, 5 and 6 leave sTipo empty.
						Case 1
							sTipo = "1-Av. prévio trab. dado pelo empregador ao empregado, com redução de duas horas diárias"
						Case 2
							sTipo = "2-Av. prévio trabalhado dado pelo empregador ao empregado, com redução de dias corridos"
						Case 4
							sTipo = "4-Aviso prévio dado pelo empregado (pedido de demissão), não dispensado de seu cumprimento"
						Case 5
							sTipo = "5-Aviso prévio trab. dado pelo empregador rural com redução de 1 dia por semana"
						Case 6
							sTipo = "6-Aviso prévio trab. decorrente de acordo empreado/empregador (art.484-A caput CLT)"
					End Select

					' The leading tab leaves column 0 empty for the selection picture, and the
					' blank fields keep every value under its header, so both layouts share
					' columns.
					GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab & sCatTrab & vbTab & sVinculo & vbTab & VBLibrary.VB6Methods.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & VBLibrary.VB6Methods.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & "" & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & "" & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & "" & vbTab & VBLibrary.VB6Methods.Format6(.dtAvisoPrevio, "dd/mm/yyyy", 0, 0) & vbTab & VBLibrary.VB6Methods.Format6(.dtProjAfastamento, "dd/mm/yyyy", 0, 0) & vbTab & sTipo & vbTab & "" & vbTab & "" & vbTab & .observacao & vbTab & .nrReciboRetorno, -1)
					
					' Advances the set, and the loop stops once Retorno becomes nonzero.
					o77AvPrv.LeProximo()
				End While
				
				If iCont < 14 Then
					' Pads the grid to its visible height, for example a height of 3450 gives 15
					' rows.
					GridHeader.Rows = GridHeader.Height / 230
				End If
				
				' Export is offered only when at least one record was read.
				If iCont > 0 Then
					cmdExportacao.Enabled = True
				Else
					cmdExportacao.Enabled = False
				End If
			End With
		ElseIf mTipoEvento = 2 Then
			With o77AvPrv
				.DataGeracao = VB.Left(lstLista.Text, 10)
				.HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
				.CodEmpresa = HSIS.CodEmpresa
				.NroFilial = VB.Mid(lstLista.Text, 25, 4)
				
				.TotalSet = True
				.MontaSet(mTipoEvento)
				If .Retorno Then GoTo EndBusca
				
				sAlinhaCamposDetalheAvPrevio()
				GridHeader.Rows = 1
				While .Retorno = 0
					iCont = iCont + 1
					sCatTrab = ""
					sVinculo = ""
					sMotCancAvisoPrevio = ""
					
					For ix = 1 To 10
						If .ESTipoCategoria = vtESTipoCategoria(ix).CodTipo Then
							sCatTrab = vtESTipoCategoria(ix).DenTipo
							Exit For
						End If
					Next ix
					
					For ix = 1 To 10
						If .ESTipoVinculo = vtESTipoVinculo(ix).CodTipo Then
							sVinculo = vtESTipoVinculo(ix).DenTipo
							Exit For
						End If
					Next ix
					
					'MOTIVO DO CANCELAMENTO DE AVISO PRÉVIO
					Select Case .motivoCancAvisoPrevio
						
						' Reason codes other than 1, 2, 3 and 9 leave the text empty.
						Case 1
							sMotCancAvisoPrevio = "1-Reconsideração prevista no artigo 489 da CLT"
						Case 2
							sMotCancAvisoPrevio = "2-Determinação Judicial"
						Case 3
							sMotCancAvisoPrevio = "3-Cumprimento de norma legal"
						Case 9
							sMotCancAvisoPrevio = "9-Outros;"
					End Select
					
					' The cancellation row leaves the notice-date, projection and type columns
					' blank and puts the cancellation date and reason after them.
					GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab & sCatTrab & vbTab & sVinculo & vbTab & VBLibrary.VB6Methods.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & VBLibrary.VB6Methods.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & "" & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & "" & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & VBLibrary.VB6Methods.Format6(.dtCancAvisoPrevio, "dd/mm/yyyy", 0, 0) & vbTab & sMotCancAvisoPrevio & vbTab & .observacao & vbTab & .nrReciboRetorno, -1)
					
					o77AvPrv.LeProximo()
				End While
				
				If iCont < 14 Then
					GridHeader.Rows = GridHeader.Height / 230
				End If
				
				If iCont > 0 Then
					cmdExportacao.Enabled = True
				Else
					cmdExportacao.Enabled = False
				End If
			End With
		End If
		
EndBusca: 
		' Both the normal path and the error path end here, so the default pointer is always
		' restored.
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
Err_Busca: 
		' Shows the error through oErr and then resumes at EndBusca.
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca", 0)
		Resume EndBusca
		Resume 
	End Sub
	
	Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
		
		Dim i As Short
		
		' Starts at row 1 to skip the header, and rows with an empty column 1, such as padding
		' rows, are left alone.
		For i = 1 To GridHeader.Rows - 1
			GridHeader.Row = i
			GridHeader.Col = 1
			If GridHeader.Text <> "" Then
				GridHeader.Col = 0
				' Loading no picture clears the selection mark in column 0.
				GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
			End If
		Next i
		
	End Sub
	
	Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
		
		' Turning the mode off hides the selection column (width 0) and disables its buttons,
		' while turning it on shows the column at width 500.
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
		' The XML is generated only when the user passes the write-privilege check.
		If CR_f76ChecaUsrPriv(lsUsrPrivInd, cpEscrita, 0) Then
			Call pGeraXML2250()
		End If
	End Sub
End Class
