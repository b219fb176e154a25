Imports DraneRio
Imports Xunit

''' <summary>
''' The fault of issue 29 mended in S-1030/S-1035 and found again in the other table screens: the
''' alteration closes the old validity in the month before the generation date, not before the
''' competence typed.
''' </summary>
<Collection("DraneRio")>
Public Class Mends29ValidadeTests

    ''' <summary>Runs pSql with the values pValores for its "?" markers.</summary>
    Private Shared Function Executa(pSql As String, ParamArray pValores() As Object) As ADODB.Recordset
        Dim cmd As New ADODB.Command With {.ActiveConnection = CR77LibLogin.HSIS.BDConexao, .CommandText = pSql}
        Return cmd.Execute(, pValores)
    End Function

    <Fact>
    Public Sub S1010_AlteracaoDeCompetenciaPassada_FechaAValidadeNoMesAnterior()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Dialogo = Sub(x As Form) x.Close()   ' the update's summary
            Sessao.Menu(d.Mdi(), "mnueSocTabelas", 2)
            Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOS1010TabRubricas")
            Dim txe As VBLibrary.VB6MaskEdBox = CType(f.Controls.Find("txeCompet", True)(0), VBLibrary.VB6MaskEdBox)
            Dim sDenominacao As String = CStr(Executa("SELECT rubDenominacao FROM RUBRICA WHERE rubCodEmpresa = ? AND rubCodigoRubrica = 101", "01").Fields(0).Value)
            Executa("CREATE TEMP TABLE ger1010 AS SELECT DISTINCT DataGeracao, HoraGeracao FROM ESO_S1010_TAB_RUBRICA")
            Try
                ' pay item 101 sent for 2025/03 and received
                txe.Text = "202503"
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                Executa("UPDATE ESO_S1010_TAB_RUBRICA SET Exportado = 'S', nroRecibo = ? WHERE CodEmpresa = ? AND NroFilial = 1 AND CodRubrica = 101 AND tpAmb = 2 " &
                        "AND NOT EXISTS (SELECT 1 FROM ger1010 g WHERE g.DataGeracao = ESO_S1010_TAB_RUBRICA.DataGeracao AND g.HoraGeracao = ESO_S1010_TAB_RUBRICA.HoraGeracao)",
                        "1.1.0000000000000000291", "01")
                ' renamed, generated for the past competence 2025/06: the old version ends in 2025-05
                Executa("UPDATE RUBRICA SET rubDenominacao = ? WHERE rubCodEmpresa = ? AND rubCodigoRubrica = 101", "Salario renomeado", "01")
                txe.Text = "202506"
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                Assert.Equal("2025-03|2025-05", CStr(Executa("SELECT dtIniNovaValidadeAlt || '|' || dtFimNovaValidadeAlt FROM ESO_S1010_TAB_RUBRICA " &
                                                             "WHERE CodEmpresa = ? AND NroFilial = 1 AND CodRubrica = 101 AND Operacao = 'A' " &
                                                             "ORDER BY DataGeracao DESC, HoraGeracao DESC LIMIT 1", "01").Fields(0).Value))
            Finally
                Executa("UPDATE RUBRICA SET rubDenominacao = ? WHERE rubCodEmpresa = ? AND rubCodigoRubrica = 101", sDenominacao, "01")
                Executa("DELETE FROM ESO_S1010_TAB_RUBRICA WHERE NOT EXISTS (SELECT 1 FROM ger1010 g WHERE g.DataGeracao = ESO_S1010_TAB_RUBRICA.DataGeracao " &
                        "AND g.HoraGeracao = ESO_S1010_TAB_RUBRICA.HoraGeracao)")
                Executa("DROP TABLE ger1010")
            End Try
        End Using
    End Sub

End Class
