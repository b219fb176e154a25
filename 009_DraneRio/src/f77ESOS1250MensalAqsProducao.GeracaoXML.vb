' Builds one eSocial S-1250 XML file per event of the generation batch selected in lstLista, signs
' each file, and marks that event's rows as exported. pGeraXML1250 walks four nested levels of
' queries on ESO_S1250_MENSAL_AQS_PRODUCAO: event header, acquisition type, producer, then notes
' and judicial processes. At each level the rows are filled into arrays that are cloned into the
' level above, and finally into the eSocial object. HGeraXML then writes that object to a file and
' HAssinaXML signs it. Each SQL text goes through oSQL.CR_Traduz before it runs, and a failed
' translation shows an error and ends the routine.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS1250MensalAqsProducao
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Runs in a fixed order: privilege check, batch parameters, event count for the progress bar,
	''' then one build, sign and mark cycle per event, and a final summary message.
	''' </summary>
	Private Sub pGeraXML1250()
		
				Dim oeSocial As Object
				' The four arrays are reused for every event and every producer. Each one is reset
				' with Redim6 before it is filled, so no entries carry over from the previous
				' parent row.
				Dim aIdeProdutor() As HGeraXML.NS_evtAqProd.EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutor
				Dim aNFs() As HGeraXML.NS_evtAqProd.EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorNfs
				Dim aInfoProcJud() As HGeraXML.NS_evtAqProd.EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorInfoProcJud
				Dim aTpAquis() As HGeraXML.NS_evtAqProd.EvtAqProdInfoAquisProdIdeEstabAdquirTpAquis
				
				Dim lsSQL As String = ""
				Dim sMsgErro As String = ""
				
				' Set True only when at least one event row exists, and set False by any
				' generation or signing failure. When no event is found it keeps its default
				' False, so the run ends with the no-files message.
				Dim bGeraArqXML As Boolean
				Dim oRs As Recordset
				Dim oRsFil As Recordset
				
				Dim oRsProdutor As Recordset
				Dim oRsTpAquis As Recordset
				
				Dim oRsNF As Recordset
				Dim oRsInfoProcJud As Recordset
				
				Dim objRxml As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
				Dim objASSIXML As New HAssinaXML.ClsAssinaXML
				
				Dim iRetASSI As Short
				Dim iRetGera As Short
				
				Dim iNumEventos As Integer
				' Progress share per event: 100 divided by the event count. With 4 events it is
				' 25, so the bar reads 75 after the third event. It stays 0 when no event is
				' found.
				Dim iPercFator As Double
				
				Dim iCodErro As Short
				
				Dim sGeraLotes As String
				
				On Error GoTo TrataErro
				
				
				
				' A user without the specific privilege leaves the routine silently, before any
				' query runs.
				If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crOpcEspecifica, 0) Then
					Exit Sub
				End If
				
				' The company's eSocial parameter 1 is taken as the filial number, and that
				' filial's parameter sequence 630 is read next.
				iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
				
				'Verificação da exportação de lotes separadamente
				oParFil.FilCodEmpresa = HSIS.CodEmpresa
				oParFil.FilNroFilial = iFilialResp
				oParFil.FilNroSequencial = 630
				oParFil.MontaSet()
				' When the parameter lookup fails, sGeraLotes becomes "0", so rows already
				' exported are selected again and regenerated.
				If oParFil.Retorno = 0 Then
					sGeraLotes = oParFil.FilConteudoParam
				Else
					sGeraLotes = "0"
				End If
				
				iNumEventos = 0
				
				lsSQL = ""
				lsSQL = lsSQL & " SELECT DISTINCT idEvento FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
				' The batch key comes from lstLista.Text. Characters 1 to 10 are used as the date
				' and the 8 characters from position 14 as the time. The same slices are repeated
				' in the main query and in the UPDATE, so all three select the same batch.
				lsSQL = lsSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
				lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
				lsSQL = lsSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
				lsSQL = lsSQL & " AND Evento = $[S-1250]"
				
				' With sGeraLotes "1", only rows not yet flagged "S" are selected, so a second run
				' skips events that were already marked.
				If sGeraLotes = "1" Then
					lsSQL = lsSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
				End If
				
				
				If oSQL.CR_Traduz(lsSQL, False) Then
					oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
				Else
					sMsgErro = oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado
					iCodErro = oErr.CR_ExibeErros(1019, sMsgErro, vbCritical + _
					vbOKOnly, "Método: MontaSet", 0)
					Exit Sub
				End If
				
				'Tratamento para o objeto ProgressBar funcionar corretamente com desconto do parâmetro de tabela
				If Not oRs.EOF Then
					' This first pass only counts the distinct events so that iPercFator can be
					' set before any file is written. The recordset is closed afterwards and the
					' data is read again below.
					Do While Not oRs.EOF()
						iNumEventos = iNumEventos + 1
						oRs.MoveNext()
					Loop 
					If iNumEventos <> 0 Then
						iPercFator = 100 / iNumEventos
					End If
				Else
					iNumEventos = 0
				End If
				oRs.Close()
				
				lsSQL = ""
				' Header fields are read per distinct idEvento. The ORDER BY makes the files come
				' out in ascending event id order.
				lsSQL = lsSQL & " SELECT DISTINCT idEvento, indRetificacao , nrRecibo, "
				lsSQL = lsSQL & " indApuracao, perApuracao, tpAmb, procEmi, verProc, "
				lsSQL = lsSQL & " tpInscricao, nrInscricao, tpInscricaoAdq, nrInscricaoAdq "
				lsSQL = lsSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
				lsSQL = lsSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
				lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
				lsSQL = lsSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
				lsSQL = lsSQL & " AND Evento = $[S-1250]"
				
				If sGeraLotes = "1" Then
					lsSQL = lsSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
				End If
				
				lsSQL = lsSQL & " ORDER BY idEvento ASC"
				
				If oSQL.CR_Traduz(lsSQL, False) Then
					oRsFil = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
				Else
					sMsgErro = oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado
					iCodErro = oErr.CR_ExibeErros(1019, sMsgErro, vbCritical + _
					vbOKOnly, "Método: MontaSet", 0)
					Exit Sub
				End If
				
				If Not oRsFil.EOF Then
					
					bGeraArqXML = True
					
					Dim iQtdEventos As Short = 0
					
					Do While Not oRsFil.EOF
						iQtdEventos = iQtdEventos + 1
						oeSocial = New HGeraXML.NS_evtAqProd.eSocial
						
						' Null columns become "" or 0, so the XML object never receives a database
						' Null.
						oeSocial.evtAqProd.id = If(VB6VariantMethods.IsNull6(oRsFil.Fields("idEvento").Value), "", oRsFil.Fields("idEvento").Value)
						oeSocial.evtAqProd.ideEvento.indRetif = If(VB6VariantMethods.IsNull6(oRsFil.Fields("indRetificacao").Value), 0, oRsFil.Fields("indRetificacao").Value)
						
						' nrRecibo is filled only when indRetificacao is 2. Any other value, or
						' Null, leaves the field as Empty6.
						If Not VB6VariantMethods.IsNull6(oRsFil.Fields("indRetificacao").Value) AndAlso oRsFil.Fields("indRetificacao").Value = 2 Then
							oeSocial.evtAqProd.ideEvento.nrRecibo = If(VB6VariantMethods.IsNull6(oRsFil.Fields("nrRecibo").Value), VB6VariantMethods.Empty6, oRsFil.Fields("nrRecibo").Value)
						Else
							oeSocial.evtAqProd.ideEvento.nrRecibo = VB6VariantMethods.Empty6
						End If
						
						oeSocial.evtAqProd.ideEvento.indApuracao = If(VB6VariantMethods.IsNull6(oRsFil.Fields("indApuracao").Value), 0, oRsFil.Fields("indApuracao").Value)
						oeSocial.evtAqProd.ideEvento.perApur = If(VB6VariantMethods.IsNull6(oRsFil.Fields("perApuracao").Value), "", oRsFil.Fields("perApuracao").Value)
						oeSocial.evtAqProd.ideEvento.tpAmb = If(VB6VariantMethods.IsNull6(oRsFil.Fields("tpAmb").Value), 0, oRsFil.Fields("tpAmb").Value)
						oeSocial.evtAqProd.ideEvento.procEmi = If(VB6VariantMethods.IsNull6(oRsFil.Fields("procEmi").Value), 0, oRsFil.Fields("procEmi").Value)
						oeSocial.evtAqProd.ideEvento.verProc = If(VB6VariantMethods.IsNull6(oRsFil.Fields("verProc").Value), "", oRsFil.Fields("verProc").Value)
						
						oeSocial.evtAqProd.ideEmpregador.tpInsc = If(VB6VariantMethods.IsNull6(oRsFil.Fields("tpInscricao").Value), 0, oRsFil.Fields("tpInscricao").Value)
						oeSocial.evtAqProd.ideEmpregador.nrInsc = If(VB6VariantMethods.IsNull6(oRsFil.Fields("nrInscricao").Value), "", oRsFil.Fields("nrInscricao").Value)
						
						oeSocial.evtAqProd.infoAquisProd.ideEstabAdquir.tpInscAdq = If(VB6VariantMethods.IsNull6(oRsFil.Fields("tpInscricaoAdq").Value), 0, oRsFil.Fields("tpInscricaoAdq").Value)
						oeSocial.evtAqProd.infoAquisProd.ideEstabAdquir.nrInscAdq = If(VB6VariantMethods.IsNull6(oRsFil.Fields("nrInscricaoAdq").Value), "", oRsFil.Fields("nrInscricaoAdq").Value)
						
						lsSQL = ""
						' The child queries filter by idEvento alone, without the batch date, time
						' or Exportado filter. They therefore see every row of the table that
						' carries this event id.
						lsSQL = lsSQL & " SELECT DISTINCT indAquisicao, vlrTotalAquisicaoAdq"
						lsSQL = lsSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
						lsSQL = lsSQL & " WHERE idevento = $[" & oRsFil.Fields("idEvento").Value & "]" 
						lsSQL = lsSQL & " ORDER BY indAquisicao, vlrTotalAquisicaoAdq "
						
						
						If oSQL.CR_Traduz(lsSQL, False) Then
							oRsTpAquis = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
						Else
							sMsgErro = oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado
							iCodErro = oErr.CR_ExibeErros(1019, sMsgErro, vbCritical + _
							vbOKOnly, "Método: MontaSet", 0)
							Exit Sub
						End If
						
						' Redim6(a, 0, 0) leaves one default element at index 0. Each
						' RedimPreserve6 then adds a slot at UBound+1, so the rows fill index 1
						' upward and the array holds one more slot than there are rows.
						VB6ArrayMethods.Redim6(aTpAquis, 0, 0)
						
						If Not oRsTpAquis.EOF Then
							Do While Not oRsTpAquis.EOF
								VB6ArrayMethods.RedimPreserve6(aTpAquis, 0, UBound(aTpAquis) + 1)
								aTpAquis(UBound(aTpAquis)).indAquis = If(VB6VariantMethods.IsNull6(oRsTpAquis.Fields("indAquisicao").Value), 0, oRsTpAquis.Fields("indAquisicao").Value)
								' Amounts pass through ESO_Valida_Valor with 2 as its second
								' argument. Null amounts go in as 0 without that call.
								aTpAquis(UBound(aTpAquis)).vlrTotAquis = If(VB6VariantMethods.IsNull6(oRsTpAquis.Fields("vlrTotalAquisicaoAdq").Value), 0, _
								ESO_Valida_Valor(oRsTpAquis.Fields("vlrTotalAquisicaoAdq").Value, 2))
								
								lsSQL = ""
								lsSQL = lsSQL & " SELECT DISTINCT tpInscProdutor, nrInscProdutor, vlrBrutoProd, vlrContribDescPRProd, vlrGilratDescPRProd, vlrSenarDescPRProd "
								lsSQL = lsSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
								lsSQL = lsSQL & " WHERE idevento = $[" & oRsFil.Fields("idEvento").Value & "]" 
								' indAquisicao is appended with the % marker, while idEvento and
								' the inscription numbers use $[...]. CR_Traduz receives both
								' forms.
								lsSQL = lsSQL & " AND indAquisicao = %" & oRsTpAquis.Fields("indAquisicao").Value
								lsSQL = lsSQL & " ORDER BY tpInscProdutor, nrInscProdutor, vlrBrutoProd, vlrContribDescPRProd, vlrGilratDescPRProd, vlrSenarDescPRProd"
								
								If oSQL.CR_Traduz(lsSQL, False) Then
									oRsProdutor = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
								Else
									sMsgErro = oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado
									iCodErro = oErr.CR_ExibeErros(1019, sMsgErro, vbCritical + _
									vbOKOnly, "Método: MontaSet", 0)
									Exit Sub
								End If
								
								VB6ArrayMethods.Redim6(aIdeProdutor, 0, 0)
								
								If Not oRsProdutor.EOF Then
									Do While Not oRsProdutor.EOF
										' One producer entry is created per distinct combination
										' of inscription and the four totals. A producer whose
										' totals differ between rows therefore appears more than
										' once.
										VB6ArrayMethods.RedimPreserve6(aIdeProdutor, 0, UBound(aIdeProdutor) + 1)
										aIdeProdutor(UBound(aIdeProdutor)).tpInscProd = If(VB6VariantMethods.IsNull6(oRsProdutor.Fields("tpInscProdutor").Value), 0, oRsProdutor.Fields("tpInscProdutor").Value)
										aIdeProdutor(UBound(aIdeProdutor)).nrInscProd = If(VB6VariantMethods.IsNull6(oRsProdutor.Fields("nrInscProdutor").Value), "", oRsProdutor.Fields("nrInscProdutor").Value)
										aIdeProdutor(UBound(aIdeProdutor)).vlrBruto = If(VB6VariantMethods.IsNull6(oRsProdutor.Fields("vlrBrutoProd").Value), 0, ESO_Valida_Valor(oRsProdutor.Fields("vlrBrutoProd").Value, 2))
										aIdeProdutor(UBound(aIdeProdutor)).vrCPDescPR = If(VB6VariantMethods.IsNull6(oRsProdutor.Fields("vlrContribDescPRProd").Value), 0, ESO_Valida_Valor(oRsProdutor.Fields("vlrContribDescPRProd").Value, 2))
										aIdeProdutor(UBound(aIdeProdutor)).vrRatDescPR = If(VB6VariantMethods.IsNull6(oRsProdutor.Fields("vlrGilratDescPRProd").Value), 0, ESO_Valida_Valor(oRsProdutor.Fields("vlrGilratDescPRProd").Value, 2))
										aIdeProdutor(UBound(aIdeProdutor)).vrSenarDesc = If(VB6VariantMethods.IsNull6(oRsProdutor.Fields("vlrSenarDescPRProd").Value), 0, ESO_Valida_Valor(oRsProdutor.Fields("vlrSenarDescPRProd").Value, 2))
										
										lsSQL = ""
										lsSQL = lsSQL & " SELECT * "
										lsSQL = lsSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
										lsSQL = lsSQL & " WHERE idevento = $[" & oRsFil.Fields("idEvento").Value & "]" 
										lsSQL = lsSQL & " AND indAquisicao = %" & oRsTpAquis.Fields("indAquisicao").Value
										lsSQL = lsSQL & " AND tpInscProdutor = %" & oRsProdutor.Fields("tpInscProdutor").Value
										lsSQL = lsSQL & " AND nrInscProdutor = $[" & oRsProdutor.Fields("nrInscProdutor").Value & "]"
										' Reads every detail row of the producer, ordered by
										' series and document number, so the notes appear in that
										' order.
										lsSQL = lsSQL & " ORDER BY serieNF, numDoctoNF "
										
										If oSQL.CR_Traduz(lsSQL, False) Then
											oRsNF = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
										Else
											sMsgErro = oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado
											iCodErro = oErr.CR_ExibeErros(1019, sMsgErro, vbCritical + _
											vbOKOnly, "Método: MontaSet", 0)
											Exit Sub
										End If
										
										VB6ArrayMethods.Redim6(aNFs, 0, 0)
										
										If Not oRsNF.EOF Then
											Do While Not oRsNF.EOF
												' Notes are collected only when indAquisicao is not
												' 1. For type 1, the cloned nfs array holds just the
												' index-0 placeholder.
												If oRsTpAquis.Fields("indAquisicao").Value <> 1 Then
													VB6ArrayMethods.RedimPreserve6(aNFs, 0, UBound(aNFs) + 1)
													' A blank series is turned into Empty6, just as a
													' Null one is, so both are treated the same way.
													aNFs(UBound(aNFs)).serie = If(VB6VariantMethods.IsNull6(oRsNF.Fields("serieNF").Value), VB6VariantMethods.Empty6, _
													If(oRsNF.Fields("serieNF").Value = "", VB6VariantMethods.Empty6, oRsNF.Fields("serieNF").Value))
													aNFs(UBound(aNFs)).nrDocto = If(VB6VariantMethods.IsNull6(oRsNF.Fields("numDoctoNF").Value), "", oRsNF.Fields("numDoctoNF").Value)
													aNFs(UBound(aNFs)).dtEmisNF = VB6Support.DoubleToDate6(If(VB6VariantMethods.IsNull6(oRsNF.Fields("dtEmissaoNF").Value), VB6VariantMethods.Empty6, _
													ESO_Valida_Data(oRsNF.Fields("dtEmissaoNF").Value)))
													aNFs(UBound(aNFs)).vlrBruto = If(VB6VariantMethods.IsNull6(oRsNF.Fields("vlrBruto").Value), 0, ESO_Valida_Valor(oRsNF.Fields("vlrBruto").Value, 2))
													aNFs(UBound(aNFs)).vrCPDescPR = If(VB6VariantMethods.IsNull6(oRsNF.Fields("vlrContribDescPR").Value), 0, ESO_Valida_Valor(oRsNF.Fields("vlrContribDescPR").Value, 2))
													aNFs(UBound(aNFs)).vrRatDescPR = If(VB6VariantMethods.IsNull6(oRsNF.Fields("vlrGilratDescPR").Value), 0, ESO_Valida_Valor(oRsNF.Fields("vlrGilratDescPR").Value, 2))
													aNFs(UBound(aNFs)).vrSenarDesc = If(VB6VariantMethods.IsNull6(oRsNF.Fields("vlrSenarDescPR").Value), 0, ESO_Valida_Valor(oRsNF.Fields("vlrSenarDescPR").Value, 2))
												End If
												oRsNF.MoveNext()
											Loop 
											' The clone is taken only when the detail query
											' returned rows. Otherwise this producer's nfs is left
											' as the default of the new array element.
											aIdeProdutor(UBound(aIdeProdutor)).nfs = VB6Support.CloneArray6(aNFs, False)
										End If
										oRsNF.Close()
										
										lsSQL = ""
										' Sums the three non-retained amounts per process number
										' and suspension code for this producer. Rows with the
										' same process number are combined into a single entry.
										lsSQL = lsSQL & " SELECT DISTINCT nrProcJud, codSuspProcJud, SUM(vrCPNRet) AS totvrCPNRet, "
										lsSQL = lsSQL & " SUM(vrRatNRet) AS totvrRatNRet, SUM(vrSenarNRet) AS totvrSenarNRet "
										lsSQL = lsSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
										lsSQL = lsSQL & " WHERE idevento = $[" & oRsFil.Fields("idEvento").Value & "]" 
										lsSQL = lsSQL & " AND indAquisicao = %" & oRsTpAquis.Fields("indAquisicao").Value
										lsSQL = lsSQL & " AND tpInscProdutor = %" & oRsProdutor.Fields("tpInscProdutor").Value
										lsSQL = lsSQL & " AND nrInscProdutor = $[" & oRsProdutor.Fields("nrInscProdutor").Value & "]"
										lsSQL = lsSQL & " GROUP BY nrProcJud, codSuspProcJud"
										
										If oSQL.CR_Traduz(lsSQL, False) Then
											oRsInfoProcJud = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
										Else
											sMsgErro = oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado
											iCodErro = oErr.CR_ExibeErros(1019, sMsgErro, vbCritical + _
											vbOKOnly, "Método: MontaSet", 0)
											Exit Sub
										End If
										
										VB6ArrayMethods.Redim6(aInfoProcJud, 0, 0)
										
										If Not oRsInfoProcJud.EOF Then
											Do While Not oRsInfoProcJud.EOF
												' Groups whose nrProcJud is Null or blank are
												' skipped, so only real process numbers produce an
												' infoProcJud entry.
												If Not VB6VariantMethods.IsNull6(oRsInfoProcJud.Fields("nrProcJud").Value) AndAlso oRsInfoProcJud.Fields("nrProcJud").Value <> "" Then
													VB6ArrayMethods.RedimPreserve6(aInfoProcJud, 0, UBound(aInfoProcJud) + 1)
													aInfoProcJud(UBound(aInfoProcJud)).nrProcJud = If(VB6VariantMethods.IsNull6(oRsInfoProcJud.Fields("nrProcJud").Value), "", oRsInfoProcJud.Fields("nrProcJud").Value)
													aInfoProcJud(UBound(aInfoProcJud)).codSusp = If(VB6VariantMethods.IsNull6(oRsInfoProcJud.Fields("codSuspProcJud").Value), 0, If(oRsInfoProcJud.Fields("codSuspProcJud").Value = 0, 0, oRsInfoProcJud.Fields("codSuspProcJud").Value))
													aInfoProcJud(UBound(aInfoProcJud)).vrCPNRet = If(VB6VariantMethods.IsNull6(oRsInfoProcJud.Fields("totvrCPNRet").Value), 0, ESO_Valida_Valor(oRsInfoProcJud.Fields("totvrCPNRet").Value, 2))
													aInfoProcJud(UBound(aInfoProcJud)).vrRatNRet = If(VB6VariantMethods.IsNull6(oRsInfoProcJud.Fields("totvrRatNRet").Value), 0, ESO_Valida_Valor(oRsInfoProcJud.Fields("totvrRatNRet").Value, 2))
													aInfoProcJud(UBound(aInfoProcJud)).vrSenarNRet = If(VB6VariantMethods.IsNull6(oRsInfoProcJud.Fields("totvrSenarNRet").Value), 0, ESO_Valida_Valor(oRsInfoProcJud.Fields("totvrSenarNRet").Value, 2))
												End If
												oRsInfoProcJud.MoveNext()
											Loop 
											aIdeProdutor(UBound(aIdeProdutor)).infoProcJud = VB6Support.CloneArray6(aInfoProcJud, False)
										End If
										oRsInfoProcJud.Close()
										
										oRsProdutor.MoveNext()
										
									Loop 
									' The producers are attached to the current acquisition-type
									' slot before moving on, because aIdeProdutor is reset for the
									' next type.
									aTpAquis(UBound(aTpAquis)).ideProdutor = VB6Support.CloneArray6(aIdeProdutor, False)
								End If
								oRsProdutor.Close()
								oRsTpAquis.MoveNext()
							Loop 
							' The array is assigned directly, not cloned. Because the next event
							' reallocates aTpAquis with Redim6, this event's object keeps the
							' array it was given.
							oeSocial.evtAqProd.infoAquisProd.ideEstabAdquir.tpAquis = aTpAquis
						End If
						oRsTpAquis.Close()
						
						' The output path is checked for each event, before that event's rows are
						' marked. An empty path stops the export with no summary message.
						If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
							MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
							Exit Sub
						Else
							' When the directory does not exist it is created, so the first export
							' to a new path does not fail here.
							If Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
								MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial) 'Cria a pasta informada no parâmetro
							End If
						End If
						
						'***********************************************
						' Grava o XML no caminho informado pelo usuário
						'***********************************************
						
						objRxml.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
						
						' A return of 0 counts as success. Any other value skips signing and is
						' recorded as HGERA with its code.
						iRetGera = objRxml.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hXMLS1250_02_05_00, oeSocial)
						
						If iRetGera = 0 Then
							' The signed file name is built as path & "S1250_" & idEvento &
							' ".xml", with no separator added. The configured path therefore has
							' to end in a way that matches where GerarArquivo wrote the file.
							iRetASSI = objASSIXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1250_" & If(VB6VariantMethods.IsNull6(oRsFil.Fields("idEvento").Value), "", oRsFil.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
						End If
						
						oProgresso.CR_iTituloProcesso = "Processando... "
						oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
						' The progress bar is updated after each event, whether it succeeded or
						' failed, so it still advances when files fail.
						oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iQtdEventos * iPercFator)
						
						' iRetGera is checked first because iRetASSI is assigned only after a
						' successful generation. Otherwise iRetASSI would still hold the previous
						' event's value.
						If iRetGera <> 0 Then
							bGeraArqXML = False
							' Each failure appends the event id and the return code to sMsgErro.
							' The loop goes on with the next event, so one failing event does not
							' stop the others.
							sMsgErro = sMsgErro & " " & oRsFil.Fields("idEvento").Value & " - HGERA " & iRetGera
						ElseIf iRetASSI <> 0 Then
							bGeraArqXML = False
							sMsgErro = sMsgErro & " " & oRsFil.Fields("idEvento").Value & " - HASSINA " & iRetASSI
						Else
							lsSQL = ""
							' The rows are marked exported only once the XML was built and signed.
							lsSQL = lsSQL & " UPDATE ESO_S1250_MENSAL_AQS_PRODUCAO SET "
							lsSQL = lsSQL & " Exportado = $[S] "
						
							lsSQL = lsSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
							lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
							lsSQL = lsSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
							lsSQL = lsSQL & " AND Evento = $[S-1250]"
							' The update is limited to the batch date, time, company and event id,
							' which is the same scope used to select the events.
							lsSQL = lsSQL & " AND idEvento = $[" & oRsFil.Fields("idEvento").Value & "]"
						
							If oSQL.CR_Traduz(lsSQL, False) Then
								HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
							Else
								sMsgErro = oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado
								iCodErro = oErr.CR_ExibeErros(1019, sMsgErro, vbCritical + _
								vbOKOnly, "Método: MontaSet", 0)
								Exit Sub
							End If
						End If
						
						oRsFil.MoveNext()
						
					Loop 
					
				End If
				
				' The bar is forced to 100 and the progress window is closed before the summary
				' message is shown.
				oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
				oProgresso.CR_Termina()
				DoEvents6()
				
				' A single failed event makes the whole run report that no XML files were
				' generated, even though the successful events were already written and marked.
				' The S-1250 event control is updated only when there was no failure at all.
				If bGeraArqXML = True Then
					MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
					Call oModObj.CR_f77CtrGerEventoSet("S-1250")
				Else
					MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErro, vbExclamation, Nothing)
				End If
				
				' The event recordset is closed only on this path. Every earlier Exit Sub leaves
				' it, and any inner recordset still open, unclosed.
				oRsFil.Close()
				oRsFil = Nothing
				
				
				Exit Sub
				
TrataErro: 
				' Any runtime error in the routine ends up here. The error is shown with its
				' number and description, and the routine ends without the summary message and
				' without closing the progress window.
				iCodErro = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
				Exit Sub
				
	End Sub
End Class
