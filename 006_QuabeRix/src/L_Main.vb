''' <summary>
''' Starts the application. Main records the command line and writes a start log, then derives an
''' execution flag and an option number from the command line. It then runs the configuration,
''' connection, login, licence and boot-up checks in that order, and returns on the first one that
''' gives False. Only when all of them pass is MDIProcInd loaded and the calculation and open-screen
''' flags cleared. The public fields are module-wide state that keeps its value for the whole run.
''' </summary>
Module L_Main
    '//===================================================================================================
    '//   Sistema.......: CORPORATIVO
    '//   Programa......: L_Main.Vb
    '//   Objetivo......: Necessario para Funcao "Sub Main", que dever estar num Modulo .Bas
    '//---------------------------------------------------------------------------------------------------
    '//   Versao........: VB6
    '//   Criacao.......: Em janeiro de 1999
    '//===================================================================================================

    '';Public Declarations
    '//==========================================================
    '//   GoGlobal
    '//==========================================================

    Public Const AtrasoArtigo58CLT As Short = 5

    Public P_sListaCodPessoa As String = ""
    Public sDescrAfast As String = ""
    Public sDescrAfast2 As String = ""
    Public sUsaMegaADO As String = ""

    Public CalcEmExecucao As Boolean
    Public bImportacaoAutomatica As Boolean
    Public bExec As Boolean
    Public bTelaAberta As Boolean
    Public bProcessamentoAutomatico As Boolean
    Public sFilMega As String = ""
    Public sOwner As String = ""
    Public sCodEmpSel As String = ""

    <STAThread>
    Public Sub Main()

        ' Any runtime error continues at the next statement, so a failed log write or number
        ' conversion does not stop start-up; a variable whose assignment failed keeps its earlier
        ' value.
        On Error Resume Next

        VisualBasic6_Support.EnsureVB6LibraryInitialization()
        Application.EnableVisualStyles()
        CR77LibLogin.HSIS.VERSAO = CStr(VisualBasic6_Support.App6.Major) & "." & CStr(VisualBasic6_Support.App6.Minor)
        CR77LibLogin.HSIS.Custom = True
        CR77LibLogin.HSIS.NroChaveModKey = 120100020
        CR77LibLogin.HSIS.NroModulo = 20

        Dim bExec As Boolean = False
        Dim nPspExecOpcao As Short = 0

        CR77Lib.gsCommand = Command()

        ' InStr is 1-based and returns 0 when not found, so "/S" anywhere in the command, in any
        ' case, sets the flag; this local hides the module-level bExec.
        Dim nPosEmp As Short = InStr(Trim(UCase(CR77Lib.gsCommand)), "/S")
        If nPosEmp > 0 Then bExec = True

        sLogInicio()

        Dim ArrayComando() As String = CR77Lib.gsCommand.Split("/"c)

        ' The option is read only when the command has exactly two slashes (three parts). For
        ' "A/B7/C" the middle part ends in "7", giving 7; a non-digit there leaves the option at
        ' 0.
        If UBound(ArrayComando) = 2 Then
            nPspExecOpcao = CShort(Right(Trim(ArrayComando(1)), 1))
        End If

        '// f77 Configuracao
        '//===========================================
        If Not CR77LibConfig.CR_f77BuscaConfiguracao() Then Exit Sub

        '//=============================================
        If Not CR77Lib.CR_f77AbreConexao(0, bExec, nPspExecOpcao, False, "", "") Then Exit Sub

        If Not CR77LibLogin.CR_f77Login(False, bExec, "") Then Exit Sub
        If Not CR77Lib.CR_f77VerificaLicenca(0, 0) Then Exit Sub

        If Not CR77Lib.CR_f77BootUp() Then Exit Sub

        VBLibrary.VB6Methods.Load6(MDIProcInd)

        CalcEmExecucao = False
        bTelaAberta = False


    End Sub

    Private Sub sLogInicio()
        ' Slashes become underscores so the command fits in a file name: "/S/3" gives
        ' HToolProcIn__S_3.log. The False argument below overwrites any earlier log for the same
        ' command.
        Dim sFilePath As String = String.Format("C:\Rh800\HToolProcIn_{0}.log", CR77Lib.gsCommand.Replace("/", "_"))

        Using _Writer As System.IO.StreamWriter = New System.IO.StreamWriter(sFilePath, False)

            _Writer.WriteLine(String.Format("start {0} {1} : {2}", Now.ToShortDateString(), Now.ToShortTimeString(), CR77Lib.gsCommand))
            _Writer.WriteLine("")
        End Using

    End Sub

End Module
