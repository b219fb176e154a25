' Builds one signed eSocial S-2210 XML file for each ESO_ACID_TRABALHO row that belongs to the
' current company and to the generation date and time picked in lstLista. Each parent row is
' mapped onto a new late-bound evtCAT object, together with its child rows from the affected-part
' and causing-agent tables. That object goes to ClsGeraXML, which writes the file into
' gCaminhoGeraXMLeSocial, and ClsAssinaXML then signs it with the form's certificate values. A row
' is marked Exportado only when both steps return 0. The work relies on form-level state
' (lstLista, oSQL, oErr, oParFil, oProgresso, HSIS) and runs in a fixed order: privilege check,
' parameter lookup, record count, main query, then the per-row loop and the final report.
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOSAfastLegais
	Inherits VBLibrary.VB6Form
    '-------------------------------------------------------------------------
    '--> Rotina destinada a gerar XML no padrão do eSocial
    '-------------------------------------------------------------------------
    Private Sub pGeraXML2210()

        Const PROC_NAME As String = "pGeraXML2210"

        Dim sSql As String = ""
        Dim lRst0 As ADODB.Recordset
        Dim lRst1 As ADODB.Recordset
        Dim lRst2 As ADODB.Recordset
        ' Declared as Object so every member below is resolved at run time; a fresh eSocial
        ' instance replaces it for each row, so no values carry over between events.
        Dim lX As Object = Nothing
        ' One generator and one signer are created up front and reused for every row in the loop.
        Dim oESO_Acid_Trabalho As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim iRetorno As Short
        Dim iRetGera As Short
        ' Both child arrays are rebuilt from scratch for every parent row, so each event only
        ' carries its own affected parts and causing agents.
        Dim aParteAtingida() As HGeraXML.NS_evtCAT.EvtCATCatParteAtingida
        Dim aAgenteCausador() As HGeraXML.NS_evtCAT.EvtCATCatAgenteCausador

        Dim iTotIdArquivo As Integer
        ' Percentage each record adds to the progress bar: with 4 records it is 25, so the third
        ' record shows 75.
        Dim dTotAux As Double
        Dim iCont1 As Short
        Dim sArquivos As String = ""
        ' Starts False and is set True only when the main query returns rows. Any failed
        ' generation or signature clears it, and it alone decides which final message is shown.
        Dim bAssinarXML As Boolean
        Dim sParamNaoGeraArqSemInfoESocial As String = ""

        ' Any run-time error jumps to Err_, which closes the child recordsets and reports the
        ' error together with Erl.
        On Error GoTo Err_

        '-- Valida Usuários com acesso apenas de leitura ou que não estejam autorizados a fazer alterações
        '-- 2=Acesso a pastas de Arquivos Magnéticos, 80=HConsiste e outros arquivos de geração de arquivos magnéticos
        If CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.crPrivAcessoArqMagnet, 0) = False Then
            Exit Sub
        End If

        '-- Parâmetro gerar arquivos mesmo que não existam informações para o eSocial (Empresa - Filiação)
        iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        ' Retorno 0 means the parameter row was found; otherwise "0" is used, so rows already
        ' exported are not filtered out of the query.
        If oParFil.Retorno = 0 Then
            sParamNaoGeraArqSemInfoESocial = oParFil.FilConteudoParam
        Else
            sParamNaoGeraArqSemInfoESocial = "0"
        End If

        '-- Registros por ID de Arquivo
        iTotIdArquivo = ESO_ContaReg(Microsoft.VisualBasic.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_ACID_TRABALHO", sParamNaoGeraArqSemInfoESocial)
        ' With a count of zero dTotAux stays 0, so there is no division by zero and the bar only
        ' jumps to 100 at the end.
        If iTotIdArquivo Then dTotAux = 100 / iTotIdArquivo

        ' The markers around the values are rewritten by oSQL.CR_Traduz; only its CR_SQLGerado
        ' output is executed.
        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_ACID_TRABALHO "
        sSql = sSql & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
        sSql = sSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSql = sSql & " AND Evento = $[S-2210]"
        ' With the parameter set to "1", rows already marked Exportado = 'S' are skipped, so a
        ' rerun only picks up rows that have not been exported. The UPDATE inside the loop is what
        ' sets that mark.
        If sParamNaoGeraArqSemInfoESocial = "1" Then
            sSql = sSql & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        ' If the translation fails, error 1019 is shown and the routine leaves before any
        ' recordset is opened.
        If oSQL.CR_Traduz(sSql, False) Then
            lRst0 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
        Else
            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical Or vbOKOnly, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' With no rows, the loop is skipped and bAssinarXML stays False, so the user gets the "no
        ' files generated" message.
        If lRst0.EOF = False Then

            bAssinarXML = True
            iCont1 = 0

            Do While lRst0.EOF = False

                lX = New HGeraXML.NS_evtCAT.eSocial

                iCont1 = iCont1 + 1

                ' Bloco de identificação do Evento 
                lX.EvtCAT.Id = If(IsNull6(lRst0.Fields("idEvento").Value), "", lRst0.Fields("idEvento").Value)

                ' Bloco identificação de Evento. 
                lX.EvtCAT.ideEvento.indRetif = If(IsNull6(lRst0.Fields("indRetificacao").Value), 0, lRst0.Fields("indRetificacao").Value)
                ' The receipt number is sent only for indRetificacao 2; every other value,
                ' including null, clears it to Empty6.
                If Not IsNull6(lRst0.Fields("indRetificacao").Value) AndAlso lRst0.Fields("indRetificacao").Value = 2 Then
                    lX.evtCAT.ideEvento.nrRecibo = If(IsNull6(lRst0.Fields("nrRecibo").Value), "", lRst0.Fields("nrRecibo").Value)
                Else
                    lX.evtCAT.ideEvento.nrRecibo = Empty6
                End If
                lX.EvtCAT.ideEvento.tpAmb = If(IsNull6(lRst0.Fields("tpAmb").Value), 0, lRst0.Fields("tpAmb").Value)
                lX.EvtCAT.ideEvento.procEmi = If(IsNull6(lRst0.Fields("procEmi").Value), 0, lRst0.Fields("procEmi").Value)
                lX.EvtCAT.ideEvento.verProc = If(IsNull6(lRst0.Fields("verProc").Value), "", lRst0.Fields("verProc").Value)

                ' Bloco identificação do Registrador. 
                lX.EvtCAT.ideRegistrador.tpRegistrador = If(IsNull6(lRst0.Fields("tpRegistradorCAT").Value), 0, lRst0.Fields("tpRegistradorCAT").Value)
                ' Registrar inscription fields are filled only when tpRegistradorCAT is present
                ' and not 1. A null type gives 0 in the line above and still falls into the Else
                ' branch, which clears both fields.
                If Not IsNull6(lRst0.Fields("tpRegistradorCAT").Value) AndAlso lRst0.Fields("tpRegistradorCAT").Value <> 1 Then
                    ' Pattern used throughout: null, 0 or blank all become Empty6, so a zero or
                    ' empty column is treated the same as a missing one.
                    lX.EvtCAT.ideRegistrador.tpInsc = If(IsNull6(lRst0.Fields("tpInscRegCAT").Value), Empty6, If(lRst0.Fields("tpInscRegCAT").Value = 0, Empty6, lRst0.Fields("tpInscRegCAT").Value))
                    lX.EvtCAT.ideRegistrador.nrInsc = If(IsNull6(lRst0.Fields("nrInscRegCAT").Value), Empty6, If(lRst0.Fields("nrInscRegCAT").Value = "", Empty6, lRst0.Fields("nrInscRegCAT").Value))
                Else
                    lX.EvtCAT.ideRegistrador.tpInsc = Empty6
                    lX.EvtCAT.ideRegistrador.nrInsc = Empty6
                End If

                ' Bloco identificação do Empregador. 
                lX.EvtCAT.ideEmpregador.tpInsc = If(IsNull6(lRst0.Fields("tpInscricao").Value), 0, lRst0.Fields("tpInscricao").Value)
                lX.EvtCAT.ideEmpregador.nrInsc = If(IsNull6(lRst0.Fields("nrInscricao").Value), "", lRst0.Fields("nrInscricao").Value)

                ' Informações do Trabalhador.
                lX.EvtCAT.ideTrabalhador.cpfTrab = If(IsNull6(lRst0.Fields("cpfTrab").Value), "", lRst0.Fields("cpfTrab").Value)
                lX.evtCAT.ideTrabalhador.nisTrab = If(IsNull6(lRst0.Fields("nisTrab").Value), Empty6, If(lRst0.Fields("nisTrab").Value = "", Empty6, lRst0.Fields("nisTrab").Value))

                ' Informações da CAT
                lX.evtCAT.cat.dtAcid = If(IsNull6(lRst0.Fields("dtAcidente").Value), Empty6, ESO_Valida_Data(lRst0.Fields("dtAcidente").Value))
                lX.EvtCAT.cat.tpAcid = If(IsNull6(lRst0.Fields("tpAcidente").Value), "", lRst0.Fields("tpAcidente").Value)
                lX.EvtCAT.cat.hrAcid = If(IsNull6(lRst0.Fields("HoraAcidente").Value), "", lRst0.Fields("HoraAcidente").Value)
                ' Hours are left-padded to four characters: 830 becomes "0000830" and then "0830",
                ' and 5 becomes "0005". A five-digit value such as 12345 keeps only "2345".
                lX.evtCAT.cat.hrsTrabAntesAcid = If(IsNull6(lRst0.Fields("horasTrabAntesAcidente").Value), "", Microsoft.VisualBasic.Right("0000" & lRst0.Fields("horasTrabAntesAcidente").Value, 4))
                lX.EvtCAT.cat.tpCat = If(IsNull6(lRst0.Fields("tpCat").Value), 0, lRst0.Fields("tpCat").Value)
                ' Any stored value other than "S" is sent as "N"; the same two-way mapping is used
                ' for the police, hospitalisation and leave flags.
                lX.EvtCAT.cat.indCatObito = If(lRst0.Fields("indCatObito").Value = "S", "S", "N")
                ' The death date is sent only when indCatObito is "S"; otherwise it is cleared
                ' even if the column holds a date.
                If Not IsNull6(lRst0.Fields("indCatObito").Value) AndAlso lRst0.Fields("indCatObito").Value = "S" Then
                    lX.evtCAT.cat.DtObito = If(IsNull6(lRst0.Fields("DtObito").Value), Empty6, ESO_Valida_Data(lRst0.Fields("DtObito").Value))
                Else
                    lX.evtCAT.cat.DtObito = Empty6
                End If
                lX.EvtCAT.cat.indComunPolicia = If(lRst0.Fields("indComunicPolicia").Value = "S", "S", "N")
                lX.evtCAT.cat.codSitGeradora = If(IsNull6(lRst0.Fields("codSitGeradora").Value), Empty6, If(lRst0.Fields("codSitGeradora").Value = "", Empty6, lRst0.Fields("codSitGeradora").Value))
                lX.EvtCAT.cat.iniciatCAT = If(IsNull6(lRst0.Fields("iniciatCAT").Value), 0, lRst0.Fields("iniciatCAT").Value)
                lX.evtCAT.cat.Observacao = If(IsNull6(lRst0.Fields("observacaoCAT").Value), Empty6, If(lRst0.Fields("observacaoCAT").Value = "", Empty6, lRst0.Fields("observacaoCAT").Value))

                ' Informações do local do Acidente 
                lX.EvtCAT.cat.localAcidente.tpLocal = If(IsNull6(lRst0.Fields("tpLocal").Value), 0, lRst0.Fields("tpLocal").Value)
                lX.evtCAT.cat.localAcidente.dscLocal = If(IsNull6(lRst0.Fields("descLocal").Value), Empty6, If(lRst0.Fields("descLocal").Value = "", Empty6, lRst0.Fields("descLocal").Value))
                lX.evtCAT.cat.localAcidente.dscLograd = If(IsNull6(lRst0.Fields("descLogradouro").Value), Empty6, If(lRst0.Fields("descLogradouro").Value = "", Empty6, lRst0.Fields("descLogradouro").Value))
                lX.evtCAT.cat.localAcidente.nrLograd = If(IsNull6(lRst0.Fields("nrLogradouroLocal").Value), Empty6, If(lRst0.Fields("nrLogradouroLocal").Value = "", Empty6, lRst0.Fields("nrLogradouroLocal").Value))
                lX.evtCAT.cat.localAcidente.codMunic = If(IsNull6(lRst0.Fields("CodMunicipio").Value), Empty6, If(lRst0.Fields("CodMunicipio").Value = 0, Empty6, lRst0.Fields("CodMunicipio").Value))
                ' The state abbreviation is converted by CR_f77GetUFeSocial; the "" & makes sure a
                ' string is passed.
                lX.evtCAT.cat.localAcidente.uf = If(IsNull6(lRst0.Fields("uf").Value), Empty6, If(lRst0.Fields("uf").Value = "", Empty6, CR_f77GetUFeSocial("" & lRst0.Fields("uf").Value)))
                lX.EvtCAT.cat.localAcidente.cnpjLocalAcid = If(IsNull6(lRst0.Fields("cnpjLocalAcidente").Value), Empty6, If(lRst0.Fields("cnpjLocalAcidente").Value = "", Empty6, lRst0.Fields("cnpjLocalAcidente").Value))
                lX.evtCAT.cat.localAcidente.pais = If(IsNull6(lRst0.Fields("paisLocalAcid").Value), Empty6, If(lRst0.Fields("paisLocalAcid").Value = "", Empty6, lRst0.Fields("paisLocalAcid").Value))
                lX.evtCAT.cat.localAcidente.codPostal = If(IsNull6(lRst0.Fields("codPostalLocalAcid").Value), Empty6, If(lRst0.Fields("codPostalLocalAcid").Value = "", Empty6, lRst0.Fields("codPostalLocalAcid").Value))

                ' Informações da Parte Atingida.
                sSql = ""
                ' The child query repeats the parent row's six key columns (DataGeracao,
                ' HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, DtOcorrencia), so only
                ' this event's affected parts come back.
                sSql = sSql & " SELECT * FROM ESO_ACID_TRAB_PART_ATINGIDA "
                sSql = sSql & " WHERE DataGeracao = @" & lRst0.Fields("DataGeracao").Value
                sSql = sSql & " AND HoraGeracao = $[" & lRst0.Fields("HoraGeracao").Value & "]"
                sSql = sSql & " AND CodEmpresa = $[" & lRst0.Fields("CodEmpresa").Value & "]"
                sSql = sSql & " AND NroFilial = %" & lRst0.Fields("NroFilial").Value
                sSql = sSql & " AND chvIdentificacao = $[" & lRst0.Fields("chvIdentificacao").Value & "]"
                sSql = sSql & " AND DtOcorrencia = @" & lRst0.Fields("DtOcorrencia").Value
                If oSQL.CR_Traduz(sSql, False) Then
                    lRst1 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                Else
                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical Or vbOKOnly, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' Grow-by-one pattern: the array starts with one slot, each row fills the last
                ' slot and then adds a spare one, and the spare is trimmed after the loop. With 2
                ' rows: fill 0, grow to 1, fill 1, grow to 2, trim to 1, which leaves exactly 2
                ' elements.
                Redim6(aParteAtingida, 0, 0)
                ' With no child rows the single blank slot is never assigned, so parteAtingida
                ' keeps whatever the new eSocial object started with.
                If Not lRst1.EOF Then
                    Do While lRst1.EOF = False
                        aParteAtingida(UBound6(aParteAtingida, 1)).codParteAting = If(IsNull6(lRst1.Fields("codParteAtingida").Value), 0, lRst1.Fields("codParteAtingida").Value)
                        aParteAtingida(UBound6(aParteAtingida, 1)).lateralidade = CShort(If(IsNull6(lRst1.Fields("lateralidade").Value), 0, lRst1.Fields("lateralidade").Value))
                        RedimPreserve6(aParteAtingida, 0, UBound6(aParteAtingida, 1) + 1)
                        lRst1.MoveNext()
                    Loop
                    RedimPreserve6(aParteAtingida, 0, UBound6(aParteAtingida, 1) - 1)
                    lX.EvtCAT.cat.parteAtingida = aParteAtingida
                End If
                ' Closed here because lRst1 is reassigned on the next parent row.
                lRst1.Close()

                ' Informações do agente causador
                sSql = ""
                ' Same six-column key as the affected-part query, now against the causing-agent
                ' table.
                sSql = sSql & " SELECT * FROM ESO_ACID_TRAB_AG_CAUSADOR "
                sSql = sSql & " WHERE DataGeracao = @" & lRst0.Fields("DataGeracao").Value
                sSql = sSql & " AND HoraGeracao = $[" & lRst0.Fields("HoraGeracao").Value & "]"
                sSql = sSql & " AND CodEmpresa = $[" & lRst0.Fields("CodEmpresa").Value & "]"
                sSql = sSql & " AND NroFilial = %" & lRst0.Fields("NroFilial").Value
                sSql = sSql & " AND chvIdentificacao = $[" & lRst0.Fields("chvIdentificacao").Value & "]"
                sSql = sSql & " AND DtOcorrencia = @" & lRst0.Fields("DtOcorrencia").Value
                If oSQL.CR_Traduz(sSql, False) Then
                    lRst2 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                Else
                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical Or vbOKOnly, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' Same grow-then-trim pattern as aParteAtingida; with no rows, agenteCausador is
                ' left untouched.
                Redim6(aAgenteCausador, 0, 0)
                If Not lRst2.EOF Then
                    Do While lRst2.EOF = False
                        aAgenteCausador(UBound6(aAgenteCausador, 1)).codAgntCausador = If(IsNull6(lRst2.Fields("codAgenteCausador").Value), 0, lRst2.Fields("codAgenteCausador").Value)
                        RedimPreserve6(aAgenteCausador, 0, UBound6(aAgenteCausador, 1) + 1)
                        lRst2.MoveNext()
                    Loop
                    RedimPreserve6(aAgenteCausador, 0, UBound6(aAgenteCausador, 1) - 1)
                    lX.EvtCAT.cat.agenteCausador = aAgenteCausador
                End If
                ' Closed before the next row reassigns lRst2.
                lRst2.Close()

                ' Informações do atestado médico
                If Not IsNull6(lRst0.Fields("dtAtendimento").Value) AndAlso lRst0.Fields("dtAtendimento").Value & "" <> "" Then
                    lX.evtCAT.cat.Atestado.codCNES = If(IsNull6(lRst0.Fields("codCNES").Value), Empty6, If(lRst0.Fields("codCNES").Value = "", Empty6, lRst0.Fields("codCNES").Value))
                    lX.evtCAT.cat.Atestado.dtAtendimento = If(IsNull6(lRst0.Fields("dtAtendimento").Value), Empty6, ESO_Valida_Data(lRst0.Fields("dtAtendimento").Value))
                    lX.evtCAT.cat.Atestado.hrAtendimento = If(IsNull6(lRst0.Fields("hrAtendimento").Value), "", lRst0.Fields("hrAtendimento").Value)
                    lX.evtCAT.cat.Atestado.indInternacao = If(lRst0.Fields("indInternacao").Value = "S", "S", "N")
                    lX.evtCAT.cat.Atestado.durTrat = If(IsNull6(lRst0.Fields("durTratamento").Value), 0, lRst0.Fields("durTratamento").Value)
                    lX.evtCAT.cat.Atestado.indAfast = If(lRst0.Fields("indAfastamento").Value = "S", "S", "N")
                    lX.evtCAT.cat.Atestado.dscLesao = If(IsNull6(lRst0.Fields("dscLesao").Value), Empty6, If(lRst0.Fields("dscLesao").Value = "", Empty6, lRst0.Fields("dscLesao").Value))
                    If Not IsNull6(lRst0.Fields("descLesao1").Value) AndAlso lRst0.Fields("descLesao1").Value & "" <> "" Then
                        ' Up to four description columns are joined only when the first is
                        ' non-empty, and the result is cut to 200 characters.
                        lX.evtCAT.cat.Atestado.dscCompLesao = Microsoft.VisualBasic.Left("" & lRst0.Fields("descLesao1").Value & "" & lRst0.Fields("descLesao2").Value & "" & lRst0.Fields("descLesao3").Value & "" & lRst0.Fields("descLesao4").Value, 200)
                    Else
                        lX.evtCAT.cat.Atestado.dscCompLesao = Empty6
                    End If
                    If Not IsNull6(lRst0.Fields("diagProvavel1").Value) AndAlso lRst0.Fields("diagProvavel1").Value & "" <> "" Then
                        ' Same joining rule as the injury description, cut to 100 characters.
                        lX.evtCAT.cat.Atestado.diagProvavel = Microsoft.VisualBasic.Left("" & lRst0.Fields("diagProvavel1").Value & "" & lRst0.Fields("diagProvavel2").Value & "" & lRst0.Fields("diagProvavel3").Value & "" & lRst0.Fields("diagProvavel4").Value, 100)
                    Else
                        lX.evtCAT.cat.Atestado.diagProvavel = Empty6
                    End If
                    lX.evtCAT.cat.Atestado.codCID = If(IsNull6(lRst0.Fields("codCID").Value), "", lRst0.Fields("codCID").Value)
                    If Not IsNull6(lRst0.Fields("Observacao1").Value) AndAlso lRst0.Fields("Observacao1").Value & "" <> "" Then
                        ' Same joining rule, cut to 255 characters.
                        lX.evtCAT.cat.Atestado.Observacao = Microsoft.VisualBasic.Left("" & lRst0.Fields("Observacao1").Value & "" & lRst0.Fields("Observacao2").Value & "" & lRst0.Fields("Observacao3").Value & "" & lRst0.Fields("Observacao4").Value, 255)
                    Else
                        lX.evtCAT.cat.Atestado.Observacao = Empty6
                    End If
                    lX.evtCAT.cat.Atestado.emitente.nmEmit = If(IsNull6(lRst0.Fields("nomeMedico").Value), "", lRst0.Fields("nomeMedico").Value)
                    lX.evtCAT.cat.Atestado.emitente.ideOC = If(IsNull6(lRst0.Fields("ideOC").Value), 0, lRst0.Fields("ideOC").Value)
                    lX.evtCAT.cat.Atestado.emitente.nrOC = If(IsNull6(lRst0.Fields("nrCRM").Value), "", lRst0.Fields("nrCRM").Value)
                    ' ufOCspecified is True only when ufCRM holds text, and ufOC is assigned only
                    ' in that case; otherwise the flag is False and ufOC is not set.
                    If Not IsNull6(lRst0.Fields("ufCRM").Value) AndAlso lRst0.Fields("ufCRM").Value & "" <> "" Then
                        lX.evtCAT.cat.Atestado.emitente.ufOCspecified = True
                        lX.evtCAT.cat.Atestado.emitente.ufOC = If(IsNull6(lRst0.Fields("ufCRM").Value), Empty6, If(lRst0.Fields("ufCRM").Value = "", Empty6, CR_f77GetUFeSocial("" & lRst0.Fields("ufCRM").Value)))
                    Else
                        lX.evtCAT.cat.Atestado.emitente.ufOCspecified = False
                    End If
                Else
                    lX.evtCAT.cat.Atestado = Nothing
                End If

                ' Informações da CAT de Origem
                If Not IsNull6(lRst0.Fields("dtCatOrigem").Value) AndAlso lRst0.Fields("dtCatOrigem").Value & "" <> "" Then
                    lX.evtCAT.cat.catOrigem.dtCatOrig = If(IsNull6(lRst0.Fields("dtCatOrigem").Value), Empty6, ESO_Valida_Data(lRst0.Fields("dtCatOrigem").Value))
                    lX.evtCAT.cat.catOrigem.nrCatOrig = If(IsNull6(lRst0.Fields("nrCatOrigem").Value), Empty6, If(lRst0.Fields("nrCatOrigem").Value = "", Empty6, lRst0.Fields("nrCatOrigem").Value))
                Else
                    lX.evtCAT.cat.catOrigem = Nothing
                End If

                '-- Grava através da classe de geração de XML
                If gCaminhoGeraXMLeSocial = "" Then
                    Call MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
                    Exit Sub
                End If

                ' Creates the output folder if it does not exist yet.
                If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    Call MkDir(gCaminhoGeraXMLeSocial)
                End If

                oESO_Acid_Trabalho.CaminhoArquivo = gCaminhoGeraXMLeSocial
                ' A return of 0 means the file was generated; any other code is reported as HGERA
                ' below.
                iRetorno = CShort(oESO_Acid_Trabalho.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.EvtCAT, lX))

                'Assinar XML
                If iRetorno = 0 Then
                    ' The file to sign is named by joining the folder, "S2210_", idEvento and
                    ' ".xml", so the folder setting needs a trailing separator for the name to
                    ' land inside it. iRetGera is only checked below when iRetorno is 0, which is
                    ' exactly when it has just been set here.
                    iRetGera = CShort(oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2210_" & If(IsNull6(lRst0.Fields("idEvento").Value), "", lRst0.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado))
                End If

                '-- Progressão de execução
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress is the row counter times dTotAux; for example row 3 of 4 gives 75.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(iCont1 * dTotAux))

                ' Generation errors take precedence: the event id and code are appended to
                ' sArquivos as HGERA, the success flag is cleared, and the loop moves on to the
                ' next row.
                If iRetorno Then
                    bAssinarXML = False
                    sArquivos = sArquivos & " " & lRst0.Fields("idEvento").Value & " - HGERA " & iRetorno
                ElseIf iRetGera Then
                    bAssinarXML = False
                    sArquivos = sArquivos & " " & lRst0.Fields("idEvento").Value & " - HASSINA " & iRetGera
                Else
                    ' This record is marked exported only once its XML was generated and signed.
                    sSql = ""
                    ' The UPDATE targets a single event: the list's date and time, the company,
                    ' S-2210 and this row's idEvento.
                    sSql = sSql & " UPDATE ESO_ACID_TRABALHO SET "
                    sSql = sSql & " Exportado = $[S] "
                    sSql = sSql & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
                    sSql = sSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    sSql = sSql & " AND Evento = $[S-2210]"
                    sSql = sSql & " AND idEvento = $[" & lRst0.Fields("idEvento").Value & "]"

                    If oSQL.CR_Traduz(sSql, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                    Else
                        ' A translation failure here stops the loop, so rows after this one are
                        ' neither generated nor marked.
                        iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical Or vbOKOnly, "Método: MontaSet", 0)
                        Exit Sub
                    End If
                End If

                ' The cursor advances only after all three outcomes above have been handled.
                lRst0.MoveNext()

            Loop

        End If

        ' Forces the bar to 100 in case the counted total differed from the rows processed, then
        ' closes the progress window; DoEvents6 lets the screen repaint before the message box
        ' appears.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        DoEvents6()

        ' Success is reported only when rows existed and every one was generated and signed; only
        ' then is S-2210 recorded through CR_f77CtrGerEventoSet.
        If bAssinarXML Then
            Call MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
            Call oModObj.CR_f77CtrGerEventoSet("S-2210")
        Else
            ' sArquivos lists each failed event id with its HGERA or HASSINA code.
            Call MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sArquivos, vbExclamation, Nothing)
        End If

        lRst0 = Nothing
        lRst1 = Nothing
        lRst2 = Nothing
        Exit Sub
' Error path: closes both child recordsets, then shows the error number and description, with Erl
' giving the failing line in the title.
Err_:
        FechaRecordset(lRst1)
        FechaRecordset(lRst2)
        iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly Or vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl, (0))

    End Sub

End Class
