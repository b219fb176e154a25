' Reopens a stored remuneration event on this form and provides query helpers that total payroll
' amounts and count dependents. The caller sets CR_IdEvento before the form activates.
' Form_Activate then reads the matching ESO_S1202_RMRPPS row, fills the competence and reselects
' the matching entries in lstLista. The three sum helpers build SQL that is filtered by the shared
' parallel arrays vtCodFolha, vtTpFol, vtDtInicVigencia, vtDtFimVigencia and vtCaracFolha, read
' from index 1 up to their upper bound, so those arrays must be filled before any sum runs. Every
' helper gives its result through a ByRef argument and returns True or False; on error it reports
' through CR_TrataErros and returns False.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS1202RemunRPPS
    Inherits VBLibrary.VB6Form

    Public WithEvents CmdDesTodasFolhas As VBLibrary.VB6CommandButton
    Public WithEvents CmdSelTodasFolhas As VBLibrary.VB6CommandButton
    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitLista As VBLibrary.VB6Label

	'Legislacao RPPS

	Public WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			' Only stores the id; no loading happens until the form activates, and an empty id
			' leaves the form untouched.
			midEvento = Value
		End Set
	End Property
	
	
	Private Sub Form_Activate() Handles Me.Activate
		If midEvento = "" Then
			Exit Sub
		Else
			' Runs on every activation, not just the first, so list selections made from the
			' stored event are added again each time the form regains focus.
			Call sCarregaTelaId()
		End If
	End Sub
	
	Private Sub sCarregaTelaId()
		Dim sSql As String
        Dim rs As ADODB.Recordset
		Dim lLoop As Integer
		
		sSql = ""
		sSql = sSql & " SELECT *"
		sSql = sSql & " FROM ESO_S1202_RMRPPS"
		' Quotes inside the id are doubled so the value stays a single SQL string literal.
		sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
		
        rs = HSIS.BDConexao.Execute(sSql)
		
		
		' With no matching event the form is left as it is; the competence, list selection and
		' buttons are changed only when the row exists.
		If Not (rs.EOF) Then
			With oEsoS1202Rem
				Me.txeCompet.Text = rs.Fields("Competencia").Value
			End With
			
			' Every list entry is tested, so several entries can end up selected. Entries that
			' don't match are never deselected, which makes the selection additive to whatever the
			' user already chose.
			For lLoop = 0 To Me.lstLista.ListCount - 1
                ' The list text has fixed columns: characters 1–10 hold a date, 14–21 an
                ' eight-character time and 25–28 the branch number, with characters 11–13 and
                ' 22–24 skipped. All three must equal the row's DataGeracao, HoraGeracao and
                ' NroFilial.
                If (VB6Methods.CDate6(VB.Left(Me.lstLista.List(lLoop), 10)) = rs.Fields("DataGeracao").Value) AndAlso (Mid(Me.lstLista.List(lLoop), 14, 8) = rs.Fields("HoraGeracao").Value) AndAlso (Val(Mid(Me.lstLista.List(lLoop), 25, 4)) = rs.Fields("NroFilial").Value) Then
                    Me.lstLista.Selected(lLoop) = True
                End If
			Next 
			
			' Disabled only when an event was loaded; a form opened without an id keeps these
			' buttons as they were.
			Me.cmdProcJud.Enabled = False
			Me.cmdRemPerApur.Enabled = False
			Me.cmdRemPerAnt.Enabled = False
		End If
		rs.Close()
		rs = Nothing
		
	End Sub
	
	'UPGRADE_NOTE: str foi atualizado para str_Renamed. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private Function fBuscaVlrSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
		Dim str_Renamed As String
		Dim rs As ADODB.Recordset
		Dim vVlrAux As Double
		Dim iCont As Short
		On Error GoTo L1
		
		str_Renamed = ""
		' Set to 0 before any query, so a caller sees 0 when there are no rows, when the sum is
		' NULL, or when an error occurs.
		pVlrSG = 0
		
		'Verifica Valor do Sub-Grupo
		str_Renamed = "SELECT  sum(finValorMonetario)  AS VLR"
		str_Renamed = str_Renamed & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
		str_Renamed = str_Renamed & " WHERE finCodPessoa=" & pCodPessoa
		str_Renamed = str_Renamed & " AND finDataCompet =" & pCompet
		str_Renamed = str_Renamed & " AND grrCodGrupo = " & pGrupo
		str_Renamed = str_Renamed & " AND grrCodigoRubrica = finCodigoRubrica"
		str_Renamed = str_Renamed & " AND grrCodSubGrupo = " & pSubGrupo
		' Each index from 1 adds one alternative: the first opens "AND ((", later ones add "OR (".
		' With two entries A and B the tail becomes " AND ((A) OR (B)) ". An upper bound of 0 adds
		' no payroll filter at all.
		For iCont = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
			If iCont = 1 Then 
                ' When vtTpFol is 2, only the secondary payroll code and character are matched.
                ' For any other type, the validity start and end dates must match as well.
                If vtTpFol(iCont) <> 2 Then
                    str_Renamed = str_Renamed & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtInicVigencia(iCont)), HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtFimVigencia(iCont)), HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    str_Renamed = str_Renamed & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
			Else 
                If vtTpFol(iCont) <> 2 Then
                    str_Renamed = str_Renamed & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtInicVigencia(iCont)), HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtFimVigencia(iCont)), HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    str_Renamed = str_Renamed & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            End If
		Next iCont
		
		' Closes the outer parenthesis opened by the first alternative; this is skipped when the
		' loop added nothing.
		If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
			str_Renamed = str_Renamed & ") "
		End If
		
        rs = HSIS.BDConexao.Execute(str_Renamed)
		
		If Not rs.EOF Then
			vVlrAux = 0
			' SUM over no matching rows gives NULL, which is kept as 0 here.
			If Not VB6VariantMethods.IsNull6(rs.Fields("Vlr").Value) Then
				vVlrAux = CR77Lib.oLib.CR_fFormataValor(rs.Fields("Vlr").Value)
			End If
			pVlrSG = vVlrAux
		End If
		
		' True means the query ran, not that values were found; a total of 0 still returns True.
		fBuscaVlrSubGrupo = True
		
