' Loads the grid from records of one generation: the date, time and branch are cut from the
' fixed-layout text of the lstLista item, set on the record object for the current event type, and
' MontaSet opens the selection. Retorno and LeProximo then drive the read loop, with Retorno zero
' meaning a record is current. Category and link codes are turned into descriptions through the
' vtESTipoCategoria and vtESTipoVinculo tables. The grid layout routine runs before the query, and
' the alignment routine runs before the rows are added. Errors at any step go to the handler at
' the end, which reports them and restores the mouse pointer.
Imports VBLibrary

Partial Friend Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Shows in the grid the records of the generation picked in lstLista ("date - time -
    ''' branch"): accident reports (S-2210) when mTipoEvento is 1, temporary leaves (S-2230) when
    ''' it is 2, one row per record in the order sMontaGridCAT / sMontaGridAfastTemp head the
    ''' columns. Column 0 stays empty for the selection mark. Export is offered when there are rows.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        ' Counts the records added to the grid; as a Short it would overflow past 32767 records,
        ' and that error goes to the handler.
        Dim I As Short
        Dim J As Short
        Dim sDesCategoria As String = ""
        Dim sDesVinculo As String = ""

        ' Any runtime error, including a failed CShort on the branch text, jumps to ErrorHandler,
        ' which shows it and resumes at NormalExit.
        On Error GoTo ErrorHandler

        ' Stays zero when mTipoEvento is neither 1 nor 2 or when no record matches, which leaves
        ' export disabled below.
        I = 0
        If mTipoEvento = 1 Then
            ' Defines the grid columns before any row is added, so the AddItem fields below must
            ' follow that column order.
            Call sMontaGridCAT()
            With o77AcTrab
                ' The list text is laid out as "dd/mm/yyyy - hh:mm:ss - nnnn": characters 1 to 10
                ' hold the date, 14 to 21 the time and 25 to 28 the branch.
                .DataGeracao = Left(lstLista.Text, 10)
                .HoraGeracao = Mid(lstLista.Text, 14, 8)
                .CodEmpresa = HSIS.CodEmpresa
                ' For a branch part of "0012", CShort gives 12; text that is not numeric raises an
                ' error.
                .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
                ' An empty midEvento leaves idEvento as it already stands on the object.
                If midEvento <> "" Then .idEvento = midEvento
                .TotalSet = True
                .MontaSet()
                ' The grid is cleared only inside this branch, so when the selection finds nothing
                ' the earlier rows are left in place.
                If .Retorno = 0 Then
                    Call sAlinhaCamposDetalheCAT()
                    ' Setting Rows to 1 drops every data row but keeps the header row.
                    GridHeader.Rows = 1
                    Do While .Retorno = 0
                        I = I + 1
                        ' Both descriptions are reset for each record, so a code that has no match
                        ' shows an empty cell instead of the previous record's text.
                        sDesCategoria = ""
                        sDesVinculo = ""
                        ' The search starts at index 1, so an entry at index 0 is never compared;
                        ' the first match wins.
                        For J = 1 To UBound(vtESTipoCategoria)
                            If .ESTipoCategoria = vtESTipoCategoria(J).CodTipo Then
                                sDesCategoria = vtESTipoCategoria(J).DenTipo
                                Exit For
                            End If
                        Next
                        For J = 1 To UBound(vtESTipoVinculo)
                            If .ESTipoVinculo = vtESTipoVinculo(J).CodTipo Then
                                sDesVinculo = vtESTipoVinculo(J).DenTipo
                                Exit For
                            End If
                        Next
                        ' The four descLesao, diagProvavel and Observacao parts are each joined
                        ' with no separator into one cell, and the empty field after Evento keeps
                        ' a column blank.
                        GridHeader.AddItem("" & vbTab & _
                                           .DataGeracao & vbTab & _
                                           .HoraGeracao & vbTab & _
                                           .CodEmpresa & vbTab & _
                                           .NroFilial & vbTab & _
                                           oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & _
                                           .cpfTrab & vbTab & _
                                           .nisTrab & vbTab & _
                                           .CodPessoa & vbTab & _
                                           .chvIdentificacao & vbTab & _
                                           Format6(.dtOcorrencia, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           .matricula & vbTab & _
                                           sDesCategoria & vbTab & _
                                           sDesVinculo & vbTab & _
                                           Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           .IndExportacao & vbTab & _
                                           .Exportado & vbTab & _
                                           .Evento & vbTab & _
                                           "" & vbTab & _
                                           .idEvento & vbTab & _
                                           .indRetificacao & vbTab & _
                                           .nrRecibo & vbTab & _
                                           .tpAmb & vbTab & _
                                           .procEmi & vbTab & _
                                           .verProc & vbTab & _
                                           .tpRegistradorCAT & vbTab & _
                                           .tpInscRegCAT & vbTab & _
                                           .nrInscRegCAT & vbTab & _
                                           .tpInscricao & vbTab & _
                                           .nrInscricao & vbTab & _
                                           .nomeTrab & vbTab & _
                                           .CodCateg & vbTab & _
                                           Format6(.dtNascto, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           .CodCargo & vbTab & _
                                           Format6(.dtAcidente, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           .HoraAcidente & vbTab & _
                                           .horasTrabAntesAcidente & vbTab & _
                                           .tpAcidente & vbTab & _
                                           .tpCat & vbTab & _
                                           .indCatParcial & vbTab & _
                                           .indCatObito & vbTab & _
                                           Format6(.dtObito, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           .indComunicPolicia & vbTab & _
                                           .codSitGeradora & vbTab & _
                                           .iniciatCAT & vbTab & _
                                           .observacaoCAT & vbTab & _
                                           .tpLocal & vbTab & _
                                           .descLocal & vbTab & _
                                           .descLogradouro & vbTab & _
                                           .nrLogradouroLocal & vbTab & _
                                           .CodMunicipio & vbTab & _
                                           .uf & vbTab & _
                                           .cnpjLocalAcidente & vbTab & _
                                           .paisLocalAcid & vbTab & _
                                           .codPostalLocalAcid & vbTab & _
                                           .codCNES & vbTab & _
                                           Format6(.dtAtendimento, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           .hrAtendimento & vbTab & _
                                           .indInternacao & vbTab & _
                                           .durTratamento & vbTab & _
                                           .indAfastamento & vbTab & _
                                           .dscLesao & vbTab & _
                                           .descLesao1 & .descLesao2 & .descLesao3 & .descLesao4 & vbTab & _
                                           .diagProvavel1 & .diagProvavel2 & .diagProvavel3 & .diagProvavel4 & vbTab & _
                                           .codCID & vbTab & _
                                           .Observacao1 & .Observacao2 & .Observacao3 & .Observacao4 & vbTab & _
                                           .nomeMedico & vbTab & _
                                           .ideOC & vbTab & _
                                           .nrCRM & vbTab & _
                                           .ufCRM & vbTab & _
                                           Format6(.dtCatOrigem, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           .nrCatOrigem & vbTab & _
                                           .nrReciboRetorno, -1)
                        ' Moves to the next record of the selection; a nonzero Retorno ends the
                        ' loop.
                        .LeProximo()
                    Loop
                End If
            End With
        ElseIf mTipoEvento = 2 Then
            ' Same flow as the accident branch, but with the leave layout and the o77AfTemp
            ' object, whose field list differs.
            Call sMontaGridAfastTemp()
            With o77AfTemp
                .DataGeracao = Left(lstLista.Text, 10)
                .HoraGeracao = Mid(lstLista.Text, 14, 8)
                .CodEmpresa = HSIS.CodEmpresa
                ' Uses the same character positions as the accident branch, so both event types
                ' need the same list text layout.
                .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
                If midEvento <> "" Then .idEvento = midEvento
                .TotalSet = True
                .MontaSet()
                ' As in the accident branch, the previous rows stay when nothing is found.
                If .Retorno = 0 Then
                    Call sAlinhaCamposDetalheAfastTemp()
                    GridHeader.Rows = 1
                    Do While .Retorno = 0
                        I = I + 1
                        sDesCategoria = ""
                        sDesVinculo = ""
                        ' Same lookup as above, resetting the descriptions for each record.
                        For J = 1 To UBound(vtESTipoCategoria)
                            If .ESTipoCategoria = vtESTipoCategoria(J).CodTipo Then
                                sDesCategoria = vtESTipoCategoria(J).DenTipo
                                Exit For
                            End If
                        Next
                        For J = 1 To UBound(vtESTipoVinculo)
                            If .ESTipoVinculo = vtESTipoVinculo(J).CodTipo Then
                                sDesVinculo = vtESTipoVinculo(J).DenTipo
                                Exit For
                            End If
                        Next
                        ' The run of nine empty fields before dtRetorno and the one before
                        ' nrReciboRetorno hold their columns blank so the later values land under
                        ' the headers set by sMontaGridAfastTemp.
                        GridHeader.AddItem("" & vbTab & _
                                           .DataGeracao & vbTab & _
                                           .HoraGeracao & vbTab & _
                                           .CodEmpresa & vbTab & _
                                           .NroFilial & vbTab & _
                                           oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & _
                                           .cpfTrab & vbTab & _
                                           .nisTrab & vbTab & _
                                           .CodPessoa & vbTab & _
                                           .chvIdentificacao & vbTab & _
                                           .matricula & vbTab & _
                                           Format6(.DtOcorrencia, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           .CodMotivo & vbTab & _
                                           .TpOcrAfast & vbTab & _
                                           sDesCategoria & vbTab & _
                                           sDesVinculo & vbTab & _
                                           Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           .IndExportacao & vbTab & _
                                           .Exportado & vbTab & _
                                           .Evento & vbTab & _
                                           "" & vbTab & _
                                           .idEvento & vbTab & _
                                           .indRetificacao & vbTab & _
                                           .nrRecibo & vbTab & _
                                           .tpAmb & vbTab & _
                                           .procEmi & vbTab & _
                                           .verProc & vbTab & _
                                           .tpInscricao & vbTab & _
                                           .nrInscricao & vbTab & _
                                           .nomeTrab & vbTab & _
                                           .codCateg & vbTab & _
                                           Format6(.dtAfastamento, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           .codMotAfastamento & vbTab & _
                                           .infoMesmoMtv & vbTab & _
                                           .tpAcidenteTransito & vbTab & _
                                           .observacaoAf1 & .observacaoAf2 & .observacaoAf3 & .observacaoAf4 & vbTab & _
                                           .codCID & vbTab & _
                                           .qtdDiasAfastamento & vbTab & _
                                           .nomeMedico & vbTab & _
                                           .ideOC & vbTab & _
                                           .nrCRM & vbTab & _
                                           .ufCRM & vbTab & _
                                           .cnpjCessionario & vbTab & _
                                           .infoOnus & vbTab & _
                                           .cnpjSindicato & vbTab & _
                                           .infoOnusRemuneracao & vbTab & _
                                           .RetifOrigRetif & vbTab & _
                                           .RetifTpProc & vbTab & _
                                           .RetifNrProc & vbTab & _
                                           "" & vbTab & _
                                           "" & vbTab & _
                                           "" & vbTab & _
                                           "" & vbTab & _
                                           "" & vbTab & _
                                           "" & vbTab & _
                                           "" & vbTab & _
                                           "" & vbTab & _
                                           "" & vbTab & _
                                           Format6(.dtRetorno, "dd/mm/yyyy", 0, 0) & vbTab & _
                                           .codMotAfastamentoRet & vbTab & _
                                           "" & vbTab & _
                                           .nrReciboRetorno, -1)
                        ' Advances the selection; the loop stops once Retorno turns nonzero.
                        .LeProximo()
                    Loop
                End If
            End With
        End If

        ' With 1 to 13 records, the row count is set from the grid height at 230 per row, for
        ' example a height of 3450 giving 15 rows, which pads the grid with blank rows; from 14
        ' records on, the grid keeps only its real rows.
        If I > 0 And I < 14 Then GridHeader.Rows = CInt(GridHeader.Height / 230)
        ' Export is possible only after at least one record was added by this click.
        cmdExportacao.Enabled = (I > 0)

' Both the normal path and the error path end here, so the pointer is reset either way.
NormalExit:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

ErrorHandler:
        ' Passes the error number, text and this routine's name to oErr for display; its return
        ' value is kept in X.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CmdBusca_Click", 0)
        ' Resume clears the error state and continues at NormalExit instead of returning from
        ' inside the handler.
        Resume NormalExit
    End Sub

End Class
