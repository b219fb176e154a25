' Partial form class that loads branch, lotação and CD.REC list boxes from the login connection,
' captures the selected lotação codes, writes the header of grid grCot, and reads per-person
' financial-sheet totals into class fields. The value methods depend on class state set before
' they run: dsetrmo, dsetmteG and dsetext must sit on the current row, and sCodEmp, llCompetencia
' and the vt* sheet arrays must be filled. Results come back in fields such as vLotacao, the gpa*
' values, Rem13ObteLor and BaseCalc13Cpl, not as return values. The Short functions return 0 on
' success and -1 when an error ends the function. Every data method routes errors through
' CR_TrataErros, and the user's answer decides whether to retry, skip the line or leave through
' Sair, which closes the recordset.
Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form

	'Tabela de Folhas

	'Tabela de Folhas Compl.13o.

	Public WithEvents grCot As VBLibrary.VB6MSFlexGrid

	''' <summary>
	''' Rebuilds vLotacao from the lotação codes currently selected in lstLotac and always returns
	''' Nothing. Entries are expected to carry the " - " separator that sListaLotacao adds.
	''' </summary>
	Private Function fSelLotacao() As Object

        Dim idx As Short

		' Shrinks the array to one element, discarding codes from earlier calls; the loop never
		' writes index 0, so codes start at index 1.
		ReDim Preserve vLotacao(0)
		If lstLotac.SelCount > 0 Then
            For idx = 0 To lstLotac.ListCount - 1
                If lstLotac.Selected(idx) Then
                    ' Grows the array by one, so the old Length becomes the new last index; for
                    ' example, the first selected item lands at index 1 and the second at index 2.
                    ReDim Preserve vLotacao(vLotacao.Length)
                    ' Takes the text before the first hyphen and trims it, which strips the
                    ' 17-character padding; "A01" padded to 17 characters then " - Adm" yields
                    ' "A01".
                    vLotacao(vLotacao.Length - 1) = Trim(Mid(lstLotac.List(idx), 1, InStr(lstLotac.List(idx), "-") - 1))
                End If
            Next
		End If

		fSelLotacao = Nothing

	End Function

	''' <summary>
	''' Fills lstFilial with the login company's branches whose filHabilitado is Null or 0, in
	''' branch-number order.
	''' </summary>
	Private Sub sListaFilial()

		'Popula a listBox conforme campos da tabela
		Dim OrderBy As String
        Dim lAdd As String
        Dim dSetFilial As ADODB.Recordset
        Dim CR77MsgBoxResult As Short

        On Error GoTo Trata_Erro

		OrderBy = "SELECT filNroFilial, filNomeFilial FROM FILIAL"

		lstFilial.Clear()
        'TRATAR MULTIEMPRESA
		OrderBy = OrderBy & " WHERE filCodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
        lAdd = " AND (filHabilitado Is Null OR filHabilitado = 0)"
        OrderBy = OrderBy & lAdd
		OrderBy = OrderBy & " ORDER BY filNroFilial ASC"

		dSetFilial = CR77LibLogin.HSIS.BDConexao.Execute(OrderBy, , 0)
		While Not dSetFilial.EOF
			' Pads the branch number to four digits: 7 becomes "0007 - name", and a five-digit
			' 12345 keeps only its last four digits, "2345".
			lstFilial.AddItem(Strings.Right("0000" & dSetFilial.Fields("FilNroFilial").Value, 4) & " - " & dSetFilial.Fields("filNomeFilial").Value, -1)
			dSetFilial.MoveNext()
		End While

Sair:
		' Sair is also reached after an error, when the recordset may never have been assigned,
		' hence the Nothing test.
		If Not dSetFilial Is Nothing Then dSetFilial.Close()
		dSetFilial = Nothing
		Exit Sub