L0: 
		' If the error hit before Execute returned, rs is still Nothing, and this check avoids a
		' second error during cleanup.
		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function
L1: 
		' The error is reported here, and Resume L0 then jumps into the shared cleanup block so
		' the recordset is closed on both paths.
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "BuscaValorSubGrupo")
		fBuscaVlrSubGrupo = False
		
		Resume L0
	End Function
	
	'UPGRADE_NOTE: str foi atualizado para str_Renamed. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private Function fBuscaVlrEspSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pTipoFolha As String, ByVal pTipoFolhaSecund As String, ByVal pDtInicVig As Object, ByVal pCaracFolha As Short, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
		Dim str_Renamed As String
		Dim rs As ADODB.Recordset
		Dim vVlrAux As Double
		Dim iCont As Short
		On Error GoTo L1
		
		str_Renamed = ""
		' Same contract as fBuscaVlrSubGrupo, but the sum is also narrowed to one explicit payroll
		' type, secondary payroll, validity start and character. The payroll-array filter below
		' still applies on top of these.
		pVlrSG = 0
		
		'Verifica Valor do Sub-Grupo
		str_Renamed = "SELECT  sum(finValorMonetario)  AS VLR"
		str_Renamed = str_Renamed & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
		str_Renamed = str_Renamed & " WHERE finCodPessoa=" & pCodPessoa
		str_Renamed = str_Renamed & " AND finDataCompet =" & pCompet
		str_Renamed = str_Renamed & " AND finTipoFolha = '" & Replace(pTipoFolha, "'", "''") & "'"
		str_Renamed = str_Renamed & " AND finTipoFolhaSecund = '" & Replace(pTipoFolhaSecund, "'", "''") & "'"
		' The date is converted to text and formatted for the database type in HSIS.BDClasse
		' before it is placed in the SQL.
		str_Renamed = str_Renamed & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(pDtInicVig), HSIS.BDClasse)
		str_Renamed = str_Renamed & " AND finCaracFolha = " & pCaracFolha
		str_Renamed = str_Renamed & " AND grrCodGrupo = " & pGrupo
		str_Renamed = str_Renamed & " AND grrCodigoRubrica = finCodigoRubrica"
		str_Renamed = str_Renamed & " AND grrCodSubGrupo = " & pSubGrupo
		' Builds the same OR group of payroll alternatives as in fBuscaVlrSubGrupo, so a row must
		' match both the explicit payroll arguments and at least one selected payroll.
		For iCont = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
			If iCont = 1 Then 
                If vtTpFol(iCont) <> 2 Then
                    str_Renamed = str_Renamed & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtInicVigencia(iCont)), HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtFimVigencia(iCont)), HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    str_Renamed = str_Renamed & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
			Else 
                If vtTpFol(iCont) <> 2 Then
                    str_Renamed = str_Renamed & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtInicVigencia(iCont)), HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtFimVigencia(iCont)), HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    str_Renamed = str_Renamed & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND finCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            End If
		Next iCont
		
		If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
			str_Renamed = str_Renamed & ") "
		End If
		
        rs = HSIS.BDConexao.Execute(str_Renamed)
		
		If Not rs.EOF Then
			vVlrAux = 0
			If Not VB6VariantMethods.IsNull6(rs.Fields("Vlr").Value) Then
				vVlrAux = CR77Lib.oLib.CR_fFormataValor(rs.Fields("Vlr").Value)
			End If
			pVlrSG = vVlrAux
		End If
		
		fBuscaVlrEspSubGrupo = True
		
