' Runs the S-1040 and S-1060 table screens through their update and export, using the
' TabelasESocialTests helpers to open and update a screen, read its generation time and export it.
' One test breaks a company parameter and checks that the update stops with its message and no
' progress window. Another exports without the certificate file and checks that no row of the
' generation is marked exported. The third reshapes an S-1060 generation in the database before
' exporting it, then reads the factors of the resulting file.
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The eSocial table screens S-1040 (functions) and S-1060 (work environments):
''' the update and the export on plain data.
''' </summary>
<Collection("DraneRio")>
Public Class FuncoesEAmbientesTests

    Public Sub New()
        ' xUnit builds a new instance for each test, so the certificate is created again before
        ' every test.
        TabelasESocialTests.CriaCertificado()
    End Sub

    <Fact>
    Public Sub S1040_SemFilialDoEmpregador_FechaAJanelaDeProgresso()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Try
                ' company parameter 1 (the employer's branch) not given: the update stops with its message
                Sessao.Executa("UPDATE PARAMETRO_ESOCIAL_EMPRESA SET parEmpConteudoParam = '0' WHERE parEmpCodEmpresa = '01' AND parEmpNroSequencial = 1")
                ' Item 6 of the eSocial tables menu opens the S-1040 screen used below.
                Sessao.Menu(mdi, "mnueSocTabelas", 6)
                Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOS1040TabFuncaoCC")
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                Assert.Contains(d.Mensagens, Function(m) m.StartsWith("Defina a filial matriz/empregador"))
                ' The progress window must also be gone: stopping on the missing parameter must
                ' not leave it open.
                Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(x) x.GetType().Name = "FrmProgresso")
            Finally
                ' Puts parameter 1 back to '1' even when an assertion fails, because the tests of
                ' the collection share one database.
                Sessao.Executa("UPDATE PARAMETRO_ESOCIAL_EMPRESA SET parEmpConteudoParam = '1' WHERE parEmpCodEmpresa = '01' AND parEmpNroSequencial = 1")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1040_AssinaturaFalha_NaoMarcaExportado()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, 6, "f77ESOS1040TabFuncaoCC")
            ' the certificate file is not there: the file is written, not signed
            TabelasESocialTests.ExportaSemCertificado(d, f)
            ' Rows of this generation are found by the time the screen reports. None may carry 'S'
            ' after the signature failed.
            Assert.Equal(0, CInt(CR77LibLogin.HSIS.BDConexao.Execute("SELECT COUNT(*) FROM ESO_S1040_TAB_FUNCAOCC WHERE HoraGeracao = '" &
                                                                     TabelasESocialTests.Hora(f) & "' AND Exportado = 'S'").Fields(0).Value))
        End Using
    End Sub

    <Fact>
    Public Sub S1060_DoisEventosDoMesmoAmbiente_ArquivoComTodosOsFatores()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, 8, "f77ESOS1060AmbTrabalho")
            Dim sHora As String = TabelasESocialTests.Hora(f)
            ' The event id of environment 0002PRD in the generation just made. The rows are then
            ' rebuilt around this id.
            Dim sId As String = CStr(CR77LibLogin.HSIS.BDConexao.Execute("SELECT idEvento FROM ESO_S1060_TAB_AMB_TRABALHO WHERE HoraGeracao = '" & sHora &
                                                                         "' AND CodAmbiente = '0002PRD'").Fields(0).Value)
            ' in the generation, environment 0002PRD's inclusion with two factors and an exclusion of
            ' the same environment, its rows stored between the two factors
            Sessao.Executa("CREATE TEMP TABLE amb_copia AS SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO WHERE idEvento = '" & sId & "'")
            ' With the whole generation deleted, the copy is written back in three batches: the
            ' inclusion, an exclusion of the same environment under another id, and the inclusion
            ' again with a second risk factor.
            Sessao.Executa("DELETE FROM ESO_S1060_TAB_AMB_TRABALHO WHERE HoraGeracao = '" & sHora & "'")
            Sessao.Executa("INSERT INTO ESO_S1060_TAB_AMB_TRABALHO SELECT * FROM amb_copia")
            ' LEFT(idEvento, 35) || '9' keeps the first 35 characters and ends the id in '9', so
            ' the exclusion is stored as its own event.
            Sessao.Executa("UPDATE amb_copia SET idEvento = LEFT(idEvento, 35) || '9', Operacao = 'E'")
            Sessao.Executa("INSERT INTO ESO_S1060_TAB_AMB_TRABALHO SELECT * FROM amb_copia")
            ' The third batch reuses the inclusion's id with another factor code. Its rows are
            ' stored after the exclusion's, splitting the inclusion in two.
            Sessao.Executa("UPDATE amb_copia SET idEvento = '" & sId & "', Operacao = 'I', codFatorRisco = '09.01.001'")
            Sessao.Executa("INSERT INTO ESO_S1060_TAB_AMB_TRABALHO SELECT * FROM amb_copia")
            Sessao.Executa("DROP TABLE amb_copia")
            ' Single throws unless exactly one exported document has the inclusion's id as its
            ' event Id, so the split rows must come out in one file.
            Dim oDoc As XmlDocument = TabelasESocialTests.Exporta(d, f, "S1060").Single(Function(x) x.DocumentElement.FirstChild.Attributes("Id").Value = sId)
            ' local-name() matches the elements whatever their namespace. Sorting makes the check
            ' independent of the order in which the factors were written.
            Assert.Equal({"01.01.001", "09.01.001"}, oDoc.SelectNodes("//*[local-name()='fatorRisco']/*[local-name()='codFatRis']").Cast(Of XmlNode).Select(Function(n) n.InnerText).OrderBy(Function(s) s).ToArray())
        End Using
    End Sub

End Class
