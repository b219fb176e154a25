' Maintains the federative-entity contribution-rate parameters of one branch, which the parent
' branch form selects in its combo, in a grid-plus-panel form driven by toolbar buttons. Each
' record, keyed by a detail number, is stored as five parameter rows with sequentials 10 to 50:
' public type, insured, entity and supplementary percentages, and framing law. sMostraGrid folds
' each group of five rows into one grid line and keeps the key values in hidden columns.
' grCot_Click reloads one group into the panel, and the toolbar handler writes or deletes a group.
' Include and edit share P_ModoOperacao, set to 1 or 0 before SALVA reads it.
Imports VBLibrary

Partial Friend Class f77ParametroFilESocialAliqEnt
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Data object shared by every method; MontaSet and LeProximo move its cursor and Retorno, so
    ''' each caller sets the key fields again before using it.
    ''' </summary>
    Private oParFilAliqEnt As New o77ParEsoFilAliqEnt
    ''' <summary>
    ''' Privilege indicator copied in Form_Load and passed to every CR_f76ChecaUsrPriv check before
    ''' include, edit and delete.
    ''' </summary>
    Private lsUsrPrivInd As String = ""

Private Sub cboPoder_KeyPress(ByRef KeyAscii As Short)
  If KeyAscii = 13 Then My.Computer.Keyboard.SendKeys("{tab}", True)
End Sub

