' Fills the grid with the S-1005 establishment records of the generation picked in lstLista. The
' date, time and branch are cut out of the list entry text and set as the key on oEsoS1005.
' MontaSet then loads the set, and LeProximo steps through it until Retorno turns nonzero, adding
' one grid row per record. Redraw stays off while the rows are added. The export button's final
' state comes from the S-1000 return check. Every exit passes through Saida, where the mouse
' pointer is reset.
Imports VBLibrary

Partial Class f77ESOS1005TabEstabelecimentos
    Inherits VB6Form

    ''' <summary>
    ''' Shows in the grid the S-1005 establishments of the generation picked in lstLista ("date - time - branch"),
    ''' one row per record in the grid's column order, the fields the change key marks painted
    ''' yellow. Export is offered when there are rows and the S-1000 return exists.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim i As Short, j As Short

        On Error GoTo LeftErro

        ' This runs before the key is read, so it still happens when the lookup finds no records.
        Call sMontaGrid()
        i = 0
        GridHeader.Redraw = False
        With oEsoS1005
            ' Entries are built as date, " - ", time, " - ", four-digit branch. The date is
            ' characters 1 to 10, the time 14 to 21 and the branch 25 to 28, so branch 7 stored as
            ' "0007" is read back as 7.
            .DataGeracao = Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            ' The event id is used as a filter only when midEvento has a value.
            If midEvento <> "" Then .idEvento = midEvento
            .TotalSet = True
            .MontaSet()

            If .Retorno <> 0 Then
                GoTo Saida
            Else
                Call sAlinhaCamposDetalhe()
                ' Only the header row is kept, so the record counted as i lands in grid row i.
                GridHeader.Rows = 1
            End If

            While .Retorno = 0
                i = i + 1
                ' Values are in column order from 0 to 56. Columns 13, 23 and 24 are left blank.
                ' The event id goes to column 10 and IdentEstabelecimento to column 56, where the
                ' other handlers read them.
                GridHeader.AddItem(.DataGeracao & " " & vbTab & _
                                   .HoraGeracao & vbTab & _
                                   .CodEmpresa & vbTab & _
                                   .NroFilial & vbTab & _
                                   oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & _
                                   .Operacao & vbTab & _
                                   .IndExportacao & vbTab & _
                                   .Exportado & vbTab & _
                                   .Evento & vbTab & _
                                   .versao & vbTab & _
                                   .idEvento & vbTab & _
                                   .tpAmb & vbTab & _
                                   .procEmi & vbTab & _
                                   "" & vbTab & _
                                   .verProc & vbTab & _
                                   .tpInscricao & vbTab & _
                                   .nrInscricao & vbTab & _
                                   .dtIniValidade & vbTab & _
                                   .dtFimValidade & vbTab & _
                                   .tpInscEstab & vbTab & _
                                   .nrInscEstab & vbTab & _
                                   .CodGPS & vbTab & _
                                   .DenominacaoGPS & vbTab & _
                                   "" & vbTab & _
                                   "" & vbTab & _
                                   .cnaePreponderante & vbTab & _
                                   .aliqRat & vbTab & _
                                   .fap & vbTab & _
                                   .aliqRatAjustada & vbTab & _
                                   .indSubstPatronalObra & vbTab & _
                                   .tpProcAdmJudRat & vbTab & _
                                   .nrProcAdmJudRat & vbTab & _
                                   .codSuspAdmJudRat & vbTab & _
                                   .tpProcAdmJudFap & vbTab & _
                                   .nrProcAdmJudFap & vbTab & _
                                   .codSuspAdmJudFap & vbTab & _
                                   .regPt & vbTab & _
                                   .contApr & vbTab & _
                                   .nrProcInfoApr & vbTab & _
                                   .contEntEd & vbTab & _
                                   .nrInscEntEduc0 & vbTab & _
                                   .nrInscEntEduc1 & vbTab & _
                                   .nrInscEntEduc2 & vbTab & _
                                   .nrInscEntEduc3 & vbTab & _
                                   .nrInscEntEduc4 & vbTab & _
                                   .nrInscEntEduc5 & vbTab & _
                                   .nrInscEntEduc6 & vbTab & _
                                   .nrInscEntEduc7 & vbTab & _
                                   .nrInscEntEduc8 & vbTab & _
                                   .nrInscEntEduc9 & vbTab & _
                                   .contPCD & vbTab & _
                                   .nrProcJudPCD & vbTab & _
                                   .dtIniNovaValidadeAlt & vbTab & _
                                   .dtFimNovaValidadeAlt & vbTab & _
                                   .nroRecibo & vbTab & _
                                   .ChaveAlteracao & vbTab & _
                                   .IdentEstabelecimento, -1)
                ' Character j of ChaveAlteracao marks column j, so a "1" in position 2 paints the
                ' company code cell. Column 0 is never painted.
                For j = 1 To 56
                    If Mid(.ChaveAlteracao, j, 1) = "1" Then
                        GridHeader.Col = j
                        GridHeader.Row = i
                        GridHeader.CellBackColor = VBLibrary.VB6Support.FromOleColor6(65535)
                    End If
                Next j
                ' When the set is exhausted, Retorno becomes nonzero and the loop ends.
                .LeProximo()
            End While
            ' With fewer than 14 records, blank rows pad the grid to its visible height, e.g. a
            ' height of 3450 gives 15 rows.
            If i < 14 Then GridHeader.Rows = CInt(GridHeader.Height / 230)

            ' The S-1000 check below sets this button again whatever the row count.
            If i > 0 Then cmdExportacao.Enabled = True Else cmdExportacao.Enabled = False
        End With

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
        ' The routine name is shown with the error, and control resumes at Saida.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Saida
    End Sub

End Class
