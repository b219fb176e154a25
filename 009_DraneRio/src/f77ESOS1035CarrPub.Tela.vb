' Maintains career records for the S1035 event through one form. Toolbar keys drive edit, cancel,
' save and delete against the shared oEsoS1035 object. A grid click loads one record into the
' txCampo/txeCampo fields. A list click selects a whole generation date/hour instead. The
' iExclGeracao flag carries that choice into EXCLUI, so it either deletes the loaded record or the
' entire generation. Form_Load must run first, because it hands the database connection and class
' to oEsoS1035 and the helper objects that every later lookup, save and delete relies on.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN

Partial Friend Class f77ESOS1035CarrPub
    Inherits VBLibrary.VB6Form

    '-------------------------------------------------------------------
    '   Componente de visualização de carreiras.
    '-------------------------------------------------------------------

    'Arrays de controles p/ o código original não sofrer alterações

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Any runtime error jumps to TrataErro, which shows the message and resumes at Saida so
        ' the mouse pointer is restored.
        On Error GoTo TrataErro
        Dim loMsg As String = ""
        Select Case Button.Key
            Case "SAI"
                ' Exit Sub after Close skips Saida, which is harmless here because the pointer was
                ' never changed on this path.
                Me.Close()
                Exit Sub

            ' Editing enables the date fields and clears iExclGeracao, so a later EXCLUI removes
            ' only the loaded record and not its whole generation.
            Case "EDITA"
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False
            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                ' Save needs privilege level 2. On failure the handler returns at once without
                ' reaching Saida.
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then Exit Sub

                ' Option index 1 saves collectively by the generation date and hour in fields 0
                ' and 1; index 0, which sLimpaCampos restores, saves the single record built
                ' below.
                If optAlteracao(1).Value = True Then

                    fSalvaColetivoEventosTabela(VBLibrary.VB6SpecialMethods.ByVal6(txCampo(0).Text), VBLibrary.VB6SpecialMethods.ByVal6(txCampo(1).Text))

                Else
                    ' Copies the form fields into the object. Dates use FormattedText so the
                    ' mask's literal characters are included.
                    With oEsoS1035
                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = txCampo(3).Text
                        .codCarreira = txCampo(12).Text
                        .IndExportacao = txCampo(6).Text
                        .Exportado = txCampo(7).Text
                        .Evento = txCampo(8).Text
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .tpInscricao = txCampo(10).Text
                        .nrInscricao = txCampo(11).Text
                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

                        ' Operacao still holds the value read by the last grid click. If the user
                        ' typed a different operation in field 5, a new event is generated under
                        ' the current date and time instead of updating the existing one.
                        If .Operacao <> txCampo(5).Text Then
                            ' Declining the prompt saves nothing and skips the list reload.
                            If VBLibrary.VB6Methods.MsgBox6(" Você confirma a geração de um evento novo para a operação indicada (" & txCampo(5).Text & ") - Data: " & VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0) & "  Hora: " & VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0), vbYesNo + vbQuestion + vbDefaultButton2, "Evento Exclusão") = vbYes Then
                                .DataGeracao = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
                                .HoraGeracao = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
                                .Operacao = txCampo(5).Text

                                ' An id is fetched, the receipt is emptied and Salva(1) is called
                                ' only when BuscaChave reports no record for the new key.
                                ' Otherwise nothing is saved here, and the object's current
                                ' Retorno decides whether the audit and refresh run.
                                If Not .BuscaChave Then
                                    .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(.Evento))
                                    .nroRecibo = ""
                                    .Salva(1)
                                End If
                                If .Retorno = 0 Then
                                    CR77Lib.oAudit.CR_Registra("S1035 Carreiras/Inclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Cargo " & (.codCarreira))
                                    Call CmdBusca_Click()
                                    CRTBAR1.CR_ClicaBotao(7) 'cancela
                                End If

                                ' Runs whatever Retorno was, so the list picks up the new
                                ' generation date and hour.
                                sCarregaLista()

                            End If

                        Else
                            ' Same operation: the record keeps its original generation key from
                            ' fields 0 and 1 and is updated through Salva(2).
                            .DataGeracao = txCampo(0).Text
                            .HoraGeracao = txCampo(1).Text
                            .Operacao = txCampo(5).Text

                            ' The audit text notes the receipt only when it changed. For example,
                            ' loaded "" and typed "123" appends " *Recibo Retorno Informado: 123".
                            If .nroRecibo <> txCampo(14).Text Then
                                loMsg = " *Recibo Retorno Informado: " & txCampo(14).Text
                            Else
                                loMsg = ""
                            End If
                            .nroRecibo = txCampo(14).Text

                            ' The result of BuscaChave is not checked before Salva(2).
                            .BuscaChave()
                            .Salva(2)

                            If .Retorno = 0 Then
                                CR77Lib.oAudit.CR_Registra("S1035 Carreiras/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Cargo " & (.codCarreira) & loMsg)
                                CmdBusca_Click()
                                CRTBAR1.CR_ClicaBotao(7) 'cancela
                            End If

                        End If
                    End With

                End If

            Case "EXCLUI"

                ' Delete needs privilege level 3.
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 3, 0) Then Exit Sub

                ' Generation deletion builds its own prompt from the selected list item.
                ' Single-record deletion uses the standard message 292 instead. Any answer but Yes
                ' jumps to Saida.
                If iExclGeracao Then
                    If VBLibrary.VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração " & "Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), vbYesNo + vbQuestion + vbDefaultButton2, "Exclusão") <> vbYes Then GoTo Saida
                Else
                    If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then GoTo Saida
                End If

                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1035

                    If iExclGeracao Then
                        ' The list item carries the date in characters 1–10 and the hour in
                        ' characters 14–21, with three separator characters between them.
                        .DataGeracao = VB.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        ' For a generation delete, the company comes from HSIS and filial and
                        ' career are zero, so the key is only company plus generation date/hour.
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .codCarreira = 0
                    Else
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = txCampo(3).Text
                        .codCarreira = txCampo(12).Text
                    End If
                    .Exclui()

                    ' The audit, cancel, clear and grid rebuild run only when Exclui leaves
                    ' Retorno at zero.
                    If .Retorno = 0 Then
                        CR77Lib.oAudit.CR_Registra("S1035 Carreiras/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Cargo " & (.codCarreira))
                        CRTBAR1.CR_ClicaBotao(7) 'cancela
                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With
                'Exclusão por Empresa / Filial / Geração.
                If iExclGeracao Then
                    ' After a generation delete, the list is reloaded and the flag is reset, so
                    ' the next EXCLUI is single-record again. Otherwise the search is rerun to
                    ' refresh the grid for the current generation.
                    sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    Call CmdBusca_Click()
                End If

        End Select

