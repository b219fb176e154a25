' Exports the S-1070 process table events of one generation batch, chosen in lstLista, as signed
' XML files for the eSocial environment. A branch parameter decides whether rows already exported
' are skipped; the batch rows are then selected, and each row fills an inclusion, alteration or
' exclusion structure according to its Operacao code. Each structure goes to ClsGeraXML to write
' the file and then to ClsAssinaXML to sign it, and a row is marked as exported only after both
' steps succeed. Progress is reported per row, and one summary message at the end reports success
' or lists the failures.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6SpecialMethods

Partial Class f77ESOS1070TabProcessos
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' The batch key comes from the selected lstLista text: the first 10 characters are matched
    ''' against DataGeracao and the 8 characters from position 14 against HoraGeracao. The same two
    ''' slices are used for the count, the SELECT and every UPDATE, so all three address the same
    ''' batch.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        Dim sDesError As String = ""

        Dim rsEvento As ADODB.Recordset = Nothing
        Dim oXMLEvento = Nothing
        Dim oEvtTabProcesso As HGeraXML.NS_evtTabProcesso.EvtTabProcessoInfoProcessoInclusao
        Dim oEvtTabProcessoA As HGeraXML.NS_evtTabProcesso.EvtTabProcessoInfoProcessoAlteracao
        Dim oEvtTabProcessoE As HGeraXML.NS_evtTabProcesso.EvtTabProcessoInfoProcessoExclusao
        Dim oGeraXML As HGeraXML.NS_ClsGeraXML.ClsGeraXML = New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim oAssinaXML As HAssinaXML.ClsAssinaXML = New HAssinaXML.ClsAssinaXML

        Dim iErro As Short
        Dim sErros As String = ""
        Dim TotReg As Integer
        Dim fPercent As Double
        Dim bPrimeiraVez As Boolean
        Dim iCont As Short
        Dim vInfoSusp() As HGeraXML.NS_evtTabProcesso.TDadosProcInfoSusp = Nothing
        Dim iRet As Short
        Dim sConsSto As String = ""

        On Error GoTo Trata_Erro

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Without execution privilege the handler returns before any parameter is read or any row
        ' is touched.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvExecucao, 0) = False Then
            Exit Sub
        End If

        'Recupera o número da filial da empresa do parâmetro 1 quando envio for por CD
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        ' The branch number comes from company parameter 1. Sequential parameter 630 of that
        ' branch then sets the export mode stored in sConsSto.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()

        ' If the parameter cannot be read, sConsSto falls back to "0", and the SELECT then returns
        ' every batch row whatever its Exportado flag.
        If (oParFil.Retorno = 0) Then
            sConsSto = oParFil.FilConteudoParam
        Else
            sConsSto = "0"
        End If

        '=============================================
        'Contando registros a partir daqui!
        TotReg = ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1070_TAB_PROCESSO", sConsSto)

        ' fPercent is the progress share of one row. For example, with TotReg = 4 it is 25, so the
        ' third row reports 75. With zero rows it stays 0.
        If TotReg <> 0 Then
            fPercent = 100 / TotReg
        End If
        '=============================================

        sDesError = ""
        ' The statement is written in the dialect that CR_Traduz converts. The text actually
        ' executed is CR_SQLGerado.
        sDesError = sDesError & " SELECT * FROM ESO_S1070_TAB_PROCESSO "
        sDesError = sDesError & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        sDesError = sDesError & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sDesError = sDesError & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        ' With mode "1" only rows never marked "S" are selected, so a repeated export skips rows
        ' that were already sent successfully.
        If sConsSto = "1" Then
            sDesError = sDesError & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        If Not oSQL.CR_Traduz(sDesError, False) Then
            iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If
        rsEvento = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

        ' bPrimeiraVez is set True only when rows exist, and any failure sets it back to False.
        ' With no rows at all, the final message therefore reports that nothing was generated,
        ' with an empty error list.
        If Not rsEvento.EOF Then
            bPrimeiraVez = True
            iCont = 0
            While Not rsEvento.EOF

                sDesError = ""
                ' The row is marked "S" only after its XML was built and signed, so a row whose
                ' generation or signing fails is read again by later exports.
                sDesError = sDesError & " UPDATE ESO_S1070_TAB_PROCESSO SET "
                sDesError = sDesError & " Exportado = $[S] "
                sDesError = sDesError & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                sDesError = sDesError & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                sDesError = sDesError & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                ' The UPDATE is narrowed to this row's idEvento, so marking one event never flags
                ' the other rows of the batch.
                sDesError &= " AND idEvento = $[" & rsEvento.Fields("idEvento").Value & "]"
                If Not oSQL.CR_Traduz(sDesError, False) Then
                    iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    rsEvento.Close()
                    rsEvento = Nothing
                    Exit Sub
                End If
                ' The translated UPDATE is kept in sDesError here and run only in the success
                ' branch after signing.
                sDesError = oSQL.CR_SQLGerado

                ' Fresh objects are created for every row, so no value from the previous event can
                ' remain in the current XML.
                oXMLEvento = New HGeraXML.NS_evtTabProcesso.eSocial
                oEvtTabProcesso = New HGeraXML.NS_evtTabProcesso.EvtTabProcessoInfoProcessoInclusao
                oEvtTabProcessoA = New HGeraXML.NS_evtTabProcesso.EvtTabProcessoInfoProcessoAlteracao
                oEvtTabProcessoE = New HGeraXML.NS_evtTabProcesso.EvtTabProcessoInfoProcessoExclusao

                iCont = iCont + 1
                oXMLEvento.EvtTabProcesso.Id = If(IsNull6(rsEvento.Fields("idEvento").Value), "", rsEvento.Fields("idEvento").Value)
                oXMLEvento.EvtTabProcesso.ideEvento.tpAmb = If(IsNull6(rsEvento.Fields("tpAmb").Value), 0, rsEvento.Fields("tpAmb").Value)
                oXMLEvento.EvtTabProcesso.ideEvento.procEmi = If(IsNull6(rsEvento.Fields("procEmi").Value), 0, rsEvento.Fields("procEmi").Value)
                oXMLEvento.EvtTabProcesso.ideEvento.verProc = If(IsNull6(rsEvento.Fields("verProc").Value), "", rsEvento.Fields("verProc").Value)
                oXMLEvento.EvtTabProcesso.ideEmpregador.tpInsc = If(IsNull6(rsEvento.Fields("tpInscricao").Value), 0, rsEvento.Fields("tpInscricao").Value)
                oXMLEvento.EvtTabProcesso.ideEmpregador.nrInsc = If(IsNull6(rsEvento.Fields("nrInscricao").Value), "", rsEvento.Fields("nrInscricao").Value)

                'SETA NULO O ARRAY 
                Redim6(vInfoSusp, 0, 0)

                'Jutoar a qtd de suspensoes
                If Not IsNull6(rsEvento.Fields("CodSusp").Value) AndAlso rsEvento.Fields("CodSusp").Value <> "" Then
                    ' vInfoSusp was reset to a single slot at index 0, so a present suspension
                    ' grows it to upper bound 1 and is written at index 1. An upper bound other
                    ' than 0 later means "has a suspension".
                    RedimPreserve6(vInfoSusp, 0, UBound6(vInfoSusp, 1) + 1)
                    vInfoSusp(UBound6(vInfoSusp, 1)).codSusp = If(IsNull6(rsEvento.Fields("CodSusp").Value), "0", If(rsEvento.Fields("CodSusp").Value = 0, "0", rsEvento.Fields("CodSusp").Value))
                    ' indSusp is left-padded to two digits: 5 becomes "05", while 12 stays "12".
                    vInfoSusp(UBound6(vInfoSusp, 1)).indSusp = If(IsNull6(rsEvento.Fields("indSusp").Value), "", VB.Right("0" & rsEvento.Fields("indSusp").Value, 2))
                    ' The decision date passes through ESO_Valida_Data and is then converted by
                    ' DoubleToDate6. A null date goes in as Empty6.
                    vInfoSusp(UBound6(vInfoSusp, 1)).dtDecisao = DoubleToDate6(If(IsNull6(rsEvento.Fields("dtDecisao").Value), Empty6, ESO_Valida_Data(rsEvento.Fields("dtDecisao").Value)))
                    ' The deposit flag maps 1 to "S" and any other non-null value to "N".
                    vInfoSusp(UBound6(vInfoSusp, 1)).indDeposito = If(IsNull6(rsEvento.Fields("indDeposito").Value), "", If(rsEvento.Fields("indDeposito").Value = 1, "S", "N"))
                End If


                'inf validade
                If rsEvento.Fields("Operacao").Value = "I" Then
                    ' indAutoria is flagged as present only when tpProcesso is "2". For any other
                    ' type, or a null type, its value is not marked for output.
                    If Not IsNull6(rsEvento.Fields("tpProcesso").Value) AndAlso rsEvento.Fields("tpProcesso").Value = "2" Then
                        oEvtTabProcesso.dadosProc.indAutoriaSpecified = True
                    Else
                        oEvtTabProcesso.dadosProc.indAutoriaSpecified = False
                    End If

                    oEvtTabProcesso.ideProcesso.tpProc = If(IsNull6(rsEvento.Fields("tpProcesso").Value), 0, Val(rsEvento.Fields("tpProcesso").Value))
                    oEvtTabProcesso.ideProcesso.nrProc = If(IsNull6(rsEvento.Fields("nrProcesso").Value), "", ESO_Valida_Texto(ByVal6(rsEvento.Fields("nrProcesso").Value), 20))
                    oEvtTabProcesso.ideProcesso.iniValid = If(IsNull6(rsEvento.Fields("dtIniValidade").Value), "", rsEvento.Fields("dtIniValidade").Value)
                    ' A null or empty end date becomes Empty6, so an open-ended validity has no
                    ' fimValid value.
                    oEvtTabProcesso.ideProcesso.fimValid = If(IsNull6(rsEvento.Fields("dtFimValidade").Value), Empty6, If(rsEvento.Fields("dtFimValidade").Value = "", Empty6, rsEvento.Fields("dtFimValidade").Value))
                    ' An indAuditoria of 0 is treated like null and becomes Empty6.
                    oEvtTabProcesso.dadosProc.indAutoria = If(IsNull6(rsEvento.Fields("indAuditoria").Value), Empty6, If(rsEvento.Fields("indAuditoria").Value = 0, Empty6, rsEvento.Fields("indAuditoria").Value))
                    oEvtTabProcesso.dadosProc.indMatProc = If(IsNull6(rsEvento.Fields("IndMatProc").Value), 0, rsEvento.Fields("IndMatProc").Value)
                    ' The judicial block is filled only when idVara is non-empty. Otherwise
                    ' dadosProcJud is set to Nothing.
                    If Not IsNull6(rsEvento.Fields("idVara").Value) AndAlso rsEvento.Fields("idVara").Value <> "" Then
                        oEvtTabProcesso.dadosProc.dadosProcJud.ufVara = If(IsNull6(rsEvento.Fields("ufVara").Value), "", CR_f77GetUFeSocial("" & rsEvento.Fields("ufVara").Value))
                        oEvtTabProcesso.dadosProc.dadosProcJud.codMunic = If(IsNull6(rsEvento.Fields("CodMunicipio").Value), 0, rsEvento.Fields("CodMunicipio").Value)
                        oEvtTabProcesso.dadosProc.dadosProcJud.idVara = If(IsNull6(rsEvento.Fields("idVara").Value), "", rsEvento.Fields("idVara").Value)
                    Else
                        oEvtTabProcesso.dadosProc.dadosProcJud = Nothing
                    End If
                    ' infoSusp is assigned only when a suspension was read for this row. Otherwise
                    ' the structure keeps whatever the new object holds.
                    If UBound6(vInfoSusp, 1) <> 0 Then
                        oEvtTabProcesso.dadosProc.infoSusp = CloneArray6(vInfoSusp, False)
                    End If

                    oXMLEvento.EvtTabProcesso.infoProcesso.Item = oEvtTabProcesso
                ElseIf rsEvento.Fields("Operacao").Value = "A" Then 'Inf alteração

                    If Not IsNull6(rsEvento.Fields("tpProcesso").Value) AndAlso rsEvento.Fields("tpProcesso").Value = "2" Then
                        oEvtTabProcessoA.dadosProc.indAutoriaSpecified = True
                    Else
                        oEvtTabProcessoA.dadosProc.indAutoriaSpecified = False
                    End If

                    oEvtTabProcessoA.ideProcesso.tpProc = If(IsNull6(rsEvento.Fields("tpProcesso").Value), 0, Val(rsEvento.Fields("tpProcesso").Value))
                    oEvtTabProcessoA.ideProcesso.nrProc = If(IsNull6(rsEvento.Fields("nrProcesso").Value), "", ESO_Valida_Texto(ByVal6(rsEvento.Fields("nrProcesso").Value), 20))
                    oEvtTabProcessoA.ideProcesso.iniValid = If(IsNull6(rsEvento.Fields("dtIniValidade").Value), "", rsEvento.Fields("dtIniValidade").Value)
                    oEvtTabProcessoA.ideProcesso.fimValid = If(IsNull6(rsEvento.Fields("dtFimValidade").Value), Empty6, If(rsEvento.Fields("dtFimValidade").Value = "", Empty6, rsEvento.Fields("dtFimValidade").Value))
                    oEvtTabProcessoA.dadosProc.indAutoria = If(IsNull6(rsEvento.Fields("indAuditoria").Value), Empty6, If(rsEvento.Fields("indAuditoria").Value = 0, Empty6, rsEvento.Fields("indAuditoria").Value))
                    oEvtTabProcessoA.dadosProc.indMatProc = If(IsNull6(rsEvento.Fields("IndMatProc").Value), 0, rsEvento.Fields("IndMatProc").Value)
                    If Not IsNull6(rsEvento.Fields("idVara").Value) AndAlso rsEvento.Fields("idVara").Value <> "" Then
                        oEvtTabProcessoA.dadosProc.dadosProcJud.ufVara = If(IsNull6(rsEvento.Fields("ufVara").Value), "", CR_f77GetUFeSocial("" & rsEvento.Fields("ufVara").Value))
                        oEvtTabProcessoA.dadosProc.dadosProcJud.codMunic = If(IsNull6(rsEvento.Fields("CodMunicipio").Value), 0, rsEvento.Fields("CodMunicipio").Value)
                        oEvtTabProcessoA.dadosProc.dadosProcJud.idVara = If(IsNull6(rsEvento.Fields("idVara").Value), "", rsEvento.Fields("idVara").Value)
                    Else
                        oEvtTabProcessoA.dadosProc.dadosProcJud = Nothing
                    End If
                    ' An alteration also carries the new validity period. A null or empty end date
                    ' becomes Empty6, as for the current period.
                    oEvtTabProcessoA.novaValidade.iniValid = If(IsNull6(rsEvento.Fields("dtIniNovaValidadeAlt").Value), "", rsEvento.Fields("dtIniNovaValidadeAlt").Value)
                    oEvtTabProcessoA.novaValidade.fimValid = If(IsNull6(rsEvento.Fields("dtFimNovaValidadeAlt").Value), Empty6, If(rsEvento.Fields("dtFimNovaValidadeAlt").Value = "", Empty6, rsEvento.Fields("dtFimNovaValidadeAlt").Value))
                    If UBound6(vInfoSusp, 1) <> 0 Then
                        oEvtTabProcessoA.dadosProc.infoSusp = CloneArray6(vInfoSusp, False)
                    End If

                    oXMLEvento.EvtTabProcesso.infoProcesso.Item = oEvtTabProcessoA

                ElseIf rsEvento.Fields("Operacao").Value = "E" Then
                    oEvtTabProcessoE.ideProcesso.tpProc = If(IsNull6(rsEvento.Fields("tpProcesso").Value), 0, Val(rsEvento.Fields("tpProcesso").Value))
                    ' An exclusion identifies the process only. nrProcesso is taken as stored,
                    ' without the 20-character ESO_Valida_Texto pass used for inclusion and
                    ' alteration.
                    oEvtTabProcessoE.ideProcesso.nrProc = If(IsNull6(rsEvento.Fields("nrProcesso").Value), "", rsEvento.Fields("nrProcesso").Value)
                    oEvtTabProcessoE.ideProcesso.iniValid = If(IsNull6(rsEvento.Fields("dtIniValidade").Value), "", rsEvento.Fields("dtIniValidade").Value)
                    oEvtTabProcessoE.ideProcesso.fimValid = If(IsNull6(rsEvento.Fields("dtFimValidade").Value), Empty6, If(rsEvento.Fields("dtFimValidade").Value = "", Empty6, rsEvento.Fields("dtFimValidade").Value))

                    oXMLEvento.EvtTabProcesso.infoProcesso.Item = oEvtTabProcessoE
                End If

                ' This check runs inside the loop, so an empty path ends the export before the
                ' current row is marked.
                If gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    rsEvento.Close()
                    rsEvento = Nothing
                    Exit Sub
                Else
                    ' The output folder is created when it does not exist. The check repeats for
                    ' every row.
                    If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If
                End If
                'Alimentando parâmetros para gerar o XML
                oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial

                ' A non-zero return means the file was not generated. In that case signing is
                ' skipped and iRet is not assigned for this row.
                iErro = oGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hTipoArquivoXSDS1070, oXMLEvento)

                If iErro = 0 Then
                    ' The name of the file to sign is the configured path followed directly by
                    ' S1070_<idEvento>.xml, with no separator added between them.
                    iRet = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1070_" & If(IsNull6(rsEvento.Fields("idEvento").Value), "", rsEvento.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress is iCont times the per-row share, so it advances even for rows that
                ' failed.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iCont * fPercent)
                ' iErro is tested first, so iRet is consulted only for rows where signing has just
                ' run and set it. Each failure appends the event id and the failing component,
                ' HGERA or HASSINA, with its code.
                If iErro <> 0 Then
                    bPrimeiraVez = False
                    sErros = sErros & (" " & rsEvento.Fields("idEvento").Value & " - HGERA " & iErro)

                ElseIf iRet <> 0 Then
                    bPrimeiraVez = False
                    sErros = sErros & (" " & rsEvento.Fields("idEvento").Value & " - HASSINA " & iRet)
                Else
                    ' Only here, after both generation and signing succeeded, is the stored UPDATE
                    ' executed.
                    HSIS.BDConexao.Execute(sDesError)
                End If

                rsEvento.MoveNext()
            End While
        End If
        ' The bar is forced to 100 and closed even when the loop ran zero times.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        DoEvents6()

        ' The success message and the S-1070 control update happen only if rows existed and none
        ' of them failed. A single failure turns the summary into the warning with sErros.
        If bPrimeiraVez = True Then
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            oModObj.CR_f77CtrGerEventoSet("S-1070")
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sErros, MsgBoxStyle.Exclamation, Nothing)
        End If

        rsEvento.Close()
        rsEvento = Nothing

        Exit Sub
Trata_Erro:
        ' Erl() adds the line where the error occurred to the message shown to the user.
        iErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        ' The recordset may be Nothing or already closed at this point, so it is closed only when
        ' it is still open.
        If Not rsEvento Is Nothing Then
            If rsEvento.State <> ADODB.ObjectStateEnum.adStateClosed Then rsEvento.Close()
            rsEvento = Nothing
        End If
        oProgresso.CR_Termina()
        Exit Sub


    End Sub

End Class
