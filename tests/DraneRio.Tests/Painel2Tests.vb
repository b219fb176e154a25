Imports System.Reflection
Imports DraneRio
Imports Xunit

''' <summary>
''' The grids of the Painel de Comunicação eSocial (batches of db/d009_esocial.sql; a click on a row as the
''' mouse gives it) and the S-1200 screen's own staging rows (edit, delete, S-3000 request, detail windows).
''' </summary>
<Collection("DraneRio")>
Public Class Painel2Tests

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

    Private Shared Function Tela(pForm As String) As Form
        Return Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = pForm)
    End Function

    ' The user's click (or double-click) on row pLinha of grid pGrid, first column shown, where the grid shows it.
    Private Shared Sub Clique(f As Form, pGrid As String, pLinha As Integer, Optional pDuplo As Boolean = False)
        Dim g As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, pGrid)
        Dim bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim Pos = Function(m As String, i As Integer) CType(g.GetType().GetMethod(m, bf).Invoke(g, Nothing), List(Of KeyValuePair(Of Integer, Integer))).First(Function(kv) kv.Key = i OrElse i < 0).Value
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, Pos("ShownCols", -1) + 2, Pos("ShownRows", pLinha) + 2, 0)
        For Each m As String In {"OnMouseDown", "OnMouseUp", "OnClick", If(pDuplo, "OnDoubleClick", "")}
            If m <> "" Then g.GetType().GetMethod(m, bf).Invoke(g, {If(m.StartsWith("OnMouse"), e, EventArgs.Empty)})
        Next
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Painel_GradesDeLotesEEventos_CliqueMostraEventosEDuploCliqueOResumo()
        ' an S-1000 of the employer generated and not sent yet
        Const sId As String = "ID1112223330001812026121409000000001"
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO ESO_S1000_TAB_EMPREGADOR (CodEmpresa, NroFilial, DataGeracao, HoraGeracao, Evento, Exportado, idEvento, nrInscricao, nomeRazao, tpAmb) " &
                                                "VALUES ('01', 1, DATE '2026-12-14', '09:00:00', 'S-1000', 'N', '" & sId & "', '11222333', 'EMPRESA MODELO', 2)")
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO ESO_EVENTO_CONTROLE (IdEvento, Evento, IdChave) VALUES ('ID', 'S-1000', '" & sId & "')")
            Try
                Sessao.Botao(mdi, "PAINEL")
                Dim f As Form = Tela("f77ESOPainelComunicacaoeSocial")
                ' not sent: the S-1000 kind's events
                Dim lst As VBLibrary.VB6CheckedListBox = Ctl(Of VBLibrary.VB6CheckedListBox)(f, "lstNaoEnviado")
                For i As Integer = 0 To lst.ListCount - 1
                    lst.Selected(i) = (lst.List(i) = "S-1000")
                Next
                Dim gNao As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdNaoEnviado")
                lst.ListIndex = Enumerable.Range(0, lst.ListCount).First(Function(i) lst.List(i) = "S-1000")
                Application.DoEvents()
                Assert.Equal({"S-1000", sId, "11222333 - EMPRESA MODELO"}, {gNao.TextMatrix(2, 2), gNao.TextMatrix(2, 3), gNao.TextMatrix(2, 4)})

                ' in process, consulted in November and December: the failed batch; its row shows its event and eSocial's answer
                Ctl(Of Control)(f, "txeDataInicialRecep").Text = "01/11/2026"
                Ctl(Of Control)(f, "txeDataFinalRecep").Text = "31/12/2026"
                TabelasESocialTests.Clica(f, "cmdAtualiza")
                Dim gLote As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdEmProcessamento")
                Assert.Equal({"HP0122026120214000000000", "Falha", "HP0122026120214000000000"}, {gLote.TextMatrix(2, 0), gLote.TextMatrix(2, 1), gLote.TextMatrix(2, 2)})
                Clique(f, "grdEmProcessamento", 2)
                Dim gEvt As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdEventosLote")
                Assert.Equal({"S-2200", "ID1112223330001812026120214000000001", "401", "Lote com erro de schema"},
                             {gEvt.TextMatrix(1, 1), gEvt.TextMatrix(1, 2), gEvt.TextMatrix(1, 3), gEvt.TextMatrix(1, 4)})
                Assert.Equal("Total de Eventos Exibidos: 1", Ctl(Of Control)(f, "lblEvtExib1").Text)
                ' a row without a batch: the events are cleared
                Clique(f, "grdEmProcessamento", 6)
                Assert.Equal("", gEvt.TextMatrix(1, 2))
                Clique(f, "grdEmProcessamento", 2)
                Clique(f, "grdEventosLote", 1, pDuplo:=True)
                Dim fRes As Form = Tela("f77ESOPainelComunicacaoResumo")
                Application.DoEvents()
                Dim t0 As Date = Now
                Do While Ctl(Of Control)(fRes, "txCampo_000").Text = "" AndAlso (Now - t0).TotalSeconds < 3
                    Application.DoEvents()
                Loop
                Assert.Equal({"HP0122026120214000000000", "Falha"}, {Ctl(Of Control)(fRes, "txCampo_000").Text, Ctl(Of Control)(fRes, "txCampo_003").Text})
                fRes.Close()

                ' processed, received in November: the S-1000 batch and its event with the receipt
                Ctl(Of Control)(f, "txeDataInicial").Text = "01/11/2026"
                Ctl(Of Control)(f, "txeDataFinal").Text = "30/11/2026"
                TabelasESocialTests.Clica(f, "cmdBusca")
                Assert.Equal("1.1.202611.0000000000000000101", Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdLoteProcessado").TextMatrix(2, 3))
                Clique(f, "grdLoteProcessado", 2)
                Dim gProc As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdEventoProcessado")
                Assert.Equal({"S-1000", "ID1112223330001812026111009300000001", "1.1.0000000000000000101"},
                             {gProc.TextMatrix(1, 0), gProc.TextMatrix(1, 1), gProc.TextMatrix(1, 2)})
                Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_S1000_TAB_EMPREGADOR WHERE idEvento = '" & sId & "'")
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_EVENTO_CONTROLE WHERE IdChave = '" & sId & "'")
            End Try
        End Using
    End Sub

End Class
