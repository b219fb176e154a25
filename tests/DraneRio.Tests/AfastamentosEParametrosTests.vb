' Each test opens a session as SUPERVISOR and the MDI form, adds rows with Sessao.Executa, and
' drives an eSocial screen through the TabelasESocialTests helpers. It then checks the XML
' documents produced or the database, and removes its rows in Finally so the seed is as it was.
' The class is in the "DraneRio" collection, so xUnit does not run it alongside the other classes
' of that collection, which share the same database and open forms. xUnit builds the class once
' per test, so CriaCertificado runs before every test. Both leave tests go through GeraCat, while
' the parameter test answers its dialog through d.Dialogo.
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The CAT and leave screen f77ESOSAfastLegais (S-2210, S-2230), on the seed of
''' d009_esocial_sst.sql as in EventosSstTests, and the company parameters' edit dialog
''' f77ParametroEmpresaESocialEdita as in ParametrosTests, with the rows each case adds and removes again.
''' </summary>
<Collection("DraneRio")>
Public Class AfastamentosEParametrosTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ' Item 6 of Eventos Trabalhistas over December 2026, S-2210 and S-2230 ticked; the signed S-2210 files.
    Private Shared Function GeraCat(d As Sessao) As List(Of XmlDocument)
        ' Uses item 6 of the menu with event "S2210". The callback sets the date range to December
        ' 2026 and ticks the first two entries of lstDados_004, making each entry the current one
        ' as it is ticked.
        Return TabelasESocialTests.GeraEvento(d, 6, "f77ESOSAfastLegais", "S2210", "", "mnueSocEventos",
            Sub(f)
                CType(f.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
                CType(f.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
                Dim lst = CType(f.Controls.Find("lstDados_004", True)(0), VBLibrary.VB6CheckedListBox)
                For i As Short = 0 To 1
                    lst.Selected(i) = True
                    lst.ListIndex = i
                Next
            End Sub)
    End Function

    ' Carla's second work accident of December, with its own part hit and causing agent: each CAT
    ' of the generation carries only its own part and agent, and no empty entry before them.
    <Fact>
    Public Sub S2210_DoisAcidentesNaGeracao_CadaCatLevaSoSuaParteESeuAgente()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' Adds a second leave for person 9003 in branch 2, starting 2026-12-20, with type '15'
            ' and marked for eSocial.
            Sessao.Executa("INSERT INTO HIST_AFASTAMENTO (hafCodPessoa, hafCodEmpresa, hafNroFilial, hafTipoAfastamento, hafDataInicioAfast, " &
                    "hafDataRetorno, hafESIntegraESocial, hafObservacao) VALUES (9003, '01', 2, '15', DATE '2026-12-20', DATE '2026-12-22', 1, 'Queda')")
            ' The accident row is keyed to that leave by person, type and start date. Its
            ' body-part and causing-agent fields each hold a code followed by text and a trailing
            ' '&'. The XML must carry only the codes 753030000 and 303005000.
            Sessao.Executa("INSERT INTO HIST_ACIDTRAB_DOENCA_OCUP (hacCodPessoa, hacTipoAfastamento, hacDataInicioAfast, hacAcidDoenca, hacTipoCAT, " &
                    "hacHoraAcidente, hacNroHorasTrab, hacESIniciativaCAT, hacESTpRegistrador, hacESCodSitGeradora, hacCodLocalAcid, " &
                    "hacESDescLogradouro, hacESNrLogradouro, hacCodMunicipio, hacEstadoAcid, hacLocalAtingido, hacAgCauAcid, hacRegPolicial) " &
                    "VALUES (9003, '15', DATE '2026-12-20', 1, 1, '14:00', '05:00', 1, 1, '200004300', '1', 'XV de Novembro', '300', " &
                    "'4106902', 'PR', '753030000(Lado:E)-Braco&', '303005000-Martelo&', 0)")
            Try
                Dim oDocs As List(Of XmlDocument) = GeraCat(d)
                ' There must be exactly two CATs: the seed's accident of 2026-12-07 and the one
                ' just added. Sorting the dates makes the order of the documents irrelevant.
                Assert.Equal({"2026-12-07", "2026-12-20"}, oDocs.Select(Function(x) TabelasESocialTests.Valor(x, "cat/dtAcid")).OrderBy(Function(s) s).ToArray())
                For Each oDoc As XmlDocument In oDocs
                    Dim bPrimeiro As Boolean = TabelasESocialTests.Valor(oDoc, "cat/dtAcid") = "2026-12-07"
                    ' Matching on local-name() ignores the eSocial namespace and finds elements at
                    ' any depth. A count of one therefore also rules out an empty entry before the
                    ' real one.
                    Dim oPartes As XmlNodeList = oDoc.SelectNodes("//*[local-name()='parteAtingida']")
                    Assert.Equal(1, oPartes.Count)
                    Assert.Equal(If(bPrimeiro, "755010000", "753030000"), TabelasESocialTests.Valor(oDoc, "parteAtingida/codParteAting"))
                    Dim oAgentes As XmlNodeList = oDoc.SelectNodes("//*[local-name()='agenteCausador']")
                    Assert.Equal(1, oAgentes.Count)
                    Assert.Equal(If(bPrimeiro, "302010600", "303005000"), TabelasESocialTests.Valor(oDoc, "agenteCausador/codAgntCausador"))
                Next
            Finally
                ' Both rows are removed by the same person and start date that were used to insert
                ' them.
                Sessao.Executa("DELETE FROM HIST_ACIDTRAB_DOENCA_OCUP WHERE hacCodPessoa = 9003 AND hacDataInicioAfast = DATE '2026-12-20'")
                Sessao.Executa("DELETE FROM HIST_AFASTAMENTO WHERE hafCodPessoa = 9003 AND hafDataInicioAfast = DATE '2026-12-20'")
            End Try
        End Using
    End Sub

    ' Carla's accident was a traffic accident (a collision, 2): her S-2230 (reason 01) sends its type.
    <Fact>
    Public Sub S2230_AcidenteDeTrabalhoDeTransito_LevaTpAcidTransito()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' Sets traffic type 2 on the seed leave of 2026-12-07. Finally sets it back to NULL.
            Sessao.Executa("UPDATE HIST_AFASTAMENTO SET hafESTpAcidenteTransito = 2 WHERE hafCodPessoa = 9003 AND hafDataInicioAfast = DATE '2026-12-07'")
            Try
                ' GeraCat runs first so the leave screen is open, with December and the filters
                ' already set. Its documents are not used here.
                GeraCat(d)
                Dim fAf As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOSAfastLegais")
                CType(fAf.Controls.Find("opTipoEvento_001", True)(0), VBLibrary.VB6OptionButton).Value = True
                Dim lst = CType(fAf.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox)
                Assert.True(lst.ListCount > 0)
                ' Option 001 is chosen and the first row of the list is selected. DoEvents lets
                ' the form's handlers for these changes run before the export.
                lst.ListIndex = 0
                Application.DoEvents()
                ' the start of the leave (its end is an event of its own)
                Dim oDoc As XmlDocument = TabelasESocialTests.Exporta(d, fAf, "S2230").Single(Function(x) TabelasESocialTests.Valor(x, "iniAfastamento/dtIniAfast") IsNot Nothing)
                Assert.Equal("01", TabelasESocialTests.Valor(oDoc, "iniAfastamento/codMotAfast"))
                Assert.Equal("2", TabelasESocialTests.Valor(oDoc, "iniAfastamento/tpAcidTransito"))
            Finally
                Sessao.Executa("UPDATE HIST_AFASTAMENTO SET hafESTpAcidenteTransito = NULL WHERE hafCodPessoa = 9003 AND hafDataInicioAfast = DATE '2026-12-07'")
            End Try
        End Using
    End Sub

    ' The batches' folder typed as parameter "05" without the closing backslash is refused as
    ' parameter 5 is, and nothing is added.
    <Fact>
    Public Sub ParametroEmpresa_NumeroComZeroAEsquerda_CriticaAPasta()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' The count of parameter 5 rows is read before and after. An equal count shows that
            ' nothing was saved.
            Const sSql As String = "SELECT COUNT(*) FROM PARAMETRO_ESOCIAL_EMPRESA WHERE parEmpCodEmpresa = '01' AND parEmpNroSequencial = 5"
            Dim sAntes As String = CadastrosTests.Valor(sSql)
            Sessao.Menu(mdi, "mnuCadOpcParam", 1)
            ' The default instance from My.Forms, which is the one the menu just opened.
            Dim f As f77ParametroEmpresaESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroEmpresaESocial
            ' d.Dialogo answers modal dialogs by form name. The handler types "05" and a path with
            ' no closing backslash, then clicks Save. If the dialog is still open because the
            ' entry was refused, it clicks Cancel so the modal dialog closes.
            d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77ParametroEmpresaESocialEdita", Sub(dlg)
                                                        Dim e As f77ParametroEmpresaESocialEdita = dlg
                                                        e.txNroParam.Text = "05"
                                                        e.txDenom.Text = "Caminho dos lotes"
                                                        e.txContParam.Text = "\tmp\lotes"
                                                        e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                                        If e.Visible Then e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCANCELA)
                                                    End Sub}})
            CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            Assert.Contains(d.Mensagens, Function(m) m.StartsWith("Finalize o caminho da pasta com uma 'contra-barra'"))
            Assert.Equal(sAntes, CadastrosTests.Valor(sSql))
            ' Closing the screen keeps it out of Application.OpenForms, which other tests search
            ' by form name.
            f.Close()
        End Using
    End Sub

End Class
