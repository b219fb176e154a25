Imports DraneRio
Imports Xunit

''' <summary>
''' The S-2220 staging classes (o77EsoMonitSauTrab and its children).
''' </summary>
<Collection("DraneRio")>
Public Class MonitoramentoDaSaudeTests

    ' An unexported S-2220 of worker TST with an exam and a biological monitoring row, cleared by
    ' ExcluiVinc as the S-2220 update does before it saves the event again: the monitoring row goes
    ' with its event, as with Exclui.
    <Fact>
    Public Sub S2220_ExcluiVinc_ApagaAMonitoracaoBiologica()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Const sChave As String = " WHERE CodEmpresa = '01' AND chvIdentificacao = 'TST'"
            Const sValores As String = "(DATE '2026-03-02', '10:00:00', '01', 1, 'TST', DATE '2026-03-01', 1"
            Try
                Sessao.Executa("INSERT INTO ESO_MONIT_SAU_TRAB (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, dtASO, tpASO, tpAmb) VALUES " &
                               sValores & ", " & CR77LibWS_eSocial.gTipoAmbAtualeSocial & ")")
                Sessao.Executa("INSERT INTO ESO_MONIT_SAU_TRAB_EXAMES (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, dtASO, tpASO, codExame) VALUES " &
                               sValores & ", '0295')")
                Sessao.Executa("INSERT INTO ESO_MONIT_SAU_TRAB_MONITBIO (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, dtASO, tpASO, codExame) VALUES " &
                               sValores & ", '0295')")
                Dim o As New o77EsoMonitSauTrab
                With o
                    .BDConexao = CR77LibLogin.HSIS.BDConexao
                    .BDClasse = CR77LibLogin.HSIS.BDClasse
                    .CodEmpresa = "01"
                    .NroFilial = 1
                    .chvIdentificacao = "TST"
                    .dtASO = New Date(2026, 3, 1)
                    .tpASO = 1
                    .ExcluiVinc()
                    Assert.Equal(0, CInt(.Retorno))
                End With
                Assert.Equal(0, CInt(Painel2Tests.Sql("SELECT COUNT(*) FROM ESO_MONIT_SAU_TRAB" & sChave)))
                Assert.Equal(0, CInt(Painel2Tests.Sql("SELECT COUNT(*) FROM ESO_MONIT_SAU_TRAB_EXAMES" & sChave)))
                Assert.Equal(0, CInt(Painel2Tests.Sql("SELECT COUNT(*) FROM ESO_MONIT_SAU_TRAB_MONITBIO" & sChave)))
            Finally
                For Each sTabela As String In {"ESO_MONIT_SAU_TRAB", "ESO_MONIT_SAU_TRAB_EXAMES", "ESO_MONIT_SAU_TRAB_MONITBIO"}
                    Sessao.Executa("DELETE FROM " & sTabela & sChave)
                Next
            End Try
        End Using
    End Sub

End Class
