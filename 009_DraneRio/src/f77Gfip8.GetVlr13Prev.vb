' Builds and runs aggregate SQL queries over the payroll ledger tables to get an employee's
' 13th-salary contribution bases, writes the header row of the grCot grid, and assembles and saves
' a fixed-width type-10 record. Both query functions build their filter the same way. They take
' the current employee from dsetrmo and the company and branch scope from chkProcUnif, sCodEmp and
' the tbEmp/tbFil/tbFilUni arrays. They take the payroll list from per-payroll arrays filled
' elsewhere, and each stores its sum in a form-level field that it resets first. fGeraReg10T reads
' the totals TtSalFam and TtSalMat and the Reg10 structure, joins Reg10 into one text and hands it
' to oSefip in two parts. Errors go to oErr.CR_TrataErros, whose return code decides whether to
' retry, skip or fail.
Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Sums the employee's 13th-salary social-security base (group 12, subgroup 5) into
    ''' Rem13ObteLor. Returns 0 on success or when there is nothing to sum, and -1 on an unrecovered
    ''' error. dsetrmo must be positioned on the current employee.
    ''' </summary>
    Function fGetVlr13Prev() As Short

        Dim dsetTmp As ADODB.Recordset
        Dim sSql As String

        Dim sFiltro As String

        Dim k As Short
        Dim i As Short
        Dim j As Short

        Dim ValorVantagem As Double

        On Error GoTo TrataErro

        sSql = ""
        sFiltro = ""

        ' The result is reset before any early exit, so a value left from the previous employee
        ' never survives when no payroll is set up or the query returns no row.
        Rem13ObteLor = 0

        ' Only the last slot of vtCodFolha13 is tested. If its code is empty, the function returns
        ' 0 and the base stays 0.
        If vtCodFolha13(UBound(vtCodFolha13)) = "" Then
            fGetVlr13Prev = 0
            Exit Function
        End If

        ' BDClasse 4 casts the amount to double before scaling, and other classes scale the column
        ' directly. Each rubric amount is multiplied by grrFatorMultipl and divided by
        ' grrFatorDivisao: 1000 with factors 1 and 1 adds 1000, and with -1 and 1 it subtracts
        ' 1000.
        If HSIS.BDClasse = 4 Then
            sSql = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
        Else
            sSql = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
        End If

        sSql = sSql & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"

        ' The person code and the competence are concatenated without quotes, so they go into the
        ' SQL as numeric literals.
        sFiltro = sFiltro & " WHERE fihCodPessoa=" & dsetrmo!rmtCodPessoa

        sFiltro = sFiltro & " AND fihDataCompet=" & vtCompetFolha13(1)

        ' When unified processing is off, the query is limited to sCodEmp and the employee's
        ' branch. Otherwise it ORs together one (company, branch) pair for each table entry whose
        ' tbFilUni equals the employee's branch. j counts matches so that the first pair opens
        ' with "AND ((" and later ones with "OR (". For example, two matches give AND ((emp A AND
        ' fil 1) OR (emp B AND fil 2)).
        If chkProcUnif.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            sFiltro = sFiltro & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
            sFiltro = sFiltro & " AND fihNroFilial=" & dsetrmo!rmtNroFilial
        Else
            j = 0
            For i = 1 To UBound(tbEmp)
                If tbFilUni(i) = dsetrmo!rmtNroFilial Then
                    j = j + 1
                    If j = 1 Then
                        sFiltro = sFiltro & " AND ((fihCodEmpresa='" & Replace(tbEmp(i), "'", "''") & "'"
                        sFiltro = sFiltro & " AND fihNroFilial=" & tbFil(i) & ")"
                    Else
                        sFiltro = sFiltro & " OR (fihCodEmpresa='" & Replace(tbEmp(i), "'", "''") & "'"
                        sFiltro = sFiltro & " AND fihNroFilial=" & tbFil(i) & ")"
                    End If
                End If
            Next
            ' Closes the outer group that the first matching pair opened.
            sFiltro = sFiltro & ")"
        End If

        ' These six equalities join each header row to its detail rows on the full header key.
        sFiltro = sFiltro & " AND fihCodPessoa=finCodPessoa"
        sFiltro = sFiltro & " AND fihDataCompet=finDataCompet"
        sFiltro = sFiltro & " AND fihTipoFolha=finTipoFolha"
        sFiltro = sFiltro & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        sFiltro = sFiltro & " AND fihDtInicVigencia=finDtInicVigencia"
        sFiltro = sFiltro & " AND fihCaracFolha=finCaracFolha"

        sFiltro = sFiltro & " AND grrCodGrupo = 12"
        sFiltro = sFiltro & " AND grrCodSubGrupo = 5"
        ' The rubric grouping is joined on the rubric code. Because group and subgroup are fixed,
        ' the grouped result has at most one row.
        sFiltro = sFiltro & " AND grrCodigoRubrica = finCodigoRubrica"

        ' Each configured payroll adds one alternative to the filter. Payrolls whose type is not 2
        ' must also match the validity start and end dates, formatted for the database class by
        ' CR_FormatData, and the characteristic. Type 2 matches only the secondary payroll type
        ' and the characteristic.
        For k = 1 To UBound(vtCodFolha13)
            If k = 1 Then
                If vtTpFol13(k) <> 2 Then
                    sFiltro = sFiltro & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha13(k), "'", "''") & "'"
                    sFiltro = sFiltro & " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia13(k), HSIS.BDClasse)
                    sFiltro = sFiltro & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia13(k), HSIS.BDClasse)
                    sFiltro = sFiltro & " AND finCaracFolha = " & vtCaracFolha13(k) & ")"
                Else
                    sFiltro = sFiltro & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha13(k), "'", "''") & "'"
                    sFiltro = sFiltro & " AND fihCaracFolha = " & vtCaracFolha13(k) & ")"
                End If
            Else
                If vtTpFol13(k) <> 2 Then
                    sFiltro = sFiltro & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha13(k), "'", "''") & "'"
                    sFiltro = sFiltro & " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia13(k), HSIS.BDClasse)
                    sFiltro = sFiltro & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia13(k), HSIS.BDClasse)
                    sFiltro = sFiltro & " AND finCaracFolha = " & vtCaracFolha13(k) & ")"
                Else
                    sFiltro = sFiltro & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha13(k), "'", "''") & "'"
                    sFiltro = sFiltro & " AND fihCaracFolha = " & vtCaracFolha13(k) & ")"
                End If
            End If
        Next k

        ' Closes the group opened when k was 1, which happens only when the array has slots beyond
        ' index 0.
        If UBound(vtCodFolha13) > 0 Then
            sFiltro = sFiltro & ")"
        End If

        sSql = sSql & sFiltro

        sSql = sSql & " GROUP BY grrCodSubGrupo"
        sSql = sSql & " ORDER BY grrCodSubGrupo"

        dsetTmp = HSIS.BDConexao.Execute(sSql)

        ValorVantagem = 0

        Do While Not dsetTmp.EOF

            ' A negative sum is clamped to 0. With the subgroup fixed at 5 in the filter, only
            ' case 5 can match.
            ValorVantagem = oLib.CR_fFormataValor(dsetTmp!Vlr)
            If ValorVantagem < 0 Then ValorVantagem = 0

            Select Case dsetTmp!grrCodSubGrupo
                Case 5 'prev social
                    Rem13ObteLor = ValorVantagem
            End Select

            dsetTmp.MoveNext()
        Loop

        ' Success falls through into TrataErro with Err.Number 0, so the same code closes the
        ' recordset.
        fGetVlr13Prev = 0

' On the normal path the recordset is closed here. On error, CR_TrataErros returning 4 retries the
' failing statement and 5 continues after it. Any other code sets -1, and Resume TrataErro clears
' Err and re-enters this label, so the second pass closes the recordset and leaves.
TrataErro:
        If Err.Number <= 0 AndAlso Not dsetTmp Is Nothing Then
            If dsetTmp.State = ADODB.ObjectStateEnum.adStateOpen Then
                dsetTmp.Close()
            End If
            dsetTmp = Nothing
        End If

        If Err.Number > 0 Then
            i = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca GFIP")
            If i = 4 Then Resume
            If i = 5 Then Resume Next
            fGetVlr13Prev = -1
            Resume TrataErro
        End If

    End Function

    ''' <summary>
    ''' Sums the complementary 13th-salary base (group 12, subgroup 15) into BaseCalc13Cpl using the
    ''' vtCodFolhaCp13 family of arrays. It mirrors fGetVlr13Prev: it returns 0 on success or when
    ''' nothing is configured, returns -1 on an unrecovered error, and needs dsetrmo positioned on
    ''' the employee.
    ''' </summary>
    Function fGetVlrCompl13() As Short

        Dim dsetTmp As ADODB.Recordset
        Dim sSql As String

        Dim sFiltro As String

        Dim k As Short
        Dim i As Short
        Dim j As Short

        Dim ValorVantagem As Double

        On Error GoTo TrataErro

        sSql = ""
        sFiltro = ""

        ' Reset first for the same reason as Rem13ObteLor: early exits and empty results must
        ' leave 0.
        BaseCalc13Cpl = 0

        If vtCodFolhaCp13(UBound(vtCodFolhaCp13)) = "" Then
            fGetVlrCompl13 = 0
            Exit Function
        End If

        If HSIS.BDClasse = 4 Then
            sSql = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
        Else
            sSql = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
        End If

        sSql = sSql & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"

        sFiltro = sFiltro & " WHERE fihCodPessoa=" & dsetrmo!rmtCodPessoa

        sFiltro = sFiltro & " AND fihDataCompet=" & vtCompetFolhaCp13(1)

        ' The company and branch scope is built exactly as in fGetVlr13Prev, with the first match
        ' opening the group and the closing parenthesis added after the loop.
        If chkProcUnif.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            sFiltro = sFiltro & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
            sFiltro = sFiltro & " AND fihNroFilial=" & dsetrmo!rmtNroFilial
        Else
            j = 0
            For i = 1 To UBound(tbEmp)
                If tbFilUni(i) = dsetrmo!rmtNroFilial Then
                    j = j + 1
                    If j = 1 Then
                        sFiltro = sFiltro & " AND ((fihCodEmpresa='" & Replace(tbEmp(i), "'", "''") & "'"
                        sFiltro = sFiltro & " AND fihNroFilial=" & tbFil(i) & ")"
                    Else
                        sFiltro = sFiltro & " OR (fihCodEmpresa='" & Replace(tbEmp(i), "'", "''") & "'"
                        sFiltro = sFiltro & " AND fihNroFilial=" & tbFil(i) & ")"
                    End If
                End If
            Next
            sFiltro = sFiltro & ")"
        End If

        sFiltro = sFiltro & " AND fihCodPessoa=finCodPessoa"
        sFiltro = sFiltro & " AND fihDataCompet=finDataCompet"
        sFiltro = sFiltro & " AND fihTipoFolha=finTipoFolha"
        sFiltro = sFiltro & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        sFiltro = sFiltro & " AND fihDtInicVigencia=finDtInicVigencia"
        sFiltro = sFiltro & " AND fihCaracFolha=finCaracFolha"

        sFiltro = sFiltro & " AND grrCodGrupo = 12"
        sFiltro = sFiltro & " AND grrCodSubGrupo = 15"
        sFiltro = sFiltro & " AND grrCodigoRubrica = finCodigoRubrica"

        ' Same alternatives as the 13th-salary query, but each clause is built in a single
        ' statement. Type-2 payrolls skip the validity dates.
        For k = 1 To UBound(vtCodFolhaCp13)
            If k = 1 Then
                If vtTpFolCp13(k) <> 2 Then
                    sFiltro = sFiltro & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(k), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigenciaCp13(k), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigenciaCp13(k), HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolhaCp13(k) & ")"
                Else
                    sFiltro = sFiltro & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(k), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolhaCp13(k) & ")"
                End If
            Else
                If vtTpFolCp13(k) <> 2 Then
                    sFiltro = sFiltro & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(k), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigenciaCp13(k), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigenciaCp13(k), HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolhaCp13(k) & ")"
                Else
                    sFiltro = sFiltro & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(k), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolhaCp13(k) & ")"
                End If
            End If
        Next k

        If UBound(vtCodFolhaCp13) > 0 Then
            sFiltro = sFiltro & ")"
        End If

        sSql = sSql & sFiltro

        sSql = sSql & " GROUP BY grrCodSubGrupo"
        sSql = sSql & " ORDER BY grrCodSubGrupo"

        dsetTmp = HSIS.BDConexao.Execute(sSql)

        ValorVantagem = 0

        Do While Not dsetTmp.EOF

            ValorVantagem = oLib.CR_fFormataValor(dsetTmp!Vlr)
            ' Negative sums become 0. Only subgroup 15 can come back because of the filter.
            If ValorVantagem < 0 Then ValorVantagem = 0

            Select Case dsetTmp!grrCodSubGrupo
                Case 15 '13 complementar
                    BaseCalc13Cpl = ValorVantagem
            End Select

            dsetTmp.MoveNext()
        Loop

        fGetVlrCompl13 = 0

' Same cleanup and retry, skip or fail flow as in fGetVlr13Prev, with -1 returned on failure.
TrataErro:
        If Err.Number <= 0 AndAlso Not dsetTmp Is Nothing Then
            If dsetTmp.State = ADODB.ObjectStateEnum.adStateOpen Then
                dsetTmp.Close()
            End If
            dsetTmp = Nothing
        End If

        If Err.Number > 0 Then
            i = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca GFIP")
            If i = 4 Then Resume
            If i = 5 Then Resume Next
            fGetVlrCompl13 = -1
            Resume TrataErro
        End If

    End Function

    ''' <summary>
    ''' Writes the eight column captions into row 0 of grCot. Setting Row and Col selects the cell
    ''' that CellAlignment and Text act on, so the order of those two calls within a column makes no
    ''' difference.
    ''' </summary>
    Private Sub sMontaCabec()

        grCot.Row = 0

        grCot.Col = 0
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Folha"

        grCot.Col = 1
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Denominação"

        grCot.Col = 2
        grCot.Text = "GFIP"
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

        grCot.Col = 3
        grCot.Text = "13.Salário"
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

        grCot.Col = 4
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Cpl.13.Sal."

        grCot.Col = 5
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Inic. Vig."

        grCot.Col = 6
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Fim Vig."

        grCot.Col = 7
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Carac."

    End Sub

    ''' <summary>
    ''' Returns 0 on success or the code from CR_TrataErros on failure. When GrTp1012 is false it
    ''' exits at once with the default 0 and writes nothing.
    ''' </summary>
    Private Function fGeraReg10T() As Short

        On Error GoTo TrataErro

        If Not GrTp1012 Then
            Exit Function
        End If

        ' The family-allowance total is written only when the 13th-salary box is unchecked and
        ' txCodRec is not one of the listed codes; otherwise the field keeps its earlier content.
        ' Taking 13 left characters and 2 right characters drops the separator: 1234.5 formats as
        ' 0000000001234.50 and becomes 000000000123450.
        If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then

            Select Case txCodRec.Text
                Case "145", "307", "327", "345", "350", "640", "660"
                Case Else
                    Reg10.sfp10SalFam = Strings.Left(VBLibrary.VB6Methods.Format6(TtSalFam, "0000000000000.00", 0, 0), 13) & Strings.Right(VBLibrary.VB6Methods.Format6(TtSalFam, "0000000000000.00", 0, 0), 2)
            End Select

        End If

        ' The maternity total follows the same rule and 15-digit format but has its own exclusion
        ' list.
        If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then

            Select Case txCodRec.Text
                Case "130", "135", "145", "211", "307", "317", "327", "337", "345", "640", "650", "660"
                Case Else
                    Reg10.sfp10SalMater = Strings.Left(VBLibrary.VB6Methods.Format6(TtSalMat, "0000000000000.00", 0, 0), 13) & Strings.Right(VBLibrary.VB6Methods.Format6(TtSalMat, "0000000000000.00", 0, 0), 2)
            End Select

        End If

        ' Reg10 is passed to sAjustaRegFixo before its fields are joined. The join below follows
        ' the record layout, so reordering it moves fields in the output.
        sAjustaRegFixo(Reg10)
        Reg10Tx = Reg10.sfp10TpReg & Reg10.sfp10TpInscr & Reg10.sfp10NrInscr
        Reg10Tx = Reg10Tx & Reg10.sfp10Fill1 & Reg10.sfp10NoEmp & Reg10.sfp10Lograd
        Reg10Tx = Reg10Tx & Reg10.sfp10Bairro & Reg10.sfp10CdCep & Reg10.sfp10Cidade
        Reg10Tx = Reg10Tx & Reg10.sfp10UF & Reg10.sfp10Telef & Reg10.sfp10IdAltEnder
        Reg10Tx = Reg10Tx & Reg10.sfp10AtvEc & Reg10.sfp10IdAltAtvEc & Reg10.sfp10AliqSAT
        Reg10Tx = Reg10Tx & Reg10.sfp10CdCen & Reg10.sfp10Simples
        Reg10Tx = Reg10Tx & Reg10.sfp10FPAS & Reg10.sfp10Terc
        Reg10Tx = Reg10Tx & Reg10.sfp10CodGPS & Reg10.sfp10IsencaoFilantr
        Reg10Tx = Reg10Tx & Reg10.sfp10SalFam & Reg10.sfp10SalMater
        Reg10Tx = Reg10Tx & Reg10.sfp10ContrDesc & Reg10.sfp10IdVlrNP & Reg10.sfp10VlrDevPrev
        Reg10Tx = Reg10Tx & Reg10.sfp10Banco & Reg10.sfp10Agencia & Reg10.sfp10CtaCorrente
        Reg10Tx = Reg10Tx & Reg10.sfp10Fill2 & Reg10.sfp10Fill3 & Reg10.sfp10FinalLin

        ' Worker and contractor fields are zero-filled for this company-level record. Inscr is
        ' left-padded to 14 digits, so "123" becomes 00000000000123.
        With oSefip

            .CodEmpresa = sCodEmp

            .TpEmp = CShort(Reg10.sfp10TpInscr)
            .Inscr = Strings.Right("00000000000000" & inscr_empr, 14)

            .TpTom = 0

            .InscrTom = VBLibrary.VB6Methods.String6(14, "0")

            .AgrupReg = 0
            .PisPasep = VBLibrary.VB6Methods.String6(11, "0")

            .Admissao = VBLibrary.VB6Methods.String6(10, "0")

            .CategTrab = "00"

            .TpReg = "10"
            .NrReg = "0"

            ' The record text is split into characters 1 to 250 and 251 to 360. Anything past 360
            ' is not stored.
            .Parte1 = Strings.Left(Reg10Tx, 250)
            .Parte2 = Mid(Reg10Tx, 251, 110)

            .Salva()

            ' When Retorno is set after Salva, the value from CR_TrataErros becomes the function
            ' result.
            If .Retorno Then
                fGeraReg10T = oErr.CR_TrataErros(Err.Number, Err.Description, False, "Sefip-Reg10T" & " - Inscr: " & inscr_empr)
                Exit Function
            End If

        End With

        fGeraReg10T = 0

        Exit Function

TrataErro:

        ' Any runtime error ends here with no retry, and the handler's code is returned.
        fGeraReg10T = oErr.CR_TrataErros(Err.Number, Err.Description, False, "Sefip-Reg10T" & " - Inscr: " & inscr_empr)

        Exit Function

    End Function

End Class
