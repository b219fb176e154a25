' Sets up the header layouts of the panel's flex grids, reacts to keyboard shortcuts depending on
' the active tab, and prepares the form when it loads. Form_Load hands the database connection to
' helper objects, fills the reception date boxes with the first and last day of the current month,
' and calls MontaGrids before CarregaGridLote. It then fills the event lists and combos and shows
' or hides a licence countdown label. Form_KeyDown and Form_KeyPress share the refresh path
' through cmdAtualiza_Click. Form_KeyDown's F7 branch reads the hidden key column that MontaGrids
' lays out in grdEmProcessamento.
Imports WSLibrary
Imports VBLibrary
Imports System, System.Xml, System.Text
Imports HAssinaXML
Imports HGeraXML


Partial Friend Class f77ESOPainelComunicacaoeSocial
	Inherits VB6Form

    ''' <summary>
    ''' Rebuilds each grid from scratch: it clears the contents, sizes the row count to the control
    ''' height, then writes header text, alignment and width cell by cell. Rows is Height / 230
    ''' rounded, so a grid 2300 units tall gets 10 rows, header rows included.
    ''' </summary>
    Private Sub MontaGrids()
        ' Label captions are reset here as well, so each call to MontaGrids restores the same
        ' prefixes on the totals labels.
        lblTotalEvento.Caption = "Total de Eventos no Lote:"
        lblEvtExib1.Caption = "Total de Eventos Exibidos:"
        lblEvtExib2.Caption = "Total de Eventos Exibidos:"
        lblOcrEvt.Caption = "Total de Ocorrências no Evento:"
        lblOcorrenciaEnvioLote.Caption = "Total de Ocorrências de Envio no Lote:"
        lblOcorrenciaProcesLote.Caption = "Total de Ocorrências de Processamento no Lote:"

        ' Uses a two-row header. Row 0 holds group titles, and row 1 holds the subtitles Data and
        ' Hora under the repeated Atualização (columns 3 and 4) and Recepção (columns 5 and 6)
        ' titles. The equal texts side by side are what let the merge flags below join them into
        ' one spanning title.
        With Me.grdEmProcessamento
            ' Redraw is off while cells are written so the control does not repaint for every
            ' assignment; it is turned back on at the end of each block.
            .Redraw = False
            .Clear()
            .Rows = Me.grdEmProcessamento.Height / 230
            .Cols = 8

            ' Text always writes to the cell picked by the current Row and Col, so each Col
            ' assignment must come before its Text assignment.
            .Row = 0
            .Col = 0
            Me.grdEmProcessamento.Text = "ProtocoloControle"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            ' Width 0 hides column 0 but keeps its value readable; the F7 handler takes the
            ' control key from TextMatrix(.Row, 0).
            .ColWidth(0) = 0
            .Col = 1
            Me.grdEmProcessamento.Text = "Status"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 850
            .Col = 2
            Me.grdEmProcessamento.Text = "Protocolo"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(2) = 3200
            .Col = 3
            Me.grdEmProcessamento.Text = "Atualização"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(3) = 1800
            .Col = 4
            Me.grdEmProcessamento.Text = "Atualização"
            .ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(4) = 1800
            .Col = 5
            Me.grdEmProcessamento.Text = "Recepção"
            .ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(5) = 1800
            .Col = 6
            Me.grdEmProcessamento.Text = "Recepção"
            .ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(6) = 1800
            .Col = 7
            Me.grdEmProcessamento.Text = "Versão"
            .ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(7) = 3130

            ' Columns 0, 1, 2 and 7 repeat their row 0 text so MergeCol joins them vertically into
            ' one tall header cell. Columns 3 to 6 differ from row 0 and stay split.
            .Row = 1
            .Col = 0
            Me.grdEmProcessamento.Text = "ProtocoloControle"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 0
            .Col = 1
            Me.grdEmProcessamento.Text = "Status"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 850
            .Col = 2
            Me.grdEmProcessamento.Text = "Protocolo"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(2) = 3200
            .Col = 3
            Me.grdEmProcessamento.Text = "Data"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(3) = 900
            .Col = 4
            Me.grdEmProcessamento.Text = "Hora"
            .ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(4) = 900
            .Col = 5
            Me.grdEmProcessamento.Text = "Data"
            .ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(5) = 900
            .Col = 6
            Me.grdEmProcessamento.Text = "Hora"
            .ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(6) = 900
            .Col = 7
            Me.grdEmProcessamento.Text = "Versão"
            .ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(7) = 3130

            ' All eight rows and all eight columns are flagged for merging. Adjacent cells merge
            ' only when their text is equal, so data rows written later can merge too when
            ' neighbouring values match.
            .MergeRow(0) = True
            .MergeRow(1) = True
            .MergeRow(2) = True
            .MergeRow(3) = True
            .MergeRow(4) = True
            .MergeRow(5) = True
            .MergeRow(6) = True

            .MergeRow(7) = True
            .MergeCol(0) = True
            .MergeCol(1) = True
            .MergeCol(2) = True
            .MergeCol(3) = True
            .MergeCol(4) = True
            .MergeCol(5) = True
            .MergeCol(6) = True
            .MergeCol(7) = True

            .Redraw = True
        End With

        ' Single header row with four columns. The description column is 50000 wide, far wider
        ' than the other columns, so its text spreads out and the grid scrolls sideways.
        With Me.grdLoteEnvio
            .Redraw = False
            .Clear()
            .Rows = Me.grdLoteEnvio.Height / 230
            .Cols = 4
            .Row = 0

            .Col = 0
            Me.grdLoteEnvio.Text = "Tipo"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 700
            .Col = 1
            Me.grdLoteEnvio.Text = "Código Ocorrência"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 1700
            .Col = 2
            Me.grdLoteEnvio.Text = "Descrição da Ocorrência"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .ColWidth(2) = 50000
            .Col = 3
            Me.grdLoteEnvio.Text = "Descrição da Localização"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .ColWidth(3) = 6490
            .Redraw = True
        End With

        ' Same columns and alignments as grdLoteEnvio, but the description column here is 5000
        ' wide.
        With Me.grdLoteProcessamento
            .Redraw = False
            .Clear()
            .Rows = Me.grdLoteProcessamento.Height / 230
            .Cols = 4
            .Row = 0

            .Col = 0
            Me.grdLoteProcessamento.Text = "Tipo"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 700
            .Col = 1
            Me.grdLoteProcessamento.Text = "Código Ocorrência"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 1700
            .Col = 2
            Me.grdLoteProcessamento.Text = "Descrição da Ocorrência"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .ColWidth(2) = 5000
            .Col = 3
            Me.grdLoteProcessamento.Text = "Descrição da Localização"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .ColWidth(3) = 6490
            .Redraw = True
        End With

        ' Column 0 is hidden the same way as in grdEmProcessamento, holding a control key next to
        ' the visible event columns.
        With Me.grdEventosLote
            .Redraw = False
            .Clear()
            .Rows = Me.grdEventosLote.Height / 230
            .Cols = 5
            .Row = 0

            .Col = 0
            Me.grdEventosLote.Text = "ProtocoloControle"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 0
            .Col = 1
            Me.grdEventosLote.Text = "Evento"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 900
            .Col = 2
            Me.grdEventosLote.Text = "Id.Evento"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(2) = 4000
            .Col = 3
            Me.grdEventosLote.Text = "Código de Resposta"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(3) = 1700
            .Col = 4
            Me.grdEventosLote.Text = "Descrição da Resposta"
            .ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .ColWidth(4) = 6500
            .Redraw = True
        End With

        ' Both description columns are 35000 wide, so long occurrence and location texts are shown
        ' without truncation, at the cost of horizontal scrolling.
        With Me.grdDetEvento
            .Redraw = False
            .Clear()
            .Rows = Me.grdDetEvento.Height / 230
            .Cols = 4
            .Row = 0

            .Col = 0
            Me.grdDetEvento.Text = "Tipo"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 700
            .Col = 1
            Me.grdDetEvento.Text = "Código Ocorrência"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 1700
            .Col = 2
            Me.grdDetEvento.Text = "Descrição da Ocorrência"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .ColWidth(2) = 35000
            .Col = 3
            Me.grdDetEvento.Text = "Descrição da Localização"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .ColWidth(3) = 35000
            .Redraw = True
        End With

        ' Two-row header. Recepção is repeated in columns 1 and 2 of row 0 over Data and Hora in
        ' row 1. The hidden column 0 and Protocolo in column 3 repeat in both rows so they merge
        ' vertically.
        With Me.grdLoteProcessado
            .Redraw = False
            .Clear()
            .Rows = Me.grdLoteProcessado.Height / 230
            .Cols = 4
            .Row = 0

            .Col = 0
            Me.grdLoteProcessado.Text = "ProtocoloControle"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 0
            .Col = 1
            Me.grdLoteProcessado.Text = "Recepção"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 1800
            .Col = 2
            Me.grdLoteProcessado.Text = "Recepção"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(2) = 1800
            .Col = 3
            Me.grdLoteProcessado.Text = "Protocolo"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(3) = 3202

            .Row = 1
            .Col = 0
            Me.grdLoteProcessado.Text = "ProtocoloControle"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 0
            .Col = 1
            Me.grdLoteProcessado.Text = "Data"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 900
            .Col = 2
            Me.grdLoteProcessado.Text = "Hora"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(2) = 900
            .Col = 3
            Me.grdLoteProcessado.Text = "Protocolo"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(3) = 3202

            ' Only rows 0 to 3 get MergeRow, so horizontal merging of equal texts applies to the
            ' headers and the first two data rows only.
            .MergeRow(0) = True
            .MergeRow(1) = True
            .MergeRow(2) = True
            .MergeRow(3) = True
            .MergeCol(0) = True
            .MergeCol(1) = True
            .MergeCol(2) = True
            .MergeCol(3) = True
            .Redraw = True
        End With

        ' Three visible columns with no hidden key column, unlike the other event grids.
        With Me.grdEventoProcessado
            .Redraw = False
            .Clear()
            .Rows = Me.grdEventoProcessado.Height / 230
            .Cols = 3
            .Row = 0

            .Col = 0
            Me.grdEventoProcessado.Text = "Evento"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 900
            .Col = 1
            Me.grdEventoProcessado.Text = "Id.Evento"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 4000
            .Col = 2
            Me.grdEventoProcessado.Text = "Recibo"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(2) = 2910
            .Redraw = True
        End With

        ' Two-row header. Geração spans Data and Hora in columns 0 and 1, and Recepção spans Data
        ' and Hora in columns 5 and 6. Columns 2, 3, 4 and 7 repeat their text so they merge
        ' vertically.
        With Me.grdHistorico
            .Redraw = False
            .Clear()
            .Rows = Me.grdHistorico.Height / 230
            .Cols = 8
            .Row = 0

            .Col = 0
            Me.grdHistorico.Text = "Geração"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 900
            .Col = 1
            Me.grdHistorico.Text = "Geração"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 900
            .Col = 2
            Me.grdHistorico.Text = "Evento"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(2) = 900
            .Col = 3
            Me.grdHistorico.Text = "Id.Evento"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(3) = 4192
            .Col = 4
            Me.grdHistorico.Text = "Recibo"
            .ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(4) = 2910
            .Col = 5
            Me.grdHistorico.Text = "Recepção"
            .ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(5) = 900
            .Col = 6
            Me.grdHistorico.Text = "Recepção"
            .ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(6) = 900
            .Col = 7
            Me.grdHistorico.Text = "Descrição"
            ' FixedAlignment centres the header text of column 7, while ColAlignment left-aligns
            ' the description text in its data cells.
            .FixedAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .ColWidth(7) = 9800

            ' Row 1 must restate every column, because merging compares cell texts and a blank
            ' cell would not merge with the title above it.
            .Row = 1
            .Col = 0
            Me.grdHistorico.Text = "Data"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 900
            .Col = 1
            Me.grdHistorico.Text = "Hora"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 900
            .Col = 2
            Me.grdHistorico.Text = "Evento"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(2) = 900
            .Col = 3
            Me.grdHistorico.Text = "Id.Evento"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(3) = 4192
            .Col = 4
            Me.grdHistorico.Text = "Recibo"
            .ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(4) = 2910
            .Col = 5
            Me.grdHistorico.Text = "Data"
            .ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(5) = 900
            .Col = 6
            Me.grdHistorico.Text = "Hora"
            .ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(6) = 900
            .Col = 7
            Me.grdHistorico.Text = "Descrição"
            .FixedAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .ColWidth(7) = 9800

            ' Columns 5 and 6 are not flagged with MergeCol; their row 0 Recepção cells still join
            ' each other horizontally through MergeRow(0).
            .MergeRow(0) = True
            .MergeRow(1) = True
            .MergeCol(0) = True
            .MergeCol(1) = True
            .MergeCol(2) = True
            .MergeCol(3) = True
            .MergeCol(4) = True
            .MergeCol(7) = True

            .Redraw = True
        End With

        ' Same two-row pattern as grdHistorico, limited to the generation date and time, the event
        ' columns and a description.
        With Me.grdNaoEnviado
            .Redraw = False
            .Clear()
            .Rows = Me.grdNaoEnviado.Height / 230
            .Cols = 5
            .Row = 0

            .Col = 0
            Me.grdNaoEnviado.Text = "Geração"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 900
            .Col = 1
            Me.grdNaoEnviado.Text = "Geração"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 900
            .Col = 2
            Me.grdNaoEnviado.Text = "Evento"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(2) = 900
            .Col = 3
            Me.grdNaoEnviado.Text = "Id.Evento"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(3) = 4192
            .Col = 4
            Me.grdNaoEnviado.Text = "Descrição"
            .FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .ColWidth(4) = 4700

            ' Columns 2 to 4 repeat their row 0 text so they merge vertically; columns 0 and 1
            ' show Data and Hora under the Geração title.
            .Row = 1
            .Col = 0
            Me.grdNaoEnviado.Text = "Data"
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 900
            .Col = 1
            Me.grdNaoEnviado.Text = "Hora"
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 900
            .Col = 2
            Me.grdNaoEnviado.Text = "Evento"
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(2) = 900
            .Col = 3
            Me.grdNaoEnviado.Text = "Id.Evento"
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(3) = 4192
            .Col = 4
            Me.grdNaoEnviado.Text = "Descrição"
            .FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .ColWidth(4) = 4700

            ' Only the two header rows get MergeRow, and every column gets MergeCol.
            .MergeRow(0) = True
            .MergeRow(1) = True
            .MergeCol(0) = True
            .MergeCol(1) = True
            .MergeCol(2) = True
            .MergeCol(3) = True
            .MergeCol(4) = True

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Shortcuts depend on the selected tab. On tab 0, F5 refreshes and F7 marks the selected lot.
    ''' On tab 2, F4 exports the history grid. Other keys and tabs do nothing.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown

        If SSTab1.Tab = 0 Then
            If KeyCode = System.Windows.Forms.Keys.F5 Then
                Me.cmdAtualiza_Click()

            ElseIf KeyCode = System.Windows.Forms.Keys.F7 Then
                ' Works on the row currently selected in grdEmProcessamento, so the user must have
                ' clicked a row first.
                With Me.grdEmProcessamento
                    ' Header rows hold the text Protocolo, and empty rows hold nothing, so F7 on
                    ' either one fails this prefix test and does nothing.
                    If Strings.Left(.TextMatrix(.Row, 2), 2) = "HP" Then
                        If VB6Methods.MsgBox6("ATENÇÃO - Confirma a INUTILIZAÇÃO do Lote " & .TextMatrix(.Row, 2) & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Forçar Falha no Lote") = MsgBoxResult.Yes Then
                            Dim cmdInutiliza As New ADODB.Command
                            cmdInutiliza.ActiveConnection = HSIS.BDConexao
                            ' The update only moves a lot from status 1 to status 3. A lot in any
                            ' other status is left unchanged, and no affected-row count is
                            ' checked.
                            cmdInutiliza.CommandText = "UPDATE ESO_PROT_CONT SET StatusLote = 3 WHERE CodProtControle = ? AND StatusLote = 1"
                            ' The single positional ? placeholder is filled from this one appended
                            ' parameter. Its value comes from the hidden column 0 of the selected
                            ' row, not from the visible protocol text.
                            cmdInutiliza.Parameters.Append(cmdInutiliza.CreateParameter("CodProtControle", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, .TextMatrix(.Row, 0)))
                            cmdInutiliza.Execute()
                            ' The audit entry and the refresh run after Execute in every case,
                            ' whether or not a row matched the status condition.
                            oAudit.CR_Registra("Inutilização do lote: " & .TextMatrix(.Row, 2))
                            Me.cmdAtualiza_Click()
                        End If
                    End If
                End With
            End If
        ElseIf SSTab1.Tab = 2 Then
            ' On the history tab, export runs only when the selected cell is not blank.
            If KeyCode = System.Windows.Forms.Keys.F4 Then ' FUNÇÃO DE EXPORTAÇÃO (Histórico)
                With Me.grdHistorico
                    ' Only the currently selected cell is tested. When it is blank, the selection
                    ' moves to row 2, the first row under the two header rows, and the export is
                    ' abandoned.
                    If Trim(.Text) = "" Then
                        .Col = 0
                        .Row = 2
                        VB6Methods.MsgBox6("Sem dados para exportação!", MsgBoxStyle.Information, "Painel de Comunicação")
                        Exit Sub
                    End If
                    ' Passes the grid itself and the name HistPainel to GridToXcell.
                    Call GridToXcell(grdHistorico, "HistPainel")
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' KeyAscii 116 is a lowercase t in ASCII, so typing t on tab 0 refreshes the same way F5 does
    ''' in Form_KeyDown.
    ''' </summary>
    Private Sub Form_KeyPress(ByRef KeyAscii As Short) Handles Me.KeyPress
        If SSTab1.Tab = 0 Then ' Aba em processamento
            If KeyAscii = 116 Then
                Call cmdAtualiza_Click()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters. Helper objects get their connection first, then the date range is set, the
    ''' grids are rebuilt, the lots are loaded, the lists are filled, and last the licence label is
    ''' decided.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Dim objFSO As New VB6FileSystemObject
        Dim dtBanco As String = ""
        Dim DataInic As String
        Dim DataFinal As String
        Dim DiasInic As Short
        Dim DiasFinal As Short
        Dim MostraArvore As String
        Dim y As Short

        ' Centres the form inside the MDI parent using half of each dimension, for example a 10000
        ' wide parent and a 6000 wide form give Left 2000.
        Me.Icon = FMDI.Icon
        Me.Left = MDIObteLorial.ScaleWidth / 2 - Me.Width / 2
        Me.Top = MDIObteLorial.ScaleHeight / 2 - Me.Height / 2

        lsUsrPrivInd = P_Priv.InfEmpreg

        CRTBAR1.CR_MostraTitulo((HSIS.MostraTituloTBar))
        Call CRTBAR1.CR_SetBarra("0000000")

        ' MATRIC is configured and lCodPessoa reset to 0 before CR_fStartMATRIC receives CRMATR1,
        ' so the selector starts with these settings and no person chosen.
        With MATRIC
            lCodPessoa = 0
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crCadEmpregado
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crFisJuridica
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crTodosCadastrados
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With

        Call CR_fStartMATRIC(CRMATR1)

        SSTab1.Tab = 0
        SSTab2.Tab = 1

        ' Only the value N from company parameter 6 selects manual sending and enables frmEnvio;
        ' any other value, including an empty one, selects automatic sending and disables the
        ' frame.
        If oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 6) = "N" Then
            optManual.Value = True
            frmEnvio.Enabled = True
        Else
            optAuto.Value = True
            frmEnvio.Enabled = False
        End If

        ' oEmp, oFilial and oParFil each get the same connection and database class from HSIS,
        ' under their own property names.
        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With
        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        ' Takes the last four characters and characters 4 to 5 of today's date text. With a
        ' dd/mm/yyyy short date format these are the year (into DiasInic) and the month (into
        ' DiasFinal); any other format yields different values.
        DiasInic = Strings.Right(CStr(Today), 4)
        DiasFinal = Mid(CStr(Today), 4, 2)


        ' Builds the first day of the month: the 0# format pads the month to two digits, so month
        ' 3 becomes 03 and the text reads 01/03/ followed by the year.
        Me.txeDataInicialRecep.Text = VB6Methods.Format6("01/" & VB6Methods.Format6(DiasFinal, "0#", 0, 0) & "/" & CStr(DiasInic), "dd/mm/yyyy", 0, 0)
        ' CR_fUltimoDiaMes is called with the month then the year, and its result becomes the day
        ' part of the final reception date.
        Me.txeDataFinalRecep.Text = VB6Methods.Format6(CStr(oLib.CR_fUltimoDiaMes(DiasFinal, DiasInic)) & "/" & VB6Methods.Format6(DiasFinal, "0#", 0, 0) & "/" & CStr(DiasInic), "dd/mm/yyyy", 0, 0)

        ' MontaGrids clears every grid, so it must run before CarregaGridLote; calling it
        ' afterwards would wipe what that call wrote.
        MontaGrids()
        CarregaGridLote()

        ' Only entries 0, 1 and 3 of txCampo are set to 0 here; entry 2 keeps its current text.
        Me.txCampo(0).Text = "0"
        Me.txCampo(1).Text = "0"
        Me.txCampo(3).Text = "0"

        ' The filter depends on the database class: when BDClasse is 1 only null receipts are
        ' excluded, otherwise empty receipt strings are excluded as well.
        oModObj.CR_f77pCarregaCboGenerica("ESO_EVENTO_CONTROLE", "EVENTO", "", "", If(HSIS.BDClasse <> 1, "nroRecibo IS NOT NULL AND nroRecibo <> ''", "nroRecibo IS NOT NULL"), True, "EVENTO", Me.cboEvento, False)

        pCarregaLstEvento()

        pCarregaCboEvento()

        pCarregaLstNaoEnviado()

        ' Hiding the list while every item is selected avoids a repaint per item; an empty list
        ' skips the loop entirely.
        Me.lstEventos.Visible = False

        For y = 0 To lstEventos.ListCount - 1
            Me.lstEventos.Selected(y) = True
        Next y

        Me.lstEventos.Visible = True

        ' The first item gets focus only when the list has items, since ListIndex 0 would be
        ' invalid on an empty list.
        If lstEventos.ListCount > 0 Then
            Me.lstEventos.ListIndex = 0
        End If

        ' The countdown label is shown only when the licence check returns False. dtBanco starts
        ' empty and is read after BuscaDataHoraBanco receives it.
        If CR_f77VerificaLicenca(32, 120100032) = False Then
            x = BuscaDataHoraBanco(dtBanco, "")

            ' Both dates are formatted as yyyy/mm/dd before the comparison, so comparing the text
            ' orders them by date. On or before the fixed cutoff the label is shown with the day
            ' count; after it, the expired message replaces the caption.
            If VB6Methods.Format6(Trim(dtBanco), "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(VB6Methods.CDate6("30/11/2017"), "yyyy/mm/dd", 0, 0) Then
                Me.lblPainel.Visible = True
                ' The day count is appended to the caption text the label already has. A
                ' difference of exactly 1 gives the singular dia; any other value, including 0 on
                ' the cutoff day itself, gives dias.
                If VB6VariantMethods.DateDiff6("d", dtBanco, VB6Methods.CDate6("30/11/2017"), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 1 Then
                    Me.lblPainel.Caption = lblPainel.Caption & VB6VariantMethods.DateDiff6("d", dtBanco, VB6Methods.CDate6("30/11/2017"), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) & " dia."
                Else
                    Me.lblPainel.Caption = lblPainel.Caption & VB6VariantMethods.DateDiff6("d", dtBanco, VB6Methods.CDate6("30/11/2017"), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) & " dias."
                End If
            Else
                ' Past the cutoff the whole caption is replaced rather than appended to, and the
                ' label keeps whatever visibility it already had.
                Me.lblPainel.Caption = "Licença de avaliação expirada!"
            End If
        Else
            Me.lblPainel.Visible = False
        End If
    End Sub
End Class
