Imports System.IO
Imports DraneRio
Imports Xunit

''' <summary>
''' eSocial exports whose row fails or whose staging data has empty optional columns: a row whose
''' XML is not signed (the A1 file of branch parameter 900 missing) stays unexported, so the next
''' export takes it again; an S-1020 lotação without judicial processes (null columns) is exported.
''' </summary>
<Collection("DraneRio")>
Public Class EventosExportacaoTests

    Private Const PASTA_XML As String = "/tmp/suite-sistema/eSocial/01/XML/"

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
        Directory.CreateDirectory(PASTA_XML)
    End Sub

    Private Shared Function Executa(pSql As String) As Object
        Dim rs = CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        If rs Is Nothing OrElse rs.State = ADODB.ObjectStateEnum.adStateClosed Then Return Nothing
        Return rs.Fields(0).Value
    End Function

    <Theory>
    <InlineData(0, "S-2190")>
    <InlineData(1, "S-2200")>
    Public Sub TrabalhadorNaoAssinado_FicaSemMarcaDeExportado(pItem As Short, pEvento As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Dialogo = Sub(x As Form) x.Close()   ' the update's summary
            Dim mdi As MDIObteLorial = d.Mdi()
            Executa("UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = 721 WHERE pffCodPessoa = 7201")
            Try
                Sessao.Menu(mdi, "mnueSocEventos", pItem)
                Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOS2100CadInicialVinc")
                CType(f.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01032026"
                CType(f.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31032026"
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                Dim lst As VBLibrary.VB6ListBox = CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox)
                Assert.True(lst.ListCount > 0, String.Join(" | ", d.Mensagens))
                lst.ListIndex = 0
                Application.DoEvents()
                Dim sGeracao As String = " FROM ESO_CAD_TRABALHADOR WHERE CodEmpresa = '01' AND Evento = '" & pEvento &
                                         "' AND HoraGeracao = '" & Mid(lst.Text, 14, 8) & "'"
                Assert.True(CInt(Executa("SELECT COUNT(*)" & sGeracao)) > 0)
                ' the A1 file that branch parameter 900 names is not there (as the main window read it)
                TabelasESocialTests.ExportaSemCertificado(d, f)
                ' the unsigned worker is taken again by the next export
                Assert.Equal(0, CInt(Executa("SELECT COUNT(*)" & sGeracao & " AND Exportado = 'S'")))
            Finally
                Executa("UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = NULL WHERE pffCodPessoa = 7201")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1020_LotacaoSemProcessosJudiciais_Exporta()
        Using d As New Sessao("SUPERVISOR", "super123")
            For Each s As String In Directory.GetFiles(PASTA_XML, "S1020_*.xml")
                File.Delete(s)
            Next
            Dim f As Form = TabelasESocialTests.Atualiza(d, 3, "f77ESOS1020TabLotacoes")
            Dim sGeracao As String = CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox).Text
            ' no judicial process, no contractor and no establishment kind: the columns are null
            Executa("UPDATE ESO_S1020_TAB_LOTACAO SET nrProcJud0 = NULL, nrProcJud1 = NULL, tpInscEstab = NULL, tpInscContratante = NULL " &
                    "WHERE CodEmpresa = '01' AND HoraGeracao = '" & Mid(sGeracao, 14, 8) & "'")
            TabelasESocialTests.Clica(f, "cmdExportacao")
            Assert.True(d.Mensagens.Any(Function(m) m.StartsWith("Arquivos XML gerados com sucesso")), String.Join(" | ", d.Mensagens))
            Assert.NotEmpty(Directory.GetFiles(PASTA_XML, "S1020_*.xml"))
        End Using
    End Sub

    <Fact>
    Public Sub S2299_SemIndicativoDePagamentoNemPensao_Exporta()
        Using d As New Sessao("SUPERVISOR", "super123")
            For Each s As String In Directory.GetFiles(PASTA_XML, "S2299_*.xml")
                File.Delete(s)
            Next
            ' Elias dismissed on 30/04/2026 (as EventosDesligamentoTests), every sheet of the period
            Dim f As Form = EventosDesligamentoTests.AtualizaS2299(d)
            Dim sGeracao As String = " WHERE CodEmpresa = '01' AND HoraGeracao = '" &
                TabelasESocialTests.Hora(f) & "'"
            Try
                ' no API payment indicator and no alimony code recorded: the columns are null
                Executa("UPDATE ESO_S2299_REMUN SET indPagtoAPI = NULL, idPensaoAlim = NULL" & sGeracao)
                TabelasESocialTests.Clica(f, "cmdExportacao")
                Assert.True(d.Mensagens.Any(Function(m) m.StartsWith("Arquivos XML gerados com sucesso")), String.Join(" | ", d.Mensagens))
                Assert.NotEmpty(Directory.GetFiles(PASTA_XML, "S2299_*.xml"))
            Finally
                ' this generation taken back, so EventosDesligamentoTests finds Elias's event alone
                For Each sTabela As String In {"ESO_S2299_REMUN", "ESO_S2299_REMUN_PROC_JUDICIAL", "ESO_S2299_REMUN_REC", "ESO_S2299_REMUN_REC_ITENS",
                                               "ESO_S2299_REMUN_OUTR_REM_MV", "ESO_S2299_REMUN_REC_PA", "ESO_S2299_REMUN_REC_ITENS_PA",
                                               "ESO_S2299_REMUN_REC_PLSAUOP", "ESO_S2299_REMUN_REC_PLSAUOPDP"}
                    Executa("DELETE FROM " & sTabela & sGeracao)
                Next
            End Try
        End Using
    End Sub

End Class
