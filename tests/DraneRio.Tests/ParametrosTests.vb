' Exercises the parameter screens reached from the main window's menus, and the GPS register, end
' to end: through the same menu entries, toolbar buttons, grid clicks and dialogs a user meets.
' Each test opens a session for one user, and most first clear or seed the rows of their parameter
' table for company '01'. Each then drives the screen and checks the stored content with a direct
' SQL read. Modal dialogs are answered by handlers keyed by form type name, which must be set on
' the session before the click that opens them. Values seen inside a handler are kept in locals
' and asserted only after the modal chain returns. Several tests undo their rows in a Finally
' block.
Imports System.IO
Imports DraneRio
Imports Xunit

''' <summary>
''' The parameter screens of the Cadastros menu (company, branch, software house, GPS guide) and
''' the GPS register's print, each run from the main window as the user runs it; each edit
''' dialog is first saved with a mistake it refuses.
''' </summary>
<Collection("DraneRio")>
Public Class ParametrosTests

    ''' <summary>
    ''' Delegates to the shared helper in CadastrosTests, which runs the query and returns its value
    ''' as a string. The tests here expect Nothing from it once the row read has been deleted.
    ''' </summary>
    Private Shared Function Valor(ByVal pSql As String) As String
        Return CadastrosTests.Valor(pSql)
    End Function

    ''' <summary>
    ''' Delegates to the shared toolbar helper in CadastrosTests, so every toolbar click in these
    ''' tests goes through one path.
    ''' </summary>
    Private Shared Sub Clica(ByVal pBarra As CRToolBar80.CRTBAR, ByVal pBotao As CRToolBar80.crEnumTBBotoes)
        CadastrosTests.Clica(pBarra, pBotao)
    End Sub

    ' The next edit dialog of type T gets pAcao, then is saved.
    Private Shared Sub Edita(Of T As Form)(ByVal d As Sessao, ByVal pAcao As Action(Of Object))
        ' Assigning the session's Dialogo replaces any responder set earlier, so this only answers
        ' the next dialog of type T. T serves just for its type name, which is the key the
        ' responder matches against the opened form.
        d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {
            {GetType(T).Name, Sub(dlg)
                                  ' The caller's changes are made first, then the save is clicked
                                  ' on the same dialog, so a refused save leaves the dialog as the
                                  ' caller's action shaped it.
                                  pAcao(dlg)
                                  ' The dialog arrives typed as Form, so its CRTBAR1 toolbar is
                                  ' fetched by name with CallByName and the click on it is
                                  ' late-bound.
                                  CallByName(dlg, "CRTBAR1", CallType.Get).CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                              End Sub}})
    End Sub

    ' Clicks the grid row whose first column is pCodigo.
    Private Shared Sub Linha(ByVal pForm As Form, ByVal pGrid As Object, ByVal pCodigo As String)
        ' The grid is late-bound and scanned from row 1, because row 0 carries no data: the first
        ' stored row is read at row 1 elsewhere. With fewer than two rows the loop does not run
        ' and the call fails below.
        For i As Integer = 1 To pGrid.Rows - 1
            If pGrid.get_TextMatrix(i, 0) = pCodigo Then
                ' The row is clicked through the form's grCot_Click handler, so the screen selects
                ' it as a user's click would; the scan stops at the first match.
                GpsTests.ClicaLinha(pForm, pGrid, i, "grCot_Click")
                Exit Sub
            End If
        Next
        ' Reaching here means no data row had pCodigo in column 0, so the test fails and names the
        ' missing code.
        Assert.Fail("linha " & pCodigo & " ausente")
    End Sub

    <Fact>
    Public Sub ParametrosEmpresa_IncluiEditaEExclui()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Const sSql As String = "SELECT parEmpConteudoParam FROM PARAMETRO_ESOCIAL_EMPRESA WHERE parEmpCodEmpresa = '01' AND parEmpNroSequencial = 7"
            ' Removing sequence 7 first lets Incluir add it anew on each run, whatever an earlier
            ' run left behind.
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_EMPRESA WHERE parEmpCodEmpresa = '01' AND parEmpNroSequencial = 7")
            ' Entry 1 of the parameters menu opens the company screen, whose default instance is
            ' then taken from My.Forms.
            Sessao.Menu(mdi, "mnuCadOpcParam", 1)
            Dim f As f77ParametroEmpresaESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroEmpresaESocial

            ' the number picked from the parameters' list names it; saved first without content: refused
            d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77ParametroEmpresaESocialLista", Sub(dlg) Linha(dlg, CallByName(dlg, "grCot", CallType.Get), "7")},
                {"f77ParametroEmpresaESocialEdita", Sub(dlg)
                                                        ' Order inside the dialog: the list button opens the
                                                        ' list dialog, which the handler above answers by
                                                        ' clicking row 7. The first save is then refused,
                                                        ' and the save after typing S is accepted and closes
                                                        ' the dialog.
                                                        Dim e As f77ParametroEmpresaESocialEdita = dlg
                                                        e.cmdPList.PerformClick()
                                                        e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                                        e.txContParam.Text = "S"
                                                        e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                                    End Sub}})
            ' Incluir opens the edit dialog modally, so every dialog handler runs inside this
            ' click and is done before the asserts below.
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            Assert.Contains("Código inválido ou não informado.", d.Mensagens)
            ' The Replace turns the query into one that returns name and content joined by a bar.
            ' This checks that picking 7 from the list also filled the parameter name, with
            ' content S.
            Assert.Equal("Busca observação da tela dos Dados Funcionais|S", Valor(sSql.Replace("SELECT ", "SELECT parEmpNomeParametro || '|' || ")))

            ' Editar and Excluir act on the row selected in the screen's grid, so row 7 is clicked
            ' before each of them.
            Linha(f, f.grCot, "7")
            ' The responder is set before Editar because the edit dialog is modal and opens inside
            ' the click.
            Edita(Of f77ParametroEmpresaESocialEdita)(d, Sub(e) e.txContParam.Text = "N")
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEDITA)
            Assert.Equal("N", Valor(sSql))

            Linha(f, f.grCot, "7")
            ' The session's reply is set to Yes before Excluir, so the confirmation the delete
            ' asks for lets it go ahead.
            d.Resposta = DialogResult.Yes
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEXCLUI)
            ' With the row deleted the query finds nothing, and the helper gives Nothing.
            Assert.Null(Valor(sSql))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ParametrosFilial_IncluiEditaExcluiEImprime()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' The query joins name and content with a bar, so one read checks both the name that
            ' the list pick filled in and the typed content.
            Const sSql As String = "SELECT parFilNomeParametro || '|' || parFilConteudoParam FROM PARAMETRO_ESOCIAL_FILIAL WHERE parFilCodEmpresa = '01' AND parFilNroFilial = 1 AND parFilNroSequencial = 140"
            ' The delete covers sequence 140 on every branch of company '01', while the checks
            ' read branch 1 only.
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_FILIAL WHERE parFilCodEmpresa = '01' AND parFilNroSequencial = 140")
            Sessao.Menu(mdi, "mnuCadOpcParam", 2)
            Dim f As f77ParametroFilialESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocial

            ' saved first without a number: refused; then the number picked from the list
            d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77ParametroFilialESocialLista", Sub(dlg) Linha(dlg, CallByName(dlg, "grCot", CallType.Get), "140")},
                {"f77ParametroFilialESocialEdita", Sub(dlg)
                                                       Dim e As f77ParametroFilialESocialEdita = dlg
                                                       ' Content is typed before any number exists, so the
                                                       ' first save fails on the missing number. Index 0 of
                                                       ' the cmdPList control array then opens the list,
                                                       ' answered above with row 140, and the second save
                                                       ' succeeds.
                                                       e.txContParam.Text = "1234"
                                                       e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                                       e.cmdPList(0).PerformClick()
                                                       e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                                   End Sub}})
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            Assert.Contains("Número não informado.", d.Mensagens)
            Assert.Equal("Isenção - Número do Certificado|1234", Valor(sSql))

            ' the number, the key, stays locked while the row is edited
            Dim bTravado As Boolean
            Linha(f, f.grCot, "140")
            Edita(Of f77ParametroFilialESocialEdita)(d, Sub(e)
                                                            ' The lock is only recorded inside the dialog and
                                                            ' asserted after it closes, so a failure is reported
                                                            ' by the test rather than inside the modal handler.
                                                            bTravado = Not e.txNroParam.Enabled
                                                            e.txContParam.Text = "0079"
                                                        End Sub)
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEDITA)
            ' The stored content changes from 1234 to 0079 while the parameter name stays as the
            ' list gave it.
            Assert.Equal("Isenção - Número do Certificado|0079", Valor(sSql))
            Assert.True(bTravado)

            Linha(f, f.grCot, "140")
            d.Resposta = DialogResult.Yes
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEXCLUI)
            Assert.Null(Valor(sSql))

            ' the report of the company's parameters, then of the branch shown
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Dim p As f77ParametroFilialESocialImprime = Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocialImprime
            ' The test reads back the text the print leaves in this temp file and looks for the
            ' record selection in it.
            Dim sRel As String = Path.Combine(Path.GetTempPath(), "rpprfe.txt")
            Clica(p.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            ' With the default option the selection filters on the company code only.
            Assert.Contains("{PARAMETRO_ESOCIAL_FILIAL.parFilCodEmpresa} = '01'", File.ReadAllText(sRel))
            ' Choosing option 1 makes the next print add the branch shown, 1, to the selection.
            p.optOpc(1).Value = True
            Clica(p.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Assert.Contains("{PARAMETRO_ESOCIAL_FILIAL.parFilNroFilial} = 1", File.ReadAllText(sRel))
            p.Close()
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SoftwareHouse_IncluiEditaEExclui()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' string_agg joins every software house row of branch 1 in sequence order into one
            ' string. As the seeded test below shows, sequences 10 to 50 hold CNPJ, company name,
            ' contact, phone and e-mail, so the expected value lists them in that order.
            Const sSql As String = "SELECT string_agg(parFilConteudoParam, '|' ORDER BY ParFilNroSequencial) FROM PARAMETRO_ESOCIAL_FIL_SHOUSE WHERE parFilCodEmpresa = '01' AND parFilNroFilial = 1"
            ' All software house rows of company '01' are removed first, so the aggregate sees
            ' only what this test saves.
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_FIL_SHOUSE WHERE parFilCodEmpresa = '01'")
            Sessao.Menu(mdi, "mnuCadOpcParam", 2)
            Dim f As f77ParametroFilialESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocial
            ' The software house screen is only reached through this button on the branch screen.
            f.cmdSHouse.PerformClick()
            Dim s As f77ParametroFilESocialSHouse = Global.DraneRio.My.MyProject.Forms.f77ParametroFilESocialSHouse

            ' Unlike the other parameter screens, this one edits in its own fields, so Incluir,
            ' the typing and Salvar all happen on the screen itself.
            Clica(s.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            s.txtRazao.Text = "Sistemas Sul Ltda"
            s.txtCNPJ.Text = "11222333000181"
            s.txtContato.Text = "Ana"
            s.txtTelefone.Text = "5133334444"
            Clica(s.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
            ' All fields but the e-mail are filled, so the save is refused on the missing e-mail
            ' and nothing is stored yet.
            Assert.Contains("O E-Mail não foi informado!", d.Mensagens)
            s.txtEmail.Text = "ana@sul.com"
            Clica(s.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
            Assert.Equal("11222333000181|Sistemas Sul Ltda|Ana|5133334444|ana@sul.com", Valor(sSql))
            ' After the save the grid lists the saved company name in column 0 of its first data
            ' row.
            Assert.Equal("Sistemas Sul Ltda", s.grCot.get_TextMatrix(1, 0))

            ' the row picked shows its data, which is edited in place
            GpsTests.ClicaLinha(s, s.grCot, 1, "grCot_Click")
            Assert.Equal("ana@sul.com", s.txtEmail.Text)
            Clica(s.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEDITA)
            s.txtTelefone.Text = "5199990000"
            Clica(s.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
            ' Only the phone, the fourth value of the aggregate, changes.
            Assert.Equal("11222333000181|Sistemas Sul Ltda|Ana|5199990000|ana@sul.com", Valor(sSql))

            GpsTests.ClicaLinha(s, s.grCot, 1, "grCot_Click")
            d.Resposta = DialogResult.Yes
            Clica(s.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEXCLUI)
            ' An aggregate without GROUP BY still returns one row when no rows match, so after the
            ' delete the expected value is the empty string, not Nothing as in the other tests.
            Assert.Equal("", Valor(sSql))
            s.Close()
            f.Close()
        End Using
    End Sub

    ' The operator reads the parameters only: the federal entity limit of the branch is not
    ' edited by him.
    <Fact>
    Public Sub LimiteEnteFederativo_SemPrivilegioNaoEdita()
        ' The query reads only sequence 30 of the seeded rows, the one whose content is 21 and
        ' which the test tries to change.
        Const sSql As String = "SELECT parFilConteudoParam FROM PARAMETRO_ESOCIAL_FIL_LIMENT WHERE parFilCodEmpresa = '01' AND parFilNroFilial = 1 AND parFilNroDetalhe = 1 AND ParFilNroSequencial = 30"
        ' The session runs as the operator, the user whose edits these tests expect the screen to
        ' refuse with the privilege message.
        Using d As New Sessao("OPERADOR", "oper123")
            Dim mdi As MDIObteLorial = d.Mdi()
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_FIL_LIMENT WHERE parFilCodEmpresa = '01'")
            ' Three rows for branch 1 and detail 1 are seeded, with sequences 10, 20 and 30, so
            ' the screen's grid has a first row to click.
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO PARAMETRO_ESOCIAL_FIL_LIMENT (parFilCodEmpresa, parFilNroFilial, ParFilNroSequencial, parFilNroDetalhe, parFilNomeParametro, parFilConteudoParam) VALUES " &
                                                "('01', 1, 10, 1, 'LimiteEnteFederativo - Tipo Poder', '1'), ('01', 1, 20, 1, 'LimiteEnteFederativo - Valor do Subteto', '1000'), ('01', 1, 30, 1, 'LimiteEnteFederativo - Maioridade', '21')")
            ' The Finally removes the seeded rows even when an assert fails, so later tests do not
            ' find them.
            Try
                Sessao.Menu(mdi, "mnuCadOpcParam", 2)
                Dim f As f77ParametroFilialESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocial
                Dim l As f77ParametroFilESocialLimEnt = Global.DraneRio.My.MyProject.Forms.f77ParametroFilESocialLimEnt
                ' This screen is not opened by the branch screen here, so the test shows its
                ' default instance itself. DoEvents lets the pending window messages be handled
                ' before the grid is clicked.
                l.Show()
                Application.DoEvents()

                GpsTests.ClicaLinha(l, l.grCot, 1, "grCot_Click")
                ' Clicking row 1 loads its values, so the field shows the 21 stored at sequence
                ' 30.
                Assert.Equal("21", l.txtMaioridade.Text)
                Clica(l.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEDITA)
                ' the save, where the toolbar offers it
                l.txtMaioridade.Text = "18"
                ' The save is only clicked if the toolbar has it enabled. Either way the stored
                ' value must stay 21.
                If l.CRTBAR1.CR_BotaoAtivo(CRToolBar80.crEnumTBBotoes.crSALVA) Then Clica(l.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                Assert.Equal("21", Valor(sSql))
                ' The predicate form of Contains accepts any recorded message that includes the
                ' privilege text, not just one equal to it.
                Assert.Contains(d.Mensagens, Function(m) m.Contains("Usuário sem privilégio para esta operação."))
                l.Close()
                f.Close()
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_FIL_LIMENT WHERE parFilCodEmpresa = '01'")
            End Try
        End Using
    End Sub

    ' Nor is the software house of the branch, reached from the branch parameters.
    <Fact>
    Public Sub SoftwareHouse_SemPrivilegioNaoEdita()
        ' Sequence 40 holds the phone among the five seeded software house rows.
        Const sSql As String = "SELECT parFilConteudoParam FROM PARAMETRO_ESOCIAL_FIL_SHOUSE WHERE parFilCodEmpresa = '01' AND parFilNroFilial = 1 AND parFilNroDetalhe = 1 AND ParFilNroSequencial = 40"
        Using d As New Sessao("OPERADOR", "oper123")
            Dim mdi As MDIObteLorial = d.Mdi()
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_FIL_SHOUSE WHERE parFilCodEmpresa = '01'")
            ' The five rows seeded here are the ones the earlier software house test saved, so the
            ' screen shows one complete entry at grid row 1.
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO PARAMETRO_ESOCIAL_FIL_SHOUSE (parFilCodEmpresa, parFilNroFilial, ParFilNroSequencial, parFilNroDetalhe, parFilNomeParametro, parFilConteudoParam) VALUES " &
                                                "('01', 1, 10, 1, 'SoftwareHouse - CNPJ', '11222333000181'), ('01', 1, 20, 1, 'SoftwareHouse - Razão Social', 'Sistemas Sul Ltda'), ('01', 1, 30, 1, 'SoftwareHouse - Nome do Contato', 'Ana'), " &
                                                "('01', 1, 40, 1, 'SoftwareHouse - Telefone', '5133334444'), ('01', 1, 50, 1, 'SoftwareHouse - Email', 'ana@sul.com')")
            Try
                Sessao.Menu(mdi, "mnuCadOpcParam", 2)
                Dim f As f77ParametroFilialESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocial
                ' As for a supervisor, the screen is reached through the branch screen's button,
                ' which opens it while the user is still the operator.
                f.cmdSHouse.PerformClick()
                Dim s As f77ParametroFilESocialSHouse = Global.DraneRio.My.MyProject.Forms.f77ParametroFilESocialSHouse

                GpsTests.ClicaLinha(s, s.grCot, 1, "grCot_Click")
                Assert.Equal("5133334444", s.txtTelefone.Text)
                Clica(s.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEDITA)
                ' the save, where the toolbar offers it
                s.txtTelefone.Text = "5199990000"
                ' The phone edit is offered to the save only if the toolbar enables it, and the
                ' stored phone must stay as seeded.
                If s.CRTBAR1.CR_BotaoAtivo(CRToolBar80.crEnumTBBotoes.crSALVA) Then Clica(s.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                Assert.Equal("5133334444", Valor(sSql))
                Assert.Contains(d.Mensagens, Function(m) m.Contains("Usuário sem privilégio para esta operação."))
                s.Close()
                f.Close()
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_FIL_SHOUSE WHERE parFilCodEmpresa = '01'")
            End Try
        End Using
    End Sub

    ' Nor is the federal entity rate of the branch.
    <Fact>
    Public Sub AliquotaEnteFederativo_SemPrivilegioNaoEdita()
        ' Sequence 50 holds the text the test tries to change, and the field checked below shows
        ' it.
        Const sSql As String = "SELECT parFilConteudoParam FROM PARAMETRO_ESOCIAL_FIL_ALIQENT WHERE parFilCodEmpresa = '01' AND parFilNroFilial = 1 AND parFilNroDetalhe = 1 AND ParFilNroSequencial = 50"
        Using d As New Sessao("OPERADOR", "oper123")
            Dim mdi As MDIObteLorial = d.Mdi()
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_FIL_ALIQENT WHERE parFilCodEmpresa = '01'")
            ' Five rows for branch 1 and detail 1 are seeded, sequences 10 to 50, so the grid has
            ' one entry to click.
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO PARAMETRO_ESOCIAL_FIL_ALIQENT (parFilCodEmpresa, parFilNroFilial, ParFilNroSequencial, parFilNroDetalhe, parFilNomeParametro, parFilConteudoParam) VALUES " &
                                                "('01', 1, 10, 1, 'AliquotaEnteFederativo - Tipo de Publico', '1'), ('01', 1, 20, 1, 'AliquotaEnteFederativo - Percentual do Segurado/Benef.', '11'), " &
                                                "('01', 1, 30, 1, 'AliquotaEnteFederativo - Percentual do Ente Federativo', '22'), ('01', 1, 40, 1, 'AliquotaEnteFederativo - Percentual Suplementar', '0'), " &
                                                "('01', 1, 50, 1, 'AliquotaEnteFederativo - Lei de Enquadramento', 'Lei 100/2019')")
            Try
                Sessao.Menu(mdi, "mnuCadOpcParam", 2)
                Dim f As f77ParametroFilialESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocial
                Dim a As f77ParametroFilESocialAliqEnt = Global.DraneRio.My.MyProject.Forms.f77ParametroFilESocialAliqEnt
                ' As with the limit screen, the default instance is shown directly and DoEvents
                ' runs before the grid is clicked.
                a.Show()
                Application.DoEvents()

                GpsTests.ClicaLinha(a, a.grCot, 1, "grCot_Click")
                Assert.Equal("Lei 100/2019", a.txtLeiEnquadramento.Text)
                Clica(a.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEDITA)
                ' the save, where the toolbar offers it
                a.txtLeiEnquadramento.Text = "Lei 200/2020"
                ' Whether or not Salvar is enabled, the stored text must stay as seeded and the
                ' privilege message must have been recorded.
                If a.CRTBAR1.CR_BotaoAtivo(CRToolBar80.crEnumTBBotoes.crSALVA) Then Clica(a.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                Assert.Equal("Lei 100/2019", Valor(sSql))
                Assert.Contains(d.Mensagens, Function(m) m.Contains("Usuário sem privilégio para esta operação."))
                a.Close()
                f.Close()
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_FIL_ALIQENT WHERE parFilCodEmpresa = '01'")
            End Try
        End Using
    End Sub

    ' Leaving the edit of a company parameter keeps the stored content: the folder typed without
    ' its closing backslash, which the save refuses, is not saved by the exit.
    <Fact>
    Public Sub ParametrosEmpresa_SairDaEdicaoNaoGravaConteudoInvalido()
        Const sSql As String = "SELECT parEmpConteudoParam FROM PARAMETRO_ESOCIAL_EMPRESA WHERE parEmpCodEmpresa = '01' AND parEmpNroSequencial = 5"
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' The stored content is read before anything runs, both to compare after the exit and
            ' to write back in the Finally.
            Dim sAntes As String = Valor(sSql)
            Sessao.Menu(mdi, "mnuCadOpcParam", 1)
            Dim f As f77ParametroEmpresaESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroEmpresaESocial
            Try
                d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {
                    {"f77ParametroEmpresaESocialEdita", Sub(dlg)
                                                            Dim e As f77ParametroEmpresaESocialEdita = dlg
                                                            ' The dialog is left with Sai right after typing,
                                                            ' with no save, so only the exit can store the typed
                                                            ' folder.
                                                            e.txContParam.Text = "\tmp\lotes"
                                                            e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                                        End Sub}})
                ' The handler is set before the row and Editar are clicked, because the edit
                ' dialog opens modally inside the Editar click.
                Linha(f, f.grCot, "5")
                Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEDITA)

                ' The value read before must be unchanged.
                Assert.Equal(sAntes, Valor(sSql))
            Finally
                ' Backslashes in the saved value are doubled so the folder read before is written
                ' back with its backslashes.
                CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PARAMETRO_ESOCIAL_EMPRESA SET parEmpConteudoParam = '" & Replace(sAntes, "\", "\\") & "' WHERE parEmpCodEmpresa = '01' AND parEmpNroSequencial = 5")
            End Try
            f.Close()
        End Using
    End Sub

    ' Likewise for a branch parameter: a tax classification of one digit, which the save refuses.
    <Fact>
    Public Sub ParametrosFilial_SairDaEdicaoNaoGravaConteudoInvalido()
        ' Sequence 10 of branch 1 is read, and the test expects it to hold 99 before and after the
        ' exit.
        Const sSql As String = "SELECT parFilConteudoParam FROM PARAMETRO_ESOCIAL_FILIAL WHERE parFilCodEmpresa = '01' AND parFilNroFilial = 1 AND parFilNroSequencial = 10"
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuCadOpcParam", 2)
            Dim f As f77ParametroFilialESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocial
            Try
                d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {
                    {"f77ParametroFilialESocialEdita", Sub(dlg)
                                                           Dim e As f77ParametroFilialESocialEdita = dlg
                                                           ' One digit is typed, then the dialog is left with
                                                           ' Sai, with no save.
                                                           e.txContParam.Text = "1"
                                                           e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                                       End Sub}})
                Linha(f, f.grCot, "10")
                Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEDITA)

                ' The expected 99 is the value the Finally writes back, so a later run starts from
                ' the same content.
                Assert.Equal("99", Valor(sSql))
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = '99' WHERE parFilCodEmpresa = '01' AND parFilNroFilial = 1 AND parFilNroSequencial = 10")
            End Try
            f.Close()
        End Using
    End Sub

    ' A new branch parameter's dialog closed by its close box before a number is typed: it closes
    ' as a cancel, with no error and nothing added.
    <Fact>
    Public Sub ParametrosFilial_FecharAInclusaoSemNumeroCancela()
        ' Entry 2 of the menu opens the branch screen. The form is passed as a function so its
        ' default instance is read only after the menu has opened it. The count covers every
        ' branch of company '01'.
        FechaAInclusaoSemNumero(2, Function() Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocial, "f77ParametroFilialESocialEdita",
                                "SELECT COUNT(*) FROM PARAMETRO_ESOCIAL_FILIAL WHERE parFilCodEmpresa = '01'")
    End Sub

    ' Likewise for a new company parameter.
    <Fact>
    Public Sub ParametrosEmpresa_FecharAInclusaoSemNumeroCancela()
        ' Entry 1 opens the company screen; here the count covers every company parameter of '01'.
        FechaAInclusaoSemNumero(1, Function() Global.DraneRio.My.MyProject.Forms.f77ParametroEmpresaESocial, "f77ParametroEmpresaESocialEdita",
                                "SELECT COUNT(*) FROM PARAMETRO_ESOCIAL_EMPRESA WHERE parEmpCodEmpresa = '01'")
    End Sub

    ''' <summary>Opens parameter screen pMenu, clicks Incluir and closes the edit dialog pDialogo as its
    ''' close box does. An error of the closing is noted here, and a dialog left open is then cancelled.</summary>
    Private Shared Sub FechaAInclusaoSemNumero(pMenu As Integer, pTela As Func(Of Object), pDialogo As String, pContagem As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' The count before Incluir is the baseline; a cancelled insert must leave it as it
            ' was.
            Dim sAntes As String = Valor(pContagem)
            Sessao.Menu(mdi, "mnuCadOpcParam", pMenu)
            ' The screen is late-bound, since the two screens share no declared type here, so the
            ' toolbar and Close calls on it are resolved at run time.
            Dim f As Object = pTela()
            Dim sErro As String = ""
            Dim bAberto As Boolean
            ' An exception thrown in a window event is raised through Application.ThreadException
            ' rather than to this code, so the handler keeps its message for the check below.
            Dim oErro As Threading.ThreadExceptionEventHandler = Sub(s, ev) sErro = ev.Exception.Message
            d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {
                {pDialogo, Sub(dlg)
                               Dim e As Object = dlg
                               ' Close is called as the close box would call it. If the dialog
                               ' stays visible after that, the close was refused, and Cancelar is
                               ' clicked so the modal dialog does not stay open and block the
                               ' test.
                               e.Close()
                               bAberto = e.Visible
                               If bAberto Then e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCANCELA)
                           End Sub}})
            ' The handler is attached only around the Incluir click and removed in the Finally,
            ' because ThreadException is shared across the whole application and would otherwise
            ' catch other tests' errors.
            AddHandler Application.ThreadException, oErro
            Try
                Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            Finally
                RemoveHandler Application.ThreadException, oErro
            End Try

            ' An empty message means the close raised no exception; bAberto false means the close
            ' alone shut the dialog.
            Assert.Equal("", sErro)
            Assert.False(bAberto)
            Assert.Equal(sAntes, Valor(pContagem))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ParametrosGps_IncluiEditaEExcluiDaGuia()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Sequence 520 of guide 1 is the parameter whose content must be S or N, as the dialog
            ' handler below shows.
            Const sSql As String = "SELECT parGrpConteudoParametro FROM PARAMETRO_GRPS WHERE parGrpCodEmpresa = '01' AND parGrpCodGrps = 1 AND parGrpNroSequencial = 520"
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_GRPS WHERE parGrpCodEmpresa = '01' AND parGrpNroSequencial = 520")
            ' Entry 0 of the registers menu opens the GPS register, taken next from My.Forms.
            Sessao.Menu(mdi, "mnuCadOpc", 0)
            Dim c As f77GRPSCadastro = Global.DraneRio.My.MyProject.Forms.f77GRPSCadastro
            ' The three reads are made inside the parameters dialog, which is modal and runs
            ' entirely within the cmdParametros click. They are kept here and asserted once that
            ' click returns.
            Dim sInclui As String = Nothing, sEdita As String = Nothing, sExclui As String = Nothing
            Dim p As f77GRPSParametros = Nothing
            d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77GRPSParametros", Sub(dlg)
                                          p = dlg
                                          ' The first list button opens the guide choice, answered
                                          ' with guide 1 by the Gps handler. Incluir then opens
                                          ' the edit dialog, answered below.
                                          p.cmdPList(0).PerformClick()
                                          p.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crINCLUI)
                                          ' At this point the insert has saved S.
                                          sInclui = Valor(sSql)
                                          Linha(p, p.grCot, "520")
                                          ' After the row is clicked, Editar reopens the edit
                                          ' dialog with the number locked, so the handler takes
                                          ' its other branch and saves N.
                                          p.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEDITA)
                                          sEdita = Valor(sSql)
                                          Linha(p, p.grCot, "520")
                                          d.Resposta = DialogResult.Yes
                                          p.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEXCLUI)
                                          ' After the delete the read gives Nothing.
                                          sExclui = Valor(sSql)
                                          ' Sai closes the parameters dialog, which lets the
                                          ' cmdParametros click return to the test.
                                          p.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                      End Sub},
                {"Gps", Sub(dlg) GpsTests.Escolhe(dlg, "1")},
                {"f77GRPSParametroLista", Sub(dlg) Linha(dlg, CallByName(dlg, "grCot", CallType.Get), "520")},
                {"f77GRPSParametroEdita", Sub(dlg)
                                              Dim e As f77GRPSParametroEdita = dlg
                                              ' the number, the key, is locked when editing
                                              If e.txNroParam.Enabled Then
                                                  ' a new one picked from the list, first with a content not S or N: refused
                                                  e.cmdPList(0).PerformClick()
                                                  ' X is refused with the invalid parameter message,
                                                  ' and the dialog stays open for the next try.
                                                  e.txContParam.Text = "X"
                                                  e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                                  e.txContParam.Text = "S"
                                              Else
                                                  e.txContParam.Text = "N"
                                              End If
                                              e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                          End Sub}})

            ' The register's first tab is selected before its parameters button is clicked.
            c.SSTab1.SelectedIndex = 0
            c.cmdParametros.PerformClick()

            Assert.Contains("Parâmetro inválido!", d.Mensagens)
            ' The three reads are joined with bars. S after the insert, N after the edit, and
            ' Nothing after the delete, which concatenates as the empty string, give "S|N|".
            Assert.Equal("S|N|", sInclui & "|" & sEdita & "|" & sExclui)
            c.Close()
        End Using
    End Sub

    ' The educational entity's CNPJ takes 14 digits: a short number is refused.
    <Fact>
    Public Sub ParametrosGps_CnpjDaEntidadeEducativaCurtoERecusado()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Sequence 550 of guide 1 is the educational entity's CNPJ, the parameter picked from
            ' the list below.
            Const sSql As String = "SELECT parGrpConteudoParametro FROM PARAMETRO_GRPS WHERE parGrpCodEmpresa = '01' AND parGrpCodGrps = 1 AND parGrpNroSequencial = 550"
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_GRPS WHERE parGrpCodEmpresa = '01' AND parGrpNroSequencial = 550")
            Sessao.Menu(mdi, "mnuCadOpc", 0)
            Dim c As f77GRPSCadastro = Global.DraneRio.My.MyProject.Forms.f77GRPSCadastro
            Dim sInclui As String = Nothing
            d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77GRPSParametros", Sub(dlg)
                                          Dim p As f77GRPSParametros = dlg
                                          p.cmdPList(0).PerformClick()
                                          p.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crINCLUI)
                                          ' This read holds whatever the insert saved, and the
                                          ' test expects the 14-digit value.
                                          sInclui = Valor(sSql)
                                          p.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                      End Sub},
                {"Gps", Sub(dlg) GpsTests.Escolhe(dlg, "1")},
                {"f77GRPSParametroLista", Sub(dlg) Linha(dlg, CallByName(dlg, "grCot", CallType.Get), "550")},
                {"f77GRPSParametroEdita", Sub(dlg)
                                              Dim e As f77GRPSParametroEdita = dlg
                                              e.cmdPList(0).PerformClick()
                                              ' The five digits are refused, which leaves the
                                              ' dialog open. Visible then tells a refused save
                                              ' from one that closed the dialog.
                                              e.txContParam.Text = "12345"
                                              e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                              ' If the short number had been accepted, the dialog
                                              ' would be closed. The second save would be skipped
                                              ' and the read would give the five digits, failing
                                              ' the assert.
                                              If e.Visible Then
                                                  e.txContParam.Text = "00123456000178"
                                                  e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                              End If
                                          End Sub}})

            Try
                c.SSTab1.SelectedIndex = 0
                c.cmdParametros.PerformClick()

                Assert.Contains("Parâmetro inválido!", d.Mensagens)
                Assert.Equal("00123456000178", sInclui)
            Finally
                ' The inserted CNPJ row is removed even when an assert fails.
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_GRPS WHERE parGrpCodEmpresa = '01' AND parGrpNroSequencial = 550")
            End Try
            c.Close()
        End Using
    End Sub

    ' Leaving the edit of a guide parameter keeps the stored content: a content not S or N, which
    ' the save refuses, is not saved by the exit.
    <Fact>
    Public Sub ParametrosGps_SairDaEdicaoNaoGravaConteudoInvalido()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Const sSql As String = "SELECT parGrpConteudoParametro FROM PARAMETRO_GRPS WHERE parGrpCodEmpresa = '01' AND parGrpCodGrps = 1 AND parGrpNroSequencial = 520"
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_GRPS WHERE parGrpCodEmpresa = '01' AND parGrpNroSequencial = 520")
            ' Sequence 520 is seeded with S, so the exit has a valid stored content to keep.
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO PARAMETRO_GRPS (parGrpCodEmpresa, parGrpCodGrps, parGrpNroSequencial, parGrpNomeParametro, parGrpConteudoParametro) VALUES ('01', 1, 520, 'Entidade educativa', 'S')")
            Sessao.Menu(mdi, "mnuCadOpc", 0)
            Dim c As f77GRPSCadastro = Global.DraneRio.My.MyProject.Forms.f77GRPSCadastro
            Dim sEdita As String = Nothing
            d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77GRPSParametros", Sub(dlg)
                                          Dim p As f77GRPSParametros = dlg
                                          p.cmdPList(0).PerformClick()
                                          ' Row 520 is clicked before Editar so the edit dialog
                                          ' opens on the seeded row.
                                          Linha(p, p.grCot, "520")
                                          p.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEDITA)
                                          ' The read is made inside the parameters dialog, right
                                          ' after the edit dialog has been left with Sai.
                                          sEdita = Valor(sSql)
                                          p.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                      End Sub},
                {"Gps", Sub(dlg) GpsTests.Escolhe(dlg, "1")},
                {"f77GRPSParametroEdita", Sub(dlg)
                                              Dim e As f77GRPSParametroEdita = dlg
                                              ' X is typed, then the dialog is left with Sai, with
                                              ' no save, so only the exit could store it.
                                              e.txContParam.Text = "X"
                                              e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                          End Sub}})

            Try
                c.SSTab1.SelectedIndex = 0
                c.cmdParametros.PerformClick()

                Assert.Equal("S", sEdita)
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_GRPS WHERE parGrpCodEmpresa = '01' AND parGrpNroSequencial = 520")
            End Try
            c.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CadastroGps_ImprimeAGuiaMostrada()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuCadOpc", 0)
            Dim c As f77GRPSCadastro = Global.DraneRio.My.MyProject.Forms.f77GRPSCadastro
            ' The Grps handler answers the choice opened by the register's first list button with
            ' guide 3, so the register shows that guide.
            d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {{"Grps", Sub(dlg) GpsTests.Escolhe(dlg, "3")}})
            c.cmdPList(0).PerformClick()
            ' DoEvents lets the pending messages from loading the guide be handled before
            ' Imprimir.
            Application.DoEvents()

            Clica(c.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            ' The print leaves its report text in rpgrps.txt in the temp folder, and the test
            ' reads all of it.
            Dim sRel As String = File.ReadAllText(Path.Combine(Path.GetTempPath(), "rpgrps.txt"))
            ' The selection in the report must filter on company '01' and on guide 3, the guide
            ' the register shows.
            Assert.Contains("{GPRS.grpCodEmpresa} = '01' AND {GPRS.grpCodGRPS} = 3", sRel)
            c.Close()
        End Using
    End Sub

End Class
