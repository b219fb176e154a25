' Fills the event lists and the event combo of an eSocial panel form, and counts protocol batches
' that are in processing or in error, by building SQL text and reading ADODB recordsets from
' HSIS.BDConexao. Most queries keep only rows whose protocol control code starts with 'HP'
' followed by HSIS.CodEmpresa, using MID, SUBSTR or SUBSTRING according to HSIS.BDClasse. Each
' loader clears its control before refilling it. Each routine closes its recordsets at label L0,
' which is reached both on normal exit and by Resume after an error. The list loaders report
' failures through oErr.CR_ExibeErros, while the two counting functions resume silently.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Helpers
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class f77ESOPainelComunicacaoeSocial
    Inherits VBLibrary.VB6Form

	''' <summary>
	''' Lists each distinct event code in the control table that has at least one linked protocol
	''' row (inner join of IDEVENTO to Idchave) for the current company, sorted by code.
	''' </summary>
	Private Sub pCarregaLstEvento()
		Dim sSql As String = ""
		
		On Error GoTo L1
		
		lstEventos.Clear()

        sSql = ""
        sSql = sSql & "SELECT DISTINCT ESO_EVENTO_CONTROLE.EVENTO "
        sSql = sSql & " FROM (ESO_EVENTO_CONTROLE ESO_EVENTO_CONTROLE"
        sSql = sSql & " INNER JOIN ESO_PROT_CONT_EVT ESO_PROT_CONT_EVT ON ESO_PROT_CONT_EVT.IDEVENTO = ESO_EVENTO_CONTROLE.Idchave)"
        ' The prefix length is the length of the company code plus two for 'HP', so with
        ' CodEmpresa "12" the first 4 characters must equal 'HP12'. Class 0 uses MID, classes 1
        ' and 3 use SUBSTR, and classes 2 and 4 use SUBSTRING. Any other class adds no WHERE
        ' clause, so every joined event is listed.
        If HSIS.BDClasse = 0 Then
            sSql = sSql & " WHERE MID(ESO_PROT_CONT_EVT.CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 1 Then
            sSql = sSql & " WHERE SUBSTR(ESO_PROT_CONT_EVT.CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 2 Then
            sSql = sSql & " WHERE SUBSTRING(ESO_PROT_CONT_EVT.CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 3 Then
            sSql = sSql & " WHERE SUBSTR(ESO_PROT_CONT_EVT.CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 4 Then
            sSql = sSql & " WHERE SUBSTRING(ESO_PROT_CONT_EVT.CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        End If
        sSql = sSql & " ORDER BY ESO_EVENTO_CONTROLE.EVENTO"

        Dim rs As ADODB.Recordset
        rs = HSIS.BDConexao.Execute(sSql)
        If rs.EOF = False Then
            Do While rs.EOF = False
                ' Prefixing "" turns a Null field into an empty string, so AddItem never receives
                ' Null.
                lstEventos.AddItem("" & rs.Fields("Evento").Value)
                rs.MoveNext()
            Loop
        End If

L0:
		' rs is still Nothing if the error happened before Execute returned, which is why it is
		' checked before Close.
		If rs IsNot Nothing Then rs.Close()
		rs = Nothing
		Exit Sub
