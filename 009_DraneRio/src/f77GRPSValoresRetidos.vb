' Lists the records read through oGRPS in the grid grCot, one row per record with code,
' denomination and three amounts, and shows each amount column's total in Label2 to Label4.
' Form_Load binds oGRPS to the connection, builds the headers and fills the grid through
' sMostraGrid. sMostraGrid runs again after the edit dialog closes, on cancel and after the
' initialization button. Selecting a row stores its code in P_grpCodGRPS, and a double-click
' routes into the toolbar's EDITA branch. Edits and initialization first pass a privilege check.
Option Strict Off
Option Explicit On
Imports VBLibrary
Friend Class f77GRPSValoresRetidos
	Inherits VB6Form
	
	Private oGRPS As New oGRPS
	''' <summary>
	''' Running sums of the three amount columns, written only by sMostraGrid, which zeroes them at
	''' the start of every refresh.
	''' </summary>
	Private Total1, Total2, Total3 As Double
	
	Private Sub cmdInicVlrCompl_Click() Handles cmdInicVlrCompl.Click
		
		On Error GoTo Trata_Erro
		
		' When the privilege check returns False the handler returns without calling SalvaRetGer
		' or refreshing.
		If Not CR_f76ChecaUsrPriv(P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.PRIV_ALTERACAO, 0) Then
			Exit Sub
		End If
		
        With oGRPS
            ' The company code is set before SalvaRetGer so the call acts on the current company.
            .CodEmpresa = HSIS.CodEmpresa
            .SalvaRetGer()
        End With
		
		oAudit.CR_Registra("GRPS/Valores Retidos/Inicialização Valores Complementares")
		
		sMostraGrid()
		
		Exit Sub
		
Trata_Erro: 
		' A vbIgnore result resumes at the statement after the failing one; any other result ends
		' the handler after restoring the cursor.
		Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inicialização")
			Case vbIgnore
				Resume Next
		End Select
		
        MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal button As VB6Button) Handles CRTBAR1.Clicado
		
		On Error GoTo Trata_Erro
		
		Select Case button.Key
			
			Case "SAI"
				
				Close()
				Exit Sub
				
			Case "EDITA"
				
				If Not CR_f76ChecaUsrPriv(P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.PRIV_ALTERACAO, 0) Then
                    Exit Sub
                End If
				
                MousePointer = VBRUN.MousePointerConstants.vbHourglass
				
				' The dialog is shown modally, so the grid reload below runs only after it closes
				' and picks up its changes.
				f77GRPSRetencoes.Show(1, Nothing)
				
				VB6Methods.DoEvents6()
				
				Refresh()
				
				sMostraGrid()
				
                MousePointer = VBRUN.MousePointerConstants.vbDefault
				
			Case "CANCELA"
				
				sMostraGrid()
				
                MousePointer = VBRUN.MousePointerConstants.vbDefault
				
				' Uses the same bar code as Form_Load, returning the toolbar to its initial
				' layout.
				CRTBAR1.CR_SetBarra("020020")
				
		End Select
		
Sai: 
		
        MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
