' Fills three grids of the form from the database: a list of processed batches filtered by the
' form's search fields, the events of one batch that still have no receipt number, and the send
' occurrences recorded for one batch. Each method builds a SQL string by concatenation, doubling
' single quotes in text values, and runs it on HSIS.BDConexao. It then walks the ADODB recordset
' row by row, writing cells with TextMatrix and turning null fields into empty strings through
' IsNull6. Errors jump to TrataErro, which resumes at TrataSaida, so grid redraw is switched back
' on and the recordset is closed on every exit path. The two batch-detail methods first run a
' COUNT query for a total caption, then reuse the same recordset variable for the detail query.
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOPainelComunicacaoeSocial
    Inherits VBLibrary.VB6Form
#Region "VB6 INSERTED CODE"
#End Region
    ''' <summary>
    ''' Lists batches whose StatusLote is 4 or 9 and that have at least one event with a receipt
    ''' number, newest reception first, into grdLoteProcessado. Each batch uses two grid rows: a
    ''' visible data row followed by a hidden blank row.
    ''' </summary>
    Sub CarregaGridLoteProcessado_OLD()

        Dim lngRow As Integer
        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim sCodProtLoteOUControle As String = ""

        On Error GoTo TrataErro


        ' Cutting Rows to 2 and setting it back to 50 drops every row after the first two, leaving
        ' 48 blank rows for the new results.
        grdLoteProcessado.Rows = 2
        grdLoteProcessado.Rows = 50

        sSQL = ""
        sSQL = sSQL & " SELECT DISTINCT ESO_PROT_CONT.CodProtControle, ESO_PROT_CONT.StatusLote, "
        sSQL = sSQL & " ESO_PROT_CONT.codProtLote, ESO_PROT_CONT.DataRecepcao, ESO_PROT_CONT.HoraRecepcao"
        ' The three tables are joined through WHERE conditions; DISTINCT collapses the many event
        ' rows of a batch into one row per batch.
        sSQL = sSQL & " FROM ESO_PROT_CONT, ESO_EVENTO_CONTROLE, ESO_PROT_CONT_EVT "
        sSQL = sSQL & " WHERE (ESO_PROT_CONT.StatusLote = 9 or ESO_PROT_CONT.StatusLote = 4) "
        sSQL = sSQL & " AND ESO_PROT_CONT_EVT.IdEvento = ESO_EVENTO_CONTROLE.IdChave "
        sSQL = sSQL & " AND ESO_PROT_CONT_EVT.CodProtControle = ESO_PROT_CONT.CodProtControle "
        sSQL = sSQL & " AND ESO_PROT_CONT_EVT.nrRecibo Is not Null "

        ' Oracle stores '' as NULL, so the Is not Null test already covers it there; other
        ' databases also need the explicit empty-string test.
        If HSIS.BDClasse <> eBDClasse.bdcOracle Then
            sSQL = sSQL & " AND ESO_PROT_CONT_EVT.nrRecibo <> '' "
        End If

        ' Each filter is added only when its field is filled, so with every field empty all status
        ' 4 or 9 batches with a receipt are listed.
        If Me.cboEvento.Text <> "" Then
            sSQL = sSQL & " AND ESO_EVENTO_CONTROLE.EVENTO = '" & Replace(Me.cboEvento.Text, "'", "''") & "' "
        End If

        If Me.txeDataInicial.Text <> "" Then
            ' The result of CR_FormatData is appended unquoted, so it must be a complete date
            ' literal in the syntax of HSIS.BDClasse.
            sSQL = sSQL & " AND ESO_PROT_CONT.DataRecepcao >= " & CR77Lib.oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
        End If

        If Me.txeDataFinal.Text <> "" Then
            sSQL = sSQL & " AND ESO_PROT_CONT.DataRecepcao <= " & CR77Lib.oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse)
        End If

        ' txCampo item 4 filters on the event id and item 5 on the receipt number.
        If Me.txCampo.Item(4).Text <> "" Then
            sSQL = sSQL & " AND ESO_PROT_CONT_EVT.IdEvento = '" & Replace(Me.txCampo.Item(4).Text, "'", "''") & "'"
        End If

        If Me.txCampo.Item(5).Text <> "" Then
            sSQL = sSQL & " AND ESO_PROT_CONT_EVT.nrRecibo = '" & Replace(Me.txCampo.Item(5).Text, "'", "''") & "'"
        End If

        sSQL = sSQL & " ORDER BY ESO_PROT_CONT.DataRecepcao DESC, ESO_PROT_CONT.HoraRecepcao DESC "

        rs = HSIS.BDConexao.Execute(sSQL, , 0)

        If rs.EOF = False Then
            ' Data starts at row 2, so rows 0 and 1 are never overwritten; redraw stays off until
            ' TrataSaida so the grid is not repainted per cell.
            lngRow = 2
            grdLoteProcessado.Redraw = False
            While rs.EOF = False

                grdLoteProcessado.Row = lngRow

                If rs.Fields("StatusLote").Value = 1 Then
                End If
                If rs.Fields("StatusLote").Value = 2 Then
                End If
                If rs.Fields("StatusLote").Value = 3 Then
                End If
                If rs.Fields("StatusLote").Value = 4 Then
                End If
                If rs.Fields("StatusLote").Value = 5 Then
                End If
                If rs.Fields("StatusLote").Value = 9 Then
                End If

                ' Columns: 0 control code, 1 reception date as dd/mm/yy, 2 reception time, 3 batch
                ' code.
                grdLoteProcessado.TextMatrix(lngRow, 0) = rs.Fields("CodProtControle").Value
                grdLoteProcessado.TextMatrix(lngRow, 1) = If(IsNull6(rs.Fields("DataRecepcao").Value), "", Format6(rs.Fields("DataRecepcao").Value, "dd/mm/yy", 0, 0))
                grdLoteProcessado.TextMatrix(lngRow, 2) = If(IsNull6(rs.Fields("HoraRecepcao").Value), "", rs.Fields("HoraRecepcao").Value)

                ' A batch with a null or empty codProtLote shows its control code in column 3 as
                ' well as in column 0.
                If IsNull6(rs.Fields("codProtLote").Value) OrElse rs.Fields("codProtLote").Value = "" Then
                    sCodProtLoteOUControle = rs.Fields("CodProtControle").Value
                Else
                    sCodProtLoteOUControle = rs.Fields("codProtLote").Value
                End If

                grdLoteProcessado.TextMatrix(lngRow, 3) = sCodProtLoteOUControle
                lngRow = lngRow + 1
                ' Rows - 1 is the last valid index. With 50 rows, writing row 49 makes lngRow 50,
                ' and since 50 > 49 the grid grows to 51 rows.
                If lngRow > grdLoteProcessado.Rows - 1 Then
                    grdLoteProcessado.Rows = lngRow + 1
                End If

                ' The spacer row after each batch gets zero height and an empty column 0.
                grdLoteProcessado.RowHeight(lngRow) = 0
                grdLoteProcessado.TextMatrix(lngRow, 0) = ""
                lngRow = lngRow + 1
                If lngRow > grdLoteProcessado.Rows - 1 Then
                    grdLoteProcessado.Rows = lngRow + 1
                End If

                rs.MoveNext()
            End While
        End If
        ' Leaves 25 blank rows after the last used row. With 3 batches, rows 2 to 7 are filled,
        ' lngRow is 8 and Rows becomes 33. With no results lngRow keeps its default 0 and Rows
        ' becomes 25.
        grdLoteProcessado.Rows = lngRow + 25

TrataSaida:
        grdLoteProcessado.Redraw = True

        If Not rs Is Nothing Then
            rs.Close()
        End If

        rs = Nothing

        Exit Sub

TrataErro:
        ' This method shows the error text before cleanup, while the two methods below resume
        ' silently.
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        Resume TrataSaida
    End Sub

    ''' <summary>
    ''' For one control code, sets the batch's total-event caption and fills grdEventosLote with the
    ''' batch's events that have no receipt number (nroRecibo), ordered by event name and then by
    ''' id.
    ''' </summary>
    Sub CarregaGridEventosLote(ByRef pCodProtControle As String)

        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim lngRow As Integer
        Dim sTextoResp As String = ""

        On Error GoTo TrataErro

        ' Captions are reset first, so a failure leaves the bare captions rather than numbers from
        ' a previous batch.
        Me.lblTotalEvento.Caption = "Total de Eventos no Lote:"
        Me.lblEvtExib1.Caption = "Total de Eventos Exibidos:"

        sSQL = ""
        ' This COUNT includes events that already have a receipt, so the total can be larger than
        ' the number shown in the grid.
        sSQL = sSQL & " SELECT COUNT(CodProtControle) AS TotalEventos FROM ESO_PROT_CONT_EVT "
        sSQL = sSQL & " WHERE CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSQL, , 0)

        If rs.EOF = False Then
            Me.lblTotalEvento.Caption = Me.lblTotalEvento.Caption & "  " & rs.Fields("TotalEventos").Value
        End If

        sSQL = ""
        sSQL = sSQL & " SELECT * "
        sSQL = sSQL & " FROM ESO_PROT_CONT_EVT, ESO_EVENTO_CONTROLE "
        sSQL = sSQL & " WHERE ESO_PROT_CONT_EVT.CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        sSQL = sSQL & " AND ESO_PROT_CONT_EVT.idEvento = ESO_EVENTO_CONTROLE.idChave "

        ' The parenthesis opened here is closed in both branches; only the non-Oracle branch also
        ' accepts an empty-string receipt.
        sSQL = sSQL & " AND (nroRecibo Is Null"
        If HSIS.BDClasse = eBDClasse.bdcOracle Then
            sSQL = sSQL & ")"
        Else
            sSQL = sSQL & " OR nroRecibo = '') "
        End If

        sSQL = sSQL & " ORDER BY ESO_EVENTO_CONTROLE.Evento ASC, ESO_PROT_CONT_EVT.idEvento ASC "

        ' The COUNT recordset is closed before the same variable receives the detail query.
        rs.Close()
        rs = Nothing
        rs = HSIS.BDConexao.Execute(sSQL, , 0)

        ' When no event lacks a receipt, the grid and the displayed-count label keep what the
        ' caller (grdEmProcessamento_Click) left: blank rows and the bare captions.
        If rs.EOF = False Then
            grdEventosLote.Rows = 1
            grdEventosLote.Rows = 50

            ' Row 0 is left for the header; data starts at row 1.
            lngRow = 1
            grdEventosLote.Redraw = False

            While rs.EOF = False
                grdEventosLote.Row = lngRow

                ' Columns: 0 control code, 1 event name, 2 event key, 3 response code, 4 response
                ' text.
                grdEventosLote.TextMatrix(lngRow, 0) = If(IsNull6(rs.Fields("CodProtControle").Value), "", rs.Fields("CodProtControle").Value)
                grdEventosLote.TextMatrix(lngRow, 1) = If(IsNull6(rs.Fields("Evento").Value), "", rs.Fields("Evento").Value)
                grdEventosLote.TextMatrix(lngRow, 2) = If(IsNull6(rs.Fields("idchave").Value), "", rs.Fields("idchave").Value)
                grdEventosLote.TextMatrix(lngRow, 3) = If(IsNull6(rs.Fields("codRespostaEvento").Value), "", rs.Fields("codRespostaEvento").Value)

                ' The response text is stored in eight columns, A to H, and joined in that order
                ' with nulls skipped. For example, A "abc", B null and C "def" give "abcdef".
                sTextoResp = ""
                sTextoResp = If(IsNull6(rs.Fields("DescRespEventoA").Value), "", rs.Fields("DescRespEventoA").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescRespEventoB").Value), "", rs.Fields("DescRespEventoB").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescRespEventoC").Value), "", rs.Fields("DescRespEventoC").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescRespEventoD").Value), "", rs.Fields("DescRespEventoD").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescRespEventoE").Value), "", rs.Fields("DescRespEventoE").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescRespEventoF").Value), "", rs.Fields("DescRespEventoF").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescRespEventoG").Value), "", rs.Fields("DescRespEventoG").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescRespEventoH").Value), "", rs.Fields("DescRespEventoH").Value)
                grdEventosLote.TextMatrix(lngRow, 4) = sTextoResp

                lngRow = lngRow + 1
                If lngRow > grdEventosLote.Rows - 1 Then
                    grdEventosLote.Rows = lngRow + 1
                End If

                rs.MoveNext()
            End While


            ' lngRow is one past the last written row. For 3 events, rows 1 to 3 are filled,
            ' lngRow is 4 and the caption shows 3.
            Me.lblEvtExib1.Caption = "Total de Eventos Exibidos: " & CStr(lngRow - 1)

        End If
        ' The grid keeps at least 50 rows; rows grown for more events stay.
        If grdEventosLote.Rows < 50 Then
            grdEventosLote.Rows = 50
        End If
