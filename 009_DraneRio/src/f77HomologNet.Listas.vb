' Fills the form's selection lists from database tables, lists a competence's payroll sheets in
' the grid grCot, and reads per-person summed amounts from the financial records into form-level
' fields. The company-filtered loaders rebuild the shared EmpSel string from the checked entries
' of lstEmpresa, so that list must be filled and checked first. The two value lookups read the
' current person from dsetgro and the grouping from wgCodGrupo, so both must be set before they
' run. Errors go to oErr.CR_TrataErros, whose return value picks between resuming or jumping to
' cleanup that closes any open recordset.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6ConversionHelpers
Imports VBLibrary.VB6StructsAndEnums

Partial Friend Class f77HomologNet
	Inherits VB6Form
	
	''' <summary>
	''' Current person row: fBusca13Anteriores and fBuscaValoresDiversos read grtCodPessoa (and
	''' grtNroFilial) from it, so it must be open and on a row before either is called.
	''' </summary>
	Private dsetgro As ADODB.Recordset
	
	
	''' <summary>
	''' Sum for subgroup 904 from fBusca13Anteriores; reset to 0 on every call, so it stays 0 when
	''' no row matches.
	''' </summary>
	Private VlrAdto13Sal As Double
	
	''' <summary>
	''' Sum for subgroup 905 from fBusca13Anteriores, reset the same way.
	''' </summary>
	Private Vlr13Salario As Double
	
	
	
	
	''' <summary>
	''' Goes into the grrCodGrupo filter of both value lookups, choosing which grouping of rubrics
	''' maps to the subgroups.
	''' </summary>
	Private wgCodGrupo As Short
	''' <summary>
	''' These three are outputs of fBuscaValoresDiversos and are zeroed at its start.
	''' </summary>
	Private PensaoAlimFicha As Double
	Private QtdeDsrMesMenosUltSemana As Double
	Private SalLigMesAntCasoNaoPago As Double
	
	
	''' <summary>
	''' Fills lstLotac with the lotações of the chosen companies; pHab = 0 keeps only rows whose
	''' lotHabilitado is 0 or null, and any other value lists all.
	''' </summary>
	Private Sub sListaLotacao(ByRef pHab As Short)
		On Error GoTo L1
		Dim wRetorno, i As Short
		Dim dSet As ADODB.Recordset
		Dim wsql As String = ""
		
		If P_EmpLotac <> "000" Then
			EmpSel = ""
			For i = 0 To lstEmpresa.ListCount - 1
				If lstEmpresa.Selected(i) Then
					' Takes the text before the first "-", trims it, doubles single quotes and
					' adds quotes and a comma, e.g. "01 - X" gives "'01',".
					EmpSel = EmpSel & "'" & Replace(Trim(VB.Left(lstEmpresa.List(i), InStr(1, lstEmpresa.List(i), "-") - 1)), "'", "''") & "',"
				End If
			Next i
			' With nothing checked, shows message 816, switches to tab 2 and leaves the list
			' unchanged.
			If EmpSel = "" Then
				wRetorno = oErr.CR_Msg(816, vbCritical, "Crítica")
				SSTab1.Tab = 2
				Exit Sub
			End If
			' Drops the trailing comma so the IN list is valid, e.g. "'01','02'," becomes
			' "'01','02'".
			EmpSel = VB.Left(EmpSel, Len6(EmpSel) - 1)
		Else
			' When P_EmpLotac is "000", that single code is the IN list and lstEmpresa is not
			' read.
			EmpSel = "'" & Replace(P_EmpLotac, "'", "''") & "'"
		End If
		
		' Cleared only after validation, so an empty company selection keeps the previous entries.
		lstLotac.Clear()
		
		wsql = "SELECT lotCodEmpresa, lotCodlotacao, lotDenominacao FROM LOTACAO"
		wsql = wsql & " WHERE lotCodEmpresa  in (" & EmpSel & ") "
		If pHab = 0 Then
			wsql = wsql & " And (lotHabilitado = 0 or lotHabilitado is Null)"
		End If
		wsql = wsql & " ORDER BY lotCodEmpresa, lotCodLotacao ASC"
		
		dSet = HSIS.BDConexao.Execute(wsql, , 0)
		
		While Not dSet.EOF
			If P_EmpLotac <> "000" Then
				' The lotação code is trimmed, then padded or cut to 17 characters so
				' denominations line up; the company prefix appears only when companies come from
				' the list.
				lstLotac.AddItem(dSet.Fields("lotCodEmpresa").Value & " - " & VB.Left(Trim(dSet.Fields("lotCodlotacao").Value) & Space(17), 17) & " - " & dSet.Fields("lotDenominacao").Value, -1)
			Else
				lstLotac.AddItem(VB.Left(Trim(dSet.Fields("lotCodlotacao").Value) & Space(17), 17) & " - " & dSet.Fields("lotDenominacao").Value, -1)
			End If
			dSet.MoveNext()
		End While
L0: 
		If Not dSet Is Nothing Then
			dSet.Close()
		End If
		dSet = Nothing
		Exit Sub
L1: 
		' A return of 5 resumes at the next statement; any other value goes to the cleanup at L0.
		wRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(),  , "Carrega Lotações")
		If wRetorno = 5 Then
			Resume Next
		Else
			Resume L0
		End If
	End Sub
	''' <summary>
	''' Same company selection as sListaLotacao but always from lstEmpresa; pHab = 0 filters on
	''' grpHabilitado being 0 or null.
	''' </summary>
	Public Sub sListaGPS(ByRef pHab As Short)
		On Error GoTo L1
		Dim wRetorno, i As Short
		Dim dSet As ADODB.Recordset
		Dim wsql As String = ""
		
		EmpSel = ""
		For i = 0 To lstEmpresa.ListCount - 1
			If lstEmpresa.Selected(i) Then
				EmpSel = EmpSel & "'" & Replace(Trim(VB.Left(lstEmpresa.List(i), InStr(1, lstEmpresa.List(i), "-") - 1)), "'", "''") & "',"
			End If
		Next i
		If EmpSel = "" Then
			wRetorno = oErr.CR_Msg(816, vbCritical, "Crítica")
			SSTab1.Tab = 2
			Exit Sub
		End If
		EmpSel = VB.Left(EmpSel, Len6(EmpSel) - 1)
		
		lstGPS.Clear()
		
		wsql = "Select * from GPRS "
		If pHab = 0 Then
			wsql = wsql & " Where (grpHabilitado = 0 or grpHabilitado is Null)"
			wsql = wsql & " AND grpCodEmpresa  in (" & EmpSel & ")"
		Else
			wsql = wsql & " Where grpCodEmpresa  in (" & EmpSel & ")"
		End If
		wsql = wsql & " Order by grpCodEmpresa, grpCodGRPS ASC"
		
		
		dSet = HSIS.BDConexao.Execute(wsql, , 0)
		
		While Not dSet.EOF
			' Entries read "company-code - denomination", with no spaces around the first dash.
			lstGPS.AddItem(dSet.Fields("GrpCodEmpresa").Value & "-" & dSet.Fields("GrpCodGRPS").Value & " - " & dSet.Fields("grpDenominacao").Value, -1)
			dSet.MoveNext()
		End While
