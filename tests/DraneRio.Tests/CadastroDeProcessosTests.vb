Imports DraneRio
Imports Xunit

''' <summary>
''' The eSocial process register: EXCLUI removes the process of the row the
''' user highlighted, not the one of an earlier click.
''' </summary>
<Collection("DraneRio")>
Public Class CadastroDeProcessosTests

    <Fact>
    Public Sub Processos_ExcluiALinhaDestacada()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Const sConta As String = "SELECT string_agg(eprNrProcesso, '|' ORDER BY eprNrProcesso) FROM ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa = '01' AND eprNrProcesso LIKE 'PRC-%'"
            Sessao.Executa("INSERT INTO ESO_PROCESSO_ESOCIAL (eprCodEmpresa, eprNroFilial, eprNrProcesso, eprTpProcesso, eprDtInicio) VALUES " &
                           "('01', 1, 'PRC-A', 1, DATE '2024-01-01'), ('01', 1, 'PRC-B', 1, DATE '2024-01-01')")
            Try
                Sessao.Menu(mdi, "mnuCadOpc", 1)
                Dim f As f77ProcessoCadastro = Global.DraneRio.My.MyProject.Forms.f77ProcessoCadastro
                Dim iA As Integer = -1, iB As Integer = -1
                For i As Integer = 1 To f.grProgPC.Rows - 1
                    If f.grProgPC.get_TextMatrix(i, 0) = "PRC-A" Then iA = i
                    If f.grProgPC.get_TextMatrix(i, 0) = "PRC-B" Then iB = i
                Next
                Assert.True(iA > 0 AndAlso iB > 0)

                ' the user clicks A, then moves down to B with the arrow keys and deletes it
                GpsTests.ClicaLinha(f, f.grProgPC, iA, "grProgPC_Click")
                f.grProgPC.Row = iB
                d.Resposta = DialogResult.Yes
                CadastrosTests.Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEXCLUI)

                Assert.Equal("PRC-A", CadastrosTests.Valor(sConta))
                f.Close()
                Application.DoEvents()
            Finally
                Sessao.Executa("DELETE FROM ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa = '01' AND eprNrProcesso LIKE 'PRC-%'")
            End Try
        End Using
    End Sub

End Class
