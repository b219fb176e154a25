' Exercises the monthly eSocial screens S-1295 to S-1300, the matrícula generation, the
' communication panel, the event generation control and a batch helper, each inside a logged-in
' Sessao. Generation tests go through TabelasESocialTests helpers that update, export and return
' the signed XML, then assert element values. Screen tests open forms through the menu, press
' their buttons, and call protected event handlers by reflection. Tests that change parameters,
' files or seeded rows restore them in Finally blocks, and several compare ESO_PROT_CONT row
' counts before and after to show that no batch was stored.
Imports System.IO
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' Eventos eSocial › Periódicos S-1295 … S-1300 (update → export → signed XML, the S-1299 return
''' reports), Geração Matrícula eSocial, the Painel de Comunicação (under its licence, which the
''' stand-in refuses) and the Controle de Geração de Eventos.
''' </summary>
<Collection("DraneRio")>
Public Class PainelTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    Private Shared Function Sql(pSql As String) As Object
        Dim rs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        Return If(rs.EOF, Nothing, rs.Fields(0).Value)
    End Function

    ''' <summary>
    ''' Opens the form through a menu array and item index, then returns the first open form with
    ''' that type name.
    ''' </summary>
    Private Shared Function Abre(d As Sessao, pArray As String, pItem As Short, pForm As String) As Form
        Sessao.Menu(d.Mdi(), pArray, pItem)
        Return Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = pForm)
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Form, pNome As String) As T
        Return CType(f.Controls.Find(pNome, True)(0), T)
    End Function

    ''' <summary>
    ''' Calls a protected handler such as OnDoubleClick or OnClick with empty arguments, as the
    ''' user's action would raise it, then pumps messages.
    ''' </summary>
    Private Shared Sub Evento(c As Control, pMetodo As String)
        c.GetType().GetMethod(pMetodo, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Today's year and month as yyyy-MM, the form perApur takes; the generated events are expected
    ''' to carry the current competence.
    ''' </summary>
    Private Shared ReadOnly Property Periodo As String
        Get
            Return Today.ToString("yyyy-MM")
        End Get
    End Property

    <Fact>
    Public Sub S1295_GeraAssinaSolicitacaoDeTotalizacao()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' GeraEvento gets the menu item, the form type name and the event prefix; Single
            ' demands exactly one generated document.
            Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 9, "F77ESOS1295SolTotPagCont", "S1295", pMenu:="mnueSocMensal").Single()
            Assert.Equal(Periodo, TabelasESocialTests.Valor(oDoc, "ideEvento/perApur"))
            Assert.Equal("Maria Contato", TabelasESocialTests.Valor(oDoc, "ideRespInf/nmResp"))
        End Using
    End Sub

    <Fact>
    Public Sub S1298_GeraAssinaReabertura()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 11, "f77ESOS1298ReabEventosPeriodicos", "S1298", pMenu:="mnueSocMensal").Single()
            Assert.Equal(Periodo, TabelasESocialTests.Valor(oDoc, "ideEvento/perApur"))
            Assert.Equal("11222333", TabelasESocialTests.Valor(oDoc, "ideEmpregador/nrInsc"))
            ' its row's double-click asks for the summary of a transmission that has not happened
            Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOS1298ReabEventosPeriodicos")
            Dim grd As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "GridHeader")
            ' Setting Row first makes the double-click act on data row 1.
            grd.Row = 1
            Evento(grd, "OnDoubleClick")
            Assert.Contains("Não Existe Transmissão ao Ambiente do eSocial para o " & oDoc.DocumentElement.FirstChild.Attributes("Id").Value & " Selecionado!", d.Mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub S1299_GeraAssinaFechamento_ERelatoriosDeRetorno()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 13, "f77ESOS1299FechaEventosPeriodicos", "S1299", pMenu:="mnueSocMensal").Single()
            Assert.Equal(Periodo, TabelasESocialTests.Valor(oDoc, "ideEvento/perApur"))
            Assert.Equal("N", TabelasESocialTests.Valor(oDoc, "infoFech/evtRemun"))
            ' the return of the government arrives (receipt of S-5011); the screen lists it again and prints S-5011 and S-5012
            CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_S1299_FECHAMENTO_EVENTO SET nrReciboRetorno = '1.9.0000000000000000099' WHERE idEvento = '" &
                                                oDoc.DocumentElement.FirstChild.Attributes("Id").Value & "'")
            Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOS1299FechaEventosPeriodicos")
            TabelasESocialTests.Clica(f, "CmdBusca")
            For Each sRet As String In {"5011", "5012"}
                ' Each report writes eso_<code>.txt in the temp folder. Deleting the file first
                ' means File.Exists proves this click wrote it, and if not, the assertion message
                ' lists the session messages.
                Dim sArq As String = Path.Combine(Path.GetTempPath(), "eso_" & sRet & ".txt")
                File.Delete(sArq)
                TabelasESocialTests.Clica(f, "cmd" & sRet)
                Assert.True(File.Exists(sArq), String.Join(" | ", d.Mensagens))
                Assert.Contains("EventoRetorno} = 'S-" & sRet & "'", File.ReadAllText(sArq))
            Next
            ' The reports fill ESO_TEMP_RETORNO_5000, and its S-5012 row must carry the receipt
            ' written above.
            Assert.Equal("1.9.0000000000000000099", Sql("SELECT nrRecibo FROM ESO_TEMP_RETORNO_5000 WHERE EventoRetorno = 'S-5012'"))
        End Using
    End Sub

    <Fact>
    Public Sub S1300_GeraAssinaContribuicaoSindicalPatronal()
        ' the session's first export, into the XML folder present and empty
        Directory.CreateDirectory("/tmp/suite-sistema/eSocial/01/XML/")
        Array.ForEach(Directory.GetFiles("/tmp/suite-sistema/eSocial/01/XML/"), AddressOf File.Delete)
        Using d As New Sessao("SUPERVISOR", "super123")
            ' d009_painel.sql's contribution of the current competence
            Dim oDoc As XmlDocument = TabelasESocialTests.GeraEvento(d, 15, "f77ESOS1300CSindPatr", "S1300", pMenu:="mnueSocMensal").Single()
            Assert.Equal(Periodo, TabelasESocialTests.Valor(oDoc, "ideEvento/perApur"))
            Assert.Equal("44555666000190", TabelasESocialTests.Valor(oDoc, "contribSind/cnpjSindic"))
            Assert.Equal("150.75", TabelasESocialTests.Valor(oDoc, "contribSind/vlrContribSind"))
        End Using
    End Sub

    ' The S-1300 generation that the update leaves selected, deleted whole through the toolbar.
    <Fact>
    Public Sub S1300_BarraExcluiAGeracao()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = TabelasESocialTests.Atualiza(d, 15, "f77ESOS1300CSindPatr", pMenu:="mnueSocMensal")
            Dim sHora As String = TabelasESocialTests.Hora(f)
            d.Resposta = DialogResult.Yes
            ' No DoEvents follows this press, so the count is read as soon as the handler returns.
            ' Resposta Yes answers the confirmation.
            Ctl(Of CRToolBar80.CRTBAR)(f, "CRTBAR1").CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEXCLUI)
            Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM ESO_S1300_CONTR_SIND_PATRON WHERE HoraGeracao = '" & sHora & "'")))
            Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
        End Using
    End Sub

    <Theory>
    <InlineData(9, "F77ESOS1295SolTotPagCont", "ESO_S1295_SOL_TOT_PAG")>
    <InlineData(11, "f77ESOS1298ReabEventosPeriodicos", "ESO_S1298_REABERTURA_EVENTO")>
    <InlineData(13, "f77ESOS1299FechaEventosPeriodicos", "ESO_S1299_FECHAMENTO_EVENTO")>
    <InlineData(15, "f77ESOS1300CSindPatr", "ESO_S1300_CONTR_SIND_PATRON")>
    Public Sub Periodicos_CompetenciaInvalida_Recusada(pItem As Short, pForm As String, pTabela As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            ' Every modal window is closed at once, so the refusal cannot block the test.
            d.Dialogo = Sub(x) x.Close()
            Dim f As Form = Abre(d, "mnueSocMensal", pItem, pForm)
            ' Month 14 is out of range, and the count for Competencia = 202614 shows that nothing
            ' was stored for it.
            Ctl(Of Control)(f, "txeCompet").Text = "202614"
            TabelasESocialTests.Clica(f, "cmdAtualizacao")
            Assert.Contains("Competência inválida.", d.Mensagens)
            Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM " & pTabela & " WHERE Competencia = 202614")))
        End Using
    End Sub

    <Fact>
    Public Sub GeracaoMatricula_NumeraOsSemMatriculaEMostraOLog()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim sResumo As String = ""
            d.Dialogo = Sub(x)
                            sResumo &= String.Join("", x.Controls.OfType(Of TextBox)().Select(Function(t) t.Text))
                            x.Close()
                        End Sub
            Dim f As Form = Abre(d, "mnueSocialTipoEventos", 6, "f77GeracaoMatricula")
            ' This query finds a person among 9001 and 9003 whose matrícula is NULL or 0; a
            ' non-null result means someone still lacks one.
            Dim sSemMatr As String = "SELECT pffCodPessoa FROM PESSOA_FIS_FUNC WHERE COALESCE(pffESMatrESocial, 0) = 0 AND pffCodPessoa IN (9001, 9003)"
            ' Both people are cleared first, so they need numbers. The Finally block clears 9002
            ' as well.
            CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = NULL WHERE pffCodPessoa IN (9001, 9003)")
            Try
                ' nobody of the kinds left selected: refused
                TabelasESocialTests.Clica(f, "CmdDesTodos_003")
                CType(Ctl(Of Control)(f, "opCritGer_001"), RadioButton).Checked = True
                TabelasESocialTests.Clica(f, "CmdGerar")
                Assert.Contains("Selecione ao menos um tipo de Pessoa!", d.Mensagens)
                Assert.NotNull(Sql(sSemMatr))
                ' the employees without a matrícula get the next numbers of the company, in order (the user confirms
                ' when the company has matrículas already)
                d.Resposta = DialogResult.Yes
                TabelasESocialTests.Clica(f, "CmdSelTodos_003")
                TabelasESocialTests.Clica(f, "CmdGerar")
                Assert.Contains("Processo concluído!", d.Mensagens)
                Dim i9001 As Integer = CInt(Sql("SELECT pffESMatrESocial FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 9001"))
                Assert.True(i9001 > 0)
                ' 9003 must get 9001's number plus two, consistent with 9002 taking the number in
                ' between.
                Assert.Equal(i9001 + 2, CInt(Sql("SELECT pffESMatrESocial FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 9003")))
                ' The log opens a modal window; Dialogo joins the text of its TextBoxes into
                ' sResumo and then closes it.
                TabelasESocialTests.Clica(f, "cmdLogGeracao")
                Assert.Contains("MATRÍCULAS GERADAS COM SUCESSO!", sResumo)
                Assert.Contains("Carla Mendes Rocha", sResumo)
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = NULL WHERE pffCodPessoa IN (9001, 9002, 9003)")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Painel_LicencaRecusada_MostraAExpiracaoENaoMontaLote()
        ' A pending XML file in the export folder gives the panel's waiting counter something to
        ' count. The outer Finally removes it even if the session fails.
        Dim sPendente As String = "/tmp/suite-sistema/eSocial/01/XML/S1298_painel.xml"
        Directory.CreateDirectory(Path.GetDirectoryName(sPendente))
        File.WriteAllText(sPendente, "<eSocial/>")
        Try
            Using d As New Sessao("SUPERVISOR", "super123")
                Sessao.Botao(d.Mdi(), "PAINEL")
                Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOPainelComunicacaoeSocial")
                Assert.Equal("Licença de avaliação expirada!", Ctl(Of Control)(f, "lblPainel").Text)
                Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
                ' the counter of XML files waiting fills on the panel's timer
                Dim tx As Control = Ctl(Of Control)(f, "txCampo_001")
                Dim t0 As Date = Now
                ' Polls for up to five seconds while the counter still reads "0", pumping messages
                ' so that the timer can fire.
                Do While tx.Text = "0" AndAlso (Now - t0).TotalSeconds < 5
                    Application.DoEvents()
                Loop
                Assert.NotEqual("0", tx.Text)
                ' The batch count before and after the manual send, together with the file still
                ' being there, shows that the refused licence stopped the send before any
                ' ESO_PROT_CONT row was added.
                Dim nLotes As Long = CLng(Sql("SELECT COUNT(*) FROM ESO_PROT_CONT"))
                TabelasESocialTests.Clica(f, "cmdEnvioManual")
                ' the counts run before the licence: one batch in process (status 2), one failed (3)
                Assert.Equal("1", Ctl(Of Control)(f, "txCampo_000").Text)
                Assert.Equal("1", Ctl(Of Control)(f, "txCampo_003").Text)
                Assert.Contains("Licença de uso do Painel de Comunicação do eSocial inválida!", d.Mensagens)
                Assert.Equal(nLotes, CLng(Sql("SELECT COUNT(*) FROM ESO_PROT_CONT")))
                Assert.True(File.Exists(sPendente))
            End Using
        Finally
            File.Delete(sPendente)
        End Try
    End Sub

    <Fact>
    Public Sub Painel_RemoveLoteComFalha_EDuploCliqueAbreOEvento()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = Abre(d, "mnueSocialTipoEventos", 11, "f77ESOPainelComunicacaoeSocial")
            Try
                ' cmdRemove changes only the failed batch: its status becomes 5 and the other
                ' batch stays at 2. The Finally block sets it back to 3.
                TabelasESocialTests.Clica(f, "cmdRemove")
                Assert.Equal(5, CInt(Sql("SELECT StatusLote FROM ESO_PROT_CONT WHERE CodProtControle = 'HP0122026120214000000000'")))
                Assert.Equal(2, CInt(Sql("SELECT StatusLote FROM ESO_PROT_CONT WHERE CodProtControle = 'HP0122026120108000000000'")))
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_PROT_CONT SET StatusLote = 3 WHERE CodProtControle = 'HP0122026120214000000000'")
            End Try
            ' history of S-1000 (d009_painel.sql's event of the processed batch); its double-click opens the S-1000 screen
            Ctl(Of Control)(f, "txeDataInicialHist").Text = "01/11/2026"
            Ctl(Of Control)(f, "txeDataFinalHist").Text = "30/11/2026"
            Dim lst As VBLibrary.VB6CheckedListBox = Ctl(Of VBLibrary.VB6CheckedListBox)(f, "lstEventos")
            For i As Integer = 0 To lst.ListCount - 1
                lst.Selected(i) = (lst.List(i) = "S-1000")
            Next
            TabelasESocialTests.Clica(f, "cmdBuscaEventos")
            Dim grd As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grdHistorico")
            Assert.Equal("ID1112223330001812026111009300000001", grd.TextMatrix(2, 3))
            Assert.Equal("1.1.0000000000000000101", grd.TextMatrix(2, 4))
            d.Resposta = DialogResult.Yes
            ' Row 2 is selected before the double-click; Resposta Yes answers any confirmation
            ' before the S-1000 screen opens.
            grd.Row = 2
            Evento(grd, "OnDoubleClick")
            Dim f1000 As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOS1000TabInfEmpregador")
            ' the event's id there opens the summary of its transmission, which prints
            Evento(Ctl(Of Control)(f1000, "txcampo_010"), "OnDoubleClick")
            Dim fRes As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOPainelComunicacaoResumo")
            Application.DoEvents()
            Assert.Equal({"1.1.202611.0000000000000000101", "OK", "1.1.0000000000000000101"},
                         {Ctl(Of Control)(fRes, "txCampo_000").Text, Ctl(Of Control)(fRes, "txCampo_003").Text, Ctl(Of Control)(fRes, "txCampo_004").Text})
            Dim sArq As String = Path.Combine(Path.GetTempPath(), "eso_painel_resumo.txt")
            File.Delete(sArq)
            ' Printing writes eso_painel_resumo.txt in the temp folder, and the file must contain
            ' the receipt in its recibo= text.
            Ctl(Of CRToolBar80.CRTBAR)(fRes, "CRTBAR1").CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Application.DoEvents()
            Assert.Contains("recibo= '1.1.0000000000000000101'", File.ReadAllText(sArq))
        End Using
    End Sub

    <Fact>
    Public Sub ControleDeEventos_SoEmProducao_MostraControleELog()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' environment 2 (homologation): refused
            Sessao.Menu(d.Mdi(), "mnueSocialTipoEventos", 13)
            Assert.Contains("Essa funcionalidade está disponível apenas no ambiente de produção!", d.Mensagens)
            ' The parameter is changed between sessions. The first session saw the refusal, and
            ' the second opens the screen with the new value. The Finally block restores '2' in a
            ' third session.
            CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = '1' WHERE parFilCodEmpresa = '01' AND parFilNroSequencial = 630")
            ' S-1000 generated, S-1005 waiting (as seeded; the other tests' generations change it)
            CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_CONTRL_GER_EVENTOS SET Situacao = CASE CodEvento WHEN 'S-1000' THEN 1 ELSE 0 END WHERE CodEmpresa = '01' AND CodEvento IN ('S-1000', 'S-1005')")
        End Using
        Try
            Using d As New Sessao("SUPERVISOR", "super123")
                Dim f As Form = Abre(d, "mnueSocialTipoEventos", 13, "F77CtrlEvento")
                Dim grd As VBLibrary.VB6MSFlexGrid = Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grGrid")
                ' Each grid row becomes "code=column 5" text, so the membership checks do not
                ' depend on row order.
                Dim vLinhas As List(Of String) = Enumerable.Range(1, grd.Rows - 1).Select(Function(i) grd.TextMatrix(i, 0) & "=" & grd.TextMatrix(i, 5)).ToList()
                Assert.Contains("S-1005=Sim", vLinhas)
                Assert.Contains("S-1000=Não", vLinhas)
                ' S-1000's row shows its log
                grd.Row = vLinhas.IndexOf("S-1000=Não") + 1
                Evento(grd, "OnClick")
                Assert.Equal("S-1000", Ctl(Of VBLibrary.VB6MSFlexGrid)(f, "grGrid2").TextMatrix(1, 0))
                ' a competence that is not a number: refused
                Ctl(Of Control)(f, "txCompRet").Text = "abc"
                TabelasESocialTests.Clica(f, "cmdExibeLog")
                Assert.Contains("Código inválido ou não informado.", d.Mensagens)
            End Using
        Finally
            Using d As New Sessao("SUPERVISOR", "super123")
                Assert.True(d.AteLicenca())
                CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = '2' WHERE parFilCodEmpresa = '01' AND parFilNroSequencial = 630")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub Lote_S1065_OperacaoLidaDaSuaTabela()
        Dim sId As Object = "ID1112223330001812026121010000001065"
        Using d As New Sessao("SUPERVISOR", "super123")
            Assert.True(d.AteLicenca())
            ' The control row and the S-1065 row share one id passed through ? placeholders, and
            ' both are deleted in the Finally block.
            Sessao.Executa("INSERT INTO ESO_EVENTO_CONTROLE (IdEvento, Evento, IdChave) VALUES ('ID', 'S-1065', ?)", sId)
            Sessao.Executa("INSERT INTO ESO_S1065_TAB_EQP_PROT (CodEmpresa, Idevento, Operacao) VALUES ('01', ?, 'A')", sId)
            Try
                ' the batch orders group 1 by this operation
                Assert.Equal("A", CR77LibWS_eSocial.CR_77GetOperacaoEvento(sId))
            Finally
                Sessao.Executa("DELETE FROM ESO_EVENTO_CONTROLE WHERE IdChave = ?", sId)
                Sessao.Executa("DELETE FROM ESO_S1065_TAB_EQP_PROT WHERE Idevento = ?", sId)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TimerXML_LotesAutomaticos_FicamNaLicenca()
        Dim sPendente As String = "/tmp/suite-sistema/eSocial/01/XML/S1298_timer.xml"
        Directory.CreateDirectory(Path.GetDirectoryName(sPendente))
        File.WriteAllText(sPendente, "<eSocial/>")
        Try
            Using d As New Sessao("SUPERVISOR", "super123")
                Dim mdi As MDIObteLorial = d.Mdi()
                ' The company parameter is set to 'S' only for this call and reset to 'N' in the
                ' inner Finally block.
                CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PARAMETRO_ESOCIAL_EMPRESA SET parEmpConteudoParam = 'S' WHERE parEmpCodEmpresa = '01' AND parEmpNroSequencial = 6")
                Try
                    Dim nLotes As Long = CLng(Sql("SELECT COUNT(*) FROM ESO_PROT_CONT"))
                    ' The private timer handler is called by reflection instead of waiting for a
                    ' tick; the batch count before it shows that the refused licence added no
                    ' ESO_PROT_CONT row.
                    mdi.GetType().GetMethod("tmrMsgXML_Timer", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(mdi, Nothing)
                    Application.DoEvents()
                    ' the folders of the batches are made and the automatic mark shown; the licence stops the batch
                    Assert.True(Directory.Exists("/tmp/suite-sistema/eSocial/01/Lotes/Enviados"))
                    Assert.True(mdi.txtXMLauto.Visible)
                    Assert.Contains("Licença de uso do Painel de Comunicação do eSocial inválida!", d.Mensagens)
                    Assert.Equal(nLotes, CLng(Sql("SELECT COUNT(*) FROM ESO_PROT_CONT")))
                Finally
                    CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PARAMETRO_ESOCIAL_EMPRESA SET parEmpConteudoParam = 'N' WHERE parEmpCodEmpresa = '01' AND parEmpNroSequencial = 6")
                End Try
            End Using
        Finally
            File.Delete(sPendente)
        End Try
    End Sub

End Class
