' Adds PATCH requests on HttpClient through four overloads that all lead into one. The string
' forms turn the address into a Uri, and the forms without a token pass CancellationToken.None.
' The last overload builds a PATCH HttpRequestMessage carrying the content and hands it to
' SendAsync.
Imports System
Imports System.Net.Http
Imports System.Threading
Imports System.Threading.Tasks

''' <summary>
''' Each function takes the client as its first argument and is called as an ordinary module
''' function.
''' </summary>
Module HttpClientExtensions

        Public Function PatchAsync(client As HttpClient, requestUri As String, content As HttpContent) As Task(Of HttpResponseMessage)
            Return PatchAsync(client, CreateUri(requestUri), content)
        End Function

        Public Function PatchAsync(client As HttpClient, requestUri As Uri, content As HttpContent) As Task(Of HttpResponseMessage)
            Return PatchAsync(client, requestUri, content, CancellationToken.None)
        End Function

        Public Function PatchAsync(client As HttpClient, requestUri As String, content As HttpContent, cancellationToken As CancellationToken) As Task(Of HttpResponseMessage)
            Return PatchAsync(client, CreateUri(requestUri), content, cancellationToken)
        End Function

        Public Function PatchAsync(client As HttpClient, requestUri As Uri, content As HttpContent, cancellationToken As CancellationToken) As Task(Of HttpResponseMessage)
            Return client.SendAsync(New HttpRequestMessage(New HttpMethod("PATCH"), requestUri) With {.Content = content}, cancellationToken)
        End Function

        ''' <summary>
        ''' A null or empty string yields Nothing, which leaves HttpClient to use its BaseAddress.
        ''' Relative strings are resolved against BaseAddress.
        ''' </summary>
        Private Function CreateUri(uri As String) As Uri
            If Not String.IsNullOrEmpty(uri) Then
                Return New Uri(uri, UriKind.RelativeOrAbsolute)
            End If
            Return Nothing
        End Function

End Module
