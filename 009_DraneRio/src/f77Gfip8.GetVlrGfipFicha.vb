' Reads and classifies payroll data for the GFIP/SEFIP form and keeps the form's selection
' controls consistent. fGetVlrGfipFicha sums one person's ledger amounts by subgroup for the
' competence in llCompetencia, restricted to the payrolls listed in the vt* arrays. It stores the
' sums in form-level fields and adds the family amount to the TtSalFam running total. Two helpers
' query SELECAO_RESCISAO for a person, and two map absence codes to flags. sBuscaFolhas validates
' the competence fields and fills grCot with the payrolls of one or two competences. The
' processing-mode checkboxes clear list selections and lock tabs through the deselect buttons'
' handlers.
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Class f77Gfip8
	Inherits VB6Form


    ''' <summary>
    ''' Returns 0 on success and -1 after an unrecovered error. It reads the current dsetrmo row, so
    ''' that recordset must already be positioned on the person being processed.
    ''' </summary>
    Private Function fGetVlrGfipFicha() As Short

        Dim Sql As String
        Dim rsTmp As ADODB.Recordset
        Dim VlrRubrica As Double
        Dim Inx As Short
        Dim Cont As Short

        On Error GoTo TrataErro

        Sql = ""

        ' Every per-person field is zeroed before the query, so subgroups with no ledger rows read
        ' as 0. VlrCompensado is not reset here and keeps accumulating across calls.
        SalFam = 0
        SalMat = 0
        SalMat13 = 0
        RemSem13 = 0
        Rem13 = 0
        BaseCalc13 = 0
        MultVinc = 0
        AvPrevio = 0
        AvPrevio13 = 0
        RemAfAcidSM = 0
        ' When BDClasse is 4, finValorMonetario is cast to double before the multiply and divide.
        ' Each amount is scaled by its grouping row's multiplier over divisor and then summed per
        ' subgroup.
        If HSIS.BDClasse = 4 Then
            Sql = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
        Else
            Sql = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
        End If
        Sql = Sql & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"

        Sql = Sql & " WHERE fihCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value

        Sql = Sql & " AND fihDataCompet=" & llCompetencia

        ' With unified processing off, only the form's company and the row's branch are read. With
        ' it on, the query takes every company/branch pair whose tbFilUni entry equals this row's
        ' branch.
        If chkProcUnif.Value = 0 Then
            Sql = Sql & " AND fihCodEmpresa='" & sCodEmp & "'"

            Sql = Sql & " AND fihNroFilial=" & dsetrmo.Fields("rmtNroFilial").Value
        Else

            ' monta empresas/filiais no processo

            Cont = 0

            For Inx = 1 To UBound6(tbEmp, 1)
                If tbFilUni(Inx) = dsetrmo.Fields("rmtNroFilial").Value Then
                    Cont = Cont + 1

                    ' The first match opens the OR group and later matches extend it. For example,
                    ' two matches give " AND ((fihCodEmpresa='A' AND fihNroFilial=1) OR
                    ' (fihCodEmpresa='B' AND fihNroFilial=2))". The ")" appended after the loop
                    ' closes the outer parenthesis.
                    If Cont = 1 Then
                        Sql = Sql & " AND ((fihCodEmpresa='" & tbEmp(Inx) & "'"
                        Sql = Sql & " AND fihNroFilial=" & tbFil(Inx) & ")"
                    Else
                        Sql = Sql & " OR (fihCodEmpresa='" & tbEmp(Inx) & "'"
                        Sql = Sql & " AND fihNroFilial=" & tbFil(Inx) & ")"
                    End If

                End If
            Next Inx

            Sql = Sql & ")"

        End If

        ' These six equalities join each detail row to its header on the full payroll key.
        Sql = Sql & " AND fihCodPessoa=finCodPessoa"
        Sql = Sql & " AND fihDataCompet=finDataCompet"
        Sql = Sql & " AND fihTipoFolha=finTipoFolha"
        Sql = Sql & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        Sql = Sql & " AND fihDtInicVigencia=finDtInicVigencia"
        Sql = Sql & " AND fihCaracFolha=finCaracFolha"
        Sql = Sql & " AND grrCodGrupo = 12"
        Sql = Sql & " AND grrCodigoRubrica = finCodigoRubrica"

        ' apresenta/calcula o resultado somente para as
        ' folhas definidas inicialmente (pagamentos)

        For Inx = 1 To UBound6(vtCodFolha, 1)

            ' Each selected payroll becomes one OR alternative. Entries whose vtTpFol is 2 match
            ' only on secondary type and characteristic. Other entries must also match the
            ' validity start and end dates. finCaracFolha and fihCaracFolha are interchangeable
            ' here because the join above sets them equal.
            If Inx = 1 Then

                If vtTpFol(Inx) <> 2 Then
                    Sql = Sql & " AND ((fihTipoFolhaSecund = '" & _
                        vtCodFolha(Inx) & "'" & " AND fihDtInicVigencia = " & _
                        oLib.CR_FormatData(vtDtInicVigencia(Inx), HSIS.BDClasse) & " AND fihDtFimVigencia = " & _
                        oLib.CR_FormatData(vtDtFimVigencia(Inx), HSIS.BDClasse) & " AND finCaracFolha = " & _
                        vtCaracFolha(Inx) & ")"
                Else
                    Sql = Sql & " AND ((fihTipoFolhaSecund = '" & _
                        vtCodFolha(Inx) & "'" & " AND fihCaracFolha = " & _
                        vtCaracFolha(Inx) & ")"
                End If

            Else
                If vtTpFol(Inx) <> 2 Then
                    Sql = Sql & " OR (fihTipoFolhaSecund = '" & _
                        vtCodFolha(Inx) & "'" & " AND fihDtInicVigencia = " & _
                        oLib.CR_FormatData(vtDtInicVigencia(Inx), HSIS.BDClasse) & " AND fihDtFimVigencia = " & _
                        oLib.CR_FormatData(vtDtFimVigencia(Inx), HSIS.BDClasse) & " AND finCaracFolha = " & _
                        vtCaracFolha(Inx) & ")"
                Else
                    Sql = Sql & " OR (fihTipoFolhaSecund = '" & _
                        vtCodFolha(Inx) & "'" & " AND fihCaracFolha = " & _
                        vtCaracFolha(Inx) & ")"
                End If
            End If

        Next

        ' Closes the OR group only when at least one payroll was listed. With an empty list, no
        ' payroll filter is added at all.
        If UBound6(vtCodFolha, 1) > 0 Then Sql = Sql & ")"

        Sql = Sql & " GROUP BY grrCodSubGrupo"
        Sql = Sql & " ORDER BY grrCodSubGrupo"

        ' GROUP BY yields at most one row per subgroup. Each row is assigned to a single field in
        ' the Select below.
        rsTmp = HSIS.BDConexao.Execute(Sql)

        Do While Not rsTmp.EOF

            VlrRubrica = oLib.CR_fFormataValor(rsTmp.Fields("Vlr").Value)

            ' Negative subgroup totals are clamped to zero before they are stored.
            If VlrRubrica < 0 Then VlrRubrica = 0

            ' Subgroups not listed in the cases are read but ignored. Case 22 adds to its total
            ' instead of replacing it.
            Select Case rsTmp.Fields("grrcodsubgrupo").Value

                Case 1

                    SalFam = VlrRubrica

                Case 2

                    SalMat13 = VlrRubrica

                Case 3

                    RemSem13 = VlrRubrica

                Case 4

                    Rem13 = VlrRubrica

                Case 5

                    BaseCalc13 = VlrRubrica

                Case 6

                    MultVinc = VlrRubrica

                Case 18

                    AvPrevio = VlrRubrica

                Case 19

                    AvPrevio13 = VlrRubrica

                Case 13

                    SalMat = VlrRubrica

                Case 14

                    RemAfAcidSM = VlrRubrica

                Case 22

                    VlrCompensado += VlrRubrica

            End Select

            rsTmp.MoveNext()

        Loop

        ' 4.2 alterado maio/1999
        ' Retira os Avisos Prévios da Remun13Sem
        RemSem13 = CDbl(Format6(RemSem13 - AvPrevio, "0.00", 0, 0))

        If RemSem13 < 0 Then RemSem13 = 0

        If RemSem13 >= Rem13 Then
            RemSem13 = RemSem13 - Rem13
        End If

        ' Retira os Avisos Prévios da Rem13
        Rem13 = Rem13 - AvPrevio13

        ' Example: Rem13 1500 and AvPrevio13 300 leave 1200. A negative result is clamped to 0.
        If Rem13 < 0 Then Rem13 = 0

        TtSalFam = TtSalFam + SalFam

        fGetVlrGfipFicha = 0

