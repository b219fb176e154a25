Imports System.Diagnostics
Imports System.IO
Imports Xunit

''' <summary>
''' Runs QuabeRix's start behind the licence (QuabeRix.TestHost) with the command line a scheduled
''' task gives it, in a process of its own, as MDIProcInd's Load ends the process. The log folder
''' C:\Rh800 is a folder "C:/Rh800" in the working folder under MONO_IOMAP; the program runs in
''' Brazilian Portuguese, as its dates are written day first.
''' </summary>
Friend Module Processamento

    Public ReadOnly PastaHost As String = AppDomain.CurrentDomain.BaseDirectory
    Private mConfigurado As Boolean

    ''' <summary>
    ''' Runs the program with pArgs (behind the licence; with pComoUsuarios, L_Main.Main as users run
    ''' it); returns what it wrote (login, message boxes).
    ''' </summary>
    Public Function Executa(ByVal pArgs As String, Optional ByVal pUser As String = "", Optional ByVal pSenha As String = "", Optional ByVal pComoUsuarios As Boolean = False) As String
        Configura()
        Directory.CreateDirectory(Path.Combine(PastaHost, "C:", "Rh800"))
        Dim psi As New ProcessStartInfo("mono", "QuabeRix.TestHost.exe " & pArgs) With {
            .WorkingDirectory = PastaHost, .UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("LANG") = "pt_BR.UTF-8"
        psi.EnvironmentVariables("LC_ALL") = "pt_BR.UTF-8"
        psi.EnvironmentVariables("QUABERIX_USER") = pUser
        psi.EnvironmentVariables("QUABERIX_PWD") = pSenha
        psi.EnvironmentVariables("QUABERIX_MAIN") = If(pComoUsuarios, "1", "")
        Using p As Process = Process.Start(psi)
            Dim tSaida As Threading.Tasks.Task(Of String) = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(600000) Then p.Kill()
            Return tSaida.Result
        End Using
    End Function

    ''' <summary>The configuration the start reads (db/settings.sh, as ./start.sh writes it).</summary>
    Private Sub Configura()
        If mConfigurado Then Exit Sub
        Dim oPasta As DirectoryInfo = New DirectoryInfo(PastaHost)
        Do Until oPasta Is Nothing OrElse File.Exists(Path.Combine(oPasta.FullName, "db", "settings.sh"))
            oPasta = oPasta.Parent
        Loop
        If oPasta IsNot Nothing Then
            Dim sScript As String = Path.Combine(oPasta.FullName, "db", "settings.sh")
            Using p = Process.Start(New ProcessStartInfo("bash", $"""{sScript}"" ""{Path.Combine(PastaHost, "QuabeRix.exe")}""") With {.UseShellExecute = False})
                p.WaitForExit()
            End Using
        End If
        mConfigurado = True
    End Sub

    ''' <summary>The first column of the first row of pSQL, in the database the program uses.</summary>
    Public Function Valor(ByVal pSQL As String) As Object
        Dim oCnx As New ADODB.Connection
        oCnx.Open("DSN=suite")
        Try
            Dim oRs As ADODB.Recordset = oCnx.Execute(pSQL)
            Return If(oRs.EOF, Nothing, oRs.Fields(0).Value)
        Finally
            oCnx.Close()
        End Try
    End Function

End Module
