' Shows the report codes and descriptions held by the dictionary database in a two-column grid,
' and lets the user include, edit or delete one through the toolbar. Form_Load must give oRel its
' connection before sMostraGrid reads through it. Clicking a grid row copies its code and
' description into the edit fields, which EXCLUI and SALVA then read. liModoEdicao records whether
' the fields are in include (1) or edit (2) mode and is passed to Salva.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Friend Class DIC_ListaRelatorios
  Inherits VBLibrary.VB6Form

  ''' <summary>
  ''' Single record object shared by the grid fill, save and delete; it reports success by Retorno
  ''' being 0.
  ''' </summary>
  Dim oRel As New oRelatorio
  Dim liModoEdicao As Short
  Dim lfLoading As Boolean


  ''' <summary>
  ''' Clears the grid down to its header row, then writes one row per record from MontaSet until
  ''' Retorno becomes nonzero.
  ''' </summary>
  Private Sub sMostraGrid()
    On Error GoTo trataErro
    MousePointer = VBRUN.MousePointerConstants.vbHourglass

    grREL.Rows = 1
    ' Sizes the grid to the rows that fit its height, so 2300 units gives 10 rows.
    grREL.Rows = CInt(grREL.Height / 230)

    With oRel
      Dim liRowAux As Short
      .TotalSet = True
      .MontaSet()
      liRowAux = 1
      Do While .Retorno = 0
        grREL.Row = liRowAux
        grREL.Col = 0
        grREL.Text = .Codigo
        grREL.Col = 1
        grREL.Text = .Descricao
        liRowAux = liRowAux + 1
        ' Grows the grid one row ahead of the data. With 10 rows, filling row 9 makes liRowAux 10,
        ' so Rows becomes 11.
        If liRowAux > grREL.Rows - 1 Then
          grREL.Rows = liRowAux + 1
        End If
        .LeProximo()
      Loop
    End With

trataSai:
    MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub

trataErro:
    MsgBox6("(" & Err.Number & ")-" & Err.Description, vbCritical, "Monta Lista")
    Resume trataSai
  End Sub

  Private Sub CRTBAR1_Clicado(Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

    On Error GoTo trataErro
    Select Case Button.Key
      Case "SAI"
        Unload6(Me)
        Exit Sub

      Case "INCLUI"
        If Not CR_f76ChecaUsrPriv(CRLibDicion.P_Priv.ListRelat, CRSegMgr80.crEnumPrivilegios.crPriv_Inclui, 0) Then Exit Sub
        liModoEdicao = 1
        frEdicao.Enabled = True
        frEdicao.Caption = "Inclusão"
        txCodigo.Enabled = True
        txCodigo.SetFocus()
        CRTBAR1.CR_SetBarra("2222100")


      Case "EDITA"
        If Not CR_f76ChecaUsrPriv(CRLibDicion.P_Priv.ListRelat, CRSegMgr80.crEnumPrivilegios.crPriv_Inclui, 0) Then Exit Sub
        liModoEdicao = 2
        frEdicao.Enabled = True
        frEdicao.Caption = "Edição"
        txCodigo.Enabled = False
        txDescricao.SetFocus()
        CRTBAR1.CR_SetBarra("2222100")

      ' Deletes whatever code is in txCodigo, which is normally the one copied there by a grid
      ' click.
      Case "EXCLUI"
        If Not CR_f76ChecaUsrPriv(CRLibDicion.P_Priv.ListRelat, CRSegMgr80.crEnumPrivilegios.crPriv_Exclui, 0) Then Exit Sub
        If MsgBox6("Tem certeza?", vbQuestion + vbYesNo + vbDefaultButton2, "Confirmação") <> vbYes Then
          Exit Sub
        End If
        With oRel
          ' The audit entry is written only when the delete reports Retorno 0.
          .Codigo = txCodigo.Text
          .Exclui()
          If .Retorno = 0 Then
            oAudit.CR_Registra("Dicionário - Exclusão de Relatórios: " & txCodigo.Text)
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBVolta2)
          End If
        End With

      ' Checks run in order, and the first failure stops the save and focuses the field at fault.
      ' The code is trimmed, and anything shorter than 6 characters is rejected.
      Case "SALVA"
        If Not CR_f76ChecaUsrPriv(CRLibDicion.P_Priv.ListRelat, CRSegMgr80.crEnumPrivilegios.crPriv_Inclui, 0) Then Exit Sub
        If Trim(txCodigo.Text) = "" Then
          MsgBox6("Falta Código do Relatório!", vbCritical, "Crítica")
          txCodigo.SetFocus()
          Exit Sub
        End If
        If Len6(Trim(txCodigo.Text)) < 6 Then
          MsgBox6("Código do Relatório deve ter 6 caracteres!", vbCritical, "Crítica")
          txCodigo.SetFocus()
          Exit Sub
        End If

        If Trim(txDescricao.Text) = "" Then
          MsgBox6("Falta Descrição do Relatório!", vbCritical, "Crítica")
          txDescricao.SetFocus()
          Exit Sub
        End If
        With oRel
          .Codigo = txCodigo.Text
          .Tipo = "G"
          .Descricao = txDescricao.Text
          ' The mode decides whether the audit text says include or edit. Tipo is always saved as
          ' "G".
          .Salva(liModoEdicao)
          If .Retorno = 0 Then
            oAudit.CR_Registra("Dicionário - Edição de Relatórios: " & txCodigo.Text & _
                               If(liModoEdicao = 1, " (Incui)", " (Edita)"))
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBVolta2)
          End If
        End With

      ' Leaves edit mode and reloads the grid so that it shows the saved state.
      Case "CANCELA"
        liModoEdicao = 0
        frEdicao.Enabled = False
        frEdicao.Caption = "<...>"
        txCodigo.Enabled = False
        sMostraGrid()
        CRTBAR1.CR_SetBarra("1222200")

    End Select
