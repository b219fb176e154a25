' Builds one eSocial S-2230 (temporary leave) XML file per row of ESO_AFAST_TEMPORARIO. It selects
' the rows whose generation date and time match the entry picked in lstLista, for the current
' company. A branch parameter decides whether rows already marked exported are skipped. Each row
' is mapped onto a fresh HGeraXML event object, written to the configured folder, signed with the
' stored certificate and then flagged as exported. Progress is shown per row. A final message
' reports success and updates the event control, or lists the event ids whose generation or
' signing failed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOSAfastLegais
	Inherits VB6Form

		'********************************************************************************
		'** FUNÇÃO     : pGeraXML2230
		'** OBJETIVO  : Geração de Arquivo XML 2230
		'********************************************************************************
		Private Sub pGeraXML2230()
			
			'Objetos
			Dim xmlInfoAtestado() As HGeraXML.NS_evtAfastTemp.EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado
            ' Raw query text using the placeholder syntax that oSQL.CR_Traduz turns into
            ' executable SQL; it is reused later for the per-row UPDATE.
            Dim sSQL As String = ""
            Dim rsRetorno As ADODB.Recordset
            Dim objEsocial As Object = Nothing
            Dim ObjGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
            Dim objAssinaXML As New HAssinaXML.ClsAssinaXML
            ' Holds the HGeraXML result for the current row; 0 means the file was written, and any
            ' other value is copied into the failure list.
            Dim iRetorno As Short
            ' Accumulates " idEvento - HGERA n" or " idEvento - HASSINA n" for every failed row
            ' and is appended to the final warning.
            Dim vOBSErros As String = ""
			Dim Contador As Integer
            Dim iContador As Short
            Dim iRetAsssinaXML As Short
            ' Starts False and only becomes True when at least one row is found, so an empty
            ' selection ends with the warning message.
            Dim bSucesso As Boolean
            Dim vParam As String = ""
            ' Percentage of the progress bar that each row is worth; it stays 0 when no rows were
            ' counted.
            Dim vDecTemp As Double

            On Error GoTo TrataErro

            'Verifica privilégio
            If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrvMantem, 0) Then
                ' Users without the maintain privilege leave silently, before any query or
                ' progress window is opened.
                Exit Sub
            End If

            ' The branch used to read parameter 630 comes from company eSocial parameter 1; Val
            ' gives 0 when that text is not numeric.
            iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            ' Parameter 630 of the responsible branch controls whether rows already marked as
            ' exported are generated again.
            oParFil.FilNroSequencial = 630

            oParFil.MontaSet()

            If oParFil.Retorno = 0 Then
                vParam = oParFil.FilConteudoParam
            Else
                ' When the parameter cannot be read, "0" is used, which keeps exported rows in the
                ' selection.
                vParam = "0"
            End If

            ' The selected list entry holds the generation date in its first 10 characters and the
            ' time in the 8 characters starting at position 14; both feed the count and both
            ' queries.
            Dim vDataGeracao As String = VB.Left(CType(Me.lstLista, ListBox).Text, 10)
            Dim vHoraGeracao As String = VB.Mid(CType(Me.lstLista, ListBox).Text, 14, 8)

            ' The count uses the same date, time, company and export filter as the SELECT, so it
            ' should match the number of rows the loop visits.
            Contador = ESO_ContaReg(vDataGeracao, vHoraGeracao, HSIS.CodEmpresa, "ESO_AFAST_TEMPORARIO", vParam)

            If Contador <> 0 Then
                ' Example: 4 rows give 25 per row, so the bar moves to 25, 50, 75 and 100 as
                ' iContador advances.
                vDecTemp = 100 / Contador
            End If

            
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM ESO_AFAST_TEMPORARIO "
            sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(CType(Me.lstLista, ListBox).Text, 10)
            sSQL = sSQL & " AND HoraGeracao = $[" & VB.Mid(CType(Me.lstLista, ListBox).Text, 14, 8) & "]"
            sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
            sSQL = sSQL & " AND Evento = $[S-2230]"

            ' With the parameter set to "1", only rows whose Exportado is Null or different from S
            ' are regenerated.
            If vParam = "1" Then
                sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
            End If

            If oSQL.CR_Traduz(sSQL, False) Then
                rsRetorno = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
            Else
                ' A query that cannot be translated is reported as error 1019 and ends the routine
                ' before any file is produced.
                iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                Exit Sub
            End If

            If Not rsRetorno.EOF Then

                bSucesso = True
                iContador = 0

                While Not rsRetorno.EOF

                    ' A new event object per row keeps optional groups that were set or cleared
                    ' for one row from carrying over to the next.
                    objEsocial = New HGeraXML.NS_evtAfastTemp.eSocial 'Instancia variavel de servico do evento

                    iContador = iContador + 1

                    'TAG evento
                    objEsocial.EvtAfastTemp.Id = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("idEvento").Value), "", rsRetorno.Fields("idEvento").Value)

                    'TAG ideEvento
                    objEsocial.EvtAfastTemp.ideEvento.indRetif = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("indRetificacao").Value), 0, rsRetorno.Fields("indRetificacao").Value)

                    ' The receipt number is only sent for a rectification (indRetif = 2). Any
                    ' other value leaves the tag empty so it is not emitted.
                    If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("indRetificacao").Value) AndAlso rsRetorno.Fields("indRetificacao").Value = 2 Then
                        objEsocial.evtAfastTemp.ideEvento.nrRecibo = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("nrRecibo").Value), "", rsRetorno.Fields("nrRecibo").Value)
                    Else
                        objEsocial.evtAfastTemp.ideEvento.nrRecibo = VB6VariantMethods.Empty6
                    End If

                    objEsocial.EvtAfastTemp.ideEvento.tpAmb = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("tpAmb").Value), 0, rsRetorno.Fields("tpAmb").Value)
                    objEsocial.EvtAfastTemp.ideEvento.procEmi = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("procEmi").Value), 0, rsRetorno.Fields("procEmi").Value)
                    objEsocial.EvtAfastTemp.ideEvento.verProc = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("verProc").Value), "", rsRetorno.Fields("verProc").Value)

                    'TAG ideEmpregador
                    objEsocial.EvtAfastTemp.ideEmpregador.tpInsc = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("tpInscricao").Value), 0, rsRetorno.Fields("tpInscricao").Value)
                    objEsocial.EvtAfastTemp.ideEmpregador.nrInsc = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("nrInscricao").Value), "", rsRetorno.Fields("nrInscricao").Value)

                    'TAG ideVinculo
                    objEsocial.EvtAfastTemp.ideVinculo.cpfTrab = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("cpfTrab").Value), "", rsRetorno.Fields("cpfTrab").Value)
                    ' Blank worker NIS and registration values are turned into Empty6 just as Null
                    ' is, so an empty string never becomes an empty tag.
                    objEsocial.EvtAfastTemp.ideVinculo.nisTrab = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("nisTrab").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("nisTrab").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("nisTrab").Value))
                    objEsocial.EvtAfastTemp.ideVinculo.matricula = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("matricula").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("matricula").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("matricula").Value))

                    ' The category code is only filled when ESTipoVinculo is 2. Otherwise it is
                    ' emptied.
                    If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("ESTipoVinculo").Value) AndAlso rsRetorno.Fields("ESTipoVinculo").Value = 2 Then
                        objEsocial.EvtAfastTemp.ideVinculo.codCateg = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("codCateg").Value), "", rsRetorno.Fields("codCateg").Value)
                    Else
                        objEsocial.EvtAfastTemp.ideVinculo.codCateg = VB6VariantMethods.Empty6
                    End If


                    'TAG infoAfastamento
                    If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("dtAfastamento").Value) And VB6Methods.IsDate6(rsRetorno.Fields("dtAfastamento").Value) Then
                        ' ESO_Valida_Data formats the start date that the enclosing test already
                        ' checked with IsDate6.
                        objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.dtIniAfast = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("dtAfastamento").Value), VB6VariantMethods.Empty6, ESO_Valida_Data(CType(rsRetorno.Fields("dtAfastamento").Value, String)))
                        objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.CodMotAfast = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("codMotAfastamento").Value), "", rsRetorno.Fields("codMotAfastamento").Value)


                        ' Only leave reasons 01 and 03 carry the same-reason indicator; for every
                        ' other reason it is cleared.
                        If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("codMotAfastamento").Value) AndAlso (rsRetorno.Fields("codMotAfastamento").Value = "01" Or rsRetorno.Fields("codMotAfastamento").Value = "03") Then
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.infoMesmoMtv = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("infoMesmoMtv").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("infoMesmoMtv").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("infoMesmoMtv").Value))
                        Else
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.infoMesmoMtv = VB6VariantMethods.Empty6
                        End If

                        ' This tests the reason code, as above. A Null or 0 tpAcidenteTransito
                        ' (no traffic accident) is not sent.
                        If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("codMotAfastamento").Value) AndAlso (rsRetorno.Fields("codMotAfastamento").Value = "01" Or rsRetorno.Fields("codMotAfastamento").Value = "03") AndAlso Not VB6VariantMethods.IsNull6(rsRetorno.Fields("tpAcidenteTransito").Value) AndAlso rsRetorno.Fields("tpAcidenteTransito").Value <> 0 Then
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.tpAcidTransito = rsRetorno.Fields("tpAcidenteTransito").Value
                        Else
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.tpAcidTransito = VB6VariantMethods.Empty6
                        End If

                        If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("observacaoAf1").Value) AndAlso rsRetorno.Fields("observacaoAf1").Value & "" <> "" Then
                            ' The four observation columns are joined and cut to 255 characters.
                            ' Example: four 100-character parts give 400 characters, of which the
                            ' first 255 are kept. This is only done when the first part is not
                            ' blank.
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.Observacao = VB.Left("" & rsRetorno.Fields("observacaoAf1").Value & "" & rsRetorno.Fields("observacaoAf2").Value & "" & rsRetorno.Fields("observacaoAf3").Value & "" & rsRetorno.Fields("observacaoAf4").Value, 255)
                        Else
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.Observacao = VB6VariantMethods.Empty6
                        End If

                        ' A one-element certificate array is rebuilt for every row, so data from a
                        ' previous row's certificate cannot reach this one.
                        VB6ArrayMethods.Redim6(xmlInfoAtestado, 0, 0)

                        ' The medical certificate group is only attached when a doctor name exists
                        ' and the reason is 01, 03 or 35.
                        If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("nomeMedico").Value) AndAlso rsRetorno.Fields("nomeMedico").Value & "" <> "" AndAlso (Not VB6VariantMethods.IsNull6(rsRetorno.Fields("codMotAfastamento").Value) AndAlso (rsRetorno.Fields("codMotAfastamento").Value = "01" Or rsRetorno.Fields("codMotAfastamento").Value = "03" Or rsRetorno.Fields("codMotAfastamento").Value = "35")) Then

                            xmlInfoAtestado(0).codCID = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("codCID").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("codCID").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("codCID").Value))
                            ' A zero day count is treated like Null and left out of the XML.
                            xmlInfoAtestado(0).qtdDiasAfast = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("qtdDiasAfastamento").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("qtdDiasAfastamento").Value = 0, VB6VariantMethods.Empty6, rsRetorno.Fields("qtdDiasAfastamento").Value))
                            xmlInfoAtestado(0).emitente.nmEmit = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("nomeMedico").Value), "", rsRetorno.Fields("nomeMedico").Value)
                            xmlInfoAtestado(0).emitente.ideOC = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("ideOC").Value), 0, rsRetorno.Fields("ideOC").Value)
                            xmlInfoAtestado(0).emitente.nrOc = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("nrCRM").Value), "", rsRetorno.Fields("nrCRM").Value)

                            ' The Specified flag tells the serializer whether to write ufOC; it is
                            ' True only for a non-blank state value.
                            If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("ufCRM").Value) AndAlso rsRetorno.Fields("ufCRM").Value & "" <> "" Then
                                xmlInfoAtestado(0).emitente.ufOCSpecified = True
                            Else
                                xmlInfoAtestado(0).emitente.ufOCSpecified = False
                            End If

                            ' The state text from ufCRM is converted by CR_f77GetUFeSocial into
                            ' the value the eSocial class expects.
                            xmlInfoAtestado(0).emitente.ufOC = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("ufCRM").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("ufCRM").Value = "", VB6VariantMethods.Empty6, CR_f77GetUFeSocial("" & rsRetorno.Fields("ufCRM").Value)))

                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.infoAtestado = xmlInfoAtestado

                        End If

                        'caso a classificação do tipo de afastamento for por cessão ou mandato sindical

                        If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("codMotAfastamento").Value) AndAlso rsRetorno.Fields("codMotAfastamento").Value = "14" Then
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.cnpjCess = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("cnpjCessionario").Value), "", rsRetorno.Fields("cnpjCessionario").Value)
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.infOnus = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("infoOnus").Value), 0, rsRetorno.Fields("infoOnus").Value)
                        Else
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.infoCessao = Nothing
                        End If

                        ' Reason 24 fills the union mandate group. Any other reason removes it.
                        If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("codMotAfastamento").Value) AndAlso rsRetorno.Fields("codMotAfastamento").Value = "24" Then
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind.cnpjSind = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("cnpjSindicato").Value), "", rsRetorno.Fields("cnpjSindicato").Value)
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind.infOnusRemun = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("infoOnusRemuneracao").Value), 0, rsRetorno.Fields("infoOnusRemuneracao").Value)
                        Else
                            objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind = Nothing
                        End If


                        ' The retification group is only kept when RetifOrigRetif is non-zero. Its
                        ' process type is flagged as present only when RetifTpProc is non-zero,
                        ' and a blank process number becomes Empty6.
                        If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("RetifOrigRetif").Value) AndAlso rsRetorno.Fields("RetifOrigRetif").Value <> 0 Then

                            objEsocial.EvtAfastTemp.infoAfastamento.infoRetif.origRetif = rsRetorno.Fields("RetifOrigRetif").Value

                            If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("RetifTpProc").Value) AndAlso rsRetorno.Fields("RetifTpProc").Value <> 0 Then
                                objEsocial.EvtAfastTemp.infoAfastamento.infoRetif.tpProcspecified = True
                            Else
                                objEsocial.EvtAfastTemp.infoAfastamento.infoRetif.tpProcspecified = False
                            End If
