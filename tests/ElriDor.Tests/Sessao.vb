Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports ElriDor
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program in the test process: writes the configuration its start reads (db/settings.sh, for
''' the version of the running program, as ./start.sh does), runs DCMAIN.MAIN and answers its
''' dialogs from a timer of the test's thread: the connection dialog takes the configured
''' connection, DIC_Login gets a user and password, each message box is noted and answered, and a
''' test may act on other forms it expects (Acoes, by form name) while they are shown modally.
''' </summary>
Friend Class Sessao
    Implements IDisposable

    Public ReadOnly Mensagens As New List(Of String)
    Public ReadOnly Acoes As New Dictionary(Of String, Action(Of Form))
    Public Resposta As DialogResult = DialogResult.Yes
    Public Usuario As String = "SUPERVISOR"
    Public Senha As String = "super123"
    ''' <summary>A refused login is left by closing (unloading) its window instead of by the toolbar's SAI.</summary>
    Public SaiPelaJanela As Boolean

    Private ReadOnly mTimer As New Timer With {.Interval = 100}
    Private Shared mConfigurado As Boolean

    Public Sub New()
        Configura()
        AddHandler mTimer.Tick, AddressOf Responde
        mTimer.Start()
    End Sub

    Public Shared ReadOnly Property Raiz As String
        Get
            Dim s As String = AppDomain.CurrentDomain.BaseDirectory
            Do Until File.Exists(Path.Combine(s, "db", "settings.sh"))
                s = Path.GetDirectoryName(s.TrimEnd(Path.DirectorySeparatorChar))
            Loop
            Return s
        End Get
    End Property

    Public Shared Sub Configura()
        If mConfigurado Then Exit Sub
        Dim sPrograma As String = If(Assembly.GetEntryAssembly(), GetType(DCMAIN).Assembly).Location
        Using p = Process.Start(New ProcessStartInfo("bash", $"""{Path.Combine(Raiz, "db", "settings.sh")}"" ""{sPrograma}""") With {.UseShellExecute = False})
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("db/settings.sh failed")
        End Using
        mConfigurado = True
    End Sub

    Public ReadOnly Property MDI As MDIDicionario
        Get
            Return Global.ElriDor.My.MyProject.Forms.MDIDicionario
        End Get
    End Property

    ''' <summary>The start as users run it, then Arquivo ▸ Login.</summary>
    Public Sub Entra()
        DCMAIN.MAIN()
        MDI.mnuArqOpc_000.PerformClick()
    End Sub

    Private Sub Responde(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.IsDisposed OrElse Not f.Visible Then Continue For
            Dim sNome As String = f.GetType().Name
            If Acoes.ContainsKey(sNome) AndAlso f.Tag Is Nothing AndAlso Mostrada(f) Then
                f.Tag = "respondido"
                Dim acao As Action(Of Form) = Acoes(sNome)
                Dim alvo As Form = f
                Adiante(f, Sub()
                               ' A DoEvents inside the form's Load runs this too early: wait for the next tick.
                               If New StackTrace().GetFrames().Any(Function(q) q.GetMethod() IsNot Nothing AndAlso q.GetMethod().Name = "OnLoad") Then
                                   alvo.Tag = Nothing
                               Else
                                   acao(alvo)
                               End If
                           End Sub)
                Continue For
            End If
            Select Case sNome
                Case "FrmConexao"
                    f.DialogResult = DialogResult.OK
                Case "DIC_Login"
                    Dim oLogin As DIC_Login = DirectCast(f, DIC_Login)
                    If f.Tag Is Nothing Then
                        f.Tag = "respondido"
                        oLogin.txUserID.Text = Usuario
                        oLogin.txUserPWD.Text = Senha
                        Adiante(f, Sub() oLogin.cmdLogin.PerformClick())
                    ElseIf CStr(f.Tag) = "respondido" AndAlso Not Application.OpenForms.Cast(Of Form).Any(Function(m) m.GetType().Name = "MessageBoxForm") Then
                        ' still up after its answer: the login was refused, so the user leaves it
                        f.Tag = "saindo"
                        If SaiPelaJanela Then
                            Adiante(f, Sub() VBLibrary.VB6Methods.Unload6(oLogin))
                        Else
                            Adiante(f, Sub() oLogin.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crSAI))
                        End If
                    End If
                Case "MessageBoxForm"
                    Dim fld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                    Mensagens.Add(CStr(If(fld Is Nothing, f.Text, fld.GetValue(f))))
                    f.DialogResult = Resposta
                    f.Close()
            End Select
        Next
    End Sub

    ''' <summary>True once the form's Load is over and it is on screen (Mono's Form raised Shown).</summary>
    Private Shared Function Mostrada(f As Form) As Boolean
        Dim fld As FieldInfo = GetType(Form).GetField("shown_raised", BindingFlags.Instance Or BindingFlags.NonPublic)
        Return fld Is Nothing OrElse CBool(fld.GetValue(f))
    End Function

    ''' <summary>
    ''' Runs a user's action after this tick: an action that opens a message box or a modal form
    ''' must not run inside the timer's handler, or the timer cannot answer that box.
    ''' </summary>
    Private Sub Adiante(f As Form, pAcao As Action)
        f.BeginInvoke(New MethodInvoker(Sub()
                                            Try
                                                pAcao()
                                            Catch ex As Exception
                                                Mensagens.Add("(teste) " & ex.Message)
                                            End Try
                                        End Sub))
    End Sub

    ''' <summary>Presses a button of a form's toolbar as the user does (nothing happens while it is disabled).</summary>
    Public Shared Sub Botao(pBarra As CRToolBar80.CRTBAR, pChave As String)
        Dim oItem As ToolStripItem = DirectCast(pBarra.Controls(0), ToolStrip).Items("btn" & pChave)
        If oItem.Enabled Then pBarra.CR_ClicaBotao(CType([Enum].Parse(GetType(CRToolBar80.crEnumTBBotoes), "cr" & pChave), CRToolBar80.crEnumTBBotoes))
    End Sub

    ''' <summary>First column of the first row of a query on the test's own connection.</summary>
    Public Shared Function Valor(pSQL As String) As Object
        Dim oCnx As New ADODB.Connection
        oCnx.Open("DSN=suite")
        Try
            Dim oRs As ADODB.Recordset = oCnx.Execute(pSQL)
            Return If(oRs.EOF, Nothing, oRs.Fields(0).Value)
        Finally
            oCnx.Close()
        End Try
    End Function

    ''' <summary>The PostgreSQL connection that the ADO stand-in opens for the configured database.</summary>
    Public Shared Function CadeiaPostgres() As String
        Dim oCnx As New ADODB.Connection
        oCnx.Open("DSN=suite")
        Try
            Dim oRs As ADODB.Recordset = oCnx.Execute("SELECT current_database(), current_user, inet_server_port()")
            Dim sSenha As String = ""
            For Each sLinha As String In File.ReadAllLines(Path.Combine(Raiz, "db", "settings.conf"))
                If sLinha.StartsWith("DB_PASSWORD=") Then sSenha = sLinha.Substring(12)
            Next
            If Environment.GetEnvironmentVariable("DB_PASSWORD") <> "" Then sSenha = Environment.GetEnvironmentVariable("DB_PASSWORD")
            Return New Npgsql.NpgsqlConnectionStringBuilder With {.Host = "127.0.0.1", .Port = CInt(oRs.Fields(2).Value), .Database = CStr(oRs.Fields(0).Value),
                                                               .Username = CStr(oRs.Fields(1).Value), .Password = sSenha}.ConnectionString
        Finally
            oCnx.Close()
        End Try
    End Function

    ''' <summary>
    ''' A second, empty database of the local server, reached as the ODBC data source pDSN (listed
    ''' under HKLM\SOFTWARE\ODBC\ODBC.INI, opened by the ADO stand-in through DB_DSN_&lt;DSN&gt;).
    ''' </summary>
    Public Shared Sub CriaBaseLocal(pDSN As String)
        Dim oPrincipal As New Npgsql.NpgsqlConnectionStringBuilder(CadeiaPostgres())
        Dim sBase As String = oPrincipal.Database & "_" & pDSN
        Using oSu As New Npgsql.NpgsqlConnection(New Npgsql.NpgsqlConnectionStringBuilder(oPrincipal.ConnectionString) With {.Username = "postgres", .Database = "postgres", .Password = ""}.ConnectionString)
            oSu.Open()
            For Each sComando As String In {"DROP DATABASE IF EXISTS " & sBase & " WITH (FORCE)", "CREATE DATABASE " & sBase & " OWNER " & oPrincipal.Username}
                Using oCmd As New Npgsql.NpgsqlCommand(sComando, oSu)
                    oCmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Environment.SetEnvironmentVariable("DB_DSN_" & pDSN.ToUpperInvariant(), sBase)
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\ODBC\ODBC.INI\" & pDSN).Dispose()
    End Sub

    ''' <summary>DIC_ConexaoIndep's answer: a PostgreSQL data source, with the configured login.</summary>
    Public Shared Sub ConectaDSN(f As Form, pDSN As String)
        Dim oCnx As DIC_ConexaoIndep = DirectCast(f, DIC_ConexaoIndep)
        Dim oPrincipal As New Npgsql.NpgsqlConnectionStringBuilder(CadeiaPostgres())
        oCnx.cbBanco.ListIndex = 3
        oCnx.cbDSN.ListIndex = Enumerable.Range(0, oCnx.cbDSN.ListCount).First(Function(i) oCnx.cbDSN.get_List(i) = pDSN)
        oCnx.txUserID.Text = oPrincipal.Username
        oCnx.txUserPWD.Text = oPrincipal.Password
        oCnx.cmdAbreBD.PerformClick()
    End Sub

    ''' <summary>Types pCaminho into the file dialog being shown and presses its Open/Save button.</summary>
    Public Shared Sub EscolheArquivo(pDialogo As FileDialog, pCaminho As String)
        Dim bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        DirectCast(GetType(FileDialog).GetField("fileNameComboBox", bf).GetValue(pDialogo), Control).Text = pCaminho
        DirectCast(GetType(FileDialog).GetField("openSaveButton", bf).GetValue(pDialogo), Button).PerformClick()
    End Sub

    Public Shared Sub Executa(pSQL As String)
        Dim oCnx As New ADODB.Connection
        oCnx.Open("DSN=suite")
        Try
            oCnx.Execute(pSQL)
        Finally
            oCnx.Close()
        End Try
    End Sub

    ''' <summary>Logs out when logged in and closes the program's windows, so the next test starts anew.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If TypeOf f Is VBLibrary.VB6Form AndAlso Not TypeOf f Is MDIDicionario Then VBLibrary.VB6Methods.Unload6(f)
            Next
            If CRLibCnx.HDIC.BDAberto AndAlso MDI.mnuArqOpc_001.Enabled Then MDI.mnuArqOpc_001.PerformClick()
            MDI.Close()
            MDI.Dispose()
        Finally
            mTimer.Stop()
            mTimer.Dispose()
            Application.DoEvents()
        End Try
    End Sub

End Class