Function_Exit:

        ' The cleanup path is shared by success and error exits, so the recordset is closed only
        ' if it was ever assigned.
        If rsTmp Is Nothing = False Then
            rsTmp.Close()
        End If

        rsTmp = Nothing

        Exit Function

TrataErro:

        ' Retry re-executes the failing statement and Ignore continues with the next one. Any
        ' other answer returns -1 through the cleanup path.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GFIP")
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select

        fGetVlrGfipFicha = -1
        Resume Function_Exit

    End Function

    ''' <summary>
    ''' Only the first SELECAO_RESCISAO row for the person is examined. Mode 1 tests rscIdRecMesAnt
    ''' and any other mode tests rscComplementar. A flag equal to 1 returns 1, any other value
    ''' returns 0, a missing row returns -1, and an error returns -2.
    ''' </summary>
    Private Function fRecFgtsGrfp(ByVal pCodPessoa As Integer, ByVal pModo As Short) As Short
        ' ------------------------------------------------------------------------------------
        ' pModo: 1. Recolhim. FGTS Empresa no Arquivo GFIP/1.6 = Recol no mes ant pelo RDT?
        '        2. Recolhim. FGTS Global na Guia GFIP   /1.5 = E Resc. Complementar(Sim/Não)?
        ' ------------------------------------------------------------------------------------
        Dim Sql As String
        Dim rsTmp As ADODB.Recordset

        On Error GoTo TrataErro

        Sql = ""

        Sql = "SELECT * FROM SELECAO_RESCISAO WHERE rscCodPessoa" & "=" & pCodPessoa

        rsTmp = HSIS.BDConexao.Execute(Sql)

        If Not rsTmp.EOF Then
            '  Tem   Selecao Rescisao Para Os Colaboraores Selecionados
            If pModo = 1 Then '------------------------- Modo = Moderno ou Antigo
                If rsTmp.Fields("rscIdRecMesAnt").Value = 1 Then '-------------- Fica a critério
                    fRecFgtsGrfp = 1 '------------ Não recolher FGTS da Rescisão Eletr
                Else
                    fRecFgtsGrfp = 0 '-------------------------------- Recolhe FGTS
                End If
            Else
                If rsTmp.Fields("rscComplementar").Value = 1 Then
                    fRecFgtsGrfp = 1 '---------------------------------- Não recolher
                Else
                    fRecFgtsGrfp = 0 '-------------------------------- Recolhe FGTS

                End If
            End If
        Else
            '  Não Tem Selecao Rescisao Para Os Colaboraores Selecionados
            fRecFgtsGrfp = -1
        End If

Function_Exit:

        If rsTmp Is Nothing = False Then
            rsTmp.Close()
        End If

        rsTmp = Nothing

        Sql = ""

        Exit Function

TrataErro:
        ' Unlike fGetVlrGfipFicha, the dialog result is ignored here, so every error ends the
        ' function with -2.
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip")
        fRecFgtsGrfp = -2
        Resume Function_Exit

    End Function

    ''' <summary>
    ''' Returns 0 on the normal path, because the function value is never set there. pDataPagamento
    ''' is cleared first, so callers see "" when there is no selection row or the stored payment
    ''' date is null or not a valid date.
    ''' </summary>
    Private Function fBuscaPagResc(ByVal pCodPessoa As Integer, _
     ByRef pDataPagamento As String) As Short

        Dim Sql As String
        Dim rsTmp As ADODB.Recordset

        On Error GoTo TrataErro

        Sql = ""
        pDataPagamento = ""
        Sql = "SELECT * FROM SELECAO_RESCISAO WHERE rscCodPessoa" & "=" & pCodPessoa

        rsTmp = HSIS.BDConexao.Execute(Sql)

        If Not rsTmp.EOF Then '                          Tem   Selecao Rescisao Para Os Colaboraores Selecionados

            If (Not VB6VariantMethods.IsNull6(rsTmp.Fields("rscDataPagamento").Value)) _
                   AndAlso (VB6Methods.IsDate6(rsTmp.Fields("rscDataPagamento").Value)) Then '--------- Fica a critério

                ' Concatenating with "" turns the field value into its string form for the ByRef
                ' output.
                pDataPagamento = "" & rsTmp.Fields("rscDataPagamento").Value

            End If

        End If

