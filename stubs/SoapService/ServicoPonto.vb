' Stand-in for the outside services that 010_SoapDotnet calls, for its tests: on 127.0.0.1 it
' serves the WSDL of a SOAP service "Ponto" (statusWS and Soma, SOAP 1.1 and 1.2 bindings) at
' Url & "?wsdl", answers its SOAP calls, and takes the accounting entries that GravaLancamento
' posts as JSON to /InterfacedaContabilidade/Gravar/, keeping each body and answering RespostaJson
' (chunked, with no length header, when SemTamanho is set).
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml

Public Class ServicoPonto
    Implements IDisposable

    Private ReadOnly mOuvinte As New HttpListener
    Public ReadOnly HostPorta As String
    Public ReadOnly Lancamentos As New List(Of String)
    Public RespostaJson As String = "{""Sucesso"":true,""Mensagem"":""Lancamento gravado""}"
    Public SemTamanho As Boolean

    Public Sub New()
        Dim livre As New TcpListener(IPAddress.Loopback, 0)
        livre.Start()
        HostPorta = "127.0.0.1:" & CType(livre.LocalEndpoint, IPEndPoint).Port
        livre.Stop()
        mOuvinte.Prefixes.Add("http://" & HostPorta & "/")
        mOuvinte.Start()
        Dim t As New Thread(AddressOf Atende)
        t.IsBackground = True
        t.Start()
    End Sub

    Public ReadOnly Property Url As String
        Get
            Return "http://" & HostPorta & "/Ponto.asmx"
        End Get
    End Property

    Private Sub Atende()
        Do
            Dim ctx As HttpListenerContext
            Try
                ctx = mOuvinte.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Dim corpo As String
            Using leitor As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                corpo = leitor.ReadToEnd()
            End Using
            Dim tipo As String = "text/xml; charset=utf-8"
            Dim resposta As String
            If ctx.Request.HttpMethod = "GET" Then
                Using wsdl As New StreamReader(GetType(ServicoPonto).Assembly.GetManifestResourceStream("Ponto.wsdl"))
                    resposta = wsdl.ReadToEnd().Replace("{URL}", Url)
                End Using
            ElseIf ctx.Request.Url.AbsolutePath.StartsWith("/InterfacedaContabilidade/Gravar") Then
                SyncLock Lancamentos
                    Lancamentos.Add(corpo)
                End SyncLock
                tipo = "application/json; charset=utf-8"
                resposta = RespostaJson
            Else
                If ctx.Request.ContentType.StartsWith("application/soap+xml") Then tipo = "application/soap+xml; charset=utf-8"
                resposta = RespondeSoap(corpo)
            End If
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(resposta)
            ctx.Response.ContentType = tipo
            If Not SemTamanho Then ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        Loop
    End Sub

    ' Reads the operation element of the request's Body and answers in the request's envelope.
    Private Shared Function RespondeSoap(pedido As String) As String
        Dim doc As New XmlDocument
        doc.LoadXml(pedido)
        Dim envelope As String = doc.DocumentElement.NamespaceURI
        Dim operacao As XmlElement = Nothing
        For Each no As XmlNode In doc.DocumentElement.ChildNodes
            If no.LocalName = "Body" Then operacao = CType(no, XmlElement).FirstChild
        Next
        Dim resultado As String
        Select Case operacao.LocalName
            Case "statusWS"
                resultado = "OK"
            Case "Soma"
                resultado = (CDec(operacao("a").InnerText) + CDec(operacao("b").InnerText)).ToString()
            Case Else
                resultado = ""
        End Select
        Return "<?xml version=""1.0"" encoding=""utf-8""?><e:Envelope xmlns:e=""" & envelope & """><e:Body>" &
            "<" & operacao.LocalName & "Response xmlns=""http://tempuri.org/""><" & operacao.LocalName & "Result>" &
            resultado & "</" & operacao.LocalName & "Result></" & operacao.LocalName & "Response></e:Body></e:Envelope>"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mOuvinte.Close()
    End Sub
End Class
