' Lists, edits and deletes rows of ESO_S1250_MENSAL_AQS_PRODUCAO and creates S-3000 exclusion
' events for them. Typing a competence runs sCarregaLista, which lists the generations (date,
' time, branch) for the company, competence and current environment. Picking a generation calls
' CmdBusca_Click and sets iExclGeracao, so a toolbar delete then removes that whole generation.
' Clicking a grid row loads it into oEsoS1250 and the four txCampo boxes; when idEvExcl is set,
' the click also toggles a picOk mark in column 0, and cmdGeraExclEvento_Click acts on the marked
' rows. Grid columns are read by fixed index: 1 to 5 hold the key, 11 the event id, and 8 and 48
' decide which rows may be marked.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOS1250MensalAqsProducao
    Inherits VBLibrary.VB6Form



    ''' <summary>
    ''' Creates one S-3000 exclusion event for each marked grid row whose S-1250 record loads and
    ''' has no existing exclusion. All events from one click share a single generation date and
    ''' time.
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click

        Dim dInicio As Double = Timer6()
        Dim dDataGeracao As Date
        Dim sHoraGeracao As String = ""

        ' Waits until Timer6 has moved more than one second past the start, so two clicks can
        ' never stamp the same hh:mm:ss generation time. The Timer6() < dInicio test ends the wait
        ' if the seconds counter resets at midnight.
        Do
            System.Threading.Thread.Sleep(50)
        Loop Until Timer6() > dInicio + 1 OrElse Timer6() < dInicio

        dDataGeracao = Format6(Today, "dd/mm/yyyy")
        sHoraGeracao = Format6(TimeOfDay, "hh:mm:ss")

        Dim i As Short
        Dim iGera As Boolean = False
        Dim iTotalLinha As Short = GridHeader.Rows - 1
        Dim lQtdeMarc As Short = 0
        ' Row 0 is the header, so the scan covers rows 1 to Rows - 1. A row counts as marked only
        ' when its column 0 picture is the picOk picture itself.
        For i = 1 To iTotalLinha
            GridHeader.Row = i
            GridHeader.Col = 0
            If GridHeader.CellPicture Is picOk.Picture Then
                lQtdeMarc = lQtdeMarc + 1
                With oEsoS1250
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    ' The competence is rebuilt as yyyymm from the first four and last two
                    ' characters, so both "yyyy/mm" and "yyyymm" text give the same six digits.
                    .Competencia = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)

                    .InscricaoAdq = GridHeader.TextMatrix(GridHeader.RowSel, 42)
                    .InscricaoProdutor = GridHeader.TextMatrix(GridHeader.RowSel, 43)
                    .serieNF = GridHeader.TextMatrix(GridHeader.RowSel, 33)
                    .numDoctoNF = GridHeader.TextMatrix(GridHeader.RowSel, 34)

                    ' MontaSet loads the stored record for the key above, and Retorno 0 means it
                    ' was found. Only then is the record flagged Exportado "E" and saved with mode
                    ' 2.
                    .TotalSet = False
                    .MontaSet()
                    If .Retorno = 0 Then
                        .BuscaChave()

                        .Exportado = "E"
                        .Salva(2)

                        ' The exclusion event takes its identifiers and period from the loaded
                        ' S-1250 record. nrReciboRetorno goes into nrReciboEvento, which ties the
                        ' exclusion to the receipt of the event being removed.
                        With oExclEventos
                            .DataGeracao = dDataGeracao
                            .HoraGeracao = sHoraGeracao
                            .CodEmpresa = oEsoS1250.CodEmpresa
                            .NroFilial = oEsoS1250.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS1250.Evento
                            .versao = oEsoS1250.verProc
                            .tpAmb = oEsoS1250.tpAmb
                            .procEmi = oEsoS1250.procEmi
                            .verProc = oEsoS1250.verProc

                            .tpInscricao = oEsoS1250.tpInscricao
                            .nrInscricao = oEsoS1250.nrInscricao
                            .nrReciboEvento = oEsoS1250.nrReciboRetorno

                            .cpfTrab = ""
                            .nisTrab = ""
                            .indApuracao = 0
                            .perApuracao = oEsoS1250.perApuracao
                            .nrReciboRetorno = ""
                            ' When BuscaChave finds an exclusion with this key, nothing is saved.
                            ' Otherwise a new S-3000 id is built from the inscription and the
                            ' event is inserted with Salva(1). iGera records that at least one
                            ' event was created.
                            If Not .BuscaChave Then
                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .Salva(1)
                                iGera = True
                            End If
                        End With
                    End If
                End With
            End If
        Next


        If iGera Then
            MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
        End If

        ' With no marked rows, the routine reports an error and returns before the grid is
        ' refreshed.
        If lQtdeMarc = 0 Then
            MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        CmdBusca_Click()

    End Sub


    ''' <summary>
    ''' Marks every filled row that is eligible for exclusion, using the same rule as
    ''' GridHeader_Click: column 8 must be "S" and column 48 must not be blank. The warning appears
    ''' once, for the first ineligible row, however many follow.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click

        Dim i As Short
        Dim iMsg As Boolean = False
        Dim iTotalLinha As Short = GridHeader.Rows - 1
        For i = 1 To iTotalLinha
            GridHeader.Row = i
            If Trim(GridHeader.TextMatrix(GridHeader.Row, 1)) <> "" Then
                If GridHeader.TextMatrix(GridHeader.Row, 8) <> "S" Or Trim(GridHeader.TextMatrix(GridHeader.Row, 48)) = "" Then
                    If iMsg = False Then
                        MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        iMsg = True
                    End If
                Else
                    GridHeader.Col = 0
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Dispatches toolbar buttons by key. Errors jump to Erro, which shows them and resumes at
    ''' ErrorHandler. ErrorHandler is also the exit taken when a delete is declined, and it restores
    ''' the default cursor.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        Dim cCod As String
        On Error GoTo Erro

        cCod = Button.Key

        Select Case cCod

            Case "SAI"

                Me.Close()
                Exit Sub

            Case "EDITA"

                sBloqueiaCampos(False)

                CRTBAR1.CR_SetBarra("2211150")

                ' Clearing iExclGeracao makes a later EXCLUI act on the selected grid row, not on
                ' the whole generation picked in the list.
                iExclGeracao = False

            Case "CANCELA"

                sLimpaCampos()
                sBloqueiaCampos(True)

                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA" 'Alteração

                ' The privilege check runs before anything else in this branch; when it fails, the
                ' routine returns without touching the record.
                If CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.crPrivAltera) = False Then Exit Sub

                With oEsoS1250
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)

                    .idEvento = GridHeader.TextMatrix(GridHeader.RowSel, 11)

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(2).Text
                    .nrRecibo = txCampo(3).Text

                    ' TotalSet True makes the save use the values typed into the four txCampo
                    ' boxes. The row's key and event id (column 11) select the record.
                    .TotalSet = True
                    .BuscaChave()
                    .Salva(2)
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1250 Mensal Aqs. Produção/Edita/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        'Setar a chave do registro para carregar o agrid novamente
                        CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBAtualiza)
                    End If

                End With


            Case "EXCLUI"

                If CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.crPrivExclui) = False Then Exit Sub

                ' Deleting a whole generation asks a Yes/No question with No as the default. A
                ' single-row delete uses message 12 and goes on only on a reply of 6, the value of
                ' a Yes answer. Any other reply skips to ErrorHandler.
                If iExclGeracao = True Then
                    If MsgBox6(" Você confirma a exclusão de toda geração Data: " + Microsoft.VisualBasic.Left(lstLista.Text, 10) + _
                                                                             "  Hora: " + Mid(lstLista.Text, 14, 8), _
                                                                             MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then GoTo ErrorHandler
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> 6 Then GoTo ErrorHandler
                End If

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                With oEsoS1250
                    If iExclGeracao = True Then
                        ' The generation picked in the list, "date - time - branch" as
                        ' CmdBusca_Click reads it.
                        .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
                        ' Position 14 for 8 characters is the hh:mm:ss part, and position 25 for 4
                        ' characters is the branch number. Both follow from a 10-character date
                        ' and " - " separators, as in "dd/mm/yyyy - hh:mm:ss - 0003".
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = txeCompet.ClipText
                        .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        ' The grid shows the competence with a slash, so the slash is removed and
                        ' Val turns "yyyy/mm" into the number yyyymm.
                        .Competencia = Val(Replace(GridHeader.TextMatrix(GridHeader.RowSel, 4), "/", ""))
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                    End If
                    If iExclGeracao = True Then
                        .idEvento = ""
                    Else
                        .idEvento = GridHeader.TextMatrix(GridHeader.RowSel, 11)
                    End If
                    ' Exclui runs with the key assembled above. Retorno 0 marks success, and only
                    ' then are the audit entry, the refresh and the clearing of the form done.
                    .Exclui()
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1250 Mensal Aqs. Produção/Exclui/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBAtualiza)
                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With

                ' A generation delete rebuilds the list, because that generation is gone. A
                ' single-row delete only reloads the grid for the current selection.
                If iExclGeracao = True Then
                    sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If

        End Select