10630:                      objEsocial.EvtAfastTemp.infoAfastamento.infoRetif.tpProc = rsRetorno.Fields("RetifTpProc").Value
10635:                      objEsocial.EvtAfastTemp.infoAfastamento.infoRetif.nrProc = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("RetifNrProc").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("RetifNrProc").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("RetifNrProc").Value))
10640:
                        Else
                            objEsocial.EvtAfastTemp.infoAfastamento.infoRetif = Nothing
                        End If

                    Else
                        ' Without a valid start date, both the start and retification groups are
                        ' dropped. The row can still carry only a return date below.
                        objEsocial.EvtAfastTemp.infoAfastamento.infoRetif = Nothing
                        objEsocial.EvtAfastTemp.infoAfastamento.iniAfastamento = Nothing
                    End If

                    ' The end-of-leave group is built independently of the start group, from a
                    ' Null-free date that IsDate6 accepts; otherwise it is removed.
                    If Not VB6VariantMethods.IsNull6(rsRetorno.Fields("dtRetorno").Value) And VB6Methods.IsDate6(rsRetorno.Fields("dtRetorno").Value) Then
                        objEsocial.EvtAfastTemp.infoAfastamento.fimAfastamento.dtTermAfast = If(VB6VariantMethods.IsNull6(rsRetorno.Fields("dtRetorno").Value), VB6VariantMethods.Empty6, ESO_Valida_Data(CType(rsRetorno.Fields("dtRetorno").Value, String)))
                    Else
                        objEsocial.EvtAfastTemp.infoAfastamento.fimAfastamento = Nothing
                    End If


                    'Geração do XML
                    If gCaminhoGeraXMLeSocial = "" Then
                        ' The output folder comes from company parameter 4. The check runs inside
                        ' the loop, so it stops the routine at the first row when the folder is
                        ' not set.
                        VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                        ' Leaving here skips the progress close and the summary.
                        Exit Sub
                    Else
                        ' A missing folder is created with MkDir, which creates only the last
                        ' directory level of the path.
                        If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                            MkDir(gCaminhoGeraXMLeSocial)
                        End If

                        ObjGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                        iRetorno = ObjGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.eSocial, objEsocial)

