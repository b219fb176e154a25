' Holds the session globals and runs login, logout and database connection setup against them.
' CR_f77Login reads the login security mode and then picks a user in one of these ways: a command,
' the OS user name, a manager login, an operator login or a silent default. It copies the returned
' profile into HSIS, and on the first success it records the data source, station and user in
' HConexLoginAtivo for later operator logins. CR_s77LogOut ends the session through oLicMgr and
' oLogin and clears the user fields. SetaConexao opens an ADODB connection on demand. HSIS must
' already hold the database class, connection string and module number.
Imports ADODB
Friend Module CR77LibLogin
    Public oLogin As CRLgnMgr80.CRGerenciadorLogin = New CRLgnMgr80.CRGerenciadorLogin
    Public HSIS As TD_MITADEX 'Struct de configuraçao do n5 baseadas no aplicativo e BD ativo
    Public oConexaoAtiva As CRCnxMgr80.TD_ConexaoAtiva
    Public HConexLoginAtivo As CRLgnMgr80.CRGerenciadorLogin.TD_ConexLoginAtivo 'Passada via parametro. 04/03/2010
    ''' <summary>HSIS under the name some callers give it.</summary>
    Public ReadOnly Property ZENTATRA As TD_MITADEX
        Get
            Return HSIS
        End Get
    End Property

    Public Structure TD_ConexLoginAtivo
        Dim CodEmpresa As String
        Dim FonteDados As String
        Dim NroEstacao As Short
        Dim UserID As String
        Dim UsrNivel As Short
    End Structure

    ''' <summary>
    ''' Returns True only when a profile with a non-empty user ID comes back. pLoginSilencioso
    ''' matters only in per-user mode, and pComando only in per-station mode, where it names the
    ''' first user to try.
    ''' </summary>
    Public Function CR_f77Login(ByVal pGerenciador As Boolean, Optional ByRef pLoginSilencioso As Boolean = False, Optional ByRef pComando As String = "") As Boolean

        On Error GoTo TrataErro

        Dim sUsrID As String = ""
        Dim iIDEstacao As Short
        Dim sResp As String = ""
        Dim iRdSeg As Short

        With CR77Lib.oFAD
            .CR_ClasseBD = HSIS.BDClasse
            .CR_StrConexao = HSIS.BDCnxString
            Call CR77Lib.oFAD.CR_fGetOpcaoModulo(TD_CodModulo.ADG, TD_CodGrupoOpcao.LOGIN, sResp)
        End With
        ' Module option LOGIN of ADG set to "1", after trimming, selects per-station security; any
        ' other reply, empty included, selects per-user security.
        If Trim(sResp) = "1" Then
            iRdSeg = TD_RdSeguranca.SegPorEstacao
        Else
            iRdSeg = TD_RdSeguranca.SegPorUsuario
        End If

        CR_f77Login = False

        HSIS.NomeEstacao = CR_fGetNomeComputador()

        With oLogin
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDCnxStr = HSIS.BDCnxString
            .CR_NomeEstacao = HSIS.NomeEstacao
            .CR_NroModulo = HSIS.NroModulo
            .CR_DefUserID = HSIS.DefaultUserName

            Dim oPrivilegio As CRLgnMgr80.CRPerfil
            If iRdSeg = TD_RdSeguranca.SegPorEstacao Then

                'Se não informar o comando, tenta carregar do usuário default
                '1. Logado no S.O. do micro; ou
                '2. comando MITADEX
                If VBLibrary.VB6VariantMethods.IsMissing6(pComando) Then
                    pComando = ""
                End If

                If Trim$(pComando) <> "" Then
                    'Ok, algum usário já existe
                    sUsrID = pComando
                    ' The name is kept only when the lookup leaves a non-blank sResp; otherwise
                    ' sUsrID is cleared and the operator login below is used.
                    Call CR77Lib.CR_fGetUsuarioSistema(sUsrID, sResp)
                    If Trim$(sResp) = "" Then
                        sUsrID = ""
                    End If
                Else
                    'Procura o usuário logado no S.O.
                    If System.Environment.UserName <> "" Then
                        ' The OS name is upper-cased before the lookup, so "jsilva" is checked as
                        ' "JSILVA".
                        sUsrID = UCase(System.Environment.UserName)
                        Call CR77Lib.CR_fGetUsuarioSistema(sUsrID, sResp)
                        If Trim$(sResp) = "" Then
                            sUsrID = ""
                        End If
                    Else
                        sUsrID = ""
                    End If
                End If

                ' A manager login switches the module number to ADG and ignores any user found
                ' above.
                If pGerenciador Then
                    .CR_NroModulo = TD_CodModulo.ADG
                    oPrivilegio = .CR_LoginGerenciador()
                Else
                    If sUsrID <> "" Then
                        ' This station ID, not the login manager's, becomes HSIS.NroEstacao at the
                        ' end.
                        iIDEstacao = CR77Lib.CR_f77GetIDEstacao(sUsrID, HSIS.NomeEstacao)
                        oPrivilegio = .CR_BuscaPrivPerfil(sUsrID)
                    Else
                        .CR_NroModulo = HSIS.NroModulo
                        ' Once HConexLoginAtivo has a data source, it is passed in so the operator
                        ' login reuses the earlier session data.
                        If Not IsNothing(HConexLoginAtivo.FonteDados) Then
                            oPrivilegio = .CR_LoginOperador(HConexLoginAtivo)
                        Else
                            oPrivilegio = .CR_LoginOperador()
                        End If
                    End If
                End If
            Else

                ' A silent login loads the profile of HSIS.DefaultUserName directly, without
                ' calling CR_LoginGerenciador or CR_LoginOperador.
                If pLoginSilencioso Then
                    .CR_NroModulo = HSIS.NroModulo
                    oPrivilegio = .CR_BuscaPrivPerfil(HSIS.DefaultUserName)
                Else
                    If pGerenciador Then
                        .CR_NroModulo = TD_CodModulo.ADG
                        oPrivilegio = .CR_LoginGerenciador()
                    Else
                        .CR_NroModulo = HSIS.NroModulo
                        If Not IsNothing(HConexLoginAtivo.FonteDados) Then
                            oPrivilegio = .CR_LoginOperador(HConexLoginAtivo)
                        Else
                            oPrivilegio = .CR_LoginOperador()
                        End If
                    End If
                End If
            End If

            'Atualiza global de controle de conexões ativas (login)
            If Not oPrivilegio Is Nothing Then
                ' The record is filled only on the first successful login. Appending "" turns a
                ' Nothing DSN into "", so FonteDados is never Nothing afterwards and later logins
                ' take the HConexLoginAtivo branch.
                If IsNothing(HConexLoginAtivo.FonteDados) Then
                    HConexLoginAtivo.FonteDados = HSIS.BDDSN & ""
                    ' The value is built as text with a "0" in front, so station 7 gives "07"; the
                    ' same applies to the user level below.
                    HConexLoginAtivo.NroEstacao = CStr(0) & CStr(.CR_NroEstacao)
                    HConexLoginAtivo.UserID = oPrivilegio.CR_UserID & ""
                    HConexLoginAtivo.UsrNivel = CStr(0) & CStr(oPrivilegio.CR_UserNivel)
                    HConexLoginAtivo.CodEmpresa = HSIS.CodEmpresa & ""
                End If
            End If

            If Not oPrivilegio Is Nothing Then
                If oPrivilegio.CR_UserID <> "" Then

                    'Ok!, a variavel foi preenchida
                    HSIS.UsrNivel = oPrivilegio.CR_UserNivel
                    HSIS.UsrNome = oPrivilegio.CR_UserID

                    HSIS.UsrNomeNivel = oPrivilegio.CR_UserNomeNivel
                    HSIS.UsrPrivilegioNivel = oPrivilegio.CR_UserPrivilegioNivel
                    HSIS.SysAdmin = oPrivilegio.CR_SysAdmin

                    ' A per-station login with a recognised user takes iIDEstacao and always
                    ' counts as a first login; every other path takes both values from oLogin.
                    If iRdSeg = TD_RdSeguranca.SegPorEstacao And sUsrID <> "" Then
                        HSIS.NroEstacao = iIDEstacao
                        HSIS.PrimeiroLogin = True
                    Else
                        HSIS.NroEstacao = .CR_NroEstacao
                        HSIS.PrimeiroLogin = .CR_PrimeiroLogin
                    End If

                    '<< INI: 08/09/2005
                    If HSIS.UsrNivel = 0 Then
                        HSIS.UsrPrivilegioNivel = "1111"
                        HSIS.UsrNomeNivel = "Supervisor"
                    End If
                    '>> FIM: 08/09/2005

                    CR_f77Login = True
                End If 'Not Login Abortado
            End If
        End With

        Exit Function

