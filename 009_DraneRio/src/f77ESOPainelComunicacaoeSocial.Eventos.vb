' Event handlers for an eSocial communication panel form, which let the user drill from lots to
' events to occurrences and open the matching event form. Single clicks on a grid row call
' CR_77SelecionaLinhaGrid and reload a dependent grid from the selected row's key columns. Double
' clicks read an event id from the grid and show a target form after setting its public CR_
' fields, so those fields must be set before Show. Tab changes reset the date filters to the
' current month and rerun CmdBusca_Click. A timer refreshes the file and record counters.
Option Strict Off
Option Explicit On

Partial Friend Class f77ESOPainelComunicacaoeSocial
	Inherits VBLibrary.VB6Form

	Private Sub grdEventoProcessado_DblClick() Handles grdEventoProcessado.DblClick
		' Column 0 must be non-blank to open anything; the id is read from column 1, and the
		' grid's column is then reset to 0.
		With grdEventoProcessado
			.Col = 0
			
			If Trim(.Text) <> "" Then
				
				.Col = 1
				
				f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
				
				.Col = 0
				
				f77ESOPainelComunicacaoResumo.Show()
				
			End If
			
		End With
	End Sub
	
	''' <summary>
	''' Any runtime error jumps to ErrRotina, which resumes at SaiRotina, so the click ends silently
	''' and leaves the grids as far as they were updated.
	''' </summary>
	Private Sub grdEventosLote_Click() Handles grdEventosLote.Click
		On Error GoTo ErrRotina
		With grdEventosLote
			' MouseRow 0 is the header row, so only clicks on data rows call the row selection
			' helper.
			If .MouseRow > 0 Then
				CR_77SelecionaLinhaGrid(grdEventosLote, VBLibrary.VB6SpecialMethods.ByVal6(.Row), True)
			End If
			
			If .Row > 0 Then
				' Shrinking to 1 row discards every data row, and growing back to 50 gives an
				' empty detail grid before any reload.
				grdDetEvento.Rows = 1
				grdDetEvento.Rows = 50
				
				lblOcrEvt.Caption = "Total de Ocorrências no Evento:"
				
				' Occurrences load only when the current cell is bold and column 0 holds a value;
				' otherwise the detail grid stays cleared. Columns 0 and 2 supply the two keys.
				If .CellFontBold Then
					If .get_TextMatrix(.Row, 0) <> "" Then
						CarregaGridOcorrEvento(VBLibrary.VB6SpecialMethods.ByVal6(.get_TextMatrix(.Row, 0)), VBLibrary.VB6SpecialMethods.ByVal6(.get_TextMatrix(.Row, 2)))
					End If
				End If
			Else
				grdDetEvento.Rows = 1
				grdDetEvento.Rows = 50
				
				lblOcrEvt.Caption = "Total de Ocorrências no Evento:"
			End If
		End With
		
SaiRotina:
		Exit Sub
		
ErrRotina:
		Resume SaiRotina
		
	End Sub
	
	Private Sub grdEventosLote_DblClick() Handles grdEventosLote.DblClick
		With grdEventosLote
			' Unlike the processed-event grid, this grid keeps the event id in column 2, not
			' column 1.
			.Col = 0
			
			If Trim(.Text) <> "" Then
				
				.Col = 2
				
				f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
				
				.Col = 0
				
				f77ESOPainelComunicacaoResumo.Show()
				
			End If
		End With
	End Sub
	
	Private Sub grdHistorico_Click() Handles grdHistorico.Click
		On Error GoTo ErrRotina
		With grdHistorico
			' The row is highlighted only for data-row clicks, not for header clicks.
			If .MouseRow > 0 Then
				CR_77SelecionaLinhaGrid(grdHistorico, VBLibrary.VB6SpecialMethods.ByVal6(.Row), True)
			End If
			
			If .Row > 0 Then
				If .CellFontBold Then
				End If
			End If
		End With
		
SaiRotina:
		Exit Sub
		
