' Tests S-1200 and S-1202 generation and export on competence 202611 data. Before acting, each
' test that generates records the newest generation timestamp. In Finally it deletes every later
' generation from all eso_<event>* tables, so runs leave no generations behind. Rows added with
' SQL for a case are removed in Finally as well. The XML that comes back is searched with
' local-name() XPath, so the namespace of the event does not affect the checks.
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The remuneration events S-1200 (RGPS) and S-1202 (RPPS), on the payroll of
''' competence 2026/11 (db/d009_esocial.sql, d009_periodicos.sql).
''' </summary>
<Collection("DraneRio")>
Public Class RemuneracaoTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ' The newest generation (date and time) of the event tables ESO_pEvento*, so that a test removes the generations it made.
    Private Shared Function UltimaGeracao(pEvento As String) As String
        ' DataGeracao plus HoraGeracao cast to time gives one timestamp per row; COALESCE returns
        ' 2000-01-01 when the table is empty, so every later generation counts as new. The IIf
        ' picks _REMUN for "S1200" and _RMRPPS for any other event name.
        Return CStr(CR77LibLogin.HSIS.BDConexao.Execute("SELECT COALESCE(max(DataGeracao + HoraGeracao::time), TIMESTAMP '2000-01-01')::text FROM ESO_" & pEvento &
                                                        IIf(pEvento = "S1200", "_REMUN", "_RMRPPS")).Fields(0).Value)
    End Function

    Friend Shared Sub ApagaGeracoes(pEvento As String, pDesde As String)
        Sessao.Executa("DO $$ DECLARE t text; BEGIN FOR t IN SELECT table_name FROM information_schema.columns WHERE table_schema = current_schema() " &
                "AND table_name LIKE 'eso_" & pEvento.ToLower() & "%' AND column_name = 'horageracao' LOOP " &
                "EXECUTE format('DELETE FROM %I WHERE HoraGeracao ~ ''^[0-9]{2}:[0-9]{2}:[0-9]{2}$'' AND DataGeracao + HoraGeracao::time > %L', t, '" & pDesde & "'); END LOOP; END $$")
    End Sub

    Private Shared Sub Imprime(f As Form)
        ' Presses Print on the form's CRTBAR1 toolbar, then lets pending messages run so any form
        ' it opens is in OpenForms.
        CType(f.Controls.Find("CRTBAR1", True)(0), CRToolBar80.CRTBAR).CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIMPRIME)
        Application.DoEvents()
    End Sub

    ' S-1202 of 2026/11 (monthly, every sheet of the competence marked), updated and exported.
    Private Shared Function GeraS1202(d As Sessao) As List(Of XmlDocument)
        ' Tab 1, the filter field txeCompetFiltro and pFolhas:=True go to the shared generation
        ' helper, which returns the exported documents.
        Return PeriodicosTests.Gera(d, 1, "f77ESOS1202RemunRPPS", "S1202", "txeCompetFiltro", pFolhas:=True)
    End Function

    <Fact>
    Public Sub S1202_SegundoPagamentoDoServidorGeraSeuDemonstrativo()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' The timestamp is taken before any generation so that Finally removes only what this
            ' test made.
            Dim sAntes As String = UltimaGeracao("S1202")
            ' Elisa also gets a holiday sheet 04.03 of 2026/11 (paid on 10/12/2026), with no complementary law
            Sessao.Executa("INSERT INTO TIPOFOLHA (tflCodEmpresa, tflCodFolha, tflDenominFolha, tflTipoFolha, tflHabilitado, tflFolhaConsolidadora, " &
                    "tflESTpFolhaESocial, tflRegPrev) VALUES ('01', '0403', 'Ferias RPPS (eSocial)', 0, 1, 1, 1, 2);" &
                    "INSERT INTO PARAMCALC (pclCodEmpresa, pclCodFolha, pclDataCompetencia, pclDtInicVigencia, pclDtFimVigencia, pclCaracFolha, " &
                    "pclValidFolha, pclDataPagto, pclReserva) VALUES ('01', '0403', 202611, DATE '2026-11-01', DATE '2026-11-30', 0, 0, DATE '2026-12-10', '1');" &
                    "CREATE TEMP TABLE ficha_h AS SELECT * FROM FICHAFINANC_HEADER WHERE fihCodPessoa = 1005 AND fihTipoFolhaSecund = '0402';" &
                    "UPDATE ficha_h SET fihTipoFolhaSecund = '0403', fihDataPagto = DATE '2026-12-10';" &
                    "INSERT INTO FICHAFINANC_HEADER SELECT * FROM ficha_h; DROP TABLE ficha_h;" &
                    "CREATE TEMP TABLE ficha_d AS SELECT * FROM FICHAFINANC_DETALHE WHERE finCodPessoa = 1005 AND finTipoFolhaSecund = '0402' AND finCodigoRubrica = 101;" &
                    "UPDATE ficha_d SET finTipoFolhaSecund = '0403', finValorMonetario = 2000;" &
                    "INSERT INTO FICHAFINANC_DETALHE SELECT * FROM ficha_d; DROP TABLE ficha_d;")
            ' The set-up adds sheet 0403 with pay date 2026-12-10. It copies person 1005's 0402
            ' header and code 101 detail through temp tables, changing only the sheet, pay date
            ' and value (2000).
            Try
                ' Single requires both sheets of the person to end in one exported document.
                Dim oDoc As XmlDocument = GeraS1202(d).Single()
                Dim sDemonst As List(Of String) = oDoc.SelectNodes("//*[local-name()='dmDev']/*[local-name()='ideDmDev']").Cast(Of XmlNode)().Select(Function(n) n.InnerText).ToList()
                ' Two receipts are expected, one for sheet 0402 and one for 0403; their ideDmDev
                ' values begin with the sheet code.
                Assert.Equal(2, sDemonst.Count)
                Assert.Contains(sDemonst, Function(s) s.StartsWith("0403_"))
                ' each receipt carries its own items: the holiday sheet's code 101 of 2000.00 only in its own
                Dim Itens = Function(pFolha As String) oDoc.SelectNodes("//*[local-name()='dmDev'][starts-with(*[local-name()='ideDmDev'], '" & pFolha &
                                                                        "')]//*[local-name()='itensRemun']/*[local-name()='vrRubr']").Cast(Of XmlNode)().Select(Function(n) n.InnerText).ToList()
                Assert.Contains("6000", Itens("0402_"))
                ' The 0403 receipt must hold 2000 and nothing else, so items of sheet 0402 never
                ' leak into it.
                Assert.Equal({"2000"}, Itens("0403_"))
            Finally
                ' Detail rows go before headers, then the parameters and sheet type, undoing the
                ' set-up in reverse; the generations are removed after.
                Sessao.Executa("DELETE FROM FICHAFINANC_DETALHE WHERE finTipoFolhaSecund = '0403'; DELETE FROM FICHAFINANC_HEADER WHERE fihTipoFolhaSecund = '0403';" &
                        "DELETE FROM PARAMCALC WHERE pclCodFolha = '0403'; DELETE FROM TIPOFOLHA WHERE tflCodFolha = '0403';")
                ApagaGeracoes("S1202", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1202_DependenteFalecidoDepoisDaCompetenciaContaNela()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim sAntes As String = UltimaGeracao("S1202")
            ' Elisa's son, her pension dependant until 21, died on 05/12/2026: alive all through 2026/11
            Sessao.Executa("INSERT INTO DEPENDENTE (depCodPessoa, depNroDepend, depNomeDepend, depDataNascDep, depDtFalecimento, depESDepPrevid, " &
                    "depESDepPrevidpermanente, depESDepPrevidIdadeLim) VALUES (1005, 1, 'Rui Prates', DATE '2012-03-10', DATE '2026-12-05', '1', '0', 21)")
            ' The dependant is 14 in 2026/11 (born 2012-03-10), under the limit of 21, and died
            ' 2026-12-05, after the competence ended, so it still counts for that month.
            Try
                Dim oDoc As XmlDocument = GeraS1202(d).Single()
                ' A count of 1 shows the death after the competence did not exclude the dependant.
                Assert.Equal("1", TabelasESocialTests.Valor(oDoc, "ideTrabalhador/qtdDepFP"))
            Finally
                Sessao.Executa("DELETE FROM DEPENDENTE WHERE depCodPessoa = 1005")
                ApagaGeracoes("S1202", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1202_RelatorioDeExportadosSoDoAmbienteAtual()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim sAntes As String = UltimaGeracao("S1202")
            Try
                ' Only the generation and export matter here; the returned documents are not used.
                GeraS1202(d)
                ' the events exported with success: the markers are set for the current environment only
                Imprime(Application.OpenForms.OfType(Of f77ESOS1202RemunRPPS)().Last())
                ' The print form is the one opened by Print on the S-1202 screen.
                Dim fImp = Application.OpenForms.OfType(Of f77ESOS1202Impressao)().Last()
                PeriodicosTests.Competencia(fImp, "txeCompet", "202611")
                fImp.optOpc(0).Value = True
                Dim sArq As String = IO.Path.Combine(IO.Path.GetTempPath(), "rr1202.txt")
                ' An earlier file is deleted so the read below cannot pick up text from a previous
                ' run.
                If IO.File.Exists(sArq) Then IO.File.Delete(sArq)
                Imprime(fImp)
                ' The file must carry a tpAmb condition equal to the current environment value, so
                ' other environments' exports stay out of the report.
                Assert.Contains("{ESO_S1202_RMRPPS.tpAmb} = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial, IO.File.ReadAllText(sArq))
            Finally
                ApagaGeracoes("S1202", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1200_GradeMostraTodosOsTrabalhadoresDaGeracao()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim sAntes As String = UltimaGeracao("S1200")
            PeriodicosTests.GeraS1200(d)
            ' a generation of 28 workers of branch 2 (more rows than the grid's height shows, fewer than 30)
            Sessao.Executa("CREATE TEMP TABLE remun_copia AS SELECT r.* FROM (SELECT * FROM ESO_S1200_REMUN WHERE cpfTrab = '34567891228' AND Competencia = 202611 LIMIT 1) r, " &
                    "generate_series(1, 28);" &
                    "UPDATE remun_copia SET DataGeracao = DATE '2026-11-20', HoraGeracao = '10:00:00', idEvento = NULL;" &
                    "UPDATE remun_copia m SET cpfTrab = lpad(x.n::text, 11, '0') FROM (SELECT ctid AS c, row_number() OVER () AS n FROM remun_copia) x WHERE m.ctid = x.c;" &
                    "INSERT INTO ESO_S1200_REMUN SELECT * FROM remun_copia; DROP TABLE remun_copia;")
            Try
                Dim f = Application.OpenForms.OfType(Of f77ESOS1200RemunRGPS)().Last()
                ' the competence typed again lists the generations; the user picks that one
                Dim sCompet As String = f.txeCompet.Text
                ' Clearing and retyping the competence fires the change that refills lstLista with
                ' the generations.
                f.txeCompet.Text = ""
                f.txeCompet.Text = sCompet
                Application.DoEvents()
                ' First throws if no entry begins with that date, time and branch, so a missing
                ' generation fails here; setting ListIndex loads its rows into the grid.
                f.lstLista.ListIndex = Enumerable.Range(0, f.lstLista.ListCount).First(Function(i) f.lstLista.List(i).StartsWith("20/11/2026 - 10:00:00 - 0002"))
                Application.DoEvents()
                ' Rows 1 to Rows-1 are counted, skipping row 0, and a row counts only when column
                ' 7 is filled.
                Dim iLinhas As Integer = Enumerable.Range(1, f.GridHeader.Rows - 1).Count(Function(i) f.GridHeader.TextMatrix(i, 7) <> "")
                ' All 28 copies must be listed, even though the grid shows fewer rows at once.
                Assert.Equal(28, iLinhas)
            Finally
                ' The copies are deleted directly, since their fixed time may be no later than
                ' sAntes and ApagaGeracoes only removes later generations.
                Sessao.Executa("DELETE FROM ESO_S1200_REMUN WHERE DataGeracao = DATE '2026-11-20' AND HoraGeracao = '10:00:00'")
                ApagaGeracoes("S1200", sAntes)
            End Try
        End Using
    End Sub

    ' A new S-1200 generation of 2026/11, exported after each of its receipts is given agreements of an earlier period:
    ' pAcordos lists (ideChavePeriodo, compAcConv), all signed 15/10/2026, and pItens lists their items
    ' (ideChavePeriodo, perRef, lotação, code, value, exposure grade). The generations made are removed.
    Private Shared Function ExportaS1200ComAcordos(d As Sessao, pAcordos As String, pItens As String) As XmlDocument
        Dim sAntes As String = UltimaGeracao("S1200")
        Try
            Dim f As Form = PeriodicosTests.Atualiza(d, 0, "f77ESOS1200RemunRGPS", "txeCompetFiltro", pFolhas:=True)
            ' sRec selects the receipts of the generation just made, by its time read from the
            ' form.
            Dim sRec As String = " FROM ESO_S1200_REMUN_REC WHERE HoraGeracao = '" & TabelasESocialTests.Hora(f) & "'"
            ' Replacing " WHERE" turns sRec into a cross join with the VALUES list, so each
            ' receipt gets one row per listed tuple; two agreements over three receipts give six
            ' rows. Items get fixed inscription type 1, establishment number and table code; x.g
            ' cast to int keeps NULL as NULL.
            Sessao.Executa("INSERT INTO ESO_S1200_REMUN_REC_PA (CodEmpresa, DataGeracao, HoraGeracao, Competencia, CpfTrab, ideRecPgto, CodPessoa, codCateg, " &
                    "ideChavePeriodo, dtAcConv, tpAcConv, compAcConv, dsc) SELECT CodEmpresa, DataGeracao, HoraGeracao, Competencia, CpfTrab, ideRecPgto, " &
                    "CodPessoa, codCateg, x.k, DATE '2026-10-15', 'A', x.p, 'Acordo coletivo'" & sRec.Replace(" WHERE", ", (VALUES " & pAcordos & ") x(k, p) WHERE") & ";" &
                    "INSERT INTO ESO_S1200_REMUN_REC_ITENS_PA (CodEmpresa, DataGeracao, HoraGeracao, Competencia, CpfTrab, CodPessoa, ideChavePeriodo, perRef, " &
                    "ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao, CodRubr, ideTabRubr, vrRubr, grauExp) SELECT CodEmpresa, DataGeracao, HoraGeracao, " &
                    "Competencia, CpfTrab, CodPessoa, x.k, x.p, 1, '11222333000181', x.l, x.c, 'HUMARUBR', x.v, x.g::int" &
                    sRec.Replace(" WHERE", ", (VALUES " & pItens & ") x(k, p, l, c, v, g) WHERE"))
            ' Only the first document is used; Finally still deletes the generations after it is
            ' taken.
            Return TabelasESocialTests.Exporta(d, f, "S1200").First()
        Finally
            ApagaGeracoes("S1200", sAntes)
        End Try
    End Function

    <Fact>
    Public Sub S1200_AcordoDePeriodoAnteriorEmDuasLotacoesVaiAoXml()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' an agreement of 2026/10: code 101, 100.00 in lotação ADM and 200.00 in PRD
            Dim oDoc As XmlDocument = ExportaS1200ComAcordos(d, "('PA1', '2026-10')",
                                                             "('PA1', '2026-10', 'ADM', '101', 100, NULL), ('PA1', '2026-10', 'PRD', '101', 200, NULL)")
            ' The date is the fixed 2026-10-15 the helper gives every agreement.
            Assert.Equal("2026-10-15", TabelasESocialTests.Valor(oDoc, "ideADC/dtAcConv"))
            ' each lotação of the period carries its own items
            Dim Item = Function(pLotacao As String) oDoc.SelectSingleNode("//*[local-name()='idePeriodo']/*[local-name()='ideEstabLot'][*[local-name()='codLotacao']='" &
                                                                         pLotacao & "']/*[local-name()='remunPerAnt']/*[local-name()='itensRemun']/*[local-name()='vrRubr']")?.InnerText
            ' The null-conditional yields Nothing when a lotação has no node, so a missing group
            ' fails the equality instead of throwing.
            Assert.Equal({"100", "200"}, {Item("ADM"), Item("PRD")})
        End Using
    End Sub

    <Fact>
    Public Sub S1200_DoisAcordosDePeriodoAnteriorLevamSeusPeriodos()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' two agreements, one of 2026/10 and one of 2026/09: code 101, 100.00 in lotação ADM
            Dim oDoc As XmlDocument = ExportaS1200ComAcordos(d, "('PA1', '2026-10'), ('PA2', '2026-09')",
                                                             "('PA1', '2026-10', 'ADM', '101', 100, NULL), ('PA2', '2026-09', 'ADM', '101', 100, NULL)")
            ' each agreement carries its own period
            Dim Periodo = Function(pComp As String) oDoc.SelectSingleNode("//*[local-name()='ideADC'][*[local-name()='compAcConv']='" & pComp &
                                                                          "']/*[local-name()='idePeriodo']/*[local-name()='perRef']")?.InnerText
            ' Each perRef is looked up under the ideADC whose compAcConv matches, so a swapped or
            ' shared period fails.
            Assert.Equal({"2026-10", "2026-09"}, {Periodo("2026-10"), Periodo("2026-09")})
        End Using
    End Sub

    <Fact>
    Public Sub S1200_ItemSemGrauDeExposicaoAntesDeUmComGrauNoPeriodoAnterior()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' an agreement of 2026/10 in lotação ADM: code 101 with no exposure grade, then code 102 with grade 2
            Dim oDoc As XmlDocument = ExportaS1200ComAcordos(d, "('PA1', '2026-10')",
                                                             "('PA1', '2026-10', 'ADM', '101', 100, 0), ('PA1', '2026-10', 'ADM', '102', 100, 2)")
            ' Item 101 has grade 0 and item 102 grade 2; the expected 2 is item 102's grade.
            Assert.Equal("2", TabelasESocialTests.Valor(oDoc, "remunPerAnt/infoAgNocivo/grauExp"))
        End Using
    End Sub

    <Fact>
    Public Sub S1202_ItemSemQuantidadeVaiAoXml()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim sAntes As String = UltimaGeracao("S1202")
            Try
                Dim f As Form = PeriodicosTests.Atualiza(d, 1, "f77ESOS1202RemunRPPS", "txeCompetFiltro", pFolhas:=True)
                ' Elisa's items of the generation have no quantity
                Sessao.Executa("UPDATE ESO_S1202_RMRPPS_REC_ITENS SET qtdRubr = NULL WHERE cpfTrab = '78912345079' AND HoraGeracao = '" & TabelasESocialTests.Hora(f) & "'")
                Dim oDoc As XmlDocument = TabelasESocialTests.Exporta(d, f, "S1202").Single()
                ' The value 6000 must still be exported with no quantity.
                Assert.Equal("6000", TabelasESocialTests.Valor(oDoc, "itensRemun/vrRubr"))
            Finally
                ApagaGeracoes("S1202", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1202_PeriodoAnteriorEmDoisEstabelecimentosVaiAoXml()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim sAntes As String = UltimaGeracao("S1202")
            Try
                Dim f As Form = PeriodicosTests.Atualiza(d, 1, "f77ESOS1202RemunRPPS", "txeCompetFiltro", pFolhas:=True)
                ' Elisa's receipt of the generation also pays a law for 2026/10: code 101, 100.00 in one establishment and 200.00 in another
                Dim sRec As String = " FROM ESO_S1202_RMRPPS_REC WHERE HoraGeracao = '" & TabelasESocialTests.Hora(f) & "'"
                ' One agreement row goes to each receipt. Its items are cross-joined with two
                ' establishments, so every receipt gets 100 in the first and 200 in the second,
                ' both for code 101 of 2026-10.
                Sessao.Executa("INSERT INTO ESO_S1202_RMRPPS_REC_PA (CodEmpresa, DataGeracao, HoraGeracao, Competencia, CpfTrab, ideRecPgto, CodPessoa, codCateg, " &
                        "matricula, ideChavePeriodo, dtLei, nrLei) SELECT CodEmpresa, DataGeracao, HoraGeracao, Competencia, CpfTrab, ideRecPgto, CodPessoa, codCateg, " &
                        "matricula, 'PA1', DATE '2026-10-15', '123/2026'" & sRec & ";" &
                        "INSERT INTO ESO_S1202_RMRPPS_REC_ITENS_PA (CodEmpresa, DataGeracao, HoraGeracao, Competencia, CpfTrab, CodPessoa, ideChavePeriodo, perRef, " &
                        "ideEstabLotTpInsc, ideEstabLotNrInsc, CodRubr, ideTabRubr, vrRubr) SELECT CodEmpresa, DataGeracao, HoraGeracao, Competencia, CpfTrab, " &
                        "CodPessoa, 'PA1', '2026-10', 1, x.n, '101', 'HUMARUBR', x.v" &
                        sRec.Replace(" WHERE", ", (VALUES ('11222333000181', 100), ('11222333000262', 200)) x(n, v) WHERE"))
                Dim oDoc As XmlDocument = TabelasESocialTests.Exporta(d, f, "S1202").Single()
                ' each establishment of the period carries its own items
                Dim Item = Function(pNrInsc As String) oDoc.SelectSingleNode("//*[local-name()='idePeriodo']/*[local-name()='ideEstab'][*[local-name()='nrInsc']='" &
                                                                             pNrInsc & "']/*[local-name()='remunPerAnt']/*[local-name()='itensRemun']/*[local-name()='vrRubr']")?.InnerText
                ' Each value is read under the ideEstab of its nrInsc, so values swapped between
                ' establishments fail.
                Assert.Equal({"100", "200"}, {Item("11222333000181"), Item("11222333000262")})
            Finally
                ' Finally removes the generations even when an assertion failed.
                ApagaGeracoes("S1202", sAntes)
            End Try
        End Using
    End Sub

End Class
