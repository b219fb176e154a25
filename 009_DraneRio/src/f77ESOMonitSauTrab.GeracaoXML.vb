' Builds eSocial S-2220 occupational health monitoring events from the ESO_MONIT_SAU_TRAB rows of
' the generation batch selected in lstLista. For each row it turns the row into an event and loads
' that row's exam rows into an exam array. It then writes the event as an XML file, signs that
' file with the configured certificate, and flags the row as exported only when both steps return
' zero. A branch parameter decides whether rows already flagged as exported are processed again. A
' progress window follows the rows. The closing message shows either the output folder or the
' failing event ids with the generator or signer return code.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports ADODB
Imports HGeraXML
Imports HGeraXML.NS_evtMonit
Imports HAssinaXML

Partial Friend Class f77ESOMonitSauTrab
	Inherits VB6Form
	
	Private Sub pGeraXML2220()
		
		Dim sSql As String
		Dim rs As ADODB.Recordset
		Dim rs2 As ADODB.Recordset
        Dim Retorno As Integer
        Dim Percente As Double
        Dim oEvento As Object
        Dim evt2220 As NS_evtMonit.EvtMonitAsoExame()
        ' One instance is created here and reused: every exam of every row points to this same
        ' object, and its fields are overwritten for each header row.
        Dim evt2220RespMonit As New NS_evtMonit.EvtMonitAsoExameRespMonit()
        Dim cGeraXML As New NS_ClsGeraXML.ClsGeraXML
        Dim cAssinaXML As New ClsAssinaXML
        Dim iRetorno As Short
        Dim iRetornoAssina As Short
        Dim sRetorno As String = ""
        Dim iCont As Short
        Dim bExportado As Boolean
        Dim sParamEnvia As String = ""


        On Error GoTo Trata_Erro

        ' The routine stops without any message when the user lacks the checked privilege.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CType(2, CRSegMgr80.crEnumPrivilegios), 0) Then Exit Sub

        ' The responsible branch comes from eSocial company parameter 1, and its sequential
        ' parameter 630 controls whether exported rows are filtered.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630

		oParFil.MontaSet()
        ' If the parameter lookup fails, "0" is used, so no Exportado filter is applied.
        If oParFil.Retorno = 0 Then
            sParamEnvia = oParFil.FilConteudoParam
        Else
            sParamEnvia = "0"
        End If


        ' lstLista.Text holds the batch date in its first 10 characters and the time in characters
        ' 14 to 21. Percente is the progress share per row: with 4 rows it is 25, so after the
        ' third row the bar shows 75. With no rows it stays 0.
        Retorno = ESO_ContaReg(Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_MONIT_SAU_TRAB", sParamEnvia)
        If Retorno <> 0 Then
            Percente = 100 / Retorno
        End If

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_MONIT_SAU_TRAB "
        ' The @, $[...] and % markers are rewritten by oSQL.CR_Traduz, and the translated text in
        ' CR_SQLGerado is what gets executed.
        sSql = sSql & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
        sSql = sSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSql = sSql & " AND Evento = $[S-2220]"

        ' With the parameter at "1", rows already marked S are skipped, so a rerun only handles
        ' rows that were never exported or that failed.
        If sParamEnvia = "1" Then
            sSql = sSql & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If


        If Not oSQL.CR_Traduz(sSql, False) Then
            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
            Exit Sub
        End If
        rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

        If Not rs.EOF Then
            bExportado = True
            iCont = 0
            Do While Not rs.EOF

                oEvento = New NS_evtMonit.eSocial
                iCont = iCont + 1

                ' request.Evento
                oEvento.EvtMonit.Id = If(IsNull6(rs("idEvento").Value), "", rs("idEvento").Value)
                oEvento.EvtMonit.ideEvento.indRetif = If(IsNull6(rs("indRetificacao").Value), 0, rs("indRetificacao").Value)
                ' A receipt number is passed only for a rectifying event (indRetificacao = 2). Any
                ' other value leaves nrRecibo as Empty6.
                If Not IsNull6(rs("indRetificacao").Value) AndAlso rs("indRetificacao").Value = 2 Then
                    oEvento.EvtMonit.ideEvento.nrRecibo = If(IsNull6(rs("nrRecibo").Value), "", rs("nrRecibo").Value)
                Else
                    oEvento.evtMonit.ideEvento.nrRecibo = Empty6
                End If
                oEvento.EvtMonit.ideEvento.tpAmb = If(IsNull6(rs("tpAmb").Value), 0, rs("tpAmb").Value)
                oEvento.EvtMonit.ideEvento.procEmi = If(IsNull6(rs("procEmi").Value), 0, rs("procEmi").Value)
                oEvento.EvtMonit.ideEvento.verProc = If(IsNull6(rs("verProc").Value), "", rs("verProc").Value)

                ' Request.Evento.IdeEmpregador
                oEvento.EvtMonit.ideEmpregador.tpInsc = If(IsNull6(rs("tpInscricao").Value), 0, rs("tpInscricao").Value)
                oEvento.EvtMonit.ideEmpregador.nrInsc = If(IsNull6(rs("nrInscricao").Value), "", rs("nrInscricao").Value)

                ' Request.Evento.IdeVinculo
                oEvento.EvtMonit.ideVinculo.cpfTrab = If(IsNull6(rs("cpfTrab").Value), "", rs("cpfTrab").Value)
                ' Unlike cpfTrab, a null or an empty string here both become Empty6 rather than
                ' "".
                oEvento.evtMonit.ideVinculo.nisTrab = If(IsNull6(rs("nisTrab").Value), Empty6, If(rs("nisTrab").Value = "", Empty6, rs("nisTrab").Value))
                oEvento.evtMonit.ideVinculo.matricula = If(IsNull6(rs("matricula").Value), Empty6, If(rs("matricula").Value = "", Empty6, rs("matricula").Value))

                oEvento.evtMonit.aso.dtASO = If(IsNull6(rs("dtASO").Value), Empty6, ESO_Valida_Data(rs("dtASO").Value))
                oEvento.EvtMonit.aso.tpASO = If(IsNull6(rs("tpASO").Value), 0, rs("tpASO").Value) '(ADMISSIONAL, PERIÓDICO, RETORNO, MUDANÇA, DEMISSIONAL)
                oEvento.EvtMonit.aso.resAso = If(IsNull6(rs("resultadoASO").Value), 0, rs("resultadoASO").Value)


                '###' AsoExame
                sSql = ""
                sSql = sSql & " SELECT * FROM ESO_MONIT_SAU_TRAB_EXAMES "
                ' Exam rows are matched on the header row's full key: batch date and time,
                ' company, branch, worker key, ASO date and ASO type.
                sSql = sSql & " WHERE DataGeracao = @" & rs("DataGeracao").Value
                sSql = sSql & " AND HoraGeracao = $[" & rs("HoraGeracao").Value & "]"
                sSql = sSql & " AND CodEmpresa = $[" & rs("CodEmpresa").Value & "]"
                sSql = sSql & " AND NroFilial = %" & rs("NroFilial").Value
                sSql = sSql & " AND chvIdentificacao = $[" & rs("chvIdentificacao").Value & "]"
                sSql = sSql & " AND dtASO = @" & rs("dtASO").Value
                sSql = sSql & " AND tpASO = %" & rs("tpASO").Value

                If Not oSQL.CR_Traduz(sSql, False) Then
                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                    rs.Close()
                    Exit Sub
                End If
                rs2 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

                If Not rs2.EOF Then
                    Redim6(evt2220, 0, 0)
                    Do While Not rs2.EOF
                        ' The array grows by one element per exam row, and each new last element
                        ' is then filled.
                        RedimPreserve6(evt2220, 0, UBound6(evt2220, 1) + 1)
                        evt2220(UBound6(evt2220, 1)).dtExm = DoubleToDate6(If(IsNull6(rs2("dtExame").Value), Empty6, ESO_Valida_Data(rs2("dtExame").Value)))
                        ' A zero procedure code is treated the same as a missing one.
                        evt2220(UBound6(evt2220, 1)).procRealizado = If(IsNull6(rs2("procRealizado").Value), Empty6, If(rs2("procRealizado").Value = 0, Empty6, rs2("procRealizado").Value))
                        ' Observations are cut to at most 200 characters.
                        evt2220(UBound6(evt2220, 1)).obsProc = If(IsNull6(rs2("ObsProc").Value), Empty6, If(rs2("ObsProc").Value = "", Empty6, Left(rs2("ObsProc").Value, 200)))
                        evt2220(UBound6(evt2220, 1)).interprExm = If(IsNull6(rs2("interprExm").Value), 0, rs2("interprExm").Value)
                        evt2220(UBound6(evt2220, 1)).ordExame = If(IsNull6(rs2("ordemExame").Value), 0, rs2("ordemExame").Value)
                        evt2220(UBound6(evt2220, 1)).dtIniMonit = DoubleToDate6(If(IsNull6(rs2("DtIniMonitoracao").Value), Empty6, ESO_Valida_Data(rs2("DtIniMonitoracao").Value)))
                        evt2220(UBound6(evt2220, 1)).dtFimMonit = DoubleToDate6(If(IsNull6(rs2("DtFimMonitoracao").Value), Empty6, If(rs2("DtFimMonitoracao").Value = "", Empty6, ESO_Valida_Data(rs2("DtFimMonitoracao").Value))))
                        evt2220(UBound6(evt2220, 1)).indResult = If(IsNull6(rs2("indResultado").Value), Empty6, If(rs2("indResultado").Value = 0, Empty6, rs2("indResultado").Value))


                        evt2220(UBound6(evt2220, 1)).respMonit = evt2220RespMonit


                        rs2.MoveNext()
                    Loop

                    ' When a row has no exams, exame is not assigned on this new event object.
                    oEvento.EvtMonit.aso.exame = evt2220

                End If
                rs2.Close()

                ' The responsible-monitor fields come from the header row, and a blank council
                ' state stays Empty6.
                evt2220RespMonit.nisResp = If(IsNull6(rs("nisResponsavelMonit").Value), "", rs("nisResponsavelMonit").Value)
                evt2220RespMonit.nrConsClasse = If(IsNull6(rs("nrCRMRespMonit").Value), "", rs("nrCRMRespMonit").Value)
                evt2220RespMonit.ufConsClasse = If(IsNull6(rs("ufCRMRespMonit").Value), Empty6, If(rs("ufCRMRespMonit").Value = "", Empty6, CR_f77GetUFeSocial("" & rs("ufCRMRespMonit").Value)))

                '###' ideServSaude
                oEvento.EvtMonit.aso.ideServSaude.codCNES = If(IsNull6(rs("codCNESServSau").Value), Empty6, If(rs("codCNESServSau").Value = "", Empty6, rs("codCNESServSau").Value))
                oEvento.EvtMonit.aso.ideServSaude.frmCtt = If(IsNull6(rs("frmCttServSau").Value), "", rs("frmCttServSau").Value)
                oEvento.EvtMonit.aso.ideServSaude.email = If(IsNull6(rs("emailServSau").Value), Empty6, If(rs("emailServSau").Value = "", Empty6, rs("emailServSau").Value))

                '###' Medico
                oEvento.EvtMonit.aso.ideServSaude.medico.nmMed = If(IsNull6(rs("nomeMedico").Value), "", rs("nomeMedico").Value)
                oEvento.EvtMonit.aso.ideServSaude.medico.crm.nrCRM = If(IsNull6(rs("nrCRM").Value), "", rs("nrCRM").Value)
                oEvento.evtMonit.aso.ideServSaude.medico.CRM.ufCRM = If(IsNull6(rs("ufCRM").Value), "", CR_f77GetUFeSocial("" & rs("ufCRM").Value))

                '---------------------
                ' Gera XML
                '---------------------

                If gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    rs.Close()
                    Exit Sub
                Else

                    ' The folder is created only when Dir6 does not find it.
                    If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If

                End If
                cGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                iRetorno = cGeraXML.GerarArquivo(NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.evtMonit, oEvento)

                If iRetorno = 0 Then

                    ' The path of the file to sign is built by plain concatenation of the folder,
                    ' "S2220_", idEvento and ".xml". The folder value therefore has to end with a
                    ' path separator to point at the generated file.
                    iRetornoAssina = cAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2220_" & If(IsNull6(rs("idEvento").Value), "", rs("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)

                End If

                ' MENSAGEM DE INCLUSÃO
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' iCont times Percente gives the cumulative percentage. For example, row 2 of 5
                ' shows 40.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", (iCont * Percente))

                ' The generator result is checked first, because iRetornoAssina is refreshed only
                ' when generation returned 0.
                If iRetorno <> 0 Then
                    bExportado = False
                    ' Each failure adds its event id and source code to sRetorno for the final
                    ' warning.
                    sRetorno = sRetorno & " " & rs("idEvento").Value & " - HGERA " & iRetorno
                ElseIf iRetornoAssina <> 0 Then
                    bExportado = False
                    sRetorno = sRetorno & " " & rs("idEvento").Value & " - HASSINA " & iRetornoAssina
                Else
                    sSql = ""
                    sSql = sSql & " UPDATE ESO_MONIT_SAU_TRAB SET "
                    sSql = sSql & " Exportado = $[S] "
                    ' The update targets only this event's row, identified by the batch, company,
                    ' event code and idEvento.
                    sSql = sSql & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
                    sSql = sSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    sSql = sSql & " AND Evento = $[S-2220]"
                    sSql = sSql & " AND idEvento = $[" & rs("idEvento").Value & "]"

                    If Not oSQL.CR_Traduz(sSql, False) Then
                        iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                        rs.Close()
                        Exit Sub
                    End If
                    HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                End If


                rs.MoveNext()
            Loop

        End If
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        DoEvents6()

        ' bExportado starts True only when the query returned rows, and any single failure clears
        ' it for the whole run. One bad event therefore suppresses both the success message and
        ' the CR_f77CtrGerEventoSet call, even if other files were produced.
        If bExportado = True Then
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            oModObj.CR_f77CtrGerEventoSet("S-2220")
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sRetorno, MsgBoxStyle.Exclamation, Nothing)
        End If

        rs.Close()
        rs = Nothing
        rs2 = Nothing
        Exit Sub

Trata_Erro:
        ' The error handler reports the error and then closes whichever recordsets are still open,
        ' checking State so it does not close a recordset that is already closed.
        iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        If Not rs2 Is Nothing AndAlso rs2.State <> 0 Then rs2.Close()
        If Not rs Is Nothing AndAlso rs.State <> 0 Then rs.Close()

    End Sub
End Class
