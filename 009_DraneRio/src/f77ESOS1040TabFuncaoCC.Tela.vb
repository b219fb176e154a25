' Edits, saves and deletes S1040 records held in oEsoS1040, driven by the CRTBAR1 toolbar, the
' generation list lstLista and the GridHeader grid. Form_Load hands the login's database settings
' to the data objects and builds the grid. Picking a list line refreshes the grid through
' CmdBusca_Click and sets iExclGeracao. Clicking a grid row loads one record into the txcampo and
' txeCampo fields. Saving either rewrites that record or, when the operation code was changed,
' creates a new one stamped with the current date and time. Deleting removes one record or the
' whole selected generation, and grid column positions are shared by sMontaGrid, the click
' handlers and the delete branch, so they must change together.
Option Explicit On


Imports VBLibrary


Partial Friend Class f77ESOS1040TabFuncaoCC
    Inherits VB6Form

    '01/03/2022

    '11/01/2023


    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
        ' Any runtime error, including a failed CShort on a form field, jumps to Trata_Erro, which
        ' reports it and resumes at TrataFim to reset the mouse pointer.
        On Error GoTo Trata_Erro
        Dim avErro As String = ""

        ' Button keys are compared as exact strings; a key not listed here falls through to
        ' TrataFim with no effect.
        Select Case Button.Key
            Case "SAI"
                Me.Close()
            Case "EDITA"
                ' Unlocks only the fields sBloqueiaCampos leaves editable; clearing iExclGeracao
                ' makes a later delete act on a single record instead of a whole generation.
                sBloqueiaCampos(False)

                Me.CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False

            Case "CANCELA"
                ' Clearing before locking also resets optAlteracao to its first option, so the
                ' next save takes the single-record path.
                sLimpaCampos()

                sBloqueiaCampos(True)

                Me.CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                ' Save checks the privilege with argument 2 and delete with 3; on failure the sub
                ' leaves at once through Exit Sub.
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then Exit Sub

                If optAlteracao(1).Value Then
                    ' With the second option chosen, only the date and time in txcampo(0) and
                    ' txcampo(1) are passed on to fSalvaColetivoEventosTabela, and the per-field
                    ' copy below is skipped.
                    fSalvaColetivoEventosTabela(VB6SpecialMethods.ByVal6(txcampo(0).Text), VB6SpecialMethods.ByVal6(txcampo(1).Text))
                Else
                    With oEsoS1040
                        .CodEmpresa = txcampo(2).Text
                        .NroFilial = txcampo(3).Text
                        .IndExportacao = txcampo(6).Text
                        .Exportado = txcampo(7).Text
                        .Evento = txcampo(8).Text
                        .DataGeracao = txcampo(0).Text
                        .HoraGeracao = txcampo(1).Text

                        ' CShort throws on an empty or non-numeric txcampo(10), sending control to
                        ' Trata_Erro; the properties already assigned above stay changed on
                        ' oEsoS1040, but nothing is saved.
                        .tpInscricao = CShort(txcampo(10).Text)
                        .nrInscricao = txcampo(11).Text

                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText

                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

                        ' Operacao still holds the value loaded by GridHeader_Click, so a
                        ' differing txcampo(5) means the user changed the operation and a new
                        ' record is generated instead of overwriting the loaded one.
                        If .Operacao <> txcampo(5).Text Then
                            If VB6Methods.MsgBox6(" Você confirma a geração de um evento novo para a operação indicada (" & txcampo(5).Text & ")" & _
                                        " - Data: " & VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0) & _
                                        "  Hora: " & VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0), _
                                            MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Evento Exclusão") = MsgBoxResult.Yes Then

                                ' The new record is keyed by the current date and time, formatted
                                ' dd/mm/yyyy and hh:mm:ss, the same patterns shown in the
                                ' confirmation message.
                                .DataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
                                .HoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

                                .Operacao = txcampo(5).Text

                                ' A new record starts with an empty receipt rather than taking the
                                ' value in txcampo(14).
                                .nroRecibo = ""

                                ' A fresh idEvento and Salva(1) happen only when BuscaChave finds
                                ' no record under the new key; the Retorno check below runs in
                                ' either case.
                                If Not .BuscaChave Then
                                    ' The id is built by CR_f77GetIdEvento from the inscription
                                    ' type, the inscription number and the Evento value.
                                    .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(.Evento)) '04/01/2013

                                    .Salva(1)
                                End If

                                ' On success the audit line is written, the grid is re-queried
                                ' through CmdBusca_Click and toolbar button 7 is pressed in code,
                                ' the same sequence used after an edit.
                                If .Retorno = 0 Then
                                    CR77Lib.oAudit.CR_Registra("S1040 Cargos/Inclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & _
                                            " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Gratificação " & .CodGratificacao)
                                    CmdBusca_Click()
                                    CRTBAR1.CR_ClicaBotao(7)

                                End If

                                ' Runs whenever the user confirmed, even when Retorno is nonzero.
                                sCarregaLista()

                            End If

                        Else
                            '25/06/2021
                            .DataGeracao = txcampo(0).Text
                            .HoraGeracao = txcampo(1).Text
                            .Operacao = txcampo(5).Text

                            ' The stored receipt is compared with the field before it is
                            ' overwritten, so the audit line can note a receipt the user typed in;
                            ' when they match, avErro stays empty and adds nothing.
                            If .nroRecibo <> txcampo(14).Text Then
                                avErro = " *Recibo Retorno Informado: " & txcampo(14).Text
                            Else
                                avErro = ""

                            End If

                            .nroRecibo = txcampo(14).Text

                            ' Whatever BuscaChave returns, Salva(2) runs next, with date, hour and
                            ' operation taken from the fields.
                            .BuscaChave()

                            .Salva(2)

                            If .Retorno = 0 Then
                                CR77Lib.oAudit.CR_Registra("S1040 Cargos/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & _
                                        " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Gratificação " & .CodGratificacao & avErro)


                                CmdBusca_Click()
                                CRTBAR1.CR_ClicaBotao(7)
                            End If

                        End If

                    End With

                End If

            Case "EXCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 3, 0) Then Exit Sub

                ' iExclGeracao is True only after a click on lstLista; the confirmation then
                ' quotes the date and time cut from the selected list line.
                If iExclGeracao Then
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração" & _
                                " Data: " & Strings.Left(lstLista.Text, 10) & _
                                "  Hora: " & Mid(lstLista.Text, 14, 8), _
                                    MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Exclusão") <> MsgBoxResult.Yes Then Exit Select
                ElseIf CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                    ' Exit Select on a refusal jumps past End Select to TrataFim, so nothing is
                    ' deleted.
                    Exit Select

                End If

                ' Pointer 11 is the VB6 hourglass; TrataFim sets it back to 0 on every way out of
                ' the Select, errors included.
                Me.MousePointer = 11

                With oEsoS1040
                    If iExclGeracao Then

                        ' The list line is read by fixed positions: characters 1 to 10 give the
                        ' date, 14 to 21 the time and 25 to 28 the branch number. A change to the
                        ' list's text layout must be matched here and in the confirmation above.
                        .DataGeracao = Strings.Left(lstLista.Text, 10)

                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        ' For a generation delete the company comes from the login session, not
                        ' from a form field.
                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa

                        .NroFilial = Mid(lstLista.Text, 25, 4)
                    Else
                        .DataGeracao = txcampo(0).Text
                        .HoraGeracao = txcampo(1).Text
                        .CodEmpresa = txcampo(2).Text

                        .NroFilial = txcampo(3).Text

                        ' A single-record delete also keys on the gratification code held in
                        ' column 5 of the selected grid row.
                        .CodGratificacao = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                    End If

                    ' Exclui acts on the key fields set above, and a Retorno of 0 signals success.
                    .Exclui()

                    If .Retorno = 0 Then
                        CR77Lib.oAudit.CR_Registra("S1040 Cargos/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & _
                                " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Gratificação " & .CodGratificacao)

                        ' After a successful delete, both delete kinds press button 7, clear the
                        ' fields and rebuild the grid headers.
                        CRTBAR1.CR_ClicaBotao(7)

                        sLimpaCampos()

                        sMontaGrid()

                    End If
                End With

                ' A generation delete reloads the list and clears the flag, so the next delete
                ' falls back to single-record mode; a single delete re-queries the grid through
                ' CmdBusca_Click. Both run even when Exclui failed.
                If iExclGeracao Then
                    sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If

        End Select