Function_Exit:

        If rsTmp Is Nothing = False Then
            rsTmp.Close()
        End If

        rsTmp = Nothing

        Sql = ""

        Exit Function

TrataErro:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Data Pagamento Resc. Compl.")
        fBuscaPagResc = -1
        Resume Function_Exit

    End Function


    ''' <summary>
    ''' A pure mapping of an absence code to a category: 1 for "O1", "O2" or "R", 2 for "P1", "P2",
    ''' "X" or "Y", and 0 for anything else. "O3" returns 0 here but 1 in fVerifGrav.
    ''' </summary>
    Private Function fTpAfatDiasDesc(ByRef pCodAfast As String) As Short

        Dim CodAfast As String

        CodAfast = pCodAfast

        Select Case CodAfast
            Case "O1", "O2", "R" ' Retorno de Afastamento Maior de 15 Dias
                ' e não Concomitante com outro Afastamento
                ' Base Calculo Desta Folha ou Próximas, devem subtrair 15 dias
                ' de Afastamento
                fTpAfatDiasDesc = 1
            Case "P1", "P2", "X", "Y"
                ' Tenta Achar Dia Trab Pago Concomitante com Aposent Invalidez
                fTpAfatDiasDesc = 2
            Case Else
                fTpAfatDiasDesc = 0
        End Select

    End Function

    ''' <summary>
    ''' Returns 1 for the Q-series codes and for "O1", "O2", "O3" or "R", and 0 otherwise. The
    ''' comparison is exact, so lowercase or padded codes fall to 0.
    ''' </summary>
    Private Function fVerifGrav(ByVal pCodAfast As String) As Short


        Dim CodAfast As String

        CodAfast = pCodAfast

        Select Case CodAfast
            Case "Q1", "Q2", "Q3", "Q4", "Q5", "Q6" ' Gravidez e Adoção
                fVerifGrav = 1
            Case "O1", "O2", "O3", "R" ' Retorno de Afastamento Maior de 15 Dias
                ' e não Concomitante com outro Afastamento
                ' Base Calculo Desta Folha ou Próximas, devem subtrair 15 dias
                ' de licença maternidade
                fVerifGrav = 1
            Case Else
                fVerifGrav = 0
        End Select

    End Function

    ''' <summary>
    ''' The colaborator list is rebuilt whenever the include-termination box changes, so its
    ''' contents follow that box's state.
    ''' </summary>
    Private Sub chkInclResc_Click() Handles chkInclResc.Click

        sCarregaColab(lstColab)

    End Sub

    ''' <summary>
    ''' Unified and global processing are checked against each other. Turning either one on clears
    ''' the branch, allocation and colaborator selections and disables tabs 4, 6 and 7. Turning it
    ''' off re-enables those tabs but does not restore the cleared selections.
    ''' </summary>
    Private Sub chkProcUnif_Click() Handles chkProcUnif.Click

        If chkProcUnif.Value = 1 Then

            If chkGlobal.Value = 1 Then

                oErr.CR_Msg(561, 16, "Crítica")

                chkProcUnif.Value = 0

            End If

            Call cmdDesmFilTodos_Click()
            Call cmdDesmLotacTodos_Click()

            SSTab1.TabEnabled(6) = False
            SSTab1.TabEnabled(7) = False

            Call cmdDesColTodos_Click()

            SSTab1.TabEnabled(4) = False

        Else

            ' reabilita pasta de lotações

            SSTab1.TabEnabled(6) = True
            SSTab1.TabEnabled(7) = True

            SSTab1.TabEnabled(4) = True


        End If


    End Sub

    ''' <summary>
    ''' Mirrors chkProcUnif_Click with the roles of the two checkboxes swapped.
    ''' </summary>
    Private Sub chkGlobal_Click() Handles chkGlobal.Click

        If chkGlobal.Value = 1 Then

            If chkProcUnif.Value = 1 Then

                oErr.CR_Msg(561, 16, "Crítica")

                chkGlobal.Value = 0

            End If

            Call cmdDesmFilTodos_Click()
            Call cmdDesmLotacTodos_Click()

            SSTab1.TabEnabled(6) = False
            SSTab1.TabEnabled(7) = False

            Call cmdDesColTodos_Click()

            SSTab1.TabEnabled(4) = False

        Else

            ' reabilita pasta de lotações

            SSTab1.TabEnabled(6) = True
            SSTab1.TabEnabled(7) = True

            SSTab1.TabEnabled(4) = True


        End If


    End Sub

