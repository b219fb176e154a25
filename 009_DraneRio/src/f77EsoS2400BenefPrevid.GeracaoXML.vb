' Builds, signs and marks as exported the S-2400 eSocial events of the generation batch selected
' in lstLista. pGeraXML2400 reads parameter 630 to decide whether rows already exported are
' skipped, then selects the batch rows by date, time, company and event. For each row it fills a
' late-bound event object, writes it to XML through ClsGeraXML, signs the file with ClsAssinaXML,
' and only after both succeed flags the row as exported. Progress is shown per record through
' oProgresso, and failures are gathered into one closing message. When no record failed, the event
' type is recorded as the last one generated.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77EsoS2400BenefPrevid
	Inherits VBLibrary.VB6Form

    Private Sub pGeraXML2400()

        Dim lErro As Short
        Dim sReturn As String
        Dim stxtErros As String = ""
        ' Percentage step per record, used to advance the progress gauge; it stays 0 when the
        ' count is 0.
        Dim miSoma As Double
        Dim sMinXMLHor As String

        ' Holds the content of system parameter 630; "1" limits the run to rows not yet exported.
        Dim sFeitaGeracao As String
        ' Starts False and becomes True only when the recordset has rows; any failed record sets
        ' it back to False for the rest of the run.
        Dim bgeraEvento As Boolean
        Dim rrArqS2400 As ADODB.Recordset
        ' Declared As Object, so every member access on the event below is resolved at run time
        ' rather than checked at compile time.
        Dim Evt2400 As Object = Nothing
        'Objeto referência do HGeraXML
        Dim oGeraXML As HGeraXML.NS_ClsGeraXML.ClsGeraXML = New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        'Objeto referência do assinador HAssinaXML 
        Dim oAssinaXML As HAssinaXML.ClsAssinaXML = New HAssinaXML.ClsAssinaXML
        ' Both address objects are created once, outside the loop, and the same instances are
        ' reused for every record.
        Dim oEndL As Object = New HGeraXML.NS_evtCdBenPrRP.TEnderecoExterior
        Dim oEndB As Object = New HGeraXML.NS_evtCdBenPrRP.TEnderecoBrasil

        Dim iRetorno As Short
        Dim iContReg As Integer
        ' Receives the return code of AssinarArquivo; 0 is treated as a successful signature.
        Dim miContReg As Short

        Dim sSQL As String = ""

        On Error GoTo Erro_Tratar
        'Verifica privilégios de acesso
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crExportar, 0) Then
            Exit Sub
        End If

        ' The responsible branch comes from company eSocial parameter 1, and it selects which
        ' branch's copy of parameter 630 is read below.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        'Montar recordset com parâmetros do sistema
        oParFil.MontaSet()

        'Verifica se obteve informações
        If oParFil.Retorno = 0 Then
            ' A nonzero Retorno means the parameter was not found, and "0" is used instead, so all
            ' rows of the batch are read again.
            sFeitaGeracao = oParFil.FilConteudoParam
        Else
            sFeitaGeracao = "0"
        End If

        ' The list text is cut by position: characters 1 to 10 are the generation date and
        ' characters 14 to 21 the time, so characters 11 to 13 are skipped.
        sMinXMLHor = Microsoft.VisualBasic.Left(lstLista.Text, 10)

        ' Contar o número de registros
        iContReg = ESO_ContaReg(sMinXMLHor, Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S2400_BENEF_PREVID", sFeitaGeracao)

        If iContReg <> 0 Then
            ' Example: 4 records gives a step of 25, so the gauge shows 25, 50, 75 and 100.
            miSoma = (100 / iContReg)
        End If
        sReturn = ""

        sReturn = sReturn & " SELECT * FROM ESO_S2400_BENEF_PREVID "
        ' The @ and $[ ] markers are not plain SQL; CR_Traduz turns them into the statement that
        ' is then read from CR_SQLGerado.
        sReturn = sReturn & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
        sReturn = sReturn & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"

        sReturn = sReturn & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sReturn = sReturn & " AND Evento = $[S-2400]"

        ' With any other parameter value, rows already flagged S are selected and generated again.
        If sFeitaGeracao = "1" Then
            sReturn = sReturn & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(sReturn, False) = True Then

            rrArqS2400 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

        Else

            ' A translation failure shows error 1019 with the message and the generated SQL, then
            ' leaves before any file is written.
            lErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)

            Exit Sub

        End If

        If Not rrArqS2400.EOF Then
            bgeraEvento = True

            ' The counter is reset here and counts processed records, so the gauge position is
            ' miSoma times the records seen so far.
            iContReg = 0

            ' Each record is marked exported only after its XML was built and signed, so with
            ' parameter 630 = "1" a rerun reads again a record whose generation or signing failed.
            While Not rrArqS2400.EOF
                ' atualizar o mr.exportado
                sSQL = ""
                ' The update is built for the current idEvento before the fields are read, but it
                ' is executed only after the XML is both generated and signed.
                sSQL = sSQL & " UPDATE ESO_S2400_BENEF_PREVID SET "
                sSQL = sSQL & " Exportado = $[S] "

                sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
                sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"

                sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                sSQL = sSQL & " AND Evento = $[S-2400]"

                sSQL = sSQL & " AND idEvento = $[" & rrArqS2400.Fields("idEvento").Value & "]"

                'criar o namespace de eventos
                Evt2400 = New HGeraXML.NS_evtCdBenPrRP.eSocial

                'tipo hGeraXML.NS_evtCdBenPrRP.eSocial
                iContReg = iContReg + 1

                'hGeraXML.NS_evtCdBenPrRP.evtCdBenPrRP
                Evt2400.evtCdBenPrRP.id = If(IsNull6(rrArqS2400.Fields("idEvento").Value), "", rrArqS2400.Fields("idEvento").Value)

                'hGeraXML.NS_evtCdBenPrRP.EvtCdBenPrRP.ideEvento
                Evt2400.evtCdBenPrRP.ideEvento.indRetif = If(IsNull6(rrArqS2400.Fields("indRetificacao").Value), 0, rrArqS2400.Fields("indRetificacao").Value)

                ' The receipt number is sent only for a rectifying event; in every other case,
                ' including a null indicator, it is set to Empty6.
                If Not IsNull6(rrArqS2400.Fields("indRetificacao").Value) AndAlso rrArqS2400.Fields("indRetificacao").Value = ESO_INDRETIF_RETIFICACAO Then
                    Evt2400.evtCdBenPrRP.ideEvento.nrRecibo = If(IsNull6(rrArqS2400.Fields("nrRecibo").Value), "", rrArqS2400.Fields("nrRecibo").Value)
                Else
                    Evt2400.evtCdBenPrRP.ideEvento.nrRecibo = Empty6
                End If

                'hGeraXML.NS_evtCdBenPrRP.EvtCdBenPrRP.ideEvento
                Evt2400.evtCdBenPrRP.ideEvento.tpAmb = If(IsNull6(rrArqS2400.Fields("tpAmb").Value), 0, rrArqS2400.Fields("tpAmb").Value)
                Evt2400.evtCdBenPrRP.ideEvento.procEmi = If(IsNull6(rrArqS2400.Fields("procEmi").Value), 0, rrArqS2400.Fields("procEmi").Value)
                Evt2400.evtCdBenPrRP.ideEvento.verProc = If(IsNull6(rrArqS2400.Fields("verProc").Value), "", rrArqS2400.Fields("verProc").Value)

                'hGeraXML.NS_evtCdBenPrRP.EvtCdBenPrRP.ideEmpregador
                Evt2400.evtCdBenPrRP.ideEmpregador.tpInsc = If(IsNull6(rrArqS2400.Fields("tpInscricao").Value), 0, rrArqS2400.Fields("tpInscricao").Value)
                Evt2400.evtCdBenPrRP.ideEmpregador.nrInsc = If(IsNull6(rrArqS2400.Fields("nrInscricao").Value), "", rrArqS2400.Fields("nrInscricao").Value)

                'hGeraXML.NS_evtCdBenPrRP.EvtCdBenPrRP.ideBenef
                Evt2400.evtCdBenPrRP.ideBenef.cpfBenef = If(IsNull6(rrArqS2400.Fields("cpfTrab").Value), "", rrArqS2400.Fields("cpfTrab").Value)
                Evt2400.evtCdBenPrRP.ideBenef.nmBenefic = If(IsNull6(rrArqS2400.Fields("nomeTrab").Value), "", rrArqS2400.Fields("nomeTrab").Value)

                'hGeraXML.NS_evtCdBenPrRP.EvtCdBenPrRP.ideBenef.DadosBenef.DadosNasc
                Evt2400.evtCdBenPrRP.ideBenef.cpfBenef = If(IsNull6(rrArqS2400.Fields("cpfTrab").Value), "", rrArqS2400.Fields("cpfTrab").Value)
                Evt2400.evtCdBenPrRP.ideBenef.nmBenefic = If(IsNull6(rrArqS2400.Fields("nomeTrab").Value), "", rrArqS2400.Fields("nomeTrab").Value)
                Evt2400.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.dtNascto = If(IsNull6(rrArqS2400.Fields("dtNascto").Value), Empty6, ESO_Valida_Data(rrArqS2400.Fields("dtNascto").Value))
                ' A null or non-numeric code gives Empty6, because Val returns 0 for text without
                ' leading digits; a code such as "3304557" is sent as a number.
                Evt2400.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.codMunic = If(IsNull6(rrArqS2400.Fields("codMunicipioNascto").Value), Empty6, If(Val(rrArqS2400.Fields("codMunicipioNascto").Value) = 0, Empty6, Val(rrArqS2400.Fields("codMunicipioNascto").Value)))
                ' A null or empty state gives Empty6; otherwise the stored value is mapped through
                ' CR_f77GetUFeSocial before it is sent.
                Evt2400.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.uf = If(IsNull6(rrArqS2400.Fields("ufNascto").Value), Empty6, If(rrArqS2400.Fields("ufNascto").Value = "", Empty6, CR_f77GetUFeSocial("" & rrArqS2400.Fields("ufNascto").Value)))
                Evt2400.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.paisNascto = If(IsNull6(rrArqS2400.Fields("paisNascto").Value), "", rrArqS2400.Fields("paisNascto").Value)
                Evt2400.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.paisNac = If(IsNull6(rrArqS2400.Fields("paisNacionalidade").Value), "", rrArqS2400.Fields("paisNacionalidade").Value)
                Evt2400.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.nmMae = If(IsNull6(rrArqS2400.Fields("NomeMae").Value), Empty6, If(rrArqS2400.Fields("NomeMae").Value = "", Empty6, rrArqS2400.Fields("NomeMae").Value))
                Evt2400.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.nmPai = If(IsNull6(rrArqS2400.Fields("nomePai").Value), Empty6, If(rrArqS2400.Fields("nomePai").Value = "", Empty6, rrArqS2400.Fields("nomePai").Value))

                ' A non-empty country of residence selects the foreign address; otherwise the
                ' Brazilian address fields are used. Only one of the two is placed in
                ' endereco.Item.
                If Not IsNull6(rrArqS2400.Fields("paisResidenciaEndExt").Value) AndAlso rrArqS2400.Fields("paisResidenciaEndExt").Value <> "" Then
                    oEndL.paisResid = If(IsNull6(rrArqS2400.Fields("paisResidenciaEndExt").Value), "", rrArqS2400.Fields("paisResidenciaEndExt").Value)
                    oEndL.dscLograd = If(IsNull6(rrArqS2400.Fields("descLogradouroEndExt").Value), "", rrArqS2400.Fields("descLogradouroEndExt").Value)
                    oEndL.nrLograd = If(IsNull6(rrArqS2400.Fields("nrLogradouroEndExt").Value), "", rrArqS2400.Fields("nrLogradouroEndExt").Value)
                    oEndL.complemento = If(IsNull6(rrArqS2400.Fields("complementoEndExt").Value), Empty6, If(rrArqS2400.Fields("complementoEndExt").Value = "", Empty6, rrArqS2400.Fields("complementoEndExt").Value))
                    oEndL.bairro = If(IsNull6(rrArqS2400.Fields("bairroEndExt").Value), Empty6, If(rrArqS2400.Fields("bairroEndExt").Value = "", Empty6, rrArqS2400.Fields("bairroEndExt").Value))
                    ' A null city name falls back to 0 here, unlike the other foreign address
                    ' fields, which fall back to "" or Empty6.
                    oEndL.nmCid = If(IsNull6(rrArqS2400.Fields("nomeCidadeEndExt").Value), 0, rrArqS2400.Fields("nomeCidadeEndExt").Value)
                    oEndL.codPostal = If(IsNull6(rrArqS2400.Fields("codPostalEndExt").Value), Empty6, If(rrArqS2400.Fields("codPostalEndExt").Value = "", Empty6, rrArqS2400.Fields("codPostalEndExt").Value))

                    Evt2400.evtCdBenPrRP.ideBenef.dadosBenef.endereco.Item = oEndL
                Else
                    oEndB.tpLograd = If(IsNull6(rrArqS2400.Fields("tpLogradouroEndBR").Value), "", rrArqS2400.Fields("tpLogradouroEndBR").Value)
                    oEndB.dscLograd = If(IsNull6(rrArqS2400.Fields("descLogradouroEndBR").Value), "", rrArqS2400.Fields("descLogradouroEndBR").Value)
                    oEndB.nrLograd = If(IsNull6(rrArqS2400.Fields("nrLogradouroEndBR").Value), "", rrArqS2400.Fields("nrLogradouroEndBR").Value)
                    oEndB.complemento = If(IsNull6(rrArqS2400.Fields("complementoEndBR").Value), Empty6, If(rrArqS2400.Fields("complementoEndBR").Value = "", Empty6, rrArqS2400.Fields("complementoEndBR").Value))
                    oEndB.bairro = If(IsNull6(rrArqS2400.Fields("bairroEndBR").Value), Empty6, If(rrArqS2400.Fields("bairroEndBR").Value = "", Empty6, rrArqS2400.Fields("bairroEndBR").Value))
                    oEndB.cep = If(IsNull6(rrArqS2400.Fields("cepEndBR").Value), "", rrArqS2400.Fields("cepEndBR").Value)
                    oEndB.codMunic = If(IsNull6(rrArqS2400.Fields("codMunicipioEndBR").Value), "", rrArqS2400.Fields("codMunicipioEndBR").Value)
                    ' Unlike the birth state, an empty string is not turned into Empty6 here; it
                    ' is still passed to CR_f77GetUFeSocial.
                    oEndB.uf = If(IsNull6(rrArqS2400.Fields("ufEndBR").Value), "", CR_f77GetUFeSocial("" & rrArqS2400.Fields("ufEndBR").Value))

                    Evt2400.EvtCdBenPrRP.ideBenef.dadosBenef.endereco.Item = oEndB
                End If

                'hGeraXML.NS_evtCdBenPrRP.EvtCdBenPrRP.InfoBeneficio
                Evt2400.EvtCdBenPrRP.infoBeneficio.tpPlanRP = If(IsNull6(rrArqS2400.Fields("tpPlanRP").Value), 0, rrArqS2400.Fields("tpPlanRP").Value)

                ' A filled alteration number selects the altBeneficio group; if neither this
                ' number nor the end number is filled, the three Specified flags keep whatever the
                ' new event object holds.
                If Not IsNull6(rrArqS2400.Fields("nrBenefAlt").Value) AndAlso rrArqS2400.Fields("nrBenefAlt").Value <> "" Then
                    ' altBeneficio 
                    Evt2400.evtCdBenPrRP.infoBeneficio.iniBeneficioSpecified = False
                    Evt2400.evtCdBenPrRP.infoBeneficio.altBeneficioSpecified = True
                    Evt2400.evtCdBenPrRP.infoBeneficio.fimBeneficioSpecified = False

                    ' Val turns the stored benefit type into a number; text that does not start
                    ' with a digit becomes 0.
                    Evt2400.evtCdBenPrRP.infoBeneficio.altBeneficio.tpBenef = Val(rrArqS2400.Fields("tpBenefAlt").Value)
                    Evt2400.evtCdBenPrRP.infoBeneficio.altBeneficio.nrBenefic = If(IsNull6(rrArqS2400.Fields("nrBenefAlt").Value), "", rrArqS2400.Fields("nrBenefAlt").Value)
                    Evt2400.evtCdBenPrRP.infoBeneficio.altBeneficio.dtIniBenef = If(IsNull6(rrArqS2400.Fields("dtIniBenefAlt").Value), Empty6, ESO_Valida_Data(rrArqS2400.Fields("dtIniBenefAlt").Value))
                    Evt2400.evtCdBenPrRP.infoBeneficio.altBeneficio.vrBenef = If(IsNull6(rrArqS2400.Fields("vrBenefAlt").Value), 0, ESO_Valida_Valor(rrArqS2400.Fields("vrBenefAlt").Value, 2))

                    ' The death-pension group is filled only when a quota id is present; otherwise
                    ' infoPenMorte is set to Nothing.
                    If Not IsNull6(rrArqS2400.Fields("idQuotaAlt").Value) AndAlso rrArqS2400.Fields("idQuotaAlt").Value <> "" Then
                        Evt2400.evtCdBenPrRP.infoBeneficio.altBeneficio.infoPenMorte.idQuota = If(IsNull6(rrArqS2400.Fields("idQuotaAlt").Value), "", rrArqS2400.Fields("idQuotaAlt").Value)
                        Evt2400.evtCdBenPrRP.infoBeneficio.altBeneficio.infoPenMorte.cpfInst = If(IsNull6(rrArqS2400.Fields("cpfInstAlt").Value), "", rrArqS2400.Fields("cpfInstAlt").Value)
                    Else
                        Evt2400.evtCdBenPrRP.infoBeneficio.altBeneficio.infoPenMorte = Nothing
                    End If

                End If

                ' This test runs after the alteration block, so when both numbers are filled the
                ' end-of-benefit flags win: altBeneficioSpecified ends False and
                ' fimBeneficioSpecified True.
                If Not IsNull6(rrArqS2400.Fields("nrBenefFim").Value) AndAlso rrArqS2400.Fields("nrBenefFim").Value <> "" Then
                    ' fimBeneficio 
                    Evt2400.evtCdBenPrRP.infoBeneficio.iniBeneficioSpecified = False
                    Evt2400.evtCdBenPrRP.infoBeneficio.altBeneficioSpecified = False
                    Evt2400.evtCdBenPrRP.infoBeneficio.fimBeneficioSpecified = True

                    ' fimBeneficio
                    Evt2400.evtCdBenPrRP.infoBeneficio.fimBeneficio.tpBenef = Val(rrArqS2400.Fields("tpBenefFim").Value)
                    Evt2400.evtCdBenPrRP.infoBeneficio.fimBeneficio.nrBenefic = If(IsNull6(rrArqS2400.Fields("nrBenefFim").Value), "", rrArqS2400.Fields("nrBenefFim").Value)
                    Evt2400.evtCdBenPrRP.infoBeneficio.fimBeneficio.dtFimBenef = If(IsNull6(rrArqS2400.Fields("dtBenefFim").Value), Empty6, ESO_Valida_Data(rrArqS2400.Fields("dtBenefFim").Value))
                    ' The end reason, like the type, goes through Val, so text that does not start
                    ' with a digit is sent as 0.
                    Evt2400.evtCdBenPrRP.infoBeneficio.fimBeneficio.mtvFim = Val(rrArqS2400.Fields("mtvFim").Value)

                End If

                ' The output folder is checked on every record. If it is empty, the method ends at
                ' once, before the current record is marked exported. A folder that does not exist
                ' is created.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    ' The message names company parameter 4, which supplies this output folder.
                    Call MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                Else
                    If Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                        Call MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                    End If
                End If

                ' The folder is concatenated directly with the file name when signing, so it must
                ' end with a path separator for the signed file to be found.
                oGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial

                ' GerarArquivo is treated as successful only when it returns 0; signing is
                ' attempted only in that case.
                iRetorno = oGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.TXSD_eSocial_S_2400, Evt2400)

                'Se a geração do arquivo foi Sucesso ele assina o mesmo automaticamente na pasta de envio lote
                If iRetorno = 0 Then

                    'Se a geração do XML deu certo então ele assina o arquivo
                    miContReg = oAssinaXML.AssinarArquivo((CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S2400_" & If(IsNull6(rrArqS2400.Fields("idEvento").Value), "", rrArqS2400.Fields("idEvento").Value) & ".xml"), CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)

                End If

                'Mostra o gauge
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"

                ' With 4 records the second call shows 25 times 2, so the gauge reads 50.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", miSoma * iContReg)

                ' A generation failure is checked first, so its code is reported and the signing
                ' result is not looked at for this record.
                If iRetorno <> 0 Then
                    ' não conseguiu gerar o XML
                    bgeraEvento = False
                    ' Each failure appends the event id, the component name and its return code;
                    ' for example, id ID7 with return 3 adds " ID7 - HGERA 3".
                    stxtErros = stxtErros & " " & rrArqS2400.Fields("idEvento").Value & " - HGERA " & CStr(iRetorno)

                ElseIf miContReg <> 0 Then
                    'Gerou o xml , mas não conseguiu assinar
                    bgeraEvento = False
                    stxtErros = stxtErros & " " & rrArqS2400.Fields("idEvento").Value & " - HASSINA " & CStr(miContReg)

                Else
                    ' Only a record that was both generated and signed reaches this update, so it
                    ' is the only kind marked exported.
                    If oSQL.CR_Traduz(sSQL, False) = True Then

                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)

                    Else

                        ' If the update cannot be translated, the method ends at this record and
                        ' the records after it are not processed.
                        lErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)

                        Exit Sub

                    End If

                End If

                rrArqS2400.MoveNext()
            End While
        End If

        ' The gauge is set to 100 at the end, even when there were no records.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)

        oProgresso.CR_Termina()
        DoEvents6()

        ' Success requires at least one row and no failed record; an empty batch therefore shows
        ' the no-generation warning with an empty error list.
        If bgeraEvento = True Then

            Call MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)

            ' atualiza o campo cad_empresa_eSocial-ultGeracao com o tipo de evento que acabou de gerar XML

            Call oModObj.CR_f77CtrGerEventoSet("S-2400")

        Else
            ' já tratado no final - ex.: as inscrições do trabalhador já foram fechadas por outro evento. 

            Call MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & stxtErros, MsgBoxStyle.Exclamation, Nothing)

        End If

        rrArqS2400.Close()
        rrArqS2400 = Nothing


        Exit Sub

Erro_Tratar:

        ' Any run-time error lands here and is shown with its number, its description and the line
        ' reported by Erl.
        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
    End Sub
End Class
