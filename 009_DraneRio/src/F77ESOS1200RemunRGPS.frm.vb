' Fills this form's selection lists from the database, aligns the columns of GridHeader, and
' handles buttons that mark and unmark grid rows, switch an event-exclusion mode, load
' S-1200/S-5001 return data and start XML generation. sCarregaDados fills one entry of the
' lstDados control array per call, chosen by its index. The exclusion mode lives in the idEvExcl
' flag: cmdExcluiEvento_Click shows or hides GridHeader's column 0 and enables the mark buttons to
' match.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOS1200RemunRGPS
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Sets all 42 columns, 0 to 41: columns 6, 20, 25, 28, 32 and 37 align left and the rest align
	''' centre, all at the bottom of the cell. If the grid's column count changes, this list must
	''' change with it, since setting an alignment on a column the grid lacks raises an error.
	''' </summary>
	Public Sub sAlinhaCamposDetalhe()
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' Alinha os Campos da Tabela Hidden -
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

		With GridHeader
			.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.ColAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.ColAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(28) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.ColAlignment(29) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(30) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(31) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(32) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.ColAlignment(33) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(34) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(35) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(36) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(37) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.ColAlignment(38) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(39) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(40) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(41) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		End With

	End Sub


	''' <summary>
	''' pIndex picks both the query and the lstDados entry it fills: 0 is branches, 1 is lotações, 2
	''' is worker classes. Any other value runs no query, leaves the recordset Nothing and only
	''' toggles the mouse pointer.
	''' </summary>
	Private Sub sCarregaDados(ByRef pIndex As Short)
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' Carrega os dados nas listas              -
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		Dim CtlSql As ADODB.Recordset
		On Error GoTo Trata_Erro
		Dim liError As Short
		Dim lcSQL As String

		lcSQL = ""
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		Select Case pIndex
			Case 0 'Lista Filiais
				lcSQL = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
				lcSQL = lcSQL & " FROM "
				lcSQL = lcSQL & "FILIAL"
				lcSQL = lcSQL & " WHERE "
				' Single quotes in the company code are doubled so the value cannot close the SQL
				' literal early; for example O'B becomes O''B.
				lcSQL = lcSQL & "filCodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
				' Only branches whose filHabilitado is 0 or null are listed.
				lcSQL = lcSQL & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
				lcSQL = lcSQL & " ORDER BY "
				lcSQL = lcSQL & "filCodEmpresa ASC, filNroFilial ASC"

				CtlSql = CR77LibLogin.HSIS.BDConexao.Execute(lcSQL, , 0)

				lstDados.Item(pIndex).Clear()
				Do While Not CtlSql.EOF
					lstDados.Item(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(CStr(CtlSql.Fields("filNroFilial").Value), 4, "0") & " - " & CtlSql.Fields("filNomeFilial").Value)
					' The numeric branch number is kept in ItemData, so a caller can read the
					' selected branch without parsing the item text.
					lstDados.Item(pIndex).ItemData(lstDados.Item(pIndex).NewIndex) = CInt(CtlSql.Fields("filNroFilial").Value)
					CtlSql.MoveNext()
				Loop

			Case 1 'Lista Lotacao

				lcSQL = "SELECT lotCodLotacao, lotDenominacao"
				lcSQL = lcSQL & " FROM "
				lcSQL = lcSQL & "LOTACAO"
				lcSQL = lcSQL & " WHERE "
				' Lotações are filtered by CR77Lib.P_EmpLotac, not by the login company code used
				' for branches.
				lcSQL = lcSQL & "lotCodEmpresa = '" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
				lcSQL = lcSQL & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
				lcSQL = lcSQL & " ORDER BY "
				lcSQL = lcSQL & "lotCodEmpresa ASC, lotCodLotacao ASC"

				CtlSql = CR77LibLogin.HSIS.BDConexao.Execute(lcSQL, , 0)

				lstDados.Item(pIndex).Clear()
				Do While Not CtlSql.EOF

					' The code is padded with 17 spaces and cut to 17 characters so the " - "
					' separators line up. For example, "AB" gets 15 trailing spaces, and a
					' 20-character code loses its last 3 characters. No ItemData is set here, so
					' the code must be read back from the text.
					lstDados.Item(pIndex).AddItem(VB.Left(CtlSql.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & CtlSql.Fields("lotDenominacao").Value)
					CtlSql.MoveNext()
				Loop
			Case 2 'Lista Classe do Trabalhador
				lcSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
				lcSQL = lcSQL & " FROM "
				lcSQL = lcSQL & "TIPO_PESSOA"
				lcSQL = lcSQL & " WHERE "
				' Lists only person types that take part in eSocial, have link type 1, 2 or 3, and
				' have a pension regime other than 2.
				lcSQL = lcSQL & " tppESParticipaESocial = 1"
				lcSQL = lcSQL & " AND (tppESTipoVinculo = 1 or tppESTipoVinculo = 2 or tppESTipoVinculo = 3)"
				lcSQL = lcSQL & " AND tppESTpRegimePrev <> 2"
				lcSQL = lcSQL & " ORDER BY "
				lcSQL = lcSQL & "tppCodTipoPessoa ASC"
				CtlSql = CR77LibLogin.HSIS.BDConexao.Execute(lcSQL, , 0)
				lstDados.Item(pIndex).Clear()
				Do While Not CtlSql.EOF
					lstDados.Item(pIndex).AddItem(CtlSql.Fields("tppCodTipoPessoa").Value & " - " & CtlSql.Fields("tppDenominacao").Value)
					CtlSql.MoveNext()
				Loop
		End Select


' Reached both after normal completion and from the error handler, so the recordset is closed and
' the pointer restored on either path.
Sai:
		If Not CtlSql Is Nothing Then
			CtlSql.Close()
		End If
		CtlSql = Nothing

		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

Trata_Erro:
		liError = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")

		' When CR_TrataErros returns 5, execution continues with the statement after the one that
		' failed; any other result jumps to cleanup.
		If liError = 5 Then Resume Next
		Resume Sai

	End Sub

	Private Sub cmd5001_Click() Handles cmd5001.Click
		CR77Lib.pCarregaTempRetorno("S-1200", "S-5001", GridHeader, 41, 3, 4, 5, 7, 28, 21, 22, 26, 27)
	End Sub

	Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
		Dim liLoop As Short

		With GridHeader

			' Starts at row 1, so row 0 is skipped. Only rows with text in column 1 lose their
			' column 0 picture. Moving Row and Col also leaves the current cell on the last row.
			For liLoop = 1 To GridHeader.Rows - 1
				GridHeader.Row = liLoop
				GridHeader.Col = 1
				If GridHeader.Text <> "" Then
					GridHeader.Col = 0
					GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing)
				End If
			Next
		End With
	End Sub

	Private Sub CmdDesTodasFolhas_Click() Handles CmdDesTodasFolhas.Click
		Dim liLoop As Short

		With grCot

			' Same unmarking pattern as GridHeader, but grCot tests column 0 for content and
			' clears the picture in column 2.
			For liLoop = 1 To grCot.Rows - 1
				grCot.Row = liLoop
				grCot.Col = 0
				If grCot.Text <> "" Then
					grCot.Col = 2
					grCot.CellPicture = VBLibrary.VB6Methods.LoadPicture6()
				End If
			Next
		End With
	End Sub

	''' <summary>
	''' Each click flips idEvExcl. A column width of 0 hides the mark column, and the three mark and
	''' generate buttons are enabled only while the column is visible, so the flag and the controls
	''' always change together.
	''' </summary>
	Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
		If idEvExcl Then
			GridHeader.ColWidth(0) = 0
			cmdSelecionaTodos.Enabled = False
			cmdDesmarcaTodos.Enabled = False
			cmdGeraExclEvento.Enabled = False
			idEvExcl = False
		Else
			GridHeader.ColWidth(0) = 500
			cmdSelecionaTodos.Enabled = True
			cmdDesmarcaTodos.Enabled = True
			cmdGeraExclEvento.Enabled = True
			idEvExcl = True
		End If
	End Sub

	Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
		' XML generation runs only when CR_f76ChecaUsrPriv grants the consult privilege for
		' lsUsrPrivInd; otherwise the click does nothing here.
		If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivConsultar, 0) Then
			Call pGeraXML1200()
		End If
	End Sub

End Class
