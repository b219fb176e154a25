' Drives the S-1070 and S-1080 table screens through a SUPERVISOR session, reading grid cells and
' the shared database connection to check results. Both deletion tests select grid row 1 and click
' the grid. They then press Edit on the CRTBAR1 toolbar, set the session's answer to Yes, press
' Delete and pump messages, in that order. The third test removes company parameter sequence 1 of
' company '01' and opens each screen from the eSocial tables menu. It clicks the update button and
' expects a message and no progress form, and its Finally puts the parameter back.
Imports DraneRio
Imports Xunit

''' <summary>
''' The S-1070 (processes) and S-1080 (port operators) table screens: the single
''' delete of a chosen row, and an update stopped for want of company parameter 1.
''' </summary>
<Collection("DraneRio")>
Public Class ProcessosEOperadoresPortuariosTests

    ''' <summary>
    ''' Returns the first field of the first row the query yields; here it only reads COUNT(*)
    ''' results, which the callers pass through CInt.
    ''' </summary>
    Private Shared Function Valor(pSql As String) As Object
        Return CR77LibLogin.HSIS.BDConexao.Execute(pSql).Fields(0).Value
    End Function

    <Fact>
    Public Sub S1070_ExcluiSoALinhaEscolhida()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, 9, "f77ESOS1070TabProcessos")
            ' Find with True also searches nested containers; indexing the result with (0) throws
            ' if no control has that name, so a renamed grid fails here.
            Dim gr = CType(f.Controls.Find("GridHeader", True)(0), VBLibrary.VB6MSFlexGrid)
            gr.Row = 1
            ' Row and RowSel both set to 1 make the selection cover that one row only.
            gr.RowSel = 1
            Dim sHora As String = gr.TextMatrix(1, 1)
            ' Columns 1 and 35 give the generation time and process identifier that build the
            ' database key below.
            Dim sProc As String = gr.TextMatrix(1, 35)
            Assert.NotEqual("", sProc)
            Dim sLinha As String = "FROM ESO_S1070_TAB_PROCESSO WHERE HoraGeracao = '" & sHora & "' AND IdentProcesso = '" & sProc & "'"
            ' The key must match exactly one row before the delete, so the later count of zero
            ' shows that this row went, not that the key never matched.
            Assert.Equal(1, CInt(Valor("SELECT COUNT(*) " & sLinha)))
            ' the row chosen, edited (a single event, not the generation), deleted with Yes
            TabelasESocialTests.Clica(f, "GridHeader")
            Dim oBarra = CType(f.Controls.Find("CRTBAR1", True)(0), CRToolBar80.CRTBAR)
            oBarra.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEDITA)
            ' Resposta is set before Delete is pressed so that the confirmation the delete asks
            ' for is answered Yes.
            d.Resposta = DialogResult.Yes
            oBarra.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEXCLUI)
            ' DoEvents runs pending window messages before the database is read.
            Application.DoEvents()
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) " & sLinha)))
        End Using
    End Sub

    <Fact>
    Public Sub S1080_ExcluiAUnicaLinha_DesabilitaAExportacao()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, 10, "f77ESOS1080TabOperPortuarios")
            Dim gr = CType(f.Controls.Find("GridHeader", True)(0), VBLibrary.VB6MSFlexGrid)
            Dim cmd As Control = f.Controls.Find("cmdExportacao", True)(0)
            Assert.True(cmd.Enabled)
            ' An empty first cell in row 2 means the generation holds only row 1, so deleting it
            ' leaves nothing to export.
            Assert.Equal("", gr.TextMatrix(2, 0))
            ' the generation's only row chosen, edited and deleted: the search that follows finds none
            gr.Row = 1
            gr.RowSel = 1
            TabelasESocialTests.Clica(f, "GridHeader")
            Dim oBarra = CType(f.Controls.Find("CRTBAR1", True)(0), CRToolBar80.CRTBAR)
            oBarra.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEDITA)
            d.Resposta = DialogResult.Yes
            oBarra.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEXCLUI)
            Application.DoEvents()
            Assert.Equal("", gr.TextMatrix(1, 0))
            ' With no rows left, the export button must turn off.
            Assert.False(cmd.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Atualizacao_SemFilialDoEmpregador_FechaOProgresso()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Try
                ' Without this parameter the update must stop before it starts its work.
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_EMPRESA WHERE parEmpCodEmpresa = '01' AND parEmpNroSequencial = 1")
                For Each sForm As String In {"f77ESOS1070TabProcessos", "f77ESOS1080TabOperPortuarios"}
                    ' The menu index follows the form: 9 for processes, 10 for port operators, as
                    ' in the deletion tests.
                    Sessao.Menu(mdi, "mnueSocTabelas", If(sForm = "f77ESOS1070TabProcessos", 9S, 10S))
                    Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = sForm)
                    ' Messages are cleared per form so the Contains below only sees what this
                    ' click raised.
                    d.Mensagens.Clear()
                    TabelasESocialTests.Clica(f, "cmdAtualizacao")
                    Assert.Contains(d.Mensagens, Function(m) m.StartsWith("Defina a filial matriz/empregador"))
                    ' The progress form must not stay open once the update has stopped.
                    Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(x) x.GetType().Name = "FrmProgresso")
                    f.Close()
                Next
            Finally
                ' ON CONFLICT DO NOTHING keeps the restore from failing when a conflicting row is
                ' still there.
                CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO PARAMETRO_ESOCIAL_EMPRESA (parEmpCodEmpresa, parEmpNroSequencial, parEmpNomeParametro, " &
                    "parEmpConteudoParam) VALUES ('01', 1, 'Filial do empregador', '1') ON CONFLICT DO NOTHING")
            End Try
        End Using
    End Sub

End Class