Trata_Erro:
		' Only Ignore resumes at the next line; any other answer, Retry included, leaves through
		' Sair.
		CR77MsgBoxResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Filiais")
		If CR77MsgBoxResult = MsgBoxResult.Ignore Then
			Resume Next
		End If
		Resume Sair

	End Sub

	''' <summary>
	''' Fills lstLotac with the lotações of company P_EmpLotac, ordered by code.
	''' </summary>
	Private Sub sListaLotacao()

		'Popula a listBox conforme campos da tabela
		Dim OrderBy As String
        Dim dSetLotacao As ADODB.Recordset
        Dim CR77MsgBoxResult As Short

        On Error GoTo Trata_Erro

		OrderBy = "SELECT lotCodlotacao, lotDenominacao FROM LOTACAO"

		lstLotac.Clear()
        'TRATAR MULTIEMPRESA
		OrderBy = OrderBy & " WHERE lotCodEmpresa = '" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
        OrderBy = OrderBy & " ORDER BY lotCodLotacao ASC"

		dSetLotacao = CR77LibLogin.HSIS.BDConexao.Execute(OrderBy, , 0)
		While Not dSetLotacao.EOF
			' Pads or cuts the trimmed code to exactly 17 characters so the names line up; "A1"
			' becomes "A1" plus 15 spaces. A longer code is truncated.
			lstLotac.AddItem(Strings.Left(Trim(dSetLotacao.Fields("lotCodlotacao").Value) & Space(17), 17) & " - " & dSetLotacao.Fields("lotDenominacao").Value, -1)
			dSetLotacao.MoveNext()
		End While

Sair:
		If Not dSetLotacao Is Nothing Then dSetLotacao.Close()
		dSetLotacao = Nothing
		Exit Sub

Trata_Erro:
		CR77MsgBoxResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Lotações")
		If CR77MsgBoxResult = MsgBoxResult.Ignore Then
			Resume Next
		End If
		Resume Sair

	End Sub

	''' <summary>
	''' Appends every TABCDREC row to the given list box as "code - denomination". The box is not
	''' cleared first, so repeated calls add duplicates, and without ORDER BY the row order is
	''' whatever the database returns.
	''' </summary>
	Private Sub sCarregaCdRec(ByRef pLstCdRec As VBLibrary.VB6ListBox)
		'Carregar Codigos CD.REC de acordo com tabela TABCDREC
		Dim OrderBy As String
		Dim dTmp As ADODB.Recordset
        Dim CR77MsgBoxResult As Short

		On Error GoTo Trata_Erro


		OrderBy = "SELECT * FROM TABCDREC"
		dTmp = CR77LibLogin.HSIS.BDConexao.Execute(OrderBy, , 0)

		Do While Not dTmp.EOF
			pLstCdRec.AddItem(dTmp.Fields("cadCodDetAssunto").Value & " - " & dTmp.Fields("cadDenominacao").Value, -1)
			dTmp.MoveNext()
		Loop

Sair:
		If Not dTmp Is Nothing Then dTmp.Close()
		dTmp = Nothing
		OrderBy = ""

		Exit Sub

Trata_Erro:

		CR77MsgBoxResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carga Cód. GPS")
		' Retry re-executes the failing statement, Ignore skips it, and any other answer exits
		' through Sair.
		Select Case CR77MsgBoxResult
			Case MsgBoxResult.Retry
				Resume
			Case MsgBoxResult.Ignore
				Resume Next
			Case Else
		End Select
		Resume Sair

	End Sub

    ''' <summary>
    ''' Clears the gpa* fields, then copies the GRPS data from the current rows of dsetmteG and
    ''' dsetext, so both recordsets must already be positioned. Clearing first means that if a read
    ''' fails and the user ignores it, that field keeps its default rather than the previous
    ''' person's value.
    ''' </summary>
    Private Function fBuscaGpsOrig(ByVal pCodPessoa As Integer) As Short

        Dim dSet As ADODB.Recordset
        Dim CR77MsgBoxResult As Short

        On Error GoTo Trata_Erro

        gpaTipoRecolhimento = 0
        gpaCodCeiRecolhCei = ""
        gpaTipoEmpresaTomador = 0
        gpaCodCgcTomador = ""
        gpaCodCeiTomador = ""
        gpaCodGrps = 0
        gpaNroFilial = 0
        gpaCodLotacao = ""
        gpaCodRecolhimento = ""

        gpaCodGrps = dsetmteG.Fields("GrpCodGRPS").Value
        gpaNroFilial = dsetext.Fields("rtlNroFilial").Value
        gpaCodLotacao = dsetext.Fields("rtlCodLotacao").Value
        gpaTipoRecolhimento = dsetmteG.Fields("grpTipoRecolhimento").Value
        gpaCodCeiRecolhCei = dsetmteG.Fields("grpCodCEIRecolhCEI").Value
        gpaTipoEmpresaTomador = dsetmteG.Fields("grpTipoEmpresaTomador").Value
        gpaCodCgcTomador = dsetmteG.Fields("grpcodcgctomador").Value
        gpaCodCeiTomador = dsetmteG.Fields("grpCodCeiTomador").Value
        gpaCodRecolhimento = dsetmteG.Fields("grpCodRecolhimento").Value
        fBuscaGpsOrig = 0

