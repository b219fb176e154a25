' Each test opens an Operação screen through the MDI menu in a Sessao logged in as SUPERVISOR,
' fills its controls as a user would and presses its buttons or toolbar. The test then checks the
' database rows, the screen's grid, the messages the session collected in d.Mensagens and the
' report request text file left in the temp folder, which Relatorio reads. d.Resposta answers the
' confirmations the screens ask for. Tests that empty a shared table copy it first and put its
' rows back before the next pass.
Imports System.IO
Imports DraneRio
Imports Xunit

''' <summary>
''' Behind the licence: the toxicological-exam history of CAGED (F77HistExameCAGED and its print),
''' the CAGED mirror report of both CAGED screens and the SEFIP screens' history reset, each opened
''' from the Operação menu as the user opens it, on the seed of db/d009_operacao.sql.
''' </summary>
<Collection("DraneRio")>
Public Class OperacaoHistoricoEEspelhoTests

    ' The report request the renderer stand-in wrote for report pNome ("rahscg").
    Private Shared Function Relatorio(ByVal pNome As String) As String()
        ' Each line of the file is a "Key: value" pair, such as "Relatorio:" with the report path
        ' or "Selecao:" with the selection formula; if no request was written, ReadAllLines throws
        ' FileNotFoundException.
        Return File.ReadAllLines(Path.Combine(Path.GetTempPath(), pNome & ".txt"))
    End Function

    <Fact>
    Public Sub HistExameCaged_IncluiEditaExcluiEImprime()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuOperOpc", 2)
            Dim f As F77HistExameCAGED = Global.DraneRio.My.MyProject.Forms.F77HistExameCAGED
            ' Picks the person whose history the grid loads; the later queries filter on the same
            ' rheCodPessoa 9003.
            f.CRMATR1.CR_SetPessoa(9003)
            ' Drops the messages raised while opening, so the Assert.Empty after the save only
            ' sees what the save raised.
            d.Mensagens.Clear()

            CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            f.txeDataOcorrencia.Text = "04032024"
            f.txNumeroExame.Text = "EX-77"
            f.txeDataExame.Text = "01032024"
            f.txCNPJLaboratorio.Text = "12345678000195"
            ' Typed in lower case on purpose: the stored row holds "SP", so the screen upper-cases
            ' the UF before saving.
            f.txUFCRM.Text = "sp"
            f.txCRM.Text = "55123"
            CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
            Assert.Empty(d.Mensagens)
            ' One concatenated value checks every saved column at once: occurrence type AD, exam
            ' number, the exam date typed as DDMMYYYY stored in ISO form, the laboratory CNPJ, the
            ' upper-cased UF and the CRM.
            Assert.Equal("AD|EX-77|2024-03-01|12345678000195|SP|55123", CadastrosTests.Valor("SELECT rheOcorrencia || '|' || rheNroExame || '|' || rheDataExame || '|' || rheCNPJLab || '|' || rheUFCRM || '|' || rheCRM FROM RGL_HIST_EXM_CAGED WHERE rheCodPessoa = 9003 AND rheDataOcorrencia = '2024-03-04'"))
            Assert.Equal("04/03/2024", f.grCot.get_TextMatrix(1, 0))

            ' the row clicked, then Editar: the exam number changed and saved
            OperacaoTests.Marca(f.grCot, 1, 0)
            ' Edita loads the marked grid row back into the fields, which is why the old exam
            ' number is read before it is changed.
            CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEDITA)
            Assert.Equal("EX-77", f.txNumeroExame.Text)
            f.txNumeroExame.Text = "EX-78"
            CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
            ' No date filter is needed: the row was updated in place rather than duplicated, so
            ' the person still has a single history row.
            Assert.Equal("EX-78", CadastrosTests.Valor("SELECT rheNroExame FROM RGL_HIST_EXM_CAGED WHERE rheCodPessoa = 9003"))

            ' print: the report of the person's history
            CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Dim imp As F77HistExameCAGEDImp = Global.DraneRio.My.MyProject.Forms.F77HistExameCAGEDImp
            ' Option 2 restricts the print to one person, which adds the branch, grouping and
            ' external registration terms to the selection formula below.
            imp.optOpc(2).Value = True
            imp.txeDataInicio.Text = "01032024"
            imp.txeDataFinal.Text = "31032024"
            CadastrosTests.Clica(imp.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            ' Carla alone (branch 2, registration 903), events of March
            Assert.Contains("Relatorio: " & CR77LibLogin.HSIS.DiretorioRoot & "rahscg.rpt", Relatorio("rahscg"))
            ' The date range typed in the print form becomes the Crystal "In Date(...) To
            ' Date(...)" clause appended to the person filter.
            Assert.Contains("Selecao: {MATRICULA_EXTERNA.mteCodEmpresa} = '01' AND {MATRICULA_EXTERNA.mteNroFilial} = 2 and {MATRICULA_EXTERNA.mteCodAgrupMatr} = '01' and {MATRICULA_EXTERNA.mteCandidato} = 0  and {MATRICULA_EXTERNA.mteNroMatrExterno} = 903" &
                            " AND {RGL_HIST_EXM_CAGED.rheDataOcorrencia} In Date(2024,3,1) To Date(2024,3,31)", Relatorio("rahscg"))
            Assert.Empty(d.Mensagens)
            imp.Close()

            ' Excluir, answered Yes
            d.Resposta = DialogResult.Yes
            ' Excluir acts on the marked row, so the row is marked again before the toolbar click.
            OperacaoTests.Marca(f.grCot, 1, 0)
            CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEXCLUI)
            ' Counts the whole table, so it only holds while no other test leaves rows in
            ' RGL_HIST_EXM_CAGED.
            Assert.Equal("0", CadastrosTests.Valor("SELECT COUNT(*) FROM RGL_HIST_EXM_CAGED"))
            Assert.Equal("", f.grCot.get_TextMatrix(1, 0))
        End Using
    End Sub

    <Fact>
    Public Sub HistExameCaged_SemDataDoExameNaoSalva_SemDataFinalNaoImprime()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuOperOpc", 2)
            Dim f As F77HistExameCAGED = Global.DraneRio.My.MyProject.Forms.F77HistExameCAGED
            f.CRMATR1.CR_SetPessoa(9001)
            d.Mensagens.Clear()
            CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            f.txeDataOcorrencia.Text = "01032024"
            f.txNumeroExame.Text = "EX-1"
            CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
            ' With no exam date the save is refused: no row is written and the edit frame stays
            ' visible.
            Assert.Equal("0", CadastrosTests.Valor("SELECT COUNT(*) FROM RGL_HIST_EXM_CAGED WHERE rheCodPessoa = 9001"))
            Assert.True(f.frEdicao.Visible)
            ' Cancela ends the pending include before the print is opened.
            CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crCANCELA)

            CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Dim imp As F77HistExameCAGEDImp = Global.DraneRio.My.MyProject.Forms.F77HistExameCAGEDImp
            imp.txeDataInicio.Text = "01032024"
            ' The old request is removed so that its absence afterwards proves this print wrote
            ' nothing.
            File.Delete(Path.Combine(Path.GetTempPath(), "rahscg.txt"))
            CadastrosTests.Clica(imp.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), "rahscg.txt")))
            ' One "Data inválida." for each refused step: the save without an exam date and the
            ' print without a final date.
            Assert.Equal({"Data inválida.", "Data inválida."}, d.Mensagens)
        End Using
    End Sub

    ' Both CAGED screens: the file generated for 2024/03 (as in OperacaoTests), then the mirror report.
    <Fact>
    Public Sub EspelhoCaged_AsDuasTelasPedemOEspelhoDaEmpresa()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            For Each i As Short In {0, 1}
                ' Emptied on each pass, so the aggregate query below only sees the mirror rows the
                ' current screen generated.
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM CAGED_ESPELHO")
                Sessao.Menu(mdi, "mnuOperOpc", i)
                ' CObj gives both branches of If the common type Object; the form is then used
                ' late-bound, since the two screen types share only the controls the test touches.
                Dim f As Object = If(i = 0, CObj(OperacaoTests.Aberta(Of f77Caged40Port768)()), OperacaoTests.Aberta(Of f77Caged40)())
                OperacaoTests.Competencia(f.txeCompet, "202403")
                f.cmdSelTodos.PerformClick()
                ' Only the first screen has this generation option.
                If i = 0 Then f.opGeracao_001.PerformClick()
                OperacaoTests.Salva(d, f.CMDialog1, "CGED2024.M03")
                f.cmdGeraCaged.PerformClick()
                ' Removed so the request read next was written by this pass's cmdRelEsp.
                File.Delete(Path.Combine(Path.GetTempPath(), "rrescg.txt"))
                d.Mensagens.Clear()
                f.cmdRelEsp.PerformClick()
                Dim r() As String = Relatorio("rrescg")
                Assert.Equal({"Relatorio: " & CR77LibLogin.HSIS.DiretorioRoot & "rrescg.rpt", "Selecao: {CAGED_ESPELHO.cgeCodEmpresa} = '01'", "Formula: Compet= '202403'"},
                             {r(0), r(7), r(9)})
                ' what the report reads: one mirror row (type 3) a movement, Bruno's dismissal and Carla's admission
                Assert.Equal("1|9002|31,2|9003|10", CadastrosTests.Valor("SELECT string_agg(cgeNroFilial || '|' || cgeCodPessoa || '|' || cgeTpMovto, ',' ORDER BY cgeNroFilial) FROM CAGED_ESPELHO WHERE cgeCodEmpresa = '01' AND cgeDataCompet = '202403' AND cgeTipoRegistro = 3"))
                Assert.Empty(d.Mensagens)
            Next
        End Using
    End Sub

    ' SEFIP and SEFIP Rateio: "Inicializa Tabela Histórico" asks first; Cancel keeps REMAG_LOG, OK empties it.
    <Fact>
    Public Sub Sefip_InicializaHistoricoSoComConfirmacao()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Dim cn As ADODB.Connection = CR77LibLogin.HSIS.BDConexao
            ' Keeps a copy of REMAG_LOG so that its rows can be put back after each OK empties it.
            cn.Execute("CREATE TABLE remag_log_teste AS SELECT * FROM REMAG_LOG")
            Try
                For Each i As Short In {4, 8}
                    Sessao.Menu(mdi, "mnuOperOpc", i)
                    Dim f As Object = If(i = 4, CObj(OperacaoTests.Aberta(Of f77Gfip8)()), OperacaoTests.Aberta(Of f77Gfip8Rateio)())
                    d.Mensagens.Clear()
                    ' Cancel must leave the table as it was, so its count stays non-zero.
                    d.Resposta = DialogResult.Cancel
                    f.cmdInicTabHist.PerformClick()
                    Assert.NotEqual("0", CadastrosTests.Valor("SELECT COUNT(*) FROM REMAG_LOG"))
                    d.Resposta = DialogResult.OK
                    f.cmdInicTabHist.PerformClick()
                    Assert.Equal("0", CadastrosTests.Valor("SELECT COUNT(*) FROM REMAG_LOG"))
                    ' Two messages, one confirmation prompt for each click, the first one checked
                    ' by its text.
                    Assert.Equal(2, d.Mensagens.Count)
                    Assert.StartsWith("Tem Certeza ? Esta operação provocará a inicialização da Tabela de Históricos(SEFIP)", d.Mensagens(0))
                    ' Refilled before the next screen, so that screen's Cancel check again has
                    ' rows to keep.
                    cn.Execute("INSERT INTO REMAG_LOG SELECT * FROM remag_log_teste")
                    ' the two SEFIP screens shut each other's menu item while open
                    f.Close()
                Next
            Finally
                ' Dropped in Finally, so the copy table does not outlive a failing assertion.
                cn.Execute("DROP TABLE remag_log_teste")
            End Try
        End Using
    End Sub

End Class
