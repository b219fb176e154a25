' Turns the cargo rows of one selected generation batch in ESO_S1030_TAB_CARGO into signed eSocial
' S-1030 XML files, one file per row. The click handler takes the batch date and time from the
' selected list entry and loads the matching rows. It maps each row onto a freshly built
' NS_evtTabCargo event according to its Operacao code, writes the file with ClsGeraXML and signs
' it with ClsAssinaXML, using the shared export path and certificate values. A row is flagged
' Exportado = S only after both steps succeed, and filial parameter 630 decides whether rows
' already flagged are skipped. Progress is reported through oProgresso, and a final message lists
' the events that failed.
Imports HGeraXML
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support

Partial Class f77ESOS1030TabCargos
    Inherits VBLibrary.VB6Form

    '*******************************************************************************
    'Início do Evento assinado XML
    '*******************************************************************************
    '*******************************************************************************
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        '*******************************************************************************

        Dim sSql As String
        ' Stays Nothing until the SELECT runs, which is why the error handler checks for Nothing
        ' before closing it.
        Dim rsGeral As ADODB.Recordset
        ' Declared as Object, so calls such as oEvento.EvtTabCargo are late-bound and their member
        ' names are only checked at run time.
        Dim oEvento As Object = Nothing
        Dim oTabCargoInfoCargoInclusao As NS_evtTabCargo.EvtTabCargoInfoCargoInclusao
        Dim oTabCargoInfoCargoAlteracao As NS_evtTabCargo.EvtTabCargoInfoCargoAlteracao
        Dim oTabCargoInfoCargoExclusao As NS_evtTabCargo.EvtTabCargoInfoCargoExclusao
        Dim oClsGeraXML As New NS_ClsGeraXML.ClsGeraXML
        Dim oClsAssinaXML As New HAssinaXML.ClsAssinaXML

        ' Holds the generation result, but it is also reused for the return value of the error
        ' dialogs.
        Dim iRet As Short
        Dim iRetAssin As Short

        ' The progress percentage added per event, set once the rows have been counted.
        Dim dPerc As Double
        Dim iCont As Integer
        ' Set True once the batch has rows and set False by any failed row, so it stays True only
        ' if every row was generated and signed.
        Dim bRegGerados As Boolean
        Dim iCtdEvento As Short
        ' Collects one " id - HGERA code" or " id - HASSINA code" entry for each failed event, for
        ' the final warning.
        Dim sMsgEventosNGerados As String
        Dim sSolicAmb As String

        ' Any run-time error jumps to Erro_Cmd, which closes the recordset and ends the progress
        ' display.
        On Error GoTo Erro_Cmd

        Me.MousePointer = 0
        sMsgEventosNGerados = ""

        'Privilégio de Acesso a Rotina
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, crEnumPrivilegios.crPrivProcessamento, 0) = False Then
            ' Without the processing privilege the routine does nothing further.
            Exit Sub
        End If

        'preenche Filial e busca o Parâmetro 630 para análise de situação atípica para algum evento
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        ' Retorno 0 means parameter 630 was found; otherwise "0" is used, which keeps already
        ' exported rows in the selection.
        If oParFil.Retorno = 0 Then
            sSolicAmb = oParFil.FilConteudoParam
        Else
            sSolicAmb = "0"
        End If

        ' The list entry holds the batch date in its first 10 characters and the time in
        ' characters 14 to 21, and the same slices are used in every query below.
        iCont = ESO_ContaReg(Left(Me.lstLista.Text, 10), Mid(Me.lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1030_TAB_CARGO", sSolicAmb)
        ' For example, 4 rows give 25 per event, so the bar reads 25, 50, 75 and 100; with no rows
        ' dPerc stays 0.
        If iCont <> 0 Then dPerc = (100 / iCont)

        'Ler Tabela 
        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_S1030_TAB_CARGO "
        ' The @ and $[...] markers are not final SQL, because CR_Traduz rewrites them into
        ' CR_SQLGerado before execution.
        sSql = sSql & " WHERE DataGeracao = @" & Left(Me.lstLista.Text, 10)
        sSql = sSql & " AND HoraGeracao = $[" & Mid(Me.lstLista.Text, 14, 8) & "]"
        sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        ' With parameter 630 set to "1", rows already flagged S are left out, so only new or
        ' failed rows are exported.
        If sSolicAmb = "1" Then
            sSql = sSql & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(sSql, False) Then
            rsGeral = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' If the query cannot be translated, the error is shown and nothing is exported.
            iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' With no rows, bRegGerados stays False and the run ends with the no-files warning and an
        ' empty list of failures.
        If Not rsGeral.EOF Then

            bRegGerados = True 'há registros a serem gerados
            iCtdEvento = 0

            While Not rsGeral.EOF

                'Atualiza indicador de eSocial enviado
                sSql = ""
                ' The record is marked exported only after its XML is built and signed, so a
                ' later run with parameter 630 set to "1" reads it again if its file failed.
                sSql = sSql & " UPDATE ESO_S1030_TAB_CARGO SET "
                sSql = sSql & " Exportado = $[S] "
                sSql = sSql & " WHERE DataGeracao = @" & Left(Me.lstLista.Text, 10)
                sSql = sSql & " AND HoraGeracao = $[" & Mid(Me.lstLista.Text, 14, 8) & "]"
                sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"

                ' The extra idEvento condition limits the flag to the current event within the
                ' batch.
                sSql = sSql & " AND idEvento = $[" & rsGeral.Fields("idEvento").Value & "]"

                ' New objects for every row keep values, such as the cargoPublico group, from
                ' carrying over from the previous row.
                oEvento = New NS_evtTabCargo.eSocial
                oTabCargoInfoCargoInclusao = New NS_evtTabCargo.EvtTabCargoInfoCargoInclusao
                oTabCargoInfoCargoExclusao = New NS_evtTabCargo.EvtTabCargoInfoCargoExclusao
                oTabCargoInfoCargoAlteracao = New NS_evtTabCargo.EvtTabCargoInfoCargoAlteracao

                iCtdEvento = iCtdEvento + 1

                ' The event id also names the output file that is passed to the signer below.
                oEvento.EvtTabCargo.Id = If(IsNull6(rsGeral.Fields("idEvento").Value), "", rsGeral.Fields("idEvento").Value)

                ' Null identification values become 0 or an empty string rather than stopping the
                ' run.
                oEvento.EvtTabCargo.ideEvento.tpAmb = If(IsNull6(rsGeral.Fields("tpAmb").Value), 0, rsGeral.Fields("tpAmb").Value)
                oEvento.EvtTabCargo.ideEvento.procEmi = If(IsNull6(rsGeral.Fields("procEmi").Value), 0, rsGeral.Fields("procEmi").Value)
                oEvento.EvtTabCargo.ideEvento.verProc = If(IsNull6(rsGeral.Fields("verProc").Value), "", rsGeral.Fields("verProc").Value)

                'IDE Empregador
                oEvento.EvtTabCargo.ideEmpregador.tpInsc = If(IsNull6(rsGeral.Fields("tpInscricao").Value), 0, rsGeral.Fields("tpInscricao").Value)
                oEvento.EvtTabCargo.ideEmpregador.nrInsc = If(IsNull6(rsGeral.Fields("nrInscricao").Value), "", rsGeral.Fields("nrInscricao").Value)

                ' A row whose Operacao is none of I, A or E leaves infoCargo.Item unassigned but
                ' still goes on to generation and signing.
                If rsGeral.Fields("Operacao").Value = "I" Then 'INCLUSAO
                    oTabCargoInfoCargoInclusao.ideCargo.codCargo() = If(IsNull6(rsGeral.Fields("CodCargo").Value), "", rsGeral.Fields("CodCargo").Value)
                    oTabCargoInfoCargoInclusao.ideCargo.iniValid() = If(IsNull6(rsGeral.Fields("dtIniValidade").Value), "", rsGeral.Fields("dtIniValidade").Value)
                    ' A null or empty end date becomes Empty6, and any other value is copied as it
                    ' is.
                    oTabCargoInfoCargoInclusao.ideCargo.fimValid() = If(IsNull6(rsGeral.Fields("dtFimValidade").Value), Empty6, If(rsGeral.Fields("dtFimValidade").Value = "", Empty6, rsGeral.Fields("dtFimValidade").Value))

                    oTabCargoInfoCargoInclusao.dadosCargo.nmCargo() = If(IsNull6(rsGeral.Fields("descCargo").Value), "", rsGeral.Fields("descCargo").Value)
                    ' The CBO code is trimmed, so padded database values are written without
                    ' blanks.
                    oTabCargoInfoCargoInclusao.dadosCargo.codCBO = If(IsNull6(rsGeral.Fields("CodCBO").Value), "", Trim(rsGeral.Fields("CodCBO").Value))

                    'Verifica se existe o grupo cargoPublico
                    If Not IsNull6(rsGeral.Fields("acumCargo").Value) AndAlso rsGeral.Fields("acumCargo").Value <> 0 Then
                        oTabCargoInfoCargoInclusao.dadosCargo.cargoPublico.acumCargo() = If(IsNull6(rsGeral.Fields("acumCargo").Value), 0, rsGeral.Fields("acumCargo").Value)
                        oTabCargoInfoCargoInclusao.dadosCargo.cargoPublico.contagemEsp() = If(IsNull6(rsGeral.Fields("contagemEsp").Value), 0, rsGeral.Fields("contagemEsp").Value)
                        ' A value of "1" becomes "S", any other non-null value becomes "N", and
                        ' null becomes an empty string.
                        oTabCargoInfoCargoInclusao.dadosCargo.cargoPublico.dedicExcl() = If(IsNull6(rsGeral.Fields("dedicExcl").Value), "", If(rsGeral.Fields("dedicExcl").Value = "1", "S", "N"))
                        oTabCargoInfoCargoInclusao.dadosCargo.cargoPublico.leiCargo.nrLei = If(IsNull6(rsGeral.Fields("NrLei").Value), "", rsGeral.Fields("NrLei").Value)
                        ' The law date goes through ESO_Valida_Data and then DoubleToDate6, and a
                        ' null date passes Empty6 instead.
                        oTabCargoInfoCargoInclusao.dadosCargo.cargoPublico.leiCargo.dtLei() = DoubleToDate6(If(IsNull6(rsGeral.Fields("dtLei").Value), Empty6, ESO_Valida_Data(rsGeral.Fields("dtLei").Value))) 'Formata a data
                        oTabCargoInfoCargoInclusao.dadosCargo.cargoPublico.leiCargo.sitCargo() = If(IsNull6(rsGeral.Fields("sitCargo").Value), 0, rsGeral.Fields("sitCargo").Value)
                    Else
                        oTabCargoInfoCargoInclusao.dadosCargo.cargoPublico() = Nothing
                    End If

                    'INCLUSAO
                    oEvento.EvtTabCargo.infoCargo.Item = oTabCargoInfoCargoInclusao

                ElseIf rsGeral.Fields("Operacao").Value = "A" Then 'ALTERACAO

                    oTabCargoInfoCargoAlteracao.ideCargo.codCargo() = If(IsNull6(rsGeral.Fields("CodCargo").Value), "", rsGeral.Fields("CodCargo").Value)
                    oTabCargoInfoCargoAlteracao.ideCargo.iniValid() = If(IsNull6(rsGeral.Fields("dtIniValidade").Value), "", rsGeral.Fields("dtIniValidade").Value)
                    oTabCargoInfoCargoAlteracao.ideCargo.fimValid() = If(IsNull6(rsGeral.Fields("dtFimValidade").Value), Empty6, If(rsGeral.Fields("dtFimValidade").Value = "", Empty6, rsGeral.Fields("dtFimValidade").Value))

                    oTabCargoInfoCargoAlteracao.dadosCargo.nmCargo() = If(IsNull6(rsGeral.Fields("descCargo").Value), "", rsGeral.Fields("descCargo").Value)
                    oTabCargoInfoCargoAlteracao.dadosCargo.codCBO = If(IsNull6(rsGeral.Fields("CodCBO").Value), "", Trim(rsGeral.Fields("CodCBO").Value))

                    'Verifica se existe o grupo cargoPublico
                    If Not IsNull6(rsGeral.Fields("acumCargo").Value) AndAlso rsGeral.Fields("acumCargo").Value <> 0 Then
                        oTabCargoInfoCargoAlteracao.dadosCargo.cargoPublico.acumCargo() = If(IsNull6(rsGeral.Fields("acumCargo").Value), 0, rsGeral.Fields("acumCargo").Value)
                        oTabCargoInfoCargoAlteracao.dadosCargo.cargoPublico.contagemEsp() = If(IsNull6(rsGeral.Fields("contagemEsp").Value), 0, rsGeral.Fields("contagemEsp").Value)
                        oTabCargoInfoCargoAlteracao.dadosCargo.cargoPublico.dedicExcl() = If(IsNull6(rsGeral.Fields("dedicExcl").Value), "", If(rsGeral.Fields("dedicExcl").Value = "1", "S", "N"))
                        oTabCargoInfoCargoAlteracao.dadosCargo.cargoPublico.leiCargo.nrLei = If(IsNull6(rsGeral.Fields("NrLei").Value), "", rsGeral.Fields("NrLei").Value)
                        oTabCargoInfoCargoAlteracao.dadosCargo.cargoPublico.leiCargo.dtLei() = DoubleToDate6(If(IsNull6(rsGeral.Fields("dtLei").Value), Empty6, ESO_Valida_Data(rsGeral.Fields("dtLei").Value))) 'Formata a data
                        oTabCargoInfoCargoAlteracao.dadosCargo.cargoPublico.leiCargo.sitCargo() = If(IsNull6(rsGeral.Fields("sitCargo").Value), 0, rsGeral.Fields("sitCargo").Value)

                    Else
                        oTabCargoInfoCargoAlteracao.dadosCargo.cargoPublico() = Nothing
                    End If

                    ' Only an alteration carries novaValidade, the new validity period, with the
                    ' same null and empty handling as ideCargo.
                    oTabCargoInfoCargoAlteracao.novaValidade.iniValid = If(IsNull6(rsGeral.Fields("dtIniNovaValidadeAlt").Value), "", rsGeral.Fields("dtIniNovaValidadeAlt").Value)
                    oTabCargoInfoCargoAlteracao.novaValidade.fimValid = If(IsNull6(rsGeral.Fields("dtFimNovaValidadeAlt").Value), Empty6, If(rsGeral.Fields("dtFimNovaValidadeAlt").Value = "", Empty6, rsGeral.Fields("dtFimNovaValidadeAlt").Value))

                    oEvento.EvtTabCargo.infoCargo.Item = oTabCargoInfoCargoAlteracao

                ElseIf rsGeral.Fields("Operacao").Value = "E" Then 'EXCLUSAO

                    ' An exclusion sends only the cargo code and its validity period.
                    oTabCargoInfoCargoExclusao.ideCargo.codCargo() = If(IsNull6(rsGeral.Fields("CodCargo").Value), "", rsGeral.Fields("CodCargo").Value)
                    oTabCargoInfoCargoExclusao.ideCargo.iniValid() = If(IsNull6(rsGeral.Fields("dtIniValidade").Value), "", rsGeral.Fields("dtIniValidade").Value)
                    oTabCargoInfoCargoExclusao.ideCargo.fimValid() = If(IsNull6(rsGeral.Fields("dtFimValidade").Value), Empty6, If(rsGeral.Fields("dtFimValidade").Value = "", Empty6, rsGeral.Fields("dtFimValidade").Value))

                    'EXCLUSAO
                    oEvento.EvtTabCargo.infoCargo.Item = oTabCargoInfoCargoExclusao

                End If

                'Verifica se o diretorio de exportações foi informado no parâmetro de Empresa

                If gCaminhoGeraXMLeSocial = "" Then
                    ' A missing export path stops the whole run, but rows already processed in
                    ' this run keep their Exportado flag.
                    Call MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                    rsGeral.Close()
                    oProgresso.CR_Termina()
                    Exit Sub
                End If

                ' The folder is created when Dir6 does not find it as a directory.
                If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    MkDir(gCaminhoGeraXMLeSocial)
                End If

                ' The sign path below is this string joined directly with "S1030_", so it needs a
                ' trailing separator; an id of ABC gives the path plus S1030_ABC.xml.
                oClsGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial


                'Geração de XML eSocial Ambiente
                iRet = oClsGeraXML.GerarArquivo(32, oEvento)

                'Geração de XML eSocial Ambiente e assinatura de XML
                If iRet = 0 Then
                    'Aqui efetua assinatura do XML montado

                    iRetAssin = oClsAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1030_" & If(IsNull6(rsGeral.Fields("idEvento").Value), "", rsGeral.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If

                ' Progress is updated after each row's generation attempt, whether that attempt
                ' succeeded or failed.
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iCtdEvento * dPerc)

                ' A generation error is recorded before a signing error, so a row is listed at
                ' most once.
                If iRet <> 0 Then 'Erro de Geração
                    bRegGerados = False
                    sMsgEventosNGerados = sMsgEventosNGerados & " " & rsGeral.Fields("idEvento").Value & " - HGERA " & iRet

                ElseIf iRetAssin <> 0 Then 'Erro de assinatura
                    bRegGerados = False
                    sMsgEventosNGerados = sMsgEventosNGerados & " " & rsGeral.Fields("idEvento").Value & " - HASSINA " & iRetAssin

                End If

                ' The UPDATE built at the top of the loop runs only here, after both generation
                ' and signing return 0.
                If iRet = 0 AndAlso iRetAssin = 0 Then
                    If oSQL.CR_Traduz(sSql, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    Else
                        ' A translation failure here ends the run, leaving the remaining rows
                        ' unflagged.
                        iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        rsGeral.Close()
                        oProgresso.CR_Termina()
                        Exit Sub
                    End If
                End If


                rsGeral.MoveNext()

            End While
        End If

        ' The bar is forced to 100 in case the per-row steps did not add up to exactly 100.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()

        DoEvents6()

        ' The success message and the S-1030 generation-control update need rows to exist and
        ' every one of them to have succeeded.
        If bRegGerados = True Then
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            'Atualiza o controle de Geração XML
            Call oModObj.CR_f77CtrGerEventoSet("S-1030")
        Else
            ' The warning lists the failed events collected during the loop.
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgEventosNGerados, MsgBoxStyle.Exclamation)
        End If

        rsGeral.Close()
        rsGeral = Nothing

        Exit Sub

Erro_Cmd:
        ' State <> 0 means the recordset is still open, so the handler closes it only in that case
        ' before reporting the error.
        If rsGeral IsNot Nothing AndAlso rsGeral.State <> 0 Then rsGeral.Close()
        rsGeral = Nothing
        oProgresso.CR_Termina()
        iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
        Exit Sub
        Resume

    End Sub
    '*******************************************************************************
    'Fim do Evento EFD-Sociais
    '*******************************************************************************
End Class
