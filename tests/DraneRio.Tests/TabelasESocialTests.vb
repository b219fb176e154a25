' Drives the eSocial table screens through the running program and checks the signed XML they
' export. A test opens a screen from a menu array on the main window, may run SQL or a prepare
' action first, and clicks the update button so the screen writes a generation. It then selects
' the newest generation in lstLista and clicks the export button. Exporta reloads each file
' written for the event and verifies its XML signature. Modal windows raised during the update
' reach the Sessao's Dialogo hook, and message boxes pile up in its Mensagens list, which the
' assertions search.
Imports System.Diagnostics
Imports System.IO
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports DraneRio
Imports Xunit

''' <summary>
''' The eSocial table events (menu Eventos eSocial › Tabelas): each form's update writes a
''' generation of staging rows from the HR tables, and its export writes the signed XML files.
''' </summary>
<Collection("DraneRio")>
Public Class TabelasESocialTests

    ''' <summary>
    ''' Exporta looks here for the files an export writes, matching them by the event name followed
    ''' by an underscore.
    ''' </summary>
    Private Const PASTA_XML As String = "/tmp/suite-sistema/eSocial/01/XML/"
    ''' <summary>
    ''' CriaCertificado does nothing when a file already sits at this path, so whatever is there is
    ''' reused as is.
    ''' </summary>
    Private Const CERTIFICADO As String = "/tmp/suite-sistema/Certificados/esocial-teste.pfx"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this check runs before every test; after the
    ''' first run it is only a File.Exists.
    ''' </summary>
    Public Sub New()
        CriaCertificado()
    End Sub

    ' The company's A1 test certificate (branch parameter 900), made by OpenSSL as Mono reads it.
    Friend Shared Sub CriaCertificado()
        ' A file left here by an earlier run is kept, even if it is broken.
        If File.Exists(CERTIFICADO) Then Exit Sub
        Directory.CreateDirectory(Path.GetDirectoryName(CERTIFICADO))
        ' The intermediate PEM key and certificate go in a scratch temp folder, not beside the
        ' .pfx.
        Dim sPasta As String = Path.Combine(Path.GetTempPath(), "esocial-cert")
        Directory.CreateDirectory(sPasta)
        ' Two chained OpenSSL steps: a self-signed RSA 2048 certificate valid 30 days with a fixed
        ' subject and serial, then PKCS#12 packaging with SHA1/3DES encryption and a SHA1 MAC; the
        ' && stops the export when the first step fails.
        Dim sCmd As String = "cd '" & sPasta & "' && openssl req -x509 -newkey rsa:2048 -nodes -keyout k.pem -out c.pem -days 30 " &
            "-subj '/CN=EMPRESA MODELO:11222333000181' -set_serial 0x" & New String("7"c, 32) & " 2>/dev/null && " &
            "openssl pkcs12 -export -inkey k.pem -in c.pem -out '" & CERTIFICADO & "' -passout pass: " &
            "-keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1"
        ' The exit code is not read, so the assertion on the file below is the only sign that the
        ' commands failed.
        Using p = Process.Start(New ProcessStartInfo("bash", "-c """ & sCmd & """") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
        Assert.True(File.Exists(CERTIFICADO))
    End Sub

    ''' <summary>Opens item pItem of Eventos eSocial › Tabelas, updates from the seed and exports; returns the signed file.</summary>
    Friend Shared Function GeraEvento(d As Sessao, pItem As Short, pForm As String, pEvento As String, Optional pSql As String = "",
                                      Optional pMenu As String = "mnueSocTabelas", Optional pPrepara As Action(Of Form) = Nothing) As List(Of XmlDocument)
        ' The update runs first and returns the form with its newest generation selected, so the
        ' export acts on that generation.
        Return Exporta(d, Atualiza(d, pItem, pForm, pSql, pMenu, pPrepara), pEvento)
    End Function

    ''' <summary>EXPORTAÇÃO of form f (its generation selected): the signed files of event pEvento it wrote.</summary>
    Friend Shared Function Exporta(d As Sessao, f As Form, pEvento As String) As List(Of XmlDocument)
        ' Earlier files of this event are deleted so the list read after the export holds only
        ' this run's files; files of other events are left alone.
        Directory.CreateDirectory(PASTA_XML)
        For Each s As String In Directory.GetFiles(PASTA_XML, pEvento & "_*.xml")
            File.Delete(s)
        Next
        Clica(f, "cmdExportacao")
        ' Any message starting with "Erro " fails the test, and the success message must appear,
        ' with all messages joined into the failure text.
        Assert.DoesNotContain(d.Mensagens, Function(m) m.StartsWith("Erro "))
        Assert.True(d.Mensagens.Any(Function(m) m.StartsWith("Arquivos XML gerados com sucesso")), String.Join(" | ", d.Mensagens))
        Dim oDocs As New List(Of XmlDocument)
        For Each sArq As String In Directory.GetFiles(PASTA_XML, pEvento & "_*.xml")
            ' The whitespace must be kept on load, or the signed content changes and the digest no
            ' longer matches.
            Dim oDoc As New XmlDocument With {.PreserveWhitespace = True}
            oDoc.Load(sArq)
            Dim oAss As New SignedXml(oDoc)
            ' Takes the first Signature element in the XML-DSig namespace, wherever it sits in the
            ' file.
            oAss.LoadXml(CType(oDoc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(0), XmlElement))
            ' With no key given, CheckSignature uses the key in the signature's KeyInfo. It proves
            ' the file matches the embedded certificate, not that the certificate chain is valid.
            Assert.True(oAss.CheckSignature(), sArq)
            oDocs.Add(oDoc)
        Next
        ' At least one signed file must have been written, or the export counts as producing
        ' nothing.
        Assert.NotEmpty(oDocs)
        Return oDocs
    End Function

    ''' <summary>EXPORTAÇÃO of form f with the certificate file missing, so no file is signed.</summary>
    Friend Shared Sub ExportaSemCertificado(d As Sessao, f As Form)
        ' Appending a suffix points the program at a file that does not exist. The Finally
        ' restores the path so later tests in the same process sign normally.
        Dim sCertificado As String = CR77LibWS_eSocial.vCaminhoCertificado
        CR77LibWS_eSocial.vCaminhoCertificado &= ".fora"
        Try
            Clica(f, "cmdExportacao")
        Finally
            CR77LibWS_eSocial.vCaminhoCertificado = sCertificado
        End Try
        Assert.Contains(d.Mensagens, Function(m) m.StartsWith("ATENÇÃO - Não houve geração de arquivos XML!"))
    End Sub

    ''' <summary>Time of the generation selected in the form's list ("dd/mm/yyyy - hh:mm:ss - 0001").</summary>
    Friend Shared Function Hora(f As Form) As String
        ' Characters 14 to 21 of the list text are the time: "01/12/2026 - 10:15:30 - 0001" gives
        ' "10:15:30", the value HoraGeracao is compared with.
        Return Mid(CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox).Text, 14, 8)
    End Function

    ''' <summary>Opens item pItem of Eventos eSocial › Tabelas and updates from the seed; the newest generation is selected.</summary>
    Friend Shared Function Atualiza(d As Sessao, pItem As Short, pForm As String, Optional pSql As String = "",
                                    Optional pMenu As String = "mnueSocTabelas", Optional pPrepara As Action(Of Form) = Nothing) As Form
        ' These summaries are only used to enrich the failure message when the update leaves no
        ' generation.
        Dim sResumos As New List(Of String)
        ' the summary of the update (a modal window of text) is noted and closed
        d.Dialogo = Sub(x As Form)
                        ' The summary's text is the concatenation of its TextBoxes; closing the
                        ' window lets the update carry on.
                        sResumos.Add(String.Join("", x.Controls.OfType(Of TextBox)().Select(Function(t) t.Text)))
                        x.Close()
                    End Sub
        ' The hook above is set before the login, so any modal window raised during the start also
        ' goes through it.
        Dim mdi As MDIObteLorial = d.Mdi()
        ' pSql runs once the login has opened the connection, and before the screen opens, so the
        ' screen reads the changed rows.
        If pSql <> "" Then CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        Sessao.Menu(mdi, pMenu, pItem)
        ' The form is found by class name among the open forms; First throws when the menu item
        ' did not open it.
        Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = pForm)
        ' The prepare action runs before the update so the filters and dates it sets are used.
        pPrepara?.Invoke(f)
        Clica(f, "cmdAtualizacao")
        Dim lst As VBLibrary.VB6ListBox = CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox)
        ' The update must leave at least one generation in the list.
        Assert.True(lst.ListCount > 0, String.Join(" | ", d.Mensagens.Concat(sResumos)))
        ' Index 0 is the newest generation. DoEvents lets the selection handlers run before the
        ' caller reads or exports.
        lst.ListIndex = 0
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Clicks a named control anywhere in the form's control tree and pumps the message queue.
    ''' </summary>
    Friend Shared Sub Clica(f As Form, pBotao As String)
        ' the click as the user's (the button may sit on a tab page not shown)
        Dim b As Control = f.Controls.Find(pBotao, True)(0)
        ' The protected OnClick is invoked through reflection, because Button.PerformClick does
        ' nothing when the button cannot be selected.
        b.GetType().GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(b, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Text of the first element at path pCaminho ("pai/filho", local names) anywhere in the file.</summary>
    Friend Shared Function Valor(pDoc As XmlDocument, pCaminho As String) As String
        Return pDoc.SelectSingleNode("//" & String.Join("/", pCaminho.Split("/"c).Select(Function(n) "*[local-name()='" & n & "']")))?.InnerText
    End Function

    ''' <summary>
    ''' Besides the exported values, checks that the staging row is flagged S, found by the Id
    ''' attribute on the first child of the root element.
    ''' </summary>
    <Fact>
    Public Sub S1000_GeraAssinaInformacoesDoEmpregador()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDoc As XmlDocument = GeraEvento(d, 0, "f77ESOS1000TabInfEmpregador", "S1000").Single()
            Assert.Equal("99", Valor(oDoc, "classTrib"))
            Assert.Equal("2062", Valor(oDoc, "natJurid"))
            Assert.Equal("Maria Contato", Valor(oDoc, "contato/nmCtt"))
            Assert.Equal("S", CR77LibLogin.HSIS.BDConexao.Execute("SELECT Exportado FROM ESO_S1000_TAB_EMPREGADOR WHERE idEvento = '" &
                                                                  oDoc.DocumentElement.FirstChild.Attributes("Id").Value & "'").Fields(0).Value)
        End Using
    End Sub

    ''' <summary>
    ''' The export writes one file per establishment, so the test picks the one for branch 1's CNPJ.
    ''' </summary>
    <Fact>
    Public Sub S1005_GeraAssinaEstabelecimentos()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' branch 1 (CNPJ 11222333000181) by its GPS 3
            Dim oDoc As XmlDocument = GeraEvento(d, 1, "f77ESOS1005TabEstabelecimentos", "S1005").Single(Function(x) Valor(x, "ideEstab/nrInsc") = "11222333000181")
            Assert.Equal("4711302", Valor(oDoc, "cnaePrep"))
            Assert.Equal("2", Valor(oDoc, "aliqGilrat/aliqRat"))
        End Using
    End Sub

    ''' <summary>
    ''' Checks two rubrics to show that codIncCP is taken per rubric: 11 for code 101 and 31 for
    ''' code 201.
    ''' </summary>
    <Fact>
    Public Sub S1010_GeraAssinaRubricas()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDocs As List(Of XmlDocument) = GeraEvento(d, 2, "f77ESOS1010TabRubricas", "S1010")
            Dim oDoc As XmlDocument = oDocs.Single(Function(x) Valor(x, "ideRubrica/codRubr") = "101")
            Assert.Equal("Salario base", Valor(oDoc, "dscRubr"))
            Assert.Equal("1000", Valor(oDoc, "natRubr"))
            Assert.Equal("11", Valor(oDoc, "codIncCP"))
            Assert.Equal("31", Valor(oDocs.Single(Function(x) Valor(x, "ideRubrica/codRubr") = "201"), "codIncCP"))
        End Using
    End Sub

    ''' <summary>
    ''' The parameter row goes in through pSql and is deleted in Finally, so the other tests see the
    ''' default origin.
    ''' </summary>
    <Fact>
    Public Sub S1020_GeraAssinaLotacoesDosGPSDaFilial()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' global parameter 2 = 2: the lotações are the branches' GPS (1, the default, takes them from the workers)
            Try
                Dim oDoc As XmlDocument = GeraEvento(d, 3, "f77ESOS1020TabLotacoes", "S1020",
                    "INSERT INTO PARAMETRO_ESOCIAL_GLOBAL (parGloNroSequencial, parGloNomeParametro, parGloConteudoParam) VALUES (2, 'Origem da lotacao', '2')").Single(Function(x) Valor(x, "ideLotacao/codLotacao") = "3")
                Assert.Equal("01", Valor(oDoc, "tpLotacao"))
                Assert.Equal("515", Valor(oDoc, "fpasLotacao/fpas"))
            Finally
                CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_GLOBAL WHERE parGloNroSequencial = 2")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Only the ANL cargo's file is checked among the files exported.
    ''' </summary>
    <Fact>
    Public Sub S1030_GeraAssinaCargos()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDoc As XmlDocument = GeraEvento(d, 4, "f77ESOS1030TabCargos", "S1030").Single(Function(x) Valor(x, "ideCargo/codCargo") = "ANL")
            Assert.Equal("Analista", Valor(oDoc, "nmCargo"))
            Assert.Equal("252105", Valor(oDoc, "codCBO"))
        End Using
    End Sub

    ''' <summary>
    ''' A Single here also asserts that no non-public career was exported.
    ''' </summary>
    <Fact>
    Public Sub S1035_GeraAssinaCarreirasPublicas()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' only the public career (CES_CARGO.ESCargoPublico = 1)
            Dim oDoc As XmlDocument = GeraEvento(d, 5, "f77ESOS1035CarrPub", "S1035").Single()
            Assert.Equal("PRF", Valor(oDoc, "ideCarreira/codCarreira"))
            Assert.Equal("1234/2020", Valor(oDoc, "leiCarr"))
            Assert.Equal("2020-03-01", Valor(oDoc, "dtLeiCarr"))
        End Using
    End Sub

    ''' <summary>
    ''' A Single here also asserts that only one gratification is marked as a function.
    ''' </summary>
    <Fact>
    Public Sub S1040_GeraAssinaFuncoes()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' the gratifications marked as eSocial functions (GRATIF_VALOR.gvlIdFuncaoConfESocial = 1)
            Dim oDoc As XmlDocument = GeraEvento(d, 6, "f77ESOS1040TabFuncaoCC", "S1040").Single()
            Assert.Equal("G01", Valor(oDoc, "ideFuncao/codFuncao"))
            Assert.Equal("Chefe de Setor", Valor(oDoc, "dscFuncao"))
            Assert.Equal("142105", Valor(oDoc, "codCBO"))
        End Using
    End Sub

    ''' <summary>
    ''' StartsWith is used because the code written carries more than H01.
    ''' </summary>
    <Fact>
    Public Sub S1050_GeraAssinaHorarios()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' schedule H01 and its days (d009_esocial.sql)
            Dim oDoc As XmlDocument = GeraEvento(d, 7, "f77ESOS1050TabHorarios", "S1050").Single()
            Assert.StartsWith("H01", Valor(oDoc, "ideHorContratual/codHorContrat"))
            Assert.Equal("0800", Valor(oDoc, "hrEntr"))
            Assert.Equal("N", Valor(oDoc, "perHorFlexivel"))
        End Using
    End Sub

    ''' <summary>
    ''' Reads the staging table instead of exporting. 60 is the duration, and 720 = 12 × 60 and 780
    ''' = 13 × 60 are 12:00 and 13:00 in minutes.
    ''' </summary>
    <Fact>
    Public Sub S1050_IntervaloFixoAdicional_DuracaoEHorarios()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' H01's weekdays: the additional fixed break from 12:00 to 13:00 (d009_esocial.sql), its start and end kept in minutes
            Dim f As Form = Atualiza(d, 7, "f77ESOS1050TabHorarios")
            Assert.Equal("60|720|780", CStr(Painel2Tests.Sql("SELECT durIntervaloAd1 || '|' || inicioIntervaloAd1 || '|' || terminoIntervaloAd1 " &
                                                             "FROM ESO_S1050_TAB_HORARIO WHERE HoraGeracao = '" & Hora(f) & "' AND tpIntervaloAd1 = 1")))
        End Using
    End Sub

    ''' <summary>
    ''' First rather than Single, since more than one file may carry the code 0002PRD.
    ''' </summary>
    <Fact>
    Public Sub S1060_GeraAssinaAmbientesDeTrabalho()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim oDoc As XmlDocument = GeraEvento(d, 8, "f77ESOS1060AmbTrabalho", "S1060").First(Function(x) Valor(x, "ideAmbiente/codAmb") = "0002PRD")
            Assert.Equal("01.01.001", Valor(oDoc, "fatorRisco/codFatRis"))
        End Using
    End Sub

    <Fact>
    Public Sub S1070_GeraAssinaProcessos()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' d009_tabelas.sql's process, again: saving the process cadastre (CadastrosTests) replaces a branch's processes
            Dim oDocs As List(Of XmlDocument) = GeraEvento(d, 9, "f77ESOS1070TabProcessos", "S1070",
                "INSERT INTO ESO_PROCESSO_ESOCIAL (eprCodEmpresa, eprNroFilial, eprNrProcesso, eprTpProcesso, eprDtInicio, eprIndAutoriaProcJud, " &
                "eprIndMatProc, eprCodSusp, eprIndDecisao, eprDtDecisao, eprIndDeposito) VALUES ('01', 1, '12345678901234567', 1, DATE '2024-01-01', " &
                "1, 1, '1', 1, DATE '2024-02-01', 0) ON CONFLICT DO NOTHING")
            ' The last assertion checks element order: ideProcesso must be the first child of
            ' inclusao.
            Dim oDoc As XmlDocument = oDocs.Single(Function(x) Valor(x, "ideProcesso/nrProc") = "12345678901234567")
            Assert.Equal("2024-02-01", Valor(oDoc, "infoSusp/dtDecisao"))
            Assert.Equal("ideProcesso", oDoc.SelectSingleNode("//*[local-name()='inclusao']").FirstChild.LocalName)
        End Using
    End Sub

    ''' <summary>
    ''' Single also asserts that only the one port operator group is exported.
    ''' </summary>
    <Fact>
    Public Sub S1080_GeraAssinaOperadoresPortuarios()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' GPS 4 of branch 2, eSocial kind of collection 8
            Dim oDoc As XmlDocument = GeraEvento(d, 10, "f77ESOS1080TabOperPortuarios", "S1080").Single()
            Assert.Equal("33444555000172", Valor(oDoc, "cnpjOpPortuario"))
            Assert.Equal("3", Valor(oDoc, "aliqRat"))
        End Using
    End Sub

    ''' <summary>
    ''' The confirmation is answered Yes, and the delete goes through the toolbar. The generation
    ''' must then be gone from both the list and the table.
    ''' </summary>
    <Fact>
    Public Sub S1000_BarraExcluiAGeracao()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim f As Form = Atualiza(d, 0, "f77ESOS1000TabInfEmpregador")
            Dim sGeracao As String = CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox).Text
            d.Resposta = DialogResult.Yes
            CType(f.Controls.Find("CRTBAR1", True)(0), CRToolBar80.CRTBAR).CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEXCLUI)
            Application.DoEvents()
            Assert.DoesNotContain(sGeracao, CType(f.Controls.Find("lstLista", True)(0), VBLibrary.VB6ListBox).Items.Cast(Of Object).Select(Function(x) x.ToString()))
            ' Mid(…, 14, 8) extracts the generation's time, as in Hora.
            Assert.Equal(0, CInt(CR77LibLogin.HSIS.BDConexao.Execute("SELECT COUNT(*) FROM ESO_S1000_TAB_EMPREGADOR WHERE HoraGeracao = '" & Mid(sGeracao, 14, 8) & "'").Fields(0).Value))
        End Using
    End Sub

    <Fact>
    Public Sub Exportacao_SemCertificado_NaoAssinaEAvisa()
        Using d As New Sessao("SUPERVISOR", "super123")
            ' the certificate file that the main window took from branch parameter 900 is not there
            Dim ex = Record.Exception(Sub() GeraEvento(d, 0, "f77ESOS1000TabInfEmpregador", "S1000",
                                                       pPrepara:=Sub(f) CR77LibWS_eSocial.vCaminhoCertificado &= ".fora"))
            ' The exception is Exporta's own assertion failing, because no signed file or success
            ' message appears.
            Assert.NotNull(ex)
            ' the file is written, not signed; the message names the event and the signer's error 2 (no certificate)
            Assert.Contains(d.Mensagens, Function(m) m.StartsWith("ATENÇÃO - Não houve geração de arquivos XML!") AndAlso m.EndsWith(" - HASSINA 2"))
        End Using
    End Sub

End Class
