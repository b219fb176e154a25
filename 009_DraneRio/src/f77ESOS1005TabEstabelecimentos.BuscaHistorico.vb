' Reads the latest exported, receipted record of one establishment from
' ESO_S1005_TAB_ESTABELECIMENTO into the H-prefixed historical fields, reloads a record by its
' event identifier into the list, and sets the column alignment of the detail header grid.
' sBuscaHistorico resets every historical field before it queries, so a call that finds nothing
' never leaves values from an earlier establishment behind. It reports through bHistAnterior
' whether a usable prior record was loaded. sCarregaTelaId puts one entry in lstLista and selects
' it before calling CmdBusca_Click, so that handler finds a selected item.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS1005TabEstabelecimentos
	Inherits VBLibrary.VB6Form

#Region "Variáveis Privadas"
	
	Private dtIniValidade As Object
#End Region
	
#Region "Variaveis Históricas"
	''' <summary>
	''' Validity dates of the prior record. They are Object so they can hold either the database
	''' value or the empty string used when there is no record or the column is Null.
	''' </summary>
	Private HdtIniValidade As Object
	Private HdtFimValidade As Object
	
#End Region
	
	''' <summary>
	''' Selects the rows for this company, branch and establishment that are marked exported ('S'),
	''' belong to the current tpAmb environment and carry a receipt number, newest first, and reads
	''' only the first row. If there is no row, or that row's Operacao is E or A, bHistAnterior
	''' becomes False and the fields keep the defaults set below. Otherwise bHistAnterior becomes
	''' True and each column is copied into its H field. For example, if the newest row has Operacao
	''' "A", the result is False even when older qualifying rows exist.
	''' </summary>
	Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pIdentEstabelecimento As String)
		
		Dim vSql As String
		Dim R_Historico As ADODB.Recordset
		On Error GoTo LeitorErro
		
		' Defaults are set before the query so that the EOF exit, the E/A exit and the error path
		' all leave empty strings and zeros rather than the previous call's values.
		HdtIniValidade = ""
		HdtFimValidade = ""
		HtpInscEstab = ""
		HnrInscEstab = ""
		Hfpas = ""
		HcodTerceiros = ""
		HcnaePreponderante = ""
		HaliqRat = 0
		HaliqRatAjustada = 0
		Hfap = 0
		HindSubstPatronalObra = ""
		HtpProcAdmJudRat = 0
		HnrProcAdmJudRat = ""
		HtpProcAdmJudFap = 0
		HnrProcAdmJudFap = ""
		HcodSuspAdmJudRat = ""
		HcodSuspAdmJudFap = ""
		HregPt = 0
		HcontApr = 0
		HnrProcInfoApr = ""
		HcontEntEd = ""
		
		HnrInscEntEduc0 = ""
		HnrInscEntEduc1 = ""
		HnrInscEntEduc2 = ""
		HnrInscEntEduc3 = ""
		HnrInscEntEduc4 = ""
		HnrInscEntEduc5 = ""
		HnrInscEntEduc6 = ""
		HnrInscEntEduc7 = ""
		HnrInscEntEduc8 = ""
		HnrInscEntEduc9 = ""
		
		HcontPCD = 0
		HnrProcJudPCD = ""
		
		vSql = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
		' Single quotes are doubled, so a value containing an apostrophe stays inside the SQL
		' literal. pNroFilial is a Short and goes in as a bare number.
		vSql = vSql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
		vSql = vSql & " AND NroFilial = " & CStr(pNroFilial)
		vSql = vSql & " AND IdentEstabelecimento = '" & Replace(pIdentEstabelecimento, "'", "''") & "'"
		vSql = vSql & " AND Exportado = 'S'"
		' The current environment value is inserted without quotes, so the column is compared as a
		' number.
		vSql = vSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
		vSql = vSql & " AND nroRecibo Is not Null"
		' The empty-receipt test is added only when BDClasse is not 1. When it is 1, only the Is
		' not Null condition filters receipts.
		If CR77LibLogin.HSIS.BDClasse <> 1 Then
			vSql = vSql & " AND nroRecibo <> '' "
		End If
		' Ties on date and time are broken by receipt number descending, so the first row is the
		' one treated as the latest.
		vSql = vSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"
		R_Historico = CR77LibLogin.HSIS.BDConexao.Execute(vSql)
		If R_Historico.EOF Then
			bHistAnterior = False
			GoTo LeitorFim
		End If
		' Only the first (newest) row is inspected. A newest row with E or A means no history is
		' used, and the loader goes straight to cleanup.
		If R_Historico.Fields("Operacao").Value = "E" Or R_Historico.Fields("Operacao").Value = "A" Then
			bHistAnterior = False
			GoTo LeitorFim
		End If
		
		bHistAnterior = True
		
		' Each column follows the same rule: Null becomes "" for text fields or 0 for numeric
		' ones, so no H field is left holding a database Null.
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("dtIniValidade").Value) Then
			HdtIniValidade = ""
		Else
			HdtIniValidade = R_Historico.Fields.Item("dtIniValidade").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("dtFimValidade").Value) Then
			HdtFimValidade = ""
		Else
			HdtFimValidade = R_Historico.Fields.Item("dtFimValidade").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("tpInscEstab").Value) Then
			HtpInscEstab = ""
		Else
			HtpInscEstab = R_Historico.Fields.Item("tpInscEstab").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrInscEstab").Value) Then
			HnrInscEstab = ""
		Else
			HnrInscEstab = R_Historico.Fields.Item("nrInscEstab").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("cnaePreponderante").Value) Then
			HcnaePreponderante = ""
		Else
			HcnaePreponderante = R_Historico.Fields.Item("cnaePreponderante").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("aliqRat").Value) Then
			HaliqRat = 0
		Else
			HaliqRat = R_Historico.Fields.Item("aliqRat").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("fap").Value) Then
			Hfap = 0
		Else
			' fap, aliqRatAjustada and the two tpProcAdmJud columns go through CR_fFormataValor on
			' their string form, while aliqRat, regPt, contApr and contPCD are assigned as read.
			Hfap = CR77Lib.oLib.CR_fFormataValor(CStr(R_Historico.Fields.Item("fap").Value))
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("aliqRatAjustada").Value) Then
			HaliqRatAjustada = 0
		Else
			HaliqRatAjustada = CR77Lib.oLib.CR_fFormataValor(CStr(R_Historico.Fields.Item("aliqRatAjustada").Value))
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("indSubstPatronalObra").Value) Then
			HindSubstPatronalObra = ""
		Else
			HindSubstPatronalObra = R_Historico.Fields.Item("indSubstPatronalObra").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("tpProcAdmJudRat").Value) Then
			HtpProcAdmJudRat = 0
		Else
			HtpProcAdmJudRat = CR77Lib.oLib.CR_fFormataValor(CStr(R_Historico.Fields.Item("tpProcAdmJudRat").Value))
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrProcAdmJudRat").Value) Then
			HnrProcAdmJudRat = ""
		Else
			HnrProcAdmJudRat = R_Historico.Fields.Item("nrProcAdmJudRat").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("tpProcAdmJudFap").Value) Then
			HtpProcAdmJudFap = 0
		Else
			HtpProcAdmJudFap = CR77Lib.oLib.CR_fFormataValor(CStr(R_Historico.Fields.Item("tpProcAdmJudFap").Value))
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrProcAdmJudFap").Value) Then
			HnrProcAdmJudFap = ""
		Else
			HnrProcAdmJudFap = R_Historico.Fields.Item("nrProcAdmJudFap").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("codSuspAdmJudRat").Value) Then
			HcodSuspAdmJudRat = ""
		Else
			HcodSuspAdmJudRat = R_Historico.Fields.Item("codSuspAdmJudRat").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("codSuspAdmJudFap").Value) Then
			HcodSuspAdmJudFap = ""
		Else
			HcodSuspAdmJudFap = R_Historico.Fields.Item("codSuspAdmJudFap").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("regPt").Value) Then
			HregPt = 0
		Else
			HregPt = R_Historico.Fields.Item("regPt").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("contApr").Value) Then
			HcontApr = 0
		Else
			HcontApr = R_Historico.Fields.Item("contApr").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrProcInfoApr").Value) Then
			HnrProcInfoApr = ""
		Else
			HnrProcInfoApr = R_Historico.Fields.Item("nrProcInfoApr").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("contEntEd").Value) Then
			HcontEntEd = ""
		Else
			HcontEntEd = R_Historico.Fields.Item("contEntEd").Value
		End If
		' The ten columns nrInscEntEduc0 to nrInscEntEduc9 map one-to-one onto the ten fields of
		' the same suffix.
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrInscEntEduc0").Value) Then
			HnrInscEntEduc0 = ""
		Else
			HnrInscEntEduc0 = R_Historico.Fields.Item("nrInscEntEduc0").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrInscEntEduc1").Value) Then
			HnrInscEntEduc1 = ""
		Else
			HnrInscEntEduc1 = R_Historico.Fields.Item("nrInscEntEduc1").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrInscEntEduc2").Value) Then
			HnrInscEntEduc2 = ""
		Else
			HnrInscEntEduc2 = R_Historico.Fields.Item("nrInscEntEduc2").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrInscEntEduc3").Value) Then
			HnrInscEntEduc3 = ""
		Else
			HnrInscEntEduc3 = R_Historico.Fields.Item("nrInscEntEduc3").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrInscEntEduc4").Value) Then
			HnrInscEntEduc4 = ""
		Else
			HnrInscEntEduc4 = R_Historico.Fields.Item("nrInscEntEduc4").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrInscEntEduc5").Value) Then
			HnrInscEntEduc5 = ""
		Else
			HnrInscEntEduc5 = R_Historico.Fields.Item("nrInscEntEduc5").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrInscEntEduc6").Value) Then
			HnrInscEntEduc6 = ""
		Else
			HnrInscEntEduc6 = R_Historico.Fields.Item("nrInscEntEduc6").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrInscEntEduc7").Value) Then
			HnrInscEntEduc7 = ""
		Else
			HnrInscEntEduc7 = R_Historico.Fields.Item("nrInscEntEduc7").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrInscEntEduc8").Value) Then
			HnrInscEntEduc8 = ""
		Else
			HnrInscEntEduc8 = R_Historico.Fields.Item("nrInscEntEduc8").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrInscEntEduc9").Value) Then
			HnrInscEntEduc9 = ""
		Else
			HnrInscEntEduc9 = R_Historico.Fields.Item("nrInscEntEduc9").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("contPCD").Value) Then
			HcontPCD = 0
		Else
			HcontPCD = R_Historico.Fields.Item("contPCD").Value
		End If
		If VB6VariantMethods.IsNull6(R_Historico.Fields.Item("nrProcJudPCD").Value) Then
			HnrProcJudPCD = ""
		Else
			HnrProcJudPCD = R_Historico.Fields.Item("nrProcJudPCD").Value
		End If
		
