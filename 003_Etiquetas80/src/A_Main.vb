' Starts the program: reads connection and user settings from the command line, then runs the
' configuration, connection, login, licence and boot steps in order, stopping at the first that
' returns False, and only then loads the MDICustom form.
Imports VBLibrary
Imports CR77Lib
Imports CR77LibLogin
Imports CR77LibConfig
Imports VisualBasic6_Support

Module A_Main

    Public WithEvents fEtiqAltSal1 As fEtiqAltSal
    Public WithEvents fEtiqCTPS1 As fEtiqCTPS
    Public WithEvents fEtiqHFer1 As fEtiqHFer
    Public WithEvents frmEiquetaModelo61821 As frmEiquetaModelo6182

    Public Const CT_CLIENTE As String = "Todos"
    Public Const CT_NomeProgDebug As String = "ETIQUETA"

    <STAThread>
    Public Sub Main()

        Dim vCmds() As String = {""}

        System.Windows.Forms.Application.EnableVisualStyles()
        On Error Resume Next

        HSIS.VERSAO = App6.Major & "." & App6.Minor
        HSIS.Custom = True

        gsCommand = Command() & ""

        If Trim(gsCommand) <> "" Then

        End If
        ' Backslash wins when both separators appear; "/DB/3/ana/2" splits into "", "DB", "3",
        ' "ana", "2", so element 0 is ignored.
        If InStr(gsCommand, "\") > 0 Then
            vCmds = gsCommand.Split("\")
        ElseIf InStr(gsCommand, "/") > 0 Then
            vCmds = gsCommand.Split("/")
        End If

        If UBound(vCmds) > 0 Then
            HConexLoginAtivo.FonteDados = vCmds(1).Trim & ""
            ' Prefixing "0" turns an empty field into "0"; "5" becomes "05".
            HConexLoginAtivo.NroEstacao = 0 & vCmds(2).Trim
            HConexLoginAtivo.UserID = vCmds(3).Trim & ""
            HConexLoginAtivo.UsrNivel = 0 & vCmds(4).Trim
        End If


        If CR_f77BuscaConfiguracao() = False Then Exit Sub
        If CR_f77AbreConexao(0, False, 0, False, "", "") = False Then Exit Sub

        If CR_f77Login(False, False, "") = False Then Exit Sub

        If CR_f77VerificaLicenca(0, 0) = False Then Exit Sub

        If CR_f77BootUp() = False Then Exit Sub

        VB6Methods.Load6(My.Forms.MDICustom)

    End Sub



End Module
