' Loads the eSocial S-1260 records for the typed competence and the selected list entry into
' GridHeader, and manages selection and export from that grid. CmdBusca_Click fills oEsoS1260's
' keys from the form, calls MontaSet, then adds one row per record with LeProximo until Retorno is
' nonzero. It inserts a zero-height empty row wherever the event id changes. Export stays disabled
' until a search adds at least one row. cmdExcluiEvento_Click toggles a mode that shows the mark
' column and enables the selection buttons.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Class f77ESOS1260MensalComProducao
Inherits VB6Form

    Private Sub CmdBusca_Click() Handles CmdBusca.Click

        Dim vCtrlKey As Integer
        Dim iGridRow As Short
        Dim iCmbIndice As Short

        Dim lsdata As String = ""
        Dim linscadq As String = ""
        Dim IndComerc As String = ""
        Dim lsProcesso As String = ""
        Dim Value As String = ""
        Dim lsIdEvento As String = ""
        Dim iDeclCNPJ As String = ""

        On Error GoTo L1

        ' A competence that does not have exactly six digits ends the search silently, leaving the
        ' grid and the export button unchanged.
        If Len6(txeCompet.ClipText) <> 6 Then
            Exit Sub
        End If

        ' Export is disabled up front, so a failed or empty search (the L0 and L1 paths) leaves it
        ' off.
        Me.cmdExportacao.Enabled = False

        ' Joins the first four and the last two characters of the six-digit text, so "202403"
        ' gives "2024" & "03" = "202403".
        lsdata = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)

        If CR77Lib.oLib.CR_fValidaCompetencia(lsdata) <> CRLib80.crEnumValCompetencia.crEnumComptValida Then
            X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            'UPGRADE_NOTE: Exit Sub foi atualizado para Return. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A4CC11A8-140A-48BC-B234-95E752EA5ABB"'
            Return
        End If

        sMontaGrid()

        ' Counts every grid row this search adds, including hidden separator rows; the final
        ' checks use it.
        iGridRow = 0

        With oEsoS1260
            ' The keys are read from fixed positions in the selected list text: characters 1-10,
            ' 14-21 and 25-28. A non-numeric branch field makes CShort raise an error, which jumps
            ' to L1.
            .DataGeracao = Strings.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .Competencia = Me.txeCompet.ClipText
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))

            ' The event id is only set when midEvento has a value; otherwise the object keeps
            ' whatever idEvento it already holds.
            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            .TotalSet = True
            .MontaSet()

            ' A nonzero Retorno right after MontaSet means there is nothing to show, so the code
            ' skips to L0 and leaves the grid as sMontaGrid built it.
            If .Retorno <> 0 Then
                GoTo L0
            End If

            ' Keeps only the header row so AddItem appends the data starting at row 1.
            GridHeader.Rows = 1

            ' Remembers the current record's event id so a change can be detected after LeProximo.
            lsIdEvento = .idEvento

            Do While .Retorno = 0

                iGridRow += 1

                IndComerc = ""
                ' Looks up the sale indicator's description in entries 1 to 6; if none matches,
                ' the column stays empty.
                For iCmbIndice = 1 To 6
                    If .indComercializacao = vtESIndCom(iCmbIndice).CodTipo Then
                        IndComerc = vtESIndCom(iCmbIndice).DenTipo
                        Exit For
                    End If
                Next

                If .tpProc = 1 Then
                    lsProcesso = "Administrativo"
                ElseIf .tpProc = 2 Then
                    lsProcesso = "Judicial"
                Else
                    lsProcesso = ""
                End If

                ' vCtrlKey goes up by one on the first record and whenever the acquirer changes,
                ' so its parity alternates per acquirer group. Even groups get a leading space on
                ' the value and the inscription type. Example: acquirer A gives 1 (no space), A
                ' again stays 1, B gives 2 (space), C gives 3.
                If linscadq <> "" And linscadq <> .InscricaoAdquirente Then
                    vCtrlKey = vCtrlKey + 1
                    linscadq = .InscricaoAdquirente
                    If vCtrlKey Mod 2 = 0 Then
                        Value = " " & Format6(.vlrComercializacao, "#,##0.00")
                        If .tpInscAdquirente = 1 Then
                            iDeclCNPJ = " 1-CNPJ"
                        Else
                            iDeclCNPJ = " 2-CPF"
                        End If
                    Else
                        Value = Format6(.vlrComercializacao, "#,##0.00")
                        If .tpInscAdquirente = 1 Then
                            iDeclCNPJ = "1-CNPJ"
                        Else
                            iDeclCNPJ = "2-CPF"
                        End If
                    End If
                Else
                    If linscadq = "" Then
                        vCtrlKey = vCtrlKey + 1
                        linscadq = .InscricaoAdquirente
                    End If
                    If vCtrlKey Mod 2 = 0 Then
                        Value = " " & Format6(.vlrComercializacao, "#,##0.00")
                        If .tpInscAdquirente = 1 Then
                            iDeclCNPJ = " 1-CNPJ"
                        Else
                            iDeclCNPJ = " 2-CPF"
                        End If
                    Else
                        Value = Format6(.vlrComercializacao, "#,##0.00")
                        If .tpInscAdquirente = 1 Then
                            iDeclCNPJ = "1-CNPJ"
                        Else
                            iDeclCNPJ = "2-CPF"
                        End If
                    End If
                End If

                ' Column 0 holds only a space for the mark picture. Empty Exportado, receipt and
                ' return receipt values are written as a single space.
                GridHeader.AddItem(" " & vbTab & .DataGeracao & vbTab _
                                    & .HoraGeracao & vbTab _
                                    & .CodEmpresa & vbTab _
                                    & Format6(.Competencia, "0000/00") & vbTab _
                                    & .NroFilial & vbTab _
                                    & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab _
                                    & .IndExportacao & vbTab & IIf(.Exportado = "", " ", .Exportado) & vbTab _
                                    & .Evento & vbTab _
                                    & "" & vbTab _
                                    & .idEvento & vbTab _
                                    & IIf(.indApuracao = 2, "2-13º Salário", "1-Folha Mensal") & vbTab _
                                    & .perApuracao & vbTab _
                                    & IIf(.indRetificacao = 1, "1-Não", "2-Sim") & vbTab _
                                    & IIf(.nrRecibo = "", " ", .nrRecibo) & vbTab _
                                    & .tpAmb & vbTab _
                                    & .procEmi & vbTab _
                                    & .indSegmento & vbTab _
                                    & .verProc & vbTab _
                                    & .tpInscricao & vbTab _
                                    & .nrInscricao & vbTab _
                                    & IIf(.tpInscricaoProd = 1, "1-CNPJ", "2-CPF") & vbTab _
                                    & .nrInscricaoProd & vbTab _
                                    & Format6(.vlrTotalComercializacaoProd, "#,##0.00") & vbTab _
                                    & iDeclCNPJ & vbTab _
                                    & .nrInscAdquirente & vbTab _
                                    & .nomeAdquirente & vbTab _
                                    & IndComerc & vbTab _
                                    & Value & vbTab _
                                    & "" & vbTab _
                                    & .InscricaoEmp & vbTab _
                                    & .InscricaoProd & vbTab _
                                    & .InscricaoAdquirente & vbTab _
                                    & .serieNF & vbTab _
                                    & .numDoctoNF & vbTab _
                                    & Format6(.dtEmissaoNF, "dd/mm/yyyy") & vbTab _
                                    & Format6(.vlrBruto, "#,##0.00") & vbTab _
                                    & Format6(.vlrContribDescPR, "#,##0.00") & vbTab _
                                    & Format6(.vlrGilratDescPR, "#,##0.00") & vbTab _
                                    & Format6(.vlrSenarDescPR, "#,##0.00") & vbTab _
                                    & lsProcesso & vbTab _
                                    & .nrProcJud & vbTab _
                                    & .codSuspProcJud & vbTab _
                                    & Format6(.vrCPSusp, "#,##0.00") & vbTab _
                                    & Format6(.vrRatSusp, "#,##0.00") & vbTab _
                                    & Format6(.vrSenarSusp, "#,##0.00") & vbTab _
                                    & IIf(.nrReciboRetorno = "", " ", .nrReciboRetorno))


                ' Moves to the next record; the loop ends once Retorno becomes nonzero.
                .LeProximo()

                ' On an event id change the counter skips one index. With n data rows the grid has
                ' n+1 rows, the counter becomes n+1 and a new empty row is added at that index
                ' with height 0, so the next record lands at n+2.
                If lsIdEvento <> .idEvento Then
                    lsIdEvento = .idEvento
                    iGridRow += 1
                    If iGridRow = GridHeader.Rows Then
                        GridHeader.Rows = iGridRow + 1
                    End If
                    GridHeader.RowHeight(iGridRow) = 0
                End If

            Loop

            ' With fewer than 14 rows, the grid is padded with empty rows to fill its height at
            ' 230 per row; for example, a height of 3220 gives 14 rows including the header.
            If iGridRow < 14 Then 'tam da grid (número de linha visível)
                GridHeader.Rows = GridHeader.Height / 230 'Altura do grid / altura cada linha
            End If

            ' Hidden separator rows also count, but one only appears after a data row, so any
            ' nonzero count means data was loaded.
            If iGridRow > 0 Then
                Me.cmdExportacao.Enabled = True
            Else
                Me.cmdExportacao.Enabled = False
            End If

        End With

