' Shows an internal login dialog that checks a user ID and password against the dictionary
' database. Form_Load reads three module 9 options into fields: control-user mode, the allowed
' attempt count, and whether the last access is recorded. cmdLogin_Click passes these to the
' shared login manager along with the open HDIC connection. When the returned profile has a user
' ID, it sets LoginInternoOK, the user level, the station number and the HDIC user fields, then
' unloads the form.
Imports ADODB
Imports VBLibrary.VB6Methods
Imports VisualBasic6_Support

Imports CRLagnMgr = CRLgnMgr80.CRGerenciadorLogin
Imports CRLagnPerfil = CRLgnMgr80.CRPerfil

Friend Class DIC_LoginInterno
    Inherits VBLibrary.VB6Form


  Dim lfDSNAlterado As Boolean
  Dim lfLoading As Boolean
  Dim UsuarioControle As Boolean
  ''' <summary>
  ''' First-click flag: zero means the manager's attempt counter has not yet been reset by this
  ''' form.
  ''' </summary>
  Dim iCtTentativas As Short
  Dim iNroTentativas As Short

  Dim sRet As String = ""
  Dim iNroTentativasAcesso As Short
  Dim iRegistroUltAcesso As Short


  Private Sub cmdLogin_Click() Handles cmdLogin.Click
    Dim oGer As CRLagnMgr
    Dim oPerfil As CRLagnPerfil

    Dim NivelSupervisor As Integer

    LoginInternoOK = False

    If Trim(txUserID.Text) = "" Then
      MsgBox6("Falta Identificação do usuário!", MsgBoxStyle.Critical, "Crítica")
      txUserID.SetFocus()
      Exit Sub
    End If

    If Trim(txUserPWD.Text) = "" Then
      MsgBox6("Falta Senha do usuário!", MsgBoxStyle.Critical, "Crítica")
      txUserPWD.SetFocus()
      Exit Sub
    End If

    I_sNomeEstacao = fGetNomeComputador()

    oGer = oLgnMgr
    oGer.CR_BDConexao = HDIC.Cnx
    oGer.CR_BDClasse = HDIC.BDTipo

    oGer.CR_NroTentativasAcesso = iNroTentativasAcesso
    oGer.CR_RegistroUltAcesso = iRegistroUltAcesso '0 = acesso nao gravado; 1 = acesso gravado
    ' The manager's attempt count is reset only on the first click after loading, so later clicks
    ' leave that count untouched.
    If iCtTentativas = 0 Then
      oGer.CR_CtTentativas = 0
      iCtTentativas = 1
    End If

    If UsuarioControle Then
      oGer.CR_NroModulo = 21
    Else
      oGer.CR_NroModulo = 9
    End If

    oGer.CR_NomeEstacao = I_sNomeEstacao
    oPerfil = oGer.CR_LoginDicionario(HDIC.BDTipo, HDIC.Cnx, txUserID.Text, txUserPWD.Text)

    ' With an empty user ID in the profile, nothing is set, no message is shown here, and the form
    ' stays open.
    If oPerfil.CR_UserID <> "" Then
      ' Level 2 is treated as 1, so outside control-user mode only level 0 passes the supervisor
      ' check. For example, level 2 becomes 1, which is greater than 0 and is rejected.
      If oPerfil.CR_UserNivel <> 2 Then
        NivelSupervisor = oPerfil.CR_UserNivel
      Else
        NivelSupervisor = 1
      End If

      If Not UsuarioControle Then
        If CShort(NivelSupervisor) > 0 Then
          MsgBox6("Usuário não tem nível de SUPERVISOR!", MsgBoxStyle.Critical, "Login")
          Exit Sub
        End If
      End If

      LoginInternoOK = True

      I_iUsrNivel = CShort(NivelSupervisor)
      I_iNroEstacao = oGer.CR_NroEstacao

      HDIC.UsrID = oPerfil.CR_UserID
      HDIC.PrivilegioPadrao = oPerfil.CR_UserPrivilegioNivel

      oGer = Nothing

      MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
      Unload6(Me)
    End If
  End Sub

  Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
    Dim iRet As Short

    On Error GoTo Trata_Erro

    Select Case Button.Key
      Case "SAI"
        ' The shared connection is closed only if it is open, and HDIC.BDAberto is cleared to
        ' match.
        If HDIC.Cnx.State = ObjectStateEnum.adStateOpen Then
          HDIC.Cnx.Close()
          HDIC.BDAberto = False
        End If

        Unload6(Me)
        Exit Sub
    End Select

Sai:
    MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    Exit Sub

' The error is shown through the shared error handler, and execution then leaves through Sai,
' which restores the default pointer.
Trata_Erro:
    iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
    Resume Sai
    Resume

  End Sub


  Private Sub Form_Load() Handles MyBase.Load
    Dim iRet As Short

    On Error Resume Next
    Dim pValor As String = ""
    Top = (Screen6.Height - Height) / 2
    Left = (Screen6.Width - Width) / 2

    iRet = oFAD.CR_fGetOpcaoModulo(9, 3, pValor)
    If Trim(pValor) = "1" Then
      UsuarioControle = True
    Else
      UsuarioControle = False
    End If

    iNroTentativasAcesso = 3
    ' If option 4 is not returned or is not a positive number, the default of 3 attempts stays.
    ' For example, "0" or "abc" keeps 3.
    If oFAD.CR_fGetOpcaoModulo(9, 4, pValor) Then 'Nro de Tentativas
      If IsNumeric6(pValor) Then
        If Val(pValor) > 0 Then
          iNroTentativasAcesso = CShort(Val(pValor))
        End If
      End If
    End If

    ' If option 9 is not returned, iRegistroUltAcesso keeps its previous value.
    If oFAD.CR_fGetOpcaoModulo(9, 9, pValor) Then
      If pValor = "1" Then
        iRegistroUltAcesso = 1
      Else
        iRegistroUltAcesso = 0
      End If
    End If

    iCtTentativas = 0
    LoginInternoOK = False

    CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
    CRTBAR1.CR_SetBarra("0")

    Call sSetaFrame(True)
  End Sub

  ''' <summary>
  ''' The user ID is filled from HDIC.UsrID in upper case, and the password entry and login button
  ''' are enabled or disabled together.
  ''' </summary>
  Private Sub sSetaFrame(ByVal pModo As Boolean)
    txUserID.Text = UCase(HDIC.UsrID)
    frLogin.Enabled = pModo
    txUserPWD.Enabled = pModo
    lblUserPWD.Enabled = pModo
    cmdLogin.Enabled = pModo
  End Sub

  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
  End Sub

  Private Sub txUserID_KeyPress(ByRef KeyAscii As Short) Handles txUserID.KeyPress
    If KeyAscii = 13 Then
      txUserPWD.SetFocus()
    End If
  End Sub

  ''' <summary>
  ''' Pressing Enter in the password box runs the same login as the button.
  ''' </summary>
  Private Sub txUserPWD_KeyPress(ByRef KeyAscii As Short) Handles txUserPWD.KeyPress
    If KeyAscii = 13 Then
      cmdLogin_Click()
    End If
  End Sub

End Class
