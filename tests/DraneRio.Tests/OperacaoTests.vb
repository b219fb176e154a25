Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq
Imports DraneRio
Imports Xunit

''' <summary>
''' Behind the licence: the Operação jobs of MDIObteLorial (CAGED, SEFIP, SEFIP Rateio, GRRF,
''' HomologNet), each opened by its menu item, filled as a user fills it and run to its file, on the
''' seed of db/d009_operacao.sql (competence 2024/03: Ana in service, Bruno dismissed on 15/03,
''' Carla admitted on 04/03).
''' </summary>
<Collection("DraneRio")>
Public Class OperacaoTests

    Private Shared ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "d009_operacao")

    Private Shared Sub NovaPasta()
        If Directory.Exists(Pasta) Then Directory.Delete(Pasta, True)
        Directory.CreateDirectory(Pasta)
    End Sub

    ' The save dialog the generation opens gets pNome (in Pasta, made anew) as the file name.
    Friend Shared Sub Salva(ByVal d As Sessao, ByVal pDialogo As VBLibrary.VB6CommonDialog, ByVal pNome As String)
        NovaPasta()
        d.Dialogo = Sub(f)
                        If pDialogo.SaveFileDialog Is Nothing Then Return
                        Dim bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                        DirectCast(GetType(FileDialog).GetField("fileNameComboBox", bf).GetValue(pDialogo.SaveFileDialog), Control).Text = Path.Combine(Pasta, pNome)
                        DirectCast(GetType(FileDialog).GetField("openSaveButton", bf).GetValue(pDialogo.SaveFileDialog), Button).PerformClick()
                    End Sub
    End Sub

    ' What a user's leaving a field (LostFocus) or clicking a control (Click) raises.
    Private Shared Sub Evento(ByVal c As Control, ByVal pEvento As String)
        GetType(Control).GetMethod("On" & pEvento, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    ' The competence typed into its field ("202403"), entering and leaving it.
    Friend Shared Sub Competencia(ByVal tx As VBLibrary.VB6MaskEdBox, ByVal pCompet As String)
        Evento(tx, "GotFocus")
        tx.Text = pCompet
        Evento(tx, "LostFocus")
    End Sub

    ' A click on the cell (pLin, pCol) of a payroll grid.
    Friend Shared Sub Marca(ByVal g As VBLibrary.VB6MSFlexGrid, ByVal pLin As Integer, ByVal pCol As Integer)
        g.Row = pLin
        g.Col = pCol
        Evento(g, "Click")
    End Sub

    Private Shared Sub MarcaTodos(ByVal lst As Object)
        For i As Integer = 0 To lst.ListCount - 1
            lst.Selected(i) = True
        Next
    End Sub

    ' Record type (first two columns) of each line.
    Private Shared Function Tipos(ByVal pLinhas() As String) As String
        Return String.Join(",", pLinhas.Select(Function(l) l.Substring(0, 2)))
    End Function

    ' A SEFIP record 30 as "tomador|PIS|name|remuneration".
    Private Shared Function Reg30(ByVal l As String) As String
        Return String.Join("|", l.Substring(17, 15).Trim(), l.Substring(32, 11), l.Substring(53, 70).Trim(), l.Substring(167, 15))
    End Function

    Friend Shared Function Aberta(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ' The lines of a generated file, each of pTam columns.
    Private Shared Function Linhas(ByVal pNome As String, ByVal pTam As Integer) As String()
        Dim s() As String = File.ReadAllLines(Path.Combine(Pasta, pNome))
        Assert.All(s, Sub(l) Assert.Equal(pTam, l.Length))
        Return s
    End Function

    <Fact>
    Public Sub Caged_SemCompetenciaRecusa_GeraRegistrosABC_EUmArquivoPorFilial()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Botao(mdi, "CAGED")
            Dim f As f77Caged40Port768 = Aberta(Of f77Caged40Port768)()
            d.Mensagens.Clear()
            f.cmdGeraCaged.PerformClick()
            Assert.Equal({"Competência inválida."}, d.Mensagens)

            Competencia(f.txeCompet, "202403")
            f.cmdSelTodos.PerformClick()
            f.opGeracao_001.PerformClick()
            Salva(d, f.CMDialog1, "CGED2024.M03")
            f.cmdGeraCaged.PerformClick()
            Dim s() As String = Linhas("CGED2024.M03", 240)
            Assert.Equal("ABCBC", String.Concat(s.Select(Function(l) l(0))))
            ' C: PIS, salary, admission, movement, day of leaving, name. Bruno dismissed without cause
            ' (31) on the 15th with his 1,400.00 of March; Carla admitted in her first job (10).
            Assert.Equal({"10987654321", "00140000", "01082018", "31", "15", "BRUNO LIMA COSTA"},
                         {s(2).Substring(21, 11), s(2).Substring(47, 8), s(2).Substring(57, 8), s(2).Substring(65, 2), s(2).Substring(67, 2), s(2).Substring(69, 40).Trim()})
            Assert.Equal({"12312312312", "00168000", "04032024", "10", "  ", "CARLA MENDES ROCHA"},
                         {s(4).Substring(21, 11), s(4).Substring(47, 8), s(4).Substring(57, 8), s(4).Substring(65, 2), s(4).Substring(67, 2), s(4).Substring(69, 40).Trim()})
            ' B: the branch's CNPJ
            Assert.Equal({"11222333000181", "11222333000262"}, {s(1).Substring(2, 14), s(3).Substring(2, 14)})

            f.chkGerArqEmpFilial.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            Salva(d, f.CMDialog1, "CGED2024_Emp_Filial.M03")
            f.cmdGeraCaged.PerformClick()
            Dim s1() As String = Linhas("CGED2024_01_1.M03", 240)
            Dim s2() As String = Linhas("CGED2024_01_2.M03", 240)
            Assert.Equal("ABC", String.Concat(s1.Select(Function(l) l(0))))
            Assert.Equal("ABC", String.Concat(s2.Select(Function(l) l(0))))
            Assert.Contains("BRUNO LIMA COSTA", s1(2))
            Assert.Contains("CARLA MENDES ROCHA", s2(2))
        End Using
    End Sub

    <Fact>
    Public Sub Caged40_SemTipoDePessoaRecusa_GeraOArquivo()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuOperOpc", 1)
            Dim f As f77Caged40 = Aberta(Of f77Caged40)()
            d.Mensagens.Clear()
            Competencia(f.txeCompet, "202403")
            f.cmdGeraCaged.PerformClick()
            Assert.Equal({"Nenhum tipo de pessoa selecionado."}, d.Mensagens)

            f.cmdSelTodos.PerformClick()
            Salva(d, f.CMDialog1, "CGED2024.M03")
            f.cmdGeraCaged.PerformClick()
            Dim s() As String = Linhas("CGED2024.M03", 240)
            Assert.Equal("ABCBC", String.Concat(s.Select(Function(l) l(0))))
            Assert.Equal({"31", "10"}, {s(2).Substring(65, 2), s(4).Substring(65, 2)})
        End Using
    End Sub

    ' SEFIP and SEFIP Rateio: competence, collection code 115, the March payroll marked on the
    ' Folhas tab; Gera without a branch marked (refused), then with all branches of the Filiais tab.
    Friend Shared Function GeraSefip(ByVal d As Sessao, ByVal f As Object) As String()
        Competencia(f.txeCompet, "202403")
        f.txCodRec.Text = "115"
        f.SSTab1.Tab = 2
        Marca(f.grCot, 1, 2)
        f.cmdGeraSefip.PerformClick()
        Assert.Equal("Nenhum item selecionado.", d.Mensagens.Last())
        Assert.Equal(6, f.SSTab1.Tab)
        MarcaTodos(f.lstFilial)
        Salva(d, f.CMDialog1, "SEFIP.RE")
        f.cmdGeraSefip.PerformClick()
        Assert.Equal({"Nenhum item selecionado."}, d.Mensagens)
        Return Linhas("SEFIP.RE", 360)
    End Function

    <Fact>
    Public Sub Sefip_SemCompetenciaESemFilialRecusa_GeraOsRegistros()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Botao(mdi, "SEFIP")
            Dim f As f77Gfip8 = Aberta(Of f77Gfip8)()
            d.Mensagens.Clear()
            f.cmdGeraSefip.PerformClick()
            Assert.Equal({"Competência não informada."}, d.Mensagens)
            d.Mensagens.Clear()
            Dim s() As String = GeraSefip(d, f)
            ' branch 1: Bruno (dismissed, 32 with code I1 on 15/03/2024) and Ana; branch 2: Carla
            ' (admitted: 14) under the tomador of her GPS group (20)
            Assert.Equal("00,10,12,30,32,30,10,12,14,20,30,90", Tipos(s))
            Assert.Equal({"11222333000181", "11222333000262"}, {s(1).Substring(3, 14), s(6).Substring(3, 14)})
            Assert.Equal({"|10987654321|BRUNO LIMA COSTA|000000000140000",
                          "|12345678919|ANA PAULA SOUZA|000000000350000",
                          "144555666000199|12312312312|CARLA MENDES ROCHA|000000000168000"},
                         s.Where(Function(l) l.StartsWith("30")).Select(AddressOf Reg30))
            Assert.Contains("I115032024", s(4))
        End Using
    End Sub

    <Fact>
    Public Sub SefipRateio_RepartaAnaEntreAsLotacoes()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuOperOpc", 8)
            Dim f As f77Gfip8Rateio = Aberta(Of f77Gfip8Rateio)()
            d.Mensagens.Clear()
            Dim s() As String = GeraSefip(d, f)
            ' Ana's March in two lotações: 2,100.00 in ADM (no tomador), 1,400.00 in PRD (tomador)
            Assert.Equal("00,10,12,30,20,30,32,30,10,12,14,20,30,90", Tipos(s))
            Assert.Equal({"|12345678919|ANA PAULA SOUZA|000000000210000",
                          "144555666000199|10987654321|BRUNO LIMA COSTA|000000000140000",
                          "144555666000199|12345678919|ANA PAULA SOUZA|000000000140000",
                          "144555666000199|12312312312|CARLA MENDES ROCHA|000000000168000"},
                         s.Where(Function(l) l.StartsWith("30")).Select(AddressOf Reg30))
        End Using
    End Sub

    <Fact>
    Public Sub Grrf_SemCompetenciaRecusa_GeraOsRegistrosDeBruno()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuRescOpc", 1)
            Dim f As f77Grrf = Aberta(Of f77Grrf)()
            d.Mensagens.Clear()
            f.cmdGeraGrrf.PerformClick()
            Assert.Equal({"Competência não informada."}, d.Mensagens)

            Competencia(f.txeCompet, "202403")
            f.txeDtRec.Text = "05042024"
            f.cmdBuscaFolhas.PerformClick()
            Marca(f.grCot, 1, 2)
            f.SSTab1.Tab = 4
            MarcaTodos(f.lstColab)
            Salva(d, f.CMDialog1, "GRRF.RE")
            f.cmdGeraGrrf.PerformClick()
            Dim s() As String = Linhas("GRRF.RE", 360)
            ' 40: Bruno's PIS and name, code I1 on 15/03/2024, 1,400.00 of March and 2,800.00 of February
            Assert.Equal("00,10,40,90", Tipos(s))
            ' 00: the collection date typed, in columns 292-299 of the file and of the GRRF row
            Assert.Equal("05042024", s(0).Substring(291, 8))
            Assert.Equal("05042024", CR77LibLogin.HSIS.BDConexao.Execute("SELECT SUBSTR(grrParte2, 42, 8) FROM GRRF WHERE grrTpReg = '00'").Fields(0).Value)
            Assert.Equal({"10987654321", "BRUNO LIMA COSTA"}, {s(2).Substring(32, 11), s(2).Substring(53, 70).Trim()})
            Assert.Contains("I115032024", s(2))
            Assert.Contains("000000000140000000000000280000", s(2))
        End Using
    End Sub

    <Fact>
    Public Sub HomologNet_SemCompetenciaESemFolhaRecusa_GeraOXmlDeBrunoNaPastaEscolhida()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuRescOpc", 2)
            Dim f As f77HomologNet = Aberta(Of f77HomologNet)()
            ' it opens without a message, the enabled unions listed
            Assert.Empty(d.Mensagens)
            Assert.Equal("001 - Sindicato dos Comerciários de Curitiba", f.lstSind.List(0))
            f.cmdGeraGrrf.PerformClick()
            Competencia(f.txeCompet, "202403")
            ' only rescission payrolls are listed: Bruno's
            f.cmdBuscaFolhas.PerformClick()
            f.cmdGeraGrrf.PerformClick()
            Assert.Equal({"Competência não informada.", "Nenhum item selecionado."}, d.Mensagens)
            Assert.Equal(1, f.SSTab1.Tab)

            Marca(f.grCot, 1, 2)
            f.lstEmpresa.Selected(0) = True
            f.lstSind.Selected(0) = True
            f.SSTab1.Tab = 10
            MarcaTodos(f.lstColab)
            NovaPasta()
            ' the folder window: the user goes to the folder and closes it
            d.Dialogo = Sub(w)
                            Dim sel As f77SelDiretorio = TryCast(w, f77SelDiretorio)
                            If sel Is Nothing Then Return
                            sel.Dir1.Path = Pasta
                            sel.Close()
                        End Sub
            f.cmdGeraGrrf.PerformClick()
            Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro"))
            ' one file for the grouping key (company, branch 1), Bruno's contract in it
            Dim xml As String = Assert.Single(Directory.GetFiles(Pasta, "E_*.xml"))
            Assert.StartsWith("E_001_F0001_", Path.GetFileName(xml))
            Dim doc As XDocument = XDocument.Load(xml)
            Dim ns As XNamespace = doc.Root.Name.Namespace
            Assert.Equal("11222333000181", doc.Root.Element(ns + "NRCnpjCei").Value)
            Dim emp As XElement = Assert.Single(doc.Root.Elements(ns + "Empregado"))
            Assert.Equal({"10987654321", "11144477735", "Bruno Lima Costa"},
                         {emp.Element(ns + "NRPisPasep").Value, emp.Element(ns + "NRCpf").Value, emp.Element(ns + "NOEmpregado").Value})
            Dim contr As XElement = emp.Descendants(ns + "Contrato").Single()
            Assert.Equal({"SJ2", "33444555000166", "20180801", "20240315"},
                         {contr.Element(ns + "TPCausaAfastamento").Value, contr.Element(ns + "NRCnpjEslCees").Value,
                          contr.Element(ns + "DTAdmissao").Value, contr.Element(ns + "DTAfastamento").Value})
            Assert.Equal("20230801", contr.Descendants(ns + "DTInicio").First().Value)
            ' the dismissal month's pay: salary as item 001, the indemnified notice as outside item 301
            Dim sal As XElement = contr.Descendants(ns + "Salario").Single()
            Assert.Equal({"202403", "1", "001", "1400.00", "301", "2800.00"},
                         {sal.Element(ns + "DTAnoMes").Value, sal.Element(ns + "TPSalario").Value,
                          sal.Descendants(ns + "CDTipoRubrica").Single().Value, sal.Descendants(ns + "VLRubrica").Single().Value,
                          sal.Descendants(ns + "CDRubricaExterna").Single().Value, sal.Descendants(ns + "VLVerbaRescisoria").Single().Value})
        End Using
    End Sub

End Class
