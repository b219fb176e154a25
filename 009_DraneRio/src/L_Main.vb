' Starts the application: it sets this module's identity globals and loads the configuration, then
' reads connection and login fields from the command line. After that it opens the connection,
' logs in, checks the license and boots, and finally loads the main MDI form. Any failed step ends
' startup.
Imports System.Security.Principal
Imports VBLibrary.VB6Methods

Module L_Main

    Sub Main()

        On Error Resume Next

        HSIS.VERSAO = App6.Major & "." & App6.Minor
        HSIS.Custom = False
        HSIS.NroChaveModKey = 0 'indica Sistema ObteLorial

        HSIS.NroModulo = 19 'indica Modulo ObteLorial
        '
        If Not CR_f77BuscaConfiguracao() Then
            Exit Sub
        End If

        System.Windows.Forms.Application.EnableVisualStyles()


        ' Pega identificação do usuário
        Dim oWI As WindowsIdentity = WindowsIdentity.GetCurrent()

        ' Cria uma WindowsPrincipal
        Dim oWP As New WindowsPrincipal(oWI)

        ' Caso o usuário não estiver executando 
        ' com permissões administrativas

        Dim aHConexLogin As String()
        If Not (oWP.IsInRole(WindowsBuiltInRole.Administrator)) Then
            ' This only warns; startup continues without administrator rights.
            MessageBox.Show("Você precisa executar a aplicação usando a opção 'run as administrator'", "É preciso ser um administrador", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        gsCommand = Command()

        ' o comando é composto por  "FonteDados\NroEstacao\UserID\NivelUser"
        If InStr(gsCommand, "\") > 0 Then
            ' Fields are read from indices 1 to 4, so text before the first separator is not used.
            aHConexLogin = gsCommand.Split(CType("\", Char))
        ElseIf InStr(gsCommand, "/") > 0 Then
            aHConexLogin = gsCommand.Split(CType("/", Char))
        End If

        If UBound(aHConexLogin) > 0 Then
            HConexLoginAtivo.FonteDados = If(aHConexLogin(1), "")
            ' Prefixing "0" makes an empty field convert to 0; for example "" becomes "0" (0) and
            ' "7" becomes "07" (7).
            HConexLoginAtivo.NroEstacao = CShort(0 & aHConexLogin(2))
            HConexLoginAtivo.UserID = If(aHConexLogin(3), "")
            HConexLoginAtivo.UsrNivel = CShort(0 & aHConexLogin(4))
        End If

        ' The connection is opened before login, the license check and boot-up, which come after
        ' it in that order.
        If Not CR_f77AbreConexao(0, False, 0, False) Then
            Exit Sub
        End If

        If Not CR_f77Login(False, False, "") Then
            Exit Sub
        End If

        ' verifica se o produto está liberado para uso
        If Not CR_f77VerificaLicenca(0, 0) Then
            Exit Sub
        End If

        If Not CR_f77BootUp Then
            Exit Sub
        End If

        Load6(MDIObteLorial)

    End Sub

End Module
