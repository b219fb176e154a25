' Tests the Exclui method of three eSocial data classes against rows that the tests insert
' directly into the staging tables. Each test writes rows that carry only the shared key columns,
' or the key plus the previous-period fields. It then sets the same key on a data object wired to
' the login's connection, calls Exclui, and reads Retorno and the row counts back through Conta.
' The key constants tie every inserted, counted and deleted row to one generation, competence and
' CPF. Each Finally removes what its test inserted from every table it touched.
Imports DraneRio
Imports Xunit

''' <summary>
''' The periodic events' data classes (S-1207, S-1210): the deletion of a
''' worker's event not yet exported, on rows of a generation of 15/01/2026 09:35:00 that each
''' test writes and removes.
''' </summary>
<Collection("DraneRio")>
Public Class ExclusaoDeBeneficiosEPagamentosTests

    ''' <summary>
    ''' The WHERE clause shared by Conta and Apaga. It matches exactly the values that Valores
    ''' inserts, so only the test's own rows are counted or removed, whatever else the tables hold.
    ''' </summary>
    Private Const Chave As String = "CodEmpresa = '01' AND DataGeracao = DATE '2026-01-15' AND HoraGeracao = '09:35:00' AND Competencia = 202601 AND cpfTrab = '35035035035'"
    ''' <summary>
    ''' Colunas and Valores are left open on purpose. Callers close them with ")" or first append
    ''' more columns and values, as the previous-period test does before closing both.
    ''' </summary>
    Private Const Colunas As String = "(CodEmpresa, DataGeracao, HoraGeracao, Competencia, cpfTrab"
    Private Const Valores As String = "VALUES ('01', DATE '2026-01-15', '09:35:00', 202601, '35035035035'"

    ''' <summary>
    ''' pMais is appended to the key as written, so it must begin with " AND ". The count is read
    ''' from the first field of the single row that COUNT(*) returns.
    ''' </summary>
    Private Shared Function Conta(pTabela As String, Optional pMais As String = "") As Integer
        Return CInt(Sessao.Executa("SELECT COUNT(*) FROM " & pTabela & " WHERE " & Chave & pMais).Fields(0).Value)
    End Function

    ''' <summary>
    ''' Deletes by the key in each named table in turn. A table with no matching row is left as it
    ''' was, so this can run even when an insert failed partway.
    ''' </summary>
    Private Shared Sub Apaga(ParamArray pTabelas() As String)
        For Each t As String In pTabelas
            Sessao.Executa("DELETE FROM " & t & " WHERE " & Chave)
        Next
    End Sub

    ' o77EsoS1207BnPrv.Exclui: the benefit's items go with it; the S-1202 items of the same key
    ' (another event) stay.
    <Fact>
    Public Sub S1207_Exclui_ApagaOsItensDoEventoEMantemOsDoS1202()
        ' The S-1202 table shares the key but belongs to another event. Its row must survive the
        ' S-1207 deletion.
        Dim sTabs() As String = {"ESO_S1207_BEN_PREV", "ESO_S1207_BEN_PREV_REC_ITENS", "ESO_S1202_RMRPPS_REC_ITENS"}
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                For Each t As String In sTabs
                    ' One row per table, holding only the key columns. The item rows are what
                    ' Exclui has to reach.
                    Sessao.Executa("INSERT INTO " & t & " " & Colunas & ") " & Valores & ")")
                Next
                ' The object takes the connection and class of the login opened by d.Mdi(). Its
                ' DataGeracao is the dd/mm/yyyy text of the day the rows store as a SQL DATE, and
                ' HoraGeracao is the same time text.
                Dim o As New o77EsoS1207BnPrv With {.BDConexao = CR77LibLogin.HSIS.BDConexao}
                o.BDClasse = CR77LibLogin.HSIS.BDClasse
                o.DataGeracao = "15/01/2026" : o.HoraGeracao = "09:35:00" : o.CodEmpresa = "01"
                o.Competencia = 202601 : o.cpfTrab = "35035035035"
                o.Exclui()
                ' Retorno 0 marks a deletion that ended without error. The counts then show its
                ' reach: the benefit's items are emptied and the S-1202 row stays at one.
                Assert.Equal(0, o.Retorno)
                Assert.Equal(0, Conta("ESO_S1207_BEN_PREV_REC_ITENS"))
                Assert.Equal(1, Conta("ESO_S1202_RMRPPS_REC_ITENS"))
            Finally
                Apaga(sTabs)
            End Try
        End Using
    End Sub

    ' o77EsoS1210RendTrab.Exclui: the payment's item, pension and previous-period rows go with it.
    <Fact>
    Public Sub S1210_Exclui_ApagaAsLinhasDeDetalhe()
        Dim sTabs() As String = {"ESO_S1210_PAGTO_REND_TRAB", "ESO_S1210_PAGTO_REND_TRAB_PAGI", "ESO_S1210_PAGTO_REND_TRAB_PAGP", "ESO_S1210_PAGTO_REND_TRAB_PAGR"}
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                For Each t As String In sTabs
                    Sessao.Executa("INSERT INTO " & t & " " & Colunas & ") " & Valores & ")")
                Next
                ' Same key as the inserted rows, so Exclui on the payment targets the header row
                ' and its three detail tables.
                Dim o As New o77EsoS1210RendTrab With {.BDConexao = CR77LibLogin.HSIS.BDConexao}
                o.BDClasse = CR77LibLogin.HSIS.BDClasse
                o.DataGeracao = "15/01/2026" : o.HoraGeracao = "09:35:00" : o.CodEmpresa = "01"
                o.Competencia = 202601 : o.cpfTrab = "35035035035"
                o.Exclui()
                Assert.Equal(0, o.Retorno)
                ' The three detail counts are summed, so a row left in any one of them fails the
                ' assertion.
                Assert.Equal(0, Conta("ESO_S1210_PAGTO_REND_TRAB_PAGI") + Conta("ESO_S1210_PAGTO_REND_TRAB_PAGP") + Conta("ESO_S1210_PAGTO_REND_TRAB_PAGR"))
            Finally
                Apaga(sTabs)
            End Try
        End Using
    End Sub

    ' o77EsoS1210RendTrabPagR.Exclui: of a worker's two previous-period rows, only the one of the
    ' given perRef is deleted.
    <Fact>
    Public Sub S1210PagR_Exclui_ApagaSoOPeriodoDado()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                ' Two rows that differ only in perRef. The first tuple completes Valores, and the
                ' second repeats the key in full with the other period.
                Sessao.Executa("INSERT INTO ESO_S1210_PAGTO_REND_TRAB_PAGR " & Colunas & ", chvIdentificacao, chvSegmento, perRef, tpBcIRRF) " &
                               Valores & ", '9035', '1', '2025-11', 11), ('01', DATE '2026-01-15', '09:35:00', 202601, '35035035035', '9035', '1', '2025-12', 11)")
                Dim o As New o77EsoS1210RendTrabPagR With {.BDConexao = CR77LibLogin.HSIS.BDConexao}
                o.BDClasse = CR77LibLogin.HSIS.BDClasse
                o.DataGeracao = "15/01/2026" : o.HoraGeracao = "09:35:00" : o.CodEmpresa = "01"
                o.Competencia = 202601 : o.cpfTrab = "35035035035"
                ' The full row key including perRef and tpBcIRRF. Of the two rows, only the one
                ' with the second perRef matches it.
                o.chvIdentificacao = "9035" : o.chvSegmento = "1" : o.perRef = "2025-12" : o.tpBcIRRF = 11
                o.Exclui()
                Assert.Equal(0, o.Retorno)
                ' The other period's row must still be there, showing the delete was narrowed by
                ' perRef and not just by the worker's key.
                Assert.Equal(1, Conta("ESO_S1210_PAGTO_REND_TRAB_PAGR", " AND perRef = '2025-11'"))
                Assert.Equal(0, Conta("ESO_S1210_PAGTO_REND_TRAB_PAGR", " AND perRef = '2025-12'"))
            Finally
                Apaga("ESO_S1210_PAGTO_REND_TRAB_PAGR")
            End Try
        End Using
    End Sub

End Class
