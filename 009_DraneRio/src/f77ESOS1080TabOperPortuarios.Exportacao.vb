' Exports the S-1080 port operator rows of the batch selected in lstLista as signed eSocial XML
' files. Company parameter 630 decides whether rows already marked Exportado = 'S' are read again.
' For each row a fresh eSocial object is filled, with its inclusion, alteration or exclusion part
' chosen by Operacao, then written by ClsGeraXML and signed by ClsAssinaXML. The row is flagged as
' exported only when both steps return 0; failures are gathered into one closing message.
' LiberaExportacao closes the recordset and the progress window on the error handler and on the
' exits inside the loop.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Partial Friend Class f77ESOS1080TabOperPortuarios
	Inherits VBLibrary.VB6Form
	
	Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
		
		Dim iErro As Short
        Dim sSQL As String = ""
		
		Dim rsMontaSet As ADODB.Recordset
		
		' XML
		Dim oTabOper As System.Object = Nothing
		Dim oTabOperIncl As HGeraXML.NS_evtTabOperPort.EvtTabOperPortInfoOperPortuarioInclusao
		Dim oTabOperAlt As HGeraXML.NS_evtTabOperPort.EvtTabOperPortInfoOperPortuarioAlteracao
		Dim oTabOperExcl As HGeraXML.NS_evtTabOperPort.EvtTabOperPortInfoOperPortuarioExclusao
		
		Dim oGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
		Dim iRetAssinatura As Short
		
        Dim sMSGSoc As String = ""
		Dim bEMitido As Boolean
		Dim iRegAtual As Integer
		Dim iRegProc As Short
        Dim dProp As Double
        Dim cFilEnvEvento As String = ""
		
		On Error GoTo TrataErro
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crAcessoTI, 0) Then
			Exit Sub
		End If
		
		' Company eSocial parameter 1 gives the responsible branch used to look up parameter 630;
		' Val turns a non-numeric value into 0.
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		oParFil.FilNroSequencial = 630
		
		oParFil.MontaSet()
		
		' Retorno 0 means the parameter was found; otherwise "0" is used, which leaves out the
		' Exportado filter below.
		If oParFil.Retorno = 0 Then
			
			cFilEnvEvento = oParFil.FilConteudoParam
			
		Else
			cFilEnvEvento = "0"
		End If
		
		' The list text holds the date in characters 1 to 10 and the time in characters 14 to 21;
		' characters 11 to 13 are skipped. The same two slices also filter the SELECT and the
		' UPDATE, so all three must stay in step.
		iRegAtual = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1080_TAB_OPERPORTUARIO", cFilEnvEvento)
		' dProp is the progress share of one row, e.g. 4 rows give 25 each; with 0 rows dProp
		' stays 0.
		If iRegAtual <> 0 Then dProp = 100 / iRegAtual
        sSQL = ""
		
		sSQL = sSQL & " SELECT * FROM ESO_S1080_TAB_OPERPORTUARIO "
		' The @ and $[ ] markers are kept for oSQL.CR_Traduz, whose output in CR_SQLGerado is what
		' gets executed.
		sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
		sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
		sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
		
		' Only the value "1" skips rows already flagged; any other value re-exports the whole
		' batch.
		If cFilEnvEvento = "1" Then
			sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
		End If
		
		If oSQL.CR_Traduz(sSQL, False) Then
			rsMontaSet = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
			Exit Sub
		End If
		
		' With no rows bEMitido keeps its default False, so the "no files" warning is shown at the
		' end.
		If Not rsMontaSet.EOF Then
			
			' Envio / Transmissão XML p/ Receita Federal
			bEMitido = True
            iRegProc = 0

            While Not rsMontaSet.EOF()

                ' ------------------------------------------------------------
                ' TRANSMISSÃO XML P/ RECEITA FEDERAL
                ' ------------------------------------------------------------

                oTabOper = New HGeraXML.NS_evtTabOperPort.eSocial
                ' New objects for every row keep values from the previous row out of the next
                ' file.
                oTabOperIncl = New HGeraXML.NS_evtTabOperPort.EvtTabOperPortInfoOperPortuarioInclusao
                oTabOperAlt = New HGeraXML.NS_evtTabOperPort.EvtTabOperPortInfoOperPortuarioAlteracao
                oTabOperExcl = New HGeraXML.NS_evtTabOperPort.EvtTabOperPortInfoOperPortuarioExclusao

                iRegProc += 1

                ' Null columns become "" for text fields and 0 for numeric ones.
                oTabOper.EvtTabOperPort.Id = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("idEvento").Value), "", rsMontaSet.Fields("idEvento").Value)
                oTabOper.EvtTabOperPort.ideEvento.tpAmb = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("tpAmb").Value), 0, rsMontaSet.Fields("tpAmb").Value)
                oTabOper.EvtTabOperPort.ideEvento.procEmi = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("procEmi").Value), 0, rsMontaSet.Fields("procEmi").Value)
                oTabOper.EvtTabOperPort.ideEvento.verProc = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("verProc").Value), "", rsMontaSet.Fields("verProc").Value)
                oTabOper.EvtTabOperPort.ideEmpregador.tpInsc = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("tpInscricao").Value), 0, rsMontaSet.Fields("tpInscricao").Value)
                oTabOper.EvtTabOperPort.ideEmpregador.nrInsc = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("nrInscricao").Value), "", rsMontaSet.Fields("nrInscricao").Value)

                ' A value other than I, A or E leaves infoOperPortuario.Item unset, and the row
                ' still goes on to file generation.
                If rsMontaSet.Fields("Operacao").Value = "I" Then

                    oTabOperIncl.ideOperPortuario.cnpjOpPortuario = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("nrInscOperPortuario").Value), "", rsMontaSet.Fields("nrInscOperPortuario").Value)
                    oTabOperIncl.ideOperPortuario.iniValid = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("dtIniValidade").Value), "", rsMontaSet.Fields("dtIniValidade").Value)
                    ' A null or empty end date becomes Empty6 instead of the column value.
                    oTabOperIncl.ideOperPortuario.fimValid = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("dtFimValidade").Value), VB6VariantMethods.Empty6, If(rsMontaSet.Fields("dtFimValidade").Value = "", VB6VariantMethods.Empty6, rsMontaSet.Fields("dtFimValidade").Value))
                    oTabOperIncl.dadosOperPortuario.aliqRat = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("aliqRat").Value), 0, rsMontaSet.Fields("aliqRat").Value)

                    ' fap is passed through ESO_Valida_Valor with 4 and converted by CDbl; a null
                    ' value gives 0. aliqRatAjust below follows the same rule.
                    oTabOperIncl.dadosOperPortuario.fap = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("fap").Value) = False, CDbl(ESO_Valida_Valor(rsMontaSet.Fields("fap").Value, 4)), 0)

                    oTabOperIncl.dadosOperPortuario.aliqRatAjust = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("aliqRatAjustada").Value) = False, CDbl(ESO_Valida_Valor(rsMontaSet.Fields("aliqRatAjustada").Value, 4)), 0)

                    ' Item holds exactly one of the three variant objects, and that object decides
                    ' which branch is written.
                    oTabOper.EvtTabOperPort.infoOperPortuario.Item = oTabOperIncl

                ElseIf rsMontaSet.Fields("Operacao").Value = "A" Then

                    oTabOperAlt.ideOperPortuario.cnpjOpPortuario = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("nrInscOperPortuario").Value), "", rsMontaSet.Fields("nrInscOperPortuario").Value)
                    oTabOperAlt.ideOperPortuario.iniValid = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("dtIniValidade").Value), "", rsMontaSet.Fields("dtIniValidade").Value)
                    oTabOperAlt.ideOperPortuario.fimValid = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("dtFimValidade").Value), VB6VariantMethods.Empty6, If(rsMontaSet.Fields("dtFimValidade").Value = "", VB6VariantMethods.Empty6, rsMontaSet.Fields("dtFimValidade").Value))
                    oTabOperAlt.dadosOperPortuario.aliqRat = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("aliqRat").Value), 0, rsMontaSet.Fields("aliqRat").Value)

                    oTabOperAlt.dadosOperPortuario.fap = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("fap").Value) = False, CDbl(ESO_Valida_Valor(rsMontaSet.Fields("fap").Value, 4)), 0)

                    oTabOperAlt.dadosOperPortuario.aliqRatAjust = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("aliqRatAjustada").Value) = False, CDbl(ESO_Valida_Valor(rsMontaSet.Fields("aliqRatAjustada").Value, 4)), 0)

                    ' Only an alteration carries the novaValidade period, with the same null and
                    ' empty rules as the current period.
                    oTabOperAlt.novaValidade.iniValid = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("dtIniNovaValidadeAlt").Value), "", rsMontaSet.Fields("dtIniNovaValidadeAlt").Value)
                    oTabOperAlt.novaValidade.fimValid = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("dtFimNovaValidadeAlt").Value), VB6VariantMethods.Empty6, If(rsMontaSet.Fields("dtFimNovaValidadeAlt").Value = "", VB6VariantMethods.Empty6, rsMontaSet.Fields("dtFimNovaValidadeAlt").Value))

                    oTabOper.EvtTabOperPort.infoOperPortuario.Item = oTabOperAlt

                ElseIf rsMontaSet.Fields("Operacao").Value = "E" Then

                    ' An exclusion sends only the identification and validity fields, with no
                    ' dadosOperPortuario.
                    oTabOperExcl.ideOperPortuario.cnpjOpPortuario = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("nrInscOperPortuario").Value), "", rsMontaSet.Fields("nrInscOperPortuario").Value)
                    oTabOperExcl.ideOperPortuario.iniValid = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("dtIniValidade").Value), "", rsMontaSet.Fields("dtIniValidade").Value)
                    oTabOperExcl.ideOperPortuario.fimValid = If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("dtFimValidade").Value), VB6VariantMethods.Empty6, If(rsMontaSet.Fields("dtFimValidade").Value = "", VB6VariantMethods.Empty6, rsMontaSet.Fields("dtFimValidade").Value))

                    oTabOper.EvtTabOperPort.infoOperPortuario.Item = oTabOperExcl

                End If

                ' The path is checked for every row. An empty path stops the batch before the
                ' current row is flagged as exported.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    LiberaExportacao(rsMontaSet)
                    Exit Sub
                Else
                    ' Dir6 returns "" when the folder is missing. MkDir creates one level, so an
                    ' error here goes to TrataErro.
                    If VB6Methods.Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                        MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                    End If
                End If

                ' -----------------------------------------------------
                ' Gerar arquivo XML
                ' -----------------------------------------------------
                oGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial

                ' A return of 0 means the file was written. The file name for signing below is
                ' built from the path, so the path must end with a separator; with path "C:\xml\"
                ' and idEvento "ID1" the signer gets "C:\xml\S1080_ID1.xml".
                iErro = oGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.teSocial_S1080_XSD, oTabOper)

                If iErro = 0 Then

                    ' -----------------------------------------------------
                    ' Assinar arquivo XML
                    ' -----------------------------------------------------
                    iRetAssinatura = oAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1080_" & If(VB6VariantMethods.IsNull6(rsMontaSet.Fields("idEvento").Value), "", rsMontaSet.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)

                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress is the row count times dProp, e.g. the 3rd of 4 rows gives 75; CShort
                ' rounds the product.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(iRegProc * dProp))

                ' A generation error is checked first, so the signature code, which is not reset
                ' when the file isn't generated, is only read after a successful generation.
                If iErro <> 0 Then
                    bEMitido = False
                    sMSGSoc = sMSGSoc & " " & rsMontaSet.Fields("idEvento").Value & " - HGERA " & iErro
                ElseIf iRetAssinatura <> 0 Then

                    bEMitido = False
                    sMSGSoc = sMSGSoc & " " & rsMontaSet.Fields("idEvento").Value & " - HASSINA " & iRetAssinatura

                Else

                    sSQL = ""
                    ' The row is flagged only after its file is built and signed, so with parameter
                    ' 630 set to "1" a row that failed is read again on the next run.
                    sSQL = sSQL & " UPDATE ESO_S1080_TAB_OPERPORTUARIO SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    ' The update is limited to the batch and the row's idEvento, so every row in
                    ' the batch sharing that idEvento is flagged together.
                    sSQL = sSQL & " AND idEvento = $[" & rsMontaSet.Fields("idEvento").Value & "]"

                    If oSQL.CR_Traduz(sSQL, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    Else
                        ' A translation failure ends the whole run. Rows flagged earlier stay
                        ' flagged, and bEMitido's message is never shown.
                        iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        LiberaExportacao(rsMontaSet)
                        Exit Sub
                    End If

                End If

                rsMontaSet.MoveNext()
            End While

		End If
		
		' Forces the bar to 100 whatever the last computed share was.
		oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
		oProgresso.CR_Termina()
        VB6Methods.DoEvents6()
		
		' bEMitido is True only when rows existed and none failed. A single failure shows the
		' warning even though the other rows were written and flagged.
		If bEMitido = True Then
			VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
			
			' The S-1080 generation control is updated only on full success.
			oModObj.CR_f77CtrGerEventoSet("S-1080")
		Else
			VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMSGSoc, MsgBoxStyle.Exclamation, Nothing)
		End If
		
        rsMontaSet.Close()
        rsMontaSet = Nothing
		
		Exit Sub
TrataErro: 
		iErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
		' The recordset may still be Nothing or closed here, which LiberaExportacao allows for.
		LiberaExportacao(rsMontaSet)
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' ByRef lets the caller's variable be set to Nothing. On Error Resume Next keeps cleanup from
	''' raising a second error inside an error handler.
	''' </summary>
	Private Sub LiberaExportacao(ByRef rs As ADODB.Recordset)
		On Error Resume Next
		' Close is called only when the open bit of State is set, so a closed or never-opened
		' recordset is left alone.
		If rs IsNot Nothing AndAlso (rs.State And ObjectStateEnum.adStateOpen) <> 0 Then rs.Close()
		rs = Nothing
		oProgresso.CR_Termina()
	End Sub
End Class