L0: 
		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function
L1: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "BuscaValorEspSubGrupo")
		fBuscaVlrEspSubGrupo = False
		
		Resume L0
		Resume 
	End Function
	
	'UPGRADE_NOTE: str foi atualizado para str_Renamed. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private Function fBuscaVlrRatEspSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pDtInicVig As Object, ByVal pTipoFolha As String, ByVal pTipoFolhaSecund As String, ByVal pCaracFolha As Short, ByVal pNroFilial As Short, ByVal pCodLotacao As String, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
		Dim str_Renamed As String
		Dim rs As ADODB.Recordset
		Dim vVlrAux As Double
		Dim iCont As Short
		On Error GoTo L1
		
		str_Renamed = ""
		' Sums amounts from RATEIO_LOTAC instead of FICHAFINANC_DETALHE, restricted to one branch
		' and lotação code. The payroll filtering otherwise follows the same rules as the other
		' sum helpers.
		pVlrSG = 0
		
		'Verifica Valor do Sub-Grupo
		str_Renamed = "SELECT  sum(rtlValorMonetario)  AS VLR"
		str_Renamed = str_Renamed & " FROM RATEIO_LOTAC,GRUPAMENTO_RUBRICA"
		str_Renamed = str_Renamed & " WHERE rtlCodPessoa=" & pCodPessoa
		str_Renamed = str_Renamed & " AND rtlNroFilial=" & pNroFilial
		str_Renamed = str_Renamed & " AND rtlCodLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"
		str_Renamed = str_Renamed & " AND rtlDataCompet =" & pCompet
		str_Renamed = str_Renamed & " AND rtlTipoFolha = '" & Replace(pTipoFolha, "'", "''") & "'"
		str_Renamed = str_Renamed & " AND rtlTipoFolhaSecund = '" & Replace(pTipoFolhaSecund, "'", "''") & "'"
		str_Renamed = str_Renamed & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(pDtInicVig), HSIS.BDClasse)
		str_Renamed = str_Renamed & " AND rtlCaracFolha = " & pCaracFolha
		str_Renamed = str_Renamed & " AND grrCodGrupo = " & pGrupo
		str_Renamed = str_Renamed & " AND grrCodigoRubrica = rtlCodigoRubrica"
		str_Renamed = str_Renamed & " AND grrCodSubGrupo = " & pSubGrupo
		' The same OR group as the other helpers, applied to the rtl columns; a vtTpFol of 2 again
		' drops the validity date conditions.
		For iCont = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
			If iCont = 1 Then 
                If vtTpFol(iCont) <> 2 Then
                    str_Renamed = str_Renamed & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtInicVigencia(iCont)), HSIS.BDClasse) & " AND rtlDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtFimVigencia(iCont)), HSIS.BDClasse) & " AND rtlCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    str_Renamed = str_Renamed & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND rtlCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
			Else 
                If vtTpFol(iCont) <> 2 Then
                    str_Renamed = str_Renamed & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtInicVigencia(iCont)), HSIS.BDClasse) & " AND rtlDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(CStr(vtDtFimVigencia(iCont)), HSIS.BDClasse) & " AND rtlCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    str_Renamed = str_Renamed & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(iCont), "'", "''") & "' AND rtlCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            End If
		Next iCont
		
		If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
			str_Renamed = str_Renamed & ") "
		End If
		
        rs = HSIS.BDConexao.Execute(str_Renamed)
		
		If Not rs.EOF Then
			vVlrAux = 0
			If Not VB6VariantMethods.IsNull6(rs.Fields("Vlr").Value) Then
				vVlrAux = CR77Lib.oLib.CR_fFormataValor(rs.Fields("Vlr").Value)
			End If
			pVlrSG = vVlrAux
		End If
		
		fBuscaVlrRatEspSubGrupo = True
		
L0: 
		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function
