' Builds, signs and flags as exported the S-2250 eSocial events of the batch selected in lstLista.
' The routine checks the user's write privilege, reads branch parameter 630 to decide whether rows
' already exported are skipped, and counts the rows to size the progress bar. It then walks the
' ESO_AVISO_PREVIO recordset. For each row it fills an eSocial object, writes its XML through
' ClsGeraXML and signs the file with ClsAssinaXML. Only when both return 0 does it set that row's
' Exportado flag, and failures are gathered into one message shown at the end.
Option Strict Off
Option Explicit On

Imports ADODB
Imports HGeraXML
Imports VBLibrary

Partial Friend Class f77EsoAvisoPrevio
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' lstLista.Text must hold the generation date in its first 10 characters and the time in the 8
    ''' characters from position 14, because the count, the SELECT and the UPDATE all slice it that
    ''' way.
    ''' </summary>
    Private Sub pGeraXML2250()

        Dim lsSql As String = ""
        Dim rs As ADODB.Recordset
        Dim Ret As Object = Nothing

        Dim op2250Inclusao As New HGeraXML.NS_evtAvPrevio.EvtAvPrevioInfoAvPrevioDetAvPrevio
        Dim op2250Cancelamento As New HGeraXML.NS_evtAvPrevio.EvtAvPrevioInfoAvPrevioCancAvPrevio
        Dim Arquivo As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim ArquivoAssinado As New HAssinaXML.ClsAssinaXML
        Dim iRetornoGeracao As Short
        Dim iRetornoAssinatura As Short
        Dim sMemsgGeracao As String = ""
        Dim nQtdEventos As Integer
        Dim iPerc As Double
        Dim bRetorno As Boolean
        Dim iq As Short
        Dim sEnviaEvento As String = ""

        On Error GoTo Erro

        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crGrava, 0) Then
            Exit Sub
        End If

        ' The responsible branch comes from company eSocial parameter 1 through Val, so a
        ' non-numeric value becomes 0, and branch 0 is then used for the parameter 630 lookup.
        iFilialResp = CType(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)), Short)

        'Verifica parâmetro 630 por Filial - "Envia Evento no Ambiente"
        '0 - Envia dados somente no Ambiente Restrito
        '1 - Envia dados no Ambiente de Produção
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        ' A non-zero Retorno from MontaSet falls back to "0", so the SELECT below then adds no
        ' filter on Exportado.
        If oParFil.Retorno = 0 Then
            sEnviaEvento = oParFil.FilConteudoParam
        Else
            sEnviaEvento = "0"
        End If

        nQtdEventos = CR77Lib.ESO_ContaReg(Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_AVISO_PREVIO", sEnviaEvento)
        If nQtdEventos <> 0 Then
            ' iPerc is the progress step per record: 8 events give 12.5, so the third record shows
            ' CShort(37.5) = 38. With no events iPerc stays 0 and the bar does not advance.
            iPerc = 100 / nQtdEventos
        End If

        'Cria as expressões SQL 
        lsSql = ""
        ' The query uses the @ and $[ ] markers and runs only after CR_Traduz accepts it, with
        ' CR_SQLGerado holding the translated text.
        lsSql &= " SELECT * FROM ESO_AVISO_PREVIO "
        lsSql &= " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
        lsSql &= " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        lsSql &= " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
        lsSql &= " AND Evento = $[S-2250]"

        ' With parameter 630 set to "1", rows already flagged Exportado = 'S' are left out. With
        ' "0", every row of the batch is rebuilt on each run.
        If sEnviaEvento = "1" Then
            lsSql &= " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        'Traduz comando e cria Recordset 
        If CR77Lib.oSQL.CR_Traduz(lsSql, False) Then
            rs = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
        Else
            iRetornoGeracao = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical + vbOKOnly, "Método: MontaSet", 0)
            GoTo Final
        End If

        If Not rs.EOF Then
            ' bRetorno starts True only when the batch has rows, so an empty batch ends with the
            ' "no XML generated" message.
            bRetorno = True
            iq = 0
            Do Until rs.EOF
                ' A fresh eSocial object per row keeps one row's header values from carrying into
                ' the next.
                Ret = New HGeraXML.NS_evtAvPrevio.eSocial()
                iq += 1 ' Necessário montar o %

                ' Monta Cabeçalho do XML
                Ret.EvtAvPrevio.Id = If(IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value)
                Ret.EvtAvPrevio.ideEvento.indRetif = If(IsNull6(rs.Fields("indRetificacao").Value), 0, rs.Fields("indRetificacao").Value)
                ' nrRecibo is sent only when indRetificacao is 2; any other value, or null, sends
                ' Empty6.
                If Not IsNull6(rs.Fields("indRetificacao").Value) AndAlso rs.Fields("indRetificacao").Value = 2 Then
                    Ret.evtAvPrevio.ideEvento.nrRecibo = If(IsNull6(rs.Fields("nrRecibo").Value), "", rs.Fields("nrRecibo").Value)
                Else
                    Ret.evtAvPrevio.ideEvento.nrRecibo = Empty6
                End If
                Ret.EvtAvPrevio.ideEvento.tpAmb = If(IsNull6(rs.Fields("tpAmb").Value), 0, rs.Fields("tpAmb").Value)
                Ret.EvtAvPrevio.ideEvento.procEmi = If(IsNull6(rs.Fields("procEmi").Value), 0, rs.Fields("procEmi").Value)
                Ret.EvtAvPrevio.ideEvento.verProc = If(IsNull6(rs.Fields("verProc").Value), "", rs.Fields("verProc").Value)
                Ret.EvtAvPrevio.ideEmpregador.tpInsc = If(IsNull6(rs.Fields("tpInscricao").Value), 0, rs.Fields("tpInscricao").Value)
                Ret.EvtAvPrevio.ideEmpregador.nrInsc = If(IsNull6(rs.Fields("nrInscricao").Value), "", rs.Fields("nrInscricao").Value)

                'Verifica campo cpfTrab 
                Ret.EvtAvPrevio.ideVinculo.cpfTrab = If(IsNull6(rs.Fields("cpfTrab").Value), "", rs.Fields("cpfTrab").Value)
                Ret.EvtAvPrevio.ideVinculo.nisTrab = If(IsNull6(rs.Fields("nisTrab").Value), "", rs.Fields("nisTrab").Value)
                Ret.EvtAvPrevio.ideVinculo.matricula = If(IsNull6(rs.Fields("matricula").Value), "", rs.Fields("matricula").Value)

                ' A non-empty dtAvisoPrevio makes the row a detail (inclusion) item, otherwise a
                ' non-empty dtCancAvisoPrevio makes it a cancellation item. When both are empty,
                ' infoAvPrevio.Item is not assigned for this row.
                If Not IsNull6(rs.Fields("dtAvisoPrevio").Value) And rs.Fields("dtAvisoPrevio").Value & "" <> "" Then

                    ' Each date goes through ESO_Valida_Data and then DoubleToDate6, and a null
                    ' column becomes Empty6 instead.
                    op2250Inclusao.dtAvPrv = DoubleToDate6(If(IsNull6(rs.Fields("dtAvisoPrevio").Value), Empty6, CR77Lib.ESO_Valida_Data(rs.Fields("dtAvisoPrevio").Value)))
                    op2250Inclusao.dtPrevDeslig = DoubleToDate6(If(IsNull6(rs.Fields("dtProjAfastamento").Value), Empty6, CR77Lib.ESO_Valida_Data(rs.Fields("dtProjAfastamento").Value)))
                    op2250Inclusao.tpAvPrevio = If(IsNull6(rs.Fields("tpAvisoPrevio").Value), 0, rs.Fields("tpAvisoPrevio").Value)
                    ' Both null and "" observations become Empty6.
                    op2250Inclusao.observacao = If(IsNull6(rs.Fields("Observacao").Value), Empty6, If(rs.Fields("Observacao").Value = "", Empty6, rs.Fields("Observacao").Value))

                    Ret.EvtAvPrevio.infoAvPrevio.Item = op2250Inclusao

                ElseIf Not IsNull6(rs.Fields("dtCancAvisoPrevio").Value) And rs.Fields("dtCancAvisoPrevio").Value & "" <> "" Then

                    op2250Cancelamento.dtCancAvPrv = DoubleToDate6(If(IsNull6(rs.Fields("dtCancAvisoPrevio").Value), Empty6, CR77Lib.ESO_Valida_Data(rs.Fields("dtCancAvisoPrevio").Value)))
                    op2250Cancelamento.observacao = If(IsNull6(rs.Fields("Observacao").Value), Empty6, If(rs.Fields("Observacao").Value = "", Empty6, rs.Fields("Observacao").Value))
                    op2250Cancelamento.mtvCancAvPrevio = If(IsNull6(rs.Fields("motivoCancAvisoPrevio").Value), 0, rs.Fields("motivoCancAvisoPrevio").Value)

                    Ret.EvtAvPrevio.infoAvPrevio.Item = op2250Cancelamento

                End If

                'Gera o XML do evento S-2250
                If gCaminhoGeraXMLeSocial = "" Then
                    ' The check sits inside the loop, so an empty company parameter 4 ends the
                    ' routine at the first row with no file generated.
                    MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation)
                    Exit Sub
                Else
                    ' The output folder is created when Dir6 with the Directory attribute finds
                    ' nothing.
                    If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then 'Se já não existir o diretório, cria um
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If

                    Arquivo.CaminhoArquivo = gCaminhoGeraXMLeSocial
                    iRetornoGeracao = Arquivo.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.theS2250, Ret)

                    ' Chama a função para realizar a assinatura do arquivo XML somente se houve geração
                    If iRetornoGeracao = 0 Then
                        ' The signed file name is built as path & "S2250_" & idEvento & ".xml", so
                        ' the folder parameter must end with a path separator to point inside the
                        ' folder. Signing runs only after generation returns 0.
                        iRetornoAssinatura = ArquivoAssinado.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2250_" & If(IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                    End If

                    CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                    CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"

                    CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(iq * iPerc))
                    ' A generation error is reported ahead of a signature error. Each failed
                    ' idEvento is appended with the module tag and return code, e.g. " 123 - HGERA
                    ' 2".
                    If iRetornoGeracao <> 0 Then
                        ' One failure makes the whole run report no generation, but the remaining
                        ' rows are still processed and the successful ones are still flagged.
                        bRetorno = False
                        sMemsgGeracao &= " " & rs.Fields("idEvento").Value & " - HGERA " & iRetornoGeracao
                    ElseIf iRetornoAssinatura <> 0 Then
                        bRetorno = False
                        sMemsgGeracao &= " " & rs.Fields("idEvento").Value & " - HASSINA " & iRetornoAssinatura
                    Else
                        lsSql = ""
                        ' Only this record is marked exported, once its XML was built and signed.
                        lsSql &= " UPDATE ESO_AVISO_PREVIO SET "
                        lsSql &= " Exportado = $[S] "
                        lsSql &= " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
                        lsSql &= " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                        lsSql &= " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                        lsSql &= " AND Evento = $[S-2250]"
                        ' The placeholder is matched by the idEvento passed as the second argument
                        ' to fConsulta, so only the current row is flagged.
                        lsSql &= " AND idEvento = ?"
                        If CR77Lib.oSQL.CR_Traduz(lsSql, False) Then
                            CR77Lib.fConsulta(CR77Lib.oSQL.CR_SQLGerado, rs.Fields("idEvento").Value)
                        Else
                            iRetornoGeracao = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, vbCritical + vbOKOnly, "Método: MontaSet", 0)
                            GoTo Final
                        End If
                    End If

                End If

                rs.MoveNext()
            Loop
        End If

        ' Forcing 100 covers the rounding of iq * iPerc before the progress window is closed.
        CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        CR77Lib.oProgresso.CR_Termina()

        DoEvents6()

        If bRetorno = True Then
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            ' The event-generation control for S-2250 is updated only when every row was generated
            ' and signed.
            CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-2250")
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMemsgGeracao, MsgBoxStyle.Exclamation)
        End If

        rs = Nothing
        Exit Sub
Erro:
        ' A runtime error in any step jumps here and is shown with Erl() in the caption, then
        ' execution falls into Final and the routine ends.
        iRetornoGeracao = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)

' Final is also reached when an SQL text fails translation, so those exits show neither the
' summary message nor update the control for S-2250.
Final:

    End Sub

End Class
