' Marks each grid row flagged with the OK picture as excluded and records a matching exclusion
' event for it. Each marked row's key fields load the shared oEsoS1202Rem object, and only when
' MontaSet leaves Retorno at 0 is it saved with Exportado "E". Its identifying and receipt fields
' are then copied into the shared oExclEventos object, which is saved as a new "S-3000" record.
' Every record made in one click carries the same generation date and time, taken once before the
' loop.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77ESOS1202RemunRPPS
	Inherits VBLibrary.VB6Form

Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim HoraIni As Double
        Dim lErro As Short
        Dim sMsg As String
        Dim sHora As String
        Dim lRow As Short
        Dim lInd As Boolean
        Dim dData As Date

        HoraIni = VB6Methods.Timer6()

        ' Waits until Timer6 has moved more than one second past its starting value, or has
        ' reset at midnight, before the generation date and time are taken.
        Do While Not (VB6Methods.Timer6() > HoraIni + 1 OrElse VB6Methods.Timer6() < HoraIni)
            System.Threading.Thread.Sleep(50)
        Loop

        ' The date is formatted and parsed back so it holds only the day, and it is turned into a
        ' string again when stored as DataGeracao.
        dData = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))

        sHora = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        ' Row 0 is skipped as the header row.
        For lRow = 1 To GridHeader.Rows - 1
            GridHeader.Row = CShort(lRow)
            GridHeader.Col = 0
            If GridHeader.CellPicture Is picOk.Picture Then
                ' lErro counts marked rows, not failures, so a marked row whose lookup fails still
                ' stops the "nothing selected" message.
                lErro = lErro + 1
                With oEsoS1202Rem
                    ' Columns 1 to 5 and 7 of the selected row give the key, and column 6 is not
                    ' read.
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = CInt(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
                    .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))
                    .cpfTrab = GridHeader.get_TextMatrix(GridHeader.RowSel, 7)
                    .TotalSet = False
                    .MontaSet()
                    ' A nonzero Retorno skips the row without saving anything for it.
                    If .Retorno = 0 Then
                        .BuscaChave()
                        .Exportado = "E"
                        .Salva(2)
                        With oExclEventos
                            .DataGeracao = CStr(dData)
                            .HoraGeracao = sHora
                            .CodEmpresa = oEsoS1202Rem.CodEmpresa
                            .NroFilial = oEsoS1202Rem.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS1202Rem.Evento
                            .versao = oEsoS1202Rem.verProc
                            .tpAmb = oEsoS1202Rem.tpAmb
                            .procEmi = oEsoS1202Rem.procEmi
                            .verProc = oEsoS1202Rem.verProc
                            .tpInscricao = oEsoS1202Rem.tpInscricao
                            .nrInscricao = oEsoS1202Rem.nrInscricao
                            ' The original event's receipt becomes the receipt being excluded,
                            ' while the new record's own return receipt is cleared after
                            ' BuscaChave.
                            .nrReciboEvento = oEsoS1202Rem.nrReciboRetorno
                            .cpfTrab = oEsoS1202Rem.cpfTrab
                            .nisTrab = oEsoS1202Rem.nisTrab
                            .indApuracao = oEsoS1202Rem.indApuracao
                            .perApuracao = oEsoS1202Rem.perApuracao
                            .BuscaChave()
                            .nrReciboRetorno = ""
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            .Salva(1)
                            lInd = True

                        End With

                    End If
                End With
            End If
        Next lRow

        ' The notice is shown once, however many exclusions were written.
        If lInd Then
            sMsg = "Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!"
            VB6Methods.MsgBox6(sMsg, MsgBoxStyle.Information, Nothing)
        End If

        If lErro = 0 Then
            VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

    End Sub

End Class