10735:                  If iRetorno = 0 Then
                            ' The signed file name appends "S2230_" plus the event id directly to
                            ' the folder value. The configured folder must therefore end with a
                            ' path separator. Signing only runs when generation returned 0.
                            iRetAsssinaXML = objAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2230_" & If(VB6VariantMethods.IsNull6(rsRetorno.Fields("idEvento").Value), "", rsRetorno.Fields("idEvento").Value) & ".xml",
                                                         vSerialCertificado,
                                                         vCaminhoCertificado)
                        End If

                        'BARRA DE PROGRESSÃO
10740:                  oProgresso.CR_iTituloProcesso = "Processando... "
                        oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                        ' The bar advances before the result is checked, so failed rows also move
                        ' it. Example: row 3 of 4 shows 75.
                        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CType((iContador * vDecTemp), Short))

                        ' A generation failure is checked before signing. Either failure clears
                        ' bSucesso for the whole run, records the event id with its code, and
                        ' jumps past the export update.
                        If iRetorno <> 0 Then
                            bSucesso = False
                            vOBSErros = vOBSErros & " " & rsRetorno.Fields("idEvento").Value & " - HGERA " & CType(iRetorno, String)
                            GoTo Prox
                        ElseIf iRetAsssinaXML <> 0 Then
                            bSucesso = False
                            vOBSErros = vOBSErros & " " & rsRetorno.Fields("idEvento").Value & " - HASSINA " & CType(iRetAsssinaXML, String)
                            GoTo Prox
                        Else
                            ' The row is marked exported only once its file was generated and signed.
                            sSQL = ""
                            ' The UPDATE repeats the selection filters plus idEvento, so only the
                            ' current event's row is flagged with S.
                            sSQL = sSQL & " UPDATE ESO_AFAST_TEMPORARIO SET "
                            sSQL = sSQL & " Exportado = $[S] "
                            sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(CType(Me.lstLista, ListBox).Text, 10)
                            sSQL = sSQL & " AND HoraGeracao = $[" & VB.Mid(CType(Me.lstLista, ListBox).Text, 14, 8) & "]"
                            sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                            sSQL = sSQL & " AND Evento = $[S-2230]"
                            sSQL = sSQL & " AND idEvento = $[" & rsRetorno.Fields("idEvento").Value & "]"

                            If oSQL.CR_Traduz(sSQL, False) Then
                                HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                            Else
                                ' A translation failure here ends the routine. Rows already
                                ' flagged stay flagged, and neither the progress close nor the
                                ' summary runs.
                                iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                Exit Sub
                            End If

                        End If

                    End If

' The common continuation point for successful rows and for rows skipped through GoTo after a
' failure.
Prox:
                    'Le próximo
                    rsRetorno.MoveNext()

                End While

            End If

            ' The bar is forced to 100 whether or not the per-row steps reached it, then closed.
            ' DoEvents lets the window repaint before the message box appears.
            oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CType(100, Short))
            oProgresso.CR_Termina()
            VB6Methods.DoEvents6()

            ' Success requires rows to exist and none to fail. Only then is the S-2230 generation
            ' control updated through CR_f77CtrGerEventoSet.
            If bSucesso Then
                VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
                'Atualiza CTRL
                Call oModObj.CR_f77CtrGerEventoSet("S-2230")
            Else
                ' The warning appends vOBSErros, which is empty when the selection returned no
                ' rows.
                VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vOBSErros, MsgBoxStyle.Exclamation, Nothing)
            End If

            rsRetorno = Nothing

            Exit Sub

TrataErro:
            ' The runtime error is shown with its number, description and Erl in the caption, and
            ' the routine ends there.
            iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & CType(Erl, String), 0)
		End Sub
	End Class
