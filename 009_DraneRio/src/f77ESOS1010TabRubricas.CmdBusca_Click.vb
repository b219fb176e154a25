' Fills the rubric grid for the generation picked in lstLista. It cuts the date, time and branch
' out of the list text and writes them into the shared oEsoS1010 object. It then reads records
' with MontaSet and LeProximo, adds one tab-separated row per record and marks changed cells from
' ChaveAlteracao. Last, it sets the export button from the row count and the S-1000 check.
' CRTBAR1_Clicado calls it after saves and single-item deletes, so the key fields it writes into
' oEsoS1010 replace whatever the save or delete left there.
Imports VBLibrary

Partial Class f77ESOS1010TabRubricas
    Inherits VB6Form

    ''' <summary>
    ''' Shows in the grid the S-1010 rubrics of the generation picked in lstLista ("date - time - branch"),
    ''' one row per record in the grid's column order, the fields the change key marks painted
    ''' yellow. Export is offered when there are rows and the S-1000 return exists.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        ' i is the grid row of the record being added, starting at 1 because row 0 is the header.
        ' j walks the characters of ChaveAlteracao.
        Dim i As Short, j As Short

        ' Any runtime error, such as a non-numeric branch in the list text, shows a message at
        ' LeftErro and resumes at Saida.
        On Error GoTo LeftErro

        ' sMontaGrid runs before any record is read, so each search starts from the layout it
        ' builds, as after deletions in CRTBAR1_Clicado.
        Call sMontaGrid()
        i = 0
        ' Repainting is held off while rows are added one by one and turned back on once the grid
        ' and export button are set.
        GridHeader.Redraw = False
        With oEsoS1010
            ' The list text uses the same layout the delete code in CRTBAR1_Clicado relies on:
            ' date in characters 1-10, time in 14-21 and branch in 25-28.
            .DataGeracao = Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            ' CShort raises an error when characters 25-28 are not a number, which sends control
            ' to LeftErro.
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            ' When midEvento is empty, idEvento keeps whatever value oEsoS1010 already holds from
            ' an earlier call.
            If midEvento <> "" Then .idEvento = midEvento
            .TotalSet = True
            .MontaSet()

            ' A nonzero Retorno from MontaSet jumps straight to Saida. The grid then stays as
            ' sMontaGrid left it, and neither the export button nor the S-1000 check is touched.
            If .Retorno <> 0 Then
                GoTo Saida
            Else
                Call sAlinhaCamposDetalhe()
                ' Keeping only the header row before appending makes each added item land on row
                ' i, which the highlight loop below depends on.
                GridHeader.Rows = 1
            End If

            ' LeProximo reloads the next record into oEsoS1010, and the loop ends as soon as it
            ' sets a nonzero Retorno.
            While .Retorno = 0
                i = i + 1
                ' Column order here must match the grid layout and the character positions in
                ' ChaveAlteracao. Column 0 is DataGeracao, so character 1 of the key maps to
                ' column 1 (HoraGeracao) and character 2 to column 2 (CodEmpresa).
                GridHeader.AddItem(.DataGeracao & " " & vbTab & _
                                   .HoraGeracao & vbTab & _
                                   .CodEmpresa & vbTab & _
                                   .NroFilial & vbTab & _
                                   oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & _
                                   .CodRubrica & vbTab & _
                                   .descRubrica & vbTab & _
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
                                   .natRubrica & vbTab & _
                                   .indProvDesc & vbTab & _
                                   .codIncidCP & vbTab & _
                                   .codIncidIRRF & vbTab & _
                                   .codIncidFGTS & vbTab & _
                                   .codIncidSIND & vbTab & _
                                   .repDSR & vbTab & _
                                   .repDecTerceiro & vbTab & _
                                   .repFerias & vbTab & _
                                   .repRescisao & vbTab & _
                                   .ideTabRubr & vbTab & _
                                   .tpProcessoCP0 & vbTab & _
                                   .nrProcessoCP0 & vbTab & _
                                   .extDecisaoCP0 & vbTab & _
                                   .codSuspCP0 & vbTab & _
                                   .tpProcessoCP1 & vbTab & _
                                   .nrProcessoCP1 & vbTab & _
                                   .extDecisaoCP1 & vbTab & _
                                   .codSuspCP1 & vbTab & _
                                   .tpProcessoCP2 & vbTab & _
                                   .nrProcessoCP2 & vbTab & _
                                   .extDecisaoCP2 & vbTab & _
                                   .codSuspCP2 & vbTab & _
                                   .tpProcessoCP3 & vbTab & _
                                   .nrProcessoCP3 & vbTab & _
                                   .extDecisaoCP3 & vbTab & _
                                   .codSuspCP3 & vbTab & _
                                   .tpProcessoCP4 & vbTab & _
                                   .nrProcessoCP4 & vbTab & _
                                   .extDecisaoCP4 & vbTab & _
                                   .codSuspCP4 & vbTab & _
                                   .tpProcessoCP5 & vbTab & _
                                   .nrProcessoCP5 & vbTab & _
                                   .extDecisaoCP5 & vbTab & _
                                   .codSuspCP5 & vbTab & _
                                   .tpProcessoCP6 & vbTab & _
                                   .nrProcessoCP6 & vbTab & _
                                   .extDecisaoCP6 & vbTab & _
                                   .codSuspCP6 & vbTab & _
                                   .tpProcessoCP7 & vbTab & _
                                   .nrProcessoCP7 & vbTab & _
                                   .extDecisaoCP7 & vbTab & _
                                   .codSuspCP7 & vbTab & _
                                   .tpProcessoCP8 & vbTab & _
                                   .nrProcessoCP8 & vbTab & _
                                   .extDecisaoCP8 & vbTab & _
                                   .codSuspCP8 & vbTab & _
                                   .tpProcessoCP9 & vbTab & _
                                   .nrProcessoCP9 & vbTab & _
                                   .extDecisaoCP9 & vbTab & _
                                   .codSuspCP9 & vbTab & _
                                   .tpProcessoCP10 & vbTab & _
                                   .nrProcessoCP10 & vbTab & _
                                   .extDecisaoCP10 & vbTab & _
                                   .codSuspCP10 & vbTab & _
                                   .tpProcessoCP11 & vbTab & _
                                   .nrProcessoCP11 & vbTab & _
                                   .extDecisaoCP11 & vbTab & _
                                   .codSuspCP11 & vbTab & _
                                   .tpProcessoCP12 & vbTab & _
                                   .nrProcessoCP12 & vbTab & _
                                   .extDecisaoCP12 & vbTab & _
                                   .codSuspCP12 & vbTab & _
                                   .tpProcessoCP13 & vbTab & _
                                   .nrProcessoCP13 & vbTab & _
                                   .extDecisaoCP13 & vbTab & _
                                   .codSuspCP13 & vbTab & _
                                   .tpProcessoCP14 & vbTab & _
                                   .nrProcessoCP14 & vbTab & _
                                   .extDecisaoCP14 & vbTab & _
                                   .codSuspCP14 & vbTab & _
                                   .tpProcessoCP15 & vbTab & _
                                   .nrProcessoCP15 & vbTab & _
                                   .extDecisaoCP15 & vbTab & _
                                   .codSuspCP15 & vbTab & _
                                   .nrProcessoIRRF0 & vbTab & _
                                   .codSuspIRRF0 & vbTab & _
                                   .nrProcessoIRRF1 & vbTab & _
                                   .codSuspIRRF1 & vbTab & _
                                   .nrProcessoIRRF2 & vbTab & _
                                   .codSuspIRRF2 & vbTab & _
                                   .nrProcessoIRRF3 & vbTab & _
                                   .codSuspIRRF3 & vbTab & _
                                   .nrProcessoIRRF4 & vbTab & _
                                   .codSuspIRRF4 & vbTab & _
                                   .nrProcessoIRRF5 & vbTab & _
                                   .codSuspIRRF5 & vbTab & _
                                   .nrProcessoIRRF6 & vbTab & _
                                   .codSuspIRRF6 & vbTab & _
                                   .nrProcessoIRRF7 & vbTab & _
                                   .codSuspIRRF7 & vbTab & _
                                   .nrProcessoIRRF8 & vbTab & _
                                   .codSuspIRRF8 & vbTab & _
                                   .nrProcessoIRRF9 & vbTab & _
                                   .codSuspIRRF9 & vbTab & _
                                   .nrProcessoFGTS0 & vbTab & _
                                   .codSuspFGTS0 & vbTab & _
                                   .nrProcessoFGTS1 & vbTab & _
                                   .codSuspFGTS1 & vbTab & _
                                   .nrProcessoFGTS2 & vbTab & _
                                   .codSuspFGTS2 & vbTab & _
                                   .nrProcessoFGTS3 & vbTab & _
                                   .codSuspFGTS3 & vbTab & _
                                   .nrProcessoFGTS4 & vbTab & _
                                   .codSuspFGTS4 & vbTab & _
                                   .nrProcessoFGTS5 & vbTab & _
                                   .codSuspFGTS5 & vbTab & _
                                   .nrProcessoFGTS6 & vbTab & _
                                   .codSuspFGTS6 & vbTab & _
                                   .nrProcessoFGTS7 & vbTab & _
                                   .codSuspFGTS7 & vbTab & _
                                   .nrProcessoFGTS8 & vbTab & _
                                   .codSuspFGTS8 & vbTab & _
                                   .nrProcessoFGTS9 & vbTab & _
                                   .codSuspFGTS9 & vbTab & _
                                   .nrProcessoSIND0 & vbTab & _
                                   .codSuspSIND0 & vbTab & _
                                   .nrProcessoSIND1 & vbTab & _
                                   .codSuspSIND1 & vbTab & _
                                   .nrProcessoSIND2 & vbTab & _
                                   .codSuspSIND2 & vbTab & _
                                   .nrProcessoSIND3 & vbTab & _
                                   .codSuspSIND3 & vbTab & _
                                   .nrProcessoSIND4 & vbTab & _
                                   .codSuspSIND4 & vbTab & _
                                   .nrProcessoSIND5 & vbTab & _
                                   .codSuspSIND5 & vbTab & _
                                   .nrProcessoSIND6 & vbTab & _
                                   .codSuspSIND6 & vbTab & _
                                   .nrProcessoSIND7 & vbTab & _
                                   .codSuspSIND7 & vbTab & _
                                   .nrProcessoSIND8 & vbTab & _
                                   .codSuspSIND8 & vbTab & _
                                   .nrProcessoSIND9 & vbTab & _
                                   .codSuspSIND9 & vbTab & _
                                   .dtIniNovaValidadeAlt & vbTab & _
                                   .dtFimNovaValidadeAlt & vbTab & _
                                   .ChaveAlteracao & vbTab & _
                                   .observacao & vbTab & _
                                   .nroRecibo, -1)
                ' Characters past the end of ChaveAlteracao give an empty Mid result, so a short
                ' key simply paints fewer cells. For example, a key starting "01" paints only
                ' column 2 among its first two positions.
                For j = 1 To 158
                    If Mid(.ChaveAlteracao, j, 1) = "1" Then
                        ' Col and Row must both be set before CellBackColor, because the color
                        ' applies to the current cell.
                        GridHeader.Col = j
                        GridHeader.Row = i
                        GridHeader.CellBackColor = VBLibrary.VB6Support.FromOleColor6(65535)
                    End If
                Next j
                .LeProximo()
            End While
            ' When fewer than 14 records were found, the row count is set from the grid height.
            ' For example, Height 3450 gives 15 rows, so blank rows fill the rest of the visible
            ' grid.
            If i < 14 Then GridHeader.Rows = CInt(GridHeader.Height / 230)

            ' Export starts enabled only when at least one record was added.
            If i > 0 Then cmdExportacao.Enabled = True Else cmdExportacao.Enabled = False
        End With

        ' The S-1000 check then decides the button's final state: a False result enables it, and
        ' any other result disables it and shows the notice, whatever the row count.
        If ESO_Valida_Sem_Retorno_S1000() = False Then
            cmdExportacao.Enabled = True
        Else
            cmdExportacao.Enabled = False
            VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não existe retorno do EVENTO S-1000!", MsgBoxStyle.Information, Nothing)
        End If
        GridHeader.Redraw = True
Saida:
        ' Every exit path, including recovery from an error, ends here with the mouse pointer back
        ' to default.
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
LeftErro:
        ' The error number and description are shown with this method's name as the context.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Saida
    End Sub

End Class
