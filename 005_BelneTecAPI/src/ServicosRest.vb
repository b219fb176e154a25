Imports System.Net.Http
Imports System.Text
Imports BelneTec.API.Models.DTO
Imports BelneTec.API.Models.ENUM
Imports BelneTec.Parametros.Models
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization

''' <summary>
''' Client of the JSON REST API. Every call sends the subscription key and returns a
''' RetornoAPIDTO: the body read as T on success, or the errors of the body on failure.
''' </summary>
Public Class ServicosRest
    Implements IDisposable

    Private ReadOnly _cliente As HttpClient
    Private Shared ReadOnly _json As New JsonSerializerSettings With {
        .ContractResolver = New CamelCasePropertyNamesContractResolver(),
        .NullValueHandling = NullValueHandling.Ignore}

    Public Sub New(Ambiente As String, Subscription_Key As String)
        ' o endereço vem da configuração, por ambiente
        _cliente = New HttpClient With {.BaseAddress = New Uri(ParametrosAPI.UrlBase(Ambiente))}
        _cliente.DefaultRequestHeaders.Add(ParametrosAPI.CabecalhoChave, Subscription_Key)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _cliente.Dispose()
    End Sub

    Public Function [Get](Of T)(Caminho As String, Consulta As String) As Task(Of RetornoAPIDTO(Of T))
        If Not String.IsNullOrEmpty(Consulta) Then Caminho &= "?" & Consulta
        Return Enviar(Of T)(MetodoHttp.Get, Caminho, Nothing)
    End Function

    Public Function Post(Of T)(Caminho As String, Corpo As Object) As Task(Of RetornoAPIDTO(Of T))
        Return Enviar(Of T)(MetodoHttp.Post, Caminho, Corpo)
    End Function

    Public Function Patch(Of T)(Caminho As String, Corpo As Object) As Task(Of RetornoAPIDTO(Of T))
        Return Enviar(Of T)(MetodoHttp.Patch, Caminho, Corpo)
    End Function

    Public Function Put(Of T)(Caminho As String, Corpo As Object) As Task(Of RetornoAPIDTO(Of T))
        Return Enviar(Of T)(MetodoHttp.Put, Caminho, Corpo)
    End Function

    Private Async Function Enviar(Of T)(Metodo As MetodoHttp, Caminho As String, Corpo As Object) As Task(Of RetornoAPIDTO(Of T))
        Dim conteudo As HttpContent = Nothing
        If Corpo IsNot Nothing Then
            conteudo = New StringContent(JsonConvert.SerializeObject(Corpo, _json), Encoding.UTF8, "application/json")
        End If

        Dim resposta As HttpResponseMessage
        Select Case Metodo
            Case MetodoHttp.Get
                resposta = Await _cliente.GetAsync(Caminho)
            Case MetodoHttp.Post
                resposta = Await _cliente.PostAsync(Caminho, conteudo)
            Case MetodoHttp.Patch
                resposta = Await PatchAsync(_cliente, Caminho, conteudo)
            Case Else
                resposta = Await _cliente.PutAsync(Caminho, conteudo)
        End Select

        Using resposta
            Dim texto As String = Await resposta.Content.ReadAsStringAsync()
            Dim retorno As New RetornoAPIDTO(Of T) With {.Sucesso = resposta.IsSuccessStatusCode}
            If retorno.Sucesso Then
                ' uma resposta sem corpo deixa Retorno vazio
                If Not String.IsNullOrWhiteSpace(texto) Then retorno.Retorno = JsonConvert.DeserializeObject(Of T)(texto, _json)
            Else
                retorno.ListaErros = LerErros(texto, resposta)
            End If
            Return retorno
        End Using
    End Function

    ''' <summary>
    ''' The error body is {"erros": {"campo": "mensagem" or ["mensagem", ...]}}. Any other body gives
    ''' one entry keyed by the HTTP status code.
    ''' </summary>
    Private Shared Function LerErros(Texto As String, Resposta As HttpResponseMessage) As Dictionary(Of String, String)
        Dim erros As New Dictionary(Of String, String)
        Try
            Dim lista = TryCast(JObject.Parse(Texto)("erros"), JObject)
            If lista IsNot Nothing Then
                For Each item In lista.Properties()
                    erros(item.Name) = If(item.Value.Type = JTokenType.Array, String.Join(", ", item.Value.Values(Of String)()), item.Value.ToString())
                Next
            End If
        Catch ex As JsonReaderException
            ' corpo que não é um objeto JSON: vale o código HTTP abaixo
        End Try
        If erros.Count = 0 Then
            erros(CInt(Resposta.StatusCode).ToString()) = If(String.IsNullOrWhiteSpace(Texto), Resposta.ReasonPhrase, Texto)
        End If
        Return erros
    End Function
End Class
