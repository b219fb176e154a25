' Turns the rows of ESO_CAD_TRABALHADOR for the generation picked in lstLista into eSocial S-2200
' or S-2300 events, writes each one through HGeraXML and signs the file with HAssinaXML.
' pGeraXMLTrabalhador runs the loop: it reads the company and branch parameters, queries the rows,
' calls fMontaS2200 or fMontaS2300 for each row, then generates, signs and marks the row. The
' builders hand the groups the events share to pPreencheIdeEvento, pPreencheTrabalhador,
' fBuscaDependentes, pPreencheDependente and pPreencheEstagiario. Every value passes through
' fCpoXML or fDataXML, which turn a null or blank column into "". A row gets Exportado = 'S' only
' after both generation and signing return zero.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form
    'SUBROTINAS DE EMISSÃO DOS ARQUIVOS XML S-2200 E S-2300 (mesmo fluxo de pGeraXML2190)

    Private Sub pGeraXML2200()
        ' Each wrapper passes the exact event code. pGeraXMLTrabalhador compares it only with
        ' "S-2200" and treats any other value as S-2300.
        pGeraXMLTrabalhador("S-2200")
    End Sub

    Private Sub pGeraXML2300()
        pGeraXMLTrabalhador("S-2300")
    End Sub

    ' Exports the rows of the selected generation whose Evento is pEvento: each row is marked
    ' exported, built into its event, written as S2200_<id>.xml or S2300_<id>.xml and signed.
    Private Sub pGeraXMLTrabalhador(ByVal pEvento As String)
        ' Holds the event tree of the current row. It is typed Object so that both the evtAdmissao
        ' and the evtTSVInicio roots fit and are reached late-bound.
        Dim oEventsoEsocial As Object = Nothing
        ' Zero from GerarArquivo means the file was generated. The error handler also reuses this
        ' variable for the result of CR_ExibeErros.
        Dim nStatus As Short
        Dim vMensagemRet As String = ""
        Dim rs77 As ADODB.Recordset
        Dim sSql As String = ""
        ' Starts False and turns True only when the query returns rows. Any failing row sets it
        ' back to False, so an empty generation also ends with the warning, and its message list
        ' is then empty.
        Dim IsOk As Boolean
        Dim vObjXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim vContReg As Integer
        ' The percentage each row adds to the progress bar. It stays 0 when the count is zero.
        Dim vBarraTitulo As Double
        Dim liRetAssXML As Short
        Dim vObjXMLAssin As New HAssinaXML.ClsAssinaXML
        ' Branch parameter 630. Only the value "1" adds the not-yet-exported filter to the query.
        Dim lsUnicFilial As String = ""
        Dim nCont As Short
        Dim sArquivo As String = ""
        Dim dGeracao As Date

        ' Errors raised in the builders, in the file steps or in the queries jump to vError.
        ' vError shows Err and Erl and then leaves the sub.
        On Error GoTo vError

        ' Without the execute privilege the sub returns silently, before any parameter is read or
        ' any file is written.
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CR_SEG_EXECUTA, 0) Then Exit Sub

        ' Company eSocial parameter 1 gives the responsible branch. Val turns a non-numeric value
        ' into branch 0.
        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))

        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        ' Retorno 0 means the parameter was found. Any other value makes lsUnicFilial "0", so
        ' every row of the generation is exported again.
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            lsUnicFilial = oParFil.FilConteudoParam
        Else
            lsUnicFilial = "0"
        End If

        ' The list text is read by fixed positions. Characters 1–10 are the date "dd/mm/yyyy" and
        ' characters 14–21 are the time "hh:mm:ss", so "dd/mm/yyyy - hh:mm:ss" gives the two keys
        ' that are used here and in both SQL statements.
        vContReg = CR77Lib.ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_CAD_TRABALHADOR", lsUnicFilial)
        If vContReg <> 0 Then
            ' For example, 4 rows give 25 per row, so the bar shows 25, 50, 75 and 100.
            vBarraTitulo = 100 / vContReg
        End If

        ' The date goes to the query as a Date parsed by fDataLista, while the time is passed as
        ' the 8-character text.
        dGeracao = fDataLista(lstLista.Text)
        ' The ? placeholders are filled in order by fConsulta's arguments: date, time, company,
        ' then event code.
        sSql = "SELECT * FROM ESO_CAD_TRABALHADOR WHERE DataGeracao = ? AND HoraGeracao = ? AND CodEmpresa = ? AND Evento = ?"
        ' With "1", rows already marked 'S' are skipped, so a rerun only retries rows that failed
        ' or were added. Otherwise a rerun rebuilds and re-signs every row.
        If lsUnicFilial = "1" Then
            sSql = sSql & " AND (Exportado Is Null OR Exportado <> 'S') "
        End If
        rs77 = fConsulta(sSql, dGeracao, Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, pEvento)

        If Not rs77.EOF Then
            IsOk = True
            nCont = 0
            While Not rs77.EOF

                ' nCont is a Short. It counts the rows processed and drives the progress
                ' percentage.
                nCont = nCont + 1
                If pEvento = "S-2200" Then
                    oEventsoEsocial = fMontaS2200(rs77)
                Else
                    oEventsoEsocial = fMontaS2300(rs77)
                End If

                ' The output path is checked inside the loop, after the first event has been
                ' built. An empty path stops the whole run at the first row, with no summary
                ' message and without marking any row.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information) : Exit Sub
                Else
                    ' The folder is created when Dir6 finds no directory. MkDir creates only the
                    ' last level, so the parent folders must already exist.
                    If Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                    vObjXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
                End If

                If pEvento = "S-2200" Then
                    ' The XSD type passed must match the builder chosen above. Otherwise the
                    ' object tree and the schema disagree.
                    nStatus = vObjXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hS2200Admissao, oEventsoEsocial)
                Else
                    nStatus = vObjXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.hS2300TSVInicio, oEventsoEsocial)
                End If

                If nStatus = 0 Then
                    ' For example, "S-2200" with idEvento "ID1" gives "S2200_ID1.xml". The folder
                    ' text and this name are joined with nothing between them, so the configured
                    ' path must end with a separator and the generator must have used the same
                    ' name.
                    sArquivo = Replace(pEvento, "-", "") & "_" & If(IsNull6(rs77.Fields("idEvento").Value), "", rs77.Fields("idEvento").Value) & ".xml"
                    liRetAssXML = vObjXMLAssin.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & sArquivo, CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                'barra de informações
                CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' For example, with 3 rows each step adds 33.33, and the third row gives
                ' CShort(99.99) = 100.
                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(nCont * vBarraTitulo))

                ' A generation failure is reported first, as "id - HGERA status". Only when
                ' generation succeeded is a nonzero signing result reported, as "id - HASSINA
                ' code". A row is marked exported only when both are zero.
                If nStatus <> 0 Then
                    IsOk = False
                    vMensagemRet = vMensagemRet & " " & rs77.Fields("idEvento").Value & " - HGERA " & nStatus
                ElseIf liRetAssXML Then
                    IsOk = False
                    vMensagemRet = vMensagemRet & " " & rs77.Fields("idEvento").Value & " - HASSINA " & liRetAssXML
                Else
                    ' The UPDATE repeats the generation key and adds idEvento, so it marks only
                    ' the row just exported.
                    fConsulta("UPDATE ESO_CAD_TRABALHADOR SET Exportado = 'S' WHERE DataGeracao = ? AND HoraGeracao = ? AND CodEmpresa = ? AND Evento = ? AND idEvento = ?",
                                dGeracao, Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, pEvento, rs77.Fields("idEvento").Value)
                End If

                rs77.MoveNext()
            End While
        End If

        ' The bar is forced to 100 whatever rounding left, then closed before the summary message.
        CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        CR77Lib.oProgresso.CR_Termina()
        DoEvents6()
        ' The folder message and CR_f77CtrGerEventoSet(pEvento) run only when rows existed and
        ' none of them failed. One failing row gives the warning with every collected id and code.
        If IsOk Then
            MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            CR77Lib.oModObj.CR_f77CtrGerEventoSet(pEvento)
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vMensagemRet, MsgBoxStyle.Exclamation)
        End If
        rs77.Close()
        rs77 = Nothing

        Exit Sub
