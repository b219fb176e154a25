Imports DraneRio
Imports Xunit

''' <summary>
''' Issue 29, the same faults in the other periodic screens (Eventos eSocial › Periódicos), on the
''' payroll of 2026/11 (db/d009_periodicos.sql).
''' </summary>
<Collection("DraneRio")>
Public Class Mends29PeriodicosTests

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
            Dim f As Form = TabelasESocialTests.Atualiza(d, 0, "f77ESOS1200RemunRGPS", pMenu:="mnueSocMensal",
                pPrepara:=Sub(x)
                              Dim tx As Control = x.Controls.Find("txeCompetFiltro", True)(0)
                              For Each sEvento As String In {"GotFocus", "LostFocus"}
                                  If sEvento = "LostFocus" Then tx.Text = "202611"
                                  GetType(Control).GetMethod("On" & sEvento, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(tx, {EventArgs.Empty})
                              Next
                              CType(x.Controls.Find("opTpApur_000", True)(0), VBLibrary.VB6OptionButton).Value = True
                              TabelasESocialTests.Clica(x, "CmdSelTodasFolhas")
                          End Sub)
            Dim sHora As String = Mid(CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox).Text, 14, 8)
            Dim sCertificado As String = CR77LibWS_eSocial.vCaminhoCertificado
            CR77LibWS_eSocial.vCaminhoCertificado = "/tmp/suite-sistema/Certificados/ausente.pfx"
            Try
                TabelasESocialTests.Clica(f, "cmdExportacao")
                Assert.True(d.Mensagens.Any(Function(m) m.StartsWith("ATENÇÃO - Não houve geração de arquivos XML!")), String.Join(" | ", d.Mensagens))
                ' the unsigned events are taken again by the next export
                Assert.Equal(0, CInt(Executa("SELECT COUNT(*) FROM ESO_S1200_REMUN WHERE HoraGeracao = '" & sHora & "' AND Exportado = 'S'")))
            Finally
                CR77LibWS_eSocial.vCaminhoCertificado = sCertificado
            End Try
        End Using
    End Sub

End Class
