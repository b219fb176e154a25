' Loads detail grids of the panel from database tables keyed by a protocol control code:
' processing occurrences of a lot, occurrences of one event, and processed events that carry a
' receipt number. Each loader first runs a COUNT query to fill a total label, then reuses the same
' recordset variable for a SELECT and writes one grid row per record below the header row, growing
' the grid as needed. Clicking a bold, non-empty row of grdEmProcessamento resets four detail
' grids and their labels, then calls the lot loaders with that row's column 0 code. Errors in the
' loaders jump to a shared exit that restores grid redraw and closes the recordset, so callers
' never see a failure.
Imports VBLibrary

Partial Friend Class f77ESOPainelComunicacaoeSocial
    Inherits VB6Form

    ''' <summary>
    ''' Fills grdLoteProcessamento with the processing occurrences stored for pCodProtControle and
    ''' appends their count to lblOcorrenciaProcesLote.
    ''' </summary>
    Public Sub CarregaGridOcProcLote(ByRef pCodProtControle As String)
        
        On Error GoTo Trata_Erro
        
        Dim rsAux As ADODB.Recordset
        Dim sSQL As String
        Dim i As Integer
        Dim sLocalProc As String
        Dim sDescOcrProc As String
        
        ' The caption is reset first so the count appended below never stacks onto a previous
        ' total.
        lblOcorrenciaProcesLote.Caption = "Total de Ocorrências de Processamento no Lote:"
        
        sSQL = ""
        sSQL = sSQL & " SELECT COUNT(CodProtControle) AS TotalEventos FROM ESO_PROT_CONT_OCR_PROC "
        ' Single quotes are doubled so the code stays one SQL string literal; for example AB'C
        ' becomes 'AB''C'.
        sSQL = sSQL & " WHERE CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        
        rsAux = HSIS.BDConexao.Execute(sSQL)
        
        If (Not rsAux.EOF) Then
            ' A zero count leaves the caption without a number, unlike the event loaders, which
            ' always append it.
            If (rsAux.Fields("TotalEventos").Value <> 0) Then
                lblOcorrenciaProcesLote.Caption &= "  " & rsAux.Fields("TotalEventos").Value
            End If
        End If
        
        sSQL = ""
        sSQL = sSQL & " SELECT * "
        sSQL = sSQL & " FROM ESO_PROT_CONT_OCR_PROC"
        sSQL = sSQL & " WHERE ESO_PROT_CONT_OCR_PROC.CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        
        ' The count recordset is closed before the same variable takes the detail query, so only
        ' one recordset is open at a time.
        rsAux.Close()
        rsAux = Nothing
        rsAux = HSIS.BDConexao.Execute(sSQL)
        
        ' With no matching rows the grid is not touched and keeps what it held;
        ' grdEmProcessamento_Click clears it to 50 blank rows before calling.
        If (Not rsAux.EOF) Then
            
            ' Dropping to one row discards every data row but the header at row 0, then 50 blank
            ' rows are added so the grid has a fixed empty area.
            grdLoteProcessamento.Rows = 1
            grdLoteProcessamento.Rows = 50
            i = 1
            ' Redraw is turned off only once rows will be written; the Fim block turns it back on
            ' for every exit path, including errors.
            grdLoteProcessamento.Redraw = False
            
            While (Not rsAux.EOF)
                
                grdLoteProcessamento.Row = i
                grdLoteProcessamento.set_TextMatrix(i, 0, If(VB6VariantMethods.IsNull6(rsAux.Fields("Tipo").Value), "", rsAux.Fields("Tipo").Value))
                grdLoteProcessamento.set_TextMatrix(i, 1, If(VB6VariantMethods.IsNull6(rsAux.Fields("codOcrProc").Value), "", rsAux.Fields("codOcrProc").Value))
                            
                sDescOcrProc = ""
                ' The eight description parts A to H are joined in order with Null parts skipped,
                ' so text split across columns ends up in one cell; for example A = "Erro " and B
                ' = "no campo" with the rest Null gives "Erro no campo".
                sDescOcrProc = If(VB6VariantMethods.IsNull6(rsAux.Fields("DescOcrProcA").Value), "", rsAux.Fields("DescOcrProcA").Value)
                sDescOcrProc = sDescOcrProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("DescOcrProcB").Value), "", rsAux.Fields("DescOcrProcB").Value)
                sDescOcrProc = sDescOcrProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("DescOcrProcC").Value), "", rsAux.Fields("DescOcrProcC").Value)
                sDescOcrProc = sDescOcrProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("DescOcrProcD").Value), "", rsAux.Fields("DescOcrProcD").Value)
                sDescOcrProc = sDescOcrProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("DescOcrProcE").Value), "", rsAux.Fields("DescOcrProcE").Value)
                sDescOcrProc = sDescOcrProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("DescOcrProcF").Value), "", rsAux.Fields("DescOcrProcF").Value)
                sDescOcrProc = sDescOcrProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("DescOcrProcG").Value), "", rsAux.Fields("DescOcrProcG").Value)
                sDescOcrProc = sDescOcrProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("DescOcrProcH").Value), "", rsAux.Fields("DescOcrProcH").Value)
                
                sLocalProc = ""
                ' The location text is rebuilt the same way from LocalProcA to LocalProcH.
                sLocalProc = If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalProcA").Value), "", rsAux.Fields("LocalProcA").Value)
                sLocalProc = sLocalProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalProcB").Value), "", rsAux.Fields("LocalProcB").Value)
                sLocalProc = sLocalProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalProcC").Value), "", rsAux.Fields("LocalProcC").Value)
                sLocalProc = sLocalProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalProcD").Value), "", rsAux.Fields("LocalProcD").Value)
                sLocalProc = sLocalProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalProcE").Value), "", rsAux.Fields("LocalProcE").Value)
                sLocalProc = sLocalProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalProcF").Value), "", rsAux.Fields("LocalProcF").Value)
                sLocalProc = sLocalProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalProcG").Value), "", rsAux.Fields("LocalProcG").Value)
                sLocalProc = sLocalProc & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalProcH").Value), "", rsAux.Fields("LocalProcH").Value)
                                
                grdLoteProcessamento.set_TextMatrix(i, 2, sDescOcrProc)
                grdLoteProcessamento.set_TextMatrix(i, 3, sLocalProc)

                i = i + 1
            
                ' The grid grows by one whenever the next row would fall past the end, so one
                ' blank row always follows the last filled one once more than 49 records arrive;
                ' for example after row 49 is filled, i is 50, Rows is 50, and 50 > 49 sets Rows
                ' to 51.
                If (i > grdLoteProcessamento.Rows - 1) Then
                    grdLoteProcessamento.Rows = i + 1
                End If
                
                rsAux.MoveNext()
                
            End While
            
        End If
        
