' Tests the dictionary's tables screen, its print dialog, and time-of-day login restrictions on
' profiles. EscolheTabela selects a grid row by the name in its first column and clicks it. Both
' print tests delete rdtbgr_o.txt from the temp folder first, close every window that is not a VB6
' form before the session is disposed, and read the file only after the session has ended. The
' restriction test adds two profiles with their links and restriction rows, and deletes them in
' Finally.
Imports System.IO
Imports System.Reflection
Imports ElriDor
Imports Xunit

Public Class TabelasERestricaoDeHorarioTests

    Private Shared Sub EscolheTabela(oTabs As DIC_Tabelas, pNome As String)
        ' The search covers rows 1 to Rows-1, skipping the header row 0. First throws if no row
        ' holds pNome.
        oTabs.grTab.Row = Enumerable.Range(1, oTabs.grTab.Rows - 1).First(Function(i) oTabs.grTab.TextMatrix(i, 0) = pNome)
        oTabs.grTab.Col = 0
        ' The click makes the form react to the newly selected row, as a user's click would.
        DicionarioTests.Clica(oTabs.grTab)
    End Sub

    <Fact>
    Public Sub Tabelas_LayOutSoParaTabelaImportavel()
        Using s As New Sessao()
            s.Entra()
            s.MDI.mnuDicOpc_000.PerformClick()
            Dim oTabs As DIC_Tabelas = Global.ElriDor.My.MyProject.Forms.DIC_Tabelas
            EscolheTabela(oTabs, "FILIAL")
            ' FILIAL enables the layout button and SIS_USUARIO disables it, while the structure
            ' button stays enabled for both.
            Assert.True(oTabs.cmdLayOut.Enabled)
            EscolheTabela(oTabs, "SIS_USUARIO")
            Assert.False(oTabs.cmdLayOut.Enabled)
            Assert.True(oTabs.cmdEstrutura.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ImpressaoDasTabelas_SemTodasSaiSoAsAtuais()
        Dim sArquivo As String = Path.Combine(Path.GetTempPath(), "rdtbgr_o.txt")
        ' The file is removed first so the assertion can only read output from this run.
        If File.Exists(sArquivo) Then File.Delete(sArquivo)
        Using s As New Sessao()
            s.Entra()
            s.MDI.mnuDicOpc_000.PerformClick()
            Dim oTabs As DIC_Tabelas = Global.ElriDor.My.MyProject.Forms.DIC_Tabelas
            ' With "all" unchecked, the selection formula is limited to tabTipo = 0, as asserted
            ' after the session.
            oTabs.chkTodas.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            Sessao.Botao(oTabs.CRTBAR1, "IMPRIME")
            Dim oImp As DIC_TabelaImprime = Global.ElriDor.My.MyProject.Forms.DIC_TabelaImprime
            ' The first print option is the default one.
            Assert.True(oImp.optOpc(0).Value)
            Sessao.Botao(oImp.CRTBAR1, "IMPRIME")
            Assert.Empty(s.Mensagens)
            ' Dispose unloads only VB6 forms, so any other window opened by printing is closed
            ' here.
            For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(j) Not TypeOf j Is VBLibrary.VB6Form).ToList()
                f.Close()
            Next
        End Using
        ' The file is read after the session ends, once every window is closed.
        Assert.Contains("Selecao: {DCN_TABELA.tabTipo} = 0", File.ReadAllLines(sArquivo))
    End Sub

    <Fact>
    Public Sub ImpressaoDasTabelas_EmAccessPassaOTipoDeDadoSelecionado()
        Dim sArquivo As String = Path.Combine(Path.GetTempPath(), "rdtbgr_o.txt")
        If File.Exists(sArquivo) Then File.Delete(sArquivo)
        Using s As New Sessao()
            s.Entra()
            s.MDI.mnuDicOpc_000.PerformClick()
            Sessao.Botao(Global.ElriDor.My.MyProject.Forms.DIC_Tabelas.CRTBAR1, "IMPRIME")
            Dim oImp As DIC_TabelaImprime = Global.ElriDor.My.MyProject.Forms.DIC_TabelaImprime
            ' BDTipo is shared program state, so it is saved here and restored in Finally whatever
            ' the print does.
            Dim iTipo As Short = CRLibCnx.HDIC.BDTipo
            CRLibCnx.HDIC.BDTipo = 0 ' a dictionary in Access
            Try
                Sessao.Botao(oImp.CRTBAR1, "IMPRIME")
            Finally
                CRLibCnx.HDIC.BDTipo = iTipo
            End Try
            For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(j) Not TypeOf j Is VBLibrary.VB6Form).ToList()
                f.Close()
            Next
        End Using
        Dim linhas As String() = File.ReadAllLines(sArquivo)
        ' With the type forced to 0, both formulas written to the file carry 0.
        Assert.Contains("Formula: TpBanco= 0", linhas)
        Assert.Contains("Formula: TpDadoSelec= 0", linhas)
    End Sub

    ''' <summary>
    ''' Two profiles of the user (the login checks the restrictions of the one marked Supervisor,
    ''' Timer1 runs for the other) restricted from a few minutes from now, in two rows that start at
    ''' the same time: the login is allowed (with the warnings), and the minute's check of the
    ''' restriction leaves the session open.
    ''' </summary>
    <Fact>
    Public Sub RestricaoDeHorario_AntesDoInicioEntraENaoBloqueia()
        ' The restriction starts three minutes from now. For example, at 10:15 both rows run from
        ' '1018' to '2359' on today's weekday. At 23:58 the start moves into the next day: that
        ' day's weekday, from '0001'.
        Dim dInicio As Date = Now.AddMinutes(3)
        For Each sPerfil As String In {"HORARIO0", "HORARIO1"}
            ' Right(sPerfil, 1) yields the Supervisor column: HORARIO0 gets 0 and HORARIO1 gets 1.
            Sessao.Executa("INSERT INTO SIS_PERFIL (Codigo, Descricao, Supervisor) VALUES ('" & sPerfil & "', 'Horário restrito', " & Right(sPerfil, 1) & ")")
            Sessao.Executa("INSERT INTO SIS_USUARIO_PERFIL (CodUsuario, CodPerfil) VALUES ('SUPERVISOR', '" & sPerfil & "')")
            ' Each profile gets two identical rows with the same start and end.
            For i As Integer = 1 To 2
                Sessao.Executa("INSERT INTO SIS_PERFIL_RESTRICAO (CodPerfil, DiaSemana, InicioRestricao, FimRestricao) VALUES ('" & sPerfil & "', " &
                               Weekday(dInicio) & ", '" & dInicio.ToString("HHmm") & "', '2359')")
            Next
        Next
        Try
            Using s As New Sessao()
                Dim bRelogin As Boolean
                ' If the minute's check reopens the internal login, the flag records it and the
                ' window is unloaded so the test can go on.
                s.Acoes("DIC_LoginInterno") = Sub(f)
                                                  bRelogin = True
                                                  VBLibrary.VB6Methods.Unload6(f)
                                              End Sub
                s.Entra()
                Assert.DoesNotContain("Acesso não permitido neste horário!", s.Mensagens)
                Assert.True(s.MDI.mnuDicion.Enabled)

                ' the check that Timer1 makes every minute
                GetType(VBLibrary.VB6Timer).GetMethod("OnTick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(s.MDI.Timer1, {Nothing, EventArgs.Empty})
                Assert.False(bRelogin)
                Assert.True(s.MDI.mnuDicion.Enabled)
                Assert.True(s.MDI.mnuArqOpc_001.Enabled)
            End Using
        Finally
            ' LIKE 'HORARIO_' matches HORARIO followed by exactly one character, covering both
            ' profiles. The child rows are deleted before SIS_PERFIL.
            Sessao.Executa("DELETE FROM SIS_PERFIL_RESTRICAO WHERE CodPerfil LIKE 'HORARIO_'")
            Sessao.Executa("DELETE FROM SIS_USUARIO_PERFIL WHERE CodPerfil LIKE 'HORARIO_'")
            Sessao.Executa("DELETE FROM SIS_PERFIL WHERE Codigo LIKE 'HORARIO_'")
        End Try
    End Sub

End Class
