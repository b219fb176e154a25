Option Strict Off
Option Explicit On

Partial Friend Class EXC_SelEmpresa

	''' <summary>The company list could not be loaded: the error is shown and nothing is chosen.</summary>
	Private Sub CREMP1_TrapError(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)
		Call oErr.CR_ExibeErros(CodErro, Descricao, vbCritical, Onde, Tipo)
		I_sCodEmp = ""
		cmdOK.Enabled = False
		Me.MousePointer = 0
	End Sub

End Class
