' Handles the toolbar, grid and list events of a form that browses and maintains S-2400 benefit
' records through the shared object oEsoS2400BnPrv. Clicking a generation in lstLista loads the
' grid through CmdBusca_Click and arms whole-generation deletion. Clicking a grid row copies that
' row's key columns into the object, calls MontaSet and shows four editable fields. The EDITA,
' SALVA, EXCLUI and CANCELA buttons then lock or unlock those fields, save or delete through the
' same object, and refresh the grid. The flag iExclGeracao, shared across handlers, decides
' whether EXCLUI removes one record or a whole generation, and Form_Load must run first so the
' data objects get their connection and the lookup arrays are filled.
Partial Friend Class f77EsoS2400BenefPrevid
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Dispatches on Button.Key; an error jumps to TrataErro, which reports it and resumes at
    ''' TrataSaida, so the hourglass cursor set by EXCLUI is reset on both the normal and the error
    ''' path.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"
                Call sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                ' Editing works on a single record, so the flag that would make EXCLUI delete a
                ' whole generation is cleared here.
                iExclGeracao = False

                SSTab1.Tab = 1

            Case "CANCELA"
                ' Cancelling empties and relocks the four edit fields and returns to the first tab
                ' without touching the stored record.
                sLimpaCampos()
                Call sBloqueiaCampos(True)
                SSTab1.Tab = 0
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                ' Without edit privilege the save stops here, before any field is copied into the
                ' object.
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crEditaPriv, 0) Then Exit Sub

                ' Busca item selecionado
                With oEsoS2400BnPrv
                    ' The record key is read from the grid's selected row rather than the edit
                    ' fields, so the row clicked in GridHeader_Click must still be selected;
                    ' columns 1 to 5, 10, 28 and 30 hold the key parts.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    ' Keeps the first four and last two characters of column 4, so a
                    ' seven-character "YYYY/MM" becomes the six-character "YYYYMM" used as
                    ' Competencia.
                    .Competencia = Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                    .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 28)
                    .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 30)
                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(8).Text
                    .nrRecibo = txCampo(9).Text

                    .BuscaChave()
                    ' Reassigned after BuscaChave so that the value passed to Salva is the one
                    ' typed in txCampo(1), whatever BuscaChave left in Exportado.
                    .Exportado = txCampo(1).Text
                    .Salva(2)

                    ' A Retorno of zero is the only success case; any other value skips the audit
                    ' and the grid refresh and leaves the typed fields in place.
                    If .Retorno = 0 Then

                        CR77Lib.oAudit.CR_Registra("S-2400 Cad. Benefícios Previdenciários/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                        ' Atualiza o Grid
                        Call CmdBusca_Click()
                        ' Runs the search again so the grid shows the saved values, then presses a
                        ' toolbar button to reset the bar.
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crOutroBotao)
                    End If
                End With

            Case "EXCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crExcluiPriv, 0) Then Exit Sub

                ' The confirmation differs by mode: a whole generation is confirmed with its date
                ' and time, a single record with the standard message 12/292; answering anything
                ' but Yes leaves the Select and deletes nothing.
                If iExclGeracao Then
                    ' The list entry carries the date in characters 1 to 10 and the time in
                    ' characters 14 to 21, so a 21-character entry shows its first ten characters
                    ' as Data and its last eight as Hora.
                    If VBLibrary.VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão") <> vbYes Then
                        Exit Select
                    End If

                Else
                    If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                        Exit Select
                    End If
                End If

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                ' Exclui o Item 
                With oEsoS2400BnPrv
                    ' A whole-generation delete sets only date, time and company, with NroFilial
                    ' zero and an empty chvIdentificacao; Competencia, tpBenef and nrBenef keep
                    ' whatever the object last held.
                    If iExclGeracao Then
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = 0
                        .chvIdentificacao = ""
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                        .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 28)
                        .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 30)
                    End If

                    .Exclui()

                    ' Audit, toolbar reset and grid clearing happen only when Exclui returns zero.
                    If .Retorno = 0 Then
                        CR77Lib.oAudit.CR_Registra("S-2400 Cad. Benefícios Previdenciários/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crDemaisBotoes + 2)

                        ' Limpa Grid
                        Call sLimpaCampos()
                        Call sMontaGrid()

                    End If
                End With

                ' Conclui Exclusao Geral
                If iExclGeracao Then
                    Call sCarregaLista()
                    iExclGeracao = False
                    Call sMontaGrid()
                Else
                    Call CmdBusca_Click()
                End If

        End Select

TrataSaida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        ' Reports the error under the caption "Operação" before resuming at TrataSaida.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TrataSaida
    End Sub

    ''' <summary>
    ''' Each data object is given the same connection and database class from HSIS before any
    ''' handler can load or save records.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        Me.Top = 0
        Me.Left = 0

        ' Definição da Permissão do Usuário
        lsUsrPrivInd = P_Priv.Reintegr

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        ' Define a conexão utilizado ao BD 
        With oEsoS2400BnPrv
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' Define a conexão utilizado ao BD 
        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        ' Define a conexão utilizado ao BD 
        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        ' Define a conexão utilizado ao BD 
        With oParGlo
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
        ' Define a conexão utilizado ao BD 
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        ' Define a conexão utilizado ao BD 
        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' ReDim to 11 gives indices 0 to 11; slots 1 to 11 are filled, with slot 1 as the blank
        ' choice, so slot i holds code i-1, for example slot 6 holds code 5.
        ReDim vtESTipoCategoria(11)

        vtESTipoCategoria(1).CodTipo = 0
        vtESTipoCategoria(1).DenTipo = ""

        vtESTipoCategoria(2).CodTipo = 1
        vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2
        vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3
        vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4
        vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5
        vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6
        vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7
        vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8
        vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
        vtESTipoCategoria(10).CodTipo = 9
        vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10
        vtESTipoCategoria(11).DenTipo = "10-Outros"

        ' Codes here are not contiguous: slots 1 to 4 hold codes 0 to 3 and slot 5 holds code 9,
        ' so a code cannot be found by index arithmetic.
        ReDim vtESTipoVinculo(10)

        vtESTipoVinculo(1).CodTipo = 0
        vtESTipoVinculo(1).DenTipo = ""

        vtESTipoVinculo(2).CodTipo = 1
        vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2
        vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3
        vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9
        vtESTipoVinculo(5).DenTipo = "9-Outros"

        Dim lbMatric As Boolean

        ' MATRIC is configured for individual selection before CR_fStartMATRIC starts CRMATR1 with
        ' it.
        With MATRIC
            .Cadastro = 0
            .Pessoa = 0
            .Situacao = 0
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With

        lbMatric = CR_fStartMATRIC(CRMATR1)

        SSTab2.Tab = 0

        ' All four tabs are made visible, but data is loaded only for tabs 0 to 2.
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True

        If SSTab2.TabVisible(0) = True Then Call sCarregaDados(0)
        If SSTab2.TabVisible(1) = True Then Call sCarregaDados(1)
        If SSTab2.TabVisible(2) = True Then Call sCarregaDados(2)

        Call sMontaGrid()

        ' Fields start locked; they open only through EDITA or a double click on a grid row.
        Call sBloqueiaCampos(True)

        Call sDefineTamCampo()

        ' Month is padded to two digits, so month 3 gives "03" and the text is the year followed
        ' by "03", the same six-character layout as Competencia.
        txeCompet.Text = Year(Today) & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0)

        txeCompetFiltro.Text = Year(Today) & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0)

    End Sub

    ''' <summary>
    ''' Errors are ignored so the unload is never blocked while clearing midEvento.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        On Error Resume Next

        midEvento = ""
    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo TrataErro

        Dim sRecibo As String = ""


        ' A click on a row whose column 1 is blank is an empty row; the toolbar is reset and
        ' nothing is loaded.
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crDemaisBotoes + 2)
                Exit Sub
            End If
        End With

        ' In event-exclusion mode the click toggles the picOk mark in column 0, but only for rows
        ' whose column 15 is "S" and whose column 70 holds a receipt; other rows have the mark
        ' cleared and are refused with a message.
        If idEvExcl = True And cmdExcluiEvento.Enabled = True Then
            GridHeader.Col = 1
            If GridHeader.Text = "" Then
                Exit Sub
            End If
            GridHeader.Col = 70
            sRecibo = GridHeader.Text

            GridHeader.Col = 15
            If GridHeader.Text <> "S" Or sRecibo = "" Then
                VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", vbCritical, "Crítica")
                GridHeader.Col = 0
                GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            Else

                GridHeader.Col = 0

                ' The picture handles are compared to tell whether the cell already carries picOk,
                ' so a second click removes the mark.
                If VBLibrary.VB6Support.GetPictureHandle6(GridHeader.CellPicture) = VBLibrary.VB6Support.GetPictureHandle6(picOk.Picture) Then
                    GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        End If

        cmdExcluiEvento.Enabled = True

        Dim oB As o77EsoS2400BenPrevid

        oB = oEsoS2400BnPrv

        ' The same key columns as SALVA and EXCLUI are copied before MontaSet; a nonzero Retorno
        ' exits before the edit fields or the toolbar change.
        With oB
            ' Alimenta chave primaria
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
            .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 28)
            .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 30)
            .TotalSet = False
            .MontaSet()

            If .Retorno <> 0 Then Exit Sub


            txCampo(0).Text = oB.IndExportacao
            txCampo(1).Text = oB.Exportado
            txCampo(8).Text = oB.indRetificacao
            txCampo(9).Text = oB.nrRecibo
        End With

        CRTBAR1.CR_SetBarra("2122200")

        oB = Nothing

TrataSaida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume TrataSaida
        Resume

    End Sub

    ''' <summary>
    ''' Column 20 holds the event id handed to the summary form, which is shown modally, so the
    ''' fields are unlocked for editing only after that window closes.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crDemaisBotoes + 2)
                Exit Sub
            End If

            .Col = 20
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)

            .Col = 0

            f77ESOPainelComunicacaoResumo.Show(1, Nothing)
        End With


        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False

    End Sub

    ''' <summary>
    ''' Selecting a generation empties the fields and disables export; when the list has entries the
    ''' grid is loaded and the flag is set so the next EXCLUI removes the whole generation.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        cmdExportacao.Enabled = False
        If lstLista.ListCount > 0 Then
            ' Carrega a primeira página do Grid 
            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

    End Sub

    ''' <summary>
    ''' True locks and False unlocks the four edit fields, indices 0, 1, 8 and 9, the same ones
    ''' cleared by sLimpaCampos and sized by sDefineTamCampo.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        On Error Resume Next

        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo

    End Sub

    ''' <summary>
    ''' Three fields accept one character and the receipt field in txCampo(9) accepts 40.
    ''' </summary>
    Public Sub sDefineTamCampo()

        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(8).MaxLength = 1
        txCampo(9).MaxLength = 40

    End Sub

    ''' <summary>
    ''' Empties only the four edit fields; the grid and the shared object are left as they are.
    ''' </summary>
    Private Sub sLimpaCampos()

        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""

    End Sub

End Class
