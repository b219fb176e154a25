' Exports the eSocial S-2241 events of the generation selected in lstLista as signed XML files,
' one file per row of ESO_COND_INS_PER_APOS. For each header row it fills an eSocial object, loads
' the row's risk codes from two detail tables and picks a start, change or end block. It then
' writes the file through ClsGeraXML and signs it with ClsAssinaXML. An UPDATE that flags the row
' as exported runs only when both steps return 0, so failed rows stay unflagged. Per-row failures
' are collected in cMsgErro and shown once after the loop, next to a progress bar that tracks each
' row.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports ADODB

Partial Friend Class f77ESOCondAmbFatRisco
    Inherits VBLibrary.VB6Form

	Private Sub pGeraXML2241()
		
				Dim iRet As Short
				Dim cSQL As String = ""
				Dim oOrigemRs, oOrigemRs1, oOrigemRs2 As Recordset
				Dim vXML As Object = Nothing
				Dim oAssina As New HAssinaXML.ClsAssinaXML
                Dim tInsAmb() As HGeraXML.NS_evtInsApo.TinfoAmbiente
                Dim tInsAmbFatRis() As HGeraXML.NS_evtInsApo.TinfoAmbienteFatRisco
                Dim tAltAmb() As HGeraXML.NS_evtInsApo.TinfoAmbiente
                Dim tAltAmbFatRis() As HGeraXML.NS_evtInsApo.TinfoAmbienteFatRisco
                Dim tAposAmb() As HGeraXML.NS_evtInsApo.TinfoAmbiente
                Dim tAposAmbFatRis() As HGeraXML.NS_evtInsApo.TinfoAmbienteFatRisco
                Dim tAltAposAmb() As HGeraXML.NS_evtInsApo.TinfoAmbiente
                Dim tAltAposAmbFatRis() As HGeraXML.NS_evtInsApo.TinfoAmbienteFatRisco
                Dim tIniInsPricinf() As HGeraXML.NS_evtInsApo.EvtInsApoInsalPericIniInsalPeric
                Dim tIniAposEspinf() As HGeraXML.NS_evtInsApo.EvtInsApoAposentEspIniAposentEsp
                Dim tAltInsPricinf() As HGeraXML.NS_evtInsApo.EvtInsApoInsalPericAltInsalPeric
                Dim tAltAposEspinf() As HGeraXML.NS_evtInsApo.EvtInsApoAposentEspAltAposentEsp
                Dim tFimInsPricinf() As HGeraXML.NS_evtInsApo.EvtInsApoInsalPericFimInsalPeric
                Dim tFimAposEspinf() As HGeraXML.NS_evtInsApo.EvtInsApoAposentEspFimAposentEsp

                Dim tFimInsPriInfoAmb() As HGeraXML.NS_evtInsApo.EvtInsApoInsalPericFimInsalPericInfoAmb
                Dim tFimAposEspInfoAmb() As HGeraXML.NS_evtInsApo.EvtInsApoAposentEspFimAposentEspInfoAmb

				Dim iAssinado As Short
				Dim oGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
				Dim vOK As Boolean
                Dim cMsgErro As String = ""
				Dim lCont As Short

				On Error GoTo ErrorHandler

                ' A user without the privilege leaves silently, before any parameter is read or
                ' any file is written.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivInd, 0) Then Exit Sub

				' Val turns a non-numeric parameter into 0, so the branch number falls back to 0
				' instead of raising an error.
				iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))

                oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                oParFil.FilNroFilial = iFilialResp
                oParFil.FilNroSequencial = 630
                oParFil.MontaSet()

                ' The content of parameter 630 of the responsible branch sets the row filter. "1"
                ' limits the export to rows not yet flagged. Any other value, including the "0"
                ' used when the parameter can't be read, exports every row of the generation.
                Dim vgExportadosInd As String = ""

                ' exportar apenas os não exportados anteriormente
                If oParFil.Retorno = 0 Then
                    vgExportadosInd = oParFil.FilConteudoParam
                Else
                    vgExportadosInd = "0"
                End If

                ' Busca o número de registros para trabalhar com um progresso mais exato
                Dim vTotReg As Integer = ESO_ContaReg(Left(Me.lstLista.Text, 10), Mid(Me.lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_COND_INS_PER_APOS", vgExportadosInd)
                Dim vcvalEstab As Double

                ' With no rows, vcvalEstab stays 0 and the division is skipped. With 8 rows, each
                ' row adds 12.5 percent, so the third row shows CShort(37.5) = 38.
                If vTotReg <> 0 Then
                    vcvalEstab = 100 / vTotReg
                End If

                cSQL = ""
                cSQL = cSQL & " SELECT * FROM ESO_COND_INS_PER_APOS "
                ' The @ and $[...] markers are left for oSQL.CR_Traduz, which builds the final
                ' statement that is read back from CR_SQLGerado.
                cSQL = cSQL & " WHERE DataGeracao = @" & Left(Me.lstLista.Text, 10)
                cSQL = cSQL & " AND HoraGeracao = $[" & Mid(Me.lstLista.Text, 14, 8) & "]"
                cSQL = cSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                cSQL = cSQL & " AND Evento = $[S-2241]"
                'only not exported 
                If vgExportadosInd = "1" Then
                    cSQL = cSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
                End If

                ' A translation failure shows the error and leaves at once, before the progress
                ' window or any final message is shown.
                If Not oSQL.CR_Traduz(cSQL, False) Then
                    iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                oOrigemRs = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

                ' vOK only becomes True when rows exist. With no rows it stays False, and the end
                ' of the method shows the "no XML generated" warning.
                If Not oOrigemRs.EOF Then

                    vOK = True
                    lCont = 0

                    ' Each pass builds one complete event for the current header row. Each failure
                    ' sets vOK to False for good, but the loop goes on to the remaining rows.
                    While Not oOrigemRs.EOF

                        ' The statement that flags the row as exported is built here and run
                        ' only after its XML is generated and signed.
                        cSQL = ""
                        cSQL = cSQL & " UPDATE ESO_COND_INS_PER_APOS SET "
                        cSQL = cSQL & " Exportado = $[S] "
                        cSQL = cSQL & " WHERE DataGeracao = @" & Left(Me.lstLista.Text, 10)
                        cSQL = cSQL & " AND HoraGeracao = $[" & Mid(Me.lstLista.Text, 14, 8) & "]"
                        cSQL = cSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                        cSQL = cSQL & " AND Evento = $[S-2241]"
                        ' idEvento narrows the flag to this single event, so a failure on one row
                        ' leaves the other rows of the same generation untouched.
                        cSQL = cSQL & " AND idEvento = $[" & oOrigemRs.Fields("idEvento").Value & "]"

                        If Not oSQL.CR_Traduz(cSQL, False) Then
                            iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If
                        Dim cSQLExportado As String = oSQL.CR_SQLGerado
                        'the document
                        vXML = New HGeraXML.NS_evtInsApo.eSocial
                        ' lCont is a Short, so a run of more than 32767 rows overflows on
                        ' assignment and ends in ErrorHandler.
                        lCont = lCont + 1

                        vXML.EvtInsApo.Id = If(IsNull6(oOrigemRs.Fields("idEvento").Value), "", oOrigemRs.Fields("idEvento").Value)

                        vXML.EvtInsApo.ideEvento.indRetif = If(IsNull6(oOrigemRs.Fields("indRetificacao").Value), 0, oOrigemRs.Fields("indRetificacao").Value)  ' 1=Nova Inclusão 2=Retificação

                        ' nrRecibo is filled only for retifications (indRetificacao = 2). New
                        ' inclusions get Empty6, even when the column holds a receipt.
                        If Not IsNull6(oOrigemRs.Fields("indRetificacao").Value) AndAlso oOrigemRs.Fields("indRetificacao").Value = 2 Then
                            vXML.evtInsApo.ideEvento.nrRecibo = If(IsNull6(oOrigemRs.Fields("nrRecibo").Value), "", oOrigemRs.Fields("nrRecibo").Value)
                        Else
                            vXML.evtInsApo.ideEvento.nrRecibo = Empty6
                        End If

                        vXML.EvtInsApo.ideEvento.tpAmb = If(IsNull6(oOrigemRs.Fields("tpAmb").Value), 0, oOrigemRs.Fields("tpAmb").Value)   ' 1-Produção / 2-Produção restrita
                        vXML.EvtInsApo.ideEvento.procEmi = If(IsNull6(oOrigemRs.Fields("procEmi").Value), 0, oOrigemRs.Fields("procEmi").Value)  ' 1-aplicativo governo / 2-aplicativo empresa
                        vXML.EvtInsApo.ideEvento.verProc = If(IsNull6(oOrigemRs.Fields("verProc").Value), "", oOrigemRs.Fields("verProc").Value)  ' Versão do aplicativo emissor do evento se proc emissão = 2

                        vXML.EvtInsApo.ideEmpregador.tpInsc = If(IsNull6(oOrigemRs.Fields("tpInscricao").Value), 0, oOrigemRs.Fields("tpInscricao").Value)
                        vXML.EvtInsApo.ideEmpregador.nrInsc = If(IsNull6(oOrigemRs.Fields("nrInscricao").Value), "", oOrigemRs.Fields("nrInscricao").Value)

                        vXML.EvtInsApo.ideVinculo.cpfTrab = If(IsNull6(oOrigemRs.Fields("cpfTrab").Value), "", oOrigemRs.Fields("cpfTrab").Value)

                        ' A Null or blank nisTrab or matricula becomes Empty6 rather than "",
                        ' unlike cpfTrab just above, which falls back to "".
                        vXML.evtInsApo.ideVinculo.nisTrab = If(IsNull6(oOrigemRs.Fields("nisTrab").Value), Empty6, If(oOrigemRs.Fields("nisTrab").Value = "", Empty6, oOrigemRs.Fields("nisTrab").Value))

                        vXML.evtInsApo.ideVinculo.matricula = If(IsNull6(oOrigemRs.Fields("matricula").Value), Empty6, If(oOrigemRs.Fields("matricula").Value = "", Empty6, oOrigemRs.Fields("matricula").Value))

                        ' Riscos 
                        cSQL = ""
                        ' Risk rows belong to this header through its own DataGeracao, HoraGeracao
                        ' and CodEmpresa plus chvIdentificacao and CodAmbiente, not through the
                        ' values chosen in the list.
                        cSQL = cSQL & " SELECT * FROM ESO_COND_INS_PER_RISCO "
                        cSQL = cSQL & " WHERE DataGeracao = @" & oOrigemRs.Fields("DataGeracao").Value
                        cSQL = cSQL & " AND HoraGeracao = $[" & oOrigemRs.Fields("HoraGeracao").Value & "]"
                        cSQL = cSQL & " AND CodEmpresa = $[" & oOrigemRs.Fields("CodEmpresa").Value & "]"
                        cSQL = cSQL & " AND chvIdentificacao = $[" & oOrigemRs.Fields("chvIdentificacao").Value & "]"
                        cSQL = cSQL & " AND CodAmbiente = $[" & oOrigemRs.Fields("CodAmbiente").Value & "]"

                        If Not oSQL.CR_Traduz(cSQL, False) Then
                            iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If
                        oOrigemRs1 = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

                        ' Each risk code is appended to both the start list and the change list,
                        ' so the branch chosen below finds its factors ready. When there are no
                        ' risk rows, both arrays are erased rather than left holding the previous
                        ' row's codes.
                        If Not oOrigemRs1.EOF Then

                            Redim6(tInsAmbFatRis, 0, 0)
                            Redim6(tAltAmbFatRis, 0, 0)

                            While Not oOrigemRs1.EOF

                                ' The array grows by one slot per risk row, and the code goes into
                                ' the new last slot found with UBound6.
                                RedimPreserve6(tInsAmbFatRis, 0, UBound6(tInsAmbFatRis, 1) + 1)
                                tInsAmbFatRis(UBound6(tInsAmbFatRis, 1)).codFatRis = If(IsNull6(oOrigemRs1.Fields("CodRisco").Value), "", oOrigemRs1.Fields("CodRisco").Value)

                                RedimPreserve6(tAltAmbFatRis, 0, UBound6(tAltAmbFatRis, 1) + 1)
                                tAltAmbFatRis(UBound6(tAltAmbFatRis, 1)).codFatRis = If(IsNull6(oOrigemRs1.Fields("CodRisco").Value), "", oOrigemRs1.Fields("CodRisco").Value)

                                oOrigemRs1.MoveNext()

                            End While

                        Else
                            Erase tInsAmbFatRis, tAltAmbFatRis
                        End If
                        oOrigemRs1.Close()

                        ' Fatores de Riscos Aposentados
                        cSQL = ""
                        ' The retirement risk codes come from ESO_COND_APOS_RISCO with the same
                        ' five keys and fill their own pair of arrays, just as the block above
                        ' does.
                        cSQL = cSQL & " SELECT * FROM ESO_COND_APOS_RISCO "
                        cSQL = cSQL & " WHERE DataGeracao = @" & oOrigemRs.Fields("DataGeracao").Value
                        cSQL = cSQL & " AND HoraGeracao = $[" & oOrigemRs.Fields("HoraGeracao").Value & "]"
                        cSQL = cSQL & " AND CodEmpresa = $[" & oOrigemRs.Fields("CodEmpresa").Value & "]"
                        cSQL = cSQL & " AND chvIdentificacao = $[" & oOrigemRs.Fields("chvIdentificacao").Value & "]"
                        cSQL = cSQL & " AND CodAmbiente = $[" & oOrigemRs.Fields("CodAmbiente").Value & "]"

                        If Not oSQL.CR_Traduz(cSQL, False) Then
                            iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If
                        oOrigemRs2 = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

                        If Not oOrigemRs2.EOF Then

                            Redim6(tAposAmbFatRis, 0, 0)
                            Redim6(tAltAposAmbFatRis, 0, 0)

                            While Not oOrigemRs2.EOF
                                RedimPreserve6(tAposAmbFatRis, 0, UBound6(tAposAmbFatRis, 1) + 1)
                                tAposAmbFatRis(UBound6(tAposAmbFatRis, 1)).codFatRis = If(IsNull6(oOrigemRs2.Fields("CodRisco").Value), "", oOrigemRs2.Fields("CodRisco").Value)

                                RedimPreserve6(tAltAposAmbFatRis, 0, UBound6(tAltAposAmbFatRis, 1) + 1)
                                tAltAposAmbFatRis(UBound6(tAltAposAmbFatRis, 1)).codFatRis = If(IsNull6(oOrigemRs2.Fields("CodRisco").Value), "", oOrigemRs2.Fields("CodRisco").Value)

                                oOrigemRs2.MoveNext()
                            End While

                        Else
                            Erase tAposAmbFatRis, tAltAposAmbFatRis
                        End If
                        oOrigemRs2.Close()

                        ' All block arrays are reset to a single element on every row, so UBound6
                        ' returns 0 in the branches below and slot 0 gets the ambient code and the
                        ' cloned risk list.
                        Redim6(tIniInsPricinf, 0, 0)
                        Redim6(tAltInsPricinf, 0, 0)
                        Redim6(tFimInsPricinf, 0, 0)
                        Redim6(tInsAmb, 0, 0)
                        Redim6(tAltAmb, 0, 0)
                        Redim6(tFimInsPriInfoAmb, 0, 0)
                        'Aposentados
                        Redim6(tIniAposEspinf, 0, 0)
                        Redim6(tAltAposEspinf, 0, 0)
                        Redim6(tFimAposEspinf, 0, 0)
                        Redim6(tAposAmb, 0, 0)
                        Redim6(tAltAposAmb, 0, 0)
                        Redim6(tFimAposEspInfoAmb, 0, 0)

                        ' Only the InsPer* ambient columns choose the branch, in the order start,
                        ' change, end. The aposentEsp block always follows the same choice, and
                        ' its flags are set to match. A row with none of the three filled sets no
                        ' Specified flags.
                        If Not IsNull6(oOrigemRs.Fields("InsPerIniCodAmbiente").Value) AndAlso Trim(oOrigemRs.Fields("InsPerIniCodAmbiente").Value) <> "" Then

                            vXML.evtInsApo.insalPeric.iniInsalPericSpecified = True
                            vXML.evtInsApo.insalPeric.altInsalPericSpecified = False
                            vXML.evtInsApo.insalPeric.fimInsalPericSpecified = False

                            vXML.evtInsApo.aposentEsp.iniAposentEspSpecified = True
                            vXML.evtInsApo.aposentEsp.altAposentEspSpecified = False
                            vXML.evtInsApo.aposentEsp.fimAposentEspSpecified = False

                            ' Dates go through ESO_Valida_Data only when present. A Null column
                            ' becomes Empty6.
                            vXML.evtInsApo.insalPeric.iniInsalPeric.dtIniCondicao = If(IsNull6(oOrigemRs.Fields("InsPerDtIniCondicao").Value), Empty6, ESO_Valida_Data(oOrigemRs.Fields("InsPerDtIniCondicao").Value))
                            vXML.evtInsApo.aposentEsp.iniAposentEsp.dtIniCondicao = If(IsNull6(oOrigemRs.Fields("AposEspDtIniCondicao").Value), Empty6, ESO_Valida_Data(oOrigemRs.Fields("AposEspDtIniCondicao").Value))

                            tInsAmb(UBound6(tInsAmb, 1)).codAmb = If(IsNull6(oOrigemRs.Fields("InsPerIniCodAmbiente").Value), "", oOrigemRs.Fields("InsPerIniCodAmbiente").Value)
                            tAposAmb(UBound6(tAposAmb, 1)).codAmb = If(IsNull6(oOrigemRs.Fields("AposEspIniCodAmbiente").Value), "", oOrigemRs.Fields("AposEspIniCodAmbiente").Value)

                            ' Each ambient receives a copy of the risk array made with
                            ' CloneArray6, not the array itself.
                            tInsAmb(0).fatRisco = CloneArray6(tInsAmbFatRis, False)
                            tAposAmb(0).fatRisco = CloneArray6(tAposAmbFatRis, False)

                            vXML.EvtInsApo.insalPeric.iniInsalPeric.infoAmb = tInsAmb

                        ElseIf Not IsNull6(oOrigemRs.Fields("InsPerAltCodAmbiente").Value) AndAlso Trim(oOrigemRs.Fields("InsPerAltCodAmbiente").Value) <> "" Then

                            vXML.evtInsApo.insalPeric.iniInsalPericSpecified = False
                            vXML.evtInsApo.insalPeric.altInsalPericSpecified = True
                            vXML.evtInsApo.insalPeric.fimInsalPericSpecified = False

                            vXML.evtInsApo.aposentEsp.iniAposentEspSpecified = False
                            vXML.evtInsApo.aposentEsp.altAposentEspSpecified = True
                            vXML.evtInsApo.aposentEsp.fimAposentEspSpecified = False

                            vXML.evtInsApo.insalPeric.altInsalPeric.dtAltCondicao = If(IsNull6(oOrigemRs.Fields("InsPerDtAltCondicao").Value), Empty6, ESO_Valida_Data(oOrigemRs.Fields("InsPerDtAltCondicao").Value))
                            vXML.evtInsApo.aposentEsp.altAposentEsp.dtAltCondicao = If(IsNull6(oOrigemRs.Fields("AposEspDtAltCondicao").Value), Empty6, ESO_Valida_Data(oOrigemRs.Fields("AposEspDtAltCondicao").Value))

                            tAltAmb(UBound6(tAltAmb, 1)).codAmb = If(IsNull6(oOrigemRs.Fields("InsPerAltCodAmbiente").Value), "", oOrigemRs.Fields("InsPerAltCodAmbiente").Value)
                            tAltAposAmb(UBound6(tAltAposAmb, 1)).codAmb = If(IsNull6(oOrigemRs.Fields("AposEspAltCodAmbiente").Value), "", oOrigemRs.Fields("AposEspAltCodAmbiente").Value)

                            tAltAmb(0).fatRisco = CloneArray6(tAltAmbFatRis, False)
                            tAltAposAmb(0).fatRisco = CloneArray6(tAltAposAmbFatRis, False)

                            vXML.EvtInsApo.insalPeric.altInsalPeric.infoAmb = tAltAmb

                        ElseIf Not IsNull6(oOrigemRs.Fields("InsPerFimCodAmbiente").Value) AndAlso Trim(oOrigemRs.Fields("InsPerFimCodAmbiente").Value) <> "" Then

                            vXML.evtInsApo.insalPeric.iniInsalPericSpecified = False
                            vXML.evtInsApo.insalPeric.altInsalPericSpecified = False
                            vXML.evtInsApo.insalPeric.fimInsalPericSpecified = True

                            vXML.evtInsApo.aposentEsp.iniAposentEspSpecified = False
                            vXML.evtInsApo.aposentEsp.altAposentEspSpecified = False
                            vXML.evtInsApo.aposentEsp.fimAposentEspSpecified = True

                            vXML.evtInsApo.insalPeric.fiminsalperic.dtFimCondicao = If(IsNull6(oOrigemRs.Fields("InsPerDtFimCondicao").Value), Empty6, ESO_Valida_Data(oOrigemRs.Fields("InsPerDtFimCondicao").Value))
                            vXML.evtInsApo.aposentEsp.FimAposentEsp.dtFimCondicao = If(IsNull6(oOrigemRs.Fields("AposEspDtFimCondicao").Value), Empty6, ESO_Valida_Data(oOrigemRs.Fields("AposEspDtFimCondicao").Value))

                            tFimInsPriInfoAmb(UBound6(tFimInsPriInfoAmb, 1)).codAmb = If(IsNull6(oOrigemRs.Fields("InsPerFimCodAmbiente").Value), "", oOrigemRs.Fields("InsPerFimCodAmbiente").Value)
                            vXML.evtInsApo.insalPeric.fiminsalperic.infoAmb = tFimInsPriInfoAmb
                            tFimAposEspInfoAmb(UBound6(tFimAposEspInfoAmb, 1)).codAmb = If(IsNull6(oOrigemRs.Fields("AposEspFimCodAmbiente").Value), "", oOrigemRs.Fields("AposEspFimCodAmbiente").Value)
                            vXML.evtInsApo.aposentEsp.FimAposentEsp.infoAmb = tFimAposEspInfoAmb

                        End If

                        ' This check runs inside the loop, before the current row is flagged.
                        ' Exiting here skips the final progress and result messages.
                        If gCaminhoGeraXMLeSocial = "" Then
                            MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation)
                            Exit Sub
                        End If

                        'Verifica existência do diretório
                        If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                            MkDir(gCaminhoGeraXMLeSocial)
                        End If

                        oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial

                        ' GerarArquivo writes the file into CaminhoArquivo. The code treats 0 as
                        ' success and any other value as an error code.
                        iRet = oGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hespS2241, vXML)

                        If iRet = 0 Then
                            ' The signed file's name is the configured path followed directly by
                            ' "S2241_" and idEvento, with no separator added, so the path must end
                            ' with one. Signing is tried only after a successful generation.
                            iAssinado = oAssina.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2241_" & If(IsNull6(oOrigemRs.Fields("idEvento").Value), "", oOrigemRs.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                        End If

                        oProgresso.CR_iTituloProcesso = "Processando... "
                        oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                        ' The progress bar is updated for every row, whatever its outcome, using
                        ' the running count times the share per row.
                        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(lCont * vcvalEstab))

                        ' iRet is tested first. Because iAssinado is only assigned when iRet is 0,
                        ' a stale signing code from an earlier row is never read here.
                        If iRet <> 0 Then
                            vOK = False
                            ' Errors pile up as " idEvento - HGERA code" or " idEvento - HASSINA
                            ' code" and are shown in one final warning.
                            cMsgErro = cMsgErro & " " & oOrigemRs.Fields("idEvento").Value & " - HGERA " & iRet
                        ElseIf iAssinado <> 0 Then
                            vOK = False
                            cMsgErro = cMsgErro & " " & oOrigemRs.Fields("idEvento").Value & " - HASSINA " & iAssinado
                        Else
                            ' The row is flagged only after both generation and signing succeed,
                            ' so with the filter set to "1" a failed row is picked up again on the
                            ' next run.
                            CR77LibLogin.HSIS.BDConexao.Execute(cSQLExportado)
                        End If

                        oOrigemRs.MoveNext()

                    End While

                End If

                ' The bar is forced to 100 at the end, even when no rows were found or rounding
                ' left it short.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
                oProgresso.CR_Termina()
                DoEvents6()

                ' Success records the S-2241 generation through CR_f77CtrGerEventoSet. When any
                ' row failed, nothing is recorded, even though the successful rows were already
                ' flagged.
                If vOK Then
                    MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation)
                    oModObj.CR_f77CtrGerEventoSet("S-2241")

                Else
                    MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & cMsgErro, vbExclamation)
                End If

                oOrigemRs = Nothing
                oOrigemRs1 = Nothing
                oOrigemRs2 = Nothing

                Exit Sub
ErrorHandler: 
                ' Any runtime error ends the whole export after this message. Rows already flagged
                ' stay flagged, and the detail recordsets are closed through FechaRecordset.
                iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
                FechaRecordset(oOrigemRs1)
                FechaRecordset(oOrigemRs2)
	End Sub
End Class
