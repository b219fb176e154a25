' Handles the toolbar buttons of the preliminary-registration screen and moves the form between
' idle and editing: lfModoEdicao is 1 for a new record, 2 for an edit and 0 when idle, and the
' toolbar pattern changes with it. SALVA fills oRegPrelim from the screen and lets BuscaChave
' choose the save mode. Every error goes to one handler, which resets the pointer.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESORegPrelimS2190
  Inherits VB6Form

  ''' <summary>
  ''' The toolbar of the preliminary registrations. INCLUI opens a blank record under the next
  ''' code, EDITA opens the record picked in the grid, SALVA checks and writes the record,
  ''' EXCLUI deletes it after confirmation, CANCELA drops the typing, IMPRIME prints the list and
  ''' SAI closes. Each write is audited and the grid of the competence is read again.
  ''' </summary>
  Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
    Dim iCodigo As Integer

    ' Errors in any branch show a message and resume at Sai. Normal flow also reaches Sai after
    ' the Select.
    On Error GoTo Trata_Erro

    Select Case Button.Key
      Case "SAI"
        Me.Close()
        Exit Sub

      Case "INCLUI"
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivInclui, 0) = False Then Exit Sub
        iCodigo = oRegPrelim.ProximoRegistro()
        ' A negative code stops the insert before the screen is cleared, so the record on show
        ' stays put.
        If iCodigo < 0 Then Exit Sub
        sLimpaTela()
        txCodigo.Text = CStr(iCodigo)
        lfModoEdicao = 1
        frEdicao.Enabled = True
        ' INCLUI and EDITA set the same bar pattern. Save, delete and cancel set the other one.
        CRTBAR1.CR_SetBarra("2221101")
        txNome.SetFocus()

      Case "EDITA"
        ' EDITA and EXCLUI need a code in txCodigo, so a blank box does nothing.
        If Trim(txCodigo.Text) = "" Then Exit Sub
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAltera, 0) = False Then Exit Sub
        sMostraRegPrelim()
        lfModoEdicao = 2
        frEdicao.Enabled = True
        CRTBAR1.CR_SetBarra("2221101")

      Case "SALVA"
        ' The checks run in order and stop at the first failure, focusing that field. CPF uses
        ' message 275 and the others use 24.
        If Trim(txNome.Text) = "" Then
          oErr.CR_Msg(24, 64, "Crítica")
          txNome.SetFocus()
          Exit Sub
        End If
        If cbFilial.ListIndex < 0 Then
          oErr.CR_Msg(24, 64, "Crítica")
          cbFilial.SetFocus()
          Exit Sub
        End If
        If Not oLib.CR_fCalcDgCPF(txCPF.ClipText) Then
          oErr.CR_Msg(275, 64, "Crítica")
          txCPF.SetFocus()
          Exit Sub
        End If
        If Not IsDate6(txDtNascimento.FormattedText) Then
          oErr.CR_Msg(24, 64, "Crítica")
          txDtNascimento.SetFocus()
          Exit Sub
        End If
        If Not IsDate6(txDtAdmissao.FormattedText) Then
          oErr.CR_Msg(24, 64, "Crítica")
          txDtAdmissao.SetFocus()
          Exit Sub
        End If

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        With oRegPrelim
          ' A non-numeric code makes CInt raise an error, which goes to Trata_Erro.
          .Codigo = CInt(txCodigo.Text)
          .CodEmpresa = HSIS.CodEmpresa
          ' The branch number comes from the selected item's text, so an item "3" gives 3.
          .NroFilial = CShort(cbFilial.List(cbFilial.ListIndex))
          .NomeExtenso = Trim(txNome.Text)
          .NroCPF = txCPF.ClipText
          .DtNascimento = txDtNascimento.FormattedText
          .DtAdmissao = txDtAdmissao.FormattedText
          .Gerado = chkEvtGerado.Value
          .Desabilitado = chkDesabilitado.Value
          ' Admitido is reset only for new records. An edit keeps the value already held in
          ' oRegPrelim.
          If lfModoEdicao = 1 Then .Admitido = 0

          ' A code already in the table is saved with 2, and any other with 1, whatever
          ' lfModoEdicao says.
          If .BuscaChave() Then
            .Salva(2)
          Else
            .Salva(1)
          End If

          ' With a nonzero Retorno the form stays in edit mode, so the user can correct the data
          ' and save again.
          If .Retorno = 0 Then
            oAudit.CR_Registra("Registro Preliminar S-2190/" & If(lfModoEdicao = 1, "Inclui", "Altera") & "/Cód.: " & .Codigo & " CPF: " & .NroCPF)
            lfModoEdicao = 0
            frEdicao.Enabled = False
            CRTBAR1.CR_SetBarra("1222201")
            sBuscaRegPrelim()
          End If
        End With

      Case "EXCLUI"
        If Trim(txCodigo.Text) = "" Then Exit Sub
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExclui, 0) = False Then Exit Sub
        If oErr.CR_Msg(12, 292, "Exclusão") = vbYes Then
          Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
          With oRegPrelim
            .Codigo = CInt(txCodigo.Text)
            .Exclui()
            If .Retorno = 0 Then
              oAudit.CR_Registra("Registro Preliminar S-2190/Exclui/Cód.: " & .Codigo)
              sLimpaTela()
              ' Emptying the code makes EDITA and EXCLUI do nothing until a record is loaded
              ' again.
              txCodigo.Text = ""
              frEdicao.Enabled = False
              CRTBAR1.CR_SetBarra("1222201")
              sBuscaRegPrelim()
            End If
          End With
        End If

      Case "CANCELA"
        sLimpaTela()
        txCodigo.Text = ""
        frEdicao.Enabled = False
        CRTBAR1.CR_SetBarra("1222201")

      Case "IMPRIME"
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
