' Builds and signs one eSocial S-2299 termination XML for each row of ESO_S2299_REMUN in the
' generation batch picked in lstLista, then flags each exported row. pGeraXML2299 fills an
' HGeraXML.NS_evtDeslig.eSocial object from the parent row, then walks nested recordsets (payment
' demonstratives, establishments, rubric items, health plans and dependents, earlier-period
' agreements, court cases, other-employer pay). It fills typed arrays from the bottom up and
' attaches each finished array to its parent. Optional groups are removed by setting them to
' Nothing or clearing their Specified flag when the source is null, empty or zero. Per record,
' ClsGeraXML writes the file, ClsAssinaXML signs it, and only then is the row's prepared UPDATE
' run; a summary message ends the run.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77ESOS2299Deslig
	Inherits VB6Form
	'---------------------------------------------------------------------------------------
	' Procedure : pGeraXML2299
	' DateTime  : 18/05/2021
	' Purpose   : Geracao do xml S-2299
	'---------------------------------------------------------------------------------------
	'
	Private Sub pGeraXML2299()
		' Working arrays for each level of the event tree. Each is reset with Redim6 before its
		' parent's child rows are read, and then attached to the parent object, so at any moment
		' it holds only the children of the parent currently being built.
		Dim vDmDev() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDev
		Dim vIdeEstabLot() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLot
		Dim vDetVerbas() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas
		Dim vProcJudTrab() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescProcJudTrab
		Dim vPenAlimPrestAlim() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSaudeColet
		Dim vDependentes() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSaudeColetDetPlano
		Dim vADC() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeADC
		Dim vPeri() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo
		Dim vIdeEstabLotPA() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot
		Dim vDetVerbasPA() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas
		Dim vRemunOutrEmpr() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescInfoMVRemunOutrEmpr
		Dim vObsLista() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligObservacoes
		Dim vConsigFGTS() As HGeraXML.NS_evtDeslig.EvtDesligInfoDesligConsigFGTS
		' Return code of the signer for the current record; zero means the file was signed, and
		' any other value is reported as HASSINA with the code.
		Dim lReturnXmlDocumento As Short
		' Percentage of the progress bar given to one record, so the bar reaches 100 after the
		' last one. It stays zero when the count is zero.
		Dim incr As Double
		' Stays True only while every processed record was generated and signed. It starts False,
		' so an empty batch ends with the "no XML generated" message.
		Dim vRetorno As Boolean
		
		Dim lsSQL As String = ""
		Dim lsSQLExp As String = ""
		
		' loRs is the outer list of S-2299 events. The numbered recordsets hold child queries, and
		' their numbers do not follow nesting order: loRs6 sits under loRs3, loRs11 under loRs5,
		' and loRs12 under loRs8.
		Dim loRs As ADODB.Recordset
		Dim loRs2 As ADODB.Recordset
		Dim loRs3 As ADODB.Recordset
		Dim loRs4 As ADODB.Recordset
		Dim loRs5 As ADODB.Recordset
		Dim loRs6 As ADODB.Recordset
		Dim loRs7 As ADODB.Recordset
		Dim loRs8 As ADODB.Recordset
		Dim loRs9 As ADODB.Recordset
		Dim loRs10 As ADODB.Recordset
		Dim loRs11 As ADODB.Recordset
		Dim loRs12 As ADODB.Recordset
		
		Dim oRegistro As Object = Nothing
		Dim oGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
		
		Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
		Dim oInfoAgNoc As New HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo
		Dim oInfoSimp As New HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples
		
		Dim lReturn As Short
		' Accumulates, for the final warning, one " idEvento - HGERA code" or " idEvento - HASSINA
		' code" entry per failed record.
		Dim vTpArq As String = ""
		Dim vTotRegExport As Integer
		Dim viTotRegExp As Short
		
		Dim insPrestador As String = ""
		Dim vObservacoes As String = ""
		Dim vdIniEvePer As String = ""
		Dim vdIniEvePerA As Object = Nothing
		
		On Error GoTo Trata_Erro
		
		' Users without the export privilege leave here without any message from this method and
		' without touching the database.
		If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.gCRPRV_Exportar) = False Then Exit Sub
		
		'BUSCA DADOS DO PARAMETRO DA EMPRESA - PARA SETAR VARIAVEL CAMINHO ARQUIVOS XML
		iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))
		' The filial parameter is read for the responsible filial taken from company eSocial
		' parameter 1, not for the logged-in filial. Its content later decides whether already
		' exported rows are skipped.
		oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		'FILIAL RESPONSÁVEL
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		
		' Retorno zero means the parameter row was found. Any other result makes insPrestador "0",
		' which turns off the filter on already exported rows.
		If oParFil.Retorno = 0 Then
			insPrestador = oParFil.FilConteudoParam
		Else
			insPrestador = "0"
		End If
		
		'RESGATE DA DATA INICIO DO EVENTOS PERIÓDICOS PELO PARAMETRO DA FILIAL 2
		vdIniEvePer = CR77Lib.oModObj.CR_f77GetParamFilialESocial(CR77LibLogin.HSIS.CodEmpresa, iFilialResp, 2)
		' Without the start month of the periodic events, the production cut-off on termination
		' dates below cannot be computed, so the run stops before anything is read.
		If Trim(vdIniEvePer) = "" Then
			MsgBox6("Informe a data de início da validade dos eventos períodicos da empresa (Parâmetro eSocial de Filial  nro. 2!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If
		' The parameter is read year first: the left four characters are the year and the right
		' two the month. For example, "202108" becomes "01/08/2021", the first day of that month.
		vdIniEvePerA = Format6("01/" & Microsoft.VisualBasic.Right(vdIniEvePer, 2) & "/" & Microsoft.VisualBasic.Left(vdIniEvePer, 4), "dd/mm/yyyy")
		
		' The batch key comes from the selected list text. The first ten characters are the
		' generation date and the eight characters from position 14 are the time, so a line shaped
		' like "dd/mm/yyyy - hh:mm:ss" fits. The count sets the progress step; for example, 4
		' records give incr = 25.
		vTotRegExport = CR77Lib.ESO_ContaReg(Microsoft.VisualBasic.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_S2299_REMUN", insPrestador)
		If vTotRegExport <> 0 Then incr = 100 / vTotRegExport
		
		'scripit select para inclusão da tabela definitiva
		lsSQL = ""
		' The @, $[...] and % markers are part of the notation that CR_Traduz translates into the
		' statement held in CR_SQLGerado. The same batch key, company and event code select the
		' rows counted above.
		lsSQL = lsSQL & " SELECT * FROM ESO_S2299_REMUN "
		lsSQL = lsSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
		lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
		lsSQL = lsSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
		lsSQL = lsSQL & " AND Evento = $[S-2299]"
		' When the filial parameter is "1", rows already flagged Exportado = 'S' are left out, so
		' a rerun only picks up rows that failed or were never processed. With any other value the
		' whole batch is generated again.
		If insPrestador = "1" Then
			lsSQL = lsSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
		End If
		' A translation failure shows the message and the untranslated statement and ends the
		' method. Every query below follows the same pattern, so one bad statement stops the whole
		' run.
		If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
			loRs = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
			Exit Sub
		End If
		
		If Not loRs.EOF Then
			vRetorno = True
			viTotRegExp = 0
			Do While Not loRs.EOF
				lsSQL = ""
				' The flag is scoped to a single idEvento inside the batch, so each event is
				' marked on its own once its file is done.
				lsSQL = lsSQL & " UPDATE ESO_S2299_REMUN SET "
				lsSQL = lsSQL & " Exportado = $[S] "
				lsSQL = lsSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
				lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
				lsSQL = lsSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
				lsSQL = lsSQL & " AND Evento = $[S-2299]"
				lsSQL = lsSQL & " AND idEvento = $[" & loRs.Fields("idEvento").Value & "]"
				
				If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
					' The translated UPDATE is kept here and run only after the record's XML was
					' generated and signed without error, so a record that fails or is
					' interrupted stays unflagged and is read again on the next run.
					lsSQLExp = CR77Lib.oSQL.CR_SQLGerado
				Else
					lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
					Exit Sub
				End If
				
				' A fresh event object per record keeps groups that an earlier record set to
				' Nothing, such as sucessaoVinc or verbasResc, from leaking into the next file.
				oRegistro = New HGeraXML.NS_evtDeslig.eSocial
				viTotRegExp = viTotRegExp + 1
				'infoDeslig
				oRegistro.EvtDeslig.Id = If(IsNull6(loRs.Fields("idEvento").Value), "", loRs.Fields("idEvento").Value)
				' 1 = original; 2 = retificação
				oRegistro.EvtDeslig.ideEvento.indRetif = If(IsNull6(loRs.Fields("indRetificacao").Value), 0, loRs.Fields("indRetificacao").Value)
				
				' The receipt number is sent only for indRetificacao = 2. Original events (1) and
				' rows with a null flag get Empty6 instead.
				If Not IsNull6(loRs.Fields("indRetificacao").Value) AndAlso loRs.Fields("indRetificacao").Value = 2 Then
					oRegistro.EvtDeslig.ideEvento.nrRecibo = If(IsNull6(loRs.Fields("nrRecibo").Value), "", loRs.Fields("nrRecibo").Value)
				Else
					oRegistro.EvtDeslig.ideEvento.nrRecibo = Empty6
				End If
				
				oRegistro.EvtDeslig.ideEvento.tpAmb = If(IsNull6(loRs.Fields("tpAmb").Value), 0, loRs.Fields("tpAmb").Value)
				oRegistro.EvtDeslig.ideEvento.procEmi = If(IsNull6(loRs.Fields("procEmi").Value), 0, loRs.Fields("procEmi").Value)
				oRegistro.EvtDeslig.ideEvento.verProc = If(IsNull6(loRs.Fields("verProc").Value), "", loRs.Fields("verProc").Value)
				
				' 1 = cpf;2 = cnpj; 3 = cai; 4 = cno
				'ideEmpregador
				oRegistro.EvtDeslig.ideEmpregador.tpInsc = If(IsNull6(loRs.Fields("tpInscricao").Value), 0, loRs.Fields("tpInscricao").Value)
				oRegistro.EvtDeslig.ideEmpregador.nrInsc = If(IsNull6(loRs.Fields("nrInscricao").Value), "", loRs.Fields("nrInscricao").Value)
				
				'ideVinculo
				oRegistro.EvtDeslig.ideVinculo.cpfTrab = If(IsNull6(loRs.Fields("cpfTrab").Value), "", loRs.Fields("cpfTrab").Value)
				oRegistro.EvtDeslig.ideVinculo.nisTrab = If(IsNull6(loRs.Fields("nisTrab").Value), "", loRs.Fields("nisTrab").Value)
				oRegistro.EvtDeslig.ideVinculo.matricula = If(IsNull6(loRs.Fields("matricula").Value), "", loRs.Fields("matricula").Value)
				
				'infoDeslig
				oRegistro.EvtDeslig.infoDeslig.mtvDeslig = If(IsNull6(loRs.Fields("mtvDeslig").Value), "", loRs.Fields("mtvDeslig").Value)
				' Null dates become Empty6; present ones pass through ESO_Valida_Data before they
				' are stored in the event.
				oRegistro.EvtDeslig.infoDeslig.dtDeslig = If(IsNull6(loRs.Fields("dtDeslig").Value), Empty6, CR77Lib.ESO_Valida_Data(loRs.Fields("dtDeslig").Value))
				
				' Only an exact "S" counts as yes; null or any other value is sent as "N". The
				' projected end date is included only in the "S" case, through
				' dtProjFimAPISpecified.
				oRegistro.EvtDeslig.infoDeslig.indPagtoAPI = If(Not IsNull6(loRs.Fields("indPagtoAPI").Value) AndAlso loRs.Fields("indPagtoAPI").Value = "S", "S", "N")
				If Not IsNull6(loRs.Fields("indPagtoAPI").Value) AndAlso loRs.Fields("indPagtoAPI").Value = "S" Then
					oRegistro.EvtDeslig.infoDeslig.dtProjFimAPISpecified = True
					oRegistro.EvtDeslig.infoDeslig.dtProjFimAPI = If(IsNull6(loRs.Fields("dtProjFimAPI").Value), Empty6, CR77Lib.ESO_Valida_Data(loRs.Fields("dtProjFimAPI").Value))
				Else
					oRegistro.EvtDeslig.infoDeslig.dtProjFimAPISpecified = False
				End If
				
				' idPensaoAlim selects which alimony amounts appear: 1 sends only the percentage,
				' 2 only the value, 3 both, and 0, null or any other code neither.
				oRegistro.EvtDeslig.infoDeslig.pensAlim = If(IsNull6(loRs.Fields("idPensaoAlim").Value), 0, loRs.Fields("idPensaoAlim").Value)
				If Not IsNull6(loRs.Fields("idPensaoAlim").Value) AndAlso (loRs.Fields("idPensaoAlim").Value = 1 Or loRs.Fields("idPensaoAlim").Value = 3) Then
					oRegistro.EvtDeslig.infoDeslig.percAlimentSpecified = True
					oRegistro.EvtDeslig.infoDeslig.percAliment = If(IsNull6(loRs.Fields("percAliment").Value), 0, CR77Lib.ESO_Valida_Valor(loRs.Fields("percAliment").Value, 2))
				Else
					oRegistro.EvtDeslig.infoDeslig.percAlimentSpecified = False
				End If
				
				If Not IsNull6(loRs.Fields("idPensaoAlim").Value) AndAlso (loRs.Fields("idPensaoAlim").Value = 2 Or loRs.Fields("idPensaoAlim").Value = 3) Then
					oRegistro.EvtDeslig.infoDeslig.vrAlimSpecified = True
					oRegistro.EvtDeslig.infoDeslig.vrAlim = If(IsNull6(loRs.Fields("vrPensaoAlim").Value), 0, CR77Lib.ESO_Valida_Valor(loRs.Fields("vrPensaoAlim").Value, 2))
				Else
					oRegistro.EvtDeslig.infoDeslig.vrAlimSpecified = False
				End If
				
				' Null and empty strings both become Empty6 here, so a blank certificate or
				' process number is treated like a missing one.
				oRegistro.EvtDeslig.infoDeslig.nrCertObito = If(IsNull6(loRs.Fields("nrCertObito").Value), Empty6, If(loRs.Fields("nrCertObito").Value = "", Empty6, loRs.Fields("nrCertObito").Value))
				oRegistro.EvtDeslig.infoDeslig.nrProcTrab = If(IsNull6(loRs.Fields("nrProcTrab").Value), Empty6, If(loRs.Fields("nrProcTrab").Value = "", Empty6, loRs.Fields("nrProcTrab").Value))
				oRegistro.EvtDeslig.infoDeslig.indCumprParc = If(IsNull6(loRs.Fields("idCumprParc").Value), 0, loRs.Fields("idCumprParc").Value)
				
				' The eleven observation columns are joined in order before splitting, so the text
				' may run across column borders.
				vObservacoes = ""
				vObservacoes = vObservacoes & If(IsNull6(loRs.Fields("Observacao").Value), "", loRs.Fields("Observacao").Value)
				vObservacoes = vObservacoes & If(IsNull6(loRs.Fields("Observacao0").Value), "", loRs.Fields("Observacao0").Value)
				vObservacoes = vObservacoes & If(IsNull6(loRs.Fields("Observacao1").Value), "", loRs.Fields("Observacao1").Value)
				vObservacoes = vObservacoes & If(IsNull6(loRs.Fields("Observacao2").Value), "", loRs.Fields("Observacao2").Value)
				vObservacoes = vObservacoes & If(IsNull6(loRs.Fields("Observacao3").Value), "", loRs.Fields("Observacao3").Value)
				vObservacoes = vObservacoes & If(IsNull6(loRs.Fields("Observacao4").Value), "", loRs.Fields("Observacao4").Value)
				vObservacoes = vObservacoes & If(IsNull6(loRs.Fields("Observacao5").Value), "", loRs.Fields("Observacao5").Value)
				vObservacoes = vObservacoes & If(IsNull6(loRs.Fields("Observacao6").Value), "", loRs.Fields("Observacao6").Value)
				vObservacoes = vObservacoes & If(IsNull6(loRs.Fields("Observacao7").Value), "", loRs.Fields("Observacao7").Value)
				vObservacoes = vObservacoes & If(IsNull6(loRs.Fields("Observacao8").Value), "", loRs.Fields("Observacao8").Value)
				vObservacoes = vObservacoes & If(IsNull6(loRs.Fields("Observacao9").Value), "", loRs.Fields("Observacao9").Value)
				' The joined text is cut into 255-character pieces starting at 1, 256, 511 and so
				' on up to 2806, which is at most twelve entries or 3060 characters; anything
				' longer is not sent. For example, 600 characters give three entries of 255, 255
				' and 90. With no text at all, observacoes is left unset.
				If vObservacoes <> "" Then
					Redim6(vObsLista, 0, 0)
					vObsLista(UBound6(vObsLista, 1)).observacao = Microsoft.VisualBasic.Left(vObservacoes, 255)
					' Each later piece is added only when Mid returns text at its start position,
					' so the array grows exactly to the number of non-empty pieces.
					If Mid(vObservacoes, 256, 255) <> "" Then
						RedimPreserve6(vObsLista, 0, UBound6(vObsLista, 1) + 1)
						vObsLista(UBound6(vObsLista, 1)).observacao = Mid(vObservacoes, 256, 255)
					End If
					If Mid(vObservacoes, 511, 255) <> "" Then
						RedimPreserve6(vObsLista, 0, UBound6(vObsLista, 1) + 1)
						vObsLista(UBound6(vObsLista, 1)).observacao = Mid(vObservacoes, 511, 255)
					End If
					If Mid(vObservacoes, 766, 255) <> "" Then
						RedimPreserve6(vObsLista, 0, UBound6(vObsLista, 1) + 1)
						vObsLista(UBound6(vObsLista, 1)).observacao = Mid(vObservacoes, 766, 255)
					End If
					If Mid(vObservacoes, 1021, 255) <> "" Then
						RedimPreserve6(vObsLista, 0, UBound6(vObsLista, 1) + 1)
						vObsLista(UBound6(vObsLista, 1)).observacao = Mid(vObservacoes, 1021, 255)
					End If
					If Mid(vObservacoes, 1276, 255) <> "" Then
						RedimPreserve6(vObsLista, 0, UBound6(vObsLista, 1) + 1)
						vObsLista(UBound6(vObsLista, 1)).observacao = Mid(vObservacoes, 1276, 255)
					End If
					If Mid(vObservacoes, 1531, 255) <> "" Then
						RedimPreserve6(vObsLista, 0, UBound6(vObsLista, 1) + 1)
						vObsLista(UBound6(vObsLista, 1)).observacao = Mid(vObservacoes, 1531, 255)
					End If
					If Mid(vObservacoes, 1786, 255) <> "" Then
						RedimPreserve6(vObsLista, 0, UBound6(vObsLista, 1) + 1)
						vObsLista(UBound6(vObsLista, 1)).observacao = Mid(vObservacoes, 1786, 255)
					End If
					If Mid(vObservacoes, 2041, 255) <> "" Then
						RedimPreserve6(vObsLista, 0, UBound6(vObsLista, 1) + 1)
						vObsLista(UBound6(vObsLista, 1)).observacao = Mid(vObservacoes, 2041, 255)
					End If
					If Mid(vObservacoes, 2296, 255) <> "" Then
						RedimPreserve6(vObsLista, 0, UBound6(vObsLista, 1) + 1)
						vObsLista(UBound6(vObsLista, 1)).observacao = Mid(vObservacoes, 2296, 255)
					End If
					If Mid(vObservacoes, 2551, 255) <> "" Then
						RedimPreserve6(vObsLista, 0, UBound6(vObsLista, 1) + 1)
						vObsLista(UBound6(vObsLista, 1)).observacao = Mid(vObservacoes, 2551, 255)
					End If
					If Mid(vObservacoes, 2806, 255) <> "" Then
						RedimPreserve6(vObsLista, 0, UBound6(vObsLista, 1) + 1)
						vObsLista(UBound6(vObsLista, 1)).observacao = Mid(vObservacoes, 2806, 255)
					End If
					oRegistro.EvtDeslig.infoDeslig.observacoes = vObsLista
				End If
				
				'sucessaoVinc
				If Not IsNull6(loRs.Fields("cnpjSucessora").Value) AndAlso loRs.Fields("cnpjSucessora").Value <> "" Then
					oRegistro.EvtDeslig.infoDeslig.sucessaoVinc.cnpjSucessora = If(IsNull6(loRs.Fields("cnpjSucessora").Value), "", loRs.Fields("cnpjSucessora").Value)
				Else
					oRegistro.EvtDeslig.infoDeslig.sucessaoVinc = Nothing
				End If
				
				'transfTit
				If Not IsNull6(loRs.Fields("cpfSubstitutoTransf").Value) AndAlso loRs.Fields("cpfSubstitutoTransf").Value <> "" Then
					oRegistro.EvtDeslig.infoDeslig.transfTit.cpfSubstituto = If(IsNull6(loRs.Fields("cpfSubstitutoTransf").Value), "", loRs.Fields("cpfSubstitutoTransf").Value)
					oRegistro.EvtDeslig.infoDeslig.transfTit.dtNascto = If(IsNull6(loRs.Fields("dtNasctoTransf").Value), Empty6, CR77Lib.ESO_Valida_Data(loRs.Fields("dtNasctoTransf").Value))
				Else
					oRegistro.EvtDeslig.infoDeslig.transfTit = Nothing
				End If
				
				'loRs2 =================================================================================
				'verbas rescisórias: cada registro gera um dmDev
				lsSQL = ""
				' Each ESO_S2299_REMUN_REC row that shares the parent's batch key and
				' chvIdentificacao becomes one dmDev, identified by its ideRecPgto.
				lsSQL = lsSQL & " SELECT * FROM ESO_S2299_REMUN_REC "
				lsSQL = lsSQL & " WHERE DataGeracao = @" & loRs.Fields("DataGeracao").Value
				lsSQL = lsSQL & " AND HoraGeracao = $[" & loRs.Fields("HoraGeracao").Value & "]"
				lsSQL = lsSQL & " AND CodEmpresa = $[" & loRs.Fields("CodEmpresa").Value & "]"
				lsSQL = lsSQL & " AND chvIdentificacao = $[" & loRs.Fields("chvIdentificacao").Value & "]"
				If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
					loRs2 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
				Else
					lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
					Exit Sub
				End If
				
				' vDmDev is reset for every event. The per-row RedimPreserve6 grows it by one
				' before each demonstrative is filled at the new upper bound.
				Redim6(vDmDev, 0, 0)
				If Not loRs2.EOF Then
					Do While Not loRs2.EOF
						
						RedimPreserve6(vDmDev, 0, UBound6(vDmDev, 1) + 1)
						vDmDev(UBound6(vDmDev, 1)).ideDmDev = If(IsNull6(loRs2.Fields("ideRecPgto").Value), "", loRs2.Fields("ideRecPgto").Value)
						
						lsSQL = ""
						' DISTINCT also covers grauExp and Indsimples, so one establishment and
						' lotação with two different grauExp values yields two ideEstabLot
						' entries.
						lsSQL = lsSQL & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao, grauExp, Indsimples "
						lsSQL = lsSQL & " FROM ESO_S2299_REMUN_REC_ITENS "
						lsSQL = lsSQL & " WHERE DataGeracao = @" & loRs2.Fields("DataGeracao").Value
						lsSQL = lsSQL & " AND HoraGeracao = $[" & loRs2.Fields("HoraGeracao").Value & "]"
						lsSQL = lsSQL & " AND CodEmpresa = $[" & loRs2.Fields("CodEmpresa").Value & "]"
						lsSQL = lsSQL & " AND ideRecPgto = $[" & loRs2.Fields("ideRecPgto").Value & "]"
						lsSQL = lsSQL & " AND chvIdentificacao = $[" & loRs2.Fields("chvIdentificacao").Value & "]"
						lsSQL = lsSQL & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "
						
						If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
							loRs3 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
						Else
							lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
							Exit Sub
						End If
						
						Redim6(vIdeEstabLot, 0, 0)
						If Not loRs3.EOF Then
							Do While Not loRs3.EOF
								
								RedimPreserve6(vIdeEstabLot, 0, UBound6(vIdeEstabLot, 1) + 1)
								vIdeEstabLot(UBound6(vIdeEstabLot, 1)).tpInsc = If(IsNull6(loRs3.Fields("ideEstabLotTpInsc").Value), 0, loRs3.Fields("ideEstabLotTpInsc").Value)
								vIdeEstabLot(UBound6(vIdeEstabLot, 1)).nrInsc = If(IsNull6(loRs3.Fields("ideEstabLotNrInsc").Value), "", loRs3.Fields("ideEstabLotNrInsc").Value)
								vIdeEstabLot(UBound6(vIdeEstabLot, 1)).codLotacao = If(IsNull6(loRs3.Fields("ideEstabLotCodLotacao").Value), "", loRs3.Fields("ideEstabLotCodLotacao").Value)
								
								lsSQL = ""
								' Items are narrowed to the current demonstrative and
								' establishment. Their order (competence, key, rubric code) is the
								' order of detVerbas in the file.
								lsSQL = lsSQL & " SELECT * FROM ESO_S2299_REMUN_REC_ITENS "
								lsSQL = lsSQL & " WHERE DataGeracao = @" & loRs2.Fields("DataGeracao").Value
								lsSQL = lsSQL & " AND HoraGeracao = $[" & loRs2.Fields("HoraGeracao").Value & "]"
								lsSQL = lsSQL & " AND CodEmpresa = $[" & loRs2.Fields("CodEmpresa").Value & "]"
								lsSQL = lsSQL & " AND ideRecPgto = $[" & loRs2.Fields("ideRecPgto").Value & "]"
								lsSQL = lsSQL & " AND chvIdentificacao = $[" & loRs2.Fields("chvIdentificacao").Value & "]"
								lsSQL = lsSQL & " AND ideEstabLotTpInsc = %" & loRs3.Fields("ideEstabLotTpInsc").Value
								lsSQL = lsSQL & " AND ideEstabLotNrInsc = $[" & loRs3.Fields("ideEstabLotNrInsc").Value & "]"
								lsSQL = lsSQL & " AND ideEstabLotCodLotacao = $[" & loRs3.Fields("ideEstabLotCodLotacao").Value & "]"
								lsSQL = lsSQL & " ORDER BY Competencia, chvIdentificacao, CodRubr "
								
								If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
									loRs6 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
								Else
									lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
									Exit Sub
								End If
								
								Redim6(vDetVerbas, 0, 0)
								If Not loRs6.EOF Then
									Do While Not loRs6.EOF
										
										' A null or zero quantity, factor or unit value clears its
										' Specified flag, so that value is left out of the element
										' instead of being sent as zero.
										RedimPreserve6(vDetVerbas, 0, UBound6(vDetVerbas, 1) + 1)
										
										If Not IsNull6(loRs6.Fields("qtdRubr").Value) AndAlso loRs6.Fields("qtdRubr").Value <> 0 Then
											vDetVerbas(UBound6(vDetVerbas, 1)).qtdRubrSpecified = True
										Else
											vDetVerbas(UBound6(vDetVerbas, 1)).qtdRubrSpecified = False
										End If
										
										If Not IsNull6(loRs6.Fields("fatorRubr").Value) AndAlso loRs6.Fields("fatorRubr").Value <> 0 Then
											vDetVerbas(UBound6(vDetVerbas, 1)).fatorRubrSpecified = True
										Else
											vDetVerbas(UBound6(vDetVerbas, 1)).fatorRubrSpecified = False
										End If
										
										If Not IsNull6(loRs6.Fields("vrUnit").Value) AndAlso loRs6.Fields("vrUnit").Value <> 0 Then
											vDetVerbas(UBound6(vDetVerbas, 1)).vrUnitSpecified = True
										Else
											vDetVerbas(UBound6(vDetVerbas, 1)).vrUnitSpecified = False
										End If
										
										vDetVerbas(UBound6(vDetVerbas, 1)).codRubr = If(IsNull6(loRs6.Fields("codRubr").Value), "", loRs6.Fields("codRubr").Value)
										vDetVerbas(UBound6(vDetVerbas, 1)).ideTabRubr = If(IsNull6(loRs6.Fields("ideTabRubr").Value), "", If(loRs6.Fields("ideTabRubr").Value = "", "", loRs6.Fields("ideTabRubr").Value))
										' Zero and null both map to Empty6, and other values go
										' through ESO_Valida_Valor with two decimal places. vrRubr
										' has no Specified flag, so a zero amount is only turned
										' into Empty6.
										vDetVerbas(UBound6(vDetVerbas, 1)).qtdRubr = If(IsNull6(loRs6.Fields("qtdRubr").Value), Empty6, If(loRs6.Fields("qtdRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(loRs6.Fields("qtdRubr").Value, 2)))
										vDetVerbas(UBound6(vDetVerbas, 1)).fatorRubr = If(IsNull6(loRs6.Fields("fatorRubr").Value), Empty6, If(loRs6.Fields("fatorRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(loRs6.Fields("fatorRubr").Value, 2)))
										vDetVerbas(UBound6(vDetVerbas, 1)).vrUnit = If(IsNull6(loRs6.Fields("vrUnit").Value), Empty6, If(loRs6.Fields("vrUnit").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(loRs6.Fields("vrUnit").Value, 2)))
										vDetVerbas(UBound6(vDetVerbas, 1)).vrRubr = If(IsNull6(loRs6.Fields("vrRubr").Value), Empty6, If(loRs6.Fields("vrRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(loRs6.Fields("vrRubr").Value, 2)))
										loRs6.MoveNext()
									Loop
									' grauExp and indSimples are set only for establishments that
									' have items, because this code sits inside the item check. A
									' zero or null value removes infoAgNocivo or infoSimples.
									If Not IsNull6(loRs3.Fields("grauExp").Value) AndAlso loRs3.Fields("grauExp").Value <> 0 Then
										vIdeEstabLot(UBound6(vIdeEstabLot, 1)).infoAgNocivo.grauExp = If(IsNull6(loRs3.Fields("grauExp").Value), 0, loRs3.Fields("grauExp").Value)
									Else
										vIdeEstabLot(UBound6(vIdeEstabLot, 1)).infoAgNocivo = Nothing
									End If
									' 1 - MEI - Microempresário individual; 2 - ME – Microempresa; 3 - EPP – Empresa de pequeno porte
									If Not IsNull6(loRs3.Fields("indSimples").Value) AndAlso loRs3.Fields("indSimples").Value <> 0 Then
										vIdeEstabLot(UBound6(vIdeEstabLot, 1)).infoSimples.indSimples = If(IsNull6(loRs3.Fields("indSimples").Value), 0, loRs3.Fields("indSimples").Value)
									Else
										vIdeEstabLot(UBound6(vIdeEstabLot, 1)).infoSimples = Nothing
									End If
									
									' The establishment's rubric list is stored through
									' CloneArray6 before vDetVerbas is reset for the next
									' establishment.
									vIdeEstabLot(UBound6(vIdeEstabLot, 1)).detVerbas = CloneArray6(vDetVerbas)
								End If
								
								loRs3.MoveNext()
							Loop 'loRs3
							' infoPerApur receives the establishments only when loRs3 returned
							' rows; otherwise the demonstrative keeps whatever the new element had
							' by default.
							vDmDev(UBound6(vDmDev, 1)).infoPerApur = CloneArray6(vIdeEstabLot)
						End If
						
						'=============================================================
						'infoSaudeColet
						'=============================================================
						lsSQL = ""
						' Health plans are matched by the demonstrative's competence and
						' ideRecPgto as well as by the batch key.
						lsSQL = lsSQL & " SELECT * FROM ESO_S2299_REMUN_REC_PLSAUOP "
						lsSQL = lsSQL & " WHERE DataGeracao = @" & loRs2.Fields("DataGeracao").Value
						lsSQL = lsSQL & " AND HoraGeracao = $[" & loRs2.Fields("HoraGeracao").Value & "]"
						lsSQL = lsSQL & " AND CodEmpresa = $[" & loRs2.Fields("CodEmpresa").Value & "]"
						lsSQL = lsSQL & " AND chvidentificacao = $[" & loRs2.Fields("chvIdentificacao").Value & "]"
						lsSQL = lsSQL & " AND Competencia = %" & loRs2.Fields("Competencia").Value
						lsSQL = lsSQL & " AND ideRecPgto = $[" & loRs2.Fields("ideRecPgto").Value & "]"
						lsSQL = lsSQL & " ORDER BY Competencia, chvidentificacao, ideRecPgto "
						If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
							loRs5 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
						Else
							lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
							Exit Sub
						End If
						If Not loRs5.EOF Then
							'loRs5 =================================================================================
							Redim6(vPenAlimPrestAlim, 0, 0)
							
							Do While Not loRs5.EOF
								' vPenAlimPrestAlim holds one InfoSaudeColet entry per plan
								' operator row, each created as a new instance before its fields
								' are set.
								RedimPreserve6(vPenAlimPrestAlim, 0, UBound6(vPenAlimPrestAlim, 1) + 1)
								vPenAlimPrestAlim(UBound6(vPenAlimPrestAlim, 1)) = New HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSaudeColet
								
								vPenAlimPrestAlim(UBound6(vPenAlimPrestAlim, 1)).cnpjOper = If(IsNull6(loRs5.Fields("cnpjOper").Value), "", loRs5.Fields("cnpjOper").Value)
								vPenAlimPrestAlim(UBound6(vPenAlimPrestAlim, 1)).regANS = If(IsNull6(loRs5.Fields("regANS").Value), "", loRs5.Fields("regANS").Value)
								vPenAlimPrestAlim(UBound6(vPenAlimPrestAlim, 1)).vrPgTit = If(IsNull6(loRs5.Fields("vrPgTit").Value), 0, CR77Lib.ESO_Valida_Valor(loRs5.Fields("vrPgTit").Value, 2))
								
								'detPlano Lista com as informações sobre os dependentes de plano de saúde
								lsSQL = ""
								' Dependents are tied to their plan through ideChaveLocal and
								' cnpjOper, so plans from two operators of the same demonstrative
								' do not share dependents.
								lsSQL = lsSQL & " SELECT * FROM ESO_S2299_REMUN_REC_PLSAUOPDP "
								lsSQL = lsSQL & " WHERE DataGeracao = @" & loRs5.Fields("DataGeracao").Value
								lsSQL = lsSQL & " AND HoraGeracao = $[" & loRs5.Fields("HoraGeracao").Value & "]"
								lsSQL = lsSQL & " AND CodEmpresa = $[" & loRs5.Fields("CodEmpresa").Value & "]"
								lsSQL = lsSQL & " AND chvidentificacao = $[" & loRs5.Fields("chvIdentificacao").Value & "]"
								lsSQL = lsSQL & " AND Competencia = %" & loRs5.Fields("Competencia").Value
								lsSQL = lsSQL & " AND ideRecPgto = $[" & loRs5.Fields("ideRecPgto").Value & "]"
								lsSQL = lsSQL & " AND ideChaveLocal = $[" & loRs5.Fields("ideChaveLocal").Value & "]"
								lsSQL = lsSQL & " AND cnpjOper = $[" & loRs5.Fields("cnpjOper").Value & "]"
								lsSQL = lsSQL & " ORDER BY Competencia, ideRecPgto "
								If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
									loRs11 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
								Else
									lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
									Exit Sub
								End If
								If Not loRs11.EOF Then
									'loRs11 =================================================================================
									Redim6(vDependentes, 0, 0)
									Do While Not loRs11.EOF
										RedimPreserve6(vDependentes, 0, UBound6(vDependentes, 1) + 1)
										vDependentes(UBound6(vDependentes, 1)) = New HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSaudeColetDetPlano
										
										vDependentes(UBound6(vDependentes, 1)).tpDep = If(IsNull6(loRs11.Fields("tpDep").Value), "", loRs11.Fields("tpDep").Value)
										' A dependent's CPF is sent as Empty6 when it is null or
										' empty, while the name and type fall back to an empty
										' string.
										vDependentes(UBound6(vDependentes, 1)).cpfDep = If(IsNull6(loRs11.Fields("cpfDep").Value), Empty6, If(loRs11.Fields("cpfDep").Value = "", Empty6, loRs11.Fields("cpfDep").Value))
										vDependentes(UBound6(vDependentes, 1)).nmDep = If(IsNull6(loRs11.Fields("nmDep").Value), "", loRs11.Fields("nmDep").Value)
										vDependentes(UBound6(vDependentes, 1)).dtNascto = If(IsNull6(loRs11.Fields("dtNasctoDep").Value), Empty6, CR77Lib.ESO_Valida_Data(loRs11.Fields("dtNasctoDep").Value))
										vDependentes(UBound6(vDependentes, 1)).vlrPgDep = If(IsNull6(loRs11.Fields("vlrPgDep").Value), 0, CR77Lib.ESO_Valida_Valor(loRs11.Fields("vlrPgDep").Value, 2))
										loRs11.MoveNext()
									Loop
									' The dependent list is attached only when rows were found, so
									' a plan with no dependents has no detPlano.
									vPenAlimPrestAlim(UBound6(vPenAlimPrestAlim, 1)).detPlano = vDependentes
								End If
								'fim dependentes
								
								loRs5.MoveNext()
							Loop 'loRs5
							' The plan list goes to the last element of vIdeEstabLot, that is, to
							' the last establishment built by the loRs3 loop for this
							' demonstrative.
							vIdeEstabLot(UBound6(vIdeEstabLot, 1)).infoSaudeColet = CloneArray6(vPenAlimPrestAlim)
						End If
						
						'loRs4 ==============================================================================
						'infoPerAnt
						
						lsSQL = ""
						' Earlier-period data (infoPerAnt) is read per demonstrative. Each
						' ESO_S2299_REMUN_REC_PA row is one agreement, keyed by competence,
						' chvIdentificacao and ideRecPgto.
						lsSQL = lsSQL & " SELECT * FROM ESO_S2299_REMUN_REC_PA "
						lsSQL = lsSQL & " WHERE DataGeracao = @" & loRs2.Fields("DataGeracao").Value
						lsSQL = lsSQL & " AND HoraGeracao = $[" & loRs2.Fields("HoraGeracao").Value & "]"
						lsSQL = lsSQL & " AND CodEmpresa = $[" & loRs2.Fields("CodEmpresa").Value & "]"
						lsSQL = lsSQL & " AND Competencia = %" & loRs2.Fields("Competencia").Value
						lsSQL = lsSQL & " AND chvIdentificacao = $[" & loRs2.Fields("chvIdentificacao").Value & "]"
						lsSQL = lsSQL & " AND ideRecPgto = $[" & loRs2.Fields("ideRecPgto").Value & "]"
						
						If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
							loRs4 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
						Else
							lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
							Exit Sub
						End If
						
						' All four earlier-period arrays are reset before the agreements of this
						' demonstrative are read, so data from the previous demonstrative cannot
						' carry over.
						Redim6(vADC, 0, 0)
						Redim6(vPeri, 0, 0)
						Redim6(vIdeEstabLotPA, 0, 0)
						Redim6(vDetVerbasPA, 0, 0)
						If Not loRs4.EOF Then
							Do While Not loRs4.EOF
								
								RedimPreserve6(vADC, 0, UBound6(vADC, 1) + 1)
								
								' Agreement dates go through ESO_Valida_Data and then
								' DoubleToDate6, because these fields take a date value rather
								' than the result used for the other dates.
								vADC(UBound6(vADC, 1)).dtAcConv = DoubleToDate6(If(IsNull6(loRs4.Fields("dtAcConv").Value), Empty6, CR77Lib.ESO_Valida_Data(loRs4.Fields("dtAcConv").Value)))
								vADC(UBound6(vADC, 1)).tpAcConv = If(IsNull6(loRs4.Fields("tpAcConv").Value), "", loRs4.Fields("tpAcConv").Value)
								vADC(UBound6(vADC, 1)).compAcConv = If(IsNull6(loRs4.Fields("compAcConv").Value), "", loRs4.Fields("compAcConv").Value)
								vADC(UBound6(vADC, 1)).dtEfAcConv = DoubleToDate6(If(IsNull6(loRs4.Fields("DtEfAcConv").Value), Empty6, CR77Lib.ESO_Valida_Data(loRs4.Fields("DtEfAcConv").Value)))
								vADC(UBound6(vADC, 1)).dsc = If(IsNull6(loRs4.Fields("dsc").Value), "", loRs4.Fields("dsc").Value)
								
								lsSQL = ""
								' The periods of an agreement are the distinct perRef values under
								' its ideChavePeriodo, in ascending order.
								lsSQL = lsSQL & " SELECT DISTINCT perRef FROM ESO_S2299_REMUN_REC_ITENS_PA "
								lsSQL = lsSQL & " WHERE DataGeracao = @" & loRs4.Fields("DataGeracao").Value
								lsSQL = lsSQL & " AND HoraGeracao = $[" & loRs4.Fields("HoraGeracao").Value & "]"
								lsSQL = lsSQL & " AND CodEmpresa = $[" & loRs4.Fields("CodEmpresa").Value & "]"
								lsSQL = lsSQL & " AND Competencia = %" & loRs4.Fields("Competencia").Value
								lsSQL = lsSQL & " AND chvIdentificacao = $[" & loRs4.Fields("chvIdentificacao").Value & "]"
								lsSQL = lsSQL & " AND ideChavePeriodo = $[" & loRs4.Fields("ideChavePeriodo").Value & "]"
								lsSQL = lsSQL & " ORDER BY perRef "
								If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
									loRs7 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
								Else
									lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
									Exit Sub
								End If
								
								Redim6(vPeri, 0, 0)
								If Not loRs7.EOF Then
									Do While Not loRs7.EOF
										
										RedimPreserve6(vPeri, 0, UBound6(vPeri, 1) + 1)
										vPeri(UBound6(vPeri, 1)).perRef = If(IsNull6(loRs7.Fields("perRef").Value), "", loRs7.Fields("perRef").Value)
										
										lsSQL = ""
										' For each period, the distinct establishments and
										' lotações that have items in that period form its
										' ideEstabLot list.
										lsSQL = lsSQL & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao FROM ESO_S2299_REMUN_REC_ITENS_PA "
										lsSQL = lsSQL & " WHERE DataGeracao = @" & loRs4.Fields("DataGeracao").Value
										lsSQL = lsSQL & " AND HoraGeracao = $[" & loRs4.Fields("HoraGeracao").Value & "]"
										lsSQL = lsSQL & " AND CodEmpresa = $[" & loRs4.Fields("CodEmpresa").Value & "]"
										lsSQL = lsSQL & " AND Competencia = %" & loRs4.Fields("Competencia").Value
										lsSQL = lsSQL & " AND chvIdentificacao = $[" & loRs4.Fields("chvIdentificacao").Value & "]"
										lsSQL = lsSQL & " AND ideChavePeriodo = $[" & loRs4.Fields("ideChavePeriodo").Value & "]"
										lsSQL = lsSQL & " AND perRef = $[" & loRs7.Fields("perRef").Value & "]"
										lsSQL = lsSQL & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "
										
										If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
											loRs8 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
										Else
											lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
											Exit Sub
										End If
										
										Redim6(vIdeEstabLotPA, 0, 0)
										If Not loRs8.EOF Then
											Do While Not loRs8.EOF
												
												RedimPreserve6(vIdeEstabLotPA, 0, UBound6(vIdeEstabLotPA, 1) + 1)
												vIdeEstabLotPA(UBound6(vIdeEstabLotPA, 1)).tpInsc = If(IsNull6(loRs8.Fields("ideEstabLotTpInsc").Value), 0, loRs8.Fields("ideEstabLotTpInsc").Value)
												vIdeEstabLotPA(UBound6(vIdeEstabLotPA, 1)).nrInsc = If(IsNull6(loRs8.Fields("ideEstabLotNrInsc").Value), "", loRs8.Fields("ideEstabLotNrInsc").Value)
												vIdeEstabLotPA(UBound6(vIdeEstabLotPA, 1)).codLotacao = If(IsNull6(loRs8.Fields("ideEstabLotCodLotacao").Value), "", loRs8.Fields("ideEstabLotCodLotacao").Value)
												' The agreement's grauExp and indSimples go to each of its
												' establishments; a null or zero value removes the whole
												' infoAgNocivo or infoSimples element, as in the main items.
												If Not IsNull6(loRs4.Fields("grauExp").Value) AndAlso loRs4.Fields("grauExp").Value <> 0 Then
													vIdeEstabLotPA(UBound6(vIdeEstabLotPA, 1)).infoAgNocivo.grauExp = If(IsNull6(loRs4.Fields("grauExp").Value), 0, loRs4.Fields("grauExp").Value)
												Else
													vIdeEstabLotPA(UBound6(vIdeEstabLotPA, 1)).infoAgNocivo = Nothing
												End If
												If Not IsNull6(loRs4.Fields("indSimples").Value) AndAlso loRs4.Fields("indSimples").Value <> 0 Then
													vIdeEstabLotPA(UBound6(vIdeEstabLotPA, 1)).infoSimples.indSimples = If(IsNull6(loRs4.Fields("indSimples").Value), 0, loRs4.Fields("indSimples").Value)
												Else
													vIdeEstabLotPA(UBound6(vIdeEstabLotPA, 1)).infoSimples = Nothing
												End If
												
												lsSQL = ""
												' The items of one period and establishment. The
												' filter repeats the agreement key, period and
												' establishment, so every item is nested under
												' exactly one ideEstabLot.
												lsSQL = lsSQL & " SELECT * FROM ESO_S2299_REMUN_REC_ITENS_PA "
												lsSQL = lsSQL & " WHERE DataGeracao = @" & loRs4.Fields("DataGeracao").Value
												lsSQL = lsSQL & " AND HoraGeracao = $[" & loRs4.Fields("HoraGeracao").Value & "]"
												lsSQL = lsSQL & " AND CodEmpresa = $[" & loRs4.Fields("CodEmpresa").Value & "]"
												lsSQL = lsSQL & " AND Competencia = %" & loRs4.Fields("Competencia").Value
												lsSQL = lsSQL & " AND chvIdentificacao = $[" & loRs4.Fields("chvIdentificacao").Value & "]"
												lsSQL = lsSQL & " AND ideChavePeriodo = $[" & loRs4.Fields("ideChavePeriodo").Value & "]"
												lsSQL = lsSQL & " AND perRef = $[" & loRs7.Fields("perRef").Value & "]"
												lsSQL = lsSQL & " AND ideEstabLotTpInsc = %" & loRs8.Fields("ideEstabLotTpInsc").Value
												lsSQL = lsSQL & " AND ideEstabLotNrInsc = $[" & loRs8.Fields("ideEstabLotNrInsc").Value & "]"
												lsSQL = lsSQL & " AND ideEstabLotCodLotacao = $[" & loRs8.Fields("ideEstabLotCodLotacao").Value & "]"
												lsSQL = lsSQL & " ORDER BY Competencia, chvIdentificacao, IdeChaveLocal, perRef, CodRubr "
												
												If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
													loRs12 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
												Else
													lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
													Exit Sub
												End If
												
												Redim6(vDetVerbasPA, 0, 0)
												If Not loRs12.EOF Then
													'loRs12 ==============================================================================
													Do While Not loRs12.EOF
														RedimPreserve6(vDetVerbasPA, 0, UBound6(vDetVerbasPA, 1) + 1)
														
														' Same rule as for the current-period items: a null
														' or zero quantity, factor or unit value clears its
														' Specified flag, so the value is left out.
														If Not IsNull6(loRs12.Fields("qtdRubr").Value) AndAlso loRs12.Fields("qtdRubr").Value <> 0 Then
															vDetVerbasPA(UBound6(vDetVerbasPA, 1)).qtdRubrSpecified = True
														Else
															vDetVerbasPA(UBound6(vDetVerbasPA, 1)).qtdRubrSpecified = False
														End If
														
														If Not IsNull6(loRs12.Fields("fatorRubr").Value) AndAlso loRs12.Fields("fatorRubr").Value <> 0 Then
															vDetVerbasPA(UBound6(vDetVerbasPA, 1)).fatorRubrSpecified = True
														Else
															vDetVerbasPA(UBound6(vDetVerbasPA, 1)).fatorRubrSpecified = False
														End If
														
														If Not IsNull6(loRs12.Fields("vrUnit").Value) AndAlso loRs12.Fields("vrUnit").Value <> 0 Then
															vDetVerbasPA(UBound6(vDetVerbasPA, 1)).vrUnitSpecified = True
														Else
															vDetVerbasPA(UBound6(vDetVerbasPA, 1)).vrUnitSpecified = False
														End If
														
														vDetVerbasPA(UBound6(vDetVerbasPA, 1)).codRubr = If(IsNull6(loRs12.Fields("codRubr").Value), "", loRs12.Fields("codRubr").Value)
														vDetVerbasPA(UBound6(vDetVerbasPA, 1)).ideTabRubr = If(IsNull6(loRs12.Fields("ideTabRubr").Value), "", If(loRs12.Fields("ideTabRubr").Value = "", "", loRs12.Fields("ideTabRubr").Value))
														vDetVerbasPA(UBound6(vDetVerbasPA, 1)).qtdRubr = If(IsNull6(loRs12.Fields("qtdRubr").Value), Empty6, If(loRs12.Fields("qtdRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(loRs12.Fields("qtdRubr").Value, 2)))
														vDetVerbasPA(UBound6(vDetVerbasPA, 1)).fatorRubr = If(IsNull6(loRs12.Fields("fatorRubr").Value), Empty6, If(loRs12.Fields("fatorRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(loRs12.Fields("fatorRubr").Value, 2)))
														vDetVerbasPA(UBound6(vDetVerbasPA, 1)).vrUnit = If(IsNull6(loRs12.Fields("vrUnit").Value), Empty6, If(loRs12.Fields("vrUnit").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(loRs12.Fields("vrUnit").Value, 2)))
														vDetVerbasPA(UBound6(vDetVerbasPA, 1)).vrRubr = If(IsNull6(loRs12.Fields("vrRubr").Value), Empty6, If(loRs12.Fields("vrRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(loRs12.Fields("vrRubr").Value, 2)))
														loRs12.MoveNext()
													Loop
													' The items are attached only when the establishment
													' has any, so an establishment without items keeps
													' its default detVerbas.
													vIdeEstabLotPA(UBound6(vIdeEstabLotPA, 1)).detVerbas = CloneArray6(vDetVerbasPA)
												End If
												loRs8.MoveNext()
											Loop
											' The finished establishment list is stored in the
											' period before vIdeEstabLotPA is reset for the next
											' perRef.
											vPeri(UBound6(vPeri, 1)).ideEstabLot = CloneArray6(vIdeEstabLotPA)
										End If
										loRs7.MoveNext()
										
									Loop 'loRs7
								End If
								' Each agreement receives the period list built for it before the
								' loop moves to the next agreement row.
								vADC(UBound6(vADC, 1)).idePeriodo = CloneArray6(vPeri)
								loRs4.MoveNext()
								
							Loop 'loRs4
							vADC(UBound6(vADC, 1)).idePeriodo = CloneArray6(vPeri)
							' The agreements become the demonstrative's infoPerAnt only when loRs4
							' returned rows.
							vDmDev(UBound6(vDmDev, 1)).infoPerAnt = CloneArray6(vADC)
						End If
						
						loRs2.MoveNext()
						
						'dmdev
					Loop 'loRs2
					' dmDev is set only when the event has demonstratives; otherwise
					' verbasResc.dmDev keeps the default of the new event object.
					oRegistro.EvtDeslig.infoDeslig.verbasResc.dmDev = vDmDev
				End If
				
				'procJudTrab
				lsSQL = ""
				' Court cases belong to the event as a whole, not to a demonstrative, and are
				' matched by the event's competence and chvIdentificacao.
				lsSQL = lsSQL & " SELECT * FROM ESO_S2299_REMUN_PROC_JUDICIAL "
				lsSQL = lsSQL & " WHERE DataGeracao = @" & loRs.Fields("DataGeracao").Value
				lsSQL = lsSQL & " AND HoraGeracao = $[" & loRs.Fields("HoraGeracao").Value & "]"
				lsSQL = lsSQL & " AND CodEmpresa = $[" & loRs.Fields("CodEmpresa").Value & "]"
				lsSQL = lsSQL & " AND Competencia = %" & loRs.Fields("Competencia").Value
				lsSQL = lsSQL & " AND chvIdentificacao = $[" & loRs.Fields("chvIdentificacao").Value & "]"
				If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
					loRs9 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
				Else
					lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
					Exit Sub
				End If
				'loRs9 =================================================================================
				If Not loRs9.EOF Then
					
					Redim6(vProcJudTrab, 0, 0)
					Do While Not loRs9.EOF
						
						RedimPreserve6(vProcJudTrab, 0, UBound6(vProcJudTrab, 1) + 1)
						vProcJudTrab(UBound6(vProcJudTrab, 1)).tpTrib = If(IsNull6(loRs9.Fields("ProcJudTpTrib").Value), 0, loRs9.Fields("ProcJudTpTrib").Value)
						vProcJudTrab(UBound6(vProcJudTrab, 1)).nrProcJud = If(IsNull6(loRs9.Fields("ProcJudNrProcJud").Value), "", loRs9.Fields("ProcJudNrProcJud").Value)
						vProcJudTrab(UBound6(vProcJudTrab, 1)).codSusp = If(IsNull6(loRs9.Fields("ProcJudCodSusp").Value), 0, loRs9.Fields("ProcJudCodSusp").Value)
						loRs9.MoveNext()
					Loop
					oRegistro.EvtDeslig.infoDeslig.verbasResc.procJudTrab = vProcJudTrab
				End If
				' A null or zero indMV removes the whole infoMV group. Otherwise the indicator is
				' sent, and the other-employer pay rows are added when present.
				If Not IsNull6(loRs.Fields("indMV").Value) AndAlso loRs.Fields("indMV").Value <> 0 Then
					
					oRegistro.EvtDeslig.infoDeslig.verbasResc.infoMV.indMV = If(IsNull6(loRs.Fields("indMV").Value), 0, loRs.Fields("indMV").Value)
					'=============================================================
					'remunOutrEmpr
					'=============================================================
					lsSQL = ""
					lsSQL = lsSQL & " SELECT * FROM ESO_S2299_REMUN_OUTR_REM_MV "
					lsSQL = lsSQL & " WHERE DataGeracao = @" & loRs.Fields("DataGeracao").Value
					lsSQL = lsSQL & " AND HoraGeracao = $[" & loRs.Fields("HoraGeracao").Value & "]"
					lsSQL = lsSQL & " AND CodEmpresa = $[" & loRs.Fields("CodEmpresa").Value & "]"
					lsSQL = lsSQL & " AND Competencia = %" & loRs.Fields("Competencia").Value
					lsSQL = lsSQL & " AND chvIdentificacao = $[" & loRs.Fields("chvIdentificacao").Value & "]"
					If CR77Lib.oSQL.CR_Traduz(lsSQL) Then
						loRs10 = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
					Else
						lReturn = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, , "Método: MontaSet")
						Exit Sub
					End If
					If Not loRs10.EOF Then
						'loRs10 =================================================================================
						Redim6(vRemunOutrEmpr, 0, 0)
						Do While Not loRs10.EOF
							RedimPreserve6(vRemunOutrEmpr, 0, UBound6(vRemunOutrEmpr, 1) + 1)
							vRemunOutrEmpr(UBound6(vRemunOutrEmpr, 1)) = New HGeraXML.NS_evtDeslig.EvtDesligInfoDesligVerbasRescInfoMVRemunOutrEmpr
							
							vRemunOutrEmpr(UBound6(vRemunOutrEmpr, 1)).tpInsc = If(IsNull6(loRs10.Fields("OutrRemTpInsc").Value), 0, loRs10.Fields("OutrRemTpInsc").Value)
							vRemunOutrEmpr(UBound6(vRemunOutrEmpr, 1)).nrInsc = If(IsNull6(loRs10.Fields("OutrRemNrInsc").Value), "", loRs10.Fields("OutrRemNrInsc").Value)
							vRemunOutrEmpr(UBound6(vRemunOutrEmpr, 1)).CodCateg = If(IsNull6(loRs10.Fields("CodCateg").Value), 0, loRs10.Fields("CodCateg").Value)
							vRemunOutrEmpr(UBound6(vRemunOutrEmpr, 1)).vlrRemunOE = If(IsNull6(loRs10.Fields("OutrRemVlrRemunOE").Value), 0, CR77Lib.ESO_Valida_Valor(loRs10.Fields("OutrRemVlrRemunOE").Value, 2))
							
							loRs10.MoveNext()
						Loop 'loRs10
						oRegistro.EvtDeslig.infoDeslig.verbasResc.infoMV.remunOutrEmpr = vRemunOutrEmpr
					End If
					
				Else
					
					oRegistro.EvtDeslig.infoDeslig.verbasResc.infoMV = Nothing
				End If
				
				' procCS is set to Nothing for every event, so it never appears in the generated
				' file.
				oRegistro.EvtDeslig.infoDeslig.verbasResc.procCS = Nothing
				
				' The quarantine group is sent only when an end date exists, and that date passes
				' through ESO_Valida_Data first.
				If Not IsNull6(loRs.Fields("dtFimQuar").Value) AndAlso loRs.Fields("dtFimQuar").Value <> "" Then
					oRegistro.EvtDeslig.infoDeslig.quarentena.dtFimQuar = CR77Lib.ESO_Valida_Data(loRs.Fields("dtFimQuar").Value)
				Else
					oRegistro.EvtDeslig.infoDeslig.quarentena = Nothing
				End If
				
				' For mtvDeslig "11", "12" and "13", verbasResc is removed after it was built.
				' This discards the dmDev, procJudTrab and infoMV data gathered above for this
				' event.
				If Not IsNull6(loRs.Fields("mtvDeslig").Value) AndAlso (loRs.Fields("mtvDeslig").Value = "11" Or loRs.Fields("mtvDeslig").Value = "12" Or loRs.Fields("mtvDeslig").Value = "13") Then
					
					oRegistro.EvtDeslig.infoDeslig.verbasResc = Nothing
					
				End If
				
				' This cut-off applies only when gTipoAmbAtualeSocial is 1, and only when dtDeslig
				' is a valid date.
				If gTipoAmbAtualeSocial = 1 Then 'SOMENTE PRODUCAO
					'somente gerar verbas para desligamentos a partir do início dos eventos periódicos
					If IsDate6(loRs.Fields("dtDeslig").Value) Then
						' Both dates are formatted year first so that text comparison follows date
						' order. For example, a termination on 15/07/2021 against a start of
						' 01/08/2021 compares "2021/07/15" < "2021/08/01", and verbasResc is
						' dropped.
						If Format6(loRs.Fields("dtDeslig").Value, "YYYY/MM/DD") < Format6(vdIniEvePerA, "YYYY/MM/DD") Then
							oRegistro.EvtDeslig.infoDeslig.verbasResc = Nothing
						End If
					End If
				End If
				
				'ConsigFGTS 06/08/2021
				Redim6(vConsigFGTS, 0, 0)
				
				' Payroll loan contracts are sent only when the base nrContr is filled. Slots 0 to
				' 7 are then added one by one when their own number is filled, so up to nine
				' contracts are sent and empty slots in between are skipped.
				If Not IsNull6(loRs.Fields("nrContr").Value) AndAlso loRs.Fields("nrContr").Value <> "" Then
					vConsigFGTS(UBound6(vConsigFGTS, 1)).insConsig = If(IsNull6(loRs.Fields("insConsig").Value), "", loRs.Fields("insConsig").Value)
					vConsigFGTS(UBound6(vConsigFGTS, 1)).nrContr = If(IsNull6(loRs.Fields("nrContr").Value), "", loRs.Fields("nrContr").Value)
					If Not IsNull6(loRs.Fields("nrContr0").Value) AndAlso loRs.Fields("nrContr0").Value <> "" Then
						RedimPreserve6(vConsigFGTS, 0, UBound6(vConsigFGTS, 1) + 1)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).insConsig = If(IsNull6(loRs.Fields("insConsig0").Value), "", loRs.Fields("insConsig0").Value)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).nrContr = If(IsNull6(loRs.Fields("nrContr0").Value), "", loRs.Fields("nrContr0").Value)
					End If
					If Not IsNull6(loRs.Fields("nrContr1").Value) AndAlso loRs.Fields("nrContr1").Value <> "" Then
						RedimPreserve6(vConsigFGTS, 0, UBound6(vConsigFGTS, 1) + 1)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).insConsig = If(IsNull6(loRs.Fields("insConsig1").Value), "", loRs.Fields("insConsig1").Value)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).nrContr = If(IsNull6(loRs.Fields("nrContr1").Value), "", loRs.Fields("nrContr1").Value)
					End If
					If Not IsNull6(loRs.Fields("nrContr2").Value) AndAlso loRs.Fields("nrContr2").Value <> "" Then
						RedimPreserve6(vConsigFGTS, 0, UBound6(vConsigFGTS, 1) + 1)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).insConsig = If(IsNull6(loRs.Fields("insConsig2").Value), "", loRs.Fields("insConsig2").Value)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).nrContr = If(IsNull6(loRs.Fields("nrContr2").Value), "", loRs.Fields("nrContr2").Value)
					End If
					If Not IsNull6(loRs.Fields("nrContr3").Value) AndAlso loRs.Fields("nrContr3").Value <> "" Then
						RedimPreserve6(vConsigFGTS, 0, UBound6(vConsigFGTS, 1) + 1)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).insConsig = If(IsNull6(loRs.Fields("insConsig3").Value), "", loRs.Fields("insConsig3").Value)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).nrContr = If(IsNull6(loRs.Fields("nrContr3").Value), "", loRs.Fields("nrContr3").Value)
					End If
					If Not IsNull6(loRs.Fields("nrContr4").Value) AndAlso loRs.Fields("nrContr4").Value <> "" Then
						RedimPreserve6(vConsigFGTS, 0, UBound6(vConsigFGTS, 1) + 1)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).insConsig = If(IsNull6(loRs.Fields("insConsig4").Value), "", loRs.Fields("insConsig4").Value)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).nrContr = If(IsNull6(loRs.Fields("nrContr4").Value), "", loRs.Fields("nrContr4").Value)
					End If
					If Not IsNull6(loRs.Fields("nrContr5").Value) AndAlso loRs.Fields("nrContr5").Value <> "" Then
						RedimPreserve6(vConsigFGTS, 0, UBound6(vConsigFGTS, 1) + 1)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).insConsig = If(IsNull6(loRs.Fields("insConsig5").Value), "", loRs.Fields("insConsig5").Value)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).nrContr = If(IsNull6(loRs.Fields("nrContr5").Value), "", loRs.Fields("nrContr5").Value)
					End If
					If Not IsNull6(loRs.Fields("nrContr6").Value) AndAlso loRs.Fields("nrContr6").Value <> "" Then
						RedimPreserve6(vConsigFGTS, 0, UBound6(vConsigFGTS, 1) + 1)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).insConsig = If(IsNull6(loRs.Fields("insConsig6").Value), "", loRs.Fields("insConsig6").Value)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).nrContr = If(IsNull6(loRs.Fields("nrContr6").Value), "", loRs.Fields("nrContr6").Value)
					End If
					If Not IsNull6(loRs.Fields("nrContr7").Value) AndAlso loRs.Fields("nrContr7").Value <> "" Then
						RedimPreserve6(vConsigFGTS, 0, UBound6(vConsigFGTS, 1) + 1)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).insConsig = If(IsNull6(loRs.Fields("insConsig7").Value), "", loRs.Fields("insConsig7").Value)
						vConsigFGTS(UBound6(vConsigFGTS, 1)).nrContr = If(IsNull6(loRs.Fields("nrContr7").Value), "", loRs.Fields("nrContr7").Value)
					End If
					
					oRegistro.EvtDeslig.infoDeslig.consigFGTS = vConsigFGTS
				End If
				
				' The output folder is checked for every record. If it is empty, the run stops
				' mid-batch, and records already written and flagged stay flagged. A missing
				' folder is created.
				If gCaminhoGeraXMLeSocial = "" Then
					MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
					Exit Sub
				Else
					If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
						MkDir(gCaminhoGeraXMLeSocial)
					End If
				End If
				oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
				' GerarArquivo returns zero when the file was written. Signing is attempted only
				' then, on a path built by appending "S2299_", the idEvento and ".xml" straight
				' onto the folder. The folder value therefore has to end with a path separator.
				lReturn = oGeraXML.GerarArquivo(14, oRegistro)
				If lReturn = 0 Then
					lReturnXmlDocumento = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2299_" & If(IsNull6(loRs.Fields("idEvento").Value), "", loRs.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
				End If
				'incrementando a variavel de processamento
				CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
				CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
				' The bar position is the count of records handled so far times incr; for example,
				' the third of four records gives 3 × 25 = 75.
				CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", viTotRegExp * incr)
				
				' A generation error is checked before the signing code, so a failed file is
				' reported as HGERA and its unchanged signer code is not looked at.
				If lReturn <> 0 Then
					vRetorno = False
					vTpArq = vTpArq & " " & loRs.Fields("idEvento").Value & " - HGERA " & lReturn
				ElseIf lReturnXmlDocumento <> 0 Then
					vRetorno = False
					vTpArq = vTpArq & " " & loRs.Fields("idEvento").Value & " - HASSINA " & lReturnXmlDocumento
				Else
					' The UPDATE prepared for this record runs only after both generation and
					' signing returned zero, so the Exportado flag is set only for files that
					' exist and are signed.
					CR77LibLogin.HSIS.BDConexao.Execute(lsSQLExp, , -1)
				End If
				loRs.MoveNext()
				
			Loop 'loRs
		End If
		' ENCERRANDO O OBJETO DE INDICE DE PROCESSAMENTO
		CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
		CR77Lib.oProgresso.CR_Termina()
		DoEvents6()
		' The success message and CR_f77CtrGerEventoSet for "S-2299" run only when no record
		' failed. A single failure shows the warning with the failure list, even though the other
		' records were written and flagged.
		If vRetorno = True Then
			MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
			CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-2299")
		Else
			MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vTpArq, MsgBoxStyle.Exclamation)
		End If
		
		loRs = Nothing
		
		Exit Sub
Trata_Erro: 
		' Any runtime error ends the whole run here. CR_ExibeErros shows the error number, its
		' description and the location given by Erl(); records handled before the error keep their
		' files and flags.
		lReturn = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, , "Exportação XML ambiente eSocial Lin.: " & Erl())
	End Sub
End Class
