Imports VBLibrary

Partial Friend Class DIC_CampoEdita

    ''' <summary>
    ''' Toolbar of the field editor (joined in New): SALVA includes (gfModo 1) or changes
    ''' (gfModo 2) the field in DCN_CAMPO (needs the change privilege of Tabelas) and tells
    ''' DIC_Campos through gfAlterou; CANCELA reloads the stored values; SAI closes.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button)

        On Error GoTo Erro_CRTBAR1_Clicado

        Select Case Button.Key
            Case "SAI"
                VB6Methods.Unload6(Me)
                Exit Sub

            Case "SALVA"
                If Not CRLibDicion.CR_f76ChecaUsrPriv(CRLibDicion.P_Priv.Tabelas, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) Then Exit Sub
                If Trim(txNomeCampo.Text) = "" Then
                    VB6Methods.MsgBox6("Falta o nome do campo!", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If
                If Not VB6Methods.IsNumeric6(txNroCampo.Text) Then
                    VB6Methods.MsgBox6("Número do campo inválido!", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If
                If Combo1.ListIndex < 0 Then
                    VB6Methods.MsgBox6("Falta o tipo do campo!", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If
                MousePointer = VBRUN.MousePointerConstants.vbHourglass
                With oCampos
                    .TabNome = CRLibDicion.gvNomeTabela
                    .NroCampo = CShort(txNroCampo.Text)
                    .Nome = Trim(txNomeCampo.Text)
                    .Descricao = txDescricao.Text
                    .Tipo = Combo1.ListIndex + 1
                    ' The size box shows the display size (fGetTamCmp); it is the stored size
                    ' only for text fields, so other types keep the size read.
                    If .Tipo = CRLibDicion.CR_CHAR Or .Tipo = CRLibDicion.CR_MEMO Or CRLibDicion.gfModo = 1 Then .Tamanho = Val(txTamanho.Text)
                    .TamLayOut = Val(txTamLayOut.Text)
                    .ChaveEstrang = chkChvEstrang.Value
                    .TabChvEstrang = txTabChEst.Text
                    .Obrigatorio = chkObrigatorio.Value
                    .Lista = ChkLista.Value
                    .Observ = txObservacao.Text
                    .Salva(CRLibDicion.gfModo)
                    If .Retorno = 0 Then
                        CRLibDicion.gfAlterou = True
                        CRLibDicion.gsCmpNome = .Nome
                        CRLibDicion.giNroCampo = .NroCampo
                        CRLibDicion.oAudit.CR_Registra("Campo " & .Nome & " da Tabela: " & CRLibDicion.gvNomeTabela & If(CRLibDicion.gfModo = 1, " (Inclui)", " (Edita)"))
                        ' Once included, the field is edited from then on.
                        CRLibDicion.gfModo = 2
                        txNroCampo.Enabled = False
                        CRTBAR1.CR_SetBarra("00022000")
                    End If
                End With

            Case "CANCELA"
                Call sBuscaCampo()
                CRTBAR1.CR_SetBarra("00022000")
        End Select

Sai_CRTBAR1_Clicado:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_CRTBAR1_Clicado:
        CRLibDicion.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume Sai_CRTBAR1_Clicado
    End Sub

End Class
