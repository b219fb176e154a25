' Checks three failure paths of the eSocial screens. An S-1000 export without a certificate leaves
' the generation's rows unmarked. A history search with failures shown lists an event that has a
' batch link but no receipt. The occurrence grid keeps all 60 seeded occurrences of an event. The
' panel tests open the form through the menu, seed rows with Sessao.Executa and delete them in
' Finally blocks, matching on the constant ids.
Imports DraneRio
Imports Xunit

''' <summary>
''' The Painel de Comunicação eSocial and the S-1000 screen: a failed signing leaves the
''' row to be exported again, an event that failed shows in the history, and an event's occurrences past
''' row 49 stay in the grid.
''' </summary>
<Collection("DraneRio")>
Public Class PainelEventosComFalhaTests

    ''' <summary>
    ''' Shared by the tests below: ID_FALHA is the seeded S-1000's id and LOTE_FALHA the batch code
    ''' it and the occurrences are tied to.
    ''' </summary>
    Private Const ID_FALHA As String = "ID1112223330001812026111215000000001"
    Private Const LOTE_FALHA As String = "HP0122026120214000000000"

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    Private Shared Function Sql(pSql As String) As Object
        Dim rs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        Return If(rs.EOF, Nothing, rs.Fields(0).Value)
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Form, pNome As String) As T
        Return CType(f.Controls.Find(pNome, True)(0), T)
    End Function

    ''' <summary>
    ''' Opens the panel through item 11 of the eSocial events menu and returns the first open
    ''' instance; First throws if the menu did not open it.
    ''' </summary>
    Private Shared Function Painel(d As Sessao) As f77ESOPainelComunicacaoeSocial
        Sessao.Menu(d.Mdi(), "mnueSocialTipoEventos", 11)
        Return Application.OpenForms.OfType(Of f77ESOPainelComunicacaoeSocial)().First()
    End Function

    <Fact>
    Public Sub S1000_AssinaturaQueFalha_NaoMarcaExportado()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Atualiza runs the S-1000 screen's update, and Hora reads the generation time that
            ' the count query below uses to pick out this generation's rows.
            Dim f As Form = TabelasESocialTests.Atualiza(d, 0, "f77ESOS1000TabInfEmpregador")
            Dim sHora As String = TabelasESocialTests.Hora(f)
            ' the certificate is not there: the file is written, not signed
            TabelasESocialTests.ExportaSemCertificado(d, f)
            ' The message ending " - HASSINA 2" marks the signing failure. The count then shows
            ' that no row of this generation got Exportado 'S'.
            Assert.Contains(d.Mensagens, Function(m) m.EndsWith(" - HASSINA 2"))
            Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM ESO_S1000_TAB_EMPREGADOR WHERE CodEmpresa = '01' AND HoraGeracao = '" &
                                     sHora & "' AND Exportado = 'S'")))
        End Using
    End Sub

    <Fact>
    Public Sub Painel_HistoricoComEventoSemRecibo_MostraAFalha()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As f77ESOPainelComunicacaoeSocial = Painel(d)
            ' an S-1000 exported in November whose batch failed: no receipt
            Sessao.Executa("INSERT INTO ESO_S1000_TAB_EMPREGADOR (CodEmpresa, NroFilial, DataGeracao, HoraGeracao, Evento, IndExportacao, Exportado, idEvento, " &
                    "tpInscricao, nrInscricao, nomeRazao, Operacao) VALUES ('01', 1, DATE '2026-11-12', '15:00:00', 'S-1000', 'S', 'S', '" & ID_FALHA & "', " &
                    "1, '11222333', 'EMPRESA MODELO', 'I')")
            Sessao.Executa("INSERT INTO ESO_PROT_CONT_EVT (CodProtControle, Evento, IdEvento) VALUES ('" & LOTE_FALHA & "', 'S-1000', '" & ID_FALHA & "')")
            Sessao.Executa("INSERT INTO ESO_EVENTO_CONTROLE (IdEvento, TpInscr, NrInscr, Evento, GrupoEvento, IdChave) VALUES ('ID', 1, '11222333', 'S-1000', 1, '" & ID_FALHA & "')")
            Try
                Ctl(Of Control)(f, "txeDataInicialHist").Text = "01/11/2026"
                Ctl(Of Control)(f, "txeDataFinalHist").Text = "30/11/2026"
                ' The box is checked before the search, so the search runs with failed events
                ' shown.
                Ctl(Of VBLibrary.VB6CheckBox)(f, "chkExibeFalha").Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                Dim lst As VBLibrary.VB6CheckedListBox = Ctl(Of VBLibrary.VB6CheckedListBox)(f, "lstEventos")
                For i As Integer = 0 To lst.ListCount - 1
                    lst.Selected(i) = (lst.List(i) = "S-1000")
                Next
                TabelasESocialTests.Clica(f, "cmdBuscaEventos")
                Dim grd As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdHistorico")
                ' The search starts at row 2, where data begins, and looks for the seeded id
                ' instead of assuming its position, because other S-1000 events of the range are
                ' listed too.
                Dim iLinha As Integer = Enumerable.Range(2, grd.Rows - 2).First(Function(i) grd.TextMatrix(i, 3) = ID_FALHA)
                Assert.Equal("Evento com FALHA", grd.TextMatrix(iLinha, 4))
                Assert.Equal("Total de Eventos com Falha: 1", Ctl(Of Control)(f, "lblErrado").Text)
            Finally
                Sessao.Executa("DELETE FROM ESO_S1000_TAB_EMPREGADOR WHERE idEvento = '" & ID_FALHA & "'")
                Sessao.Executa("DELETE FROM ESO_PROT_CONT_EVT WHERE IdEvento = '" & ID_FALHA & "'")
                Sessao.Executa("DELETE FROM ESO_EVENTO_CONTROLE WHERE IdChave = '" & ID_FALHA & "'")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Painel_OcorrenciasDoEventoAlemDaLinha49_FicamNaGrade()
        Const sEvento As String = "ID1112223330001812026120214000000001"
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As f77ESOPainelComunicacaoeSocial = Painel(d)
            ' 60 occurrences of the failed batch's event
            Sessao.Executa("INSERT INTO ESO_PROT_CONT_OCR_EVT (CodProtControle, IdEvento, Tipo, CodOcorrencia, DescOcrEvtA) " &
                    "SELECT '" & LOTE_FALHA & "', '" & sEvento & "', 1, 'OCR-' || lpad(n::text, 2, '0'), 'Ocorrencia ' || n FROM generate_series(1, 60) AS n")
            Try
                ' The loader is called directly, without a grid click. The label is compared
                ' exactly, including the two spaces before the count, and all 60 codes must be
                ' found among the grid's rows.
                f.CarregaGridOcorrEvento(LOTE_FALHA, sEvento)
                Dim grd As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdDetEvento")
                Assert.Equal("Total de Ocorrências no Evento:  60", Ctl(Of Control)(f, "lblOcrEvt").Text)
                Assert.Equal(60, Enumerable.Range(1, grd.Rows - 1).Count(Function(i) grd.TextMatrix(i, 1).StartsWith("OCR-")))
            Finally
                Sessao.Executa("DELETE FROM ESO_PROT_CONT_OCR_EVT WHERE CodOcorrencia LIKE 'OCR-%'")
            End Try
        End Using
    End Sub

End Class
