' Drives the eSocial table screens (S-1020, S-1030, S-1035) through the main window's menu and the
' TabelasESocialTests helpers, then checks the rows each generation wrote by querying the
' program's own connection through the private Executa. The rows of one run are picked out by
' company 01, today's DataGeracao and the HoraGeracao the form shows, so rows from earlier runs do
' not count. Each test changes shared data (a global parameter, GPRS, CES_CARGO, export marks) and
' undoes it in Finally. Tests in one xUnit collection do not run in parallel, so these changes
' cannot overlap with other tests of the same collection.
Imports DraneRio
Imports Xunit

''' <summary>
''' The S-1020 (lotações), S-1030 (cargos) and S-1035 (carreiras públicas)
''' screens: the update of S-1020 with a GPS of collection kind 12 to 20; the validity that an
''' alteration closes; the mark of exported on a file not signed; the deletion of the one event chosen
''' in the grid.
''' </summary>
<Collection("DraneRio")>
Public Class LotacoesECargosTests

    ''' <summary>
    ''' Runs pSql on the session's connection and returns the first column of the first row. The
    ''' queries given to it here are aggregates or single-row lookups, so there is a row to read.
    ''' </summary>
    Private Shared Function Executa(pSql As String) As Object
        Dim rs = CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        ' ADO returns a closed recordset for statements with no result set, such as INSERT,
        ' UPDATE, DELETE and DDL. Returning Nothing for it lets the same helper run those
        ' statements.
        If rs Is Nothing OrElse rs.State = ADODB.ObjectStateEnum.adStateClosed Then Return Nothing
        Return rs.Fields(0).Value
    End Function

    <Fact>
    Public Sub S1020_GpsDeRecolhimento15_NaoGeraLotacao()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' lotações by GPS (global parameter 2 = 2): branch 1's GPS 3 (kind 1), then GPS 97 of kind 15 (consortium), which is no lotação
            Executa("INSERT INTO PARAMETRO_ESOCIAL_GLOBAL (parGloNroSequencial, parGloNomeParametro, parGloConteudoParam) VALUES (2, 'Origem da lotacao', '2')")
            ' The copy goes through a temp table so that every other column of GPS 3 is kept and
            ' only the code and the collection kind change; the INSERT relies on SELECT * matching
            ' the column order of GPRS.
            Executa("CREATE TEMP TABLE gps97 AS SELECT * FROM GPRS WHERE grpCodEmpresa = '01' AND grpCodGRPS = 3")
            Executa("UPDATE gps97 SET grpCodGRPS = 97, grpESTipoRecolhimento = 15")
            Executa("INSERT INTO GPRS SELECT * FROM gps97")
            Executa("DROP TABLE gps97")
            Try
                Dim f As Form = TabelasESocialTests.Atualiza(d, 3, "f77ESOS1020TabLotacoes")
                ' sGeracao limits the queries to this update's rows: company 01, generated today,
                ' at the hour shown on the form.
                Dim sGeracao As String = " FROM ESO_S1020_TAB_LOTACAO WHERE CodEmpresa = '01' AND HoraGeracao = '" & TabelasESocialTests.Hora(f) & "' AND DataGeracao = CURRENT_DATE"
                ' MAX over this run's rows for lotação 3. PadLeft makes a stored 1 read as "01"
                ' whether the column comes back as a number or as text: 1 gives "1", which gives
                ' "01".
                Assert.Equal("01", Executa("SELECT MAX(tpLotacao)" & sGeracao & " AND CodLotacao = '3'").ToString().PadLeft(2, "0"c))
                Assert.Equal(0, CInt(Executa("SELECT COUNT(*)" & sGeracao & " AND CodLotacao = '97'")))
            Finally
                ' Removes GPS 97, any lotação 97 rows a failing run may have written, and the
                ' global parameter. This run's lotação 3 rows stay in place.
                Executa("DELETE FROM GPRS WHERE grpCodEmpresa = '01' AND grpCodGRPS = 97")
                Executa("DELETE FROM ESO_S1020_TAB_LOTACAO WHERE CodLotacao = '97'")
                Executa("DELETE FROM PARAMETRO_ESOCIAL_GLOBAL WHERE parGloNroSequencial = 2")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Runs once for S-1030 (menu item 4, key CodCargo, position ANL) and once for S-1035 (item 5,
    ''' key codCarreira, position PRF). Both take their denomination from CES_CARGO.
    ''' </summary>
    <Theory>
    <InlineData(4, "f77ESOS1030TabCargos", "ESO_S1030_TAB_CARGO", "CodCargo", "ANL")>
    <InlineData(5, "f77ESOS1035CarrPub", "ESO_S1035_CARR_PUB", "codCarreira", "PRF")>
    Public Sub AlteracaoDeCompetenciaPassada_FechaAValidadeNoMesAnterior(pItem As Short, pForm As String, pTabela As String, pChave As String, pCargo As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Each dialog is closed as soon as it shows, so the summary after each update does not
            ' stop the test.
            d.Dialogo = Sub(x As Form) x.Close()   ' the update's summary
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnueSocTabelas", pItem)
            Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = pForm)
            Dim txe As VBLibrary.VB6MaskEdBox = CType(f.Controls.Find("txeCompet", True)(0), VBLibrary.VB6MaskEdBox)
            ' The current denomination is read first so that Finally can put it back after the
            ' rename.
            Dim sDenominacao As String = CStr(Executa("SELECT Denominacao FROM CES_CARGO WHERE CodEmpresa = '01' AND CodCargo = '" & pCargo & "'"))
            ' sUltima finds the newest row of this position in environment 2 (tpAmb), ordered by
            ' generation date and then hour. It is used as a subquery to mark exactly that event.
            Dim sUltima As String = " FROM " & pTabela & " WHERE CodEmpresa = '01' AND " & pChave & " = '" & pCargo & "' AND tpAmb = 2 " &
                                    "ORDER BY DataGeracao DESC, HoraGeracao DESC LIMIT 1"
            Try
                ' the position sent for 2025/03 (valid from 2025-03) and received
                txe.Text = "202503"
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                ' Giving the event Exportado 'S' and a receipt number makes it count as sent and
                ' received. The next generation is then checked for an alteration (Operacao 'A').
                Executa("UPDATE " & pTabela & " SET Exportado = 'S', nroRecibo = '1.1.0000000000000000290' WHERE idEvento = (SELECT idEvento" & sUltima & ")")
                ' renamed, generated for the past competence 2025/06: the old version ends in 2025-05
                Executa("UPDATE CES_CARGO SET Denominacao = 'Renomeado' WHERE CodEmpresa = '01' AND CodCargo = '" & pCargo & "'")
                txe.Text = "202506"
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                ' Worked case: the first version is valid from 2025-03. The alteration generated
                ' for 2025/06 closes that validity at 2025-05, the month before the new
                ' competence, which gives "2025-03|2025-05".
                Assert.Equal("2025-03|2025-05", Executa("SELECT dtIniNovaValidadeAlt || '|' || dtFimNovaValidadeAlt FROM " & pTabela &
                                                        " WHERE CodEmpresa = '01' AND " & pChave & " = '" & pCargo & "' AND Operacao = 'A' " &
                                                        "ORDER BY DataGeracao DESC, HoraGeracao DESC LIMIT 1"))
            Finally
                ' Restores the denomination and clears only the receipt number this test set, so
                ' rows from other runs keep their export marks.
                Executa("UPDATE CES_CARGO SET Denominacao = '" & sDenominacao & "' WHERE CodEmpresa = '01' AND CodCargo = '" & pCargo & "'")
                Executa("UPDATE " & pTabela & " SET Exportado = NULL, nroRecibo = NULL WHERE nroRecibo = '1.1.0000000000000000290'")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' For S-1030 and S-1035, an export without a certificate must leave none of this run's rows
    ''' marked Exportado 'S'. The count covers only the rows with this update's hour.
    ''' </summary>
    <Theory>
    <InlineData(4, "f77ESOS1030TabCargos", "ESO_S1030_TAB_CARGO")>
    <InlineData(5, "f77ESOS1035CarrPub", "ESO_S1035_CARR_PUB")>
    Public Sub EventoNaoAssinado_FicaSemMarcaDeExportado(pItem As Short, pForm As String, pTabela As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, pItem, pForm)
            TabelasESocialTests.ExportaSemCertificado(d, f)
            ' the unsigned events are taken again by the next export
            Assert.Equal(0, CInt(Executa("SELECT COUNT(*) FROM " & pTabela & " WHERE CodEmpresa = '01' AND DataGeracao = CURRENT_DATE " &
                                         "AND HoraGeracao = '" & TabelasESocialTests.Hora(f) & "' AND Exportado = 'S'")))
        End Using
    End Sub

    <Fact>
    Public Sub S1035_ExclusaoDaLinhaEscolhida_ApagaSoEsseEvento()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' a second public career, so that the generation holds two events
            Executa("CREATE TEMP TABLE prx AS SELECT * FROM CES_CARGO WHERE CodEmpresa = '01' AND CodCargo = 'PRF'")
            Executa("UPDATE prx SET CodCargo = 'PRX', Denominacao = 'Professor adjunto'")
            Executa("INSERT INTO CES_CARGO SELECT * FROM prx")
            Executa("DROP TABLE prx")
            Try
                ' the generation chosen in the list, then one event's row in the grid, then Exclui answered Yes
                Dim f As Form = TabelasESocialTests.Atualiza(d, 5, "f77ESOS1035CarrPub")
                Dim sGeracao As String = " FROM ESO_S1035_CARR_PUB WHERE CodEmpresa = '01' AND DataGeracao = CURRENT_DATE AND HoraGeracao = '" & TabelasESocialTests.Hora(f) & "'"
                Assert.Equal(2, CInt(Executa("SELECT COUNT(*)" & sGeracao)))
                Dim gr = CType(f.Controls.Find("GridHeader", True)(0), VBLibrary.VB6MSFlexGrid)
                ' Row 0 is the grid's header. Setting both Row and RowSel to 1 selects the first
                ' data row alone before the click reaches the grid's handler.
                gr.Row = 1
                gr.RowSel = 1
                TabelasESocialTests.Clica(f, "GridHeader")
                ' The Yes answer is set before the toolbar click so that the deletion's
                ' confirmation is accepted.
                d.Resposta = DialogResult.Yes
                CType(f.Controls.Find("CRTBAR1", True)(0), CRToolBar80.CRTBAR).CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEXCLUI)
                ' DoEvents lets pending window messages from the toolbar click run before the rows
                ' are counted.
                Application.DoEvents()
                Assert.Equal(1, CInt(Executa("SELECT COUNT(*)" & sGeracao)))
            Finally
                ' Removes the copied career and any S-1035 events generated for it. PRF's events
                ' stay.
                Executa("DELETE FROM CES_CARGO WHERE CodEmpresa = '01' AND CodCargo = 'PRX'")
                Executa("DELETE FROM ESO_S1035_CARR_PUB WHERE codCarreira = 'PRX'")
            End Try
        End Using
    End Sub

End Class