Private Sub chkRec13Sal_Click() Handles chkRec13Sal.Click

    ' Checking the box disables the 13th-salary competence field. Unchecking it re-enables the
    ' field only when the main competence month is "12"; otherwise its enabled state is left
    ' unchanged.
    If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then
        txeCompet13.Enabled = False
    Else
        If Strings.Right(txeCompet.ClipText, 2) = "12" Then
            txeCompet13.Enabled = True
        End If
    End If

End Sub

    ''' <summary>
    ''' Fills grCot with the payrolls of the main competence and, when the 13th-salary competence is
    ''' filled, of that competence too. It then sets fFolhasCarregadas and FolhaAberta for later
    ''' use.
    ''' </summary>
    Private Sub sBuscaFolhas()

        Dim lRet As Short
        Dim Cont As Short
        Dim Pilha As New System.Collections.Generic.Stack(Of Integer)

        Dim Tipo_Folha As Short

        On Error GoTo Trata_Erro

        Dim oFol As New o77ParametroCalculo

        FolhaAberta = False

        If Trim(txeCompet.Text) = "" Then
            lRet = oErr.CR_Msg(130, 16, "Crítica")
            SSTab1.Tab = 0
            txeCompet.SetFocus()
            Exit Sub
        Else
            ' The first four characters must be a year from 1900 to 9999. The last two are
            ' compared as text against "01" to "12", which works because they are always two
            ' digits.
            If (Val(Strings.Left(txeCompet.ClipText, 4)) < 1900) Or (Val(Strings.Left(txeCompet.ClipText, 4)) > 9999) Then
                lRet = oErr.CR_Msg(130, 16, "Crítica")
                txeCompet.SetFocus()
                Exit Sub
            Else
                If Strings.Right(txeCompet.ClipText, 2) < "01" Or Strings.Right(txeCompet.ClipText, 2) > "12" Then
                    lRet = oErr.CR_Msg(21, 16, "Crítica")
                    txeCompet.SetFocus()
                    Exit Sub
                End If
            End If
        End If

        ' The 13th competence is optional, but when present it passes the same checks and must
        ' differ from the main competence.
        If Trim(txeCompet13.ClipText) <> "" Then
            If (Val(Strings.Left(txeCompet13.ClipText, 4)) < 1900) Or (Val(Strings.Left(txeCompet13.ClipText, 4)) > 9999) Then
                lRet = oErr.CR_Msg(130, 16, "Crítica")
                txeCompet13.SetFocus()
                Exit Sub
            Else
                If Strings.Right(txeCompet13.ClipText, 2) < "01" Or Strings.Right(txeCompet13.ClipText, 2) > "12" Then
                    lRet = oErr.CR_Msg(21, 16, "Crítica")
                    txeCompet13.SetFocus()
                    Exit Sub
                Else
                    If txeCompet.ClipText = txeCompet13.ClipText Then
                        lRet = oErr.CR_Msg(535, 16, "Crítica")
                        txeCompet13.SetFocus()
                        Exit Sub
                    End If
                End If
            End If
        End If

        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        grCot.Clear()
        sMontaCabec()
        oFol.BD = HSIS.BDConexao
        oFol.CodEmpresa = sCodEmp
        oFol.DataCompetencia = txeCompet.ClipText
        oFol.ValidFolha = 0
        oFol.MontaSet()
        ' Cont is the next grid row to write; row 0 holds the header. If Cont is still 1 at
        ' Retorno2, no payroll was found for either competence.
        Cont = 1

        ' CarregaGrid works as a local subroutine. The number pushed tells it which label to jump
        ' back to, 1 for Retorno1 and 2 for Retorno2.
        Pilha.Push(1)
        GoTo CarregaGrid
Retorno1:
        If Trim(txeCompet13.Text) <> "" Then
            oFol.CodEmpresa = sCodEmp
            ' The second load uses llCompetencia13 rather than the text box value, so that
            ' variable must already hold the 13th competence.
            oFol.DataCompetencia = llCompetencia13
            oFol.ValidFolha = 0
            oFol.MontaSet()
            Pilha.Push(2)
            GoTo CarregaGrid
        End If
Retorno2:
        If Cont = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
            fFolhasCarregadas = False

        Else
            fFolhasCarregadas = True
        End If
        grCot.Enabled = True

Exit_Sub:
        oFol = Nothing
        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:

        lRet = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")

        Select Case lRet
            Case vbIgnore
                Resume Next
            Case Else
                Resume Exit_Sub
        End Select

CarregaGrid:
        With oFol
            ' The loop walks oFol's result set until Retorno is nonzero, writing one grid row per
            ' payroll. Columns 2 to 4 are left blank.
            Do While .Retorno = 0

                grCot.Row = Cont
                grCot.Col = 0
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                grCot.Text = Format6(.CodFolha, "0#\.0#", 0, 0)
                grCot.Col = 1
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                grCot.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, .CodFolha)
                Tipo_Folha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)
                grCot.Col = 2
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                grCot.Text = ""
                grCot.Col = 3
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                grCot.Text = ""
                grCot.Col = 4
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                grCot.Text = ""
                grCot.Col = 5
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                grCot.Text = Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)
                grCot.Col = 6
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                grCot.Text = Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)
                grCot.Col = 7
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                grCot.Text = CR_fCaracFolhaLit(.CaracFolha, Tipo_Folha)

                ' For payrolls whose process check is not 2, a Reserva that does not start with
                ' "1" sets FolhaAberta to True. Because the flag is reset only at the start of the
                ' Sub, it stays True across both competences.
                If oModObj.CR_f77GetFolhaProcesso(1, "000", .CodFolha) <> 2 Then

                    If Strings.Left(.Reserva, 1) = "1" Then
                        If Not FolhaAberta Then
                            FolhaAberta = False
                        End If
                    Else
                        FolhaAberta = True
                    End If
                End If
                Cont = Cont + 1

                ' Adds a row once Cont passes the last one, so the next payroll always has a row.
                ' For example, with Rows 2 the first write makes Cont 2 and Rows becomes 3.
                If Cont > grCot.Rows - 1 Then grCot.Rows = Cont + 1

                .LeProximo()

            Loop
        End With
        ' An empty stack means CarregaGrid was reached without a return target, so an error is
        ' raised into Trata_Erro.
        If Pilha.Count = 0 Then
            Err.Raise(3)
        End If
        Select Case Pilha.Pop()
            Case 1
                GoTo Retorno1
            Case 2
                GoTo Retorno2
        End Select

    End Sub

    ''' <summary>
    ''' Each of these handlers clears every selection in its list from index 0 to ListCount-1. An
    ''' empty list loops zero times. The checkbox handlers call three of them directly.
    ''' </summary>
    Private Sub cmdDesColTodos_Click() Handles cmdDesColTodos.Click


        Dim nctdSelecao As Short
        For nctdSelecao = 0 To lstColab.ListCount - 1
            lstColab.Selected(nctdSelecao) = False
        Next nctdSelecao

    End Sub

    Private Sub cmdDesmFilTodos_Click() Handles cmdDesmFilTodos.Click


        Dim nctdSelecao As Short
        For nctdSelecao = 0 To lstFilial.ListCount - 1
            lstFilial.Selected(nctdSelecao) = False
        Next nctdSelecao

    End Sub

    Private Sub cmdDesmLotacTodos_Click() Handles cmdDesmLotacTodos.Click


        Dim nctdSelecao As Short
        For nctdSelecao = 0 To lstLotac.ListCount - 1
            lstLotac.Selected(nctdSelecao) = False
        Next nctdSelecao

    End Sub

    ''' <summary>
    ''' Clears the GRPS list the same way. Neither processing-mode checkbox calls this handler.
    ''' </summary>
    Private Sub cmdDesmGRPSTodos_Click() Handles cmdDesmGRPSTodos.Click


        Dim nctdSelecao As Short
        For nctdSelecao = 0 To LstGRPS.ListCount - 1
            LstGRPS.Selected(nctdSelecao) = False
        Next nctdSelecao

    End Sub

End Class
