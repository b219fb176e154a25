' Tests further cadastro windows of the main form as a user reaches them: through a menu, toolbar
' buttons, typed fields, and edit dialogs answered by the session's Dialogo callback. The rows
' these leave in the database are then checked. Valor and Clica are Friend so other test classes
' can reuse them, and CadastroDeProcessosTests does. Each test clears or restores its own rows,
' some in a Finally so the database is back as later tests expect even after a failed assertion.
Imports DraneRio
Imports Xunit

''' <summary>
''' Cadastros jobs of the main window, opened from its menus as the user opens them: the GPS
''' register, the global eSocial parameters and the S-2190 preliminary registration.
''' </summary>
<Collection("DraneRio")>
Public Class CadastrosTests

    ''' <summary>
    ''' Returns the first column of the first row as text, or Nothing when the query returns no row.
    ''' A NULL value becomes an empty string.
    ''' </summary>
    Friend Shared Function Valor(ByVal pSql As String) As String
        Dim rs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        If rs.EOF Then Return Nothing
        Return CStr(rs.Fields(0).Value & "")
    End Function

    ' Closed while the session still answers its dialogs (an edit left open asks on closing).
    Private Shared Sub Fecha(ByVal pForm As Form)
        pForm.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Presses the toolbar button, then runs DoEvents so work posted by its handler is done before
    ''' the caller's next assertion.
    ''' </summary>
    Friend Shared Sub Clica(ByVal pBarra As CRToolBar80.CRTBAR, ByVal pBotao As CRToolBar80.crEnumTBBotoes)
        pBarra.CR_ClicaBotao(pBotao)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub GRPS_IncluiSalvaAGuiaEAlteraNaTela()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Guide 77 of company 01 is deleted, so INCLUI creates it anew.
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM GPRS WHERE grpCodEmpresa = '01' AND grpCodGRPS = 77")
            Sessao.Menu(mdi, "mnuCadOpc", 0)
            Dim f As f77GRPSCadastro = Global.DraneRio.My.MyProject.Forms.f77GRPSCadastro

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            f.txCodGRPS.Text = "77"
            f.txGrpDenom.Text = "GPS Obra Centro"
            f.txCodRec.Text = "155"
            ' The second recolhimento option is chosen, and grpTipoRecolhimento is expected to be
            ' 2.
            f.opTpRecolh(1).Value = True
            f.txeCei.Text = "123456789012"
            f.txAliqSAT.Text = "2,5000"
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)

            Assert.Equal("GPS Obra Centro", Valor("SELECT grpDenominacao FROM GPRS WHERE grpCodEmpresa = '01' AND grpCodGRPS = 77"))
            ' The SAT rate was typed as 2,5000. The query strips trailing zeros and then a
            ' trailing dot, so a stored 2.5000 is read as 2.5.
            Assert.Equal("2|123456789012|2.5", Valor("SELECT grpTipoRecolhimento || '|' || grpCodCEIRecolhCEI || '|' || TRIM(TRAILING '.' FROM TRIM(TRAILING '0' FROM grpAliqSAT::text)) FROM GPRS WHERE grpCodEmpresa = '01' AND grpCodGRPS = 77"))
            ' Once saved, the code field is disabled, so the saved guide's code can no longer be
            ' edited.
            Assert.False(f.txCodGRPS.Enabled)

            ' a guide on the screen is edited in place: a change opens Salvar, which updates it
            f.txGrpDenom.Text = "GPS Obra Centro II"
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
            Assert.Equal("GPS Obra Centro II", Valor("SELECT grpDenominacao FROM GPRS WHERE grpCodEmpresa = '01' AND grpCodGRPS = 77"))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub GRPS_SemCodigoNaoSalva()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuCadOpc", 0)
            Dim f As f77GRPSCadastro = Global.DraneRio.My.MyProject.Forms.f77GRPSCadastro
            Dim sAntes As String = Valor("SELECT COUNT(*) FROM GPRS")

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            f.txGrpDenom.Text = "Sem código"
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)

            Assert.Contains("Informe o código da guia (1 a 32767)!", d.Mensagens)
            Assert.Equal(sAntes, Valor("SELECT COUNT(*) FROM GPRS"))
            ' Salvar stays enabled after the refusal, so the user can enter the code and save
            ' again.
            Assert.True(f.CRTBAR1.CR_BotaoAtivo(CRToolBar80.crEnumTBBotoes.crSALVA))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub ParametrosGlobais_IncluiPeloDialogoEVoltaALista()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Parameter 4 is removed, so the dialog inserts it rather than finding it.
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_ESOCIAL_GLOBAL WHERE parGloNroSequencial = 4")
            Sessao.Menu(mdi, "mnuCadOpcParam", 0)
            Dim f As f77ParametroGlobalESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroGlobalESocial
            ' Counts the visible edit dialogs handed to the callback. After the save only one may
            ' have appeared.
            Dim iDialogos As Integer = 0
            d.Dialogo = Sub(dlg As Form)
                            Dim e As f77ParametroGlobalESocialEdita = TryCast(dlg, f77ParametroGlobalESocialEdita)
                            If e Is Nothing OrElse Not e.Visible Then Exit Sub
                            iDialogos += 1
                            e.txNroParam.Text = "4"
                            e.txDenom.Text = "Lote com ID já enviado"
                            e.txContParam.Text = "N"
                            ' No SAI is pressed here. The single dialog counted shows that the
                            ' list came back after SALVA without the include dialog reopening.
                            e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                        End Sub

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)

            Assert.Equal("N", Valor("SELECT parGloConteudoParam FROM PARAMETRO_ESOCIAL_GLOBAL WHERE parGloNroSequencial = 4"))
            ' after the save the list is shown again; the include dialog does not come back
            Assert.Equal(1, iDialogos)
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub ParametrosGlobais_SairDaEdicaoNaoGravaConteudoInvalido()
        Const sSql As String = "SELECT parGloConteudoParam FROM PARAMETRO_ESOCIAL_GLOBAL WHERE parGloNroSequencial = 3"
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuCadOpcParam", 0)
            Dim f As f77ParametroGlobalESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroGlobalESocial
            Dim sNro As String = ""
            Try
                ' the matriculation type changed to an option that does not exist, then the dialog left
                d.Dialogo = Sub(dlg As Form)
                                Dim e As f77ParametroGlobalESocialEdita = TryCast(dlg, f77ParametroGlobalESocialEdita)
                                If e Is Nothing OrElse Not e.Visible Then Exit Sub
                                ' The number the dialog shows is kept, to prove EDITA opened
                                ' parameter 3.
                                sNro = e.txNroParam.Text
                                e.txContParam.Text = "7"
                                e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                            End Sub
                ' The grid row whose first column is 3 is clicked, so EDITA opens that parameter.
                For i As Integer = 1 To f.grCot.Rows - 1
                    If f.grCot.get_TextMatrix(i, 0) = "3" Then GpsTests.ClicaLinha(f, f.grCot, i, "grCot_Click")
                Next
                Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEDITA)

                Assert.Equal("3", sNro)
                ' The stored value is still 1, so leaving the dialog did not write the invalid 7.
                Assert.Equal("1", Valor(sSql))
            Finally
                ' Resets parameter 3 to 1 even when an assertion failed.
                CR77LibLogin.HSIS.BDConexao.Execute("UPDATE PARAMETRO_ESOCIAL_GLOBAL SET parGloConteudoParam = '1' WHERE parGloNroSequencial = 3")
            End Try
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub S2190_RegistraEEnviaGerandoOXML()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' The trailing slash is needed because the XML path checked below is built by plain
            ' concatenation.
            Dim sPasta As String = IO.Path.Combine(IO.Path.GetTempPath(), "d009_s2190_" & Guid.NewGuid().ToString("N")) & "/"
            IO.Directory.CreateDirectory(sPasta)
            ' All preliminary registrations are deleted, so the new one is row 1 of the grid.
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_REG_PRELIMINAR")
            CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = sPasta
            Sessao.Menu(mdi, "mnuCadOpc", 11)
            Dim f As f77ESORegPrelimS2190 = Global.DraneRio.My.MyProject.Forms.f77ESORegPrelimS2190

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            f.txNome.Text = "Diego Ramos"
            ' The first branch of the combo is chosen.
            f.cbFilial.ListIndex = 0
            f.txCPF.Text = "11144477735"
            f.txDtNascimento.Text = "10051990"
            f.txDtAdmissao.Text = Format(Today, "ddMMyyyy")
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
            Assert.Equal("Diego Ramos", Valor("SELECT NomeExtenso FROM ESO_REG_PRELIMINAR WHERE NroCPF = '11144477735'"))
            Assert.Equal("Diego Ramos", f.grRegPrelim.get_TextMatrix(1, 2))

            ' mark the row (a click on it) and send: the summary dialog is closed, the XML written
            d.Dialogo = Sub(dlg As Form) dlg.Close()
            f.grRegPrelim.Row = 1
            f.grRegPrelim.Col = 0
            ' The private click handler is invoked by reflection after Row and Col are set,
            ' selecting row 1 before the send.
            f.GetType().GetMethod("grRegPrelim_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing)
            f.cmdEnviaEvento.PerformClick()
            Application.DoEvents()

            ' The newest S-2190 event for the CPF, by generation date and time, gives the id from
            ' which the XML file name is built.
            Dim sId As String = Valor("SELECT idEvento FROM ESO_CAD_TRABALHADOR WHERE Evento = 'S-2190' AND cpfTrab = '11144477735' ORDER BY DataGeracao DESC, HoraGeracao DESC")
            Assert.False(String.IsNullOrEmpty(sId), String.Join(" | ", d.Mensagens))
            Assert.True(IO.File.Exists(sPasta & "S2190_" & sId & ".xml"), String.Join(" | ", d.Mensagens))
            ' Gerado becomes 1 once the registration has been sent.
            Assert.Equal("1", Valor("SELECT Gerado FROM ESO_REG_PRELIMINAR WHERE NroCPF = '11144477735'"))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub S2190_IncluiAposOCodigo32767()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_REG_PRELIMINAR")
            ' A row with code 40000, above the 32767 limit of a Short, is inserted directly.
            CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO ESO_REG_PRELIMINAR (Codigo, CodEmpresa, NroFilial, NomeExtenso, NroCPF, DtNascimento, DtAdmissao, Admitido, Gerado, Desabilitado) VALUES (40000, '01', 1, 'Fernanda Alves', '78912345664', DATE '1999-03-15', DATE '2027-01-04', 0, 0, 0)")
            Sessao.Menu(mdi, "mnuCadOpc", 11)
            Dim f As f77ESORegPrelimS2190 = Global.DraneRio.My.MyProject.Forms.f77ESORegPrelimS2190

            ' the next record takes the code after the highest one, past the range of a Short
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            ' The new code is the highest one plus one: 40000 + 1 = 40001.
            Assert.Equal("40001", f.txCodigo.Text)
            ' CANCELA leaves include mode without saving the new code.
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crCANCELA)
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub S2190_CPFInvalidoNaoSalva()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_REG_PRELIMINAR")
            Sessao.Menu(mdi, "mnuCadOpc", 11)
            Dim f As f77ESORegPrelimS2190 = Global.DraneRio.My.MyProject.Forms.f77ESORegPrelimS2190

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            f.txNome.Text = "Diego Ramos"
            f.cbFilial.ListIndex = 0
            ' The CPF accepted above with its last two digits changed to 00, so the check-digit
            ' test fails.
            f.txCPF.Text = "11144477700"
            f.txDtNascimento.Text = "10051990"
            f.txDtAdmissao.Text = Format(Today, "ddMMyyyy")
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)

            Assert.Contains("CPF inválido: dígito verificador não confere.", d.Mensagens)
            ' The table was emptied before the test, so a count of 0 proves nothing was saved.
            Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_REG_PRELIMINAR"))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub Processos_IncluiPeloDialogoEListaOProcesso()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Every process is deleted, so the one saved through the dialog is the first row of
            ' the grid.
            CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_PROCESSO_ESOCIAL")
            Sessao.Menu(mdi, "mnuCadOpc", 1)
            Dim f As f77ProcessoCadastro = Global.DraneRio.My.MyProject.Forms.f77ProcessoCadastro
            d.Dialogo = Sub(dlg As Form)
                            Dim e As f77ProcessoCadastroEdita = TryCast(dlg, f77ProcessoCadastroEdita)
                            ' The callback only fills a dialog whose process number is empty, so a
                            ' dialog already holding a process is left alone.
                            If e Is Nothing OrElse Not e.Visible OrElse e.txNrProcesso.Text <> "" Then Exit Sub
                            e.txNrProcesso.Text = "5001234-12.2024.4.04.7000"
                            ' The second process-type option is chosen, and eprTpProcesso is
                            ' expected to be 2.
                            e.opTpProcesso(1).Value = True
                            e.txeDtInicio.Text = "01022024"
                            e.cbIndDecisao.ListIndex = 0
                            e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSALVA)
                            e.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI)
                        End Sub

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)

            Assert.Equal("2|01/02/2024", Valor("SELECT eprTpProcesso || '|' || TO_CHAR(eprDtInicio, 'DD/MM/YYYY') FROM ESO_PROCESSO_ESOCIAL WHERE eprNrProcesso = '5001234-12.2024.4.04.7000'"))
            Assert.Equal("5001234-12.2024.4.04.7000", f.grProgPC.get_TextMatrix(1, 0))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub ParametrosFilial_TransportaOsDeOutraFilial()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Dim cn As ADODB.Connection = CR77LibLogin.HSIS.BDConexao
            ' Parameter 20 is placed only on branch 2, the copy's source. The INSERT relies on the
            ' table's column order, with no column names given.
            cn.Execute("DELETE FROM PARAMETRO_ESOCIAL_FILIAL WHERE parFilNroSequencial = 20")
            cn.Execute("INSERT INTO PARAMETRO_ESOCIAL_FILIAL VALUES ('01', 2, 20, 'Natureza juridica', '2062')")
            Sessao.Menu(mdi, "mnuCadOpcParam", 2)
            Dim f As f77ParametroFilialESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocial

            ' Company 01, branch 2 is named as the origin of the parameters to be copied.
            f.txEmpresaOrigem.Text = "01"
            f.txFilialOrigem.Text = "2"
            f.cmdTransporte.PerformClick()
            Application.DoEvents()

            ' the combo holds the responsible branch (company parameter 1), where the copy goes
            Assert.Equal("2062", Valor("SELECT parFilConteudoParam FROM PARAMETRO_ESOCIAL_FILIAL WHERE parFilCodEmpresa = '01' AND parFilNroFilial = 1 AND parFilNroSequencial = 20"))
            Fecha(f)
        End Using
    End Sub

End Class
