' Builds, writes and signs one S-1202 eSocial XML file for each header row of the generation batch
' selected in lstLista, then marks each row whose file was generated and signed as exported. For
' each ESO_S1202_RMRPPS header row it runs a chain of nested queries on the detail tables
' (judicial processes, receipts, establishments, remuneration items, collective health plans with
' dependents, and previous-period items) and copies their fields into the HGeraXML object tree.
' Every nested level follows one pattern: reset a working array with ReDim (0), append one entry
' per row with RedimPreserve6, fill the entry at UBound, then attach a Clone of the array to the
' parent's last entry. The finished object goes to ClsGeraXML.GerarArquivo and the written file to
' ClsAssinaXML.AssinarArquivo. Their return codes decide between an UPDATE of Exportado and an
' entry in the error list shown at the end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS1202RemunRPPS
	Inherits VB6Form
	
	
	''' <summary>
	''' Entry point of the generation. It reads the batch date and time directly from the selected
	''' lstLista text, so an item has to be selected before it runs. After the privilege check, any
	''' runtime error jumps to L0, which reports it and leaves the sub.
	''' </summary>
	Private Sub pGeraXML1202()
		'Procedure destinada à geração do XML do Tipo de Evento S-1202
		'Declaração de Variáveis

		On Error Resume Next

		' Reset to "" before every query, the nested ones included, so each statement holds only
		' its own clauses before it goes through oSQL.CR_Traduz.
		Dim sSql As String
		' Holds the header rows of the batch for the whole outer loop. Every nested query takes
		' its DataGeracao, HoraGeracao, CodEmpresa, cpfTrab and Competencia keys from the current
		' row here.
		Dim rsT As ADODB.Recordset
		' Walks the receipts of the current worker first and is then reassigned to the
		' previous-period rows, so the receipt loop has to finish before that second query runs.
		Dim rsT1 As ADODB.Recordset
		' Holds the remuneration items in the current-period block and the distinct establishments
		' of a reference period in the previous-period block.
		Dim rsT3 As ADODB.Recordset
        Dim RsD As ADODB.Recordset
        ' Used three times: for judicial processes, for the distinct establishments of a receipt,
        ' and for the distinct perRef values. The dependents query reads its establishment key
        ' from the current row here.
        Dim rsT2 As ADODB.Recordset
        Dim rsrsT2 As ADODB.Recordset
        ' Holds the health-plan operators in the current-period block and the remuneration items
        ' in the previous-period block.
        Dim rsT4 As ADODB.Recordset
        ' Holds the dependents of the current health-plan operator row.
        Dim rsT5 As ADODB.Recordset
		' Row count from ESO_ContaReg. It is used only to size each event's share of the progress
		' bar.
		Dim iRegTot As Integer
		' Counts the header rows processed so far. Multiplied by rTotEvt, it gives the progress
		' percentage.
		Dim iContReg As Short
		Dim iSequen As Short

		'Variáveis Objeto Schema

        'Eventos do Regime Próprio de Previdência Social (RPPS)
        'Remuneração dos servidores/empregados do ente público vinculados a RPPS -------------------------------------------------------------------------------------------
		Dim evtRmnRPPS As HGeraXML.NS_evtRmnRPPS.eSocial

        '(infoRPPS) Informações de remuneração --------------------------------------------------------------------------------------------------------------------------------
        Dim evtRmnRPPSDmDev() As HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDev
        Dim evtRmnRPPSDmDevIdeEstab() As HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeEstab
        Dim evtRmnRPPSDmDevIdeEstabRemunPerApur() As HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeEstabRemunPerApur
        '(RmnPerAnt) Informações de remuneração de período anterior ---------------------------------------------------------------------------------------------------------------------------
        Dim evtRmnRPPSDmDevIdeADC() As HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeADC
        Dim evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt() As HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt


		' Shared by the current-period and previous-period blocks. Each block resets it with ReDim
		' (0) before filling, so items never leak from one block into the other.
		Dim itensRemun() As HGeraXML.NS_evtRmnRPPS.TItemRemunRPPS

		' Operator entries are created with New before their fields are set. The array itself is
		' reset for each establishment.
		Dim detPlanoTit() As HGeraXML.NS_evtRmnRPPS.TSaudeColDetOper
		' Dependent entries are created with New one by one and the array is reset for each
		' operator row. It is attached to the operator only when dependents exist.
		Dim detPlanoDep() As HGeraXML.NS_evtRmnRPPS.TSaudeColDetOperDetPlano


		Dim evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab() As HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab

        '(idePeriodo)
		Dim evtRmnRPPSDmDevIdeADCIdePeriodo() As HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeADCIdePeriodo


		' Rebuilt for each worker. Rows with no tax type are not added.
		Dim ProcJudTrab() As HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSIdeTrabalhadorProcJudTrab


		'Declaração Objeto de Leitura e Gravação XML''
		Dim clsGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML

		'Declaração Objeto de Assinatura XML''
		Dim clsAssinaXML As New HAssinaXML.ClsAssinaXML

		' Keeps its value from earlier rows. It is read only in the ElseIf branch, which runs only
		' when iRet is 0 and so right after a fresh signing call.
		Dim Hassinaxml_iRetorno As Short

		Dim iRet As Short

		Dim vRetXMLAss() As String
		Dim vLinhaXML() As String

		' Declared as Object, so its members are resolved late under Option Strict Off. A new
		' eSocial instance is assigned for each header row.
		Dim objETrab1202 As Object = Nothing

        'Controle------------------------------------------------------------------------------------
		Dim vGerado As Boolean
		' Collects one " idEvento - HGERA n" or " idEvento - HASSINA n" piece per failed row and
		' is appended to the final warning.
		Dim sMsgErroJoin As String = ""
		Dim iConRep As Integer
		' Progress share of one event, in percent. It stays 0 when the count is zero, which also
		' avoids dividing by zero.
		Dim rTotEvt As Double
		Dim sObs As String
		Dim BuscaCodPessoa As String

		'----------------------------------------- Busca Parâmetro Exporta Evento que já Transmitido
		Dim sConteudoParam As String = ""
		'----------------------------------------

		On Error GoTo L0

		' Privilege check with the form's lsUsrPrivInd and the arguments 2 and 0. On False the sub
		' leaves before any query runs or any message is shown.
		If Not CR_f76ChecaUsrPriv(Me.lsUsrPrivInd, 2, 0) Then
			Exit Sub
		End If
		'----------------------------------- Parametro FilialResp no ESOConfig
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

		' Looks up the parameter stored for this company, the responsible branch from the eSocial
		' company parameter, and sequence 630.
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = CShort(iFilialResp)
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()

		' Retorno 0 means the lookup succeeded and its content is used as the export filter
		' switch.
		If oParFil.Retorno = 0 Then
			sConteudoParam = oParFil.FilConteudoParam
		Else
			' On a failed lookup the switch becomes "0", so rows already marked exported are
			' processed again.
			sConteudoParam = "0"
		End If


		' The batch date is taken from characters 1 to 10 of the selected item and the time from
		' characters 14 to 21. The same slices are used again in the header query and in the
		' UPDATE.
		iRegTot = ESO_ContaReg(VB.Left(Me.lstLista.Text, 10), Mid(Me.lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1202_RMRPPS", sConteudoParam)
		' A nonzero Integer counts as True here. For example, 8 rows give rTotEvt = 100 / 8 = 12.5
		' percent per event.
		If iRegTot Then
			rTotEvt = 100 / iRegTot
		End If

		sSql = ""
		' Header query for the selected batch, company and event S-1202. The @, $[ ] and % markers
		' are left for CR_Traduz to turn into real SQL.
		sSql = sSql & " SELECT * FROM ESO_S1202_RMRPPS "
		sSql = sSql & " WHERE DataGeracao = @" & VB.Left(Me.lstLista.Text, 10)
		sSql = sSql & " AND HoraGeracao = $[" & Mid(Me.lstLista.Text, 14, 8) & "]"
		sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
		sSql = sSql & " AND Evento = $[S-1202]"

		' With the switch at "1", rows whose Exportado is already "S" are skipped. Rows with a
		' null Exportado are still included.
		If sConteudoParam = "1" Then
			sSql = sSql & " AND (Exportado Is Null OR Exportado <> $[S]) "
		End If


		' If the translation fails, error 1019 is shown with the message and the generated text,
		' and the sub leaves before any row is touched.
		If oSQL.CR_Traduz(sSql, False) Then
            rsT = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
		Else
            iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
			Exit Sub
		End If

		' With no rows, vGerado keeps its default of False, so the run ends with the "no XML"
		' warning and an empty error list.
		If Not rsT.EOF Then

			' Starts True once rows exist. Any failed row sets it to False, and nothing sets it
			' back to True.
			vGerado = True
			iContReg = 0

			' ----------------------------- Atualiza Exportado S-1202, Gera ID e ideEvento
			Do While Not rsT.EOF
				' A fresh object for each header row, so no dmDev, procJudTrab or ideEvento data
				' carries over from the previous worker.
				objETrab1202 = New HGeraXML.NS_evtRmnRPPS.eSocial

				iContReg = iContReg + 1

                With objETrab1202

                    ' idEvento is also the key of the exported UPDATE and part of the signed file
                    ' name, so a null here gives an id of "".
                    .evtRmnRPPS.id = If(IsDBNull(rsT.Fields("idEvento").Value), "", rsT.Fields("idEvento").Value)
                    ' A null indRetificacao becomes 0. The nrRecibo test below reads the field
                    ' again rather than this value.
                    .evtRmnRPPS.ideEvento.indRetif = If(IsDBNull(rsT.Fields("indRetificacao").Value), 0, rsT.Fields("indRetificacao").Value)

                    '  - 1 Não (Atribuir mesmo nrRecibo, limpar NFS e campo Hash)
                    '  - 2 Sim, é uma retificação (Informar nrRecibo, limpar NFS e campo Hash)
                    '  - 3 Sim, substituir e desconsiderar completamente (Preencher NFS e campo Hash, limpar NFE e nrRecibo)
                    If Not IsDBNull(rsT.Fields("indRetificacao").Value) AndAlso rsT.Fields("indRetificacao").Value = 2 Then
                        ' Only indRetificacao = 2 carries the receipt number of the event being
                        ' rectified. For example, value 2 with nrRecibo null gives "".
                        .evtRmnRPPS.ideEvento.nrRecibo = If(IsDBNull(rsT.Fields("nrRecibo").Value), "", rsT.Fields("nrRecibo").Value)
                    Else
                        ' Any other indicator, null included, leaves nrRecibo as Empty6.
                        .evtRmnRPPS.ideEvento.nrRecibo = VB6VariantMethods.Empty6
                    End If

                    ' Null numeric fields default to 0 and null text fields default to "". The
                    ' values are copied without further checks.
                    .evtRmnRPPS.ideEvento.indApuracao = If(IsDBNull(rsT.Fields("indApuracao").Value), 0, rsT.Fields("indApuracao").Value)
                    .evtRmnRPPS.ideEvento.perApur = If(IsDBNull(rsT.Fields("perApuracao").Value), 0, rsT.Fields("perApuracao").Value)
                    .evtRmnRPPS.ideEvento.tpAmb = If(IsDBNull(rsT.Fields("tpAmb").Value), 0, rsT.Fields("tpAmb").Value)
                    .evtRmnRPPS.ideEvento.procEmi = If(IsDBNull(rsT.Fields("procEmi").Value), 0, rsT.Fields("procEmi").Value)
                    .evtRmnRPPS.ideEvento.verProc = If(IsDBNull(rsT.Fields("verProc").Value), "", rsT.Fields("verProc").Value)

                    ' Employer registration type and number come from the header row, with the
                    ' same null defaults as above.
                    .evtRmnRPPS.ideEmpregador.tpInsc = If(IsDBNull(rsT.Fields("tpInscricao").Value), 0, rsT.Fields("tpInscricao").Value)
                    .evtRmnRPPS.ideEmpregador.nrInsc = If(IsDBNull(rsT.Fields("nrInscricao").Value), "", rsT.Fields("nrInscricao").Value)


                    '----------------------------------------------------------------------
                    .evtRmnRPPS.ideTrabalhador.cpfTrab = If(IsDBNull(rsT.Fields("cpfTrab").Value), "", rsT.Fields("cpfTrab").Value)
                    ' Null and "" are treated alike: both give Empty6.
                    .evtRmnRPPS.ideTrabalhador.nisTrab = If(IsDBNull(rsT.Fields("nisTrab").Value), VB6VariantMethods.Empty6, If(rsT.Fields("nisTrab").Value = "", VB6VariantMethods.Empty6, rsT.Fields("nisTrab").Value))
                    ' A stored 0 dependents is treated like null and gives Empty6. For example, 2
                    ' is copied and 0 is left empty.
                    .evtRmnRPPS.ideTrabalhador.qtdDepFP = If(IsDBNull(rsT.Fields("qtdDepFP").Value), VB6VariantMethods.Empty6, If(rsT.Fields("qtdDepFP").Value = 0, VB6VariantMethods.Empty6, rsT.Fields("qtdDepFP").Value))
                    '------------------------------------------------------------------------------
                    ' ProcJudTrab - DETALHAMENTO
                    sSql = ""
                    ' Judicial processes of this worker and competence in the same batch, keyed by
                    ' the current header row.
                    sSql = sSql & " SELECT * FROM ESO_S1202_RMRPPS_PROC_JUDICIAL "
                    sSql = sSql & " WHERE DataGeracao = @" & rsT.Fields("DataGeracao").Value
                    sSql = sSql & " AND HoraGeracao = $[" & rsT.Fields("HoraGeracao").Value & "]"
                    sSql = sSql & " AND CodEmpresa = $[" & rsT.Fields("CodEmpresa").Value & "]"
                    sSql = sSql & " AND CpfTrab = $[" & rsT.Fields("cpfTrab").Value & "]"
                    sSql = sSql & " AND Competencia = %" & rsT.Fields("Competencia").Value
                    If oSQL.CR_Traduz(sSql, False) Then
                        rsT2 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                    Else
                        iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                        Exit Sub
                    End If

                    ' ReDim (0) leaves one default slot at index 0, so process rows are appended
                    ' from index 1 upward.
                    ReDim ProcJudTrab(0)


                    ' With no rows here, procJudTrab of the new object stays as its constructor
                    ' left it.
                    If Not rsT2.EOF Then


                        Do While Not rsT2.EOF

                            ' Rows whose tax type is null or 0 are skipped entirely. For example,
                            ' tpTrib 0 adds nothing, while tpTrib 1 appends an entry.
                            If Not IsDBNull(rsT2.Fields("ProcJudTpTrib").Value) AndAlso rsT2.Fields("ProcJudTpTrib").Value <> 0 Then
                                VB6ArrayMethods.RedimPreserve6(ProcJudTrab, 0, UBound(ProcJudTrab) + 1)

                                ' The null test repeats the condition above, so inside this branch
                                ' tpTrib always comes from the field.
                                ProcJudTrab(UBound(ProcJudTrab)).tpTrib = If(IsDBNull(rsT2.Fields("ProcJudTpTrib").Value), 0, rsT2.Fields("ProcJudTpTrib").Value)

                                ProcJudTrab(UBound(ProcJudTrab)).nrProcJud = If(IsDBNull(rsT2.Fields("ProcJudNrProcJud").Value), "", rsT2.Fields("ProcJudNrProcJud").Value)
                                ' A null or 0 codSusp both end as 0. Any other value is copied.
                                ProcJudTrab(UBound(ProcJudTrab)).codSusp = If(IsDBNull(rsT2.Fields("ProcJudCodSusp").Value), 0, If(rsT2.Fields("ProcJudCodSusp").Value = 0, 0, rsT2.Fields("ProcJudCodSusp").Value))

                            End If

                            rsT2.MoveNext()
                        Loop
                        ' Assigned whenever the query returned rows, even if every row was
                        ' skipped. In that case the array holds only slot 0.
                        .EvtRmnRPPS.ideTrabalhador.procJudTrab = ProcJudTrab
                    End If

                    '-------------------------------------------------------------------------------------------------------------------------------
                    ' Informaçãoes de REMUNERACAO ---------------------------
                    sSql = ""
                    ' Receipts of the worker for this competence. They are ordered by ideRecPgto
                    ' so that dmDev entries follow the receipt order.
                    sSql = sSql & " SELECT * FROM ESO_S1202_RMRPPS_REC "
                    sSql = sSql & " WHERE DataGeracao = @" & rsT.Fields("DataGeracao").Value
                    sSql = sSql & " AND HoraGeracao = $[" & rsT.Fields("HoraGeracao").Value & "]"
                    sSql = sSql & " AND CodEmpresa = $[" & rsT.Fields("CodEmpresa").Value & "]"
                    sSql = sSql & " AND CpfTrab = $[" & rsT.Fields("cpfTrab").Value & "]"
                    sSql = sSql & " AND Competencia = %" & rsT.Fields("Competencia").Value
                    sSql = sSql & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "
                    If oSQL.CR_Traduz(sSql, False) Then
                        rsT1 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                    Else
                        iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                        Exit Sub
                    End If

                    ' dmDev is reset once per worker and remunPerApur once per receipt. Each
                    ' ESO_S1202_RMRPPS_REC row appends one entry to both arrays, and later steps
                    ' always write to the last entry (UBound).
                    ReDim evtRmnRPPSDmDev(0)

                    ' No receipt rows leave dmDev as the single default slot created by the reset
                    ' above.
                    If Not rsT1.EOF Then

                        Do While Not rsT1.EOF
                            ' One dmDev entry is appended per receipt row. Everything below writes
                            ' to this last entry.
                            VB6ArrayMethods.RedimPreserve6(evtRmnRPPSDmDev, 0, UBound(evtRmnRPPSDmDev) + 1)

                            ' ideDmDev takes the receipt identifier, and "" when it is null.
                            evtRmnRPPSDmDev(UBound(evtRmnRPPSDmDev)).ideDmDev = If(IsDBNull(rsT1.Fields("ideRecPgto").Value), "", rsT1.Fields("ideRecPgto").Value)
                            ' remunPerApur is reset per receipt, not per establishment. All
                            ' establishments of this receipt therefore write into the one entry
                            ' appended next.
                            ReDim evtRmnRPPSDmDevIdeEstabRemunPerApur(0)

                            ' Only the first character of codCateg is checked. For example, 301
                            ' gives "3", so matricula is kept (or Empty6 when null or ""), while
                            ' 410 gives "4", so matricula is always Empty6.
                            If Not IsDBNull(rsT1.Fields("codCateg").Value) AndAlso VB.Left((rsT1.Fields("codCateg").Value), 1) <> "4" Then
                                VB6ArrayMethods.RedimPreserve6(evtRmnRPPSDmDevIdeEstabRemunPerApur, 0, UBound(evtRmnRPPSDmDevIdeEstabRemunPerApur) + 1)
                                evtRmnRPPSDmDevIdeEstabRemunPerApur(UBound(evtRmnRPPSDmDevIdeEstabRemunPerApur)).matricula = If(IsDBNull(rsT1.Fields("matricula").Value), VB6VariantMethods.Empty6, If(rsT1.Fields("matricula").Value = "", VB6VariantMethods.Empty6, rsT1.Fields("matricula").Value))
                                evtRmnRPPSDmDevIdeEstabRemunPerApur(UBound(evtRmnRPPSDmDevIdeEstabRemunPerApur)).codCateg = If(IsDBNull(rsT1.Fields("codCateg").Value), 0, rsT1.Fields("codCateg").Value)
                            Else
                                ' A null codCateg also lands here, giving matricula Empty6 and
                                ' codCateg 0.
                                VB6ArrayMethods.RedimPreserve6(evtRmnRPPSDmDevIdeEstabRemunPerApur, 0, UBound(evtRmnRPPSDmDevIdeEstabRemunPerApur) + 1)
                                evtRmnRPPSDmDevIdeEstabRemunPerApur(UBound(evtRmnRPPSDmDevIdeEstabRemunPerApur)).matricula = VB6VariantMethods.Empty6
                                evtRmnRPPSDmDevIdeEstabRemunPerApur(UBound(evtRmnRPPSDmDevIdeEstabRemunPerApur)).codCateg = If(IsDBNull(rsT1.Fields("codCateg").Value), 0, rsT1.Fields("codCateg").Value)

                            End If
                            'INFORMAÇÕES DE ESTABELECIMENTO  @ ESO_S1202_RMRPPS_REC_ITENS
                            sSql = ""
                            ' Distinct establishment pairs among this receipt's items. Each pair
                            ' becomes one ideEstab entry.
                            sSql = sSql & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc"
                            sSql = sSql & " FROM ESO_S1202_RMRPPS_REC_ITENS "
                            sSql = sSql & " WHERE DataGeracao = @" & rsT1.Fields("DataGeracao").Value
                            sSql = sSql & " AND HoraGeracao = $[" & rsT1.Fields("HoraGeracao").Value & "]"
                            sSql = sSql & " AND CodEmpresa = $[" & rsT1.Fields("CodEmpresa").Value & "]"
                            sSql = sSql & " AND CpfTrab = $[" & rsT1.Fields("cpfTrab").Value & "]"
                            sSql = sSql & " AND Competencia = %" & rsT1.Fields("Competencia").Value
                            ' The receipt id and CodPessoa narrow the items to this receipt of
                            ' this person, on top of the header keys taken from rsT1.
                            sSql = sSql & " AND ideRecPgto = $[" & rsT1.Fields("ideRecPgto").Value & "]"
                            sSql = sSql & " AND CodPessoa = %" & rsT1.Fields("CodPessoa").Value
                            sSql = sSql & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc "
                            If oSQL.CR_Traduz(sSql, False) Then
                                rsT2 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                            Else
                                iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                                Exit Sub
                            End If

                            ' Reset per receipt. An empty establishment query leaves only the
                            ' default slot, and that is still attached as infoPerApur.
                            ReDim evtRmnRPPSDmDevIdeEstab(0)

                            If Not rsT2.EOF Then

                                Do While Not rsT2.EOF

                                    ' One ideEstab entry per distinct pair, with tpInsc defaulting
                                    ' to 0 and nrInsc to "".
                                    VB6ArrayMethods.RedimPreserve6(evtRmnRPPSDmDevIdeEstab, 0, UBound(evtRmnRPPSDmDevIdeEstab) + 1)
                                    evtRmnRPPSDmDevIdeEstab(UBound(evtRmnRPPSDmDevIdeEstab)).tpInsc = If(IsDBNull(rsT2.Fields("ideEstabLotTpInsc").Value), 0, rsT2.Fields("ideEstabLotTpInsc").Value)
                                    evtRmnRPPSDmDevIdeEstab(UBound(evtRmnRPPSDmDevIdeEstab)).nrInsc = If(IsDBNull(rsT2.Fields("ideEstabLotNrInsc").Value), "", rsT2.Fields("ideEstabLotNrInsc").Value)

                                    sSql = ""
                                    ' Items of this receipt for the current establishment pair,
                                    ' ordered by rubric code.
                                    sSql = sSql & " SELECT * FROM ESO_S1202_RMRPPS_REC_ITENS "
                                    sSql = sSql & " WHERE DataGeracao = @" & rsT1.Fields("DataGeracao").Value
                                    sSql = sSql & " AND HoraGeracao = $[" & rsT1.Fields("HoraGeracao").Value & "]"
                                    sSql = sSql & " AND CodEmpresa = $[" & rsT1.Fields("CodEmpresa").Value & "]"
                                    sSql = sSql & " AND CpfTrab = $[" & rsT1.Fields("cpfTrab").Value & "]"
                                    sSql = sSql & " AND Competencia = %" & rsT1.Fields("Competencia").Value
                                    sSql = sSql & " AND ideRecPgto = $[" & rsT1.Fields("ideRecPgto").Value & "]"
                                    sSql = sSql & " AND CodPessoa = %" & rsT1.Fields("CodPessoa").Value
                                    sSql = sSql & " AND ideEstabLotTpInsc = %" & rsT2.Fields("ideEstabLotTpInsc").Value
                                    sSql = sSql & " AND ideEstabLotNrInsc = $[" & rsT2.Fields("ideEstabLotNrInsc").Value & "]"
                                    sSql = sSql & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto, CodRubr "
                                    If oSQL.CR_Traduz(sSql, False) Then
                                        rsT3 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                    Else
                                        iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    ' Reset for each establishment, so only the current pair's
                                    ' items are collected.
                                    ReDim itensRemun(0)

                                    ' With no items, itensRemun of the remunPerApur entry keeps
                                    ' whatever an earlier establishment of the same receipt
                                    ' assigned.
                                    If Not rsT3.EOF Then
                                        Do While Not rsT3.EOF
                                            ' Item rows are appended from index 1. Slot 0 stays as
                                            ' the reset created it.
                                            VB6ArrayMethods.RedimPreserve6(itensRemun, 0, UBound(itensRemun) + 1)

                                            ' Each Specified flag uses the same null-or-zero test
                                            ' as the Empty6 mapping below, so a flag is True
                                            ' exactly when a value is written.
                                            If Not IsDBNull(rsT3.Fields("qtdRubr").Value) AndAlso rsT3.Fields("qtdRubr").Value <> 0 Then
                                                itensRemun(UBound(itensRemun)).qtdRubrSpecified = True
                                            Else
                                                itensRemun(UBound(itensRemun)).qtdRubrSpecified = False
                                            End If
                                            If Not IsDBNull(rsT3.Fields("fatorRubr").Value) AndAlso rsT3.Fields("fatorRubr").Value <> 0 Then
                                                itensRemun(UBound(itensRemun)).fatorRubrSpecified = True
                                            Else
                                                itensRemun(UBound(itensRemun)).fatorRubrSpecified = False
                                            End If
                                            If Not IsDBNull(rsT3.Fields("vrUnit").Value) AndAlso rsT3.Fields("vrUnit").Value <> 0 Then
                                                itensRemun(UBound(itensRemun)).vrUnitSpecified = True
                                            Else
                                                itensRemun(UBound(itensRemun)).vrUnitSpecified = False
                                            End If

                                            '_______________________________________________________
                                            itensRemun(UBound(itensRemun)).codRubr = If(IsDBNull(rsT3.Fields("codRubr").Value), "", rsT3.Fields("codRubr").Value)
                                            ' Null and "" both give "", so the nested test does
                                            ' not change the result.
                                            itensRemun(UBound(itensRemun)).ideTabRubr = If(IsDBNull(rsT3.Fields("ideTabRubr").Value), "", If(rsT3.Fields("ideTabRubr").Value = "", "", rsT3.Fields("ideTabRubr").Value))

                                            ' qtdRubr 0 or null gives Empty6. For example, 1.5
                                            ' goes through ESO_Valida_Valor(1.5, 2), and the
                                            ' result becomes the value.
                                            itensRemun(UBound(itensRemun)).qtdRubr = If(IsDBNull(rsT3.Fields("qtdRubr").Value), VB6VariantMethods.Empty6, If(rsT3.Fields("qtdRubr").Value = 0, VB6VariantMethods.Empty6, ESO_Valida_Valor(rsT3.Fields("qtdRubr").Value, 2)))
                                            itensRemun(UBound(itensRemun)).fatorRubr = If(IsDBNull(rsT3.Fields("fatorRubr").Value), VB6VariantMethods.Empty6, If(rsT3.Fields("fatorRubr").Value = 0, VB6VariantMethods.Empty6, ESO_Valida_Valor(rsT3.Fields("fatorRubr").Value, 2)))
                                            itensRemun(UBound(itensRemun)).vrUnit = If(IsDBNull(rsT3.Fields("vrUnit").Value), VB6VariantMethods.Empty6, If(rsT3.Fields("vrUnit").Value = 0, VB6VariantMethods.Empty6, ESO_Valida_Valor(rsT3.Fields("vrUnit").Value, 2)))
                                            ' vrRubr is always written: null gives 0, and any
                                            ' other value, zero included, goes through
                                            ' ESO_Valida_Valor with 2.
                                            itensRemun(UBound(itensRemun)).vrRubr = If(IsDBNull(rsT3.Fields("vrRubr").Value), 0, ESO_Valida_Valor(rsT3.Fields("vrRubr").Value, 2))

                                            rsT3.MoveNext()
                                        Loop

                                        ' Clone attaches a separate array object, so the ReDim for
                                        ' the next establishment does not touch it. Because
                                        ' remunPerApur has one entry per receipt, each
                                        ' establishment's items replace the previous ones on that
                                        ' same entry.
                                        evtRmnRPPSDmDevIdeEstabRemunPerApur(UBound(evtRmnRPPSDmDevIdeEstabRemunPerApur)).itensRemun = DirectCast(itensRemun.Clone, HGeraXML.NS_evtRmnRPPS.TItemRemunRPPS())


                                    End If


                                    'InfoSaude Coleta ...........................................................
                                    '----------------------------------------------------------
                                    'DetOper( info - Pagto/Benef)
                                    '--------------
                                    ' PlanoOper( PlanoSaudeCol )
                                    sSql = ""
                                    ' Health-plan operators are keyed by receipt and person, not
                                    ' by establishment. The query therefore repeats for every
                                    ' establishment of the receipt.
                                    sSql = sSql & " SELECT * FROM ESO_S1202_RMRPPS_REC_PLSAUOP "
                                    sSql = sSql & " WHERE DataGeracao = @" & rsT1.Fields("DataGeracao").Value
                                    sSql = sSql & " AND HoraGeracao = $[" & rsT1.Fields("HoraGeracao").Value & "]"
                                    sSql = sSql & " AND CodEmpresa = $[" & rsT1.Fields("CodEmpresa").Value & "]"
                                    sSql = sSql & " AND CpfTrab = $[" & rsT1.Fields("cpfTrab").Value & "]"
                                    sSql = sSql & " AND Competencia = %" & rsT1.Fields("Competencia").Value
                                    sSql = sSql & " AND ideRecPgto = $[" & rsT1.Fields("ideRecPgto").Value & "]"
                                    sSql = sSql & " AND CodPessoa = %" & rsT1.Fields("CodPessoa").Value
                                    sSql = sSql & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "
                                    If oSQL.CR_Traduz(sSql, False) Then
                                        rsT4 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                    Else
                                        iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    ' Reset per establishment. Operator entries start at index 1.
                                    ReDim detPlanoTit(0)

                                    ' With no operator rows, infoSaudeColet of the remunPerApur
                                    ' entry is left unchanged.
                                    If Not rsT4.EOF Then
                                        Do While Not rsT4.EOF
                                            VB6ArrayMethods.RedimPreserve6(detPlanoTit, 0, UBound(detPlanoTit) + 1)
                                            ' Entries must be created with New before their fields
                                            ' are set, because RedimPreserve6 only grows the
                                            ' array.
                                            detPlanoTit(UBound(detPlanoTit)) = New HGeraXML.NS_evtRmnRPPS.TSaudeColDetOper

                                            detPlanoTit(UBound(detPlanoTit)).cnpjOper = If(IsDBNull(rsT4.Fields("cnpjOper").Value), "", rsT4.Fields("cnpjOper").Value)
                                            detPlanoTit(UBound(detPlanoTit)).regANS = If(IsDBNull(rsT4.Fields("regANS").Value), "", rsT4.Fields("regANS").Value)
                                            ' vrPgTit: null gives 0, and any other value goes
                                            ' through ESO_Valida_Valor with 2.
                                            detPlanoTit(UBound(detPlanoTit)).vrPgTit = If(IsDBNull(rsT4.Fields("vrPgTit").Value), 0, ESO_Valida_Valor(rsT4.Fields("vrPgTit").Value, 2))


                                            'Dependentes do Beneficiario

                                            '----------------------------------------------------------------------------------------------
                                            sSql = ""
                                            ' Dependents are keyed by person, operator CNPJ and
                                            ' the current establishment pair, which is read from
                                            ' rsT2, with no ideRecPgto filter.
                                            sSql = sSql & " SELECT * FROM ESO_S1202_RMRPPS_REC_PLSAUOPDP "
                                            sSql = sSql & " WHERE DataGeracao = @" & rsT4.Fields("DataGeracao").Value
                                            sSql = sSql & " AND HoraGeracao = $[" & rsT4.Fields("HoraGeracao").Value & "]"
                                            sSql = sSql & " AND CodEmpresa = $[" & rsT4.Fields("CodEmpresa").Value & "]"
                                            sSql = sSql & " AND CpfTrab = $[" & rsT4.Fields("cpfTrab").Value & "]"
                                            sSql = sSql & " AND Competencia = %" & rsT4.Fields("Competencia").Value
                                            sSql = sSql & " AND CodPessoa = %" & rsT4.Fields("CodPessoa").Value
                                            sSql = sSql & " AND ideEstabLotTpInsc = %" & rsT2.Fields("ideEstabLotTpInsc").Value
                                            sSql = sSql & " AND ideEstabLotNrInsc = $[" & rsT2.Fields("ideEstabLotNrInsc").Value & "]"
                                            ' cnpjOper is taken from the operator row, so each
                                            ' operator gets only its own dependents.
                                            sSql = sSql & " AND cnpjOper = $[" & rsT4.Fields("cnpjOper").Value & "]"
                                            sSql = sSql & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "
                                            If oSQL.CR_Traduz(sSql, False) Then
                                                rsT5 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                            Else
                                                iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                                                Exit Sub
                                            End If

                                            ' Reset per operator. Dependent entries start at index
                                            ' 1.
                                            ReDim detPlanoDep(0)

                                            If Not rsT5.EOF Then

                                                Do While Not rsT5.EOF
                                                    VB6ArrayMethods.RedimPreserve6(detPlanoDep, 0, UBound(detPlanoDep) + 1)
                                                    detPlanoDep(UBound(detPlanoDep)) = New HGeraXML.NS_evtRmnRPPS.TSaudeColDetOperDetPlano
                                                    ' Null and "" both give "".
                                                    detPlanoDep(UBound(detPlanoDep)).tpDep = If(IsDBNull(rsT5.Fields("tpDep").Value), "", If(rsT5.Fields("tpDep").Value = "", "", rsT5.Fields("tpDep").Value))
                                                    ' A missing or empty dependent CPF gives Empty6, so
                                                    ' that element stays unset.
                                                    detPlanoDep(UBound(detPlanoDep)).cpfDep = If(IsDBNull(rsT5.Fields("cpfDep").Value), VB6VariantMethods.Empty6, If(rsT5.Fields("cpfDep").Value = "", VB6VariantMethods.Empty6, rsT5.Fields("cpfDep").Value))
                                                    detPlanoDep(UBound(detPlanoDep)).nmDep = If(IsDBNull(rsT5.Fields("nmDep").Value), "", rsT5.Fields("nmDep").Value)
                                                    ' Birth date: null gives Empty6, and any other value
                                                    ' goes through ESO_Valida_Data.
                                                    detPlanoDep(UBound(detPlanoDep)).dtNascto = If(IsDBNull(rsT5.Fields("dtNasctoDep").Value), VB6VariantMethods.Empty6, ESO_Valida_Data(rsT5.Fields("dtNasctoDep").Value))
                                                    ' Dependent payment: null gives 0, and any other
                                                    ' value goes through ESO_Valida_Valor with 2.
                                                    detPlanoDep(UBound(detPlanoDep)).vlrPgDep = If(IsDBNull(rsT5.Fields("vlrPgDep").Value), 0, ESO_Valida_Valor(rsT5.Fields("vlrPgDep").Value, 2))

                                                    rsT5.MoveNext()
                                                Loop

                                                ' Attached only when the operator has dependents.
                                                ' Otherwise detPlano keeps what New left.
                                                detPlanoTit(UBound(detPlanoTit)).detPlano = detPlanoDep
                                            End If

                                            ' The finished operator array is cloned onto the
                                            ' receipt's remunPerApur entry after this loop,
                                            ' replacing the copy attached for any earlier
                                            ' establishment.
                                            rsT4.MoveNext()
                                        Loop
                                        ' =============================================================================================================
                                        evtRmnRPPSDmDevIdeEstabRemunPerApur(UBound(evtRmnRPPSDmDevIdeEstabRemunPerApur)).infoSaudeColet = DirectCast(detPlanoTit.Clone, HGeraXML.NS_evtRmnRPPS.TSaudeColDetOper())
                                    End If



                                    ' Once all establishments are processed, the remunPerApur
                                    ' array is cloned onto the last ideEstab entry only, at index
                                    ' UBound.
                                    rsT2.MoveNext()
                                Loop
                                ' =============================================================================================================
                                evtRmnRPPSDmDevIdeEstab(UBound(evtRmnRPPSDmDevIdeEstab)).remunPerApur = DirectCast(evtRmnRPPSDmDevIdeEstabRemunPerApur.Clone, HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeEstabRemunPerApur())
                            End If

                            ' =============================================================================================================
                            evtRmnRPPSDmDev(UBound(evtRmnRPPSDmDev)).infoPerApur = DirectCast(evtRmnRPPSDmDevIdeEstab.Clone, HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeEstab())
                            ' infoPerApur of this receipt has just been attached. With no
                            ' establishments, it holds only the default slot from the reset.
                            rsT1.MoveNext()
                        Loop

                    End If
                    ' -------------------------------------------------------------------------------------------------------------------------------------------------
                    'Informacoes REMUNERACAO Periodo Anterior
                    sSql = ""
                    ' Previous-period rows of the worker for this competence. rsT1 is reused
                    ' because the receipt loop has finished.
                    sSql = sSql & " SELECT * FROM ESO_S1202_RMRPPS_REC_PA "
                    sSql = sSql & " WHERE DataGeracao = @" & rsT.Fields("DataGeracao").Value
                    sSql = sSql & " AND HoraGeracao = $[" & rsT.Fields("HoraGeracao").Value & "]"
                    sSql = sSql & " AND CodEmpresa = $[" & rsT.Fields("CodEmpresa").Value & "]"
                    sSql = sSql & " AND CpfTrab = $[" & rsT.Fields("cpfTrab").Value & "]"
                    sSql = sSql & " AND Competencia = %" & rsT.Fields("Competencia").Value
                    sSql = sSql & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "
                    If oSQL.CR_Traduz(sSql, False) Then
                        rsT1 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                    Else
                        iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                        Exit Sub
                    End If

                    ' All previous-period working arrays are reset per worker. The ADC entries are
                    ' appended from index 1.
                    ReDim evtRmnRPPSDmDevIdeADC(0)

                    ReDim evtRmnRPPSDmDevIdeADCIdePeriodo(0)
                    ReDim evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab(0)
                    ReDim itensRemun(0)

                    ' With no previous-period rows, infoPerAnt is not assigned for this worker.
                    If Not rsT1.EOF Then


                        Do While Not rsT1.EOF
                            ' One ADC entry per previous-period row, holding the law data.
                            VB6ArrayMethods.RedimPreserve6(evtRmnRPPSDmDevIdeADC, 0, UBound(evtRmnRPPSDmDevIdeADC) + 1)
                            ' A null dtLei gives Empty6, and any other value goes through
                            ' ESO_Valida_Data. DoubleToDate6 then turns the result into the Date
                            ' field.
                            evtRmnRPPSDmDevIdeADC(UBound(evtRmnRPPSDmDevIdeADC)).dtLei = VB6Support.DoubleToDate6(If(IsDBNull(rsT1.Fields("dtLei").Value), VB6VariantMethods.Empty6, ESO_Valida_Data(rsT1.Fields("dtLei").Value)))
                            ' The law number is copied, and "" when it is null.
                            evtRmnRPPSDmDevIdeADC(UBound(evtRmnRPPSDmDevIdeADC)).nrLei = If(IsDBNull(rsT1.Fields("NrLei").Value), "", rsT1.Fields("NrLei").Value)
                            ' The effective date follows the same path as dtLei but reads dtEfLei.
                            evtRmnRPPSDmDevIdeADC(UBound(evtRmnRPPSDmDevIdeADC)).dtEf = VB6Support.DoubleToDate6(If(IsDBNull(rsT1.Fields("dtEfLei").Value), VB6VariantMethods.Empty6, ESO_Valida_Data(rsT1.Fields("dtEfLei").Value)))


                            'idePeriodo -INFORMAÇÕES DA COMPETENCIA    @ ESO_S1202_RMRPPS_REC_ITENS_PA
                            sSql = ""
                            ' Distinct reference periods linked to this row through
                            ' ideChavePeriodo and CodPessoa, in perRef order.
                            sSql = sSql & " SELECT DISTINCT perRef FROM ESO_S1202_RMRPPS_REC_ITENS_PA "
                            sSql = sSql & " WHERE DataGeracao = @" & rsT1.Fields("DataGeracao").Value
                            sSql = sSql & " AND HoraGeracao = $[" & rsT1.Fields("HoraGeracao").Value & "]"
                            sSql = sSql & " AND CodEmpresa = $[" & rsT1.Fields("CodEmpresa").Value & "]"
                            sSql = sSql & " AND CpfTrab = $[" & rsT1.Fields("cpfTrab").Value & "]"
                            sSql = sSql & " AND Competencia = %" & rsT1.Fields("Competencia").Value
                            sSql = sSql & " AND ideChavePeriodo = $[" & rsT1.Fields("ideChavePeriodo").Value & "]"
                            sSql = sSql & " AND CodPessoa = %" & rsT1.Fields("CodPessoa").Value
                            sSql = sSql & " ORDER BY perRef "
                            If oSQL.CR_Traduz(sSql, False) Then
                                rsT2 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                            Else
                                iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                                Exit Sub
                            End If

                            ' Reset per previous-period row, so each law entry gets only its own
                            ' periods.
                            ReDim evtRmnRPPSDmDevIdeADCIdePeriodo(0)

                            If Not rsT2.EOF Then

                                Do While Not rsT2.EOF
                                    VB6ArrayMethods.RedimPreserve6(evtRmnRPPSDmDevIdeADCIdePeriodo, 0, UBound(evtRmnRPPSDmDevIdeADCIdePeriodo) + 1)
                                    ' perRef is copied as stored, and "" when it is null.
                                    evtRmnRPPSDmDevIdeADCIdePeriodo(UBound(evtRmnRPPSDmDevIdeADCIdePeriodo)).perRef = If(IsDBNull(rsT2.Fields("perRef").Value), "", rsT2.Fields("perRef").Value)


                                    'Estabel Amb Trab  - INFORMAÇÕES DE ESTABELECIMENTO  @ ESO_S1202_RMRPPS_REC_ITENS_PA
                                    sSql = ""
                                    ' Distinct establishment pairs within the current reference
                                    ' period, keyed by the rsT1 row and the rsT2 perRef.
                                    sSql = sSql & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc"
                                    sSql = sSql & " FROM ESO_S1202_RMRPPS_REC_ITENS_PA "
                                    sSql = sSql & " WHERE DataGeracao = @" & rsT1.Fields("DataGeracao").Value
                                    sSql = sSql & " AND HoraGeracao = $[" & rsT1.Fields("HoraGeracao").Value & "]"
                                    sSql = sSql & " AND CodEmpresa = $[" & rsT1.Fields("CodEmpresa").Value & "]"
                                    sSql = sSql & " AND CpfTrab = $[" & rsT1.Fields("cpfTrab").Value & "]"
                                    sSql = sSql & " AND Competencia = %" & rsT1.Fields("Competencia").Value
                                    sSql = sSql & " AND ideChavePeriodo = $[" & rsT1.Fields("ideChavePeriodo").Value & "]"
                                    sSql = sSql & " AND CodPessoa = %" & rsT1.Fields("CodPessoa").Value
                                    sSql = sSql & " AND perRef = $[" & rsT2.Fields("perRef").Value & "]"
                                    sSql = sSql & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc "
                                    If oSQL.CR_Traduz(sSql, False) Then
                                        rsT3 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                    Else
                                        iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    ' Reset per reference period.
                                    ReDim evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab(0)

                                    If Not rsT3.EOF Then
                                        Do While Not rsT3.EOF
                                            VB6ArrayMethods.RedimPreserve6(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab, 0, UBound(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab) + 1)
                                            ' One ideEstab entry per pair, with the same 0 and ""
                                            ' defaults as the current-period block.
                                            evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab(UBound(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab)).tpInsc = If(IsDBNull(rsT3.Fields("ideEstabLotTpInsc").Value), 0, rsT3.Fields("ideEstabLotTpInsc").Value)
                                            evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab(UBound(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab)).nrInsc = If(IsDBNull(rsT3.Fields("ideEstabLotNrInsc").Value), "", rsT3.Fields("ideEstabLotNrInsc").Value)
                                            ' remunPerAnt is reset per establishment, and its
                                            ' matricula and codCateg come from the previous-period
                                            ' row in rsT1, not from the item rows.
                                            ReDim evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt(0)
                                            ' Same first-digit rule as the current period. For
                                            ' example, codCateg 410 leaves matricula as Empty6.
                                            If Not IsDBNull(rsT1.Fields("codCateg").Value) AndAlso VB.Left((rsT1.Fields("codCateg").Value), 1) <> "4" Then
                                                VB6ArrayMethods.RedimPreserve6(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt, 0, UBound(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt) + 1)
                                                evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt(UBound(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt)).matricula = If(IsDBNull(rsT1.Fields("matricula").Value), VB6VariantMethods.Empty6, If(rsT1.Fields("matricula").Value = "", VB6VariantMethods.Empty6, rsT1.Fields("matricula").Value))
                                                evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt(UBound(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt)).codCateg = If(IsDBNull(rsT1.Fields("codCateg").Value), 0, rsT1.Fields("codCateg").Value)
                                            Else
                                                ' A null codCateg lands here, giving matricula
                                                ' Empty6 and codCateg 0.
                                                VB6ArrayMethods.RedimPreserve6(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt, 0, UBound(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt) + 1)
                                                evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt(UBound(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt)).matricula = VB6VariantMethods.Empty6
                                                evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt(UBound(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt)).codCateg = If(IsDBNull(rsT1.Fields("codCateg").Value), 0, rsT1.Fields("codCateg").Value)

                                            End If

                                            sSql = ""
                                            ' Items of this establishment within this reference
                                            ' period, ordered by rubric code.
                                            sSql = sSql & " SELECT * FROM ESO_S1202_RMRPPS_REC_ITENS_PA "
                                            sSql = sSql & " WHERE DataGeracao = @" & rsT1.Fields("DataGeracao").Value
                                            sSql = sSql & " AND HoraGeracao = $[" & rsT1.Fields("HoraGeracao").Value & "]"
                                            sSql = sSql & " AND CodEmpresa = $[" & rsT1.Fields("CodEmpresa").Value & "]"
                                            sSql = sSql & " AND CpfTrab = $[" & rsT1.Fields("cpfTrab").Value & "]"
                                            sSql = sSql & " AND Competencia = %" & rsT1.Fields("Competencia").Value
                                            sSql = sSql & " AND ideChavePeriodo = $[" & rsT1.Fields("ideChavePeriodo").Value & "]"
                                            sSql = sSql & " AND CodPessoa = %" & rsT1.Fields("CodPessoa").Value
                                            sSql = sSql & " AND perRef = $[" & rsT2.Fields("perRef").Value & "]"
                                            sSql = sSql & " AND ideEstabLotTpInsc = %" & rsT3.Fields("ideEstabLotTpInsc").Value
                                            sSql = sSql & " AND ideEstabLotNrInsc = $[" & rsT3.Fields("ideEstabLotNrInsc").Value & "]"
                                            sSql = sSql & " ORDER BY Competencia, cpfTrab, CodPessoa, perRef, ideEstabLotTpInsc, ideEstabLotNrInsc, CodRubr "
                                            If oSQL.CR_Traduz(sSql, False) Then
                                                rsT4 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                            Else
                                                iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                                                Exit Sub
                                            End If

                                            ' Items are reset for each establishment of a
                                            ' reference period. They are copied onto this
                                            ' establishment's remunPerAnt entry below.
                                            ReDim itensRemun(0)

                                            ' With no item rows, the remunPerAnt entry is attached
                                            ' without itensRemun.
                                            If Not rsT4.EOF Then
                                                Do While Not rsT4.EOF
                                                    ' Item rows are appended from index 1 of the array
                                                    ' reset above.
                                                    VB6ArrayMethods.RedimPreserve6(itensRemun, 0, UBound(itensRemun) + 1)

                                                    ' The Specified flags follow the same null-or-zero
                                                    ' test as the values below, as in the current-period
                                                    ' block.
                                                    If Not IsDBNull(rsT4.Fields("qtdRubr").Value) AndAlso rsT4.Fields("qtdRubr").Value <> 0 Then
                                                        itensRemun(UBound(itensRemun)).qtdRubrSpecified = True
                                                    Else
                                                        itensRemun(UBound(itensRemun)).qtdRubrSpecified = False
                                                    End If
                                                    If Not IsDBNull(rsT4.Fields("fatorRubr").Value) AndAlso rsT4.Fields("fatorRubr").Value <> 0 Then
                                                        itensRemun(UBound(itensRemun)).fatorRubrSpecified = True
                                                    Else
                                                        itensRemun(UBound(itensRemun)).fatorRubrSpecified = False
                                                    End If
                                                    If Not IsDBNull(rsT4.Fields("vrUnit").Value) AndAlso rsT4.Fields("vrUnit").Value <> 0 Then
                                                        itensRemun(UBound(itensRemun)).vrUnitSpecified = True
                                                    Else
                                                        itensRemun(UBound(itensRemun)).vrUnitSpecified = False
                                                    End If

                                                    '_______________________________________________________
                                                    itensRemun(UBound(itensRemun)).codRubr = If(IsDBNull(rsT4.Fields("codRubr").Value), "", rsT4.Fields("codRubr").Value)
                                                    ' Null and "" both give "".
                                                    itensRemun(UBound(itensRemun)).ideTabRubr = If(IsDBNull(rsT4.Fields("ideTabRubr").Value), "", If(rsT4.Fields("ideTabRubr").Value = "", "", rsT4.Fields("ideTabRubr").Value))

                                                    ' Zero or null gives Empty6. Other values go through
                                                    ' ESO_Valida_Valor with 2.
                                                    itensRemun(UBound(itensRemun)).qtdRubr = If(IsDBNull(rsT4.Fields("qtdRubr").Value), VB6VariantMethods.Empty6, If(rsT4.Fields("qtdRubr").Value = 0, VB6VariantMethods.Empty6, ESO_Valida_Valor(rsT4.Fields("qtdRubr").Value, 2)))
                                                    itensRemun(UBound(itensRemun)).fatorRubr = If(IsDBNull(rsT4.Fields("fatorRubr").Value), VB6VariantMethods.Empty6, If(rsT4.Fields("fatorRubr").Value = 0, VB6VariantMethods.Empty6, ESO_Valida_Valor(rsT4.Fields("fatorRubr").Value, 2)))
                                                    itensRemun(UBound(itensRemun)).vrUnit = If(IsDBNull(rsT4.Fields("vrUnit").Value), VB6VariantMethods.Empty6, If(rsT4.Fields("vrUnit").Value = 0, VB6VariantMethods.Empty6, ESO_Valida_Valor(rsT4.Fields("vrUnit").Value, 2)))
                                                    ' vrRubr is always written: null gives 0.
                                                    itensRemun(UBound(itensRemun)).vrRubr = If(IsDBNull(rsT4.Fields("vrRubr").Value), 0, ESO_Valida_Valor(rsT4.Fields("vrRubr").Value, 2))

                                                    rsT4.MoveNext()
                                                Loop

                                                '-----------------------------------------------
                                                evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt(UBound(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt)).itensRemun = DirectCast(itensRemun.Clone, HGeraXML.NS_evtRmnRPPS.TItemRemunRPPS())

                                            End If

                                            ' remunPerAnt is attached to each establishment as it
                                            ' finishes, so every establishment keeps its own
                                            ' clone.
                                            evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab(UBound(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab)).remunPerAnt = DirectCast(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt.Clone, HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt())
                                            rsT3.MoveNext()
                                        Loop


                                        ' Attached only when the period has establishments.
                                        evtRmnRPPSDmDevIdeADCIdePeriodo(UBound(evtRmnRPPSDmDevIdeADCIdePeriodo)).ideEstab = DirectCast(evtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab.Clone, HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab())

                                    End If

                                    rsT2.MoveNext()
                                Loop

                                ' Attached only when the law row has reference periods.
                                evtRmnRPPSDmDevIdeADC(UBound(evtRmnRPPSDmDevIdeADC)).idePeriodo = DirectCast(evtRmnRPPSDmDevIdeADCIdePeriodo.Clone, HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeADCIdePeriodo())

                            End If

                            ' After this loop the ADC array is cloned onto the last dmDev entry,
                            ' which is the last receipt of the worker, or the default slot when
                            ' there were no receipts.
                            rsT1.MoveNext()
                        Loop
                        ' =============================================================================================================
                        evtRmnRPPSDmDev(UBound(evtRmnRPPSDmDev)).infoPerAnt = DirectCast(evtRmnRPPSDmDevIdeADC.Clone, HGeraXML.NS_evtRmnRPPS.EvtRmnRPPSDmDevIdeADC())
                    End If

                    ' Assigned without Clone. The next worker still gets a new array, because
                    ' dmDev is reset at the start of its receipt block.
                    .evtRmnRPPS.dmDev = evtRmnRPPSDmDev

                End With

                ' This check runs for every event. An empty output path stops the whole run right
                ' there, before the current row is marked exported.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    ' This check runs inside the loop, so an empty path stops the run at the first
                    ' row with only this message.
                    MsgBox("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                    Exit Sub
                End If

                ' When Dir finds no directory at the path, it is created before the file is
                ' written.
                If Dir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                End If

                ' The output folder is set on each call before generation.
                clsGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
                ' The object tree is passed with the argument 29. A nonzero return counts as a
                ' generation failure below.
                iRet = clsGeraXML.GerarArquivo(29, objETrab1202)

                'Assinatura no XML
                If iRet = 0 Then
                    ' Signing runs only after a successful generation. The file name is built by
                    ' direct concatenation of the path, "S1202_", the idEvento and ".xml", with
                    ' the certificate serial and path from the library globals.
                    Hassinaxml_iRetorno = clsAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1202_" & (If(IsDBNull(rsT.Fields("idEvento").Value), "", rsT.Fields("idEvento").Value)) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                ' Progress is updated once per event. For example, with rTotEvt 12.5, the third
                ' event shows CShort(3 * 12.5) = 38, since CShort rounds 37.5 to the even 38.
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(iContReg * rTotEvt))

                ' The generation code is tested first, so a stale signing code from an earlier row
                ' cannot be reported for a row that failed to generate.
                If iRet <> 0 Then
                    vGerado = False
                    ' A failed row is added to the message list and is left unmarked, so with the
                    ' switch at "1" it is picked up again on the next run.
                    sMsgErroJoin = sMsgErroJoin & " " & rsT.Fields("idEvento").Value & " - HGERA " & iRet
                ElseIf Hassinaxml_iRetorno <> 0 Then
                    vGerado = False
                    ' A signing failure is recorded the same way. The unsigned file is not removed
                    ' here.
                    sMsgErroJoin = sMsgErroJoin & " " & rsT.Fields("idEvento").Value & " - HASSINA " & Hassinaxml_iRetorno
                Else
                    ' Only rows that were both generated and signed get Exportado = "S", matched
                    ' by batch date, time, company, event and idEvento.
                    sSql = ""
                    sSql = sSql & " UPDATE ESO_S1202_RMRPPS SET "
                    sSql = sSql & " Exportado = $[S] "
                    sSql = sSql & " WHERE DataGeracao = @" & VB.Left(Me.lstLista.Text, 10)
                    sSql = sSql & " AND HoraGeracao = $[" & Mid(Me.lstLista.Text, 14, 8) & "]"
                    sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    sSql = sSql & " AND Evento = $[S-1202]"
                    sSql = sSql & " AND idEvento = $[" & rsT.Fields("idEvento").Value & "]"

                    If oSQL.CR_Traduz(sSql, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
                    Else
                        ' A translation failure here stops the run. Rows already marked stay
                        ' marked.
                        iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                        Exit Sub
                    End If
                End If

                ' Moves to the next worker. The nested recordsets are replaced by new queries on
                ' the next pass.
                rsT.MoveNext()
			Loop


		End If
		' Forces the bar to 100 even when rounding of iContReg * rTotEvt fell short.
		oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
		oProgresso.CR_Termina()
		' Lets the UI process pending messages before the result box is shown.
		Call VB6Methods.DoEvents6()

		' Any single failure turns the whole result into the warning, even though rows that
		' succeeded are already marked exported.
		If vGerado Then
			MsgBox("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            ' The generation control for S-1202 is recorded only on the success path.
            Call oModObj.CR_f77CtrGerEventoSet("S-1202")
        Else
			' The warning lists every failed idEvento with the component that failed and its code.
			MsgBox("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErroJoin, MsgBoxStyle.Exclamation)
		End If

		'----------------------------------------------------------------

		rsT = Nothing
		' The recordset variables are cleared before the normal exit.
		rsT1 = Nothing
		rsT2 = Nothing
		rsT3 = Nothing
		rsT4 = Nothing
		rsT5 = Nothing
		RsD = Nothing
		Exit Sub

' Error target set right after the initial declarations. Errors raised before that point fall
' under On Error Resume Next.
L0: 
        ' Shows the runtime error number and description, with Erl() added to the caption.
        iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
	End Sub

End Class
