' Lists the monthly generations of S-1260 records stored in ESO_S1260_MENSAL_COM_PRODUCAO and lets
' the user edit a record's export flags, delete one record or a whole generation, and mark records
' so that S-3000 exclusion events are created for them. A competence typed in txeCompet fills
' lstLista through sCarregaLista, choosing a list entry loads the grid through CmdBusca_Click, and
' clicking a grid row loads that record into oEsoS1260 and the four txCampo boxes. The handlers
' share the oEsoS1260 object, the grid's fixed column positions (1 to 5 hold the key, 11 the event
' id, 8 and 47 the receipt check) and the flags iExclGeracao and idEvExcl. iExclGeracao decides
' whether EXCLUI deletes a whole generation or a single row.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Class f77ESOS1260MensalComProducao
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' For every grid row marked with picOk in column 0, reloads its S-1260 record, sets Exportado
    ''' to "E", and writes a matching S-3000 exclusion record to oExclEventos unless one with the
    ''' same key already exists.
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click

        Dim i As Short

        ' Waits until Timer6 is more than one second past its starting value, so the date and time
        ' captured below come at least one second after the click. The second condition ends the
        ' wait early if the counter drops below its start, as happens when a
        ' seconds-since-midnight counter wraps.
        Dim vTimer As Double = Timer6()
        Dim dDatGer As Date
        Dim sHoraGer As String = ""

        Do While Timer6() <= vTimer + 1 AndAlso Timer6() >= vTimer
            '--- Dorme por 1 segundos
            System.Threading.Thread.Sleep(50)
        Loop

        ' The date and time are taken once, before the loop, so every exclusion record created by
        ' this click shares the same DataGeracao and HoraGeracao pair.
        dDatGer = Format6(Today, "dd/mm/yyyy")
        sHoraGer = Format6(TimeOfDay, "hh:mm:ss")
        Dim ind As Short = 0
        Dim geraExcl As Boolean = False

        ' Row 0 is the header, so data rows start at 1.
        For i = 1 To GridHeader.Rows - 1

            GridHeader.Row = i
            GridHeader.Col = 0

            ' A row counts as selected only when its column-0 picture has the same handle as
            ' picOk's picture.
            If GetPictureHandle6(GridHeader.CellPicture) = GetPictureHandle6(picOk.Picture) Then
                ind = ind + 1
                With oEsoS1260
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    ' Column 4 holds the competence as text, and its first four and last two
                    ' characters are joined, so "2024/05" becomes 202405.
                    .Competencia = CInt(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) &
                                   VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                    .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))

                    .InscricaoProd = GridHeader.TextMatrix(GridHeader.RowSel, 32)
                    .InscricaoAdquirente = GridHeader.TextMatrix(GridHeader.RowSel, 33)
                    .serieNF = GridHeader.TextMatrix(GridHeader.RowSel, 34)
                    .numDoctoNF = GridHeader.TextMatrix(GridHeader.RowSel, 35)

                    .TotalSet = False
                    .MontaSet()
                    ' Retorno 0 after MontaSet means the record was found, and the record is then
                    ' keyed again with BuscaChave and rewritten with Salva(2), the same mode the
                    ' SALVA toolbar path uses.
                    If .Retorno = 0 Then
                        Call .BuscaChave()
                        .Exportado = "E"
                        Call .Salva(2)

                        With oExclEventos
                            .DataGeracao = dDatGer
                            .HoraGeracao = sHoraGer
                            .CodEmpresa = oEsoS1260.CodEmpresa
                            .NroFilial = oEsoS1260.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS1260.Evento
                            .versao = oEsoS1260.verProc
                            .tpAmb = oEsoS1260.tpAmb
                            .procEmi = oEsoS1260.procEmi
                            .verProc = oEsoS1260.verProc
                            .tpInscricao = oEsoS1260.tpInscricao
                            .nrInscricao = oEsoS1260.nrInscricao
                            ' The receipt of the event being excluded is the S-1260 record's
                            ' nrReciboRetorno, while the new record's own return receipt starts
                            ' empty.
                            .nrReciboEvento = oEsoS1260.nrReciboRetorno
                            .cpfTrab = ""
                            .nisTrab = ""
                            .indApuracao = 0
                            .perApuracao = oEsoS1260.perApuracao
                            .nrReciboRetorno = ""
                            ' Saving only when BuscaChave finds nothing keeps a repeated click
                            ' from creating a second exclusion with the same key, and geraExcl is
                            ' set only when a record is really written.
                            If .BuscaChave = False Then
                                ' A fresh event id is requested for the "S-3000" event from the
                                ' inscription type and number copied above.
                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                Call .Salva(1)
                                geraExcl = True
                            End If
                        End With
                    End If
                End With
            End If
        Next i
        If geraExcl Then
            MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", vbInformation)
        End If

        ' ind counts the marked rows, so with no marks the user is warned and the grid is not
        ' refreshed. The S-3000 message above can never appear in that case, because geraExcl
        ' needs at least one mark.
        If ind = 0 Then
            MsgBox6("Não há nenhum evento selecionado para a exclusão!", vbCritical, "Crítica")
            Exit Sub
        End If

        Call CmdBusca_Click()

    End Sub

    ''' <summary>
    ''' Puts the picOk mark on every non-empty row whose column 8 is "S" and whose column 47 is not
    ''' blank. Rows that fail the check stay unmarked, and the mossaje flag limits the warning to
    ''' one message per click.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click

        Dim i As Short
        Dim mossaje As Boolean = False
        For i = 1 To GridHeader.Rows - 1

            GridHeader.Row = i

            If Trim(GridHeader.TextMatrix(GridHeader.Row, 1)) <> "" Then
                If GridHeader.TextMatrix(GridHeader.Row, 8) <> "S" Or Trim(GridHeader.TextMatrix(GridHeader.Row, 47)) = "" Then
                    If Not mossaje Then
                        MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", vbCritical, "Crítica")
                        mossaje = True
                    End If
                Else
                    GridHeader.Col = 0
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        Next i

    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo CRTBAR1_Clicou_Err

        ' Each CR_SetBarra string below sets the toolbar's button states for the mode being
        ' entered.
        Select Case Button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"
                Call sBloqueiaCampos(False)

                Call CRTBAR1.CR_SetBarra("2211360")
                ' Clearing iExclGeracao makes a following EXCLUI act on the selected grid row
                ' rather than on the whole generation.
                iExclGeracao = False

            Case "CANCELA"
                Call sLimpaCampos()
                Call sBloqueiaCampos(True)

                Call CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"

                ' Saving needs the write privilege for the lsUsrPrivInd set in Form_Load, and
                ' without it nothing happens.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, pGravacao, 0) Then Exit Sub
                With oEsoS1260
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = CInt(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) &
                               VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                    .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))

                    ' The event id is taken from column 11, while only the four txCampo values
                    ' come from the user.
                    .idEvento = GridHeader.TextMatrix(GridHeader.RowSel, 11)

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(2).Text
                    .nrRecibo = txCampo(3).Text

                    .TotalSet = True
                    Call .BuscaChave()
                    Call .Salva(2)
                    ' The audit entry, the grid refresh and the move to the next record happen
                    ' only when Retorno is 0, so a failed save leaves the form as it was.
                    If .Retorno = 0 Then
                        Call oAudit.CR_Registra("S1260 Mensal Com. Produção/Edita" _
                            & "/Empresa " & .CodEmpresa _
                            & " /Filial " & .NroFilial)
                        Call CmdBusca_Click()
                        Call CRTBAR1.CR_ClicaBotao(CR_btProximo)
                    End If
                End With


            Case "EXCLUI"

                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, pExclusao, 0) Then Exit Sub

                ' The user confirms twice. The first prompt is this CR_Msg, and the second is an
                ' explicit date and time prompt with No as the default in generation mode, or the
                ' same CR_Msg again in single-row mode.
                If oErr.CR_Msg(12, 292, "Exclusão") = vbYes Then
                    If iExclGeracao Then
                        If MsgBox6(" Você confirma a exclusão de toda geração Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8),
                                      MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> vbYes Then GoTo CRTBAR1_Clicou_Sai
                    Else
                        If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                            GoTo CRTBAR1_Clicou_Sai
                        End If
                    End If

                    MousePointer = vbHourglass
                    With oEsoS1260
                        If iExclGeracao Then
                            ' The generation picked in the list, "date - time - branch" as
                            ' CmdBusca_Click reads it.
                            .DataGeracao = VB.Left(lstLista.Text, 10)
                            ' The list text has the form "dd/mm/yyyy - hh:mm:ss - 0003", so
                            ' characters 1-10 are the date, characters 14-21 the time and
                            ' characters 25-28 the four-digit branch.
                            .HoraGeracao = Mid(lstLista.Text, 14, 8)
                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                            ' In generation mode the competence comes from the typed field and the
                            ' company from the login, not from the grid.
                            .Competencia = txeCompet.ClipText
                            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
                        Else
                            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                            .Competencia = CInt(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) &
                                   VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                            .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                        End If
                        ' In generation mode no event id is given, so the record is identified
                        ' only by date, time, company, competence and branch. A single-row delete
                        ' also passes the id from column 11.
                        If iExclGeracao Then
                            .idEvento = ""
                        Else
                            .idEvento = GridHeader.TextMatrix(GridHeader.RowSel, 11)
                        End If

                        Call .Exclui()
                        If .Retorno = 0 Then
                            Call oAudit.CR_Registra("S1260 Mensal Com. Produção/Exclui" _
                                & "/Empresa " & .CodEmpresa _
                                & " /Filial " & .NroFilial)
                            Call CRTBAR1.CR_ClicaBotao(CR_btProximo)
                            Call sLimpaCampos()
                            Call sMontaGrid()
                        End If
                    End With
                    ' After a generation delete the list is reloaded and generation mode is turned
                    ' off, and after a single-row delete only the grid is refreshed.
                    If iExclGeracao Then
                        Call sCarregaLista()
                        iExclGeracao = False
                        Call sMontaGrid()
                    Else
                        Call CmdBusca_Click()
                    End If
                End If

        End Select
CRTBAR1_Clicou_Sai:
        MousePointer = vbDefault
Exit Sub

' Errors are shown and execution resumes at the exit label, so the mouse pointer is always
' restored.
CRTBAR1_Clicou_Err:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume CRTBAR1_Clicou_Sai
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        Me.Top = 45
        Me.Left = 45

        ' The privilege index set here is the one every later CR_f76ChecaUsrPriv check uses.
        lsUsrPrivInd = P_Priv.ComProd

        Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        Call CRTBAR1.CR_SetBarra("2222200")

        ' Each data object gets the session's connection and database class here, before any
        ' handler below uses it.
        With oEsoS1260
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoGpsCom
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' The array is sized to 6 and filled from index 1, so index 0 stays unused and the six
        ' entries map codes 0, 2, 3, 7, 8 and 9 to their descriptions.
        ReDim vtESIndCom(6)

        vtESIndCom(1).CodTipo = 0
        vtESIndCom(1).DenTipo = "0-Não se aplica"
        vtESIndCom(2).CodTipo = 2
        vtESIndCom(2).DenTipo = "2-Com. da Prod. por PF/Seg.Esp. direto no varejo a cons. final ou a outro prod. rural PF/seg.esp."
        vtESIndCom(3).CodTipo = 3
        vtESIndCom(3).DenTipo = "3-Com. da Produção por PF/Seg.Especial - Vendas a PJ ou a Intermediário PF"
        vtESIndCom(4).CodTipo = 7
        vtESIndCom(4).DenTipo = "7 - Comercialização da Produção Isenta de acordo com a Lei nº 13.606/2018"
        vtESIndCom(5).CodTipo = 8
        vtESIndCom(5).DenTipo = "8-Com. da Produção da PF/Seg.Especial - Vendas a ent. do Prog.Aquis.Alim. PAA"
        vtESIndCom(6).CodTipo = 9
        vtESIndCom(6).DenTipo = "9-Comercialização da Produção no Mercado Externo"

        Call sMontaGrid()
        Call sBloqueiaCampos(True)

        Call sDefineTamCampo()
        ' Starts the competence at the current year and month in yyyymm form, for example 2024 and
        ' 5 give "202405".
        txeCompet.Text = Year(Today) & Format6(Month(Today), "0#")

    End Sub

    ''' <summary>
    ''' Clicking a row with an empty column 1 disables single-event deletion and moves the toolbar
    ''' on. Otherwise, in marking mode (idEvExcl), the row's mark is toggled, and in every case the
    ''' row's record is loaded into the edit boxes.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo GridHeader_Click_Err

        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                cmdExcluiEvento.Enabled = False
                Call CRTBAR1.CR_ClicaBotao(CR_btProximo)
                Exit Sub
            Else
                cmdExcluiEvento.Enabled = True
            End If
            If idEvExcl And cmdExcluiEvento.Enabled Then
                GridHeader.Col = 1
                If GridHeader.Text = "" Then
                    Exit Sub
                End If
                ' The same receipt rule as cmdSelecionaTodos applies: without "S" in column 8 and
                ' a receipt in column 47, the row's mark is cleared instead of toggled.
                If GridHeader.TextMatrix(GridHeader.RowSel, 8) <> "S" Or Trim(GridHeader.TextMatrix(GridHeader.RowSel, 47)) = "" Then
                    MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", vbCritical, "Crítica")
                    GridHeader.Col = 0
                    GridHeader.CellPicture = LoadPicture6()
                Else
                    GridHeader.Col = 0
                    If GetPictureHandle6(GridHeader.CellPicture) = GetPictureHandle6(picOk.Picture) Then
                        GridHeader.CellPicture = LoadPicture6()
                    Else
                        GridHeader.CellPicture = picOk.Picture
                    End If
                End If
            End If
        End With

        With oEsoS1260
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = CInt(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) &
               VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)

            .InscricaoProd = GridHeader.TextMatrix(GridHeader.RowSel, 32)
            .InscricaoAdquirente = GridHeader.TextMatrix(GridHeader.RowSel, 33)
            .serieNF = GridHeader.TextMatrix(GridHeader.RowSel, 34)
            .numDoctoNF = GridHeader.TextMatrix(GridHeader.RowSel, 35)

            .TotalSet = False
            .MontaSet()
            ' If MontaSet does not find the record the handler returns early, so the edit boxes
            ' keep their previous values and the toolbar is not changed.
            If .Retorno <> 0 Then
                Exit Sub
            End If

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            ' CShort raises an error if indRetificacao is not numeric, and that error goes to the
            ' handler below.
            txCampo(2).Text = CShort(.indRetificacao)
            txCampo(3).Text = .nrRecibo

            Call CRTBAR1.CR_SetBarra("2122200")

        End With
