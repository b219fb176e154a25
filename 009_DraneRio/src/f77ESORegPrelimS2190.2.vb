Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESORegPrelimS2190
  Inherits VB6Form

  ''' <summary>
  ''' The toolbar of the register frame. INCLUI opens a blank record with the next code; EDITA opens
  ''' the record picked in the grid; SALVA checks and writes it to ESO_REG_PRELIMINAR; EXCLUI
  ''' deletes the picked record; CANCELA closes the frame; IMPRIME prints; SAI closes the screen.
  ''' After a save or a delete the competence's list is read again.
  ''' </summary>
  Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
    On Error GoTo Trata_Erro
    Dim iModo As Short

    Select Case Button.Key
      Case "SAI"
        Me.Close()
        Exit Sub

      Case "INCLUI"
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crATUALIZACAO, 0) Then Exit Sub
        sLimpaTela()
        lfLoading = True
        txCodigo.Text = CStr(oRegPrelim.ProximoRegistro())
        If cbFilial.ListCount > 0 Then cbFilial.ListIndex = 0
        lfLoading = False
        lfModoEdicao = 1
        txCodigo.Enabled = False
        frEdicao.Enabled = True
        CRTBAR1.CR_SetBarra("2221101")
        txNome.SetFocus()

      Case "EDITA"
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crATUALIZACAO, 0) Then Exit Sub
        If Trim(txCodigo.Text) = "" Then Exit Sub
        sMostraRegPrelim()
        lfModoEdicao = 2
        frEdicao.Enabled = True
        CRTBAR1.CR_SetBarra("2221101")

      Case "SALVA"
        If Trim(txNome.Text) = "" Then
          MsgBox6("Informe o nome do trabalhador!", MsgBoxStyle.Information, "Crítica")
          txNome.SetFocus()
          Exit Sub
        End If
        If cbFilial.ListIndex < 0 Then
          MsgBox6("Informe a filial!", MsgBoxStyle.Information, "Crítica")
          cbFilial.SetFocus()
          Exit Sub
        End If
        If Len6(txCPF.ClipText) <> 11 OrElse Not oLib.CR_fCalcDgCPF(txCPF.ClipText) Then
          oErr.CR_Msg(275, 64, "Crítica")
          txCPF.SetFocus()
          Exit Sub
        End If
        If Not IsDate6(txDtNascimento.FormattedText) Then
          MsgBox6("Data de nascimento inválida!", MsgBoxStyle.Information, "Crítica")
          txDtNascimento.SetFocus()
          Exit Sub
        End If
        If Not IsDate6(txDtAdmissao.FormattedText) Then
          MsgBox6("Data de admissão inválida!", MsgBoxStyle.Information, "Crítica")
          txDtAdmissao.SetFocus()
          Exit Sub
        End If

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' A new record is written with mode 1, a picked one with mode 2 (it keeps the Admitido
        ' flag sMostraRegPrelim read).
        iModo = If(lfModoEdicao = 1, 1, 2)
        With oRegPrelim
          .Codigo = CInt(txCodigo.Text)
          .CodEmpresa = HSIS.CodEmpresa
          .NroFilial = cbFilial.ItemData(cbFilial.ListIndex)
          .NomeExtenso = Trim(txNome.Text)
          .NroCPF = txCPF.ClipText
          .DtNascimento = txDtNascimento.FormattedText
          .DtAdmissao = txDtAdmissao.FormattedText
          .Gerado = chkEvtGerado.Value
          .Desabilitado = chkDesabilitado.Value
          If iModo = 1 Then .Admitido = 0
          .BuscaChave()
          .Salva(iModo)
          If .Retorno = 0 Then
            oAudit.CR_Registra("Registro Preliminar S-2190/" & If(iModo = 1, "Inclui", "Altera") & "/Código: " & .Codigo & " CPF: " & .NroCPF)
            oModObj.CR_f77CtrGerEventoAlt("S-2190")
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCancelar)
            sBuscaRegPrelim()
          End If
        End With

      Case "EXCLUI"
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crEXCLUSAO, 0) Then Exit Sub
        If Trim(txCodigo.Text) = "" Then Exit Sub
        If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then Exit Sub
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        With oRegPrelim
          .Codigo = CInt(txCodigo.Text)
          .Exclui()
          If .Retorno = 0 Then
            oAudit.CR_Registra("Registro Preliminar S-2190/Exclui/Código: " & .Codigo)
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCancelar)
            sBuscaRegPrelim()
          End If
        End With

      Case "CANCELA"
        sLimpaTela()
        txCodigo.Text = ""
        frEdicao.Enabled = False
        CRTBAR1.CR_SetBarra("1222201")

      Case "IMPRIME"
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crIMPRESSAO, 0) Then Exit Sub
        sImprime()

    End Select

Sai:
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub

Trata_Erro:
    Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
    Resume Sai
  End Sub

End Class
