' For each grid row marked with the ok picture, loads the matching S-2299 record from that row's
' grid text, flags it exported "E" and saves it, then saves a new S-3000 exclusion record that
' copies its identification and receipt number; afterwards it tells the user what happened.
Imports VBLibrary
Imports ADODB

Partial Friend Class f77ESOS2299Deslig
	Inherits VBLibrary.VB6Form

	Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
		Dim wTimerValue As Double
		wTimerValue = VB6Methods.Timer6()
		' Sleeps in 50 ms steps until the timer passes the start value by more than a second, or
		' drops below the start value, as when it wraps.
		Do
			System.Threading.Thread.Sleep(50)
		Loop Until VB6Methods.Timer6() > wTimerValue + 1 OrElse VB6Methods.Timer6() < wTimerValue
		Dim wdata As Date
		Dim whora As String = ""
		' Formatting then converting back keeps only the date part.
		wdata = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
		whora = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
		Dim i As Short
		Dim wExclusao As Boolean = False
		Dim wQtdSel As Short = 0
		For i = 1 To GridHeader.Rows - 1
			GridHeader.Row = i
			GridHeader.Col = 0
			' A row counts as selected only if its cell holds the same picture object as picOk.
			If GridHeader.CellPicture Is picOk.Picture Then
				wQtdSel += CShort(1)
				With oEsoS2299Rem
					.dataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
					.horaGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
					.codEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
					.competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
					.nroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
					.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
					.TotalSet = False
					.MontaSet()
					' Nothing is saved for this row unless Retorno is 0.
					If .Retorno = 0 Then
						.BuscaChave()
						.exportado = "E"
						.Salva(2)
						
						With oExclEventos
							.dataGeracao = CStr(wdata)
							.horaGeracao = whora
							.codEmpresa = oEsoS2299Rem.codEmpresa
							.nroFilial = oEsoS2299Rem.nroFilial
							.indExportacao = "S"
							.exportado = ""
							.evento = oEsoS2299Rem.evento
							.versao = oEsoS2299Rem.verProc
							.tpAmb = oEsoS2299Rem.tpAmb
							.procEmi = oEsoS2299Rem.procEmi
							.verProc = oEsoS2299Rem.verProc
							.tpInscricao = oEsoS2299Rem.tpInscricao
							.nrInscricao = oEsoS2299Rem.nrInscricao
							.nrReciboEvento = oEsoS2299Rem.nrReciboRetorno
							.cpfTrab = oEsoS2299Rem.cpfTrab
							.nisTrab = oEsoS2299Rem.nisTrab
							.indApuracao = 0
							.perApuracao = ""
							.BuscaChave()
							' The event id is built from the inscription type and number for
							' S-3000.
							.idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
							.nrReciboRetorno = ""
							.Salva(1)
							wExclusao = True
						End With
					End If
				End With
			End If
		Next 
		If wExclusao = True Then
			VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
		End If
		
		' A selected row whose record is not found shows neither message.
		If wQtdSel = 0 Then
			VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
		End If
	End Sub

End Class
