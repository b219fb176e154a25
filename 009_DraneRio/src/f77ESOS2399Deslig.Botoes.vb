' Button and toolbar handlers of a form that lists, edits and deletes stored worker-termination
' records for the eSocial. A search takes the generation chosen in lstLista, with date, time and
' branch cut from fixed positions of its text, loads it into oEsoS2399Rem and walks its result set
' with MontaSet and LeProximo, writing one tab-separated row per record into GridHeader. Later
' actions read their key back from fixed columns of the selected grid row. The detail buttons pass
' that key to modal child forms, while the toolbar's save and delete refill oEsoS2399Rem from it,
' call Salva or Exclui, then reload the grid.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Class f77ESOS2399Deslig
    Inherits VBLibrary.VB6Form

    '--------------------------------------------------------------
    ' Objeto de Dados
    '--------------------------------------------------------------

    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim Lp As Short
        Dim Lp1 As Short
        Dim lsCodTipo As String
        Dim lsDesTipo As String
        Dim lsDesDeslig As String

        ' Any error jumps to L1, which shows it and resumes at L0, so the mouse pointer is always
        ' reset on the way out.
        On Error GoTo L1
        ' The grid is rebuilt before loading; Lp then counts the records added, which later
        ' decides grid padding and whether export is enabled.
        sMontaGrid()
        Lp = 0
        SSTab1.Tab = 0

        With oEsoS2399Rem
            ' lstLista's text is read by position: characters 1-10 are the date, 8 characters from
            ' position 14 the time, 4 from position 25 the branch. The whole-generation delete in
            ' CRTBAR1_Clicado reads the same positions, so the list format and both readers must
            ' change together.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .Competencia = txeCompet.ClipText
            .NroFilial = VB.Mid(lstLista.Text, 25, 4)

            ' idEvento is only overwritten when midEvento is non-empty; otherwise the value
            ' already held by oEsoS2399Rem is kept as a filter.
            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            ' TotalSet followed by MontaSet opens the result set; Retorno 0 means a current record
            ' is available, and the loop advances with LeProximo until Retorno becomes non-zero.
            .TotalSet = True
            .MontaSet()

            If .Retorno = 0 Then
                sAlinhaCamposDetalhe()
                ' Only the header row is kept, so AddItem appends records from row 1.
                GridHeader.Rows = 1
                Do While .Retorno = 0
                    Lp = Lp + 1

                    lsCodTipo = ""
                    lsDesTipo = ""
                    lsDesDeslig = ""

                    ' Both lookup tables are searched in slots 1 to 10 only; a code not found
                    ' there leaves the text empty in the grid. The category description is stored
                    ' in lsCodTipo, and the bond description in lsDesTipo.
                    For Lp1 = 1 To 10
                        If .ESTipoCategoria = vtESTipoCategoria(Lp1).CodTipo Then
                            lsCodTipo = vtESTipoCategoria(Lp1).DenTipo
                            Exit For
                        End If
                    Next
                    For Lp1 = 1 To 10
                        If .ESTipoVinculo = vtESTipoVinculo(Lp1).CodTipo Then
                            lsDesTipo = vtESTipoVinculo(Lp1).DenTipo
                            Exit For
                        End If
                    Next

                    ' Termination motive codes 1 to 6 and 99 get a fixed description; any other
                    ' value leaves column 28 empty.
                    If .mtvDeslig = 1 Then
                        lsDesDeslig = "1-Exoneração sem justa causa,por delib. da assembléia, sócios cotistas ou autoridade competente"
                    ElseIf .mtvDeslig = 2 Then
                        lsDesDeslig = "2-Término de Mandato do Diretor Não Empregado que não tenha sido reconduzido ao cargo"
                    ElseIf .mtvDeslig = 3 Then
                        lsDesDeslig = "3-Exoneração a pedido de Diretor Não Empregado"
                    ElseIf .mtvDeslig = 4 Then
                        lsDesDeslig = "4-Exoneração do Diretor Não Empregado por culpa recíproca ou força maior"
                    ElseIf .mtvDeslig = 5 Then
                        lsDesDeslig = "5-Morte do Diretor Não Empregado"
                    ElseIf .mtvDeslig = 6 Then
                        lsDesDeslig = "6-Exoneração por falência,encerramento ou supressão de parte da empresa"
                    ElseIf .mtvDeslig = 99 Then
                        lsDesDeslig = "99-Outros"
                    End If

                    ' Column 0 starts empty and later holds the selection picture. Then come 1
                    ' date, 2 time, 3 company, 4 competence, 5 branch, 6 branch name, 7 CPF, 9
                    ' CodPessoa, 10 chvIdentificacao, 15 Exportado and 26 worker name. Column 28
                    ' holds the motive text, and 32 is nrReciboRetorno. The other handlers read
                    ' these indexes directly, so adding or moving a field here shifts all of them.
                    GridHeader.AddItem(vbTab _
                                       & .DataGeracao & Chr(9) _
                                       & .HoraGeracao & Chr(9) _
                                       & .CodEmpresa & Chr(9) _
                                       & .Competencia & Chr(9) _
                                       & .NroFilial & Chr(9) _
                                       & oModObj.CR_f77GetNomeFilial(.CodEmpresa, _
                                       .NroFilial) & Chr(9) _
                                       & .cpfTrab & Chr(9) _
                                       & .nisTrab & Chr(9) _
                                       & .CodPessoa & Chr(9) _
                                       & .chvIdentificacao & Chr(9) _
                                       & .matricula & Chr(9) _
                                       & lsCodTipo & Chr(9) _
                                       & lsDesTipo & Chr(9) _
                                       & .IndExportacao & Chr(9) _
                                       & .Exportado & Chr(9) _
                                       & .Evento & Chr(9) _
                                       & "" & Chr(9) _
                                       & .idEvento & Chr(9) _
                                       & .indRetificacao & Chr(9) _
                                       & .nrRecibo & Chr(9) _
                                       & .tpAmb & Chr(9) _
                                       & .procEmi & Chr(9) _
                                       & .verProc & Chr(9) _
                                       & .tpInscricao & Chr(9) _
                                       & .nrInscricao & Chr(9) _
                                       & .nomeTrab & Chr(9) _
                                       & .indMV & Chr(9) _
                                       & lsDesDeslig & Chr(9) _
                                       & Format6(.dtDeslig, "dd/mm/yyyy", 0, 0) & Chr(9) _
                                       & .CodCateg & Chr(9) _
                                       & Format6(.dtFimQuar, "dd/mm/yyyy", 0, 0) & Chr(9) _
                                       & .nrReciboRetorno, -1)
                    .LeProximo()
                Loop

                ' With fewer than 30 records the grid is padded with blank rows to fill its height
                ' at 230 units per row. For example, a height of 4600 gives 20 rows, so 5 records
                ' leave 14 blank rows after the header and data. Blank rows have an empty column
                ' 1, which cmdSelecionaTodos uses to tell them apart.
                If Lp < 30 And GridHeader.Height / 230 > GridHeader.Rows Then
                    GridHeader.Rows = GridHeader.Height / 230
                End If

                ' Export is only possible when the search added at least one record.
                If Lp > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If

            End If
        End With

