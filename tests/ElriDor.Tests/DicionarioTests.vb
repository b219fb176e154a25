' Tests of the dictionary screens: the table list and a table's field structure, inserting a
' report with code validation, and the storage volume totals. Screens are opened from the menu and
' read through their default My.Forms instances. Handlers in s.Acoes work windows opened modally.
' Clica raises the protected OnClick through reflection, so a grid selection runs the same
' handlers as a mouse click.
Imports System.Reflection
Imports ElriDor
Imports Xunit

Public Class DicionarioTests

    Friend Shared Sub Clica(pControle As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pControle, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Tabelas_ListaAsTabelasEOsCamposDaEscolhida()
        Using s As New Sessao()
            Dim vCampos As New List(Of String)
            Dim sRegistro As String = ""
            ' Reads field rows from 1, past the header, up to the first empty name cell. Name,
            ' type and size come from columns 4, 5 and 6.
            s.Acoes("DIC_Campos") = Sub(f)
                                        Dim oCampos As DIC_Campos = DirectCast(f, DIC_Campos)
                                        For i As Integer = 1 To oCampos.grid1.Rows - 1
                                            If oCampos.grid1.TextMatrix(i, 0) = "" Then Exit For
                                            vCampos.Add(oCampos.grid1.TextMatrix(i, 4) & ":" & oCampos.grid1.TextMatrix(i, 5) & ":" & oCampos.grid1.TextMatrix(i, 6))
                                        Next
                                        sRegistro = oCampos.lblReg.Caption
                                        oCampos.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                    End Sub
            s.Entra()
            s.MDI.mnuDicOpc_000.PerformClick()
            Dim oTabs As DIC_Tabelas = Global.ElriDor.My.MyProject.Forms.DIC_Tabelas
            ' Grid rows 1 to 7 must list these seven tables in this order, with row 7 marked
            ' obsolete.
            Assert.Equal({"DCN_RELATORIO", "EMPRESA", "FICHAFINANC_HEADER", "FILIAL", "LOTACAO", "SIS_USUARIO", "TABELA_ANTIGA"},
                         Enumerable.Range(1, 7).Select(Function(i) oTabs.grTab.TextMatrix(i, 0)))
            Assert.Equal("Obsoleta", oTabs.grTab.TextMatrix(7, 3))
            Assert.Equal("Cadastro Geral", oTabs.grTab.TextMatrix(2, 2))

            oTabs.grTab.Row = 4
            oTabs.grTab.Col = 0
            ' The click is what stores the chosen table in CRLibDicion.gvNomeTabela, the table the
            ' structure window opens.
            Clica(oTabs.grTab)
            Assert.Equal("FILIAL", CRLibDicion.gvNomeTabela)
            oTabs.cmdEstrutura.PerformClick()

            ' The sizes 10 + 5 + 60 + 40 add up to 115, the record size the window shows.
            Assert.Equal({"filCodEmpresa:CHAR:10", "filNroFilial:INT:5", "filNomeFilial:CHAR:60", "filEndCidade:CHAR:40"}, vCampos)
            Assert.Equal("115", sRegistro)
            ' closing the fields window records the record size in the dictionary
            Assert.Equal(115, CInt(Sessao.Valor("SELECT tabTamRegistro FROM DCN_TABELA WHERE tabNome = 'FILIAL'")))
            Assert.Empty(s.Mensagens)
        End Using
        ' Puts back the 220 record size that closing the fields window replaced with 115.
        Sessao.Executa("UPDATE DCN_TABELA SET tabTamRegistro = 220 WHERE tabNome = 'FILIAL'")
    End Sub

    <Fact>
    Public Sub ListaDeRelatorios_IncluiERegravaUmRelatorio()
        ' Removes any row left by an earlier run, so the insert below starts from nothing.
        Sessao.Executa("DELETE FROM DCN_RELATORIO WHERE relCodigo = 'RDTEST'")
        Using s As New Sessao()
            s.Entra()
            s.MDI.mnuDicOpc_004.PerformClick()
            Dim oRel As DIC_ListaRelatorios = Global.ElriDor.My.MyProject.Forms.DIC_ListaRelatorios
            oRel.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crINCLUI)
            oRel.txCodigo.Text = "RDTES"
            oRel.txDescricao.Text = "Relatório de teste"
            oRel.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
            ' A five-character code is refused with this message, and nothing is written.
            Assert.Equal({"Código do Relatório deve ter 6 caracteres!"}, s.Mensagens)
            ' LIKE 'RDTES%' would also catch a row stored under the rejected code.
            Assert.Null(Sessao.Valor("SELECT relDescricao FROM DCN_RELATORIO WHERE relCodigo LIKE 'RDTES%'"))

            oRel.txCodigo.Text = "RDTEST"
            oRel.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
            Assert.Equal("Relatório de teste", Sessao.Valor("SELECT relDescricao FROM DCN_RELATORIO WHERE relCodigo = 'RDTEST'"))
            ' The type 'G' is stored although the test never set it.
            Assert.Equal("G", Sessao.Valor("SELECT relTipo FROM DCN_RELATORIO WHERE relCodigo = 'RDTEST'"))
            Assert.Contains("RDTEST", Enumerable.Range(1, oRel.grREL.Rows - 1).Select(Function(i) oRel.grREL.TextMatrix(i, 0)))
        End Using
        Sessao.Executa("DELETE FROM DCN_RELATORIO WHERE relCodigo = 'RDTEST'")
    End Sub

    <Fact>
    Public Sub CalculoDeVolumes_SomaAsTabelasAtuaisPorClasse()
        Using s As New Sessao()
            s.Entra()
            s.MDI.mnuDicOpc_005.PerformClick()
            Dim oVol As DIC_CalculaVolumes = Global.ElriDor.My.MyProject.Forms.DIC_CalculaVolumes
            ' 6640 bytes of registers; (240000 - 7508) bytes of individual storage; in KB
            Assert.Equal(VBLibrary.VB6Methods.Format6(6640 / 1024, "#,##0.00"), oVol.lblCadGeral.Caption)
            Assert.Equal(VBLibrary.VB6Methods.Format6((240000 - 7508) / 1024, "#,##0.00"), oVol.lblCadInd.Caption)
            ' The total is the sum of the general register, the individual storage and the 7.332
            ' per month shown separately.
            Assert.Equal(VBLibrary.VB6Methods.Format6(6640 / 1024 + (240000 - 7508) / 1024 + 7.332, "#,##0.00"), oVol.lblTotal.Caption)
            Assert.Empty(s.Mensagens)
        End Using
    End Sub

End Class
