' Exercises two S-1202 data classes straight against the database, without forms: each test
' inserts rows for a fixed CPF, sets the class's key properties, calls one method and counts the
' rows left. Apaga runs in Finally and removes every row of that CPF from the event table and both
' health-plan tables, so a failed assertion leaves nothing behind for later tests. Each test opens
' a Sessao and calls Mdi before using the shared connection and data classes.
Imports DraneRio
Imports Xunit

''' <summary>
''' The S-1202 (RPPS) data classes: an event's health-plan rows go with it, and an update changes
''' one row only. A made-up servant (cpf 90000000001) of competence 2026/11, generation of 20/11/2026
''' 10:00:00, not exported.
''' </summary>
<Collection("DraneRio")>
Public Class PlanosDeSaudeRppsTests

    ''' <summary>
    ''' Every row inserted or deleted here is keyed on this CPF, so Apaga reaches only the rows
    ''' these tests made.
    ''' </summary>
    Private Const CPF As String = "90000000001"

    Private Shared Function Conta(pSql As String, ParamArray pValores() As Object) As Integer
        ' The ? placeholders are filled from pValores in order, and the first field of the first
        ' row is returned as an Integer.
        Return CInt(Sessao.Executa(pSql, pValores).Fields(0).Value)
    End Function

    Private Shared Sub Apaga()
        ' The event table, its health-plan operator rows and the operators' dependant rows.
        For Each sTab As String In {"ESO_S1202_RMRPPS", "ESO_S1202_RMRPPS_REC_PLSAUOP", "ESO_S1202_RMRPPS_REC_PLSAUOPDP"}
            Sessao.Executa("DELETE FROM " & sTab & " WHERE cpfTrab = ?", CPF)
        Next
    End Sub

    ' o77EsoS1202Rem: ExcluiVinc (the generation's step that drops the worker's unexported event
    ' of the competence) also deletes the event's health-plan rows, as Exclui does.
    <Fact>
    Public Sub S1202_ExcluiVinc_ApagaOsPlanosDeSaudeDoEventoNaoExportado()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                ' tpAmb comes from the current environment setting converted to Integer; Exportado
                ' is not set, leaving the event unexported.
                Sessao.Executa("INSERT INTO ESO_S1202_RMRPPS (DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, tpAmb) " &
                               "VALUES (DATE '2026-11-20', '10:00:00', '01', 202611, ?, ?)", CPF, CInt(CR77LibWS_eSocial.gTipoAmbAtualeSocial))
                ' The health-plan rows repeat the event's DataGeracao, HoraGeracao, CodEmpresa,
                ' Competencia and cpfTrab, and the dependant row also repeats its operator row's
                ' CodPessoa, ideRecPgto, ideChaveLocal and cnpjOper.
                Sessao.Executa("INSERT INTO ESO_S1202_RMRPPS_REC_PLSAUOP (DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, CodPessoa, " &
                               "ideRecPgto, ideChaveLocal, cnpjOper, regANS, vrPgTit) " &
                               "VALUES (DATE '2026-11-20', '10:00:00', '01', 202611, ?, 9001, 'R1', 'L1', '11222333000181', '123456', 150.00)", CPF)
                Sessao.Executa("INSERT INTO ESO_S1202_RMRPPS_REC_PLSAUOPDP (DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, CodPessoa, " &
                               "ideRecPgto, ideChaveLocal, cnpjOper, NroSeq, tpDep, nmDep, vlrPgDep) " &
                               "VALUES (DATE '2026-11-20', '10:00:00', '01', 202611, ?, 9001, 'R1', 'L1', '11222333000181', 1, '03', 'Ana', 50.00)", CPF)
                Dim o As New o77EsoS1202Rem
                o.BDConexao = CR77LibLogin.HSIS.BDConexao
                o.BDClasse = CR77LibLogin.HSIS.BDClasse
                o.CodEmpresa = "01"
                o.Competencia = 202611
                o.cpfTrab = CPF
                ' ExcluiVinc works from CodEmpresa, Competencia and cpfTrab set above; Retorno 0
                ' is the success checked next, and the three counts prove the event and both
                ' health-plan tables were emptied for this CPF.
                o.ExcluiVinc()
                Assert.Equal(0, o.Retorno)
                Assert.Equal(0, Conta("SELECT COUNT(*) FROM ESO_S1202_RMRPPS WHERE cpfTrab = ?", CPF))
                Assert.Equal(0, Conta("SELECT COUNT(*) FROM ESO_S1202_RMRPPS_REC_PLSAUOP WHERE cpfTrab = ?", CPF))
                Assert.Equal(0, Conta("SELECT COUNT(*) FROM ESO_S1202_RMRPPS_REC_PLSAUOPDP WHERE cpfTrab = ?", CPF))
            Finally
                Apaga()
            End Try
        End Using
    End Sub

    ' o77EsoS1202RemRecPlSauOpDep: the update of a dependant's row changes that row only, not the
    ' row of the same dependant under another establishment (ideChaveLocal).
    <Fact>
    Public Sub S1202_PlSauOpDep_AlteracaoNaoMudaODependenteDeOutroLocal()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                ' The two dependant rows match in every column but ideChaveLocal, L1 and L2.
                For Each sLocal As String In {"L1", "L2"}
                    Sessao.Executa("INSERT INTO ESO_S1202_RMRPPS_REC_PLSAUOPDP (DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, CodPessoa, " &
                                   "ideRecPgto, ideChaveLocal, cnpjOper, NroSeq, tpDep, nmDep, vlrPgDep) " &
                                   "VALUES (DATE '2026-11-20', '10:00:00', '01', 202611, ?, 9001, 'R1', ?, '11222333000181', 1, '03', 'Ana', 50.00)",
                                   CPF, sLocal)
                Next
                Dim o As New o77EsoS1202RemRecPlSauOpDep
                o.BDConexao = CR77LibLogin.HSIS.BDConexao
                o.BDClasse = CR77LibLogin.HSIS.BDClasse
                o.DataGeracao = New Date(2026, 11, 20)
                o.HoraGeracao = "10:00:00"
                o.CodEmpresa = "01"
                o.Competencia = 202611
                o.cpfTrab = CPF
                o.CodPessoa = 9001
                o.ideRecPgto = "R1"
                o.ideChaveLocal = "L1"
                o.cnpjOper = "11222333000181"
                o.NroSeq = 1
                ' BuscaChave loads the row by its full key, including ideChaveLocal L1, and
                ' returns True when found.
                Assert.True(o.BuscaChave())
                o.tpDep = "03"
                o.nmDep = "Ana Maria"
                o.vlrPgDep = 80
                ' After the change, the L1 row holds the new name and value while the L2 row keeps
                ' "Ana" and 50, so the update's key included ideChaveLocal.
                o.Salva(RegMode.Alteracao)
                Assert.Equal(0, o.Retorno)
                Assert.Equal(1, Conta("SELECT COUNT(*) FROM ESO_S1202_RMRPPS_REC_PLSAUOPDP WHERE cpfTrab = ? AND ideChaveLocal = 'L1' " &
                                      "AND nmDep = 'Ana Maria' AND vlrPgDep = 80", CPF))
                Assert.Equal(1, Conta("SELECT COUNT(*) FROM ESO_S1202_RMRPPS_REC_PLSAUOPDP WHERE cpfTrab = ? AND ideChaveLocal = 'L2' " &
                                      "AND nmDep = 'Ana' AND vlrPgDep = 50", CPF))
            Finally
                Apaga()
            End Try
        End Using
    End Sub

End Class
