' Four database tests, each following one pattern. Each writes rows under a fixed key for company
' "01" and drives a business class through the properties and calls its screen uses. It then
' checks the stored rows with SQL and deletes them in Finally. Each opens a Sessao as SUPERVISOR
' and calls Mdi before reading CR77LibLogin.HSIS, whose connection and database class are handed
' to the class under test. After each call, a Retorno of 0 is taken as success.
Imports DraneRio
Imports Xunit

''' <summary>
''' The S-2399 staging classes, the S-4000 request class and the environment
''' risk class of the S-2240, each called as its screen calls it, and the risk register's load and
''' update, on rows the test writes (company "01") and removes again.
''' </summary>
<Collection("DraneRio")>
Public Class TerminoSolicitacaoERiscoTests

    ' o77EsoS2399Rem.Exclui, as the S-2399 screen deletes a grid row: the header's judicial
    ' process, other-employment and health-plan rows go with it, as ExcluiVinc's do.
    <Fact>
    Public Sub S2399_Exclui_ApagaTodosOsFilhos()
        ' Begins with a space because it is appended straight after "WHERE". It matches the key of
        ' every row inserted below, so the same fragment counts, checks and deletes them.
        Const sChave As String = " DataGeracao = DATE '2026-05-04' AND HoraGeracao = '10:35:00' AND CodEmpresa = '01' AND Competencia = 202605 AND chvIdentificacao = 'TST'"
        ' One row goes into each of these child tables, so a table that Exclui leaves untouched
        ' fails the loop at 44 under its own name.
        Dim vFilhos() As String = {"ESO_S2399_REMUN_REC", "ESO_S2399_REMUN_REC_ITENS", "ESO_S2399_REMUN_PROC_JUDICIAL", "ESO_S2399_REMUN_OUTR_REM_MV",
                                   "ESO_S2399_REMUN_REC_PLSAUOP", "ESO_S2399_REMUN_REC_PLSAUOPDP"}
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                ' The header row's NroFilial 1 and cpfTrab are the values set on the object at 37
                ' and 38.
                Sessao.Executa("INSERT INTO ESO_S2399_REMUN (DataGeracao, HoraGeracao, CodEmpresa, Competencia, NroFilial, chvIdentificacao, cpfTrab) " &
                               "VALUES (DATE '2026-05-04', '10:35:00', '01', 202605, 1, 'TST', '35353535353')")
                For Each sTab As String In vFilhos
                    ' Child rows carry only the key columns without NroFilial, which is why sChave
                    ' leaves NroFilial out.
                    Sessao.Executa("INSERT INTO " & sTab & " (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao) " &
                                   "VALUES (DATE '2026-05-04', '10:35:00', '01', 202605, 'TST')")
                Next
                Dim o As New o77EsoS2399Rem
                With o
                    ' The class works on the session's open connection, so the rows it deletes are
                    ' the ones Sessao.Executa wrote.
                    .BDConexao = CR77LibLogin.HSIS.BDConexao
                    .BDClasse = CR77LibLogin.HSIS.BDClasse
                    ' The date is given as day/month/year text, while the SQL uses DATE
                    ' '2026-05-04': the same day in two forms.
                    .DataGeracao = "04/05/2026"
                    .HoraGeracao = "10:35:00"
                    .CodEmpresa = "01"
                    .Competencia = 202605
                    .NroFilial = 1
                    .cpfTrab = "35353535353"
                    .chvIdentificacao = "TST"
                    .Exclui()
                    Assert.Equal(0, CInt(.Retorno))
                End With
                ' The header must be gone as well as its children.
                Assert.Equal(0, CInt(Painel2Tests.Sql("SELECT COUNT(*) FROM ESO_S2399_REMUN WHERE" & sChave)))
                For Each sTab As String In vFilhos
                    ' The second argument names the table in the failure message.
                    Assert.True(CInt(Painel2Tests.Sql("SELECT COUNT(*) FROM " & sTab & " WHERE" & sChave)) = 0, sTab)
                Next
            Finally
                ' Runs even when an assertion failed, removing the header and every child table's
                ' row. The guard skips cleanup when the session never got a connection.
                If CR77LibLogin.HSIS.BDConexao IsNot Nothing Then
                    CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_S2399_REMUN WHERE" & sChave)
                    For Each sTab As String In vFilhos
                        CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM " & sTab & " WHERE" & sChave)
                    Next
                End If
            End Try
        End Using
    End Sub

    ' o77EsoS4000SolicTotBases.Salva(2) of a request loaded by MontaSet: a new requested period,
    ' worker and registration number are written, as the insert writes them.
    <Fact>
    Public Sub S4000_Altera_GravaPeriodoETrabalhador()
        ' Unlike the S-2399 key, this one includes NroFilial, which the request row stores as part
        ' of its key.
        Const sChave As String = " DataGeracao = DATE '2026-05-04' AND HoraGeracao = '10:35:00' AND CodEmpresa = '01' AND NroFilial = 1 AND Competencia = 202605"
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                ' Seeded with perSolicit '2026-04', empty cpfTrab and matricula, and CodPessoa 0,
                ' so each value asserted at 91 to 94 differs from the seed and can only come from
                ' the update.
                Sessao.Executa("INSERT INTO ESO_SOLICIT_TOT_BASES (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, Competencia, indSolicit, perSolicit, " &
                               "cpfTrab, CodPessoa, matricula, OpcConsult, estabs, tpInsc, tpAmb, procEmi, tpInscricao) " &
                               "VALUES (DATE '2026-05-04', '10:35:00', '01', 1, 202605, 1, '2026-04', '', 0, '', 1, 0, 1, 2, 1, 1)")
                Dim o As New o77EsoS4000SolicTotBases
                With o
                    .BDConexao = CR77LibLogin.HSIS.BDConexao
                    .BDClasse = CR77LibLogin.HSIS.BDClasse
                    .DataGeracao = "04/05/2026"
                    .HoraGeracao = "10:35:00"
                    .CodEmpresa = "01"
                    .NroFilial = 1
                    .Competencia = 202605
                    .TotalSet = False
                    ' MontaSet loads the row matching the key set above, and Retorno 0 confirms
                    ' the load. The new values are set only after it, so the load cannot overwrite
                    ' them.
                    .MontaSet()
                    Assert.Equal(0, CInt(.Retorno))
                    .DataGeracao = "04/05/2026"
                    .perSolicit = "2026-05"
                    .cpfTrab = "35353535353"
                    .CodPessoa = 3535
                    .matricula = "TST"
                    ' BuscaChave is called before the save, as the screen does. Its result is not
                    ' asserted here, and Salva(2) then takes the alteration path.
                    .BuscaChave()
                    .Salva(2)
                    Assert.Equal(0, CInt(.Retorno))
                End With
                ' The key selects exactly the one seeded row, so reading Fields from the first
                ' record is enough.
                Dim rs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute("SELECT perSolicit, cpfTrab, CodPessoa, matricula FROM ESO_SOLICIT_TOT_BASES WHERE" & sChave)
                Assert.Equal("2026-05", CStr(rs.Fields("perSolicit").Value))
                Assert.Equal("35353535353", CStr(rs.Fields("cpfTrab").Value))
                Assert.Equal(3535, CInt(rs.Fields("CodPessoa").Value))
                Assert.Equal("TST", CStr(rs.Fields("matricula").Value))
            Finally
                If CR77LibLogin.HSIS.BDConexao IsNot Nothing Then
                    CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_SOLICIT_TOT_BASES WHERE" & sChave)
                End If
            End Try
        End Using
    End Sub

    ' o77EsoSauLotCrgRisco.Salva(2) of a risk found by BuscaChave with a later registration date:
    ' the earlier date of the row is kept, not replaced by NULL.
    <Fact>
    Public Sub RiscoAmbiente_Altera_MantemDataDeRegistroAnterior()
        ' emrNroFilial is not part of the key, so the row is found by company, environment, group
        ' and risk alone.
        Const sChave As String = " emrCodEmpresa = '01' AND emrCodAmbiente = 'TST' AND emrCodGrupoRisco = 1 AND emrCodRisco = 35"
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                ' The stored registration date is 10 January 2026, earlier than the 20 February
                ' 2026 set on the object at 122.
                Sessao.Executa("INSERT INTO ESO_SAU_LOT_CARGO_RISCO (emrCodEmpresa, emrCodAmbiente, emrCodGrupoRisco, emrCodRisco, emrNroFilial, emrDataRegistro) " &
                               "VALUES ('01', 'TST', 1, 35, 1, DATE '2026-01-10')")
                Dim o As New o77EsoSauLotCrgRisco
                With o
                    .BDConexao = CR77LibLogin.HSIS.BDConexao
                    .BDClasse = CR77LibLogin.HSIS.BDClasse
                    .CodEmpresa = "01"
                    .CodAmbiente = "TST"
                    .CodGrupoRisco = 1
                    .CodRisco = 35
                    .NroFilial = 1
                    .DataRegistro = "20/02/2026"
                    ' BuscaChave must report the seeded row as existing, so that Salva(2) updates
                    ' it instead of inserting a second row.
                    Assert.True(.BuscaChave())
                    .Salva(2)
                    Assert.Equal(0, CInt(.Retorno))
                End With
                ' The date read back is the seeded 10 January. Neither the object's 20 February
                ' nor NULL may replace it.
                Assert.Equal(New Date(2026, 1, 10), CDate(Painel2Tests.Sql("SELECT emrDataRegistro FROM ESO_SAU_LOT_CARGO_RISCO WHERE" & sChave)))
            Finally
                If CR77LibLogin.HSIS.BDConexao IsNot Nothing Then
                    CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_SAU_LOT_CARGO_RISCO WHERE" & sChave)
                End If
            End Try
        End Using
    End Sub

    ' oSauCadRiscoNew.Salva(2) of a risk loaded by MontaSet, on a database whose service pack is
    ' not 24 (7710SP03): the stored enabled flag, which the load does not read, is kept.
    <Fact>
    Public Sub CadRisco_CarregaESalvaAlteracao_MantemHabilitado()
        Const sChave As String = " srsCodEmpresa = '01' AND srsCodGrupoRisco = 9 AND srsCodRisco = 99"
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                Sessao.Executa("INSERT INTO SAU_CAD_RISCO (srsCodEmpresa, srsCodGrupoRisco, srsCodRisco, srsDenominacao, srsHabilitado) " &
                               "VALUES ('01', 9, 99, 'TST RISCO', '1')")
                Dim o As New oSauCadRiscoNew
                With o
                    ' This class takes its connection as BD and its database class as TipoBanco,
                    ' not BDConexao and BDClasse.
                    .BD = CR77LibLogin.HSIS.BDConexao
                    .TipoBanco = CR77LibLogin.HSIS.BDClasse
                    .TotalSet = False
                    .CodEmpresa = "01"
                    .CodGrupoRisco = 9
                    .CodRisco = 99
                    .MontaSet()
                    Assert.Equal(0, CInt(.Retorno))
                    ' After MontaSet, BuscaChave must find the seeded risk, so the save below
                    ' takes the update path.
                    Assert.True(.BuscaChave())
                    .Denominacao = "TST RISCO ALTERADO"
                    .Salva(2)
                    Assert.Equal(0, CInt(.Retorno))
                End With
                ' Concatenating both columns with '|' checks the new name and the untouched flag
                ' '1' in one query.
                Assert.Equal("TST RISCO ALTERADO|1", Painel2Tests.Sql("SELECT srsDenominacao || '|' || srsHabilitado FROM SAU_CAD_RISCO WHERE" & sChave))
            Finally
                If CR77LibLogin.HSIS.BDConexao IsNot Nothing Then
                    ' Removes the seeded risk so the fixed key 9/99 is free for the next run.
                    CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM SAU_CAD_RISCO WHERE" & sChave)
                End If
            End Try
        End Using
    End Sub

End Class