L1:
        With oErr
            .CR_ExibeErros(Err.Number, Err.Description, 16,
                           "Carga das Empresas pCarregaLstEvento", 0)

        End With
        ' Resume L0 clears the error and runs the cleanup, so the list keeps any items added
        ' before the failure.
        Resume L0
    End Sub

    ''' <summary>
    ''' Builds the list of events that still have rows not yet exported. Every event code in the
    ''' control table is mapped to its detail table, and each table that exists contributes one
    ''' SELECT to a single UNION query. That query runs once after the loop. Unlike the other
    ''' loaders, it applies no company prefix filter.
    ''' </summary>
    Private Sub pCarregaLstNaoEnviado()
        Dim sSql As String = ""
        Dim sSqlGeral As String = ""
        Dim rs As ADODB.Recordset
        Dim rsTrbGeral As ADODB.Recordset
        Dim IdentEvento As String = ""
        Dim TabelaGeral As String = ""

        On Error GoTo L1

        lstNaoEnviado.Clear()
        sSqlGeral = ""

        sSql = ""
        sSql = sSql & "SELECT DISTINCT ESO_EVENTO_CONTROLE.EVENTO "
        sSql = sSql & "FROM ESO_EVENTO_CONTROLE "
        sSql = sSql & "ORDER BY ESO_EVENTO_CONTROLE.EVENTO"

        rsTrbGeral = HSIS.BDConexao.Execute(sSql)

        If rsTrbGeral.EOF = False Then

            Do While rsTrbGeral.EOF = False
                ' Several codes share one table. S-2100, S-2190, S-2200, S-2205, S-2206, S-2300
                ' and S-2306 all map to ESO_CAD_TRABALHADOR, so the same SELECT can be appended
                ' more than once.
                IdentEvento = rsTrbGeral.Fields("Evento").Value
                If IdentEvento = "S-1000" Then
                    TabelaGeral = "ESO_S1000_TAB_EMPREGADOR"
                ElseIf IdentEvento = "S-1005" Then
                    TabelaGeral = "ESO_S1005_TAB_ESTABELECIMENTO"
                ElseIf IdentEvento = "S-1010" Then
                    TabelaGeral = "ESO_S1010_TAB_RUBRICA"
                ElseIf IdentEvento = "S-1020" Then
                    TabelaGeral = "ESO_S1020_TAB_LOTACAO"
                ElseIf IdentEvento = "S-1030" Then
                    TabelaGeral = "ESO_S1030_TAB_CARGO"
                ElseIf IdentEvento = "S-1035" Then
                    TabelaGeral = "ESO_S1035_CARR_PUB"
                ElseIf IdentEvento = "S-1040" Then
                    TabelaGeral = "ESO_S1040_TAB_FUNCAOCC"
                ElseIf IdentEvento = "S-1050" Then
                    TabelaGeral = "ESO_S1050_TAB_HORARIO"
                ElseIf IdentEvento = "S-1060" Then
                    TabelaGeral = "ESO_S1060_TAB_AMB_TRABALHO"
                ElseIf IdentEvento = "S-1065" Then
                    TabelaGeral = "ESO_S1065_TAB_EQP_PROT"
                ElseIf IdentEvento = "S-1070" Then
                    TabelaGeral = "ESO_S1070_TAB_PROCESSO"
                ElseIf IdentEvento = "S-1080" Then
                    TabelaGeral = "ESO_S1080_TAB_OPERPORTUARIO"
                ElseIf IdentEvento = "S-1200" Then
                    TabelaGeral = "ESO_S1200_REMUN"
                ElseIf IdentEvento = "S-1202" Then
                    TabelaGeral = "ESO_S1202_RMRPPS"
                ElseIf IdentEvento = "S-1207" Then
                    TabelaGeral = "ESO_S1207_BEN_PREV"
                ElseIf IdentEvento = "S-1210" Then
                    TabelaGeral = "ESO_S1210_PAGTO_REND_TRAB"
                ElseIf IdentEvento = "S-1250" Then
                    TabelaGeral = "ESO_S1250_MENSAL_AQS_PRODUCAO"
                ElseIf IdentEvento = "S-1260" Then
                    TabelaGeral = "ESO_S1260_MENSAL_COM_PRODUCAO"
                ElseIf IdentEvento = "S-1270" Then
                    TabelaGeral = "ESO_S1270_CAD_TRAB_AVUL_NP"
                ElseIf IdentEvento = "S-1280" Then
                    TabelaGeral = "ESO_S1280_INFO_COMPL_PERIODIC"
                ElseIf IdentEvento = "S-1295" Then
                    TabelaGeral = "ESO_S1295_SOL_TOT_PAG"
                ElseIf IdentEvento = "S-1298" Then
                    TabelaGeral = "ESO_S1298_REABERTURA_EVENTO"
                ElseIf IdentEvento = "S-1299" Then
                    TabelaGeral = "ESO_S1299_FECHAMENTO_EVENTO"
                ElseIf IdentEvento = "S-1300" Then
                    TabelaGeral = "ESO_S1300_CONTR_SIND_PATRON"
                ElseIf IdentEvento = "S-2100" Then
                    TabelaGeral = "ESO_CAD_TRABALHADOR"
                ElseIf IdentEvento = "S-2190" Then
                    TabelaGeral = "ESO_CAD_TRABALHADOR"
                ElseIf IdentEvento = "S-2200" Then
                    TabelaGeral = "ESO_CAD_TRABALHADOR"
                ElseIf IdentEvento = "S-2205" Then
                    TabelaGeral = "ESO_CAD_TRABALHADOR"
                ElseIf IdentEvento = "S-2206" Then
                    TabelaGeral = "ESO_CAD_TRABALHADOR"
                ElseIf IdentEvento = "S-2210" Then
                    TabelaGeral = "ESO_ACID_TRABALHO"
                ElseIf IdentEvento = "S-2220" Then
                    TabelaGeral = "ESO_MONIT_SAU_TRAB"
                ElseIf IdentEvento = "S-2230" Then
                    TabelaGeral = "ESO_AFAST_TEMPORARIO"
                ElseIf IdentEvento = "S-2240" Then
                    TabelaGeral = "ESO_COND_AMB_TRAB"
                ElseIf IdentEvento = "S-2241" Then
                    TabelaGeral = "ESO_COND_INS_PER_APOS"
                ElseIf IdentEvento = "S-2245" Then
                    TabelaGeral = "ESO_S2245_TREI_CAP"
                ElseIf IdentEvento = "S-2250" Then
                    TabelaGeral = "ESO_AVISO_PREVIO"
                ElseIf IdentEvento = "S-2260" Then
                    TabelaGeral = "ESO_S2260_CONVTRABINTERM"
                ElseIf IdentEvento = "S-2298" Then
                    TabelaGeral = "ESO_REINTEGRACAO"
                ElseIf IdentEvento = "S-2299" Then
                    TabelaGeral = "ESO_S2299_REMUN"
                ElseIf IdentEvento = "S-2300" Then
                    TabelaGeral = "ESO_CAD_TRABALHADOR"
                ElseIf IdentEvento = "S-2306" Then
                    TabelaGeral = "ESO_CAD_TRABALHADOR"
                ElseIf IdentEvento = "S-2399" Then
                    TabelaGeral = "ESO_S2399_REMUN"
                ElseIf IdentEvento = "S-2400" Then
                    TabelaGeral = "ESO_S2400_BENEF_PREVID"
                ElseIf IdentEvento = "S-3000" Then
                    TabelaGeral = "ESO_EXCLUSAO_EVENTOS"
                End If

                ' A table is queried only if CR_fGetExisteTabela reports that it exists, so a
                ' database without a given detail table is skipped instead of failing the whole
                ' UNION.
                If oModObj.CR_fGetExisteTabela(TabelaGeral, "") = True Then
                    ' " UNION " is placed only between SELECTs, never before the first one. UNION
                    ' also drops duplicate rows, so repeated ESO_CAD_TRABALHADOR parts still yield
                    ' each event code once.
                    If sSqlGeral <> "" Then
                        sSqlGeral = sSqlGeral & " UNION "
                    End If

                    ' Each part returns every EVENTO value found in that table, not only the code
                    ' that selected the table. A shared table can therefore list several codes.
                    sSqlGeral = sSqlGeral & "SELECT DISTINCT EVENTO FROM " & TabelaGeral & " "
                    ' A row counts as pending when Exportado is Null or holds neither 'S' nor 'E'.
                    sSqlGeral = sSqlGeral & " WHERE (Exportado Is Null OR (Exportado <> 'S' AND Exportado <> 'E'))"
                End If
                rsTrbGeral.MoveNext()
            Loop

            ' If no mapped table exists, the list stays empty and rs is never assigned. The
            ' Nothing check at L0 covers that case.
            If sSqlGeral <> "" Then
                rs = HSIS.BDConexao.Execute(sSqlGeral)

                If rs.EOF = False Then
                    Do While rs.EOF = False
                        lstNaoEnviado.AddItem("" & rs.Fields("Evento").Value)
                        rs.MoveNext()
                    Loop
                End If
            End If

        End If

