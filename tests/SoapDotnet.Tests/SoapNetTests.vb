' Tests SoapNet's SOAP and JSON calls against a ServicoPonto fixture that xUnit builds once and
' hands to every test of the class. The SOAP tests check how each call passes its arguments, and
' that a down service comes back as text. The GravaLancamento tests turn a comma-separated line of
' fields into a posted JSON entry, which they read back from the fixture's Lancamentos to check
' field placement.
Imports System.Collections.Generic
Imports System.IO
Imports System.Web.Script.Serialization
Imports SoapDotnet
Imports SoapService
Imports Xunit

' The SOAP calls compile their proxy through Mono's VB CodeDom provider: ./test.sh puts stubs/vbnc on PATH.
Public Class SoapNetTests
    Implements IClassFixture(Of ServicoPonto)

    ''' <summary>
    ''' Shared by every test here, so state it records, such as Lancamentos, builds up across tests.
    ''' </summary>
    Private ReadOnly mServico As ServicoPonto
    Private ReadOnly mSoap As New SoapNet

    Public Sub New(servico As ServicoPonto)
        mServico = servico
    End Sub

    <Fact>
    Public Sub StatusWSRespondeOK()
        Assert.Equal("OK", mSoap.statusWS(mServico.Url, "Ponto"))
    End Sub

    <Fact>
    Public Sub CallWebMethodSeparaOsArgumentosPorVirgula()
        Assert.Equal("5", mSoap.callWebMethod(mServico.Url, "Ponto", "Soma", "2,3"))
    End Sub

    <Fact>
    Public Sub CallWebServiceRetornaTexto()
        Assert.Equal("9", mSoap.CallWebService(mServico.Url, "Ponto", "Soma", New Object() {"4", "5"}))
    End Sub

    <Fact>
    Public Sub CallWebServiceSoap11VerificaStatusAntesEGravaLog()
        Assert.Equal("13", mSoap.CallWebServiceSoap11(mServico.Url, "Ponto", "Soma", New String() {"6", "7"}))
        ' log.txt is read relative to the working directory, where CallWebServiceSoap11 is
        ' expected to append the invoke outcome.
        Assert.Contains("Dll t.invoke: OK", File.ReadAllText("log.txt"))
    End Sub

    <Fact>
    Public Sub CallWebServiceSoap11ComServicoForaDoArRetornaOErro()
        ' Disposed before the call, so the call meets a service that no longer answers and must
        ' return an error string prefixed "Dll: " instead of throwing.
        Dim fora As New ServicoPonto
        fora.Dispose()
        Assert.StartsWith("Dll: ", mSoap.CallWebServiceSoap11(fora.Url, "Ponto", "Soma", New String() {"6", "7"}))
    End Sub

    <Fact>
    Public Sub GravaLancamentoPostaOJsonERetornaAResposta()
        Dim campos As String = "01,L1,2026-12-01,202612,3.1.1,CC1,D,Folha ""dez"",1234.56,c10,c11,c12,7,c14,c15"
        Assert.Equal(mServico.RespostaJson, mSoap.GravaLancamento(mServico.HostPorta, "USER=u;PASS=p;BASE=HML", campos))

        ' xUnit runs a class's tests one at a time, so the last recorded post is the one this test
        ' just made.
        Dim json = New JavaScriptSerializer().DeserializeObject(mServico.Lancamentos(mServico.Lancamentos.Count - 1))
        Assert.Equal("u", json("AutheticationToken")("Username"))
        Assert.Equal("HML", json("AutheticationToken")("EnvironmentName"))
        Dim lanc = json("Data")("InterfacedaContabilidade")(0)
        Assert.Equal("01", lanc("CodigodaEmpresa"))
        Dim detalhe = lanc("InterfaceDetalhedaContabilidade")(0)
        Assert.Equal("Folha ""dez""", detalhe("HistoricodoLancamento"))
        Assert.Equal("1234.56", detalhe("ValordoLancamento"))
        Assert.Equal("7", detalhe("SequencialdoLancamento"))
    End Sub

    <Fact>
    Public Sub GravaLancamentoComVirgulaNoHistoricoMantemOsCampos()
        Dim campos As String = "01,L1,2026-12-01,202612,3.1.1,CC1,D,Folha, dezembro,1234.56,c10,c11,c12,7,c14,c15"
        Assert.Equal(mServico.RespostaJson, mSoap.GravaLancamento(mServico.HostPorta, "USER=u;PASS=p;BASE=HML", campos))

        Dim json = New JavaScriptSerializer().DeserializeObject(mServico.Lancamentos(mServico.Lancamentos.Count - 1))
        Dim detalhe = json("Data")("InterfacedaContabilidade")(0)("InterfaceDetalhedaContabilidade")(0)
        Assert.Equal("Folha, dezembro", detalhe("HistoricodoLancamento"))
        Assert.Equal("1234.56", detalhe("ValordoLancamento"))
        Assert.Equal("7", detalhe("SequencialdoLancamento"))
    End Sub

    <Fact>
    Public Sub GravaLancamentoSemTamanhoNaRespostaRetornaAResposta()
        Using servico As New ServicoPonto With {.SemTamanho = True}
            ' A local service with SemTamanho set; trailing empty fields must still post and echo
            ' RespostaJson unchanged.
            Assert.Equal(servico.RespostaJson, mSoap.GravaLancamento(servico.HostPorta, "USER=u;PASS=p;BASE=HML", "01,L1,2026-12-01,202612,3.1.1,CC1,D,Folha,1,,,,1,,"))
        End Using
    End Sub

    <Fact>
    Public Sub GravaLancamentoComErroNaRespostaAvisa()
        Using servico As New ServicoPonto With {.RespostaJson = "{""error"":""conta inexistente""}"}
            ' The array overload; a JSON body holding an "error" key must be replaced by this
            ' fixed warning text.
            Assert.Equal("Um erro cocorreu na webApi MXM! Vide log do WebService.",
                         mSoap.GravaLancamento(servico.HostPorta, "USER=u;PASS=p;BASE=HML", New String() {"01", "L1", "2026-12-01", "202612", "9.9", "CC1", "C", "Folha", "1", "", "", "", "1", "", ""}))
        End Using
    End Sub
End Class
