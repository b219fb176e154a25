' Fills the lot grid grdEmProcessamento from ESO_PROT_CONT. CarregaGridLote builds a SQL filter
' from the company code, the database dialect, the removed-lots checkbox and the reception date
' boxes. It runs the query on the shared HSIS connection and writes each kept record as a visible
' data row followed by a hidden zero-height row, starting at grid row 2. On success and on error,
' control ends at the same exit block, which restores drawing and closes the recordset.
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports CR77Lib
Imports CR77LibWS_eSocial

Partial Friend Class f77ESOPainelComunicacaoeSocial
    Inherits VB6Form

    Public Sub CarregaGridLote()
        Dim vLinhas As Integer = 0
        Dim vSQL As String = ""
        Dim vRs As ADODB.Recordset

        Dim vStatusLote As String = ""
        Dim vIdentificador As String = ""

        On Error GoTo ErroCarregaGrid
        vSQL = ""
        vSQL = vSQL & " SELECT * FROM ESO_PROT_CONT "

        vSQL = vSQL & " WHERE StatusLote > 0"
        ' Only the substring function differs per dialect: 0 uses MID, 1 and 3 use SUBSTR, 2 and 4
        ' use SUBSTRING. Any other BDClasse value adds no company filter at all.
        If HSIS.BDClasse = 0 Then
            ' The prefix length is the company code length plus the two letters HP. For example,
            ' CodEmpresa "015" compares the first 5 characters with 'HP015'.
            vSQL = vSQL & " AND MID(CodProtControle, 1, " & Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 1 Then
            vSQL = vSQL & " AND SUBSTR(CodProtControle, 1, " & Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 2 Then
            vSQL = vSQL & " AND SUBSTRING(CodProtControle, 1, " & Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 3 Then
            vSQL = vSQL & " AND SUBSTR(CodProtControle, 1, " & Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 4 Then
            vSQL = vSQL & " AND SUBSTRING(CodProtControle, 1, " & Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        End If
        ' Checked, the upper bound widens from below 5 to below 9, so status 5 lots (shown as
        ' Oculto) join the list.
        If chkRemovidos.Value = 1 Then
            vSQL = vSQL & " AND StatusLote < 9"
        Else
            vSQL = vSQL & " AND StatusLote < 5"
        End If

        ' Each date bound is applied only when its box is filled, and both bounds are inclusive.
        If txeDataInicialRecep.Text <> "" Then
            vSQL = vSQL & " AND DataConsulta >= " & CR_FormatData(txeDataInicialRecep.FormattedText, HSIS.BDClasse)
        End If
        If txeDataFinalRecep.Text <> "" Then
            vSQL = vSQL & " AND DataConsulta <= " & CR_FormatData(txeDataFinalRecep.FormattedText, HSIS.BDClasse)
        End If

        ' Newest consultations come first, so they land at the top of the grid.
        vSQL = vSQL & " ORDER BY DataConsulta DESC, HoraConsulta DESC "

        'retorna dados
        vRs = HSIS.BDConexao.Execute(vSQL, , 0)

        If Not vRs.EOF Then

            vLinhas = 2

            ' Drawing is turned off only when there are rows to add, and is turned back on at the
            ' exit block on every path.
            grdEmProcessamento.Redraw = False

            Do While Not vRs.EOF

                ' With this environment option chosen, records whose protocol code maps to another
                ' environment than gTipoAmbAtualeSocial jump to Prox and use no grid rows.
                If optAmbiente(1).Value Then
                    If fRetornaAmbiente(VB6SpecialMethods.ByVal6(vRs.Fields("CodProtControle").Value)) <> gTipoAmbAtualeSocial Then
                        GoTo Prox
                    End If
                End If

                grdEmProcessamento.Row = vLinhas
                grdEmProcessamento.Col = 1

                ' Colours are set on the current cell, column 1 of row vLinhas, so only the status
                ' column is tinted.
                If vRs.Fields("StatusLote").Value = 1 Then
                    vStatusLote = "Gerado"
                    grdEmProcessamento.CellBackColor = Color.Blue
                    grdEmProcessamento.CellForeColor = Color.White
                End If
                If vRs.Fields("StatusLote").Value = 2 Then
                    vStatusLote = "Enviado"
                    grdEmProcessamento.CellBackColor = Color.Cyan
                    grdEmProcessamento.CellForeColor = Color.Black
                End If
                If vRs.Fields("StatusLote").Value = 3 Then
                    vStatusLote = "Falha"
                    grdEmProcessamento.CellBackColor = Color.Red
                    grdEmProcessamento.CellForeColor = Color.Black
                End If
                If vRs.Fields("StatusLote").Value = 4 Then
                    vStatusLote = "Parcial"
                    grdEmProcessamento.CellBackColor = Color.Yellow
                    grdEmProcessamento.CellForeColor = Color.Black
                End If

                If vRs.Fields("StatusLote").Value = 5 Then
                    vStatusLote = "Oculto"
                    grdEmProcessamento.CellBackColor = Color.Magenta
                    grdEmProcessamento.CellForeColor = Color.Black
                End If

                If vRs.Fields("StatusLote").Value = 9 Then
                    vStatusLote = "OK"
                End If

                grdEmProcessamento.TextMatrix(vLinhas, 0) = vRs.Fields("CodProtControle").Value

                grdEmProcessamento.TextMatrix(vLinhas, 1) = vStatusLote

                '==================================
                'identificadores
                'Numero do fechamento ou Cod. Protocolo do Lote
                '==================================

                If IsNull6(vRs.Fields("codProtLote").Value) OrElse vRs.Fields("codProtLote").Value = "" Then

                    ' The lot protocol is shown when present; a null or empty codProtLote falls
                    ' back to the control code.
                    vIdentificador = vRs.Fields("CodProtControle").Value
                Else

                    vIdentificador = vRs.Fields("codProtLote").Value
                End If


                grdEmProcessamento.TextMatrix(vLinhas, 2) = vIdentificador

                ' Null dates and times become empty cells. Dates are shown as two-digit day, month
                ' and year.
                grdEmProcessamento.TextMatrix(vLinhas, 3) = If(IsNull6(vRs.Fields("DataConsulta").Value), "", VB6Methods.Format6(vRs.Fields("DataConsulta").Value, "dd/mm/yy", 0, 0))
                grdEmProcessamento.TextMatrix(vLinhas, 4) = If(IsNull6(vRs.Fields("HoraConsulta").Value), "", vRs.Fields("HoraConsulta").Value)
                grdEmProcessamento.TextMatrix(vLinhas, 5) = If(IsNull6(vRs.Fields("DataRecepcao").Value), "", VB6Methods.Format6(vRs.Fields("DataRecepcao").Value, "dd/mm/yy", 0, 0))
                grdEmProcessamento.TextMatrix(vLinhas, 6) = If(IsNull6(vRs.Fields("HoraRecepcao").Value), "", vRs.Fields("HoraRecepcao").Value)
                grdEmProcessamento.TextMatrix(vLinhas, 7) = If(IsNull6(vRs.Fields("versaoAplicrec").Value), "", vRs.Fields("versaoAplicrec").Value)

                ' The grid grows one row at a time whenever the next index passes the last
                ' existing row.
                vLinhas = vLinhas + 1
                If vLinhas > grdEmProcessamento.Rows - 1 Then
                    grdEmProcessamento.Rows = vLinhas + 1
                End If

                ' Each record is followed by a hidden row with an empty key cell. For example,
                ' three kept records fill rows 2 to 7 and leave vLinhas at 8.
                grdEmProcessamento.RowHeight(vLinhas) = 0
                grdEmProcessamento.TextMatrix(vLinhas, 0) = ""
                vLinhas = vLinhas + 1
                If vLinhas > grdEmProcessamento.Rows - 1 Then
                    grdEmProcessamento.Rows = vLinhas + 1
                End If
Prox:
                vRs.MoveNext()
            Loop

        End If

        ' Fifteen spare rows are left after the last used one. With no records, vLinhas is still
        ' 0, so the grid gets 15 rows.
        grdEmProcessamento.Rows = vLinhas + 15

FimCarregaGrid:
        grdEmProcessamento.Redraw = True

        ' The check covers an error raised before Execute assigned the recordset.
        If Not vRs Is Nothing Then
            vRs.Close()
        End If
        vRs = Nothing

        Exit Sub

' Any error ends the load with a message, keeping the rows filled so far.
ErroCarregaGrid:
        VB.Interaction.MsgBox("Erro ao carregar o grid de lotes: " & VB.Information.Err().Description, MsgBoxStyle.Exclamation)
        Resume FimCarregaGrid
    End Sub

End Class
