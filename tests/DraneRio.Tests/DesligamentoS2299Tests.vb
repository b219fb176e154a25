Imports DraneRio
Imports Xunit

''' <summary>
''' The S-2299 dismissal data classes (o77EsoS2299Rem*): a row of
''' ESO_S2299_REMUN of 04/2026 that the test writes, loads with MontaSet as the screen's grid click
''' does and saves again with Salva(2) as the screen's SALVA does. Each test removes its row.
''' </summary>
<Collection("DraneRio")>
Public Class DesligamentoS2299Tests

    Private Const CHAVE As String = "TSTS2299"

    ''' <summary>The test's row (intermittent work days pDias, consignment flag pIdConsig) loaded by MontaSet.</summary>
    Private Shared Function Carrega(pDias As Integer, pIdConsig As String) As o77EsoS2299Rem
        Sessao.Executa("INSERT INTO ESO_S2299_REMUN (DataGeracao, HoraGeracao, CodEmpresa, Competencia, NroFilial, chvIdentificacao, " &
                       "cpfTrab, Exportado, tpAmb, idConsig, infQtdDiasTrabInterm) VALUES " &
                       "(DATE '2026-04-30', '23:59:35', '01', 202604, 1, ?, '32165498791', 'N', 2, ?, ?)", CHAVE, pIdConsig, pDias)
        Dim o As New o77EsoS2299Rem
        o.BDConexao = CR77LibLogin.HSIS.BDConexao
        o.BDClasse = CR77LibLogin.HSIS.BDClasse
        o.DataGeracao = "30/04/2026"
        o.HoraGeracao = "23:59:35"
        o.CodEmpresa = "01"
        o.Competencia = 202604
        o.chvIdentificacao = CHAVE
        o.TotalSet = False
        o.MontaSet()
        Assert.Equal(0, CInt(o.Retorno))
        Return o
    End Function

    ' o77EsoS2299Rem: the screen's SALVA (only Exportado changed) keeps the intermittent work days
    ' that MontaSet loaded, instead of writing 0 over them.
    <Fact>
    Public Sub S2299Rem_SalvaAlteracao_MantemDiasDeTrabalhoIntermitente()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                Dim o As o77EsoS2299Rem = Carrega(7, "N")
                o.BuscaChave()
                o.Exportado = "S"
                o.Salva(2)
                Assert.Equal(0, CInt(o.Retorno))
                Assert.Equal("S", CStr(Painel2Tests.Sql("SELECT Exportado FROM ESO_S2299_REMUN WHERE chvIdentificacao = '" & CHAVE & "'")))
                Assert.Equal(7, CInt(Painel2Tests.Sql("SELECT infQtdDiasTrabInterm FROM ESO_S2299_REMUN WHERE chvIdentificacao = '" & CHAVE & "'")))
            Finally
                Sessao.Executa("DELETE FROM ESO_S2299_REMUN WHERE chvIdentificacao = ?", CHAVE)
            End Try
        End Using
    End Sub

    ' o77EsoS2299Rem: a changed consignment flag (idConsig) reaches the row on Salva(2).
    <Fact>
    Public Sub S2299Rem_SalvaAlteracao_GravaIdConsig()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                Dim o As o77EsoS2299Rem = Carrega(0, "N")
                o.BuscaChave()
                o.idConsig = "S"
                o.Salva(2)
                Assert.Equal(0, CInt(o.Retorno))
                Assert.Equal("S", CStr(Painel2Tests.Sql("SELECT idConsig FROM ESO_S2299_REMUN WHERE chvIdentificacao = '" & CHAVE & "'")))
            Finally
                Sessao.Executa("DELETE FROM ESO_S2299_REMUN WHERE chvIdentificacao = ?", CHAVE)
            End Try
        End Using
    End Sub

End Class