GridHeader_Click_Sai:
        MousePointer = vbDefault
Exit Sub

GridHeader_Click_Err:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume GridHeader_Click_Sai
        Resume
    End Sub

    ''' <summary>
    ''' On a non-empty row, passes the event id in column 11 to the summary panel and shows it, then
    ''' unlocks the fields exactly as EDITA does.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                Call CRTBAR1.CR_ClicaBotao(CR_btProximo)
                Exit Sub
            Else
                .Col = 11
                f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
                .Col = 1
                f77ESOPainelComunicacaoResumo.Show(0)

            End If

        End With

        Call sBloqueiaCampos(False)

        Call CRTBAR1.CR_SetBarra("2211360")
        iExclGeracao = False


    End Sub

    ''' <summary>
    ''' Choosing a generation leaves marking mode and disables the row-level buttons. When the list
    ''' has entries, it reloads the grid and sets iExclGeracao, so a following EXCLUI deletes the
    ''' whole generation.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        idEvExcl = False

        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False
        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            Call CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If
    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' This runs on every keystroke, and sCarregaLista returns early until the competence is
        ' six characters long.
        Call sCarregaLista()
    End Sub

    ''' <summary>
    ''' Rebuilds lstLista with the generations for the typed competence, newest first. Before that
    ''' it clears the grid and generation mode, so the old grid is gone even when the competence is
    ''' incomplete or invalid.
    ''' </summary>
    Private Sub sCarregaLista()

        On Error GoTo CarregaListaAdmissao_Err
        Dim oRec As Recordset
        Dim sSQL As String = ""
        Dim iCont As Short
        Dim sComp As String = ""
        Dim iLimite As Short
        Dim iDiaMes As Short
        Dim iMes As Short
        Dim iAno As Short
        Dim dCampo1 As Object = Nothing
        Dim dCampo2 As Object = Nothing

        cmdExportacao.Enabled = False

        iExclGeracao = False

        Call sMontaGrid()

        ' ClipText excludes the mask's literal characters, so only a complete yyyymm value of six
        ' characters goes on.
        If Len6(txeCompet.ClipText) <> 6 Then GoTo CarregaListaAdmissao_Sai
        sComp = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
        If oLib.CR_fValidaCompetencia(sComp) <> CR_TUDO_OK Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo CarregaListaAdmissao_Sai
        End If

        iAno = CShort(VB.Left(txeCompet.ClipText, 4))
        iMes = CShort(VB.Right(txeCompet.ClipText, 2))

        '--- Calcula 1o. dia do mês selecionado
        dCampo1 = Format6("01/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")

        iDiaMes = oLib.CR_fUltimoDiaMes(iMes, iAno)

        '--- Calcula último dia do mês selecionado
        dCampo2 = Format6(CStr(iDiaMes) & "/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")

        Call lstLista.Clear()

        sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        sSQL = sSQL & " FROM ESO_S1260_MENSAL_COM_PRODUCAO"
        ' Single quotes in the company code are doubled so the string literal in the SQL stays
        ' well formed.
        sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ' The competence is rebuilt from dCampo2's year and month, which gives the same yyyymm
        ' value that was typed.
        sSQL = sSQL & " AND Competencia = " & Year(dCampo2) & Format6(Month(dCampo2), "0#")
        ' Only generations for the current eSocial environment are listed.
        sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        oRec = HSIS.BDConexao.Execute(sSQL)

        If Not oRec.EOF Then
            iCont = 0
            Do While Not oRec.EOF
                Call lstLista.AddItem(oRec.Fields("DataGeracao").Value &
                                  " - " &
                                  oRec.Fields("HoraGeracao").Value &
                                  " - " &
                                  Format6(oRec.Fields("NroFilial").Value, "000#"), True)

                ' Rows arrive with the newest date first, so the loop stops at the first
                ' generation dated before the first day of the competence. That row has already
                ' been added, so one such earlier generation is still listed.
                If DateDiff6("d", oRec.Fields("DataGeracao").Value, dCampo1) > 0 Then
                    Exit Do
                End If

                Call oRec.MoveNext()
                iCont = iCont + 1
            Loop
        End If

