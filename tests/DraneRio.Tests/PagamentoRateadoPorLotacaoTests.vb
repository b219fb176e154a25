' Two tests check that pay split by lotação reaches the eSocial XML. Each test sets branch
' parameter 650 to '2', writes split rows into RATEIO_LOTAC and generates the event through its
' screen. It then takes the worker's document by CPF and reads the amount of one pay code inside
' one lotação's ideEstabLot. Each test first takes the newest generation mark with UltimaGeracao.
' Its Finally block sets the parameter back to '1', deletes the split rows and removes the
' generations made after that mark.
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The dismissal and remuneration screens' XML: the pay split by lotação
''' (branch parameter 650 = 2, RATEIO_LOTAC) of the S-2299 dismissal (db/d009_esocial_desl.sql) and of
''' the S-1200 remuneration (db/d009_esocial.sql, d009_periodicos.sql).
''' </summary>
<Collection("DraneRio")>
Public Class PagamentoRateadoPorLotacaoTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the certificate the generation needs is
    ''' created before every test.
    ''' </summary>
    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as text; used for scalar queries such as counts
    ''' and timestamps.
    ''' </summary>
    Private Shared Function Valor(pSql As String) As String
        Return CStr(CR77LibLogin.HSIS.BDConexao.Execute(pSql).Fields(0).Value)
    End Function

    ' The newest generation (date and time) of the rows of ESO_pTabela, so that a test removes the generations it made.
    Friend Shared Function UltimaGeracao(pTabela As String) As String
        ' DataGeracao plus the time cast of HoraGeracao gives a timestamp. COALESCE returns a
        ' fixed early timestamp when the table is empty, so the mark is always text that can be
        ' compared.
        Return Valor("SELECT COALESCE(max(DataGeracao + HoraGeracao::time), TIMESTAMP '2000-01-01')::text FROM ESO_" & pTabela)
    End Function

    ''' <summary>Amount of pay code pRubrica in the lotação pLotacao of the event.</summary>
    Private Shared Function Verba(pDoc As XmlDocument, pLotacao As String, pRubrica As String) As String
        ' local-name() matches elements whatever their namespace. The path picks the ideEstabLot
        ' whose codLotacao equals pLotacao, then the detVerbas whose codRubr equals pRubrica. If
        ' no node matches, ?. makes the result Nothing, and the assertion then fails on a
        ' mismatch.
        Return pDoc.SelectSingleNode("//*[local-name()='ideEstabLot'][*[local-name()='codLotacao']='" & pLotacao & "']/*[local-name()='detVerbas']" &
                                     "[*[local-name()='codRubr']='" & pRubrica & "']/*[local-name()='vrRubr']")?.InnerText
    End Function

    ''' <summary>Amount of pay code pRubrica in the lotação pLotacao of the S-1200 event.</summary>
    Private Shared Function Item(pDoc As XmlDocument, pLotacao As String, pRubrica As String) As String
        ' Same lookup as Verba, but S-1200 keeps its items under remunPerApur/itensRemun.
        Return pDoc.SelectSingleNode("//*[local-name()='ideEstabLot'][*[local-name()='codLotacao']='" & pLotacao & "']/*[local-name()='remunPerApur']" &
                                     "/*[local-name()='itensRemun'][*[local-name()='codRubr']='" & pRubrica & "']/*[local-name()='vrRubr']")?.InnerText
    End Function

    <Fact>
    Public Sub S2299_PagamentoRateadoPorLotacaoVaiAoXml()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' Marks the newest S-2299 generation before this test's own, for ApagaGeracoes in
            ' Finally.
            Dim sAntes As String = UltimaGeracao("S2299_REMUN")
            ' Elias's dismissal pay (code 101, 3000.00) split 1800.00 ADM / 1200.00 PRD, with branch 1 reading the split
            Sessao.Executa("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = '2' WHERE parFilCodEmpresa = '01' AND parFilNroFilial = 1 AND parFilNroSequencial = 650;" &
                    "INSERT INTO RATEIO_LOTAC (rtlCodEmpresa, rtlNroFilial, rtlCodLotacao, rtlCodPessoa, rtlDataCompet, rtlTipoFolha, rtlTipoFolhaSecund, " &
                    "rtlDtInicVigencia, rtlDtFimVigencia, rtlCaracFolha, rtlCodigoRubrica, rtlValorReferencia, rtlValorMonetario) VALUES " &
                    "('01', 1, 'ADM', 1051, 202604, '03', '0302', DATE '2026-04-01', DATE '2026-04-30', 0, 101, 18, 1800.00)," &
                    "('01', 1, 'PRD', 1051, 202604, '03', '0302', DATE '2026-04-01', DATE '2026-04-30', 0, 101, 12, 1200.00)")
            Try
                ' The two split rows add up to the whole code 101 amount of the dismissal: 1800.00
                ' + 1200.00 = 3000.00. With the split read, the XML must carry two detVerbas, one
                ' per ideEstabLot, instead of a single 3000.
                Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 18, "f77ESOS2299Deslig", "S2299", , "mnueSocEventos",
                    Sub(x As Form)
                        Dim f As f77ESOS2299Deslig = CType(x, f77ESOS2299Deslig)
                        ' The screen is filtered to the competence and period of the split rows,
                        ' with the transfer check off and every sheet selected.
                        f.txeCompetFiltro.Text = "202604"
                        f.txeDataInicial.Text = "01042026"
                        f.txeDataFinal.Text = "30042026"
                        f.chkVerifTransfEmpresa.Checked = False
                        TabelasESocialTests.Clica(f, "CmdSelTodasFolhas")
                    End Sub).Single(Function(x) TabelasESocialTests.Valor(x, "ideVinculo/cpfTrab") = "32165498791")
                ' The amounts come back without trailing zeros ("1800", not "1800.00"), as the
                ' event writes them.
                Assert.Equal("1800", Verba(oDoc, "ADM", "101"))
                Assert.Equal("1200", Verba(oDoc, "PRD", "101"))
            Finally
                ' Removes the split rows of person 1051 and sets branch 1 back to '1', whether or
                ' not the assertions passed.
                Sessao.Executa("DELETE FROM RATEIO_LOTAC WHERE rtlCodPessoa = 1051;" &
                        "UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = '1' WHERE parFilCodEmpresa = '01' AND parFilNroFilial = 1 AND parFilNroSequencial = 650")
                RemuneracaoTests.ApagaGeracoes("S2299", sAntes)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S1200_RemuneracaoRateadaPorLotacaoVaiAoXml()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim sAntes As String = UltimaGeracao("S1200_REMUN")
            ' The pay of sheet 01.02 of 2026/11 read from its split by lotação: each worker's items in the sheet's own
            ' lotação, Ana's code 101 (4800.00) split 3000.00 ADM / 1800.00 PRD, each in its own ideEstabLot; branch 2's ADM gets a GPS map row.
            Dim bMapa As Boolean = Valor("SELECT count(*) FROM GPS_MAPA WHERE CodEmpresa = '01' AND NroFilial = 2 AND CodLotacao = 'ADM'") = "0"
            ' The GPS map row is inserted only if missing; bMapa remembers that, so Finally
            ' deletes only a row this test added.
            If bMapa Then Sessao.Executa("INSERT INTO GPS_MAPA (CodEmpresa, NroFilial, CodLotacao, CodGps) VALUES ('01', 2, 'ADM', 1)")
            ' Sets the parameter for every branch of company 01 and copies the financial detail of
            ' sheet 01.02 into RATEIO_LOTAC, so each item sits in the sheet's own lotação. The
            ' worker's code 101 row is set to 3000.00 and duplicated, and max(ctid) picks one of
            ' the two identical rows to move to PRD at 1800.00. Together they split the original
            ' 4800.00 as 3000 + 1800.
            Sessao.Executa("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = '2' WHERE parFilCodEmpresa = '01' AND parFilNroSequencial = 650;" &
                    "INSERT INTO RATEIO_LOTAC (rtlCodEmpresa, rtlNroFilial, rtlCodLotacao, rtlCodPessoa, rtlDataCompet, rtlTipoFolha, rtlTipoFolhaSecund, " &
                    "rtlDtInicVigencia, rtlDtFimVigencia, rtlCaracFolha, rtlCodigoRubrica, rtlValorReferencia, rtlValorMonetario) " &
                    "SELECT fihCodEmpresa, fihNroFilial, fihCodLotacao, fihCodPessoa, fihDataCompet, fihTipoFolha, fihTipoFolhaSecund, fihDtInicVigencia, " &
                    "fihDtFimVigencia, fihCaracFolha, finCodigoRubrica, finValorReferencia, finValorMonetario FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE " &
                    "WHERE finCodPessoa = fihCodPessoa AND finDataCompet = fihDataCompet AND finTipoFolha = fihTipoFolha AND finTipoFolhaSecund = fihTipoFolhaSecund " &
                    "AND finDtInicVigencia = fihDtInicVigencia AND finCaracFolha = fihCaracFolha AND fihDataCompet = 202611 AND fihTipoFolhaSecund = '0102';" &
                    "UPDATE RATEIO_LOTAC SET rtlValorMonetario = 3000.00 WHERE rtlCodPessoa = 1001 AND rtlDataCompet = 202611 AND rtlCodigoRubrica = 101;" &
                    "INSERT INTO RATEIO_LOTAC SELECT * FROM RATEIO_LOTAC WHERE rtlCodPessoa = 1001 AND rtlDataCompet = 202611 AND rtlCodigoRubrica = 101;" &
                    "UPDATE RATEIO_LOTAC SET rtlCodLotacao = 'PRD', rtlValorMonetario = 1800.00 WHERE ctid = (SELECT max(ctid) FROM RATEIO_LOTAC " &
                    "WHERE rtlCodPessoa = 1001 AND rtlDataCompet = 202611 AND rtlCodigoRubrica = 101)")
            Try
                ' Single keeps the one generated document with the worker's CPF and throws if
                ' there are none or several.
                Dim oAna As XmlDocument = PeriodicosTests.GeraS1200(d).Single(Function(x) TabelasESocialTests.Valor(x, "ideTrabalhador/cpfTrab") = "12345678909")
                Assert.Equal("1800", Item(oAna, "PRD", "101"))
                Assert.Equal("3000", Item(oAna, "ADM", "101"))
            Finally
                ' Deletes every split row of the competence, including the copied ones.
                Sessao.Executa("DELETE FROM RATEIO_LOTAC WHERE rtlDataCompet = 202611;" &
                        "UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = '1' WHERE parFilCodEmpresa = '01' AND parFilNroSequencial = 650")
                If bMapa Then Sessao.Executa("DELETE FROM GPS_MAPA WHERE CodEmpresa = '01' AND NroFilial = 2 AND CodLotacao = 'ADM'")
                RemuneracaoTests.ApagaGeracoes("S1200", sAntes)
            End Try
        End Using
    End Sub

End Class