''' <summary>
''' Enter moves focus to the next control, as in the other KeyPress handlers.
''' </summary>
Private Sub cboPublico_KeyPress(ByRef KeyAscii As Short) Handles cboPublico.KeyPress
  If KeyAscii = 13 Then My.Computer.Keyboard.SendKeys("{tab}", True)
End Sub

''' <summary>
''' Dispatches toolbar clicks by key; any runtime error jumps to L7, which shows it and resumes at
''' L6 so the mouse pointer is always restored.
''' </summary>
Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
  On Error GoTo L7
  
  Dim liNroSeq As Integer
  Dim lLei As String = ""
  Dim lCon As String = ""
  Dim cc As Integer
  
  Select Case button.Key
    Case "SAI"
      Me.Close()
      Exit Sub
    
    Case "INCLUI"
      If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.Inclui, 0) Then Exit Sub
      
      CRTBAR1.CR_SetBarra("1222100")
      frmDados.Enabled = True
      frmDados.Caption = "Inclusão"
      LimpaTela()
      CRTBAR1.CR_SetBarra("2221200")
      cboPublico.SetFocus()
      P_ModoOperacao = 1
      ' New detail number is the highest stored for this company and branch plus one, e.g. max 3
      ' gives 4; a branch with no rows starts at 1.
      txtNumero.Text = f77BuscaSequencia(HSIS.CodEmpresa, Val(Microsoft.VisualBasic.Left(f77ParametroFilialESocial.cbFilial.Text, 4)))
      
      Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      VB6Methods.DoEvents6()
      Me.Refresh()
      
    Case "SALVA"
      If P_ModoOperacao = 1 Then
        ' Duplicate check only in include mode: the combo text is compared with each grid label in
        ' column 0, so a public type already listed for the branch is refused.
        For cc = 1 To grCot.Rows - 1
          grCot.Row = cc
          grCot.Col = 0
          If Trim(grCot.Text) <> "" And Trim(grCot.Text) = Trim(cboPublico.Text) Then
            VB6Methods.MsgBox6("ATENÇÃO - Já Existe Registro Cadastrado!" _
                   , vbInformation, Nothing)
            cboPublico.SetFocus()
            Exit Sub
          End If
        Next
      End If
      
      ' ListIndex -1 means no public type was chosen from the list.
      If cboPublico.ListIndex = -1 Then
        VB6Methods.MsgBox6("O tipo de Poder não foi informado!", vbInformation, Nothing)
        cboPublico.SetFocus()
        Exit Sub
      End If
      
      If Not VB6Methods.IsNumeric6(txtPercEnteFederativo.Text) Then
        VB6Methods.MsgBox6("O Percentual de Ente Federativo não foi informado!", vbInformation, Nothing)
        txtPercEnteFederativo.SetFocus()
        Exit Sub
      End If
      
      If Not VB6Methods.IsNumeric6(txtPercSegurado.Text) Then
        VB6Methods.MsgBox6("O Percentual de Segurado/Beneficiario não foi informado!", vbInformation, Nothing)
        txtPercSegurado.SetFocus()
        Exit Sub
      End If
      
      If Not VB6Methods.IsNumeric6(txtPercSuplementar.Text) Then
        VB6Methods.MsgBox6("O Percentual Suplementar não foi informado!", vbInformation, Nothing)
        txtPercSuplementar.SetFocus()
        Exit Sub
      End If
      
      If txtLeiEnquadramento.Text = "" Then
        VB6Methods.MsgBox6("A Lei de Enquadramento não foi informada!", vbInformation, Nothing)
        txtLeiEnquadramento.SetFocus()
        Exit Sub
      End If
      
      With oParFilAliqEnt
        
      ' Writes the five parameter rows of one detail in sequence order; each pass fills lLei and
      ' lCon, then saves one row under the same company, branch and detail.
      For liNroSeq = 1 To 5
      
        If liNroSeq = 1 Then
          lLei = "10 AliquotaEnteFederativo - Tipo de Publico                 "
          ' Only the first character of the combo item is stored, the digit that sMostraGrid and
          ' grCot_Click map back to a label and list entry.
          lCon = Microsoft.VisualBasic.Left(cboPublico.Text, 1)
        End If
        If liNroSeq = 2 Then
          lLei = "20 AliquotaEnteFederativo - Percentual do Segurado/Benef.   "
          ' The percentage text is parsed with CDbl under the current culture and stored as text
          ' in the String lCon.
          lCon = CDbl(txtPercSegurado.Text)
        End If
        If liNroSeq = 3 Then
          lLei = "30 AliquotaEnteFederativo - Percentual do Ente Federativo   "
          lCon = CDbl(txtPercEnteFederativo.Text)
        End If
        If liNroSeq = 4 Then
          lLei = "40 AliquotaEnteFederativo - Percentual Suplementar          "
          lCon = CDbl(txtPercSuplementar.Text)
        End If
        If liNroSeq = 5 Then
          lLei = "50 AliquotaEnteFederativo - Lei de Enquadramento            "
          lCon = Me.txtLeiEnquadramento.Text
        End If
          
                    
        .FilCodEmpresa = HSIS.CodEmpresa
        ' Branch number comes from the first four characters of the parent form's combo, e.g. text
        ' starting "0012" gives 12.
        .FilNroFilial = Val(Microsoft.VisualBasic.Left(f77ParametroFilialESocial.cbFilial.Text, 4))
        .FilNroDetalhe = Val(Me.txtNumero.Text)
        ' Sequence and name are cut from the fixed-width lLei: for the 20 entry, Left 3 trimmed
        ' gives "20" and Mid from position 4 trimmed gives the name.
        .FilNroSequencial = Trim(Microsoft.VisualBasic.Left(lLei, 3))
    
        .FilNomeParametro = Trim(Mid(lLei, 4, 50))
        .FilConteudoParam = lCon
        
        .BuscaChave()
        
        If P_ModoOperacao = 1 Then
          ' Include saves with mode 1 and edit with mode 2; Retorno above 2 is shown as an error,
          ' 0 is audited, and 1 or 2 pass silently. The loop goes on to the next row whatever the
          ' result.
          .Salva(1)
          If .Retorno > 2 Then
            oErr.CR_Msg(.Retorno, 16, "Salva")
          ElseIf .Retorno = 0 Then
            oAudit.CR_Registra("Parametros Filial eSocial Aliquota Ente Federativo/Inclui/Nro (Filial " & CStr(Val(.FilNroFilial)) & "): " & .FilNroSequencial & "-" & .FilNomeParametro & ": " & .FilConteudoParam)
          End If
        ElseIf P_ModoOperacao = 0 Then
          .Salva(2)
          If .Retorno > 2 Then
            oErr.CR_Msg(.Retorno, 16, "Salva")
          ElseIf .Retorno = 0 Then
            oAudit.CR_Registra("Parametros Filial eSocial Aliquota Ente Federativo/Edita/Nro (Filial " & CStr(Val(.FilNroFilial)) & "): " & .FilNroSequencial & "-" & .FilNomeParametro & ": " & .FilConteudoParam)
          End If
        End If
       
      Next
      
      ' After all five rows, the panel is disabled and cleared and the grid reloaded so it shows
      ' what was stored.
      frmDados.Enabled = False
      frmDados.Caption = "<>"
      LimpaTela()
      sMostraGrid()
      CRTBAR1.CR_SetBarra("1222200")
        
      End With
      
    Case "EDITA"
      If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAltera, 0) Then Exit Sub
      
      ' Mode 0 makes SALVA update in place; the panel keeps the values that grCot_Click loaded.
      P_ModoOperacao = 0
      frmDados.Enabled = True
      frmDados.Caption = "Edição"
      cboPublico.SetFocus()
      CRTBAR1.CR_SetBarra("2221100")
      VB6Methods.DoEvents6()
      Refresh()
      
    Case "EXCLUI"
      If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.Exclui, 0) Then Exit Sub
      
      If oErr.CR_Msg(12, 292, "Exclusão") = vbYes Then
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' The detail number of the selected row lives in hidden column 6; a blank row makes CShort
        ' fail and the error handler runs.
        grCot.Col = 6
        P_FilESNroSeql = CShort(grCot.Text)
        
                
        With oParFilAliqEnt
          
          .FilCodEmpresa = HSIS.CodEmpresa
          .FilNroFilial = Val(Microsoft.VisualBasic.Left(f77ParametroFilialESocial.cbFilial.Text, 4))
          ' The delete is keyed only by company, branch and detail, with no sequential set here.
          .FilNroDetalhe = P_FilESNroSeql
          .Exclui()
          
          If .Retorno = 0 Then
            oAudit.CR_Registra("Parametros Filiais eSocial Aliquota Ente Federativo/Exclui/Nro:" & CStr(.FilNroDetalhe))
          End If
        End With
        
      End If
      
      LimpaTela()
      sMostraGrid()
      CRTBAR1.CR_SetBarra("1222200")
      
    Case "CANCELA"
      CRTBAR1.CR_SetBarra("1222200")
      P_ModoOperacao = 0
      LimpaTela()
      frmDados.Enabled = False
      frmDados.Caption = "<>"
      sMostraGrid()
  End Select
L6:
  Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
  Exit Sub
L7:
  oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
  Resume L6
End Sub

Private Sub Form_KeyPress(ByRef KeyAscii As Short) Handles MyBase.KeyPress
  If KeyAscii = 13 Then My.Computer.Keyboard.SendKeys("{tab}", True)
End Sub

''' <summary>
''' Sets up the form, data connection and grid once, then loads the branch's records.
''' </summary>
Private Sub Form_Load() Handles MyBase.Load
  Me.Icon = FMDI.Icon

  Me.Left = 5000
  Me.Top = 2210

  lsUsrPrivInd = P_Priv.CadParamES
  
  oParFilAliqEnt.BDConexao = HSIS.BDConexao
  oParFilAliqEnt.BDClasse = HSIS.BDClasse
  CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
  CRTBAR1.CR_SetBarra("1222200")

  ' Seven columns, but only 0 and 1 are visible; columns 2 to 6 have zero width and hold the key
  ' values that grCot_Click and EXCLUI read back.
  grCot.Cols = 7
  ' Row count fills the grid height at 235 units per row.
  grCot.Rows = grCot.Height / 235
  grCot.Row = 0
  grCot.Col = 0
  grCot.Text = "Público Alvo"
  grCot.Col = 1
  grCot.Text = "Lei de Enquadramento"
  grCot.Col = 2
  grCot.Text = ""
  grCot.FixedAlignment(0) = 2
  grCot.FixedAlignment(1) = 2
  grCot.FixedAlignment(2) = 2
  grCot.ColWidth(0) = 3850
  grCot.ColWidth(1) = 4800
  grCot.ColWidth(2) = 0
  grCot.ColWidth(3) = 0
  grCot.ColWidth(4) = 0
  grCot.ColWidth(5) = 0
  grCot.ColWidth(6) = 0
  LimpaTela()
  sMostraGrid()
  ' Flag on the parent form is set here and cleared in Form_Unload.
  f77ParametroFilialESocial.vTelaAberta = True
