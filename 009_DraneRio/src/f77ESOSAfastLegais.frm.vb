' Turns the grid rows marked with the picOk picture into S-3000 exclusion records, and opens a
' detail window for the selected grid row. For each marked row, grid columns fill o77AcTrab or
' o77AfTemp, as mTipoEvento chooses. A record that MontaSet finds is flagged "E" and saved. Its
' identifying data and receipt are then copied into oExclEventos, which is saved as a new
' exclusion. All exclusions from one click share one date and time stamp, taken after a wait of
' about a second.
Imports VBLibrary

Partial Friend Class f77ESOSAfastLegais
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Only marked rows whose record MontaSet finds (Retorno = 0) produce an exclusion. A marked
	''' row that is not found still counts as selected, so if every marked row misses, neither
	''' message appears.
	''' </summary>
	Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
		
		Dim nHora As Double
		Dim DataX As Date
		Dim HoraX As String
		Dim linha As Short
		Dim bExcluiu As Boolean
        Dim totalSelecionado, maxCol As Short
		
		' Waits in 10 ms steps until the timer is more than one second past its start value. A
		' timer value below the start also ends the wait.
		nHora = VB6Methods.Timer6()
		HoraX = ""
        Do 
            System.Threading.Thread.Sleep(10)
        Loop While VB6Methods.Timer6() <= nHora + 1 AndAlso VB6Methods.Timer6() >= nHora
		' The date goes to text and back, so DataX holds the day with no time part. HoraX keeps
		' the time as hh:mm:ss text, and both are reused for every exclusion in this click.
		DataX = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
		HoraX = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
		
		bExcluiu = False
        ' A value of 1 selects o77AcTrab; any other value selects o77AfTemp, whose branch also
        ' reads columns 11 to 13.
        If mTipoEvento = 1 Then
            '' S-2210
            totalSelecionado = 0
            maxCol = GridHeader.Rows - 1
            ' Row 0 is never checked. With only that row, Rows - 1 is 0, the loop does not run,
            ' and the empty-selection message follows.
            For linha = 1 To maxCol
                GridHeader.Row = linha
                GridHeader.Col = 0
                ' Is compares object references, so a row counts as marked only when its column-0
                ' picture is the picOk picture object itself.
                If GridHeader.CellPicture Is picOk.Picture Then
                    totalSelecionado = totalSelecionado + 1
                    With o77AcTrab
                        ' Columns 1 to 4, 9 and 10 fill the key fields, and TotalSet is reset,
                        ' before MontaSet is called.
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        .dtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                        .TotalSet = False
                        .MontaSet()

                        ' Any Retorno other than 0 skips the row with no error or message.
                        If .Retorno = 0 Then
                            .BuscaChave()
                            ' The source is flagged and saved with mode 2 before the exclusion is
                            ' built. An error in the later steps has no handler here, so it leaves
                            ' the source already flagged.
                            .Exportado = "E"
                            .Salva(2)
                            ' This one object is refilled for every marked row, from the record
                            ' just loaded.
                            With oExclEventos
                                .DataGeracao = DataX
                                .HoraGeracao = HoraX
                                .CodEmpresa = o77AcTrab.CodEmpresa
                                .NroFilial = o77AcTrab.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = o77AcTrab.Evento
                                .versao = o77AcTrab.verProc
                                .tpAmb = o77AcTrab.tpAmb
                                .procEmi = o77AcTrab.procEmi
                                .verProc = o77AcTrab.verProc
                                .tpInscricao = o77AcTrab.tpInscricao
                                .nrInscricao = o77AcTrab.nrInscricao
                                ' The receipt of the record being excluded is carried over here.
                                ' The new record's own nrReciboRetorno is cleared further down.
                                .nrReciboEvento = o77AcTrab.nrReciboRetorno
                                .cpfTrab = o77AcTrab.cpfTrab
                                .nisTrab = o77AcTrab.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()
                                ' The event code S-3000, with the inscription type and number,
                                ' builds idEvento. BuscaChave runs before this, and the mode 1
                                ' save runs after it.
                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(1)

                                bExcluiu = True
                            End With
                        End If
                    End With
                End If
            Next linha
            ' The message appears once after the loop, before the empty-selection check.
            If bExcluiu = True Then VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
            If totalSelecionado = 0 Then
                VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If
        Else
            '' S-2230
            totalSelecionado = 0
            maxCol = GridHeader.Rows - 1
            For linha = 1 To maxCol
                GridHeader.Row = linha
                GridHeader.Col = 0
                If GridHeader.CellPicture Is picOk.Picture Then
                    totalSelecionado = totalSelecionado + 1
                    With o77AfTemp
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        ' This branch reads the occurrence date from column 11, not 10.
                        .DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 11)
                        ' Only two characters are kept, so a cell starting "03" gives "03".
                        .CodMotivo = Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 12), 2)
                        ' Val reads just the first character: "2..." gives 2, and a non-digit
                        ' first character gives 0.
                        .TpOcrAfast = Val(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 13), 1))
                        .TotalSet = False
                        .MontaSet()

                        If .Retorno = 0 Then
                            .BuscaChave()
                            .Exportado = "E"
                            .Salva(2)
                            With oExclEventos
                                .DataGeracao = DataX
                                .HoraGeracao = HoraX
                                .CodEmpresa = o77AfTemp.CodEmpresa
                                .NroFilial = o77AfTemp.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = o77AfTemp.Evento
                                .versao = o77AfTemp.verProc
                                .tpAmb = o77AfTemp.tpAmb
                                .procEmi = o77AfTemp.procEmi
                                .verProc = o77AfTemp.verProc
                                .tpInscricao = o77AfTemp.tpInscricao
                                .nrInscricao = o77AfTemp.nrInscricao
                                .nrReciboEvento = o77AfTemp.nrReciboRetorno
                                .cpfTrab = o77AfTemp.cpfTrab
                                .nisTrab = o77AfTemp.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()
                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(1)

                                bExcluiu = True
                            End With
                        End If
                    End With
                End If
            Next linha
            If bExcluiu = True Then VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
            If totalSelecionado = 0 Then VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
        End If
	End Sub
	
	''' <summary>
	''' Copies key fields, the registration number and the worker name into the detail form's CR_
	''' properties, then shows that form.
	''' </summary>
	Private Sub cmdParteAtingida_Click() Handles cmdParteAtingida.Click
		
        ' A failing cell read shows the error, and the window does not open.
        On Error GoTo MyErrorHandler
        ' Every value comes from the RowSel row. The occurrence date is read from column 10.
        f77ESOSAfastLegaisParteAting.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOSAfastLegaisParteAting.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOSAfastLegaisParteAting.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOSAfastLegaisParteAting.CR_NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77ESOSAfastLegaisParteAting.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77ESOSAfastLegaisParteAting.CR_DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)
        ' The worker name is read from column 32.
        f77ESOSAfastLegaisParteAting.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 8)
        f77ESOSAfastLegaisParteAting.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 32)
        ' Show with 1 opens the form modally, so this handler waits until it closes. Exit Sub
        ' keeps the normal path out of the error handler.
        f77ESOSAfastLegaisParteAting.Show(1, Nothing)
        Exit Sub

MyErrorHandler:
        ' The error number and text go to oErr.CR_ExibeErros, and its result in X is not read
        ' afterwards.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
	End Sub
End Class
