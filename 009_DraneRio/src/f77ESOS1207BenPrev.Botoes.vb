' Handles the buttons and toolbar of a form that lists, edits and deletes the records of one
' generation picked in lstLista, read and written through oEsoS1207BnPrv. CmdBusca_Click sets the
' generation keys parsed from lstLista.Text, then walks the result set with MontaSet and
' LeProximo, adding one tab-separated row per record to GridHeader. SALVA and EXCLUI read their
' keys back from fixed columns of the selected grid row, call Salva or Exclui, audit the change
' and reload the grid through CmdBusca_Click. Because the column positions written by AddItem are
' the ones read back here, reordering the AddItem fields breaks saving, deleting and selecting.
' Selection handlers mark rows by putting picOk's picture into a cell rather than by holding a
' separate list.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports CR77.HCPStat

Partial Friend Class f77ESOS1207BenPrev
    Inherits VB6Form

    ''' <summary>
    ''' Fills GridHeader with every record of the generation selected in lstLista for the competence
    ''' in txeCompet; any error is shown and control resumes at ExibirDados so Redraw and the mouse
    ''' pointer are always restored.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click

        Dim iTotReg As Short

        Dim i As Short
        Dim lsDescr As String = ""
        Dim lsVinculo As String = ""
        Dim lsApuracao As String = ""

        On Error GoTo error_

        ' Redraw stays off while rows are added and is only switched back on at ExibirDados.
        GridHeader.Redraw = False

        sMontaGrid()

        iTotReg = 0
        SSTab1.Tab = 0

        With oEsoS1207BnPrv
            ' lstLista.Text is read by position: characters 1-10 give the date, 14-21 the time and
            ' 25-28 the branch number.
            .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
            .HoraGeracao = Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = CInt(txeCompet.ClipText)
            .NroFilial = Microsoft.VisualBasic.Mid(lstLista.Text, 25, 4)

            ' The event id filter is only applied when midEvento holds a value; otherwise the set
            ' is not narrowed by event.
            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            .TotalSet = True
            .MontaSet()

            If .Retorno = 0 Then

                sAlinhaCamposDetalhe()

                ' Keeps just the header row so the loop's AddItem calls start right under it.
                GridHeader.Rows = 1

                Do While .Retorno = 0

                    iTotReg = iTotReg + 1

                    lsDescr = ""
                    lsVinculo = ""

                    ' Looks up the category description in slots 1 to 10 of vtESTipoCategoria;
                    ' with no match lsDescr stays empty and the grid shows "MV".
                    For i = 1 To 10
                        If .ESTipoCategoria = vtESTipoCategoria(i).CodTipo Then
                            lsDescr = vtESTipoCategoria(i).DenTipo
                            Exit For
                        End If
                    Next i

                    For i = 1 To 10
                        If .ESTipoVinculo = vtESTipoVinculo(i).CodTipo Then
                            lsVinculo = vtESTipoVinculo(i).DenTipo
                            Exit For
                        End If
                    Next i


                    ' Any indApuracao other than 1 is shown as annual.
                    If .indApuracao = 1 Then
                        lsApuracao = "1-Mensal"
                    Else
                        lsApuracao = "2-Anual(13ºSalário)"
                    End If

                    ' The leading vbTab leaves column 0 free for the selection picture, so the
                    ' data starts at column 1 (date), 2 (time), 3 (company), 4 (competence), 5
                    ' (branch), 7 (CPF), 15 (Exportado), 28 (worker name) and 37
                    ' (nrReciboRetorno); other handlers read these exact positions.
                    GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab &
                                       .CodEmpresa & vbTab & .Competencia & vbTab & .NroFilial & vbTab &
                                       oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab &
                                       .cpfTrab & vbTab &
                                       .nisTrab & vbTab &
                                       If(.CodPessoa = 0, "MV", .CodPessoa) & vbTab &
                                       If(.chvIdentificacao = "0", "MV", .chvIdentificacao) & vbTab &
                                       If(.matricula = "0", "MV", .matricula) & vbTab &
                                       If(lsDescr = "", "MV", lsDescr) & vbTab &
                                       If(lsVinculo = "", "MV", lsVinculo) & vbTab &
                                       .IndExportacao & vbTab &
                                       .Exportado & vbTab &
                                       .Evento & vbTab &
                                       "" & vbTab &
                                       .idEvento & vbTab &
                                       .indRetificacao & vbTab &
                                       .nrRecibo & vbTab &
                                       lsApuracao & vbTab &
                                       .perApuracao & vbTab &
                                       .tpAmb & vbTab &
                                       .procEmi & vbTab &
                                       .verProc & vbTab &
                                       .tpInscricao & vbTab &
                                       .nrInscricao & vbTab &
                                       .nomeTrab & vbTab &
                                       "" & vbTab &
                                       "" & vbTab &
                                       "" & vbTab &
                                       "" & vbTab &
                                       "" & vbTab &
                                       "" & vbTab &
                                       "" & vbTab &
                                       "" & vbTab &
                                       .nrReciboRetorno, -1)

                    .LeProximo()
                Loop
                ' With fewer than 30 records, blank rows pad the grid up to the visible height at 230
                ' units per row. For example, a height of 4600 gives 20 rows.
                If iTotReg < 30 And GridHeader.Height / 230 > GridHeader.Rows Then
                    GridHeader.Rows = ((GridHeader.Height / 230))
                End If
                ' Export is only enabled when the search returned at least one record.
                If iTotReg > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If

            End If
        End With