' Reached both normally and through Resume from Trata_Erro, so this cleanup runs however the load
' ends.
Fim:
        grdLoteProcessamento.Redraw = True

        ' rsAux is Nothing if the first Execute failed or the error came between clearing it and
        ' the second Execute.
        If (Not rsAux Is Nothing) Then
            rsAux.Close()
        End If
        rsAux = Nothing
        Exit Sub

' Any error is dropped here: Resume Fim clears it and leaves the grid holding whatever rows were
' already written.
Trata_Erro:
        Resume Fim
        
    End Sub
    
    ''' <summary>
    ''' Same pattern as CarregaGridOcProcLote, but for grdDetEvento and narrowed to one event by
    ''' both pCodProtControle and pIdEvento.
    ''' </summary>
    Public Sub CarregaGridOcorrEvento(ByRef pCodProtControle As String, ByRef pIdEvento As String)
        
        On Error GoTo Trata_Erro
        
        Dim rsAux As ADODB.Recordset
        Dim sSQL As String
        Dim i As Integer
        Dim sLocalEvt As String
        Dim sDescOcrEvt As String
        
        lblOcrEvt.Caption = "Total de Ocorrências no Evento:"
        
        sSQL = ""
        sSQL = sSQL & " SELECT COUNT(CodProtControle) AS TotalEventos FROM ESO_PROT_CONT_OCR_EVT "
        sSQL = sSQL & " WHERE CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        ' Both filters go into the count and the detail query, so the total matches the rows
        ' listed.
        sSQL = sSQL & " AND idevento = '" & Replace(pIdEvento, "'", "''") & "'"
        
        rsAux = HSIS.BDConexao.Execute(sSQL)
        
        If (Not rsAux.EOF) Then
            ' The count is appended even when it is zero.
            lblOcrEvt.Caption &= "  " & rsAux.Fields("TotalEventos").Value
        End If
        
        sSQL = ""
        sSQL = sSQL & " SELECT * "
        sSQL = sSQL & " FROM ESO_PROT_CONT_OCR_EVT "
        sSQL = sSQL & " WHERE ESO_PROT_CONT_OCR_EVT.CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        sSQL = sSQL & " AND idevento = '" & Replace(pIdEvento, "'", "''") & "'"
        
        rsAux.Close()
        rsAux = Nothing
        rsAux = HSIS.BDConexao.Execute(sSQL)
        
        If (Not rsAux.EOF) Then
            
            grdDetEvento.Rows = 1
            grdDetEvento.Rows = 50
            i = 1
            grdDetEvento.Redraw = False
            
            While (Not rsAux.EOF)
                
                grdDetEvento.Row = i
                grdDetEvento.set_TextMatrix(i, 0, If(VB6VariantMethods.IsNull6(rsAux.Fields("Tipo").Value), "", rsAux.Fields("Tipo").Value))
                ' Column 1 takes Codocorrencia here rather than codOcrProc as in the lot grid.
                grdDetEvento.set_TextMatrix(i, 1, If(VB6VariantMethods.IsNull6(rsAux.Fields("Codocorrencia").Value), "", rsAux.Fields("Codocorrencia").Value))
           
                sDescOcrEvt = ""
                sDescOcrEvt = If(VB6VariantMethods.IsNull6(rsAux.Fields("descocrevtA").Value), "", rsAux.Fields("descocrevtA").Value)
                sDescOcrEvt = sDescOcrEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("descocrevtB").Value), "", rsAux.Fields("descocrevtB").Value)
                sDescOcrEvt = sDescOcrEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("descocrevtC").Value), "", rsAux.Fields("descocrevtC").Value)
                sDescOcrEvt = sDescOcrEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("descocrevtD").Value), "", rsAux.Fields("descocrevtD").Value)
                sDescOcrEvt = sDescOcrEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("descocrevtE").Value), "", rsAux.Fields("descocrevtE").Value)
                sDescOcrEvt = sDescOcrEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("descocrevtF").Value), "", rsAux.Fields("descocrevtF").Value)
                sDescOcrEvt = sDescOcrEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("descocrevtG").Value), "", rsAux.Fields("descocrevtG").Value)
                sDescOcrEvt = sDescOcrEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("descocrevtH").Value), "", rsAux.Fields("descocrevtH").Value)
                
                grdDetEvento.set_TextMatrix(i, 2, sDescOcrEvt)
                
                sLocalEvt = ""
                sLocalEvt = If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalEvtA").Value), "", rsAux.Fields("LocalEvtA").Value)
                sLocalEvt = sLocalEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalEvtB").Value), "", rsAux.Fields("LocalEvtB").Value)
                sLocalEvt = sLocalEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalEvtC").Value), "", rsAux.Fields("LocalEvtC").Value)
                sLocalEvt = sLocalEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalEvtD").Value), "", rsAux.Fields("LocalEvtD").Value)
                sLocalEvt = sLocalEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalEvtE").Value), "", rsAux.Fields("LocalEvtE").Value)
                sLocalEvt = sLocalEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalEvtF").Value), "", rsAux.Fields("LocalEvtF").Value)
                sLocalEvt = sLocalEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalEvtG").Value), "", rsAux.Fields("LocalEvtG").Value)
                sLocalEvt = sLocalEvt & If(VB6VariantMethods.IsNull6(rsAux.Fields("LocalEvtH").Value), "", rsAux.Fields("LocalEvtH").Value)
                
                grdDetEvento.set_TextMatrix(i, 3, sLocalEvt)
                  
                i = i + 1
              
                If (i > grdDetEvento.Rows - 1) Then
                    grdDetEvento.Rows = i + 1
                End If
                
                rsAux.MoveNext()
                
            End While
        Else
            ' Unlike the lot loader, an empty result clears the grid to 50 blank rows, so a
            ' previous event's occurrences do not stay on screen.
            grdDetEvento.Rows = 1
            grdDetEvento.Rows = 50
            
        End If
        
        ' Ensures at least 50 rows after a normal load; an error jumps straight to Fim and skips
        ' this.
        If grdDetEvento.Rows < 50 Then
            grdDetEvento.Rows = 50
        End If

