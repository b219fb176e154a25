Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports VBLibrary
Partial Friend Class f77ESOCondAmbFatRisco
	Inherits VBLibrary.VB6Form
	
''' <summary>
''' Copies the selected row's key columns (1, 2, 3, 4 and 9), plus registration (8), worker name
''' (28) and environment code (29), into the detail form. These indexes must match the GridHeader
''' layout.
''' </summary>
Private Sub cmdFatRisco_Click() Handles cmdFatRisco.Click
Dim ff As f77ESOCondAmbFatRiscoRiscos
	
	'GridHeader.RowSel é a linha selecionada pelo usuario na Tela
	'GridHeader.ColSel ... Coluna
	
	ff = f77ESOCondAmbFatRiscoRiscos
	
	ff.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
	ff.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
	ff.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
	ff.CR_NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
	ff.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
	
	ff.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 8)
	ff.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
	ff.CR_CodAmbiente = GridHeader.TextMatrix(GridHeader.RowSel, 29)
	
	' Show(1) is modal, so this handler waits until the form closes.
	ff.Show(1)
	
	
End Sub

''' <summary>
''' Same column mapping as cmdFatRisco_Click, for the special-retirement risk form.
''' </summary>
Private Sub cmdFatRiscoAposEsp_Click() Handles cmdFatRiscoAposEsp.Click
Dim ff As f77ESOCondAposEspRiscos
	
	'GridHeader.RowSel é a linha selecionada pelo usuario na Tela
	'GridHeader.ColSel ... Coluna
	
	ff = f77ESOCondAposEspRiscos
	
	ff.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
	ff.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
	ff.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
	ff.CR_NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
	ff.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
	
	ff.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 8)
	ff.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
	ff.CR_CodAmbiente = GridHeader.TextMatrix(GridHeader.RowSel, 29)
	
	ff.Show(1)
	
	
End Sub

