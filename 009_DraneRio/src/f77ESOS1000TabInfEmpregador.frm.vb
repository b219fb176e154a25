' Exports the employer records in ESO_S1000_TAB_EMPREGADOR that share the date and time picked in
' lstLista as eSocial S-1000 XML files, one signed file per row. The click handler reads a company
' parameter that decides whether rows already marked as exported are skipped, then opens the rows
' with SQL that oSQL.CR_Traduz translates. Each row fills a fresh eSocial object in one of three
' shapes, inclusion, alteration or exclusion, chosen by Operacao, and attaches the software-house
' rows that share its date, time and company. ClsGeraXML then writes the file and ClsAssinaXML
' signs it, and a row is marked Exportado only when both return zero. Progress, per-row failures
' and the final message are tracked throughout the loop.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports ADODB
Imports CRSql80.CRSql77
Imports CRLibFAD80.CRLibFAD77
Imports CRToolBar80.CRToolBar77
Imports CREmpMgr80.CREmpMgr77
Imports CRRelMgr80.CRRelMgr77
Imports HGeraXML.NS_evtInfoEmpregador
Imports HGeraXML.NS_ClsGeraXML
Imports HAssinaXML
Imports CRProg80.CRProg77
Imports CROpcMgr80.CROpcMgr77
Imports CRSegMgr80.CRSegMgr77
Imports CRLgnMgr80.CRLgnMgr77
Imports CRErro80.CRErro77
Imports CRLib80.CRLib77
Imports CRCnxMgr80.CRCnxMgr77
Imports CRLicMgr80.CRLicMgr77
Imports CRRegMgr80.CRRegMgr77
Imports CRAudit80.CRAudit77
Imports CRCustom80.CRCustom77
Imports CRCalUnv80.CRCalUnv77
Imports CRCfgMgr80.CRCfgMgr77
Imports CRChkVer80.CRChkVer77
Partial Friend Class f77ESOS1000TabInfEmpregador
	Inherits VB6Form
	
	''' <summary>
	''' Runs the whole export in one pass, from the privilege check to the final message, with
	''' shared error handling at GrataErro.
	''' </summary>
	Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
		
		Dim vFilial_DataGeracao As String
		Dim vFilial_HoraGeracao As String
		
		Dim vTotReg As Integer
		Dim vCarac_Unitario As Double
		Dim vComando As String = ""
		Dim oRs As ADODB.Recordset
		Dim oRs2 As ADODB.Recordset
		
		'Objetos que serão utilizados para gerar o arquivo XML
		Dim oHEvtInfoEmpregador As Object = New Object
		Dim oHEvtInfoEmpregador_InfoEmpregador_Inclusao As New EvtInfoEmpregadorInfoEmpregadorInclusao
		Dim oHEvtInfoEmpregador_InfoEmpregador_Alteracao As New EvtInfoEmpregadorInfoEmpregadorAlteracao
		Dim oHEvtInfoEmpregador_InfoEmpregador_Exclusao As New EvtInfoEmpregadorInfoEmpregadorExclusao
		Dim oHGeraXML As New ClsGeraXML
		Dim oHAssinaXML As New ClsAssinaXML
		
		' Filled again for each employer row that has software-house rows, then cloned into that
		' row's infoCadastro.
		Dim oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse() As TInfoEmpregadorSoftwareHouse
		Dim vRetErro As Short
		Dim vAssinatura As Short
		Dim vMsg As String = ""
		Dim vExportado As String = ""
		
		On Error GoTo GrataErro
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		' Users without CR_Mnt rights on lsUsrPrivInd leave before any query or file is touched.
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CR_Mnt, 0) Then
			Exit Sub
		End If
		
		' Parameter 1 of the eSocial company parameters gives the branch that holds the
		' export-control parameter, and Val turns it into a number.
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		' Sequential parameter 630 is the export-control flag read below.
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		
		' Retorno 0 means the parameter was found; otherwise "0" is used, which selects every row
		' whatever its Exportado value.
		If oParFil.Retorno = 0 Then
			vExportado = oParFil.FilConteudoParam
		Else
			vExportado = "0"
		End If
		
		' The list entry holds the date in its first 10 characters and the time in characters 14
		' to 21, with three characters between them, and both the count and the SELECT below
		' depend on that layout.
		vFilial_DataGeracao = VB.Left(lstLista.Text, 10)
		vFilial_HoraGeracao = Mid(lstLista.Text, 14, 8)
		
		' ESO_ContaReg returns the row count that drives the progress bar, and it is given
		' vExportado so it can apply the same filter as the SELECT.
		vTotReg = ESO_ContaReg(vFilial_DataGeracao, vFilial_HoraGeracao, HSIS.CodEmpresa, "ESO_S1000_TAB_EMPREGADOR", vExportado)
		' With 4 rows each row is worth 25 percent, so the bar reads 25, 50, 75 and 100. With 0
		' rows vCarac_Unitario stays 0 and no division happens.
		If vTotReg Then
			vCarac_Unitario = 100 / CDbl(((vTotReg)))
		End If
		
		vComando = ""
		vComando = vComando & " SELECT * FROM ESO_S1000_TAB_EMPREGADOR "
		' The @ prefix and the $[...] markers are left for CR_Traduz to turn into the SQL it
		' returns in CR_SQLGerado.
		vComando = vComando & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
		vComando = vComando & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
		vComando = vComando & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
		' When the flag is "1", rows already marked S are excluded, so a second run picks up only
		' rows that failed before. Any other value re-exports every row of that date and time.
		If vExportado = "1" Then
			vComando = vComando & " AND (Exportado Is Null OR Exportado <> $[S]) "
		End If
		
		If oSQL.CR_Traduz(vComando, False) Then
			oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			' A translation failure shows error 1019 with the generated SQL and stops before any
			' file is written.
			vRetErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & Chr(13) & Chr(10) & oSQL.CR_SQLGerado, vbCritical + vbOKOnly, "Método: MontaSet", 0)
			Exit Sub
		End If
		
		Dim vExporta As Boolean
		Dim lCont_Reg As Short
		
		' vExporta becomes True only when at least one row exists. With no rows it keeps its
		' default False, and the no-files warning is shown.
		If Not oRs.EOF Then
			vExporta = True
			lCont_Reg = 0
			
			' Each row is marked Exportado = S only after its XML is generated and signed, so a row
			' whose file fails to generate or sign stays unmarked. When the parameter read at 80 is
			' "1", that row is picked up again by the next run.
			While Not oRs.EOF
				' inicializar as variaveis e limpar a memoria
				oHEvtInfoEmpregador = New eSocial
				oHEvtInfoEmpregador_InfoEmpregador_Inclusao = New EvtInfoEmpregadorInfoEmpregadorInclusao
				oHEvtInfoEmpregador_InfoEmpregador_Alteracao = New EvtInfoEmpregadorInfoEmpregadorAlteracao
				oHEvtInfoEmpregador_InfoEmpregador_Exclusao = New EvtInfoEmpregadorInfoEmpregadorExclusao
				
				lCont_Reg = lCont_Reg + 1
				
				' The same idEvento later builds the S1000_<idEvento>.xml name handed to the
				' signer, so this value and that file name must stay in step.
				oHEvtInfoEmpregador.EvtInfoEmpregador.Id = If(IsNull6((oRs("idEvento").Value)), "", oRs("idEvento").Value)
				
				oHEvtInfoEmpregador.EvtInfoEmpregador.ideEvento.tpAmb = If(IsNull6((oRs("tpAmb").Value)), 0, oRs("tpAmb").Value)
				oHEvtInfoEmpregador.EvtInfoEmpregador.ideEvento.procEmi = If(IsNull6((oRs("procEmi").Value)), 0, oRs("procEmi").Value)
				oHEvtInfoEmpregador.EvtInfoEmpregador.ideEvento.verProc = If(IsNull6((oRs("verProc").Value)), "", oRs("verProc").Value)
				
				oHEvtInfoEmpregador.EvtInfoEmpregador.ideEmpregador.tpInsc = If(IsNull6((oRs("tpInscricao").Value)), 0, oRs("tpInscricao").Value)
				
				oHEvtInfoEmpregador.EvtInfoEmpregador.ideEmpregador.nrInsc = If(IsNull6((oRs("nrInscricao").Value)), "", oRs("nrInscricao").Value)
				
				' Operacao picks one of three payloads. A value other than I, A or E leaves
				' infoEmpregador.Item unset and still goes on to generation.
				If oRs("Operacao").Value = "I" Then
					'Operação de Inclusão
					
					'idePeriodo
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.idePeriodo.iniValid = If(IsNull6((oRs("dtIniValidade").Value)), "", oRs("dtIniValidade").Value)
					' fimValid is left Empty6 when the column is null or an empty string, and gets
					' the stored value only when there is text.
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.idePeriodo.fimValid = If(IsNull6((oRs("dtFimValidade").Value)), Empty6, If(oRs("dtFimValidade").Value = "", Empty6, oRs("dtFimValidade").Value))
					
					'infoCadastro
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.nmRazao = If(IsNull6((oRs("nomeRazao").Value)), "", oRs("nomeRazao").Value)
					' classTrib is left-padded to two digits: 1 becomes "01" and 99 stays "99",
					' but 123 would become "23".
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.classTrib = If(IsNull6((oRs("classTrib").Value)), "", VB.Right("00" & oRs("classTrib").Value, 2))
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indDesFolha = If(IsNull6((oRs("indDesFolha").Value)), 0, oRs("indDesFolha").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indOptRegEletron = If(IsNull6((oRs("indOptRegEletron").Value)), 0, oRs("indOptRegEletron").Value)
					' tpInscricao 1 receives the cooperative, construction, legal-nature and
					' education fields. The Specified flags follow whether the column is null,
					' while the values themselves fall back to 0.
					If Not IsNull6((oRs("tpInscricao").Value)) AndAlso (oRs("tpInscricao").Value = 1) Then
						If Not IsNull6((oRs("indCooperativa").Value)) Then
							oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indCoopSpecified = True
						Else
							oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indCoopSpecified = False
						End If
						If Not IsNull6((oRs("indConstrutora").Value)) Then
							oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indConstrSpecified = True
						Else
							oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indConstrSpecified = False
						End If
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indCoop = If(IsNull6((oRs("indCooperativa").Value)), 0, oRs("indCooperativa").Value)
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indConstr = If(IsNull6((oRs("indConstrutora").Value)), 0, oRs("indConstrutora").Value)
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.natJurid = If(IsNull6((oRs("natJuridica").Value)), "", oRs("natJuridica").Value)
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indEntEd = If(IsNull6((oRs("indEntEd").Value)), "", oRs("indEntEd").Value)
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indCoop = Empty6
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indConstr = Empty6
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.natJurid = Empty6
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indEntEd = Empty6
					End If
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.indEtt = If(IsNull6((oRs("indEtt").Value)), "", oRs("indEtt").Value)
					' nrRegEtt is filled only when indEtt is exactly "S". Any other value,
					' including a null, leaves it Empty6.
					If Not IsNull6((oRs("indEtt").Value)) AndAlso (oRs("indEtt").Value = "S") Then
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.nrRegEtt = If(IsNull6((oRs("nrRegEtt").Value)), "", oRs("nrRegEtt").Value)
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.nrRegEtt = Empty6
					End If
					'dadosIsencao
					If Not IsNull6((oRs("ideMinLei").Value)) AndAlso (oRs("ideMinLei").Value <> "") Then
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.dadosIsencao.ideMinLei = If(IsNull6((oRs("ideMinLei").Value)), "", oRs("ideMinLei").Value)
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.dadosIsencao.nrCertif = If(IsNull6((oRs("nrCertificado").Value)), "", oRs("nrCertificado").Value)
						' Each date goes through ESO_Valida_Data and then DoubleToDate6, and a
						' null column passes Empty6 into DoubleToDate6 instead.
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.dadosIsencao.dtEmisCertif = DoubleToDate6(If(IsNull6((oRs("dtEmissaoCertificado").Value)), Empty6, ESO_Valida_Data(oRs("dtEmissaoCertificado").Value)))
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.dadosIsencao.dtVencCertif = DoubleToDate6(If(IsNull6((oRs("dtVenctoCertificado").Value)), Empty6, ESO_Valida_Data(oRs("dtVenctoCertificado").Value)))
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.dadosIsencao.nrProtRenov = If(IsNull6((oRs("nrProtRenovacao").Value)), "", oRs("nrProtRenovacao").Value)
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.dadosIsencao.dtProtRenov = DoubleToDate6(If(IsNull6((oRs("dtProtRenovacao").Value)), Empty6, ESO_Valida_Data(oRs("dtProtRenovacao").Value)))
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.dadosIsencao.dtDou = DoubleToDate6(If(IsNull6((oRs("dtDou").Value)), Empty6, ESO_Valida_Data(oRs("dtDou").Value)))
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.dadosIsencao.pagDou = If(IsNull6((oRs("pagDou").Value)), 0, oRs("pagDou").Value)
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.dadosIsencao = Nothing
					End If
					
					'contato
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.contato.nmCtt = If(IsNull6((oRs("nomeContato").Value)), "", oRs("nomeContato").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.contato.cpfCtt = If(IsNull6((oRs("cpfContato").Value)), "", oRs("cpfContato").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.contato.foneFixo = If(IsNull6((oRs("foneFixoContato").Value)), "", oRs("foneFixoContato").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.contato.foneCel = If(IsNull6((oRs("foneCelularContato").Value)), "", oRs("foneCelularContato").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.contato.email = If(IsNull6((oRs("emailContato").Value)), "", oRs("emailContato").Value)
					'infoOP
					If Not IsNull6((oRs("nrSiafi").Value)) AndAlso (oRs("nrSiafi").Value <> "") Then
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.nrSiafi = If(IsNull6((oRs("nrSiafi").Value)), "", oRs("nrSiafi").Value)
						
						If Not IsNull6((oRs("ideEFR").Value)) AndAlso (oRs("ideEFR").Value = "S") Then
							oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.infoEFR.ideEFR = If(IsNull6((oRs("ideEFR").Value)), "", oRs("ideEFR").Value)
							oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.infoEFR.cnpjEFR = If(IsNull6((oRs("cnpjEFR").Value)), Empty6, oRs("cnpjEFR").Value)
							
							If Not IsNull6((oRs("nmEnte").Value)) AndAlso (oRs("nmEnte").Value <> "") Then
								oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.infoEnte.nmEnte = If(IsNull6((oRs("nmEnte").Value)), "", oRs("nmEnte").Value)
								' The stored state is mapped through CR_f77GetUFeSocial, and the
								' "" prefix turns the field value into a string first.
								oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.infoEnte.uf = If(IsNull6((oRs("ufEnteFed").Value)), "", CR_f77GetUFeSocial("" & oRs("ufEnteFed").Value))
								oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.infoEnte.codMunic = If(IsNull6((oRs("codMunic").Value)), Empty6, oRs("codMunic").Value)
								oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.infoEnte.indRPPS = If(IsNull6((oRs("indRPPS").Value)), "", oRs("indRPPS").Value)
								oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.infoEnte.subteto = If(IsNull6((oRs("subteto").Value)), 0, oRs("subteto").Value)
								oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.infoEnte.vrSubteto = If(IsNull6((oRs("vrSubteto").Value)), 0, oRs("vrSubteto").Value)
							Else
								oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.infoEnte = Nothing
							End If
						Else
							oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.infoEFR = Nothing
							oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP.infoEnte = Nothing
						End If
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOP = Nothing
					End If
					'infoOrgInternacional
					If Not IsNull6((oRs("indAcordoIsencaoMulta").Value)) AndAlso (oRs("indAcordoIsencaoMulta").Value <> 0) Then
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOrgInternacional.indAcordoIsenMulta = If(IsNull6((oRs("indAcordoIsencaoMulta").Value)), 0, oRs("indAcordoIsencaoMulta").Value)
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoOrgInternacional = Nothing
					End If
					
					' Exactly one of situacaoPJ and situacaoPF survives. Inscription type 1 keeps
					' situacaoPJ and every other type keeps situacaoPF, and the other one is set
					' to Nothing.
					If Not IsNull6((oRs("tpInscricao").Value)) AndAlso (oRs("tpInscricao").Value = 1) Then
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoComplementares.situacaoPF = Nothing
						'infoComplementares
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoComplementares.situacaoPJ.indSitPJ = If(IsNull6((oRs("indSituacaoEspecial").Value)), 0, oRs("indSituacaoEspecial").Value)
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoComplementares.situacaoPJ = Nothing
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.infoComplementares.situacaoPF.indSitPF = If(IsNull6((oRs("indSitPF").Value)), 0, oRs("indSitPF").Value)
					End If
					
					'infoEmpregador
					oHEvtInfoEmpregador.EvtInfoEmpregador.infoEmpregador.Item = oHEvtInfoEmpregador_InfoEmpregador_Inclusao
				ElseIf oRs("Operacao").Value = "A" Then 'Operação de Alteração
					'idePeriodo
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.idePeriodo.iniValid = If(IsNull6((oRs("dtIniValidade").Value)), "", oRs("dtIniValidade").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.idePeriodo.fimValid = If(IsNull6((oRs("dtFimValidade").Value)), Empty6, If(oRs("dtFimValidade").Value = "", Empty6, oRs("dtFimValidade").Value))
					
					'infoCadastro
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.nmRazao = If(IsNull6((oRs("nomeRazao").Value)), "", oRs("nomeRazao").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.classTrib = If(IsNull6((oRs("classTrib").Value)), "", VB.Right("00" & oRs("classTrib").Value, 2))
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indDesFolha = If(IsNull6((oRs("indDesFolha").Value)), 0, oRs("indDesFolha").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indOptRegEletron = If(IsNull6((oRs("indOptRegEletron").Value)), 0, oRs("indOptRegEletron").Value)
					If Not IsNull6((oRs("tpInscricao").Value)) AndAlso (oRs("tpInscricao").Value = 1) Then
						If Not IsNull6((oRs("indCooperativa").Value)) Then
							oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indCoopSpecified = True
						Else
							oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indCoopSpecified = False
						End If
						If Not IsNull6((oRs("indConstrutora").Value)) Then
							oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indConstrSpecified = True
						Else
							oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indConstrSpecified = False
						End If
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indCoop = If(IsNull6((oRs("indCooperativa").Value)), 0, oRs("indCooperativa").Value)
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indConstr = If(IsNull6((oRs("indConstrutora").Value)), 0, oRs("indConstrutora").Value)
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.natJurid = If(IsNull6((oRs("natJuridica").Value)), "", oRs("natJuridica").Value)
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indEntEd = If(IsNull6((oRs("indEntEd").Value)), "", oRs("indEntEd").Value)
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indCoop = Empty6
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indConstr = Empty6
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.natJurid = Empty6
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indEntEd = Empty6
					End If
					
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.indEtt = If(IsNull6((oRs("indEtt").Value)), "", oRs("indEtt").Value)
					If Not IsNull6((oRs("indEtt").Value)) AndAlso (oRs("indEtt").Value = "S") Then
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.nrRegEtt = If(IsNull6((oRs("nrRegEtt").Value)), "", oRs("nrRegEtt").Value)
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.nrRegEtt = Empty6
					End If
					'dadosIsencao
					If Not IsNull6((oRs("ideMinLei").Value)) AndAlso (oRs("ideMinLei").Value <> "") Then
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.dadosIsencao.ideMinLei = If(IsNull6((oRs("ideMinLei").Value)), "", oRs("ideMinLei").Value)
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.dadosIsencao.nrCertif = If(IsNull6((oRs("nrCertificado").Value)), "", oRs("nrCertificado").Value)
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.dadosIsencao.dtEmisCertif = DoubleToDate6(If(IsNull6((oRs("dtEmissaoCertificado").Value)), Empty6, ESO_Valida_Data(oRs("dtEmissaoCertificado").Value)))
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.dadosIsencao.dtVencCertif = DoubleToDate6(If(IsNull6((oRs("dtVenctoCertificado").Value)), Empty6, ESO_Valida_Data(oRs("dtVenctoCertificado").Value)))
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.dadosIsencao.nrProtRenov = If(IsNull6((oRs("nrProtRenovacao").Value)), "", oRs("nrProtRenovacao").Value)
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.dadosIsencao.dtProtRenov = DoubleToDate6(If(IsNull6((oRs("dtProtRenovacao").Value)), Empty6, ESO_Valida_Data(oRs("dtProtRenovacao").Value)))
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.dadosIsencao.dtDou = DoubleToDate6(If(IsNull6((oRs("dtDou").Value)), Empty6, ESO_Valida_Data(oRs("dtDou").Value)))
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.dadosIsencao.pagDou = If(IsNull6((oRs("pagDou").Value)), 0, oRs("pagDou").Value)
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.dadosIsencao = Nothing
					End If
					
					'contato
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.contato.nmCtt = If(IsNull6((oRs("nomeContato").Value)), "", oRs("nomeContato").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.contato.cpfCtt = If(IsNull6((oRs("cpfContato").Value)), "", oRs("cpfContato").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.contato.foneFixo = If(IsNull6((oRs("foneFixoContato").Value)), "", oRs("foneFixoContato").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.contato.foneCel = If(IsNull6((oRs("foneCelularContato").Value)), "", oRs("foneCelularContato").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.contato.email = If(IsNull6((oRs("emailContato").Value)), "", oRs("emailContato").Value)
					
					'infoOP
					If Not IsNull6((oRs("nrSiafi").Value)) AndAlso (oRs("nrSiafi").Value <> "") Then
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.nrSiafi = If(IsNull6((oRs("nrSiafi").Value)), "", oRs("nrSiafi").Value)
						
						If Not IsNull6((oRs("ideEFR").Value)) AndAlso (oRs("ideEFR").Value = "S") Then
							oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.infoEFR.ideEFR = If(IsNull6((oRs("ideEFR").Value)), "", oRs("ideEFR").Value)
							oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.infoEFR.cnpjEFR = If(IsNull6((oRs("cnpjEFR").Value)), Empty6, oRs("cnpjEFR").Value)
							
							If Not IsNull6((oRs("nmEnte").Value)) AndAlso (oRs("nmEnte").Value <> "") Then
								oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.infoEnte.nmEnte = If(IsNull6((oRs("nmEnte").Value)), "", oRs("nmEnte").Value)
								oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.infoEnte.uf = If(IsNull6((oRs("ufEnteFed").Value)), "", CR_f77GetUFeSocial("" & oRs("ufEnteFed").Value))
								oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.infoEnte.codMunic = If(IsNull6((oRs("codMunic").Value)), Empty6, oRs("codMunic").Value)
								oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.infoEnte.indRPPS = If(IsNull6((oRs("indRPPS").Value)), "", oRs("indRPPS").Value)
								oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.infoEnte.subteto = If(IsNull6((oRs("subteto").Value)), 0, oRs("subteto").Value)
								oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.infoEnte.vrSubteto = If(IsNull6((oRs("vrSubteto").Value)), 0, oRs("vrSubteto").Value)
							Else
								oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.infoEnte = Nothing
							End If
						Else
							oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.infoEFR = Nothing
							oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP.infoEnte = Nothing
						End If
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOP = Nothing
					End If
					'infoOrgInternacional
					If Not IsNull6((oRs("indAcordoIsencaoMulta").Value)) AndAlso (oRs("indAcordoIsencaoMulta").Value <> 0) Then
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOrgInternacional.indAcordoIsenMulta = If(IsNull6((oRs("indAcordoIsencaoMulta").Value)), 0, oRs("indAcordoIsencaoMulta").Value)
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoOrgInternacional = Nothing
					End If
					
					If Not IsNull6((oRs("tpInscricao").Value)) AndAlso (oRs("tpInscricao").Value = 1) Then
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoComplementares.situacaoPF = Nothing
						'infoComplementares
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoComplementares.situacaoPJ.indSitPJ = If(IsNull6((oRs("indSituacaoEspecial").Value)), 0, oRs("indSituacaoEspecial").Value)
					Else
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoComplementares.situacaoPJ = Nothing
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.infoComplementares.situacaoPF.indSitPF = If(IsNull6((oRs("indSitPF").Value)), 0, oRs("indSitPF").Value)
					End If
					
					'novaValidade
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.novaValidade.iniValid = If(IsNull6((oRs("dtIniNovaValidadeAlt").Value)), "", oRs("dtIniNovaValidadeAlt").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Alteracao.novaValidade.fimValid = If(IsNull6((oRs("dtFimNovaValidadeAlt").Value)), Empty6, If(oRs("dtFimNovaValidadeAlt").Value = "", Empty6, oRs("dtFimNovaValidadeAlt").Value))
					'infoEmpregador
					oHEvtInfoEmpregador.EvtInfoEmpregador.infoEmpregador.Item = oHEvtInfoEmpregador_InfoEmpregador_Alteracao
				ElseIf oRs("Operacao").Value = "E" Then 'Operação de Exclusão
					'idePeriodo
					oHEvtInfoEmpregador_InfoEmpregador_Exclusao.idePeriodo.iniValid = If(IsNull6((oRs("dtIniValidade").Value)), "", oRs("dtIniValidade").Value)
					oHEvtInfoEmpregador_InfoEmpregador_Exclusao.idePeriodo.fimValid = If(IsNull6((oRs("dtFimValidade").Value)), Empty6, If(oRs("dtFimValidade").Value = "", Empty6, oRs("dtFimValidade").Value))
					'infoEmpregador
					oHEvtInfoEmpregador.EvtInfoEmpregador.infoEmpregador.Item = oHEvtInfoEmpregador_InfoEmpregador_Exclusao
				End If
				
				' verificar os requisitos para alimentar o array de SWhouse
				vComando = ""
				' Software-house rows are matched on the current row's DataGeracao, HoraGeracao
				' and CodEmpresa only, so every employer row in the batch receives the same list.
				vComando = vComando & " SELECT * FROM ESO_S1000_TAB_EMPR_SHOUSE "
				vComando = vComando & " WHERE DataGeracao = @" & oRs("DataGeracao").Value
				vComando = vComando & " AND HoraGeracao = $[" & oRs("HoraGeracao").Value & "]"
				vComando = vComando & " AND CodEmpresa = $[" & oRs("CodEmpresa").Value & "]"
				
				If oSQL.CR_Traduz(vComando, False) Then
					oRs2 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
				Else
					vRetErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & Chr(13) & Chr(10) & oSQL.CR_SQLGerado, vbCritical + vbOKOnly, "Método: MontaSet", 0)
					Exit Sub
				End If
				
				' With no software-house rows the array is not rebuilt and the row's softwareHouse
				' is left as the fresh object has it.
				If Not oRs2.EOF Then
					' The array starts with one element at index 0 and grows only when another row
					' follows, so 3 rows end with indices 0 to 2 and no empty last slot.
					Redim6(oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse, 0, 0)
					
					While Not oRs2.EOF
						
						oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse(UBound6(oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse, 1)).cnpjSoftHouse = If(IsNull6((oRs2("cnpjSoftwareHouse").Value)), "", oRs2("cnpjSoftwareHouse").Value)
						oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse(UBound6(oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse, 1)).nmRazao = If(IsNull6((oRs2("nomeRazaoSH").Value)), "", oRs2("nomeRazaoSH").Value)
						oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse(UBound6(oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse, 1)).nmCont = If(IsNull6((oRs2("nomeContatoSH").Value)), "", oRs2("nomeContatoSH").Value)
						oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse(UBound6(oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse, 1)).telefone = If(IsNull6((oRs2("telefoneSH").Value)), "", oRs2("telefoneSH").Value)
						
						' The e-mail address is lower-cased, while the other contact fields are
						' copied as stored.
						oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse(UBound6(oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse, 1)).email = If(IsNull6((oRs2("emailSH").Value)), "", LCase(oRs2("emailSH").Value))
						
						oRs2.MoveNext()
						If Not oRs2.EOF Then
							RedimPreserve6(oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse, 0, UBound6(oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse, 1) + 1)
						End If
					End While
					' carregar o array para o proprio a respectiva segundo a operacao
					' I - Inclusao
					' A - Alteracao
					If oRs("Operacao").Value = "I" Then
						' A copy of the array goes into the payload of an inclusion or an
						' alteration. An exclusion gets no software-house list.
						oHEvtInfoEmpregador_InfoEmpregador_Inclusao.infoCadastro.softwareHouse = CloneArray6(oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse, False)
					ElseIf oRs("Operacao").Value = "A" Then
						oHEvtInfoEmpregador_InfoEmpregador_Alteracao.infoCadastro.softwareHouse = CloneArray6(oHEvtInfoEmpregador_Arr_InfoEmpSoftHouse, False)
					End If
					
				End If
				
				oProgresso.CR_iTituloProcesso = "Processando... "
				oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
				' CShort rounds the percentage. With 3 of 4 rows done it shows 75, and with 3 rows
				' it shows 33, 67 and 100.
				oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(lCont_Reg * vCarac_Unitario))
				
				'Valida os parâmetros que não foram preenchidos.
				If gCaminhoGeraXMLeSocial = "" Then
					MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
					Exit Sub
				ElseIf Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
					MkDir(gCaminhoGeraXMLeSocial)
				End If
				
				'Chamada da Geração do XML
				oHGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
				' GerarArquivo serializes the object against the named XSD type into
				' CaminhoArquivo, and a non-zero return is taken as failure.
				vRetErro = oHGeraXML.GerarArquivo(ClsGeraXML.hTipoArquivoXSD.XSD_evtInfoEmp_v_S_01_00_00_S_1_0_b_02, oHEvtInfoEmpregador)
				
				' Signing runs only after generation succeeded, on the file named from idEvento,
				' using the certificate serial if set and otherwise the certificate path.
				If vRetErro = 0 Then
					vAssinatura = oHAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1000_" & If(IsNull6((oRs("idEvento").Value)), "", oRs("idEvento").Value) & ".xml", If(vSerialCertificado, ""), vCaminhoCertificado)
				End If
				
				' A failed row clears vExporta and adds its idEvento and the HGERA or HASSINA code
				' to vMsg, then the loop moves on to the next row.
				If vRetErro Then
					vExporta = False
					vMsg = vMsg & " " & oRs("idEvento").Value & " - HGERA " & vRetErro
				ElseIf vAssinatura Then
					vExporta = False
					vMsg = vMsg & " " & oRs("idEvento").Value & " - HASSINA " & vAssinatura
				Else
					' Only a row that was both generated and signed is marked S, matched on
					' idEvento within the chosen date, time and company.
					vComando = ""
					vComando = vComando & " UPDATE ESO_S1000_TAB_EMPREGADOR SET "
					vComando = vComando & " Exportado = $[S] "
					vComando = vComando & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
					vComando = vComando & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
					vComando = vComando & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
					vComando = vComando & " AND idEvento = $[" & oRs("idEvento").Value & "]"
					
					If oSQL.CR_Traduz(vComando, False) Then
						HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
					Else
						vRetErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & Chr(13) & Chr(10) & oSQL.CR_SQLGerado, vbCritical + vbOKOnly, "Método: MontaSet", 0)
						Exit Sub
					End If
				End If
				
				oRs.MoveNext()
			End While
		End If
		
		' The bar is forced to 100 so that rounding can't leave it short of full before the
		' progress window closes.
		oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(100))
		
		oProgresso.CR_Termina()
		
		DoEvents6()
		
		' Success is reported, and the S-1000 generation recorded through CR_f77CtrGerEventoSet,
		' only when every row was generated and signed. A single failure shows the warning with
		' the collected vMsg.
		If vExporta Then
			MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
			
			'Grava a manutenção do eSocial S-1000
			oModObj.CR_f77CtrGerEventoSet("S-1000")
		Else
			MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vMsg, MsgBoxStyle.Exclamation, Nothing)
		End If
		
		' Both recordsets are released before the normal exit.
		oRs = Nothing
		oRs2 = Nothing
		
		
		Exit Sub
		
' Any runtime error in the handler lands here and is shown with its number, its description and
' the Erl value, and then the handler exits.
GrataErro:
		
		vRetErro = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
		Exit Sub
		Resume
		
	End Sub
End Class