Trata_Erro: 
		
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		
		' Jumping to Sai guarantees the cursor is reset after any error.
		Resume Sai
		
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		
		Icon = FMDI.Icon
		
        CR_s76CenterForm(Me)
		
		With CRTBAR1
			
			.CR_ModeloNovo = True
			
			.CR_SetBarra("020020")
			
		End With
		
		' The connection must be set here, before the first sMostraGrid call runs MontaSet.
		With oGRPS
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With
		
		grCot.Cols = 5
		
		' Sizes the row count from the control height, for example a height of 2300 gives 10 rows,
		' header included.
		grCot.Rows = CType(grCot, VB6Control).Height / 230
		
        grCot.set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        grCot.set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        grCot.set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        grCot.set_FixedAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        grCot.set_FixedAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
		
        grCot.set_ColWidth(0, 875)
        grCot.set_ColWidth(1, 3500)
        grCot.set_ColWidth(2, 1600)
        grCot.set_ColWidth(3, 1600)
        grCot.set_ColWidth(4, 1600)
		
		grCot.Row = 0
		
		grCot.Col = 0
		grCot.Text = "Código"
		
		grCot.Col = 1
		grCot.Text = "Denominação"
		
		grCot.Col = 2
		grCot.Text = "Retenção"
		
		grCot.Col = 3
        ' Only the heading varies with CustomID; the column always shows VlrPgCoop.
        If HSIS.CustomID = "CST0018" Then
            grCot.Text = "Com. Produção - PF"
        Else
            grCot.Text = "Pagto.Coop.Trab."
        End If

        grCot.Col = 4
		grCot.Text = "Vlr.Fat. Tomador"
		
		sMostraGrid()
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		On Error Resume Next

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        MousePointer = VBRUN.MousePointerConstants.vbDefault

	End Sub
	
	Private Sub sMostraGrid()
		
		On Error GoTo Trata_Erro
		
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Total1 = 0
		Total2 = 0
		Total3 = 0
		
		Dim iLin As Short
		
		With grCot
			' Dropping to one row clears old data before padding back to the visible height, so
			' stale rows never remain.
			.Rows = 1
			.Rows = CType(grCot, VB6Control).Height / 235
		End With
		
		With oGRPS
			.CodEmpresa = HSIS.CodEmpresa
			.TpAcesso = 0
			' The loop below reads while Retorno is 0 and LeProximo advances; with no records the
			' grid stays blank and totals show 0.00.
			.MontaSet()
		End With
		
		iLin = 1
		
		With oGRPS
			Do While .Retorno = 0
				grCot.Row = iLin
				
				grCot.Col = 0
				grCot.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
				grCot.Text = .CodGRPS
				
				grCot.Col = 1
				grCot.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignLeft)
				grCot.Text = .Denominacao
				
				grCot.Col = 2
				grCot.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignRight)
				grCot.Text = VB6Methods.Format6(.ValorRet, "###,###,###,##0.00", 0, 0)
				
				grCot.Col = 3
				grCot.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignRight)
				grCot.Text = VB6Methods.Format6(.VlrPgCoop, "###,###,###,##0.00", 0, 0)
				
				grCot.Col = 4
				grCot.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignRight)
				grCot.Text = VB6Methods.Format6(.VlrFatTom, "###,###,###,##0.00", 0, 0)
				
				' Each amount is summed after formatting, so it is rounded to two decimals first:
				' 10.004 plus 10.004 totals 20.00, not 20.01.
				Total1 = Total1 + CDbl(VB6Methods.Format6(.ValorRet, "###,###,###,##0.00", 0, 0))
				Total2 = Total2 + CDbl(VB6Methods.Format6(.VlrPgCoop, "###,###,###,##0.00", 0, 0))
				Total3 = Total3 + CDbl(VB6Methods.Format6(.VlrFatTom, "###,###,###,##0.00", 0, 0))
				
				iLin = iLin + 1
				
				' When the next row index passes the last row, the grid grows by one so every
				' record gets a row.
				If iLin > grCot.Rows - 1 Then
					grCot.Rows = iLin + 1
				End If
				
				.LeProximo()
				
			Loop 
		End With
		
            Label2.Caption = VB6Methods.Format6(Total1, "###,###,###,##0.00", 0, 0)
            Label3.Caption = VB6Methods.Format6(Total2, "###,###,###,##0.00", 0, 0)
            Label4.Caption = VB6Methods.Format6(Total3, "###,###,###,##0.00", 0, 0)

        MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
Trata_Erro: 
		
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, _
                "Exibição da Tela")
            Case vbIgnore
                Resume Next
        End Select

        MousePointer = VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	Private Sub grCot_Click() Handles grCot.Click
		
        ' Reads column 0 of the clicked row; blank padding rows are ignored, and ColSel extends
        ' the selection across the whole row.
        grCot.Col = 0
		
        If Trim(grCot.Text) <> "" Then
            P_grpCodGRPS = CShort(grCot.Text)
            grCot.ColSel = grCot.Cols - 1
        End If
		
	End Sub
	
	Private Sub grCot_DblClick() Handles grCot.DblClick

        On Error GoTo Trata_Erro

        grCot.Col = 0

        If Trim(grCot.Text) <> "" Then
            MousePointer = VBRUN.MousePointerConstants.vbHourglass
            P_grpCodGRPS = CShort(grCot.Text)
            ' Clicking EDITA raises Clicado, so a double-click passes the same privilege check and
            ' opens the same dialog.
            Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.EDITA)
        End If

Sai:
        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, _
                0, "Atualização", 0)
        Resume Sai

    End Sub
End Class