L0:
        If rs IsNot Nothing Then rs.Close()
        rs = Nothing
        If rsTrbGeral IsNot Nothing Then rsTrbGeral.Close()
        rsTrbGeral = Nothing
        Exit Sub
L1:
        With oErr
            ' The message includes TabelaGeral, the last table handled before the error, to show
            ' which table the failure came from.
            .CR_ExibeErros(Err.Number, Err.Description, 16,
                           "Carga das Empresas pCarregaLstNaoEnviado Tabela: " & TabelaGeral, 0)

        End With
        Resume L0
    End Sub

    ''' <summary>
    ''' Fills cboEvento with each distinct event code that has a receipt number, restricted to the
    ''' current company.
    ''' </summary>
    Private Sub pCarregaCboEvento()
        Dim sSql As String = ""

        On Error GoTo L1

        cboEvento.Clear()

        sSql = ""
        sSql = sSql & "SELECT DISTINCT EVENTO FROM ESO_EVENTO_CONTROLE"
        sSql = sSql & " WHERE nroRecibo Is not Null"
        ' Every class except 1 also excludes empty receipt numbers. Class 1 relies on the IS NOT
        ' NULL test alone.
        If HSIS.BDClasse <> 1 Then
            sSql = sSql & " AND nroRecibo <> '' "
        End If

        ' This prefix test is on ProtocoloControle in the control table itself, not on
        ' CodProtControle in the protocol table as in the other queries.
        If HSIS.BDClasse = 0 Then
            sSql = sSql & " AND MID(ProtocoloControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 1 Then
            sSql = sSql & " AND SUBSTR(ProtocoloControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 2 Then
            sSql = sSql & " AND SUBSTRING(ProtocoloControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 3 Then
            sSql = sSql & " AND SUBSTR(ProtocoloControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 4 Then
            sSql = sSql & " AND SUBSTRING(ProtocoloControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        End If

        sSql = sSql & " ORDER BY EVENTO"
        Dim rs As ADODB.Recordset
        rs = HSIS.BDConexao.Execute(sSql)
        If rs.EOF = False Then
            Do While rs.EOF = False
                cboEvento.AddItem("" & rs.Fields("Evento").Value)
                rs.MoveNext()
            Loop
        End If

