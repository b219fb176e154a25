Imports VBLibrary

Partial Class f77ESOS1207BenPrev
    Inherits VBLibrary.VB6Form

    'Repositório de dados principal

    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim Linha As Short
        Dim Inicio As Double
        Dim dataGeracao As Date
        Dim horaGeracao As String = ""

        Dim iCont As Short
        Dim bExcluiu As Boolean

        Inicio = VB6Methods.Timer6()

        ' Waits until Timer6 reaches at least one second past Inicio, so one second always passes
        ' before the generation date and time are taken.
        Do While VB6Methods.Timer6() <= Inicio + 1 AndAlso VB6Methods.Timer6() >= Inicio
            System.Threading.Thread.Sleep(50)
        Loop

        dataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        horaGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        'varre o grid para verificar quais os eventos que foram selecionados
        bExcluiu = False
        iCont = 0
        ' Row 0 is the header, so the scan starts at 1.
        For Linha = 1 To GridHeader.Rows - 1
            ' Row and Col must be set so that CellPicture reads column 0 of this row.
            GridHeader.Row = Linha
            GridHeader.Col = 0
            'se a linha estiver selecionada
            If GridHeader.CellPicture Is picOk.Picture Then
                'a variavel de controle recebe valor inteiro
                iCont = iCont + 1
                'seta as propriedades da instancia com os dados do grid
                With oEsoS1207BnPrv

                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    ' CInt raises an error if the competence cell is not numeric.
                    .Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                    .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
                    .TotalSet = False
                    .MontaSet()
                    'Verifica se nao houve erro na montagem do Set

                    If .Retorno = 0 Then
                        'busca a chave
                        .BuscaChave()
                        .Exportado = "E"
                        .Salva(2)

                        'Grava na tabela de controle de exclusão o registro que será mandado excluir
                        'na próxima geração de XML pois essa classe está sendo reusada
                        With oExclEventos
                            ' All deletion records from one click share this single date and time.
                            .DataGeracao = dataGeracao
                            .HoraGeracao = horaGeracao
                            .CodEmpresa = oEsoS1207BnPrv.CodEmpresa
                            .NroFilial = oEsoS1207BnPrv.NroFilial
                            .IndExportacao = "S"
                            ' An empty Exportado leaves the record pending for sending from the
                            ' S-3000 screen.
                            .Exportado = ""
                            'codigo do evento para controle
                            .Evento = oEsoS1207BnPrv.Evento
                            'versao do evento
                            .versao = oEsoS1207BnPrv.verProc
                            '# Ver 1.4 Ambiente = P e H    --'Tipo de Ambiente: - 1 - Produção / 2 - Produção Restrita (homologação)
                            .tpAmb = oEsoS1207BnPrv.tpAmb
                            .procEmi = oEsoS1207BnPrv.procEmi
                            'Versao do processo de emissao
                            .verProc = oEsoS1207BnPrv.verProc
                            .tpInscricao = oEsoS1207BnPrv.tpInscricao
                            .nrInscricao = oEsoS1207BnPrv.nrInscricao
                            ' The receipt of the event being excluded goes into nrReciboEvento,
                            ' while nrReciboRetorno is cleared below because the new S-3000 record
                            ' has no receipt yet.
                            .nrReciboEvento = oEsoS1207BnPrv.nrReciboRetorno
                            'parametros de identificaçao da tag trabalhador
                            .cpfTrab = oEsoS1207BnPrv.cpfTrab
                            .nisTrab = oEsoS1207BnPrv.nisTrab
                            .indApuracao = oEsoS1207BnPrv.indApuracao
                            .perApuracao = oEsoS1207BnPrv.perApuracao
                            .BuscaChave()
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            .nrReciboRetorno = ""
                            .Salva(1)
                            bExcluiu = True
                        End With
                    End If 'O codigo so tera efeito se nao houver erro no return
                End With 'fim do with
            End If
        Next Linha
        If bExcluiu Then
            VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
        End If

        ' iCont counts every ticked row, even when MontaSet failed, so this message appears only
        ' when no row was ticked. If rows were ticked but none saved, neither message is shown.
        If iCont = 0 Then
            VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Crítica")
        End If
    End Sub

End Class