' Reached after a full load, after both early exits, and from the error handler. The recordset is
' closed only when Execute produced one.
LeitorFim: 
		If Not R_Historico Is Nothing Then
			R_Historico.Close()
		End If
		R_Historico = Nothing
		Exit Sub
		
LeitorErro: 
		' CR_TrataErros decides the outcome. A result of 4 re-runs the failing statement and 5
		' continues with the statement after it. Any other result jumps to LeitorFim, so the
		' recordset is still closed.
		Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaHistorico")
			Case 4 '---Retry
				Resume 
			Case 5 '---Ignore
				Resume Next
		End Select
		Resume LeitorFim
		Resume
	End Sub
#Region "Busca Identificador"
	''' <summary>
	''' Looks up the record whose IdEvento equals midEvento, with quotes doubled as in
	''' sBuscaHistorico. When a row exists, the list is cleared and refilled with one "date - time -
	''' branch" entry, then CmdBusca_Click runs. When no row matches, lstLista is left as it was and
	''' no search runs.
	''' </summary>
	Private Sub sCarregaTelaId()
		Dim rs As ADODB.Recordset
		Dim vSQL As String
		
		vSQL = ""
		vSQL = vSQL & " SELECT *"
		vSQL = vSQL & " FROM ESO_S1005_TAB_ESTABELECIMENTO"
		vSQL = vSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
		
		rs = CR77LibLogin.HSIS.BDConexao.Execute(vSQL)
		' The Finally closes the recordset even if CmdBusca_Click raises. The Try starts after
		' Execute, so a failing query is not covered by it.
		Try
		If Not rs.EOF Then
			lstLista.Clear()
			With oEsoS1005
				' The branch is formatted with "000#", padding to four digits: 5 becomes "0005"
				' and 123 becomes "0123".
				lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
				' The single entry at index 0 is selected before the click handler is called,
				' because the handler works from the list's current selection.
				lstLista.set_Selected(0, True)
				Call CmdBusca_Click()
			End With
		End If
		Finally
			rs.Close()
			rs = Nothing
		End Try
	End Sub
#End Region
	
	''' <summary>
	''' Sets alignment for GridHeader columns 0 to 56, so the grid needs at least 57 columns.
	''' Columns 4, 6, 22 and 25 are aligned left-bottom and every other column center-bottom.
	''' </summary>
	Public Sub sAlinhaCamposDetalhe()
		'---Alinha as celulas
		GridHeader.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(23, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(24, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(25, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
		GridHeader.set_ColAlignment(26, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(27, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(28, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(29, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(30, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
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
		GridHeader.set_ColAlignment(44, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(45, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(46, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(47, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(48, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(49, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(50, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(51, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(52, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(53, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(54, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(55, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
		GridHeader.set_ColAlignment(56, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
	End Sub
End Class
