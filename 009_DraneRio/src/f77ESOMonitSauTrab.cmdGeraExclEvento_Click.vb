' Generates exclusion events for rows of GridHeader whose first column shows the picOk picture.
' For each such row it loads oEsoMonitSau from grid columns. When MontaSet leaves Retorno at 0, it
' marks that record with Exportado "E" via Salva(2), then fills oExclEventos from it and saves a
' new S-3000 record via Salva(1). Every record written in one click shares the generation date and
' time, which are read once before the loop. Two counters decide which message closes the click.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Class f77ESOMonitSauTrab
    Inherits VBLibrary.VB6Form

#Region "Gera Evento Exclusão"
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim liTempo As Double
        Dim liI As Short
        Dim liTot As Short
        Dim lDataGeracao As Date
        Dim lHoraGeracao As String
        Dim DeuErro As Boolean
        Dim lcQtdeSel As Short

        ' Waits for more than one second before the generation date and time are read, blocking
        ' the window meanwhile.
        liTempo = VBLibrary.VB6Methods.Timer6()
        lHoraGeracao = ""
        ' The second condition ends the wait early if the timer value falls below the starting
        ' value, so the loop cannot keep running if the timer is reset.
        Do While VBLibrary.VB6Methods.Timer6() <= liTempo + 1 AndAlso VBLibrary.VB6Methods.Timer6() >= liTempo
            System.Threading.Thread.Sleep(50)
        Loop
        ' Formatting today's date as dd/mm/yyyy and converting it back with CDate gives a date
        ' with no time part; both steps follow the current culture.
        lDataGeracao = CDate(VBLibrary.VB6Methods.Format6(VB.DateAndTime.Today, "dd/mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System))
        lHoraGeracao = VBLibrary.VB6Methods.Format6(VB.DateAndTime.TimeOfDay, "hh:mm:ss", FirstDayOfWeek.System, FirstWeekOfYear.System)

        ' DeuErro stays True until at least one exclusion record is saved, so the success message
        ' appears only if some row passed the Retorno check.
        DeuErro = True
        lcQtdeSel = 0
        With GridHeader
            liTot = .Rows - 1
            For liI = 1 To liTot
                .Row = liI
                .Col = 0
                ' A row counts as selected by comparing picture object references, not image
                ' contents.
                If .CellPicture Is picOk.Picture Then
                    lcQtdeSel = lcQtdeSel + 1
                    With oEsoMonitSau
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        ' CShort raises an error if column 4 is empty or not numeric; the same
                        ' holds for the first character of column 30 below.
                        .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        ' BUSCA OS DADOS DO ASO
                        .dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 29)
                        .tpASO = CShort(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 30), 1))
                        .TotalSet = False
                        .MontaSet()
                        If .Retorno = 0 Then
                            .BuscaChave()
                            .Exportado = "E"   ' Marca como exportado
                            .Salva(2)          ' Altera
                            With oExclEventos
                                .DataGeracao = CStr(lDataGeracao)
                                .HoraGeracao = lHoraGeracao
                                .CodEmpresa = oEsoMonitSau.CodEmpresa
                                .NroFilial = oEsoMonitSau.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = oEsoMonitSau.Evento
                                .versao = oEsoMonitSau.verProc
                                .tpAmb = oEsoMonitSau.tpAmb
                                .procEmi = oEsoMonitSau.procEmi
                                .verProc = oEsoMonitSau.verProc
                                .tpInscricao = oEsoMonitSau.tpInscricao
                                .nrInscricao = oEsoMonitSau.nrInscricao
                                ' The exclusion carries the receipt number returned for the
                                ' monitoring record it refers to.
                                .nrReciboEvento = oEsoMonitSau.nrReciboRetorno
                                .cpfTrab = oEsoMonitSau.cpfTrab
                                .nisTrab = oEsoMonitSau.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                .nrReciboRetorno = ""
                                .BuscaChave()
                                ' The event identifier is built from the inscription type and
                                ' number with the S-3000 event code.
                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .Salva(1)
                                DeuErro = False
                            End With
                        End If
                    End With
                End If
            Next
        End With
        If Not DeuErro Then
            VBLibrary.VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
        End If

        ' lcQtdeSel counts checked rows whether or not they were saved, so if checked rows all
        ' fail the Retorno check, neither message is shown.
        If lcQtdeSel = 0 Then
            VBLibrary.VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
        End If
    End Sub
#End Region

End Class
