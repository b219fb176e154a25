' Reads a worker's financial-record amounts for one competence, summed per rubric subgroup, into
' the form's subgroup fields, and handles the screen actions around that. fGetVlrGfipFicha builds
' one grouped query from the current person and branch row in dsetgro, the company code, the
' competence and the selected payroll sheets held in the vt arrays. It then routes each subgroup
' total into shared fields such as RemSem13, AvPrevio and the SGrupo pairs. cmdBuscaFolhas
' validates the competence and lists the payroll sheets into grCot from an o77ParametroCalculo
' cursor. Smaller handlers clear list selections, set the global flag and load the branch group
' combo.
Imports DraneRio.CR77Lib
Imports CR77Menu
Imports ADODB
Imports VBLibrary

Partial Friend Class f77Grrf
    Inherits VBLibrary.VB6Form

#Region "Fields & Constants"

    'Tabela de Codigos de Folha

    'Remuneracao Semestral 13o

#End Region

#Region "GFIP"
    'Recupera Valores da Ficha Financeira
    Private Function fGetVlrGfipFicha() As Short
        ' Returns 0 on success and -1 when the error handler gives up; the shared fields then hold
        ' whatever was accumulated before the failure.
        On Error GoTo Trata_Erro
        'Local de variaveis
        Dim lsSQL As String
        ' Per-row reference sum, stored only for the subgroups that also have an R field (51, 52,
        ' 53, 55, 57, 61).
        Dim vlrRefe As Double
        Dim vlrAux1 As Double
        Dim ind As Short
        Dim rsetficha As ADODB.Recordset

        ' Subgroup totals are zeroed before the query so that a subgroup with no rows reads as 0
        ' instead of a previous call's value.
        RemSem13 = 0
        AvPrevio = 0
        SGrupo50V = 0
        SGrupo51R = 0
        SGrupo51V = 0
        SGrupo52R = 0
        SGrupo52V = 0
        SGrupo53R = 0
        SGrupo53V = 0
        SGrupo54V = 0
        SGrupo55R = 0
        SGrupo55V = 0
        SGrupo56V = 0
        SGrupo57R = 0
        SGrupo57V = 0
        SGrupo58V = 0
        SGrupo59V = 0
        SGrupo60V = 0
        SGrupo61R = 0
        SGrupo61V = 0
        SGrupo62V = 0
        SGrupo63V = 0
        SGrupo64V = 0
        SGrupo65V = 0
        SGrupo66V = 0
        SGrupo67V = 0
        SGrupo68V = 0
        SGrupo69V = 0
        SGrupo70V = 0
        SGrupo71V = 0
        SGrupo72V = 0
        SGrupo73V = 0
        SGrupo74V = 0
        SGrupo75V = 0

        ' When the database class is 4 the monetary column is cast to double before scaling;
        ' either way each row contributes value × multiplier ÷ divisor, so 1000 with factors 1 and
        ' 2 adds 500.
        If HSIS.BDClasse = 4 Then
            lsSQL = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao)  AS VLR,"
        Else
            lsSQL = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao)  AS VLR,"
        End If
        lsSQL = lsSQL & " sum(finValorReferencia) AS REF "

        lsSQL = lsSQL & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"

        ' Header filters take the person and branch from the current dsetgro row plus the
        ' competence and company; quotes in the company code are doubled so it stays one SQL
        ' literal.
        lsSQL = lsSQL & " WHERE fihCodPessoa=" & dsetgro!grtCodPessoa

        lsSQL = lsSQL & " AND fihDataCompet=" & CStr(llCompetencia)

        lsSQL = lsSQL & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"

        lsSQL = lsSQL & " AND fihNroFilial=" & dsetgro!grtNroFilial
        ' Joins detail to header on the full sheet key, and to the rubric grouping by rubric code,
        ' limited to group wgCodGrupo.
        lsSQL = lsSQL & " AND fihCodPessoa=finCodPessoa"
        lsSQL = lsSQL & " AND fihDataCompet=finDataCompet"
        lsSQL = lsSQL & " AND fihTipoFolha=finTipoFolha"
        lsSQL = lsSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        lsSQL = lsSQL & " AND fihDtInicVigencia=finDtInicVigencia"
        lsSQL = lsSQL & " AND fihCaracFolha=finCaracFolha"
        lsSQL = lsSQL & " AND grrCodGrupo = " & CStr(wgCodGrupo)
        lsSQL = lsSQL & " AND grrCodigoRubrica = finCodigoRubrica"

        ' One OR clause is added per selected sheet, opened by "AND ((" on the first; sheets whose
        ' vtTpFol is 2 match without validity dates. With UBound 0 the loop does not run and no
        ' sheet filter is added, so every sheet of the competence is summed.
        For ind = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If ind = 1 Then
                If CInt(vtTpFol(ind)) <> 2 Then
                    lsSQL = lsSQL & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(ind), "'", "''") & "'" & " AND fihDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(ind)), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(ind)), HSIS.BDClasse) & " AND fihCaracFolha = " & CStr(CInt(vtCaracFolha(ind))) & ")"
                Else
                    lsSQL = lsSQL & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(ind), "'", "''") & "'" & " AND fihCaracFolha = " & CStr(CInt(vtCaracFolha(ind))) & ")"
                End If
            Else
                If CInt(vtTpFol(ind)) <> 2 Then
                    lsSQL = lsSQL & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(ind), "'", "''") & "'" & " AND fihDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(ind)), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(ind)), HSIS.BDClasse) & " AND fihCaracFolha = " & CStr(CInt(vtCaracFolha(ind))) & ")"
                Else
                    lsSQL = lsSQL & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(ind), "'", "''") & "' AND fihCaracFolha = " & CStr(CInt(vtCaracFolha(ind))) & ")"
                End If
            End If
        Next ind
        ' Closes the group opened by the first entry; skipped when nothing was added so the
        ' parentheses stay balanced.
        If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            lsSQL = lsSQL & ")"
        End If
        ' Ascending subgroup order matters below: subgroup 3 assigns RemSem13 outright and arrives
        ' before 26, which adds to it.
        lsSQL = lsSQL & " GROUP BY grrCodSubGrupo"
        lsSQL = lsSQL & " ORDER BY grrCodSubGrupo"

        rsetficha = HSIS.BDConexao.Execute(lsSQL)
        Do While rsetficha.EOF = False
            ' Negative sums are clamped to 0, for both the value and the reference.
            vlrAux1 = oLib.CR_fFormataValor(CStr(rsetficha!Vlr))
            If vlrAux1 < 0 Then
                vlrAux1 = 0
            End If

            vlrRefe = oLib.CR_fFormataValor(CStr(rsetficha!Ref))
            If vlrRefe < 0 Then
                vlrRefe = 0
            End If

            ' Most subgroups map one-to-one to a field and overwrite it, which works because GROUP
            ' BY yields each subgroup once; a few fold into shared totals.
            Select Case rsetficha!grrcodsubgrupo
                Case 3
                    RemSem13 = vlrAux1

                ' Subgroups 11, 12 and 27 all add into AvPrevio, which is later subtracted from
                ' RemSem13.
                Case 11
                    AvPrevio = AvPrevio + vlrAux1
                Case 12
                    AvPrevio = AvPrevio + vlrAux1
                Case 25
                    RemSem13MesAnt = RemSem13MesAnt + vlrAux1
                Case 26
                    RemSem13 = RemSem13 + vlrAux1
                Case 27
                    AvPrevio = AvPrevio + vlrAux1
                ' Subgroup 28 folds into the same total as 50.
                Case 28
                    SGrupo50V = SGrupo50V + vlrAux1
                Case 50
                    SGrupo50V = SGrupo50V + vlrAux1
                Case 51
                    SGrupo51R = vlrRefe
                    SGrupo51V = vlrAux1
                Case 52
                    SGrupo52R = vlrRefe
                    SGrupo52V = vlrAux1
                Case 53
                    SGrupo53R = vlrRefe
                    SGrupo53V = vlrAux1
                Case 54
                    SGrupo54V = vlrAux1
                Case 55
                    SGrupo55R = vlrRefe
                    SGrupo55V = vlrAux1
                Case 56
                    SGrupo56V = vlrAux1
                Case 57
                    SGrupo57R = vlrRefe
                    SGrupo57V = vlrAux1
                Case 58
                    SGrupo58V = vlrAux1
                Case 59
                    SGrupo59V = vlrAux1
                Case 60
                    SGrupo60V = vlrAux1
                Case 61
                    SGrupo61R = vlrRefe
                    SGrupo61V = vlrAux1
                Case 62
                    SGrupo62V = vlrAux1
                Case 63
                    SGrupo63V = vlrAux1
                Case 64
                    SGrupo64V = vlrAux1
                Case 65
                    SGrupo65V = vlrAux1
                Case 66
                    SGrupo66V = vlrAux1
                Case 67
                    SGrupo67V = vlrAux1
                Case 68
                    SGrupo68V = vlrAux1
                Case 69
                    SGrupo69V = vlrAux1
                Case 70
                    SGrupo70V = vlrAux1
                Case 71
                    SGrupo71V = vlrAux1
                Case 72
                    SGrupo72V = vlrAux1
                Case 73
                    SGrupo73V = vlrAux1
                Case 74
                    SGrupo74V = vlrAux1
                Case 75
                    SGrupo75V = vlrAux1
            End Select

            rsetficha.MoveNext()
        Loop

        ' Net value is rounded to two decimals after removing AvPrevio: 1200.456 minus 200 gives
        ' 1000.46; when AvPrevio is larger, e.g. 300 minus 500, the result is forced to 0 below.
        RemSem13 = CDbl(VB6Methods.Format6(RemSem13 - AvPrevio, "0.00", 0, 0))
        'Todo valor negativo vem como zero.
        If RemSem13 < 0 Then
            RemSem13 = 0
        End If

        fGetVlrGfipFicha = 0
