' Drives the S-1005 establishment and S-1010 pay item screens through helpers of
' TabelasESocialTests. Each test updates a screen with Atualiza, which hands back the form whose
' generation time, read with Hora(f), keys the staging rows together with company "01". The test
' then either edits those rows with Sessao.Executa and clicks the export, or reads the columns the
' update wrote. Rows a test inserts into parameter or process tables are deleted in Finally, so
' later facts see the seed again; the signing-failure facts export through ExportaSemCertificado
' instead of the plain export click.
Imports DraneRio
Imports Xunit

''' <summary>
''' The S-1005 (establishments) and S-1010 (pay items) screens: the update and export of rows
''' with Null columns, an export whose signing fails, and the processes each row takes.
''' </summary>
<Collection("DraneRio")>
Public Class EstabelecimentosERubricasTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each fact, so the certificate step runs before
    ''' every test, not once per class.
    ''' </summary>
    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    <Fact>
    Public Sub S1005_SemEntidadeEducativa_Exporta()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Item 1 of the table menu opens the establishment screen; its update writes one
            ' generation of rows, and the UPDATE below targets only that generation through
            ' company and Hora(f).
            Dim f As Form = TabelasESocialTests.Atualiza(d, 1, "f77ESOS1005TabEstabelecimentos")
            ' an establishment without educational entities (Null inscription columns)
            Sessao.Executa("UPDATE ESO_S1005_TAB_ESTABELECIMENTO SET nrInscEntEduc0 = NULL WHERE CodEmpresa = ? AND HoraGeracao = ?", "01", TabelasESocialTests.Hora(f))
            ' The export comes after the columns are set to Null, so the XML is built from the
            ' Null inscription rather than the values the update wrote.
            TabelasESocialTests.Clica(f, "cmdExportacao")
            ' The joined messages become the failure text, so a failed run shows the error the
            ' screen raised instead of the expected success message.
            Assert.True(d.Mensagens.Any(Function(m) m.StartsWith("Arquivos XML gerados com sucesso")), String.Join(" | ", d.Mensagens))
        End Using
    End Sub

    <Fact>
    Public Sub S1005_AssinaturaFalha_NaoMarcaExportado()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, 1, "f77ESOS1005TabEstabelecimentos")
            ' After a failed signature, a count of zero rows with Exportado = 'S' in this
            ' generation shows that no row was marked as sent.
            TabelasESocialTests.ExportaSemCertificado(d, f)
            ' the unsigned events stay to be exported again
            Assert.Equal(0, CInt(Sessao.Executa("SELECT COUNT(*) FROM ESO_S1005_TAB_ESTABELECIMENTO WHERE CodEmpresa = ? AND HoraGeracao = ? AND Exportado = 'S'",
                                         "01", TabelasESocialTests.Hora(f)).Fields(0).Value))
        End Using
    End Sub

    <Fact>
    Public Sub S1005_GrupoSemProcessoRat_NaoHerdaSuspensao()
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                ' GPS 3 (branch 1, updated first) has the RAT process of branch 1 (suspension 1); GPS 4 (branch 2) has none
                Dim f As Form = TabelasESocialTests.Atualiza(d, 1, "f77ESOS1005TabEstabelecimentos", pPrepara:=
                    Sub(x)
                        ' The pPrepara callback runs before the update, so the process and the GPS
                        ' parameter already exist when the screen reads them. ON CONFLICT DO
                        ' NOTHING lets the process insert repeat on later runs, since only the
                        ' parameter row is deleted in Finally.
                        Sessao.Executa("INSERT INTO ESO_PROCESSO_ESOCIAL (eprCodEmpresa, eprNroFilial, eprNrProcesso, eprTpProcesso, eprDtInicio, eprIndAutoriaProcJud, " &
                                "eprIndMatProc, eprCodSusp, eprIndDecisao, eprDtDecisao, eprIndDeposito) VALUES (?, 1, ?, 1, DATE '2024-01-01', 1, 1, ?, 1, DATE '2024-02-01', 0) " &
                                "ON CONFLICT DO NOTHING", "01", "12345678901234567", "1")
                        Sessao.Executa("INSERT INTO PARAMETRO_GRPS (parGrpCodEmpresa, parGrpCodGrps, parGrpNroSequencial, parGrpNomeParametro, parGrpConteudoParametro) " &
                                "VALUES (?, 3, 100, ?, ?)", "01", "Processo RAT", "12345678901234567")
                    End Sub)
                ' Prefixing with "" turns a DBNull into an empty string, so the same comparison
                ' covers branch 1's filled code and branch 2's empty one.
                Assert.Equal("1", "" & Sessao.Executa("SELECT codSuspAdmJudRat FROM ESO_S1005_TAB_ESTABELECIMENTO WHERE CodEmpresa = ? AND HoraGeracao = ? AND NroFilial = 1",
                                               "01", TabelasESocialTests.Hora(f)).Fields(0).Value)
                ' Branch 2 must come out empty: a suspension code carried over from branch 1's
                ' row, which is updated first, would show here as "1".
                Assert.Equal("", "" & Sessao.Executa("SELECT codSuspAdmJudRat FROM ESO_S1005_TAB_ESTABELECIMENTO WHERE CodEmpresa = ? AND HoraGeracao = ? AND NroFilial = 2",
                                              "01", TabelasESocialTests.Hora(f)).Fields(0).Value)
            Finally
                ' Only the GPS parameter row is removed; the process row stays, and the ON
                ' CONFLICT clause lets the next run insert it again without an error.
                Sessao.Executa("DELETE FROM PARAMETRO_GRPS WHERE parGrpCodEmpresa = ? AND parGrpCodGrps = 3 AND parGrpNroSequencial = 100", "01")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1010_SemProcessos_Exporta()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Item 2 of the same menu opens the pay items screen, with the same generation keys as
            ' the establishment tests.
            Dim f As Form = TabelasESocialTests.Atualiza(d, 2, "f77ESOS1010TabRubricas")
            ' pay items without legal processes (Null process columns)
            Sessao.Executa("UPDATE ESO_S1010_TAB_RUBRICA SET nrProcessoCP0 = NULL, nrProcessoIRRF0 = NULL, nrProcessoFGTS0 = NULL, nrProcessoSIND0 = NULL " &
                    "WHERE CodEmpresa = ? AND HoraGeracao = ?", "01", TabelasESocialTests.Hora(f))
            TabelasESocialTests.Clica(f, "cmdExportacao")
            Assert.True(d.Mensagens.Any(Function(m) m.StartsWith("Arquivos XML gerados com sucesso")), String.Join(" | ", d.Mensagens))
        End Using
    End Sub

    <Fact>
    Public Sub S1010_AssinaturaFalha_NaoMarcaExportado()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, 2, "f77ESOS1010TabRubricas")
            ' As in the S-1005 case, a count of zero exported rows shows the unsigned pay items
            ' remain available to be exported again.
            TabelasESocialTests.ExportaSemCertificado(d, f)
            Assert.Equal(0, CInt(Sessao.Executa("SELECT COUNT(*) FROM ESO_S1010_TAB_RUBRICA WHERE CodEmpresa = ? AND HoraGeracao = ? AND Exportado = 'S'",
                                         "01", TabelasESocialTests.Hora(f)).Fields(0).Value))
        End Using
    End Sub

    <Fact>
    Public Sub S1010_ProcessoDoSlot8_LevaSuaExtensaoDeDecisao()
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                ' pay item 101 of branch 1 with an INSS process in slot 8 (decision extension 2) and none in slot 7
                Dim f As Form = TabelasESocialTests.Atualiza(d, 2, "f77ESOS1010TabRubricas", pPrepara:=
                    Sub(x) Sessao.Executa("INSERT INTO RUBRICA_ESOCIAL_PROCESSOS (rubCodEmpresa, rubCodigoRubrica, rubCodEmpLocal, rubNroFilLocal, " &
                                   "rubESNroProcesso8INSS, rubESExtDecProcesso8INSS) VALUES (?, 101, ?, 1, ?, ?)", "01", "01", "98765432109876543", "2"))
                ' Operacao = 'I' with branch 1 and item 101 narrows the query to the single
                ' inclusion row built from the process inserted in pPrepara.
                Dim rs As ADODB.Recordset = Sessao.Executa("SELECT nrProcessoCP8, extDecisaoCP8 FROM ESO_S1010_TAB_RUBRICA WHERE CodEmpresa = ? AND HoraGeracao = ? " &
                                                    "AND NroFilial = 1 AND CodRubrica = 101 AND Operacao = 'I'", "01", TabelasESocialTests.Hora(f))
                Assert.Equal("98765432109876543", CStr(rs.Fields("nrProcessoCP8").Value))
                ' The number and its decision extension 2 must both land in the CP slot 8 columns;
                ' the extension must not come from slot 7, which has no process.
                Assert.Equal(2, CInt(rs.Fields("extDecisaoCP8").Value))
            Finally
                ' Filtering on the process number as well as the item leaves any other process
                ' rows of item 101 in place.
                Sessao.Executa("DELETE FROM RUBRICA_ESOCIAL_PROCESSOS WHERE rubCodEmpresa = ? AND rubCodigoRubrica = 101 AND rubESNroProcesso8INSS = ?", "01", "98765432109876543")
            End Try
        End Using
    End Sub

End Class
