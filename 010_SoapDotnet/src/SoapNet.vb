' Calls web services in two ways: SOAP methods are reached by downloading a service's WSDL,
' generating a Visual Basic client proxy with CodeDOM, compiling it in memory and invoking the
' named class and method by reflection, while accounting entries are posted over HTTP as a
' hand-built JSON document. The four SOAP entry points repeat that sequence and differ in SOAP
' version, argument form and how failures are reported. The GravaLancamento overloads all end in
' the 17-parameter one, which stores the URL and key in UrlWS and ApiKeY. GravaLancamentoold reads
' UrlWS, so it has a target only after such a call. Diagnostics go to log.txt and to the Windows
' Application event log.
Imports System.IO.Directory
Imports System.Security.Permissions
Imports System.Web.Services.Description
Imports System.Xml.Serialization
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.Reflection
Imports System.Net
Imports System.IO

Public Class SoapNet

    ''' <summary>
    ''' Endpoint host and path exactly as the caller passed it; every GravaLancamento overload sets
    ''' it, and GravaLancamentoold reads it.
    ''' </summary>
    Dim UrlWS As String
    ''' <summary>
    ''' Semicolon-separated credential string with USER=, PASS= and BASE= entries, kept from the
    ''' last call to the 17-parameter GravaLancamento.
    ''' </summary>
    Dim ApiKeY As String

    ''' <summary>
    ''' Builds a SOAP 1.2 proxy from the service's WSDL, compiles it, creates an instance of
    ''' serviceName and calls its parameterless statusWS method, returning whatever that method
    ''' returns. If the import reports any warning flag, the method returns Nothing without
    ''' compiling anything.
    ''' </summary>
    Public Function statusWS(webServiceAsmxUrl As String, serviceName As String)
        'Usado para teste de conexão com o Webservice, retorna status do serviço realizando uma chamada para ws.statusWS
        Dim methodName As String = "statusWS"
        Try
            Dim client As WebClient = New WebClient()
            ' Appending ?wsdl asks an ASMX endpoint for its service description, so
            ' webServiceAsmxUrl must not carry a query string of its own.
            Dim wsdlStream As Stream = client.OpenRead(webServiceAsmxUrl & "?wsdl")
            Dim description As ServiceDescription = ServiceDescription.Read(wsdlStream)
            wsdlStream.Close()
            Dim importer As ServiceDescriptionImporter = New ServiceDescriptionImporter()

            'server type
            importer.ProtocolName = "Soap12"
            importer.AddServiceDescription(description, Nothing, Nothing)
            importer.Style = ServiceDescriptionImportStyle.Client
            importer.CodeGenerationOptions = CodeGenerationOptions.GenerateProperties
            Dim nmspace As CodeNamespace = New CodeNamespace()
            Dim compileUnit As CodeCompileUnit = New CodeCompileUnit()
            compileUnit.Namespaces.Add(nmspace)
            ' Import fills nmspace with the generated proxy classes and returns warning flags; any
            ' nonzero flag, for example when no code could be generated for the requested
            ' protocol, skips compilation.
            Dim warning As ServiceDescriptionImportWarnings = importer.Import(nmspace, compileUnit)
            If (warning = 0) Then
                Dim provider As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
                ' The generated proxy builds on the framework's SOAP client and XML serialization
                ' types, so these assemblies must be referenced for it to compile.
                Dim references() As String = {"System.dll", "System.Web.Services.dll", "System.Web.dll", "System.Xml.dll", "System.Data.dll"}

                Dim parms As CompilerParameters = New CompilerParameters(references)
                ' Each call compiles and loads a fresh assembly in memory, and a loaded assembly
                ' stays in the application domain for its lifetime.
                parms.GenerateInMemory = True
                Dim results As CompilerResults = provider.CompileAssemblyFromDom(parms, compileUnit)
                If (results.Errors.Count > 0) Then
                    Dim oops As CompilerError
                    For Each oops In results.Errors
                        Debug.WriteLine("========Compiler error============")
                        Debug.WriteLine(oops.ErrorText)
                    Next
                    Throw New System.Exception("Compile Error Occurred calling webservice.")
                End If
                ' The proxy sits in an unnamed namespace, so serviceName is the bare generated
                ' class name; a wrong name makes CreateInstance return Nothing, and the next line
                ' then raises NullReferenceException.
                Dim o As Object = results.CompiledAssembly.CreateInstance(serviceName)
                Dim mi As MethodInfo = o.GetType.GetMethod(methodName)
                ' Passing Nothing suits a parameterless method; an exception thrown by the service
                ' call arrives wrapped in a TargetInvocationException.
                Return mi.Invoke(o, Nothing)
            End If
            Return Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same proxy pipeline as statusWS, but it calls methodName with arguments split from one
    ''' comma-separated string. Every argument therefore reaches the method as a String, no single
    ''' argument can contain a comma, and parameters of any other type make Invoke reject the array.
    ''' </summary>
    Public Function callWebMethod(webServiceAsmxUrl As String, serviceName As String, methodName As String, Optional pArgs As String = "")
        'Criado para ser utilizado no arquivo .Net de configurações e classes do modulo
        '
        'Utilização:
        '    serviceName é uma constante que criamos no arquivo Config.vb
        '    methodName é uma constante que criamos no arquivo Config.vb
        '    args é um string com todos os parâmetros separados por ,
        'Exemplo:
        '    Dim strReturn As String = CallWebService(serviceName, methodName, args)
        '
        'strReturn expecra o retorno da Função chamada.

        Dim args() As String
        ' Split on an empty string returns one empty element, so the default pArgs passes a single
        ' empty argument rather than none; "a,b" gives {"a","b"}.
        args = Split(pArgs, ",")
        Try
            Dim client As WebClient = New WebClient()
            Dim wsdlStream As Stream = client.OpenRead(webServiceAsmxUrl & "?wsdl")
            Dim description As ServiceDescription = ServiceDescription.Read(wsdlStream)
            wsdlStream.Close()
            Dim importer As ServiceDescriptionImporter = New ServiceDescriptionImporter()

            'server type
            importer.ProtocolName = "Soap12"
            importer.AddServiceDescription(description, Nothing, Nothing)
            importer.Style = ServiceDescriptionImportStyle.Client
            importer.CodeGenerationOptions = CodeGenerationOptions.GenerateProperties

            Dim nmspace As CodeNamespace = New CodeNamespace()
            Dim compileUnit As CodeCompileUnit = New CodeCompileUnit()
            compileUnit.Namespaces.Add(nmspace)
            Dim warning As ServiceDescriptionImportWarnings = importer.Import(nmspace, compileUnit)
            ' As in statusWS, any import warning makes the function return Nothing.
            If (warning = 0) Then
                Dim provider As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
                Dim references() As String = {"System.dll", "System.Web.Services.dll", "System.Web.dll", "System.Xml.dll", "System.Data.dll"}

                Dim parms As CompilerParameters = New CompilerParameters(references)
                parms.GenerateInMemory = True
                Dim results As CompilerResults = provider.CompileAssemblyFromDom(parms, compileUnit)
                If (results.Errors.Count > 0) Then
                    Dim oops As CompilerError
                    For Each oops In results.Errors
                        Debug.WriteLine("========Compiler error============")
                        Debug.WriteLine(oops.ErrorText)
                    Next
                    Throw New System.Exception("Compile Error Occurred calling webservice.")
                End If
                Dim o As Object = results.CompiledAssembly.CreateInstance(serviceName)
                Dim mi As MethodInfo = o.GetType.GetMethod(methodName)
                ' The array length must equal the method's parameter count, or Invoke throws
                ' TargetParameterCountException.
                Return mi.Invoke(o, args)
            End If
            Return Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '#######################################################################################################

    Public Function CallWebService(webServiceAsmxUrl As String, serviceName As String, methodName As String, args() As Object) As String
        'Criado para ser utilizado no arquivo .Net de configurações e classes do modulo
        '
        'Utilização:
        '    serviceName é uma constante que criamos no arquivo Config.vb
        '    methodName é uma constante que criamos no arquivo Config.vb
        '    args é um array de objetos com todos os parâmetros
        'Exemplo:
        '    Dim strReturn As String = CallWebService(serviceName, methodName, args)
        '
        'strReturn expecra o retorno da Função chamada.

        Dim strReturn As String = ""
        ' Unlike the two methods above, this one converts the result to String and records a
        ' failure in the event log before rethrowing it.
        Try
            ' The Using block disposes the WebClient even when an exception occurs; the WSDL
            ' stream stays open until after the call and is closed near the end of the block.
            Using client As WebClient = New WebClient()
                Dim wsdlStream As Stream = client.OpenRead(webServiceAsmxUrl & "?wsdl")
                Dim description As ServiceDescription = ServiceDescription.Read(wsdlStream)
                Dim importer As ServiceDescriptionImporter = New ServiceDescriptionImporter()

                'server type
                importer.ProtocolName = "Soap12"
                importer.AddServiceDescription(description, Nothing, Nothing)
                importer.Style = ServiceDescriptionImportStyle.Client
                importer.CodeGenerationOptions = CodeGenerationOptions.GenerateProperties

                Dim nmspace As CodeNamespace = New CodeNamespace()
                Dim compileUnit As CodeCompileUnit = New CodeCompileUnit()
                compileUnit.Namespaces.Add(nmspace)
                Dim warning As ServiceDescriptionImportWarnings = importer.Import(nmspace, compileUnit)
                Dim provider As CodeDomProvider = Nothing
                Dim references() As String
                Dim parms As CompilerParameters
                Dim results As CompilerResults
                Dim oops As CompilerError
                Dim o As Object
                Dim mi As MethodInfo
                If (warning = 0) Then
                    provider = CodeDomProvider.CreateProvider("VB")
                    references = New String() {"System.dll", "System.Web.Services.dll", "System.Web.dll", "System.Xml.dll", "System.Data.dll"}

                    parms = New CompilerParameters(references)
                    parms.GenerateInMemory = True
                    results = provider.CompileAssemblyFromDom(parms, compileUnit)
                    If (results.Errors.Count > 0) Then
                        For Each oops In results.Errors
                        Next
                        Throw New System.Exception("Compile Error Occurred calling webservice.")
                    End If
                    o = results.CompiledAssembly.CreateInstance(serviceName)
                    ' A wrong serviceName makes CreateInstance return Nothing, and that case is
                    ' reported with the service, the method and the URL in the message.
                    If Not o Is Nothing Then
                        mi = o.GetType.GetMethod(methodName)
                        ' Assigning the Object result to a String converts it by late binding; a
                        ' Nothing return leaves strReturn as Nothing.
                        strReturn = mi.Invoke(o, args)
                    Else
                        Throw New System.Exception("o Objeto 'wsvcClass' é Nothing, verifique o Nome do serviço (" & serviceName & ") e o Methodo (" & methodName & ") ne URL : " & webServiceAsmxUrl)
                    End If
                Else
                    ' With import warnings the function returns Nothing, not the initial empty
                    ' string.
                    strReturn = Nothing
                End If
                ' This cleanup runs only when no exception occurred; the Using still disposes the
                ' client on both paths.
                wsdlStream.Close()
                wsdlStream.Dispose()
                wsdlStream = Nothing
                description = Nothing
                importer = Nothing
                nmspace = Nothing
                compileUnit = Nothing
                warning = Nothing
                If provider IsNot Nothing Then provider.Dispose()
                references = Nothing
                parms = Nothing
                results = Nothing
                oops = Nothing
                o = Nothing
                mi = Nothing
            End Using
        Catch ex As Exception
            ' The useful error from a reflection call is usually the inner exception of a
            ' TargetInvocationException, so that one is logged when present, while the original
            ' exception is the one rethrown.
            Dim exLog As Exception = If(ex.InnerException, ex)
            grava_evento("SoapNET: CallWebService: " & exLog.Message & vbCrLf & "stack trace: " & exLog.StackTrace & vbCrLf & exLog.Source, EventLogEntryType.Error)
            Throw ex
        Finally

        End Try

        Return strReturn
    End Function
    ''' <summary>
    ''' SOAP 1.1 variant that reports failures as a returned string starting with "Dll: " instead of
    ''' throwing, so callers must check that prefix to tell an error from a result. On the compiled
    ''' path it first calls the service's statusWS, which must therefore exist on the same proxy
    ''' class.
    ''' </summary>
    Public Function CallWebServiceSoap11(webServiceAsmxUrl As String, serviceName As String, methodName As String, args() As String)
        'Criado para ser utilizado no arquivo .Net de configurações e classes do modulo
        '
        'Utilização:
        '    serviceName é uma constante que criamos no arquivo Config.vb
        '    methodName é uma constante que criamos no arquivo Config.vb
        '    args é um array de objetos com todos os parâmetros
        'Exemplo:
        '    Dim strReturn As String = CallWebService(serviceName, methodName, args)
        '
        'strReturn expecra o retorno da Função chamada.


        Try
            Dim client As WebClient = New WebClient()
            Dim wsdlStream As Stream = client.OpenRead(webServiceAsmxUrl & "?wsdl")
            Dim description As ServiceDescription = ServiceDescription.Read(wsdlStream)
            wsdlStream.Close()
            Dim importer As ServiceDescriptionImporter = New ServiceDescriptionImporter()

            'server type
            importer.ProtocolName = "Soap"
            ' ProtocolName "Soap" above picks the WSDL's SOAP 1.1 binding, where the other entry
            ' points use "Soap12".
            importer.AddServiceDescription(description, Nothing, Nothing)
            importer.Style = ServiceDescriptionImportStyle.Client
            importer.CodeGenerationOptions = CodeGenerationOptions.GenerateProperties
            Dim nmspace As CodeNamespace = New CodeNamespace()
            Dim compileUnit As CodeCompileUnit = New CodeCompileUnit()
            compileUnit.Namespaces.Add(nmspace)
            Dim warning As ServiceDescriptionImportWarnings = importer.Import(nmspace, compileUnit)
            If (warning = 0) Then
                Dim provider As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
                Dim references() As String = {"System.dll", "System.Web.Services.dll", "System.Web.dll", "System.Xml.dll", "System.Data.dll"}

                Dim parms As CompilerParameters = New CompilerParameters(references)
                parms.GenerateInMemory = True
                Dim results As CompilerResults = provider.CompileAssemblyFromDom(parms, compileUnit)
                If (results.Errors.Count > 0) Then
                    Dim oops As CompilerError
                    For Each oops In results.Errors
                        Debug.WriteLine("========Compiler error============")
                        gravaLog("Dll: ========Compiler error============")
                        Debug.WriteLine(oops.ErrorText)
                        ' Each compiler error is also appended to log.txt, so it can be read
                        ' without a debugger attached.
                        gravaLog("Dll - oops.ErrorText: " + oops.ErrorText)
                    Next
                    gravaLog("Compile Error Occurred calling webservice.")
                    Throw New System.Exception("Compile Error Occurred calling webservice.")
                End If
                Dim o As Object = results.CompiledAssembly.CreateInstance(serviceName)
                ' verifica as rotas do webservice
                Dim t As Type = o.GetType()
                Dim lcRetTstWS As String
                ' InvokeMember with InvokeMethod calls the public instance statusWS with no
                ' arguments; if it throws or is missing, the Catch below returns the error and the
                ' requested method is never called.
                lcRetTstWS = t.InvokeMember("statusWS", _
                    Reflection.BindingFlags.InvokeMethod, _
                    Nothing, _
                    o, _
                    Nothing)
                gravaLog("Dll t.invoke: " + lcRetTstWS)
                Dim mi As MethodInfo = o.GetType.GetMethod(methodName)
                ' The result is coerced to String for logging and return, and args must match the
                ' method's parameter count and types.
                lcRetTstWS = mi.Invoke(o, args)
                gravaLog("Dll: " + lcRetTstWS)
                Return lcRetTstWS
            End If
            Return Nothing
        Catch ex As Exception
            ' The error text is returned, not thrown; with an inner exception, such as a service
            ' fault wrapped by reflection, the result reads "Dll: outer - inner: inner message".
            gravaLog("Dll: " + ex.Message)
            If ex.InnerException IsNot Nothing Then
                gravaLog("Dll inner: " + ex.InnerException.Message)
                Return "Dll: " + ex.Message + " - inner: " + ex.InnerException.Message
            End If
            Return "Dll: " + ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Appends a timestamped line to log.txt, resolved against the process's current directory.
    ''' Adding vbNewLine to WriteLine's own line break leaves a blank line after each entry. A call
    ''' with no argument writes only the timestamp and the " : " separator.
    ''' </summary>
    Private Sub gravaLog(Optional linha As String = "")
        Try
            ' The True argument opens the file for appending and creates it if it does not exist.
            Dim strW As New StreamWriter("log.txt", True)
            ' {0:G} formats Now with the current culture's short date and long time pattern.
            strW.WriteLine(String.Format("{0:G}", Now()) & " : " & linha & vbNewLine)
            strW.Close()
        Catch ex1 As Exception
            ' se der problemas a gravação descartar o erro, senão fica eternamente buscando gravar o erro que impede a gravação da linha.
        End Try
    End Sub
    ''' <summary>
    ''' Takes the 15 entry fields as one comma-separated string, splits it and forwards the pieces
    ''' to the 17-parameter overload. Fewer than 15 pieces make the args(n) indexing throw
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Function GravaLancamento(ByVal webServiceAsmxUrl As String, pkey As String, pArgs As String) As String
        UrlWS = webServiceAsmxUrl
        Dim args() As String
        args = Split(pArgs, ",")
        ' o histórico (8º campo) é texto livre e pode ter vírgulas: os 7 campos seguintes são contados do fim
        If UBound(args) > 14 Then
            ' The extra pieces number UBound - 14, so the history spans UBound - 13 pieces from
            ' index 7. With history "a,b" there are 16 pieces (UBound 15), and indexes 7 and 8 are
            ' joined back into "a,b".
            args(7) = String.Join(",", args, 7, UBound(args) - 13)
            ' The last seven pieces then move down to indexes 8 to 14 (here from 9 to 15), so the
            ' trailing fields sit where the overload reads them; elements past index 14 are
            ' ignored.
            Array.Copy(args, UBound(args) - 6, args, 8, 7)
        End If

        gravaLog("GravaLancamento: " & UrlWS)

        ' Assigning to the function name sets the return value, and the argument count selects the
        ' 17-parameter overload.
        GravaLancamento = GravaLancamento(UrlWS, pkey, args(0), args(1), args(2), args(3), args(4), args(5), args(6), args(7), args(8), args(9), args(10), args(11), args(12), args(13), args(14))
    End Function

    ''' <summary>
    ''' Array form of the same entry: the history must already be one element, and at least 15
    ''' elements are needed because indexes 0 to 14 are read without checks; extra elements are
    ''' ignored.
    ''' </summary>
    Public Function GravaLancamento(ByVal webServiceAsmxUrl As String, pkey As String, args() As String) As String
        UrlWS = webServiceAsmxUrl
        gravaLog("GravaLancamento: " & UrlWS)
        Return GravaLancamento(UrlWS, pkey, args(0), args(1), args(2), args(3), args(4), args(5), args(6), args(7), args(8), args(9), args(10), args(11), args(12), args(13), args(14))
    End Function

    ''' <summary>
    ''' Sends a request to UrlWS exactly as an earlier GravaLancamento call stored it, with no
    ''' scheme or path added, and maps the reply to a status text. Any exception comes back as its
    ''' message instead of being thrown.
    ''' </summary>
    Public Function GravaLancamentoold(ByVal pEmp As String, ByVal pFL As String _
                                     , ByVal pDtGer As String, ByVal pCompet As String _
                                     , ByVal pContabDebitoCredito As String, ByVal pCenCustoDebitoCredito As String _
                                     , ByVal pNatureza As String, ByVal pDescrHistorico As String _
                                     , ByVal pValorLancamento As String _
                                     , ByVal pC10 As String, ByVal pC11 As String _
                                     , ByVal pC12 As String, ByVal pC13 As String _
                                     , ByVal pC14 As String, ByVal pC15 As String) As String

        Try
            gravaLog("GravaLancamento - iniciou: " + UrlWS)
158:
            Dim url As String = UrlWS
160:
161:
            Dim acao As String = "Gravar"
162:
            Dim json As String = ""
163:
            Dim consulta As String = ""
164:
            Dim oP_WebClient As New System.Net.WebClient
165:
            Dim resultado As String = ""
166:
167:
reenvia:
            consulta = url
324:
            Console.WriteLine(consulta)
325:
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(consulta)
327:
            gravaLog("GravaLancamento: criate request" + consulta)
331:
            request.Credentials = CredentialCache.DefaultCredentials
            CType(request, System.Net.HttpWebRequest).UserAgent = ".NET Framework Example Client"
            request.Method = "GET"
            Dim postData As String = json 'ler os dados...
            ' postData is json, which stays empty in this method, so the body written has zero
            ' bytes.
            Dim byteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(postData)
333:
            request.ContentLength = byteArray.Length
            request.ContentType = "application/x-www-form-urlencoded"
            Dim dataStream As Stream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
            Dim response As System.Net.WebResponse = request.GetResponse()
            Console.WriteLine(CType(response, HttpWebResponse).StatusDescription)
337:
341:
            dataStream = response.GetResponseStream()
343:
            Dim reader As New StreamReader(dataStream)
345:
            Dim responseFromServer As String = reader.ReadToEnd()
347:
            Console.WriteLine(consulta + json)
348:
351:
            reader.Close()
352:
            response.Close()
356:
            ' Only a reply with a positive declared Content-Length and status 200 is inspected; on
            ' any other path control falls off the end of the Function, which then returns
            ' Nothing.
            If response.ContentLength > 0 Then
357:
                If CType(response, System.Net.HttpWebResponse).StatusCode = 200 Then
358:
                    Console.WriteLine(responseFromServer)
359:
                    ' InStr returns a position, nonzero when the text is found, and VB treats
                    ' nonzero as True; a reply containing the text Message": "An error has
                    ' occurred. counts as a failure.
                    If InStr(responseFromServer, "Message"": ""An error has occurred.") Then
                        Return "Um erro cocorreu na webApi MXM! Vide log do WebService."
                    Else
                        If InStr(responseFromServer, "Some problem") Then
363:

                            Console.WriteLine(consulta + json)

                            If acao = "grava" Then
                                GoTo reenvia
                            Else
371:
                            End If
                        Else
378:
379:
                            Console.Write(vbCr & vbLf & "ok")
380:
                            ' A 200 reply that contains neither marker counts as success.
                            Return "Lancamento realizado!"
                        End If
397:
                    End If
                Else
398:
                End If
400:
            End If
403:

404:
406:
407:
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function GravaLancamento(pUrl As String, pKey As String, pEmp As String, pFL As String _
                                        , pDtGer As String, pCompet As String _
                                        , pContabDebitoCredito As String, pCenCustoDebitoCredito As String _
                                        , pNatureza As String, pDescrHistorico As String _
                                        , pValorLancamento As String _
                                        , pC10 As String, pC11 As String _
                                        , pC12 As String, pC13 As String _
                                        , pC14 As String, pC15 As String) As String
        Try
            ' The URL and key are kept in the class fields, where GravaLancamentoold also reads
            ' UrlWS.
            ApiKeY = pKey

158:
            UrlWS = pUrl
            Dim url As String = "http://" + UrlWS
160:
            Dim Uri As String = ApiKeY
161:
            Dim acao As String = "Gravar"
162:
            Dim json As String = ""
163:
            Dim consulta As String = ""
164:
            Dim oP_WebClient As New System.Net.WebClient
165:
            Dim resultado As String = ""
166:

            Dim User As String
            Dim Password As String
            Dim EnvironmentName As String

167:
169:
            If ApiKeY = "" Then
                gravaLog("ApiKey não informada")
            Else
                Dim i_Chaves() As String
                Dim ikey As String

                ' para cada chave passada nos parâmetros..
                i_Chaves = Split(ApiKeY, ";")
                ' Each entry is matched on its first four characters, case-insensitively, and its
                ' value is the text between the first and second "=". For example,
                ' "user=u1;pass=p1;base=b1" gives User u1, Password p1 and EnvironmentName b1. A
                ' matched entry with no "=" throws IndexOutOfRangeException.
                For Each ikey In i_Chaves
                    ' Unrecognised entries are skipped, and a missing entry leaves its variable
                    ' Nothing, which JsonTexto turns into an empty JSON string.
                    Select Case UCase(Left(ikey, 4))
                        Case "USER"
                            User = Split(ikey, "=")(1)
                        Case "PASS"
                            Password = Split(ikey, "=")(1)
                        Case "BASE"
                            EnvironmentName = Split(ikey, "=")(1)
                    End Select
                Next
            End If
            gravaLog("Iniciou envio comando... UrlWS: " & UrlWS.ToString)

            gravaLog("Verifica dados: ")

231:
            gravaLog("ação: " + acao)
            ' The body holds one header record and one detail line, both with sequence "1". pDtGer
            ' fills both the entry date and the typing date, pC13 fills the entry sequence, and
            ' every value, amounts included, is sent as a JSON string. Each value passes through
            ' JsonTexto, so quotes, backslashes and control characters are escaped inside the
            ' literals.
            Dim principal As String = "{" & Chr(34) & "AutheticationToken" & Chr(34) & ":{" & Chr(34) & "Username" & Chr(34) & ":" & Chr(34) & JsonTexto(User) & Chr(34) & "" _
            & "," & Chr(34) & "Password" & Chr(34) & ":" & Chr(34) & JsonTexto(Password) & Chr(34) & "," & Chr(34) & "EnvironmentName" & Chr(34) & ":" & Chr(34) & "" & JsonTexto(EnvironmentName) & "" & Chr(34) & "}," & Chr(34) & "Data" & Chr(34) & ":{" & Chr(34) & "InterfacedaContabilidade" & Chr(34) & ":[{" & Chr(34) & "SequenciadoRegistro" & Chr(34) & ":" & Chr(34) & "1" & Chr(34) & "," & Chr(34) & "CodigodaEmpresa" & Chr(34) & ":" & Chr(34) & JsonTexto(pEmp) & Chr(34) _
            & "," & Chr(34) & "LoteContabil" & Chr(34) & ":" & Chr(34) & JsonTexto(pFL) & Chr(34) _
            & "," & Chr(34) & "DatadoLancamento" & Chr(34) & ":" & Chr(34) & JsonTexto(pDtGer) & Chr(34) _
            & "," & Chr(34) & "NumerodoDocumento" & Chr(34) & ":" & Chr(34) & JsonTexto(pCompet) & Chr(34) _
            & "," & Chr(34) & "InterfaceDetalhedaContabilidade" & Chr(34) & ":[{" & Chr(34) & "ContaContabil" & Chr(34) & ": " & Chr(34) & JsonTexto(pContabDebitoCredito) & Chr(34) _
            & "," & Chr(34) & "CentrodeCusto" & Chr(34) & ":" & Chr(34) & JsonTexto(pCenCustoDebitoCredito) & Chr(34) _
            & "," & Chr(34) & "IndicadordoLancamento" & Chr(34) & ":" & Chr(34) & JsonTexto(pNatureza) & Chr(34) _
            & "," & Chr(34) & "HistoricodoLancamento" & Chr(34) & ":" & Chr(34) & JsonTexto(pDescrHistorico) & Chr(34) _
            & "," & Chr(34) & "ValordoLancamento" & Chr(34) & ":" & Chr(34) & JsonTexto(pValorLancamento) & Chr(34) _
            & "," & Chr(34) & "DatadeDigitacaodoLancamento" & Chr(34) & ":" & Chr(34) & JsonTexto(pDtGer) & Chr(34) _
            & "," & Chr(34) & "SequencialdoLancamento" & Chr(34) & ":" & Chr(34) & JsonTexto(pC13) & Chr(34) _
            & "," & Chr(34) & "SequencialdoLancamentodoRegistro" & Chr(34) & ":" & Chr(34) & "1" & Chr(34) & "}]}]}}"
            json = principal

273:
283:
313:
321:

            ' NAO PODE TER ESPAÇOS!
            consulta = url & "/InterfacedaContabilidade/" & acao & "/"
324:
            Console.WriteLine(consulta)
325:
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(consulta)
327:
            ' The key check comes after the request object is created but before anything is sent;
            ' the jump goes to the end of the Try body, so the function returns Nothing.
            If (ApiKeY = "") Then
328:
                gravaLog("ApiKey não informada")
                GoTo fim_GravaLancamento
            End If
331:
            request.Credentials = CredentialCache.DefaultCredentials
            CType(request, System.Net.HttpWebRequest).UserAgent = ".NET Framework Example Client"
            request.Method = "POST"
            Dim postData As String = json
            ' ContentLength must be the UTF-8 byte count, not the character count, and must be set
            ' before the request stream is opened; an accented letter such as é takes two bytes.
            Dim byteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(postData)
333:
            request.ContentLength = byteArray.Length
            request.ContentType = "application/json"
            Dim dataStream As Stream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
            ' HttpWebRequest raises WebException for error statuses such as 404 or 500, so those
            ' reach the Catch below and never get to the status check further down.
            Dim response As System.Net.WebResponse = request.GetResponse()
            Console.WriteLine(CType(response, HttpWebResponse).StatusDescription)
337:
341:
            dataStream = response.GetResponseStream()
343:
            Dim reader As New StreamReader(dataStream)
345:
            Dim responseFromServer As String = reader.ReadToEnd()
347:
            Console.WriteLine(consulta + json)
348:
            gravaLog(consulta)
351:
            reader.Close()
352:
            response.Close()
356:
            ' An empty body skips both checks and falls through to the "no data" message below.
            If responseFromServer <> "" Then
357:
                If CType(response, System.Net.HttpWebResponse).StatusCode = 200 Then
358:
                    ' The failure test is a case-sensitive search for "error" anywhere in the
                    ' reply text, and only matching replies are written to the log in full.
                    Console.WriteLine(responseFromServer)
359:
                    'verificar response captura erro
                    If InStr(responseFromServer, "error") Then
                        gravaLog("resposta Do WebSercice:  " & responseFromServer)
                        gravaLog()
                        Return "Um erro cocorreu na webApi MXM! Vide log do WebService."
                    Else
                        'já veio correto
                        Return responseFromServer
                    End If
                Else
398:
                    ' Both StatusCode.ToString and Enum.GetName yield the enum name, so a 201
                    ' reply gives "HttpStatusCode <> OK: Created Created".
                    Return "HttpStatusCode <> OK: " & CType(response, System.Net.HttpWebResponse).StatusCode.ToString & " " & System.Enum.GetName(CType(response, System.Net.HttpWebResponse).StatusCode.GetType, CType(response, System.Net.HttpWebResponse).StatusCode)
                End If
            End If
            gravaLog()
            Return "Um erro cocorreu na webApi MXM! Vide log do WebService.   não retornou dados,.. "

' Target of the empty-key jump; no statement follows it, so the function returns Nothing.
fim_GravaLancamento:
        Catch ex As Exception
            ' The log entry includes the Erl() value, and the exception is rethrown so callers
            ' still see it.
            gravaLog("ex: " & ex.Message & " - gravaLancamento, linha: " & Erl())
            Throw ex
        End Try

    End Function

    Private Shared Function JsonTexto(valor As String) As String
        If valor Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder(valor.Length)
        For Each c As Char In valor
            Select Case c
                Case """"c : sb.Append("\""")
                Case "\"c : sb.Append("\\")
                Case Else
                    If AscW(c) < 32 Then sb.Append("\u" & AscW(c).ToString("x4")) Else sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes pMessage to the local Application event log under a fixed source, registering that
    ''' source first if it is not already registered. Entries carry event id 234 and category 3. Any
    ''' failure, such as lacking the rights to create the source, is swallowed so that logging never
    ''' replaces the caller's own exception.
    ''' </summary>
    Private Sub grava_evento(pMessage As String, Optional icon As EventLogEntryType = EventLogEntryType.Information)
        Dim EventLogger As EventLog = Nothing
        Dim EventSrc As String
        Dim EventLogName As String
        Dim EventMSG As String
        Dim EvComputer As String
        Try
            EventSrc = "HTimerESocial"
            EventLogName = "Application"
            EventMSG = pMessage
            EvComputer = "."
            ' "." names the local machine for both the source lookup and the source creation.
            If Not EventLog.SourceExists(EventSrc, EvComputer) Then EventLog.CreateEventSource(EventSrc, EventLogName, EvComputer)
            EventLogger = New EventLog(EventLogName, EvComputer, EventSrc)
            EventLogger.WriteEntry(EventMSG, icon, 234, CType(3, Short))
        Catch ex As Exception

        Finally
            EventSrc = Nothing : EventLogName = Nothing : EventMSG = Nothing : EvComputer = Nothing
            ' Disposal sits in Finally so the log handle is released whether or not the write
            ' succeeded.
            If EventLogger IsNot Nothing Then EventLogger.Dispose()
            EventLogger = Nothing
        End Try
    End Sub

End Class