TrataSaida:
        grdEventosLote.Redraw = True

        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Sub

TrataErro:
        ' Errors are dropped without a message, so the grid may be left partly filled.
        Resume TrataSaida

    End Sub

    ''' <summary>
    ''' For one control code, sets the occurrence-count caption and fills grdLoteEnvio with the
    ''' batch's send occurrences from ESO_PROT_CONT_OCR_ENVIO.
    ''' </summary>
    Sub CarregaGridOcEnvioLote(ByRef pCodProtControle As String)

        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim lngRow As Integer
        Dim sTextoResp As String = ""
        Dim sTextoResp2 As String = ""

        On Error GoTo TrataErro

        Me.lblOcorrenciaEnvioLote.Caption = "Total de Ocorrências de Envio no Lote:"

        sSQL = ""
        sSQL = sSQL & " SELECT COUNT(CodProtControle) AS TotalEventos FROM ESO_PROT_CONT_OCR_ENVIO "
        sSQL = sSQL & " WHERE CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSQL, , 0)

        If rs.EOF = False Then
            ' Unlike the event total, a zero count is not appended, so the caption stays bare when
            ' there are no occurrences.
            If rs.Fields("TotalEventos").Value <> 0 Then
                Me.lblOcorrenciaEnvioLote.Caption = Me.lblOcorrenciaEnvioLote.Caption & "  " & rs.Fields("TotalEventos").Value
            End If

        End If

        sSQL = ""
        sSQL = sSQL & " SELECT * "
        ' There is no ORDER BY, so rows appear in whatever order the database returns them.
        sSQL = sSQL & " FROM ESO_PROT_CONT_OCR_ENVIO"
        sSQL = sSQL & " WHERE ESO_PROT_CONT_OCR_ENVIO.CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"

        rs.Close()
        rs = Nothing
        rs = HSIS.BDConexao.Execute(sSQL, , 0)

        ' With no occurrences, grdLoteEnvio keeps the blank rows the caller left.
        If rs.EOF = False Then
            grdLoteEnvio.Rows = 1
            grdLoteEnvio.Rows = 50

            ' Data starts at row 1 below the header row, and redraw stays off until TrataSaida.
            lngRow = 1
            grdLoteEnvio.Redraw = False

            While rs.EOF = False
                grdLoteEnvio.Row = lngRow

                ' Columns: 0 type, 1 occurrence code, 2 joined description, 3 joined send
                ' location.
                grdLoteEnvio.TextMatrix(lngRow, 0) = If(IsNull6(rs.Fields("Tipo").Value), "", rs.Fields("Tipo").Value)
                grdLoteEnvio.TextMatrix(lngRow, 1) = If(IsNull6(rs.Fields("codOcrEnvio").Value), "", rs.Fields("codOcrEnvio").Value)

                sTextoResp = ""
                sTextoResp = If(IsNull6(rs.Fields("DescOcrEnvioA").Value), "", rs.Fields("DescOcrEnvioA").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescOcrEnvioB").Value), "", rs.Fields("DescOcrEnvioB").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescOcrEnvioC").Value), "", rs.Fields("DescOcrEnvioC").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescOcrEnvioD").Value), "", rs.Fields("DescOcrEnvioD").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescOcrEnvioE").Value), "", rs.Fields("DescOcrEnvioE").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescOcrEnvioF").Value), "", rs.Fields("DescOcrEnvioF").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescOcrEnvioG").Value), "", rs.Fields("DescOcrEnvioG").Value)
                sTextoResp = sTextoResp & If(IsNull6(rs.Fields("DescOcrEnvioH").Value), "", rs.Fields("DescOcrEnvioH").Value)

                ' The send location is rebuilt from LocalEnvio A to H in the same way as the
                ' description, with nulls skipped.
                sTextoResp2 = ""
                sTextoResp2 = If(IsNull6(rs.Fields("LocalEnvioA").Value), "", rs.Fields("LocalEnvioA").Value)
                sTextoResp2 = sTextoResp2 & If(IsNull6(rs.Fields("LocalEnvioB").Value), "", rs.Fields("LocalEnvioB").Value)
                sTextoResp2 = sTextoResp2 & If(IsNull6(rs.Fields("LocalEnvioC").Value), "", rs.Fields("LocalEnvioC").Value)
                sTextoResp2 = sTextoResp2 & If(IsNull6(rs.Fields("LocalEnvioD").Value), "", rs.Fields("LocalEnvioD").Value)
                sTextoResp2 = sTextoResp2 & If(IsNull6(rs.Fields("LocalEnvioE").Value), "", rs.Fields("LocalEnvioE").Value)
                sTextoResp2 = sTextoResp2 & If(IsNull6(rs.Fields("LocalEnvioF").Value), "", rs.Fields("LocalEnvioF").Value)
                sTextoResp2 = sTextoResp2 & If(IsNull6(rs.Fields("LocalEnvioG").Value), "", rs.Fields("LocalEnvioG").Value)
                sTextoResp2 = sTextoResp2 & If(IsNull6(rs.Fields("LocalEnvioH").Value), "", rs.Fields("LocalEnvioH").Value)

                grdLoteEnvio.TextMatrix(lngRow, 2) = sTextoResp
                grdLoteEnvio.TextMatrix(lngRow, 3) = sTextoResp2

                ' The grid grows by one row whenever the next index would pass the last row.
                lngRow = lngRow + 1
                If lngRow > grdLoteEnvio.Rows - 1 Then
                    grdLoteEnvio.Rows = lngRow + 1
                End If

                rs.MoveNext()
            End While

        End If
TrataSaida:
        grdLoteEnvio.Redraw = True

        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Sub

TrataErro:
        ' As with the events grid, errors are silently discarded, and cleanup at TrataSaida
        ' restores redraw and closes the recordset.
        Resume TrataSaida

    End Sub

End Class
