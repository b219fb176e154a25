' Exports the S-1050 work-schedule rows for the generation date and time picked in lstLista and
' the current company: each row becomes one evtTabHorTur XML file, which is then signed, and the
' row is flagged Exportado = 'S' only when both steps succeed. cmdExportacao_Click runs the whole
' export. FechaExportacao is the shared cleanup for early exits and for the error handler, and it
' ends the progress display and releases the recordset. A single success message, plus the S-1050
' control update, appears only when every row in the run went through.
Option Strict Off
Option Explicit On

Partial Friend Class f77ESOS1050TabHorarios
	Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' Cleanup for any exit path. On Error Resume Next lets each step run even when oRs was never
    ''' opened or progress was never started, as happens when the handler fires before the query.
    ''' </summary>
    Private Sub FechaExportacao(ByRef oRs As ADODB.Recordset)
        On Error Resume Next
        CR77Lib.oProgresso.CR_Termina()
        FechaRecordset(oRs)
        oRs = Nothing
    End Sub

    ''' <summary>
    ''' Steps in order: privilege check, load the export flag, count events for the progress step,
    ''' query the rows, then per row build, write, sign and mark. Any run-time error goes to
    ''' TrataErro.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        Dim Tablocal As String = ""
        Dim oRs As ADODB.Recordset
        ' Declared As Object, so the later insXML.EvtTabHorTur accesses are late-bound. That only
        ' compiles with Option Strict Off.
        Dim insXML As Object = New Object
        Dim incInclusao As HGeraXML.NS_evtTabHorTur.EvtTabHorTurInfoHorContratualInclusao = New HGeraXML.NS_evtTabHorTur.EvtTabHorTurInfoHorContratualInclusao
        Dim incAlteracao As HGeraXML.NS_evtTabHorTur.EvtTabHorTurInfoHorContratualAlteracao = New HGeraXML.NS_evtTabHorTur.EvtTabHorTurInfoHorContratualAlteracao
        Dim incExclusao As HGeraXML.NS_evtTabHorTur.EvtTabHorTurInfoHorContratualExclusao = New HGeraXML.NS_evtTabHorTur.EvtTabHorTurInfoHorContratualExclusao
        Dim oGeraXML As HGeraXML.NS_ClsGeraXML.ClsGeraXML = New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim oAssinaXML As HAssinaXML.ClsAssinaXML = New HAssinaXML.ClsAssinaXML
        Dim iRetorno As Short
        Dim lNroEventos As Integer
        Dim lPercentProc As Double
        Dim iRetornoHASSINA As Short
        Dim lExportouEvento As Boolean
        Dim iNroProcessa As Short
        Dim sMsgRetorno As String = ""
        Dim tIntervalo() As HGeraXML.NS_evtTabHorTur.TDadosHorContratualHorarioIntervalo
        Dim sGerarArquivoImportado As String = ""

        On Error GoTo TrataErro

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' A user without the export privilege leaves here with no message and before any state
        ' changes.
        If Not CR77Lib.CR_f76ChecaUsrPriv(Me.lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.prvExportacao, 0) Then Exit Sub

        ' Val turns a missing or non-numeric parameter value into 0, so iFilialResp becomes branch
        ' 0 instead of raising an error.
        iFilialResp = CShort(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))

        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Branch parameter 630 decides whether rows already exported are skipped. A failed lookup
        ' falls back to "0", so every row is exported again.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sGerarArquivoImportado = oParFil.FilConteudoParam
        Else
            sGerarArquivoImportado = "0"
        End If

        ' The selected list text must keep a fixed layout. Characters 1–10 are the generation date
        ' and characters 14–21 are the generation time. The same slices are used in the SELECT and
        ' the UPDATE below.
        lNroEventos = CR77Lib.ESO_ContaReg(Strings.Left(Me.lstLista.Text, 10), Mid(Me.lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_S1050_TAB_HORARIO", sGerarArquivoImportado)

        'Calculo do percentualda de Processado
        If lNroEventos <> 0 Then
            ' Progress step per row. With 4 events each row adds 25, so row 3 reports 75. With
            ' zero events the step stays 0, and only the final forced 100 moves the bar.
            lPercentProc = 100 / lNroEventos
        End If

        Tablocal = ""
        Tablocal = Tablocal & " SELECT * FROM ESO_S1050_TAB_HORARIO "

        ' Values are spliced in using the @ and $[...] markers, and the text passes through
        ' CR_Traduz before it runs.
        Tablocal = Tablocal & " WHERE DataGeracao = @" & Strings.Left(Me.lstLista.Text, 10)
        Tablocal = Tablocal & " AND HoraGeracao = $[" & Mid(Me.lstLista.Text, 14, 8) & "]"
        Tablocal = Tablocal & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
        ' Only with flag "1" are rows already marked 'S' left out, so rows that failed earlier are
        ' retried on the next run.
        If sGerarArquivoImportado = "1" Then
            Tablocal = Tablocal & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' If translation fails, error 1019 is shown and the method returns. Nothing has been
        ' opened yet, so no cleanup is needed.
        If CR77Lib.oSQL.CR_Traduz(Tablocal, False) Then
            oRs = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
        Else
            iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' An empty result leaves lExportouEvento False, which produces the "no files generated"
        ' warning.
        If Not oRs.EOF Then

            ' Starts True and is cleared by any failed row, so the success message needs every row
            ' to succeed.
            lExportouEvento = True
            iNroProcessa = 0

            Do Until oRs.EOF()

                ' Fresh objects for each row, so values set for one operation never carry into the
                ' next row's XML.
                insXML = New HGeraXML.NS_evtTabHorTur.eSocial
                incInclusao = New HGeraXML.NS_evtTabHorTur.EvtTabHorTurInfoHorContratualInclusao
                incAlteracao = New HGeraXML.NS_evtTabHorTur.EvtTabHorTurInfoHorContratualAlteracao
                incExclusao = New HGeraXML.NS_evtTabHorTur.EvtTabHorTurInfoHorContratualExclusao

                iNroProcessa = iNroProcessa + 1

                ''''CABECALHO do evento S1050 - CABECALHO
                insXML.EvtTabHorTur.Id = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value)
                ' Null header fields become 0 or "" so the assignments never receive Null.
                insXML.EvtTabHorTur.ideEvento.tpAmb = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("tpAmb").Value), 0, oRs.Fields("tpAmb").Value)
                insXML.EvtTabHorTur.ideEvento.procEmi = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("procEmi").Value), 0, oRs.Fields("procEmi").Value)
                insXML.EvtTabHorTur.ideEvento.verProc = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("verProc").Value), "", oRs.Fields("verProc").Value)
                insXML.EvtTabHorTur.ideEmpregador.tpInsc = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("tpInscricao").Value), 0, oRs.Fields("tpInscricao").Value)
                insXML.EvtTabHorTur.ideEmpregador.nrInsc = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("nrInscricao").Value), "", oRs.Fields("nrInscricao").Value)

                ' The interval array is reset for each row and then grown by one slot. The row's
                ' single interval is written at the new upper bound.
                VBLibrary.VB6ArrayMethods.Redim6(tIntervalo, 0, 0)
                VBLibrary.VB6ArrayMethods.RedimPreserve6(tIntervalo, 0, VBLibrary.VB6ArrayMethods.UBound6(tIntervalo, 1) + 1)
                tIntervalo(VBLibrary.VB6ArrayMethods.UBound6(tIntervalo, 1)).tpInterv = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("tpIntervalo").Value), 0, oRs.Fields("tpIntervalo").Value)
                tIntervalo(VBLibrary.VB6ArrayMethods.UBound6(tIntervalo, 1)).durInterv = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("durIntervalo").Value), 0, oRs.Fields("durIntervalo").Value)
                ' Null or empty start and end times both become Empty6, so a blank column and a
                ' missing column are treated the same.
                tIntervalo(VBLibrary.VB6ArrayMethods.UBound6(tIntervalo, 1)).iniInterv = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("InicioIntervalo").Value), VBLibrary.VB6VariantMethods.Empty6, If(oRs.Fields("InicioIntervalo").Value = "", VBLibrary.VB6VariantMethods.Empty6, oRs.Fields("InicioIntervalo").Value))
                tIntervalo(VBLibrary.VB6ArrayMethods.UBound6(tIntervalo, 1)).termInterv = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("terminoIntervalo").Value), VBLibrary.VB6VariantMethods.Empty6, If(oRs.Fields("terminoIntervalo").Value = "", VBLibrary.VB6VariantMethods.Empty6, oRs.Fields("terminoIntervalo").Value))
                If oRs.Fields("Operacao").Value = "I" Then

                    incInclusao.ideHorContratual.codHorContrat = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("codJornada").Value), "", oRs.Fields("codJornada").Value)
                    incInclusao.ideHorContratual.iniValid = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("dtIniValidade").Value), "", oRs.Fields("dtIniValidade").Value)
                    incInclusao.ideHorContratual.fimValid = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("dtFimValidade").Value), VBLibrary.VB6VariantMethods.Empty6, If(oRs.Fields("dtFimValidade").Value = "", VBLibrary.VB6VariantMethods.Empty6, oRs.Fields("dtFimValidade").Value))
                    incInclusao.dadosHorContratual.hrEntr = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("horaEntrada").Value), "", oRs.Fields("horaEntrada").Value)
                    incInclusao.dadosHorContratual.hrSaida = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("horaSaida").Value), "", oRs.Fields("horaSaida").Value)
                    incInclusao.dadosHorContratual.durJornada = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("durJornada").Value), 0, oRs.Fields("durJornada").Value)
                    incInclusao.dadosHorContratual.perHorFlexivel = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("perHorFlexivel").Value), "", oRs.Fields("perHorFlexivel").Value)
                    ' The interval is attached only when tpIntervalo is present and nonzero. A 0
                    ' or Null type leaves horarioIntervalo as the new object had it.
                    If Not VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("tpIntervalo").Value) AndAlso oRs.Fields("tpIntervalo").Value <> 0 Then
                        incInclusao.dadosHorContratual.horarioIntervalo = VBLibrary.VB6Support.CloneArray6(tIntervalo, False)
                    End If

                    insXML.EvtTabHorTur.infoHorContratual.Item = incInclusao

                ElseIf oRs.Fields("Operacao").Value = "A" Then

                    incAlteracao.ideHorContratual.codHorContrat = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("codJornada").Value), "", oRs.Fields("codJornada").Value)
                    incAlteracao.ideHorContratual.iniValid = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("dtIniValidade").Value), "", oRs.Fields("dtIniValidade").Value)
                    incAlteracao.ideHorContratual.fimValid = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("dtFimValidade").Value), VBLibrary.VB6VariantMethods.Empty6, If(oRs.Fields("dtFimValidade").Value = "", VBLibrary.VB6VariantMethods.Empty6, oRs.Fields("dtFimValidade").Value))
                    incAlteracao.dadosHorContratual.hrEntr = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("horaEntrada").Value), "", oRs.Fields("horaEntrada").Value)
                    incAlteracao.dadosHorContratual.hrSaida = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("horaSaida").Value), "", oRs.Fields("horaSaida").Value)
                    incAlteracao.dadosHorContratual.durJornada = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("durJornada").Value), 0, oRs.Fields("durJornada").Value)
                    incAlteracao.dadosHorContratual.perHorFlexivel = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("perHorFlexivel").Value), "", oRs.Fields("perHorFlexivel").Value)
                    ' Only alteration carries novaValidade. Its end date follows the same
                    ' Null/empty-to-Empty6 rule as fimValid.
                    incAlteracao.novaValidade.iniValid = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("dtIniNovaValidadeAlt").Value), "", oRs.Fields("dtIniNovaValidadeAlt").Value)
                    incAlteracao.novaValidade.fimValid = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("dtFimNovaValidadeAlt").Value), VBLibrary.VB6VariantMethods.Empty6, If(oRs.Fields("dtFimNovaValidadeAlt").Value = "", VBLibrary.VB6VariantMethods.Empty6, oRs.Fields("dtFimNovaValidadeAlt").Value))
                    If Not VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("tpIntervalo").Value) AndAlso oRs.Fields("tpIntervalo").Value <> 0 Then
                        incAlteracao.dadosHorContratual.horarioIntervalo = VBLibrary.VB6Support.CloneArray6(tIntervalo, False)
                    End If

                    insXML.EvtTabHorTur.infoHorContratual.Item = incAlteracao

                ElseIf oRs.Fields("Operacao").Value = "E" Then

                    ' Exclusion carries only the identifying code and validity, with no schedule
                    ' data or interval.
                    incExclusao.ideHorContratual.codHorContrat = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("codJornada").Value), "", oRs.Fields("codJornada").Value)
                    incExclusao.ideHorContratual.iniValid = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("dtIniValidade").Value), "", oRs.Fields("dtIniValidade").Value)
                    incExclusao.ideHorContratual.fimValid = If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("dtFimValidade").Value), VBLibrary.VB6VariantMethods.Empty6, If(oRs.Fields("dtFimValidade").Value = "", VBLibrary.VB6VariantMethods.Empty6, oRs.Fields("dtFimValidade").Value))

                    insXML.EvtTabHorTur.infoHorContratual.Item = incExclusao

                End If

                ' This check runs for each row before the row is marked as exported.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    ' Leaving here skips the summary message and the final close. Rows already
                    ' flagged earlier in this run stay flagged.
                    VBLibrary.VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    FechaExportacao(oRs)
                    Exit Sub
                End If

                If VBLibrary.VB6Methods.Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                End If

                oGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
                ' A nonzero return marks this row as failed below, and signing is skipped for it.
                iRetorno = oGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hevtTabHorTur, insXML)

                If iRetorno = 0 Then
                    ' The signed file name is the folder value joined directly to "S1050_", the
                    ' idEvento and ".xml". The folder parameter therefore has to end with a
                    ' separator for this name to match the generated file.
                    iRetornoHASSINA = oAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1050_" & If(VBLibrary.VB6VariantMethods.IsNull6(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress is the row counter times the step, so it reaches 100 on the last row
                ' when the count matches the rows returned.
                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iNroProcessa * lPercentProc)

                ' iRetornoHASSINA keeps the previous row's value when generation fails. Checking
                ' iRetorno first keeps that stale value from deciding the outcome.
                If iRetorno <> 0 Then
                    lExportouEvento = False
                    ' A failed row is not flagged as exported. The run then ends with the warning
                    ' instead of the success message.
                    sMsgRetorno = sMsgRetorno & " " & oRs.Fields("idEvento").Value & " - HGERA " & iRetorno
                ElseIf iRetornoHASSINA <> 0 Then
                    lExportouEvento = False
                    sMsgRetorno = sMsgRetorno & " " & oRs.Fields("idEvento").Value & " - HASSINA " & iRetornoHASSINA
                Else
                    ' The row is marked as exported only after its XML was generated and signed.
                    Tablocal = ""
                    Tablocal = Tablocal & " UPDATE ESO_S1050_TAB_HORARIO SET "
                    Tablocal = Tablocal & " Exportado = $[S] "
                    Tablocal = Tablocal & " WHERE DataGeracao = @" & Strings.Left(Me.lstLista.Text, 10)
                    Tablocal = Tablocal & " AND HoraGeracao = $[" & Mid(Me.lstLista.Text, 14, 8) & "]"
                    Tablocal = Tablocal & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                    ' The idEvento filter limits the UPDATE to the row just signed, inside the
                    ' same date, time and company set.
                    Tablocal = Tablocal & " AND idEvento = $[" & oRs.Fields("idEvento").Value & "]"

                    If CR77Lib.oSQL.CR_Traduz(Tablocal, False) Then
                        CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado)
                    Else
                        ' Returning here leaves rows flagged earlier in this run as exported,
                        ' while the current and later rows stay unflagged.
                        iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        FechaExportacao(oRs)
                        Exit Sub
                    End If
                End If

                oRs.MoveNext()

            Loop

        End If

        ' Forces the bar to 100 even when the rounded per-row steps fell short, then closes the
        ' display.
        CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        CR77Lib.oProgresso.CR_Termina()
        VBLibrary.VB6Methods.DoEvents6()

        If lExportouEvento Then
            VBLibrary.VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            ' The S-1050 control entry is updated only when every row was generated and signed.
            CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-1050")
        Else
            VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!", MsgBoxStyle.Exclamation, Nothing)
        End If

        ' The normal path closes the recordset directly. The other exits use FechaExportacao
        ' instead.
        oRs.Close()
        oRs = Nothing

        Exit Sub

TrataErro:

        ' Reports the error, then reuses FechaExportacao. Its error suppression covers an oRs that
        ' was never assigned.
        iRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & CStr(Erl()), 0)
        FechaExportacao(oRs)

    End Sub
	''Fim do Método cmdExportacao

End Class
