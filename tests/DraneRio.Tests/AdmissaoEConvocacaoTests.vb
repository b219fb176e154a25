Imports DraneRio
Imports Xunit

''' <summary>
''' The admission screen f77ESOS2100CadInicialVinc, the intermittent-work
''' call-up screen f77EsoS2260ConvTrabInterm (S-2260) and the Geração Matrícula eSocial
''' (f77GeracaoMatricula): on the seed of d009_esocial_sst.sql and d009_operacao.sql, with the rows
''' each case adds and removes again.
''' </summary>
<Collection("DraneRio")>
Public Class AdmissaoEConvocacaoTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    Private Shared Function Executa(ByVal pSql As String) As Object
        Dim rs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        If rs Is Nothing OrElse rs.State = ADODB.ObjectStateEnum.adStateClosed OrElse rs.EOF Then Return Nothing
        Return rs.Fields(0).Value
    End Function

    ' The S-2260 update of December 2026 (item 14 of Eventos Trabalhistas), pPrepara ticking the filters;
    ' the form, its new generation selected.
    Private Shared Function AtualizaS2260(d As Sessao, Optional pPrepara As Action(Of Form) = Nothing) As Form
        Return TabelasESocialTests.Atualiza(d, 14, "f77EsoS2260ConvTrabInterm", "", "mnueSocEventos",
            Sub(f)
                CType(f.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
                CType(f.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
                pPrepara?.Invoke(f)
            End Sub)
    End Function

    ' Carla's call-up whose XML is not signed (the A1 file missing) is not marked exported.
    <Fact>
    Public Sub S2260_NaoAssinado_FicaSemMarcaDeExportado()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = AtualizaS2260(d)
            Dim sGeracao As String = " FROM ESO_S2260_CONVTRABINTERM WHERE CodEmpresa = '01' AND HoraGeracao = '" & TabelasESocialTests.Hora(f) & "'"
            Assert.True(CInt(Executa("SELECT COUNT(*)" & sGeracao)) > 0)
            TabelasESocialTests.ExportaSemCertificado(d, f)
            Assert.Equal(0, CInt(Executa("SELECT COUNT(*)" & sGeracao & " AND Exportado = 'S'")))
        End Using
    End Sub

    ' A signed S-2260 export updates the generation control of S-2260, not of another event.
    <Fact>
    Public Sub S2260_Exportado_AtualizaOControleDoS2260()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Dim sLog As String = "SELECT COUNT(*) FROM ESO_CONTRL_GER_EVENTOS_LOG WHERE CodEmpresa = '01' AND CodEvento = "
            Dim n2260 As Integer = CInt(Executa(sLog & "'S-2260'"))
            Dim n2250 As Integer = CInt(Executa(sLog & "'S-2250'"))
            TabelasESocialTests.Exporta(d, AtualizaS2260(d), "S2260")
            Assert.True(CInt(Executa(sLog & "'S-2260'")) > n2260)
            Assert.Equal(n2250, CInt(Executa(sLog & "'S-2250'")))
        End Using
    End Sub

    ' Ana (branch 1) with two call-ups and Carla (branch 2) chosen: the events of both are made, the
    ' branch loop does not stop when Ana's two rows equal the two persons chosen.
    <Fact>
    Public Sub S2260_DoisColaboradores_GeraOsEventosDeAmbos()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Executa("INSERT INTO RGL_HIST_CONV_INTERM (hciCodEmpresa, hciCodPessoa, hciNroFilial, hciNroMatrExterno, hciCodConv, hciDataInicio, " &
                    "hciDataFinal, dtPrevPgto, hciCodHorContrat, hciDscJornada1, hciLocTrabIndLocal, hciHabilitado) " &
                    "SELECT '01', 9001, 1, 901, v.conv, v.ini, v.ini + 2, DATE '2027-01-05', 'H01', 'Das 8h as 17h', 0, 0 " &
                    "FROM (VALUES ('C031', DATE '2026-12-02'), ('C032', DATE '2026-12-09')) AS v(conv, ini)")
            Try
                Dim f As Form = AtualizaS2260(d,
                    Sub(x)
                        Dim lst = CType(x.Controls.Find("lstDados_003", True)(0), VBLibrary.VB6CheckedListBox)
                        For Each iPessoa As Integer In {9001, 9003}
                            lst.AddItem("Pessoa" & Space(200) & Right(Space(10) & iPessoa, 10), -1)
                            lst.Selected(lst.ListCount - 1) = True
                        Next
                    End Sub)
                Dim sGeracao As String = " FROM ESO_S2260_CONVTRABINTERM WHERE CodEmpresa = '01' AND HoraGeracao = '" & TabelasESocialTests.Hora(f) & "'"
                Assert.Equal(3, CInt(Executa("SELECT COUNT(*)" & sGeracao)))
                Assert.Equal(1, CInt(Executa("SELECT COUNT(*)" & sGeracao & " AND cpfTrab = '39053344705'")))
            Finally
                Executa("DELETE FROM RGL_HIST_CONV_INTERM WHERE hciCodPessoa = 9001 AND hciCodConv IN ('C031', 'C032')")
            End Try
        End Using
    End Sub

    ' Two generations of May 2027 made in April (their date column in May): the month's list shows both.
    <Theory>
    <InlineData(2, "f77ESOS2100CadInicialVinc", "ESO_CAD_TRABALHADOR", "S-2300", "DtAdmissao")>
    <InlineData(14, "f77EsoS2260ConvTrabInterm", "ESO_S2260_CONVTRABINTERM", "S-2260", "dtInicio")>
    Public Sub ListaDoMes_GeracoesAnterioresAoMes_TodasListadas(pItem As Short, pForm As String, pTabela As String, pEvento As String, pData As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Dim bCad As Boolean = (pTabela = "ESO_CAD_TRABALHADOR")
            Executa("INSERT INTO " & pTabela & " (CodEmpresa, NroFilial, Evento, tpAmb, DataGeracao, HoraGeracao, " & pData & If(bCad, ", cadIni", "") & ") " &
                    "SELECT '01', 1, '" & pEvento & "', " & CR77LibWS_eSocial.gTipoAmbAtualeSocial & ", v.ger, '07:31:00', DATE '2027-05-10'" & If(bCad, ", 'N'", "") &
                    " FROM (VALUES (DATE '2027-04-20'), (DATE '2027-04-27')) AS v(ger)")
            Try
                Sessao.Menu(mdi, "mnueSocEventos", pItem)
                Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = pForm)
                PeriodicosTests.Competencia(f, "txeCompet", "202705")
                Assert.Equal(2, CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox).ListCount)
            Finally
                Executa("DELETE FROM " & pTabela & " WHERE CodEmpresa = '01' AND Evento = '" & pEvento & "' AND HoraGeracao = '07:31:00'")
            End Try
        End Using
    End Sub

    ' Helena (d009_esocial_adm.sql) as an intern (kind of person of category type 8) of a teaching
    ' institution in SP, without an integration agent: her S-2300 carries the institution's state in
    ' the institution's group, not in the agent's.
    <Fact>
    Public Sub S2300_Estagiario_UFDaInstituicaoDeEnsino()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim sAntes As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
            d.Mdi()
            Executa("UPDATE TIPO_PESSOA SET tppESTipoCategoria = 8 WHERE tppCodTipoPessoa = '73'")
            Executa("UPDATE PESSOA_FIS_FUNC SET pffESESCodInstEnsino = 'IE1', pffESESNatEstagio = '1', pffESESNivEstagio = '2' WHERE pffCodPessoa = 7202")
            Executa("INSERT INTO ESO_INST_ENSINO (eieCodInstEnsino, eieNomeInstEnsino, eieCNPJInstEnsino, eieUFInst, eieCodMunicipioInst) " &
                    "VALUES ('IE1', 'Faculdade Modelo', '60701190000104', 'SP', '3550308')")
            Try
                Dim oDoc As Xml.XmlDocument = TabelasESocialTests.GeraEvento(d, 2, "f77ESOS2100CadInicialVinc", "S2300", , "mnueSocEventos",
                    Sub(f)
                        CType(f.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01032026"
                        CType(f.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31032026"
                    End Sub).Single()
                Assert.Equal("Faculdade Modelo", TabelasESocialTests.Valor(oDoc, "instEnsino/nmRazao"))
                Assert.Equal("SP", TabelasESocialTests.Valor(oDoc, "instEnsino/uf"))
                Assert.Null(TabelasESocialTests.Valor(oDoc, "ageIntegracao/uf"))
            Finally
                Executa("DELETE FROM ESO_INST_ENSINO WHERE eieCodInstEnsino = 'IE1'")
                Executa("UPDATE PESSOA_FIS_FUNC SET pffESESCodInstEnsino = NULL, pffESESNatEstagio = NULL, pffESESNivEstagio = NULL WHERE pffCodPessoa = 7202")
                Executa("UPDATE TIPO_PESSOA SET tppESTipoCategoria = 0 WHERE tppCodTipoPessoa = '73'")
                RemuneracaoTests.ApagaGeracoes("CAD_TRABALHADOR", sAntes)
            End Try
        End Using
    End Sub

    ' The branch's start of validity (branch parameter 1) empty: the log of the Geração Matrícula shows
    ' its error once and ends, it does not show it again from its exit (where no summary exists).
    <Fact>
    Public Sub GeracaoMatricula_InicioDaFilialVazio_LogMostraOErroUmaVez()
        Using d As New Sessao("SUPERVISOR", "super123")
            Sessao.Menu(d.Mdi(), "mnueSocialTipoEventos", 6)
            Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77GeracaoMatricula")
            Dim sFilial As String = CR77Lib.oModObj.CR_f77GetParamEmpESocial("01", 1)
            Dim sParam As String = " WHERE parFilCodEmpresa = '01' AND parFilNroFilial = " & sFilial & " AND parFilNroSequencial = 1"
            Dim sInicio As String = CStr(Executa("SELECT parFilConteudoParam FROM PARAMETRO_ESOCIAL_FILIAL" & sParam))
            ' a run that shows the error again and again is ended by ignoring it (the handler's "resume next")
            Dim oFim As New Timer With {.Interval = 200}
            AddHandler oFim.Tick, Sub() If d.Mensagens.Count > 3 Then d.Resposta = DialogResult.Ignore
            Executa("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = ''" & sParam)
            Try
                d.Mensagens.Clear()
                oFim.Start()
                TabelasESocialTests.Clica(f, "cmdLogGeracao")
                Assert.Equal(1, d.Mensagens.Count)
            Finally
                oFim.Dispose()
                Executa("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = '" & sInicio & "'" & sParam)
            End Try
        End Using
    End Sub

End Class