Fim:
        grdDetEvento.Redraw = True

        If (Not rsAux Is Nothing) Then
            rsAux.Close()
        End If
        rsAux = Nothing
        Exit Sub

Trata_Erro:
        Resume Fim
        
    End Sub
    
    ''' <summary>
    ''' Fills grdEventoProcessado with the lot's events that have a receipt number, joined to
    ''' ESO_EVENTO_CONTROLE for the event name.
    ''' </summary>
    Public Sub CarregaGridEventoProcessado(ByRef pCodProtControle As String)
        
        On Error GoTo Trata_Erro
        
        Dim rsAux As ADODB.Recordset
        Dim sSQL As String
        Dim i As Integer
        
        lblTotEventoProcessado.Caption = "Total de Eventos no Lote:"
        ' Both labels are reset; the displayed count is written only when the detail query returns
        ' rows.
        lblEvtExib2.Caption = "Total de Eventos Exibidos:"
        
        sSQL = ""
        ' This total counts every event of the lot in ESO_PROT_CONT_EVT, before the join and
        ' receipt filter, so it can exceed the number shown in lblEvtExib2.
        sSQL = sSQL & " SELECT COUNT(CodProtControle) AS TotalEventos FROM ESO_PROT_CONT_EVT "
        sSQL = sSQL & " WHERE CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        
        rsAux = HSIS.BDConexao.Execute(sSQL)
        
        If (Not rsAux.EOF) Then
            lblTotEventoProcessado.Caption &= "  " & rsAux.Fields("TotalEventos").Value
        End If
        
        sSQL = ""
        sSQL = sSQL & " SELECT * "
        sSQL = sSQL & " FROM ESO_PROT_CONT_EVT, ESO_EVENTO_CONTROLE "
        sSQL = sSQL & " WHERE ESO_PROT_CONT_EVT.CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        ' Pairs each lot event with its control record through idEvento = idChave; events without
        ' a matching control row are left out.
        sSQL = sSQL & " AND ESO_PROT_CONT_EVT.idEvento = ESO_EVENTO_CONTROLE.idChave "
        sSQL = sSQL & " AND nroRecibo Is not Null"
        ' The empty-string test is added only when HSIS.BDClasse is not 1; with class 1 only the
        ' Null test applies.
        If HSIS.BDClasse <> 1 Then
            sSQL = sSQL & " AND nroRecibo <> '' "
        End If
        ' Sorting by event name, then idEvento, keeps rows of the same event type together.
        sSQL = sSQL & " ORDER BY ESO_EVENTO_CONTROLE.Evento ASC, ESO_PROT_CONT_EVT.idEvento ASC "
        
        rsAux.Close()
        rsAux = Nothing
        rsAux = HSIS.BDConexao.Execute(sSQL)
        
        If (Not rsAux.EOF) Then
            
            grdEventoProcessado.Rows = 1
            grdEventoProcessado.Rows = 50
            i = 1
            grdEventoProcessado.Redraw = False
            
            While (Not rsAux.EOF)
                
                grdEventoProcessado.Row = i
                grdEventoProcessado.set_TextMatrix(i, 0, If(VB6VariantMethods.IsNull6(rsAux.Fields("Evento").Value), "", rsAux.Fields("Evento").Value))
                grdEventoProcessado.set_TextMatrix(i, 1, If(VB6VariantMethods.IsNull6(rsAux.Fields("idchave").Value), "", rsAux.Fields("idchave").Value))
                grdEventoProcessado.set_TextMatrix(i, 2, If(VB6VariantMethods.IsNull6(rsAux.Fields("nrRecibo").Value), "", rsAux.Fields("nrRecibo").Value))
                i = i + 1
            
                If (i > grdEventoProcessado.Rows - 1) Then
                    grdEventoProcessado.Rows = i + 1
                End If
                
                rsAux.MoveNext()
                
            End While
            
            ' i started at 1 and rose once per record, so i - 1 is the number written; for example
            ' 3 records leave i at 4 and show 3.
            lblEvtExib2.Caption = "Total de Eventos Exibidos: " & (i - 1)
        End If
        
        ' Pads the grid back up to 50 rows after a normal load, whether or not records came back.
        If grdEventoProcessado.Rows < 50 Then
            grdEventoProcessado.Rows = 50
        End If

