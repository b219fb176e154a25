' Tests the import from another database against a throwaway PostgreSQL origin that each test
' builds first. CriaOrigem recreates that database with one DB_VERSAO row, a DCN_TABELA dictionary
' naming the given tables, and any extra statements. Conecta logs in, opens the import form and
' connects it to the origin. Each test then drives the form inside a Sessao. Its Finally clears
' the DB_DSN_ variable that CriaBaseLocal set, and drops any tables the test created in the suite
' database.
Imports System.IO
Imports ElriDor
Imports Xunit

Public Class ImportacaoDeOutroBDTests

    ''' <summary>
    ''' An origin database "origemimp" (as "origem" in UtilitariosTests) with a dictionary that lists
    ''' pTabelas, then pComandos run on it.
    ''' </summary>
    Private Shared Sub CriaOrigem(pTabelas As String(), ParamArray pComandos As String())
        ' CriaBaseLocal drops the database with FORCE and creates it again, so every call starts
        ' from an empty origin.
        Sessao.CriaBaseLocal("origemimp")
        ' (dropping the database ended the pooled connections to it)
        Npgsql.NpgsqlConnection.ClearAllPools()
        Dim oOrig As New ADODB.Connection
        ' The DSN is written in upper case to match DB_DSN_ORIGEMIMP, because CriaBaseLocal
        ' upper-cases the name for the variable.
        oOrig.Open("DSN=ORIGEMIMP")
        oOrig.Execute("CREATE TABLE DB_VERSAO (dbvVersao VARCHAR(10), dbvDataGeracao DATE)")
        oOrig.Execute("INSERT INTO DB_VERSAO VALUES ('770', '2024-01-02')")
        oOrig.Execute("CREATE TABLE DCN_TABELA (tabNome VARCHAR(40) PRIMARY KEY, tabDescricao VARCHAR(60), tabObserv VARCHAR(255), tabClasse SMALLINT, tabOcorrencias INTEGER, tabTamRegistro SMALLINT, tabNomeExterno VARCHAR(12), tabTipo SMALLINT, tabFatorIndividual SMALLINT, tabDono SMALLINT, tabPodeImportar SMALLINT, tabFamiliaDados SMALLINT, tabOrdemImport SMALLINT, tabGeraChave SMALLINT)")
        For Each sTabela As String In pTabelas
            ' Each dictionary row uses the table name as both key and description; every other
            ' column gets the same fixed values. An empty pTabelas leaves the dictionary with no
            ' rows, which the empty-dictionary test relies on.
            oOrig.Execute("INSERT INTO DCN_TABELA VALUES ('" & sTabela & "', '" & sTabela & "', NULL, 1, 10, 20, NULL, 0, 1, 0, 0, 0, 0, 0)")
        Next
        ' The extra commands run in order, after the dictionary exists, so they can create and
        ' fill the origin tables that the dictionary names.
        For Each sComando As String In pComandos
            oOrig.Execute(sComando)
        Next
        oOrig.Close()
    End Sub

    ''' <summary>Login, Utilitários ▸ Importação via outro BD, and the connection to the origin pDsn.</summary>
    Friend Shared Function Conecta(s As Sessao, Optional pDsn As String = "origemimp") As IMP_ImpTabs
        ' This is registered before the connect click because that click is what shows
        ' DIC_ConexaoIndep, and Sessao answers a form only through an action already in Acoes.
        s.Acoes("DIC_ConexaoIndep") = Sub(f) Sessao.ConectaDSN(f, pDsn)
        s.Entra()
        ' DbExp70.ini is removed from the system path, with backslashes turned to slashes for the
        ' file system, before the form opens, so no earlier run's file is read.
        File.Delete(CRLibCnx.I_sSisPath.Replace("\", "/") & "DbExp70.ini")
        s.MDI.mnuToolOpc_003.PerformClick()
        Dim oImp As IMP_ImpTabs = Global.ElriDor.My.MyProject.Forms.IMP_ImpTabs
        oImp.optBDConvCnx(1).Value = True
        oImp.cmdConectaBDConv.PerformClick()
        ' The caption must show pDsn and the POSTGRESQL type; if it does not, the test stops
        ' before any import runs.
        Assert.Equal("Conectado: " & pDsn & " (POSTGRESQL)", oImp.lblConvStatus.Caption)
        Return oImp
    End Function

    <Fact>
    Public Sub ImportacaoDeOutroBD_ErroNaUltimaLinhaNaoPulaAExclusaoDaTabelaSeguinte()
        ' In the destination descr holds 10 characters, but the origin allows 40, so 'longa demais
        ' para o destino' (27 characters) is refused when copied.
        Sessao.Executa("CREATE TABLE IMPORTA_A (cod VARCHAR(2) PRIMARY KEY, descr VARCHAR(10))")
        Sessao.Executa("CREATE TABLE IMPORTA_B (cod VARCHAR(2) PRIMARY KEY, descr VARCHAR(10))")
        ' B9 exists only in the destination; its absence afterwards shows that the table was
        ' emptied before the copy.
        Sessao.Executa("INSERT INTO IMPORTA_B VALUES ('B1', 'antiga'), ('B9', 'antiga')")
        ' the last row of IMPORTA_A is too long for the destination
        CriaOrigem({"IMPORTA_A", "IMPORTA_B"},
                   "CREATE TABLE IMPORTA_A (cod VARCHAR(2), descr VARCHAR(40))",
                   "INSERT INTO IMPORTA_A VALUES ('A1', 'curta'), ('A2', 'longa demais para o destino')",
                   "CREATE TABLE IMPORTA_B (cod VARCHAR(2), descr VARCHAR(10))",
                   "INSERT INTO IMPORTA_B VALUES ('B1', 'nova')")
        Try
            Using s As New Sessao()
                Dim oImp As IMP_ImpTabs = Conecta(s)
                Assert.Equal({"IMPORTA_A", "IMPORTA_B"}, oImp.List1.Items.Cast(Of Object).Select(Function(x) x.ToString()))
                ' the refused row is reported and "Continua?" answered Yes, with the option that the code
                ' reads as "Despreza registro e continua"
                oImp.optTratErro(0).Value = True
                oImp.cmdProcessa.PerformClick()
                ' The first message is the report of the refused row; exactly one message follows
                ' it, "Continua?", which Sessao answers with its default Yes.
                Assert.Equal("Continua?", Assert.Single(s.Mensagens.Skip(1)))
                Assert.Equal("Concluído com sucesso!", oImp.lblStatus.Caption)
            End Using
            ' Only A1 arrives: the refused A2 is skipped, and the import still goes on to
            ' IMPORTA_B.
            Assert.Equal("A1 curta", Sessao.Valor("SELECT string_agg(cod || ' ' || descr, ',' ORDER BY cod) FROM IMPORTA_A"))
            ' IMPORTA_B is replaced by the origin's rows
            Assert.Equal("B1 nova", Sessao.Valor("SELECT string_agg(cod || ' ' || descr, ',' ORDER BY cod) FROM IMPORTA_B"))
        Finally
            ' Both tables are dropped even when an assertion fails, so the next run can create
            ' them again.
            Sessao.Executa("DROP TABLE IF EXISTS IMPORTA_A, IMPORTA_B")
            Environment.SetEnvironmentVariable("DB_DSN_ORIGEMIMP", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub ImportacaoDeOutroBD_FichaFinanceiraSemCompetenciasProcessa()
        ' the competence tab is enabled, but the origin has no competences to choose
        CriaOrigem({"FICHAFINANC_HEADER"},
                   "CREATE TABLE FICHAFINANC_HEADER (fihCodPessoa INTEGER, fihDataCompet INTEGER)",
                   "CREATE TABLE FICHAFINANC_DETALHE (finCodPessoa INTEGER, finDataCompet INTEGER)")
        Try
            Using s As New Sessao()
                Dim oImp As IMP_ImpTabs = Conecta(s)
                ' The tab is enabled even though the competence combo has zero entries, because
                ' both origin tables have no rows.
                Assert.True(oImp.SSTab1.TabEnabled(1))
                Assert.Equal(0, oImp.cbCompIni.ListCount)
                oImp.cmdProcessa.PerformClick()
                Assert.Equal("Concluído com sucesso!", oImp.lblStatus.Caption)
                ' No message box at all, so an empty competence list does not stop the processing.
                Assert.Empty(s.Mensagens)
            End Using
        Finally
            Environment.SetEnvironmentVariable("DB_DSN_ORIGEMIMP", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub ImportacaoDeOutroBD_DicionarioVazioDeixaAListaVisivel()
        ' DCN_TABELA exists but has no rows.
        CriaOrigem({})
        Try
            Using s As New Sessao()
                Dim oImp As IMP_ImpTabs = Conecta(s)
                Assert.Equal({"Dicionário está vazio!"}, s.Mensagens)
                ' After the warning the first list stays visible and the second stays hidden.
                Assert.True(oImp.List1.Visible)
                Assert.False(oImp.List2.Visible)
            End Using
        Finally
            Environment.SetEnvironmentVariable("DB_DSN_ORIGEMIMP", Nothing)
        End Try
    End Sub

End Class
