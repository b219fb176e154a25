' Starts the REST API stand-in (see ServidorApi.vb) and serves until the process is stopped.
' Usage: BelneTecApiServer.exe [prefix, e.g. http://127.0.0.1:8095/] [subscription key] [payment reports file]
Module Programa
    Sub Main(args As String())
        Dim prefixo = If(args.Length > 0, args(0), "http://127.0.0.1:8095/")
        Dim chave = If(args.Length > 1, args(1), "chave-local")
        Using servidor As New ServidorApi(prefixo, chave)
            If args.Length > 2 Then servidor.LerInformes(args(2))
            Console.WriteLine($"API local em {prefixo}")
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Using
    End Sub
End Module