FimSub:
        ' The recordset may still be Nothing if the failure came before Execute returned, hence
        ' the check before closing.
        If Not rsetficha Is Nothing Then
            rsetficha.Close()
        End If
        rsetficha = Nothing
        Exit Function

Trata_Erro:
        ' CR_TrataErros decides recovery: 4 retries the failing statement, 5 continues after it,
        ' and any other code returns -1 through the cleanup.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GFIP")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGetVlrGfipFicha = -1
        Resume FimSub

    End Function
#End Region

#Region "EVENTOS"
    ''' <summary>
    ''' Only raises the flag; this handler never clears it, even when the box is unchecked.
    ''' </summary>
    Private Sub chkGlobal_Click() Handles chkGlobal.Click
        'Click em Processar Lotação Global
        iAltGlobal = 1
    End Sub

    Private Sub cmdBuscaFolhas_Click() Handles cmdBuscaFolhas.Click
        Dim FluxoDecisao As New Stack(Of Integer)
        Dim oParametro As New o77ParametroCalculo
        On Error GoTo Trata_Erro
        Dim iRetorno As Short
        Dim iContador As Short
        Dim siTipoFol As Short

        ' Three checks on the competence, each showing a message and returning focus: blank text,
        ' a year outside 1900–9999 from the first four characters of lsDtCompet, and a month
        ' outside 01–12 from its last two.
        If Trim(txeCompet.Text) = "" Then
            iRetorno = oErr.CR_Msg(130, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        If Val(Microsoft.VisualBasic.Left(lsDtCompet, 4)) < 1900 Or Val(Microsoft.VisualBasic.Left(lsDtCompet, 4)) > 9999 Then
            iRetorno = oErr.CR_Msg(130, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' Month is compared as text, so "13" is rejected while "05" passes.
        If Microsoft.VisualBasic.Right(lsDtCompet, 2) < "01" Or Microsoft.VisualBasic.Right(lsDtCompet, 2) > "12" Then
            iRetorno = oErr.CR_Msg(21, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' Wait cursor is shown and the list and grid are cleared before refilling; FimSub restores
        ' the cursor on every later exit.
        Me.MousePointer = 11
        IdInicio = 0
        lstColab.Clear()
        grCot.Clear()
        Call sMontaCabec()

        ' Connection, company and competence are set before MontaSet; afterwards the object is
        ' read like a cursor, Retorno signalling the end and LeProximo advancing.
        oParametro.BD = CR77LibLogin.HSIS.BDConexao
        oParametro.CodEmpresa = sCodEmp
        oParametro.DataCompetencia = llCompetencia
        oParametro.ValidFolha = 0
        oParametro.MontaSet()

        ' Data rows start at 1; row 0 is not written here.
        iContador = 1
        FluxoDecisao.Push(1)
        With oParametro
            Do Until .Retorno
                grCot.Row = iContador
                grCot.Col = 0
                grCot.CellAlignment = 5
                grCot.Text = VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)
                grCot.Col = 1
                grCot.CellAlignment = 2
                grCot.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, .CodFolha)

                ' Sheet type is looked up so the characteristic column is described relative to
                ' it.
                siTipoFol = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)

                grCot.Col = 2
                grCot.CellAlignment = 5
                grCot.Text = ""
                grCot.Col = 3
                grCot.CellAlignment = 5
                grCot.Text = VB6Methods.Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)
                grCot.Col = 4
                grCot.CellAlignment = 5
                grCot.Text = VB6Methods.Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)
                grCot.Col = 5
                grCot.CellAlignment = 5
                grCot.Text = CR_fCaracFolhaLit(.CaracFolha, siTipoFol)

                iContador = iContador + 1
                ' The grid grows one row at a time so the next sheet always has a row to write to.
                If iContador > grCot.Rows - 1 Then
                    grCot.Rows = iContador + 1
                End If
                .LeProximo()
            Loop
        End With
        ' The stack holds the single 1 pushed before the loop; an empty stack would raise error 3
        ' into the handler, otherwise case 1 enables the grid.
        If FluxoDecisao.Count() = 0 Then
            Err.Raise(3)
        End If
        Select Case FluxoDecisao.Pop()
            Case 1
                grCot.Enabled = True
        End Select

FimSub:
        oParametro = Nothing
        Me.MousePointer = 0
        Exit Sub
Trata_Erro:
        ' Only code 5 resumes after the failing line; any other code abandons the listing but
        ' still resets the cursor.
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        Select Case iRetorno
            Case 5
                Resume Next
        End Select
        Resume FimSub
    End Sub

    Private Sub cmdDesColTodos_Click() Handles cmdDesColTodos.Click
        Dim ietami As Short
        ' Indexes run from 0 to ListCount − 1; an empty list skips the loop.
        For ietami = 0 To lstColab.ListCount() - 1
            lstColab.Selected(ietami) = False
        Next ietami
    End Sub

    Private Sub cmdDesmArea_Click() Handles cmdDesmArea.Click
        Dim j As Short
        For j = 0 To lstArea.ListCount() - 1
            lstArea.Selected(j) = False
        Next j
    End Sub
#End Region

#Region "FILIAL"
    Private Function fCarregaGrpFilgrrf(ByVal pCbFil As VB6ComboBox) As Short
        On Error GoTo Trata_Erro

        Dim rsFil As ADODB.Recordset
        Dim SQLfil As String
        SQLfil = ""

        ' The combo is emptied first, so a failed query leaves it empty rather than stale.
        pCbFil.Clear()
        SQLfil = "SELECT DISTINCT parFilConteudoParam"
        SQLfil = SQLfil & " FROM PARAMETRO_FILIAL WHERE"
        SQLfil = SQLfil & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        ' Distinct values of parameter sequence 6 for the company become the combo items.
        SQLfil = SQLfil & " AND parFilNroSequencial = 6"

        rsFil = HSIS.BDConexao.Execute(SQLfil)

        Do While rsFil.EOF = False
            pCbFil.AddItem(rsFil!parFilConteudoParam)
            rsFil.MoveNext()
        Loop

        pCbFil.ListIndex = 0

        ' Return type is Short, so False is stored as 0 for success and True as -1 for failure.
        fCarregaGrpFilgrrf = False
Sai_CarregaGrpFil_grrf:
        If Not rsFil Is Nothing Then rsFil.Close()
        rsFil = Nothing
        SQLfil = ""
        Exit Function

Trata_Erro:
        ' Failure shows message 260 and still passes through the cleanup that closes the
        ' recordset.
        fCarregaGrpFilgrrf = True

        oErr.CR_Msg(260, 16, "Crítica")

        Resume Sai_CarregaGrpFil_grrf
    End Function
#End Region
End Class