vError:
        ' Erl is the numeric line label where the error happened. It is shown next to the error
        ' number and description.
        nStatus = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
    End Sub

    ' S-2200 (evtAdmissao) from one ESO_CAD_TRABALHADOR row and its dependants.
    Private Function fMontaS2200(ByVal rs As ADODB.Recordset) As Object
        ' Option Strict Off lets the nested groups of this Object be assigned late-bound, as in
        ' the blocks below.
        Dim oEvt As Object = New HGeraXML.NS_evtAdmissao.eSocial()
        ' The repeating groups are gathered in lists and turned into arrays only when they have
        ' entries. An empty group is therefore never assigned.
        Dim aHorario As New List(Of HGeraXML.NS_evtAdmissao.EvtAdmissaoVinculoInfoContratoHorContratualHorario)
        Dim aObs As New List(Of HGeraXML.NS_evtAdmissao.EvtAdmissaoVinculoInfoContratoObservacoes)
        Dim aDep As New List(Of HGeraXML.NS_evtAdmissao.EvtAdmissaoTrabalhadorDependente)
        Dim oDep As HGeraXML.NS_evtAdmissao.EvtAdmissaoTrabalhadorDependente
        Dim rsDep As ADODB.Recordset
        Dim sCpo As String
        Dim nCT As Integer

        With oEvt.evtAdmissao
            .Id = fCpoXML(rs, "idEvento")
            pPreencheIdeEvento(.ideEvento, .ideEmpregador, rs)

            .trabalhador.cpfTrab = fCpoXML(rs, "cpfTrab")
            .trabalhador.indPriEmpr = fCpoXML(rs, "indPrimeiroEmprego")
            ' This must run before the infoCota test below, because that test reads the defFisica
            ' that pPreencheTrabalhador fills.
            pPreencheTrabalhador(.trabalhador, rs)
            .trabalhador.aposentadoria.trabAposent = fCpoXML(rs, "trabAposentado")
            ' The quota goes with the disability group (S-2200 and S-2205 only).
            If .trabalhador.infoDeficiencia.defFisica <> "" Then .trabalhador.infoDeficiencia.infoCota = fCpoXML(rs, "infoCota")
            ' Each worker row runs its own dependants query, keyed by its generation and
            ' chvIdentificacao.
            rsDep = fBuscaDependentes(rs)
            Do While Not rsDep.EOF
                oDep = New HGeraXML.NS_evtAdmissao.EvtAdmissaoTrabalhadorDependente
                pPreencheDependente(oDep, rsDep)
                aDep.Add(oDep)
                rsDep.MoveNext()
            Loop
            If aDep.Count > 0 Then .trabalhador.dependente = aDep.ToArray()

            With .vinculo
                .matricula = fCpoXML(rs, "matricula")
                .tpRegTrab = fCpoXML(rs, "tpRegimeTrab")
                .tpRegPrev = fCpoXML(rs, "tpRegimePrev")
                .nrRecInfPrelim = fCpoXML(rs, "nrRecINfPrelim")
                .cadIni = fCpoXML(rs, "cadIni")

                ' CLT workers (regime 1) send infoCeletista; the statutory ones (2) infoEstatutario.
                If fCpoXML(rs, "tpRegimeTrab") = "2" Then
                    With .infoRegimeTrab.infoEstatutario
                        .indProvim = fCpoXML(rs, "indProvimEstat")
                        .tpProv = fCpoXML(rs, "tpProvEstat")
                        .dtNomeacao = fDataXML(rs, "dtNomeacaoEstat")
                        .dtPosse = fDataXML(rs, "dtPosseEstat")
                        .dtExercicio = fDataXML(rs, "dtExercicioEstat")
                        ' With pZeroVazio, a tpPlanRP of "0" is sent as "", the same as a missing
                        ' one.
                        .tpPlanRP = fCpoXML(rs, "tpPlanRP", True)
                        .infoDecJud.nrProcJud = fCpoXML(rs, "nrProcJud")
                    End With
                Else
                    With .infoRegimeTrab.infoCeletista
                        .dtAdm = fDataXML(rs, "DtAdmissao")
                        .tpAdmissao = fCpoXML(rs, "tpAdmissao")
                        .indAdmissao = fCpoXML(rs, "indAdmissao")
                        .tpRegJor = fCpoXML(rs, "tpRegimeJor")
                        .natAtividade = fCpoXML(rs, "natAtividade")
                        ' A mesDataBase of 0 is sent as "" through pZeroVazio.
                        .dtBase = fCpoXML(rs, "mesDataBase", True)
                        .cnpjSindCategProf = fCpoXML(rs, "cnpjSindCategProf")
                        ' 1 optante, 2 não optante.
                        .FGTS.opcFGTS = If(fCpoXML(rs, "optanteFGTS") = "1", "1", "2")
                        .FGTS.dtOpcFGTS = fDataXML(rs, "dtOpcaoFGTS")
                        ' Temporary work (Lei 6.019) only when a legal hypothesis was given.
                        If fCpoXML(rs, "hipLeg", True) <> "" Then
                            .trabTemporario.hipLeg = fCpoXML(rs, "hipLeg")
                            ' The leading "" makes this a string join of the four justification
                            ' parts. They are joined with no separator and only the outer spaces
                            ' are trimmed.
                            .trabTemporario.justContr = Trim("" & rs.Fields("justContr1").Value & rs.Fields("justContr2").Value & rs.Fields("justContr3").Value & rs.Fields("justContr4").Value)
                            .trabTemporario.tpInclContr = fCpoXML(rs, "tpInclContr")
                            .trabTemporario.ideTomadorServ.tpInsc = fCpoXML(rs, "tpInscrTomaServ", True)
                            .trabTemporario.ideTomadorServ.nrInsc = fCpoXML(rs, "nrInscrTomaServ")
                            If fCpoXML(rs, "cpfTrabSubstituidoTemp") <> "" Then
                                ' At most one substituted worker is sent, as a one-element array.
                                .trabTemporario.ideTrabSubstituido = {New HGeraXML.NS_evtAdmissao.EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido With {.cpfTrabSubst = fCpoXML(rs, "cpfTrabSubstituidoTemp")}}
                            End If
                        End If
                        ' The apprentice group is filled only when the inscription type is not
                        ' zero or blank.
                        If fCpoXML(rs, "tpInscrAprend", True) <> "" Then
                            .aprend.tpInsc = fCpoXML(rs, "tpInscrAprend")
                            .aprend.nrInsc = fCpoXML(rs, "nrInscrAprend")
                        End If
                    End With
                End If

                With .infoContrato
                    .codCargo = fCpoXML(rs, "codCargo")
                    .codFuncao = fCpoXML(rs, "codFuncao")
                    .codCateg = fCpoXML(rs, "codCateg")
                    .codCarreira = fCpoXML(rs, "codCarreira")
                    .dtIngrCarr = fDataXML(rs, "dtIngrCarr")
                    ' A null salary is sent as 0. Any other value goes through ESO_Valida_Valor
                    ' with 2 as its second argument.
                    .remuneracao.vrSalFx = If(IsNull6(rs.Fields("vlrSalFixo").Value), 0, CR77Lib.ESO_Valida_Valor(rs.Fields("vlrSalFixo").Value, 2))
                    .remuneracao.undSalFixo = fCpoXML(rs, "unidSalFixo")
                    .remuneracao.dscSalVar = fCpoXML(rs, "descSalVariavel")
                    .duracao.tpContr = fCpoXML(rs, "tpContrato")
                    ' The end date and clause are read only when tpContrato is "2". Any other
                    ' contract type leaves them unset.
                    If fCpoXML(rs, "tpContrato") = "2" Then
                        .duracao.dtTerm = fDataXML(rs, "dtTermino")
                        .duracao.clauAsseg = fCpoXML(rs, "clauAsseg")
                    End If
                    ' Category 104 (domestic) works at the employer's home; the others at an
                    ' establishment.
                    If fCpoXML(rs, "codCateg") <> "104" Then
                        .localTrabalho.localTrabGeral.tpInsc = fCpoXML(rs, "tpInscricaoLocTrab", True)
                        .localTrabalho.localTrabGeral.nrInsc = fCpoXML(rs, "nrInscricaoLocTrab")
                    Else
                        With .localTrabalho.localTrabDom
                            .tpLograd = fCpoXML(rs, "tpLogradLocTrabDom")
                            .dscLograd = fCpoXML(rs, "dscLogradLocTrabDom")
                            .nrLograd = fCpoXML(rs, "nrLogradLocTrabDom")
                            .complemento = fCpoXML(rs, "complementoLocTrabDom")
                            .bairro = fCpoXML(rs, "bairroLocTrabDom")
                            .cep = fCpoXML(rs, "cepLocTrabDom")
                            .codMunic = fCpoXML(rs, "codMunicLocTrabDom")
                            ' A null UF gives "". Otherwise the stored value is converted by
                            ' CR_f77GetUFeSocial.
                            .uf = If(IsNull6(rs.Fields("ufLocTrabDom").Value), "", CR_f77GetUFeSocial("" & rs.Fields("ufLocTrabDom").Value))
                        End With
                    End If
                    ' The contractual schedule goes only with regime 1 (submitted to a schedule).
                    If fCpoXML(rs, "tpRegimeJor") = "1" Then
                        With .horContratual
                            ' Category 111 leaves qtdHrsSem unset. Every other category sends the
                            ' weekly hours, or 0 when the column is null.
                            If fCpoXML(rs, "codCateg") <> "111" Then
                                .qtdHrsSem = If(IsNull6(rs.Fields("qtdHorasTF").Value), 0, CR77Lib.ESO_Valida_Valor(rs.Fields("qtdHorasTF").Value, 2))
                            End If
                            .tpJornada = fCpoXML(rs, "tpJornadaTF")
                            .dscTpJorn = fCpoXML(rs, "dscTpJornadaTF")
                            ' A tmpParc value that is not numeric, null included, is sent as "0".
                            .tmpParc = If(IsNumeric6(rs.Fields("tmpParc").Value), fCpoXML(rs, "tmpParc"), "0")
                            ' Days 1 to 7 are Monday to Sunday; 8 marks each code of the
                            ' variable-day schedule.
                            For nCT = 1 To 8
                                ' Choose picks the nth column name. For example, nCT = 3 reads
                                ' codJornadaQuaTFix and tags its code with dia "3".
                                sCpo = fCpoXML(rs, Choose(nCT, "codJornadaSegTFix", "codJornadaTerTFix", "codJornadaQuaTFix", "codJornadaQuiTFix", "codJornadaSexTFix", "codJornadaSabTFix", "codJornadaDomTFix", "codJornadaDiaVarTFix"))
                                If sCpo <> "" Then
                                    ' Only day 8 is split on ";". For example, "A;;B" gives two
                                    ' entries, A and B, both with dia "8", while days 1–7 are
                                    ' taken whole.
                                    For Each sCodigo As String In If(nCT = 8, Split(sCpo, ";"), {sCpo})
                                        If sCodigo <> "" Then
                                            aHorario.Add(New HGeraXML.NS_evtAdmissao.EvtAdmissaoVinculoInfoContratoHorContratualHorario With {.dia = CStr(nCT), .codHorContrat = sCodigo})
                                        End If
                                    Next
                                End If
                            Next
                            If aHorario.Count > 0 Then .horario = aHorario.ToArray()
                        End With
                    End If
                    ' At most one union affiliation is sent, and only when its CNPJ is filled.
                    If fCpoXML(rs, "cnpjSindTrabalhador") <> "" Then
                        .filiacaoSindical = {New HGeraXML.NS_evtAdmissao.EvtAdmissaoVinculoInfoContratoFiliacaoSindical With {.cnpjSindTrab = fCpoXML(rs, "cnpjSindTrabalhador")}}
                    End If
                    .alvaraJudicial.nrProcJud = fCpoXML(rs, "nrProcJudAlvJud")
                    ' The notes come in slices of 255 characters (obsContrTrab0 to 20).
                    For nCT = 0 To 20
                        sCpo = fCpoXML(rs, "obsContrTrab" & nCT)
                        If Trim(sCpo) <> "" Then
                            aObs.Add(New HGeraXML.NS_evtAdmissao.EvtAdmissaoVinculoInfoContratoObservacoes With {.observacao = sCpo})
                        End If
                    Next
                    If aObs.Count > 0 Then .observacoes = aObs.ToArray()
                End With

                ' Admission by transfer (indAdmissao 2 or 3) names the previous employer.
                If fCpoXML(rs, "cnpjEmpregadorAnterior") <> "" And fCpoXML(rs, "codCateg") <> "104" Then
                    .sucessaoVinc.cnpjEmpregAnt = fCpoXML(rs, "cnpjEmpregadorAnterior")
                    .sucessaoVinc.matricAnt = fCpoXML(rs, "matriculaEmpregadorAnterior")
                    .sucessaoVinc.dtTransf = fDataXML(rs, "dtInicioVinculoEmprAnterior")
                    .sucessaoVinc.observacao = fCpoXML(rs, "observacaoEmprAnterior")
                End If
                ' The domestic transfer group is filled only when the substituted worker's CPF is
                ' present.
                If fCpoXML(rs, "cpfSubstituidoDom") <> "" Then
                    .transfDom.cpfSubstituido = fCpoXML(rs, "cpfSubstituidoDom")
                    .transfDom.matricAnt = fCpoXML(rs, "matricAntDom")
                    .transfDom.dtTransf = fDataXML(rs, "dtTransfDom")
                End If
                ' The initial load also tells a leave in course and a dismissal.
                If fCpoXML(rs, "codMotAfast") <> "" Then
                    .afastamento.dtIniAfast = fDataXML(rs, "dtIniAfast")
                    .afastamento.codMotAfast = fCpoXML(rs, "codMotAfast")
                End If
                ' dtDeslig is always assigned, so a blank column sends "".
                .desligamento.dtDeslig = fDataXML(rs, "dtDeslig")
            End With
        End With

        Return oEvt
    End Function

    ' S-2300 (evtTSVInicio) from one ESO_CAD_TRABALHADOR row and its dependants.
    Private Function fMontaS2300(ByVal rs As ADODB.Recordset) As Object
        Dim oEvt As Object = New HGeraXML.NS_evtTSVInicio.eSocial()
        Dim aDep As New List(Of HGeraXML.NS_evtTSVInicio.EvtTSVInicioTrabalhadorDependente)
        Dim oDep As HGeraXML.NS_evtTSVInicio.EvtTSVInicioTrabalhadorDependente
        Dim rsDep As ADODB.Recordset

        With oEvt.evtTSVInicio
            .Id = fCpoXML(rs, "idEvento")
            pPreencheIdeEvento(.ideEvento, .ideEmpregador, rs)

            ' Unlike S-2200, this event sends no indPriEmpr, aposentadoria or infoCota.
            .trabalhador.cpfTrab = fCpoXML(rs, "cpfTrab")
            pPreencheTrabalhador(.trabalhador, rs)
            rsDep = fBuscaDependentes(rs)
            Do While Not rsDep.EOF
                oDep = New HGeraXML.NS_evtTSVInicio.EvtTSVInicioTrabalhadorDependente
                pPreencheDependente(oDep, rsDep)
                aDep.Add(oDep)
                rsDep.MoveNext()
            Loop
            If aDep.Count > 0 Then .trabalhador.dependente = aDep.ToArray()

            With .infoTSVInicio
                .cadIni = fCpoXML(rs, "cadIni")
                .codCateg = fCpoXML(rs, "codCateg")
                ' The start date comes from the same DtAdmissao column that S-2200 uses for dtAdm.
                .dtInicio = fDataXML(rs, "DtAdmissao")
                .natAtividade = fCpoXML(rs, "natAtividade", True)
                With .infoComplementares
                    .cargoFuncao.codCargo = fCpoXML(rs, "codCargo")
                    .cargoFuncao.codFuncao = fCpoXML(rs, "codFuncao")
                    ' The salary is tested with pZeroVazio, so a zero or null salary leaves the
                    ' whole remuneration group out. In S-2200 a null salary is sent as 0 instead.
                    If fCpoXML(rs, "vlrSalFixo", True) <> "" Then
                        .remuneracao.vrSalFx = CR77Lib.ESO_Valida_Valor(rs.Fields("vlrSalFixo").Value, 2)
                        .remuneracao.undSalFixo = fCpoXML(rs, "unidSalFixo")
                        .remuneracao.dscSalVar = fCpoXML(rs, "descSalVariavel")
                    End If
                    ' The FGTS option is copied as stored, and only when it is not zero. It does
                    ' not get the S-2200 mapping to "1" or "2".
                    If fCpoXML(rs, "optanteFGTS", True) <> "" Then
                        .fgts.opcFGTS = fCpoXML(rs, "optanteFGTS")
                        .fgts.dtOpcFGTS = fDataXML(rs, "dtOpcaoFGTS")
                    End If
                    ' Category type 5 (union officer), 6 (ceded worker) and 8 (intern) fill their
                    ' own group, as cmdAtualizacao wrote them.
                    Select Case fCpoXML(rs, "ESTipoCategoria")
                        Case "5"
                            .infoDirigenteSindical.categOrig = fCpoXML(rs, "codCategOrigemTSVDS")
                            .infoDirigenteSindical.cnpjOrigem = fCpoXML(rs, "cnpjOrigemTSVDS")
                            .infoDirigenteSindical.dtAdmOrig = fDataXML(rs, "dtAdmissaoOrigemTSVDS")
                            .infoDirigenteSindical.matricOrig = fCpoXML(rs, "matricOrigemTSVDS")
                        Case "6"
                            .infoTrabCedido.categOrig = fCpoXML(rs, "categOrigemCedente")
                            .infoTrabCedido.cnpjCednt = fCpoXML(rs, "cnpjCedente")
                            .infoTrabCedido.matricCed = fCpoXML(rs, "matriculaCedente")
                            .infoTrabCedido.dtAdmCed = fDataXML(rs, "dtAdmissaoCedente")
                            .infoTrabCedido.tpRegTrab = fCpoXML(rs, "tpRegTrabCedente")
                            .infoTrabCedido.tpRegPrev = fCpoXML(rs, "tpRegPrevCedente")
                            .infoTrabCedido.infOnus = fCpoXML(rs, "infoOnusCedente")
                        Case "8"
                            pPreencheEstagiario(.infoEstagiario, rs)
                    End Select
                End With
                If fCpoXML(rs, "codMotAfast") <> "" Then
                    .afastamento.dtIniAfast = fDataXML(rs, "dtIniAfast")
                    .afastamento.codMotAfast = fCpoXML(rs, "codMotAfast")
                End If
            End With
        End With

        Return oEvt
    End Function

    ' ideEvento and ideEmpregador: the receipt goes only with a rectification (2).
    Friend Shared Sub pPreencheIdeEvento(ByVal oIdeEvento As Object, ByVal oIdeEmpregador As Object, ByVal rs As ADODB.Recordset)
        ' Both groups are passed as Object, so the same code fills the ideEvento and ideEmpregador
        ' of any event class that has these members.
        oIdeEvento.indRetif = fCpoXML(rs, "indRetificacao")
        If oIdeEvento.indRetif = "2" Then oIdeEvento.nrRecibo = fCpoXML(rs, "nrRecibo")
        oIdeEvento.tpAmb = fCpoXML(rs, "tpAmb")
        oIdeEvento.procEmi = fCpoXML(rs, "procEmi")
        oIdeEvento.verProc = fCpoXML(rs, "verProc")
        oIdeEmpregador.tpInsc = fCpoXML(rs, "tpInscricao")
        oIdeEmpregador.nrInsc = fCpoXML(rs, "nrInscricao")
    End Sub

    ' The worker's personal groups, the same in S-2200, S-2205 and S-2300 (the caller sets cpfTrab
    ' and, where the event has it, infoCota).
    Friend Shared Sub pPreencheTrabalhador(ByVal oTrab As Object, ByVal rs As ADODB.Recordset)
        ' Takes the worker group as Object, so S-2200 and S-2300 share it through late binding.
        ' Only the groups whose test passes below get assigned.
        oTrab.nisTrab = fCpoXML(rs, "nisTrab")
        oTrab.nmTrab = fCpoXML(rs, "nomeTrab")
        oTrab.sexo = fCpoXML(rs, "sexo")
        oTrab.racaCor = fCpoXML(rs, "racaCor")
        oTrab.estCiv = fCpoXML(rs, "estadoCivil", True)
        ' Val and Format give two digits. For example, "1" becomes "01" and a blank value becomes
        ' "00", so this field is never sent as "".
        oTrab.grauInstr = Format6(Val(fCpoXML(rs, "grauInstrucao")), "00")
        oTrab.nmSoc = fCpoXML(rs, "nomeSoc")

        oTrab.nascimento.dtNascto = fDataXML(rs, "dtNascto")
        oTrab.nascimento.codMunic = fCpoXML(rs, "codMunicipioNascto")
        oTrab.nascimento.uf = fCpoXML(rs, "ufNascto")
        oTrab.nascimento.paisNascto = fCpoXML(rs, "paisNascto")
        oTrab.nascimento.paisNac = fCpoXML(rs, "paisNacionalidade")
        oTrab.nascimento.nmMae = fCpoXML(rs, "nomeMae")
        oTrab.nascimento.nmPai = fCpoXML(rs, "nomePai")

        ' Each document group goes only with its number.
        If fCpoXML(rs, "nrCtps") <> "" Then
            oTrab.documentos.CTPS.nrCtps = fCpoXML(rs, "nrCtps")
            oTrab.documentos.CTPS.serieCtps = fCpoXML(rs, "serieCtps")
            oTrab.documentos.CTPS.ufCtps = fCpoXML(rs, "ufCtps")
        End If
        If fCpoXML(rs, "nrRIC") <> "" Then
            oTrab.documentos.RIC.nrRic = fCpoXML(rs, "nrRIC")
            oTrab.documentos.RIC.orgaoEmissor = fCpoXML(rs, "orgaoEmissorRIC")
            oTrab.documentos.RIC.dtExped = fDataXML(rs, "dtExpedicaoRIC")
        End If
        If fCpoXML(rs, "nrRG") <> "" Then
            oTrab.documentos.RG.nrRg = fCpoXML(rs, "nrRG")
            oTrab.documentos.RG.orgaoEmissor = fCpoXML(rs, "orgaoEmissorRG")
            oTrab.documentos.RG.dtExped = fDataXML(rs, "dtExpedicaoRG")
        End If
        If fCpoXML(rs, "nrRNE") <> "" Then
            oTrab.documentos.RNE.nrRne = fCpoXML(rs, "nrRNE")
            oTrab.documentos.RNE.orgaoEmissor = fCpoXML(rs, "orgaoEmissorRNE")
            oTrab.documentos.RNE.dtExped = fDataXML(rs, "dtExpedicaoRNE")
        End If
        If fCpoXML(rs, "nrOC") <> "" Then
            oTrab.documentos.OC.nrOc = fCpoXML(rs, "nrOC")
            oTrab.documentos.OC.orgaoEmissor = fCpoXML(rs, "orgaoEmissorOC")
            oTrab.documentos.OC.dtExped = fDataXML(rs, "dtExpedicaoOC")
            oTrab.documentos.OC.dtValid = fDataXML(rs, "dtValidadeOC")
        End If
        If fCpoXML(rs, "nrCNH") <> "" Then
            oTrab.documentos.CNH.nrRegCnh = fCpoXML(rs, "nrCNH")
            oTrab.documentos.CNH.dtExped = fDataXML(rs, "dtExpedicaoCNH")
            oTrab.documentos.CNH.ufCnh = fCpoXML(rs, "ufCNH")
            oTrab.documentos.CNH.dtValid = fDataXML(rs, "dtValidadeCNH")
            oTrab.documentos.CNH.dtPriHab = fDataXML(rs, "dtPriHab")
            oTrab.documentos.CNH.categoriaCnh = fCpoXML(rs, "categoriaCNH")
        End If

        ' cmdAtualizacao fills either the Brazilian or the foreign address and blanks the other.
        If fCpoXML(rs, "paisResidenciaEndExt") = "" Then
            oTrab.endereco.brasil.tpLograd = fCpoXML(rs, "tpLogradouroEndBR")
            oTrab.endereco.brasil.dscLograd = fCpoXML(rs, "descLogradouroEndBR")
            oTrab.endereco.brasil.nrLograd = fCpoXML(rs, "nrLogradouroEndBR")
            oTrab.endereco.brasil.complemento = fCpoXML(rs, "complementoEndBR")
            oTrab.endereco.brasil.bairro = fCpoXML(rs, "bairroEndBR")
            oTrab.endereco.brasil.cep = fCpoXML(rs, "cepEndBR")
            oTrab.endereco.brasil.codMunic = fCpoXML(rs, "codMunicipioEndBR")
            oTrab.endereco.brasil.uf = fCpoXML(rs, "ufEndBR")
        Else
            oTrab.endereco.exterior.paisResid = fCpoXML(rs, "paisResidenciaEndExt")
            oTrab.endereco.exterior.dscLograd = fCpoXML(rs, "descLogradouroEndExt")
            oTrab.endereco.exterior.nrLograd = fCpoXML(rs, "nrLogradouroEndExt")
            oTrab.endereco.exterior.complemento = fCpoXML(rs, "complementoEndExt")
            oTrab.endereco.exterior.bairro = fCpoXML(rs, "bairroEndExt")
            oTrab.endereco.exterior.nmCid = fCpoXML(rs, "nomeCidadeEndExt")
            oTrab.endereco.exterior.codPostal = fCpoXML(rs, "codPostalEndExt")
        End If

        ' Foreigners only: the group goes when the arrival date is known.
        If fDataXML(rs, "dtChegadaEstrang") <> "" Then
            oTrab.trabEstrangeiro.dtChegada = fDataXML(rs, "dtChegadaEstrang")
            oTrab.trabEstrangeiro.classTrabEstrang = fCpoXML(rs, "classTrabEstrang", True)
            oTrab.trabEstrangeiro.casadoBr = fCpoXML(rs, "casadoBrEstrang")
            oTrab.trabEstrangeiro.filhosBr = fCpoXML(rs, "filhosBrEstrang")
        End If

        ' The disability group goes only when one of them is "S".
        If InStr(fCpoXML(rs, "defMotoraInfoDefic") & fCpoXML(rs, "defVisualInfoDefic") & fCpoXML(rs, "defAuditivaInfoDefic") & fCpoXML(rs, "defMentalInfoDefic") & fCpoXML(rs, "defIntelectualInfoDefic") & fCpoXML(rs, "reabilitacaoInfoDefic"), "S") <> 0 Then
            oTrab.infoDeficiencia.defFisica = fCpoXML(rs, "defMotoraInfoDefic")
            oTrab.infoDeficiencia.defVisual = fCpoXML(rs, "defVisualInfoDefic")
            oTrab.infoDeficiencia.defAuditiva = fCpoXML(rs, "defAuditivaInfoDefic")
            oTrab.infoDeficiencia.defMental = fCpoXML(rs, "defMentalInfoDefic")
            oTrab.infoDeficiencia.defIntelectual = fCpoXML(rs, "defIntelectualInfoDefic")
            oTrab.infoDeficiencia.reabReadap = fCpoXML(rs, "reabilitacaoInfoDefic")
            oTrab.infoDeficiencia.observacao = fCpoXML(rs, "ObservacaoInfoDefic")
        End If

        ' The contact fields are always assigned. Blank columns give "".
        oTrab.contato.fonePrinc = fCpoXML(rs, "fonePrincipalContato")
        oTrab.contato.foneAlternat = fCpoXML(rs, "foneAlternativoContato")
        oTrab.contato.emailPrinc = fCpoXML(rs, "emaiPrincipalContato")
        oTrab.contato.emailAlternat = fCpoXML(rs, "emaiAlternativoContato")
    End Sub

    ' The intern's group, the same in S-2300 and S-2306.
    Friend Shared Sub pPreencheEstagiario(ByVal oEst As Object, ByVal rs As ADODB.Recordset)
        oEst.natEstagio = fCpoXML(rs, "natEstagioTSVES")
        oEst.nivEstagio = fCpoXML(rs, "nivEstagioTSVES")
        oEst.areaAtuacao = fCpoXML(rs, "areaAtuacaoTSVES")
        oEst.nrApol = fCpoXML(rs, "nrApoliceTSVES")
        ' A null grant value is sent as 0. Otherwise it goes through ESO_Valida_Valor with 2 as
        ' its second argument.
        oEst.vlrBolsa = If(IsNull6(rs.Fields("vlrBolsaTSVES").Value), 0, CR77Lib.ESO_Valida_Valor(rs.Fields("vlrBolsaTSVES").Value, 2))
        oEst.dtPrevTerm = fDataXML(rs, "dtPrevistoTerminoTSVES")
        oEst.instEnsino.cnpjInstEnsino = fCpoXML(rs, "cnpjInstEnsinoTSVES")
        oEst.instEnsino.nmRazao = fCpoXML(rs, "nomeRazaoInstEnsTSVES")
        oEst.instEnsino.dscLograd = fCpoXML(rs, "descLogradouroInstEnsTSVES")
        oEst.instEnsino.nrLograd = fCpoXML(rs, "nrLogradouroInstEnsTSVES")
        oEst.instEnsino.bairro = fCpoXML(rs, "bairroInstEnsTSVES")
        oEst.instEnsino.cep = fCpoXML(rs, "cepInstEnsTSVES")
        oEst.instEnsino.codMunic = fCpoXML(rs, "codMunicipioInstEnsTSVES")
        oEst.instEnsino.uf = fCpoXML(rs, "ufInstEnsTSVES")
        oEst.ageIntegracao.cnpjAgntInteg = fCpoXML(rs, "cnpjAgIntTSVES")
        oEst.ageIntegracao.nmRazao = fCpoXML(rs, "nomeRazaoAgIntTSVES")
        oEst.ageIntegracao.dscLograd = fCpoXML(rs, "descLogradouroAgIntTSVES")
        oEst.ageIntegracao.nrLograd = fCpoXML(rs, "nrLogradouroAgIntTSVES")
        oEst.ageIntegracao.bairro = fCpoXML(rs, "bairroAgIntTSVES")
        oEst.ageIntegracao.cep = fCpoXML(rs, "cepAgIntTSVES")
        oEst.ageIntegracao.codMunic = fCpoXML(rs, "codMunicipioAgIntTSVES")
        oEst.ageIntegracao.uf = fCpoXML(rs, "ufAgIntTSVES")
        oEst.supervisorEstagio.cpfSupervisor = fCpoXML(rs, "cpfCoordenadorTSVES")
        oEst.supervisorEstagio.nmSuperv = fCpoXML(rs, "nomeCoordenadorTSVES")
    End Sub

    ' The dependants cmdAtualizacao wrote beside the worker's row (same generation and key).
    Friend Shared Function fBuscaDependentes(ByVal rs As ADODB.Recordset) As ADODB.Recordset
        ' The five key columns are taken from the worker's row. ORDER BY NroDependente fixes the
        ' order of the dependants in the XML.
        Return fConsulta("SELECT * FROM ESO_CAD_TRABALHADOR_DEP WHERE DataGeracao = ? AND HoraGeracao = ? AND CodEmpresa = ? AND NroFilial = ? AND chvIdentificacao = ? ORDER BY NroDependente",
                           rs.Fields("DataGeracao").Value, rs.Fields("HoraGeracao").Value, rs.Fields("CodEmpresa").Value, rs.Fields("NroFilial").Value, rs.Fields("chvIdentificacao").Value)
    End Function

    ''' <summary>
    ''' Receives the dependant object as Object, so the same code fills the S-2200 and S-2300
    ''' dependant classes. Every field is read from the dependants recordset, not from the worker's
    ''' row.
    ''' </summary>
    Friend Shared Sub pPreencheDependente(ByVal oDep As Object, ByVal rsDep As ADODB.Recordset)
        oDep.tpDep = fCpoXML(rsDep, "tpDep")
        oDep.nmDep = fCpoXML(rsDep, "nomeDep")
        oDep.dtNascto = fDataXML(rsDep, "dtNascto")
        oDep.cpfDep = fCpoXML(rsDep, "cpfDep")
        oDep.depIRRF = fCpoXML(rsDep, "depIRRF")
        oDep.depSF = fCpoXML(rsDep, "depSF")
        oDep.incTrab = fCpoXML(rsDep, "incTrab")
    End Sub

    ' A field's text for the XML: a null or blank field (and, with pZeroVazio, a zero) gives "",
    ' which the generator leaves out.
    Friend Shared Function fCpoXML(ByVal rs As ADODB.Recordset, ByVal pCampo As String, Optional ByVal pZeroVazio As Boolean = False) As String
        Dim sValor As String
        ' Checking for null first means CStr never receives a null column.
        If IsNull6(rs.Fields(pCampo).Value) Then Return ""
        sValor = Trim(CStr(rs.Fields(pCampo).Value))
        ' Val reads leading digits only. With pZeroVazio, "0", "00" and non-numeric text such as
        ' "ABC" all give "", while "12" stays "12".
        If pZeroVazio And Val(sValor) = 0 Then Return ""
        Return sValor
    End Function

    ' The generation date of a list item ("dd/mm/yyyy - hh:mm:ss ...").
    Friend Shared Function fDataLista(ByVal pTexto As String) As Date
        ' The day is taken from characters 1–2, the month from 4–5 and the year from 7–10.
        ' DateSerial rolls values out of range into the next month or year.
        Return DateSerial(Val(Mid(pTexto, 7, 4)), Val(Mid(pTexto, 4, 2)), Val(VB.Left(pTexto, 2)))
    End Function

    Friend Shared Function fDataXML(ByVal rs As ADODB.Recordset, ByVal pCampo As String) As String
        ' A null or blank column returns "" without calling ESO_Valida_Data. Otherwise the raw,
        ' untrimmed value is passed to it.
        If fCpoXML(rs, pCampo) = "" Then Return ""
        Return CR77Lib.ESO_Valida_Data(rs.Fields(pCampo).Value)
    End Function

End Class
