Imports DraneRio
Imports Xunit

''' <summary>
''' The S-1200 screen (Eventos eSocial › Periódicos): an export whose signing fails leaves the events
''' to be exported again, on the payroll of 2026/11 (db/d009_periodicos.sql).
''' </summary>
<Collection("DraneRio")>
Public Class RemuneracaoNaoAssinadaTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    Private Shared Function Executa(pSql As String) As Object
        Return CR77LibLogin.HSIS.BDConexao.Execute(pSql).Fields(0).Value
    End Function

    <Fact>
    Public Sub S1200_NaoAssinado_FicaSemMarcaDeExportado()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' S-1200 of 2026/11 (monthly, every sheet marked) updated, its newest generation selected
            Dim f As Form = PeriodicosTests.Atualiza(d, 0, "f77ESOS1200RemunRGPS", "txeCompetFiltro", pFolhas:=True)
            Dim sHora As String = TabelasESocialTests.Hora(f)
            ' when every worker's event already has a receipt the update writes nothing new and the
            ' newest generation is an exported one: its marks are lifted for the case and put back after
            Dim sOnde As String = " WHERE HoraGeracao = '" & sHora & "' AND Competencia = 202611"
            Dim sMarcados As String = "" & Executa("SELECT string_agg(quote_literal(idEvento), ',') FROM ESO_S1200_REMUN" & sOnde & " AND Exportado = 'S'")
            CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_S1200_REMUN SET Exportado = NULL" & sOnde)
            Try
                TabelasESocialTests.ExportaSemCertificado(d, f)
                ' the unsigned events are taken again by the next export
                Assert.Equal(0, CInt(Executa("SELECT COUNT(*) FROM ESO_S1200_REMUN" & sOnde & " AND Exportado = 'S'")))
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_S1200_REMUN SET Exportado = NULL" & sOnde)
                If sMarcados <> "" Then CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_S1200_REMUN SET Exportado = 'S' WHERE idEvento IN (" & sMarcados & ")")
            End Try
        End Using
    End Sub

End Class