L0:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' The error is reported under the name CmdBusca_Click; Resume L0 then clears the error
        ' state before leaving.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, (16), "CmdBusca_Click", 0)
        Resume L0
    End Sub


    ''' <summary>
    ''' Opens the other-bonds form for the selected row, passing the key through CR_ properties
    ''' before the modal Show so the child can load that record.
    ''' </summary>
    Private Sub cmdOutrosVinc_Click() Handles cmdOutrosVinc.Click

        ' With Resume Next, an unreadable cell does not stop the form from opening; the property
        ' just keeps its previous value.
        On Error Resume Next

        '---------------------------------------------------------------------
        ' Na chamada do formulário passa-se para a mesma a chave primária para
        ' exibição dos dados cadastrados
        '---------------------------------------------------------------------
        f77ESOS2399OutrosVinculos.CR_DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
        f77ESOS2399OutrosVinculos.CR_HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
        f77ESOS2399OutrosVinculos.CR_CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
        f77ESOS2399OutrosVinculos.CR_Competencia = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
        ' CR_NroMatricula receives column 9, which the search fills with CodPessoa, not the
        ' matricula in column 11.
        f77ESOS2399OutrosVinculos.CR_NroMatricula = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
        f77ESOS2399OutrosVinculos.CR_NomeTrabalhador = GridHeader.get_TextMatrix(GridHeader.RowSel, 26)
        f77ESOS2399OutrosVinculos.CR_chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)
        ' Modal show: this handler waits until the child form is closed.
        f77ESOS2399OutrosVinculos.Show(1, Nothing) ' show modal
        Exit Sub

    End Sub

    ''' <summary>
    ''' Same key hand-off as cmdOutrosVinc_Click, but to the judicial-process form.
    ''' </summary>
    Private Sub cmdProcJud_Click() Handles cmdProcJud.Click

        On Error Resume Next

        '---------------------------------------------------------------------
        ' Na chamada do formulário passa-se para a mesma a chave primária para
        ' exibição dos dados cadastrados
        '---------------------------------------------------------------------
        f77ESOS2399ProcJud.CR_DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
        f77ESOS2399ProcJud.CR_HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
        f77ESOS2399ProcJud.CR_CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
        f77ESOS2399ProcJud.CR_Competencia = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
        f77ESOS2399ProcJud.CR_NroMatricula = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
        f77ESOS2399ProcJud.CR_NomeTrabalhador = GridHeader.get_TextMatrix(GridHeader.RowSel, 26)
        f77ESOS2399ProcJud.CR_chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)
        f77ESOS2399ProcJud.Show(1, Nothing)

    End Sub


    ''' <summary>
    ''' Same key hand-off, to the remuneration form.
    ''' </summary>
    Private Sub cmdRemPerApur_Click() Handles cmdRemPerApur.Click

        On Error Resume Next

        '---------------------------------------------------------------------
        ' Na chamada do formulário passa-se para a mesma a chave primária para
        ' exibição dos dados cadastrados
        '---------------------------------------------------------------------
        f77ESOS2399RemRec.CR_DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
        f77ESOS2399RemRec.CR_HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
        f77ESOS2399RemRec.CR_CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
        f77ESOS2399RemRec.CR_Competencia = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
        f77ESOS2399RemRec.CR_NroMatricula = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
        f77ESOS2399RemRec.CR_NomeTrabalhador = GridHeader.get_TextMatrix(GridHeader.RowSel, 26)
        f77ESOS2399RemRec.CR_ChvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)
        f77ESOS2399RemRec.Show(1, Nothing)

    End Sub

    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click

        Dim lLin As Short
        Dim lSelec As Boolean
        Dim lsLote As String

        ' lSelec makes the warning appear at most once per click, however many rows are rejected.
        lSelec = False
        lsLote = ""

        ' Row 0 is the header. Only rows with Exportado "S" in column 15 and a non-empty column 32
        ' get the check picture in column 0.
        For lLin = 1 To (GridHeader.Rows - 1)
            GridHeader.Row = lLin
            GridHeader.Col = 32
            lsLote = GridHeader.Text
            GridHeader.Col = 15
            ' A row is marked only if it is flagged as sent (S) and has a return receipt; rows
            ' already marked are never cleared here.
            If GridHeader.Text = "S" And lsLote <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            Else
                ' Column 1 is empty only on padding rows, so the warning is raised just for real
                ' records that cannot be selected.
                GridHeader.Col = 1
                If GridHeader.Text <> "" Then
                    If lSelec = False Then
                        MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        lSelec = True
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Marks column 2 of every grCot row whose column 0 is filled, skipping empty rows; existing
    ''' marks are left as they are.
    ''' </summary>
    Private Sub CmdSelTodasFolhas_Click() Handles CmdSelTodasFolhas.Click

        Dim Lp1 As Short
        For Lp1 = 1 To grCot.Rows - 1
            grCot.Row = Lp1
            grCot.Col = 0
            If grCot.Text <> "" Then
                grCot.Col = 2
                grCot.CellPicture = picOk.Picture
            End If
        Next

    End Sub

    Private Sub cmdTodDes_Click(ByRef Index As Short)

        ' Index picks which lstDados list gets all items unchecked.
        Call sMarcaDesmarcaTodos(lstDados(Index), False)

    End Sub

    Private Sub cmdTodSel_Click(ByRef Index As Short)

        ' Index picks which lstDados list gets all items checked.
        Call sMarcaDesmarcaTodos(lstDados(Index), True)

    End Sub

    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)

        Dim X As Short
        ' Errors raised by the matrícula selector are shown under a fixed context name and the
        ' selector's own type.
        X = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)

    End Sub


    ''' <summary>
    ''' Adds the worker picked in CRMATR1 to lstDados(3), but only if the worker's person type is
    ''' enabled and the worker is not already listed.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta

        Dim i As Short
        Dim liPessoa As Boolean

        On Error Resume Next
        ' Lets pending window messages run before the lists are read.
        DoEvents6()

        If Status = True Then
            With CRMATR1
                liPessoa = False
                For i = 0 To (lstDados(2).ListCount - 1)
                    ' The person-type code is the trimmed text before the first hyphen of each
                    ' lstDados(2) item, e.g. "3 - Name" gives "3".
                    If .CR_oTpPessoaCodigo = Trim(VB.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1)) Then
                        liPessoa = True
                        Exit For
                    End If
                Next i

                If liPessoa = False Then
                    MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If

                ' The last 10 characters of each item hold CodPessoa, so a person already listed
                ' is silently ignored.
                For i = 0 To lstDados(3).ListCount - 1
                    If .CR_oCodPessoa = Val(VB.Right(lstDados(3).List(i), 10)) Then
                        Exit Sub
                    End If
                Next

                ' Space(200) pushes the right-aligned 10-character CodPessoa out of view, and it
                ' is read back with Right(...,10) by the duplicate check above.
                lstDados(3).AddItem(CStr(.CR_oMatricula) & "  -  " & .CR_oNomePessoa & "  (Filial: " & CStr(.CR_oNroFilial) & ")" & Space(200) & oLib.CR_fAjustaDireita(CStr(.CR_oCodPessoa), 10, ""), -1)

            End With
        End If
    End Sub

    ''' <summary>
    ''' Dispatches toolbar buttons by Key; every path except SAI ends at L7, which resets the
    ''' pointer set to hourglass by EXCLUI.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo L8

        Select Case Button.Key
            Case "SAI"
                Call Me.Close()
                Exit Sub

            Case "EDITA"
                ' Editing unlocks the fields and clears iExclGeracao, so a later delete affects
                ' only the selected row.
                Call sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211101")
                iExclGeracao = False
                SSTab1.Tab = 1
            Case "CANCELA"
                sLimpaCampos()
                Call sBloqueiaCampos(True)
                SSTab1.Tab = 0
                CRTBAR1.CR_SetBarra("2222201")
            Case "SALVA"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.exAlterar, 0) = False Then
                    Exit Sub
                End If

                With oEsoS2399Rem
                    ' The record key comes from the selected grid row, while the edited fields
                    ' come from txCampo.
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
                    .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
                    .cpfTrab = GridHeader.get_TextMatrix(GridHeader.RowSel, 7)
                    .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(8).Text
                    .nrRecibo = txCampo(9).Text
                    .BuscaChave()
                    ' Exportado is assigned again after BuscaChave, so whatever the lookup leaves
                    ' in it is replaced by txCampo(1) before Salva(2).
                    .Exportado = txCampo(1).Text
                    .Salva(2)
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S-1200 Remuneração Trabalhador - RGPS" & .DataGeracao & "-" & .HoraGeracao & _
                                           " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                        ' After a successful save the search is rerun to show the stored values,
                        ' then toolbar button 7 is pressed programmatically.
                        Call CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(7)

                    End If
                End With

            Case "EXCLUI"

                ' Deletion requires the delete privilege; refusal leaves everything unchanged.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.exExcluir, 0) = False Then
                    Exit Sub
                End If

                ' iExclGeracao chooses between confirming deletion of the whole generation shown
                ' in lstLista and the standard single-record confirmation; answering anything but
                ' yes ends at L7.
                If iExclGeracao = True Then
                    If MsgBox6(" Você confirma a exclusão de toda geração " & _
                           "Data: " & VB.Left(lstLista.Text, 10) & _
                           "  Hora: " & VB.Mid(lstLista.Text, 14, 8), vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão") <> vbYes Then
                        Exit Select
                    End If
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                        Exit Select
                    End If
                End If

                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                With oEsoS2399Rem
                    ' A whole-generation delete keys only on date, time and the login company,
                    ' with branch 0 and blank CPF and identification key. A single delete uses the
                    ' selected row's key.
                    If iExclGeracao = True Then
                        .DataGeracao = VB.Left(lstLista.Text, 10)
                        .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                        .NroFilial = 0
                        .cpfTrab = ""
                        .chvIdentificacao = ""
                    Else
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
                        .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
                        .cpfTrab = GridHeader.get_TextMatrix(GridHeader.RowSel, 7)
                        .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)
                    End If
                    .Exclui()
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S-1200 Remuneração Trabalhador - RGPS/Exclui" & _
                                           "/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & _
                                           " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        Call CRTBAR1.CR_ClicaBotao(7)
                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With

                ' After a whole-generation delete the generation list is reloaded, the flag is
                ' cleared and the grid is left empty. After a single delete, the search is rerun
                ' for the same generation.
                If iExclGeracao = True Then
                    Call sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()
                Else

                    Call CmdBusca_Click()
                End If
                Call sCarregaLista()

            Case "IMPRIME"
                ' The print form is shown non-modal, so this handler continues right away and
                ' refreshes itself.
                f77ESOS2399Impressao.Show(0, Nothing)
                DoEvents6()

                Me.Refresh()


        End Select


' Shared exit for the normal end of the Select and for the error path.
L7:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L8:
        ' The error is reported under the context "Operação", then Resume L7 resets the pointer.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L7


    End Sub
End Class
