' Fills the lotação grid for the generation chosen in lstLista, and is run by lstLista_Click and
' by sCarregaTelaId after it selects its single list item. The list text is split into date, time
' and filial and set on oEsoS1020 as the filter. MontaSet and then LeProximo step through the
' records, and each one becomes a grid row. Cells are painted from each record's change key. The
' S-1000 check then decides whether export is enabled.
Imports VBLibrary

Partial Class f77ESOS1020TabLotacoes
    Inherits VB6Form

    ''' <summary>
    ''' Shows in the grid the S-1020 lotações of the generation picked in lstLista ("date - time - branch"),
    ''' one row per record in the grid's column order, the fields the change key marks painted
    ''' yellow. Export is offered when there are rows and the S-1000 return exists.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        ' i counts the added rows. Row 0 is the header, so i is also the grid row of the item just
        ' added.
        Dim i As Short, j As Short

        On Error GoTo LeftErro

        ' sMontaGrid clears the grid and rewrites the 63 headers, and AddItem below follows the
        ' same column order.
        Call sMontaGrid()
        i = 0
        GridHeader.Redraw = False
        With oEsoS1020
            ' The positions assume the text from sCarregaTelaId, a 10-character date, " - ", the
            ' time, " - ", then a four-digit filial. Characters 1-10 are the date, 14-21 the time
            ' and 25-28 the filial, so "0007" becomes 7.
            .DataGeracao = Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            ' With an id from CR_IdEvento the search is narrowed to that event. Otherwise the
            ' whole generation is read.
            If midEvento <> "" Then .idEvento = midEvento
            .TotalSet = True
            .MontaSet()

            ' A nonzero Retorno right after MontaSet means no record was found, so the grid keeps
            ' only the headers sMontaGrid wrote.
            If .Retorno <> 0 Then
                GoTo Saida
            Else
                Call sAlinhaCamposDetalhe()
                ' Cutting back to the header row makes AddItem append from row 1, so rows match i.
                GridHeader.Rows = 1
            End If

            While .Retorno = 0
                i = i + 1
                GridHeader.AddItem(.DataGeracao & " " & vbTab & _
                                   .HoraGeracao & vbTab & _
                                   .CodEmpresa & vbTab & _
                                   .NroFilial & vbTab & _
                                   oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & _
                                   .CodLotacao & vbTab & _
                                   .Operacao & vbTab & _
                                   .IndExportacao & vbTab & _
                                   .Exportado & vbTab & _
                                   .Evento & vbTab & _
                                   .idEvento & vbTab & _
                                   .tpAmb & vbTab & _
                                   .procEmi & vbTab & _
                                   .verProc & vbTab & _
                                   .tpInscricao & vbTab & _
                                   .nrInscricao & vbTab & _
                                   .dtIniValidade & vbTab & _
                                   .dtFimValidade & vbTab & _
                                   .tpLotacao & vbTab & _
                                   .tpInscEstab & vbTab & _
                                   .nrInscEstab & vbTab & _
                                   .fpas & vbTab & _
                                   .codTerceiros & vbTab & _
                                   .codTercsSusp & vbTab & _
                                   .codProcJudTerc0 & vbTab & _
                                   .nrProcJud0 & vbTab & _
                                   .codSusp0 & vbTab & _
                                   .codProcJudTerc1 & vbTab & _
                                   .nrProcJud1 & vbTab & _
                                   .codSusp1 & vbTab & _
                                   .codProcJudTerc2 & vbTab & _
                                   .nrProcJud2 & vbTab & _
                                   .codSusp2 & vbTab & _
                                   .codProcJudTerc3 & vbTab & _
                                   .nrProcJud3 & vbTab & _
                                   .codSusp3 & vbTab & _
                                   .codProcJudTerc4 & vbTab & _
                                   .nrProcJud4 & vbTab & _
                                   .codSusp4 & vbTab & _
                                   .codProcJudTerc5 & vbTab & _
                                   .nrProcJud5 & vbTab & _
                                   .codSusp5 & vbTab & _
                                   .codProcJudTerc6 & vbTab & _
                                   .nrProcJud6 & vbTab & _
                                   .codSusp6 & vbTab & _
                                   .codProcJudTerc7 & vbTab & _
                                   .nrProcJud7 & vbTab & _
                                   .codSusp7 & vbTab & _
                                   .codProcJudTerc8 & vbTab & _
                                   .nrProcJud8 & vbTab & _
                                   .codSusp8 & vbTab & _
                                   .codProcJudTerc9 & vbTab & _
                                   .nrProcJud9 & vbTab & _
                                   .codSusp9 & vbTab & _
                                   .tpInscContratante & vbTab & _
                                   .nrInscContratante & vbTab & _
                                   .tpInscProprietario & vbTab & _
                                   .nrInscProprietario & vbTab & _
                                   .dtIniNovaValidadeAlt & vbTab & _
                                   .dtFimNovaValidadeAlt & vbTab & _
                                   .nroRecibo & vbTab & _
                                   .ChaveAlteracao & vbTab & _
                                   .idChvLotacao, -1)
                ' Character j of ChaveAlteracao marks column j. For example, "00001" paints column
                ' 5, Cód.Lotação. Column 0 is never painted.
                For j = 1 To 62
                    If Mid(.ChaveAlteracao, j, 1) = "1" Then
                        GridHeader.Col = j
                        GridHeader.Row = i
                        GridHeader.CellBackColor = VBLibrary.VB6Support.FromOleColor6(65535)
                    End If
                Next j
                ' LeProximo moves to the next record and updates Retorno, which ends the loop.
                .LeProximo()
            End While
            ' With fewer than 14 rows the grid is regrown to its height, so blank rows fill the
            ' rest. Clicking one of them clears the screen. A height of 4600 gives 20 rows.
            If i < 14 Then GridHeader.Rows = CInt(GridHeader.Height / 230)

            ' This setting is overwritten by the S-1000 check below.
            If i > 0 Then cmdExportacao.Enabled = True Else cmdExportacao.Enabled = False
        End With

        ' A True result means there is no S-1000 return. Export is then disabled and the user is
        ' warned.
        If ESO_Valida_Sem_Retorno_S1000() = False Then
            cmdExportacao.Enabled = True
        Else
            cmdExportacao.Enabled = False
            VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não existe retorno do EVENTO S-1000!", MsgBoxStyle.Information, Nothing)
        End If
        GridHeader.Redraw = True
Saida:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
LeftErro:
        ' The error is shown, then Resume Saida restores the mouse pointer.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Saida
    End Sub

End Class