End Sub

Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
  f77ParametroFilialESocial.vTelaAberta = False
  Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
  On Error Resume Next
  f77ParametroFilESocialSHouse = Nothing
  
  Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

End Sub

''' <summary>
''' Reloads the grid with one line per detail of the selected branch.
''' </summary>
Private Sub sMostraGrid()
  Dim CC As Short
  Dim LI As Short
  Dim Li2 As Integer
  
  On Error GoTo L0
  
  Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
  
  ' Cutting to one row and growing to 99 clears earlier contents.
  grCot.Rows = 1
  
  grCot.Rows = 99
  
  With oParFilAliqEnt
    .FilCodEmpresa = HSIS.CodEmpresa
    .FilNroFilial = Val(Microsoft.VisualBasic.Left(f77ParametroFilialESocial.cbFilial.Text, 4))
    ' TotalSet True loads every row for the company and branch, unlike grCot_Click, which sets the
    ' detail and loads with TotalSet False.
    .TotalSet = True
    .MontaSet(False)
  End With

  If Me.oParFilAliqEnt.Retorno <> 0 Then
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub
  End If

  CC = 1
  LI = grCot.Rows - 1

  With oParFilAliqEnt
    
    While .Retorno = 0
      grCot.Row = CC
                  
      ' A row with sequential 10 opens a group; rows outside a group are skipped one at a time.
      If .FilNroSequencial = 10 Then
      
      For Li2 = 1 To 5
      
        grCot.Col = 0
        grCot.ColAlignment(0) = 2
        
        ' Column 0 is written only on the pass over sequential 10 and column 1 only on 50; the
        ' hidden key columns are rewritten on each pass with the same key values.
        If .FilNroSequencial = 10 Then
          If .FilConteudoParam = "1" Then
            grCot.Text = "1 - Servidor Ativo"
          End If
          If .FilConteudoParam = "2" Then
            grCot.Text = "2 - Aposentado"
          End If
          If .FilConteudoParam = "3" Then
            grCot.Text = "3 - Aposentado por Invalidez"
          End If
          If .FilConteudoParam = "4" Then
            grCot.Text = "4 - Pensionista"
          End If
          If .FilConteudoParam = "5" Then
            grCot.Text = "5 - Militar Ativo (e ou Reformado)"
          End If
          If .FilConteudoParam = "6" Then
            grCot.Text = "6 - Segurado Diferenciado"
          End If
        End If
        
        grCot.Col = 1
        grCot.ColAlignment(1) = 0
        If .FilNroSequencial = 50 Then
          grCot.Text = .FilConteudoParam
        End If
        
        grCot.Col = 2

        grCot.Col = 3
        grCot.Text = .FilCodEmpresa
        grCot.Col = 4
        grCot.Text = CStr(.FilNroFilial)
        grCot.Col = 5
        grCot.Text = CStr(.FilNroSequencial)
        grCot.Col = 6
        grCot.Text = CStr(.FilNroDetalhe)
        
        .LeProximo()
        
      Next
        
        CC = CC + 1

      Else
        .LeProximo()
      End If
      
      ' Grows the grid one row at a time once the line counter passes the last row.
      If CC > LI Then
        LI = CC
        grCot.Rows = LI + 1
      End If

    End While

  End With

  Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
  Exit Sub

L0:
  ' A handler result of 5 resumes at the next statement; any other result ends the load with the
  ' default pointer.
  Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
    Case 5 : Resume Next
  End Select
  Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

End Sub

Private Sub LimpaTela()
  txtNumero.Text = ""
  cboPublico.ListIndex = -1
  txtPercEnteFederativo.Text = ""
  txtPercSegurado.Text = ""
  txtPercSuplementar.Text = ""
  txtLeiEnquadramento.Text = ""
  
End Sub

''' <summary>
''' Loads the clicked detail into the panel, read-only until EDITA enables it.
''' </summary>
Private Sub grCot_Click() Handles grCot.Click
  Dim lipos As Integer
  Dim filip As Integer

  With grCot
    .Col = 0

    ' A blank label means an empty grid row: the panel is cleared and the toolbar reset.
    If .Text = "" Then
       LimpaTela()
       CRTBAR1.CR_SetBarra("1222200")
       Me.frmDados.Caption = "<>"
       frmDados.Enabled = False
       Exit Sub
    End If

    CRTBAR1.CR_SetBarra("2112100")
    Me.frmDados.Enabled = False
    Me.frmDados.Caption = "<>"
        
    ' Key values come from the hidden columns filled by sMostraGrid.
    .Col = 3
    oParFilAliqEnt.FilCodEmpresa = .Text
    
    .Col = 4
    oParFilAliqEnt.FilNroFilial = CShort(.Text)

    .Col = 6
    oParFilAliqEnt.FilNroDetalhe = CShort(.Text)
    
    oParFilAliqEnt.TotalSet = False
    oParFilAliqEnt.MontaSet(False)
    
    Me.txtNumero.Text = oParFilAliqEnt.FilNroDetalhe
    
    ' Reads the five rows of the detail and routes each value to its field by sequential.
    For lipos = 1 To 5
    
      If oParFilAliqEnt.FilNroSequencial = 10 Then
        ' Selects the list item whose first character matches the stored digit; if none matches,
        ' the combo stays as it was.
        For filip = 0 To cboPublico.ListCount - 1
          If Microsoft.VisualBasic.Left(cboPublico.List(filip), 1) = oParFilAliqEnt.FilConteudoParam Then
              cboPublico.ListIndex = filip
              Exit For
          End If
        Next
      End If
      If oParFilAliqEnt.FilNroSequencial = 20 Then
        ' Percentages are shown with two decimals and thousand grouping, e.g. 12.5 as 12.50 with
        ' the culture's separators.
        Me.txtPercSegurado.Text = VB6Methods.Format6(oParFilAliqEnt.FilConteudoParam, "#,##0.00", 0, 0)
      End If
      If oParFilAliqEnt.FilNroSequencial = 30 Then
        Me.txtPercEnteFederativo.Text = VB6Methods.Format6(oParFilAliqEnt.FilConteudoParam, "#,##0.00", 0, 0)
      End If
      If oParFilAliqEnt.FilNroSequencial = 40 Then
        Me.txtPercSuplementar.Text = VB6Methods.Format6(oParFilAliqEnt.FilConteudoParam, "#,##0.00", 0, 0)
      End If
      If oParFilAliqEnt.FilNroSequencial = 50 Then
        Me.txtLeiEnquadramento.Text = oParFilAliqEnt.FilConteudoParam
      End If
            
      oParFilAliqEnt.LeProximo()
    
    Next
    
    End With
