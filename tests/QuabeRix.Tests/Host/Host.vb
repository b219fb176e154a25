Imports System.Windows.Forms
Imports QuabeRix

''' <summary>
''' Runs QuabeRix's own start steps (L_Main.Main) up to the licence check, which it leaves out
''' (the licence manager always refuses; QUABERIX_MAIN=1 runs L_Main.Main itself), then
''' CR_f77BootUp and the main window MDIProcInd, whose Load ends the process. The command line is the
''' program's, as users give it. The login dialog gets the user and password of QUABERIX_USER and
''' QUABERIX_PWD; message boxes are answered at once and their text written to standard output
''' ("MSGBOX: ...").
''' </summary>
Module Host

    <STAThread>
    Sub Main()
        Dim oFecha As New Timer With {.Interval = 100}
        AddHandler oFecha.Tick, AddressOf FechaMensagens
        oFecha.Start()

        If Environment.GetEnvironmentVariable("QUABERIX_MAIN") = "1" Then
            ' the start as users run it, licence included
            L_Main.Main()
            Fim("L_Main.Main returned")
        End If

        VisualBasic6_Support.EnsureVB6LibraryInitialization()
        HSIS.VERSAO = CStr(VisualBasic6_Support.App6.Major) & "." & CStr(VisualBasic6_Support.App6.Minor)
        HSIS.Custom = True
        HSIS.NroChaveModKey = 120100020
        HSIS.NroModulo = 20

        Dim bExec As Boolean = InStr(Trim(UCase(Command())), "/S") > 0
        Dim nPspExecOpcao As Short = 0
        CR77Lib.gsCommand = Command()
        Try
            GetType(L_Main).GetMethod("sLogInicio", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
        Catch ex As Reflection.TargetInvocationException
            ' as in Main, a log that can't be written does not stop the start
        End Try
        Dim ArrayComando() As String = CR77Lib.gsCommand.Split("/"c)
        If UBound(ArrayComando) = 2 Then Short.TryParse(Right(Trim(ArrayComando(1)), 1), nPspExecOpcao)

        If Not CR77LibConfig.CR_f77BuscaConfiguracao() Then Fim("configuration")
        If Not CR77Lib.CR_f77AbreConexao(0, bExec, nPspExecOpcao, False, "", "") Then Fim("connection")
        If Not CR77LibLogin.CR_f77Login(False, bExec, "") Then Fim("login")
        Console.WriteLine("LOGIN: " & HSIS.UsrNome)
        If Not CR77Lib.CR_f77BootUp() Then Fim("bootup")
        VBLibrary.VB6Methods.Load6(QuabeRix.My.MyProject.Forms.MDIProcInd)
        Fim("main window loaded")
    End Sub

    Private Sub Fim(ByVal pPasso As String)
        Console.WriteLine("STOP: " & pPasso)
        Environment.Exit(2)
    End Sub

    Private Sub FechaMensagens(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "FrmLogin" AndAlso f.Tag Is Nothing Then
                f.Tag = "respondido"
                Console.WriteLine("LOGIN DIALOG")
                f.Controls.Find("txUserID", True)(0).Text = Environment.GetEnvironmentVariable("QUABERIX_USER")
                f.Controls.Find("txUserPWD", True)(0).Text = Environment.GetEnvironmentVariable("QUABERIX_PWD")
                CType(f.Controls.Find("cmdOK", True)(0), Button).PerformClick()
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                Dim fld As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                Console.WriteLine("MSGBOX: " & CStr(If(fld Is Nothing, f.Text, fld.GetValue(f))))
                f.DialogResult = DialogResult.OK
                f.Close()
            End If
        Next
    End Sub

End Module
