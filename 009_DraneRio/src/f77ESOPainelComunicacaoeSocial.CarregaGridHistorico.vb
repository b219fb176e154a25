' Fills grdHistorico with one row for each transmitted event record that matches the codes picked
' in lstEventos and the form's date, person, failure-status and environment filters. For each
' picked code it builds one SELECT against that code's table, joined to the protocol and control
' tables, and combines the branches with UNION, ordered by reception date and time. It then walks
' the recordset and writes eight grid columns. It counts records with and without a receipt and
' appends those counts to three labels. It relies on form state (lstEventos, the date boxes, the
' checkboxes, the option arrays and lCodPessoa) and on the CR77LibLogin.HSIS session for the
' database dialect, the company code and the connection.
Partial Friend Class f77ESOPainelComunicacaoeSocial
  Inherits VBLibrary.VB6Form

  Public Sub CarregaGridHistorico()
    Dim prConsulta As ADODB.Recordset
    Dim i As Integer
    Dim lin As Integer
    Dim sSQL As String = ""
    Dim sRefS As String = ""
    Dim k As Integer
    Dim matriz As Object = Nothing
    Dim sSQLComplement As String = ""
    Dim sSQLComplement2 As String = ""
    Dim sCampoAux As String = ""

    ' Any runtime error, including a failed query, goes to TrataErro, which resumes at Goto_Error;
    ' the grid is redrawn and the recordset closed, no message is shown, and rows already written
    ' stay in the grid.
    On Error GoTo TrataErro

    'Seleciona os eventos  que serão gerados'
    If lstEventos.ListCount <> 0 Then
      VBLibrary.VB6ArrayMethods.Redim6(matriz, New Integer(1) {})
      For i = 0 To lstEventos.ListCount - 1
        If lstEventos.Selected(i) Then
          ' Each selected code is appended by growing matriz one slot past its current upper bound
          ' and storing the code in that new last slot; the query loop below reads from index 1 up
          ' to that bound.
          VBLibrary.VB6ArrayMethods.RedimPreserve6(matriz, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(matriz, 1) + 1})
          matriz(VBLibrary.VB6ArrayMethods.UBound6(matriz, 1)) = lstEventos.List(i)
        End If
      Next

      ' Cutting the grid to 2 rows drops the rows of an earlier load before it is grown back to 50
      ' empty rows.
      grdHistorico.Rows = 2

      grdHistorico.Rows = 50
      sSQL = ""
      For k = 1 To VBLibrary.VB6ArrayMethods.UBound6(matriz, 1)
        ' These blank defaults give every UNION branch the same columns, CampoAux and CampoAux2;
        ' codes that set nothing else, such as S-5001 to S-5012, keep them and end up with an
        ' empty column 7.
        sSQLComplement = ", '' as CampoAux"
        sSQLComplement2 = ", '' as CampoAux2"

        If matriz(k) = "S-1000" Then
          sRefS = "ESO_S1000_TAB_EMPREGADOR"
          sSQLComplement = ", ESO_S1000_TAB_EMPREGADOR.nrInscricao as CampoAux"
          sSQLComplement2 = ", ESO_S1000_TAB_EMPREGADOR.nomeRazao as CampoAux2"
        ElseIf matriz(k) = "S-1005" Then
          sRefS = "ESO_S1005_TAB_ESTABELECIMENTO"
          sSQLComplement = ", ESO_S1005_TAB_ESTABELECIMENTO.tpinscestab as CampoAux"
          sSQLComplement2 = ", ESO_S1005_TAB_ESTABELECIMENTO.nrinscestab as CampoAux2"
        ElseIf matriz(k) = "S-1010" Then
          sRefS = "ESO_S1010_TAB_RUBRICA"

          ' CodRubrica is turned into text so that CampoAux holds text in this branch as in the
          ' others; BDClasse 1, 3 and 4 each get their own conversion, and any other value falls
          ' back to str().
          If CR77LibLogin.HSIS.BDClasse = 1 Then
            sSQLComplement = ", to_char(ESO_S1010_TAB_RUBRICA.CodRubrica) as CampoAux"
          ElseIf CR77LibLogin.HSIS.BDClasse = 3 Then
            sSQLComplement = ", trim(to_char(ESO_S1010_TAB_RUBRICA.CodRubrica, '9999999999')) as CampoAux"
          ElseIf CR77LibLogin.HSIS.BDClasse = 4 Then
            sSQLComplement = ", to_varchar(ESO_S1010_TAB_RUBRICA.CodRubrica) as CampoAux"
          Else
            sSQLComplement = ", str(ESO_S1010_TAB_RUBRICA.CodRubrica) as CampoAux"
          End If
          sSQLComplement2 = ", ESO_S1010_TAB_RUBRICA.DescRubrica as CampoAux2"

        ElseIf matriz(k) = "S-1020" Then
          sRefS = "ESO_S1020_TAB_LOTACAO"
          ' A fixed caption goes in CampoAux and the real key in CampoAux2, so column 7 reads as
          ' the caption, " - ", then the code.
          sSQLComplement = ", 'Lotação' as CampoAux"
          sSQLComplement2 = ", ESO_S1020_TAB_LOTACAO.Codlotacao as CampoAux2"
        ElseIf matriz(k) = "S-1030" Then
          sRefS = "ESO_S1030_TAB_CARGO"
          sSQLComplement = ", ESO_S1030_TAB_CARGO.CodCargo as CampoAux"
          sSQLComplement2 = ", ESO_S1030_TAB_CARGO.DescCargo as CampoAux2"
        ElseIf matriz(k) = "S-1035" Then
          sRefS = "ESO_S1035_CARR_PUB"
          sSQLComplement = ", ESO_S1035_CARR_PUB.CodCarreira as CampoAux"
          sSQLComplement2 = ", ESO_S1035_CARR_PUB.DscCarreira as CampoAux2"
        ElseIf matriz(k) = "S-1040" Then
          sRefS = "ESO_S1040_TAB_FUNCAOCC"
          sSQLComplement = ", ESO_S1040_TAB_FUNCAOCC.CodGratificacao as CampoAux"
          sSQLComplement2 = ", ESO_S1040_TAB_FUNCAOCC.DescFuncao as CampoAux2"
        ElseIf matriz(k) = "S-1050" Then
          sRefS = "ESO_S1050_TAB_HORARIO"
          sSQLComplement = ", ESO_S1050_TAB_HORARIO.CodJornada as CampoAux"
          sSQLComplement2 = ", ESO_S1050_TAB_HORARIO.DescJornada as CampoAux2"
        ElseIf matriz(k) = "S-1060" Then
          sRefS = "ESO_S1060_TAB_AMB_TRABALHO"
          sSQLComplement = ", 'Código do Ambiente' as CampoAux"
          sSQLComplement2 = ", ESO_S1060_TAB_AMB_TRABALHO.CodAmbiente as CampoAux2"
        ElseIf matriz(k) = "S-1065" Then
          sRefS = "ESO_S1065_TAB_EQP_PROT"
          sSQLComplement = ", 'Código do Equipamento' as CampoAux"
          sSQLComplement2 = ", ESO_S1065_TAB_EQP_PROT.codEP as CampoAux2"
        ElseIf matriz(k) = "S-1070" Then
          sRefS = "ESO_S1070_TAB_PROCESSO"
          sSQLComplement = ", 'Processo' as CampoAux"
          sSQLComplement2 = ", ESO_S1070_TAB_PROCESSO.NrProcesso as CampoAux2"
        ElseIf matriz(k) = "S-1080" Then
          sRefS = "ESO_S1080_TAB_OPERPORTUARIO"
          sSQLComplement = ", 'CNPJ Operador' as CampoAux"
          sSQLComplement2 = ", ESO_S1080_TAB_OPERPORTUARIO.nrInscOperPortuario as CampoAux2"
        ElseIf matriz(k) = "S-1200" Then
          sRefS = "ESO_S1200_REMUN"
          sSQLComplement = ", ESO_S1200_REMUN.CpfTrab as CampoAux"
          sSQLComplement2 = ", ESO_S1200_REMUN.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-1202" Then
          sRefS = "ESO_S1202_RMRPPS"
          sSQLComplement = ", ESO_S1202_RMRPPS.cpfTrab as CampoAux"
          sSQLComplement2 = ", ESO_S1202_RMRPPS.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-1207" Then
          sRefS = "ESO_S1207_BEN_PREV"
          sSQLComplement = ", ESO_S1207_BEN_PREV.cpfTrab as CampoAux"
          sSQLComplement2 = ", ESO_S1207_BEN_PREV.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-1210" Then
          sRefS = "ESO_S1210_PAGTO_REND_TRAB"
          sSQLComplement = ", ESO_S1210_PAGTO_REND_TRAB.cpfTrab as CampoAux"
          sSQLComplement2 = ", ESO_S1210_PAGTO_REND_TRAB.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-1250" Then
          sRefS = "ESO_S1250_MENSAL_AQS_PRODUCAO"
          sSQLComplement = ", ESO_S1250_MENSAL_AQS_PRODUCAO.tpInscricaoAdq as CampoAux"
          sSQLComplement2 = ", ESO_S1250_MENSAL_AQS_PRODUCAO.nrInscricaoAdq as CampoAux2"
        ElseIf matriz(k) = "S-1260" Then
          sRefS = "ESO_S1260_MENSAL_COM_PRODUCAO"
          sSQLComplement = ", ESO_S1260_MENSAL_COM_PRODUCAO.tpInscricaoProd as CampoAux"
          sSQLComplement2 = ", ESO_S1260_MENSAL_COM_PRODUCAO.nrInscricaoProd as CampoAux2"
        ElseIf matriz(k) = "S-1270" Then
          sRefS = "ESO_S1270_CAD_TRAB_AVUL_NP"
          sSQLComplement = ", ESO_S1270_CAD_TRAB_AVUL_NP.nrInscContr as CampoAux"
          sSQLComplement2 = ", ESO_S1270_CAD_TRAB_AVUL_NP.codLotacaoContr as CampoAux2"
        ElseIf matriz(k) = "S-1280" Then
          sRefS = "ESO_S1280_INFO_COMPL_PERIODIC"
          sSQLComplement = ", ESO_S1280_INFO_COMPL_PERIODIC.tpInscricao as CampoAux"
          sSQLComplement2 = ", ESO_S1280_INFO_COMPL_PERIODIC.nrInscricao as CampoAux2"
        ElseIf matriz(k) = "S-1295" Then
          sRefS = "ESO_S1295_SOL_TOT_PAG"
          sSQLComplement = ", ESO_S1295_SOL_TOT_PAG.cpfResp as CampoAux"
          sSQLComplement2 = ", ESO_S1295_SOL_TOT_PAG.nmResp as CampoAux2"
        ElseIf matriz(k) = "S-1298" Then
          sRefS = "ESO_S1298_REABERTURA_EVENTO"
          sSQLComplement = ", 'Competência ' as CampoAux"
          sSQLComplement2 = ", ESO_S1298_REABERTURA_EVENTO.perApuracao as CampoAux2"

        ElseIf matriz(k) = "S-1299" Then
          sRefS = "ESO_S1299_FECHAMENTO_EVENTO"
          sSQLComplement = ", 'Competência ' as CampoAux"
          sSQLComplement2 = ", ESO_S1299_FECHAMENTO_EVENTO.perApuracao as CampoAux2"
        ElseIf matriz(k) = "S-1300" Then
          sRefS = "ESO_S1300_CONTR_SIND_PATRON"
          sSQLComplement = ", ESO_S1300_CONTR_SIND_PATRON.cnpjSindic as CampoAux"
          sSQLComplement2 = ", ESO_S1300_CONTR_SIND_PATRON.tpContribSind as CampoAux2"
        ElseIf matriz(k) = "S-2100" Then
          ' Several worker codes read the same ESO_CAD_TRABALHADOR table; their branches differ
          ' only through the Evento filter added further down.
          sRefS = "ESO_CAD_TRABALHADOR"
          sSQLComplement = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2190" Then
          sRefS = "ESO_CAD_TRABALHADOR"
          sSQLComplement = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2200" Then
          sRefS = "ESO_CAD_TRABALHADOR"
          sSQLComplement = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2205" Then
          sRefS = "ESO_CAD_TRABALHADOR"
          sSQLComplement = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2206" Then
          sRefS = "ESO_CAD_TRABALHADOR"
          sSQLComplement = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2210" Then
          sRefS = "ESO_ACID_TRABALHO"
          sSQLComplement = ", ESO_ACID_TRABALHO.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_ACID_TRABALHO.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2220" Then
          sRefS = "ESO_MONIT_SAU_TRAB"
          sSQLComplement = ", ESO_MONIT_SAU_TRAB.CpfTrab as CampoAux"
          sSQLComplement2 = ", ESO_MONIT_SAU_TRAB.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2230" Then
          sRefS = "ESO_AFAST_TEMPORARIO"
          sSQLComplement = ", ESO_AFAST_TEMPORARIO.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_AFAST_TEMPORARIO.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2240" Then
          sRefS = "ESO_COND_AMB_TRAB"
          sSQLComplement = ", ESO_COND_AMB_TRAB.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_COND_AMB_TRAB.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2241" Then
          sRefS = "ESO_COND_INS_PER_APOS"
          sSQLComplement = ", ESO_COND_INS_PER_APOS.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_COND_INS_PER_APOS.nomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2245" Then
          sRefS = "ESO_S2245_TREI_CAP"
          sSQLComplement = ", ESO_S2245_TREI_CAP.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_S2245_TREI_CAP.nomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2250" Then
          sRefS = "ESO_AVISO_PREVIO"
          sSQLComplement = ", ESO_AVISO_PREVIO.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_AVISO_PREVIO.nomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2260" Then
          sRefS = "ESO_S2260_CONVTRABINTERM"
          sSQLComplement = ", ESO_S2260_CONVTRABINTERM.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_S2260_CONVTRABINTERM.nomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2298" Then
          sRefS = "ESO_REINTEGRACAO"
          sSQLComplement = ", ESO_REINTEGRACAO.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_REINTEGRACAO.nomeTrab as CampoAux2"

        ElseIf matriz(k) = "S-2299" Then
          sRefS = "ESO_S2299_REMUN"
          sSQLComplement = ", ESO_S2299_REMUN.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_S2299_REMUN.nomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2300" Then
          sRefS = "ESO_CAD_TRABALHADOR"
          sSQLComplement = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2306" Then
          sRefS = "ESO_CAD_TRABALHADOR"
          sSQLComplement = ", ESO_CAD_TRABALHADOR.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_CAD_TRABALHADOR.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2399" Then
          sRefS = "ESO_S2399_REMUN"
          sSQLComplement = ", ESO_S2399_REMUN.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_S2399_REMUN.NomeTrab as CampoAux2"
        ElseIf matriz(k) = "S-2400" Then
          sRefS = "ESO_S2400_BENEF_PREVID"
          sSQLComplement = ", ESO_S2400_BENEF_PREVID.Matricula as CampoAux"
          sSQLComplement2 = ", ESO_S2400_BENEF_PREVID.NomeTrab as CampoAux2"
          'Outros Eventos'
        ElseIf matriz(k) = "S-3000" Then
          sRefS = "ESO_EXCLUSAO_EVENTOS"
          sSQLComplement = ", 'Recibo' as CampoAux"
          sSQLComplement2 = ", ESO_EXCLUSAO_EVENTOS.nrReciboEvento as CampoAux2"
          'Eventos de Totalização'
        ElseIf matriz(k) = "S-5001" Then
          sRefS = "ESO_S5001_BASETRAB"
        ElseIf matriz(k) = "S-5002" Then
          sRefS = "ESO_S5002_IRRF"
        ElseIf matriz(k) = "S-5011" Then
          sRefS = "ESO_S5011_CSCC"
        ElseIf matriz(k) = "S-5012" Then
          sRefS = "ESO_S5012_IRRF_CC"
        End If
        ' UNION joins the branches and also removes rows that are duplicated across branches, on
        ' top of the DISTINCT inside each branch.
        If sSQL <> "" Then
          sSQL = sSQL & " UNION "
        End If
        ' The column order matters: positions 6 and 7 are DataR and HoraR, which the ORDER BY
        ' after the loop refers to by number.
        sSQL = sSQL & " SELECT DISTINCT " & sRefS & ".datageracao as DataG, "
        sSQL = sSQL & sRefS & ".horageracao as HoraG, "
        sSQL = sSQL & " ESO_EVENTO_CONTROLE.Evento AS Evento, "
        sSQL = sSQL & " ESO_EVENTO_CONTROLE.Idchave AS IdEvento, ESO_EVENTO_CONTROLE.NroRecibo AS Recibo, "
        sSQL = sSQL & " ESO_PROT_CONT.DataRecepcao AS DataR, ESO_PROT_CONT.HoraRecepcao AS HoraR "
        sSQL = sSQL & sSQLComplement
        sSQL = sSQL & sSQLComplement2
        sSQL = sSQL & " FROM " & sRefS
        ' The chain links the event row to its protocol entry, then to the protocol, then to the
        ' control record that holds the event code and receipt; the inner joins drop event rows
        ' that lack any of these links.
        sSQL = sSQL & " INNER JOIN ESO_PROT_CONT_EVT ON ESO_PROT_CONT_EVT.IdEvento = " & sRefS & ".idEvento "
        sSQL = sSQL & " INNER JOIN ESO_PROT_CONT ON ESO_PROT_CONT.CodProtControle = ESO_PROT_CONT_EVT.CodProtControle "
        sSQL = sSQL & " INNER JOIN ESO_EVENTO_CONTROLE ON ESO_EVENTO_CONTROLE.Idchave  = ESO_PROT_CONT_EVT.idEvento "
        sSQL = sSQL & " WHERE " & sRefS & ".exportado = 'S' "
        ' Restricts results to protocols whose code starts with "HP" plus the company code; for
        ' CodEmpresa "12" the first 4 characters are compared with 'HP12'. Only the function name
        ' changes with the dialect, and a BDClasse outside 0 to 4 adds no company filter.
        If CR77LibLogin.HSIS.BDClasse = 0 Then
          sSQL = sSQL & " AND MID(ESO_PROT_CONT.CodProtControle, 1, " & (VBLibrary.VB6Methods.Len6(CR77LibLogin.HSIS.CodEmpresa) + 2) & ") = 'HP" & CR77LibLogin.HSIS.CodEmpresa & "'"
        ElseIf CR77LibLogin.HSIS.BDClasse = 1 Then
          sSQL = sSQL & " AND SUBSTR(ESO_PROT_CONT.CodProtControle, 1, " & (VBLibrary.VB6Methods.Len6(CR77LibLogin.HSIS.CodEmpresa) + 2) & ") = 'HP" & CR77LibLogin.HSIS.CodEmpresa & "'"
        ElseIf CR77LibLogin.HSIS.BDClasse = 2 Then
          sSQL = sSQL & " AND SUBSTRING(ESO_PROT_CONT.CodProtControle, 1, " & (VBLibrary.VB6Methods.Len6(CR77LibLogin.HSIS.CodEmpresa) + 2) & ") = 'HP" & CR77LibLogin.HSIS.CodEmpresa & "'"
        ElseIf CR77LibLogin.HSIS.BDClasse = 3 Then
          sSQL = sSQL & " AND SUBSTR(ESO_PROT_CONT.CodProtControle, 1, " & (VBLibrary.VB6Methods.Len6(CR77LibLogin.HSIS.CodEmpresa) + 2) & ") = 'HP" & CR77LibLogin.HSIS.CodEmpresa & "'"
        ElseIf CR77LibLogin.HSIS.BDClasse = 4 Then
          sSQL = sSQL & " AND SUBSTRING(ESO_PROT_CONT.CodProtControle, 1, " & (VBLibrary.VB6Methods.Len6(CR77LibLogin.HSIS.CodEmpresa) + 2) & ") = 'HP" & CR77LibLogin.HSIS.CodEmpresa & "'"
        End If
        ' Needed because several codes share one table; without it each shared-table branch would
        ' return the rows of every code stored there.
        sSQL = sSQL & " AND ESO_EVENTO_CONTROLE.Evento = '" & matriz(k) & "'"

        ' Both bounds are inclusive and optional; the test uses Text, but the value comes from
        ' FormattedText and CR_FormatData turns it into a date literal for the current dialect.
        If txeDataInicialHist.Text <> "" Then
          sSQL = sSQL & " AND " & sRefS & ".datageracao >= " & CR77Lib.oLib.CR_FormatData(txeDataInicialHist.FormattedText, CR77LibLogin.HSIS.BDClasse)
        End If
        If txeDataFinalHist.Text <> "" Then
          sSQL = sSQL & " AND " & sRefS & ".datageracao <= " & CR77Lib.oLib.CR_FormatData(txeDataFinalHist.FormattedText, CR77LibLogin.HSIS.BDClasse)
        End If
        ' With a person chosen, the listed codes are filtered by matrícula (from
        ' CR_f77GetMatrESocial) or by CPF (from CR_f77BuscaCPF); any other code in the selection
        ' still returns rows for everyone.
        If lCodPessoa <> 0 Then
          Select Case matriz(k)
            Case "S-1200", "S-1202", "S-1207", "S-2100", "S-2190", "S-2200", "S-2205", "S-2206", "S-2210",
                  "S-2220", "S-2230", "S-2240", "S-2241", "S-2245", "S-2298", "S-2299",
                  "S-2399", "S-2400", "S-5001", "S-2260", "S-2250"
              sSQL = sSQL & " AND " & sRefS & ".matricula = '" & CR77Lib.oModObj.CR_f77GetMatrESocial(lCodPessoa) & "'"
            Case "S-1210", "S-3000", "S-2300", "S-2306"
              sSQL = sSQL & " AND " & sRefS & ".cpftrab = '" & CR77Lib.oModObj.CR_f77BuscaCPF(lCodPessoa) & "'"
          End Select
        End If
        ' With both boxes checked, or with neither checked, no receipt filter is added, so
        ' successes and failures both appear.
        If (chkExibeFalha.Value = 1) And (chkExibeSEMFalha.Value = 1) Then
        ElseIf (chkExibeFalha.Value = 0) And (chkExibeSEMFalha.Value = 0) Then

        Else
          ' Failures only: a missing receipt, and also an empty one except when BDClasse is 1.
          If (chkExibeFalha.Value = 1) And (chkExibeSEMFalha.Value = 0) Then
            sSQL = sSQL & " AND (ESO_EVENTO_CONTROLE.NroRecibo IS NULL"
            If CR77LibLogin.HSIS.BDClasse <> 1 Then
              sSQL = sSQL & " OR ESO_EVENTO_CONTROLE.NroRecibo = '' "
            End If
            sSQL = sSQL & ")"
          ElseIf (chkExibeFalha.Value = 0) And (chkExibeSEMFalha.Value = 1) Then
            ' Successes only: a receipt that is present, and also not empty except when BDClasse
            ' is 1.
            sSQL = sSQL & " AND ESO_EVENTO_CONTROLE.NroRecibo IS NOT NULL"
            If CR77LibLogin.HSIS.BDClasse <> 1 Then
              sSQL = sSQL & " AND ESO_EVENTO_CONTROLE.NroRecibo <> '' "
            End If
          End If
        End If
      Next

      ' The ORDER BY comes after the last branch, so it sorts the whole UNION result by reception
      ' date, then reception time; optOrdem(0) gives ascending order and anything else descending.
      If optOrdem(0).Value = True Then
        sSQL = sSQL & " ORDER BY 6 ASC, 7 ASC "
      Else
        sSQL = sSQL & " ORDER BY 6 DESC, 7 DESC "
      End If

      ' The finished statement runs once on the session connection, and the recordset is read
      ' forward with MoveNext.
      prConsulta = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

      Dim i_OK As Integer
      Dim i_Erro As Integer

      ' The labels are reset to their bare captions here, but the counts are appended only when
      ' the query returns rows, so an empty result leaves the captions without numbers.
      i_OK = 0
      i_Erro = 0
      lblCerto.Caption = "Total de Eventos com Sucesso: "
      lblErrado.Caption = "Total de Eventos com Falha: "
      lblTotal.Caption = "Total de Eventos Transmitidos: "

      If prConsulta.EOF = False Then

        ' Data rows start at index 2, so rows 0 and 1 are never written by this loop.
        lin = 2


        ' Redraw stays off while rows are written; Goto_Error switches it back on for both the
        ' normal and the error path.
        grdHistorico.Redraw = False
        While prConsulta.EOF = False
          ' When optAmbiente(1) is set, a record whose environment, looked up from its idEvento,
          ' differs from the current one is skipped. MoveNext must come before Continue While, or
          ' the same record would be tested forever. A skipped record takes no grid row and is not
          ' counted, so the totals match the rows shown.
          If optAmbiente(1).Value Then
            If fRetornaAmbiente(VBLibrary.VB6SpecialMethods.ByVal6(prConsulta.Fields("idEvento").Value)) <> CR77LibWS_eSocial.gTipoAmbAtualeSocial Then
              prConsulta.MoveNext()
              Continue While
            End If
          End If

          grdHistorico.Row = lin

          'Verifica Recibo
          If VBLibrary.VB6VariantMethods.IsNull6(prConsulta.Fields("recibo").Value) = True OrElse prConsulta.Fields("recibo").Value = "" Then
            i_Erro = i_Erro + 1
          Else
            i_OK = i_OK + 1
          End If

          ' Columns 0 to 6 show a blank for a null value. Dates are formatted as dd/mm/yy, and a
          ' null receipt shows "Evento com FALHA" in column 4.
          grdHistorico.TextMatrix(lin, 0) = If(VBLibrary.VB6VariantMethods.IsNull6(prConsulta.Fields("DataG").Value) = False, VBLibrary.VB6Methods.Format6(prConsulta.Fields("DataG").Value, "dd/mm/yy", 0, 0), "")
          grdHistorico.TextMatrix(lin, 1) = If(VBLibrary.VB6VariantMethods.IsNull6(prConsulta.Fields("HoraG").Value) = False, prConsulta.Fields("HoraG").Value, "")
          grdHistorico.TextMatrix(lin, 2) = If(VBLibrary.VB6VariantMethods.IsNull6(prConsulta.Fields("Evento").Value) = False, prConsulta.Fields("Evento").Value, "")
          grdHistorico.TextMatrix(lin, 3) = If(VBLibrary.VB6VariantMethods.IsNull6(prConsulta.Fields("idEvento").Value) = False, prConsulta.Fields("idEvento").Value, "")
          grdHistorico.TextMatrix(lin, 4) = If(VBLibrary.VB6VariantMethods.IsNull6(prConsulta.Fields("recibo").Value) = False, prConsulta.Fields("recibo").Value, "Evento com FALHA")
          grdHistorico.TextMatrix(lin, 5) = If(VBLibrary.VB6VariantMethods.IsNull6(prConsulta.Fields("DataR").Value) = False, VBLibrary.VB6Methods.Format6(prConsulta.Fields("DataR").Value, "dd/mm/yy", 0, 0), "")
          grdHistorico.TextMatrix(lin, 6) = If(VBLibrary.VB6VariantMethods.IsNull6(prConsulta.Fields("HoraR").Value) = False, prConsulta.Fields("HoraR").Value, "")

          ' Column 7 joins the trimmed CampoAux and CampoAux2 with " - " when CampoAux2 has text;
          ' for S-1030 with CodCargo "10 " and DescCargo "Analista" it reads "10 - Analista",
          ' while the blank defaults give "".
          sCampoAux = ""
          sCampoAux = sCampoAux & If(VBLibrary.VB6VariantMethods.IsNull6(prConsulta.Fields("CampoAux").Value) = False, Trim(prConsulta.Fields("CampoAux").Value), "")
          If VBLibrary.VB6VariantMethods.IsNull6(prConsulta.Fields("CampoAux2").Value) = False AndAlso prConsulta.Fields("CampoAux2").Value <> "" Then
            sCampoAux = sCampoAux & " - " & If(VBLibrary.VB6VariantMethods.IsNull6(prConsulta.Fields("CampoAux2").Value) = False, Trim(prConsulta.Fields("CampoAux2").Value), "")
          End If
          grdHistorico.TextMatrix(lin, 7) = sCampoAux

          lin = lin + 1

          ' Keeps the next lin a valid row index: with 50 rows, writing row 49 makes lin 50, and
          ' the grid grows to 51 rows.
          If lin > grdHistorico.Rows - 1 Then
            grdHistorico.Rows = lin + 1
          End If

          If lin > grdHistorico.Rows - 1 Then
            grdHistorico.Rows = lin + 1
          End If
          prConsulta.MoveNext()
        End While

        ' The total is OK plus failures, which counts only the records actually written to the
        ' grid.
        lblCerto.Caption = lblCerto.Caption & i_OK
        lblErrado.Caption = lblErrado.Caption & i_Erro
        lblTotal.Caption = lblTotal.Caption & (i_OK + i_Erro)

      End If

      ' Leaves 25 spare rows after the last data row: 10 written records end at lin 12, giving 37
      ' rows. When the query returns nothing, lin is still 0 and the grid is set to 25 rows.
      grdHistorico.Rows = lin + 25
    End If

' Reached both by normal fall-through and by the Resume in TrataErro.
Goto_Error:
    grdHistorico.Redraw = True
    ' prConsulta is still Nothing if an error happened before Execute, which is why Close is
    ' guarded.
    If prConsulta Is Nothing = False Then prConsulta.Close()
    prConsulta = Nothing

    Exit Sub

TrataErro:
    ' Resume clears the error state and continues at the cleanup, so the routine always ends
    ' through Goto_Error.
    Resume Goto_Error

  End Sub

End Class
