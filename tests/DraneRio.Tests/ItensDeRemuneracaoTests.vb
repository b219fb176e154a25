Imports DraneRio
Imports Xunit

''' <summary>
''' The S-1200 remuneration data classes (o77EsoS1200Rem*), on the session's
''' own connection (database kind 3).
''' </summary>
<Collection("DraneRio")>
Public Class ItensDeRemuneracaoTests

    ' o77EsoS1200RemRecIt.SalvaDireto, as the S-1200 generation calls it for each rubric: the
    ' convention codes of the item are stored with it.
    <Fact>
    Public Sub S1200Itens_SalvaDireto_GravaOsCodigosDeConvencao()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                Dim o As New o77EsoS1200RemRecIt
                With o
                    .BDConexao = CR77LibLogin.HSIS.BDConexao
                    .BDClasse = CR77LibLogin.HSIS.BDClasse
                    .DataGeracao = "20/11/2026"
                    .HoraGeracao = "23:35:35"
                    .CodEmpresa = "01"
                    .Competencia = 202611
                    .cpfTrab = "TSTTESTE"
                    .ideRecPgto = "1"
                    .CodPessoa = 1
                    .codRubr = "0001"
                    .ideTabRubr = "HUMARUBR"
                    .vrRubr = 100
                    .codConv0 = "CCT2026"
                    .codConv9 = "ACT2026"
                    .SalvaDireto(1)
                    .SalvaDireto(9)
                    Assert.Equal(0, CInt(.Retorno))
                End With
                Dim rs As ADODB.Recordset = Sessao.Executa("SELECT codConv0, codConv9, vrRubr FROM ESO_S1200_REMUN_REC_ITENS WHERE cpfTrab = 'TSTTESTE'")
                Assert.Equal("CCT2026", "" & rs.Fields(0).Value)
                Assert.Equal("ACT2026", "" & rs.Fields(1).Value)
                Assert.Equal(100D, CDec(rs.Fields(2).Value))
            Finally
                Sessao.Executa("DELETE FROM ESO_S1200_REMUN_REC_ITENS WHERE cpfTrab = 'TSTTESTE'")
            End Try
        End Using
    End Sub

End Class