L0: 
		If Not dSet Is Nothing Then
			dSet.Close()
		End If
		dSet = Nothing
		Exit Sub
L1: 
		wRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(),  , "Carrega GPS")
		If wRetorno = 5 Then
			Resume Next
		Else
			Resume L0
		End If
	End Sub
	
	''' <summary>
	''' Lists every tipo de pessoa in code order, with no filter.
	''' </summary>
	Private Sub sListaTpPess()
		On Error GoTo L1
		Dim dSet As ADODB.Recordset
		Dim wsql As String
		Dim w_retorno As Short
		
		
		wsql = "Select * from TIPO_PESSOA Order by tppCodTipoPessoa ASC"
		
		lstTpPess.Clear()
		
		dSet = HSIS.BDConexao.Execute(wsql, , 0)
		
		While Not dSet.EOF
			lstTpPess.AddItem(dSet.Fields("tppCodTipoPessoa").Value & " - " & dSet.Fields("tppDenominacao").Value, -1)
			dSet.MoveNext()
		End While
L0: 
		If Not dSet Is Nothing Then
			dSet.Close()
		End If
		dSet = Nothing
		Exit Sub
L1: 
		w_retorno = oErr.CR_TrataErros(Err.Number, ErrorToString(),  , "Carrega Tipos de Pessoas")
		If w_retorno = 5 Then
			Resume Next
		Else
			Resume L0
		End If
	End Sub
	
	''' <summary>
	''' Walks oSind instead of a recordset: MontaSet opens the set, and LeProximo advances it while
	''' Retorno stays 0; a non-zero Retorno after MontaSet adds nothing.
	''' </summary>
	Private Sub sCarregaSind()
		On Error GoTo L1
		
		Dim wRetorno As Short
		
		lstSind.Clear()
		
		With oSind
			.TpAcesso = 0
			.Habilitado = 1
			.MontaSet()
			If .Retorno = 0 Then
				While .Retorno = 0
					lstSind.AddItem(.CodSindicato & " - " & .NomeSindicato, -1)
					.LeProximo()
				End While
			End If
		End With
L0: 
		Exit Sub
L1: 
		wRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(),  , "Carga Sindicatos")
		If wRetorno = 5 Then
			Resume Next
		Else
			Resume L0
		End If
	End Sub
	
	
	''' <summary>
	''' Sums subgroups 904 and 905 for the current person over the inclusive competence range
	''' pCompetIni to pCompetFim, each value scaled by grrFatorMultipl / grrFatorDivisao. Returns
	''' True on success and False after an error.
	''' </summary>
	Private Function fBusca13Anteriores(ByVal pCompetIni As Integer, ByRef pCompetFim As Integer) As Boolean
		Dim RdSql As ADODB.Recordset
		Dim wsql As String = ""
		Dim dVlrF As Double
		
		On Error GoTo L1
		
		VlrAdto13Sal = 0
		Vlr13Salario = 0
		
		' When HSIS.BDClasse is 4 the monetary value is cast to double before the factor
		' arithmetic; other classes use the column directly.
		If HSIS.BDClasse = 4 Then
			wsql = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
		Else
			wsql = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
		End If
		wsql = wsql & " FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
		wsql = wsql & " WHERE fihCodPessoa=" & dsetgro.Fields("grtCodPessoa").Value
		wsql = wsql & " AND (fihDataCompet >=" & CStr(pCompetIni) & " AND fihDataCompet <= " & CStr(pCompetFim) & ")"
		' Header and detail rows are joined on all six key columns, so each detail counts once
		' under its own header.
		wsql = wsql & " AND fihCodPessoa=finCodPessoa"
		wsql = wsql & " AND fihDataCompet=finDataCompet"
		wsql = wsql & " AND fihTipoFolha=finTipoFolha"
		wsql = wsql & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
		wsql = wsql & " AND fihDtInicVigencia=finDtInicVigencia"
		wsql = wsql & " AND fihCaracFolha=finCaracFolha"
		wsql = wsql & " AND grrCodGrupo = " & CStr(wgCodGrupo)
		wsql = wsql & " AND grrCodigoRubrica = finCodigoRubrica"
		wsql = wsql & " AND (grrCodSubGrupo = 904 OR grrCOdSubGrupo = 905)"
		wsql = wsql & " GROUP BY grrCodSubGrupo"
		wsql = wsql & " ORDER BY grrCodSubGrupo"
		
		RdSql = HSIS.BDConexao.Execute(wsql, , 0)
		
		While Not RdSql.EOF
			dVlrF = 0
			' A null sum becomes 0; other sums pass through oLib.CR_fFormataValor.
			dVlrF = If(Not IsNull6(RdSql.Fields("Vlr").Value), oLib.CR_fFormataValor(RdSql.Fields("Vlr").Value), 0)
			
			Select Case RdSql.Fields("grrcodsubgrupo").Value
				
				Case 904
					VlrAdto13Sal = dVlrF
				Case 905
					Vlr13Salario = dVlrF
					
			End Select
			
			RdSql.MoveNext()
			' Yields to the UI on each row.
			DoEvents6()
		End While
		
		fBusca13Anteriores = True
		
