Friend Class DIC_Login

	' Flags privadas
	Private lfDSNAlterado As Boolean
	Private lfLoading As Boolean
	Private LoginOK As Boolean
	Private UsuarioControle As Boolean
	
	Private iCtTentativas As Short
	Private iNroTentativas As Short
	
	Private sRet As String = ""
	
	' Flags privadas para CADFAD
	' Do [OPCOESFADMODULO]
	Private iNroTentativasAcesso As Short
	Private iRegistroUltAcesso As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
	
    Private Sub cmdLogin_Click() Handles cmdLogin.Click
		
		' This is reset on every click, so a rejected or abandoned attempt never inherits a
		' previous success.
		LoginOK = False
		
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
		
		' Busca o nome da estação de trabalho
		I_sNomeEstacao = fGetNomeComputador()
		
		Dim MeuLogin As CRLgnMgr80.CRPerfil
		
		With oLgnMgr
			' Configura tentativas e registro de último acesso
			.CR_BDConexao = HDIC.Cnx
			.CR_BDClasse = HDIC.BDTipo
			.CR_NroTentativasAcesso = iNroTentativasAcesso
			.CR_RegistroUltAcesso = iRegistroUltAcesso
			' A count of zero means this is the first click since the form loaded. The manager's
			' counter is reset only then, so later clicks add to the same count and the retry
			' limit spans them all.
			If iCtTentativas = 0 Then
				.CR_CtTentativas = 0
				iCtTentativas = 1
			End If

            If UsuarioControle Then
                .CR_NroModulo = 21
            Else
                .CR_NroModulo = 9
            End If

            .CR_NomeEstacao = I_sNomeEstacao
			
			' Prepara opções de Login ( Limita ao DICCADOPR )
			MeuLogin = .CR_LoginDicionario(HDIC.BDTipo, HDIC.Cnx, txUserID.Text, txUserPWD.Text)
			
			
			If IsNothing(MeuLogin) Then
				' Erro no login
			Else
				' An empty user ID returns without a message and leaves LoginOK False.
				If MeuLogin.CR_UserID = "" Then
					Exit Sub
				End If
				
				' Filtra Login
				LoginOK = True
				
				' Set Privilégio
				I_iUsrNivel = If(MeuLogin.CR_UserNivel = 2, 1, MeuLogin.CR_UserNivel)
				I_iNroEstacao = .CR_NroEstacao
				' Teoricamente esta instrução não deveria existir, mas existe por motivo
				' de compatibilidade com um relatório que usa a variável global "HDIC.UsrId" !!!
				HDIC.UsrID = MeuLogin.CR_UserID
				HDIC.PrivilegioPadrao = MeuLogin.CR_UserPrivilegioNivel
				
			    ' Verifica privilégio do usuário (Login)
                If (UsuarioControle = False AndAlso (I_iUsrNivel > 0 And MeuLogin.CR_UserNivel <> 2)) Then
                    MsgBox6("Usuário não tem privilégio para acesso ao Dicionário do Sistema!", MsgBoxStyle.Critical, "Login")
                    ' Refused: closing the form must not keep the connection open as a login.
                    LoginOK = False
                    Exit Sub
                End If
                MousePointer = 0
                Unload6(Me)
            End If
		End With
		
		
	End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        Dim X As Short
        On Error GoTo Erro_CRTBar_Click

        Select Case Button.Key

            Case "SAI"
                ' A state of 1 is adStateOpen, so the connection is closed only if it is open.
                If HDIC.Cnx.State = ADODB.ObjectStateEnum.adStateOpen Then
                    HDIC.Cnx.Close()
                    HDIC.BDAberto = False
                End If
                Unload6(Me)
                Exit Sub

        End Select

Sai_CRTBar_Click:
        MousePointer = 0
        Exit Sub

Erro_CRTBar_Click:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume Sai_CRTBar_Click
        Resume
    End Sub


    Private Sub Form_Load() Handles MyBase.Load
        ' Errors while reading options are skipped, so any option that fails keeps its default.
        On Error Resume Next
		
		' Controle de Usuários via MD do Dicionário (cpr21MD_USR_CTRL)
		Dim iCod As Boolean
		Dim sValor As String = ""
		Dim i As Short

		' Centraliza o formulário na tela
		Me.Top = (VisualBasic6_Support.Screen6.Height - Me.Height) / 2
		Me.Left = (VisualBasic6_Support.Screen6.Width - Me.Width) / 2

		iCod = oFAD.CR_fGetOpcaoModulo(9, 3, sValor)
		i = iCod
		If Trim(sValor) = "1" Then
			UsuarioControle = True
		Else
			UsuarioControle = False
		End If
		
		' Número de tentativas de acesso ( Limita a 3x )
		iNroTentativasAcesso = 3
		
		' The default of 3 is replaced only by a numeric value above zero. For example, "0" or
		' "abc" keeps 3.
		If oFAD.CR_fGetOpcaoModulo(9, 4, sValor) Then
			If IsNumeric6(sValor) Then
				If Val(sValor) > 0 Then
					iNroTentativasAcesso = CShort(Val(sValor))
				End If
			End If
		End If
		
		' Registro de último acesso
		If oFAD.CR_fGetOpcaoModulo(9, 9, sValor) Then
			If sValor = "1" Then
				iRegistroUltAcesso = 1
			Else
				iRegistroUltAcesso = 0
			End If
		End If
		
		iCtTentativas = 0
		LoginOK = False
		
		' Carrega um título amigável ou propõe o "removível" padrão
		CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
		CRTBAR1.CR_SetBarra("0")
		
		' Ativa os Elementos de Interface de Login
		Call sSetaFrame(True)
		
	End Sub
	
	Private Sub sSetaFrame(ByVal pModo As Boolean)
		frLogin.Enabled = pModo
		txUserID.Enabled = pModo
		txUserPWD.Enabled = pModo
		lblUserID.Enabled = pModo
		lblUserPWD.Enabled = pModo
		cmdLogin.Enabled = pModo
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
		
		' LoginOK is the only thing that keeps the connection open when the form unloads. Any
		' close that happens before it is set, including the SAI button, leaves the database
		' closed.
		If LoginOK = False Then
			' Se estiver aberto, fecha o banco de dados.
			If HDIC.Cnx.State = ADODB.ObjectStateEnum.adStateOpen Then
				HDIC.Cnx.Close()
				HDIC.BDAberto = False
			End If
		End If
	End Sub
	
	Private Sub txUserID_KeyPress(ByRef KeyAscii As Short) Handles txUserID.KeyPress
		
		' Trata a pressão da tecla ENTER no txUserID
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			txUserPWD.SetFocus()
		End If
		
	End Sub
	
	Private Sub txUserPWD_KeyPress(ByRef KeyAscii As Short) Handles txUserPWD.KeyPress

		' Trata a pressão da tecla ENTER no txUserPWD
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			' Enter in the password box runs the same checks as the Login button.
			cmdLogin_Click()
		End If
		
	End Sub
End Class
