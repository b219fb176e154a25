' Builds, writes and signs one termination-event XML file for each row of ESO_S2399_REMUN in the
' generation batch selected in lstLista, then flags each fully processed row as exported.
' pGeraXML2399 first reads the company and branch parameters, then walks the main recordset. For
' every row it fills a fresh HGeraXML eSocial object from nested queries: payment receipts, their
' establishments and item lines, health-plan operators and dependents, judicial processes and
' other-employer remuneration. Each object goes to ClsGeraXML.GerarArquivo and then to
' ClsAssinaXML.AssinarArquivo, and the row is updated only when both return 0. Progress, failure
' text and the final outcome build up across rows in the locals wIncrem, incr, sMsg and bExportou.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports CR77Lib = CRLib80.clsCRLib
Imports CR77LibWS_eSocial = CRLib80.clsCRLibWS_eSocial
Imports CR77LibLogin = CRLibLogin80.clsConexaoLogin

Partial Friend Class f77ESOS2399Deslig
    Inherits VB6Form

    ''' <summary>
    ''' Runs the whole export for the batch currently selected in lstLista. It stops early, without
    ''' writing anything further, when the user lacks the generate privilege, when branch parameter
    ''' 2 is blank, when any SQL string fails translation, or when the output-folder parameter is
    ''' empty. Rows processed before such a stop keep their files and Exportado flags. Any runtime
    ''' error jumps to VB6Err instead.
    ''' </summary>
    Private Sub pGeraXML2399()

        Dim Qry As ADODB.Recordset
        Dim sSQL As String = ""
        ' Declared as Object, so every property chain below is late-bound. This is also why
        ' evtTSVTermino and EvtTSVTermino both work: VB member lookup ignores case.
        Dim sArqGerado As Object = Nothing

        ' These arrays are shared by every main row and every receipt. Each is reset with Redim6
        ' before it is filled, then grown one element at a time with RedimPreserve6, and the
        ' element being filled is always the one at UBound6.
        Dim vetDmDev() As HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDev
        Dim vetEstabLot() As HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot
        Dim vetDetVerbas() As HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas
        Dim vetDetSaudeColet() As HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSaudeColet
        Dim vetDetPlano() As HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSaudeColetDetPlano
        Dim vetProcJud() As HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab
        Dim vetRemunOutrEmpr() As HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescInfoMVRemunOutrEmpr
        Dim QryRecPgto As ADODB.Recordset
        Dim QrySaudeColet As ADODB.Recordset
        Dim QryPlanoSaude As ADODB.Recordset
        Dim QryEstabLot As ADODB.Recordset
        Dim QryDet As ADODB.Recordset
        Dim QryOE As ADODB.Recordset
        Dim QryProcJud As ADODB.Recordset
        Dim esoContaReg As Integer
        ' Progress share per event, computed as 100 / esoContaReg. It stays 0 when the count is 0,
        ' so the progress bar then stays at 0 until the final call sets 100.
        Dim incr As Double
        Dim iRet As Short
        Dim wIncrem As Short
        ' Set True once there are rows to process. Any single generation or signing failure sets
        ' it False, so the final message reports failure even when other events in the batch
        ' succeeded. When the batch has no rows, it stays False as well.
        Dim bExportou As Boolean

        Dim clsGeraXML As HGeraXML.NS_ClsGeraXML.ClsGeraXML = New HGeraXML.NS_ClsGeraXML.ClsGeraXML()
        Dim clsAssinaXML As HAssinaXML.ClsAssinaXML = New HAssinaXML.ClsAssinaXML()
        Dim Dtz2399 As New HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo
        Dim Dsz2399 As New HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples
        Dim Dqz2399 As New HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoQuarentena
        Dim sMsg As String = ""
        Dim sPerm_Dem As String = ""
        Dim sValidadePeriod As String = ""
        Dim vDtValidadePeriod As Object = Nothing

        On Error GoTo VB6Err

        ' Returns silently when the bGerar privilege is missing; no message is shown here.
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.bGerar, 0) Then
            Exit Sub
        End If

        ' The responsible branch comes from company eSocial parameter 1. Val turns a non-numeric
        ' or empty value into 0, so branch 0 is used in that case.
        iFilialResp = CShort(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = CInt(iFilialResp)
        ' Branch parameter 630 is read through oParFil. MontaSet performs the lookup, and Retorno
        ' 0 means a value was found.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sPerm_Dem = oParFil.FilConteudoParam
        Else
            ' With no parameter found, sPerm_Dem defaults to "0". The main query then skips the
            ' Exportado filter and also returns rows already exported.
            sPerm_Dem = "0"
        End If

        ' The validity start of the periodic events comes from branch eSocial parameter 2. It is
        ' checked for blank before anything is generated.
        sValidadePeriod = CR77Lib.oModObj.CR_f77GetParamFilialESocial(CR77LibLogin.HSIS.CodEmpresa, iFilialResp, 2)

        If Trim(sValidadePeriod) = "" Then
            'Se a data não foi definida, força o usuário a informar.
            VB6Methods.MsgBox6("Informe a data de início da validade dos eventos períodicos da empresa (Parâmetro eSocial de Filial  nro. 2!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' Turns the parameter into day 01 of its month. The first four characters give the year
        ' and the last two the month, so a six-character year-then-month value becomes
        ' "01/<month>/<year>". This value is only used for the environment-1 comparison further
        ' down.
        vDtValidadePeriod = VB6Methods.Format6("01" & "/" & Microsoft.VisualBasic.Right(sValidadePeriod, 2) & "/" & Microsoft.VisualBasic.Left(sValidadePeriod, 4), "dd/mm/yyyy", 0, 0)

        ' The row count used for progress receives the same batch key (date slice, time slice,
        ' company) and the same sPerm_Dem flag as the main query below.
        esoContaReg = CR77Lib.ESO_ContaReg(Microsoft.VisualBasic.Left(lstLista.Text, 10), Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_S2399_REMUN", sPerm_Dem)
        If esoContaReg <> 0 Then
            ' Example: with 4 rows, incr is 25, so progress after the second event is 2 * 25 = 50.
            incr = 100 / esoContaReg
        End If

        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN "
        ' The selected list text is sliced by position. Its first 10 characters are matched with
        ' DataGeracao, and the 8 characters starting at position 14 with HoraGeracao, so
        ' characters 11 to 13 are never read. Changing the list text layout breaks this query, the
        ' count above and the UPDATE below.
        sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[S-2399]"
        ' When parameter 630 is "1", rows already flagged 'S' are left out. Rows whose Exportado
        ' is null are still selected.
        If sPerm_Dem = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' Every query in this sub follows this pattern. The marked-up string is passed to
        ' CR_Traduz, and only its CR_SQLGerado output is executed. On failure, CR_ExibeErros shows
        ' the message together with the generated SQL, and the sub ends.
        If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
            Qry = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
        Else
            iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' An empty batch skips the loop entirely. bExportou then stays False, and the user gets
        ' the "no XML generated" message.
        If Not Qry.EOF Then
            bExportou = True
            wIncrem = 0
            Do While Not Qry.EOF
                ' A new eSocial object is created for each main row, so optional groups set to
                ' Nothing for one event do not carry into the next.
                sArqGerado = New HGeraXML.NS_evtTSVTermino.eSocial

                '----------------------------------------------------------------------------
                ' definindo o nome e id do XML para gerar
                '----------------------------------------------------------------------------
                wIncrem = CShort(wIncrem + 1)
                ' The event id doubles as the file-name part used when signing, and as the key of
                ' the Exportado UPDATE.
                sArqGerado.evtTSVTermino.id = If(VB6VariantMethods.IsNull6(Qry.Fields("idEvento").Value), "", Qry.Fields("idEvento").Value)

                '----------------------------------------------------------------------------
                ' carregando dados da versão de leiaute e identificação do evento
                '----------------------------------------------------------------------------
                sArqGerado.evtTSVTermino.ideEvento.indRetif = If(VB6VariantMethods.IsNull6(Qry.Fields("indRetificacao").Value), 0, Qry.Fields("indRetificacao").Value)
                ' The receipt number is loaded only when indRetificacao is 2. For any other value,
                ' or a null, it is set to Empty6.
                If (Not VB6VariantMethods.IsNull6(Qry.Fields("indRetificacao").Value)) AndAlso Qry.Fields("indRetificacao").Value = 2 Then
                    sArqGerado.evtTSVTermino.ideEvento.nrRecibo = If(VB6VariantMethods.IsNull6(Qry.Fields("nrRecibo").Value), "", Qry.Fields("nrRecibo").Value)
                Else
                    sArqGerado.evtTSVTermino.ideEvento.nrRecibo = VB6VariantMethods.Empty6
                End If

                ' Null numeric columns become 0 and null text columns become "". This same
                ' defaulting rule is used throughout the sub.
                sArqGerado.evtTSVTermino.ideEvento.tpAmb = If(VB6VariantMethods.IsNull6(Qry.Fields("tpAmb").Value), 0, Qry.Fields("tpAmb").Value)
                sArqGerado.evtTSVTermino.ideEvento.procEmi = If(VB6VariantMethods.IsNull6(Qry.Fields("procEmi").Value), 0, Qry.Fields("procEmi").Value)
                sArqGerado.evtTSVTermino.ideEvento.verProc = If(VB6VariantMethods.IsNull6(Qry.Fields("verProc").Value), "", Qry.Fields("verProc").Value)

                sArqGerado.evtTSVTermino.ideEmpregador.tpInsc = If(VB6VariantMethods.IsNull6(Qry.Fields("tpInscricao").Value), 0, Qry.Fields("tpInscricao").Value)
                sArqGerado.evtTSVTermino.ideEmpregador.nrInsc = If(VB6VariantMethods.IsNull6(Qry.Fields("nrInscricao").Value), "", Qry.Fields("nrInscricao").Value)

                '----------------------------------------------------------------------------
                ' carregando dados do identificador do trabalho sem vinculo
                '----------------------------------------------------------------------------

                sArqGerado.evtTSVTermino.ideTrabSemVinculo.cpfTrab = If(VB6VariantMethods.IsNull6(Qry.Fields("cpfTrab").Value), "", Qry.Fields("cpfTrab").Value)
                ' For category 901 the worker's NIS is left empty. For any other category, a null
                ' or "" value also becomes Empty6 instead of an empty string.
                If Not VB6VariantMethods.IsNull6(Qry.Fields("codCateg").Value) AndAlso (Qry.Fields("codCateg").Value = "901" Or Qry.Fields("codCateg").Value = "901" Or Qry.Fields("codCateg").Value = "901") Then
                    sArqGerado.EvtTSVTermino.ideTrabSemVinculo.nisTrab = VB6VariantMethods.Empty6
                Else
                    sArqGerado.evtTSVTermino.ideTrabSemVinculo.nisTrab = If(VB6VariantMethods.IsNull6(Qry.Fields("nisTrab").Value), VB6VariantMethods.Empty6, If(Qry.Fields("nisTrab").Value = "", VB6VariantMethods.Empty6, Qry.Fields("nisTrab").Value))
                End If

                '----------------------------------------------------------------------------
                ' carregando dados do evento
                '----------------------------------------------------------------------------
                sArqGerado.evtTSVTermino.ideTrabSemVinculo.codCateg = If(VB6VariantMethods.IsNull6(Qry.Fields("codCateg").Value), 0, Qry.Fields("codCateg").Value)

                ' The termination date passes through ESO_Valida_Data, and a null date stays
                ' Empty6.
                sArqGerado.evtTSVTermino.infoTSVTermino.dtTerm = If(VB6VariantMethods.IsNull6(Qry.Fields("dtDeslig").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(Qry.Fields("dtDeslig").Value))
                ' mtvDesligTSV is filled only for category 721. Every other category, or a null
                ' category, leaves it Empty6.
                If Not VB6VariantMethods.IsNull6(Qry.Fields("codCateg").Value) AndAlso Qry.Fields("codCateg").Value = "721" Then
                    sArqGerado.evtTSVTermino.infoTSVTermino.mtvDesligTSV = If(VB6VariantMethods.IsNull6(Qry.Fields("mtvDeslig").Value), VB6VariantMethods.Empty6, If(Qry.Fields("mtvDeslig").Value = "", VB6VariantMethods.Empty6, Qry.Fields("mtvDeslig").Value))
                Else
                    sArqGerado.evtTSVTermino.infoTSVTermino.mtvDesligTSV = VB6VariantMethods.Empty6
                End If

                '----
                sSQL = ""
                ' Receipts belong to the main row through the same batch date, time and company,
                ' plus its chvIdentificacao.
                sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_REC "
                sSQL = sSQL & " WHERE DataGeracao = @" & Qry.Fields("DataGeracao").Value
                sSQL = sSQL & " AND HoraGeracao = $[" & Qry.Fields("HoraGeracao").Value & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & Qry.Fields("CodEmpresa").Value & "]"
                sSQL = sSQL & " AND chvIdentificacao = $[" & Qry.Fields("chvIdentificacao").Value & "]"
                If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                    QryRecPgto = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                Else
                    iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                If Not QryRecPgto.EOF Then
                    ' The array is reset once per event, not once per receipt, so receipts of the
                    ' same event accumulate in vetDmDev.
                    VB6ArrayMethods.Redim6(vetDmDev, 0, 0)
                    While Not QryRecPgto.EOF
                        VB6ArrayMethods.RedimPreserve6(vetDmDev, 0, VB6ArrayMethods.UBound6(vetDmDev, 1) + 1)

                        ' ideDmDev comes from the receipt's ideRecPgto. The same value then keys
                        ' the item, health-plan and establishment queries for this receipt.
                        vetDmDev(VB6ArrayMethods.UBound6(vetDmDev, 1)).ideDmDev = If(VB6VariantMethods.IsNull6(QryRecPgto.Fields("ideRecPgto").Value), "", QryRecPgto.Fields("ideRecPgto").Value)

                        '----
                        sSQL = ""
                        ' DISTINCT yields one row per establishment and lotação combination used
                        ' by this receipt's items. Each combination becomes one ideEstabLot entry.
                        sSQL = sSQL & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "
                        sSQL = sSQL & " FROM ESO_S2399_REMUN_REC_ITENS "
                        sSQL = sSQL & " WHERE DataGeracao = @" & QryRecPgto.Fields("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & QryRecPgto.Fields("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & QryRecPgto.Fields("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND ideRecPgto = $[" & QryRecPgto.Fields("ideRecPgto").Value & "]"
                        sSQL = sSQL & " AND chvIdentificacao = $[" & QryRecPgto.Fields("chvIdentificacao").Value & "]"
                        sSQL = sSQL & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "
                        If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                            QryEstabLot = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                        Else
                            iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        '----

                        VB6ArrayMethods.Redim6(vetEstabLot, 0, 0)
                        ' vetEstabLot is reset just above for every receipt. When the receipt has
                        ' no item rows, ideEstabLot is not assigned for that dmDev.
                        If Not QryEstabLot.EOF Then
                            While Not QryEstabLot.EOF
                                VB6ArrayMethods.RedimPreserve6(vetEstabLot, 0, VB6ArrayMethods.UBound6(vetEstabLot, 1) + 1)

                                vetEstabLot(VB6ArrayMethods.UBound6(vetEstabLot, 1)).tpInsc = If(VB6VariantMethods.IsNull6(QryEstabLot.Fields("ideEstabLotTpInsc").Value), 0, QryEstabLot.Fields("ideEstabLotTpInsc").Value)
                                vetEstabLot(VB6ArrayMethods.UBound6(vetEstabLot, 1)).nrInsc = If(VB6VariantMethods.IsNull6(QryEstabLot.Fields("ideEstabLotNrInsc").Value), "", QryEstabLot.Fields("ideEstabLotNrInsc").Value)
                                vetEstabLot(VB6ArrayMethods.UBound6(vetEstabLot, 1)).codLotacao = If(VB6VariantMethods.IsNull6(QryEstabLot.Fields("ideEstabLotCodLotacao").Value), "", QryEstabLot.Fields("ideEstabLotCodLotacao").Value)

                                sSQL = ""
                                sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_REC_ITENS "
                                sSQL = sSQL & " WHERE DataGeracao = @" & QryRecPgto.Fields("DataGeracao").Value
                                sSQL = sSQL & " AND HoraGeracao = $[" & QryRecPgto.Fields("HoraGeracao").Value & "]"
                                sSQL = sSQL & " AND CodEmpresa = $[" & QryRecPgto.Fields("CodEmpresa").Value & "]"
                                sSQL = sSQL & " AND ideRecPgto = $[" & QryRecPgto.Fields("ideRecPgto").Value & "]"
                                sSQL = sSQL & " AND chvIdentificacao = $[" & QryRecPgto.Fields("chvIdentificacao").Value & "]"
                                ' The numeric inscription type uses the % marker, while the text
                                ' keys are wrapped in $[...]. The three establishment fields
                                ' narrow the items to the current group.
                                sSQL = sSQL & " AND ideEstabLotTpInsc = %" & QryEstabLot.Fields("ideEstabLotTpInsc").Value
                                sSQL = sSQL & " AND ideEstabLotNrInsc = $[" & QryEstabLot.Fields("ideEstabLotNrInsc").Value & "]"
                                sSQL = sSQL & " AND ideEstabLotCodLotacao = $[" & QryEstabLot.Fields("ideEstabLotCodLotacao").Value & "]"
                                ' Items are ordered by competence, identification key and rubric
                                ' code, and that order is the order of detVerbas in the XML
                                ' object.
                                sSQL = sSQL & " ORDER BY Competencia, chvIdentificacao, CodRubr "
                                If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                    QryDet = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                VB6ArrayMethods.Redim6(vetDetVerbas, 0, 0)
                                If Not QryDet.EOF Then
                                    While Not QryDet.EOF
                                        VB6ArrayMethods.RedimPreserve6(vetDetVerbas, 0, VB6ArrayMethods.UBound6(vetDetVerbas, 1) + 1)

                                        ' Each Specified flag is True only when its value is
                                        ' non-null and non-zero. This matches the assignments
                                        ' below, which set 0 or null to Empty6. Example: qtdRubr =
                                        ' 0 gives qtdRubrSpecified = False with qtdRubr empty,
                                        ' while qtdRubr = 3 gives True with the value passed
                                        ' through ESO_Valida_Valor.
                                        If Not VB6VariantMethods.IsNull6(QryDet.Fields("qtdRubr").Value) AndAlso QryDet.Fields("qtdRubr").Value <> 0 Then
                                            vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).qtdRubrSpecified = True
                                        Else
                                            vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).qtdRubrSpecified = False
                                        End If
                                        If Not VB6VariantMethods.IsNull6(QryDet.Fields("fatorRubr").Value) AndAlso QryDet.Fields("fatorRubr").Value <> 0 Then
                                            vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).fatorRubrSpecified = True
                                        Else
                                            vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).fatorRubrSpecified = False
                                        End If
                                        If Not VB6VariantMethods.IsNull6(QryDet.Fields("vrUnit").Value) AndAlso QryDet.Fields("vrUnit").Value <> 0 Then
                                            vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).vrUnitSpecified = True
                                        Else
                                            vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).vrUnitSpecified = False
                                        End If

                                        vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).codRubr = If(VB6VariantMethods.IsNull6(QryDet.Fields("codRubr").Value), "", QryDet.Fields("codRubr").Value)
                                        ' A null ideTabRubr and an empty one both end up as "".
                                        vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).ideTabRubr = If(VB6VariantMethods.IsNull6(QryDet.Fields("ideTabRubr").Value), "", If(QryDet.Fields("ideTabRubr").Value = "", "", QryDet.Fields("ideTabRubr").Value))
                                        vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).qtdRubr = If(VB6VariantMethods.IsNull6(QryDet.Fields("qtdRubr").Value), VB6VariantMethods.Empty6, If(QryDet.Fields("qtdRubr").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(QryDet.Fields("qtdRubr").Value, 2)))
                                        vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).fatorRubr = If(VB6VariantMethods.IsNull6(QryDet.Fields("fatorRubr").Value), VB6VariantMethods.Empty6, If(QryDet.Fields("fatorRubr").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(QryDet.Fields("fatorRubr").Value, 2)))
                                        vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).vrUnit = If(VB6VariantMethods.IsNull6(QryDet.Fields("vrUnit").Value), VB6VariantMethods.Empty6, If(QryDet.Fields("vrUnit").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(QryDet.Fields("vrUnit").Value, 2)))
                                        ' vrRubr has no Specified flag. A null becomes 0, so the
                                        ' field always carries a value.
                                        vetDetVerbas(VB6ArrayMethods.UBound6(vetDetVerbas, 1)).vrRubr = If(VB6VariantMethods.IsNull6(QryDet.Fields("vrRubr").Value), 0, CR77Lib.ESO_Valida_Valor(QryDet.Fields("vrRubr").Value, 2))
                                        QryDet.MoveNext()
                                    End While
                                    ' A copy is stored. The next establishment's Redim6 of
                                    ' vetDetVerbas therefore does not touch the lines already
                                    ' attached. An establishment with no items keeps detVerbas
                                    ' unset.
                                    vetEstabLot(VB6ArrayMethods.UBound6(vetEstabLot, 1)).detVerbas = VB6Support.CloneArray6(vetDetVerbas, False)
                                End If

                                QryEstabLot.MoveNext()
                            End While
                            ' The receipt gets a copy of its establishment list, again so that
                            ' resetting vetEstabLot for the next receipt leaves this one intact.
                            vetDmDev(VB6ArrayMethods.UBound6(vetDmDev, 1)).ideEstabLot = VB6Support.CloneArray6(vetEstabLot, False)
                        End If

                        '----
                        If Not VB6VariantMethods.IsNull6(Qry.Fields("codCateg").Value) Then
                            ' Exposure grade is kept only for categories 201, 202, 731, 734 and
                            ' 738, and only with a non-zero grauExp. Otherwise infoAgNocivo is set
                            ' to Nothing. These writes target the element at the upper bound of
                            ' vetEstabLot, the last establishment read for this receipt, and
                            ' happen after the copy above. A null category leaves infoAgNocivo
                            ' untouched.
                            If Qry.Fields("codCateg").Value = "201" Or Qry.Fields("codCateg").Value = "202" Or Qry.Fields("codCateg").Value = "731" Or Qry.Fields("codCateg").Value = "734" Or Qry.Fields("codCateg").Value = "738" Then
                                If Not VB6VariantMethods.IsNull6(QryRecPgto.Fields("grauExp").Value) AndAlso QryRecPgto.Fields("grauExp").Value <> 0 Then
                                    vetEstabLot(VB6ArrayMethods.UBound6(vetEstabLot, 1)).infoAgNocivo.grauExp = If(VB6VariantMethods.IsNull6(QryRecPgto.Fields("grauExp").Value), 0, QryRecPgto.Fields("grauExp").Value)
                                Else
                                    vetEstabLot(VB6ArrayMethods.UBound6(vetEstabLot, 1)).infoAgNocivo = Nothing
                                End If
                            Else
                                vetEstabLot(VB6ArrayMethods.UBound6(vetEstabLot, 1)).infoAgNocivo = Nothing
                            End If
                        End If

                        ' Same rule for infoSimples: a non-zero indSimples on the receipt fills
                        ' it, and null or 0 sets it to Nothing on the last establishment element.
                        If Not VB6VariantMethods.IsNull6(QryRecPgto.Fields("indSimples").Value) AndAlso QryRecPgto.Fields("indSimples").Value <> 0 Then
                            vetEstabLot(VB6ArrayMethods.UBound6(vetEstabLot, 1)).infoSimples.indSimples = If(VB6VariantMethods.IsNull6(QryRecPgto.Fields("indSimples").Value), 0, QryRecPgto.Fields("indSimples").Value)
                        Else
                            vetEstabLot(VB6ArrayMethods.UBound6(vetEstabLot, 1)).infoSimples = Nothing
                        End If

                        '----
                        sSQL = ""
                        sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_REC_PLSAUOP "
                        sSQL = sSQL & " WHERE DataGeracao = @" & QryRecPgto.Fields("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & QryRecPgto.Fields("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & QryRecPgto.Fields("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND chvIdentificacao = $[" & QryRecPgto.Fields("chvIdentificacao").Value & "]"
                        ' Health-plan operators are matched by competence and receipt as well as
                        ' by the identification key. Competencia is passed with the numeric %
                        ' marker.
                        sSQL = sSQL & " AND Competencia = %" & QryRecPgto.Fields("Competencia").Value
                        sSQL = sSQL & " AND ideRecPgto = $[" & QryRecPgto.Fields("ideRecPgto").Value & "]"
                        sSQL = sSQL & " ORDER BY Competencia, chvIdentificacao, ideRecPgto "
                        If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                            QrySaudeColet = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                        Else
                            iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        VB6ArrayMethods.Redim6(vetDetSaudeColet, 0, 0)
                        ' vetDetPlano is also cleared here, so dependents from a previous receipt
                        ' cannot be attached when this receipt has no operator rows.
                        VB6ArrayMethods.Redim6(vetDetPlano, 0, 0)
                        If Not QrySaudeColet.EOF Then
                            While Not QrySaudeColet.EOF
                                VB6ArrayMethods.RedimPreserve6(vetDetSaudeColet, 0, VB6ArrayMethods.UBound6(vetDetSaudeColet, 1) + 1)
                                vetDetSaudeColet(VB6ArrayMethods.UBound6(vetDetSaudeColet, 1)) = New HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSaudeColet

                                vetDetSaudeColet(VB6ArrayMethods.UBound6(vetDetSaudeColet, 1)).cnpjOper = If(VB6VariantMethods.IsNull6(QrySaudeColet.Fields("cnpjOper").Value), "", QrySaudeColet.Fields("cnpjOper").Value)
                                vetDetSaudeColet(VB6ArrayMethods.UBound6(vetDetSaudeColet, 1)).regANS = If(VB6VariantMethods.IsNull6(QrySaudeColet.Fields("regANS").Value), "", QrySaudeColet.Fields("regANS").Value)
                                vetDetSaudeColet(VB6ArrayMethods.UBound6(vetDetSaudeColet, 1)).vrPgTit = If(VB6VariantMethods.IsNull6(QrySaudeColet.Fields("vrPgTit").Value), 0, CR77Lib.ESO_Valida_Valor(QrySaudeColet.Fields("vrPgTit").Value, 2))

                                '----
                                sSQL = ""
                                sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_REC_PLSAUOPDP "
                                sSQL = sSQL & " WHERE DataGeracao = @" & QrySaudeColet.Fields("DataGeracao").Value
                                sSQL = sSQL & " AND HoraGeracao = $[" & QrySaudeColet.Fields("HoraGeracao").Value & "]"
                                sSQL = sSQL & " AND CodEmpresa = $[" & QrySaudeColet.Fields("CodEmpresa").Value & "]"
                                sSQL = sSQL & " AND chvIdentificacao = $[" & QrySaudeColet.Fields("chvIdentificacao").Value & "]"
                                sSQL = sSQL & " AND Competencia = %" & QrySaudeColet.Fields("Competencia").Value
                                sSQL = sSQL & " AND ideRecPgto = $[" & QrySaudeColet.Fields("ideRecPgto").Value & "]"
                                ' Dependents belong to one operator through ideChaveLocal and
                                ' cnpjOper, in addition to the receipt keys.
                                sSQL = sSQL & " AND ideChaveLocal = $[" & QrySaudeColet.Fields("ideChaveLocal").Value & "]"
                                sSQL = sSQL & " AND cnpjOper = $[" & QrySaudeColet.Fields("cnpjOper").Value & "]"
                                sSQL = sSQL & " ORDER BY Competencia, chvIdentificacao, ideRecPgto "
                                If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                    QryPlanoSaude = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                ' Reset for each operator, so each operator receives only its own
                                ' dependents.
                                VB6ArrayMethods.Redim6(vetDetPlano, 0, 0)
                                If Not QryPlanoSaude.EOF Then
                                    While Not QryPlanoSaude.EOF
                                        VB6ArrayMethods.RedimPreserve6(vetDetPlano, 0, VB6ArrayMethods.UBound6(vetDetPlano, 1) + 1)
                                        vetDetPlano(VB6ArrayMethods.UBound6(vetDetPlano, 1)) = New HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSaudeColetDetPlano

                                        ' A null or empty dependent CPF becomes Empty6, while null
                                        ' type and name become "".
                                        vetDetPlano(VB6ArrayMethods.UBound6(vetDetPlano, 1)).cpfDep = If(VB6VariantMethods.IsNull6(QryPlanoSaude.Fields("cpfDep").Value), VB6VariantMethods.Empty6, If(QryPlanoSaude.Fields("cpfDep").Value = "", VB6VariantMethods.Empty6, QryPlanoSaude.Fields("cpfDep").Value))
                                        vetDetPlano(VB6ArrayMethods.UBound6(vetDetPlano, 1)).tpDep = If(VB6VariantMethods.IsNull6(QryPlanoSaude.Fields("tpDep").Value), "", QryPlanoSaude.Fields("tpDep").Value)
                                        vetDetPlano(VB6ArrayMethods.UBound6(vetDetPlano, 1)).nmDep = If(VB6VariantMethods.IsNull6(QryPlanoSaude.Fields("nmDep").Value), "", QryPlanoSaude.Fields("nmDep").Value)
                                        ' A null birth date stays Empty6; any other value passes
                                        ' through ESO_Valida_Data.
                                        vetDetPlano(VB6ArrayMethods.UBound6(vetDetPlano, 1)).dtNascto = If(VB6VariantMethods.IsNull6(QryPlanoSaude.Fields("dtNasctoDep").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(QryPlanoSaude.Fields("dtNasctoDep").Value))
                                        vetDetPlano(VB6ArrayMethods.UBound6(vetDetPlano, 1)).vlrPgDep = If(VB6VariantMethods.IsNull6(QryPlanoSaude.Fields("vlrPgDep").Value), 0, CR77Lib.ESO_Valida_Valor(QryPlanoSaude.Fields("vlrPgDep").Value, 2))

                                        QryPlanoSaude.MoveNext()
                                    End While
                                    ' detPlano is assigned only when the operator has dependent
                                    ' rows.
                                    vetDetSaudeColet(VB6ArrayMethods.UBound6(vetDetSaudeColet, 1)).detPlano = vetDetPlano
                                End If

                                QrySaudeColet.MoveNext()
                            End While
                            ' The operator list is copied onto the last establishment element of
                            ' this receipt, and only when at least one operator row exists.
                            vetEstabLot(VB6ArrayMethods.UBound6(vetEstabLot, 1)).infoSaudeColet = VB6Support.CloneArray6(vetDetSaudeColet, False)
                        End If

                        '----
                        sSQL = ""
                        ' Judicial processes are keyed by identification key and competence only,
                        ' not by ideRecPgto, so every receipt with the same competence reads the
                        ' same rows.
                        sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_PROC_JUDICIAL "
                        sSQL = sSQL & " WHERE DataGeracao = @" & QryRecPgto.Fields("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & QryRecPgto.Fields("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & QryRecPgto.Fields("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND chvIdentificacao = $[" & QryRecPgto.Fields("chvIdentificacao").Value & "]"
                        sSQL = sSQL & " AND Competencia = %" & QryRecPgto.Fields("Competencia").Value
                        If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                            QryProcJud = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                        Else
                            iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        VB6ArrayMethods.Redim6(vetProcJud, 0, 0)
                        If Not QryProcJud.EOF Then
                            While Not QryProcJud.EOF
                                VB6ArrayMethods.RedimPreserve6(vetProcJud, 0, VB6ArrayMethods.UBound6(vetProcJud, 1) + 1)
                                vetProcJud(VB6ArrayMethods.UBound6(vetProcJud, 1)).tpTrib = If(VB6VariantMethods.IsNull6(QryProcJud.Fields("ProcJudTpTrib").Value), 0, QryProcJud.Fields("ProcJudTpTrib").Value)
                                vetProcJud(VB6ArrayMethods.UBound6(vetProcJud, 1)).nrProcJud = If(VB6VariantMethods.IsNull6(QryProcJud.Fields("ProcJudNrProcJud").Value), "", QryProcJud.Fields("ProcJudNrProcJud").Value)
                                ' A null suspension code becomes 0, and an existing 0 stays 0.
                                vetProcJud(VB6ArrayMethods.UBound6(vetProcJud, 1)).codSusp = If(VB6VariantMethods.IsNull6(QryProcJud.Fields("ProcJudCodSusp").Value), 0, If(QryProcJud.Fields("ProcJudCodSusp").Value = 0, 0, QryProcJud.Fields("ProcJudCodSusp").Value))
                                QryProcJud.MoveNext()
                            End While
                            ' procJudTrab is set at verbasResc level, not per receipt. With
                            ' several receipts, the last one that has process rows provides the
                            ' value.
                            sArqGerado.evtTSVTermino.infoTSVTermino.verbasResc.procJudTrab = vetProcJud
                        End If

                        '----
                        If Not VB6VariantMethods.IsNull6(Qry.Fields("indMV").Value) AndAlso Qry.Fields("indMV").Value <> 0 Then
                            sArqGerado.evtTSVTermino.infoTSVTermino.verbasResc.infoMV.indMV = If(VB6VariantMethods.IsNull6(Qry.Fields("indMV").Value), VB6VariantMethods.Empty6, If(Qry.Fields("indMV").Value = 0, VB6VariantMethods.Empty6, Qry.Fields("indMV").Value))
                            '----
                            sSQL = ""
                            ' Other-employer remuneration uses the receipt's identification key
                            ' and competence, like the judicial-process query.
                            sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_OUTR_REM_MV "
                            sSQL = sSQL & " WHERE DataGeracao = @" & QryRecPgto.Fields("DataGeracao").Value
                            sSQL = sSQL & " AND HoraGeracao = $[" & QryRecPgto.Fields("HoraGeracao").Value & "]"
                            sSQL = sSQL & " AND CodEmpresa = $[" & QryRecPgto.Fields("CodEmpresa").Value & "]"
                            sSQL = sSQL & " AND chvIdentificacao = $[" & QryRecPgto.Fields("chvIdentificacao").Value & "]"
                            sSQL = sSQL & " AND Competencia = %" & QryRecPgto.Fields("Competencia").Value
                            If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                QryOE = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                            Else
                                iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                Exit Sub
                            End If

                            If Not QryOE.EOF Then

                                VB6ArrayMethods.Redim6(vetRemunOutrEmpr, 0, 0)
                                While Not QryOE.EOF
                                    VB6ArrayMethods.RedimPreserve6(vetRemunOutrEmpr, 0, VB6ArrayMethods.UBound6(vetRemunOutrEmpr, 1) + 1)
                                    vetRemunOutrEmpr(VB6ArrayMethods.UBound6(vetRemunOutrEmpr, 1)) = New HGeraXML.NS_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescInfoMVRemunOutrEmpr
                                    vetRemunOutrEmpr(VB6ArrayMethods.UBound6(vetRemunOutrEmpr, 1)).tpInsc = If(VB6VariantMethods.IsNull6(QryOE.Fields("OutrRemTpInsc").Value), 0, QryOE.Fields("OutrRemTpInsc").Value)
                                    vetRemunOutrEmpr(VB6ArrayMethods.UBound6(vetRemunOutrEmpr, 1)).nrInsc = If(VB6VariantMethods.IsNull6(QryOE.Fields("OutrRemNrInsc").Value), "", QryOE.Fields("OutrRemNrInsc").Value)
                                    vetRemunOutrEmpr(VB6ArrayMethods.UBound6(vetRemunOutrEmpr, 1)).codCateg = If(VB6VariantMethods.IsNull6(QryOE.Fields("codCateg").Value), 0, QryOE.Fields("codCateg").Value)
                                    ' Remuneration values pass through ESO_Valida_Valor with
                                    ' argument 2, and a null becomes 0.
                                    vetRemunOutrEmpr(VB6ArrayMethods.UBound6(vetRemunOutrEmpr, 1)).vlrRemunOE = If(VB6VariantMethods.IsNull6(QryOE.Fields("OutrRemVlrRemunOE").Value), 0, CR77Lib.ESO_Valida_Valor(QryOE.Fields("OutrRemVlrRemunOE").Value, 2))
                                    QryOE.MoveNext()
                                End While
                                sArqGerado.evtTSVTermino.infoTSVTermino.verbasResc.infoMV.remunOutrEmpr = vetRemunOutrEmpr
                            End If
                        Else
                            sArqGerado.evtTSVTermino.infoTSVTermino.verbasResc.infoMV = Nothing
                        End If

                        QryRecPgto.MoveNext()
                    End While
                    ' dmDev is attached only when the main row has at least one receipt, so an
                    ' event with no receipts carries no dmDev array.
                    sArqGerado.evtTSVTermino.infoTSVTermino.verbasResc.dmDev = vetDmDev
                End If

                ' When the environment flag is 1 and the termination date is a valid date earlier
                ' than the periodic-event validity start, the whole verbasResc group is removed
                ' after being built.
                If CR77LibWS_eSocial.gTipoAmbAtualeSocial = 1 Then
                    If VB6Methods.IsDate6(Qry.Fields("dtDeslig").Value) Then
                        ' Both dates are formatted year first, so the plain string comparison
                        ' orders them by date.
                        If VB6Methods.Format6(Qry.Fields("dtDeslig").Value, "YYYY/MM/DD", 0, 0) < VB6Methods.Format6(vDtValidadePeriod, "YYYY/MM/DD", 0, 0) Then
                            sArqGerado.EvtTSVTermino.infoTSVTermino.verbasResc = Nothing
                        End If
                    End If
                End If

                'Bloco dos campos do objeto Quarentena, para os dados exclusivos de Quarentena
                If Not VB6VariantMethods.IsNull6(Qry.Fields("dtFimQuar").Value) AndAlso Qry.Fields("dtFimQuar").Value <> "" Then
                    ' The end-of-quarantine date goes through ESO_Valida_Data. Its null and ""
                    ' branches cannot be reached here, because the condition above already
                    ' excludes them.
                    sArqGerado.evtTSVTermino.infoTSVTermino.quarentena.dtFimQuar = If(VB6VariantMethods.IsNull6(Qry.Fields("dtFimQuar").Value), VB6VariantMethods.Empty6, If(Qry.Fields("dtFimQuar").Value = "", VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(Qry.Fields("dtFimQuar").Value)))
                Else
                    ' With no end-of-quarantine date, the quarantine group is removed from this
                    ' event.
                    sArqGerado.evtTSVTermino.infoTSVTermino.quarentena = Nothing
                End If

                ' The output folder is checked once per event. An empty company parameter 4
                ' ends the sub. A missing folder is created before the first file is written.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                Else
                    ' Dir6 with the Directory attribute returns "" when the folder does not exist.
                    ' MkDir creates only the last folder of the path, so its parent must already
                    ' exist.
                    If VB6Methods.Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                        MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                    End If
                End If

                clsGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
                ' Generates the XML for the S-2399 schema type. A return of 0 counts as success;
                ' any other value is reported in sMsg with the prefix "HGERA".
                iRet = clsGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.txS2399, sArqGerado)

                'Chamada da sub-rotina para assinar o XML.
                Dim iRetAssina As Short
                ' The signer runs only after successful generation. The path is built by plain
                ' concatenation of the folder, "S2399_", the event id and ".xml", so the folder
                ' parameter must end with a path separator.
                If iRet = 0 Then
                    iRetAssina = clsAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S2399_" & If(VB6VariantMethods.IsNull6(Qry.Fields("idEvento").Value), "", Qry.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                ' iRetAssina is read only on the ElseIf branch, which is reached only when iRet is
                ' 0. The signer has then run in this iteration and set it.
                If iRet <> 0 Then
                    bExportou = False
                    sMsg = sMsg & " " & Qry.Fields("idEvento").Value & " - HGERA " & iRet

                ElseIf iRetAssina <> 0 Then
                    ' A signing failure adds the event id and the code, with the prefix "HASSINA",
                    ' to the message. The row stays unflagged, so it is selected again when
                    ' parameter 630 is "1".
                    bExportou = False
                    sMsg = sMsg & " " & Qry.Fields("idEvento").Value & " - HASSINA " & iRetAssina
                Else
                    ' The row is marked exported only once its XML was generated and signed.
                    sSQL = ""
                    sSQL = sSQL & " UPDATE ESO_S2399_REMUN SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    ' The UPDATE uses the same list-text slices as the main query, plus idEvento,
                    ' so it flags only the event just generated and signed.
                    sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                    sSQL = sSQL & " AND Evento = $[S-2399]"
                    sSQL = sSQL & " AND idEvento = $[" & Qry.Fields("idEvento").Value & "]"
                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                        CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado)
                    Else
                        iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        Exit Sub
                    End If

                End If

                CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress is wIncrem * incr. Example: the third of 8 events gives 3 * 12.5 =
                ' 37.5. This value is set for every row, including rows that failed.
                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", wIncrem * incr)
                Qry.MoveNext()
            Loop
        End If

        ' Forces the bar to 100 before closing it, since rounding or a zero count could leave it
        ' short.
        CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        CR77Lib.oProgresso.CR_Termina()
        ' DoEvents lets the closed progress window repaint away before the message box is shown.
        VB6Methods.DoEvents6()

        ' On overall success the folder is shown, and CR_f77CtrGerEventoSet records the generation
        ' of S-2399. Otherwise the warning lists every failed event id with its return code from
        ' sMsg.
        If bExportou Then
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            ' Gravação da data de geração dos eventos.
            CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-2399")
        Else
            ' O sistema deve informar ao usuário que não foi possível gerar arquivos XML.
            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsg, MsgBoxStyle.Exclamation, Nothing)
        End If
        Qry = Nothing
        Exit Sub
' Runtime errors from any step land here. They are shown through CR_ExibeErros with the error
' number, the description and the current line reported by Erl, and then the sub ends.
VB6Err:
        '	Oferece mensagem de erro ao usuário
        iRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
    End Sub
End Class