Sair:
        If Not dSet Is Nothing Then dSet.Close()
        dSet = Nothing
        Exit Function

Trata_Erro:
        CR77MsgBoxResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GPS Original")
        Select Case CR77MsgBoxResult
            Case MsgBoxResult.Retry
                Resume
            Case MsgBoxResult.Ignore
                Resume Next
            Case Else
        End Select

        fBuscaGpsOrig = -1
        Resume Sair

    End Function

	''' <summary>
	''' Returns 1 when a financial-sheet header exists for the person in competência llCompetencia
	''' and company sCodEmp, 0 when none exists, and -1 when an error ends the function. The person
	''' code and competência are concatenated unquoted as numbers.
	''' </summary>
	Private Function fPesqExisteFF(ByVal pCodPessoa As Integer) As Short

        Dim sql As String
		Dim dSet As ADODB.Recordset
        Dim CR77MsgBoxResult As Short

		sql = ""

		On Error GoTo Trata_Erro

        sql = "SELECT fihCodPessoa"
        sql = sql & " FROM FICHAFINANC_HEADER"
		sql = sql & " WHERE fihCodPessoa=" & pCodPessoa
		sql = sql & " AND fihDataCompet=" & llCompetencia
		sql = sql & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"

		dSet = CR77LibLogin.HSIS.BDConexao.Execute(sql, , 0)
		' Only emptiness is tested, so one matching header or many both give 1.
		If Not dSet.EOF Then
            fPesqExisteFF = 1
		Else
            fPesqExisteFF = 0
        End If

Sair:
        If Not dSet Is Nothing Then dSet.Close()
        dSet = Nothing

        Exit Function

Trata_Erro:
		CR77MsgBoxResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Pesquisa Ficha Financeira")
		Select Case CR77MsgBoxResult
			Case MsgBoxResult.Retry
				Resume
			Case MsgBoxResult.Ignore
				Resume Next
			Case Else
        End Select

        fPesqExisteFF = -1
        Resume Sair

    End Function

    ''' <summary>
    ''' Sums group 12, subgroup 5 rubrics for the dsetrmo person and branch across the 13th-salary
    ''' sheets in the vt*13 arrays, weighting each value by grrFatorMultipl / grrFatorDivisao, and
    ''' stores the result in Rem13ObteLor. Every sheet is filtered with the competência of the first
    ''' entry, vtCompetFolha13(1).
    ''' </summary>
    Private Function fGetVlr13Prev() As Short

        'Calcula Vlr. Prev.Social s/13o.Sal.

        Dim dSet As ADODB.Recordset
        Dim CR77MsgBoxResult As Short

        Dim sql As String
        Dim iFolhas As Short
        Dim dblVlr As Double

        sql = ""

        On Error GoTo Trata_Erro

        Rem13ObteLor = 0

        ' The sheet arrays are read from index 1, so an upper bound of 0 means no 13th-salary
        ' sheets. Rem13ObteLor then stays 0 and no query runs.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha13, 1) = 0 Then
            fGetVlr13Prev = 0
            Exit Function
        End If

        ' Database class 4 casts finValorMonetario to double before multiplying; every other class
        ' uses the column as it is.
        If CR77LibLogin.HSIS.BDClasse = 4 Then
            sql = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
        Else
            sql = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
        End If
        sql = sql & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        ' Person and branch come from the current dsetrmo row, so the caller must position it
        ' first.
        sql = sql & " WHERE fihCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
        sql = sql & " AND fihDataCompet=" & vtCompetFolha13(1)
        sql = sql & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
        sql = sql & " AND fihNroFilial=" & dsetrmo.Fields("rmtNroFilial").Value
        sql = sql & " AND fihCodPessoa=finCodPessoa"
        sql = sql & " AND fihDataCompet=finDataCompet"
        sql = sql & " AND fihTipoFolha=finTipoFolha"
        sql = sql & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        sql = sql & " AND fihDtInicVigencia=finDtInicVigencia"
        sql = sql & " AND fihCaracFolha=finCaracFolha"
        sql = sql & " AND grrCodGrupo = 12"
        sql = sql & " AND grrCodSubGrupo = 5"
        sql = sql & " AND grrCodigoRubrica = finCodigoRubrica"

        ' Builds one parenthesised OR group: the first sheet opens it with " AND ((", later sheets
        ' add " OR (", and the closing parenthesis comes after the loop. Two sheets give AND
        ' ((sheet1) OR (sheet2)).
        For iFolhas = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha13, 1)
            If iFolhas = 1 Then
                ' Sheets of type 2 match on secondary type and characteristic only; other types
                ' also need exact start and end validity dates. finCaracFolha and fihCaracFolha
                ' are interchangeable here because the join above equates them.
                If vtTpFol13(iFolhas) <> 2 Then
                    sql = sql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha13(iFolhas), "'", "''") & "'"
                    sql = sql & " AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia13(iFolhas), CR77LibLogin.HSIS.BDClasse)
                    sql = sql & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia13(iFolhas), CR77LibLogin.HSIS.BDClasse)
                    sql = sql & " AND finCaracFolha = " & vtCaracFolha13(iFolhas) & ")"
                Else
                    sql = sql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha13(iFolhas), "'", "''") & "'"
                    sql = sql & " AND fihCaracFolha = " & vtCaracFolha13(iFolhas) & ")"
                End If
            Else
                If vtTpFol13(iFolhas) <> 2 Then
                    sql = sql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha13(iFolhas), "'", "''") & "'"
                    sql = sql & " AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia13(iFolhas), CR77LibLogin.HSIS.BDClasse)
                    sql = sql & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia13(iFolhas), CR77LibLogin.HSIS.BDClasse)
                    sql = sql & " AND finCaracFolha = " & vtCaracFolha13(iFolhas) & ")"
                Else
                    sql = sql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha13(iFolhas), "'", "''") & "'"
                    sql = sql & " AND fihCaracFolha = " & vtCaracFolha13(iFolhas) & ")"
                End If
            End If
        Next iFolhas

        ' Closes the outer parenthesis opened by the first sheet; the early exit guarantees at
        ' least one sheet at this point.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha13, 1) > 0 Then sql = sql & ")"
        sql = sql & " GROUP BY grrCodSubGrupo"
        sql = sql & " ORDER BY grrCodSubGrupo"

        dSet = CR77LibLogin.HSIS.BDConexao.Execute(sql, , 0)

        ' With the subgroup fixed and grouped, at most one row comes back, and Case 5 picks it.
        Do While Not dSet.EOF
            dblVlr = CR77Lib.oLib.CR_fFormataValor(dSet.Fields("Vlr").Value)
            ' A negative net total is stored as 0.
            If dblVlr < 0 Then dblVlr = 0
            Select Case dSet.Fields("grrcodsubgrupo").Value
                Case 5
                    Rem13ObteLor = dblVlr
            End Select
            dSet.MoveNext()
        Loop

        fGetVlr13Prev = 0

Sair:
        If Not dSet Is Nothing Then dSet.Close()
        dSet = Nothing

        Exit Function

Trata_Erro:

        CR77MsgBoxResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GFIP")
        Select Case CR77MsgBoxResult
            Case MsgBoxResult.Retry
                Resume
            Case MsgBoxResult.Ignore
                Resume Next
            Case Else
        End Select

        fGetVlr13Prev = -1
        Resume Sair

    End Function

	''' <summary>
	''' Same method as fGetVlr13Prev, but it sums subgroup 15 over the complementary 13th-salary
	''' sheets (the vt*Cp13 arrays) into BaseCalc13Cpl. When no such sheets exist, BaseCalc13Cpl
	''' stays 0 and no query runs.
	''' </summary>
	Private Function fGetVlrCompl13() As Short

		'Calcula Vlr. salario complementar de 13o.

		Dim dSet As ADODB.Recordset
        Dim CR77MsgBoxResult As Short

        Dim sql As String
		Dim iFolhas As Short
		Dim dblVlr As Double

		sql = ""

		On Error GoTo Trata_Erro

		BaseCalc13Cpl = 0

		If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolhaCp13, 1) = 0 Then
            fGetVlrCompl13 = 0
			Exit Function
		End If

		If CR77LibLogin.HSIS.BDClasse = 4 Then
			sql = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
		Else
			sql = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
		End If
		sql = sql & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
		sql = sql & " WHERE fihCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
		sql = sql & " AND fihDataCompet=" & vtCompetFolhaCp13(1)
		sql = sql & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
		sql = sql & " AND fihNroFilial=" & dsetrmo.Fields("rmtNroFilial").Value
		sql = sql & " AND fihCodPessoa=finCodPessoa"
		sql = sql & " AND fihDataCompet=finDataCompet"
		sql = sql & " AND fihTipoFolha=finTipoFolha"
		sql = sql & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
		sql = sql & " AND fihDtInicVigencia=finDtInicVigencia"
		sql = sql & " AND fihCaracFolha=finCaracFolha"
		sql = sql & " AND grrCodGrupo = 12"
		sql = sql & " AND grrCodSubGrupo = 15"
		sql = sql & " AND grrCodigoRubrica = finCodigoRubrica"

		' Same AND (( ... ) OR ( ... )) grouping as in fGetVlr13Prev, with each clause written as
		' one concatenation.
		For iFolhas = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolhaCp13, 1)
			If iFolhas = 1 Then
				If vtTpFolCp13(iFolhas) <> 2 Then
					sql = sql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(iFolhas), "'", "''") & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigenciaCp13(iFolhas), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigenciaCp13(iFolhas), CR77LibLogin.HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolhaCp13(iFolhas) & ")"
				Else
					sql = sql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(iFolhas), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolhaCp13(iFolhas) & ")"
				End If
			Else
				If vtTpFolCp13(iFolhas) <> 2 Then
					sql = sql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(iFolhas), "'", "''") & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigenciaCp13(iFolhas), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigenciaCp13(iFolhas), CR77LibLogin.HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolhaCp13(iFolhas) & ")"
				Else
					sql = sql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(iFolhas), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolhaCp13(iFolhas) & ")"
				End If
			End If
		Next iFolhas

		If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolhaCp13, 1) > 0 Then sql = sql & ")"
		sql = sql & " GROUP BY grrCodSubGrupo"
		sql = sql & " ORDER BY grrCodSubGrupo"

		dSet = CR77LibLogin.HSIS.BDConexao.Execute(sql, , 0)

		' Any negative total is clamped to 0 before it is stored; only subgroup 15 can appear, so
		' at most one row is read.
		Do While Not dSet.EOF
			dblVlr = CR77Lib.oLib.CR_fFormataValor(dSet.Fields("Vlr").Value)
			If dblVlr < 0 Then dblVlr = 0
			Select Case dSet.Fields("grrcodsubgrupo").Value
				Case 15
					BaseCalc13Cpl = dblVlr
			End Select
			dSet.MoveNext()
		Loop

        fGetVlrCompl13 = 0

