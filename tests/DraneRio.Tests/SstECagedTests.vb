Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The health and safety screens (S-2220 f77ESOMonitSauTrab, S-2240
''' f77ESOCondAmbFatRisco): the generation and export of EventosSstTests, on the seed of
''' d009_esocial_sst.sql, and of the CAGED screen f77Caged40Port768 as in Caged40Tests, with the rows
''' each case adds and removes again.
''' </summary>
<Collection("DraneRio")>
Public Class SstECagedTests

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ' Item pItem of Eventos Trabalhistas over December 2026, pPrepara ticking the filters; the signed files.
    Private Shared Function Gera(d As Sessao, pItem As Short, pForm As String, pEvento As String,
                                 Optional pPrepara As Action(Of Form) = Nothing) As List(Of XmlDocument)
        Return TabelasESocialTests.GeraEvento(d, pItem, pForm, pEvento, "", "mnueSocEventos",
            Sub(f)
                CType(f.Controls.Find("txeDataInicial", True)(0), VBLibrary.VB6MaskEdBox).Text = "01122026"
                CType(f.Controls.Find("txeDataFinal", True)(0), VBLibrary.VB6MaskEdBox).Text = "31122026"
                pPrepara?.Invoke(f)
            End Sub)
    End Function

    ' Carla's clinical exam (with its ASO record) of pData, kind of exam pTipo, and an audiometry of
    ' the same day as its complementary exam when pAudio.
    Private Shared Sub Exame(pData As String, pTipo As Short, pAudio As Boolean)
        Sessao.Executa("INSERT INTO EXAME_MEDICO_PESSOA (expCodEmpresa, expCodPessoa, expCodExameMedico, expDataExame, expDataVecto, " &
                "expNroFilial, expNroMatrExterno, expCodLotacao, expTipoExameOcup, expParecer, expESProcRealizado, expExameRefSeq) " &
                "VALUES ('01', 9003, 'CLIN', DATE '" & pData & "', DATE '" & pData & "' + 365, 2, 903, 'PRD', " & pTipo & ", '1', '0295', 1)")
        Sessao.Executa("INSERT INTO SAU_ASO (asoCodPessoa, asoCodExameMedico, asoDataExame, asoCodExameMedicoCompl, asoDataExameCompl, asoTipoReg) " &
                "VALUES (9003, 'CLIN', DATE '" & pData & "', 'CLIN', DATE '" & pData & "', 1)")
        If pAudio Then
            Sessao.Executa("INSERT INTO EXAME_MEDICO_PESSOA (expCodEmpresa, expCodPessoa, expCodExameMedico, expDataExame, expDataVecto, " &
                    "expNroFilial, expNroMatrExterno, expCodLotacao, expTipoExameOcup, expParecer, expESProcRealizado, expExameRefSeq) " &
                    "VALUES ('01', 9003, 'AUDI', DATE '" & pData & "', DATE '" & pData & "' + 365, 2, 903, 'PRD', " & pTipo & ", '1', '0281', 1)")
            Sessao.Executa("INSERT INTO SAU_ASO (asoCodPessoa, asoCodExameMedico, asoDataExame, asoCodExameMedicoCompl, asoDataExameCompl, asoTipoReg) " &
                    "VALUES (9003, 'CLIN', DATE '" & pData & "', 'AUDI', DATE '" & pData & "', 3)")
        End If
    End Sub

    Private Shared Sub RemoveExame(pData As String)
        Sessao.Executa("DELETE FROM EXAME_MEDICO_PESSOA WHERE expCodPessoa = 9003 AND expDataExame = DATE '" & pData & "'")
        Sessao.Executa("DELETE FROM SAU_ASO WHERE asoCodPessoa = 9003 AND asoDataExame = DATE '" & pData & "'")
    End Sub

    ' An exam of November falls outside the interval of December: no S-2220 is made of it.
    <Fact>
    Public Sub S2220_ExameForaDoIntervalo_NaoGeraEvento()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Exame("2026-11-05", 1, False)
            Try
                Dim oDocs As List(Of XmlDocument) = Gera(d, 8, "f77ESOMonitSauTrab", "S2220")
                Assert.Equal({"2026-12-03"}, oDocs.Select(Function(x) TabelasESocialTests.Valor(x, "aso/dtASO")).ToArray())
            Finally
                RemoveExame("2026-11-05")
            End Try
        End Using
    End Sub

    ' Two ASOs of December in one generation, each with its audiometry: each event carries its own
    ' exam only, not the exams of the whole generation.
    <Fact>
    Public Sub S2220_DoisAsosNaGeracao_CadaEventoLevaSoSeusExames()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Exame("2026-12-20", 3, True)
            Try
                Dim oDocs As List(Of XmlDocument) = Gera(d, 8, "f77ESOMonitSauTrab", "S2220")
                Assert.Equal(2, oDocs.Count)
                For Each oDoc As XmlDocument In oDocs
                    Dim oExames As XmlNodeList = oDoc.SelectNodes("//*[local-name()='exame']")
                    Assert.Equal(1, oExames.Count)
                    Assert.Equal(TabelasESocialTests.Valor(oDoc, "aso/dtASO"), TabelasESocialTests.Valor(oDoc, "exame/dtExm"))
                Next
            Finally
                RemoveExame("2026-12-20")
            End Try
        End Using
    End Sub

    ' The S-2240 of branch 2: Carla's noise carries its EPC/EPI usage flags.
    <Fact>
    Public Sub S2240_FatorDeRisco_LevaUsoDeEpcEpi()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDoc As XmlDocument = Gera(d, 10, "f77ESOCondAmbFatRisco", "S2240",
                Sub(f)
                    Dim lst = CType(f.Controls.Find("lstDados_000", True)(0), VBLibrary.VB6CheckedListBox)
                    lst.Selected(1) = True
                    lst.ListIndex = 1
                End Sub).Single()
            Assert.Equal("Dosimetria", TabelasESocialTests.Valor(oDoc, "fatRisco/tecMedicao"))
            Assert.NotNull(TabelasESocialTests.Valor(oDoc, "fatRisco/epcEpi/utilizEPC"))
            Assert.NotNull(TabelasESocialTests.Valor(oDoc, "fatRisco/epcEpi/utilizEPI"))
        End Using
    End Sub

    ' CAGED of 2024/03 (f77Caged40Port768) with the registration taken from the data: branch 2 without
    ' a CNPJ (Null) goes by its CEI instead of stopping the file.
    <Fact>
    Public Sub Caged_FilialSemCnpj_UsaOCei()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Executa("UPDATE FILIAL SET filCGCCompleto = NULL, filCEINumero = '510123456789' WHERE filCodEmpresa = '01' AND filNroFilial = 2")
            Try
                Sessao.Menu(mdi, "mnuOperOpc", 0)
                Dim f As f77Caged40Port768 = OperacaoTests.Aberta(Of f77Caged40Port768)()
                OperacaoTests.Competencia(f.txeCompet, "202403")
                f.cmdSelTodos.PerformClick()
                f.opGeracao_001.PerformClick()
                f.opTpProc_001.Checked = True
                OperacaoTests.Salva(d, f.CMDialog1, "CGED2024.M03")
                d.Mensagens.Clear()
                f.cmdGeraCaged.PerformClick()
                Dim s As String = System.IO.File.ReadAllText(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "d009_operacao", "CGED2024.M03"))
                f.Close()
                Application.DoEvents()
                Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
                Assert.Contains("510123456789", s)
            Finally
                Sessao.Executa("UPDATE FILIAL SET filCGCCompleto = '11222333000262', filCEINumero = NULL WHERE filCodEmpresa = '01' AND filNroFilial = 2")
            End Try
        End Using
    End Sub

End Class
