Imports DraneRio
Imports Xunit

''' <summary>
''' The eSocial table classes (S-1005 … S-1040, S-1060, S-1070):
''' the collective alteration of a generation (option "Coletiva" of each table screen) loads every
''' event with MontaSetID and saves it again as a new event with Salva(1), so MontaSetID must leave
''' the found row's key as absent.
''' </summary>
<Collection("DraneRio")>
Public Class AlteracaoColetivaTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ' The generation just updated is edited collectively with operation A: each of its events is
    ' copied into a new generation of today with Operacao A.
    <Theory>
    <InlineData(1, "f77ESOS1005TabEstabelecimentos", "ESO_S1005_TAB_ESTABELECIMENTO")>
    <InlineData(2, "f77ESOS1010TabRubricas", "ESO_S1010_TAB_RUBRICA")>
    <InlineData(3, "f77ESOS1020TabLotacoes", "ESO_S1020_TAB_LOTACAO")>
    <InlineData(4, "f77ESOS1030TabCargos", "ESO_S1030_TAB_CARGO")>
    <InlineData(6, "f77ESOS1040TabFuncaoCC", "ESO_S1040_TAB_FUNCAOCC")>
    <InlineData(8, "f77ESOS1060AmbTrabalho", "ESO_S1060_TAB_AMB_TRABALHO")>
    <InlineData(9, "f77ESOS1070TabProcessos", "ESO_S1070_TAB_PROCESSO")>
    Public Sub AlteracaoColetiva_CopiaCadaEventoDaGeracao(pItem As Short, pForm As String, pTabela As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, pItem, pForm)
            Dim sHora As String = TabelasESocialTests.Hora(f)
            ' rows of operation A of today that another test left are kept out
            Dim sAntes As String = "" & Painel2Tests.Sql("SELECT string_agg(idEvento, ',') FROM " & pTabela & " WHERE Operacao = 'A' AND DataGeracao = CURRENT_DATE")
            Dim sNovos As String = " FROM " & pTabela & " WHERE Operacao = 'A' AND DataGeracao = CURRENT_DATE AND idEvento <> ALL (string_to_array('" & sAntes & "', ','))"
            Try
                Dim nGeracao As Integer = CInt(Painel2Tests.Sql("SELECT COUNT(*) FROM " & pTabela & " WHERE DataGeracao = CURRENT_DATE AND HoraGeracao = '" & sHora & "'"))
                Assert.True(nGeracao > 0)
                ' its first event clicked, edited: operation A, option Coletiva
                Painel2Tests.Clique(f, "GridHeader", 1)
                Painel2Tests.Barra(f, CRToolBar80.crEnumTBBotoes.crEDITA)
                Dim o As Object = f
                Assert.Equal(sHora, o.txCampo(1).Text)
                o.txCampo(5).Text = "A"
                o.optAlteracao(1).Value = True
                Painel2Tests.Barra(f, CRToolBar80.crEnumTBBotoes.crSALVA)
                Assert.True(nGeracao = CInt(Painel2Tests.Sql("SELECT COUNT(*)" & sNovos)), String.Join(" | ", d.Mensagens))
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE" & sNovos)
            End Try
        End Using
    End Sub

End Class