End Sub

''' <summary>
''' Returns the next free detail number for a company and branch, from MAX over the rows already
''' stored.
''' </summary>
Private Function f77BuscaSequencia(ByRef pCodEmpresa As String, ByRef pCodFilial As Integer) As Integer
  
  Dim rs As ADODB.Recordset
  Dim ls_sql As String = ""

  On Error GoTo L1
  
  f77BuscaSequencia = 0
  ls_sql = ""
  
  ls_sql = ls_sql & " SELECT MAX(parFilNroDetalhe) as MaxCod "
  ls_sql = ls_sql & " FROM PARAMETRO_ESOCIAL_FIL_ALIQENT "
  ' Quotes in the company code are doubled before being joined into the SQL text.
  ls_sql = ls_sql & " WHERE parFilCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
  ls_sql = ls_sql & " AND parFilNroFilial = " & pCodFilial
    
  rs = HSIS.BDConexao.Execute(ls_sql, , 0)
  
  ' MAX is NULL when the branch has no rows, so the result is 1; otherwise the maximum plus one.
  f77BuscaSequencia = If(Not VB6VariantMethods.IsNull6(rs.Fields("MaxCod").Value), rs.Fields("MaxCod").Value + 1, 1)
  
L0:
  FechaRecordset(rs)
  rs = Nothing
  Exit Function