' Errors are reported through CR_TrataErros, then TrataRet returns False and clears
' HSIS.BDConexao. A normal return exits above and never reaches these lines.
TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 16, "LoginIn")
        Resume TrataRet

TrataRet:
        CR_f77Login = False
        HSIS.BDConexao = Nothing

    End Function

    Public Sub CR_s77LogOut()

        On Error GoTo TrataErro

        Dim iResp As Short

        ' The station is logged out only while the database is open, and SetaConexao first makes
        ' sure oLicMgr's connection is open.
        If HSIS.BDAberto Then
            CR77Lib.oLicMgr.CR_BDClasse = HSIS.BDClasse
            SetaConexao(CR77Lib.oLicMgr.CR_BDConexao)
            CR77Lib.oLicMgr.LogOutEstacao(HSIS.NroEstacao)
            oLogin.CR_EfetuaLogout()
        End If

        ' The level is reset to -1 rather than 0, because 0 makes CR_f77Login treat the user as
        ' Supervisor.
        HSIS.UsrNivel = -1
        HSIS.UsrNome = ""
        HSIS.UsrNomeNivel = ""
        HSIS.UsrPrivilegioNivel = ""
        HSIS.SysAdmin = False
TrataRet:

        Exit Sub

TrataErro:
        ' An error inside the logout block resumes past the reset lines, so the user fields keep
        ' their values.
        iResp = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "LogOut", 1)
        Resume TrataRet
    End Sub

    '***********************************************************************************
    ' Libera e ou cria uma nova instancia do objeto conexão
    '***********************************************************************************
    Public Sub SetaConexao(ByRef pBDConexaoDestino As Connection)

        ' The parameter is ByRef, so a Connection created here reaches the caller's variable.
        If IsNothing(pBDConexaoDestino) Then
            pBDConexaoDestino = New Connection
        End If

        With pBDConexaoDestino

            If .State <> ADODB.ObjectStateEnum.adStateOpen Then
                ' The timeout of 300 seconds and client-side cursors are set only before opening,
                ' so an already open connection keeps its own settings.
                .ConnectionTimeout = 300
                .CursorLocation = ADODB.CursorLocationEnum.adUseClient
                .Open(HSIS.BDCnxString, "", "", ADODB.ConnectOptionEnum.adConnectUnspecified)
            End If

            'Na classe oracle, seta palavra chave para ele armazenar datas no formato certo.
            If HSIS.BDClasse = 1 Then
                ' This runs on every call, even when the connection was already open, so dates
                ' travel as text such as 05/03/2010.
                .Execute("ALTER SESSION SET NLS_DATE_FORMAT='DD/MM/YYYY'")
            End If
        End With

    End Sub

End Module
