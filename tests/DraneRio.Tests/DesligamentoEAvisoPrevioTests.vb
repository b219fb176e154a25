' Tests the S-2399 screen and the S-2250 notice screen. GeraS2399 and AtualizaS2250 open them
' through TabelasESocialTests with the April or December 2026 filters, and each returns the open
' screen. Most tests note the time before generating and pass it to RemuneracaoTests.ApagaGeracoes
' in Finally, so only their own generations are removed. The test of pending events instead
' changes a branch parameter and adds a control row, and it puts both back. A watchdog timer stops
' that test's click if it does not return.
Imports System.IO
Imports DraneRio
Imports Xunit

''' <summary>
''' The dismissal screens: S-2399 (db/d009_esocial_desl.sql, Fabio's term as
''' director in 04/2026) and the notice S-2250 (db/d009_esocial_sst.sql, Ana Paula's notice in 12/2026).
''' Each test removes the generations it made.
''' </summary>
<Collection("DraneRio")>
Public Class DesligamentoEAvisoPrevioTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the certificate is created before every test.
    ''' </summary>
    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ''' <summary>
    ''' Returns the first field of the first row that the query gives.
    ''' </summary>
    Private Shared Function Valor(pSql As String) As Object
        Return CR77LibLogin.HSIS.BDConexao.Execute(pSql).Fields(0).Value
    End Function

    ''' <summary>Now, as the generations stamp it (each waits a second before, so a later one is newer).</summary>
    Private Shared Function Agora() As String
        ' The format matches the TIMESTAMP literal that the cancellation test compares generations
        ' against.
        Return Now.ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    ''' <summary>S-2399 of 04/2026 updated and exported; its screen.</summary>
    Private Shared Function GeraS2399(d As Sessao) As f77ESOS2399Deslig
        ' The lambda sets competence 202604 and the range 01/04 to 30/04/2026, and selects every
        ' payroll before the event is generated.
        TabelasESocialTests.GeraEvento(d, 20, "f77ESOS2399Deslig", "S2399", , "mnueSocEventos",
            Sub(x As Form)
                Dim f As f77ESOS2399Deslig = CType(x, f77ESOS2399Deslig)
                f.txeCompetFiltro.Text = "202604"
                f.txeDataInicial.Text = "01042026"
                f.txeDataFinal.Text = "30042026"
                TabelasESocialTests.Clica(f, "CmdSelTodasFolhas")
            End Sub)
        ' Single fails the test if the screen is not open or is open twice.
        Return Application.OpenForms.OfType(Of f77ESOS2399Deslig)().Single()
    End Function

    ''' <summary>S-2250 notices of 12/2026 updated; its screen with the newest generation chosen.</summary>
    Private Shared Function AtualizaS2250(d As Sessao) As f77EsoAvisoPrevio
        ' No SQL is passed, and only the December 2026 date range is filled.
        Return CType(TabelasESocialTests.Atualiza(d, 12, "f77EsoAvisoPrevio", , "mnueSocEventos",
            Sub(x)
                CType(x.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
                CType(x.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
            End Sub), f77EsoAvisoPrevio)
    End Function

    <Fact>
    Public Sub S2399_SelecionaTodosAceitaEventoComReciboSemQuarentena()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim sAntes As String = Agora()
            Try
                Dim f As f77ESOS2399Deslig = GeraS2399(d)
                ' sent and received by the government, with no quarantine: it can be excluded
                Sessao.Executa("UPDATE ESO_S2399_REMUN SET nrReciboRetorno = '1.2.0000000000000002399', dtFimQuar = NULL WHERE cpfTrab = '65432198746'")
                ' The search runs again after the row was changed, and only then is the exclusion
                ' chosen.
                TabelasESocialTests.Clica(f, "CmdBusca")
                TabelasESocialTests.Clica(f, "cmdExcluiEvento")
                TabelasESocialTests.Clica(f, "cmdSelecionaTodos")
                TabelasESocialTests.Clica(f, "cmdGeraExclEvento")
                ' The refusal for rows that were never sent must not appear, because the row now
                ' has a receipt.
                Assert.DoesNotContain("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", d.Mensagens)
                Assert.Contains(d.Mensagens, Function(m) m.StartsWith("Foi gerado o evento de exclusão"))
                Assert.Equal("S-2399", Valor("SELECT Evento FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000002399'"))
            Finally
                ' The exclusion row is deleted before the generations it refers to.
                Sessao.Executa("DELETE FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000002399'")
                RemuneracaoTests.ApagaGeracoes("S2399", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S2399_ImpressaoMarcaEventoSemReciboDeRetorno()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim sAntes As String = Agora()
            Try
                Dim f As f77ESOS2399Deslig = GeraS2399(d)
                ' sent, the government's receipt not back yet
                Sessao.Executa("UPDATE ESO_S2399_REMUN SET nrReciboRetorno = NULL WHERE cpfTrab = '65432198746'")
                Dim sRel As String = Path.Combine(Path.GetTempPath(), "rr2399.txt")
                ' Deleting the file first ensures that the read below sees this run's report.
                ' File.Delete does not fail when the file is missing.
                File.Delete(sRel)
                f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIMPRIME)
                Dim fImp As f77ESOS2399Impressao = Application.OpenForms.OfType(Of f77ESOS2399Impressao)().Single()
                fImp.txeCompet.Text = "202604"
                fImp.optOpc(1).Value = True
                fImp.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIMPRIME)
                Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
                Assert.Equal(1, CInt(Valor("SELECT max(UltEvtCompet) FROM ESO_S2399_REMUN WHERE cpfTrab = '65432198746'")))
                ' The report's selection must filter on the same flag that the print set in the
                ' table.
                Assert.Contains("{ESO_S2399_REMUN.UltEvtCompet} = 1", File.ReadAllText(sRel))
            Finally
                RemuneracaoTests.ApagaGeracoes("S2399", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S2250_AbertaPeloIdDoEventoMostraOAviso()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim sAntes As String = Agora()
            Dim f2 As f77EsoAvisoPrevio = Nothing
            Try
                Dim f As f77EsoAvisoPrevio = AtualizaS2250(d)
                ' Execute yields the first row, and the descending order makes it the newest
                ' generation's id.
                Dim sId As String = CStr(Valor("SELECT idEvento FROM ESO_AVISO_PREVIO WHERE cpfTrab = '52998224725' ORDER BY DataGeracao DESC, HoraGeracao DESC"))
                f.Close()
                ' the screen opened on that event, as the communication panel opens it (a notice: no cancellation date)
                f2 = Global.DraneRio.My.MyProject.Forms.f77EsoAvisoPrevio
                ' The id is set before Show, so the screen loads that event as it opens.
                f2.CR_IdEvento = sId
                ' Dialogs are counted before the screen is shown, and any new one is closed at
                ' once. An unchanged count therefore means no dialog opened.
                Dim nDialogos As Integer = d.Dialogos.Count
                d.Dialogo = Sub(x As Form) x.Close()
                f2.Show()
                Application.DoEvents()
                ' no error window
                Assert.Equal(nDialogos, d.Dialogos.Count)
                Assert.True(f2.opTipoEvento(0).Value)
                Assert.Equal(1, f2.lstLista.ListCount)
                ' Column 6 of the grid holds the worker's CPF.
                Assert.Equal("52998224725", f2.GridHeader.TextMatrix(1, 6))
            Finally
                If CR77LibLogin.HSIS.BDConexao Is Nothing Then
                    ' the program ended on the error; its window goes too
                    f2?.Dispose()
                Else
                    RemuneracaoTests.ApagaGeracoes("AVISO_PREVIO", sAntes)
                End If
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S2250_CancelamentoPorOutrosMotivosMostraOMotivo()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim sAntes As String = Agora()
            Try
                Dim f As f77EsoAvisoPrevio = AtualizaS2250(d)
                ' the notice cancelled on 10/12/2026 for other reasons (code 9)
                Sessao.Executa("UPDATE ESO_AVISO_PREVIO SET dtCancAvisoPrevio = DATE '2026-12-10', motivoCancAvisoPrevio = 9 " &
                        "WHERE cpfTrab = '52998224725' AND DataGeracao + HoraGeracao::time > TIMESTAMP '" & sAntes & "'")
                f.opTipoEvento(1).Value = True
                f.lstLista.ListIndex = 0
                TabelasESocialTests.Clica(f, "CmdBusca")
                ' Rows 1 to Rows - 1 skip the header row, and the worker's row is found by CPF in
                ' column 6.
                Dim iLinha As Integer = Enumerable.Range(1, f.GridHeader.Rows - 1).First(Function(r) f.GridHeader.TextMatrix(r, 6) = "52998224725")
                ' Any cell of that row may hold the reason text, but it must match exactly.
                Assert.Contains("9-Outros;", Enumerable.Range(0, f.GridHeader.Cols).Select(Function(c) f.GridHeader.TextMatrix(iLinha, c)))
            Finally
                RemuneracaoTests.ApagaGeracoes("AVISO_PREVIO", sAntes)
            End Try
        End Using
    End Sub

    ' In production (branch parameter 630 = 1) with S-1080 still to be generated, the update asks
    ' whether to go on; the user answers No, and it ends at once without generating anything.
    <Fact>
    Public Sub S2250_EventosPreviosPendentes_NaoProssegue_TerminaSemGerar()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Dim sParam As String = " WHERE parFilCodEmpresa = '01' AND parFilNroSequencial = 630"
            ' max() returns one value even when there is no row, and Finally writes it back.
            Dim sAntigo As String = CStr(Valor("SELECT max(parFilConteudoParam) FROM PARAMETRO_ESOCIAL_FILIAL" & sParam))
            Sessao.Executa("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = '1'" & sParam)
            ' NrSeq 99 marks this pending S-1080 row, so Finally deletes exactly it.
            Sessao.Executa("INSERT INTO ESO_CONTRL_GER_EVENTOS (CodEmpresa, CodEvento, MesCompet, NrSeq, Situacao) VALUES ('01', 'S-1080', 0, 99, 0)")
            ' a click that does not come back within 30 s is stopped
            Dim oTeste As Threading.Thread = Threading.Thread.CurrentThread
            Dim bParado As Boolean = False
            ' The timer fires once after 30 000 ms, because its period is Infinite. It sets
            ' bParado before aborting the test thread, so the catch below recognises its own
            ' abort.
            Dim oVigia As New Threading.Timer(Sub(x)
                                                  bParado = True
                                                  oTeste.Abort()
                                              End Sub, Nothing, 30000, Threading.Timeout.Infinite)
            Try
                Dim nGeracoes As Integer = CInt(Valor("SELECT COUNT(*) FROM ESO_AVISO_PREVIO"))
                Sessao.Menu(mdi, "mnueSocEventos", 12)
                Dim f As f77EsoAvisoPrevio = Application.OpenForms.OfType(Of f77EsoAvisoPrevio)().Single()
                d.Resposta = DialogResult.No
                Try
                    TabelasESocialTests.Clica(f, "cmdAtualizacao")
                Catch ex As Exception When bParado
                    Threading.Thread.ResetAbort()
                End Try
                ' The timer is disposed before the asserts so that it cannot fire during them.
                ' Disposing it again in Finally covers the early exits.
                oVigia.Dispose()
                Assert.False(bParado, "the update did not end")
                Assert.Contains(d.Mensagens, Function(m) m.StartsWith("Os seguintes eventos devem ser gerados"))
                ' An unchanged row count shows that answering No generated nothing.
                Assert.Equal(nGeracoes, CInt(Valor("SELECT COUNT(*) FROM ESO_AVISO_PREVIO")))
            Finally
                oVigia.Dispose()
                Sessao.Executa("DELETE FROM ESO_CONTRL_GER_EVENTOS WHERE CodEmpresa = '01' AND CodEvento = 'S-1080' AND NrSeq = 99")
                ' The old value is bound as a parameter.
                Sessao.Executa("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = ?" & sParam, sAntigo)
            End Try
        End Using
    End Sub

End Class
