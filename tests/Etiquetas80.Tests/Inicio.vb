Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports Etiquetas80
Imports Xunit

''' <summary>
''' The program's start in the test process: writes the configuration the start reads
''' (db/settings.sh, for the version of the running program, as ./start.sh does), and answers its
''' dialogs from a timer of the test's thread: the login dialog gets a user and password, and each
''' message box is noted and closed.
''' </summary>
Friend Class Inicio
    Implements IDisposable

    Public ReadOnly Mensagens As New List(Of String)
    Public LoginsMostrados As Integer
    Public MsgLogin As String = ""
    ''' <summary>Answers another dialog (a modal form) the program opens; left alone, it is closed after a while.</summary>
    Public Dialogo As Action(Of Form)

    Private ReadOnly mTimer As New Timer With {.Interval = 100}
    Private ReadOnly mUser As String
    Private ReadOnly mSenha As String

    Private Shared mConfigurado As Boolean
    Private mEsperas As Integer

    Public Sub New(pUser As String, pSenha As String)
        mUser = pUser
        mSenha = pSenha
        Configura()
        CR77LibLogin.HSIS = Nothing
        CR77LibLogin.HConexLoginAtivo = Nothing
        CR77LibView.FMDI = Nothing
        AddHandler mTimer.Tick, AddressOf Responde
        mTimer.Start()
    End Sub

    Private Shared Sub Configura()
        If mConfigurado Then Exit Sub
        Dim sRaiz As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(sRaiz, "db", "settings.sh"))
            sRaiz = Path.GetDirectoryName(sRaiz.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim sPrograma As String = If(Assembly.GetEntryAssembly(), GetType(A_Main).Assembly).Location
        Using p = Process.Start(New ProcessStartInfo("bash", $"""{Path.Combine(sRaiz, "db", "settings.sh")}"" ""{sPrograma}""") With {.UseShellExecute = False})
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("db/settings.sh failed")
        End Using
        mConfigurado = True
    End Sub

    Private Sub Responde(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            Select Case f.GetType().Name
                Case "FrmLogin"
                    Dim lbl As Control = f.Controls.Find("lblMsg", True)(0)
                    If lbl.Text <> "" Then
                        ' refused: note why and give up
                        MsgLogin = lbl.Text
                        f.DialogResult = DialogResult.Cancel
                    ElseIf f.Tag Is Nothing Then
                        f.Tag = "respondido"
                        LoginsMostrados += 1
                        f.Controls.Find("txUserID", True)(0).Text = mUser
                        f.Controls.Find("txUserPWD", True)(0).Text = mSenha
                        CType(f.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                    End If
                Case "MessageBoxForm"
                    Dim fld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                    Mensagens.Add(CStr(If(fld Is Nothing, f.Text, fld.GetValue(f))))
                    f.DialogResult = DialogResult.OK
                    f.Close()
                Case Else
                    ' any other dialog left open (a test going wrong) is noted and closed, so no test hangs
                    If f.Modal AndAlso Dialogo IsNot Nothing Then
                        Dialogo(f)
                    ElseIf f.Modal Then
                        mEsperas += 1
                        If mEsperas > 50 Then
                            Mensagens.Add("(" & f.Text & ")")
                            f.DialogResult = DialogResult.Cancel
                        End If
                    End If
            End Select
        Next
    End Sub

    ''' <summary>The start steps of A_Main.Main up to the licence (configuration, connection, login).</summary>
    Public Function AteLicenca() As Boolean
        CR77LibLogin.HSIS.VERSAO = VisualBasic6_Support.App6.Major & "." & VisualBasic6_Support.App6.Minor
        Return CR77LibConfig.CR_f77BuscaConfiguracao() AndAlso
               CR77Lib.CR_f77AbreConexao(0, False, 0, False, "", "") AndAlso
               CR77LibLogin.CR_f77Login(False, False, "")
    End Function

    ''' <summary>Behind the licence: the start steps, CR_f77BootUp and the main window (MDICustom) loaded.</summary>
    Public Function Mdi() As MDICustom
        Assert.True(AteLicenca() AndAlso CR77Lib.CR_f77BootUp(), String.Join(" | ", Mensagens))
        VBLibrary.VB6Methods.Load6(Global.Etiquetas80.My.MyProject.Forms.MDICustom)
        Assert.True(Global.Etiquetas80.My.MyProject.Forms.MDICustom.Visible, String.Join(" | ", Mensagens))
        Return Global.Etiquetas80.My.MyProject.Forms.MDICustom
    End Function

    ''' <summary>The lines the renderer stand-in wrote for report pRpt (its text file in the temp folder).</summary>
    Public Shared Function Relatorio(ByVal pRpt As String) As String()
        Dim sArq As String = Path.Combine(Path.GetTempPath(), pRpt & ".txt")
        Return If(File.Exists(sArq), File.ReadAllLines(sArq), New String() {})
    End Function

    Public Shared Sub ApagaRelatorio(ByVal pRpt As String)
        File.Delete(Path.Combine(Path.GetTempPath(), pRpt & ".txt"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Stop()
        mTimer.Dispose()
        ' the windows a test left open (main window, report previews)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
    End Sub

End Class