L0:
        If rs IsNot Nothing Then rs.Close()
        rs = Nothing
        Exit Sub
L1:
        With oErr
            .CR_ExibeErros(Err.Number, Err.Description, 16,
                           "Carga das Empresas pCarregaCboEvento", 0)

        End With
        Resume L0
    End Sub


    ''' <summary>
    ''' Forwards an error event to the common error display with a fixed caption. The Onde argument
    ''' is not passed on.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)

        With oErr
            .CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)

        End With
    End Sub
    ''' <summary>
    ''' Releases the oEmp reference when the form unloads. On Error Resume Next keeps unload from
    ''' being stopped by an error here.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        On Error Resume Next
        oEmp = Nothing
    End Sub

    ''' <summary>
    ''' Writes into pTxt the number of company protocol batches still in processing. With the first
    ''' environment option selected, the database counts the rows. Otherwise every row is fetched
    ''' and only those whose environment matches the current eSocial environment are counted.
    ''' </summary>
    Function ContaRegistrosProcessamento(ByRef pTxt As String)
        Dim sSql As String = ""
        On Error GoTo L1

        sSql = ""
        ' The count query returns a single column named registros. The SELECT * query supplies
        ' CodProtControle, which the client-side filter needs.
        If optAmbiente(0).Value = True Then
            sSql = sSql & " SELECT count(StatusLote) as registros FROM ESO_PROT_CONT "
        Else
            sSql = sSql & " SELECT * FROM ESO_PROT_CONT "
        End If
        ' These three conditions keep StatusLote values above 0 and below 4, excluding 3. For
        ' integer statuses that leaves 1 and 2.
        sSql = sSql & " WHERE StatusLote > 0"
        sSql = sSql & " AND StatusLote < 4"
        sSql = sSql & " AND StatusLote <> 3 "
        If HSIS.BDClasse = 0 Then
            sSql = sSql & " AND MID(CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 1 Then
            sSql = sSql & " AND SUBSTR(CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 2 Then
            sSql = sSql & " AND SUBSTRING(CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 3 Then
            sSql = sSql & " AND SUBSTR(CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 4 Then
            sSql = sSql & " AND SUBSTRING(CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        End If


        Dim rs As ADODB.Recordset
        Dim xReg As Integer

        ' Any error from here on jumps to L1, which resumes at L0 without a message, so pTxt keeps
        ' whatever value the caller passed in.
        rs = HSIS.BDConexao.Execute(sSql)

        If optAmbiente(0).Value = True Then
            If rs.EOF = False Then
                pTxt = rs.Fields("registros").Value
            End If
        Else
            ' With no matching rows, pTxt is set to zero.
            ' The count branch always gets one row, so it always sets pTxt.
            xReg = 0
            If rs.EOF = False Then
                Do While rs.EOF = False
                    ' fRetornaAmbiente receives the control code and its result is compared with
                    ' gTipoAmbAtualeSocial. For example, three fetched rows of which two match
                    ' give pTxt = 2.
                    If fRetornaAmbiente(VB6SpecialMethods.ByVal6(rs.Fields("CodProtControle").Value)) = CR77LibWS_eSocial.gTipoAmbAtualeSocial Then
                        xReg += 1
                    End If
                    rs.MoveNext()
                Loop
            End If
            pTxt = xReg
        End If
L0:
        If rs IsNot Nothing Then rs.Close()
        rs = Nothing
        Exit Function
L1:
        ' Unlike the list loaders, errors here are not shown. The function only cleans up and
        ' exits.
        Resume L0

    End Function


    ''' <summary>
    ''' Writes into pTxt the number of company protocol batches in error. It uses the same two ways
    ''' of counting as ContaRegistrosProcessamento, but selects different statuses and adds an
    ''' optional range on DataConsulta.
    ''' </summary>
    Function ContaRegistrosErro(ByRef pTxt As String)
        Dim sSql As String = ""
        On Error GoTo L1

        sSql = ""
        If optAmbiente(0).Value = True Then
            sSql = sSql & " SELECT count(StatusLote) as registros FROM ESO_PROT_CONT "
        Else
            sSql = sSql & " SELECT * FROM ESO_PROT_CONT "
        End If
        ' Status 3 and 4 are always included. Checking chkRemovidos adds status 5 to the set.
        If chkRemovidos.Value = VBRUN.CheckBoxConstants.vbChecked Then
            sSql = sSql & " WHERE (StatusLote = 3 or StatusLote = 4 or StatusLote = 5)"
        Else
            sSql = sSql & " WHERE (StatusLote = 3 or StatusLote = 4) "
        End If

        If HSIS.BDClasse = 0 Then
            sSql = sSql & " AND MID(CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 1 Then
            sSql = sSql & " AND SUBSTR(CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 2 Then
            sSql = sSql & " AND SUBSTRING(CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 3 Then
            sSql = sSql & " AND SUBSTR(CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 4 Then
            sSql = sSql & " AND SUBSTRING(CodProtControle, 1, " & Len(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        End If

        ' Each date bound is added only when its field has text, so either end of the range can be
        ' left open. CR_FormatData formats the date literal for the current database class.
        If txeDataInicialRecep.Text <> "" Then
            sSql = sSql & " AND DataConsulta >= " & oLib.CR_FormatData(txeDataInicialRecep.FormattedText, HSIS.BDClasse)
        End If
        If txeDataFinalRecep.Text <> "" Then
            sSql = sSql & " AND DataConsulta <= " & oLib.CR_FormatData(txeDataFinalRecep.FormattedText, HSIS.BDClasse)
        End If

        Dim rs As ADODB.Recordset
        Dim xReg As Integer

        rs = HSIS.BDConexao.Execute(sSql)

        If optAmbiente(0).Value = True Then
            If rs.EOF = False Then
                pTxt = rs.Fields("registros").Value
            End If
        Else
            ' This loop mirrors the one in ContaRegistrosProcessamento: it counts only rows whose
            ' environment matches the current one, and gives zero when no rows match.
            xReg = 0
            If rs.EOF = False Then
                Do While rs.EOF = False
                    If fRetornaAmbiente(VB6SpecialMethods.ByVal6(rs.Fields("CodProtControle").Value)) = CR77LibWS_eSocial.gTipoAmbAtualeSocial Then
                        xReg += 1
                    End If
                    rs.MoveNext()
                Loop
            End If
            pTxt = xReg
        End If
L0:
        If rs IsNot Nothing Then rs.Close()
        rs = Nothing
        Exit Function
L1:
        Resume L0

    End Function

End Class
