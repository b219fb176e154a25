Imports DraneRio
Imports Xunit

''' <summary>
''' Issue 33's mends of the shared library o77CRLib, driven through the main window as in
''' MDIObteLorialTests, with the rows each case adds and removes again.
''' </summary>
<Collection("DraneRio")>
Public Class Mends33RestrHorarioTests

    ''' <summary>Runs pSQL on a connection of the test's own (the program's is not open before the login).</summary>
    Private Shared Sub Executa(ByVal pSql As String)
        Dim oCnx As New ADODB.Connection
        oCnx.Open("DSN=suite")
        Try
            oCnx.Execute(pSql)
        Finally
            oCnx.Close()
        End Try
    End Sub

    ''' <summary>One tick of the main window's Timer1, as its interval raises it.</summary>
    Private Shared Sub Tique(ByVal pMdi As MDIObteLorial)
        GetType(VBLibrary.VB6Timer).GetMethod("OnTick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(pMdi.Timer1, {Nothing, EventArgs.Empty})
    End Sub

    ' Two restriction windows of the operator's profile that both begin in two minutes: the
    ' countdown to the first one only warns, and must not carry the current time into the second
    ' one, which would lock the module before its restricted hours.
    <Fact>
    Public Sub RestricaoDeHorario_DuasJanelasQueAindaNaoComecaram_NaoBloqueia()
        Dim sDia As String = CStr(Weekday(Today, FirstDayOfWeek.Sunday))
        Executa("INSERT INTO SIS_PERFIL (Codigo, Descricao, Supervisor) VALUES ('TURNO', 'Turno', 1)")
        Executa("INSERT INTO SIS_USUARIO_PERFIL (CodUsuario, CodPerfil) VALUES ('OPERADOR', 'TURNO')")
        Executa("INSERT INTO SIS_PERFIL_RESTRICAO (CodPerfil, DiaSemana, InicioRestricao, FimRestricao) VALUES " &
                "('TURNO', " & sDia & ", '2400', '2359'), ('TURNO', " & sDia & ", '2400', '2400')")
        Try
            Using d As New Sessao("OPERADOR", "oper123")
                Dim mdi As MDIObteLorial = d.Mdi()
                Executa("UPDATE SIS_PERFIL_RESTRICAO SET InicioRestricao = '" & Now.AddMinutes(2).ToString("HHmm") & "' WHERE CodPerfil = 'TURNO'")
                ' a lock would ask for the password again: a wrong one keeps it locked
                d.Senha = "errada"
                Tique(mdi)
                Assert.Equal("ATIVO", mdi.stBar_Panel3.Text)
                Assert.True(mdi.mnuArqOpc(0).Enabled)
                Assert.Equal(60000, mdi.Timer1.Interval)
            End Using
        Finally
            Executa("DELETE FROM SIS_PERFIL_RESTRICAO")
            Executa("DELETE FROM SIS_USUARIO_PERFIL WHERE CodPerfil = 'TURNO'")
            Executa("DELETE FROM SIS_PERFIL WHERE Codigo = 'TURNO'")
        End Try
    End Sub

End Class
