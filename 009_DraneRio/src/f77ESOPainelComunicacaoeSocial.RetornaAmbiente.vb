' Looks up the eSocial environment (tpAmb) under which an event or protocol was recorded, reacts
' to the CRMATR1 control's Resposta event by changing which items in lstEventos are selected, and
' fills grdLoteProcessado with the processed protocols that have a receipt number.
' CarregaGridLoteProcessado builds its query from the form's filter controls. When optAmbiente(1)
' is checked, it calls fRetornaAmbiente once per protocol and keeps only those whose tpAmb equals
' gTipoAmbAtualeSocial. Both database routines share the connection in HSIS.BDConexao, and each
' closes its recordset in a common exit block that the error handler also reaches.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports CR77Lib.oLib
Imports CR77LibLogin
Imports CR77LibWS_eSocial
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports ADODB

Partial Friend Class f77ESOPainelComunicacaoeSocial
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns the tpAmb value stored for the event behind pfiltro, or 0 when no row is found or
    ''' any step raises an error. A value starting with "HP" is treated as a protocol code and
    ''' anything else as an event id. Only the first joined row is read, so for a protocol covering
    ''' several events the first row returned decides the result; the query has no ORDER BY, so
    ''' which row comes first is left to the database.
    ''' </summary>
    Function fRetornaAmbiente(ByRef pfiltro As String) As Integer
        On Error GoTo fRetornaAmbiente_Err

        Dim sSql As String = ""
        Dim oRs As ADODB.Recordset
        Dim tabela As String = ""

        ' Preset so that the no-row and error paths both return 0.
        fRetornaAmbiente = 0

        sSql = ""

        sSql = sSql & " SELECT ESO_EVENTO_CONTROLE.*"

        sSql = sSql & " FROM"

        sSql = sSql & " (ESO_PROT_CONT_EVT ESO_PROT_CONT_EVT"

        sSql = sSql & " INNER JOIN ESO_EVENTO_CONTROLE ESO_EVENTO_CONTROLE ON ESO_PROT_CONT_EVT.IdEvento = "

        sSql = sSql & " ESO_EVENTO_CONTROLE.Idchave)"

        ' Example: "HP..." matches on ESO_PROT_CONT_EVT.CodProtControle, while any other value
        ' matches on IdEvento. Single quotes are doubled so the SQL literal stays closed.
        If VB.Strings.Left(pfiltro, 2) = "HP" Then
            sSql = sSql & " WHERE ESO_PROT_CONT_EVT.CodProtControle = '" & Replace(pfiltro, "'", "''") & "'"
        Else
            sSql = sSql & " WHERE ESO_PROT_CONT_EVT.IdEvento = '" & Replace(pfiltro, "'", "''") & "'"
        End If

        oRs = HSIS.BDConexao.Execute(sSql)
        ' With no matching control row the lookup is skipped and 0 is returned. Otherwise the
        ' row's Evento code picks the event table that holds tpAmb. S-2190, S-2200, S-2205,
        ' S-2206, S-2300 and S-2306 all share ESO_CAD_TRABALHADOR. A code not listed leaves tabela
        ' empty, so the second query has no table name, fails, and the handler returns 0.
        If Not oRs.EOF Then

            'BUSCAR TABELA PARA SELECIONAR O AMBIENTE
            If (oRs.Fields("Evento").Value = "S-1000") Then
                tabela = "ESO_S1000_TAB_EMPREGADOR"
            ElseIf (oRs.Fields("Evento").Value = "S-1005") Then
                tabela = "ESO_S1005_TAB_ESTABELECIMENTO"
            ElseIf (oRs.Fields("Evento").Value = "S-1010") Then
                tabela = "ESO_S1010_TAB_RUBRICA"
            ElseIf (oRs.Fields("Evento").Value = "S-1020") Then
                tabela = "ESO_S1020_TAB_LOTACAO"
            ElseIf (oRs.Fields("Evento").Value = "S-1030") Then
                tabela = "ESO_S1030_TAB_CARGO"
            ElseIf (oRs.Fields("Evento").Value = "S-1035") Then
                tabela = "ESO_S1035_CARR_PUB"
            ElseIf (oRs.Fields("Evento").Value = "S-1040") Then
                tabela = "ESO_S1040_TAB_FUNCAOCC"
            ElseIf (oRs.Fields("Evento").Value = "S-1050") Then
                tabela = "ESO_S1050_TAB_HORARIO"
            ElseIf (oRs.Fields("Evento").Value = "S-1060") Then
                tabela = "ESO_S1060_TAB_AMB_TRABALHO"
            ElseIf (oRs.Fields("Evento").Value = "S-1065") Then
                tabela = "ESO_S1065_TAB_EQP_PROT"
            ElseIf (oRs.Fields("Evento").Value = "S-1070") Then
                tabela = "ESO_S1070_TAB_PROCESSO"
            ElseIf (oRs.Fields("Evento").Value = "S-1080") Then
                tabela = "ESO_S1080_TAB_OPERPORTUARIO"
            ElseIf (oRs.Fields("Evento").Value = "S-1200") Then
                tabela = "ESO_S1200_REMUN"
            ElseIf (oRs.Fields("Evento").Value = "S-1202") Then
                tabela = "ESO_S1202_RMRPPS"
            ElseIf (oRs.Fields("Evento").Value = "S-1207") Then
                tabela = "ESO_S1207_BEN_PREV"
            ElseIf (oRs.Fields("Evento").Value = "S-1210") Then
                tabela = "ESO_S1210_PAGTO_REND_TRAB"
            ElseIf (oRs.Fields("Evento").Value = "S-1250") Then
                tabela = "ESO_S1250_MENSAL_AQS_PRODUCAO"
            ElseIf (oRs.Fields("Evento").Value = "S-1260") Then
                tabela = "ESO_S1260_MENSAL_COM_PRODUCAO"
            ElseIf (oRs.Fields("Evento").Value = "S-1270") Then
                tabela = "ESO_S1270_CAD_TRAB_AVUL_NP"
            ElseIf (oRs.Fields("Evento").Value = "S-1280") Then
                tabela = "ESO_S1280_INFO_COMPL_PERIODIC"
            ElseIf (oRs.Fields("Evento").Value = "S-1295") Then
                tabela = "ESO_S1295_SOL_TOT_PAG"
            ElseIf (oRs.Fields("Evento").Value = "S-1298") Then
                tabela = "ESO_S1298_REABERTURA_EVENTO"
            ElseIf (oRs.Fields("Evento").Value = "S-1299") Then
                tabela = "ESO_S1299_FECHAMENTO_EVENTO"
            ElseIf (oRs.Fields("Evento").Value = "S-1300") Then
                tabela = "ESO_S1300_CONTR_SIND_PATRON"
            ElseIf (oRs.Fields("Evento").Value = "S-2190") Then
                tabela = "ESO_CAD_TRABALHADOR"
            ElseIf (oRs.Fields("Evento").Value = "S-2200") Then
                tabela = "ESO_CAD_TRABALHADOR"
            ElseIf (oRs.Fields("Evento").Value = "S-2205") Then
                tabela = "ESO_CAD_TRABALHADOR"
            ElseIf (oRs.Fields("Evento").Value = "S-2206") Then
                tabela = "ESO_CAD_TRABALHADOR"
            ElseIf (oRs.Fields("Evento").Value = "S-2210") Then
                tabela = "ESO_ACID_TRABALHO"
            ElseIf (oRs.Fields("Evento").Value = "S-2220") Then
                tabela = "ESO_MONIT_SAU_TRAB"
            ElseIf (oRs.Fields("Evento").Value = "S-2230") Then
                tabela = "ESO_AFAST_TEMPORARIO"
            ElseIf (oRs.Fields("Evento").Value = "S-2240") Then
                tabela = "ESO_COND_AMB_TRAB_RISCO"
            ElseIf (oRs.Fields("Evento").Value = "S-2241") Then
                tabela = "ESO_COND_INS_PER_APOS"
            ElseIf (oRs.Fields("Evento").Value = "S-2245") Then
                tabela = "ESO_S2245_TREI_CAP"
            ElseIf (oRs.Fields("Evento").Value = "S-2250") Then
                tabela = "ESO_AVISO_PREVIO"
            ElseIf (oRs.Fields("Evento").Value = "S-2260") Then
                tabela = "ESO_S2260_CONVTRABINTERM"
            ElseIf (oRs.Fields("Evento").Value = "S-2298") Then
                tabela = "ESO_REINTEGRACAO"
            ElseIf (oRs.Fields("Evento").Value = "S-2299") Then
                tabela = "ESO_S2299_REMUN"
            ElseIf (oRs.Fields("Evento").Value = "S-2300") Then
                tabela = "ESO_CAD_TRABALHADOR"
            ElseIf (oRs.Fields("Evento").Value = "S-2306") Then
                tabela = "ESO_CAD_TRABALHADOR"
            ElseIf (oRs.Fields("Evento").Value = "S-2399") Then
                tabela = "ESO_S2399_REMUN"
            ElseIf (oRs.Fields("Evento").Value = "S-2400") Then
                tabela = "ESO_S2400_BENEF_PREVID"
            ElseIf (oRs.Fields("Evento").Value = "S-3000") Then
                tabela = "ESO_EXCLUSAO_EVENTOS"
            End If
            'FIM BUSCA TABELA

            sSql = ""
            sSql = sSql & " SELECT tpAmb"
            sSql = sSql & " FROM " & tabela
            ' The control row's IdChave is the idevento key in the event-specific table.
            sSql = sSql & " WHERE idevento = '" & oRs.Fields("idChave").Value & "'"

            ' The first recordset is closed before oRs is reused for the second query. The exit
            ' block then closes this last recordset.
            oRs.Close()
            oRs = HSIS.BDConexao.Execute(sSql)

            ' Only the first tpAmb row is read; its value is converted to the Integer result on
            ' assignment.
            If Not oRs.EOF Then
                fRetornaAmbiente = oRs.Fields("tpAmb").Value
            End If

        End If
' Reached on normal completion and from the error handler. Resume Next makes a failing Close here
' end quietly instead of re-entering the handler.
fRetornaAmbiente_exit:
        On Error Resume Next
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Function
fRetornaAmbiente_Err:
        ' Every runtime error resumes at the exit block, so callers never see an exception and get
        ' the value set so far.
        Resume fRetornaAmbiente_exit

    End Function


    ''' <summary>
    ''' With Status True, the routine stores CR_oCodPessoa and deselects events whose text starts
    ''' with "S-10" plus the eight codes listed below, leaving every other item's selection
    ''' unchanged. With Status False, it clears lCodPessoa, selects every event and resets the three
    ''' total labels.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        Dim i As Short
        DoEvents6()

        If Status = True Then

            lCodPessoa = CRMATR1.CR_oCodPessoa

            ' The list is hidden while selections change and shown afterwards, so it is not
            ' repainted once per item.
            lstEventos.Visible = False

            For i = 0 To lstEventos.ListCount - 1
                ' Matching on 4 characters deselects every code from S-1000 through S-1080 at
                ' once.
                If VB.Left(lstEventos.List(i), 4) = "S-10" Then
                    lstEventos.Selected(i) = False
                End If

                ' Only these eight codes are compared on 6 characters, so S-1200, S-1202, S-1207
                ' and S-1210 keep their current selection.
                If VB.Left(lstEventos.List(i), 6) = "S-1250" Or VB.Left(lstEventos.List(i), 6) = "S-1260" Or VB.Left(lstEventos.List(i), 6) = "S-1270" Or VB.Left(lstEventos.List(i), 6) = "S-1280" Or VB.Left(lstEventos.List(i), 6) = "S-1295" Or VB.Left(lstEventos.List(i), 6) = "S-1298" Or VB.Left(lstEventos.List(i), 6) = "S-1299" Or VB.Left(lstEventos.List(i), 6) = "S-1300" Then
                    lstEventos.Selected(i) = False
                End If
            Next i

            lstEventos.Visible = True

            ' ListIndex is set only when items exist, because index 0 is invalid on an empty list.
            If lstEventos.ListCount > 0 Then
                lstEventos.ListIndex = 0
            End If

        Else

            lCodPessoa = 0

            lstEventos.Visible = False
            For i = 0 To lstEventos.ListCount - 1
                lstEventos.Selected(i) = True
            Next i

            lstEventos.Visible = True

            If lstEventos.ListCount > 0 Then
                lstEventos.ListIndex = 0
            End If

            ' The captions end after the colon with no number, which clears totals shown from a
            ' previous transmission.
            lblCerto.Caption = "Total de Eventos com Sucesso: "
            lblErrado.Caption = "Total de Eventos com Falha: "
            lblTotal.Caption = "Total de Eventos Transmitidos: "
        End If
    End Sub


    ''' <summary>
    ''' Each shown protocol takes two grid rows starting at row 2: a data row, then a zero-height
    ''' spacer. Rows are ordered newest reception first.
    ''' </summary>
    Public Sub CarregaGridLoteProcessado()
        On Error GoTo CarregaGridLoteProcessado_Err

        Dim sSql As String = ""
        Dim oRs As ADODB.Recordset
        Dim iAux As Integer
        Dim sCodProtLoteInt As String = ""

        ' Shrinking to 2 rows drops all data rows from a previous load while keeping rows 0 and 1,
        ' then growing to 50 gives empty rows to fill.
        grdLoteProcessado.Rows = 2
        grdLoteProcessado.Rows = 50

        sSql = ""

        sSql = sSql & " SELECT DISTINCT ESO_PROT_CONT.CodProtControle, ESO_PROT_CONT.codProtLote, ESO_PROT_CONT.DataRecepcao, ESO_PROT_CONT.HoraRecepcao"
        sSql = sSql & " FROM ((ESO_PROT_CONT ESO_PROT_CONT"

        sSql = sSql & " INNER JOIN ESO_PROT_CONT_EVT ESO_PROT_CONT_EVT ON ESO_PROT_CONT_EVT.CodProtControle = ESO_PROT_CONT.CodProtControle)"

        sSql = sSql & " INNER JOIN ESO_EVENTO_CONTROLE ESO_EVENTO_CONTROLE ON ESO_PROT_CONT_EVT.IdEvento = ESO_EVENTO_CONTROLE.IdChave)"

        sSql = sSql & " WHERE ESO_PROT_CONT_EVT.nrRecibo Is not Null "

        ' For every BDClasse except 1, an empty-string receipt is excluded as well as a Null one.
        If HSIS.BDClasse <> 1 Then
            sSql = sSql & " AND ESO_PROT_CONT_EVT.nrRecibo <> '' "
        End If

        ' Keeps only protocols whose code starts with "HP" plus the company code, using the
        ' substring function written for each BDClasse. Example: CodEmpresa "12" gives a prefix
        ' length of 2 + 2 = 4, compared with 'HP12'. A BDClasse outside 0 to 4 gets no company
        ' filter.
        If HSIS.BDClasse = 0 Then
            sSql = sSql & " AND MID(ESO_PROT_CONT.CodProtControle, 1, " & (Len6(HSIS.CodEmpresa) + 2) & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 1 Then
            sSql = sSql & " AND SUBSTR(ESO_PROT_CONT.CodProtControle, 1, " & (Len6(HSIS.CodEmpresa) + 2) & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 2 Then
            sSql = sSql & " AND SUBSTRING(ESO_PROT_CONT.CodProtControle, 1, " & (Len6(HSIS.CodEmpresa) + 2) & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 3 Then
            sSql = sSql & " AND SUBSTR(ESO_PROT_CONT.CodProtControle, 1, " & (Len6(HSIS.CodEmpresa) + 2) & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 4 Then
            sSql = sSql & " AND SUBSTRING(ESO_PROT_CONT.CodProtControle, 1, " & (Len6(HSIS.CodEmpresa) + 2) & ") = 'HP" & HSIS.CodEmpresa & "'"
        End If

        If cboEvento.Text <> "" Then
            sSql = sSql & " AND ESO_EVENTO_CONTROLE.EVENTO = '" & Replace(cboEvento.Text, "'", "''") & "' "
        End If

        'O OPERADOR PODE OPTAR POR ENTRAR COM SOMENTE UMA DATA
        If txeDataInicial.Text <> "" Then
            ' Either date bound may be given alone. The date text is passed to CR_FormatData
            ' together with BDClasse.
            sSql = sSql & " AND ESO_PROT_CONT.DataRecepcao >= " & CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
        End If

        If txeDataFinal.Text <> "" Then
            sSql = sSql & " AND ESO_PROT_CONT.DataRecepcao <= " & CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse)
        End If
        'FIM DATA

        'FILTRO ESPECIAL PARA TELA DE LOTES TRANSMITIDOS
        If txCampo(4).Text <> "" Then
            ' The event key in txCampo(4) and the receipt number in txCampo(5) are independent
            ' optional filters.
            sSql = sSql & " AND ESO_EVENTO_CONTROLE.IdChave = '" & Replace(txCampo(4).Text, "'", "''") & "'"
        End If

        If txCampo(5).Text <> "" Then
            sSql = sSql & " AND ESO_PROT_CONT_EVT.nrRecibo = '" & Replace(txCampo(5).Text, "'", "''") & "'"
        End If
        'FIM FILTRO ESPECIAL

        sSql = sSql & " ORDER BY ESO_PROT_CONT.DataRecepcao DESC, ESO_PROT_CONT.HoraRecepcao DESC "

        oRs = HSIS.BDConexao.Execute(sSql)

        ' With no rows the loop is skipped and iAux stays 0, so the final resize leaves 25 rows.
        If Not oRs.EOF Then
            iAux = 2
            grdLoteProcessado.Redraw = False

            While Not oRs.EOF
                ' Each protocol checked here costs two extra queries through fRetornaAmbiente. A
                ' failed lookup yields 0, which is skipped unless gTipoAmbAtualeSocial is 0.
                ' MoveNext must run before Continue While, or the loop would read the same row
                ' forever.
                If optAmbiente(1).Value Then
                    If fRetornaAmbiente(VBLibrary.VB6SpecialMethods.ByVal6(oRs.Fields("CodProtControle").Value)) <> gTipoAmbAtualeSocial Then
                        oRs.MoveNext()
                        Continue While
                    End If
                End If
                grdLoteProcessado.Row = iAux
                grdLoteProcessado.TextMatrix(iAux, 0) = oRs.Fields("CodProtControle").Value
                grdLoteProcessado.TextMatrix(iAux, 1) = If(IsNull6(oRs.Fields("DataRecepcao").Value), "", Format6(oRs.Fields("DataRecepcao").Value, "dd/mm/yy", 0, 0))
                grdLoteProcessado.TextMatrix(iAux, 2) = If(IsNull6(oRs.Fields("HoraRecepcao").Value), "", oRs.Fields("HoraRecepcao").Value)
                ' Column 3 shows the lot protocol, or falls back to the control protocol when
                ' codProtLote is Null or empty.
                If IsNull6(oRs.Fields("codProtLote").Value) OrElse oRs.Fields("codProtLote").Value = "" Then
                    sCodProtLoteInt = oRs.Fields("CodProtControle").Value
                Else
                    sCodProtLoteInt = oRs.Fields("codProtLote").Value
                End If
                grdLoteProcessado.TextMatrix(iAux, 3) = sCodProtLoteInt
                iAux = iAux + 1

                ' The grid is grown before row iAux is touched, because writing past Rows - 1
                ' would raise an error and end the load through the handler.
                If iAux > grdLoteProcessado.Rows - 1 Then
                    grdLoteProcessado.Rows = iAux + 1
                End If

                ' The spacer row gets zero height and a blank first column, so iAux advances by 2
                ' for each shown protocol.
                grdLoteProcessado.RowHeight(iAux) = 0
                grdLoteProcessado.TextMatrix(iAux, 0) = ""
                iAux = iAux + 1
                'FIM GERAR GRID

                If iAux > grdLoteProcessado.Rows - 1 Then
                    grdLoteProcessado.Rows = iAux + 1
                End If
                oRs.MoveNext()
            End While
        End If

        ' Leaves 25 empty rows after the last spacer. Example: three shown protocols fill rows 2
        ' to 7, iAux ends at 8, and Rows becomes 33. On error this step is skipped, and the grid
        ' keeps the rows filled so far.
        grdLoteProcessado.Rows = iAux + 25

CarregaGridLoteProcessado_exit:
        On Error Resume Next
        ' Redraw is restored on every exit, including errors, because it was turned off only when
        ' rows were found.
        grdLoteProcessado.Redraw = True
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Sub
CarregaGridLoteProcessado_Err:
        Resume CarregaGridLoteProcessado_exit

    End Sub
End Class
