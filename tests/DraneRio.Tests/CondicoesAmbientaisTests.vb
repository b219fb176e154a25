' Tests the S-2240 staging screen, which is set to December 2026 with the second item ticked in
' its list before each update runs. Three tests open it through TabelasESocialTests.Atualiza, and
' one opens it straight from the menu and clicks the update itself. Each test changes seed rows
' first and checks the staging tables by the generation time that TabelasESocialTests.Hora reads
' from the screen, with worker key '9003'. Each test puts its changed rows back in Finally, but
' only while the connection is still there.
Imports DraneRio
Imports Xunit

''' <summary>
''' The S-2240 staging classes (f77ESOCondAmbFatRisco, Eventos eSocial › Eventos
''' Trabalhistas, December 2026 of d009_esocial_sst.sql): a row deleted through the toolbar takes its
''' child rows with it, and a worker's condition starts at the later of the risk's registration and
''' the worker's entry.
''' </summary>
<Collection("DraneRio")>
Public Class CondicoesAmbientaisTests

    ' Carla's S-2240 of branch 2 with the branch's responsible for the environmental records,
    ' deleted again: its responsible rows go with it, as ExcluiVinc's do.
    <Fact>
    Public Sub S2240_ExcluiLinha_ApagaSeusResponsaveis()
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                ' The insert that gives branch 2 a responsible is passed to Atualiza along with
                ' the screen setup, and the result is cast back so that the toolbar and grid can
                ' be reached.
                Dim f As f77ESOCondAmbFatRisco = CType(TabelasESocialTests.Atualiza(d, 10, "f77ESOCondAmbFatRisco",
                    "INSERT INTO SAU_PERFIL_PROF_RESP (scrCodEmpresa, scrNroFilial, scrTipoResponsavel, scrDataInicio, scrNIT, scrCRMCREA) " &
                    "VALUES ('01', 2, 1, DATE '2024-01-01', '10987654333', 'CREA3333')", "mnueSocEventos",
                    Sub(x)
                        ' The dates are typed as ddMMyyyy digits: 01122026 and 31122026 bound
                        ' December 2026, where the seeded risk data lies.
                        CType(x.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
                        CType(x.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
                        Dim l = CType(x.Controls.Find("lstDados_000", True)(0), VBLibrary.VB6CheckedListBox)
                        ' Both the tick and the current index are set to the second list item.
                        l.Selected(1) = True
                        l.ListIndex = 1
                    End Sub), f77ESOCondAmbFatRisco)
                ' Limiting both tables to this generation and to worker 9003 keeps rows of other
                ' runs out of the counts.
                Dim sOnde As String = " WHERE HoraGeracao = '" & TabelasESocialTests.Hora(f) & "' AND chvIdentificacao = '9003'"
                ' This is a precondition: without responsible rows to begin with, the zero count
                ' after the delete would prove nothing.
                Assert.True(CInt(Painel2Tests.Sql("SELECT COUNT(*) FROM ESO_COND_AMB_TRAB_RESP" & sOnde)) > 0)
                ' the row chosen, edited, deleted with the question answered Yes
                Dim gr = CType(f.Controls.Find("GridHeader", True)(0), VBLibrary.VB6MSFlexGrid)
                ' Row 1 is the first data row under the fixed header. Setting Row and RowSel to it
                ' selects exactly one row before the grid click loads it.
                gr.Row = 1
                gr.RowSel = 1
                TabelasESocialTests.Clica(f, "GridHeader")
                ' Edit comes before delete, and Resposta = Yes answers the confirmation question
                ' that the delete asks.
                f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEDITA)
                d.Resposta = DialogResult.Yes
                f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEXCLUI)
                Assert.Equal(0, CInt(Painel2Tests.Sql("SELECT COUNT(*) FROM ESO_COND_AMB_TRAB" & sOnde)))
                Assert.Equal(0, CInt(Painel2Tests.Sql("SELECT COUNT(*) FROM ESO_COND_AMB_TRAB_RESP" & sOnde)))
            Finally
                ' The restore only runs while the session still has a connection.
                If CR77LibLogin.HSIS.BDConexao IsNot Nothing Then
                    CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM SAU_PERFIL_PROF_RESP WHERE scrNIT = '10987654333'")
                End If
            End Try
        End Using
    End Sub

    ' The noise of PRD registered on 01/12/2026, after Carla's entry into PRD (04/03/2024): her condition
    ' starts on the registration date.
    <Fact>
    Public Sub S2240_RiscoRegistradoDepoisDaEntrada_IniciaNoRegistro()
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                ' A registration date of 01/12/2026 is later than Carla's entry of 04/03/2024, so
                ' the later of the two is the registration date, which the assert expects.
                Dim f As Form = TabelasESocialTests.Atualiza(d, 10, "f77ESOCondAmbFatRisco",
                    "UPDATE SAU_LOT_CARGO_RISCO SET slrDataRegistro = DATE '2026-12-01' WHERE slrCodEmpresa = '01' AND slrNroFilial = 2 AND slrCodLotacao = 'PRD'",
                    "mnueSocEventos",
                    Sub(x)
                        CType(x.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
                        CType(x.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
                        Dim l = CType(x.Controls.Find("lstDados_000", True)(0), VBLibrary.VB6CheckedListBox)
                        l.Selected(1) = True
                        l.ListIndex = 1
                    End Sub)
                Assert.Equal(New Date(2026, 12, 1), CDate(Painel2Tests.Sql("SELECT dtIniCondicao FROM ESO_COND_AMB_TRAB WHERE HoraGeracao = '" &
                                                                          TabelasESocialTests.Hora(f) & "' AND chvIdentificacao = '9003'")))
            Finally
                If CR77LibLogin.HSIS.BDConexao IsNot Nothing Then
                    ' Setting it back to 2024-01-01 puts the registration before Carla's entry
                    ' again for later tests.
                    CR77LibLogin.HSIS.BDConexao.Execute("UPDATE SAU_LOT_CARGO_RISCO SET slrDataRegistro = DATE '2024-01-01' WHERE slrCodEmpresa = '01' AND slrNroFilial = 2 AND slrCodLotacao = 'PRD'")
                End If
            End Try
        End Using
    End Sub

    ' The noise of PRD without its environmental factor code in the risk catalogue: Carla's
    ' environment, never sent, has no risk to send and gets no end of condition.
    <Fact>
    Public Sub S2240_RiscoSemCodigoDeFator_NaoEncerraAmbienteNuncaEnviado()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Any dialog the screen raises is closed at once, so the update cannot stop on a
            ' window.
            d.Dialogo = Sub(x) x.Close()
            Sessao.Menu(d.Mdi(), "mnueSocEventos", 10)
            ' The screen was opened through the menu rather than returned, so it is found among
            ' the open forms by its type name.
            Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOCondAmbFatRisco")
            Sessao.Executa("UPDATE SAU_CAD_RISCO SET srsCodAgente = NULL WHERE srsCodEmpresa = '01' AND srsCodGrupoRisco = 1 AND srsCodRisco = 1")
            Try
                CType(f.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
                CType(f.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
                Dim l = CType(f.Controls.Find("lstDados_000", True)(0), VBLibrary.VB6CheckedListBox)
                l.Selected(1) = True
                l.ListIndex = 1
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                ' The count takes every generation for 9003. COALESCE turns a NULL end code into
                ' '', so only a real end code counts.
                Assert.Equal(0, CInt(Painel2Tests.Sql("SELECT COUNT(*) FROM ESO_COND_AMB_TRAB WHERE chvIdentificacao = '9003' AND COALESCE(CodAmbienteFim, '') <> ''")))
            Finally
                If CR77LibLogin.HSIS.BDConexao IsNot Nothing Then
                    CR77LibLogin.HSIS.BDConexao.Execute("UPDATE SAU_CAD_RISCO SET srsCodAgente = '01.01.001' WHERE srsCodEmpresa = '01' AND srsCodGrupoRisco = 1 AND srsCodRisco = 1")
                End If
            End Try
        End Using
    End Sub

    ' Global parameter 11 = 1: the activities are the position's summary, here a text of 900
    ' characters for OPR, Carla's position. The whole text goes into her activity row.
    <Fact>
    Public Sub S2240_AtividadeLonga_GravaOTextoInteiro()
        ' Ninety pieces of "<digit>atividade", 10 characters each, make 900 characters. Because
        ' the leading digit changes, a lost or reordered piece would change the text.
        Dim sTexto As String = String.Concat(Enumerable.Range(0, 90).Select(Function(i) (i Mod 10) & "atividade"))
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' IF NOT EXISTS lets the test run whether or not the table is already there. Finally
            ' removes only the OPR row.
            Sessao.Executa("CREATE TABLE IF NOT EXISTS CES_CARGO_DESCRICAO (CodEmpresa VARCHAR, CodCargo VARCHAR, DescrSumaria VARCHAR, " &
                           "DescrSumaria1 VARCHAR, DescrSumaria2 VARCHAR, DescrSumaria3 VARCHAR)")
            Sessao.Executa("INSERT INTO CES_CARGO_DESCRICAO (CodEmpresa, CodCargo, DescrSumaria) VALUES ('01', 'OPR', ?)", sTexto)
            ' Finally sets the parameter back to '3'.
            Sessao.Executa("UPDATE PARAMETRO_GLOBAL SET parGloConteudoParam = '1' WHERE parGloNroSequencial = 11")
            Try
                ' The SQL argument is empty because the data was prepared above.
                Dim f As Form = TabelasESocialTests.Atualiza(d, 10, "f77ESOCondAmbFatRisco", "", "mnueSocEventos",
                    Sub(x)
                        CType(x.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
                        CType(x.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
                        Dim l = CType(x.Controls.Find("lstDados_000", True)(0), VBLibrary.VB6CheckedListBox)
                        l.Selected(1) = True
                        l.ListIndex = 1
                    End Sub)
                ' A NULL joined with || makes the whole result NULL, so each of the four columns
                ' is wrapped in COALESCE. Equality with sTexto shows that the split over the
                ' columns kept every character.
                Assert.Equal(sTexto, CStr(Painel2Tests.Sql("SELECT COALESCE(dscAtivDes, '') || COALESCE(dscAtivDes1, '') || COALESCE(dscAtivDes2, '') || " &
                                                      "COALESCE(dscAtivDes3, '') FROM ESO_COND_AMB_TRAB_ATIV WHERE HoraGeracao = '" &
                                                      TabelasESocialTests.Hora(f) & "' AND chvIdentificacao = '9003'")))
            Finally
                If CR77LibLogin.HSIS.BDConexao IsNot Nothing Then
                    CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PARAMETRO_GLOBAL SET parGloConteudoParam = '3' WHERE parGloNroSequencial = 11")
                    CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM CES_CARGO_DESCRICAO WHERE CodCargo = 'OPR'")
                End If
            End Try
        End Using
    End Sub

End Class