L1:
  ' On error the result stays 0 from the start of the function and the recordset is still closed
  ' at L0.
  oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas BuscaSequencia", 0)
  
  Resume L0
    
End Function

''' <summary>
''' Any non-numeric text, including an empty field, becomes 0 at once; the new text "0" raises
''' Change again, passes the test and stops.
''' </summary>
Private Sub txtPercEnteFederativo_Change() Handles txtPercEnteFederativo.Change
  If Not VB6Methods.IsNumeric6(txtPercEnteFederativo.Text) Then
     txtPercEnteFederativo.Text = 0
  End If
End Sub

Private Sub txtPercSegurado_Change() Handles txtPercSegurado.Change
  If Not VB6Methods.IsNumeric6(txtPercSegurado.Text) Then
     txtPercSegurado.Text = 0
  End If
End Sub

Private Sub txtPercSuplementar_Change() Handles txtPercSuplementar.Change
  If Not VB6Methods.IsNumeric6(txtPercSuplementar.Text) Then
     txtPercSuplementar.Text = 0
  End If
End Sub

''' <summary>
''' Selects the whole text on entry so typing replaces the value.
''' </summary>
Private Sub txtPercEnteFederativo_GotFocus() Handles txtPercEnteFederativo.GotFocus
  On Error GoTo L1
  
  txtPercEnteFederativo.SelStart = 0
  txtPercEnteFederativo.SelLength = VB6Methods.Len6(txtPercEnteFederativo.Text)

L0:
  Exit Sub

L1:
  oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtPercEnteFederativo_GotFocus", 0)
  Resume L0

End Sub
Private Sub txtPercSegurado_GotFocus() Handles txtPercSegurado.GotFocus
  On Error GoTo L1
  
  txtPercSegurado.SelStart = 0
  txtPercSegurado.SelLength = VB6Methods.Len6(txtPercSegurado.Text)

L0:
  Exit Sub

L1:
  oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtPercSegurado_GotFocus", 0)
  Resume L0

End Sub
Private Sub txtPercSuplementar_GotFocus() Handles txtPercSuplementar.GotFocus
  On Error GoTo L1
  
  txtPercSuplementar.SelStart = 0
  txtPercSuplementar.SelLength = VB6Methods.Len6(txtPercSuplementar.Text)

L0:
  Exit Sub

L1:
  oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtPercSuplementar_GotFocus", 0)
  Resume L0

End Sub

Private Sub txtLeiEnquadramento_GotFocus() Handles txtLeiEnquadramento.GotFocus
  On Error GoTo L1
  
  txtLeiEnquadramento.SelStart = 0
  txtLeiEnquadramento.SelLength = VB6Methods.Len6(txtLeiEnquadramento.Text)

L0:
  Exit Sub

L1:
  oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtLeiEnquadramento_GotFocus", 0)
  Resume L0

End Sub
''' <summary>
''' Enter in the last field triggers the toolbar's crTBOK button instead of moving focus.
''' </summary>
Private Sub txtLeiEnquadramento_KeyPress(ByRef KeyAscii As Short) Handles txtLeiEnquadramento.KeyPress
  If KeyAscii = 13 Then
    Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBOK)
  End If
