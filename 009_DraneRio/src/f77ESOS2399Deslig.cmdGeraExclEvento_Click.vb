' Marks each grid row flagged with the OK picture as excluded and creates a matching S-3000
' exclusion record for it. For each flagged row, grid columns load oEsoS2399Rem and MontaSet looks
' it up. Only when Retorno is 0 is the record saved with Exportado "E" and its data copied into
' oExclEventos. Every record made in one click shares the date and time read once after the pause.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class f77ESOS2399Deslig
	Inherits VBLibrary.VB6Form
	
	Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
		Dim i As Short
		Dim vTime As Double
		Dim dData As Date
		Dim sHora As String
		
		' Waits until Timer6 has advanced more than one past the starting value, or has wrapped
		' back below it at midnight, so the date and time below are read after that pause.
		vTime = VBLibrary.VB6Methods.Timer6()
		sHora = ""
		Do 
			System.Threading.Thread.Sleep(50)
		Loop Until VBLibrary.VB6Methods.Timer6() > vTime + 1 OrElse VBLibrary.VB6Methods.Timer6() < vTime
		
		' The date is formatted and parsed back so it carries no time part.
		dData = CDate(VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
		sHora = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
		
		Dim msgExc As Boolean
		Dim nTotExc As Short
		
		msgExc = False
		nTotExc = 0
		
		' Row 0 is the header, so the scan starts at row 1.
		For i = 1 To GridHeader.Rows - 1
			GridHeader.Row = i
			GridHeader.Col = 0
			' Only the picture in column 0 marks a row; nTotExc counts it even when MontaSet then
			' fails.
			If GridHeader.CellPicture Is picOk.Picture Then
				nTotExc = nTotExc + 1
				With oEsoS2399Rem
					.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
					.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
					.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
					.Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
					.NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
					.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
					.TotalSet = False
					.MontaSet()
					' A nonzero Retorno skips the row silently, so msgExc can stay False while
					' nTotExc is positive.
					If .Retorno = 0 Then
						.BuscaChave()
						.Exportado = "E"
						.Salva(2)
						With oExclEventos
							.DataGeracao = dData
							.HoraGeracao = sHora
							.CodEmpresa = oEsoS2399Rem.CodEmpresa
							.NroFilial = oEsoS2399Rem.NroFilial
							.IndExportacao = "S"
							.Exportado = ""
							.Evento = oEsoS2399Rem.Evento
							.versao = oEsoS2399Rem.verProc
							.tpAmb = oEsoS2399Rem.tpAmb
							.procEmi = oEsoS2399Rem.procEmi
							.verProc = oEsoS2399Rem.verProc
							.tpInscricao = oEsoS2399Rem.tpInscricao
							.nrInscricao = oEsoS2399Rem.nrInscricao
							.nrReciboEvento = oEsoS2399Rem.nrReciboRetorno
							.cpfTrab = oEsoS2399Rem.cpfTrab
							.nisTrab = oEsoS2399Rem.nisTrab
							.indApuracao = 0
							.perApuracao = ""
							.nrReciboRetorno = ""
							.BuscaChave()
							' The identifier is built from the inscription type and number for
							' event S-3000.
							.idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
							.Salva(1)
							msgExc = True
						End With
					End If
				End With
			End If
		Next 
		
		If msgExc Then VBLibrary.VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
		
		If nTotExc = 0 Then VBLibrary.VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
	End Sub
End Class
