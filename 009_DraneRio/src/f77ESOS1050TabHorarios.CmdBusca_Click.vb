' Fills the GridHeader grid with S-1050 schedule records read through oEsoS1050, filtered by the
' generation date, time and branch taken from the selected lstLista entry. The click handler reads
' the result set twice. The first pass only counts records and stores in vtEsoTrabNome the ordinal
' of the first record of each 1500-record block. The second pass adds rows only for the block
' chosen by PosVt, highlights changed cells, and sets the paging and export controls. The
' form-level counters iTtReg, lCtReg, iCtVet and the array are reset at the start of each click.
Partial Class f77ESOS1050TabHorarios
    Inherits VBLibrary.VB6Form

#Region "Variavel Local"
#Region "Instancia para acessar classes"
#Region "Nome da Classe"
#End Region
#End Region
#End Region

#Region "Botao de Visualizar Grid"
    ''' <summary>
    ''' Any runtime error jumps to MethodError, which reports it and resumes at MethodExit, so grid
    ''' redraw and the mouse pointer are restored on every path.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim i As Short
        Dim j As Short
        Dim PerHorFlexivel As String
        Dim tpIntervalo As String
        Dim tpIntervaloAd1 As String
        Dim tpIntervaloAd2 As String
        Dim tpIntervaloAd3 As String
        Dim tpIntervaloAd4 As String
        Dim tpIntervaloAd5 As String
        Dim tpIntervaloAd6 As String
        Dim tpIntervaloAd7 As String
        Dim tpIntervaloAd8 As String

        PerHorFlexivel = ""
        tpIntervalo = ""
        tpIntervaloAd1 = ""
        tpIntervaloAd2 = ""
        tpIntervaloAd3 = ""
        tpIntervaloAd4 = ""
        tpIntervaloAd5 = ""
        tpIntervaloAd6 = ""
        tpIntervaloAd7 = ""
        tpIntervaloAd8 = ""

        On Error GoTo MethodError

        Call sMontaGrid()
#Region "Verifica se tem informações na tabela 50"
        ' Paging state is reset here: iTtReg counts every record read, lCtReg counts within the
        ' current block, and iCtVet counts blocks. vtEsoTrabNome shrinks to slot 0 only, so block
        ' starts are stored from index 1.
        i = 0
        iTtReg = 0
        lCtReg = 0
        iCtVet = 0
        ReDim vtEsoTrabNome(0)

        ' Repainting is suspended while rows are added and restored at MethodExit, on every path.
        GridHeader.Redraw = False
#Region "Tabela 50 - Horário"
#Region " - Objeto da Tabela"
        With oEsoS1050
            ' The filter fields are cut from fixed positions of the selected list text: characters
            ' 1–10 as the date, 14–21 as the time and 25–28 as the branch number.
            .DataGeracao = Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = Mid(lstLista.Text, 25, 4)
            ' The event id filter is assigned only when midEvento holds a value; otherwise
            ' idEvento is not set here.
            If midEvento <> "" Then
                .idEvento = midEvento
            End If
            .TotalSet = True
            .MontaSet()
            Call .LeSet


            ' With no matching records the handler leaves at once, which skips the S-1000 check
            ' below and leaves the export button as it was.
            If .Retorno <> 0 Then GoTo MethodExit
            iCtVet = 0
            ' Counting pass: when lCtReg is 1 a new block starts and its first record ordinal is
            ' appended. At 1500 the counter resets, so the next record opens another block. For
            ' 3200 records this yields iCtVet = 3 and block starts 1, 1501 and 3001.
            Do While .Retorno = 0
                lCtReg = lCtReg + 1
                iTtReg = iTtReg + 1
                If lCtReg = 1 Then
                    iCtVet = iCtVet + 1
                    ReDim Preserve vtEsoTrabNome(iCtVet)
                    vtEsoTrabNome(iCtVet) = iTtReg
                ElseIf lCtReg = 1500 Then
                    lCtReg = 0
                End If
                Call .LeProximo()
            Loop
#End Region
            ' The counting pass read the result set to its end, so the same filters are set again
            ' and LeSet is called a second time to restart from the first record.
            .DataGeracao = Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = Mid(lstLista.Text, 25, 4)
            If midEvento <> "" Then
                .idEvento = midEvento
            End If
            .TotalSet = True
            .MontaSet()
            Call .LeSet

            ' If the second read finds nothing, the handler exits before the grid rows are reset.
            If .Retorno <> 0 Then GoTo MethodExit

            Call sAlinhaCamposDetalhe()

            ' Only the fixed header row is kept, so the first record added lands at row 1 and row
            ' numbers match lCtReg when cells are highlighted below.
            GridHeader.Rows = 1
            ' A PosVt of 0 is treated as the first block.
            If PosVt = 0 Then PosVt = 1
            ' Block navigation only matters when there is more than one block, so a single block
            ' disables the paging controls.
            If iCtVet = 1 Then
                frVisualizacaoBloco.Enabled = False
                cmdAnterior.Enabled = False
                cmpProximo.Enabled = False
            Else
                frVisualizacaoBloco.Enabled = True
                cmdAnterior.Enabled = True
                cmpProximo.Enabled = True
            End If
            i = 0
            lCtReg = 0

            ' Display pass: i is the ordinal of the current record, and rows are added from the
            ' start of block PosVt onward. After 1500 rows, later records jump to Prox, but
            ' reading continues to the end, so i ends as the total record count. With PosVt = 2
            ' and 3200 records, records 1501 to 3000 are shown.
            Do While .Retorno = 0
                i = i + 1
                If i >= vtEsoTrabNome(PosVt) Then
                    lCtReg = lCtReg + 1
                    If lCtReg > 1500 Then GoTo Prox
                    ' Only "N" is shown as "Não"; any other value, including an empty one, is
                    ' shown as "Sim".
                    If .perHorFlexivel = "N" Then
                        PerHorFlexivel = "Não"
                    Else
                        PerHorFlexivel = "Sim"
                    End If

                    ' Interval codes 0, 1 and 2 become labelled text, and any other code leaves
                    ' the column blank. The same mapping repeats below for each of the eight
                    ' additional intervals.
                    If .tpIntervalo = 0 Then
                        tpIntervalo = "0-Sem Intevalo"
                    ElseIf .tpIntervalo = 1 Then
                        tpIntervalo = "1-Intervalo Horário Fixo"
                    ElseIf .tpIntervalo = 2 Then
                        tpIntervalo = "2-Intervalo Horário Variável"
                    Else
                        tpIntervalo = ""
                    End If


                    If .tpIntervaloAd1 = 0 Then
                        tpIntervaloAd1 = "0-Sem Intevalo"
                    ElseIf .tpIntervaloAd1 = 1 Then
                        tpIntervaloAd1 = "1-Intervalo Horário Fixo"
                    ElseIf .tpIntervaloAd1 = 2 Then
                        tpIntervaloAd1 = "2-Intervalo Horário Variável"
                    Else
                        tpIntervaloAd1 = ""
                    End If

                    If .tpIntervaloAd2 = 0 Then
                        tpIntervaloAd2 = "0-Sem Intevalo"
                    ElseIf .tpIntervaloAd2 = 1 Then
                        tpIntervaloAd2 = "1-Intervalo Horário Fixo"
                    ElseIf .tpIntervaloAd2 = 2 Then
                        tpIntervaloAd2 = "2-Intervalo Horário Variável"
                    Else
                        tpIntervaloAd2 = ""
                    End If

                    If .tpIntervaloAd3 = 0 Then
                        tpIntervaloAd3 = "0-Sem Intevalo"
                    ElseIf .tpIntervaloAd3 = 1 Then
                        tpIntervaloAd3 = "1-Intervalo Horário Fixo"
                    ElseIf .tpIntervaloAd3 = 2 Then
                        tpIntervaloAd3 = "2-Intervalo Horário Variável"
                    Else
                        tpIntervaloAd3 = ""
                    End If

                    If .tpIntervaloAd4 = 0 Then
                        tpIntervaloAd4 = "0-Sem Intevalo"
                    ElseIf .tpIntervaloAd4 = 1 Then
                        tpIntervaloAd4 = "1-Intervalo Horário Fixo"
                    ElseIf .tpIntervaloAd4 = 2 Then
                        tpIntervaloAd4 = "2-Intervalo Horário Variável"
                    Else
                        tpIntervaloAd4 = ""
                    End If

                    If .tpIntervaloAd5 = 0 Then
                        tpIntervaloAd5 = "0-Sem Intevalo"
                    ElseIf .tpIntervaloAd5 = 1 Then
                        tpIntervaloAd5 = "1-Intervalo Horário Fixo"
                    ElseIf .tpIntervaloAd5 = 2 Then
                        tpIntervaloAd5 = "2-Intervalo Horário Variável"
                    Else
                        tpIntervaloAd5 = ""
                    End If

                    If .tpIntervaloAd6 = 0 Then
                        tpIntervaloAd6 = "0-Sem Intevalo"
                    ElseIf .tpIntervaloAd6 = 1 Then
                        tpIntervaloAd6 = "1-Intervalo Horário Fixo"
                    ElseIf .tpIntervaloAd6 = 2 Then
                        tpIntervaloAd6 = "2-Intervalo Horário Variável"
                    Else
                        tpIntervaloAd6 = ""
                    End If

                    If .tpIntervaloAd7 = 0 Then
                        tpIntervaloAd7 = "0-Sem Intevalo"
                    ElseIf .tpIntervaloAd7 = 1 Then
                        tpIntervaloAd7 = "1-Intervalo Horário Fixo"
                    ElseIf .tpIntervaloAd7 = 2 Then
                        tpIntervaloAd7 = "2-Intervalo Horário Variável"
                    Else
                        tpIntervaloAd7 = ""
                    End If

                    If .tpIntervaloAd8 = 0 Then
                        tpIntervaloAd8 = "0-Sem Intevalo"
                    ElseIf .tpIntervaloAd8 = 1 Then
                        tpIntervaloAd8 = "1-Intervalo Horário Fixo"
                    ElseIf .tpIntervaloAd8 = 2 Then
                        tpIntervaloAd8 = "2-Intervalo Horário Variável"
                    Else
                        tpIntervaloAd8 = ""
                    End If

                    ' Each record becomes one tab-separated row whose fields fill the grid columns
                    ' left to right in this order. Tabs inside descJornada and descHorario are
                    ' removed so free text cannot shift later columns. The two empty strings keep
                    ' blank columns in their place.
                    GridHeader.AddItem(.DataGeracao & " " & Chr(VK_TAB) & _
                                       .HoraGeracao & Chr(VK_TAB) & _
                                       .CodEmpresa & Chr(VK_TAB) & _
                                       .NroFilial & Chr(VK_TAB) & _
                                       oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(VK_TAB) & _
                                       .codJornada & Chr(VK_TAB) & _
                                       Replace(.descJornada, Chr(VK_TAB), "") & Chr(VK_TAB) & _
                                       .Operacao & Chr(VK_TAB) & _
                                       .IndExportacao & Chr(VK_TAB) & _
                                       .Exportado & Chr(VK_TAB) & _
                                       .Evento & Chr(VK_TAB) & _
                                       .versao & Chr(VK_TAB) & _
                                       .idEvento & Chr(VK_TAB) & _
                                       .tpAmb & Chr(VK_TAB) & _
                                       .procEmi & Chr(VK_TAB) & _
                                       "" & Chr(VK_TAB) & _
                                       .verProc & Chr(VK_TAB) & _
                                       .tpInscricao & Chr(VK_TAB) & _
                                       .nrInscricao & Chr(VK_TAB) & _
                                       .dtIniValidade & Chr(VK_TAB) & _
                                       .dtFimValidade & Chr(VK_TAB) & _
                                       .CodHorario & Chr(VK_TAB) & _
                                       Replace(.descHorario, Chr(VK_TAB), "") & Chr(VK_TAB) & _
                                       Format6(.horaEntrada, "00:00") & Chr(VK_TAB) & _
                                       Format6(.horaSaida, "00:00") & Chr(VK_TAB) & _
                                       .durJornada & Chr(VK_TAB) & _
                                       PerHorFlexivel & Chr(VK_TAB) & _
                                       "" & Chr(VK_TAB) & _
                                       tpIntervalo & Chr(VK_TAB) & _
                                       .durIntervalo & Chr(VK_TAB) & _
                                       Format6(.InicioIntervalo, "00:00") & Chr(VK_TAB) & _
                                       Format6(.terminoIntervalo, "00:00") & Chr(VK_TAB) & _
                                       tpIntervaloAd1 & Chr(VK_TAB) & _
                                       .durIntervaloAd1 & Chr(VK_TAB) & _
                                       Format6(.inicioIntervaloAd1, "00:00") & Chr(VK_TAB) & _
                                       Format6(.terminoIntervaloAd1, "00:00") & Chr(VK_TAB) & _
                                       tpIntervaloAd2 & Chr(VK_TAB) & _
                                       .durIntervaloAd2 & Chr(VK_TAB) & _
                                       Format6(.inicioIntervaloAd2, "00:00") & Chr(VK_TAB) & _
                                       Format6(.terminoIntervaloAd2, "00:00") & Chr(VK_TAB) & _
                                       tpIntervaloAd3 & Chr(VK_TAB) & _
                                       .durIntervaloAd3 & Chr(VK_TAB) & _
                                       Format6(.inicioIntervaloAd3, "00:00") & Chr(VK_TAB) & _
                                       Format6(.terminoIntervaloAd3, "00:00") & Chr(VK_TAB) & _
                                       tpIntervaloAd4 & Chr(VK_TAB) & _
                                       .durIntervaloAd4 & Chr(VK_TAB) & _
                                       Format6(.inicioIntervaloAd4, "00:00") & Chr(VK_TAB) & _
                                       Format6(.terminoIntervaloAd4, "00:00") & Chr(VK_TAB) & _
                                       tpIntervaloAd5 & Chr(VK_TAB) & _
                                       .durIntervaloAd5 & Chr(VK_TAB) & _
                                       Format6(.inicioIntervaloAd5, "00:00") & Chr(VK_TAB) & _
                                       Format6(.terminoIntervaloAd5, "00:00") & Chr(VK_TAB) & _
                                       tpIntervaloAd6 & Chr(VK_TAB) & _
                                       .durIntervaloAd6 & Chr(VK_TAB) & _
                                       Format6(.inicioIntervaloAd6, "00:00") & Chr(VK_TAB) & _
                                       Format6(.terminoIntervaloAd6, "00:00") & Chr(VK_TAB) & _
                                       tpIntervaloAd7 & Chr(VK_TAB) & _
                                       .durIntervaloAd7 & Chr(VK_TAB) & _
                                       Format6(.inicioIntervaloAd7, "00:00") & Chr(VK_TAB) & _
                                       Format6(.terminoIntervaloAd7, "00:00") & Chr(VK_TAB) & _
                                       tpIntervaloAd8 & Chr(VK_TAB) & _
                                       .durIntervaloAd8 & Chr(VK_TAB) & _
                                       Format6(.inicioIntervaloAd8, "00:00") & Chr(VK_TAB) & _
                                       Format6(.terminoIntervaloAd8, "00:00") & Chr(VK_TAB) & _
                                       .nroRecibo & Chr(VK_TAB) & _
                                       .dtIniNovaValidadeAlt & Chr(VK_TAB) & _
                                       .dtFimNovaValidadeAlt & Chr(VK_TAB) & _
                                       .ChaveAlteracao)

                    ' ChaveAlteracao works as a per-column flag string. A "1" at position j paints
                    ' column j of the row just added with OLE color &HFFFF&, which is yellow. For
                    ' a key starting "0010", only column 3 among the first four is highlighted.
                    j = 1
                    Do While j <= 90
                        If Mid(.ChaveAlteracao, j, 1) = "1" Then
                            GridHeader.Col = j
                            GridHeader.Row = lCtReg
                            GridHeader.CellBackColor = FromOleColor6(&HFFFF&)
                        End If
                        j = j + 1
                    Loop

                End If
' Skipped records also land here, so the reader always advances and the loop ends only when
' Retorno becomes nonzero.
Prox:
                Call .LeProximo()
            Loop

            ' When fewer than 25 records were read, the row count is set from the grid height at
            ' 230 units per row. For example, a height of 4600 gives 20 rows.
            If i < 25 Then
                GridHeader.Rows = (GridHeader.Height / 230)
            End If

            ' Whatever is set here is overwritten by the S-1000 check that follows, since both of
            ' its branches set this button.
            If i > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If
        End With
#End Region
#Region " - Consiste se existe retorno do Evento S-1000"
        ' The final export state comes from this check. When ESO_Valida_Sem_Retorno_S1000 returns
        ' True, the button is disabled and a notice is shown; otherwise the button is enabled.
        If ESO_Valida_Sem_Retorno_S1000() = True Then
            cmdExportacao.Enabled = False
            MsgBox6("ATENÇÃO - Não existe retorno do EVENTO S-1000!", vbInformation)
        Else
            cmdExportacao.Enabled = True
        End If
#End Region
#End Region
' Both the normal path and the error path end here, so repainting resumes and the default mouse
' pointer returns.
MethodExit:
        GridHeader.Redraw = True
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

MethodError:
        ' The error number and text are shown through oErr together with the routine name, then
        ' execution resumes at MethodExit.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume MethodExit
        Resume

    End Sub

#End Region

End Class
