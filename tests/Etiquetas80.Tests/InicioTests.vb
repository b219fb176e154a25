' Drives the program's start with Inicio answering the login dialog and noting every message box.
' The tests cover a full A_Main.Main run that ends at the licence refusal, a run stopped by a
' missing connection file, a refused password, and the main window's company choice behind the
' licence. A last test checks how CR_Traduz rewrites the same SQL for two database classes. These
' tests share the Etiquetas80 collection with FiltrosTests because both change the program's
' static login state.
Imports Etiquetas80
Imports Xunit

<Collection("Etiquetas80")>
Public Class InicioTests

    <Fact>
    Public Sub Main_EntraComOUsuarioESeEncerraNaRecusaDaLicenca()
        Using d As New Inicio("SUPERVISOR", "super123")
            A_Main.Main()
            Assert.Equal(1, d.LoginsMostrados)
            Assert.Equal("SUPERVISOR", CR77LibLogin.HSIS.UsrNome)
            ' The licence refusal must be the only message box noted.
            Assert.Equal(CRLicMgr80.CRLCM.MSG_RECUSA, Assert.Single(d.Mensagens))
        End Using
        ' Checked after Dispose has closed the open forms: FMDI is still Nothing, so the main
        ' window was never registered.
        Assert.Null(CR77LibView.FMDI)
    End Sub

    <Fact>
    Public Sub Main_SemBinHSeg80cnxParaAntesDoLogin()
        Using d As New Inicio("SUPERVISOR", "super123")
            Dim sVersao As String = VisualBasic6_Support.App6.Major & "." & VisualBasic6_Support.App6.Minor
            Dim sArq As String = New CRCfgMgr80.CRGerenciadorConfiguracao().CR_CarregaCfgAplicativo(sVersao).CR_DirSistema.Replace("\", "/") & "Bin/HSeg80.cnx"
            ' The file is renamed rather than deleted, and the Finally moves it back even when
            ' Main throws, so later tests still find it.
            IO.File.Move(sArq, sArq & ".bak")
            Try
                A_Main.Main()
            Finally
                IO.File.Move(sArq & ".bak", sArq)
            End Try
            ' Without the file the start stops before any login dialog opens; StartsWith lets the
            ' message carry text after the error.
            Assert.Equal(0, d.LoginsMostrados)
            Assert.StartsWith("Erro 662: Arquivo de configuração Bin\HSeg80.cnx não encontrado.", Assert.Single(d.Mensagens))
        End Using
    End Sub

    <Fact>
    Public Sub Login_RecusaSenhaErrada()
        Using d As New Inicio("OPERADOR", "errada")
            A_Main.Main()
            Assert.Equal("Usuário ou senha inválidos.", d.MsgLogin)
            ' Appending an empty string turns a Nothing user name into "", so the check holds
            ' whether the refused login left the name unset or blank.
            Assert.Equal("", CR77LibLogin.HSIS.UsrNome & "")
            Assert.Empty(d.Mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub AtrasDaLicenca_EmpresasChegamAoComboEAEscolhaDefineAEmpresa()
        Using d As New Inicio("OPERADOR", "oper123")
            ' The steps of Mdi are done by hand so the company code and P_EmpLotac can be cleared
            ' after CR_f77BootUp, showing that loading the main window sets them again.
            Assert.True(d.AteLicenca(), String.Join(" | ", d.Mensagens))
            Assert.True(CR77Lib.CR_f77BootUp(), String.Join(" | ", d.Mensagens))
            CR77LibLogin.HSIS.CodEmpresa = ""
            CR77Lib.P_EmpLotac = ""
            VBLibrary.VB6Methods.Load6(Global.Etiquetas80.My.MyProject.Forms.MDICustom)
            Dim mdi As MDICustom = Global.Etiquetas80.My.MyProject.Forms.MDICustom
            Try
                Assert.Same(mdi, CR77LibView.FMDI)
                Assert.Equal({"01 - Empresa Modelo Ltda"}, mdi.cbEmpresa.Items.Cast(Of Object).Select(Function(x) x.ToString()))
                ' the list picks the company (the last one chosen, else the first): cbEmpresa_Click
                Assert.Equal(0, mdi.cbEmpresa.ListIndex)
                Assert.Equal("01", CR77LibLogin.HSIS.CodEmpresa)
                Assert.Equal("Empresa Modelo Ltda", CR77LibLogin.HSIS.NomeEmpresa)
                ' With a single company, choice 0 sets the code, the name, status bar panel 2,
                ' P_EmpLotac and oModObj alike.
                Assert.Equal("01-Empresa Modelo Ltda", mdi.stBar.Panels(2).Text)
                Assert.Equal("01", CR77Lib.P_EmpLotac)
                Assert.Equal("01", CR77Lib.oModObj.CR_CodEmpresa)
                Assert.Empty(d.Mensagens)
            Finally
                mdi.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CR_Traduz_ExemplosDoLevantamentoParaPostgreSQLESQLServer()
        Dim sEntrada As String = "UPDATE ESO_S1200_REMUN_REC_ITENS SET qtdRubr = #1,5,fatorRubr = #0,vrUnit = #10,25 WHERE DataGeracao = @21/03/2024 AND HoraGeracao =$[10:15:00] AND CodEmpresa =$[001] AND Competencia = %202403"
        Dim sFim As String = " AND HoraGeracao ='10:15:00' AND CodEmpresa ='001' AND Competencia = 202403"
        ' CR_ClasseBD is shared state, so it is saved here and restored in the Finally for the
        ' tests that follow.
        Dim iClasse As Short = CRSql80.modSisAppManager.CR_ClasseBD
        Try
            CRSql80.modSisAppManager.CR_ClasseBD = 3
            Assert.True(CR77Lib.oSQL.CR_Traduz(sEntrada, False))
            ' Class 3 turns #1,5 into 1.5, @21/03/2024 into TO_DATE with DD/MM/YYYY, $[001] into
            ' '001' and %202403 into a bare 202403.
            Assert.Equal("UPDATE ESO_S1200_REMUN_REC_ITENS SET qtdRubr = 1.5,fatorRubr = 0,vrUnit = 10.25 WHERE DataGeracao = TO_DATE('21/03/2024','DD/MM/YYYY')" & sFim, CR77Lib.oSQL.CR_SQLGerado)
            Assert.True(CR77Lib.oSQL.CR_Traduz("SELECT DISTINCT T.tflCodFolha FROM (TIPOFOLHA T LEFT JOIN TIPOFOLHA_RUBRICA R ON (T.tflCodFolha=R.ttrTipoFolha@ AND R.ttrCodigoRubrica NULL=%77)) WHERE T.tflCodEmpresa =$[001] AND Exportado <> $[@@]", False))
            ' A trailing @ on a column is dropped, NULL=%77 becomes =77 and $[@@] becomes an empty
            ' string literal.
            Assert.Equal("SELECT DISTINCT T.tflCodFolha FROM (TIPOFOLHA T LEFT JOIN TIPOFOLHA_RUBRICA R ON (T.tflCodFolha=R.ttrTipoFolha AND R.ttrCodigoRubrica=77)) WHERE T.tflCodEmpresa ='001' AND Exportado <> ''", CR77Lib.oSQL.CR_SQLGerado)

            CRSql80.modSisAppManager.CR_ClasseBD = 2
            Assert.True(CR77Lib.oSQL.CR_Traduz(sEntrada, False))
            ' Class 2 differs only in the date, which becomes CONVERT(DATETIME,...,103).
            Assert.Equal("UPDATE ESO_S1200_REMUN_REC_ITENS SET qtdRubr = 1.5,fatorRubr = 0,vrUnit = 10.25 WHERE DataGeracao = CONVERT(DATETIME,'21/03/2024',103)" & sFim, CR77Lib.oSQL.CR_SQLGerado)
        Finally
            CRSql80.modSisAppManager.CR_ClasseBD = iClasse
        End Try
    End Sub

End Class
