' Exercises the main MDI window: its state after loading, company selection, password change,
' locking and unlocking by menu and by the time-restriction timer, exit, options, help and tool
' buttons. Each test opens a Sessao that logs in and shows the window. It then drives menus and
' toolbar buttons through Sessao.Menu and Sessao.Botao, and answers messages, password prompts and
' dialogs through the session's Resposta, Senha and Dialogo. Results are read from the window's
' controls, from CR77LibLogin.HSIS, from the registry and from the database. Some reads use a
' separate DSN connection, because exiting the program closes its own. Tests that add rows or
' change a password undo this in Finally.
Imports DraneRio
Imports Xunit

<Collection("DraneRio")>
Public Class MDIObteLorialTests

    ''' <summary>
    ''' Reads value "Empresa" of "UltimaSelecao" under HKLM\SOFTWARE\Mitadex\ followed by the
    ''' running version. Company selection is expected to write the chosen code there.
    ''' </summary>
    Private Shared Function UltimaSelecao() As String
        Dim o As New CRRegMgr80.CRRegistry With {.CR_HKEY = CRRegMgr80.crEnumTipoHKEY.crHKLM, .CR_PermanentKey = "SOFTWARE",
                                                .CR_SubKey = "Mitadex\" & CR77LibLogin.HSIS.VERSAO}
        Return o.CR_LeValor("UltimaSelecao", "Empresa")
    End Function

    ''' <summary>
    ''' Counts audit-trail rows with the given description, passed as a parameter. Callers compare
    ''' the count before and after an action rather than against a fixed number.
    ''' </summary>
    Private Shared Function Auditoria(ByVal pDescricao As String) As Integer
        Dim cmd As New ADODB.Command With {.ActiveConnection = CR77LibLogin.HSIS.BDConexao,
                                           .CommandText = "SELECT COUNT(*) FROM SIS_TRILHA_AUDITORIA WHERE Descricao = ?"}
        cmd.Parameters.Append(cmd.CreateParameter("Descricao", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, pDescricao))
        Return CInt(cmd.Execute().Fields(0).Value)
    End Function

    ''' <summary>Runs pSQL on a connection of the test's own (the program's may be closed); the first value, if any.</summary>
    Private Shared Function Executa(ByVal pSql As String) As String
        Dim oCnx As New ADODB.Connection
        ' Each call opens and closes its own connection on DSN "suite". It therefore still works
        ' after exit has set HSIS.BDConexao to Nothing.
        oCnx.Open("DSN=suite")
        Try
            Dim rs As ADODB.Recordset = oCnx.Execute(pSql)
            ' Returns Nothing for a statement with no result set or a query with no rows.
            ' Otherwise it returns the first field as text, where "" & turns a Null into "".
            Return If(rs.State = ADODB.ObjectStateEnum.adStateClosed OrElse rs.EOF, Nothing, "" & rs.Fields(0).Value)
        Finally
            oCnx.Close()
        End Try
    End Function

    ''' <summary>One tick of the main window's Timer1, as its interval raises it.</summary>
    Private Shared Sub Tique(ByVal pMdi As MDIObteLorial)
        ' OnTick is not public, so it is found by reflection and invoked directly; the test does
        ' not wait out the 60-second interval.
        GetType(VBLibrary.VB6Timer).GetMethod("OnTick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(pMdi.Timer1, {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Carga_EmpresasMenusToolbarStatusETimers()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' The combo lists both companies of the test database in code order, and the first one
            ' becomes active at login.
            Assert.Equal({"01 - Empresa Modelo Ltda", "09 - Comercial Segunda S.A."}, mdi.cbEmpresa.Items.Cast(Of Object).Select(Function(x) x.ToString()))
            Assert.Equal("01", CR77LibLogin.HSIS.CodEmpresa)
            ' global parameter 1 = 4: the eSocial menu is on; type-1 registrations generated (the workers' pffESMatrESocial): no warning
            Assert.True(mdi.mnueSocial.Enabled)
            Assert.Empty(d.Mensagens)
            Assert.True(mdi.mnuCadastros.Enabled)
            Assert.True(mdi.mnuArqOpc(2).Enabled)
            Assert.True(mdi.Toolbar.Buttons("EMPRESA").Enabled)
            Assert.True(mdi.Toolbar.Buttons("CAGED").Enabled)
            Assert.True(mdi.mnuOperOpc(0).Visible)
            Assert.True(mdi.mnuCadOpc_011.Visible)
            Assert.Equal("01-Empresa Modelo Ltda", mdi.stBar_Panel2.Text)
            Assert.Equal("ATIVO", mdi.stBar_Panel3.Text)
            Assert.StartsWith("Versão: ", mdi.stBar_Panel4.Text)
            ' Company 01's caption ends with the restricted-production suffix, while company 09 in
            ' the next test gets " (Produção)". The suffix therefore follows the selected company.
            Assert.EndsWith(" (Produção restrita/Homologação)", mdi.Caption)
            Assert.Equal("<lista vazia>", mdi.mnuCustomOpc(0).Caption)
            ' the empty list's item runs nothing
            Sessao.Menu(mdi, "mnuCustomOpc", 0)
            Assert.Empty(d.Mensagens)
            ' Only the main window is open, so the empty list's item opened no form.
            Assert.Equal(1, Application.OpenForms.Count)
            ' Intervals are in milliseconds: 30 s for tmrMsgXML and 60 s for Timer1, whose tick
            ' runs the time-restriction check.
            Assert.Equal(30000, mdi.tmrMsgXML.Interval)
            Assert.Equal(60000, mdi.Timer1.Interval)
        End Using
    End Sub

    <Fact>
    Public Sub SelecaoDeEmpresa_TrocaAEmpresaGravaARegistryEOTitulo()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Arquivo item 0 shows the company picker and disables Cadastros until a company is
            ' chosen.
            Sessao.Menu(mdi, "mnuArqOpc", 0)
            Assert.True(mdi.picSelEmp.Visible)
            Assert.False(mdi.mnuCadastros.Enabled)
            ' Setting SelectedIndex raises the combo's selection handler. As the following asserts
            ' show, it switches HSIS.CodEmpresa, writes the registry, updates the status bar and
            ' caption, hides the picker and re-enables Cadastros.
            mdi.cbEmpresa.SelectedIndex = 1
            Assert.Equal("09", CR77LibLogin.HSIS.CodEmpresa)
            Assert.Equal("09", UltimaSelecao())
            Assert.Equal("09-Comercial Segunda S.A.", mdi.stBar_Panel2.Text)
            Assert.EndsWith(" (Produção)", mdi.Caption)
            Assert.False(mdi.picSelEmp.Visible)
            Assert.True(mdi.mnuCadastros.Enabled)
            ' toolbar EMPRESA: back to the first company
            Sessao.Botao(mdi, "EMPRESA")
            Assert.True(mdi.picSelEmp.Visible)
            mdi.cbEmpresa.SelectedIndex = 0
            Assert.Equal("01", CR77LibLogin.HSIS.CodEmpresa)
            Assert.Equal("01", UltimaSelecao())
            Assert.EndsWith(" (Produção restrita/Homologação)", mdi.Caption)
        End Using
    End Sub

    <Fact>
    Public Sub AlteraASenha_GravaAuditoriaEANovaSenhaEntra()
        ' The outer Try spans both sessions, so the operator's password is reset to oper123 even
        ' when an assertion fails.
        Try
            Using d As New Sessao("OPERADOR", "oper123")
                Dim mdi As MDIObteLorial = d.Mdi()
                Dim nAntes As Integer = Auditoria("Troca de Senha")
                ' The Tag guard fills in and confirms the form only the first time the hook sees
                ' it; a second call for the same form does nothing.
                d.Dialogo = Sub(f)
                                If f.Tag IsNot "respondido" Then
                                    f.Tag = "respondido"
                                    f.Controls.Find("txSenhaAtual", True)(0).Text = "oper123"
                                    f.Controls.Find("txSenhaNova", True)(0).Text = "nova456"
                                    f.Controls.Find("txConfirma", True)(0).Text = "nova456"
                                    CType(f.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                                End If
                            End Sub
                Sessao.Menu(mdi, "mnuArqOpc", 2)
                Assert.Equal({"FrmTrocaSenha"}, d.Dialogos)
                ' The password change must add exactly one "Troca de Senha" audit row.
                Assert.Equal(nAntes + 1, Auditoria("Troca de Senha"))
            End Using
            ' A fresh session with the new password must reach the licence step. MsgLogin becomes
            ' the failure text if it does not.
            Using d2 As New Sessao("OPERADOR", "nova456")
                Assert.True(d2.AteLicenca(), d2.MsgLogin)
                Assert.Equal("OPERADOR", CR77LibLogin.HSIS.UsrNome)
            End Using
        Finally
            ' Runs on whatever connection HSIS holds after the sessions, with both values bound as
            ' parameters.
            Dim cmd As New ADODB.Command With {.ActiveConnection = CR77LibLogin.HSIS.BDConexao,
                                               .CommandText = "UPDATE SIS_USUARIO SET Senha = ? WHERE Codigo = ?"}
            cmd.Parameters.Append(cmd.CreateParameter("Senha", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 20, "oper123"))
            cmd.Parameters.Append(cmd.CreateParameter("Codigo", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 20, "OPERADOR"))
            cmd.Execute()
        End Try
    End Sub

    <Fact>
    Public Sub BloqueiaModulo_SoODesbloqueioPeloLoginInternoLibera()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Arquivo item 3 toggles the lock. Its caption switches between Bloqueia and
            ' Desbloqueia, and panel 3 between ATIVO and BLOQUEADO.
            Sessao.Menu(mdi, "mnuArqOpc", 3)
            Assert.Equal("BLOQUEADO", mdi.stBar_Panel3.Text)
            Assert.Equal("&Desbloqueia Módulo...", mdi.mnuArqOpc(3).Caption)
            Assert.False(mdi.mnuArqOpc(0).Enabled)
            Assert.False(mdi.Toolbar.Buttons("EMPRESA").Enabled)
            ' closing is refused while locked
            d.Mensagens.Clear()
            ' Close is cancelled while locked: the window stays visible and one message is shown.
            mdi.Close()
            Assert.True(mdi.Visible)
            Assert.Equal({"Desbloqueie o Módulo para encerrar!"}, d.Mensagens)
            ' a wrong password keeps it locked
            d.Senha = "errada"
            ' Unlocking asks for the password, which the session answers with Senha; only the
            ' right one unlocks.
            Sessao.Menu(mdi, "mnuArqOpc", 3)
            Assert.Equal("BLOQUEADO", mdi.stBar_Panel3.Text)
            d.Senha = "super123"
            Sessao.Menu(mdi, "mnuArqOpc", 3)
            Assert.Equal("ATIVO", mdi.stBar_Panel3.Text)
            Assert.Equal("&Bloqueia Módulo...", mdi.mnuArqOpc(3).Caption)
            Assert.True(mdi.mnuArqOpc(0).Enabled)
            Assert.True(mdi.Toolbar.Buttons("EMPRESA").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub RestricaoDeHorario_QueComecaNaSessaoBloqueiaEOLoginDesbloqueia()
        ' the operator's restricted profile, whose restriction today has not begun when the module starts
        Executa("INSERT INTO SIS_PERFIL (Codigo, Descricao, Supervisor) VALUES ('TURNO', 'Turno', 1)")
        Executa("INSERT INTO SIS_USUARIO_PERFIL (CodUsuario, CodPerfil) VALUES ('OPERADOR', 'TURNO')")
        ' Weekday with Sunday first numbers today 1 to 7; a Wednesday gives 4. A start of '2400'
        ' is later than any HHmm time of day, so the window has not begun at login.
        Executa("INSERT INTO SIS_PERFIL_RESTRICAO (CodPerfil, DiaSemana, InicioRestricao, FimRestricao) VALUES ('TURNO', " & Weekday(Today, FirstDayOfWeek.Sunday) & ", '2400', '2400')")
        Try
            Using d As New Sessao("OPERADOR", "oper123")
                Dim mdi As MDIObteLorial = d.Mdi()
                Assert.Equal(60000, mdi.Timer1.Interval)
                ' Widening the window to 0000-2359 after login puts the current minute inside it,
                ' so the next tick must lock.
                Executa("UPDATE SIS_PERFIL_RESTRICAO SET InicioRestricao = '0000', FimRestricao = '2359' WHERE CodPerfil = 'TURNO'")
                ' the minute's check locks; a wrong password keeps it locked, checked every second
                d.Senha = "errada"
                Tique(mdi)
                Assert.Equal("BLOQUEADO", mdi.stBar_Panel3.Text)
                Assert.False(mdi.mnuArqOpc(0).Enabled)
                ' While locked with a wrong password, Timer1 drops to 1000 ms.
                Assert.Equal(1000, mdi.Timer1.Interval)
                d.Senha = "oper123"
                Tique(mdi)
                Assert.Equal("ATIVO", mdi.stBar_Panel3.Text)
                Assert.True(mdi.mnuArqOpc(0).Enabled)
                ' The right password unlocks, and Timer1 goes back to 60000 ms.
                Assert.Equal(60000, mdi.Timer1.Interval)
            End Using
        Finally
            ' Deletes every restriction row, not only TURNO's, leaving the table empty.
            Executa("DELETE FROM SIS_PERFIL_RESTRICAO")
            Executa("DELETE FROM SIS_USUARIO_PERFIL WHERE CodPerfil = 'TURNO'")
            Executa("DELETE FROM SIS_PERFIL WHERE Codigo = 'TURNO'")
        End Try
    End Sub

    ' Two restriction windows of the operator's profile that both begin in two minutes: the
    ' countdown to the first one only warns, and must not carry the current time into the second
    ' one, which would lock the module before its restricted hours.
    <Fact>
    Public Sub RestricaoDeHorario_DuasJanelasQueAindaNaoComecaram_NaoBloqueia()
        Dim sDia As String = CStr(Weekday(Today, FirstDayOfWeek.Sunday))
        Executa("INSERT INTO SIS_PERFIL (Codigo, Descricao, Supervisor) VALUES ('TURNO', 'Turno', 1)")
        Executa("INSERT INTO SIS_USUARIO_PERFIL (CodUsuario, CodPerfil) VALUES ('OPERADOR', 'TURNO')")
        ' Two rows for today, neither begun: start '2400' with end '2359', and start '2400' with
        ' end '2400'.
        Executa("INSERT INTO SIS_PERFIL_RESTRICAO (CodPerfil, DiaSemana, InicioRestricao, FimRestricao) VALUES " &
                "('TURNO', " & sDia & ", '2400', '2359'), ('TURNO', " & sDia & ", '2400', '2400')")
        Try
            Using d As New Sessao("OPERADOR", "oper123")
                Dim mdi As MDIObteLorial = d.Mdi()
                ' Both starts move to now plus two minutes in HHmm; at 14:58 both become '1500'.
                ' The following tick therefore comes before either window.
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

    <Fact>
    Public Sub MostraTituloToolbar_AlternaAMarcaEHSIS()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' The test flips whatever state the item had, so it holds for either saved
            ' MostraTituloTBar setting.
            Dim bAntes As Boolean = mdi.mnuArqOpc(4).Checked
            Sessao.Menu(mdi, "mnuArqOpc", 4)
            Assert.Equal(Not bAntes, mdi.mnuArqOpc(4).Checked)
            Assert.Equal(Not bAntes, CR77LibLogin.HSIS.MostraTituloTBar)
        End Using
    End Sub

    <Fact>
    Public Sub Sair_PedeConfirmacaoFechaCustomizacoesEAConexaoELiberaAEstacao()
        ' Reads this station's login and logout flags as "login/logout". Since VB's True is -1,
        ' "-1/0" means seated and "0/-1" means logged out.
        Const sEstacao As String = "SELECT etbLogin || '/' || etbLogout FROM ESTACAO_TRABALHO WHERE etbCodEmpresa = '01' AND etbNroEstacao = "
        Dim iEstacao As Short
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            iEstacao = CR77LibLogin.HSIS.NroEstacao
            Assert.Equal("-1/0", Executa(sEstacao & iEstacao))
            ' ConfEncModulo = 1 makes exit ask for confirmation. The No answer keeps the window
            ' open and the Yes answer on the SAI button closes it, so the question appears twice.
            CR77LibLogin.HSIS.ConfEncModulo = 1
            d.Mensagens.Clear()
            d.Resposta = DialogResult.No
            Sessao.Menu(mdi, "mnuArqOpc", 6)
            Assert.True(mdi.Visible)
            d.Resposta = DialogResult.Yes
            ' The custom item's caption is changed so the test can see that exit resets it to
            ' "<lista vazia>".
            mdi.mnuCustomOpc(0).Caption = "Custom"
            Sessao.Botao(mdi, "SAI")
            Assert.False(mdi.Visible)
            Assert.Equal({"Confirma o encerramento do módulo?", "Confirma o encerramento do módulo?"}, d.Mensagens)
            Assert.Equal("<lista vazia>", mdi.mnuCustomOpc(0).Caption)
            Assert.Null(CR77LibLogin.HSIS.BDConexao)
            ' logged out: the station's seat is free
            Assert.Equal("", CR77LibLogin.HSIS.UsrNome)
            Assert.Equal("0/-1", Executa(sEstacao & iEstacao))
        End Using
        ' the same station starts and logs in again, taking the seat
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            ' The same station number comes back on the new login, and its flags return to seated.
            Assert.Equal(iEstacao, CR77LibLogin.HSIS.NroEstacao)
            Assert.Equal("-1/0", Executa(sEstacao & iEstacao))
        End Using
    End Sub

    <Fact>
    Public Sub Opcoes_AbreODialogoDoModulo()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Cancel closes the options dialog without saving. Its type name is "Form", so it is
            ' an instance of Form itself rather than a designed subclass.
            d.Dialogo = Sub(f) f.DialogResult = DialogResult.Cancel
            mdi.mnuOpcoes.PerformClick()
            Assert.Equal({"Form"}, d.Dialogos)
        End Using
    End Sub

    <Fact>
    Public Sub Opcoes_OSupervisorAlteraUmaOpcaoQueOModuloRecarrega()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Option 1 of module 19 starts as 'N'. The hook sets the first grid row's second cell
            ' to 'S' and returns OK.
            Executa("INSERT INTO SIS_OPCAO_MODULO (NroModulo, NroOpcao, Conteudo) VALUES (19, 1, 'N')")
            Try
                d.Dialogo = Sub(f)
                                f.Controls.OfType(Of DataGridView)().First().Rows(0).Cells(1).Value = "S"
                                f.DialogResult = DialogResult.OK
                            End Sub
                mdi.mnuOpcoes.PerformClick()
                Assert.Equal("S", Executa("SELECT Conteudo FROM SIS_OPCAO_MODULO WHERE NroModulo = 19 AND NroOpcao = 1"))
                ' After OK the module reloads its options, so ProcGfipFolhaEncerrada reflects the
                ' stored 'S' as True.
                Assert.True(L_LIB.F_Opcoes.ProcGfipFolhaEncerrada)
            Finally
                Executa("DELETE FROM SIS_OPCAO_MODULO WHERE NroModulo = 19")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Ajuda_SemHtmlHelpTerminaCalada_SobreMostraASessao()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            d.Mensagens.Clear()
            d.Dialogo = Sub(f) f.Close()
            ' hhctrl.ocx is a Windows library: the call ends in the code's own Resume Next
            Sessao.Menu(mdi, "mnuAjuOpc", 0)
            Sessao.Botao(mdi, "AJUDA")
            ' Neither help entry, from the menu or the toolbar, shows a message or a dialog.
            Assert.Empty(d.Mensagens)
            Assert.Empty(d.Dialogos)
            ' Help item 2 shows f77InfoSessao, which the hook closes at once.
            Sessao.Menu(mdi, "mnuAjuOpc", 2)
            Assert.Equal({"f77InfoSessao"}, d.Dialogos)
        End Using
    End Sub

    <Fact>
    Public Sub Calendario_DevolveAData_CalculadoraAbre()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            d.Mensagens.Clear()
            d.Dialogo = Sub(f)
                            Dim cal As MonthCalendar = f.Controls.OfType(Of MonthCalendar)().First()
                            ' The hook picks 15 March 2024 and confirms. The result comes back in
                            ' CR77Lib.I_dArgRet as dd/MM/yyyy, "15/03/2024".
                            cal.SetDate(New Date(2024, 3, 15))
                            f.DialogResult = DialogResult.OK
                        End Sub
            Sessao.Botao(mdi, "CALENDAR")
            Assert.Equal("15/03/2024", CR77Lib.I_dArgRet)
            ' calc.exe is the stand-in on the PATH of the test run: the handler ends and the wait cursor goes
            Sessao.Botao(mdi, "CALC")
            ' The default cursor shows that the CALC handler ran to its end.
            Assert.Equal(VBLibrary.VBRUN.MousePointerConstants.vbDefault, mdi.MousePointer)
        End Using
    End Sub

End Class
