' Lets the user pick a company through CREMP1 and leaves its code and name in I_sCodEmp and
' I_sEmpNome. Load configures CREMP1 from HDIC and closes the form if CR_Carrega(1) fails; OK
' keeps the pick, while Cancel or a non-code close clears the code.
Partial Friend Class EXC_SelEmpresa
    Inherits VBLibrary.VB6Form
	
	'UPGRADE_WARNING: Event CREMP1.Resposta may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub CREMP1_Resposta(ByVal pModo As Boolean) Handles CREMP1.Resposta
		' Only a true response stores the pick and enables OK.
		If pModo Then
			I_sCodEmp = CREMP1.CR_CodEmpresa
			I_sEmpNome = CREMP1.CR_RazaoSocial
			cmdOK.Enabled = True
		End If
		Me.MousePointer = 0
	End Sub
	
	
	Private Sub cmdCancela_Click() Handles cmdCancela.Click
		I_sCodEmp = ""
		VBLibrary.VB6Methods.Unload6(Me)
	End Sub
	
	Private Sub cmdOk_Click() Handles cmdOK.Click
		VBLibrary.VB6Methods.Unload6(Me)
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		I_Db = New ADODB.Connection
		I_Db = HDIC.Cnx
		
		With CREMP1
			.CR_DBClasse = HDIC.BDTipo
			.CR_DBConexao = I_Db
			.CR_UserID = HDIC.UsrID
			.CR_UserNivel = I_iUsrNivel
			If Not .CR_Carrega(1) Then
				VBLibrary.VB6Methods.Unload6(Me)
			End If
		End With
		
		oAudit.CR_Registra("Seleção de Empresa - Exclusor")
		
	End Sub
	
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        ' Mode 1 is an unload from code, as by OK or Cancel; any other close clears the code.
        If UnloadMode <> 1 Then
            I_sCodEmp = ""
        End If
    End Sub
End Class
