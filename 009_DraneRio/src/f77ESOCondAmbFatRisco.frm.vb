' A form that lists records in the GridHeader grid, fills its lstDados lists from company tables,
' and lets the user mark rows, open the detail form for the selected row, and export events after
' a privilege check. Several handlers read GridHeader by fixed column numbers, so the column
' layout set up for the grid is shared by all of them. The idEvExcl flag records whether the
' selection column and its buttons are shown, and cmdExcluiEvento_Click flips it each time it
' runs.
Imports VBLibrary
Imports CRSegMgr80

Partial Class f77ESOCondAmbFatRisco
    Inherits VB6Form
	'!Var;String;Lista Usu rios com permiss o a este programa
	'!Var;Boolean;Usado para indicar que for  a execu‡ao de rotina de exclusao de previa de evento, n o limpa o Campo Data de Exportacao

	Sub sAlinhaCamposDetalheCAFRInsPerApEsp()
		
		' Columns 0 through 43 each get a bottom alignment, and only columns 5, 11, 12, 20, 22,
		' 25, 28 and 30 are left-aligned.
		GridHeader.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(23, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(24, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(25, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(26, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(27, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(28, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(29, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(30, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(31, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(32, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(33, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(34, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(35, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(36, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(37, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(38, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(39, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(40, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(41, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(42, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(43, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		
	End Sub
	''' <summary>
	''' pIndex picks both the query and the lstDados list it fills, with 0 for branches, 1 for
	''' lotações and 2 for person types. Any other value runs no query, leaves every list untouched,
	''' and only restores the mouse pointer.
	''' </summary>
	Private Sub sCarregaDados(ByRef pIndex As Short)
		'---------------------------------------------------------------------------------------
		' VARIÁVEIS LOCAIS
		'---------------------------------------------------------------------------------------
		Dim rs As ADODB.Recordset 'RECORDSET  UTILIZADO NAS SQL's
		' The handler is set before the hourglass is shown, so an error in any query still reaches
		' ExitSub and the pointer is reset.
		On Error GoTo TrataErro
		Dim lsSql As String = "" 'STRING USADA NA FORMACAO DA SQL's
		
		'-> TORNA O MOUSE AMPULHETA
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		'-> PREENCHE NO OBJETO TABELAS AS INFORMACOES
		Select Case pIndex
			Case 0
				lsSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
				lsSql = lsSql & " FROM "
				lsSql = lsSql & "FILIAL"
				lsSql = lsSql & " WHERE "
				' Doubling each single quote keeps a company code that contains an apostrophe
				' inside the SQL literal.
				lsSql = lsSql & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
				' Only rows whose enabled flag is 0 or Null are listed.
				lsSql = lsSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
				lsSql = lsSql & " ORDER BY "
				lsSql = lsSql & "filCodEmpresa ASC, filNroFilial ASC"
				rs = HSIS.BDConexao.Execute(lsSql, , 0)
				Me.lstDados(pIndex).Clear()
				Do While Not rs.EOF
					' The visible text joins the branch number, passed through
					' oLib.CR_fAjustaDireita with width 4 and fill "0", to the branch name after "
					' - ".
					Me.lstDados(pIndex).AddItem(oLib.CR_fAjustaDireita((rs.Fields("filNroFilial").Value), 4, "0") & " - " & rs.Fields("filNomeFilial").Value)
					' ItemData keeps the raw branch number so code reading the selection does not
					' have to parse the display text.
					Me.lstDados(pIndex).set_ItemData(lstDados(pIndex).NewIndex, rs.Fields("filNroFilial").Value)
					rs.MoveNext()
				Loop 
			Case 1
				lsSql = "SELECT lotCodLotacao, lotDenominacao"
				lsSql = lsSql & " FROM "
				lsSql = lsSql & "LOTACAO"
				lsSql = lsSql & " WHERE "
				' The company filter here comes from P_EmpLotac rather than HSIS.CodEmpresa, so
				' lotações can belong to a different company code than branches.
				lsSql = lsSql & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
				lsSql = lsSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
				lsSql = lsSql & " ORDER BY "
				lsSql = lsSql & "lotCodEmpresa ASC, lotCodLotacao ASC"
				rs = HSIS.BDConexao.Execute(lsSql, , 0)
				Me.lstDados(pIndex).Clear()
				Do While Not rs.EOF
					' Appending 17 spaces and keeping the first 17 characters pads every code to a
					' fixed width. A code "A12" becomes "A12" plus 14 spaces, so the " - "
					' separators line up, and a code longer than 17 characters is cut. No ItemData
					' is stored for this list.
					Me.lstDados(pIndex).AddItem(Strings.Left((rs.Fields("lotCodlotacao").Value & Space(17)), 17) & " - " & rs.Fields("lotDenominacao").Value)
					rs.MoveNext()
				Loop 
				
			Case 2
				lsSql = "SELECT tppCodTipoPessoa, tppDenominacao"
				lsSql = lsSql & " FROM "
				lsSql = lsSql & "TIPO_PESSOA"
				lsSql = lsSql & " WHERE "
				' Only person types flagged on both of these columns are offered.
				lsSql = lsSql & " tppESParticipaESocial = 1"
				lsSql = lsSql & " AND tppESTipoVinculo = 1"
				lsSql = lsSql & " ORDER BY "
				lsSql = lsSql & "tppCodTipoPessoa ASC"
				rs = HSIS.BDConexao.Execute(lsSql, , 0)
				Me.lstDados(pIndex).Clear()
				Do While Not rs.EOF
					Me.lstDados(pIndex).AddItem(rs.Fields("tppCodTipoPessoa").Value & " - " & rs.Fields("tppDenominacao").Value)
					rs.MoveNext()
				Loop 
		End Select
		
' Normal completion and Resume ExitSub both end here. The recordset is closed only if a query
' actually assigned it.
ExitSub:  
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
TrataErro: 
		' When CR_TrataErros returns 5, execution resumes at the statement after the one that
		' failed. Any other result abandons the load through ExitSub.
		Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
			Case 5 'RESOLVE O ERRO E CONTINUA
				Resume Next
				
		End Select
		
		Resume ExitSub
	End Sub
	
	Private Sub cmdAtividades_Click() Handles cmdAtividades.Click
	End Sub
	''' <summary>
	''' The loop starts at row 1 to skip the header row. Column 0 is cleared only on rows whose
	''' column 1 is not empty, and the grid's current cell is left on the last row visited.
	''' </summary>
	Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
		
		Dim ix As Short
		
		For ix = 1 To GridHeader.Rows - 1
			
			GridHeader.Row = ix
			GridHeader.Col = 1
			
			If GridHeader.Text <> "" Then
				GridHeader.Col = 0
				GridHeader.CellPicture = VB6Methods.LoadPicture6()
			End If
			
		Next ix
	End Sub
	Private Sub cmdRespRegAmb_Click() Handles cmdRespRegAmb.Click
		'Alimenta os dados do Trabalhador Selecionado
		On Error Resume Next
		
		' Each value is read from the selected row at a fixed column: 1 date, 2 time, 3 company, 4
		' branch, 9 identification key, 8 registration number, 28 worker name and 29 environment
		' code. Because On Error Resume Next is active, a failed read skips that property and the
		' rest are still assigned.
		f77ESOCondAmbFatRiscoReg.CR_DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
		f77ESOCondAmbFatRiscoReg.CR_HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
		f77ESOCondAmbFatRiscoReg.CR_CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
		f77ESOCondAmbFatRiscoReg.CR_NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
		f77ESOCondAmbFatRiscoReg.CR_chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
		f77ESOCondAmbFatRiscoReg.CR_NroMatricula = GridHeader.get_TextMatrix(GridHeader.RowSel, 8)
		f77ESOCondAmbFatRiscoReg.CR_NomeTrabalhador = GridHeader.get_TextMatrix(GridHeader.RowSel, 28)
		f77ESOCondAmbFatRiscoReg.CR_CodAmbiente = GridHeader.get_TextMatrix(GridHeader.RowSel, 29)
		' The properties must be set before this call. Show(1) opens the form modally, so this
		' handler waits until it closes.
		f77ESOCondAmbFatRiscoReg.Show(1)
		
	End Sub
	
	
	''' <summary>
	''' Setting column 0 to width 0 hides the selection column, and width 500 shows it again. The
	''' three selection buttons are enabled or disabled together so they always match idEvExcl.
	''' </summary>
	Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
		
		If idEvExcl Then
			Me.GridHeader.set_ColWidth(0, 0)
			Me.cmdSelecionaTodos.Enabled = False
			Me.cmdDesmarcaTodos.Enabled = False
			Me.cmdGeraExclEvento.Enabled = False
			idEvExcl = False
		Else
			Me.GridHeader.set_ColWidth(0, 500)
			Me.cmdSelecionaTodos.Enabled = True
			Me.cmdDesmarcaTodos.Enabled = True
			Me.cmdGeraExclEvento.Enabled = True
			idEvExcl = True
		End If
		
	End Sub
	
	Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
		
		' When the user lacks the export privilege in lsUsrPrivInd, nothing happens and no message
		' is shown. With the privilege, option 0 exports S-2240 and option 1 exports S-2241, and
		' if neither option is selected nothing is exported.
		If CR_f76ChecaUsrPriv(lsUsrPrivInd, crEnumPrivilegios.Exportacao, 0) Then
			
			If opTipoEvento(0).Value Then
				
				'Exportação do evento S-2240
				pGeraXML2240()
				
			ElseIf opTipoEvento(1).Value Then 
				
				'Exportação do evento S-2241
				pGeraXML2241()
				
			End If
			
		End If
		
	End Sub
End Class
