Imports DraneRio
Imports Xunit

''' <summary>
''' The CAGED mirror and the rescission selection, on the seeds of
''' db/d009_operacao.sql and db/d009_esocial_desl.sql (Elias, dismissed on 30/04/2026).
''' </summary>
<Collection("DraneRio")>
Public Class EspelhoCagedESelecaoDeRescisaoTests

    ' oCagedEsp: an education level of two significant digits (10, which f77Caged40 gives for the
    ' internal code 65) is saved as it is, not as a blank.
    <Fact>
    Public Sub CagedEspelho_Instrucao10_GravaOsDoisDigitos()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                Using o As New oCagedEsp
                    o.BD = CR77LibLogin.HSIS.BDConexao
                    o.TipoBanco = CR77LibLogin.HSIS.BDClasse
                    o.CodEmpresa = "01"
                    o.NroFilial = 1
                    o.DataCompet = "203501"
                    o.TipoRegistro = 3
                    o.NumSeq = 1
                    o.Instrucao = "10"
                    o.Salva()
                    Assert.Equal(0, CInt(o.Retorno))
                End Using
                Assert.Equal("10", CadastrosTests.Valor("SELECT cgeInstrucao FROM CAGED_ESPELHO WHERE cgeCodEmpresa = '01' AND cgeDataCompet = '203501'"))
            Finally
                Sessao.Executa("DELETE FROM CAGED_ESPELHO WHERE cgeCodEmpresa = '01' AND cgeDataCompet = '203501'")
            End Try
        End Using
    End Sub

    ' o77SelecRescisaoNew: a registration whose full name is null still loads its rescission
    ' selection (Retorno 0), so the notice screen does not skip the person.
    <Fact>
    Public Sub SelecRescisao_NomeExtensoNulo_CarregaARescisao()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                Sessao.Executa("UPDATE MATRICULA_EXTERNA SET mteNomeExtenso = NULL WHERE mteCodPessoa = 1051")
                Using o As New o77SelecRescisaoNew
                    o.BD = CR77LibLogin.HSIS.BDConexao
                    o.TipoBanco = CR77LibLogin.HSIS.BDClasse
                    o.CodPessoa = 1051
                    o.NroFilial = 1
                    o.CodAgrupMatric = ""
                    o.IdSelecao = ""
                    o.TotalSet = False
                    o.MontaSet("01")
                    Assert.Equal(0, CInt(o.Retorno))
                    Assert.Equal("", o.NomeExtenso)
                    Assert.Equal(1051, o.CodPessoa)
                    Assert.NotEqual("", o.DataRescisao)
                End Using
            Finally
                Sessao.Executa("UPDATE MATRICULA_EXTERNA SET mteNomeExtenso = 'Elias Prates' WHERE mteCodPessoa = 1051")
            End Try
        End Using
    End Sub

End Class
