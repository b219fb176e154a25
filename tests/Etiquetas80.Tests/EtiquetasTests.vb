' These tests drive the application through the Inicio harness. Each test logs in, takes the MDI
' window and opens a form by menu index, then reads that form from A_Main's shared instance, so
' the menu click must come first. Label forms are filled through Gera, and the written report
' request is read back with Linha. ApagaRelatorio runs before a generation so that Relatorio
' returns only that run's lines, while Mensagens gathers every message shown during the test. All
' tests share one xUnit collection, so they never run in parallel; the company test therefore
' switches back to company 01 before it ends.
Imports Etiquetas80
Imports Xunit

''' <summary>
''' Behind the licence: MDICustom's menu and the label jobs, each opened by its menu item, filled as a
''' user fills it and run to the report request the renderer stand-in writes out.
''' </summary>
<Collection("Etiquetas80")>
Public Class EtiquetasTests

    ''' <summary>
    ''' This is the message the forms show when the start date is after the end date. Each
    ''' inverted-period run expects it as the only message so far.
    ''' </summary>
    Private Const CRITICA_DATAS As String = "Data Inicial não pode ser maior que a Final !"

    ' A label form (fEtiqAltSal, fEtiqHFer, fEtiqCTPS share their controls): branch pFilial (1 or 2)
    ' only, no lotação, situation pSit (0 active, 1 dismissed, 2 both), the period, then on the
    ' Colaboradores tab the employees named in pNomes; and Gera.
    Private Shared Sub Gera(ByVal f As Object, ByVal pFilial As Integer, ByVal pSit As Short, ByVal pIni As String, ByVal pFim As String, ByVal ParamArray pNomes() As String)
        ' The tabs are visited in order, 0 to 3, and each tab's controls are set only while that
        ' tab is selected, as a user would do it.
        f.SSTab1.Tab = 0
        ' OptSit is indexed by pSit, so pSit must be 0, 1 or 2; any other value fails here.
        f.OptSit(pSit).Checked = True
        ' The mask is set before Text so that the typed digits fall into the dd/mm/yyyy slots.
        f.MskData1.Mask = "##/##/####" : f.MskData1.Text = pIni
        f.MskData2.Mask = "##/##/####" : f.MskData2.Text = pFim
        f.SSTab1.Tab = 1
        Dim lstFil As ListBox = f.LstFiliais
        ' Only branch indexes 0 and 1 are set, so a pFilial other than 1 or 2 leaves no branch
        ' selected.
        lstFil.SetSelected(0, pFilial = 1)
        lstFil.SetSelected(1, pFilial = 2)
        f.SSTab1.Tab = 2
        ' Clicking CmdDesTodos(0) on tab 2 is how the helper leaves the lotação list with no
        ' choice.
        f.CmdDesTodos(0).PerformClick()
        f.SSTab1.Tab = 3
        Dim lst As ListBox = f.LstColaboradores
        For i As Integer = 0 To lst.Items.Count - 1
            ' An item is selected when its text ends with any given name, so only the trailing
            ' name part must match. With no names, every item ends up deselected.
            lst.SetSelected(i, pNomes.Any(Function(n) lst.Items(i).ToString().EndsWith(n)))
        Next
        f.cmdGera.PerformClick()
    End Sub

    Private Shared Function Linha(ByVal pRpt As String, ByVal pChave As String) As String()
        ' This keeps the report's lines that start with "key: " and cuts that prefix off, so
        ' "Selecao: X" becomes "X". A key written several times, such as Formula, gives one entry
        ' per line, in file order.
        Return Inicio.Relatorio(pRpt).Where(Function(l) l.StartsWith(pChave & ": ")).Select(Function(l) l.Substring(pChave.Length + 2)).ToArray()
    End Function

    <Fact>
    Public Sub Arquivo_SelecaoDeEmpresaComTelaAbertaRecusadaSemElaTrocaAEmpresa_SairFecha()
        Using d As New Inicio("SUPERVISOR", "super123")
            Dim mdi As MDICustom = d.Mdi()
            Assert.Equal({"01 - Empresa Modelo Ltda", "02 - Comercio Exemplo S.A."}, mdi.cbEmpresa.Items.Cast(Of Object).Select(Function(x) x.ToString()).Take(2))
            ' With a label form open, choosing a company is refused with one message, and the
            ' selection panel stays hidden.
            mdi.mnuEtiquetaOpcao(0).PerformClick()
            mdi.mnuArqSelEmp(0).PerformClick()
            Assert.Equal({"Feche todas as telas para selecionar Empresa!"}, d.Mensagens)
            Assert.False(mdi.picSelEmp.Visible)

            ' Closing the form with cmdOk is what lets the same menu item show the panel.
            A_Main.fEtiqAltSal1.cmdOk.PerformClick()
            mdi.mnuArqSelEmp(0).PerformClick()
            Assert.True(mdi.picSelEmp.Visible)
            ' Selecting index 1 both switches the session company and updates status bar panel 2,
            ' and it hides the panel again.
            mdi.cbEmpresa.SelectedIndex = 1
            Assert.Equal("02", CR77LibLogin.HSIS.CodEmpresa)
            Assert.Equal("02-Comercio Exemplo S.A.", mdi.stBar.Panels(2).Text)
            Assert.False(mdi.picSelEmp.Visible)
            mdi.mnuEtiquetaOpcao(0).PerformClick()
            ' Reopening the form after the switch lists only the new company's branches, so the
            ' branches are loaded per company.
            Assert.Equal({"0001 - Loja Centro"}, A_Main.fEtiqAltSal1.LstFiliais.Items.Cast(Of Object).Select(Function(x) x.ToString()))
            A_Main.fEtiqAltSal1.cmdOk.PerformClick()
            ' back to company 01, the one kept as the last chosen for the other tests
            mdi.mnuArqSelEmp(0).PerformClick()
            mdi.cbEmpresa.SelectedIndex = 0
            Assert.Equal("01", CR77LibLogin.HSIS.CodEmpresa)

            ' This item disposes the MDI and clears the session user. The message count is still
            ' one, so neither the switch nor the exit shows a message.
            mdi.mnuArqOpc(0).PerformClick()
            Assert.True(mdi.IsDisposed)
            Assert.Equal("", CR77LibLogin.HSIS.UsrNome)  ' logged out
            Assert.Single(d.Mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub Ajuda_SobreMostraASessao_Modelo6182SoParaCST0083()
        Using d As New Inicio("OPERADOR", "oper123")
            Dim sTexto As String = Nothing
            ' Dialogo receives the modal form, joins the text of each top-level control, and
            ' closes the form so that the menu click can return.
            d.Dialogo = Sub(f)
                            sTexto = String.Join(vbLf, f.Controls.Cast(Of Control).Select(Function(c) c.Text))
                            f.Close()
                        End Sub
            Dim mdi As MDICustom = d.Mdi()
            ' With no CST0083 row in CST_CUSTOMIZACAO, the fourth label option stays hidden.
            Assert.False(mdi.mnuEtiquetaOpcao(3).Visible)
            mdi.mnuAjuOpc(3).PerformClick()
            Assert.Contains("Usuário: OPERADOR", sTexto)
            Assert.Contains("Empresa: 01 - Empresa Modelo Ltda", sTexto)
            Assert.Empty(d.Mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub AlteracoesSalariais_FilialPeriodoEColaboradores_PedeEtiqSal()
        Using d As New Inicio("OPERADOR", "oper123")
            d.Mdi().mnuEtiquetaOpcao(0).PerformClick()
            Dim f As fEtiqAltSal = A_Main.fEtiqAltSal1
            Inicio.ApagaRelatorio("EtiqSal")
            ' The start date is after the end date here, so the message appears and no report file
            ' is written.
            Gera(f, 2, 2, "30/06/2026", "01/01/2026", "Carla Dias")
            Assert.Equal({CRITICA_DATAS}, d.Mensagens)
            Assert.Empty(Inicio.Relatorio("EtiqSal"))

            Gera(f, 2, 2, "01/01/2026", "30/06/2026", "Carla Dias")
            ' Items read as "code - code - name", so the third part of the split is the name.
            ' Situation 2 offers both active and dismissed employees.
            Assert.Equal({"Carla Dias", "Diego Reis"}, f.LstColaboradores.Items.Cast(Of Object).Select(Function(x) Split(x.ToString(), " - ")(2)))
            Assert.Equal({CR77LibLogin.HSIS.DiretorioRoot & "EtiqSal.rpt"}, Linha("EtiqSal", "Relatorio"))
            ' The selection joins company, an optional cargo company, non-candidates, the period
            ' as Date(y,m,d), branch 2 and the chosen person's code.
            Assert.Equal({"{MATRICULA_EXTERNA.mteCodEmpresa} = '01' AND (IsNull({CES_CARGO.CodEmpresa}) OR {CES_CARGO.CodEmpresa} = '01')" &
                          " AND {MATRICULA_EXTERNA.mteCandidato} = 0 AND ({RGL_HISTORICO_SALARIAL.DataAlteracao} >= Date(2026,01,01)" &
                          " AND {RGL_HISTORICO_SALARIAL.DataAlteracao} <= Date(2026,06,30)) AND {MATRICULA_EXTERNA.mteNroFilial} In [2]" &
                          " AND {MATRICULA_EXTERNA.mteCodPessoa} In [1003]"}, Linha("EtiqSal", "Selecao"))
            Assert.Equal({"CustomID = ''"}, Linha("EtiqSal", "Formula"))
            ' The only message is still the one from the inverted first run.
            Assert.Single(d.Mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub AnotacoesDeFerias_AtivosDaFilial1NoPeriodo_PedeEtiqFer()
        Using d As New Inicio("OPERADOR", "oper123")
            d.Mdi().mnuEtiquetaOpcao(1).PerformClick()
            Dim f As fEtiqHFer = A_Main.fEtiqHFer1
            Inicio.ApagaRelatorio("EtiqFer")
            Gera(f, 1, 0, "31/07/2026", "01/07/2026", "Ana Souza")
            Assert.Equal({CRITICA_DATAS}, d.Mensagens)
            Assert.Empty(Inicio.Relatorio("EtiqFer"))

            ' Bruno (dismissed) is not offered; all the employees listed is no employee filter
            Gera(f, 1, 0, "01/07/2026", "31/07/2026", "Ana Souza")
            ' Situation 0 hides the dismissed employee. Because the one listed employee is
            ' selected, the filter gets no mteCodPessoa clause but gains mteUltSituacao <> '3'.
            Assert.Equal({"00001001 - 00000101 - Ana Souza"}, f.LstColaboradores.Items.Cast(Of Object).Select(Function(x) x.ToString()))
            Assert.Equal({"{MATRICULA_EXTERNA.mteCodEmpresa} = '01' AND {MATRICULA_EXTERNA.mteCandidato} = 0" &
                          " AND ({HIST_FERIAS_GOZO.hfgInicUsofruicao} >= Date(2026,07,01) AND {HIST_FERIAS_GOZO.hfgInicUsofruicao} <= Date(2026,07,31))" &
                          " AND {MATRICULA_EXTERNA.mteNroFilial} In [1] AND {MATRICULA_EXTERNA.mteUltSituacao} <> '3'"}, Linha("EtiqFer", "Selecao"))
            Assert.Equal({"Etiquetas de Anotações de Férias"}, Linha("EtiqFer", "Titulo"))
            Assert.Single(d.Mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub AnotacoesDeFerias_DatasDigitadasFicamAoVoltarAosCampos()
        Using d As New Inicio("OPERADOR", "oper123")
            d.Mdi().mnuEtiquetaOpcao(1).PerformClick()
            Dim f As fEtiqHFer = A_Main.fEtiqHFer1
            Gera(f, 1, 0, "01/07/2026", "31/07/2026", "Ana Souza")
            ' back into both dates (their GotFocus sets the mask again), then Gera once more
            f.SSTab1.Tab = 0
            ' Both fields are focused and then DoEvents runs, so their GotFocus handlers reset the
            ' masks before Gera is clicked.
            f.MskData1.Focus()
            f.MskData2.Focus()
            Application.DoEvents()
            Inicio.ApagaRelatorio("EtiqFer")
            f.cmdGera.PerformClick()
            ' The typed dates survive the mask reset and still reach the selection unchanged.
            Assert.Equal({"01/07/2026", "31/07/2026"}, {f.MskData1.Text, f.MskData2.Text})
            Assert.Contains("({HIST_FERIAS_GOZO.hfgInicUsofruicao} >= Date(2026,07,01) AND {HIST_FERIAS_GOZO.hfgInicUsofruicao} <= Date(2026,07,31))", Linha("EtiqFer", "Selecao").Single())
            Assert.Empty(d.Mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub CTPS_DemitidosEAdmissoesDoPeriodo_PedeEtiqCTPSComRamoDeAtividade()
        Using d As New Inicio("OPERADOR", "oper123")
            d.Mdi().mnuEtiquetaOpcao(2).PerformClick()
            Dim f As fEtiqCTPS = A_Main.fEtiqCTPS1
            Inicio.ApagaRelatorio("EtiqCTPS")
            ' Situation 1 becomes mteUltSituacao = '3', and the CTPS period filters on the
            ' contract start date.
            Gera(f, 1, 1, "31/12/2021", "01/01/2021", "Bruno Lima")
            Assert.Equal({CRITICA_DATAS}, d.Mensagens)

            Gera(f, 1, 1, "01/01/2021", "31/12/2021", "Bruno Lima")
            Assert.Equal({CR77LibLogin.HSIS.DiretorioRoot & "EtiqCTPS.rpt"}, Linha("EtiqCTPS", "Relatorio"))
            Assert.Equal({"{MATRICULA_EXTERNA.mteCodEmpresa} = '01' AND {MATRICULA_EXTERNA.mteCandidato} = 0" &
                          " AND ({PESSOA_FUNC.pfuDtInicioContrato} >= Date(2021,01,01) AND {PESSOA_FUNC.pfuDtInicioContrato} <= Date(2021,12,31))" &
                          " AND {MATRICULA_EXTERNA.mteNroFilial} In [1] AND {MATRICULA_EXTERNA.mteUltSituacao} = '3'"}, Linha("EtiqCTPS", "Selecao"))
            ' The CTPS request adds a RamoAtiv formula after CustomID.
            Assert.Equal({"CustomID = ''", "RamoAtiv = 'Industria metalurgica'"}, Linha("EtiqCTPS", "Formula"))
            Assert.Single(d.Mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub Modelo6182_SoParaCST0083_RestricaoDaEstacaoEFiltrosDasGuias()
        Using d As New Inicio("OPERADOR", "oper123")
            ' AteLicenca stops the login at the licence step, so the tables can be seeded before
            ' the MDI builds its menu.
            Assert.True(d.AteLicenca())
            Dim cnx As ADODB.Connection = CR77LibLogin.HSIS.BDConexao
            Dim sEst As String = "01/" & CR77LibLogin.HSIS.NroEstacao & ":"
            cnx.Execute("DELETE FROM SIS_RESTRICAO_EFL_USR")
            ' This seeds one row for this station and one for station 77, to show which rows get
            ' rebuilt.
            cnx.Execute("INSERT INTO SIS_RESTRICAO_EFL_USR VALUES ('01', " & CR77LibLogin.HSIS.NroEstacao & ", '01', 9, 'OLD'), ('01', 77, '01', 1, 'ADM')")
            cnx.Execute("INSERT INTO CST_CUSTOMIZACAO (CD_CUSTOM_ID, NM_CUSTOM) VALUES ('CST0083', 'Etiqueta 6182')")
            Dim mdi As MDICustom
            Try
                mdi = d.Mdi()
            Finally
                ' The customization row is removed even if Mdi throws, so later tests see the
                ' fourth option hidden again.
                cnx.Execute("DELETE FROM CST_CUSTOMIZACAO WHERE CD_CUSTOM_ID = 'CST0083'")
            End Try
            Assert.True(mdi.mnuEtiquetaOpcao(3).Visible)
            ' this station's rows made anew: company 01's branches by its lotações (company 02 is outside
            ' the operator's profile); station 77's row stays
            Dim rs As ADODB.Recordset = cnx.Execute("SELECT CodEmpresaLocal || '/' || NroEstacaoLocal || ':' || CodEmpresa || '-' || NroFilial || '-' || CodLotacao FROM SIS_RESTRICAO_EFL_USR ORDER BY 1")
            Dim vLinhas As New List(Of String)
            Do Until rs.EOF
                vLinhas.Add(rs.Fields(0).Value) : rs.MoveNext()
            Loop
            ' This station's old row is replaced by six rows, branches 1 and 2 times three
            ' lotações, while station 77's row is left unchanged.
            Assert.Equal({sEst & "01-1-ADM", sEst & "01-1-ANT", sEst & "01-1-PRD", sEst & "01-2-ADM", sEst & "01-2-ANT", sEst & "01-2-PRD", "01/77:01-1-ADM"}, vLinhas)

            Inicio.ApagaRelatorio("EtiquetaModelo6182")
            mdi.mnuEtiquetaOpcao(3).PerformClick()
            Dim f As frmEiquetaModelo6182 = A_Main.frmEiquetaModelo61821
            Assert.Equal({"Filial", "Lotação", "Colaborador"}, Enumerable.Range(1, 3).Select(Function(i) f.TabStrip1.Tabs(i).Caption))
            ' The Colaborador list holds four entries for company 01.
            Assert.Equal(4, f.lstDados(3).Items.Count)
            ' Checking index 1 of the branch list gives branch 2, and checking indexes 2 and 3 of
            ' the employee list gives registrations 201 and 202 in the selection.
            f.lstDados(1).SetItemChecked(1, True)
            f.lstDados(3).SetItemChecked(2, True)
            f.lstDados(3).SetItemChecked(3, True)
            ' The toolbar's print button is what triggers this form's report request, since it has
            ' no Gera command.
            f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIMPRIME)
            Assert.Equal({CR77LibLogin.HSIS.DiretorioRoot & "EtiquetaModelo6182.rpt"}, Linha("EtiquetaModelo6182", "Relatorio"))
            Assert.Equal({"{MATRICULA_EXTERNA.mteCodEmpresa} = '01' AND {MATRICULA_EXTERNA.mteNroFilial} in [2] AND {MATRICULA_EXTERNA.mteNroMatrExterno} in [201,202]"},
                         Linha("EtiquetaModelo6182", "Selecao"))
            Assert.Empty(d.Mensagens)
        End Using
    End Sub

End Class
