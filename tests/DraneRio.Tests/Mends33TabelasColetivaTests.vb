Imports System.Reflection
Imports DraneRio
Imports Xunit

''' <summary>
''' Issue 33's mends of the eSocial table classes (S-1005 … S-1040, S-1070): the collective
''' alteration of a generation (option "Coletiva" of each table screen) loads every event with
''' MontaSetID and saves it again as a new event with Salva(1), so MontaSetID must leave the found
''' row's key as absent.
''' </summary>
<Collection("DraneRio")>
Public Class Mends33TabelasColetivaTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    Private Shared Function Sql(pSql As String) As Object
        Dim rs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        Return If(rs.EOF, Nothing, rs.Fields(0).Value)
    End Function

    Private Shared Sub Barra(f As Form, pBotao As CRToolBar80.crEnumTBBotoes)
        CType(f.Controls.Find("CRTBAR1", True)(0), CRToolBar80.CRTBAR).CR_ClicaBotao(pBotao)
        Application.DoEvents()
    End Sub

    ' The user's click on row pLinha of grid pGrid, in its first data column shown (as Painel2Tests does).
    Private Shared Sub Clique(f As Form, pGrid As String, pLinha As Integer)
        Dim g As VBLibrary.VB6MSFlexGrid = CType(f.Controls.Find(pGrid, True)(0), VBLibrary.VB6MSFlexGrid)
        Dim bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim Pos = Function(m As String, i As Integer) CType(g.GetType().GetMethod(m, bf).Invoke(g, Nothing), List(Of KeyValuePair(Of Integer, Integer))).First(Function(kv) kv.Key = i OrElse (i < 0 AndAlso kv.Key >= g.FixedCols)).Value
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, Pos("ShownCols", -1) + 2, Pos("ShownRows", pLinha) + 2, 0)
        For Each m As String In {"OnMouseDown", "OnMouseUp", "OnClick"}
            g.GetType().GetMethod(m, bf).Invoke(g, {If(m.StartsWith("OnMouse"), e, EventArgs.Empty)})
        Next
        Application.DoEvents()
    End Sub

    ' The generation just updated is edited collectively with operation A: each of its events is
    ' copied into a new generation of today with Operacao A.
    <Theory>
    <InlineData(1, "f77ESOS1005TabEstabelecimentos", "ESO_S1005_TAB_ESTABELECIMENTO")>
    <InlineData(2, "f77ESOS1010TabRubricas", "ESO_S1010_TAB_RUBRICA")>
    <InlineData(3, "f77ESOS1020TabLotacoes", "ESO_S1020_TAB_LOTACAO")>
    <InlineData(4, "f77ESOS1030TabCargos", "ESO_S1030_TAB_CARGO")>
    <InlineData(6, "f77ESOS1040TabFuncaoCC", "ESO_S1040_TAB_FUNCAOCC")>
    <InlineData(9, "f77ESOS1070TabProcessos", "ESO_S1070_TAB_PROCESSO")>
    Public Sub AlteracaoColetiva_CopiaCadaEventoDaGeracao(pItem As Short, pForm As String, pTabela As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, pItem, pForm)
            Dim sHora As String = TabelasESocialTests.Hora(f)
            ' rows of operation A of today that another test left are kept out
            Dim sAntes As String = "" & Sql("SELECT string_agg(idEvento, ',') FROM " & pTabela & " WHERE Operacao = 'A' AND DataGeracao = CURRENT_DATE")
            Dim sNovos As String = " FROM " & pTabela & " WHERE Operacao = 'A' AND DataGeracao = CURRENT_DATE AND idEvento <> ALL (string_to_array('" & sAntes & "', ','))"
            Try
                Dim nGeracao As Integer = CInt(Sql("SELECT COUNT(*) FROM " & pTabela & " WHERE DataGeracao = CURRENT_DATE AND HoraGeracao = '" & sHora & "'"))
                Assert.True(nGeracao > 0)
                ' its first event clicked, edited: operation A, option Coletiva
                Clique(f, "GridHeader", 1)
                Barra(f, CRToolBar80.crEnumTBBotoes.crEDITA)
                Dim o As Object = f
                Assert.Equal(sHora, o.txCampo(1).Text)
                o.txCampo(5).Text = "A"
                o.optAlteracao(1).Value = True
                Barra(f, CRToolBar80.crEnumTBBotoes.crSALVA)
                Assert.True(nGeracao = CInt(Sql("SELECT COUNT(*)" & sNovos)), String.Join(" | ", d.Mensagens))
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE" & sNovos)
            End Try
        End Using
    End Sub

End Class
