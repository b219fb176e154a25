' Validates the filters typed and selected on this form and turns them into a SQL condition
' fragment for a rescission query. fConsistPrinc checks the competence and the optional date
' range, and defaults the period to the competence month. It also copies the one marked row of
' grCot into parallel 1-based vectors and builds the quoted company list EmpSel. fMontaSqlCond
' reads those vectors, datai/dataf and the form's list boxes, then appends join predicates and
' AND/OR groups to a string that starts with " AND ". Because fMontaSqlCond relies on the vectors
' and dates that fConsistPrinc fills, the check has to succeed before the SQL is built. Both
' functions pass runtime errors to oErr.CR_TrataErros.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77HomologNet
    Inherits VBLibrary.VB6Form
    '------------------------------------------------------------------------------------------------
    ' Vetores usados na carga de tipos de pessoa específicos ; lista todos os códigos e mostra só os
    ' nomes e Cargas dos Caus.de Rescisao lista todos os códigos e mostra só os nomes.
    '------------------------------------------------------------------------------------------------

    Dim vTpPess() As String
    ''' <summary>
    ''' Codes of rescission causes, read from index 1; fMontaSqlCond adds an IN filter only when 0
    ''' &lt; UBound &lt; lstCauResc.ListCount.
    ''' </summary>
    Dim vCauResc() As String
    ''' <summary>
    ''' Receives the characteristic number of the last marked grid row; since only one row may be
    ''' marked, it is that row's value.
    ''' </summary>
    Dim iTipoRescisao As Short
    ''' <summary>
    ''' Parallel vectors filled by fConsistPrinc, indexed 1..iTotal with slot 0 unused: folha code,
    ''' competence (YYYYMM), start and end of validity, folha type and characteristic.
    ''' </summary>
    Dim vtCodFolha() As String
    Dim vtCompetFolha() As Integer
    Dim vtDtInicVigencia() As Object
    Dim vtDtFimVigencia() As Object
    Dim vtTpFol() As Short
    Dim vtCaracFolha() As Short
    Dim vtCodArea() As String
    ''' <summary>
    ''' Lotação codes, read from index 1; used only when P_EmpLotac is "000".
    ''' </summary>
    Dim vLotacao() As String
    ''' <summary>
    ''' Embedded unquoted as a number in the fihDataCompet predicate.
    ''' </summary>
    Dim llCompetencia As Integer
    ''' <summary>
    ''' Start of the rescission period as dd/mm/yyyy text; it pairs with dataf in the BETWEEN clause
    ''' of fMontaSqlCond.
    ''' </summary>
    Dim datai As String
    ''' <summary>
    ''' fConsistPrinc declares its own local dd, which hides this field inside that function.
    ''' dd and mm hold the two-digit text the AAAAMMDD dates are built from (as Short they lost the zero).
    ''' </summary>
    Dim dd As String
    Dim mm As String
    ''' <summary>
    ''' Set to 1 on every failed check that also switches SSTab1 to a tab.
    ''' </summary>
    Dim IdInicio As Short

    ''' <summary>
    ''' Returns True only when every check passes; each failure shows a CR_Msg message, moves focus
    ''' or the tab, and exits with False.
    ''' </summary>
    Private Function fConsistPrinc() As Boolean

        On Error GoTo L1

        Dim iRetorno As Short
        ' The result stays False until the last line, so any early Exit Function or error path
        ' reports failure.
        fConsistPrinc = False

        Dim vlPrm1 As Short
        Dim vlPrm2 As Short
        Dim vlMsg1 As String

        Dim liMes As Short
        Dim liAno As Short
        Dim dd As Short
        Dim iTotal As Short
        Dim iCont As Short
        Dim iComp As Short
        Dim txTpFol As Short
        '----------------------------------------------------------------------------
        ' Consistência básica
        '----------------------------------------------------------------------------

        If VB.Trim(txeCompet.Text) = "" Then
            ' An empty competence field is rejected before lsDtCompet is parsed.
            vlPrm1 = 130
            vlPrm2 = 16
            vlMsg1 = "Crítica"
            iRetorno = oErr.CR_Msg(vlPrm1, vlPrm2, vlMsg1)
            txeCompet.SetFocus()
            Exit Function
        End If

        ' lsDtCompet is read as YYYYMM; a year outside 1900..9999 fails, and Val of non-numeric
        ' text gives 0, which also fails.
        If Val(VB.Left(lsDtCompet, 4)) < 1900 Or Val(VB.Left(lsDtCompet, 4)) > 9999 Then
            vlPrm1 = 130
            vlPrm2 = 16
            vlMsg1 = "Crítica"
            iRetorno = oErr.CR_Msg(vlPrm1, vlPrm2, vlMsg1)
            txeCompet.SetFocus()
            Exit Function
        End If

        ' A text comparison is enough here because both sides are two characters, so "01".."12"
        ' match numeric order.
        If VB.Right(lsDtCompet, 2) < "01" Or VB.Right(lsDtCompet, 2) > "12" Then
            vlPrm1 = 21
            vlPrm2 = 16
            vlMsg1 = "Crítica"
            iRetorno = oErr.CR_Msg(vlPrm1, vlPrm2, vlMsg1)
            txeCompet.SetFocus()
            Exit Function
        End If

        ' Each date is checked only when it is filled in; ClipText drops the mask characters, so a
        ' blank mask counts as empty.
        If VB.Trim(txeDataInicio.ClipText) <> "" Then
            If Not VB6Methods.IsDate6(txeDataInicio.FormattedText) Then
                vlPrm1 = 22
                vlPrm2 = 64
                vlMsg1 = "Crítica"
                iRetorno = oErr.CR_Msg(vlPrm1, vlPrm2, vlMsg1)
                IdInicio = 1
                SSTab1.Tab = 0
                txeDataInicio.SetFocus()
                Exit Function
            End If
        End If
        If VB.Trim(txeDataFinal.ClipText) <> "" Then
            If Not VB6Methods.IsDate6(txeDataFinal.FormattedText) Then
                vlPrm1 = 22
                vlPrm2 = 64
                vlMsg1 = "Crítica"
                iRetorno = oErr.CR_Msg(vlPrm1, vlPrm2, vlMsg1)
                IdInicio = 1
                SSTab1.Tab = 0
                txeDataFinal.SetFocus()
                Exit Function
            End If
        End If
        ' The two dates must be filled together; a single date fails and focus goes to the one
        ' that is missing.
        If VB.Trim(txeDataInicio.ClipText) <> "" And VB.Trim(txeDataFinal.ClipText) = "" Then
            vlPrm1 = 22
            vlPrm2 = 64
            vlMsg1 = "Crítica"
            iRetorno = oErr.CR_Msg(vlPrm1, vlPrm2, vlMsg1)
            IdInicio = 1
            SSTab1.Tab = 0
            txeDataFinal.SetFocus()
            Exit Function
        End If
        If VB.Trim(txeDataInicio.ClipText) = "" And VB.Trim(txeDataFinal.ClipText) <> "" Then
            vlPrm1 = 22
            vlPrm2 = 64
            vlMsg1 = "Crítica"
            iRetorno = oErr.CR_Msg(vlPrm1, vlPrm2, vlMsg1)
            IdInicio = 1
            SSTab1.Tab = 0
            txeDataInicio.SetFocus()
            Exit Function
        End If

        ' Both dates are known to be valid at this point, so both are copied; otherwise the two
        ' are cleared so the default below applies.
        If VB.Trim(txeDataInicio.ClipText) <> "" Then
            datai = txeDataInicio.FormattedText
            dataf = txeDataFinal.FormattedText
        Else
            datai = ""
            dataf = ""
        End If

        liAno = VB.Left(lsDtCompet, 4)
        liMes = VB.Right(lsDtCompet, 2)
        ' With no range given, the period becomes the whole competence month, e.g. lsDtCompet
        ' "202402" gives liAno 2024, liMes 2 and datai "01/02/2024".
        If VB.Trim(datai) = "" Then
            datai = VB6Methods.Format6("01" & "/" & VB6Methods.Format6(liMes, "0#", 0, 0) & "/" & liAno, "dd/mm/yyyy", 0, 0)
            dd = oLib.CR_fUltimoDiaMes(liMes, liAno)
            ' dataf is built from the day number oLib.CR_fUltimoDiaMes returns, padded with "0#",
            ' so day 9 becomes "09".
            dataf = VB6Methods.Format6(VB6Methods.Format6(dd, "0#", 0, 0) & "/" & VB6Methods.Format6(liMes, "0#", 0, 0) & "/" & liAno, "dd/mm/yyyy", 0, 0)
        End If

        '----------------------------------------------------------------------------
        ' Carga dos vetores com as informações do grid de folhas: código,
        ' competência, vigência, tipo e característica
        '----------------------------------------------------------------------------
        ReDim vtCodFolha(0)
        ' Resetting every vector to index 0 clears what an earlier call left behind, so only rows
        ' marked now are kept.
        ReDim vtCompetFolha(0)
        ReDim vtDtInicVigencia(0)
        ReDim vtDtFimVigencia(0)
        ReDim vtTpFol(0)
        ReDim vtCaracFolha(0)
        ' Row 0 of grCot is skipped, so rows 1..Rows-1 are scanned; column 2 holding "X" marks a
        ' selected folha.
        iRetorno = grCot.Rows - 1
        iTotal = 0
        For iCont = 1 To iRetorno
            grCot.Row = iCont
            grCot.Col = 2
            If grCot.Text = "X" Then
                iTotal = iTotal + 1
                ReDim Preserve vtCodFolha(iTotal)
                ReDim Preserve vtCompetFolha(iTotal)
                ReDim Preserve vtDtInicVigencia(iTotal)
                ReDim Preserve vtDtFimVigencia(iTotal)
                ReDim Preserve vtTpFol(iTotal)
                ReDim Preserve vtCaracFolha(iTotal)
                grCot.Col = 0
                iComp = VB.InStr(grCot.Text, ".")
                ' The code keeps the text before the first "." plus the last two characters, e.g.
                ' "12.05" becomes "1205".
                vtCodFolha(iTotal) = VB.Left(grCot.Text, iComp - 1) & VB.Right(grCot.Text, 2)
                grCot.Col = 3
                vtDtInicVigencia(iTotal) = grCot.Text
                ' Competence is the year followed by the two-digit month of the start date, e.g.
                ' 15/03/2024 gives "2024" & "03", which is 202403.
                vtCompetFolha(iTotal) = CInt(CStr(Year(grCot.Text)) & VB6Methods.Format6(Month(grCot.Text), "0#", 0, 0))
                grCot.Col = 4
                vtDtFimVigencia(iTotal) = grCot.Text
                grCot.Col = 5
                txTpFol = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, vtCodFolha(iTotal))
                vtTpFol(iTotal) = txTpFol
                ' Column 5 holds the characteristic as text; CR_fCaracFolhaNum turns it into a
                ' number, using the folha type just looked up for this code.
                vtCaracFolha(iTotal) = CR_fCaracFolhaNum(grCot.Text, txTpFol)
                iTipoRescisao = vtCaracFolha(iTotal)
            End If
        Next iCont

        ' Exactly one folha must be marked: none fails with message 267, more than one with 272,
        ' and both switch to tab 1.
        If iTotal = 0 Then
            vlPrm1 = 267
            vlPrm2 = 16
            vlMsg1 = "Crítica"
            iRetorno = oErr.CR_Msg(vlPrm1, vlPrm2, vlMsg1)
            IdInicio = 1
            SSTab1.Tab = 1
            Exit Function
        End If
        If iTotal > 1 Then
            vlPrm1 = 272
            vlPrm2 = 16
            vlMsg1 = "Crítica"
            iRetorno = oErr.CR_Msg(vlPrm1, vlPrm2, vlMsg1)
            IdInicio = 1
            SSTab1.Tab = 1
            Exit Function
        End If

        ' EmpSel becomes a quoted, comma-separated list of company codes, e.g. "001 - Matriz" adds
        ' "'001',".
        EmpSel = ""
        For iCont = 0 To lstEmpresa.ListCount - 1
            ' When CR_TipoRestricao is 2 or more, every company in the list is included, whether
            ' or not it is selected.
            If lstEmpresa.Selected(iCont) Or oModObj.CR_TipoRestricao >= 2 Then
                EmpSel = EmpSel & "'" & VB.Trim(VB.Left(lstEmpresa.List(iCont), VB.InStr(1, lstEmpresa.List(iCont), "-") - 1)) & "',"
            End If
        Next iCont
        If EmpSel = "" Then
            vlPrm1 = 816
            vlPrm2 = 16
            vlMsg1 = "Crítica"
            iRetorno = oErr.CR_Msg(vlPrm1, vlPrm2, vlMsg1)
            IdInicio = 1
            SSTab1.Tab = 1
            Exit Function
        End If
        ' Drops the trailing comma, e.g. "'001','002'," becomes "'001','002'"; the empty case has
        ' already exited above.
        EmpSel = VB.Left(EmpSel, VB6Methods.Len6(EmpSel) - 1)

        fConsistPrinc = True

L0:
        Exit Function
L1:
        ' A return of 5 from the error handler resumes at the statement after the failing one; any
        ' other value leaves through L0 with the result still False.
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 1, "Consistência Principal")
        If iRetorno = 5 Then
            Resume Next
        End If
        Resume L0
    End Function

    ''' <summary>
    ''' Builds the condition into sSqlCond, which is cleared first and gets its final value only on
    ''' success; the return value tells whether the build finished.
    ''' </summary>
    Private Function fMontaSqlCond(ByRef sSqlCond As String) As Boolean

        On Error GoTo L1
        Dim iRetorno As Short

        Dim sSqlTp As String
        Dim sFilSel As Boolean
        Dim iCont As Short
        Dim iFimNome, iIniNome As Short
        Dim sFil As Boolean
        Dim sRestricao As String = ""

        fMontaSqlCond = False
        sSqlCond = ""

        ' Join predicates between the person, rescission, financial header, group, branch and
        ' function tables, all linked by person code, company or branch.
        sSqlTp = " AND mteCodPessoa = pesCodPessoa"
        sSqlTp = sSqlTp & " AND mteCodPessoa = rscCodPessoa"
        sSqlTp = sSqlTp & " AND mteCodPessoa = fihCodPessoa"

        sSqlTp = sSqlTp & " AND fihDataCompet = " & llCompetencia

        sSqlTp = sSqlTp & " AND fihCodPessoa = rscCodPessoa"
        sSqlTp = sSqlTp & " AND mteCodPessoa = pffCodPessoa"
        sSqlTp = sSqlTp & " AND pesCodPessoa = pfuCodPessoa"
        sSqlTp = sSqlTp & " AND fihCodEmpresa = grpCodEmpresa"
        sSqlTp = sSqlTp & " AND fihCodGrps = grpCodGrps"
        sSqlTp = sSqlTp & " AND mteCodEmpresa = filCodEmpresa"
        sSqlTp = sSqlTp & " AND mteNroFilial = filNroFilial"
        sSqlTp = sSqlTp & " AND pfuCodPessoa = pfiCodPessoa"

        '----------------------------------------------------------------------------
        ' Tratamento do grid de folhas e constituição da cláusula na query
        '----------------------------------------------------------------------------
        For iCont = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
            ' Each marked folha becomes one parenthesised group, OR-ed after the first; type 2
            ' folhas leave out the validity dates, e.g. code "1205", type 1, characteristic 3
            ' gives " AND ((fihTipoFolhaSecund = '1205' AND fihDtInicVigencia = … AND
            ' fihCaracFolha = 3)".
            If iCont = 1 Then
                If vtTpFol(iCont) <> 2 Then
                    sSqlTp = sSqlTp & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & " AND fihDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iCont)), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iCont)), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sSqlTp = sSqlTp & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            Else
                If vtTpFol(iCont) <> 2 Then
                    sSqlTp = sSqlTp & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & " AND fihDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iCont)), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iCont)), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sSqlTp = sSqlTp & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            End If
        Next iCont
        ' Closes the outer parenthesis opened by the first group, only when at least one group was
        ' written.
        If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSqlTp = sSqlTp & ") "
        End If

        '----------------------------------------------------------------------------
        ' Tratamento da lista de filiais
        '----------------------------------------------------------------------------
        sFilSel = False
        ' With no branch selected and CR_TipoRestricao of 2 or more, every branch is added;
        ' otherwise only selected branches are.
        For iCont = 0 To lstFilial.ListCount - 1
            If lstFilial.Selected(iCont) Or (oModObj.CR_TipoRestricao >= 2 And lstFilial.SelCount = 0) Then
                If Not sFilSel Then
                    sFilSel = True
                    sSqlTp = sSqlTp & " AND ("
                Else
                    sSqlTp = sSqlTp & " OR "
                End If
                sSqlTp = sSqlTp & "(FICHAFINANC_HEADER.fihCodEmpresa = '" & Trim(Mid(lstFilial.List(iCont), 1, InStr(lstFilial.List(iCont), "-") - 1)) & "'"
                ' The branch number is Val of the text after the first "-", read with length
                ' InStr+1, e.g. "001-0012" gives Mid from 5 for 5 characters, "0012", which is 12.
                sSqlTp = sSqlTp & " AND FICHAFINANC_HEADER.fihNroFilial = " & Val(Mid(lstFilial.List(iCont), InStr(lstFilial.List(iCont), "-") + 1, InStr(lstFilial.List(iCont), "-") + 1)) & ")"
            End If
        Next iCont
        If sFilSel Then
            sSqlTp = sSqlTp & ")"
            sFilSel = False
        End If

        '---------------------------------------------------------------------------
        ' Tratamento da lista de área
        '---------------------------------------------------------------------------
        If VB6ArrayMethods.UBound6(vtCodArea, 1) > 0 Then
            ' The area filter applies only when vtCodArea holds entries; with P_EmpLotac "000"
            ' those codes are used under company "000", otherwise the selected lstArea items are
            ' used.
            If P_EmpLotac = "000" Then
                For iCont = 1 To VB6ArrayMethods.UBound6(vtCodArea, 1)
                    If iCont = 1 Then
                        sSqlTp = sSqlTp & " AND CAD_AREA_LOTACAO.CodEmpresa = '" & P_EmpLotac & "'"
                        sSqlTp = sSqlTp & " AND CAD_AREA_LOTACAO.CodLotacao = fihCodLotacao"
                        sSqlTp = sSqlTp & " AND (CAD_AREA_LOTACAO.CodArea = '" & vtCodArea(iCont) & "'"
                    Else
                        sSqlTp = sSqlTp & " OR CAD_AREA_LOTACAO.CodArea = '" & vtCodArea(iCont) & "'"
                    End If
                Next iCont
                sSqlTp = sSqlTp & ") "
            Else
                sFilSel = False
                For iCont = 0 To lstArea.ListCount - 1
                    If lstArea.Selected(iCont) Then
                        If Not sFilSel Then
                            sFilSel = True
                            sSqlTp = sSqlTp & " AND ("
                        Else
                            sSqlTp = sSqlTp & " OR "
                        End If
                        sSqlTp = sSqlTp & "(CAD_AREA_LOTACAO.CodEmpresa = '" & Trim(Mid(lstArea.List(iCont), 1, InStr(lstArea.List(iCont), "-") - 1)) & "'"
                        sSqlTp = sSqlTp & " AND CAD_AREA_LOTACAO.CodLotacao = fihCodLotacao"

                        ' The area code sits between the first "-" and the next one, e.g. "001 -
                        ' A10 - Vendas": iIniNome 7, next "-" at 11, iFimNome 9 then 3, so Mid
                        ' from 7 for 3 characters gives "A10".
                        iIniNome = InStr(lstArea.List(iCont), "-") + 2
                        iFimNome = InStr(iIniNome + 2, lstArea.List(iCont), "-") - 2
                        iFimNome = iFimNome - iIniNome + 1
                        sSqlTp = sSqlTp & " AND CAD_AREA_LOTACAO.CodArea = '" & Trim(Mid(lstArea.List(iCont), InStr(lstArea.List(iCont), "-") + 2, iFimNome)) & "')"
                    End If
                Next iCont
                If sFilSel Then
                    sSqlTp = sSqlTp & ") "
                    sFilSel = False
                End If
            End If
        End If

        '---------------------------------------------------------------------------
        ' Tratamento da lista de lotação
        '---------------------------------------------------------------------------
        If P_EmpLotac = "000" Then
            ' An IN list is added only for a partial selection; a count of 0, or one not below
            ' lstLotac.ListCount, adds no lotação filter.
            If VB6ArrayMethods.UBound6(vLotacao, 1) > 0 And VB6ArrayMethods.UBound6(vLotacao, 1) < lstLotac.ListCount Then
                For iCont = 1 To VB6ArrayMethods.UBound6(vLotacao, 1)
                    If iCont = 1 Then
                        sSqlTp = sSqlTp & " AND FICHAFINANC_HEADER.fihCodLotacao In ('" & vLotacao(iCont) & "'"
                    Else
                        sSqlTp = sSqlTp & ",'" & vLotacao(iCont) & "'"
                    End If
                Next iCont
                sSqlTp = sSqlTp & ")"
            End If
        Else
            sFilSel = False
            For iCont = 0 To lstLotac.ListCount - 1
                If lstLotac.Selected(iCont) Then
                    If Not sFilSel Then
                        sFilSel = True
                        sSqlTp = sSqlTp & " AND ("
                    Else
                        sSqlTp = sSqlTp & " OR "
                    End If
                    sSqlTp = sSqlTp & "(FICHAFINANC_HEADER.fihCodEmpresa = '" & Trim(Mid(lstLotac.List(iCont), 1, InStr(lstLotac.List(iCont), "-") - 1)) & "'"
                    ' The lotação code is read after the first "-" with length InStr+1 and
                    ' trimmed, e.g. "001-A12" gives "A12".
                    sSqlTp = sSqlTp & " AND FICHAFINANC_HEADER.fihCodLotacao = '" & Trim(Mid(lstLotac.List(iCont), InStr(lstLotac.List(iCont), "-") + 1, InStr(lstLotac.List(iCont), "-") + 1)) & "')"
                End If
            Next iCont
            If sFilSel Then
                sSqlTp = sSqlTp & ")"
                sFilSel = False
            End If
        End If

        '---------------------------------------------------------------------------
        ' Tratamento da lista de GPS
        '---------------------------------------------------------------------------
        sFilSel = False
        ' Each selected GPS item is matched on company and the numeric fihCodGRPS, using the same
        ' Val-after-dash parsing as the branches.
        For iCont = 0 To lstGPS.ListCount - 1
            If lstGPS.Selected(iCont) Then
                If Not sFilSel Then
                    sFilSel = True
                    sSqlTp = sSqlTp & " AND ("
                Else
                    sSqlTp = sSqlTp & " OR "
                End If
                sSqlTp = sSqlTp & "(FICHAFINANC_HEADER.fihCodEmpresa = '" & Trim(Mid(lstGPS.List(iCont), 1, InStr(lstGPS.List(iCont), "-") - 1)) & "'"
                sSqlTp = sSqlTp & " AND FICHAFINANC_HEADER.fihCodGRPS = " & Val(Mid(lstGPS.List(iCont), InStr(lstGPS.List(iCont), "-") + 1, InStr(lstGPS.List(iCont), "-") + 1)) & ")"
            End If
        Next iCont
        If sFilSel Then
            sSqlTp = sSqlTp & ")"
            sFilSel = False
        End If

        '---------------------------------------------------------------------------
        ' Tratamento da lista de sindicatos
        '---------------------------------------------------------------------------
        sFilSel = False
        ' Sindicato items are matched only on the code before the first "-", with no company pair.
        For iCont = 0 To lstSind.ListCount - 1
            If lstSind.Selected(iCont) Then
                If Not sFilSel Then
                    sFilSel = True
                    sSqlTp = sSqlTp & " AND ("
                Else
                    sSqlTp = sSqlTp & " OR "
                End If
                sSqlTp = sSqlTp & "FICHAFINANC_HEADER.fihCodSindicato = '" & Trim(Mid(lstSind.List(iCont), 1, InStr(lstSind.List(iCont), "-") - 1)) & "'"
            End If
        Next iCont
        If sFilSel Then
            sSqlTp = sSqlTp & ")"
            sFilSel = False
        End If

        '---------------------------------------------------------------------------
        ' Tratamento da lista de tipos de pessoas
        '---------------------------------------------------------------------------
        If VB6ArrayMethods.UBound6(vTpPess, 1) > 0 And VB6ArrayMethods.UBound6(vTpPess, 1) < lstTpPess.ListCount Then
            ' Like lotação, tipos de pessoa are filtered only when some but not all list entries
            ' appear in vTpPess.
            For iCont = 1 To VB6ArrayMethods.UBound6(vTpPess, 1)
                If iCont = 1 Then
                    sSqlTp = sSqlTp & " AND FICHAFINANC_HEADER.fihTipoPessoa In ('" & vTpPess(iCont) & "'"
                Else
                    sSqlTp = sSqlTp & ",'" & vTpPess(iCont) & "'"
                End If
            Next iCont
            sSqlTp = sSqlTp & ")"
        End If

        '----------------------------------------------------------------------------
        ' Tratamento da lista de causas de rescisão
        '----------------------------------------------------------------------------
        If VB6ArrayMethods.UBound6(vCauResc, 1) > 0 And VB6ArrayMethods.UBound6(vCauResc, 1) < lstCauResc.ListCount Then
            ' Rescission causes follow the same rule, here against lstCauResc.ListCount.
            For iCont = 1 To VB6ArrayMethods.UBound6(vCauResc, 1)
                If iCont = 1 Then
                    sSqlTp = sSqlTp & " AND SELECAO_RESCISAO.rscCausaRescisao In ('" & vCauResc(iCont) & "'"
                Else
                    sSqlTp = sSqlTp & ",'" & vCauResc(iCont) & "'"
                End If
            Next iCont
            sSqlTp = sSqlTp & ")"
        End If

        '----------------------------------------------------------------------------
        ' Informações sobre o período de afastamento
        '----------------------------------------------------------------------------
        sSqlTp = sSqlTp & " AND " & " pffDtRescisao BETWEEN " & oLib.CR_FormatData(datai, HSIS.BDClasse)
        ' The rescission date must lie between datai and dataf inclusive; both go through
        ' CR_FormatData for the database type in HSIS.BDClasse.
        sSqlTp = sSqlTp & " AND " & oLib.CR_FormatData(dataf, HSIS.BDClasse)

        '----------------------------------------------------------------------------
        ' Restrição por lotação
        '----------------------------------------------------------------------------
        sFil = False
        ' Every company in lstEmpresa is checked, selected or not; companies whose restriction
        ' text is non-empty are OR-ed inside one group, which is closed after the loop.
        For iCont = 0 To lstEmpresa.ListCount - 1
            sRestricao = CR_GetSqlAplRestricao(Trim(Mid(lstEmpresa.List(iCont), 1, InStr(lstEmpresa.List(iCont), "-") - 1)), "fihNroFilial", "fihCodLotacao", oSegMgr.CR_TipoRestricao(Trim(Mid(lstEmpresa.List(iCont), 1, InStr(lstEmpresa.List(iCont), "-") - 1))))
            If Trim(sRestricao) <> "" Then
                If Not sFil Then
                    sSqlTp = sSqlTp & " AND ((fihCodEmpresa = '" & Trim(Mid(lstEmpresa.List(iCont), 1, InStr(lstEmpresa.List(iCont), "-") - 1)) & "'" & sRestricao & ")"
                Else
                    sSqlTp = sSqlTp & " OR (fihCodEmpresa = '" & Trim(Mid(lstEmpresa.List(iCont), 1, InStr(lstEmpresa.List(iCont), "-") - 1)) & "'" & sRestricao & ")"
                End If
                sFil = True
            End If
        Next iCont
        If sFil Then
            sSqlTp = sSqlTp & ") "
        End If

        If Trim(txIdProc.Text) <> "" Then
            ' Single quotes in the selection id are doubled so the literal stays inside its
            ' quotes.
            sSqlTp = sSqlTp & " AND rscIdSelecao = '" & Replace(txIdProc.Text, "'", "''") & "'"
        End If
        sSqlCond = sSqlTp
        fMontaSqlCond = True

L0:
        Exit Function
L1:
        ' As in fConsistPrinc, a return of 5 resumes after the failing statement; any other value
        ' exits with False and sSqlCond left empty.
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "MontaSqlCond")
        If iRetorno = 5 Then
            Resume Next
        End If
        Resume L0
    End Function
End Class
