' Tests the worker event screens by driving the MDI menu. Abre opens a form and types its date
' masks. Gera clicks the update and then calls Exporta, which selects the newest generation,
' deletes earlier XML files of the event, exports, and loads each file back, verifying its XML
' signature. The Sessao d collects message texts and passes modal forms to d.Dialogo, so a test
' can read a summary or a grid before closing it. Tests that need an eSocial matrícula set it with
' Matricula before the update and set it back to NULL in Finally.
Imports System.IO
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The eSocial worker events (Eventos eSocial › Eventos Trabalhistas S-2190, S-2200, S-2300, the
''' alterations S-2205/S-2206/S-2306, and Cadastramento Inicial): the update writes a generation of
''' ESO_CAD_TRABALHADOR rows from the HR seed (d009_esocial_adm.sql: 7201 Eduardo, employee admitted
''' on 09/03/2026 with a son; 7202 Helena, director without link since 16/03/2026), the export the
''' signed XML files.
''' </summary>
<Collection("DraneRio")>
Public Class EventosAdmissaoTests

    ''' <summary>
    ''' Exporta both deletes and reads files in this folder, filtered by the event prefix, so files
    ''' left by an earlier run are never counted as output of the current export.
    ''' </summary>
    Private Const PASTA_XML As String = "/tmp/suite-sistema/eSocial/01/XML/"

    Public Sub New()
        TabelasESocialTests.CriaCertificado()
    End Sub

    ''' <summary>Opens item pItem of the menu array pMenu and types the dates of the form's fields.</summary>
    Private Shared Function Abre(d As Sessao, pMenu As String, pItem As Short, pForm As String, ParamArray pDatas() As String) As Form
        ' The update shows its summary in a modal form; the text of its TextBoxes is joined into
        ' one message so tests can assert on totals, and the form is closed so control returns to
        ' the test.
        d.Dialogo = Sub(x As Form)
                        d.Mensagens.Add(String.Join("", x.Controls.OfType(Of TextBox)().Select(Function(t) t.Text)))
                        x.Close()   ' the update's summary
                    End Sub
        Sessao.Menu(d.Mdi(), pMenu, pItem)
        ' The menu opens the form without handing it back, so it is found by type name among the
        ' open forms.
        Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = pForm)
        ' pDatas holds pairs of control name then text, so the loop steps by two; for example
        ' ("txeDataInicial", "01032026") sets one mask box.
        For i As Integer = 0 To pDatas.Length - 1 Step 2
            CType(f.Controls.Find(pDatas(i), True)(0), VBLibrary.VB6MaskEdBox).Text = pDatas(i + 1)
        Next
        Return f
    End Function

    ''' <summary>Updates from the seed and exports the new generation; returns the signed files of pEvento.</summary>
    Private Shared Function Gera(d As Sessao, f As Form, pEvento As String) As List(Of XmlDocument)
        TabelasESocialTests.Clica(f, "cmdAtualizacao")
        Return Exporta(d, f, -1, pEvento)
    End Function

    ''' <summary>Chooses option pOpcao of the kind of alteration (-1: none), selects the newest generation and exports it.</summary>
    Private Shared Function Exporta(d As Sessao, f As Form, pOpcao As Integer, pEvento As String) As List(Of XmlDocument)
        ' The option index is appended to "opAlter_00", so 0, 1 and 2 tick opAlter_000,
        ' opAlter_001 and opAlter_002; -1 leaves the screen's current choice.
        If pOpcao >= 0 Then CType(f.Controls.Find("opAlter_00" & pOpcao, True)(0), VBLibrary.VB6OptionButton).Checked = True
        Dim lst As VBLibrary.VB6ListBox = CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox)
        ' An empty list means the update produced no generation, and the collected messages are
        ' shown to explain why.
        Assert.True(lst.ListCount > 0, String.Join(" | ", d.Mensagens))
        ' Index 0 is taken as the newest generation; DoEvents lets the selection's handlers run
        ' before the export reads it.
        lst.ListIndex = 0
        Application.DoEvents()
        ' Earlier files of the same event are deleted, so the files read after the export are only
        ' the ones it has just written.
        For Each s As String In Directory.GetFiles(PASTA_XML, pEvento & "_*.xml")
            File.Delete(s)
        Next
        TabelasESocialTests.Clica(f, "cmdExportacao")
        Assert.True(d.Mensagens.Any(Function(m) m.StartsWith("Arquivos XML gerados com sucesso")), String.Join(" | ", d.Mensagens))
        Dim oDocs As New List(Of XmlDocument)
        For Each sArq As String In Directory.GetFiles(PASTA_XML, pEvento & "_*.xml")
            Dim oDoc As New XmlDocument With {.PreserveWhitespace = True}
            oDoc.Load(sArq)
            Dim oAss As New SignedXml(oDoc)
            ' The first Signature element in the XML-DSig namespace is loaded, and CheckSignature
            ' verifies it using the key carried inside the signature; the file name is given as
            ' the failure text.
            oAss.LoadXml(CType(oDoc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(0), XmlElement))
            Assert.True(oAss.CheckSignature(), sArq)
            oDocs.Add(oDoc)
        Next
        ' An export that reports success but writes no file for this event fails here rather than
        ' returning an empty list.
        Assert.NotEmpty(oDocs)
        Return oDocs
    End Function

    ''' <summary>Eduardo's eSocial matrícula (as the generation of matrículas gives it); Nothing takes it back.</summary>
    Private Shared Sub Matricula(pMatricula As String)
        ' If turns Nothing into the SQL word NULL; any other value is concatenated without quotes,
        ' so "721" is written as a number.
        CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = " & If(pMatricula, "NULL") & " WHERE pffCodPessoa = 7201")
    End Sub

    Private Shared Function Valor(pDoc As XmlDocument, pCaminho As String) As String
        Return TabelasESocialTests.Valor(pDoc, pCaminho)
    End Function

    <Fact>
    Public Sub S2200_AdmissoesDoMesGeraAssina()
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                Dim f As Form = Abre(d, "mnueSocEventos", 1, "f77ESOS2100CadInicialVinc", "txeDataInicial", "01032026", "txeDataFinal", "31032026")
                Matricula("721")
                ' Single requires exactly one S2200 file, which relies on the cleanup in Exporta
                ' having removed files from earlier runs.
                Dim oDoc As XmlDocument = Gera(d, f, "S2200").Single()
                Assert.Equal("72015036008", Valor(oDoc, "trabalhador/cpfTrab"))
                Assert.Equal("Eduardo Martins", Valor(oDoc, "trabalhador/nmTrab"))
                Assert.Equal("1", Valor(oDoc, "trabalhador/racaCor"))
                Assert.Equal("09", Valor(oDoc, "trabalhador/grauInstr"))
                Assert.Equal("Lucas Martins", Valor(oDoc, "dependente/nmDep"))
                Assert.Equal("721", Valor(oDoc, "vinculo/matricula"))
                Assert.Equal("2026-03-09", Valor(oDoc, "infoCeletista/dtAdm"))
                Assert.Equal("N", Valor(oDoc, "vinculo/cadIni"))
                Assert.Equal("3900", Valor(oDoc, "remuneracao/vrSalFx"))
                ' The Id attribute of the document element's first child is the event id; finding
                ' the staging row by it checks that the export marked this row 'S'.
                Assert.Equal("S", CR77LibLogin.HSIS.BDConexao.Execute("SELECT Exportado FROM ESO_CAD_TRABALHADOR WHERE idEvento = '" &
                                                                      oDoc.DocumentElement.FirstChild.Attributes("Id").Value & "'").Fields(0).Value)
                ' the worker's dependants (the grid's first row): his son, IRRF and family-allowance dependant
                Dim sDep As String = ""
                ' The dependants screen opens as a modal dialog; this handler copies columns 2, 5
                ' and 6 of row 1, the first data row, before closing it.
                d.Dialogo = Sub(x As Form)
                                Dim g As VBLibrary.VB6MSFlexGrid = CType(x.Controls.Find("grCot", True)(0), VBLibrary.VB6MSFlexGrid)
                                sDep = g.TextMatrix(1, 2) & "|" & g.TextMatrix(1, 5) & "|" & g.TextMatrix(1, 6)
                                x.Close()
                            End Sub
                ' Row 1 of the header grid has to be selected so that the dependants button acts
                ' on this worker.
                CType(f.Controls.Find("GridHeader", True)(0), VBLibrary.VB6MSFlexGrid).Row = 1   ' the worker's row chosen
                TabelasESocialTests.Clica(f, "cmdDependentes")
                Assert.Equal("Lucas Martins|S|S", sDep)
            Finally
                Matricula(Nothing)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S2300_TrabalhadorSemVinculoGeraAssina()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = Abre(d, "mnueSocEventos", 2, "f77ESOS2100CadInicialVinc", "txeDataInicial", "01032026", "txeDataFinal", "31032026")
            Dim oDoc As XmlDocument = Gera(d, f, "S2300").Single()
            Assert.Equal("72025047150", Valor(oDoc, "trabalhador/cpfTrab"))
            Assert.Equal("721", Valor(oDoc, "infoTSVInicio/codCateg"))
            Assert.Equal("2026-03-16", Valor(oDoc, "infoTSVInicio/dtInicio"))
        End Using
    End Sub

    <Fact>
    Public Sub S2190_RegistroPreliminarGeraAssina()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = Abre(d, "mnueSocEventos", 0, "f77ESOS2100CadInicialVinc", "txeDataInicial", "01032026", "txeDataFinal", "31032026")
            Dim oDoc As XmlDocument = Gera(d, f, "S2190").Single()
            Assert.Equal("72015036008", Valor(oDoc, "infoRegPrelim/cpfTrab"))
            Assert.Equal("1992-07-18", Valor(oDoc, "infoRegPrelim/dtNascto"))
            Assert.Equal("2026-03-09", Valor(oDoc, "infoRegPrelim/dtAdm"))
        End Using
    End Sub

    <Fact>
    Public Sub CadastroInicial_ComVinculoGeraAssinaS2200()
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                Dim f As Form = Abre(d, "mnueSocialTipoEventosCadINI", 1, "f77ESOS2100CadInicialVinc", "txeDataReferencia", "31032026")
                Matricula("721")
                ' Initial registration can produce S2200 files for more than one worker, so the
                ' file is picked by CPF instead of with a plain Single.
                Dim oDoc As XmlDocument = Gera(d, f, "S2200").Single(Function(x) Valor(x, "trabalhador/cpfTrab") = "72015036008")
                Assert.Equal("S", Valor(oDoc, "vinculo/cadIni"))
            Finally
                Matricula(Nothing)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CadastroInicial_SemVinculoGeraAssinaS2300()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = Abre(d, "mnueSocialTipoEventosCadINI", 2, "f77ESOS2100CadInicialVinc", "txeDataReferencia", "31032026")
            Dim oDoc As XmlDocument = Gera(d, f, "S2300").Single()
            Assert.Equal("72025047150", Valor(oDoc, "trabalhador/cpfTrab"))
            Assert.Equal("S", Valor(oDoc, "infoTSVInicio/cadIni"))
        End Using
    End Sub

    <Fact>
    Public Sub CadastroInicial_SemVinculoMostraOErroQueParaAGeracao()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = Abre(d, "mnueSocialTipoEventosCadINI", 2, "f77ESOS2100CadInicialVinc", "txeDataReferencia", "31032026")
            ' the environment of the branches (branch parameter 630) saved blank: the run stops on Helena with the error shown
            Dim sParam As String = " WHERE parFilCodEmpresa = '01' AND parFilNroSequencial = 630"
            ' A blank value in branch parameter 630 makes the update stop with an error. The
            ' Finally writes '2' back, which the other facts run with.
            CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = ''" & sParam)
            Try
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                Assert.Contains(d.Mensagens, Function(m) m.StartsWith("Erro ") AndAlso m.Contains("S-2300"))
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = '2'" & sParam)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S2200_IntervaloEmDoisMeses_Recusado()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' The final date falls in the following month, so the update must refuse to run and
            ' write no generation, leaving the list empty.
            Dim f As Form = Abre(d, "mnueSocEventos", 1, "f77ESOS2100CadInicialVinc", "txeDataInicial", "01032026", "txeDataFinal", "10042026")
            TabelasESocialTests.Clica(f, "cmdAtualizacao")
            Assert.Contains(d.Mensagens, Function(m) m.Contains("devem pertencer à mesma competência"))
            Assert.Equal(0, CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox).ListCount)
        End Using
    End Sub

    <Fact>
    Public Sub S2205_S2206_S2306_AlteracoesGeraAssina()
        Using d As New Sessao("SUPERVISOR", "super123")
            Try
                ' generation without an earlier receipted event (no return of the government here): the unconditional box
                Dim f As Form = Abre(d, "mnueSocEventos", 4, "f77ESOS2205AltCadVinc", "txeDataReferencia", "31032026")
                Matricula("721")
                ' Unconditional generation is ticked because the seed has no earlier event with a
                ' government receipt for these workers.
                CType(f.Controls.Find("chkGerIncond", True)(0), VBLibrary.VB6CheckBox).Checked = True
                ' the summary counts each event's rows: S-2205 for both workers, S-2206 for Eduardo, S-2306 for Helena
                TabelasESocialTests.Clica(f, "cmdAtualizacao")
                ' A total of 4 is two S-2205 rows, one for each worker, plus one S-2206 and one
                ' S-2306.
                Assert.Contains(d.Mensagens, Function(m) m.Contains("Total Geral de Registros Processados...........: 4"))
                ' Each call ticks the option for one alteration kind; Exporta again selects the
                ' newest generation and deletes only the files of that kind.
                Dim oDocs As List(Of XmlDocument) = Exporta(d, f, 0, "S2205")
                Dim oDoc As XmlDocument = oDocs.Single(Function(x) Valor(x, "ideTrabalhador/cpfTrab") = "72015036008")
                Assert.Equal("2026-03-31", Valor(oDoc, "alteracao/dtAlteracao"))
                Assert.Equal("Marechal Deodoro", Valor(oDoc, "brasil/dscLograd"))
                ' Two S-2205 files, one for each worker, confirm that the update covered both of
                ' them.
                Assert.Equal(2, oDocs.Count)
                oDoc = Exporta(d, f, 1, "S2206").Single()
                Assert.Equal("721", Valor(oDoc, "ideVinculo/matricula"))
                Assert.Equal("3900", Valor(oDoc, "remuneracao/vrSalFx"))
                oDoc = Exporta(d, f, 2, "S2306").Single()
                Assert.Equal("72025047150", Valor(oDoc, "ideTrabSemVinculo/cpfTrab"))
                Assert.Equal("721", Valor(oDoc, "ideTrabSemVinculo/codCateg"))
            Finally
                Matricula(Nothing)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub S2205_ReferenciaAntesDoInicioDaFilial_Recusada()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' branch parameter 1: eSocial from 2024/01
            Dim f As Form = Abre(d, "mnueSocEventos", 4, "f77ESOS2205AltCadVinc", "txeDataReferencia", "15122023")
            ' The table is counted before and after the update, so a refused run is shown to have
            ' inserted no rows.
            Dim sConta As String = "SELECT COUNT(*) FROM ESO_CAD_TRABALHADOR"
            Dim nAntes As Integer = CInt(CR77LibLogin.HSIS.BDConexao.Execute(sConta).Fields(0).Value)
            TabelasESocialTests.Clica(f, "cmdAtualizacao")
            Assert.Contains("ATENÇÃO - Eventos de Alteração não podem ser gerados com data inferior a 01/01/2024!", d.Mensagens)
            Assert.Equal(nAntes, CInt(CR77LibLogin.HSIS.BDConexao.Execute(sConta).Fields(0).Value))
        End Using
    End Sub

End Class
