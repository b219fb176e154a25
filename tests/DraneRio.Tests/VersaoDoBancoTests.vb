Imports DraneRio
Imports Xunit

''' <summary>
''' The database version the shared CRLib modules read, on the seed of db/d009_inicio.sql (database
''' version 7710SP03), and the training grade that CRObsoletas looks up.
''' </summary>
<Collection("DraneRio")>
Public Class VersaoDoBancoTests

    ' CR_f76GetDBVersao: with the newer release 7711SP01 stored beside 7710SP03, the database version is
    ' 7.7.11 (SP01), not the older release whose service pack number is higher.
    <Fact>
    Public Sub VersaoDoBanco_ReleaseNova_VenceServicePackMaiorDaAntiga()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Try
                Sessao.Executa("INSERT INTO DB_VERSAO (dbvVersao, dbvDataGeracao) VALUES ('7711SP01', '2024-06-03')")
                Assert.StartsWith("7.7.11(SP01) - ", CR77Lib.CR_f76GetDBVersao())
            Finally
                Sessao.Executa("DELETE FROM DB_VERSAO WHERE dbvVersao = '7711SP01'")
            End Try
        End Using
    End Sub

    ' CRObsoletas.CR_TRN_fGetConceito without a category finds the grade whatever its category
    ' (here 2), on a grade table the test makes.
    <Fact>
    Public Sub Conceito_SemCategoria_AchaOConceitoDeQualquerCategoria()
        Using d As New Sessao("SUPERVISOR", "super123")
            d.Mdi()
            Sessao.Executa("CREATE TABLE TRN_CONCEITO (conCodConceito VARCHAR, conCategoria INTEGER, conDenominacao VARCHAR)")
            Try
                Sessao.Executa("INSERT INTO TRN_CONCEITO (conCodConceito, conCategoria, conDenominacao) VALUES ('A', 2, 'Aprovado')")
                Assert.Equal("Aprovado", CRObsoletas.CR_TRN_fGetConceito("A"))
            Finally
                Sessao.Executa("DROP TABLE TRN_CONCEITO")
            End Try
        End Using
    End Sub

End Class
