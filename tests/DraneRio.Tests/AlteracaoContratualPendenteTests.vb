Imports DraneRio
Imports Xunit

''' <summary>
''' The worker events' data class (o77ESOCadTrabalhador.ExcluiVinc), on the
''' alteration screen (f77ESOS2205AltCadVinc) and the seed of EventosAdmissaoTests
''' (d009_esocial_adm.sql: 7201 Eduardo, whose S-2206 is saved under the key "7201_2").
''' </summary>
<Collection("DraneRio")>
Public Class AlteracaoContratualPendenteTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ' The update of 31/03/2026 run twice: the second replaces Eduardo's pending S-2206 of the
    ' first, so only one is left to send.
    <Fact>
    Public Sub S2206_AtualizadoDuasVezes_DeixaUmPendente()
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                d.Dialogo = Sub(x As Form) x.Close()   ' the update's summary
                Sessao.Menu(d.Mdi(), "mnueSocEventos", 4)
                Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOS2205AltCadVinc")
                CType(f.Controls.Find("txeDataReferencia", True)(0), VBLibrary.VB6MaskEdBox).Text = "31032026"
                Sessao.Executa("UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = '721' WHERE pffCodPessoa = 7201")
                CType(f.Controls.Find("chkGerIncond", True)(0), VBLibrary.VB6CheckBox).Checked = True
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                Assert.Equal(1, CInt(Sessao.Executa("SELECT COUNT(*) FROM ESO_CAD_TRABALHADOR WHERE CodEmpresa = '01' AND Evento = 'S-2206' " &
                                                    "AND chvIdentificacao LIKE '7201!_%' ESCAPE '!' AND COALESCE(Exportado, '') = ''").Fields(0).Value))
            Finally
                Sessao.Executa("UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = NULL WHERE pffCodPessoa = 7201")
            End Try
        End Using
    End Sub

End Class