L1: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "BuscaValorRatEspSubGrupo")
		fBuscaVlrRatEspSubGrupo = False
		
		Resume L0
	End Function
	
	Public Function fBuscaInfDepIR(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByRef pQtdIR As Short) As Boolean

		On Error GoTo L1
		
		Dim str_Renamed As String
        Dim rs As ADODB.Recordset
		
		str_Renamed = "SELECT fihDepIRRF"
		' Unlike the sum helpers, this returns True only when a row is found; no header row gives
		' False with pQtdIR 0, even though no error occurred.
		fBuscaInfDepIR = False
		pQtdIR = 0
		
		str_Renamed = str_Renamed & " FROM FICHAFINANC_HEADER, TIPOFOLHA WHERE "
		str_Renamed = str_Renamed & " fihCodPessoa=" & pCodPess
		str_Renamed = str_Renamed & " AND fihDataCompet = " & pCompet
		str_Renamed = str_Renamed & " AND fihTipoFolhaSecund = tflCodFolha"
		' Only headers whose secondary payroll is a consolidating payroll are considered.
		str_Renamed = str_Renamed & " AND tflFolhaConsolidadora = 1"
		' The first row read is the one with the earliest validity start and, among those, the
		' latest payment date; only that row's count is used.
		str_Renamed = str_Renamed & " ORDER BY fihDtInicVigencia ASC, fihDataPagto DESC"
		
        rs = HSIS.BDConexao.Execute(str_Renamed)
		
		If Not rs.EOF Then
			pQtdIR = rs.Fields("fihDepIRRF").Value
			fBuscaInfDepIR = True
		End If
		
L0: 
		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		
		Exit Function
L1: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Inf. Dep. na Competência")
		fBuscaInfDepIR = False
		Resume L0
	End Function
	
	Public Function fBuscaNroDepRPPS(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByRef pQtdFP As Short) As Boolean
		
		On Error GoTo L4
		
		Dim str_Renamed As String
        Dim rs As ADODB.Recordset
		
		Dim dDtMax As Object
		Dim iIdade As Short
		Dim dDtNasc As Object
		Dim dDtFalec As Object
		
		str_Renamed = "SELECT * FROM DEPENDENTE "
		fBuscaNroDepRPPS = False
		' The count starts at 0 and each qualifying dependent adds one, so the result is 0 when
		' the person has no dependents.
		pQtdFP = 0
		
		str_Renamed = str_Renamed & " WHERE depCodPessoa = " & pCodPess
		str_Renamed = str_Renamed & " ORDER BY depNroDepend"
        rs = HSIS.BDConexao.Execute(str_Renamed)
		
		While Not rs.EOF
			' Only dependents flagged 1 are counted. Those also marked permanent count regardless
			' of age or death.
			If rs.Fields("depESDepPrevid").Value = 1 Then
				If rs.Fields("depESDepPrevidpermanente").Value = 1 Then 
                    pQtdFP = pQtdFP + 1
                Else
                    'Checar idade do Dependente
                    dDtFalec = "" & rs.Fields("depDtFalecimento").Value
                    ' Prefixing "0" turns a NULL age limit into 0, while a limit of 21 becomes
                    ' "021" and converts to 21.
                    iIdade = 0 & rs.Fields("depESDepPrevidIdadeLim").Value
                    ' Adds one month to the date derived from the competence and subtracts one
                    ' day. A date on the first of March therefore gives the last day of March, the
                    ' reference day for age and death.
                    dDtMax = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, CR77Lib.oLib.CR_fExtendCompetencia(CStr(pCompet))))
                    dDtNasc = rs.Fields("depDataNascDep").Value
                    ' The dates are compared as "yyyy/mm/dd" strings, which sort like the dates
                    ' themselves. With a limit of 21, a dependent counts if born on or after the
                    ' reference day 21 years earlier.
                    If VB6Methods.Format6(dDtNasc, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", iIdade * -1, dDtMax), "yyyy/mm/dd", 0, 0) Then
                        ' A death date counts against the dependent only when it is on or before
                        ' the last day of the competence month.
                        If Not VB6Methods.IsDate6(dDtFalec) Or (VB6Methods.IsDate6(dDtFalec) And VB6Methods.Format6(dDtFalec, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(dDtMax, "yyyy/mm/dd", 0, 0)) Then
                            pQtdFP = pQtdFP + 1
                        End If
                    End If
                End If
			End If
			
			rs.MoveNext()
		End While
		
		' Reached after the whole recordset has been walked; pQtdFP then holds the final count.
		fBuscaNroDepRPPS = True
		
L3: 
		If Not (rs Is Nothing) Then rs.Close()
		rs = Nothing
		Exit Function
L4: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Inf. Dep. FP na Competência")
		fBuscaNroDepRPPS = False
		
		' On error the routine returns False, but pQtdFP keeps the partial count reached so far,
		' so callers should check the return value.
		Resume L3
	End Function
End Class
