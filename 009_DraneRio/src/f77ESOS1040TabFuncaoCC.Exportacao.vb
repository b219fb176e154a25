' Exports the function-table records generated for the batch selected in lstLista to signed XML
' files, one file per row. The click handler counts and queries the rows of ESO_S1040_TAB_FUNCAOCC
' for that date, time and company. For each row it fills a fresh event object whose inner item
' depends on the Operacao code, has ClsGeraXML write the file and ClsAssinaXML sign it, then flags
' the row as exported. FechaExportacao closes the recordset and the progress display on the early
' exits after the query and in the error handler.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS1040TabFuncaoCC
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Success is tracked across all rows in lRet, and failures are collected in sStrRet, so the
    ''' final message covers the whole batch. Rows that succeed before a failure stay marked as
    ''' exported.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        Dim iRetAssina As Short
        Dim iCont As Double
        Dim lRet As Boolean
        Dim sSQL As String = ""
        Dim rsGravacao As ADODB.Recordset
        Dim oEvtTabFuncao As Object = Nothing
        Dim oEvtTabFuncaoInfoFuncaoInclusao As HGeraXML.NS_evtTabFuncao.EvtTabFuncaoInfoFuncaoInclusao
        Dim oEvtTabFuncaoInfoFuncaoAlteracao As HGeraXML.NS_evtTabFuncao.EvtTabFuncaoInfoFuncaoAlteracao
        Dim oEvtTabFuncaoInfoFuncaoExclusao As HGeraXML.NS_evtTabFuncao.EvtTabFuncaoInfoFuncaoExclusao
        Dim GeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim AssinaXML As New HAssinaXML.ClsAssinaXML
        Dim iRet As Short
        Dim sStrRet As String = ""
        Dim Cont As Integer
        Dim iRad As Short
        Dim sPjt As String = ""

        On Error GoTo Trata_Erro

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' Without the export privilege the handler returns with no message and no further work.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.privExportacao, 0) Then Exit Sub

        ' Val turns a missing or non-numeric parameter into 0, so the filial lookup below then
        ' uses filial 0.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        Call oParFil.MontaSet()
        ' Any nonzero Retorno falls back to "0", which leaves out the unexported-only filter added
        ' to the query below.
        If oParFil.Retorno = 0 Then
            sPjt = oParFil.FilConteudoParam
        Else
            sPjt = "0"
        End If

        ' The selected list text carries the batch date in characters 1 to 10 and the time in
        ' characters 14 to 21. The same slices key the count, the query and each update.
        Cont = ESO_ContaReg(Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1040_TAB_FUNCAOCC", sPjt)
        ' iCont is the percentage per row: with 4 rows it is 25, so the bar reads 25, 50, 75 and
        ' 100. With no rows the division is skipped and iCont stays 0.
        If Not (Cont = 0) Then
            iCont = 100 / Cont
        End If

        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_S1040_TAB_FUNCAOCC "
        sSQL = sSQL & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        ' With any other parameter value, rows already flagged S are selected and exported again.
        If sPjt = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' CR_Traduz rewrites the @ and $[ ] markers into the SQL that is executed. If it fails,
        ' the error is shown and the handler ends before any progress display has started.
        If oSQL.CR_Traduz(sSQL, False) Then
            rsGravacao = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' lRet starts False, so an empty result falls through to the "no files generated" warning.
        If Not rsGravacao.EOF Then

            lRet = True
            iRad = 0

            Do While Not rsGravacao.EOF

                ' Fresh objects for each row keep the fields of an earlier row, or of another
                ' operation type, out of this row's XML.
                oEvtTabFuncao = New HGeraXML.NS_evtTabFuncao.eSocial
                oEvtTabFuncaoInfoFuncaoInclusao = New HGeraXML.NS_evtTabFuncao.EvtTabFuncaoInfoFuncaoInclusao
                oEvtTabFuncaoInfoFuncaoAlteracao = New HGeraXML.NS_evtTabFuncao.EvtTabFuncaoInfoFuncaoAlteracao
                oEvtTabFuncaoInfoFuncaoExclusao = New HGeraXML.NS_evtTabFuncao.EvtTabFuncaoInfoFuncaoExclusao
                iRad = iRad + 1

                'Identificação do Evento
                oEvtTabFuncao.EvtTabFuncao.Id = If(IsNull6(rsGravacao("idEvento").Value), "", rsGravacao("idEvento").Value)

                'ideEvento
                oEvtTabFuncao.EvtTabFuncao.ideEvento.tpAmb = If(IsNull6(rsGravacao("tpAmb").Value), 0, rsGravacao("tpAmb").Value)
                ' As above, a Null column becomes 0 for numeric fields and "" for text fields, so
                ' no Null reaches the XML object.
                oEvtTabFuncao.EvtTabFuncao.ideEvento.procEmi = If(IsNull6(rsGravacao("procEmi").Value), 0, rsGravacao("procEmi").Value)
                oEvtTabFuncao.EvtTabFuncao.ideEvento.verProc = If(IsNull6(rsGravacao("verProc").Value), "", rsGravacao("verProc").Value)

                'ideEmpregador
                oEvtTabFuncao.EvtTabFuncao.ideEmpregador.tpInsc = If(IsNull6(rsGravacao("tpInscricao").Value), 0, rsGravacao("tpInscricao").Value)
                oEvtTabFuncao.EvtTabFuncao.ideEmpregador.nrInsc = If(IsNull6(rsGravacao("nrInscricao").Value), "", rsGravacao("nrInscricao").Value)

                ' Operacao I, A and E choose inclusion, alteration or exclusion. Any other code
                ' assigns no item, yet the file is still generated.
                If rsGravacao("Operacao").Value = "I" Then

                    'ideFuncao
                    oEvtTabFuncaoInfoFuncaoInclusao.ideFuncao.codFuncao = If(IsNull6(rsGravacao("CodGratificacao").Value), "", rsGravacao("CodGratificacao").Value)
                    oEvtTabFuncaoInfoFuncaoInclusao.ideFuncao.iniValid = If(IsNull6(rsGravacao("dtIniValidade").Value), "", rsGravacao("dtIniValidade").Value)
                    ' End of validity is the only field where both Null and an empty string become
                    ' Empty6 instead of "".
                    oEvtTabFuncaoInfoFuncaoInclusao.ideFuncao.fimValid = If(IsNull6(rsGravacao("dtFimValidade").Value), Empty6, If(rsGravacao("dtFimValidade").Value = "", Empty6, rsGravacao("dtFimValidade").Value))
                    oEvtTabFuncaoInfoFuncaoInclusao.dadosFuncao.dscFuncao = If(IsNull6(rsGravacao("descFuncao").Value), "", rsGravacao("descFuncao").Value)
                    oEvtTabFuncaoInfoFuncaoInclusao.dadosFuncao.codCBO = If(IsNull6(rsGravacao("CodCBO").Value), "", rsGravacao("CodCBO").Value)

                    oEvtTabFuncao.EvtTabFuncao.infoFuncao.Item = oEvtTabFuncaoInfoFuncaoInclusao

                ElseIf rsGravacao("Operacao").Value = "A" Then
                    'ideFuncao
                    oEvtTabFuncaoInfoFuncaoAlteracao.ideFuncao.codFuncao = If(IsNull6(rsGravacao("CodGratificacao").Value), "", rsGravacao("CodGratificacao").Value)
                    oEvtTabFuncaoInfoFuncaoAlteracao.ideFuncao.iniValid = If(IsNull6(rsGravacao("dtIniValidade").Value), "", rsGravacao("dtIniValidade").Value)
                    oEvtTabFuncaoInfoFuncaoAlteracao.ideFuncao.fimValid = If(IsNull6(rsGravacao("dtFimValidade").Value), Empty6, If(rsGravacao("dtFimValidade").Value = "", Empty6, rsGravacao("dtFimValidade").Value))
                    'dadosFuncao
                    oEvtTabFuncaoInfoFuncaoAlteracao.dadosFuncao.dscFuncao = If(IsNull6(rsGravacao("descFuncao").Value), "", rsGravacao("descFuncao").Value)
                    oEvtTabFuncaoInfoFuncaoAlteracao.dadosFuncao.codCBO = If(IsNull6(rsGravacao("CodCBO").Value), "", rsGravacao("CodCBO").Value)
                    'novaValidade
                    oEvtTabFuncaoInfoFuncaoAlteracao.novaValidade.iniValid = If(IsNull6(rsGravacao("dtIniNovaValidadeAlt").Value), "", rsGravacao("dtIniNovaValidadeAlt").Value)
                    oEvtTabFuncaoInfoFuncaoAlteracao.novaValidade.fimValid = If(IsNull6(rsGravacao("dtFimNovaValidadeAlt").Value), Empty6, If(rsGravacao("dtFimNovaValidadeAlt").Value = "", Empty6, rsGravacao("dtFimNovaValidadeAlt").Value))

                    oEvtTabFuncao.EvtTabFuncao.infoFuncao.Item = oEvtTabFuncaoInfoFuncaoAlteracao

                ElseIf rsGravacao("Operacao").Value = "E" Then

                    ' Exclusion sends only the identification, with no dadosFuncao.
                    oEvtTabFuncaoInfoFuncaoExclusao.ideFuncao.codFuncao = If(IsNull6(rsGravacao("CodGratificacao").Value), "", rsGravacao("CodGratificacao").Value)
                    oEvtTabFuncaoInfoFuncaoExclusao.ideFuncao.iniValid = If(IsNull6(rsGravacao("dtIniValidade").Value), "", rsGravacao("dtIniValidade").Value)
                    oEvtTabFuncaoInfoFuncaoExclusao.ideFuncao.fimValid = If(IsNull6(rsGravacao("dtFimValidade").Value), Empty6, If(rsGravacao("dtFimValidade").Value = "", Empty6, rsGravacao("dtFimValidade").Value))

                    oEvtTabFuncao.EvtTabFuncao.infoFuncao.Item = oEvtTabFuncaoInfoFuncaoExclusao

                End If

                ' This is checked for each row before that row's update. Leaving here skips the
                ' summary message.
                If gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                    FechaExportacao(rsGravacao)
                    Exit Sub
                End If

                ' Dir6 returns "" when the folder does not exist, so the folder is created before
                ' the first file is written. MkDir creates only the last level, so the parent must
                ' already exist.
                If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    MkDir(gCaminhoGeraXMLeSocial)
                End If

                'GERA ARQUIVO
                GeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                ' A nonzero return skips signing, and the code is reported in the summary with the
                ' HGERA tag.
                iRet = GeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hS_1040, oEvtTabFuncao)

                'ASSINA o ARQUIVO
                If iRet = 0 Then

                    ' The file name is rebuilt from the same folder and idEvento. The folder is
                    ' appended directly, with no separator added, so the parameter must end with
                    ' one.
                    iRetAssina = AssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1040_" & If(IsNull6(rsGravacao("idEvento").Value), "", rsGravacao("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)

                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress is set after each row as the row number times iCont: the third of four
                ' rows gives 75.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iRad * iCont)

                ' iRetAssina is read only when generation returned 0, which is exactly when it was
                ' just assigned for this row.
                If iRet <> 0 Then
                    lRet = False
                    sStrRet = sStrRet & " " & rsGravacao("idEvento").Value & " - HGERA " & iRet
                ElseIf iRetAssina <> 0 Then
                    lRet = False
                    sStrRet = sStrRet & " " & rsGravacao("idEvento").Value & " - HASSINA " & iRetAssina
                Else
                    ' The row is marked S only after its file is generated and signed, so a
                    ' failed row is picked up by a later export.
                    sSQL = ""
                    sSQL = sSQL & " UPDATE ESO_S1040_TAB_FUNCAOCC SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    ' The idEvento condition limits the update to the current row within the
                    ' batch.
                    sSQL = sSQL & " AND idEvento = $[" & rsGravacao("idEvento").Value & "]"

                    If oSQL.CR_Traduz(sSQL, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    Else
                        ' A failed translation here ends the whole export, so later rows stay
                        ' unexported and no summary is shown.
                        iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        FechaExportacao(rsGravacao)
                        Exit Sub
                    End If
                End If
                rsGravacao.MoveNext()
            Loop

        End If

        ' Forces the bar to 100 even when the query returned no rows.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        DoEvents6()

        ' Only a fully successful batch shows the folder and calls CR_f77CtrGerEventoSet for
        ' S-1040. A single failure shows the collected id and code pairs instead.
        If lRet Then
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            Call oModObj.CR_f77CtrGerEventoSet("S-1040")
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sStrRet, MsgBoxStyle.Exclamation)
        End If

        rsGravacao.Close()
        rsGravacao = Nothing

        Exit Sub

Trata_Erro:
        ' The caption includes Erl(), and the handler then releases the recordset and the progress
        ' display through FechaExportacao.
        iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        FechaExportacao(rsGravacao)

    End Sub

    ''' <summary>
    ''' Shared cleanup for early exits: it closes the recordset through FechaRecordset and then ends
    ''' the progress display.
    ''' </summary>
    Private Sub FechaExportacao(ByVal rs As ADODB.Recordset)
        FechaRecordset(rs)
        oProgresso.CR_Termina()
    End Sub

End Class
