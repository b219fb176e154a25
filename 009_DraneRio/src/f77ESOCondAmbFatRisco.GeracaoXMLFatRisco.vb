' Builds, signs and flags eSocial S-2240 event XML files for the generation batch selected in
' lstLista. pGeraXML2240 reads header rows from ESO_COND_AMB_TRAB for the selected date, time and
' company. For each row it queries the activity, risk, EPC/EPI and responsible tables and
' assembles a fresh HGeraXML eSocial object. Each object goes to ClsGeraXML to write the file and
' then to ClsAssinaXML to sign it, and only when both return 0 is the header row marked exported.
' Company parameter 630 decides whether rows already exported are skipped, and the failures are
' gathered into one message shown at the end.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports System.Xml
Imports ADODB
Partial Friend Class f77ESOCondAmbFatRisco
  Inherits VBLibrary.VB6Form

  '(SEÇÃO 3/12)

#Region "geraXML_S2240"
  Private Sub pGeraXML2240()
    ' ======================================================================================================================================
    Dim ssSQL As String = ""
    ' rssOS walks the event headers, while rssC, rssF, rssFT and rssT are reopened for every
    ' header to read its child tables.
    Dim rssOS, rssC, rssF, rssT, rssFT As ADODB.Recordset
    Dim rsDadosSpool As Object = Nothing

    'Declaração nova versão 1.0
    Dim fClasseGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
    Dim fClasseAssinaXML As New HAssinaXML.ClsAssinaXML

    'Relação de variáveis do XML
    Dim fXML_S2240 As Object
    Dim fXML_S2240_Ambiente As HGeraXML.NS_evtExpRisco.TinfoAmb()
    Dim fXML_S2240_AmbienteFR As HGeraXML.NS_evtExpRisco.TinfoAmbFatRisco()
    Dim fXML_S2240_AmbienteFREPC As HGeraXML.NS_evtExpRisco.TinfoAmbFatRiscoEpcEpi()
    Dim fXML_S2240_AmbienteFREPCepc As HGeraXML.NS_evtExpRisco.TinfoAmbFatRiscoEpcEpiEpc()
    Dim fXML_S2240_AmbienteFREPCepi As HGeraXML.NS_evtExpRisco.TinfoAmbFatRiscoEpcEpiEpi()
    Dim fXML_S2240_Responsavel As HGeraXML.NS_evtExpRisco.EvtExpRiscoInfoExpRiscoRespReg()
    Dim fMsgNãoExporta, fBrancoAssinado, fcgcsIgnorados As String
    Dim fiNRegs, fiQtdeTag, iLin, fiRet, fiRetAssinado As Short
    Dim fdIncremento, fdProgresso As Double
    Dim fbGeraXML, fbEvento As Boolean
    Dim iSeq As String

    ' Any runtime error below jumps to TrataErro, which reports it and closes the child
    ' recordsets.
    On Error GoTo TrataErro

    fMsgNãoExporta = ""

    ' Verifica se o usuário logado tem privilegio para exportar XML
    If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivEnabled, 0) = False Then Exit Sub

    ' VB.Val turns the branch parameter into a number, so a non-numeric value yields branch 0.
    iFilialResp = VB.Val(oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))

    'Parâmetro 630 da empresa para verificar geração de XML dos eventos apenas 1 vez (estado)
    oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
    oParFil.FilNroFilial = iFilialResp
    oParFil.FilNroSequencial = 630

    oParFil.MontaSet()

    ' A Retorno of 0 means the parameter was found; on any other return iSeq is "0", so the export
    ' filter at the IF below is not applied and exported rows are selected again.
    If oParFil.Retorno = 0 Then
      iSeq = oParFil.FilConteudoParam
    Else
      iSeq = "0"
    End If

    '-- Para a apuração do evento
    iLin = ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_COND_AMB_TRAB", iSeq)
    fdIncremento = 0

    If iLin <> 0 Then
      ' Each processed event advances the bar by this amount; with 4 events the increment is 25,
      ' so after the third event the bar shows 75.
      fdIncremento = 100 / iLin
    End If

    '-------------------------------------------------------------------------------------------------------------------------------------
    'Inicializa variáveis
    fiNRegs = 0
    ssSQL = ""
    ssSQL = ""
    ssSQL = ssSQL & " SELECT * FROM ESO_COND_AMB_TRAB "
    ' The @ and $[...] markers are this system's SQL markup, which oSQL.CR_Traduz converts into
    ' the statement it exposes in CR_SQLGerado.
    ssSQL = ssSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
    ssSQL = ssSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
    ssSQL = ssSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
    ssSQL = ssSQL & " AND Evento = $[" & "S-2240" & "]"

    ' With parameter 630 set to "1", rows flagged Exportado = 'S' are excluded, so a batch re-run
    ' only picks up events that have not been exported yet.
    If iSeq = "1" Then
      ssSQL = ssSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
    End If

    ' When translation fails, error 1019 is shown with the message and the generated SQL, and the
    ' routine returns before touching any event.
    If (oSQL.CR_Traduz(ssSQL, False)) Then
      rssOS = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
    Else
      fiRet = oErr.CR_ExibeErros(1019, _
                                 oSQL.CR_MsgErro & vbNewLine & _
                                 oSQL.CR_SQLGerado, _
                                 vbCritical, _
                                 "Método: MontaSet", _
                                 0)
      Exit Sub
    End If

    If (rssOS.EOF = False) Then
      ' This starts as True once there is at least one event and is switched off by any failed
      ' event. An empty result leaves it False, which produces the "no files" message.
      fbGeraXML = True
      iLin = 0
      Do While Not rssOS.EOF
        'S-2240 - Condições Ambientais de Trabalho
        fXML_S2240 = New HGeraXML.NS_evtExpRisco.eSocial
        ' iLin is reused here as a running counter of processed events for the progress bar,
        ' replacing the total it held before.
        iLin = iLin + 1
        fXML_S2240.EvtExpRisco.Id = If(IsNull6(rssOS.Fields("idEvento").Value), "", rssOS.Fields("idEvento").Value)
        ' A null retification indicator becomes 0.
        fXML_S2240.EvtExpRisco.ideEvento.indRetif = If(IsNull6(rssOS.Fields("indRetificacao").Value), 0, rssOS.Fields("indRetificacao").Value)

        'Não existe nrRecibo se for Original
        If Not (IsNull6(rssOS.Fields("indRetificacao").Value)) AndAlso (rssOS.Fields("indRetificacao").Value = 2) Then
          fXML_S2240.evtExpRisco.ideEvento.nrRecibo = If(IsNull6(rssOS.Fields("nrRecibo").Value), "", rssOS.Fields("nrRecibo").Value)
        Else
          fXML_S2240.evtExpRisco.ideEvento.nrRecibo = Empty6
        End If

        fXML_S2240.EvtExpRisco.ideEvento.tpAmb = If(IsNull6(rssOS.Fields("tpAmb").Value), 0, rssOS.Fields("tpAmb").Value)
        fXML_S2240.EvtExpRisco.ideEvento.procEmi = If(IsNull6(rssOS.Fields("procEmi").Value), 0, rssOS.Fields("procEmi").Value)
        fXML_S2240.EvtExpRisco.ideEvento.verProc = If(IsNull6(rssOS.Fields("verProc").Value), "", rssOS.Fields("verProc").Value)

        fXML_S2240.EvtExpRisco.ideEmpregador.tpInsc = If(IsNull6(rssOS.Fields("tpInscricao").Value), 0, rssOS.Fields("tpInscricao").Value)
        fXML_S2240.EvtExpRisco.ideEmpregador.nrInsc = If(IsNull6(rssOS.Fields("nrInscricao").Value), "", rssOS.Fields("nrInscricao").Value)

        fXML_S2240.EvtExpRisco.ideVinculo.cpfTrab = If(IsNull6(rssOS.Fields("cpfTrab").Value), "", rssOS.Fields("cpfTrab").Value)
        ' NIS and registration number map both null and empty strings to Empty6, whereas cpfTrab
        ' above keeps an empty string.
        fXML_S2240.evtExpRisco.ideVinculo.nisTrab = If(IsNull6(rssOS.Fields("nisTrab").Value), Empty6, If(rssOS.Fields("nisTrab").Value = "", Empty6, rssOS.Fields("nisTrab").Value))
        fXML_S2240.evtExpRisco.ideVinculo.matricula = If(IsNull6(rssOS.Fields("matricula").Value), Empty6, If(rssOS.Fields("matricula").Value = "", Empty6, rssOS.Fields("matricula").Value))

        'infoAtiv - Informações das Atividades Exercidas
        ssSQL = ""
        ' Activities are matched to the header by generation date, time, company, identification
        ' key and environment code.
        ssSQL = ssSQL & " SELECT * FROM ESO_COND_AMB_TRAB_ATIV "
        ssSQL = ssSQL & " WHERE DataGeracao = @" & rssOS.Fields("DataGeracao").Value
        ssSQL = ssSQL & " AND HoraGeracao = $[" & rssOS.Fields("HoraGeracao").Value & "]"
        ssSQL = ssSQL & " AND CodEmpresa = $[" & rssOS.Fields("CodEmpresa").Value & "]"
        ssSQL = ssSQL & " AND chvIdentificacao = $[" & rssOS.Fields("chvIdentificacao").Value & "]"
        ssSQL = ssSQL & " AND CodAmbiente = $[" & rssOS.Fields("CodAmbiente").Value & "]"
        ssSQL = ssSQL & " ORDER BY nroSeql ASC"

        If (oSQL.CR_Traduz(ssSQL, False)) Then
          rssC = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
          fiRet = oErr.CR_ExibeErros(1019, _
                                     oSQL.CR_MsgErro & vbNewLine & _
                                     oSQL.CR_SQLGerado, _
                                     vbCritical, _
                                     "Método: MontaSet", _
                                     0)
          Exit Sub
        End If

        ' Redim6 to bounds 0..0 leaves a single environment entry at index 0. The codAmb and
        ' fatRisco writes below go to this entry.
        Call VBLibrary.VB6ArrayMethods.Redim6(fXML_S2240_Ambiente, 0, 0)

        If (rssC.EOF = False) Then
          ' Only the first activity row is read even though the query is ordered by nroSeql. Its
          ' four description columns are concatenated, and the leading "" forces string
          ' concatenation.
          fXML_S2240_Ambiente(UBound6(fXML_S2240_Ambiente, 1)).infoAtiv.dscAtivDes = "" & rssC.Fields("dscAtivDes").Value & "" & rssC.Fields("dscAtivDes1").Value & "" & rssC.Fields("dscAtivDes2").Value & "" & rssC.Fields("dscAtivDes3").Value
          ' infoAmb receives the array reference itself, so the later writes to codAmb and
          ' fatRisco on the same element reach the event. When there is no activity row, infoAmb
          ' is never attached.
          fXML_S2240.EvtExpRisco.infoExpRisco.iniExpRisco.infoAmb = fXML_S2240_Ambiente
        End If
        rssC.Close()

        'fatRisco - Fatores de Risco
        ssSQL = ""
        ssSQL = ssSQL & " SELECT * FROM ESO_COND_AMB_TRAB_RISCO "
        ssSQL = ssSQL & " WHERE DataGeracao = @" & rssOS.Fields("DataGeracao").Value
        ssSQL = ssSQL & " AND HoraGeracao = $[" & rssOS.Fields("HoraGeracao").Value & "]"
        ssSQL = ssSQL & " AND CodEmpresa = $[" & rssOS.Fields("CodEmpresa").Value & "]"
        ssSQL = ssSQL & " AND chvIdentificacao = $[" & rssOS.Fields("chvIdentificacao").Value & "]"
        ssSQL = ssSQL & " AND CodAmbiente = $[" & rssOS.Fields("CodAmbiente").Value & "]"

        If (oSQL.CR_Traduz(ssSQL, False)) Then
          rssF = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
          fiRet = oErr.CR_ExibeErros(1019, _
                                     oSQL.CR_MsgErro & vbNewLine & _
                                     oSQL.CR_SQLGerado, _
                                     vbCritical, _
                                     "Método: MontaSet", _
                                     0)
          Exit Sub
        End If

        If Not (rssF.EOF) Then
          ' Both risk arrays are reset for each header so the risks of one worker do not carry
          ' into the next event.
          Call VBLibrary.VB6ArrayMethods.Redim6(fXML_S2240_AmbienteFR, 0, 0)
          Call VBLibrary.VB6ArrayMethods.Redim6(fXML_S2240_AmbienteFREPC, 0, 0)
          Do While Not rssF.EOF
            ' Each risk row grows the array by one, and UBound6 then addresses the slot just
            ' added, which every assignment in this block writes to.
            Call VBLibrary.VB6ArrayMethods.RedimPreserve6(fXML_S2240_AmbienteFR, 0, UBound6(fXML_S2240_AmbienteFR, 1) + 1)
            fXML_S2240_AmbienteFR(UBound6(fXML_S2240_AmbienteFR, 1)).codFatRis = If(IsNull6(rssF.Fields("CodRisco").Value), "", rssF.Fields("CodRisco").Value)
            ' The intensity is concatenated with "" before the empty test, so a non-string column
            ' value can be compared. Null and empty both become Empty6.
            fXML_S2240_AmbienteFR(UBound6(fXML_S2240_AmbienteFR, 1)).intConc = If(IsNull6(rssF.Fields("intensidConcentracao").Value), Empty6, If(rssF.Fields("intensidConcentracao").Value & "" = "", Empty6, rssF.Fields("intensidConcentracao").Value))
            fXML_S2240_AmbienteFR(UBound6(fXML_S2240_AmbienteFR, 1)).tecMedicao = If(IsNull6(rssF.Fields("tecMedicao").Value), Empty6, If(rssF.Fields("tecMedicao").Value = "", Empty6, rssF.Fields("tecMedicao").Value))

            'epcEpi - Indicação de Fornecimento de EPC e EPI
            Call VBLibrary.VB6ArrayMethods.RedimPreserve6(fXML_S2240_AmbienteFREPC, 0, UBound6(fXML_S2240_AmbienteFREPC, 1) + 1)
            fXML_S2240_AmbienteFREPC(UBound6(fXML_S2240_AmbienteFREPC, 1)).utilizEPC = If(IsNull6(rssF.Fields("utilizacaoEPC").Value), "", rssF.Fields("utilizacaoEPC").Value)
            fXML_S2240_AmbienteFREPC(UBound6(fXML_S2240_AmbienteFREPC, 1)).utilizEPI = If(IsNull6(rssF.Fields("utilizacaoEPI").Value), "", rssF.Fields("utilizacaoEPI").Value)
            ' The EPC/EPI usage flags are stored in the current risk's epcEpi before its EPC and
            ' EPI lists are filled further down.
            fXML_S2240_AmbienteFR(UBound6(fXML_S2240_AmbienteFR, 1)).epcEpi = fXML_S2240_AmbienteFREPC(UBound6(fXML_S2240_AmbienteFREPC, 1))
            ssSQL = ""
            ' This query filters only by the environment keys and not by the risk code, so every
            ' risk row of the environment reads the same EPC/EPI rows.
            ssSQL = ssSQL & " SELECT * FROM ESO_COND_AMB_TRAB_EPI "
            ssSQL = ssSQL & " WHERE DataGeracao = @" & rssOS.Fields("DataGeracao").Value
            ssSQL = ssSQL & " AND HoraGeracao = $[" & rssOS.Fields("HoraGeracao").Value & "]"
            ssSQL = ssSQL & " AND CodEmpresa = $[" & rssOS.Fields("CodEmpresa").Value & "]"
            ssSQL = ssSQL & " AND chvIdentificacao = $[" & rssOS.Fields("chvIdentificacao").Value & "]"
            ssSQL = ssSQL & " AND CodAmbiente = $[" & rssOS.Fields("CodAmbiente").Value & "]"

            If (oSQL.CR_Traduz(ssSQL, False)) Then
              rssFT = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
            Else
              fiRet = oErr.CR_ExibeErros(1019, _
                                         oSQL.CR_MsgErro & vbNewLine & _
                                         oSQL.CR_SQLGerado, _
                                         vbCritical, _
                                         "Método: MontaSet", _
                                         0)
              Exit Sub
            End If
            ' The EPC and EPI lists are reset for each risk row before it is filled.
            Call VBLibrary.VB6ArrayMethods.Redim6(fXML_S2240_AmbienteFREPCepi, 0, 0)
            Call VBLibrary.VB6ArrayMethods.Redim6(fXML_S2240_AmbienteFREPCepc, 0, 0)
            If Not rssFT.EOF Then
              Do While Not rssFT.EOF
                ' tpEpiEpc 2 adds to the EPC list and 1 adds to the EPI list. Any other value is
                ' skipped without error.
                If rssFT.Fields("tpEpiEpc").Value = 2 Then
                  Call VBLibrary.VB6ArrayMethods.RedimPreserve6(fXML_S2240_AmbienteFREPCepc, 0, UBound6(fXML_S2240_AmbienteFREPCepc, 1) + 1)
                  fXML_S2240_AmbienteFREPCepc(UBound6(fXML_S2240_AmbienteFREPCepc, 1)).dscEpc = If(IsNull6(rssFT.Fields("dscEpc").Value), "", rssFT.Fields("dscEpc").Value)
                  fXML_S2240_AmbienteFREPCepc(UBound6(fXML_S2240_AmbienteFREPCepc, 1)).eficEpc = If(IsNull6(rssFT.Fields("eficaciaEpc").Value), Empty6, If(rssFT.Fields("eficaciaEpc").Value = "", Empty6, rssFT.Fields("eficaciaEpc").Value))
                End If

                If rssFT.Fields("tpEpiEpc").Value = 1 Then
                  Call VBLibrary.VB6ArrayMethods.RedimPreserve6(fXML_S2240_AmbienteFREPCepi, 0, UBound6(fXML_S2240_AmbienteFREPCepi, 1) + 1)
                  fXML_S2240_AmbienteFREPCepi(UBound6(fXML_S2240_AmbienteFREPCepi, 1)).caEPI = If(IsNull6(rssFT.Fields("caEPI").Value), Empty6, If(rssFT.Fields("caEPI").Value = "", Empty6, rssFT.Fields("caEPI").Value))
                  fXML_S2240_AmbienteFREPCepi(UBound6(fXML_S2240_AmbienteFREPCepi, 1)).eficEpi = If(IsNull6(rssFT.Fields("eficaciaEPI").Value), "", rssFT.Fields("eficaciaEPI").Value)
                  fXML_S2240_AmbienteFREPCepi(UBound6(fXML_S2240_AmbienteFREPCepi, 1)).medProtecao = If(IsNull6(rssFT.Fields("medProtecao").Value), "", rssFT.Fields("medProtecao").Value)
                  fXML_S2240_AmbienteFREPCepi(UBound6(fXML_S2240_AmbienteFREPCepi, 1)).condFuncto = If(IsNull6(rssFT.Fields("condFuncionamento").Value), "", rssFT.Fields("condFuncionamento").Value)
                  fXML_S2240_AmbienteFREPCepi(UBound6(fXML_S2240_AmbienteFREPCepi, 1)).przValid = If(IsNull6(rssFT.Fields("prazoValidade").Value), "", rssFT.Fields("prazoValidade").Value)
                  fXML_S2240_AmbienteFREPCepi(UBound6(fXML_S2240_AmbienteFREPCepi, 1)).periodicTroca = If(IsNull6(rssFT.Fields("periodicTroca").Value), "", rssFT.Fields("periodicTroca").Value)
                  fXML_S2240_AmbienteFREPCepi(UBound6(fXML_S2240_AmbienteFREPCepi, 1)).higienizacao = If(IsNull6(rssFT.Fields("higienizacao").Value), "", rssFT.Fields("higienizacao").Value)
                End If
                rssFT.MoveNext()
              Loop

              ' The collected lists are copied into the current risk's epcEpi only when EPC/EPI
              ' rows exist; otherwise its epc and epi stay as they were.
              fXML_S2240_AmbienteFR(UBound6(fXML_S2240_AmbienteFR, 1)).epcEpi.epc = VBLibrary.VB6Support.CloneArray6(fXML_S2240_AmbienteFREPCepc, False)
              fXML_S2240_AmbienteFR(UBound6(fXML_S2240_AmbienteFR, 1)).epcEpi.epi = VBLibrary.VB6Support.CloneArray6(fXML_S2240_AmbienteFREPCepi, False)
            End If
            rssFT.Close()
            rssF.MoveNext()
          Loop
          ' fatRisco is set only when the environment has at least one risk row.
          fXML_S2240_Ambiente(UBound6(fXML_S2240_Ambiente, 1)).fatRisco = VBLibrary.VB6Support.CloneArray6(fXML_S2240_AmbienteFR, False)
        End If
        rssF.Close()

        'respReg - Informações de Responsáveis pelos ambientes de trabalho
        ssSQL = ""
        ssSQL = ssSQL & " SELECT * FROM ESO_COND_AMB_TRAB_RESP "
        ssSQL = ssSQL & " WHERE DataGeracao = @" & rssOS.Fields("DataGeracao").Value
        ssSQL = ssSQL & " AND HoraGeracao = $[" & rssOS.Fields("HoraGeracao").Value & "]"
        ssSQL = ssSQL & " AND CodEmpresa = $[" & rssOS.Fields("CodEmpresa").Value & "]"
        ssSQL = ssSQL & " AND chvIdentificacao = $[" & rssOS.Fields("chvIdentificacao").Value & "]"

        If (oSQL.CR_Traduz(ssSQL, False)) Then
          rssT = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
          fiRet = oErr.CR_ExibeErros(1019, _
                                     oSQL.CR_MsgErro & vbNewLine & _
                                     oSQL.CR_SQLGerado, _
                                     vbCritical, _
                                     "Método: MontaSet", _
                                     0)
          Exit Sub
        End If

        ' The responsible list is reset for each header; respReg is attached only when at least
        ' one row exists.
        Call VBLibrary.VB6ArrayMethods.Redim6(fXML_S2240_Responsavel, 0, 0)
        If (rssT.EOF = False) Then
          Do While Not rssT.EOF
            Call VBLibrary.VB6ArrayMethods.RedimPreserve6(fXML_S2240_Responsavel, 0, UBound6(fXML_S2240_Responsavel, 1) + 1)
            ' Start and end dates pass through ESO_Valida_Data and then DoubleToDate6; a null date
            ' goes in as Empty6.
            fXML_S2240_Responsavel(UBound6(fXML_S2240_Responsavel, 1)).dtIni = VBLibrary.VB6Support.DoubleToDate6(If(IsNull6(rssT.Fields("dtiniRegAmb").Value), Empty6, ESO_Valida_Data(rssT.Fields("dtiniRegAmb").Value)))
            fXML_S2240_Responsavel(UBound6(fXML_S2240_Responsavel, 1)).dtFim = VBLibrary.VB6Support.DoubleToDate6(If(IsNull6(rssT.Fields("dtFimRegAmb").Value), Empty6, ESO_Valida_Data(rssT.Fields("dtFimRegAmb").Value)))
            fXML_S2240_Responsavel(UBound6(fXML_S2240_Responsavel, 1)).nisResp = If(IsNull6(rssT.Fields("nisRespRegAmb").Value), "", rssT.Fields("nisRespRegAmb").Value)
            fXML_S2240_Responsavel(UBound6(fXML_S2240_Responsavel, 1)).nrOc = If(IsNull6(rssT.Fields("nrOcRegAmb").Value), "", rssT.Fields("nrOcRegAmb").Value)
            ' The stored state code is mapped through CR_f77GetUFeSocial before being placed in
            ' the XML.
            fXML_S2240_Responsavel(UBound6(fXML_S2240_Responsavel, 1)).ufOC = If(IsNull6(rssT.Fields("ufOcRegAmb").Value), "", CR_f77GetUFeSocial("" & rssT.Fields("ufOcRegAmb").Value))
            rssT.MoveNext()
          Loop

          fXML_S2240.EvtExpRisco.infoExpRisco.respReg = fXML_S2240_Responsavel
        End If
        rssT.Close()

        'CodAmbienteInicial identifica que é o registro inicial do Ambiente
        If Trim("" & rssOS.Fields("CodAmbienteIni").Value) <> "" Then
          fXML_S2240.evtExpRisco.infoExpRisco.iniExpRisco.dtIniCondicao = If(IsNull6(rssOS.Fields("dtIniCondicao").Value), Empty6, ESO_Valida_Data(rssOS.Fields("dtIniCondicao").Value))
          fXML_S2240_Ambiente(UBound6(fXML_S2240_Ambiente, 1)).codAmb = If(IsNull6(rssOS.Fields("CodAmbienteIni").Value), "", rssOS.Fields("CodAmbienteIni").Value)
        ElseIf Trim("" & rssOS.Fields("CodAmbienteAlt").Value) <> "" Then
          fXML_S2240.evtExpRisco.infoExpRisco.altExpRisco.dtAltCondicao = If(IsNull6(rssOS.Fields("dtAltCondicao").Value), Empty6, ESO_Valida_Data(rssOS.Fields("dtAltCondicao").Value))
          fXML_S2240_Ambiente(UBound6(fXML_S2240_Ambiente, 1)).codAmb = If(IsNull6(rssOS.Fields("CodAmbienteAlt").Value), "", rssOS.Fields("CodAmbienteAlt").Value)
        ElseIf Trim("" & rssOS.Fields("CodAmbienteFim").Value) <> "" Then
          fXML_S2240.evtExpRisco.infoExpRisco.fimExpRisco.dtFimCondicao = If(IsNull6(rssOS.Fields("dtFimCondicao").Value), Empty6, ESO_Valida_Data(rssOS.Fields("dtFimCondicao").Value))
          fXML_S2240_Ambiente(UBound6(fXML_S2240_Ambiente, 1)).codAmb = If(IsNull6(rssOS.Fields("CodAmbienteFim").Value), "", rssOS.Fields("CodAmbienteFim").Value)
        End If

        '-------------------------------------------------------------------------------------------------------------------------------------
        'IMPORTANTE
        'PASSAGEM DAS INFORMAÇÕES GERADAS ACIMA REFERENTES AO CORPO DO EVENTO (fXML_S2240) DE XML para HGeraXML.DLL
        'OBSERVAR A ESTRUTURA DE ENTRADA DOS DADOS PARA CORRETA LEITURA

        'Verifica se existe o caminho
        If gCaminhoGeraXMLeSocial = "" Then
          VBLibrary.VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
          Exit Sub
        Else
          ' Dir6 returns "" when the folder does not exist. MkDir then creates it, one level only.
          If VBLibrary.VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
            MkDir(gCaminhoGeraXMLeSocial)
          End If
        End If

        'Passagem da estrutura de dados para geração do XML
        fClasseGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
        ' A return of 0 is treated as success. Any other value is recorded as an HGERA failure for
        ' this event.
        fiRet = fClasseGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hTipoArquivoEvtsExpRisco, fXML_S2240)

        'Assinatura eletrônica ICPBrasil
        If fiRet = 0 Then
          'Realizar a Validação
          fiRetAssinado = fClasseAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2240_" & If(IsNull6(rssOS.Fields("idEvento").Value), "", rssOS.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
        End If
        '-------------------------------------------------------------------------------------------------------------------------------------

        'Barras de Progresso
        oProgresso.CR_iTituloProcesso = "Processando... "
        oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
        ' For example, with an increment of 25 the third event sets the bar to CShort(3 * 25) =
        ' 75.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(iLin * fdIncremento))

        'Gerar Log de Erro na Geração e Assinatura do Arquivo XML Evento S-2240
        If fiRet <> 0 Then
          fbGeraXML = False
          fMsgNãoExporta = fMsgNãoExporta & " " & rssOS.Fields("idEvento").Value & " - HGERA " & fiRet
        ElseIf fiRetAssinado <> 0 Then
          fbGeraXML = False
          fMsgNãoExporta = fMsgNãoExporta & " " & rssOS.Fields("idEvento").Value & " - HASSINA " & fiRetAssinado
        End If

        ' The update is keyed by the batch selected in the list plus this event's idEvento, so
        ' only the exported header row is flagged.
        If fiRet = 0 AndAlso fiRetAssinado = 0 Then
          ssSQL = ""
          ' The row is flagged Exported = 'S' only after its XML is built and signed, so an event
          ' that fails stays unflagged and is picked up again by the selection query.
          ssSQL = ssSQL & " UPDATE ESO_COND_AMB_TRAB SET "
          ssSQL = ssSQL & " Exportado = $[S] "
          ssSQL = ssSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
          ssSQL = ssSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
          ssSQL = ssSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
          ssSQL = ssSQL & " AND Evento = $[" & "S-2240" & "]"
          ssSQL = ssSQL & " AND idEvento = $[" & rssOS.Fields("idEvento").Value & "]"

          If (oSQL.CR_Traduz(ssSQL, False)) Then
            CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
          Else
            ' A translation failure here shows error 1019 and leaves the routine with the current
            ' row not flagged.
            fiRet = oErr.CR_ExibeErros(1019, _
                                       oSQL.CR_MsgErro & vbNewLine & _
                                       oSQL.CR_SQLGerado, _
                                       vbCritical, _
                                       "Método: MontaSet", _
                                       0)
            Exit Sub
          End If
        End If

        rssOS.MoveNext()
      Loop
    End If

    ' The bar is forced to 100 at the end whatever the increment sum reached.
    oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
    oProgresso.CR_Termina()
    Call VBLibrary.VB6Methods.DoEvents6()

    ' Success is reported only when every event was generated and signed, and only then is the
    ' S-2240 generation control updated by CR_f77CtrGerEventoSet. A single failure switches to the
    ' warning listing the failed ids.
    If fbGeraXML = True Then
      Call VBLibrary.VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
      oModObj.CR_f77CtrGerEventoSet("S-2240")
    Else
      Call VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & fMsgNãoExporta, MsgBoxStyle.Exclamation, Nothing)
    End If
    rssOS = Nothing
    rssC = Nothing
    rssF = Nothing
    rssFT = Nothing
    rssT = Nothing

    Exit Sub

TrataErro:
    fiRet = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial " & "Lin.: " & Erl, 0)
    ' FechaRecordset is called for the four child recordsets, which may still be open when the
    ' error occurs mid-loop.
    FechaRecordset(rssC)
    FechaRecordset(rssF)
    FechaRecordset(rssFT)
    FechaRecordset(rssT)
    Exit Sub
  End Sub
#End Region

End Class
