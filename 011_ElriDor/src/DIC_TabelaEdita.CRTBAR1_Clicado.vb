' Acts on the toolbar button by its Key. SAI unloads the form. SALVA copies the edit boxes into
' the table object oTab, saves it and records an audit entry. CANCELA reloads the stored values
' through sBuscaTabela. An error in any branch jumps to one handler, which shows the message and
' then resets the mouse pointer.
Option Strict Off
Option Explicit On

Imports VBRUN = VBLibrary.VBRUN

Partial Friend Class DIC_TabelaEdita

	''' <summary>
	''' Toolbar of the table editor (joined in New): SALVA writes the edited table back to
	''' DCN_TABELA (needs the change privilege of Tabelas) and tells DIC_Tabelas through gfAlterou;
	''' CANCELA reloads the stored values; SAI closes.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button)

		On Error GoTo Erro_CRTBAR1_Clicado

		Select Case Button.Key
			Case "SAI"
				VBLibrary.VB6Methods.Unload6(Me)
				' Leaving here skips the pointer reset, which is fine because only the SALVA
				' branch changes the pointer.
				Exit Sub

			Case "SALVA"
				If Not CR_f76ChecaUsrPriv(P_Priv.Tabelas, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) Then Exit Sub
				If Trim(txDenominacao.Text) = "" Then
					MsgBox6("Falta a descrição da tabela!", MsgBoxStyle.Critical, "Crítica")
					txDenominacao.SetFocus()
					Exit Sub
				End If
				MousePointer = VBRUN.MousePointerConstants.vbHourglass
				With oTab
					.TabNome = txNomeTabela.Text
					.Descricao = txDenominacao.Text
					.Observ = txObservacao.Text
					' A ListIndex of -1 (nothing picked) leaves Classe at its previous value,
					' whereas FamiliaDados below falls back to 0.
					If cbClasse.ListIndex >= 0 Then .Classe = cbClasse.ListIndex
					.Ocorrencias = Val(txOcorr.Text)
					If IsNumeric6(txFatorIndiv.Text) Then .FatorIndividual = CStr(Val(txFatorIndiv.Text))
					.Tipo = Tipo
					.PodeImportar = chkImport.Value
					.NomeExterno = txNomeExterno.Text
					.FamiliaDados = If(cbFamilia.ListIndex < 0, 0, cbFamilia.ListIndex)
					.ImportOrdem = Val(txOrdemImp.Text)
					.GeraChave = ChkChave.Value
					.Salva(2)
					' Only a zero Retorno from Salva counts as success; otherwise the change flag,
					' the audit record and the toolbar state stay as they were.
					If .Retorno = 0 Then
						gfAlterou = True
						oAudit.CR_Registra("Alteração da Tabela: " & txNomeTabela.Text)
						CRTBAR1.CR_SetBarra("00021000")
					End If
				End With

			Case "CANCELA"
				Call sBuscaTabela()
				CRTBAR1.CR_SetBarra("00021000")
		End Select

Sai_CRTBAR1_Clicado:
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

Erro_CRTBAR1_Clicado:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
		Resume Sai_CRTBAR1_Clicado
	End Sub

End Class