L0: 
		If Not RdSql Is Nothing Then
			RdSql.Close()
		End If
		RdSql = Nothing
		Exit Function
		
L1: 
		' No retry here: any error returns False and goes to cleanup.
		oErr.CR_TrataErros(Err.Number, ErrorToString(),  , "Busca13SalAnteriores")
		
		fBusca13Anteriores = False
		Resume L0
	End Function
	
	
	''' <summary>
	''' Writes the six header captions into row 0 of grCot; cmdBuscaFolhas calls it after
	''' grCot.Clear, which wipes them.
	''' </summary>
	Private Sub sMontaCabec()
		grCot.Row = 0
		grCot.Col = 0
		grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.Text = "Folha"
		grCot.Col = 1
		grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.Text = "Denominação"
		grCot.Col = 2
		grCot.Text = "GRRF"
		grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.Col = 3
		grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.Text = "Inic. Vig."
		grCot.Col = 4
		grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.Text = "Fim Vig."
		grCot.Col = 5
		grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.Text = "Carac."
	End Sub
	
	''' <summary>
	''' Appends every rescission cause to the given list without clearing it, so a second call adds
	''' duplicates.
	''' </summary>
	Private Sub sCarregaCauResc(ByRef pLstCauResc As VB6CheckedListBox)
		
		Dim wRetorno, ll As Short
		Dim dSet As ADODB.Recordset
		Dim wsql As String = ""
		
		
		On Error GoTo L1
		
		wsql = "SELECT * FROM CAUSARES ORDER BY cadcodDetAssunto"
		
		dSet = HSIS.BDConexao.Execute(wsql, , 0)
		
		ll = 0
		If Not dSet.EOF Then
			While Not dSet.EOF
				pLstCauResc.AddItem(dSet.Fields("cadCodDetAssunto").Value & " - " & dSet.Fields("cadDenominacao").Value, -1)
				ll = ll + 1
				dSet.MoveNext()
			End While
			Dim AChave(ll) As String
			Dim ANome(ll) As String
		End If
