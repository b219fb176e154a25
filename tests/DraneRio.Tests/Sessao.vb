Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports DraneRio
Imports Xunit

''' <summary>
''' The program's start in the test process: writes the configuration the start reads
''' (db/settings.sh, for the version of the running program, as ./start.sh does), and answers its
''' dialogs from a timer of the test's thread: the login dialog gets a user and password, each
''' message box is noted and closed, and any other modal dialog goes to Dialogo (else it is closed
''' after a while).
''' </summary>
Friend Class Sessao
    Implements IDisposable

    Public ReadOnly Mensagens As New List(Of String)
    Public LoginsMostrados As Integer
    Public MsgLogin As String = ""
    ''' <summary>Answers another modal dialog the program opens.</summary>
    Public Dialogo As Action(Of Form)
    ''' <summary>The answer each message box gets (OK; Yes or No for a question).</summary>
    Public Resposta As DialogResult = DialogResult.OK
    ''' <summary>Class name of each modal dialog (not login, not message box) seen.</summary>
    Public ReadOnly Dialogos As New List(Of String)

    Private ReadOnly mTimer As New Timer With {.Interval = 100}
    Public User As String
    Public Senha As String

    Private Shared mConfigurado As Boolean
    Private mEsperas As Integer

    Public Sub New(pUser As String, pSenha As String)
        User = pUser
        Senha = pSenha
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
        Dim sPrograma As String = GetType(L_Main).Assembly.Location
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
                        Dim tx As Control() = f.Controls.Find("txUserID", True)
                        If tx(0).Enabled Then tx(0).Text = User
                        f.Controls.Find("txUserPWD", True)(0).Text = Senha
                        CType(f.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                    End If
                Case "MessageBoxForm"
                    Dim fld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                    Mensagens.Add(CStr(If(fld Is Nothing, f.Text, fld.GetValue(f))))
                    f.DialogResult = Resposta
                    f.Close()
                Case Else
                    If Not f.Modal Then Continue For
                    If f.Tag Is Nothing Then
                        f.Tag = "visto"
                        Dialogos.Add(f.GetType().Name)
                    End If
                    If Dialogo IsNot Nothing Then
                        Dialogo(f)
                    Else
                        ' a dialog left open (a test going wrong) is closed, so no test hangs
                        mEsperas += 1
                        If mEsperas > 30 Then
                            mEsperas = 0
                            f.DialogResult = DialogResult.Cancel
                        End If
                    End If
            End Select
        Next
    End Sub

    ''' <summary>The start steps of L_Main.Main up to the licence (configuration, connection, login).</summary>
    Public Function AteLicenca() As Boolean
        CR77LibLogin.HSIS.VERSAO = VisualBasic6_Support.App6.Major & "." & VisualBasic6_Support.App6.Minor
        CR77LibLogin.HSIS.NroModulo = 19
        Return CR77LibConfig.CR_f77BuscaConfiguracao() AndAlso
               CR77Lib.CR_f77AbreConexao(0, False, 0, False) AndAlso
               CR77LibLogin.CR_f77Login(False, False, "")
    End Function

    ''' <summary>Behind the licence: the start steps, CR_f77BootUp and the main window (MDIObteLorial) loaded.</summary>
    Public Function Mdi() As MDIObteLorial
        Assert.True(AteLicenca() AndAlso CR77Lib.CR_f77BootUp(), String.Join(" | ", Mensagens))
        VBLibrary.VB6Methods.Load6(Global.DraneRio.My.MyProject.Forms.MDIObteLorial)
        Dim f As MDIObteLorial = Global.DraneRio.My.MyProject.Forms.MDIObteLorial
        Assert.True(f.Visible, String.Join(" | ", Mensagens))
        Return f
    End Function

    ''' <summary>Runs pSql on the session's database with the values pValores for its "?" markers.</summary>
    Public Shared Function Executa(ByVal pSql As String, ByVal ParamArray pValores() As Object) As ADODB.Recordset
        Dim cmd As New ADODB.Command With {.ActiveConnection = CR77LibLogin.HSIS.BDConexao, .CommandText = pSql}
        Return cmd.Execute(, pValores)
    End Function

    ''' <summary>Clicks item pIndex of the MDI's menu array pArray, as the user does.</summary>
    Public Shared Sub Menu(ByVal pMdi As MDIObteLorial, ByVal pArray As String, ByVal pIndex As Short)
        Dim oArray As Object = pMdi.GetType().GetField(pArray).GetValue(pMdi)
        CType(oArray(pIndex), ToolStripMenuItem).PerformClick()
    End Sub

    ''' <summary>Clicks the MDI's toolbar button of key pKey.</summary>
    Public Shared Sub Botao(ByVal pMdi As MDIObteLorial, ByVal pKey As String)
        pMdi.Toolbar.ToolStrip.Items.Cast(Of ToolStripItem)().First(Function(it) New VBLibrary.VB6Button(it, 0).Key = pKey).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Stop()
        mTimer.Dispose()
        ' the windows a test left open (children, then the main window)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
    End Sub

End Class
