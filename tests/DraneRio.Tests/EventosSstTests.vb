Imports System.IO
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The eSocial worker events of health and safety, notice, intermittent work and reintegration
''' (menu Eventos eSocial › Eventos Trabalhistas): each form's update writes staging rows from the
''' HR and health tables (d009_esocial_sst.sql), and its export writes the signed XML files. Each
''' test first makes the mistake its form refuses.
''' </summary>
<Collection("DraneRio")>
Public Class EventosSstTests

    Private Const PASTA_XML As String = "/tmp/suite-sistema/eSocial/01/XML/"

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    Private Shared Function Lista(f As Form, pNome As String) As VBLibrary.VB6CheckedListBox
        Return CType(f.Controls.Find(pNome, True)(0), VBLibrary.VB6CheckedListBox)
    End Function

    ''' <summary>The interval (ddmmyyyy); no filter ticked (all branches, lotações, kinds of person, workers).</summary>
    Private Shared Sub Periodo(f As Form, Optional pIni As String = "01122026", Optional pFim As String = "31122026")
        CType(f.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = pIni
        CType(f.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = pFim
    End Sub

    Private Shared Sub Marca(pLista As VBLibrary.VB6CheckedListBox, pItem As Short, pValor As Boolean)
        pLista.Selected(pItem) = pValor
        pLista.ListIndex = pItem
    End Sub

    ''' <summary>Item pItem of Eventos Trabalhistas: pErro(form) makes the mistake and returns the message
    ''' expected, which the update must show; pAcerta puts it right; then update and export (signed files).</summary>
    Private Shared Function Gera(d As Sessao, pItem As Short, pForm As String, pEvento As String, pErro As Func(Of Form, String),
                                 Optional pAcerta As Action(Of Form) = Nothing, Optional pSql As String = "") As List(Of XmlDocument)
        Return TabelasESocialTests.GeraEvento(d, pItem, pForm, pEvento, pSql, "mnueSocEventos",
            Sub(f)
                Periodo(f)
                Dim sMsg As String = pErro(f)
                If sMsg <> "" Then
                    Dim n As Integer = d.Mensagens.Count
                    Dim lst = CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox)
                    Dim nGeracoes As Integer = lst.ListCount
                    TabelasESocialTests.Clica(f, "cmdAtualizacao")
                    Assert.Contains(d.Mensagens.Skip(n), Function(m) m.StartsWith(sMsg))
                    Assert.Equal(nGeracoes, lst.ListCount)
                End If
                pAcerta?.Invoke(f)
            End Sub)
    End Function

    ''' <summary>Row 1 of the form's grid chosen, button pBotao opens its detail window; returns the
    ''' texts of the detail's grid (grCot), row by row, and closes it.</summary>
    Private Shared Function Detalhe(d As Sessao, f As Form, pBotao As String) As String
        Dim sTexto As String = ""
        Dim gr = CType(f.Controls.Find("GridHeader", True)(0), VBLibrary.VB6MSFlexGrid)
        gr.Row = 1
        gr.RowSel = 1
        d.Dialogo = Sub(x As Form)
                        Dim g = CType(x.Controls.Find("grCot", True)(0), VBLibrary.VB6MSFlexGrid)
                        For r As Integer = 1 To g.Rows - 1
                            For c As Integer = 0 To g.Cols - 1
                                sTexto &= g.TextMatrix(r, c) & "|"
                            Next
                        Next
                        x.Close()
                    End Sub
        TabelasESocialTests.Clica(f, pBotao)
        Return sTexto
    End Function

    Private Shared Function Valor(pDoc As XmlDocument, pCaminho As String) As String
        Return TabelasESocialTests.Valor(pDoc, pCaminho)
    End Function

    <Fact>
    Public Sub S2210_S2230_GeraAssinaCATEAfastamento()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' no event ticked is refused; then both, S-2210 and S-2230
            Dim oCat As XmlDocument = Gera(d, 6, "f77ESOSAfastLegais", "S2210",
                Function(f)
                    Marca(Lista(f, "lstDados_004"), 0, False)
                    Marca(Lista(f, "lstDados_004"), 1, False)
                    Return "Seleciona ao menos um evento"
                End Function,
                Sub(f)
                    Marca(Lista(f, "lstDados_004"), 0, True)
                    Marca(Lista(f, "lstDados_004"), 1, True)
                End Sub).Single()
            ' Carla's accident (d009_esocial_sst.sql)
            Assert.Equal("39053344705", Valor(oCat, "ideTrabalhador/cpfTrab"))
            Assert.Equal("2026-12-07", Valor(oCat, "cat/dtAcid"))
            Assert.Equal("09:15", Valor(oCat, "cat/hrAcid"))
            Assert.Equal("200004300", Valor(oCat, "cat/codSitGeradora"))
            Assert.Equal("XV de Novembro", Valor(oCat, "localAcidente/dscLograd"))
            Assert.Equal("755010000", Valor(oCat, "parteAtingida/codParteAting"))
            Assert.Equal("2", Valor(oCat, "parteAtingida/lateralidade"))
            Assert.Equal("302010600", Valor(oCat, "agenteCausador/codAgntCausador"))
            ' the same, in the detail windows of the generation's row
            Dim fAf As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOSAfastLegais")
            Assert.StartsWith("755010000|2-Direita|", Detalhe(d, fAf, "cmdParteAtingida"))
            Assert.StartsWith("302010600|", Detalhe(d, fAf, "cmdAgenteCausador"))

            ' the leave of the same generation: option S-2230, its generation, export
            CType(fAf.Controls.Find("opTipoEvento_001", True)(0), VBLibrary.VB6OptionButton).Value = True
            Dim lst = CType(fAf.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox)
            Assert.True(lst.ListCount > 0)
            lst.ListIndex = 0
            Application.DoEvents()
            For Each sArq As String In Directory.GetFiles(PASTA_XML, "S2230_*.xml")
                File.Delete(sArq)
            Next
            TabelasESocialTests.Clica(fAf, "cmdExportacao")
            Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
            ' its start on the accident's day and its end
            Dim sAfast As String = String.Join("", Directory.GetFiles(PASTA_XML, "S2230_*.xml").Select(Function(x) File.ReadAllText(x)))
            Assert.Contains("<iniAfastamento><dtIniAfast>2026-12-07</dtIniAfast><codMotAfast>01</codMotAfast>", sAfast)
            Assert.Contains("<dtTermAfast>2026-12-10</dtTermAfast>", sAfast)
        End Using
    End Sub

    <Fact>
    Public Sub S2220_GeraAssinaMonitoramentoDaSaude()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' an interval over two months is refused
            Dim oDoc As XmlDocument = Gera(d, 8, "f77ESOMonitSauTrab", "S2220",
                Function(f)
                    Periodo(f, "01122026", "05012027")
                    Return "O ano e mês da data inicial e final"
                End Function,
                Sub(f) Periodo(f)).Single()
            ' Carla's clinical exam with its audiometry; the doctor responsible for the branch
            Assert.Equal("39053344705", Valor(oDoc, "ideVinculo/cpfTrab"))
            Assert.Equal("2026-12-03", Valor(oDoc, "aso/dtASO"))
            Assert.Equal("0281", Valor(oDoc, "exame/procRealizado"))
            Assert.Equal("12345", Valor(oDoc, "medico/crm/nrCRM"))
            Dim fMo As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOMonitSauTrab")
            Assert.Contains("AUDI|", Detalhe(d, fMo, "cmdExames"))
        End Using
    End Sub

    <Fact>
    Public Sub S2240_GeraAssinaCondicoesAmbientais()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' the whole company stops at branch 1, whose lotação ADM has no risk map; branch 2 only
            Dim oDoc As XmlDocument = Gera(d, 10, "f77ESOCondAmbFatRisco", "S2240",
                Function(f) "Colaborador sem ambiente criado no mapa de riscos!",
                Sub(f) Marca(Lista(f, "lstDados_000"), 1, True)).Single()
            ' Carla in PRD since her admission, with its noise
            Assert.Equal("39053344705", Valor(oDoc, "ideVinculo/cpfTrab"))
            Assert.Equal("0002PRD", Valor(oDoc, "infoAmb/codAmb"))
            Assert.Equal("Dosimetria", Valor(oDoc, "fatRisco/tecMedicao"))
            Assert.Equal("2024-03-04", Valor(oDoc, "iniExpRisco/dtIniCondicao"))
            Dim fCa As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "f77ESOCondAmbFatRisco")
            Assert.Contains("Dosimetria", Detalhe(d, fCa, "cmdFatRisco"))
            ' S-2241 of the same generation (option 2): insalubrity, hazard and special retirement
            CType(fCa.Controls.Find("opTipoEvento_001", True)(0), VBLibrary.VB6OptionButton).Value = True
            Dim lst = CType(fCa.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox)
            Assert.True(lst.ListCount > 0)
            lst.ListIndex = 0
            Application.DoEvents()
            For Each sArq As String In Directory.GetFiles(PASTA_XML, "S2241_*.xml")
                File.Delete(sArq)
            Next
            TabelasESocialTests.Clica(fCa, "cmdExportacao")
            Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
            Dim oIns As New XmlDocument
            oIns.Load(Directory.GetFiles(PASTA_XML, "S2241_*.xml").Single())
            Assert.Equal("0002PRD", Valor(oIns, "iniInsalPeric/infoAmb/codAmb"))
            Assert.Equal("2024-03-04", Valor(oIns, "iniAposentEsp/dtIniCondicao"))
        End Using
    End Sub

    <Fact>
    Public Sub S2250_GeraAssinaAvisoPrevio()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' a final date before the initial one is refused
            Dim oDoc As XmlDocument = Gera(d, 12, "f77EsoAvisoPrevio", "S2250",
                Function(f)
                    Periodo(f, "31122026", "01122026")
                    Return "A data final é anterior à data inicial."
                End Function,
                Sub(f) Periodo(f)).Single()
            ' Ana Paula's worked notice
            Assert.Equal("52998224725", Valor(oDoc, "ideVinculo/cpfTrab"))
            Assert.Equal("2026-12-01", Valor(oDoc, "detAvPrevio/dtAvPrv"))
            Assert.Equal("2026-12-30", Valor(oDoc, "detAvPrevio/dtPrevDeslig"))
            Assert.Equal("1", Valor(oDoc, "detAvPrevio/tpAvPrevio"))
        End Using
    End Sub

    <Fact>
    Public Sub S2260_GeraAssinaConvocacaoTrabalhoIntermitente()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' the call-up list is refused before a worker is chosen (no message from the update)
            Dim oDoc As XmlDocument = Gera(d, 14, "f77EsoS2260ConvTrabInterm", "S2260",
                Function(f)
                    Dim n As Integer = d.Mensagens.Count
                    TabelasESocialTests.Clica(f, "cmdPLst1_000")
                    Assert.Contains("Selecione o colaborador antes de selecionar a convocação!", d.Mensagens.Skip(n))
                    Return ""
                End Function).Single()
            ' Carla's call-up C001
            Assert.Equal("39053344705", Valor(oDoc, "ideVinculo/cpfTrab"))
            Assert.Equal("C001", Valor(oDoc, "infoConvInterm/codConv"))
            Assert.Equal("2026-12-19", Valor(oDoc, "infoConvInterm/dtFim"))
            Assert.Equal("2027-01-05", Valor(oDoc, "infoConvInterm/dtPrevPgto"))
            Assert.Equal("H01", Valor(oDoc, "jornada/codHorContrat"))
        End Using
    End Sub

    <Fact>
    Public Sub S2298_GeraAssinaReintegracao()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' an interval without its initial date is refused; Bruno (dismissed in 2024) reinstated by
            ' court order from 14/12/2026
            Dim oDoc As XmlDocument = Gera(d, 16, "f77EsoReintegracao", "S2298",
                Function(f)
                    Periodo(f, "", "31122026")
                    Return "Data inválida."
                End Function,
                Sub(f) Periodo(f),
                "UPDATE PESSOA_FIS_FUNC SET pffESReintDtEfeito = DATE '2026-12-14', pffESReintTipo = '1', " &
                "pffESReintNrProcesso = '12345678901234567' WHERE pffCodPessoa = 9002").Single()
            Assert.Equal("11144477735", Valor(oDoc, "ideVinculo/cpfTrab"))
            Assert.Equal("1", Valor(oDoc, "infoReintegr/tpReint"))
            Assert.Equal("12345678901234567", Valor(oDoc, "infoReintegr/nrProcJud"))
            Assert.Equal("2026-12-14", Valor(oDoc, "infoReintegr/dtEfeito"))
        End Using
    End Sub

End Class