L0: 
		If Not dSet Is Nothing Then
			dSet.Close()
		End If
		dSet = Nothing
		wsql = ""
		Exit Sub
L1: 
		wRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(),  , "Carga Causas de Rescisão")
		' A return of 4 retries the failing statement, 5 continues with the next one, and anything
		' else goes to cleanup.
		Select Case wRetorno
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		Resume L0
	End Sub
	
	'*****************************************************************************
	
	'Subrotina p/Buscar Valores Diversos  Rotina 15 de Maio de 1996.
	Private Function fBuscaValoresDiversos() As Boolean
		' Sums value and reference per subgroup for the current person, the single competence
		' llCompetencia and branch grtNroFilial, limited to the sheets held in the vt arrays.
		Dim wRetorno, x As Short
		Dim dSet As ADODB.Recordset
		Dim wsql As String = ""
		Dim dVlrF As Double
		Dim dRefer As Double
		
		On Error GoTo L1
		
		' Zeroed first so a person with no matching rows ends with 0 in all three.
		PensaoAlimFicha = 0
		QtdeDsrMesMenosUltSemana = 0
		SalLigMesAntCasoNaoPago = 0
		
		'Selecionando Valores Diversos Na Compentecia
		wsql = "SELECT grrCodSubGrupo, sum(finValorMonetario ) AS VLR,"
		wsql = wsql & " sum(finValorReferencia) AS REF "
		wsql = wsql & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
		wsql = wsql & " WHERE fihCodPessoa=" & dsetgro.Fields("grtCodPessoa").Value
		wsql = wsql & " AND fihDataCompet=" & CStr(llCompetencia)
		wsql = wsql & " AND fihNroFilial=" & dsetgro.Fields("grtNroFilial").Value
		wsql = wsql & " AND fihCodPessoa=finCodPessoa"
		wsql = wsql & " AND fihDataCompet=finDataCompet"
		wsql = wsql & " AND fihTipoFolha=finTipoFolha"
		wsql = wsql & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
		wsql = wsql & " AND fihDtInicVigencia=finDtInicVigencia"
		wsql = wsql & " AND fihCaracFolha=finCaracFolha"
		wsql = wsql & " AND grrCodGrupo = " & CStr(wgCodGrupo)
		wsql = wsql & " AND grrCodigoRubrica = finCodigoRubrica"
		' Each sheet from index 1 to UBound6 adds one alternative: the first opens "AND ((" and
		' later ones add " OR (". For example, two sheets give "AND ((A) OR (B))". A sheet whose
		' vtTpFol is 2 matches on code and carac only; others must also match both vigência dates,
		' formatted for HSIS.BDClasse.
		For x = 1 To UBound6(vtCodFolha)
			If x = 1 Then
				If vtTpFol(x) <> 2 Then
					wsql = wsql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(x), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(x)), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(x)), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(x) & ")"
				Else
					wsql = wsql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(x), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(x) & ")"
				End If
			Else
				If vtTpFol(x) <> 2 Then
					wsql = wsql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(x), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(x)), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(x)), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(x) & ")"
				Else
					wsql = wsql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(x), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(x) & ")"
				End If
			End If
		Next x
		' The outer parenthesis is closed only if one was opened; with no sheets there is no sheet
		' filter.
		If UBound6(vtCodFolha) > 0 Then
			wsql = wsql & ")"
		End If
		wsql = wsql & " GROUP BY grrCodSubGrupo"
		wsql = wsql & " ORDER BY grrCodSubGrupo"
		
		dSet = HSIS.BDConexao.Execute(wsql, , 0)
		
		While Not dSet.EOF
			
			' Negative sums are clamped to 0, for both value and reference.
			dVlrF = oLib.CR_fFormataValor(dSet.Fields("Vlr").Value)
			If dVlrF < 0 Then
				dVlrF = 0
			End If
			dRefer = oLib.CR_fFormataValor(dSet.Fields("Ref").Value)
			If dRefer < 0 Then
				dRefer = 0
			End If
			' Subgroup 901 takes the reference sum, 902 and 903 the monetary sum; other subgroups
			' are ignored.
			Select Case dSet.Fields("grrcodsubgrupo").Value
				
				Case 901
					QtdeDsrMesMenosUltSemana = dRefer
				Case 902
					SalLigMesAntCasoNaoPago = dVlrF
				Case 903
					PensaoAlimFicha = dVlrF
					
			End Select
			
			dSet.MoveNext()
		End While
		
		fBuscaValoresDiversos = True