ErrRotina:
		Resume SaiRotina
		
	End Sub
	
	''' <summary>
	''' Column 2 holds the event code and column 3 holds the id passed to the target form. The code
	''' is compared without trimming, so only an exact match picks a specific form; any other value
	''' opens the summary panel.
	''' </summary>
	Private Sub grdHistorico_DblClick() Handles grdHistorico.DblClick
		
		Dim sEvento As String
		Dim sProdApp As String
		
		sEvento = ""
		sProdApp = ""
		
		With grdHistorico
			.Col = 0
			
			If Trim(.Text) <> "" Then
				
				.Col = 2
				sEvento = .Text
				.Col = 3
				sProdApp = .Text
				' The answer is kept in the global gAbrirSomenteEvento, so the form that opens
				' next can read whether to show only this event or the full generation.
				If VBLibrary.VB6Methods.MsgBox6("Exibir apenas o evento do " & sProdApp & " na sua origem?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Geração completa ou Evento") = MsgBoxResult.Yes Then
					gAbrirSomenteEvento = True
				Else
					gAbrirSomenteEvento = False
				End If
				
				
				If sEvento = "S-1000" Then
					f77ESOS1000TabInfEmpregador.CR_IdEvento = sProdApp
					f77ESOS1000TabInfEmpregador.Show()
				ElseIf sEvento = "S-1005" Then 
					f77ESOS1005TabEstabelecimentos.CR_IdEvento = sProdApp
					f77ESOS1005TabEstabelecimentos.Show()
				ElseIf sEvento = "S-1010"  Then 
					f77ESOS1010TabRubricas.CR_IdEvento = sProdApp
					f77ESOS1010TabRubricas.Show()
				ElseIf sEvento = "S-1020" Then 
					f77ESOS1020TabLotacoes.CR_IdEvento = sProdApp
					f77ESOS1020TabLotacoes.Show()
				ElseIf sEvento = "S-1030" Then 
					f77ESOS1030TabCargos.CR_IdEvento = sProdApp
					f77ESOS1030TabCargos.Show()
				ElseIf sEvento = "S-1035" Then 
					f77ESOS1035CarrPub.CR_IdEvento = sProdApp
					f77ESOS1035CarrPub.Show()
				ElseIf sEvento = "S-1040" Then 
					f77ESOS1040TabFuncaoCC.CR_IdEvento = sProdApp
					f77ESOS1040TabFuncaoCC.Show()
				ElseIf sEvento = "S-1050" Then 
					f77ESOS1050TabHorarios.CR_IdEvento = sProdApp
					f77ESOS1050TabHorarios.Show()
				ElseIf sEvento = "S-1060" Then 
					f77ESOS1060AmbTrabalho.CR_IdEvento = sProdApp
					f77ESOS1060AmbTrabalho.Show()
				ElseIf sEvento = "S-1065" Then 
				ElseIf sEvento = "S-1070" Then 
					f77ESOS1070TabProcessos.CR_IdEvento = sProdApp
					f77ESOS1070TabProcessos.Show()
				ElseIf sEvento = "S-1080" Then 
					f77ESOS1080TabOperPortuarios.CR_IdEvento = sProdApp
					f77ESOS1080TabOperPortuarios.Show()
					
				ElseIf sEvento = "S-1200" Then 
					f77ESOS1200RemunRGPS.CR_IdEvento = sProdApp
					f77ESOS1200RemunRGPS.Show()
					
				ElseIf sEvento = "S-1202" Then 
					f77ESOS1202RemunRPPS.CR_IdEvento = sProdApp
					f77ESOS1202RemunRPPS.Show()
					
				ElseIf sEvento = "S-1207" Then 
					f77ESOS1207BenPrev.CR_IdEvento = sProdApp
					f77ESOS1207BenPrev.Show()
					
				ElseIf sEvento = "S-1210" Then 
					f77ESOS1210PagtoRendTrab.CR_IdEvento = sProdApp
					f77ESOS1210PagtoRendTrab.Show()
				ElseIf sEvento = "S-1250" Then 
					f77ESOS1250MensalAqsProducao.CR_IdEvento = sProdApp
					f77ESOS1250MensalAqsProducao.Show()
				ElseIf sEvento = "S-1260" Then 
					f77ESOS1260MensalComProducao.CR_IdEvento = sProdApp
					f77ESOS1260MensalComProducao.Show()
				ElseIf sEvento = "S-1270" Then 
					f77ESOS1270CadTrabAvulNP.CR_IdEvento = sProdApp
					f77ESOS1270CadTrabAvulNP.Show()
				ElseIf sEvento = "S-1280" Then 
					f77ESOS1280InfoComplPeriod.CR_IdEvento = sProdApp
					f77ESOS1280InfoComplPeriod.Show()
				ElseIf sEvento = "S-1295" Then 
					F77ESOS1295SolTotPagCont.CR_IdEvento = sProdApp
					F77ESOS1295SolTotPagCont.Show()
				ElseIf sEvento = "S-1298" Then 
					f77ESOS1298ReabEventosPeriodicos.CR_IdEvento = sProdApp
					f77ESOS1298ReabEventosPeriodicos.Show()
				ElseIf sEvento = "S-1299" Then 
					f77ESOS1299FechaEventosPeriodicos.CR_IdEvento = sProdApp
					f77ESOS1299FechaEventosPeriodicos.Show()
				ElseIf sEvento = "S-1300" Then 
					f77ESOS1300CSindPatr.CR_IdEvento = sProdApp
					f77ESOS1300CSindPatr.Show()
					
				ElseIf sEvento = "S-2190" Then 
					f77ESOS2100CadInicialVinc.CR_IdEvento = sProdApp
					f77ESOS2100CadInicialVinc.CR_TipoEvento = 4
					f77ESOS2100CadInicialVinc.Show()
				ElseIf sEvento = "S-2200" Then 
					f77ESOS2100CadInicialVinc.CR_IdEvento = sProdApp
					
					' CR_77GetCadInicial decides between the two variants for the id: True gives
					' type 1 here and type 8 in the S-2300 branch.
					If CR_77GetCadInicial(sProdApp) Then
						f77ESOS2100CadInicialVinc.CR_TipoEvento = 1
					Else
						f77ESOS2100CadInicialVinc.CR_TipoEvento = 2
					End If
					
					f77ESOS2100CadInicialVinc.Show()
				ElseIf sEvento = "S-2205" Then 
					f77ESOS2205AltCadVinc.CR_IdEvento = sProdApp
					f77ESOS2205AltCadVinc.Show()
				ElseIf sEvento = "S-2206" Then 
					f77ESOS2205AltCadVinc.CR_IdEvento = sProdApp
					f77ESOS2205AltCadVinc.Show()
				ElseIf sEvento = "S-2210" Then 
					' S-2210 and S-2230 share one form, told apart by CR_TipoEvento 1 and 2.
					f77ESOSAfastLegais.CR_IdEvento = sProdApp
					f77ESOSAfastLegais.CR_TipoEvento = 1
					f77ESOSAfastLegais.Show()
				ElseIf sEvento = "S-2220" Then 
					f77ESOMonitSauTrab.CR_IdEvento = sProdApp
					f77ESOMonitSauTrab.Show()
				ElseIf sEvento = "S-2230" Then 
					f77ESOSAfastLegais.CR_IdEvento = sProdApp
					f77ESOSAfastLegais.CR_TipoEvento = 2
					f77ESOSAfastLegais.Show()
				ElseIf sEvento = "S-2240" Then 
					f77ESOCondAmbFatRisco.CR_IdEvento = sProdApp
					f77ESOCondAmbFatRisco.Show()
				ElseIf sEvento = "S-2245" Then 
				ElseIf sEvento = "S-2250" Then 
					f77EsoAvisoPrevio.CR_IdEvento = sProdApp
					f77EsoAvisoPrevio.Show()
				ElseIf sEvento = "S-2260" Then 
					f77EsoS2260ConvTrabInterm.CR_IdEvento = sProdApp
					f77EsoS2260ConvTrabInterm.Show()
				ElseIf sEvento = "S-2298" Then 
					f77EsoReintegracao.CR_IdEvento = sProdApp
					f77EsoReintegracao.Show()
					
				ElseIf sEvento = "S-2299" Then 
					f77ESOS2299Deslig.CR_IdEvento = sProdApp
					f77ESOS2299Deslig.Show()
					
				ElseIf sEvento = "S-2300" Then 
					f77ESOS2100CadInicialVinc.CR_IdEvento = sProdApp
					If CR_77GetCadInicial(sProdApp) Then
						f77ESOS2100CadInicialVinc.CR_TipoEvento = 8
					Else
						f77ESOS2100CadInicialVinc.CR_TipoEvento = 3
					End If
					f77ESOS2100CadInicialVinc.Show()
				ElseIf sEvento = "S-2306" Then 
					f77ESOS2205AltCadVinc.CR_IdEvento = sProdApp
					f77ESOS2205AltCadVinc.Show()
				ElseIf sEvento = "S-2399" Then 
					f77ESOS2399Deslig.CR_IdEvento = sProdApp
					f77ESOS2399Deslig.Show()
				ElseIf sEvento = "S-2400" Then 
					f77EsoS2400BenefPrevid.CR_IdEvento = sProdApp
					f77EsoS2400BenefPrevid.Show()
				ElseIf sEvento = "S-3000" Then 
					f77EsoExclusaoEventos.CR_IdEvento = sProdApp
					f77EsoExclusaoEventos.Show()
				Else
					f77ESOPainelComunicacaoResumo.CR_IdEvento = sProdApp
					f77ESOPainelComunicacaoResumo.Show()
				End If
				
			End If
		End With
	End Sub
	
	Private Sub grdLoteProcessado_Click() Handles grdLoteProcessado.Click
		On Error GoTo ErrRotina
		' The processed-event grid and its two total labels are reset before the row is checked,
		' so a click on a header, a non-bold row or a row with blank column 0 leaves them empty.
		grdEventoProcessado.Rows = 1
		grdEventoProcessado.Rows = 50
		
		lblTotEventoProcessado.Caption = "Total de Eventos no Lote:"
		lblEvtExib2.Caption = "Total de Eventos Exibidos:"
		
		With grdLoteProcessado
			If .MouseRow > 0 Then
				CR_77SelecionaLinhaGrid(grdLoteProcessado, VBLibrary.VB6SpecialMethods.ByVal6(.Row), True)
			End If
			
			If .Row > 0 Then
				If .CellFontBold Then
					If .get_TextMatrix(.Row, 0) <> "" Then
						' Only the column 0 key is passed, unlike the occurrence load, which takes
						' two keys.
						CarregaGridEventoProcessado(.get_TextMatrix(.Row, 0))
					Else
						grdEventoProcessado.Rows = 1
						grdEventoProcessado.Rows = 50
						
						lblTotEventoProcessado.Caption = "Total de Eventos no Lote:"
						lblEvtExib2.Caption = "Total de Eventos Exibidos:"
					End If
				Else
					grdEventoProcessado.Rows = 1
					grdEventoProcessado.Rows = 50
					
					lblTotEventoProcessado.Caption = "Total de Eventos no Lote:"
					lblEvtExib2.Caption = "Total de Eventos Exibidos:"
				End If
			End If
		End With
		
SaiRotina:
		Exit Sub
		
ErrRotina:
		Resume SaiRotina
		
	End Sub

	Private Sub grdNaoEnviado_Click() Handles grdNaoEnviado.Click
	End Sub
	
	Private Sub grdNaoEnviado_DblClick() Handles grdNaoEnviado.DblClick
	End Sub
	
	Private Sub lstNaoEnviado_Click() Handles lstNaoEnviado.Click
		' Each click on the list reloads the not-sent grid.
		CarregaGridNaoEnviado()
	End Sub

	Private Sub optAmbiente_Click(ByRef Index As Short)
		' Changing the environment option reruns the search with the current filters.
		CmdBusca_Click()
	End Sub
	
	Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
		
		If SSTab1.Tab = 2 Then
			
			grdHistorico.Row = 2
			grdHistorico.Col = 0
			If grdHistorico.Text <> "" Then
			End If
		End If
		
		' Every tab change reloads the not-sent list and clears the mark-all checkbox.
		pCarregaLstNaoEnviado()
		
		chkMarcaNaoEniado.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
		
		Dim iAno As Short
		Dim iMes As Short
		Dim iDia As Short
		
		' Year and month are cut from the text form of Today. The last four characters are taken
		' as the year and characters 4–5 as the month, which assumes a dd/mm/yyyy date string.
		iAno = Strings.Right(CStr(Today), 4)
		iMes = Mid(CStr(Today), 4, 2)
		
		' The month is padded with "0#", so 3 becomes "03", and the range starts on day 01 of the
		' current month.
		txeDataInicial.Text = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
		
		' CR_fUltimoDiaMes supplies the end day, so the range covers the whole current month. The
		' same range is written to both the main and the history date fields.
		iDia = oLib.CR_fUltimoDiaMes(iMes, iAno)
		
		txeDataFinal.Text = VBLibrary.VB6Methods.Format6(iDia & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
		
		txeDataInicialHist.Text = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
		
		txeDataFinalHist.Text = VBLibrary.VB6Methods.Format6(iDia & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
		
		' The event filter and txCampo 4 and 5 are cleared before the search, so each tab change
		' searches the full current month.
		cboEvento.ListIndex = -1
		txCampo(4).Text = ""
		txCampo(5).Text = ""
		
		Call CmdBusca_Click()
	End Sub
	
	Public Sub Timer1_Timer() Handles Timer1.Timer
		' Counters refresh only when both the XML path and the lot path globals are non-empty.
		' txCampo(0) and txCampo(3) supply the values for the processing and error counts.
		If gCaminhoGeraXMLeSocial <> "" Then
			If gCaminhoGeraLOTEeSocial <> "" Then
				'UPGRADE_WARNING: Couldn't resolve default property of object CR_77ContaArquivosXML(gCaminhoGeraXMLeSocial).
				txCampo(1).Text = CR_77ContaArquivosXML(gCaminhoGeraXMLeSocial)
				
				'UPGRADE_WARNING: Couldn't resolve default property of object txCampo().
				ContaRegistrosProcessamento(txCampo(0).Text)
				'UPGRADE_WARNING: Couldn't resolve default property of object txCampo().
				ContaRegistrosErro(txCampo(3).Text)
			End If
		End If
		' DoEvents runs on every tick, even when the paths are not set, so pending UI messages are
		' handled between timer events.
		VBLibrary.VB6Methods.DoEvents6()
	End Sub
End Class
