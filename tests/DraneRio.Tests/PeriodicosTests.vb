' Drives the periodic event screens through their menu items the way a user would, then checks the
' staging rows and the signed XML that each update and export produces. Abre and Atualiza open a
' form by its index under the mnueSocMensal menu and type a competence through focus events, so
' the form's own field handlers run; Gera passes the updated form on to
' TabelasESocialTests.Exporta to get the exported documents. Tests read results from the XML
' through Valor and straight from the database through Consulta, and some write receipt numbers
' into staging rows before using the return and print screens. Membership in the "DraneRio"
' collection keeps xUnit from running these tests in parallel with the others sharing that session
' and database.
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The periodic eSocial events (menu Eventos eSocial › Periódicos), on the payroll of competence
''' 2026/11 (db/d009_esocial.sql, d009_periodicos.sql): each form's update writes a generation of
''' staging rows from the payroll, and its export writes the signed XML files.
''' </summary>
<Collection("DraneRio")>
Public Class PeriodicosTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so CriaCertificado runs before every test in this
    ''' class, ahead of any export that signs files.
    ''' </summary>
    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ' What a user's entering or leaving a field raises.
    Private Shared Sub Evento(ByVal c As Control, ByVal pEvento As String)
        ' Calls the protected On<event> method of Control by reflection, e.g. pEvento "GotFocus"
        ' invokes OnGotFocus, which raises the event to the form's handlers; a name with no
        ' matching method makes GetMethod return Nothing and Invoke throw.
        GetType(Control).GetMethod("On" & pEvento, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    ' The competence pCompet typed into field pCampo of form f, as a user types it.
    Friend Shared Sub Competencia(f As Form, pCampo As String, pCompet As String)
        ' Find searches nested containers and the first match is taken; a field name that isn't on
        ' the form throws here.
        Dim tx As Control = f.Controls.Find(pCampo, True)(0)
        Evento(tx, "GotFocus")
        ' Text is set between GotFocus and LostFocus so handlers tied to leaving the field see the
        ' new value, as they would after real typing.
        tx.Text = pCompet
        Evento(tx, "LostFocus")
        ' Lets queued window messages from the focus change be processed before the caller goes
        ' on.
        Application.DoEvents()
    End Sub

    ''' <summary>Opens item pItem of Eventos eSocial › Periódicos and types competence pCompet into field pCampo.</summary>
    Private Shared Function Abre(Of T As Form)(d As Sessao, pItem As Short, Optional pCampo As String = "txeCompet", Optional pCompet As String = "202611") As T
        ' Item indexes used in this class: 0 S-1200, 1 S-1202, 2 S-1207, 3 S-1210, 4 S-1250, 5
        ' S-1260, 6 S-1270, 7 S-1280.
        Sessao.Menu(d.Mdi(), "mnueSocMensal", pItem)
        ' Last picks the newest open form of type T; with T = Form it is simply the last form
        ' opened, which CompetenciaInvalida_NaoGera checks by type name.
        Dim f As T = Application.OpenForms.OfType(Of T)().Last()
        Competencia(f, pCampo, pCompet)
        Return f
    End Function

    ''' <summary>
    ''' Item pItem of Eventos eSocial › Periódicos (form pForm), competence pCompet in field pCampo; a payroll
    ''' event (pFolhas) monthly with every sheet of the competence marked; updated and exported: the signed files.
    ''' </summary>
    Friend Shared Function Gera(d As Sessao, pItem As Short, pForm As String, pEvento As String, Optional pCampo As String = "txeCompet",
                                Optional pCompet As String = "202611", Optional pFolhas As Boolean = False) As List(Of XmlDocument)
        ' Atualiza returns the form with its newest generation selected, and Exporta takes that
        ' form and the event name to return the signed documents.
        Return TabelasESocialTests.Exporta(d, Atualiza(d, pItem, pForm, pCampo, pCompet, pFolhas), pEvento)
    End Function

    ''' <summary>The same item, updated; the form, its newest generation selected.</summary>
    Friend Shared Function Atualiza(d As Sessao, pItem As Short, pForm As String, Optional pCampo As String = "txeCompet",
                                    Optional pCompet As String = "202611", Optional pFolhas As Boolean = False) As Form
        ' pPrepara receives the opened form; with pFolhas the first apuração option is chosen and
        ' every sheet marked, which the S-1200, S-1202 and S-1207 forms need, or the update stops
        ' with "Nenhum item selecionado." as SemFolhaMarcada_NaoGera shows.
        Return TabelasESocialTests.Atualiza(d, pItem, pForm, pMenu:="mnueSocMensal",
            pPrepara:=Sub(f)
                          Competencia(f, pCampo, pCompet)
                          If pFolhas Then
                              CType(f.Controls.Find("opTpApur_000", True)(0), VBLibrary.VB6OptionButton).Value = True
                              TabelasESocialTests.Clica(f, "CmdSelTodasFolhas")
                          End If
                      End Sub)
    End Function

    Private Shared Function Valor(pDoc As XmlDocument, pCaminho As String) As String
        Return TabelasESocialTests.Valor(pDoc, pCaminho)
    End Function

    Private Shared Function Consulta(pSql As String) As Object
        ' Runs raw SQL on the application's shared connection and returns the first column of the
        ' first row; there are no parameters, so callers build ids into the string, and COUNT
        ' results are converted with CInt.
        Return CR77LibLogin.HSIS.BDConexao.Execute(pSql).Fields(0).Value
    End Function

    Private Shared Sub Barra(f As Form, pBotao As CRToolBar80.crEnumTBBotoes)
        ' The toolbar is the CRTBAR1 control on the form, and CR_ClicaBotao presses the button
        ' named by the enum value.
        CType(f.Controls.Find("CRTBAR1", True)(0), CRToolBar80.CRTBAR).CR_ClicaBotao(pBotao)
        Application.DoEvents()
    End Sub

    ''' <summary>IMPRIME of event form f opens its print screen pForm; competence pCompet and option pOpcao (0 exported with a receipt, 1 without) printed; the report request.</summary>
    Private Shared Function Imprime(f As Form, pForm As String, pRelatorio As String, Optional pCompet As String = "202611", Optional pOpcao As Integer = 0) As String
        ' The print button of the event form opens its print screen, which is then found by type
        ' name, the newest one if several are open.
        Barra(f, CRToolBar80.crEnumTBBotoes.crIMPRIME)
        Dim fImp As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = pForm)
        Competencia(fImp, "txeCompet", pCompet)
        ' pOpcao picks the option control by name: 0 gives "optOpc_000", 1 gives "optOpc_001".
        CType(fImp.Controls.Find("optOpc_00" & pOpcao, True)(0), VBLibrary.VB6OptionButton).Value = True
        ' The report request lands in the temp folder under the report name, e.g. rr1200 gives
        ' rr1200.txt; deleting it first means the read sees only this run's output, and
        ' ReadAllText throws if printing wrote nothing.
        Dim sArq As String = Path.Combine(Path.GetTempPath(), pRelatorio & ".txt")
        If File.Exists(sArq) Then File.Delete(sArq)
        Barra(fImp, CRToolBar80.crEnumTBBotoes.crIMPRIME)
        Return File.ReadAllText(sArq)
    End Function

    ' S-1200 of 2026/11 (monthly, sheet 01.02 marked), updated and exported.
    Friend Shared Function GeraS1200(d As Sessao) As List(Of XmlDocument)
        ' S-1200 takes its competence in txeCompetFiltro and needs the sheets marked, hence
        ' pFolhas.
        Return Gera(d, 0, "f77ESOS1200RemunRGPS", "S1200", "txeCompetFiltro", pFolhas:=True)
    End Function

    <Fact>
    Public Sub S1200_GeraAssinaRemuneracoesEMostraRetornoS5001()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDocs As List(Of XmlDocument) = GeraS1200(d)
            ' One document per worker is expected from the sheets marked.
            Assert.Equal(3, oDocs.Count)
            Dim oAna As XmlDocument = oDocs.Single(Function(x) Valor(x, "ideTrabalhador/cpfTrab") = "12345678909")
            Assert.Equal("2026-11", Valor(oAna, "ideEvento/perApur"))
            Assert.Equal("101", Valor(oAna, "dmDev/codCateg"))
            Assert.Equal("ADM", Valor(oAna, "ideEstabLot/codLotacao"))
            Assert.Equal("11222333000181", Valor(oAna, "ideEstabLot/nrInsc"))
            ' local-name() matches elements whatever their namespace, picking the vrRubr of the
            ' itensRemun whose codRubr is 101.
            Assert.Equal("4800", oAna.SelectSingleNode("//*[local-name()='itensRemun'][*[local-name()='codRubr']='101']/*[local-name()='vrRubr']").InnerText)
            ' The Id attribute of the root's first child is the event id also stored in the
            ' idEvento column, which links the XML to its staging row.
            Dim sId As String = oAna.DocumentElement.FirstChild.Attributes("Id").Value
            Assert.Equal("S", Consulta("SELECT Exportado FROM ESO_S1200_REMUN WHERE idEvento = '" & sId & "'"))

            ' eSocial's return (S-5001) of Ana's event arrives; the listed events with a receipt go to the return report
            CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_S1200_REMUN SET nrReciboRetorno = '1.1.0000000000000005001' WHERE idEvento = '" & sId & "'")
            ' Gera leaves the event form open, and the newest one is the form just exported from.
            Dim f = Application.OpenForms.OfType(Of f77ESOS1200RemunRGPS)().Last()
            ' the user lists branch 2's generation, then branch 1's again (Ana's, now with the receipt)
            For Each sFilial As String In {"- 0002", "- 0001"}
                ' Selects the list entry whose text ends with the branch suffix; moving to another
                ' branch and back reloads the rows, so the receipt written above is read.
                f.lstLista.ListIndex = Enumerable.Range(0, f.lstLista.ListCount).First(Function(i) f.lstLista.List(i).EndsWith(sFilial))
                Application.DoEvents()
            Next
            ' her receipt of the period (Remuneração Período Apuração, a modal window of her row)
            Dim sRecibo As String = ""
            ' Dialogo is handed the modal window; it reads row 1, columns 0 and 7 of grCot into
            ' "col0|col7" and closes the window so the click returns.
            d.Dialogo = Sub(x As Form)
                            Dim g As VBLibrary.VB6MSFlexGrid = CType(x.Controls.Find("grCot", True)(0), VBLibrary.VB6MSFlexGrid)
                            sRecibo = g.TextMatrix(1, 0) & "|" & g.TextMatrix(1, 7)
                            x.Close()
                        End Sub
            ' Row 1 is the first data row below the header.
            f.GridHeader.Row = 1
            TabelasESocialTests.Clica(f, "cmdRemPerApur")
            Assert.Equal("0102_2026/11_01/11/2026_0|101", sRecibo)

            ' cmd5001 fills ESO_TEMP_RETORNO_5000 and writes the eso_5001.txt report request
            ' checked below.
            TabelasESocialTests.Clica(f, "cmd5001")
            Assert.Equal("12345678909", Consulta("SELECT cpfTrab FROM ESO_TEMP_RETORNO_5000 WHERE EventoRetorno = 'S-5001' AND nrRecibo = '1.1.0000000000000005001'"))
            Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
            Assert.Contains("{ESO_TEMP_RETORNO_5000.EventoRetorno} = 'S-5001'", File.ReadAllText(Path.Combine(Path.GetTempPath(), "eso_5001.txt")))

            ' the report of the competence's events exported with success: Ana's, the one with a receipt, is marked for it
            Assert.Contains("{ESO_S1200_REMUN.UltEvtCompet} = 2", Imprime(f, "f77ESOS1200Impressao", "rr1200"))
            Assert.Equal(2, CInt(Consulta("SELECT UltEvtCompet FROM ESO_S1200_REMUN WHERE idEvento = '" & sId & "'")))
        End Using
    End Sub

    <Theory>
    <InlineData(0S, "ESO_S1200_REMUN")>
    <InlineData(1S, "ESO_S1202_RMRPPS")>
    <InlineData(2S, "ESO_S1207_BEN_PREV")>
    Public Sub SemFolhaMarcada_NaoGera(pItem As Short, pTabela As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            ' the payroll sheets of the competence are listed, none marked
            Dim f As Form = Abre(Of Form)(d, pItem, "txeCompetFiltro")
            CType(f.Controls.Find("opTpApur_000", True)(0), VBLibrary.VB6OptionButton).Value = True
            ' Counting before and after shows that the refused update wrote no row, whatever the
            ' table already held.
            Dim iAntes As Integer = CInt(Consulta("SELECT COUNT(*) FROM " & pTabela))
            TabelasESocialTests.Clica(f, "cmdAtualizacao")
            Assert.Equal("Nenhum item selecionado.", d.Mensagens.Last())
            Assert.Equal(iAntes, CInt(Consulta("SELECT COUNT(*) FROM " & pTabela)))
        End Using
    End Sub

    <Fact>
    Public Sub S1210_GeraAssinaPagamentosDasRemuneracoesRetornadas()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' the S-1200 events of 2026/11 sent and returned by eSocial; their pay date is 05/12/2026
            GeraS1200(d)
            ' Gives each exported S-1200 of the competence a receipt built from a fixed prefix
            ' plus the first four digits of its cpfTrab, joined by SQL's || and substr.
            CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_S1200_REMUN SET nrReciboRetorno = '1.1.000000000000000' || substr(cpfTrab, 1, 4) WHERE Competencia = 202611 AND Exportado = 'S'")
            ' S-1210 is generated on the competence after the S-1200 one and picks up the S-1200
            ' events that carry a receipt.
            Dim oAna As XmlDocument = Gera(d, 3, "f77ESOS1210PagtoRendTrab", "S1210", "txeCompetFiltro", "202612").Single(Function(x) Valor(x, "ideBenef/cpfBenef") = "12345678909")
            Assert.Equal("2026-12-05", Valor(oAna, "infoPgto/dtPgto"))
            Assert.Equal("2026-11", Valor(oAna, "detPgtoFl/perRef"))
            Assert.Equal("4368", Valor(oAna, "detPgtoFl/vrLiq"))

            ' eSocial's return (S-5002) of Ana's payment: the screen opened again lists it with the receipt
            CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_S1210_PAGTO_REND_TRAB SET nrReciboRetorno = '1.1.0000000000000005002' WHERE idEvento = '" &
                                                oAna.DocumentElement.FirstChild.Attributes("Id").Value & "'")
            ' Closing the form makes Abre open a fresh one whose list is loaded after the receipt
            ' was written.
            Application.OpenForms.OfType(Of f77ESOS1210PagtoRendTrab)().Last().Close()
            Dim f = Abre(Of f77ESOS1210PagtoRendTrab)(d, 3, "txeCompetFiltro", "202612")
            ' Index 0 selects the first generation listed.
            f.lstLista.ListIndex = 0
            Application.DoEvents()
            TabelasESocialTests.Clica(f, "cmd5002")
            Assert.Equal("12345678909", Consulta("SELECT cpfTrab FROM ESO_TEMP_RETORNO_5000 WHERE EventoRetorno = 'S-5002' AND nrRecibo = '1.1.0000000000000005002'"))
            Assert.Contains("{ESO_TEMP_RETORNO_5000.EventoRetorno} = 'S-5002'", File.ReadAllText(Path.Combine(Path.GetTempPath(), "eso_5002.txt")))
            Assert.Contains("{ESO_S1210_PAGTO_REND_TRAB.UltEvtCompet} = 2", Imprime(f, "f77ESOS1210Impressao", "rr1210", "202612"))
            Assert.Equal(2, CInt(Consulta("SELECT UltEvtCompet FROM ESO_S1210_PAGTO_REND_TRAB WHERE nrReciboRetorno = '1.1.0000000000000005002'")))
        End Using
    End Sub

    <Fact>
    Public Sub S1210_SemGrupoDePensoes_NaoGera()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f = Abre(Of f77ESOS1210PagtoRendTrab)(d, 3, "txeCompetFiltro", "202612")
            ' option 34 of the payroll module (the rubric group of alimony) not set
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM SIS_OPCAO_MODULO WHERE NroModulo = 6 AND NroOpcao = 34")
            Try
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                Assert.StartsWith("Grupo de rubricas para informação das pensões alimentícias não informado", d.Mensagens.Last())
                ' The refused update leaves cmdAtualizacao enabled, so the user can try again.
                Assert.True(f.cmdAtualizacao.Enabled)
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO SIS_OPCAO_MODULO (NroModulo, NroOpcao, Conteudo) VALUES (6, 34, '35')")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1202_GeraAssinaRemuneracaoDoRegimeProprio()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Single fails unless exactly one document is exported for the marked sheets.
            Dim oDoc As XmlDocument = Gera(d, 1, "f77ESOS1202RemunRPPS", "S1202", "txeCompetFiltro", pFolhas:=True).Single()
            ' Elisa, servant of the own regime, on sheet 04.02
            Assert.Equal("78912345079", Valor(oDoc, "ideTrabalhador/cpfTrab"))
            Assert.Equal("301", Valor(oDoc, "remunPerApur/codCateg"))
            Assert.Equal("6000", Valor(oDoc, "itensRemun/vrRubr"))
            ' the report of the events sent still without a receipt: hers
            Assert.Contains("{ESO_S1202_RMRPPS.UltEvtCompet} = 1", Imprime(Application.OpenForms.OfType(Of f77ESOS1202RemunRPPS)().Last(), "f77ESOS1202Impressao", "rr1202", pOpcao:=1))
            Assert.Equal(1, CInt(Consulta("SELECT UltEvtCompet FROM ESO_S1202_RMRPPS WHERE cpfTrab = '78912345079' AND Exportado = 'S'")))
        End Using
    End Sub

    <Fact>
    Public Sub S1207_GeraAssinaBeneficiosDoRegimeProprio()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Fabio's retirement (benefit type 0101) of sheet 05.02
            Dim oDoc As XmlDocument = Gera(d, 2, "f77ESOS1207BenPrev", "S1207", "txeCompetFiltro", pFolhas:=True).Single()
            Assert.Equal("89123456051", Valor(oDoc, "ideBenef/cpfBenef"))
            Assert.Equal("101", Valor(oDoc, "dmDev/tpBenef"))
            Assert.Equal("3500", Valor(oDoc, "dmDev/itens/vrRubr"))
        End Using
    End Sub

    <Fact>
    Public Sub S1250_GeraAssinaAquisicaoDeProducaoRural()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' These items take no sheet marking and use the default competence field txeCompet.
            Dim oDoc As XmlDocument = Gera(d, 4, "f77ESOS1250MensalAqsProducao", "S1250").Single()
            Assert.Equal("11222333000181", Valor(oDoc, "ideEstabAdquir/nrInscAdq"))
            Assert.Equal("52998224725", Valor(oDoc, "ideProdutor/nrInscProd"))
            Assert.Equal("10000", Valor(oDoc, "ideProdutor/vlrBruto"))
            Assert.Equal("120", Valor(oDoc, "ideProdutor/vrCPDescPR"))
        End Using
    End Sub

    <Fact>
    Public Sub S1260_GeraAssinaComercializacaoDeProducaoRural()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDoc As XmlDocument = Gera(d, 5, "f77ESOS1260MensalComProducao", "S1260").Single()
            Assert.Equal("3", Valor(oDoc, "tpComerc/indComerc"))
            Assert.Equal("66777888000181", Valor(oDoc, "ideAdquir/nrInsc"))
            Assert.Equal("25000", Valor(oDoc, "tpComerc/vrTotCom"))
            Assert.Equal("5678", Valor(oDoc, "nfs/nrDocto"))
        End Using
    End Sub

    <Fact>
    Public Sub S1270_GeraAssinaAvulsosNaoPortuarios()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDoc As XmlDocument = Gera(d, 6, "f77ESOS1270CadTrabAvulNP", "S1270").Single()
            Assert.Equal("55666777000144", Valor(oDoc, "remunAvNP/nrInsc"))
            Assert.Equal("3500.00", Valor(oDoc, "remunAvNP/vrBcCp00"))
            Assert.Equal("315.00", Valor(oDoc, "remunAvNP/vrDescCP"))
        End Using
    End Sub

    <Fact>
    Public Sub S1280_GeraAssinaInformacoesComplementares()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDoc As XmlDocument = Gera(d, 7, "f77ESOS1280InfoComplPeriod", "S1280").Single()
            Assert.Equal("2", Valor(oDoc, "infoSubstPatr/indSubstPatr"))
            Assert.Equal("40", Valor(oDoc, "infoSubstPatr/percRedContrib"))
        End Using
    End Sub

    ' The S-1250, S-1260, S-1270 and S-1280 generation that the update leaves selected, deleted
    ' whole through the toolbar.
    <Theory>
    <InlineData(4S, "f77ESOS1250MensalAqsProducao", "ESO_S1250_MENSAL_AQS_PRODUCAO")>
    <InlineData(5S, "f77ESOS1260MensalComProducao", "ESO_S1260_MENSAL_COM_PRODUCAO")>
    <InlineData(6S, "f77ESOS1270CadTrabAvulNP", "ESO_S1270_CAD_TRAB_AVUL_NP")>
    <InlineData(7S, "f77ESOS1280InfoComplPeriod", "ESO_S1280_INFO_COMPL_PERIODIC")>
    Public Sub BarraExcluiAGeracao(pItem As Short, pForm As String, pTabela As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = Atualiza(d, pItem, pForm)
            ' Hora reads the generation time of the generation selected after the update, which
            ' keys its rows in the table.
            Dim sHora As String = TabelasESocialTests.Hora(f)
            ' Answers Yes to the confirmation that the delete button asks for.
            d.Resposta = DialogResult.Yes
            Barra(f, CRToolBar80.crEnumTBBotoes.crEXCLUI)
            Assert.Equal(0, CInt(Consulta("SELECT COUNT(*) FROM " & pTabela & " WHERE HoraGeracao = '" & sHora & "'")))
            Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
        End Using
    End Sub

    <Theory>
    <InlineData(4S, "f77ESOS1250MensalAqsProducao")>
    <InlineData(5S, "f77ESOS1260MensalComProducao")>
    <InlineData(6S, "f77ESOS1270CadTrabAvulNP")>
    <InlineData(7S, "f77ESOS1280InfoComplPeriod")>
    Public Sub CompetenciaInvalida_NaoGera(pItem As Short, pForm As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Month 14 is out of range; the type name check proves the menu item opened the
            ' expected form.
            Dim f As Form = Abre(Of Form)(d, pItem, pCompet:="202614")
            Assert.Equal(pForm, f.GetType().Name)
            ' Clearing the messages leaves only those raised by the update to check.
            d.Mensagens.Clear()
            TabelasESocialTests.Clica(f, "cmdAtualizacao")
            Assert.Contains("Competência inválida.", d.Mensagens)
            ' The list holds no generation, so nothing was generated.
            Assert.Equal(0, CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox).ListCount)
        End Using
    End Sub

End Class
