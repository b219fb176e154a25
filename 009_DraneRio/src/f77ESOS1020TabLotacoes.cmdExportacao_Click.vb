' Reads one generated batch of rows from ESO_S1020_TAB_LOTACAO and turns each row into an eSocial
' S-1020 event object. ClsGeraXML writes the object to a file, ClsAssinaXML signs that file, and
' only then is the row updated to Exportado = 'S'. The batch key comes from the date and time text
' of the selected lstLista item. Company parameter 630 decides whether rows already marked 'S' are
' read again. A progress bar advances per row, and failure details pile up in msgErroGera, which
' is declared outside this method, for the closing message.
#Region "Imports"

Imports System.IO
Imports VBLibrary
Imports CRLib80
Imports CRLibFAD80
Imports CRToolBar80
Imports CRSelMat80
Imports CROpcMgr80
Imports CRErro80
Imports HGeraXML
#End Region

Partial Class f77ESOS1020TabLotacoes
		Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Exports the S-1020 records of the batch picked in lstLista. Each pending row is turned
	''' into one XML file, signed, then marked exported; one failure anywhere blocks the final
	''' success report for the whole batch.
	''' </summary>
	Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
		' Any runtime error below jumps to Trata_Erro, which reports Err.Number, Err.Description
		' and Erl() and then leaves the method.
		On Error GoTo Trata_Erro
		
		Dim sSQL As String = ""
		Dim RSS As ADODB.Recordset
		' Declared as Object, so the eSocial members set in the loop are resolved late-bound; the
		' loop assigns a new eSocial instance for each row.
		Dim XMLTabLotacao As Object = New Object()
		Dim XMLTabLotacaoInclusao As NS_evtTabLotacao.EvtTabLotacaoInfoLotacaoInclusao = New NS_evtTabLotacao.EvtTabLotacaoInfoLotacaoInclusao()
		Dim XMLTabLotacaoAlteracao As NS_evtTabLotacao.EvtTabLotacaoInfoLotacaoAlteracao = New NS_evtTabLotacao.EvtTabLotacaoInfoLotacaoAlteracao()
		Dim XMLTabLotacaoExclusao As NS_evtTabLotacao.EvtTabLotacaoInfoLotacaoExclusao = New NS_evtTabLotacao.EvtTabLotacaoInfoLotacaoExclusao()
		Dim cGera As NS_ClsGeraXML.ClsGeraXML = New NS_ClsGeraXML.ClsGeraXML()
		Dim cAssina As HAssinaXML.ClsAssinaXML = New HAssinaXML.ClsAssinaXML()
		' Holds the return code of GerarArquivo; zero means the file was generated, and any other
		' value is treated as a failure.
		Dim iRetorno As Short
		Dim iRegs As Integer
		Dim ProcJudTerceiro() As NS_evtTabLotacao.TDadosLotacaoFpasLotacaoProcJudTerceiro
		Dim dPercAtual As Double
		Dim bGravaBanco As Boolean
		Dim siConta As Short
		' Return code of AssinarArquivo; it is only assigned when generation returned zero, and a
		' nonzero value counts as a signing failure.
		Dim sRecibo As Short
		Dim sEventoExportado As String = ""
		
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		' Without the management privilege the method returns before any parameter, query or file
		' work.
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivGerencia, 0) Then
			Exit Sub
		End If
		
		' The responsible branch number is company eSocial parameter 1; Val turns its text into a
		' number, so non-numeric text gives 0.
		iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))
		oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		' Sequential parameter 630 of that branch controls whether already exported rows are
		' filtered out; if MontaSet fails to read it, "0" is used and every row of the batch is
		' read.
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		If oParFil.Retorno = 0 Then
			sEventoExportado = oParFil.FilConteudoParam
		Else
			sEventoExportado = "0"
		End If
		
		' lstLista.Text is split by position: characters 1 to 10 are the generation date and
		' characters 14 to 21 the time, with characters 11 to 13 skipped. The same slices rebuild
		' the SELECT and every UPDATE key.
		iRegs = CR77Lib.ESO_ContaReg(CStr(Left(CStr(lstLista.Text), 10)), CStr(Mid(CStr(lstLista.Text), 14, 8)), CR77LibLogin.HSIS.CodEmpresa, "ESO_S1020_TAB_LOTACAO", sEventoExportado)
		If iRegs Then
			' Share of the progress bar per row; with 4 rows each step is 25. With zero rows the
			' division is skipped and the value stays 0.
			dPercAtual = 100 / iRegs
		End If
		
		'-- Carrega Vetor com os dados selecionados
		sSQL = ""
		sSQL = sSQL & " SELECT * FROM ESO_S1020_TAB_LOTACAO "
		' The @ and $[...] markers are not plain SQL; CR_Traduz rewrites them into the statement
		' that is actually run.
		sSQL = sSQL & " WHERE DataGeracao = @" & CStr(Left(CStr(lstLista.Text), 10))
		sSQL = sSQL & " AND HoraGeracao = $[" & CStr(Mid(CStr(lstLista.Text), 14, 8)) & "]"
		sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
		If sEventoExportado = "1" Then
			' Applied only when parameter 630 is "1": rows whose Exportado is null or anything
			' other than 'S' are still pending, so a rerun picks up only rows that failed or were
			' skipped earlier.
			sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
		End If
        If oSQL.CR_Traduz(sSQL, False) Then
            RSS = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' If translation fails, error 1019 is shown with the generated text and the method
            ' exits before opening a recordset.
            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If
        ' When the query returns no rows, bGravaBanco stays False and the method ends with the "no
        ' XML generated" warning.
        If Not RSS.EOF Then
            ' Starts True and is switched off by the first generation or signing failure; it is
            ' never set back to True inside the loop.
            bGravaBanco = True
            siConta = 0
            Do While Not RSS.EOF
                '-- Atualiza tabela de controle gerado X exportado
                sSQL = ""
                ' The row is marked exported only after its file is generated and signed. A
                ' failure for this record, or an exit further down, leaves it unmarked.
                sSQL = sSQL & " UPDATE ESO_S1020_TAB_LOTACAO SET "
                sSQL = sSQL & " Exportado = $[S] "
                sSQL = sSQL & " WHERE DataGeracao = @" & CStr(Left(CStr(lstLista.Text), 10))
                sSQL = sSQL & " AND HoraGeracao = $[" & CStr(Mid(CStr(lstLista.Text), 14, 8)) & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                ' The UPDATE is keyed by batch date, time, company and this row's idEvento, so it
                ' marks only the current row. It is built here but executed only after a
                ' successful sign.
                sSQL = sSQL & " AND idEvento = $[" & RSS.Fields("idEvento").Value & "]"
                ' New objects for every row keep values from the previous row, such as
                ' infoEmprParcial or judicial processes, out of the next event.
                XMLTabLotacao = New NS_evtTabLotacao.eSocial()
                XMLTabLotacaoInclusao = New NS_evtTabLotacao.EvtTabLotacaoInfoLotacaoInclusao()
                XMLTabLotacaoAlteracao = New NS_evtTabLotacao.EvtTabLotacaoInfoLotacaoAlteracao()
                XMLTabLotacaoExclusao = New NS_evtTabLotacao.EvtTabLotacaoInfoLotacaoExclusao()
                ' Count of rows handled so far; multiplied by dPercAtual it gives the progress
                ' percentage.
                siConta = siConta + 1
                
                ' Throughout, IsNull6 maps database nulls to "" for text fields and to 0 for
                ' numeric ones, so a null never reaches the event object.
                XMLTabLotacao.EvtTabLotacao.Id = If(IsNull6(RSS.Fields("idEvento").Value), "", RSS.Fields("idEvento").Value)
                XMLTabLotacao.EvtTabLotacao.ideEvento.tpAmb = If(IsNull6(RSS.Fields("tpAmb").Value), 0, RSS.Fields("tpAmb").Value)
                XMLTabLotacao.EvtTabLotacao.ideEvento.procEmi = If(IsNull6(RSS.Fields("procEmi").Value), 0, RSS.Fields("procEmi").Value)
                XMLTabLotacao.EvtTabLotacao.ideEvento.verProc = If(IsNull6(RSS.Fields("verProc").Value), "", RSS.Fields("verProc").Value)
                XMLTabLotacao.EvtTabLotacao.ideEmpregador.tpInsc = If(IsNull6(RSS.Fields("tpInscricao").Value), 0, RSS.Fields("tpInscricao").Value)
                XMLTabLotacao.EvtTabLotacao.ideEmpregador.nrInsc = If(IsNull6(RSS.Fields("nrInscricao").Value), "", RSS.Fields("nrInscricao").Value)
                
                ' Resets the third-party judicial process list for this row. Each filled pair
                ' below grows it by one, and the code reads UBound as the number of entries added:
                ' with nrProcJud0 and nrProcJud3 filled, UBound ends at 2.
                Redim6(ProcJudTerceiro, 0, 0)
                ' AndAlso stops at a null, so the comparison with "" only runs on a real value; a
                ' slot counts only when its process number is non-empty.
                If (Not IsNull6(RSS.Fields("nrProcJud0").Value)) AndAlso (RSS.Fields("nrProcJud0").Value <> "") Then
                    RedimPreserve6(ProcJudTerceiro, 0, UBound(ProcJudTerceiro) + 1)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codTerc = If(IsNull6(RSS.Fields("codProcJudTerc0").Value), "", RSS.Fields("codProcJudTerc0").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).nrProcJud = If(IsNull6(RSS.Fields("nrProcJud0").Value), "", RSS.Fields("nrProcJud0").Value)
                    ' A null or zero suspension code both end up as 0.
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codSusp = If(IsNull6(RSS.Fields("codSusp0").Value), 0, If(RSS.Fields("codSusp0").Value = 0, 0, RSS.Fields("codSusp0").Value))
                End If
                ' Slots 1 to 9 repeat the slot 0 logic with their own column suffix, so a row
                ' carries at most ten processes.
                If (Not IsNull6(RSS.Fields("nrProcJud1").Value)) AndAlso (RSS.Fields("nrProcJud1").Value <> "") Then
                    RedimPreserve6(ProcJudTerceiro, 0, UBound(ProcJudTerceiro) + 1)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codTerc = If(IsNull6(RSS.Fields("codProcJudTerc1").Value), "", RSS.Fields("codProcJudTerc1").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).nrProcJud = If(IsNull6(RSS.Fields("nrProcJud1").Value), "", RSS.Fields("nrProcJud1").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codSusp = If(IsNull6(RSS.Fields("codSusp1").Value), 0, If(RSS.Fields("codSusp1").Value = 0, 0, RSS.Fields("codSusp1").Value))
                End If
                If (Not IsNull6(RSS.Fields("nrProcJud2").Value)) AndAlso (RSS.Fields("nrProcJud2").Value <> "") Then
                    RedimPreserve6(ProcJudTerceiro, 0, UBound(ProcJudTerceiro) + 1)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codTerc = If(IsNull6(RSS.Fields("codProcJudTerc2").Value), "", RSS.Fields("codProcJudTerc2").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).nrProcJud = If(IsNull6(RSS.Fields("nrProcJud2").Value), "", RSS.Fields("nrProcJud2").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codSusp = If(IsNull6(RSS.Fields("codSusp2").Value), 0, If(RSS.Fields("codSusp2").Value = 0, 0, RSS.Fields("codSusp2").Value))
                End If
                If (Not IsNull6(RSS.Fields("nrProcJud3").Value)) AndAlso (RSS.Fields("nrProcJud3").Value <> "") Then
                    RedimPreserve6(ProcJudTerceiro, 0, UBound(ProcJudTerceiro) + 1)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codTerc = If(IsNull6(RSS.Fields("codProcJudTerc3").Value), "", RSS.Fields("codProcJudTerc3").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).nrProcJud = If(IsNull6(RSS.Fields("nrProcJud3").Value), "", RSS.Fields("nrProcJud3").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codSusp = If(IsNull6(RSS.Fields("codSusp3").Value), 0, If(RSS.Fields("codSusp3").Value = 0, 0, RSS.Fields("codSusp3").Value))
                End If
                If (Not IsNull6(RSS.Fields("nrProcJud4").Value)) AndAlso (RSS.Fields("nrProcJud4").Value <> "") Then
                    RedimPreserve6(ProcJudTerceiro, 0, UBound(ProcJudTerceiro) + 1)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codTerc = If(IsNull6(RSS.Fields("codProcJudTerc4").Value), "", RSS.Fields("codProcJudTerc4").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).nrProcJud = If(IsNull6(RSS.Fields("nrProcJud4").Value), "", RSS.Fields("nrProcJud4").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codSusp = If(IsNull6(RSS.Fields("codSusp4").Value), 0, If(RSS.Fields("codSusp4").Value = 0, 0, RSS.Fields("codSusp4").Value))
                End If
                If (Not IsNull6(RSS.Fields("nrProcJud5").Value)) AndAlso (RSS.Fields("nrProcJud5").Value <> "") Then
                    RedimPreserve6(ProcJudTerceiro, 0, UBound(ProcJudTerceiro) + 1)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codTerc = If(IsNull6(RSS.Fields("codProcJudTerc5").Value), "", RSS.Fields("codProcJudTerc5").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).nrProcJud = If(IsNull6(RSS.Fields("nrProcJud5").Value), "", RSS.Fields("nrProcJud5").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codSusp = If(IsNull6(RSS.Fields("codSusp5").Value), 0, If(RSS.Fields("codSusp5").Value = 0, 0, RSS.Fields("codSusp5").Value))
                End If
                If (Not IsNull6(RSS.Fields("nrProcJud6").Value)) AndAlso (RSS.Fields("nrProcJud6").Value <> "") Then
                    RedimPreserve6(ProcJudTerceiro, 0, UBound(ProcJudTerceiro) + 1)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codTerc = If(IsNull6(RSS.Fields("codProcJudTerc6").Value), "", RSS.Fields("codProcJudTerc6").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).nrProcJud = If(IsNull6(RSS.Fields("nrProcJud6").Value), "", RSS.Fields("nrProcJud6").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codSusp = If(IsNull6(RSS.Fields("codSusp6").Value), 0, If(RSS.Fields("codSusp6").Value = 0, 0, RSS.Fields("codSusp6").Value))
                End If
                If (Not IsNull6(RSS.Fields("nrProcJud7").Value)) AndAlso (RSS.Fields("nrProcJud7").Value <> "") Then
                    RedimPreserve6(ProcJudTerceiro, 0, UBound(ProcJudTerceiro) + 1)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codTerc = If(IsNull6(RSS.Fields("codProcJudTerc7").Value), "", RSS.Fields("codProcJudTerc7").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).nrProcJud = If(IsNull6(RSS.Fields("nrProcJud7").Value), "", RSS.Fields("nrProcJud7").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codSusp = If(IsNull6(RSS.Fields("codSusp7").Value), 0, If(RSS.Fields("codSusp7").Value = 0, 0, RSS.Fields("codSusp7").Value))
                End If
                If (Not IsNull6(RSS.Fields("nrProcJud8").Value)) AndAlso (RSS.Fields("nrProcJud8").Value <> "") Then
                    RedimPreserve6(ProcJudTerceiro, 0, UBound(ProcJudTerceiro) + 1)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codTerc = If(IsNull6(RSS.Fields("codProcJudTerc8").Value), "", RSS.Fields("codProcJudTerc8").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).nrProcJud = If(IsNull6(RSS.Fields("nrProcJud8").Value), "", RSS.Fields("nrProcJud8").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codSusp = If(IsNull6(RSS.Fields("codSusp8").Value), 0, If(RSS.Fields("codSusp8").Value = 0, 0, RSS.Fields("codSusp8").Value))
                End If
                If (Not IsNull6(RSS.Fields("nrProcJud9").Value)) AndAlso (RSS.Fields("nrProcJud9").Value <> "") Then
                    RedimPreserve6(ProcJudTerceiro, 0, UBound(ProcJudTerceiro) + 1)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codTerc = If(IsNull6(RSS.Fields("codProcJudTerc9").Value), "", RSS.Fields("codProcJudTerc9").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).nrProcJud = If(IsNull6(RSS.Fields("nrProcJud9").Value), "", RSS.Fields("nrProcJud9").Value)
                    ProcJudTerceiro(UBound(ProcJudTerceiro)).codSusp = If(IsNull6(RSS.Fields("codSusp9").Value), 0, If(RSS.Fields("codSusp9").Value = 0, 0, RSS.Fields("codSusp9").Value))
                End If
                
                ' Operacao picks the event branch: "I" inclusion, "A" alteration, "E" exclusion.
                ' Any other value leaves infoLotacao.Item unset for this row, and the row still
                ' goes to generation.
                If RSS.Fields("Operacao").Value = "I" Then
                    XMLTabLotacaoInclusao.ideLotacao.codLotacao = If(IsNull6(RSS.Fields("CodLotacao").Value), "", RSS.Fields("CodLotacao").Value)
                    XMLTabLotacaoInclusao.ideLotacao.iniValid = If(IsNull6(RSS.Fields("dtIniValidade").Value), "", RSS.Fields("dtIniValidade").Value)
                    ' A null or empty end date becomes Empty6 instead of "", so an open-ended
                    ' validity carries no end value.
                    XMLTabLotacaoInclusao.ideLotacao.fimValid = If(IsNull6(RSS.Fields("dtFimValidade").Value), Empty6, If(RSS.Fields("dtFimValidade").Value = "", Empty6, RSS.Fields("dtFimValidade").Value))
                    ' tpLotacao is left-padded to two characters: 1 becomes "01" and 10 stays
                    ' "10".
                    XMLTabLotacaoInclusao.dadosLotacao.tpLotacao = If(IsNull6(RSS.Fields("tpLotacao").Value), "", Right("0" & RSS.Fields("tpLotacao").Value, 2))
                    ' A null or zero establishment type turns tpInscSpecified off. The flag and
                    ' tpInsc are set together so they never disagree.
                    If (Not IsNull6(RSS.Fields("tpInscEstab").Value)) AndAlso (RSS.Fields("tpInscEstab").Value <> 0) Then
                        XMLTabLotacaoInclusao.dadosLotacao.tpInscSpecified = True
                        XMLTabLotacaoInclusao.dadosLotacao.tpInsc = If(IsNull6(RSS.Fields("tpInscEstab").Value), Empty6, If(RSS.Fields("tpInscEstab").Value = 0, Empty6, RSS.Fields("tpInscEstab").Value))
                    Else
                        XMLTabLotacaoInclusao.dadosLotacao.tpInscSpecified = False
                    End If
                    XMLTabLotacaoInclusao.dadosLotacao.nrInsc = If(IsNull6(RSS.Fields("nrInscEstab").Value), Empty6, If(RSS.Fields("nrInscEstab").Value = "", Empty6, RSS.Fields("nrInscEstab").Value))
                    XMLTabLotacaoInclusao.dadosLotacao.fpasLotacao.fpas = If(IsNull6(RSS.Fields("fpas").Value), 0, RSS.Fields("fpas").Value)
                    XMLTabLotacaoInclusao.dadosLotacao.fpasLotacao.codTercs = If(IsNull6(RSS.Fields("codTerceiros").Value), "", RSS.Fields("codTerceiros").Value)
                    XMLTabLotacaoInclusao.dadosLotacao.fpasLotacao.codTercsSusp = If(IsNull6(RSS.Fields("codTercsSusp").Value), Empty6, If(RSS.Fields("codTercsSusp").Value = "", Empty6, RSS.Fields("codTercsSusp").Value))
                    ' The partial-employer group is filled only when a contractor type is present.
                    ' Otherwise it is set to Nothing, so the event has no such group.
                    If (Not IsNull6(RSS.Fields("tpInscContratante").Value)) AndAlso (RSS.Fields("tpInscContratante").Value <> "") Then
                        ' The contractor and owner types are stored as text and converted with
                        ' Val, so "1" becomes 1.
                        XMLTabLotacaoInclusao.dadosLotacao.infoEmprParcial.tpInscContrat = If(IsNull6(RSS.Fields("tpInscContratante").Value), 0, Val(RSS.Fields("tpInscContratante").Value))
                        XMLTabLotacaoInclusao.dadosLotacao.infoEmprParcial.nrInscContrat = If(IsNull6(RSS.Fields("nrInscContratante").Value), "", RSS.Fields("nrInscContratante").Value)
                        XMLTabLotacaoInclusao.dadosLotacao.infoEmprParcial.tpInscProp = If(IsNull6(RSS.Fields("tpInscProprietario").Value), 0, Val(RSS.Fields("tpInscProprietario").Value))
                        XMLTabLotacaoInclusao.dadosLotacao.infoEmprParcial.nrInscProp = If(IsNull6(RSS.Fields("nrInscProprietario").Value), "", RSS.Fields("nrInscProprietario").Value)
                    Else
                        XMLTabLotacaoInclusao.dadosLotacao.infoEmprParcial = Nothing
                    End If
                    ' The process list is attached only when at least one slot was filled.
                    ' CloneArray6 gives the event its own array, separate from ProcJudTerceiro,
                    ' which is redimensioned again on the next row.
                    If UBound(ProcJudTerceiro) > 0 Then
                        XMLTabLotacaoInclusao.dadosLotacao.fpasLotacao.infoProcJudTerceiros = CloneArray6(ProcJudTerceiro, False)
                    End If
                    XMLTabLotacao.EvtTabLotacao.infoLotacao.Item = XMLTabLotacaoInclusao
                ElseIf RSS.Fields("Operacao").Value = "A" Then
                    XMLTabLotacaoAlteracao.ideLotacao.codLotacao = If(IsNull6(RSS.Fields("CodLotacao").Value), "", RSS.Fields("CodLotacao").Value)
                    XMLTabLotacaoAlteracao.ideLotacao.iniValid = If(IsNull6(RSS.Fields("dtIniValidade").Value), "", RSS.Fields("dtIniValidade").Value)
                    XMLTabLotacaoAlteracao.ideLotacao.fimValid = If(IsNull6(RSS.Fields("dtFimValidade").Value), Empty6, If(RSS.Fields("dtFimValidade").Value = "", Empty6, RSS.Fields("dtFimValidade").Value))
                    XMLTabLotacaoAlteracao.dadosLotacao.tpLotacao = If(IsNull6(RSS.Fields("tpLotacao").Value), "", Right("0" & RSS.Fields("tpLotacao").Value, 2))
                    If (Not IsNull6(RSS.Fields("tpInscEstab").Value)) AndAlso (RSS.Fields("tpInscEstab").Value <> 0) Then
                        XMLTabLotacaoAlteracao.dadosLotacao.tpInscSpecified = True
                        XMLTabLotacaoAlteracao.dadosLotacao.tpInsc = If(IsNull6(RSS.Fields("tpInscEstab").Value), Empty6, If(RSS.Fields("tpInscEstab").Value = 0, Empty6, RSS.Fields("tpInscEstab").Value))
                    Else
                        XMLTabLotacaoAlteracao.dadosLotacao.tpInscSpecified = False
                    End If
                    XMLTabLotacaoAlteracao.dadosLotacao.nrInsc = If(IsNull6(RSS.Fields("nrInscEstab").Value), Empty6, If(RSS.Fields("nrInscEstab").Value = "", Empty6, RSS.Fields("nrInscEstab").Value))
                    XMLTabLotacaoAlteracao.dadosLotacao.fpasLotacao.fpas = If(IsNull6(RSS.Fields("fpas").Value), 0, RSS.Fields("fpas").Value)
                    XMLTabLotacaoAlteracao.dadosLotacao.fpasLotacao.codTercs = If(IsNull6(RSS.Fields("codTerceiros").Value), "", RSS.Fields("codTerceiros").Value)
                    XMLTabLotacaoAlteracao.dadosLotacao.fpasLotacao.codTercsSusp = If(IsNull6(RSS.Fields("codTercsSusp").Value), Empty6, If(RSS.Fields("codTercsSusp").Value = "", Empty6, RSS.Fields("codTercsSusp").Value))
                    If (Not IsNull6(RSS.Fields("tpInscContratante").Value)) AndAlso (RSS.Fields("tpInscContratante").Value <> "") Then
                        XMLTabLotacaoAlteracao.dadosLotacao.infoEmprParcial.tpInscContrat = If(IsNull6(RSS.Fields("tpInscContratante").Value), 0, Val(RSS.Fields("tpInscContratante").Value))
                        XMLTabLotacaoAlteracao.dadosLotacao.infoEmprParcial.nrInscContrat = If(IsNull6(RSS.Fields("nrInscContratante").Value), "", RSS.Fields("nrInscContratante").Value)
                        XMLTabLotacaoAlteracao.dadosLotacao.infoEmprParcial.tpInscProp = If(IsNull6(RSS.Fields("tpInscProprietario").Value), 0, Val(RSS.Fields("tpInscProprietario").Value))
                        XMLTabLotacaoAlteracao.dadosLotacao.infoEmprParcial.nrInscProp = If(IsNull6(RSS.Fields("nrInscProprietario").Value), "", RSS.Fields("nrInscProprietario").Value)
                    Else
                        XMLTabLotacaoAlteracao.dadosLotacao.infoEmprParcial = Nothing
                    End If
                    ' Alteration alone also carries the new validity period, with the same
                    ' empty-end-date rule as the current period.
                    XMLTabLotacaoAlteracao.novaValidade.iniValid = If(IsNull6(RSS.Fields("dtIniNovaValidadeAlt").Value), "", RSS.Fields("dtIniNovaValidadeAlt").Value)
                    XMLTabLotacaoAlteracao.novaValidade.fimValid = If(IsNull6(RSS.Fields("dtFimNovaValidadeAlt").Value), Empty6, If(RSS.Fields("dtFimNovaValidadeAlt").Value = "", Empty6, RSS.Fields("dtFimNovaValidadeAlt").Value))
                    If UBound(ProcJudTerceiro) > 0 Then
                        XMLTabLotacaoAlteracao.dadosLotacao.fpasLotacao.infoProcJudTerceiros = CloneArray6(ProcJudTerceiro, False)
                    End If
                    XMLTabLotacao.EvtTabLotacao.infoLotacao.Item = XMLTabLotacaoAlteracao
                ElseIf RSS.Fields("Operacao").Value = "E" Then
                    ' Exclusion sends only the identification and period, so the processes
                    ' gathered above are not used for this operation.
                    XMLTabLotacaoExclusao.ideLotacao.codLotacao = If(IsNull6(RSS.Fields("CodLotacao").Value), "", RSS.Fields("CodLotacao").Value)
                    XMLTabLotacaoExclusao.ideLotacao.iniValid = If(IsNull6(RSS.Fields("dtIniValidade").Value), "", RSS.Fields("dtIniValidade").Value)
                    XMLTabLotacaoExclusao.ideLotacao.fimValid = If(IsNull6(RSS.Fields("dtFimValidade").Value), Empty6, If(RSS.Fields("dtFimValidade").Value = "", Empty6, RSS.Fields("dtFimValidade").Value))
                    XMLTabLotacao.EvtTabLotacao.infoLotacao.Item = XMLTabLotacaoExclusao
                End If
                
                ' This is checked per record, before the UPDATE. Leaving here keeps the current row
                ' unmarked.
                If gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information Or MsgBoxStyle.OKOnly)
                    RSS.Close()
                    oProgresso.CR_Termina()
                    Exit Sub
                End If
                ' Creates the output folder if it is missing, so GerarArquivo and AssinarArquivo
                ' have a target.
                If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = vbNullString Then
                    MkDir(gCaminhoGeraXMLeSocial)
                End If
                cGera.CaminhoArquivo = gCaminhoGeraXMLeSocial
                iRetorno = cGera.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.htaS1020, XMLTabLotacao)
                If iRetorno = 0 Then
                    ' The signed file name joins the folder text, "S1020_", idEvento and ".xml"
                    ' with no separator added, so the parameter 4 path has to end with its own
                    ' separator for this name to match the generated file.
                    sRecibo = cAssina.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1020_" & If(IsNull6(RSS.Fields("idEvento").Value), "", RSS.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' With 3 rows the bar moves to about 33.3, 66.7 and 100 as siConta grows.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", siConta * dPercAtual)
                ' Generation failure is checked first, so a stale sRecibo from an earlier row
                ' cannot be blamed. Each failure appends " idEvento - HGERA code" or " idEvento -
                ' HASSINA code" to msgErroGera and leaves the row unmarked.
                If iRetorno Then
                    bGravaBanco = False
                    msgErroGera = msgErroGera & " " & RSS.Fields("idEvento").Value & " - HGERA " & iRetorno
                ElseIf sRecibo Then
                    bGravaBanco = False
                    msgErroGera = msgErroGera & " " & RSS.Fields("idEvento").Value & " - HASSINA " & sRecibo
                Else
                    ' Runs the UPDATE built at the top of the loop, so only rows that were both
                    ' generated and signed are marked 'S'.
                    If oSQL.CR_Traduz(sSQL, False) Then
                        CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    Else
                        ' A translation failure here stops the whole export after closing the
                        ' recordset and progress window; earlier rows stay marked.
                        iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        RSS.Close()
                        oProgresso.CR_Termina()
                        Exit Sub
                    End If
                End If
                RSS.MoveNext()
            Loop
        End If
        ' Forces the bar to 100, because steps such as 33.33 × 3 fall short of it; with zero rows
        ' this is the only update.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        ' Lets the form repaint after the progress window closes and before the message box
        ' appears.
        DoEvents6()
        If bGravaBanco Then
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information Or MsgBoxStyle.OKOnly)
            ' CR_f77CtrGerEventoSet is called with "S-1020" only on the success path, so a batch
            ' with any failure does not reach this call.
            CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-1020")
        Else
            ' The warning lists every collected idEvento and code from msgErroGera after the fixed
            ' text.
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & msgErroGera, MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly)
        End If
        RSS.Close()
        RSS = Nothing
        
        Exit Sub
        
Trata_Erro: 
        
        ' The line number from Erl() is added to the method label in the error dialog.
        iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
	End Sub
End Class
