' Tests the utilities and the conversion tools: schema generation, the single and collective
' Exclusor, import from another database, database conversion, universal import and the initial
' schema. Shared helpers seed an apprentice, person 9101, with six rows keyed on that person plus
' a TIPO_PESSOA row. A second helper adds person 9102 and a table EXC_VINCULO that references
' 9101. Contagem adds up the six rows, so a test can tell all-deleted (0) from nothing-deleted
' (6). Tests that reach other databases create them with CriaBaseLocal and clear the DB_DSN_
' variable in Finally. File dialogs are answered through Acoes("DialogForm") and EscolheArquivo.
Imports System.IO
Imports System.Reflection
Imports ElriDor
Imports Xunit

Public Class UtilitariosTests

    <Fact>
    Public Sub GeracaoDoEsquema_EscreveOScriptDoDicionario()
        ' The structure database HumDBIni77.mdb (the name the form checks) is not shipped; the dictionary it is read from comes,
        ' through the ADO stand-in, from the configured database, which holds the seeded DCN_* tables.
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "elridor_esquema")
        ' The folder is recreated empty, so the script read later can only come from this run.
        If Directory.Exists(sDir) Then Directory.Delete(sDir, True)
        Directory.CreateDirectory(sDir)
        ' A zero-byte file is enough, since only its name and path are used.
        File.WriteAllBytes(Path.Combine(sDir, "HumDBIni77.mdb"), {})

        Using s As New Sessao()
            Dim oEsq As DIC_EsquemaBD = Nothing
            ' The action reads oEsq when a dialog appears, and oEsq is assigned before the first
            ' button that opens one. A dialog titled "Abre BD MS Access" gets the .mdb path; any
            ' other dialog, which is the save dialog, gets esquema.sql.
            s.Acoes("DialogForm") = Sub(f)
                                        If f.Text = "Abre BD MS Access" Then
                                            Sessao.EscolheArquivo(oEsq.CMDialog1.OpenFileDialog, Path.Combine(sDir, "HumDBIni77.mdb"))
                                        Else
                                            Sessao.EscolheArquivo(oEsq.CMDialog1.SaveFileDialog, Path.Combine(sDir, "esquema.sql"))
                                        End If
                                    End Sub
            s.Entra()
            s.MDI.mnuToolOpc_000.PerformClick()
            oEsq = Global.ElriDor.My.MyProject.Forms.DIC_EsquemaBD
            oEsq.cmdConectaBDConv.PerformClick()
            Assert.Equal("Conectado: suite (POSTGRESQL)", oEsq.lblConvStatus.Caption)
            oEsq.cmdBuscaBDEstrutura.PerformClick()
            ' All six dictionary tables are listed, in this order.
            Assert.Equal({"DCN_RELATORIO", "EMPRESA", "FICHAFINANC_HEADER", "FILIAL", "LOTACAO", "SIS_USUARIO"}, oEsq.List1.Items.Cast(Of Object).Select(Function(x) x.ToString()))
            For i As Integer = 0 To oEsq.List1.ListCount - 1
                ' Every item is set, not only the wanted ones, so exactly EMPRESA and FILIAL end
                ' up selected.
                oEsq.List1.set_Selected(i, oEsq.List1.get_List(i) = "EMPRESA" Or oEsq.List1.get_List(i) = "FILIAL")
            Next
            oEsq.optGeracao(0).Value = True
            ' Generation writes the file chosen in the save dialog.
            oEsq.cmdGera.PerformClick()
            Assert.Empty(s.Mensagens)
        End Using

        ' The script asked for as esquema.sql is read back as esquema01.sql, with "01" added to
        ' the name.
        Dim sScript As String = File.ReadAllText(Path.Combine(sDir, "esquema01.sql"))
        ' Lines are split on CRLF, trimmed, reduced to single spaces and stripped of empty
        ' entries. The comparison therefore ignores alignment and blank lines.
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
            ' With this search path, the script's unqualified CREATE statements land in
            ' esquema_teste.
            oCnx.Execute("SET search_path TO esquema_teste")
            ' The look-ahead split keeps "CREATE " at the start of each piece. Each CREATE TABLE
            ' or CREATE INDEX then runs as its own statement, with CRLF turned into spaces.
            For Each sComando As String In System.Text.RegularExpressions.Regex.Split(sScript, "(?=CREATE )")
                If sComando.Trim() <> "" Then oCnx.Execute(sComando.Replace(vbCrLf, " "))
            Next
            Dim oRs As ADODB.Recordset = oCnx.Execute("SELECT COUNT(*) FROM information_schema.columns WHERE table_schema = 'esquema_teste'")
            ' 8 columns: four in EMPRESA and four in FILIAL.
            Assert.Equal(8L, CLng(oRs.Fields(0).Value))
            oRs = oCnx.Execute("SELECT COUNT(*) FROM pg_indexes WHERE schemaname = 'esquema_teste'")
            ' 3 indexes: the two primary keys plus IX1_EMPRESA.
            Assert.Equal(3L, CLng(oRs.Fields(0).Value))
        Finally
            ' The schema is dropped even when an assertion fails, so the next run can create it
            ' again.
            oCnx.Execute("DROP SCHEMA IF EXISTS esquema_teste CASCADE")
            oCnx.Close()
        End Try
    End Sub

    Friend Shared Sub ApagaAprendiz()
        ' Each DELETE is harmless when no row matches, so this runs both before seeding and in
        ' Finally. It also removes the notice row that an exclusion writes to EML_CONTROLE_AVISO.
        For Each sComando As String In {"DELETE FROM MATRICULA_EXTERNA WHERE mteCodPessoa = 9101", "DELETE FROM PESSOA_PESS WHERE pesCodPessoa = 9101",
                "DELETE FROM PESSOA_FISICA WHERE pfiCodPessoa = 9101", "DELETE FROM PESSOA_FUNC WHERE pfuCodPessoa = 9101",
                "DELETE FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 9101", "DELETE FROM SITUACAO_PESSOA WHERE sitCodPessoa = 9101",
                "DELETE FROM TIPO_PESSOA WHERE tppCodTipoPessoa = 'AP'", "DELETE FROM EML_CONTROLE_AVISO WHERE ecaCodPessoa = 9101"}
            Sessao.Executa(sComando)
        Next
    End Sub

    ''' <summary>
    ''' Sums one count per seeded table: 6 means each row exists, 0 means all are gone.
    ''' EML_CONTROLE_AVISO is left out because an exclusion adds a row there.
    ''' </summary>
    Private Const Contagem As String = "SELECT (SELECT COUNT(*) FROM MATRICULA_EXTERNA WHERE mteCodPessoa = 9101) + (SELECT COUNT(*) FROM PESSOA_PESS WHERE pesCodPessoa = 9101)" &
        " + (SELECT COUNT(*) FROM PESSOA_FISICA WHERE pfiCodPessoa = 9101) + (SELECT COUNT(*) FROM PESSOA_FUNC WHERE pfuCodPessoa = 9101)" &
        " + (SELECT COUNT(*) FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 9101) + (SELECT COUNT(*) FROM SITUACAO_PESSOA WHERE sitCodPessoa = 9101)"

    ''' <summary>
    ''' An apprentice of company 01, branch 1, matrícula 501 (numbered across branches: key branch 0,
    ''' as PARAMETRO_INSTALACAO 14 = '1' says), with six rows that hang on person 9101.
    ''' </summary>
    Friend Shared Sub CriaAprendiz()
        ' Leftovers from an earlier failed run are cleared first, so the inserts cannot hit
        ' existing keys.
        ApagaAprendiz()
        For Each sComando As String In {
                "INSERT INTO TIPO_PESSOA (tppCodTipoPessoa, tppDenominacao, tppTipoFisJur, tppPesFisCadastro, tppCodAgrupMatr) VALUES ('AP', 'Aprendiz', 1, 1, 'AP')",
                "INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilialChave, mteCodAgrupMatr, mteCandidato, mteNroMatrExterno, mteNomeExtenso, mteNroFilial, mteUltSituacao) VALUES (9101, '01', 0, 'AP', 0, 501, 'JOAO DA SILVA APRENDIZ', 1, '01')",
                "INSERT INTO PESSOA_PESS (pesCodPessoa, pesNomeExtenso, pesMatrExterna, pesTipoPessoa) VALUES (9101, 'JOAO DA SILVA APRENDIZ', 501, 'AP')",
                "INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiNomeMae, pfiNomePai, pfiDataNascim, pfiLocalNascim, pfiEstadoNascim) VALUES (9101, 'MARIA DA SILVA', 'JOSE DA SILVA', '2006-04-10', 'Curitiba', 'PR')",
                "INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuDtInicioContrato, pfuCodLotacao) VALUES (9101, '2024-02-01', 'ADM')",
                "INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffCodCargo) VALUES (9101, 'APR')",
                "INSERT INTO SITUACAO_PESSOA (sitCodPessoa, sitDataInicio, sitCodSituacao, sitDataFim) VALUES (9101, '2024-02-01', '01', NULL)"}
            Sessao.Executa(sComando)
        Next
        ' Checks the seed: one row in each of the six tables.
        Assert.Equal(6L, CLng(Sessao.Valor(Contagem)))
    End Sub

    ''' <summary>Login, Utilitários ▸ Exclusor on company 01, and the apprentice chosen in its list (which opens EXC_Exclusao).</summary>
    Private Shared Sub EscolheAprendiz(s As Sessao)
        EntraNaEmpresa01(s)
        s.MDI.mnuToolOpc_006.PerformClick()
        ' Answering the company selection leaves 01 in Exclusor.I_sCodEmp.
        Assert.Equal("01", Exclusor.I_sCodEmp)
        Dim oPes As EXC_PessAcesso = Global.ElriDor.My.MyProject.Forms.EXC_PessAcesso
        ' The first entry starting with "AP-" is chosen; First throws if there is none.
        oPes.cbTpPess.ListIndex = Enumerable.Range(0, oPes.cbTpPess.ListCount).First(Function(i) oPes.cbTpPess.get_List(i).StartsWith("AP-"))
        ' Tree nodes are keyed by "P" followed by the matrícula.
        Dim oNo As VBLibrary.VB6Node = oPes.LWMatr.Nodes.Item("P501")
        Assert.Equal("501 - JOAO DA SILVA APRENDIZ", oNo.Text)
        ' AfterSelect is raised through TreeView's non-public OnAfterSelect, as if the node were
        ' chosen by keyboard. Nodes.Find searches the whole tree, and Single requires exactly one
        ' node with that key.
        GetType(TreeView).GetMethod("OnAfterSelect", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oPes.LWMatr, {New TreeViewEventArgs(DirectCast(oPes.LWMatr, TreeView).Nodes.Find("P501", True).Single(), TreeViewAction.ByKeyboard)})
    End Sub

    <Fact>
    Public Sub Exclusor_ApagaAsLinhasDaPessoaEscolhida()
        CriaAprendiz()
        Try
            Using s As New Sessao()
                Dim sNome As String = ""
                ' This runs once EXC_Exclusao is shown. It captures the name, presses EXCLUI
                ' (whose confirmation Sessao answers Yes), then SAI.
                s.Acoes("EXC_Exclusao") = Sub(f)
                                              Dim oExc As EXC_Exclusao = DirectCast(f, EXC_Exclusao)
                                              sNome = oExc.lblNome.Caption
                                              Sessao.Botao(oExc.CRTBAR1, "EXCLUI")
                                              Sessao.Botao(oExc.CRTBAR1, "SAI")
                                          End Sub
                EscolheAprendiz(s)

                ' (the list of person types opens on the first one; another part's seed may leave its
                ' columns empty, which the type reader reports before the apprentice type is chosen)
                Assert.Equal("Confirma a Exclusão?", s.Mensagens.Last())
                Assert.Equal("JOAO DA SILVA APRENDIZ", sNome)
                ' The Exclusor's flag records that a deletion took place.
                Assert.True(Exclusor.E_fHouveExclusao)
            End Using
            ' All six rows of person 9101 are gone.
            Assert.Equal(0L, CLng(Sessao.Valor(Contagem)))
            ' audited, and the user of option 9/18 gets an open notice
            Assert.Equal("Dicionário - Exclusão Física -  Empresa: 01 Colaborador Tipo Pessoa: AP-Aprendiz Matr.: 501 Nome:  JOAO DA SILVA APRENDIZ",
                         Sessao.Valor("SELECT Descricao FROM SIS_TRILHA_AUDITORIA WHERE Descricao LIKE 'Dicionário - Exclusão Física%' ORDER BY DataHora DESC"))
            ' Filters to this person's notice with type 3 and situation 0, newest first.
            Assert.Equal("Exclusão de Colaborador Empresa: 01-Empresa Modelo Ltda Matrícula: 501-JOAO DA SILVA APRENDIZ(AP)",
                         Sessao.Valor("SELECT ecaTextoMens FROM EML_CONTROLE_AVISO WHERE ecaCodPessoa = 9101 AND ecaTipoAviso = 3 AND ecaSituacao = 0 ORDER BY ecaDataAviso DESC, ecaHoraAviso DESC"))
        Finally
            ApagaAprendiz()
        End Try
    End Sub

    <Fact>
    Public Sub Exclusor_NaoEDepoisSimNaMesmaJanelaApagaAPessoa()
        CriaAprendiz()
        Try
            Using s As New Sessao()
                s.Acoes("EXC_Exclusao") = Sub(f)
                                              Dim oExc As EXC_Exclusao = DirectCast(f, EXC_Exclusao)
                                              ' Botao waits while the confirmation box is open,
                                              ' and the timer answers it with the Resposta current
                                              ' at that moment. So the first EXCLUI gets No and
                                              ' the second gets Yes.
                                              s.Resposta = DialogResult.No
                                              Sessao.Botao(oExc.CRTBAR1, "EXCLUI")
                                              s.Resposta = DialogResult.Yes
                                              Sessao.Botao(oExc.CRTBAR1, "EXCLUI")
                                              Sessao.Botao(oExc.CRTBAR1, "SAI")
                                          End Sub
                EscolheAprendiz(s)
                ' the second run goes through, without "Interrompido pelo usuário!"
                Assert.Equal({"Confirma a Exclusão?", "Confirma a Exclusão?"}, s.Mensagens.Skip(s.Mensagens.Count - 2))
                Assert.True(Exclusor.E_fHouveExclusao)
            End Using
            Assert.Equal(0L, CLng(Sessao.Valor(Contagem)))
        Finally
            ApagaAprendiz()
        End Try
    End Sub

    ''' <summary>
    ''' A second apprentice, matrícula 502 (person 9102), and a table of another module that still
    ''' points at the first one, so that the DELETE of 9101's PESSOA_PESS row is refused.
    ''' </summary>
    Private Shared Sub CriaSegundoAprendizEVinculo()
        For Each sComando As String In {
                "INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilialChave, mteCodAgrupMatr, mteCandidato, mteNroMatrExterno, mteNomeExtenso, mteNroFilial, mteUltSituacao) VALUES (9102, '01', 0, 'AP', 0, 502, 'PEDRO APRENDIZ', 1, '01')",
                "INSERT INTO PESSOA_PESS (pesCodPessoa, pesNomeExtenso, pesMatrExterna, pesTipoPessoa) VALUES (9102, 'PEDRO APRENDIZ', 502, 'AP')",
                "CREATE TABLE EXC_VINCULO (vinCodPessoa INTEGER REFERENCES PESSOA_PESS (pesCodPessoa))",
                "INSERT INTO EXC_VINCULO VALUES (9101)"}
            Sessao.Executa(sComando)
        Next
    End Sub

    ''' <summary>Login, with company 01 as the answer to the Exclusor's company selection.</summary>
    Friend Shared Sub EntraNaEmpresa01(s As Sessao)
        s.Acoes("EXC_SelEmpresa") = Sub(f)
                                        Dim oSel As EXC_SelEmpresa = DirectCast(f, EXC_SelEmpresa)
                                        oSel.CREMP1.CR_CodEmpresa = "01"
                                        oSel.cmdOK.PerformClick()
                                    End Sub
        s.Entra()
    End Sub

    Private Shared Sub ApagaSegundoAprendizEVinculo()
        ' EXC_VINCULO is dropped first; with its reference gone, the later ApagaAprendiz can
        ' delete 9101's rows.
        For Each sComando As String In {"DROP TABLE IF EXISTS EXC_VINCULO", "DELETE FROM MATRICULA_EXTERNA WHERE mteCodPessoa = 9102", "DELETE FROM PESSOA_PESS WHERE pesCodPessoa = 9102"}
            Sessao.Executa(sComando)
        Next
    End Sub

    <Fact>
    Public Sub Exclusor_UmDeleteRecusadoDesfazAExclusaoDaPessoa()
        CriaAprendiz()
        CriaSegundoAprendizEVinculo()
        Try
            Using s As New Sessao()
                s.Acoes("EXC_Exclusao") = Sub(f)
                                              Sessao.Botao(DirectCast(f, EXC_Exclusao).CRTBAR1, "EXCLUI")
                                              Sessao.Botao(DirectCast(f, EXC_Exclusao).CRTBAR1, "SAI")
                                          End Sub
                EscolheAprendiz(s)
                ' The last message carries the foreign-key violation code.
                Assert.Contains("23503", s.Mensagens.Last())
                ' After the refused delete, the deletion flag stays False.
                Assert.False(Exclusor.E_fHouveExclusao)
            End Using
            ' none of the rows that were deleted before the refused one are gone
            Assert.Equal(6L, CLng(Sessao.Valor(Contagem)))
        Finally
            ApagaSegundoAprendizEVinculo()
            ApagaAprendiz()
        End Try
    End Sub

    <Fact>
    Public Sub ExclusorColetivo_UmDeleteRecusadoDesfazSoAExclusaoDaquelaPessoa()
        CriaAprendiz()
        CriaSegundoAprendizEVinculo()
        Try
            Using s As New Sessao()
                EntraNaEmpresa01(s)
                s.MDI.mnuToolOpc_007.PerformClick()
                Dim oCol As EXC_PessAcessoColet = Global.ElriDor.My.MyProject.Forms.EXC_PessAcessoColet
                oCol.cbTpPess.ListIndex = Enumerable.Range(0, oCol.cbTpPess.ListCount).First(Function(i) oCol.cbTpPess.get_List(i).StartsWith("AP-"))
                ' Both apprentices, 501 and 502, are listed.
                Assert.Equal(2, oCol.lstPessoa.ListCount)
                oCol.lstPessoa.set_Selected(0, True)
                oCol.lstPessoa.set_Selected(1, True)
                Sessao.Botao(oCol.CRTBAR1, "EXCLUI")
                ' The collective run reports the refusal for 9101.
                Assert.Contains("23503", s.Mensagens.Last())
            End Using
            Assert.Equal(6L, CLng(Sessao.Valor(Contagem)))
            ' the next person chosen is still deleted
            Assert.Equal(0L, CLng(Sessao.Valor("SELECT COUNT(*) FROM PESSOA_PESS WHERE pesCodPessoa = 9102")))
        Finally
            ApagaSegundoAprendizEVinculo()
            ApagaAprendiz()
        End Try
    End Sub

    <Fact>
    Public Sub Exclusor_MatriculaForaDoBlocoTrazOBlocoQueComecaNela()
        CriaAprendiz()
        CriaSegundoAprendizEVinculo()
        Try
            Using s As New Sessao()
                EntraNaEmpresa01(s)
                s.MDI.mnuToolOpc_006.PerformClick()
                Dim oPes As EXC_PessAcesso = Global.ElriDor.My.MyProject.Forms.EXC_PessAcesso
                oPes.cbTpPess.ListIndex = Enumerable.Range(0, oPes.cbTpPess.ListCount).First(Function(i) oPes.cbTpPess.get_List(i).StartsWith("AP-"))
                ' blocks of one: the first one, in name order, holds 501 only
                oPes.txQuantos.Text = "1"
                ' Switching to tab 1 before the search loads one block of the given size.
                oPes.SSTab1.Tab = 1
                oPes.cmdBusca.PerformClick()
                ' After the search, the tree holds two nodes.
                Assert.Equal(2, oPes.LWMatr.Nodes.Count)
                oPes.txMatric.Text = "502"
                ' Yes to the first offer of a new block, No to any further one
                Dim iOfertas As Integer = 0
                ' Acoes is checked before Sessao's default message-box handling. While this is
                ' registered, boxes are answered here and are not added to Mensagens.
                s.Acoes("MessageBoxForm") = Sub(f)
                                                iOfertas += 1
                                                f.DialogResult = If(iOfertas = 1, DialogResult.Yes, DialogResult.No)
                                                f.Close()
                                            End Sub
                oPes.cmdProcura.PerformClick()
                ' Removed so that later boxes are again recorded and answered with Resposta.
                s.Acoes.Remove("MessageBoxForm")
                Assert.Equal(1, iOfertas)
                ' Accepting the offer loads the block that starts at 502 and selects that
                ' matrícula.
                Assert.Equal("502 - PEDRO APRENDIZ", oPes.LWMatr.SelectedItem.Text)
                Assert.Equal("502", oPes.txMatric.Text)
            End Using
        Finally
            ApagaSegundoAprendizEVinculo()
            ApagaAprendiz()
        End Try
    End Sub

    <Fact>
    Public Sub ExclusorColetivo_ProcuraAchaAMatriculaForaDoBloco()
        CriaAprendiz()
        CriaSegundoAprendizEVinculo()
        Try
            Using s As New Sessao()
                EntraNaEmpresa01(s)
                s.MDI.mnuToolOpc_007.PerformClick()
                Dim oCol As EXC_PessAcessoColet = Global.ElriDor.My.MyProject.Forms.EXC_PessAcessoColet
                oCol.cbTpPess.ListIndex = Enumerable.Range(0, oCol.cbTpPess.ListCount).First(Function(i) oCol.cbTpPess.get_List(i).StartsWith("AP-"))
                ' blocks of one: the first one holds 501 only
                oCol.txQuantos.Text = "1"
                oCol.SSTab1.Tab = 1
                oCol.cmdBusca.PerformClick()
                ' One block of size one lists only 501.
                Assert.Equal(1, oCol.lstPessoa.ListCount)
                oCol.txMatric.Text = "502"
                ' Yes to the first offer of a new block, No to any further one
                Dim iOfertas As Integer = 0
                s.Acoes("MessageBoxForm") = Sub(f)
                                                iOfertas += 1
                                                f.DialogResult = If(iOfertas = 1, DialogResult.Yes, DialogResult.No)
                                                f.Close()
                                            End Sub
                oCol.cmdProcura.PerformClick()
                s.Acoes.Remove("MessageBoxForm")
                Assert.Equal(1, iOfertas)
                Assert.Equal("PEDRO APRENDIZ", oCol.txNome.Text)
                ' The chosen person is recorded as 9102.
                Assert.Equal(9102, Exclusor.E_colCodPessoa)
            End Using
        Finally
            ApagaSegundoAprendizEVinculo()
            ApagaAprendiz()
        End Try
    End Sub

    <Fact>
    Public Sub ImportacaoDeOutroBD_CopiaAsTabelasMarcadas()
        ' The origin is a second database of the local server, reached through its ODBC data source
        ' "origem" (HKLM\SOFTWARE\ODBC\ODBC.INI), which the ADO stand-in maps by DB_DSN_ORIGEM.
        Sessao.CriaBaseLocal("origem")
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

        Try
            Using s As New Sessao()
                Dim oImp As IMP_ImpTabs = ImportacaoDeOutroBDTests.Conecta(s, "origem")
                Assert.Equal({"DCN_RELATORIO"}, oImp.List1.Items.Cast(Of Object).Select(Function(x) x.ToString()))
                ' The only listed table comes selected, so processing needs no further choice.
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
            ' The table is emptied and four fixed rows are written back, restoring it for later
            ' tests whatever the import left.
            Sessao.Executa("DELETE FROM DCN_RELATORIO")
            Sessao.Executa("INSERT INTO DCN_RELATORIO (relCodigo, relTipo, relDescricao) VALUES ('RDTBGR', 'G', 'Tabelas do dicionário'), ('RDESTR', 'G', 'Estrutura das tabelas'), ('RDINDC', 'G', 'Índices das tabelas'), ('RDLAYT', 'G', 'Layout de importação')")
            Environment.SetEnvironmentVariable("DB_DSN_ORIGEM", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub ConverteBD_AplicaOServicePackECopiaODicionario()
        ' A database without version (no DB_VERSAO) as the target; the structure database is read,
        ' through the ADO stand-in, from the configured database, which has no reference tables: the
        ' conversion stops at the first of them (CARACTERISTICA_HEADER), which only HumDBIni77.mdb has.
        Sessao.CriaBaseLocal("destino")
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "elridor_conversao")
        Directory.CreateDirectory(sDir)
        File.WriteAllBytes(Path.Combine(sDir, "HumDBIni77.mdb"), {})
        Try
            Using s As New Sessao()
                Dim oConv As DIC_ConvBD = Nothing
                ' Two actions answer the program's dialogs: the connection dialog is pointed at
                ' "destino", and the file dialog gets the .mdb path. oConv is assigned before the
                ' click that opens the file dialog.
                s.Acoes("DIC_ConexaoIndep") = Sub(f) Sessao.ConectaDSN(f, "destino")
                s.Acoes("DialogForm") = Sub(f) Sessao.EscolheArquivo(oConv.CMDialog1.OpenFileDialog, Path.Combine(sDir, "HumDBIni77.mdb"))
                ' MAIN is called without the login step of Entra; the conversion is reached from
                ' the logged-out window.
                DCMAIN.MAIN()
                s.MDI.mnuArqOpc_005.PerformClick()
                oConv = Global.ElriDor.My.MyProject.Forms.DIC_ConvBD
                oConv.optBDConvCnx(1).Value = True
                oConv.cmdConectaBDConv.PerformClick()
                Assert.Equal("Conectado: destino (POSTGRESQL)", oConv.lblConvStatus.Caption)
                ' The target has no DB_VERSAO, so the version caption stays empty.
                Assert.Equal("", oConv.lblBDVersao.Caption)
                oConv.cmdBuscaBDEstrutura.PerformClick()
                oConv.cmdConverte.PerformClick()
                Assert.Equal("Interrompido por erro!", oConv.stBar.Panels(1).Text)
                ' Exactly one message, naming the table in lower case, the form PostgreSQL uses
                ' for unquoted names.
                Assert.Contains("caracteristica_header", Assert.Single(s.Mensagens))
            End Using
            Dim oDest As New ADODB.Connection
            oDest.Open("DSN=destino")
            ' The interrupted conversion has already written the version, 7 dictionary tables and
            ' 22 fields to the target.
            Assert.Equal("770", oDest.Execute("SELECT MAX(dbvVersao) FROM DB_VERSAO").Fields(0).Value)
            Assert.Equal(7L, CLng(oDest.Execute("SELECT COUNT(*) FROM DCN_TABELA").Fields(0).Value))
            Assert.Equal(22L, CLng(oDest.Execute("SELECT COUNT(*) FROM DCN_CAMPO").Fields(0).Value))
            oDest.Close()
        Finally
            Environment.SetEnvironmentVariable("DB_DSN_DESTINO", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub ImportacaoUniversal_GravaAsLinhasDoArquivoDaTabela()
        ' The menu item is hidden in the main window; the form is the program's own.
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "elridor_importacao")
        Directory.CreateDirectory(sDir)
        ' The lines are fixed-width; the third repeats key 01 FIN with another name, so it tests
        ' updating an existing key.
        File.WriteAllLines(Path.Combine(sDir, "LOTACAO.TXT"), {
            "01 FIN       Financeiro                              0",
            "01 JUR       Juridico                                1",
            "01 FIN       Financeiro (repetida)                   0"})
        ' Deleting both keys first makes the first import's writes depend only on the file.
        Sessao.Executa("DELETE FROM LOTACAO WHERE lotCodlotacao IN ('FIN', 'JUR')")
        Try
            Using s As New Sessao()
                Dim sLog As String = ""
                ' The log window's text is kept for the second run's assertion, and the window is
                ' unloaded so the import can finish.
                s.Acoes("EXP_LogProcesso") = Sub(f)
                                                 sLog = DirectCast(f, EXP_LogProcesso).txMsg.Text
                                                 VBLibrary.VB6Methods.Unload6(f)
                                             End Sub
                s.Entra()
                Dim oImp As IMP_ImportColetiva = Global.ElriDor.My.MyProject.Forms.IMP_ImportColetiva
                oImp.Show()
                oImp.cbEmpresa.ListIndex = 0
                oImp.cbFamilia.ListIndex = 0
                ' The list order is not fixed, so both sides are compared sorted.
                Assert.Equal({"EMPRESA", "FILIAL", "LOTACAO"}, oImp.List1.Items.Cast(Of Object).Select(Function(x) x.ToString()).OrderBy(Function(x) x))
                For i As Integer = 0 To oImp.List1.ListCount - 1
                    oImp.List1.Selected(i) = (oImp.List1.get_List(i) = "LOTACAO")
                Next
                oImp.txDiretorio.Text = sDir
                ' "Atualiza dados Pré-Existentes" (checked): the repeated key updates the row
                oImp.cmdImporta.PerformClick()
                Assert.Equal({"Importação concluída."}, s.Mensagens)
                ' 3 rows written: FIN and JUR inserted, then FIN updated by the third line.
                Assert.Equal("3", oImp.lblRegGravados.Caption)
                Assert.Equal("Financeiro (repetida)", Sessao.Valor("SELECT lotDenominacao FROM LOTACAO WHERE lotCodEmpresa = '01' AND lotCodlotacao = 'FIN'"))
                ' JUR's last column, 1, lands in lotHabilitado.
                Assert.Equal(1, CInt(Sessao.Valor("SELECT lotHabilitado FROM LOTACAO WHERE lotCodEmpresa = '01' AND lotCodlotacao = 'JUR'")))

                ' unchecked: existing keys are refused, and the log says which lines
                oImp.chkAtu.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
                oImp.cmdImporta.PerformClick()
                Assert.Equal("0", oImp.lblRegGravados.Caption)
                Assert.Equal({"1 - Registro já Existente", "2 - Registro já Existente", "3 - Registro já Existente", "LOTACAO - Lidos: 3  Gravados: 0"},
                             sLog.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
            End Using
        Finally
            Sessao.Executa("DELETE FROM LOTACAO WHERE lotCodlotacao IN ('FIN', 'JUR')")
        End Try
    End Sub

    <Fact>
    Public Sub GeraEsquemaInicial_CriaAsTabelasNumBancoVazio()
        ' The target starts as an empty database.
        Sessao.CriaBaseLocal("inicial")
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "elridor_inicial")
        Directory.CreateDirectory(sDir)
        File.WriteAllBytes(Path.Combine(sDir, "HumDBIni77.mdb"), {})
        Try
            Using s As New Sessao()
                Dim oEsq As DIC_EsquemaBD = Nothing
                s.Acoes("DIC_ConexaoIndep") = Sub(f) Sessao.ConectaDSN(f, "inicial")
                s.Acoes("DialogForm") = Sub(f) Sessao.EscolheArquivo(oEsq.CMDialog1.OpenFileDialog, Path.Combine(sDir, "HumDBIni77.mdb"))
                DCMAIN.MAIN()
                s.MDI.mnuArqOpc_006.PerformClick()
                oEsq = Global.ElriDor.My.MyProject.Forms.DIC_EsquemaBD
                oEsq.optBDConvCnx(1).Value = True
                oEsq.cmdConectaBDConv.PerformClick()
                oEsq.cmdBuscaBDEstrutura.PerformClick()
                ' All listed tables are marked for generation.
                oEsq.cmdMarca.PerformClick()
                ' "Direto no BD" is the default: the DDL runs on the empty target
                oEsq.cmdGera.PerformClick()
                Assert.Empty(s.Mensagens)
            End Using
            Dim oDest As New ADODB.Connection
            oDest.Open("DSN=inicial")
            ' Each of the six dictionary tables is created; PostgreSQL reports their names in
            ' lower case.
            Assert.Equal("dcn_relatorio,empresa,fichafinanc_header,filial,lotacao,sis_usuario",
                         oDest.Execute("SELECT string_agg(table_name, ',' ORDER BY table_name) FROM information_schema.tables WHERE table_schema = 'public'").Fields(0).Value)
            ' key columns are NOT NULL; LONGO is INTEGER and DOUBLE NUMERIC(18,6) on PostgreSQL
            Assert.Equal("ffhcodpessoa integer NO,ffhcompetencia integer NO,ffhvalorliquido numeric YES",
                         oDest.Execute("SELECT string_agg(column_name || ' ' || data_type || ' ' || is_nullable, ',' ORDER BY ordinal_position) FROM information_schema.columns WHERE table_name = 'fichafinanc_header'").Fields(0).Value)
            oDest.Close()
        Finally
            Environment.SetEnvironmentVariable("DB_DSN_INICIAL", Nothing)
        End Try
    End Sub

End Class