ExibirDados:

        GridHeader.Redraw = True
        Me.MousePointer = 0
        Exit Sub

error_:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume ExibirDados

    End Sub

    ''' <summary>
    ''' Passes the selected row's keys and worker data to f77ESOS1207BenPrevRec and opens it
    ''' modally; errors while reading the grid are ignored, so an empty or padding row just passes
    ''' blank values.
    ''' </summary>
    Private Sub cmdRemPerApur_Click() Handles cmdRemPerApur.Click

        On Error Resume Next

        '~~> Alimenta dados p/ exclusão
        f77ESOS1207BenPrevRec.CR_DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
        f77ESOS1207BenPrevRec.CR_HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
        f77ESOS1207BenPrevRec.CR_CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
        f77ESOS1207BenPrevRec.CR_Competencia = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
        f77ESOS1207BenPrevRec.CR_NroMatricula = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
        f77ESOS1207BenPrevRec.CR_NomeTrabalhador = GridHeader.get_TextMatrix(GridHeader.RowSel, 28)
        f77ESOS1207BenPrevRec.CR_CPF = GridHeader.get_TextMatrix(GridHeader.RowSel, 7)

        f77ESOS1207BenPrevRec.Show(1, Nothing)

    End Sub

    ''' <summary>
    ''' Marks column 0 of each row whose Exportado column (15) is "S" and whose column 37 holds a
    ''' value.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim n As Short
        Dim i As Short
        Dim RowE As Boolean
        Dim l_sIdEvento As String
        n = GridHeader.Rows - 1
        RowE = False
        l_sIdEvento = ""

        For i = 1 To n

            GridHeader.Row = i
            GridHeader.Col = 37
            l_sIdEvento = GridHeader.Text

            GridHeader.Col = 15


            ' Rows failing the test but having a date in column 1 trigger the warning, shown at
            ' most once per click thanks to RowE; the blank padding rows have no date and are
            ' skipped silently. Pictures already set are never cleared here.
            If GridHeader.Text = "S" And l_sIdEvento <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            Else

                GridHeader.Col = 1
                If GridHeader.Text <> "" Then
                    If Not RowE Then
                        MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", vbCritical, "Crítica")
                        RowE = True
                    End If

                End If


            End If
        Next i

    End Sub

    ''' <summary>
    ''' Marks column 2 of every grCot row whose column 0 is not empty.
    ''' </summary>
    Private Sub CmdSelTodasFolhas_Click() Handles CmdSelTodasFolhas.Click

        Dim i As Short

        With grCot
            For i = 1 To .Rows - 1
                'se tem cota
                .Row = i
                .Col = 0
                If .Text <> "" Then
                    .Col = 2
                    .CellPicture = picOk.Picture
                End If
            Next i
        End With

    End Sub

    ''' <summary>
    ''' Clears all items of the lstDados list at Index through sMarcaDesmarcaTodos; cmdTodSel_Click
    ''' below does the same with True to select them.
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short)

        sMarcaDesmarcaTodos((lstDados(Index)), False)

    End Sub

    Private Sub cmdTodSel_Click(ByRef Index As Short)

        sMarcaDesmarcaTodos((lstDados(Index)), True)

    End Sub

    ''' <summary>
    ''' Forwards errors raised by the CRMATR1 control to the common error display.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro

        Dim iRet As Short

        iRet = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)

    End Sub

    ''' <summary>
    ''' When a person is picked in CRMATR1, adds them to lstDados(3) only if their person type
    ''' appears in lstDados(2) and they are not already listed.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta

        On Error Resume Next

        Dim i As Short
        Dim lbAchei As Boolean

        DoEvents6()

        If Status Then

            With CRMATR1

                lbAchei = False

                For i = 0 To lstDados(2).ListCount - 1

                    ' Each lstDados(2) item starts with the person-type code followed by "-", so
                    ' the trimmed text before the first "-" is compared with CR_oTpPessoaCodigo.
                    If .CR_oTpPessoaCodigo = Trim(Microsoft.VisualBasic.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1)) Then
                        lbAchei = True
                        Exit For
                    End If
                Next

                If Not lbAchei Then
                    MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", vbCritical, "Crítica")
                Else


                    For i = 0 To lstDados(3).ListCount - 1
                        ' The last 10 characters of each lstDados(3) item hold the person code, so
                        ' a person already in the list leaves without adding a duplicate.
                        If .CR_oCodPessoa = Val(VB.Right(lstDados(3).List(i), 10)) Then
                            Exit Sub
                        End If
                    Next i


                    ' The 200 spaces push the right-aligned 10-character person code out of view
                    ' while keeping it at the end of the text for the duplicate check above.
                    lstDados(3).AddItem(.CR_oMatricula & "  -  " &
                                                 .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & VB.Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""), -1)

                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Dispatches the toolbar buttons by key; errors are shown under "Operação" and the mouse
    ''' pointer is reset at ExibirDados.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado

        Dim lbEnable As Boolean

        On Error GoTo error_

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            ' Editing unlocks the fields, switches to the detail tab and clears iExclGeracao so a
            ' later delete removes only the selected record.
            Case "EDITA" '======================================================================================================
                lbEnable = False

                sBloqueiaCampos(lbEnable)

                CRTBAR1.CR_SetBarra("2211100")

                iExclGeracao = False

                SSTab1.Tab = 1

            ' Cancel clears and relocks the fields and returns to the grid tab with the toolbar
            ' restored.
            Case "CANCELA" '====================================================================================================
                sLimpaCampos()

                lbEnable = True

                sBloqueiaCampos(lbEnable)

                SSTab1.Tab = 0
                CRTBAR1.CR_SetBarra("2222200")
            ' Saving needs the change privilege; the record is keyed by date, time, company,
            ' competence, branch and CPF from the selected grid row.
            Case "SALVA" '======================================================================================================
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.PrvAlter, 0) Then Exit Sub

                With oEsoS1207BnPrv
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = CInt(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
                    .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
                    .cpfTrab = GridHeader.get_TextMatrix(GridHeader.RowSel, 7)

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(8).Text
                    .nrRecibo = txCampo(9).Text

                    ' Exportado is set again after BuscaChave so Salva receives the value typed in
                    ' txCampo(1) whatever BuscaChave left in it.
                    .BuscaChave()
                    .Exportado = txCampo(1).Text
                    .Salva(2)

                    If .Retorno = 0 Then
                        'Audita alteração
                        oAudit.CR_Registra("S-120 Benefícios Previdenciários Trabalhador - RPPS" & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        ' On success the grid is reloaded and the cancel button on CRTBAR1 is
                        ' clicked to leave edit mode.
                        CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCancela)
                    End If


                End With
            ' Deleting needs the delete privilege; with iExclGeracao set the whole generation from
            ' lstLista is removed, otherwise only the selected row's record.
            Case "EXCLUI" '=====================================================================================================
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.PrvExclu, 0) Then Exit Sub

                If iExclGeracao Then
                    ' No is the default button, and any answer other than Yes leaves through Exit
                    ' Select without touching data.
                    If MsgBox6(" Você confirma a exclusão de toda geração Data: " &
                                    Microsoft.VisualBasic.Left(lstLista.Text, 10) & "  Hora: " &
                                Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then Exit Select
                Else

                    If oErr.CR_Msg(12, 292, "Exclusão") <> VB.MsgBoxResult.Yes Then Exit Select

                End If


                Me.MousePointer = 11

                With oEsoS1207BnPrv

                    If iExclGeracao Then
                        .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
                        .HoraGeracao = Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        ' Branch 0 and an empty CPF are passed as keys for the whole-generation
                        ' delete, while date, time and company come from lstLista and HSIS.
                        .NroFilial = 0
                        .cpfTrab = ""
                    Else
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = CInt(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
                        .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
                        .cpfTrab = GridHeader.get_TextMatrix(GridHeader.RowSel, 7)
                    End If

                    .Exclui()

                    If .Retorno = 0 Then

                        oAudit.CR_Registra("S-1207 Benefícios Previdenciários Trabalhador - RPPS/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCancela)
                        sLimpaCampos()
                        sMontaGrid()

                    End If
                End With

                ' After a generation delete the list is reloaded and the grid emptied, since the
                ' generation no longer exists; after a single delete the same generation is
                ' queried again. In both cases sCarregaLista runs again at the end.
                If iExclGeracao Then
                    sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()

                Else
                    CmdBusca_Click()
                End If
                sCarregaLista()
        End Select
ExibirDados:

        Me.MousePointer = 0
        Exit Sub

error_:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume ExibirDados

    End Sub

End Class
