Imports System.IO
Imports System.Reflection
Imports ElriDor
Imports Xunit

Public Class UtilitariosTests

    ''' <summary>Types pCaminho into the file dialog shown in pForm and presses its Open/Save button.</summary>
    Private Shared Sub EscolheArquivo(pDialogo As FileDialog, pCaminho As String)
        Dim bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        DirectCast(GetType(FileDialog).GetField("fileNameComboBox", bf).GetValue(pDialogo), Control).Text = pCaminho
        DirectCast(GetType(FileDialog).GetField("openSaveButton", bf).GetValue(pDialogo), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub GeracaoDoEsquema_EscreveOScriptDoDicionario()
        ' The structure database HumDBIni77.mdb (the name the form checks) is not shipped; the dictionary it is read from comes,
        ' through the ADO stand-in, from the configured database, which holds the seeded DCN_* tables.
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "elridor_esquema")
        If Directory.Exists(sDir) Then Directory.Delete(sDir, True)
        Directory.CreateDirectory(sDir)
        File.WriteAllBytes(Path.Combine(sDir, "HumDBIni77.mdb"), {})

        Using s As New Sessao()
            Dim oEsq As DIC_EsquemaBD = Nothing
            s.Acoes("DialogForm") = Sub(f)
                                        If f.Text = "Abre BD MS Access" Then
                                            EscolheArquivo(oEsq.CMDialog1.OpenFileDialog, Path.Combine(sDir, "HumDBIni77.mdb"))
                                        Else
                                            EscolheArquivo(oEsq.CMDialog1.SaveFileDialog, Path.Combine(sDir, "esquema.sql"))
                                        End If
                                    End Sub
            s.Entra()
            s.MDI.mnuToolOpc_000.PerformClick()
            oEsq = Global.ElriDor.My.MyProject.Forms.DIC_EsquemaBD
            oEsq.cmdConectaBDConv.PerformClick()
            Assert.Equal("Conectado: suite (POSTGRESQL)", oEsq.lblConvStatus.Caption)
            oEsq.cmdBuscaBDEstrutura.PerformClick()
            Assert.Equal({"DCN_RELATORIO", "EMPRESA", "FICHAFINANC_HEADER", "FILIAL", "SIS_USUARIO"}, oEsq.List1.Items.Cast(Of Object).Select(Function(x) x.ToString()))
            For i As Integer = 0 To oEsq.List1.ListCount - 1
                oEsq.List1.set_Selected(i, oEsq.List1.get_List(i) = "EMPRESA" Or oEsq.List1.get_List(i) = "FILIAL")
            Next
            oEsq.optGeracao(0).Value = True
            oEsq.cmdGera.PerformClick()
            Assert.Empty(s.Mensagens)
        End Using

        Dim sScript As String = File.ReadAllText(Path.Combine(sDir, "esquema01.sql"))
        Dim vLinhas As String() = sScript.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) System.Text.RegularExpressions.Regex.Replace(l.Trim(), " +", " ")).Where(Function(l) l <> "").ToArray()
        Assert.Equal({"CREATE TABLE EMPRESA", "(empCodEmpresa VARCHAR(10) NOT NULL,", "empRazaoSocial VARCHAR(60) NULL,",
                      "empNomeFantasia VARCHAR(40) NULL,", "empNroEstacoes SMALLINT NULL,", "CONSTRAINT PK_EMPRESA",
                      "PRIMARY KEY (empCodEmpresa)", ")", "CREATE INDEX IX1_EMPRESA ON EMPRESA", "(empRazaoSocial)",
                      "CREATE TABLE FILIAL", "(filCodEmpresa VARCHAR(10) NOT NULL,", "filNroFilial SMALLINT NOT NULL,",
                      "filNomeFilial VARCHAR(60) NULL,", "filEndCidade VARCHAR(40) NULL,", "CONSTRAINT PK_FILIAL",
                      "PRIMARY KEY (filCodEmpresa,filNroFilial)", ")"}, vLinhas)

        ' The statements run on PostgreSQL, in a schema of their own.
        Dim oCnx As New ADODB.Connection
        oCnx.Open("DSN=suite")
        Try
            oCnx.Execute("DROP SCHEMA IF EXISTS esquema_teste CASCADE")
            oCnx.Execute("CREATE SCHEMA esquema_teste")
            oCnx.Execute("SET search_path TO esquema_teste")
            For Each sComando As String In System.Text.RegularExpressions.Regex.Split(sScript, "(?=CREATE )")
                If sComando.Trim() <> "" Then oCnx.Execute(sComando.Replace(vbCrLf, " "))
            Next
            Dim oRs As ADODB.Recordset = oCnx.Execute("SELECT COUNT(*) FROM information_schema.columns WHERE table_schema = 'esquema_teste'")
            Assert.Equal(8L, CLng(oRs.Fields(0).Value))
            oRs = oCnx.Execute("SELECT COUNT(*) FROM pg_indexes WHERE schemaname = 'esquema_teste'")
            Assert.Equal(3L, CLng(oRs.Fields(0).Value))
        Finally
            oCnx.Execute("DROP SCHEMA IF EXISTS esquema_teste CASCADE")
            oCnx.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Exclusor_ApagaAsLinhasDaPessoaEscolhida()
        Dim sContagem As String = "SELECT (SELECT COUNT(*) FROM MATRICULA_EXTERNA WHERE mteCodPessoa = 9101) + (SELECT COUNT(*) FROM PESSOA_PESS WHERE pesCodPessoa = 9101)" &
            " + (SELECT COUNT(*) FROM PESSOA_FISICA WHERE pfiCodPessoa = 9101) + (SELECT COUNT(*) FROM PESSOA_FUNC WHERE pfuCodPessoa = 9101)" &
            " + (SELECT COUNT(*) FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 9101) + (SELECT COUNT(*) FROM SITUACAO_PESSOA WHERE sitCodPessoa = 9101)"
        Assert.Equal(6L, CLng(Sessao.Valor(sContagem)))
        Using s As New Sessao()
            Dim sNome As String = ""
            s.Acoes("EXC_SelEmpresa") = Sub(f)
                                            Dim oSel As EXC_SelEmpresa = DirectCast(f, EXC_SelEmpresa)
                                            oSel.CREMP1.CR_CodEmpresa = "01"
                                            oSel.cmdOK.PerformClick()
                                        End Sub
            s.Acoes("EXC_Exclusao") = Sub(f)
                                          Dim oExc As EXC_Exclusao = DirectCast(f, EXC_Exclusao)
                                          sNome = oExc.lblNome.Caption
                                          Sessao.Botao(oExc.CRTBAR1, "EXCLUI")
                                          Sessao.Botao(oExc.CRTBAR1, "SAI")
                                      End Sub
            s.Entra()
            s.MDI.mnuToolOpc_006.PerformClick()
            Assert.Equal("01", Exclusor.I_sCodEmp)
            Dim oPes As EXC_PessAcesso = Global.ElriDor.My.MyProject.Forms.EXC_PessAcesso
            oPes.cbTpPess.ListIndex = Enumerable.Range(0, oPes.cbTpPess.ListCount).First(Function(i) oPes.cbTpPess.get_List(i).StartsWith("AP-"))
            Dim oNo As VBLibrary.VB6Node = oPes.LWMatr.Nodes.Item("P501")
            Assert.Equal("501 - JOAO DA SILVA APRENDIZ", oNo.Text)
            GetType(TreeView).GetMethod("OnAfterSelect", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oPes.LWMatr, {New TreeViewEventArgs(DirectCast(oPes.LWMatr, TreeView).Nodes.Find("P501", True).Single(), TreeViewAction.ByKeyboard)})

            Assert.Equal("JOAO DA SILVA APRENDIZ", sNome)
            Assert.Equal({"Confirma a Exclusão?"}, s.Mensagens)
            Assert.True(Exclusor.E_fHouveExclusao)
        End Using
        Assert.Equal(0L, CLng(Sessao.Valor(sContagem)))
    End Sub

End Class
