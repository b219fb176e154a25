' Exports the S-1060 workplace environment batch chosen in lstLista into signed eSocial XML files.
' It reads an export-only-unexported setting, counts the batch rows to scale the progress bar,
' then reads the rows ordered by idEvento and builds one inclusion, change or deletion event per
' row with the risk factors gathered so far for that event. Each event file is generated, then
' signed, and an event's rows are flagged Exportado = S only after its last row's file succeeds.
' The per-row outcomes collect into one message, and any runtime error jumps to RotErro, which
' closes the progress window and the recordset.
#If CR_EXE = 0 Then
Imports DraneRio.CR77Lib
Imports DraneRio.CR77LibLogin
Imports DraneRio.CR77LibWS_eSocial
Imports DraneRio.PS77Lib

#End If
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support

Partial Class f77ESOS1060AmbTrabalho
    Inherits VBLibrary.VB6Form

#Region "Variáveis Formulário"
#End Region

#Region "Variáveis Módulo"

#End Region

    ''' <summary>
    ''' Exports the batch selected in lstLista. Each row becomes one inclusion, change or deletion
    ''' event and one signed XML file, and is marked as exported once its file is signed. The user sees a single
    ''' success or failure message at the end.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' Every runtime error in the routine, including ones inside the read loop, lands on
        ' RotErro, whose message includes the line number from Erl.
        On Error GoTo RotErro

        Dim sSQL As String = ""
        Dim rsDados As ADODB.Recordset
        Dim oEvento As Object = Nothing
        Dim oEventoInclusao As HGeraXML.NS_evtTabAmbiente.EvtTabAmbienteInfoAmbienteInclusao
        Dim oEventoAlteracao As HGeraXML.NS_evtTabAmbiente.EvtTabAmbienteInfoAmbienteAlteracao
        Dim oEventoExclusao As HGeraXML.NS_evtTabAmbiente.EvtTabAmbienteInfoAmbienteExclusao
        Dim oGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim iRetorno As Short
        Dim iRetornoAssinatura As Short

        Dim sMsgErroGeraXML As String = ""
        Dim idEventoAtual As String = ""
        Dim iTotalReg As Integer
        Dim iProgresso As Short
        Dim dCont As Double
        Dim bErro As Boolean
        ' Lives across loop iterations so factors from earlier rows of the same idEvento are still
        ' present when a later row writes its event.
        Dim oFatorRisco() As HGeraXML.NS_evtTabAmbiente.TDadosAmbienteFatorRisco

        Dim sExportaSoNaoExportados As String = ""

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Without the consult privilege the routine stops silently, before any progress window or
        ' recordset exists.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivConsultar, 0) Then Exit Sub
        'Inicia apoia da exportação do evento

        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        ' Looks up parameter sequence 630 for the branch taken from eSocial company parameter 1. A
        ' Retorno of 0 means it was found, and its content becomes the filter flag; otherwise "0"
        ' means every row of the batch is read.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            sExportaSoNaoExportados = oParFil.FilConteudoParam
        Else
            sExportaSoNaoExportados = "0"
        End If

        ' The batch key comes from the selected text: characters 1–10 are the generation date and
        ' characters 14–21 the generation time. The same slices appear in the SELECT and in every
        ' UPDATE, so they must stay in step.
        iTotalReg = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid$(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1060_TAB_AMB_TRABALHO", sExportaSoNaoExportados)

        If iTotalReg <> 0 Then
            ' Share of the bar per row: with 4 rows dCont is 25, so the third row sets the bar to
            ' 75. With zero rows dCont stays 0.
            dCont = 100 / iTotalReg
        End If

        'Montagem do SQL de leitura do evento S-1060 - Tabela de Ambiente de Trabalho
        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO "
        sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid$(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"

        ' With the flag "1", rows already flagged S are skipped, so re-running a batch only picks
        ' up rows that have not been marked yet.
        If sExportaSoNaoExportados = "1" Then
            sSQL += " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        sSQL = sSQL & " ORDER BY idEvento ASC, CodAmbiente ASC "

        ' The text with its @ and $[...] markers is passed to CR_Traduz, and only the translated
        ' CR_SQLGerado is executed. A translation failure shows error 1019 and leaves before the
        ' recordset is opened.
        If oSQL.CR_Traduz(sSQL, False) Then
            rsDados = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' Starting empty makes the first row start a fresh factor list.
        idEventoAtual = ""

        If Not rsDados.EOF Then
            ' Success starts as True only when rows exist. Any later failure turns it False, and
            ' an empty batch keeps it False, which shows the no-files message.
            bErro = True
            iProgresso = 0
            Do While Not rsDados.EOF

                'Esta tabela prevê Evento de Inclusão, Alteração e Exclusão

                oEvento = New HGeraXML.NS_evtTabAmbiente.eSocial
                ' Fresh objects per row keep values from the previous row's operation out of this
                ' row's event.
                oEventoInclusao = New HGeraXML.NS_evtTabAmbiente.EvtTabAmbienteInfoAmbienteInclusao
                oEventoAlteracao = New HGeraXML.NS_evtTabAmbiente.EvtTabAmbienteInfoAmbienteAlteracao
                oEventoExclusao = New HGeraXML.NS_evtTabAmbiente.EvtTabAmbienteInfoAmbienteExclusao

                iProgresso = iProgresso + 1

                'Para gerar o XML .
                oEvento.EvtTabAmbiente.Id = If(IsNull6(rsDados.Fields("idEvento").Value), "", rsDados.Fields("idEvento").Value)
                oEvento.EvtTabAmbiente.ideEvento.tpAmb = If(IsNull6(rsDados.Fields("tpAmb").Value), 0, rsDados.Fields("tpAmb").Value)
                oEvento.EvtTabAmbiente.ideEvento.procEmi = If(IsNull6(rsDados.Fields("procEmi").Value), 0, rsDados.Fields("procEmi").Value)
                oEvento.EvtTabAmbiente.ideEvento.verProc = If(IsNull6(rsDados.Fields("verProc").Value), "", rsDados.Fields("verProc").Value)
                oEvento.EvtTabAmbiente.ideEmpregador.tpInsc = If(IsNull6(rsDados.Fields("tpInscricao").Value), 0, rsDados.Fields("tpInscricao").Value)
                oEvento.EvtTabAmbiente.ideEmpregador.nrInsc = If(IsNull6(rsDados.Fields("nrInscricao").Value), "", rsDados.Fields("nrInscricao").Value)

                ' Risk factors build up while consecutive rows share an idEvento and reset when it
                ' changes. The query orders by idEvento first, so rows of one event sit
                ' together. Each row writes its event with the factors
                ' gathered so far.
                If idEventoAtual <> rsDados.Fields("idEvento").Value Then
                    idEventoAtual = rsDados.Fields("idEvento").Value
                    ' Resets the list to a single slot 0. The RedimPreserve below then adds one
                    ' slot per row and writes the factor there, so slot 0 is not filled by this
                    ' loop. For example, the second row of an event stores its factor at index 2.
                    Redim6(oFatorRisco, 0, 0)
                End If

                RedimPreserve6(oFatorRisco, 0, UBound6(oFatorRisco, 1) + 1)
                oFatorRisco(UBound6(oFatorRisco, 1)).codFatRis = If(IsNull6(rsDados.Fields("codFatorRisco").Value), "", rsDados.Fields("codFatorRisco").Value)

                If rsDados.Fields("Operacao").Value = "I" Then

                    oEventoInclusao.ideAmbiente.codAmb = If(IsNull6(rsDados.Fields("CodAmbiente").Value), "", rsDados.Fields("CodAmbiente").Value)
                    oEventoInclusao.ideAmbiente.iniValid = If(IsNull6(rsDados.Fields("dtIniValidade").Value), "", rsDados.Fields("dtIniValidade").Value)
                    ' A null or empty end date becomes Empty6, so no end date is set instead of an
                    ' empty string.
                    oEventoInclusao.ideAmbiente.fimValid = If(IsNull6(rsDados.Fields("dtFimValidade").Value), Empty6, If((rsDados.Fields("dtFimValidade").Value = ""), Empty6, rsDados.Fields("dtFimValidade").Value))

                    ' When DescrAmbiente0 is null the description is empty. Otherwise the four
                    ' parts are joined with nothing between them.
                    oEventoInclusao.dadosAmbiente.dscAmb = If(IsNull6(rsDados.Fields("DescrAmbiente0").Value), "", rsDados.Fields("DescrAmbiente0").Value &
                                                  "" & rsDados.Fields("DescrAmbiente1").Value &
                                                  "" & rsDados.Fields("DescrAmbiente2").Value &
                                                  "" & rsDados.Fields("DescrAmbiente3").Value)

                    oEventoInclusao.dadosAmbiente.localAmb = If(IsNull6(rsDados.Fields("LocalAmbiente").Value), 0, rsDados.Fields("LocalAmbiente").Value)
                    oEventoInclusao.dadosAmbiente.tpInsc = If(IsNull6(rsDados.Fields("tpInscAmbiente").Value), 0, rsDados.Fields("tpInscAmbiente").Value)
                    oEventoInclusao.dadosAmbiente.nrInsc = If(IsNull6(rsDados.Fields("nrInscAmbiente").Value), "", rsDados.Fields("nrInscAmbiente").Value)

                    If UBound6(oFatorRisco, 1) <> 0 Then oEventoInclusao.dadosAmbiente.fatorRisco = CloneArray6(oFatorRisco, False)

                    oEvento.EvtTabAmbiente.infoAmbiente.Item = oEventoInclusao

                ElseIf rsDados.Fields("Operacao").Value = "A" Then

                    oEventoAlteracao.ideAmbiente.codAmb = If(IsNull6(rsDados.Fields("CodAmbiente").Value), "", rsDados.Fields("CodAmbiente").Value)
                    oEventoAlteracao.ideAmbiente.iniValid = If(IsNull6(rsDados.Fields("dtIniValidade").Value), "", rsDados.Fields("dtIniValidade").Value)
                    oEventoAlteracao.ideAmbiente.fimValid = If(IsNull6(rsDados.Fields("dtFimValidade").Value), Empty6, If((rsDados.Fields("dtFimValidade").Value = ""), Empty6, rsDados.Fields("dtFimValidade").Value))

                    oEventoAlteracao.dadosAmbiente.dscAmb = If(IsNull6(rsDados.Fields("DescrAmbiente0").Value), "", rsDados.Fields("DescrAmbiente0").Value &
                                                  "" & rsDados.Fields("DescrAmbiente1").Value &
                                                  "" & rsDados.Fields("DescrAmbiente2").Value &
                                                  "" & rsDados.Fields("DescrAmbiente3").Value)

                    oEventoAlteracao.dadosAmbiente.localAmb = If(IsNull6(rsDados.Fields("LocalAmbiente").Value), 0, rsDados.Fields("LocalAmbiente").Value)
                    oEventoAlteracao.dadosAmbiente.tpInsc = If(IsNull6(rsDados.Fields("tpInscAmbiente").Value), 0, rsDados.Fields("tpInscAmbiente").Value)
                    oEventoAlteracao.dadosAmbiente.nrInsc = If(IsNull6(rsDados.Fields("nrInscAmbiente").Value), "", rsDados.Fields("nrInscAmbiente").Value)

                    oEventoAlteracao.novaValidade.iniValid = If(IsNull6(rsDados.Fields("dtIniNovaValidadeAlt").Value), "", rsDados.Fields("dtIniNovaValidadeAlt").Value)
                    ' The new validity period applies only to change rows. Its end date follows
                    ' the same null-or-empty rule as fimValid above.
                    oEventoAlteracao.novaValidade.fimValid = If(IsNull6(rsDados.Fields("dtFimNovaValidadeAlt").Value), Empty6, If((rsDados.Fields("dtFimNovaValidadeAlt").Value = ""), Empty6, rsDados.Fields("dtFimNovaValidadeAlt").Value))

                    If UBound6(oFatorRisco, 1) <> 0 Then oEventoAlteracao.dadosAmbiente.fatorRisco = CloneArray6(oFatorRisco, False)

                    oEvento.EvtTabAmbiente.infoAmbiente.Item = oEventoAlteracao

                ElseIf rsDados.Fields("Operacao").Value = "E" Then

                    oEventoExclusao.ideAmbiente.codAmb = If(IsNull6(rsDados.Fields("CodAmbiente").Value), "", rsDados.Fields("CodAmbiente").Value)
                    oEventoExclusao.ideAmbiente.iniValid = If(IsNull6(rsDados.Fields("dtIniValidade").Value), "", rsDados.Fields("dtIniValidade").Value)
                    oEventoExclusao.ideAmbiente.fimValid = If(IsNull6(rsDados.Fields("dtFimValidade").Value), Empty6, If((rsDados.Fields("dtFimValidade").Value = ""), Empty6, rsDados.Fields("dtFimValidade").Value))

                    ' A deletion carries only the environment key and validity, with no
                    ' description or risk factors.
                    oEvento.EvtTabAmbiente.infoAmbiente.Item = oEventoExclusao
                End If

                ' This is checked per row before the UPDATE, so an empty path exits with the
                ' current row unmarked, closing the recordset and the progress window.
                If gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
                    rsDados.Close()
                    oProgresso.CR_Termina()
                    Exit Sub
                End If

                ' The output folder is created when it does not exist.
                If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                    MkDir(gCaminhoGeraXMLeSocial)
                End If

                oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                ' A return of 0 is treated as success. Any other value is logged as HGERA with its
                ' code.
                iRetorno = oGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.XSD_EVT_TAB_FATOR_RISCO, oEvento)

                If iRetorno = 0 Then
                    'Gerar Assinatura
                    iRetornoAssinatura = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1060_" & If(IsNull6(rsDados.Fields("idEvento").Value), "", rsDados.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If

                'Exibição da barra de progresso
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress is the row counter times the per-row share, updated after generation
                ' and signing for each row.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iProgresso * dCont)

                'Avaliar retorno da geração do XML para registro do Log
                If iRetorno <> 0 Then
                    bErro = False
                    ' Failures accumulate as " idEvento - HGERA code" pairs and are shown together
                    ' in the final warning.
                    sMsgErroGeraXML = sMsgErroGeraXML & " " & rsDados.Fields("idEvento").Value & " - HGERA " & iRetorno
                Else
                    'Avaliar retorno assinatura para registro do Log
                    If iRetornoAssinatura <> 0 Then
                        bErro = False
                        sMsgErroGeraXML = sMsgErroGeraXML & " " & rsDados.Fields("idEvento").Value & " - HASSINA " & iRetornoAssinatura
                    End If
                End If

                ' The event is marked only after the file of its last row, which holds all its
                ' factors, is generated and signed. The mark covers every row sharing this idEvento.
                rsDados.MoveNext()
                If iRetorno = 0 AndAlso iRetornoAssinatura = 0 AndAlso (rsDados.EOF OrElse rsDados.Fields("idEvento").Value <> idEventoAtual) Then
                    sSQL = ""
                    sSQL = sSQL & " UPDATE ESO_S1060_TAB_AMB_TRABALHO SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Mid$(lstLista.Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    sSQL = sSQL & " AND idEvento = $[" & idEventoAtual & "]"

                    If oSQL.CR_Traduz(sSQL, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
                    Else
                        ' A failed UPDATE translation ends the export right away, so later events
                        ' are neither generated nor marked.
                        iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        rsDados.Close()
                        oProgresso.CR_Termina()
                        Exit Sub
                    End If
                End If
            Loop
        End If
        ' Forces the bar to 100 before closing it, whatever the per-row shares added up to.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()

        DoEvents6()

        ' Only a non-empty batch with no generation or signing failure reports success and records
        ' S-1060 through CR_f77CtrGerEventoSet.
        If bErro Then
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
            Call oModObj.CR_f77CtrGerEventoSet("S-1060")
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErroGeraXML, vbExclamation, Nothing)
        End If

        rsDados.Close()
        rsDados = Nothing
        Exit Sub
RotErro:
        iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        oProgresso.CR_Termina()
        ' Used here instead of Close because the error may occur before rsDados was ever opened.
        FechaRecordset(rsDados)
    End Sub
End Class