trataSai:
    MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub

trataErro:
    oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
    Resume trataSai
  End Sub

  Private Sub Form_Load() Handles MyBase.Load
    Top = 45
    Left = 45

    CRTBAR1.CR_MostraTitulo(CRLibDicion.gfMostraTitulo)
    CRTBAR1.CR_SetBarra("1222200")

    oRel.BD = CRLibCnx.HDIC.Cnx
    With grREL
      .Rows = CInt(grREL.Height / 230)
      .Cols = 2
      .Row = 0
      .Col = 0
      .ColWidth(0) = 3200
      .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
      .Text = "Código"
      .Col = 1
      ' The description column takes the remaining width. A 9000-wide grid gives 9000 - 3200 - 360
      ' = 5440.
      .ColWidth(1) = CInt(.Width - .ColWidth(0) - 360)
      .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
      .Text = "Descrição"
    End With

    sMostraGrid()

    oAudit.CR_Registra("lista de Relatórios ")
  End Sub

  Private Sub grREL_Click() Handles grREL.Click
    With grREL

      .Col = 0
      ' An empty code cell means a blank filler row was clicked, so nothing is loaded.
      If .Text = "" Then
        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBVolta2)
        Exit Sub
      End If
      txCodigo.Text = .Text

      .Col = 1
      txDescricao.Text = .Text

      CRTBAR1.CR_SetBarra("2112100")

      ' Setting Col to 0 and ColSel to the last column highlights the whole clicked row.
      .Col = 0
      .ColSel = .Cols - 1
    End With
  End Sub

  ''' <summary>
  ''' Loads the row the same way as a single click, then presses the toolbar's Altera button instead
  ''' of only setting the bar.
  ''' </summary>
  Private Sub grREL_DblClick() Handles grREL.DblClick
    With grREL

      .Col = 0
      If .Text = "" Then
        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBVolta2)
        Exit Sub
      End If
      txCodigo.Text = .Text

      .Col = 1
      txDescricao.Text = .Text

      CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBAltera)

      .Col = 0
      .ColSel = .Cols - 1
    End With
  End Sub

  Private Sub txDescricao_Change() Handles txDescricao.Change
    If lfLoading Then Exit Sub
    CRTBAR1.CR_SetBarra("2221100")
  End Sub

End Class