Sair:
        If Not dSet Is Nothing Then dSet.Close()
        dSet = Nothing

		Exit Function

Trata_Erro:

		CR77MsgBoxResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GFIP")
		Select Case CR77MsgBoxResult
			Case MsgBoxResult.Retry
				Resume
			Case MsgBoxResult.Ignore
				Resume Next
			Case Else
		End Select

        fGetVlrCompl13 = -1
        Resume Sair

    End Function

    ''' <summary>
    ''' Writes the eight column captions, Folha through Carac., centred in row 0, columns 0 to 7, so
    ''' grCot needs at least eight columns.
    ''' </summary>
    Private Sub sMontaCabec()

        ' Setting Row and Col selects the cell that CellAlignment and Text act on. At columns 2
        ' and 3 the text is set before the alignment, which gives the same result because both act
        ' on the current cell.
        With grCot
            .Row = 0
            .Col = 0
            .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Folha"
            .Col = 1
            .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Denominação"
            .Col = 2
            .Text = "GFIP"
            .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 3
            .Text = "13.Salário"
            .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Col = 4
            .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Cpl.13.Sal."
            .Col = 5
            .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Inic. Vig."
            .Col = 6
            .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Fim Vig."
            .Col = 7
            .CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Carac."
        End With

    End Sub

End Class
