Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The periodic screens S-1270 and S-1299 (Eventos eSocial › Periódicos)
''' and the exclusion screen S-3000: the update and export of plain data.
''' </summary>
<Collection("DraneRio")>
Public Class AvulsosFechamentoEExclusaoTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    Private Shared Function Conta(pSql As String, ParamArray pValores() As Object) As Integer
        Return CInt(Sessao.Executa(pSql, pValores).Fields(0).Value)
    End Function

    <Fact>
    Public Sub S1270_DuasFiliais_UmEventoPorFilialETodasMarcadas()
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                ' besides branch 1's contractor (d009_periodicos.sql), branch 2 hired one in 2026/11
                Dim f As Form = TabelasESocialTests.Atualiza(d, 6, "f77ESOS1270CadTrabAvulNP", pMenu:="mnueSocMensal",
                    pSql:="INSERT INTO ESO_CAD_TRABALHADOR_AVULSO_NP (CodEmpresa, NroFilial, Competencia, NroSeq, tpInsc, nrInsc, CodLotacao, " &
                          "vrBcCp00, vrBcCp15, vrBcCp20, vrBcCp25, vrBcCp13, vrBcFgts, vrDescCP) " &
                          "VALUES ('01', 2, 202611, 1, 1, '77888999000155', 'ADM', 1200.00, 0, 0, 0, 0, 1200.00, 108.00)",
                    pPrepara:=Sub(x) PeriodicosTests.Competencia(x, "txeCompet", "202611"))
                Dim oDocs As List(Of XmlDocument) = TabelasESocialTests.Exporta(d, f, "S1270")
                ' one event per branch, each with its own contractor
                Assert.Equal({"55666777000144", "77888999000155"},
                             oDocs.Select(Function(x) TabelasESocialTests.Valor(x, "remunAvNP/nrInsc")).OrderBy(Function(s) s).ToArray())
                ' and every row of the generation is marked exported
                Assert.Equal(0, Conta("SELECT COUNT(*) FROM ESO_S1270_CAD_TRAB_AVUL_NP WHERE CodEmpresa = ? AND HoraGeracao = ? " &
                                      "AND (Exportado IS NULL OR Exportado <> 'S')", "01", TabelasESocialTests.Hora(f)))
            Finally
                Sessao.Executa("DELETE FROM ESO_CAD_TRABALHADOR_AVULSO_NP WHERE CodEmpresa = '01' AND NroFilial = 2 AND Competencia = 202611")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1299_Atualizacao_MantemPendentesDeOutraEmpresa()
        Dim iCompet As Integer = CInt(Today.ToString("yyyyMM"))
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                ' company 02 has a closing of the same competence not yet exported
                TabelasESocialTests.Atualiza(d, 13, "f77ESOS1299FechaEventosPeriodicos", pMenu:="mnueSocMensal",
                    pSql:="INSERT INTO ESO_S1299_FECHAMENTO_EVENTO (CodEmpresa, NroFilial, competencia, DataGeracao, HoraGeracao, Evento, exportado) " &
                          "VALUES ('02', 1, " & iCompet & ", DATE '2026-01-05', '08:00:00', 'S-1299', 'N')")
                ' company 01's update replaces only its own pending rows
                Assert.Equal(1, Conta("SELECT COUNT(*) FROM ESO_S1299_FECHAMENTO_EVENTO WHERE CodEmpresa = ? AND competencia = ?", "02", iCompet))
            Finally
                Sessao.Executa("DELETE FROM ESO_S1299_FECHAMENTO_EVENTO WHERE CodEmpresa = '02'")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S3000_NaoAssinado_FicaSemMarcaDeExportado()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' the exclusion of an S-2299 sent (its receipt given), updated; exported with the certificate missing
            Dim f As Form = TabelasESocialTests.Atualiza(d, 9, "f77EsoExclusaoEventos", pMenu:="mnueSocialTipoEventos",
                pPrepara:=Sub(x As Form)
                              Dim e As f77EsoExclusaoEventos = CType(x, f77EsoExclusaoEventos)
                              e.cbTpEvento.ListIndex = e.cbTpEvento.FindString("S-2299")
                              e.txeCpfTrab.Text = "32165498791"
                              e.txNrReciboEvento.Text = "1.2.0000000000000000321"
                          End Sub)
            TabelasESocialTests.ExportaSemCertificado(d, f)
            ' the unsigned exclusion stays to be exported again
            Assert.Equal(0, Conta("SELECT COUNT(*) FROM ESO_EXCLUSAO_EVENTOS WHERE CodEmpresa = ? AND HoraGeracao = ? AND Exportado = 'S'",
                                  "01", TabelasESocialTests.Hora(f)))
        End Using
    End Sub

End Class
