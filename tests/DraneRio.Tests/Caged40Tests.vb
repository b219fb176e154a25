Imports System.IO
Imports DraneRio
Imports Xunit

''' <summary>
''' Behind the licence: the CAGED files of both CAGED screens (f77Caged40Port768 and f77Caged40),
''' opened from the Operação menu and run as in OperacaoTests, on the seed of db/d009_operacao.sql
''' (competence 2024/03: Bruno dismissed on 15/03 in branch 1, Carla admitted on 04/03 in branch 2)
''' with the rows each case adds and removes again.
''' </summary>
<Collection("DraneRio")>
Public Class Caged40Tests

    Private Shared ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "d009_operacao")

    Private Shared Sub Executa(ByVal pSql As String)
        CR77LibLogin.HSIS.BDConexao.Execute(pSql)
    End Sub

    ' The CAGED file of 2024/03 of screen pTela (0 f77Caged40Port768, 1 f77Caged40), all person
    ' types, one file for the company; its lines.
    Private Shared Function Gera(ByVal d As Sessao, ByVal mdi As MDIObteLorial, ByVal pTela As Short) As String()
        Sessao.Menu(mdi, "mnuOperOpc", pTela)
        Dim f As Object = If(pTela = 0, CObj(OperacaoTests.Aberta(Of f77Caged40Port768)()), OperacaoTests.Aberta(Of f77Caged40)())
        OperacaoTests.Competencia(f.txeCompet, "202403")
        f.cmdSelTodos.PerformClick()
        If pTela = 0 Then f.opGeracao_001.PerformClick()
        OperacaoTests.Salva(d, f.CMDialog1, "CGED2024.M03")
        f.cmdGeraCaged.PerformClick()
        Dim s() As String = File.ReadAllLines(Path.Combine(Pasta, "CGED2024.M03"))
        f.Close()
        Application.DoEvents()
        Return s
    End Function

    ' The C line of the worker named pNome.
    Private Shared Function LinhaC(ByVal s() As String, ByVal pNome As String) As String
        Return s.Single(Function(l) l.StartsWith("C") AndAlso l.Substring(69, 40).Trim() = pNome)
    End Function

    ' Carla's March holds two rows of the salary rubric: the one of 01/03 (1,680.00) and an older
    ' one of 15/02 (1,500.00). The C line reports the newest.
    <Fact>
    Public Sub RemuneracaoDaFicha_ComDuasVigenciasInformaAMaisRecente()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Executa("INSERT INTO FICHAFINANC_DETALHE (finCodPessoa, finDataCompet, finCodigoRubrica, finTipoFolha, finTipoFolhaSecund, " &
                    "finDtInicVigencia, finDtFimVigencia, finCaracFolha, finValorReferencia, finValorMonetario) " &
                    "VALUES (9003, 202403, 1, '01', '0101', '2024-02-15', '2024-02-29', 0, 28, 1500.00)")
            Try
                For Each i As Short In {0, 1}
                    Dim s() As String = Gera(d, mdi, i)
                    Assert.Equal("00168000", LinhaC(s, "CARLA MENDES ROCHA").Substring(47, 8))
                    Assert.Equal("00140000", LinhaC(s, "BRUNO LIMA COSTA").Substring(47, 8))
                Next
            Finally
                Executa("DELETE FROM FICHAFINANC_DETALHE WHERE finCodPessoa = 9003 AND finDtInicVigencia = '2024-02-15'")
            End Try
        End Using
    End Sub

    ' Carla's admission of 04/03 in the movement history without a CAGED movement code: f77Caged40
    ' notes the occurrence and goes on; the file keeps Bruno's dismissal.
    <Fact>
    Public Sub Caged40_EntradaSemCodigoCaged_RegistraAOcorrenciaEGeraOArquivo()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Executa("INSERT INTO HIST_MOVIMENTACAO (hmvCodEmpresa, hmvNroFilial, hmvCodPessoa, hmvNroMatrExterno, hmvDataMovimentacao, " &
                    "hmvTipoMovimentacao, hmvCodMovimCAGED) VALUES ('01', 2, 9003, 903, '2024-03-04', 'CE', NULL)")
            Try
                d.Mensagens.Clear()
                Dim s() As String = Gera(d, mdi, 1)
                Assert.DoesNotContain(d.Mensagens, Function(m) m.Contains("Geração CAGED-C"))
                Assert.Equal("31", LinhaC(s, "BRUNO LIMA COSTA").Substring(65, 2))
                Assert.Equal("Código de movimentação inválido", CadastrosTests.Valor("SELECT cgdOcorrencia FROM CAGED_OCORR WHERE cgdCodEmpresa = '01' AND cgdCodPessoa = 9003"))
            Finally
                Executa("DELETE FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa = 9003")
            End Try
        End Using
    End Sub

    ' Bruno left branch 1 of company 01 on 15/03 by transfer (TS, CAGED 80) and his external
    ' registration is now company 09's: company 01's file still reports his exit.
    <Fact>
    Public Sub Caged_TransferidoParaOutraEmpresa_TemALinhaCDaSaida()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Executa("UPDATE MATRICULA_EXTERNA SET mteCodEmpresa = '09' WHERE mteCodPessoa = 9002")
            Executa("INSERT INTO HIST_MOVIMENTACAO (hmvCodEmpresa, hmvNroFilial, hmvCodPessoa, hmvNroMatrExterno, hmvDataMovimentacao, " &
                    "hmvTipoMovimentacao, hmvCodMovimCAGED) VALUES ('01', 1, 9002, 902, '2024-03-15', 'TS', '80')")
            Try
                Dim s() As String = Gera(d, mdi, 0)
                Assert.Equal({"80", "15"}, {LinhaC(s, "BRUNO LIMA COSTA").Substring(65, 2), LinhaC(s, "BRUNO LIMA COSTA").Substring(67, 2)})
            Finally
                Executa("DELETE FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa = 9002")
                Executa("UPDATE MATRICULA_EXTERNA SET mteCodEmpresa = '01' WHERE mteCodPessoa = 9002")
            End Try
        End Using
    End Sub

End Class