End Sub
Private Sub txtPercEnteFederativo_KeyPress(ByRef KeyAscii As Short) Handles txtPercEnteFederativo.KeyPress
  If KeyAscii = 13 Then My.Computer.Keyboard.SendKeys("{tab}", True)
End Sub

Private Sub txtPercSegurado_KeyPress(ByRef KeyAscii As Short) Handles txtPercSegurado.KeyPress
  If KeyAscii = 13 Then My.Computer.Keyboard.SendKeys("{tab}", True)
End Sub

Private Sub txtPercSuplementar_KeyPress(ByRef KeyAscii As Short) Handles txtPercSuplementar.KeyPress
  If KeyAscii = 13 Then My.Computer.Keyboard.SendKeys("{tab}", True)
End Sub

''' <summary>
''' On leaving, typing 5 leaves "5.00" with the culture's decimal separator.
''' </summary>
Private Sub txtPercEnteFederativo_LostFocus() Handles txtPercEnteFederativo.LostFocus
  '  validação.
  If Not VB6Methods.IsNumeric6(txtPercEnteFederativo.Text) Then
    ' setar um valor default.
    txtPercEnteFederativo.Text = 0
  End If
  ' formatar parte relativa ao centavo, já que na tela não foi usado ValidaTextoNumerico.
  txtPercEnteFederativo.Text = VB6Methods.Format6(txtPercEnteFederativo.Text, "#,##0.00", 0, 0)
End Sub

''' <summary>
''' Same default and two-decimal formatting as the entity percentage.
''' </summary>
Private Sub txtPercSegurado_LostFocus() Handles txtPercSegurado.LostFocus
  '  validação.
  If Not VB6Methods.IsNumeric6(txtPercSegurado.Text) Then
    ' setar um valor default.
    txtPercSegurado.Text = 0
  End If
  ' formatar parte relativa ao centavo, já que na tela não foi usado ValidaTextoNumerico.
  txtPercSegurado.Text = VB6Methods.Format6(txtPercSegurado.Text, "#,##0.00", 0, 0)
End Sub
''' <summary>
''' Same default and two-decimal formatting for the supplementary percentage.
''' </summary>
Private Sub txtPercSuplementar_LostFocus() Handles txtPercSuplementar.LostFocus
  '  validação.
  If Not VB6Methods.IsNumeric6(txtPercSuplementar.Text) Then
    ' setar um valor default.
    txtPercSuplementar.Text = 0
  End If
  ' formatar parte relativa ao centavo, já que na tela não foi usado ValidaTextoNumerico.
  txtPercSuplementar.Text = VB6Methods.Format6(txtPercSuplementar.Text, "#,##0.00", 0, 0)
End Sub

End Class