Saida:
        ' Reached by falling through the Select as well as by GoTo and Resume, so every path
        ' except the early Exit Subs resets the pointer.
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        ' The return value of CR_ExibeErros is stored in X and not otherwise used here.
        X = CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Operação", 0)
        Resume Saida

    End Sub

    ''' <summary>
    ''' Sets privileges, toolbar state and the database connection on each business object before
    ''' the grid is built. Later clicks depend on these connections being present.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 45
        Me.Left = 45

        lsUsrPrivInd = L_LIB.P_Priv.CarrPubl

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        With oEsoS1035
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

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        With oCargo
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        ' One row per 230 units of grid height; for example, a height of 2300 gives 10 rows. With
        ' Option Strict Off, the Double quotient is rounded to an integer when assigned.
        GridHeader.Rows = (GridHeader.Height / 230)
        GridHeader.Cols = 28

        GridHeader.set_ColWidth(0, 1000)
        GridHeader.set_ColWidth(1, 1000)
        GridHeader.set_ColWidth(2, 1000)
        GridHeader.set_ColWidth(3, 1000)
        GridHeader.set_ColWidth(4, 2500)
        GridHeader.set_ColWidth(5, 1000)
        GridHeader.set_ColWidth(6, 2500)
        GridHeader.set_ColWidth(7, 900)
        GridHeader.set_ColWidth(8, 800)
        GridHeader.set_ColWidth(9, 900)
        GridHeader.set_ColWidth(10, 800)
        ' Zero width hides columns 11, 15 and 27, which sMontaGrid leaves untitled.
        GridHeader.set_ColWidth(11, 0)
        GridHeader.set_ColWidth(12, 3500)
        GridHeader.set_ColWidth(13, 1000)
        GridHeader.set_ColWidth(14, 1200)
        GridHeader.set_ColWidth(15, 0)
        GridHeader.set_ColWidth(16, 1800)
        GridHeader.set_ColWidth(17, 800)
        GridHeader.set_ColWidth(18, 1600)
        GridHeader.set_ColWidth(19, 1400)
        GridHeader.set_ColWidth(20, 1200)
        GridHeader.set_ColWidth(21, 2500)
        GridHeader.set_ColWidth(22, 2500)
        GridHeader.set_ColWidth(23, 2500)
        GridHeader.set_ColWidth(24, 4000)
        GridHeader.set_ColWidth(25, 1400)
        GridHeader.set_ColWidth(26, 1400)
        GridHeader.set_ColWidth(27, 0)

        ' The same fixed alignment value, 4, is applied to all 28 columns, 0 through 27.
        GridHeader.set_FixedAlignment(0, 4)
        GridHeader.set_FixedAlignment(1, 4)
        GridHeader.set_FixedAlignment(2, 4)
        GridHeader.set_FixedAlignment(3, 4)
        GridHeader.set_FixedAlignment(4, 4)
        GridHeader.set_FixedAlignment(5, 4)
        GridHeader.set_FixedAlignment(6, 4)
        GridHeader.set_FixedAlignment(7, 4)
        GridHeader.set_FixedAlignment(8, 4)
        GridHeader.set_FixedAlignment(9, 4)
        GridHeader.set_FixedAlignment(10, 4)
        GridHeader.set_FixedAlignment(11, 4)
        GridHeader.set_FixedAlignment(12, 4)
        GridHeader.set_FixedAlignment(13, 4)
        GridHeader.set_FixedAlignment(14, 4)
        GridHeader.set_FixedAlignment(15, 4)
        GridHeader.set_FixedAlignment(16, 4)
        GridHeader.set_FixedAlignment(17, 4)
        GridHeader.set_FixedAlignment(18, 4)
        GridHeader.set_FixedAlignment(19, 4)
        GridHeader.set_FixedAlignment(20, 4)
        GridHeader.set_FixedAlignment(21, 4)
        GridHeader.set_FixedAlignment(22, 4)
        GridHeader.set_FixedAlignment(23, 4)
        GridHeader.set_FixedAlignment(24, 4)
        GridHeader.set_FixedAlignment(25, 4)
        GridHeader.set_FixedAlignment(26, 4)
        GridHeader.set_FixedAlignment(27, 4)

        ' Titles are written first, then the date fields are disabled and the text length limits
        ' are set.
        Call sMontaGrid()
        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()
        ' Competence is the four-digit year followed by a zero-padded month; month 3 becomes "03".
        txeCompet.Text = Year(Today) & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0)

    End Sub

    ''' <summary>
    ''' Loads the clicked row's record into the form using the key columns 0, 1, 2, 3, 5 and 7.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo TrataErro

        ' An empty first column means a blank or unused row, so the form is reset instead of
        ' loading anything.
        If GridHeader.get_TextMatrix(GridHeader.RowSel, 0) = "" Then
            GridHeader.Col = 0
            CRTBAR1.CR_ClicaBotao(7) 'cancela
            Exit Sub
        End If

        With oEsoS1035
            .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 0)
            .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
            .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
            .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
            .codCarreira = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
            .Operacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 7)

            .TotalSet = False
            .MontaSet()

            ' If MontaSet fails, the fields keep their previous contents.
            If .Retorno <> 0 Then Exit Sub

            txCampo(0).Text = .DataGeracao
            txCampo(1).Text = .HoraGeracao
            txCampo(2).Text = .CodEmpresa
            txCampo(3).Text = .NroFilial
            txCampo(4).Text = CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)
            txCampo(5).Text = .Operacao
            txCampo(6).Text = .IndExportacao
            txCampo(7).Text = .Exportado
            txCampo(8).Text = .Evento
            ' Only inscription type 1 is shown as CNPJ; every other value is shown as CPF.
            If .tpInscricao = 1 Then
                txCampo(9).Text = "1-CNPJ"
            Else
                txCampo(9).Text = "2-CPF"
            End If
            txCampo(10).Text = .tpInscricao
            txCampo(11).Text = .nrInscricao

            txCampo(12).Text = .codCarreira
            txCampo(13).Text = .dscCarreira
            txeCampo(0).Text = .dtIniValidade
            txeCampo(1).Text = .dtFimValidade
            txeCampo(2).Text = .dtIniNovaValidadeAlt
            txeCampo(3).Text = .dtFimNovaValidadeAlt

            txCampo(14).Text = .nroRecibo

            ' The toolbar is switched and iExclGeracao is cleared, so EXCLUI now targets this one
            ' record.
            CRTBAR1.CR_SetBarra("2122200")
            iExclGeracao = False
        End With

        Call sBloqueiaCampos(False)

Saida:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        X = CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "GridHeader_Click", 0)
        Resume Saida

    End Sub

    ''' <summary>
    ''' Opens the communication summary for the event id in column 12 of the selected row. Blank
    ''' rows only reset the toolbar.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader
            .Col = 0
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(7) 'cancela
                Exit Sub
            End If

            .Col = 12
            ' The id must be set before Show, because the summary form reads it from its property.
            ' Col is then moved back to 0 so later reads of Text see the date column.
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With

        ' Enables editing without loading the row's fields, unlike a single click.
        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False

    End Sub

    ''' <summary>
    ''' Selecting a generation clears the form and disables export. When the list has items, it
    ''' searches that generation and sets iExclGeracao, so EXCLUI deletes the whole generation.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        cmdExportacao.Enabled = False


        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")

            iExclGeracao = True
        End If
    End Sub

    ''' <summary>
    ''' Every change to the competence field reloads the generation list.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        sCarregaLista()
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        Me.txeCompet.SelStart = 0
        ' Selects the first seven characters so typing replaces the competence.
        Me.txeCompet.SelLength = 7
    End Sub

    ''' <summary>
    ''' Only the four date fields follow pTipo (True disables them). The listed text fields are
    ''' locked on every call, while fields 5, 6, 7, 9 and 14 are left as the designer set them.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        Dim i As Short

        For i = 0 To 3
            txeCampo(i).Enabled = Not (pTipo)
        Next i

        'Bloqueia os que não são manuais.
        txCampo(0).Locked = True
        txCampo(1).Locked = True
        txCampo(2).Locked = True
        txCampo(3).Locked = True
        txCampo(4).Locked = True
        txCampo(8).Locked = True
        txCampo(10).Locked = True
        txCampo(11).Locked = True
        txCampo(12).Locked = True
        txCampo(13).Locked = True

    End Sub

    Sub sDefineTamCampo()

        txCampo(5).MaxLength = 1
        txCampo(6).MaxLength = 1
        txCampo(7).MaxLength = 1
        txCampo(10).MaxLength = 1

        txCampo(11).MaxLength = 14
        ' A MaxLength of 0 on fields 12 and 13 places no limit on their length.
        txCampo(12).MaxLength = 0
        txCampo(13).MaxLength = 0
        txCampo(14).MaxLength = 40

    End Sub

    ''' <summary>
    ''' Clears all 15 text fields and 4 date fields, and resets the save mode to single-record.
    ''' </summary>
    Private Sub sLimpaCampos()
        Dim i As Short

        For i = 0 To 14
            txCampo(i).Text = ""
        Next i
        For i = 0 To 3
            txeCampo(i).Text = ""
        Next i

        optAlteracao(0).Value = True

    End Sub

    ''' <summary>
    ''' Clears the grid, resizes its rows to the height-based count, then writes the titles into row
    ''' 0 by moving the Row/Col cursor. Col is left at 27 afterwards.
    ''' </summary>
    Sub sMontaGrid()

        GridHeader.Clear()
        GridHeader.Rows = (GridHeader.Height / 230)

        'Títulos das colunas
        GridHeader.Row = 0
        GridHeader.Col = 0
        GridHeader.Text = "Data"
        GridHeader.Col = 1
        GridHeader.Text = "Hora"
        GridHeader.Col = 2
        GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 3
        GridHeader.Text = "Nro.Filial"
        GridHeader.Col = 4
        GridHeader.Text = "Nome Filial"
        GridHeader.Col = 5
        GridHeader.Text = "Cód.Carreira"
        GridHeader.Col = 6
        GridHeader.Text = "Descrição Carreira"
        GridHeader.Col = 7
        GridHeader.Text = "Operação"
        GridHeader.Col = 8
        GridHeader.Text = "Selec."
        GridHeader.Col = 9
        GridHeader.Text = "Exportado"
        GridHeader.Col = 10
        GridHeader.Text = "Evento"
        GridHeader.Col = 11
        GridHeader.Text = ""
        GridHeader.Col = 12
        GridHeader.Text = "Id.Evento"
        GridHeader.Col = 13
        GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 14
        GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 15
        GridHeader.Text = ""
        GridHeader.Col = 16
        GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 17
        GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 18
        GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 19
        GridHeader.Text = "Início Validade"
        GridHeader.Col = 20
        GridHeader.Text = "Fim Validade"
        GridHeader.Col = 21
        GridHeader.Text = "Número da Lei"
        GridHeader.Col = 22
        GridHeader.Text = "Data da Lei"
        GridHeader.Col = 23
        GridHeader.Text = "Situação Gerada"
        GridHeader.Col = 24
        GridHeader.Text = "Nro Recibo"
        GridHeader.Col = 25
        GridHeader.Text = "Alt.In.Validade"
        GridHeader.Col = 26
        GridHeader.Text = "Alt.Fim Validade"
        GridHeader.Col = 27
        GridHeader.Text = ""

    End Sub

    ''' <summary>
    ''' Clears the event id and releases oEmp. The other data objects stay assigned.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        midEvento = ""
        oEmp = Nothing

    End Sub


End Class
