Imports DraneRio
Imports Xunit

''' <summary>
''' The SEFIP screens (SEFIP and SEFIP Rateio) on the seed of db/d009_operacao.sql: a
''' branch or GPS group with Null columns does not stop the file.
''' </summary>
<Collection("DraneRio")>
Public Class SefipTests

    ' Opens SEFIP (item 4) and then SEFIP Rateio (item 8) and runs pTeste on each.
    Private Shared Sub NasDuasTelas(ByVal d As Sessao, ByVal mdi As MDIObteLorial, ByVal pTeste As Action(Of Object))
        For Each i As Short In {4, 8}
            Sessao.Menu(mdi, "mnuOperOpc", i)
            Dim f As Object = If(i = 4, CObj(OperacaoTests.Aberta(Of f77Gfip8)()), OperacaoTests.Aberta(Of f77Gfip8Rateio)())
            d.Mensagens.Clear()
            pTeste(f)
            ' the two SEFIP screens shut each other's menu item while open
            f.Close()
        Next
    End Sub

    ' Global parameter 77 names branch 1, whose address has no complement (Null): record 00 takes
    ' the branch's address without it, and so does record 10.
    <Fact>
    Public Sub Sefip_FilialSemComplemento_GeraOArquivo()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Executa("INSERT INTO PARAMETRO_GLOBAL (parGloNroSequencial, parGloConteudoParam) VALUES (77, '01-1')")
            Sessao.Executa("UPDATE FILIAL SET filEndComplem = NULL WHERE filCodEmpresa = '01' AND filNroFilial = 1")
            Try
                NasDuasTelas(d, mdi, Sub(f)
                                         Dim s() As String = OperacaoTests.GeraSefip(d, f)
                                         Assert.Contains("RUA DAS FLORES 100", s(0).Substring(119, 50))
                                         Assert.Contains("RUA DAS FLORES 100", s(1).Substring(93, 50))
                                     End Sub)
            Finally
                Sessao.Executa("DELETE FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial = 77")
                Sessao.Executa("UPDATE FILIAL SET filEndComplem = '' WHERE filCodEmpresa = '01' AND filNroFilial = 1")
            End Try
        End Using
    End Sub

    ' Processing by branch ("Filial Empresa"): branch 2 without a CNPJ (Null) is declared by its CEI.
    <Fact>
    Public Sub Sefip_FilialSemCnpj_DeclaraPeloCei()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Executa("UPDATE FILIAL SET filCGCCompleto = NULL, filCEINumero = '123456789012' WHERE filCodEmpresa = '01' AND filNroFilial = 2")
            Try
                NasDuasTelas(d, mdi, Sub(f)
                                         f.opTpProc(1).Value = True
                                         Dim s() As String = OperacaoTests.GeraSefip(d, f)
                                         Assert.Equal({"111222333000181", "200123456789012"},
                                                      s.Where(Function(l) l.StartsWith("10")).Select(Function(l) l.Substring(2, 15)))
                                     End Sub)
            Finally
                Sessao.Executa("UPDATE FILIAL SET filCGCCompleto = '11222333000262', filCEINumero = NULL WHERE filCodEmpresa = '01' AND filNroFilial = 2")
            End Try
        End Using
    End Sub

    ' Collection code 115 with GPS groups that have no GPS payment code (Null): record 10 takes the
    ' code typed on the screen.
    <Fact>
    Public Sub Sefip_GpsSemCodigoDePagamento_UsaOCodigoDigitado()
        Using d As New Sessao("SUPERVISOR", "super123")
            Dim mdi As MDIObteLorial = d.Mdi()
            Sessao.Executa("UPDATE GPRS SET grpCodPgGPS = NULL WHERE grpCodEmpresa = '01' AND grpCodGRPS IN (1, 2)")
            Try
                Sessao.Botao(mdi, "SEFIP")
                Dim f As f77Gfip8 = OperacaoTests.Aberta(Of f77Gfip8)()
                d.Mensagens.Clear()
                f.txCodPagto.Text = "2003"
                Dim s() As String = OperacaoTests.GeraSefip(d, f)
                Assert.Equal({"2003", "2003"}, s.Where(Function(l) l.StartsWith("10")).Select(Function(l) l.Substring(225, 4)))
            Finally
                Sessao.Executa("UPDATE GPRS SET grpCodPgGPS = '2100' WHERE grpCodEmpresa = '01' AND grpCodGRPS IN (1, 2)")
            End Try
        End Using
    End Sub

End Class