L0: 
		If Not dSet Is Nothing Then
			dSet.Close()
		End If
		dSet = Nothing
		Exit Function
L1: 
		wRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(),  , "ValoresDiversosFichaFinanceira")
		Select Case wRetorno
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fBuscaValoresDiversos = False
		Resume L0
	End Function
	
	
	''' <summary>
	''' Checks the competence, then lists in grCot the calculation parameters of sCodEmp for
	''' llCompetencia whose sheet type is 3, one row each from row 1.
	''' </summary>
	Private Sub cmdBuscaFolhas_Click() Handles cmdBuscaFolhas.Click
		Dim dep As New Stack(Of Integer)
		Dim objParmetroCalculo As o77ParametroCalculo
		objParmetroCalculo = New o77ParametroCalculo
		
		Dim wRetorno, ll, ii As Short
		
		On Error GoTo L2
		
		If Trim(txeCompet.Text) = "" Then
			wRetorno = oErr.CR_Msg(130, vbCritical, "Crítica")
			txeCompet.SetFocus()
			Exit Sub
		End If
		
		' The first four characters of lsDtCompet must give a year from 1900 to 9999.
		If Val(VB.Left(lsDtCompet, 4)) < 1900 Or Val(VB.Left(lsDtCompet, 4)) > 9999 Then
			wRetorno = oErr.CR_Msg(130, vbCritical, "Crítica")
			txeCompet.SetFocus()
			Exit Sub
		End If
		
		' Compared as text, which works for two-digit months: "13" is above "12" and is rejected.
		If VB.Right(lsDtCompet, 2) < "01" Or VB.Right(lsDtCompet, 2) > "12" Then
			wRetorno = oErr.CR_Msg(21, vbCritical, "Crítica")
			txeCompet.SetFocus()
			Exit Sub
		End If
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		IdInicio = 0
		lstColab.Clear()
		grCot.Clear()
		sMontaCabec()
		
		
		
		With objParmetroCalculo
			SetaConexao(.BD)
			.CodEmpresa = sCodEmp
			.DataCompetencia = llCompetencia
			.ValidFolha = 0
			.MontaSet()
			ii = 1
			dep.Push(1)
			While .Retorno = 0
				' Only sheets whose type from CR_fGetTipoFolha is 3 get a row; others are skipped.
				ll = oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
				If ll = 3 Then
					grCot.Row = ii
					grCot.Col = 0
					grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
					grCot.Text = Format6(.CodFolha, "0#\.0#", 0, 0)
					grCot.Col = 1
					grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
					grCot.Text = oModObj.CR_fGetNomeFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
					grCot.Col = 2
					grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
					grCot.Text = ""
					grCot.Col = 3
					grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
					grCot.Text = Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)
					grCot.Col = 4
					grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
					grCot.Text = Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)
					grCot.Col = 5
					grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
					grCot.Text = CR_fCaracFolhaLit(.CaracFolha, ll)
					' After the loop this holds the CaracFolha of the last sheet listed.
					iTipoRescisao = .CaracFolha
					ii = ii + 1
					' Adds a row whenever the next index would pass the last one, so row ii always
					' exists.
					If ii > grCot.Rows - 1 Then
						grCot.Rows = ii + 1
					End If
				End If
				.LeProximo()
			End While
		End With
		If dep.Count = 0 Then
			Err.Raise(3)
		End If
		' The 1 pushed before the loop selects tab 1 and enables the grid once listing ends.
		Select Case dep.Pop
			Case 1
				SSTab1.Tab = 1
				grCot.Enabled = True
				GoTo L1
		End Select
