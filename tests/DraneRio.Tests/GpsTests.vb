' Drives the GPS register and the screens it opens through their own buttons and toolbars, then
' checks the rows written to the database and the report request files left in the temp folder.
' Every modal window is answered by a callback set on d.Dialogo, built by Responde from a table of
' answers keyed by class name or window title. Escolhe picks a code in a pick list, while Chama
' and ClicaLinha reach private handlers by reflection. Each test sets its dispatcher before the
' click that opens the first modal, so the answer is ready when the window shows. Database rows
' and the RetencaoGpsCompet option that a test changes are deleted, reset or set up again around
' it.
Imports System.IO
Imports System.Reflection
Imports DraneRio
Imports Xunit

''' <summary>
''' The screens the GPS register opens (retained values, GPS map, rural production purchases and
''' sales with their text imports) and the GPS print of the Relatórios menu, run as the user runs
''' them: modal screens are answered from Sessao.Dialogo, each once. The GPS map's data class is
''' also saved in change mode, which its screen does not use.
''' </summary>
<Collection("DraneRio")>
Public Class GpsTests

    ''' <summary>
    ''' Returns Nothing when the query yields no row; otherwise returns the first column of the
    ''' first row as text. Callers join columns with || into one pipe-separated value, so a single
    ''' assertion checks a whole row.
    ''' </summary>
    Private Shared Function Valor(ByVal pSql As String) As String
        Dim rs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        If rs.EOF Then Return Nothing
        Return CStr(rs.Fields(0).Value & "")
    End Function

    Private Shared Sub Clica(ByVal pBarra As CRToolBar80.CRTBAR, ByVal pBotao As CRToolBar80.crEnumTBBotoes)
        ' The click is followed by DoEvents so that posted work, such as answers that Responde
        ' queues with BeginInvoke, runs before the caller checks results.
        pBarra.CR_ClicaBotao(pBotao)
        Application.DoEvents()
    End Sub

    ' A handler of the form the user reaches by a click the test cannot make (a grid row, a key).
    Friend Shared Sub Chama(ByVal pForm As Form, ByVal pMetodo As String, ByVal ParamArray pArgs() As Object)
        ' Only non-public instance methods are searched. If the name is not found, GetMethod
        ' returns Nothing and Invoke throws, and pArgs must match the handler's parameters, as
        ' with the node passed to TWMpGps_NodeClick.
        pForm.GetType().GetMethod(pMetodo, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pForm, pArgs)
    End Sub

    ' Clicks row pLinha of a grid of the form (its Click handler).
    Friend Shared Sub ClicaLinha(ByVal pForm As Form, ByVal pGrid As Object, ByVal pLinha As Integer, ByVal pHandler As String)
        ' The grid is late-bound, so any grid form with Row and Col can be used. Row 1 is the
        ' first row under the header, and Col 0 is set so the handler reads the row from its first
        ' column.
        pGrid.Row = pLinha
        pGrid.Col = 0
        Chama(pForm, pHandler)
    End Sub

    ' In a pick list window: takes the row whose first column is pCodigo.
    Friend Shared Sub Escolhe(ByVal pLista As Form, ByVal pCodigo As String)
        ' First throws when the window has no ListView or no OK button.
        Dim lv As ListView = pLista.Controls.OfType(Of ListView)().First()
        For Each it As ListViewItem In lv.Items
            ' Every item is set, so only items whose text equals pCodigo stay selected. With no
            ' match nothing is selected and OK is still pressed.
            it.Selected = (it.Text = pCodigo)
        Next
        pLista.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
    End Sub

    ' Answers each modal screen once it shows, by its class name; pick lists by their title. The
    ' answer runs from the screen's own message loop, so that the screens and messages it opens are
    ' answered in turn.
    Friend Shared Function Responde(ByVal pRespostas As Dictionary(Of String, Action(Of Form))) As Action(Of Form)
        ' Each dispatcher keeps its own set of answered forms. A form already answered, or not yet
        ' visible, is ignored, so repeated calls for the same window answer it once.
        Dim vistos As New HashSet(Of Form)
        Return Sub(dlg As Form)
                   If Not dlg.Visible OrElse vistos.Contains(dlg) Then Exit Sub
                   Dim a As Action(Of Form) = Nothing
                   ' The class name is tried first, then the caption, because pick lists are told
                   ' apart by their title (such as "Grps" or "Lotação"). A form matching neither
                   ' is neither answered nor recorded, so it is checked again on the next call.
                   If pRespostas.TryGetValue(dlg.GetType().Name, a) OrElse pRespostas.TryGetValue(dlg.Text, a) Then
                       vistos.Add(dlg)
                       ' BeginInvoke posts the answer to the dialog's message queue. It therefore
                       ' runs inside the modal's own loop after this call returns, and any window
                       ' the answer opens comes back through the same dispatcher.
                       dlg.BeginInvoke(a, dlg)
                   End If
               End Sub
    End Function

    Private Shared Function Cadastro(ByVal d As Sessao) As f77GRPSCadastro
        ' Item 0 of the registers menu opens the GPS register. The project's default instance is
        ' returned for the test to drive.
        Sessao.Menu(d.Mdi(), "mnuCadOpc", 0)
        Return Global.DraneRio.My.MyProject.Forms.f77GRPSCadastro
    End Function

    ' The register showing a guide picked from the guides' list (guide 3, of eSocial type 1, has
    ' its production buttons enabled).
    Friend Shared Function CadastroGuia(ByVal d As Sessao, Optional ByVal pGuia As String = "3") As f77GRPSCadastro
        Dim f As f77GRPSCadastro = Cadastro(d)
        ' Replaces any earlier dispatcher. Once the guide is loaded, the caller may set its own
        ' dispatcher without needing this pick-list answer.
        d.Dialogo = Responde(New Dictionary(Of String, Action(Of Form)) From {{"Grps", Sub(dlg) Escolhe(dlg, pGuia)}})
        f.SSTab1.SelectedIndex = 0
        ' The pick button opens the guides' list, answered with pGuia. The register is then left
        ' on tab 1, the guide's details.
        f.cmdPList(0).PerformClick()
        f.SSTab1.SelectedIndex = 1
        Return f
    End Function

    ' The complementary-information button swaps the frames of its own guide (it once ran the
    ' production sale screen's handler): guide 2 collects for a CEI.
    <Fact>
    Public Sub InfCplBco_AlternaOsQuadrosDaGuiaCEI()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As f77GRPSCadastro = CadastroGuia(d, "2")
            f.SSTab1.SelectedIndex = 0

            ' Two clicks toggle the frames: the first shows the CEI collection frames, and the
            ' second brings the complementary-information frame back and renames the button.
            f.CmdInfCplBco.PerformClick()
            Assert.True(f.frRecolhCEI.Visible AndAlso f.frCEI.Visible AndAlso Not f.frInfCompl.Visible)
            Assert.Equal("Recolhimento CEI", f.frRecolhCEI.Caption)
            f.CmdInfCplBco.PerformClick()
            Assert.True(f.frInfCompl.Visible AndAlso Not f.frRecolhCEI.Visible)
            Assert.Equal("Informações Recolhimento CEI", f.CmdInfCplBco.Caption)
            ' The windows recorded in d.Dialogos must not include the production sale screen, so
            ' the button opened no other screen.
            Assert.DoesNotContain("f77EsoGpsComProducao", d.Dialogos)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ValoresRetidos_EditaARetencaoDaGuiaERecusaValorInvalido()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As f77GRPSCadastro = Cadastro(d)
            ' With the option off, the retention button opens the per-guide screen,
            ' f77GRPSValoresRetidos. The next test turns it on and gets the per-competence screen
            ' instead.
            L_LIB.F_Opcoes.RetencaoGpsCompet = False
            Dim sGrade As String = ""
            ' The values screen picks row 1 and presses Edit, which opens f77GRPSRetencoes,
            ' answered by the second entry. The grid is read only after that editor closes, then
            ' the screen is left.
            d.Dialogo = Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77GRPSValoresRetidos", Sub(dlg)
                                              Dim v As f77GRPSValoresRetidos = dlg
                                              ClicaLinha(v, v.grCot, 1, "grCot_Click")
                                              v.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEDITA)
                                              sGrade = v.grCot.get_TextMatrix(1, 2)
                                              v.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                          End Sub},
                {"f77GRPSRetencoes", Sub(dlg)
                                         Dim r As f77GRPSRetencoes = dlg
                                         ' Text that is not a number is saved first and refused.
                                         ' Then a comma-decimal value is saved, and the database
                                         ' stores it as 150.25 with the second field as 10.00.
                                         r.txValorRet.Text = "abc"
                                         r.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                         r.txValorRet.Text = "150,25"
                                         r.txVlrPgCoop.Text = "10"
                                         r.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                         r.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                     End Sub}})

            f.SSTab1.SelectedIndex = 0
            Try
                f.cmdRetComp.PerformClick()

                Assert.Contains("Código inválido ou não informado.", d.Mensagens)
                ' The database gives dot decimals with two places, while the grid shows the comma
                ' form read before leaving, "150,25".
                Assert.Equal("150.25|10.00", Valor("SELECT grpValorRet || '|' || grpVlrPgCoop FROM GPRS WHERE grpCodEmpresa = '01' AND grpCodGRPS = 1"))
                Assert.Equal("150,25", sGrade)
            Finally
                ' the guide's values back as the other jobs (SEFIP) read them
                CR77LibLogin.HSIS.BDConexao.Execute("UPDATE GPRS SET grpValorRet = 0, grpVlrPgCoop = 0 WHERE grpCodEmpresa = '01' AND grpCodGRPS = 1")
                f.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ValoresRetidosPorCompetencia_EditaOValorDaCompetencia()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As f77GRPSCadastro = Cadastro(d)
            ' The current month as yyyymm: year times 100 plus the month, so month 7 adds 7. The
            ' test's row is keyed by this competence.
            Dim iCompet As Integer = Today.Year * 100 + Today.Month
            L_LIB.F_Opcoes.RetencaoGpsCompet = True
            Dim sGrade As String = ""
            ' The competence row is recreated with a retained value of 5, so the screen has a row
            ' to edit and the saved value replaces a known one.
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM GPS_VALORES WHERE gpsCodEmpresa = '01' AND gpsCompet = " & iCompet)
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO GPS_VALORES (gpsCodEmpresa, gpsCodGPS, gpsCompet, gpsValorRet, gpsVlrPgCoop, gpsVlrFatTom) VALUES ('01', 1, " & iCompet & ", 5, 0, 0)")
            d.Dialogo = Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77GRPSCompetValoresRetidos", Sub(dlg)
                                                    Dim v As f77GRPSCompetValoresRetidos = dlg
                                                    ClicaLinha(v, v.grCot, 1, "grCot_Click")
                                                    v.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEDITA)
                                                    sGrade = v.grCot.get_TextMatrix(1, 2)
                                                    v.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                                End Sub},
                {"f77GRPSCompetRetencoes", Sub(dlg)
                                               Dim r As f77GRPSCompetRetencoes = dlg
                                               ' Only the retained value and the amount billed to
                                               ' the service taker are changed. The saved row must
                                               ' show 320.50 and 1000.00.
                                               r.txValorRet.Text = "320,50"
                                               r.txVlrFatTom.Text = "1000"
                                               r.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                               r.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                           End Sub}})

            f.SSTab1.SelectedIndex = 0
            f.cmdRetComp.PerformClick()
            ' Turned off again before the assertions, so a failing assertion cannot leave the
            ' shared option on.
            L_LIB.F_Opcoes.RetencaoGpsCompet = False

            Assert.Equal("320.50|1000.00", Valor("SELECT gpsValorRet || '|' || gpsVlrFatTom FROM GPS_VALORES WHERE gpsCodEmpresa = '01' AND gpsCodGPS = 1 AND gpsCompet = " & iCompet))
            ' the list is read again when the editing screen closes
            Assert.Equal("320,50", sGrade)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MapaGps_IncluiExcluiEImprime()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As f77GRPSCadastro = Cadastro(d)
            Dim cn As ADODB.Connection = CR77LibLogin.HSIS.BDConexao
            ' Starts with no ADM row on guide 3, so the count after the inclusion must be exactly
            ' one.
            cn.Execute("DELETE FROM GPS_MAPA WHERE CodEmpresa = '01' AND CodLotacao = 'ADM' AND CodGps = 3")
            d.Dialogo = Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77MapaGpsEdita", Sub(dlg)
                                        Dim e As f77MapaGpsEdita = dlg
                                        ' no lotação yet: refused
                                        e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                        ' The two pick buttons open the lists titled "Lotação" and
                                        ' "Cód. GRPS". They are answered with ADM and 3 from
                                        ' within the editor's loop, before the second save.
                                        e.cmdPlst(0).PerformClick()
                                        e.cmdPlst(1).PerformClick()
                                        e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                        e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                    End Sub},
                {"Lotação", Sub(dlg) Escolhe(dlg, "ADM")},
                {"Cód. GRPS", Sub(dlg) Escolhe(dlg, "3")}})

            f.cmdMapaGps.PerformClick()
            Dim m As f77MapaGps = Global.DraneRio.My.MyProject.Forms.f77MapaGps
            ' Include opens f77MapaGpsEdita, answered above. The map screen itself stays open for
            ' the steps below.
            Clica(m.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)

            Assert.Contains("Código inválido ou não informado.", d.Mensagens)
            Assert.Equal("1", Valor("SELECT COUNT(*) FROM GPS_MAPA WHERE CodEmpresa = '01' AND NroFilial = 1 AND CodLotacao = 'ADM' AND CodGps = 3"))

            ' the new guide in the tree, with its name, is picked and deleted (the question answered Yes)
            Dim no As VBLibrary.VB6Node = m.TWMpGps.Nodes.Item("F1@ADM+3")
            ' The node's key joins the branch, lotação and guide code. Its text is the guide code,
            ' two spaces, a hyphen, two spaces and the guide's name.
            Assert.Equal("3  -  GPS Matriz", no.Text)
            ' The node click selects the node as a user's click would, so Delete acts on that
            ' guide.
            Chama(m, "TWMpGps_NodeClick", no)
            ' The Yes answer must be set before Delete, whose confirmation question it answers.
            d.Resposta = DialogResult.Yes
            Clica(m.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEXCLUI)
            Assert.Equal("0", Valor("SELECT COUNT(*) FROM GPS_MAPA WHERE CodEmpresa = '01' AND CodLotacao = 'ADM' AND CodGps = 3"))

            ' the map's report: the request handed to the report engine
            Clica(m.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Dim p As f77MapaGpsImprime = Global.DraneRio.My.MyProject.Forms.f77MapaGpsImprime
            ' Printing from the report screen writes the request for the report engine to
            ' rpmgps.txt in the temp folder, and the test reads that file.
            Clica(p.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Dim sRel As String = File.ReadAllText(Path.Combine(Path.GetTempPath(), "rpmgps.txt"))
            Assert.Contains("Selecao: {GPS_MAPA.CodEmpresa} = '01'", sRel)
            ' the other choice: guides without staff allocation
            p.optOpc(1).Value = True
            Clica(p.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Assert.Contains("{MATRICULA_EXTERNA.MTECODEMPRESA} = '01'", File.ReadAllText(Path.Combine(Path.GetTempPath(), "rpmsgp.txt")))
            p.Close()
            m.Close()
            f.Close()
        End Using
    End Sub

    ' o77GpsMapa.Salva in change mode: the map row ADM/1 of the seed, found by BuscaChave, saves
    ' with Retorno 0.
    <Fact>
    Public Sub MapaGps_SalvaAlteracao_RetornaZero()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim o As New o77GpsMapa With {.BDConexao = CR77LibLogin.HSIS.BDConexao, .BDClasse = CR77LibLogin.HSIS.BDClasse,
                                          .CodEmpresa = "01", .NroFilial = 1, .CodLotacao = "ADM", .codGPS = 1}
            ' BuscaChave must find the seed's ADM row on guide 1 before Salva can change it.
            Assert.True(o.BuscaChave())
            o.Salva(CR77Lib.Modo.Alterar)
            Assert.Equal(0, CInt(o.Retorno))
            ' After the save in change mode the row count for the key is still one, so the change
            ' updated the row rather than adding another.
            Assert.Equal("1", Valor("SELECT COUNT(*) FROM GPS_MAPA WHERE CodEmpresa = '01' AND NroFilial = 1 AND CodLotacao = 'ADM' AND CodGps = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub AquisicaoProducao_IncluiPelaEdicaoERecusaSemNome()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As f77GRPSCadastro = CadastroGuia(d)
            ' Removes any row left with this CNPJ, so the assertions below read only the row this
            ' run saves.
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_GPS_AQS_PRODUCAO WHERE espNrInscricao = '11222333000181'")
            Dim sGrade As String = ""
            d.Dialogo = Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77EsoGpsAqsProducao", Sub(dlg)
                                             Dim a As f77EsoGpsAqsProducao = dlg
                                             ' Include opens the editor, answered below. Row 1 of
                                             ' the grid is read after the editor closes, taking
                                             ' columns 1 and 6.
                                             a.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crINCLUI)
                                             sGrade = a.grCot.get_TextMatrix(1, 1) & "|" & a.grCot.get_TextMatrix(1, 6)
                                             a.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                         End Sub},
                {"f77EsoGpsAqsProducaoEdita", Sub(dlg)
                                                  Dim e As f77EsoGpsAqsProducaoEdita = dlg
                                                  e.txeNrInscricaoCNPJ.Text = "11222333000181"
                                                  e.txSerie.Text = "A"
                                                  e.txNumDocto.Text = "1001"
                                                  ' The first save, with no name filled, is refused
                                                  ' with the message asserted later.
                                                  e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                                  e.txNmPrestador.Text = "Cooperativa Agro Sul"
                                                  ' ListIndex 1 of the acquisition indicator is stored
                                                  ' as 1. On the sale screen below, the same index is
                                                  ' stored as 2.
                                                  e.cbIndAquisicao.ListIndex = 1
                                                  e.txVlrBruto.Text = "1500,00"
                                                  e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                                  e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                              End Sub}})

            f.cmdAqsProducao.PerformClick()

            Assert.Contains("Código inválido ou não informado.", d.Mensagens)
            ' Guide 3 comes from CadastroGuia and the competence is the current yyyymm. "1500,00"
            ' is stored as 1500.00 and shown in the grid as "1.500,00".
            Assert.Equal("3|" & (Today.Year * 100 + Today.Month) & "|11222333000181|A|1001|1|1500.00", Valor("SELECT espCodGPS || '|' || espCompet || '|' || espNrInscricao || '|' || espSerie || '|' || espNumDocto || '|' || espIndAquisicao || '|' || espVlrBruto FROM ESO_GPS_AQS_PRODUCAO WHERE espNmContratante = 'Cooperativa Agro Sul'"))
            Assert.Equal("Cooperativa Agro Sul|1.500,00", sGrade)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ComercializacaoProducao_IncluiPelaEdicaoERecusaSemSerie()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As f77GRPSCadastro = CadastroGuia(d)
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_GPS_COM_PRODUCAO WHERE espNrInscricao = '44555666000199'")
            Dim sGrade As String = ""
            d.Dialogo = Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77EsoGpsComProducao", Sub(dlg)
                                             Dim c As f77EsoGpsComProducao = dlg
                                             c.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crINCLUI)
                                             sGrade = c.grCot.get_TextMatrix(1, 1)
                                             c.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                         End Sub},
                {"f77EsoGpsComProducaoEdita", Sub(dlg)
                                                  Dim e As f77EsoGpsComProducaoEdita = dlg
                                                  e.txeNrInscricaoCNPJ.Text = "44555666000199"
                                                  e.txNmPrestador.Text = "Laticínios Serra"
                                                  e.txNumDocto.Text = "77"
                                                  ' This save has no series and is refused. The
                                                  ' series, indicator, gross value and suspended
                                                  ' contribution are then filled before the second
                                                  ' save.
                                                  e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                                  e.txSerie.Text = "B"
                                                  e.cbIndComercializacao.ListIndex = 1
                                                  e.txVlrBruto.Text = "2000"
                                                  e.txvrCPSusp.Text = "30"
                                                  e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                                  e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                              End Sub}})

            f.cmdComProducao.PerformClick()

            Assert.Contains("Código inválido ou não informado.", d.Mensagens)
            ' "2000" and "30" come back as 2000.00 and 30.00, and indicator index 1 is stored as
            ' 2.
            Assert.Equal("3|44555666000199|B|77|2|2000.00|30.00", Valor("SELECT espCodGPS || '|' || espNrInscricao || '|' || espSerie || '|' || espNumDocto || '|' || espIndComercializacao || '|' || espVlrBruto || '|' || espvrCPSusp FROM ESO_GPS_COM_PRODUCAO WHERE espNrInscricao = '44555666000199'"))
            Assert.Equal("Laticínios Serra", sGrade)
            f.Close()
        End Using
    End Sub

    ' The rural production imports: the file's layout screen, a line with a company code not of
    ' three characters refused by the validation (its log written, the import left off), then a
    ' good file validated and imported.
    Private Shared Sub Importa(ByVal pTela As String, ByVal pImporta As String, ByVal pLayout As String, ByVal pArquivo As String,
                               ByVal pLinhaRuim As String, ByVal pLinhaBoa As String, ByVal pConsulta As String, ByVal pEsperado As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As f77GRPSCadastro = CadastroGuia(d)
            Dim cn As ADODB.Connection = CR77LibLogin.HSIS.BDConexao
            ' One folder per file name under the temp folder, ending in "/" so it can be joined
            ' directly with the file name. CreateDirectory does nothing when the folder already
            ' exists.
            Dim sPasta As String = Path.Combine(Path.GetTempPath(), "d009_gps_" & pArquivo) & "/"
            Directory.CreateDirectory(sPasta)
            ' Company 001 and its guide 5 are what the good line's first two fields name. The
            ' Finally removes them together with the imported rows.
            cn.Execute("INSERT INTO EMPRESA (empCodEmpresa, empRazaoSocial) VALUES ('001', 'Agro Sul Ltda')")
            cn.Execute("INSERT INTO GPRS (grpCodEmpresa, grpCodGRPS, grpDenominacao) VALUES ('001', 5, 'GPS Rural')")
            ' Filled by the answers below. bLiberada starts True, so asserting False shows the
            ' import button was read while disabled.
            Dim sCampo As String = "", sLog As String = "", bLiberada As Boolean = True
            Try
                Dim r As Action(Of Form) = Responde(New Dictionary(Of String, Action(Of Form)) From {
                    {pTela, Sub(dlg)
                                ' The layout button opens pLayout, handled by the outer callback.
                                ' The validate/import button then opens the import window answered
                                ' by the next entry.
                                CallByName(dlg, "cmdLayout", CallType.Get).PerformClick()
                                CallByName(dlg, "cmdImportVal" & pImporta, CallType.Get).PerformClick()
                                CallByName(dlg, "CRTBAR1", CallType.Get).CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                            End Sub},
                    {"f77Importa" & pImporta & "Prod", Sub(dlg)
                                                           ' Late-bound, because both import windows expose
                                                           ' TxtCaminho and cmdComando under the same names.
                                                           Dim i As Object = dlg
                                                           File.WriteAllText(sPasta & pArquivo & ".TXT", pLinhaRuim & vbCrLf)
                                                           i.TxtCaminho.Text = sPasta
                                                           i.cmdComando(0).PerformClick()
                                                           ' The log that the failed validation wrote is read.
                                                           ' If there is no log, the (0) index throws.
                                                           sLog = File.ReadAllText(Directory.GetFiles(sPasta, pArquivo & "_LOG*")(0))
                                                           bLiberada = i.cmdComando(1).Enabled
                                                           ' The good line overwrites the same file. It is
                                                           ' validated again before cmdComando(1) imports it.
                                                           File.WriteAllText(sPasta & pArquivo & ".TXT", pLinhaBoa & vbCrLf)
                                                           i.cmdComando(0).PerformClick()
                                                           i.cmdComando(1).PerformClick()
                                                           i.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                                       End Sub}})
                ' the layout screen lets events run while it loads: its grid is read once filled
                d.Dialogo = Sub(dlg)
                                ' Other windows go to the dispatcher r. The layout window is
                                ' answered only once its grid's cell (1,2) is filled; until then
                                ' the callback returns, and the window is handled on a later call.
                                If dlg.GetType().Name <> pLayout Then
                                    r(dlg)
                                ElseIf CallByName(dlg, "Grid1", CallType.Get).get_TextMatrix(1, 2) <> "" Then
                                    sCampo = CallByName(dlg, "Grid1", CallType.Get).get_TextMatrix(1, 2)
                                    dlg.Close()
                                End If
                            End Sub

                ' The button is chosen by name, so the same helper drives both the acquisition and
                ' the sale import.
                CallByName(f, If(pImporta = "Aquis", "cmdAqsProducao", "cmdComProducao"), CallType.Get).PerformClick()

                ' Row 1, column 2 of the layout grid names the file's first field.
                Assert.Equal("Código da Empresa", sCampo)
                Assert.Contains("Campo 001: Campo Obrigatório!", sLog)
                Assert.False(bLiberada)
                ' the good file: one success, no error after it, the bad file's log removed
                Assert.Single(d.Mensagens, "Importação Realizada Com Sucesso!")
                Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro") OrElse m.Contains("log de erros da importação"))
                ' The log left by the bad file is gone after the good import.
                Assert.Empty(Directory.GetFiles(sPasta, pArquivo & "_LOG*"))
                Assert.Equal(pEsperado, Valor(pConsulta))
            Finally
                cn.Execute("DELETE FROM EMPRESA WHERE empCodEmpresa = '001'")
                cn.Execute("DELETE FROM GPRS WHERE grpCodEmpresa = '001'")
                cn.Execute("DELETE FROM " & If(pImporta = "Aquis", "ESO_GPS_AQS_PRODUCAO", "ESO_GPS_COM_PRODUCAO") & " WHERE espCodEmpresa = '001'")
                f.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ImportaAquisicaoProducao_ValidaEImportaOArquivo()
        ' The bad line's company code has two characters. The good line names company 001, guide 5
        ' and competence 202403; its 150000 and 3000 arrive as 1500.00 and 30.00, and its
        ' dd/mm/yyyy date comes out as yyyy-mm-dd.
        Importa("f77EsoGpsAqsProducao", "Aquis", "f77EstrutArqImpAquis", "AquisProd",
                "01;1;202403;1;11222333000181;Produtor;A;7;;1;100000;;;;;;;",
                "001;5;202403;1;11222333000181;Produtor Rural Sul;A;7;15/03/2024;1;150000;3000;150;300;;;;",
                "SELECT espNmContratante || '|' || espIndAquisicao || '|' || espVlrBruto || '|' || espVlrContribDescPR || '|' || espDtEmissaoNF FROM ESO_GPS_AQS_PRODUCAO WHERE espCodEmpresa = '001' AND espCodGPS = 5 AND espCompet = 202403",
                "Produtor Rural Sul|1|1500.00|30.00|2024-03-15")
    End Sub

    <Fact>
    Public Sub ImportaComercializacaoProducao_ValidaEImportaOArquivo()
        ' The good line's 250000 arrives as 2500.00 and its 4000 as 40.00 of suspended
        ' contribution, while the trailing 0 field is stored as the process type.
        Importa("f77EsoGpsComProducao", "Comer", "f77EstrutArqImpComer", "ComerProd",
                "01;1;202403;1;44555666000199;Laticinio;B;8;;2;100000;;;;;0;;;",
                "001;5;202403;1;44555666000199;Laticinio Serra;B;8;20/03/2024;2;250000;;;;;0;4000;;",
                "SELECT espNmContratante || '|' || espIndComercializacao || '|' || espVlrBruto || '|' || espvrCPSusp || '|' || esptpProc FROM ESO_GPS_COM_PRODUCAO WHERE espCodEmpresa = '001' AND espCodGPS = 5 AND espCompet = 202403",
                "Laticinio Serra|2|2500.00|40.00|0")
    End Sub

    <Fact>
    Public Sub ImprimeGPS_EscreveOPedidoDoRelatorioDasFolhasMarcadas()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Item 0 of the reports menu opens the GPS print screen.
            Sessao.Menu(d.Mdi(), "mnuRelatOpc", 0)
            Dim g As f77GrpsImprime = Global.DraneRio.My.MyProject.Forms.f77GrpsImprime
            Dim sRel As String = Path.Combine(Path.GetTempPath(), "rrgps.txt")
            ' Deleted first, so File.Exists below shows that the refused print wrote no request.
            File.Delete(sRel)
            ' "Modelos de GPS" is the list that cmdPLst(0) opens. It is answered with the model
            ' code GPS.
            d.Dialogo = Responde(New Dictionary(Of String, Action(Of Form)) From {{"Modelos de GPS", Sub(dlg) Escolhe(dlg, "GPS")}})
            ' The focus handlers run around the ClipText change, as when the competence is typed.
            Chama(g, "txeCompet_GotFocus")
            g.txeCompet.ClipText = "202403"
            Chama(g, "txeCompet_LostFocus")
            ' Loads the payrolls of the competence into grCot, none marked yet.
            g.cmdBuscaFolhas.PerformClick()
            g.cmdPLst(0).PerformClick()
            g.txCodPagto.Text = "2100"

            ' no payroll marked: refused
            d.Resposta = DialogResult.Yes
            Clica(g.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Assert.Contains("Nenhum item selecionado.", d.Mensagens)
            Assert.False(File.Exists(sRel))

            ' Clicking row 1 marks that payroll, so this second print writes the request.
            ClicaLinha(g, g.grCot, 1, "grCot_Click")
            Clica(g.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Dim sPedido As String = File.ReadAllText(sRel)
            Assert.Contains("{FICHAFINANC_HEADER.fihCodEmpresa} = '01'", sPedido)
            ' The request carries the company, the marked payroll's secondary type, the competence
            ' as a formula, and the print masks below.
            Assert.Contains("{FICHAFINANC_HEADER.fihTipoFolhaSecund} = '0101'", sPedido)
            Assert.Contains("Formula: DtCompetAux= '202403'", sPedido)
            ' the CNPJ and CEI print masks, from the edit masks 4 and 5
            Assert.Contains("Formula: maskImpFilial= 'XX.XXX.XXX/XXXX-XX'", sPedido)
            Assert.Contains("Formula: maskImpCEI= 'XX.XXX.XXXXX/XX'", sPedido)
            g.Close()
        End Using
    End Sub

End Class
