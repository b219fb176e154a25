' Tests the dismissal, benefit and exclusion screens through shared helpers. GeraEvento and
' Atualiza open a screen from a menu item, run a callback that types the period and marks the
' sheets, then update; Exporta returns the signed files, which are checked with XPath on local
' names. Several facts first change seed rows (sheet dates, consignments, judicial processes),
' export, and in Finally restore those rows and delete every generation after the one
' UltimaGeracao recorded at the start. Dialogs and messages pass through the Sessao, so one S-2299
' fact can work through the report, detail, totalizer and exclusion screens in turn on the same
' open form.
Imports System.IO
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The dismissal events (Eventos eSocial › Eventos Trabalhistas S-2299, S-2399), the benefits
''' S-2400 and the exclusions S-3000: each form's update writes staging rows from the seed
''' (db/d009_esocial_desl.sql), its export writes the signed XML; the dismissals print their reports,
''' and S-2299 shows its details and asks for the exclusion of the event sent.
''' </summary>
<Collection("DraneRio")>
Public Class EventosDesligamentoTests

    ''' <summary>
    ''' Returns the first column of the first row as a raw field value; it is used for single-value
    ''' queries, and callers convert it with CInt or CStr where needed.
    ''' </summary>
    Private Shared Function Valor(pSql As String) As Object
        Return CR77LibLogin.HSIS.BDConexao.Execute(pSql).Fields(0).Value
    End Function

    ''' <summary>Amount of pay code pRubrica among the event's detVerbas.</summary>
    Private Shared Function Verba(pDoc As XmlDocument, pRubrica As String) As String
        ' local-name() ignores the eSocial namespace; the predicate picks the detVerbas whose
        ' codRubr equals pRubrica, for example "101", and returns its vrRubr. With ?., a missing
        ' item returns Nothing instead of throwing.
        Return pDoc.SelectSingleNode("//*[local-name()='detVerbas'][*[local-name()='codRubr']='" & pRubrica & "']/*[local-name()='vrRubr']")?.InnerText
    End Function

    ''' <summary>All cells of the grids of a screen, one line per row.</summary>
    Private Shared Function Grades(f As Form) As String
        ' Every grid named grCot on the form is read; the cells of each row are joined with "|"
        ' and the rows with line feeds, so a test can look for one row with Contains.
        Return String.Join(vbLf, f.Controls.Find("grCot", True).OfType(Of VBLibrary.VB6MSFlexGrid)().SelectMany(
            Function(g) Enumerable.Range(0, g.Rows).Select(Function(r) String.Join("|", Enumerable.Range(0, g.Cols).Select(Function(c) g.TextMatrix(r, c))))))
    End Function

    ''' <summary>Types the period of April 2026 on a dismissal screen (no filter ticked: every kind of person).</summary>
    Private Shared Sub Periodo(f As Object)
        ' f is declared as Object, so late binding reaches the mask boxes of either dismissal form
        ' type without a cast.
        f.txeCompetFiltro.Text = "202604"
        f.txeDataInicial.Text = "01042026"
        f.txeDataFinal.Text = "30042026"
    End Sub

    ''' <summary>Update of the S-2299 screen for April 2026, every sheet marked; the newest generation is selected.</summary>
    Friend Shared Function AtualizaS2299(d As Sessao) As Form
        ' Item 18 of the events menu is the S-2299 screen; the skipped argument leaves that
        ' optional parameter at its default.
        Return TabelasESocialTests.Atualiza(d, 18, "f77ESOS2299Deslig", , "mnueSocEventos",
            Sub(x As Form)
                Periodo(x)
                CType(x, f77ESOS2299Deslig).chkVerifTransfEmpresa.Checked = False
                ' All sheets are marked because an update with no sheet selected is refused, as
                ' the first S-2299 fact shows.
                TabelasESocialTests.Clica(x, "CmdSelTodasFolhas")
            End Sub)
    End Function

    <Fact>
    Public Sub S2299_GeraAssinaImprimeEPedeExclusao()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Elias dismissed on 30/04/2026, paid in sheet 03.02; with its sheets unmarked again it is refused first
            Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 18, "f77ESOS2299Deslig", "S2299", , "mnueSocEventos",
                Sub(x As Form)
                    Dim f As f77ESOS2299Deslig = CType(x, f77ESOS2299Deslig)
                    Periodo(f)
                    f.chkVerifTransfEmpresa.Checked = False
                    TabelasESocialTests.Clica(f, "CmdSelTodasFolhas")
                    ' Marking and then unmarking every sheet leaves none selected, so the update
                    ' below must refuse with its message.
                    TabelasESocialTests.Clica(f, "CmdDesTodasFolhas")
                    TabelasESocialTests.Clica(f, "cmdAtualizacao")
                    Assert.Contains("Nenhum item selecionado.", d.Mensagens)
                    ' The sheets are marked again, so the update that GeraEvento runs after this
                    ' callback has sheets to process.
                    TabelasESocialTests.Clica(f, "CmdSelTodasFolhas")
                End Sub).Single(Function(x) TabelasESocialTests.Valor(x, "ideVinculo/cpfTrab") = "32165498791")
            Assert.Equal("151", TabelasESocialTests.Valor(oDoc, "ideVinculo/matricula"))
            Assert.Equal("02", TabelasESocialTests.Valor(oDoc, "infoDeslig/mtvDeslig"))
            Assert.Equal("2026-04-30", TabelasESocialTests.Valor(oDoc, "infoDeslig/dtDeslig"))
            ' Verba returns text, and the amount is written as "3000" with no decimal places.
            Assert.Equal("3000", Verba(oDoc, "101"))

            ' the government's receipt, as the communication panel records it; the report of the events with receipt
            CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_S2299_REMUN SET nrReciboRetorno = '1.2.0000000000000000321' WHERE cpfTrab = '32165498791'")
            ' The receipt number written just above stands in for the government's return; the
            ' receipt report, the S-5001 button and the exclusion below all read it.
            Dim f2299 As f77ESOS2299Deslig = Application.OpenForms.OfType(Of f77ESOS2299Deslig)().Single()
            ' The toolbar print opens the print options screen; option 0 selects the events with a
            ' receipt, while the S-2399 fact uses option 1 for those without one.
            f2299.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Dim fImp As f77ESOS2299Impressao = Application.OpenForms.OfType(Of f77ESOS2299Impressao)().Single()
            fImp.txeCompet.Text = "202604"
            fImp.optOpc(0).Value = True
            fImp.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIMPRIME)
            ' The report's selection formula is read back from rr2299.txt in the temporary folder,
            ' where the print leaves it.
            Dim sRel As String = File.ReadAllText(Path.Combine(Path.GetTempPath(), "rr2299.txt"))
            Assert.Contains("{ESO_S2299_REMUN.Competencia} = 202604 AND {ESO_S2299_REMUN.UltEvtCompet} = 2", sRel)
            ' The row's UltEvtCompet is also 2, so the formula's filter does select this worker's
            ' event.
            Assert.Equal(2, CInt(Valor("SELECT UltEvtCompet FROM ESO_S2299_REMUN WHERE cpfTrab = '32165498791'")))

            ' the detail screens of the event: its receipts (net pay) and, from them, the pay items and health plans
            TabelasESocialTests.Clica(f2299, "CmdBusca")
            ' Column 7 holds the CPF; Enumerable.Range starts at 1 to skip row 0, the grid's title
            ' row.
            f2299.GridHeader.Row = Enumerable.Range(1, f2299.GridHeader.Rows - 1).First(Function(r) f2299.GridHeader.TextMatrix(r, 7) = "32165498791")
            Dim sTelas As New Dictionary(Of String, String)
            d.Dialogo = Sub(x As Form)
                            ' A screen type is recorded before its deferred read, so when the same
                            ' type shows again the handler returns at once and that screen is
                            ' neither read nor closed here.
                            If sTelas.ContainsKey(x.GetType().Name) Then Return
                            sTelas(x.GetType().Name) = ""
                            ' (read once the screen has shown its rows; the items open from the receipts' screen)
                            x.BeginInvoke(New Action(Sub()
                                                         sTelas(x.GetType().Name) = Grades(x)
                                                         If TypeOf x Is f77ESOS2299RemRec Then
                                                             TabelasESocialTests.Clica(x, "cmdItensRemun")
                                                             TabelasESocialTests.Clica(x, "cmdPlanoSaude")
                                                         End If
                                                         x.Close()
                                                     End Sub))
                        End Sub
            ' Together with the items and health plan screens opened from the receipts screen,
            ' these four buttons give the six distinct screen types counted below.
            For Each sBotao As String In {"cmdRemPerApur", "cmdRemPerAnt", "cmdOutrosVinc", "cmdProcJud"}
                TabelasESocialTests.Clica(f2299, sBotao)
            Next
            ' (no earlier periods, other employments, processes nor health plans in the seed: their screens open empty)
            Assert.Equal(6, sTelas.Count)
            Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
            ' The receipt row is matched in the form Grades produces: the receipt id, then the net
            ' pay 2.730,00 in Brazilian number format.
            Assert.Contains("0302_2026/04_01/04/2026_0_01|2.730,00|", sTelas("f77ESOS2299RemRec"))
            Assert.Contains("PRD|101||30,00|0,00|3.000,00", sTelas("f77ESOS2299RemRecItens"))
            ' the totalizer's return (S-5001) of the events listed with receipt
            TabelasESocialTests.Clica(f2299, "cmd5001")
            ' cmd5001 fills the temporary return table from the events that have a receipt, so the
            ' number written earlier must appear for S-2299.
            Assert.Equal("1.2.0000000000000000321", Valor("SELECT nrRecibo FROM ESO_TEMP_RETORNO_5000 WHERE Evento = 'S-2299'"))
            Assert.Contains("{ESO_TEMP_RETORNO_5000.EventoRetorno} = 'S-5001'", File.ReadAllText(Path.Combine(Path.GetTempPath(), "eso_5001.txt")))

            ' the exclusion (S-3000) of the event sent: marked and unmarked again it is refused, then all sent are marked
            TabelasESocialTests.Clica(f2299, "cmdExcluiEvento")
            ' Selecting and then deselecting every sent event leaves nothing selected, so the
            ' generation below must be refused.
            TabelasESocialTests.Clica(f2299, "cmdSelecionaTodos")
            TabelasESocialTests.Clica(f2299, "cmdDesmarcaTodos")
            TabelasESocialTests.Clica(f2299, "cmdGeraExclEvento")
            Assert.Contains("Não há nenhum evento selecionado para a exclusão!", d.Mensagens)
            TabelasESocialTests.Clica(f2299, "cmdSelecionaTodos")
            ' With every sent event selected, the exclusion is generated and recorded with the
            ' event, its receipt and the CPF.
            TabelasESocialTests.Clica(f2299, "cmdGeraExclEvento")
            Assert.Contains(d.Mensagens, Function(m) m.StartsWith("Foi gerado o evento de exclusão"))
            Assert.Equal("S-2299|1.2.0000000000000000321|32165498791",
                         Valor("SELECT Evento || '|' || nrReciboEvento || '|' || cpfTrab FROM ESO_EXCLUSAO_EVENTOS WHERE cpfTrab = '32165498791'"))
            ' Once the exclusion is generated, the staging row's Exportado changes from 'S' to
            ' 'E'.
            Assert.Equal("E", Valor("SELECT Exportado FROM ESO_S2299_REMUN WHERE cpfTrab = '32165498791'"))
        End Using
    End Sub

    <Fact>
    Public Sub S2299_FolhaQueComecaNoMeioDoMesEntraNaGeracao()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' The newest existing generation is recorded here, and ApagaGeracoes in Finally
            ' deletes every generation created after it.
            Dim sAntes As String = PagamentoRateadoPorLotacaoTests.UltimaGeracao("S2299_REMUN")
            ' Elias's dismissal sheet 03.02 of 2026/04 runs from 15/04/2026
            Dim sFolha As String = "UPDATE PARAMCALC SET pclDtInicVigencia = DATE '{0}' WHERE pclCodFolha = '0302' AND pclDataCompetencia = 202604;" &
                    "UPDATE FICHAFINANC_HEADER SET fihDtInicVigencia = DATE '{0}' WHERE fihCodPessoa = 1051 AND fihDataCompet = 202604;" &
                    "UPDATE FICHAFINANC_DETALHE SET finDtInicVigencia = DATE '{0}' WHERE finCodPessoa = 1051 AND finDataCompet = 202604"
            ' The same start date is written to the sheet parameters, the financial header and its
            ' details for person 1051, so all three agree. Finally writes the first of the month
            ' back.
            Sessao.Executa(String.Format(sFolha, "2026-04-15"))
            Try
                Dim oDoc As XmlDocument = TabelasESocialTests.Exporta(d, AtualizaS2299(d), "S2299").Single(Function(x) TabelasESocialTests.Valor(x, "ideVinculo/cpfTrab") = "32165498791")
                ' ideDmDev begins with the sheet code, the competence and the sheet's start date,
                ' so a start in the middle of the month shows up in its prefix.
                Assert.StartsWith("0302_2026/04_15/04/2026", TabelasESocialTests.Valor(oDoc, "dmDev/ideDmDev"))
                Assert.Equal("3000", Verba(oDoc, "101"))
            Finally
                Sessao.Executa(String.Format(sFolha, "2026-04-01"))
                RemuneracaoTests.ApagaGeracoes("S2299", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S2299_AcordoDePeriodoAnteriorLevaGrauDeExposicaoESimples()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim sAntes As String = PagamentoRateadoPorLotacaoTests.UltimaGeracao("S2299_REMUN")
            Try
                Dim f As Form = AtualizaS2299(d)
                ' each receipt also pays an agreement of 2026/01 (exposure grade 2, Simples 1): code 101, 150.00 in lotação PRD
                Dim sRec As String = " FROM ESO_S2299_REMUN_REC WHERE HoraGeracao = '" & TabelasESocialTests.Hora(f) & "'"
                ' Each INSERT ... SELECT copies keys from the receipts of this generation through
                ' sRec, so one earlier-period agreement and one item of 150 are added for every
                ' receipt.
                Sessao.Executa("INSERT INTO ESO_S2299_REMUN_REC_PA (CodEmpresa, DataGeracao, HoraGeracao, Competencia, chvIdentificacao, ideRecPgto, " &
                        "ideChavePeriodo, dtAcConv, tpAcConv, compAcConv, dsc, grauExp, indSimples) SELECT CodEmpresa, DataGeracao, HoraGeracao, Competencia, " &
                        "chvIdentificacao, ideRecPgto, 'PA1', DATE '2026-01-15', 'A', '2026-01', 'Acordo coletivo', 2, 1" & sRec & ";" &
                        "INSERT INTO ESO_S2299_REMUN_REC_ITENS_PA (CodEmpresa, DataGeracao, HoraGeracao, Competencia, chvIdentificacao, ideChavePeriodo, perRef, " &
                        "ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao, CodRubr, ideTabRubr, vrRubr) SELECT CodEmpresa, DataGeracao, HoraGeracao, " &
                        "Competencia, chvIdentificacao, 'PA1', '2026-01', 1, '11222333000181', 'PRD', '101', 'HUMARUBR', 150" & sRec)
                Dim oDoc As XmlDocument = TabelasESocialTests.Exporta(d, f, "S2299").Single(Function(x) TabelasESocialTests.Valor(x, "ideVinculo/cpfTrab") = "32165498791")
                ' The path goes through idePeriodo, so these values come from the earlier-period
                ' group built from the inserted rows, not from the current period's items.
                Assert.Equal("150", TabelasESocialTests.Valor(oDoc, "idePeriodo/ideEstabLot/detVerbas/vrRubr"))
                Assert.Equal("2", TabelasESocialTests.Valor(oDoc, "idePeriodo/ideEstabLot/infoAgNocivo/grauExp"))
                Assert.Equal("1", TabelasESocialTests.Valor(oDoc, "idePeriodo/ideEstabLot/infoSimples/indSimples"))
            Finally
                RemuneracaoTests.ApagaGeracoes("S2299", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S2299_SeisConsignacoesDaRescisaoVaoAoXml()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim sAntes As String = PagamentoRateadoPorLotacaoTests.UltimaGeracao("S2299_REMUN")
            ' Elias's rescission records six FGTS loan consignments, C0 to C5
            Sessao.Executa("UPDATE SELECAO_RESCISAO SET rscConsInsConsig = '00001', rscConsNrContr = 'C0', rscConsInsConsig1 = '00001', rscConsNrContr1 = 'C1', " &
                    "rscConsInsConsig2 = '00001', rscConsNrContr2 = 'C2', rscConsInsConsig3 = '00001', rscConsNrContr3 = 'C3', " &
                    "rscConsInsConsig4 = '00001', rscConsNrContr4 = 'C4', rscConsInsConsig5 = '00001', rscConsNrContr5 = 'C5' WHERE rscCodPessoa = 1051")
            Try
                Dim oDoc As XmlDocument = TabelasESocialTests.Exporta(d, AtualizaS2299(d), "S2299").Single(Function(x) TabelasESocialTests.Valor(x, "ideVinculo/cpfTrab") = "32165498791")
                ' All six contract numbers, in order, show that slots 1 to 5 are read as well as
                ' the unsuffixed slot.
                Assert.Equal("C0,C1,C2,C3,C4,C5", String.Join(",", oDoc.SelectNodes("//*[local-name()='consigFGTS']/*[local-name()='nrContr']").Cast(Of XmlNode)().Select(Function(n) n.InnerText)))
            Finally
                Sessao.Executa("UPDATE SELECAO_RESCISAO SET rscConsInsConsig = NULL, rscConsNrContr = NULL, rscConsInsConsig1 = NULL, rscConsNrContr1 = NULL, " &
                        "rscConsInsConsig2 = NULL, rscConsNrContr2 = NULL, rscConsInsConsig3 = NULL, rscConsNrContr3 = NULL, " &
                        "rscConsInsConsig4 = NULL, rscConsNrContr4 = NULL, rscConsInsConsig5 = NULL, rscConsNrContr5 = NULL WHERE rscCodPessoa = 1051")
                RemuneracaoTests.ApagaGeracoes("S2299", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S2299_ProcessoJudicialLevaSeuTipoDeTributo()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim sAntes As String = PagamentoRateadoPorLotacaoTests.UltimaGeracao("S2299_REMUN")
            ' Elias has a judicial process on FGTS and one on the union contribution
            Sessao.Executa("UPDATE PESSOA_FIS_FUNC SET pffESProcJudFGTS = '1', pffESProcJudFGTSNro = '00000011120265090001', " &
                    "pffESProcJudCSind = '1', pffESProcJudCSindNro = '00000022120265090001' WHERE pffCodPessoa = 1051")
            Try
                Dim oDoc As XmlDocument = TabelasESocialTests.Exporta(d, AtualizaS2299(d), "S2299").Single(Function(x) TabelasESocialTests.Valor(x, "ideVinculo/cpfTrab") = "32165498791")
                ' Each procJudTrab is read as tpTrib:nrProcJud; the FGTS process must come out
                ' with type 3 and the union contribution process with type 4.
                Assert.Equal("3:00000011120265090001,4:00000022120265090001", String.Join(",", oDoc.SelectNodes("//*[local-name()='procJudTrab']").Cast(Of XmlNode)().Select(
                    Function(n) n("tpTrib", n.NamespaceURI).InnerText & ":" & n("nrProcJud", n.NamespaceURI).InnerText)))
            Finally
                ' The four process columns are set back to NULL, so later facts export without
                ' judicial processes.
                Sessao.Executa("UPDATE PESSOA_FIS_FUNC SET pffESProcJudFGTS = NULL, pffESProcJudFGTSNro = NULL, pffESProcJudCSind = NULL, pffESProcJudCSindNro = NULL " &
                        "WHERE pffCodPessoa = 1051")
                RemuneracaoTests.ApagaGeracoes("S2299", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S2399_GeraAssinaTerminoTSV()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Fabio's term as director ended on 30/04/2026; a final date before the initial one is refused first
            Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 20, "f77ESOS2399Deslig", "S2399", , "mnueSocEventos",
                Sub(x As Form)
                    Dim f As f77ESOS2399Deslig = CType(x, f77ESOS2399Deslig)
                    Periodo(f)
                    ' With the initial date after the final one, the update must be refused; the
                    ' correct period is then typed back and the sheets are marked for GeraEvento's
                    ' own update.
                    f.txeDataInicial.Text = "30042026"
                    f.txeDataFinal.Text = "01042026"
                    TabelasESocialTests.Clica(f, "cmdAtualizacao")
                    Assert.Contains("A data final é anterior à data inicial.", d.Mensagens)
                    f.txeDataInicial.Text = "01042026"
                    f.txeDataFinal.Text = "30042026"
                    TabelasESocialTests.Clica(f, "CmdSelTodasFolhas")
                End Sub).Single()
            Assert.Equal("65432198746", TabelasESocialTests.Valor(oDoc, "ideTrabSemVinculo/cpfTrab"))
            Assert.Equal("721", TabelasESocialTests.Valor(oDoc, "ideTrabSemVinculo/codCateg"))
            Assert.Equal("2026-04-30", TabelasESocialTests.Valor(oDoc, "infoTSVTermino/dtTerm"))
            Assert.Equal("9000", Verba(oDoc, "101"))
            ' the report of the events sent without receipt
            Dim f2399 As f77ESOS2399Deslig = Application.OpenForms.OfType(Of f77ESOS2399Deslig)().Single()
            f2399.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Dim fImp As f77ESOS2399Impressao = Application.OpenForms.OfType(Of f77ESOS2399Impressao)().Single()
            fImp.txeCompet.Text = "202604"
            ' Option 1 selects events sent without a receipt, and the formula filters on
            ' UltEvtCompet = 1 for this generation.
            fImp.optOpc(1).Value = True
            fImp.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Assert.Contains("{ESO_S2399_REMUN.Competencia} = 202604 AND {ESO_S2399_REMUN.UltEvtCompet} = 1",
                            File.ReadAllText(Path.Combine(Path.GetTempPath(), "rr2399.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub S2399_EventoSemReciboNaoLevaOsDoEventoAnterior()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim sAntes As String = PagamentoRateadoPorLotacaoTests.UltimaGeracao("S2399_REMUN")
            Try
                Dim f As Form = TabelasESocialTests.Atualiza(d, 20, "f77ESOS2399Deslig", , "mnueSocEventos",
                    Sub(x As Form)
                        Periodo(x)
                        TabelasESocialTests.Clica(x, "CmdSelTodasFolhas")
                    End Sub)
                ' after Fabio's event, in the same generation, one of another worker with no receipt
                Sessao.Executa("CREATE TEMP TABLE s2399 AS SELECT * FROM ESO_S2399_REMUN WHERE HoraGeracao = '" & TabelasESocialTests.Hora(f) & "';" &
                        "UPDATE s2399 SET chvIdentificacao = '1099', cpfTrab = '11144477735', idEvento = left(idEvento, 31) || '99999';" &
                        "INSERT INTO ESO_S2399_REMUN SELECT * FROM s2399; DROP TABLE s2399")
                ' The copied row differs only in key, CPF and the last characters of idEvento, and
                ' it has no receipt. Its file must have no dmDev, while the first worker's file
                ' keeps pay item 101 of 9000.
                Dim oDocs As List(Of XmlDocument) = TabelasESocialTests.Exporta(d, f, "S2399")
                Assert.Equal("9000", Verba(oDocs.Single(Function(x) TabelasESocialTests.Valor(x, "ideTrabSemVinculo/cpfTrab") = "65432198746"), "101"))
                ' A null value means the path was not found, so the copied event's file holds no
                ' dmDev group.
                Assert.Null(TabelasESocialTests.Valor(oDocs.Single(Function(x) TabelasESocialTests.Valor(x, "ideTrabSemVinculo/cpfTrab") = "11144477735"), "dmDev"))
            Finally
                RemuneracaoTests.ApagaGeracoes("S2399", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S2400_GeraAssinaAlteracaoDeBeneficio()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Gilda's retirement changed in 04/2026 (no filter ticked); a competence without any change is refused first
            Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 4, "f77EsoS2400BenefPrevid", "S2400", , "mnueSocialTipoEventos",
                Sub(x As Form)
                    Dim f As f77EsoS2400BenefPrevid = CType(x, f77EsoS2400BenefPrevid)
                    ' The first competence has no benefit changes, so the update must give the
                    ' message; the right competence is then typed back for GeraEvento's update.
                    f.txeCompetFiltro.Text = "202605"
                    TabelasESocialTests.Clica(f, "cmdAtualizacao")
                    Assert.Contains("Não houve movimentação cadastral de benefícios previdenciários para esta competência!", d.Mensagens)
                    f.txeCompetFiltro.Text = "202604"
                End Sub).Single()
            Assert.Equal("74185296355", TabelasESocialTests.Valor(oDoc, "cpfBenef"))
            Assert.Equal("1234567890", TabelasESocialTests.Valor(oDoc, "altBeneficio/nrBenefic"))
            Assert.Equal("2500", TabelasESocialTests.Valor(oDoc, "altBeneficio/vrBenef"))
        End Using
    End Sub

    <Fact>
    Public Sub S2400_CompetenciaInvalidaNaoGera()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' a month 13 is refused: after the message nothing is read, generated nor summed up
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnueSocialTipoEventos", 4)
            Dim f As f77EsoS2400BenefPrevid = Application.OpenForms.OfType(Of f77EsoS2400BenefPrevid)().Single()
            ' Any dialog would be closed here, so an empty Dialogos shows that no summary was
            ' opened after the refusal.
            d.Dialogo = Sub(x As Form) x.Close()
            f.txeCompetFiltro.Text = "202613"
            ' Messages are cleared first, so the assertion can require the invalid-competence text
            ' to be the only message.
            d.Mensagens.Clear()
            TabelasESocialTests.Clica(f, "cmdAtualizacao")
            Assert.Equal({"Competência inválida."}, d.Mensagens)
            Assert.Empty(d.Dialogos)
        End Using
    End Sub

    <Fact>
    Public Sub S2400_AbertaPeloIdDoEventoGuardaANovaGeracao()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Gilda's change of 04/2026 generated and exported, then the screen opened on that event, as the
            ' communication panel opens it
            TabelasESocialTests.GeraEvento(d, 4, "f77EsoS2400BenefPrevid", "S2400", , "mnueSocialTipoEventos",
                Sub(x As Form) CType(x, f77EsoS2400BenefPrevid).txeCompetFiltro.Text = "202604")
            ' Ordering by generation date and time, newest first, makes the first row the event
            ' that was just exported.
            Dim sId As String = CStr(Valor("SELECT idEvento FROM ESO_S2400_BENEF_PREVID WHERE cpfTrab = '74185296355' ORDER BY DataGeracao DESC, HoraGeracao DESC"))
            Application.OpenForms.OfType(Of f77EsoS2400BenefPrevid)().Single().Close()
            ' The form is closed first, so the default instance from My.Forms is a new form;
            ' CR_IdEvento is set before Show so it opens on that event and lists one generation.
            Dim f As f77EsoS2400BenefPrevid = Global.DraneRio.My.MyProject.Forms.f77EsoS2400BenefPrevid
            f.CR_IdEvento = sId
            f.Show()
            Application.DoEvents()
            Assert.Equal(1, f.lstLista.ListCount)
            Dim sEvento As String = f.lstLista.List(0)
            ' a new generation of the month shows first; it stays when the user goes to another screen and back
            f.txeCompetFiltro.Text = "202604"
            TabelasESocialTests.Clica(f, "cmdAtualizacao")
            Dim sNova As String = f.lstLista.List(0)
            Assert.NotEqual(sEvento, sNova)
            ' Opening another menu item and then activating this form runs its activation again;
            ' the list must still show the new generation first.
            Sessao.Menu(Global.DraneRio.My.MyProject.Forms.MDIObteLorial, "mnueSocialTipoEventos", 9)
            Application.DoEvents()
            CType(f, Form).Activate()
            Application.DoEvents()
            Assert.Equal(sNova, f.lstLista.List(0))
        End Using
    End Sub

    <Fact>
    Public Sub S3000_GeraAssinaExclusao()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' the exclusion of an S-2299 sent: without its receipt number it is refused first
            Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 9, "f77EsoExclusaoEventos", "S3000", , "mnueSocialTipoEventos",
                Sub(x As Form)
                    Dim f As f77EsoExclusaoEventos = CType(x, f77EsoExclusaoEventos)
                    ' FindString returns the index of the first item that starts with "S-2299",
                    ' and setting ListIndex selects that event type.
                    f.cbTpEvento.ListIndex = f.cbTpEvento.FindString("S-2299")
                    f.txeCpfTrab.Text = "32165498791"
                    TabelasESocialTests.Clica(f, "cmdAtualizacao")
                    Assert.Contains("Informe o número do recibo!", d.Mensagens)
                    ' The missing receipt number is refused first; once it is typed, GeraEvento's
                    ' update and export go ahead.
                    f.txNrReciboEvento.Text = "1.2.0000000000000000321"
                End Sub).Single()
            Assert.Equal("S-2299", TabelasESocialTests.Valor(oDoc, "infoExclusao/tpEvento"))
            Assert.Equal("1.2.0000000000000000321", TabelasESocialTests.Valor(oDoc, "infoExclusao/nrRecEvt"))
            Assert.Equal("32165498791", TabelasESocialTests.Valor(oDoc, "ideTrabalhador/cpfTrab"))
        End Using
    End Sub

End Class
