' Handles the buttons of a form that lists oEsoS1250 records in GridHeader and exports them.
' CmdBusca_Click checks the typed competence and reads the generation date, time and branch from
' the line selected in lstLista. It has oEsoS1250 open a record set and walks it with LeProximo,
' adding one tab-separated grid row per record. Export is enabled only when a row was listed.
' cmdExcluiEvento toggles a selection column that cmdDesmarcaTodos clears, and cmdExportacao
' checks a privilege before calling pGeraXML1250.
Imports VBLibrary

Partial Friend Class f77ESOS1250MensalAqsProducao
    Inherits VBLibrary.VB6Form

    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim i12 As Short
        Dim i As Short
        Dim sEscolha As String = ""
        Dim lID As String = ""
        Dim lDenTipo As String = ""
        Dim lCodTipoAnt As String = ""
        Dim lVlrBruto As String = ""
        Dim lVlrContrib As String = ""
        Dim lVlrGilrat As String = ""
        Dim lVlrsenarr As String = ""
        Dim lTpInscProd As String = ""
        On Error GoTo L1
        ' ClipText leaves out the mask literals, so anything other than six typed characters makes
        ' the click do nothing.
        If VB6Methods.Len6(txeCompet.ClipText) <> 6 Then Exit Sub
        cmdExportacao.Enabled = False
        ' For a six-character value, the first four plus the last two is the whole string, so
        ' "202401" stays "202401".
        sEscolha = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)
        ' A True result is handled as a rejection: message 535 is shown, focus returns to the
        ' field and no search runs.
        If oLib.CR_fValidaCompetencia(sEscolha) Then
            X = oErr.CR_Msg(535, vbCritical, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If
        sMontaGrid()
        i12 = 0
        With oEsoS1250
            ' lstLista.Text is cut by fixed positions: characters 1–10 are the date, 14–21 the
            ' time and 25–28 the branch number. CShort raises an error if those four characters
            ' are not numeric, which lands in L1.
            .DataGeracao = Strings.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = txeCompet.ClipText
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            ' An event id already held in midEvento narrows the set. When it is empty, idEvento
            ' keeps its current value.
            If midEvento <> "" Then .idEvento = midEvento
            .TotalSet = True
            .MontaSet()
            ' A non-zero Retorno right after MontaSet means there is nothing to read, so grid
            ' filling is skipped.
            If .Retorno Then GoTo L0
            ' Only the header row is kept, and drawing is suspended while rows are appended.
            GridHeader.Rows = 1
            GridHeader.Redraw = False
            ' lID holds the current event id so a change can be detected after each LeProximo.
            lID = .idEvento
            Dim nlinha As Integer = 0
            Do While .Retorno = 0
                ' i12 is kept equal to the grid row index of the row about to be added, counting
                ' hidden separator rows too.
                i12 += 1
                lDenTipo = ""
                ' Only the first seven entries of vtESIndAqs are searched. If none matches
                ' indAquisicao, the description column is empty.
                For i = 1 To 7
                    If .indAquisicao = vtESIndAqs(i).CodTipo Then
                        lDenTipo = vtESIndAqs(i).DenTipo
                        Exit For
                    End If
                Next
                ' nlinha numbers consecutive groups of the same producer. For producers A, A, B, C
                ' the groups are 1, 1, 2, 3, because the first record starts group 1 and each
                ' change adds one.
                If lCodTipoAnt <> "" And lCodTipoAnt <> .InscricaoProdutor Then
                    nlinha += 1
                    lCodTipoAnt = .InscricaoProdutor
                    ' In even-numbered groups the producer values carry a leading space, so equal
                    ' values in neighbouring groups do not have identical text.
                    If nlinha Mod 2 = 0 Then
                        lVlrBruto = " " & VB6Methods.Format6(.vlrBrutoProd, "#,##0.00")
                        lVlrContrib = " " & VB6Methods.Format6(.vlrContribDescPRProd, "#,##0.00")
                        lVlrGilrat = " " & VB6Methods.Format6(.vlrGilratDescPRProd, "#,##0.00")
                        lVlrsenarr = " " & VB6Methods.Format6(.vlrSenarDescPRProd, "#,##0.00")
                        lTpInscProd = If(.tpInscProdutor = 1, " 1-CNPJ", " 2-CPF")
                    Else
                        lVlrBruto = VB6Methods.Format6(.vlrBrutoProd, "#,##0.00")
                        lVlrContrib = VB6Methods.Format6(.vlrContribDescPRProd, "#,##0.00")
                        lVlrGilrat = VB6Methods.Format6(.vlrGilratDescPRProd, "#,##0.00")
                        lVlrsenarr = VB6Methods.Format6(.vlrSenarDescPRProd, "#,##0.00")
                        lTpInscProd = If(.tpInscProdutor = 1, "1-CNPJ", "2-CPF")
                    End If

                Else
                    If lCodTipoAnt = "" Then
                        nlinha += 1
                        lCodTipoAnt = .InscricaoProdutor
                    End If
                    If nlinha Mod 2 = 0 Then
                        lVlrBruto = " " & VB6Methods.Format6(.vlrBrutoProd, "#,##0.00")
                        lVlrContrib = " " & VB6Methods.Format6(.vlrContribDescPRProd, "#,##0.00")
                        lVlrGilrat = " " & VB6Methods.Format6(.vlrGilratDescPRProd, "#,##0.00")
                        lVlrsenarr = " " & VB6Methods.Format6(.vlrSenarDescPRProd, "#,##0.00")
                        lTpInscProd = If(.tpInscProdutor = 1, " 1-CNPJ", " 2-CPF")
                    Else
                        lVlrBruto = VB6Methods.Format6(.vlrBrutoProd, "#,##0.00")
                        lVlrContrib = VB6Methods.Format6(.vlrContribDescPRProd, "#,##0.00")
                        lVlrGilrat = VB6Methods.Format6(.vlrGilratDescPRProd, "#,##0.00")
                        lVlrsenarr = VB6Methods.Format6(.vlrSenarDescPRProd, "#,##0.00")
                        lTpInscProd = If(.tpInscProdutor = 1, "1-CNPJ", "2-CPF")
                    End If
                End If
                ' Column 0 gets a single space and serves as the picture column shown in exclusion
                ' mode. Empty Exportado and receipt values are written as a space.
                GridHeader.AddItem(" " & vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & VB6Methods.Format6(.Competencia, "0000/00") & vbTab & .NroFilial & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .IndExportacao & vbTab _
                                   & If(.Exportado = "", " ", .Exportado) & vbTab _
                                   & .Evento & vbTab _
                                   & "" & vbTab _
                                   & .idEvento & vbTab _
                                   & If(.indApuracao = 2, "2-13º Salário", "1-Folha Mensal") & vbTab _
                                   & .perApuracao & vbTab _
                                   & If(.indRetificacao = 1, "1-Não", "2-Sim") & vbTab _
                                   & If(.nrRecibo = "", " ", .nrRecibo) & vbTab _
                                   & .tpAmb & vbTab _
                                   & .procEmi & vbTab _
                                   & "" & vbTab _
                                   & .verProc & vbTab _
                                   & .tpInscricao & vbTab _
                                   & .nrInscricao & vbTab _
                                   & If(.tpInscricaoAdq = 1, "1-CNPJ", "2-CPF") & vbTab _
                                   & .nrInscricaoAdq & vbTab _
                                   & VB6Methods.Format6(.vlrTotalAquisicaoAdq, "#,##0.00") & vbTab _
                                   & lTpInscProd & vbTab _
                                   & .nrInscProdutor & vbTab _
                                   & .nomeProdutor & vbTab _
                                   & lDenTipo & vbTab _
                                   & lVlrBruto & vbTab _
                                   & lVlrContrib & vbTab _
                                   & lVlrGilrat & vbTab _
                                   & lVlrsenarr & vbTab _
                                   & .serieNF & vbTab _
                                   & .numDoctoNF & vbTab _
                                   & VB6Methods.Format6(.dtEmissaoNF, "dd/mm/yyyy") & vbTab _
                                   & VB6Methods.Format6(.vlrBruto, "#,##0.00") & vbTab _
                                   & VB6Methods.Format6(.vlrContribDescPR, "#,##0.00") & vbTab _
                                   & VB6Methods.Format6(.vlrGilratDescPR, "#,##0.00") & vbTab _
                                   & VB6Methods.Format6(.vlrSenarDescPR, "#,##0.00") & vbTab _
                                   & .nrProcJud & vbTab _
                                   & .InscricaoEmp & vbTab _
                                   & .InscricaoAdq & vbTab _
                                   & .InscricaoProdutor & vbTab _
                                   & .codSuspProcJud & vbTab _
                                   & .vrCPNRet & vbTab _
                                   & .vrRatNRet & vbTab _
                                   & .vrSenarNRet & vbTab _
                                   & If(.nrReciboRetorno = "", " ", .nrReciboRetorno)
                           )

                ' LeProximo moves to the next record and sets Retorno, which ends the loop once it
                ' is non-zero.
                .LeProximo()
                ' When the event id changes, an extra zero-height row is reserved. After row 1, a
                ' new id makes i12 2, grows Rows to 3 and hides row 2, and the next record goes to
                ' row 3.
                If lID <> .idEvento Then
                    lID = .idEvento
                    i12 += 1
                    If i12 = GridHeader.Rows Then
                        GridHeader.Rows = i12 + 1
                    End If
                    GridHeader.RowHeight(i12) = 0
                End If
            Loop
            ' Export is enabled only if at least one row was counted.
            If i12 > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If
            ' Evitar erro na impressão (apresentação das 2 últimas linhas)
            For i = 0 To 25
                ' These padding rows have an empty column 1, so cmdDesmarcaTodos skips them.
                GridHeader.AddItem("")
            Next
        End With
        GridHeader.Redraw = True
L0:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' After the error is shown, drawing is restored and control resumes at L0 so the pointer
        ' is reset.
        X = oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "CmdBusca_Click", 0)
        GridHeader.Redraw = True
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Clears the picture in column 0 of every row whose column 1 is filled, leaving hidden
    ''' separator and padding rows untouched.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim X As Short
        For X = 1 To GridHeader.Rows - 1
            GridHeader.Row = X
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                ' LoadPicture6 with no argument is used to blank the cell picture.
                GridHeader.CellPicture = VB6Methods.LoadPicture6()
            End If
        Next X
    End Sub

    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        ' idEvExcl records whether exclusion mode is on. Each click flips it, showing column 0 at
        ' width 500 with the three selection buttons enabled, or hiding the column and disabling
        ' them.
        If idEvExcl Then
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
        ' The XML is generated only when the user holds the inclusion privilege for lsUsrPrivInd.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivInclusao, 0) Then
            pGeraXML1250()
        End If
    End Sub

End Class
