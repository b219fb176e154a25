' Stand-in for an SMTP server, for the tests of 008_ZalvoNix: a plain SMTP listener on 127.0.0.1
' (no TLS, no AUTH offered) that accepts every mail and keeps the envelope and the raw message.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class MensagemRecebida
    Public Remetente As String
    Public Destinatarios As New List(Of String)
    Public Dados As String
End Class

Public Class SmtpSink
    Implements IDisposable

    Private ReadOnly mOuvinte As TcpListener
    Public ReadOnly Recebidas As New List(Of MensagemRecebida)

    Public Sub New()
        mOuvinte = New TcpListener(IPAddress.Loopback, 0)
        mOuvinte.Start()
        Dim t As New Thread(AddressOf Aceita)
        t.IsBackground = True
        t.Start()
    End Sub

    Public ReadOnly Property Porta As Integer
        Get
            Return CType(mOuvinte.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Private Sub Aceita()
        Try
            Do
                Dim cliente As TcpClient = mOuvinte.AcceptTcpClient()
                Try
                    Atende(cliente)
                Catch ex As IOException
                End Try
                cliente.Close()
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub Atende(cliente As TcpClient)
        Dim fluxo As NetworkStream = cliente.GetStream()
        Dim leitor As New StreamReader(fluxo, Encoding.ASCII)
        Dim escritor As New StreamWriter(fluxo, Encoding.ASCII) With {.NewLine = vbCrLf, .AutoFlush = True}
        Dim atual As New MensagemRecebida
        escritor.WriteLine("220 127.0.0.1 SmtpSink")
        Do
            Dim linha As String = leitor.ReadLine()
            If linha Is Nothing Then Exit Do
            Dim comando As String = linha.ToUpperInvariant()
            If comando.StartsWith("EHLO") OrElse comando.StartsWith("HELO") Then
                escritor.WriteLine("250 127.0.0.1")
            ElseIf comando.StartsWith("MAIL FROM:") Then
                atual = New MensagemRecebida With {.Remetente = Endereco(linha)}
                escritor.WriteLine("250 OK")
            ElseIf comando.StartsWith("RCPT TO:") Then
                ' RCPT is accepted before any MAIL FROM and is added to whatever message is
                ' current. An SMTP server answers 503 to commands sent out of order.
                atual.Destinatarios.Add(Endereco(linha))
                escritor.WriteLine("250 OK")
            ElseIf comando = "DATA" Then
                escritor.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                Dim dados As New StringBuilder
                linha = leitor.ReadLine()
                Do While linha IsNot Nothing AndAlso linha <> "."
                    If linha.StartsWith("..") Then linha = linha.Substring(1)
                    dados.Append(linha).Append(vbCrLf)
                    linha = leitor.ReadLine()
                Loop
                atual.Dados = dados.ToString()
                SyncLock Recebidas
                    Recebidas.Add(atual)
                End SyncLock
                escritor.WriteLine("250 OK")
            ElseIf comando = "QUIT" Then
                escritor.WriteLine("221 Bye")
                Exit Do
            Else
                ' Every other command gets 250 and changes nothing. An SMTP server answers 500 or
                ' 502 to a command it does not know, and RSET there discards the sender and
                ' recipients, which here stay in place.
                escritor.WriteLine("250 OK")
            End If
        Loop
    End Sub

    Private Shared Function Endereco(linha As String) As String
        Dim ini As Integer = linha.IndexOf("<"c)
        Dim fim As Integer = linha.IndexOf(">"c)
        If ini < 0 OrElse fim < ini Then Return linha.Substring(linha.IndexOf(":"c) + 1).Trim()
        Return linha.Substring(ini + 1, fim - ini - 1)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mOuvinte.Stop()
    End Sub
End Class
