' Tests that drive the non-periodic eSocial event forms through their toolbar and buttons, then
' check the staging tables with direct SQL and the messages the session collected. Atualiza opens
' a form for December 2026 and selects grid row 1. Linha, Campo and Valor find controls and read
' single values for the checks. Each test uses one Sessao, which records messages in Mensagens and
' answers dialogs through Resposta or Dialogo, so those must be set before the click that raises
' them.
Imports DraneRio
Imports Xunit

''' <summary>
''' What the non-periodic event forms (Eventos eSocial › Eventos Trabalhistas) do besides update and
''' export: the staging rows edited and deleted through the toolbar, the exclusion requested of an
''' event sent, and the detail windows of S-2240. Seeds of EventosSstTests (d009_esocial_sst.sql).
''' </summary>
<Collection("DraneRio")>
Public Class EventosEdicaoEDetalheTests

    ''' <summary>
    ''' Returns the first column of the first row on the shared connection, so each query must
    ''' produce at least one row, such as a COUNT(*) or a concatenation built with ||.
    ''' </summary>
    Private Shared Function Valor(pSql As String) As Object
        Return CR77LibLogin.HSIS.BDConexao.Execute(pSql).Fields(0).Value
    End Function

    ''' <summary>Item pItem of Eventos Trabalhistas updated for December 2026; row 1 of its grid chosen.</summary>
    Private Shared Function Atualiza(d As Sessao, pItem As Short, pForm As String, Optional pPrepara As Action(Of Form) = Nothing) As Form
        ' The optional pPrepara runs after the dates are typed, so a caller can make further
        ' choices on the same filter screen.
        Dim f As Form = TabelasESocialTests.Atualiza(d, pItem, pForm, , "mnueSocEventos",
            Sub(x)
                ' The mask box takes digits without separators: "01122026" is 01/12/2026.
                CType(x.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
                CType(x.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
                pPrepara?.Invoke(x)
            End Sub)
        ' Row 0 is the grid header, so row 1 is the first data row that the toolbar actions act
        ' on.
        Linha(f)
        Return f
    End Function

    ''' <summary>
    ''' Setting both Row and RowSel makes the selection a single row, so no earlier range stays
    ''' selected.
    ''' </summary>
    Private Shared Sub Linha(f As Form)
        Dim gr = CType(f.Controls.Find("GridHeader", True)(0), VBLibrary.VB6MSFlexGrid)
        gr.Row = 1
        gr.RowSel = 1
    End Sub

    ''' <summary>
    ''' The index is padded to three digits, so 8 finds "txCampo_008"; the search covers nested
    ''' containers, and (0) fails if no control has that name.
    ''' </summary>
    Private Shared Function Campo(f As Form, pIndice As Integer) As Control
        Return f.Controls.Find("txCampo_" & pIndice.ToString("000"), True)(0)
    End Function

    <Fact>
    Public Sub S2250_EditaSalvaEExcluiLinhaDaGeracao()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As f77EsoAvisoPrevio = CType(Atualiza(d, 12, "f77EsoAvisoPrevio"), f77EsoAvisoPrevio)
            ' Limits the checks to the seeded worker's staging row that is not yet exported.
            Dim sLinha As String = "FROM ESO_AVISO_PREVIO WHERE cpfTrab = '52998224725' AND Exportado <> 'S'"
            ' Runs the full select, Edit, fill and Save sequence on each call: field 8 gets the
            ' indicator and field 9 the receipt.
            Dim Edita = Sub(pInd As String)
                            Linha(f)
                            TabelasESocialTests.Clica(f, "GridHeader")
                            f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEDITA)
                            Campo(f, 8).Text = pInd
                            Campo(f, 9).Text = "1.1.0000000000000000250"
                            f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                        End Sub
            ' a rectification indicator that is no number is refused: nothing saved; given up, the fields are cleared
            Edita("x")
            ' Error 13 is the VB type-mismatch error, raised when "x" is taken as a number.
            Assert.Contains(d.Mensagens, Function(m) m.StartsWith("Erro 13"))
            ' The receipt doubles as a marker, so a count of 0 shows the failed save wrote
            ' nothing.
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) " & sLinha & " AND nrRecibo = '1.1.0000000000000000250'")))
            f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCANCELA)
            Assert.Equal("", Campo(f, 9).Text)
            ' put right, the row keeps the receipt of the event it rectifies
            Edita("2")
            ' Joining both columns in one query lets one Valor call check the indicator and the
            ' receipt together.
            Assert.Equal("2|1.1.0000000000000000250", Valor("SELECT indRetificacao || '|' || nrRecibo " & sLinha))
            ' the row deleted (single row: chosen, edited, deleted with the question answered Yes)
            Linha(f)
            TabelasESocialTests.Clica(f, "GridHeader")
            f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEDITA)
            ' Set before the Delete click, so the confirmation question is answered Yes.
            d.Resposta = DialogResult.Yes
            f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEXCLUI)
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) " & sLinha)))
        End Using
    End Sub

    <Fact>
    Public Sub S2250_PedeExclusaoDoEventoEnviado()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Generates the S-2250 event for item 12 over the same December range, leaving the
            ' form open.
            TabelasESocialTests.GeraEvento(d, 12, "f77EsoAvisoPrevio", "S2250", , "mnueSocEventos",
                Sub(x)
                    CType(x.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
                    CType(x.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
                End Sub)
            ' The form is looked up among the open forms by type name.
            Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77EsoAvisoPrevio")
            ' sent, but without the government's receipt: it cannot be chosen
            TabelasESocialTests.Clica(f, "CmdBusca")
            TabelasESocialTests.Clica(f, "cmdExcluiEvento")
            TabelasESocialTests.Clica(f, "cmdSelecionaTodos")
            Assert.Contains("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", d.Mensagens)
            ' the receipt, as the communication panel records it
            CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_AVISO_PREVIO SET nrReciboRetorno = '1.2.0000000000000000250' WHERE cpfTrab = '52998224725'")
            TabelasESocialTests.Clica(f, "CmdBusca")
            TabelasESocialTests.Clica(f, "cmdSelecionaTodos")
            TabelasESocialTests.Clica(f, "cmdGeraExclEvento")
            Assert.Contains(d.Mensagens, Function(m) m.StartsWith("Foi gerado o evento de exclusão"))
            ' The exclusion row stores the event code with a hyphen and the return receipt, not
            ' the staging receipt.
            Assert.Equal("S-2250|1.2.0000000000000000250", Valor("SELECT Evento || '|' || nrReciboEvento FROM ESO_EXCLUSAO_EVENTOS WHERE cpfTrab = '52998224725'"))
            Assert.Equal("E", Valor("SELECT Exportado FROM ESO_AVISO_PREVIO WHERE cpfTrab = '52998224725'"))
        End Using
    End Sub

    <Fact>
    Public Sub S2240_JanelasDeDetalheMostramSuasLinhas()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' the branch's responsible for the environmental records; Carla exposed to the noise with
            ' insalubrity and special retirement (her own risk map); branch 2 only (PRD has the map)
            d.Mdi()
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO SAU_PERFIL_PROF_RESP (scrCodEmpresa, scrNroFilial, scrTipoResponsavel, " &
                "scrDataInicio, scrNIT, scrCRMCREA) VALUES ('01', 2, 1, DATE '2024-01-01', '10987654321', 'CREA4321')")
            ' Copies every risk of lotação PRD in branch 2 as a personal risk of person 9003, with
            ' the insalubrity and special-retirement flags set to 1, so both special windows list
            ' them.
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO SAU_LOT_CARGO_RISCO_PESS (slrCodEmpresa, slrNroFilial, slrCodLotacao, slrCodCargo, " &
                "slrCodGrupoRisco, slrCodRisco, slrDataRegistro, slrCodPessoa, slrInsalubridade, slrAposEspecial) " &
                "SELECT slrCodEmpresa, slrNroFilial, slrCodLotacao, slrCodCargo, slrCodGrupoRisco, slrCodRisco, slrDataRegistro, 9003, 1, 1 " &
                "FROM SAU_LOT_CARGO_RISCO WHERE slrNroFilial = 2 AND slrCodLotacao = 'PRD'")
            ' and her ear protector (an EPI, kind of equipment 1), effective
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO TPEQUIP (cadCodDetAssunto, cadDenominacao, cadCodRAIS) VALUES ('P', 'Protetor', '1')")
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO EQUIPAMENTO (eqiCodEmpresa, eqiCodEquipamento, eqiDenominacao, eqiTipoEquipamento) " &
                "VALUES ('01', 'PAU', 'Protetor auricular', 'P')")
            ' The personal equipment rows hang on the same risk keys, with CA 5745 and efficacy 1.
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO SAU_LOT_CARGO_RISCO_EQUIP_PESS (sreCodEmpresa, sreNroFilial, sreCodLotacao, sreCodCargo, " &
                "sreCodGrupoRisco, sreCodRisco, sreDataRegistro, sreCodPessoa, sreCodEquipamento, sreNroCaEpi, sreESEficaciaEpiEpc) " &
                "SELECT slrCodEmpresa, slrNroFilial, slrCodLotacao, slrCodCargo, slrCodGrupoRisco, slrCodRisco, slrDataRegistro, 9003, 'PAU', '5745', 1 " &
                "FROM SAU_LOT_CARGO_RISCO WHERE slrNroFilial = 2 AND slrCodLotacao = 'PRD'")
            Dim f As Form = Atualiza(d, 10, "f77ESOCondAmbFatRisco",
                Sub(x)
                    Dim l = CType(x.Controls.Find("lstDados_000", True)(0), VBLibrary.VB6CheckedListBox)
                    ' Ticks the list's second entry (index 1 counts from zero) before the update.
                    l.Selected(1) = True
                    l.ListIndex = 1
                End Sub)
            Dim sTelas As New Dictionary(Of String, String)
            ' Handles each dialog type only once: the key is stored before reading, so a second
            ' window of that type returns at once.
            d.Dialogo = Sub(x As Form)
                            If sTelas.ContainsKey(x.GetType().Name) Then Return
                            sTelas(x.GetType().Name) = ""
                            ' BeginInvoke queues the read to run later on the form's thread, after
                            ' the current call returns.
                            x.BeginInvoke(New Action(Sub()
                                                         Dim g = CType(x.Controls.Find("grCot", True)(0), VBLibrary.VB6MSFlexGrid)
                                                         ' Rows start at 1 to skip the header; cells are
                                                         ' joined by "|" and rows by a line feed, so a grid
                                                         ' with 3 rows yields two lines.
                                                         sTelas(x.GetType().Name) = String.Join(vbLf, Enumerable.Range(1, g.Rows - 1).Select(
                                                             Function(r) String.Join("|", Enumerable.Range(0, g.Cols).Select(Function(c) g.TextMatrix(r, c)))))
                                                         ' From the risk list, choosing the first risk and
                                                         ' opening its EPI window adds a fifth dialog type to
                                                         ' sTelas.
                                                         If TypeOf x Is f77ESOCondAmbFatRiscoRiscos Then
                                                             g.Row = 1
                                                             g.RowSel = 1
                                                             TabelasESocialTests.Clica(x, "cmdEpi")
                                                         End If
                                                         x.Close()
                                                     End Sub))
                        End Sub
            For Each sBotao As String In {"cmdRespRegAmb", "cmdFatRisco", "cmdFatRiscoAposEsp", "cmdFatRiscoInsPer"}
                TabelasESocialTests.Clica(f, sBotao)
            Next
            ' The four buttons open four windows, and the risk window opens the EPI window: five
            ' in all.
            Assert.Equal(5, sTelas.Count)
            Assert.Contains("|10987654321|CREA4321|", sTelas("f77ESOCondAmbFatRiscoReg"))
            ' The row reads code, name, kind EPI, two empty columns, CA 5745 and S for the
            ' efficacy flag 1.
            Assert.StartsWith("PAU|Protetor auricular|EPI|||5745|S|", sTelas("f77ESOCondAmbFatRiscoEpi"))
            Assert.Contains("01.01.001", sTelas("f77ESOCondAposEspRiscos"))
            Assert.Contains("01.01.001", sTelas("f77ESOCondInsPerRiscos"))
        End Using
    End Sub

End Class
