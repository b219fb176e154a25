Imports DraneRio
Imports Xunit

''' <summary>
''' The S-1010 table screen, as the S-1030/S-1035 ones in LotacoesECargosTests: an alteration
''' generated for a past competence closes the old validity in the month before that competence,
''' not in the month before the generation date.
''' </summary>
<Collection("DraneRio")>
Public Class ValidadeDaAlteracaoTests

    <Fact>
    Public Sub S1010_AlteracaoDeCompetenciaPassada_FechaAValidadeNoMesAnterior()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Dialogo = Sub(x As Form) x.Close()   ' the update's summary
            Sessao.Menu(d.Mdi(), "mnueSocTabelas", 2)
            Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOS1010TabRubricas")
            Dim txe As VBLibrary.VB6MaskEdBox = CType(f.Controls.Find("txeCompet", True)(0), VBLibrary.VB6MaskEdBox)
            Dim sDenominacao As String = CStr(Sessao.Executa("SELECT rubDenominacao FROM RUBRICA WHERE rubCodEmpresa = ? AND rubCodigoRubrica = 101", "01").Fields(0).Value)
            Sessao.Executa("CREATE TEMP TABLE ger1010 AS SELECT DISTINCT DataGeracao, HoraGeracao FROM ESO_S1010_TAB_RUBRICA")
            Try
                ' pay item 101 sent for 2025/03 and received
                txe.Text = "202503"
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                Sessao.Executa("UPDATE ESO_S1010_TAB_RUBRICA SET Exportado = 'S', nroRecibo = ? WHERE CodEmpresa = ? AND NroFilial = 1 AND CodRubrica = 101 AND tpAmb = 2 " &
                        "AND NOT EXISTS (SELECT 1 FROM ger1010 g WHERE g.DataGeracao = ESO_S1010_TAB_RUBRICA.DataGeracao AND g.HoraGeracao = ESO_S1010_TAB_RUBRICA.HoraGeracao)",
                        "1.1.0000000000000000291", "01")
                ' renamed, generated for the past competence 2025/06: the old version ends in 2025-05
                Sessao.Executa("UPDATE RUBRICA SET rubDenominacao = ? WHERE rubCodEmpresa = ? AND rubCodigoRubrica = 101", "Salario renomeado", "01")
                txe.Text = "202506"
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                Assert.Equal("2025-03|2025-05", CStr(Sessao.Executa("SELECT dtIniNovaValidadeAlt || '|' || dtFimNovaValidadeAlt FROM ESO_S1010_TAB_RUBRICA " &
                                                             "WHERE CodEmpresa = ? AND NroFilial = 1 AND CodRubrica = 101 AND Operacao = 'A' " &
                                                             "ORDER BY DataGeracao DESC, HoraGeracao DESC LIMIT 1", "01").Fields(0).Value))
            Finally
                Sessao.Executa("UPDATE RUBRICA SET rubDenominacao = ? WHERE rubCodEmpresa = ? AND rubCodigoRubrica = 101", sDenominacao, "01")
                Sessao.Executa("DELETE FROM ESO_S1010_TAB_RUBRICA WHERE NOT EXISTS (SELECT 1 FROM ger1010 g WHERE g.DataGeracao = ESO_S1010_TAB_RUBRICA.DataGeracao " &
                        "AND g.HoraGeracao = ESO_S1010_TAB_RUBRICA.HoraGeracao)")
                Sessao.Executa("DROP TABLE ger1010")
            End Try
        End Using
    End Sub

End Class
