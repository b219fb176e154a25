' These tests drive ServicosDormeFen against a local HTTP server and an ADODB connection to the
' "suite" DSN, both opened by the Ambiente fixture. Each test then checks what the server received
' and what the service wrote to the database. Through IClassFixture, xUnit builds one Ambiente for
' the whole class, so all tests share one server and one connection. Each test opens its own
' service in a Using block and blocks on each task with .Result. Each test uses its own person
' code or report id, so no test reads rows that another one writes.
Imports BelneTec.API
Imports BelneTec.API.Models.DTO
Imports BelneTecApiServer
Imports Xunit

''' <summary>The REST API stand-in and the local database, shared by the tests.</summary>
Public Class Ambiente
    Implements IDisposable
    Public Const Chave As String = "chave-teste"
    ''' <summary>
    ''' The server listens on fixed port 18095 and checks signatures against Chave. Servico passes
    ''' the same key by default, so only a test that passes another key gets the signature error.
    ''' </summary>
    Public ReadOnly Servidor As New ServidorApi("http://127.0.0.1:18095/", Chave)
    Public ReadOnly Conexao As New ADODB.Connection

    Public Sub New()
        Conexao.Open("DSN=suite")
        ' Cleanup runs only here, when the fixture is built, and not in Dispose. Rows written by
        ' one run therefore stay until the next run starts.
        Conexao.Execute("DELETE FROM DORMEFEN_DEPARA_COLABORADOR WHERE dcCodPessoa BETWEEN 990001 AND 990009")
        Conexao.Execute("DELETE FROM DORMEFEN_INFORME_PAGAMENTO WHERE ipIdInforme LIKE 'T-INF-%'")
    End Sub

    ''' <summary>
    ''' Returns the first column of the query's current row. The tests use it for COUNT(*) and for
    ''' single-value lookups.
    ''' </summary>
    Public Function Valor(Sql As String) As Object
        Return Conexao.Execute(Sql).Fields(0).Value
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Servidor.Dispose()
        Conexao.Close()
    End Sub
End Class

Public Class ServicosDormeFenTests
    Implements IClassFixture(Of Ambiente)

    Private ReadOnly A As Ambiente
    ''' <summary>
    ''' A Progress with no handler, passed only because ColaboradorEnviar takes a progress argument.
    ''' </summary>
    Private ReadOnly Progresso As New Progress(Of Integer)

    Public Sub New(a As Ambiente)
        Me.A = a
    End Sub

    Private Function Servico(Optional Chave As String = Ambiente.Chave) As ServicosDormeFen
        ' Every call builds a new service on the shared connection. The Chave argument lets a test
        ' sign its requests with a wrong key.
        Return New ServicosDormeFen(A.Conexao, 3, Chave)
    End Function

    Private Shared Function Colaborador(CodPessoa As Long, Email As String) As ColaboradorModel
        Return New ColaboradorModel With {.CodPessoa = CodPessoa, .Email = Email, .CPF = "12345678909",
            .Nome = "Ana Souza", .CodEstadoCivilRAIS = "2", .CodSexo = "2", .CodSituacao = "1",
            .Cargo = "Analista", .Salario = 3500.5D, .DataAdmissao = #2020-03-02#}
    End Function

    <Fact>
    Public Sub NovoColaborador_FazPOST_EGuardaIdNoDepara()
        Dim c = Colaborador(990001, "ana@empresa.test")
        Using s = Servico()
            Dim r = s.ColaboradorEnviar(c, 1, Progresso).Result
            Assert.True(r.Sucesso, r.Mensagem)
        End Using
        Dim enviado = A.Servidor.Colaboradores("ana@empresa.test")
        ' The id the server assigned must be the one ColaboradorEnviar put in c.IdDormeFen, and
        ' the same id must be stored in the depara row. Marital status code "2" must go out as
        ' "casado" and the admission date as yyyy-MM-dd.
        Assert.Equal(CStr(enviado("id")), c.IdDormeFen)
        Assert.Equal("casado", CStr(enviado.SelectToken("dadosPessoais.estadoCivil")))
        Assert.Equal("2020-03-02", CStr(enviado.SelectToken("dadosCorporativo.dataAdmissao")))
        Assert.Equal(c.IdDormeFen, A.Valor("SELECT dcIdPessoa FROM DORMEFEN_DEPARA_COLABORADOR WHERE dcCodPessoa = 990001"))
    End Sub

    <Fact>
    Public Sub ColaboradorComId_FazPATCHPeloEmail()
        Dim c = Colaborador(990002, "bia@empresa.test")
        Using s = Servico()
            ' The first send creates the person and fills IdDormeFen. The second send, with the id
            ' already set, must update that same record. So the id stays the same, the server
            ' shows the new job title, and the depara table still holds exactly one row.
            Assert.True(s.ColaboradorEnviar(c, 1, Progresso).Result.Sucesso)
            Dim id = c.IdDormeFen
            c.Cargo = "Gerente"
            Dim r = s.ColaboradorEnviar(c, 1, Progresso).Result
            Assert.True(r.Sucesso, r.Mensagem)
            Assert.Equal(id, c.IdDormeFen)
        End Using
        Assert.Equal("Gerente", CStr(A.Servidor.Colaboradores("bia@empresa.test").SelectToken("dadosCorporativo.cargo")))
        Assert.Equal(1, CInt(A.Valor("SELECT COUNT(*) FROM DORMEFEN_DEPARA_COLABORADOR WHERE dcCodPessoa = 990002")))
    End Sub

    <Fact>
    Public Sub Demitir_DesligaOColaborador()
        Using s = Servico()
            Assert.True(s.ColaboradorEnviar(Colaborador(990003, "caio@empresa.test"), 1, Progresso).Result.Sucesso)
            Dim r = s.ColaboradorDemitir("caio@empresa.test").Result
            Assert.True(r.Sucesso, r.Mensagem)
        End Using
        Assert.Contains("caio@empresa.test", A.Servidor.Desligados)
    End Sub

    <Fact>
    Public Sub InformePagamento_SalvaCadaInformeDoCNPJ()
        ' the reports file that the stand-in's command line names (its third argument)
        Dim arquivo = IO.Path.GetTempFileName()
        ' Two reports carry CNPJ 11222333000181 and one carries another CNPJ. Consulting the first
        ' CNPJ must store exactly two T-INF rows, and T-INF-1 must keep its value 150.25 exactly
        ' as a decimal.
        IO.File.WriteAllText(arquivo, "{""informe"":[
            {""cnpj"":""11222333000181"",""id"":""T-INF-1"",""cpf"":""12345678909"",""competencia"":202612,""valor"":150.25},
            {""cnpj"":""11222333000181"",""id"":""T-INF-2"",""cpf"":""98765432100"",""competencia"":202612,""valor"":80},
            {""cnpj"":""99888777000166"",""id"":""T-INF-3"",""cpf"":""11111111111"",""competencia"":202612,""valor"":10}]}")
        A.Servidor.LerInformes(arquivo)
        Using s = Servico()
            Dim r = s.InformePagamentoConsulta("11222333000181").Result
            Assert.True(r.Sucesso, r.Mensagem)
        End Using
        Assert.Equal(2, CInt(A.Valor("SELECT COUNT(*) FROM DORMEFEN_INFORME_PAGAMENTO WHERE ipIdInforme LIKE 'T-INF-%'")))
        Assert.Equal(150.25D, CDec(A.Valor("SELECT ipValor FROM DORMEFEN_INFORME_PAGAMENTO WHERE ipIdInforme = 'T-INF-1'")))
    End Sub

    <Fact>
    Public Sub ConfirmaParcelas_EnviaAsParcelasDoInforme()
        ' The report is added on the server directly, so the confirmation below has an existing id
        ' to refer to.
        A.Servidor.AdicionarInforme("55444333000122", "T-INF-9", "12345678909", 202611, 99D)
        Dim parcelas As New List(Of ParcelaConfirmacaoDTO) From {
            New ParcelaConfirmacaoDTO With {.NumeroParcela = 3, .Motivo = "Afastado"}}
        Using s = Servico()
            Dim r = s.InformePagamentoConfirmaParcelaNaoRepassada("T-INF-9", parcelas).Result
            Assert.True(r.Sucesso)
            Assert.Equal("T-INF-9", r.Retorno.Dados.Id)
        End Using
        ' The server keeps the installments it received per report id. The first one must keep the
        ' reason that was sent.
        Assert.Equal("Afastado", CStr(A.Servidor.Confirmacoes("T-INF-9")(0)("motivo")))
    End Sub

    <Fact>
    Public Sub ErroDaAPI_VoltaComoFalhaComAMensagemFormatada()
        Using s = Servico()
            Dim r = s.ColaboradorEnviar(New ColaboradorModel With {.CodPessoa = 990004}, 1, Progresso).Result
            Assert.False(r.Sucesso)
            ' When there are several validation errors, each one comes back as "field: message;"
            ' with a closing semicolon and all are joined in order. The not-found and bad-key
            ' errors below come back as one "field: message" with no semicolon.
            Assert.Equal("emailCorporativo: O e-mail corporativo é obrigatório.;cpf: O CPF é obrigatório.;", r.Mensagem)
            r = s.ColaboradorDemitir("ninguem@empresa.test").Result
            Assert.False(r.Sucesso)
            Assert.Equal("id: Registro não encontrado: ninguem@empresa.test", r.Mensagem)
        End Using
        Using s = Servico("chave-errada")
            Assert.Equal("chave: Chave de assinatura inválida.", s.ColaboradorDemitir("x@empresa.test").Result.Mensagem)
        End Using
        ' A send that the API refused must leave no depara row for the person.
        Assert.Equal(0, CInt(A.Valor("SELECT COUNT(*) FROM DORMEFEN_DEPARA_COLABORADOR WHERE dcCodPessoa = 990004")))
    End Sub
End Class
