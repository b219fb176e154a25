Imports System.Security.Cryptography
Imports System.Text

Namespace CRLgnMgr80

    ''' <summary>
    ''' Login manager. Users are SIS_USUARIO rows (Codigo upper case, Senha as the hex SHA-256 of
    ''' the password, Situacao 1 = disabled, last-access columns); the user's level is
    ''' usrNvlAcesso (0 = supervisor, as the programs read it), any other level 1;
    ''' SIS_ADMIN.UserID marks system administrators (level 0). The station number is the first free
    ''' ESTACAO_TRABALHO seat (etbLogin = 0), taken at login (etbLogin -1, etbLogout 0).
    ''' </summary>
    Public Class CRGerenciadorLogin

        ''' <summary>Login handed over by the launcher on the command line.</summary>
        Public Structure TD_ConexLoginAtivo
            Dim FonteDados As String
            Dim NroEstacao As Short
            Dim UserID As String
            Dim UsrNivel As Short
            Dim CodEmpresa As String
        End Structure

        Public Const NIVEL_SUPERVISOR As Short = 0
        Public Const NIVEL_OPERADOR As Short = 1

        Private mConexao As ADODB.Connection
        Private mNroEstacao As Short
        Private mPrimeiroLogin As Boolean

        Public Property CR_BDCnxStr As String = ""
        Public Property CR_NomeEstacao As String = ""
        Public Property CR_NroModulo As Short
        Public Property CR_DefUserID As String = ""
        ''' <summary>Failed passwords allowed before the dialog gives up (counted in CR_CtTentativas).</summary>
        Public Property CR_NroTentativasAcesso As Short = 3
        ''' <summary>Nonzero: each login moves the current access into the "Ant" columns and stamps the new one.</summary>
        Public Property CR_RegistroUltAcesso As Short = 1
        Public Property CR_CtTentativas As Short

        Public Property CR_BDClasse As Short
            Get
                Return CRSql80.modSisAppManager.CR_ClasseBD
            End Get
            Set(ByVal value As Short)
                CRSql80.modSisAppManager.CR_ClasseBD = value
            End Set
        End Property

        Public Property CR_BDConexao As ADODB.Connection
            Get
                Return mConexao
            End Get
            Set(ByVal value As ADODB.Connection)
                mConexao = value
            End Set
        End Property

        Public ReadOnly Property CR_NroEstacao As Short
            Get
                Return mNroEstacao
            End Get
        End Property

        ''' <summary>True when the user had never logged in before this login.</summary>
        Public ReadOnly Property CR_PrimeiroLogin As Boolean
            Get
                Return mPrimeiroLogin
            End Get
        End Property

        Private Function Cnx() As ADODB.Connection
            If mConexao IsNot Nothing AndAlso mConexao.State = ADODB.ObjectStateEnum.adStateOpen Then Return mConexao
            If CR_BDCnxStr <> "" Then
                If CRSql80.modSisAppManager.CR_StrConexao = "" Then CRSql80.modSisAppManager.CR_StrConexao = CR_BDCnxStr
                Return CRLibFAD80.modAcessoDados.Conexao(CR_BDCnxStr)
            End If
            Return CRLibFAD80.modAcessoDados.Conexao()
        End Function

        '---------------------------------------------------------------- senhas

        Friend Shared Function HashSenha(ByVal pSenha As String) As String
            Using sha As SHA256 = SHA256.Create()
                Dim sb As New StringBuilder
                For Each b As Byte In sha.ComputeHash(Encoding.UTF8.GetBytes("" & pSenha))
                    sb.Append(b.ToString("x2"))
                Next
                Return sb.ToString()
            End Using
        End Function

        Private Shared Function EhHash(ByVal s As String) As Boolean
            Return s.Length = 64 AndAlso s.ToLowerInvariant().Trim("0123456789abcdef".ToCharArray()) = ""
        End Function

        ''' <summary>True when the two passwords are the same; each may be stored (hashed) or as typed.</summary>
        Public Function CR_ComparaSenhas(ByVal pSenha1 As Object, ByVal pSenha2 As Object) As Boolean
            Dim sSenha1 As String = "" & If(IsDBNull(pSenha1), "", pSenha1)
            Dim sSenha2 As String = "" & If(IsDBNull(pSenha2), "", pSenha2)
            If Not EhHash(sSenha1) Then sSenha1 = HashSenha(sSenha1)
            If Not EhHash(sSenha2) Then sSenha2 = HashSenha(sSenha2)
            Return String.Equals(sSenha1, sSenha2, StringComparison.OrdinalIgnoreCase)
        End Function

        '---------------------------------------------------------------- perfil

        ''' <summary>Profile of an active user, without asking the password; Nothing when unknown or disabled.</summary>
        Public Function CR_BuscaPrivPerfil(ByVal pUserID As String) As CRPerfil
            Dim sUser As String = UCase(Trim("" & pUserID))
            Dim oCnx As ADODB.Connection = Cnx()
            Dim vSit As Object = CRLibFAD80.modAcessoDados.Valor(oCnx, "SELECT Situacao FROM SIS_USUARIO WHERE Codigo = ?", sUser)
            If vSit Is Nothing OrElse (Not IsDBNull(vSit) AndAlso Val(vSit) = 1) Then Return Nothing
            Dim o As New CRPerfil With {.CR_UserID = sUser}
            Dim vNivel As Object = CRLibFAD80.modAcessoDados.Valor(oCnx, "SELECT usrNvlAcesso FROM SIS_USUARIO WHERE Codigo = ?", sUser)
            o.CR_SysAdmin = CRLibFAD80.modAcessoDados.Valor(oCnx, "SELECT UserID FROM SIS_ADMIN WHERE UserID = ?", sUser) IsNot Nothing
            If "" & vNivel = "0" OrElse o.CR_SysAdmin Then
                o.CR_UserNivel = NIVEL_SUPERVISOR
                o.CR_UserNomeNivel = "Supervisor"
                o.CR_UserPrivilegioNivel = "1111"
            Else
                o.CR_UserNivel = NIVEL_OPERADOR
                o.CR_UserNomeNivel = "Operador"
                o.CR_UserPrivilegioNivel = "1000"
            End If
            Return o
        End Function

        ''' <summary>Checks user and password; "" when accepted, else the reason. Counts failures in the user's row and in CR_CtTentativas.</summary>
        Private Function Autentica(ByVal pUser As String, ByVal pSenha As String, ByVal pExigeSupervisor As Boolean, ByRef pPerfil As CRPerfil) As String
            pPerfil = Nothing
            pUser = UCase(Trim(pUser))
            If CR_NroTentativasAcesso > 0 AndAlso CR_CtTentativas >= CR_NroTentativasAcesso Then
                MsgBox("Número de tentativas esgotado.", MsgBoxStyle.Critical, "Login")
                Return FrmLogin.FIM_TENTATIVAS
            End If
            If pUser = "" Then Return "Informe o usuário."
            Dim oCnx As ADODB.Connection = Cnx()
            Dim oRs As ADODB.Recordset = CRLibFAD80.modAcessoDados.Consulta(oCnx, "SELECT Senha, Situacao FROM SIS_USUARIO WHERE Codigo = ?", pUser)
            Dim bExiste As Boolean = Not oRs.EOF
            Dim vSenha As Object = Nothing
            Dim vSit As Object = Nothing
            If bExiste Then
                vSenha = oRs.Fields("Senha").Value
                vSit = oRs.Fields("Situacao").Value
            End If
            oRs.Close()

            Dim sMsg As String = ""
            If Not bExiste Then
                sMsg = "Usuário ou senha inválidos."
            ElseIf Not IsDBNull(vSit) AndAlso Val(vSit) = 1 Then
                sMsg = "Usuário desativado."
            ElseIf Not CR_ComparaSenhas(vSenha, pSenha) Then
                sMsg = "Usuário ou senha inválidos."
                CRLibFAD80.modAcessoDados.Executa(oCnx, "UPDATE SIS_USUARIO SET TentativasSemSucessoAtu = COALESCE(TentativasSemSucessoAtu, 0) + 1 WHERE Codigo = ?", pUser)
            Else
                pPerfil = CR_BuscaPrivPerfil(pUser)
                If pPerfil Is Nothing Then
                    sMsg = "Usuário desativado."
                ElseIf pExigeSupervisor AndAlso pPerfil.CR_UserNivel <> NIVEL_SUPERVISOR Then
                    pPerfil = Nothing
                    sMsg = "Acesso permitido somente ao supervisor."
                End If
            End If

            If sMsg <> "" Then
                CR_CtTentativas += 1S
                If CR_NroTentativasAcesso > 0 AndAlso CR_CtTentativas >= CR_NroTentativasAcesso Then
                    MsgBox(sMsg & vbNewLine & "Número de tentativas esgotado.", MsgBoxStyle.Critical, "Login")
                    Return FrmLogin.FIM_TENTATIVAS
                End If
            End If
            Return sMsg
        End Function

        ''' <summary>Records the access of a logged-in user and takes a station seat.</summary>
        Private Sub RegistraAcesso(ByVal pPerfil As CRPerfil)
            Dim oCnx As ADODB.Connection = Cnx()
            Dim oRs As ADODB.Recordset = CRLibFAD80.modAcessoDados.Consulta(oCnx, "SELECT DataAcessoAtu FROM SIS_USUARIO WHERE Codigo = ?", pPerfil.CR_UserID)
            mPrimeiroLogin = oRs.EOF OrElse IsDBNull(oRs.Fields("DataAcessoAtu").Value)
            oRs.Close()
            If CR_RegistroUltAcesso <> 0 Then
                CRLibFAD80.modAcessoDados.Executa(oCnx, "UPDATE SIS_USUARIO SET DataAcessoAnt = DataAcessoAtu, HoraAcessoAnt = HoraAcessoAtu, EstacaoAcessoAnt = EstacaoAcessoAtu, TentativasSemSucessoAnt = TentativasSemSucessoAtu, DataAcessoAtu = ?, HoraAcessoAtu = ?, EstacaoAcessoAtu = ?, TentativasSemSucessoAtu = 0 WHERE Codigo = ?",
                                                  Today, Format(Now, "HH:mm:ss"), "" & CR_NomeEstacao, pPerfil.CR_UserID)
            End If
            If mNroEstacao = 0 Then
                Dim vSeat As Object = CRLibFAD80.modAcessoDados.Valor(oCnx, "SELECT MIN(etbNroEstacao) FROM ESTACAO_TRABALHO WHERE etbLogin = 0")
                If vSeat IsNot Nothing AndAlso Not IsDBNull(vSeat) Then
                    mNroEstacao = CShort(vSeat)
                    CRLibFAD80.modAcessoDados.Executa(oCnx, "UPDATE ESTACAO_TRABALHO SET etbLogin = -1, etbLogout = 0 WHERE etbNroEstacao = ?", CInt(mNroEstacao))
                End If
            End If
            CRSql80.modSisAppManager.CR_UserID = pPerfil.CR_UserID
            CRSql80.modSisAppManager.CR_UserNivel = pPerfil.CR_UserNivel
            CRSql80.modSisAppManager.CR_NroModulo = CR_NroModulo
            CRSql80.modSisAppManager.CR_NomeEstacao = CR_NomeEstacao
            CRSql80.modSisAppManager.CR_NroEstacao = mNroEstacao
        End Sub

        Private Function Dialogo(ByVal pTitulo As String, ByVal pUser As String, ByVal pUserFixo As Boolean, ByVal pExigeSupervisor As Boolean) As CRPerfil
            Dim oPerfil As CRPerfil = Nothing
            Using f As New FrmLogin(pTitulo, pUser, pUserFixo)
                f.Valida = Function(u, s) Autentica(u, s, pExigeSupervisor, oPerfil)
                If f.ShowDialog() <> DialogResult.OK Then Return Nothing
            End Using
            Return oPerfil
        End Function

        '---------------------------------------------------------------- logins

        ''' <summary>
        ''' Operator login: with the launcher's login (pLogin.UserID filled) the user is taken
        ''' without asking; otherwise the login dialog asks user (proposed: CR_DefUserID) and password.
        ''' Nothing when cancelled, refused or out of attempts.
        ''' </summary>
        Public Function CR_LoginOperador(Optional ByVal pLogin As TD_ConexLoginAtivo = Nothing) As CRPerfil
            Dim oPerfil As CRPerfil
            CR_CtTentativas = 0
            If Trim("" & pLogin.UserID) <> "" Then
                oPerfil = CR_BuscaPrivPerfil(pLogin.UserID)
                mNroEstacao = pLogin.NroEstacao
            Else
                oPerfil = Dialogo("Login", UCase("" & CR_DefUserID), False, False)
            End If
            If oPerfil IsNot Nothing Then RegistraAcesso(oPerfil)
            Return oPerfil
        End Function

        ''' <summary>Login to the manager module: only supervisors are accepted.</summary>
        Public Function CR_LoginGerenciador() As CRPerfil
            CR_CtTentativas = 0
            Dim oPerfil As CRPerfil = Dialogo("Login - Gerenciador", UCase("" & CR_DefUserID), False, True)
            If oPerfil IsNot Nothing Then RegistraAcesso(oPerfil)
            Return oPerfil
        End Function

        ''' <summary>Re-login of the same user (unlocking the module): asks only the password.</summary>
        Public Function CR_LoginInterno(ByVal pUserID As String) As CRPerfil
            CR_CtTentativas = 0
            Return Dialogo("Desbloqueio do Módulo", UCase("" & pUserID), True, False)
        End Function

        ''' <summary>Re-login that accepts the same or another user (proposed: pUserID).</summary>
        Public Function CR_LoginInternoFlexivel(ByVal pUserID As String) As CRPerfil
            CR_CtTentativas = 0
            Dim oPerfil As CRPerfil = Dialogo("Desbloqueio do Módulo", UCase("" & pUserID), False, False)
            If oPerfil IsNot Nothing Then
                CRSql80.modSisAppManager.CR_UserID = oPerfil.CR_UserID
                CRSql80.modSisAppManager.CR_UserNivel = oPerfil.CR_UserNivel
            End If
            Return oPerfil
        End Function

        ''' <summary>
        ''' Login of the dictionary tool with the user and password typed in its own dialog.
        ''' When refused it shows the reason and returns a profile with an empty CR_UserID (the
        ''' internal login reads CR_UserID without testing for Nothing); the attempts count in
        ''' CR_CtTentativas across calls, and none is accepted once CR_NroTentativasAcesso is reached.
        ''' </summary>
        Public Function CR_LoginDicionario(ByVal pBDTipo As Short, ByVal pCnx As ADODB.Connection, ByVal pUserID As String, ByVal pSenha As String) As CRPerfil
            CR_BDClasse = pBDTipo
            If pCnx IsNot Nothing Then mConexao = pCnx
            Dim oPerfil As CRPerfil = Nothing
            Dim sMsg As String = Autentica(pUserID, pSenha, False, oPerfil)
            If sMsg <> "" Then
                If sMsg <> FrmLogin.FIM_TENTATIVAS Then MsgBox(sMsg, MsgBoxStyle.Critical, "Login")
                Return New CRPerfil
            End If
            RegistraAcesso(oPerfil)
            Return oPerfil
        End Function

        ''' <summary>Password change dialog for pUserID; True when the password was changed.</summary>
        Public Function CR_TrocaSenha(ByVal pUserID As String) As Boolean
            Dim sUser As String = UCase(Trim("" & pUserID))
            Dim oCnx As ADODB.Connection = Cnx()
            Using f As New FrmTrocaSenha(sUser)
                f.Valida = Function(sAtual, sNova)
                               Dim vSenha As Object = CRLibFAD80.modAcessoDados.Valor(oCnx, "SELECT Senha FROM SIS_USUARIO WHERE Codigo = ?", sUser)
                               If vSenha Is Nothing OrElse Not CR_ComparaSenhas(vSenha, sAtual) Then Return "Senha atual inválida."
                               If sNova = "" Then Return "Informe a nova senha."
                               CRLibFAD80.modAcessoDados.Executa(oCnx, "UPDATE SIS_USUARIO SET Senha = ? WHERE Codigo = ?", HashSenha(sNova), sUser)
                               Return ""
                           End Function
                Return f.ShowDialog() = DialogResult.OK
            End Using
        End Function

        ''' <summary>Ends the session of the logged-in user.</summary>
        Public Sub CR_EfetuaLogout()
            CRSql80.modSisAppManager.CR_UserID = ""
            CRSql80.modSisAppManager.CR_UserNivel = -1
            mNroEstacao = 0
        End Sub

    End Class

End Namespace
