' Builds the GFIP figures for one worker and handles parts of a SEFIP generation form.
' fGetVlrGfipFicha sums allocated payroll amounts by subgroup into shared fields, using the
' current dsetrmo row, llCompetencia, sCodEmp and the
' vtCodFolha/vtTpFol/vtDtInicVigencia/vtDtFimVigencia/vtCaracFolha arrays. The two rescission
' helpers read SELECAO_RESCISAO, and two classifiers map absence codes to small integer
' categories. sBuscaFolhas validates the competence fields and fills grCot with the payroll sheets
' of one or two competences. It uses a stack of return labels so both passes share one loop. The
' click handlers toggle tabs, clear list selections or wipe REMAG_LOG.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary

Partial Friend Class f77Gfip8Rateio
	Inherits VB6Form

    ''' <summary>
    ''' Tabs 4, 6 and 7 of this control are enabled or disabled by chkGlobal_Click.
    ''' </summary>
    Public WithEvents SSTab1 As VB6SSTab
    Public WithEvents chkGlobal As VB6CheckBox

    ''' <summary>
    ''' Returns 0 on success and -1 when the error handler gives up. The subgroup fields are reset
    ''' first so a subgroup with no rows reads as 0. VlrCompensado and TtSalFam are only added to,
    ''' so totals build up across calls.
    ''' </summary>
    Private Function fGetVlrGfipFicha() As Short

        Dim sSql As String = ""

        On Error GoTo TrataErro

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


        ' With method 1 the amounts of every lotação whose REMAG_TRAB_LOTAC row carries the
        ' worker's rmtInscrTom are summed. Otherwise only the single lotação rmtCodGrps is used.
        If iMetodoRateio = 1 Then

            ' When BDClasse is 4 the monetary value is cast to double inside the SQL before the
            ' factor is applied. The other branch multiplies the column as stored.
            If HSIS.BDClasse = 4 Then
                sSql = "SELECT grrCodSubGrupo, sum(Cast(rtlValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
            Else
                sSql = "SELECT grrCodSubGrupo, sum(rtlValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
            End If
            ' Text values have single quotes doubled. Numeric fields from dsetrmo are concatenated
            ' as they are. GRUPAMENTO_RUBRICA is only joined by the condition added after this
            ' branch.
            sSql = sSql & " FROM RATEIO_LOTAC,GRUPAMENTO_RUBRICA, REMAG_TRAB_LOTAC" & _
                           " WHERE RATEIO_LOTAC.rtlCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value & _
                           " AND RATEIO_LOTAC.rtlDataCompet=" & llCompetencia & _
                           " AND RATEIO_LOTAC.rtlCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'" & _
                           " AND RATEIO_LOTAC.rtlNroFilial=" & dsetrmo.Fields("rmtNroFilial").Value & _
                           " AND RATEIO_LOTAC.rtlCodEmpresa = REMAG_TRAB_LOTAC.rtlCodEmpresa" & _
                           " AND RATEIO_LOTAC.rtlCodPessoa = REMAG_TRAB_LOTAC.rtlCodPessoa" & _
                           " AND RATEIO_LOTAC.rtlNroFilial = REMAG_TRAB_LOTAC.rtlNroFilial" & _
                           " AND RATEIO_LOTAC.rtlCodLotacao = REMAG_TRAB_LOTAC.rtlCodLotacao" & _
                           " AND REMAG_TRAB_LOTAC.rtlInscrTom = '" & Replace("" & dsetrmo.Fields("rmtInscrTom").Value, "'", "''") & "'"

        Else

            If HSIS.BDClasse = 4 Then
                sSql = "SELECT grrCodSubGrupo, sum(Cast(rtlValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
            Else
                sSql = "SELECT grrCodSubGrupo, sum(rtlValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
            End If
            sSql = sSql & " FROM RATEIO_LOTAC,GRUPAMENTO_RUBRICA" & _
                           " WHERE RATEIO_LOTAC.rtlCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value & _
                           " AND RATEIO_LOTAC.rtlDataCompet=" & llCompetencia & _
                           " AND RATEIO_LOTAC.rtlCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'" & _
                           " AND RATEIO_LOTAC.rtlNroFilial=" & dsetrmo.Fields("rmtNroFilial").Value & _
                           " AND RATEIO_LOTAC.rtlCodLotacao = " & dsetrmo.Fields("rmtCodGrps").Value
        End If
        ' Restricts rows to group 12 and links each allocated amount to its rubric grouping. The
        ' factors in the SELECT come from that grouping.
        sSql = sSql & _
               " AND grrCodGrupo = 12" & _
               " AND grrCodigoRubrica = RATEIO_LOTAC.rtlCodigoRubrica"


        Dim i As Short
        ' Builds one parenthesised OR-list of sheets. The first entry opens "AND ((", later ones
        ' add " OR (", and the outer parenthesis is closed only when there is at least one entry.
        ' With two sheets A and B this gives " AND ((A) OR (B))". Index 0 of the arrays is never
        ' read.
        For i = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If i = 1 Then
                ' Sheets of type 2 match on sheet code and character only. Every other type must
                ' also match the vigência start and end dates.
                If vtTpFol(i) <> 2 Then
                    sSql = sSql & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND rtlDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(i), HSIS.BDClasse) & " AND rtlDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(i), HSIS.BDClasse) & " AND rtlCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    sSql = sSql & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND rtlCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            Else
                If vtTpFol(i) <> 2 Then
                    sSql = sSql & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND rtlDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(i), HSIS.BDClasse) & " AND rtlDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(i), HSIS.BDClasse) & " AND rtlCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    sSql = sSql & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND rtlCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            End If
        Next i
        If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSql = sSql & ")"
        End If
        sSql = sSql & " GROUP BY grrCodSubGrupo"

        sSql = sSql & " ORDER BY grrCodSubGrupo"

        Dim dSetRateio As Recordset
        dSetRateio = HSIS.BDConexao.Execute(sSql, , 0)

        Dim vvValor As Double
        ' Grouping means each subgroup arrives at most once, so plain assignment is enough except
        ' for subgroup 22, which adds.
        While Not dSetRateio.EOF

            vvValor = oLib.CR_fFormataValor(dSetRateio.Fields("Vlr").Value)
            ' Negative subgroup sums are clamped to zero before they reach any field.
            If vvValor < 0 Then
                vvValor = 0
            End If

            ' Subgroups not listed here are read and ignored.
            Select Case dSetRateio.Fields("grrcodsubgrupo").Value

                Case 1
                    SalFam = vvValor
                Case 2
                    SalMat13 = vvValor
                Case 3
                    RemSem13 = vvValor
                Case 4
                    Rem13 = vvValor
                Case 5
                    BaseCalc13 = vvValor
                Case 6
                    MultVinc = vvValor
                Case 18
                    AvPrevio = vvValor
                Case 19
                    AvPrevio13 = vvValor
                Case 13
                    SalMat = vvValor
                Case 14
                    RemAfAcidSM = vvValor
                Case 22
                    VlrCompensado += vvValor


            End Select
            dSetRateio.MoveNext()
        End While


        ' Prior-notice pay is taken out of remuneration and rounded to two decimals through
        ' Format6, with the string converted back implicitly. For example, 1500 minus 200 gives
        ' 1300.00. If Rem13 is then 300, the next step leaves 1000. If Rem13 were 1400 nothing
        ' would be subtracted.
        RemSem13 = VB6Methods.Format6(RemSem13 - AvPrevio, "0.00", 0, 0)
        If RemSem13 < 0 Then RemSem13 = 0

        If RemSem13 >= Rem13 Then
            RemSem13 -= Rem13
        End If

        ' The 13th-salary notice amount is removed from Rem13 and the result floored at zero.
        Rem13 -= AvPrevio13
        If Rem13 < 0 Then Rem13 = 0

        TtSalFam += SalFam

        fGetVlrGfipFicha = 0