' Reached at the normal end of the Select, by Exit Select, and by Resume from the error handler.
TrataFim:
        Me.MousePointer = 0
        Exit Sub
Trata_Erro:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TrataFim
    End Sub

    ''' <summary>
    ''' The data objects receive their connection settings here, before any list, grid or save call
    ''' can use them.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon

        Me.Top = 45
        Me.Left = 45

        ' lsUsrPrivInd keeps the privilege value that save and delete later pass to
        ' CR_f76ChecaUsrPriv.
        lsUsrPrivInd = L_LIB.P_Priv.Funcao
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        ' Each object names these properties differently (BDConexao/BDClasse,
        ' CR_BDConexao/CR_BDClasse, BD/TipoBanco), but all are fed from the same login values.
        With oEsoS1040                          '04/01/2013
            .BDConexao = CR77LibLogin.HSIS.BDConexao        '04/01/2013
            .BDClasse = CR77LibLogin.HSIS.BDClasse          '04/01/2013
        End With                                '04/01/2013

        With oEmp
            .CR_BDClasse = CR77LibLogin.HSIS.BDClasse          '04/01/2013
            .CR_BDConexao = CR77LibLogin.HSIS.BDConexao        '04/01/2013

            '22/09/2017
            .CR_TempPath = CR77LibLogin.HSIS.DiretorioTemp                      '13/10/2009

        End With

        With oFilial        '21/02/2018
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse

        End With

        With oParFil
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        '11/01/2023
        With oGratVal
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        ' The row count follows the control height: a height of 4600 gives 4600 / 230 = 20 rows;
        ' sMontaGrid repeats this after clearing.
        GridHeader.Rows = GridHeader.Height / 230
        ' 26 columns, indices 0 to 25, matching the headers written by sMontaGrid.
        GridHeader.Cols = 26

        GridHeader.ColWidth(0) = 1000
        GridHeader.ColWidth(1) = 1000
        GridHeader.ColWidth(2) = 1000
        GridHeader.ColWidth(3) = 1000
        GridHeader.ColWidth(4) = 2500
        GridHeader.ColWidth(5) = 3000
        GridHeader.ColWidth(6) = 4500
        GridHeader.ColWidth(7) = 900
        GridHeader.ColWidth(8) = 800
        GridHeader.ColWidth(9) = 900
        GridHeader.ColWidth(10) = 800
        ' Width 0 hides a column; columns 11, 15 and 25 are hidden this way and get blank headers.
        GridHeader.ColWidth(11) = 0
        GridHeader.ColWidth(12) = 3500
        GridHeader.ColWidth(13) = 1000
        GridHeader.ColWidth(14) = 1200
        GridHeader.ColWidth(15) = 0
        GridHeader.ColWidth(16) = 1800
        GridHeader.ColWidth(17) = 800
        GridHeader.ColWidth(18) = 1600
        GridHeader.ColWidth(19) = 1400
        GridHeader.ColWidth(20) = 1200
        GridHeader.ColWidth(21) = 1200
        GridHeader.ColWidth(22) = 4000
        GridHeader.ColWidth(23) = 1400
        GridHeader.ColWidth(24) = 1400
        GridHeader.ColWidth(25) = 0

        ' FixedAlignment centres only the fixed header cells, not the data cells.
        GridHeader.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        sMontaGrid()

        sBloqueiaCampos(True)
        sDefineTamCampo()

        ' The competence is the four-digit year followed by a two-digit month, so month 3 becomes
        ' "03" and the value has six characters.
        txeCompet.Text = CStr(Year(Today)) & VB6Methods.Format6(Month(Today), "0#", 0, 0)

    End Sub

    ''' <summary>
    ''' Code and flag fields take one character, the inscription number 14 (the length of a CNPJ,
    ''' the longer of the two types shown in GridHeader_Click), and the receipt 40.
    ''' </summary>
    Public Sub sDefineTamCampo()
        '05/07/2021
        txcampo(5).MaxLength = 1            'Tipo Operação
        txcampo(6).MaxLength = 1            'Ind.Exportação
        txcampo(7).MaxLength = 1            'Exportado
        txcampo(10).MaxLength = 1           'Tipo Inscrição Contrato
        txcampo(11).MaxLength = 14          'Numero do Contrato

        txcampo(14).MaxLength = 40          'Recibo Retorno
    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo Trata_Erro

        With oEsoS1040
            ' A blank column 0 marks an empty grid row; clicking it moves to column 0 and presses
            ' toolbar button 7 instead of loading anything.
            If GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
                GridHeader.Col = 0
                CRTBAR1.CR_ClicaBotao(7)

            Else
                ' Columns 0, 1, 2, 3, 5 and 7 of the selected row give the key that MontaSet
                ' reads, so their order must match sMontaGrid.
                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0)

                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)

                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2)

                ' CShort fails on a non-numeric branch cell, and Trata_Erro then reports it.
                .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 3))

                .CodGratificacao = GridHeader.TextMatrix(GridHeader.RowSel, 5)

                .Operacao = GridHeader.TextMatrix(GridHeader.RowSel, 7)

                .TotalSet = False

                .MontaSet()

                If .Retorno = 0 Then
                    txcampo(0).Text = .DataGeracao
                    txcampo(1).Text = .HoraGeracao
                    txcampo(2).Text = .CodEmpresa

                    txcampo(3).Text = .NroFilial
                    ' The branch name is looked up again from company and branch rather than read
                    ' from grid column 4.
                    txcampo(4).Text = CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)
                    txcampo(5).Text = .Operacao

                    txcampo(6).Text = .IndExportacao
                    txcampo(7).Text = .Exportado

                    txcampo(8).Text = .Evento

                    ' Any type other than 1 is shown as "2-CPF"; txcampo(10) keeps the raw value
                    ' that SALVA parses back with CShort.
                    If .tpInscricao = 1 Then
                        txcampo(9).Text = "1-CNPJ"

                    Else
                        txcampo(9).Text = "2-CPF"

                    End If

                    txcampo(10).Text = .tpInscricao
                    txcampo(11).Text = .nrInscricao

                    txcampo(12).Text = .CodCBO
                    txcampo(13).Text = .descFuncao

                    txeCampo(0).Text = .dtIniValidade
                    txeCampo(1).Text = .dtFimValidade

                    txeCampo(2).Text = .dtIniNovaValidadeAlt
                    txeCampo(3).Text = .dtFimNovaValidadeAlt

                    txcampo(14).Text = .nroRecibo

                    ' Fields and toolbar change only when MontaSet returned 0; otherwise the
                    ' fields keep their previous contents.
                    CRTBAR1.CR_SetBarra("2122200")

                End If

            End If

        End With

Trata_Fim:
        Me.MousePointer = 0
        Exit Sub
Trata_Erro:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Trata_Fim
    End Sub

    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            ' Works through .Col and .Text of the current row rather than TextMatrix: column 12
            ' supplies the event id, then Col returns to 0 before the panel opens.
            .Col = 0
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(7)

            Else
                .Col = 12

                f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)

                .Col = 0

                ' Show with 0 opens the panel modeless, so this form stays usable; the fields are
                ' then unlocked as EDITA does.
                f77ESOPainelComunicacaoResumo.Show(0, Nothing)

                sBloqueiaCampos(False)

                Me.CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False

            End If
        End With
    End Sub
    Private Sub lstLista_Click() Handles lstLista.Click
        ' Selecting a generation clears the fields and disables export; only when the list has
        ' items does it refresh the grid and set iExclGeracao, so a delete then removes the whole
        ' generation.
        sLimpaCampos()

        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            CmdBusca_Click()

            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' Each change of the competence reloads the generation list.
        sCarregaLista()
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        ' Selecting seven characters from the start lets typing replace the shown competence.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub

    ''' <summary>
    ''' pTipo True locks the text fields and disables the date boxes, False does the opposite; the
    ''' fixed list below then relocks some fields whatever pTipo is.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        Dim liInd As Short

        ' The loop covers indices 0 to 13 only, so txcampo(14), the receipt, is never locked here.
        For liInd = 0 To 13
            txcampo(liInd).Locked = pTipo
        Next

        For liInd = 0 To 3
            txeCampo(liInd).Enabled = Not pTipo
        Next

        ' These stay read-only in edit mode, leaving txcampo 5, 6, 7 and 9 as the only editable
        ' ones among 0 to 13.
        txcampo(0).Locked = True '09/07/2021
        txcampo(1).Locked = True '09/07/2021
        txcampo(2).Locked = True '09/07/2021
        txcampo(3).Locked = True '09/07/2021
        txcampo(4).Locked = True '09/07/2021
        txcampo(8).Locked = True
        txcampo(10).Locked = True
        txcampo(11).Locked = True
        txcampo(12).Locked = True '20/07/2021
        txcampo(13).Locked = True '20/07/2021

    End Sub

    Private Sub sLimpaCampos()
        Dim liInd As Short

        ' Clears all 15 text fields, the receipt included, and the four date boxes.
        For liInd = 0 To 14
            txcampo(liInd).Text = ""

        Next

        For liInd = 0 To 3
            txeCampo(liInd).Text = ""
        Next

        ' Resets the option to the single-record save path.
        optAlteracao(0).Value = True

    End Sub
    Public Sub sMontaGrid()
        ' Clear wipes every cell, data included; rows are then recomputed from the height as in
        ' Form_Load.
        GridHeader.Clear()
        GridHeader.Rows = GridHeader.Height / 230
        ' Row 0 holds the labels; each Col assignment picks the cell whose Text is set next.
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
        GridHeader.Text = "Cod. Gratificação"

        GridHeader.Col = 6
        GridHeader.Text = "Descrição Função"

        GridHeader.Col = 7
        GridHeader.Text = "Operação"

        GridHeader.Col = 8
        GridHeader.Text = "Selec."

        GridHeader.Col = 9
        GridHeader.Text = "Exportado"

        GridHeader.Col = 10
        GridHeader.Text = "Evento"

        GridHeader.Col = 11
        ' Columns 11, 15 and 25 get empty headers to match their zero width.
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
        GridHeader.Text = "CBO"

        GridHeader.Col = 22
        GridHeader.Text = "Nro Recibo"

        GridHeader.Col = 23
        GridHeader.Text = "Alt.In.Validade"

        GridHeader.Col = 24
        GridHeader.Text = "Alt.Fim Validade"

        GridHeader.Col = 25
        GridHeader.Text = ""

    End Sub
    ''' <summary>
    ''' Only the event id and oEmp are released here; the other data objects are left as they are.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        '01/03/2022
        midEvento = ""
        oEmp = Nothing

    End Sub



End Class
