' Builds, signs and marks as exported the S-1260 eSocial XML events for the generation chosen in
' lstLista, one XML file per event row read from ESO_S1260_MENSAL_COM_PRODUCAO. pGeraXML1260 first
' checks the export privilege and reads the branch parameter that decides whether already-exported
' rows are skipped. It then counts the events to size the progress step, and for each event fills
' a late-bound eSocial object through nested queries: commercialization types, then acquirers with
' their invoices, then judicial processes. Each level is gathered into a local array that is reset
' before use and attached to its parent entry. Each event is written through ClsGeraXML and signed
' through ClsAssinaXML, and only then flagged Exportado = S; failures are collected into one
' message shown at the end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Support
Imports VBLibrary

Imports ADODB
Imports VBLibrary.VB6Adapters

Partial Class f77ESOS1260MensalComProducao
	Inherits VB6Form
	
	''' <summary>
	''' Takes no arguments and returns nothing. Its inputs are the selected item in lstLista,
	''' HSIS.CodEmpresa and the module-level objects oSQL, oErr, oParFil, oModObj and oProgresso.
	''' Its only outputs are XML files, the Exportado updates and message boxes.
	''' </summary>
	Private Sub pGeraXML1260()
		
		' Any runtime error not handled by the checks below jumps to TrataErro, which shows the
		' error and leaves the method.
		On Error GoTo TrataErro
		
		Dim sSQL As String = ""
		Dim rs1260 As ADODB.Recordset
		Dim rs1260_ComProd As ADODB.Recordset
		Dim rs1260_ComProd_Adquir As ADODB.Recordset
		Dim rs1260_ComProd_Adquir_NFS As ADODB.Recordset
		Dim rs1260_ComProd_Proc As ADODB.Recordset
		' Declared as Object so that, under Option Strict Off, the evtComProd members are resolved
		' at run time. A new instance is created for each event.
		Dim Evento As Object = Nothing
		' One generator and one signer are created per call and reused for every event in the
		' loop.
		Dim oGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
		Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
		
		Dim iRetorno As Short
		Dim iRetornoAssina As Short
		
		Dim sErro As String = ""
		
        Dim iCont As Integer
        ' qtdReg counts the events processed so far and is multiplied by percQtd to position the
        ' progress bar.
        Dim qtdReg As Short
        Dim percQtd As Double
        ' Set True once any event row is found and set False by any build or sign failure, never
        ' back to True. The success message therefore appears only when every event succeeded.
        Dim ArqGerado As Boolean
        ' Holds the content of branch parameter 630. Only the value "1" adds the not-yet-exported
        ' filter to the queries.
        Dim GerarObrig As String = ""

        ' Reusable buffers for the four nested levels. Each is reset at the start of its level and
        ' grown by one slot per row, and the new row is written at the current upper bound.
        Dim aTabela1260_ComProd() As HGeraXML.NS_evtComProd.EvtComProdInfoComProdIdeEstabelTpComerc
        Dim aTabela1260_ComProd_Adquir() As HGeraXML.NS_evtComProd.EvtComProdInfoComProdIdeEstabelTpComercIdeAdquir
        Dim aTabela1260_ComProd_Adquir_NFS() As HGeraXML.NS_evtComProd.EvtComProdInfoComProdIdeEstabelTpComercIdeAdquirNfs
        Dim aTabela1260_ComProd_Proc() As HGeraXML.NS_evtComProd.EvtComProdInfoComProdIdeEstabelTpComercInfoProcJud
		
		
		' Without the export privilege the method returns silently, before any query or message.
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExportar, 0) Then
			Exit Sub
		End If
		
		' Val turns non-numeric parameter text into 0, so the parameter lookup below would then
		' use branch 0.
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		
		'Verifica se existe o parâmetro "Não gerar XML já exportado"
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		' A nonzero Retorno from MontaSet means the parameter could not be read. GerarObrig then
		' becomes "0" and already-exported rows are included.
		If oParFil.Retorno = 0 Then
			GerarObrig = oParFil.FilConteudoParam
		Else
			GerarObrig = "0"
		End If
		
		iCont = 0
		
		' /************************************************************************************
		' '* Evento - S-1260 (contagem)
		' '************************************************************************************/
		sSQL = ""
		' This pass only counts events, so the progress bar can advance by an equal step per
		' event. Its rows are not used for anything else.
		sSQL = sSQL & " SELECT DISTINCT idEvento FROM ESO_S1260_MENSAL_COM_PRODUCAO"
		' lstLista.Text is read by position: characters 1 to 10 give the generation date and
		' characters 14 to 21 the time, and characters 11 to 13 are skipped.
		sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
		sSQL = sSQL & " AND HoraGeracao = $[" & VB.Mid(lstLista.Text, 14, 8) & "]"
		sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
		sSQL = sSQL & " AND Evento = $[S-1260]"
		
		If GerarObrig = "1" Then
			sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
		End If
		
		' CR_Traduz converts the marked-up SQL (@ before the date, $[...] around text, % before
		' numbers) into the SQL that is executed. On failure the error is shown and the method
		' ends before anything is written.
		If oSQL.CR_Traduz(sSQL, False) Then
			rs1260 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
			Exit Sub
		End If
		
		If Not rs1260.EOF Then
			Do While Not rs1260.EOF
				iCont = iCont + 1
				rs1260.MoveNext()
			Loop 
			If iCont <> 0 Then
				' Example: 4 events give percQtd = 25, so after the third event the bar is set to
				' CShort(3 * 25) = 75. With 3 events the step is 33.33..., and after two events
				' CShort rounds 66.67 to 67.
				percQtd = 100 / iCont
			End If
		Else
			iCont = 0
		End If
		
        '/************************************************************************************
        '* Evento - S-1260
        '************************************************************************************/
        rs1260.Close()
        ' One row comes back per distinct combination of event header fields, and each row becomes
        ' one XML file.
        sSQL = ""
        sSQL = sSQL & " SELECT DISTINCT idEvento, indRetificacao , nrRecibo, "
        sSQL = sSQL & " indApuracao, perApuracao, tpAmb, procEmi, verProc, "
        sSQL = sSQL & " tpInscricao, nrInscricao, nrInscricaoProd "
        sSQL = sSQL & " FROM ESO_S1260_MENSAL_COM_PRODUCAO "
        sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & VB.Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[S-1260]"

        If GerarObrig = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(sSQL, False) Then
            rs1260 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
            Exit Sub
        End If

        If Not rs1260.EOF Then

            ' Assumed successful until some event fails. With no rows it stays False, and the
            ' warning is shown with an empty error list.
            ArqGerado = True

            Do While Not rs1260.EOF

                qtdReg = qtdReg + 1

                ' A fresh object per event keeps the previous event's nested arrays out of this
                ' one.
                Evento = New HGeraXML.NS_evtComProd.eSocial

                ' Throughout this header, Null columns fall back to 0 for numeric fields and to an
                ' empty string for text fields.
                Evento.evtComProd.id = If(VB6VariantMethods.IsNull6(rs1260.Fields("idEvento").Value), "", rs1260.Fields("idEvento").Value)

                Evento.evtComProd.ideEvento.indRetif = If(VB6VariantMethods.IsNull6(rs1260.Fields("indRetificacao").Value), 0, rs1260.Fields("indRetificacao").Value)
                ' The receipt number is sent only when indRetificacao = 2. Any other value, or
                ' Null, leaves nrRecibo as Empty6 even if the column holds a receipt.
                If (Not VB6VariantMethods.IsNull6(rs1260.Fields("indRetificacao").Value)) AndAlso rs1260.Fields("indRetificacao").Value = 2 Then
                    Evento.evtComProd.ideEvento.nrRecibo = If(VB6VariantMethods.IsNull6(rs1260.Fields("nrRecibo").Value), "", rs1260.Fields("nrRecibo").Value)
                Else
                    Evento.evtComProd.ideEvento.nrRecibo = VB6VariantMethods.Empty6
                End If

                Evento.evtComProd.ideEvento.indApuracao = If(VB6VariantMethods.IsNull6(rs1260.Fields("indApuracao").Value), 0, rs1260.Fields("indApuracao").Value)
                Evento.evtComProd.ideEvento.perApur = If(VB6VariantMethods.IsNull6(rs1260.Fields("perApuracao").Value), "", rs1260.Fields("perApuracao").Value)
                Evento.evtComProd.ideEvento.tpAmb = If(VB6VariantMethods.IsNull6(rs1260.Fields("tpAmb").Value), 0, rs1260.Fields("tpAmb").Value)
                Evento.evtComProd.ideEvento.procEmi = If(VB6VariantMethods.IsNull6(rs1260.Fields("procEmi").Value), 0, rs1260.Fields("procEmi").Value)
                Evento.evtComProd.ideEvento.verProc = If(VB6VariantMethods.IsNull6(rs1260.Fields("verProc").Value), "", rs1260.Fields("verProc").Value)

                Evento.evtComProd.ideEmpregador.tpInsc = If(VB6VariantMethods.IsNull6(rs1260.Fields("tpInscricao").Value), 0, rs1260.Fields("tpInscricao").Value)
                Evento.evtComProd.ideEmpregador.nrInsc = If(VB6VariantMethods.IsNull6(rs1260.Fields("nrInscricao").Value), "", rs1260.Fields("nrInscricao").Value)

                Evento.evtComProd.infoComProd.ideEstabel.nrInscEstabRural = If(VB6VariantMethods.IsNull6(rs1260.Fields("nrInscricaoProd").Value), "", rs1260.Fields("nrInscricaoProd").Value)

                sSQL = ""
                ' Produces one tpComerc entry per distinct pair of indicator and total. The inner
                ' queries filter only by indicator, so two different totals for one indicator give
                ' two entries with the same acquirers and processes.
                sSQL = sSQL & " SELECT DISTINCT indComercializacao, vlrTotalComercializacaoProd"
                sSQL = sSQL & " FROM ESO_S1260_MENSAL_COM_PRODUCAO "
                sSQL = sSQL & " WHERE idevento = $[" & rs1260.Fields("idEvento").Value & "]"
                sSQL = sSQL & " ORDER BY indComercializacao, vlrTotalComercializacaoProd "

                If oSQL.CR_Traduz(sSQL, False) Then
                    rs1260_ComProd = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
                    Exit Sub
                End If

                ' Reset for each event so that entries from the previous event do not carry over.
                VB6ArrayMethods.Redim6(aTabela1260_ComProd, 0, 0)

                If Not rs1260_ComProd.EOF Then

                    Do While Not rs1260_ComProd.EOF

                        'Inserindo uma nova dimensão
                        VB6ArrayMethods.RedimPreserve6(aTabela1260_ComProd, 0, VB6ArrayMethods.UBound6(aTabela1260_ComProd, 1) + 1)

                        aTabela1260_ComProd(VB6ArrayMethods.UBound6(aTabela1260_ComProd, 1)).indComerc = If(VB6VariantMethods.IsNull6(rs1260_ComProd.Fields("indComercializacao").Value), 0, rs1260_ComProd.Fields("indComercializacao").Value)
                        ' Money values pass through ESO_Valida_Valor with 2 as its second
                        ' argument; Null becomes 0.
                        aTabela1260_ComProd(VB6ArrayMethods.UBound6(aTabela1260_ComProd, 1)).vrTotCom = If(VB6VariantMethods.IsNull6(rs1260_ComProd.Fields("vlrTotalComercializacaoProd").Value), 0, CR77Lib.ESO_Valida_Valor(rs1260_ComProd.Fields("vlrTotalComercializacaoProd").Value, 2))

                        sSQL = ""
                        ' Acquirers are read for the current event and indicator only, ordered by
                        ' tpInscAdquirente, then nrInscAdquirente, then value.
                        sSQL = sSQL & " SELECT DISTINCT tpInscAdquirente, nrInscAdquirente, vlrComercializacao"
                        sSQL = sSQL & " FROM ESO_S1260_MENSAL_COM_PRODUCAO "
                        sSQL = sSQL & " WHERE idevento = $[" & rs1260.Fields("idEvento").Value & "]"
                        sSQL = sSQL & " AND indComercializacao = %" & rs1260_ComProd.Fields("indComercializacao").Value
                        sSQL = sSQL & " ORDER BY tpInscAdquirente, nrInscAdquirente, vlrComercializacao"

                        If oSQL.CR_Traduz(sSQL, False) Then
                            rs1260_ComProd_Adquir = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
                            Exit Sub
                        End If

                        VB6ArrayMethods.Redim6(aTabela1260_ComProd_Adquir, 0, 0)

                        If Not rs1260_ComProd_Adquir.EOF Then

                            Do While Not rs1260_ComProd_Adquir.EOF

                                'Inserindo uma nova dimensão
                                VB6ArrayMethods.RedimPreserve6(aTabela1260_ComProd_Adquir, 0, VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir, 1) + 1)

                                aTabela1260_ComProd_Adquir(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir, 1)).tpInsc = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Adquir.Fields("tpInscAdquirente").Value), 0, rs1260_ComProd_Adquir.Fields("tpInscAdquirente").Value)
                                aTabela1260_ComProd_Adquir(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir, 1)).nrInsc = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Adquir.Fields("nrInscAdquirente").Value), "", rs1260_ComProd_Adquir.Fields("nrInscAdquirente").Value)
                                aTabela1260_ComProd_Adquir(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir, 1)).vrComerc = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Adquir.Fields("vlrComercializacao").Value), 0, CR77Lib.ESO_Valida_Valor(rs1260_ComProd_Adquir.Fields("vlrComercializacao").Value, 2))

                                sSQL = ""
                                ' Reads every column of the matching rows. Each row becomes one
                                ' nfs entry, ordered by series and then number.
                                sSQL = sSQL & " SELECT * "
                                sSQL = sSQL & " FROM ESO_S1260_MENSAL_COM_PRODUCAO "
                                sSQL = sSQL & " WHERE idevento = $[" & rs1260.Fields("idEvento").Value & "]"
                                sSQL = sSQL & " AND indComercializacao = %" & rs1260_ComProd.Fields("indComercializacao").Value
                                sSQL = sSQL & " AND tpInscAdquirente = %" & rs1260_ComProd_Adquir.Fields("tpInscAdquirente").Value
                                sSQL = sSQL & " AND nrInscAdquirente = $[" & rs1260_ComProd_Adquir.Fields("nrInscAdquirente").Value & "]"
                                sSQL = sSQL & " ORDER BY serieNF, numDoctoNF "

                                If oSQL.CR_Traduz(sSQL, False) Then
                                    rs1260_ComProd_Adquir_NFS = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
                                    Exit Sub
                                End If

                                VB6ArrayMethods.Redim6(aTabela1260_ComProd_Adquir_NFS, 0, 0)

                                If Not rs1260_ComProd_Adquir_NFS.EOF Then

                                    Do While Not rs1260_ComProd_Adquir_NFS.EOF

                                        'Inserindo uma nova dimensão
                                        VB6ArrayMethods.RedimPreserve6(aTabela1260_ComProd_Adquir_NFS, 0, VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir_NFS, 1) + 1)

                                        ' Both Null and an empty string give Empty6 for the
                                        ' series, while a Null invoice number becomes an empty
                                        ' string.
                                        aTabela1260_ComProd_Adquir_NFS(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir_NFS, 1)).serie = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Adquir_NFS.Fields("serieNF").Value), VB6VariantMethods.Empty6, If(rs1260_ComProd_Adquir_NFS.Fields("serieNF").Value = "", VB6VariantMethods.Empty6, rs1260_ComProd_Adquir_NFS.Fields("serieNF").Value))
                                        aTabela1260_ComProd_Adquir_NFS(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir_NFS, 1)).nrDocto = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Adquir_NFS.Fields("numDoctoNF").Value), "", rs1260_ComProd_Adquir_NFS.Fields("numDoctoNF").Value)
                                        ' The emission date goes through ESO_Valida_Data and then
                                        ' DoubleToDate6. A Null date passes Empty6 into
                                        ' DoubleToDate6.
                                        aTabela1260_ComProd_Adquir_NFS(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir_NFS, 1)).dtEmisNF = VB6.DoubleToDate6(If(VB6VariantMethods.IsNull6(rs1260_ComProd_Adquir_NFS.Fields("dtEmissaoNF").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(rs1260_ComProd_Adquir_NFS.Fields("dtEmissaoNF").Value)))
                                        aTabela1260_ComProd_Adquir_NFS(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir_NFS, 1)).vlrBruto = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Adquir_NFS.Fields("vlrBruto").Value), 0, CR77Lib.ESO_Valida_Valor(rs1260_ComProd_Adquir_NFS.Fields("vlrBruto").Value, 2))
                                        aTabela1260_ComProd_Adquir_NFS(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir_NFS, 1)).vrCPDescPR = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Adquir_NFS.Fields("vlrContribDescPR").Value), 0, CR77Lib.ESO_Valida_Valor(rs1260_ComProd_Adquir_NFS.Fields("vlrContribDescPR").Value, 2))
                                        aTabela1260_ComProd_Adquir_NFS(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir_NFS, 1)).vrRatDescPR = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Adquir_NFS.Fields("vlrGilratDescPR").Value), 0, CR77Lib.ESO_Valida_Valor(rs1260_ComProd_Adquir_NFS.Fields("vlrGilratDescPR").Value, 2))
                                        aTabela1260_ComProd_Adquir_NFS(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir_NFS, 1)).vrSenarDesc = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Adquir_NFS.Fields("vlrSenarDescPR").Value), 0, CR77Lib.ESO_Valida_Valor(rs1260_ComProd_Adquir_NFS.Fields("vlrSenarDescPR").Value, 2))

                                        rs1260_ComProd_Adquir_NFS.MoveNext()

                                    Loop

                                    ' The invoice list is attached to the acquirer just written,
                                    ' at the current upper bound, before the buffer is reset for
                                    ' the next acquirer. With no invoice rows, nfs is left
                                    ' unassigned.
                                    aTabela1260_ComProd_Adquir(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Adquir, 1)).nfs = VB6.CloneArray6(aTabela1260_ComProd_Adquir_NFS, False)

                                End If

                                ' Closed on every iteration because the variable is reassigned by
                                ' the next acquirer's query.
                                rs1260_ComProd_Adquir_NFS.Close()

                                rs1260_ComProd_Adquir.MoveNext()

                            Loop

                            ' Attached to the current tpComerc entry only when acquirer rows
                            ' exist.
                            aTabela1260_ComProd(VB6ArrayMethods.UBound6(aTabela1260_ComProd, 1)).ideAdquir = VB6.CloneArray6(aTabela1260_ComProd_Adquir, False)

                        End If
                        rs1260_ComProd_Adquir.Close()
                        '*************************************************************************************************************
                        '*                      Procedimento Judicial da Evento S-1260
                        '*************************************************************************************************************

                        sSQL = ""
                        ' The sums are grouped by process, so all values of one process add up.
                        ' Two rows of 10 for one process give one row of 20, and rows of 10 and
                        ' 15 give one row of 25.
                        sSQL = sSQL & " SELECT DISTINCT tpProc, nrProcJud, codSuspProcJud, SUM(vrCPSusp) AS totvrCPSusp, "
                        sSQL = sSQL & " SUM(vrRatSusp) AS totvrRatSusp, SUM(vrSenarSusp) AS totvrSenarSusp "
                        sSQL = sSQL & " FROM ESO_S1260_MENSAL_COM_PRODUCAO "
                        sSQL = sSQL & " WHERE idevento = $[" & rs1260.Fields("idEvento").Value & "]"
                        sSQL = sSQL & " AND indComercializacao = %" & rs1260_ComProd.Fields("indComercializacao").Value
                        ' Grouping by tpProc, nrProcJud and codSuspProcJud means the same process
                        ' with two suspension codes yields two infoProcJud entries.
                        sSQL = sSQL & " GROUP BY tpProc, nrProcJud, codSuspProcJud "

                        If oSQL.CR_Traduz(sSQL, False) Then
                            rs1260_ComProd_Proc = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
                            Exit Sub
                        End If

                        VB6ArrayMethods.Redim6(aTabela1260_ComProd_Proc, 0, 0)

                        If Not rs1260_ComProd_Proc.EOF Then

                            Do While Not rs1260_ComProd_Proc.EOF

                                ' Groups whose process number is Null or blank are dropped, so
                                ' rows without a process add no infoProcJud entry even though
                                ' their sums were computed.
                                If (Not VB6VariantMethods.IsNull6(rs1260_ComProd_Proc.Fields("nrProcJud").Value)) AndAlso Trim(rs1260_ComProd_Proc.Fields("nrProcJud").Value) <> "" Then

                                    'Inserindo uma nova dimensão
                                    VB6ArrayMethods.RedimPreserve6(aTabela1260_ComProd_Proc, 0, VB6ArrayMethods.UBound6(aTabela1260_ComProd_Proc, 1) + 1)

                                    aTabela1260_ComProd_Proc(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Proc, 1)).tpProc = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Proc.Fields("tpProc").Value), 0, rs1260_ComProd_Proc.Fields("tpProc").Value)
                                    aTabela1260_ComProd_Proc(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Proc, 1)).nrProc = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Proc.Fields("nrProcJud").Value), "", rs1260_ComProd_Proc.Fields("nrProcJud").Value)
                                    ' codSusp is 0 when the column is Null or 0, and the stored
                                    ' code otherwise.
                                    aTabela1260_ComProd_Proc(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Proc, 1)).codSusp = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Proc.Fields("codSuspProcJud").Value), 0, If(rs1260_ComProd_Proc.Fields("codSuspProcJud").Value = 0, 0, rs1260_ComProd_Proc.Fields("codSuspProcJud").Value))
                                    ' A zero or Null total becomes Empty6 rather than 0. For
                                    ' example, totals of 0, 12.5 and Null give Empty6, the
                                    ' ESO_Valida_Valor result for 12.5, and Empty6.
                                    aTabela1260_ComProd_Proc(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Proc, 1)).vrCPSusp = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Proc.Fields("totvrCPSusp").Value), VB6VariantMethods.Empty6, If(rs1260_ComProd_Proc.Fields("totvrCPSusp").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(rs1260_ComProd_Proc.Fields("totvrCPSusp").Value, 2)))
                                    aTabela1260_ComProd_Proc(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Proc, 1)).vrRatSusp = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Proc.Fields("totvrRatSusp").Value), VB6VariantMethods.Empty6, If(rs1260_ComProd_Proc.Fields("totvrRatSusp").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(rs1260_ComProd_Proc.Fields("totvrRatSusp").Value, 2)))
                                    aTabela1260_ComProd_Proc(VB6ArrayMethods.UBound6(aTabela1260_ComProd_Proc, 1)).vrSenarSusp = If(VB6VariantMethods.IsNull6(rs1260_ComProd_Proc.Fields("totvrSenarSusp").Value), VB6VariantMethods.Empty6, If(rs1260_ComProd_Proc.Fields("totvrSenarSusp").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(rs1260_ComProd_Proc.Fields("totvrSenarSusp").Value, 2)))

                                End If

                                rs1260_ComProd_Proc.MoveNext()

                            Loop

                            ' Assigned whenever the grouping query returned rows, even if every
                            ' group was dropped for a blank process number.
                            aTabela1260_ComProd(VB6ArrayMethods.UBound6(aTabela1260_ComProd, 1)).infoProcJud = VB6.CloneArray6(aTabela1260_ComProd_Proc, False)

                        End If

                        rs1260_ComProd_Proc.Close()

                        rs1260_ComProd.MoveNext()

                    Loop

                    ' tpComerc is set only when at least one commercialization row exists for the
                    ' event.
                    Evento.evtComProd.infoComProd.ideEstabel.tpComerc = aTabela1260_ComProd

                End If
                rs1260_ComProd.Close()

                ' The output path is checked for each event, before that event's rows are updated.
                ' When it is empty, the export stops at this event, and the message names company
                ' parameter 4.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                End If

                ' Dir6 with FileAttribute.Directory returns an empty string when the folder does
                ' not exist, so the folder is created before the first file is written.
                If VB6Methods.Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                End If

                oGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
                ' A return of 0 means the file was generated. Any other value is recorded with the
                ' HGERA tag, and signing is skipped.
                iRetorno = oGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hSchemaXSD1_2_02_down, Evento)

                If iRetorno = 0 Then
                    ' The signer gets a path made by appending S1260_, the idEvento and .xml
                    ' directly to the output folder. The folder parameter must end with a path
                    ' separator for this name to point inside that folder.
                    iRetornoAssina = oAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1260_" & If(VB6VariantMethods.IsNull6(rs1260.Fields("idEvento").Value), "", rs1260.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' The progress bar moves after every event, whether or not it succeeded.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(qtdReg * percQtd))

                If iRetorno <> 0 Then
                    ArqGerado = False
                    ' Example: event ID1 failing generation with return 3 appends " ID1 - HGERA 3"
                    ' to sErro. All failures add up into the final warning.
                    sErro = sErro & " " & rs1260.Fields("idEvento").Value & " - HGERA " & iRetorno
                ElseIf iRetornoAssina <> 0 Then
                    ArqGerado = False
                    sErro = sErro & " " & rs1260.Fields("idEvento").Value & " - HASSINA " & iRetornoAssina
                Else
                    ' This update runs only once the XML was built and signed, so the rows of this
                    ' idEvento are set to S only for a file ready to send.
                    sSQL = ""
                    sSQL = sSQL & " UPDATE ESO_S1260_MENSAL_COM_PRODUCAO SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & VB.Mid(lstLista.Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    sSQL = sSQL & " AND Evento = $[S-1260]"
                    ' Filtering on idEvento as well as on the generation keys limits the flag to
                    ' the rows of the event just signed.
                    sSQL = sSQL & " AND idEvento = $[" & rs1260.Fields("idEvento").Value & "]"

                    If oSQL.CR_Traduz(sSQL, False) Then
                        ' Each successful event is flagged as soon as it is signed. A failure on a
                        ' later event leaves the earlier events marked S, and when parameter 630
                        ' is 1 they are excluded from the next run.
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado,  , ADODB.ExecuteOptionEnum.adOptionUnspecified)
                    Else
                        iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
                        Exit Sub
                    End If
                End If

                rs1260.MoveNext()

            Loop

        End If

        ' The bar is forced to 100 after the loop, because qtdReg * percQtd may not land exactly
        ' on 100.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(100))
        oProgresso.CR_Termina()
        VB6Methods.DoEvents6()

        If ArqGerado Then

            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            ' CR_f77CtrGerEventoSet is called with S-1260 only when no event failed.
            oModObj.CR_f77CtrGerEventoSet("S-1260")

        Else

            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sErro, MsgBoxStyle.Exclamation, Nothing)

        End If

        'Fechando Recordset
        rs1260.Close()
        rs1260 = Nothing

        Exit Sub

TrataErro:
        ' Shows Err.Number and Err.Description with the value of Erl() appended to the label.
        ' Nothing further runs after the message.
        iRetorno = oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "Exportação XML ambiente eSocial Lin.: " & VB.Erl(), 0)
        Exit Sub

    End Sub

End Class