CarregaListaAdmissao_Sai:

        ' The check for Nothing covers errors raised before Execute assigned oRec.
        If Not oRec Is Nothing AndAlso oRec.State = ObjectStateEnum.adStateOpen Then
            oRec.Close()
        End If
        MousePointer = vbDefault
Exit Sub

CarregaListaAdmissao_Err:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAdmissao", 0)
        Resume CarregaListaAdmissao_Sai
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        ' Selects seven characters from the start so that typing replaces the whole competence.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub

    ''' <summary>
    ''' True makes the four edit boxes read-only and False makes them editable.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        Dim ii As Short

        For ii = 0 To 3
            txCampo(ii).Locked = pTipo
        Next ii

    End Sub

    ''' <summary>
    ''' The first three boxes hold one-character flags and the fourth holds a receipt number of up
    ''' to 36 characters.
    ''' </summary>
    Public Sub sDefineTamCampo()
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(2).MaxLength = 1
        txCampo(3).MaxLength = 36
    End Sub

    ''' <summary>
    ''' Empties the four edit boxes and leaves their lock state unchanged.
    ''' </summary>
    Private Sub sLimpaCampos()

        Dim ii As Short

        For ii = 0 To 3
            txCampo(ii).Text = ""
        Next ii

    End Sub

End Class
