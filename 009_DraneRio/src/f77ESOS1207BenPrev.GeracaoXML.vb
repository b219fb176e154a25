' Turns the S-1207 benefit records of the generation date and time picked in lstLista into one
' signed eSocial XML file per record. pGeraXML1207 reads the header rows of ESO_S1207_BEN_PREV.
' For each one it reads the distinct payment groups in ESO_S1207_BEN_PREV_REC and each group's
' item rows in ESO_S1207_BEN_PREV_REC_ITENS, building an eSocial object that HGeraXML writes and
' HAssinaXML signs. Records whose file was generated and signed are marked Exportado = S, and
' failures are gathered into one closing message. pFechaRecordsets closes the three recordsets
' before the later early exits and from the error handler.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support

Partial Friend Class f77ESOS1207BenPrev
    Inherits VBLibrary.VB6Form

#Region "Declarações Gerais"
#End Region

#Region "Métodos e Funções Relacionados ao Formulário"
    ''' <summary>
    ''' Reads the batch key from lstLista.Text: characters 1 to 10 give DataGeracao and characters
    ''' 14 to 21 give HoraGeracao. The same slices are reused in the final UPDATE, so the selected
    ''' item must not change while this runs.
    ''' </summary>
    Private Sub pGeraXML1207()
        On Error GoTo Trata_Erro

        Dim dmDev() As HGeraXML.NS_evtBenPrRP.EvtBenPrRPDmDev
        Dim itens() As HGeraXML.NS_evtBenPrRP.EvtBenPrRPDmDevItens
        Dim sSQL As String = ""
        Dim rsTab As ADODB.Recordset
        Dim rsTab1 As ADODB.Recordset
        Dim rsTab2 As ADODB.Recordset
        Dim eSocial1207 As Object = Nothing
        Dim oAssinar As New HAssinaXML.ClsAssinaXML
        Dim oGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim iRetFuncao As Short
        Dim iRetAssinatura As Short
        Dim sMtrcEmi As String = ""
        Dim iQtdReg As Integer
        Dim divCarga As Double
        Dim pContador As Short
        Dim pogerou As Boolean
        Dim sExportado As String = ""

        'Consulta de Acesso a Rotina
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivPodeConsultar, 0) = False Then
            Exit Sub
        End If

        ' The responsible filial comes from company eSocial parameter 1 and is used only to look
        ' up filial parameter 630 below.
        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630

        oParFil.MontaSet()

        ' Retorno 0 means the parameter was found. Otherwise sExportado falls back to "0", and the
        ' query then also returns rows already marked as exported.
        If oParFil.Retorno = 0 Then
            sExportado = oParFil.FilConteudoParam
        Else
            sExportado = "0"
        End If

        ' The count only scales the progress bar and does not limit how many rows are processed.
        iQtdReg = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1207_BEN_PREV", sExportado)

        ' With zero rows divCarga stays 0, so there is no division by zero. With 4 rows it is 25,
        ' and after the third record the bar shows 3 * 25 = 75.
        If iQtdReg <> 0 Then
            divCarga = 100 / iQtdReg
        End If

        sSQL = ""
        ' The @, % and $[...] markers are read by oSQL.CR_Traduz, and only the SQL it returns in
        ' CR_SQLGerado is executed.
        sSQL = sSQL & " SELECT * FROM ESO_S1207_BEN_PREV "
        sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[S-1207]"

        If sExportado = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If Not oSQL.CR_Traduz(sSQL, False) Then
            iRetFuncao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        Else
            rsTab = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        End If

        If rsTab.EOF = False Then
            ' pogerou is set only when at least one header row exists and is cleared by any
            ' generation or signing failure. With no rows it stays False and the "no files"
            ' message is shown.
            pogerou = True
            pContador = 0
            Do While Not rsTab.EOF

                ' A new eSocial object is created for each record, so a record without payment
                ' groups never carries over the dmDev of the previous one.
                eSocial1207 = New HGeraXML.NS_evtBenPrRP.eSocial
                pContador = pContador + 1

                ' Rubricas Código 1207
                eSocial1207.evtBenPrRP.id = If(IsNull6(rsTab.Fields("idEvento").Value), "", rsTab.Fields("idEvento").Value)

                ' A null indRetificacao is sent as 0.
                eSocial1207.evtBenPrRP.ideEvento.indRetif = If(IsNull6(rsTab.Fields("indRetificacao").Value), 0, rsTab.Fields("indRetificacao").Value)

                ' The receipt number is filled only when indRetificacao is 2. The null test comes
                ' first, and AndAlso skips the comparison on null.
                If (Not IsNull6(rsTab.Fields("indRetificacao").Value)) AndAlso rsTab.Fields("indRetificacao").Value = 2 Then
                    eSocial1207.evtBenPrRP.ideEvento.nrRecibo = If(IsNull6(rsTab.Fields("nrRecibo").Value), "", rsTab.Fields("nrRecibo").Value)
                Else
                    eSocial1207.evtBenPrRP.ideEvento.nrRecibo = Empty6
                End If

                eSocial1207.evtBenPrRP.ideEvento.indApuracao = If(IsNull6(rsTab.Fields("indApuracao").Value), 0, rsTab.Fields("indApuracao").Value)

                eSocial1207.evtBenPrRP.ideEvento.perApur = If(IsNull6(rsTab.Fields("perApuracao").Value), "", rsTab.Fields("perApuracao").Value)

                eSocial1207.evtBenPrRP.ideEvento.tpAmb = If(IsNull6(rsTab.Fields("tpAmb").Value), 0, rsTab.Fields("tpAmb").Value)

                eSocial1207.evtBenPrRP.ideEvento.procEmi = If(IsNull6(rsTab.Fields("procEmi").Value), 0, rsTab.Fields("procEmi").Value)

                eSocial1207.evtBenPrRP.ideEvento.verProc = If(IsNull6(rsTab.Fields("verProc").Value), "", rsTab.Fields("verProc").Value)

                eSocial1207.evtBenPrRP.ideEmpregador.tpInsc = If(IsNull6(rsTab.Fields("tpInscricao").Value), 0, rsTab.Fields("tpInscricao").Value)

                eSocial1207.evtBenPrRP.ideEmpregador.nrInsc = If(IsNull6(rsTab.Fields("nrInscricao").Value), "", rsTab.Fields("nrInscricao").Value)

                eSocial1207.evtBenPrRP.ideBenef.cpfBenef = If(IsNull6(rsTab.Fields("cpfTrab").Value), "", rsTab.Fields("cpfTrab").Value)

                'Rubrica relacioanda ao benefiiário - DMDEV
                sSQL = ""
                ' DISTINCT gives one dmDev entry per tpBenef, nrBenef and ideRecPgto combination.
                ' The filter keys come from the current header row.
                sSQL = sSQL & " SELECT DISTINCT tpBenef, nrBenef, ideRecPgto "
                sSQL = sSQL & " FROM ESO_S1207_BEN_PREV_REC "
                sSQL = sSQL & " WHERE DataGeracao = @" & rsTab.Fields("DataGeracao").Value
                sSQL = sSQL & " AND HoraGeracao = $[" & rsTab.Fields("HoraGeracao").Value & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & rsTab.Fields("CodEmpresa").Value & "]"
                sSQL = sSQL & " AND CpfTrab = $[" & rsTab.Fields("cpfTrab").Value & "]"
                sSQL = sSQL & " AND Competencia = %" & rsTab.Fields("Competencia").Value
                sSQL = sSQL & " ORDER BY tpBenef , nrBenef, ideRecPgto"

                If Not oSQL.CR_Traduz(sSQL, False) Then
                    iRetFuncao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    pFechaRecordsets(rsTab, rsTab1, rsTab2)
                    Exit Sub
                Else
                    rsTab1 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                End If

                If rsTab1.EOF = False Then

                    ' Each group row grows dmDev by one and fills the slot found through UBound6.
                    Redim6(dmDev, 0, 0)

                    Do While Not rsTab1.EOF

                        RedimPreserve6(dmDev, 0, UBound6(dmDev, 1) + 1)

                        dmDev(UBound6(dmDev, 1)).tpBenef = Val(If(IsNull6(rsTab1.Fields("tpBenef").Value), 0, rsTab1.Fields("tpBenef").Value))
                        dmDev(UBound6(dmDev, 1)).nrBenefic = If(IsNull6(rsTab1.Fields("nrBenef").Value), "", rsTab1.Fields("nrBenef").Value)
                        dmDev(UBound6(dmDev, 1)).ideDmDev = If(IsNull6(rsTab1.Fields("ideRecPgto").Value), "", rsTab1.Fields("ideRecPgto").Value)

                        'Busca itens rubricas
                        sSQL = ""
                        sSQL = sSQL & " SELECT * FROM ESO_S1207_BEN_PREV_REC_ITENS "
                        sSQL = sSQL & " WHERE DataGeracao = @" & rsTab.Fields("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & rsTab.Fields("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & rsTab.Fields("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND CpfTrab = $[" & rsTab.Fields("cpfTrab").Value & "]"
                        ' Item rows are matched to the group by ideRecPgto together with the
                        ' header keys, not by tpBenef or nrBenef.
                        sSQL = sSQL & " AND ideRecPgto = $[" & rsTab1.Fields("ideRecPgto").Value & "]"
                        sSQL = sSQL & " AND Competencia = %" & rsTab.Fields("Competencia").Value
                        sSQL = sSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto, codRubr "

                        'Executa a query
                        If Not oSQL.CR_Traduz(sSQL, False) Then
                            iRetFuncao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            pFechaRecordsets(rsTab, rsTab1, rsTab2)
                            Exit Sub
                        Else
                            rsTab2 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                        End If

                        ' itens is shared by every dmDev entry and is reset for each entry
                        ' before its item rows are read.
                        Redim6(itens, 0, 0)

                        If rsTab2.EOF = False Then

                            Do While Not rsTab2.EOF

                                RedimPreserve6(itens, 0, UBound6(itens, 1) + 1)

                                itens(UBound6(itens, 1)).codRubr = If(IsNull6(rsTab2.Fields("codRubr").Value), "", rsTab2.Fields("codRubr").Value)

                                ' A null ideTabRubr becomes an empty string.
                                itens(UBound6(itens, 1)).ideTabRubr = If(IsNull6(rsTab2.Fields("ideTabRubr").Value) = False, If(rsTab2.Fields("ideTabRubr").Value = "", "", rsTab2.Fields("ideTabRubr").Value), "")

                                ' A null value becomes 0. Otherwise the value goes through
                                ' ESO_Valida_Valor with 2 and is converted to Double.
                                itens(UBound6(itens, 1)).vrRubr = CDbl(ESO_Valida_Valor(If(IsNull6(rsTab2.Fields("vrRubr").Value), 0, rsTab2.Fields("vrRubr")), 2))

                                rsTab2.MoveNext()

                            Loop

                        End If

                        ' CloneArray6 gives each dmDev entry its own items, because itens is reset
                        ' and refilled for the next group.
                        dmDev(UBound6(dmDev, 1)).itens = CloneArray6(itens, False)
                        rsTab2.Close()

                        rsTab1.MoveNext()

                    Loop

                    ' dmDev is attached only when at least one group row was read.
                    eSocial1207.EvtBenPrRP.dmDev = dmDev

                End If
                rsTab1.Close()

                'Diretório para salvar os arquivos de envio
                If gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    pFechaRecordsets(rsTab, rsTab1, rsTab2)
                    Exit Sub
                Else
                    If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If
                End If

                ' Diretorio XML
                oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial

                ' Gera XML
                iRetFuncao = oGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hARQ_XSD_Evento_1207, eSocial1207)

                'Assina o arquivo
                If iRetFuncao = 0 Then

                    ' Signing runs only when generation returned 0. The file name is the folder
                    ' followed directly by S1207_, idEvento and .xml, with no separator added. It
                    ' must match the name the generator wrote.
                    iRetAssinatura = oAssinar.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1207_" & (If(IsNull6(rsTab.Fields("idEvento").Value), "", rsTab.Fields("idEvento").Value)) & ".xml", vSerialCertificado, vCaminhoCertificado)

                End If

                ' Exibe barra de progresso
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' The bar shows pContador * divCarga, for example 2 * 25 = 50 for the second of
                ' four records.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", pContador * divCarga)

                If iRetFuncao <> 0 Then ' Erro ao Gerar Arquivo
                    pogerou = False
                    ' Each failure adds the idEvento and the HGERA or HASSINA return code to
                    ' sMtrcEmi, and the loop goes on with the next record.
                    sMtrcEmi = sMtrcEmi & " " & rsTab.Fields("idEvento").Value & " - HGERA " & iRetFuncao
                ElseIf iRetAssinatura <> 0 Then
                    pogerou = False
                    sMtrcEmi = sMtrcEmi & " " & rsTab.Fields("idEvento").Value & " - HASSINA " & iRetAssinatura
                Else
                    ' não exiba
                    ' This update runs only after the XML file was generated and signed, so a
                    ' record whose file failed is not marked as exported.
                    sSQL = ""
                    sSQL = sSQL & " UPDATE ESO_S1207_BEN_PREV SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    sSQL = sSQL & " AND Evento = $[S-1207]"
                    ' Only the current record is marked, identified by its idEvento within the
                    ' selected batch.
                    sSQL = sSQL & " AND idEvento = $[" & rsTab.Fields("idEvento").Value & "]"

                    'Atualiza coluna exportado 
                    If oSQL.CR_Traduz(sSQL, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                    Else
                        iRetFuncao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        pFechaRecordsets(rsTab, rsTab1, rsTab2)
                        Exit Sub
                    End If
                End If

                rsTab.MoveNext()

            Loop

        End If

        ' The bar is forced to 100 whatever the per-record steps added up to.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        DoEvents6()

        If pogerou Then
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            ' The generated event is recorded only when every record produced and signed its file.
            Call oModObj.CR_f77CtrGerEventoSet("S-1207")
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMtrcEmi, MsgBoxStyle.Exclamation, Nothing)
        End If

        'Fecha recordset
        pFechaRecordsets(rsTab, rsTab1, rsTab2)
        rsTab = Nothing
        rsTab1 = Nothing

        Exit Sub

Trata_Erro:
        ' Shows the error number and description with Erl(), then closes any recordsets that are
        ' still open.
        iRetFuncao = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial" & " Lin.: " & Erl(), 0)
        pFechaRecordsets(rsTab, rsTab1, rsTab2)

    End Sub

    ''' <summary>
    ''' Closes each recordset through FechaRecordset, then sets the caller's variables to Nothing
    ''' through ByRef, so repeated calls see Nothing.
    ''' </summary>
    Private Sub pFechaRecordsets(ByRef rs0 As ADODB.Recordset, ByRef rs1 As ADODB.Recordset, ByRef rs2 As ADODB.Recordset)
        ' Wrapping the three in an array lets one call close all of them.
        For Each rs As ADODB.Recordset In New ADODB.Recordset() {rs0, rs1, rs2}
            FechaRecordset(rs)
        Next
        rs0 = Nothing
        rs1 = Nothing
        rs2 = Nothing
    End Sub
#End Region
End Class