' Reached on success and through Resume L1; restores the default pointer.
L1: 
		objParmetroCalculo = Nothing
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
L2: 
		wRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(),  , "Exibição da Tela")
		If wRetorno = 5 Then
			Resume Next
		Else
			Resume L1
		End If
	End Sub
	
	
	
	
	''' <summary>
	''' This and the other Desm buttons below uncheck every entry of their own list and change
	''' nothing else.
	''' </summary>
	Private Sub cmdDesColTodos_Click() Handles cmdDesColTodos.Click
		Dim i As Short
		For i = 0 To lstColab.ListCount - 1
			lstColab.Selected(i) = False
		Next i
	End Sub
	
	Private Sub cmdDesmArea_Click() Handles cmdDesmArea.Click
		Dim i As Short
		For i = 0 To lstArea.ListCount - 1
			lstArea.Selected(i) = False
		Next i
	End Sub
	
	''' <summary>
	''' lstCauResc is the list that sCarregaCauResc fills.
	''' </summary>
	Private Sub cmdDesmCauRescTodos_Click() Handles cmdDesmCauRescTodos.Click
		Dim i As Short
		For i = 0 To lstCauResc.ListCount - 1
			lstCauResc.Selected(i) = False
		Next i
	End Sub
	
	Private Sub cmdDesmEmpTodos_Click() Handles cmdDesmEmpTodos.Click
		Dim i As Short
		For i = 0 To lstEmpresa.ListCount - 1
			lstEmpresa.Selected(i) = False
		Next i
	End Sub
	
	Private Sub cmdDesmFilTodos_Click() Handles cmdDesmFilTodos.Click
		Dim i As Short
		For i = 0 To lstFilial.ListCount - 1
			lstFilial.Selected(i) = False
		Next i
	End Sub
	
	''' <summary>
	''' Clears the GPS choices that sListaGPS loaded into lstGPS.
	''' </summary>
	Private Sub cmdDesmGPSTodos_Click() Handles cmdDesmGPSTodos.Click
		Dim i As Short
		For i = 0 To lstGPS.ListCount - 1
			lstGPS.Selected(i) = False
		Next i
	End Sub
End Class
