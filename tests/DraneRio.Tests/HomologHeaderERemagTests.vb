Imports DraneRio
Imports Xunit

''' <summary>
''' The HomologNet header and the SEFIP (REMAG) data classes: an update after a
''' load keeps the header's inscriptions, the worker-lotação row is updated and its tomador read
''' back, and a log row survives a save whose insert fails. Each test works on rows of person 99035
''' that it inserts and removes.
''' </summary>
<Collection("DraneRio")>
Public Class HomologHeaderERemagTests

    ' o77HomologHeader.sMoveDados: a header loaded by MontaSet and saved in update mode keeps its
    ' employer and tomador inscriptions.
    <Fact>
    Public Sub HomologHeader_CarregaESalvaAlteracao_MantemInscricoes()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Sessao.Executa("INSERT INTO HOMOLOG_HEADER (CodEmpresa, CodPessoa, Competencia, TipoRescisao, NroFilial, NomeColaborador, " &
                           "TpInscrEmpr, InscrEmpr, TpInscrTom, InscrTom, NroDiasAviso) VALUES " &
                           "('01', 99035, 202403, 1, 1, 'TST HEADER', 1, '12345678000190', 2, '98765432000110', 30)")
            Try
                Dim o As New o77HomologHeader With {.BDConexao = CR77LibLogin.HSIS.BDConexao, .BDClasse = CR77LibLogin.HSIS.BDClasse,
                                                    .CodEmpresa = "01", .CodPessoa = 99035, .Competencia = 202403, .TipoRescisao = 1}
                o.MontaSet()
                Assert.Equal(0, CInt(o.Retorno))
                Assert.True(o.BuscaChave())
                o.NomeColaborador = "TST HEADER ALTERADO"
                o.Salva(2)
                Assert.Equal(0, CInt(o.Retorno))

                Assert.Equal("TST HEADER ALTERADO|1|12345678000190|2|98765432000110",
                             Painel2Tests.Sql("SELECT NomeColaborador || '|' || TpInscrEmpr || '|' || InscrEmpr || '|' || TpInscrTom || '|' || InscrTom " &
                                   "FROM HOMOLOG_HEADER WHERE CodEmpresa = '01' AND CodPessoa = 99035"))
            Finally
                Sessao.Executa("DELETE FROM HOMOLOG_HEADER WHERE CodEmpresa = '01' AND CodPessoa = 99035")
            End Try
        End Using
    End Sub

    ' o77RemagTrabLotac.Salva: a row found by BuscaChave and saved in update mode gets the new
    ' tomador inscription.
    <Fact>
    Public Sub RemagTrabLotac_SalvaAlteracao_GravaInscricaoDoTomador()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Sessao.Executa("INSERT INTO REMAG_TRAB_LOTAC (rtlCodEmpresa, rtlCodPessoa, rtlNroFilial, rtlCodLotacao, rtlInscrTom) " &
                           "VALUES ('01', 99035, 1, 'TST', '11111111111111')")
            Try
                Dim o As New o77RemagTrabLotac With {.BDConexao = CR77LibLogin.HSIS.BDConexao, .BDClasse = CR77LibLogin.HSIS.BDClasse,
                                                     .CodEmpresa = "01", .CodPessoa = 99035, .NroFilial = 1, .CodLotacao = "TST"}
                Assert.True(o.BuscaChave())
                o.InscrTom = "22222222222222"
                o.Salva(2)
                Assert.Equal(0, CInt(o.Retorno))

                Assert.Equal("22222222222222", Painel2Tests.Sql("SELECT rtlInscrTom FROM REMAG_TRAB_LOTAC WHERE rtlCodPessoa = 99035"))
            Finally
                Sessao.Executa("DELETE FROM REMAG_TRAB_LOTAC WHERE rtlCodPessoa = 99035")
            End Try
        End Using
    End Sub

    ' o77RemagTrabLotac.sMoveDados: MontaSet reads the tomador inscription, so saving the loaded row
    ' writes back what it held and not an earlier value.
    <Fact>
    Public Sub RemagTrabLotac_CarregaESalva_MantemInscricaoDoTomador()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Sessao.Executa("INSERT INTO REMAG_TRAB_LOTAC (rtlCodEmpresa, rtlCodPessoa, rtlNroFilial, rtlCodLotacao, rtlInscrTom) " &
                           "VALUES ('01', 99035, 1, 'TST', '11111111111111')")
            Try
                Dim o As New o77RemagTrabLotac With {.BDConexao = CR77LibLogin.HSIS.BDConexao, .BDClasse = CR77LibLogin.HSIS.BDClasse,
                                                     .CodEmpresa = "01", .CodPessoa = 99035, .NroFilial = 1, .CodLotacao = "TST",
                                                     .InscrTom = "99999999999999"}
                o.MontaSet()
                Assert.Equal(0, CInt(o.Retorno))
                Assert.Equal("11111111111111", o.InscrTom)
                Assert.True(o.BuscaChave())
                o.Salva(2)
                Assert.Equal(0, CInt(o.Retorno))

                Assert.Equal("11111111111111", Painel2Tests.Sql("SELECT rtlInscrTom FROM REMAG_TRAB_LOTAC WHERE rtlCodPessoa = 99035"))
            Finally
                Sessao.Executa("DELETE FROM REMAG_TRAB_LOTAC WHERE rtlCodPessoa = 99035")
            End Try
        End Using
    End Sub

    ' oRemagLog.Salva: a save whose insert fails (an admission date that does not exist) leaves the
    ' period's earlier log row in place.
    <Fact>
    Public Sub RemagLog_SalvaComInsertQueFalha_MantemOLogAnterior()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Sessao.Executa("INSERT INTO REMAG_LOG (rmlCodPessoa, rmlDataCompet, rmlNomeColab, rmlDtAdmissao) " &
                           "VALUES (99035, 202403, 'TST ANTIGO', DATE '2020-01-02')")
            Try
                Dim o As New oRemagLog With {.BD = CR77LibLogin.HSIS.BDConexao, .TipoBanco = CR77LibLogin.HSIS.BDClasse,
                                             .CodPessoa = 99035, .DataCompet = 202403}
                o.MontaSet()
                Assert.Equal(0, CInt(o.Retorno))
                o.NomeColab = "TST NOVO"
                o.DtAdmissao = "31/02/2024"
                o.Salva()
                Assert.Equal(2, CInt(o.Retorno))

                Assert.Equal("TST ANTIGO", Painel2Tests.Sql("SELECT COALESCE(string_agg(rmlNomeColab, '|'), '(nenhum)') FROM REMAG_LOG WHERE rmlCodPessoa = 99035"))
            Finally
                Sessao.Executa("DELETE FROM REMAG_LOG WHERE rmlCodPessoa = 99035")
            End Try
        End Using
    End Sub

End Class
