' Builds one eSocial S-1200 remuneration XML file per worker row of the batch chosen in lstLista,
' then signs it and flags the row as exported. Header rows come from ESO_S1200_REMUN. For each
' one, child tables keyed by generation date, time, company, CPF and Competencia fill the
' late-bound evtRemun object tree. That tree holds other-employer pay, judicial processes, payment
' demonstratives with current-period establishments, items and health plans, and previous-period
' agreements. Working arrays are reset with Redim6 before each group and attached through
' CloneArray6 or by direct assignment. A single failed SQL translation ends the whole run.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS1200RemunRGPS
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Takes no arguments: the batch comes from the selected lstLista text and the company from the
	''' login session. Results show only through message boxes, the progress window and the
	''' Exportado column.
	''' </summary>
	Private Sub pGeraXML1200()
		' One working array per XML level. Each is reset with Redim6 before its group is filled
		' and then grown one slot per row. Moving or removing a reset lets entries from the
		' previous worker or establishment carry into the next one.
		Dim aRemunOutrEmpr() As HGeraXML.NS_evtRemun.EvtRemunIdeTrabalhadorInfoMVRemunOutrEmpr
		Dim aProcJudTrab() As HGeraXML.NS_evtRemun.EvtRemunIdeTrabalhadorProcJudTrab
		Dim aDmDev() As HGeraXML.NS_evtRemun.EvtRemunDmDev
		Dim aIdeEstabLot() As HGeraXML.NS_evtRemun.EvtRemunDmDevIdeEstabLot
		Dim aRemunPerApur() As HGeraXML.NS_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApur
		Dim aInfoTrabInterm() As HGeraXML.NS_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApurInfoTrabInterm
		Dim aItensRemun() As HGeraXML.NS_evtRemun.TItemRemuneracao
		Dim aInfoSaudeColet() As HGeraXML.NS_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApurInfoSaudeColet
		Dim aDetPlano() As HGeraXML.NS_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApurInfoSaudeColetDetPlano
		Dim aIdeADC() As HGeraXML.NS_evtRemun.EvtRemunDmDevIdeADC
		Dim aIdePeriodo() As HGeraXML.NS_evtRemun.EvtRemunDmDevIdeADCIdePeriodo
		Dim aIdeEstabLotPerAnt() As HGeraXML.NS_evtRemun.EvtRemunDmDevIdeADCIdePeriodoIdeEstabLot
		Dim aRemunPerAnt() As HGeraXML.NS_evtRemun.EvtRemunDmDevIdeADCIdePeriodoIdeEstabLotRemunPerAnt
		' Holds the signer's result. It is assigned only when generation returned 0, and it is
		' read only on that same path.
		Dim lRetAsn As Short
		' Progress step per worker, equal to 100 divided by the record count. For example, 8
		' records give 12.5, so after the third worker the bar shows CShort(37.5) = 38.
		Dim fPercentual As Double
		' Stays False when the batch query returns no rows. It becomes True once rows exist and
		' goes back to False on any failed worker, never returning to True. The final message
		' depends on it, so the success text appears only if every worker was generated and
		' signed.
		Dim bExportado As Boolean
		' Records whether the current establishment's first detail row qualified for infoAgNocivo.
		' It is read after the health-plan step, when the remunPerApur entry is completed.
		Dim fInfoAgNocivo As Boolean

		' Resume Next is in force only for the declarations below. The GoTo ErrorHandler after
		' them takes over for the rest of the routine.
		On Error Resume Next
		Dim ADOSQL As String = ""
		Dim rsTrab As ADODB.Recordset
		Dim rsTrabOutrRem As ADODB.Recordset
		Dim rsTrabProcJud As ADODB.Recordset
		Dim rsTrabRem As ADODB.Recordset
		Dim rsTrabRemItens As ADODB.Recordset
		Dim rsTrabRemPlSaud As ADODB.Recordset
		Dim rsOper As ADODB.Recordset
		Dim rsTrabRemPerAnt As ADODB.Recordset
		Dim rsTrabRemItensPerAnt As ADODB.Recordset
		Dim rsTrabRemItensDet As ADODB.Recordset
		Dim rsTrabRemPlSaudDet As ADODB.Recordset
		Dim rsTrabRemItensPerAntDet As ADODB.Recordset
		' Both helpers are created once and reused for every worker in the batch.
		Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
		Dim oGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
		' Declared As Object, so every member access on the tree is late bound, which Option
		' Strict Off allows. A misspelt member fails only at run time and jumps to ErrorHandler.
		Dim uEvEventoTrabalhador As Object = Nothing
		' Replaced by a New instance whenever a first detail row qualifies, so each flagged
		' establishment gets its own object.
		Dim infoAgNocivo As New HGeraXML.NS_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApurInfoAgNocivo
		Dim lRetGer As Short
		Dim sMsgGeracao As String = ""
		Dim lNroRegs As Integer
		Dim iContReg As Short
		Dim sAdicExpEsoc As String = ""
		On Error GoTo ErrorHandler

		' Without the include privilege the routine ends silently, with no message and no progress
		' window.
		If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvIncluir, 0) Then Exit Sub

		' The responsible branch comes from company eSocial parameter 1 through Val. Text that is
		' not numeric gives branch 0, and a value above the Short range raises an error into
		' ErrorHandler.
		iFilialResp = CShort(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))

		oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		' Reads the branch parameter with sequence 630 for that branch. A Retorno of 0 means the
		' lookup succeeded and its content is used.
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		If oParFil.Retorno = 0 Then
			sAdicExpEsoc = oParFil.FilConteudoParam
		Else
			' When the lookup fails, the mode falls back to "0". The whole batch is then
			' processed, including rows already flagged as exported.
			sAdicExpEsoc = "0"
		End If

		' Counts the records with the same batch keys and the same mode flag. The count only
		' drives the progress bar. With a count of 0 the step stays 0, and the bar jumps straight
		' to 100 at the end.
		lNroRegs = CR77Lib.ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_S1200_REMUN", sAdicExpEsoc)
		If lNroRegs <> 0 Then fPercentual = (100 / lNroRegs)

		'Monta Cabeçalho do S1200
		ADOSQL = ""
		' The batch keys are characters 1 to 10 and 14 to 21 of the selected list text. Each value
		' is wrapped in a marker (@, $[...], %) and the whole string is handed to CR_Traduz, which
		' yields CR_SQLGerado for execution.
		ADOSQL = ADOSQL & " SELECT * FROM " & "ESO_S1200_REMUN "
		ADOSQL = ADOSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
		ADOSQL = ADOSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
		ADOSQL = ADOSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
		ADOSQL = ADOSQL & " AND Evento = $[" & "S-1200" & "]"
		' A mode of "1" keeps only rows never exported or whose Exportado is not S. Rerunning a
		' batch in this mode therefore skips workers that already succeeded.
		If sAdicExpEsoc = "1" Then ADOSQL = ADOSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "

		' This translate-then-execute step repeats for every query below. On a translation
		' failure, error 1019 is shown and the whole routine exits. No later worker is generated,
		' and the progress window and final message are skipped.
		If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
			rsTrab = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
			Exit Sub
		End If
		'FIM Cabeçalho

		If Not rsTrab.EOF Then
			' Set before the loop so that only failures can clear it.
			bExportado = True
			iContReg = 0
			Do While Not rsTrab.EOF
				' A fresh root per worker keeps the previous worker's header, infoMV, infoComplem
				' and procJudTrab from leaking into this file.
				uEvEventoTrabalhador = New HGeraXML.NS_evtRemun.eSocial

				iContReg = iContReg + 1
				'Monta S1200
				'Monta NS_evtRemun
				'Monta IDEEVENTO
				uEvEventoTrabalhador.evtRemun.Id = If(IsNull6(rsTrab.Fields("idEvento").Value), "", rsTrab.Fields("idEvento").Value)
				' A null indRetificacao is sent as 0.
				uEvEventoTrabalhador.evtRemun.ideEvento.indRetif = If(IsNull6(rsTrab.Fields("indRetificacao").Value), 0, rsTrab.Fields("indRetificacao").Value)
				' The receipt number is sent only when indRetificacao equals 2. Otherwise nrRecibo
				' is Empty6, even if the column holds a value.
				If Not IsNull6(rsTrab.Fields("indRetificacao").Value) AndAlso rsTrab.Fields("indRetificacao").Value = 2 Then
					uEvEventoTrabalhador.evtRemun.ideEvento.nrRecibo = If(IsNull6(rsTrab.Fields("nrRecibo").Value), "", rsTrab.Fields("nrRecibo").Value)
				Else
					uEvEventoTrabalhador.evtRemun.ideEvento.nrRecibo = Empty6
				End If
				uEvEventoTrabalhador.evtRemun.ideEvento.indApuracao = If(IsNull6(rsTrab.Fields("indApuracao").Value), 0, rsTrab.Fields("indApuracao").Value)
				' perApuracao is copied as stored, with no date conversion, unlike the birth and
				' admission dates below.
				uEvEventoTrabalhador.evtRemun.ideEvento.perApur = If(IsNull6(rsTrab.Fields("perApuracao").Value), "", rsTrab.Fields("perApuracao").Value)
				uEvEventoTrabalhador.evtRemun.ideEvento.tpAmb = If(IsNull6(rsTrab.Fields("tpAmb").Value), 0, rsTrab.Fields("tpAmb").Value)
				uEvEventoTrabalhador.evtRemun.ideEvento.procEmi = If(IsNull6(rsTrab.Fields("procEmi").Value), 0, rsTrab.Fields("procEmi").Value)
				uEvEventoTrabalhador.evtRemun.ideEvento.verProc = If(IsNull6(rsTrab.Fields("verProc").Value), "", rsTrab.Fields("verProc").Value)
				'FIM IDEEVENTO

				'Monta IDEEMPREGADOR
				uEvEventoTrabalhador.evtRemun.ideEmpregador.tpInsc = If(IsNull6(rsTrab.Fields("tpInscricao").Value), 0, rsTrab.Fields("tpInscricao").Value)
				' A null nrInscricao becomes an empty string rather than Empty6, so the employer
				' number element is always filled.
				uEvEventoTrabalhador.evtRemun.ideEmpregador.nrInsc = If(IsNull6(rsTrab.Fields("nrInscricao").Value), "", rsTrab.Fields("nrInscricao").Value)
				'FIM IDEEMPREGADOR

				'Monta IDETRABALHADOR
				uEvEventoTrabalhador.evtRemun.ideTrabalhador.cpfTrab = If(IsNull6(rsTrab.Fields("cpfTrab").Value), "", rsTrab.Fields("cpfTrab").Value)
				' A null or empty NIS becomes Empty6, whereas a null cpfTrab above becomes an
				' empty string.
				uEvEventoTrabalhador.evtRemun.ideTrabalhador.nisTrab = If(IsNull6(rsTrab.Fields("nisTrab").Value), Empty6, If(rsTrab.Fields("nisTrab").Value = "", Empty6, rsTrab.Fields("nisTrab").Value))

				' infoInterm is kept only for a non-zero day count. Null or 0 removes the whole
				' node.
				If Not IsNull6(rsTrab.Fields("infQtdDiasTrabInterm").Value) AndAlso rsTrab.Fields("infQtdDiasTrabInterm").Value <> 0 Then
					uEvEventoTrabalhador.evtRemun.ideTrabalhador.infoInterm.qtdDiasInterm = rsTrab.Fields("infQtdDiasTrabInterm").Value
				Else
					uEvEventoTrabalhador.evtRemun.ideTrabalhador.infoInterm = Nothing
				End If

				'Monta Outras Remunerações de MV
				If Not IsNull6(rsTrab.Fields("indMV").Value) AndAlso rsTrab.Fields("indMV").Value <> 0 Then
					uEvEventoTrabalhador.evtRemun.ideTrabalhador.infoMV.indMV = If(IsNull6(rsTrab.Fields("indMV").Value), 0, rsTrab.Fields("indMV").Value)
					'Monta Cabeçalho do S1200_OutrRem_Rem_MV
					ADOSQL = ""
					' Other-employer rows are matched to this worker by the header's generation
					' date, time, company, CPF and Competencia.
					ADOSQL = ADOSQL & " SELECT * FROM " & "ESO_S1200_REMUN_OUTR_REM_MV "
					ADOSQL = ADOSQL & " WHERE DataGeracao = @" & rsTrab.Fields("DataGeracao").Value
					ADOSQL = ADOSQL & " AND HoraGeracao = $[" & rsTrab.Fields("HoraGeracao").Value & "]"
					ADOSQL = ADOSQL & " AND CodEmpresa = $[" & rsTrab.Fields("CodEmpresa").Value & "]"
					ADOSQL = ADOSQL & " AND CpfTrab = $[" & rsTrab.Fields("cpfTrab").Value & "]"
					ADOSQL = ADOSQL & " AND Competencia = %" & rsTrab.Fields("Competencia").Value

					If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
						rsTrabOutrRem = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
					Else
						lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
						Exit Sub
					End If
					'FIM Cabeçalho
					If Not rsTrabOutrRem.EOF Then
						' The array is reset only when rows exist. Each row then appends one slot,
						' addressed again through UBound6 on every assignment.
						Redim6(aRemunOutrEmpr, 0, 0)
						Do While Not rsTrabOutrRem.EOF
							RedimPreserve6(aRemunOutrEmpr, 0, UBound6(aRemunOutrEmpr, 1) + 1)
							aRemunOutrEmpr(UBound6(aRemunOutrEmpr, 1)) = New HGeraXML.NS_evtRemun.EvtRemunIdeTrabalhadorInfoMVRemunOutrEmpr
							'Preenche dados do sub1200_OutrRem_RemunOE
							aRemunOutrEmpr(UBound6(aRemunOutrEmpr, 1)).tpInsc = If(IsNull6(rsTrabOutrRem.Fields("OutrRemTpInsc").Value), 0, rsTrabOutrRem.Fields("OutrRemTpInsc").Value)
							aRemunOutrEmpr(UBound6(aRemunOutrEmpr, 1)).nrInsc = If(IsNull6(rsTrabOutrRem.Fields("OutrRemNrInsc").Value), "", rsTrabOutrRem.Fields("OutrRemNrInsc").Value)
							aRemunOutrEmpr(UBound6(aRemunOutrEmpr, 1)).codCateg = If(IsNull6(rsTrabOutrRem.Fields("codCateg").Value), 0, rsTrabOutrRem.Fields("codCateg").Value)
							' A null amount is sent as 0. Other amounts go through
							' ESO_Valida_Valor with argument 2, as do all money and quantity
							' fields below.
							aRemunOutrEmpr(UBound6(aRemunOutrEmpr, 1)).vlrRemunOE = If(IsNull6(rsTrabOutrRem.Fields("OutrRemVlrRemunOE").Value), 0, CR77Lib.ESO_Valida_Valor(rsTrabOutrRem.Fields("OutrRemVlrRemunOE").Value, 2))

							rsTrabOutrRem.MoveNext()
						Loop
						uEvEventoTrabalhador.evtRemun.ideTrabalhador.infoMV.remunOutrEmpr = aRemunOutrEmpr
					End If
				Else
					uEvEventoTrabalhador.evtRemun.ideTrabalhador.infoMV = Nothing
				End If

				'Monta InfoComplem
				If Not IsNull6(rsTrab.Fields("infComplNmTrab").Value) AndAlso rsTrab.Fields("infComplNmTrab").Value <> "" Then
					uEvEventoTrabalhador.evtRemun.ideTrabalhador.infoComplem.nmTrab = If(IsNull6(rsTrab.Fields("infComplNmTrab").Value), "", rsTrab.Fields("infComplNmTrab").Value)
					' A null birth date becomes Empty6. Any other value is turned into text and
					' passed to ESO_Valida_Data.
					uEvEventoTrabalhador.evtRemun.ideTrabalhador.infocomplem.dtNascto = If(IsNull6(rsTrab.Fields("infComplDtNascto").Value), Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTrab.Fields("infComplDtNascto").Value)))
					'Monta sucessaoVinc
					If Not IsNull6(rsTrab.Fields("cnpjEmpregAnt").Value) AndAlso rsTrab.Fields("cnpjEmpregAnt").Value <> "" Then
						uEvEventoTrabalhador.evtRemun.ideTrabalhador.infocomplem.sucessaoVinc.cnpjEmpregAnt = If(IsNull6(rsTrab.Fields("cnpjEmpregAnt").Value), "", rsTrab.Fields("cnpjEmpregAnt").Value)
						uEvEventoTrabalhador.evtRemun.ideTrabalhador.infocomplem.sucessaoVinc.matricAnt = If(IsNull6(rsTrab.Fields("matricAnt").Value), Empty6, If(rsTrab.Fields("matricAnt").Value = "", Empty6, rsTrab.Fields("matricAnt").Value))
						uEvEventoTrabalhador.evtRemun.ideTrabalhador.infocomplem.sucessaoVinc.dtAdm = If(IsNull6(rsTrab.Fields("dtAdm").Value), Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTrab.Fields("dtAdm").Value)))
						uEvEventoTrabalhador.evtRemun.ideTrabalhador.infocomplem.sucessaoVinc.Observacao = If(IsNull6(rsTrab.Fields("obsInfoCompl").Value), Empty6, If(rsTrab.Fields("obsInfoCompl").Value = "", Empty6, rsTrab.Fields("obsInfoCompl").Value))
					Else
						uEvEventoTrabalhador.evtRemun.ideTrabalhador.infocomplem.sucessaoVinc = Nothing
					End If
				Else
					' The child node is cleared before the parent is set to Nothing. Once
					' infocomplem is Nothing, sucessaoVinc can no longer be reached through it.
					uEvEventoTrabalhador.evtRemun.ideTrabalhador.infocomplem.sucessaoVinc = Nothing
					uEvEventoTrabalhador.evtRemun.ideTrabalhador.infocomplem = Nothing
				End If
				'FIM IDETRABALHADOR
				'FIM NS_evtRemun

				'Monta dados de ESO_S1200_REMUN_PROC_JUDICIAL
				'Monta Cabeçalho do S1200_PROC_JUDICIAL
				ADOSQL = ""
				' Judicial processes use the same five keys as the other-employer query. With no
				' rows, procJudTrab stays as the fresh root left it.
				ADOSQL = ADOSQL & " SELECT * FROM " & "ESO_S1200_REMUN_PROC_JUDICIAL "
				ADOSQL = ADOSQL & " WHERE DataGeracao = @" & rsTrab.Fields("DataGeracao").Value
				ADOSQL = ADOSQL & " AND HoraGeracao = $[" & rsTrab.Fields("HoraGeracao").Value & "]"
				ADOSQL = ADOSQL & " AND CodEmpresa = $[" & rsTrab.Fields("CodEmpresa").Value & "]"
				ADOSQL = ADOSQL & " AND CpfTrab = $[" & rsTrab.Fields("cpfTrab").Value & "]"
				ADOSQL = ADOSQL & " AND Competencia = %" & rsTrab.Fields("Competencia").Value

				If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
					rsTrabProcJud = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
				Else
					lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
					Exit Sub
				End If
				'FIM Cabeçalho
				If Not rsTrabProcJud.EOF Then
					Redim6(aProcJudTrab, 0, 0)
					Do While Not rsTrabProcJud.EOF
						RedimPreserve6(aProcJudTrab, 0, UBound6(aProcJudTrab, 1) + 1)
						aProcJudTrab(UBound6(aProcJudTrab, 1)).tpTrib = If(IsNull6(rsTrabProcJud.Fields("ProcJudTpTrib").Value), 0, rsTrabProcJud.Fields("ProcJudTpTrib").Value)
						aProcJudTrab(UBound6(aProcJudTrab, 1)).nrProcJud = If(IsNull6(rsTrabProcJud.Fields("ProcJudNrProcJud").Value), "", rsTrabProcJud.Fields("ProcJudNrProcJud").Value)
						' A null suspension code becomes 0. Any other value, including 0, passes
						' through unchanged.
						aProcJudTrab(UBound6(aProcJudTrab, 1)).codSusp = If(IsNull6(rsTrabProcJud.Fields("ProcJudCodSusp").Value), 0, If(rsTrabProcJud.Fields("ProcJudCodSusp").Value = 0, 0, rsTrabProcJud.Fields("ProcJudCodSusp").Value))
						rsTrabProcJud.MoveNext()
					Loop
					uEvEventoTrabalhador.evtRemun.ideTrabalhador.procJudTrab = aProcJudTrab
				End If
				'FIM ProcJudicial

				'Monta Cabeçalho do S1200_Recibo
				ADOSQL = ""
				' Payment demonstratives come out ordered by Competencia, cpfTrab, CodPessoa and
				' ideRecPgto. This order becomes the order of dmDev entries in the XML.
				ADOSQL = ADOSQL & " SELECT * FROM " & "ESO_S1200_REMUN_REC "
				ADOSQL = ADOSQL & " WHERE DataGeracao = @" & rsTrab.Fields("DataGeracao").Value
				ADOSQL = ADOSQL & " AND HoraGeracao = $[" & rsTrab.Fields("HoraGeracao").Value & "]"
				ADOSQL = ADOSQL & " AND CodEmpresa = $[" & rsTrab.Fields("CodEmpresa").Value & "]"
				ADOSQL = ADOSQL & " AND CpfTrab = $[" & rsTrab.Fields("cpfTrab").Value & "]"
				ADOSQL = ADOSQL & " AND Competencia = %" & rsTrab.Fields("Competencia").Value
				ADOSQL = ADOSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "

				If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
					rsTrabRem = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
				Else
					lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
					Exit Sub
				End If
				'FIM Cabeçalho
				Redim6(aDmDev, 0, 0)
				' aDmDev was reset just above. A worker with no demonstrative rows still gets its
				' dmDev assigned from that reset array.
				If Not rsTrabRem.EOF Then
					Do While Not rsTrabRem.EOF
						RedimPreserve6(aDmDev, 0, UBound6(aDmDev, 1) + 1)
						'Preenche dados do sub1200_Recibo
						aDmDev(UBound6(aDmDev, 1)).ideDmDev = If(IsNull6(rsTrabRem.Fields("ideRecPgto").Value), "", rsTrabRem.Fields("ideRecPgto").Value)
						'INFOCOMPLEMENTARES
						aDmDev(UBound6(aDmDev, 1)).codCateg = If(IsNull6(rsTrabRem.Fields("CodCateg").Value), 0, rsTrabRem.Fields("CodCateg").Value)
						' infoComplCont is kept only when a CBO code exists. A zero natAtividade
						' or qtdDiasTrab becomes Empty6 instead of 0.
						If Not IsNull6(rsTrabRem.Fields("infComplCodCBO").Value) AndAlso rsTrabRem.Fields("infComplCodCBO").Value <> "" Then
							aDmDev(UBound6(aDmDev, 1)).infoComplCont.codCBO = If(IsNull6(rsTrabRem.Fields("infComplCodCBO").Value), "", rsTrabRem.Fields("infComplCodCBO").Value)
							aDmDev(UBound6(aDmDev, 1)).infoComplCont.natAtividade = If(IsNull6(rsTrabRem.Fields("infComplNatAtividade").Value), Empty6, If(rsTrabRem.Fields("infComplNatAtividade").Value = 0, Empty6, rsTrabRem.Fields("infComplNatAtividade").Value))
							aDmDev(UBound6(aDmDev, 1)).infoComplCont.qtdDiasTrab = If(IsNull6(rsTrabRem.Fields("infComplQtdDiasTrab").Value), Empty6, If(rsTrabRem.Fields("infComplQtdDiasTrab").Value = 0, Empty6, rsTrabRem.Fields("infComplQtdDiasTrab").Value))
						Else
							aDmDev(UBound6(aDmDev, 1)).infoComplCont = Nothing
						End If
						'CABEÇALHO ITENS_REMUNERAÇÃO
						ADOSQL = ""
						' Gets the distinct combinations of establishment type, number, lotacao
						' code and qtdDiasAv for one demonstrative, identified by ideRecPgto and
						' CodPessoa. Each combination becomes one ideEstabLot entry.
						ADOSQL = ADOSQL & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao, qtdDiasAv "
						ADOSQL = ADOSQL & " FROM " & "ESO_S1200_REMUN_REC_ITENS "
						ADOSQL = ADOSQL & " WHERE DataGeracao = @" & rsTrabRem.Fields("DataGeracao").Value
						ADOSQL = ADOSQL & " AND HoraGeracao = $[" & rsTrabRem.Fields("HoraGeracao").Value & "]"
						ADOSQL = ADOSQL & " AND CodEmpresa = $[" & rsTrabRem.Fields("CodEmpresa").Value & "]"
						ADOSQL = ADOSQL & " AND CpfTrab = $[" & rsTrabRem.Fields("cpfTrab").Value & "]"
						ADOSQL = ADOSQL & " AND Competencia = %" & rsTrabRem.Fields("Competencia").Value
						ADOSQL = ADOSQL & " AND ideRecPgto = $[" & rsTrabRem.Fields("ideRecPgto").Value & "]"
						ADOSQL = ADOSQL & " AND CodPessoa = %" & rsTrabRem.Fields("CodPessoa").Value
						ADOSQL = ADOSQL & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao, qtdDiasAv"

						If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
							rsTrabRemItens = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
						Else
							lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
							Exit Sub
						End If
						' FIM CABEÇALHO ITENS-REMUNERAÇÃO

						Redim6(aIdeEstabLot, 0, 0)
						If Not rsTrabRemItens.EOF Then
							Do While Not rsTrabRemItens.EOF
								RedimPreserve6(aIdeEstabLot, 0, UBound6(aIdeEstabLot, 1) + 1)

								' The Specified flag follows the same rule as the value below:
								' null or 0 means absent. For example, qtdDiasAv 0 gives a False
								' flag and an Empty6 value.
								If Not IsNull6(rsTrabRemItens.Fields("qtdDiasAv").Value) AndAlso rsTrabRemItens.Fields("qtdDiasAv").Value <> 0 Then
									aIdeEstabLot(UBound6(aIdeEstabLot, 1)).qtdDiasAvSpecified = True
								Else
									aIdeEstabLot(UBound6(aIdeEstabLot, 1)).qtdDiasAvSpecified = False
								End If
								'Preenche ideEstabLot

								aIdeEstabLot(UBound6(aIdeEstabLot, 1)).tpInsc = If(IsNull6(rsTrabRemItens.Fields("ideEstabLotTpInsc").Value), 0, rsTrabRemItens.Fields("ideEstabLotTpInsc").Value)
								aIdeEstabLot(UBound6(aIdeEstabLot, 1)).nrInsc = If(IsNull6(rsTrabRemItens.Fields("ideEstabLotNrInsc").Value), "", rsTrabRemItens.Fields("ideEstabLotNrInsc").Value)
								aIdeEstabLot(UBound6(aIdeEstabLot, 1)).codLotacao = If(IsNull6(rsTrabRemItens.Fields("ideEstabLotCodLotacao").Value), "", rsTrabRemItens.Fields("ideEstabLotCodLotacao").Value)
								aIdeEstabLot(UBound6(aIdeEstabLot, 1)).qtdDiasAv = If(IsNull6(rsTrabRemItens.Fields("qtdDiasAv").Value), Empty6, If(rsTrabRemItens.Fields("qtdDiasAv").Value = 0, Empty6, rsTrabRemItens.Fields("qtdDiasAv").Value))
								'Monta dados de Remuneração
								'Monta Cabeçalho do S1200_Remuneração
								ADOSQL = ""
								' Item rows are filtered by the group's three establishment
								' columns but not by qtdDiasAv. They are ordered by IdeChaveLocal
								' and CodRubr within the demonstrative.
								ADOSQL = ADOSQL & " SELECT * FROM " & "ESO_S1200_REMUN_REC_ITENS "
								ADOSQL = ADOSQL & " WHERE DataGeracao = @" & rsTrabRem.Fields("DataGeracao").Value
								ADOSQL = ADOSQL & " AND HoraGeracao = $[" & rsTrabRem.Fields("HoraGeracao").Value & "]"
								ADOSQL = ADOSQL & " AND CodEmpresa = $[" & rsTrabRem.Fields("CodEmpresa").Value & "]"
								ADOSQL = ADOSQL & " AND CpfTrab = $[" & rsTrabRem.Fields("cpfTrab").Value & "]"
								ADOSQL = ADOSQL & " AND Competencia = %" & rsTrabRem.Fields("Competencia").Value
								ADOSQL = ADOSQL & " AND ideRecPgto = $[" & rsTrabRem.Fields("ideRecPgto").Value & "]"
								ADOSQL = ADOSQL & " AND CodPessoa = %" & rsTrabRem.Fields("CodPessoa").Value
								ADOSQL = ADOSQL & " AND ideEstabLotTpInsc = %" & rsTrabRemItens.Fields("ideEstabLotTpInsc").Value
								ADOSQL = ADOSQL & " AND ideEstabLotNrInsc = $[" & rsTrabRemItens.Fields("ideEstabLotNrInsc").Value & "]"
								ADOSQL = ADOSQL & " AND ideEstabLotCodLotacao = $[" & rsTrabRemItens.Fields("ideEstabLotCodLotacao").Value & "]"
								ADOSQL = ADOSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto, IdeChaveLocal, CodRubr "

								If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
									rsTrabRemItensDet = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
								Else
									lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
									Exit Sub
								End If
								' The three per-establishment buffers are cleared together, so
								' each ideEstabLot starts with empty items, conventions and
								' remunPerApur.
								Redim6(aItensRemun, 0, 0)
								Redim6(aInfoTrabInterm, 0, 0)
								Redim6(aRemunPerApur, 0, 0)
								If Not rsTrabRemItensDet.EOF Then

									' Exposure grade is judged from the first detail row only,
									' before the item loop advances the recordset. It needs a
									' non-zero grauExp and a demonstrative category whose first
									' character is not "4".
									If Not IsNull6(rsTrabRemItensDet.Fields("grauExp").Value) AndAlso rsTrabRemItensDet.Fields("grauExp").Value <> 0 Then
										If Not IsNull6(rsTrabRem.Fields("codCateg").Value) AndAlso VB.Left(rsTrabRem.Fields("codCateg").Value, 1) <> "4" Then
											infoAgNocivo = New HGeraXML.NS_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApurInfoAgNocivo
											infoAgNocivo.grauExp = If(IsNull6(rsTrabRemItensDet.Fields("grauExp").Value), 0, rsTrabRemItensDet.Fields("grauExp").Value)
											fInfoAgNocivo = True
										Else
											fInfoAgNocivo = False
										End If
									Else
										fInfoAgNocivo = False
									End If
									' Both branches append exactly one remunPerApur entry and read
									' indSimples the same way. Only the registration differs:
									' categories starting with "4" always get Empty6.
									If Not IsNull6(rsTrabRem.Fields("codCateg").Value) AndAlso VB.Left(rsTrabRem.Fields("codCateg").Value, 1) <> "4" Then
										RedimPreserve6(aRemunPerApur, 0, UBound6(aRemunPerApur, 1) + 1)
										' A registration that is null, "0" or empty becomes
										' Empty6. Any other text is sent as stored.
										aRemunPerApur(UBound6(aRemunPerApur, 1)).matricula = If(IsNull6(rsTrabRem.Fields("MatrESocial").Value), Empty6, If(rsTrabRem.Fields("MatrESocial").Value = "0", Empty6, If(rsTrabRem.Fields("MatrESocial").Value = "", Empty6, rsTrabRem.Fields("MatrESocial").Value)))
										' indSimples comes from the first detail row. Its
										' Specified flag is True only for a non-null, non-zero
										' value.
										If Not IsNull6(rsTrabRemItensDet.Fields("indSimples").Value) AndAlso rsTrabRemItensDet.Fields("indSimples").Value <> 0 Then
											aRemunPerApur(UBound6(aRemunPerApur, 1)).indSimplesSpecified = True
											aRemunPerApur(UBound6(aRemunPerApur, 1)).indSimples = If(IsNull6(rsTrabRemItensDet.Fields("indSimples").Value), Empty6, If(rsTrabRemItensDet.Fields("indSimples").Value = 0, Empty6, rsTrabRemItensDet.Fields("indSimples").Value))
										Else
											aRemunPerApur(UBound6(aRemunPerApur, 1)).indSimplesSpecified = False
										End If
									Else
										RedimPreserve6(aRemunPerApur, 0, UBound6(aRemunPerApur, 1) + 1)
										aRemunPerApur(UBound6(aRemunPerApur, 1)).matricula = Empty6

										If Not IsNull6(rsTrabRemItensDet.Fields("indSimples").Value) AndAlso rsTrabRemItensDet.Fields("indSimples").Value <> 0 Then
											aRemunPerApur(UBound6(aRemunPerApur, 1)).indSimplesSpecified = True
											aRemunPerApur(UBound6(aRemunPerApur, 1)).indSimples = If(IsNull6(rsTrabRemItensDet.Fields("indSimples").Value), Empty6, If(rsTrabRemItensDet.Fields("indSimples").Value = 0, Empty6, rsTrabRemItensDet.Fields("indSimples").Value))
										Else
											aRemunPerApur(UBound6(aRemunPerApur, 1)).indSimplesSpecified = False
										End If
									End If

									' Each of the ten convention columns codConv0 to codConv9
									' appends one infoTrabInterm entry when filled, in column
									' order. For example, if only codConv0 and codConv3 are
									' filled, two entries are added, in that order.
									If Not IsNull6(rsTrabRemItensDet.Fields("codConv0").Value) AndAlso rsTrabRemItensDet.Fields("codConv0").Value <> "" Then
										RedimPreserve6(aInfoTrabInterm, 0, UBound6(aInfoTrabInterm, 1) + 1)
										aInfoTrabInterm(UBound6(aInfoTrabInterm, 1)).codConv = If(IsNull6(rsTrabRemItensDet.Fields("codConv0").Value), "", rsTrabRemItensDet.Fields("codConv0").Value)
									End If
									If Not IsNull6(rsTrabRemItensDet.Fields("codConv1").Value) AndAlso rsTrabRemItensDet.Fields("codConv1").Value <> "" Then
										RedimPreserve6(aInfoTrabInterm, 0, UBound6(aInfoTrabInterm, 1) + 1)
										aInfoTrabInterm(UBound6(aInfoTrabInterm, 1)).codConv = If(IsNull6(rsTrabRemItensDet.Fields("codConv1").Value), "", rsTrabRemItensDet.Fields("codConv1").Value)
									End If
									If Not IsNull6(rsTrabRemItensDet.Fields("codConv2").Value) AndAlso rsTrabRemItensDet.Fields("codConv2").Value <> "" Then
										RedimPreserve6(aInfoTrabInterm, 0, UBound6(aInfoTrabInterm, 1) + 1)
										aInfoTrabInterm(UBound6(aInfoTrabInterm, 1)).codConv = If(IsNull6(rsTrabRemItensDet.Fields("codConv2").Value), "", rsTrabRemItensDet.Fields("codConv2").Value)
									End If
									If Not IsNull6(rsTrabRemItensDet.Fields("codConv3").Value) AndAlso rsTrabRemItensDet.Fields("codConv3").Value <> "" Then
										RedimPreserve6(aInfoTrabInterm, 0, UBound6(aInfoTrabInterm, 1) + 1)
										aInfoTrabInterm(UBound6(aInfoTrabInterm, 1)).codConv = If(IsNull6(rsTrabRemItensDet.Fields("codConv3").Value), "", rsTrabRemItensDet.Fields("codConv3").Value)
									End If
									If Not IsNull6(rsTrabRemItensDet.Fields("codConv4").Value) AndAlso rsTrabRemItensDet.Fields("codConv4").Value <> "" Then
										RedimPreserve6(aInfoTrabInterm, 0, UBound6(aInfoTrabInterm, 1) + 1)
										aInfoTrabInterm(UBound6(aInfoTrabInterm, 1)).codConv = If(IsNull6(rsTrabRemItensDet.Fields("codConv4").Value), "", rsTrabRemItensDet.Fields("codConv4").Value)
									End If
									If Not IsNull6(rsTrabRemItensDet.Fields("codConv5").Value) AndAlso rsTrabRemItensDet.Fields("codConv5").Value <> "" Then
										RedimPreserve6(aInfoTrabInterm, 0, UBound6(aInfoTrabInterm, 1) + 1)
										aInfoTrabInterm(UBound6(aInfoTrabInterm, 1)).codConv = If(IsNull6(rsTrabRemItensDet.Fields("codConv5").Value), "", rsTrabRemItensDet.Fields("codConv5").Value)
									End If
									If Not IsNull6(rsTrabRemItensDet.Fields("codConv6").Value) AndAlso rsTrabRemItensDet.Fields("codConv6").Value <> "" Then
										RedimPreserve6(aInfoTrabInterm, 0, UBound6(aInfoTrabInterm, 1) + 1)
										aInfoTrabInterm(UBound6(aInfoTrabInterm, 1)).codConv = If(IsNull6(rsTrabRemItensDet.Fields("codConv6").Value), "", rsTrabRemItensDet.Fields("codConv6").Value)
									End If
									If Not IsNull6(rsTrabRemItensDet.Fields("codConv7").Value) AndAlso rsTrabRemItensDet.Fields("codConv7").Value <> "" Then
										RedimPreserve6(aInfoTrabInterm, 0, UBound6(aInfoTrabInterm, 1) + 1)
										aInfoTrabInterm(UBound6(aInfoTrabInterm, 1)).codConv = If(IsNull6(rsTrabRemItensDet.Fields("codConv7").Value), "", rsTrabRemItensDet.Fields("codConv7").Value)
									End If
									If Not IsNull6(rsTrabRemItensDet.Fields("codConv8").Value) AndAlso rsTrabRemItensDet.Fields("codConv8").Value <> "" Then
										RedimPreserve6(aInfoTrabInterm, 0, UBound6(aInfoTrabInterm, 1) + 1)
										aInfoTrabInterm(UBound6(aInfoTrabInterm, 1)).codConv = If(IsNull6(rsTrabRemItensDet.Fields("codConv8").Value), "", rsTrabRemItensDet.Fields("codConv8").Value)
									End If
									If Not IsNull6(rsTrabRemItensDet.Fields("codConv9").Value) AndAlso rsTrabRemItensDet.Fields("codConv9").Value <> "" Then
										RedimPreserve6(aInfoTrabInterm, 0, UBound6(aInfoTrabInterm, 1) + 1)
										aInfoTrabInterm(UBound6(aInfoTrabInterm, 1)).codConv = If(IsNull6(rsTrabRemItensDet.Fields("codConv9").Value), "", rsTrabRemItensDet.Fields("codConv9").Value)
									End If

									' Each detail row becomes one item, and all of them attach to
									' the single remunPerApur entry appended above.
									Do While Not rsTrabRemItensDet.EOF
										RedimPreserve6(aItensRemun, 0, UBound6(aItensRemun, 1) + 1)

										' Quantity, factor and unit value each treat 0 as absent.
										' Their Specified flags and their values both follow that
										' test.
										If Not IsNull6(rsTrabRemItensDet.Fields("qtdRubr").Value) AndAlso rsTrabRemItensDet.Fields("qtdRubr").Value <> 0 Then
											aItensRemun(UBound6(aItensRemun, 1)).qtdRubrSpecified = True
										Else
											aItensRemun(UBound6(aItensRemun, 1)).qtdRubrSpecified = False
										End If

										If Not IsNull6(rsTrabRemItensDet.Fields("fatorRubr").Value) AndAlso rsTrabRemItensDet.Fields("fatorRubr").Value <> 0 Then
											aItensRemun(UBound6(aItensRemun, 1)).fatorRubrSpecified = True
										Else
											aItensRemun(UBound6(aItensRemun, 1)).fatorRubrSpecified = False
										End If

										If Not IsNull6(rsTrabRemItensDet.Fields("vrUnit").Value) AndAlso rsTrabRemItensDet.Fields("vrUnit").Value <> 0 Then
											aItensRemun(UBound6(aItensRemun, 1)).vrUnitSpecified = True
										Else
											aItensRemun(UBound6(aItensRemun, 1)).vrUnitSpecified = False
										End If
										aItensRemun(UBound6(aItensRemun, 1)).codRubr = If(IsNull6(rsTrabRemItensDet.Fields("codRubr").Value), "", rsTrabRemItensDet.Fields("codRubr").Value)

										' A null or empty rubric table id becomes an empty string
										' here. The previous-period items use Empty6 instead.
										aItensRemun(UBound6(aItensRemun, 1)).ideTabRubr = If(IsNull6(rsTrabRemItensDet.Fields("ideTabRubr").Value), "", If(rsTrabRemItensDet.Fields("ideTabRubr").Value = "", "", rsTrabRemItensDet.Fields("ideTabRubr").Value))
										aItensRemun(UBound6(aItensRemun, 1)).qtdRubr = If(IsNull6(rsTrabRemItensDet.Fields("qtdRubr").Value), Empty6, If(rsTrabRemItensDet.Fields("qtdRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsTrabRemItensDet.Fields("qtdRubr").Value, 2)))
										aItensRemun(UBound6(aItensRemun, 1)).fatorRubr = If(IsNull6(rsTrabRemItensDet.Fields("fatorRubr").Value), Empty6, If(rsTrabRemItensDet.Fields("fatorRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsTrabRemItensDet.Fields("fatorRubr").Value, 2)))
										aItensRemun(UBound6(aItensRemun, 1)).vrUnit = If(IsNull6(rsTrabRemItensDet.Fields("vrUnit").Value), Empty6, If(rsTrabRemItensDet.Fields("vrUnit").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsTrabRemItensDet.Fields("vrUnit").Value, 2)))
										' vrRubr is always sent, with null becoming 0. The other
										' three numeric fields may be omitted.
										aItensRemun(UBound6(aItensRemun, 1)).vrRubr = If(IsNull6(rsTrabRemItensDet.Fields("vrRubr").Value), 0, CR77Lib.ESO_Valida_Valor(rsTrabRemItensDet.Fields("vrRubr").Value, 2))
										rsTrabRemItensDet.MoveNext()
									Loop
									' The item buffer is reset for the next establishment, so the
									' result is attached through CloneArray6.
									aRemunPerApur(UBound6(aRemunPerApur, 1)).itensRemun = CloneArray6(aItensRemun, False)
								End If

								'Plano de Saúde
								ADOSQL = ""
								' Health-plan operators are matched to the current demonstrative
								' and establishment group. The list is only reset when rows exist.
								ADOSQL = ADOSQL & " SELECT * FROM " & "ESO_S1200_REMUN_REC_PLSAUOP "
								ADOSQL = ADOSQL & " WHERE DataGeracao = @" & rsTrabRem.Fields("DataGeracao").Value
								ADOSQL = ADOSQL & " AND HoraGeracao = $[" & rsTrabRem.Fields("HoraGeracao").Value & "]"
								ADOSQL = ADOSQL & " AND CodEmpresa = $[" & rsTrabRem.Fields("CodEmpresa").Value & "]"
								ADOSQL = ADOSQL & " AND CpfTrab = $[" & rsTrabRem.Fields("cpfTrab").Value & "]"
								ADOSQL = ADOSQL & " AND Competencia = %" & rsTrabRem.Fields("Competencia").Value
								ADOSQL = ADOSQL & " AND ideRecPgto = $[" & rsTrabRem.Fields("ideRecPgto").Value & "]"
								ADOSQL = ADOSQL & " AND CodPessoa = %" & rsTrabRem.Fields("CodPessoa").Value
								ADOSQL = ADOSQL & " AND ideEstabLotTpInsc = %" & rsTrabRemItens.Fields("ideEstabLotTpInsc").Value
								ADOSQL = ADOSQL & " AND ideEstabLotNrInsc = $[" & rsTrabRemItens.Fields("ideEstabLotNrInsc").Value & "]"
								ADOSQL = ADOSQL & " AND ideEstabLotCodLotacao = $[" & rsTrabRemItens.Fields("ideEstabLotCodLotacao").Value & "]"
								ADOSQL = ADOSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "

								If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
									rsTrabRemPlSaud = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
								Else
									lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
									Exit Sub
								End If

								If Not rsTrabRemPlSaud.EOF Then
									Redim6(aInfoSaudeColet, 0, 0)
									Do While Not rsTrabRemPlSaud.EOF
										RedimPreserve6(aInfoSaudeColet, 0, UBound6(aInfoSaudeColet, 1) + 1)
										aInfoSaudeColet(UBound6(aInfoSaudeColet, 1)) = New HGeraXML.NS_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApurInfoSaudeColet
										' A null operator CNPJ or ANS registration becomes an
										' empty string. A null amount paid for the holder becomes
										' 0.
										aInfoSaudeColet(UBound6(aInfoSaudeColet, 1)).cnpjOper = If(IsNull6(rsTrabRemPlSaud.Fields("cnpjOper").Value), "", rsTrabRemPlSaud.Fields("cnpjOper").Value)
										aInfoSaudeColet(UBound6(aInfoSaudeColet, 1)).regANS = If(IsNull6(rsTrabRemPlSaud.Fields("regANS").Value), "", rsTrabRemPlSaud.Fields("regANS").Value)
										aInfoSaudeColet(UBound6(aInfoSaudeColet, 1)).vrPgTit = If(IsNull6(rsTrabRemPlSaud.Fields("vrPgTit").Value), 0, CR77Lib.ESO_Valida_Valor(rsTrabRemPlSaud.Fields("vrPgTit").Value, 2))

										ADOSQL = ""
										' Dependant rows use key values read from the plan row
										' itself, narrowed to this operator's cnpjOper.
										ADOSQL = ADOSQL & " SELECT * FROM " & "ESO_S1200_REMUN_REC_PLSAUOPDP "
										ADOSQL = ADOSQL & " WHERE DataGeracao = @" & rsTrabRemPlSaud.Fields("DataGeracao").Value
										ADOSQL = ADOSQL & " AND HoraGeracao = $[" & rsTrabRemPlSaud.Fields("HoraGeracao").Value & "]"
										ADOSQL = ADOSQL & " AND CodEmpresa = $[" & rsTrabRemPlSaud.Fields("CodEmpresa").Value & "]"
										ADOSQL = ADOSQL & " AND CpfTrab = $[" & rsTrabRemPlSaud.Fields("cpfTrab").Value & "]"
										ADOSQL = ADOSQL & " AND Competencia = %" & rsTrabRemPlSaud.Fields("Competencia").Value
										ADOSQL = ADOSQL & " AND CodPessoa = %" & rsTrabRemPlSaud.Fields("CodPessoa").Value
										ADOSQL = ADOSQL & " AND ideEstabLotTpInsc = %" & rsTrabRemPlSaud.Fields("ideEstabLotTpInsc").Value
										ADOSQL = ADOSQL & " AND ideEstabLotNrInsc = $[" & rsTrabRemPlSaud.Fields("ideEstabLotNrInsc").Value & "]"
										ADOSQL = ADOSQL & " AND ideEstabLotCodLotacao = $[" & rsTrabRemPlSaud.Fields("ideEstabLotCodLotacao").Value & "]"
										ADOSQL = ADOSQL & " AND cnpjOper = $[" & rsTrabRemPlSaud.Fields("cnpjOper").Value & "]"
										ADOSQL = ADOSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "

										If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
											rsOper = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
										Else
											lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
											Exit Sub
										End If

										Redim6(aDetPlano, 0, 0)
										If Not rsOper.EOF Then
											Do While Not rsOper.EOF
												RedimPreserve6(aDetPlano, 0, UBound6(aDetPlano, 1) + 1)
												aDetPlano(UBound6(aDetPlano, 1)) = New HGeraXML.NS_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApurInfoSaudeColetDetPlano
												aDetPlano(UBound6(aDetPlano, 1)).tpDep = If(IsNull6(rsOper.Fields("tpDep").Value), "", rsOper.Fields("tpDep").Value)
												aDetPlano(UBound6(aDetPlano, 1)).cpfDep = If(IsNull6(rsOper.Fields("cpfDep").Value), Empty6, If(rsOper.Fields("cpfDep").Value = "", Empty6, rsOper.Fields("cpfDep").Value))
												aDetPlano(UBound6(aDetPlano, 1)).nmDep = If(IsNull6(rsOper.Fields("nmDep").Value), "", rsOper.Fields("nmDep").Value)
												' A null birth date is turned into text first, so
												' ESO_Valida_Data always receives a string.
												aDetPlano(UBound6(aDetPlano, 1)).dtNascto = CR77Lib.ESO_Valida_Data(CStr(If(IsNull6(rsOper.Fields("dtNasctoDep").Value), Empty6, rsOper.Fields("dtNasctoDep").Value)))
												aDetPlano(UBound6(aDetPlano, 1)).vlrPgDep = If(IsNull6(rsOper.Fields("vlrPgDep").Value), 0, CR77Lib.ESO_Valida_Valor(rsOper.Fields("vlrPgDep").Value, 2))
												rsOper.MoveNext()
											Loop
											' detPlano is set only when the operator has
											' dependants. Otherwise that operator entry carries no
											' dependant list.
											aInfoSaudeColet(UBound6(aInfoSaudeColet, 1)).detPlano = aDetPlano
										End If
										rsTrabRemPlSaud.MoveNext()
									Loop
									' Attached only when operators exist. A previous
									' establishment's aInfoSaudeColet is never attached to this
									' one, because the assignment sits inside the EOF check.
									aRemunPerApur(UBound6(aRemunPerApur, 1)).infoSaudeColet = CloneArray6(aInfoSaudeColet, False)
								End If
								' The flag set from the first detail row decides whether this
								' entry carries an exposure node.
								If fInfoAgNocivo Then
									aRemunPerApur(UBound6(aRemunPerApur, 1)).infoAgNocivo = infoAgNocivo
								Else
									aRemunPerApur(UBound6(aRemunPerApur, 1)).infoAgNocivo = Nothing
								End If
								' Convention entries are attached even when none were added,
								' through the array reset at the start of the group.
								aRemunPerApur(UBound6(aRemunPerApur, 1)).infoTrabInterm = CloneArray6(aInfoTrabInterm, False)
								' aRemunPerApur holds the single entry built for this
								' establishment and is cleared before the next group.
								aIdeEstabLot(UBound6(aIdeEstabLot, 1)).remunPerApur = CloneArray6(aRemunPerApur, False)
								rsTrabRemItens.MoveNext()
							Loop
							' infoPerApur is set only when at least one establishment group exists
							' for the demonstrative.
							aDmDev(UBound6(aDmDev, 1)).infoPerApur = CloneArray6(aIdeEstabLot, False)
						End If

						'Monta dados de ESO_S1200_REMUN_REC_PA
						'Monta Cabeçalho do S1200_Remuneração
						ADOSQL = ""
						' Previous-period agreements combine header keys from rsTrab with
						' ideRecPgto and CodPessoa from the current demonstrative. Each row
						' becomes one ideADC entry.
						ADOSQL = ADOSQL & " SELECT * FROM " & "ESO_S1200_REMUN_REC_PA "
						ADOSQL = ADOSQL & " WHERE DataGeracao = @" & rsTrab.Fields("DataGeracao").Value
						ADOSQL = ADOSQL & " AND HoraGeracao = $[" & rsTrab.Fields("HoraGeracao").Value & "]"
						ADOSQL = ADOSQL & " AND CodEmpresa = $[" & rsTrab.Fields("CodEmpresa").Value & "]"
						ADOSQL = ADOSQL & " AND CpfTrab = $[" & rsTrab.Fields("cpfTrab").Value & "]"
						ADOSQL = ADOSQL & " AND Competencia = %" & rsTrab.Fields("Competencia").Value
						ADOSQL = ADOSQL & " AND ideRecPgto = $[" & rsTrabRem.Fields("ideRecPgto").Value & "]"
						ADOSQL = ADOSQL & " AND CodPessoa = %" & rsTrabRem.Fields("CodPessoa").Value
						ADOSQL = ADOSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "

						If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
							rsTrabRemPerAnt = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
						Else
							lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
							Exit Sub
						End If
						' All previous-period buffers are reset per demonstrative. aItensRemun is
						' cleared here because the current-period section above also uses it.
						Redim6(aIdeADC, 0, 0)
						Redim6(aRemunPerAnt, 0, 0)
						Redim6(aIdePeriodo, 0, 0)
						Redim6(aIdeEstabLotPerAnt, 0, 0)
						Redim6(aItensRemun, 0, 0)
						If Not rsTrabRemPerAnt.EOF Then
							Do While Not rsTrabRemPerAnt.EOF
								RedimPreserve6(aIdeADC, 0, UBound6(aIdeADC, 1) + 1)
								'Preenche dados do sub1200_Remuneração
								If IsDate6(rsTrabRemPerAnt.Fields("dtAcConv").Value) Then
									aIdeADC(UBound6(aIdeADC, 1)).dtAcConvSpecified = True
									aIdeADC(UBound6(aIdeADC, 1)).dtAcConv = DoubleToDate6(If(IsNull6(rsTrabRemPerAnt.Fields("dtAcConv").Value), Empty6, If(CStr(rsTrabRemPerAnt.Fields("dtAcConv").Value) = "", Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTrabRemPerAnt.Fields("dtAcConv").Value)))))
								Else
									aIdeADC(UBound6(aIdeADC, 1)).dtAcConvSpecified = False
								End If
								aIdeADC(UBound6(aIdeADC, 1)).tpAcConv = If(IsNull6(rsTrabRemPerAnt.Fields("tpAcConv").Value), "", rsTrabRemPerAnt.Fields("tpAcConv").Value)
								aIdeADC(UBound6(aIdeADC, 1)).compAcConv = If(IsNull6(rsTrabRemPerAnt.Fields("compAcConv").Value), "", rsTrabRemPerAnt.Fields("compAcConv").Value)
								' The effective date is considered only for a non-null tpAcConv
								' other than "F". For "F" or null, its Specified flag stays False
								' whatever the column holds.
								If Not IsNull6(rsTrabRemPerAnt.Fields("tpAcConv").Value) AndAlso rsTrabRemPerAnt.Fields("tpAcConv").Value <> "F" Then
									If IsDate6(rsTrabRemPerAnt.Fields("DtEfAcConv").Value) Then
										aIdeADC(UBound6(aIdeADC, 1)).dtEfAcConvSpecified = True
										aIdeADC(UBound6(aIdeADC, 1)).dtEfAcConv = DoubleToDate6(If(IsNull6(rsTrabRemPerAnt.Fields("DtEfAcConv").Value), Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTrabRemPerAnt.Fields("DtEfAcConv").Value))))
									Else
										aIdeADC(UBound6(aIdeADC, 1)).dtEfAcConvSpecified = False
									End If
								Else
									aIdeADC(UBound6(aIdeADC, 1)).dtEfAcConvSpecified = False
								End If
								aIdeADC(UBound6(aIdeADC, 1)).dsc = If(IsNull6(rsTrabRemPerAnt.Fields("dsc").Value), "", rsTrabRemPerAnt.Fields("dsc").Value)
								' A null remunSuc is sent as "N".
								aIdeADC(UBound6(aIdeADC, 1)).remunSuc = If(IsNull6(rsTrabRemPerAnt.Fields("remunSuc").Value), "N", rsTrabRemPerAnt.Fields("remunSuc").Value)

								'Monta CHAVE PERIODOS -ESO_S1200_REMUN_REC_ITENS_PA
								ADOSQL = ""
								' Gets the distinct reference periods linked to this agreement
								' through ideChavePeriodo, ordered by perRef. Each period becomes
								' one idePeriodo entry.
								ADOSQL = ADOSQL & " SELECT DISTINCT perRef FROM " & "ESO_S1200_REMUN_REC_ITENS_PA "
								ADOSQL = ADOSQL & " WHERE DataGeracao = @" & rsTrabRemPerAnt.Fields("DataGeracao").Value
								ADOSQL = ADOSQL & " AND HoraGeracao = $[" & rsTrabRemPerAnt.Fields("HoraGeracao").Value & "]"
								ADOSQL = ADOSQL & " AND CodEmpresa = $[" & rsTrabRemPerAnt.Fields("CodEmpresa").Value & "]"
								ADOSQL = ADOSQL & " AND CpfTrab = $[" & rsTrabRemPerAnt.Fields("cpfTrab").Value & "]"
								ADOSQL = ADOSQL & " AND Competencia = %" & rsTrabRemPerAnt.Fields("Competencia").Value
								ADOSQL = ADOSQL & " AND ideChavePeriodo = $[" & rsTrabRemPerAnt.Fields("ideChavePeriodo").Value & "]"
								ADOSQL = ADOSQL & " AND CodPessoa = %" & rsTrabRemPerAnt.Fields("CodPessoa").Value
								ADOSQL = ADOSQL & " ORDER BY perRef "

								If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
									rsTrabRemItensPerAnt = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
								Else
									lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
									Exit Sub
								End If
								Redim6(aIdePeriodo, 0, 0)
								If Not rsTrabRemItensPerAnt.EOF Then
									Do While Not rsTrabRemItensPerAnt.EOF
										RedimPreserve6(aIdePeriodo, 0, UBound6(aIdePeriodo, 1) + 1)
										aIdePeriodo(UBound6(aIdePeriodo, 1)).perRef = If(IsNull6(rsTrabRemItensPerAnt.Fields("perRef").Value), "", rsTrabRemItensPerAnt.Fields("perRef").Value)
										'CABEÇALHO ITENS-REMUNERAÇÃO
										ADOSQL = ""
										' Gets the distinct establishments for one reference
										' period into rsTrabRemPlSaudDet. That recordset holds
										' establishment keys here, not health-plan data.
										ADOSQL = ADOSQL & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "
										ADOSQL = ADOSQL & " FROM " & "ESO_S1200_REMUN_REC_ITENS_PA "
										ADOSQL = ADOSQL & " WHERE DataGeracao = @" & rsTrabRemPerAnt.Fields("DataGeracao").Value
										ADOSQL = ADOSQL & " AND HoraGeracao = $[" & rsTrabRemPerAnt.Fields("HoraGeracao").Value & "]"
										ADOSQL = ADOSQL & " AND CodEmpresa = $[" & rsTrabRemPerAnt.Fields("CodEmpresa").Value & "]"
										ADOSQL = ADOSQL & " AND CpfTrab = $[" & rsTrabRemPerAnt.Fields("cpfTrab").Value & "]"
										ADOSQL = ADOSQL & " AND Competencia = %" & rsTrabRemPerAnt.Fields("Competencia").Value
										ADOSQL = ADOSQL & " AND ideChavePeriodo = $[" & rsTrabRemPerAnt.Fields("ideChavePeriodo").Value & "]"
										ADOSQL = ADOSQL & " AND CodPessoa = %" & rsTrabRemPerAnt.Fields("CodPessoa").Value
										ADOSQL = ADOSQL & " AND perRef = $[" & rsTrabRemItensPerAnt.Fields("perRef").Value & "]"
										ADOSQL = ADOSQL & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "

										If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
											rsTrabRemPlSaudDet = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
										Else
											lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
											Exit Sub
										End If
										' FIM CABEÇALHO ITENS-REMUNERAÇÃO

										Redim6(aIdeEstabLotPerAnt, 0, 0)
										If Not rsTrabRemPlSaudDet.EOF Then
											Do While Not rsTrabRemPlSaudDet.EOF
												RedimPreserve6(aIdeEstabLotPerAnt, 0, UBound6(aIdeEstabLotPerAnt, 1) + 1)
												' Cleared for each establishment, so each
												' previous-period ideEstabLot carries exactly one
												' remunPerAnt entry.
												Redim6(aRemunPerAnt, 0, 0)
												'Preenche ideEstabLot
												aIdeEstabLotPerAnt(UBound6(aIdeEstabLotPerAnt, 1)).tpInsc = If(IsNull6(rsTrabRemPlSaudDet.Fields("ideEstabLotTpInsc").Value), 0, rsTrabRemPlSaudDet.Fields("ideEstabLotTpInsc").Value)
												aIdeEstabLotPerAnt(UBound6(aIdeEstabLotPerAnt, 1)).nrInsc = If(IsNull6(rsTrabRemPlSaudDet.Fields("ideEstabLotNrInsc").Value), "", rsTrabRemPlSaudDet.Fields("ideEstabLotNrInsc").Value)
												aIdeEstabLotPerAnt(UBound6(aIdeEstabLotPerAnt, 1)).codLotacao = If(IsNull6(rsTrabRemPlSaudDet.Fields("ideEstabLotCodLotacao").Value), "", rsTrabRemPlSaudDet.Fields("ideEstabLotCodLotacao").Value)
												' Category, registration and indSimples are read
												' from the agreement row rather than the item rows.
												' The rule is the same as the current period: a
												' category starting with "4" gets an Empty6
												' registration.
												If Not IsNull6(rsTrabRemPerAnt.Fields("codCateg").Value) AndAlso VB.Left(rsTrabRemPerAnt.Fields("codCateg").Value, 1) <> "4" Then
													RedimPreserve6(aRemunPerAnt, 0, UBound6(aRemunPerAnt, 1) + 1)
													aRemunPerAnt(UBound6(aRemunPerAnt, 1)).matricula = If(IsNull6(rsTrabRemPerAnt.Fields("MatrESocial").Value), Empty6, If(rsTrabRemPerAnt.Fields("MatrESocial").Value = "", Empty6, If(rsTrabRemPerAnt.Fields("MatrESocial").Value = "0", Empty6, rsTrabRemPerAnt.Fields("MatrESocial").Value)))
													If Not IsNull6(rsTrabRemPerAnt.Fields("indSimples").Value) AndAlso rsTrabRemPerAnt.Fields("indSimples").Value <> 0 Then
														aRemunPerAnt(UBound6(aRemunPerAnt, 1)).indSimplesSpecified = True
														aRemunPerAnt(UBound6(aRemunPerAnt, 1)).indSimples = If(IsNull6(rsTrabRemPerAnt.Fields("indSimples").Value), Empty6, If(rsTrabRemPerAnt.Fields("indSimples").Value = 0, Empty6, rsTrabRemPerAnt.Fields("indSimples").Value))
													Else
														aRemunPerAnt(UBound6(aRemunPerAnt, 1)).indSimplesSpecified = False
													End If
												Else
													RedimPreserve6(aRemunPerAnt, 0, UBound6(aRemunPerAnt, 1) + 1)
													aRemunPerAnt(UBound6(aRemunPerAnt, 1)).matricula = Empty6
													If Not IsNull6(rsTrabRemPerAnt.Fields("indSimples").Value) AndAlso rsTrabRemPerAnt.Fields("indSimples").Value <> 0 Then
														aRemunPerAnt(UBound6(aRemunPerAnt, 1)).indSimplesSpecified = True
														aRemunPerAnt(UBound6(aRemunPerAnt, 1)).indSimples = If(IsNull6(rsTrabRemPerAnt.Fields("indSimples").Value), Empty6, If(rsTrabRemPerAnt.Fields("indSimples").Value = 0, Empty6, rsTrabRemPerAnt.Fields("indSimples").Value))
													Else
														aRemunPerAnt(UBound6(aRemunPerAnt, 1)).indSimplesSpecified = False
													End If
												End If

												'Monta dados de Itens-Remuneração
												ADOSQL = ""
												' Items are narrowed by agreement key, period and
												' establishment. They are ordered so that CodRubr is
												' the last sort key.
												ADOSQL = ADOSQL & " SELECT * "
												ADOSQL = ADOSQL & " FROM " & "ESO_S1200_REMUN_REC_ITENS_PA "
												ADOSQL = ADOSQL & " WHERE DataGeracao = @" & rsTrabRemPerAnt.Fields("DataGeracao").Value
												ADOSQL = ADOSQL & " AND HoraGeracao = $[" & rsTrabRemPerAnt.Fields("HoraGeracao").Value & "]"
												ADOSQL = ADOSQL & " AND CodEmpresa = $[" & rsTrabRemPerAnt.Fields("CodEmpresa").Value & "]"
												ADOSQL = ADOSQL & " AND CpfTrab = $[" & rsTrabRemPerAnt.Fields("cpfTrab").Value & "]"
												ADOSQL = ADOSQL & " AND Competencia = %" & rsTrabRemPerAnt.Fields("Competencia").Value
												ADOSQL = ADOSQL & " AND ideChavePeriodo = $[" & rsTrabRemPerAnt.Fields("ideChavePeriodo").Value & "]"
												ADOSQL = ADOSQL & " AND CodPessoa = %" & rsTrabRemPerAnt.Fields("CodPessoa").Value
												ADOSQL = ADOSQL & " AND perRef = $[" & rsTrabRemItensPerAnt.Fields("perRef").Value & "]"
												ADOSQL = ADOSQL & " AND ideEstabLotTpInsc = %" & rsTrabRemPlSaudDet.Fields("ideEstabLotTpInsc").Value
												ADOSQL = ADOSQL & " AND ideEstabLotNrInsc = $[" & rsTrabRemPlSaudDet.Fields("ideEstabLotNrInsc").Value & "]"
												ADOSQL = ADOSQL & " AND ideEstabLotCodLotacao = $[" & rsTrabRemPlSaudDet.Fields("ideEstabLotCodLotacao").Value & "]"
												ADOSQL = ADOSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, IdeChaveLocal, perRef, CodRubr "

												If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
													rsTrabRemItensPerAntDet = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
												Else
													lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
													Exit Sub
												End If
												Redim6(aItensRemun, 0, 0)
												If Not rsTrabRemItensPerAntDet.EOF Then
													Do While Not rsTrabRemItensPerAntDet.EOF

														RedimPreserve6(aItensRemun, 0, UBound6(aItensRemun, 1) + 1)

														If Not IsNull6(rsTrabRemItensPerAntDet.Fields("qtdRubr").Value) AndAlso rsTrabRemItensPerAntDet.Fields("qtdRubr").Value <> 0 Then
															aItensRemun(UBound6(aItensRemun, 1)).qtdRubrSpecified = True
														Else
															aItensRemun(UBound6(aItensRemun, 1)).qtdRubrSpecified = False
														End If

														If Not IsNull6(rsTrabRemItensPerAntDet.Fields("fatorRubr").Value) AndAlso rsTrabRemItensPerAntDet.Fields("fatorRubr").Value <> 0 Then
															aItensRemun(UBound6(aItensRemun, 1)).fatorRubrSpecified = True
														Else
															aItensRemun(UBound6(aItensRemun, 1)).fatorRubrSpecified = False
														End If

														If Not IsNull6(rsTrabRemItensPerAntDet.Fields("vrUnit").Value) AndAlso rsTrabRemItensPerAntDet.Fields("vrUnit").Value <> 0 Then
															aItensRemun(UBound6(aItensRemun, 1)).vrUnitSpecified = True
														Else
															aItensRemun(UBound6(aItensRemun, 1)).vrUnitSpecified = False
														End If
														aItensRemun(UBound6(aItensRemun, 1)).codRubr = If(IsNull6(rsTrabRemItensPerAntDet.Fields("codRubr").Value), "", rsTrabRemItensPerAntDet.Fields("codRubr").Value)
														' A null or empty rubric table id becomes Empty6
														' here, unlike the empty string used for
														' current-period items.
														aItensRemun(UBound6(aItensRemun, 1)).ideTabRubr = If(IsNull6(rsTrabRemItensPerAntDet.Fields("ideTabRubr").Value), Empty6, If(rsTrabRemItensPerAntDet.Fields("ideTabRubr").Value = "", Empty6, rsTrabRemItensPerAntDet.Fields("ideTabRubr").Value))
														aItensRemun(UBound6(aItensRemun, 1)).qtdRubr = If(IsNull6(rsTrabRemItensPerAntDet.Fields("qtdRubr").Value), Empty6, If(rsTrabRemItensPerAntDet.Fields("qtdRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsTrabRemItensPerAntDet.Fields("qtdRubr").Value, 2)))
														aItensRemun(UBound6(aItensRemun, 1)).fatorRubr = If(IsNull6(rsTrabRemItensPerAntDet.Fields("fatorRubr").Value), Empty6, If(rsTrabRemItensPerAntDet.Fields("fatorRubr").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsTrabRemItensPerAntDet.Fields("fatorRubr").Value, 2)))
														aItensRemun(UBound6(aItensRemun, 1)).vrUnit = If(IsNull6(rsTrabRemItensPerAntDet.Fields("vrUnit").Value), Empty6, If(rsTrabRemItensPerAntDet.Fields("vrUnit").Value = 0, Empty6, CR77Lib.ESO_Valida_Valor(rsTrabRemItensPerAntDet.Fields("vrUnit").Value, 2)))
														aItensRemun(UBound6(aItensRemun, 1)).vrRubr = If(IsNull6(rsTrabRemItensPerAntDet.Fields("vrRubr").Value), 0, CR77Lib.ESO_Valida_Valor(rsTrabRemItensPerAntDet.Fields("vrRubr").Value, 2))
														' The exposure node is rewritten on every item row,
														' so the last row decides. For example, if an
														' earlier row has grauExp 2 and the final row has 0,
														' the node ends as Nothing.
														If Not IsNull6(rsTrabRemItensPerAntDet.Fields("grauExp").Value) AndAlso rsTrabRemItensPerAntDet.Fields("grauExp").Value <> 0 Then
															If Not IsNull6(rsTrabRemPerAnt.Fields("codCateg").Value) AndAlso VB.Left(rsTrabRemPerAnt.Fields("codCateg").Value, 1) <> "4" Then
																aRemunPerAnt(UBound6(aRemunPerAnt, 1)).infoAgNocivo = New HGeraXML.NS_evtRemun.EvtRemunDmDevIdeADCIdePeriodoIdeEstabLotRemunPerAntInfoAgNocivo
																aRemunPerAnt(UBound6(aRemunPerAnt, 1)).infoAgNocivo.grauExp = If(IsNull6(rsTrabRemItensPerAntDet.Fields("grauExp").Value), 0, rsTrabRemItensPerAntDet.Fields("grauExp").Value)
															Else
																aRemunPerAnt(UBound6(aRemunPerAnt, 1)).infoAgNocivo = Nothing
															End If
														Else
															aRemunPerAnt(UBound6(aRemunPerAnt, 1)).infoAgNocivo = Nothing
														End If
														rsTrabRemItensPerAntDet.MoveNext()
													Loop
													' Items are attached only when rows exist. The entry
													' otherwise keeps the registration and indSimples
													' without itensRemun.
													aRemunPerAnt(UBound6(aRemunPerAnt, 1)).itensRemun = CloneArray6(aItensRemun, False)
												End If
												aIdeEstabLotPerAnt(UBound6(aIdeEstabLotPerAnt, 1)).remunPerAnt = CloneArray6(aRemunPerAnt, False)
												rsTrabRemPlSaudDet.MoveNext()
											Loop
											' ideEstabLot is set on the period only when
											' establishments exist for that perRef.
											aIdePeriodo(UBound6(aIdePeriodo, 1)).ideEstabLot = CloneArray6(aIdeEstabLotPerAnt, False)
										End If
										rsTrabRemItensPerAnt.MoveNext()
									Loop
								End If

								' Assigned even when no periods were found, through the reset
								' array.
								aIdeADC(UBound6(aIdeADC, 1)).idePeriodo = CloneArray6(aIdePeriodo, False)
								rsTrabRemPerAnt.MoveNext()
							Loop
							' infoPerAnt is set only when agreement rows exist for the
							' demonstrative.
							aDmDev(UBound6(aDmDev, 1)).infoPerAnt = CloneArray6(aIdeADC, False)
						End If

						rsTrabRem.MoveNext()
					Loop
				End If
				' The demonstratives are attached after all of them are complete.
				uEvEventoTrabalhador.evtRemun.dmDev = aDmDev
				'FIM Remuneração

				' Gera XML
				If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
					MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
					Exit Sub
				End If
				' The folder is created when Dir6 finds no directory at the configured path.
				If Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
					MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
				End If
				oGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
				' A return of 0 is taken as success. Any other value skips signing and is reported
				' under HGERA.
				lRetGer = oGeraXML.GerarArquivo(28, uEvEventoTrabalhador)
				' Assina XML
				If lRetGer = 0 Then
					' The file name is built by appending directly to the configured folder. The
					' folder needs its trailing separator, and the name must match the file
					' GerarArquivo writes for the signer to find it.
					lRetAsn = oAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1200_" & If(IsNull6(rsTrab.Fields("idEvento").Value), "", rsTrab.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
				End If
				CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
				CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
				' Progress is updated after each worker, using the worker count times the step.
				CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(iContReg * fPercentual))

				' Each failure appends its idEvento, the component and the code to sMsgGeracao,
				' for example " <idEvento> - HGERA <code>". Processing continues with the next
				' worker.
				If lRetGer <> 0 Then
					bExportado = False
					sMsgGeracao = sMsgGeracao & " " & rsTrab.Fields("idEvento").Value & " - HGERA " & lRetGer
				ElseIf lRetAsn <> 0 Then
					bExportado = False
					sMsgGeracao = sMsgGeracao & " " & rsTrab.Fields("idEvento").Value & " - HASSINA " & lRetAsn
				Else
					'Marca a tabela de controle como Exportado
					ADOSQL = ""
					' The row is marked exported only once its XML was generated and signed.
					ADOSQL = ADOSQL & " UPDATE " & "ESO_S1200_REMUN SET "
					ADOSQL = ADOSQL & " Exportado = $[S] "
					ADOSQL = ADOSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
					ADOSQL = ADOSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
					ADOSQL = ADOSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
					ADOSQL = ADOSQL & " AND Evento = $[" & "S-1200" & "]"
					' idEvento narrows the update to this worker's row within the selected batch.
					' A failed worker stays unflagged and can be retried in the unexported-only
					' mode.
					ADOSQL = ADOSQL & " AND idEvento = $[" & rsTrab.Fields("idEvento").Value & "]"
					If CR77Lib.oSQL.CR_Traduz(ADOSQL, False) Then
						CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado)
					Else
						lRetGer = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
						Exit Sub
					End If
				End If
				' Advances only after generation, signing and flagging are done, so each worker is
				' handled once per run.
				rsTrab.MoveNext()
			Loop
		End If

		' Forces the bar to 100 and closes the progress window. DoEvents6 then lets the screen
		' update before the message box opens.
		CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(100))
		CR77Lib.oProgresso.CR_Termina()
		DoEvents6()
		' Reached with bExportado True only when the batch had rows and every worker succeeded. An
		' empty batch shows the warning with no error detail.
		If bExportado Then
			Call MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
			' Registra último evento gerado na tabela PAR_CONT
			CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-1200")
		Else
			Call MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgGeracao, MsgBoxStyle.Exclamation, Nothing)
		End If
		' Releases the recordsets once all workers are processed.
		rsTrab = Nothing
		rsTrabOutrRem = Nothing
		rsTrabProcJud = Nothing
		rsTrabRem = Nothing
		rsTrabRemItens = Nothing
		rsTrabRemPlSaud = Nothing
		rsOper = Nothing
		rsTrabRemPerAnt = Nothing
		rsTrabRemItensPerAnt = Nothing
		Exit Sub

		'TRATAMENTO DE ERROS
ErrorHandler:
		' Any run-time error shows its number, description and Erl() text, then the routine ends.
		' The progress window is not closed and the final message is not shown.
		lRetGer = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
	End Sub
End Class
