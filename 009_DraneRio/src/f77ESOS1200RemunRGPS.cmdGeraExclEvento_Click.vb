' Turns every marked row of GridHeader into an eSocial S-3000 exclusion record. For each row whose
' column-0 picture is picOk's, it loads the matching S-1200 remuneration record through
' oEsoS1200Rem, sets its Exportado to "E" and saves it. It then copies that record's identifying
' fields into oExclEventos and saves the exclusion under one generation date and time shared by
' the whole click. A final message reports the outcome.
Imports VBLibrary.VB6Methods

Partial Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form

    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim nTaskTime As Double
        Dim dDataGeracao As Date
        Dim cHoraGeracao As String = ""
        Dim i As Short
        Dim lGerou As Boolean
        Dim nQtdeEventos As Short

        ' Waits on the UI thread until Timer6 has advanced by more than 1 (or wrapped at
        ' midnight) before the generation stamp is taken.
        nTaskTime = Timer6()
        Do
            System.Threading.Thread.Sleep(50)
        Loop Until Timer6() > nTaskTime + 1 OrElse Timer6() < nTaskTime

        ' Date and time are taken once, before the loop, so every exclusion saved in this click
        ' gets the same DataGeracao/HoraGeracao pair.
        dDataGeracao = CDate(Format6(Today, "dd/mm/yyyy", 0, 0))
        cHoraGeracao = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        lGerou = False

        nQtdeEventos = 0
        'Gerar evento de exclusao
        For i = 1 To CShort(GridHeader.Rows - 1) Step 1
            GridHeader.Row = i
            GridHeader.Col = 0
            ' This is an object identity test: a row counts as marked only when its cell holds
            ' that same picture object.
            If GridHeader.CellPicture Is picOk.Picture Then 'Evento Marcado
                nQtdeEventos = nQtdeEventos + 1

                With oEsoS1200Rem
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                    .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                    .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)

                    .TotalSet = False
                    .MontaSet()
                    ' A marked row whose lookup gives a nonzero Retorno still raises nQtdeEventos
                    ' but produces nothing. With two such rows, nQtdeEventos is 2 and lGerou stays
                    ' False, so neither message is shown.
                    If .Retorno = 0 Then
                        .BuscaChave()
                        .Exportado = "E"
                        .Salva(2)

                        With oExclEventos
                            .DataGeracao = CStr(dDataGeracao)
                            .HoraGeracao = cHoraGeracao
                            .CodEmpresa = oEsoS1200Rem.CodEmpresa
                            .NroFilial = oEsoS1200Rem.NroFilial
                            .IndExportacao = "S" 'Sim
                            .Exportado = ""
                            .Evento = oEsoS1200Rem.Evento
                            .tpAmb = oEsoS1200Rem.tpAmb
                            .procEmi = oEsoS1200Rem.procEmi
                            .verProc = oEsoS1200Rem.verProc

                            .tpInscricao = oEsoS1200Rem.tpInscricao
                            .nrInscricao = oEsoS1200Rem.nrInscricao

                            ' The exclusion points at the original event through that event's
                            ' returned receipt number.
                            .nrReciboEvento = oEsoS1200Rem.nrReciboRetorno
                            .cpfTrab = oEsoS1200Rem.cpfTrab
                            .nisTrab = oEsoS1200Rem.nisTrab

                            .indApuracao = oEsoS1200Rem.indApuracao
                            .perApuracao = oEsoS1200Rem.perApuracao

                            .BuscaChave()
                            ' These are assigned after BuscaChave, so they override whatever the
                            ' lookup left in the object.
                            .nrReciboRetorno = ""
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            .Salva(1)

                            lGerou = True
                        End With
                    End If
                End With
            End If
        Next i

        ' lGerou can only be True when nQtdeEventos is above zero, so at most one of the two
        ' messages appears.
        If lGerou Then
            MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
        End If

        If nQtdeEventos = 0 Then
            'Nao existe nenhum evento selecionado
            MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")

        End If
    End Sub

End Class
