Imports System.IO
Imports System.Xml.Linq
Imports DraneRio
Imports Xunit

''' <summary>
''' GRRF and HomologNet, on the seed of db/d009_operacao.sql (Bruno dismissed on
''' 15/03/2024): the GRRF balance of subgroups 28 and 50, the GRRF area list, the HomologNet XML
''' of text with an ampersand or angle bracket, the HomologNet 13th salary of past years, the
''' union's base date, the alimony tags and the notice date of a termination of cause FE1.
''' </summary>
<Collection("DraneRio")>
Public Class GrrfEHomologNetTests

    Private Shared ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "d009_homolognet")

    ' The GRRF screen with competence 2024/03, its first payroll and every employee ticked.
    Private Shared Function Grrf(ByVal pMdi As MDIObteLorial) As f77Grrf
        Sessao.Menu(pMdi, "mnuRescOpc", 1)
        Dim f As f77Grrf = OperacaoTests.Aberta(Of f77Grrf)()
        OperacaoTests.Competencia(f.txeCompet, "202403")
        f.txeDtRec.Text = "05042024"
        f.cmdBuscaFolhas.PerformClick()
        OperacaoTests.Marca(f.grCot, 1, 2)
        Return f
    End Function

    ' The HomologNet run of Bruno's rescission into Pasta; its XML, loaded.
    Private Shared Function HomologNet(ByVal d As Sessao, ByVal pMdi As MDIObteLorial) As XDocument
        Sessao.Menu(pMdi, "mnuRescOpc", 2)
        Dim f As f77HomologNet = OperacaoTests.Aberta(Of f77HomologNet)()
        OperacaoTests.Competencia(f.txeCompet, "202403")
        f.cmdBuscaFolhas.PerformClick()
        OperacaoTests.Marca(f.grCot, 1, 2)
        f.lstEmpresa.Selected(0) = True
        f.lstSind.Selected(0) = True
        f.SSTab1.Tab = 10
        For i As Integer = 0 To f.lstColab.ListCount - 1
            f.lstColab.Selected(i) = True
        Next
        If Directory.Exists(Pasta) Then Directory.Delete(Pasta, True)
        Directory.CreateDirectory(Pasta)
        d.Dialogo = Sub(w)
                        Dim sel As f77SelDiretorio = TryCast(w, f77SelDiretorio)
                        If sel Is Nothing Then Return
                        sel.Dir1.Path = Pasta
                        sel.Close()
                    End Sub
        f.cmdGeraGrrf.PerformClick()
        Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro"))
        Return XDocument.Load(Assert.Single(Directory.GetFiles(Pasta, "E_*.xml")))
    End Function

    ' The GRRF file: subgroup 50 (100.00 of subgroup 28 and 250.00 of its own) gives 350.00 as the
    ' balance for rescission purposes of record 40, columns 306-320.
    <Fact>
    Public Sub Grrf_Subgrupos28E50_SomamOSaldoDoRegistro40()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Try
                Sessao.Executa("INSERT INTO GRUPAMENTO_RUBRICA (grrCodEmpresa, grrCodGrupo, grrCodSubGrupo, grrCodigoRubrica, grrFatorMultipl, grrFatorDivisao) VALUES ('01', 12, 28, 931, 1, 1), ('01', 12, 50, 932, 1, 1)")
                Sessao.Executa("INSERT INTO FICHAFINANC_DETALHE (finCodPessoa, finDataCompet, finCodigoRubrica, finTipoFolha, finTipoFolhaSecund, finDtInicVigencia, finDtFimVigencia, finCaracFolha, finValorReferencia, finValorMonetario) " &
                               "VALUES (9002, 202403, 931, '01', '0101', '2024-03-01', '2024-03-31', 0, 0, 100.00), (9002, 202403, 932, '01', '0101', '2024-03-01', '2024-03-31', 0, 0, 250.00)")
                Dim f As f77Grrf = Grrf(mdi)
                f.SSTab1.Tab = 4
                For i As Integer = 0 To f.lstColab.ListCount - 1
                    f.lstColab.Selected(i) = True
                Next
                OperacaoTests.Salva(d, f.CMDialog1, "GRRF.RE")
                f.cmdGeraGrrf.PerformClick()
                Dim s() As String = File.ReadAllLines(Path.Combine(Path.GetTempPath(), "d009_operacao", "GRRF.RE"))
                Assert.Equal("40", s(2).Substring(0, 2))
                Assert.Equal("000000000035000", s(2).Substring(305, 15))
            Finally
                Sessao.Executa("DELETE FROM FICHAFINANC_DETALHE WHERE finCodPessoa = 9002 AND finCodigoRubrica IN (931, 932)")
                Sessao.Executa("DELETE FROM GRUPAMENTO_RUBRICA WHERE grrCodGrupo = 12 AND grrCodigoRubrica IN (931, 932)")
            End Try
        End Using
    End Sub

    ' The GRRF screen: the area tab, reloaded after "global" is ticked, lists the area and selects it.
    <Fact>
    Public Sub Grrf_AbaDeAreasComUmaArea_Carrega()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Try
                Sessao.Executa("INSERT INTO CAD_AREA (CodArea, CodEmpresa, Denominacao) VALUES ('TST', '01', 'Area de teste')")
                Dim f As f77Grrf = Grrf(mdi)
                f.chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                f.SSTab1.Tab = 3
                Assert.Equal(1, f.lstArea.ListCount)
                Assert.Contains("TST", f.lstArea.List(0))
                Assert.Equal(0, f.lstArea.ListIndex)
            Finally
                Sessao.Executa("DELETE FROM CAD_AREA WHERE CodArea = 'TST'")
            End Try
        End Using
    End Sub

    ' HomologNet: a code description and the employer's name with "&" and "<" give an XML
    ' file that loads, with the text as it is stored.
    <Fact>
    Public Sub HomologNet_TextoComEComercialEMenorQue_GeraXmlValido()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Dim sRazao As String = CStr(Sessao.Executa("SELECT empRazaoSocial FROM EMPRESA WHERE empCodEmpresa = '01'").Fields(0).Value)
            Try
                Sessao.Executa("UPDATE GRUPAMENTO SET gsgDenomGrupamento = 'Aviso prévio <indenizado> & pago' WHERE gsgCodEmpresa = '01' AND gsgCodGrupo = 12 AND gsgCodSubGrupo = 102")
                Sessao.Executa("UPDATE EMPRESA SET empRazaoSocial = 'Silva & Filhos Ltda' WHERE empCodEmpresa = '01'")
                Dim doc As XDocument = HomologNet(d, mdi)
                Dim ns As XNamespace = doc.Root.Name.Namespace
                Assert.Equal("Silva & Filhos Ltda", doc.Root.Element(ns + "NORazaoSocial").Value)
                Assert.Contains("Aviso prévio <indenizado> & pago", doc.Root.Descendants(ns + "DSCodigo").Select(Function(x) x.Value))
            Finally
                Sessao.Executa("UPDATE EMPRESA SET empRazaoSocial = ? WHERE empCodEmpresa = '01'", sRazao)
                Sessao.Executa("UPDATE GRUPAMENTO SET gsgDenomGrupamento = 'Aviso prévio indenizado' WHERE gsgCodEmpresa = '01' AND gsgCodGrupo = 12 AND gsgCodSubGrupo = 102")
            End Try
        End Using
    End Sub

    ' HomologNet: Bruno's 13th salary paid in 2022 (subgroup 905) marks 2022 alone as paid;
    ' the other past years (2019-2023) stay unpaid.
    <Fact>
    Public Sub HomologNet_DecimoTerceiroDeUmAno_SoEsseAnoPago()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Try
                Sessao.Executa("INSERT INTO GRUPAMENTO_RUBRICA (grrCodEmpresa, grrCodGrupo, grrCodSubGrupo, grrCodigoRubrica, grrFatorMultipl, grrFatorDivisao) VALUES ('01', 12, 905, 933, 1, 1)")
                Sessao.Executa("INSERT INTO FICHAFINANC_HEADER (fihCodEmpresa, fihCodPessoa, fihDataCompet, fihTipoFolha, fihTipoFolhaSecund, fihDtInicVigencia, fihDtFimVigencia, fihCaracFolha, fihNroFilial, fihCodLotacao, fihCodGrps, fihDataPagto, fihTipoSalario, fihCodSindicato) " &
                               "VALUES ('01', 9002, 202212, '04', '0401', '2022-12-01', '2022-12-31', 0, 1, 'PRD', 1, '2022-12-20', 2, '001')")
                Sessao.Executa("INSERT INTO FICHAFINANC_DETALHE (finCodPessoa, finDataCompet, finCodigoRubrica, finTipoFolha, finTipoFolhaSecund, finDtInicVigencia, finDtFimVigencia, finCaracFolha, finValorReferencia, finValorMonetario) " &
                               "VALUES (9002, 202212, 933, '04', '0401', '2022-12-01', '2022-12-31', 0, 0, 2600.00)")
                Dim doc As XDocument = HomologNet(d, mdi)
                Dim ns As XNamespace = doc.Root.Name.Namespace
                Assert.Equal({"2019:2", "2020:2", "2021:2", "2022:1", "2023:2"},
                             doc.Root.Descendants(ns + "DecimoTerceiro").Where(Function(x) x.Element(ns + "NRAno") IsNot Nothing).
                                 Select(Function(x) x.Element(ns + "NRAno").Value & ":" & x.Element(ns + "STPago").Value))
            Finally
                Sessao.Executa("DELETE FROM FICHAFINANC_DETALHE WHERE finCodPessoa = 9002 AND finDataCompet = 202212")
                Sessao.Executa("DELETE FROM FICHAFINANC_HEADER WHERE fihCodPessoa = 9002 AND fihDataCompet = 202212")
                Sessao.Executa("DELETE FROM GRUPAMENTO_RUBRICA WHERE grrCodGrupo = 12 AND grrCodigoRubrica = 933")
            End Try
        End Using
    End Sub

    ' HomologNet: the union's base date of 01/05 (sinDataDissidio 2024-05-01) is written as 0501,
    ' month and day with their leading zeros.
    <Fact>
    Public Sub HomologNet_DataBaseDaCategoria_MesEDiaComZeros()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Dim doc As XDocument = HomologNet(d, mdi)
            Dim ns As XNamespace = doc.Root.Name.Namespace
            Assert.Equal("0501", doc.Root.Descendants(ns + "DTBaseCategoriaProfissional").First().Value)
        End Using
    End Sub

    ' HomologNet: the alimony tags take the user fields that global parameters name: 45 the kind
    ' ("V" a value, "P" a percent), then 46 the value, 10 the percent on the TRCT, 17 on the FGTS.
    <Theory>
    <InlineData("V", 46, "VLPensaoAlimenticiaTRCT")>
    <InlineData("P", 10, "PCPensaoAlimenticiaTRCT")>
    <InlineData("", 17, "PCPensaoAlimenticiaFGTS")>
    Public Sub HomologNet_PensaoAlimenticia_GravaOValor(ByVal sTipo As String, ByVal iParam As Integer, ByVal sTag As String)
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Try
                Sessao.Executa("INSERT INTO PARAMETRO_GLOBAL (parGloNroSequencial, parGloConteudoParam) VALUES (45, '50'), (?, '51')", iParam)
                Sessao.Executa("INSERT INTO CAMPO_USUARIO (cusCodPessoa, cusUsuNroSeql, cusString, cusValorDbl) VALUES (9002, 50, ?, 0), (9002, 51, '', 30.5)", sTipo)
                Dim doc As XDocument = HomologNet(d, mdi)
                Dim ns As XNamespace = doc.Root.Name.Namespace
                Assert.Equal({"30.50"}, doc.Root.Descendants(ns + sTag).Select(Function(x) x.Value))
            Finally
                Sessao.Executa("DELETE FROM CAMPO_USUARIO WHERE cusCodPessoa = 9002")
                Sessao.Executa("DELETE FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial IN (45, ?)", iParam)
            End Try
        End Using
    End Sub

    ' HomologNet: a termination of cause FE1 writes the notice date (pffDtAvisoPrevio 2024-03-15).
    <Fact>
    Public Sub HomologNet_CausaFE1_GravaADataDoAviso()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Try
                Sessao.Executa("UPDATE SELECAO_RESCISAO SET rscCausaRscHomologNet = 'FE1' WHERE rscCodPessoa = 9002")
                Dim doc As XDocument = HomologNet(d, mdi)
                Dim ns As XNamespace = doc.Root.Name.Namespace
                Assert.Equal({"20240315"}, doc.Root.Descendants(ns + "DTAvisoPrevio").Select(Function(x) x.Value))
            Finally
                Sessao.Executa("UPDATE SELECAO_RESCISAO SET rscCausaRscHomologNet = 'SJ2' WHERE rscCodPessoa = 9002")
            End Try
        End Using
    End Sub

End Class
