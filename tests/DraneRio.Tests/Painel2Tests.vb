' Drives the eSocial communication panel and the S-1200 screen through their real forms inside a
' logged-in Sessao, seeding and removing database rows around each test with plain SQL. Shared
' helpers do four jobs: they find controls by name anywhere in a form's tree, read the first
' column of a query's first row, press toolbar buttons, and replay a user's click on a grid row by
' calling the grid's protected handlers through reflection. Each test opens its form, fills
' filters, triggers the form's own buttons or clicks, then asserts on grid cells, label texts,
' session messages and database state. The Collection attribute keeps these tests from running in
' parallel with the others of that collection, which share one database.
Imports System.Reflection
Imports DraneRio
Imports Xunit

''' <summary>
''' The grids of the Painel de Comunicação eSocial (batches of db/d009_esocial.sql; a click on a row as the
''' mouse gives it) and the S-1200 screen's own staging rows (edit, delete, S-3000 request, detail windows).
''' </summary>
<Collection("DraneRio")>
Public Class Painel2Tests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the certificate is created before every test
    ''' of the class.
    ''' </summary>
    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ''' <summary>
    ''' Returns Nothing when the recordset is empty from the start (EOF at once); the checks that a
    ''' deleted row is gone rely on that Nothing.
    ''' </summary>
    Friend Shared Function Sql(pSql As String) As Object
        Dim rs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        Return If(rs.EOF, Nothing, rs.Fields(0).Value)
    End Function

    ''' <summary>
    ''' The True argument searches nested containers too, and the first match wins. An unknown name
    ''' indexes an empty array and throws IndexOutOfRangeException, and a control of another type
    ''' throws InvalidCastException.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(f As Form, pNome As String) As T
        Return CType(f.Controls.Find(pNome, True)(0), T)
    End Function

    Private Shared Sub Executa(pSql As String)
        CR77LibLogin.HSIS.BDConexao.Execute(pSql)
    End Sub

    ''' <summary>
    ''' Clicks the button on the form's CRTBAR1 bar, then pumps the message queue so that what the
    ''' click posted is processed before the caller asserts.
    ''' </summary>
    Friend Shared Sub Barra(f As Form, pBotao As CRToolBar80.crEnumTBBotoes)
        Ctl(Of CRToolBar80.CRTBAR)(f, "CRTBAR1").CR_ClicaBotao(pBotao)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' When several forms of that type are open, the last one in OpenForms wins; Last throws if
    ''' none matches.
    ''' </summary>
    Private Shared Function Tela(pForm As String) As Form
        Return Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = pForm)
    End Function

    ' The user's click (or double-click) on row pLinha of grid pGrid, in its first data column shown, at the point the grid's layout gives.
    Friend Shared Sub Clique(f As Form, pGrid As String, pLinha As Integer, Optional pDuplo As Boolean = False)
        Dim g As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, pGrid)
        Dim bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        ' Pos calls the grid's private ShownCols or ShownRows list of (index, position) pairs and
        ' returns the position for index i. A negative i instead takes the first entry whose index
        ' is at or past FixedCols, the first data column shown. Example: with FixedCols = 1 and
        ' shown columns 0, 1 and 2, Pos("ShownCols", -1) gives column 1's position.
        Dim Pos = Function(m As String, i As Integer) CType(g.GetType().GetMethod(m, bf).Invoke(g, Nothing), List(Of KeyValuePair(Of Integer, Integer))).First(Function(kv) kv.Key = i OrElse (i < 0 AndAlso kv.Key >= g.FixedCols)).Value
        ' The point sits two units inside the cell's top-left corner, so it falls in the cell
        ' rather than on its boundary.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, Pos("ShownCols", -1) + 2, Pos("ShownRows", pLinha) + 2, 0)
        ' The handlers run in the order a real click raises them: down, up, click, then
        ' double-click only when asked. The empty string marks the skipped double-click; only the
        ' OnMouse handlers get the MouseEventArgs, the others EventArgs.Empty.
        For Each m As String In {"OnMouseDown", "OnMouseUp", "OnClick", If(pDuplo, "OnDoubleClick", "")}
            If m <> "" Then g.GetType().GetMethod(m, bf).Invoke(g, {If(m.StartsWith("OnMouse"), e, EventArgs.Empty)})
        Next
        ' Lets the grid's reactions, such as loading a dependent grid, finish before the caller
        ' reads them.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Painel_GradesDeLotesEEventos_CliqueMostraEventosEDuploCliqueOResumo()
        ' an S-1000 of the employer generated and not sent yet
        Const sId As String = "ID1112223330001812026121409000000001"
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Both rows are keyed by sId and deleted in the Finally block, so a failed assertion
            ' does not leave them for later tests.
            Executa("INSERT INTO ESO_S1000_TAB_EMPREGADOR (CodEmpresa, NroFilial, DataGeracao, HoraGeracao, Evento, Exportado, idEvento, nrInscricao, nomeRazao, tpAmb) " &
                    "VALUES ('01', 1, DATE '2026-12-14', '09:00:00', 'S-1000', 'N', '" & sId & "', '11222333', 'EMPRESA MODELO', 2)")
            Executa("INSERT INTO ESO_EVENTO_CONTROLE (IdEvento, Evento, IdChave) VALUES ('ID', 'S-1000', '" & sId & "')")
            Try
                Sessao.Botao(mdi, "PAINEL")
                Dim f As Form = Tela("f77ESOPainelComunicacaoeSocial")
                ' not sent: the S-1000 kind's events
                Dim lst As VBLibrary.VB6CheckedListBox = Ctl(Of VBLibrary.VB6CheckedListBox)(f, "lstNaoEnviado")
                ' Only S-1000 stays checked. ListIndex then moves the current item to it, and the
                ' grid is read only after DoEvents has let the form react to that change.
                For i As Integer = 0 To lst.ListCount - 1
                    lst.Selected(i) = (lst.List(i) = "S-1000")
                Next
                Dim gNao As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdNaoEnviado")
                lst.ListIndex = Enumerable.Range(0, lst.ListCount).First(Function(i) lst.List(i) = "S-1000")
                Application.DoEvents()
                ' The test reads the seeded entry at row 2, with its kind, id and
                ' registration-plus-name in columns 2 to 4.
                Assert.Equal({"S-1000", sId, "11222333 - EMPRESA MODELO"}, {gNao.TextMatrix(2, 2), gNao.TextMatrix(2, 3), gNao.TextMatrix(2, 4)})

                ' in process, consulted in November and December: the failed batch; its row shows its event and eSocial's answer
                Ctl(Of Control)(f, "txeDataInicialRecep").Text = "01/11/2026"
                Ctl(Of Control)(f, "txeDataFinalRecep").Text = "31/12/2026"
                TabelasESocialTests.Clica(f, "cmdAtualiza")
                Dim gLote As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdEmProcessamento")
                ' The failed batch comes from the seed script, not from this test, so these
                ' expected values follow that data.
                Assert.Equal({"HP0122026120214000000000", "Falha", "HP0122026120214000000000"}, {gLote.TextMatrix(2, 0), gLote.TextMatrix(2, 1), gLote.TextMatrix(2, 2)})
                Clique(f, "grdEmProcessamento", 2)
                Dim gEvt As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdEventosLote")
                Assert.Equal({"S-2200", "ID1112223330001812026120214000000001", "401", "Lote com erro de schema"},
                             {gEvt.TextMatrix(1, 1), gEvt.TextMatrix(1, 2), gEvt.TextMatrix(1, 3), gEvt.TextMatrix(1, 4)})
                Assert.Equal("Total de Eventos Exibidos: 1", Ctl(Of Control)(f, "lblEvtExib1").Text)
                ' a row without a batch: the events are cleared
                Clique(f, "grdEmProcessamento", 6)
                Assert.Equal("", gEvt.TextMatrix(1, 2))
                ' Row 2 is clicked again so that the event grid holds the failed batch's event
                ' before its row is double-clicked.
                Clique(f, "grdEmProcessamento", 2)
                Clique(f, "grdEventosLote", 1, pDuplo:=True)
                Dim fRes As Form = Tela("f77ESOPainelComunicacaoResumo")
                Application.DoEvents()
                ' The summary form fills its fields after it opens, so the test polls for up to
                ' three seconds, pumping messages, until the first field has text. If the timeout
                ' is reached, the assertions still run and report the actual values.
                Dim t0 As Date = Now
                Do While Ctl(Of Control)(fRes, "txCampo_000").Text = "" AndAlso (Now - t0).TotalSeconds < 3
                    Application.DoEvents()
                Loop
                Assert.Equal({"HP0122026120214000000000", "Falha", "201"}, {Ctl(Of Control)(fRes, "txCampo_000").Text, Ctl(Of Control)(fRes, "txCampo_003").Text, Ctl(Of Control)(fRes, "txCampo_006").Text})
                fRes.Close()

                ' processed, received in November: the S-1000 batch and its event with the receipt
                Ctl(Of Control)(f, "txeDataInicial").Text = "01/11/2026"
                Ctl(Of Control)(f, "txeDataFinal").Text = "30/11/2026"
                ' cmdBusca uses the processed-range fields just set, which are separate from the
                ' reception-range fields that cmdAtualiza used.
                TabelasESocialTests.Clica(f, "cmdBusca")
                Assert.Equal("1.1.202611.0000000000000000101", Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdLoteProcessado").TextMatrix(2, 3))
                Clique(f, "grdLoteProcessado", 2)
                Dim gProc As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdEventoProcessado")
                Assert.Equal({"S-1000", "ID1112223330001812026111009300000001", "1.1.0000000000000000101"},
                             {gProc.TextMatrix(1, 0), gProc.TextMatrix(1, 1), gProc.TextMatrix(1, 2)})
                ' A message starting with "Erro " means a handler reported a failure even though
                ' the grids held the expected values.
                Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
            Finally
                Executa("DELETE FROM ESO_S1000_TAB_EMPREGADOR WHERE idEvento = '" & sId & "'")
                Executa("DELETE FROM ESO_EVENTO_CONTROLE WHERE IdChave = '" & sId & "'")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Painel_ResumoDeEventoSemTextoDeResposta_MostraOCodigoDaResposta()
        ' the S-1000 of the processed batch (d009_esocial.sql): eSocial answered it with code 201 and no text
        Const sId As String = "ID1112223330001812026111009300000001"
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' The seeded event is changed in place rather than inserted, so the Finally block sets
            ' its code back to NULL.
            Executa("UPDATE ESO_PROT_CONT_EVT SET codRespostaEvento = '201' WHERE IdEvento = '" & sId & "'")
            Try
                Sessao.Botao(mdi, "PAINEL")
                Dim f As Form = Tela("f77ESOPainelComunicacaoeSocial")
                Ctl(Of Control)(f, "txeDataInicial").Text = "01/11/2026"
                Ctl(Of Control)(f, "txeDataFinal").Text = "30/11/2026"
                TabelasESocialTests.Clica(f, "cmdBusca")
                Clique(f, "grdLoteProcessado", 2)
                ' Double-clicking the event row of the processed grid opens the summary form,
                ' which fills late; the same three-second polling waits for it.
                Clique(f, "grdEventoProcessado", 1, pDuplo:=True)
                Dim fRes As Form = Tela("f77ESOPainelComunicacaoResumo")
                Application.DoEvents()
                Dim t0 As Date = Now
                Do While Ctl(Of Control)(fRes, "txCampo_000").Text = "" AndAlso (Now - t0).TotalSeconds < 3
                    Application.DoEvents()
                Loop
                Assert.Equal({"1.1.202611.0000000000000000101", "201"}, {Ctl(Of Control)(fRes, "txCampo_000").Text, Ctl(Of Control)(fRes, "txCampo_014").Text})
                fRes.Close()
            Finally
                Executa("UPDATE ESO_PROT_CONT_EVT SET codRespostaEvento = NULL WHERE IdEvento = '" & sId & "'")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1200_DetalhesEdicaoExclusaoDeLinhaESolicitacaoS3000()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' branch 2's generation of 2026/11, exported: Carla's and Diego's events
            Dim oDocs As List(Of Xml.XmlDocument) = PeriodicosTests.GeraS1200(d)
            ' Id maps a worker's CPF to the Id attribute on the first child of the generated
            ' document's root, the key the staging rows are stored under. Single throws unless
            ' exactly one document has that CPF.
            Dim Id = Function(pCpf As String) oDocs.Single(Function(x) TabelasESocialTests.Valor(x, "ideTrabalhador/cpfTrab") = pCpf).DocumentElement.FirstChild.Attributes("Id").Value
            ' These tails are appended to SELECT and INSERT … SELECT statements, so each query
            ' targets the staging row of a single worker.
            Dim sCarla As String = " FROM ESO_S1200_REMUN WHERE idEvento = '" & Id("34567891228") & "'"
            Dim sDiego As String = " FROM ESO_S1200_REMUN WHERE idEvento = '" & Id("45678912364") & "'"
            ' eSocial's receipt of Carla's event; her remuneration of another employer, judicial process and agreement of an earlier period
            Executa("UPDATE ESO_S1200_REMUN SET nrReciboRetorno = '1.1.0000000000000001200' WHERE idEvento = '" & Id("34567891228") & "'")
            ' sGeracao copies the generation key columns of the worker's remuneration row, so each
            ' detail row inserted below belongs to that row. The literals after it follow the
            ' remaining columns of each INSERT list in order.
            Dim sGeracao As String = "SELECT CodEmpresa, DataGeracao, HoraGeracao, Competencia, cpfTrab, "
            Executa("INSERT INTO ESO_S1200_REMUN_OUTR_REM_MV (CodEmpresa, DataGeracao, HoraGeracao, Competencia, CpfTrab, OutrRemTpInsc, OutrRemNrInsc, OutrRemVlrRemunOE, CodCateg) " &
                    sGeracao & "1, '77888999000155', 1500, '101'" & sCarla)
            Executa("INSERT INTO ESO_S1200_REMUN_PROC_JUDICIAL (CodEmpresa, DataGeracao, HoraGeracao, Competencia, CpfTrab, ProcJudTpTrib, ProcJudNrProcJud, ProcJudCodSusp) " &
                    sGeracao & "2, '00012345620264010000', '01'" & sCarla)
            Executa("INSERT INTO ESO_S1200_REMUN_REC_PA (CodEmpresa, DataGeracao, HoraGeracao, Competencia, CpfTrab, dtAcConv, tpAcConv, ideRecPgto, CodPessoa, compAcConv) " &
                    sGeracao & "DATE '2026-10-01', 'A', '1', 1003, '2026-10'" & sCarla)
            ' The generation helper leaves the S-1200 form open; the newest instance of that type
            ' is the one it used.
            Dim f = Application.OpenForms.OfType(Of f77ESOS1200RemunRGPS)().Last()
            ' The generation time picks this generation's entry in lstLista, matched together with
            ' the " - 0002" text of the entries.
            Dim sHora As String = CStr(Sql("SELECT HoraGeracao" & sCarla))
            ' the user lists the generation and finds the worker's row
            Dim Linha = Function(pCpf As String)
                            If Not Enumerable.Range(1, f.GridHeader.Rows - 1).Any(Function(i) f.GridHeader.TextMatrix(i, 7) = pCpf) Then
                                f.lstLista.ListIndex = Enumerable.Range(0, f.lstLista.ListCount).First(Function(i) f.lstLista.List(i).Contains(sHora & " - 0002"))
                                Application.DoEvents()
                            End If
                            Return Enumerable.Range(1, f.GridHeader.Rows - 1).First(Function(i) f.GridHeader.TextMatrix(i, 7) = pCpf)
                        End Function

            ' Carla's row: her details, each a modal window of its rows
            Clique(f, "GridHeader", Linha("34567891228"))
            Dim vDet As New List(Of String)
            ' Each button opens a modal window, which d.Dialogo receives. It records cell (1,1) of
            ' the window's grCot grid and closes the window so the click can return, so the
            ' recorded values follow the buttons' order.
            d.Dialogo = Sub(x)
                            vDet.Add(Ctl(Of VBLibrary.VB6MSFlexGrid)(x, "grCot").TextMatrix(1, 1))
                            x.Close()
                        End Sub
            For Each sBotao As String In {"cmdOutrosVinc", "cmdProcJud", "cmdRemPerAnt"}
                TabelasESocialTests.Clica(f, sBotao)
            Next
            Assert.Equal({"77888999000155", "00012345620264010000", "A-Acordo Coletivo"}, vDet)

            ' exclusion (S-3000): Diego's event, without a receipt, cannot be marked; Carla's is requested
            TabelasESocialTests.Clica(f, "cmdExcluiEvento")
            Clique(f, "GridHeader", Linha("45678912364"))
            Assert.Contains("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", d.Mensagens)
            Clique(f, "GridHeader", Linha("34567891228"))
            TabelasESocialTests.Clica(f, "cmdGeraExclEvento")
            Assert.Contains("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", d.Mensagens)
            ' The request marks the worker's row with 'E' and writes an ESO_EXCLUSAO_EVENTOS row
            ' keyed by its receipt and CPF.
            Assert.Equal("E", Sql("SELECT Exportado" & sCarla))
            Assert.Equal("S-1200", Sql("SELECT Evento FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.1.0000000000000001200' AND cpfTrab = '34567891228'"))
            TabelasESocialTests.Clica(f, "cmdExcluiEvento")

            ' the generation listed, its delete leaves its exported events
            d.Resposta = DialogResult.Yes
            Barra(f, CRToolBar80.crEnumTBBotoes.crEXCLUI)
            ' The last message must be the whole-generation confirmation, which shows that the
            ' generation delete ran rather than a single-row delete.
            Assert.StartsWith(" Você confirma a exclusão de toda geração", d.Mensagens.Last())
            Assert.Equal("S", Sql("SELECT Exportado" & sDiego))
            ' Diego's row edited back to not exported (with a receipt of its own) and saved; then deleted alone
            Clique(f, "GridHeader", Linha("45678912364"))
            Barra(f, CRToolBar80.crEnumTBBotoes.crEDITA)
            Ctl(Of Control)(f, "txCampo_001").Text = "N"
            Ctl(Of Control)(f, "txCampo_009").Text = "1.1.0000000000000000999"
            Barra(f, CRToolBar80.crEnumTBBotoes.crSALVA)
            Assert.Equal("N|1.1.0000000000000000999", Sql("SELECT Exportado || '|' || nrRecibo" & sDiego))
            ' Once this row is not exported, the single-row delete removes it, while the row
            ' marked 'E' stays.
            Clique(f, "GridHeader", Linha("45678912364"))
            Barra(f, CRToolBar80.crEnumTBBotoes.crEXCLUI)
            Assert.Null(Sql("SELECT cpfTrab" & sDiego))
            Assert.NotNull(Sql("SELECT cpfTrab" & sCarla))
            Executa("DELETE FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.1.0000000000000001200'")
            Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
        End Using
    End Sub

End Class
