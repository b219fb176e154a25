Imports System.IO
Imports Microsoft.Win32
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
        If CLng(Sessao.Valor(sContagem)) = 0 Then
            ' an earlier run deleted the seeded apprentice (db/elridor.sql): the same rows again
            For Each sComando As String In {
                    "INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilialChave, mteCodAgrupMatr, mteCandidato, mteNroMatrExterno, mteNomeExtenso, mteNroFilial, mteUltSituacao) VALUES (9101, '01', 0, 'AP', 0, 501, 'JOAO DA SILVA APRENDIZ', 1, '01')",
                    "INSERT INTO PESSOA_PESS (pesCodPessoa, pesNomeExtenso, pesMatrExterna, pesTipoPessoa) VALUES (9101, 'JOAO DA SILVA APRENDIZ', 501, 'AP')",
                    "INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiNomeMae, pfiNomePai, pfiDataNascim, pfiLocalNascim, pfiEstadoNascim) VALUES (9101, 'MARIA DA SILVA', 'JOSE DA SILVA', '2006-04-10', 'Curitiba', 'PR')",
                    "INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuDtInicioContrato, pfuCodLotacao) VALUES (9101, '2024-02-01', 'ADM')",
                    "INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffCodCargo) VALUES (9101, 'APR')",
                    "INSERT INTO SITUACAO_PESSOA (sitCodPessoa, sitDataInicio, sitCodSituacao, sitDataFim) VALUES (9101, '2024-02-01', '01', NULL)"}
                Sessao.Executa(sComando)
            Next
        End If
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

    <Fact>
    Public Sub ImportacaoDeOutroBD_CopiaAsTabelasMarcadas()
        ' The origin is a second database of the local server, reached through its ODBC data source
        ' "origem" (HKLM\SOFTWARE\ODBC\ODBC.INI), which the ADO stand-in maps by DB_DSN_ORIGEM.
        Dim oPrincipal As New Npgsql.NpgsqlConnectionStringBuilder(Sessao.CadeiaPostgres())
        Dim sOrigem As String = oPrincipal.Database & "_origem"
        Using oSu As New Npgsql.NpgsqlConnection(New Npgsql.NpgsqlConnectionStringBuilder(oPrincipal.ConnectionString) With {.Username = "postgres", .Database = "postgres", .Password = ""}.ConnectionString)
            oSu.Open()
            For Each sComando As String In {"DROP DATABASE IF EXISTS " & sOrigem & " WITH (FORCE)", "CREATE DATABASE " & sOrigem & " OWNER " & oPrincipal.Username}
                Using oCmd As New Npgsql.NpgsqlCommand(sComando, oSu)
                    oCmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Environment.SetEnvironmentVariable("DB_DSN_ORIGEM", sOrigem)
        Dim oOrig As New ADODB.Connection
        oOrig.Open("DSN=ORIGEM")
        For Each sComando As String In {
                "CREATE TABLE DB_VERSAO (dbvVersao VARCHAR(10), dbvDataGeracao DATE)",
                "INSERT INTO DB_VERSAO VALUES ('770', '2024-01-02')",
                "CREATE TABLE DCN_TABELA (tabNome VARCHAR(40) PRIMARY KEY, tabDescricao VARCHAR(60), tabObserv VARCHAR(255), tabClasse SMALLINT, tabOcorrencias INTEGER, tabTamRegistro SMALLINT, tabNomeExterno VARCHAR(12), tabTipo SMALLINT, tabFatorIndividual SMALLINT, tabDono SMALLINT, tabPodeImportar SMALLINT, tabFamiliaDados SMALLINT, tabOrdemImport SMALLINT, tabGeraChave SMALLINT)",
                "INSERT INTO DCN_TABELA VALUES ('DCN_RELATORIO', 'Lista de relatórios', NULL, 5, 40, 90, NULL, 0, 1, 0, 0, 0, 0, 0)",
                "CREATE TABLE DCN_RELATORIO (relCodigo VARCHAR(6) PRIMARY KEY, relTipo VARCHAR(1), relDescricao VARCHAR(50))",
                "INSERT INTO DCN_RELATORIO VALUES ('RFOLHA', 'G', 'Folha de pagamento'), ('RDTBGR', 'G', 'Tabelas (origem)')"}
            oOrig.Execute(sComando)
        Next
        oOrig.Close()
        Registry.LocalMachine.CreateSubKey("SOFTWARE\ODBC\ODBC.INI\origem").Dispose()

        Try
            Using s As New Sessao()
                s.Acoes("DIC_ConexaoIndep") = Sub(f)
                                                  Dim oCnx As DIC_ConexaoIndep = DirectCast(f, DIC_ConexaoIndep)
                                                  oCnx.cbBanco.ListIndex = 3
                                                  oCnx.cbDSN.ListIndex = Enumerable.Range(0, oCnx.cbDSN.ListCount).First(Function(i) oCnx.cbDSN.get_List(i) = "origem")
                                                  oCnx.txUserID.Text = oPrincipal.Username
                                                  oCnx.txUserPWD.Text = oPrincipal.Password
                                                  oCnx.cmdAbreBD.PerformClick()
                                              End Sub
                s.Entra()
                File.Delete(CRLibCnx.I_sSisPath.Replace("\", "/") & "DbExp70.ini")
                s.MDI.mnuToolOpc_003.PerformClick()
                Dim oImp As IMP_ImpTabs = Global.ElriDor.My.MyProject.Forms.IMP_ImpTabs
                oImp.optBDConvCnx(1).Value = True
                oImp.cmdConectaBDConv.PerformClick()
                Assert.Equal("Conectado: origem (POSTGRESQL)", oImp.lblConvStatus.Caption)
                Assert.Equal({"DCN_RELATORIO"}, oImp.List1.Items.Cast(Of Object).Select(Function(x) x.ToString()))
                Assert.True(oImp.List1.get_Selected(0))
                oImp.cmdProcessa.PerformClick()
                Assert.Equal("Concluído com sucesso!", oImp.lblStatus.Caption)
                Assert.Empty(s.Mensagens)
            End Using
            ' the destination table now holds the origin's rows, and only them
            Assert.Equal(2L, CLng(Sessao.Valor("SELECT COUNT(*) FROM DCN_RELATORIO")))
            Assert.Equal("Folha de pagamento", Sessao.Valor("SELECT relDescricao FROM DCN_RELATORIO WHERE relCodigo = 'RFOLHA'"))
            Assert.Equal("Tabelas (origem)", Sessao.Valor("SELECT relDescricao FROM DCN_RELATORIO WHERE relCodigo = 'RDTBGR'"))
        Finally
            Sessao.Executa("DELETE FROM DCN_RELATORIO")
            Sessao.Executa("INSERT INTO DCN_RELATORIO (relCodigo, relTipo, relDescricao) VALUES ('RDTBGR', 'G', 'Tabelas do dicionário'), ('RDESTR', 'G', 'Estrutura das tabelas'), ('RDINDC', 'G', 'Índices das tabelas'), ('RDLAYT', 'G', 'Layout de importação')")
            Environment.SetEnvironmentVariable("DB_DSN_ORIGEM", Nothing)
        End Try
    End Sub

End Class
