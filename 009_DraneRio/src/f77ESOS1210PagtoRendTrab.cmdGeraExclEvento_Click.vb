' Turns each ticked row of GridHeader into an exclusion event. For each ticked row it loads the
' matching record through oEsoS1210RendTrab, flags it with Exportado "E", and saves a new
' oExclEventos record that copies that record's identifiers and return receipt. All exclusions
' from one click share a single generation date and time, taken once before the loop. Afterwards
' the user is told either that an exclusion was generated or that no row was ticked.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Partial Friend Class f77ESOS1210PagtoRendTrab
    Inherits VBLibrary.VB6Form

    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim lTimer As Double
        Dim dDataGeracao As Date
        Dim sHoraGeracao As String
        Dim iSeqEvt As Integer
        Dim iLin As Short
        Dim iRegSelec As Short
        Dim bGeraExcluido As Boolean

        ' Timer6() < lTimer also ends the wait if the reading drops below its start value, so the
        ' loop cannot spin forever when the counter restarts.
        lTimer = Timer6()
        sHoraGeracao = ""
        ' Wait until Timer6 has moved more than one unit past its start, so the generation time
        ' below is taken only after that wait.
        Do While Not (Timer6() > lTimer + 1 OrElse Timer6() < lTimer)
            System.Threading.Thread.Sleep(50)
        Loop

        ' Date and time are formatted once, so every exclusion from this click carries the same
        ' values; for example, two ticked rows both get the same HoraGeracao.
        dDataGeracao = Format6(Today, "dd/mm/yyyy", 0, 0)
        sHoraGeracao = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        With GridHeader
            bGeraExcluido = False
            iRegSelec = 0
            ' Row 0 is skipped as the header. A row counts as ticked only when its column 0
            ' picture is the very picOk picture object, compared by reference with Is.
            For iLin = 1 To .Rows - 1
                .Row = iLin
                .Col = 0
                If .CellPicture Is picOk.Picture Then
                    iRegSelec = CShort(iRegSelec + 1S)
                    With oEsoS1210RendTrab
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 8)
                        .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                        ' TotalSet is cleared before MontaSet. A Retorno of 0 is the only case in
                        ' which the record is flagged and an exclusion written, so a ticked row
                        ' whose lookup fails is counted but produces nothing.
                        .TotalSet = False
                        .MontaSet()
                        If .Retorno = 0 Then
                            .BuscaChave()
                            ' The source record is flagged with "E" and saved with Salva(2) before
                            ' its exclusion record is built.
                            .Exportado = "E"
                            .Salva(2)
                            With oExclEventos
                                .DataGeracao = dDataGeracao
                                .HoraGeracao = sHoraGeracao
                                .CodEmpresa = oEsoS1210RendTrab.CodEmpresa
                                .NroFilial = oEsoS1210RendTrab.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = oEsoS1210RendTrab.Evento
                                .versao = oEsoS1210RendTrab.verProc
                                .tpAmb = oEsoS1210RendTrab.tpAmb
                                .procEmi = oEsoS1210RendTrab.procEmi
                                .verProc = oEsoS1210RendTrab.verProc
                                .tpInscricao = oEsoS1210RendTrab.tpInscricao
                                .nrInscricao = oEsoS1210RendTrab.nrInscricao
                                ' The source record's return receipt becomes the exclusion's
                                ' nrReciboEvento, which ties the exclusion to that record.
                                .nrReciboEvento = oEsoS1210RendTrab.nrReciboRetorno
                                .cpfTrab = oEsoS1210RendTrab.cpfTrab
                                .nisTrab = oEsoS1210RendTrab.nisTrab
                                .indApuracao = oEsoS1210RendTrab.indApuracao
                                .perApuracao = oEsoS1210RendTrab.perApuracao
                                .BuscaChave()
                                ' The id is built from the inscription type and number with the
                                ' fixed code "S-3000". The new record also starts with an empty
                                ' return receipt and IndExportacao "S" before Salva(1).
                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(1)

                                bGeraExcluido = True
                            End With
                        End If
                    End With

                End If
            Next
            ' The message appears once, however many exclusions were written.
            If bGeraExcluido Then
                MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
            End If
        End With

        ' iRegSelec counts ticked rows, not written exclusions, so this warning appears only when
        ' no row was ticked at all.
        If iRegSelec = 0 Then
            MsgBox6("Não há nenhum evento selecionado para a exclusão!", vbOKOnly + vbCritical, "Crítica")
            Exit Sub
        End If

    End Sub

End Class