L0:
        ' Common exit for the normal, empty and error paths; it restores the default mouse
        ' pointer.
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L1:
        ' Shows the error number and description tagged with this handler's name, then resumes at
        ' L0.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)

        Resume L0
        Resume

    End Sub

    ''' <summary>
    ''' Only rows with text in column 1 are touched, which skips the zero-height separators and the
    ''' padding rows. Their column 0 picture is replaced with LoadPicture6()'s result, and the
    ''' current cell is left on the last row.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim iCont As Short

        For iCont = 1 To GridHeader.Rows - 1
            GridHeader.Row = iCont
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = LoadPicture6()
            End If
        Next

    End Sub

    ''' <summary>
    ''' idEvExcl switches the mode: width 0 hides the mark column and disables select, deselect and
    ''' generate, while width 500 shows the column and enables them. Both branches set scroll bars
    ''' on both axes.
    ''' </summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        If idEvExcl = True Then
            GridHeader.ColWidth(0) = 0
            GridHeader.ScrollBars = MSFlexGridLib.ScrollBarsSettings.flexScrollBarBoth
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.ColWidth(0) = 500
            GridHeader.ScrollBars = MSFlexGridLib.ScrollBarsSettings.flexScrollBarBoth
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If

    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        ' XML generation runs only when the privilege check on lsUsrPrivInd with arguments 2 and 0
        ' returns true; otherwise this handler does nothing more.
        If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then
            pGeraXML1260()
        End If

    End Sub


End Class
