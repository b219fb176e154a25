Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The benefit (S-1207) and payment (S-1210) screens of Eventos eSocial › Periódicos:
''' the XML they write and the rows they mark, on the payroll of 2026/11 (db/d009_periodicos.sql).
''' </summary>
<Collection("DraneRio")>
Public Class BeneficiosEPagamentosTests

    Private Const ANA As String = "12345678909"

    ' the generations a test makes are removed at its end (those made after this moment)
    Private ReadOnly mDesde As String = Format(Now, "yyyy-MM-dd HH:mm:ss")

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ''' <summary>Runs pTeste in a session of SUPERVISOR, then removes the generations it made (with the rows a test added to them).</summary>
    Private Sub NaSessao(pTeste As Action(Of Sessao))
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                pTeste(d)
            Finally
                For Each sEvento As String In {"S1200", "S1207", "S1210"}
                    RemuneracaoTests.ApagaGeracoes(sEvento, mDesde)
                Next
            End Try
        End Using
    End Sub

    Private Shared Function Executa(pSql As String) As Object
        Dim rs = CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        If rs Is Nothing OrElse rs.State = ADODB.ObjectStateEnum.adStateClosed Then Return Nothing
        Return rs.Fields(0).Value
    End Function

    ''' <summary>S-1207 of 2026/11 (monthly, every sheet marked) updated; the form, its newest generation selected.</summary>
    Private Shared Function AtualizaS1207(d As Sessao) As Form
        Return PeriodicosTests.Atualiza(d, 2, "f77ESOS1207BenPrev", "txeCompetFiltro", pFolhas:=True)
    End Function

    ''' <summary>S-1200 of 2026/11 sent (this test's generation) and returned, then S-1210 of 2026/12 updated; the form, its newest generation selected.</summary>
    Private Function AtualizaS1210(d As Sessao) As Form
        PeriodicosTests.GeraS1200(d)
        Executa("UPDATE ESO_S1200_REMUN SET nrReciboRetorno = '1.1.000000000000000' || substr(cpfTrab, 1, 4) WHERE Competencia = 202611 AND Exportado = 'S'" &
                " AND DataGeracao + HoraGeracao::time > TIMESTAMP '" & mDesde & "'")
        Return PeriodicosTests.Atualiza(d, 3, "f77ESOS1210PagtoRendTrab", "txeCompetFiltro", "202612")
    End Function

    Private Shared Function Nos(pNo As XmlNode, pCaminho As String) As List(Of XmlNode)
        Return pNo.SelectNodes(".//" & String.Join("/", pCaminho.Split("/"c).Select(Function(n) "*[local-name()='" & n & "']"))).Cast(Of XmlNode)().ToList()
    End Function

    ' A copy of Ana's payment row (type 1) of generation sHora, with the columns of pMuda (lower-case names) changed.
    Private Shared Sub CopiaPagamento(sHora As String, pMuda As String)
        Executa("INSERT INTO ESO_S1210_PAGTO_REND_TRAB_PAG SELECT (jsonb_populate_record(NULL::ESO_S1210_PAGTO_REND_TRAB_PAG, to_jsonb(p) || " & pMuda & ")).*" &
                " FROM ESO_S1210_PAGTO_REND_TRAB_PAG p WHERE cpfTrab = '" & ANA & "' AND HoraGeracao = '" & sHora & "' AND tpPgto = 1")
    End Sub

    ' A row of table pTabela for Ana's payment row of segment pSegmento in generation sHora, with the columns of pMais.
    Private Shared Sub LinhaDoPagamento(pTabela As String, sHora As String, pSegmento As String, pMais As String)
        Executa("INSERT INTO " & pTabela & " SELECT (jsonb_populate_record(NULL::" & pTabela & ", jsonb_build_object(" &
                "'codempresa', CodEmpresa, 'datageracao', DataGeracao, 'horageracao', HoraGeracao, 'competencia', Competencia, 'cpftrab', cpfTrab," &
                " 'chvidentificacao', chvIdentificacao, 'chvsegmento', chvSegmento) || " & pMais & ")).*" &
                " FROM ESO_S1210_PAGTO_REND_TRAB_PAG WHERE cpfTrab = '" & ANA & "' AND HoraGeracao = '" & sHora & "' AND chvSegmento = '" & pSegmento & "'")
    End Sub

    <Fact>
    Public Sub S1207_LevaONumeroDoBeneficio()
        NaSessao(Sub(d)
            d.Mdi()
            ' Fabio's retirement (type 0101) has number 9876543210 in his register
            Executa("INSERT INTO CAD_BENEF_PREVIDENCIA (cbpCodPessoa, cbpNroSeqlBenef, cbpTipoBenef, cbpNroBenef, cbpDataInicio) VALUES (1006, 1, '0101', '9876543210', DATE '2020-01-01')")
            Try
                Dim oDoc As XmlDocument = TabelasESocialTests.Exporta(d, AtualizaS1207(d), "S1207").Single()
                Assert.Equal("9876543210", TabelasESocialTests.Valor(oDoc, "dmDev/nrBenefic"))
            Finally
                Executa("DELETE FROM CAD_BENEF_PREVIDENCIA WHERE cbpCodPessoa = 1006")
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub S1207_PagamentoSemItens_NaoLevaOsItensDoAnterior()
        NaSessao(Sub(d)
            Dim f As Form = AtualizaS1207(d)
            ' a second payment of Fabio's in the generation, with no items
            Executa("INSERT INTO ESO_S1207_BEN_PREV_REC SELECT (jsonb_populate_record(NULL::ESO_S1207_BEN_PREV_REC, to_jsonb(r) || jsonb_build_object('iderecpgto', r.ideRecPgto || '#h8'))).*" &
                    " FROM ESO_S1207_BEN_PREV_REC r WHERE cpfTrab = '89123456051' AND HoraGeracao = '" & TabelasESocialTests.Hora(f) & "'")
            Dim oDmDev As List(Of XmlNode) = Nos(TabelasESocialTests.Exporta(d, f, "S1207").Single(), "dmDev")
            Assert.Equal(2, oDmDev.Count)
            Assert.Equal("3500", TabelasESocialTests.Valor(oDmDev(0).OwnerDocument, "dmDev/itens/vrRubr"))
            Assert.EndsWith("#h8", Nos(oDmDev(1), "ideDmDev").Single().InnerText)
            Assert.Empty(Nos(oDmDev(1), "itens"))
        End Sub)
    End Sub

    <Fact>
    Public Sub S1207_NaoAssinado_FicaSemMarcaDeExportado()
        NaSessao(Sub(d)
            Dim f As Form = AtualizaS1207(d)
            TabelasESocialTests.ExportaSemCertificado(d, f)
            ' the unsigned event is taken again by the next export
            Assert.Equal(0, CInt(Executa("SELECT COUNT(*) FROM ESO_S1207_BEN_PREV WHERE HoraGeracao = '" & TabelasESocialTests.Hora(f) & "' AND Exportado = 'S'")))
        End Sub)
    End Sub

    <Fact>
    Public Sub S1210_DoisBeneficiosEmDatasDiferentes_CadaUmComOSeu()
        NaSessao(Sub(d)
            Dim f As Form = AtualizaS1210(d)
            Dim sHora As String = TabelasESocialTests.Hora(f)
            ' Ana also got two benefit payments (type 6) in 2026/12, on the 10th and on the 20th, each with items
            For Each i As Integer In {1, 2}
                CopiaPagamento(sHora, "jsonb_build_object('tppgto', 6, 'dtpgto', '2026-12-" & (i * 10) & "', 'vlrpgtofol', " & (i * 100) & ", 'iderecpgtofol', 'BEN" & i & "', 'chvsegmento', 'h8#" & i & "')")
                LinhaDoPagamento("ESO_S1210_PAGTO_REND_TRAB_PAGI", sHora, "h8#" & i, "jsonb_build_object('codrubr', '101', 'idetabrubr', 'HUMARUBR', 'vrrubr', " & (i * 100) & ")")
            Next
            Dim oAna As XmlDocument = TabelasESocialTests.Exporta(d, f, "S1210").Single(Function(x) TabelasESocialTests.Valor(x, "ideBenef/cpfBenef") = ANA)
            Dim oBenPr As List(Of String) = Nos(oAna, "infoPgto").Where(Function(n) Nos(n, "tpPgto").Single().InnerText = "6").
                Select(Function(n) Nos(n, "detPgtoBenPr/ideDmDev").Single().InnerText & "=" & Nos(n, "detPgtoBenPr/vrLiq").Single().InnerText).ToList()
            Assert.Equal({"BEN1=100", "BEN2=200"}, oBenPr)
        End Sub)
    End Sub

    <Fact>
    Public Sub S1210_PagamentoAnteriorDeDoisSegmentos_LevaOsDois()
        NaSessao(Sub(d)
            Dim f As Form = AtualizaS1210(d)
            Dim sHora As String = TabelasESocialTests.Hora(f)
            ' one payment group of type 9 on 15/12/2026 with two rows (periods 2016-05 and 2016-06), each with its IRRF base
            For Each i As Integer In {5, 6}
                CopiaPagamento(sHora, "jsonb_build_object('tppgto', 9, 'dtpgto', '2026-12-15', 'perreffol', '2016-0" & i & "', 'chvsegmento', 'h8#" & i & "')")
                LinhaDoPagamento("ESO_S1210_PAGTO_REND_TRAB_PAGR", sHora, "h8#" & i, "jsonb_build_object('codcategant', '101', 'perref', '0', 'tpbcirrf', 11, 'vrbcirrf', " & (i * 100) & ")")
            Next
            Dim oAna As XmlDocument = TabelasESocialTests.Exporta(d, f, "S1210").Single(Function(x) TabelasESocialTests.Valor(x, "ideBenef/cpfBenef") = ANA)
            Dim oAnt As XmlNode = Nos(oAna, "infoPgto").Single(Function(n) Nos(n, "tpPgto").Single().InnerText = "9")
            Assert.Equal({"500", "600"}, Nos(oAnt, "detPgtoAnt/infoPgtoAnt/vrBcIRRF").Select(Function(n) n.InnerText).ToArray())
        End Sub)
    End Sub

    <Fact>
    Public Sub S1210_NaoAssinado_FicaSemMarcaDeExportado()
        NaSessao(Sub(d)
            Dim f As Form = AtualizaS1210(d)
            TabelasESocialTests.ExportaSemCertificado(d, f)
            Assert.Equal(0, CInt(Executa("SELECT COUNT(*) FROM ESO_S1210_PAGTO_REND_TRAB WHERE HoraGeracao = '" & TabelasESocialTests.Hora(f) & "' AND Exportado = 'S'")))
        End Sub)
    End Sub

    <Fact>
    Public Sub S1210_VinteTrabalhadores_TodosListados()
        NaSessao(Sub(d)
            Dim f As f77ESOS1210PagtoRendTrab = CType(AtualizaS1210(d), f77ESOS1210PagtoRendTrab)
            Dim sHora As String = TabelasESocialTests.Hora(f)
            ' 20 more workers in the generation
            Executa("INSERT INTO ESO_S1210_PAGTO_REND_TRAB SELECT (jsonb_populate_record(NULL::ESO_S1210_PAGTO_REND_TRAB, to_jsonb(p) || jsonb_build_object('cpftrab', '900000000' || lpad(n::text, 2, '0')))).*" &
                    " FROM ESO_S1210_PAGTO_REND_TRAB p, generate_series(1, 20) n WHERE p.cpfTrab = '" & ANA & "' AND p.HoraGeracao = '" & sHora & "'")
            Dim iTotal As Integer = CInt(Executa("SELECT COUNT(*) FROM ESO_S1210_PAGTO_REND_TRAB WHERE HoraGeracao = '" & sHora & "' AND NroFilial = " & CInt(Mid(f.lstLista.Text, 25, 4))))
            Assert.True(iTotal > 20)
            ' the generation listed again
            TabelasESocialTests.Clica(f, "CmdBusca")
            Assert.Equal(iTotal, Enumerable.Range(1, f.GridHeader.Rows - 1).Count(Function(r) f.GridHeader.TextMatrix(r, 5) <> ""))
        End Sub)
    End Sub

End Class
