' Runs Main inside a session and checks that one login is shown, SUPERVISOR ends up in HSIS, the
' licence refusal is the last message, and no main window remains.
Imports DraneRio
Imports Xunit

<Collection("DraneRio")>
Public Class InicioTests

    <Fact>
    Public Sub Main_EntraComOUsuarioESeEncerraNaRecusaDaLicenca()
        Using d As New Sessao("SUPERVISOR", "super123")
            L_Main.Main()
            Assert.Equal(1, d.LoginsMostrados)
            Assert.Equal("SUPERVISOR", CR77LibLogin.HSIS.UsrNome)
            Assert.Equal(CRLicMgr80.CRLCM.MSG_RECUSA, d.Mensagens.Last())
        End Using
        Assert.Null(CR77LibView.FMDI)
    End Sub

End Class
