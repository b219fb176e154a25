' Stand-in for the employee / payment report REST API that 005_BelneTecAPI calls, which cannot be
' had here. A small HTTP server on 127.0.0.1 that keeps in memory what it is sent and answers the
' five routes of ServicosDormeFen:
'   POST  {ambiente}/colaborador                       -> {"dados":{"id":...}}
'   PATCH {ambiente}/colaborador/{email}               -> {"dados":{"id":...}}
'   PUT   {ambiente}/colaborador/{email}/desligar      -> {"dados":{"id":...}}
'   GET   {ambiente}/informe-pagamento?Cnpj=...        -> {"informe":[...]}
'   PUT   {ambiente}/informe-pagamento/{id}/confirmar  -> {"dados":{"id":...}}
' Errors answer {"erros":{"campo":"mensagem"}} with a 4xx status; a wrong subscription key gives 401.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json.Linq

Public Class ServidorApi
    Implements IDisposable

    Public ReadOnly Colaboradores As New Dictionary(Of String, JObject)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Desligados As New List(Of String)
    Public ReadOnly Informes As New List(Of JObject)
    Public ReadOnly Confirmacoes As New Dictionary(Of String, JArray)

    Private ReadOnly _chave As String
    Private ReadOnly _ouvinte As New HttpListener
    Private _proximoId As Integer

    ''' <param name="Prefixo">e.g. "http://127.0.0.1:8095/"</param>
    Public Sub New(Prefixo As String, Chave As String)
        _chave = Chave
        _ouvinte.Prefixes.Add(Prefixo)
        _ouvinte.Start()
        Dim t As New Thread(AddressOf Atender) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>A payment report that the query for its CNPJ will return.</summary>
    Public Sub AdicionarInforme(Cnpj As String, Id As String, Cpf As String, Competencia As Integer, Valor As Decimal)
        SyncLock Informes
            Informes.Add(New JObject From {{"cnpj", Cnpj}, {"id", Id}, {"cpf", Cpf}, {"competencia", Competencia}, {"valor", Valor}})
        End SyncLock
    End Sub

    ''' <summary>The payment reports of a JSON file in the shape of the API's answer, each with its CNPJ:
    ''' {"informe":[{"cnpj":"...","id":"...","cpf":"...","competencia":202612,"valor":150.25}]}</summary>
    Public Sub LerInformes(Arquivo As String)
        SyncLock Informes
            Informes.AddRange(JObject.Parse(File.ReadAllText(Arquivo))("informe").Cast(Of JObject)())
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _ouvinte.Close()
    End Sub

    Private Sub Atender()
        Do
            Dim ctx As HttpListenerContext
            Try
                ctx = _ouvinte.GetContext()
            Catch ex As Exception
                Exit Do ' parado
            End Try
            Dim status As Integer = 200
            Dim resposta As JObject
            Try
                SyncLock Informes
                    resposta = Responder(ctx.Request, status)
                End SyncLock
            Catch ex As Exception
                status = 400
                resposta = Erro("corpo", ex.Message)
            End Try
            Try
                Dim bytes = Encoding.UTF8.GetBytes(resposta.ToString())
                ctx.Response.StatusCode = status
                ctx.Response.ContentType = "application/json"
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                ctx.Response.Close()
            Catch ex As ObjectDisposedException
                ' o próprio HttpListener já respondeu (e.g. 411 sem Content-Length)
            End Try
        Loop
    End Sub

    Private Function Responder(Req As HttpListenerRequest, ByRef Status As Integer) As JObject
        If Req.Headers("Ocp-Apim-Subscription-Key") <> _chave Then
            Status = 401
            Return Erro("chave", "Chave de assinatura inválida.")
        End If
        ' o primeiro segmento é o ambiente
        Dim seg = Req.Url.AbsolutePath.Trim("/"c).Split("/"c).Skip(1).Select(Function(s) Uri.UnescapeDataString(s)).ToArray()
        Dim corpo As JObject = Nothing
        If Req.HasEntityBody Then
            Using r As New StreamReader(Req.InputStream, Encoding.UTF8)
                Dim texto = r.ReadToEnd()
                If texto <> "" Then corpo = JObject.Parse(texto)
            End Using
        End If
        Dim rota = Req.HttpMethod & " " & If(seg.Length > 0, seg(0), "") & "/" & seg.Length

        Select Case rota
            Case "POST colaborador/1"
                Dim erros As New JObject
                Dim email = CStr(corpo.SelectToken("dadosCorporativo.emailCorporativo"))
                If String.IsNullOrEmpty(email) Then erros("emailCorporativo") = "O e-mail corporativo é obrigatório."
                If String.IsNullOrEmpty(CStr(corpo.SelectToken("dadosPessoais.cpf"))) Then erros("cpf") = "O CPF é obrigatório."
                If erros.Count = 0 AndAlso Colaboradores.ContainsKey(email) Then erros("emailCorporativo") = "Colaborador já cadastrado."
                If erros.Count > 0 Then
                    Status = 400
                    Return New JObject From {{"erros", erros}}
                End If
                _proximoId += 1
                corpo("id") = "COL" & _proximoId.ToString("000000")
                Colaboradores(email) = corpo
                Status = 201
                Return Dados(corpo("id"))
            Case "PATCH colaborador/2"
                If Not Colaboradores.ContainsKey(seg(1)) Then Return NaoEncontrado(seg(1), Status)
                corpo("id") = Colaboradores(seg(1))("id")
                Colaboradores(seg(1)) = corpo
                Return Dados(corpo("id"))
            Case "PUT colaborador/3"
                If Not Colaboradores.ContainsKey(seg(1)) OrElse seg(2) <> "desligar" Then Return NaoEncontrado(seg(1), Status)
                Desligados.Add(seg(1))
                Return Dados(Colaboradores(seg(1))("id"))
            Case "GET informe-pagamento/1"
                Dim cnpj = Req.QueryString("Cnpj")
                Return New JObject From {{"informe", New JArray(Informes.Where(Function(i) CStr(i("cnpj")) = cnpj))}}
            Case "PUT informe-pagamento/3"
                If Not Informes.Any(Function(i) CStr(i("id")) = seg(1)) OrElse seg(2) <> "confirmar" Then Return NaoEncontrado(seg(1), Status)
                Confirmacoes(seg(1)) = CType(corpo("parcelas"), JArray)
                Return Dados(seg(1))
        End Select
        Status = 404
        Return Erro("rota", $"Rota não encontrada: {Req.HttpMethod} {Req.Url.AbsolutePath}")
    End Function

    Private Shared Function NaoEncontrado(Chave As String, ByRef Status As Integer) As JObject
        Status = 404
        Return Erro("id", $"Registro não encontrado: {Chave}")
    End Function

    Private Shared Function Dados(Id As JToken) As JObject
        Return New JObject From {{"dados", New JObject From {{"id", Id}}}}
    End Function

    Private Shared Function Erro(Campo As String, Mensagem As String) As JObject
        Return New JObject From {{"erros", New JObject From {{Campo, Mensagem}}}}
    End Function
End Class
