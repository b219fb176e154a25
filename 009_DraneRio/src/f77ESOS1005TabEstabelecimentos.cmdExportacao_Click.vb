' Turns one batch of S-1005 establishment rows, chosen by the date and time text selected in
' lstLista, into signed eSocial XML files. Each row is copied into a late-bound eSocial event
' object, written out by ClsGeraXML, signed by ClsAssinaXML, and then marked exported with S in
' ESO_S1005_TAB_ESTABELECIMENTO. Filial parameter 630 decides whether rows already marked are
' skipped, and the same value goes to ESO_ContaReg, whose count sets the size of each progress
' step. Every SQL text passes through oSQL.CR_Traduz before it runs. Results collect in bGerou and
' vValidacao, and CR_f77CtrGerEventoSet is called only when no row failed.
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support

Partial Class f77ESOS1005TabEstabelecimentos
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Exports the batch selected in lstLista. For each record it builds the S-1005 event, writes
    ''' the XML file, signs it and marks the record exported, then reports failures by idEvento.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        Dim vSQL As String = ""
        Dim rs As ADODB.Recordset
        ' Typed as Object so the eSocial event tree is reached by late binding; it is rebuilt at
        ' the top of every loop pass.
        Dim iDummy As Object = Nothing
        Dim voInclusao As HGeraXML.NS_evtTabEstab.EvtTabEstabInfoEstabInclusao
        Dim voAlteracao As HGeraXML.NS_evtTabEstab.EvtTabEstabInfoEstabAlteracao
        Dim voExclusao As HGeraXML.NS_evtTabEstab.EvtTabEstabInfoEstabExclusao
        Dim oXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim oVerifica As New HAssinaXML.ClsAssinaXML
        Dim iRetGeraXML As Short
        Dim iRetAssinaXML As Short
        Dim vValidacao As String = ""
        Dim iTotalReg As Integer
        ' Share of the progress bar given to one record; it stays 0 when the count is 0.
        Dim dTotalReg As Double
        ' Collects the non-blank nrInscEntEduc0 to nrInscEntEduc9 columns of the current row; slot
        ' 0 is a placeholder and real entries start at index 1.
        Dim AuxArrayInfo() As HGeraXML.NS_evtTabEstab.TDadosEstabInfoTrabInfoAprInfoEntEduc
        ' Set True once rows exist and cleared by any generation or signing failure, so a single
        ' bad row turns the final message into a warning even if other files were written.
        Dim bGerou As Boolean
        Dim iValReg As Short


        ' Value of filial parameter 630: "1" limits the query to rows not yet exported, while any
        ' other value, including the "0" used when the lookup fails, selects the whole batch
        ' again.
        Dim v_cVal As String = ""

        On Error GoTo Trata_Erro

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        'Verifica se o usuario tem permissao de emitir relatorio
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.ACESSO, 0) Then Exit Sub

        'Inicializando a Filial - Antes pegava do Parâmetro de Filiais 
        'Depois pega do Parâmetro de Empresa, pois a empresa só irá gerar os dados para 1 filial
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        'Verifica se o usuário pode Gerar os dados sem Validar - Parâmetro de Filiais 630 
        'Conforme praticado nas outras validações 
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        ' Parameter 630 is read for the responsible filial just computed, so iFilialResp has to be
        ' set before MontaSet runs.
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()

        ' Retorno 0 means MontaSet found the parameter; otherwise the fallback "0" makes the
        ' export include rows already marked.
        If oParFil.Retorno = 0 Then
            v_cVal = oParFil.FilConteudoParam
        Else
            v_cVal = "0"
        End If

        ' lstLista.Text carries the batch key: characters 1 to 10 are the DataGeracao value and
        ' characters 14 to 21 the HoraGeracao value, with characters 11 to 13 skipped. The same
        ' slices are reused in the select and in each update below.
        iTotalReg = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1005_TAB_ESTABELECIMENTO", v_cVal)
        ' A non-zero count is taken as True. For example, 4 records give 25, so the bar reads 25,
        ' 50, 75 and 100 as iValReg climbs; with a count of 0 the division is skipped and
        ' dTotalReg stays 0.
        If iTotalReg Then dTotalReg = 100 / iTotalReg     'Total a soma de 100 no Processamento

        vSQL = ""
        ' The @ and $[ ] markers are not run as written; CR_Traduz converts the text, and the
        ' executable form is read back from CR_SQLGerado.
        vSQL = vSQL & " SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO "
        vSQL = vSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
        vSQL = vSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        vSQL = vSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        If v_cVal = "1" Then
            ' A null Exportado counts as not exported, so rows never touched are included along
            ' with rows holding any value other than S.
            vSQL = vSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(vSQL, False) Then
            rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' iRetGeraXML only receives the dialog's return here, and the method leaves before any
            ' row is read.
            iRetGeraXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If
        ' With no rows, bGerou stays False and the run ends in the no-files warning; the recordset
        ' is still closed further down.
        If rs.EOF = False Then

            bGerou = True

            iValReg = 0

            Do While Not rs.EOF

                ' Fresh objects for every row, so no tag filled for an earlier record, such as an
                ' optional group, carries over into the next file.
                iDummy = New HGeraXML.NS_evtTabEstab.eSocial
                voInclusao = New HGeraXML.NS_evtTabEstab.EvtTabEstabInfoEstabInclusao
                voAlteracao = New HGeraXML.NS_evtTabEstab.EvtTabEstabInfoEstabAlteracao
                voExclusao = New HGeraXML.NS_evtTabEstab.EvtTabEstabInfoEstabExclusao

                ' One-based position of the current row, used only to compute the progress value.
                iValReg = iValReg + 1

                '------------------------------------------------------------------------------------------------------'
                ' Preenchendo os Dados para a emissão do XML
                '------------------------------------------------------------------------------------------------------'

                'Preenche a TAG Raiz eSocial
                iDummy.EvtTabEstab.Id = If(IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value)

                'Preenche o Cabeçalho do eSocial
                iDummy.EvtTabEstab.ideEvento.tpAmb = If(IsNull6(rs.Fields("tpAmb").Value), 0, rs.Fields("tpAmb").Value)
                iDummy.EvtTabEstab.ideEvento.procEmi = If(IsNull6(rs.Fields("procEmi").Value), 0, rs.Fields("procEmi").Value)
                iDummy.EvtTabEstab.ideEvento.verProc = If(IsNull6(rs.Fields("verProc").Value), "", rs.Fields("verProc").Value)
                iDummy.EvtTabEstab.ideEmpregador.tpInsc = If(IsNull6(rs.Fields("tpInscricao").Value), 0, rs.Fields("tpInscricao").Value)
                iDummy.EvtTabEstab.ideEmpregador.nrInsc = If(IsNull6(rs.Fields("nrInscricao").Value), "", rs.Fields("nrInscricao").Value)

                ' Reset to a single slot 0; each filled column appends one entry, so the upper
                ' bound equals the number of filled columns. With only nrInscEntEduc0 and
                ' nrInscEntEduc3 filled, the bound becomes 1 holding column 0, then 2 holding
                ' column 3, leaving no gap for the blank columns between.
                Redim6(AuxArrayInfo, 0, 0)

                ' Null and empty strings are both skipped. The ten columns are read in fixed
                ' order, and that order sets the order of the entries.
                If Not IsNull6(rs.Fields("nrInscEntEduc0").Value) AndAlso rs.Fields("nrInscEntEduc0").Value <> "" Then
                    RedimPreserve6(AuxArrayInfo, 0, UBound6(AuxArrayInfo, 1) + 1)
                    AuxArrayInfo(UBound6(AuxArrayInfo, 1)).nrInsc = If(IsNull6(rs.Fields("nrInscEntEduc0").Value), "", rs.Fields("nrInscEntEduc0").Value)
                End If

                If Not IsNull6(rs.Fields("nrInscEntEduc1").Value) AndAlso rs.Fields("nrInscEntEduc1").Value <> "" Then
                    RedimPreserve6(AuxArrayInfo, 0, UBound6(AuxArrayInfo, 1) + 1)
                    AuxArrayInfo(UBound6(AuxArrayInfo, 1)).nrInsc = If(IsNull6(rs.Fields("nrInscEntEduc1").Value), "", rs.Fields("nrInscEntEduc1").Value)
                End If

                If Not IsNull6(rs.Fields("nrInscEntEduc2").Value) AndAlso rs.Fields("nrInscEntEduc2").Value <> "" Then
                    RedimPreserve6(AuxArrayInfo, 0, UBound6(AuxArrayInfo, 1) + 1)
                    AuxArrayInfo(UBound6(AuxArrayInfo, 1)).nrInsc = If(IsNull6(rs.Fields("nrInscEntEduc2").Value), "", rs.Fields("nrInscEntEduc2").Value)
                End If

                If Not IsNull6(rs.Fields("nrInscEntEduc3").Value) AndAlso rs.Fields("nrInscEntEduc3").Value <> "" Then
                    RedimPreserve6(AuxArrayInfo, 0, UBound6(AuxArrayInfo, 1) + 1)
                    AuxArrayInfo(UBound6(AuxArrayInfo, 1)).nrInsc = If(IsNull6(rs.Fields("nrInscEntEduc3").Value), "", rs.Fields("nrInscEntEduc3").Value)
                End If

                If Not IsNull6(rs.Fields("nrInscEntEduc4").Value) AndAlso rs.Fields("nrInscEntEduc4").Value <> "" Then
                    RedimPreserve6(AuxArrayInfo, 0, UBound6(AuxArrayInfo, 1) + 1)
                    AuxArrayInfo(UBound6(AuxArrayInfo, 1)).nrInsc = If(IsNull6(rs.Fields("nrInscEntEduc4").Value), "", rs.Fields("nrInscEntEduc4").Value)
                End If

                If Not IsNull6(rs.Fields("nrInscEntEduc5").Value) AndAlso rs.Fields("nrInscEntEduc5").Value <> "" Then
                    RedimPreserve6(AuxArrayInfo, 0, UBound6(AuxArrayInfo, 1) + 1)
                    AuxArrayInfo(UBound6(AuxArrayInfo, 1)).nrInsc = If(IsNull6(rs.Fields("nrInscEntEduc5").Value), "", rs.Fields("nrInscEntEduc5").Value)
                End If

                If Not IsNull6(rs.Fields("nrInscEntEduc6").Value) AndAlso rs.Fields("nrInscEntEduc6").Value <> "" Then
                    RedimPreserve6(AuxArrayInfo, 0, UBound6(AuxArrayInfo, 1) + 1)
                    AuxArrayInfo(UBound6(AuxArrayInfo, 1)).nrInsc = If(IsNull6(rs.Fields("nrInscEntEduc6").Value), "", rs.Fields("nrInscEntEduc6").Value)
                End If

                If Not IsNull6(rs.Fields("nrInscEntEduc7").Value) AndAlso rs.Fields("nrInscEntEduc7").Value <> "" Then
                    RedimPreserve6(AuxArrayInfo, 0, UBound6(AuxArrayInfo, 1) + 1)
                    AuxArrayInfo(UBound6(AuxArrayInfo, 1)).nrInsc = If(IsNull6(rs.Fields("nrInscEntEduc7").Value), "", rs.Fields("nrInscEntEduc7").Value)
                End If

                If Not IsNull6(rs.Fields("nrInscEntEduc8").Value) AndAlso rs.Fields("nrInscEntEduc8").Value <> "" Then
                    RedimPreserve6(AuxArrayInfo, 0, UBound6(AuxArrayInfo, 1) + 1)
                    AuxArrayInfo(UBound6(AuxArrayInfo, 1)).nrInsc = If(IsNull6(rs.Fields("nrInscEntEduc8").Value), "", rs.Fields("nrInscEntEduc8").Value)
                End If

                If Not IsNull6(rs.Fields("nrInscEntEduc9").Value) AndAlso rs.Fields("nrInscEntEduc9").Value <> "" Then
                    RedimPreserve6(AuxArrayInfo, 0, UBound6(AuxArrayInfo, 1) + 1)
                    AuxArrayInfo(UBound6(AuxArrayInfo, 1)).nrInsc = If(IsNull6(rs.Fields("nrInscEntEduc9").Value), "", rs.Fields("nrInscEntEduc9").Value)
                End If


                'Preenche a TAG Informações do Evento S-1005 Inclusão - I
                If rs.Fields("Operacao").Value = "I" Then


                    voInclusao.ideEstab.tpInsc = If(IsNull6(rs.Fields("tpInscEstab").Value), 0, rs.Fields("tpInscEstab").Value)
                    voInclusao.ideEstab.nrInsc = If(IsNull6(rs.Fields("nrInscEstab").Value), "", rs.Fields("nrInscEstab").Value)
                    voInclusao.ideEstab.iniValid = If(IsNull6(rs.Fields("dtIniValidade").Value), "", rs.Fields("dtIniValidade").Value)
                    ' A null or empty end date becomes Empty6, whereas iniValid falls back to an
                    ' empty string.
                    voInclusao.ideEstab.fimValid = If(IsNull6(rs.Fields("dtFimValidade").Value), Empty6, If(rs.Fields("dtFimValidade").Value = "", Empty6, rs.Fields("dtFimValidade").Value))
                    voInclusao.dadosEstab.cnaePrep = If(IsNull6(rs.Fields("cnaePreponderante").Value), 0, rs.Fields("cnaePreponderante").Value)
                    voInclusao.dadosEstab.aliqGilrat.aliqRat = If(IsNull6(rs.Fields("aliqRat").Value), 0, rs.Fields("aliqRat").Value)

                    ' fap and aliqRatAjust are flagged as specified only when the employer
                    ' inscription type is 1. A zero rate still becomes Empty6 while its flag stays
                    ' True.
                    If Not IsNull6(rs.Fields("tpInscricao").Value) AndAlso rs.Fields("tpInscricao").Value = 1 Then

                        voInclusao.dadosEstab.aliqGilrat.fapSpecified = True
                        voInclusao.dadosEstab.aliqGilrat.aliqRatAjustSpecified = True
                        With voInclusao.dadosEstab.aliqGilrat
                            ' Both rates go through ESO_Valida_Valor with the argument 4, and only
                            ' when the stored value is non-zero.
                            .fap = If(Not IsNull6(rs.Fields("fap").Value), If(rs.Fields("fap").Value <> 0, ESO_Valida_Valor(rs.Fields("fap").Value, 4), Empty6), Empty6)
                            .aliqRatAjust = If(Not IsNull6(rs.Fields("aliqRatAjustada").Value), If(rs.Fields("aliqRatAjustada").Value <> 0, ESO_Valida_Valor(rs.Fields("aliqRatAjustada").Value, 4), Empty6), Empty6)
                        End With

                    Else

                        ' Any other inscription type clears both flags and both values, so the
                        ' generator receives neither rate.
                        voInclusao.dadosEstab.aliqGilrat.fapSpecified = False
                        voInclusao.dadosEstab.aliqGilrat.aliqRatAjustSpecified = False
                        voInclusao.dadosEstab.aliqGilrat.fap = Empty6
                        voInclusao.dadosEstab.aliqGilrat.aliqRatAjust = Empty6

                    End If

                    ' A null or zero process type drops the whole procAdmJudRat group by setting
                    ' it to Nothing. Inside the group, a codSusp of 0 becomes Empty6.
                    If Not IsNull6(rs.Fields("tpProcAdmJudRat").Value) AndAlso rs.Fields("tpProcAdmJudRat").Value <> 0 Then
                        voInclusao.dadosEstab.aliqGilrat.procAdmJudRat.tpProc = If(IsNull6(rs.Fields("tpProcAdmJudRat").Value), 0, rs.Fields("tpProcAdmJudRat").Value)
                        voInclusao.dadosEstab.aliqGilrat.procAdmJudRat.nrProc = If(IsNull6(rs.Fields("nrProcAdmJudRat").Value), "", rs.Fields("nrProcAdmJudRat").Value)
                        voInclusao.dadosEstab.aliqGilrat.procAdmJudRat.codSusp = If(IsNull6(rs.Fields("codSuspAdmJudRat").Value), Empty6, If(rs.Fields("codSuspAdmJudRat").Value = 0, Empty6, rs.Fields("codSuspAdmJudRat").Value))
                    Else
                        voInclusao.dadosEstab.aliqGilrat.procAdmJudRat = Nothing
                    End If

                    ' Same rule for the FAP process group, keyed on tpProcAdmJudFap.
                    If Not IsNull6(rs.Fields("tpProcAdmJudFap").Value) AndAlso rs.Fields("tpProcAdmJudFap").Value <> 0 Then
                        voInclusao.dadosEstab.aliqGilrat.procAdmJudFap.tpProc = If(IsNull6(rs.Fields("tpProcAdmJudFap").Value), 0, rs.Fields("tpProcAdmJudFap").Value)
                        voInclusao.dadosEstab.aliqGilrat.procAdmJudFap.nrProc = If(IsNull6(rs.Fields("nrProcAdmJudFap").Value), "", rs.Fields("nrProcAdmJudFap").Value)
                        voInclusao.dadosEstab.aliqGilrat.procAdmJudFap.codSusp = If(IsNull6(rs.Fields("codSuspAdmJudFap").Value), Empty6, If(rs.Fields("codSuspAdmJudFap").Value = 0, Empty6, rs.Fields("codSuspAdmJudFap").Value))
                    Else
                        voInclusao.dadosEstab.aliqGilrat.procAdmJudFap = Nothing
                    End If

                    ' infoCaepf and infoObra follow the same pattern: each is kept only when its
                    ' code is non-null and non-zero, and is set to Nothing otherwise.
                    If Not IsNull6(rs.Fields("tpCaepf").Value) AndAlso rs.Fields("tpCaepf").Value <> 0 Then
                        voInclusao.dadosEstab.infoCaepf.tpCaepf = If(IsNull6(rs.Fields("tpCaepf").Value), 0, rs.Fields("tpCaepf").Value)
                    Else
                        voInclusao.dadosEstab.infoCaepf = Nothing
                    End If

                    If Not IsNull6(rs.Fields("indSubstPatronalObra").Value) AndAlso rs.Fields("indSubstPatronalObra").Value <> 0 Then
                        voInclusao.dadosEstab.infoObra.indSubstPatrObra = If(IsNull6(rs.Fields("indSubstPatronalObra").Value), 0, rs.Fields("indSubstPatronalObra").Value)
                    Else
                        voInclusao.dadosEstab.infoObra = Nothing
                    End If

                    ' infoTrab and infoApr are always filled. Null counters fall back to 0, and a
                    ' null or empty process number or entity field becomes Empty6.
                    voInclusao.dadosEstab.infoTrab.regPt = If(IsNull6(rs.Fields("regPt").Value), 0, rs.Fields("regPt").Value)
                    voInclusao.dadosEstab.infoTrab.infoApr.contApr = If(IsNull6(rs.Fields("contApr").Value), 0, rs.Fields("contApr").Value)
                    voInclusao.dadosEstab.infoTrab.infoApr.nrProcJud = If(IsNull6(rs.Fields("nrProcInfoApr").Value), Empty6, If(rs.Fields("nrProcInfoApr").Value = "", Empty6, rs.Fields("nrProcInfoApr").Value))
                    voInclusao.dadosEstab.infoTrab.infoApr.contEntEd = If(IsNull6(rs.Fields("contEntEd").Value), Empty6, If(rs.Fields("contEntEd").Value = "", Empty6, rs.Fields("contEntEd").Value))

                    ' A bound of 0 means only the placeholder slot exists, so infoEntEduc is left
                    ' as constructed when no education entity column was filled.
                    If UBound6(AuxArrayInfo, 1) <> 0 Then
                        voInclusao.dadosEstab.infoTrab.infoApr.infoEntEduc = CloneArray6(AuxArrayInfo, False)
                    End If

                    ' A null contPCD removes infoPCD entirely. Any non-null value keeps it, and
                    ' the judicial process number is sent only when contPCD is 1.
                    If Not IsNull6(rs.Fields("contPCD").Value) Then


                        voInclusao.dadosEstab.infoTrab.infoPCD.contPCD = If(IsNull6(rs.Fields("contPCD").Value), 0, rs.Fields("contPCD").Value)

                        If Not IsNull6(rs.Fields("contPCD").Value) AndAlso rs.Fields("contPCD").Value = 1 Then
                            voInclusao.dadosEstab.infoTrab.infoPCD.nrProcJud = If(IsNull6(rs.Fields("nrProcJudPCD").Value), "", rs.Fields("nrProcJudPCD").Value)
                        Else
                            voInclusao.dadosEstab.infoTrab.infoPCD.nrProcJud = Empty6
                        End If

                    Else
                        voInclusao.dadosEstab.infoTrab.infoPCD = Nothing
                    End If


                    ' Item holds whichever variant was built; the two unused objects are replaced
                    ' on the next pass.
                    iDummy.EvtTabEstab.infoEstab.Item = voInclusao


                    'Preenche a TAG Informações do Evento S-1005 Alteração - A
                ElseIf rs.Fields("Operacao").Value = "A" Then


                    ' Alteração mirrors the Inclusão mapping field for field; its only addition is
                    ' the novaValidade block at the end.
                    voAlteracao.ideEstab.tpInsc = If(IsNull6(rs.Fields("tpInscEstab").Value), 0, rs.Fields("tpInscEstab").Value)
                    voAlteracao.ideEstab.nrInsc = If(IsNull6(rs.Fields("nrInscEstab").Value), "", rs.Fields("nrInscEstab").Value)
                    voAlteracao.ideEstab.iniValid = If(IsNull6(rs.Fields("dtIniValidade").Value), "", rs.Fields("dtIniValidade").Value)
                    voAlteracao.ideEstab.fimValid = If(IsNull6(rs.Fields("dtFimValidade").Value), Empty6, If(rs.Fields("dtFimValidade").Value = "", Empty6, rs.Fields("dtFimValidade").Value))
                    voAlteracao.dadosEstab.cnaePrep = If(IsNull6(rs.Fields("cnaePreponderante").Value), 0, rs.Fields("cnaePreponderante").Value)
                    voAlteracao.dadosEstab.aliqGilrat.aliqRat = If(IsNull6(rs.Fields("aliqRat").Value), 0, rs.Fields("aliqRat").Value)

                    If Not IsNull6(rs.Fields("tpInscricao").Value) AndAlso rs.Fields("tpInscricao").Value = 1 Then

                        voAlteracao.dadosEstab.aliqGilrat.fapSpecified = True
                        voAlteracao.dadosEstab.aliqGilrat.aliqRatAjustSpecified = True
                        With voAlteracao.dadosEstab.aliqGilrat
                            .fap = If(Not IsNull6(rs.Fields("fap").Value), If(rs.Fields("fap").Value <> 0, ESO_Valida_Valor(rs.Fields("fap").Value, 4), Empty6), Empty6)
                            .aliqRatAjust = If(Not IsNull6(rs.Fields("aliqRatAjustada").Value), If(rs.Fields("aliqRatAjustada").Value <> 0, ESO_Valida_Valor(rs.Fields("aliqRatAjustada").Value, 4), Empty6), Empty6)
                        End With

                    Else

                        voAlteracao.dadosEstab.aliqGilrat.fapSpecified = False
                        voAlteracao.dadosEstab.aliqGilrat.aliqRatAjustSpecified = False
                        voAlteracao.dadosEstab.aliqGilrat.fap = Empty6
                        voAlteracao.dadosEstab.aliqGilrat.aliqRatAjust = Empty6

                    End If

                    If Not IsNull6(rs.Fields("tpProcAdmJudRat").Value) AndAlso rs.Fields("tpProcAdmJudRat").Value <> 0 Then
                        voAlteracao.dadosEstab.aliqGilrat.procAdmJudRat.tpProc = If(IsNull6(rs.Fields("tpProcAdmJudRat").Value), 0, rs.Fields("tpProcAdmJudRat").Value)
                        voAlteracao.dadosEstab.aliqGilrat.procAdmJudRat.nrProc = If(IsNull6(rs.Fields("nrProcAdmJudRat").Value), "", rs.Fields("nrProcAdmJudRat").Value)
                        voAlteracao.dadosEstab.aliqGilrat.procAdmJudRat.codSusp = If(IsNull6(rs.Fields("codSuspAdmJudRat").Value), Empty6, If(rs.Fields("codSuspAdmJudRat").Value = 0, Empty6, rs.Fields("codSuspAdmJudRat").Value))
                    Else
                        voAlteracao.dadosEstab.aliqGilrat.procAdmJudRat = Nothing
                    End If

                    If Not IsNull6(rs.Fields("tpProcAdmJudFap").Value) AndAlso rs.Fields("tpProcAdmJudFap").Value <> 0 Then
                        voAlteracao.dadosEstab.aliqGilrat.procAdmJudFap.tpProc = If(IsNull6(rs.Fields("tpProcAdmJudFap").Value), 0, rs.Fields("tpProcAdmJudFap").Value)
                        voAlteracao.dadosEstab.aliqGilrat.procAdmJudFap.nrProc = If(IsNull6(rs.Fields("nrProcAdmJudFap").Value), "", rs.Fields("nrProcAdmJudFap").Value)
                        voAlteracao.dadosEstab.aliqGilrat.procAdmJudFap.codSusp = If(IsNull6(rs.Fields("codSuspAdmJudFap").Value), Empty6, If(rs.Fields("codSuspAdmJudFap").Value = 0, Empty6, rs.Fields("codSuspAdmJudFap").Value))
                    Else
                        voAlteracao.dadosEstab.aliqGilrat.procAdmJudFap = Nothing
                    End If

                    If Not IsNull6(rs.Fields("tpCaepf").Value) AndAlso rs.Fields("tpCaepf").Value <> 0 Then
                        voAlteracao.dadosEstab.infoCaepf.tpCaepf = If(IsNull6(rs.Fields("tpCaepf").Value), 0, rs.Fields("tpCaepf").Value)
                    Else
                        voAlteracao.dadosEstab.infoCaepf = Nothing
                    End If

                    If Not IsNull6(rs.Fields("indSubstPatronalObra").Value) AndAlso rs.Fields("indSubstPatronalObra").Value <> 0 Then
                        voAlteracao.dadosEstab.infoObra.indSubstPatrObra = If(IsNull6(rs.Fields("indSubstPatronalObra").Value), 0, rs.Fields("indSubstPatronalObra").Value)
                    Else
                        voAlteracao.dadosEstab.infoObra = Nothing
                    End If

                    voAlteracao.dadosEstab.infoTrab.regPt = If(IsNull6(rs.Fields("regPt").Value), 0, rs.Fields("regPt").Value)
                    voAlteracao.dadosEstab.infoTrab.infoApr.contApr = If(IsNull6(rs.Fields("contApr").Value), 0, rs.Fields("contApr").Value)
                    voAlteracao.dadosEstab.infoTrab.infoApr.nrProcJud = If(IsNull6(rs.Fields("nrProcInfoApr").Value), Empty6, If(rs.Fields("nrProcInfoApr").Value = "", Empty6, rs.Fields("nrProcInfoApr").Value))
                    voAlteracao.dadosEstab.infoTrab.infoApr.contEntEd = If(IsNull6(rs.Fields("contEntEd").Value), Empty6, If(rs.Fields("contEntEd").Value = "", Empty6, rs.Fields("contEntEd").Value))

                    If UBound6(AuxArrayInfo, 1) <> 0 Then
                        voAlteracao.dadosEstab.infoTrab.infoApr.infoEntEduc = CloneArray6(AuxArrayInfo, False)
                    End If

                    If Not IsNull6(rs.Fields("contPCD").Value) Then
                        voAlteracao.dadosEstab.infoTrab.infoPCD.contPCD = If(IsNull6(rs.Fields("contPCD").Value), 0, rs.Fields("contPCD").Value)

                        If Not IsNull6(rs.Fields("contPCD").Value) AndAlso rs.Fields("contPCD").Value = 1 Then
                            voAlteracao.dadosEstab.infoTrab.infoPCD.nrProcJud = If(IsNull6(rs.Fields("nrProcJudPCD").Value), "", rs.Fields("nrProcJudPCD").Value)
                        Else
                            voAlteracao.dadosEstab.infoTrab.infoPCD.nrProcJud = Empty6
                        End If

                    Else
                        voAlteracao.dadosEstab.infoTrab.infoPCD = Nothing
                    End If

                    ' novaValidade is filled only for alterations, and its end date follows the
                    ' same null-or-empty-to-Empty6 rule as fimValid.
                    voAlteracao.novaValidade.iniValid = If(IsNull6(rs.Fields("dtIniNovaValidadeAlt").Value), "", rs.Fields("dtIniNovaValidadeAlt").Value)
                    voAlteracao.novaValidade.fimValid = If(IsNull6(rs.Fields("dtFimNovaValidadeAlt").Value), Empty6, If(rs.Fields("dtFimNovaValidadeAlt").Value = "", Empty6, rs.Fields("dtFimNovaValidadeAlt").Value))

                    iDummy.EvtTabEstab.infoEstab.Item = voAlteracao


                    'Preenche a TAG Informações do Evento S-1005 Exclusão - E
                ElseIf rs.Fields("Operacao").Value = "E" Then


                    ' An exclusion carries only the establishment key and its validity period.
                    voExclusao.ideEstab.tpInsc = If(IsNull6(rs.Fields("tpInscEstab").Value), 0, rs.Fields("tpInscEstab").Value)
                    voExclusao.ideEstab.nrInsc = If(IsNull6(rs.Fields("nrInscEstab").Value), "", rs.Fields("nrInscEstab").Value)
                    voExclusao.ideEstab.iniValid = If(IsNull6(rs.Fields("dtIniValidade").Value), "", rs.Fields("dtIniValidade").Value)
                    voExclusao.ideEstab.fimValid = If(IsNull6(rs.Fields("dtFimValidade").Value), Empty6, If(rs.Fields("dtFimValidade").Value = "", Empty6, rs.Fields("dtFimValidade").Value))

                    iDummy.EvtTabEstab.infoEstab.Item = voExclusao

                End If


                '------------------------------------------------------------------------------------------------------'

                If gCaminhoGeraXMLeSocial = "" Then
                    ' The folder parameter is checked on every pass, after the row has been
                    ' mapped. Leaving here closes the recordset and the progress window but skips
                    ' the summary message.
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    rs.Close()
                    oProgresso.CR_Termina()
                    Exit Sub
                Else
                    ' Dir6 with the Directory attribute returns an empty string when the folder is
                    ' absent, and in that case the folder is created before ClsGeraXML is given
                    ' the path.
                    If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then MkDir(gCaminhoGeraXMLeSocial)
                    oXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                End If

                ' A return of 0 is taken as success; any other value becomes the code reported
                ' after HGERA.
                iRetGeraXML = oXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.TabEstab, iDummy)

                If iRetGeraXML = 0 Then
                    ' The path is the folder text followed directly by S1005_ and idEvento, with
                    ' no separator added, so the parameter value has to end with one to point
                    ' inside the folder. Signing is attempted only when generation succeeded.
                    iRetAssinaXML = oVerifica.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1005_" & (If(IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value)) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress advances for every row, whether or not it succeeded. With 3 rows,
                ' dTotalReg is 33.33 and the bar reads about 33, 67 and 100.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iValReg * dTotalReg)

                ' iRetAssinaXML is read only after iRetGeraXML is 0, so a code left over from an
                ' earlier row is never reported. Each failure appends a space, the idEvento, the
                ' stage and its code, for example " X - HASSINA 3".
                If iRetGeraXML <> 0 Then
                    bGerou = False
                    vValidacao = vValidacao & " " & rs.Fields("idEvento").Value & " - HGERA " & iRetGeraXML
                ElseIf iRetAssinaXML <> 0 Then
                    bGerou = False
                    vValidacao = vValidacao & " " & rs.Fields("idEvento").Value & " - HASSINA " & iRetAssinaXML
                Else
                    ' The record is marked exported only after its XML was generated and signed,
                    ' so a record whose file failed is selected again by a later run.
                    vSQL = ""
                    ' Uses the same batch key as the select plus idEvento, so only the row just
                    ' signed is marked.
                    vSQL = vSQL & " UPDATE ESO_S1005_TAB_ESTABELECIMENTO SET "
                    vSQL = vSQL & " Exportado = $[S] "
                    vSQL = vSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
                    vSQL = vSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    vSQL = vSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    vSQL = vSQL & " AND idEvento = $[" & rs.Fields("idEvento").Value & "]"

                    If oSQL.CR_Traduz(vSQL, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                    Else
                        ' A translation failure here stops the batch. Rows already processed keep
                        ' their mark, and the remaining rows stay unexported.
                        iRetGeraXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        rs.Close()
                        oProgresso.CR_Termina()
                        Exit Sub
                    End If
                End If

                ' Advances only after the update, so the idEvento used in the WHERE clause is
                ' still the current row's.
                rs.MoveNext()

            Loop

        End If

        ' Forced to 100 because the per-row steps reach 100 only when the count matches the rows
        ' actually read.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        ' Lets pending window messages run before the modal message box appears.
        DoEvents6()

        If bGerou Then
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)

            ' Reached only when every row was generated and signed, since any failure clears
            ' bGerou.
            oModObj.CR_f77CtrGerEventoSet("S-1005")

        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vValidacao, MsgBoxStyle.Exclamation, Nothing)
        End If

        ' Runs for both empty and non-empty results, so the recordset opened by the select is
        ' closed on this path.
        rs.Close()

        rs = Nothing

        Exit Sub

Trata_Erro:
        ' Erl() is added to the caption to place the failure. The handler ends without the summary
        ' message, so failures already collected in vValidacao are not shown.
        iRetGeraXML = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        ' An error can arise before the select runs, while rs is still Nothing.
        FechaRecordset(rs)
        oProgresso.CR_Termina()

    End Sub

End Class
