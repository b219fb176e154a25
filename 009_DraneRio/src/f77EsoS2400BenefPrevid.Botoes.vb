' Lists the previdentiary benefit records of a chosen generation batch in GridHeader and acts on
' them, using oEsoS2400BnPrv as the record cursor both for reading and for updating. CmdBusca
' fills the grid from the lstLista line. In exclusion mode, column 0 holds picOk.Picture as the
' row mark that select-all sets, deselect-all clears and cmdGeraExclEvento reads back. The grid
' column positions written by CmdBusca (1-5, 10, 15, 28, 30, 70) are read by the other handlers,
' so the fill order must stay in step with them. CRMATR1 events append picked registrations to
' lstDados(3).
Imports ADODB
Imports VBLibrary
Imports CRSelMat80.CRMATR

Partial Friend Class f77EsoS2400BenefPrevid
	Inherits VB6Form

    ''' <summary>
    ''' Reads the chosen batch, writes one grid row per record and enables export when rows were
    ''' listed; any error is shown and the mouse pointer is reset.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click

        Dim lsNmTipoCateg As String = "", lsNmTipoVinc As String = ""
        Dim lsNmTipoRegime As String = ""
        Dim lsNmTipoMtvFim As String = ""
        Dim iContador As Short

        On Error GoTo TrataErro

        sMontaGrid()

        iContador = 0


        With oEsoS2400BnPrv

            ' The lstLista line is parsed by position: characters 1-10 are the date, 14-21 the
            ' time and 25-28 the branch number, so "dd/mm/yyyy - hh:mm:ss - 0001" yields branch 1.
            .DataGeracao = Strings.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            ' ClipText holds the competence without its mask, e.g. "202403", which CInt turns into
            ' 202403.
            .Competencia = CInt(txeCompet.ClipText)
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            ' TotalSet True makes MontaSet open the set for the whole batch, unlike the
            ' single-record read in cmdGeraExclEvento, which sets it False.
            .TotalSet = True
            .MontaSet()
            ' Retorno 0 means a current record exists; otherwise the grid is left as sMontaGrid
            ' built it and the export button keeps its state.
            If .Retorno = 0 Then
                GridHeader.Rows = 1
                Do While .Retorno = 0

                    iContador = iContador + 1
                    ' The names are reset for each record so that a value not found in the lookups
                    ' shows blank instead of the previous record's text.
                    lsNmTipoCateg = ""
                    lsNmTipoVinc = ""
                    lsNmTipoRegime = ""
                    lsNmTipoMtvFim = ""

                    ' Only entries 1 to 10 of the category table are searched; an unmatched code
                    ' leaves the name empty.
                    For i As Short = 1 To 10

                        If .ESTipoCategoria = vtESTipoCategoria(i).CodTipo Then

                            lsNmTipoCateg = vtESTipoCategoria(i).DenTipo
                            Exit For

                        End If

                    Next

                    For i As Short = 1 To 10

                        If .ESTipoVinculo = vtESTipoVinculo(i).CodTipo Then

                            lsNmTipoVinc = vtESTipoVinculo(i).DenTipo
                            Exit For

                        End If

                    Next

                    'Tipo de Regime Prev.
                    Select Case .tpPlanRP
                        ' Any other tpPlanRP value leaves the regime column empty.
                        Case 1
                            lsNmTipoRegime = "1-Plano previdenciário ou único"
                        Case 2
                            lsNmTipoRegime = "2-Plano financeiro"
                    End Select

                    'Motivo de Término
                    If Trim(.mtvFim) <> "" Then
                        ' The column shows code and description, e.g. "1-" followed by the
                        ' "TPCEBNPR" text for code 1.
                        lsNmTipoMtvFim = .mtvFim & "-" & oModObj.CR_fGetDescrCarac("TPCEBNPR", VB6SpecialMethods.ByVal6(.mtvFim))
                    End If

                    ' The leading vbTab leaves column 0 empty for the selection picture, so data
                    ' starts at column 1: date 1, time 2, company 3, competence 4, branch 5,
                    ' chvIdentificacao 10, Exportado 15, tpBenef 28, nrBenef 30 and
                    ' nrReciboRetorno 70, the positions the other handlers read.
                    GridHeader.AddItem(vbTab _
                                        & .DataGeracao & vbTab _
                                        & .HoraGeracao & vbTab _
                                        & .CodEmpresa & vbTab _
                                        & VB6Methods.Format6(.Competencia, "0000/00", 0, 0) & vbTab _
                                        & .NroFilial & vbTab _
                                        & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab _
                                        & "" & vbTab _
                                        & "" & vbTab _
                                        & .CodPessoa & vbTab _
                                        & .chvIdentificacao & vbTab _
                                        & "" & vbTab _
                                        & lsNmTipoCateg & vbTab _
                                        & lsNmTipoVinc & vbTab _
                                        & .IndExportacao & vbTab _
                                        & .Exportado & vbTab _
                                        & .Evento & vbTab _
                                        & .idEvento & vbTab _
                                        & .indRetificacao & vbTab _
                                        & .nrRecibo & vbTab _
                                        & .tpAmb & vbTab _
                                        & .procEmi & vbTab _
                                        & .verProc & vbTab _
                                        & .tpInscricao & vbTab _
                                        & .nrInscricao & vbTab _
                                        & "" & vbTab _
                                        & .cpfBenef & vbTab _
                                        & .nmBenefic & vbTab _
                                        & .tpBenef & vbTab _
                                        & oModObj.CR_fGetDescrCarac("TPBNPRPP", VB6SpecialMethods.ByVal6(.tpBenef)) & vbTab _
                                        & .nrBenef & vbTab _
                                        & VB6Methods.Format6(.dtNascto, "dd/mm/yyyy", 0, 0) & vbTab _
                                        & .codMunicipioNascto & vbTab _
                                        & .ufNascto & vbTab _
                                        & .paisNascto & vbTab _
                                        & .paisNacionalidade & vbTab _
                                        & .NomeMae & vbTab _
                                        & .nomePai & vbTab _
                                        & .tpLogradouroEndBR & vbTab _
                                        & .descLogradouroEndBR & vbTab _
                                        & .nrLogradouroEndBR & vbTab _
                                        & .complementoEndBR & vbTab _
                                        & .bairroEndBR & vbTab _
                                        & .cepEndBR & vbTab _
                                        & .codMunicipioEndBR & vbTab _
                                        & .ufEndBR & vbTab _
                                        & .paisResidenciaEndExt & vbTab _
                                        & .descLogradouroEndExt & vbTab _
                                        & .nrLogradouroEndExt & vbTab _
                                        & .complementoEndExt & vbTab _
                                        & .bairroEndExt & vbTab _
                                        & .nomeCidadeEndExt & vbTab _
                                        & .codPostalEndExt & vbTab _
                                        & lsNmTipoRegime & vbTab _
                                        & .tpBenefIni & vbTab _
                                        & .nrBenefIni & vbTab _
                                        & If(VB6Methods.IsDate6(.dtBenefIni) = True, VB6Methods.Format6(.dtBenefIni, "dd/mm/yyyy", 0, 0), "") & vbTab _
                                        & If(Trim(.tpBenefIni) <> "", VB6Methods.Format6(.vrBenefIni, "#,##0.00", 0, 0), "") & vbTab _
                                        & .idQuotaIni & vbTab _
                                        & .cpfInstIni & vbTab _
                                        & .tpBenefAlt & vbTab _
                                        & .nrBenefAlt & vbTab _
                                        & If(VB6Methods.IsDate6(.dtIniBenefAlt) = True, VB6Methods.Format6(.dtIniBenefAlt, "dd/mm/yyyy", 0, 0), "") & vbTab _
                                        & If(Trim(.tpBenefAlt) <> "", VB6Methods.Format6(.vrBenefAlt, "#,##0.00", 0, 0), "") & vbTab _
                                        & .idQuotaAlt & vbTab _
                                        & .cpfInstAlt & vbTab _
                                        & .tpBenefFim & vbTab _
                                        & .nrBenefFim & vbTab _
                                        & If(VB6Methods.IsDate6(.dtBenefFim) = True, VB6Methods.Format6(.dtBenefFim, "dd/mm/yyyy", 0, 0), "") & vbTab _
                                        & lsNmTipoMtvFim & vbTab _
                                        & .nrReciboRetorno _
                                        , -1)

                    ' LeProximo advances the cursor and sets Retorno nonzero after the last
                    ' record, which ends the loop.
                    .LeProximo()
                Loop

                ' With fewer than 14 records the grid is padded with empty rows to fill its height
                ' at 230 units per row, e.g. a height of 3450 gives 15 rows; those rows have an
                ' empty column 1, which the select and deselect handlers use to skip them.
                If iContador < 14 Then
                    GridHeader.Rows = GridHeader.Height / 230
                End If

                If iContador > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If

            End If

        End With

Sair:

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Sair

    End Sub

    ''' <summary>
    ''' Clears the column 0 mark on every row that has data, leaving padding rows untouched.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click

        'Desmarcar todos

        Dim iLinha As Short

        For iLinha = 1 To GridHeader.Rows - 1

            GridHeader.Row = iLinha
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                ' Loading an empty picture removes the picOk mark that cmdGeraExclEvento looks
                ' for.
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Toggles exclusion mode with the shared idEvExcl flag: width 0 hides the mark column and
    ''' disables its buttons, width 500 shows it and enables them.
    ''' </summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click

        If idEvExcl Then
            GridHeader.ColWidth(0) = 0
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.ColWidth(0) = 500
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If

    End Sub


    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        ' Export runs only when the user holds the execution privilege for lsUsrPrivInd.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crExecucao, 0) Then
            pGeraXML2400()
        End If

    End Sub

    ''' <summary>
    ''' For each marked row, rereads the record, flags it as excluded and creates a matching
    ''' exclusion record stamped with one shared date and time for the whole run.
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click

        Dim dSeg As Double
        Dim dtDtGer As DateTime
        Dim cHrGer As String = ""
        Dim iLinha As Short
        Dim bGerou As Boolean = False
        Dim iTotReg As Short

        'Aguardar 1 segundo
        dSeg = VB6Methods.Timer6()
        ' Timer6 counts seconds since midnight; the wait lasts just over a second, and the >= test
        ' ends it early if midnight passes and the count restarts.
        Do While VB6Methods.Timer6() <= dSeg + 1 AndAlso VB6Methods.Timer6() >= dSeg
            'Aguarda
            System.Threading.Thread.Sleep(10)
        Loop

        ' The stamp is taken once, after the wait, so every exclusion record of this run shares
        ' the same date and hh:mm:ss time.
        dtDtGer = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        cHrGer = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        iTotReg = 0

        For iLinha = 1 To GridHeader.Rows - 1

            GridHeader.Row = iLinha
            GridHeader.Col = 0
            ' Only rows carrying the picOk.Picture mark set by select-all are processed.
            If GridHeader.CellPicture Is picOk.Picture Then

                ' iTotReg counts marked rows whether or not their record is found, so the "none
                ' selected" message depends only on the marks.
                iTotReg = iTotReg + 1

                With oEsoS2400BnPrv

                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    ' The grid shows competence as "2024/03"; the first four and last two
                    ' characters rebuild 202403.
                    .Competencia = CInt(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                    .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                    .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 28)
                    .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 30)

                    ' TotalSet False makes MontaSet look up a single record by the key fields set
                    ' above instead of the whole batch.
                    .TotalSet = False
                    .MontaSet()
                    If .Retorno = 0 Then

                        ' BuscaChave loads the record before Exportado is set to "E" and it is
                        ' saved with Salva(2).
                        .BuscaChave()

                        .Exportado = "E"
                        .Salva(2)

                        With oExclEventos

                            .DataGeracao = dtDtGer
                            .HoraGeracao = cHrGer

                            .CodEmpresa = oEsoS2400BnPrv.CodEmpresa
                            .NroFilial = oEsoS2400BnPrv.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS2400BnPrv.Evento
                            .tpAmb = oEsoS2400BnPrv.tpAmb
                            .procEmi = oEsoS2400BnPrv.procEmi
                            .verProc = oEsoS2400BnPrv.verProc
                            .tpInscricao = oEsoS2400BnPrv.tpInscricao
                            .nrInscricao = oEsoS2400BnPrv.nrInscricao
                            ' The exclusion points at the original event through its return
                            ' receipt, which is why select-all accepts only rows that have one.
                            .nrReciboEvento = oEsoS2400BnPrv.nrReciboRetorno
                            .cpfTrab = oEsoS2400BnPrv.cpfTrab
                            .nisTrab = oEsoS2400BnPrv.nisTrab
                            .indApuracao = 0
                            .perApuracao = ""

                            .BuscaChave()

                            ' A fresh S-3000 event id is built from the inscription type and
                            ' number copied above, and the new record is saved with Salva(1)
                            ' without a return receipt.
                            .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            .nrReciboRetorno = ""
                            .Salva(1)

                            bGerou = True

                        End With
                    End If

                End With
            End If
        Next

        ' The success notice and the "none selected" warning are independent; marked rows whose
        ' record is not found give neither.
        If bGerou Then
            VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
        End If

        If iTotReg = 0 Then
            VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
        End If

    End Sub


    ''' <summary>
    ''' Marks every row whose column 15 is "S" and whose column 70 receipt is filled; other rows
    ''' with data trigger the warning once, through bPassou.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click

        Dim iLinha As Short
        Dim bPassou As Boolean = False
        Dim sNumRecep As String = ""

        'Selecionar todos
        For iLinha = 1 To GridHeader.Rows - 1

            GridHeader.Row = iLinha
            GridHeader.Col = 70
            sNumRecep = GridHeader.Text

            'somente do ambiente do eSocial.
            GridHeader.Col = 15
            If GridHeader.Text = "S" And sNumRecep <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            Else
                GridHeader.Col = 1
                ' A non-empty column 1 separates real records from padding rows, which are skipped
                ' silently.
                If GridHeader.Text <> "" Then
                    If bPassou = False Then
                        VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        bPassou = True
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Index picks which lstDados list to change; False unchecks all its items through
    ''' sMarcaDesmarcaTodos.
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short) 'Matrículas listadas

        Dim aList As VB6CheckedListBox
        Dim bMarca As Boolean

        aList = lstDados.Item(Index)
        bMarca = False
        Call sMarcaDesmarcaTodos(aList, bMarca)

    End Sub

    ''' <summary>
    ''' Same as cmdTodDes_Click but passes True to check all items.
    ''' </summary>
    Private Sub cmdTodSel_Click(ByRef Index As Short) 'Matrículas listadas

        Dim aList As VB6CheckedListBox
        Dim bMarca As Boolean

        aList = lstDados.Item(Index)
        bMarca = True
        Call sMarcaDesmarcaTodos(aList, bMarca)

    End Sub

    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro

        ' Shows the selector's error with "Seleção de Matrícula" as the context; the returned
        ' value is not used.
        Dim iRet As Short = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)

    End Sub

    ''' <summary>
    ''' When the selector returns a person, adds that person to lstDados(3), but only if their
    ''' person type is listed in lstDados(2) and they are not already present.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta

        Dim i As Short

        On Error GoTo TrataErro

        VB6Methods.DoEvents6()

        If Status Then
            With CRMATR1
                Dim bAchouTpPess As Boolean
                bAchouTpPess = False
                For i = 0 To lstDados.Item(2).ListCount - 1
                    ' Items of lstDados(2) are read as "code - description"; the trimmed text
                    ' before the first "-" is compared with the person type code.
                    If .CR_oTpPessoaCodigo = Trim(Strings.Left(lstDados.Item(2).List(i), InStr(lstDados.Item(2).List(i), "-") - 1)) Then
                        bAchouTpPess = True
                        Exit For
                    End If
                Next
                If Not bAchouTpPess Then
                    VB6Methods.MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If
                ' Duplicates are found by reading the last ten characters of each lstDados(3) item
                ' as a number and comparing it with CR_oCodPessoa.
                For i = 0 To lstDados.Item(3).ListCount - 1
                    If .CR_oCodPessoa = Val(Strings.Right(lstDados.Item(3).List(i), 10)) Then
                        Exit Sub
                    End If
                Next

                ' Space(200) pushes the person code far to the right, and the code is
                ' right-aligned into the final ten characters that the duplicate check reads.
                lstDados.Item(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""), -1)
            End With

        End If

        Exit Sub

TrataErro:

        ' Errors are shown with this handler's name, and the handler then ends without adding
        ' anything.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CRMATR1_Resposta", 0)

    End Sub
End Class
