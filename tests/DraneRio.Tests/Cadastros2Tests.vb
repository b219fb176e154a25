' Drives the main window's cadastro forms the way a user does, through menu entries, toolbar
' buttons, typed fields and modal edit dialogs, then checks the database rows, grid cells,
' messages and files the forms leave behind. Each test opens a Sessao as SUPERVISOR, clears the
' rows it will create, acts through Clica, and reads results back through Valor, whose queries
' join several columns with '|' so one comparison checks a whole row. Modal dialogs are filled by
' a callback set on the session's Dialogo property, mostly through Responde. That callback must be
' registered before the button that opens the dialog is clicked. Non-public members of Control and
' FileDialog are reached by reflection to raise Click and LostFocus and to confirm file dialogs.
Imports System.IO
Imports System.Reflection
Imports DraneRio
Imports Xunit

''' <summary>
''' Cadastros jobs of the main window (benefits, union contribution, casual workers, register
''' check, batch qualification), the GFIP code history and the branch's digital certificate,
''' each opened from its menu as the user opens it.
''' </summary>
<Collection("DraneRio")>
Public Class Cadastros2Tests

    ''' <summary>
    ''' Returns the first column of the first row as text, or Nothing when the query returns no row.
    ''' Concatenating the value with "" turns a database NULL into an empty string, so callers can
    ''' tell "no row" from "empty value".
    ''' </summary>
    Private Shared Function Valor(ByVal pSql As String) As String
        Dim rs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(pSql)
        If rs.EOF Then Return Nothing
        Return CStr(rs.Fields(0).Value & "")
    End Function

    ''' <summary>
    ''' Runs setup or cleanup SQL on the connection Valor reads from. Any rows it returns are
    ''' discarded.
    ''' </summary>
    Private Shared Sub Executa(ByVal pSql As String)
        CR77LibLogin.HSIS.BDConexao.Execute(pSql)
    End Sub

    ''' <summary>
    ''' Presses the button through the toolbar's own click path, then runs DoEvents so that messages
    ''' posted by the button's handler are processed before the test's next assertion.
    ''' </summary>
    Private Shared Sub Clica(ByVal pBarra As CRToolBar80.CRTBAR, ByVal pBotao As CRToolBar80.crEnumTBBotoes)
        pBarra.CR_ClicaBotao(pBotao)
        Application.DoEvents()
    End Sub

    ' What a user's leaving a field (LostFocus) or clicking a control (Click) raises.
    Private Shared Sub Evento(ByVal c As Control, ByVal pEvento As String)
        ' The protected On<Event> method of Control is looked up by name and invoked, so the
        ' control's handlers run without a real mouse click or focus change. A name with no such
        ' method makes GetMethod return Nothing, and the Invoke then throws
        ' NullReferenceException.
        GetType(Control).GetMethod("On" & pEvento, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ' A click on row pLin of a grid.
    Private Shared Sub Linha(ByVal g As VBLibrary.VB6MSFlexGrid, ByVal pLin As Integer)
        ' Row and Col are set before the Click, so the form's click handler reads the chosen cell.
        ' Column 0 is the first column.
        g.Row = pLin
        g.Col = 0
        Evento(g, "Click")
    End Sub

    ''' <summary>
    ''' Pumps messages after Close so the form's closing handlers finish while the session is still
    ''' open.
    ''' </summary>
    Private Shared Sub Fecha(ByVal pForm As Form)
        pForm.Close()
        Application.DoEvents()
    End Sub

    ' The file dialog gets pArquivo as its name and is confirmed.
    Private Shared Sub Escolhe(ByVal pDialogo As FileDialog, ByVal pArquivo As String)
        ' Writing the path into the private name combo and pressing the private open/save button
        ' confirms the dialog with pArquivo, just as a typed name and a click would.
        Dim bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        DirectCast(GetType(FileDialog).GetField("fileNameComboBox", bf).GetValue(pDialogo), Control).Text = pArquivo
        DirectCast(GetType(FileDialog).GetField("openSaveButton", bf).GetValue(pDialogo), Button).PerformClick()
    End Sub

    ' Each modal dialog of type T is handed once to pAcao, after the session's timer tick (a message
    ' box that pAcao raises is then answered by the next tick).
    Private Shared Sub Responde(Of T As Form)(ByVal d As Sessao, ByVal pAcao As Action(Of T))
        ' Holds every dialog already handed to pAcao. Later calls for the same dialog are skipped,
        ' so its fields are not filled twice.
        Dim vVistos As New HashSet(Of Form)
        ' Assigning d.Dialogo replaces any earlier callback. A test that handles two dialogs in
        ' turn therefore calls Responde again, which also gives the second handler a fresh set of
        ' seen dialogs.
        d.Dialogo = Sub(dlg As Form)
                        Dim e As T = TryCast(dlg, T)
                        If e Is Nothing OrElse Not e.Visible OrElse Not vVistos.Add(e) Then Exit Sub
                        ' BeginInvoke queues pAcao on the dialog's thread and lets the callback
                        ' return at once. pAcao then runs inside the dialog's modal loop and can
                        ' press its buttons.
                        e.BeginInvoke(Sub() pAcao(e))
                    End Sub
    End Sub

    <Fact>
    Public Sub Beneficios_IncluiAlteraEExclui()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Person 9001's benefits are cleared first, so the new benefit gets sequence 1 and the
            ' final count can only reach 0 through EXCLUI.
            Executa("DELETE FROM CAD_BENEF_PREVIDENCIA WHERE cbpCodPessoa = 9001")
            Sessao.Menu(mdi, "mnuCadOpc", 4)
            Dim f As f77CadBenefPrevid = Global.DraneRio.My.MyProject.Forms.f77CadBenefPrevid

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            ' The person is set through the matriculation control. DoEvents lets that change be
            ' handled before any field is filled.
            f.CRMATR1.CR_SetPessoa(9001)
            Application.DoEvents()
            f.txTipoBenef.Text = "0601"
            f.txNroBenef.Text = "1234567890"
            ' Amounts are typed in Brazilian format and dates as ddMMyyyy digits. The query below
            ' expects 1.500,00 stored as 1500.00 and 01032024 as 01/03/2024.
            f.txVlrBenef.Text = "1.500,00"
            f.txeDataInicio.Text = "01032024"
            f.txeCPF.Text = "11144477735"
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)

            Assert.Equal("0601|1234567890|1500.00|01/03/2024|11144477735", Valor("SELECT cbpTipoBenef || '|' || cbpNroBenef || '|' || cbpVlrBenef || '|' || TO_CHAR(cbpDataInicio, 'DD/MM/YYYY') || '|' || cbpPenMorteCpfInst FROM CAD_BENEF_PREVIDENCIA WHERE cbpCodPessoa = 9001 AND cbpNroSeqlBenef = 1"))
            ' the benefit is listed under its person; a click on it shows it to be changed, then deleted
            Dim oNo As VBLibrary.VB6Node = f.LWMatr.Nodes("P9001@1")
            Assert.Contains("Pensão por morte", oNo.Text)
            ' NodeClick is private, so it is invoked by reflection with the node keyed P9001@1.
            ' This loads the benefit into the fields, as the following check on txNroBenef shows.
            f.GetType().GetMethod("LWMatr_NodeClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {oNo})
            Assert.Equal("1234567890", f.txNroBenef.Text)
            f.txVlrBenef.Text = "1.650,00"
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
            Assert.Equal("1650.00", Valor("SELECT cbpVlrBenef::text FROM CAD_BENEF_PREVIDENCIA WHERE cbpCodPessoa = 9001 AND cbpNroSeqlBenef = 1"))
            ' Set before EXCLUI, so the question raised by the delete is answered Yes and the row
            ' is removed.
            d.Resposta = DialogResult.Yes
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEXCLUI)
            Assert.Equal("0", Valor("SELECT COUNT(*) FROM CAD_BENEF_PREVIDENCIA WHERE cbpCodPessoa = 9001"))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub Beneficios_SemPessoaNaoSalva()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuCadOpc", 4)
            Dim f As f77CadBenefPrevid = Global.DraneRio.My.MyProject.Forms.f77CadBenefPrevid
            ' Counting the whole table before and after proves that no row at all was written,
            ' whatever rows other tests have left.
            Dim sAntes As String = Valor("SELECT COUNT(*) FROM CAD_BENEF_PREVIDENCIA")

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            f.txTipoBenef.Text = "0601"
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)

            Assert.Contains("Pessoa não informada.", d.Mensagens)
            Assert.Equal(sAntes, Valor("SELECT COUNT(*) FROM CAD_BENEF_PREVIDENCIA"))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub ContribuicaoSindical_IncluiPeloDialogoEExclui()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuCadOpc", 5)
            Dim f As f77EsoContrSindPatronal = Global.DraneRio.My.MyProject.Forms.f77EsoContrSindPatronal
            ' the next competence (after 12 comes 13, the 13th salary's)
            f.cmdSP1Dir.PerformClick()
            ' The mask's slash is removed and the digits are put into the SQL unquoted, so they
            ' are compared with Competencia as a number.
            Dim sCompet As String = f.txeCompet.Text.Replace("/", "")
            ' Rows of that competence are cleared, so the row the dialog saves gets NroSeq 1.
            Executa("DELETE FROM ESO_CONTR_SIND_PATRONAL WHERE Competencia = " & sCompet)
            Dim sData As String = Format(Today, "ddMMyyyy")
            ' Registered before INCLUI, because INCLUI opens this dialog modally. The callback
            ' fills the dialog, saves it and leaves it with SAI.
            Responde(Of f77EsoContrSindPatronalEdita)(d, Sub(e)
                                                             e.txedtRecolhCS.Text = sData
                                                             ' LostFocus is raised by hand, so the payment date's
                                                             ' leave handler runs as it would when the user tabs
                                                             ' out.
                                                             Evento(e.txedtRecolhCS, "LostFocus")
                                                             e.txeCnpjSindic.Text = "11222333000181"
                                                             e.txNomeSindic.Text = "Sindicato do Comércio"
                                                             ' ListIndex 1 is the second item of the combo. The
                                                             ' saved TpContribSind is expected to be 2.
                                                             e.cbTpContribSind.ListIndex = 1
                                                             e.txVlrContribSind.Text = "250,00"
                                                             Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                                                             Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSAI)
                                                         End Sub)

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)

            Assert.Equal("1|11222333000181|2|250.00|0.00", Valor("SELECT NroSeq || '|' || CnpjSindic || '|' || TpContribSind || '|' || VlrContribSind || '|' || VlrEncContrSind FROM ESO_CONTR_SIND_PATRONAL WHERE CodEmpresa = '01' AND NroFilial = 1 AND Competencia = " & sCompet))
            ' Column 3 of the first data row shows the union's name. Row 0 of the grid is the
            ' header, which is why grid loops here start at 1.
            Assert.Equal("Sindicato do Comércio", f.grCot.get_TextMatrix(1, 3))

            ' the row clicked, then deleted
            Linha(f.grCot, 1)
            ' The row is selected first, and the confirmation raised by the delete is answered
            ' Yes.
            d.Resposta = DialogResult.Yes
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEXCLUI)
            Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_CONTR_SIND_PATRONAL WHERE Competencia = " & sCompet))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub ContribuicaoSindical_SemCNPJNaoSalva()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuCadOpc", 5)
            Dim f As f77EsoContrSindPatronal = Global.DraneRio.My.MyProject.Forms.f77EsoContrSindPatronal
            Dim sAntes As String = Valor("SELECT COUNT(*) FROM ESO_CONTR_SIND_PATRONAL")
            ' Only the date and the union's name are filled. With no CNPJ the save is refused, and
            ' SAI leaves the dialog.
            Responde(Of f77EsoContrSindPatronalEdita)(d, Sub(e)
                                                             e.txedtRecolhCS.Text = Format(Today, "ddMMyyyy")
                                                             e.txNomeSindic.Text = "Sindicato do Comércio"
                                                             Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                                                             Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSAI)
                                                         End Sub)

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)

            Assert.Contains("Código inválido ou não informado.", d.Mensagens)
            Assert.Equal(sAntes, Valor("SELECT COUNT(*) FROM ESO_CONTR_SIND_PATRONAL"))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub TrabalhadorAvulso_IncluiPeloDialogoEEdita()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuCadOpc", 6)
            Dim f As f77EsoCadTrabAvulsoNP = Global.DraneRio.My.MyProject.Forms.f77EsoCadTrabAvulsoNP
            f.cmdSP1Dir.PerformClick()
            Dim sCompet As String = f.txeCompet.Text.Replace("/", "")
            ' The next competence is chosen and its rows deleted, so the row saved through the
            ' dialog gets NroSeq 1.
            Executa("DELETE FROM ESO_CAD_TRABALHADOR_AVULSO_NP WHERE Competencia = " & sCompet)
            Responde(Of f77EsoCadTrabAvulsoNPEdita)(d, Sub(e)
                                                           ' The first inscription-type option is chosen, and
                                                           ' tpInsc is expected to be saved as 1.
                                                           e.optESTpInsc(0).Value = True
                                                           e.MskNrInsc.Text = "11222333000181"
                                                           e.txLotac.Text = "3"
                                                           e.txvrBcCp00.Text = "1.000,00"
                                                           e.txvrBcFgts.Text = "1.000,00"
                                                           Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                                                           Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSAI)
                                                       End Sub)

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)

            Assert.Equal("1|1|11222333000181|3|1000.00|1000.00", Valor("SELECT NroSeq || '|' || tpInsc || '|' || nrInsc || '|' || codLotacao || '|' || vrBcCp00 || '|' || vrBcFgts FROM ESO_CAD_TRABALHADOR_AVULSO_NP WHERE CodEmpresa = '01' AND Competencia = " & sCompet))
            Assert.Equal("1", f.grCot.get_TextMatrix(1, 0))

            ' the row is opened again and its discount changed
            Responde(Of f77EsoCadTrabAvulsoNPEdita)(d, Sub(e)
                                                           e.txvrDescCP.Text = "80,00"
                                                           Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                                                           Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSAI)
                                                       End Sub)
            ' The row is clicked first, so EDITA opens the record of that row.
            Linha(f.grCot, 1)
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crEDITA)
            ' nrInsc is still the value typed at insertion, which shows the edit kept the row's
            ' other fields while changing the discount to 80.00.
            Assert.Equal("80.00|11222333000181", Valor("SELECT vrDescCP || '|' || nrInsc FROM ESO_CAD_TRABALHADOR_AVULSO_NP WHERE Competencia = " & sCompet))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub TrabalhadorAvulso_SemInscricaoNaoSalva()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuCadOpc", 6)
            Dim f As f77EsoCadTrabAvulsoNP = Global.DraneRio.My.MyProject.Forms.f77EsoCadTrabAvulsoNP
            Dim sAntes As String = Valor("SELECT COUNT(*) FROM ESO_CAD_TRABALHADOR_AVULSO_NP")
            ' Only the lotação is filled, so the save is refused for the missing inscription.
            Responde(Of f77EsoCadTrabAvulsoNPEdita)(d, Sub(e)
                                                           e.txLotac.Text = "3"
                                                           Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                                                           Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSAI)
                                                       End Sub)

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)

            Assert.Contains("Código inválido ou não informado.", d.Mensagens)
            Assert.Equal(sAntes, Valor("SELECT COUNT(*) FROM ESO_CAD_TRABALHADOR_AVULSO_NP"))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub Saneamento_VerificaParametrosERegistroDePessoal()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Dim sResumo As String = Nothing
            ' Every dialog the session reports is captured: the text of all its text boxes is
            ' joined into sResumo, and the form is closed so the run continues.
            d.Dialogo = Sub(x As Form)
                            sResumo = String.Join("", x.Controls.OfType(Of TextBox)().Select(Function(t) t.Text))
                            x.Close()
                        End Sub
            ' Backslashes become forward slashes, so the program's temp directory can be used with
            ' System.IO on this file system.
            Dim sTemp As String = CR77LibLogin.HSIS.DiretorioTemp.Replace("\"c, "/"c)
            ' The old CSV is deleted, so the read below can only see a file written by this run.
            File.Delete(Path.Combine(sTemp, "Log_Info_RegPes.CSV"))
            Sessao.Menu(mdi, "mnuCadOpc", 8)
            Dim f As f77ESOSaneamentoInfo = Global.DraneRio.My.MyProject.Forms.f77ESOSaneamentoInfo

            ' Check boxes 8 and 7 are ticked before the run. The assertions then expect the
            ' eSocial parameters section in the summary and the person-register CSV.
            f.chkTipo(8).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            f.chkTipo(7).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            f.cmdAtualizacao.PerformClick()
            Application.DoEvents()

            ' The session's messages serve as the failure text, so when no summary appeared the
            ' test shows what the program said instead.
            Assert.True(sResumo IsNot Nothing, String.Join(" | ", d.Mensagens))
            Assert.Contains("PARÂMETROS eSOCIAL", sResumo)
            ' The summary on screen must equal the newest Log_Info_Saneamento*.txt by write time,
            ' which is the log written by this run.
            Assert.Equal(sResumo, File.ReadAllText(Directory.GetFiles(sTemp, "Log_Info_Saneamento*.txt").OrderBy(Function(a) File.GetLastWriteTime(a)).Last()))
            ' the people with something to check, one column each (birth place missing)
            Assert.Contains("901 - Ana Paula Souza", sResumo)
            Dim sCsv() As String = File.ReadAllLines(Path.Combine(sTemp, "Log_Info_RegPes.CSV"))
            ' The CSV is split into lines, and the line for person 901 must begin with these
            ' ';'-separated fields.
            Assert.Contains(sCsv, Function(l) l.StartsWith("1;901;Ana Paula Souza;Verificar;"))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub Saneamento_RubricasSemGrupoNaoVerifica()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuCadOpc", 8)
            Dim f As f77ESOSaneamentoInfo = Global.DraneRio.My.MyProject.Forms.f77ESOSaneamentoInfo

            ' Check 0 is ticked without any rubric group being given, so the run must stop at
            ' validation.
            f.chkTipo(0).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            f.cmdAtualizacao.PerformClick()
            Application.DoEvents()

            Assert.Contains("Para Verificar Inconsistências informe o Grupo de Rubricas de Incidências Legais!", d.Mensagens)
            ' No dialog opened and the filter frame is still enabled, which shows the check never
            ' started.
            Assert.Empty(d.Dialogos)
            Assert.True(f.frmFiltros.Enabled)
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub QualificacaoCadastral_GeraOPedidoELeORetorno()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' A new folder named with a GUID keeps this run's files apart from those of earlier
            ' runs.
            Dim sPasta As String = Path.Combine(Path.GetTempPath(), "d009_qualif_" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(sPasta)
            Sessao.Menu(mdi, "mnuCadOpc", 9)
            Dim f As f77QualifCadastral = Global.DraneRio.My.MyProject.Forms.f77QualifCadastral
            ' While the file is generated, a save dialog that has a suggested name is confirmed
            ' with that same name inside sPasta, so the file lands where the test reads it.
            d.Dialogo = Sub(x As Form)
                            If f.CmdDialog.SaveFileDialog IsNot Nothing AndAlso f.CmdDialog.SaveFileDialog.FileName <> "" Then
                                Escolhe(f.CmdDialog.SaveFileDialog, Path.Combine(sPasta, f.CmdDialog.SaveFileDialog.FileName))
                            End If
                        End Sub

            f.CmdGerar.PerformClick()
            Application.DoEvents()

            ' The file name is the one the program suggested; only the folder was changed by the
            ' callback.
            Dim sLinhas() As String = File.ReadAllLines(Path.Combine(sPasta, "QualificacaoCadastral_E01.TXT"))
            Assert.Contains(sLinhas, Function(l) l.Contains(";Ana Paula Souza;"))
            Assert.Contains("Processo de geração do arquivo concluído !", d.Mensagens)

            ' the government's return (the same lines and its codes) completed with the register
            Dim sRetorno As String = Path.Combine(sPasta, "retorno.txt")
            ' The return file is one generated line, for the person Ana Paula Souza, with ";0;0;0"
            ' appended as the return codes.
            File.WriteAllLines(sRetorno, {sLinhas.First(Function(l) l.Contains(";Ana Paula Souza;")) & ";0;0;0"})
            ' SaveFileDialog is cleared, so the callback below can tell the open step (no save
            ' dialog yet) from the later save of the completed CSV.
            f.CmdDialog.SaveFileDialog = Nothing
            d.Dialogo = Sub(x As Form)
                            If f.CmdDialog.OpenFileDialog IsNot Nothing AndAlso f.CmdDialog.SaveFileDialog Is Nothing Then
                                Escolhe(f.CmdDialog.OpenFileDialog, sRetorno)
                            ElseIf f.CmdDialog.SaveFileDialog IsNot Nothing Then
                                Escolhe(f.CmdDialog.SaveFileDialog, Path.Combine(sPasta, f.CmdDialog.SaveFileDialog.FileName))
                            End If
                        End Sub
            ' Reading opens the return file through the open dialog, then saves
            ' QualificacaoCadastral_ComplRetorno_E01.CSV through a save dialog into the same
            ' folder.
            f.cmdLeitura.PerformClick()
            Application.DoEvents()

            Dim sCsv() As String = File.ReadAllLines(Path.Combine(sPasta, "QualificacaoCadastral_ComplRetorno_E01.CSV"))
            ' The CSV must have its header and, after it, at least one data row that starts with
            ' company 01. With a header alone, sCsv(1) throws.
            Assert.StartsWith("CodEmpresa;NroFilial;CodLotacao;", sCsv(0))
            Assert.StartsWith("01-", sCsv(1))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub QualificacaoCadastral_SemTipoDePessoaNaoGera()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuCadOpc", 9)
            Dim f As f77QualifCadastral = Global.DraneRio.My.MyProject.Forms.f77QualifCadastral

            ' Clicking CmdDesTodos(3) clears every person type, so CmdGerar has nothing to
            ' generate.
            Evento(f.CmdDesTodos(3), "Click")
            f.CmdGerar.PerformClick()
            Application.DoEvents()

            Assert.Contains("Selecione ao menos um tipo de Pessoa!", d.Mensagens)
            ' After the refusal, the form is expected to show tab 3.
            Assert.Equal(3, f.SSTab1.Tab)
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub HistoricoGfip_IncluiListaEImprime()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Person 9001's GFIP history is cleared, so the saved row is the only one and is the
            ' first row of the grid.
            Executa("DELETE FROM HIST_COD_GFIP WHERE hcgCodPessoa = 9001")
            Sessao.Menu(mdi, "mnuHistOpc", 0)
            Dim f As f76HistoricoCodGfip = Global.DraneRio.My.MyProject.Forms.f76HistoricoCodGfip
            f.CRMATR1.CR_SetPessoa(9001)
            Application.DoEvents()
            Responde(Of f76HistoricoCodGfipEdita)(d, Sub(e)
                                                         e.txeDataCodigo.Text = "01032024"
                                                         e.txCategoria.Text = "01"
                                                         e.txOcorrencia.Text = "04"
                                                         e.txCodGPS.Text = "3"
                                                         e.txESCodCateg.Text = "101"
                                                         e.txESGrauExp.Text = "4"
                                                         Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                                                         Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSAI)
                                                     End Sub)

            ' INCLUI opens the edit dialog, and the Responde callback fills and saves it.
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)

            ' hcgDataCodigo is matched as '2024-03-01', the typed 01032024. The last three values,
            ' company 01, branch 1 and external matriculation 901, were not typed in the dialog.
            Assert.Equal("01|04|101|4|01|1|901", Valor("SELECT hcgCategTrab || '|' || hcgOcorrencia || '|' || hcgESCodCateg || '|' || hcgESGrauExp || '|' || hcgCodEmpresa || '|' || hcgNroFilial || '|' || hcgNroMatrExterno FROM HIST_COD_GFIP WHERE hcgCodPessoa = 9001 AND hcgDataCodigo = '2024-03-01'"))
            ' CANCELA is pressed before the grid is read. The grid is expected to list the saved
            ' row, with its date in column 0.
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crCANCELA)
            Assert.Equal("01/03/2024", f.grCot.get_TextMatrix(1, 0))
            Assert.Equal("Exposição a agente nocivo - aposentadoria especial aos 25 anos", f.grCot.get_TextMatrix(1, 5))

            ' the print of the person's history
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            ' Clica returned with the print form still open, so the form is taken from OpenForms.
            ' Single fails if none or more than one is open.
            Dim fi As f76HistoricoCodGfipImprime = Application.OpenForms.OfType(Of f76HistoricoCodGfipImprime)().Single()
            fi.optOpc(2).Value = True
            ' The report output in the temp folder is deleted, so the read below only sees what
            ' this print wrote.
            File.Delete(Path.Combine(Path.GetTempPath(), "rahsgf.txt"))
            Clica(fi.CRTBAR1, CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Dim sRel As String = File.ReadAllText(Path.Combine(Path.GetTempPath(), "rahsgf.txt"))
            ' The report's selection formula must filter on external matriculation 901, the person
            ' whose history is printed.
            Assert.Contains("{MATRICULA_EXTERNA.mteNroMatrExterno} = 901", sRel)
            Fecha(fi)
            Fecha(f)
        End Using
    End Sub

    ' The GFIP history row just included is edited in the same dialog and saved again: the second
    ' save updates it.
    <Fact>
    Public Sub HistoricoGfip_IncluiEAlteraNoMesmoDialogo()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Executa("DELETE FROM HIST_COD_GFIP WHERE hcgCodPessoa = 9001")
            Sessao.Menu(mdi, "mnuHistOpc", 0)
            Dim f As f76HistoricoCodGfip = Global.DraneRio.My.MyProject.Forms.f76HistoricoCodGfip
            f.CRMATR1.CR_SetPessoa(9001)
            Application.DoEvents()
            Responde(Of f76HistoricoCodGfipEdita)(d, Sub(e)
                                                         e.txeDataCodigo.Text = "01032024"
                                                         e.txCategoria.Text = "01"
                                                         e.txOcorrencia.Text = "04"
                                                         e.txCodGPS.Text = "3"
                                                         e.txESCodCateg.Text = "101"
                                                         e.txESGrauExp.Text = "4"
                                                         Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                                                         e.txOcorrencia.Text = "02"
                                                         Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                                                         Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSAI)
                                                     End Sub)
            ' Earlier messages are cleared, so Assert.Empty proves that neither save in the dialog
            ' raised a message.
            d.Mensagens.Clear()
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)

            Assert.Empty(d.Mensagens)
            ' One row with ocorrência 02 shows that the second save changed the row just included
            ' and added no second one.
            Assert.Equal("1|02", Valor("SELECT COUNT(*) || '|' || MAX(hcgOcorrencia) FROM HIST_COD_GFIP WHERE hcgCodPessoa = 9001"))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub HistoricoGfip_SemCategoriaNaoSalva()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Menu(mdi, "mnuHistOpc", 0)
            Dim f As f76HistoricoCodGfip = Global.DraneRio.My.MyProject.Forms.f76HistoricoCodGfip
            ' Person 9003 is chosen. The dialog only gets a date, so the save is refused for the
            ' missing category.
            f.CRMATR1.CR_SetPessoa(9003)
            Application.DoEvents()
            Dim sAntes As String = Valor("SELECT COUNT(*) FROM HIST_COD_GFIP")
            Responde(Of f76HistoricoCodGfipEdita)(d, Sub(e)
                                                         e.txeDataCodigo.Text = "01032024"
                                                         Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)
                                                         Clica(e.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSAI)
                                                     End Sub)

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)

            Assert.Contains("Código inválido ou não informado.", d.Mensagens)
            Assert.Equal(sAntes, Valor("SELECT COUNT(*) FROM HIST_COD_GFIP"))
            Fecha(f)
        End Using
    End Sub

    <Fact>
    Public Sub Certificado_LeDoArquivoESalva()
        ' the company's test certificate, made as the table events' tests make it
        TabelasESocialTests.CriaCertificado()
        ' The expiry is read from the certificate file itself, so the expected Validade matches
        ' whatever certificate was created.
        Dim dValidade As Date = New Security.Cryptography.X509Certificates.X509Certificate2("/tmp/suite-sistema/Certificados/esocial-teste.pfx", "").NotAfter
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Company 01's stored certificates are removed, so INCLUI starts from none.
            Executa("DELETE FROM ESO_CERTIFICADO_DIGITAL WHERE CodEmpresa = '01'")
            Sessao.Menu(mdi, "mnuCadOpcParam", 2)
            Dim fp As f77ParametroFilialESocial = Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocial
            ' The certificate window is reached from the branch parameters window, as a user
            ' reaches it.
            fp.cmdCertificado.PerformClick()
            Application.DoEvents()
            Dim f As f77ParametroFilESocialCertificado = Global.DraneRio.My.MyProject.Forms.f77ParametroFilESocialCertificado

            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
            ' Command1 reads the certificate and fills in the CNPJ and company name from it.
            f.Command1.PerformClick()
            Assert.Equal("11222333000181", f.txtCNPJ.Text)
            Assert.Equal("EMPRESA MODELO", f.txtRazao.Text)
            Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crSALVA)

            ' ChaveCript must hold the same 32-character value that the web-service module keeps
            ' in vSerialCertificado after the save.
            Assert.Equal("EMPRESA MODELO|11222333000181|" & New String("7"c, 32) & "|" & Format(dValidade, "dd/MM/yyyy"),
                         Valor("SELECT Razao || '|' || CNPJ || '|' || ChaveCript || '|' || TO_CHAR(Validade, 'DD/MM/YYYY') FROM ESO_CERTIFICADO_DIGITAL WHERE CodEmpresa = '01' AND NroFilial = 1"))
            Assert.Equal(New String("7"c, 32), CR77LibWS_eSocial.vSerialCertificado)
            Fecha(fp)
            ' the main window of the next tests does not warn of its expiry
            Executa("DELETE FROM ESO_CERTIFICADO_DIGITAL WHERE CodEmpresa = '01'")
        End Using
    End Sub

    <Fact>
    Public Sub Certificado_ArquivoAusenteEhRecusado()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            ' Parameter 900 of company 01, branch 1 holds the certificate's file name. REPLACE
            ' points it at a file that does not exist.
            Const PARAM_900 As String = " WHERE parFilCodEmpresa = '01' AND parFilNroFilial = 1 AND parFilNroSequencial = 900"
            Executa("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = REPLACE(parFilConteudoParam, 'esocial-teste.pfx', 'ausente.pfx')" & PARAM_900)
            Try
                Sessao.Menu(mdi, "mnuCadOpcParam", 2)
                Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocial.cmdCertificado.PerformClick()
                Application.DoEvents()
                Dim f As f77ParametroFilESocialCertificado = Global.DraneRio.My.MyProject.Forms.f77ParametroFilESocialCertificado

                Clica(f.CRTBAR1, CRToolBar80.crEnumTBBotoes.crINCLUI)
                f.Command1.PerformClick()

                Assert.Contains("Certificado Digital inválido!", d.Mensagens)
                Assert.Equal("", f.txtCNPJ.Text)
                ' the branch parameters close only after the certificate window
                Fecha(f)
                Fecha(Global.DraneRio.My.MyProject.Forms.f77ParametroFilialESocial)
            Finally
                ' Runs in Finally, so the file name is restored even when an assertion fails and
                ' later tests still find the certificate.
                Executa("UPDATE PARAMETRO_ESOCIAL_FILIAL SET parFilConteudoParam = REPLACE(parFilConteudoParam, 'ausente.pfx', 'esocial-teste.pfx')" & PARAM_900)
            End Try
        End Using
    End Sub

End Class
