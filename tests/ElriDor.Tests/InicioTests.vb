' Covers the program's start and login. Each test runs the program inside Sessao, which fills the
' login dialog with its Usuario and Senha and records every message box. The tests then check the
' menu states, the user held in CRLibCnx.HDIC and the status bar. Changes a test makes to shared
' state are undone in its Finally: one inserts a profile resource row and deletes it, and another
' removes the DirSistema registry value and writes it back.
Imports ElriDor
Imports Microsoft.Win32
Imports Xunit

Public Class InicioTests

    <Fact>
    Public Sub Login_SupervisorEntraEMenusSeguemPrivilegios()
        Using s As New Sessao()
            s.Entra()
            Assert.Empty(s.Mensagens)
            Assert.Equal("SUPERVISOR", CRLibCnx.HDIC.UsrID)
            ' SUPERVISOR logs in with user level 0.
            Assert.Equal(0, CRLibCnx.I_iUsrNivel)
            Assert.True(s.MDI.mnuDicion.Enabled)
            Assert.True(s.MDI.mnuTools.Enabled)
            Assert.True(s.MDI.mnuToolOpc_006.Enabled)
            ' The login item is disabled while a user is logged in.
            Assert.False(s.MDI.mnuArqOpc_000.Enabled)
            Assert.True(s.MDI.mnuArqOpc_003.Visible)
            Assert.Equal("SUPERVISOR", s.MDI.stBar.Panels(2).Text)

            ' Logging out reverses the state: the dictionary menu turns off, Login turns back on,
            ' and the connection is released.
            s.MDI.mnuArqOpc_001.PerformClick()
            Assert.False(s.MDI.mnuDicion.Enabled)
            Assert.True(s.MDI.mnuArqOpc_000.Enabled)
            Assert.Null(CRLibCnx.HDIC.Cnx)
        End Using
    End Sub

    <Fact>
    Public Sub Login_RecursoDoPerfilDesligaUmItemDeMenu()
        ' A privilege of '0000' on item EXCLUSOR of module 21, for the SUPERVISOR profile,
        ' disables only mnuToolOpc_006; the assertions show the sibling item and both menus stay
        ' enabled.
        Sessao.Executa("INSERT INTO SIS_PERFIL_RECURSO (CodPerfil, NroModulo, ItemID, Privilegio) VALUES ('SUPERVISOR', 21, 'EXCLUSOR', '0000')")
        Try
            Using s As New Sessao()
                s.Entra()
                Assert.False(s.MDI.mnuToolOpc_006.Enabled)
                Assert.True(s.MDI.mnuToolOpc_003.Enabled)
                Assert.True(s.MDI.mnuTools.Enabled)
                Assert.True(s.MDI.mnuDicion.Enabled)
            End Using
        Finally
            ' The row is removed by ItemID even on failure, since later logins as SUPERVISOR would
            ' otherwise lose the item.
            Sessao.Executa("DELETE FROM SIS_PERFIL_RECURSO WHERE ItemID = 'EXCLUSOR'")
        End Try
    End Sub

    <Fact>
    Public Sub Login_SenhaErradaRecusada()
        ' The login is refused and its window stays up; Sessao then leaves it through the
        ' toolbar's SAI button.
        Using s As New Sessao() With {.Senha = "errada"}
            s.Entra()
            Assert.Equal({"Usuário ou senha inválidos."}, s.Mensagens)
            Assert.False(s.MDI.mnuDicion.Enabled)
            Assert.True(s.MDI.mnuArqOpc_000.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Login_OperadorSemNivelDeSupervisorRecusado()
        ' The operator's login is refused for lack of level, and with SaiPelaJanela its window is
        ' unloaded instead of left by SAI.
        Using s As New Sessao() With {.Usuario = "OPERADOR", .Senha = "oper123", .SaiPelaJanela = True}
            s.Entra()
            Assert.Equal({"Usuário não tem privilégio para acesso ao Dicionário do Sistema!"}, s.Mensagens)
            Assert.False(s.MDI.mnuDicion.Enabled)
            Assert.True(s.MDI.mnuArqOpc_000.Enabled)
            Assert.Null(CRLibCnx.HDIC.Cnx)
        End Using
    End Sub

    <Fact>
    Public Sub Main_SemDirSistemaAvisaQueNaoEstaInstalada()
        Dim sChave As String = "SOFTWARE\Mitadex\" & VisualBasic6_Support.App6.Major & "." & VisualBasic6_Support.App6.Minor & "\Aplicativo"
        Dim sDir As String
        ' The key is opened writable. If it is absent, k is Nothing and the test fails here, so
        ' the key must already exist.
        Using k As RegistryKey = Registry.LocalMachine.OpenSubKey(sChave, True)
            sDir = CStr(k.GetValue("DirSistema"))
            k.DeleteValue("DirSistema")
        End Using
        Try
            Using s As New Sessao()
                ' MAIN is called alone, not Entra, because the start must stop before any login.
                DCMAIN.MAIN()
                Assert.Equal({"Versão 8.0 do Mitadex não está instalada!"}, s.Mensagens)
                Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) TypeOf f Is MDIDicionario)
            End Using
        Finally
            ' The saved DirSistema is written back in Finally so later tests can start the
            ' program.
            Using k As RegistryKey = Registry.LocalMachine.OpenSubKey(sChave, True)
                k.SetValue("DirSistema", sDir)
            End Using
        End Try
    End Sub

End Class
