' Checks that, behind the licence, the label program fills this station's restriction rows from
' the user's profile and that the label forms produce their reports. Restricao runs the login
' steps, seeds the customization and a profile change, and loads the main window through
' Inicio.Mdi. It then undoes both seeds and reads the rows back with Linhas. The label tests open
' each form from the main window's menu, fill it through GeraDeBranch1 and read the lines
' Inicio.Relatorio returns. The shared Etiquetas80 collection keeps these tests from running
' alongside InicioTests, since both change the program's static login state.
Imports Etiquetas80
Imports Xunit

''' <summary>
''' Behind the licence: the station's company / branch / lotação rows that the profiles of the user
''' leave (SIS_RESTRICAO_EFL_USR, rebuilt at the start for CST0083), a label job run with the start
''' date alone and the CTPS job without its experience label.
''' </summary>
<Collection("Etiquetas80")>
Public Class FiltrosTests

    ' The rows of this station after the start with CST0083, pAntes run first and pDepois after.
    Private Shared Function Restricao(ByVal pAntes As String, ByVal pDepois As String) As String()
        Using d As New Inicio("OPERADOR", "oper123")
            ' AteLicenca is called here only so HSIS.BDConexao is open for the seed rows; Mdi
            ' later runs the same start steps again before it loads the main window.
            Assert.True(d.AteLicenca())
            Dim cnx As ADODB.Connection = CR77LibLogin.HSIS.BDConexao
            ' Inserted before the Try, so even a failing pAntes still reaches the Finally that
            ' deletes it.
            cnx.Execute("INSERT INTO CST_CUSTOMIZACAO (CD_CUSTOM_ID, NM_CUSTOM) VALUES ('CST0083', 'Etiqueta 6182')")
            Try
                cnx.Execute(pAntes)
                d.Mdi()
            Finally
                ' Both undo steps run even when Mdi fails an assertion, so the seed data is left
                ' as it was for later tests, while the restriction rows the start wrote stay
                ' behind to be read.
                cnx.Execute("DELETE FROM CST_CUSTOMIZACAO WHERE CD_CUSTOM_ID = 'CST0083'")
                cnx.Execute(pDepois)
            End Try
            Assert.Empty(d.Mensagens)
            Return Linhas(cnx)
        End Using
    End Function

    ''' <summary>
    ''' Each row comes back as company-branch-lotação, for example '01', 1 and 'ADM' giving
    ''' "01-1-ADM", sorted by that text; only local company 01 and this station count, and no rows
    ''' gives an empty array.
    ''' </summary>
    Private Shared Function Linhas(ByVal cnx As ADODB.Connection) As String()
        Dim rs As ADODB.Recordset = cnx.Execute("SELECT CodEmpresa || '-' || NroFilial || '-' || CodLotacao FROM SIS_RESTRICAO_EFL_USR" &
                                                " WHERE CodEmpresaLocal = '01' AND NroEstacaoLocal = " & CR77LibLogin.HSIS.NroEstacao & " ORDER BY 1")
        Dim vLinhas As New List(Of String)
        Do Until rs.EOF
            vLinhas.Add(rs.Fields(0).Value) : rs.MoveNext()
        Loop
        Return vLinhas.ToArray()
    End Function

    <Fact>
    Public Sub Restricao_PerfilSoComALotacaoADMDaFilial1_DeixaADMNaFilial1ETodasNaFilial2()
        ' The profile lists a lotação only for branch 1, so branch 1 is cut to ADM while branch 2,
        ' with none listed, keeps all three of its lotações.
        Assert.Equal({"01-1-ADM", "01-2-ADM", "01-2-ANT", "01-2-PRD"},
                     Restricao("INSERT INTO SIS_PERFIL_LOTACAO (CodPerfil, CodEmpresa, NroFilial, CodLotacao) VALUES ('OPERADOR', '01', 1, 'ADM')",
                               "DELETE FROM SIS_PERFIL_LOTACAO WHERE CodPerfil = 'OPERADOR'"))
    End Sub

    <Fact>
    Public Sub Restricao_LotacoesDeDuasFiliais_CadaFilialFicaComAsSuas()
        ' The result follows ORDER BY, not the order of the VALUES list: branch 1 keeps ADM and
        ' ANT, and branch 2 keeps only PRD.
        Assert.Equal({"01-1-ADM", "01-1-ANT", "01-2-PRD"},
                     Restricao("INSERT INTO SIS_PERFIL_LOTACAO (CodPerfil, CodEmpresa, NroFilial, CodLotacao) VALUES" &
                               " ('OPERADOR', '01', 1, 'ADM'), ('OPERADOR', '01', 2, 'PRD'), ('OPERADOR', '01', 1, 'ANT')",
                               "DELETE FROM SIS_PERFIL_LOTACAO WHERE CodPerfil = 'OPERADOR'"))
    End Sub

    <Fact>
    Public Sub Restricao_PerfilSoComAFilial1_TiraAFilial2()
        ' Removing branch 2 from the profile drops every branch-2 row; pDepois puts the branch
        ' back.
        Assert.Equal({"01-1-ADM", "01-1-ANT", "01-1-PRD"},
                     Restricao("DELETE FROM SIS_PERFIL_FILIAL WHERE CodPerfil = 'OPERADOR' AND NroFilial = 2",
                               "INSERT INTO SIS_PERFIL_FILIAL (CodPerfil, CodEmpresa, NroFilial) VALUES ('OPERADOR', '01', 2)"))
    End Sub

    ' A label form with the start date and end date pFim (none: the end date never entered), branch 1,
    ' both situations, every employee listed.
    Private Shared Sub GeraDeBranch1(ByVal f As Object, Optional ByVal pFim As String = "")
        ' f is late bound, so the same steps fill any of the three label forms by control name.
        f.SSTab1.Tab = 0
        f.OptSit(2).Checked = True
        f.MskData1.Mask = "##/##/####" : f.MskData1.Text = "01/01/2021"
        If pFim = "" Then
            ' no mask yet (its GotFocus sets it), empty
            f.MskData2.Mask = "" : f.MskData2.Text = ""
        Else
            f.MskData2.Mask = "##/##/####" : f.MskData2.Text = pFim
        End If
        f.SSTab1.Tab = 1
        Dim lstFil As ListBox = f.LstFiliais
        ' Selecting index 0 and clearing index 1 leaves only the first branch chosen, whatever the
        ' form had selected before.
        lstFil.SetSelected(0, True)
        lstFil.SetSelected(1, False)
        f.cmdGera.PerformClick()
    End Sub

    <Fact>
    Public Sub SoDataInicial_AsTresEtiquetasSaemSemCritica()
        Using d As New Inicio("OPERADOR", "oper123")
            Dim mdi As MDICustom = d.Mdi()
            ' Each pair gives a menu option and the report it must write; Choose is 1-based, so
            ' Opcao 0 picks fEtiqAltSal1 and Opcao 2 picks fEtiqCTPS1.
            For Each x In {New With {.Opcao = 0, .Rpt = "EtiqSal"}, New With {.Opcao = 1, .Rpt = "EtiqFer"}, New With {.Opcao = 2, .Rpt = "EtiqCTPS"}}
                ' The earlier output is deleted first so a file from a previous run cannot satisfy
                ' the check.
                Inicio.ApagaRelatorio(x.Rpt)
                mdi.mnuEtiquetaOpcao(x.Opcao).PerformClick()
                Dim f As Object = Choose(x.Opcao + 1, A_Main.fEtiqAltSal1, A_Main.fEtiqHFer1, A_Main.fEtiqCTPS1)
                GeraDeBranch1(f)
                Assert.Empty(d.Mensagens)
                ' Substring(11) drops the 11-character "Relatorio: " prefix, and exactly one such
                ' line must exist: the root directory, the name and ".rpt".
                Assert.Equal({CR77LibLogin.HSIS.DiretorioRoot & x.Rpt & ".rpt"}, Inicio.Relatorio(x.Rpt).Where(Function(l) l.StartsWith("Relatorio: ")).Select(Function(l) l.Substring(11)))
                f.cmdOk.PerformClick()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CTPS_SemEtiquetaDeExperiencia_AindaPedeEtiqCTPS()
        Using d As New Inicio("OPERADOR", "oper123")
            d.Mdi().mnuEtiquetaOpcao(2).PerformClick()
            Dim f As fEtiqCTPS = A_Main.fEtiqCTPS1
            Inicio.ApagaRelatorio("EtiqCTPS")
            ' With this box checked and an end date given, the job must still name EtiqCTPS.rpt
            ' and write no RamoAtiv formula line.
            f.chkNaoImpEtiq.Checked = True
            GeraDeBranch1(f, "31/12/2021")
            Dim vLinhas As String() = Inicio.Relatorio("EtiqCTPS")
            Assert.Equal({CR77LibLogin.HSIS.DiretorioRoot & "EtiqCTPS.rpt"}, vLinhas.Where(Function(l) l.StartsWith("Relatorio: ")).Select(Function(l) l.Substring(11)))
            Assert.DoesNotContain(vLinhas, Function(l) l.StartsWith("Formula: RamoAtiv"))
            Assert.Empty(d.Mensagens)
        End Using
    End Sub

End Class