Fim:
        grdEventoProcessado.Redraw = True

        If (Not rsAux Is Nothing) Then
            rsAux.Close()
        End If
        rsAux = Nothing
        Exit Sub

Trata_Erro:
        Resume Fim
        
    End Sub
    
    ''' <summary>
    ''' Handles clicks on grdEmProcessamento; a bold row with a code in column 0 loads the lot grids
    ''' for that code.
    ''' </summary>
    Private Sub grdEmProcessamento_Click() Handles grdEmProcessamento.Click
        
        On Error GoTo Trata_Erro
        
        With grdEmProcessamento
            
            ' MouseRow 0 is the header row, so only a click on a data row is passed to
            ' CR_77SelecionaLinhaGrid.
            If .MouseRow > 0 Then
                CR_77SelecionaLinhaGrid(grdEmProcessamento, VB6SpecialMethods.ByVal6(.Row), True)
            End If
                
            If (.Row > 0) Then
                
                ' Clearing the detail grids and labels before loading means a lot without
                ' processing occurrences, which CarregaGridOcProcLote leaves untouched, still
                ' shows empty grids.
                grdEventosLote.Rows = 1
                grdDetEvento.Rows = 1
                grdLoteEnvio.Rows = 1
                grdLoteProcessamento.Rows = 1
                
                grdEventosLote.Rows = 50
                grdDetEvento.Rows = 50
                grdLoteEnvio.Rows = 50
                grdLoteProcessamento.Rows = 50
                
                lblTotalEvento.Caption = "Total de Eventos no Lote:"
                lblEvtExib1.Caption = "Total de Eventos Exibidos:"
                lblEvtExib2.Caption = "Total de Eventos Exibidos:"
                lblOcrEvt.Caption = "Total de Ocorrências no Evento:"
                lblOcorrenciaEnvioLote.Caption = "Total de Ocorrências de Envio no Lote:"
                lblOcorrenciaProcesLote.Caption = "Total de Ocorrências de Processamento no Lote:"
                
                ' Only a row whose current cell is bold triggers loading; other rows just keep the
                ' cleared grids.
                If .CellFontBold Then
                    'Montar Grid de Lote 
                    If .get_TextMatrix(.Row, 0) <> "" Then
                        ' Column 0 of the clicked row is the code passed to each loader;
                        ' grdDetEvento is cleared but not refilled here, and grdEventoProcessado
                        ' is neither cleared nor refilled.
                        CarregaGridEventosLote(.get_TextMatrix(.Row, 0))
                        CarregaGridOcEnvioLote(.get_TextMatrix(.Row, 0))
                        CarregaGridOcProcLote(.get_TextMatrix(.Row, 0))
                    End If
                    
                End If
                    
            Else
                
                ' A selection on the header row, or no selection, gets the same reset without any
                ' load.
                grdEventosLote.Rows = 1
                grdDetEvento.Rows = 1
                grdLoteEnvio.Rows = 1
                grdLoteProcessamento.Rows = 1
                
                grdEventosLote.Rows = 50
                grdDetEvento.Rows = 50
                grdLoteEnvio.Rows = 50
                grdLoteProcessamento.Rows = 50
                
                lblTotalEvento.Caption = "Total de Eventos no Lote:"
                lblEvtExib1.Caption = "Total de Eventos Exibidos:"
                lblEvtExib2.Caption = "Total de Eventos Exibidos:"
                lblOcrEvt.Caption = "Total de Ocorrências no Evento:"
                lblOcorrenciaEnvioLote.Caption = "Total de Ocorrências de Envio no Lote:"
                lblOcorrenciaProcesLote.Caption = "Total de Ocorrências de Processamento no Lote:"
                
            End If
                        
        End With
                
Fim:
        Exit Sub

Trata_Erro:
        Resume Fim
        
    End Sub
    
    ''' <summary>
    ''' Handles clicks on grdEventoProcessado; a clicked data row is passed to
    ''' CR_77SelecionaLinhaGrid and nothing further is loaded.
    ''' </summary>
    Private Sub grdEventoProcessado_Click() Handles grdEventoProcessado.Click
        
        On Error GoTo Trata_Erro
            
        With grdEventoProcessado
        
            ' MouseRow 0 is the header row, so header clicks are not passed on.
            If .MouseRow > 0 Then
                CR_77SelecionaLinhaGrid(grdEventoProcessado, VB6SpecialMethods.ByVal6(.Row), True)
            End If
            
            If (.Row > 0) Then
                
                If .CellFontBold Then
                End If
                
            End If
                    
        End With
            
Fim:
        Exit Sub

Trata_Erro:
        Resume Fim
        
    End Sub
    
End Class
