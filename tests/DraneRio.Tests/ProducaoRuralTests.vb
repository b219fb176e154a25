' Tests the rural production screens: the S-1250 export, its exclusion step and the text import of
' acquisitions from the GPS register. Each test opens a SUPERVISOR session and works the forms
' with the shared helpers. Row changes made in SQL are undone in Finally, matched by company '01',
' competence 202611 and document number. The import test answers the dialogs it opens through
' handlers keyed by form name. The handlers write the file, run validation and read the log before
' the forms close.
Imports System.IO
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The rural production screens: the S-1250 export (Eventos eSocial ›
''' Periódicos, 2026/11 of db/d009_periodicos.sql), its exclusion of exported events, and the
''' acquisitions' text import of the GPS register.
''' </summary>
<Collection("DraneRio")>
Public Class ProducaoRuralTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the certificate is created before every one of
    ''' them.
    ''' </summary>
    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ''' <summary>
    ''' Returns the first field of the first row; callers here read COUNT(*) values through CInt.
    ''' </summary>
    Private Shared Function Executa(pSql As String) As Object
        Return CR77LibLogin.HSIS.BDConexao.Execute(pSql).Fields(0).Value
    End Function

    <Fact>
    Public Sub S1250_NotasDeUmProcesso_SomamNumaInformacao()
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                ' Joao's two invoices of 2026/11 under one court process, 10.00 and 15.00 not retained
                Dim sSql As String =
                    "INSERT INTO ESO_PROCESSO_ESOCIAL (eprCodEmpresa, eprNroFilial, eprNrProcesso, eprCodSusp) VALUES ('01', 1, '5000123', '1'); " &
                    "UPDATE ESO_GPS_AQS_PRODUCAO SET espNrProcJud = '5000123', espVrCPNRet = 10 WHERE espCodEmpresa = '01' AND espCompet = 202611 AND espNumDocto = '1234'; " &
                    "INSERT INTO ESO_GPS_AQS_PRODUCAO (espCodEmpresa, espCodGPS, espCompet, espTpInscricao, espNrInscricao, espNmContratante, espSerie, " &
                    "espNumDocto, espDtEmissaoNF, espIndAquisicao, espVlrBruto, espVlrContribDescPR, espVlrGilratDescPR, espVlrSenarDescPR, espNrProcJud, " &
                    "espVrCPNRet, espVrRatNRet, espVrSenarNRet) VALUES ('01', 3, 202611, 2, '52998224725', 'Joao Produtor', 'A1', '1235', DATE '2026-11-19', " &
                    "1, 0, 0, 0, 0, '5000123', 15, 0, 0)"
                ' The set-up SQL, the menu mnueSocMensal and a callback that types 202611 into
                ' txeCompet go to the shared helper with tab 4; the test works on the form it
                ' returns.
                Dim f As Form = TabelasESocialTests.Atualiza(d, 4, "f77ESOS1250MensalAqsProducao", sSql, "mnueSocMensal",
                                                             Sub(x) PeriodicosTests.Competencia(x, "txeCompet", "202611"))
                ' Single throws unless exactly one XML document comes back, so both invoices must
                ' land in one S-1250.
                Dim oDoc As XmlDocument = TabelasESocialTests.Exporta(d, f, "S1250").Single()
                ' one entry of the process, with the total of both invoices
                Assert.Equal(1, oDoc.SelectNodes("//*[local-name()='infoProcJud']").Count)
                ' Invoice 1234 was given 10 and invoice 1235 was inserted with 15 under the same
                ' process 5000123, so the one entry must hold 10 + 15 = 25.
                Assert.Equal("25", TabelasESocialTests.Valor(oDoc, "infoProcJud/vrCPNRet"))
            Finally
                ' The check lets the cleanup be skipped when no connection exists, so Finally does
                ' not throw a second error over the first.
                If CR77LibLogin.HSIS.BDConexao IsNot Nothing Then
                    Dim cn As ADODB.Connection = CR77LibLogin.HSIS.BDConexao
                    ' The undo runs in order: the inserted invoice 1235 goes, invoice 1234 loses
                    ' its process and value, and then the process row they pointed at is deleted.
                    cn.Execute("DELETE FROM ESO_GPS_AQS_PRODUCAO WHERE espCodEmpresa = '01' AND espCompet = 202611 AND espNumDocto = '1235'")
                    cn.Execute("UPDATE ESO_GPS_AQS_PRODUCAO SET espNrProcJud = NULL, espVrCPNRet = 0 WHERE espCodEmpresa = '01' AND espCompet = 202611 AND espNumDocto = '1234'")
                    cn.Execute("DELETE FROM ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa = '01' AND eprNrProcesso = '5000123'")
                End If
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1250_ExportadoSemRecibo_NaoEntraNaExclusao()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' the S-1250 of 2026/11 exported; eSocial's receipt has not come back
            PeriodicosTests.Gera(d, 4, "f77ESOS1250MensalAqsProducao", "S1250")
            ' Last takes the newest form of that type, the one the generation left open.
            Dim f As Form = Application.OpenForms.OfType(Of f77ESOS1250MensalAqsProducao)().Last()
            Dim sOnde As String = " FROM ESO_S1250_MENSAL_AQS_PRODUCAO WHERE HoraGeracao = '" & TabelasESocialTests.Hora(f) & "' AND Competencia = 202611"
            ' Zero rows without Exportado 'S' means every row of the generation was exported
            ' before the exclusion is tried.
            Assert.Equal(0, CInt(Executa("SELECT COUNT(*)" & sOnde & " AND (Exportado IS NULL OR Exportado <> 'S')")))
            ' the generation listed again, exclusion mode, every row selected, the exclusion generated
            TabelasESocialTests.Clica(f, "CmdBusca")
            TabelasESocialTests.Clica(f, "cmdExcluiEvento")
            ' Messages are cleared here so that the following checks only see what select-all and
            ' the exclusion generation raised.
            d.Mensagens.Clear()
            TabelasESocialTests.Clica(f, "cmdSelecionaTodos")
            ' Select-all refuses every row that has no return receipt and says so.
            Assert.Contains("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", d.Mensagens)
            TabelasESocialTests.Clica(f, "cmdGeraExclEvento")
            ' With nothing selected, generating the exclusion only reports that none was chosen.
            Assert.Contains("Não há nenhum evento selecionado para a exclusão!", d.Mensagens)
            ' No row of the generation may be marked 'E', so the exclusion left the data as it
            ' was.
            Assert.Equal(0, CInt(Executa("SELECT COUNT(*)" & sOnde & " AND Exportado = 'E'")))
        End Using
    End Sub

    <Fact>
    Public Sub ImportaAquisicao_LinhaCurta_ValidacaoMostraOLog()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As f77GRPSCadastro = GpsTests.CadastroGuia(d)
            ' The trailing "/" matters because file and log names are appended straight onto the
            ' folder path.
            Dim sPasta As String = Path.Combine(Path.GetTempPath(), "d009_gps_linhacurta") & "/"
            Directory.CreateDirectory(sPasta)
            ' Old files are removed so that logs from earlier runs cannot enter sLog.
            For Each s As String In Directory.GetFiles(sPasta)
                File.Delete(s)
            Next
            ' bLiberada starts True, so the False check below can only pass if the import dialog's
            ' handler read a disabled button.
            Dim sLog As String = "", bLiberada As Boolean = True
            ' Each handler runs on the dialog of its form name. The first dialog's import button
            ' opens the second, which writes the file, validates, captures the log and the button
            ' state, then exits. After that the first dialog exits too.
            d.Dialogo = GpsTests.Responde(New Dictionary(Of String, Action(Of Form)) From {
                {"f77EsoGpsAqsProducao", Sub(dlg)
                                             CallByName(dlg, "cmdImportValAquis", CallType.Get).PerformClick()
                                             CallByName(dlg, "CRTBAR1", CallType.Get).CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                         End Sub},
                {"f77ImportaAquisProd", Sub(dlg)
                                            ' Going through Object binds late, so the dialog's
                                            ' controls are reached by name without its form type.
                                            Dim i As Object = dlg
                                            ' a line whose last (optional) field lacks its separator: 17 fields
                                            File.WriteAllText(sPasta & "AquisProd.TXT", "001;5;202403;1;11222333000181;Produtor Rural Sul;A;7;15/03/2024;1;150000;3000;150;300;;;" & vbCrLf)
                                            i.TxtCaminho.Text = sPasta
                                            ' cmdComando(0) runs the validation; the log files it
                                            ' writes are read next.
                                            i.cmdComando(0).PerformClick()
                                            sLog = String.Join("", Directory.GetFiles(sPasta, "AquisProd_LOG*").Select(Function(s) File.ReadAllText(s)))
                                            ' The state of cmdComando(1) is read before the dialog
                                            ' closes, while it still reflects the failed
                                            ' validation.
                                            bLiberada = i.cmdComando(1).Enabled
                                            i.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                                        End Sub}})

            ' This click starts the whole chain of dialogs answered above.
            f.cmdAqsProducao.PerformClick()

            Assert.Contains(d.Mensagens, Function(m) m.StartsWith("Ocorreram erros na validação do arquivo AquisProd.TXT"))
            ' The log must name the structure error caused by the 17-field line.
            Assert.Contains("Erro: Estrutura do arquivo incorreta", sLog)
            Assert.False(bLiberada)
            f.Close()
        End Using
    End Sub

End Class