''' <summary>
''' Same column mapping as cmdFatRisco_Click, for the hazard/unhealthiness risk form.
''' </summary>
Private Sub cmdFatRiscoInsPer_Click() Handles cmdFatRiscoInsPer.Click
Dim ff As f77ESOCondInsPerRiscos
	
	'GridHeader.RowSel é a linha selecionada pelo usuario na Tela
	'GridHeader.ColSel ... Coluna
	
	ff = f77ESOCondInsPerRiscos
	
	ff.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
	ff.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
	ff.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
	ff.CR_NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
	ff.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
	
	ff.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 8)
	ff.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
	ff.CR_CodAmbiente = GridHeader.TextMatrix(GridHeader.RowSel, 29)
	
	ff.Show(1)
	
	
End Sub

''' <summary>
''' For each row marked with picOk in column 0, flags the stored event as excluded and saves an
''' exclusion record. mTipoEvento = 1 uses oEsoCnAmTr; any other value uses oEsoCnInPeAp.
''' </summary>
Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
Dim linha As Short
Dim nSelec As Short
Dim StartTimer As Double
Dim DataGeracao As Date
Dim HoraGeracao As String
Dim exc As Boolean

	' The wait gives this click's generation time at least a one-second gap from the moment
	' the handler started.
	StartTimer = Timer6()
	HoraGeracao = ""

	'Espera de 1 segundo para trocar a data/hora de geracao do evento
	Do 
		System.Threading.Thread.Sleep(50)
	Loop Until Timer6() > StartTimer + 1 OrElse Timer6() < StartTimer
	
	
	
	' Date and time are read once, so every exclusion record saved by this click shares the same
	' DataGeracao and HoraGeracao.
	DataGeracao = CDate(Format6(Today, "dd/mm/yyyy"))
	
	HoraGeracao = Format6(TimeOfDay, "hh:mm:ss")
	
	' exc turns True only after an exclusion record is saved. If rows are marked but no event is
	' found, neither message below appears.
	exc = False
	If mTipoEvento = 1 Then


With GridHeader
	
		'Contabiliza quantas linhas estão selecionadas
		nSelec = 0
		For linha = 1 To .Rows - 1
			.Row = linha
			.Col = 0
			' A mark is detected by object identity with picOk.Picture, so rows must be marked by
			' assigning that same picture object.
			If .CellPicture Is picOk.Picture Then
				nSelec = nSelec + 1
				
				'Faz o ajuste no status do evento para que seja 
				'Possivel a gravação do evento de exclusão
				With oEsoCnAmTr
					.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
					.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
					.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
					.NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
					.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
					.CodAmbiente = GridHeader.TextMatrix(GridHeader.RowSel, 29)
					
					.TotalSet = False
					.MontaSet()
					
					'Encontrou. Pode continuar
					If .Retorno = 0 Then
						.BuscaChave()
						' The original is saved as "E" before the exclusion record is built. If
						' the later save fails, the original stays flagged.
						.Exportado = "E"
						.Salva(2)
						
						
						'Gera o evento de exclusão
						
						With oExclEventos
							.DataGeracao = DataGeracao
							.HoraGeracao = HoraGeracao
							.CodEmpresa = oEsoCnAmTr.CodEmpresa
							.NroFilial = oEsoCnAmTr.NroFilial
							' IndExportacao "S" with an empty Exportado leaves the record pending,
							' to be sent from the S-3000 screen.
							.IndExportacao = "S"
							.Exportado = ""
							.Evento = oEsoCnAmTr.Evento
							
							.versao = oEsoCnAmTr.verProc
							.tpAmb = oEsoCnAmTr.tpAmb
							.procEmi = oEsoCnAmTr.procEmi
							.verProc = oEsoCnAmTr.verProc
							
							.tpInscricao = oEsoCnAmTr.tpInscricao
							.nrInscricao = oEsoCnAmTr.nrInscricao
							
							.nrReciboEvento = oEsoCnAmTr.nrReciboRetorno 'Será preenchido com o nro do recibo do evento que teve o recibo gerado
							
							.cpfTrab = oEsoCnAmTr.cpfTrab
							.nisTrab = oEsoCnAmTr.nisTrab
							
							.indApuracao = 0
							.perApuracao = ""
							
							.nrReciboRetorno = ""
							
							.BuscaChave()
							' idEvento is built after BuscaChave, from the copied inscription type
							' and number with the fixed code "S-3000".
							.idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
							
							.Salva(1)
							exc = True
						End With
						
					End If
				End With
				
			End If
		Next linha
	
End With
	
		If exc Then
			MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
		End If
	
	If nSelec = 0 Then
				MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
	End If
	
	Else
		
		' This repeats the steps of the first branch, with oEsoCnInPeAp as the source event.
		With GridHeader
			
			'Contabiliza quantas linhas estão selecionadas
			nSelec = 0
			For linha = 1 To .Rows - 1
				.Row = linha
				.Col = 0
				If .CellPicture Is picOk.Picture Then
					nSelec = nSelec + 1
					
					'Faz o ajuste no status do evento para que seja 
					'Possivel a gravação do evento de exclusão
					With oEsoCnInPeAp
						.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
						.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
						.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
						.NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
						.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
						.CodAmbiente = GridHeader.TextMatrix(GridHeader.RowSel, 29)
						
						.TotalSet = False
						.MontaSet()
						
						'Encontrou. Pode continuar
						If .Retorno = 0 Then
							.BuscaChave()
							.Exportado = "E"
							.Salva(2)
							
							
							'Gera o evento de exclusão
							
							With oExclEventos
								.DataGeracao = DataGeracao
								.HoraGeracao = HoraGeracao
								.CodEmpresa = oEsoCnInPeAp.CodEmpresa
								.NroFilial = oEsoCnInPeAp.NroFilial
								.IndExportacao = "S"
								.Exportado = ""
								.Evento = oEsoCnInPeAp.Evento
								
								.versao = oEsoCnInPeAp.verProc
								.tpAmb = oEsoCnInPeAp.tpAmb
								.procEmi = oEsoCnInPeAp.procEmi
								.verProc = oEsoCnInPeAp.verProc
								
								.tpInscricao = oEsoCnInPeAp.tpInscricao
								.nrInscricao = oEsoCnInPeAp.nrInscricao
								
								.nrReciboEvento = oEsoCnInPeAp.nrReciboRetorno 'Será preenchido com o nro do recibo do evento que teve o recibo gerado
								
								.cpfTrab = oEsoCnInPeAp.cpfTrab
								.nisTrab = oEsoCnInPeAp.nisTrab
								
								.indApuracao = 0
								.perApuracao = ""
								
								.nrReciboRetorno = ""
								
								.BuscaChave()
								.idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
								
								.Salva(1)
								exc = True
							End With
							
						End If
					End With
					
				End If
			Next linha
			
		End With
		
		
		If exc Then
				MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
		End If
		
		If nSelec = 0 Then
					MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
		End If
		
	End If
End Sub

End Class