Libera:
        ' Reached both on success and from the error handler, so the recordset is closed on either
        ' path.
        If Not dSetRateio Is Nothing Then
            dSetRateio.Close()
        End If
        dSetRateio = Nothing
        Exit Function
TrataErro:
        Dim iRetorno As Short
        ' A result of 4 retries the failing statement, 5 skips it, and anything else ends with -1.
        iRetorno = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca GFIP")
        If iRetorno = 4 Then Resume
        If iRetorno = 5 Then Resume Next
        fGetVlrGfipFicha = -1
        Resume Libera
    End Function

    ''' <summary>
    ''' With pModo 1 the rscIdRecMesAnt flag is checked, otherwise rscComplementar. Returns 1 when
    ''' the flag equals 1 and 0 when it does not. Returns -1 when the worker has no SELECAO_RESCISAO
    ''' row and -2 on error. Only the first row is read.
    ''' </summary>
    Private Function fRecFgtsGrfp(ByVal pCodPessoa As Integer, ByVal pModo As Short) As Short

        Dim sSQL As String = ""
        Dim dSet As Recordset

        On Error GoTo TrataErro

        sSQL = "SELECT * FROM SELECAO_RESCISAO WHERE rscCodPessoa=" & pCodPessoa
        dSet = HSIS.BDConexao.Execute(sSQL, , 0)
        If Not dSet.EOF Then
            If pModo = 1 Then
                If dSet.Fields("rscIdRecMesAnt").Value = 1 Then
                    fRecFgtsGrfp = 1
                Else
                    fRecFgtsGrfp = 0
                End If
            Else
                If dSet.Fields("rscComplementar").Value = 1 Then
                    fRecFgtsGrfp = 1
                Else
                    fRecFgtsGrfp = 0
                End If
            End If
        Else
            fRecFgtsGrfp = -1
        End If

Libera:
        If Not dSet Is Nothing Then
            dSet.Close()
        End If
        dSet = Nothing
        sSQL = ""

        Exit Function
TrataErro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Geração Sefip")
        fRecFgtsGrfp = -2
        Resume Libera

    End Function

    ''' <summary>
    ''' pDataPagamento is cleared first, so the caller gets an empty string when there is no row,
    ''' the date is null or it is not a valid date. Returns 0 unless an error gives -2.
    ''' </summary>
    Private Function fBuscaPagResc(ByVal pCodPessoa As Integer, ByRef pDataPagamento As Object) As Short

        Dim sSQL As String = ""
        Dim dSet As Recordset

        On Error GoTo TrataErro

        pDataPagamento = ""

        sSQL = "SELECT * FROM SELECAO_RESCISAO WHERE rscCodPessoa=" & pCodPessoa
        dSet = HSIS.BDConexao.Execute(sSQL, , 0)
        If Not dSet.EOF Then
            If Not VB6VariantMethods.IsNull6(dSet.Fields("rscDataPagamento").Value) Then
                If VB6Methods.IsDate6(dSet.Fields("rscDataPagamento").Value) Then
                    pDataPagamento = "" & dSet.Fields("rscDataPagamento").Value
                End If
            End If
        End If

Libera:
        If Not dSet Is Nothing Then
            dSet.Close()
        End If
        dSet = Nothing
        sSQL = ""

        Exit Function
TrataErro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Data Pagamento Resc. Compl.")
        fBuscaPagResc = -2
        Resume Libera

    End Function


    ''' <summary>
    ''' Maps codes O1, O2 and R to 1 and P1, P2, X and Y to 2. Any other value, including an empty
    ''' one, gives 0. Matching is exact text comparison.
    ''' </summary>
    Private Function fTpAfatDiasDesc(ByRef pCodAfast As Object) As Short

        Select Case pCodAfast

            Case "O1", "O2", "R"

                fTpAfatDiasDesc = 1

            Case "P1", "P2", "X", "Y"

                fTpAfatDiasDesc = 2

            Case Else

                fTpAfatDiasDesc = 0

        End Select

    End Function

    ''' <summary>
    ''' Returns 1 only for the ten listed codes and 0 for anything else.
    ''' </summary>
    Private Function fVerifGrav(ByRef pCodAfast As Object) As Short

        Select Case pCodAfast

            Case "Q1", "Q2", "Q3", "Q4", "Q5", "Q6", "O1", "O2", "O3", "R"

                fVerifGrav = 1

            Case Else

                fVerifGrav = 0

        End Select

    End Function

    Private Sub chkGlobal_Click() Handles chkGlobal.Click

        ' Checking clears every filial, lotação and collaborator selection and disables tabs 4, 6
        ' and 7. Unchecking re-enables the tabs but does not restore the cleared selections.
        If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then

            cmdDesmFilTodos_Click()

            cmdDesmLotacTodos_Click()

            SSTab1.TabEnabled(6) = False

            SSTab1.TabEnabled(7) = False

            cmdDesColTodos_Click()

            SSTab1.TabEnabled(4) = False

        Else

            SSTab1.TabEnabled(6) = True

            SSTab1.TabEnabled(7) = True

            SSTab1.TabEnabled(4) = True

        End If

    End Sub

    Private Sub chkInclResc_Click() Handles chkInclResc.Click

        ' Reloads lstColab, presumably so the rescission checkbox is reflected in the list.
        sCarregaColab(lstColab)

    End Sub

    Private Sub chkRec13Sal_Click() Handles chkRec13Sal.Click

        ' The 13th competence box is disabled when checked. On uncheck it is re-enabled only when
        ' the competence month is 12, otherwise it keeps its current state.
        If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then

            txeCompet13.Enabled = False

        Else

            If Strings.Right(txeCompet.ClipText, 2) = "12" Then

                txeCompet13.Enabled = True

            End If

        End If

    End Sub
    ''' <summary>
    ''' Each validation failure shows a message, focuses the offending field and leaves without
    ''' touching the grid.
    ''' </summary>
    Private Sub sBuscaFolhas()

        ' ==================================================================
        ' BUSCA AS FOLHAS PARA PROCESSAMENTO
        ' ------------------------------------------------------------------
        Dim iRetorno As Short
        Dim objParam As o77ParametroCalculo
        Dim iTipo As Short

        Dim ptCrtl As New Stack(Of Integer)

        On Error GoTo TrataErro
        ' ------------------------------------------------------------------
        '---> Cria instancias
        objParam = New o77ParametroCalculo
        '---> Inicializa variaveis
        FolhaAberta = False
        ' Verifica se a competencia foi preenchida
        If Trim(txeCompet.Text) = "" Then
            iRetorno = oErr.CR_Msg(130, 16, "Crítica")
            SSTab1.Tab = 0
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' The first four characters of the clipped text are read as the year and must fall between
        ' 1900 and 9999.
        If Val(Strings.Left(txeCompet.ClipText, 4)) < 1900 Or Val(Strings.Left(txeCompet.ClipText, 4)) > 9999 Then
            iRetorno = oErr.CR_Msg(130, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' The month is compared as two-character text, so only "01" through "12" pass.
        If Strings.Right(txeCompet.ClipText, 2) < "01" Or Strings.Right(txeCompet.ClipText, 2) > "12" Then
            iRetorno = oErr.CR_Msg(21, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        If Trim(txeCompet13.ClipText) <> "" Then

            If Val(Strings.Left(txeCompet13.ClipText, 4)) < 1900 Or Val(Strings.Left(txeCompet13.ClipText, 4)) > 9999 Then
                iRetorno = oErr.CR_Msg(130, 16, "Crítica")
                txeCompet13.SetFocus()
                Exit Sub
            End If

            If Strings.Right(txeCompet13.ClipText, 2) < "01" Or Strings.Right(txeCompet13.ClipText, 2) > "12" Then
                iRetorno = oErr.CR_Msg(21, 16, "Crítica")
                txeCompet13.SetFocus()
                Exit Sub
            End If

            ' The 13th competence must differ from the main competence.
            If txeCompet.ClipText = txeCompet13.ClipText Then
                iRetorno = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet13.SetFocus()
                Exit Sub
            End If

        End If

        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        '---> Limpa grid
        Me.grCot.Clear()
        '---> Monta cabecalho
        sMontaCabec()
        '---> Define parametros para busca no banco de dados
        objParam.BD = HSIS.BDConexao
        objParam.CodEmpresa = sCodEmp
        ' The first pass reads sheets for the typed competence. The second pass uses
        ' llCompetencia13 rather than re-reading the text box.
        objParam.DataCompetencia = CInt(txeCompet.ClipText)
        objParam.ValidFolha = 0
        objParam.MontaSet()

        ' Grid rows are written from 1 upward, so lRecord still equal to 1 after both passes means
        ' no sheet was found.
        Dim lRecord As Short = 1

        ' The pushed number is the label the shared loop at ctlFluxo returns to after it drains
        ' objParam.
        ptCrtl.Push(1)
        GoTo ctlFluxo

1:
        If Trim(txeCompet13.Text) <> "" Then

            objParam.CodEmpresa = sCodEmp
            objParam.DataCompetencia = llCompetencia13
            objParam.ValidFolha = 0
            objParam.MontaSet()

            ptCrtl.Push(2)
            GoTo ctlFluxo

        End If

2:
        If lRecord = 1 Then
            Me.grCot.Row = 1
            Me.grCot.Col = 1
            Me.grCot.Text = "<tabela vazia>"
            fFolhasCarregadas = False
        Else
            fFolhasCarregadas = True
        End If

        Me.grCot.Enabled = True


Libera:
        objParam = Nothing
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        iRetorno = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Exibição da Tela")
        ' Only a result of 5 resumes; every other result releases objParam and restores the
        ' pointer.
        If iRetorno = 5 Then Resume Next
        Resume Libera
        '--->  Use o with para retorno remoto pois mantem o set ativo
ctlFluxo:
        ' Reads objParam row by row until Retorno is no longer 0, writing one grid row per sheet.
        With objParam
            Do While .Retorno = 0

                Me.grCot.Row = lRecord
                Me.grCot.Col = 0
                Me.grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom ' 5
                ' The sheet code is shown with a dot before its last two digits, so 101 displays
                ' as 01.01.
                Me.grCot.Text = VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)

                Me.grCot.Col = 1
                Me.grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom ' 2

                Me.grCot.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, .CodFolha)

                iTipo = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)

                Me.grCot.Col = 2
                Me.grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom ' 5
                Me.grCot.Text = ""

                Me.grCot.Col = 3
                Me.grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  ' 5
                Me.grCot.Text = ""

                Me.grCot.Col = 4
                Me.grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom  '5
                Me.grCot.Text = ""

                Me.grCot.Col = 5
                Me.grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom '5
                Me.grCot.Text = VB6Methods.Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)

                Me.grCot.Col = 6
                Me.grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                Me.grCot.Text = VB6Methods.Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)

                Me.grCot.Col = 7
                Me.grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                Me.grCot.Text = CR_fCaracFolhaLit(.CaracFolha, iTipo)
                ' Verifica se eh folha de acerto
                If oModObj.CR_f77GetFolhaProcesso(1, "000", .CodFolha) <> 2 Then
                    ' FolhaAberta becomes True as soon as any sheet outside process 2 has a
                    ' Reserva that does not start with "1". Once True it stays True for the rest
                    ' of the load.
                    If Strings.Left(.Reserva, 1) = "1" Then
                        If Not FolhaAberta Then
                            FolhaAberta = False
                        End If
                    Else
                        FolhaAberta = True
                    End If
                End If
                '---> Incrementa indice
                lRecord = lRecord + 1
                ' The grid grows one row ahead of need. For example, with Rows at 2, writing row 1
                ' makes lRecord 2, which is greater than 1, so Rows becomes 3.
                If lRecord > Me.grCot.Rows - 1 Then
                    Me.grCot.Rows = lRecord + 1
                End If
                '---> Proximo da classe
                .LeProximo()

            Loop
        End With
        ' An empty stack here means the loop was entered without a return label, so error 3 is
        ' raised into TrataErro.
        If ptCrtl.Count = 0 Then
            Err.Raise(3)
        End If

        Select Case ptCrtl.Pop()
            Case 1
                GoTo 1
            Case 2
                GoTo 2
        End Select

    End Sub

    Private Sub cmdDesColTodos_Click() Handles cmdDesColTodos.Click

        Dim i As Short

        ' Each of the three clear-all handlers deselects every item of its list. chkGlobal_Click
        ' also calls them.
        For i = 0 To lstColab.ListCount - 1

            lstColab.Selected(i) = False

        Next i

    End Sub

    Private Sub cmdDesmFilTodos_Click() Handles cmdDesmFilTodos.Click

        Dim i As Short

        For i = 0 To lstFilial.ListCount - 1

            lstFilial.Selected(i) = False

        Next i

    End Sub

    Private Sub cmdDesmLotacTodos_Click() Handles cmdDesmLotacTodos.Click

        Dim i As Short

        For i = 0 To lstLotac.ListCount - 1

            lstLotac.Selected(i) = False

        Next i

    End Sub

    Private Sub cmdInicTabHist_Click() Handles cmdInicTabHist.Click

        Dim sSQL As String = ""
        Dim iAuxRet As Short
        Dim sMsg As String = ""

        On Error GoTo TrataErro

        sMsg = "Tem Certeza ? Esta operação provocará a inicialização"
        sMsg = sMsg & " da Tabela de Históricos(SEFIP) de todas as"
        sMsg = sMsg & " empresas !"

        ' The second button, Cancel, is the default, so pressing Enter does not delete.
        iAuxRet = VB6Methods.MsgBox6(sMsg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "Inicialização")

        If iAuxRet = MsgBoxResult.Ok Then

            ' Removes every row of REMAG_LOG with no company filter, as the confirmation text
            ' warns.
            sSQL = "DELETE FROM REMAG_LOG"

            HSIS.BDConexao.Execute(sSQL)

        Else
            Exit Sub
        End If

        Exit Sub
TrataErro:

        ' A result of 4 retries the statement and 5 continues after it. Any other result ends the
        ' routine.
        iAuxRet = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Geração Sefip")

        If iAuxRet = 4 Then Resume
        If iAuxRet = 5 Then Resume Next

    End Sub

End Class