ErrorHandler:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação")
        Resume ErrorHandler
    End Sub



    ''' <summary>
    ''' Points each data object at the shared connection and database class, builds the
    ''' purchase-type table and prepares the grid and fields. Last, it pre-fills the competence with
    ''' the current month.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CType(CR77LibView.FMDI, VBLibrary.VB6Form).Icon
        Me.Top = 45
        Me.Left = 45
        lsUsrPrivInd = P_Priv.AquiProd
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        With oEsoS1250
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

        oEsoGpsAqs.BDConexao = HSIS.BDConexao
        oEsoGpsAqs.BDClasse = HSIS.BDClasse

        oExclEventos.BDConexao = HSIS.BDConexao
        oExclEventos.BDClasse = HSIS.BDClasse

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        ' Index 0 is left unused. Entries 1 to 7 hold codes 0 to 6, so each code equals its index
        ' minus one.
        ReDim vtESIndAqs(7)

        vtESIndAqs(1).CodTipo = 0
        vtESIndAqs(1).DenTipo = "0-Não se aplica"

        vtESIndAqs(2).CodTipo = 1
        vtESIndAqs(2).DenTipo = "1-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral"

        vtESIndAqs(3).CodTipo = 2
        vtESIndAqs(3).DenTipo = "2-Aquisição da produção de prod. rural pessoa física ou seg. esp. em geral por Entidade do PAA"

        vtESIndAqs(4).CodTipo = 3
        vtESIndAqs(4).DenTipo = "3-Aquisição da produção de produtor rural pessoa jurídica por Entidade do PAA"

        vtESIndAqs(5).CodTipo = 4
        vtESIndAqs(5).DenTipo = "4-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral - Produção Isenta (Lei 13.606/2018)"

        vtESIndAqs(6).CodTipo = 5
        vtESIndAqs(6).DenTipo = "5-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral por Entidade do PAA - Produção Isenta (Lei 13.606/2018)"

        vtESIndAqs(7).CodTipo = 6
        vtESIndAqs(7).DenTipo = "6-Aquisição da produção de produtor rural pessoa jurídica por Entidade do PAA - Produção Isenta (Lei 13.606/2018)"

        sMontaGrid()
        sBloqueiaCampos(True)
        sDefineTamCampo()

        ' The month is padded with "0#", so month 5 becomes "05" and the competence reads as six
        ' digits yyyymm.
        txeCompet.Text = Year(Today) & Format6(Month(Today), "0#")

    End Sub


    ''' <summary>
    ''' Loads the clicked row into oEsoS1250 and the edit boxes. A click on an empty row disables
    ''' the exclusion button and refreshes the toolbar instead.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo Erro

        With GridHeader
            .Col = 3
            If Trim(.Text) = "" Then
                cmdExcluiEvento.Enabled = False
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBAtualiza)
                Exit Sub
            End If
            .Col = 34

        End With


        ' Marking is allowed only after idEvExcl is set and the exclusion button is enabled;
        ' lstLista_Click clears idEvExcl. A second click on a marked eligible row removes its
        ' mark, and an ineligible row always loses its mark.
        If idEvExcl = True And cmdExcluiEvento.Enabled = True Then
            GridHeader.Col = 1
            If GridHeader.Text = "" Then Exit Sub

            If GridHeader.TextMatrix(GridHeader.RowSel, 8) <> "S" Or Trim(GridHeader.TextMatrix(GridHeader.RowSel, 48)) = "" Then
                MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                GridHeader.Col = 0
                GridHeader.CellPicture = LoadPicture6(Nothing)
            Else
                GridHeader.Col = 0
                ' The two pictures are compared by handle here, while cmdGeraExclEvento_Click
                ' compares the picture objects with Is.
                If VB6Support.GetPictureHandle6(GridHeader.CellPicture) = VB6Support.GetPictureHandle6(picOk.Picture) Then
                    GridHeader.CellPicture = LoadPicture6(Nothing)
                Else
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If

        End If

        cmdExcluiEvento.Enabled = True

        'Somente 1 registro marcado, preencher campos
        With oEsoS1250
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = Microsoft.VisualBasic.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Microsoft.VisualBasic.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            ' Only the first character of column 12 is kept as the assessment indicator. The
            ' competence is again rebuilt as yyyymm from column 4.
            .indApuracao = Microsoft.VisualBasic.Left(GridHeader.TextMatrix(GridHeader.RowSel, 12), 1)
            .perApuracao = GridHeader.TextMatrix(GridHeader.RowSel, 13)
            .idEvento = GridHeader.TextMatrix(GridHeader.RowSel, 11)

            .InscricaoAdq = GridHeader.TextMatrix(GridHeader.RowSel, 42)
            .InscricaoProdutor = GridHeader.TextMatrix(GridHeader.RowSel, 43)
            .serieNF = GridHeader.TextMatrix(GridHeader.RowSel, 33)
            .numDoctoNF = GridHeader.TextMatrix(GridHeader.RowSel, 34)

            .TotalSet = False
            .MontaSet()
            ' If MontaSet does not find the record, the edit boxes keep their previous contents
            ' and the toolbar state does not change.
            If .Retorno <> 0 Then Exit Sub
            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(2).Text = .indRetificacao
            txCampo(3).Text = .nrRecibo

            CRTBAR1.CR_SetBarra("2122200")

        End With


ErrorHandler:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click")
        Resume ErrorHandler
        Resume

    End Sub


    ''' <summary>
    ''' Opens the communication summary window, modeless, for the event id in column 11. It then
    ''' unlocks the edit boxes for a single-row edit, so iExclGeracao is cleared.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader
            .Col = 1

            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBAtualiza)
                Exit Sub
            End If

            .Col = 11
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 1

            f77ESOPainelComunicacaoResumo.Show(0)

        End With

        sBloqueiaCampos(False)

        CRTBAR1.CR_SetBarra("2211350")
        iExclGeracao = False


    End Sub


    Private Sub lstLista_Click() Handles lstLista.Click

        ' Clearing idEvExcl turns off row marking in GridHeader_Click, and the bulk buttons stay
        ' disabled while a generation is selected.
        idEvExcl = False

        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False
        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then

            CmdBusca_Click()

            CRTBAR1.CR_SetBarra("2212200")
            ' From here a toolbar EXCLUI deletes the whole selected generation.
            iExclGeracao = True

        End If
    End Sub


    Private Sub txeCompet_Change() Handles txeCompet.Change
        sCarregaLista()
    End Sub

    ''' <summary>
    ''' Fills lstLista with the generations for the typed competence, newest first. It runs on every
    ''' change, and each call resets iExclGeracao and the grid, even for partial input.
    ''' </summary>
    Private Sub sCarregaLista()

        On Error GoTo Erro
        Dim RsAux As ADODB.Recordset = Nothing
        Dim lsSql As String = ""
        Dim liCount As Short
        Dim sCompet As String = ""
        Dim liDtFim As Short, liMesComp As Short, liAnoComp As Short
        Dim VLDataComp As Object = Nothing
        Dim VLDataUltDiaComp As Object = Nothing


        cmdExportacao.Enabled = False

        iExclGeracao = False

        sMontaGrid()

        ' ClipText leaves out the mask literals, so only six typed digits trigger the query.
        ' Shorter input does nothing beyond the reset above.
        If Len6(txeCompet.ClipText) = 6 Then
            sCompet = Microsoft.VisualBasic.Left(txeCompet.ClipText, 4) & Microsoft.VisualBasic.Right(txeCompet.ClipText, 2)
            If oLib.CR_fValidaCompetencia(sCompet) <> CRLib80.crEnumValCompetencia.crComp_Ok Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else
                liAnoComp = Microsoft.VisualBasic.Left(txeCompet.ClipText, 4)
                liMesComp = Microsoft.VisualBasic.Right(txeCompet.ClipText, 2)

                ' VLDataComp is the first day of the competence and VLDataUltDiaComp the last. The
                ' year and month of the last day equal the typed ones, so the WHERE filter is the
                ' typed yyyymm.
                VLDataComp = Format6("01/" & Format6(liMesComp, "0#") & "/" & CStr(liAnoComp), "dd/mm/yyyy")

                liDtFim = oLib.CR_fUltimoDiaMes(liMesComp, liAnoComp)
                VLDataUltDiaComp = Format6(CStr(liDtFim) & "/" & Format6(liMesComp, "0#") & "/" & CStr(liAnoComp), "dd/mm/yyyy")

                lstLista.Clear()

                lsSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                lsSql = lsSql & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
                lsSql = lsSql & " WHERE CodEmpresa = ?"
                lsSql = lsSql & " AND Competencia = " & Year(CDate(VLDataUltDiaComp)) & Format6(Month(CDate(VLDataUltDiaComp)), "0#")
                lsSql = lsSql & " AND tpAmb = " & gTipoAmbAtualeSocial
                lsSql = lsSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                Dim CmdAux As New ADODB.Command
                Dim sCodEmpresa As String = HSIS.CodEmpresa & ""
                CmdAux.ActiveConnection = HSIS.BDConexao
                CmdAux.CommandText = lsSql
                ' The company code is bound as a parameter, while competence and environment are
                ' joined into the SQL text. The size is at least 1, so an empty company code still
                ' gets a valid parameter length.
                CmdAux.Parameters.Append(CmdAux.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sCodEmpresa)), sCodEmpresa))

                RsAux = CmdAux.Execute()
                If RsAux.EOF = False Then
                    liCount = 0
                    Do While RsAux.EOF = False
                        lstLista.AddItem(RsAux.Fields("DataGeracao").Value & " - " & RsAux.Fields("HoraGeracao").Value & " - " & Format6(RsAux.Fields("NroFilial").Value, "000#"))
                        ' Rows come newest first. The loop stops after adding the first generation
                        ' dated before the competence's first day, so exactly one older generation
                        ' is listed. For example, a generation on the last day of the previous
                        ' month gives DateDiff 1 and ends the loop after being added.
                        If VB6VariantMethods.DateDiff6("d", RsAux.Fields("DataGeracao").Value, VLDataComp) > 0 Then Exit Do
                        RsAux.MoveNext()
                        liCount = liCount + 1
                    Loop
                End If
                RsAux.Close()
            End If
        End If
ErrorHandler:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro:
        ' The recordset is closed on the error path too, before the error is shown.
        FechaRecordset(RsAux)
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAdmissao")
        Resume ErrorHandler

    End Sub

    ''' <summary>
    ''' Selects the first seven characters, the masked "yyyy/mm" width, so typing replaces the whole
    ''' competence.
    ''' </summary>
    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub


    ''' <summary>
    ''' pTipo True locks the four edit boxes and False unlocks them.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        Dim i As Short

        For i = 0 To 3
            txCampo(i).Locked = pTipo
        Next i

    End Sub

    ''' <summary>
    ''' The first three boxes take one-character flags, and txCampo(3), saved as nrRecibo, holds up
    ''' to 40 characters.
    ''' </summary>
    Public Sub sDefineTamCampo()
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(2).MaxLength = 1
        txCampo(3).MaxLength = 40
    End Sub


    Private Sub sLimpaCampos()
        Dim i As Short

        For i = 0 To 3
            txCampo(i).Text = ""
        Next i

    End Sub


End Class
