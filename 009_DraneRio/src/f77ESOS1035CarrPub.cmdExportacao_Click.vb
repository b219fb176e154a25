' Exports one batch of eSocial S-1035 career records to XML files and signs each one. The batch is
' chosen in lstLista, whose text holds the generation date and time. A filial parameter decides
' whether rows already marked as exported are skipped. Each row becomes one late-bound eSocial
' event holding an inclusion, alteration or exclusion block, which is written to
' gCaminhoGeraXMLeSocial and then signed. Rows are marked Exportado only after both steps succeed,
' and a summary message closes the run.
Imports CRCnxMgr80.BancoDados80
Imports System.IO.File
Imports HAssinaXML.ClsAssinaXML
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support

Partial Friend Class f77ESOS1035CarrPub
    Inherits VBLibrary.VB6Form

    '---------------------------------------------------------
    'Parâmetros de Invocação
    '---------------------------------------------------------
    '---------------------------------------------------------
    ''' <summary>
    ''' Exports every record of the batch chosen in lstLista to one signed eSocial S-1035 XML file
    ''' each, then reports the overall result.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        Dim oEvento = New Object
        Dim oEvtTabCarreiraInfoCarreiraInclusao As New HGeraXML.NS_evtTabCarreira.EvtTabCarreiraInfoCarreiraInclusao
        Dim oEvtTabCarreiraInfoCarreiraAlteracao As New HGeraXML.NS_evtTabCarreira.EvtTabCarreiraInfoCarreiraAlteracao
        Dim oEvtTabCarreiraInfoCarreiraExclusao As New HGeraXML.NS_evtTabCarreira.EvtTabCarreiraInfoCarreiraExclusao
        Dim oHGeraXML_ClsGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim oHAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim iRetGeraXML As Short
        Dim iRetAssinaXML As Short
        Dim sMsgErr As String = ""
        Dim porc As Double
        Dim iNumRegistro As Integer
        Dim bImportaXML As Boolean
        Dim iContReg As Short
        Dim lsConsiste As String = ""


On Error GoTo TrataErro
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' A user without the export privilege leaves with no message from this method.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivExportar, 0) Then
            Exit Sub
        End If

        ' Val turns the company's eSocial parameter 1 into the responsible filial number, and
        ' non-numeric text gives 0. Parameter 630 of that filial is then read; when MontaSet
        ' reports a nonzero Retorno, "0" is used.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            lsConsiste = oParFil.FilConteudoParam
        Else
            lsConsiste = "0"
        End If

        ' The batch key is cut from the list text: characters 1–10 give the date and 14–21 the
        ' time, with three separator characters between them, as in "dd/mm/yyyy - hh:mm:ss". The
        ' count only feeds the progress bar.
        iNumRegistro = CR77Lib.ESO_ContaReg(Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1035_CARR_PUB", lsConsiste)

        ' Guards the division: with a count of 0, porc stays 0 and the bar stays at 0 until the
        ' final 100. With 4 records, porc is 25, so the bar shows 25, 50, 75 and 100.
        If iNumRegistro <> 0 Then porc = CDbl(100 / iNumRegistro)

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_S1035_CARR_PUB "
        ' The @ and $[ ] markers are left for oSQL.CR_Traduz, and only its generated text in
        ' CR_SQLGerado is executed.
        sSql = sSql & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
        sSql = sSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"

        ' Only the value "1" hides rows already marked "S". Any other value re-exports the whole
        ' batch, including marked rows.
        If lsConsiste = "1" Then
            sSql = sSql & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(sSql, False) Then
            rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' Translation failure shows error 1019 with the SQL and leaves before any recordset or
            ' progress window exists.
            iRetGeraXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' An empty batch leaves bImportaXML at False, so the summary shows the warning with an
        ' empty error list.
        If Not rs.EOF Then

            bImportaXML = True

            iContReg = 0
            ' Each record is marked as exported only after its file is built and signed. A record
            ' whose generation or signing fails stays unmarked and is selected again.
            Do While Not rs.EOF
                ' New objects for each row keep fields of the previous row's operation from
                ' carrying into this event.
                oEvento = New HGeraXML.NS_evtTabCarreira.eSocial
                oEvtTabCarreiraInfoCarreiraInclusao = New HGeraXML.NS_evtTabCarreira.EvtTabCarreiraInfoCarreiraInclusao
                oEvtTabCarreiraInfoCarreiraAlteracao = New HGeraXML.NS_evtTabCarreira.EvtTabCarreiraInfoCarreiraAlteracao
                oEvtTabCarreiraInfoCarreiraExclusao = New HGeraXML.NS_evtTabCarreira.EvtTabCarreiraInfoCarreiraExclusao

                iContReg = iContReg + 1

                ' Null columns become "" for text and 0 for numeric codes, so the event never
                ' receives DBNull.
                oEvento.evtTabCarreira.id = If(IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value)

                oEvento.evtTabCarreira.ideEvento.tpAmb = If(IsNull6(rs.Fields("tpAmb").Value), 0, rs.Fields("tpAmb").Value)
                oEvento.evtTabCarreira.ideEvento.procEmi = If(IsNull6(rs.Fields("procEmi").Value), 0, rs.Fields("procEmi").Value)
                oEvento.evtTabCarreira.ideEvento.verProc = If(IsNull6(rs.Fields("verProc").Value), "", rs.Fields("verProc").Value)

                oEvento.evtTabCarreira.ideEmpregador.tpInsc = If(IsNull6(rs.Fields("tpInscricao").Value), 0, rs.Fields("tpInscricao").Value)
                oEvento.evtTabCarreira.ideEmpregador.nrInsc = If(IsNull6(rs.Fields("nrInscricao").Value), "", rs.Fields("nrInscricao").Value)


                If rs.Fields("Operacao").Value = "I" Then
                    oEvtTabCarreiraInfoCarreiraInclusao.ideCarreira.codCarreira = If(IsNull6(rs.Fields("codCarreira").Value), "", rs.Fields("codCarreira").Value)
                    oEvtTabCarreiraInfoCarreiraInclusao.ideCarreira.iniValid = If(IsNull6(rs.Fields("dtIniValidade").Value), "", rs.Fields("dtIniValidade").Value)
                    ' For optional fields such as fimValid and leiCarr, both Null and "" become
                    ' Empty6. Required fields such as codCarreira get "" instead.
                    oEvtTabCarreiraInfoCarreiraInclusao.ideCarreira.fimValid = If(IsNull6(rs.Fields("dtFimValidade").Value), Empty6, If(rs.Fields("dtFimValidade").Value = "", Empty6, rs.Fields("dtFimValidade").Value))

                    oEvtTabCarreiraInfoCarreiraInclusao.dadosCarreira.dscCarreira = If(IsNull6(rs.Fields("dscCarreira").Value), "", rs.Fields("dscCarreira").Value)
                    oEvtTabCarreiraInfoCarreiraInclusao.dadosCarreira.leiCarr = If(IsNull6(rs.Fields("leiCarr").Value), Empty6, If(rs.Fields("leiCarr").Value = "", Empty6, rs.Fields("leiCarr").Value))

                    ' A non-null law date passes through ESO_Valida_Data before DoubleToDate6. A
                    ' Null date hands Empty6 to DoubleToDate6.
                    oEvtTabCarreiraInfoCarreiraInclusao.dadosCarreira.dtLeiCarr = DoubleToDate6(If(IsNull6(rs.Fields("dtLeiCarr").Value), Empty6, ESO_Valida_Data(rs.Fields("dtLeiCarr").Value)))

                    oEvtTabCarreiraInfoCarreiraInclusao.dadosCarreira.sitCarr = If(IsNull6(rs.Fields("sitCarr").Value), 0, rs.Fields("sitCarr").Value)

                    oEvento.EvtTabCarreira.infoCarreira.Item = oEvtTabCarreiraInfoCarreiraInclusao
                ElseIf rs.Fields("Operacao").Value = "A" Then
                    oEvtTabCarreiraInfoCarreiraAlteracao.ideCarreira.codCarreira = If(IsNull6(rs.Fields("codCarreira").Value), "", rs.Fields("codCarreira").Value)
                    oEvtTabCarreiraInfoCarreiraAlteracao.ideCarreira.iniValid = If(IsNull6(rs.Fields("dtIniValidade").Value), "", rs.Fields("dtIniValidade").Value)
                    oEvtTabCarreiraInfoCarreiraAlteracao.ideCarreira.fimValid = If(IsNull6(rs.Fields("dtFimValidade").Value), Empty6, If(rs.Fields("dtFimValidade").Value = "", Empty6, rs.Fields("dtFimValidade").Value))

                    oEvtTabCarreiraInfoCarreiraAlteracao.dadosCarreira.dscCarreira = If(IsNull6(rs.Fields("dscCarreira").Value), "", rs.Fields("dscCarreira").Value)
                    oEvtTabCarreiraInfoCarreiraAlteracao.dadosCarreira.leiCarr = If(IsNull6(rs.Fields("leiCarr").Value), Empty6, If(rs.Fields("leiCarr").Value = "", Empty6, rs.Fields("leiCarr").Value))

                    oEvtTabCarreiraInfoCarreiraAlteracao.dadosCarreira.dtLeiCarr = DoubleToDate6(If(IsNull6(rs.Fields("dtLeiCarr").Value), Empty6, ESO_Valida_Data(rs.Fields("dtLeiCarr").Value)))

                    oEvtTabCarreiraInfoCarreiraAlteracao.dadosCarreira.sitCarr = If(IsNull6(rs.Fields("sitCarr").Value), 0, rs.Fields("sitCarr").Value)

                    ' Only alterations carry novaValidade, read from the *NovaValidadeAlt columns,
                    ' with the same Null and "" rule for its end date.
                    oEvtTabCarreiraInfoCarreiraAlteracao.novaValidade.iniValid = If(IsNull6(rs.Fields("dtIniNovaValidadeAlt").Value), "", rs.Fields("dtIniNovaValidadeAlt").Value)
                    oEvtTabCarreiraInfoCarreiraAlteracao.novaValidade.fimValid = If(IsNull6(rs.Fields("dtFimNovaValidadeAlt").Value), Empty6, If(rs.Fields("dtFimNovaValidadeAlt").Value = "", Empty6, rs.Fields("dtFimNovaValidadeAlt").Value))

                    oEvento.EvtTabCarreira.infoCarreira.Item = oEvtTabCarreiraInfoCarreiraAlteracao
                ElseIf rs.Fields("Operacao").Value = "E" Then
                    ' Exclusions send only the identification and validity period.
                    oEvtTabCarreiraInfoCarreiraExclusao.ideCarreira.codCarreira = If(IsNull6(rs.Fields("codCarreira").Value), "", rs.Fields("codCarreira").Value)
                    oEvtTabCarreiraInfoCarreiraExclusao.ideCarreira.iniValid = If(IsNull6(rs.Fields("dtIniValidade").Value), "", rs.Fields("dtIniValidade").Value)
                    oEvtTabCarreiraInfoCarreiraExclusao.ideCarreira.fimValid = If(IsNull6(rs.Fields("dtFimValidade").Value), Empty6, If(rs.Fields("dtFimValidade").Value = "", Empty6, rs.Fields("dtFimValidade").Value))

                    oEvento.EvtTabCarreira.infoCarreira.Item = oEvtTabCarreiraInfoCarreiraExclusao
                End If


                ' This is checked for each record before that record is marked as exported.
                ' Leaving here skips the summary.
                If gCaminhoGeraXMLeSocial = "" Then
                    ' Rows earlier in the loop may already be marked exported by the time this
                    ' exit happens.
                    Call MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation)
                    rs.Close()
                    oProgresso.CR_Termina()
                    Exit Sub
                End If

                ' The output directory is created on first use when Dir6 finds no directory there.
                If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    Call MkDir(gCaminhoGeraXMLeSocial)
                End If

                oHGeraXML_ClsGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                ' GerarArquivo writes under CaminhoArquivo, and a return of 0 means success.
                ' Signing is attempted only after that.
                iRetGeraXML = oHGeraXML_ClsGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.esocial, oEvento)


                If iRetGeraXML = 0 Then
                    ' No separator is inserted between the directory and "S1035_", so
                    ' gCaminhoGeraXMLeSocial must end with one. For example, a path ending in "\"
                    ' with idEvento ID1 gives "...\S1035_ID1.xml".
                    iRetAssinaXML = oHAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1035_" & If(IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' The bar advances by porc per row, whether or not that row succeeded.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iContReg * porc)

                ' Each failure appends " idEvento - HGERA code" or " idEvento - HASSINA code" to
                ' sMsgErr. Any single failure turns the whole summary into the warning, even when
                ' other rows succeeded.
                If iRetGeraXML <> 0 Then
                    bImportaXML = False
                    sMsgErr = sMsgErr & " " & rs.Fields("idEvento").Value & " - HGERA " & iRetGeraXML
                ElseIf iRetAssinaXML <> 0 Then
                    bImportaXML = False
                    sMsgErr = sMsgErr & " " & rs.Fields("idEvento").Value & " - HASSINA " & iRetAssinaXML
                Else
                    sSql = ""
                    sSql = sSql & " UPDATE ESO_S1035_CARR_PUB SET "
                    sSql = sSql & " Exportado = $[S] "
                    sSql = sSql & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
                    sSql = sSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    ' The update is limited to this row's idEvento within the selected batch, so
                    ' other rows keep their flag.
                    sSql = sSql & " AND idEvento = $[" & rs.Fields("idEvento").Value & "]"

                    If oSQL.CR_Traduz(sSql, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    Else
                        ' A translation failure here stops the remaining rows. Rows marked before
                        ' it stay marked.
                        iRetGeraXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        rs.Close()
                        oProgresso.CR_Termina()
                        Exit Sub
                    End If
                End If

                rs.MoveNext()
            Loop
        End If


        ' DoEvents6 lets the progress window close and the form repaint before the modal message
        ' appears.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        DoEvents6()

        If bImportaXML Then
            Call MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation)
            ' The S-1035 generation control is updated only when every row was generated and
            ' signed.
            oModObj.CR_f77CtrGerEventoSet("S-1035")
        Else
            Call MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErr, vbExclamation)
        End If

        rs.Close()
        rs = Nothing

        Exit Sub

TrataErro:
        ' Any runtime error ends the run. Erl() is added to the message, and the recordset is
        ' closed only if it was opened and its State is not closed. Rows updated before the error
        ' keep their "S".
        iRetGeraXML = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        If Not rs Is Nothing Then
            If rs.State <> 0 Then rs.Close()
        End If
        ' The progress window is ended on the error path too, so it does not stay open after a
        ' failure.
        oProgresso.CR_Termina()
    End Sub
End Class
