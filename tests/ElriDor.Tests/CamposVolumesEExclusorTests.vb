' Screen tests of the dictionary tool: editing a field, offering tables with F2, computing storage
' volumes and the person-exclusion name search. Each test opens a Sessao and registers handlers in
' s.Acoes under a form name before the menu click that shows that form. The handlers work that
' form and close it. EditaCampo chains table list, structure window and field editor this way.
' Rows the screens change in DCN_TABELA and DCN_CAMPO, and the culture, are put back in Finally.
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports ElriDor
Imports Xunit

Public Class CamposVolumesEExclusorTests

    ''' <summary>Dicionário ▸ Tabelas, the table of grid row pLinha, its structure, and a double click on field row pCampo.</summary>
    Private Shared Sub EditaCampo(s As Sessao, pLinha As Integer, pCampo As Integer, pAcao As Action(Of DIC_CampoEdita))
        ' Runs when the fields window opens. It selects field row pCampo and raises the protected
        ' OnDoubleClick through reflection, which opens the field editor. Then it leaves the
        ' window with crSAI.
        s.Acoes("DIC_Campos") = Sub(f)
                                    Dim oCampos As DIC_Campos = DirectCast(f, DIC_Campos)
                                    oCampos.grid1.Row = pCampo
                                    oCampos.grid1.Col = 0
                                    GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oCampos.grid1, {EventArgs.Empty})
                                    oCampos.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                End Sub
        ' Runs inside the double click above. It hands the editor to the test's action, then
        ' closes it, so control returns to the fields window handler.
        s.Acoes("DIC_CampoEdita") = Sub(f)
                                        Dim oEd As DIC_CampoEdita = DirectCast(f, DIC_CampoEdita)
                                        pAcao(oEd)
                                        oEd.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                    End Sub
        s.Entra()
        ' The menu item opens the table list. The row click then sets the chosen table, and
        ' cmdEstrutura opens the fields window that triggers the handlers above in order.
        s.MDI.mnuDicOpc_000.PerformClick()
        Dim oTabs As DIC_Tabelas = Global.ElriDor.My.MyProject.Forms.DIC_Tabelas
        oTabs.grTab.Row = pLinha
        oTabs.grTab.Col = 0
        DicionarioTests.Clica(oTabs.grTab)
        oTabs.cmdEstrutura.PerformClick()
    End Sub

    <Fact>
    Public Sub EdicaoDeCampo_GravaTamanhoDeLayoutFracionarioComVirgulaDecimal()
        ' A machine set to Brazilian Portuguese; the value field of FICHAFINANC_HEADER gets 14 positions, 2 decimals.
        Dim oCultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' Under pt-BR the decimal separator is a comma, yet the typed text uses a dot. The stored
        ' size must still come out as 14.2.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Try
            Using s As New Sessao()
                EditaCampo(s, 3, 3, Sub(oEd)
                                        Assert.Equal("ffhValorLiquido", oEd.txNomeCampo.Text)
                                        oEd.txTamLayOut.Text = "14.2"
                                        oEd.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                                    End Sub)
                ' No message box may have appeared during the save.
                Assert.Empty(s.Mensagens)
            End Using
            Assert.Equal(14.2D, CDec(Sessao.Valor("SELECT cmpTamLayOut FROM DCN_CAMPO WHERE cmpTabNome = 'FICHAFINANC_HEADER' AND cmpNome = 'ffhValorLiquido'")))
            ' a field that points at no table keeps Null there, as the seeded ones do
            Assert.IsType(Of DBNull)(Sessao.Valor("SELECT cmpTabChvEstrang FROM DCN_CAMPO WHERE cmpTabNome = 'FICHAFINANC_HEADER' AND cmpNome = 'ffhValorLiquido'"))
        Finally
            ' The culture is restored first. The field's size and foreign table, and the table's
            ' record size, which the structure window rewrites, go back to 14, NULL and 20.
            Thread.CurrentThread.CurrentCulture = oCultura
            Sessao.Executa("UPDATE DCN_CAMPO SET cmpTamLayOut = 14, cmpTabChvEstrang = NULL WHERE cmpTabNome = 'FICHAFINANC_HEADER' AND cmpNome = 'ffhValorLiquido'")
            Sessao.Executa("UPDATE DCN_TABELA SET tabTamRegistro = 20 WHERE tabNome = 'FICHAFINANC_HEADER'")
        End Try
    End Sub

    <Fact>
    Public Sub EdicaoDeCampo_F2NaTabelaEstrangeiraListaOsCamposDasOutrasTabelas()
        Dim vItens As New List(Of String)
        Try
            Using s As New Sessao()
                ' FILIAL's filCodEmpresa points at EMPRESA
                EditaCampo(s, 4, 1, Sub(oEd)
                                        Assert.Equal("EMPRESA", oEd.txTabChEst.Text)
                                        ' F2 is delivered through the protected OnKeyDown, as a
                                        ' key press on the foreign table box would be.
                                        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oEd.txTabChEst, {New KeyEventArgs(Keys.F2)})
                                        ' The list is copied while the editor is still open,
                                        ' because the handler closes it right after.
                                        vItens.AddRange(Enumerable.Range(0, oEd.cbTabs.ListCount).Select(Function(i) oEd.cbTabs.get_List(i)))
                                    End Sub)
                Assert.Empty(s.Mensagens)
            End Using
            Assert.Contains("EMPRESA.empCodEmpresa", vItens)
            ' The field's own table, FILIAL, must not offer its own fields.
            Assert.DoesNotContain(vItens, Function(x) x.StartsWith("FILIAL."))
        Finally
            ' Opening FILIAL's structure rewrites its record size, so it is set back to 220.
            Sessao.Executa("UPDATE DCN_TABELA SET tabTamRegistro = 220 WHERE tabNome = 'FILIAL'")
        End Try
    End Sub

    <Fact>
    Public Sub CalculoDeVolumes_IgnoraUmaClasseSemTamanhoDeRegistro()
        ' a temporary table (class 6) entered without record size: its class sum is Null
        Sessao.Executa("INSERT INTO DCN_TABELA (tabNome, tabDescricao, tabClasse, tabOcorrencias, tabTamRegistro, tabTipo, tabFatorIndividual, tabDono) VALUES ('TMP_TESTE', 'Temporária', 6, 10, NULL, 0, 1, 0)")
        ' The temporary row has a NULL record size, so its class sum is NULL.
        Try
            Using s As New Sessao()
                s.Entra()
                s.MDI.mnuDicOpc_005.PerformClick()
                Dim oVol As DIC_CalculaVolumes = Global.ElriDor.My.MyProject.Forms.DIC_CalculaVolumes
                ' These are the same figures as in
                ' DicionarioTests.CalculoDeVolumes_SomaAsTabelasAtuaisPorClasse, so the NULL-sized
                ' class has added nothing and raised no message.
                Assert.Equal(VBLibrary.VB6Methods.Format6(6640 / 1024, "#,##0.00"), oVol.lblCadGeral.Caption)
                Assert.Equal(VBLibrary.VB6Methods.Format6((240000 - 7508) / 1024, "#,##0.00"), oVol.lblCadInd.Caption)
                Assert.Equal(VBLibrary.VB6Methods.Format6(7.332, "#,##0.00"), oVol.lblIndivMes.Caption)
                Assert.Empty(s.Mensagens)
            End Using
        Finally
            Sessao.Executa("DELETE FROM DCN_TABELA WHERE tabNome = 'TMP_TESTE'")
        End Try
    End Sub

    <Fact>
    Public Sub Exclusor_BuscaPorNomeListaAPessoa()
        ' Creates the person that the search below must find. It is removed again at 372.
        UtilitariosTests.CriaAprendiz()
        Try
            Using s As New Sessao()
                UtilitariosTests.EntraNaEmpresa01(s)
                s.MDI.mnuToolOpc_006.PerformClick()
                Dim oPes As EXC_PessAcesso = Global.ElriDor.My.MyProject.Forms.EXC_PessAcesso
                ' Picks the first entry of the person-type list whose text starts with "AP-".
                oPes.cbTpPess.ListIndex = Enumerable.Range(0, oPes.cbTpPess.ListCount).First(Function(i) oPes.cbTpPess.get_List(i).StartsWith("AP-"))
                ' Choosing the type lists the people by number. Clearing here leaves only messages
                ' from the name search.
                s.Mensagens.Clear()
                ' the name tab, after the list by number was shown
                oPes.SSTab1.Tab = 2
                oPes.txArgumento.Text = "JOAO"
                oPes.cmdBuscaNome.PerformClick()
                Assert.Empty(s.Mensagens)
                ' The node keyed "P501" is the person with number 501.
                Assert.Equal("501 - JOAO DA SILVA APRENDIZ", oPes.LWMatr.Nodes.Item("P501").Text)
            End Using
        Finally
            UtilitariosTests.ApagaAprendiz()
        End Try
    End Sub

End Class
